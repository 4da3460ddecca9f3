Namespace ImageViewer
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnStampa = New System.Windows.Forms.Button()
        Me.btnZoomEstensioni = New System.Windows.Forms.Button()
        Me.btnEsci = New System.Windows.Forms.Button()
        Me.btnElimina = New System.Windows.Forms.Button()
        Me.btnZoomAvanti = New System.Windows.Forms.Button()
        Me.btnZoomIndietro = New System.Windows.Forms.Button()
        Me.btnZoom100 = New System.Windows.Forms.Button()
        Me.btnRuotaOrario = New System.Windows.Forms.Button()
        Me.btnRuotaAntiorario = New System.Windows.Forms.Button()
        Me.btnAvanti = New System.Windows.Forms.Button()
        Me.btnPresentazione = New System.Windows.Forms.Button()
        Me.btnIndietro = New System.Windows.Forms.Button()
        Me.btnSalva = New System.Windows.Forms.Button()
        Me.btnApri = New System.Windows.Forms.Button()
        Me.lblPercorso = New System.Windows.Forms.Label()
        Me.pnlSchermo = New System.Windows.Forms.Panel()
        Me.pbSchermo = New System.Windows.Forms.PictureBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.txtInfoImmagine = New System.Windows.Forms.TextBox()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.btnInfo = New System.Windows.Forms.Button()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PreviewSlideShow1 = New ImageViewer.PreviewSlideShow()
        Me.pnlSchermo.SuspendLayout()
        CType(Me.pbSchermo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnStampa
        '
        Me.btnStampa.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnStampa.BackgroundImage = My.Resources.Resources.stampa
        Me.btnStampa.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnStampa.FlatAppearance.BorderSize = 0
        Me.btnStampa.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnStampa.Location = New System.Drawing.Point(232, 556)
        Me.btnStampa.Name = "btnStampa"
        Me.btnStampa.Size = New System.Drawing.Size(32, 32)
        Me.btnStampa.TabIndex = 29
        Me.ToolTip1.SetToolTip(Me.btnStampa, "Stampa")
        Me.btnStampa.UseVisualStyleBackColor = True
        '
        'btnZoomEstensioni
        '
        Me.btnZoomEstensioni.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnZoomEstensioni.BackgroundImage = My.Resources.Resources.zoom_estensioni
        Me.btnZoomEstensioni.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnZoomEstensioni.FlatAppearance.BorderSize = 0
        Me.btnZoomEstensioni.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnZoomEstensioni.Location = New System.Drawing.Point(460, 556)
        Me.btnZoomEstensioni.Name = "btnZoomEstensioni"
        Me.btnZoomEstensioni.Size = New System.Drawing.Size(32, 32)
        Me.btnZoomEstensioni.TabIndex = 28
        Me.ToolTip1.SetToolTip(Me.btnZoomEstensioni, "Zoom area visibile")
        Me.btnZoomEstensioni.UseVisualStyleBackColor = True
        '
        'btnEsci
        '
        Me.btnEsci.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnEsci.BackgroundImage = My.Resources.Resources.esci
        Me.btnEsci.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnEsci.FlatAppearance.BorderSize = 0
        Me.btnEsci.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnEsci.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEsci.Location = New System.Drawing.Point(650, 556)
        Me.btnEsci.Name = "btnEsci"
        Me.btnEsci.Size = New System.Drawing.Size(32, 32)
        Me.btnEsci.TabIndex = 22
        Me.ToolTip1.SetToolTip(Me.btnEsci, "Esci")
        Me.btnEsci.UseVisualStyleBackColor = True
        '
        'btnElimina
        '
        Me.btnElimina.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnElimina.BackgroundImage = My.Resources.Resources.elimina
        Me.btnElimina.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnElimina.FlatAppearance.BorderSize = 0
        Me.btnElimina.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnElimina.Location = New System.Drawing.Point(194, 556)
        Me.btnElimina.Name = "btnElimina"
        Me.btnElimina.Size = New System.Drawing.Size(32, 32)
        Me.btnElimina.TabIndex = 21
        Me.ToolTip1.SetToolTip(Me.btnElimina, "Elimina")
        Me.btnElimina.UseVisualStyleBackColor = True
        '
        'btnZoomAvanti
        '
        Me.btnZoomAvanti.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnZoomAvanti.BackgroundImage = My.Resources.Resources.zoomAvanti
        Me.btnZoomAvanti.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnZoomAvanti.FlatAppearance.BorderSize = 0
        Me.btnZoomAvanti.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnZoomAvanti.Location = New System.Drawing.Point(574, 556)
        Me.btnZoomAvanti.Name = "btnZoomAvanti"
        Me.btnZoomAvanti.Size = New System.Drawing.Size(32, 32)
        Me.btnZoomAvanti.TabIndex = 18
        Me.ToolTip1.SetToolTip(Me.btnZoomAvanti, "Zoom Avanti")
        Me.btnZoomAvanti.UseVisualStyleBackColor = True
        '
        'btnZoomIndietro
        '
        Me.btnZoomIndietro.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnZoomIndietro.BackgroundImage = My.Resources.Resources.zoomIndietro
        Me.btnZoomIndietro.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnZoomIndietro.FlatAppearance.BorderSize = 0
        Me.btnZoomIndietro.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnZoomIndietro.Location = New System.Drawing.Point(536, 556)
        Me.btnZoomIndietro.Name = "btnZoomIndietro"
        Me.btnZoomIndietro.Size = New System.Drawing.Size(32, 32)
        Me.btnZoomIndietro.TabIndex = 17
        Me.ToolTip1.SetToolTip(Me.btnZoomIndietro, "Zoom Indietro")
        Me.btnZoomIndietro.UseVisualStyleBackColor = True
        '
        'btnZoom100
        '
        Me.btnZoom100.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnZoom100.BackgroundImage = My.Resources.Resources.zoom_100
        Me.btnZoom100.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnZoom100.FlatAppearance.BorderSize = 0
        Me.btnZoom100.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnZoom100.Location = New System.Drawing.Point(498, 556)
        Me.btnZoom100.Name = "btnZoom100"
        Me.btnZoom100.Size = New System.Drawing.Size(32, 32)
        Me.btnZoom100.TabIndex = 16
        Me.ToolTip1.SetToolTip(Me.btnZoom100, "Zoom 100%")
        Me.btnZoom100.UseVisualStyleBackColor = True
        '
        'btnRuotaOrario
        '
        Me.btnRuotaOrario.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnRuotaOrario.BackgroundImage = My.Resources.Resources.ruotaOrario
        Me.btnRuotaOrario.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnRuotaOrario.FlatAppearance.BorderSize = 0
        Me.btnRuotaOrario.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRuotaOrario.Location = New System.Drawing.Point(308, 556)
        Me.btnRuotaOrario.Name = "btnRuotaOrario"
        Me.btnRuotaOrario.Size = New System.Drawing.Size(32, 32)
        Me.btnRuotaOrario.TabIndex = 15
        Me.ToolTip1.SetToolTip(Me.btnRuotaOrario, "Ruota Orario")
        Me.btnRuotaOrario.UseVisualStyleBackColor = True
        '
        'btnRuotaAntiorario
        '
        Me.btnRuotaAntiorario.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnRuotaAntiorario.BackgroundImage = My.Resources.Resources.ruotaAntiorario
        Me.btnRuotaAntiorario.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnRuotaAntiorario.FlatAppearance.BorderSize = 0
        Me.btnRuotaAntiorario.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRuotaAntiorario.Location = New System.Drawing.Point(270, 556)
        Me.btnRuotaAntiorario.Name = "btnRuotaAntiorario"
        Me.btnRuotaAntiorario.Size = New System.Drawing.Size(32, 32)
        Me.btnRuotaAntiorario.TabIndex = 14
        Me.ToolTip1.SetToolTip(Me.btnRuotaAntiorario, "Ruota Antiorario")
        Me.btnRuotaAntiorario.UseVisualStyleBackColor = True
        '
        'btnAvanti
        '
        Me.btnAvanti.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnAvanti.BackgroundImage = My.Resources.Resources.avanti
        Me.btnAvanti.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnAvanti.FlatAppearance.BorderSize = 0
        Me.btnAvanti.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAvanti.Location = New System.Drawing.Point(422, 556)
        Me.btnAvanti.Name = "btnAvanti"
        Me.btnAvanti.Size = New System.Drawing.Size(32, 32)
        Me.btnAvanti.TabIndex = 13
        Me.ToolTip1.SetToolTip(Me.btnAvanti, "Immagine Successiva")
        Me.btnAvanti.UseVisualStyleBackColor = True
        '
        'btnPresentazione
        '
        Me.btnPresentazione.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnPresentazione.BackgroundImage = My.Resources.Resources.presentazione
        Me.btnPresentazione.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnPresentazione.FlatAppearance.BorderSize = 0
        Me.btnPresentazione.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPresentazione.Location = New System.Drawing.Point(384, 556)
        Me.btnPresentazione.Name = "btnPresentazione"
        Me.btnPresentazione.Size = New System.Drawing.Size(32, 32)
        Me.btnPresentazione.TabIndex = 12
        Me.ToolTip1.SetToolTip(Me.btnPresentazione, "Presentazione")
        Me.btnPresentazione.UseVisualStyleBackColor = True
        '
        'btnIndietro
        '
        Me.btnIndietro.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnIndietro.BackgroundImage = My.Resources.Resources.indietro
        Me.btnIndietro.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnIndietro.FlatAppearance.BorderSize = 0
        Me.btnIndietro.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnIndietro.Location = New System.Drawing.Point(346, 556)
        Me.btnIndietro.Name = "btnIndietro"
        Me.btnIndietro.Size = New System.Drawing.Size(32, 32)
        Me.btnIndietro.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.btnIndietro, "Immagine Precedente")
        Me.btnIndietro.UseVisualStyleBackColor = True
        '
        'btnSalva
        '
        Me.btnSalva.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnSalva.BackgroundImage = My.Resources.Resources.salva
        Me.btnSalva.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnSalva.FlatAppearance.BorderSize = 0
        Me.btnSalva.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSalva.Location = New System.Drawing.Point(156, 556)
        Me.btnSalva.Name = "btnSalva"
        Me.btnSalva.Size = New System.Drawing.Size(32, 32)
        Me.btnSalva.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.btnSalva, "Salva")
        Me.btnSalva.UseVisualStyleBackColor = True
        '
        'btnApri
        '
        Me.btnApri.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnApri.BackgroundImage = My.Resources.Resources.apri
        Me.btnApri.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnApri.FlatAppearance.BorderSize = 0
        Me.btnApri.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnApri.Location = New System.Drawing.Point(118, 556)
        Me.btnApri.Name = "btnApri"
        Me.btnApri.Size = New System.Drawing.Size(32, 32)
        Me.btnApri.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.btnApri, "Apri")
        Me.btnApri.UseVisualStyleBackColor = True
        '
        'lblPercorso
        '
        Me.lblPercorso.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblPercorso.AutoSize = True
        Me.lblPercorso.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPercorso.ForeColor = System.Drawing.Color.Black
        Me.lblPercorso.Location = New System.Drawing.Point(371, 460)
        Me.lblPercorso.Name = "lblPercorso"
        Me.lblPercorso.Size = New System.Drawing.Size(59, 14)
        Me.lblPercorso.TabIndex = 26
        Me.lblPercorso.Text = "(Percorso)"
        Me.lblPercorso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlSchermo
        '
        Me.pnlSchermo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlSchermo.AutoScroll = True
        Me.pnlSchermo.BackColor = System.Drawing.SystemColors.ControlLight
        Me.pnlSchermo.Controls.Add(Me.pbSchermo)
        Me.pnlSchermo.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.pnlSchermo.Location = New System.Drawing.Point(10, 10)
        Me.pnlSchermo.Name = "pnlSchermo"
        Me.pnlSchermo.Size = New System.Drawing.Size(780, 430)
        Me.pnlSchermo.TabIndex = 30
        '
        'pbSchermo
        '
        Me.pbSchermo.BackColor = System.Drawing.SystemColors.ControlLight
        Me.pbSchermo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pbSchermo.Location = New System.Drawing.Point(0, 0)
        Me.pbSchermo.Name = "pbSchermo"
        Me.pbSchermo.Size = New System.Drawing.Size(780, 430)
        Me.pbSchermo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbSchermo.TabIndex = 0
        Me.pbSchermo.TabStop = False
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'txtInfoImmagine
        '
        Me.txtInfoImmagine.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.txtInfoImmagine.BackColor = System.Drawing.Color.Moccasin
        Me.txtInfoImmagine.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtInfoImmagine.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtInfoImmagine.Location = New System.Drawing.Point(270, 400)
        Me.txtInfoImmagine.Multiline = True
        Me.txtInfoImmagine.Name = "txtInfoImmagine"
        Me.txtInfoImmagine.ReadOnly = True
        Me.txtInfoImmagine.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.txtInfoImmagine.Size = New System.Drawing.Size(260, 75)
        Me.txtInfoImmagine.TabIndex = 31
        Me.txtInfoImmagine.Visible = False
        Me.txtInfoImmagine.WordWrap = False
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'btnInfo
        '
        Me.btnInfo.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnInfo.BackgroundImage = My.Resources.Resources.info
        Me.btnInfo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnInfo.FlatAppearance.BorderSize = 0
        Me.btnInfo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnInfo.Location = New System.Drawing.Point(612, 556)
        Me.btnInfo.Name = "btnInfo"
        Me.btnInfo.Size = New System.Drawing.Size(32, 32)
        Me.btnInfo.TabIndex = 27
        Me.btnInfo.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.ProgressBar1.Location = New System.Drawing.Point(275, 461)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(250, 15)
        Me.ProgressBar1.TabIndex = 1
        Me.ProgressBar1.Visible = False
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 581)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(93, 13)
        Me.Label1.TabIndex = 33
        Me.Label1.Text = "Mario Bianchi"
        '
        'PreviewSlideShow1
        '
        Me.PreviewSlideShow1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PreviewSlideShow1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PreviewSlideShow1.Indice = 0
        Me.PreviewSlideShow1.Location = New System.Drawing.Point(10, 481)
        Me.PreviewSlideShow1.MinimumSize = New System.Drawing.Size(50, 67)
        Me.PreviewSlideShow1.Name = "PreviewSlideShow1"
        Me.PreviewSlideShow1.Size = New System.Drawing.Size(780, 67)
        Me.PreviewSlideShow1.TabIndex = 32
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ClientSize = New System.Drawing.Size(800, 600)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.txtInfoImmagine)
        Me.Controls.Add(Me.PreviewSlideShow1)
        Me.Controls.Add(Me.pnlSchermo)
        Me.Controls.Add(Me.btnStampa)
        Me.Controls.Add(Me.btnZoomEstensioni)
        Me.Controls.Add(Me.btnInfo)
        Me.Controls.Add(Me.lblPercorso)
        Me.Controls.Add(Me.btnEsci)
        Me.Controls.Add(Me.btnElimina)
        Me.Controls.Add(Me.btnZoomAvanti)
        Me.Controls.Add(Me.btnZoomIndietro)
        Me.Controls.Add(Me.btnZoom100)
        Me.Controls.Add(Me.btnRuotaOrario)
        Me.Controls.Add(Me.btnRuotaAntiorario)
        Me.Controls.Add(Me.btnAvanti)
        Me.Controls.Add(Me.btnPresentazione)
        Me.Controls.Add(Me.btnIndietro)
        Me.Controls.Add(Me.btnSalva)
        Me.Controls.Add(Me.btnApri)
        Me.DoubleBuffered = True
        Me.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MinimumSize = New System.Drawing.Size(800, 600)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.pnlSchermo.ResumeLayout(False)
        CType(Me.pbSchermo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents btnApri As System.Windows.Forms.Button
    Friend WithEvents btnSalva As System.Windows.Forms.Button
    Friend WithEvents btnIndietro As System.Windows.Forms.Button
    Friend WithEvents btnPresentazione As System.Windows.Forms.Button
    Friend WithEvents btnAvanti As System.Windows.Forms.Button
    Friend WithEvents btnRuotaAntiorario As System.Windows.Forms.Button
    Friend WithEvents btnRuotaOrario As System.Windows.Forms.Button
    Friend WithEvents btnZoom100 As System.Windows.Forms.Button
    Friend WithEvents btnZoomIndietro As System.Windows.Forms.Button
    Friend WithEvents btnZoomAvanti As System.Windows.Forms.Button
    Friend WithEvents btnElimina As System.Windows.Forms.Button
    Friend WithEvents btnEsci As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblPercorso As System.Windows.Forms.Label
    Friend WithEvents btnZoomEstensioni As System.Windows.Forms.Button
    Friend WithEvents btnStampa As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pnlSchermo As System.Windows.Forms.Panel
    Friend WithEvents pbSchermo As System.Windows.Forms.PictureBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents btnInfo As System.Windows.Forms.Button
    Friend WithEvents txtInfoImmagine As System.Windows.Forms.TextBox
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents PreviewSlideShow1 As ImageViewer.PreviewSlideShow
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
End Namespace
