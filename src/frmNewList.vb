Imports System
Imports System.IO
Imports System.IO.Path
Imports System.Security
Imports System.Security.Cryptography

Imports MySql.Data.MySqlClient

Imports MySql.Data.Types
Imports System.Threading
Imports System.Threading.Thread
Imports System.Diagnostics.Debug
Imports System.Runtime.InteropServices


''' <summary>
''' Form for choosing folders, finding files of the wanted types in them, hashing the start of each
''' file and inserting one row per file into collectionTablename.
''' </summary>
Public Class frmNewList
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ScaleForm(Me)

        'Add any initialization after the InitializeComponent() call
        Me.InitializeExtendedStatusBar()

        Dim toolTip1 As New System.Windows.Forms.ToolTip()

        ' The general rule of thumb is to set the AutoPopDelay 
        ' to ten times the InitialDelay

        toolTip1.InitialDelay = 500
        toolTip1.AutoPopDelay = 5000
        toolTip1.ReshowDelay = 500

        ' Force the ToolTip to be displayed whether or not the form is active.
        toolTip1.ShowAlways = True

        ' Set up the ToolTip text for the Buttons
        toolTip1.SetToolTip(btnSelectOne, "Select directory")
        toolTip1.SetToolTip(btnSelectRecursive, "Select directory and all below")
        toolTip1.SetToolTip(btnRemoveOne, "Remove selected directory")
        toolTip1.SetToolTip(btnRemoveAll, "Remove all directories")
        toolTip1.SetToolTip(btnCreateList, "Update database")


        ' ScrollList decides whether new log rows are scrolled into view. The box starts checked,
        ' so scrolling is on by default.
        cbxScrollog.Checked = True
        ScrollList = True

    End Sub

    '########---- Declarations for the form ----########
    Private Declare Function GetDriveType Lib "kernel32" Alias "GetDriveTypeA" (ByVal nDrive As String) As Int32

    'declare variable for length of MD5 calculation
    Dim lengthToCheck As Long = 250000
    Dim secondLengthToCheck As Long = 20000000


    'declare variables for textboxwriter
    Public nameOfOpenedFile As String

    'totalNumberOfFilesOnChecksum files - global variable for final output in textboxes
    Public totalNumberOfFiles As Integer

    'totalNumberOfDirectories within the selected dirs
    Public totalNumberOfDirectories As Integer

    'declarations for handling arrMD5
    Public arrMD5() As String

    'declarations for handling arrFile
    Public arrFile() As String

    'variable to hold checkbox events (requested state of checksums)
    Public ChecksumsRequested As Boolean

    'variable to hold checkbox events (requested state of duplicate check)
    Public DuplicateCheckRequested As Boolean


    Public arrTrueDuplicatesTotal() As String
    Public totalSizeOfFiles As Long
    Public totalNumberOfTrueDuplicates As Integer
    Public totalNumberOfDuplicatesWithDifferentLength As Integer

    'flag for continuing with processing after a stop
    Public ContinueProcessing As Boolean

    'flag for filetype to check
    Public fileType As String
    Public fileTypeCounter As Integer

    'declarations for file and directory handling
    Dim fullPathName As String
    Dim directoryName As String

    'global access to a status bar object
    Public sbNewList As New ExtendedStatusBar

    '########---- Declarations for streams ----########
    'declarations for streamwriter
    Dim fileSW As StreamWriter
    Dim directorySW As StreamWriter

    'declarations for streamread for files
    Dim myFileListStreamR As StreamReader
    Dim myDirListStreamR As StreamReader

    'declarations for streamwriter for SLXList file
    Dim mySLXListStream As StreamWriter

    '########---- Declarations for slxlist analysed files ----########

    'declarations for reading twice and for inserting data for the selcted directories in listview
    Dim totalNumberOfFilesMD5 As Integer

    'total size of all files in a dir
    Dim totalSizeOfFilesInThatDir As Long

    'total number of files in a dir
    Dim totalNumberOfFilesInThatDir As Integer

    'Declarations for the MD5 checksums
    Dim MD5hash() As Byte
    Dim MD5hashString As String
    Dim md5 As New MD5CryptoServiceProvider

    'Declaration for file information
    Dim currentFileInfo As FileInfo
    Dim bytearrayinput() As Byte
    'current filenameinfo
    Dim cString As String
    Dim changedString As String

    'declaration for directory info
    Dim directoryArray() As DirectoryInfo
    Dim currentDirectoryInfo As DirectoryInfo

    'declarations for ListViewwriter
    Dim lvwFileItem As ListViewItem
    Dim lvwDirItem As ListViewItem
    Dim lvwDuplicateItem As ListViewItem

    'more directory info
    Dim lsvItem As ListViewItem

    'declare field & line delimites for output to textboxes
    Dim fldDelim As String = "|"

    'switch for first storing of directory for processing
    Dim NotFirstTime As Boolean

    'variables for handling the basedirectory input
    Dim dType As Integer = 0
    Dim tDrive As String = Nothing

    Dim intervalCount As Integer = 0
    Dim intervalSize As Integer = 100
    Dim lastNode As New TreeNode

    Dim DuplicatesFound As Boolean
    '########---- Declarations for working with database ----########

    '********** Declare MySQL specific variables
    Dim strMD5hash As String
    Dim strFileSize As String
    Dim strDirPointer As String
    Dim strFileName As String
    Dim strUpdateDate As String
    Dim strRecNumber As String
    Dim strSaveMD5hash As String
    Dim arrTrueDuplicates() As String

    'variables for record from slxlist
    Dim nameSplit() As String = Nothing
    Dim inline As String
    Dim nameSplit2() As String
    Dim inline2 As String

    'variable for getting lenght of an array
    Dim at As Integer
    Dim arrIndex As Integer

    'variables for directory array manipulations
    Dim arrDirIndex As Integer

    'variables for file array manipulations
    Dim arrFileIndex As Integer

    ''' <summary>
    ''' Windows file and folder names cannot contain "|". Splitting a record therefore gives exactly
    ''' four fields, or five after checksums.
    ''' </summary>
    Dim fieldDelimiterString As String = "|"
    Dim fieldDelimiter() As Char = fieldDelimiterString.ToCharArray
    Dim ThisMoment As DateTime

    'debug stuff
    Dim debugTotalSizeOfAllMD5hashes As Long
    Dim debugTotalSizeOfAllSpecialMD5hashes As Long


    Dim arrTrueDuplicatesTotalIndex As Integer

    Dim groupCounter As Integer

    Public CorrectFileType As Boolean
    Public WantedFileType As String

    '*************************************************************************
    'declarations for MySQL variables

    Public htOptions As New Hashtable
    Public GetFiles() As String
    ''' <summary>
    ''' Option values such as getpictures are lists of name patterns separated by ":".
    ''' </summary>
    Public SpecialFieldDelimiter As String = ":"
    Public counter As Integer
    Public filenameToTest As String
    Public getString As String

    Public myConnection As MySqlConnection
    Public myCommand As MySqlCommand
    Public mySQLCommandString, myConnectionString, collectionTablename As String
    Public DBresult As Integer

    Public filename As String
    Public fileSize As Long
    Public filePath, fileTime, fileMD5 As String
    Public outputMessage As String
    Public myListViewItem As ListViewItem
    Public exceptionType As String

    Public ScrollList As Boolean
    ''' <summary>
    ''' Used by ExceptionToListView to split exception text into lines.
    ''' </summary>
    Public LineFeed = Chr(10)
    Public CarriageReturn = Chr(13)

    Public exArray() As String
    Public excounter As Integer
    Public exString As String


    Public OpenSuccessful As Boolean
    Public smallString As String
    Public startposition, endposition, stringLength As Integer
    Public insertCount As Integer
    Public failCount As Integer
    '*************************************************************************

