Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.tbxFTPAddress = New System.Windows.Forms.TextBox
        Me.tbxUsername = New System.Windows.Forms.TextBox
        Me.tbxPassword = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.gbxFTPLogin = New System.Windows.Forms.GroupBox
        Me.cbxUseSSL = New System.Windows.Forms.CheckBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.cboFTPAddress = New System.Windows.Forms.ComboBox
        Me.GroupBox11 = New System.Windows.Forms.GroupBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.tbxAvoidMovieFolders = New System.Windows.Forms.TextBox
        Me.tbxAvoidPictureFolders = New System.Windows.Forms.TextBox
        Me.Label31 = New System.Windows.Forms.Label
        Me.tbxPort = New System.Windows.Forms.TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.tbxStartFolder = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.tbxNote = New System.Windows.Forms.TextBox
        Me.cbxFTPPassive = New System.Windows.Forms.CheckBox
        Me.cboFTPName = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.btnFTPSave = New System.Windows.Forms.Button
        Me.btnFTPDelete = New System.Windows.Forms.Button
        Me.btnDownloadPictures = New System.Windows.Forms.Button
        Me.btnExit = New System.Windows.Forms.Button
        Me.btnStartDownload = New System.Windows.Forms.Button
        Me.btnLoginCheck = New System.Windows.Forms.Button
        Me.lbxLog = New System.Windows.Forms.ListBox
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.miClearLog = New System.Windows.Forms.MenuItem
        Me.TabFTPSite = New System.Windows.Forms.TabPage
        Me.TabOptions = New System.Windows.Forms.TabPage
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.tbxBiggerThan = New System.Windows.Forms.TextBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.tbxPictureMaxSize = New System.Windows.Forms.TextBox
        Me.GroupBox13 = New System.Windows.Forms.GroupBox
        Me.btnDBSetup = New System.Windows.Forms.Button
        Me.btnExitPgmFromGlobalOptionsTab = New System.Windows.Forms.Button
        Me.GroupBox9 = New System.Windows.Forms.GroupBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.tbxGetMovies = New System.Windows.Forms.TextBox
        Me.GroupBox8 = New System.Windows.Forms.GroupBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.tbxHotList = New System.Windows.Forms.TextBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.tbxAvoidPictures = New System.Windows.Forms.TextBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.tbxGetPictures = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.tbxDownloadDirectory = New System.Windows.Forms.TextBox
        Me.btnDownloadDirectory = New System.Windows.Forms.Button
        Me.btnSaveOptions = New System.Windows.Forms.Button
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.nudRetryInterval = New System.Windows.Forms.NumericUpDown
        Me.nudRetries = New System.Windows.Forms.NumericUpDown
        Me.GroupBox10 = New System.Windows.Forms.GroupBox
        Me.gbxServer = New System.Windows.Forms.GroupBox
        Me.rbnGene6 = New System.Windows.Forms.RadioButton
        Me.rbnBPFTP = New System.Windows.Forms.RadioButton
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.tbxBPFTPdirectory = New System.Windows.Forms.TextBox
        Me.btnFTPdirectory = New System.Windows.Forms.Button
        Me.cbxFTPBan = New System.Windows.Forms.CheckBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.cbxFTPDone = New System.Windows.Forms.CheckBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.TabSound = New System.Windows.Forms.TabPage
        Me.btnExitProgramFromSoundTab = New System.Windows.Forms.Button
        Me.btnPlayGoodBye = New System.Windows.Forms.Button
        Me.btnPlayHello = New System.Windows.Forms.Button
        Me.btnPlayMovieDownloaded = New System.Windows.Forms.Button
        Me.btnPlayError = New System.Windows.Forms.Button
        Me.btnPlayActionCompleted = New System.Windows.Forms.Button
        Me.btnPlayChecksumDownload = New System.Windows.Forms.Button
        Me.btnSoundPlayPictureDownloaded = New System.Windows.Forms.Button
        Me.Label15 = New System.Windows.Forms.Label
        Me.tbxHello = New System.Windows.Forms.TextBox
        Me.btnHello = New System.Windows.Forms.Button
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.tbxGoodbye = New System.Windows.Forms.TextBox
        Me.tbxMovieDownloaded = New System.Windows.Forms.TextBox
        Me.tbxError = New System.Windows.Forms.TextBox
        Me.tbxActionCompleted = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.tbxChecksumDownloaded = New System.Windows.Forms.TextBox
        Me.btnGoodbye = New System.Windows.Forms.Button
        Me.btnMovieDownloaded = New System.Windows.Forms.Button
        Me.btnError = New System.Windows.Forms.Button
        Me.btnActionCompleted = New System.Windows.Forms.Button
        Me.btnChecksumDownloaded = New System.Windows.Forms.Button
        Me.Label9 = New System.Windows.Forms.Label
        Me.tbxPictureDownloaded = New System.Windows.Forms.TextBox
        Me.btnSoundPictureDownload = New System.Windows.Forms.Button
        Me.gbxSound = New System.Windows.Forms.GroupBox
        Me.rbnSoundOff = New System.Windows.Forms.RadioButton
        Me.rbnSoundOn = New System.Windows.Forms.RadioButton
        Me.TabFTPLog = New System.Windows.Forms.TabPage
        Me.btnExitProgramFromLogTab = New System.Windows.Forms.Button
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.gbxFTPLogin.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabFTPSite.SuspendLayout()
        Me.TabOptions.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        CType(Me.nudRetryInterval, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudRetries, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox10.SuspendLayout()
        Me.gbxServer.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabSound.SuspendLayout()
        Me.gbxSound.SuspendLayout()
        Me.TabFTPLog.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbxFTPAddress
        '
        Me.tbxFTPAddress.Location = New System.Drawing.Point(96, 64)
        Me.tbxFTPAddress.Name = "tbxFTPAddress"
        Me.tbxFTPAddress.Size = New System.Drawing.Size(104, 20)
        Me.tbxFTPAddress.TabIndex = 10
        '
        'tbxUsername
        '
        Me.tbxUsername.Location = New System.Drawing.Point(96, 96)
        Me.tbxUsername.Name = "tbxUsername"
        Me.tbxUsername.Size = New System.Drawing.Size(100, 20)
        Me.tbxUsername.TabIndex = 30
        '
        'tbxPassword
        '
        Me.tbxPassword.Location = New System.Drawing.Point(96, 128)
        Me.tbxPassword.Name = "tbxPassword"
        Me.tbxPassword.Size = New System.Drawing.Size(100, 20)
        Me.tbxPassword.TabIndex = 40
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(24, 72)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 24)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Address"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(24, 104)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 23)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Username:"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(24, 136)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 23)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Password"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(240, 72)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(32, 16)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Port"
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem2})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem4})
        Me.MenuItem1.Text = "Program"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 0
        Me.MenuItem4.Text = "Exit"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 1
        Me.MenuItem2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem3})
        Me.MenuItem2.Text = "Help"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 0
        Me.MenuItem3.Text = "About"
        '
        'gbxFTPLogin
        '
        Me.gbxFTPLogin.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbxFTPLogin.Controls.Add(Me.cbxUseSSL)
        Me.gbxFTPLogin.Controls.Add(Me.Label18)
        Me.gbxFTPLogin.Controls.Add(Me.GroupBox3)
        Me.gbxFTPLogin.Controls.Add(Me.GroupBox11)
        Me.gbxFTPLogin.Controls.Add(Me.Label31)
        Me.gbxFTPLogin.Controls.Add(Me.tbxPort)
        Me.gbxFTPLogin.Controls.Add(Me.Label17)
        Me.gbxFTPLogin.Controls.Add(Me.tbxStartFolder)
        Me.gbxFTPLogin.Controls.Add(Me.Label16)
        Me.gbxFTPLogin.Controls.Add(Me.tbxNote)
        Me.gbxFTPLogin.Controls.Add(Me.cbxFTPPassive)
        Me.gbxFTPLogin.Controls.Add(Me.cboFTPName)
        Me.gbxFTPLogin.Controls.Add(Me.Label6)
        Me.gbxFTPLogin.Controls.Add(Me.Label1)
        Me.gbxFTPLogin.Controls.Add(Me.Label2)
        Me.gbxFTPLogin.Controls.Add(Me.Label3)
        Me.gbxFTPLogin.Controls.Add(Me.Label4)
        Me.gbxFTPLogin.Controls.Add(Me.tbxPassword)
        Me.gbxFTPLogin.Controls.Add(Me.tbxUsername)
        Me.gbxFTPLogin.Controls.Add(Me.tbxFTPAddress)
        Me.gbxFTPLogin.Controls.Add(Me.btnFTPSave)
        Me.gbxFTPLogin.Controls.Add(Me.btnFTPDelete)
        Me.gbxFTPLogin.Location = New System.Drawing.Point(8, 8)
        Me.gbxFTPLogin.Name = "gbxFTPLogin"
        Me.gbxFTPLogin.Size = New System.Drawing.Size(712, 424)
        Me.gbxFTPLogin.TabIndex = 11
        Me.gbxFTPLogin.TabStop = False
        Me.gbxFTPLogin.Text = "FTP trader info"
        '
        'cbxUseSSL
        '
        Me.cbxUseSSL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbxUseSSL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cbxUseSSL.Location = New System.Drawing.Point(451, 98)
        Me.cbxUseSSL.Name = "cbxUseSSL"
        Me.cbxUseSSL.Size = New System.Drawing.Size(29, 24)
        Me.cbxUseSSL.TabIndex = 94
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(392, 104)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(64, 23)
        Me.Label18.TabIndex = 93
        Me.Label18.Text = "Use SSL"
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.cboFTPAddress)
        Me.GroupBox3.Location = New System.Drawing.Point(360, 367)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(248, 41)
        Me.GroupBox3.TabIndex = 92
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "IP lookup"
        '
        'cboFTPAddress
        '
        Me.cboFTPAddress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboFTPAddress.FormattingEnabled = True
        Me.cboFTPAddress.Location = New System.Drawing.Point(6, 14)
        Me.cboFTPAddress.Name = "cboFTPAddress"
        Me.cboFTPAddress.Size = New System.Drawing.Size(236, 21)
        Me.cboFTPAddress.Sorted = True
        Me.cboFTPAddress.TabIndex = 13
        '
        'GroupBox11
        '
        Me.GroupBox11.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox11.Controls.Add(Me.Label8)
        Me.GroupBox11.Controls.Add(Me.Label23)
        Me.GroupBox11.Controls.Add(Me.tbxAvoidMovieFolders)
        Me.GroupBox11.Controls.Add(Me.tbxAvoidPictureFolders)
        Me.GroupBox11.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox11.Location = New System.Drawing.Point(360, 168)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(248, 192)
        Me.GroupBox11.TabIndex = 91
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "Avoid these folders during"
        '
        'Label8
        '
        Me.Label8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label8.Location = New System.Drawing.Point(128, 16)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(100, 16)
        Me.Label8.TabIndex = 83
        Me.Label8.Text = "picture download"
        '
        'Label23
        '
        Me.Label23.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label23.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label23.Location = New System.Drawing.Point(8, 16)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(88, 16)
        Me.Label23.TabIndex = 15
        Me.Label23.Text = "movie download"
        '
        'tbxAvoidMovieFolders
        '
        Me.tbxAvoidMovieFolders.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.tbxAvoidMovieFolders.Location = New System.Drawing.Point(8, 32)
        Me.tbxAvoidMovieFolders.Multiline = True
        Me.tbxAvoidMovieFolders.Name = "tbxAvoidMovieFolders"
        Me.tbxAvoidMovieFolders.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbxAvoidMovieFolders.Size = New System.Drawing.Size(112, 152)
        Me.tbxAvoidMovieFolders.TabIndex = 82
        '
        'tbxAvoidPictureFolders
        '
        Me.tbxAvoidPictureFolders.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.tbxAvoidPictureFolders.Location = New System.Drawing.Point(128, 32)
        Me.tbxAvoidPictureFolders.Multiline = True
        Me.tbxAvoidPictureFolders.Name = "tbxAvoidPictureFolders"
        Me.tbxAvoidPictureFolders.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbxAvoidPictureFolders.Size = New System.Drawing.Size(112, 152)
        Me.tbxAvoidPictureFolders.TabIndex = 6
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(240, 104)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(80, 23)
        Me.Label31.TabIndex = 56
        Me.Label31.Text = "Passive mode"
        '
        'tbxPort
        '
        Me.tbxPort.Location = New System.Drawing.Point(328, 64)
        Me.tbxPort.Name = "tbxPort"
        Me.tbxPort.Size = New System.Drawing.Size(48, 20)
        Me.tbxPort.TabIndex = 25
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(240, 136)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(64, 23)
        Me.Label17.TabIndex = 29
        Me.Label17.Text = "Start folder"
        '
        'tbxStartFolder
        '
        Me.tbxStartFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbxStartFolder.Location = New System.Drawing.Point(328, 128)
        Me.tbxStartFolder.Name = "tbxStartFolder"
        Me.tbxStartFolder.Size = New System.Drawing.Size(192, 20)
        Me.tbxStartFolder.TabIndex = 60
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(24, 184)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(104, 16)
        Me.Label16.TabIndex = 27
        Me.Label16.Text = "Notes about FTP"
        '
        'tbxNote
        '
        Me.tbxNote.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbxNote.Location = New System.Drawing.Point(16, 200)
        Me.tbxNote.Multiline = True
        Me.tbxNote.Name = "tbxNote"
        Me.tbxNote.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbxNote.Size = New System.Drawing.Size(320, 160)
        Me.tbxNote.TabIndex = 80
        '
        'cbxFTPPassive
        '
        Me.cbxFTPPassive.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbxFTPPassive.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cbxFTPPassive.Location = New System.Drawing.Point(326, 98)
        Me.cbxFTPPassive.Name = "cbxFTPPassive"
        Me.cbxFTPPassive.Size = New System.Drawing.Size(72, 24)
        Me.cbxFTPPassive.TabIndex = 51
        '
        'cboFTPName
        '
        Me.cboFTPName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboFTPName.Location = New System.Drawing.Point(96, 32)
        Me.cboFTPName.Name = "cboFTPName"
        Me.cboFTPName.Size = New System.Drawing.Size(136, 21)
        Me.cboFTPName.Sorted = True
        Me.cboFTPName.TabIndex = 5
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(24, 40)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(56, 23)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Name"
        '
        'btnFTPSave
        '
        Me.btnFTPSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnFTPSave.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnFTPSave.Location = New System.Drawing.Point(24, 376)
        Me.btnFTPSave.Name = "btnFTPSave"
        Me.btnFTPSave.Size = New System.Drawing.Size(88, 32)
        Me.btnFTPSave.TabIndex = 85
        Me.btnFTPSave.Text = "Save trader"
        '
        'btnFTPDelete
        '
        Me.btnFTPDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnFTPDelete.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnFTPDelete.Location = New System.Drawing.Point(136, 376)
        Me.btnFTPDelete.Name = "btnFTPDelete"
        Me.btnFTPDelete.Size = New System.Drawing.Size(88, 32)
        Me.btnFTPDelete.TabIndex = 90
        Me.btnFTPDelete.Text = "Delete trader"
        '
        'btnDownloadPictures
        '
        Me.btnDownloadPictures.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDownloadPictures.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnDownloadPictures.Location = New System.Drawing.Point(256, 448)
        Me.btnDownloadPictures.Name = "btnDownloadPictures"
        Me.btnDownloadPictures.Size = New System.Drawing.Size(88, 32)
        Me.btnDownloadPictures.TabIndex = 120
        Me.btnDownloadPictures.Text = "Download pictures"
        '
        'btnExit
        '
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnExit.Location = New System.Drawing.Point(632, 448)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(88, 32)
        Me.btnExit.TabIndex = 130
        Me.btnExit.Text = "Exit program"
        '
        'btnStartDownload
        '
        Me.btnStartDownload.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnStartDownload.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnStartDownload.Location = New System.Drawing.Point(144, 448)
        Me.btnStartDownload.Name = "btnStartDownload"
        Me.btnStartDownload.Size = New System.Drawing.Size(88, 32)
        Me.btnStartDownload.TabIndex = 110
        Me.btnStartDownload.Text = "Download movies"
        '
        'btnLoginCheck
        '
        Me.btnLoginCheck.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnLoginCheck.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnLoginCheck.Location = New System.Drawing.Point(32, 448)
        Me.btnLoginCheck.Name = "btnLoginCheck"
        Me.btnLoginCheck.Size = New System.Drawing.Size(88, 32)
        Me.btnLoginCheck.TabIndex = 100
        Me.btnLoginCheck.Text = "Login check"
        '
        'lbxLog
        '
        Me.lbxLog.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbxLog.HorizontalScrollbar = True
        Me.lbxLog.Location = New System.Drawing.Point(8, 8)
        Me.lbxLog.Name = "lbxLog"
        Me.lbxLog.Size = New System.Drawing.Size(725, 420)
        Me.lbxLog.TabIndex = 12
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.ContextMenu = Me.ContextMenu1
        Me.TabControl1.Controls.Add(Me.TabFTPSite)
        Me.TabControl1.Controls.Add(Me.TabOptions)
        Me.TabControl1.Controls.Add(Me.TabSound)
        Me.TabControl1.Controls.Add(Me.TabFTPLog)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(744, 520)
        Me.TabControl1.TabIndex = 24
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miClearLog})
        '
        'miClearLog
        '
        Me.miClearLog.Index = 0
        Me.miClearLog.Text = "Clear log"
        '
        'TabFTPSite
        '
        Me.TabFTPSite.BackColor = System.Drawing.SystemColors.Control
        Me.TabFTPSite.Controls.Add(Me.gbxFTPLogin)
        Me.TabFTPSite.Controls.Add(Me.btnStartDownload)
        Me.TabFTPSite.Controls.Add(Me.btnDownloadPictures)
        Me.TabFTPSite.Controls.Add(Me.btnExit)
        Me.TabFTPSite.Controls.Add(Me.btnLoginCheck)
        Me.TabFTPSite.Location = New System.Drawing.Point(4, 22)
        Me.TabFTPSite.Name = "TabFTPSite"
        Me.TabFTPSite.Size = New System.Drawing.Size(736, 494)
        Me.TabFTPSite.TabIndex = 0
        Me.TabFTPSite.Text = "FTP sites"
        '
        'TabOptions
        '
        Me.TabOptions.BackColor = System.Drawing.SystemColors.Control
        Me.TabOptions.Controls.Add(Me.GroupBox5)
        Me.TabOptions.Controls.Add(Me.GroupBox13)
        Me.TabOptions.Controls.Add(Me.btnExitPgmFromGlobalOptionsTab)
        Me.TabOptions.Controls.Add(Me.GroupBox9)
        Me.TabOptions.Controls.Add(Me.GroupBox8)
        Me.TabOptions.Controls.Add(Me.GroupBox1)
        Me.TabOptions.Controls.Add(Me.btnSaveOptions)
        Me.TabOptions.Controls.Add(Me.GroupBox6)
        Me.TabOptions.Controls.Add(Me.GroupBox10)
        Me.TabOptions.Location = New System.Drawing.Point(4, 22)
        Me.TabOptions.Name = "TabOptions"
        Me.TabOptions.Size = New System.Drawing.Size(736, 494)
        Me.TabOptions.TabIndex = 3
        Me.TabOptions.Text = "Global options"
        '
        'GroupBox5
        '
        Me.GroupBox5.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox5.Controls.Add(Me.GroupBox7)
        Me.GroupBox5.Controls.Add(Me.GroupBox4)
        Me.GroupBox5.Location = New System.Drawing.Point(593, 80)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(135, 177)
        Me.GroupBox5.TabIndex = 32
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Max/Min filesizes"
        '
        'GroupBox7
        '
        Me.GroupBox7.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox7.Controls.Add(Me.tbxBiggerThan)
        Me.GroupBox7.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox7.Location = New System.Drawing.Point(6, 89)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(112, 48)
        Me.GroupBox7.TabIndex = 23
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Min movie size"
        '
        'tbxBiggerThan
        '
        Me.tbxBiggerThan.Location = New System.Drawing.Point(16, 16)
        Me.tbxBiggerThan.Name = "tbxBiggerThan"
        Me.tbxBiggerThan.Size = New System.Drawing.Size(80, 20)
        Me.tbxBiggerThan.TabIndex = 0
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.tbxPictureMaxSize)
        Me.GroupBox4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox4.Location = New System.Drawing.Point(6, 25)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(112, 48)
        Me.GroupBox4.TabIndex = 28
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Max picture size"
        '
        'tbxPictureMaxSize
        '
        Me.tbxPictureMaxSize.Location = New System.Drawing.Point(16, 16)
        Me.tbxPictureMaxSize.Name = "tbxPictureMaxSize"
        Me.tbxPictureMaxSize.Size = New System.Drawing.Size(80, 20)
        Me.tbxPictureMaxSize.TabIndex = 0
        '
        'GroupBox13
        '
        Me.GroupBox13.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox13.Controls.Add(Me.btnDBSetup)
        Me.GroupBox13.Location = New System.Drawing.Point(406, 10)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(181, 64)
        Me.GroupBox13.TabIndex = 31
        Me.GroupBox13.TabStop = False
        Me.GroupBox13.Text = "Database"
        '
        'btnDBSetup
        '
        Me.btnDBSetup.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnDBSetup.Location = New System.Drawing.Point(16, 16)
        Me.btnDBSetup.Name = "btnDBSetup"
        Me.btnDBSetup.Size = New System.Drawing.Size(88, 32)
        Me.btnDBSetup.TabIndex = 30
        Me.btnDBSetup.Text = "Setup and Maintain"
        '
        'btnExitPgmFromGlobalOptionsTab
        '
        Me.btnExitPgmFromGlobalOptionsTab.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExitPgmFromGlobalOptionsTab.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnExitPgmFromGlobalOptionsTab.Location = New System.Drawing.Point(632, 449)
        Me.btnExitPgmFromGlobalOptionsTab.Name = "btnExitPgmFromGlobalOptionsTab"
        Me.btnExitPgmFromGlobalOptionsTab.Size = New System.Drawing.Size(96, 32)
        Me.btnExitPgmFromGlobalOptionsTab.TabIndex = 25
        Me.btnExitPgmFromGlobalOptionsTab.Text = "Exit program"
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.Label7)
        Me.GroupBox9.Controls.Add(Me.tbxGetMovies)
        Me.GroupBox9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox9.Location = New System.Drawing.Point(406, 80)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(181, 177)
        Me.GroupBox9.TabIndex = 24
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Movies download"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(16, 24)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(136, 32)
        Me.Label7.TabIndex = 25
        Me.Label7.Text = "Files with these characters are  movies"
        '
        'tbxGetMovies
        '
        Me.tbxGetMovies.Location = New System.Drawing.Point(16, 56)
        Me.tbxGetMovies.Multiline = True
        Me.tbxGetMovies.Name = "tbxGetMovies"
        Me.tbxGetMovies.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbxGetMovies.Size = New System.Drawing.Size(104, 96)
        Me.tbxGetMovies.TabIndex = 24
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.Label19)
        Me.GroupBox8.Controls.Add(Me.tbxHotList)
        Me.GroupBox8.Controls.Add(Me.Label27)
        Me.GroupBox8.Controls.Add(Me.tbxAvoidPictures)
        Me.GroupBox8.Controls.Add(Me.Label24)
        Me.GroupBox8.Controls.Add(Me.tbxGetPictures)
        Me.GroupBox8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox8.Location = New System.Drawing.Point(8, 80)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(392, 177)
        Me.GroupBox8.TabIndex = 23
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Pictures download"
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(269, 25)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(107, 32)
        Me.Label19.TabIndex = 29
        Me.Label19.Text = "These files will be downloaded first"
        '
        'tbxHotList
        '
        Me.tbxHotList.Location = New System.Drawing.Point(272, 60)
        Me.tbxHotList.Multiline = True
        Me.tbxHotList.Name = "tbxHotList"
        Me.tbxHotList.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbxHotList.Size = New System.Drawing.Size(104, 96)
        Me.tbxHotList.TabIndex = 28
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(144, 24)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(120, 32)
        Me.Label27.TabIndex = 27
        Me.Label27.Text = "Avoid files that contain these characters"
        '
        'tbxAvoidPictures
        '
        Me.tbxAvoidPictures.Location = New System.Drawing.Point(144, 56)
        Me.tbxAvoidPictures.Multiline = True
        Me.tbxAvoidPictures.Name = "tbxAvoidPictures"
        Me.tbxAvoidPictures.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbxAvoidPictures.Size = New System.Drawing.Size(104, 100)
        Me.tbxAvoidPictures.TabIndex = 26
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(16, 24)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(120, 32)
        Me.Label24.TabIndex = 25
        Me.Label24.Text = "Files with these characters are pictures"
        '
        'tbxGetPictures
        '
        Me.tbxGetPictures.Location = New System.Drawing.Point(16, 56)
        Me.tbxGetPictures.Multiline = True
        Me.tbxGetPictures.Name = "tbxGetPictures"
        Me.tbxGetPictures.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbxGetPictures.Size = New System.Drawing.Size(104, 100)
        Me.tbxGetPictures.TabIndex = 24
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.tbxDownloadDirectory)
        Me.GroupBox1.Controls.Add(Me.btnDownloadDirectory)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(392, 64)
        Me.GroupBox1.TabIndex = 18
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Download directory"
        '
        'tbxDownloadDirectory
        '
        Me.tbxDownloadDirectory.BackColor = System.Drawing.SystemColors.Window
        Me.tbxDownloadDirectory.Location = New System.Drawing.Point(64, 24)
        Me.tbxDownloadDirectory.Name = "tbxDownloadDirectory"
        Me.tbxDownloadDirectory.ReadOnly = True
        Me.tbxDownloadDirectory.Size = New System.Drawing.Size(312, 20)
        Me.tbxDownloadDirectory.TabIndex = 4
        '
        'btnDownloadDirectory
        '
        Me.btnDownloadDirectory.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnDownloadDirectory.Location = New System.Drawing.Point(16, 24)
        Me.btnDownloadDirectory.Name = "btnDownloadDirectory"
        Me.btnDownloadDirectory.Size = New System.Drawing.Size(40, 23)
        Me.btnDownloadDirectory.TabIndex = 3
        Me.btnDownloadDirectory.Text = "Set"
        '
        'btnSaveOptions
        '
        Me.btnSaveOptions.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSaveOptions.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSaveOptions.Location = New System.Drawing.Point(8, 449)
        Me.btnSaveOptions.Name = "btnSaveOptions"
        Me.btnSaveOptions.Size = New System.Drawing.Size(96, 32)
        Me.btnSaveOptions.TabIndex = 16
        Me.btnSaveOptions.Text = "Save options"
        '
        'GroupBox6
        '
        Me.GroupBox6.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox6.Controls.Add(Me.Label5)
        Me.GroupBox6.Controls.Add(Me.Label22)
        Me.GroupBox6.Controls.Add(Me.nudRetryInterval)
        Me.GroupBox6.Controls.Add(Me.nudRetries)
        Me.GroupBox6.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox6.Location = New System.Drawing.Point(8, 273)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(146, 161)
        Me.GroupBox6.TabIndex = 28
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Download failure"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(16, 40)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(40, 23)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Retries"
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(16, 72)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(48, 32)
        Me.Label22.TabIndex = 26
        Me.Label22.Text = "Retry interval"
        '
        'nudRetryInterval
        '
        Me.nudRetryInterval.Location = New System.Drawing.Point(64, 72)
        Me.nudRetryInterval.Name = "nudRetryInterval"
        Me.nudRetryInterval.Size = New System.Drawing.Size(56, 20)
        Me.nudRetryInterval.TabIndex = 31
        '
        'nudRetries
        '
        Me.nudRetries.Location = New System.Drawing.Point(64, 32)
        Me.nudRetries.Name = "nudRetries"
        Me.nudRetries.Size = New System.Drawing.Size(56, 20)
        Me.nudRetries.TabIndex = 30
        '
        'GroupBox10
        '
        Me.GroupBox10.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox10.Controls.Add(Me.gbxServer)
        Me.GroupBox10.Controls.Add(Me.GroupBox2)
        Me.GroupBox10.Controls.Add(Me.cbxFTPBan)
        Me.GroupBox10.Controls.Add(Me.Label29)
        Me.GroupBox10.Controls.Add(Me.cbxFTPDone)
        Me.GroupBox10.Controls.Add(Me.Label30)
        Me.GroupBox10.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox10.Location = New System.Drawing.Point(170, 273)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(417, 161)
        Me.GroupBox10.TabIndex = 29
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "FTP Server"
        '
        'gbxServer
        '
        Me.gbxServer.BackColor = System.Drawing.SystemColors.Control
        Me.gbxServer.Controls.Add(Me.rbnGene6)
        Me.gbxServer.Controls.Add(Me.rbnBPFTP)
        Me.gbxServer.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gbxServer.Location = New System.Drawing.Point(6, 15)
        Me.gbxServer.Name = "gbxServer"
        Me.gbxServer.Size = New System.Drawing.Size(387, 48)
        Me.gbxServer.TabIndex = 35
        Me.gbxServer.TabStop = False
        Me.gbxServer.Text = "Server type"
        '
        'rbnGene6
        '
        Me.rbnGene6.Location = New System.Drawing.Point(150, 16)
        Me.rbnGene6.Name = "rbnGene6"
        Me.rbnGene6.Size = New System.Drawing.Size(131, 24)
        Me.rbnGene6.TabIndex = 1
        Me.rbnGene6.Text = "Gene6 FTP Server"
        '
        'rbnBPFTP
        '
        Me.rbnBPFTP.Location = New System.Drawing.Point(24, 16)
        Me.rbnBPFTP.Name = "rbnBPFTP"
        Me.rbnBPFTP.Size = New System.Drawing.Size(120, 24)
        Me.rbnBPFTP.TabIndex = 0
        Me.rbnBPFTP.Text = "BPFTP Server"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.tbxBPFTPdirectory)
        Me.GroupBox2.Controls.Add(Me.btnFTPdirectory)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox2.Location = New System.Drawing.Point(6, 69)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(387, 48)
        Me.GroupBox2.TabIndex = 34
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "FTP directory"
        '
        'tbxBPFTPdirectory
        '
        Me.tbxBPFTPdirectory.BackColor = System.Drawing.SystemColors.Window
        Me.tbxBPFTPdirectory.Location = New System.Drawing.Point(56, 16)
        Me.tbxBPFTPdirectory.Name = "tbxBPFTPdirectory"
        Me.tbxBPFTPdirectory.ReadOnly = True
        Me.tbxBPFTPdirectory.Size = New System.Drawing.Size(299, 20)
        Me.tbxBPFTPdirectory.TabIndex = 4
        '
        'btnFTPdirectory
        '
        Me.btnFTPdirectory.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnFTPdirectory.Location = New System.Drawing.Point(8, 16)
        Me.btnFTPdirectory.Name = "btnFTPdirectory"
        Me.btnFTPdirectory.Size = New System.Drawing.Size(40, 23)
        Me.btnFTPdirectory.TabIndex = 3
        Me.btnFTPdirectory.Text = "Set"
        '
        'cbxFTPBan
        '
        Me.cbxFTPBan.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cbxFTPBan.Location = New System.Drawing.Point(26, 128)
        Me.cbxFTPBan.Name = "cbxFTPBan"
        Me.cbxFTPBan.Size = New System.Drawing.Size(16, 24)
        Me.cbxFTPBan.TabIndex = 26
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(48, 125)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(112, 32)
        Me.Label29.TabIndex = 26
        Me.Label29.Text = "Disable user account on download failure"
        '
        'cbxFTPDone
        '
        Me.cbxFTPDone.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cbxFTPDone.Location = New System.Drawing.Point(190, 128)
        Me.cbxFTPDone.Name = "cbxFTPDone"
        Me.cbxFTPDone.Size = New System.Drawing.Size(16, 24)
        Me.cbxFTPDone.TabIndex = 26
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(212, 125)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(112, 32)
        Me.Label30.TabIndex = 32
        Me.Label30.Text = "Disable user account when done"
        '
        'TabSound
        '
        Me.TabSound.BackColor = System.Drawing.SystemColors.Control
        Me.TabSound.Controls.Add(Me.btnExitProgramFromSoundTab)
        Me.TabSound.Controls.Add(Me.btnPlayGoodBye)
        Me.TabSound.Controls.Add(Me.btnPlayHello)
        Me.TabSound.Controls.Add(Me.btnPlayMovieDownloaded)
        Me.TabSound.Controls.Add(Me.btnPlayError)
        Me.TabSound.Controls.Add(Me.btnPlayActionCompleted)
        Me.TabSound.Controls.Add(Me.btnPlayChecksumDownload)
        Me.TabSound.Controls.Add(Me.btnSoundPlayPictureDownloaded)
        Me.TabSound.Controls.Add(Me.Label15)
        Me.TabSound.Controls.Add(Me.tbxHello)
        Me.TabSound.Controls.Add(Me.btnHello)
        Me.TabSound.Controls.Add(Me.Label14)
        Me.TabSound.Controls.Add(Me.Label13)
        Me.TabSound.Controls.Add(Me.Label12)
        Me.TabSound.Controls.Add(Me.Label11)
        Me.TabSound.Controls.Add(Me.tbxGoodbye)
        Me.TabSound.Controls.Add(Me.tbxMovieDownloaded)
        Me.TabSound.Controls.Add(Me.tbxError)
        Me.TabSound.Controls.Add(Me.tbxActionCompleted)
        Me.TabSound.Controls.Add(Me.Label10)
        Me.TabSound.Controls.Add(Me.tbxChecksumDownloaded)
        Me.TabSound.Controls.Add(Me.btnGoodbye)
        Me.TabSound.Controls.Add(Me.btnMovieDownloaded)
        Me.TabSound.Controls.Add(Me.btnError)
        Me.TabSound.Controls.Add(Me.btnActionCompleted)
        Me.TabSound.Controls.Add(Me.btnChecksumDownloaded)
        Me.TabSound.Controls.Add(Me.Label9)
        Me.TabSound.Controls.Add(Me.tbxPictureDownloaded)
        Me.TabSound.Controls.Add(Me.btnSoundPictureDownload)
        Me.TabSound.Controls.Add(Me.gbxSound)
        Me.TabSound.Location = New System.Drawing.Point(4, 22)
        Me.TabSound.Name = "TabSound"
        Me.TabSound.Size = New System.Drawing.Size(736, 494)
        Me.TabSound.TabIndex = 4
        Me.TabSound.Text = "Sound"
        '
        'btnExitProgramFromSoundTab
        '
        Me.btnExitProgramFromSoundTab.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExitProgramFromSoundTab.Location = New System.Drawing.Point(624, 448)
        Me.btnExitProgramFromSoundTab.Name = "btnExitProgramFromSoundTab"
        Me.btnExitProgramFromSoundTab.Size = New System.Drawing.Size(96, 32)
        Me.btnExitProgramFromSoundTab.TabIndex = 29
        Me.btnExitProgramFromSoundTab.Text = "Exit program"
        '
        'btnPlayGoodBye
        '
        Me.btnPlayGoodBye.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnPlayGoodBye.Location = New System.Drawing.Point(70, 253)
        Me.btnPlayGoodBye.Name = "btnPlayGoodBye"
        Me.btnPlayGoodBye.Size = New System.Drawing.Size(40, 23)
        Me.btnPlayGoodBye.TabIndex = 28
        Me.btnPlayGoodBye.Text = "Play"
        '
        'btnPlayHello
        '
        Me.btnPlayHello.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnPlayHello.Location = New System.Drawing.Point(434, 197)
        Me.btnPlayHello.Name = "btnPlayHello"
        Me.btnPlayHello.Size = New System.Drawing.Size(40, 23)
        Me.btnPlayHello.TabIndex = 27
        Me.btnPlayHello.Text = "Play"
        '
        'btnPlayMovieDownloaded
        '
        Me.btnPlayMovieDownloaded.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnPlayMovieDownloaded.Location = New System.Drawing.Point(434, 88)
        Me.btnPlayMovieDownloaded.Name = "btnPlayMovieDownloaded"
        Me.btnPlayMovieDownloaded.Size = New System.Drawing.Size(40, 23)
        Me.btnPlayMovieDownloaded.TabIndex = 26
        Me.btnPlayMovieDownloaded.Text = "Play"
        '
        'btnPlayError
        '
        Me.btnPlayError.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnPlayError.Location = New System.Drawing.Point(70, 197)
        Me.btnPlayError.Name = "btnPlayError"
        Me.btnPlayError.Size = New System.Drawing.Size(40, 23)
        Me.btnPlayError.TabIndex = 25
        Me.btnPlayError.Text = "Play"
        '
        'btnPlayActionCompleted
        '
        Me.btnPlayActionCompleted.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnPlayActionCompleted.Location = New System.Drawing.Point(434, 141)
        Me.btnPlayActionCompleted.Name = "btnPlayActionCompleted"
        Me.btnPlayActionCompleted.Size = New System.Drawing.Size(40, 23)
        Me.btnPlayActionCompleted.TabIndex = 24
        Me.btnPlayActionCompleted.Text = "Play"
        '
        'btnPlayChecksumDownload
        '
        Me.btnPlayChecksumDownload.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnPlayChecksumDownload.Location = New System.Drawing.Point(70, 142)
        Me.btnPlayChecksumDownload.Name = "btnPlayChecksumDownload"
        Me.btnPlayChecksumDownload.Size = New System.Drawing.Size(40, 23)
        Me.btnPlayChecksumDownload.TabIndex = 23
        Me.btnPlayChecksumDownload.Text = "Play"
        '
        'btnSoundPlayPictureDownloaded
        '
        Me.btnSoundPlayPictureDownloaded.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSoundPlayPictureDownloaded.Location = New System.Drawing.Point(70, 88)
        Me.btnSoundPlayPictureDownloaded.Name = "btnSoundPlayPictureDownloaded"
        Me.btnSoundPlayPictureDownloaded.Size = New System.Drawing.Size(40, 23)
        Me.btnSoundPlayPictureDownloaded.TabIndex = 22
        Me.btnSoundPlayPictureDownloaded.Text = "Play"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(480, 72)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(160, 16)
        Me.Label15.TabIndex = 21
        Me.Label15.Text = "Movie downloaded"
        '
        'tbxHello
        '
        Me.tbxHello.BackColor = System.Drawing.SystemColors.Window
        Me.tbxHello.Location = New System.Drawing.Point(480, 200)
        Me.tbxHello.Name = "tbxHello"
        Me.tbxHello.ReadOnly = True
        Me.tbxHello.Size = New System.Drawing.Size(232, 20)
        Me.tbxHello.TabIndex = 20
        '
        'btnHello
        '
        Me.btnHello.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnHello.Location = New System.Drawing.Point(388, 197)
        Me.btnHello.Name = "btnHello"
        Me.btnHello.Size = New System.Drawing.Size(40, 23)
        Me.btnHello.TabIndex = 19
        Me.btnHello.Text = "Set"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(117, 237)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(96, 16)
        Me.Label14.TabIndex = 18
        Me.Label14.Text = "Program end"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(480, 184)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(96, 16)
        Me.Label13.TabIndex = 17
        Me.Label13.Text = "Program start"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(120, 178)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(80, 16)
        Me.Label12.TabIndex = 16
        Me.Label12.Text = "Error"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(480, 125)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(112, 16)
        Me.Label11.TabIndex = 15
        Me.Label11.Text = "Action completed"
        '
        'tbxGoodbye
        '
        Me.tbxGoodbye.BackColor = System.Drawing.SystemColors.Window
        Me.tbxGoodbye.Location = New System.Drawing.Point(118, 256)
        Me.tbxGoodbye.Name = "tbxGoodbye"
        Me.tbxGoodbye.ReadOnly = True
        Me.tbxGoodbye.Size = New System.Drawing.Size(234, 20)
        Me.tbxGoodbye.TabIndex = 14
        '
        'tbxMovieDownloaded
        '
        Me.tbxMovieDownloaded.BackColor = System.Drawing.SystemColors.Window
        Me.tbxMovieDownloaded.Location = New System.Drawing.Point(480, 88)
        Me.tbxMovieDownloaded.Name = "tbxMovieDownloaded"
        Me.tbxMovieDownloaded.ReadOnly = True
        Me.tbxMovieDownloaded.Size = New System.Drawing.Size(232, 20)
        Me.tbxMovieDownloaded.TabIndex = 13
        '
        'tbxError
        '
        Me.tbxError.BackColor = System.Drawing.SystemColors.Window
        Me.tbxError.Location = New System.Drawing.Point(118, 200)
        Me.tbxError.Name = "tbxError"
        Me.tbxError.ReadOnly = True
        Me.tbxError.Size = New System.Drawing.Size(232, 20)
        Me.tbxError.TabIndex = 12
        '
        'tbxActionCompleted
        '
        Me.tbxActionCompleted.BackColor = System.Drawing.SystemColors.Window
        Me.tbxActionCompleted.Location = New System.Drawing.Point(480, 144)
        Me.tbxActionCompleted.Name = "tbxActionCompleted"
        Me.tbxActionCompleted.ReadOnly = True
        Me.tbxActionCompleted.Size = New System.Drawing.Size(232, 20)
        Me.tbxActionCompleted.TabIndex = 11
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(120, 125)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(160, 16)
        Me.Label10.TabIndex = 10
        Me.Label10.Text = "Checksum downloaded"
        '
        'tbxChecksumDownloaded
        '
        Me.tbxChecksumDownloaded.BackColor = System.Drawing.SystemColors.Window
        Me.tbxChecksumDownloaded.Location = New System.Drawing.Point(120, 144)
        Me.tbxChecksumDownloaded.Name = "tbxChecksumDownloaded"
        Me.tbxChecksumDownloaded.ReadOnly = True
        Me.tbxChecksumDownloaded.Size = New System.Drawing.Size(232, 20)
        Me.tbxChecksumDownloaded.TabIndex = 9
        '
        'btnGoodbye
        '
        Me.btnGoodbye.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnGoodbye.Location = New System.Drawing.Point(24, 253)
        Me.btnGoodbye.Name = "btnGoodbye"
        Me.btnGoodbye.Size = New System.Drawing.Size(40, 23)
        Me.btnGoodbye.TabIndex = 8
        Me.btnGoodbye.Text = "Set"
        '
        'btnMovieDownloaded
        '
        Me.btnMovieDownloaded.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnMovieDownloaded.Location = New System.Drawing.Point(388, 88)
        Me.btnMovieDownloaded.Name = "btnMovieDownloaded"
        Me.btnMovieDownloaded.Size = New System.Drawing.Size(40, 23)
        Me.btnMovieDownloaded.TabIndex = 7
        Me.btnMovieDownloaded.Text = "Set"
        '
        'btnError
        '
        Me.btnError.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnError.Location = New System.Drawing.Point(24, 197)
        Me.btnError.Name = "btnError"
        Me.btnError.Size = New System.Drawing.Size(40, 23)
        Me.btnError.TabIndex = 6
        Me.btnError.Text = "Set"
        '
        'btnActionCompleted
        '
        Me.btnActionCompleted.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnActionCompleted.Location = New System.Drawing.Point(388, 141)
        Me.btnActionCompleted.Name = "btnActionCompleted"
        Me.btnActionCompleted.Size = New System.Drawing.Size(40, 23)
        Me.btnActionCompleted.TabIndex = 5
        Me.btnActionCompleted.Text = "Set"
        '
        'btnChecksumDownloaded
        '
        Me.btnChecksumDownloaded.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnChecksumDownloaded.Location = New System.Drawing.Point(24, 141)
        Me.btnChecksumDownloaded.Name = "btnChecksumDownloaded"
        Me.btnChecksumDownloaded.Size = New System.Drawing.Size(40, 23)
        Me.btnChecksumDownloaded.TabIndex = 4
        Me.btnChecksumDownloaded.Text = "Set"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(120, 72)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(160, 16)
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "Picture downloaded"
        '
        'tbxPictureDownloaded
        '
        Me.tbxPictureDownloaded.BackColor = System.Drawing.SystemColors.Window
        Me.tbxPictureDownloaded.Location = New System.Drawing.Point(120, 88)
        Me.tbxPictureDownloaded.Name = "tbxPictureDownloaded"
        Me.tbxPictureDownloaded.ReadOnly = True
        Me.tbxPictureDownloaded.Size = New System.Drawing.Size(232, 20)
        Me.tbxPictureDownloaded.TabIndex = 2
        '
        'btnSoundPictureDownload
        '
        Me.btnSoundPictureDownload.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSoundPictureDownload.Location = New System.Drawing.Point(24, 88)
        Me.btnSoundPictureDownload.Name = "btnSoundPictureDownload"
        Me.btnSoundPictureDownload.Size = New System.Drawing.Size(40, 23)
        Me.btnSoundPictureDownload.TabIndex = 1
        Me.btnSoundPictureDownload.Text = "Set"
        '
        'gbxSound
        '
        Me.gbxSound.BackColor = System.Drawing.SystemColors.Control
        Me.gbxSound.Controls.Add(Me.rbnSoundOff)
        Me.gbxSound.Controls.Add(Me.rbnSoundOn)
        Me.gbxSound.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gbxSound.Location = New System.Drawing.Point(24, 16)
        Me.gbxSound.Name = "gbxSound"
        Me.gbxSound.Size = New System.Drawing.Size(144, 48)
        Me.gbxSound.TabIndex = 0
        Me.gbxSound.TabStop = False
        Me.gbxSound.Text = "Sound"
        '
        'rbnSoundOff
        '
        Me.rbnSoundOff.Location = New System.Drawing.Point(80, 16)
        Me.rbnSoundOff.Name = "rbnSoundOff"
        Me.rbnSoundOff.Size = New System.Drawing.Size(40, 24)
        Me.rbnSoundOff.TabIndex = 1
        Me.rbnSoundOff.Text = "Off"
        '
        'rbnSoundOn
        '
        Me.rbnSoundOn.Location = New System.Drawing.Point(24, 16)
        Me.rbnSoundOn.Name = "rbnSoundOn"
        Me.rbnSoundOn.Size = New System.Drawing.Size(56, 24)
        Me.rbnSoundOn.TabIndex = 0
        Me.rbnSoundOn.Text = "On"
        '
        'TabFTPLog
        '
        Me.TabFTPLog.BackColor = System.Drawing.SystemColors.Control
        Me.TabFTPLog.Controls.Add(Me.btnExitProgramFromLogTab)
        Me.TabFTPLog.Controls.Add(Me.lbxLog)
        Me.TabFTPLog.Location = New System.Drawing.Point(4, 22)
        Me.TabFTPLog.Name = "TabFTPLog"
        Me.TabFTPLog.Size = New System.Drawing.Size(736, 494)
        Me.TabFTPLog.TabIndex = 1
        Me.TabFTPLog.Text = "Log"
        '
        'btnExitProgramFromLogTab
        '
        Me.btnExitProgramFromLogTab.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExitProgramFromLogTab.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnExitProgramFromLogTab.Location = New System.Drawing.Point(632, 448)
        Me.btnExitProgramFromLogTab.Name = "btnExitProgramFromLogTab"
        Me.btnExitProgramFromLogTab.Size = New System.Drawing.Size(88, 32)
        Me.btnExitProgramFromLogTab.TabIndex = 131
        Me.btnExitProgramFromLogTab.Text = "Exit program"
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(744, 553)
        Me.Controls.Add(Me.TabControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Name = "frmMain"
        Me.Text = "FTP Hoover"
        Me.gbxFTPLogin.ResumeLayout(False)
        Me.gbxFTPLogin.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabFTPSite.ResumeLayout(False)
        Me.TabOptions.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        CType(Me.nudRetryInterval, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudRetries, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox10.ResumeLayout(False)
        Me.gbxServer.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TabSound.ResumeLayout(False)
        Me.TabSound.PerformLayout()
        Me.gbxSound.ResumeLayout(False)
        Me.TabFTPLog.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
