Partial Class FrmMateriePrime
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle21 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle22 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle23 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle24 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle25 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle26 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle27 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.dgvMateriePrime = New System.Windows.Forms.DataGridView()
        Me.BtnNuovaMP = New System.Windows.Forms.Button()
        Me.BtnSalvaMP = New System.Windows.Forms.Button()
        Me.BtnEliminaMP = New System.Windows.Forms.Button()
        Me.dgvFornitori = New System.Windows.Forms.DataGridView()
        Me.colForXMPId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colUsoCodice = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colUsoFormula = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCostoKg = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPrincipale = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colUltimoAggiornamento = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.lblSelezionaMP = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tpCartella = New System.Windows.Forms.TabPage()
        Me.tpNote = New System.Windows.Forms.TabPage()
        Me.lbl_Link = New System.Windows.Forms.Label()
        Me.rtbNote = New System.Windows.Forms.RichTextBox()
        Me.lbl_Utilizzo = New System.Windows.Forms.Label()
        Me.tpFornitori = New System.Windows.Forms.TabPage()
        Me.pnlDettaglioFornitore = New System.Windows.Forms.Panel()
        Me.dgvFornitoreXMP = New System.Windows.Forms.DataGridView()
        Me.chkXFornPrincipale = New System.Windows.Forms.CheckBox()
        Me.cmbXFornFiltra = New System.Windows.Forms.ComboBox()
        Me.txtXFornCerca = New System.Windows.Forms.TextBox()
        Me.lblXFornDettaglio = New System.Windows.Forms.Label()
        Me.lblXFornGiacenze = New System.Windows.Forms.Label()
        Me.btnXFornGiacenze = New System.Windows.Forms.Button()
        Me.txtXFornNote = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.clbXFornCertificazioni = New System.Windows.Forms.CheckedListBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbXFornFornitore = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tpImmagini = New System.Windows.Forms.TabPage()
        Me.tpStatistiche = New System.Windows.Forms.TabPage()
        Me.lblXFornStorico = New System.Windows.Forms.Label()
        Me.dgvStorico = New System.Windows.Forms.DataGridView()
        Me.colXFornData = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colXFornVecchio = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colXFornNuovo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.lblXFornNessunoStorico = New System.Windows.Forms.Label()
        Me.lblXFornGrafico = New System.Windows.Forms.Label()
        Me.GraficoCosti1 = New GraficoCosti()
        Me.tpUso = New System.Windows.Forms.TabPage()
        Me.lblXFornUso = New System.Windows.Forms.Label()
        Me.dgvUso = New System.Windows.Forms.DataGridView()
        Me.colXFornUsoId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colXFornUsoCodice = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colXFornUsoDescrizione = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colXFornUsoFornitore = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colXFornUsoMacroClasse = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colXFornUsoFamiglia = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colXFornUsoProduzione = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colXFornUsoDocumento = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnXFornStampaUso = New System.Windows.Forms.Button()
        Me.btnXFornApriArticolo = New System.Windows.Forms.Button()
        Me.btnXFornDuplica = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cmbXFornStato = New System.Windows.Forms.ComboBox()
        Me.chkXFornVisualizzaStorico = New System.Windows.Forms.CheckBox()
        Me.dgvXFornImmagini = New System.Windows.Forms.DataGridView()
        Me.picXFornImg1 = New System.Windows.Forms.PictureBox()
        Me.lblXFornImg1 = New System.Windows.Forms.Label()
        Me.btnXFornAggiungiImmagine = New System.Windows.Forms.Button()
        Me.btnXFornCaricaImmagine = New System.Windows.Forms.Button()
        Me.btnXFornModificaImmagine = New System.Windows.Forms.Button()
        Me.btnXFornEliminaImmagine = New System.Windows.Forms.Button()
        Me.lblXFornImgContatore = New System.Windows.Forms.Label()
        Me.txtXFornInserisciNota = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.btnXFornTrova = New System.Windows.Forms.Button()
        Me.btnXFornNuovo = New System.Windows.Forms.Button()
        Me.btnXFornSalva = New System.Windows.Forms.Button()
        Me.btnXFornAggiungiAFornitori = New System.Windows.Forms.Button()
        Me.pnlSpacer = New System.Windows.Forms.Panel()
        Me.pnlBottm = New System.Windows.Forms.Panel()
        Me.pnlSeparatore = New System.Windows.Forms.Panel()
        Me.lblDipartimento = New System.Windows.Forms.Label()
        Me.lblDipartimentoSottotitolo = New System.Windows.Forms.Label()
        Me.pnlTop = New System.Windows.Forms.Panel()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.lblPrezziTitolo = New System.Windows.Forms.Label()
        Me.lblPrezziInfo = New System.Windows.Forms.Label()
        Me.dgvPricings = New System.Windows.Forms.DataGridView()
        Me.colPrezzoId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colFornitore = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCodiceFornitore = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colUnita = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDataAgg = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCosto = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colVariazione = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colAttivo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnAggiungiPrezzo = New System.Windows.Forms.Button()
        Me.btnEliminaPrezzo = New System.Windows.Forms.Button()
        Me.btnImpostaAttivo = New System.Windows.Forms.Button()
        Me.lblPrezziStato = New System.Windows.Forms.Label()
        Me.txt_riepilogoCosti = New System.Windows.Forms.TextBox()
        Me.BSalvaNota = New System.Windows.Forms.Button()
        Me.BApriScheda = New System.Windows.Forms.Button()
        Me.BResetFiltri = New System.Windows.Forms.Button()
        Me.BCerca = New System.Windows.Forms.Button()
        Me.lblLicenza = New System.Windows.Forms.Label()
        CType(Me.dgvMateriePrime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvFornitori, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.tpCartella.SuspendLayout()
        Me.tpNote.SuspendLayout()
        Me.tpFornitori.SuspendLayout()
        Me.pnlDettaglioFornitore.SuspendLayout()
        CType(Me.dgvFornitoreXMP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpImmagini.SuspendLayout()
        CType(Me.dgvXFornImmagini, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpStatistiche.SuspendLayout()
        CType(Me.dgvStorico, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpUso.SuspendLayout()
        CType(Me.dgvUso, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage7.SuspendLayout()
        CType(Me.dgvPricings, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picXFornImg1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picXFornImg1.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvMateriePrime
        '
        Me.dgvMateriePrime.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.dgvMateriePrime.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvMateriePrime.BackgroundColor = System.Drawing.Color.White
        Me.dgvMateriePrime.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvMateriePrime.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.dgvMateriePrime.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(240, Byte), Integer))
        DataGridViewCellStyle2.Font = New System.Drawing.Font(caa.ccm.Ms(), 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer))
        DataGridViewCellStyle2.Padding = New System.Windows.Forms.Padding(3)
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(240, Byte), Integer))
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.dgvMateriePrime.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvMateriePrime.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font(caa.ccm.Ms(), 9.0!)
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(46, Byte), Integer), CType(CType(117, Byte), Integer), CType(CType(182, Byte), Integer))
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvMateriePrime.DefaultCellStyle = DataGridViewCellStyle3
        Me.dgvMateriePrime.EnableHeadersVisualStyles = False
        Me.dgvMateriePrime.GridColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.dgvMateriePrime.Location = New System.Drawing.Point(6, 6)
        Me.dgvMateriePrime.Name = caa.ccm.abd()
        Me.dgvMateriePrime.RowHeadersWidth = 51
        Me.dgvMateriePrime.RowTemplate.Height = 26
        Me.dgvMateriePrime.Size = New System.Drawing.Size(1401, 591)
        Me.dgvMateriePrime.TabIndex = 0
        '
        'BtnNuovaMP
        '
        Me.BtnNuovaMP.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnNuovaMP.BackColor = System.Drawing.Color.FromArgb(CType(CType(46, Byte), Integer), CType(CType(117, Byte), Integer), CType(CType(182, Byte), Integer))
        Me.BtnNuovaMP.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnNuovaMP.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(46, Byte), Integer), CType(CType(117, Byte), Integer), CType(CType(182, Byte), Integer))
        Me.BtnNuovaMP.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(80, Byte), Integer), CType(CType(135, Byte), Integer))
        Me.BtnNuovaMP.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(165, Byte), Integer))
        Me.BtnNuovaMP.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnNuovaMP.Font = New System.Drawing.Font(caa.ccm.Ms(), 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnNuovaMP.ForeColor = System.Drawing.Color.White
        Me.BtnNuovaMP.Location = New System.Drawing.Point(112, 803)
        Me.BtnNuovaMP.Name = caa.ccm.Rf()
        Me.BtnNuovaMP.Size = New System.Drawing.Size(94, 29)
        Me.BtnNuovaMP.TabIndex = 2
        Me.BtnNuovaMP.Text = caa.ccm.mh()
        Me.BtnNuovaMP.UseVisualStyleBackColor = False
        '
        'BtnSalvaMP
        '
        Me.BtnSalvaMP.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnSalvaMP.BackColor = System.Drawing.Color.White
        Me.BtnSalvaMP.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnSalvaMP.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.BtnSalvaMP.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(246, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(211, Byte), Integer))
        Me.BtnSalvaMP.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.BtnSalvaMP.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnSalvaMP.Font = New System.Drawing.Font(caa.ccm.Ms(), 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnSalvaMP.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.BtnSalvaMP.Location = New System.Drawing.Point(212, 803)
        Me.BtnSalvaMP.Name = caa.ccm.pi()
        Me.BtnSalvaMP.Size = New System.Drawing.Size(94, 29)
        Me.BtnSalvaMP.TabIndex = 3
        Me.BtnSalvaMP.Text = caa.ccm.RV()
        Me.BtnSalvaMP.UseVisualStyleBackColor = False
        '
        'BtnEliminaMP
        '
        Me.BtnEliminaMP.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnEliminaMP.BackColor = System.Drawing.Color.White
        Me.BtnEliminaMP.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnEliminaMP.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(166, Byte), Integer), CType(CType(179, Byte), Integer), CType(CType(194, Byte), Integer))
        Me.BtnEliminaMP.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.BtnEliminaMP.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.BtnEliminaMP.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnEliminaMP.Font = New System.Drawing.Font(caa.ccm.Ms(), 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnEliminaMP.ForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.BtnEliminaMP.Location = New System.Drawing.Point(12, 803)
        Me.BtnEliminaMP.Name = caa.ccm.abE()
        Me.BtnEliminaMP.Size = New System.Drawing.Size(94, 29)
        Me.BtnEliminaMP.TabIndex = 4
        Me.BtnEliminaMP.Text = caa.ccm.abe()
        Me.BtnEliminaMP.UseVisualStyleBackColor = False
        '
        'dgvFornitori
        '
        Me.dgvFornitori.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dgvFornitori.AllowUserToAddRows = False
        Me.dgvFornitori.AllowUserToDeleteRows = False
        Me.dgvFornitori.AllowUserToResizeRows = False
        DataGridViewCellStyle7.BackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.dgvFornitori.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle7
        Me.dgvFornitori.BackgroundColor = System.Drawing.Color.White
        Me.dgvFornitori.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dgvFornitori.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.dgvFornitori.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(240, Byte), Integer))
        DataGridViewCellStyle8.Font = New System.Drawing.Font(caa.ccm.Ms(), 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer))
        DataGridViewCellStyle8.Padding = New System.Windows.Forms.Padding(3)
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(240, Byte), Integer))
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.dgvFornitori.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle8
        Me.dgvFornitori.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvFornitori.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colForXMPId, Me.colUsoCodice, Me.colUsoFormula, Me.colCostoKg, Me.colPrincipale, Me.colUltimoAggiornamento})
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle9.Font = New System.Drawing.Font(caa.ccm.Ms(), 9.0!)
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle9.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(46, Byte), Integer), CType(CType(117, Byte), Integer), CType(CType(182, Byte), Integer))
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvFornitori.DefaultCellStyle = DataGridViewCellStyle9
        Me.dgvFornitori.EnableHeadersVisualStyles = False
        Me.dgvFornitori.GridColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.dgvFornitori.Location = New System.Drawing.Point(6, 37)
        Me.dgvFornitori.MultiSelect = False
        Me.dgvFornitori.Name = caa.ccm.abF()
        Me.dgvFornitori.ReadOnly = True
        Me.dgvFornitori.RowHeadersVisible = False
        Me.dgvFornitori.RowHeadersWidth = 51
        Me.dgvFornitori.RowTemplate.Height = 26
        Me.dgvFornitori.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvFornitori.Size = New System.Drawing.Size(700, 560)
        Me.dgvFornitori.TabIndex = 5
        '
        'colForXMPId
        '
        Me.colForXMPId.HeaderText = caa.ccm.mq()
        Me.colForXMPId.MinimumWidth = 6
        Me.colForXMPId.Name = caa.ccm.abf()
        Me.colForXMPId.ReadOnly = True
        Me.colForXMPId.Visible = False
        '
        'colUsoCodice
        '
        Me.colUsoCodice.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colUsoCodice.HeaderText = caa.ccm.mr()
        Me.colUsoCodice.MinimumWidth = 6
        Me.colUsoCodice.Name = caa.ccm.abG()
        Me.colUsoCodice.ReadOnly = True
        Me.colUsoCodice.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colUsoFormula
        '
        Me.colUsoFormula.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colUsoFormula.HeaderText = caa.ccm.mS()
        Me.colUsoFormula.MinimumWidth = 6
        Me.colUsoFormula.Name = caa.ccm.abg()
        Me.colUsoFormula.ReadOnly = True
        Me.colUsoFormula.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colCostoKg
        '
        Me.colCostoKg.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle10.Format = caa.ccm.FA()
        DataGridViewCellStyle10.Padding = New System.Windows.Forms.Padding(0, 0, 6, 0)
        Me.colCostoKg.DefaultCellStyle = DataGridViewCellStyle10
        Me.colCostoKg.HeaderText = caa.ccm.qF()
        Me.colCostoKg.MinimumWidth = 6
        Me.colCostoKg.Name = caa.ccm.abH()
        Me.colCostoKg.ReadOnly = True
        Me.colCostoKg.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colPrincipale
        '
        Me.colPrincipale.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle16.Format = caa.ccm.no()
        DataGridViewCellStyle16.Padding = New System.Windows.Forms.Padding(0, 0, 6, 0)
        Me.colPrincipale.DefaultCellStyle = DataGridViewCellStyle16
        Me.colPrincipale.HeaderText = caa.ccm.abh()
        Me.colPrincipale.MinimumWidth = 6
        Me.colPrincipale.Name = caa.ccm.abI()
        Me.colPrincipale.ReadOnly = True
        Me.colPrincipale.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colUltimoAggiornamento
        '
        Me.colUltimoAggiornamento.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle17.Padding = New System.Windows.Forms.Padding(0, 0, 6, 0)
        Me.colUltimoAggiornamento.DefaultCellStyle = DataGridViewCellStyle17
        Me.colUltimoAggiornamento.HeaderText = caa.ccm.abi()
        Me.colUltimoAggiornamento.MinimumWidth = 6
        Me.colUltimoAggiornamento.Name = caa.ccm.abJ()
        Me.colUltimoAggiornamento.ReadOnly = True
        Me.colUltimoAggiornamento.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'lblSelezionaMP
        '
        Me.lblSelezionaMP.BackColor = System.Drawing.Color.White
        Me.lblSelezionaMP.ForeColor = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(135, Byte), Integer))
        Me.lblSelezionaMP.Location = New System.Drawing.Point(7, 75)
        Me.lblSelezionaMP.Name = caa.ccm.abj()
        Me.lblSelezionaMP.Size = New System.Drawing.Size(698, 60)
        Me.lblSelezionaMP.TabIndex = 9
        Me.lblSelezionaMP.Text = caa.ccm.abK()
        Me.lblSelezionaMP.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblSelezionaMP.Visible = False
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.tpCartella)
        Me.TabControl1.Controls.Add(Me.tpNote)
        Me.TabControl1.Controls.Add(Me.tpFornitori)
        Me.TabControl1.Controls.Add(Me.tpImmagini)
        Me.TabControl1.Controls.Add(Me.tpStatistiche)
        Me.TabControl1.Controls.Add(Me.tpUso)
        Me.TabControl1.Controls.Add(Me.TabPage7)
        Me.TabControl1.Location = New System.Drawing.Point(12, 144)
        Me.TabControl1.Name = caa.ccm.oZ()
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1421, 636)
        Me.TabControl1.TabIndex = 7
        '
        'tpCartella
        '
        Me.tpCartella.BackColor = System.Drawing.Color.White
        Me.tpCartella.Controls.Add(Me.dgvMateriePrime)
        Me.tpCartella.Location = New System.Drawing.Point(4, 29)
        Me.tpCartella.Name = caa.ccm.oz()
        Me.tpCartella.Padding = New System.Windows.Forms.Padding(3)
        Me.tpCartella.Size = New System.Drawing.Size(1413, 603)
        Me.tpCartella.TabIndex = 0
        Me.tpCartella.Text = caa.ccm.abk()
        '
        'tpNote
        '
        Me.tpNote.BackColor = System.Drawing.Color.White
        Me.tpNote.Controls.Add(Me.lbl_Link)
        Me.tpNote.Controls.Add(Me.rtbNote)
        Me.tpNote.Controls.Add(Me.lbl_Utilizzo)
        Me.tpNote.Controls.Add(Me.lblSelezionaMP)
        Me.tpNote.Controls.Add(Me.dgvFornitori)
        Me.tpNote.Location = New System.Drawing.Point(4, 29)
        Me.tpNote.Name = caa.ccm.Pa()
        Me.tpNote.Padding = New System.Windows.Forms.Padding(3)
        Me.tpNote.Size = New System.Drawing.Size(1413, 603)
        Me.tpNote.TabIndex = 1
        Me.tpNote.Text = caa.ccm.abL()
        '
        'lbl_Link
        '
        Me.lbl_Link.AutoSize = True
        Me.lbl_Link.Font = New System.Drawing.Font(caa.ccm.Ms(), 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_Link.ForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.lbl_Link.Location = New System.Drawing.Point(720, 14)
        Me.lbl_Link.Name = caa.ccm.Rh()
        Me.lbl_Link.Size = New System.Drawing.Size(48, 20)
        Me.lbl_Link.TabIndex = 8
        Me.lbl_Link.Text = caa.ccm.Pk()
        '
        'rtbNote
        '
        Me.rtbNote.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rtbNote.BackColor = System.Drawing.Color.White
        Me.rtbNote.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.rtbNote.Location = New System.Drawing.Point(720, 37)
        Me.rtbNote.Name = caa.ccm.abl()
        Me.rtbNote.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.rtbNote.Size = New System.Drawing.Size(687, 560)
        Me.rtbNote.TabIndex = 7
        Me.rtbNote.Text = caa.ccm.Bv()
        '
        'lbl_Utilizzo
        '
        Me.lbl_Utilizzo.AutoSize = True
        Me.lbl_Utilizzo.Font = New System.Drawing.Font(caa.ccm.Ms(), 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_Utilizzo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.lbl_Utilizzo.Location = New System.Drawing.Point(6, 14)
        Me.lbl_Utilizzo.Name = caa.ccm.[or]()
        Me.lbl_Utilizzo.Size = New System.Drawing.Size(65, 20)
        Me.lbl_Utilizzo.TabIndex = 6
        Me.lbl_Utilizzo.Text = caa.ccm.abM()
        '
        'tpFornitori
        '
        Me.tpFornitori.BackColor = System.Drawing.Color.White
        Me.tpFornitori.Controls.Add(Me.pnlDettaglioFornitore)
        Me.tpFornitori.Location = New System.Drawing.Point(4, 29)
        Me.tpFornitori.Name = caa.ccm.RL()
        Me.tpFornitori.Padding = New System.Windows.Forms.Padding(3)
        Me.tpFornitori.Size = New System.Drawing.Size(1413, 603)
        Me.tpFornitori.TabIndex = 2
        Me.tpFornitori.Text = caa.ccm.abm()
        '
        'pnlDettaglioFornitore
        '
        Me.pnlDettaglioFornitore.BackColor = System.Drawing.Color.White
        Me.pnlDettaglioFornitore.Controls.Add(Me.dgvFornitoreXMP)
        Me.pnlDettaglioFornitore.Controls.Add(Me.chkXFornPrincipale)
        Me.pnlDettaglioFornitore.Controls.Add(Me.cmbXFornFiltra)
        Me.pnlDettaglioFornitore.Controls.Add(Me.txtXFornCerca)
        Me.pnlDettaglioFornitore.Controls.Add(Me.lblXFornDettaglio)
        Me.pnlDettaglioFornitore.Controls.Add(Me.lblXFornGiacenze)
        Me.pnlDettaglioFornitore.Controls.Add(Me.btnXFornGiacenze)
        Me.pnlDettaglioFornitore.Controls.Add(Me.txtXFornNote)
        Me.pnlDettaglioFornitore.Controls.Add(Me.Label3)
        Me.pnlDettaglioFornitore.Controls.Add(Me.clbXFornCertificazioni)
        Me.pnlDettaglioFornitore.Controls.Add(Me.Label2)
        Me.pnlDettaglioFornitore.Controls.Add(Me.cmbXFornFornitore)
        Me.pnlDettaglioFornitore.Controls.Add(Me.Label1)
        Me.pnlDettaglioFornitore.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlDettaglioFornitore.Location = New System.Drawing.Point(3, 3)
        Me.pnlDettaglioFornitore.Name = caa.ccm.abN()
        Me.pnlDettaglioFornitore.Size = New System.Drawing.Size(1407, 597)
        Me.pnlDettaglioFornitore.TabIndex = 0
        '
        'dgvFornitoreXMP
        '
        Me.dgvFornitoreXMP.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvFornitoreXMP.AllowUserToAddRows = False
        Me.dgvFornitoreXMP.AllowUserToDeleteRows = False
        Me.dgvFornitoreXMP.AllowUserToResizeRows = False
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.dgvFornitoreXMP.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvFornitoreXMP.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvFornitoreXMP.BackgroundColor = System.Drawing.Color.White
        Me.dgvFornitoreXMP.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvFornitoreXMP.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.dgvFornitoreXMP.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(240, Byte), Integer))
        DataGridViewCellStyle5.Font = New System.Drawing.Font(caa.ccm.Ms(), 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer))
        DataGridViewCellStyle5.Padding = New System.Windows.Forms.Padding(3)
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(240, Byte), Integer))
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.dgvFornitoreXMP.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.dgvFornitoreXMP.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle6.Font = New System.Drawing.Font(caa.ccm.Ms(), 9.0!)
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle6.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(46, Byte), Integer), CType(CType(117, Byte), Integer), CType(CType(182, Byte), Integer))
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvFornitoreXMP.DefaultCellStyle = DataGridViewCellStyle6
        Me.dgvFornitoreXMP.EnableHeadersVisualStyles = False
        Me.dgvFornitoreXMP.GridColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.dgvFornitoreXMP.Location = New System.Drawing.Point(384, 72)
        Me.dgvFornitoreXMP.MultiSelect = False
        Me.dgvFornitoreXMP.Name = caa.ccm.abn()
        Me.dgvFornitoreXMP.RowHeadersVisible = False
        Me.dgvFornitoreXMP.RowHeadersWidth = 51
        Me.dgvFornitoreXMP.RowTemplate.Height = 26
        Me.dgvFornitoreXMP.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvFornitoreXMP.Size = New System.Drawing.Size(1017, 516)
        Me.dgvFornitoreXMP.TabIndex = 12
        '
        'chkXFornPrincipale
        '
        Me.chkXFornPrincipale.AutoSize = True
        Me.chkXFornPrincipale.Location = New System.Drawing.Point(1026, 36)
        Me.chkXFornPrincipale.Name = caa.ccm.abO()
        Me.chkXFornPrincipale.Size = New System.Drawing.Size(158, 24)
        Me.chkXFornPrincipale.TabIndex = 11
        Me.chkXFornPrincipale.Text = caa.ccm.abo()
        Me.chkXFornPrincipale.UseVisualStyleBackColor = True
        '
        'cmbXFornFiltra
        '
        Me.cmbXFornFiltra.BackColor = System.Drawing.Color.White
        Me.cmbXFornFiltra.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbXFornFiltra.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmbXFornFiltra.FormattingEnabled = True
        Me.cmbXFornFiltra.Location = New System.Drawing.Point(734, 34)
        Me.cmbXFornFiltra.Name = caa.ccm.abP()
        Me.cmbXFornFiltra.Size = New System.Drawing.Size(280, 28)
        Me.cmbXFornFiltra.TabIndex = 10
        '
        'txtXFornCerca
        '
        Me.txtXFornCerca.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtXFornCerca.Location = New System.Drawing.Point(384, 34)
        Me.txtXFornCerca.Name = caa.ccm.abp()
        Me.txtXFornCerca.AccessibleDescription = caa.ccm.abQ()
        Me.txtXFornCerca.Size = New System.Drawing.Size(340, 27)
        Me.txtXFornCerca.TabIndex = 9
        '
        'lblXFornDettaglio
        '
        Me.lblXFornDettaglio.AutoSize = True
        Me.lblXFornDettaglio.Font = New System.Drawing.Font(caa.ccm.Ms(), 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblXFornDettaglio.ForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.lblXFornDettaglio.Location = New System.Drawing.Point(384, 11)
        Me.lblXFornDettaglio.Name = caa.ccm.abq()
        Me.lblXFornDettaglio.Size = New System.Drawing.Size(524, 20)
        Me.lblXFornDettaglio.TabIndex = 8
        Me.lblXFornDettaglio.Text = caa.ccm.abR()
        '
        'lblXFornGiacenze
        '
        Me.lblXFornGiacenze.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblXFornGiacenze.Location = New System.Drawing.Point(176, 562)
        Me.lblXFornGiacenze.Name = caa.ccm.abr()
        Me.lblXFornGiacenze.Size = New System.Drawing.Size(200, 20)
        Me.lblXFornGiacenze.TabIndex = 7
        '
        'btnXFornGiacenze
        '
        Me.btnXFornGiacenze.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnXFornGiacenze.BackColor = System.Drawing.Color.FromArgb(CType(CType(46, Byte), Integer), CType(CType(117, Byte), Integer), CType(CType(182, Byte), Integer))
        Me.btnXFornGiacenze.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnXFornGiacenze.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(46, Byte), Integer), CType(CType(117, Byte), Integer), CType(CType(182, Byte), Integer))
        Me.btnXFornGiacenze.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(80, Byte), Integer), CType(CType(135, Byte), Integer))
        Me.btnXFornGiacenze.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(165, Byte), Integer))
        Me.btnXFornGiacenze.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnXFornGiacenze.Font = New System.Drawing.Font(caa.ccm.Ms(), 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnXFornGiacenze.ForeColor = System.Drawing.Color.White
        Me.btnXFornGiacenze.Location = New System.Drawing.Point(6, 556)
        Me.btnXFornGiacenze.Name = caa.ccm.abS()
        Me.btnXFornGiacenze.Size = New System.Drawing.Size(160, 32)
        Me.btnXFornGiacenze.TabIndex = 6
        Me.btnXFornGiacenze.Text = caa.ccm.abs()
        Me.btnXFornGiacenze.UseVisualStyleBackColor = False
        '
        'txtXFornNote
        '
        Me.txtXFornNote.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtXFornNote.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtXFornNote.Location = New System.Drawing.Point(6, 353)
        Me.txtXFornNote.Multiline = True
        Me.txtXFornNote.Name = caa.ccm.abT()
        Me.txtXFornNote.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtXFornNote.Size = New System.Drawing.Size(360, 185)
        Me.txtXFornNote.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font(caa.ccm.Ms(), 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(6, 330)
        Me.Label3.Name = caa.ccm.abt()
        Me.Label3.Size = New System.Drawing.Size(141, 20)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = caa.ccm.abU()
        '
        'clbXFornCertificazioni
        '
        Me.clbXFornCertificazioni.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.clbXFornCertificazioni.CheckOnClick = True
        Me.clbXFornCertificazioni.FormattingEnabled = True
        Me.clbXFornCertificazioni.Location = New System.Drawing.Point(6, 96)
        Me.clbXFornCertificazioni.Name = caa.ccm.abu()
        Me.clbXFornCertificazioni.Size = New System.Drawing.Size(360, 222)
        Me.clbXFornCertificazioni.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font(caa.ccm.Ms(), 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(6, 73)
        Me.Label2.Name = caa.ccm.abV()
        Me.Label2.Size = New System.Drawing.Size(126, 20)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = caa.ccm.abv()
        '
        'cmbXFornFornitore
        '
        Me.cmbXFornFornitore.BackColor = System.Drawing.Color.White
        Me.cmbXFornFornitore.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbXFornFornitore.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmbXFornFornitore.FormattingEnabled = True
        Me.cmbXFornFornitore.Location = New System.Drawing.Point(6, 34)
        Me.cmbXFornFornitore.Name = caa.ccm.abW()
        Me.cmbXFornFornitore.Size = New System.Drawing.Size(360, 28)
        Me.cmbXFornFornitore.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font(caa.ccm.Ms(), 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(6, 11)
        Me.Label1.Name = caa.ccm.abw()
        Me.Label1.Size = New System.Drawing.Size(95, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = caa.ccm.abX()
        '
        'tpImmagini
        '
        Me.tpImmagini.BackColor = System.Drawing.Color.White
        Me.tpImmagini.Controls.Add(Me.dgvXFornImmagini)
        Me.tpImmagini.Controls.Add(Me.picXFornImg1)
        Me.tpImmagini.Controls.Add(Me.btnXFornAggiungiImmagine)
        Me.tpImmagini.Controls.Add(Me.btnXFornCaricaImmagine)
        Me.tpImmagini.Controls.Add(Me.btnXFornModificaImmagine)
        Me.tpImmagini.Controls.Add(Me.btnXFornEliminaImmagine)
        Me.tpImmagini.Controls.Add(Me.lblXFornImgContatore)
        Me.tpImmagini.Location = New System.Drawing.Point(4, 29)
        Me.tpImmagini.Name = caa.ccm.Ro()
        Me.tpImmagini.Padding = New System.Windows.Forms.Padding(3)
        Me.tpImmagini.Size = New System.Drawing.Size(1413, 603)
        Me.tpImmagini.TabIndex = 3
        Me.tpImmagini.Text = caa.ccm.RP()
        '
        'dgvXFornImmagini
        '
        Me.dgvXFornImmagini.AllowUserToAddRows = False
        Me.dgvXFornImmagini.AllowUserToDeleteRows = False
        Me.dgvXFornImmagini.AllowUserToResizeRows = False
        Me.dgvXFornImmagini.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvXFornImmagini.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvXFornImmagini.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvXFornImmagini.Location = New System.Drawing.Point(6, 6)
        Me.dgvXFornImmagini.MultiSelect = False
        Me.dgvXFornImmagini.Name = caa.ccm.Rp()
        Me.dgvXFornImmagini.RowHeadersVisible = False
        Me.dgvXFornImmagini.RowHeadersWidth = 51
        Me.dgvXFornImmagini.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvXFornImmagini.Size = New System.Drawing.Size(900, 545)
        Me.dgvXFornImmagini.TabIndex = 0
        '
        'picXFornImg1
        '
        Me.picXFornImg1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picXFornImg1.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.picXFornImg1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picXFornImg1.Controls.Add(Me.lblXFornImg1)
        Me.picXFornImg1.Location = New System.Drawing.Point(914, 6)
        Me.picXFornImg1.Name = caa.ccm.RQ()
        Me.picXFornImg1.Size = New System.Drawing.Size(493, 545)
        Me.picXFornImg1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picXFornImg1.TabIndex = 1
        Me.picXFornImg1.TabStop = False
        '
        'lblXFornImg1
        '
        Me.lblXFornImg1.BackColor = System.Drawing.Color.Transparent
        Me.lblXFornImg1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblXFornImg1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(135, Byte), Integer))
        Me.lblXFornImg1.Location = New System.Drawing.Point(0, 0)
        Me.lblXFornImg1.Name = caa.ccm.Rq()
        Me.lblXFornImg1.Size = New System.Drawing.Size(491, 543)
        Me.lblXFornImg1.TabIndex = 0
        Me.lblXFornImg1.Text = caa.ccm.RR()
        Me.lblXFornImg1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnXFornAggiungiImmagine
        '
        Me.btnXFornAggiungiImmagine.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnXFornAggiungiImmagine.Location = New System.Drawing.Point(6, 563)
        Me.btnXFornAggiungiImmagine.Name = caa.ccm.Rr()
        Me.btnXFornAggiungiImmagine.Size = New System.Drawing.Size(130, 32)
        Me.btnXFornAggiungiImmagine.TabIndex = 2
        Me.btnXFornAggiungiImmagine.Text = caa.ccm.RS()
        Me.btnXFornAggiungiImmagine.UseVisualStyleBackColor = False
        '
        'btnXFornCaricaImmagine
        '
        Me.btnXFornCaricaImmagine.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnXFornCaricaImmagine.Location = New System.Drawing.Point(142, 563)
        Me.btnXFornCaricaImmagine.Name = caa.ccm.Rs()
        Me.btnXFornCaricaImmagine.Size = New System.Drawing.Size(130, 32)
        Me.btnXFornCaricaImmagine.TabIndex = 3
        Me.btnXFornCaricaImmagine.Text = caa.ccm.RT()
        Me.btnXFornCaricaImmagine.UseVisualStyleBackColor = False
        '
        'btnXFornModificaImmagine
        '
        Me.btnXFornModificaImmagine.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnXFornModificaImmagine.Location = New System.Drawing.Point(278, 563)
        Me.btnXFornModificaImmagine.Name = caa.ccm.Rt()
        Me.btnXFornModificaImmagine.Size = New System.Drawing.Size(130, 32)
        Me.btnXFornModificaImmagine.TabIndex = 4
        Me.btnXFornModificaImmagine.Text = caa.ccm.RU()
        Me.btnXFornModificaImmagine.UseVisualStyleBackColor = False
        '
        'btnXFornEliminaImmagine
        '
        Me.btnXFornEliminaImmagine.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnXFornEliminaImmagine.Location = New System.Drawing.Point(414, 563)
        Me.btnXFornEliminaImmagine.Name = caa.ccm.Ru()
        Me.btnXFornEliminaImmagine.Size = New System.Drawing.Size(130, 32)
        Me.btnXFornEliminaImmagine.TabIndex = 5
        Me.btnXFornEliminaImmagine.Text = caa.ccm.RV()
        Me.btnXFornEliminaImmagine.UseVisualStyleBackColor = False
        '
        'lblXFornImgContatore
        '
        Me.lblXFornImgContatore.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblXFornImgContatore.ForeColor = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(135, Byte), Integer))
        Me.lblXFornImgContatore.Location = New System.Drawing.Point(560, 563)
        Me.lblXFornImgContatore.Name = caa.ccm.Rv()
        Me.lblXFornImgContatore.Size = New System.Drawing.Size(847, 32)
        Me.lblXFornImgContatore.TabIndex = 6
        Me.lblXFornImgContatore.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tpStatistiche
        '
        Me.tpStatistiche.BackColor = System.Drawing.Color.White
        Me.tpStatistiche.Controls.Add(Me.txt_riepilogoCosti)
        Me.tpStatistiche.Controls.Add(Me.GraficoCosti1)
        Me.tpStatistiche.Controls.Add(Me.lblXFornGrafico)
        Me.tpStatistiche.Controls.Add(Me.lblXFornNessunoStorico)
        Me.tpStatistiche.Controls.Add(Me.dgvStorico)
        Me.tpStatistiche.Controls.Add(Me.lblXFornStorico)
        Me.tpStatistiche.Location = New System.Drawing.Point(4, 29)
        Me.tpStatistiche.Name = caa.ccm.abx()
        Me.tpStatistiche.Padding = New System.Windows.Forms.Padding(3)
        Me.tpStatistiche.Size = New System.Drawing.Size(1413, 603)
        Me.tpStatistiche.TabIndex = 4
        Me.tpStatistiche.Text = caa.ccm.abY()
        '
        'lblXFornStorico
        '
        Me.lblXFornStorico.AutoSize = True
        Me.lblXFornStorico.Font = New System.Drawing.Font(caa.ccm.Ms(), 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblXFornStorico.ForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.lblXFornStorico.Location = New System.Drawing.Point(6, 14)
        Me.lblXFornStorico.Name = caa.ccm.aby()
        Me.lblXFornStorico.Size = New System.Drawing.Size(108, 20)
        Me.lblXFornStorico.TabIndex = 0
        Me.lblXFornStorico.Text = caa.ccm.abZ()
        '
        'dgvStorico
        '
        Me.dgvStorico.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dgvStorico.AllowUserToAddRows = False
        Me.dgvStorico.AllowUserToDeleteRows = False
        Me.dgvStorico.AllowUserToResizeRows = False
        DataGridViewCellStyle11.BackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.dgvStorico.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle11
        Me.dgvStorico.BackgroundColor = System.Drawing.Color.White
        Me.dgvStorico.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dgvStorico.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.dgvStorico.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(240, Byte), Integer))
        DataGridViewCellStyle12.Font = New System.Drawing.Font(caa.ccm.Ms(), 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer))
        DataGridViewCellStyle12.Padding = New System.Windows.Forms.Padding(3)
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(240, Byte), Integer))
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.dgvStorico.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle12
        Me.dgvStorico.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvStorico.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colXFornData, Me.colXFornVecchio, Me.colXFornNuovo})
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle13.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle13.Font = New System.Drawing.Font(caa.ccm.Ms(), 9.0!)
        DataGridViewCellStyle13.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle13.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(46, Byte), Integer), CType(CType(117, Byte), Integer), CType(CType(182, Byte), Integer))
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvStorico.DefaultCellStyle = DataGridViewCellStyle13
        Me.dgvStorico.EnableHeadersVisualStyles = False
        Me.dgvStorico.GridColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.dgvStorico.Location = New System.Drawing.Point(6, 37)
        Me.dgvStorico.MultiSelect = False
        Me.dgvStorico.Name = caa.ccm.abz()
        Me.dgvStorico.ReadOnly = True
        Me.dgvStorico.RowHeadersVisible = False
        Me.dgvStorico.RowHeadersWidth = 51
        Me.dgvStorico.RowTemplate.Height = 26
        Me.dgvStorico.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvStorico.Size = New System.Drawing.Size(384, 560)
        Me.dgvStorico.TabIndex = 1
        '
        'colXFornData
        '
        Me.colXFornData.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colXFornData.HeaderText = caa.ccm.aCA()
        Me.colXFornData.MinimumWidth = 6
        Me.colXFornData.Name = caa.ccm.aCa()
        Me.colXFornData.ReadOnly = True
        Me.colXFornData.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colXFornVecchio
        '
        Me.colXFornVecchio.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle14.Format = caa.ccm.no()
        DataGridViewCellStyle14.Padding = New System.Windows.Forms.Padding(0, 0, 6, 0)
        Me.colXFornVecchio.DefaultCellStyle = DataGridViewCellStyle14
        Me.colXFornVecchio.HeaderText = caa.ccm.Pf()
        Me.colXFornVecchio.MinimumWidth = 6
        Me.colXFornVecchio.Name = caa.ccm.aCB()
        Me.colXFornVecchio.ReadOnly = True
        Me.colXFornVecchio.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colXFornNuovo
        '
        Me.colXFornNuovo.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle15.Padding = New System.Windows.Forms.Padding(0, 0, 6, 0)
        Me.colXFornNuovo.DefaultCellStyle = DataGridViewCellStyle15
        Me.colXFornNuovo.HeaderText = caa.ccm.pa()
        Me.colXFornNuovo.MinimumWidth = 6
        Me.colXFornNuovo.Name = caa.ccm.aCb()
        Me.colXFornNuovo.ReadOnly = True
        Me.colXFornNuovo.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'lblXFornNessunoStorico
        '
        Me.lblXFornNessunoStorico.AutoSize = True
        Me.lblXFornNessunoStorico.Font = New System.Drawing.Font(caa.ccm.Ms(), 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblXFornNessunoStorico.ForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.lblXFornNessunoStorico.Location = New System.Drawing.Point(414, 14)
        Me.lblXFornNessunoStorico.Name = caa.ccm.aCC()
        Me.lblXFornNessunoStorico.Size = New System.Drawing.Size(85, 20)
        Me.lblXFornNessunoStorico.TabIndex = 2
        Me.lblXFornNessunoStorico.Text = caa.ccm.aCc()
        '
        'lblXFornGrafico
        '
        Me.lblXFornGrafico.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblXFornGrafico.ForeColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(125, Byte), Integer))
        Me.lblXFornGrafico.Location = New System.Drawing.Point(414, 484)
        Me.lblXFornGrafico.Name = caa.ccm.aCD()
        Me.lblXFornGrafico.Size = New System.Drawing.Size(993, 20)
        Me.lblXFornGrafico.TabIndex = 3
        Me.lblXFornGrafico.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GraficoCosti1
        '
        Me.GraficoCosti1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GraficoCosti1.BackColor = System.Drawing.Color.White
        Me.GraficoCosti1.Location = New System.Drawing.Point(414, 37)
        Me.GraficoCosti1.Name = caa.ccm.aCd()
        Me.GraficoCosti1.Size = New System.Drawing.Size(993, 440)
        Me.GraficoCosti1.TabIndex = 4
        '
        'tpUso
        '
        Me.tpUso.BackColor = System.Drawing.Color.White
        Me.tpUso.Controls.Add(Me.Label12)
        Me.tpUso.Controls.Add(Me.btnXFornDuplica)
        Me.tpUso.Controls.Add(Me.btnXFornApriArticolo)
        Me.tpUso.Controls.Add(Me.btnXFornStampaUso)
        Me.tpUso.Controls.Add(Me.dgvUso)
        Me.tpUso.Controls.Add(Me.lblXFornUso)
        Me.tpUso.Location = New System.Drawing.Point(4, 29)
        Me.tpUso.Name = caa.ccm.aCE()
        Me.tpUso.Padding = New System.Windows.Forms.Padding(3)
        Me.tpUso.Size = New System.Drawing.Size(1413, 603)
        Me.tpUso.TabIndex = 5
        Me.tpUso.Text = caa.ccm.aCe()
        '
        'lblXFornUso
        '
        Me.lblXFornUso.AutoSize = True
        Me.lblXFornUso.Font = New System.Drawing.Font(caa.ccm.Ms(), 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblXFornUso.ForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.lblXFornUso.Location = New System.Drawing.Point(6, 14)
        Me.lblXFornUso.Name = caa.ccm.aCF()
        Me.lblXFornUso.Size = New System.Drawing.Size(290, 20)
        Me.lblXFornUso.TabIndex = 0
        Me.lblXFornUso.Text = caa.ccm.aCf()
        '
        'dgvUso
        '
        Me.dgvUso.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvUso.AllowUserToAddRows = False
        Me.dgvUso.AllowUserToDeleteRows = False
        Me.dgvUso.AllowUserToResizeRows = False
        DataGridViewCellStyle18.BackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.dgvUso.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle18
        Me.dgvUso.BackgroundColor = System.Drawing.Color.White
        Me.dgvUso.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dgvUso.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.dgvUso.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle19.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle19.BackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(240, Byte), Integer))
        DataGridViewCellStyle19.Font = New System.Drawing.Font(caa.ccm.Ms(), 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle19.ForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer))
        DataGridViewCellStyle19.Padding = New System.Windows.Forms.Padding(3)
        DataGridViewCellStyle19.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(240, Byte), Integer))
        DataGridViewCellStyle19.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.dgvUso.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle19
        Me.dgvUso.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvUso.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colXFornUsoId, Me.colXFornUsoCodice, Me.colXFornUsoDescrizione, Me.colXFornUsoFornitore, Me.colXFornUsoMacroClasse, Me.colXFornUsoFamiglia, Me.colXFornUsoProduzione, Me.colXFornUsoDocumento})
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle20.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle20.Font = New System.Drawing.Font(caa.ccm.Ms(), 9.0!)
        DataGridViewCellStyle20.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle20.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        DataGridViewCellStyle20.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(46, Byte), Integer), CType(CType(117, Byte), Integer), CType(CType(182, Byte), Integer))
        DataGridViewCellStyle20.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle20.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvUso.DefaultCellStyle = DataGridViewCellStyle20
        Me.dgvUso.EnableHeadersVisualStyles = False
        Me.dgvUso.GridColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.dgvUso.Location = New System.Drawing.Point(6, 37)
        Me.dgvUso.MultiSelect = False
        Me.dgvUso.Name = caa.ccm.aCG()
        Me.dgvUso.ReadOnly = True
        Me.dgvUso.RowHeadersVisible = False
        Me.dgvUso.RowHeadersWidth = 51
        Me.dgvUso.RowTemplate.Height = 26
        Me.dgvUso.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvUso.Size = New System.Drawing.Size(1401, 510)
        Me.dgvUso.TabIndex = 1
        '
        'colXFornUsoId
        '
        Me.colXFornUsoId.HeaderText = caa.ccm.mq()
        Me.colXFornUsoId.MinimumWidth = 6
        Me.colXFornUsoId.Name = caa.ccm.aCg()
        Me.colXFornUsoId.ReadOnly = True
        Me.colXFornUsoId.Visible = False
        '
        'colXFornUsoCodice
        '
        Me.colXFornUsoCodice.HeaderText = caa.ccm.mr()
        Me.colXFornUsoCodice.MinimumWidth = 6
        Me.colXFornUsoCodice.Name = caa.ccm.aCH()
        Me.colXFornUsoCodice.ReadOnly = True
        Me.colXFornUsoCodice.Width = 140
        '
        'colXFornUsoDescrizione
        '
        Me.colXFornUsoDescrizione.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colXFornUsoDescrizione.HeaderText = caa.ccm.mS()
        Me.colXFornUsoDescrizione.MinimumWidth = 6
        Me.colXFornUsoDescrizione.Name = caa.ccm.aCh()
        Me.colXFornUsoDescrizione.ReadOnly = True
        '
        'colXFornUsoFornitore
        '
        Me.colXFornUsoFornitore.HeaderText = caa.ccm.Qu()
        Me.colXFornUsoFornitore.MinimumWidth = 6
        Me.colXFornUsoFornitore.Name = caa.ccm.aCI()
        Me.colXFornUsoFornitore.ReadOnly = True
        Me.colXFornUsoFornitore.Width = 130
        '
        'colXFornUsoMacroClasse
        '
        Me.colXFornUsoMacroClasse.HeaderText = caa.ccm.mA()
        Me.colXFornUsoMacroClasse.MinimumWidth = 6
        Me.colXFornUsoMacroClasse.Name = caa.ccm.aCi()
        Me.colXFornUsoMacroClasse.ReadOnly = True
        Me.colXFornUsoMacroClasse.Width = 200
        '
        'colXFornUsoFamiglia
        '
        DataGridViewCellStyle21.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle21.Format = caa.ccm.no()
        DataGridViewCellStyle21.Padding = New System.Windows.Forms.Padding(0, 0, 6, 0)
        Me.colXFornUsoFamiglia.DefaultCellStyle = DataGridViewCellStyle21
        Me.colXFornUsoFamiglia.HeaderText = caa.ccm.Pf()
        Me.colXFornUsoFamiglia.MinimumWidth = 6
        Me.colXFornUsoFamiglia.Name = caa.ccm.aCJ()
        Me.colXFornUsoFamiglia.ReadOnly = True
        Me.colXFornUsoFamiglia.Width = 120
        '
        'colXFornUsoProduzione
        '
        DataGridViewCellStyle22.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle22.Padding = New System.Windows.Forms.Padding(0, 0, 6, 0)
        Me.colXFornUsoProduzione.DefaultCellStyle = DataGridViewCellStyle22
        Me.colXFornUsoProduzione.HeaderText = caa.ccm.aCj()
        Me.colXFornUsoProduzione.MinimumWidth = 6
        Me.colXFornUsoProduzione.Name = caa.ccm.aCK()
        Me.colXFornUsoProduzione.ReadOnly = True
        Me.colXFornUsoProduzione.Width = 140
        '
        'colXFornUsoDocumento
        '
        Me.colXFornUsoDocumento.HeaderText = caa.ccm.NU()
        Me.colXFornUsoDocumento.MinimumWidth = 6
        Me.colXFornUsoDocumento.Name = caa.ccm.aCk()
        Me.colXFornUsoDocumento.ReadOnly = True
        Me.colXFornUsoDocumento.Width = 110
        '
        'btnXFornStampaUso
        '
        Me.btnXFornStampaUso.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnXFornStampaUso.Location = New System.Drawing.Point(6, 559)
        Me.btnXFornStampaUso.Name = caa.ccm.aCL()
        Me.btnXFornStampaUso.Size = New System.Drawing.Size(170, 32)
        Me.btnXFornStampaUso.TabIndex = 2
        Me.btnXFornStampaUso.Text = caa.ccm.aCl()
        Me.btnXFornStampaUso.UseVisualStyleBackColor = False
        '
        'btnXFornApriArticolo
        '
        Me.btnXFornApriArticolo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnXFornApriArticolo.Location = New System.Drawing.Point(182, 559)
        Me.btnXFornApriArticolo.Name = caa.ccm.aCM()
        Me.btnXFornApriArticolo.Size = New System.Drawing.Size(130, 32)
        Me.btnXFornApriArticolo.TabIndex = 3
        Me.btnXFornApriArticolo.Text = caa.ccm.aCm()
        Me.btnXFornApriArticolo.UseVisualStyleBackColor = False
        '
        'btnXFornDuplica
        '
        Me.btnXFornDuplica.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnXFornDuplica.Location = New System.Drawing.Point(318, 559)
        Me.btnXFornDuplica.Name = caa.ccm.aCN()
        Me.btnXFornDuplica.Size = New System.Drawing.Size(210, 32)
        Me.btnXFornDuplica.TabIndex = 4
        Me.btnXFornDuplica.Text = caa.ccm.aCn()
        Me.btnXFornDuplica.UseVisualStyleBackColor = False
        '
        'Label12
        '
        Me.Label12.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label12.ForeColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(125, Byte), Integer))
        Me.Label12.Location = New System.Drawing.Point(540, 559)
        Me.Label12.Name = caa.ccm.aCO()
        Me.Label12.Size = New System.Drawing.Size(867, 32)
        Me.Label12.TabIndex = 5
        Me.Label12.Text = caa.ccm.aCo()
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.White
        Me.Label11.Font = New System.Drawing.Font(caa.ccm.Ms(), 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.Label11.Location = New System.Drawing.Point(510, 87)
        Me.Label11.Name = caa.ccm.aCP()
        Me.Label11.Size = New System.Drawing.Size(76, 20)
        Me.Label11.TabIndex = 14
        Me.Label11.Text = caa.ccm.aCp()
        '
        'cmbXFornStato
        '
        Me.cmbXFornStato.BackColor = System.Drawing.Color.White
        Me.cmbXFornStato.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbXFornStato.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmbXFornStato.FormattingEnabled = True
        Me.cmbXFornStato.Location = New System.Drawing.Point(592, 84)
        Me.cmbXFornStato.Name = caa.ccm.aCQ()
        Me.cmbXFornStato.Size = New System.Drawing.Size(190, 28)
        Me.cmbXFornStato.TabIndex = 15
        '
        'chkXFornVisualizzaStorico
        '
        Me.chkXFornVisualizzaStorico.AutoSize = True
        Me.chkXFornVisualizzaStorico.BackColor = System.Drawing.Color.White
        Me.chkXFornVisualizzaStorico.Location = New System.Drawing.Point(800, 86)
        Me.chkXFornVisualizzaStorico.Name = caa.ccm.aCq()
        Me.chkXFornVisualizzaStorico.Size = New System.Drawing.Size(130, 24)
        Me.chkXFornVisualizzaStorico.TabIndex = 16
        Me.chkXFornVisualizzaStorico.Text = caa.ccm.aCR()
        Me.chkXFornVisualizzaStorico.UseVisualStyleBackColor = False
        '
        'txtXFornInserisciNota
        '
        Me.txtXFornInserisciNota.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtXFornInserisciNota.Location = New System.Drawing.Point(77, 84)
        Me.txtXFornInserisciNota.Name = caa.ccm.os()
        Me.txtXFornInserisciNota.Size = New System.Drawing.Size(413, 27)
        Me.txtXFornInserisciNota.TabIndex = 8
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.White
        Me.Label10.Font = New System.Drawing.Font(caa.ccm.Ms(), 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.Label10.Location = New System.Drawing.Point(12, 87)
        Me.Label10.Name = caa.ccm.PK()
        Me.Label10.Size = New System.Drawing.Size(59, 20)
        Me.Label10.TabIndex = 9
        Me.Label10.Text = caa.ccm.oS()
        '
        'btnXFornTrova
        '
        Me.btnXFornTrova.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnXFornTrova.BackColor = System.Drawing.Color.White
        Me.btnXFornTrova.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnXFornTrova.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(166, Byte), Integer), CType(CType(179, Byte), Integer), CType(CType(194, Byte), Integer))
        Me.btnXFornTrova.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.btnXFornTrova.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.btnXFornTrova.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnXFornTrova.Font = New System.Drawing.Font(caa.ccm.Ms(), 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnXFornTrova.ForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.btnXFornTrova.Location = New System.Drawing.Point(312, 803)
        Me.btnXFornTrova.Name = caa.ccm.aCr()
        Me.btnXFornTrova.Size = New System.Drawing.Size(94, 29)
        Me.btnXFornTrova.TabIndex = 10
        Me.btnXFornTrova.Text = caa.ccm.WH()
        Me.btnXFornTrova.UseVisualStyleBackColor = False
        '
        'btnXFornNuovo
        '
        Me.btnXFornNuovo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnXFornNuovo.BackColor = System.Drawing.Color.White
        Me.btnXFornNuovo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnXFornNuovo.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(166, Byte), Integer), CType(CType(179, Byte), Integer), CType(CType(194, Byte), Integer))
        Me.btnXFornNuovo.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.btnXFornNuovo.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.btnXFornNuovo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnXFornNuovo.Font = New System.Drawing.Font(caa.ccm.Ms(), 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnXFornNuovo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.btnXFornNuovo.Location = New System.Drawing.Point(412, 803)
        Me.btnXFornNuovo.Name = caa.ccm.aCS()
        Me.btnXFornNuovo.Size = New System.Drawing.Size(94, 29)
        Me.btnXFornNuovo.TabIndex = 12
        Me.btnXFornNuovo.Text = caa.ccm.aCs()
        Me.btnXFornNuovo.UseVisualStyleBackColor = False
        '
        'btnXFornSalva
        '
        Me.btnXFornSalva.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnXFornSalva.BackColor = System.Drawing.Color.White
        Me.btnXFornSalva.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnXFornSalva.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(166, Byte), Integer), CType(CType(179, Byte), Integer), CType(CType(194, Byte), Integer))
        Me.btnXFornSalva.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.btnXFornSalva.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.btnXFornSalva.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnXFornSalva.Font = New System.Drawing.Font(caa.ccm.Ms(), 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnXFornSalva.ForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.btnXFornSalva.Location = New System.Drawing.Point(512, 803)
        Me.btnXFornSalva.Name = caa.ccm.aCT()
        Me.btnXFornSalva.Size = New System.Drawing.Size(94, 29)
        Me.btnXFornSalva.TabIndex = 13
        Me.btnXFornSalva.Text = caa.ccm.aCt()
        Me.btnXFornSalva.UseVisualStyleBackColor = False
        '
        'btnXFornAggiungiAFornitori
        '
        Me.btnXFornAggiungiAFornitori.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnXFornAggiungiAFornitori.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.btnXFornAggiungiAFornitori.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnXFornAggiungiAFornitori.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(166, Byte), Integer), CType(CType(179, Byte), Integer), CType(CType(194, Byte), Integer))
        Me.btnXFornAggiungiAFornitori.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.btnXFornAggiungiAFornitori.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.btnXFornAggiungiAFornitori.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnXFornAggiungiAFornitori.Font = New System.Drawing.Font(caa.ccm.Ms(), 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnXFornAggiungiAFornitori.ForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.btnXFornAggiungiAFornitori.Location = New System.Drawing.Point(1079, 803)
        Me.btnXFornAggiungiAFornitori.Name = caa.ccm.aCU()
        Me.btnXFornAggiungiAFornitori.Size = New System.Drawing.Size(354, 29)
        Me.btnXFornAggiungiAFornitori.TabIndex = 11
        Me.btnXFornAggiungiAFornitori.Text = caa.ccm.aCu()
        Me.btnXFornAggiungiAFornitori.UseVisualStyleBackColor = False
        '
        'pnlSpacer
        '
        Me.pnlSpacer.BackColor = System.Drawing.Color.White
        Me.pnlSpacer.Location = New System.Drawing.Point(2, 74)
        Me.pnlSpacer.Name = caa.ccm.MV()
        Me.pnlSpacer.Size = New System.Drawing.Size(1045, 47)
        Me.pnlSpacer.TabIndex = 91
        '
        'pnlBottm
        '
        Me.pnlBottm.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlBottm.BackColor = System.Drawing.Color.White
        Me.pnlBottm.Location = New System.Drawing.Point(2, 793)
        Me.pnlBottm.Name = caa.ccm.oR()
        Me.pnlBottm.Size = New System.Drawing.Size(1441, 49)
        Me.pnlBottm.TabIndex = 92
        '
        'pnlSeparatore
        '
        Me.pnlSeparatore.BackColor = System.Drawing.Color.FromArgb(CType(CType(46, Byte), Integer), CType(CType(117, Byte), Integer), CType(CType(182, Byte), Integer))
        Me.pnlSeparatore.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlSeparatore.Location = New System.Drawing.Point(0, 57)
        Me.pnlSeparatore.Name = caa.ccm.MS()
        Me.pnlSeparatore.Size = New System.Drawing.Size(1438, 3)
        Me.pnlSeparatore.TabIndex = 0
        '
        'lblDipartimento
        '
        Me.lblDipartimento.AutoSize = True
        Me.lblDipartimento.BackColor = System.Drawing.Color.Transparent
        Me.lblDipartimento.Font = New System.Drawing.Font(caa.ccm.Ms(), 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDipartimento.ForeColor = System.Drawing.Color.White
        Me.lblDipartimento.Location = New System.Drawing.Point(19, 2)
        Me.lblDipartimento.Name = caa.ccm.MT()
        Me.lblDipartimento.Size = New System.Drawing.Size(180, 35)
        Me.lblDipartimento.TabIndex = 1
        Me.lblDipartimento.Text = caa.ccm.aCV()
        '
        'lblDipartimentoSottotitolo
        '
        Me.lblDipartimentoSottotitolo.AutoSize = True
        Me.lblDipartimentoSottotitolo.BackColor = System.Drawing.Color.Transparent
        Me.lblDipartimentoSottotitolo.Font = New System.Drawing.Font(caa.ccm.Ms(), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDipartimentoSottotitolo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(160, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.lblDipartimentoSottotitolo.Location = New System.Drawing.Point(22, 34)
        Me.lblDipartimentoSottotitolo.Name = caa.ccm.MU()
        Me.lblDipartimentoSottotitolo.Size = New System.Drawing.Size(410, 20)
        Me.lblDipartimentoSottotitolo.TabIndex = 2
        Me.lblDipartimentoSottotitolo.Text = caa.ccm.aCv()
        '
        'pnlTop
        '
        Me.pnlTop.BackColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.pnlTop.Controls.Add(Me.pnlSeparatore)
        Me.pnlTop.Controls.Add(Me.lblDipartimento)
        Me.pnlTop.Controls.Add(Me.lblDipartimentoSottotitolo)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = caa.ccm.Mr()
        Me.pnlTop.Size = New System.Drawing.Size(1438, 60)
        Me.pnlTop.TabIndex = 99
        '
        'txt_riepilogoCosti
        '
        Me.txt_riepilogoCosti.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_riepilogoCosti.BackColor = System.Drawing.Color.White
        Me.txt_riepilogoCosti.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_riepilogoCosti.Location = New System.Drawing.Point(414, 507)
        Me.txt_riepilogoCosti.Multiline = True
        Me.txt_riepilogoCosti.Name = "txt_riepilogoCosti"
        Me.txt_riepilogoCosti.ReadOnly = True
        Me.txt_riepilogoCosti.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt_riepilogoCosti.Size = New System.Drawing.Size(993, 90)
        Me.txt_riepilogoCosti.TabIndex = 5
        '
        'TabPage7
        '
        Me.TabPage7.BackColor = System.Drawing.Color.White
        Me.TabPage7.Controls.Add(Me.lblPrezziStato)
        Me.TabPage7.Controls.Add(Me.btnImpostaAttivo)
        Me.TabPage7.Controls.Add(Me.btnEliminaPrezzo)
        Me.TabPage7.Controls.Add(Me.btnAggiungiPrezzo)
        Me.TabPage7.Controls.Add(Me.dgvPricings)
        Me.TabPage7.Controls.Add(Me.lblPrezziInfo)
        Me.TabPage7.Controls.Add(Me.lblPrezziTitolo)
        Me.TabPage7.Location = New System.Drawing.Point(4, 29)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage7.Size = New System.Drawing.Size(1413, 603)
        Me.TabPage7.TabIndex = 6
        '
        'lblPrezziTitolo
        '
        Me.lblPrezziTitolo.AutoSize = True
        Me.lblPrezziTitolo.Font = New System.Drawing.Font(caa.ccm.Ms(), 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrezziTitolo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.lblPrezziTitolo.Location = New System.Drawing.Point(6, 14)
        Me.lblPrezziTitolo.Name = "lblPrezziTitolo"
        Me.lblPrezziTitolo.Size = New System.Drawing.Size(120, 20)
        Me.lblPrezziTitolo.TabIndex = 0
        '
        'lblPrezziInfo
        '
        Me.lblPrezziInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPrezziInfo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(125, Byte), Integer))
        Me.lblPrezziInfo.Location = New System.Drawing.Point(414, 14)
        Me.lblPrezziInfo.Name = "lblPrezziInfo"
        Me.lblPrezziInfo.Size = New System.Drawing.Size(993, 20)
        Me.lblPrezziInfo.TabIndex = 1
        Me.lblPrezziInfo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dgvPricings
        '
        Me.dgvPricings.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvPricings.AllowUserToAddRows = False
        Me.dgvPricings.AllowUserToDeleteRows = False
        Me.dgvPricings.AllowUserToResizeRows = False
        DataGridViewCellStyle23.BackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.dgvPricings.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle23
        Me.dgvPricings.BackgroundColor = System.Drawing.Color.White
        Me.dgvPricings.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dgvPricings.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.dgvPricings.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle24.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle24.BackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(240, Byte), Integer))
        DataGridViewCellStyle24.Font = New System.Drawing.Font(caa.ccm.Ms(), 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle24.ForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer))
        DataGridViewCellStyle24.Padding = New System.Windows.Forms.Padding(3)
        DataGridViewCellStyle24.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(240, Byte), Integer))
        DataGridViewCellStyle24.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.dgvPricings.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle24
        Me.dgvPricings.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPricings.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colPrezzoId, Me.colFornitore, Me.colCodiceFornitore, Me.colUnita, Me.colDataAgg, Me.colCosto, Me.colVariazione, Me.colAttivo})
        DataGridViewCellStyle25.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle25.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle25.Font = New System.Drawing.Font(caa.ccm.Ms(), 9.0!)
        DataGridViewCellStyle25.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle25.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        DataGridViewCellStyle25.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(46, Byte), Integer), CType(CType(117, Byte), Integer), CType(CType(182, Byte), Integer))
        DataGridViewCellStyle25.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle25.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvPricings.DefaultCellStyle = DataGridViewCellStyle25
        Me.dgvPricings.EnableHeadersVisualStyles = False
        Me.dgvPricings.GridColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.dgvPricings.Location = New System.Drawing.Point(6, 37)
        Me.dgvPricings.MultiSelect = False
        Me.dgvPricings.Name = "dgvPricings"
        Me.dgvPricings.ReadOnly = True
        Me.dgvPricings.RowHeadersVisible = False
        Me.dgvPricings.RowHeadersWidth = 51
        Me.dgvPricings.RowTemplate.Height = 26
        Me.dgvPricings.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvPricings.Size = New System.Drawing.Size(1401, 510)
        Me.dgvPricings.TabIndex = 2
        '
        'colPrezzoId
        '
        Me.colPrezzoId.MinimumWidth = 6
        Me.colPrezzoId.Name = "colPrezzoId"
        Me.colPrezzoId.ReadOnly = True
        Me.colPrezzoId.Visible = False
        '
        'colFornitore
        '
        Me.colFornitore.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colFornitore.MinimumWidth = 6
        Me.colFornitore.Name = "colFornitore"
        Me.colFornitore.ReadOnly = True
        '
        'colCodiceFornitore
        '
        Me.colCodiceFornitore.MinimumWidth = 6
        Me.colCodiceFornitore.Name = "colCodiceFornitore"
        Me.colCodiceFornitore.ReadOnly = True
        Me.colCodiceFornitore.Width = 140
        '
        'colUnita
        '
        Me.colUnita.MinimumWidth = 6
        Me.colUnita.Name = "colUnita"
        Me.colUnita.ReadOnly = True
        Me.colUnita.Width = 110
        '
        'colDataAgg
        '
        Me.colDataAgg.MinimumWidth = 6
        Me.colDataAgg.Name = "colDataAgg"
        Me.colDataAgg.ReadOnly = True
        Me.colDataAgg.Width = 150
        '
        'colCosto
        '
        DataGridViewCellStyle26.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle26.Format = caa.ccm.no()
        DataGridViewCellStyle26.Padding = New System.Windows.Forms.Padding(0, 0, 6, 0)
        Me.colCosto.DefaultCellStyle = DataGridViewCellStyle26
        Me.colCosto.MinimumWidth = 6
        Me.colCosto.Name = "colCosto"
        Me.colCosto.ReadOnly = True
        Me.colCosto.Width = 120
        '
        'colVariazione
        '
        DataGridViewCellStyle27.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle27.Padding = New System.Windows.Forms.Padding(0, 0, 6, 0)
        Me.colVariazione.DefaultCellStyle = DataGridViewCellStyle27
        Me.colVariazione.MinimumWidth = 6
        Me.colVariazione.Name = "colVariazione"
        Me.colVariazione.ReadOnly = True
        Me.colVariazione.Width = 100
        '
        'colAttivo
        '
        Me.colAttivo.MinimumWidth = 6
        Me.colAttivo.Name = "colAttivo"
        Me.colAttivo.ReadOnly = True
        Me.colAttivo.Width = 90
        '
        'btnAggiungiPrezzo
        '
        Me.btnAggiungiPrezzo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnAggiungiPrezzo.Location = New System.Drawing.Point(6, 559)
        Me.btnAggiungiPrezzo.Name = "btnAggiungiPrezzo"
        Me.btnAggiungiPrezzo.Size = New System.Drawing.Size(130, 32)
        Me.btnAggiungiPrezzo.TabIndex = 3
        Me.btnAggiungiPrezzo.UseVisualStyleBackColor = False
        '
        'btnEliminaPrezzo
        '
        Me.btnEliminaPrezzo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnEliminaPrezzo.Location = New System.Drawing.Point(142, 559)
        Me.btnEliminaPrezzo.Name = "btnEliminaPrezzo"
        Me.btnEliminaPrezzo.Size = New System.Drawing.Size(130, 32)
        Me.btnEliminaPrezzo.TabIndex = 4
        Me.btnEliminaPrezzo.UseVisualStyleBackColor = False
        '
        'btnImpostaAttivo
        '
        Me.btnImpostaAttivo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnImpostaAttivo.Location = New System.Drawing.Point(278, 559)
        Me.btnImpostaAttivo.Name = "btnImpostaAttivo"
        Me.btnImpostaAttivo.Size = New System.Drawing.Size(150, 32)
        Me.btnImpostaAttivo.TabIndex = 5
        Me.btnImpostaAttivo.UseVisualStyleBackColor = False
        '
        'lblPrezziStato
        '
        Me.lblPrezziStato.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPrezziStato.ForeColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(125, Byte), Integer))
        Me.lblPrezziStato.Location = New System.Drawing.Point(440, 559)
        Me.lblPrezziStato.Name = "lblPrezziStato"
        Me.lblPrezziStato.Size = New System.Drawing.Size(967, 32)
        Me.lblPrezziStato.TabIndex = 6
        Me.lblPrezziStato.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BSalvaNota
        '
        Me.BSalvaNota.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BSalvaNota.BackColor = System.Drawing.Color.White
        Me.BSalvaNota.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BSalvaNota.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(166, Byte), Integer), CType(CType(179, Byte), Integer), CType(CType(194, Byte), Integer))
        Me.BSalvaNota.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.BSalvaNota.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.BSalvaNota.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BSalvaNota.Font = New System.Drawing.Font(caa.ccm.Ms(), 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BSalvaNota.ForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.BSalvaNota.Location = New System.Drawing.Point(612, 803)
        Me.BSalvaNota.Name = "BSalvaNota"
        Me.BSalvaNota.Size = New System.Drawing.Size(94, 29)
        Me.BSalvaNota.TabIndex = 14
        Me.BSalvaNota.UseVisualStyleBackColor = False
        '
        'BApriScheda
        '
        Me.BApriScheda.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BApriScheda.BackColor = System.Drawing.Color.White
        Me.BApriScheda.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BApriScheda.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(166, Byte), Integer), CType(CType(179, Byte), Integer), CType(CType(194, Byte), Integer))
        Me.BApriScheda.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.BApriScheda.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.BApriScheda.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BApriScheda.Font = New System.Drawing.Font(caa.ccm.Ms(), 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BApriScheda.ForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.BApriScheda.Location = New System.Drawing.Point(712, 803)
        Me.BApriScheda.Name = "BApriScheda"
        Me.BApriScheda.Size = New System.Drawing.Size(94, 29)
        Me.BApriScheda.TabIndex = 15
        Me.BApriScheda.UseVisualStyleBackColor = False
        '
        'BResetFiltri
        '
        Me.BResetFiltri.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BResetFiltri.BackColor = System.Drawing.Color.White
        Me.BResetFiltri.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BResetFiltri.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(166, Byte), Integer), CType(CType(179, Byte), Integer), CType(CType(194, Byte), Integer))
        Me.BResetFiltri.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.BResetFiltri.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.BResetFiltri.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BResetFiltri.Font = New System.Drawing.Font(caa.ccm.Ms(), 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BResetFiltri.ForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.BResetFiltri.Location = New System.Drawing.Point(812, 803)
        Me.BResetFiltri.Name = "BResetFiltri"
        Me.BResetFiltri.Size = New System.Drawing.Size(94, 29)
        Me.BResetFiltri.TabIndex = 16
        Me.BResetFiltri.UseVisualStyleBackColor = False
        '
        'BCerca
        '
        Me.BCerca.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BCerca.BackColor = System.Drawing.Color.White
        Me.BCerca.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BCerca.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(166, Byte), Integer), CType(CType(179, Byte), Integer), CType(CType(194, Byte), Integer))
        Me.BCerca.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.BCerca.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.BCerca.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BCerca.Font = New System.Drawing.Font(caa.ccm.Ms(), 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BCerca.ForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.BCerca.Location = New System.Drawing.Point(940, 83)
        Me.BCerca.Name = "BCerca"
        Me.BCerca.Size = New System.Drawing.Size(94, 29)
        Me.BCerca.TabIndex = 17
        Me.BCerca.UseVisualStyleBackColor = False
        '
        'lblLicenza
        '
        Me.lblLicenza.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblLicenza.BackColor = System.Drawing.Color.White
        Me.lblLicenza.Location = New System.Drawing.Point(912, 803)
        Me.lblLicenza.Name = "lblLicenza"
        Me.lblLicenza.Size = New System.Drawing.Size(160, 29)
        Me.lblLicenza.TabIndex = 18
        Me.lblLicenza.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FrmMateriePrime
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1438, 856)
        Me.Controls.Add(Me.btnXFornAggiungiAFornitori)
        Me.Controls.Add(Me.lblLicenza)
        Me.Controls.Add(Me.BCerca)
        Me.Controls.Add(Me.BResetFiltri)
        Me.Controls.Add(Me.BApriScheda)
        Me.Controls.Add(Me.BSalvaNota)
        Me.Controls.Add(Me.btnXFornTrova)
        Me.Controls.Add(Me.btnXFornNuovo)
        Me.Controls.Add(Me.btnXFornSalva)
        Me.Controls.Add(Me.chkXFornVisualizzaStorico)
        Me.Controls.Add(Me.cmbXFornStato)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.txtXFornInserisciNota)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.BtnEliminaMP)
        Me.Controls.Add(Me.BtnSalvaMP)
        Me.Controls.Add(Me.BtnNuovaMP)
        Me.Controls.Add(Me.pnlSpacer)
        Me.Controls.Add(Me.pnlBottm)
        Me.Controls.Add(Me.pnlTop)
        Me.Name = caa.ccm.aCW()
        Me.Text = caa.ccm.mj()
        CType(Me.dgvMateriePrime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvFornitori, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.tpCartella.ResumeLayout(False)
        Me.tpNote.ResumeLayout(False)
        Me.tpNote.PerformLayout()
        Me.tpFornitori.ResumeLayout(False)
        Me.pnlDettaglioFornitore.ResumeLayout(False)
        Me.pnlDettaglioFornitore.PerformLayout()
        CType(Me.dgvFornitoreXMP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpImmagini.ResumeLayout(False)
        CType(Me.dgvXFornImmagini, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpStatistiche.ResumeLayout(False)
        Me.tpStatistiche.PerformLayout()
        CType(Me.dgvStorico, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpUso.ResumeLayout(False)
        Me.tpUso.PerformLayout()
        CType(Me.dgvUso, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage7.ResumeLayout(False)
        Me.TabPage7.PerformLayout()
        CType(Me.dgvPricings, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picXFornImg1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picXFornImg1.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TabPage7 As TabPage
    Friend WithEvents lblPrezziTitolo As Label
    Friend WithEvents lblPrezziInfo As Label
    Friend WithEvents dgvPricings As DataGridView
    Friend WithEvents colPrezzoId As DataGridViewTextBoxColumn
    Friend WithEvents colFornitore As DataGridViewTextBoxColumn
    Friend WithEvents colCodiceFornitore As DataGridViewTextBoxColumn
    Friend WithEvents colUnita As DataGridViewTextBoxColumn
    Friend WithEvents colDataAgg As DataGridViewTextBoxColumn
    Friend WithEvents colCosto As DataGridViewTextBoxColumn
    Friend WithEvents colVariazione As DataGridViewTextBoxColumn
    Friend WithEvents colAttivo As DataGridViewTextBoxColumn
    Friend WithEvents btnAggiungiPrezzo As Button
    Friend WithEvents btnEliminaPrezzo As Button
    Friend WithEvents btnImpostaAttivo As Button
    Friend WithEvents lblPrezziStato As Label
    Friend WithEvents txt_riepilogoCosti As TextBox
    Friend WithEvents BSalvaNota As Button
    Friend WithEvents BApriScheda As Button
    Friend WithEvents BResetFiltri As Button
    Friend WithEvents BCerca As Button
    Friend WithEvents lblLicenza As Label

End Class
