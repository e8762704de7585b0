<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Shared set-up: a fresh working folder with Options.txt, and the loopback MariaDB and FTP server
''' that run-tests.sh starts.
''' </summary>
Public Module Helpers

    Public ReadOnly FtpPort As Integer = CInt(If(Environment.GetEnvironmentVariable("HOOVER_FTP_PORT"), "2121"))
    Public ReadOnly FtpRoot As String = If(Environment.GetEnvironmentVariable("HOOVER_FTP_ROOT"), "/tmp/hoover-ftp")
    Public ReadOnly DbPort As String = If(Environment.GetEnvironmentVariable("HOOVER_DB_PORT"), "3306")

    ''' <summary>
    ''' Makes a new working folder holding Options.txt with the given extra lines and the database
    ''' settings, and makes it the current directory, as the program reads Options.txt from there.
    ''' </summary>
    Public Function NewWorkFolder(ByVal ParamArray optionLines() As String) As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "hoover-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Dim lines As New List(Of String)(optionLines)
        lines.AddRange(New String() {"downloaddirectory|" & folder, "mysqlserver|127.0.0.1", "mysqlport|" & DbPort, _
            "mysqluser|hoover", "mysqlpassword|hoover", "mysqldatabase|hoovertest", "sound|off"})
        File.WriteAllLines(Path.Combine(folder, "Options.txt"), lines.ToArray())
        Environment.CurrentDirectory = folder
        Return folder
    End Function

    ''' <summary>
    ''' Waits until the condition holds, pumping the message queue, or fails after the timeout.
    ''' </summary>
    Public Sub WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 30)
        Dim limit As DateTime = DateTime.Now.AddSeconds(seconds)
        While Not condition()
            If DateTime.Now > limit Then Throw New TimeoutException("Condition not met in time")
            Application.DoEvents()
            Threading.Thread.Sleep(100)
        End While
    End Sub

End Module
