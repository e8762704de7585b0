''' <summary>
''' Exercises the FTP browser that Login check opens against a test FTP server. Each test lays out a
''' site folder under FtpRoot, then browses into it and back, and picks a start folder. That folder
''' is handed back to the main window and written to the trader's FTPSite.txt. The tests also send a
''' raw command and check the status texts for a refused login and for an unreachable port.
''' </summary>
Public Class FtpBrowserTests

    Private Function LoginCheck(ByVal main As FTPHoover.frmMain) As FTPHoover.frmFTP
        main.btnLoginCheck.PerformClick()
        Return OpenForm(Of FTPHoover.frmFTP)()
    End Function

    ''' <summary>
    ''' Only each item's first column, the entry name.
    ''' </summary>
    Private Function Names(ByVal list As ListView) As List(Of String)
        Dim result As New List(Of String)
        For Each item As ListViewItem In list.Items
            result.Add(item.Text)
        Next
        Return result
    End Function

    Private Sub Enter(ByVal browser As FTPHoover.frmFTP, ByVal name As String)
        browser.lvwFTP.Items(Names(browser.lvwFTP).IndexOf(name)).Selected = True
        ' IndexOf gives -1 for a name not listed, and Items(-1) throws. OnDoubleClick, Control's
        ' protected method, is found through the form's type and invoked on the list view, which
        ' raises the list view's DoubleClick event as a user's double-click would.
        browser.GetType().GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(browser.lvwFTP, New Object() {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub LoginCheckListsAndSavesTheStartFolder()
        Dim folder As String = NewWorkFolder()
        Dim site As String = NewFtpFolder()
        Directory.CreateDirectory(Path.Combine(FtpRoot, site, "movies", "deeper"))
        File.WriteAllText(Path.Combine(FtpRoot, site, "readme.txt"), "12345")
        Using main As New FTPHoover.frmMain
            main.Show()
            SaveTrader(main, "browse")
            Using browser As FTPHoover.frmFTP = LoginCheck(main)
                Assert.Contains(site, Names(browser.lvwFTP))
                ' The login opens at the server root.
                Assert.Equal("/", browser.tbxCurrentDirectory.Text)

                Enter(browser, site)
                Assert.Equal("/" & site, browser.tbxCurrentDirectory.Text)
                ' The names are sorted, so the check does not depend on the order the server lists
                ' in.
                Assert.Equal(New String() {"movies", "readme.txt"}, Names(browser.lvwFTP).OrderBy(Function(n) n).ToArray())
                ' The second column shows readme.txt's five bytes.
                Assert.Equal("5", browser.lvwFTP.Items(Names(browser.lvwFTP).IndexOf("readme.txt")).SubItems(1).Text)

                browser.lvwFTP.Items(Names(browser.lvwFTP).IndexOf("readme.txt")).Selected = True
                browser.btnStartFolder.PerformClick()
                ' A file is refused as start folder, and the reason goes to the status bar.
                Assert.Equal("Select a directory in the list to be starting directory", browser.sbFTP.Text)
                ' Deselected first, so that movies is the only selected item.
                browser.lvwFTP.SelectedItems(0).Selected = False
                browser.lvwFTP.Items(Names(browser.lvwFTP).IndexOf("movies")).Selected = True
                browser.btnStartFolder.PerformClick()
                Assert.Equal("/" & site & "/movies", browser.tbxStartFolder.Text)

                Enter(browser, "movies")
                Assert.Equal(New String() {"deeper"}, Names(browser.lvwFTP).ToArray())
                ' Up goes back one level at a time and lists each parent again.
                browser.btnUpFTP.PerformClick()
                Assert.Equal("/" & site, browser.tbxCurrentDirectory.Text)
                Assert.Equal(New String() {"movies", "readme.txt"}, Names(browser.lvwFTP).OrderBy(Function(n) n).ToArray())
                browser.btnUpFTP.PerformClick()
                Assert.Equal("/", browser.tbxCurrentDirectory.Text)
                Assert.Contains(site, Names(browser.lvwFTP))

                ' A multi-line reply is logged one line a row
                browser.TabControl1.SelectedIndex = 1
                ' The test expects 211- lines in the reply. Each line must be its own row, with no
                ' line feed left in it, as the FTP stub's OnLog splits them.
                browser.tbxFTPCommandInput2.Text = "STAT"
                browser.btnFTPCommandExecute2.PerformClick()
                Assert.Contains(Names(browser.lvwFTPServerMessages), Function(line) line.StartsWith("211-") AndAlso Not line.Contains(vbLf))
                ' The Exit button must lie inside its parent's client area after the form is
                ' scaled.
                Assert.True(browser.btnFTPLogExit.Parent.ClientRectangle.Contains(browser.btnFTPLogExit.Bounds))

                browser.btnFTPLogExit.PerformClick()
            End Using
            ' Closing the browser hands the start folder back to the main window, and it is saved
            ' as a startfolder| line.
            Assert.Equal("/" & site & "/movies", main.tbxStartFolder.Text)
            Assert.Contains("startfolder|/" & site & "/movies", File.ReadAllLines(Path.Combine(folder, "FileLists", "browse", "FTPSite.txt")))
        End Using
    End Sub

    <Fact>
    Public Sub FailedLoginSaysSo()
        NewWorkFolder()
        Using main As New FTPHoover.frmMain
            main.Show()
            SaveTrader(main, "badlogin", "wrong")
            Using browser As FTPHoover.frmFTP = LoginCheck(main)
                ' A wrong password leaves the server's 530 reply in the message log and nothing in
                ' the file list.
                Assert.Equal("Login failed", browser.sbFTP.Text)
                Assert.Contains(Names(browser.lvwFTPServerMessages), Function(line) line.StartsWith("530 "))
                Assert.Empty(browser.lvwFTP.Items)
            End Using
            main.tbxPassword.Text = "hoover"
            ' With the right password but port 1 the connection itself fails. The FTP stub's plain
            ' socket probe raises this as a socket error, which gets the address-and-port hint
            ' instead of the plain refused-login text.
            main.tbxPort.Text = "1"
            main.btnFTPSave.PerformClick()
            Using browser As FTPHoover.frmFTP = LoginCheck(main)
                Assert.Equal("Login failed. Check ip number and port", browser.sbFTP.Text)
            End Using
        End Using
    End Sub

End Class
