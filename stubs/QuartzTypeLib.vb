' Stand-in for DirectShow's QuartzTypeLib (quartz.dll), which is Windows-only. There is no audio
' device here: the filter graph checks that the clip can be read, and its position runs from Run
' until the clip's length has passed, then stops changing.
Imports System.IO

Namespace Global.QuartzTypeLib

    Public Interface IMediaControl
        Sub RenderFile(ByVal strFilename As String)
        Sub Run()
        Sub [Stop]()
    End Interface

    Public Interface IMediaPosition
        ReadOnly Property Duration() As Double
        ReadOnly Property CurrentPosition() As Double
    End Interface

    Public Class FilgraphManager
        Implements IMediaControl, IMediaPosition

        Private clipLength As Double
        Private started As DateTime
        Private running As Boolean

        ''' <summary>
        ''' Reads the clip's length in seconds: from a WAV header, else at 128 kbit/s.
        ''' A missing or unreadable file throws.
        ''' </summary>
        Public Sub RenderFile(ByVal strFilename As String) Implements IMediaControl.RenderFile
            Using fs As New FileStream(strFilename, FileMode.Open, FileAccess.Read)
                Dim header(43) As Byte
                Dim count As Integer = fs.Read(header, 0, header.Length)
                Dim bytesPerSecond As Integer = 16000
                Dim soundLength As Long = fs.Length
                If count = 44 AndAlso System.Text.Encoding.ASCII.GetString(header, 8, 4) = "WAVE" Then
                    bytesPerSecond = Math.Max(1, BitConverter.ToInt32(header, 28))
                    soundLength = BitConverter.ToInt32(header, 40)
                End If
                clipLength = soundLength / bytesPerSecond
            End Using
        End Sub

        Public Sub Run() Implements IMediaControl.Run
            started = DateTime.Now
            running = True
        End Sub

        Public Sub [Stop]() Implements IMediaControl.Stop
            running = False
        End Sub

        Public ReadOnly Property Duration() As Double Implements IMediaPosition.Duration
            Get
                Return clipLength
            End Get
        End Property

        Public ReadOnly Property CurrentPosition() As Double Implements IMediaPosition.CurrentPosition
            Get
                If Not running Then Return 0
                Return Math.Min(clipLength, (DateTime.Now - started).TotalSeconds)
            End Get
        End Property
    End Class

End Namespace
