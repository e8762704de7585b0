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

    ''' <summary>
    ''' Runs SQL on the test server as the test user, without choosing a database.
    ''' </summary>
    Public Function Sql(ByVal text As String) As Object
        Using connection As New MySql.Data.MySqlClient.MySqlConnection("Data Source=127.0.0.1;Port=" & DbPort & ";User Id=hoover;Password=hoover")
            connection.Open()
            Using command As New MySql.Data.MySqlClient.MySqlCommand(text, connection)
                Return command.ExecuteScalar()
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Creates a collection table as Setup and Maintain does, empty.
    ''' </summary>
    Public Sub NewTable(ByVal name As String)
        Sql("CREATE DATABASE IF NOT EXISTS hoovertest")
        Sql("DROP TABLE IF EXISTS hoovertest." & name)
        Sql("CREATE TABLE hoovertest." & name & " (filename varchar(255) NOT NULL, filesize bigint(20) NOT NULL, " & _
            "filepath varchar(255) NOT NULL, filetime varchar(255) NOT NULL, fileMD5 varchar(255) default NULL, " & _
            "KEY indexPicture (filename,filesize), KEY indexMD5 (fileMD5))")
    End Sub

    ''' <summary>
    ''' While the returned timer runs, answers each message box or file dialog that opens by
    ''' clicking the named button, after typing fileName into a file dialog, and records the
    ''' message boxes' texts.
    ''' </summary>
    Public Function AnswerDialogs(ByVal buttonText As String, ByVal seen As List(Of String), Optional ByVal fileName As String = Nothing) As Timer
        Dim answer As New Timer
        answer.Interval = 200
        AddHandler answer.Tick, Sub()
                                    For Each form As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                        If form.GetType().Namespace <> "System.Windows.Forms" Then Continue For
                                        ' Mono's message box draws its text itself and keeps it in msgbox_text.
                                        Dim text As Reflection.FieldInfo = form.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                        If text IsNot Nothing Then seen.Add(CStr(text.GetValue(form)))
                                        Dim controls As List(Of Control) = AllControls(form)
                                        If fileName IsNot Nothing Then
                                            For Each box As ComboBox In controls.OfType(Of ComboBox)().Where(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                                                box.Text = fileName
                                            Next
                                        End If
                                        Dim button As Button = controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text.Replace("&", "") = buttonText)
                                        If button IsNot Nothing Then button.PerformClick()
                                    Next
                                End Sub
        answer.Start()
        Return answer
    End Function

    ''' <summary>
    ''' Clicks the button once the condition holds, through the message queue as a user's click
    ''' arrives; the returned timer stops then.
    ''' </summary>
    Public Function ClickWhen(ByVal button As Button, ByVal condition As Func(Of Boolean)) As Timer
        Return DoWhen(condition, AddressOf button.PerformClick)
    End Function

    ''' <summary>
    ''' Runs the action once the condition holds, from the message queue; the returned timer stops
    ''' then.
    ''' </summary>
    Public Function DoWhen(ByVal condition As Func(Of Boolean), ByVal action As Action) As Timer
        Dim clicker As New Timer With {.Interval = 20}
        AddHandler clicker.Tick, Sub()
                                     If condition() Then
                                         clicker.Stop()
                                         action()
                                     End If
                                 End Sub
        clicker.Start()
        Return clicker
    End Function

    Private Function AllControls(ByVal parent As Control) As List(Of Control)
        Dim result As New List(Of Control)
        For Each child As Control In parent.Controls
            result.Add(child)
            result.AddRange(AllControls(child))
        Next
        Return result
    End Function

    ''' <summary>
    ''' Makes a new folder on the test FTP server and returns its name.
    ''' </summary>
    Public Function NewFtpFolder() As String
        Dim name As String = "site" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Directory.CreateDirectory(Path.Combine(FtpRoot, name))
        Return name
    End Function

    ''' <summary>
    ''' Writes a JPEG picture; noise makes it large, a plain one stays small.
    ''' </summary>
    Public Sub WritePicture(ByVal file As String, ByVal size As Integer, Optional ByVal noise As Boolean = False)
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        Dim random As New Random(size)
        Using picture As New Drawing.Bitmap(size, size)
            For x As Integer = 0 To size - 1
                For y As Integer = 0 To size - 1
                    picture.SetPixel(x, y, If(noise, Drawing.Color.FromArgb(random.Next(256), random.Next(256), random.Next(256)), Drawing.Color.FromArgb(x * 8 Mod 256, 0, 0)))
                Next
            Next
            picture.Save(file, Drawing.Imaging.ImageFormat.Jpeg)
        End Using
    End Sub

    ''' <summary>
    ''' The checksum the program stores: MD5 of the file's first bytes in Base64, w and W read as V.
    ''' </summary>
    Public Function StoredMD5(ByVal file As String) As String
        Dim bytes() As Byte = IO.File.ReadAllBytes(file)
        If bytes.Length > 250001 Then ReDim Preserve bytes(250000)
        Dim hash As String = Convert.ToBase64String(Security.Cryptography.MD5.Create().ComputeHash(bytes))
        Return hash.Replace("w"c, "V"c).Replace("W"c, "V"c)
    End Function

    ''' <summary>
    ''' Opens Setup and Maintain from the Global options tab.
    ''' </summary>
    Public Function OpenSetup(ByVal main As FTPHoover.frmMain) As FTPHoover.frmDB
        main.Show()
        main.TabControl1.SelectedTab = main.TabOptions
        main.btnDBSetup.PerformClick()
        Return OpenForm(Of FTPHoover.frmDB)()
    End Function

    ''' <summary>
    ''' The newest open form of the type.
    ''' </summary>
    Public Function OpenForm(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T)().LastOrDefault()
    End Function

    ''' <summary>
    ''' Saves a trader through the FTP sites tab, pointing at the test FTP server.
    ''' </summary>
    Public Sub SaveTrader(ByVal main As FTPHoover.frmMain, ByVal name As String, Optional ByVal password As String = "hoover")
        main.cboFTPName.Text = name
        main.tbxFTPAddress.Text = "127.0.0.1"
        main.tbxUsername.Text = "hoover"
        main.tbxPassword.Text = password
        main.tbxPort.Text = FtpPort.ToString
        main.cbxFTPPassive.Checked = True
        main.btnFTPSave.PerformClick()
    End Sub

End Module
