''' <summary>
''' Tests MRMProgressBar through painted pixels on a 200x100 borderless bar with a blue back and red
''' fill, each built fresh by Gauge.
''' </summary>
Public Class MRMProgressBarTests

    Private Shared Function Gauge(ByVal Value As Long, ByVal Maximum As Long, _
                                  Optional ByVal Direction As MRMProgressBar.ProgressBarDirection = MRMProgressBar.ProgressBarDirection.DIRECTION_HORIZONTAL) As MRMProgressBar
        Return New MRMProgressBar With {.Size = New Size(200, 100), .BackColor = Color.Blue, .FillColor = Color.Red, _
                                        .BorderStyle = BorderStyle.None, .Direction = Direction, .Maximum = Maximum, .Value = Value}
    End Function

    <Fact>
    Public Sub FillsValueOverMaximumFromTheLeftOrTheBottom()
        ' 30 of 100 across 200 pixels fills 60 columns, 0 to 59.
        Dim Across As Bitmap = Shot(Gauge(30, 100))
        AssertColor(Color.Red, Across.GetPixel(59, 50))
        AssertColor(Color.Blue, Across.GetPixel(60, 50))
        ' Upright, 25 of 100 over 100 rows fills rows 75 to 99 from the bottom.
        Dim Upward As Bitmap = Shot(Gauge(25, 100, MRMProgressBar.ProgressBarDirection.DIRECTION_VERTICAL))
        AssertColor(Color.Red, Upward.GetPixel(100, 75))
        AssertColor(Color.Blue, Upward.GetPixel(100, 74))
        ' A Maximum of 0 must leave the bar empty whatever the Value.
        AssertColor(Color.Blue, Shot(Gauge(30, 0)).GetPixel(0, 50))
    End Sub

    <Fact>
    Public Sub FillsSolidOrWithAGradientAcrossTheControl()
        Dim Bar As MRMProgressBar = Gauge(50, 100)
        AssertColor(Color.Red, Shot(Bar).GetPixel(99, 50))
        Bar.FillEndColor = Color.Lime
        Dim Graded As Bitmap = Shot(Bar)
        AssertColor(Color.Red, Graded.GetPixel(0, 50), 4)
        ' The gradient spans the whole 200-pixel width, not just the filled half, so column 99
        ' sits near the midpoint and gets about 128 red and 128 green.
        AssertColor(Color.FromArgb(128, 128, 0), Graded.GetPixel(99, 50), 4)
    End Sub

    ' The cached brush must follow every change that shapes it.
    <Fact>
    Public Sub GradientFollowsColourSizeAndDirection()
        Dim Bar As MRMProgressBar = Gauge(100, 100)
        Bar.FillEndColor = Color.Lime
        ' Painting once here builds the brush before the changes below, so each later check shows
        ' it was rebuilt.
        Shot(Bar)
        Bar.FillColor = Color.Yellow
        AssertColor(Color.Yellow, Shot(Bar).GetPixel(0, 50), 4)
        Bar.Width = 100
        AssertColor(Color.Lime, Shot(Bar).GetPixel(99, 50), 4)
        Bar.Direction = MRMProgressBar.ProgressBarDirection.DIRECTION_VERTICAL
        Dim Upright As Bitmap = Shot(Bar)
        ' Upright, the gradient runs from FillColor at the top to FillEndColor at the bottom.
        AssertColor(Color.Yellow, Upright.GetPixel(99, 0), 4)
        AssertColor(Color.Lime, Upright.GetPixel(0, 99), 4)
    End Sub

    <Fact>
    Public Sub DrawsAOnePixelBorderUnlessBorderStyleIsNone()
        Dim Bar As MRMProgressBar = Gauge(0, 100)
        AssertColor(Color.Blue, Shot(Bar).GetPixel(0, 0))
        Bar.BorderColor = Color.Lime
        ' With Value 0 nothing is filled, so the corners show the lime frame and the pixels one
        ' step inside show blue, proving the border is one pixel wide.
        Bar.BorderStyle = BorderStyle.Fixed3D
        Dim Framed As Bitmap = Shot(Bar)
        AssertColor(Color.Lime, Framed.GetPixel(0, 0))
        AssertColor(Color.Lime, Framed.GetPixel(199, 99))
        AssertColor(Color.Blue, Framed.GetPixel(1, 1))
        AssertColor(Color.Blue, Framed.GetPixel(198, 98))
    End Sub

End Class
