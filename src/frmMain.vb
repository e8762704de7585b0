' Shared state and startup wiring for a Windows Forms tool that downloads pictures and movies from
' FTP sites and keeps collection data in MySQL. The constructor builds the controls, loads options
' and FTP site records, then derives the MySQL connection string from the loaded options. Because
' of that, GetOptions has to run before any htOptions lookup. Most fields are public and shared by
' the form's other routines: hashtables of options and sites, stream readers and writers for
' record files, database connection and command objects, progress counters, and download list
' counts. The login, download and picture buttons start disabled.
Imports System.IO
Imports System.ComponentModel
Imports System.Media
Imports Dart.PowerTCP.SecureFtp
Imports MySql.Data.MySqlClient
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices


Partial Public Class frmMain

    Inherits System.Windows.Forms.Form
    Public minimumFileSize As Int64 = 250000
    Public ProgramDefaultDirectory As String
    Public soundClip As String
    Public htOptions As New Hashtable
    Public htFTPSite As New Hashtable
    Public collectionFile As String
    Public avoidCollectionFile As String
    Public RadioButtonsActivated As Boolean
    Public MoreRecordsToRead As Boolean
    Public OptionsRecord As String
    ''' <summary>
    ''' Separates the fields of one options or FTP site record when it is split into fieldSplit.
    ''' </summary>
    Public FieldDelimiter As String = "|"
    ''' <summary>
    ''' A second delimiter, for fields that need to be split again inside a single delimited field.
    ''' </summary>
    Public SpecialFieldDelimiter As String = ":"
    Public fieldSplit() As String
    Public OptionsStreamReader As IO.StreamReader
    Public OptionsStreamWriter As IO.StreamWriter
    Public FTPSiteStreamReader As IO.StreamReader
    Public FTPSiteStreamWriter As IO.StreamWriter
    Public FTPSiteRecord As String
    Public listDirectory As String
    Public passiveConnection As String
    Public useSSL As String
    Public sbNewList As New ExtendedStatusBar
    Public avoidPictureDirectoryString As String
    Public avoidMovieDirectoryString As String
    Public UserOK As Boolean

    'Options variables
    Public newName As String
    Public newAddress As String
    Public newUsername As String
    Public newPassword As String
    Public newPassive As Boolean
    Public newPort As Integer
    Public htLoggedInUsers As New Hashtable

    'Variables to access Text Message string characters
    Public HorizontalTab = Chr(9) ' &H9
    Public LineFeed = Chr(10) '&HA
    Public CarriageReturn = Chr(13) '&HD
    Public noteString As String
    Public giveftpaccess As String
    Public messageToFTPUser As String

    'MySQL database variables
    Public myConnectionString As String
    Public mySQLCommandString As String
    Public myConnection As MySqlConnection
    Public myConnection2 As MySqlConnection
    Public myCommand As MySqlCommand
    Public myCommand2 As MySqlCommand
    Public connServer, connPort, connUserId, connPassword, connDatabase, collectionTableName As String
    Dim MD5hash() As Byte
    Dim MD5hashString As String
    ''' <summary>
    ''' One hashing provider is created per form and reused, with its results held in MD5hash and
    ''' MD5hashString.
    ''' </summary>
    Dim md5 As New MD5CryptoServiceProvider
    Dim bytearrayinput() As Byte
    Public StopDatabaseUpdate As Boolean
    Public collectionRowCount As Integer
    Public onePercentIncrement As Integer
    Public incrementCounter As Integer
    Public integerFormatString As String
    Public integerFormatString2 As String
    Public DBCommandSuccessful As Boolean
    Public UserHasAccountOnFTP As Boolean '*** NOT AN OPTIONS VARIABLE

    Public FTPRecord As String
    Public FTPStreamReader As IO.StreamReader
    Public FTPStreamWriter As IO.StreamWriter

    Public counter As Integer
    Public tempArray() As String
    Public excounter As Integer
    Public exArray() As String
    Public exString As String
    Public exceptionType As String

    Public CountButtonPressed As Boolean
    Public TableExists As Boolean
    Public stringToSearchFor As String

    'Variables to download pictures
    Public DownloadPicturesListStreamReader As IO.StreamReader
    Public DownloadMoviesListStreamReader As IO.StreamReader
    Public DownloadPicturesListRecord As String
    Public DownloadMoviesListRecord As String
    Public picturesToDownloadCount As Integer
    Public moviesToDownloadCount As Integer

    'DEXTERLIB MP3 PLAYBACK VARIABLES
    Const WM_APP = 0
    ''' <summary>
    ''' Evaluates to 1 here, because WM_APP is declared as 0.
    ''' </summary>
    Dim WM_GRAPHNOTIFY As Integer = WM_APP + 1
    ''' <summary>
    ''' A completion event code of 1, compared against playback notifications to detect the end of a
    ''' sound.
    ''' </summary>
    Const EC_COMPLETE = &H1
    Public SoundfileHasBeenPlayed As Boolean

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        InitializeComponent()
        ' Runs after InitializeComponent, so every control already exists when the form is scaled.
        ScaleForm(Me)

        ' Index 3 is the fourth tab page; it stays only when the DebugApplication setting is on.
        ' Removing it shifts any later tabs down one index.
        If Not My.Settings.DebugApplication Then
            TabControl1.Controls.Remove(TabControl1.TabPages(3))
        End If
        InitializeExtendedStatusBar()
        CountButtonPressed = False
        ' The working directory is recorded at startup, so later directory changes don't alter
        ' this base path.
        ProgramDefaultDirectory = Environment.CurrentDirectory
        ' Fills htOptions, which the next lines and the startup sound check read. Moving this call
        ' below them would leave the connection settings unset.
        GetOptions()
        GetFTPSitesToDropdownList()
        connServer = CStr(htOptions("mysqlserver"))
        connPort = CStr(htOptions("mysqlport"))
        connUserId = CStr(htOptions("mysqluser"))
        connPassword = CStr(htOptions("mysqlpassword"))
        connDatabase = CStr(htOptions("mysqldatabase"))
        collectionTableName = CStr(htOptions("mysqltable"))
        ' The options are joined straight into key=value pairs. For example, server db and port
        ' 3306 produce "Data Source=db;Port=3306;User Id=…;Password=…;Database=…".
        myConnectionString = "Data Source=" & connServer & ";Port=" & connPort & ";User Id=" & connUserId & ";Password=" & connPassword & ";Database=" & connDatabase
        ' The login fields start blank, so nothing from a site appears until one is picked from
        ' the dropdown filled just above.
        cboFTPName.Text = ""
        tbxFTPAddress.Text = ""
        tbxUsername.Text = ""
        tbxPassword.Text = ""
        tbxPort.Text = ""
        tbxStartFolder.Text = ""
        cbxFTPPassive.Checked = False
        ' These stay disabled at startup; nothing in this constructor enables them.
        btnLoginCheck.Enabled = False
        btnStartDownload.Enabled = False
        btnDownloadPictures.Enabled = False
        Dim formToolTip As New ToolTip
        ' Delays are in milliseconds: half a second before the tip appears, eight seconds on
        ' screen, and half a second between tips.
        formToolTip.InitialDelay = 500
        formToolTip.AutoPopDelay = 8000
        formToolTip.ReshowDelay = 500
        ' Shows the tips even when the form is not the active window.
        formToolTip.ShowAlways = True
        formToolTip.SetToolTip(btnLoginCheck, "Login to current FTP, set avoid directories and start directory if necessary")
        formToolTip.SetToolTip(tbxGetMovies, "Enter parts of file names for movies you want to get. Enter one string per line. Upper and lowercase characters are treated the same. ")
        formToolTip.SetToolTip(tbxGetPictures, "Enter parts of file names for pictures you want to get. Enter one string per line. Upper and lowercase characters are treated the same. ")
        formToolTip.SetToolTip(tbxAvoidPictures, "Enter parts of file names for pictures you want to avoid. Enter one string per line. Upper and lowercase characters are treated the same. ")
        formToolTip.SetToolTip(rbnBPFTP, "Select FTP server being used to serve files")
        formToolTip.SetToolTip(rbnGene6, "Select FTP server being used to serve files")
        formToolTip.SetToolTip(btnFTPdirectory, "Set to directory where BPFTP server keeps users.ini file or Gene6 FTP server keeps users .ini files. This makes it possible to kick users from FTP.")
        formToolTip.SetToolTip(cbxUseSSL, "Download files using Secure Sockets Layer encryption.")
        formToolTip.SetToolTip(tbxHotList, "File downloaded first. Either exact name or name in form pict-000-000.")
        miClearLog.Visible = False
        ' The sound option must be "on" and soundhello must exist and be non-empty. AndAlso stops
        ' at the first failing test, so a missing soundhello key is never read.
        If htOptions("sound") = "on" AndAlso htOptions.ContainsKey("soundhello") AndAlso htOptions("soundhello") <> "" Then
            soundClip = CStr(htOptions("soundhello"))
            ' Plays whatever path was just placed in the shared soundClip field.
            playSoundClip()
        End If
    End Sub

    ''' <summary>
    ''' The container of designer-created components is disposed only when called with disposing
    ''' True, before base disposal.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets the form's handlers attach to this FTP component's events through Handles
    ''' clauses.
    ''' </summary>
    Friend WithEvents Ftp1 As Dart.PowerTCP.SecureFtp.Ftp
    Friend WithEvents tbxPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents tbxFTPAddress As System.Windows.Forms.TextBox
    Friend WithEvents tbxUsername As System.Windows.Forms.TextBox
    Friend WithEvents gbxFTPLogin As System.Windows.Forms.GroupBox
    Friend WithEvents lbxLog As System.Windows.Forms.ListBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabFTPSite As System.Windows.Forms.TabPage
    Friend WithEvents TabFTPLog As System.Windows.Forms.TabPage
    Friend WithEvents TabOptions As System.Windows.Forms.TabPage
    Friend WithEvents gbxSound As System.Windows.Forms.GroupBox

#End Region

End Class
