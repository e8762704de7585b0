' Launches the movie and picture download windows, opens the FTP browsing window, and loads and
' saves the program options. The options live in htOptions as string keys and string values.
' GetOptions fills htOptions from Options.txt in ProgramDefaultDirectory, and SaveOptions rewrites
' that file after each change made through the controls. Both download buttons run the same chain
' of guard checks before configuring a status form: table name, a fresh database connection, the
' table's existence, the optional FTP server directory and user account, the file types and the
' download directory. Each failed check writes to the status bar and stops. The radio button
' handlers save only while RadioButtonsActivated is set, and GetOptions clears that flag while it
' sets controls itself.
Imports System.IO
Imports System.Timers

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The goodbye clip plays only when sound is "on", the key exists and its path is not empty;
    ''' the form is disposed in every case.
    ''' </summary>
    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        If htOptions("sound") = "on" Then
            If htOptions.ContainsKey("soundgoodbye") Then
                If htOptions("soundgoodbye") <> "" Then
                    ' playSoundClip takes its clip from the soundClip field, so the field has to
                    ' be set before the call.
                    soundClip = htOptions("soundgoodbye")
                    playSoundClip()
                End If
            End If
        End If
        Dispose()
    End Sub

    ''' <summary>
    ''' Matches the Timers.ElapsedEventArgs handler signature; nothing is done when it fires.
    ''' </summary>
    Public Sub OnTimedEvent(ByVal source As Object, ByVal e As ElapsedEventArgs)
        'Do nothing
    End Sub

    ''' <summary>
    ''' Opens a browsing window only when the typed or selected site name equals the name of the
    ''' site record in htFTPSite; any other text just asks the user to select a site.
    ''' </summary>
    Private Sub btnLoginCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoginCheck.Click
        If cboFTPName.Text = htFTPSite("name") Then
            Dim NewFTPFilesForm As New frmFTP()
            NewFTPFilesForm.Text = htFTPSite("name")
            frmFTP.parentRef = Me
            NewFTPFilesForm.FTPServerName = htFTPSite("name")
            NewFTPFilesForm.FTPServer = htFTPSite("address")
            NewFTPFilesForm.FTPUsername = htFTPSite("username")
            NewFTPFilesForm.FTPPassword = htFTPSite("password")
            NewFTPFilesForm.FTPServerPort = htFTPSite("port")
            ' Site flags are stored as text: only the exact value "yes" turns passive mode or SSL
            ' on, and any other value, including "Yes", leaves it off.
            If htFTPSite("passiveconnection") = "yes" Then
                NewFTPFilesForm.FTPPassive = True
            Else
                NewFTPFilesForm.FTPPassive = False
            End If
            If htFTPSite("useSSL") = "yes" Then
                NewFTPFilesForm.useSSL = True
            Else
                NewFTPFilesForm.useSSL = False
            End If
            ' Setting Lines copies the text into the new window's boxes, so later edits on this
            ' form do not reach a window that is already open.
            NewFTPFilesForm.tbxStartFolder.Text = tbxStartFolder.Text
            NewFTPFilesForm.tbxAvoidMovieFolders.Lines = tbxAvoidMovieFolders.Lines
            NewFTPFilesForm.tbxAvoidPictureFolders.Lines = tbxAvoidPictureFolders.Lines
            NewFTPFilesForm.sbFTP.Text = "Ready to login to " & cboFTPName.Text
            ' The window is shown before PrepareLogin and ListFTP run, so it is on screen while
            ' the login and listing happen.
            NewFTPFilesForm.Show()
            NewFTPFilesForm.PrepareLogin()
            NewFTPFilesForm.ListFTP()
        Else
            sbNewList.Panels(0).Text = "Select FTP to check"
        End If
    End Sub

    ''' <summary>
    ''' Each guard below reports through sbNewList panel 0 and exits, so at most one message is
    ''' shown and the status form is built only when every check passes.
    ''' </summary>
    Private Sub btnStartDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartDownload.Click
        ' collectionTableName is a shared field; it is used for the table check below and is
        ' handed to the status form later.
        collectionTableName = htOptions("mysqlmovietable")
        If collectionTableName = "" Then
            sbNewList.Panels(0).Text = "Set movie table name in Setup and Maintain of Database"
            Exit Sub
        End If
        'Check that database is open
        Dim databaseOK As Boolean = False
        ' Any earlier connection is closed and disposed, with errors ignored, so the state test
        ' below always reflects the connection just opened by OpenConnectionToDatabase.
        If Not myConnection Is Nothing Then
            Try
                myConnection.Close()
                myConnection.Dispose()
            Catch ex As Exception
            End Try
        End If
        OpenConnectionToDatabase()
        If Not myConnection Is Nothing Then
            If myConnection.State = ConnectionState.Open Then
                databaseOK = True
            End If
        End If
        If Not databaseOK Then
            sbNewList.Panels(0).Text = "MySQL database is not available. Please start it."
            Exit Sub
        End If
        'Check if movie table exists
        stringToSearchFor = collectionTableName
        ' CheckIfTableExists reads its table name from stringToSearchFor and reports through
        ' TableExists, so the field must be set first.
        CheckIfTableExists()
        If Not TableExists Then
            sbNewList.Panels(0).Text = "Table " & collectionTableName & " is missing. "
            Exit Sub
        End If
        ' The server directory is only needed when banning or marking done is checked; if it is
        ' empty, GetFTPDirectory is called to fill it.
        If cbxFTPBan.Checked Or cbxFTPDone.Checked Then
            If tbxBPFTPdirectory.Text = "" Then
                GetFTPDirectory()
            Else
                If Not Directory.Exists(tbxBPFTPdirectory.Text) Then
                    sbNewList.Panels(0).Text = "FTP directory doesnt exist. Input correct directory"
                    Exit Sub
                End If
            End If
        End If
        If cbxFTPBan.Checked Or cbxFTPDone.Checked Then
            'Check if user account exists
            If tbxBPFTPdirectory.Text = "" Then Exit Sub
            CheckIfUserHasAccountOnFTP()
            If Not UserHasAccountOnFTP Then
                'Put up message
                Select Case htOptions.Item("ftpserver")
                    Case "BPFTP"
                        sbNewList.Panels(0).Text = htFTPSite.Item("name") + " doesn't exist in BPFTP Users.ini file. Add user account "
                    Case "Gene6"
                        sbNewList.Panels(0).Text = htFTPSite.Item("name") + " doesn't exist as user on Gene6 FTP Server. Add user account "
                    Case Else
                        sbNewList.Panels(0).Text = htFTPSite.Item("name") + " doesn't exist in BPFTP Users.ini file. Add user account "
                End Select

                Exit Sub
            End If
        End If
        'Check that file types are defined
        Dim idx As Integer
        Dim fileToAnalyze As String
        Dim fileTypeOK As Boolean = False
        ' At least one non-empty line is required: lines {"", ""} fail the check, while {"", "x"}
        ' pass it.
        fieldSplit = tbxGetMovies.Lines
        For idx = 0 To fieldSplit.Length - 1
            fileToAnalyze = fieldSplit(idx)
            If fileToAnalyze.Length > 0 Then fileTypeOK = True
        Next
        If Not fileTypeOK Then
            sbNewList.Panels(0).Text = "Define what a movie is in global options"
            Exit Sub
        End If

        ' When no download directory is set, the folder dialog is shown; a cancelled dialog leaves
        ' the text empty and the second test exits silently.
        If tbxDownloadDirectory.Text = "" Then GetOptionDownloadDirectory()
        If tbxDownloadDirectory.Text = "" Then Exit Sub

        Dim NewFTPSearchStatus As New frmStatus()
        NewFTPSearchStatus.Text = htFTPSite("name")
        frmStatus.parentRef = Me
        NewFTPSearchStatus.FTPServerName = htFTPSite("name")
        NewFTPSearchStatus.FTPServer = htFTPSite("address")
        NewFTPSearchStatus.FTPUsername = htFTPSite("username")
        NewFTPSearchStatus.FTPPassword = htFTPSite("password")
        NewFTPSearchStatus.FTPServerPort = htFTPSite("port")
        ' The size limit is passed as stored in the options, not from tbxBiggerThan.
        NewFTPSearchStatus.biggerThanThis = htOptions("biggerthan")
        If htFTPSite("passiveconnection") = "yes" Then
            NewFTPSearchStatus.FTPPassive = True
        Else
            NewFTPSearchStatus.FTPPassive = False
        End If
        If htFTPSite("useSSL") = "yes" Then
            NewFTPSearchStatus.useSSL = True
        Else
            NewFTPSearchStatus.useSSL = False
        End If

        NewFTPSearchStatus.serverType = htOptions("ftpserver")
        NewFTPSearchStatus.FTPStartFolder = tbxStartFolder.Text
        NewFTPSearchStatus.FTPAvoidFolders = tbxAvoidMovieFolders.Lines
        NewFTPSearchStatus.FTPGetFiles = tbxGetMovies.Lines
        NewFTPSearchStatus.SystemCollectionFile = collectionFile
        NewFTPSearchStatus.SystemAvoidCollectionFile = avoidCollectionFile
        NewFTPSearchStatus.SystemDownloadDirectory = tbxDownloadDirectory.Text
        ' The list folder is built from the combo text, e.g. download directory C:\Dl with site
        ' Site1 gives C:\Dl\FileLists\Site1.
        listDirectory = tbxDownloadDirectory.Text & "\FileLists\" & cboFTPName.Text
        NewFTPSearchStatus.listDirectory = listDirectory
        ' With a saved list, the list is loaded and the form waits with "Start download" for the
        ' user; with no list, the download is started automatically after Show, further down.
        If File.Exists(listDirectory & "\DownloadList.txt") Then
            sbNewList.Panels(0).Text = "Loading list. Wait"
            NewFTPSearchStatus.LoadDownLoadListInListView()
            NewFTPSearchStatus.btnSearchFTPAgain.Enabled = True
            NewFTPSearchStatus.btnClearAllLists.Enabled = True
        Else
            NewFTPSearchStatus.btnSearchFTPAgain.Enabled = False
            NewFTPSearchStatus.btnClearAllLists.Enabled = False
        End If
        ' The connection string is passed instead of myConnection, which this form reopens on each
        ' launch.
        NewFTPSearchStatus.myConnectionString = myConnectionString
        NewFTPSearchStatus.collectionTablename = collectionTableName
        NewFTPSearchStatus.htOptions = htOptions
        NewFTPSearchStatus.sbStatus.Panels(0).Text = "Ready to start download"
        NewFTPSearchStatus.btnDownload.Text = "Start download"
        sbNewList.Panels(0).Text = ""
        NewFTPSearchStatus.Show()
        ' The same file test is repeated after Show, so the automatic start only happens when
        ' there was no saved list to load.
        If Not File.Exists(listDirectory & "\DownloadList.txt") Then
            ' The caption and disabled buttons are set before StartDownload, so the window already
            ' shows the running state when the download begins.
            NewFTPSearchStatus.btnDownload.Text = "Stop download"
            NewFTPSearchStatus.btnAnalyzeAgain.Enabled = False
            NewFTPSearchStatus.btnSearchFTPAgain.Enabled = False
            NewFTPSearchStatus.btnClearAllLists.Enabled = False
            NewFTPSearchStatus.StartDownload()
        End If

    End Sub

    ''' <summary>
    ''' Follows the movie flow but uses the picture table, the picture type, avoid and hot lists,
    ''' the picture size limit and DownloadPicturesList.txt. No collection files are passed.
    ''' </summary>
    Private Sub btnDownloadPictures_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDownloadPictures.Click
        'run search
        collectionTableName = htOptions("mysqlpicturetable")
        If collectionTableName = "" Then
            sbNewList.Panels(0).Text = "Set picture table name in Setup and Maintain of Database"
            Exit Sub
        End If
        'Check that database is open
        Dim databaseOK As Boolean = False
        If Not myConnection Is Nothing Then
            Try
                myConnection.Close()
                myConnection.Dispose()
            Catch ex As Exception
            End Try
        End If
        OpenConnectionToDatabase()
        If Not myConnection Is Nothing Then
            If myConnection.State = ConnectionState.Open Then
                databaseOK = True
            End If
        End If
        If Not databaseOK Then
            sbNewList.Panels(0).Text = "MySQL database is not available. Please start it."
            Exit Sub
        End If
        'Check if picture table exists
        stringToSearchFor = collectionTableName
        CheckIfTableExists()
        If Not TableExists Then
            sbNewList.Panels(0).Text = "Table " & collectionTableName & " is missing. "
            Exit Sub
        End If
        If cbxFTPBan.Checked Or cbxFTPDone.Checked Then
            If tbxBPFTPdirectory.Text = "" Then
                GetFTPDirectory()
            Else
                If Not Directory.Exists(tbxBPFTPdirectory.Text) Then
                    sbNewList.Panels(0).Text = "FTP directory doesnt exist. Input correct directory"
                    Exit Sub
                End If
            End If
        End If
        If cbxFTPBan.Checked Or cbxFTPDone.Checked Then
            'Check if user account exists
            If tbxBPFTPdirectory.Text = "" Then Exit Sub
            CheckIfUserHasAccountOnFTP()
            If Not UserHasAccountOnFTP Then
                'Put up message
                If htOptions("ftpserver") = "BPFTP" Then
                    sbNewList.Panels(0).Text = htFTPSite.Item("name") + " doesn't exist in BPFTP Users.ini file. Add user account "
                Else
                    sbNewList.Panels(0).Text = htFTPSite.Item("name") + " doesn't exist as user on Gene6 FTP Server. Add user account "
                End If

                Exit Sub
            End If
        End If
        'Check that file types are defined
        Dim idx As Integer
        Dim fileToAnalyze As String
        Dim fileTypeOK As Boolean = False
        fieldSplit = tbxGetPictures.Lines
        For idx = 0 To fieldSplit.Length - 1
            fileToAnalyze = fieldSplit(idx)
            If fileToAnalyze.Length > 0 Then fileTypeOK = True
        Next
        If Not fileTypeOK Then
            sbNewList.Panels(0).Text = "Define what a picture is in global options"
            Exit Sub
        End If

        If tbxDownloadDirectory.Text = "" Then GetOptionDownloadDirectory()
        If tbxDownloadDirectory.Text = "" Then Exit Sub

        Dim NewFTPSearchStatus As New frmPictureStatus()
        NewFTPSearchStatus.Text = htFTPSite("name")
        frmPictureStatus.parentRef = Me
        NewFTPSearchStatus.FTPServerName = htFTPSite("name")
        NewFTPSearchStatus.FTPServer = htFTPSite("address")
        NewFTPSearchStatus.FTPUsername = htFTPSite("username")
        NewFTPSearchStatus.FTPPassword = htFTPSite("password")
        NewFTPSearchStatus.FTPServerPort = htFTPSite("port")
        If htFTPSite("passiveconnection") = "yes" Then
            NewFTPSearchStatus.FTPPassive = True
        Else
            NewFTPSearchStatus.FTPPassive = False
        End If
        If htFTPSite("useSSL") = "yes" Then
            NewFTPSearchStatus.useSSL = True
        Else
            NewFTPSearchStatus.useSSL = False
        End If
        NewFTPSearchStatus.serverType = htOptions("ftpserver")
        NewFTPSearchStatus.FTPStartFolder = tbxStartFolder.Text
        NewFTPSearchStatus.FTPAvoidFolders = tbxAvoidPictureFolders.Lines
        NewFTPSearchStatus.FTPGetFiles = tbxGetPictures.Lines
        NewFTPSearchStatus.FTPAvoidFiles = tbxAvoidPictures.Lines
        NewFTPSearchStatus.FTPHotList = tbxHotList.Lines
        NewFTPSearchStatus.SystemDownloadDirectory = tbxDownloadDirectory.Text
        listDirectory = tbxDownloadDirectory.Text & "\FileLists\" & cboFTPName.Text
        NewFTPSearchStatus.listDirectory = listDirectory
        ' With a saved picture list, the analyze, search-again and clear buttons are all enabled
        ' so the user can act on the loaded list.
        If File.Exists(listDirectory & "\DownloadPicturesList.txt") Then
            sbNewList.Panels(0).Text = "Loading list. Wait"
            NewFTPSearchStatus.LoadDownloadListInListView()
            NewFTPSearchStatus.btnClearAllLists.Enabled = True
            NewFTPSearchStatus.btnAnalyzeAgain.Enabled = True
            NewFTPSearchStatus.btnSearchFTPAgain.Enabled = True
        Else
            NewFTPSearchStatus.btnClearAllLists.Enabled = False
            NewFTPSearchStatus.btnAnalyzeAgain.Enabled = False
            NewFTPSearchStatus.btnSearchFTPAgain.Enabled = False
        End If
        NewFTPSearchStatus.htOptions = htOptions
        NewFTPSearchStatus.myConnectionString = myConnectionString
        NewFTPSearchStatus.collectionTablename = collectionTableName
        ' The maximum picture size is taken from the options as stored, not from
        ' tbxPictureMaxSize.
        NewFTPSearchStatus.pictureMaxSize = htOptions("picturemaxsize")
        NewFTPSearchStatus.sbStatus.Panels(0).Text = "Ready to start download"
        NewFTPSearchStatus.btnDownload.Text = "Start download"
        sbNewList.Panels(0).Text = ""
        NewFTPSearchStatus.Show()
        ' btnAnalyzeAgain is not touched here because the Else branch above already disabled it
        ' when the list file was missing.
        If Not File.Exists(listDirectory & "\DownloadPicturesList.txt") Then
            NewFTPSearchStatus.btnDownload.Text = "Stop download"
            NewFTPSearchStatus.btnSearchFTPAgain.Enabled = False
            NewFTPSearchStatus.btnClearAllLists.Enabled = False
            NewFTPSearchStatus.StartDownload()
        End If

    End Sub
    ''' <summary>
    ''' The FTP site dropdown is repopulated after the directory dialog, whether or not a folder was
    ''' chosen.
    ''' </summary>
    Private Sub btnDownloadDirectory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDownloadDirectory.Click
        GetOptionDownloadDirectory()

        'Get the FTP servers into the dropdown list.
        GetFTPSitesToDropdownList()

    End Sub
    ''' <summary>
    ''' Only an OK result changes anything: the text box, the option and the saved file are updated
    ''' together. Callers detect a cancelled dialog by testing the text box again.
    ''' </summary>
    Private Sub GetOptionDownloadDirectory()
        FolderBrowserDialog1.Description = "Select the directory that you want to use for downloads"
        FolderBrowserDialog1.ShowNewFolderButton = True
        FolderBrowserDialog1.RootFolder = System.Environment.SpecialFolder.MyComputer
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            tbxDownloadDirectory.Text = FolderBrowserDialog1.SelectedPath
            htOptions("downloaddirectory") = FolderBrowserDialog1.SelectedPath
            SaveOptions()
        End If

    End Sub
    ''' <summary>
    ''' GetOptions sets these radio buttons itself while it has cleared htOptions; without this
    ''' flag, each CheckedChanged event raised then would call SaveOptions and write a partial set
    ''' of options to the file.
    ''' </summary>
    Private Sub rbnSoundOff_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbnSoundOff.CheckedChanged
        If RadioButtonsActivated Then
            htOptions("sound") = "off"
            SaveOptions()
        End If
    End Sub

    Private Sub rbnSoundOn_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbnSoundOn.CheckedChanged
        If RadioButtonsActivated Then
            htOptions("sound") = "on"
            SaveOptions()
        End If
    End Sub

    Private Sub rbnBPFTP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbnBPFTP.CheckedChanged
        If RadioButtonsActivated Then
            htOptions("ftpserver") = "BPFTP"
            SaveOptions()
        End If
    End Sub

    Private Sub rbnGene6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbnGene6.CheckedChanged
        If RadioButtonsActivated Then
            htOptions("ftpserver") = "Gene6"
            SaveOptions()
        End If
    End Sub
    ''' <summary>
    ''' Resets every control to its default and empties htOptions first, so keys missing from the
    ''' file fall back to the values set here.
    ''' </summary>
    Private Sub GetOptions()
        RadioButtonsActivated = False
        htOptions.Clear()
        tbxDownloadDirectory.Text = ""
        ' These defaults (5 retries, 60 interval) are also used below when the file lacks the
        ' matching keys.
        nudRetries.Value = 5
        nudRetryInterval.Value = 60
        cbxFTPBan.Checked = False
        cbxFTPDone.Checked = False
        rbnBPFTP.Checked = True
        tbxBPFTPdirectory.Text = ""
        rbnSoundOn.Checked = True
        tbxPictureDownloaded.Text = ""
        tbxChecksumDownloaded.Text = ""
        tbxActionCompleted.Text = ""
        tbxError.Text = ""
        tbxMovieDownloaded.Text = ""
        tbxHello.Text = ""
        tbxGoodbye.Text = ""
        tbxBiggerThan.Text = ""
        tbxPictureMaxSize.Text = ""
        Dim filePresent As Boolean = True
        Try
            ' Any failure to open the file, such as a missing file, is treated as having no
            ' options. The controls keep the defaults above, and htOptions stays empty, without
            ' the "sound" and "ftpserver" keys that are added below only when the file opens.
            OptionsStreamReader = New StreamReader(ProgramDefaultDirectory & "\Options.txt")
        Catch ex As Exception
            filePresent = False
        End Try
        If filePresent Then
            ' A priming read: GetNextOptionsRecord fills OptionsRecord or clears
            ' MoreRecordsToRead, so each pass handles the record fetched by the previous call.
            MoreRecordsToRead = True
            GetNextOptionsRecord()
            While MoreRecordsToRead
                fieldSplit = OptionsRecord.Split(FieldDelimiter)
                ' The first field is the key and the second the value, e.g. "sound",
                ' FieldDelimiter, "on" gives key sound with value on. A repeated key makes Add
                ' throw, and a line without the delimiter has no fieldSplit(1).
                htOptions.Add(fieldSplit(0), fieldSplit(1))
                GetNextOptionsRecord()
            End While
            If htOptions.ContainsKey("downloaddirectory") Then
                tbxDownloadDirectory.Text = htOptions("downloaddirectory")
            Else
                tbxDownloadDirectory.Text = ""
            End If
            If htOptions.ContainsKey("biggerthan") Then
                tbxBiggerThan.Text = htOptions("biggerthan")
            Else
                ' When the key is missing, the default is only shown in the box; it is not added
                ' to htOptions.
                tbxBiggerThan.Text = minimumFileSize.ToString
            End If
            If htOptions.ContainsKey("picturemaxsize") Then
                tbxPictureMaxSize.Text = htOptions("picturemaxsize")
            Else
                ' The number is converted to the text "10000000" by Visual Basic's implicit
                ' conversion.
                tbxPictureMaxSize.Text = 10000000
            End If
            tbxGetMovies.Clear()
            If htOptions.ContainsKey("getmovies") Then
                ' A multi-line list is stored as one value joined by SpecialFieldDelimiter and
                ' split back into text box lines here.
                fieldSplit = htOptions("getmovies").Split(SpecialFieldDelimiter)
                tbxGetMovies.Lines = fieldSplit
            End If
            tbxGetPictures.Clear()
            If htOptions.ContainsKey("getpictures") Then
                fieldSplit = htOptions("getpictures").Split(SpecialFieldDelimiter)
                tbxGetPictures.Lines = fieldSplit
            End If
            tbxAvoidPictures.Clear()
            If htOptions.ContainsKey("avoidpictures") Then
                fieldSplit = htOptions("avoidpictures").Split(SpecialFieldDelimiter)
                tbxAvoidPictures.Lines = fieldSplit
            End If
            tbxHotList.Clear()
            If htOptions.ContainsKey("hotlist") Then
                fieldSplit = htOptions("hotlist").Split(SpecialFieldDelimiter)
                tbxHotList.Lines = fieldSplit
            End If
            If htOptions.ContainsKey("sound") Then
                If htOptions("sound") = "on" Then
                    rbnSoundOn.Checked = True
                Else
                    rbnSoundOff.Checked = True
                End If
            Else
                rbnSoundOn.Checked = True
                ' The missing key is added as "on" so later reads, such as the exit handler's,
                ' find it; it reaches the file at the next SaveOptions.
                htOptions.Add("sound", "on")
            End If
            If htOptions.ContainsKey("ftpserver") Then
                If htOptions("ftpserver") = "BPFTP" Then
                    rbnBPFTP.Checked = True
                Else
                    rbnGene6.Checked = True
                End If
            Else
                rbnBPFTP.Checked = True
                ' This is the default server type, and the key is added so later reads and saves
                ' include it.
                htOptions.Add("ftpserver", "BPFTP")
            End If
            If htOptions.ContainsKey("partnerretries") Then
                ' The stored text is converted to a number; a non-numeric value, or one outside
                ' the control's Minimum and Maximum, throws.
                nudRetries.Value = htOptions("partnerretries")
            Else
                nudRetries.Value = 5
            End If
            If htOptions.ContainsKey("partnerinterval") Then
                nudRetryInterval.Value = htOptions("partnerinterval")
            Else
                nudRetryInterval.Value = 60
            End If
            ' Only "yes" checks the box; when the key is absent, the box keeps the False set
            ' during the reset.
            If htOptions.ContainsKey("ftpban") Then
                If htOptions("ftpban") = "yes" Then
                    cbxFTPBan.Checked = True
                Else
                    cbxFTPBan.Checked = False
                End If
            End If
            If htOptions.ContainsKey("ftpdone") Then
                If htOptions("ftpdone") = "yes" Then
                    cbxFTPDone.Checked = True
                Else
                    cbxFTPDone.Checked = False
                End If
            End If
            If htOptions.ContainsKey("ftpserver") Then
                If htOptions("ftpserver") = "BPFTP" Then
                    rbnBPFTP.Checked = True
                Else
                    rbnGene6.Checked = True
                End If
            Else
                rbnBPFTP.Checked = True
                htOptions.Add("ftpserver", "BPFTP")
            End If
            ' The server directory text is what the download handlers test with Directory.Exists.
            If htOptions.ContainsKey("ftpdirectory") Then
                tbxBPFTPdirectory.Text = htOptions("ftpdirectory")
            Else
                tbxBPFTPdirectory.Text = ""
            End If
            ' Each clip path is shown as stored; a missing key leaves its box empty.
            If htOptions.ContainsKey("soundpicturedownloaded") Then
                tbxPictureDownloaded.Text = htOptions("soundpicturedownloaded")
            Else
                tbxPictureDownloaded.Text = ""
            End If
            If htOptions.ContainsKey("soundchecksumdownloaded") Then
                tbxChecksumDownloaded.Text = htOptions("soundchecksumdownloaded")
            Else
                tbxChecksumDownloaded.Text = ""
            End If
            If htOptions.ContainsKey("soundactioncompleted") Then
                tbxActionCompleted.Text = htOptions("soundactioncompleted")
            Else
                tbxActionCompleted.Text = ""
            End If
            If htOptions.ContainsKey("sounderror") Then
                tbxError.Text = htOptions("sounderror")
            Else
                tbxError.Text = ""
            End If
            If htOptions.ContainsKey("soundmoviedownloaded") Then
                tbxMovieDownloaded.Text = htOptions("soundmoviedownloaded")
            Else
                tbxMovieDownloaded.Text = ""
            End If
            If htOptions.ContainsKey("soundhello") Then
                tbxHello.Text = htOptions("soundhello")
            Else
                tbxHello.Text = ""
            End If
            If htOptions.ContainsKey("soundgoodbye") Then
                tbxGoodbye.Text = htOptions("soundgoodbye")
            Else
                tbxGoodbye.Text = ""
            End If
            ' The reader is closed only after all keys have been applied.
            OptionsStreamReader.Close()
        End If
        ' Re-enabled only after every control is set, so from here on user clicks on the radio
        ' buttons are saved.
        RadioButtonsActivated = True
    End Sub
    Private Sub GetNextOptionsRecord()
        ' Peek returns -1 at end of file; then the flag is cleared and OptionsRecord keeps its
        ' last value.
        If OptionsStreamReader.Peek >= 0 Then
            OptionsRecord = OptionsStreamReader.ReadLine
        Else
            MoreRecordsToRead = False
        End If
    End Sub
    ''' <summary>
    ''' Rewrites the whole file from htOptions on each call, overwriting the previous contents. An
    ''' empty collection writes an empty file, and any error is swallowed, so a failed save leaves
    ''' no message.
    ''' </summary>
    Public Sub SaveOptions()
        Try
            OptionsStreamWriter = New StreamWriter(ProgramDefaultDirectory & "\Options.txt")
            Dim dict As IDictionaryEnumerator = htOptions.GetEnumerator()
            While dict.MoveNext() = True
                ' Writes key, FieldDelimiter, value on each line, the same layout GetOptions
                ' splits when it reads the file.
                OptionsStreamWriter.WriteLine(dict.Key + FieldDelimiter + dict.Value)
            End While
            OptionsStreamWriter.Close()
        Catch e As Exception
        End Try
    End Sub

End Class
