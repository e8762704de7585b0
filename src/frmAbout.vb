''' <summary>
''' Shows a fixed-size About dialog built in code, with a label giving the application's product
''' name and version and an OK button. OK is also the accept button, so pressing Enter clicks it and
''' btnOK_Click closes the form. The title and label text are read from Application once, in the
''' constructor.
''' </summary>
Public Class frmAbout
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblProgram As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        lblProgram = New System.Windows.Forms.Label
        btnOK = New System.Windows.Forms.Button
        lblProgram.Location = New System.Drawing.Point(16, 16)
        lblProgram.Size = New System.Drawing.Size(260, 40)
        lblProgram.Text = Application.ProductName & " " & Application.ProductVersion
        btnOK.Location = New System.Drawing.Point(104, 64)
        btnOK.Text = "OK"
        Controls.Add(lblProgram)
        Controls.Add(btnOK)
        AcceptButton = btnOK
        ClientSize = New System.Drawing.Size(290, 100)
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        Text = "About " & Application.ProductName
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

End Class
