<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMagazzino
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

    'Richiesto da Progettazione Form Windows
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Form Windows
    'Può essere modificata in Progettazione Form Windows.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        pnlStileHeader = New Panel
        pnlStileLinea = New Panel
        lblStileTitolo = New Label
        lblStileSottotitolo = New Label
        pnlCard1 = New Panel
        lblCerca = New Label
        txtCerca = New TextBox
        chkSottoScorta = New CheckBox
        chkMostraEsauriti = New CheckBox
        lblConteggio = New Label
        TabControl1 = New TabControl
        tabGiacenze = New TabPage
        splitGiacenze = New SplitContainer
        dgvGiacenze = New DataGridView
        dgvLotti = New DataGridView
        pnlLottiPulsanti = New Panel
        btnCarico = New Button
        btnRettifica = New Button
        btnBlocca = New Button
        btnScortaMinima = New Button
        btnEliminaLotto = New Button
        pnlLottiTitolo = New Panel
        lblLotti = New Label
        tabMovimenti = New TabPage
        dgvMovimenti = New DataGridView
        tabProduzioni = New TabPage
        splitProduzioni = New SplitContainer
        dgvProduzioni = New DataGridView
        dgvConsumi = New DataGridView
        pnlProdPulsanti = New Panel
        btnEsportaLotto = New Button
        btnAnnullaProduzione = New Button
        pnlConsumiTitolo = New Panel
        lblConsumi = New Label
        pnlStileHeader.SuspendLayout()
        pnlCard1.SuspendLayout()
        TabControl1.SuspendLayout()
        tabGiacenze.SuspendLayout()
        CType(splitGiacenze, ComponentModel.ISupportInitialize).BeginInit()
        splitGiacenze.Panel1.SuspendLayout()
        splitGiacenze.Panel2.SuspendLayout()
        splitGiacenze.SuspendLayout()
        CType(dgvGiacenze, ComponentModel.ISupportInitialize).BeginInit()
        CType(dgvLotti, ComponentModel.ISupportInitialize).BeginInit()
        pnlLottiPulsanti.SuspendLayout()
        pnlLottiTitolo.SuspendLayout()
        tabMovimenti.SuspendLayout()
        CType(dgvMovimenti, ComponentModel.ISupportInitialize).BeginInit()
        tabProduzioni.SuspendLayout()
        CType(splitProduzioni, ComponentModel.ISupportInitialize).BeginInit()
        splitProduzioni.Panel1.SuspendLayout()
        splitProduzioni.Panel2.SuspendLayout()
        splitProduzioni.SuspendLayout()
        CType(dgvProduzioni, ComponentModel.ISupportInitialize).BeginInit()
        CType(dgvConsumi, ComponentModel.ISupportInitialize).BeginInit()
        pnlProdPulsanti.SuspendLayout()
        pnlConsumiTitolo.SuspendLayout()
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
        pnlStileHeader.Size = New Size(1400, 60)
        pnlStileHeader.TabIndex = 0
        ' 
        ' pnlStileLinea
        ' 
        pnlStileLinea.BackColor = Color.FromArgb(CByte(46), CByte(117), CByte(182))
        pnlStileLinea.Dock = DockStyle.Bottom
        pnlStileLinea.Location = New Point(0, 57)
        pnlStileLinea.Name = "pnlStileLinea"
        pnlStileLinea.Size = New Size(1400, 3)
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
        lblStileTitolo.Size = New Size(276, 35)
        lblStileTitolo.TabIndex = 1
        lblStileTitolo.Text = "MAGAZZINO MATERIE PRIME"
        ' 
        ' lblStileSottotitolo
        ' 
        lblStileSottotitolo.AutoSize = True
        lblStileSottotitolo.BackColor = Color.Transparent
        lblStileSottotitolo.Font = New Font("Segoe UI", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        lblStileSottotitolo.ForeColor = Color.FromArgb(CByte(160), CByte(190), CByte(220))
        lblStileSottotitolo.Location = New Point(22, 34)
        lblStileSottotitolo.Name = "lblStileSottotitolo"
        lblStileSottotitolo.Size = New Size(470, 20)
        lblStileSottotitolo.TabIndex = 2
        lblStileSottotitolo.Text = "Giacenze per lotto, scadenze, movimenti e produzioni dei prodotti finiti"
        ' 
        ' pnlCard1
        ' 
        pnlCard1.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        pnlCard1.BackColor = Color.White
        pnlCard1.Controls.Add(lblCerca)
        pnlCard1.Controls.Add(txtCerca)
        pnlCard1.Controls.Add(chkSottoScorta)
        pnlCard1.Controls.Add(chkMostraEsauriti)
        pnlCard1.Controls.Add(lblConteggio)
        pnlCard1.Location = New Point(10, 70)
        pnlCard1.Name = "pnlCard1"
        pnlCard1.Size = New Size(1380, 52)
        pnlCard1.TabIndex = 1
        ' 
        ' lblCerca
        ' 
        lblCerca.AutoSize = True
        lblCerca.BackColor = Color.White
        lblCerca.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblCerca.ForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        lblCerca.Location = New Point(12, 16)
        lblCerca.Name = "lblCerca"
        lblCerca.Size = New Size(59, 20)
        lblCerca.TabIndex = 0
        lblCerca.Text = "Cerca:"
        ' 
        ' txtCerca
        ' 
        txtCerca.BorderStyle = BorderStyle.FixedSingle
        txtCerca.Location = New Point(84, 12)
        txtCerca.Name = "txtCerca"
        txtCerca.Size = New Size(360, 27)
        txtCerca.TabIndex = 1
        ' 
        ' chkSottoScorta
        ' 
        chkSottoScorta.AutoSize = True
        chkSottoScorta.BackColor = Color.White
        chkSottoScorta.Location = New Point(466, 14)
        chkSottoScorta.Name = "chkSottoScorta"
        chkSottoScorta.Size = New Size(216, 24)
        chkSottoScorta.TabIndex = 2
        chkSottoScorta.Text = "Solo materie sotto scorta"
        chkSottoScorta.UseVisualStyleBackColor = False
        ' 
        ' chkMostraEsauriti
        ' 
        chkMostraEsauriti.AutoSize = True
        chkMostraEsauriti.BackColor = Color.White
        chkMostraEsauriti.Location = New Point(720, 14)
        chkMostraEsauriti.Name = "chkMostraEsauriti"
        chkMostraEsauriti.Size = New Size(196, 24)
        chkMostraEsauriti.TabIndex = 3
        chkMostraEsauriti.Text = "Mostra lotti esauriti"
        chkMostraEsauriti.UseVisualStyleBackColor = False
        ' 
        ' lblConteggio
        ' 
        lblConteggio.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        lblConteggio.BackColor = Color.White
        lblConteggio.ForeColor = Color.FromArgb(CByte(100), CByte(110), CByte(125))
        lblConteggio.Location = New Point(980, 14)
        lblConteggio.Name = "lblConteggio"
        lblConteggio.Size = New Size(388, 24)
        lblConteggio.TabIndex = 4
        lblConteggio.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' TabControl1
        ' 
        TabControl1.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        TabControl1.Controls.Add(tabGiacenze)
        TabControl1.Controls.Add(tabMovimenti)
        TabControl1.Controls.Add(tabProduzioni)
        TabControl1.Location = New Point(10, 132)
        TabControl1.Name = "TabControl1"
        TabControl1.SelectedIndex = 0
        TabControl1.Size = New Size(1380, 716)
        TabControl1.TabIndex = 2
        ' 
        ' tabGiacenze
        ' 
        tabGiacenze.BackColor = Color.White
        tabGiacenze.Controls.Add(splitGiacenze)
        tabGiacenze.Location = New Point(4, 29)
        tabGiacenze.Name = "tabGiacenze"
        tabGiacenze.Padding = New Padding(3)
        tabGiacenze.Size = New Size(1372, 683)
        tabGiacenze.TabIndex = 0
        tabGiacenze.Text = "GIACENZE"
        ' 
        ' splitGiacenze
        ' 
        splitGiacenze.Dock = DockStyle.Fill
        splitGiacenze.Location = New Point(3, 3)
        splitGiacenze.Name = "splitGiacenze"
        splitGiacenze.Orientation = Orientation.Horizontal
        ' 
        ' splitGiacenze.Panel1
        ' 
        splitGiacenze.Panel1.Controls.Add(dgvGiacenze)
        ' 
        ' splitGiacenze.Panel2
        ' 
        splitGiacenze.Panel2.Controls.Add(dgvLotti)
        splitGiacenze.Panel2.Controls.Add(pnlLottiPulsanti)
        splitGiacenze.Panel2.Controls.Add(pnlLottiTitolo)
        splitGiacenze.Size = New Size(1366, 677)
        splitGiacenze.SplitterDistance = 340
        splitGiacenze.SplitterWidth = 6
        splitGiacenze.TabIndex = 0
        ' 
        ' dgvGiacenze
        ' 
        dgvGiacenze.AllowUserToAddRows = False
        dgvGiacenze.AllowUserToDeleteRows = False
        dgvGiacenze.AllowUserToResizeRows = False
        dgvGiacenze.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        dgvGiacenze.BackgroundColor = Color.White
        dgvGiacenze.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        dgvGiacenze.Dock = DockStyle.Fill
        dgvGiacenze.Location = New Point(0, 0)
        dgvGiacenze.MultiSelect = False
        dgvGiacenze.Name = "dgvGiacenze"
        dgvGiacenze.ReadOnly = True
        dgvGiacenze.RowHeadersVisible = False
        dgvGiacenze.RowHeadersWidth = 51
        dgvGiacenze.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgvGiacenze.Size = New Size(1366, 340)
        dgvGiacenze.TabIndex = 0
        ' 
        ' dgvLotti
        ' 
        dgvLotti.AllowUserToAddRows = False
        dgvLotti.AllowUserToDeleteRows = False
        dgvLotti.AllowUserToResizeRows = False
        dgvLotti.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        dgvLotti.BackgroundColor = Color.White
        dgvLotti.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        dgvLotti.Dock = DockStyle.Fill
        dgvLotti.Location = New Point(0, 34)
        dgvLotti.MultiSelect = False
        dgvLotti.Name = "dgvLotti"
        dgvLotti.ReadOnly = True
        dgvLotti.RowHeadersVisible = False
        dgvLotti.RowHeadersWidth = 51
        dgvLotti.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgvLotti.Size = New Size(1366, 249)
        dgvLotti.TabIndex = 1
        ' 
        ' pnlLottiPulsanti
        ' 
        pnlLottiPulsanti.BackColor = Color.White
        pnlLottiPulsanti.Controls.Add(btnCarico)
        pnlLottiPulsanti.Controls.Add(btnRettifica)
        pnlLottiPulsanti.Controls.Add(btnBlocca)
        pnlLottiPulsanti.Controls.Add(btnScortaMinima)
        pnlLottiPulsanti.Controls.Add(btnEliminaLotto)
        pnlLottiPulsanti.Dock = DockStyle.Bottom
        pnlLottiPulsanti.Location = New Point(0, 283)
        pnlLottiPulsanti.Name = "pnlLottiPulsanti"
        pnlLottiPulsanti.Size = New Size(1366, 48)
        pnlLottiPulsanti.TabIndex = 2
        ' 
        ' btnCarico
        ' 
        btnCarico.Location = New Point(3, 8)
        btnCarico.Name = "btnCarico"
        btnCarico.Size = New Size(170, 32)
        btnCarico.TabIndex = 0
        btnCarico.Text = "&Carico lotto"
        btnCarico.UseVisualStyleBackColor = False
        ' 
        ' btnRettifica
        ' 
        btnRettifica.Location = New Point(179, 8)
        btnRettifica.Name = "btnRettifica"
        btnRettifica.Size = New Size(170, 32)
        btnRettifica.TabIndex = 1
        btnRettifica.Text = "Rettifica quantità"
        btnRettifica.UseVisualStyleBackColor = False
        ' 
        ' btnBlocca
        ' 
        btnBlocca.Location = New Point(355, 8)
        btnBlocca.Name = "btnBlocca"
        btnBlocca.Size = New Size(170, 32)
        btnBlocca.TabIndex = 2
        btnBlocca.Text = "Blocca/Sblocca"
        btnBlocca.UseVisualStyleBackColor = False
        ' 
        ' btnScortaMinima
        ' 
        btnScortaMinima.Location = New Point(531, 8)
        btnScortaMinima.Name = "btnScortaMinima"
        btnScortaMinima.Size = New Size(190, 32)
        btnScortaMinima.TabIndex = 3
        btnScortaMinima.Text = "Soglia sottoscorta"
        btnScortaMinima.UseVisualStyleBackColor = False
        ' 
        ' btnEliminaLotto
        ' 
        btnEliminaLotto.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        btnEliminaLotto.Location = New Point(1193, 8)
        btnEliminaLotto.Name = "btnEliminaLotto"
        btnEliminaLotto.Size = New Size(170, 32)
        btnEliminaLotto.TabIndex = 4
        btnEliminaLotto.Text = "Elimina lotto"
        btnEliminaLotto.UseVisualStyleBackColor = False
        ' 
        ' pnlLottiTitolo
        ' 
        pnlLottiTitolo.BackColor = Color.White
        pnlLottiTitolo.Controls.Add(lblLotti)
        pnlLottiTitolo.Dock = DockStyle.Top
        pnlLottiTitolo.Location = New Point(0, 0)
        pnlLottiTitolo.Name = "pnlLottiTitolo"
        pnlLottiTitolo.Size = New Size(1366, 34)
        pnlLottiTitolo.TabIndex = 0
        ' 
        ' lblLotti
        ' 
        lblLotti.AutoEllipsis = True
        lblLotti.BackColor = Color.White
        lblLotti.Dock = DockStyle.Fill
        lblLotti.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblLotti.ForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        lblLotti.Location = New Point(0, 0)
        lblLotti.Name = "lblLotti"
        lblLotti.Size = New Size(1366, 34)
        lblLotti.TabIndex = 0
        lblLotti.Text = "Lotti della materia selezionata"
        lblLotti.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' tabMovimenti
        ' 
        tabMovimenti.BackColor = Color.White
        tabMovimenti.Controls.Add(dgvMovimenti)
        tabMovimenti.Location = New Point(4, 29)
        tabMovimenti.Name = "tabMovimenti"
        tabMovimenti.Padding = New Padding(3)
        tabMovimenti.Size = New Size(1372, 683)
        tabMovimenti.TabIndex = 1
        tabMovimenti.Text = "MOVIMENTI"
        ' 
        ' dgvMovimenti
        ' 
        dgvMovimenti.AllowUserToAddRows = False
        dgvMovimenti.AllowUserToDeleteRows = False
        dgvMovimenti.AllowUserToResizeRows = False
        dgvMovimenti.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        dgvMovimenti.BackgroundColor = Color.White
        dgvMovimenti.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        dgvMovimenti.Dock = DockStyle.Fill
        dgvMovimenti.Location = New Point(3, 3)
        dgvMovimenti.MultiSelect = False
        dgvMovimenti.Name = "dgvMovimenti"
        dgvMovimenti.ReadOnly = True
        dgvMovimenti.RowHeadersVisible = False
        dgvMovimenti.RowHeadersWidth = 51
        dgvMovimenti.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgvMovimenti.Size = New Size(1366, 677)
        dgvMovimenti.TabIndex = 0
        ' 
        ' tabProduzioni
        ' 
        tabProduzioni.BackColor = Color.White
        tabProduzioni.Controls.Add(splitProduzioni)
        tabProduzioni.Location = New Point(4, 29)
        tabProduzioni.Name = "tabProduzioni"
        tabProduzioni.Padding = New Padding(3)
        tabProduzioni.Size = New Size(1372, 683)
        tabProduzioni.TabIndex = 2
        tabProduzioni.Text = "PRODUZIONI"
        ' 
        ' splitProduzioni
        ' 
        splitProduzioni.Dock = DockStyle.Fill
        splitProduzioni.Location = New Point(3, 3)
        splitProduzioni.Name = "splitProduzioni"
        splitProduzioni.Orientation = Orientation.Horizontal
        ' 
        ' splitProduzioni.Panel1
        ' 
        splitProduzioni.Panel1.Controls.Add(dgvProduzioni)
        ' 
        ' splitProduzioni.Panel2
        ' 
        splitProduzioni.Panel2.Controls.Add(dgvConsumi)
        splitProduzioni.Panel2.Controls.Add(pnlProdPulsanti)
        splitProduzioni.Panel2.Controls.Add(pnlConsumiTitolo)
        splitProduzioni.Size = New Size(1366, 677)
        splitProduzioni.SplitterDistance = 340
        splitProduzioni.SplitterWidth = 6
        splitProduzioni.TabIndex = 0
        ' 
        ' dgvProduzioni
        ' 
        dgvProduzioni.AllowUserToAddRows = False
        dgvProduzioni.AllowUserToDeleteRows = False
        dgvProduzioni.AllowUserToResizeRows = False
        dgvProduzioni.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        dgvProduzioni.BackgroundColor = Color.White
        dgvProduzioni.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        dgvProduzioni.Dock = DockStyle.Fill
        dgvProduzioni.Location = New Point(0, 0)
        dgvProduzioni.MultiSelect = False
        dgvProduzioni.Name = "dgvProduzioni"
        dgvProduzioni.ReadOnly = True
        dgvProduzioni.RowHeadersVisible = False
        dgvProduzioni.RowHeadersWidth = 51
        dgvProduzioni.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgvProduzioni.Size = New Size(1366, 340)
        dgvProduzioni.TabIndex = 0
        ' 
        ' dgvConsumi
        ' 
        dgvConsumi.AllowUserToAddRows = False
        dgvConsumi.AllowUserToDeleteRows = False
        dgvConsumi.AllowUserToResizeRows = False
        dgvConsumi.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        dgvConsumi.BackgroundColor = Color.White
        dgvConsumi.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        dgvConsumi.Dock = DockStyle.Fill
        dgvConsumi.Location = New Point(0, 34)
        dgvConsumi.MultiSelect = False
        dgvConsumi.Name = "dgvConsumi"
        dgvConsumi.ReadOnly = True
        dgvConsumi.RowHeadersVisible = False
        dgvConsumi.RowHeadersWidth = 51
        dgvConsumi.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgvConsumi.Size = New Size(1366, 249)
        dgvConsumi.TabIndex = 1
        ' 
        ' pnlProdPulsanti
        ' 
        pnlProdPulsanti.BackColor = Color.White
        pnlProdPulsanti.Controls.Add(btnEsportaLotto)
        pnlProdPulsanti.Controls.Add(btnAnnullaProduzione)
        pnlProdPulsanti.Dock = DockStyle.Bottom
        pnlProdPulsanti.Location = New Point(0, 283)
        pnlProdPulsanti.Name = "pnlProdPulsanti"
        pnlProdPulsanti.Size = New Size(1366, 48)
        pnlProdPulsanti.TabIndex = 2
        ' 
        ' btnEsportaLotto
        ' 
        btnEsportaLotto.Location = New Point(3, 8)
        btnEsportaLotto.Name = "btnEsportaLotto"
        btnEsportaLotto.Size = New Size(220, 32)
        btnEsportaLotto.TabIndex = 0
        btnEsportaLotto.Text = "Esporta lotto su Excel"
        btnEsportaLotto.UseVisualStyleBackColor = False
        ' 
        ' btnAnnullaProduzione
        ' 
        btnAnnullaProduzione.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        btnAnnullaProduzione.Location = New Point(1153, 8)
        btnAnnullaProduzione.Name = "btnAnnullaProduzione"
        btnAnnullaProduzione.Size = New Size(210, 32)
        btnAnnullaProduzione.TabIndex = 1
        btnAnnullaProduzione.Text = "Annulla produzione"
        btnAnnullaProduzione.UseVisualStyleBackColor = False
        ' 
        ' pnlConsumiTitolo
        ' 
        pnlConsumiTitolo.BackColor = Color.White
        pnlConsumiTitolo.Controls.Add(lblConsumi)
        pnlConsumiTitolo.Dock = DockStyle.Top
        pnlConsumiTitolo.Location = New Point(0, 0)
        pnlConsumiTitolo.Name = "pnlConsumiTitolo"
        pnlConsumiTitolo.Size = New Size(1366, 34)
        pnlConsumiTitolo.TabIndex = 0
        ' 
        ' lblConsumi
        ' 
        lblConsumi.AutoEllipsis = True
        lblConsumi.BackColor = Color.White
        lblConsumi.Dock = DockStyle.Fill
        lblConsumi.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblConsumi.ForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        lblConsumi.Location = New Point(0, 0)
        lblConsumi.Name = "lblConsumi"
        lblConsumi.Size = New Size(1366, 34)
        lblConsumi.TabIndex = 0
        lblConsumi.Text = "Materie consumate per la produzione selezionata"
        lblConsumi.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' FrmMagazzino
        ' 
        AutoScaleDimensions = New SizeF(8F, 20F)
        AutoScaleMode = AutoScaleMode.Font
        BackColor = Color.FromArgb(CByte(243), CByte(245), CByte(248))
        ClientSize = New Size(1400, 860)
        Controls.Add(TabControl1)
        Controls.Add(pnlCard1)
        Controls.Add(pnlStileHeader)
        Name = "FrmMagazzino"
        StartPosition = FormStartPosition.CenterParent
        Text = "MacroMix"
        pnlStileHeader.ResumeLayout(False)
        pnlStileHeader.PerformLayout()
        pnlCard1.ResumeLayout(False)
        pnlCard1.PerformLayout()
        TabControl1.ResumeLayout(False)
        tabGiacenze.ResumeLayout(False)
        splitGiacenze.Panel1.ResumeLayout(False)
        splitGiacenze.Panel2.ResumeLayout(False)
        CType(splitGiacenze, ComponentModel.ISupportInitialize).EndInit()
        splitGiacenze.ResumeLayout(False)
        CType(dgvGiacenze, ComponentModel.ISupportInitialize).EndInit()
        CType(dgvLotti, ComponentModel.ISupportInitialize).EndInit()
        pnlLottiPulsanti.ResumeLayout(False)
        pnlLottiTitolo.ResumeLayout(False)
        tabMovimenti.ResumeLayout(False)
        CType(dgvMovimenti, ComponentModel.ISupportInitialize).EndInit()
        tabProduzioni.ResumeLayout(False)
        splitProduzioni.Panel1.ResumeLayout(False)
        splitProduzioni.Panel2.ResumeLayout(False)
        CType(splitProduzioni, ComponentModel.ISupportInitialize).EndInit()
        splitProduzioni.ResumeLayout(False)
        CType(dgvProduzioni, ComponentModel.ISupportInitialize).EndInit()
        CType(dgvConsumi, ComponentModel.ISupportInitialize).EndInit()
        pnlProdPulsanti.ResumeLayout(False)
        pnlConsumiTitolo.ResumeLayout(False)
        ResumeLayout(False)
    End Sub

    Friend WithEvents pnlStileHeader As Panel
    Friend WithEvents pnlStileLinea As Panel
    Friend WithEvents lblStileTitolo As Label
    Friend WithEvents lblStileSottotitolo As Label
    Friend WithEvents pnlCard1 As Panel
    Friend WithEvents lblCerca As Label
    Friend WithEvents txtCerca As TextBox
    Friend WithEvents chkSottoScorta As CheckBox
    Friend WithEvents chkMostraEsauriti As CheckBox
    Friend WithEvents lblConteggio As Label
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents tabGiacenze As TabPage
    Friend WithEvents splitGiacenze As SplitContainer
    Friend WithEvents dgvGiacenze As DataGridView
    Friend WithEvents dgvLotti As DataGridView
    Friend WithEvents pnlLottiPulsanti As Panel
    Friend WithEvents btnCarico As Button
    Friend WithEvents btnRettifica As Button
    Friend WithEvents btnBlocca As Button
    Friend WithEvents btnScortaMinima As Button
    Friend WithEvents btnEliminaLotto As Button
    Friend WithEvents pnlLottiTitolo As Panel
    Friend WithEvents lblLotti As Label
    Friend WithEvents tabMovimenti As TabPage
    Friend WithEvents dgvMovimenti As DataGridView
    Friend WithEvents tabProduzioni As TabPage
    Friend WithEvents splitProduzioni As SplitContainer
    Friend WithEvents dgvProduzioni As DataGridView
    Friend WithEvents dgvConsumi As DataGridView
    Friend WithEvents pnlProdPulsanti As Panel
    Friend WithEvents btnEsportaLotto As Button
    Friend WithEvents btnAnnullaProduzione As Button
    Friend WithEvents pnlConsumiTitolo As Panel
    Friend WithEvents lblConsumi As Label
End Class
