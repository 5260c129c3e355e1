''' <summary>
''' Paints a progress bar on a PictureBox. The filled share of the control is Value divided by
''' Maximum, drawn from the left edge when horizontal or up from the bottom when vertical, followed
''' by an optional one-pixel border. Every property setter repaints at once with Refresh, but only
''' when the new value differs from the stored one. The fill brush is cached in mainBrush. The fill
''' color and direction setters and a resize dispose it, and the next Draw rebuilds it as a
''' gradient, or as a solid brush when FillEndColor is Transparent.
''' </summary>
Public Class MRMProgressBar
    Inherits System.Windows.Forms.PictureBox

    ''' <summary>
    ''' Member order fixes the numeric values, which match LinearGradientMode's Horizontal and
    ''' Vertical, so Draw also passes that value as the gradient mode.
    ''' </summary>
    Enum ProgressBarDirection
        DIRECTION_HORIZONTAL
        DIRECTION_VERTICAL
    End Enum

#Region "Variables"

    ''' <summary>
    ''' Cached between paints. Any change to size, fill colors or direction disposes it so that Draw
    ''' rebuilds it.
    ''' </summary>
    Private mainBrush As Brush

    Private _Value As Long = 0
    Private _Maximum As Long = 100
    Private _FillColor As Color = Color.White
    Private _FillEndColor As Color = Color.Transparent
    Private _BorderStyle As BorderStyle = BorderStyle.FixedSingle
    Private _BorderColor As Color = Color.Black
    Private _Direction As ProgressBarDirection = ProgressBarDirection.DIRECTION_HORIZONTAL

#End Region

#Region "Properties"

    Public Property Value() As Long
        Get
            Return _Value
        End Get
        Set(ByVal Value As Long)
            ' The equality check skips the synchronous Refresh when the same value is assigned
            ' again, so repeated identical updates cost no repaint.
            If Value <> Me._Value Then
                Me._Value = Value
                ' Suirdraw
                Me.Refresh()
            End If
        End Set
    End Property ' Value

    Public Property Maximum() As Long
        Get
            Return _Maximum
        End Get
        Set(ByVal Value As Long)
            If Value <> Me._Maximum Then
                Me._Maximum = Value
                ' Suirdraw
                Me.Refresh()
            End If
        End Set
    End Property ' Maximum

    Public Property FillColor() As Color
        Get
            Return _FillColor
        End Get
        Set(ByVal Value As Color)
            If Value <> Me._FillColor Then
                Me._FillColor = Value
                ' Suirdraw
                If mainBrush IsNot Nothing Then
                    mainBrush.Dispose()
                    mainBrush = Nothing
                End If
                Me.Refresh()
            End If
        End Set
    End Property ' FillColor


    Public Property FillEndColor() As Color
        Get
            Return _FillEndColor
        End Get
        Set(ByVal Value As Color)
            If Value <> Me._FillEndColor Then
                Me._FillEndColor = Value
                ' Suirdraw
                If mainBrush IsNot Nothing Then
                    mainBrush.Dispose()
                    mainBrush = Nothing
                End If
                Me.Refresh()
            End If
        End Set
    End Property ' FillEndColor


    ''' <summary>
    ''' Only None versus any other value matters here: every non-None style draws the same one-pixel
    ''' rectangle in BorderColor.
    ''' </summary>
    Public Property BorderStyle() As BorderStyle
        Get
            Return _BorderStyle
        End Get
        Set(ByVal Value As BorderStyle)
            If Value <> Me._BorderStyle Then
                Me._BorderStyle = Value
                ' Suirdraw
                Me.Refresh()
            End If
        End Set
    End Property ' BorderStyle

    Public Property BorderColor() As Color
        Get
            Return _BorderColor
        End Get
        Set(ByVal Value As Color)
            ' The cached brush is left alone here because the border pen is created fresh in each
            ' Draw.
            If Value <> Me._BorderColor Then
                Me._BorderColor = Value
                ' Suirdraw
                Me.Refresh()
            End If
        End Set
    End Property ' BorderColor

    Public Property Direction() As ProgressBarDirection
        Get
            Return _Direction
        End Get
        Set(ByVal Value As ProgressBarDirection)
            If Value <> Me._Direction Then
                Me._Direction = Value
                ' Suirdraw
                If mainBrush IsNot Nothing Then
                    mainBrush.Dispose()
                    mainBrush = Nothing
                End If
                Me.Refresh()
            End If
        End Set
    End Property ' Direction

