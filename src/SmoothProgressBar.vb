Namespace Global.SPB

    ''' <summary>
    ''' A progress bar drawn as one smooth bar in BarColor1.
    ''' </summary>
    Public Class SmoothProgressBar
        Inherits UserControl

        ''' <summary>
        ''' The Minimum and Maximum setters keep minValue no greater than maxValue, and Value keeps
        ''' barValue between them.
        ''' </summary>
        Private minValue As Integer = 0
        Private maxValue As Integer = 100
        Private barValue As Integer = 0
        Private barColor As Color = Color.ForestGreen

        Public Sub New()
            ' UserPaint with double buffering lets OnPaint draw the whole bar without flicker, and
            ' ResizeRedraw repaints on resize so the filled width follows the new width.
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
        End Sub

        Public Property Minimum() As Integer
            Get
                Return minValue
            End Get
            Set(ByVal value As Integer)
                minValue = value
                If maxValue < minValue Then maxValue = minValue
                ' Reassigning Value moves the old value into the new range: with range 0 to 100
                ' and value 50, setting Minimum to 60 moves the value to 60.
                Me.Value = barValue
            End Set
        End Property

        Public Property Maximum() As Integer
            Get
                Return maxValue
            End Get
            Set(ByVal value As Integer)
                maxValue = value
                If minValue > maxValue Then minValue = maxValue
                Me.Value = barValue
            End Set
        End Property

        ''' <summary>
        ''' Kept between Minimum and Maximum.
        ''' </summary>
        Public Property Value() As Integer
            Get
                Return barValue
            End Get
            Set(ByVal value As Integer)
                ' Input outside the range is clamped, not rejected: in 0 to 100, 150 becomes 100
                ' and -5 becomes 0.
                barValue = Math.Max(minValue, Math.Min(maxValue, value))
                Invalidate()
            End Set
        End Property

        Public Property BarColor1() As Color
            Get
                Return barColor
            End Get
            Set(ByVal value As Color)
                barColor = value
                Invalidate()
            End Set
        End Property

        Public Sub PerformStep()
            ' At Maximum a step leaves the value unchanged because of the clamp.
            Me.Value = barValue + 1
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            e.Graphics.Clear(BackColor)
            ' An empty range draws only the background and keeps the division below from dividing
            ' by zero.
            If maxValue > minValue Then
                ' CLng widens the product so width times range cannot overflow Integer; a width of
                ' 200 at value 25 of 0 to 100 fills 200 * 25 \ 100 = 50 pixels.
                Dim filled As Integer = CInt(ClientSize.Width * CLng(barValue - minValue) \ (maxValue - minValue))
                Using brush As New SolidBrush(barColor)
                    e.Graphics.FillRectangle(brush, 0, 0, filled, ClientSize.Height)
                End Using
            End If
        End Sub

    End Class

End Namespace
