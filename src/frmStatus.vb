' Lists a partner FTP site recursively into FTPList.txt, filters that listing into a download
' queue in DownloadList.txt, shows the queue in lvwStatus and downloads the queued files into a
' folder for the site. Each file is checked against a MySQL table, first by name and size and,
' once downloaded, by an MD5 of its first bytes. The stages pass data through public fields such
' as fileName, fileSize, filePath, lvwItem, counter and MoreRecordsToRead, so their loops must not
' run nested. A failed transfer saves the list and queues LoginLoop; a successful login raises
' LoginEvent, whose handler queues DownloadJob again. Row statuses carry over to the next run only
' because SaveListViewToFile rewrites DownloadList.txt from the list view.
Option Explicit On

Imports System.IO
Imports Dart.PowerTCP.SecureFtp
Imports MySql.Data.MySqlClient

''' <summary>
''' Form that builds the movie download queue for one partner site and works through it. Listing,
''' analysing and downloading keep their state in public fields and in two text files in
''' listDirectory. FTPList.txt holds the raw listing. DownloadList.txt holds the
''' queue with a status for each file.
''' </summary>
Public Class frmStatus

#Region " Constructor "

    ''' <summary>
    ''' Builds the controls, then the status bar with its progress panel, before anything writes to
    ''' sbStatus; the later steps set the starting flags for a window with no job running.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ScaleForm(Me)
        ' Analysis, download and login are queued onto the form's thread with BeginInvoke, as
        ' Mono's X11 driver hangs when another thread scrolls a list view. The FTP component keeps
        ' the form responsive through DoEvents meanwhile.
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False

        ' Must run before any status text is set, because every job writes to sbStatus.Panels(0)
        ' and the progress bar sits in panel 1.
        InitializeExtendedStatusBar()

        'save current dir before changing
        ProgramDefaultDirectory = Environment.CurrentDirectory

        Dim newToolTip As System.Windows.Forms.ToolTip = New System.Windows.Forms.ToolTip
        'Set up the delays for the ToolTip.
        newToolTip.InitialDelay = 500 '(500 milliseconds = 0.5 second)
        ' AutoPopDelay keeps a tip on screen for 8000 ms, 8 seconds; ReshowDelay is the wait
        ' before a tip shows when the pointer moves on to another control.
        newToolTip.AutoPopDelay = 8000
        newToolTip.ReshowDelay = 500
        'Force the ToolTip text to be displayed whether or not the form is active.
        newToolTip.ShowAlways = True
        newToolTip.ShowAlways = True
        'Set up the ToolTip text for the Object.
        newToolTip.SetToolTip(Me.btnClearAllLists, "Clear all created lists for current FTP site")

        DownloadActive = False

        ' OnLoginEvent is the only handler added here; LoginLoop raises LoginEvent on the form's
        ' thread, so the handler can set the buttons directly.
        AddHandler LoginEvent, AddressOf OnLoginEvent

        typeOfSpeed = 1
        FirstTimeSortOfList = False
        ' Setting Checked may raise cbxScrollList_CheckedChanged, which sets ScrollList too; the
        ' next line sets it directly so ScrollList is True even when no event fires.
        cbxScrollList.Checked = True
        ScrollList = True
    End Sub

#End Region

#Region " Variables "


    ''' <summary>
    ''' Carries the outcome of LoginLoop to LoginEvent handlers; the value is fixed when the object
    ''' is built and is read-only afterwards.
    ''' </summary>
    Public Class LoginEventArgs
        Inherits EventArgs

        Public Sub New(ByVal LoginSucceeded As Boolean)
            bLoginSucceeded = LoginSucceeded
        End Sub

        Private bLoginSucceeded As Boolean
        Public ReadOnly Property LoginSucceeded() As Boolean
            Get
                Return bLoginSucceeded
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Orders two objects by their Text read as a Long, so "700" sorts before "1000", where a plain
    ''' string comparison would put "1000" first.
    ''' </summary>
    Public Class ListViewItemComparer
        Implements IComparer

        Private col As Integer

        Public Sub New()
            col = 0
        End Sub

        Public Sub New(ByVal column As Integer)
            col = column
        End Sub

        ''' <summary>
        ''' x and y are typed Object, so Text is resolved at run time; an object without Text, or a
        ''' Text that CLng cannot convert, throws.
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim returnVal As Integer
            Dim xSize As Long = CLng(x.Text)
            Dim ySize As Long = CLng(y.Text)
            If xSize < ySize Then
                returnVal = -1
            ElseIf xSize > ySize Then
                returnVal = 1
            Else
                returnVal = 0
            End If
            Return returnVal
        End Function
    End Class

    Public Delegate Sub LoginEventHandler(ByVal sender As Object, ByVal e As frmStatus.LoginEventArgs)

    ''' <summary>
    ''' Raised by LoginLoop once per run: True after the first NOOP that succeeds, False after every
    ''' retry has failed.
    ''' </summary>
    Public Event LoginEvent As LoginEventHandler

    ''' <summary>
    ''' Sizes the sample hashed in CheckIfMD5ExistsInDatabase; it is used as an array's upper bound,
    ''' so one more byte than this number is read from a larger file.
    ''' </summary>
    Dim lengthToCheck As Long = 250000

    ''' <summary>
    ''' Shared reference to the main window; DownloadJob and SaveListViewToFile write to its tbxNote
    ''' and btnStartDownload, so it must be set before either of them runs.
    ''' </summary>
    Public Shared parentRef As frmMain

    ':::public variables:::
    Public FTPServerName, FTPServer, FTPUsername, FTPPassword As String
    Public FTPServerPort As Integer
    Public FTPPassive As Boolean
    Public serverType As String
    Public useSSL As Boolean
    Public FTPStartFolder As String
    ''' <summary>
    ''' Substrings of remote paths to skip, compared in lower case. It must hold an array, even an
    ''' empty one, because the listing loops read its Length; empty entries are ignored.
    ''' </summary>
    Public FTPAvoidFolders() As String
    Public SystemDownloadDirectory As String
    Public SystemCollectionFile As String
    Public SystemAvoidCollectionFile As String
    ''' <summary>
    ''' Folder that holds FTPList.txt and DownloadList.txt; the file names are joined to it with a
    ''' backslash.
    ''' </summary>
    Public listDirectory As String
    Public myConnectionString As String
    Public collectionTablename As String
    ''' <summary>
    ''' Size limit in bytes; AnalyzeFTPList keeps a file only when its size is strictly greater than
    ''' this.
    ''' </summary>
    Public biggerThanThis As Long
    Public mySQLCommandString As String
    Public onlyDirectoryPath As String
    Public FTPLoginOK As Boolean
    Public lvwStatusChanged As Boolean
    Public DownloadActive As Boolean
    Public ThisIsANewFile, ThisIsAResume As Boolean
    Public lvwItem As System.Windows.Forms.ListViewItem
    Public lvwItemIndex As Integer
    Public myListViewItem As System.Windows.Forms.ListViewItem
    Public CancelDownloadRequested As Boolean
    Public CancelLoginRequested As Boolean
    Public FileIsInteresting As Boolean
    ''' <summary>
    ''' arrFilePath holds the sort keys and arrRecord holds the raw DownloadList.txt lines at the
    ''' same index, so sorting one array together with the other keeps each pair together.
    ''' </summary>
    Public arrFilePath() As String
    Public arrRecord() As String
    Public analyzeListCount As Integer
    Public downloadCount As Integer
    Public ProgramDefaultDirectory As String
    ''' <summary>
    ''' Created here and not by the designer; InitializeExtendedStatusBar gives it its two panels
    ''' and adds it to the form.
    ''' </summary>
    Public sbStatus As New ExtendedStatusBar
    Public indexToSelectedLine As Integer
    Public lvwDuplicateItem, lvwDuplicateItem2 As System.Windows.Forms.ListViewItem
    Public cstring, cstring2, cstring3 As String
    Public sizeOfDownload As Long
    ''' <summary>
    ''' Shared loop index for the avoid-folder, wanted-pattern and login-retry loops. Because it is
    ''' a field, a loop that called into another of these loops would lose its place.
    ''' </summary>
    Public counter As Integer
    Public getString As String
    Public UserOK As Boolean
    Public messageToFTPUser As String
    Public ListExists As Boolean
    Public exArray() As String

    Public publicAvoidDirectoryString As String
    Public publicGetFileString As String

    Public HorizontalTab = Chr(9)
    Public LineFeed = Chr(10)
    Public CarriageReturn = Chr(13)
    Public passiveConnection As String

    Public avoidDirectoryString As String = ""
    Public getFileString As String = ""
    Public noteString As String = ""
    Public giveftpaccess As String
    Public soundClip As String
    Public downloadSpeed, timeToDownload As Integer
    Public downloadDirectory As String
    Public FTPSecureinvoke As Dart.PowerTCP.SecureFtp.Invoke
    Public FTPSecurelisting As Listing
    Public FTPListStreamWriter As IO.StreamWriter
    Public FTPListStreamReader As IO.StreamReader
    Public DownloadListStreamWriter As IO.StreamWriter
    Public DownloadListStreamReader As IO.StreamReader
    Public WCFListStreamReader As IO.StreamReader
    Public CourtesyStreamWriter As IO.StreamWriter
    Public fileSize As Long
    Public fileStatus As String
    Public fileName As String
    Public filePath As String
    Public fileLocalName As String
    Public fileLocalPath As String
    Public fileLocalSize As Long
    Public collectionFileName As String
    Public collectionFilePath As String
    Public collectionFileSize As Long
    Public downloadSize As Long
    Public sizeDifference As Long

    Public nowEnteringDirectory As String
    Public currentDirectory As String
    Public saveCurrentDirectory As String
    Dim fullRemotePath As String
    Dim fullLocalPath As String
    Dim fullLocalOutputPath As String

    ''' <summary>
    ''' Read-ahead flag shared by every record reader below. Each loop sets it True, reads one
    ''' record, and stops once the reader's Peek finds nothing left.
    ''' </summary>
    Public MoreRecordsToRead As Boolean

    Public FTPListRecord As String
    Public OptionsRecord As String
    ''' <summary>
    ''' Separator for both list files. FTPList.txt lines are name|size|directory; DownloadList.txt
    ''' lines are formatted size|status|name|directory|duplicate path.
    ''' </summary>
    Public FieldDelimiter As String = "|"
    Public SpecialFieldDelimiter As String = ":"
    Public fieldSplit() As String

    Public FTPFilesCount As Long

    Public listedFilesCount As Long
    Public listedFilesSize As Long

    Public MoreToReadFromWCF As Boolean
    Public MoreFileNamesToRead As Boolean
    Public WCFListRecord As String

    ''' <summary>
    ''' Keys are the lowercased "name+size" pairs already present in DownloadList.txt. A
    ''' file listed again on the next search is then not queued twice.
    ''' </summary>
    Public htOldCollection As New Hashtable
    ''' <summary>
    ''' Option values by lowercase key. This form reads sound, soundactioncompleted,
    ''' soundmoviedownloaded, ftpdone, ftpban, partnerretries, partnerinterval and ftpdirectory.
    ''' </summary>
    Public htOptions As New Hashtable
    Public htFTPSite As New Hashtable

    Public FTPSiteRecord As String
    Public DownloadOK As Boolean

    Public RadioButtonsActivated As Boolean

    ''' <summary>
    ''' Last line seen by Ftp2_Trace, with the password masked and the text cut at the first
    ''' carriage return; DownloadFile reads it to sort out why a Get failed.
    ''' </summary>
    Public FTPLogString As String

    Public DownloadListRecord As String

    Public listviewUpdateCounter As Integer

    Public typeOfSpeed As Integer
    Public dHours, dMinutes As Integer
    Public FirstTimeSortOfList As Boolean

    ''' <summary>
    ''' Rows still "On queue". Each path that takes a row off the queue decrements it, and
    ''' DownloadFile shows it as the total in tbxDownloading and as spbTotal's Maximum.
    ''' </summary>
    Public onQueueCount As Integer

    Public FTPGetFiles() As String
    Public htKey As String

    Public numberOfFilesInListview As Integer

    Public WeWantThisFile As Boolean = False
    Public FTPString As String
    Public downloadlocalpath As String

    Public bytearrayinput() As Byte
    ''' <summary>
    ''' Base64 of the MD5 of the file's first bytes, with w and W changed to V; it is stored in, and
    ''' matched against, the table's fileMD5 column.
    ''' </summary>
    Public MD5hashstring As String
    Public MD5hash() As Byte

    Public MD5 As New System.Security.Cryptography.MD5CryptoServiceProvider

    ''' <summary>
    ''' Set by CheckIfMD5ExistsInDatabase when it deleted the new file as a copy, so DownloadFile
    ''' does not count that file as downloaded.
    ''' </summary>
    Public MD5DuplicateDeleted As Boolean

    Public checkFileInfo As FileInfo

    Public myConnection As MySqlConnection
    Public myCommand As MySqlCommand

    Public foundDuplicatesCount As Integer

    ''' <summary>
    ''' True only when DownloadFile created the local folder for the current file;
    ''' CheckIfMD5ExistsInDatabase then removes that folder along with a deleted copy.
    ''' </summary>
    Public ANewDirectoryWasCreated As Boolean
    Public downloadlocaldirectory As String

    ''' <summary>
    ''' Mirrors cbxScrollList; when False, new log lines and the current row are added without being
    ''' scrolled into view.
    ''' </summary>
    Public ScrollList As Boolean
    Public FTPFilesEvaluatedCount As Integer

    ''' <summary>
    ''' Set when a transfer failure handed control to LoginLoop; DownloadJob then skips its
    ''' end-of-run reports and leaves the buttons in download state.
    ''' </summary>
    Public ReportSpecialError As Boolean

    Public FTPRecord As String

    Public FTPStreamReader As IO.StreamReader
    Public FTPStreamWriter As IO.StreamWriter

    Public pathLength As Integer

    Public duplicateFilePath As String
    Public searchFilename As String

    Public presentDownloadCount As Integer
    Public analyzeFoundCount As Integer
    Public outputMessage As String
    Public exceptionType As String
    Public exString As String
    Public excounter As Integer
    Public theSize As String
    Public SpaceCharacter As String = " "


    ''' <summary>
    ''' Set by the Exit button while a job runs; the job that notices the cancel disposes the form
    ''' when it ends.
    ''' </summary>
    Public ExitPressed As Boolean = False

