''' <summary>
''' Paints Image either at its own pixel size from the top-left corner or, in RatioStretch, scaled
''' by one factor to fit the client area and centered. The Image and ImageSizeMode setters
''' invalidate the control, and ResizeRedraw repaints it on resize, so each OnPaint works out the
''' layout from the current sizes. With no image, only the background is cleared.
''' </summary>
Public Enum SizeMode
    Normal
    RatioStretch
End Enum

''' <summary>
''' Shows Image. RatioStretch fits the picture in the control, keeping its proportions.
''' </summary>
Public Class Viewer
    Inherits Control

    Private viewerImage As Image
    Private viewerSizeMode As SizeMode = SizeMode.RatioStretch

    Public Sub New()
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
    End Sub

    Public Property Image() As Image
        Get
            Return viewerImage
        End Get
        Set(ByVal value As Image)
            viewerImage = value
            Invalidate()
        End Set
    End Property

    Public Property ImageSizeMode() As SizeMode
        Get
            Return viewerSizeMode
        End Get
        Set(ByVal value As SizeMode)
            viewerSizeMode = value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        e.Graphics.Clear(BackColor)
        If viewerImage Is Nothing Then Exit Sub
        Dim area As Rectangle
        If viewerSizeMode = SizeMode.RatioStretch Then
            ' The smaller ratio wins so both sides fit: an 800x400 image in a 400x300 control
            ' scales by 0.5 to 400x200 and is drawn at (0, 50).
            Dim scale As Double = Math.Min(ClientSize.Width / viewerImage.Width, ClientSize.Height / viewerImage.Height)
            Dim w As Integer = CInt(viewerImage.Width * scale)
            Dim h As Integer = CInt(viewerImage.Height * scale)
            area = New Rectangle((ClientSize.Width - w) \ 2, (ClientSize.Height - h) \ 2, w, h)
        Else
            area = New Rectangle(0, 0, viewerImage.Width, viewerImage.Height)
        End If
        e.Graphics.DrawImage(viewerImage, area)
    End Sub

End Class
