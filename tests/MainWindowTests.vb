Public Class MainWindowTests

    <Fact>
    Public Sub StartShowsTheTabs()
        NewWorkFolder()
        Using main As New FTPHoover.frmMain
            main.Show()
            Dim names As New List(Of String)
            For Each page As TabPage In main.TabControl1.TabPages
                names.Add(page.Text)
            Next
            Assert.Equal(New String() {"FTP sites", "Global options", "Sound"}, names.ToArray())
        End Using
    End Sub

End Class
