' Supports the main form's sound, database, FTP-account and download-queue chores, using option
' values read from the htOptions table of settings. Preview buttons and the exit path pass a sound
' file to playSoundClip through the soundClip field. OpenConnectionToDatabase must run before
' CheckIfTableExists, which only queries an open myConnection and also needs stringToSearchFor set
' beforehand. The FTP and download-list readers all share the MoreRecordsToRead flag, so one scan
' must finish before another starts. Failures are written as lines to the lbxLog list rather than
' raised.
Imports MySql.Data.MySqlClient
Imports System.IO
Imports System.Net.Sockets
Imports System.Threading

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each play button looks up its own option key; a missing key or an empty path plays nothing.
    ''' soundClip must be set before playSoundClip is called, because that is where the clip to play
    ''' is taken from.
    ''' </summary>
    Private Sub btnPlayError_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlayError.Click
        If htOptions.ContainsKey("sounderror") Then
            If htOptions("sounderror") <> "" Then
                soundClip = CStr(htOptions("sounderror"))
                playSoundClip()
            End If
        End If
    End Sub

    Private Sub btnPlayMovieDownloaded_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlayMovieDownloaded.Click
        If htOptions.ContainsKey("soundmoviedownloaded") Then
            If htOptions("soundmoviedownloaded") <> "" Then
                soundClip = CStr(htOptions("soundmoviedownloaded"))
                playSoundClip()
            End If
        End If
    End Sub

    Private Sub btnPlayHello_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlayHello.Click
        If htOptions.ContainsKey("soundhello") Then
            If htOptions("soundhello") <> "" Then
                soundClip = CStr(htOptions("soundhello"))
                playSoundClip()
            End If
        End If
    End Sub

    Private Sub btnPlayGoodBye_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlayGoodBye.Click
        If htOptions.ContainsKey("soundgoodbye") Then
            If htOptions("soundgoodbye") <> "" Then
                soundClip = CStr(htOptions("soundgoodbye"))
                playSoundClip()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The first panel springs to take whatever width is left, while the second stays fixed at 200
    ''' pixels.
    ''' </summary>
    Private Sub InitializeExtendedStatusBar()
        Dim sbPanel1 As New StatusBarPanel()
        Dim sbPanel2 As New StatusBarPanel()

        ' Initialize status bar panels.
        sbPanel1.AutoSize = StatusBarPanelAutoSize.Spring

        sbPanel2.Width = 200

        ' Add panels to the StatusBar control's StatusBarPanelCollection.
        With sbNewList
            .Panels.Add(sbPanel1)
            .Panels.Add(sbPanel2)
            .ShowPanels = True
            ' The progress bar starts at zero with a minimum of zero, so later progress is counted
            ' up from an empty bar.
            .setProgressBar = 1
            .progressBar.Minimum = 0
            .progressBar.Value = 0
            .progressBar.TabStop = False
            .progressBar.BorderStyle = System.Windows.Forms.BorderStyle.None
        End With

        ' The status bar only appears once it is added to the form's Controls collection.
        Controls.Add(sbNewList)
    End Sub

    ''' <summary>
    ''' When sound is on and a goodbye clip is configured, the form is hidden and then waits for
    ''' playback to stop before it is disposed. Otherwise it is disposed at once.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        If htOptions("sound") = "on" Then
            If htOptions.ContainsKey("soundgoodbye") Then
                If htOptions("soundgoodbye") <> "" Then
                    SoundfileHasBeenPlayed = False
                    soundClip = CStr(htOptions("soundgoodbye"))
                    playSoundClip()
                    'wait for the sound to be played before exiting program
                    Dim currentPlayTime As Double = DSPosition.CurrentPosition
                    Me.Hide()
                    While True
                        Thread.Sleep(5000)
                        Try
                            If currentPlayTime = DSPosition.CurrentPosition Then
                                Exit While
                            Else
                                currentPlayTime = DSPosition.CurrentPosition
                            End If
                        Catch ex As Exception

                        End Try

                    End While

                End If
            End If
        End If

        Me.Dispose()

    End Sub

    ''' <summary>
    ''' Copies five connection options into fields and builds the connection string from them. The
    ''' copy of the string written to the log replaces the password with asterisks. If opening
    ''' fails, the error is logged and myConnection may be left set but not open, which is why
    ''' callers check its State.
    ''' </summary>
    Private Sub OpenConnectionToDatabase()
        connServer = CStr(htOptions("mysqlserver"))
        connPort = CStr(htOptions("mysqlport"))
        connUserId = CStr(htOptions("mysqluser"))
        connPassword = CStr(htOptions("mysqlpassword"))
        connDatabase = CStr(htOptions("mysqldatabase"))

        myConnectionString = "Data Source=" & connServer & ";Port=" & connPort & ";User Id=" & connUserId & ";Password=" & connPassword & _
            ";Database=" & connDatabase

        Dim loggedConnectionString As String = "Data Source=" & connServer & ";Port=" & connPort & ";User Id=" & connUserId & ";Password=*****" & _
            ";Database=" & connDatabase

        Try
            myConnection = New MySqlConnection(myConnectionString)
            myConnection.Open()

        Catch ex As MySqlException
            lbxLog.Items.Add("Failed to open connection to MySQL server")
            lbxLog.Items.Add("MySqlException. Message : " & ex.Message)
            lbxLog.Items.Add("ConnectionString : " & loggedConnectionString)
        Catch ex As SocketException
            lbxLog.Items.Add("Failed to open connection to MySQL server")
            lbxLog.Items.Add("Check that correct port is used!")
            lbxLog.Items.Add("SocketException. Message : " & ex.Message)
            lbxLog.Items.Add("ConnectionString : " & loggedConnectionString)
        Catch ex As Exception
            lbxLog.Items.Add("Failed to open connection to MySQL server")
            lbxLog.Items.Add("Exception. Message : " & ex.Message)
            lbxLog.Items.Add("ConnectionString : " & loggedConnectionString)
        End Try

    End Sub

    ''' <summary>
    ''' After closing and disposing, the field is set to Nothing, so a later call skips the work and
    ''' CheckIfTableExists sees that there is no connection.
    ''' </summary>
    Private Sub CloseConnectionToDatabase()

        Try
            If myConnection IsNot Nothing Then
                myConnection.Close()
                myConnection.Dispose()
                myConnection = Nothing
            End If

        Catch ex As MySqlException
            lbxLog.Items.Add("MySqlException. Message :" & ex.Message)

        Catch ex As SocketException
            lbxLog.Items.Add("SocketException. Message :" & ex.Message)

        Catch ex As Exception
            lbxLog.Items.Add("Exception. Message :" & ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Sets TableExists to True when any table name in the configured database matches
    ''' stringToSearchFor, ignoring case. It also lowercases stringToSearchFor in place. With no
    ''' open connection, TableExists stays False and nothing is logged.
    ''' </summary>
    Private Sub CheckIfTableExists()
        TableExists = False
        ' Backticks inside the database name are doubled so it is quoted as a single identifier.
        ' For example, my`db becomes `my``db`.
        mySQLCommandString = "SHOW TABLES FROM `" + Replace(CStr(htOptions("mysqldatabase")), "`", "``") + "` ;"
        stringToSearchFor = stringToSearchFor.ToLower
        Try
            If Not myConnection Is Nothing Then
                If myConnection.State = ConnectionState.Open Then
                    myCommand = New MySqlCommand(mySQLCommandString)
                    myCommand.Connection = myConnection

                    Dim myReader As MySqlDataReader
                    Dim workField As String
                    myReader = myCommand.ExecuteReader()

                    ' The loop stops at the first match. The reader is closed afterwards because a
                    ' MySQL connection allows only one open reader at a time.
                    While myReader.Read
                        workField = myReader.GetString(0)
                        workField = workField.ToLower
                        If workField = stringToSearchFor Then
                            TableExists = True
                            Exit While
                        End If
                    End While

                    myReader.Close()
                End If
            End If

        Catch ex As MySqlException
            lbxLog.Items.Add("MySqlException. Message :" & ex.Message)

        Catch ex As SocketException
            lbxLog.Items.Add("SocketException. Message :" & ex.Message)

        Catch ex As Exception
            lbxLog.Items.Add("Exception. Message :" & ex.Message)

        End Try
    End Sub

    Private Sub btnExitPgmFromGlobalOptionsTab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExitPgmFromGlobalOptionsTab.Click
        Me.Dispose()
    End Sub

    Private Sub btnExitProgramFromSoundTab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExitProgramFromSoundTab.Click
        Me.Dispose()
    End Sub

    Private Sub btnExitProgramFromLogTab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExitProgramFromLogTab.Click
        Me.Dispose()
    End Sub

    Private Sub Label24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label24.Click

    End Sub

    Private Sub btnFTPdirectory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        GetFTPDirectory()
    End Sub

    Private Sub GetFTPDirectory()

        ' The first status panel is cleared first. A confirmed folder is shown in the text box,
        ' stored under ftpdirectory and persisted with SaveOptions. Cancelling changes nothing.
        sbNewList.Panels(0).Text = ""
        FolderBrowserDialog1.Description = "Select the directory where the BPFTP server file User.ini is located or where Gene6 FTP server keeps users .ini files."
        FolderBrowserDialog1.ShowNewFolderButton = True
        FolderBrowserDialog1.RootFolder = Environment.SpecialFolder.MyComputer

        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            tbxBPFTPdirectory.Text = FolderBrowserDialog1.SelectedPath
            htOptions("ftpdirectory") = FolderBrowserDialog1.SelectedPath
            SaveOptions()
        End If

    End Sub

    ''' <summary>
    ''' For Gene6, the account exists when a per-user ini file named after htFTPSite("name") is
    ''' present, and no file is read. For BPFTP or any other server value, Users.ini is scanned for
    ''' a line that contains the bracketed name. For example, the user bob is found by a line
    ''' holding [bob].
    ''' </summary>
    Private Sub CheckIfUserHasAccountOnFTP()
        UserHasAccountOnFTP = False
        Dim FTPinifile As String
        Select Case htOptions("ftpserver")
            Case "BPFTP"
                FTPinifile = htOptions("ftpdirectory") + "\Users.ini"
            Case "Gene6"
                FTPinifile = htOptions("ftpdirectory") + "\" + htFTPSite("name") + ".ini"
                If File.Exists(FTPinifile) Then
                    UserHasAccountOnFTP = True
                End If

                Exit Sub
            Case Else
                FTPinifile = htOptions("ftpdirectory") + "\Users.ini"
        End Select

        Dim stringToFind As String = "[" + htFTPSite("name") + "]"

        'loop the ini file and find the user
        FTPStreamReader = New StreamReader(FTPinifile)
        MoreRecordsToRead = True
        GetNextFTPRecord()
        While MoreRecordsToRead
            If FTPRecord.IndexOf(stringToFind) >= 0 Then
                UserHasAccountOnFTP = True
                Exit While
            Else
                GetNextFTPRecord()
            End If
        End While

        FTPStreamReader.Close()

    End Sub

    ''' <summary>
    ''' Peek returns -1 at end of stream. At that point only the flag is cleared and FTPRecord keeps
    ''' its last line, so callers must check MoreRecordsToRead before using the record. An empty
    ''' file ends the scan before its first comparison.
    ''' </summary>
    Private Sub GetNextFTPRecord()
        If FTPStreamReader.Peek >= 0 Then
            FTPRecord = FTPStreamReader.ReadLine()
        Else
            MoreRecordsToRead = False
        End If
    End Sub

    Private Sub btnCreateCollection_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim oFrm As New frmNewList
        oFrm.Show()

    End Sub

    Private Sub miClearLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miClearLog.Click
        ' Clearing only works while the Log tab is selected. The handler below also hides the menu
        ' item on every other tab.
        If TabControl1.SelectedTab.Text = "Log" Then
            lbxLog.Items.Clear()
        End If
    End Sub

    Private Sub SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        If TabControl1.SelectedTab.Text = "Log" Then
            miClearLog.Visible = True
        Else
            miClearLog.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Splits the exception text at line feeds, turns any leftover carriage returns into spaces and
    ''' logs each line. The first line shorter than two characters ends the output. For example,
    ''' "Error: x" CR LF "   at Foo" CR LF yields two logged lines, and the empty piece after them
    ''' stops the loop.
    ''' </summary>
    Public Sub SQLException(ByVal exceptionType As String, ByVal ex As Exception)
        exArray = ex.ToString.Split(CChar(LineFeed))
        excounter = 0
        While excounter < exArray.Length
            exString = exArray(excounter)
            exString = exString.Replace(CStr(CarriageReturn), " ")
            exString = exString.Replace(CStr(LineFeed), " ")
            If exString.Length < 2 Then
                Exit While
            End If

            lbxLog.Items.Add(exString)
            excounter = excounter + 1

        End While
    End Sub

    Private Sub btnDBSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDBSetup.Click
        Dim db As New frmDB
        ' parentRef is assigned through the frmDB name, not through db, before the new form is
        ' built and shown.
        frmDB.parentRef = Me
        db.BuildInitialForm()
        db.Show()

    End Sub

    ''' <summary>
    ''' Counts the lines in DownloadPicturesList.txt whose second delimited field is exactly "On
    ''' queue". A missing file gives zero. Any exception is swallowed and leaves the count reached
    ''' so far.
    ''' </summary>
    Public Sub countPicturesForDownload()
        picturesToDownloadCount = 0

        Dim DownloadPicturesList As String
        DownloadPicturesList = listDirectory & "\DownloadPicturesList.txt"

        Try
            If File.Exists(DownloadPicturesList) Then
                DownloadPicturesListStreamReader = New StreamReader(DownloadPicturesList)
                MoreRecordsToRead = True
                GetNextDownloadPicturesListRecord()
                While MoreRecordsToRead
                    fieldSplit = DownloadPicturesListRecord.Split(CChar(FieldDelimiter))
                    ' A line with no delimiter, such as a blank line, ends the count, and no later
                    ' lines are read.
                    If fieldSplit.Length = 1 Then
                        Exit While
                    End If

                    ' For example, three lines where the second field is "On queue", "Done" and
                    ' "On queue" give a count of 2.
                    If fieldSplit(1) = "On queue" Then
                        picturesToDownloadCount = picturesToDownloadCount + 1
                    End If

                    GetNextDownloadPicturesListRecord()

                End While

                DownloadPicturesListStreamReader.Close()
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub GetNextDownloadPicturesListRecord()
        If DownloadPicturesListStreamReader.Peek >= 0 Then
            DownloadPicturesListRecord = DownloadPicturesListStreamReader.ReadLine()
        Else
            MoreRecordsToRead = False
        End If
    End Sub

    ''' <summary>
    ''' Works the same way as the picture count, but reads DownloadList.txt into
    ''' moviesToDownloadCount.
    ''' </summary>
    Public Sub countMoviesForDownload()
        moviesToDownloadCount = 0

        Dim DownloadMoviesList As String
        DownloadMoviesList = listDirectory & "\DownloadList.txt"

        Try
            If File.Exists(DownloadMoviesList) Then
                DownloadMoviesListStreamReader = New StreamReader(DownloadMoviesList)
                MoreRecordsToRead = True
                GetNextDownloadMoviesListRecord()
                While MoreRecordsToRead
                    fieldSplit = DownloadMoviesListRecord.Split(CChar(FieldDelimiter))
                    If fieldSplit.Length = 1 Then
                        Exit While
                    End If

                    If fieldSplit(1) = "On queue" Then
                        moviesToDownloadCount = moviesToDownloadCount + 1
                    End If

                    GetNextDownloadMoviesListRecord()

                End While

                DownloadMoviesListStreamReader.Close()
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' As with the other readers, the last record is left unchanged at end of file and only
    ''' MoreRecordsToRead reports the end.
    ''' </summary>
    Private Sub GetNextDownloadMoviesListRecord()
        If DownloadMoviesListStreamReader.Peek >= 0 Then
            DownloadMoviesListRecord = DownloadMoviesListStreamReader.ReadLine()
        Else
            MoreRecordsToRead = False
        End If
    End Sub

    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        Dim frm As New frmAbout
        frm.Show()
    End Sub

    ''' <summary>
    ''' Both FTP directory click handlers share GetFTPDirectory, so the dialog behaves the same
    ''' whichever one is wired.
    ''' </summary>
    Private Sub btnFTPdirectory_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFTPdirectory.Click
        GetFTPDirectory()
    End Sub

End Class
