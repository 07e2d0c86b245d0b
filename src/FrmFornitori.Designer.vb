<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmFornitori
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle21 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle22 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle23 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        pnlStileHeader = New System.Windows.Forms.Panel()
        pnlStileLinea = New System.Windows.Forms.Panel()
        lblStileTitolo = New System.Windows.Forms.Label()
        lblStileSottotitolo = New System.Windows.Forms.Label()
        pnlCard1 = New System.Windows.Forms.Panel()
        pnlCard2 = New System.Windows.Forms.Panel()
        Label2 = New System.Windows.Forms.Label()
        txtSearch = New System.Windows.Forms.TextBox()
        cboFiltroStato = New System.Windows.Forms.ComboBox()
        cboFiltroPaese = New System.Windows.Forms.ComboBox()
        chkSoloAvvisi = New System.Windows.Forms.CheckBox()
        lblConteggio = New System.Windows.Forms.Label()
        dgvSuppliers = New System.Windows.Forms.DataGridView()
        colFID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        colFFornitore = New System.Windows.Forms.DataGridViewTextBoxColumn()
        colFMat = New System.Windows.Forms.DataGridViewTextBoxColumn()
        colFStato = New System.Windows.Forms.DataGridViewTextBoxColumn()
        pnlAvatar = New System.Windows.Forms.Panel()
        lblNomeGrande = New System.Windows.Forms.Label()
        lblStatoBadge = New System.Windows.Forms.Label()
        lblDettaglioSub = New System.Windows.Forms.Label()
        lblSezAnagrafica = New System.Windows.Forms.Label()
        lblCodice = New System.Windows.Forms.Label()
        txtCodice = New System.Windows.Forms.TextBox()
        lblPartitaIva = New System.Windows.Forms.Label()
        txtPartitaIva = New System.Windows.Forms.TextBox()
        lblNome = New System.Windows.Forms.Label()
        txtNome = New System.Windows.Forms.TextBox()
        lblIndirizzo = New System.Windows.Forms.Label()
        txtIndirizzo = New System.Windows.Forms.TextBox()
        lblCitta = New System.Windows.Forms.Label()
        txtCitta = New System.Windows.Forms.TextBox()
        lblPaese = New System.Windows.Forms.Label()
        txtPaese = New System.Windows.Forms.TextBox()
        lblSezContatti = New System.Windows.Forms.Label()
        lblReferente = New System.Windows.Forms.Label()
        txtReferente = New System.Windows.Forms.TextBox()
        lblEmail = New System.Windows.Forms.Label()
        txtEmail = New System.Windows.Forms.TextBox()
        btnEmail = New System.Windows.Forms.Button()
        lblTelefono = New System.Windows.Forms.Label()
        txtTelefono = New System.Windows.Forms.TextBox()
        lblSezCondizioni = New System.Windows.Forms.Label()
        lblPagamento = New System.Windows.Forms.Label()
        txtPagamento = New System.Windows.Forms.TextBox()
        lblConsegna = New System.Windows.Forms.Label()
        txtConsegna = New System.Windows.Forms.TextBox()
        chkAttivo = New System.Windows.Forms.CheckBox()
        lblNote = New System.Windows.Forms.Label()
        txtNote = New System.Windows.Forms.TextBox()
        btnNew = New System.Windows.Forms.Button()
        btnSave = New System.Windows.Forms.Button()
        btnDelete = New System.Windows.Forms.Button()
        ctlKpi = New RiepilogoFormula()
        lblMateriali = New System.Windows.Forms.Label()
        dgvMateriali = New System.Windows.Forms.DataGridView()
        colMpID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        colMpCodice = New System.Windows.Forms.DataGridViewTextBoxColumn()
        colMpDescr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        colMpCosto = New System.Windows.Forms.DataGridViewTextBoxColumn()
        colMpPrezzo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        colMpFormule = New System.Windows.Forms.DataGridViewTextBoxColumn()
        colMpAvvisi = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(dgvSuppliers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(dgvMateriali, System.ComponentModel.ISupportInitialize).BeginInit()
        pnlStileHeader.SuspendLayout()
        pnlCard1.SuspendLayout()
        pnlCard2.SuspendLayout()
        pnlAvatar.SuspendLayout()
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
        pnlStileHeader.Size = New Size(1720, 60)
        pnlStileHeader.TabIndex = 99
        ' 
        ' pnlStileLinea
        ' 
        pnlStileLinea.BackColor = Color.FromArgb(CByte(46), CByte(117), CByte(182))
        pnlStileLinea.Dock = DockStyle.Bottom
        pnlStileLinea.Location = New Point(0, 57)
        pnlStileLinea.Name = "pnlStileLinea"
        pnlStileLinea.Size = New Size(1720, 3)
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
        lblStileTitolo.Size = New Size(219, 35)
        lblStileTitolo.TabIndex = 1
        lblStileTitolo.Text = "Magazzino / Forme"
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
        lblStileSottotitolo.Text = "Gestione forme di vendita e prezzi per stampo"
        ' 
        ' pnlCard1
        ' 
        pnlCard1.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        pnlCard1.BackColor = Color.White
        pnlCard1.Location = New Point(3, 72)
        pnlCard1.Name = "pnlCard1"
        pnlCard1.Size = New Size(1714, 52)
        pnlCard1.TabIndex = 90
        ' 
        ' pnlCard2
        ' 
        pnlCard2.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left
        pnlCard2.BackColor = Color.White
        pnlCard2.Location = New Point(484, 136)
        pnlCard2.Name = "pnlCard2"
        pnlCard2.Size = New Size(480, 752)
        pnlCard2.TabIndex = 90
        ' 
        ' Label2
        ' 
        Label2.AutoSize = True
        Label2.BackColor = Color.White
        Label2.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Label2.ForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        Label2.Location = New Point(13, 87)
        Label2.Name = "Label2"
        Label2.Size = New Size(59, 20)
        Label2.TabIndex = 6
        Label2.Text = "Filtri →"
        ' 
        ' txtSearch
        ' 
        txtSearch.BorderStyle = BorderStyle.FixedSingle
        txtSearch.Location = New Point(78, 84)
        txtSearch.Name = "txtSearch"
        txtSearch.AccessibleDescription = "Cerca..."
        txtSearch.Size = New Size(300, 27)
        txtSearch.TabIndex = 7
        ' 
        ' cboFiltroStato
        ' 
        cboFiltroStato.BackColor = Color.White
        cboFiltroStato.DropDownStyle = ComboBoxStyle.DropDownList
        cboFiltroStato.FlatStyle = FlatStyle.Flat
        cboFiltroStato.FormattingEnabled = True
        cboFiltroStato.Location = New Point(395, 83)
        cboFiltroStato.Name = "cboFiltroStato"
        cboFiltroStato.Size = New Size(170, 28)
        cboFiltroStato.TabIndex = 8
        ' 
        ' cboFiltroPaese
        ' 
        cboFiltroPaese.BackColor = Color.White
        cboFiltroPaese.DropDownStyle = ComboBoxStyle.DropDownList
        cboFiltroPaese.FlatStyle = FlatStyle.Flat
        cboFiltroPaese.FormattingEnabled = True
        cboFiltroPaese.Location = New Point(575, 83)
        cboFiltroPaese.Name = "cboFiltroPaese"
        cboFiltroPaese.Size = New Size(190, 28)
        cboFiltroPaese.TabIndex = 9
        ' 
        ' chkSoloAvvisi
        ' 
        chkSoloAvvisi.AutoSize = True
        chkSoloAvvisi.BackColor = Color.White
        chkSoloAvvisi.Location = New Point(785, 85)
        chkSoloAvvisi.Name = "chkSoloAvvisi"
        chkSoloAvvisi.Size = New Size(160, 24)
        chkSoloAvvisi.TabIndex = 10
        chkSoloAvvisi.Text = "Solo con avvisi"
        chkSoloAvvisi.UseVisualStyleBackColor = False
        ' 
        ' lblConteggio
        ' 
        lblConteggio.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        lblConteggio.BackColor = Color.White
        lblConteggio.ForeColor = Color.FromArgb(CByte(100), CByte(110), CByte(125))
        lblConteggio.Location = New Point(1320, 86)
        lblConteggio.Name = "lblConteggio"
        lblConteggio.Size = New Size(385, 24)
        lblConteggio.TabIndex = 11
        lblConteggio.Text = "conteggio"
        lblConteggio.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' dgvSuppliers
        ' 
        dgvSuppliers.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left
        dgvSuppliers.AllowUserToAddRows = False
        dgvSuppliers.AutoGenerateColumns = False
        dgvSuppliers.AllowUserToDeleteRows = False
        dgvSuppliers.AllowUserToResizeRows = False
        DataGridViewCellStyle15.BackColor = Color.FromArgb(CByte(247), CByte(249), CByte(252))
        dgvSuppliers.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle15
        dgvSuppliers.BackgroundColor = Color.White
        dgvSuppliers.BorderStyle = BorderStyle.FixedSingle
        dgvSuppliers.CellBorderStyle = DataGridViewCellBorderStyle.SingleHorizontal
        dgvSuppliers.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle16.Alignment = DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle16.BackColor = Color.FromArgb(CByte(220), CByte(230), CByte(240))
        DataGridViewCellStyle16.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        DataGridViewCellStyle16.ForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        DataGridViewCellStyle16.Padding = New Padding(3)
        DataGridViewCellStyle16.SelectionBackColor = Color.FromArgb(CByte(220), CByte(230), CByte(240))
        DataGridViewCellStyle16.SelectionForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        dgvSuppliers.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle16
        dgvSuppliers.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        dgvSuppliers.Columns.AddRange(New DataGridViewColumn() {colFID, colFFornitore, colFMat, colFStato})
        DataGridViewCellStyle17.Alignment = DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle17.BackColor = SystemColors.Window
        DataGridViewCellStyle17.Font = New Font("Segoe UI", 9F)
        DataGridViewCellStyle17.ForeColor = SystemColors.ControlText
        DataGridViewCellStyle17.Padding = New Padding(3, 0, 0, 0)
        DataGridViewCellStyle17.SelectionBackColor = Color.FromArgb(CByte(46), CByte(117), CByte(182))
        DataGridViewCellStyle17.SelectionForeColor = Color.White
        DataGridViewCellStyle17.WrapMode = DataGridViewTriState.[False]
        dgvSuppliers.DefaultCellStyle = DataGridViewCellStyle17
        dgvSuppliers.EnableHeadersVisualStyles = False
        dgvSuppliers.GridColor = Color.FromArgb(CByte(218), CByte(223), CByte(230))
        dgvSuppliers.Location = New Point(12, 136)
        dgvSuppliers.MultiSelect = False
        dgvSuppliers.Name = "dgvSuppliers"
        dgvSuppliers.ReadOnly = True
        dgvSuppliers.RowHeadersVisible = False
        dgvSuppliers.RowHeadersWidth = 51
        dgvSuppliers.RowTemplate.Height = 48
        dgvSuppliers.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgvSuppliers.Size = New Size(460, 752)
        dgvSuppliers.TabIndex = 12
        ' 
        ' colFID
        ' 
        colFID.DataPropertyName = "ID"
        colFID.HeaderText = "ID"
        colFID.MinimumWidth = 6
        colFID.Name = "colFID"
        colFID.ReadOnly = True
        colFID.SortMode = DataGridViewColumnSortMode.Automatic
        colFID.Visible = False
        ' 
        ' colFFornitore
        ' 
        colFFornitore.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        colFFornitore.DataPropertyName = "Nome"
        colFFornitore.HeaderText = "Forma"
        colFFornitore.MinimumWidth = 6
        colFFornitore.Name = "colFFornitore"
        colFFornitore.ReadOnly = True
        colFFornitore.SortMode = DataGridViewColumnSortMode.Automatic
        ' 
        ' colFMat
        ' 
        DataGridViewCellStyle18.Alignment = DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle18.Padding = New Padding(0, 0, 6, 0)
        colFMat.DefaultCellStyle = DataGridViewCellStyle18
        colFMat.DataPropertyName = "NumMat"
        colFMat.HeaderText = "N.Mat."
        colFMat.MinimumWidth = 6
        colFMat.Name = "colFMat"
        colFMat.ReadOnly = True
        colFMat.SortMode = DataGridViewColumnSortMode.Automatic
        colFMat.Width = 55
        ' 
        ' colFStato
        ' 
        colFStato.DataPropertyName = "Stato"
        colFStato.HeaderText = "Stato"
        colFStato.MinimumWidth = 6
        colFStato.Name = "colFStato"
        colFStato.ReadOnly = True
        colFStato.SortMode = DataGridViewColumnSortMode.Automatic
        colFStato.Width = 120
        ' 
        ' pnlAvatar
        ' 
        pnlAvatar.BackColor = Color.White
        pnlAvatar.Location = New Point(500, 150)
        pnlAvatar.Name = "pnlAvatar"
        pnlAvatar.Size = New Size(56, 56)
        pnlAvatar.TabIndex = 90
        ' 
        ' lblNomeGrande
        ' 
        lblNomeGrande.AutoEllipsis = True
        lblNomeGrande.BackColor = Color.White
        lblNomeGrande.Font = New Font("Segoe UI", 14F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblNomeGrande.ForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        lblNomeGrande.Location = New Point(568, 148)
        lblNomeGrande.Name = "lblNomeGrande"
        lblNomeGrande.Size = New Size(330, 32)
        lblNomeGrande.TabIndex = 18
        lblNomeGrande.Text = "Nome Forma"
        ' 
        ' lblStatoBadge
        ' 
        lblStatoBadge.BackColor = Color.White
        lblStatoBadge.Font = New Font("Segoe UI", 8F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblStatoBadge.ForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        lblStatoBadge.Location = New Point(858, 154)
        lblStatoBadge.Name = "lblStatoBadge"
        lblStatoBadge.Size = New Size(90, 24)
        lblStatoBadge.TabIndex = 19
        lblStatoBadge.Text = "Attivo"
        lblStatoBadge.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' lblDettaglioSub
        ' 
        lblDettaglioSub.AutoEllipsis = True
        lblDettaglioSub.BackColor = Color.White
        lblDettaglioSub.ForeColor = Color.FromArgb(CByte(100), CByte(110), CByte(125))
        lblDettaglioSub.Location = New Point(568, 182)
        lblDettaglioSub.Name = "lblDettaglioSub"
        lblDettaglioSub.Size = New Size(416, 22)
        lblDettaglioSub.TabIndex = 20
        lblDettaglioSub.Text = "Referente"
        ' 
        ' lblSezAnagrafica
        ' 
        lblSezAnagrafica.BackColor = Color.White
        lblSezAnagrafica.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblSezAnagrafica.ForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        lblSezAnagrafica.Location = New Point(500, 220)
        lblSezAnagrafica.Name = "lblSezAnagrafica"
        lblSezAnagrafica.Size = New Size(448, 24)
        lblSezAnagrafica.TabIndex = 21
        lblSezAnagrafica.Text = "ANAGRAFICA"
        ' 
        ' lblCodice
        ' 
        lblCodice.BackColor = Color.White
        lblCodice.ForeColor = Color.FromArgb(CByte(100), CByte(110), CByte(125))
        lblCodice.Location = New Point(500, 248)
        lblCodice.Name = "lblCodice"
        lblCodice.Size = New Size(218, 20)
        lblCodice.TabIndex = 22
        lblCodice.Text = "Codice"
        ' 
        ' txtCodice
        ' 
        txtCodice.BorderStyle = BorderStyle.FixedSingle
        txtCodice.Location = New Point(500, 268)
        txtCodice.Name = "txtCodice"
        txtCodice.Size = New Size(218, 27)
        txtCodice.TabIndex = 23
        ' 
        ' lblPartitaIva
        ' 
        lblPartitaIva.BackColor = Color.White
        lblPartitaIva.ForeColor = Color.FromArgb(CByte(100), CByte(110), CByte(125))
        lblPartitaIva.Location = New Point(730, 248)
        lblPartitaIva.Name = "lblPartitaIva"
        lblPartitaIva.Size = New Size(218, 20)
        lblPartitaIva.TabIndex = 24
        lblPartitaIva.Text = "Partita IVA"
        ' 
        ' txtPartitaIva
        ' 
        txtPartitaIva.BorderStyle = BorderStyle.FixedSingle
        txtPartitaIva.Location = New Point(730, 268)
        txtPartitaIva.Name = "txtPartitaIva"
        txtPartitaIva.Size = New Size(218, 27)
        txtPartitaIva.TabIndex = 25
        ' 
        ' lblNome
        ' 
        lblNome.BackColor = Color.White
        lblNome.ForeColor = Color.FromArgb(CByte(100), CByte(110), CByte(125))
        lblNome.Location = New Point(500, 300)
        lblNome.Name = "lblNome"
        lblNome.Size = New Size(448, 20)
        lblNome.TabIndex = 26
        lblNome.Text = "Nome"
        ' 
        ' txtNome
        ' 
        txtNome.BorderStyle = BorderStyle.FixedSingle
        txtNome.Location = New Point(500, 320)
        txtNome.Name = "txtNome"
        txtNome.Size = New Size(448, 27)
        txtNome.TabIndex = 27
        ' 
        ' lblIndirizzo
        ' 
        lblIndirizzo.BackColor = Color.White
        lblIndirizzo.ForeColor = Color.FromArgb(CByte(100), CByte(110), CByte(125))
        lblIndirizzo.Location = New Point(500, 352)
        lblIndirizzo.Name = "lblIndirizzo"
        lblIndirizzo.Size = New Size(448, 20)
        lblIndirizzo.TabIndex = 28
        lblIndirizzo.Text = "Indirizzo"
        ' 
        ' txtIndirizzo
        ' 
        txtIndirizzo.BorderStyle = BorderStyle.FixedSingle
        txtIndirizzo.Location = New Point(500, 372)
        txtIndirizzo.Name = "txtIndirizzo"
        txtIndirizzo.Size = New Size(448, 27)
        txtIndirizzo.TabIndex = 29
        ' 
        ' lblCitta
        ' 
        lblCitta.BackColor = Color.White
        lblCitta.ForeColor = Color.FromArgb(CByte(100), CByte(110), CByte(125))
        lblCitta.Location = New Point(500, 404)
        lblCitta.Name = "lblCitta"
        lblCitta.Size = New Size(218, 20)
        lblCitta.TabIndex = 30
        lblCitta.Text = "Città"
        ' 
        ' txtCitta
        ' 
        txtCitta.BorderStyle = BorderStyle.FixedSingle
        txtCitta.Location = New Point(500, 424)
        txtCitta.Name = "txtCitta"
        txtCitta.Size = New Size(218, 27)
        txtCitta.TabIndex = 31
        ' 
        ' lblPaese
        ' 
        lblPaese.BackColor = Color.White
        lblPaese.ForeColor = Color.FromArgb(CByte(100), CByte(110), CByte(125))
        lblPaese.Location = New Point(730, 404)
        lblPaese.Name = "lblPaese"
        lblPaese.Size = New Size(218, 20)
        lblPaese.TabIndex = 32
        lblPaese.Text = "Paese"
        ' 
        ' txtPaese
        ' 
        txtPaese.BorderStyle = BorderStyle.FixedSingle
        txtPaese.Location = New Point(730, 424)
        txtPaese.Name = "txtPaese"
        txtPaese.Size = New Size(218, 27)
        txtPaese.TabIndex = 33
        ' 
        ' lblSezContatti
        ' 
        lblSezContatti.BackColor = Color.White
        lblSezContatti.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblSezContatti.ForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        lblSezContatti.Location = New Point(500, 464)
        lblSezContatti.Name = "lblSezContatti"
        lblSezContatti.Size = New Size(448, 24)
        lblSezContatti.TabIndex = 34
        lblSezContatti.Text = "CONTATTI"
        ' 
        ' lblReferente
        ' 
        lblReferente.BackColor = Color.White
        lblReferente.ForeColor = Color.FromArgb(CByte(100), CByte(110), CByte(125))
        lblReferente.Location = New Point(500, 492)
        lblReferente.Name = "lblReferente"
        lblReferente.Size = New Size(448, 20)
        lblReferente.TabIndex = 35
        lblReferente.Text = "Referente"
        ' 
        ' txtReferente
        ' 
        txtReferente.BorderStyle = BorderStyle.FixedSingle
        txtReferente.Location = New Point(500, 512)
        txtReferente.Name = "txtReferente"
        txtReferente.Size = New Size(448, 27)
        txtReferente.TabIndex = 36
        ' 
        ' lblEmail
        ' 
        lblEmail.BackColor = Color.White
        lblEmail.ForeColor = Color.FromArgb(CByte(100), CByte(110), CByte(125))
        lblEmail.Location = New Point(500, 544)
        lblEmail.Name = "lblEmail"
        lblEmail.Size = New Size(182, 20)
        lblEmail.TabIndex = 37
        lblEmail.Text = "Email"
        ' 
        ' txtEmail
        ' 
        txtEmail.BorderStyle = BorderStyle.FixedSingle
        txtEmail.Location = New Point(500, 564)
        txtEmail.Name = "txtEmail"
        txtEmail.Size = New Size(182, 27)
        txtEmail.TabIndex = 38
        ' 
        ' btnEmail
        ' 
        btnEmail.Font = New Font("Segoe UI Emoji", 10F)
        btnEmail.Location = New Point(686, 563)
        btnEmail.Name = "btnEmail"
        btnEmail.Size = New Size(32, 29)
        btnEmail.TabIndex = 39
        btnEmail.Text = "✉"
        btnEmail.UseVisualStyleBackColor = False
        ' 
        ' lblTelefono
        ' 
        lblTelefono.BackColor = Color.White
        lblTelefono.ForeColor = Color.FromArgb(CByte(100), CByte(110), CByte(125))
        lblTelefono.Location = New Point(730, 544)
        lblTelefono.Name = "lblTelefono"
        lblTelefono.Size = New Size(218, 20)
        lblTelefono.TabIndex = 40
        lblTelefono.Text = "Telefono"
        ' 
        ' txtTelefono
        ' 
        txtTelefono.BorderStyle = BorderStyle.FixedSingle
        txtTelefono.Location = New Point(730, 564)
        txtTelefono.Name = "txtTelefono"
        txtTelefono.Size = New Size(218, 27)
        txtTelefono.TabIndex = 41
        ' 
        ' lblSezCondizioni
        ' 
        lblSezCondizioni.BackColor = Color.White
        lblSezCondizioni.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblSezCondizioni.ForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        lblSezCondizioni.Location = New Point(500, 604)
        lblSezCondizioni.Name = "lblSezCondizioni"
        lblSezCondizioni.Size = New Size(448, 24)
        lblSezCondizioni.TabIndex = 42
        lblSezCondizioni.Text = "CONDIZIONI COMMERCIALI"
        ' 
        ' lblPagamento
        ' 
        lblPagamento.BackColor = Color.White
        lblPagamento.ForeColor = Color.FromArgb(CByte(100), CByte(110), CByte(125))
        lblPagamento.Location = New Point(500, 632)
        lblPagamento.Name = "lblPagamento"
        lblPagamento.Size = New Size(218, 20)
        lblPagamento.TabIndex = 43
        lblPagamento.Text = "Condizioni pagamento"
        ' 
        ' txtPagamento
        ' 
        txtPagamento.BorderStyle = BorderStyle.FixedSingle
        txtPagamento.Location = New Point(500, 652)
        txtPagamento.Name = "txtPagamento"
        txtPagamento.Size = New Size(218, 27)
        txtPagamento.TabIndex = 44
        ' 
        ' lblConsegna
        ' 
        lblConsegna.BackColor = Color.White
        lblConsegna.ForeColor = Color.FromArgb(CByte(100), CByte(110), CByte(125))
        lblConsegna.Location = New Point(730, 632)
        lblConsegna.Name = "lblConsegna"
        lblConsegna.Size = New Size(218, 20)
        lblConsegna.TabIndex = 45
        lblConsegna.Text = "Tempi consegna"
        ' 
        ' txtConsegna
        ' 
        txtConsegna.BorderStyle = BorderStyle.FixedSingle
        txtConsegna.Location = New Point(730, 652)
        txtConsegna.Name = "txtConsegna"
        txtConsegna.Size = New Size(218, 27)
        txtConsegna.TabIndex = 46
        ' 
        ' chkAttivo
        ' 
        chkAttivo.AutoSize = True
        chkAttivo.BackColor = Color.White
        chkAttivo.Location = New Point(500, 688)
        chkAttivo.Name = "chkAttivo"
        chkAttivo.Size = New Size(160, 24)
        chkAttivo.TabIndex = 47
        chkAttivo.Text = "Fornitore attivo"
        chkAttivo.UseVisualStyleBackColor = False
        ' 
        ' lblNote
        ' 
        lblNote.BackColor = Color.White
        lblNote.ForeColor = Color.FromArgb(CByte(100), CByte(110), CByte(125))
        lblNote.Location = New Point(500, 718)
        lblNote.Name = "lblNote"
        lblNote.Size = New Size(448, 20)
        lblNote.TabIndex = 48
        lblNote.Text = "Note"
        ' 
        ' txtNote
        ' 
        txtNote.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left
        txtNote.BorderStyle = BorderStyle.FixedSingle
        txtNote.Location = New Point(500, 740)
        txtNote.Name = "txtNote"
        txtNote.TabIndex = 49
        txtNote.Multiline = True
        txtNote.ScrollBars = ScrollBars.Vertical
        txtNote.Size = New Size(448, 92)
        ' 
        ' btnNew
        ' 
        btnNew.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        btnNew.Location = New Point(500, 844)
        btnNew.Name = "btnNew"
        btnNew.Size = New Size(110, 32)
        btnNew.TabIndex = 50
        btnNew.Text = "Annulla"
        btnNew.UseVisualStyleBackColor = False
        ' 
        ' btnSave
        ' 
        btnSave.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        btnSave.Location = New Point(616, 844)
        btnSave.Name = "btnSave"
        btnSave.Size = New Size(110, 32)
        btnSave.TabIndex = 51
        btnSave.Text = "Salva"
        btnSave.UseVisualStyleBackColor = False
        ' 
        ' btnDelete
        ' 
        btnDelete.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        btnDelete.Location = New Point(838, 844)
        btnDelete.Name = "btnDelete"
        btnDelete.Size = New Size(110, 32)
        btnDelete.TabIndex = 52
        btnDelete.Text = "Elimina"
        btnDelete.UseVisualStyleBackColor = False
        ' 
        ' ctlKpi
        ' 
        ctlKpi.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        ctlKpi.AltezzaRiquadri = 72F
        ctlKpi.BackColor = Color.White
        ctlKpi.Location = New Point(976, 136)
        ctlKpi.Name = "ctlKpi"
        ctlKpi.Size = New Size(732, 236)
        ctlKpi.TabIndex = 53
        ' 
        ' lblMateriali
        ' 
        lblMateriali.AutoSize = True
        lblMateriali.BackColor = Color.Transparent
        lblMateriali.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblMateriali.ForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        lblMateriali.Location = New Point(976, 384)
        lblMateriali.Name = "lblMateriali"
        lblMateriali.Size = New Size(300, 20)
        lblMateriali.TabIndex = 54
        lblMateriali.Text = "MATERIE PRIME DISPONIBILI"
        ' 
        ' dgvMateriali
        ' 
        dgvMateriali.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top
        dgvMateriali.AllowUserToAddRows = False
        dgvMateriali.AutoGenerateColumns = False
        dgvMateriali.AllowUserToDeleteRows = False
        dgvMateriali.AllowUserToResizeRows = False
        DataGridViewCellStyle19.BackColor = Color.FromArgb(CByte(247), CByte(249), CByte(252))
        dgvMateriali.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle19
        dgvMateriali.BackgroundColor = Color.White
        dgvMateriali.BorderStyle = BorderStyle.FixedSingle
        dgvMateriali.CellBorderStyle = DataGridViewCellBorderStyle.SingleHorizontal
        dgvMateriali.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle20.Alignment = DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle20.BackColor = Color.FromArgb(CByte(220), CByte(230), CByte(240))
        DataGridViewCellStyle20.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        DataGridViewCellStyle20.ForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        DataGridViewCellStyle20.Padding = New Padding(3)
        DataGridViewCellStyle20.SelectionBackColor = Color.FromArgb(CByte(220), CByte(230), CByte(240))
        DataGridViewCellStyle20.SelectionForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        dgvMateriali.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle20
        dgvMateriali.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        dgvMateriali.Columns.AddRange(New DataGridViewColumn() {colMpID, colMpCodice, colMpDescr, colMpCosto, colMpPrezzo, colMpFormule, colMpAvvisi})
        DataGridViewCellStyle21.Alignment = DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle21.BackColor = SystemColors.Window
        DataGridViewCellStyle21.Font = New Font("Segoe UI", 9F)
        DataGridViewCellStyle21.ForeColor = SystemColors.ControlText
        DataGridViewCellStyle21.Padding = New Padding(3, 0, 0, 0)
        DataGridViewCellStyle21.SelectionBackColor = Color.FromArgb(CByte(46), CByte(117), CByte(182))
        DataGridViewCellStyle21.SelectionForeColor = Color.White
        DataGridViewCellStyle21.WrapMode = DataGridViewTriState.[False]
        dgvMateriali.DefaultCellStyle = DataGridViewCellStyle21
        dgvMateriali.EnableHeadersVisualStyles = False
        dgvMateriali.GridColor = Color.FromArgb(CByte(218), CByte(223), CByte(230))
        dgvMateriali.Location = New Point(976, 408)
        dgvMateriali.MultiSelect = False
        dgvMateriali.Name = "dgvMateriali"
        dgvMateriali.ReadOnly = True
        dgvMateriali.RowHeadersVisible = False
        dgvMateriali.RowHeadersWidth = 51
        dgvMateriali.RowTemplate.Height = 42
        dgvMateriali.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgvMateriali.Size = New Size(732, 480)
        dgvMateriali.TabIndex = 55
        ' 
        ' colMpID
        ' 
        colMpID.DataPropertyName = "ID"
        colMpID.HeaderText = "ID"
        colMpID.MinimumWidth = 6
        colMpID.Name = "colMpID"
        colMpID.ReadOnly = True
        colMpID.SortMode = DataGridViewColumnSortMode.Automatic
        colMpID.Visible = False
        ' 
        ' colMpCodice
        ' 
        colMpCodice.DataPropertyName = "Codice"
        colMpCodice.HeaderText = "Codice"
        colMpCodice.MinimumWidth = 6
        colMpCodice.Name = "colMpCodice"
        colMpCodice.ReadOnly = True
        colMpCodice.SortMode = DataGridViewColumnSortMode.Automatic
        colMpCodice.Width = 120
        ' 
        ' colMpDescr
        ' 
        colMpDescr.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        colMpDescr.DataPropertyName = "Descrizione"
        colMpDescr.HeaderText = "Descrizione"
        colMpDescr.MinimumWidth = 6
        colMpDescr.Name = "colMpDescr"
        colMpDescr.ReadOnly = True
        colMpDescr.SortMode = DataGridViewColumnSortMode.Automatic
        ' 
        ' colMpCosto
        ' 
        DataGridViewCellStyle22.Alignment = DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle22.Format = "c2"
        DataGridViewCellStyle22.Padding = New Padding(0, 0, 6, 0)
        colMpCosto.DefaultCellStyle = DataGridViewCellStyle22
        colMpCosto.DataPropertyName = "Costo"
        colMpCosto.HeaderText = "Costo"
        colMpCosto.MinimumWidth = 6
        colMpCosto.Name = "colMpCosto"
        colMpCosto.ReadOnly = True
        colMpCosto.SortMode = DataGridViewColumnSortMode.Automatic
        colMpCosto.Width = 85
        ' 
        ' colMpPrezzo
        ' 
        colMpPrezzo.DataPropertyName = "Prezzo"
        colMpPrezzo.HeaderText = "Prezzo"
        colMpPrezzo.MinimumWidth = 6
        colMpPrezzo.Name = "colMpPrezzo"
        colMpPrezzo.ReadOnly = True
        colMpPrezzo.SortMode = DataGridViewColumnSortMode.Automatic
        colMpPrezzo.Width = 140
        ' 
        ' colMpFormule
        ' 
        DataGridViewCellStyle23.Alignment = DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle23.Padding = New Padding(0, 0, 6, 0)
        colMpFormule.DefaultCellStyle = DataGridViewCellStyle23
        colMpFormule.DataPropertyName = "NumFormule"
        colMpFormule.HeaderText = "Form."
        colMpFormule.MinimumWidth = 6
        colMpFormule.Name = "colMpFormule"
        colMpFormule.ReadOnly = True
        colMpFormule.SortMode = DataGridViewColumnSortMode.Automatic
        colMpFormule.Width = 80
        ' 
        ' colMpAvvisi
        ' 
        colMpAvvisi.DataPropertyName = "Avvisi"
        colMpAvvisi.HeaderText = "Avvisi"
        colMpAvvisi.MinimumWidth = 6
        colMpAvvisi.Name = "colMpAvvisi"
        colMpAvvisi.ReadOnly = True
        colMpAvvisi.SortMode = DataGridViewColumnSortMode.Automatic
        colMpAvvisi.Width = 110
        ' 
        ' FrmFornitori
        ' 
        AutoScaleDimensions = New SizeF(8F, 20F)
        AutoScaleMode = AutoScaleMode.Font
        BackColor = Color.FromArgb(CByte(243), CByte(245), CByte(248))
        ClientSize = New Size(1720, 900)
        Controls.Add(Label2)
        Controls.Add(txtSearch)
        Controls.Add(cboFiltroStato)
        Controls.Add(cboFiltroPaese)
        Controls.Add(chkSoloAvvisi)
        Controls.Add(lblConteggio)
        Controls.Add(dgvSuppliers)
        Controls.Add(pnlAvatar)
        Controls.Add(lblNomeGrande)
        Controls.Add(lblStatoBadge)
        Controls.Add(lblDettaglioSub)
        Controls.Add(lblSezAnagrafica)
        Controls.Add(lblCodice)
        Controls.Add(txtCodice)
        Controls.Add(lblPartitaIva)
        Controls.Add(txtPartitaIva)
        Controls.Add(lblNome)
        Controls.Add(txtNome)
        Controls.Add(lblIndirizzo)
        Controls.Add(txtIndirizzo)
        Controls.Add(lblCitta)
        Controls.Add(txtCitta)
        Controls.Add(lblPaese)
        Controls.Add(txtPaese)
        Controls.Add(lblSezContatti)
        Controls.Add(lblReferente)
        Controls.Add(txtReferente)
        Controls.Add(lblEmail)
        Controls.Add(txtEmail)
        Controls.Add(btnEmail)
        Controls.Add(lblTelefono)
        Controls.Add(txtTelefono)
        Controls.Add(lblSezCondizioni)
        Controls.Add(lblPagamento)
        Controls.Add(txtPagamento)
        Controls.Add(lblConsegna)
        Controls.Add(txtConsegna)
        Controls.Add(chkAttivo)
        Controls.Add(lblNote)
        Controls.Add(txtNote)
        Controls.Add(btnNew)
        Controls.Add(btnSave)
        Controls.Add(btnDelete)
        Controls.Add(ctlKpi)
        Controls.Add(lblMateriali)
        Controls.Add(dgvMateriali)
        Controls.Add(pnlCard1)
        Controls.Add(pnlCard2)
        Controls.Add(pnlStileHeader)
        StartPosition = FormStartPosition.CenterScreen
        Name = "FrmFornitori"
        Text = "Gestione Forme"
        CType(dgvSuppliers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(dgvMateriali, System.ComponentModel.ISupportInitialize).EndInit()
        pnlAvatar.ResumeLayout(False)
        pnlAvatar.PerformLayout()
        pnlCard2.ResumeLayout(False)
        pnlCard2.PerformLayout()
        pnlCard1.ResumeLayout(False)
        pnlCard1.PerformLayout()
        pnlStileHeader.ResumeLayout(False)
        pnlStileHeader.PerformLayout()
        ResumeLayout(False)
        PerformLayout()

    End Sub

    Friend WithEvents pnlStileHeader As Panel
    Friend WithEvents pnlStileLinea As Panel
    Friend WithEvents lblStileTitolo As Label
    Friend WithEvents lblStileSottotitolo As Label
    Friend WithEvents pnlCard1 As Panel
    Friend WithEvents pnlCard2 As Panel
    Friend WithEvents Label2 As Label
    Friend WithEvents txtSearch As TextBox
    Friend WithEvents cboFiltroStato As ComboBox
    Friend WithEvents cboFiltroPaese As ComboBox
    Friend WithEvents chkSoloAvvisi As CheckBox
    Friend WithEvents lblConteggio As Label
    Friend WithEvents dgvSuppliers As DataGridView
    Friend WithEvents colFID As DataGridViewTextBoxColumn
    Friend WithEvents colFFornitore As DataGridViewTextBoxColumn
    Friend WithEvents colFMat As DataGridViewTextBoxColumn
    Friend WithEvents colFStato As DataGridViewTextBoxColumn
    Friend WithEvents pnlAvatar As Panel
    Friend WithEvents lblNomeGrande As Label
    Friend WithEvents lblStatoBadge As Label
    Friend WithEvents lblDettaglioSub As Label
    Friend WithEvents lblSezAnagrafica As Label
    Friend WithEvents lblCodice As Label
    Friend WithEvents txtCodice As TextBox
    Friend WithEvents lblPartitaIva As Label
    Friend WithEvents txtPartitaIva As TextBox
    Friend WithEvents lblNome As Label
    Friend WithEvents txtNome As TextBox
    Friend WithEvents lblIndirizzo As Label
    Friend WithEvents txtIndirizzo As TextBox
    Friend WithEvents lblCitta As Label
    Friend WithEvents txtCitta As TextBox
    Friend WithEvents lblPaese As Label
    Friend WithEvents txtPaese As TextBox
    Friend WithEvents lblSezContatti As Label
    Friend WithEvents lblReferente As Label
    Friend WithEvents txtReferente As TextBox
    Friend WithEvents lblEmail As Label
    Friend WithEvents txtEmail As TextBox
    Friend WithEvents btnEmail As Button
    Friend WithEvents lblTelefono As Label
    Friend WithEvents txtTelefono As TextBox
    Friend WithEvents lblSezCondizioni As Label
    Friend WithEvents lblPagamento As Label
    Friend WithEvents txtPagamento As TextBox
    Friend WithEvents lblConsegna As Label
    Friend WithEvents txtConsegna As TextBox
    Friend WithEvents chkAttivo As CheckBox
    Friend WithEvents lblNote As Label
    Friend WithEvents txtNote As TextBox
    Friend WithEvents btnNew As Button
    Friend WithEvents btnSave As Button
    Friend WithEvents btnDelete As Button
    Friend WithEvents ctlKpi As RiepilogoFormula
    Friend WithEvents lblMateriali As Label
    Friend WithEvents dgvMateriali As DataGridView
    Friend WithEvents colMpID As DataGridViewTextBoxColumn
    Friend WithEvents colMpCodice As DataGridViewTextBoxColumn
    Friend WithEvents colMpDescr As DataGridViewTextBoxColumn
    Friend WithEvents colMpCosto As DataGridViewTextBoxColumn
    Friend WithEvents colMpPrezzo As DataGridViewTextBoxColumn
    Friend WithEvents colMpFormule As DataGridViewTextBoxColumn
    Friend WithEvents colMpAvvisi As DataGridViewTextBoxColumn
End Class
