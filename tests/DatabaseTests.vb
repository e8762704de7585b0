''' <summary>
''' Walks the Setup window through a database's whole life on a live MySQL server. A newly named
''' database is created after a Yes answer. A movie table and a picture table are made, their names
''' are stored in main.htOptions, and the tables and databases are listed into the log. The movie
''' table is then counted, queried, copied from and pruned, cleared and dropped, and the database is
''' dropped at the end.
''' </summary>
Public Class DatabaseTests

    ''' <summary>
    ''' Text is trimmed so that names logged with surrounding spaces still match.
    ''' </summary>
    Private Function LogLines(ByVal list As ListView) As List(Of String)
        Dim result As New List(Of String)
        For Each item As ListViewItem In list.Items
            result.Add(item.Text.Trim())
        Next
        Return result
    End Function

    <Fact>
    Public Sub SetupCreatesDatabaseAndTablesAndMaintainsThem()
        ' Six hex digits of a fresh GUID give a database that does not exist yet, so Check asks to
        ' create it and the Yes answer lets it go ahead.
        Dim database As String = "hoovernew" & Guid.NewGuid().ToString("N").Substring(0, 6)
        NewWorkFolder()
        Dim seen As New List(Of String)
        Using answer As Timer = AnswerDialogs("Yes", seen)
            Using main As New FTPHoover.frmMain
                Using setup As FTPHoover.frmDB = OpenSetup(main)
                    setup.tbxMySQLDatabase.Text = database
                    setup.btnCheckIfDBIsOnline.PerformClick()
                    Assert.Equal("Database " & database & " created", setup.sbDB.Panels(0).Text)
                    Assert.True(seen.Contains("Database " & database & " doesnt exist. Do you want to create it?"))

                    setup.cbTableSelection.SelectedIndex = 0
                    setup.tbxTable.Text = "movies"
                    setup.btnCreateTable.PerformClick()
                    Assert.Equal("Creation of table movies successful", setup.sbDB.Panels(0).Text)
                    ' Creating a table also stores its name in main.htOptions under the key for
                    ' the selected type: index 0 for movies, index 1 for pictures.
                    Assert.Equal("movies", main.htOptions("mysqlmovietable"))
                    setup.cbTableSelection.SelectedIndex = 1
                    setup.tbxTable.Text = "pictures"
                    setup.btnCreateTable.PerformClick()
                    Assert.Equal("pictures", main.htOptions("mysqlpicturetable"))

                    setup.btnShowAllTables.PerformClick()
                    Assert.Equal("Tables listed in log", setup.sbDB.Panels(0).Text)
                    Assert.True(LogLines(setup.lvwDBLog).Contains("movies"))
                    setup.btnShowAllDatabases.PerformClick()
                    Assert.True(LogLines(setup.lvwDBLog).Contains(database))

                    ' a.avi and b.avi share their third and fourth values, '/c' and '1'; dup.avi
                    ' has both empty.
                    Sql("INSERT INTO " & database & ".movies VALUES ('a.avi', 10, '/c', '1', 'x'), ('b.avi', 20, '/c', '1', 'y'), ('dup.avi', 30, '', '', 'z')")
                    setup.cbTableSelection.SelectedIndex = 0
                    setup.btnCountRecords.PerformClick()
                    ' Count, Copy Special and Erase Special are waited for, while the clear and
                    ' delete steps below are asserted right after their clicks.
                    WaitFor(Function() setup.sbDB.Panels(0).Text = "Table movies contains 3 records")

                    setup.TabControl1.SelectedTab = setup.tabDBLog
                    setup.cbDBCommand.Text = "SELECT filename FROM movies WHERE filesize = 20"
                    ' The typed command names movies without the database, so it runs in the
                    ' database chosen above.
                    setup.btnExecuteCommand.PerformClick()
                    Assert.True(LogLines(setup.lvwDBLog).Contains("b.avi"))

                    setup.TabControl1.SelectedTab = setup.tabDB
                    ' The copy target gets the same columns as movies.
                    Sql("CREATE TABLE " & database & ".duplicates LIKE " & database & ".movies")
                    setup.tbxToTable.Text = "duplicates"
                    setup.btnCopySpecial.PerformClick()
                    WaitFor(Function() setup.sbDB.Panels(0).Text = "1 records copied from movies to duplicates")

                    setup.btnEraseSpecial.PerformClick()
                    WaitFor(Function() setup.sbDB.Panels(0).Text = "2 records deleted")
                    ' Erase Special removes two of the three rows, and only dup.avi is left.
                    Assert.Equal("dup.avi", CStr(Sql("SELECT filename FROM " & database & ".movies")))

                    setup.btnClearTable.PerformClick()
                    Assert.Equal("All records deleted from table movies", setup.sbDB.Panels(0).Text)
                    Assert.Equal(0L, CLng(Sql("SELECT COUNT(*) FROM " & database & ".movies")))

                    setup.btnDeleteTable.PerformClick()
                    Assert.Equal("Table movies deleted", setup.sbDB.Panels(0).Text)
                    ' The table must also be gone from information_schema, not just report
                    ' success.
                    Assert.Equal(0L, CLng(Sql("SELECT COUNT(*) FROM information_schema.tables WHERE table_schema = '" & database & "' AND table_name = 'movies'")))
                End Using
            End Using
        End Using
        ' Dropped only after every form is closed.
        Sql("DROP DATABASE " & database)
    End Sub

End Class
