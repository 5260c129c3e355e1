''' <summary>
''' Tests MRMButton by painting it off screen with Shot and reading pixels. A solid red bitmap on a
''' blue button shows exactly where each SizeMode puts the image, a subclass fires the protected
''' mouse handlers to check the hover wash, and a designer container checks ownership.
''' </summary>
Public Class MRMButtonTests

    ''' <summary>
    ''' Shows a red image in a blue button and checks that red covers just the top left
    ''' DrawnWidth x DrawnHeight pixels.
    ''' </summary>
    Private Shared Sub AssertDrawn(ByVal Mode As PictureBoxSizeMode, ByVal ImageWidth As Integer, ByVal ImageHeight As Integer, _
                                   ByVal Width As Integer, ByVal Height As Integer, ByVal DrawnWidth As Integer, ByVal DrawnHeight As Integer)
        Dim Picture As New Bitmap(ImageWidth, ImageHeight)
        Using G As Graphics = Graphics.FromImage(Picture)
            G.Clear(Color.Red)
        End Using
        Dim Drawn As Bitmap = Shot(New MRMButton With {.Size = New Size(Width, Height), .BackColor = Color.Blue, .SizeMode = Mode, .Image = Picture})
        ' The last red pixel sits at DrawnWidth-1, DrawnHeight-1; the first pixel past each edge
        ' must be blue, but only where that edge falls inside the control.
        AssertColor(Color.Red, Drawn.GetPixel(DrawnWidth - 1, DrawnHeight - 1))
        If DrawnWidth < Width Then AssertColor(Color.Blue, Drawn.GetPixel(DrawnWidth, 0))
        If DrawnHeight < Height Then AssertColor(Color.Blue, Drawn.GetPixel(0, DrawnHeight))
    End Sub

    ''' <summary>
    ''' A 400x200 image under Zoom shrinks by 1/4 to 100x50, while a 40x20 image keeps its own size,
    ''' so Zoom is expected not to enlarge.
    ''' </summary>
    <Theory>
    <InlineData(PictureBoxSizeMode.Zoom, 400, 200, 100, 50)>
    <InlineData(PictureBoxSizeMode.Zoom, 40, 20, 40, 20)>
    <InlineData(PictureBoxSizeMode.StretchImage, 400, 200, 100, 100)>
    <InlineData(PictureBoxSizeMode.Normal, 400, 20, 100, 20)>
    Public Sub DrawsItsImageBySizeMode(ByVal Mode As PictureBoxSizeMode, ByVal ImageWidth As Integer, ByVal ImageHeight As Integer, _
                                       ByVal DrawnWidth As Integer, ByVal DrawnHeight As Integer)
        AssertDrawn(Mode, ImageWidth, ImageHeight, 100, 100, DrawnWidth, DrawnHeight)
    End Sub

    ' In a 100x50 control: the side that overflows most sets the ratio, and sizes round up.
    <Theory>
    <InlineData(250, 150, 84, 50)>
    <InlineData(200, 40, 100, 20)>
    <InlineData(40, 100, 20, 50)>
    Public Sub ZoomFitsTheWholeImageInTheControl(ByVal ImageWidth As Integer, ByVal ImageHeight As Integer, _
                                                 ByVal DrawnWidth As Integer, ByVal DrawnHeight As Integer)
        ' For 250x150 in 100x50 the width scale is 0.4 and the height scale 1/3; the smaller wins,
        ' so 250/3 = 83.3 rounds up to 84 by 50.
        AssertDrawn(PictureBoxSizeMode.Zoom, ImageWidth, ImageHeight, 100, 50, DrawnWidth, DrawnHeight)
    End Sub

    ''' <summary>
    ''' Exposes the protected OnMouseEnter and OnMouseLeave so a test can move the pointer in and
    ''' out without a real mouse.
    ''' </summary>
    Private Class PointedButton
        Inherits MRMButton

        Public Sub Pass(ByVal Entering As Boolean)
            If Entering Then OnMouseEnter(EventArgs.Empty) Else OnMouseLeave(EventArgs.Empty)
        End Sub
    End Class

    <Fact>
    Public Sub WashesHoverColorOverItselfWhileTheMouseIsIn()
        Dim Button As New PointedButton With {.Size = New Size(20, 20), .BackColor = Color.Blue, .HoverColor = Color.Red}
        Button.Pass(True)
        ' The expected colour is red laid over blue at alpha 60 of 255: red 60 and blue 255-60 =
        ' 195, with tolerance 1 for rounding.
        AssertColor(Color.FromArgb(60, 0, 195), Shot(Button).GetPixel(19, 19), 1)
        Button.Pass(False)
        AssertColor(Color.Blue, Shot(Button).GetPixel(19, 19))
        ' A disabled button must show no wash even when the pointer enters.
        Button.Enabled = False
        Button.Pass(True)
        AssertColor(Color.Blue, Shot(Button).GetPixel(0, 0))
    End Sub

    <Fact>
    Public Sub DesignerContainerHoldsAndDisposesIt()
        Dim Container As New System.ComponentModel.Container()
        ' The constructor taking a container is expected to add the button to it, so disposing the
        ' container disposes the button.
        Dim Button As New MRMButton(Container)
        Assert.Same(Button, Container.Components(0))
        Container.Dispose()
        Assert.True(Button.IsDisposed)
    End Sub

End Class
