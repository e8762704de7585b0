''' <summary>
''' A StatusBar that can show a progress bar in one of its panels. Setting setProgressBar to a
''' panel index puts the bar into that panel.
''' </summary>
Public Class ExtendedStatusBar
    Inherits StatusBar

    Public progressBar As New SPB.SmoothProgressBar
    Private progressPanel As Integer = -1

    Public Property setProgressBar() As Integer
        Get
            Return progressPanel
        End Get
        Set(ByVal value As Integer)
            progressPanel = value
            If Not Controls.Contains(progressBar) Then Controls.Add(progressBar)
            PlaceProgressBar()
        End Set
    End Property

    Private Sub PlaceProgressBar()
        If progressPanel < 0 OrElse progressPanel >= Panels.Count Then Exit Sub
        ' Panels after the bar's panel keep their width; a spring panel takes what is left.
        Dim right As Integer = ClientSize.Width - SystemInformation.VerticalScrollBarWidth
        For i As Integer = Panels.Count - 1 To progressPanel + 1 Step -1
            right -= Panels(i).Width
        Next
        Dim width As Integer = Panels(progressPanel).Width
        progressBar.SetBounds(right - width + 2, 3, width - 4, ClientSize.Height - 5)
    End Sub

    ' Layout also follows the form's scaling, which would otherwise move the bar out of its panel.
    Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
        MyBase.OnLayout(e)
        PlaceProgressBar()
    End Sub

    ' Mono gives a spring panel its width on Resize, after Layout.
    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        PlaceProgressBar()
    End Sub

End Class
