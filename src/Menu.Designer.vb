<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Menu
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Microsoft Windows Form Designer required
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.pnlSidebar = New System.Windows.Forms.Panel()
        Me.flpNav = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblSezioneOperazioni = New System.Windows.Forms.Label()
        Me.btnRawMaterial = New System.Windows.Forms.Button()
        Me.btnFornitori = New System.Windows.Forms.Button()
        Me.btnFormula = New System.Windows.Forms.Button()
        Me.btnFormulaArchive = New System.Windows.Forms.Button()
        Me.btnMagazzino = New System.Windows.Forms.Button()
        Me.lblSezioneAmministrazione = New System.Windows.Forms.Label()
        Me.btnBackup = New System.Windows.Forms.Button()
        Me.btnRestore = New System.Windows.Forms.Button()
        Me.btnGestioneUtenti = New System.Windows.Forms.Button()
        Me.btnLicenza = New System.Windows.Forms.Button()
        Me.btnImpostazioniLingua = New System.Windows.Forms.Button()
        Me.pnlUtente = New System.Windows.Forms.Panel()
        Me.btnLogout = New System.Windows.Forms.Button()
        Me.lblRuolo = New System.Windows.Forms.Label()
        Me.lblUtente = New System.Windows.Forms.Label()
        Me.pnlBrand = New System.Windows.Forms.Panel()
        Me.lblBrandSub = New System.Windows.Forms.Label()
        Me.lblBrand = New System.Windows.Forms.Label()
        Me.pnlContent = New System.Windows.Forms.Panel()
        Me.tlpInfo = New System.Windows.Forms.TableLayoutPanel()
        Me.flpKpi = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblSottotitolo = New System.Windows.Forms.Label()
        Me.lblTitolo = New System.Windows.Forms.Label()
        Me.pnlSidebar.SuspendLayout()
        Me.flpNav.SuspendLayout()
        Me.pnlUtente.SuspendLayout()
        Me.pnlBrand.SuspendLayout()
        Me.pnlContent.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlSidebar
        '
        Me.pnlSidebar.BackColor = System.Drawing.Color.FromArgb(18, 48, 79)
        Me.pnlSidebar.Controls.Add(Me.flpNav)
        Me.pnlSidebar.Controls.Add(Me.pnlUtente)
        Me.pnlSidebar.Controls.Add(Me.pnlBrand)
        Me.pnlSidebar.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlSidebar.Location = New System.Drawing.Point(0, 0)
        Me.pnlSidebar.Name = "pnlSidebar"
        Me.pnlSidebar.Size = New System.Drawing.Size(260, 798)
        Me.pnlSidebar.TabIndex = 1
        '
        'flpNav
        '
        Me.flpNav.BackColor = System.Drawing.Color.FromArgb(18, 48, 79)
        Me.flpNav.Controls.Add(Me.lblSezioneOperazioni)
        Me.flpNav.Controls.Add(Me.btnRawMaterial)
        Me.flpNav.Controls.Add(Me.btnFornitori)
        Me.flpNav.Controls.Add(Me.btnFormula)
        Me.flpNav.Controls.Add(Me.btnFormulaArchive)
        Me.flpNav.Controls.Add(Me.btnMagazzino)
        Me.flpNav.Controls.Add(Me.lblSezioneAmministrazione)
        Me.flpNav.Controls.Add(Me.btnBackup)
        Me.flpNav.Controls.Add(Me.btnRestore)
        Me.flpNav.Controls.Add(Me.btnGestioneUtenti)
        Me.flpNav.Controls.Add(Me.btnLicenza)
        Me.flpNav.Controls.Add(Me.btnImpostazioniLingua)
        Me.flpNav.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flpNav.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpNav.Location = New System.Drawing.Point(0, 96)
        Me.flpNav.Name = "flpNav"
        Me.flpNav.Padding = New System.Windows.Forms.Padding(0, 8, 0, 0)
        Me.flpNav.Size = New System.Drawing.Size(260, 572)
        Me.flpNav.TabIndex = 0
        Me.flpNav.WrapContents = False
        '
        'lblSezioneOperazioni
        '
        Me.lblSezioneOperazioni.Font = New System.Drawing.Font(CCDefaultValori.FontPredefinitoMenu, 8.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSezioneOperazioni.ForeColor = System.Drawing.Color.FromArgb(140, 170, 200)
        Me.lblSezioneOperazioni.Location = New System.Drawing.Point(0, 8)
        Me.lblSezioneOperazioni.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSezioneOperazioni.Name = "lblSezioneOperazioni"
        Me.lblSezioneOperazioni.Padding = New System.Windows.Forms.Padding(20, 0, 0, 6)
        Me.lblSezioneOperazioni.Size = New System.Drawing.Size(260, 34)
        Me.lblSezioneOperazioni.TabIndex = 0
        Me.lblSezioneOperazioni.Text = "lblSezioneOperazioni"
        Me.lblSezioneOperazioni.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'btnRawMaterial
        '
        Me.btnRawMaterial.BackColor = System.Drawing.Color.FromArgb(18, 48, 79)
        Me.btnRawMaterial.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRawMaterial.FlatAppearance.BorderSize = 0
        Me.btnRawMaterial.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(40, 94, 150)
        Me.btnRawMaterial.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(30, 74, 120)
        Me.btnRawMaterial.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRawMaterial.Font = New System.Drawing.Font(CCDefaultValori.FontPredefinitoMenu, 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRawMaterial.ForeColor = System.Drawing.Color.White
        Me.btnRawMaterial.Location = New System.Drawing.Point(0, 42)
        Me.btnRawMaterial.Margin = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.btnRawMaterial.Name = "btnRawMaterial"
        Me.btnRawMaterial.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.btnRawMaterial.Size = New System.Drawing.Size(260, 46)
        Me.btnRawMaterial.TabIndex = 1
        Me.btnRawMaterial.Text = "btnRawMaterial"
        Me.btnRawMaterial.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnRawMaterial.UseVisualStyleBackColor = False
        '
        'btnFornitori
        '
        Me.btnFornitori.BackColor = System.Drawing.Color.FromArgb(18, 48, 79)
        Me.btnFornitori.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnFornitori.FlatAppearance.BorderSize = 0
        Me.btnFornitori.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(40, 94, 150)
        Me.btnFornitori.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(30, 74, 120)
        Me.btnFornitori.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFornitori.Font = New System.Drawing.Font(CCDefaultValori.FontPredefinitoMenu, 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFornitori.ForeColor = System.Drawing.Color.White
        Me.btnFornitori.Location = New System.Drawing.Point(0, 90)
        Me.btnFornitori.Margin = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.btnFornitori.Name = "btnFornitori"
        Me.btnFornitori.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.btnFornitori.Size = New System.Drawing.Size(260, 46)
        Me.btnFornitori.TabIndex = 8
        Me.btnFornitori.Text = "btnFornitori"
        Me.btnFornitori.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnFornitori.UseVisualStyleBackColor = False
        '
        'btnFormula
        '
        Me.btnFormula.BackColor = System.Drawing.Color.FromArgb(18, 48, 79)
        Me.btnFormula.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnFormula.FlatAppearance.BorderSize = 0
        Me.btnFormula.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(40, 94, 150)
        Me.btnFormula.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(30, 74, 120)
        Me.btnFormula.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFormula.Font = New System.Drawing.Font(CCDefaultValori.FontPredefinitoMenu, 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFormula.ForeColor = System.Drawing.Color.White
        Me.btnFormula.Location = New System.Drawing.Point(0, 138)
        Me.btnFormula.Margin = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.btnFormula.Name = "btnFormula"
        Me.btnFormula.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.btnFormula.Size = New System.Drawing.Size(260, 46)
        Me.btnFormula.TabIndex = 2
        Me.btnFormula.Text = "btnFormula"
        Me.btnFormula.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnFormula.UseVisualStyleBackColor = False
        '
        'btnFormulaArchive
        '
        Me.btnFormulaArchive.BackColor = System.Drawing.Color.FromArgb(18, 48, 79)
        Me.btnFormulaArchive.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnFormulaArchive.FlatAppearance.BorderSize = 0
        Me.btnFormulaArchive.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(40, 94, 150)
        Me.btnFormulaArchive.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(30, 74, 120)
        Me.btnFormulaArchive.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFormulaArchive.Font = New System.Drawing.Font(CCDefaultValori.FontPredefinitoMenu, 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFormulaArchive.ForeColor = System.Drawing.Color.White
        Me.btnFormulaArchive.Location = New System.Drawing.Point(0, 186)
        Me.btnFormulaArchive.Margin = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.btnFormulaArchive.Name = "btnFormulaArchive"
        Me.btnFormulaArchive.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.btnFormulaArchive.Size = New System.Drawing.Size(260, 46)
        Me.btnFormulaArchive.TabIndex = 3
        Me.btnFormulaArchive.Text = "btnFormulaArchive"
        Me.btnFormulaArchive.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnFormulaArchive.UseVisualStyleBackColor = False
        '
        'btnMagazzino
        '
        Me.btnMagazzino.BackColor = System.Drawing.Color.FromArgb(18, 48, 79)
        Me.btnMagazzino.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnMagazzino.FlatAppearance.BorderSize = 0
        Me.btnMagazzino.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(40, 94, 150)
        Me.btnMagazzino.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(30, 74, 120)
        Me.btnMagazzino.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMagazzino.Font = New System.Drawing.Font(CCDefaultValori.FontPredefinitoMenu, 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMagazzino.ForeColor = System.Drawing.Color.White
        Me.btnMagazzino.Location = New System.Drawing.Point(0, 234)
        Me.btnMagazzino.Margin = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.btnMagazzino.Name = "btnMagazzino"
        Me.btnMagazzino.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.btnMagazzino.Size = New System.Drawing.Size(260, 46)
        Me.btnMagazzino.TabIndex = 4
        Me.btnMagazzino.Text = "btnMagazzino"
        Me.btnMagazzino.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnMagazzino.UseVisualStyleBackColor = False
        '
        'lblSezioneAmministrazione
        '
        Me.lblSezioneAmministrazione.Font = New System.Drawing.Font(CCDefaultValori.FontPredefinitoMenu, 8.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSezioneAmministrazione.ForeColor = System.Drawing.Color.FromArgb(140, 170, 200)
        Me.lblSezioneAmministrazione.Location = New System.Drawing.Point(0, 234)
        Me.lblSezioneAmministrazione.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSezioneAmministrazione.Name = "lblSezioneAmministrazione"
        Me.lblSezioneAmministrazione.Padding = New System.Windows.Forms.Padding(20, 0, 0, 6)
        Me.lblSezioneAmministrazione.Size = New System.Drawing.Size(260, 34)
        Me.lblSezioneAmministrazione.TabIndex = 4
        Me.lblSezioneAmministrazione.Text = "lblSezioneAmministrazione"
        Me.lblSezioneAmministrazione.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'btnBackup
        '
        Me.btnBackup.BackColor = System.Drawing.Color.FromArgb(18, 48, 79)
        Me.btnBackup.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnBackup.FlatAppearance.BorderSize = 0
        Me.btnBackup.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(40, 94, 150)
        Me.btnBackup.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(30, 74, 120)
        Me.btnBackup.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBackup.Font = New System.Drawing.Font(CCDefaultValori.FontPredefinitoMenu, 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBackup.ForeColor = System.Drawing.Color.White
        Me.btnBackup.Location = New System.Drawing.Point(0, 268)
        Me.btnBackup.Margin = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.btnBackup.Name = "btnBackup"
        Me.btnBackup.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.btnBackup.Size = New System.Drawing.Size(260, 46)
        Me.btnBackup.TabIndex = 5
        Me.btnBackup.Text = "btnBackup"
        Me.btnBackup.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBackup.UseVisualStyleBackColor = False
        '
        'btnRestore
        '
        Me.btnRestore.BackColor = System.Drawing.Color.FromArgb(18, 48, 79)
        Me.btnRestore.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRestore.FlatAppearance.BorderSize = 0
        Me.btnRestore.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(40, 94, 150)
        Me.btnRestore.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(30, 74, 120)
        Me.btnRestore.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRestore.Font = New System.Drawing.Font(CCDefaultValori.FontPredefinitoMenu, 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRestore.ForeColor = System.Drawing.Color.White
        Me.btnRestore.Location = New System.Drawing.Point(0, 316)
        Me.btnRestore.Margin = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.btnRestore.Name = "btnRestore"
        Me.btnRestore.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.btnRestore.Size = New System.Drawing.Size(260, 46)
        Me.btnRestore.TabIndex = 6
        Me.btnRestore.Text = "btnRestore"
        Me.btnRestore.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnRestore.UseVisualStyleBackColor = False
        '
        'btnGestioneUtenti
        '
        Me.btnGestioneUtenti.BackColor = System.Drawing.Color.FromArgb(18, 48, 79)
        Me.btnGestioneUtenti.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnGestioneUtenti.FlatAppearance.BorderSize = 0
        Me.btnGestioneUtenti.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(40, 94, 150)
        Me.btnGestioneUtenti.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(30, 74, 120)
        Me.btnGestioneUtenti.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnGestioneUtenti.Font = New System.Drawing.Font(CCDefaultValori.FontPredefinitoMenu, 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGestioneUtenti.ForeColor = System.Drawing.Color.White
        Me.btnGestioneUtenti.Location = New System.Drawing.Point(0, 364)
        Me.btnGestioneUtenti.Margin = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.btnGestioneUtenti.Name = "btnGestioneUtenti"
        Me.btnGestioneUtenti.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.btnGestioneUtenti.Size = New System.Drawing.Size(260, 46)
        Me.btnGestioneUtenti.TabIndex = 7
        Me.btnGestioneUtenti.Text = "btnGestioneUtenti"
        Me.btnGestioneUtenti.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnGestioneUtenti.UseVisualStyleBackColor = False
        '
        'btnLicenza
        '
        Me.btnLicenza.BackColor = System.Drawing.Color.FromArgb(18, 48, 79)
        Me.btnLicenza.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnLicenza.FlatAppearance.BorderSize = 0
        Me.btnLicenza.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(40, 94, 150)
        Me.btnLicenza.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(30, 74, 120)
        Me.btnLicenza.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnLicenza.Font = New System.Drawing.Font(CCDefaultValori.FontPredefinitoMenu, 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLicenza.ForeColor = System.Drawing.Color.White
        Me.btnLicenza.Location = New System.Drawing.Point(0, 412)
        Me.btnLicenza.Margin = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.btnLicenza.Name = "btnLicenza"
        Me.btnLicenza.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.btnLicenza.Size = New System.Drawing.Size(260, 46)
        Me.btnLicenza.TabIndex = 20
        Me.btnLicenza.Text = "btnLicenza"
        Me.btnLicenza.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnLicenza.UseVisualStyleBackColor = False
        '
        'btnImpostazioniLingua
        '
        Me.btnImpostazioniLingua.BackColor = System.Drawing.Color.FromArgb(18, 48, 79)
        Me.btnImpostazioniLingua.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnImpostazioniLingua.FlatAppearance.BorderSize = 0
        Me.btnImpostazioniLingua.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(40, 94, 150)
        Me.btnImpostazioniLingua.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(30, 74, 120)
        Me.btnImpostazioniLingua.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnImpostazioniLingua.Font = New System.Drawing.Font(CCDefaultValori.FontPredefinitoMenu, 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnImpostazioniLingua.ForeColor = System.Drawing.Color.White
        Me.btnImpostazioniLingua.Location = New System.Drawing.Point(0, 460)
        Me.btnImpostazioniLingua.Margin = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.btnImpostazioniLingua.Name = "btnImpostazioniLingua"
        Me.btnImpostazioniLingua.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.btnImpostazioniLingua.Size = New System.Drawing.Size(260, 46)
        Me.btnImpostazioniLingua.TabIndex = 21
        Me.btnImpostazioniLingua.Text = "btnImpostazioniLingua"
        Me.btnImpostazioniLingua.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnImpostazioniLingua.UseVisualStyleBackColor = False
        '
        'pnlUtente
        '
        Me.pnlUtente.BackColor = System.Drawing.Color.FromArgb(12, 36, 60)
        Me.pnlUtente.Controls.Add(Me.btnLogout)
        Me.pnlUtente.Controls.Add(Me.lblRuolo)
        Me.pnlUtente.Controls.Add(Me.lblUtente)
        Me.pnlUtente.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlUtente.Location = New System.Drawing.Point(0, 668)
        Me.pnlUtente.Name = "pnlUtente"
        Me.pnlUtente.Size = New System.Drawing.Size(260, 130)
        Me.pnlUtente.TabIndex = 1
        '
        'btnLogout
        '
        Me.btnLogout.BackColor = System.Drawing.Color.FromArgb(12, 36, 60)
        Me.btnLogout.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnLogout.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(90, 120, 155)
        Me.btnLogout.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(40, 94, 150)
        Me.btnLogout.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(30, 74, 120)
        Me.btnLogout.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnLogout.Font = New System.Drawing.Font(CCDefaultValori.FontPredefinitoMenu, 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLogout.ForeColor = System.Drawing.Color.White
        Me.btnLogout.Location = New System.Drawing.Point(20, 76)
        Me.btnLogout.Name = "btnLogout"
        Me.btnLogout.Size = New System.Drawing.Size(222, 38)
        Me.btnLogout.TabIndex = 2
        Me.btnLogout.Text = "btnLogout"
        Me.btnLogout.UseVisualStyleBackColor = False
        '
        'lblRuolo
        '
        Me.lblRuolo.Font = New System.Drawing.Font(CCDefaultValori.FontPredefinitoMenu, 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRuolo.ForeColor = System.Drawing.Color.FromArgb(140, 170, 200)
        Me.lblRuolo.Location = New System.Drawing.Point(20, 41)
        Me.lblRuolo.Name = "lblRuolo"
        Me.lblRuolo.Size = New System.Drawing.Size(222, 20)
        Me.lblRuolo.TabIndex = 1
        Me.lblRuolo.Text = "lblRuolo"
        Me.lblRuolo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblUtente
        '
        Me.lblUtente.AutoEllipsis = True
        Me.lblUtente.Font = New System.Drawing.Font(CCDefaultValori.FontPredefinitoMenu, 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUtente.ForeColor = System.Drawing.Color.White
        Me.lblUtente.Location = New System.Drawing.Point(20, 14)
        Me.lblUtente.Name = "lblUtente"
        Me.lblUtente.Size = New System.Drawing.Size(222, 26)
        Me.lblUtente.TabIndex = 0
        Me.lblUtente.Text = "lblUtente"
        Me.lblUtente.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlBrand
        '
        Me.pnlBrand.BackColor = System.Drawing.Color.FromArgb(12, 36, 60)
        Me.pnlBrand.Controls.Add(Me.lblBrandSub)
        Me.pnlBrand.Controls.Add(Me.lblBrand)
        Me.pnlBrand.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlBrand.Location = New System.Drawing.Point(0, 0)
        Me.pnlBrand.Name = "pnlBrand"
        Me.pnlBrand.Size = New System.Drawing.Size(260, 96)
        Me.pnlBrand.TabIndex = 2
        '
        'lblBrandSub
        '
        Me.lblBrandSub.AutoSize = True
        Me.lblBrandSub.Font = New System.Drawing.Font(CCDefaultValori.FontPredefinitoMenu, 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBrandSub.ForeColor = System.Drawing.Color.FromArgb(140, 170, 200)
        Me.lblBrandSub.Location = New System.Drawing.Point(20, 62)
        Me.lblBrandSub.Name = "lblBrandSub"
        Me.lblBrandSub.Size = New System.Drawing.Size(158, 20)
        Me.lblBrandSub.TabIndex = 1
        Me.lblBrandSub.Text = "lblBrandSub"
        '
        'lblBrand
        '
        Me.lblBrand.AutoSize = True
        Me.lblBrand.Font = New System.Drawing.Font(CCDefaultValori.FontPredefinitoMenu, 22.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBrand.ForeColor = System.Drawing.Color.White
        Me.lblBrand.Location = New System.Drawing.Point(16, 14)
        Me.lblBrand.Name = "lblBrand"
        Me.lblBrand.Size = New System.Drawing.Size(199, 50)
        Me.lblBrand.TabIndex = 0
        Me.lblBrand.Text = "Menu"
        '
        'pnlContent
        '
        Me.pnlContent.BackColor = System.Drawing.Color.FromArgb(243, 245, 248)
        Me.pnlContent.Controls.Add(Me.tlpInfo)
        Me.pnlContent.Controls.Add(Me.flpKpi)
        Me.pnlContent.Controls.Add(Me.lblSottotitolo)
        Me.pnlContent.Controls.Add(Me.lblTitolo)
        Me.pnlContent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlContent.Location = New System.Drawing.Point(260, 0)
        Me.pnlContent.Name = "pnlContent"
        Me.pnlContent.Padding = New System.Windows.Forms.Padding(32, 26, 32, 24)
        Me.pnlContent.Size = New System.Drawing.Size(1262, 798)
        Me.pnlContent.TabIndex = 0
        '
        'tlpInfo
        '
        Me.tlpInfo.ColumnCount = 2
        Me.tlpInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpInfo.Location = New System.Drawing.Point(32, 236)
        Me.tlpInfo.Name = "tlpInfo"
        Me.tlpInfo.Padding = New System.Windows.Forms.Padding(0, 18, 0, 0)
        Me.tlpInfo.RowCount = 2
        Me.tlpInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 236.0!))
        Me.tlpInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpInfo.Size = New System.Drawing.Size(1198, 538)
        Me.tlpInfo.TabIndex = 3
        '
        'flpKpi
        '
        Me.flpKpi.Dock = System.Windows.Forms.DockStyle.Top
        Me.flpKpi.Location = New System.Drawing.Point(32, 108)
        Me.flpKpi.Name = "flpKpi"
        Me.flpKpi.Padding = New System.Windows.Forms.Padding(0, 10, 0, 0)
        Me.flpKpi.Size = New System.Drawing.Size(1198, 128)
        Me.flpKpi.TabIndex = 2
        Me.flpKpi.WrapContents = False
        '
        'lblSottotitolo
        '
        Me.lblSottotitolo.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblSottotitolo.Font = New System.Drawing.Font(CCDefaultValori.FontPredefinitoMenu, 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSottotitolo.ForeColor = System.Drawing.Color.FromArgb(100, 110, 125)
        Me.lblSottotitolo.Location = New System.Drawing.Point(32, 76)
        Me.lblSottotitolo.Name = "lblSottotitolo"
        Me.lblSottotitolo.Size = New System.Drawing.Size(1198, 32)
        Me.lblSottotitolo.TabIndex = 1
        Me.lblSottotitolo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTitolo
        '
        Me.lblTitolo.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitolo.Font = New System.Drawing.Font(CCDefaultValori.FontPredefinitoMenu, 22.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitolo.ForeColor = System.Drawing.Color.FromArgb(25, 65, 105)
        Me.lblTitolo.Location = New System.Drawing.Point(32, 26)
        Me.lblTitolo.Name = "lblTitolo"
        Me.lblTitolo.Size = New System.Drawing.Size(1198, 50)
        Me.lblTitolo.TabIndex = 0
        Me.lblTitolo.Text = "lblTitolo"
        Me.lblTitolo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Menu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(243, 245, 248)
        Me.ClientSize = New System.Drawing.Size(1522, 798)
        Me.Controls.Add(Me.pnlContent)
        Me.Controls.Add(Me.pnlSidebar)
        Me.MinimumSize = New System.Drawing.Size(1000, 680)
        Me.Name = "Menu"
        Me.Text = "Menu"
        Me.pnlSidebar.ResumeLayout(False)
        Me.flpNav.ResumeLayout(False)
        Me.pnlUtente.ResumeLayout(False)
        Me.pnlBrand.ResumeLayout(False)
        Me.pnlBrand.PerformLayout()
        Me.pnlContent.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlSidebar As Panel
    Friend WithEvents flpNav As FlowLayoutPanel
    Friend WithEvents lblSezioneOperazioni As Label
    Friend WithEvents btnRawMaterial As Button
    Friend WithEvents btnFormula As Button
    Friend WithEvents btnFormulaArchive As Button
    Friend WithEvents btnMagazzino As Button
    Friend WithEvents btnFornitori As Button
    Friend WithEvents lblSezioneAmministrazione As Label
    Friend WithEvents btnBackup As Button
    Friend WithEvents btnRestore As Button
    Friend WithEvents btnLicenza As Button
    Friend WithEvents btnImpostazioniLingua As Button
    Friend WithEvents btnGestioneUtenti As Button
    Friend WithEvents pnlUtente As Panel
    Friend WithEvents lblUtente As Label
    Friend WithEvents lblRuolo As Label
    Friend WithEvents btnLogout As Button
    Friend WithEvents pnlBrand As Panel
    Friend WithEvents lblBrand As Label
    Friend WithEvents lblBrandSub As Label
    Friend WithEvents pnlContent As Panel
    Friend WithEvents lblTitolo As Label
    Friend WithEvents lblSottotitolo As Label
    Friend WithEvents flpKpi As FlowLayoutPanel
    Friend WithEvents tlpInfo As TableLayoutPanel

End Class
