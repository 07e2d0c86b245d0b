Partial Class frmFormule
    Inherits System.Windows.Forms.Form

    Public Sub New()
        ' Creates the controls of the form.
        InitializeComponent()
    End Sub

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        pnlStileHeader = New System.Windows.Forms.Panel()
        pnlStileLinea = New System.Windows.Forms.Panel()
        lblStileTitolo = New System.Windows.Forms.Label()
        lblStileSottotitolo = New System.Windows.Forms.Label()
        TabControl1 = New System.Windows.Forms.TabControl()
        TabPage1 = New System.Windows.Forms.TabPage()
        TabPage2 = New System.Windows.Forms.TabPage()
        TabPage3 = New System.Windows.Forms.TabPage()
        TabPage4 = New System.Windows.Forms.TabPage()
        pnlCard1 = New System.Windows.Forms.Panel()
        Label2 = New System.Windows.Forms.Label()
        TextBoxCode = New System.Windows.Forms.TextBox()
        lblNomeFormula = New System.Windows.Forms.Label()
        TextBoxName = New System.Windows.Forms.TextBox()
        lblVersione = New System.Windows.Forms.Label()
        txtVersione = New System.Windows.Forms.TextBox()
        lblTipoVernice = New System.Windows.Forms.Label()
        cmbTipoVernice = New System.Windows.Forms.ComboBox()
        Label1 = New System.Windows.Forms.Label()
        TextBoxKg = New System.Windows.Forms.TextBox()
        Label4 = New System.Windows.Forms.Label()
        TextBoxDFT = New System.Windows.Forms.TextBox()
        lblFamigliaFilm = New System.Windows.Forms.Label()
        cboFamigliaFilm = New System.Windows.Forms.ComboBox()
        lblCategoriaVoc = New System.Windows.Forms.Label()
        cboCategoriaVoc = New System.Windows.Forms.ComboBox()
        btnLimitiVOC = New System.Windows.Forms.Button()
        lblDescrizione = New System.Windows.Forms.Label()
        txtFormulaNotes = New System.Windows.Forms.RichTextBox()
        Label3 = New System.Windows.Forms.Label()
        dgvFormula = New System.Windows.Forms.DataGridView()
        btnAddRawMaterial = New System.Windows.Forms.Button()
        btnDeleteRow = New System.Windows.Forms.Button()
        btnMPSu = New System.Windows.Forms.Button()
        btnMPGiu = New System.Windows.Forms.Button()
        btnNormalizza = New System.Windows.Forms.Button()
        btnSuggerisci = New System.Windows.Forms.Button()
        btnOttimizzaCosto = New System.Windows.Forms.Button()
        lblPerc = New System.Windows.Forms.Label()
        pnlAvvisiFormula = New System.Windows.Forms.Panel()
        lblAvvisoPrezzi = New System.Windows.Forms.Label()
        btnAggiornaPrezzi = New System.Windows.Forms.Button()
        lblAvvisoObsolete = New System.Windows.Forms.Label()
        btnSostituisciObsolete = New System.Windows.Forms.Button()
        ctlRiepilogo = New RiepilogoFormula()
        txtWarnings = New System.Windows.Forms.TextBox()
        pnlCard2 = New System.Windows.Forms.Panel()
        btnSave = New System.Windows.Forms.Button()
        btnSaveAs = New System.Windows.Forms.Button()
        btnChangeFormula = New System.Windows.Forms.Button()
        btnDeleteFormula = New System.Windows.Forms.Button()
        btnExportExcel = New System.Windows.Forms.Button()
        btnVersioni = New System.Windows.Forms.Button()
        lblInfoNomeFormula = New System.Windows.Forms.Label()
        lblInfoVersione = New System.Windows.Forms.Label()
        lblInfoQualita = New System.Windows.Forms.Label()
        grfFilm = New GraficoFilm()
        lblIndurenteMode = New System.Windows.Forms.Label()
        nudIndurenteMode = New System.Windows.Forms.NumericUpDown()
        ctlIndurenti = New SuggerimentiIndurenti()
        lblStatoMagazzino = New System.Windows.Forms.Label()
        dgvIndurentiDose = New System.Windows.Forms.DataGridView()
        txtIndicazioniProduzione = New System.Windows.Forms.TextBox()
        btnModificaIndicazioniProduzione = New System.Windows.Forms.Button()
        btnProduci = New System.Windows.Forms.Button()
        lblFileStato = New System.Windows.Forms.Label()
        dgvFiles = New System.Windows.Forms.DataGridView()
        lblAnteprimaFile = New System.Windows.Forms.Label()
        picAnteprimaFile = New System.Windows.Forms.PictureBox()
        btnAggiungiFile = New System.Windows.Forms.Button()
        btnApriFile = New System.Windows.Forms.Button()
        btnSalvaFile = New System.Windows.Forms.Button()
        btnEliminaFile = New System.Windows.Forms.Button()
        CType(dgvFormula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(nudIndurenteMode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(dgvIndurentiDose, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(dgvFiles, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(picAnteprimaFile, System.ComponentModel.ISupportInitialize).BeginInit()
        pnlStileHeader.SuspendLayout()
        TabControl1.SuspendLayout()
        TabPage1.SuspendLayout()
        pnlCard1.SuspendLayout()
        pnlAvvisiFormula.SuspendLayout()
        pnlCard2.SuspendLayout()
        TabPage2.SuspendLayout()
        TabPage3.SuspendLayout()
        TabPage4.SuspendLayout()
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
        pnlStileHeader.Size = New Size(1600, 60)
        pnlStileHeader.TabIndex = 99
        ' 
        ' pnlStileLinea
        ' 
        pnlStileLinea.BackColor = Color.FromArgb(CByte(46), CByte(117), CByte(182))
        pnlStileLinea.Dock = DockStyle.Bottom
        pnlStileLinea.Location = New Point(0, 57)
        pnlStileLinea.Name = "pnlStileLinea"
        pnlStileLinea.Size = New Size(1600, 3)
        pnlStileLinea.TabIndex = 0
        ' 
        ' lblStileTitolo
        ' 
        lblStileTitolo.AutoSize = True
        lblStileTitolo.BackColor = Color.Transparent
        lblStileTitolo.Font = New Font("Segoe UI", 15F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblStileTitolo.ForeColor = Color.White
        lblStileTitolo.Location = New Point(19, 1)
        lblStileTitolo.Name = "lblStileTitolo"
        lblStileTitolo.Size = New Size(120, 35)
        lblStileTitolo.TabIndex = 1
        lblStileTitolo.Text = "Formula"
        ' 
        ' lblStileSottotitolo
        ' 
        lblStileSottotitolo.AutoSize = True
        lblStileSottotitolo.BackColor = Color.Transparent
        lblStileSottotitolo.Font = New Font("Segoe UI", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        lblStileSottotitolo.ForeColor = Color.FromArgb(CByte(160), CByte(190), CByte(220))
        lblStileSottotitolo.Location = New Point(22, 34)
        lblStileSottotitolo.Name = "lblStileSottotitolo"
        lblStileSottotitolo.Size = New Size(100, 20)
        lblStileSottotitolo.TabIndex = 2
        ' 
        ' TabControl1
        ' 
        TabControl1.Controls.Add(TabPage1)
        TabControl1.Controls.Add(TabPage2)
        TabControl1.Controls.Add(TabPage3)
        TabControl1.Controls.Add(TabPage4)
        TabControl1.Dock = DockStyle.Fill
        TabControl1.Location = New Point(0, 60)
        TabControl1.Name = "TabControl1"
        TabControl1.SelectedIndex = 0
        TabControl1.Size = New Size(1600, 840)
        TabControl1.TabIndex = 0
        ' 
        ' TabPage1
        ' 
        TabPage1.BackColor = Color.FromArgb(CByte(243), CByte(245), CByte(248))
        TabPage1.Controls.Add(pnlCard1)
        TabPage1.Controls.Add(Label3)
        TabPage1.Controls.Add(dgvFormula)
        TabPage1.Controls.Add(btnAddRawMaterial)
        TabPage1.Controls.Add(btnDeleteRow)
        TabPage1.Controls.Add(btnMPSu)
        TabPage1.Controls.Add(btnMPGiu)
        TabPage1.Controls.Add(btnNormalizza)
        TabPage1.Controls.Add(btnSuggerisci)
        TabPage1.Controls.Add(btnOttimizzaCosto)
        TabPage1.Controls.Add(lblPerc)
        TabPage1.Controls.Add(pnlAvvisiFormula)
        TabPage1.Controls.Add(ctlRiepilogo)
        TabPage1.Controls.Add(txtWarnings)
        TabPage1.Controls.Add(pnlCard2)
        TabPage1.Location = New Point(4, 29)
        TabPage1.Name = "TabPage1"
        TabPage1.Padding = New Padding(3)
        TabPage1.Size = New Size(1592, 807)
        TabPage1.TabIndex = 0
        TabPage1.Text = "Formula"
        ' 
        ' TabPage2
        ' 
        TabPage2.BackColor = Color.FromArgb(CByte(243), CByte(245), CByte(248))
        TabPage2.Controls.Add(grfFilm)
        TabPage2.Controls.Add(lblIndurenteMode)
        TabPage2.Controls.Add(nudIndurenteMode)
        TabPage2.Controls.Add(ctlIndurenti)
        TabPage2.Location = New Point(4, 29)
        TabPage2.Name = "TabPage2"
        TabPage2.Padding = New Padding(3)
        TabPage2.Size = New Size(1592, 807)
        TabPage2.TabIndex = 1
        TabPage2.Text = "Film e indurenti"
        ' 
        ' TabPage3
        ' 
        TabPage3.BackColor = Color.FromArgb(CByte(243), CByte(245), CByte(248))
        TabPage3.Controls.Add(lblStatoMagazzino)
        TabPage3.Controls.Add(dgvIndurentiDose)
        TabPage3.Controls.Add(txtIndicazioniProduzione)
        TabPage3.Controls.Add(btnModificaIndicazioniProduzione)
        TabPage3.Controls.Add(btnProduci)
        TabPage3.Location = New Point(4, 29)
        TabPage3.Name = "TabPage3"
        TabPage3.Padding = New Padding(3)
        TabPage3.Size = New Size(1592, 807)
        TabPage3.TabIndex = 2
        TabPage3.Text = "Produzione"
        ' 
        ' TabPage4
        ' 
        TabPage4.BackColor = Color.FromArgb(CByte(243), CByte(245), CByte(248))
        TabPage4.Controls.Add(lblFileStato)
        TabPage4.Controls.Add(dgvFiles)
        TabPage4.Controls.Add(lblAnteprimaFile)
        TabPage4.Controls.Add(picAnteprimaFile)
        TabPage4.Controls.Add(btnAggiungiFile)
        TabPage4.Controls.Add(btnApriFile)
        TabPage4.Controls.Add(btnSalvaFile)
        TabPage4.Controls.Add(btnEliminaFile)
        TabPage4.Location = New Point(4, 29)
        TabPage4.Name = "TabPage4"
        TabPage4.Padding = New Padding(3)
        TabPage4.Size = New Size(1592, 807)
        TabPage4.TabIndex = 3
        TabPage4.Text = "File"
        ' 
        ' pnlCard1
        ' 
        pnlCard1.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        pnlCard1.BackColor = Color.White
        pnlCard1.Controls.Add(Label2)
        pnlCard1.Controls.Add(TextBoxCode)
        pnlCard1.Controls.Add(lblNomeFormula)
        pnlCard1.Controls.Add(TextBoxName)
        pnlCard1.Controls.Add(lblVersione)
        pnlCard1.Controls.Add(txtVersione)
        pnlCard1.Controls.Add(lblTipoVernice)
        pnlCard1.Controls.Add(cmbTipoVernice)
        pnlCard1.Controls.Add(Label1)
        pnlCard1.Controls.Add(TextBoxKg)
        pnlCard1.Controls.Add(Label4)
        pnlCard1.Controls.Add(TextBoxDFT)
        pnlCard1.Controls.Add(lblFamigliaFilm)
        pnlCard1.Controls.Add(cboFamigliaFilm)
        pnlCard1.Controls.Add(lblCategoriaVoc)
        pnlCard1.Controls.Add(cboCategoriaVoc)
        pnlCard1.Controls.Add(btnLimitiVOC)
        pnlCard1.Controls.Add(lblDescrizione)
        pnlCard1.Controls.Add(txtFormulaNotes)
        pnlCard1.Location = New Point(8, 8)
        pnlCard1.Name = "pnlCard1"
        pnlCard1.Size = New Size(1574, 118)
        pnlCard1.TabIndex = 0
        ' 
        ' Label2
        ' 
        Label2.AutoSize = True
        Label2.BackColor = Color.White
        Label2.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Label2.ForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        Label2.Location = New Point(10, 8)
        Label2.Name = "Label2"
        Label2.Text = "Codice"
        ' 
        ' TextBoxCode
        ' 
        TextBoxCode.BorderStyle = BorderStyle.FixedSingle
        TextBoxCode.Location = New Point(10, 30)
        TextBoxCode.Name = "TextBoxCode"
        TextBoxCode.Size = New Size(120, 27)
        TextBoxCode.ReadOnly = True
        TextBoxCode.TabIndex = 11
        ' 
        ' lblNomeFormula
        ' 
        lblNomeFormula.AutoSize = True
        lblNomeFormula.BackColor = Color.White
        lblNomeFormula.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblNomeFormula.ForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        lblNomeFormula.Location = New Point(140, 8)
        lblNomeFormula.Name = "lblNomeFormula"
        ' 
        ' TextBoxName
        ' 
        TextBoxName.BorderStyle = BorderStyle.FixedSingle
        TextBoxName.Location = New Point(140, 30)
        TextBoxName.Name = "TextBoxName"
        TextBoxName.Size = New Size(300, 27)
        TextBoxName.TabIndex = 13
        ' 
        ' lblVersione
        ' 
        lblVersione.AutoSize = True
        lblVersione.BackColor = Color.White
        lblVersione.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblVersione.ForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        lblVersione.Location = New Point(450, 8)
        lblVersione.Name = "lblVersione"
        ' 
        ' txtVersione
        ' 
        txtVersione.BorderStyle = BorderStyle.FixedSingle
        txtVersione.Location = New Point(450, 30)
        txtVersione.Name = "txtVersione"
        txtVersione.Size = New Size(80, 27)
        txtVersione.TabIndex = 15
        ' 
        ' lblTipoVernice
        ' 
        lblTipoVernice.AutoSize = True
        lblTipoVernice.BackColor = Color.White
        lblTipoVernice.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblTipoVernice.ForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        lblTipoVernice.Location = New Point(540, 8)
        lblTipoVernice.Name = "lblTipoVernice"
        ' 
        ' cmbTipoVernice
        ' 
        cmbTipoVernice.BackColor = Color.White
        cmbTipoVernice.DropDownStyle = ComboBoxStyle.DropDown
        cmbTipoVernice.FormattingEnabled = True
        cmbTipoVernice.Location = New Point(540, 29)
        cmbTipoVernice.Name = "cmbTipoVernice"
        cmbTipoVernice.Size = New Size(180, 28)
        cmbTipoVernice.TabIndex = 17
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.BackColor = Color.White
        Label1.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Label1.ForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        Label1.Location = New Point(730, 8)
        Label1.Name = "Label1"
        Label1.Text = "Quantità (kg)"
        ' 
        ' TextBoxKg
        ' 
        TextBoxKg.BorderStyle = BorderStyle.FixedSingle
        TextBoxKg.Location = New Point(730, 30)
        TextBoxKg.Name = "TextBoxKg"
        TextBoxKg.Size = New Size(100, 27)
        TextBoxKg.TextAlign = HorizontalAlignment.Right
        TextBoxKg.TabIndex = 19
        ' 
        ' Label4
        ' 
        Label4.AutoSize = True
        Label4.BackColor = Color.White
        Label4.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Label4.ForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        Label4.Location = New Point(840, 8)
        Label4.Name = "Label4"
        Label4.Text = "Spessore secco (µm)"
        ' 
        ' TextBoxDFT
        ' 
        TextBoxDFT.BorderStyle = BorderStyle.FixedSingle
        TextBoxDFT.Location = New Point(840, 30)
        TextBoxDFT.Name = "TextBoxDFT"
        TextBoxDFT.Size = New Size(100, 27)
        TextBoxDFT.TextAlign = HorizontalAlignment.Right
        TextBoxDFT.TabIndex = 21
        ' 
        ' lblFamigliaFilm
        ' 
        lblFamigliaFilm.AutoSize = True
        lblFamigliaFilm.BackColor = Color.White
        lblFamigliaFilm.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblFamigliaFilm.ForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        lblFamigliaFilm.Location = New Point(950, 8)
        lblFamigliaFilm.Name = "lblFamigliaFilm"
        ' 
        ' cboFamigliaFilm
        ' 
        cboFamigliaFilm.BackColor = Color.White
        cboFamigliaFilm.DropDownStyle = ComboBoxStyle.DropDownList
        cboFamigliaFilm.FormattingEnabled = True
        cboFamigliaFilm.Location = New Point(950, 29)
        cboFamigliaFilm.Name = "cboFamigliaFilm"
        cboFamigliaFilm.Size = New Size(180, 28)
        cboFamigliaFilm.TabIndex = 23
        ' 
        ' lblCategoriaVoc
        ' 
        lblCategoriaVoc.AutoSize = True
        lblCategoriaVoc.BackColor = Color.White
        lblCategoriaVoc.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblCategoriaVoc.ForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        lblCategoriaVoc.Location = New Point(1140, 8)
        lblCategoriaVoc.Name = "lblCategoriaVoc"
        lblCategoriaVoc.Text = "Categoria VOC"
        ' 
        ' cboCategoriaVoc
        ' 
        cboCategoriaVoc.BackColor = Color.White
        cboCategoriaVoc.DropDownStyle = ComboBoxStyle.DropDownList
        cboCategoriaVoc.FormattingEnabled = True
        cboCategoriaVoc.Location = New Point(1140, 29)
        cboCategoriaVoc.Name = "cboCategoriaVoc"
        cboCategoriaVoc.Size = New Size(250, 28)
        cboCategoriaVoc.TabIndex = 25
        ' 
        ' btnLimitiVOC
        ' 
        btnLimitiVOC.Location = New Point(1400, 28)
        btnLimitiVOC.Name = "btnLimitiVOC"
        btnLimitiVOC.Size = New Size(160, 30)
        btnLimitiVOC.UseVisualStyleBackColor = True
        btnLimitiVOC.TabIndex = 26
        ' 
        ' lblDescrizione
        ' 
        lblDescrizione.AutoSize = True
        lblDescrizione.BackColor = Color.White
        lblDescrizione.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblDescrizione.ForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        lblDescrizione.Location = New Point(10, 68)
        lblDescrizione.Name = "lblDescrizione"
        ' 
        ' txtFormulaNotes
        ' 
        txtFormulaNotes.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        txtFormulaNotes.BorderStyle = BorderStyle.FixedSingle
        txtFormulaNotes.Location = New Point(140, 64)
        txtFormulaNotes.Name = "txtFormulaNotes"
        txtFormulaNotes.Size = New Size(1420, 46)
        txtFormulaNotes.Text = ""
        txtFormulaNotes.TabIndex = 28
        ' 
        ' Label3
        ' 
        Label3.AutoSize = True
        Label3.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Label3.ForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        Label3.Location = New Point(8, 134)
        Label3.Name = "Label3"
        Label3.Text = "Componenti"
        ' 
        ' dgvFormula
        ' 
        dgvFormula.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        dgvFormula.AllowUserToAddRows = False
        dgvFormula.AllowUserToDeleteRows = False
        dgvFormula.AllowUserToResizeRows = False
        dgvFormula.BackgroundColor = Color.White
        dgvFormula.BorderStyle = BorderStyle.FixedSingle
        dgvFormula.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        dgvFormula.Location = New Point(8, 158)
        dgvFormula.MultiSelect = False
        dgvFormula.Name = "dgvFormula"
        dgvFormula.RowHeadersWidth = 51
        dgvFormula.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgvFormula.Size = New Size(1014, 420)
        dgvFormula.TabIndex = 1
        ' 
        ' btnAddRawMaterial
        ' 
        btnAddRawMaterial.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        btnAddRawMaterial.Location = New Point(8, 586)
        btnAddRawMaterial.Name = "btnAddRawMaterial"
        btnAddRawMaterial.Size = New Size(110, 30)
        btnAddRawMaterial.Text = "Aggiungi"
        btnAddRawMaterial.UseVisualStyleBackColor = True
        btnAddRawMaterial.TabIndex = 31
        ' 
        ' btnDeleteRow
        ' 
        btnDeleteRow.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        btnDeleteRow.Location = New Point(126, 586)
        btnDeleteRow.Name = "btnDeleteRow"
        btnDeleteRow.Size = New Size(110, 30)
        btnDeleteRow.Text = "Elimina"
        btnDeleteRow.UseVisualStyleBackColor = True
        btnDeleteRow.TabIndex = 32
        ' 
        ' btnMPSu
        ' 
        btnMPSu.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        btnMPSu.Location = New Point(244, 586)
        btnMPSu.Name = "btnMPSu"
        btnMPSu.Size = New Size(90, 30)
        btnMPSu.UseVisualStyleBackColor = True
        btnMPSu.TabIndex = 33
        ' 
        ' btnMPGiu
        ' 
        btnMPGiu.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        btnMPGiu.Location = New Point(342, 586)
        btnMPGiu.Name = "btnMPGiu"
        btnMPGiu.Size = New Size(90, 30)
        btnMPGiu.UseVisualStyleBackColor = True
        btnMPGiu.TabIndex = 34
        ' 
        ' btnNormalizza
        ' 
        btnNormalizza.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        btnNormalizza.Location = New Point(440, 586)
        btnNormalizza.Name = "btnNormalizza"
        btnNormalizza.Size = New Size(120, 30)
        btnNormalizza.UseVisualStyleBackColor = True
        btnNormalizza.TabIndex = 35
        ' 
        ' btnSuggerisci
        ' 
        btnSuggerisci.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        btnSuggerisci.Location = New Point(568, 586)
        btnSuggerisci.Name = "btnSuggerisci"
        btnSuggerisci.Size = New Size(150, 30)
        btnSuggerisci.UseVisualStyleBackColor = True
        btnSuggerisci.TabIndex = 36
        ' 
        ' btnOttimizzaCosto
        ' 
        btnOttimizzaCosto.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        btnOttimizzaCosto.Location = New Point(726, 586)
        btnOttimizzaCosto.Name = "btnOttimizzaCosto"
        btnOttimizzaCosto.Size = New Size(170, 30)
        btnOttimizzaCosto.UseVisualStyleBackColor = True
        btnOttimizzaCosto.TabIndex = 37
        ' 
        ' lblPerc
        ' 
        lblPerc.AutoSize = True
        lblPerc.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblPerc.ForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        lblPerc.Location = New Point(912, 592)
        lblPerc.Name = "lblPerc"
        lblPerc.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        ' 
        ' pnlAvvisiFormula
        ' 
        pnlAvvisiFormula.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        pnlAvvisiFormula.BackColor = Color.FromArgb(CByte(255), CByte(248), CByte(230))
        pnlAvvisiFormula.Controls.Add(lblAvvisoPrezzi)
        pnlAvvisiFormula.Controls.Add(btnAggiornaPrezzi)
        pnlAvvisiFormula.Controls.Add(lblAvvisoObsolete)
        pnlAvvisiFormula.Controls.Add(btnSostituisciObsolete)
        pnlAvvisiFormula.Location = New Point(8, 624)
        pnlAvvisiFormula.Name = "pnlAvvisiFormula"
        pnlAvvisiFormula.Size = New Size(1014, 66)
        pnlAvvisiFormula.TabIndex = 2
        ' 
        ' lblAvvisoPrezzi
        ' 
        lblAvvisoPrezzi.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        lblAvvisoPrezzi.Location = New Point(8, 6)
        lblAvvisoPrezzi.Name = "lblAvvisoPrezzi"
        lblAvvisoPrezzi.Size = New Size(840, 28)
        ' 
        ' btnAggiornaPrezzi
        ' 
        btnAggiornaPrezzi.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        btnAggiornaPrezzi.Location = New Point(860, 4)
        btnAggiornaPrezzi.Name = "btnAggiornaPrezzi"
        btnAggiornaPrezzi.Size = New Size(146, 26)
        btnAggiornaPrezzi.UseVisualStyleBackColor = True
        btnAggiornaPrezzi.TabIndex = 41
        ' 
        ' lblAvvisoObsolete
        ' 
        lblAvvisoObsolete.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        lblAvvisoObsolete.Location = New Point(8, 36)
        lblAvvisoObsolete.Name = "lblAvvisoObsolete"
        lblAvvisoObsolete.Size = New Size(840, 28)
        ' 
        ' btnSostituisciObsolete
        ' 
        btnSostituisciObsolete.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        btnSostituisciObsolete.Location = New Point(860, 34)
        btnSostituisciObsolete.Name = "btnSostituisciObsolete"
        btnSostituisciObsolete.Size = New Size(146, 26)
        btnSostituisciObsolete.UseVisualStyleBackColor = True
        btnSostituisciObsolete.TabIndex = 43
        ' 
        ' ctlRiepilogo
        ' 
        ctlRiepilogo.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Right
        ctlRiepilogo.Location = New Point(1032, 134)
        ctlRiepilogo.Name = "ctlRiepilogo"
        ctlRiepilogo.Size = New Size(550, 460)
        ctlRiepilogo.TabIndex = 3
        ' 
        ' txtWarnings
        ' 
        txtWarnings.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        txtWarnings.BackColor = Color.White
        txtWarnings.BorderStyle = BorderStyle.FixedSingle
        txtWarnings.Location = New Point(1032, 602)
        txtWarnings.Multiline = True
        txtWarnings.Name = "txtWarnings"
        txtWarnings.ReadOnly = True
        txtWarnings.ScrollBars = ScrollBars.Vertical
        txtWarnings.Size = New Size(550, 88)
        txtWarnings.TabIndex = 4
        ' 
        ' pnlCard2
        ' 
        pnlCard2.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        pnlCard2.BackColor = Color.White
        pnlCard2.Controls.Add(btnSave)
        pnlCard2.Controls.Add(btnSaveAs)
        pnlCard2.Controls.Add(btnChangeFormula)
        pnlCard2.Controls.Add(btnDeleteFormula)
        pnlCard2.Controls.Add(btnExportExcel)
        pnlCard2.Controls.Add(btnVersioni)
        pnlCard2.Controls.Add(lblInfoNomeFormula)
        pnlCard2.Controls.Add(lblInfoVersione)
        pnlCard2.Controls.Add(lblInfoQualita)
        pnlCard2.Location = New Point(8, 698)
        pnlCard2.Name = "pnlCard2"
        pnlCard2.Size = New Size(1574, 100)
        pnlCard2.TabIndex = 5
        ' 
        ' btnSave
        ' 
        btnSave.Location = New Point(10, 10)
        btnSave.Name = "btnSave"
        btnSave.Size = New Size(130, 34)
        btnSave.UseVisualStyleBackColor = True
        btnSave.TabIndex = 47
        ' 
        ' btnSaveAs
        ' 
        btnSaveAs.Location = New Point(150, 10)
        btnSaveAs.Name = "btnSaveAs"
        btnSaveAs.Size = New Size(170, 34)
        btnSaveAs.UseVisualStyleBackColor = True
        btnSaveAs.TabIndex = 48
        ' 
        ' btnChangeFormula
        ' 
        btnChangeFormula.Location = New Point(330, 10)
        btnChangeFormula.Name = "btnChangeFormula"
        btnChangeFormula.Size = New Size(150, 34)
        btnChangeFormula.UseVisualStyleBackColor = True
        btnChangeFormula.TabIndex = 49
        ' 
        ' btnDeleteFormula
        ' 
        btnDeleteFormula.Location = New Point(490, 10)
        btnDeleteFormula.Name = "btnDeleteFormula"
        btnDeleteFormula.Size = New Size(150, 34)
        btnDeleteFormula.UseVisualStyleBackColor = True
        btnDeleteFormula.TabIndex = 50
        ' 
        ' btnExportExcel
        ' 
        btnExportExcel.Location = New Point(650, 10)
        btnExportExcel.Name = "btnExportExcel"
        btnExportExcel.Size = New Size(160, 34)
        btnExportExcel.UseVisualStyleBackColor = True
        btnExportExcel.TabIndex = 51
        ' 
        ' btnVersioni
        ' 
        btnVersioni.Location = New Point(820, 10)
        btnVersioni.Name = "btnVersioni"
        btnVersioni.Size = New Size(150, 34)
        btnVersioni.UseVisualStyleBackColor = True
        btnVersioni.TabIndex = 52
        ' 
        ' lblInfoNomeFormula
        ' 
        lblInfoNomeFormula.AutoSize = True
        lblInfoNomeFormula.BackColor = Color.White
        lblInfoNomeFormula.Location = New Point(10, 56)
        lblInfoNomeFormula.Name = "lblInfoNomeFormula"
        ' 
        ' lblInfoVersione
        ' 
        lblInfoVersione.AutoSize = True
        lblInfoVersione.BackColor = Color.White
        lblInfoVersione.Location = New Point(400, 56)
        lblInfoVersione.Name = "lblInfoVersione"
        ' 
        ' lblInfoQualita
        ' 
        lblInfoQualita.AutoSize = True
        lblInfoQualita.BackColor = Color.White
        lblInfoQualita.Location = New Point(800, 56)
        lblInfoQualita.Name = "lblInfoQualita"
        ' 
        ' grfFilm
        ' 
        grfFilm.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left
        grfFilm.Location = New Point(8, 8)
        grfFilm.Name = "grfFilm"
        grfFilm.Size = New Size(700, 780)
        grfFilm.TabIndex = 0
        ' 
        ' lblIndurenteMode
        ' 
        lblIndurenteMode.AutoSize = True
        lblIndurenteMode.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblIndurenteMode.ForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        lblIndurenteMode.Location = New Point(720, 12)
        lblIndurenteMode.Name = "lblIndurenteMode"
        lblIndurenteMode.Text = "Indice indurente"
        ' 
        ' nudIndurenteMode
        ' 
        nudIndurenteMode.DecimalPlaces = 2
        nudIndurenteMode.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        nudIndurenteMode.Location = New Point(880, 8)
        nudIndurenteMode.Maximum = New Decimal(New Integer() {2, 0, 0, 0})
        nudIndurenteMode.Minimum = New Decimal(New Integer() {5, 0, 0, 65536})
        nudIndurenteMode.Name = "nudIndurenteMode"
        nudIndurenteMode.Size = New Size(70, 27)
        nudIndurenteMode.TabIndex = 1
        nudIndurenteMode.TextAlign = HorizontalAlignment.Right
        nudIndurenteMode.Value = New Decimal(New Integer() {1, 0, 0, 0})
        ' 
        ' ctlIndurenti
        ' 
        ctlIndurenti.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        ctlIndurenti.Location = New Point(720, 44)
        ctlIndurenti.Name = "ctlIndurenti"
        ctlIndurenti.Size = New Size(862, 744)
        ctlIndurenti.TabIndex = 2
        ' 
        ' lblStatoMagazzino
        ' 
        lblStatoMagazzino.AutoSize = True
        lblStatoMagazzino.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblStatoMagazzino.ForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        lblStatoMagazzino.Location = New Point(8, 12)
        lblStatoMagazzino.Name = "lblStatoMagazzino"
        lblStatoMagazzino.Text = "Disponibilità di magazzino per la quantità del lotto"
        ' 
        ' dgvIndurentiDose
        ' 
        dgvIndurentiDose.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        dgvIndurentiDose.AllowUserToAddRows = False
        dgvIndurentiDose.AllowUserToDeleteRows = False
        dgvIndurentiDose.AllowUserToResizeRows = False
        dgvIndurentiDose.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        dgvIndurentiDose.BackgroundColor = Color.White
        dgvIndurentiDose.BorderStyle = BorderStyle.FixedSingle
        dgvIndurentiDose.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        dgvIndurentiDose.Location = New Point(8, 40)
        dgvIndurentiDose.MultiSelect = False
        dgvIndurentiDose.Name = "dgvIndurentiDose"
        dgvIndurentiDose.ReadOnly = True
        dgvIndurentiDose.RowHeadersVisible = False
        dgvIndurentiDose.RowHeadersWidth = 51
        dgvIndurentiDose.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgvIndurentiDose.Size = New Size(1350, 600)
        dgvIndurentiDose.TabIndex = 0
        ' 
        ' txtIndicazioniProduzione
        ' 
        txtIndicazioniProduzione.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        txtIndicazioniProduzione.BackColor = Color.White
        txtIndicazioniProduzione.BorderStyle = BorderStyle.FixedSingle
        txtIndicazioniProduzione.Location = New Point(8, 650)
        txtIndicazioniProduzione.Multiline = True
        txtIndicazioniProduzione.Name = "txtIndicazioniProduzione"
        txtIndicazioniProduzione.ReadOnly = True
        txtIndicazioniProduzione.ScrollBars = ScrollBars.Vertical
        txtIndicazioniProduzione.Size = New Size(1350, 138)
        txtIndicazioniProduzione.TabIndex = 1
        ' 
        ' btnModificaIndicazioniProduzione
        ' 
        btnModificaIndicazioniProduzione.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        btnModificaIndicazioniProduzione.Location = New Point(1370, 40)
        btnModificaIndicazioniProduzione.Name = "btnModificaIndicazioniProduzione"
        btnModificaIndicazioniProduzione.Size = New Size(212, 34)
        btnModificaIndicazioniProduzione.UseVisualStyleBackColor = True
        btnModificaIndicazioniProduzione.TabIndex = 63
        ' 
        ' btnProduci
        ' 
        btnProduci.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        btnProduci.Location = New Point(1370, 84)
        btnProduci.Name = "btnProduci"
        btnProduci.Size = New Size(212, 34)
        btnProduci.Text = "Produci"
        btnProduci.UseVisualStyleBackColor = True
        btnProduci.TabIndex = 64
        ' 
        ' lblFileStato
        ' 
        lblFileStato.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        lblFileStato.Location = New Point(8, 10)
        lblFileStato.Name = "lblFileStato"
        lblFileStato.Size = New Size(1100, 20)
        ' 
        ' dgvFiles
        ' 
        dgvFiles.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left
        dgvFiles.AllowUserToAddRows = False
        dgvFiles.AllowUserToDeleteRows = False
        dgvFiles.AllowUserToResizeRows = False
        dgvFiles.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        dgvFiles.BackgroundColor = Color.White
        dgvFiles.BorderStyle = BorderStyle.FixedSingle
        dgvFiles.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        dgvFiles.Location = New Point(8, 36)
        dgvFiles.MultiSelect = False
        dgvFiles.Name = "dgvFiles"
        dgvFiles.RowHeadersVisible = False
        dgvFiles.RowHeadersWidth = 51
        dgvFiles.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgvFiles.Size = New Size(900, 710)
        dgvFiles.TabIndex = 0
        ' 
        ' lblAnteprimaFile
        ' 
        lblAnteprimaFile.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        lblAnteprimaFile.BackColor = Color.Transparent
        lblAnteprimaFile.Location = New Point(920, 36)
        lblAnteprimaFile.Name = "lblAnteprimaFile"
        lblAnteprimaFile.Size = New Size(662, 710)
        lblAnteprimaFile.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' picAnteprimaFile
        ' 
        picAnteprimaFile.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        picAnteprimaFile.BackColor = Color.White
        picAnteprimaFile.BorderStyle = BorderStyle.FixedSingle
        picAnteprimaFile.Location = New Point(920, 36)
        picAnteprimaFile.Name = "picAnteprimaFile"
        picAnteprimaFile.Size = New Size(662, 710)
        picAnteprimaFile.SizeMode = PictureBoxSizeMode.Zoom
        picAnteprimaFile.TabStop = False
        ' 
        ' btnAggiungiFile
        ' 
        btnAggiungiFile.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        btnAggiungiFile.Location = New Point(8, 754)
        btnAggiungiFile.Name = "btnAggiungiFile"
        btnAggiungiFile.Size = New Size(130, 34)
        btnAggiungiFile.Text = "Aggiungi"
        btnAggiungiFile.UseVisualStyleBackColor = True
        btnAggiungiFile.TabIndex = 69
        ' 
        ' btnApriFile
        ' 
        btnApriFile.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        btnApriFile.Location = New Point(148, 754)
        btnApriFile.Name = "btnApriFile"
        btnApriFile.Size = New Size(130, 34)
        btnApriFile.Text = "Apri"
        btnApriFile.UseVisualStyleBackColor = True
        btnApriFile.TabIndex = 70
        ' 
        ' btnSalvaFile
        ' 
        btnSalvaFile.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        btnSalvaFile.Location = New Point(288, 754)
        btnSalvaFile.Name = "btnSalvaFile"
        btnSalvaFile.Size = New Size(130, 34)
        btnSalvaFile.Text = "Esporta"
        btnSalvaFile.UseVisualStyleBackColor = True
        btnSalvaFile.TabIndex = 71
        ' 
        ' btnEliminaFile
        ' 
        btnEliminaFile.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        btnEliminaFile.Location = New Point(428, 754)
        btnEliminaFile.Name = "btnEliminaFile"
        btnEliminaFile.Size = New Size(130, 34)
        btnEliminaFile.Text = "Elimina"
        btnEliminaFile.UseVisualStyleBackColor = True
        btnEliminaFile.TabIndex = 72
        ' 
        ' frmFormule
        ' 
        AutoScaleDimensions = New SizeF(8F, 20F)
        AutoScaleMode = AutoScaleMode.Font
        BackColor = Color.FromArgb(CByte(243), CByte(245), CByte(248))
        ClientSize = New Size(1600, 900)
        Controls.Add(TabControl1)
        Controls.Add(pnlStileHeader)
        MinimumSize = New Size(1024, 700)
        Name = "frmFormule"
        StartPosition = FormStartPosition.CenterParent
        Text = "Formula"
        CType(dgvFormula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(nudIndurenteMode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(dgvIndurentiDose, System.ComponentModel.ISupportInitialize).EndInit()
        CType(dgvFiles, System.ComponentModel.ISupportInitialize).EndInit()
        CType(picAnteprimaFile, System.ComponentModel.ISupportInitialize).EndInit()
        pnlStileHeader.ResumeLayout(False)
        pnlStileHeader.PerformLayout()
        TabControl1.ResumeLayout(False)
        TabPage1.ResumeLayout(False)
        TabPage1.PerformLayout()
        pnlCard1.ResumeLayout(False)
        pnlCard1.PerformLayout()
        pnlAvvisiFormula.ResumeLayout(False)
        pnlAvvisiFormula.PerformLayout()
        pnlCard2.ResumeLayout(False)
        pnlCard2.PerformLayout()
        TabPage2.ResumeLayout(False)
        TabPage2.PerformLayout()
        TabPage3.ResumeLayout(False)
        TabPage3.PerformLayout()
        TabPage4.ResumeLayout(False)
        TabPage4.PerformLayout()
        ResumeLayout(False)

    End Sub

    Friend WithEvents dgvFormula As DataGridView
    Friend WithEvents btnSave As Button
    Friend WithEvents TextBoxCode As TextBox
    Friend WithEvents TextBoxName As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label

    Friend WithEvents btnSaveAs As Button
    Friend WithEvents btnExportExcel As Button
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents ctlRiepilogo As RiepilogoFormula
    Friend WithEvents grfFilm As GraficoFilm
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents TabPage4 As TabPage

    ' Scheda FILE
    Friend WithEvents dgvFiles As DataGridView
    Friend WithEvents picAnteprimaFile As PictureBox
    Friend WithEvents lblAnteprimaFile As Label
    Friend WithEvents btnAggiungiFile As Button
    Friend WithEvents btnApriFile As Button
    Friend WithEvents btnSalvaFile As Button
    Friend WithEvents btnEliminaFile As Button
    Friend WithEvents lblFileStato As Label


    Friend WithEvents btnAddRawMaterial As Button
    Friend WithEvents btnDeleteRow As Button
    Friend WithEvents Label4 As Label
    Friend WithEvents TextBoxDFT As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents TextBoxKg As TextBox
    Friend WithEvents lblFamigliaFilm As Label
    Friend WithEvents cboFamigliaFilm As ComboBox
    Friend WithEvents pnlCard1 As Panel
    Friend WithEvents pnlCard2 As Panel
    Friend WithEvents pnlStileLinea As Panel
    Friend WithEvents lblStileTitolo As Label
    Friend WithEvents lblStileSottotitolo As Label
    Friend WithEvents pnlStileHeader As Panel
    Friend WithEvents pnlAvvisiFormula As Panel
    Friend WithEvents lblAvvisoPrezzi As Label
    Friend WithEvents btnAggiornaPrezzi As Button
    Friend WithEvents lblAvvisoObsolete As Label
    Friend WithEvents btnSostituisciObsolete As Button
    Friend WithEvents btnOttimizzaCosto As Button
    Friend WithEvents btnVersioni As Button
    Friend WithEvents btnProduci As Button
    Friend WithEvents lblStatoMagazzino As Label
    Friend WithEvents lblCategoriaVoc As Label
    Friend WithEvents cboCategoriaVoc As ComboBox

    Friend WithEvents txtFormulaNotes As RichTextBox

    ' Controls used by the form's code
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents lblNomeFormula As Label
    Friend WithEvents lblVersione As Label
    Friend WithEvents txtVersione As TextBox
    Friend WithEvents lblTipoVernice As Label
    Friend WithEvents cmbTipoVernice As ComboBox
    Friend WithEvents btnLimitiVOC As Button
    Friend WithEvents lblDescrizione As Label
    Friend WithEvents btnMPSu As Button
    Friend WithEvents btnMPGiu As Button
    Friend WithEvents btnNormalizza As Button
    Friend WithEvents btnSuggerisci As Button
    Friend WithEvents lblPerc As Label
    Friend WithEvents btnChangeFormula As Button
    Friend WithEvents btnDeleteFormula As Button
    Friend WithEvents lblInfoNomeFormula As Label
    Friend WithEvents lblInfoVersione As Label
    Friend WithEvents lblInfoQualita As Label
    Friend WithEvents dgvIndurentiDose As DataGridView
    Friend WithEvents txtIndicazioniProduzione As TextBox
    Friend WithEvents btnModificaIndicazioniProduzione As Button
End Class
