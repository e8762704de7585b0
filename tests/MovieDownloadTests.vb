''' <summary>
''' Runs movie downloads end to end against the loopback FTP and MariaDB servers. The main window's
''' download button opens frmStatus, which lists the remote folder, checks the entries against the
''' movie table and downloads the queued ones. Tests wait with WaitFor, which pumps messages until
''' DownloadActive clears. They then check the list view, the local files, the table rows and
''' DownloadList.txt. The second test stops a transfer mid-file and starts it again.
''' </summary>
Public Class MovieDownloadTests

    <Fact>
    Public Sub MoviesAreListedAnalysedAndDownloaded()
        Dim folder As String = NewWorkFolder("getmovies|avi:", "biggerthan|1000", "mysqlmovietable|movies", "partnerretries|1", "partnerinterval|1")
        NewTable("movies")
        Dim site As String = NewFtpFolder()
        Dim remote As String = Path.Combine(FtpRoot, site, "m")
        Directory.CreateDirectory(remote)
        ' Two files qualify: one.avi at 2000 bytes and Two.AVI at 3000, which shows extension case
        ' is ignored. small.avi at exactly 1000 does not exceed biggerthan, other.mkv has the
        ' wrong extension, and known.avi matches the row below by name and size.
        File.WriteAllBytes(Path.Combine(remote, "one.avi"), New Byte(1999) {})
        File.WriteAllBytes(Path.Combine(remote, "Two.AVI"), Enumerable.Repeat(CByte(7), 3000).ToArray())
        File.WriteAllBytes(Path.Combine(remote, "small.avi"), New Byte(999) {})
        File.WriteAllBytes(Path.Combine(remote, "other.mkv"), New Byte(4999) {})
        File.WriteAllBytes(Path.Combine(remote, "known.avi"), New Byte(2499) {})
        Sql("INSERT INTO hoovertest.movies VALUES ('known.avi', 2500, '/collection', '1', 'x')")

        Using main As New FTPHoover.frmMain
            main.Show()
            SaveTrader(main, "movies")
            main.tbxStartFolder.Text = "/" & site
            main.btnStartDownload.PerformClick()
            Using window As FTPHoover.frmStatus = OpenForm(Of FTPHoover.frmStatus)()
                WaitFor(Function() Not window.DownloadActive)
                Dim rows As New List(Of String)
                For Each item As ListViewItem In window.lvwStatus.Items
                    rows.Add(item.SubItems(2).Text & "|" & item.SubItems(1).Text)
                Next
                ' The rows are sorted so the check does not depend on listing order.
                Assert.Equal(New String() {"one.avi|File downloaded", "Two.AVI|File downloaded"}, rows.OrderBy(Function(r) r).ToArray())
                Dim local As String = Path.Combine(folder, "Movies", "movies", site, "m")
                Assert.Equal(3000L, New FileInfo(Path.Combine(local, "Two.AVI")).Length)
                ' Three rows: the pre-inserted known.avi plus the two downloads.
                Assert.Equal(3L, CLng(Sql("SELECT COUNT(*) FROM hoovertest.movies")))
                ' The stored path is the local folder, built as download directory, Movies,
                ' trader, then the remote path.
                Assert.Equal(local, CStr(Sql("SELECT filepath FROM hoovertest.movies WHERE filename='one.avi'")))
                Assert.Equal(2, File.ReadAllLines(Path.Combine(folder, "FileLists", "movies", "DownloadList.txt")).Count(Function(l) l.Contains("|File downloaded|")))
                Assert.Equal("Download movies", main.btnStartDownload.Text)
                Assert.Contains("2 movies download at", main.tbxNote.Text)

                ' Both files are now in the table, so searching again finds nothing new and the
                ' list keeps its two items.
                window.btnSearchFTPAgain.PerformClick()
                WaitFor(Function() window.sbStatus.Panels(0).Text = "No new files to download found")
                Assert.Equal(2, window.lvwStatus.Items.Count)
            End Using

            ' A new window on the saved list has nothing to fetch, and ends ready for another run
            main.btnStartDownload.PerformClick()
            ' This window loads the saved list; with nothing queued, Download ends at once and
            ' re-enables every list button.
            Using window As FTPHoover.frmStatus = OpenForm(Of FTPHoover.frmStatus)()
                window.btnDownload.PerformClick()
                WaitFor(Function() Not window.DownloadActive)
                Assert.Equal("Download complete.", window.sbStatus.Panels(0).Text)
                Assert.Equal("Start download", window.btnDownload.Text)
                Assert.True(window.btnAnalyzeAgain.Enabled AndAlso window.btnSearchFTPAgain.Enabled AndAlso window.btnClearAllLists.Enabled)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub StopLandsMidFileAfterAMessageBoxAndStartResumes()
        Dim folder As String = NewWorkFolder("getmovies|avi:", "biggerthan|1000", "mysqlmovietable|movies")
        NewTable("movies")
        Dim site As String = NewFtpFolder()
        ' The file is 40,000,000 bytes so the transfer is still running when the second press
        ' arrives.
        Dim size As Integer = 40000000
        File.WriteAllBytes(Path.Combine(FtpRoot, site, "big.avi"), Enumerable.Repeat(CByte(9), size).ToArray())
        Directory.CreateDirectory(Path.Combine(folder, "FileLists", "stopper"))
        ' The list is written by hand in the size|status|name|folder| form, so the window opens
        ' with one queued entry and never lists the server.
        File.WriteAllLines(Path.Combine(folder, "FileLists", "stopper", "DownloadList.txt"), New String() {size & "|On queue|big.avi|/" & site & "|"})
        File.WriteAllText(Path.Combine(folder, "FileLists", "stopper", "FTPList.txt"), "")
        Dim local As String = Path.Combine(folder, "Movies", "stopper", site, "big.avi")

        Using main As New FTPHoover.frmMain
            main.Show()
            SaveTrader(main, "stopper")
            main.btnStartDownload.PerformClick()
            Using window As FTPHoover.frmStatus = OpenForm(Of FTPHoover.frmStatus)()
                Dim seen As New List(Of String)
                ' The timer clicks Cancel on the box that Clear all lists raises, so the single
                ' entry stays.
                Using answer As Timer = AnswerDialogs("Cancel", seen)
                    window.btnClearAllLists.PerformClick()
                End Using
                Assert.Equal(1, window.lvwStatus.Items.Count)

                ' This timer polls every 20 ms and presses Download again, which stops the
                ' transfer, as soon as the local file holds its first byte.
                ClickWhen(window.btnDownload, Function() File.Exists(local) AndAlso New FileInfo(local).Length > 0)
                window.btnDownload.PerformClick()
                ' The stop counts as settled only when the flag is off and the button reads Start
                ' download again.
                WaitFor(Function() Not window.DownloadActive AndAlso window.btnDownload.Text = "Start download")
                Assert.Equal("On queue", window.lvwStatus.Items(0).SubItems(1).Text)
                ' The stopped file is partial, between 1 and 39,999,999 bytes, and its entry is
                ' still On queue.
                Assert.InRange(New FileInfo(local).Length, 1L, size - 1L)

                window.btnDownload.PerformClick()
                WaitFor(Function() Not window.DownloadActive)
                Assert.Equal("File downloaded", window.lvwStatus.Items(0).SubItems(1).Text)
                ' A second start is expected to finish the same local file at full size.
                Assert.Equal(size, New FileInfo(local).Length)
            End Using
        End Using
    End Sub

End Class