#Region " Event handlers for form "

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        'signal to sub-routines that they shall stop processing
        ContinueProcessing = False

    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click

        Me.Close()

    End Sub

    Private Sub SelectDirectory_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' load directory drive list

        Try

            Dim drives As Object() = Environment.GetLogicalDrives()
            Dim nodeRoot As New TreeNode()
            ' With an empty root text, TreeView.FullPath of every node starts with "\". The
            ' TrimStart("\") calls when enumerating and selecting rely on this. Drives have their
            ' trailing "\" removed so that FullPath joins as "C:\Photos" and not "C:\\Photos".
            nodeRoot.Text = ""
            nodeRoot.ImageIndex = 4
            nodeRoot.SelectedImageIndex = 4
            trvDirectory.Nodes.Add(nodeRoot)

            ' load directory under "base dir"

            Dim i As Integer
            For i = 0 To drives.Length - 1
                Dim tempNode As New TreeNode()
                tempNode.ImageIndex = 3
                tempNode.SelectedImageIndex = 3
                tempNode.Text = Environment.GetLogicalDrives()(i)
                tempNode.Text = tempNode.Text.TrimEnd("\")

                ' GetDriveType codes: 0 unknown, 1 no root, 2 removable, 3 fixed, 4 remote, 5
                ' CD-ROM, 6 RAM disk. Each code picks an icon.
                dType = GetDriveType(Environment.GetLogicalDrives()(i))
                Select Case dType
                    Case 0, 1
                        'unKnown or NoRoot
                    Case 2
                        tempNode.ImageIndex = 5
                        tempNode.SelectedImageIndex = 5
                    Case 3
                        'fixed
                    Case 4
                        tempNode.ImageIndex = 7
                        tempNode.SelectedImageIndex = 8
                    Case 5
                        tempNode.ImageIndex = 6
                        tempNode.SelectedImageIndex = 6
                    Case 6
                        'Ramdisk
                        tempNode.Text = "Ramdisk" + " Drive"
                End Select

                ' The empty child is a placeholder so the node shows an expand sign. BeforeExpand
                ' swaps it for the real subfolders the first time the node is expanded.
                tempNode.Nodes.Add("")
                trvDirectory.Nodes(0).Nodes.Add(tempNode)

            Next i

            nodeRoot.Expand()

        Catch errRemove As Exception
            MsgBox("Cannot create initial node:")
            End
        End Try

    End Sub


    Private Sub trvDirectory_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles trvDirectory.BeforeExpand

        If e.Node.ImageIndex = 2 Then
            Exit Sub
        End If

        'expand this node with the contents of the selected drive or directory
        Try
            ' A node is enumerated only while its single child is the empty placeholder, so later
            ' expands keep the children already loaded.
            If e.Node.GetNodeCount(False) = 1 And e.Node.Nodes(0).Text = "" Then
                e.Node.Nodes(0).Remove()
                EnumerateChildren(e.Node)
            End If
        Catch ex As Exception
            Dim theCaption As String = "Access problem"
            Dim theMessage As String = "Can't open"
            MessageBox.Show(Me, theMessage, theCaption, MessageBoxButtons.OK, MessageBoxIcon.Stop)
        End Try

    End Sub


    Private Sub EnumerateChildren(ByVal oParent As TreeNode)

        Dim sTmp As String
        ' Example: root "" + drive "C:" + "Photos" gives "\C:\Photos"; adding "\" and trimming the
        ' start gives "C:\Photos\".
        Dim sPathCurrent As String = oParent.FullPath + "\"
        Dim dummyString As String = sPathCurrent
        ' The Linux root "/" joins its children as "/\tmp", which reads as "//tmp"; "/\" is made "/".
        sPathCurrent = dummyString.TrimStart("\").Replace("/\", "/")
        Dim d As IO.DirectoryInfo
        Dim di As New IO.DirectoryInfo(sPathCurrent) 'Current Directory
        Dim aryDir As String() 'Folders in current directory
        'added these two lines to get the number of directories
        'Note, Loop must start a 0
        Dim iCounter As Integer = 0
        Dim i As Integer = 0
        ' Access errors from GetDirectories are raised here, outside this Try, and reach the Catch
        ' in BeforeExpand.
        For Each d In di.GetDirectories   'Total number of folders
            iCounter += 1
        Next
        ' Folders are counted first so the array can be sized exactly. With no subfolders this
        ' gives an empty array and no child nodes.
        ReDim aryDir(iCounter - 1)
        For Each d In di.GetDirectories   'Assign all Directory in Array
            aryDir(i) = d.Name
            i += 1
        Next
        ' Sorted so the tree lists subfolders by name.
        Array.Sort(aryDir)

        Try 'Check for access
            For Each sTmp In aryDir     'Loop through all folders
                Dim oChildNode As New TreeNode
                oChildNode.Text = sTmp
                oChildNode.ImageIndex = 0
                oChildNode.SelectedImageIndex = 0
                oParent.Nodes.Add(oChildNode)  'Add node
                oChildNode.Nodes.Add("")
            Next
        Catch errAccess As Exception
            Dim theCaption As String = "Access problem"
            Dim theMessage As String = "Can't open"
            MessageBox.Show(Me, theMessage, theCaption, MessageBoxButtons.OK, MessageBoxIcon.Stop)

        End Try

    End Sub

    Private Sub trvDirectory_BeforeCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles trvDirectory.BeforeCollapse

    End Sub


    Public Sub trvDirectory_BeforeSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles trvDirectory.BeforeSelect

    End Sub


    Public Sub trvDirectory_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvDirectory.AfterSelect


        'expand this node with the contents of the selected drive or directory
        trvDirectory.SelectedNode.Expand()


    End Sub


    Private Sub btnSelectOne_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectOne.Click
        Dim lvwDirItem As Object


        'Don't add happening if nothingselected
        Dim evalString As String = Me.trvDirectory.SelectedNode.FullPath
        If evalString.Length = 0 Then
            Dim theCaption As String = "User action"
            Dim theMessage As String = "No directory selected"
            MessageBox.Show(Me, theMessage, theCaption, MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Exit Sub
        End If

        'don't add directory if already selected
        'this code was not complete - changed to really check the dirs in the listview
        Dim shouldBeFound As String
        Dim shouldBeChecked As String
        evalString = evalString.TrimStart("\").Replace("/\", "/")
        For Each lvwDirItem In Me.lvwDirectories.Items
            ' Items are stored padded with spaces, so each comparison trims the end to get the
            ' path back. A drive is stored as "C:\" but picked as "C:", so its "\" goes too.
            shouldBeFound = lvwDirItem.Text.trimend.TrimEnd("\")
            If shouldBeFound = evalString Then
                Dim theCaption As String = "User action"
                Dim theMessage As String = "Directory already selected"
                MessageBox.Show(Me, theMessage, theCaption, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Exit Sub
            End If
        Next

        Dim newstring As String = "/\"


        Dim myDelimiter() As Char = newstring.toCharArray
        Dim shouldBeSplitted() As String = Nothing

        ' Paths are split on both "/" and "\" into segments, so "C:\Photos\2" becomes
        ' {"C:","Photos","2"}. A trailing delimiter, as a root "C:\" or "/" has, is trimmed first.
        shouldBeSplitted = evalString.TrimEnd(myDelimiter).Split(myDelimiter)
        Dim isMember As Boolean
        Dim shouldBeSplitted2() As String
        Dim at As Integer
        For Each lvwDirItem In Me.lvwDirectories.Items
            isMember = True
            shouldBeChecked = lvwDirItem.Text.trimend
            shouldBeSplitted2 = shouldBeChecked.TrimEnd(myDelimiter).Split(myDelimiter)

            ' A single pick is refused only when it lies under an existing recursive pick: the new
            ' path has more segments and the existing item has image 1. A single pick above
            ' another entry, or under another single pick, is accepted.
            If (shouldBeSplitted.Length > shouldBeSplitted2.Length) And (lvwDirItem.imageindex = 1) Then

                'check it better with major and minor within recursive selected dirs
                For at = 0 To shouldBeSplitted2.Length - 1
                    If shouldBeSplitted(at) <> shouldBeSplitted2(at) Then
                        isMember = False
                        Exit For
                    End If
                Next
                If isMember = True Then

                    Dim theCaption As String = "User action"
                    Dim theMessage As String = "Overlapping directories selected"
                    MessageBox.Show(Me, theMessage, theCaption, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    Exit Sub

                End If
            End If
        Next

        ' A bare drive "C:" gets a "\" added, because "C:" alone means the current folder on that
        ' drive and not its root.
        If evalString.Length = 2 Then
            evalString = evalString & "\"
        End If
        Me.lvwDirectories.Items.Add(evalString & "                                         ", 0)

    End Sub


    Private Sub btnSelectRecursive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectRecursive.Click
        Dim newstring As String = "/\"
        Dim myDelimiter() As Char = newstring.toCharArray
        Dim lvwDirItem As ListViewItem

        'Don't add happening if nothingselected
        Dim evalString As String = Me.trvDirectory.SelectedNode.FullPath
        If evalString.Length = 0 Then
            Dim theCaption As String = "User action"
            Dim theMessage As String = "No directory selected"
            MessageBox.Show(Me, theMessage, theCaption, MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Exit Sub
        End If

        'don't add directory if already selected 
        'This does not work correcltly - changed to really 
        'check the listview and not the name of a node in the dirtree
        Dim shouldBeFound As String
        Dim shouldBeChecked As String
        evalString = evalString.TrimStart("\").Replace("/\", "/")

        For Each lvwDirItem In Me.lvwDirectories.Items
            shouldBeFound = lvwDirItem.Text.trimend.TrimEnd("\")
            If shouldBeFound = evalString Then
                Dim theCaption As String = "User action"
                Dim theMessage As String = "Directory already selected"
                MessageBox.Show(Me, theMessage, theCaption, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Exit Sub
            End If
        Next

        Dim shouldBeSplitted() As String = Nothing

        shouldBeSplitted = evalString.TrimEnd(myDelimiter).Split(myDelimiter)
        Dim isMember As Boolean
        Dim shouldBeSplitted2() As String
        Dim at As Integer
        Dim newLoopCount As Integer
        For Each lvwDirItem In Me.lvwDirectories.Items
            isMember = True
            shouldBeChecked = lvwDirItem.Text.trimend
            shouldBeSplitted2 = shouldBeChecked.TrimEnd(myDelimiter).Split(myDelimiter)
            ' For a recursive pick only the shorter segment count is compared. The new folder is
            ' refused when either path is a prefix of the other, whether the existing entry is
            ' single or recursive. "C:\Photos" against an existing "C:\Photos\Trip" shares two
            ' segments and is refused.
            If shouldBeSplitted.length < shouldBeSplitted2.length Then
                newLoopCount = shouldBeSplitted.length
            Else
                newLoopCount = shouldBeSplitted2.length
            End If

            For at = 0 To newLoopCount - 1
                If shouldBeSplitted(at) <> shouldBeSplitted2(at) Then
                    isMember = False
                    Exit For
                End If
            Next
            If isMember = True Then
                Dim theCaption As String = "User action"
                Dim theMessage As String = "Overlapping directories selected"
                MessageBox.Show(Me, theMessage, theCaption, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Exit Sub

            End If
        Next

        If evalString.Length = 2 Then
            evalString = evalString & "\"
        End If
        Me.lvwDirectories.Items.Add(evalString & "                                         ", 1)

    End Sub


    Private Sub btnRemoveOne_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveOne.Click

        'button event to remove the selected directory
        If lvwDirectories.Items.Count = 0 Then
            Dim theCaption As String = "User action"
            Dim theMessage As String = "No directory to remove"
            MessageBox.Show(Me, theMessage, theCaption, MessageBoxButtons.OK, MessageBoxIcon.Stop)
        Else
            Try
                ' SelectedIndices(0) throws when nothing is selected, and the Catch reports that.
                ' MultiSelect is off, so at most one item is removed.
                lvwDirectories.Items.RemoveAt(lvwDirectories.SelectedIndices(0))

            Catch
                Dim theCaption As String = "User action"
                Dim theMessage As String = "No directory selected"
                MessageBox.Show(Me, theMessage, theCaption, MessageBoxButtons.OK, MessageBoxIcon.Stop)
            End Try
        End If
    End Sub

    Private Sub btnRemoveAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveAll.Click

        'button event to remove all selected directories
        If lvwDirectories.Items.Count = 0 Then
            Dim theCaption As String = "User action"
            Dim theMessage As String = "No directories to remove"
            MessageBox.Show(Me, theMessage, theCaption, MessageBoxButtons.OK, MessageBoxIcon.Stop)
        Else
            lvwDirectories.Items.Clear()

        End If


    End Sub


    Private Sub btnCreateList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreateList.Click

        'start the processing
        ContinueProcessing = True

        ' The run is queued on the form's thread, as Mono's X11 driver hangs when another thread
        ' scrolls a list view. Each stage pumps the message queue between files, so Cancel, which
        ' clears ContinueProcessing, and Scroll log act during the run.
        BeginInvoke(New MethodInvoker(AddressOf createWCFMoviesList))

    End Sub

    ''' <summary>
    ''' The stages run in a fixed order: database check, count, checksums, insert. Each stage uses
    ''' arrFile as the one before left it, and a cancel stops the later stages through the flag
    ''' checks.
    ''' </summary>
    Private Sub createWCFMoviesList()
        If Me.lvwDirectories.Items.count = 0 Then
            Dim theCaption As String = "User action"
            Dim theMessage As String = "Select some directory to list"
            MessageBox.Show(Me, theMessage, theCaption, MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Exit Sub
        End If

        myListViewItem = Me.lvwUpdateLog.Items.Add("Making sure database is available")
        myListViewItem.EnsureVisible()
        myListViewItem.ForeColor = Color.Blue
        ' This first open only proves the database is reachable before the long scan.
        ' UpdateDatabase opens the connection again, and the open closes any earlier connection
        ' first.
        Me.OpenConnectionToDatabase()
        If Not OpenSuccessful Then
            sbNewList.Panels(0).Text = "Cant open database"
            Exit Sub
        End If

        'make some variable initializations

        CountFiles()
        If ContinueProcessing Then
            CalculateChecksums()
        End If

        If ContinueProcessing Then
            UpdateDatabase()
        End If
        ' A run cancelled before UpdateDatabase still closes the connection of the first check.
        CloseConnection()

    End Sub

    '#################################################################################################################
    '# This sub counts all files and directories found in all the selected directories                               #
    '# It also find the filesizes through a recursive routine recurseCountFiles                                      #
    '################################################################################################################# 
    Private Sub CountFiles()


        sbNewList.showPanels = True

        'initialize variable used and reinitialize for possible loops
        totalNumberOfFiles = 0
        arrDirIndex = 0
        arrFileIndex = 0
        ReDim arrFile(-1)

        '7777777777777777777777777777777777777777777777777777777777777777777777777777777777777777777777777777777777777777777777
        'start to collect wanted varibles
        '7777777777777777777777777777777777777777777777777777777777777777777777777777777777777777777777777777777777777777777777
        If WantedFileType = "PICTURE" Then
            If htOptions.ContainsKey("getpictures") = True Then
                GetFiles = htOptions("getpictures").Split(SpecialFieldDelimiter)
            End If

        Else
            If htOptions.ContainsKey("getmovies") = True Then
                GetFiles = htOptions("getmovies").Split(SpecialFieldDelimiter)
            End If

        End If

        '7777777777777777777777777777777777777777777777777777777777777777777777777777777777777777777777777777777777777777777777
        'end to collect wanted varibles
        '7777777777777777777777777777777777777777777777777777777777777777777777777777777777777777777777777777777777777777777777
        'this is the main routine
        '7777777777777777777777777777777777777777777777777777777777777777777777777777777777777777777777777777777777777777777777

        For Each lsvItem In lvwDirectories.Items
            'catching exits
            If ContinueProcessing = False Then
                Exit For
            End If

            'perform work at list level
            ' The list text is padded with spaces, which Linux keeps in a path; they are trimmed here.
            Dim lvwDirInfo As New DirectoryInfo(lsvItem.Text.TrimEnd())
            Dim FilesInArray As FileInfo()
            Dim lvwFileInfo As FileInfo

            Dim fs As FileStream

            Dim fileOK As Boolean

            'work with files
            'catching exits
            FilesInArray = lvwDirInfo.GetFiles()
            'Loop through files
            For Each lvwFileInfo In FilesInArray
                If ContinueProcessing = False Then
                    Exit For
                End If
                Application.DoEvents()

                ' The array grows in blocks when the index reaches its length. For example, at
                ' index 0 with an empty array, ReDim to 1000 gives 1001 slots.
                If arrFile.Length < (arrFileIndex + 1) Then
                    ReDim Preserve arrFile(arrFileIndex + 1000)
                End If

                'first check if file is accessible
                fileOK = True

                ' Each file is opened and closed only to test that it can be read. Unreadable
                ' files are left out of the count and are never hashed or inserted.
                Try
                    'simple opening of file just for checking
                    fs = New FileStream(lvwFileInfo.FullName, FileMode.Open, FileAccess.Read)
                    fs.Close()
                Catch exFileOpen As Exception
                    fileOK = False
                End Try

                'this is where the test of filetype is performed
                filenameToTest = lvwFileInfo.Name
                CheckFileType()

                If fileOK = True And CorrectFileType = True Then

                    'count the files in the directory
                    totalNumberOfFiles = totalNumberOfFiles + 1

                    ' Record layout is name|size|ticks|folder, with LastWriteTime as local ticks.
                    ' CalculateChecksums appends a fifth field and UpdateDatabase reads all five
                    ' by position, so the order must stay the same in all three places.
                    arrFile(arrFileIndex) = lvwFileInfo.Name & fldDelim & lvwFileInfo.Length.ToString & fldDelim & _
                    lvwFileInfo.LastWriteTime.Ticks.ToString & fldDelim & lvwDirInfo.FullName
                    arrFileIndex += 1
                End If

            Next 'work with files


            sbNewList.Panels(0).Text = "Counting files - " & totalNumberOfFiles.ToString


            'then recursive call

            'work with directories
            If lsvItem.ImageIndex = 1 Then
                Dim lvwDirectoryArray() As DirectoryInfo
                Dim lvwDirectoryInfo As DirectoryInfo
                lvwDirectoryArray = lvwDirInfo.GetDirectories()
                For Each lvwDirectoryInfo In lvwDirectoryArray
                    'Recurse
                    RecurseCountFiles(lvwDirectoryInfo, 1)
                Next
            End If


        Next 'lvwDirectories.Items

        'reinitialize array at the end to precise end
        ReDim Preserve arrFile(totalNumberOfFiles - 1)

    End Sub


    '#################################################################################################
    '# This sub does the same as CountFiles, but this time recursive                                 #
    '#################################################################################################

    Private Function RecurseCountFiles(ByVal dirInfo As DirectoryInfo, ByVal dirLevel As Integer)

        Dim myDir As DirectoryInfo
        Dim subDirs() As DirectoryInfo

        'variables for file handling:
        Dim FilesInArray As FileInfo()
        Try
            FilesInArray = dirInfo.GetFiles()
        Catch exDirOpen As Exception
            ' A folder that can't be read, such as a protected system folder, is left out.
            Exit Function
        End Try
        Dim lvwFileInfo As FileInfo
        Dim fs As FileStream
        Dim fileOK As Boolean

        'Call Files to count and get the filesizes

        'count files the ordinary way
        'catching exits
        For Each lvwFileInfo In FilesInArray
            If ContinueProcessing = False Then
                Exit For
            End If
            Application.DoEvents()

            If arrFile.Length < (arrFileIndex + 1) Then
                ReDim Preserve arrFile(arrFileIndex + 1000)
            End If

            'first check if file is accessible
            fileOK = True
            Try
                'simple opening of file just for checking
                fs = New FileStream(lvwFileInfo.FullName, FileMode.Open, FileAccess.Read)
                fs.Close()
            Catch exFileOpen As Exception
                fileOK = False
            End Try

            'this is where the test of filetype is performed
            filenameToTest = lvwFileInfo.Name
            CheckFileType()

            If fileOK = True And CorrectFileType = True Then

                'count the files in the directory
                totalNumberOfFiles = totalNumberOfFiles + 1

                arrFile(arrFileIndex) = lvwFileInfo.Name & fldDelim & lvwFileInfo.Length.ToString & fldDelim & _
                lvwFileInfo.LastWriteTime.Ticks.ToString & fldDelim & dirInfo.FullName
                arrFileIndex += 1
            End If

        Next


        sbNewList.Panels(0).Text = "Counting files - " & totalNumberOfFiles.ToString

        'recursing directories
        'At every new directory call this sub
        subDirs = dirInfo.GetDirectories()

        For Each myDir In subDirs

            RecurseCountFiles(myDir, dirLevel + 1)

        Next

    End Function


    ''' <summary>
    ''' Matching is case-insensitive and looks anywhere in the name, not just at the end. A pattern
    ''' ".jpg" matches "a.jpg" and also "a.jpg.txt". Empty patterns, for example from "::" or a
    ''' trailing ":", are skipped, because IndexOf("") is 0 and would match every name.
    ''' </summary>
    Private Sub CheckFileType()

        filenameToTest = filenameToTest.ToLower
        CorrectFileType = False

        'running through the wanted filetypes
        counter = 0
        While counter < GetFiles.Length
            getString = GetFiles(counter).ToLower

            'check for length of getstring
            If getString.Length > 0 Then
                If filenameToTest.IndexOf(getString) >= 0 Then
                    CorrectFileType = True
                    Exit While
                End If
            End If
            counter += 1
        End While


    End Sub


    Private Sub CalculateChecksums()

        'initialize stuff
        arrFileIndex = 0
        sbNewList.progressBar.Value = 0
        sbNewList.progressBar.Minimum = 0
        sbNewList.progressBar.Maximum = totalNumberOfFiles
        sbNewList.progressBar.BarColor1 = Color.ForestGreen

        sbNewList.Panels(0).Text = totalNumberOfFiles.ToString & " files. Calculating checksums."

        'just continues until all files are done and it is not asked to stop
        Do While arrFileIndex < arrFile.Length

            If ContinueProcessing = False Then
                Exit Do
            End If

            sbNewList.progressBar.PerformStep()
            sbNewList.progressBar.Update()
            Application.DoEvents()

            'discover the names
            nameSplit = arrFile(arrFileIndex).Split(fieldDelimiter)
            Dim temptest As String = nameSplit(3) & "\" & nameSplit(0)

            Dim fileLoad As FileStream = Nothing
            Try
                fileLoad = New FileStream(temptest, FileMode.Open, FileAccess.Read)
                'find checksums for the files
                'split the hash making - the first block is calculated for all files
                If fileLoad.Length > lengthToCheck Then
                    ReDim bytearrayinput(lengthToCheck)
                    debugTotalSizeOfAllMD5hashes = debugTotalSizeOfAllMD5hashes + lengthToCheck
                Else
                    ReDim bytearrayinput(fileLoad.Length - 1)
                    debugTotalSizeOfAllMD5hashes = debugTotalSizeOfAllMD5hashes + fileLoad.Length - 1
                End If


                'read all the bytes needed - in the smallest of cases this is the whole file
                fileLoad.Read(bytearrayinput, 0, bytearrayinput.Length)

                'close the stream(s)
                fileLoad.Close()

                MD5hash = md5.ComputeHash(bytearrayinput)
                ' MD5 gives 16 bytes, so the Base64 text is always 24 characters ending in "==".
                MD5hashString = Convert.ToBase64String(MD5hash)

                'get rid of MS odd problem with MD5 and the character w
                MD5hashString = MD5hashString.Replace("w"c, "V"c)
                MD5hashString = MD5hashString.Replace("W"c, "V"c)
            Catch exHash As Exception
                ' A file gone or locked since it was counted keeps its row, without a checksum.
                If fileLoad IsNot Nothing Then fileLoad.Close()
                MD5hashString = ""
            End Try

            'save checksum to global array 
            arrFile(arrFileIndex) = arrFile(arrFileIndex) & fldDelim & MD5hashString


            arrFileIndex += 1
        Loop

    End Sub


    ''' <summary>
    ''' Every run inserts one new row per file. Rows from earlier runs are neither updated nor
    ''' removed here.
    ''' </summary>
    Private Sub UpdateDatabase()

        insertCount = 0
        failCount = 0

        'initialize stuff
        arrFileIndex = 0
        sbNewList.progressBar.Value = 0
        sbNewList.progressBar.Minimum = 0
        sbNewList.progressBar.Maximum = totalNumberOfFiles
        sbNewList.progressBar.BarColor1 = Color.Red

        sbNewList.Panels(0).Text = totalNumberOfFiles.ToString & " files. Updating database"

        Me.OpenConnectionToDatabase()
        If Not OpenSuccessful Then
            Exit Sub
        End If


        'just continues until all files are done and it is not asked to stop

        Do While arrFileIndex < arrFile.Length
            If ContinueProcessing = False Then
                Exit Do
            End If

            sbNewList.progressBar.PerformStep()
            sbNewList.progressBar.Update()
            Application.DoEvents()

            'discover the names and insert the values into the database
            nameSplit = arrFile(arrFileIndex).Split(fieldDelimiter)

            filename = nameSplit(0)
            fileSize = CLng(nameSplit(1))
            fileTime = nameSplit(2)
            filePath = nameSplit(3)
            fileMD5 = nameSplit(4)

            ' A table name cannot be bound as a parameter, so collectionTablename is joined into
            ' the text. The values go through parameters marked with "?", the marker this
            ' connector uses.
            mySQLCommandString = "INSERT INTO " & collectionTablename & " SET filename = ?filename" _
                & ", filesize = ?filesize, filepath = ?filepath" _
                & ", filetime = ?filetime, fileMD5 = ?fileMD5;"

            Try
                'the update command
                myCommand = New MySqlCommand(mySQLCommandString)
                myCommand.Connection = Me.myConnection
                myCommand.Parameters.Add(New MySqlParameter("?filename", filename))
                ' Besides updating the checksum, CalculateChecksums moves the progress bar once
                ' per file, with Maximum set to the file count.
                myCommand.Parameters.Add(New MySqlParameter("?filesize", fileSize.ToString))
                myCommand.Parameters.Add(New MySqlParameter("?filepath", filePath))
                myCommand.Parameters.Add(New MySqlParameter("?filetime", fileTime))
                myCommand.Parameters.Add(New MySqlParameter("?fileMD5", fileMD5))

                DBresult = myCommand.ExecuteNonQuery()

                ' ExecuteNonQuery returns the number of rows affected, and less than 1 is counted
                ' as a failure. Rows that throw are logged but counted in neither insertCount nor
                ' failCount, so the two totals can add up to less than the file count.
                If DBresult < 1 Then
                    outputMessage = "Insert into database of " & filename & " failed"
                    myListViewItem = Me.lvwUpdateLog.Items.Add(outputMessage)
                    myListViewItem.ForeColor = Color.Red
                    failCount += 1
                    If ScrollList Then
                        myListViewItem.EnsureVisible()
                    End If
                Else
                    insertCount += 1
                End If


            Catch ExSql As MySql.Data.MySqlClient.MySqlException
                exceptionType = "MySqlException"
                Me.ExceptionToListView(exceptionType, ExSql)

                outputMessage = "CommandString :" & mySQLCommandString
                myListViewItem = Me.lvwUpdateLog.Items.Add(outputMessage)
                myListViewItem.ForeColor = Color.Red
                If ScrollList Then
                    myListViewItem.EnsureVisible()
                End If

            Catch exSocket As System.Net.Sockets.SocketException
                exceptionType = "System.Net.Sockets.SocketException"
                Me.ExceptionToListView(exceptionType, exSocket)

                outputMessage = "CommandString :" & mySQLCommandString
                myListViewItem = Me.lvwUpdateLog.Items.Add(outputMessage)
                myListViewItem.ForeColor = Color.Red
                If ScrollList Then
                    myListViewItem.EnsureVisible()
                End If

            Catch EX As Exception
                exceptionType = "Exception"
                Me.ExceptionToListView(exceptionType, EX)

                outputMessage = "CommandString :" & mySQLCommandString
                myListViewItem = Me.lvwUpdateLog.Items.Add(outputMessage)
                myListViewItem.ForeColor = Color.Red
                If ScrollList Then
                    myListViewItem.EnsureVisible()
                End If

            End Try

            ' The index moves on after a failed or throwing insert too, so one bad row does not
            ' stop the rest.
            arrFileIndex += 1

        Loop


        'close the database
        CloseConnection()
        sbNewList.Panels(0).Text = "Database update done. See statistics in log"


        myListViewItem = Me.lvwUpdateLog.Items.Add("Filenames inserted in database :" & insertCount.ToString)
        myListViewItem.ForeColor = Color.Black
        If ScrollList Then
            myListViewItem.EnsureVisible()
        End If

        myListViewItem = Me.lvwUpdateLog.Items.Add("Filenames failed to insert in database :" & failCount.ToString)
        myListViewItem.ForeColor = Color.Black
        If ScrollList Then
            myListViewItem.EnsureVisible()
        End If


    End Sub

    Public Sub ExceptionToListView(ByVal exceptionType As String, ByVal ex As Exception)

        ' The exception text is split on line feeds and carriage returns are blanked. Each line
        ' becomes one log row, and output stops at the first line shorter than 2 characters.
        exArray = ex.ToString.Split(LineFeed)
        excounter = 0
        While excounter < exArray.Length
            exString = exArray(excounter)
            exString = exString.Replace(CarriageReturn, " ")
            exString = exString.Replace(LineFeed, " ")

            If exString.Length < 2 Then
                Exit While
            End If

            myListViewItem = Me.lvwUpdateLog.Items.Add(exString)
            myListViewItem.ForeColor = Color.Red
            If ScrollList Then
                myListViewItem.EnsureVisible()
            End If

            excounter += 1
        End While

    End Sub

    Private Sub OpenConnectionToDatabase()

        OpenSuccessful = False

        ' Any earlier connection is closed first, so the two opens in one run never leave two
        ' connections. If closing throws, the sub returns with OpenSuccessful False.
        If Not (myConnection Is Nothing) Then
            Try
                myConnection.Close()
                myConnection.Dispose()
            Catch EX As Exception
                exceptionType = "Exception"
                Me.ExceptionToListView(exceptionType, EX)

                Exit Sub
            End Try
        End If

        myListViewItem = Me.lvwUpdateLog.Items.Add("Opening connection to database")
        myListViewItem.EnsureVisible()
        myListViewItem.ForeColor = Color.Blue
        Try
            myConnection = New MySqlConnection(myConnectionString)
            myConnection.Open()

            myListViewItem = Me.lvwUpdateLog.Items.Add("Connection opened to database")
            myListViewItem.EnsureVisible()
            myListViewItem.ForeColor = Color.Green

        Catch exSql As MySql.Data.MySqlClient.MySqlException
            exceptionType = "MySqlException"
            Me.ExceptionToListView(exceptionType, exSql)

        Catch extSocket As System.Net.Sockets.SocketException

            exceptionType = "System.Net.Sockets.SocketException"
            Me.ExceptionToListView(exceptionType, extSocket)

        Catch ex As Exception

            exceptionType = "Exception"
            Me.ExceptionToListView(exceptionType, ex)

        End Try

        ' Success is judged by the connection State, not by whether an exception was caught.
        If Not (myConnection Is Nothing) Then
            If myConnection.State = ConnectionState.Open Then
                OpenSuccessful = True
            End If
        End If

    End Sub

    Private Sub CloseConnection()

        Try


            If Not (myConnection Is Nothing) Then

                myListViewItem = Me.lvwUpdateLog.Items.Add("Close connection")
                myListViewItem.ForeColor = Color.Blue
                If ScrollList Then
                    myListViewItem.EnsureVisible()
                End If

                myConnection.Close()
                myConnection.Dispose()
                ' Clearing the field makes the next OpenConnectionToDatabase skip the close step.
                myConnection = Nothing

                myListViewItem = Me.lvwUpdateLog.Items.Add("Connection closed")
                myListViewItem.ForeColor = Color.Green
                If ScrollList Then
                    myListViewItem.EnsureVisible()
                End If

            End If


        Catch exSql As MySql.Data.MySqlClient.MySqlException
            exceptionType = "MySqlException"
            Me.ExceptionToListView(exceptionType, exSql)

        Catch extSocket As System.Net.Sockets.SocketException

            exceptionType = "System.Net.Sockets.SocketException"
            Me.ExceptionToListView(exceptionType, extSocket)

        Catch ex As Exception

            exceptionType = "Exception"
            Me.ExceptionToListView(exceptionType, ex)

        End Try

    End Sub

#End Region


#Region " Own routines added to form "

    Private Sub InitializeExtendedStatusBar()



        ' Create the Panels, set the text and add to the StatusBar's
        ' StatusBarPanelCollection.

        Dim flex As Object = New System.Windows.Forms.StatusBarPanel
        Dim spring As Object = New System.Windows.Forms.StatusBarPanel

        'panels with text for use
        ' Set the Text and Width properties of the Panels.
        flex.Width = 470
        ' Panel 0 has a fixed width for the status text written to Panels(0), and panel 1 takes
        ' the remaining space.
        spring.AutoSize = StatusBarPanelAutoSize.Spring

        'add all "normal" panels to the status bar
        With Me.sbNewList
            .Panels.Add(flex)
            .Panels.Add(spring)

            .showPanels = True

            'then activate progressbar and place it and give it initial and start state
            .setProgressBar = 1

            'setting minimum and value = 0 here - never change
            .progressBar.Minimum = 0
            .progressBar.Value = 0

            'workaround to solve bug in .net framwork
            .progressBar.TabStop = False
            .progressBar.BorderStyle = BorderStyle.None
        End With

        Me.Controls.Add(Me.sbNewList)

    End Sub


    Private Sub cbxScrollog_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxScrollog.CheckedChanged
        If cbxScrollog.Checked = True Then
            ScrollList = True
        Else
            ScrollList = False
        End If

    End Sub

#End Region

End Class
