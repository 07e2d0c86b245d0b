Imports System.ComponentModel
Imports System.Diagnostics.CodeAnalysis
Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmCaricoLotto
    Inherits Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <DebuggerNonUserCode()>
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
    Private components As IContainer

    ' NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    ' Può essere modificata in Progettazione Windows Form.  
    ' Non modificarla nell'editor del codice.
    <DebuggerStepThrough()>
    Private Sub InitializeComponent()
        pnlStileHeader = New Panel()
        pnlStileLinea = New Panel()
        lblStileTitolo = New Label()
        lblStileSottotitolo = New Label()
        pnlCard1 = New Panel()
        lblMateria = New Label()
        txtMateria = New TextBox()
        btnScegliMateria = New Button()
        lblBatch = New Label()
        txtBatch = New TextBox()
        lblFornitore = New Label()
        txtFornitore = New TextBox()
        lblDataCarico = New Label()
        dtpDataCarico = New DateTimePicker()
        lblScadenza = New Label()
        dtpScadenza = New DateTimePicker()
        lblQuantita = New Label()
        nudQuantita = New NumericUpDown()
        lblNote = New Label()
        txtNote = New TextBox()
        btnSalva = New Button()
        btnAnnulla = New Button()
        pnlStileHeader.SuspendLayout()
        pnlCard1.SuspendLayout()
        CType(nudQuantita, ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' pnlStileHeader
        ' 
        pnlStileHeader.BackColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        pnlStileHeader.Controls.Add(pnlStileLinea)
        pnlStileHeader.Controls.Add(lblStileTitolo)
        pnlStileHeader.Controls.Add(lblStileSottotitolo)
        pnlStileHeader.Dock = DockStyle.Top
        pnlStileHeader.Location = New Point(0, 0)
        pnlStileHeader.Name = "pnlStileHeader"
        pnlStileHeader.Size = New Size(640, 60)
        pnlStileHeader.TabIndex = 0
        ' 
        ' pnlStileLinea
        ' 
        pnlStileLinea.BackColor = Color.FromArgb(CByte(46), CByte(117), CByte(182))
        pnlStileLinea.Dock = DockStyle.Bottom
        pnlStileLinea.Location = New Point(0, 57)
        pnlStileLinea.Name = "pnlStileLinea"
        pnlStileLinea.Size = New Size(640, 3)
        pnlStileLinea.TabIndex = 0
        ' 
        ' lblStileTitolo
        ' 
        lblStileTitolo.AutoSize = True
        lblStileTitolo.BackColor = Color.Transparent
        lblStileTitolo.Font = New Font("Segoe UI", 15F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblStileTitolo.ForeColor = Color.White
        lblStileTitolo.Location = New Point(19, 2)
        lblStileTitolo.Name = "lblStileTitolo"
        lblStileTitolo.Size = New Size(180, 35)
        lblStileTitolo.TabIndex = 1
        lblStileTitolo.Text = "Titolo finestra"
        ' 
        ' lblStileSottotitolo
        ' 
        lblStileSottotitolo.AutoSize = True
        lblStileSottotitolo.BackColor = Color.Transparent
        lblStileSottotitolo.Font = New Font("Segoe UI", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        lblStileSottotitolo.ForeColor = Color.FromArgb(CByte(160), CByte(190), CByte(220))
        lblStileSottotitolo.Location = New Point(22, 34)
        lblStileSottotitolo.Name = "lblStileSottotitolo"
        lblStileSottotitolo.Size = New Size(300, 20)
        lblStileSottotitolo.TabIndex = 2
        lblStileSottotitolo.Text = "Sottotitolo descrittivo"
        ' 
        ' pnlCard1
        ' 
        pnlCard1.BackColor = Color.White
        pnlCard1.Controls.Add(lblMateria)
        pnlCard1.Controls.Add(txtMateria)
        pnlCard1.Controls.Add(btnScegliMateria)
        pnlCard1.Controls.Add(lblBatch)
        pnlCard1.Controls.Add(txtBatch)
        pnlCard1.Controls.Add(lblFornitore)
        pnlCard1.Controls.Add(txtFornitore)
        pnlCard1.Controls.Add(lblDataCarico)
        pnlCard1.Controls.Add(dtpDataCarico)
        pnlCard1.Controls.Add(lblScadenza)
        pnlCard1.Controls.Add(dtpScadenza)
        pnlCard1.Controls.Add(lblQuantita)
        pnlCard1.Controls.Add(nudQuantita)
        pnlCard1.Controls.Add(lblNote)
        pnlCard1.Controls.Add(txtNote)
        pnlCard1.Location = New Point(10, 70)
        pnlCard1.Name = "pnlCard1"
        pnlCard1.Size = New Size(620, 346)
        pnlCard1.TabIndex = 1
        ' 
        ' lblMateria
        ' 
        lblMateria.AutoSize = True
        lblMateria.BackColor = Color.White
        lblMateria.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblMateria.ForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        lblMateria.Location = New Point(14, 12)
        lblMateria.Name = "lblMateria"
        lblMateria.Size = New Size(103, 20)
        lblMateria.TabIndex = 0
        lblMateria.Text = "Materia prima"
        ' 
        ' txtMateria
        ' 
        txtMateria.BackColor = Color.White
        txtMateria.BorderStyle = BorderStyle.FixedSingle
        txtMateria.Location = New Point(14, 35)
        txtMateria.Name = "txtMateria"
        txtMateria.ReadOnly = True
        txtMateria.Size = New Size(468, 27)
        txtMateria.TabIndex = 1
        txtMateria.TabStop = False
        ' 
        ' btnScegliMateria
        ' 
        btnScegliMateria.Location = New Point(488, 34)
        btnScegliMateria.Name = "btnScegliMateria"
        btnScegliMateria.Size = New Size(118, 29)
        btnScegliMateria.TabIndex = 2
        btnScegliMateria.Text = "Scegli"
        btnScegliMateria.UseVisualStyleBackColor = False
        ' 
        ' lblBatch
        ' 
        lblBatch.AutoSize = True
        lblBatch.BackColor = Color.White
        lblBatch.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblBatch.ForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        lblBatch.Location = New Point(14, 74)
        lblBatch.Name = "lblBatch"
        lblBatch.Size = New Size(156, 20)
        lblBatch.TabIndex = 3
        lblBatch.Text = "Codice lotto (batch)"
        ' 
        ' txtBatch
        ' 
        txtBatch.BorderStyle = BorderStyle.FixedSingle
        txtBatch.Location = New Point(14, 97)
        txtBatch.Name = "txtBatch"
        txtBatch.Size = New Size(290, 27)
        txtBatch.TabIndex = 4
        ' 
        ' lblFornitore
        ' 
        lblFornitore.AutoSize = True
        lblFornitore.BackColor = Color.White
        lblFornitore.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblFornitore.ForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        lblFornitore.Location = New Point(316, 74)
        lblFornitore.Name = "lblFornitore"
        lblFornitore.Size = New Size(70, 20)
        lblFornitore.TabIndex = 5
        lblFornitore.Text = "Fornitore"
        ' 
        ' txtFornitore
        ' 
        txtFornitore.BorderStyle = BorderStyle.FixedSingle
        txtFornitore.Location = New Point(316, 97)
        txtFornitore.Name = "txtFornitore"
        txtFornitore.Size = New Size(290, 27)
        txtFornitore.TabIndex = 6
        ' 
        ' lblDataCarico
        ' 
        lblDataCarico.AutoSize = True
        lblDataCarico.BackColor = Color.White
        lblDataCarico.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblDataCarico.ForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        lblDataCarico.Location = New Point(14, 136)
        lblDataCarico.Name = "lblDataCarico"
        lblDataCarico.Size = New Size(102, 20)
        lblDataCarico.TabIndex = 7
        lblDataCarico.Text = "Data carico"
        ' 
        ' dtpDataCarico
        ' 
        dtpDataCarico.Format = DateTimePickerFormat.Short
        dtpDataCarico.Location = New Point(14, 159)
        dtpDataCarico.Name = "dtpDataCarico"
        dtpDataCarico.Size = New Size(290, 27)
        dtpDataCarico.TabIndex = 8
        ' 
        ' lblScadenza
        ' 
        lblScadenza.AutoSize = True
        lblScadenza.BackColor = Color.White
        lblScadenza.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblScadenza.ForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        lblScadenza.Location = New Point(316, 136)
        lblScadenza.Name = "lblScadenza"
        lblScadenza.Size = New Size(93, 20)
        lblScadenza.TabIndex = 9
        lblScadenza.Text = "Scadenza"
        ' 
        ' dtpScadenza
        ' 
        dtpScadenza.Format = DateTimePickerFormat.Short
        dtpScadenza.Location = New Point(316, 159)
        dtpScadenza.Name = "dtpScadenza"
        dtpScadenza.ShowCheckBox = True
        dtpScadenza.Size = New Size(290, 27)
        dtpScadenza.TabIndex = 10
        ' 
        ' lblQuantita
        ' 
        lblQuantita.AutoSize = True
        lblQuantita.BackColor = Color.White
        lblQuantita.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblQuantita.ForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        lblQuantita.Location = New Point(14, 198)
        lblQuantita.Name = "lblQuantita"
        lblQuantita.Size = New Size(108, 20)
        lblQuantita.TabIndex = 11
        lblQuantita.Text = "Quantità (kg)"
        ' 
        ' nudQuantita
        ' 
        nudQuantita.DecimalPlaces = 3
        nudQuantita.Location = New Point(14, 221)
        nudQuantita.Maximum = New Decimal(New Integer() {10000000, 0, 0, 0})
        nudQuantita.Name = "nudQuantita"
        nudQuantita.Size = New Size(180, 27)
        nudQuantita.TabIndex = 12
        nudQuantita.TextAlign = HorizontalAlignment.Right
        nudQuantita.ThousandsSeparator = True
        ' 
        ' lblNote
        ' 
        lblNote.AutoSize = True
        lblNote.BackColor = Color.White
        lblNote.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblNote.ForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        lblNote.Location = New Point(14, 260)
        lblNote.Name = "lblNote"
        lblNote.Size = New Size(48, 20)
        lblNote.TabIndex = 13
        lblNote.Text = "Note"
        ' 
        ' txtNote
        ' 
        txtNote.BorderStyle = BorderStyle.FixedSingle
        txtNote.Location = New Point(14, 283)
        txtNote.Multiline = True
        txtNote.Name = "txtNote"
        txtNote.ScrollBars = ScrollBars.Vertical
        txtNote.Size = New Size(592, 50)
        txtNote.TabIndex = 14
        ' 
        ' btnSalva
        ' 
        btnSalva.Location = New Point(364, 428)
        btnSalva.Name = "btnSalva"
        btnSalva.Size = New Size(130, 34)
        btnSalva.TabIndex = 2
        btnSalva.Text = "Salva"
        btnSalva.UseVisualStyleBackColor = False
        ' 
        ' btnAnnulla
        ' 
        btnAnnulla.DialogResult = DialogResult.Cancel
        btnAnnulla.Location = New Point(500, 428)
        btnAnnulla.Name = "btnAnnulla"
        btnAnnulla.Size = New Size(130, 34)
        btnAnnulla.TabIndex = 3
        btnAnnulla.Text = "Annulla"
        btnAnnulla.UseVisualStyleBackColor = False
        ' 
        ' FrmCaricoLotto
        ' 
        AutoScaleDimensions = New SizeF(8F, 20F)
        AutoScaleMode = AutoScaleMode.Font
        BackColor = Color.FromArgb(CByte(243), CByte(245), CByte(248))
        CancelButton = btnAnnulla
        ClientSize = New Size(640, 476)
        Controls.Add(btnAnnulla)
        Controls.Add(btnSalva)
        Controls.Add(pnlCard1)
        Controls.Add(pnlStileHeader)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        Name = "FrmCaricoLotto"
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        Text = "Carico lotto materia prima"
        pnlStileHeader.ResumeLayout(False)
        pnlStileHeader.PerformLayout()
        pnlCard1.ResumeLayout(False)
        pnlCard1.PerformLayout()
        CType(nudQuantita, ISupportInitialize).EndInit()
        ResumeLayout(False)
    End Sub

    Friend WithEvents pnlStileHeader As Panel
    Friend WithEvents pnlStileLinea As Panel
    Friend WithEvents lblStileTitolo As Label
    Friend WithEvents lblStileSottotitolo As Label
    Friend WithEvents pnlCard1 As Panel
    Friend WithEvents lblMateria As Label
    Friend WithEvents txtMateria As TextBox
    Friend WithEvents btnScegliMateria As Button
    Friend WithEvents lblBatch As Label
    Friend WithEvents txtBatch As TextBox
    Friend WithEvents lblFornitore As Label
    Friend WithEvents txtFornitore As TextBox
    Friend WithEvents lblDataCarico As Label
    Friend WithEvents dtpDataCarico As DateTimePicker
    Friend WithEvents lblScadenza As Label
    Friend WithEvents dtpScadenza As DateTimePicker
    Friend WithEvents lblQuantita As Label
    Friend WithEvents nudQuantita As NumericUpDown
    Friend WithEvents lblNote As Label
    Friend WithEvents txtNote As TextBox
    Friend WithEvents btnSalva As Button
    Friend WithEvents btnAnnulla As Button

End Class
