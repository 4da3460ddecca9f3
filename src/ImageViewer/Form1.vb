' A full-screen image viewer form. CreaLista fills lista with the image paths in the opened file's
' folder, shows the chosen one through VisualizzaImmagine, and gives PreviewSlideShow1 one loaded
' image per path. indiceImmagine is the shared current position, which the arrow buttons, the
' timer, deletion and preview clicks all move. dimensioneOriginale and dimensione carry the real
' and displayed size between zoom, rotation, printing and Centra. After any change that can empty
' or fill lista, Attiva must run so that the buttons match.
Imports System.IO

Namespace ImageViewer
Public Class Form1

    Inherits System.Windows.Forms.Form


    ' #######################################
    ' Dichiarazione di variabili e costanti
    ' #######################################

    Dim lista As New ArrayList()
    Dim indiceImmagine As Integer    'Variabile per salvare la posizione dell'immagine all'interno dell'arraylist
    ''' <summary>
    ''' Scratch bitmap used by VisualizzaImmagine, saving and printing; each of them disposes it
    ''' after use.
    ''' </summary>
    Dim img As Bitmap
    ''' <summary>
    ''' dimensioneOriginale is the file's pixel size and is set only in VisualizzaImmagine;
    ''' dimensione is the working size that zoom and rotation change and printing treats as the
    ''' image size.
    ''' </summary>
    Dim dimensioneOriginale, dimensione As Size
    ''' <summary>
    ''' True after an odd number of quarter turns, so that btnZoom100_Click swaps the original width
    ''' and height.
    ''' </summary>
    Dim chkImmagineRuotata As Boolean
    ''' <summary>
    ''' Counts timer ticks for the slideshow; a new image is shown each time it reaches a multiple
    ''' of 3.
    ''' </summary>
    Dim tempo As Integer


    ' #######################################
    ' Procedure
    ' #######################################

    Private puntoIniziale As Point

    ''' <summary>
    ''' Hand cursor for a picture larger than the panel, and fist cursor while the left button is
    ''' held on it; both are loaded from resources in Form1_Load.
    ''' </summary>
    Dim cursoreMano As Cursor
    Dim cursorePugno As Cursor


    Public Sub New()

        InitializeComponent()

        ' These handlers have no Handles clause, so they are attached here; without these lines
        ' the two zoom buttons and the start of a drag would do nothing.
        AddHandler btnZoom100.Click, AddressOf btnZoom100_Click
        AddHandler btnZoomEstensioni.Click, AddressOf btnZoomEstensioni_Click
        AddHandler pbSchermo.MouseDown, AddressOf pbSchermo_MouseDown

    End Sub


    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The raw command line is split on double quotes; for "app.exe" "C:\a b\x.jpg" the pieces
        ' are an empty string, app.exe, a space and then the file path, so index 3 holds the file.
        Dim argomenti() As String = Environment.CommandLine.Split(New Char() {""""c})

        'Caricamento cursori
        Dim streamMano As IO.MemoryStream
        Dim streamPugno As IO.MemoryStream
        ' Each cursor is built from a resource byte array through a memory stream, and the streams
        ' are closed once both Cursor objects exist.
        streamMano = New IO.MemoryStream(My.Resources.mano)
        streamPugno = New IO.MemoryStream(My.Resources.pugno)
        cursoreMano = New Cursor(streamMano)
        cursorePugno = New Cursor(streamPugno)
        streamMano.Close()
        streamPugno.Close()

        ' The form covers the whole screen from the top-left corner, and the picture box starts at
        ' the panel's size.
        Location = New Point(0, 0)
        Size = New Size(My.Computer.Screen.Bounds.Width, My.Computer.Screen.Bounds.Height)
        pbSchermo.Size = pnlSchermo.Size

        With OpenFileDialog1
            .Filter = "Tutti i formati (*.bmp, *.gif, *.jpg, *.png,* .tiff,)|*.bmp;*.gif;*.jpg;*.png;*.tif;|BMP (*.bmp)|*.bmp|GIF (*.gif)|*.gif|JPEG (*.jpg, *.jpeg)|*.jpg|PNG(*.png)|*.png|TIFF (*.tif, *.tiff)|*.tif"
            .FilterIndex = 1
            .Title = "Carica Immagini"
            .Multiselect = True
        End With

        With SaveFileDialog1
            ' The order of these filters (BMP 1, GIF 2, JPEG 3, PNG 4, TIFF 5) must match both
            ' Select Case blocks in btnSalva_Click.
            .Filter = "BMP (*.bmp)|*.bmp|GIF (*.gif)|*.gif|JPEG (*.jpg, *.jpeg)|*.jpg|PNG(*.png)|*.png|TIFF (*.tif, *.tiff)|*.tif"
            .FilterIndex = 1
            .Title = "Salva Immagini"
        End With


        ' Only a quoted file argument yields more than three pieces; "app.exe" alone gives three,
        ' and the viewer then starts with an empty list.
        If argomenti.Count() > 3 Then
            CreaLista(argomenti(3))
        End If

        ' Runs whether or not a file was loaded, so an empty start leaves only Apri and Esci
        ' usable.
        Attiva()

    End Sub


    ''' <summary>
    ''' With an empty lista, only Apri and Esci stay enabled and every other button shows its _D
    ''' picture; otherwise all buttons get their normal picture.
    ''' </summary>
    Private Sub Attiva()

        If lista.Count <= 0 Then

            ' Settaggio nel caso non ci siano immagini contenute nell'arraylist
            btnApri.Enabled = True
            btnSalva.Enabled = False
            btnSalva.BackgroundImage = My.Resources.salva_D
            btnElimina.Enabled = False
            btnElimina.BackgroundImage = My.Resources.elimina_D
            btnStampa.Enabled = False
            btnStampa.BackgroundImage = My.Resources.stampa_D
            btnRuotaAntiorario.Enabled = False
            btnRuotaAntiorario.BackgroundImage = My.Resources.ruotaAntiorario_D
            btnRuotaOrario.Enabled = False
            btnRuotaOrario.BackgroundImage = My.Resources.ruotaOrario_D
            btnIndietro.Enabled = False
            btnIndietro.BackgroundImage = My.Resources.indietro_D
            btnPresentazione.Enabled = False
            btnPresentazione.BackgroundImage = My.Resources.presentazione_D
            btnAvanti.Enabled = False
            btnAvanti.BackgroundImage = My.Resources.avanti_D
            btnZoomEstensioni.Enabled = False
            btnZoomEstensioni.BackgroundImage = My.Resources.zoom_estensioni_D
            btnZoom100.Enabled = False
            btnZoom100.BackgroundImage = My.Resources.zoom_100_D
            btnZoomIndietro.Enabled = False
            btnZoomIndietro.BackgroundImage = My.Resources.zoomIndietro_D
            btnZoomAvanti.Enabled = False
            btnZoomAvanti.BackgroundImage = My.Resources.zoomAvanti_D
            btnInfo.Enabled = False
            btnInfo.BackgroundImage = My.Resources.info_D
            btnEsci.Enabled = True

        Else

            'Settaggio nel caso siano contenute delle immagini
            btnApri.Enabled = True
            btnSalva.Enabled = True
            btnSalva.BackgroundImage = My.Resources.salva
            btnElimina.Enabled = True
            btnElimina.BackgroundImage = My.Resources.elimina
            btnStampa.Enabled = True
            btnStampa.BackgroundImage = My.Resources.stampa
            btnRuotaAntiorario.Enabled = True
            btnRuotaAntiorario.BackgroundImage = My.Resources.ruotaAntiorario
            btnRuotaOrario.Enabled = True
            btnRuotaOrario.BackgroundImage = My.Resources.ruotaOrario
            btnIndietro.Enabled = True
            btnIndietro.BackgroundImage = My.Resources.indietro
            btnPresentazione.Enabled = True
            btnPresentazione.BackgroundImage = My.Resources.presentazione
            btnAvanti.Enabled = True
            btnAvanti.BackgroundImage = My.Resources.avanti
            btnZoomEstensioni.Enabled = True
            btnZoomEstensioni.BackgroundImage = My.Resources.zoom_estensioni
            btnZoom100.Enabled = True
            btnZoom100.BackgroundImage = My.Resources.zoom_100
            btnZoomIndietro.Enabled = True
            btnZoomIndietro.BackgroundImage = My.Resources.zoomIndietro
            btnZoomAvanti.Enabled = True
            btnZoomAvanti.BackgroundImage = My.Resources.zoomAvanti
            btnInfo.Enabled = True
            btnInfo.BackgroundImage = My.Resources.info
            btnEsci.Enabled = True


        End If
    End Sub


    Private Sub Centra()

        Dim p As Point

        'Azzeramento posizione scrollbars
        pnlSchermo.AutoScrollPosition = New Point(0, 0)
        ' The scroll position is reset first so that the Location set below is not offset by
        ' scrolling. Each axis is centred when the picture fits and pinned at 0 when it is larger,
        ' so scrolling can reach all of it; for example, a panel 1000 wide with a picture 600 wide
        ' gives X = 200.
        p = New Point

        'Posizione x sul pannello
        If pnlSchermo.Width >= pbSchermo.Width Then
            p.X = (pnlSchermo.Width - pbSchermo.Width) / 2
        Else
            p.X = 0
        End If

        'Posizione y sul pannello
        If pnlSchermo.Height >= pbSchermo.Height Then
            p.Y = (pnlSchermo.Height - pbSchermo.Height) / 2
        Else
            p.Y = 0
        End If

        'Settaggio nuova posizione dell'immagine
        pbSchermo.Location = p


        'Centratura percorso
        lblPercorso.Location = New Point((Me.Width - lblPercorso.Width) / 2, lblPercorso.Location.Y)

    End Sub


    '######################################### LISTA COMANDI #######################################################


    ' Gestione dell'evento apertura immagini
    Private Sub btnApri_Click(sender As Object, e As EventArgs) Handles btnApri.Click

        txtInfoImmagine.Visible = False

        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then

            ' Only FileName is used even with Multiselect, since CreaLista loads every image in
            ' that file's folder anyway.
            CreaLista(OpenFileDialog1.FileName)

        End If

        Attiva()

    End Sub


    ' Gestione dell'evento salvataggio immagini
    Private Sub btnSalva_Click(sender As Object, e As EventArgs) Handles btnSalva.Click

        txtInfoImmagine.Visible = False

        ' Preselects the save filter that matches the current file's extension; any other
        ' extension leaves the previous FilterIndex.
        Select Case Path.GetExtension(lista(indiceImmagine)).ToLower()
            Case ".bmp"
                SaveFileDialog1.FilterIndex = 1
            Case ".gif"
                SaveFileDialog1.FilterIndex = 2
            Case ".jpg"
                SaveFileDialog1.FilterIndex = 3
            Case ".png"
                SaveFileDialog1.FilterIndex = 4
            Case ".tif"
                SaveFileDialog1.FilterIndex = 5
        End Select


        ' The picture box's current Image is what gets saved, so a rotation done on screen is kept
        ' in the file.
        img = pbSchermo.Image

        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then

            Select Case SaveFileDialog1.FilterIndex
                Case 1
                    img.Save(SaveFileDialog1.FileName, Imaging.ImageFormat.Bmp)
                Case 2
                    img.Save(SaveFileDialog1.FileName, Imaging.ImageFormat.Gif)
                Case 3
                    img.Save(SaveFileDialog1.FileName, Imaging.ImageFormat.Jpeg)
                Case 4
                    img.Save(SaveFileDialog1.FileName, Imaging.ImageFormat.Png)
                Case 5
                    img.Save(SaveFileDialog1.FileName, Imaging.ImageFormat.Tiff)
            End Select

            img.Dispose()

            ' The list is rebuilt from the saved file's folder, and the saved file becomes the
            ' current image.
            CreaLista(SaveFileDialog1.FileName)

        End If

    End Sub


    ' Gestione dell'evento eliminazione immagini
    Private Sub btnElimina_Click(sender As Object, e As EventArgs) Handles btnElimina.Click

        txtInfoImmagine.Visible = False

        If MessageBox.Show("E' stato scelto di eliminare l'immagine corrente. Procedere con l'eliminazione?", "Elimina Immagine", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

            ' The preview entry and the file are removed while indiceImmagine still points at the
            ' deleted entry; the new index is then read from the preview control, where -1 means
            ' nothing is left.
            PreviewSlideShow1.Remove(indiceImmagine)
            My.Computer.FileSystem.DeleteFile(lista(indiceImmagine), FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.SendToRecycleBin, FileIO.UICancelOption.DoNothing)
            lista.RemoveAt(indiceImmagine)

            indiceImmagine = PreviewSlideShow1.Indice

            If indiceImmagine <> -1 Then

                VisualizzaImmagine(indiceImmagine)

            Else

                ' Nothing is left to show, so the slideshow stops.
                Timer1.Enabled = False
                pbSchermo.Image = My.Resources.NoImage
                lblPercorso.Text = "(Percorso)"
                lblPercorso.Location = New Point((Me.Width - lblPercorso.Width) / 2, lblPercorso.Location.Y)

                ' With indiceImmagine at -1, lista(-1) raises ArgumentOutOfRangeException, so the
                ' Catch branch is what empties the list before Attiva disables the buttons.
                Try

                    CreaLista(lista(indiceImmagine))

                Catch ex As ArgumentOutOfRangeException

                    lista.Clear()

                End Try

                Attiva()

            End If

        End If

    End Sub


    ' Gestione dell'evento stampa immagini
    Private Sub btnStampa_Click(sender As Object, e As EventArgs) Handles btnStampa.Click

        txtInfoImmagine.Visible = False

        ' The page itself is drawn in PrintDocument1_PrintPage.
        PrintDialog1.Document = PrintDocument1

        If PrintDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            PrintDocument1.Print()
        End If

    End Sub


    ' Gestione dell'evento rotazione immagini
    Private Sub btnRuota(sender As Object, e As EventArgs) Handles btnRuotaAntiorario.Click, btnRuotaOrario.Click

        txtInfoImmagine.Visible = False

        chkImmagineRuotata = Not chkImmagineRuotata

        ' Scambio larghezza e altezza
        pbSchermo.Size = New Size(dimensione.Height, dimensione.Width)
        ' dimensione must follow the swap so that later zoom steps and printing use the rotated
        ' shape; for example, 800x600 becomes 600x800.
        dimensione = pbSchermo.Size
        Centra()

        ' sender is late bound and its Name picks the direction. RotateFlip changes the Image in
        ' place, so Invalidate is needed to repaint it.
        If sender.name = "btnRuotaAntiorario" Then
            pbSchermo.Image.RotateFlip(RotateFlipType.Rotate270FlipNone)
        ElseIf sender.name = "btnRuotaOrario" Then
            pbSchermo.Image.RotateFlip(RotateFlipType.Rotate90FlipNone)
        End If

        pbSchermo.Invalidate()

    End Sub


    ' Gestione dell'evento immagine Precedente / immagine Successiva
    Private Sub btn_Avanti_Indietro_Click(sender As Object, e As EventArgs) Handles btnIndietro.Click, btnAvanti.Click

        txtInfoImmagine.Visible = False

        If sender.name = "btnIndietro" Then

            ' The index wraps around: with 5 images, going back from 0 gives 4, and going forward
            ' from 4 gives 0.
            indiceImmagine -= 1

            If indiceImmagine <= -1 Then
                indiceImmagine = (lista.Count - 1)
            End If

        ElseIf sender.name = "btnAvanti" Then

            indiceImmagine += 1

            If indiceImmagine >= lista.Count Then
                indiceImmagine = 0
            End If

        End If

        VisualizzaImmagine(indiceImmagine)
        ' The preview control is given the new index so that it stays in step with the large
        ' picture.
        PreviewSlideShow1.Showing(indiceImmagine)

    End Sub


    ' Gestione dell'evento presentazione immagini
    Private Sub btnPresentazione_Click(sender As Object, e As EventArgs) Handles btnPresentazione.Click

        txtInfoImmagine.Visible = False

        If Timer1.Enabled Then

            btnPresentazione.BackgroundImage = My.Resources.presentazione
            Timer1.Enabled = False

        Else

            btnPresentazione.BackgroundImage = My.Resources.pausa
            Timer1.Enabled = True
            ' Resetting the counter makes the first change come after three full ticks.
            tempo = 0

        End If

    End Sub


    ' Gestione dell'evento zoom immagini 
    Private Sub btnZoom_Click(sender As Object, e As EventArgs) Handles btnZoomAvanti.Click, btnZoomIndietro.Click

        txtInfoImmagine.Visible = False

        ' The factor is 0.9 or 1.1 of the current size, rounded to whole pixels each step, so
        ' steps compound and do not cancel. For example, a width of 1000 becomes 1100 after
        ' zooming in and then 990 after zooming out.
        Dim zoomDelta As Double = 1

        If sender.name = "btnZoomIndietro" Then

            zoomDelta -= 0.1

        ElseIf sender.name = "btnZoomAvanti" Then

            zoomDelta += 0.1

        End If

        dimensione.Width = (dimensione.Width * zoomDelta)
        dimensione.Height = (dimensione.Height * zoomDelta)

        pbSchermo.Size = dimensione

        Centra()

    End Sub


    ' Gestione dell'evento zoom 100%
    Private Sub btnZoom100_Click(sender As Object, e As EventArgs)

        txtInfoImmagine.Visible = False

        ' After an odd number of quarter turns the real size has its sides swapped.
        If chkImmagineRuotata Then
            dimensione = New Size(dimensioneOriginale.Height, dimensioneOriginale.Width)
        Else
            dimensione = dimensioneOriginale
        End If

        pbSchermo.Size = dimensione

        Centra()

    End Sub


    ' Gestione dell'evento zoom area visibile
    Private Sub btnZoomEstensioni_Click(sender As Object, e As EventArgs)

        txtInfoImmagine.Visible = False

        ' As in VisualizzaImmagine, the Zoom size mode keeps the aspect ratio inside the panel.
        pbSchermo.Size = pnlSchermo.Size

        Centra()

    End Sub


    ' Gestione dell'evento info immagini 
    Private Sub btnInfo_Click(sender As Object, e As EventArgs) Handles btnInfo.Click

        ' The box toggles on each click, but its text is rebuilt every time, including when it is
        ' being hidden.
        txtInfoImmagine.Visible = Not txtInfoImmagine.Visible
        txtInfoImmagine.Clear()

        txtInfoImmagine.Text += "Nome: " & Path.GetFileName(lista(indiceImmagine)) & Environment.NewLine
        ' For example, 153600 bytes gives 150.0 KB, with the decimal separator of the current
        ' culture.
        txtInfoImmagine.Text += String.Format("Dimensione: {0:N1}", FileLen(lista(indiceImmagine)) / 1024) & " KB" & Environment.NewLine 'User-Defined visualizzazione formato numerico

        'Caricamento proprietà statica contenente la dimensione originale dell'immagine
        txtInfoImmagine.Text += "Formato: " & dimensioneOriginale.Width.ToString & " x " & dimensioneOriginale.Height.ToString & Environment.NewLine

        'Caricamento proprietà statica contenente la data di creazione dell'immagine
        txtInfoImmagine.Text += "Data creazione: " & File.GetCreationTime(lista(indiceImmagine)).ToString

    End Sub


    ' Gestione dell'evento esci
    Private Sub btnEsci_Click(sender As Object, e As EventArgs) Handles btnEsci.Click

        End

    End Sub


    ' Procedura crezione lista delle immagini e delle preview
    Private Sub CreaLista(ByVal nomeFile As String)

        ' Rebuilds lista from the top level of nomeFile's folder, shows nomeFile, and then refills
        ' the preview control while the progress bar counts the files.
        Dim directory, file As String

        Dim immaginePiccola As Image = Nothing

        'Svuotamento della lista delle immagini
        lista.Clear()

        'Caricamento directory relativa al file caricato al run
        directory = Path.GetDirectoryName(nomeFile)

        Dim conta As Integer = 0


        'Inserimento nella lista dei nomi delle immagini
        For Each file In My.Computer.FileSystem.GetFiles(directory, FileIO.SearchOption.SearchTopLevelOnly, "*.gif*", "*.bmp*", "*.jpg*", "*.png*", "*.tif*")
            lista.Add(file)
        Next

        ' IndexOf is an exact string match, so nomeFile has to be spelled the way GetFiles returns
        ' it.
        indiceImmagine = lista.IndexOf(nomeFile)

        VisualizzaImmagine(indiceImmagine)

        PreviewSlideShow1.Reset()


        'Settaggio e visualizzazione progress bar
        ProgressBar1.Visible = True
        ProgressBar1.Minimum = 0
        ' One PerformStep per file, so the bar is full when the loop ends.
        ProgressBar1.Maximum = lista.Count
        ProgressBar1.Value = 0
        ProgressBar1.Step = 1


        ' Visualizzazione delle preview con relativo valore di progress bar
        For Each file In lista

            immaginePiccola = Image.FromFile(file)

            PreviewSlideShow1.Add(immaginePiccola)

            ' The same exact match as IndexOf, which sets the index again from the loop position.
            If file = nomeFile Then
                indiceImmagine = conta
            End If

            ProgressBar1.PerformStep()

            conta += 1

        Next

        PreviewSlideShow1.Showing(indiceImmagine)
        ProgressBar1.Visible = False

    End Sub

    ' Procedura che visualizza l'immagine nel Picture Box
    Private Sub VisualizzaImmagine(ByVal indice As Integer)

        'Svuotamento PictureBox
        pbSchermo.Image = Nothing

        'Carimento immagine nella PictureBox
        img = New Bitmap(lista(indice).ToString)

        'Caricamento proprietà statica
        dimensioneOriginale = img.Size

        'Caricamento proprietà dinamica
        dimensione = img.Size

        'Svuotamento bitmap
        img.Dispose()

        'Caricamento Realsize (in caso di immagine piccola rispetto allo schermo), a schermo intero(in caso di immagine grande rispetto allo schermo)
        If dimensione.Width <= pnlSchermo.Width AndAlso dimensione.Height <= pnlSchermo.Height Then
            ' A picture that fits the panel on both sides is shown at its real size; otherwise the
            ' box takes the panel's size. For example, 800x600 in a 1200x900 panel stays 800x600,
            ' while 1600x600 gets 1200x900. In both cases dimensione keeps the real size, so the
            ' next zoom step or print starts from the file's size.
            pbSchermo.Size = dimensione
        Else
            pbSchermo.Size = pnlSchermo.Size
        End If

        ' The picture box loads the image itself from the path; the temporary Bitmap above was
        ' only used to read the size.
        pbSchermo.ImageLocation = lista(indice)

        Centra()

        'Aggiornamento percorso immagine visualizzata
        lblPercorso.Text = Path.GetFileName(lista(indice))
        lblPercorso.Location = New Point((Me.Width - lblPercorso.Width) / 2, lblPercorso.Location.Y)


    End Sub


    ' Gestione del Timer per immagini in presentazione
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick

        'Cambio foto ogni 3 secondi
        tempo += 1

        ' Advances on ticks 3, 6, 9 and so on, and goes back to 0 after the last image.
        If tempo Mod 3 = 0 Then

            indiceImmagine += 1

            If indiceImmagine = lista.Count Then
                indiceImmagine = 0
            End If

            VisualizzaImmagine(indiceImmagine)
            PreviewSlideShow1.Showing(indiceImmagine)

        End If


    End Sub


    ' Stampa immagini
    Private Sub PrintDocument1_PrintPage(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage

        'Settaggio
        ' A copy of the picture shown, so any rotation applied on screen is printed too.
        img = New Bitmap(pbSchermo.Image)
        Dim scaleX As Double = e.MarginBounds.Width / dimensione.Width
        Dim scaleY As Double = e.MarginBounds.Height / dimensione.Height
        ' An image that fits inside the margins is printed at that size. It is centred on the
        ' whole page, not on the margin area.
        Dim width As Integer = dimensione.Width, height As Integer = dimensione.Height
        Dim x As Integer = 0, y As Integer = 0

        'Calcolo proporzione immagine
        If e.MarginBounds.Width < dimensione.Width Or e.MarginBounds.Height < dimensione.Height Then
            ' Only an image larger than the margins is scaled, using the smaller ratio so that it
            ' fits both ways. For example, 650x900 margins and a 1300x900 image give scaleX 0.5
            ' and scaleY 1, so it is printed at 650x450.
            If scaleX < scaleY Then
                height = scaleX * dimensione.Height
                width = e.MarginBounds.Width
            Else
                height = e.MarginBounds.Height
                width = scaleY * dimensione.Width
            End If
        End If

        'Calcolo posizione immagine sul foglio
        y = (e.PageBounds.Height - height) / 2
        x = (e.PageBounds.Width - width) / 2

        'Stampa delle immagini
        e.Graphics.DrawImage(img, x, y, width, height)

        e.HasMorePages = False

        img.Dispose()

    End Sub


    ' Procedura visualizzazione immagini grandi a seconda della preview piccola selezionata
    Private Sub PreviewSlideShow1_MouseClick1(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PreviewSlideShow1.MouseClick

        txtInfoImmagine.Visible = False

        ' Clicking the preview that is already shown does nothing, so the image is not reloaded
        ' and its zoom is not reset.
        If indiceImmagine = PreviewSlideShow1.Indice Then
            Exit Sub
        End If

        indiceImmagine = PreviewSlideShow1.Indice

        VisualizzaImmagine(indiceImmagine)

    End Sub


    ' Gestione dell'evento chiusura informazioni al click del mouse
    Private Sub Form1_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseClick
        ' Any click on the form, the panel or the picture hides the info box.
        txtInfoImmagine.Visible = False
    End Sub

    Private Sub pbSchermo_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbSchermo.MouseClick
        txtInfoImmagine.Visible = False
    End Sub

    Private Sub pnlSchermo_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlSchermo.MouseClick
        txtInfoImmagine.Visible = False
    End Sub


    ' Gestione del mouse sull'immagine per spostarle
    Private Sub pbSchermo_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbSchermo.MouseEnter

        ' The hand cursor appears only when the picture is larger than the panel on some side,
        ' that is, when there is something to drag.
        If lista.Count > 0 Then

            If pbSchermo.Width > pnlSchermo.Width OrElse pbSchermo.Height > pnlSchermo.Height Then
                pbSchermo.Cursor = cursoreMano
            End If

        End If

    End Sub

    Private Sub pbSchermo_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbSchermo.MouseLeave
        pbSchermo.Cursor = Cursors.Arrow
    End Sub

    Private Sub pbSchermo_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        txtInfoImmagine.Visible = False

        If e.Button = Windows.Forms.MouseButtons.Left Then

            ' pbSchermo_MouseMove pans from this point.
            puntoIniziale = e.Location

            ' The fist appears only under the same condition as the hand in pbSchermo_MouseEnter.
            If lista.Count > 0 AndAlso (pbSchermo.Width > pnlSchermo.Width OrElse pbSchermo.Height > pnlSchermo.Height) Then
                pbSchermo.Cursor = cursorePugno
            End If

        End If

    End Sub

    Private Sub pbSchermo_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbSchermo.MouseMove

        Dim spostax, spostay As Integer

        If e.Button = Windows.Forms.MouseButtons.Left Then

            ' The offset is the drag distance from the press point. AutoScrollPosition reads back
            ' as negative but is set with positive values, so subtracting the read value adds the
            ' current scroll. For example, scrolled to 100 (read as -100) and dragged 20 px left
            ' gives 120.
            spostax = puntoIniziale.X - e.X
            spostay = puntoIniziale.Y - e.Y

            pnlSchermo.AutoScrollPosition = New Point(spostax - pnlSchermo.AutoScrollPosition.X, spostay - pnlSchermo.AutoScrollPosition.Y)

        End If

    End Sub

    Private Sub pbSchermo_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbSchermo.MouseUp

        ' On release, the hand cursor comes back under the same condition used on entering the
        ' picture.
        If lista.Count > 0 Then

            If pbSchermo.Width > pnlSchermo.Width OrElse pbSchermo.Height > pnlSchermo.Height Then
                pbSchermo.Cursor = cursoreMano
            End If

        End If

    End Sub

End Class
End Namespace
