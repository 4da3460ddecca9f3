' A horizontal strip of thumbnails that keeps its images in a list and tracks a selected index.
' Each thumbnail is a 40-pixel box, 50 pixels from the next, and the strip is shifted so the
' selected image sits in the centre under an orange frame. Clicks on the strip, the scroll bar and
' Showing all move the index and repaint. Once the scroll bar is dragged the frame stays hidden
' until the next click on the strip.
Namespace ImageViewer
Public Class PreviewSlideShow

#Region "Variabili"
    Private _indiceImmagine As Integer
    Private _listaImmagini As New ArrayList
    ''' <summary>
    ''' Set by dragging the scroll bar and cleared by a click; while it is true, Paint skips the
    ''' orange frame.
    ''' </summary>
    Private chkScrollBar As Boolean
#End Region


#Region "Metodi pubblici"
    ''' <summary>
    ''' Aggiunge un'immagine alla lista delle immagini
    ''' </summary>
    ''' <param name="immagine">Immagine da aggiungere</param>
    Public Sub Add(ByVal immagine As Image)
        _listaImmagini.Add(immagine)
        HScrollBar1.Maximum = _listaImmagini.Count + 3
    End Sub

    ''' <summary>
    ''' Elimina un'immagine dalla lista e aggiorna l'indice dell'immagine selezionata
    ''' </summary>
    ''' <param name="index">Indice immagine da eliminare</param>
    Public Sub Remove(ByVal index As Integer)
        Dim c As Integer = 0
        For Each img As Image In _listaImmagini
            If c = index Then img.Dispose() : Exit For
            c += 1
        Next
        _listaImmagini.RemoveAt(index)
        HScrollBar1.Maximum = _listaImmagini.Count + 3
        'aggiorno l'indice
        Select Case index
            Case 0 : _indiceImmagine = 0
            ' Matching the new Count means the last item was removed, so the selection falls back
            ' to the new last image: removing index 2 of 3 leaves Count 2, so the index becomes 1.
            Case _listaImmagini.Count : _indiceImmagine = _listaImmagini.Count - 1
            Case Else
                _indiceImmagine = index - 1
        End Select
        If _listaImmagini.Count > 0 Then
            Showing(_indiceImmagine)
        Else
            _indiceImmagine = -1
        End If
        Invalidate()
    End Sub
    ''' <summary>
    ''' Elimina tutte le immagini
    ''' </summary>
    Public Sub Reset()
        For Each img As Image In _listaImmagini
            img.Dispose()
        Next
        _listaImmagini.Clear()
    End Sub
    ''' <summary>
    ''' Imposta l'indice dell'immagine selezionata
    ''' </summary>
    ''' <param name="index">indice dell'immagine selezionata</param>
    Public Sub Showing(ByVal index As Integer)
        _indiceImmagine = index
        ' Setting Value also raises ValueChanged, which copies the same index back and repaints.
        HScrollBar1.Value = _indiceImmagine
        Invalidate()
    End Sub

#End Region

#Region "Proprieta"
    Public Property Indice()
        Get
            Return _indiceImmagine
        End Get
        Set(ByVal value)
            ' Only the field changes here, with no repaint and no scroll bar update.
            _indiceImmagine = value
        End Set
    End Property
#End Region

#Region "Eventi"
    Private Sub PreviewSlideShow_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick
        chkScrollBar = False
        ' This uses the same centring formula as Paint, so each click is tested against the box
        ' that was drawn.
        Dim posX As Integer = Width / 2 - (50 * _indiceImmagine + 20)
        For i As Integer = 0 To _listaImmagini.Count - 1
            If e.Location.X >= posX AndAlso e.Location.X <= posX + 40 Then
                _indiceImmagine = i
                Showing(_indiceImmagine)
                Exit Sub
            End If
            posX += 50
        Next
    End Sub

    Private Sub PreviewSlideShow_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim coeff As Double = 0
        If _listaImmagini.Count > 0 Then
            ' With Width 300 and index 2, this gives 150 - 120 = 30, so thumbnails start at 30, 80
            ' and 130, and box 2 spans 130 to 170, centred on 150.
            Dim posX As Integer = Width / 2 - (50 * _indiceImmagine + 20)
            For Each img As Image In _listaImmagini
                ' Thumbnails whose left edge is off the control are skipped, but the position
                ' still advances so the ones after them stay aligned.
                If posX < 0 OrElse posX > Width Then posX += 50 : Continue For
                coeff = img.Size.Width / img.Size.Height
                If coeff >= 1 Then
                    ' A wide image fills the width and is centred vertically: an 80x40 image is
                    ' drawn 40x20 at y = 4 + 10 = 14.
                    e.Graphics.DrawImage(img, posX, 4 + CInt((40 - CInt((40 * img.Size.Height) / img.Size.Width)) / 2), 40, CInt(40 * img.Size.Height / img.Size.Width))
                Else
                    e.Graphics.DrawImage(img, posX + CInt((40 - CInt((40 * img.Size.Width) / img.Size.Height)) / 2), 5, CInt(40 * img.Size.Width / img.Size.Height), 40)
                End If
                e.Graphics.DrawRectangle(Pens.Black, posX, 4, 40, 40)
                posX += 50
            Next
        End If
        If Not chkScrollBar Then
            Using cornice As New Pen(Color.DarkOrange, 5)
                ' With Width 300 the frame is drawn at x 127, 46 wide, which encloses the centred
                ' box at 130 to 170.
                e.Graphics.DrawRectangle(cornice, CInt((Me.Width - 40) / 2) - 3, 1, 46, 46)
            End Using
        End If
    End Sub

    Private Sub HScrollBar1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HScrollBar1.Scroll
        chkScrollBar = True
    End Sub

    Private Sub HScrollBar1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HScrollBar1.ValueChanged
        ' The index follows the thumb position directly.
        _indiceImmagine = HScrollBar1.Value
        Invalidate()
    End Sub

#End Region

End Class
End Namespace
