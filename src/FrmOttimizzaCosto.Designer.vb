<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmOttimizzaCosto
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

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla usando l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.pnlStileHeader = New System.Windows.Forms.Panel()
        Me.pnlStileLinea = New System.Windows.Forms.Panel()
        Me.lblStileTitolo = New System.Windows.Forms.Label()
        Me.lblStileSottotitolo = New System.Windows.Forms.Label()
        Me.pnlCard1 = New System.Windows.Forms.Panel()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.dgvRisparmi = New System.Windows.Forms.DataGridView()
        Me.colIndiceRiga = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colEquivalenteID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colInFormula = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colInFormulaDescr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPct = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colEquivalente = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colEquivalenteDescr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPrezzoAttuale = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPrezzoEquivalente = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colEffetto = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnApplica = New System.Windows.Forms.Button()
        Me.btnChiudi = New System.Windows.Forms.Button()
        CType(Me.dgvRisparmi, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlStileHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlStileHeader
        '
        Me.pnlStileHeader.BackColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.pnlStileHeader.Controls.Add(Me.pnlStileLinea)
        Me.pnlStileHeader.Controls.Add(Me.lblStileTitolo)
        Me.pnlStileHeader.Controls.Add(Me.lblStileSottotitolo)
        Me.pnlStileHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlStileHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlStileHeader.Name = "pnlStileHeader"
        Me.pnlStileHeader.Size = New System.Drawing.Size(1100, 60)
        Me.pnlStileHeader.TabIndex = 99
        '
        'pnlStileLinea
        '
        Me.pnlStileLinea.BackColor = System.Drawing.Color.FromArgb(CType(CType(46, Byte), Integer), CType(CType(117, Byte), Integer), CType(CType(182, Byte), Integer))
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
        Me.lblStileTitolo.Size = New System.Drawing.Size(300, 35)
        Me.lblStileTitolo.TabIndex = 1
        Me.lblStileTitolo.Text = "STILE"
        '
        'lblStileSottotitolo
        '
        Me.lblStileSottotitolo.AutoSize = True
        Me.lblStileSottotitolo.BackColor = System.Drawing.Color.Transparent
        Me.lblStileSottotitolo.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStileSottotitolo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(160, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.lblStileSottotitolo.Location = New System.Drawing.Point(22, 34)
        Me.lblStileSottotitolo.Name = "lblStileSottotitolo"
        Me.lblStileSottotitolo.Size = New System.Drawing.Size(400, 20)
        Me.lblStileSottotitolo.TabIndex = 2
        Me.lblStileSottotitolo.Text = "SottoTitolo"
        '
        'pnlCard1
        '
        Me.pnlCard1.BackColor = System.Drawing.Color.White
        Me.pnlCard1.Location = New System.Drawing.Point(10, 70)
        Me.pnlCard1.Name = "pnlCard1"
        Me.pnlCard1.Size = New System.Drawing.Size(1080, 470)
        Me.pnlCard1.TabIndex = 90
        '
        'lblInfo
        '
        Me.lblInfo.BackColor = System.Drawing.Color.White
        Me.lblInfo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(125, Byte), Integer))
        Me.lblInfo.Location = New System.Drawing.Point(24, 82)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(1050, 40)
        Me.lblInfo.TabIndex = 2
        Me.lblInfo.Text = caa.ccm.aFG()
        '
        'dgvRisparmi
        '
        Me.dgvRisparmi.AllowUserToAddRows = False
        Me.dgvRisparmi.AllowUserToDeleteRows = False
        Me.dgvRisparmi.AllowUserToResizeRows = False
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.dgvRisparmi.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvRisparmi.BackgroundColor = System.Drawing.Color.White
        Me.dgvRisparmi.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dgvRisparmi.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.dgvRisparmi.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(240, Byte), Integer))
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer))
        DataGridViewCellStyle1.Padding = New System.Windows.Forms.Padding(3)
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(240, Byte), Integer))
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.dgvRisparmi.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvRisparmi.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRisparmi.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colIndiceRiga, Me.colEquivalenteID, Me.colInFormula, Me.colInFormulaDescr, Me.colPct, Me.colEquivalente, Me.colEquivalenteDescr, Me.colPrezzoAttuale, Me.colPrezzoEquivalente, Me.colEffetto})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(46, Byte), Integer), CType(CType(117, Byte), Integer), CType(CType(182, Byte), Integer))
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvRisparmi.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvRisparmi.EnableHeadersVisualStyles = False
        Me.dgvRisparmi.GridColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.dgvRisparmi.Location = New System.Drawing.Point(24, 126)
        Me.dgvRisparmi.MultiSelect = False
        Me.dgvRisparmi.Name = "dgvRisparmi"
        Me.dgvRisparmi.ReadOnly = True
        Me.dgvRisparmi.RowHeadersVisible = False
        Me.dgvRisparmi.RowHeadersWidth = 51
        Me.dgvRisparmi.RowTemplate.Height = 26
        Me.dgvRisparmi.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvRisparmi.Size = New System.Drawing.Size(1052, 400)
        Me.dgvRisparmi.TabIndex = 13
        '
        'colIndiceRiga
        '
        Me.colIndiceRiga.HeaderText = "Col Read"
        Me.colIndiceRiga.MinimumWidth = 6
        Me.colIndiceRiga.Name = "colIndiceRiga"
        Me.colIndiceRiga.ReadOnly = True
        Me.colIndiceRiga.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colIndiceRiga.Visible = False
        '
        'colEquivalenteID
        '
        Me.colEquivalenteID.HeaderText = "Equivalente ID"
        Me.colEquivalenteID.MinimumWidth = 6
        Me.colEquivalenteID.Name = "colEquivalenteID"
        Me.colEquivalenteID.ReadOnly = True
        Me.colEquivalenteID.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colEquivalenteID.Visible = False
        '
        'colInFormula
        '
        Me.colInFormula.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colInFormula.HeaderText = "Codice"
        Me.colInFormula.MinimumWidth = 6
        Me.colInFormula.Name = "colInFormula"
        Me.colInFormula.ReadOnly = True
        Me.colInFormula.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colInFormulaDescr
        '
        Me.colInFormulaDescr.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colInFormulaDescr.HeaderText = "Descrizione"
        Me.colInFormulaDescr.MinimumWidth = 6
        Me.colInFormulaDescr.Name = "colInFormulaDescr"
        Me.colInFormulaDescr.ReadOnly = True
        Me.colInFormulaDescr.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colPct
        '
        Me.colPct.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle3.Format = "N2"
        DataGridViewCellStyle3.Padding = New System.Windows.Forms.Padding(0, 0, 6, 0)
        Me.colPct.DefaultCellStyle = DataGridViewCellStyle3
        Me.colPct.HeaderText = "%"
        Me.colPct.MinimumWidth = 6
        Me.colPct.Name = "colPct"
        Me.colPct.ReadOnly = True
        Me.colPct.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colEquivalente
        '
        Me.colEquivalente.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colEquivalente.HeaderText = "Equivalente"
        Me.colEquivalente.MinimumWidth = 6
        Me.colEquivalente.Name = "colEquivalente"
        Me.colEquivalente.ReadOnly = True
        Me.colEquivalente.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colEquivalenteDescr
        '
        Me.colEquivalenteDescr.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colEquivalenteDescr.HeaderText = "Descrizione"
        Me.colEquivalenteDescr.MinimumWidth = 6
        Me.colEquivalenteDescr.Name = "colEquivalenteDescr"
        Me.colEquivalenteDescr.ReadOnly = True
        Me.colEquivalenteDescr.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colPrezzoAttuale
        '
        Me.colPrezzoAttuale.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle5.Format = "N3"
        DataGridViewCellStyle5.Padding = New System.Windows.Forms.Padding(0, 0, 6, 0)
        Me.colPrezzoAttuale.DefaultCellStyle = DataGridViewCellStyle5
        Me.colPrezzoAttuale.HeaderText = "Attuale"
        Me.colPrezzoAttuale.MinimumWidth = 6
        Me.colPrezzoAttuale.Name = "colPrezzoAttuale"
        Me.colPrezzoAttuale.ReadOnly = True
        Me.colPrezzoAttuale.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colPrezzoEquivalente
        '
        Me.colPrezzoEquivalente.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle6.Format = "N3"
        DataGridViewCellStyle6.Padding = New System.Windows.Forms.Padding(0, 0, 6, 0)
        Me.colPrezzoEquivalente.DefaultCellStyle = DataGridViewCellStyle6
        Me.colPrezzoEquivalente.HeaderText = "Nuovo"
        Me.colPrezzoEquivalente.MinimumWidth = 6
        Me.colPrezzoEquivalente.Name = "colPrezzoEquivalente"
        Me.colPrezzoEquivalente.ReadOnly = True
        Me.colPrezzoEquivalente.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colEffetto
        '
        Me.colEffetto.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle7.Padding = New System.Windows.Forms.Padding(0, 0, 6, 0)
        Me.colEffetto.DefaultCellStyle = DataGridViewCellStyle7
        Me.colEffetto.HeaderText = "Effetto %"
        Me.colEffetto.MinimumWidth = 6
        Me.colEffetto.Name = "colEffetto"
        Me.colEffetto.ReadOnly = True
        Me.colEffetto.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'btnApplica
        '
        Me.btnApplica.Location = New System.Drawing.Point(790, 552)
        Me.btnApplica.Name = "btnApplica"
        Me.btnApplica.Size = New System.Drawing.Size(170, 34)
        Me.btnApplica.TabIndex = 14
        Me.btnApplica.Text = "Applica alla formula"
        Me.btnApplica.UseVisualStyleBackColor = False
        '
        'btnChiudi
        '
        Me.btnChiudi.Location = New System.Drawing.Point(966, 552)
        Me.btnChiudi.Name = "btnChiudi"
        Me.btnChiudi.Size = New System.Drawing.Size(124, 34)
        Me.btnChiudi.TabIndex = 15
        Me.btnChiudi.Text = "Chiudi"
        Me.btnChiudi.UseVisualStyleBackColor = False
        '
        'FrmOttimizzaCosto
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1100, 600)
        Me.Controls.Add(Me.btnChiudi)
        Me.Controls.Add(Me.btnApplica)
        Me.Controls.Add(Me.dgvRisparmi)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.pnlCard1)
        Me.Controls.Add(Me.pnlStileHeader)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmOttimizzaCosto"
        Me.Text = "Ottimizza costo"
        CType(Me.dgvRisparmi, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlStileHeader.ResumeLayout(False)
        Me.pnlStileHeader.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    '-----------------------------------------------------------------DICHIARAZIONE FORM-------------------------------------------------------------'

    'Pannelli e controlli di stile
    Friend WithEvents pnlStileHeader As System.Windows.Forms.Panel
    Friend WithEvents pnlStileLinea As System.Windows.Forms.Panel
    Friend WithEvents lblStileTitolo As System.Windows.Forms.Label
    Friend WithEvents lblStileSottotitolo As System.Windows.Forms.Label
    Friend WithEvents pnlCard1 As System.Windows.Forms.Panel

    'Elementi grafici
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents dgvRisparmi As System.Windows.Forms.DataGridView
    Friend WithEvents colIndiceRiga As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colEquivalenteID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colInFormula As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colInFormulaDescr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPct As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colEquivalente As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colEquivalenteDescr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPrezzoAttuale As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPrezzoEquivalente As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colEffetto As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnApplica As System.Windows.Forms.Button
    Friend WithEvents btnChiudi As System.Windows.Forms.Button

End Class
