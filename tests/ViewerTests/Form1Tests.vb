Imports System.IO
Imports System.Linq
Imports System.Drawing.Printing

''' <summary>
''' Drives ImageViewer.Form1 end to end by calling its private event handlers through Aiuto's
''' reflection helpers, then checking its controls and private fields. Each test makes a fresh temp
''' folder of red PNGs with NuovaCartella, opens the form with Avvia (which waits until the loaded
''' picture matches dimensioneOriginale), and disposes it through Using. Tests that open a modal
''' dialog arm Rispondi before the click, because the click does not return until the dialog closes.
''' Print tests paint onto a bitmap sheet instead of a printer, so pixel probes can check placement.
''' </summary>
Public Class Form1Tests

    ''' <summary>
    ''' Reads the private field "lista"; if that field is renamed, GetField gives Nothing and Leggi
    ''' fails with a null reference.
    ''' </summary>
    Private Function Lista(f As ImageViewer.Form1) As ArrayList
        Return CType(Leggi(f, "lista"), ArrayList)
    End Function

    ''' <summary>
    ''' Position in Lista of the picture on screen, read from the private field "indiceImmagine".
    ''' </summary>
    Private Function Indice(f As ImageViewer.Form1) As Integer
        Return CInt(Leggi(f, "indiceImmagine"))
    End Function

    <Fact>
    Sub AvvioSuUnFileElencaLaCartellaMostraIlFileERiempieLeMiniature()
        ' Starting on b.png, the middle file, checks that the whole folder is listed and that the
        ' index points at the opened file, whatever the listing order.
        Dim cartella = NuovaCartella(New Size(40, 30), New Size(50, 20), New Size(60, 60))
        Using f = Avvia(Path.Combine(cartella, "b.png"))
            Assert.Equal(3, Lista(f).Count)
            Assert.Equal(Path.Combine(cartella, "b.png"), Lista(f)(Indice(f)))
            Assert.Equal(Path.Combine(cartella, "b.png"), f.pbSchermo.ImageLocation)
            ' A 50 x 20 picture, smaller than the panel, is shown at its own size.
            Assert.Equal(New Size(50, 20), f.pbSchermo.Size)
            Assert.Equal("b.png", f.lblPercorso.Text)
            ' The thumbnail strip keeps its own list, which must also hold all three entries.
            Assert.Equal(3, CType(Leggi(f.PreviewSlideShow1, "_listaImmagini"), ArrayList).Count)
            Assert.Equal(Indice(f), f.PreviewSlideShow1.Indice)
            Assert.True(f.btnAvanti.Enabled)
        End Using
    End Sub

    <Fact>
    Sub AvantiEIndietroRicominciano()
        Dim cartella = NuovaCartella(New Size(40, 30), New Size(50, 20), New Size(60, 60))
        Using f = Avvia(Path.Combine(cartella, "a.png"))
            Dim ultimo As String = Lista(f)(2)
            ' Calling CreaLista again on the last entry makes it current without reopening the
            ' form, so the next clicks start from index 2.
            Chiama(f, "CreaLista", ultimo)
            ' Avanti from index 2 of 3 must wrap to 0, and Indietro from 0 must wrap back to 2.
            Clic(f, "btn_Avanti_Indietro_Click", f.btnAvanti)
            Assert.Equal(0, Indice(f))
            Assert.Equal(Path.GetFileName(Lista(f)(0)), f.lblPercorso.Text)
            Clic(f, "btn_Avanti_Indietro_Click", f.btnIndietro)
            Assert.Equal(2, Indice(f))
            Assert.Equal(Path.GetFileName(ultimo), f.lblPercorso.Text)
            Assert.Equal(2, f.PreviewSlideShow1.Indice)
        End Using
    End Sub

    <Fact>
    Sub Zoom100MostraLaDimensioneRealeAncheDopoUnaRotazione()
        Using f = Avvia(Path.Combine(NuovaCartella(New Size(2000, 1500)), "a.png"))
            ' A 2000 x 1500 picture, larger than the panel, opens fitted to the panel's exact
            ' size.
            Assert.Equal(f.pnlSchermo.Size, f.pbSchermo.Size)
            Clic(f, "btnZoom100_Click", f.btnZoom100)
            Assert.Equal(New Size(2000, 1500), f.pbSchermo.Size)
            Assert.Equal(New Point(0, 0), f.pbSchermo.Location)
            Clic(f, "btnRuota", f.btnRuotaOrario)
            ' Zooming out between the turn and Zoom100 means Zoom100 must undo a scale, not just
            ' keep the turned size.
            Clic(f, "btnZoom_Click", f.btnZoomIndietro)
            Clic(f, "btnZoom100_Click", f.btnZoom100)
            Assert.Equal(New Size(1500, 2000), f.pbSchermo.Size)
        End Using
    End Sub

    <Fact>
    Sub ZoomAreaVisibileAdattaLImmagineAlPannello()
        Using f = Avvia(Path.Combine(NuovaCartella(New Size(40, 30)), "a.png"))
            ' The box takes the panel's exact size and sits at the origin even for a 40 x 30
            ' picture.
            Clic(f, "btnZoomEstensioni_Click", f.btnZoomEstensioni)
            Assert.Equal(f.pnlSchermo.Size, f.pbSchermo.Size)
            Assert.Equal(New Point(0, 0), f.pbSchermo.Location)
        End Using
    End Sub

    <Fact>
    Sub ZoomAvantiEIndietroMoltiplicanoLaDimensione()
        Using f = Avvia(Path.Combine(NuovaCartella(New Size(1000, 500)), "a.png"))
            ' Each step scales by 10 percent: 1000 x 500 goes to 1100 x 550, then times 0.9 to 990
            ' x 495, so one step in and one out do not return to the start.
            Clic(f, "btnZoom_Click", f.btnZoomAvanti)
            Assert.Equal(New Size(1100, 550), f.pbSchermo.Size)
            Clic(f, "btnZoom_Click", f.btnZoomIndietro)
            Assert.Equal(New Size(990, 495), f.pbSchermo.Size)
        End Using
    End Sub

    <Fact>
    Sub RuotareScambiaLatiEImmagine()
        Using f = Avvia(Path.Combine(NuovaCartella(New Size(100, 50)), "a.png"))
            ' An anticlockwise quarter turn of 100 x 50 must swap both the box and the bitmap
            ' itself to 50 x 100 and set the private flag.
            Clic(f, "btnRuota", f.btnRuotaAntiorario)
            Assert.Equal(New Size(50, 100), f.pbSchermo.Size)
            Assert.Equal(New Size(50, 100), f.pbSchermo.Image.Size)
            Assert.True(CBool(Leggi(f, "chkImmagineRuotata")))
        End Using
    End Sub

    <Fact>
    Sub TrascinareSpostaUnImmagineGrande()
        Using f = Avvia(Path.Combine(NuovaCartella(New Size(2000, 1500)), "a.png"))
            ' At natural size the picture overflows the panel, so there is something to drag.
            Clic(f, "btnZoom100_Click", f.btnZoom100)
            Chiama(f, "pbSchermo_MouseDown", f.pbSchermo, New MouseEventArgs(MouseButtons.Left, 1, 100, 100, 0))
            Assert.Same(Leggi(f, "cursorePugno"), f.pbSchermo.Cursor)
            ' The mouse moves 20 left and 10 up from (100, 100); the panel's AutoScrollPosition
            ' reads scroll offsets as negatives, hence (-20, -10).
            Chiama(f, "pbSchermo_MouseMove", f.pbSchermo, New MouseEventArgs(MouseButtons.Left, 0, 80, 90, 0))
            Assert.Equal(New Point(-20, -10), f.pnlSchermo.AutoScrollPosition)
            Chiama(f, "pbSchermo_MouseUp", f.pbSchermo, New MouseEventArgs(MouseButtons.Left, 1, 80, 90, 0))
            Assert.Same(Leggi(f, "cursoreMano"), f.pbSchermo.Cursor)
        End Using
    End Sub

    <Fact>
    Sub SalvaNelFormatoSceltoDalFiltro()
        Dim cartella = NuovaCartella(New Size(30, 20))
        Dim copia = Path.Combine(cartella, "copia.jpg")
        Using f = Avvia(Path.Combine(cartella, "a.png"))
            ' The dialog is found as the open modal form; the test relies on the third entry of
            ' its first combo box picking JPEG, and on the second combo box taking the file name.
            Rispondi(Sub(dialogo)
                         Dim caselle = dialogo.Controls.OfType(Of ComboBox)().ToList()
                         caselle(0).SelectedIndex = 2
                         caselle(1).Text = copia
                         CType(dialogo.AcceptButton, Button).PerformClick()
                     End Sub)
            Clic(f, "btnSalva_Click", f.btnSalva)
            Using salvata = Image.FromFile(copia)
                ' The format is checked from the saved file's RawFormat, not from its extension.
                Assert.Equal(Imaging.ImageFormat.Jpeg.Guid, salvata.RawFormat.Guid)
                Assert.Equal(New Size(30, 20), salvata.Size)
            End Using
            Assert.Equal("copia.jpg", f.lblPercorso.Text)
        End Using
    End Sub

    <Fact>
    Sub EliminaCancellaIlFileEMostraIlSeguente()
        Dim cartella = NuovaCartella(New Size(40, 30), New Size(50, 20))
        Using f = Avvia(Path.Combine(cartella, "a.png"))
            ' With two files, 1 minus the index is the other entry whichever order the folder was
            ' listed in.
            Dim altro As String = Lista(f)(1 - Indice(f))
            Rispondi(Sub(dialogo) dialogo.DialogResult = DialogResult.Yes)
            Clic(f, "btnElimina_Click", f.btnElimina)
            Assert.False(File.Exists(Path.Combine(cartella, "a.png")))
            Assert.Equal(New String() {altro}, Lista(f).ToArray())
            Assert.Equal(Path.GetFileName(altro), f.lblPercorso.Text)
            ' Deleting the last picture during the slideshow stops it, so no tick looks for a picture.
            Clic(f, "btnPresentazione_Click", f.btnPresentazione)
            ' The second deletion removes the last remaining picture while Timer1 runs.
            Rispondi(Sub(dialogo) dialogo.DialogResult = DialogResult.Yes)
            Clic(f, "btnElimina_Click", f.btnElimina)
            Assert.Equal(0, Lista(f).Count)
            Assert.False(f.Timer1.Enabled)
        End Using
    End Sub

    <Fact>
    Sub InfoMostraNomeDimensioneFormatoEData()
        Dim cartella = NuovaCartella(New Size(50, 20))
        Using f = Avvia(Path.Combine(cartella, "a.png"))
            Clic(f, "btnInfo_Click", f.btnInfo)
            ' The size is the file length over 1024 with one decimal in the current culture, for
            ' example 300 bytes gives 0.3; the date also uses the default culture format, so both
            ' sides match on any machine.
            Dim kb As String = String.Format("{0:N1}", New FileInfo(Path.Combine(cartella, "a.png")).Length / 1024)
            Assert.True(f.txtInfoImmagine.Visible)
            Assert.Equal("Nome: a.png" & Environment.NewLine & "Dimensione: " & kb & " KB" & Environment.NewLine &
                         "Formato: 50 x 20" & Environment.NewLine & "Data creazione: " &
                         File.GetCreationTime(Path.Combine(cartella, "a.png")).ToString(), f.txtInfoImmagine.Text)
        End Using
    End Sub

    <Fact>
    Sub PresentazioneCambiaImmagineOgniTreTick()
        Using f = Avvia(Path.Combine(NuovaCartella(New Size(40, 30), New Size(50, 20)), "a.png"))
            Dim primo As Integer = Indice(f)
            Clic(f, "btnPresentazione_Click", f.btnPresentazione)
            Assert.True(f.Timer1.Enabled)
            ' Ticks are invoked directly instead of waiting for the timer interval.
            Chiama(f, "Timer1_Tick", f.Timer1, EventArgs.Empty)
            Chiama(f, "Timer1_Tick", f.Timer1, EventArgs.Empty)
            Assert.Equal(primo, Indice(f))
            Chiama(f, "Timer1_Tick", f.Timer1, EventArgs.Empty)
            ' Only the third tick moves on; with two pictures, 1 minus the first index is the
            ' other one, and the thumbnail strip must follow.
            Assert.Equal(1 - primo, Indice(f))
            Assert.Equal(1 - primo, f.PreviewSlideShow1.Indice)
            Clic(f, "btnPresentazione_Click", f.btnPresentazione)
            Assert.False(f.Timer1.Enabled)
        End Using
    End Sub

    <Fact>
    Sub ClicSuUnaMiniaturaMostraLaSuaImmagine()
        Using f = Avvia(Path.Combine(NuovaCartella(New Size(40, 30), New Size(50, 20), New Size(60, 60)), "a.png"))
            Dim scelto As Integer = (Indice(f) + 1) Mod 3
            ' The test assumes thumbnails 50 px apart with the current one's point at 50 * index +
            ' 20 drawn at the strip's centre; for width 300, index 0 and target 1, x is 150 - 20 +
            ' 70 = 200, 50 px right of centre.
            Dim x As Integer = CInt(f.PreviewSlideShow1.Width / 2) - (50 * Indice(f) + 20) + 50 * scelto + 20
            Chiama(f.PreviewSlideShow1, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, x, 20, 0))
            Assert.Equal(scelto, Indice(f))
            Assert.Equal(Path.GetFileName(Lista(f)(scelto)), f.lblPercorso.Text)
        End Using
    End Sub

    <Fact>
    Sub LaStampaAdattaLImmagineAiMarginiECentraSulFoglio()
        Using f = Avvia(Path.Combine(NuovaCartella(New Size(1300, 900)), "a.png")),
              foglio As New Bitmap(850, 1100),
              g = Graphics.FromImage(foglio)
            g.Clear(Color.White)
            ' The margin box is 650 x 900 at (100, 100) on an 850 x 1100 sheet; 1300 x 900 fitted
            ' to 650 wide halves to 650 x 450, and (1100 - 450) / 2 = 325 gives the top edge.
            Dim pagina As New PrintPageEventArgs(g, New Rectangle(100, 100, 650, 900), New Rectangle(0, 0, 850, 1100), New PageSettings())
            Chiama(f, "PrintDocument1_PrintPage", f.PrintDocument1, pagina)
            ' 650 x 450 centred on the sheet: from (100, 325) to (750, 775).
            Assert.Equal(Color.Red.ToArgb(), foglio.GetPixel(101, 326).ToArgb())
            ' Probes sit one or two pixels inside the corners and just above and below the
            ' picture, so a shift of a few pixels fails the test.
            Assert.Equal(Color.Red.ToArgb(), foglio.GetPixel(748, 773).ToArgb())
            Assert.Equal(Color.White.ToArgb(), foglio.GetPixel(101, 322).ToArgb())
            Assert.Equal(Color.White.ToArgb(), foglio.GetPixel(101, 778).ToArgb())
            ' A single picture must fit on one page.
            Assert.False(pagina.HasMorePages)
        End Using
    End Sub

    ''' <summary>
    ''' Prints the form's current picture onto a white 850 x 1100 sheet with the same margins as
    ''' above; the caller disposes the bitmap.
    ''' </summary>
    Private Function Stampa(f As ImageViewer.Form1) As Bitmap
        Dim foglio As New Bitmap(850, 1100)
        Using g = Graphics.FromImage(foglio)
            g.Clear(Color.White)
            Chiama(f, "PrintDocument1_PrintPage", f.PrintDocument1, New PrintPageEventArgs(g, New Rectangle(100, 100, 650, 900), New Rectangle(0, 0, 850, 1100), New PageSettings()))
        End Using
        Return foglio
    End Function

    <Fact>
    Sub LaStampaSegueRotazioneEZoom()
        Dim cartella = NuovaCartella(New Size(700, 500))
        Using bmp As New Bitmap(1300, 900), g = Graphics.FromImage(bmp)
            g.Clear(Color.Red)
            g.FillRectangle(Brushes.Blue, 650, 0, 650, 900)
            bmp.Save(Path.Combine(cartella, "b.png"), Imaging.ImageFormat.Png)
        End Using
        ' Left red, right blue; a quarter turn clockwise puts red on top, in a 623 x 900 box.
        Using f = Avvia(Path.Combine(cartella, "b.png"))
            ' After the turn the picture is 900 x 1300; the margin height limits it to scale 900 /
            ' 1300, so the width becomes 623, placed from about x 113 and from y 100 to 1000, with
            ' red in the upper half to y 550.
            Clic(f, "btnRuota", f.btnRuotaOrario)
            Using foglio = Stampa(f)
                ' (700, 150) lies in the red upper half and (150, 950) in the blue lower half.
                Assert.Equal(Color.Red.ToArgb(), foglio.GetPixel(700, 150).ToArgb())
                Assert.Equal(Color.Blue.ToArgb(), foglio.GetPixel(150, 950).ToArgb())
            End Using
        End Using
        ' Zoomed out to 630 x 450, the picture is printed at that size.
        Using f = Avvia(Path.Combine(cartella, "a.png"))
            ' One zoom out of a 700 x 500 picture gives 630 x 450, centred from (110, 325) to
            ' (740, 775).
            Clic(f, "btnZoom_Click", f.btnZoomIndietro)
            Using foglio = Stampa(f)
                ' (112, 327) is just inside the top left corner; (760, 550) is past the right edge
                ' at x 740.
                Assert.Equal(Color.Red.ToArgb(), foglio.GetPixel(112, 327).ToArgb())
                Assert.Equal(Color.White.ToArgb(), foglio.GetPixel(760, 550).ToArgb())
            End Using
        End Using
    End Sub

End Class