#End Region

    Public Sub New()
        InitializeComponent()
        ' Double buffering hides the flicker from the synchronous Refresh calls that every setter
        ' and every resize make.
        Me.DoubleBuffered = True
    End Sub ' New

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Base PictureBox painting, including the Paint event, runs first, so the bar is drawn on
        ' top of whatever it produces.
        MyBase.OnPaint(e)
        Draw(e)
    End Sub ' OnPaint

    ' Change of size
    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        MyBase.OnResize(e)
        ' A gradient brush is sized to the old client rectangle, so a resize must discard it
        ' before repainting.
        If mainBrush IsNot Nothing Then
            mainBrush.Dispose()
            mainBrush = Nothing
        End If
        ' Suirdraw
        Me.Refresh()
    End Sub ' Overrides OnResize

    ' Visual drawing of the GaugeBar
    Private Sub Draw(ByVal e As System.Windows.Forms.PaintEventArgs)

        ' Creation of a new pen with the border color
        Dim mainPen As Pen = New Pen(Me.BorderColor)

        Dim rectBrush As RectangleF
        Dim rectFul As RectangleF

        If mainBrush Is Nothing Then
            ' The gradient spans the whole control, not just the filled part, so a partly filled
            ' bar shows only the starting share of the color ramp.
            If Me.FillEndColor <> Color.Transparent Then
                rectBrush = New RectangleF(0, 0, Me.Width, Me.Height)
                mainBrush = New System.Drawing.Drawing2D.LinearGradientBrush(rectBrush, _
                                                                             Me.FillColor, Me.FillEndColor, _
                                                                             CType(Me.Direction, System.Drawing.Drawing2D.LinearGradientMode))
            Else
                mainBrush = New SolidBrush(Me.FillColor)
            End If
        End If

        If (Me.Direction = ProgressBarDirection.DIRECTION_HORIZONTAL) Then
            ' Example: with Value 50, Maximum 100 and Width 150, the bar fills 75 pixels from the
            ' left.
            rectFul = New RectangleF(0, 0, PourMax(Me.Value, Me.Maximum, Me.Width), Me.Height)
        Else
            ' Vertical bars grow upward: with Value 30, Maximum 100 and Height 200, PourMax gives
            ' 60, so the fill starts at y 140 and is 60 tall.
            rectFul = New RectangleF(0, Me.Height - PourMax(Me.Value, Me.Maximum, Me.Height), _
                                     Me.Width, PourMax(Me.Value, Me.Maximum, Me.Height))
        End If

        e.Graphics.FillRectangle(mainBrush, rectFul)

        ' Dessin du rectangle
        If BorderStyle <> BorderStyle.None Then
            ' Width - 1 and Height - 1 keep the outline inside the client area, because a
            ' one-pixel pen draws one pixel beyond the given size.
            e.Graphics.DrawRectangle(mainPen, 0, 0, Me.Width - 1, Me.Height - 1)
        End If

        ' Destruction de la GDI
        mainPen.Dispose()
        mainPen = Nothing
        rectFul = Nothing
        rectBrush = Nothing

    End Sub ' Draw

    Private Function PourMax(ByVal Pos As Long, ByVal Tot As Long, ByVal Max As Integer) As Single
        ' A zero Maximum would make the division return NaN or Infinity, so an empty bar is drawn
        ' instead.
        If Tot = 0 Then
            Return 0
        Else
            ' The / operator divides as Double even for Long operands, so the fraction survives
            ' before it is scaled to pixels.
            Return CSng(Pos / Tot * Max)
        End If
    End Function

End Class
