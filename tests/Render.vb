''' <summary>
''' Paints a control the way its window would, so that a test can read its pixels.
''' </summary>
Friend Module Render

    Function Shot(ByVal Control As Control) As Bitmap
        Dim Picture As New Bitmap(Control.Width, Control.Height)
        Control.DrawToBitmap(Picture, New Rectangle(Point.Empty, Control.Size))
        Return Picture
    End Function

    Sub AssertColor(ByVal Expected As Color, ByVal Actual As Color, Optional ByVal Tolerance As Integer = 0)
        Assert.True(Math.Abs(CInt(Expected.R) - Actual.R) <= Tolerance AndAlso _
                    Math.Abs(CInt(Expected.G) - Actual.G) <= Tolerance AndAlso _
                    Math.Abs(CInt(Expected.B) - Actual.B) <= Tolerance, _
                    "Expected " & Expected.ToString() & ", got " & Actual.ToString())
    End Sub

End Module
