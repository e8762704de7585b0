''' <summary>
''' Mono's own autoscaling of a form that sets AutoScaleBaseSize counts the growth of a tab page or
''' group box twice for the controls anchored Right or Bottom inside it. Each form calls ScaleForm
''' after InitializeComponent instead: the same factor, applied once, before the form is shown.
''' </summary>
Module modScaleForm

    Public Sub ScaleForm(ByVal window As Form)
        Dim fontSize As SizeF = Form.GetAutoScaleSize(window.Font)
        window.AutoScale = False
        window.Scale(fontSize.Width / window.AutoScaleBaseSize.Width, fontSize.Height / window.AutoScaleBaseSize.Height)
    End Sub

End Module
