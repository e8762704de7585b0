''' <summary>
''' Runs picture downloads through frmPictureStatus against the loopback servers. Tests cover the
''' avoid, hotlist, maximum size and folder options, and duplicates found by checksum. They also
''' cover retrying a refused login and then disabling the account in a BPFTP Users.ini or a Gene6
''' account ini. One test presses Exit while the first listing is still in progress.
''' </summary>
Public Class PictureDownloadTests

    ''' <summary>
    ''' Maps each file name to its status; if a name repeats, the last status wins.
    ''' </summary>
    Private Function Rows(ByVal list As ListView) As Dictionary(Of String, String)
        Dim result As New Dictionary(Of String, String)
        For Each item As ListViewItem In list.Items
            result(item.SubItems(2).Text) = item.SubItems(1).Text
        Next
        Return result
    End Function

    <Fact>
    Public Sub PicturesAreListedAnalysedAndDownloaded()
        ' picturemaxsize 5000 shuts out the noisy picture. ftpdone with BPFTP and a temp
        ' ftpdirectory makes the program edit the Users.ini written below.
        Dim folder As String = NewWorkFolder("getpictures|jpg:", "avoidpictures|thumb:", "hotlist|pic000:", "picturemaxsize|5000", _
            "mysqlpicturetable|pictures", "partnerretries|1", "partnerinterval|1", "ftpdone|yes", "ftpserver|BPFTP", "ftpdirectory|" & Path.GetTempPath())
        NewTable("pictures")
        Dim site As String = NewFtpFolder()
        Dim remote As String = Path.Combine(FtpRoot, site)
        ' Four files are expected in the status list: one, two and pic123 downloaded, and copy as
        ' Have file. The rest are left out: big exceeds 5000 bytes, thumb1 is avoided, three sits
        ' in the skipped folder, known matches by name and size, and notes.txt is not jpg.
        WritePicture(Path.Combine(remote, "a", "one.jpg"), 8)
        WritePicture(Path.Combine(remote, "b", "two.jpg"), 9)
        WritePicture(Path.Combine(remote, "b", "pic123.jpg"), 10)
        WritePicture(Path.Combine(remote, "b", "big.jpg"), 100, True)
        WritePicture(Path.Combine(remote, "b", "thumb1.jpg"), 11)
        WritePicture(Path.Combine(remote, "b", "copy.jpg"), 12)
        WritePicture(Path.Combine(remote, "skip", "three.jpg"), 13)
        WritePicture(Path.Combine(remote, "b", "known.jpg"), 14)
        File.WriteAllText(Path.Combine(remote, "b", "notes.txt"), "text")
        Sql("INSERT INTO hoovertest.pictures VALUES ('known.jpg', " & New FileInfo(Path.Combine(remote, "b", "known.jpg")).Length & ", '/collection', '1', 'x')")
        ' kept.jpg has copy.jpg's size and StoredMD5, so copy.jpg is found as held by content
        ' under another name.
        Sql("INSERT INTO hoovertest.pictures VALUES ('kept.jpg', " & New FileInfo(Path.Combine(remote, "b", "copy.jpg")).Length & _
            ", '/collection', '1', '" & StoredMD5(Path.Combine(remote, "b", "copy.jpg")) & "')")
        Dim usersIni As String = Path.Combine(Path.GetTempPath(), "Users.ini")
        ' The trader's section has no Enabled line; after the download Enabled=0 is expected right
        ' after the header.
        File.WriteAllLines(usersIni, New String() {"[pictures]", "Password=x"})

        Using main As New FTPHoover.frmMain
            main.Show()
            SaveTrader(main, "pictures")
            ' Another trader saved last, without passive mode; the note after the download must
            ' keep the chosen trader's own setting
            SaveTrader(main, "other")
            main.cbxFTPPassive.Checked = False
            main.btnFTPSave.PerformClick()
            ' Selecting pictures again reloads its own settings, including passive mode.
            main.cboFTPName.SelectedIndex = main.cboFTPName.Items.IndexOf("pictures")
            main.tbxStartFolder.Text = "/" & site
            main.tbxAvoidPictureFolders.Lines = New String() {"skip"}
            main.btnDownloadPictures.PerformClick()
            Dim window As FTPHoover.frmPictureStatus = OpenForm(Of FTPHoover.frmPictureStatus)()
            Using window
                WaitFor(Function() Not window.DownloadActive)
                Dim status As Dictionary(Of String, String) = Rows(window.lvwStatus)
                Assert.Equal(4, status.Count)
                Assert.Equal("File downloaded", status("one.jpg"))
                Assert.Equal("File downloaded", status("two.jpg"))
                Assert.Equal("File downloaded", status("pic123.jpg"))
                Assert.Equal("Have file", status("copy.jpg"))
                ' The hotlist match is expected first in the list and lands under
                ' PRIORITY-DOWNLOAD.
                Assert.Equal("pic123.jpg", window.lvwStatus.Items(0).SubItems(2).Text)
                Assert.NotNull(window.Viewer1.Image)

                Dim local As String = Path.Combine(folder, "Pictures", "pictures")
                Assert.True(File.Exists(Path.Combine(local, site, "a", "one.jpg")))
                Assert.True(File.Exists(Path.Combine(local, "PRIORITY-DOWNLOAD", site, "b", "pic123.jpg")))
                Assert.False(File.Exists(Path.Combine(local, site, "b", "copy.jpg")))
                ' Six rows: the two inserted ones, the three downloads, and copy.jpg, whose path
                ' is stored empty.
                Assert.Equal(6L, CLng(Sql("SELECT COUNT(*) FROM hoovertest.pictures")))
                Assert.Equal(Path.Combine(local, site, "b"), CStr(Sql("SELECT filepath FROM hoovertest.pictures WHERE filename='two.jpg'")))
                Assert.Equal("", CStr(Sql("SELECT filepath FROM hoovertest.pictures WHERE filename='copy.jpg'")))
                Assert.Contains("3 pictures download at", main.tbxNote.Text)
                Assert.Contains("passiveconnection|yes", File.ReadAllLines(Path.Combine(folder, "FileLists", "pictures", "FTPSite.txt")))
                Assert.Equal("Download pictures", main.btnDownloadPictures.Text)
                Assert.Equal(New String() {"[pictures]", "Enabled=0", "Password=x"}, File.ReadAllLines(usersIni))

                ' Everything listed is now known, so searching again finds nothing new and the
                ' four items remain.
                window.btnSearchFTPAgain.PerformClick()
                WaitFor(Function() window.sbStatus.Panels(0).Text = "No new files to download found")
                Assert.Equal(4, window.lvwStatus.Items.Count)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ExitDuringTheFirstListingClosesTheWindow()
        Dim folder As String = NewWorkFolder("getpictures|jpg:", "mysqlpicturetable|pictures")
        NewTable("pictures")
        Dim site As String = NewFtpFolder()
        WritePicture(Path.Combine(FtpRoot, site, "a", "b", "p.jpg"), 8)
        ' Nine empty subfolders keep the listing of b busy long enough for Exit to land during it.
        For i As Integer = 1 To 9
            Directory.CreateDirectory(Path.Combine(FtpRoot, site, "a", "b", "q" & i))
        Next
        WritePicture(Path.Combine(FtpRoot, site, "a", "c.jpg"), 9)
        Dim listing As String = Path.Combine(folder, "FileLists", "early", "FTPPicturesList.txt")
        Using main As New FTPHoover.frmMain
            main.Show()
            SaveTrader(main, "early")
            main.tbxStartFolder.Text = "/" & site
            Dim window As Func(Of FTPHoover.frmPictureStatus) = AddressOf OpenForm(Of FTPHoover.frmPictureStatus)
            ' Exit comes while b's folders are listed, before the listing goes on with a's next entry
            Using exiter As Timer = DoWhen(Function() File.Exists(listing) AndAlso New FileInfo(listing).Length > 0, Sub() window().btnStatusExit.PerformClick())
                main.btnDownloadPictures.PerformClick()
                ' DoWhen stops its timer before acting, so a disabled timer once PerformClick
                ' returns means Exit was pressed during the click itself, while the listing pumped
                ' messages.
                Assert.False(exiter.Enabled)
            End Using
            WaitFor(Function() window() Is Nothing)
        End Using
    End Sub

    <Fact>
    Public Sub ClosedPortIsRetriedThenTheAccountDisabled()
        ' Two retries with no interval give two failed logins quickly; ftpban with BPFTP then
        ' disables the account.
        Dim folder As String = NewWorkFolder("getpictures|jpg:", "mysqlpicturetable|pictures", "partnerretries|2", "partnerinterval|0", _
            "ftpban|yes", "ftpserver|BPFTP", "ftpdirectory|" & Path.GetTempPath())
        NewTable("pictures")
        Dim usersIni As String = Path.Combine(Path.GetTempPath(), "Users.ini")
        File.WriteAllLines(usersIni, New String() {"[other]", "Enabled=1", "[partner]", "Enabled=1"})
        Directory.CreateDirectory(Path.Combine(folder, "FileLists", "partner"))
        File.WriteAllLines(Path.Combine(folder, "FileLists", "partner", "DownloadPicturesList.txt"), New String() {"100|On queue|a.jpg|/x|"})
        File.WriteAllText(Path.Combine(folder, "FileLists", "partner", "FTPPicturesList.txt"), "")
        Using main As New FTPHoover.frmMain
            main.Show()
            SaveTrader(main, "partner")
            ' Nothing listens on port 1, so every login attempt fails.
            main.tbxPort.Text = "1"
            main.btnFTPSave.PerformClick()
            main.btnDownloadPictures.PerformClick()
            Using window As FTPHoover.frmPictureStatus = OpenForm(Of FTPHoover.frmPictureStatus)()
                window.btnDownload.PerformClick()
                WaitFor(Function() window.sbStatus.Panels(0).Text = "Failed to login. Disabled user account partner")
                ' Exactly two failure lines are expected, one per retry, and the entry stays
                ' queued.
                Assert.Equal(2, window.lvwUpdateLog.Items.Cast(Of ListViewItem)().Count(Function(i) i.Text.EndsWith(" to login to 127.0.0.1 failed")))
                Assert.Equal("On queue", window.lvwStatus.Items(0).SubItems(1).Text)
            End Using
        End Using
        ' Enabled=0 is inserted under [partner] and the old Enabled=1 stays below it; the [other]
        ' section is untouched.
        Assert.Equal(New String() {"[other]", "Enabled=1", "[partner]", "Enabled=0", "Enabled=1"}, File.ReadAllLines(usersIni))
    End Sub

    <Fact>
    Public Sub Gene6AccountIsDisabledInItsOwnIni()
        Dim folder As String = NewWorkFolder()
        Dim ini As String = Path.Combine(folder, "partner.ini")
        File.WriteAllLines(ini, New String() {"[Account]", "Enabled=-1", "Other=1", "Enabled=-1"})
        ' The disabling routine is called directly on a window that is never shown; the account
        ' file is the name plus .ini in ftpdirectory.
        Using window As New FTPHoover.frmPictureStatus
            window.serverType = "Gene6"
            window.FTPServerName = "partner"
            window.htOptions("ftpdirectory") = folder
            window.giveUserTheBumsRush()
        End Using
        ' Only the first Enabled line is rewritten; the later one and the other keys keep their
        ' values, and no partner-new.ini is left.
        Assert.Equal(New String() {"[Account]", "Enabled=0", "Other=1", "Enabled=-1"}, File.ReadAllLines(ini))
        Assert.False(File.Exists(Path.Combine(folder, "partner-new.ini")))
    End Sub

End Class