#End Region

#Region " Event Handlers "

    ''' <summary>
    ''' The button's text is its state. The strings "Start download" and "Stop download" must match
    ''' exactly the texts set in DownloadJob, LoginLoop and OnLoginEvent.
    ''' </summary>
    Private Sub btnDownload_Click( _
            ByVal sender As Object, _
            ByVal e As System.EventArgs _
    ) Handles btnDownload.Click
        If Me.btnDownload.Text = "Start download" Then
            Me.btnDownload.Text = "Stop download"
            Me.btnAnalyzeAgain.Enabled = False
            Me.btnSearchFTPAgain.Enabled = False
            Me.btnClearAllLists.Enabled = False
            ' The other three buttons stay off while a run is active, because each of them
            ' rewrites DownloadList.txt or lvwStatus.
            StartDownload()
        Else
            Me.btnDownload.Text = "Start download"
            Me.btnAnalyzeAgain.Enabled = True
            Me.btnSearchFTPAgain.Enabled = True
            Me.btnClearAllLists.Enabled = True
            ' StopDownload only raises the cancel flags and aborts the current transfer; the
            ' queued job finishes its current row and then ends by itself.
            StopDownload()
        End If
    End Sub

    Private Sub btnSearchFTPAgain_Click( _
        ByVal sender As Object, _
        ByVal e As System.EventArgs _
    ) Handles btnSearchFTPAgain.Click
        ' Clears a cancel left over from an earlier stop, or the new listing would end at its
        ' first entry. The listing runs at once; the analysis is queued.
        CancelDownloadRequested = False
        GetFileListFromFTP()
        AnalyzeOnButtonSearchAgainJob()
    End Sub

    Private Sub AnalyzeOnButtonSearchAgainJob()
        BeginInvoke(New MethodInvoker(AddressOf AnalyzeOnButtonSearchAgain))
    End Sub

    ''' <summary>
    ''' Queued job. It analyses the fresh listing, shows the queue and writes the queue back
    ''' to disk, in that order.
    ''' </summary>
    Private Sub AnalyzeOnButtonSearchAgain()

        ' AnalyzeFTPList closes the database connection and sets FirstTimeSortOfList, so the load
        ' that follows sorts the queue by folder and name.
        Call AnalyzeFTPList()

        Call LoadDownloadListInListView()

        ' Writing the loaded view back keeps DownloadList.txt in sorted order and updates the main
        ' window's button with the number of queued files.
        Call SaveListViewToFile()

        ' analyzeFoundCount counts only the files added by this analysis, not rows left queued
        ' from earlier runs.
        If analyzeFoundCount > 0 Then
            btnDownload.Enabled = True
            sbStatus.Panels.Item(0).Text = analyzeFoundCount.ToString & " new files found"
        Else
            sbStatus.Panels.Item(0).Text = "No new files to download found"
        End If
    End Sub


    Private Sub btnStatusExit_Click( _
            ByVal sender As Object, _
            ByVal e As System.EventArgs _
    ) Handles btnStatusExit.Click
        ' While a job runs, the form is not disposed here. The flags make the running loop stop,
        ' and that job disposes the form when it sees ExitPressed.
        If DownloadActive Then
            DownloadActive = False
            CancelDownloadRequested = True
            ExitPressed = True
            Try
                ' Both calls are wrapped because there may be no connection or transfer at this
                ' moment; any exception is ignored.
                Ftp2.AbortTransfer()
                Ftp2Close()
            Catch ex As Exception
            End Try
            Try
                ' FTPListStreamWriter may be Nothing or already closed here; either exception is
                ' ignored.
                FTPListStreamWriter.Close()
            Catch ex As Exception
            End Try

        Else
            ' With no job running, the window can close at once.
            Me.Dispose()
        End If
    End Sub

#End Region


#Region " StartDownload "

    ''' <summary>
    ''' An existing DownloadList.txt means a queue is already loaded. The download then
    ''' starts from the rows in lvwStatus without listing the site again.
    ''' </summary>
    Public Sub StartDownload()
        ' DownloadActive goes True before any listing, so a failed transfer later queues a login
        ' retry instead of just moving on.
        DownloadActive = True

        CancelDownloadRequested = False
        CancelLoginRequested = False
        ' Cleared so a resumed queue keeps the file's order; AnalyzeFTPList sets it again when it
        ' appends new rows.
        FirstTimeSortOfList = False

        GroupBox3.Text = "Downloading"

        lvwUpdateLog.Items.Clear()

        ' ListExists decides between resuming the loaded queue and building a new one.
        Call CheckForList()

        If ListExists Then
            ' onQueueCount is counted from lvwStatus, so this path expects the queue to be on
            ' screen already.
            Call GetOnQueuecount()
            Call StartDownloadJob()
        Else
            Call GetFileListFromFTP()
            ' A first run lists the site here and then queues analysis and download as one job.
            Call AnalyzeOnStartDownloadJob()
        End If
    End Sub

    Private Sub AnalyzeOnStartDownloadJob()
        BeginInvoke(New MethodInvoker(AddressOf AnalyzeOnStartDownload))
    End Sub


    ''' <summary>
    ''' Queued job. The analysis always runs, even when the listing failed. The download
    ''' starts only if nothing asked for a cancel meanwhile.
    ''' </summary>
    Private Sub AnalyzeOnStartDownload()

        Call AnalyzeFTPList()

        Call LoadDownloadListInListView()

        Call SaveListViewToFile()

        sbStatus.Panels.Item(0).Text = analyzeFoundCount.ToString & " new files found"

        If CancelDownloadRequested Then
            ' Exit meanwhile closes the window here, as DownloadJob would have.
            If ExitPressed Then Me.Dispose()
            Exit Sub
        End If

        Call StartDownloadJob()
    End Sub

    ''' <summary>
    ''' Creates listDirectory when needed, then sets ListExists from DownloadList.txt alone;
    ''' FTPList.txt is not checked.
    ''' </summary>
    Private Sub CheckForList()

        If System.IO.Directory.Exists(listDirectory) = False Then
            System.IO.Directory.CreateDirectory(listDirectory)
        End If
        ListExists = False
        If System.IO.File.Exists(listDirectory & "\DownloadList.txt") Then
            ListExists = True
        End If
    End Sub

    ''' <summary>
    ''' DownloadJob runs later on the form's thread, after the current click handler has returned.
    ''' </summary>
    Private Sub StartDownloadJob()
        BeginInvoke(New MethodInvoker(AddressOf DownloadJob))
    End Sub

    ''' <summary>
    ''' CancelLoginRequested also stops a LoginLoop that is running, at its next attempt; that loop
    ''' then restores the idle buttons itself.
    ''' </summary>
    Private Sub StopDownload()
        DownloadActive = False
        CancelDownloadRequested = True
        CancelLoginRequested = True
        GroupBox3.Text = "Downloaded"
        Try
            ' Abort may throw when no transfer is running; in that case the flags alone are enough
            ' to stop the loop.
            Ftp2.AbortTransfer()
        Catch ex As Exception
        End Try
        sbStatus.Panels.Item(0).Text = "Stopping download. Wait"
    End Sub

    ''' <summary>
    ''' Writes every non-empty file below the start folder to FTPList.txt as
    ''' "name|size|directory". Each exit path must close FTPListStreamWriter and the connection.
    ''' </summary>
    Public Sub GetFileListFromFTP()

        sbStatus.Panels.Item(0).Text = "Create file list"

        ' Counters for this listing only; the status text shows listedFilesCount as the walk goes
        ' on.
        listedFilesCount = 0
        listedFilesSize = 0

        Try

            If System.IO.Directory.Exists(listDirectory) = False Then
                System.IO.Directory.CreateDirectory(listDirectory)
            End If

        Catch ex As Exception
            sbStatus.Panels.Item(0).Text = "Couldn't create directory, review download directory setting"
            Exit Sub
        End Try

        ' Opening a StreamWriter on the path replaces any previous FTPList.txt, so a listing that
        ' ends early leaves a shorter list, or an empty one, for the analysis.
        FTPListStreamWriter = New System.IO.StreamWriter(listDirectory & "\FTPList.txt")

        ' A leftover operation from an earlier job is cut off before the connection properties
        ' change.
        If Ftp2.Busy Then
            Ftp2.Abort()
        End If

        Ftp2.Server = FTPServer
        Ftp2.Username = FTPUsername
        Ftp2.Password = FTPPassword
        Ftp2.ServerPort = FTPServerPort

        If FTPPassive Then
            Ftp2.Passive = True
        Else
            Ftp2.Passive = False
        End If

        Ftp2.DoEvents = True

        ' With SSL the connection uses implicit security and UseAuthentication is turned off;
        ' without SSL neither property is set here, so any values from an earlier job stay.
        If useSSL Then
            Ftp2.UseAuthentication = False
            Ftp2.Security = Dart.PowerTCP.SecureFtp.Security.Implicit
        End If

        sbStatus.Panels.Item(0).Text = "Connecting to FTP"

        Try
            ' The path built here serves only the avoid-folder test. For example, "/" & "/" &
            ' "movies" gives "//movies", which the Replace below turns into "/movies".
            nowEnteringDirectory = Ftp2.GetDirectory & "/" & FTPStartFolder
        Catch ex As Exception
            exceptionType = "Exception"
            FTPException(exceptionType, ex)
            sbStatus.Panels.Item(0).Text = "Connect failed. See log for details"
            ' With the cancel flag set, a queued AnalyzeOnStartDownload skips the download,
            ' although its analysis still runs on the now empty FTPList.txt.
            CancelDownloadRequested = True
            FTPListStreamWriter.Close()
            Exit Sub
        End Try

        nowEnteringDirectory = nowEnteringDirectory.Replace("//", "/")

        ' Compare now entering directory with avoidDirectories
        FTPString = nowEnteringDirectory.ToLower
        ' Substring match against every avoid entry, so an entry "temp" also matches
        ' "/pub/contemporary". An avoided start folder ends the listing with an empty FTPList.txt.
        counter = 0
        Do Until counter = FTPAvoidFolders.Length
            getString = FTPAvoidFolders(counter).ToLower
            If getString.Length > 0 Then
                If FTPString.IndexOf(getString) >= 0 Then
                    FTPListStreamWriter.Close()
                    Ftp2Close()
                    If htOptions("sound") = "on" Then
                        If htOptions.ContainsKey("soundactioncompleted") Then
                            If htOptions("soundactioncompleted") <> "" Then
                                soundClip = htOptions("soundactioncompleted")
                                playSoundClip()
                            End If
                        End If
                    End If
                    Exit Sub
                End If
            End If
            counter = counter + 1
        Loop

        ' An empty FTPStartFolder lists from the folder the server starts in.
        If FTPStartFolder.Length > 0 Then
            Try
                FTPSecureinvoke = Ftp2.Invoke(FtpCommand.ChangeDir, FTPStartFolder)
            Catch e1 As System.Net.ProtocolViolationException
                exceptionType = "System.Net.ProtocolViolationException"
                FTPException(exceptionType, e1)
                sbStatus.Panels.Item(0).Text = "Change to start folder " & FTPStartFolder & " probably OK"

            Catch e2 As System.Net.Sockets.SocketException
                exceptionType = "System.Net.Sockets.SocketException"
                FTPException(exceptionType, e2)
                sbStatus.Panels.Item(0).Text = "Change to start folder " & FTPStartFolder & " unsuccessful"
                FTPListStreamWriter.Close()
                Ftp2Close()
                Exit Sub
            Catch ex As Exception
                exceptionType = "Exception"
                FTPException(exceptionType, ex)
                sbStatus.Panels.Item(0).Text = "Change to start folder " & FTPStartFolder & " unsuccessful"
                FTPListStreamWriter.Close()
                Ftp2Close()
                Exit Sub
            End Try
        End If

        Try
            FTPSecurelisting = Ftp2.List("", True)
        Catch ex As Exception
            exceptionType = "Exception"
            FTPException(exceptionType, ex)
            outputMessage = "Listing command failed"
            myListViewItem = lvwUpdateLog.Items.Add(outputMessage)
            myListViewItem.ForeColor = System.Drawing.Color.Red
            If ScrollList Then
                myListViewItem.EnsureVisible()
            End If
            Ftp2Close()
            sbStatus.Panels.Item(0).Text = "Failed to list folder"
            FTPListStreamWriter.Close()
            Ftp2Close()
            Exit Sub
        End Try

        ' A listing in a format the component cannot parse gives no entries; the file is then
        ' closed empty and the completion sound still plays.
        If FTPSecurelisting.Format <> ListingFormat.Unknown Then

            ' currentDirectory is read once for each folder and written as the third field of
            ' every file record from that folder.
            currentDirectory = Ftp2.GetDirectory

            For Each le As ListEntry In FTPSecurelisting
                If CancelDownloadRequested Then
                    Exit For
                End If
                If le.Type = EntryType.File Then
                    fileSize = le.Size
                    ' Zero-byte files never reach the list.
                    If le.Size > 0 Then
                        FTPListStreamWriter.WriteLine(le.Name & FieldDelimiter & le.Size.ToString & FieldDelimiter & currentDirectory)
                        ' Flushing after each record keeps FTPList.txt complete up to the last
                        ' file seen, even if the walk is cut off.
                        FTPListStreamWriter.Flush()

                        'update total file count
                        listedFilesCount = listedFilesCount + 1
                        'update total file size
                        listedFilesSize = listedFilesSize + le.Size
                    End If
                End If
                ' Directories and links both go through RecurseFileList, which returns to this
                ' folder before the next entry is read.
                If le.Type = EntryType.Directory Then
                    RecurseFileList(le)
                End If
                If le.Type = EntryType.Link Then
                    RecurseFileList(le)
                End If
            Next

            ' After a cancel the completion sound is skipped, and the partial list is kept on
            ' disk.
            If CancelDownloadRequested Then
                FTPListStreamWriter.Close()
                Ftp2Close()
                sbStatus.Panels.Item(0).Text = "Listing cancelled"
                Exit Sub
            End If

            sbStatus.Panels.Item(0).Text = listedFilesCount.ToString & " - " & currentDirectory
        End If

        FTPListStreamWriter.Close()

        Ftp2Close()
        ' The sound plays only when "sound" is "on" and a non-empty clip path is set.
        If htOptions("sound") = "on" Then
            If htOptions.ContainsKey("soundactioncompleted") Then
                If htOptions("soundactioncompleted") <> "" Then
                    soundClip = htOptions("soundactioncompleted")
                    playSoundClip()
                End If
            End If
        End If

    End Sub


    ''' <summary>
    ''' Lists one subdirectory or link target and recurses into its children. The server's current
    ''' directory is shared state. Each successful ChangeDir into a child must be matched by the
    ''' change back at the end, so the caller's next relative ChangeDir resolves from the parent.
    ''' </summary>
    Public Function RecurseFileList(ByVal le As ListEntry)
        If CancelDownloadRequested Then
            Exit Function
        End If
        ' Kept for each call, because nowEnteringDirectory and currentDirectory are fields that
        ' deeper calls overwrite.
        Dim parentDirectory As String
        Try
            parentDirectory = Ftp2.GetDirectory
            ' A link is entered through its Destination, and a directory by its own Name relative
            ' to the parent. For example, parent "/pub" and directory "films" give "/pub/films".
            If le.Type = EntryType.Directory Then
                nowEnteringDirectory = parentDirectory & "/" & le.Name
            Else
                nowEnteringDirectory = parentDirectory & "/" & le.Destination
            End If
        Catch
            ' Without the parent path there is no known way back, so the entry is skipped.
            Exit Function
        End Try

        nowEnteringDirectory = nowEnteringDirectory.Replace("//", "/")

        ' Compare now entering directory with avoidDirectories
        FTPString = nowEnteringDirectory.ToLower
        counter = 0
        ' The same substring test as for the start folder. A match skips the folder and everything
        ' below it before any ChangeDir, so no way back is needed.
        Do Until counter = FTPAvoidFolders.Length
            getString = FTPAvoidFolders(counter).ToLower
            If getString.Length > 0 Then
                If FTPString.IndexOf(getString) >= 0 Then
                    Exit Function
                End If
            End If
            counter = counter + 1
        Loop

        ' A ProtocolViolationException falls through to the listing; a socket error or any other
        ' error skips the entry before anything is listed.
        Try
            If le.Type = EntryType.Directory Then
                FTPSecureinvoke = Ftp2.Invoke(FtpCommand.ChangeDir, le.Name)
            Else
                FTPSecureinvoke = Ftp2.Invoke(FtpCommand.ChangeDir, le.Destination)
            End If
        Catch e1 As System.Net.ProtocolViolationException
        Catch e2 As System.Net.Sockets.SocketException
            Exit Function
        Catch
            Exit Function
        End Try

        Try
            ' A link to this folder or one above it would list the same folders again without end.
            If le.Type = EntryType.Link AndAlso (parentDirectory.TrimEnd("/"c) & "/").StartsWith(Ftp2.GetDirectory.TrimEnd("/"c) & "/") Then
                FTPSecureinvoke = Ftp2.Invoke(FtpCommand.ChangeDir, parentDirectory)
                Exit Function
            End If
        Catch
            Exit Function
        End Try

        Dim temp As Listing
        ' A failed listing is logged, and the walk changes back to the parent so the caller's
        ' later relative ChangeDir still works.
        Try
            temp = Ftp2.List("", True)
        Catch ex As Exception
            exceptionType = "Exception"
            FTPException(exceptionType, ex)
            outputMessage = "Listing command failed"
            myListViewItem = lvwUpdateLog.Items.Add(outputMessage)
            myListViewItem.ForeColor = System.Drawing.Color.Red
            If ScrollList Then
                myListViewItem.EnsureVisible()
            End If
            Try
                sbStatus.Panels.Item(0).Text = ""
                FTPSecureinvoke = Ftp2.Invoke(FtpCommand.ChangeDir, parentDirectory)
            Catch ex2 As Exception
            End Try

            Exit Function
        End Try

        ' A cancel returns without changing back; the whole walk is ending, so the server's
        ' current folder no longer matters.
        If CancelDownloadRequested Then
            Exit Function
        End If

        ' Read after entering the child, so the file records below carry the child's path.
        currentDirectory = Ftp2.GetDirectory
        Dim entry As ListEntry
        If temp.Format <> ListingFormat.Unknown Then
            For Each entry In temp
                ' A Stop or Exit during a subfolder's listing ends this level too; Exit has closed
                ' the listing file.
                If CancelDownloadRequested Then
                    Exit For
                End If
                If entry.Type = EntryType.File Then
                    fileSize = entry.Size
                    If entry.Size > 0 Then

                        FTPListStreamWriter.WriteLine(entry.Name & FieldDelimiter & entry.Size.ToString & FieldDelimiter & currentDirectory)
                        FTPListStreamWriter.Flush()

                        'update total file count
                        listedFilesCount = listedFilesCount + 1
                        'update total file size
                        listedFilesSize = listedFilesSize + entry.Size
                    End If
                End If
                If entry.Type = EntryType.Directory Then
                    RecurseFileList(entry)
                End If
                If entry.Type = EntryType.Link Then
                    RecurseFileList(entry)
                End If
            Next

            If CancelDownloadRequested Then
                Exit Function
            End If

            ' The status shows the running file count and the folder just finished.
            sbStatus.Panels.Item(0).Text = listedFilesCount.ToString & " - " & currentDirectory

        End If

        ' Moves back to the parent so the caller can enter its next sibling. A link's destination
        ' may be absolute or several levels deep, so its way back is the parent's path.
        Try
            If le.Type = EntryType.Directory Then
                ' A directory is left with ChangeDirUp, one level, which matches the single
                ' ChangeDir by Name above.
                FTPSecureinvoke = Ftp2.Invoke(FtpCommand.ChangeDirUp, le.Name)
            Else
                FTPSecureinvoke = Ftp2.Invoke(FtpCommand.ChangeDir, parentDirectory)
            End If
            ' Refreshed so the caller's next file record is written with the parent's path again.
            currentDirectory = Ftp2.GetDirectory
        Catch e3 As System.Net.ProtocolViolationException
            Exit Function
        Catch e4 As System.Net.Sockets.SocketException
            exceptionType = "System.Net.Sockets.SocketException"
            FTPException(exceptionType, e4)
            Exit Function
        Catch ex As Exception
            exceptionType = "Exception"
            FTPException(exceptionType, ex)
            Exit Function
        End Try

    End Function

