' Moves the main form's options, FTP-site and sound settings between controls and the shared
' htOptions and htFTPSite hashtables, then calls SaveOptions or SaveFTPSite to store them. Each
' site has its own folder under <download directory>\FileLists, holding an FTPSite.txt with one
' "key<FieldDelimiter>value" line per entry. That file is read through the shared
' FTPSiteStreamReader: the caller sets MoreRecordsToRead, reads one record with
' GetNextFTPSiteRecord, and loops until the flag clears. Multi-line text boxes become one value by
' ending each non-blank line with SpecialFieldDelimiter, and are split on it again when loaded.
' Sound buttons store a chosen file path under an htOptions key, and the play buttons pass that
' path to playSoundClip through the shared soundClip field.
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes each option into htOptions before the size boxes are checked. A non-numeric size
    ''' exits before SaveOptions and the status text, yet the retry, interval and FTP flag entries
    ''' already changed in memory stay changed.
    ''' </summary>
    Private Sub btnSaveOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveOptions.Click
        'Save options

        htOptions("partnerretries") = nudRetries.Value.ToString
        htOptions("partnerinterval") = nudRetryInterval.Value.ToString

        ' Check boxes are stored as the strings "yes" or "no", the same form GetFTPSite reads back
        ' for the site flags.
        If cbxFTPBan.Checked Then
            htOptions("ftpban") = "yes"
        Else
            htOptions("ftpban") = "no"
        End If
        If cbxFTPDone.Checked Then
            htOptions("ftpdone") = "yes"
        Else
            htOptions("ftpdone") = "no"
        End If

        'minimum filesize

        If tbxBiggerThan.Text = "" Then
            ' An empty box is filled with minimumFileSize, so after saving the stored value and
            ' the visible box agree.
            tbxBiggerThan.Text = minimumFileSize.ToString
        Else
            ' IsNumeric also accepts decimals and signs, so "1.5" or "-3" pass and are stored
            ' exactly as typed.
            If Not IsNumeric(tbxBiggerThan.Text) Then
                sbNewList.Panels(0).Text = "Enter numeric value for minimum file size"
                Exit Sub
            End If
        End If
        htOptions("biggerthan") = tbxBiggerThan.Text

        'maximum picturesize

        If tbxPictureMaxSize.Text = "" Then
            ' Follows the minimum-size pattern, with a fixed default of 10000000 written into the
            ' box.
            tbxPictureMaxSize.Text = "10000000"
        Else
            If Not IsNumeric(tbxPictureMaxSize.Text) Then
                sbNewList.Panels(0).Text = "Enter numeric value for maximum picture size"
                Exit Sub
            End If
        End If
        htOptions("picturemaxsize") = tbxPictureMaxSize.Text

        Dim movieString As String

        'Movies which shold be downloaded outsite the FTP Hoover
        Dim getMovieString As Object = ""
        ' tempArray and counter are shared class-level fields reused by every list-flattening loop
        ' below; each loop resets counter to 0 first.
        tempArray = tbxGetMovies.Lines
        counter = 0
        Do While counter < tempArray.Length
            ' Blank lines are dropped and each kept line gets a trailing SpecialFieldDelimiter D.
            ' Lines "a", "", "b" become "a" & D & "b" & D, and an all-blank box gives "".
            If tempArray(counter).Length > 0 Then
                getMovieString = getMovieString + tempArray(counter) + SpecialFieldDelimiter
            End If
            counter = counter + 1
        Loop

        htOptions("getmovies") = getMovieString

        'Pictures which shold be downloaded outsite the FTP Hoover
        Dim getPictureString As String = ""
        tempArray = tbxGetPictures.Lines
        counter = 0
        Do While counter < tempArray.Length
            If tempArray(counter).Length > 0 Then
                getPictureString = getPictureString & tempArray(counter) & SpecialFieldDelimiter
            End If
            counter = counter + 1
        Loop
        htOptions("getpictures") = getPictureString

        'Pictures which shold be avoided
        movieString = ""
        ' Avoid-picture lines reuse movieString as the accumulator, which is reset to "" just
        ' above.
        tempArray = tbxAvoidPictures.Lines
        counter = 0
        Do While counter < tempArray.Length
            If tempArray(counter).Length > 0 Then
                movieString += tempArray(counter) + SpecialFieldDelimiter
            End If
            counter = counter + 1
        Loop
        htOptions("avoidpictures") = movieString

        Dim hotListString As String = ""
        tempArray = tbxHotList.Lines
        counter = 0
        Do While counter < tempArray.Length
            If tempArray(counter).Length > 0 Then
                hotListString += tempArray(counter) + SpecialFieldDelimiter
            End If
            counter = counter + 1
        Loop
        ' The hot list is flattened the same way, with a trailing delimiter after each non-blank
        ' line.
        htOptions("hotlist") = hotListString

        ' Reached only after both size checks pass.
        SaveOptions()

        sbNewList.Panels(0).Text = "Options saved"
    End Sub

    ''' <summary>
    ''' Rebuilds both site combo boxes from disk. Both are cleared first, so an empty download
    ''' directory or a missing FileLists folder leaves them empty.
    ''' </summary>
    Public Sub GetFTPSitesToDropdownList()
        'Get the list of FTP sites
        cboFTPName.Items.Clear()
        cboFTPAddress.Items.Clear()

        Dim getDirectory As String = tbxDownloadDirectory.Text
        'Don't do the folder work unless there is a download directory entered
        If getDirectory = "" Then
            Exit Sub
        End If

        'FTP sites are saved in the downloaddirectory\FileLists folder
        If Directory.Exists(getDirectory & "\FileLists") = False Then
            Exit Sub
        End If

        Dim directoryArray As String()

        ' Only immediate subfolders are scanned; each one's FTPSite.txt supplies that site's name
        ' and address.
        directoryArray = Directory.GetDirectories(getDirectory & "\FileLists")
        Dim directoryEntry As String
        Dim fileProblem As Boolean
        Dim FTPName As String
        Dim FTPAddress As String

        For Each directoryEntry In directoryArray
            FTPName = ""
            FTPAddress = ""

            'get ftpsite address
            If System.IO.File.Exists(directoryEntry & "\FTPSite.txt") Then
                ' fileProblem being True here means the reader opened; an open failure sets it
                ' False and that folder is skipped.
                fileProblem = True
                Try
                    FTPSiteStreamReader = New StreamReader(directoryEntry & "\FTPSite.txt")
                Catch errorObject As Exception
                    fileProblem = False
                End Try

                If fileProblem Then
                    MoreRecordsToRead = True
                    GetNextFTPSiteRecord()
                    ' Priming read: the flag is set and one record is read before the loop, and
                    ' each pass reads the next record at its end.
                    Do While MoreRecordsToRead
                        fieldSplit = FTPSiteRecord.Split(FieldDelimiter)

                        ' Each record must contain FieldDelimiter for fieldSplit(1) to exist. Only
                        ' the text between the first and second delimiter becomes the value.
                        If fieldSplit(0) = "name" Then
                            FTPName = fieldSplit(1)
                            ' The name goes into cboFTPName as soon as it is read, even when the
                            ' same file holds no address.
                            cboFTPName.Items.Add(fieldSplit(1))
                        End If

                        If fieldSplit(0) = "address" Then
                            FTPAddress = fieldSplit(1)
                        End If

                        GetNextFTPSiteRecord()
                    Loop
                    FTPSiteStreamReader.Close()
                End If
            End If
            ' The address list gets an entry only when both name and address were found, formatted
            ' "address - name". cboFTPAddress_SelectedValueChanged parses the name back from the
            ' last "- ".
            If (FTPName <> "") And (FTPAddress <> "") Then
                cboFTPAddress.Items.Add(FTPAddress & " - " & FTPName)
            End If
        Next
    End Sub

    ''' <summary>
    ''' While characters remain it sets FTPSiteRecord. At end of stream Peek returns -1 and only
    ''' MoreRecordsToRead is cleared, so FTPSiteRecord keeps the previous line; the loops never use
    ''' it because they test the flag first.
    ''' </summary>
    Private Sub GetNextFTPSiteRecord()
        'Get the next FTP site record
        If FTPSiteStreamReader.Peek _
             >= 0 Then
            FTPSiteRecord = FTPSiteStreamReader.ReadLine
        Else
            MoreRecordsToRead = False
        End If
    End Sub

    ''' <summary>
    ''' Writes all of htFTPSite to &lt;download directory&gt;\FileLists\&lt;site
    ''' name&gt;\FTPSite.txt. listDirectory is set before the checks, so it holds that path even
    ''' after an early exit, and failures show only on the status bar.
    ''' </summary>
    Public Sub SaveFTPSite()
        'Save FTPSite.txt

        Dim getdirectory As String = tbxDownloadDirectory.Text
        ' With an empty cboFTPName.Text this path is the FileLists folder itself.
        listDirectory = tbxDownloadDirectory.Text & "\FileLists\" & cboFTPName.Text

        'Don't save anything unless there is a download directory entered
        If getdirectory = "" Then
            sbNewList.Panels(0).Text = "Enter a downloaddirectory in options before saving FTP sites"
            Exit Sub
        End If

        'Don't save anything unless the download directory exists

        If Not Directory.Exists(getdirectory) Then
            sbNewList.Panels(0).Text = "Download directory doesn't exist. Check download directory in options"
            Exit Sub
        End If

        'Create list directory if it doesn't exist
        Try
            ' Creating the site folder here is what lets GetFTPSitesToDropdownList find the site
            ' afterward.
            If Not Directory.Exists(listDirectory) Then
                Directory.CreateDirectory(listDirectory)
            End If
        Catch errorObject As Exception
            sbNewList.Panels(0).Text = "Couldn't create " & listDirectory & "which is needed. Couldn't save site data."
            Exit Sub
        End Try

        Dim de As IDictionaryEnumerator

        Try
            ' A StreamWriter opened on a path replaces the existing file. Hashtable enumeration
            ' does not follow insertion order, so line order varies; the readers look entries up
            ' by key and do not depend on it.
            FTPSiteStreamWriter = New StreamWriter(listDirectory & "\FTPSite.txt")
            de = htFTPSite.GetEnumerator
            Do While de.MoveNext()
                FTPSiteStreamWriter.WriteLine(de.Key + FieldDelimiter + de.Value)
            Loop
            FTPSiteStreamWriter.Close()
        Catch errorObject As Exception
            sbNewList.Panels(0).Text = "Couldn't write FTP site data to " & listDirectory & "\FTPSite.txt"
        End Try

    End Sub

    ''' <summary>
    ''' GetFTPSite runs first so the fields and htFTPSite hold the chosen site before the two count
    ''' methods run. A count of 0 gives the plain caption; any other count appears in it, e.g. 12
    ''' gives "Download 12 movies".
    ''' </summary>
    Private Sub cboFTPName_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFTPName.SelectedValueChanged
        'Get the information for the selected site
        GetFTPSite()
        sbNewList.Panels(0).Text = ""
        countMoviesForDownload()

        If moviesToDownloadCount = 0 Then
            btnStartDownload.Text = "Download movies"
        Else
            btnStartDownload.Text = "Download " & moviesToDownloadCount.ToString & " movies"
        End If

        countPicturesForDownload()
        If picturesToDownloadCount = 0 Then
            btnDownloadPictures.Text = "Download pictures"
        Else
            btnDownloadPictures.Text = "Download " & picturesToDownloadCount.ToString & " pictures"
        End If
    End Sub

    Private Sub cboFTPAddress_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFTPAddress.SelectedValueChanged
        'Get the FTP name of the FTP site selected in the dropdown list
        If cboFTPAddress.Text.LastIndexOf("- ") > 0 Then

            'create substring to extract the name
            Dim NameCharacterCount As Integer
            Dim NameStartPosition As Integer = cboFTPAddress.Text.LastIndexOf("- ") + 2
            NameCharacterCount = cboFTPAddress.Text.Length - NameStartPosition
            cboFTPName.Text = cboFTPAddress.Text.Substring(NameStartPosition, NameCharacterCount)
        End If

        ' Loads whichever name cboFTPName now holds.
        GetFTPSite()
        sbNewList.Panels(0).Text = ""
    End Sub

    ''' <summary>
    ''' Clears htFTPSite and refills it from the selected site's FTPSite.txt, then copies the
    ''' entries into the controls. If the file cannot be opened the method exits with the table
    ''' empty, leaving the controls and buttons as they were.
    ''' </summary>
    Public Sub GetFTPSite()
        'Get the information for the selected FTP site

        htFTPSite.Clear()

        Dim ftpSiteFile As String
        ' Built from the current combo text, so any typed name is tried, not only listed ones.
        listDirectory = tbxDownloadDirectory.Text & "\FileLists\" & cboFTPName.Text

        ftpSiteFile = listDirectory & "\FTPSite.txt"
        ' This local tempArray shadows the shared field of the same name within this method.
        Dim tempArray As String()
        Dim fileProblem As Boolean

        'read FTP site file
        fileProblem = True
        Try
            FTPSiteStreamReader = New StreamReader(ftpSiteFile)
        Catch errorObject As Exception
            fileProblem = False
        End Try

        If Not fileProblem Then
            Exit Sub
        End If

        MoreRecordsToRead = True
        GetNextFTPSiteRecord()

        Do While MoreRecordsToRead
            fieldSplit = FTPSiteRecord.Split(FieldDelimiter)


            ' A record with no delimiter, or a key already added, raises inside this Try and is
            ' skipped, so the first line for a key wins.
            Try
                htFTPSite.Add(fieldSplit(0), fieldSplit(1))
            Catch errorObject As Exception
                'nothing
            End Try

            GetNextFTPSiteRecord()
        Loop
        FTPSiteStreamReader.Close()


        ' A missing key blanks its control, so no value from the previously shown site lingers.
        If htFTPSite.ContainsKey("address") Then
            tbxFTPAddress.Text = htFTPSite("address")
        Else
            tbxFTPAddress.Text = ""
        End If
        If htFTPSite.ContainsKey("username") Then
            tbxUsername.Text = htFTPSite("username")
        Else
            tbxUsername.Text = ""
        End If
        If htFTPSite.ContainsKey("password") Then
            tbxPassword.Text = htFTPSite("password")
        Else
            tbxPassword.Text = ""
        End If
        If htFTPSite.ContainsKey("port") Then
            tbxPort.Text = htFTPSite("port")
        Else
            tbxPort.Text = ""
        End If

        'startfolder
        If htFTPSite.ContainsKey("startfolder") Then
            tbxStartFolder.Text = htFTPSite("startfolder")
        Else
            tbxStartFolder.Text = ""
        End If

        ' Only the exact string "yes" checks the box; any other stored value, or none, clears it.
        If htFTPSite.ContainsKey("passiveconnection") Then
            If htFTPSite("passiveconnection") = "yes" Then
                cbxFTPPassive.Checked = True
            Else
                cbxFTPPassive.Checked = False
            End If
        Else
            cbxFTPPassive.Checked = False
        End If

        If htFTPSite.ContainsKey("useSSL") Then
            If htFTPSite("useSSL") = "yes" Then
                cbxUseSSL.Checked = True
            Else
                cbxUseSSL.Checked = False
            End If
        Else
            cbxUseSSL.Checked = False
        End If


        tbxAvoidPictureFolders.Clear()
        If htFTPSite.ContainsKey("avoidpicturedirectory") Then
            ' Split gives back one line per stored item; the trailing delimiter adds a final empty
            ' line to the box.
            tempArray = htFTPSite("avoidpicturedirectory").Split(SpecialFieldDelimiter)
            tbxAvoidPictureFolders.Lines = tempArray
        End If

        tbxAvoidMovieFolders.Clear()
        'avoidmoviedirectory

        If htFTPSite.ContainsKey("avoidmoviedirectory") Then
            tempArray = htFTPSite("avoidmoviedirectory").Split(SpecialFieldDelimiter)
            tbxAvoidMovieFolders.Lines = tempArray
        End If
        'note
        tbxNote.Clear()
        If htFTPSite.ContainsKey("note") Then
            tempArray = htFTPSite("note").Split(SpecialFieldDelimiter)
            tbxNote.Lines = tempArray
        End If

        ' Enabled only after a file was read; btnFTPDelete_Click disables them again.
        btnLoginCheck.Enabled = True
        btnStartDownload.Enabled = True
        btnDownloadPictures.Enabled = True
    End Sub

    ''' <summary>
    ''' Rebuilds the site entries from the current controls and rewrites FTPSite.txt.
    ''' SaveFieldsTohtFTPSiteFTPLogin must run before SaveFieldsTohtFTPSite, because the latter
    ''' copies avoidPictureDirectoryString and avoidMovieDirectoryString, which only the former
    ''' rebuilds here.
    ''' </summary>
    Public Sub SpecialNoteSave()
        'Called when a note is added from the "Add operator note" in the Operations dropdown
        noteString = ""
        ' Flattened like the other lists: blank lines dropped, each kept line ended with
        ' SpecialFieldDelimiter.
        tempArray = tbxNote.Lines
        counter = 0
        Do While counter < tempArray.Length
            If tempArray(counter).Length > 0 Then
                noteString = noteString & tempArray(counter) & SpecialFieldDelimiter
            End If
            counter = counter + 1
        Loop

        ' passiveConnection, useSSL and the avoid-folder strings are rebuilt from the fields too,
        ' which show the site chosen now, not the one saved last.
        passiveConnection = If(cbxFTPPassive.Checked, "yes", "no")
        useSSL = If(cbxUseSSL.Checked, "yes", "no")
        SaveFieldsTohtFTPSiteFTPLogin()
        SaveFieldsTohtFTPSite()
        SaveFTPSite()
    End Sub

    ''' <summary>
    ''' Checks run in order and the first failure sets the status text and exits. Nothing is saved
    ''' unless the download directory, name, address and username are all filled.
    ''' </summary>
    Private Sub btnFTPSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFTPSave.Click
        'save ftp site

        'validate ftp name
        If tbxDownloadDirectory.Text = "" Then
            sbNewList.Panels(0).Text = "Enter download directory in Global Options first"
            Exit Sub
        End If

        If cboFTPName.Text = "" Then
            sbNewList.Panels(0).Text = "Enter FTP name"
            Exit Sub
        End If

        'get ftp address

        If tbxFTPAddress.Text = "" Then
            sbNewList.Panels(0).Text = "Enter FTP address"
            Exit Sub
        End If

        'get username

        If tbxUsername.Text = "" Then
            sbNewList.Panels(0).Text = "Enter Username for FTP site"
            Exit Sub
        End If

        'validate port number
        Dim portNo As Integer
        Dim ftpName As String = cboFTPName.Text

        ' An empty port is stored as "21". portNo is used only for the check and the box text is
        ' what gets saved, so "21.5" passes and is stored as typed although CInt gives 22.
        If tbxPort.Text = "" Then
            tbxPort.Text = "21"
        Else
            If Not IsNumeric(tbxPort.Text) Then
                sbNewList.Panels(0).Text = "Enter numeric value for port"
                Exit Sub
            End If
            portNo = CInt(tbxPort.Text)
            ' Zero and below are rejected here. The rest of the value has already passed IsNumeric.
            If portNo <= 0 Then
                sbNewList.Panels(0).Text = "Enter value larger than 0 for port"
                Exit Sub
            End If
        End If


        'Convert boolean conditions to single character values
        If cbxFTPPassive.Checked Then
            passiveConnection = "yes"
        Else
            passiveConnection = "no"
        End If

        If cbxUseSSL.Checked Then
            useSSL = "yes"
        Else
            useSSL = "no"
        End If

        ' The note and avoid-folder strings go into shared fields that SaveFieldsTohtFTPSite
        ' reads, so they must be built before it is called.
        noteString = ""
        tempArray = tbxNote.Lines
        counter = 0
        Do While counter < tempArray.Length
            If tempArray(counter).Length > 0 Then
                noteString = noteString & tempArray(counter) & SpecialFieldDelimiter
            End If
            counter = counter + 1
        Loop
        avoidMovieDirectoryString = ""
        tempArray = tbxAvoidMovieFolders.Lines
        counter = 0
        Do While counter < tempArray.Length
            If tempArray(counter).Length > 0 Then
                avoidMovieDirectoryString = avoidMovieDirectoryString & tempArray(counter) & SpecialFieldDelimiter
            End If
            counter = counter + 1
        Loop
        avoidPictureDirectoryString = ""
        tempArray = tbxAvoidPictureFolders.Lines
        counter = 0
        Do While counter < tempArray.Length
            If tempArray(counter).Length > 0 Then
                avoidPictureDirectoryString = avoidPictureDirectoryString & tempArray(counter) & SpecialFieldDelimiter
            End If
            counter = counter + 1
        Loop
        SaveFieldsTohtFTPSite()

        SaveFTPSite()

        ' Reloading the lists after the write makes a newly created site appear in both combo
        ' boxes.
        GetFTPSitesToDropdownList()
        btnLoginCheck.Enabled = True
        btnStartDownload.Enabled = True
        btnDownloadPictures.Enabled = True

        countMoviesForDownload()
        If moviesToDownloadCount = 0 Then
            btnStartDownload.Text = "Download movies"
        Else
            btnStartDownload.Text = "Download " & moviesToDownloadCount.ToString & " movies"
        End If

        countPicturesForDownload()
        If picturesToDownloadCount = 0 Then
            btnDownloadPictures.Text = "Download pictures"
        Else
            btnDownloadPictures.Text = "Download " & picturesToDownloadCount.ToString & " pictures"
        End If


        sbNewList.Panels(0).Text = ftpName & " saved"
    End Sub

    ''' <summary>
    ''' Assigns through the indexer, which adds or overwrites without raising on existing keys. Keys
    ''' loaded from the file but not listed here remain and are written again by SaveFTPSite.
    ''' giveftpaccess is used as it stands; nothing in this file sets it.
    ''' </summary>
    Public Sub SaveFieldsTohtFTPSite()
        'Saves fields to the hashtable
        htFTPSite("name") = cboFTPName.Text
        htFTPSite("address") = tbxFTPAddress.Text
        htFTPSite("username") = tbxUsername.Text
        htFTPSite("password") = tbxPassword.Text
        htFTPSite("port") = tbxPort.Text
        htFTPSite("passiveconnection") = passiveConnection
        htFTPSite("useSSL") = useSSL
        htFTPSite("avoidpicturedirectory") = avoidPictureDirectoryString
        htFTPSite("avoidmoviedirectory") = avoidMovieDirectoryString
        htFTPSite("note") = noteString
        htFTPSite("startfolder") = tbxStartFolder.Text
        htFTPSite("giveftpaccess") = giveftpaccess
    End Sub

    ''' <summary>
    ''' Changes only the two avoid-folder entries and the start folder, leaving the login entries in
    ''' htFTPSite as they were. It also leaves both avoid strings in their shared fields for
    ''' SaveFieldsTohtFTPSite to copy.
    ''' </summary>
    Public Sub SaveFieldsTohtFTPSiteFTPLogin()
        'this sub is used when an image or move download is attempted using "My Netware logon", without checking the "Use manually entered login info. This is done from the options dropdown and from the synchronize dropdown.
        'The stuff normally saved in Save FTP site are saved here
        'Saves fields to the hashtable
        avoidMovieDirectoryString = ""
        tempArray = tbxAvoidMovieFolders.Lines
        counter = 0
        Do While counter < tempArray.Length
            If tempArray(counter).Length > 0 Then
                avoidMovieDirectoryString = avoidMovieDirectoryString & tempArray(counter) & SpecialFieldDelimiter
            End If
            counter = counter + 1
        Loop
        avoidPictureDirectoryString = ""
        tempArray = tbxAvoidPictureFolders.Lines
        counter = 0
        Do While counter < tempArray.Length
            If tempArray(counter).Length > 0 Then
                avoidPictureDirectoryString = avoidPictureDirectoryString & tempArray(counter) & SpecialFieldDelimiter
            End If
            counter = counter + 1
        Loop
        htFTPSite("avoidpicturedirectory") = avoidPictureDirectoryString
        htFTPSite("avoidmoviedirectory") = avoidMovieDirectoryString
        htFTPSite("startfolder") = tbxStartFolder.Text
    End Sub


    ''' <summary>
    ''' Deletes only FTPSite.txt and keeps the site folder; GetFTPSitesToDropdownList then reads no
    ''' name or address from that folder, so it appears in neither list. deleted starts True, so a
    ''' site whose file is already gone is still reported as deleted.
    ''' </summary>
    Private Sub btnFTPDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFTPDelete.Click
        'Delete FTP site
        If cboFTPName.Text = "" Then
            sbNewList.Panels(0).Text = "Select a site from list to delete"
            Exit Sub
        End If

        Dim deleted As Boolean
        Dim ftpName As String = cboFTPName.Text
        deleted = True
        'Delete ftpsite.txt file
        listDirectory = tbxDownloadDirectory.Text & "\FileLists\" & cboFTPName.Text

        If System.IO.File.Exists(listDirectory & "\FTPSite.txt") Then
            Try
                System.IO.File.Delete(listDirectory & "\FTPSite.txt")
            Catch errorObject As Exception
                deleted = False
            End Try
        End If

        ' The lists are rebuilt before the fields are cleared. The three site buttons stay
        ' disabled until GetFTPSite or a save enables them again.
        GetFTPSitesToDropdownList()
        cboFTPName.Text = ""
        cboFTPAddress.Text = ""
        tbxFTPAddress.Text = ""
        tbxUsername.Text = ""
        tbxPassword.Text = ""
        tbxPort.Text = ""
        tbxStartFolder.Text = ""
        cbxFTPPassive.Checked = False
        cbxUseSSL.Checked = False
        tbxGetMovies.Clear()
        tbxNote.Clear()
        btnLoginCheck.Enabled = False
        btnStartDownload.Enabled = False
        btnDownloadPictures.Enabled = False

        If deleted Then
            sbNewList.Panels(0).Text = ftpName & " deleted"
        Else
            sbNewList.Panels(0).Text = "Could not delete " & ftpName
        End If


    End Sub

    ''' <summary>
    ''' Plays only when LoadMP3 reports success for the path in soundClip; a False result does
    ''' nothing.
    ''' </summary>
    Private Sub playSoundClip()
        'Play the sound clip in variable "soundclip"
        If Not modPlaySound.LoadMP3(soundClip) Then
        Else
            modPlaySound.PlayMP3()
        End If

    End Sub

    ''' <summary>
    ''' Cancel clears this sound and calls SaveOptions, so cancelling removes a stored sound, while
    ''' OK stores the chosen path; any other result changes nothing. The sound buttons below follow
    ''' the same pattern, each with its own htOptions key.
    ''' </summary>
    Private Sub btnSoundPictureDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSoundPictureDownload.Click
        'Set the clip to play when a picture has been downloaded
        OpenFileDialog1.Filter = "Sound files (*.mp3;*wav)|*.mp3;*wav"
        OpenFileDialog1.Title = "Set sound file - File downloaded"
        OpenFileDialog1.InitialDirectory = CStr(Environment.SpecialFolder.MyComputer)
        Dim openfileresult As DialogResult = OpenFileDialog1.ShowDialog
        If openfileresult = DialogResult.Cancel Then
            tbxPictureDownloaded.Text = ""
            htOptions("soundpicturedownloaded") = ""
            SaveOptions()
        ElseIf openfileresult = DialogResult.OK Then
            tbxPictureDownloaded.Text = OpenFileDialog1.FileName
            htOptions("soundpicturedownloaded") = OpenFileDialog1.FileName
            SaveOptions()
        End If
    End Sub

    Private Sub btnChecksumDownloaded_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChecksumDownloaded.Click
        'Set the clip to play when a checksum file has been downloaded
        OpenFileDialog1.Filter = "Sound files (*.mp3;*wav)|*.mp3;*wav"
        OpenFileDialog1.Title = "Set sound file - Checksum downloaded"
        OpenFileDialog1.InitialDirectory = CStr(Environment.SpecialFolder.MyComputer)
        Dim openfileresult As DialogResult = OpenFileDialog1.ShowDialog

        If openfileresult = DialogResult.Cancel Then
            tbxChecksumDownloaded.Text = ""
            htOptions("soundchecksumdownloaded") = ""
            SaveOptions()
        ElseIf openfileresult = DialogResult.OK Then
            tbxChecksumDownloaded.Text = OpenFileDialog1.FileName
            htOptions("soundchecksumdownloaded") = OpenFileDialog1.FileName
            SaveOptions()
        End If
    End Sub

    Private Sub btnActionCompleted_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnActionCompleted.Click
        'Set the clip to play when an action is completed
        OpenFileDialog1.Filter = "Sound files (*.mp3;*wav)|*.mp3;*wav"
        OpenFileDialog1.Title = "Set sound file - Acton completed"
        OpenFileDialog1.InitialDirectory = CStr(Environment.SpecialFolder.MyComputer)
        Dim openfileresult As DialogResult = OpenFileDialog1.ShowDialog

        If openfileresult = DialogResult.Cancel Then
            tbxActionCompleted.Text = ""
            htOptions("soundactioncompleted") = ""
            SaveOptions()
        ElseIf openfileresult = DialogResult.OK Then
            tbxActionCompleted.Text = OpenFileDialog1.FileName
            htOptions("soundactioncompleted") = OpenFileDialog1.FileName
            SaveOptions()
        End If
    End Sub

    Private Sub btnError_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnError.Click
        'Set the clip to play when an error occurs
        OpenFileDialog1.Filter = "Sound files (*.mp3;*wav)|*.mp3;*wav"
        OpenFileDialog1.Title = "Set sound file - Error"
        OpenFileDialog1.InitialDirectory = CStr(Environment.SpecialFolder.MyComputer)
        Dim openfileresult As DialogResult = OpenFileDialog1.ShowDialog

        If openfileresult = DialogResult.Cancel Then
            tbxError.Text = ""
            htOptions("sounderror") = ""
            SaveOptions()
        ElseIf openfileresult = DialogResult.OK Then
            tbxError.Text = OpenFileDialog1.FileName
            htOptions("sounderror") = OpenFileDialog1.FileName
            SaveOptions()
        End If
    End Sub

    Private Sub btnMovieDownloaded_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMovieDownloaded.Click
        'Set the clip to play when a movie has been downloaded
        OpenFileDialog1.Filter = "Sound files (*.mp3;*wav)|*.mp3;*wav"
        OpenFileDialog1.Title = "Set sound file - Chock and Awe"
        OpenFileDialog1.InitialDirectory = CStr(Environment.SpecialFolder.MyComputer)
        Dim openfileresult As DialogResult = OpenFileDialog1.ShowDialog

        If openfileresult = DialogResult.Cancel Then
            tbxMovieDownloaded.Text = ""
            htOptions("soundmoviedownloaded") = ""
            SaveOptions()
        ElseIf openfileresult = DialogResult.OK Then
            tbxMovieDownloaded.Text = OpenFileDialog1.FileName
            htOptions("soundmoviedownloaded") = OpenFileDialog1.FileName
            SaveOptions()
        End If
    End Sub

    Private Sub btnHello_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHello.Click
        'Set the clip to play when says hello
        OpenFileDialog1.Filter = "Sound files (*.mp3;*wav)|*.mp3;*wav"
        OpenFileDialog1.Title = "Set sound file - Hello"
        OpenFileDialog1.InitialDirectory = CStr(Environment.SpecialFolder.MyComputer)
        Dim openfileresult As DialogResult = OpenFileDialog1.ShowDialog

        If openfileresult = DialogResult.Cancel Then
            tbxHello.Text = ""
            htOptions("soundhello") = ""
            SaveOptions()
        ElseIf openfileresult = DialogResult.OK Then
            tbxHello.Text = OpenFileDialog1.FileName
            htOptions("soundhello") = OpenFileDialog1.FileName
            SaveOptions()
        End If
    End Sub

    ''' <summary>
    ''' Both branches call SaveOptions at once, unlike the options tab, which calls it only from
    ''' btnSaveOptions_Click.
    ''' </summary>
    Private Sub btnGoodbye_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGoodbye.Click
        'Set the clip to play when says goodbye
        OpenFileDialog1.Filter = "Sound files (*.mp3;*wav)|*.mp3;*wav"
        OpenFileDialog1.Title = "Set sound file - Goodbye"
        OpenFileDialog1.InitialDirectory = CStr(Environment.SpecialFolder.MyComputer)
        Dim openfileresult As DialogResult = OpenFileDialog1.ShowDialog

        If openfileresult = DialogResult.Cancel Then
            tbxGoodbye.Text = ""
            htOptions("soundgoodbye") = ""
            SaveOptions()
        ElseIf openfileresult = DialogResult.OK Then
            tbxGoodbye.Text = OpenFileDialog1.FileName
            htOptions("soundgoodbye") = OpenFileDialog1.FileName
            SaveOptions()
        End If
    End Sub

    ''' <summary>
    ''' Both a present key and a non-empty path are required before soundClip is set. AndAlso skips
    ''' the lookup when the key is absent, and playSoundClip then reads the shared field.
    ''' </summary>
    Private Sub btnSoundPlayPictureDownloaded_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSoundPlayPictureDownloaded.Click
        'Play sound for when a picture has been downloades
        If htOptions.ContainsKey("soundpicturedownloaded") AndAlso htOptions("soundpicturedownloaded") <> "" Then
            soundClip = htOptions("soundpicturedownloaded")
            playSoundClip()
        End If
    End Sub

    Private Sub btnPlayChecksumDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlayChecksumDownload.Click
        'Play sound for when a checksum has been downloades
        If htOptions.ContainsKey("soundchecksumdownloaded") AndAlso htOptions("soundchecksumdownloaded") <> "" Then
            soundClip = htOptions("soundchecksumdownloaded")
            playSoundClip()
        End If
    End Sub

    Private Sub btnPlayActionCompleted_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlayActionCompleted.Click
        'Play sound for when an action has been completed
        If htOptions.ContainsKey("soundactioncompleted") AndAlso htOptions("soundactioncompleted") <> "" Then
            soundClip = htOptions("soundactioncompleted")
            playSoundClip()
        End If
    End Sub

End Class
