Imports System.Drawing.Drawing2D
Imports PriveVex

''' <summary>
''' Tests PriveVex.ImageViewer on its own, without a form. The nested Visore subclass exposes the
''' control's protected displayed size and scroll limit and paints it into a bitmap by calling
''' OnPaint directly. NuovoVisore builds a 200 x 100 control holding a white picture; each test then
''' checks zoom limits, scroll clamping and the ScrollPositionChanging override, rotation, the fit
''' modes, or the drawn overlay following the scroll.
''' </summary>
Public Class ImageViewerControlTests

    ''' <summary>Exposes the control's protected sizes and paints it onto a bitmap.</summary>
    Private Class Visore
        Inherits PriveVex.ImageViewer

        ''' <summary>
        ''' The picture's size on screen after scaling.
        ''' </summary>
        Public ReadOnly Property Mostrata As Size
            Get
                Return DisplayImageSize
            End Get
        End Property

        ''' <summary>
        ''' How far the picture can scroll on each axis; ScrollPosition runs from its negative up to
        ''' 0.
        ''' </summary>
        Public ReadOnly Property Massimo As Size
            Get
                Return MaxScrollSize
            End Get
        End Property

        ''' <summary>
        ''' Paints the control into a white bitmap of its own size, so tests can probe pixels
        ''' without showing it on screen.
        ''' </summary>
        Public Function Dipingi() As Bitmap
            Dim foglio As New Bitmap(Width, Height)
            Using g = Graphics.FromImage(foglio)
                g.Clear(Color.White)
                OnPaint(New PaintEventArgs(g, ClientRectangle))
            End Using
            Return foglio
        End Function
    End Class

    Private Function NuovoVisore(larghezza As Integer, altezza As Integer, Optional barre As Boolean = True) As Visore
        ' With barre False, AutoScroll is off, which the fit-mode test uses.
        Dim v As New Visore With {.Size = New Size(200, 100), .AutoScroll = barre}
        v.CreateControl()
        Dim immagine As New Bitmap(larghezza, altezza)
        Using g = Graphics.FromImage(immagine)
            g.Clear(Color.White)
        End Using
        v.Image = immagine
        Return v
    End Function

    <Fact>
    Sub ZoomRidimensionaEntroIUnoEICentomilaPixel()
        Using v = NuovoVisore(400, 300)
            v.DisplayMode = DisplayMode.FitWindow
            v.Zoom(2)
            Assert.Equal(DisplayMode.Normal, v.DisplayMode)
            Assert.Equal(New Size(800, 600), v.Mostrata)
            ' 400 x 0.001 is 0.4 px, under one pixel, and 400 x 300 is 120000 px, over one hundred
            ' thousand, so both zooms are expected to leave 800 x 600 unchanged.
            v.Zoom(0.001F)
            Assert.Equal(New Size(800, 600), v.Mostrata)
            v.Zoom(300)
            Assert.Equal(New Size(800, 600), v.Mostrata)
            ' At 800 x 600 inside 200 x 100, at least one of the first two child controls must be
            ' visible.
            Assert.True(v.Controls(0).Visible Or v.Controls(1).Visible)
            ' From 1.5 to 2 the offset grows by 2 / 1.5, so the same corner stays in view.
            v.Zoom(1.5F)
            v.ScrollPosition = New Point(-150, -60)
            ' -150 and -60 times 2 / 1.5 give -200 and -80.
            v.Zoom(2)
            Assert.Equal(New Point(-200, -80), v.ScrollPosition)
        End Using
        ' A scale set before any image is kept for the image shown next.
        Using v As New Visore With {.Size = New Size(200, 100)}
            v.ScaleSize = New SizeF(2, 2)
            v.Image = New Bitmap(40, 30)
            Assert.Equal(New Size(80, 60), v.Mostrata)
        End Using
    End Sub

    <Fact>
    Sub LoScorrimentoSiFermaAiBordiEPuoEssereCambiato()
        Using v = NuovoVisore(400, 300)
            ' Scrolling far past either end stops at the limits: -Massimo on the far side and 0 on
            ' the near side, with the other axis kept.
            v.ScrollBy(-1000, -1000)
            Assert.Equal(New Point(-v.Massimo.Width, -v.Massimo.Height), v.ScrollPosition)
            v.ScrollBy(5000, 0)
            Assert.Equal(New Point(0, -v.Massimo.Height), v.ScrollPosition)
            ' The handler rewrites the requested position, so the control keeps (-10, -20) instead
            ' of (-100, -100).
            AddHandler v.ScrollPositionChanging, Sub(s, e) e.Position = New Point(-10, -20)
            v.ScrollPosition = New Point(-100, -100)
            Assert.Equal(New Point(-10, -20), v.ScrollPosition)
        End Using
    End Sub

    <Fact>
    Sub UnQuartoDiGiroScambiaILati()
        Using v = NuovoVisore(400, 300)
            v.RotateFlip(RotateFlipType.Rotate90FlipNone)
            Assert.Equal(New Size(300, 400), v.Image.Size)
            Assert.Equal(New Size(300, 400), v.Mostrata)
        End Using
    End Sub

    <Fact>
    Sub IModiAdattatiDannoLaScalaCheEntra()
        Using v = NuovoVisore(400, 300, barre:=False)
            v.DisplayMode = DisplayMode.FitWindow
            ' 400 x 300 in 200 x 100 takes the smaller scale, 100 / 300 = 1/3, and 400 / 3 gives
            ' 133.
            Assert.Equal(New Size(133, 100), v.Mostrata)
            Assert.Equal(New Point(0, 0), v.ScrollPosition)
            v.DisplayMode = DisplayMode.FitWidth
            ' FitWidth uses 200 / 400 = 0.5, giving 200 x 150, which leaves 150 - 100 = 50 px to
            ' scroll vertically, hence -50.
            Assert.Equal(New Size(200, 150), v.Mostrata)
            v.ScrollBy(0, -1000)
            Assert.Equal(New Point(0, -50), v.ScrollPosition)
            v.DisplayMode = DisplayMode.FitHeight
            Assert.Equal(New Size(133, 100), v.Mostrata)
        End Using
    End Sub

    <Fact>
    Sub LOcchioDipintoSegueLoScorrimento()
        Using v = NuovoVisore(400, 300)
            Dim campo As New EyeBallFiled("campo")
            campo.Path.AddRectangle(New Rectangle(60, 50, 30, 20))
            v.DrawObject = New EyeBall(campo) With {.Pen = New Pen(Color.Red)}
            v.ScrollPosition = New Point(-50, -40)
            Using foglio = v.Dipingi()
                ' At scale 1, the rectangle's corner (60, 50) minus the offset (50, 40) lands at
                ' (10, 10), while the unscrolled corner (60, 50) stays white.
                Assert.Equal(Color.Red.ToArgb(), foglio.GetPixel(10, 10).ToArgb())
                Assert.Equal(Color.White.ToArgb(), foglio.GetPixel(60, 50).ToArgb())
            End Using
        End Using
    End Sub

End Class
