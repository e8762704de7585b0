''' <summary>
''' Drives the collection builder end to end. Each test opens Setup from a main window, picks a
''' table type and clicks Create Collection to get the builder, then selects folders in its tree
''' node by node. The first test fills a folder with wanted and unwanted files and checks the rows
''' written to the table over three runs, the last one cancelled. The second checks which pairs of
''' one-level and recursive folder picks the builder accepts, and which it refuses with a dialog.
''' </summary>
Public Class CollectionTests

    ''' <summary>
    ''' Opens the collection builder from Setup and Maintain for the given table type.
    ''' </summary>
    Private Function OpenBuilder(ByVal main As FTPHoover.frmMain, ByVal tableIndex As Integer) As FTPHoover.frmNewList
        ' The table index is set before Create Collection is clicked, so the builder works for
        ' that table type; index 0 goes with the mysqlmovietable option in these tests.
        Dim setup As FTPHoover.frmDB = OpenSetup(main)
        setup.cbTableSelection.SelectedIndex = tableIndex
        setup.btnCreateCollection.PerformClick()
        Dim builder As FTPHoover.frmNewList = OpenForm(Of FTPHoover.frmNewList)()
        ' Setup is disposed once the builder has been fetched, so the builder is driven on its own
        ' from here.
        setup.Dispose()
        Return builder
    End Function

    ''' <summary>
    ''' Selects a folder in the tree by expanding the nodes down to it, as a user would.
    ''' </summary>
    Private Sub SelectFolder(ByVal builder As FTPHoover.frmNewList, ByVal folder As String)
        ' Nodes(0) is the tree's top node, and "/" is one of its children. For "/" itself the
        ' split yields no parts, so the root stays selected. A path such as /tmp/w/movies walks
        ' tmp, w, movies, expanding each node before its children are searched. First throws when
        ' no child has the name, which fails the test at that point.
        Dim node As TreeNode = builder.trvDirectory.Nodes(0)
        node = node.Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = "/")
        builder.trvDirectory.SelectedNode = node
        For Each part As String In folder.Split(New Char() {"/"c}, StringSplitOptions.RemoveEmptyEntries)
            node.Expand()
            node = node.Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = part)
            builder.trvDirectory.SelectedNode = node
        Next
    End Sub

    <Fact>
    Public Sub UpdateDatabaseInsertsOneRowPerWantedFile()
        ' Only avi and mpg files are wanted, and the rows go to the table named collection.
        Dim folder As String = NewWorkFolder("getmovies|avi:mpg:", "mysqlmovietable|collection")
        NewTable("collection")
        Dim movies As String = Path.Combine(folder, "movies")
        Directory.CreateDirectory(Path.Combine(movies, "sub"))
        ' 300000 bytes of a repeating 0..250 pattern give one.avi real content; its stored fileMD5
        ' is compared at the end.
        File.WriteAllBytes(Path.Combine(movies, "one.avi"), Enumerable.Range(0, 300000).Select(Function(i) CByte(i Mod 251)).ToArray())
        ' The upper-case .MPG extension still counts as wanted.
        File.WriteAllBytes(Path.Combine(movies, "two.MPG"), New Byte(99) {})
        File.WriteAllBytes(Path.Combine(movies, "sub", "three.avi"), New Byte(9) {})
        File.WriteAllText(Path.Combine(movies, "notes.txt"), "x")
        File.WriteAllText(Path.Combine(movies, "sub", "cover.jpg"), "x")
        ' 2000 more wanted files: with one.avi, two.MPG and three.avi a run should store 2003
        ' rows, while notes.txt and cover.jpg add none.
        For i As Integer = 1 To 2000
            File.WriteAllText(Path.Combine(movies, "sub", "many" & i & ".avi"), "x")
        Next
        ' A folder that even root may not read is left out
        Diagnostics.Process.Start("ln", "-s /proc/1/map_files " & Path.Combine(movies, "sub", "locked")).WaitForExit()
        Dim rows As Func(Of Long) = Function() CLng(Sql("SELECT COUNT(*) FROM hoovertest.collection"))
        Using main As New FTPHoover.frmMain
            Using builder As FTPHoover.frmNewList = OpenBuilder(main, 0)
                SelectFolder(builder, movies)
                builder.btnSelectRecursive.PerformClick()
                ' The recursive pick of movies is a single list entry that covers sub as well.
                Assert.Equal(1, builder.lvwDirectories.Items.Count)
                builder.btnCreateList.PerformClick()
                WaitFor(Function() builder.sbNewList.Panels(0).Text = "Database update done. See statistics in log", 300)
                Assert.Equal(2003L, rows())

                ' A second run in the same window, and a third that Cancel ends early
                builder.btnCreateList.PerformClick()
                ' Rows are inserted again rather than matched to those already stored, so a second
                ' full run doubles the count to 4006.
                WaitFor(Function() rows() = 4006L AndAlso builder.sbNewList.Panels(0).Text = "Database update done. See statistics in log", 300)
                ' ClickWhen presses Cancel once the status ends with "Updating database", so the
                ' third run is stopped while it writes. The wait then needs that timer to have
                ' stopped and the run to report done.
                Dim canceller As Timer = ClickWhen(builder.btnCancel, Function() builder.sbNewList.Panels(0).Text.EndsWith("Updating database"))
                builder.btnCreateList.PerformClick()
                WaitFor(Function() Not canceller.Enabled AndAlso builder.sbNewList.Panels(0).Text = "Database update done. See statistics in log", 300)
                ' The cancelled run may write from none up to 2002 of its 2003 rows, so the total
                ' lies between 4006 and 6008. A run that wrote all 2003 would reach 6009 and fail.
                Assert.InRange(rows(), 4006L, 6008L)
            End Using
        End Using
        Assert.Equal(StoredMD5(Path.Combine(movies, "one.avi")), CStr(Sql("SELECT fileMD5 FROM hoovertest.collection WHERE filename = 'one.avi' LIMIT 1")))
        ' A file found in a subfolder is stored with that subfolder as its filepath, not with the
        ' folder picked in the list.
        Assert.Equal(Path.Combine(movies, "sub"), CStr(Sql("SELECT filepath FROM hoovertest.collection WHERE filename = 'three.avi' LIMIT 1")))
    End Sub

    <Fact>
    Public Sub SelectButtonsRefuseOverlappingFolders()
        ' Folder a holds b. The steps below pair a and b, and then the root and a, in both picking
        ' modes and in both orders.
        Dim folder As String = NewWorkFolder("getmovies|avi:", "mysqlmovietable|overlap")
        NewTable("overlap")
        Directory.CreateDirectory(Path.Combine(folder, "a", "b"))
        Dim seen As New List(Of String)
        ' Each dialog is answered OK and its text is added to seen, so refusals are checked by
        ' their message.
        Using answer As Timer = AnswerDialogs("OK", seen)
            Using main As New FTPHoover.frmMain
                Using builder As FTPHoover.frmNewList = OpenBuilder(main, 0)
                    ' The progress bar fills its spring panel
                    Assert.InRange(builder.sbNewList.progressBar.Width, builder.sbNewList.Panels(1).Width - 8, builder.sbNewList.Panels(1).Width)
                    SelectFolder(builder, Path.Combine(folder, "a"))
                    builder.btnSelectRecursive.PerformClick()
                    SelectFolder(builder, Path.Combine(folder, "a", "b"))
                    ' b lies inside the recursive a, so it is refused and the list stays at one
                    ' entry.
                    builder.btnSelectOne.PerformClick()
                    Assert.Equal("Overlapping directories selected", seen.Last())
                    builder.btnSelectRecursive.PerformClick()
                    ' A recursive pick of b is refused as well, which gives the second dialog.
                    Assert.Equal(2, seen.Count)
                    builder.lvwDirectories.Items(0).Selected = True
                    ' Once a is removed, b is accepted one-level. Adding a one-level beside it is
                    ' no overlap, which gives two entries.
                    builder.btnRemoveOne.PerformClick()
                    builder.btnSelectOne.PerformClick()
                    SelectFolder(builder, Path.Combine(folder, "a"))
                    builder.btnSelectOne.PerformClick()
                    Assert.Equal(2, builder.lvwDirectories.Items.Count)
                    ' Picking a again, now recursively, is refused as already in the list rather
                    ' than as an overlap.
                    builder.btnSelectRecursive.PerformClick()
                    Assert.Equal("Directory already selected", seen.Last())
                    builder.btnRemoveAll.PerformClick()
                    Assert.Equal(0, builder.lvwDirectories.Items.Count)

                    ' The root keeps its "/" in the list, and still overlaps the folders below it
                    SelectFolder(builder, "/")
                    builder.btnSelectRecursive.PerformClick()
                    SelectFolder(builder, Path.Combine(folder, "a"))
                    ' A one-level a below a recursive root is refused, so only "/" stays listed.
                    builder.btnSelectOne.PerformClick()
                    Assert.Equal(1, builder.lvwDirectories.Items.Count)
                    builder.btnRemoveAll.PerformClick()
                    SelectFolder(builder, "/")
                    builder.btnSelectOne.PerformClick()
                    SelectFolder(builder, Path.Combine(folder, "a"))
                    ' The reverse also overlaps: a recursive a below a one-level root is refused.
                    builder.btnSelectRecursive.PerformClick()
                    Assert.Equal(1, builder.lvwDirectories.Items.Count)
                    Assert.Equal("Overlapping directories selected", seen.Last())
                End Using
            End Using
        End Using
    End Sub

End Class
