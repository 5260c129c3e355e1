''' <summary>
''' One window with an MRMButton showing the image file named by the first argument; each click on
''' it advances the MRMProgressBar below by 10 of 100.
''' </summary>
Module Program

    Sub Main(ByVal Args As String())
        Dim Bar As New MRMProgressBar With {.Dock = DockStyle.Bottom, .Height = 30, .FillColor = Color.SteelBlue, .Maximum = 100}
        Dim Button As New MRMButton With {.Dock = DockStyle.Fill, .SizeMode = PictureBoxSizeMode.Zoom, .HoverColor = Color.Yellow, .HoverIntensity = 120}
        If Args.Length > 0 Then Button.Image = Image.FromFile(Args(0))
        AddHandler Button.Click, Sub() Bar.Value += 10

        Dim Window As New Form With {.Text = "MRM controls", .ClientSize = New Size(320, 270)}
        Window.Controls.Add(Button)
        Window.Controls.Add(Bar)
        Application.Run(Window)
    End Sub

End Module
