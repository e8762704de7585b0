''' <summary>
''' Plays sound clips through a DirectShow filter graph. A clip already playing is stopped when the
''' next one is loaded.
''' </summary>
Module modPlaySound

    Public DSControl As QuartzTypeLib.IMediaControl
    ''' <summary>
    ''' Polled by frmMain.btnExit_Click until the goodbye clip has ended.
    ''' </summary>
    Public DSPosition As QuartzTypeLib.IMediaPosition = New QuartzTypeLib.FilgraphManager

    ''' <summary>
    ''' False when the clip can't be loaded; the graph then stays as it was.
    ''' </summary>
    Public Function LoadMP3(ByVal fileName As String) As Boolean
        Dim graph As New QuartzTypeLib.FilgraphManager
        Try
            graph.RenderFile(fileName)
        Catch ex As Exception
            Return False
        End Try
        If DSControl IsNot Nothing Then DSControl.Stop()
        DSControl = graph
        DSPosition = graph
        Return True
    End Function

    Public Sub PlayMP3()
        DSControl.Run()
    End Sub

End Module
