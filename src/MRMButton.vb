' Draws an image button on a PictureBox. The Paint handler clears the control to BackColor, draws
' the stored image according to SizeMode, and then lays a translucent rectangle over it while the
' pointer is on the control. MouseEnter and MouseLeave set the shared mouseIsHover flag and call
' Invalidate, which queues the repaint that shows or removes the overlay. Both handlers ignore the
' pointer while the control is disabled.
Option Strict On
Option Explicit On 

Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms


Public Class MRMButton
    Inherits System.Windows.Forms.PictureBox

    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        Me.New()

        'Required for Windows.Forms Class Composition Designer support
        If (Not container Is Nothing) Then
            container.Add(Me)
        End If

    End Sub

    Public Sub New()

        'This call is required by the Windows.Forms Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region "Property"

    ''' <summary>
    ''' The image is kept in _Image rather than in the base PictureBox image, so only the Paint
    ''' handler below draws it; setting it does not trigger a repaint.
    ''' </summary>
    Public Property Image() As Image
        Get
            Image = _Image
        End Get
        Set(ByVal Value As Image)
            _Image = Value
        End Set
    End Property

    Public Property HoverColor() As Color
        Get
            HoverColor = _HoverColor
        End Get
        Set(ByVal Value As Color)
            _HoverColor = Value
        End Set
    End Property

    ''' <summary>
    ''' This value is the alpha channel of the overlay, so it must stay between 0 and 255, or
    ''' Color.FromArgb throws when the hover overlay is painted; the default of 60 over white gives
    ''' a light wash.
    ''' </summary>
    Public Property HoverIntensity() As Integer
        Get
            HoverIntensity = _HoverIntensity
        End Get
        Set(ByVal Value As Integer)
            _HoverIntensity = Value
        End Set
    End Property

#End Region

    Private mouseIsHover As Boolean = False
    Private _Image As Image
    Private _HoverColor As Color = Color.White
    Private _HoverIntensity As Integer = 60

    Public Sub ImageButton_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
        If Me.Enabled Then
            mouseIsHover = True
            Me.Invalidate()
        End If
    End Sub

    Public Sub ImageButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        If Me.Enabled Then
            mouseIsHover = False
            Me.Invalidate()
        End If
    End Sub

    Public Sub ImageButton_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        Dim Bh As SolidBrush

        Dim Ratio As Double
        Dim NewH As Integer
        Dim NewL As Integer


        e.Graphics.Clear(Me.BackColor)
        If Me.Image IsNot Nothing Then
            If Me.SizeMode = PictureBoxSizeMode.Zoom Then


                '-------------------------- Calcul de la taille de zoom -----------------------------------------
                Ratio = 1
                ' Ratio is the shrink factor that fits the image inside the control while keeping
                ' its aspect ratio; an image that already fits keeps Ratio 1 and is drawn at its
                ' natural size. Example: a 400x200 image in a 100x100 control compares 4 with 2,
                ' so Ratio is 4 and the image is drawn at 100x50.
                If Me.Image.Width > Me.Width AndAlso Me.Image.Height > Me.Height Then
                    If Me.Image.Width / Me.Width > Me.Image.Height / Me.Height Then
                        Ratio = Me.Image.Width / Me.Width
                    Else
                        Ratio = Me.Image.Height / Me.Height
                    End If
                ElseIf Me.Image.Width > Me.Width Then
                    Ratio = Me.Image.Width / Me.Width
                Else
                    If Me.Image.Height > Me.Height Then
                        Ratio = Me.Image.Height / Me.Height

                    End If
                End If

                ' Ceiling rounds up so the scaled size never loses a pixel to truncation; the
                ' image is anchored at the top-left corner rather than centered.
                NewL = CInt(Math.Ceiling(Me.Image.Width / Ratio))
                NewH = CInt(Math.Ceiling(Me.Image.Height / Ratio))

                '-------------------------- Dessin de l'image -----------------------------------------
                e.Graphics.DrawImage(Me.Image, 0, 0, NewL, NewH)

            ElseIf Me.SizeMode = PictureBoxSizeMode.StretchImage Then
                e.Graphics.DrawImage(Me.Image, 0, 0, Me.Width, Me.Height)

            Else
                e.Graphics.DrawImage(Me.Image, 0, 0)
            End If
        End If

        ' Hover Shape
        If mouseIsHover Then
            Bh = New SolidBrush(System.Drawing.Color.FromArgb(Me.HoverIntensity, Me.HoverColor))
            e.Graphics.FillRectangle(Bh, 0, 0, Me.Width, Me.Height)
            ' The brush is created on each hover paint and disposed right after the fill, so no
            ' GDI brush is held between repaints.
            Bh.Dispose()
        End If

    End Sub

End Class
