<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmGestioneUtenti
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
    'Può essere modificata tramite Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle34 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle35 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle36 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle37 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle38 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle39 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Me.pnlSinistra = New System.Windows.Forms.Panel()
        Me.dgvUtenti = New System.Windows.Forms.DataGridView()
        Me.colUtID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colUtUsername = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colUtNome = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colUtRuolo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colUtAttivo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colUtAccesso = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.pnlDestra = New System.Windows.Forms.Panel()
        Me.grpPermessi = New System.Windows.Forms.GroupBox()
        Me.dgvPermessi = New System.Windows.Forms.DataGridView()
        Me.colPModulo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPChiave = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPLeggi = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colPModifica = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colPElimina = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.pnlPulsanti = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnElimina = New System.Windows.Forms.Button()
        Me.btnSalva = New System.Windows.Forms.Button()
        Me.btnNuovo = New System.Windows.Forms.Button()
        Me.btnPreset = New System.Windows.Forms.Button()
        Me.grpUtente = New System.Windows.Forms.GroupBox()
        Me.tblUtente = New System.Windows.Forms.TableLayoutPanel()
        Me.lblUsername = New System.Windows.Forms.Label()
        Me.txtUsername = New System.Windows.Forms.TextBox()
        Me.lblNome = New System.Windows.Forms.Label()
        Me.txtNome = New System.Windows.Forms.TextBox()
        Me.lblRuolo = New System.Windows.Forms.Label()
        Me.cboRuolo = New System.Windows.Forms.ComboBox()
        Me.chkAttivo = New System.Windows.Forms.CheckBox()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.lblConferma = New System.Windows.Forms.Label()
        Me.txtConferma = New System.Windows.Forms.TextBox()
        Me.lblInfoPassword = New System.Windows.Forms.Label()
        Me.pnlStileLinea = New System.Windows.Forms.Panel()
        Me.lblStileTitolo = New System.Windows.Forms.Label()
        Me.lblStileSottotitolo = New System.Windows.Forms.Label()
        Me.pnlStileHeader = New System.Windows.Forms.Panel()
        Me.pnlSinistra.SuspendLayout()
        CType(Me.dgvUtenti, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlDestra.SuspendLayout()
        Me.grpPermessi.SuspendLayout()
        CType(Me.dgvPermessi, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlPulsanti.SuspendLayout()
        Me.grpUtente.SuspendLayout()
        Me.tblUtente.SuspendLayout()
        Me.pnlStileHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlSinistra
        '
        Me.pnlSinistra.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.pnlSinistra.Controls.Add(Me.dgvUtenti)
        Me.pnlSinistra.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlSinistra.Location = New System.Drawing.Point(0, 60)
        Me.pnlSinistra.Name = "pnlSinistra"
        Me.pnlSinistra.Padding = New System.Windows.Forms.Padding(10)
        Me.pnlSinistra.Size = New System.Drawing.Size(440, 593)
        Me.pnlSinistra.TabIndex = 0
        '
        'dgvUtenti
        '
        Me.dgvUtenti.AllowUserToAddRows = False
        Me.dgvUtenti.AllowUserToDeleteRows = False
        Me.dgvUtenti.AllowUserToResizeRows = False
        DataGridViewCellStyle34.BackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.dgvUtenti.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle34
        Me.dgvUtenti.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvUtenti.BackgroundColor = System.Drawing.Color.White
        Me.dgvUtenti.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvUtenti.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.dgvUtenti.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle35.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle35.BackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(240, Byte), Integer))
        DataGridViewCellStyle35.Font = New System.Drawing.Font("Google Sans for Google Fonts", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle35.ForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer))
        DataGridViewCellStyle35.Padding = New System.Windows.Forms.Padding(3)
        DataGridViewCellStyle35.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(240, Byte), Integer))
        DataGridViewCellStyle35.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.dgvUtenti.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle35
        Me.dgvUtenti.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvUtenti.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colUtID, Me.colUtUsername, Me.colUtNome, Me.colUtRuolo, Me.colUtAttivo, Me.colUtAccesso})
        DataGridViewCellStyle36.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle36.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle36.Font = New System.Drawing.Font("Google Sans for Google Fonts", 9.0!)
        DataGridViewCellStyle36.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle36.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        DataGridViewCellStyle36.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(46, Byte), Integer), CType(CType(117, Byte), Integer), CType(CType(182, Byte), Integer))
        DataGridViewCellStyle36.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle36.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvUtenti.DefaultCellStyle = DataGridViewCellStyle36
        Me.dgvUtenti.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvUtenti.EnableHeadersVisualStyles = False
        Me.dgvUtenti.GridColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.dgvUtenti.Location = New System.Drawing.Point(10, 10)
        Me.dgvUtenti.MultiSelect = False
        Me.dgvUtenti.Name = "dgvUtenti"
        Me.dgvUtenti.ReadOnly = True
        Me.dgvUtenti.RowHeadersVisible = False
        Me.dgvUtenti.RowHeadersWidth = 51
        Me.dgvUtenti.RowTemplate.Height = 26
        Me.dgvUtenti.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvUtenti.Size = New System.Drawing.Size(420, 573)
        Me.dgvUtenti.TabIndex = 0
        '
        'colUtID
        '
        Me.colUtID.HeaderText = "ID"
        Me.colUtID.MinimumWidth = 6
        Me.colUtID.Name = "colUtID"
        Me.colUtID.ReadOnly = True
        Me.colUtID.Visible = False
        '
        'colUtUsername
        '
        Me.colUtUsername.HeaderText = "Username"
        Me.colUtUsername.MinimumWidth = 6
        Me.colUtUsername.Name = "colUtUsername"
        Me.colUtUsername.ReadOnly = True
        '
        'colUtNome
        '
        Me.colUtNome.HeaderText = "Nome"
        Me.colUtNome.MinimumWidth = 6
        Me.colUtNome.Name = "colUtNome"
        Me.colUtNome.ReadOnly = True
        '
        'colUtRuolo
        '
        Me.colUtRuolo.FillWeight = 60.0!
        Me.colUtRuolo.HeaderText = "Ruolo"
        Me.colUtRuolo.MinimumWidth = 6
        Me.colUtRuolo.Name = "colUtRuolo"
        Me.colUtRuolo.ReadOnly = True
        '
        'colUtAttivo
        '
        Me.colUtAttivo.FillWeight = 40.0!
        Me.colUtAttivo.HeaderText = "Attivo"
        Me.colUtAttivo.MinimumWidth = 6
        Me.colUtAttivo.Name = "colUtAttivo"
        Me.colUtAttivo.ReadOnly = True
        '
        'colUtAccesso
        '
        Me.colUtAccesso.HeaderText = "Ultimo accesso"
        Me.colUtAccesso.MinimumWidth = 6
        Me.colUtAccesso.Name = "colUtAccesso"
        Me.colUtAccesso.ReadOnly = True
        '
        'pnlDestra
        '
        Me.pnlDestra.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.pnlDestra.Controls.Add(Me.grpPermessi)
        Me.pnlDestra.Controls.Add(Me.pnlPulsanti)
        Me.pnlDestra.Controls.Add(Me.grpUtente)
        Me.pnlDestra.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlDestra.Location = New System.Drawing.Point(440, 60)
        Me.pnlDestra.Name = "pnlDestra"
        Me.pnlDestra.Padding = New System.Windows.Forms.Padding(0, 10, 10, 10)
        Me.pnlDestra.Size = New System.Drawing.Size(622, 593)
        Me.pnlDestra.TabIndex = 1
        '
        'grpPermessi
        '
        Me.grpPermessi.BackColor = System.Drawing.Color.White
        Me.grpPermessi.Controls.Add(Me.dgvPermessi)
        Me.grpPermessi.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpPermessi.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.grpPermessi.Location = New System.Drawing.Point(0, 245)
        Me.grpPermessi.Name = "grpPermessi"
        Me.grpPermessi.Padding = New System.Windows.Forms.Padding(10)
        Me.grpPermessi.Size = New System.Drawing.Size(612, 288)
        Me.grpPermessi.TabIndex = 1
        Me.grpPermessi.TabStop = False
        Me.grpPermessi.Text = "Permessi sui moduli"
        '
        'dgvPermessi
        '
        Me.dgvPermessi.AllowUserToAddRows = False
        Me.dgvPermessi.AllowUserToDeleteRows = False
        Me.dgvPermessi.AllowUserToResizeRows = False
        DataGridViewCellStyle37.BackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.dgvPermessi.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle37
        Me.dgvPermessi.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvPermessi.BackgroundColor = System.Drawing.Color.White
        Me.dgvPermessi.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvPermessi.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.dgvPermessi.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle38.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle38.BackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(240, Byte), Integer))
        DataGridViewCellStyle38.Font = New System.Drawing.Font("Google Sans for Google Fonts", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle38.ForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer))
        DataGridViewCellStyle38.Padding = New System.Windows.Forms.Padding(3)
        DataGridViewCellStyle38.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(240, Byte), Integer))
        DataGridViewCellStyle38.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.dgvPermessi.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle38
        Me.dgvPermessi.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPermessi.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colPModulo, Me.colPChiave, Me.colPLeggi, Me.colPModifica, Me.colPElimina})
        DataGridViewCellStyle39.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle39.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle39.Font = New System.Drawing.Font("Google Sans for Google Fonts", 9.0!)
        DataGridViewCellStyle39.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle39.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        DataGridViewCellStyle39.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(46, Byte), Integer), CType(CType(117, Byte), Integer), CType(CType(182, Byte), Integer))
        DataGridViewCellStyle39.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle39.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvPermessi.DefaultCellStyle = DataGridViewCellStyle39
        Me.dgvPermessi.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvPermessi.EnableHeadersVisualStyles = False
        Me.dgvPermessi.GridColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.dgvPermessi.Location = New System.Drawing.Point(10, 30)
        Me.dgvPermessi.Name = "dgvPermessi"
        Me.dgvPermessi.RowHeadersVisible = False
        Me.dgvPermessi.RowHeadersWidth = 51
        Me.dgvPermessi.RowTemplate.Height = 26
        Me.dgvPermessi.Size = New System.Drawing.Size(592, 248)
        Me.dgvPermessi.TabIndex = 0
        '
        'colPModulo
        '
        Me.colPModulo.FillWeight = 160.0!
        Me.colPModulo.HeaderText = "Modulo"
        Me.colPModulo.MinimumWidth = 6
        Me.colPModulo.Name = "colPModulo"
        Me.colPModulo.ReadOnly = True
        '
        'colPChiave
        '
        Me.colPChiave.HeaderText = "Chiave"
        Me.colPChiave.MinimumWidth = 6
        Me.colPChiave.Name = "colPChiave"
        Me.colPChiave.Visible = False
        '
        'colPLeggi
        '
        Me.colPLeggi.FillWeight = 50.0!
        Me.colPLeggi.HeaderText = "Leggi"
        Me.colPLeggi.MinimumWidth = 6
        Me.colPLeggi.Name = "colPLeggi"
        '
        'colPModifica
        '
        Me.colPModifica.FillWeight = 50.0!
        Me.colPModifica.HeaderText = "Modifica"
        Me.colPModifica.MinimumWidth = 6
        Me.colPModifica.Name = "colPModifica"
        '
        'colPElimina
        '
        Me.colPElimina.FillWeight = 50.0!
        Me.colPElimina.HeaderText = "Elimina"
        Me.colPElimina.MinimumWidth = 6
        Me.colPElimina.Name = "colPElimina"
        '
        'pnlPulsanti
        '
        Me.pnlPulsanti.BackColor = System.Drawing.Color.White
        Me.pnlPulsanti.Controls.Add(Me.btnElimina)
        Me.pnlPulsanti.Controls.Add(Me.btnSalva)
        Me.pnlPulsanti.Controls.Add(Me.btnNuovo)
        Me.pnlPulsanti.Controls.Add(Me.btnPreset)
        Me.pnlPulsanti.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlPulsanti.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.pnlPulsanti.Location = New System.Drawing.Point(0, 533)
        Me.pnlPulsanti.Name = "pnlPulsanti"
        Me.pnlPulsanti.Padding = New System.Windows.Forms.Padding(5)
        Me.pnlPulsanti.Size = New System.Drawing.Size(612, 50)
        Me.pnlPulsanti.TabIndex = 2
        '
        'btnElimina
        '
        Me.btnElimina.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnElimina.BackColor = System.Drawing.Color.White
        Me.btnElimina.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnElimina.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.btnElimina.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(246, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(211, Byte), Integer))
        Me.btnElimina.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.btnElimina.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnElimina.Font = New System.Drawing.Font("Google Sans for Google Fonts", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnElimina.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.btnElimina.Location = New System.Drawing.Point(489, 8)
        Me.btnElimina.Name = "btnElimina"
        Me.btnElimina.Size = New System.Drawing.Size(110, 32)
        Me.btnElimina.TabIndex = 0
        Me.btnElimina.Text = "Elimina"
        Me.btnElimina.UseVisualStyleBackColor = False
        '
        'btnSalva
        '
        Me.btnSalva.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSalva.BackColor = System.Drawing.Color.FromArgb(CType(CType(46, Byte), Integer), CType(CType(117, Byte), Integer), CType(CType(182, Byte), Integer))
        Me.btnSalva.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSalva.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(46, Byte), Integer), CType(CType(117, Byte), Integer), CType(CType(182, Byte), Integer))
        Me.btnSalva.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(80, Byte), Integer), CType(CType(135, Byte), Integer))
        Me.btnSalva.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(165, Byte), Integer))
        Me.btnSalva.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSalva.Font = New System.Drawing.Font("Google Sans for Google Fonts", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSalva.ForeColor = System.Drawing.Color.White
        Me.btnSalva.Location = New System.Drawing.Point(373, 8)
        Me.btnSalva.Name = "btnSalva"
        Me.btnSalva.Size = New System.Drawing.Size(110, 32)
        Me.btnSalva.TabIndex = 1
        Me.btnSalva.Text = "Salva"
        Me.btnSalva.UseVisualStyleBackColor = False
        '
        'btnNuovo
        '
        Me.btnNuovo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNuovo.BackColor = System.Drawing.Color.White
        Me.btnNuovo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnNuovo.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(166, Byte), Integer), CType(CType(179, Byte), Integer), CType(CType(194, Byte), Integer))
        Me.btnNuovo.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.btnNuovo.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.btnNuovo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnNuovo.Font = New System.Drawing.Font("Google Sans for Google Fonts", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNuovo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.btnNuovo.Location = New System.Drawing.Point(257, 8)
        Me.btnNuovo.Name = "btnNuovo"
        Me.btnNuovo.Size = New System.Drawing.Size(110, 32)
        Me.btnNuovo.TabIndex = 2
        Me.btnNuovo.Text = "Nuovo utente"
        Me.btnNuovo.UseVisualStyleBackColor = False
        '
        'btnPreset
        '
        Me.btnPreset.BackColor = System.Drawing.Color.White
        Me.btnPreset.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnPreset.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(166, Byte), Integer), CType(CType(179, Byte), Integer), CType(CType(194, Byte), Integer))
        Me.btnPreset.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.btnPreset.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.btnPreset.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPreset.Font = New System.Drawing.Font("Google Sans for Google Fonts", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPreset.ForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.btnPreset.Location = New System.Drawing.Point(61, 8)
        Me.btnPreset.Name = "btnPreset"
        Me.btnPreset.Size = New System.Drawing.Size(190, 32)
        Me.btnPreset.TabIndex = 3
        Me.btnPreset.Text = "Applica preset ruolo"
        Me.btnPreset.UseVisualStyleBackColor = False
        '
        'grpUtente
        '
        Me.grpUtente.BackColor = System.Drawing.Color.White
        Me.grpUtente.Controls.Add(Me.tblUtente)
        Me.grpUtente.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpUtente.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.grpUtente.Location = New System.Drawing.Point(0, 10)
        Me.grpUtente.Name = "grpUtente"
        Me.grpUtente.Padding = New System.Windows.Forms.Padding(10)
        Me.grpUtente.Size = New System.Drawing.Size(612, 235)
        Me.grpUtente.TabIndex = 0
        Me.grpUtente.TabStop = False
        Me.grpUtente.Text = "Dati utente"
        '
        'tblUtente
        '
        Me.tblUtente.BackColor = System.Drawing.Color.White
        Me.tblUtente.ColumnCount = 2
        Me.tblUtente.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.tblUtente.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblUtente.Controls.Add(Me.lblUsername, 0, 0)
        Me.tblUtente.Controls.Add(Me.txtUsername, 1, 0)
        Me.tblUtente.Controls.Add(Me.lblNome, 0, 1)
        Me.tblUtente.Controls.Add(Me.txtNome, 1, 1)
        Me.tblUtente.Controls.Add(Me.lblRuolo, 0, 2)
        Me.tblUtente.Controls.Add(Me.cboRuolo, 1, 2)
        Me.tblUtente.Controls.Add(Me.chkAttivo, 1, 3)
        Me.tblUtente.Controls.Add(Me.lblPassword, 0, 4)
        Me.tblUtente.Controls.Add(Me.txtPassword, 1, 4)
        Me.tblUtente.Controls.Add(Me.lblConferma, 0, 5)
        Me.tblUtente.Controls.Add(Me.txtConferma, 1, 5)
        Me.tblUtente.Controls.Add(Me.lblInfoPassword, 1, 6)
        Me.tblUtente.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblUtente.Location = New System.Drawing.Point(10, 30)
        Me.tblUtente.Name = "tblUtente"
        Me.tblUtente.RowCount = 7
        Me.tblUtente.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.tblUtente.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.tblUtente.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.tblUtente.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.tblUtente.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.tblUtente.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.tblUtente.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.tblUtente.Size = New System.Drawing.Size(592, 195)
        Me.tblUtente.TabIndex = 0
        '
        'lblUsername
        '
        Me.lblUsername.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblUsername.Location = New System.Drawing.Point(3, 0)
        Me.lblUsername.Name = "lblUsername"
        Me.lblUsername.Size = New System.Drawing.Size(144, 32)
        Me.lblUsername.TabIndex = 0
        Me.lblUsername.Text = "Username *"
        Me.lblUsername.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtUsername
        '
        Me.txtUsername.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtUsername.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtUsername.Location = New System.Drawing.Point(153, 3)
        Me.txtUsername.MaxLength = 50
        Me.txtUsername.Name = "txtUsername"
        Me.txtUsername.Size = New System.Drawing.Size(436, 27)
        Me.txtUsername.TabIndex = 0
        '
        'lblNome
        '
        Me.lblNome.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblNome.Location = New System.Drawing.Point(3, 32)
        Me.lblNome.Name = "lblNome"
        Me.lblNome.Size = New System.Drawing.Size(144, 32)
        Me.lblNome.TabIndex = 1
        Me.lblNome.Text = "Nome *"
        Me.lblNome.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtNome
        '
        Me.txtNome.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtNome.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtNome.Location = New System.Drawing.Point(153, 35)
        Me.txtNome.MaxLength = 100
        Me.txtNome.Name = "txtNome"
        Me.txtNome.Size = New System.Drawing.Size(436, 27)
        Me.txtNome.TabIndex = 1
        '
        'lblRuolo
        '
        Me.lblRuolo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblRuolo.Location = New System.Drawing.Point(3, 64)
        Me.lblRuolo.Name = "lblRuolo"
        Me.lblRuolo.Size = New System.Drawing.Size(144, 32)
        Me.lblRuolo.TabIndex = 2
        Me.lblRuolo.Text = "Ruolo *"
        Me.lblRuolo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboRuolo
        '
        Me.cboRuolo.BackColor = System.Drawing.Color.White
        Me.cboRuolo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboRuolo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRuolo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboRuolo.FormattingEnabled = True
        Me.cboRuolo.Location = New System.Drawing.Point(153, 67)
        Me.cboRuolo.Name = "cboRuolo"
        Me.cboRuolo.Size = New System.Drawing.Size(436, 28)
        Me.cboRuolo.TabIndex = 2
        '
        'chkAttivo
        '
        Me.chkAttivo.Checked = True
        Me.chkAttivo.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAttivo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkAttivo.Location = New System.Drawing.Point(153, 99)
        Me.chkAttivo.Name = "chkAttivo"
        Me.chkAttivo.Size = New System.Drawing.Size(436, 26)
        Me.chkAttivo.TabIndex = 3
        Me.chkAttivo.Text = "Utente attivo"
        Me.chkAttivo.UseVisualStyleBackColor = True
        '
        'lblPassword
        '
        Me.lblPassword.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPassword.Location = New System.Drawing.Point(3, 128)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(144, 32)
        Me.lblPassword.TabIndex = 4
        Me.lblPassword.Text = "Nuova password"
        Me.lblPassword.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPassword
        '
        Me.txtPassword.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPassword.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtPassword.Location = New System.Drawing.Point(153, 131)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.Size = New System.Drawing.Size(436, 27)
        Me.txtPassword.TabIndex = 4
        Me.txtPassword.UseSystemPasswordChar = True
        '
        'lblConferma
        '
        Me.lblConferma.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblConferma.Location = New System.Drawing.Point(3, 160)
        Me.lblConferma.Name = "lblConferma"
        Me.lblConferma.Size = New System.Drawing.Size(144, 32)
        Me.lblConferma.TabIndex = 5
        Me.lblConferma.Text = "Conferma password"
        Me.lblConferma.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtConferma
        '
        Me.txtConferma.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtConferma.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtConferma.Location = New System.Drawing.Point(153, 163)
        Me.txtConferma.Name = "txtConferma"
        Me.txtConferma.Size = New System.Drawing.Size(436, 27)
        Me.txtConferma.TabIndex = 5
        Me.txtConferma.UseSystemPasswordChar = True
        '
        'lblInfoPassword
        '
        Me.lblInfoPassword.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblInfoPassword.ForeColor = System.Drawing.Color.DimGray
        Me.lblInfoPassword.Location = New System.Drawing.Point(153, 192)
        Me.lblInfoPassword.Name = "lblInfoPassword"
        Me.lblInfoPassword.Size = New System.Drawing.Size(436, 32)
        Me.lblInfoPassword.TabIndex = 6
        Me.lblInfoPassword.Text = "Minimo 8 caratteri"
        Me.lblInfoPassword.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlStileLinea
        '
        Me.pnlStileLinea.BackColor = System.Drawing.Color.FromArgb(CType(CType(46, Byte), Integer), CType(CType(117, Byte), Integer), CType(CType(182, Byte), Integer))
        Me.pnlStileLinea.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlStileLinea.Location = New System.Drawing.Point(0, 57)
        Me.pnlStileLinea.Name = "pnlStileLinea"
        Me.pnlStileLinea.Size = New System.Drawing.Size(1062, 3)
        Me.pnlStileLinea.TabIndex = 0
        '
        'lblStileTitolo
        '
        Me.lblStileTitolo.AutoSize = True
        Me.lblStileTitolo.BackColor = System.Drawing.Color.Transparent
        Me.lblStileTitolo.Font = New System.Drawing.Font("Google Sans for Google Fonts", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStileTitolo.ForeColor = System.Drawing.Color.White
        Me.lblStileTitolo.Location = New System.Drawing.Point(18, 2)
        Me.lblStileTitolo.Name = "lblStileTitolo"
        Me.lblStileTitolo.Size = New System.Drawing.Size(231, 35)
        Me.lblStileTitolo.TabIndex = 1
        Me.lblStileTitolo.Text = "Gestione utenti"
        '
        'lblStileSottotitolo
        '
        Me.lblStileSottotitolo.AutoSize = True
        Me.lblStileSottotitolo.BackColor = System.Drawing.Color.Transparent
        Me.lblStileSottotitolo.Font = New System.Drawing.Font("Google Sans for Google Fonts", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStileSottotitolo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(160, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.lblStileSottotitolo.Location = New System.Drawing.Point(22, 34)
        Me.lblStileSottotitolo.Name = "lblStileSottotitolo"
        Me.lblStileSottotitolo.Size = New System.Drawing.Size(382, 20)
        Me.lblStileSottotitolo.TabIndex = 2
        Me.lblStileSottotitolo.Text = "Utenti del sistema e permessi"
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
        Me.pnlStileHeader.Size = New System.Drawing.Size(1062, 60)
        Me.pnlStileHeader.TabIndex = 99
        '
        'FrmGestioneUtenti
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1062, 653)
        Me.Controls.Add(Me.pnlDestra)
        Me.Controls.Add(Me.pnlSinistra)
        Me.Controls.Add(Me.pnlStileHeader)
        Me.MinimumSize = New System.Drawing.Size(1000, 700)
        Me.Name = "FrmGestioneUtenti"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Gestione Utenti"
        Me.pnlSinistra.ResumeLayout(False)
        CType(Me.dgvUtenti, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlDestra.ResumeLayout(False)
        Me.grpPermessi.ResumeLayout(False)
        CType(Me.dgvPermessi, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlPulsanti.ResumeLayout(False)
        Me.grpUtente.ResumeLayout(False)
        Me.tblUtente.ResumeLayout(False)
        Me.tblUtente.PerformLayout()
        Me.pnlStileHeader.ResumeLayout(False)
        Me.pnlStileHeader.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlSinistra As Panel
    Friend WithEvents dgvUtenti As DataGridView
    Friend WithEvents colUtID As DataGridViewTextBoxColumn
    Friend WithEvents colUtUsername As DataGridViewTextBoxColumn
    Friend WithEvents colUtNome As DataGridViewTextBoxColumn
    Friend WithEvents colUtRuolo As DataGridViewTextBoxColumn
    Friend WithEvents colUtAttivo As DataGridViewTextBoxColumn
    Friend WithEvents colUtAccesso As DataGridViewTextBoxColumn
    Friend WithEvents pnlDestra As Panel
    Friend WithEvents grpPermessi As GroupBox
    Friend WithEvents dgvPermessi As DataGridView
    Friend WithEvents colPModulo As DataGridViewTextBoxColumn
    Friend WithEvents colPChiave As DataGridViewTextBoxColumn
    Friend WithEvents colPLeggi As DataGridViewCheckBoxColumn
    Friend WithEvents colPModifica As DataGridViewCheckBoxColumn
    Friend WithEvents colPElimina As DataGridViewCheckBoxColumn
    Friend WithEvents pnlPulsanti As FlowLayoutPanel
    Friend WithEvents btnElimina As Button
    Friend WithEvents btnSalva As Button
    Friend WithEvents btnNuovo As Button
    Friend WithEvents btnPreset As Button
    Friend WithEvents grpUtente As GroupBox
    Friend WithEvents tblUtente As TableLayoutPanel
    Friend WithEvents lblUsername As Label
    Friend WithEvents txtUsername As TextBox
    Friend WithEvents lblNome As Label
    Friend WithEvents txtNome As TextBox
    Friend WithEvents lblRuolo As Label
    Friend WithEvents cboRuolo As ComboBox
    Friend WithEvents chkAttivo As CheckBox
    Friend WithEvents lblPassword As Label
    Friend WithEvents txtPassword As TextBox
    Friend WithEvents lblConferma As Label
    Friend WithEvents txtConferma As TextBox
    Friend WithEvents lblInfoPassword As Label
    Friend WithEvents pnlStileLinea As Panel
    Friend WithEvents lblStileTitolo As Label
    Friend WithEvents lblStileSottotitolo As Label
    Friend WithEvents pnlStileHeader As Panel
End Class