#End Region


#Region " AnalyzeJob "

    ''' <summary>
    ''' Filters FTPList.txt and appends the matching files to DownloadList.txt with
    ''' status "On queue". A file passes only if it is bigger than biggerThanThis, matches a
    ''' wanted pattern, has no "?" in its name, is not already queued
    ''' and is not already in the database.
    ''' </summary>
    Private Sub AnalyzeFTPList()

        ' Must run before the append writer opens, because it reads the same file and uses
        ' MoreRecordsToRead, which this method sets again before its own loop.
        loadHashTableOldCollection()

        analyzeListCount = 0
        ' listedFilesSize is summed again from the list. listedFilesCount is not reset, so the
        ' status text keeps the total from the last listing.
        listedFilesSize = 0
        Dim downloadMoviesSize As Long = 0
        analyzeFoundCount = 0

        FTPListStreamReader = New System.IO.StreamReader(listDirectory & "\FTPList.txt")

        'find out if DownloadList.txt exists, if it does then 
        'open it for append else just open it
        Dim downloadpath As String = listDirectory & "\DownloadList.txt"
        ' appendDownloadList is True only when an earlier queue exists; only then is the name+size
        ' key looked up, because the table is empty otherwise.
        Dim appendDownloadList As Boolean = False
        If System.IO.File.Exists(downloadpath) Then
            appendDownloadList = True
            Try
                DownloadListStreamWriter = IO.File.AppendText(downloadpath)
            Catch e2 As Exception
                sbStatus.Panels.Item(0).Text = "Couldn't open existing " & downloadpath & " for append. Error was " & e2.ToString
                FTPListStreamReader.Close()
                Exit Sub
            End Try
        Else
            Try
                DownloadListStreamWriter = New System.IO.StreamWriter(downloadpath)
            Catch e2 As Exception
                sbStatus.Panels.Item(0).Text = "Couldn't open new " & downloadpath & " for write. Error was " & e2.ToString
                FTPListStreamReader.Close()
                Exit Sub
            End Try
        End If

        ' Read-ahead: one record is fetched before the loop and the next one at its end, so the
        ' loop body always holds a record.
        MoreRecordsToRead = True
        GetNextFTPListRecord()
        Do While MoreRecordsToRead

            analyzeListCount = analyzeListCount + 1
            sbStatus.Panels.Item(0).Text = "Analyzing file " & analyzeListCount.ToString & " of " & listedFilesCount.ToString & " in list"
            fieldSplit = FTPListRecord.Split(FieldDelimiter)
            fileName = fieldSplit(0)
            ' The size text from FTPList.txt converts to Long on assignment; a line with fewer
            ' than three fields throws on the field index.
            fileSize = fieldSplit(1)
            filePath = fieldSplit(2)

            'update total file size
            listedFilesSize = listedFilesSize + fileSize

            FTPString = fileName.ToLower

            FileIsInteresting = True

            'Is file size smaller than desired size (set on options)? 
            If fileSize <= biggerThanThis Then
                ' For example, with biggerThanThis at 100000000, a 700000000-byte file passes,
                ' while a file of exactly 100000000 bytes does not.
                FileIsInteresting = False
            End If

            ' Is file not on want list
            If FileIsInteresting Then
                WeWantThisFile = False
                counter = 0
                ' Any one non-empty pattern found in the lowercased name marks the file as wanted;
                ' if no pattern is non-empty, nothing passes. For example, pattern "avi" matches
                ' "film.avi" and also "aviator.mkv".
                Do Until counter = FTPGetFiles.Length
                    getString = FTPGetFiles(counter).ToLower
                    If getString.Length > 0 Then
                        If FTPString.IndexOf(getString) >= 0 Then
                            WeWantThisFile = True
                            Exit Do
                        End If
                    End If
                    counter = counter + 1
                Loop
                If WeWantThisFile = False Then
                    FileIsInteresting = False
                End If
            End If

            ' Check to see if ? is in filename
            If FileIsInteresting Then
                If FTPString.IndexOf("?") >= 0 Then
                    FileIsInteresting = False
                End If
            End If

            ' Put filename+filesize as key in foundcollection
            htKey = fieldSplit(0) & "+" & fieldSplit(1)
            ' Lowercased so that names differing only in case share a key. For example, "Film.AVI"
            ' of 734003200 bytes gives "film.avi+734003200", the same form that
            ' loadHashTableOldCollection builds.
            htKey = htKey.ToLower

            ' If not found originally then compare with DownloadList.txt
            If (FileIsInteresting) And (appendDownloadList) Then
                checkFileAgainstDownloadList()
            End If

            If FileIsInteresting Then
                ' The database check runs last because it is the only test that needs a query;
                ' every call after the first reuses the connection the first one opened.
                checkIfWeHaveFileAlreadyInDatabase()
            End If

            If FileIsInteresting Then

                downloadMoviesSize = downloadMoviesSize + fileSize
                analyzeFoundCount = analyzeFoundCount + 1

                ' Format file size
                cstring = Format(fileSize, "###,###,###,###,###")

                ' For example, a size of 734003200 gives "734,003,200|On
                ' queue|film.avi|/pub/films|" with the culture's group separator. The trailing
                ' delimiter makes the fifth field, the duplicate path, an empty string when the
                ' line is split.
                DownloadListRecord = cstring & FieldDelimiter & "On queue" & FieldDelimiter & fileName & FieldDelimiter & filePath & FieldDelimiter

                DownloadListStreamWriter.WriteLine(DownloadListRecord)
            End If

            ' Get next filename to process
            GetNextFTPListRecord()
        Loop

        ' When no more files in ftplist
        ' Close open database connection for checking if we already have file
        Call CloseConnectionToDatabase()

        ' Close ftplist
        FTPFilesEvaluatedCount = analyzeListCount
        FTPListStreamReader.Close()

        ' Close download list
        DownloadListStreamWriter.Close()

        If htOptions("sound") = "on" Then
            If htOptions.ContainsKey("soundactioncompleted") Then
                If htOptions("soundactioncompleted") <> "" Then
                    soundClip = htOptions("soundactioncompleted")
                    playSoundClip()
                End If
            End If
        End If

        ' The next LoadDownloadListInListView then sorts the queue.
        FirstTimeSortOfList = True
        ' The keys are only needed during this analysis; they are loaded from disk again at the
        ' next one.
        htOldCollection.Clear()
    End Sub

    ''' <summary>
    ''' Clears FileIsInteresting when a row with this exact filename and filesize exists in
    ''' collectionTablename, and opens the connection on first use.
    ''' </summary>
    Private Sub checkIfWeHaveFileAlreadyInDatabase()
        Try
            If myConnection Is Nothing Then
                OpenConnectionToDatabase()
            End If

            searchFilename = fileName
            'is file already in local database?
            mySQLCommandString = "SELECT COUNT(*) FROM " & collectionTablename & " WHERE filename=@filename AND filesize=@filesize;"

            ' The table name is joined into the SQL text, while name and size go in as parameters;
            ' the size is passed as its decimal string.
            myCommand = New MySqlCommand(mySQLCommandString)
            myCommand.Connection = myConnection
            myCommand.Parameters.AddWithValue("@filename", searchFilename)
            myCommand.Parameters.AddWithValue("@filesize", fileSize.ToString)

            ' COUNT(*) returns a single number; any count above zero means the file is already in
            ' the collection.
            Dim resCount As Integer = myCommand.ExecuteScalar
            If resCount > 0 Then
                FileIsInteresting = False
            End If
        Catch ex1 As MySqlException
            ' On any error FileIsInteresting is left as it was, so the file stays queued; the
            ' query text is logged after the exception lines.
            exceptionType = "MySqlException"
            FTPException(exceptionType, ex1)
            outputMessage = "CommandString :" & mySQLCommandString
            myListViewItem = lvwUpdateLog.Items.Add(outputMessage)
            myListViewItem.ForeColor = System.Drawing.Color.Red
            If ScrollList Then
                myListViewItem.EnsureVisible()
            End If
        Catch ex2 As System.Net.Sockets.SocketException
            exceptionType = "System.Net.Sockets.SocketException"
            FTPException(exceptionType, ex2)
            outputMessage = "CommandString :" & mySQLCommandString
            myListViewItem = lvwUpdateLog.Items.Add(outputMessage)
            myListViewItem.ForeColor = System.Drawing.Color.Red
            If ScrollList Then
                myListViewItem.EnsureVisible()
            End If
        Catch ex3 As Exception
            exceptionType = "Exception"
            FTPException(exceptionType, ex3)
            outputMessage = "CommandString :" & mySQLCommandString
            myListViewItem = lvwUpdateLog.Items.Add(outputMessage)
            myListViewItem.ForeColor = System.Drawing.Color.Red
            If ScrollList Then
                myListViewItem.EnsureVisible()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Builds htOldCollection from DownloadList.txt, with one key per row whatever its status, so
    ''' files already downloaded or marked "Don't download" are not queued again.
    ''' </summary>
    Private Sub loadHashTableOldCollection()
        htOldCollection.Clear()
        If System.IO.File.Exists(listDirectory & "\DownloadList.txt") Then
            DownloadListStreamReader = New System.IO.StreamReader(listDirectory & "\DownloadList.txt")
            MoreRecordsToRead = True
            GetNextDownloadListRecord()
            Do While MoreRecordsToRead
                fieldSplit = DownloadListRecord.Split(FieldDelimiter)
                ' The first field is the formatted size, such as "734,003,200". Converting it to
                ' Long and back gives "734003200", so the key matches the unformatted size that
                ' AnalyzeFTPList reads from FTPList.txt.
                fileSize = fieldSplit(0)

                htKey = fieldSplit(2) & "+" & fileSize.ToString

                htKey = htKey.ToLower

                Try
                    ' Add throws on a key that is already present, such as the same name and size
                    ' in two folders; the empty Catch keeps the first key and goes on.
                    htOldCollection.Add(htKey, "")
                Catch ex2 As Exception
                End Try

                GetNextDownloadListRecord()
            Loop

            DownloadListStreamReader.Close()
        End If
    End Sub

    Private Sub checkFileAgainstDownloadList()
        ' htKey must already hold the current file's key, set by AnalyzeFTPList.
        If htOldCollection.ContainsKey(htKey) Then
            FileIsInteresting = False
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Counts the records in FTPList.txt, which must exist.
    ''' </summary>
    Public Sub GetFTPFilesEvaluatedCount()
        FTPFilesEvaluatedCount = 0
        ' Throws if FTPList.txt is missing, for example after the lists were cleared; the count is
        ' shown in tbxFTPListTotalCount.
        FTPListStreamReader = New System.IO.StreamReader(listDirectory & "\FTPList.txt")
        MoreRecordsToRead = True
        GetNextFTPListRecord()
        Do While MoreRecordsToRead
            FTPFilesEvaluatedCount = FTPFilesEvaluatedCount + 1
            GetNextFTPListRecord()
        Loop
        FTPListStreamReader.Close()
    End Sub

#Region " DownloadJob "

    ''' <summary>
    ''' Walks lvwStatus from the top and downloads each "On queue" row through DownloadFile, then
    ''' saves the list, closes the database and reports. Finished rows keep their status, so a rerun
    ''' after a login retry resumes at the first queued row.
    ''' </summary>
    Private Sub DownloadJob()
        ' firstTime scrolls to the first queued row once; later rows are scrolled into view as the
        ' loop reaches them.
        Dim firstTime As Boolean = True
        'downloadCount is number of downloads done
        downloadCount = 0

        ReportSpecialError = False

        listviewUpdateCounter = 0
        lvwStatusChanged = False

        spbTotal.Visible = True

        spbTotal.BarColor1 = System.Drawing.Color.Red
        spbTotal.Minimum = 0
        spbTotal.Value = 0
        ' The total bar runs from 0 to the number of rows queued at the start; DownloadFile moves
        ' its Maximum as rows leave the queue.
        spbTotal.Maximum = onQueueCount
        spbTotal.Update()

        Dim iterator As IEnumerator = lvwStatus.Items.GetEnumerator
        While iterator.MoveNext
            ' When lvwStatusChanged is set, enumeration starts again from the first row; rows
            ' already handled are no longer "On queue", so they are passed over.
            If lvwStatusChanged Then
                lvwStatusChanged = False
                iterator = lvwStatus.Items.GetEnumerator
                If Not iterator.MoveNext Then Exit While
            End If
            lvwItem = iterator.Current
            If Not firstTime Then
                If ScrollList Then
                    lvwItem.EnsureVisible()
                End If
            End If

            lvwItemIndex = lvwItem.Index

            ' The cancel flag is read before each row, so Stop takes effect between files; the
            ' transfer in progress is ended by AbortTransfer in StopDownload.
            If CancelDownloadRequested Then
                Exit While
            Else
                ' Copied into the shared fields that DownloadFile and CheckIfMD5ExistsInDatabase
                ' read; the formatted text of the size column converts to Long here.
                fileSize = lvwItem.SubItems(0).Text
                fileStatus = lvwItem.SubItems(1).Text
                fileName = lvwItem.SubItems(2).Text
                filePath = lvwItem.SubItems(3).Text

                If lvwItem.SubItems(1).Text = "On queue" Then
                    If firstTime Then
                        firstTime = False
                        If ScrollList Then
                            lvwItem.EnsureVisible()
                        End If
                    End If

                    DownloadFile()
                End If
            End If
        End While

        ' Saving first keeps every status set during the run, including a partial run cut off by
        ' Stop or Exit.
        Call SaveListViewToFile()
        Call CloseConnectionToDatabase()

        If ExitPressed Then
            Me.Dispose()
        End If

        Dim tempNow As Date = Now
        Dim myTimeString As String = tempNow.ToShortTimeString

        ' For example, "14:05" becomes "14.05" in the note text.
        myTimeString = myTimeString.Replace(":", ".")

        ' Intitalize note to be appended to the notepad
        Dim AppendString As String
        ' A note that already has lines gets the new entry after a line break; an empty note gets
        ' no leading blank line.
        Dim numberOfLines As Integer = parentRef.tbxNote.Lines.Length

        If downloadCount = 1 Then
            If numberOfLines = 0 Then
                AppendString = downloadCount.ToString & " movie download at " & tempNow.ToShortDateString & " " & myTimeString
            Else
                AppendString = System.Environment.NewLine & downloadCount.ToString & " movie download at " & tempNow.ToShortDateString & " " & myTimeString
            End If
        Else
            If numberOfLines = 0 Then
                AppendString = downloadCount.ToString & " movies download at " & tempNow.ToShortDateString & " " & myTimeString
            Else
                AppendString = System.Environment.NewLine & downloadCount.ToString & " movies download at " & tempNow.ToShortDateString & " " & myTimeString
            End If
        End If
        ' After a transfer error nothing is reported here; LoginLoop and the job it restarts take
        ' over.
        If Not ReportSpecialError Then
            If Not CancelDownloadRequested Then
                ' When the run was neither stopped nor failed and ftpdone is "yes", the account is
                ' disabled through giveUserTheBumsRush before the note is saved; otherwise the run
                ' just reports completion.
                If htOptions.ContainsKey("ftpdone") Then
                    If htOptions("ftpdone") = "yes" Then
                        outputMessage = "All files downloaded. Give user the bum's rush"
                        myListViewItem = lvwUpdateLog.Items.Add(outputMessage)
                        myListViewItem.ForeColor = System.Drawing.Color.Green
                        If ScrollList Then
                            myListViewItem.EnsureVisible()
                        End If
                        giveUserTheBumsRush()

                        sbStatus.Panels.Item(0).Text = "Download complete. User account " & FTPServerName & " disabled. "
                        GroupBox3.Text = "Downloaded"
                        tbxDownloading.Text = downloadCount.ToString

                        btnDownload.Enabled = False
                        If downloadCount > 0 Then
                            ' Only runs that downloaded at least one file leave a note; a
                            ' completed run adds " - Done." to it.
                            parentRef.tbxNote.AppendText(AppendString & " - Done.")
                            parentRef.SpecialNoteSave()
                        End If
                    Else
                        GroupBox3.Text = "Downloaded"
                        tbxDownloading.Text = downloadCount.ToString

                        sbStatus.Panels.Item(0).Text = "Download complete."
                        btnDownload.Enabled = False
                        If downloadCount > 0 Then
                            parentRef.tbxNote.AppendText(AppendString & " - Done.")
                            parentRef.SpecialNoteSave()
                        End If
                    End If
                Else
                    GroupBox3.Text = "Downloaded"
                    tbxDownloading.Text = downloadCount.ToString

                    sbStatus.Panels.Item(0).Text = "Download complete."
                    btnDownload.Enabled = False
                    If downloadCount > 0 Then
                        parentRef.tbxNote.AppendText(AppendString & " - Done.")
                        parentRef.SpecialNoteSave()
                    End If
                End If
            Else
                ' A stopped run notes its count without " - Done."; any exception while writing
                ' the note is ignored.
                Try
                    GroupBox3.Text = "Downloaded"
                    tbxDownloading.Text = downloadCount.ToString

                    sbStatus.Panels.Item(0).Text = "Download stopped"
                    If downloadCount > 0 Then
                        parentRef.tbxNote.AppendText(AppendString)
                        parentRef.SpecialNoteSave()
                    End If
                Catch ex As Exception
                End Try
            End If
        End If

        ' The per-file bar in the status bar is reset whether the run ended, stopped or failed.
        sbStatus.progressBar.Value = 0
        sbStatus.progressBar.Update()

        ' After a transfer error ReportSpecialError is set. The buttons then keep their download
        ' state while LoginLoop retries.
        If Not ReportSpecialError Then
            btnDownload.Text = "Start download"
            btnAnalyzeAgain.Enabled = True
            btnSearchFTPAgain.Enabled = True
            btnClearAllLists.Enabled = True
        End If
        ' Cleared in every case, so from now on the Exit button disposes the form at once.
        DownloadActive = False
    End Sub

    ''' <summary>
    ''' Downloads the file named by the shared fields for the current row, lvwItem, and sets that
    ''' row's status. It skips paths that lie outside the site folder or are too long, and files
    ''' already present locally. On a transfer failure it hands over to LoginLoop; after a good
    ''' transfer it runs the MD5 copy check.
    ''' </summary>
    Private Sub DownloadFile()
        sbStatus.progressBar.BarColor1 = System.Drawing.Color.ForestGreen
        Ftp2.Server = FTPServer
        Ftp2.Username = FTPUsername
        Ftp2.Password = FTPPassword
        Ftp2.ServerPort = FTPServerPort
        Ftp2.FileType = Dart.PowerTCP.SecureFtp.FileType.Binary

        If FTPPassive Then
            Ftp2.Passive = True
        Else
            Ftp2.Passive = False
        End If

        Ftp2.DoEvents = True
        Ftp2.Restart = True

        Ftp2.BlockSize = 8096

        If useSSL Then
            Ftp2.UseAuthentication = False
            Ftp2.Security = Dart.PowerTCP.SecureFtp.Security.Implicit
        End If

        'Definitions

        Dim ok As Boolean
        Dim tempfilename As String
        Dim tempfilesize As Long

        ' For example, filePath "/pub/films" and "film.avi" give "/pub/films/film.avi"; a root
        ' filePath "/" gives "//film.avi", which the Replace turns into "/film.avi".
        Dim remotePath As String = filePath & "/" & fileName
        remotePath = remotePath.Replace("//", "/")

        ' Each site downloads under SystemDownloadDirectory\Movies\FTPServerName.
        onlyDirectoryPath = SystemDownloadDirectory & "\" & "Movies\" & FTPServerName

        'Create full path to filename
        Dim myPath As String = filePath

        myPath = myPath.Replace("/", "\")

        ' Remote folders become local ones: "/pub/films" turns into "\pub\films", and a colon as
        ' in "C:/x" turns into "C-drive\x", because Windows folder names cannot hold a colon.
        myPath = myPath.Replace(":", "-drive")

        downloadlocaldirectory = onlyDirectoryPath & "\" & myPath
        ' Collapses the doubled separator left by joining, so "…\site\\pub\films" becomes
        ' "…\site\pub\films".
        downloadlocaldirectory = downloadlocaldirectory.Replace("\\", "\")

        ANewDirectoryWasCreated = False

        ' ".." segments are resolved before the check. A filePath of "/../../x" would place the
        ' file two levels above the site folder, so the row becomes "Don't download" and leaves
        ' the queue.
        If Not IsInsideFolder(onlyDirectoryPath, downloadlocaldirectory & "\" & fileName) Then
            outputMessage = "The path name " & downloadlocaldirectory & "\" & fileName & " is not inside " & onlyDirectoryPath
            myListViewItem = lvwUpdateLog.Items.Add(outputMessage)
            myListViewItem.ForeColor = System.Drawing.Color.Red
            If ScrollList Then
                myListViewItem.EnsureVisible()
            End If
            lvwItem.SubItems(1).Text = "Don't download"
            lvwItem.ForeColor = System.Drawing.Color.Gray
            onQueueCount = onQueueCount - 1
            Exit Sub
        End If


        ' A folder that cannot be created leaves the row "On queue", and the loop goes on to the
        ' next row.
        If Not System.IO.Directory.Exists(downloadlocaldirectory) Then
            Try
                System.IO.Directory.CreateDirectory(downloadlocaldirectory)
                ANewDirectoryWasCreated = True
            Catch ex As Exception
                sbStatus.Panels.Item(0).Text = "Can't create directory " & downloadlocaldirectory
                Exit Sub
            End Try
        End If

        downloadlocalpath = downloadlocaldirectory & "\" & fileName

        tempfilename = fileName
        tempfilesize = fileSize
        If Not System.IO.Directory.Exists(onlyDirectoryPath) Then
            System.IO.Directory.CreateDirectory(onlyDirectoryPath)
        End If

        ok = True

        ' Check if full path length > 259
        pathLength = downloadlocalpath.Length

        ' Paths of 260 characters or more are skipped; a 275-character path, for example, is
        ' logged and marked "Don't download".
        If pathLength > 259 Then
            outputMessage = "The path name " & downloadlocalpath & " is too long. It has to be less than 260 characters but was " & pathLength.ToString & " characters long"
            myListViewItem = lvwUpdateLog.Items.Add(outputMessage)
            myListViewItem.ForeColor = System.Drawing.Color.Red
            If ScrollList Then
                myListViewItem.EnsureVisible()
            End If
            lvwItem.SubItems(1).Text = "Don't download"
            lvwItem.ForeColor = System.Drawing.Color.Gray
            onQueueCount = onQueueCount - 1
            Exit Sub
        End If

        ' Do we already have this file on local pc (perhaps again thanks to user offline switch). If so set status and don't download again
        checkFileInfo = New FileInfo(downloadlocalpath)
        ' A local file at least as large as the remote size counts as already had, such as remote
        ' 734003200 bytes and local 734003200 bytes; a smaller local file is downloaded again.
        If System.IO.File.Exists(downloadlocalpath) Then
            If fileSize <= checkFileInfo.Length Then
                lvwItem.SubItems(1).Text = "Have file"
                lvwItem.ForeColor = System.Drawing.Color.Red
                onQueueCount = onQueueCount - 1
                foundDuplicatesCount = foundDuplicatesCount + 1
                ok = False
            End If
        End If

        If ok Then
            DownloadOK = True
            sbStatus.Panels.Item(0).Text = "Downloading " & fileName
            ' presentDownloadCount is the number of the file now transferring; the box shows, for
            ' example, "3/12" for the third of 12 queued files.
            presentDownloadCount = downloadCount + 1
            tbxDownloading.Text = presentDownloadCount.ToString & "/" & onQueueCount.ToString

            Try
                Dim myFileByte As FtpFile = Ftp2.Get(remotePath, downloadlocalpath)
            Catch ex As Exception
                exceptionType = "Exception"
                FTPException(exceptionType, ex)

                ' FTPLogString holds the last trace line from Ftp2_Trace, normally the server's
                ' error reply, or Nothing when no line has come yet (server down). The reply text
                ' decides how the failure is classified.
                Dim logText As String = If(FTPLogString, "")
                logText = logText.Replace(CarriageReturn, " ")
                logText = logText.Replace(LineFeed, " ")
                logText = logText.ToLower
                ' For example, a reply "550 No such file or directory." matches the first test;
                ' the row is marked, and the loop moves on without a login retry.
                If logText.IndexOf("no such file") >= 0 Or logText.IndexOf("file not found") >= 0 Then
                    lvwUpdateLog.Items.Add("File " & remotePath & " was going to be downloaded but file can't be found")
                    lvwItem.SubItems(1).Text = "File missing"
                    lvwItem.ForeColor = System.Drawing.Color.Red
                    If ScrollList Then
                        myListViewItem.EnsureVisible()
                    End If
                    onQueueCount = onQueueCount - 1

                    Exit Sub
                Else
                    If logText.IndexOf("no permission") >= 0 Then
                        lvwUpdateLog.Items.Add("File " & remotePath & " was going to be downloaded but no permission to download")
                        lvwItem.SubItems(1).Text = "No permission"
                        lvwItem.ForeColor = System.Drawing.Color.Red
                        If ScrollList Then
                            myListViewItem.EnsureVisible()
                        End If
                        onQueueCount = onQueueCount - 1
                        Exit Sub
                    Else
                        ' Any other failure, including an empty FTPLogString, counts as a lost
                        ' connection and leads to the retry below.
                        DownloadOK = False
                    End If
                End If
                ' Reached only in the retry case; the two classified failures leave the sub before
                ' this line.
                FTPLogString = ""
            End Try


            ' The current row stays "On queue". The list is saved, the loop is told to end, and
            ' LoginLoop is queued. On success OnLoginEvent starts DownloadJob again,
            ' which resumes at the first queued row.
            If DownloadOK = False Then
                ' When Stop or Exit aborted the transfer, DownloadActive is already False, so no
                ' retry starts; the code below then inspects the file, and a partial file smaller
                ' than fileSize leaves the row "On queue".
                If DownloadActive Then
                    sbStatus.Panels.Item(0).Text = "Trying to login again"
                    Ftp2.AbortTransfer()
                    Ftp2Close()
                    ' Saved before the retry, so the statuses of the files done so far survive
                    ' even if no login succeeds.
                    SaveListViewToFile()
                    ReportSpecialError = True
                    ' The cancel flag ends DownloadJob's loop at the next row; OnLoginEvent clears
                    ' it again before queuing a new DownloadJob.
                    CancelDownloadRequested = True
                    TryToLoginToFTP()
                    Exit Sub
                End If
            End If


            ' A new FileInfo is taken after the transfer so that Length reflects the downloaded
            ' file; its data is cached from the first read and reused by
            ' CheckIfMD5ExistsInDatabase.
            checkFileInfo = New FileInfo(downloadlocalpath)
            If System.IO.File.Exists(downloadlocalpath) Then
                If fileSize <= checkFileInfo.Length Then

                    MD5DuplicateDeleted = False

                    ' The MD5 check may delete the file just downloaded, as a copy of a larger one
                    ' already in the table.
                    CheckIfMD5ExistsInDatabase()

                    If MD5DuplicateDeleted = False Then
                        lvwItem.SubItems(1).Text = "File downloaded"
                        lvwItem.ForeColor = System.Drawing.Color.ForestGreen
                        'increment the downloadCount variable
                        downloadCount = downloadCount + 1

                        If htOptions("sound") = "on" Then
                            If htOptions.ContainsKey("soundmoviedownloaded") Then
                                If htOptions("soundmoviedownloaded") <> "" Then
                                    soundClip = htOptions("soundmoviedownloaded")
                                    playSoundClip()
                                End If
                            End If
                        End If


                    End If
                End If
            Else
                outputMessage = "File " & downloadlocalpath & " cant be found."
                myListViewItem = lvwUpdateLog.Items.Add(outputMessage)
                If ScrollList Then
                    myListViewItem.EnsureVisible()
                End If
                myListViewItem.ForeColor = System.Drawing.Color.Red
            End If

        End If

        ' foundDuplicatesCount covers both files skipped because they were already local and
        ' downloads deleted as MD5 copies.
        If foundDuplicatesCount > 0 Then
            tbxFoundDuplicates.Text = foundDuplicatesCount.ToString
        Else
            tbxFoundDuplicates.Text = ""
        End If

        ' presentDownloadCount advances only when a transfer starts, so skipped rows leave the
        ' total bar where it was.
        spbTotal.Value = presentDownloadCount
        spbTotal.Maximum = onQueueCount
        spbTotal.Update()
    End Sub

#End Region

    ''' <summary>
    ''' Returns True when candidate, once made absolute, lies inside baseFolder. Any path that
    ''' GetFullPath rejects, such as one with invalid characters, returns False and is treated as
    ''' outside.
    ''' </summary>
    Private Function IsInsideFolder(ByVal baseFolder As String, ByVal candidate As String) As Boolean
        Try
            ' The appended separator stops a sibling from passing the prefix test.
            ' "...\Movies\siteX\a.avi" does not start with "...\Movies\site\".
            Dim fullBase As String = Path.GetFullPath(baseFolder).TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
            Dim fullCandidate As String = Path.GetFullPath(candidate)
            ' The test ignores case, as Windows does when it compares paths.
            Return fullCandidate.StartsWith(fullBase, StringComparison.OrdinalIgnoreCase)
        Catch
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Hashes the start of the downloaded file, looks the hash up in collectionTablename and keeps
    ''' the largest matching row. A match at least as big as the new file makes the new file a copy,
    ''' which is deleted. In either case one row for the new file is inserted, with an empty path
    ''' and time for a deleted copy.
    ''' </summary>
    Private Sub CheckIfMD5ExistsInDatabase()

        Dim oldFilename As String
        Dim oldFullFilePath As String

        Dim foundCopy As Boolean = False

        ' Opened read-only and closed before the delete further down, which would fail while this
        ' stream still held the file.
        Dim fs As New FileStream(downloadlocalpath, FileMode.Open, FileAccess.Read)

        ' Check if pic is < 250K
        If fs.Length > lengthToCheck Then
            ' VB declares arrays by upper bound, so this array holds lengthToCheck + 1 bytes. From
            ' a 700000000-byte file, 250001 bytes are hashed; a 1000-byte file is hashed whole.
            bytearrayinput = New Byte(lengthToCheck) {}
        Else
            bytearrayinput = New Byte(fs.Length - 1) {}
        End If

        fs.Read(bytearrayinput, 0, bytearrayinput.Length)
        fs.Close()

        MD5hash = MD5.ComputeHash(bytearrayinput)

        MD5hashstring = System.Convert.ToBase64String(MD5hash)

        ' Both w and W map to V, so two hashes that differ only there compare equal; rows inserted
        ' below carry the same altered string, which keeps the lookups consistent.
        MD5hashstring = MD5hashstring.Replace("w"c, "V"c)
        MD5hashstring = MD5hashstring.Replace("W"c, "V"c)

        If myConnection Is Nothing Then
            OpenConnectionToDatabase()
        End If

        Try
            'is file already in local database?
            mySQLCommandString = "SELECT * FROM " & collectionTablename & " WHERE fileMD5=@fileMD5;"
            ' Columns are read by position as filename, filesize and filepath, so SELECT * depends
            ' on the table keeping that column order.
            myCommand = New MySqlCommand(mySQLCommandString)
            myCommand.Connection = myConnection
            myCommand.Parameters.AddWithValue("@fileMD5", MD5hashstring)

            Dim sizeTemp As Long = 0

            Dim myReader As MySqlDataReader = myCommand.ExecuteReader()

            ' Always call Read before accessing data.
            While (myReader.Read())
                foundCopy = True
                Dim rowFilename As String = myReader.GetString(0)
                Dim rowFileSize As Long = myReader.GetInt64(1)
                Dim rowFilePath As String = myReader.GetString(2)
                ' Keeps the largest copy. For example, rows of 500, 700 and 600 MB leave sizeTemp
                ' at 700 MB, with that row's name and path.
                If rowFileSize > sizeTemp Then
                    oldFilename = rowFilename
                    sizeTemp = rowFileSize
                    oldFullFilePath = rowFilePath
                End If
            End While


            ' Always close the reader when done with it.
            myReader.Close()

            ' If copy found prepare for erasure
            If foundCopy Then
                ' For example, a 690 MB download is deleted against a 700 MB copy, while a 710 MB
                ' download is kept and only logged.
                If checkFileInfo.Length <= sizeTemp Then
                    ' Checksum equals - smaller pic downloaded than one already in db. Delete smaller one
                    Try
                        System.IO.File.Delete(downloadlocalpath)
                        sbStatus.Panels.Item(0).Text = downloadlocalpath & " downloaded but was found to be a duplicate. Deleted"
                        lvwItem.SubItems(1).Text = "Have file"
                        lvwItem.ForeColor = System.Drawing.Color.Red
                        MD5DuplicateDeleted = True
                        foundDuplicatesCount = foundDuplicatesCount + 1
                        onQueueCount = onQueueCount - 1

                        Dim duplicatePath As String = oldFullFilePath & "\" & oldFilename
                        ' The fifth column holds the existing copy's path; SaveListViewToFile
                        ' writes it out as the duplicate path field.
                        lvwItem.SubItems(4).Text = duplicatePath
                        If ANewDirectoryWasCreated Then
                            Try
                                ' Directory.Delete without recursion removes only an empty folder;
                                ' if the folder still holds anything, the status bar reports the
                                ' failure.
                                System.IO.Directory.Delete(downloadlocaldirectory)
                            Catch ex As Exception
                                sbStatus.Panels.Item(0).Text = "Can't delete directory " & downloadlocaldirectory
                            End Try
                        End If
                    Catch
                        ' The duplicate could not be deleted, so it is kept and recorded with its path.
                        foundCopy = False
                    End Try
                Else
                    ' Checksum equals - pic in db was smaller than downloaded pic, so leave the downloaded bigger pic in place
                    foundCopy = False
                    outputMessage = "Same checksum but downloaded file is bigger : " & checkFileInfo.Name
                    myListViewItem = lvwUpdateLog.Items.Add(outputMessage)
                    myListViewItem.ForeColor = System.Drawing.Color.Red
                    If ScrollList Then
                        myListViewItem.EnsureVisible()
                    End If
                End If
            End If

            ' Both values come from the cached FileInfo, which stays usable after the file has
            ' been deleted.
            oldFullFilePath = checkFileInfo.DirectoryName

            searchFilename = checkFileInfo.Name

            If foundCopy Then
                ' A deleted copy is still recorded, with an empty path and time, so its name, size
                ' and hash stay in the table; a kept file gets its folder and its LastWriteTime in
                ' ticks.
                mySQLCommandString = "INSERT INTO " & collectionTablename & " SET filename=@filename, filesize = @filesize, filepath = '', filetime = '', fileMD5 = @fileMD5;"
            Else
                mySQLCommandString = "INSERT INTO " & collectionTablename & " SET filename=@filename, filesize = @filesize, filepath = @filepath, filetime = @filetime, fileMD5 = @fileMD5;"
            End If
            myCommand.CommandText = mySQLCommandString
            ' The command object is reused, so the SELECT's parameter must be cleared before the
            ' INSERT's parameters are added.
            myCommand.Parameters.Clear()
            myCommand.Parameters.AddWithValue("@filename", searchFilename)
            myCommand.Parameters.AddWithValue("@filesize", checkFileInfo.Length.ToString)
            myCommand.Parameters.AddWithValue("@fileMD5", MD5hashstring)
            If Not foundCopy Then
                myCommand.Parameters.AddWithValue("@filepath", oldFullFilePath)
                myCommand.Parameters.AddWithValue("@filetime", checkFileInfo.LastWriteTime.Ticks.ToString)
            End If
            Dim resCount As Integer = myCommand.ExecuteNonQuery()
            ' ExecuteNonQuery returns the number of rows affected; fewer than one means nothing
            ' was inserted.
            If resCount < 1 Then
                outputMessage = "Insert into database failed of " & checkFileInfo.Name
                myListViewItem = lvwUpdateLog.Items.Add(outputMessage)
                myListViewItem.ForeColor = System.Drawing.Color.Red
                If ScrollList Then
                    myListViewItem.EnsureVisible()
                End If
            End If
        Catch ex1 As MySqlException
            exceptionType = "MySqlException"
            FTPException(exceptionType, ex1)
            outputMessage = "CommandString :" & mySQLCommandString
            myListViewItem = lvwUpdateLog.Items.Add(outputMessage)
            myListViewItem.ForeColor = System.Drawing.Color.Red
            If ScrollList Then
                myListViewItem.EnsureVisible()
            End If
        Catch ex2 As System.Net.Sockets.SocketException
            exceptionType = "System.Net.Sockets.SocketException"
            FTPException(exceptionType, ex2)
            outputMessage = "CommandString :" & mySQLCommandString
            myListViewItem = lvwUpdateLog.Items.Add(outputMessage)
            myListViewItem.ForeColor = System.Drawing.Color.Red
            If ScrollList Then
                myListViewItem.EnsureVisible()
            End If
        Catch ex3 As Exception
            exceptionType = "Exception"
            FTPException(exceptionType, ex3)
            outputMessage = "CommandString :" & mySQLCommandString
            myListViewItem = lvwUpdateLog.Items.Add(outputMessage)
            myListViewItem.ForeColor = System.Drawing.Color.Red
            If ScrollList Then
                myListViewItem.EnsureVisible()
            End If
        End Try

    End Sub


#Region " :::SaveListViewToFile::: "

    ''' <summary>
    ''' Rewrites DownloadList.txt from lvwStatus. Statuses set during a run survive a
    ''' restart only through this file.
    ''' </summary>
    Public Sub SaveListViewToFile()

        'counts up items with "on queue" status
        Dim saveCount As Integer = 0

        ' With an empty list view the file is left as it was, and the main button falls back to
        ' "Download movies".
        If lvwStatus.Items.Count > 0 Then
            Dim canGoOn As Boolean = True
            Try
                ' StreamWriter replaces the whole file; if it cannot open, the old file stays as
                ' it was.
                DownloadListStreamWriter = New System.IO.StreamWriter(listDirectory & "\DownloadList.txt")
            Catch ex As Exception
                canGoOn = False
                lvwUpdateLog.Items.Add("Couldnt open DownloadList.txt for save." & ex.ToString)
            End Try


            If canGoOn Then
                Dim i As IEnumerator = lvwStatus.Items.GetEnumerator
                Do While i.MoveNext
                    lvwItem = i.Current
                    ' saveCount counts the rows still "On queue", for the main window's button
                    ' text.
                    If lvwItem.SubItems(1).Text = "On queue" Then
                        saveCount = saveCount + 1
                    End If

                    ' Five fields in column order: the size text as shown, status, name, folder
                    ' and duplicate path. MoveArrayToListview reads them back in the same order.
                    DownloadListRecord = lvwItem.SubItems(0).Text & FieldDelimiter & lvwItem.SubItems(1).Text & FieldDelimiter & lvwItem.SubItems(2).Text & FieldDelimiter & lvwItem.SubItems(3).Text & FieldDelimiter & lvwItem.SubItems(4).Text

                    DownloadListStreamWriter.WriteLine(DownloadListRecord)
                Loop

                DownloadListStreamWriter.Close()
            End If

        End If

        lvwUpdateLog.Items.Add("DownloadList.txt saved")

        ' Change button text depending on onqueue count
        If saveCount = 0 Then
            ' For example, three queued rows give "Download 3 movies".
            parentRef.btnStartDownload.Text = "Download movies"
        Else
            parentRef.btnStartDownload.Text = "Download " & saveCount.ToString & " movies"
        End If
    End Sub

#End Region


#Region " LoadDownloadListInListView "

    ''' <summary>
    ''' Fills lvwStatus from DownloadList.txt, which must exist. The records are first
    ''' collected in arrays so they can be sorted once.
    ''' </summary>
    Public Sub LoadDownloadListInListView()

        ' Initiate FTPFilecount which is used in the progressbar
        GetFTPFilesEvaluatedCount()

        ' Counts the lines of FTPList.txt, so that file must exist as well as DownloadList.txt.
        If FTPFilesEvaluatedCount > 0 Then
            tbxFTPListTotalCount.Text = FTPFilesEvaluatedCount.ToString
        Else
            tbxFTPListTotalCount.Text = ""
        End If

        sbStatus.Panels.Item(0).Text = "Reading filelist"
        Dim numberOfItemsOnQueue As Integer = 0
        'define number of files in listview as zero
        numberOfFilesInListview = 0

        'init arrays for sorting
        ReDim arrFilePath(-1)
        ReDim arrRecord(-1)

        'clear the listview
        lvwStatus.Items.Clear()

        'get contents of download list into listview
        DownloadListStreamReader = New System.IO.StreamReader(listDirectory & "\DownloadList.txt")
        MoreRecordsToRead = True
        GetNextDownloadListRecord()
        Do While MoreRecordsToRead

            fieldSplit = DownloadListRecord.Split(FieldDelimiter)

            ' Split on a blank line, or on one without a delimiter, gives a single field; reading
            ' stops there, so later lines are not shown.
            If fieldSplit.Length = 1 Then
                Exit Do
            End If

            filePath = fieldSplit(3)
            fileName = fieldSplit(2)

            If fieldSplit(1) = "On queue" Then
                numberOfItemsOnQueue = numberOfItemsOnQueue + 1
            End If
            'copy preceding array to new array
            ReDim Preserve arrFilePath(numberOfFilesInListview)
            'add filepath from recursive file list to array
            arrFilePath(numberOfFilesInListview) = filePath & fileName

            'copy preceding array to new array
            ReDim Preserve arrRecord(numberOfFilesInListview)
            'add original record from html file list to array
            arrRecord(numberOfFilesInListview) = DownloadListRecord
            ' ReDim Preserve grows both arrays by one for each record, keeping index i of
            ' arrFilePath paired with index i of arrRecord.
            numberOfFilesInListview = numberOfFilesInListview + 1
            GetNextDownloadListRecord()
        Loop

        DownloadListStreamReader.Close()

        If numberOfItemsOnQueue > 0 Then
            tbxDownloading.Text = numberOfItemsOnQueue.ToString
        Else
            tbxDownloading.Text = ""
        End If

        If FirstTimeSortOfList Then
            ' Sorts by folder and name joined without a separator, so "/pub/films" & "a.avi" gives
            ' "/pub/filmsa.avi", and moves the arrRecord entries in step. Only the load right
            ' after an analysis sorts; other loads keep the file's order.
            Array.Sort(Of String, String)(Me.arrFilePath, Me.arrRecord)
        End If

        MoveArrayToListview()

    End Sub

    ''' <summary>
    ''' Builds one list view row for each record in arrRecord and recounts onQueueCount and
    ''' foundDuplicatesCount from the statuses.
    ''' </summary>
    Private Sub MoveArrayToListview()
        onQueueCount = 0
        foundDuplicatesCount = 0
        sbStatus.Panels.Item(0).Text = "Building display"

        ' Hidden while the rows are added, so the list is drawn once when it is shown again at the
        ' end.
        Me.lvwStatus.Visible = False

        For Each element As String In arrRecord
            DownloadListRecord = element
            fieldSplit = DownloadListRecord.Split(FieldDelimiter)
            ' A size that does not convert leaves fileSize at the value from the record before.
            Try
                fileSize = fieldSplit(0)
            Catch ex As Exception
            End Try
            fileStatus = fieldSplit(1)
            fileName = fieldSplit(2)
            filePath = fieldSplit(3)
            ' Needs five fields; records written by AnalyzeFTPList and by SaveListViewToFile both
            ' have them, the former through its trailing delimiter.
            duplicateFilePath = fieldSplit(4)

            If fieldSplit(1) = "On queue" Then
                onQueueCount = onQueueCount + 1
            End If

            cstring = Format(fileSize, "###,###,###,###,###")

            lvwDuplicateItem = lvwStatus.Items.Add(cstring)
            lvwDuplicateItem.SubItems.Add(fileStatus)
            lvwDuplicateItem.SubItems.Add(fileName)
            lvwDuplicateItem.SubItems.Add(filePath)
            lvwDuplicateItem.SubItems.Add(duplicateFilePath)
            ' A sixth, empty column is added to each row; SaveListViewToFile writes only the first
            ' five.
            lvwDuplicateItem.SubItems.Add("")

            ' Green for downloaded; red for had, missing or no permission; gray for skipped. "On
            ' queue" keeps the default color, and only "Have file" adds to foundDuplicatesCount.
            If fieldSplit(1) = "File downloaded" Then lvwDuplicateItem.ForeColor = System.Drawing.Color.ForestGreen
            If fieldSplit(1) = "Have file" Then
                lvwDuplicateItem.ForeColor = System.Drawing.Color.Red
                foundDuplicatesCount = foundDuplicatesCount + 1
            End If
            If fieldSplit(1) = "Don't download" Then lvwDuplicateItem.ForeColor = System.Drawing.Color.Gray
            If fieldSplit(1) = "File missing" Then lvwDuplicateItem.ForeColor = System.Drawing.Color.Red
            If fieldSplit(1) = "No permission" Then lvwDuplicateItem.ForeColor = System.Drawing.Color.Red
        Next

        sbStatus.Panels.Item(0).Text = ""
        Me.lvwStatus.Visible = True

    End Sub
#End Region


#Region "GetOnQueueCount"
    ''' <summary>
    ''' Counts the "On queue" rows straight from lvwStatus, for the resume path, where no reload
    ''' happens.
    ''' </summary>
    Private Sub GetOnQueuecount()
        onQueueCount = 0
        Dim iterator As IEnumerator = lvwStatus.Items.GetEnumerator
        Do While iterator.MoveNext
            lvwItem = iterator.Current
            fileStatus = lvwItem.SubItems(1).Text
            If lvwItem.SubItems(1).Text = "On queue" Then
                onQueueCount = onQueueCount + 1
            End If
        Loop
    End Sub
#End Region


#Region "InitializeExtendedStatusBar"
    ''' <summary>
    ''' Panel 0 springs to fill the width and carries every status message; panel 1, 200 pixels
    ''' wide, holds the progress bar that Ftp2_Progress drives.
    ''' </summary>
    Private Sub InitializeExtendedStatusBar()
        Dim statusPanel1 As Object = New StatusBarPanel()
        Dim statusPanel2 As Object = New StatusBarPanel()

        ' Set the first panel to span the remaining width of the status bar.
        statusPanel1.AutoSize = StatusBarPanelAutoSize.Spring
        statusPanel2.Width = 200

        ' Add both panels to the status bar.
        With sbStatus
            .Panels.Add(statusPanel1)
            .Panels.Add(statusPanel2)

            .ShowPanels = True
            ' Display the progress bar
            .setProgressBar = 1
            ' Intitialize the progress bar
            .progressBar.Minimum = 0
            .progressBar.Value = 0
            .progressBar.TabStop = False
            .progressBar.BorderStyle = BorderStyle.None
        End With

        ' The status bar joins the form's controls last, after its panels and bar are set up.
        Controls.Add(sbStatus)
    End Sub
#End Region


#Region " ClearDownloadList "
    ''' <summary>
    ''' Asks before deleting this site's FTPList.txt and DownloadList.txt and emptying the queue
    ''' view.
    ''' </summary>
    Private Sub btnClearAllLists_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearAllLists.Click
        Dim MsgBoxResult As String
        Dim MsgBoxStyle As Microsoft.VisualBasic.MsgBoxStyle
        Dim MsgBoxTitle As String
        Dim MsgBoxPrompt As String

        MsgBoxTitle = "Confirm delete of download list"
        MsgBoxPrompt = "Are you sure you want to delete the download list?"
        MsgBoxStyle = Microsoft.VisualBasic.MsgBoxStyle.OkCancel
        MsgBoxResult = MsgBox(MsgBoxPrompt, MsgBoxStyle, MsgBoxTitle)

        If MsgBoxResult = vbOK Then
            Me.lvwStatus.Items.Clear()
            Me.tbxDownloading.Text = ""
            Me.tbxFoundDuplicates.Text = ""
            Me.tbxFTPListTotalCount.Text = ""
            Me.spbTotal.Value = 0
            Me.spbTotal.Update()
            ' The files are deleted only when both SystemDownloadDirectory and FTPServerName are
            ' set; delete errors are ignored.
            If SystemDownloadDirectory <> "" And FTPServerName <> "" Then
                If System.IO.Directory.Exists(listDirectory) Then
                    If System.IO.File.Exists(listDirectory & "\FTPList.txt") Then
                        Try
                            System.IO.File.Delete(listDirectory & "\FTPList.txt")
                        Catch ex As Exception
                        End Try
                    End If
                    If System.IO.File.Exists(listDirectory & "\DownloadList.txt") Then
                        Try
                            System.IO.File.Delete(listDirectory & "\DownloadList.txt")
                        Catch ex As Exception
                        End Try
                    End If
                End If
            End If
        End If
        ' These button states are set whether or not the user confirmed; after a confirmed clear,
        ' Download builds a new list, because CheckForList finds no DownloadList.txt.
        btnDownload.Enabled = True
        btnClearAllLists.Enabled = False
        btnAnalyzeAgain.Enabled = False
        btnSearchFTPAgain.Enabled = False
        onQueueCount = 0
        sbStatus.Panels.Item(0).Text = ""
    End Sub
#End Region

#Region " Ftp Progress And Trace Event Handlers "

    ''' <summary>
    ''' Drives the status bar's progress bar from the transfer's position and length in bytes.
    ''' </summary>
    Private Sub Ftp2_Progress(ByVal sender As Object, ByVal e As Dart.PowerTCP.SecureFtp.FtpProgressEventArgs) Handles Ftp2.Progress
        sbStatus.progressBar.Minimum = 0
        sbStatus.progressBar.Value = CInt(e.Position)
        sbStatus.progressBar.Maximum = CInt(e.Length)
        sbStatus.progressBar.Update()
    End Sub


    ''' <summary>
    ''' Logs each line the FTP component traces and keeps that line in FTPLogString for
    ''' DownloadFile.
    ''' </summary>
    Private Sub Ftp2_Trace(ByVal sender As System.Object, ByVal e As Dart.PowerTCP.SecureFtp.SegmentEventArgs) Handles Ftp2.Trace
        FTPLogString = e.Segment.ToString

        ' Never show the password sent to the server
        If FTPLogString.StartsWith("PASS ", StringComparison.OrdinalIgnoreCase) Then
            FTPLogString = "PASS *****"
        End If

        ' CUT OF THE LAST CARIAGE RETURN
        Dim cr As Integer = FTPLogString.IndexOf(CarriageReturn)

        ' Only the part before the first carriage return is kept, so "226 Transfer complete"
        ' followed by CR LF becomes "226 Transfer complete".
        If cr >= 0 Then
            FTPLogString = FTPLogString.Substring(0, cr)
        End If
        myListViewItem = lvwUpdateLog.Items.Add(FTPLogString)
        If ScrollList Then
            myListViewItem.EnsureVisible()
        End If
        Try
            ' IS IT AN ERROR LISTING
            If IsNumeric(FTPLogString.Substring(0, 3)) Then
                If FTPLogString.Substring(0, 1) = "5" Then
                    myListViewItem.ForeColor = Color.Red
                Else
                    myListViewItem.ForeColor = Color.Green
                End If
            Else
                myListViewItem.ForeColor = Color.Blue
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Logs each change of the connection state as the event arguments' ToString.
    ''' </summary>
    Private Sub Ftp2_ConnectedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ftp2.ConnectedChanged
        outputMessage = e.ToString
        myListViewItem = lvwUpdateLog.Items.Add(outputMessage)
        myListViewItem.ForeColor = Color.Green
        If ScrollList Then
            myListViewItem.EnsureVisible()
        End If
    End Sub
#End Region


#Region " FTPClose "

    ''' <summary>
    ''' Sends a close and checks Connected afterwards; a connection that is still up is dropped by
    ''' disposing Ftp2. Each outcome is logged, including the case where there was nothing to close.
    ''' </summary>
    Private Sub Ftp2Close()

        If Ftp2.Connected Then

            Try

                Dim transf1 As Dart.PowerTCP.SecureFtp.Invoke = Ftp2.Close()

            Catch ex As Exception
                exceptionType = "Exception"
                FTPException(exceptionType, ex)
            End Try

            If Ftp2.Connected Then
                Ftp2.Dispose()
                outputMessage = "Unable to QUIT, connection aborted"
                myListViewItem = lvwUpdateLog.Items.Add(outputMessage)
                myListViewItem.ForeColor = Color.Red
                If ScrollList Then
                    myListViewItem.EnsureVisible()
                End If
            Else
                outputMessage = "Close successful."
                myListViewItem = lvwUpdateLog.Items.Add(outputMessage)
                myListViewItem.ForeColor = Color.Green
                If ScrollList Then
                    myListViewItem.EnsureVisible()
                End If
            End If
        Else
            outputMessage = "No need to close connection. It is not active."
            myListViewItem = lvwUpdateLog.Items.Add(outputMessage)
            myListViewItem.ForeColor = Color.Green
            If ScrollList Then
                myListViewItem.EnsureVisible()
            End If
        End If

    End Sub
#End Region

#Region " Play Sound Clip "

    ''' <summary>
    ''' Plays the clip named by soundClip; when modPlaySound.LoadMP3 reports False, nothing plays
    ''' and no error is shown.
    ''' </summary>
    Private Sub playSoundClip()
        Dim clipPath As String = soundClip
        If modPlaySound.LoadMP3(clipPath) = False Then
            Exit Sub
        End If
        modPlaySound.PlayMP3()
    End Sub
#End Region

#Region " ReadRecordSubs "


    ''' <summary>
    ''' Sets FTPListRecord to the next line, or clears MoreRecordsToRead at the end of the file;
    ''' Peek returns -1 when no character is left.
    ''' </summary>
    Private Sub GetNextFTPListRecord()
        If FTPListStreamReader.Peek() >= 0 Then
            FTPListRecord = FTPListStreamReader.ReadLine()
        Else
            MoreRecordsToRead = False
        End If
    End Sub

    ''' <summary>
    ''' The same read-ahead for WCFListStreamReader, with its own flag, MoreToReadFromWCF.
    ''' </summary>
    Private Sub GetNextWCFListRecord()
        If WCFListStreamReader.Peek() >= 0 Then
            WCFListRecord = WCFListStreamReader.ReadLine()
        Else
            MoreToReadFromWCF = False
        End If
    End Sub

    ''' <summary>
    ''' The same read-ahead for DownloadList.txt; it shares MoreRecordsToRead, so it must not run
    ''' inside another reader's loop.
    ''' </summary>
    Private Sub GetNextDownloadListRecord()
        If DownloadListStreamReader.Peek() >= 0 Then
            DownloadListRecord = DownloadListStreamReader.ReadLine()
        Else
            MoreRecordsToRead = False
        End If
    End Sub
#End Region

#Region " Login "

    ''' <summary>
    ''' Queued rather than called, so the failing DownloadFile and its DownloadJob finish before the
    ''' retries start.
    ''' </summary>
    Public Sub TryToLoginToFTP()

        BeginInvoke(New MethodInvoker(AddressOf LoginLoop))

    End Sub

    ''' <summary>
    ''' Retries the connection up to "partnerretries" times, waiting "partnerinterval" seconds
    ''' between failures. It is queued on the form's thread and reports through LoginEvent.
    ''' </summary>
    Public Sub LoginLoop()
        Dim loginAttempts As Integer = 0
        Dim delayBetweenAttempts As Integer
        Dim maxLoginAttempts As Integer
        ' attemptCount is the number, starting at 1, shown in messages; the shared counter drives
        ' the loop.
        Dim attemptCount As Integer = 1

        Ftp2.Server = FTPServer
        Ftp2.Username = FTPUsername
        Ftp2.Password = FTPPassword
        Ftp2.ServerPort = FTPServerPort

        If FTPPassive Then
            Ftp2.Passive = True
        Else
            Ftp2.Passive = False
        End If

        Ftp2.DoEvents = True

        If useSSL Then
            Ftp2.UseAuthentication = False
            Ftp2.Security = Dart.PowerTCP.SecureFtp.Security.Implicit
        End If


        ' The option strings convert to Integer on assignment. For example, partnerretries "3" and
        ' partnerinterval "30" allow three attempts with a 30-second wait after each failure,
        ' about 90 seconds in all if none succeeds. A missing key converts to 0, so no attempt is
        ' made.
        maxLoginAttempts = htOptions("partnerretries")
        delayBetweenAttempts = htOptions("partnerinterval")
        counter = 0
        Do Until counter >= maxLoginAttempts
            ' A Stop during the retries ends them here, and the loop restores the idle buttons
            ' itself, because DownloadJob left them in download state.
            If CancelLoginRequested Then
                btnDownload.Text = "Start download"
                btnDownload.Enabled = True
                btnAnalyzeAgain.Enabled = True
                btnSearchFTPAgain.Enabled = True
                btnClearAllLists.Enabled = True
                sbStatus.Panels.Item(0).Text = "Login attempts stopped"
                Exit Sub
            End If
            sbStatus.Panels.Item(0).Text = "Attempt " & attemptCount.ToString & " to login to FTP"
            outputMessage = "Attempt " & attemptCount.ToString & " to login to " & FTPServer
            myListViewItem = lvwUpdateLog.Items.Add(outputMessage)
            myListViewItem.ForeColor = Color.Green
            If ScrollList Then
                myListViewItem.EnsureVisible()
            End If

            FTPLoginOK = True
            Try
                ' A NOOP serves as the login test; any exception counts as a failed attempt and is
                ' logged.
                Ftp2.Invoke(FtpCommand.NoOp)
            Catch e1 As System.Net.ProtocolViolationException
                FTPLoginOK = False
                exceptionType = "System.Net.ProtocolViolationException"
                FTPException(exceptionType, e1)
            Catch e2 As System.Net.Sockets.SocketException
                FTPLoginOK = False
                exceptionType = "System.Net.Sockets.SocketException"
                FTPException(exceptionType, e2)
            Catch ex As Exception
                FTPLoginOK = False
                exceptionType = "Exception"
                FTPException(exceptionType, ex)
            End Try

            If FTPLoginOK Then
                Dim args As New LoginEventArgs(True)
                ' The handler runs before RaiseEvent returns and queues a new DownloadJob, so this
                ' sub can simply exit.
                RaiseEvent LoginEvent(Me, args)
                Exit Sub
            Else
                sbStatus.Panels.Item(0).Text = "Attempt " & attemptCount.ToString & " to login to FTP failed"
                outputMessage = "Attempt " & attemptCount.ToString & " to login to " & FTPServer & " failed"
                myListViewItem = lvwUpdateLog.Items.Add(outputMessage)
                myListViewItem.ForeColor = Color.Red
                If ScrollList Then
                    myListViewItem.EnsureVisible()
                End If
                ' The wait blocks the form's thread for partnerinterval seconds; 30, for example,
                ' gives 30000 ms.
                Threading.Thread.Sleep(delayBetweenAttempts * 1000)
            End If
            counter = counter + 1
            attemptCount = attemptCount + 1
        Loop

        ' All attempts failed. The buttons stay in download state, and with ftpban set to "yes"
        ' the account is then disabled.
        Dim args2 As New LoginEventArgs(False)
        RaiseEvent LoginEvent(Me, args2)

        If htOptions.ContainsKey("ftpban") Then
            If htOptions("ftpban") = "yes" Then
                outputMessage = "Give user the bums rush"
                myListViewItem = lvwUpdateLog.Items.Add(outputMessage)
                myListViewItem.ForeColor = Color.Red
                If ScrollList Then
                    myListViewItem.EnsureVisible()
                End If
                giveUserTheBumsRush()
                sbStatus.Panels.Item(0).Text = "Failed to login. Disabled user account " & FTPServerName

            End If
        End If
    End Sub

    ''' <summary>
    ''' Disables this site's account in the local FTP server's config by writing a changed copy and
    ''' copying it over the original. The first Case and Case Else insert "Enabled=0" right after
    ''' the "[name]" section line; the second Case replaces the first "Enabled=-1" line with
    ''' "Enabled=0".
    ''' </summary>
    Public Sub giveUserTheBumsRush()
        Dim FTPConfigFile As String
        Dim FTPConfigFileNew As String
        Dim EnableServerRecord As Boolean = False
        Dim searchString As String

        Select Case serverType
            Case "BPFTP"
                ' ftpdirectory must name the FTP server's config folder; a missing config file
                ' throws when the reader opens it.
                FTPConfigFile = htOptions("ftpdirectory") + "\Users.ini"
                FTPConfigFileNew = htOptions("ftpdirectory") + "\Users-new.ini"
                searchString = "[" & FTPServerName & "]"
            Case "Gene6"
                FTPConfigFile = htOptions("ftpdirectory") + "\" + FTPServerName + ".ini"
                FTPConfigFileNew = htOptions("ftpdirectory") + "\" + FTPServerName + "-new.ini"
                searchString = "Enabled=-1"
            Case Else
                FTPConfigFile = htOptions("ftpdirectory") + "\Users.ini"
                FTPConfigFileNew = htOptions("ftpdirectory") + "\Users-new.ini"
                searchString = "[" & FTPServerName & "]"

        End Select

        FTPStreamReader = New System.IO.StreamReader(FTPConfigFile)
        FTPStreamWriter = New System.IO.StreamWriter(FTPConfigFileNew)

        MoreRecordsToRead = True
        GetNextFTPRecord()
        Do While MoreRecordsToRead
            Select Case serverType
                Case "BPFTP"
                    FTPStreamWriter.WriteLine(FTPRecord)
                    FTPStreamWriter.Flush()
                    ' For example, with FTPServerName "site", the line "[site]" is copied and
                    ' followed by a new line "Enabled=0"; IndexOf also finds the header inside a
                    ' longer line.
                    If FTPRecord.IndexOf(searchString) >= 0 Then
                        FTPStreamWriter.WriteLine("Enabled=0")
                    End If
                Case "Gene6"
                    ' Once the first match has been replaced, EnableServerRecord makes every later
                    ' line copy across unchanged.
                    If EnableServerRecord Then
                        FTPStreamWriter.WriteLine(FTPRecord)
                        FTPStreamWriter.Flush()
                    Else
                        If FTPRecord.IndexOf(searchString) >= 0 Then
                            FTPStreamWriter.WriteLine("Enabled=0")
                            EnableServerRecord = True
                        Else
                            FTPStreamWriter.WriteLine(FTPRecord)
                            FTPStreamWriter.Flush()
                        End If
                    End If
                Case Else
                    FTPStreamWriter.WriteLine(FTPRecord)
                    FTPStreamWriter.Flush()
                    If FTPRecord.IndexOf(searchString) >= 0 Then
                        FTPStreamWriter.WriteLine("Enabled=0")
                    End If
            End Select

            GetNextFTPRecord()
        Loop

        FTPStreamReader.Close()
        FTPStreamWriter.Close()

        Try
            ' Copying with overwrite replaces the original config; on failure the original stays
            ' and the changed copy is left beside it.
            System.IO.File.Copy(FTPConfigFileNew, FTPConfigFile, True)
        Catch ex1 As Exception

            outputMessage = "Failed to overwrite " & FTPConfigFile & " with changes"
            myListViewItem = lvwUpdateLog.Items.Add(outputMessage)
            myListViewItem.ForeColor = Color.Red
            If ScrollList Then
                myListViewItem.EnsureVisible()
            End If

            outputMessage = "Error : " & ex1.ToString
            myListViewItem = lvwUpdateLog.Items.Add(outputMessage)
            myListViewItem.ForeColor = Color.Red
            If ScrollList Then
                myListViewItem.EnsureVisible()
            End If
            Exit Sub
        End Try

        ' Only the second Case removes its temporary file; the other cases keep the -new file.
        If serverType = "Gene6" Then
            Try
                System.IO.File.Delete(FTPConfigFileNew)
            Catch ex2 As Exception
                outputMessage = "Failed to delete " & FTPConfigFileNew
                myListViewItem = lvwUpdateLog.Items.Add(outputMessage)
                myListViewItem.ForeColor = Color.Red
                If ScrollList Then
                    myListViewItem.EnsureVisible()
                End If
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Read-ahead over FTPStreamReader for giveUserTheBumsRush, sharing MoreRecordsToRead.
    ''' </summary>
    Private Sub GetNextFTPRecord()
        If FTPStreamReader.Peek() >= 0 Then
            FTPRecord = FTPStreamReader.ReadLine()
        Else
            MoreRecordsToRead = False
        End If
    End Sub


    ''' <summary>
    ''' On success, puts the buttons back into download state and queues a new DownloadJob. A
    ''' failed login only updates the status text.
    ''' </summary>
    Public Sub OnLoginEvent(ByVal sender As Object, ByVal e As frmStatus.LoginEventArgs)
        sbStatus.Panels.Item(0).Text = "Automatic login succeeded :" & e.LoginSucceeded.ToString
        If e.LoginSucceeded Then
            DownloadActive = True
            CancelDownloadRequested = False
            btnDownload.Text = "Stop download"
            btnDownload.Enabled = True
            btnAnalyzeAgain.Enabled = False
            btnSearchFTPAgain.Enabled = False
            btnClearAllLists.Enabled = False
            ' DownloadJob starts again from the first row and takes the first "On queue" row,
            ' which is the one whose transfer failed.
            StartDownloadJob()
        End If
    End Sub


#End Region

#Region " <<<<OpenConnectionToDatabase>>>> "

    ''' <summary>
    ''' Closes and disposes any existing connection before opening a new one from
    ''' myConnectionString, then logs the masked string and the server details.
    ''' </summary>
    Private Sub OpenConnectionToDatabase()

        Try
            If myConnection Is Nothing Then
            Else
                myConnection.Close()
                myConnection.Dispose()
            End If

            ' Masks the password before logging, so "Server=db;Pwd=abc;" becomes
            ' "Server=db;Pwd=*****;". The key keeps its original case through $1, and a Nothing
            ' string is logged as empty.
            outputMessage = "ConnectionString : " & System.Text.RegularExpressions.Regex.Replace(If(myConnectionString, ""), "(?i)(password|pwd)\s*=[^;]*", "$1=*****")
            myListViewItem = lvwUpdateLog.Items.Add(outputMessage)
            myListViewItem.ForeColor = Color.Blue
            If ScrollList Then
                myListViewItem.EnsureVisible()
            End If

            myConnection = New MySqlConnection(myConnectionString)
            myConnection.Open()

            outputMessage = "Database opened"
            myListViewItem = lvwUpdateLog.Items.Add(outputMessage)
            myListViewItem.ForeColor = Color.Green
            If ScrollList Then
                myListViewItem.EnsureVisible()
            End If

            outputMessage = "Data Source      : " & myConnection.DataSource
            myListViewItem = lvwUpdateLog.Items.Add(outputMessage)
            myListViewItem.ForeColor = Color.Green
            If ScrollList Then
                myListViewItem.EnsureVisible()
            End If

            outputMessage = "Server Version   : " & myConnection.ServerVersion
            myListViewItem = lvwUpdateLog.Items.Add(outputMessage)
            myListViewItem.ForeColor = Color.Green
            If ScrollList Then
                myListViewItem.EnsureVisible()
            End If

            outputMessage = "Current Database : " & myConnection.Database
            myListViewItem = lvwUpdateLog.Items.Add(outputMessage)
            myListViewItem.ForeColor = Color.Green
            If ScrollList Then
                myListViewItem.EnsureVisible()
            End If

            outputMessage = "State            : " & myConnection.State.ToString
            myListViewItem = lvwUpdateLog.Items.Add(outputMessage)
            myListViewItem.ForeColor = Color.Green
            If ScrollList Then
                myListViewItem.EnsureVisible()
            End If

        Catch ex1 As MySqlException
            ' Errors are only logged; callers go on with whatever myConnection now holds.
            outputMessage = "MySqlException. Message : " & ex1.Message
            myListViewItem = lvwUpdateLog.Items.Add(outputMessage)
            myListViewItem.ForeColor = Color.Red
            If ScrollList Then
                myListViewItem.EnsureVisible()
            End If
        Catch ex2 As System.Net.Sockets.SocketException
            outputMessage = "SocketException. Message : " & ex2.Message
            myListViewItem = lvwUpdateLog.Items.Add(outputMessage)
            myListViewItem.ForeColor = Color.Red
            If ScrollList Then
                myListViewItem.EnsureVisible()
            End If
        Catch ex3 As Exception
            outputMessage = "Exception. Message : " & ex3.Message
            myListViewItem = lvwUpdateLog.Items.Add(outputMessage)
            myListViewItem.ForeColor = Color.Red
            If ScrollList Then
                myListViewItem.EnsureVisible()
            End If
        End Try
    End Sub

#End Region

#Region " <<<<CloseConnectionToDatabase>>>> "
    Private Sub CloseConnectionToDatabase()
        Try
            If myConnection Is Nothing Then
            Else
                myConnection.Close()
                myConnection.Dispose()
                ' Setting myConnection to Nothing makes the next database check open a new
                ' connection.
                myConnection = Nothing
                outputMessage = "Connection to MySQL server closed"
                myListViewItem = lvwUpdateLog.Items.Add(outputMessage)
                myListViewItem.ForeColor = Color.Green
                If ScrollList Then
                    myListViewItem.EnsureVisible()
                End If
                outputMessage = ""
                myListViewItem = lvwUpdateLog.Items.Add(outputMessage)
                If ScrollList Then
                    myListViewItem.EnsureVisible()
                End If
            End If
        Catch ex1 As MySqlException
            outputMessage = "MySqlException. Message :" & ex1.Message
            myListViewItem = lvwUpdateLog.Items.Add(outputMessage)
            myListViewItem.ForeColor = Color.Red
            If ScrollList Then
                myListViewItem.EnsureVisible()
            End If
        Catch ex2 As System.Net.Sockets.SocketException
            outputMessage = "SocketException. Message :" & ex2.Message
            myListViewItem = lvwUpdateLog.Items.Add(outputMessage)
            myListViewItem.ForeColor = Color.Red
            If ScrollList Then
                myListViewItem.EnsureVisible()
            End If
        Catch ex3 As Exception
            outputMessage = "Exception. Message :" & ex3.Message
            myListViewItem = lvwUpdateLog.Items.Add(outputMessage)
            myListViewItem.ForeColor = Color.Red
            If ScrollList Then
                myListViewItem.EnsureVisible()
            End If
        End Try
    End Sub

#End Region

    Private Sub cbxScrollList_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxScrollList.CheckedChanged
        If cbxScrollList.Checked Then
            ScrollList = True
        Else
            ScrollList = False
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the menu each time it opens: copy and clear for the "Log" tab, status changes for
    ''' any other tab.
    ''' </summary>
    Private Sub ctxmenu_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctxMenu.Popup
        ctxMenu.MenuItems.Clear()
        If Me.TabControl1.SelectedTab.Text = "Log" Then
            ctxMenu.MenuItems.Add("Copy", AddressOf Me.CopyLogLinesToClipboard)
            ctxMenu.MenuItems.Add("Clear log", AddressOf Me.Clearlog)
        Else
            ctxMenu.MenuItems.Add("Don't download", AddressOf Me.ChangeStatusToDontDownload)
            ctxMenu.MenuItems.Add("Download", AddressOf Me.ChangeStatusToDownload)
        End If
    End Sub

    Private Sub CopyLogLinesToClipboard(ByVal sender As Object, ByVal e As EventArgs)

        'copy the selected log lines to the clipboard
        Dim indexOfChosenItems As ListView.SelectedIndexCollection = lvwUpdateLog.SelectedIndices
        Dim indexToItemInListview As Integer
        Dim countIt As Integer
        Dim buildSelectedLines As String = ""
        countIt = 0
        ' Each selected line ends with CR LF, so the clipboard holds one log line per line of
        ' text.
        For Each indexToItemInListview In indexOfChosenItems
            buildSelectedLines = buildSelectedLines & lvwUpdateLog.Items(indexToItemInListview).SubItems(0).Text + CarriageReturn + LineFeed
            countIt = countIt + 1
        Next

        If countIt > 0 Then
            ' Copy file list to clipboard
            Clipboard.SetDataObject(buildSelectedLines)
        Else
            sbStatus.Panels.Item(0).Text = "Select at least one line to copy to clipboard"
        End If

    End Sub


    Private Sub Clearlog(ByVal sender As Object, ByVal e As EventArgs)
        If Me.TabControl1.SelectedTab.Text = "Log" Then
            lvwUpdateLog.Items.Clear()
        End If
    End Sub


#Region " Change selected lines in lvwStatus "

    Private Sub ChangeStatusToDontDownload(ByVal sender As Object, ByVal e As EventArgs)

        Dim indexOfChosenItems As ListView.SelectedIndexCollection = lvwStatus.SelectedIndices
        Dim indexToItemInListview As Integer
        For Each indexToItemInListview In indexOfChosenItems
            ' Only "On queue" rows change, so rows already downloaded or already had cannot be
            ' marked, and onQueueCount drops once for each changed row.
            If lvwStatus.Items(indexToItemInListview).SubItems(1).Text = "On queue" Then
                lvwStatus.Items(indexToItemInListview).SubItems(1).Text = "Don't download"
                lvwStatus.Items(indexToItemInListview).ForeColor = Color.Gray
                onQueueCount = onQueueCount - 1
            End If
        Next

        ' During a run the box shows current/total, such as "3/11" after one of 12 queued rows is
        ' taken off; otherwise it shows just the count.
        presentDownloadCount = downloadCount + 1
        If DownloadActive Then
            tbxDownloading.Text = presentDownloadCount.ToString & "/" & onQueueCount.ToString
        Else
            tbxDownloading.Text = onQueueCount.ToString
        End If
    End Sub

    Private Sub ChangeStatusToDownload(ByVal sender As Object, ByVal e As EventArgs)

        Dim indexOfChosenItems As ListView.SelectedIndexCollection = lvwStatus.SelectedIndices
        Dim indexToItemInListview As Integer
        For Each indexToItemInListview In indexOfChosenItems
            ' Rows marked "Don't download" or "No permission" return to the queue; a later or
            ' running DownloadJob picks them up when its walk reaches them.
            If lvwStatus.Items(indexToItemInListview).SubItems(1).Text = "Don't download" Or lvwStatus.Items(indexToItemInListview).SubItems(1).Text = "No permission" Then
                lvwStatus.Items(indexToItemInListview).SubItems(1).Text = "On queue"
                lvwStatus.Items(indexToItemInListview).ForeColor = Color.Black
                onQueueCount = onQueueCount + 1
            End If
        Next

        presentDownloadCount = downloadCount + 1
        If DownloadActive Then
            tbxDownloading.Text = presentDownloadCount.ToString & "/" & onQueueCount.ToString
        Else
            tbxDownloading.Text = onQueueCount.ToString
        End If
    End Sub

    ''' <summary>
    ''' Writes ex.ToString to the log in red, one line per entry. It stops at the first line shorter
    ''' than two characters, such as an empty one, so nothing after that line is shown.
    ''' </summary>
    Public Sub FTPException(ByVal exceptionType As String, ByVal ex As Exception)
        exArray = ex.ToString.Split(LineFeed)
        excounter = 0
        Do Until excounter = exArray.Length
            exString = exArray(excounter)

            exString = exString.Replace(CarriageReturn, " ")
            exString = exString.Replace(LineFeed, " ")
            If exString.Length < 2 Then
                Exit Do
            End If
            myListViewItem = lvwUpdateLog.Items.Add(exString)
            myListViewItem.ForeColor = Color.Red
            If ScrollList Then
                myListViewItem.EnsureVisible()
            End If
            excounter = excounter + 1
        Loop

    End Sub


#End Region

    ''' <summary>
    ''' Queued so the click returns before the database checks begin.
    ''' </summary>
    Private Sub btnAnalyzeAgain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAnalyzeAgain.Click
        'queue the check

        BeginInvoke(New MethodInvoker(AddressOf CheckAgain))
    End Sub

    ''' <summary>
    ''' Queued job. It checks every queued row against the database again and marks
    ''' rows found there as "Have file", then saves the list.
    ''' </summary>
    Private Sub CheckAgain()

        ' fileCount comes from a first pass over the rows and is used for the "n of m" status
        ' text.
        Dim fileCount As Integer = 0
        Dim listCounter As Integer = 0

        sbStatus.Panels.Item(0).Text = "Checking list again"
        Dim iterator As IEnumerator = lvwStatus.Items.GetEnumerator
        ' First count number of files to be analyzed
        Do While iterator.MoveNext
            fileCount = fileCount + 1
        Loop
        listCounter = 0

        iterator = lvwStatus.Items.GetEnumerator
        Do While iterator.MoveNext

            listCounter = listCounter + 1
            sbStatus.Panels.Item(0).Text = "Analyzing file " & listCounter.ToString & " of " & fileCount.ToString & " in list"
            lvwItem = iterator.Current
            lvwItemIndex = lvwItem.Index
            fileStatus = lvwItem.SubItems(1).Text
            fileName = lvwItem.SubItems(2).Text
            fileSize = lvwItem.SubItems(0).Text

            If fileStatus = "On queue" Then
                ' Reset before each check, because checkIfWeHaveFileAlreadyInDatabase only ever
                ' clears it.
                FileIsInteresting = True
                checkIfWeHaveFileAlreadyInDatabase()
                If Not FileIsInteresting Then
                    lvwItem.SubItems(1).Text = "Have file"
                    lvwItem.ForeColor = System.Drawing.Color.Red
                End If
            End If
        Loop

        ' Saving writes the new "Have file" statuses to DownloadList.txt and updates the count on
        ' the main window's button.
        SaveListViewToFile()

        sbStatus.Panels.Item(0).Text = ""
    End Sub

End Class
