Imports PriveVex

''' <summary>
''' Shows the picture named on the command line in a PriveVex.ImageViewer.
''' + and - zoom, R turns a quarter, F switches FitWindow and Normal. Drag, wheel and scroll bars
''' are the control's own.
''' </summary>
Module Esempio

    Private scala As Single = 1

    Sub Main(argomenti As String())
        Dim finestra As New Form With {.Text = "PriveVex", .Size = New Size(800, 600), .KeyPreview = True}
        Dim visore As New ImageViewer With {.Dock = DockStyle.Fill}
        finestra.Controls.Add(visore)
        visore.Image = Image.FromFile(argomenti(0))

        Dim campo As New EyeBallFiled("EyeBall")
        campo.Path.AddRectangle(New Rectangle(20, 20, 120, 40))
        visore.DrawObject = New EyeBall(campo) With {.Pen = New Pen(Color.Red, 2)}

        AddHandler finestra.KeyDown,
            Sub(s, e)
                Select Case e.KeyCode
                    Case Keys.Add, Keys.Oemplus
                        scala *= 1.25F
                        visore.Zoom(scala)
                    Case Keys.Subtract, Keys.OemMinus
                        scala /= 1.25F
                        visore.Zoom(scala)
                    Case Keys.R
                        visore.RotateFlip(RotateFlipType.Rotate90FlipNone)
                    Case Keys.F
                        visore.DisplayMode = If(visore.DisplayMode = DisplayMode.FitWindow, DisplayMode.Normal, DisplayMode.FitWindow)
                        scala = visore.ScaleSize.Width
                End Select
            End Sub

        Application.Run(finestra)
    End Sub

End Module
