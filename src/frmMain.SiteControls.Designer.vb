Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents btnFTPdirectory As System.Windows.Forms.Button
    Friend WithEvents cbxFTPDone As System.Windows.Forms.CheckBox
    Friend WithEvents cbxFTPBan As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents tbxAvoidMovieFolders As System.Windows.Forms.TextBox
    Friend WithEvents tbxAvoidPictureFolders As System.Windows.Forms.TextBox
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents miClearLog As System.Windows.Forms.MenuItem
    Friend WithEvents btnExitProgramFromLogTab As System.Windows.Forms.Button
    Friend WithEvents nudRetries As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudRetryInterval As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnDBSetup As System.Windows.Forms.Button
    Friend WithEvents cboFTPAddress As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents gbxServer As System.Windows.Forms.GroupBox
    Friend WithEvents rbnGene6 As System.Windows.Forms.RadioButton
    Friend WithEvents rbnBPFTP As System.Windows.Forms.RadioButton
    Friend WithEvents cbxUseSSL As System.Windows.Forms.CheckBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents tbxHotList As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox13 As System.Windows.Forms.GroupBox

End Class
