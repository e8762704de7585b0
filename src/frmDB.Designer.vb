Partial Class frmDB
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not (components Is Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tabDB As System.Windows.Forms.TabPage
    Friend WithEvents tabDBLog As System.Windows.Forms.TabPage
    Friend WithEvents statusBar As System.Windows.Forms.StatusBar
    Friend WithEvents lvwDBLog As System.Windows.Forms.ListView
    Friend WithEvents btnDBLogExit As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents tbxMySQLDatabase As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents tbxMySQLPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents tbxMySQLUser As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents tbxMySQLPort As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents tbxMySQLServer As System.Windows.Forms.TextBox
    Friend WithEvents btnCheckIfDBIsOnline As System.Windows.Forms.Button
    Friend WithEvents btnCreateTable As System.Windows.Forms.Button
    Friend WithEvents btnCreateCollection As System.Windows.Forms.Button
    Friend WithEvents btnCountRecords As System.Windows.Forms.Button
    Friend WithEvents btnClearTable As System.Windows.Forms.Button
    Friend WithEvents btnDBExit As System.Windows.Forms.Button
    Friend WithEvents btnSaveSettings As System.Windows.Forms.Button
    Friend WithEvents cbTableSelection As System.Windows.Forms.ComboBox
    Friend WithEvents groupbox4 As System.Windows.Forms.GroupBox
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnDeleteTable As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnExecuteCommand As System.Windows.Forms.Button
    Friend WithEvents btnShowAllDatabases As System.Windows.Forms.Button
    Friend WithEvents cbDBCommand As System.Windows.Forms.ComboBox
    Friend WithEvents gbMovieSpecial As System.Windows.Forms.GroupBox
    Friend WithEvents btnCopySpecial As System.Windows.Forms.Button
    Friend WithEvents tbxToTable As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnEraseSpecial As System.Windows.Forms.Button
    Friend WithEvents btnShowAllTables As System.Windows.Forms.Button
    Friend WithEvents tbxTable As System.Windows.Forms.TextBox
    Friend WithEvents gbCopyTable As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDB))
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.tabDB = New System.Windows.Forms.TabPage
        Me.btnDBExit = New System.Windows.Forms.Button
        Me.btnSaveSettings = New System.Windows.Forms.Button
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.btnShowAllDatabases = New System.Windows.Forms.Button
        Me.tbxMySQLPassword = New System.Windows.Forms.TextBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.tbxMySQLUser = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.tbxMySQLPort = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.tbxMySQLServer = New System.Windows.Forms.TextBox
        Me.tbxMySQLDatabase = New System.Windows.Forms.TextBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.btnCheckIfDBIsOnline = New System.Windows.Forms.Button
        Me.groupbox4 = New System.Windows.Forms.GroupBox
        Me.gbMovieSpecial = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.tbxToTable = New System.Windows.Forms.TextBox
        Me.btnCopySpecial = New System.Windows.Forms.Button
        Me.btnEraseSpecial = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnDeleteTable = New System.Windows.Forms.Button
        Me.cbTableSelection = New System.Windows.Forms.ComboBox
        Me.btnCountRecords = New System.Windows.Forms.Button
        Me.btnClearTable = New System.Windows.Forms.Button
        Me.btnCreateTable = New System.Windows.Forms.Button
        Me.btnCreateCollection = New System.Windows.Forms.Button
        Me.tabDBLog = New System.Windows.Forms.TabPage
        Me.cbDBCommand = New System.Windows.Forms.ComboBox
        Me.btnExecuteCommand = New System.Windows.Forms.Button
        Me.btnDBLogExit = New System.Windows.Forms.Button
        Me.lvwDBLog = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.statusBar = New System.Windows.Forms.StatusBar
        Me.btnShowAllTables = New System.Windows.Forms.Button
        Me.tbxTable = New System.Windows.Forms.TextBox
        Me.gbCopyTable = New System.Windows.Forms.GroupBox
        Me.TabControl1.SuspendLayout()
        Me.tabDB.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.groupbox4.SuspendLayout()
        Me.gbMovieSpecial.SuspendLayout()
        Me.tabDBLog.SuspendLayout()
        Me.gbCopyTable.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.tabDB)
        Me.TabControl1.Controls.Add(Me.tabDBLog)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(744, 544)
        Me.TabControl1.TabIndex = 0
        '
        'tabDB
        '
        Me.tabDB.Controls.Add(Me.btnDBExit)
        Me.tabDB.Controls.Add(Me.btnSaveSettings)
        Me.tabDB.Controls.Add(Me.GroupBox3)
        Me.tabDB.Controls.Add(Me.groupbox4)
        Me.tabDB.Location = New System.Drawing.Point(4, 22)
        Me.tabDB.Name = "tabDB"
        Me.tabDB.Size = New System.Drawing.Size(736, 518)
        Me.tabDB.TabIndex = 0
        Me.tabDB.Text = "Database"
        '
        'btnDBExit
        '
        Me.btnDBExit.Location = New System.Drawing.Point(624, 472)
        Me.btnDBExit.Name = "btnDBExit"
        Me.btnDBExit.Size = New System.Drawing.Size(88, 32)
        Me.btnDBExit.TabIndex = 38
        Me.btnDBExit.Text = "Exit"
        '
        'btnSaveSettings
        '
        Me.btnSaveSettings.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSaveSettings.Location = New System.Drawing.Point(27, 472)
        Me.btnSaveSettings.Name = "btnSaveSettings"
        Me.btnSaveSettings.Size = New System.Drawing.Size(88, 32)
        Me.btnSaveSettings.TabIndex = 16
        Me.btnSaveSettings.Text = "Save settings"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.btnShowAllTables)
        Me.GroupBox3.Controls.Add(Me.btnShowAllDatabases)
        Me.GroupBox3.Controls.Add(Me.tbxMySQLPassword)
        Me.GroupBox3.Controls.Add(Me.btnCheckIfDBIsOnline)
        Me.GroupBox3.Controls.Add(Me.Label21)
        Me.GroupBox3.Controls.Add(Me.tbxMySQLUser)
        Me.GroupBox3.Controls.Add(Me.Label20)
        Me.GroupBox3.Controls.Add(Me.tbxMySQLPort)
        Me.GroupBox3.Controls.Add(Me.Label19)
        Me.GroupBox3.Controls.Add(Me.Label18)
        Me.GroupBox3.Controls.Add(Me.tbxMySQLServer)
        Me.GroupBox3.Controls.Add(Me.tbxMySQLDatabase)
        Me.GroupBox3.Controls.Add(Me.Label25)
        Me.GroupBox3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox3.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(720, 144)
        Me.GroupBox3.TabIndex = 4
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "MySQL database"
        '
        'btnShowAllDatabases
        '
        Me.btnShowAllDatabases.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnShowAllDatabases.Location = New System.Drawing.Point(626, 56)
        Me.btnShowAllDatabases.Name = "btnShowAllDatabases"
        Me.btnShowAllDatabases.Size = New System.Drawing.Size(88, 32)
        Me.btnShowAllDatabases.TabIndex = 44
        Me.btnShowAllDatabases.Text = "Show all databases"
        '
        'tbxMySQLPassword
        '
        Me.tbxMySQLPassword.Location = New System.Drawing.Point(304, 64)
        Me.tbxMySQLPassword.Name = "tbxMySQLPassword"
        Me.tbxMySQLPassword.Size = New System.Drawing.Size(100, 20)
        Me.tbxMySQLPassword.TabIndex = 10
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(248, 72)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(56, 23)
        Me.Label21.TabIndex = 9
        Me.Label21.Text = "Password"
        '
        'tbxMySQLUser
        '
        Me.tbxMySQLUser.Location = New System.Drawing.Point(304, 32)
        Me.tbxMySQLUser.Name = "tbxMySQLUser"
        Me.tbxMySQLUser.Size = New System.Drawing.Size(100, 20)
        Me.tbxMySQLUser.TabIndex = 8
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(248, 40)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(40, 23)
        Me.Label20.TabIndex = 7
        Me.Label20.Text = "User"
        '
        'tbxMySQLPort
        '
        Me.tbxMySQLPort.Location = New System.Drawing.Point(80, 64)
        Me.tbxMySQLPort.Name = "tbxMySQLPort"
        Me.tbxMySQLPort.Size = New System.Drawing.Size(48, 20)
        Me.tbxMySQLPort.TabIndex = 6
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(24, 72)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(32, 16)
        Me.Label19.TabIndex = 5
        Me.Label19.Text = "Port"
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(24, 40)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(56, 23)
        Me.Label18.TabIndex = 4
        Me.Label18.Text = "Server"
        '
        'tbxMySQLServer
        '
        Me.tbxMySQLServer.Location = New System.Drawing.Point(80, 32)
        Me.tbxMySQLServer.Name = "tbxMySQLServer"
        Me.tbxMySQLServer.Size = New System.Drawing.Size(144, 20)
        Me.tbxMySQLServer.TabIndex = 3
        '
        'tbxMySQLDatabase
        '
        Me.tbxMySQLDatabase.Location = New System.Drawing.Point(79, 96)
        Me.tbxMySQLDatabase.Name = "tbxMySQLDatabase"
        Me.tbxMySQLDatabase.Size = New System.Drawing.Size(120, 20)
        Me.tbxMySQLDatabase.TabIndex = 12
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(24, 100)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(56, 16)
        Me.Label25.TabIndex = 11
        Me.Label25.Text = "Database"
        '
        'btnCheckIfDBIsOnline
        '
        Me.btnCheckIfDBIsOnline.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCheckIfDBIsOnline.Location = New System.Drawing.Point(626, 14)
        Me.btnCheckIfDBIsOnline.Name = "btnCheckIfDBIsOnline"
        Me.btnCheckIfDBIsOnline.Size = New System.Drawing.Size(88, 32)
        Me.btnCheckIfDBIsOnline.TabIndex = 15
        Me.btnCheckIfDBIsOnline.Text = "OnlineCheck"
        '
        'groupbox4
        '
        Me.groupbox4.Controls.Add(Me.gbCopyTable)
        Me.groupbox4.Controls.Add(Me.tbxTable)
        Me.groupbox4.Controls.Add(Me.gbMovieSpecial)
        Me.groupbox4.Controls.Add(Me.Label2)
        Me.groupbox4.Controls.Add(Me.Label1)
        Me.groupbox4.Controls.Add(Me.btnDeleteTable)
        Me.groupbox4.Controls.Add(Me.cbTableSelection)
        Me.groupbox4.Controls.Add(Me.btnCountRecords)
        Me.groupbox4.Controls.Add(Me.btnClearTable)
        Me.groupbox4.Controls.Add(Me.btnCreateTable)
        Me.groupbox4.Controls.Add(Me.btnCreateCollection)
        Me.groupbox4.Location = New System.Drawing.Point(8, 160)
        Me.groupbox4.Name = "groupbox4"
        Me.groupbox4.Size = New System.Drawing.Size(720, 304)
        Me.groupbox4.TabIndex = 17
        Me.groupbox4.TabStop = False
        Me.groupbox4.Text = "Database tables"
        '
        'gbMovieSpecial
        '
        Me.gbMovieSpecial.Controls.Add(Me.btnEraseSpecial)
        Me.gbMovieSpecial.Location = New System.Drawing.Point(304, 190)
        Me.gbMovieSpecial.Name = "gbMovieSpecial"
        Me.gbMovieSpecial.Size = New System.Drawing.Size(188, 74)
        Me.gbMovieSpecial.TabIndex = 43
        Me.gbMovieSpecial.TabStop = False
        Me.gbMovieSpecial.Text = "Special for movies"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(119, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 16)
        Me.Label3.TabIndex = 43
        Me.Label3.Text = "To table"
        '
        'tbxToTable
        '
        Me.tbxToTable.Location = New System.Drawing.Point(122, 36)
        Me.tbxToTable.Name = "tbxToTable"
        Me.tbxToTable.Size = New System.Drawing.Size(135, 20)
        Me.tbxToTable.TabIndex = 21
        '
        'btnCopySpecial
        '
        Me.btnCopySpecial.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCopySpecial.Location = New System.Drawing.Point(12, 28)
        Me.btnCopySpecial.Name = "btnCopySpecial"
        Me.btnCopySpecial.Size = New System.Drawing.Size(88, 32)
        Me.btnCopySpecial.TabIndex = 20
        Me.btnCopySpecial.Text = "Copy"
        '
        'btnEraseSpecial
        '
        Me.btnEraseSpecial.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnEraseSpecial.Location = New System.Drawing.Point(21, 27)
        Me.btnEraseSpecial.Name = "btnEraseSpecial"
        Me.btnEraseSpecial.Size = New System.Drawing.Size(88, 32)
        Me.btnEraseSpecial.TabIndex = 19
        Me.btnEraseSpecial.Text = "Erase only real movies"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 80)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 16)
        Me.Label2.TabIndex = 42
        Me.Label2.Text = "Table"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 42)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(32, 16)
        Me.Label1.TabIndex = 41
        Me.Label1.Text = "Type"
        '
        'btnDeleteTable
        '
        Me.btnDeleteTable.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnDeleteTable.Location = New System.Drawing.Point(188, 232)
        Me.btnDeleteTable.Name = "btnDeleteTable"
        Me.btnDeleteTable.Size = New System.Drawing.Size(88, 32)
        Me.btnDeleteTable.TabIndex = 40
        Me.btnDeleteTable.Text = "Delete"
        '
        'cbTableSelection
        '
        Me.cbTableSelection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbTableSelection.Items.AddRange(New Object() {"Movies", "Pictures"})
        Me.cbTableSelection.Location = New System.Drawing.Point(78, 37)
        Me.cbTableSelection.Name = "cbTableSelection"
        Me.cbTableSelection.Size = New System.Drawing.Size(121, 21)
        Me.cbTableSelection.TabIndex = 18
        '
        'btnCountRecords
        '
        Me.btnCountRecords.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCountRecords.Location = New System.Drawing.Point(188, 123)
        Me.btnCountRecords.Name = "btnCountRecords"
        Me.btnCountRecords.Size = New System.Drawing.Size(88, 32)
        Me.btnCountRecords.TabIndex = 19
        Me.btnCountRecords.Text = "Count records"
        '
        'btnClearTable
        '
        Me.btnClearTable.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnClearTable.Location = New System.Drawing.Point(188, 177)
        Me.btnClearTable.Name = "btnClearTable"
        Me.btnClearTable.Size = New System.Drawing.Size(88, 32)
        Me.btnClearTable.TabIndex = 18
        Me.btnClearTable.Text = "Erase all records"
        '
        'btnCreateTable
        '
        Me.btnCreateTable.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCreateTable.Location = New System.Drawing.Point(78, 123)
        Me.btnCreateTable.Name = "btnCreateTable"
        Me.btnCreateTable.Size = New System.Drawing.Size(88, 32)
        Me.btnCreateTable.TabIndex = 17
        Me.btnCreateTable.Text = "Create"
        '
        'btnCreateCollection
        '
        Me.btnCreateCollection.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCreateCollection.Location = New System.Drawing.Point(80, 177)
        Me.btnCreateCollection.Name = "btnCreateCollection"
        Me.btnCreateCollection.Size = New System.Drawing.Size(88, 32)
        Me.btnCreateCollection.TabIndex = 18
        Me.btnCreateCollection.Text = "Add collection info to table"
        '
        'tabDBLog
        '
        Me.tabDBLog.Controls.Add(Me.cbDBCommand)
        Me.tabDBLog.Controls.Add(Me.btnExecuteCommand)
        Me.tabDBLog.Controls.Add(Me.btnDBLogExit)
        Me.tabDBLog.Controls.Add(Me.lvwDBLog)
        Me.tabDBLog.Location = New System.Drawing.Point(4, 22)
        Me.tabDBLog.Name = "tabDBLog"
        Me.tabDBLog.Size = New System.Drawing.Size(736, 518)
        Me.tabDBLog.TabIndex = 1
        Me.tabDBLog.Text = "Log"
        '
        'cbDBCommand
        '
        Me.cbDBCommand.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cbDBCommand.FormattingEnabled = True
        Me.cbDBCommand.Location = New System.Drawing.Point(128, 479)
        Me.cbDBCommand.Name = "cbDBCommand"
        Me.cbDBCommand.Size = New System.Drawing.Size(449, 21)
        Me.cbDBCommand.TabIndex = 4
        '
        'btnExecuteCommand
        '
        Me.btnExecuteCommand.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnExecuteCommand.Location = New System.Drawing.Point(23, 472)
        Me.btnExecuteCommand.Name = "btnExecuteCommand"
        Me.btnExecuteCommand.Size = New System.Drawing.Size(88, 32)
        Me.btnExecuteCommand.TabIndex = 2
        Me.btnExecuteCommand.Text = "SQL Command"
        '
        'btnDBLogExit
        '
        Me.btnDBLogExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDBLogExit.Location = New System.Drawing.Point(624, 472)
        Me.btnDBLogExit.Name = "btnDBLogExit"
        Me.btnDBLogExit.Size = New System.Drawing.Size(88, 32)
        Me.btnDBLogExit.TabIndex = 1
        Me.btnDBLogExit.Text = "Exit"
        '
        'lvwDBLog
        '
        Me.lvwDBLog.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwDBLog.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lvwDBLog.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvwDBLog.Location = New System.Drawing.Point(8, 8)
        Me.lvwDBLog.Name = "lvwDBLog"
        Me.lvwDBLog.Size = New System.Drawing.Size(720, 448)
        Me.lvwDBLog.TabIndex = 0
        Me.lvwDBLog.UseCompatibleStateImageBehavior = False
        Me.lvwDBLog.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Width = 660
        '
        'statusBar
        '
        Me.statusBar.Location = New System.Drawing.Point(0, 552)
        Me.statusBar.Name = "statusBar"
        Me.statusBar.Size = New System.Drawing.Size(744, 22)
        Me.statusBar.TabIndex = 1
        '
        'btnShowAllTables
        '
        Me.btnShowAllTables.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnShowAllTables.Location = New System.Drawing.Point(626, 96)
        Me.btnShowAllTables.Name = "btnShowAllTables"
        Me.btnShowAllTables.Size = New System.Drawing.Size(88, 32)
        Me.btnShowAllTables.TabIndex = 45
        Me.btnShowAllTables.Text = "Show all tables"
        '
        'tbxTable
        '
        Me.tbxTable.Location = New System.Drawing.Point(78, 71)
        Me.tbxTable.Name = "tbxTable"
        Me.tbxTable.Size = New System.Drawing.Size(120, 20)
        Me.tbxTable.TabIndex = 45
        '
        'gbCopyTable
        '
        Me.gbCopyTable.Controls.Add(Me.btnCopySpecial)
        Me.gbCopyTable.Controls.Add(Me.Label3)
        Me.gbCopyTable.Controls.Add(Me.tbxToTable)
        Me.gbCopyTable.Location = New System.Drawing.Point(304, 99)
        Me.gbCopyTable.Name = "gbCopyTable"
        Me.gbCopyTable.Size = New System.Drawing.Size(275, 83)
        Me.gbCopyTable.TabIndex = 46
        Me.gbCopyTable.TabStop = False
        Me.gbCopyTable.Text = "Copy table"
        '
        'frmDB
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(744, 574)
        Me.Controls.Add(Me.statusBar)
        Me.Controls.Add(Me.TabControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmDB"
        Me.TabControl1.ResumeLayout(False)
        Me.tabDB.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.groupbox4.ResumeLayout(False)
        Me.groupbox4.PerformLayout()
        Me.gbMovieSpecial.ResumeLayout(False)
        Me.tabDBLog.ResumeLayout(False)
        Me.gbCopyTable.ResumeLayout(False)
        Me.gbCopyTable.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
