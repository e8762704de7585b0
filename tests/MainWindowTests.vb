''' <summary>
''' Drives the main window through its tabs and buttons. Each test starts from a fresh work folder
''' made by NewWorkFolder, and the program reads Options.txt from that current directory. Because
''' tests share the current directory, the assembly runs them one at a time. Results are checked
''' through the first status bar panel, htOptions and the files written under the work folder.
''' Several tests dispose one frmMain and open a second, so the second reads back what the first
''' saved.
''' </summary>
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
            ' These three tabs are expected in this order; a fourth Log tab appears only when
            ' DebugApplication is on.
            Assert.Equal(New String() {"FTP sites", "Global options", "Sound"}, names.ToArray())
            ' Anchored Bottom|Right, it stays inside its page once the form is scaled
            Assert.True(main.TabFTPSite.ClientRectangle.Contains(main.btnExit.Bounds))
        End Using
    End Sub

    <Fact>
    Public Sub OptionsAreSavedAndLoadedBack()
        Dim folder As String = NewWorkFolder()
        Using main As New FTPHoover.frmMain
            main.Show()
            main.TabControl1.SelectedTab = main.TabOptions
            ' The sizes are saved blank, yet the reloaded form expects 250000 and 10000000, so
            ' blank sizes come back as those values.
            main.tbxBiggerThan.Text = ""
            main.tbxPictureMaxSize.Text = ""
            ' The blank middle line is expected to be dropped, giving avi then mpg; the check
            ' trims trailing separators so an empty last line does not matter.
            main.tbxGetMovies.Lines = New String() {"avi", "", "mpg"}
            main.tbxGetPictures.Lines = New String() {"jpg"}
            main.tbxAvoidPictures.Lines = New String() {"thumb"}
            main.nudRetries.Value = 3
            main.cbxFTPDone.Checked = True
            main.btnSaveOptions.PerformClick()
            Assert.Equal("Options saved", main.sbNewList.Panels(0).Text)
            ' The choice is changed after Save Options and never saved by it, yet the reload
            ' expects it checked, so it is persisted without that button.
            main.rbnGene6.Checked = True
        End Using
        ' This form is never shown, so its fields are expected to be filled when it is
        ' constructed.
        Using main As New FTPHoover.frmMain
            Assert.Equal("250000", main.tbxBiggerThan.Text)
            Assert.Equal("10000000", main.tbxPictureMaxSize.Text)
            Assert.Equal("avi|mpg", String.Join("|", main.tbxGetMovies.Lines).TrimEnd("|"c))
            Assert.Equal("thumb", main.tbxAvoidPictures.Lines(0))
            Assert.Equal(3D, main.nudRetries.Value)
            Assert.True(main.cbxFTPDone.Checked)
            Assert.True(main.rbnGene6.Checked)
            ' The download directory comes from the downloaddirectory line that NewWorkFolder
            ' writes.
            Assert.Equal(folder, main.tbxDownloadDirectory.Text)
        End Using
    End Sub

    <Fact>
    Public Sub NonNumericSizesAreRefused()
        NewWorkFolder()
        Using main As New FTPHoover.frmMain
            main.Show()
            main.TabControl1.SelectedTab = main.TabOptions
            ' Each click reports only the first failing field: the minimum size fails first, and
            ' once it is fixed the maximum size fails.
            main.tbxBiggerThan.Text = "big"
            main.btnSaveOptions.PerformClick()
            Assert.Equal("Enter numeric value for minimum file size", main.sbNewList.Panels(0).Text)
            main.tbxBiggerThan.Text = "100"
            main.tbxPictureMaxSize.Text = "huge"
            main.btnSaveOptions.PerformClick()
            Assert.Equal("Enter numeric value for maximum picture size", main.sbNewList.Panels(0).Text)
            ' Neither refused save may leave both size keys in htOptions.
            Assert.False(main.htOptions.ContainsKey("biggerthan") AndAlso main.htOptions.ContainsKey("picturemaxsize"))
        End Using
    End Sub

    <Fact>
    Public Sub TraderIsSavedChosenAndDeleted()
        Dim folder As String = NewWorkFolder()
        Using main As New FTPHoover.frmMain
            main.Show()
            main.cboFTPName.Text = "partner"
            ' Only a name is set, so the first missing field reported is the address.
            main.btnFTPSave.PerformClick()
            Assert.Equal("Enter FTP address", main.sbNewList.Panels(0).Text)
            SaveTrader(main, "partner")
            ' A non-numeric port is refused, but an empty one is saved, and the site file then
            ' holds port 21.
            main.tbxPort.Text = "x"
            main.btnFTPSave.PerformClick()
            Assert.Equal("Enter numeric value for port", main.sbNewList.Panels(0).Text)
            main.tbxPort.Text = ""
            main.btnFTPSave.PerformClick()
            Assert.Equal("partner saved", main.sbNewList.Panels(0).Text)
            Dim siteFile As String = Path.Combine(folder, "FileLists", "partner", "FTPSite.txt")
            Assert.Contains("port|21", File.ReadAllLines(siteFile))
            ' Two entries are On queue and one is Have file; the reopened form counts only the
            ' queued ones, giving "Download 2 movies".
            File.WriteAllLines(Path.Combine(folder, "FileLists", "partner", "DownloadList.txt"), _
                New String() {"1|On queue|a.avi|/|", "1|On queue|b.avi|/|", "1|Have file|c.avi|/|"})
        End Using
        Using main As New FTPHoover.frmMain
            main.Show()
            ' Selecting the trader by index is what loads its saved site settings into the fields.
            main.cboFTPName.SelectedIndex = main.cboFTPName.Items.IndexOf("partner")
            Assert.Equal("127.0.0.1", main.tbxFTPAddress.Text)
            Assert.Equal("21", main.tbxPort.Text)
            Assert.Equal("Download 2 movies", main.btnStartDownload.Text)
            Assert.Equal("Download pictures", main.btnDownloadPictures.Text)
            ' The name and user are cleared so that picking the "address - name" entry must refill
            ' both.
            main.cboFTPName.Text = ""
            main.tbxUsername.Text = ""
            main.cboFTPAddress.SelectedIndex = main.cboFTPAddress.Items.IndexOf("127.0.0.1 - partner")
            Assert.Equal("partner", main.cboFTPName.Text)
            Assert.Equal("hoover", main.tbxUsername.Text)
            ' Partner is the only trader, so both combo boxes are expected to be empty after the
            ' delete.
            main.btnFTPDelete.PerformClick()
            Assert.Equal("partner deleted", main.sbNewList.Panels(0).Text)
            Assert.Equal(0, main.cboFTPName.Items.Count)
            Assert.Equal(0, main.cboFTPAddress.Items.Count)
        End Using
    End Sub

    <Fact>
    Public Sub DownloadButtonsRefuseWhatIsMissing()
        Dim folder As String = NewWorkFolder("getmovies|avi:", "getpictures|")
        NewTable("moviesrefuse")
        Using main As New FTPHoover.frmMain
            main.Show()
            SaveTrader(main, "partner")
            main.btnStartDownload.PerformClick()
            ' Only one option is changed between clicks, because each click stops at its first
            ' failing check.
            Assert.Equal("Set movie table name in Setup and Maintain of Database", main.sbNewList.Panels(0).Text)
            main.btnDownloadPictures.PerformClick()
            Assert.Equal("Set picture table name in Setup and Maintain of Database", main.sbNewList.Panels(0).Text)

            ' These edits go straight into htOptions and bypass Options.txt; port 1 makes the
            ' connection fail.
            main.htOptions("mysqlmovietable") = "moviesrefuse"
            main.htOptions("mysqlpicturetable") = "missingtable"
            main.htOptions("mysqlport") = "1"
            main.btnStartDownload.PerformClick()
            Assert.Equal("MySQL database is not available. Please start it.", main.sbNewList.Panels(0).Text)
            main.htOptions("mysqlport") = DbPort

            main.btnDownloadPictures.PerformClick()
            Assert.Equal("Table missingtable is missing. ", main.sbNewList.Panels(0).Text)

            ' With cbxFTPDone checked, the movie button looks the trader up in the Users.ini in
            ' ftpdirectory, and that file lists only another account.
            File.WriteAllLines(Path.Combine(folder, "Users.ini"), New String() {"[someoneelse]", "Enabled=1"})
            main.htOptions("ftpdirectory") = folder
            main.tbxBPFTPdirectory.Text = folder
            main.cbxFTPDone.Checked = True
            main.btnStartDownload.PerformClick()
            Assert.Equal("partner doesn't exist in BPFTP Users.ini file. Add user account ", main.sbNewList.Panels(0).Text)
            main.cbxFTPDone.Checked = False

            ' Pointing at a table that exists gets past the table check, which leaves the empty
            ' getpictures option from NewWorkFolder to be reported.
            main.htOptions("mysqlpicturetable") = "moviesrefuse"
            main.btnDownloadPictures.PerformClick()
            Assert.Equal("Define what a picture is in global options", main.sbNewList.Panels(0).Text)
        End Using
    End Sub

    <Fact>
    Public Sub DebugLogTabListsDatabaseErrors()
        NewWorkFolder("getmovies|avi:", "mysqlmovietable|movies")
        ' The setting is a shared default; the Finally block resets it so later tests see no Log
        ' tab.
        FTPHoover.My.MySettings.Default("DebugApplication") = True
        Try
            Using main As New FTPHoover.frmMain
                main.Show()
                Assert.Equal("Log", main.TabControl1.TabPages(3).Text)
                SaveTrader(main, "debug")
                main.htOptions("mysqlport") = "1"
                main.btnStartDownload.PerformClick()
                ' The refused connection's error is expected as the first entry in the log list.
                Assert.Equal("Failed to open connection to MySQL server", main.lbxLog.Items(0))
                main.TabControl1.SelectedIndex = 3
                ' The Clear Log item is expected to be visible once the Log tab is selected.
                Assert.True(main.miClearLog.Visible)
                main.miClearLog.PerformClick()
                Assert.Empty(main.lbxLog.Items)
            End Using
        Finally
            FTPHoover.My.MySettings.Default("DebugApplication") = False
        End Try
    End Sub

End Class
