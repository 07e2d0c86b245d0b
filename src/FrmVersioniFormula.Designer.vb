<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmVersioniFormula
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

    'Richiesto dalla finestra di progettazione Windows Form.
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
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
        Me.pnlStileHeader = New System.Windows.Forms.Panel()
        Me.pnlStileLinea = New System.Windows.Forms.Panel()
        Me.lblStileTitolo = New System.Windows.Forms.Label()
        Me.lblStileSottotitolo = New System.Windows.Forms.Label()
        Me.pnlCard1 = New System.Windows.Forms.Panel()
        Me.lblVersioni = New System.Windows.Forms.Label()
        Me.dgvVersioni = New System.Windows.Forms.DataGridView()
        Me.colVerID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colVerNumero = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colVerData = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colVerUtente = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colVerCosto = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colVerNota = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.lblValori = New System.Windows.Forms.Label()
        Me.dgvValori = New System.Windows.Forms.DataGridView()
        Me.colValNome = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colValA = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colValB = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colValDiff = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.lblInfoVersioni = New System.Windows.Forms.Label()
        Me.lblConfronta = New System.Windows.Forms.Label()
        Me.cboVersioneA = New System.Windows.Forms.ComboBox()
        Me.lblCon = New System.Windows.Forms.Label()
        Me.cboVersioneB = New System.Windows.Forms.ComboBox()
        Me.dgvConfronto = New System.Windows.Forms.DataGridView()
        Me.colConCodice = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colConDescr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colConA = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colConB = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colConDiff = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.lblLegenda = New System.Windows.Forms.Label()
        Me.btnRipristina = New System.Windows.Forms.Button()
        Me.btnChiudi = New System.Windows.Forms.Button()
        Me.pnlStileHeader.SuspendLayout()
        Me.pnlCard1.SuspendLayout()
        CType(Me.dgvVersioni, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvValori, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvConfronto, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.pnlStileHeader.Size = New System.Drawing.Size(1400, 60)
        Me.pnlStileHeader.TabIndex = 99
        '
        'pnlStileLinea
        '
        Me.pnlStileLinea.BackColor = System.Drawing.Color.FromArgb(46, 117, 182)
        Me.pnlStileLinea.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlStileLinea.Location = New System.Drawing.Point(0, 57)
        Me.pnlStileLinea.Name = "pnlStileLinea"
        Me.pnlStileLinea.Size = New System.Drawing.Size(1400, 3)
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
        Me.lblStileTitolo.Size = New System.Drawing.Size(215, 35)
        Me.lblStileTitolo.TabIndex = 1
        Me.lblStileTitolo.Text = "Versioni formula"
        '
        'lblStileSottotitolo
        '
        Me.lblStileSottotitolo.AutoSize = True
        Me.lblStileSottotitolo.BackColor = System.Drawing.Color.Transparent
        Me.lblStileSottotitolo.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStileSottotitolo.ForeColor = System.Drawing.Color.FromArgb(160, 190, 220)
        Me.lblStileSottotitolo.Location = New System.Drawing.Point(22, 34)
        Me.lblStileSottotitolo.Name = "lblStileSottotitolo"
        Me.lblStileSottotitolo.Size = New System.Drawing.Size(0, 20)
        Me.lblStileSottotitolo.TabIndex = 2
        '
        'pnlCard1
        '
        Me.pnlCard1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlCard1.BackColor = System.Drawing.Color.White
        Me.pnlCard1.Controls.Add(Me.cboVersioneB)
        Me.pnlCard1.Controls.Add(Me.cboVersioneA)
        Me.pnlCard1.Controls.Add(Me.lblCon)
        Me.pnlCard1.Controls.Add(Me.lblConfronta)
        Me.pnlCard1.Controls.Add(Me.dgvVersioni)
        Me.pnlCard1.Location = New System.Drawing.Point(10, 70)
        Me.pnlCard1.Name = "pnlCard1"
        Me.pnlCard1.Size = New System.Drawing.Size(1380, 720)
        Me.pnlCard1.TabIndex = 90
        '
        'lblVersioni
        '
        Me.lblVersioni.AutoSize = True
        Me.lblVersioni.BackColor = System.Drawing.Color.White
        Me.lblVersioni.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersioni.ForeColor = System.Drawing.Color.FromArgb(25, 65, 105)
        Me.lblVersioni.Location = New System.Drawing.Point(24, 82)
        Me.lblVersioni.Name = "lblVersioni"
        Me.lblVersioni.Size = New System.Drawing.Size(116, 20)
        Me.lblVersioni.TabIndex = 2
        Me.lblVersioni.Text = "Versioni salvate"
        '
        'dgvVersioni
        '
        Me.dgvVersioni.AllowUserToAddRows = False
        Me.dgvVersioni.AllowUserToDeleteRows = False
        Me.dgvVersioni.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(247, 249, 252)
        Me.dgvVersioni.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvVersioni.BackgroundColor = System.Drawing.Color.White
        Me.dgvVersioni.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.dgvVersioni.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Single
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(220, 230, 240)
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.FromArgb(25, 65, 105)
        DataGridViewCellStyle2.Padding = New System.Windows.Forms.Padding(3)
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(220, 230, 240)
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.FromArgb(25, 65, 105)
        Me.dgvVersioni.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvVersioni.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvVersioni.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colVerID, Me.colVerNumero, Me.colVerData, Me.colVerUtente, Me.colVerCosto, Me.colVerNota})
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.FromArgb(46, 117, 182)
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvVersioni.DefaultCellStyle = DataGridViewCellStyle3
        Me.dgvVersioni.EnableHeadersVisualStyles = False
        Me.dgvVersioni.GridColor = System.Drawing.Color.FromArgb(218, 223, 230)
        Me.dgvVersioni.Location = New System.Drawing.Point(14, 42)
        Me.dgvVersioni.MultiSelect = False
        Me.dgvVersioni.Name = "dgvVersioni"
        Me.dgvVersioni.ReadOnly = True
        Me.dgvVersioni.RowHeadersVisible = False
        Me.dgvVersioni.RowHeadersWidth = 51
        Me.dgvVersioni.RowTemplate.Height = 30
        Me.dgvVersioni.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvVersioni.Size = New System.Drawing.Size(663, 300)
        Me.dgvVersioni.TabIndex = 9
        '
        'colVerID
        '
        Me.colVerID.HeaderText = "ID"
        Me.colVerID.MinimumWidth = 6
        Me.colVerID.Name = "colVerID"
        Me.colVerID.ReadOnly = True
        Me.colVerID.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colVerID.Visible = False
        Me.colVerID.Width = 125
        '
        'colVerNumero
        '
        Me.colVerNumero.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colVerNumero.HeaderText = "Versione"
        Me.colVerNumero.MinimumWidth = 6
        Me.colVerNumero.Name = "colVerNumero"
        Me.colVerNumero.ReadOnly = True
        Me.colVerNumero.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colVerNumero.Width = 72
        '
        'colVerData
        '
        Me.colVerData.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colVerData.HeaderText = "Data"
        Me.colVerData.MinimumWidth = 6
        Me.colVerData.Name = "colVerData"
        Me.colVerData.ReadOnly = True
        Me.colVerData.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colVerData.Width = 53
        '
        'colVerUtente
        '
        Me.colVerUtente.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colVerUtente.HeaderText = "Utente"
        Me.colVerUtente.MinimumWidth = 6
        Me.colVerUtente.Name = "colVerUtente"
        Me.colVerUtente.ReadOnly = True
        Me.colVerUtente.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colVerUtente.Width = 52
        '
        'colVerCosto
        '
        Me.colVerCosto.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle4.Format = FormatoImporto
        DataGridViewCellStyle4.Padding = New System.Windows.Forms.Padding(0, 0, 6, 0)
        Me.colVerCosto.DefaultCellStyle = DataGridViewCellStyle4
        Me.colVerCosto.HeaderText = "Costo"
        Me.colVerCosto.MinimumWidth = 6
        Me.colVerCosto.Name = "colVerCosto"
        Me.colVerCosto.ReadOnly = True
        Me.colVerCosto.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colVerCosto.Width = 75
        '
        'colVerNota
        '
        Me.colVerNota.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colVerNota.HeaderText = "Nota"
        Me.colVerNota.MinimumWidth = 6
        Me.colVerNota.Name = "colVerNota"
        Me.colVerNota.ReadOnly = True
        Me.colVerNota.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'lblValori
        '
        Me.lblValori.AutoSize = True
        Me.lblValori.BackColor = System.Drawing.Color.White
        Me.lblValori.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValori.ForeColor = System.Drawing.Color.FromArgb(25, 65, 105)
        Me.lblValori.Location = New System.Drawing.Point(24, 420)
        Me.lblValori.Name = "lblValori"
        Me.lblValori.Size = New System.Drawing.Size(133, 20)
        Me.lblValori.TabIndex = 10
        Me.lblValori.Text = "Confronto valori"
        '
        'dgvValori
        '
        Me.dgvValori.AllowUserToAddRows = False
        Me.dgvValori.AllowUserToDeleteRows = False
        Me.dgvValori.AllowUserToResizeRows = False
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.FromArgb(247, 249, 252)
        Me.dgvValori.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle5
        Me.dgvValori.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dgvValori.BackgroundColor = System.Drawing.Color.White
        Me.dgvValori.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.dgvValori.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Single
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.Color.FromArgb(220, 230, 240)
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.Color.FromArgb(25, 65, 105)
        DataGridViewCellStyle6.Padding = New System.Windows.Forms.Padding(3)
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.Color.FromArgb(220, 230, 240)
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.Color.FromArgb(25, 65, 105)
        Me.dgvValori.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.dgvValori.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvValori.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colValNome, Me.colValA, Me.colValB, Me.colValDiff})
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle7.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.Color.FromArgb(46, 117, 182)
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvValori.DefaultCellStyle = DataGridViewCellStyle7
        Me.dgvValori.EnableHeadersVisualStyles = False
        Me.dgvValori.GridColor = System.Drawing.Color.FromArgb(218, 223, 230)
        Me.dgvValori.Location = New System.Drawing.Point(24, 444)
        Me.dgvValori.MultiSelect = False
        Me.dgvValori.Name = "dgvValori"
        Me.dgvValori.ReadOnly = True
        Me.dgvValori.RowHeadersVisible = False
        Me.dgvValori.RowHeadersWidth = 51
        Me.dgvValori.RowTemplate.Height = 30
        Me.dgvValori.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvValori.Size = New System.Drawing.Size(663, 200)
        Me.dgvValori.TabIndex = 15
        '
        'colValNome
        '
        Me.colValNome.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colValNome.HeaderText = "Valore"
        Me.colValNome.MinimumWidth = 6
        Me.colValNome.Name = "colValNome"
        Me.colValNome.ReadOnly = True
        Me.colValNome.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colValA
        '
        Me.colValA.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle8.Padding = New System.Windows.Forms.Padding(0, 0, 6, 0)
        Me.colValA.DefaultCellStyle = DataGridViewCellStyle8
        Me.colValA.HeaderText = "A"
        Me.colValA.MinimumWidth = 6
        Me.colValA.Name = "colValA"
        Me.colValA.ReadOnly = True
        Me.colValA.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colValA.Width = 31
        '
        'colValB
        '
        Me.colValB.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle9.Padding = New System.Windows.Forms.Padding(0, 0, 6, 0)
        Me.colValB.DefaultCellStyle = DataGridViewCellStyle9
        Me.colValB.HeaderText = "B"
        Me.colValB.MinimumWidth = 6
        Me.colValB.Name = "colValB"
        Me.colValB.ReadOnly = True
        Me.colValB.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colValB.Width = 30
        '
        'colValDiff
        '
        Me.colValDiff.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle10.Padding = New System.Windows.Forms.Padding(0, 0, 6, 0)
        Me.colValDiff.DefaultCellStyle = DataGridViewCellStyle10
        Me.colValDiff.HeaderText = "Diff."
        Me.colValDiff.MinimumWidth = 6
        Me.colValDiff.Name = "colValDiff"
        Me.colValDiff.ReadOnly = True
        Me.colValDiff.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colValDiff.Width = 72
        '
        'lblInfoVersioni
        '
        Me.lblInfoVersioni.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblInfoVersioni.BackColor = System.Drawing.Color.White
        Me.lblInfoVersioni.ForeColor = System.Drawing.Color.FromArgb(100, 110, 125)
        Me.lblInfoVersioni.Location = New System.Drawing.Point(24, 656)
        Me.lblInfoVersioni.Name = "lblInfoVersioni"
        Me.lblInfoVersioni.Size = New System.Drawing.Size(560, 60)
        Me.lblInfoVersioni.TabIndex = 16
        Me.lblInfoVersioni.Text = "Selezionare una versione per confrontarla o ripristinarla."
        '
        'lblConfronta
        '
        Me.lblConfronta.AutoSize = True
        Me.lblConfronta.BackColor = System.Drawing.Color.White
        Me.lblConfronta.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConfronta.ForeColor = System.Drawing.Color.FromArgb(25, 65, 105)
        Me.lblConfronta.Location = New System.Drawing.Point(683, 11)
        Me.lblConfronta.Name = "lblConfronta"
        Me.lblConfronta.Size = New System.Drawing.Size(76, 20)
        Me.lblConfronta.TabIndex = 17
        Me.lblConfronta.Text = "Confronta"
        '
        'cboVersioneA
        '
        Me.cboVersioneA.BackColor = System.Drawing.Color.White
        Me.cboVersioneA.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboVersioneA.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboVersioneA.FormattingEnabled = True
        Me.cboVersioneA.Location = New System.Drawing.Point(784, 8)
        Me.cboVersioneA.Name = "cboVersioneA"
        Me.cboVersioneA.Size = New System.Drawing.Size(260, 28)
        Me.cboVersioneA.TabIndex = 18
        '
        'lblCon
        '
        Me.lblCon.AutoSize = True
        Me.lblCon.BackColor = System.Drawing.Color.White
        Me.lblCon.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCon.ForeColor = System.Drawing.Color.FromArgb(25, 65, 105)
        Me.lblCon.Location = New System.Drawing.Point(1056, 12)
        Me.lblCon.Name = "lblCon"
        Me.lblCon.Size = New System.Drawing.Size(40, 20)
        Me.lblCon.TabIndex = 19
        Me.lblCon.Text = "con"
        '
        'cboVersioneB
        '
        Me.cboVersioneB.BackColor = System.Drawing.Color.White
        Me.cboVersioneB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboVersioneB.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboVersioneB.FormattingEnabled = True
        Me.cboVersioneB.Location = New System.Drawing.Point(1106, 8)
        Me.cboVersioneB.Name = "cboVersioneB"
        Me.cboVersioneB.Size = New System.Drawing.Size(260, 28)
        Me.cboVersioneB.TabIndex = 20
        '
        'dgvConfronto
        '
        Me.dgvConfronto.AllowUserToAddRows = False
        Me.dgvConfronto.AllowUserToDeleteRows = False
        Me.dgvConfronto.AllowUserToResizeRows = False
        DataGridViewCellStyle11.BackColor = System.Drawing.Color.FromArgb(247, 249, 252)
        Me.dgvConfronto.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle11
        Me.dgvConfronto.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvConfronto.BackgroundColor = System.Drawing.Color.White
        Me.dgvConfronto.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.dgvConfronto.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Single
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.Color.FromArgb(220, 230, 240)
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.Color.FromArgb(25, 65, 105)
        DataGridViewCellStyle12.Padding = New System.Windows.Forms.Padding(3)
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.Color.FromArgb(220, 230, 240)
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.Color.FromArgb(25, 65, 105)
        Me.dgvConfronto.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle12
        Me.dgvConfronto.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvConfronto.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colConCodice, Me.colConDescr, Me.colConA, Me.colConB, Me.colConDiff})
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle13.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        DataGridViewCellStyle13.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle13.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.Color.FromArgb(46, 117, 182)
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvConfronto.DefaultCellStyle = DataGridViewCellStyle13
        Me.dgvConfronto.EnableHeadersVisualStyles = False
        Me.dgvConfronto.GridColor = System.Drawing.Color.FromArgb(218, 223, 230)
        Me.dgvConfronto.Location = New System.Drawing.Point(693, 112)
        Me.dgvConfronto.MultiSelect = False
        Me.dgvConfronto.Name = "dgvConfronto"
        Me.dgvConfronto.ReadOnly = True
        Me.dgvConfronto.RowHeadersVisible = False
        Me.dgvConfronto.RowHeadersWidth = 51
        Me.dgvConfronto.RowTemplate.Height = 30
        Me.dgvConfronto.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvConfronto.Size = New System.Drawing.Size(683, 630)
        Me.dgvConfronto.TabIndex = 26
        '
        'colConCodice
        '
        Me.colConCodice.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colConCodice.HeaderText = "Codice"
        Me.colConCodice.MinimumWidth = 6
        Me.colConCodice.Name = "colConCodice"
        Me.colConCodice.ReadOnly = True
        Me.colConCodice.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colConCodice.Width = 55
        '
        'colConDescr
        '
        Me.colConDescr.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colConDescr.HeaderText = "Descrizione"
        Me.colConDescr.MinimumWidth = 6
        Me.colConDescr.Name = "colConDescr"
        Me.colConDescr.ReadOnly = True
        Me.colConDescr.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colConA
        '
        Me.colConA.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle14.Format = FormatoImporto
        DataGridViewCellStyle14.Padding = New System.Windows.Forms.Padding(0, 0, 6, 0)
        Me.colConA.DefaultCellStyle = DataGridViewCellStyle14
        Me.colConA.HeaderText = "A"
        Me.colConA.MinimumWidth = 6
        Me.colConA.Name = "colConA"
        Me.colConA.ReadOnly = True
        Me.colConA.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colConA.Width = 48
        '
        'colConB
        '
        Me.colConB.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle15.Format = FormatoImporto
        DataGridViewCellStyle15.Padding = New System.Windows.Forms.Padding(0, 0, 6, 0)
        Me.colConB.DefaultCellStyle = DataGridViewCellStyle15
        Me.colConB.HeaderText = "B"
        Me.colConB.MinimumWidth = 6
        Me.colConB.Name = "colConB"
        Me.colConB.ReadOnly = True
        Me.colConB.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colConB.Width = 47
        '
        'colConDiff
        '
        Me.colConDiff.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle16.Padding = New System.Windows.Forms.Padding(0, 0, 6, 0)
        Me.colConDiff.DefaultCellStyle = DataGridViewCellStyle16
        Me.colConDiff.HeaderText = "Diff."
        Me.colConDiff.MinimumWidth = 6
        Me.colConDiff.Name = "colConDiff"
        Me.colConDiff.ReadOnly = True
        Me.colConDiff.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colConDiff.Width = 72
        '
        'lblLegenda
        '
        Me.lblLegenda.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLegenda.BackColor = System.Drawing.Color.White
        Me.lblLegenda.ForeColor = System.Drawing.Color.FromArgb(100, 110, 125)
        Me.lblLegenda.Location = New System.Drawing.Point(608, 750)
        Me.lblLegenda.Name = "lblLegenda"
        Me.lblLegenda.Size = New System.Drawing.Size(768, 30)
        Me.lblLegenda.TabIndex = 27
        Me.lblLegenda.Text = "Legenda"
        '
        'btnRipristina
        '
        Me.btnRipristina.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRipristina.Location = New System.Drawing.Point(900, 806)
        Me.btnRipristina.Name = "btnRipristina"
        Me.btnRipristina.Size = New System.Drawing.Size(320, 38)
        Me.btnRipristina.TabIndex = 28
        Me.btnRipristina.Text = "Ripristina versione"
        Me.btnRipristina.UseVisualStyleBackColor = False
        '
        'btnChiudi
        '
        Me.btnChiudi.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnChiudi.Location = New System.Drawing.Point(1230, 806)
        Me.btnChiudi.Name = "btnChiudi"
        Me.btnChiudi.Size = New System.Drawing.Size(160, 38)
        Me.btnChiudi.TabIndex = 29
        Me.btnChiudi.Text = "Chiudi"
        Me.btnChiudi.UseVisualStyleBackColor = False
        '
        'FrmVersioniFormula
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(243, 245, 248)
        Me.ClientSize = New System.Drawing.Size(1400, 860)
        Me.Controls.Add(Me.btnChiudi)
        Me.Controls.Add(Me.btnRipristina)
        Me.Controls.Add(Me.lblLegenda)
        Me.Controls.Add(Me.dgvConfronto)
        Me.Controls.Add(Me.lblInfoVersioni)
        Me.Controls.Add(Me.dgvValori)
        Me.Controls.Add(Me.lblValori)
        Me.Controls.Add(Me.lblVersioni)
        Me.Controls.Add(Me.pnlCard1)
        Me.Controls.Add(Me.pnlStileHeader)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmVersioniFormula"
        Me.Text = Applicazione.Nome
        Me.pnlStileHeader.ResumeLayout(False)
        Me.pnlStileHeader.PerformLayout()
        Me.pnlCard1.ResumeLayout(False)
        Me.pnlCard1.PerformLayout()
        CType(Me.dgvVersioni, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvValori, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvConfronto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents pnlStileHeader As Panel
    Friend WithEvents pnlStileLinea As Panel
    Friend WithEvents lblStileTitolo As Label
    Friend WithEvents lblStileSottotitolo As Label
    Friend WithEvents pnlCard1 As Panel
    Friend WithEvents lblVersioni As Label
    Friend WithEvents dgvVersioni As DataGridView
    Friend WithEvents colVerID As DataGridViewTextBoxColumn
    Friend WithEvents colVerNumero As DataGridViewTextBoxColumn
    Friend WithEvents colVerData As DataGridViewTextBoxColumn
    Friend WithEvents colVerUtente As DataGridViewTextBoxColumn
    Friend WithEvents colVerCosto As DataGridViewTextBoxColumn
    Friend WithEvents colVerNota As DataGridViewTextBoxColumn
    Friend WithEvents lblValori As Label
    Friend WithEvents dgvValori As DataGridView
    Friend WithEvents colValNome As DataGridViewTextBoxColumn
    Friend WithEvents colValA As DataGridViewTextBoxColumn
    Friend WithEvents colValB As DataGridViewTextBoxColumn
    Friend WithEvents colValDiff As DataGridViewTextBoxColumn
    Friend WithEvents lblInfoVersioni As Label
    Friend WithEvents lblConfronta As Label
    Friend WithEvents cboVersioneA As ComboBox
    Friend WithEvents lblCon As Label
    Friend WithEvents cboVersioneB As ComboBox
    Friend WithEvents dgvConfronto As DataGridView
    Friend WithEvents colConCodice As DataGridViewTextBoxColumn
    Friend WithEvents colConDescr As DataGridViewTextBoxColumn
    Friend WithEvents colConA As DataGridViewTextBoxColumn
    Friend WithEvents colConB As DataGridViewTextBoxColumn
    Friend WithEvents colConDiff As DataGridViewTextBoxColumn
    Friend WithEvents lblLegenda As Label
    Friend WithEvents btnRipristina As Button
    Friend WithEvents btnChiudi As Button
End Class
