Partial Class FrmFormulaArchive
    Inherits System.Windows.Forms.Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough>
    Private Sub InitializeComponent()
        components = New ComponentModel.Container()
        Dim DataGridViewCellStyle1 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle19 As DataGridViewCellStyle = New DataGridViewCellStyle()
        pnlStileHeader = New Panel()
        PanelAccentLine = New Panel()
        lblStileTitolo = New Label()
        lblStileSottotitolo = New Label()
        PanelHero = New Panel()
        PanelSearchCard = New Panel()
        lblRicerca = New Label()
        TxtRicerca = New TextBox()
        CmbFiltroFamiglia = New ComboBox()
        CmbFiltroNazione = New ComboBox()
        CmbFiltroNegozio = New ComboBox()
        CmbFiltroAroma = New ComboBox()
        ChkSoloAttivi = New CheckBox()
        ChkSoloFamigliaUtente = New CheckBox()
        ChkSoloOmologate = New CheckBox()
        lblRecordCount = New Label()
        TabMain = New TabControl()
        TabElenco = New TabPage()
        TabDettaglio = New TabPage()
        dgvElenco = New DataGridView()
        colId = New DataGridViewTextBoxColumn()
        colAzienda = New DataGridViewTextBoxColumn()
        colFormula = New DataGridViewTextBoxColumn()
        colVariazione = New DataGridViewTextBoxColumn()
        colAroma = New DataGridViewTextBoxColumn()
        colFamiglia = New DataGridViewTextBoxColumn()
        colNazione = New DataGridViewTextBoxColumn()
        colNegozio = New DataGridViewTextBoxColumn()
        colTipologia = New DataGridViewTextBoxColumn()
        colStato = New DataGridViewTextBoxColumn()
        lblNote = New Label()
        rtbNote = New RichTextBox()
        lblFamiglia = New Label()
        cmbFamiglia = New ComboBox()
        btnRigeneraFormula = New Button()
        lblAzienda = New Label()
        cmbAzienda = New ComboBox()
        lblVariazione = New Label()
        TxtVariazione = New TextBox()
        lblNazione = New Label()
        dgvComponenti = New DataGridView()
        colQuantita = New DataGridViewTextBoxColumn()
        colUnitaMisura = New DataGridViewTextBoxColumn()
        colDescrizione = New DataGridViewTextBoxColumn()
        colCodiceCNC = New DataGridViewTextBoxColumn()
        colComposizione = New DataGridViewTextBoxColumn()
        lblComposizione = New Label()
        dgvComposizione = New DataGridView()
        colIdCoinvolto = New DataGridViewTextBoxColumn()
        colNomeCoinvolto = New DataGridViewTextBoxColumn()
        colValore = New DataGridViewTextBoxColumn()
        colTipoValore = New DataGridViewTextBoxColumn()
        colTotale = New DataGridViewTextBoxColumn()
        lblValoreTotale = New Label()
        ucTotali = New RiepilogoFormula()
        btnAggiungiElenco = New Button()
        btnModificaElenco = New Button()
        btnEliminaElenco = New Button()
        btnDuplicaElenco = New Button()
        btnEsportaExcel = New Button()
        btnStoricoModifiche = New Button()
        btnChiudi = New Button()
        cmsElenco = New ContextMenuStrip(components)
        mnuLavora = New ToolStripMenuItem()
        mnuOmologa = New ToolStripMenuItem()
        ToolStripMenuItem3 = New ToolStripMenuItem()
        colNomeProfilo = New DataGridViewTextBoxColumn()
        colProdotto = New DataGridViewTextBoxColumn()
        colNoteVersione = New DataGridViewTextBoxColumn()
        colFile = New DataGridViewTextBoxColumn()
        colCategoria = New DataGridViewTextBoxColumn()
        colIndicatoreVoc = New DataGridViewTextBoxColumn()
        lblStato = New Label()
        lblProdotto = New Label()
        lblFiltroVoc = New Label()
        lblCliente = New Label()
        lblFiltroTempoAging = New Label()
        btnCancellaFiltri = New Button()
        lblConfronto = New Label()
        lblConfrontoVersioni = New Label()
        btnConfronta = New Button()
        btnChiudiConfronto = New Button()
        btnEsci = New Button()
        CType(dgvElenco, ComponentModel.ISupportInitialize).BeginInit()
        CType(dgvComponenti, ComponentModel.ISupportInitialize).BeginInit()
        CType(dgvComposizione, ComponentModel.ISupportInitialize).BeginInit()
        pnlStileHeader.SuspendLayout()
        PanelHero.SuspendLayout()
        PanelSearchCard.SuspendLayout()
        TabMain.SuspendLayout()
        TabElenco.SuspendLayout()
        TabDettaglio.SuspendLayout()
        SuspendLayout()
        ' 
        ' pnlStileHeader
        ' 
        pnlStileHeader.BackColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        pnlStileHeader.Controls.Add(PanelAccentLine)
        pnlStileHeader.Controls.Add(lblStileTitolo)
        pnlStileHeader.Controls.Add(lblStileSottotitolo)
        pnlStileHeader.Dock = DockStyle.Top
        pnlStileHeader.Location = New Point(0, 0)
        pnlStileHeader.Name = "pnlStileHeader"
        pnlStileHeader.Size = New Size(1720, 60)
        pnlStileHeader.TabIndex = 99
        ' 
        ' PanelAccentLine
        ' 
        PanelAccentLine.BackColor = Color.FromArgb(CByte(46), CByte(117), CByte(182))
        PanelAccentLine.Dock = DockStyle.Bottom
        PanelAccentLine.Location = New Point(0, 57)
        PanelAccentLine.Name = "PanelAccentLine"
        PanelAccentLine.Size = New Size(1720, 3)
        PanelAccentLine.TabIndex = 0
        ' 
        ' lblStileTitolo
        ' 
        lblStileTitolo.AutoSize = True
        lblStileTitolo.BackColor = Color.Transparent
        lblStileTitolo.Font = New Font("Segoe UI", 15F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblStileTitolo.ForeColor = Color.White
        lblStileTitolo.Location = New Point(19, 1)
        lblStileTitolo.Name = "lblStileTitolo"
        lblStileTitolo.Size = New Size(219, 35)
        lblStileTitolo.TabIndex = 1
        lblStileTitolo.Text = "Archivio Formule"
        ' 
        ' lblStileSottotitolo
        ' 
        lblStileSottotitolo.AutoSize = True
        lblStileSottotitolo.BackColor = Color.Transparent
        lblStileSottotitolo.Font = New Font("Segoe UI", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        lblStileSottotitolo.ForeColor = Color.FromArgb(CByte(160), CByte(190), CByte(220))
        lblStileSottotitolo.Location = New Point(22, 34)
        lblStileSottotitolo.Name = "lblStileSottotitolo"
        lblStileSottotitolo.Size = New Size(343, 20)
        lblStileSottotitolo.TabIndex = 2
        lblStileSottotitolo.Text = "Explorer delle miscele - gestione e omologazione"
        ' 
        ' PanelHero
        ' 
        PanelHero.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
        PanelHero.BackColor = Color.White
        PanelHero.Location = New Point(3, 72)
        PanelHero.Name = "PanelHero"
        PanelHero.Size = New Size(1714, 88)
        PanelHero.TabIndex = 90
        ' 
        ' PanelSearchCard
        ' 
        PanelSearchCard.Anchor = AnchorStyles.Left Or AnchorStyles.Bottom Or AnchorStyles.Right
        PanelSearchCard.BackColor = Color.White
        PanelSearchCard.Location = New Point(3, 906)
        PanelSearchCard.Name = "PanelSearchCard"
        PanelSearchCard.Size = New Size(1714, 52)
        PanelSearchCard.TabIndex = 90
        ' 
        ' lblRicerca
        ' 
        lblRicerca.AutoSize = True
        lblRicerca.BackColor = Color.White
        lblRicerca.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblRicerca.ForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        lblRicerca.Location = New Point(13, 84)
        lblRicerca.Name = "lblRicerca"
        lblRicerca.Size = New Size(59, 20)
        lblRicerca.TabIndex = 6
        lblRicerca.Text = "Ricerca"
        ' 
        ' TxtRicerca
        ' 
        TxtRicerca.BorderStyle = BorderStyle.FixedSingle
        TxtRicerca.Location = New Point(75, 81)
        TxtRicerca.Name = "TxtRicerca"
        TxtRicerca.AccessibleDescription = "Cerca per ID, formula, variazione, note..."
        TxtRicerca.Size = New Size(330, 27)
        TxtRicerca.TabIndex = 7
        ' 
        ' CmbFiltroFamiglia
        ' 
        CmbFiltroFamiglia.BackColor = Color.White
        CmbFiltroFamiglia.DropDownStyle = ComboBoxStyle.DropDownList
        CmbFiltroFamiglia.FlatStyle = FlatStyle.Flat
        CmbFiltroFamiglia.FormattingEnabled = True
        CmbFiltroFamiglia.Location = New Point(420, 80)
        CmbFiltroFamiglia.Name = "CmbFiltroFamiglia"
        CmbFiltroFamiglia.Size = New Size(190, 28)
        CmbFiltroFamiglia.TabIndex = 8
        ' 
        ' CmbFiltroNazione
        ' 
        CmbFiltroNazione.BackColor = Color.White
        CmbFiltroNazione.DropDownStyle = ComboBoxStyle.DropDownList
        CmbFiltroNazione.FlatStyle = FlatStyle.Flat
        CmbFiltroNazione.FormattingEnabled = True
        CmbFiltroNazione.Location = New Point(618, 80)
        CmbFiltroNazione.Name = "CmbFiltroNazione"
        CmbFiltroNazione.Size = New Size(230, 28)
        CmbFiltroNazione.TabIndex = 9
        ' 
        ' CmbFiltroNegozio
        ' 
        CmbFiltroNegozio.BackColor = Color.White
        CmbFiltroNegozio.DropDownStyle = ComboBoxStyle.DropDownList
        CmbFiltroNegozio.FlatStyle = FlatStyle.Flat
        CmbFiltroNegozio.FormattingEnabled = True
        CmbFiltroNegozio.Location = New Point(856, 80)
        CmbFiltroNegozio.Name = "CmbFiltroNegozio"
        CmbFiltroNegozio.Size = New Size(260, 28)
        CmbFiltroNegozio.TabIndex = 10
        ' 
        ' CmbFiltroAroma
        ' 
        CmbFiltroAroma.BackColor = Color.White
        CmbFiltroAroma.DropDownStyle = ComboBoxStyle.DropDownList
        CmbFiltroAroma.FlatStyle = FlatStyle.Flat
        CmbFiltroAroma.FormattingEnabled = True
        CmbFiltroAroma.Location = New Point(1124, 80)
        CmbFiltroAroma.Name = "CmbFiltroAroma"
        CmbFiltroAroma.Size = New Size(170, 28)
        CmbFiltroAroma.TabIndex = 11
        ' 
        ' ChkSoloAttivi
        ' 
        ChkSoloAttivi.AutoSize = True
        ChkSoloAttivi.BackColor = Color.White
        ChkSoloAttivi.Location = New Point(13, 122)
        ChkSoloAttivi.Name = "ChkSoloAttivi"
        ChkSoloAttivi.Size = New Size(160, 24)
        ChkSoloAttivi.TabIndex = 12
        ChkSoloAttivi.Text = "Solo Codici Attivi"
        ChkSoloAttivi.UseVisualStyleBackColor = False
        ' 
        ' ChkSoloFamigliaUtente
        ' 
        ChkSoloFamigliaUtente.AutoSize = True
        ChkSoloFamigliaUtente.BackColor = Color.White
        ChkSoloFamigliaUtente.Location = New Point(200, 122)
        ChkSoloFamigliaUtente.Name = "ChkSoloFamigliaUtente"
        ChkSoloFamigliaUtente.Size = New Size(160, 24)
        ChkSoloFamigliaUtente.TabIndex = 13
        ChkSoloFamigliaUtente.Text = "Solo Famiglia Utente"
        ChkSoloFamigliaUtente.UseVisualStyleBackColor = False
        ' 
        ' ChkSoloOmologate
        ' 
        ChkSoloOmologate.AutoSize = True
        ChkSoloOmologate.BackColor = Color.White
        ChkSoloOmologate.Location = New Point(430, 122)
        ChkSoloOmologate.Name = "ChkSoloOmologate"
        ChkSoloOmologate.Size = New Size(160, 24)
        ChkSoloOmologate.TabIndex = 14
        ChkSoloOmologate.Text = "Solo Omologate"
        ChkSoloOmologate.UseVisualStyleBackColor = False
        ' 
        ' lblRecordCount
        ' 
        lblRecordCount.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        lblRecordCount.BackColor = Color.White
        lblRecordCount.ForeColor = Color.FromArgb(CByte(100), CByte(110), CByte(125))
        lblRecordCount.Location = New Point(1320, 120)
        lblRecordCount.Name = "lblRecordCount"
        lblRecordCount.Size = New Size(385, 24)
        lblRecordCount.TabIndex = 15
        lblRecordCount.Text = ""
        lblRecordCount.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' TabMain
        ' 
        TabMain.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        TabMain.Controls.Add(TabElenco)
        TabMain.Controls.Add(TabDettaglio)
        TabMain.Location = New Point(12, 168)
        TabMain.Name = "TabMain"
        TabMain.SelectedIndex = 0
        TabMain.Size = New Size(1214, 732)
        TabMain.TabIndex = 16
        ' 
        ' TabElenco
        ' 
        TabElenco.BackColor = Color.White
        TabElenco.Controls.Add(dgvElenco)
        TabElenco.Controls.Add(lblNote)
        TabElenco.Controls.Add(rtbNote)
        TabElenco.Location = New Point(4, 29)
        TabElenco.Name = "TabElenco"
        TabElenco.Padding = New Padding(3)
        TabElenco.Size = New Size(1206, 699)
        TabElenco.TabIndex = 17
        TabElenco.Text = "Explorer delle miscele"
        ' 
        ' TabDettaglio
        ' 
        TabDettaglio.BackColor = Color.White
        TabDettaglio.Controls.Add(lblFamiglia)
        TabDettaglio.Controls.Add(cmbFamiglia)
        TabDettaglio.Controls.Add(btnRigeneraFormula)
        TabDettaglio.Controls.Add(lblAzienda)
        TabDettaglio.Controls.Add(cmbAzienda)
        TabDettaglio.Controls.Add(lblVariazione)
        TabDettaglio.Controls.Add(TxtVariazione)
        TabDettaglio.Controls.Add(lblNazione)
        TabDettaglio.Controls.Add(dgvComponenti)
        TabDettaglio.Controls.Add(lblComposizione)
        TabDettaglio.Controls.Add(dgvComposizione)
        TabDettaglio.Controls.Add(lblConfronto)
        TabDettaglio.Controls.Add(lblConfrontoVersioni)
        TabDettaglio.Location = New Point(4, 29)
        TabDettaglio.Name = "TabDettaglio"
        TabDettaglio.Padding = New Padding(3)
        TabDettaglio.Size = New Size(1206, 699)
        TabDettaglio.TabIndex = 18
        TabDettaglio.Text = "Componi formula"
        ' 
        ' dgvElenco
        ' 
        dgvElenco.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        dgvElenco.AllowUserToAddRows = False
        dgvElenco.AutoGenerateColumns = False
        dgvElenco.AllowUserToDeleteRows = False
        dgvElenco.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = Color.FromArgb(CByte(247), CByte(249), CByte(252))
        dgvElenco.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        dgvElenco.BackgroundColor = Color.White
        dgvElenco.BorderStyle = BorderStyle.FixedSingle
        dgvElenco.CellBorderStyle = DataGridViewCellBorderStyle.SingleHorizontal
        dgvElenco.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
        DataGridViewCellStyle2.Alignment = DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = Color.FromArgb(CByte(220), CByte(230), CByte(240))
        DataGridViewCellStyle2.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        DataGridViewCellStyle2.ForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        DataGridViewCellStyle2.Padding = New Padding(3)
        DataGridViewCellStyle2.SelectionBackColor = Color.FromArgb(CByte(220), CByte(230), CByte(240))
        DataGridViewCellStyle2.SelectionForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        dgvElenco.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        dgvElenco.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        dgvElenco.Columns.AddRange(New DataGridViewColumn() {colId, colAzienda, colFormula, colVariazione, colAroma, colFamiglia, colNazione, colNegozio, colTipologia, colStato, colNomeProfilo, colProdotto, colNoteVersione, colFile, colCategoria, colIndicatoreVoc})
        DataGridViewCellStyle3.Alignment = DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = SystemColors.Window
        DataGridViewCellStyle3.Font = New Font("Segoe UI", 9F)
        DataGridViewCellStyle3.ForeColor = SystemColors.ControlText
        DataGridViewCellStyle3.Padding = New Padding(3, 0, 0, 0)
        DataGridViewCellStyle3.SelectionBackColor = Color.FromArgb(CByte(46), CByte(117), CByte(182))
        DataGridViewCellStyle3.SelectionForeColor = Color.White
        DataGridViewCellStyle3.WrapMode = DataGridViewTriState.False
        dgvElenco.DefaultCellStyle = DataGridViewCellStyle3
        dgvElenco.EnableHeadersVisualStyles = False
        dgvElenco.GridColor = Color.FromArgb(CByte(218), CByte(223), CByte(230))
        dgvElenco.Location = New Point(6, 6)
        dgvElenco.MultiSelect = True
        dgvElenco.Name = "dgvElenco"
        dgvElenco.ReadOnly = True
        dgvElenco.RowHeadersVisible = False
        dgvElenco.RowHeadersWidth = 51
        dgvElenco.RowTemplate.Height = 28
        dgvElenco.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgvElenco.Size = New Size(1194, 519)
        dgvElenco.TabIndex = 19
        ' 
        ' colId
        ' 
        colId.DataPropertyName = "id"
        colId.HeaderText = "id"
        colId.MinimumWidth = 6
        colId.Name = "colId"
        colId.ReadOnly = True
        colId.SortMode = DataGridViewColumnSortMode.NotSortable
        colId.Visible = False
        ' 
        ' colAzienda
        ' 
        colAzienda.DataPropertyName = "azienda_label"
        colAzienda.HeaderText = "Azienda"
        colAzienda.MinimumWidth = 6
        colAzienda.Name = "colAzienda"
        colAzienda.ReadOnly = True
        colAzienda.SortMode = DataGridViewColumnSortMode.NotSortable
        colAzienda.Width = 110
        ' 
        ' colFormula
        ' 
        colFormula.DataPropertyName = "formula_label"
        colFormula.HeaderText = "Formula"
        colFormula.MinimumWidth = 6
        colFormula.Name = "colFormula"
        colFormula.ReadOnly = True
        colFormula.SortMode = DataGridViewColumnSortMode.NotSortable
        colFormula.Width = 120
        ' 
        ' colVariazione
        ' 
        colVariazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        colVariazione.DataPropertyName = "variazione"
        colVariazione.HeaderText = "Variazione"
        colVariazione.MinimumWidth = 6
        colVariazione.Name = "colVariazione"
        colVariazione.ReadOnly = True
        colVariazione.SortMode = DataGridViewColumnSortMode.NotSortable
        ' 
        ' colAroma
        ' 
        DataGridViewCellStyle4.Alignment = DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle4.Padding = New Padding(0, 0, 6, 0)
        colAroma.DefaultCellStyle = DataGridViewCellStyle4
        colAroma.DataPropertyName = "aroma"
        colAroma.HeaderText = "Aroma"
        colAroma.MinimumWidth = 6
        colAroma.Name = "colAroma"
        colAroma.ReadOnly = True
        colAroma.SortMode = DataGridViewColumnSortMode.NotSortable
        colAroma.Width = 55
        ' 
        ' colFamiglia
        ' 
        DataGridViewCellStyle5.Alignment = DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle5.Format = "N2"
        DataGridViewCellStyle5.Padding = New Padding(0, 0, 6, 0)
        colFamiglia.DefaultCellStyle = DataGridViewCellStyle5
        colFamiglia.DataPropertyName = "famiglia"
        colFamiglia.HeaderText = "Famiglia"
        colFamiglia.MinimumWidth = 6
        colFamiglia.Name = "colFamiglia"
        colFamiglia.ReadOnly = True
        colFamiglia.SortMode = DataGridViewColumnSortMode.NotSortable
        colFamiglia.Width = 95
        ' 
        ' colNazione
        ' 
        DataGridViewCellStyle6.Alignment = DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle6.Format = "N2"
        DataGridViewCellStyle6.Padding = New Padding(0, 0, 6, 0)
        colNazione.DefaultCellStyle = DataGridViewCellStyle6
        colNazione.DataPropertyName = "nazione"
        colNazione.HeaderText = "Nazione/ANIDRO"
        colNazione.MinimumWidth = 6
        colNazione.Name = "colNazione"
        colNazione.ReadOnly = True
        colNazione.SortMode = DataGridViewColumnSortMode.NotSortable
        colNazione.Width = 85
        ' 
        ' colNegozio
        ' 
        colNegozio.DataPropertyName = "negozio_label"
        colNegozio.HeaderText = "Negozio"
        colNegozio.MinimumWidth = 6
        colNegozio.Name = "colNegozio"
        colNegozio.ReadOnly = True
        colNegozio.SortMode = DataGridViewColumnSortMode.NotSortable
        colNegozio.Width = 105
        ' 
        ' colTipologia
        ' 
        colTipologia.DataPropertyName = "tipologia_label"
        colTipologia.HeaderText = "Tipologia"
        colTipologia.MinimumWidth = 6
        colTipologia.Name = "colTipologia"
        colTipologia.ReadOnly = True
        colTipologia.SortMode = DataGridViewColumnSortMode.NotSortable
        colTipologia.Width = 100
        ' 
        ' colStato
        ' 
        colStato.DataPropertyName = "stato_label"
        colStato.HeaderText = "Stato"
        colStato.MinimumWidth = 6
        colStato.Name = "colStato"
        colStato.ReadOnly = True
        colStato.SortMode = DataGridViewColumnSortMode.NotSortable
        colStato.Width = 190
        ' 
        ' colNomeProfilo
        ' 
        colNomeProfilo.MinimumWidth = 6
        colNomeProfilo.Name = "colNomeProfilo"
        colNomeProfilo.ReadOnly = True
        colNomeProfilo.SortMode = DataGridViewColumnSortMode.NotSortable
        colNomeProfilo.Width = 110
        ' 
        ' colProdotto
        ' 
        colProdotto.MinimumWidth = 6
        colProdotto.Name = "colProdotto"
        colProdotto.ReadOnly = True
        colProdotto.SortMode = DataGridViewColumnSortMode.NotSortable
        colProdotto.Width = 110
        ' 
        ' colNoteVersione
        ' 
        colNoteVersione.MinimumWidth = 6
        colNoteVersione.Name = "colNoteVersione"
        colNoteVersione.ReadOnly = True
        colNoteVersione.SortMode = DataGridViewColumnSortMode.NotSortable
        colNoteVersione.Width = 150
        ' 
        ' colFile
        ' 
        colFile.MinimumWidth = 6
        colFile.Name = "colFile"
        colFile.ReadOnly = True
        colFile.SortMode = DataGridViewColumnSortMode.NotSortable
        colFile.Width = 60
        ' 
        ' colCategoria
        ' 
        colCategoria.MinimumWidth = 6
        colCategoria.Name = "colCategoria"
        colCategoria.ReadOnly = True
        colCategoria.SortMode = DataGridViewColumnSortMode.NotSortable
        colCategoria.Width = 90
        ' 
        ' colIndicatoreVoc
        ' 
        colIndicatoreVoc.MinimumWidth = 6
        colIndicatoreVoc.Name = "colIndicatoreVoc"
        colIndicatoreVoc.ReadOnly = True
        colIndicatoreVoc.SortMode = DataGridViewColumnSortMode.NotSortable
        colIndicatoreVoc.Width = 60
        ' 
        ' lblNote
        ' 
        lblNote.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        lblNote.AutoSize = True
        lblNote.BackColor = Color.White
        lblNote.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblNote.ForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        lblNote.Location = New Point(3, 533)
        lblNote.Name = "lblNote"
        lblNote.Size = New Size(48, 20)
        lblNote.TabIndex = 30
        lblNote.Text = "Note"
        ' 
        ' rtbNote
        ' 
        rtbNote.Anchor = AnchorStyles.Left Or AnchorStyles.Bottom Or AnchorStyles.Right
        rtbNote.BackColor = Color.White
        rtbNote.BorderStyle = BorderStyle.FixedSingle
        rtbNote.Location = New Point(3, 555)
        rtbNote.Name = "rtbNote"
        rtbNote.ReadOnly = True
        rtbNote.ScrollBars = RichTextBoxScrollBars.Vertical
        rtbNote.Size = New Size(1194, 136)
        rtbNote.TabIndex = 31
        rtbNote.Text = ""
        ' 
        ' lblFamiglia
        ' 
        lblFamiglia.AutoSize = True
        lblFamiglia.BackColor = Color.White
        lblFamiglia.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblFamiglia.ForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        lblFamiglia.Location = New Point(6, 12)
        lblFamiglia.Name = "lblFamiglia"
        lblFamiglia.Size = New Size(86, 20)
        lblFamiglia.TabIndex = 32
        lblFamiglia.Text = "Famiglia leader"
        ' 
        ' cmbFamiglia
        ' 
        cmbFamiglia.BackColor = Color.White
        cmbFamiglia.DropDownStyle = ComboBoxStyle.DropDownList
        cmbFamiglia.FlatStyle = FlatStyle.Flat
        cmbFamiglia.FormattingEnabled = True
        cmbFamiglia.Location = New Point(6, 35)
        cmbFamiglia.Name = "cmbFamiglia"
        cmbFamiglia.Size = New Size(489, 28)
        cmbFamiglia.TabIndex = 33
        ' 
        ' btnRigeneraFormula
        ' 
        btnRigeneraFormula.Location = New Point(516, 33)
        btnRigeneraFormula.Name = "btnRigeneraFormula"
        btnRigeneraFormula.Size = New Size(56, 30)
        btnRigeneraFormula.TabIndex = 34
        btnRigeneraFormula.Text = "🎲"
        btnRigeneraFormula.UseVisualStyleBackColor = False
        ' 
        ' lblAzienda
        ' 
        lblAzienda.AutoSize = True
        lblAzienda.BackColor = Color.White
        lblAzienda.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblAzienda.ForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        lblAzienda.Location = New Point(587, 12)
        lblAzienda.Name = "lblAzienda"
        lblAzienda.Size = New Size(85, 20)
        lblAzienda.TabIndex = 35
        lblAzienda.Text = "Azienda leader"
        ' 
        ' cmbAzienda
        ' 
        cmbAzienda.BackColor = Color.White
        cmbAzienda.DropDownStyle = ComboBoxStyle.DropDownList
        cmbAzienda.FlatStyle = FlatStyle.Flat
        cmbAzienda.FormattingEnabled = True
        cmbAzienda.Location = New Point(587, 35)
        cmbAzienda.Name = "cmbAzienda"
        cmbAzienda.Size = New Size(489, 28)
        cmbAzienda.TabIndex = 36
        ' 
        ' lblVariazione
        ' 
        lblVariazione.AutoSize = True
        lblVariazione.BackColor = Color.White
        lblVariazione.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblVariazione.ForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        lblVariazione.Location = New Point(6, 84)
        lblVariazione.Name = "lblVariazione"
        lblVariazione.Size = New Size(129, 20)
        lblVariazione.TabIndex = 37
        lblVariazione.Text = "ID virtuale formula"
        ' 
        ' TxtVariazione
        ' 
        TxtVariazione.BorderStyle = BorderStyle.FixedSingle
        TxtVariazione.Location = New Point(140, 81)
        TxtVariazione.Name = "TxtVariazione"
        TxtVariazione.Size = New Size(80, 27)
        TxtVariazione.TabIndex = 38
        ' 
        ' lblNazione
        ' 
        lblNazione.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        lblNazione.BackColor = Color.White
        lblNazione.ForeColor = Color.FromArgb(CByte(100), CByte(110), CByte(125))
        lblNazione.Location = New Point(240, 84)
        lblNazione.Name = "lblNazione"
        lblNazione.Size = New Size(954, 20)
        lblNazione.TabIndex = 39
        lblNazione.Text = ""
        ' 
        ' dgvComponenti
        ' 
        dgvComponenti.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left
        dgvComponenti.AllowUserToAddRows = False
        dgvComponenti.AllowUserToDeleteRows = False
        dgvComponenti.AllowUserToResizeRows = False
        DataGridViewCellStyle7.BackColor = Color.FromArgb(CByte(247), CByte(249), CByte(252))
        dgvComponenti.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle7
        dgvComponenti.BackgroundColor = Color.White
        dgvComponenti.BorderStyle = BorderStyle.FixedSingle
        dgvComponenti.CellBorderStyle = DataGridViewCellBorderStyle.SingleHorizontal
        dgvComponenti.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
        DataGridViewCellStyle8.Alignment = DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = Color.FromArgb(CByte(220), CByte(230), CByte(240))
        DataGridViewCellStyle8.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        DataGridViewCellStyle8.ForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        DataGridViewCellStyle8.Padding = New Padding(3)
        DataGridViewCellStyle8.SelectionBackColor = Color.FromArgb(CByte(220), CByte(230), CByte(240))
        DataGridViewCellStyle8.SelectionForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        dgvComponenti.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle8
        dgvComponenti.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        dgvComponenti.Columns.AddRange(New DataGridViewColumn() {colQuantita, colUnitaMisura, colDescrizione, colCodiceCNC, colComposizione})
        DataGridViewCellStyle9.Alignment = DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = SystemColors.Window
        DataGridViewCellStyle9.Font = New Font("Segoe UI", 9F)
        DataGridViewCellStyle9.ForeColor = SystemColors.ControlText
        DataGridViewCellStyle9.Padding = New Padding(3, 0, 0, 0)
        DataGridViewCellStyle9.SelectionBackColor = Color.FromArgb(CByte(46), CByte(117), CByte(182))
        DataGridViewCellStyle9.SelectionForeColor = Color.White
        DataGridViewCellStyle9.WrapMode = DataGridViewTriState.False
        dgvComponenti.DefaultCellStyle = DataGridViewCellStyle9
        dgvComponenti.EnableHeadersVisualStyles = False
        dgvComponenti.GridColor = Color.FromArgb(CByte(218), CByte(223), CByte(230))
        dgvComponenti.Location = New Point(6, 118)
        dgvComponenti.MultiSelect = False
        dgvComponenti.Name = "dgvComponenti"
        dgvComponenti.ReadOnly = True
        dgvComponenti.RowHeadersVisible = False
        dgvComponenti.RowHeadersWidth = 51
        dgvComponenti.RowTemplate.Height = 28
        dgvComponenti.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgvComponenti.Size = New Size(560, 573)
        dgvComponenti.TabIndex = 40
        ' 
        ' colQuantita
        ' 
        colQuantita.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        colQuantita.HeaderText = "Quantità"
        colQuantita.MinimumWidth = 6
        colQuantita.Name = "colQuantita"
        colQuantita.ReadOnly = True
        colQuantita.SortMode = DataGridViewColumnSortMode.NotSortable
        ' 
        ' colUnitaMisura
        ' 
        DataGridViewCellStyle10.Alignment = DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle10.Padding = New Padding(0, 0, 6, 0)
        colUnitaMisura.DefaultCellStyle = DataGridViewCellStyle10
        colUnitaMisura.HeaderText = "Unità Misura"
        colUnitaMisura.MinimumWidth = 6
        colUnitaMisura.Name = "colUnitaMisura"
        colUnitaMisura.ReadOnly = True
        colUnitaMisura.SortMode = DataGridViewColumnSortMode.NotSortable
        colUnitaMisura.Width = 95
        ' 
        ' colDescrizione
        ' 
        DataGridViewCellStyle11.Alignment = DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle11.Padding = New Padding(0, 0, 6, 0)
        colDescrizione.DefaultCellStyle = DataGridViewCellStyle11
        colDescrizione.HeaderText = "Descrizione"
        colDescrizione.MinimumWidth = 6
        colDescrizione.Name = "colDescrizione"
        colDescrizione.ReadOnly = True
        colDescrizione.SortMode = DataGridViewColumnSortMode.NotSortable
        colDescrizione.Width = 95
        ' 
        ' colCodiceCNC
        ' 
        DataGridViewCellStyle12.Alignment = DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle12.Padding = New Padding(0, 0, 6, 0)
        colCodiceCNC.DefaultCellStyle = DataGridViewCellStyle12
        colCodiceCNC.HeaderText = "Codice CNC "
        colCodiceCNC.MinimumWidth = 6
        colCodiceCNC.Name = "colCodiceCNC"
        colCodiceCNC.ReadOnly = True
        colCodiceCNC.SortMode = DataGridViewColumnSortMode.NotSortable
        colCodiceCNC.Width = 80
        ' 
        ' colComposizione
        ' 
        DataGridViewCellStyle13.Alignment = DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle13.Padding = New Padding(0, 0, 6, 0)
        colComposizione.DefaultCellStyle = DataGridViewCellStyle13
        colComposizione.HeaderText = "Composizione"
        colComposizione.MinimumWidth = 6
        colComposizione.Name = "colComposizione"
        colComposizione.ReadOnly = True
        colComposizione.SortMode = DataGridViewColumnSortMode.NotSortable
        colComposizione.Width = 70
        ' 
        ' lblComposizione
        ' 
        lblComposizione.AutoSize = True
        lblComposizione.BackColor = Color.White
        lblComposizione.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblComposizione.ForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        lblComposizione.Location = New Point(580, 96)
        lblComposizione.Name = "lblComposizione"
        lblComposizione.Size = New Size(200, 20)
        lblComposizione.TabIndex = 46
        lblComposizione.Text = "Composizione del coinvolto"
        ' 
        ' dgvComposizione
        ' 
        dgvComposizione.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        dgvComposizione.AllowUserToAddRows = False
        dgvComposizione.AllowUserToDeleteRows = False
        dgvComposizione.AllowUserToResizeRows = False
        DataGridViewCellStyle14.BackColor = Color.FromArgb(CByte(247), CByte(249), CByte(252))
        dgvComposizione.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle14
        dgvComposizione.BackgroundColor = Color.White
        dgvComposizione.BorderStyle = BorderStyle.FixedSingle
        dgvComposizione.CellBorderStyle = DataGridViewCellBorderStyle.SingleHorizontal
        dgvComposizione.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
        DataGridViewCellStyle15.Alignment = DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle15.BackColor = Color.FromArgb(CByte(220), CByte(230), CByte(240))
        DataGridViewCellStyle15.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        DataGridViewCellStyle15.ForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        DataGridViewCellStyle15.Padding = New Padding(3)
        DataGridViewCellStyle15.SelectionBackColor = Color.FromArgb(CByte(220), CByte(230), CByte(240))
        DataGridViewCellStyle15.SelectionForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        dgvComposizione.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle15
        dgvComposizione.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        dgvComposizione.Columns.AddRange(New DataGridViewColumn() {colIdCoinvolto, colNomeCoinvolto, colValore, colTipoValore, colTotale})
        DataGridViewCellStyle16.Alignment = DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle16.BackColor = SystemColors.Window
        DataGridViewCellStyle16.Font = New Font("Segoe UI", 9F)
        DataGridViewCellStyle16.ForeColor = SystemColors.ControlText
        DataGridViewCellStyle16.Padding = New Padding(3, 0, 0, 0)
        DataGridViewCellStyle16.SelectionBackColor = Color.FromArgb(CByte(46), CByte(117), CByte(182))
        DataGridViewCellStyle16.SelectionForeColor = Color.White
        DataGridViewCellStyle16.WrapMode = DataGridViewTriState.False
        dgvComposizione.DefaultCellStyle = DataGridViewCellStyle16
        dgvComposizione.EnableHeadersVisualStyles = False
        dgvComposizione.GridColor = Color.FromArgb(CByte(218), CByte(223), CByte(230))
        dgvComposizione.Location = New Point(580, 118)
        dgvComposizione.MultiSelect = False
        dgvComposizione.Name = "dgvComposizione"
        dgvComposizione.ReadOnly = True
        dgvComposizione.RowHeadersVisible = False
        dgvComposizione.RowHeadersWidth = 51
        dgvComposizione.RowTemplate.Height = 28
        dgvComposizione.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgvComposizione.Size = New Size(614, 573)
        dgvComposizione.TabIndex = 47
        ' 
        ' colIdCoinvolto
        ' 
        colIdCoinvolto.HeaderText = "Formula"
        colIdCoinvolto.MinimumWidth = 6
        colIdCoinvolto.Name = "colIdCoinvolto"
        colIdCoinvolto.ReadOnly = True
        colIdCoinvolto.SortMode = DataGridViewColumnSortMode.NotSortable
        colIdCoinvolto.Width = 110
        ' 
        ' colNomeCoinvolto
        ' 
        colNomeCoinvolto.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        colNomeCoinvolto.HeaderText = "Nome"
        colNomeCoinvolto.MinimumWidth = 6
        colNomeCoinvolto.Name = "colNomeCoinvolto"
        colNomeCoinvolto.ReadOnly = True
        colNomeCoinvolto.SortMode = DataGridViewColumnSortMode.NotSortable
        ' 
        ' colValore
        ' 
        DataGridViewCellStyle17.Alignment = DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle17.Format = "N2"
        DataGridViewCellStyle17.Padding = New Padding(0, 0, 6, 0)
        colValore.DefaultCellStyle = DataGridViewCellStyle17
        colValore.HeaderText = "Quantità Tot Kg"
        colValore.MinimumWidth = 6
        colValore.Name = "colValore"
        colValore.ReadOnly = True
        colValore.SortMode = DataGridViewColumnSortMode.NotSortable
        colValore.Width = 70
        ' 
        ' colTipoValore
        ' 
        DataGridViewCellStyle18.Alignment = DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle18.Format = "N2"
        DataGridViewCellStyle18.Padding = New Padding(0, 0, 6, 0)
        colTipoValore.DefaultCellStyle = DataGridViewCellStyle18
        colTipoValore.HeaderText = "Prezzo al kg"
        colTipoValore.MinimumWidth = 6
        colTipoValore.Name = "colTipoValore"
        colTipoValore.ReadOnly = True
        colTipoValore.SortMode = DataGridViewColumnSortMode.NotSortable
        colTipoValore.Width = 70
        ' 
        ' colTotale
        ' 
        DataGridViewCellStyle19.Alignment = DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle19.Padding = New Padding(0, 0, 6, 0)
        colTotale.DefaultCellStyle = DataGridViewCellStyle19
        colTotale.HeaderText = "Totale"
        colTotale.MinimumWidth = 6
        colTotale.Name = "colTotale"
        colTotale.ReadOnly = True
        colTotale.SortMode = DataGridViewColumnSortMode.NotSortable
        colTotale.Width = 80
        ' 
        ' lblValoreTotale
        ' 
        lblValoreTotale.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        lblValoreTotale.AutoSize = True
        lblValoreTotale.BackColor = Color.Transparent
        lblValoreTotale.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblValoreTotale.ForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        lblValoreTotale.Location = New Point(1238, 172)
        lblValoreTotale.Name = "lblValoreTotale"
        lblValoreTotale.Size = New Size(103, 20)
        lblValoreTotale.TabIndex = 53
        lblValoreTotale.Text = "Quantità Totali"
        ' 
        ' ucTotali
        ' 
        ucTotali.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Right
        ucTotali.BackColor = Color.White
        ucTotali.Location = New Point(1238, 196)
        ucTotali.Name = "ucTotali"
        ucTotali.Size = New Size(470, 704)
        ucTotali.TabIndex = 54
        ' 
        ' btnAggiungiElenco
        ' 
        btnAggiungiElenco.Anchor = AnchorStyles.Left Or AnchorStyles.Bottom
        btnAggiungiElenco.Location = New Point(13, 916)
        btnAggiungiElenco.Name = "btnAggiungiElenco"
        btnAggiungiElenco.Size = New Size(140, 32)
        btnAggiungiElenco.TabIndex = 55
        btnAggiungiElenco.Text = "➕ Aggiungi"
        btnAggiungiElenco.UseVisualStyleBackColor = False
        ' 
        ' btnModificaElenco
        ' 
        btnModificaElenco.Anchor = AnchorStyles.Left Or AnchorStyles.Bottom
        btnModificaElenco.Location = New Point(159, 916)
        btnModificaElenco.Name = "btnModificaElenco"
        btnModificaElenco.Size = New Size(120, 32)
        btnModificaElenco.TabIndex = 56
        btnModificaElenco.Text = "📝 Modifica"
        btnModificaElenco.UseVisualStyleBackColor = False
        ' 
        ' btnEliminaElenco
        ' 
        btnEliminaElenco.Anchor = AnchorStyles.Left Or AnchorStyles.Bottom
        btnEliminaElenco.Location = New Point(285, 916)
        btnEliminaElenco.Name = "btnEliminaElenco"
        btnEliminaElenco.Size = New Size(120, 32)
        btnEliminaElenco.TabIndex = 57
        btnEliminaElenco.Text = "🗑️ Rimuovi"
        btnEliminaElenco.UseVisualStyleBackColor = False
        ' 
        ' btnDuplicaElenco
        ' 
        btnDuplicaElenco.Anchor = AnchorStyles.Left Or AnchorStyles.Bottom
        btnDuplicaElenco.Location = New Point(411, 916)
        btnDuplicaElenco.Name = "btnDuplicaElenco"
        btnDuplicaElenco.Size = New Size(150, 32)
        btnDuplicaElenco.TabIndex = 58
        btnDuplicaElenco.Text = "Azienda"
        btnDuplicaElenco.UseVisualStyleBackColor = False
        ' 
        ' btnEsportaExcel
        ' 
        btnEsportaExcel.Anchor = AnchorStyles.Left Or AnchorStyles.Bottom
        btnEsportaExcel.Location = New Point(567, 916)
        btnEsportaExcel.Name = "btnEsportaExcel"
        btnEsportaExcel.Size = New Size(190, 32)
        btnEsportaExcel.TabIndex = 59
        btnEsportaExcel.Text = "📊 Esporta Excel"
        btnEsportaExcel.UseVisualStyleBackColor = False
        ' 
        ' btnStoricoModifiche
        ' 
        btnStoricoModifiche.Anchor = AnchorStyles.Left Or AnchorStyles.Bottom
        btnStoricoModifiche.Location = New Point(763, 916)
        btnStoricoModifiche.Name = "btnStoricoModifiche"
        btnStoricoModifiche.Size = New Size(150, 32)
        btnStoricoModifiche.TabIndex = 60
        btnStoricoModifiche.Text = "🕒 Storico modifiche"
        btnStoricoModifiche.UseVisualStyleBackColor = False
        ' 
        ' btnChiudi
        ' 
        btnChiudi.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        btnChiudi.Location = New Point(1565, 916)
        btnChiudi.Name = "btnChiudi"
        btnChiudi.Size = New Size(140, 32)
        btnChiudi.TabIndex = 61
        btnChiudi.Text = "✖ Chiudi"
        btnChiudi.UseVisualStyleBackColor = False
        ' 
        ' cmsElenco
        ' 
        cmsElenco.ImageScalingSize = New Size(20, 20)
        cmsElenco.Items.AddRange(New ToolStripItem() {mnuLavora, mnuOmologa, ToolStripMenuItem3})
        cmsElenco.Name = "cmsElenco"
        cmsElenco.Size = New Size(181, 76)
        ' 
        ' mnuLavora
        ' 
        mnuLavora.Name = "mnuLavora"
        mnuLavora.Size = New Size(180, 24)
        mnuLavora.Text = "📝 Lavora"
        ' 
        ' mnuOmologa
        ' 
        mnuOmologa.Name = "mnuOmologa"
        mnuOmologa.Size = New Size(180, 24)
        mnuOmologa.Text = "✅ Omologa"
        ' 
        ' ToolStripMenuItem3
        ' 
        ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        ToolStripMenuItem3.Size = New Size(180, 24)
        ToolStripMenuItem3.Text = "🗑️ Rimuovi"
        ' 
        ' lblStato
        ' 
        lblStato.AutoSize = True
        lblStato.BackColor = Color.White
        lblStato.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblStato.ForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        lblStato.Location = New Point(420, 60)
        lblStato.Name = "lblStato"
        lblStato.Size = New Size(60, 20)
        lblStato.TabIndex = 62
        ' 
        ' lblProdotto
        ' 
        lblProdotto.AutoSize = True
        lblProdotto.BackColor = Color.White
        lblProdotto.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblProdotto.ForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        lblProdotto.Location = New Point(618, 60)
        lblProdotto.Name = "lblProdotto"
        lblProdotto.Size = New Size(60, 20)
        lblProdotto.TabIndex = 63
        ' 
        ' lblFiltroVoc
        ' 
        lblFiltroVoc.AutoSize = True
        lblFiltroVoc.BackColor = Color.White
        lblFiltroVoc.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblFiltroVoc.ForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        lblFiltroVoc.Location = New Point(856, 60)
        lblFiltroVoc.Name = "lblFiltroVoc"
        lblFiltroVoc.Size = New Size(60, 20)
        lblFiltroVoc.TabIndex = 64
        ' 
        ' lblCliente
        ' 
        lblCliente.AutoSize = True
        lblCliente.BackColor = Color.White
        lblCliente.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblCliente.ForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        lblCliente.Location = New Point(1124, 60)
        lblCliente.Name = "lblCliente"
        lblCliente.Size = New Size(60, 20)
        lblCliente.TabIndex = 65
        ' 
        ' lblFiltroTempoAging
        ' 
        lblFiltroTempoAging.AutoSize = True
        lblFiltroTempoAging.BackColor = Color.White
        lblFiltroTempoAging.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblFiltroTempoAging.ForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        lblFiltroTempoAging.Location = New Point(620, 124)
        lblFiltroTempoAging.Name = "lblFiltroTempoAging"
        lblFiltroTempoAging.Size = New Size(60, 20)
        lblFiltroTempoAging.TabIndex = 66
        ' 
        ' btnCancellaFiltri
        ' 
        btnCancellaFiltri.Anchor = AnchorStyles.Top Or AnchorStyles.Left
        btnCancellaFiltri.Location = New Point(1302, 80)
        btnCancellaFiltri.Name = "btnCancellaFiltri"
        btnCancellaFiltri.Size = New Size(130, 28)
        btnCancellaFiltri.TabIndex = 67
        btnCancellaFiltri.UseVisualStyleBackColor = False
        ' 
        ' lblConfronto
        ' 
        lblConfronto.AutoSize = True
        lblConfronto.BackColor = Color.White
        lblConfronto.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblConfronto.ForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        lblConfronto.Location = New Point(1090, 12)
        lblConfronto.Name = "lblConfronto"
        lblConfronto.Size = New Size(60, 20)
        lblConfronto.TabIndex = 68
        ' 
        ' lblConfrontoVersioni
        ' 
        lblConfrontoVersioni.AutoSize = True
        lblConfrontoVersioni.BackColor = Color.White
        lblConfrontoVersioni.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblConfrontoVersioni.ForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        lblConfrontoVersioni.Location = New Point(1090, 40)
        lblConfrontoVersioni.Name = "lblConfrontoVersioni"
        lblConfrontoVersioni.Size = New Size(60, 20)
        lblConfrontoVersioni.TabIndex = 69
        ' 
        ' btnConfronta
        ' 
        btnConfronta.Anchor = AnchorStyles.Left Or AnchorStyles.Bottom
        btnConfronta.Location = New Point(919, 916)
        btnConfronta.Name = "btnConfronta"
        btnConfronta.Size = New Size(140, 32)
        btnConfronta.TabIndex = 70
        btnConfronta.UseVisualStyleBackColor = False
        ' 
        ' btnChiudiConfronto
        ' 
        btnChiudiConfronto.Anchor = AnchorStyles.Left Or AnchorStyles.Bottom
        btnChiudiConfronto.Location = New Point(1065, 916)
        btnChiudiConfronto.Name = "btnChiudiConfronto"
        btnChiudiConfronto.Size = New Size(140, 32)
        btnChiudiConfronto.TabIndex = 71
        btnChiudiConfronto.UseVisualStyleBackColor = False
        ' 
        ' btnEsci
        ' 
        btnEsci.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        btnEsci.Location = New Point(1419, 916)
        btnEsci.Name = "btnEsci"
        btnEsci.Size = New Size(140, 32)
        btnEsci.TabIndex = 72
        btnEsci.UseVisualStyleBackColor = False
        ' 
        ' FrmFormulaArchive
        ' 
        AutoScaleDimensions = New SizeF(8F, 20F)
        AutoScaleMode = AutoScaleMode.Font
        BackColor = Color.FromArgb(CByte(243), CByte(245), CByte(248))
        ClientSize = New Size(1720, 960)
        Controls.Add(lblRicerca)
        Controls.Add(TxtRicerca)
        Controls.Add(CmbFiltroFamiglia)
        Controls.Add(CmbFiltroNazione)
        Controls.Add(CmbFiltroNegozio)
        Controls.Add(CmbFiltroAroma)
        Controls.Add(ChkSoloAttivi)
        Controls.Add(ChkSoloFamigliaUtente)
        Controls.Add(ChkSoloOmologate)
        Controls.Add(lblRecordCount)
        Controls.Add(TabMain)
        Controls.Add(lblValoreTotale)
        Controls.Add(ucTotali)
        Controls.Add(btnAggiungiElenco)
        Controls.Add(btnModificaElenco)
        Controls.Add(btnEliminaElenco)
        Controls.Add(btnDuplicaElenco)
        Controls.Add(btnEsportaExcel)
        Controls.Add(btnStoricoModifiche)
        Controls.Add(btnChiudi)
        Controls.Add(lblStato)
        Controls.Add(lblProdotto)
        Controls.Add(lblFiltroVoc)
        Controls.Add(lblCliente)
        Controls.Add(lblFiltroTempoAging)
        Controls.Add(btnCancellaFiltri)
        Controls.Add(btnConfronta)
        Controls.Add(btnChiudiConfronto)
        Controls.Add(btnEsci)
        Controls.Add(PanelHero)
        Controls.Add(PanelSearchCard)
        Controls.Add(pnlStileHeader)
        StartPosition = FormStartPosition.CenterScreen
        Name = "FrmFormulaArchive"
        Text = "Archivio Formule"
        CType(dgvElenco, ComponentModel.ISupportInitialize).EndInit()
        CType(dgvComponenti, ComponentModel.ISupportInitialize).EndInit()
        CType(dgvComposizione, ComponentModel.ISupportInitialize).EndInit()
        TabDettaglio.ResumeLayout(False)
        TabDettaglio.PerformLayout()
        TabElenco.ResumeLayout(False)
        TabElenco.PerformLayout()
        TabMain.ResumeLayout(False)
        TabMain.PerformLayout()
        PanelSearchCard.ResumeLayout(False)
        PanelSearchCard.PerformLayout()
        PanelHero.ResumeLayout(False)
        PanelHero.PerformLayout()
        pnlStileHeader.ResumeLayout(False)
        pnlStileHeader.PerformLayout()
        ResumeLayout(False)
        PerformLayout()
    End Sub

End Class
