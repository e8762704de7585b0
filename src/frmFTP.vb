Imports Dart.PowerTCP.SecureFtp

''' <summary>
''' Form for browsing a remote server over Ftp2. The caller sets the login fields and parentRef
''' before use, because FinishUp writes its results back to parentRef.
''' </summary>
Public Class frmFTP
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared, so every instance of this form writes back to the same main screen. FinishUp throws
    ''' if this is still Nothing.
    ''' </summary>
    Public Shared parentRef As frmMain
    Public ReportSpecialError As Boolean

    Dim outputMessage As String
    Public FieldDelimiter As String = "|"
    Public SpecialFieldDelimiter As String = ":"
    Public fieldSplit() As String

    Public FTPServerName As String
    Public FTPServer As String
    Public FTPUsername As String
    Public FTPPassword As String
    Public FTPServerPort As Integer
    Public FTPPassive As Boolean
    Public useSSL As Boolean
    Public exString As String
    Public excounter As Integer
    Private counter As Integer = 0
    Dim exArray() As String

    Public FTPLogString As String
    Public currentDirectory As String 'Last directory successfully listed
    Public ContinueFTPAccess As Boolean
    Public startFolder As String 'Starting folder for FTP processes

    'Used as command object for FTP commands
    Public FTPinvoke As Dart.PowerTCP.SecureFtp.Invoke
    Public FTPlisting As Dart.PowerTCP.SecureFtp.Listing

    Public FTPSecureinvoke As Dart.PowerTCP.SecureFtp.Invoke
    Public FTPSecurelisting As Dart.PowerTCP.SecureFtp.Listing

    Public HorizontalTab = Chr(9)
    Public LineFeed = Chr(10)
    Public CarriageReturn = Chr(13)
    Public FTPCommandString As String
    Public exceptionType As String 'Used in error handling

    Public myListViewItem As ListViewItem

    Public Sub New()
        InitializeComponent()
        ScaleForm(Me)
        ' The FTP tab shows first, so Clear log starts hidden until the Log tab is selected.
        miClearlog.Visible = False
    End Sub

    Private Sub miFTPLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miFTPLogin.Click
        If Ftp2.Connected Then
            outputMessage = "Already connected to FTP"
            myListViewItem = lvwFTPServerMessages.Items.Add(outputMessage)
            myListViewItem.EnsureVisible()
        Else
            PrepareLogin() 'Set server, username and password
            ListFTP() 'Login and get a list of dirs and files
        End If
    End Sub

    Private Sub miFTPLogout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miFTPLogout.Click
        Ftp2Close()
    End Sub

    Private Sub miFTPExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miFTPExit.Click
        Ftp2Close()
        ' Close before Dispose, so the QUIT and its log lines happen while the form still exists.
        Me.Dispose()
    End Sub

    Private Sub btnFTPLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        PrepareLogin() 'Set server, username and password
        ListFTP() 'Login and get a list of dirs and files
    End Sub

    Private Sub btnFTPExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFTPExit.Click
        FinishUp()
        Me.Dispose()
    End Sub

    Private Sub btnFTPLogExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFTPLogExit.Click
        FinishUp()
        Me.Dispose()
    End Sub
    Private Sub FinishUp()
        'Store FTP login tab info into database
        If tbxStartFolder.Text <> "" Then
            ' An empty start folder leaves the main screen's value as it is. The avoid lists are
            ' copied even when empty, which clears them there.
            parentRef.tbxStartFolder.Text = tbxStartFolder.Text
        End If
        parentRef.tbxAvoidMovieFolders.Lines = tbxAvoidMovieFolders.Lines
        parentRef.tbxAvoidPictureFolders.Lines = tbxAvoidPictureFolders.Lines
        ' The fields must be copied to parentRef before its save calls run.
        parentRef.SaveFieldsTohtFTPSiteFTPLogin()
        parentRef.SaveFTPSite()

        ' Saving happens before closing, so it does not depend on the connection.
        Ftp2Close()
    End Sub

    Private Sub btnStartFolder_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartFolder.Click
        'Choose selected directory

        Dim ftpItem As ListViewItem
        Dim FirstSelectedIndex As Integer
        'selectedItems is a collections of items. In case more than 1 is selected
        For Each ftpItem In lvwFTP.SelectedItems
            FirstSelectedIndex = FirstSelectedIndex + 1
        Next
        If FirstSelectedIndex = 0 Then
            sbFTP.Text = "Select a directory in list, then press this button to save it as start directory"
            Exit Sub
        ElseIf ftpItem.SubItems.Item(2).Text = "file" Then
            sbFTP.Text = "Select a directory in the list to be starting directory"
            Exit Sub
        End If

        'Don't set starting dir further than root level
        If tbxCurrentDirectory.Text.Length > 1 Then
            startFolder = tbxCurrentDirectory.Text & "/" & ftpItem.SubItems(0).Text
        Else
            startFolder = "/" & ftpItem.SubItems(0).Text
        End If
        tbxStartFolder.Text = startFolder
        sbFTP.Text = "startFolder set to " & startFolder
    End Sub

    Private Sub btnUpFTP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpFTP.Click
        'Go up one folder from where you are

        Try
            ' The server path is read back instead of trimmed locally, so the box shows where the
            ' server really is. The listing below runs even if this fails, and then shows the
            ' unchanged folder.
            FTPSecureinvoke = Ftp2.Invoke(FtpCommand.ChangeDirUp, tbxCurrentDirectory.Text)
            currentDirectory = Ftp2.GetDirectory
            tbxCurrentDirectory.Text = currentDirectory
        Catch ex As Exception
            outputMessage = "Change directory up command failed"
            myListViewItem = lvwFTPServerMessages.Items.Add(outputMessage)
            myListViewItem.EnsureVisible()
            myListViewItem.ForeColor = Color.Red
        End Try

        ListFTP()
    End Sub
    Private Sub lvwFTP_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvwFTP.DoubleClick
        'When line in listing is double clicked.
        'Go one level down and list what files and catalogs are in this catalog
        Dim selectedName As String

        Dim ftpItem As ListViewItem
        Dim FirstSelectedIndex As Integer
        'selectedItems is a collections of items. In case more than 1 is selected
        For Each ftpItem In lvwFTP.SelectedItems
            selectedName = ftpItem.SubItems(0).Text
            FirstSelectedIndex = FirstSelectedIndex + 1
        Next


        Dim newDir As String
        ' currentDirectory is only set by a listing with a recognised format. Only such a listing
        ' fills lvwFTP, so a double click always has a path to build on.
        If currentDirectory.Length > 1 Then
            newDir = currentDirectory & "/" & selectedName
        Else
            newDir = "/" & selectedName
        End If

        ' A ProtocolViolationException still falls through to the listing below. Any other failure
        ' stops here and keeps the old list.
        Try
            FTPSecureinvoke = Ftp2.Invoke(FtpCommand.ChangeDir, newDir)
        Catch exProtocol As System.Net.ProtocolViolationException
            'Might be OK anyway. Some servers do not respond to chdir, but no matter. Just give us a listing
            outputMessage = "Probably OK. We try to list  " & newDir
            myListViewItem = lvwFTPServerMessages.Items.Add(outputMessage)
            myListViewItem.EnsureVisible()
            myListViewItem.ForeColor = Color.Red
        Catch ex As Exception
            outputMessage = "Failed to change directory to  " & newDir
            myListViewItem = lvwFTPServerMessages.Items.Add(outputMessage)
            myListViewItem.EnsureVisible()
            myListViewItem.ForeColor = Color.Red
            Exit Sub
        End Try

        ListFTP() 'List files in directory
    End Sub

    Public Sub ListFTP()
        'List files in directory
        Dim FTPOK As Boolean = True

        Try
            ' This is the first server call after PrepareLogin, so every failure here is reported
            ' as a login failure.
            FTPSecurelisting = Ftp2.List("", True) ' List current working directory. Returns a Listing object.
        Catch exProtocol As System.Net.ProtocolViolationException
            'Normal is that .NET complains (ex.message) and tells us what should have been done.
            'We are using another response format. No worry.
            exceptionType = "System.Net.ProtocolViolationException"
            FTPException(exceptionType, exProtocol)
            FTPOK = False
            sbFTP.Text = "Login failed"
        Catch exSockets As System.Net.Sockets.SocketException
            'Check ip number and port. FTP server seeems to run on different port or address than we specified
            exceptionType = "System.Net.Sockets.SocketException"
            FTPException(exceptionType, exSockets)
            FTPOK = False
            sbFTP.Text = "Login failed. Check ip number and port"
        Catch ex As Exception
            exceptionType = "Exception"
            FTPException(exceptionType, ex)
            FTPOK = False
            sbFTP.Text = "Login failed"
        End Try


        ' On failure the old entries in lvwFTP stay, and the reasons are in the log.
        If FTPOK Then
            MoveResultToListView()
            sbFTP.Text = ""
        End If
    End Sub

    Public Sub MoveResultToListView()
        'Move result from FTP request to lvwFTP
        lvwFTP.Items.Clear()

        Dim entryItem As ListViewItem
        Dim FileSize As String
        Dim myEntry, myEntry2 As Dart.PowerTCP.SecureFtp.ListEntry


        ' The folder box and currentDirectory are only updated when the format is recognised.
        ' Otherwise lvwFTP stays empty and the raw lines go to the log.
        If FTPSecurelisting.Format <> ListingFormat.Unknown Then
            currentDirectory = Ftp2.GetDirectory
            tbxCurrentDirectory.Text = currentDirectory
            For Each myEntry In FTPSecurelisting
                If myEntry.Type = EntryType.File Then
                    ' Image index 1 is the file icon and 0 the folder icon, in ImageList1 order.
                    entryItem = lvwFTP.Items.Add(myEntry.Name, 1)
                    'Only the next line is slow
                    FileSize = Format(myEntry.Size, "###,###,###,###,###")
                    entryItem.SubItems.Add(FileSize)
                    entryItem.SubItems.Add("file")
                End If
                If myEntry.Type = EntryType.Directory Then
                    entryItem = lvwFTP.Items.Add(myEntry.Name, 0)
                    entryItem.SubItems.Add("")
                    entryItem.SubItems.Add("folder")
                End If
                If myEntry.Type = EntryType.Link Then
                    ' Links are listed by Destination, not Name, with the folder icon. Double
                    ' click and Set startfolder then build paths from that text.
                    entryItem = lvwFTP.Items.Add(myEntry.Destination, 0)
                    entryItem.SubItems.Add("")
                    entryItem.SubItems.Add("link")
                End If
            Next
        Else
            'No idea of response format. Show full response in log
            outputMessage = "Format of FTP response unknown."
            myListViewItem = lvwFTPServerMessages.Items.Add(outputMessage)
            myListViewItem.EnsureVisible()

            'Could be worth to process the response in another way. This is a last choice.
            For Each myEntry2 In FTPSecurelisting
                myListViewItem = lvwFTPServerMessages.Items.Add(myEntry2.Text)
                myListViewItem.EnsureVisible()
            Next
        End If

    End Sub

    Private Sub Ftp2_Trace(ByVal sender As Object, ByVal e As Dart.PowerTCP.SecureFtp.SegmentEventArgs) Handles Ftp2.Trace
        Dim CarriageReturnPos As Integer
        '221 is server response when ftp.close returns OK
        'SERVEREADY is response from PowerTCP.Ftp engine
        FTPLogString = e.Segment.ToString
        ' Keeps only the first line of a segment. "226 Transfer complete" followed by CR LF is
        ' logged as "226 Transfer complete".
        CarriageReturnPos = FTPLogString.IndexOf(CarriageReturn)
        If CarriageReturnPos >= 0 Then FTPLogString = FTPLogString.Substring(0, CarriageReturnPos)
        myListViewItem = lvwFTPServerMessages.Items.Add(FTPLogString)
        ' Colour rule below: a leading 3-digit code starting with 5 is red, any other 3-digit code
        ' is green, and everything else is blue.
        myListViewItem.EnsureVisible()
        'Color code the org text
        If FTPLogString.Length >= 3 AndAlso IsNumeric(FTPLogString.Substring(0, 3)) Then
            'Numeric serverresponse
            If FTPLogString.Substring(0, 1) = "5" Then
                'Numeric serverresponse 5xx
                myListViewItem.ForeColor = Color.Red
            Else
                'Numeric serverresponse 1-4xx
                myListViewItem.ForeColor = Color.Green
            End If
        Else
            'Text serverresponse
            myListViewItem.ForeColor = Color.Blue
        End If
    End Sub

    Private Sub Ftp2_ConnectedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ftp2.ConnectedChanged
    End Sub

    Private Sub Ftp2Close()
        If Ftp2.Connected Then
            outputMessage = "Disconnecting from FTP: " & Ftp2.Server.ToString()
            myListViewItem = lvwFTPServerMessages.Items.Add(outputMessage)
            myListViewItem.EnsureVisible()
            myListViewItem.ForeColor = Color.Blue

            'Close session
            Try
                ' The returned Invoke is not used. Success is judged by Connected afterwards.
                Dim closeInvoke As Dart.PowerTCP.SecureFtp.Invoke = Ftp2.Close()
            Catch ex As Exception
                outputMessage = "Error on ftp close. Error: " & ex.Message.ToString()
                myListViewItem = lvwFTPServerMessages.Items.Add(outputMessage)
                myListViewItem.EnsureVisible()
                myListViewItem.ForeColor = Color.Red
            End Try

            ' If the server did not end the session, Dispose drops the connection.
            If Ftp2.Connected Then
                Ftp2.Dispose()
                outputMessage = "Unable to QUIT, connection aborted."
                myListViewItem = lvwFTPServerMessages.Items.Add(outputMessage)
                myListViewItem.EnsureVisible()
                myListViewItem.ForeColor = Color.Red
            Else
                outputMessage = "Disconnected from FTP: " & Ftp2.Server.ToString()
                myListViewItem = lvwFTPServerMessages.Items.Add(outputMessage)
                myListViewItem.EnsureVisible()
                myListViewItem.ForeColor = Color.Green

                outputMessage = "Close successful."
                myListViewItem = lvwFTPServerMessages.Items.Add(outputMessage)
                myListViewItem.EnsureVisible()
                myListViewItem.ForeColor = Color.Green
            End If

        Else
            outputMessage = "Not connected to FTP"
            myListViewItem = lvwFTPServerMessages.Items.Add(outputMessage)
            myListViewItem.EnsureVisible()
        End If
    End Sub

    Public Sub PrepareLogin()
        ' Only startFolder is reset. tbxStartFolder keeps its text, so FinishUp still saves an
        ' earlier choice.
        startFolder = ""
        sbFTP.Text = ""

        Ftp2.Server = FTPServer
        Ftp2.Username = FTPUsername
        Ftp2.Password = FTPPassword
        Ftp2.Passive = FTPPassive
        Ftp2.ServerPort = FTPServerPort
        'Show log in Trace events
        Ftp2.DoEvents = True

        If useSSL Then
            'AUTH TLS over port 21. Other types are allowed
            Ftp2.UseAuthentication = False
            Ftp2.Security = Dart.PowerTCP.SecureFtp.Security.SSL
        End If

        outputMessage = "Connecting to " & Ftp2.Server.ToString() & " on port " & Ftp2.ServerPort.ToString()
        myListViewItem = lvwFTPServerMessages.Items.Add(outputMessage)
        myListViewItem.EnsureVisible()
        myListViewItem.ForeColor = Color.Blue
        sbFTP.Text = "Connecting to FTP"


        If Ftp2.Passive Then outputMessage = "Passive connection requested" Else outputMessage = "Active connection requested"

        myListViewItem = lvwFTPServerMessages.Items.Add(outputMessage)
        myListViewItem.EnsureVisible()
        myListViewItem.ForeColor = Color.Blue

        outputMessage = "Username : " & Ftp2.Username
        myListViewItem = lvwFTPServerMessages.Items.Add(outputMessage)
        myListViewItem.EnsureVisible()
        myListViewItem.ForeColor = Color.Blue

        ' Shows only whether a password is set, never its text.
        outputMessage = "Password : " & If(String.IsNullOrEmpty(Ftp2.Password), "", "********")
        myListViewItem = lvwFTPServerMessages.Items.Add(outputMessage)
        myListViewItem.EnsureVisible()
        myListViewItem.ForeColor = Color.Blue
    End Sub

    Private Sub btnFTPCommandExecute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFTPCommandExecute.Click, btnFTPCommandExecute2.Click
        'Execute FTP command, from the FTP tab or the Log tab
        Dim commandInput As TextBox = If(sender Is btnFTPCommandExecute2, tbxFTPCommandInput2, tbxFTPCommandInput)
        If commandInput.Text = "" Then
            sbFTP.Text = "Enter a command to FTP server"
            Exit Sub
        End If

        FTPCommandString = commandInput.Text
        ExecuteFTPCommand()
    End Sub

    Public Sub ExecuteFTPCommand()
        Try
            ' The raw text is sent as typed. The server reply reaches the log through Ftp2_Trace,
            ' not from here.
            Ftp2.Invoke(FtpCommand.Bespoke, FTPCommandString)
        Catch exProtocol As System.Net.ProtocolViolationException
            'Normal is that .NET complains (ex.message) and tells us what should have been done.
            'We are using another response format. No worry.
            exceptionType = "System.Net.ProtocolViolationException"
            FTPException(exceptionType, exProtocol)
        Catch ex As Exception
            exceptionType = "Exception"
            FTPException(exceptionType, ex)
        End Try

    End Sub

    Public Sub FTPException(ByVal exceptionType As String, ByVal ex As Exception)
        Select Case exceptionType
            Case "System.Net.ProtocolViolationException"
                'Normal is that .NET complains (ex.message) and tells us what should have been done.
                'We are using another response format. No worry.
            Case "System.Net.Sockets.SocketException"
                'Check ip number and port. FTP server seeems to run on different port or address than we specified
        End Select

        ' Each line of ex.ToString has its CR turned into a space. The dump stops at the first
        ' line shorter than 2 characters, so a blank line ends it. Example: "a" CR LF CR LF "b"
        ' splits into "a"+CR, CR and "b". The CR becomes a single space, so only "a " is logged.
        exArray = ex.ToString.Split(LineFeed)
        excounter = 0
        Do While excounter < exArray.Length
            exString = exArray(excounter)
            exString = exString.Replace(CarriageReturn, " ")
            exString = exString.Replace(LineFeed, " ")
            If exString.Length < 2 Then
                Exit Do
            End If
            myListViewItem = lvwFTPServerMessages.Items.Add(exString)
            myListViewItem.EnsureVisible()
            myListViewItem.ForeColor = Color.Red
            excounter += 1
        Loop
        Exit Sub
    End Sub

    Private Sub SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' The tab is matched by its caption. If "Log" is renamed in the designer, these items
        ' never show.
        If TabControl1.SelectedTab.Text = "Log" Then
            miCopy.Visible = True
            miClearlog.Visible = True
        Else
            miCopy.Visible = False
            miClearlog.Visible = False
        End If
    End Sub

    Private Sub miCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miCopy.Click
        'Copy selected log items to clipboard
        Dim selectedItem As Integer
        Dim logText As String = ""
        Dim counter As Integer = 0

        Dim splctn As ListView.SelectedIndexCollection = lvwFTPServerMessages.SelectedIndices
        For Each selectedItem In splctn 'For all selected items
            ' Each line ends with CR LF, in the order of the selected indices.
            logText = logText + lvwFTPServerMessages.Items.Item(selectedItem).SubItems.Item(0).Text + CarriageReturn + LineFeed
            counter += 1
        Next

        If counter > 0 Then
            Clipboard.SetDataObject(logText)
        Else
            sbFTP.Text = "Select at least one line to copy to clipboard"
            Exit Sub
        End If
    End Sub

    Private Sub miClearlog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miClearlog.Click
        'Clear log file
        If TabControl1.SelectedTab.Text = "Log" Then
            lvwFTPServerMessages.Items.Clear()
        End If
    End Sub

End Class
