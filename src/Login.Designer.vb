<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Login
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
    'Può essere modificato in Progettazione Windows Form.  
    'Non modificarlo nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        btnLogin = New Button()
        txtUsername = New TextBox()
        txtPassword = New TextBox()
        Label2 = New Label()
        pnlCard1 = New Panel()
        pnlStileLinea = New Panel()
        lblStileTitolo = New Label()
        lblStileSottotitolo = New Label()
        pnlStileHeader = New Panel()
        pnlStileHeader.SuspendLayout()
        SuspendLayout()
        ' 
        ' btnLogin
        ' 
        btnLogin.BackColor = Color.FromArgb(CByte(46), CByte(117), CByte(182))
        btnLogin.Cursor = Cursors.Hand
        btnLogin.FlatAppearance.BorderColor = Color.FromArgb(CByte(46), CByte(117), CByte(182))
        btnLogin.FlatAppearance.MouseDownBackColor = Color.FromArgb(CByte(22), CByte(80), CByte(135))
        btnLogin.FlatAppearance.MouseOverBackColor = Color.FromArgb(CByte(30), CByte(100), CByte(165))
        btnLogin.FlatStyle = FlatStyle.Flat
        btnLogin.Font = New Font(TestiNascosti.Ms, 9F, FontStyle.Bold, GraphicsUnit.Point, 0)
        btnLogin.ForeColor = Color.White
        btnLogin.Location = New Point(22, 160)
        btnLogin.Name = aIH
        btnLogin.Size = New Size(430, 37)
        btnLogin.TabIndex = 0
        btnLogin.Text = aIh
        btnLogin.UseVisualStyleBackColor = False
        ' 
        ' txtUsername
        ' 
        txtUsername.BorderStyle = BorderStyle.FixedSingle
        txtUsername.Location = New Point(22, 84)
        txtUsername.Name = YD
        txtUsername.AccessibleDescription = aBl
        txtUsername.Size = New Size(430, 27)
        txtUsername.TabIndex = 2
        ' 
        ' txtPassword
        ' 
        txtPassword.BorderStyle = BorderStyle.FixedSingle
        txtPassword.Location = New Point(22, 120)
        txtPassword.Name = YH
        txtPassword.AccessibleDescription = aII
        txtPassword.Size = New Size(430, 27)
        txtPassword.TabIndex = 3
        txtPassword.UseSystemPasswordChar = True
        ' 
        ' Label2
        ' 
        Label2.AutoSize = True
        Label2.BackColor = Color.Transparent
        Label2.ForeColor = Color.FromArgb(CByte(100), CByte(110), CByte(125))
        Label2.Location = New Point(12, 230)
        Label2.Name = PK
        Label2.Size = New Size(73, 20)
        Label2.TabIndex = 5
        Label2.Text = aIi
        ' 
        ' pnlCard1
        ' 
        pnlCard1.BackColor = Color.White
        pnlCard1.Location = New Point(12, 74)
        pnlCard1.Name = MV
        pnlCard1.Size = New Size(450, 133)
        pnlCard1.TabIndex = 91
        ' 
        ' pnlStileLinea
        ' 
        pnlStileLinea.BackColor = Color.FromArgb(CByte(46), CByte(117), CByte(182))
        pnlStileLinea.Dock = DockStyle.Bottom
        pnlStileLinea.Location = New Point(0, 57)
        pnlStileLinea.Name = TestiNascosti.Ms
        pnlStileLinea.Size = New Size(464, 3)
        pnlStileLinea.TabIndex = 0
        ' 
        ' lblStileTitolo
        ' 
        lblStileTitolo.AutoSize = True
        lblStileTitolo.BackColor = Color.Transparent
        lblStileTitolo.Font = New Font(TestiNascosti.Ms, 15F, FontStyle.Bold, GraphicsUnit.Point, 0)
        lblStileTitolo.ForeColor = Color.White
        lblStileTitolo.Location = New Point(18, 0)
        lblStileTitolo.Name = MT
        lblStileTitolo.Size = New Size(134, 35)
        lblStileTitolo.TabIndex = 1
        lblStileTitolo.Text = mj
        ' 
        ' lblStileSottotitolo
        ' 
        lblStileSottotitolo.AutoSize = True
        lblStileSottotitolo.BackColor = Color.Transparent
        lblStileSottotitolo.Font = New Font(TestiNascosti.Ms, 9F, FontStyle.Regular, GraphicsUnit.Point, 0)
        lblStileSottotitolo.ForeColor = Color.FromArgb(CByte(160), CByte(190), CByte(220))
        lblStileSottotitolo.Location = New Point(21, 34)
        lblStileSottotitolo.Name = MU
        lblStileSottotitolo.Size = New Size(133, 20)
        lblStileSottotitolo.TabIndex = 2
        lblStileSottotitolo.Text = aIJ
        ' 
        ' pnlStileHeader
        ' 
        pnlStileHeader.BackColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        pnlStileHeader.Controls.Add(pnlStileLinea)
        pnlStileHeader.Controls.Add(lblStileTitolo)
        pnlStileHeader.Controls.Add(lblStileSottotitolo)
        pnlStileHeader.Dock = DockStyle.Top
        pnlStileHeader.Location = New Point(0, 0)
        pnlStileHeader.Name = Mr
        pnlStileHeader.Size = New Size(464, 60)
        pnlStileHeader.TabIndex = 99
        ' 
        ' Login
        ' 
        AutoScaleDimensions = New SizeF(8F, 20F)
        AutoScaleMode = AutoScaleMode.Font
        BackColor = Color.FromArgb(CByte(243), CByte(245), CByte(248))
        ClientSize = New Size(464, 259)
        Controls.Add(Label2)
        Controls.Add(txtPassword)
        Controls.Add(txtUsername)
        Controls.Add(btnLogin)
        Controls.Add(pnlCard1)
        Controls.Add(pnlStileHeader)
        Name = aIh
        Text = mj
        pnlStileHeader.ResumeLayout(False)
        pnlStileHeader.PerformLayout()
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents btnLogin As System.Windows.Forms.Button
    Friend WithEvents txtUsername As System.Windows.Forms.TextBox
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents pnlCard1 As Panel
    Friend WithEvents pnlStileLinea As Panel
    Friend WithEvents lblStileTitolo As Label
    Friend WithEvents lblStileSottotitolo As Label
    Friend WithEvents pnlStileHeader As Panel
End Class
