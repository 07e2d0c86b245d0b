<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmProduci
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()>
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

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.pnlStileHeader = New System.Windows.Forms.Panel()
        Me.pnlStileLinea = New System.Windows.Forms.Panel()
        Me.lblStileTitolo = New System.Windows.Forms.Label()
        Me.lblStileSottotitolo = New System.Windows.Forms.Label()
        Me.pnlCard1 = New System.Windows.Forms.Panel()
        Me.lblFormula = New System.Windows.Forms.Label()
        Me.lblFormulaValore = New System.Windows.Forms.Label()
        Me.lblQuantita = New System.Windows.Forms.Label()
        Me.lblQuantitaValore = New System.Windows.Forms.Label()
        Me.lblLotto = New System.Windows.Forms.Label()
        Me.lblLottoValore = New System.Windows.Forms.Label()
        Me.lblMaterie = New System.Windows.Forms.Label()
        Me.lblAvviso = New System.Windows.Forms.Label()
        Me.dgvMaterie = New System.Windows.Forms.DataGridView()
        Me.lblLotti = New System.Windows.Forms.Label()
        Me.dgvLotti = New System.Windows.Forms.DataGridView()
        Me.lblNote = New System.Windows.Forms.Label()
        Me.txtNote = New System.Windows.Forms.TextBox()
        Me.btnRipristina = New System.Windows.Forms.Button()
        Me.btnProduci = New System.Windows.Forms.Button()
        Me.btnAnnulla = New System.Windows.Forms.Button()
        Me.pnlStileHeader.SuspendLayout()
        Me.pnlCard1.SuspendLayout()
        CType(Me.dgvMaterie, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvLotti, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlStileHeader
        '
        Me.pnlStileHeader.BackColor = System.Drawing.Color.FromArgb(25, 65, 105)
        Me.pnlStileHeader.Controls.Add(Me.pnlStileLinea)
        Me.pnlStileHeader.Controls.Add(Me.lblStileTitolo)
        Me.pnlStileHeader.Controls.Add(Me.lblStileSottotitolo)
        Me.pnlStileHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlStileHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlStileHeader.Name = "pnlStileHeader"
        Me.pnlStileHeader.Size = New System.Drawing.Size(1100, 60)
        Me.pnlStileHeader.TabIndex = 0
        '
        'pnlStileLinea
        '
        Me.pnlStileLinea.BackColor = System.Drawing.Color.FromArgb(46, 117, 182)
        Me.pnlStileLinea.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlStileLinea.Location = New System.Drawing.Point(0, 57)
        Me.pnlStileLinea.Name = "pnlStileLinea"
        Me.pnlStileLinea.Size = New System.Drawing.Size(1100, 3)
        Me.pnlStileLinea.TabIndex = 0
        '
        'lblStileTitolo
        '
        Me.lblStileTitolo.AutoSize = True
        Me.lblStileTitolo.BackColor = System.Drawing.Color.Transparent
        Me.lblStileTitolo.Font = New System.Drawing.Font("Segoe UI", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStileTitolo.ForeColor = System.Drawing.Color.White
        Me.lblStileTitolo.Location = New System.Drawing.Point(19, 2)
        Me.lblStileTitolo.Name = "lblStileTitolo"
        Me.lblStileTitolo.Size = New System.Drawing.Size(130, 35)
        Me.lblStileTitolo.TabIndex = 1
        Me.lblStileTitolo.Text = "Produzione"
        '
        'lblStileSottotitolo
        '
        Me.lblStileSottotitolo.AutoSize = True
        Me.lblStileSottotitolo.BackColor = System.Drawing.Color.Transparent
        Me.lblStileSottotitolo.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStileSottotitolo.ForeColor = System.Drawing.Color.FromArgb(160, 190, 220)
        Me.lblStileSottotitolo.Location = New System.Drawing.Point(22, 34)
        Me.lblStileSottotitolo.Name = "lblStileSottotitolo"
        Me.lblStileSottotitolo.Size = New System.Drawing.Size(420, 20)
        Me.lblStileSottotitolo.TabIndex = 2
        Me.lblStileSottotitolo.Text = "Conferma la produzione di un lotto della formula selezionata."
        '
        'pnlCard1
        '
        Me.pnlCard1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlCard1.BackColor = System.Drawing.Color.White
        Me.pnlCard1.Controls.Add(Me.lblFormula)
        Me.pnlCard1.Controls.Add(Me.lblFormulaValore)
        Me.pnlCard1.Controls.Add(Me.lblQuantita)
        Me.pnlCard1.Controls.Add(Me.lblQuantitaValore)
        Me.pnlCard1.Controls.Add(Me.lblLotto)
        Me.pnlCard1.Controls.Add(Me.lblLottoValore)
        Me.pnlCard1.Location = New System.Drawing.Point(10, 70)
        Me.pnlCard1.Name = "pnlCard1"
        Me.pnlCard1.Size = New System.Drawing.Size(1080, 76)
        Me.pnlCard1.TabIndex = 1
        '
        'lblFormula
        '
        Me.lblFormula.AutoSize = True
        Me.lblFormula.BackColor = System.Drawing.Color.White
        Me.lblFormula.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFormula.ForeColor = System.Drawing.Color.FromArgb(25, 65, 105)
        Me.lblFormula.Location = New System.Drawing.Point(14, 12)
        Me.lblFormula.Name = "lblFormula"
        Me.lblFormula.Size = New System.Drawing.Size(69, 20)
        Me.lblFormula.TabIndex = 0
        Me.lblFormula.Text = "Formula:"
        '
        'lblFormulaValore
        '
        Me.lblFormulaValore.AutoEllipsis = True
        Me.lblFormulaValore.BackColor = System.Drawing.Color.White
        Me.lblFormulaValore.Location = New System.Drawing.Point(190, 12)
        Me.lblFormulaValore.Name = "lblFormulaValore"
        Me.lblFormulaValore.Size = New System.Drawing.Size(520, 22)
        Me.lblFormulaValore.TabIndex = 1
        Me.lblFormulaValore.Text = "-"
        '
        'lblQuantita
        '
        Me.lblQuantita.AutoSize = True
        Me.lblQuantita.BackColor = System.Drawing.Color.White
        Me.lblQuantita.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQuantita.ForeColor = System.Drawing.Color.FromArgb(25, 65, 105)
        Me.lblQuantita.Location = New System.Drawing.Point(14, 44)
        Me.lblQuantita.Name = "lblQuantita"
        Me.lblQuantita.Size = New System.Drawing.Size(161, 20)
        Me.lblQuantita.TabIndex = 2
        Me.lblQuantita.Text = "Da produrre:"
        '
        'lblQuantitaValore
        '
        Me.lblQuantitaValore.BackColor = System.Drawing.Color.White
        Me.lblQuantitaValore.Location = New System.Drawing.Point(190, 44)
        Me.lblQuantitaValore.Name = "lblQuantitaValore"
        Me.lblQuantitaValore.Size = New System.Drawing.Size(200, 22)
        Me.lblQuantitaValore.TabIndex = 3
        Me.lblQuantitaValore.Text = "-"
        '
        'lblLotto
        '
        Me.lblLotto.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLotto.AutoSize = True
        Me.lblLotto.BackColor = System.Drawing.Color.White
        Me.lblLotto.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLotto.ForeColor = System.Drawing.Color.FromArgb(25, 65, 105)
        Me.lblLotto.Location = New System.Drawing.Point(740, 10)
        Me.lblLotto.Name = "lblLotto"
        Me.lblLotto.Size = New System.Drawing.Size(125, 20)
        Me.lblLotto.TabIndex = 4
        Me.lblLotto.Text = "Codice lotto:"
        '
        'lblLottoValore
        '
        Me.lblLottoValore.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLottoValore.BackColor = System.Drawing.Color.White
        Me.lblLottoValore.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLottoValore.ForeColor = System.Drawing.Color.FromArgb(46, 117, 182)
        Me.lblLottoValore.Location = New System.Drawing.Point(740, 34)
        Me.lblLottoValore.Name = "lblLottoValore"
        Me.lblLottoValore.Size = New System.Drawing.Size(326, 30)
        Me.lblLottoValore.TabIndex = 5
        Me.lblLottoValore.Text = "-"
        '
        'lblMaterie
        '
        Me.lblMaterie.AutoSize = True
        Me.lblMaterie.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMaterie.ForeColor = System.Drawing.Color.FromArgb(25, 65, 105)
        Me.lblMaterie.Location = New System.Drawing.Point(12, 158)
        Me.lblMaterie.Name = "lblMaterie"
        Me.lblMaterie.Size = New System.Drawing.Size(178, 20)
        Me.lblMaterie.TabIndex = 2
        Me.lblMaterie.Text = "Materie prime - prelievo consigliato (FEFO)"
        '
        'lblAvviso
        '
        Me.lblAvviso.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAvviso.AutoEllipsis = True
        Me.lblAvviso.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAvviso.Location = New System.Drawing.Point(400, 158)
        Me.lblAvviso.Name = "lblAvviso"
        Me.lblAvviso.Size = New System.Drawing.Size(688, 22)
        Me.lblAvviso.TabIndex = 3
        Me.lblAvviso.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dgvMaterie
        '
        Me.dgvMaterie.AllowUserToAddRows = False
        Me.dgvMaterie.AllowUserToDeleteRows = False
        Me.dgvMaterie.AllowUserToResizeRows = False
        Me.dgvMaterie.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvMaterie.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvMaterie.BackgroundColor = System.Drawing.Color.White
        Me.dgvMaterie.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvMaterie.Location = New System.Drawing.Point(12, 184)
        Me.dgvMaterie.MultiSelect = False
        Me.dgvMaterie.Name = "dgvMaterie"
        Me.dgvMaterie.ReadOnly = True
        Me.dgvMaterie.RowHeadersVisible = False
        Me.dgvMaterie.RowHeadersWidth = 51
        Me.dgvMaterie.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvMaterie.Size = New System.Drawing.Size(1076, 250)
        Me.dgvMaterie.TabIndex = 4
        '
        'lblLotti
        '
        Me.lblLotti.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLotti.AutoEllipsis = True
        Me.lblLotti.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLotti.ForeColor = System.Drawing.Color.FromArgb(25, 65, 105)
        Me.lblLotti.Location = New System.Drawing.Point(12, 444)
        Me.lblLotti.Name = "lblLotti"
        Me.lblLotti.Size = New System.Drawing.Size(1076, 22)
        Me.lblLotti.TabIndex = 5
        Me.lblLotti.Text = "Lotti della materia selezionata"
        '
        'dgvLotti
        '
        Me.dgvLotti.AllowUserToAddRows = False
        Me.dgvLotti.AllowUserToDeleteRows = False
        Me.dgvLotti.AllowUserToResizeRows = False
        Me.dgvLotti.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvLotti.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvLotti.BackgroundColor = System.Drawing.Color.White
        Me.dgvLotti.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvLotti.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvLotti.Location = New System.Drawing.Point(12, 470)
        Me.dgvLotti.MultiSelect = False
        Me.dgvLotti.Name = "dgvLotti"
        Me.dgvLotti.RowHeadersVisible = False
        Me.dgvLotti.RowHeadersWidth = 51
        Me.dgvLotti.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvLotti.Size = New System.Drawing.Size(1076, 166)
        Me.dgvLotti.TabIndex = 6
        '
        'lblNote
        '
        Me.lblNote.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblNote.AutoSize = True
        Me.lblNote.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNote.ForeColor = System.Drawing.Color.FromArgb(25, 65, 105)
        Me.lblNote.Location = New System.Drawing.Point(12, 646)
        Me.lblNote.Name = "lblNote"
        Me.lblNote.Size = New System.Drawing.Size(48, 20)
        Me.lblNote.TabIndex = 7
        Me.lblNote.Text = "Note:"
        '
        'txtNote
        '
        Me.txtNote.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtNote.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtNote.Location = New System.Drawing.Point(12, 670)
        Me.txtNote.Name = "txtNote"
        Me.txtNote.Size = New System.Drawing.Size(560, 27)
        Me.txtNote.TabIndex = 8
        '
        'btnRipristina
        '
        Me.btnRipristina.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRipristina.Location = New System.Drawing.Point(590, 667)
        Me.btnRipristina.Name = "btnRipristina"
        Me.btnRipristina.Size = New System.Drawing.Size(190, 34)
        Me.btnRipristina.TabIndex = 9
        Me.btnRipristina.Text = "Ripristina prelievo"
        Me.btnRipristina.UseVisualStyleBackColor = False
        '
        'btnProduci
        '
        Me.btnProduci.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnProduci.Location = New System.Drawing.Point(786, 667)
        Me.btnProduci.Name = "btnProduci"
        Me.btnProduci.Size = New System.Drawing.Size(160, 34)
        Me.btnProduci.TabIndex = 10
        Me.btnProduci.Text = "Conferma produzione"
        Me.btnProduci.UseVisualStyleBackColor = False
        '
        'btnAnnulla
        '
        Me.btnAnnulla.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnAnnulla.Location = New System.Drawing.Point(952, 667)
        Me.btnAnnulla.Name = "btnAnnulla"
        Me.btnAnnulla.Size = New System.Drawing.Size(136, 34)
        Me.btnAnnulla.TabIndex = 11
        Me.btnAnnulla.Text = "Annulla"
        Me.btnAnnulla.UseVisualStyleBackColor = False
        '
        'FrmProduci
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(243, 245, 248)
        Me.CancelButton = Me.btnAnnulla
        Me.ClientSize = New System.Drawing.Size(1100, 712)
        Me.Controls.Add(Me.btnAnnulla)
        Me.Controls.Add(Me.btnProduci)
        Me.Controls.Add(Me.btnRipristina)
        Me.Controls.Add(Me.txtNote)
        Me.Controls.Add(Me.lblNote)
        Me.Controls.Add(Me.dgvLotti)
        Me.Controls.Add(Me.lblLotti)
        Me.Controls.Add(Me.dgvMaterie)
        Me.Controls.Add(Me.lblAvviso)
        Me.Controls.Add(Me.lblMaterie)
        Me.Controls.Add(Me.pnlCard1)
        Me.Controls.Add(Me.pnlStileHeader)
        Me.MinimizeBox = False
        Me.Name = "FrmProduci"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Dialog registrazione produzione"
        Me.pnlStileHeader.ResumeLayout(False)
        Me.pnlStileHeader.PerformLayout()
        Me.pnlCard1.ResumeLayout(False)
        Me.pnlCard1.PerformLayout()
        CType(Me.dgvMaterie, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvLotti, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents pnlStileHeader As Panel
    Friend WithEvents pnlStileLinea As Panel
    Friend WithEvents lblStileTitolo As Label
    Friend WithEvents lblStileSottotitolo As Label
    Friend WithEvents pnlCard1 As Panel
    Friend WithEvents lblFormula As Label
    Friend WithEvents lblFormulaValore As Label
    Friend WithEvents lblQuantita As Label
    Friend WithEvents lblQuantitaValore As Label
    Friend WithEvents lblLotto As Label
    Friend WithEvents lblLottoValore As Label
    Friend WithEvents lblMaterie As Label
    Friend WithEvents lblAvviso As Label
    Friend WithEvents dgvMaterie As DataGridView
    Friend WithEvents lblLotti As Label
    Friend WithEvents dgvLotti As DataGridView
    Friend WithEvents lblNote As Label
    Friend WithEvents txtNote As TextBox
    Friend WithEvents btnRipristina As Button
    Friend WithEvents btnProduci As Button
    Friend WithEvents btnAnnulla As Button
End Class
