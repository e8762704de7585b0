Partial Class frmStatus
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Friend WithEvents btnStatusExit As System.Windows.Forms.Button
    Friend WithEvents lvwStatus As System.Windows.Forms.ListView
    Friend WithEvents clhStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnClearAllLists As System.Windows.Forms.Button
    Friend WithEvents spbTotal As SPB.SmoothProgressBar
    Friend WithEvents clhFileName As System.Windows.Forms.ColumnHeader
    Friend WithEvents clhFilePath As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnDownload As System.Windows.Forms.Button
    Friend WithEvents btnSearchFTPAgain As System.Windows.Forms.Button
    Friend WithEvents clhFileSize As System.Windows.Forms.ColumnHeader
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents tbxFoundDuplicates As System.Windows.Forms.TextBox
    Friend WithEvents gbxTotalProgress As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents tbxFTPListTotalCount As System.Windows.Forms.TextBox
    Friend WithEvents clhDuplicatePath As System.Windows.Forms.ColumnHeader
    Friend WithEvents cbxScrollList As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents tbxDownloading As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ctxMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tabDownload As System.Windows.Forms.TabPage
    Friend WithEvents tabLog As System.Windows.Forms.TabPage
    Friend WithEvents lvwUpdateLog As System.Windows.Forms.ListView
    Friend WithEvents btnAnalyzeAgain As System.Windows.Forms.Button
    Friend WithEvents Ftp2 As Dart.PowerTCP.SecureFtp.Ftp
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStatus))
        Me.btnStatusExit = New System.Windows.Forms.Button
        Me.lvwStatus = New System.Windows.Forms.ListView
        Me.clhFileSize = New System.Windows.Forms.ColumnHeader
        Me.clhStatus = New System.Windows.Forms.ColumnHeader
        Me.clhFileName = New System.Windows.Forms.ColumnHeader
        Me.clhFilePath = New System.Windows.Forms.ColumnHeader
        Me.clhDuplicatePath = New System.Windows.Forms.ColumnHeader
        Me.ctxMenu = New System.Windows.Forms.ContextMenu
        Me.btnDownload = New System.Windows.Forms.Button
        Me.btnClearAllLists = New System.Windows.Forms.Button
        Me.spbTotal = New SPB.SmoothProgressBar
        Me.gbxTotalProgress = New System.Windows.Forms.GroupBox
        Me.btnSearchFTPAgain = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.tbxFoundDuplicates = New System.Windows.Forms.TextBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.tbxFTPListTotalCount = New System.Windows.Forms.TextBox
        Me.cbxScrollList = New System.Windows.Forms.CheckBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.tbxDownloading = New System.Windows.Forms.TextBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.tabDownload = New System.Windows.Forms.TabPage
        Me.tabLog = New System.Windows.Forms.TabPage
        Me.lvwUpdateLog = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.btnAnalyzeAgain = New System.Windows.Forms.Button
        Me.Ftp2 = New Dart.PowerTCP.SecureFtp.Ftp(Me.components)
        Me.gbxTotalProgress.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tabDownload.SuspendLayout()
        Me.tabLog.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnStatusExit
        '
        Me.btnStatusExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnStatusExit.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnStatusExit.Location = New System.Drawing.Point(682, 512)
        Me.btnStatusExit.Name = "btnStatusExit"
        Me.btnStatusExit.Size = New System.Drawing.Size(88, 32)
        Me.btnStatusExit.TabIndex = 1
        Me.btnStatusExit.Text = "Exit"
        '
        'lvwStatus
        '
        Me.lvwStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom _
                    Or System.Windows.Forms.AnchorStyles.Left _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwStatus.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clhFileSize, Me.clhStatus, Me.clhFileName, Me.clhFilePath, Me.clhDuplicatePath})
        Me.lvwStatus.ContextMenu = Me.ctxMenu
        Me.lvwStatus.FullRowSelect = True
        Me.lvwStatus.Location = New System.Drawing.Point(0, 0)
        Me.lvwStatus.Name = "lvwStatus"
        Me.lvwStatus.Size = New System.Drawing.Size(784, 304)
        Me.lvwStatus.TabIndex = 2
        Me.lvwStatus.UseCompatibleStateImageBehavior = False
        Me.lvwStatus.View = System.Windows.Forms.View.Details
        '
        'clhFileSize
        '
        Me.clhFileSize.Text = "File size"
        Me.clhFileSize.Width = 80
        '
        'clhStatus
        '
        Me.clhStatus.Text = "Status"
        Me.clhStatus.Width = 100
        '
        'clhFileName
        '
        Me.clhFileName.Text = "File name"
        Me.clhFileName.Width = 160
        '
        'clhFilePath
        '
        Me.clhFilePath.Text = "Path"
        Me.clhFilePath.Width = 210
        '
        'clhDuplicatePath
        '
        Me.clhDuplicatePath.Text = "Duplicate path"
        Me.clhDuplicatePath.Width = 210
        '
        'btnDownload
        '
        Me.btnDownload.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDownload.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnDownload.Location = New System.Drawing.Point(320, 512)
        Me.btnDownload.Name = "btnDownload"
        Me.btnDownload.Size = New System.Drawing.Size(88, 32)
        Me.btnDownload.TabIndex = 28
        '
        'btnClearAllLists
        '
        Me.btnClearAllLists.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnClearAllLists.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnClearAllLists.Location = New System.Drawing.Point(320, 440)
        Me.btnClearAllLists.Name = "btnClearAllLists"
        Me.btnClearAllLists.Size = New System.Drawing.Size(88, 32)
        Me.btnClearAllLists.TabIndex = 29
        Me.btnClearAllLists.Text = "Clear list"
        '
        'spbTotal
        '
        Me.spbTotal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.spbTotal.Location = New System.Drawing.Point(8, 16)
        Me.spbTotal.Name = "spbTotal"
        Me.spbTotal.Size = New System.Drawing.Size(184, 20)
        Me.spbTotal.TabIndex = 32
        '
        'gbxTotalProgress
        '
        Me.gbxTotalProgress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbxTotalProgress.Controls.Add(Me.spbTotal)
        Me.gbxTotalProgress.Location = New System.Drawing.Point(440, 496)
        Me.gbxTotalProgress.Name = "gbxTotalProgress"
        Me.gbxTotalProgress.Size = New System.Drawing.Size(200, 48)
        Me.gbxTotalProgress.TabIndex = 35
        Me.gbxTotalProgress.TabStop = False
        Me.gbxTotalProgress.Text = "Total progress"
        '
        'btnSearchFTPAgain
        '
        Me.btnSearchFTPAgain.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSearchFTPAgain.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSearchFTPAgain.Location = New System.Drawing.Point(320, 388)
        Me.btnSearchFTPAgain.Name = "btnSearchFTPAgain"
        Me.btnSearchFTPAgain.Size = New System.Drawing.Size(88, 32)
        Me.btnSearchFTPAgain.TabIndex = 37
        Me.btnSearchFTPAgain.Text = "Search FTP again"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.tbxFoundDuplicates)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(440, 384)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(120, 48)
        Me.GroupBox1.TabIndex = 40
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Found duplicates"
        '
        'tbxFoundDuplicates
        '
        Me.tbxFoundDuplicates.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.tbxFoundDuplicates.BackColor = System.Drawing.SystemColors.Window
        Me.tbxFoundDuplicates.Location = New System.Drawing.Point(8, 16)
        Me.tbxFoundDuplicates.Name = "tbxFoundDuplicates"
        Me.tbxFoundDuplicates.ReadOnly = True
        Me.tbxFoundDuplicates.Size = New System.Drawing.Size(104, 20)
        Me.tbxFoundDuplicates.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.tbxFTPListTotalCount)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox2.Location = New System.Drawing.Point(440, 440)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(120, 48)
        Me.GroupBox2.TabIndex = 41
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "FTP files evaluated"
        '
        'tbxFTPListTotalCount
        '
        Me.tbxFTPListTotalCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.tbxFTPListTotalCount.BackColor = System.Drawing.SystemColors.Window
        Me.tbxFTPListTotalCount.Location = New System.Drawing.Point(8, 16)
        Me.tbxFTPListTotalCount.Name = "tbxFTPListTotalCount"
        Me.tbxFTPListTotalCount.ReadOnly = True
        Me.tbxFTPListTotalCount.Size = New System.Drawing.Size(104, 20)
        Me.tbxFTPListTotalCount.TabIndex = 0
        '
        'cbxScrollList
        '
        Me.cbxScrollList.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cbxScrollList.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cbxScrollList.Location = New System.Drawing.Point(8, 8)
        Me.cbxScrollList.Name = "cbxScrollList"
        Me.cbxScrollList.Size = New System.Drawing.Size(73, 24)
        Me.cbxScrollList.TabIndex = 42
        Me.cbxScrollList.Text = "Scroll list"
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.tbxDownloading)
        Me.GroupBox3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox3.Location = New System.Drawing.Point(440, 328)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(120, 48)
        Me.GroupBox3.TabIndex = 43
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Downloading"
        '
        'tbxDownloading
        '
        Me.tbxDownloading.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.tbxDownloading.BackColor = System.Drawing.SystemColors.Window
        Me.tbxDownloading.Location = New System.Drawing.Point(8, 16)
        Me.tbxDownloading.Name = "tbxDownloading"
        Me.tbxDownloading.ReadOnly = True
        Me.tbxDownloading.Size = New System.Drawing.Size(104, 20)
        Me.tbxDownloading.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.cbxScrollList)
        Me.Panel1.Location = New System.Drawing.Point(682, 344)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(88, 40)
        Me.Panel1.TabIndex = 44
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.ContextMenu = Me.ctxMenu
        Me.TabControl1.Controls.Add(Me.tabDownload)
        Me.TabControl1.Controls.Add(Me.tabLog)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(792, 328)
        Me.TabControl1.TabIndex = 45
        '
        'tabDownload
        '
        Me.tabDownload.Controls.Add(Me.lvwStatus)
        Me.tabDownload.Location = New System.Drawing.Point(4, 22)
        Me.tabDownload.Name = "tabDownload"
        Me.tabDownload.Size = New System.Drawing.Size(784, 302)
        Me.tabDownload.TabIndex = 0
        Me.tabDownload.Text = "Download queue"
        '
        'tabLog
        '
        Me.tabLog.Controls.Add(Me.lvwUpdateLog)
        Me.tabLog.Location = New System.Drawing.Point(4, 22)
        Me.tabLog.Name = "tabLog"
        Me.tabLog.Size = New System.Drawing.Size(784, 302)
        Me.tabLog.TabIndex = 1
        Me.tabLog.Text = "Log"
        '
        'lvwUpdateLog
        '
        Me.lvwUpdateLog.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwUpdateLog.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lvwUpdateLog.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvwUpdateLog.Location = New System.Drawing.Point(0, 8)
        Me.lvwUpdateLog.Name = "lvwUpdateLog"
        Me.lvwUpdateLog.Size = New System.Drawing.Size(784, 288)
        Me.lvwUpdateLog.TabIndex = 0
        Me.lvwUpdateLog.UseCompatibleStateImageBehavior = False
        Me.lvwUpdateLog.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Width = 780
        '
        'btnAnalyzeAgain
        '
        Me.btnAnalyzeAgain.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnAnalyzeAgain.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnAnalyzeAgain.Location = New System.Drawing.Point(320, 337)
        Me.btnAnalyzeAgain.Name = "btnAnalyzeAgain"
        Me.btnAnalyzeAgain.Size = New System.Drawing.Size(88, 32)
        Me.btnAnalyzeAgain.TabIndex = 46
        Me.btnAnalyzeAgain.Text = "Analyze list again"
        '
        'Ftp2
        '
        Me.Ftp2.ClientDataPort = ""
        Me.Ftp2.Connection.DoEvents = False
        Me.Ftp2.Editor = Me.Ftp2
        Me.Ftp2.Password = ""
        Me.Ftp2.Server = ""
        Me.Ftp2.Username = ""
        '
        'frmStatus
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(792, 581)
        Me.Controls.Add(Me.btnAnalyzeAgain)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnSearchFTPAgain)
        Me.Controls.Add(Me.gbxTotalProgress)
        Me.Controls.Add(Me.btnClearAllLists)
        Me.Controls.Add(Me.btnDownload)
        Me.Controls.Add(Me.btnStatusExit)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmStatus"
        Me.gbxTotalProgress.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.tabDownload.ResumeLayout(False)
        Me.tabLog.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
