<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmLicenza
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
        Me.pnlStileHeader = New System.Windows.Forms.Panel()
        Me.pnlStileLinea = New System.Windows.Forms.Panel()
        Me.lblStileTitolo = New System.Windows.Forms.Label()
        Me.lblStileSottotitolo = New System.Windows.Forms.Label()
        Me.lblStato = New System.Windows.Forms.Label()
        Me.lblMessaggio = New System.Windows.Forms.Label()
        Me.lvDettagli = New System.Windows.Forms.ListView()
        Me.colVoce = New System.Windows.Forms.ColumnHeader()
        Me.colValore = New System.Windows.Forms.ColumnHeader()
        Me.lvLimiti = New System.Windows.Forms.ListView()
        Me.colLimTipo = New System.Windows.Forms.ColumnHeader()
        Me.colLimMassimo = New System.Windows.Forms.ColumnHeader()
        Me.colLimPresenti = New System.Windows.Forms.ColumnHeader()
        Me.lblIdMacchina = New System.Windows.Forms.Label()
        Me.txtIdMacchina = New System.Windows.Forms.TextBox()
        Me.btnCopiaId = New System.Windows.Forms.Button()
        Me.btnImporta = New System.Windows.Forms.Button()
        Me.btnChiudi = New System.Windows.Forms.Button()
        Me.pnlStileHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlStileLinea
        '
        Me.pnlStileLinea.BackColor = System.Drawing.Color.FromArgb(CType(CType(46, Byte), Integer), CType(CType(117, Byte), Integer), CType(CType(182, Byte), Integer))
        Me.pnlStileLinea.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlStileLinea.Location = New System.Drawing.Point(0, 57)
        Me.pnlStileLinea.Name = "pnlStileLinea"
        Me.pnlStileLinea.Size = New System.Drawing.Size(640, 3)
        Me.pnlStileLinea.TabIndex = 0
        '
        'lblStileTitolo
        '
        Me.lblStileTitolo.AutoSize = True
        Me.lblStileTitolo.BackColor = System.Drawing.Color.Transparent
        Me.lblStileTitolo.Font = New System.Drawing.Font("Segoe UI", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStileTitolo.ForeColor = System.Drawing.Color.White
        Me.lblStileTitolo.Location = New System.Drawing.Point(20, 6)
        Me.lblStileTitolo.Name = "lblStileTitolo"
        Me.lblStileTitolo.Size = New System.Drawing.Size(100, 35)
        Me.lblStileTitolo.TabIndex = 1
        Me.lblStileTitolo.Text = "Licenza"
        '
        'lblStileSottotitolo
        '
        Me.lblStileSottotitolo.AutoSize = True
        Me.lblStileSottotitolo.BackColor = System.Drawing.Color.Transparent
        Me.lblStileSottotitolo.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStileSottotitolo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(160, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.lblStileSottotitolo.Location = New System.Drawing.Point(22, 34)
        Me.lblStileSottotitolo.Name = "lblStileSottotitolo"
        Me.lblStileSottotitolo.Size = New System.Drawing.Size(200, 20)
        Me.lblStileSottotitolo.TabIndex = 2
        Me.lblStileSottotitolo.Text = "Stato, limiti e importazione"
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
        Me.pnlStileHeader.Size = New System.Drawing.Size(640, 60)
        Me.pnlStileHeader.TabIndex = 99
        '
        'lblStato
        '
        Me.lblStato.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStato.Location = New System.Drawing.Point(24, 76)
        Me.lblStato.Name = "lblStato"
        Me.lblStato.Size = New System.Drawing.Size(592, 28)
        Me.lblStato.TabIndex = 0
        Me.lblStato.Text = "Stato"
        '
        'lblMessaggio
        '
        Me.lblMessaggio.Location = New System.Drawing.Point(24, 106)
        Me.lblMessaggio.Name = "lblMessaggio"
        Me.lblMessaggio.Size = New System.Drawing.Size(592, 40)
        Me.lblMessaggio.TabIndex = 1
        Me.lblMessaggio.Text = "Messaggio"
        '
        'lvDettagli
        '
        Me.lvDettagli.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colVoce, Me.colValore})
        Me.lvDettagli.FullRowSelect = True
        Me.lvDettagli.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvDettagli.HideSelection = False
        Me.lvDettagli.Location = New System.Drawing.Point(24, 150)
        Me.lvDettagli.MultiSelect = False
        Me.lvDettagli.Name = "lvDettagli"
        Me.lvDettagli.Size = New System.Drawing.Size(592, 190)
        Me.lvDettagli.TabIndex = 2
        Me.lvDettagli.UseCompatibleStateImageBehavior = False
        Me.lvDettagli.View = System.Windows.Forms.View.Details
        '
        'colVoce
        '
        Me.colVoce.Width = 210
        '
        'colValore
        '
        Me.colValore.Width = 360
        '
        'lvLimiti
        '
        Me.lvLimiti.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colLimTipo, Me.colLimMassimo, Me.colLimPresenti})
        Me.lvLimiti.FullRowSelect = True
        Me.lvLimiti.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvLimiti.HideSelection = False
        Me.lvLimiti.Location = New System.Drawing.Point(24, 350)
        Me.lvLimiti.MultiSelect = False
        Me.lvLimiti.Name = "lvLimiti"
        Me.lvLimiti.Size = New System.Drawing.Size(592, 100)
        Me.lvLimiti.TabIndex = 3
        Me.lvLimiti.UseCompatibleStateImageBehavior = False
        Me.lvLimiti.View = System.Windows.Forms.View.Details
        '
        'colLimTipo
        '
        Me.colLimTipo.Text = "Limite"
        Me.colLimTipo.Width = 210
        '
        'colLimMassimo
        '
        Me.colLimMassimo.Text = "Massimo"
        Me.colLimMassimo.Width = 180
        '
        'colLimPresenti
        '
        Me.colLimPresenti.Text = "Presenti"
        Me.colLimPresenti.Width = 180
        '
        'lblIdMacchina
        '
        Me.lblIdMacchina.AutoSize = True
        Me.lblIdMacchina.Location = New System.Drawing.Point(24, 466)
        Me.lblIdMacchina.Name = "lblIdMacchina"
        Me.lblIdMacchina.Size = New System.Drawing.Size(90, 20)
        Me.lblIdMacchina.TabIndex = 4
        Me.lblIdMacchina.Text = "Id macchina"
        '
        'txtIdMacchina
        '
        Me.txtIdMacchina.Location = New System.Drawing.Point(180, 462)
        Me.txtIdMacchina.Name = "txtIdMacchina"
        Me.txtIdMacchina.ReadOnly = True
        Me.txtIdMacchina.Size = New System.Drawing.Size(280, 27)
        Me.txtIdMacchina.TabIndex = 5
        '
        'btnCopiaId
        '
        Me.btnCopiaId.Location = New System.Drawing.Point(470, 459)
        Me.btnCopiaId.Name = "btnCopiaId"
        Me.btnCopiaId.Size = New System.Drawing.Size(146, 32)
        Me.btnCopiaId.TabIndex = 6
        Me.btnCopiaId.Text = "Copia"
        Me.btnCopiaId.UseVisualStyleBackColor = True
        '
        'btnImporta
        '
        Me.btnImporta.Location = New System.Drawing.Point(24, 508)
        Me.btnImporta.Name = "btnImporta"
        Me.btnImporta.Size = New System.Drawing.Size(220, 36)
        Me.btnImporta.TabIndex = 7
        Me.btnImporta.Text = "Importa licenza..."
        Me.btnImporta.UseVisualStyleBackColor = True
        '
        'btnChiudi
        '
        Me.btnChiudi.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnChiudi.Location = New System.Drawing.Point(466, 508)
        Me.btnChiudi.Name = "btnChiudi"
        Me.btnChiudi.Size = New System.Drawing.Size(150, 36)
        Me.btnChiudi.TabIndex = 8
        Me.btnChiudi.Text = "Chiudi"
        Me.btnChiudi.UseVisualStyleBackColor = True
        '
        'FrmLicenza
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.CancelButton = Me.btnChiudi
        Me.ClientSize = New System.Drawing.Size(640, 560)
        Me.Controls.Add(Me.btnChiudi)
        Me.Controls.Add(Me.btnImporta)
        Me.Controls.Add(Me.btnCopiaId)
        Me.Controls.Add(Me.txtIdMacchina)
        Me.Controls.Add(Me.lblIdMacchina)
        Me.Controls.Add(Me.lvLimiti)
        Me.Controls.Add(Me.lvDettagli)
        Me.Controls.Add(Me.lblMessaggio)
        Me.Controls.Add(Me.lblStato)
        Me.Controls.Add(Me.pnlStileHeader)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmLicenza"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Licenza"
        Me.pnlStileHeader.ResumeLayout(False)
        Me.pnlStileHeader.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents pnlStileHeader As Panel
    Friend WithEvents pnlStileLinea As Panel
    Friend WithEvents lblStileTitolo As Label
    Friend WithEvents lblStileSottotitolo As Label
    Friend WithEvents lblStato As Label
    Friend WithEvents lblMessaggio As Label
    Friend WithEvents lvDettagli As ListView
    Friend WithEvents colVoce As ColumnHeader
    Friend WithEvents colValore As ColumnHeader
    Friend WithEvents lvLimiti As ListView
    Friend WithEvents colLimTipo As ColumnHeader
    Friend WithEvents colLimMassimo As ColumnHeader
    Friend WithEvents colLimPresenti As ColumnHeader
    Friend WithEvents lblIdMacchina As Label
    Friend WithEvents txtIdMacchina As TextBox
    Friend WithEvents btnCopiaId As Button
    Friend WithEvents btnImporta As Button
    Friend WithEvents btnChiudi As Button
End Class
