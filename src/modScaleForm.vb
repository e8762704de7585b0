''' <summary>
''' Mono's own autoscaling of a form that sets AutoScaleBaseSize counts the growth of a tab page or
''' group box twice for the controls anchored Right or Bottom inside it. Each form calls ScaleForm
''' after InitializeComponent instead: the same factor, applied once, before the form is shown.
''' </summary>
Module modScaleForm

    Public Sub ScaleForm(ByVal window As Form)
        Dim fontSize As SizeF = Form.GetAutoScaleSize(window.Font)
        window.AutoScale = False
        window.Scale(Factor(fontSize.Width, window.AutoScaleBaseSize.Width), Factor(fontSize.Height, window.AutoScaleBaseSize.Height))
    End Sub

    ' As Mono reckons it: 0.08 more where the font differs from the designed one, so that its
    ' wider text still fits.
    Private Function Factor(ByVal size As Single, ByVal baseSize As Integer) As Single
        If size = baseSize Then Return 1
        Return size / baseSize + 0.08F
    End Function

End Module
