<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmSostituisciMateria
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

    'NOTA: la procedura che segue è obbligatoria per Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.pnlStileHeader = New System.Windows.Forms.Panel()
        Me.pnlStileLinea = New System.Windows.Forms.Panel()
        Me.lblStileTitolo = New System.Windows.Forms.Label()
        Me.lblStileSottotitolo = New System.Windows.Forms.Label()
        Me.pnlCard1 = New System.Windows.Forms.Panel()
        Me.lblDaTitolo = New System.Windows.Forms.Label()
        Me.lblDa = New System.Windows.Forms.Label()
        Me.lblATitolo = New System.Windows.Forms.Label()
        Me.lblA = New System.Windows.Forms.Label()
        Me.lblFormule = New System.Windows.Forms.Label()
        Me.clbFormule = New System.Windows.Forms.CheckedListBox()
        Me.btnTutte = New System.Windows.Forms.Button()
        Me.btnNessuna = New System.Windows.Forms.Button()
        Me.lblAvviso = New System.Windows.Forms.Label()
        Me.btnSostituisci = New System.Windows.Forms.Button()
        Me.btnAnnulla = New System.Windows.Forms.Button()
        Me.pnlStileHeader.SuspendLayout()
        Me.SuspendLayout()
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
        Me.pnlStileHeader.Size = New System.Drawing.Size(680, 60)
        Me.pnlStileHeader.TabIndex = 99
        '
        'pnlStileLinea
        '
        Me.pnlStileLinea.BackColor = System.Drawing.Color.FromArgb(CType(CType(46, Byte), Integer), CType(CType(117, Byte), Integer), CType(CType(182, Byte), Integer))
        Me.pnlStileLinea.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlStileLinea.Location = New System.Drawing.Point(0, 57)
        Me.pnlStileLinea.Name = "pnlStileLinea"
        Me.pnlStileLinea.Size = New System.Drawing.Size(680, 3)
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
        Me.lblStileTitolo.Size = New System.Drawing.Size(290, 35)
        Me.lblStileTitolo.TabIndex = 1
        Me.lblStileTitolo.Text = "Sostituisci Materia"
        '
        'lblStileSottotitolo
        '
        Me.lblStileSottotitolo.AutoSize = True
        Me.lblStileSottotitolo.BackColor = System.Drawing.Color.Transparent
        Me.lblStileSottotitolo.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStileSottotitolo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(160, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.lblStileSottotitolo.Location = New System.Drawing.Point(22, 34)
        Me.lblStileSottotitolo.Name = "lblStileSottotitolo"
        Me.lblStileSottotitolo.Size = New System.Drawing.Size(380, 20)
        Me.lblStileSottotitolo.TabIndex = 2
        Me.lblStileSottotitolo.Text = "Seleziona le formule da aggiornare: ogni formula corrisponde a un'unità"
        '
        'pnlCard1
        '
        Me.pnlCard1.BackColor = System.Drawing.Color.White
        Me.pnlCard1.Location = New System.Drawing.Point(10, 70)
        Me.pnlCard1.Name = "pnlCard1"
        Me.pnlCard1.Size = New System.Drawing.Size(660, 470)
        Me.pnlCard1.TabIndex = 90
        '
        'lblDaTitolo
        '
        Me.lblDaTitolo.AutoSize = True
        Me.lblDaTitolo.BackColor = System.Drawing.Color.White
        Me.lblDaTitolo.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDaTitolo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.lblDaTitolo.Location = New System.Drawing.Point(24, 84)
        Me.lblDaTitolo.Name = "lblDaTitolo"
        Me.lblDaTitolo.Size = New System.Drawing.Size(66, 20)
        Me.lblDaTitolo.TabIndex = 0
        Me.lblDaTitolo.Text = "Sostituita:"
        '
        'lblDa
        '
        Me.lblDa.AutoEllipsis = True
        Me.lblDa.BackColor = System.Drawing.Color.White
        Me.lblDa.Location = New System.Drawing.Point(120, 84)
        Me.lblDa.Name = "lblDa"
        Me.lblDa.Size = New System.Drawing.Size(536, 20)
        Me.lblDa.TabIndex = 1
        '
        'lblATitolo
        '
        Me.lblATitolo.AutoSize = True
        Me.lblATitolo.BackColor = System.Drawing.Color.White
        Me.lblATitolo.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblATitolo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.lblATitolo.Location = New System.Drawing.Point(24, 112)
        Me.lblATitolo.Name = "lblATitolo"
        Me.lblATitolo.Size = New System.Drawing.Size(42, 20)
        Me.lblATitolo.TabIndex = 2
        Me.lblATitolo.Text = "Con:"
        '
        'lblA
        '
        Me.lblA.AutoEllipsis = True
        Me.lblA.BackColor = System.Drawing.Color.White
        Me.lblA.Location = New System.Drawing.Point(120, 112)
        Me.lblA.Name = "lblA"
        Me.lblA.Size = New System.Drawing.Size(536, 20)
        Me.lblA.TabIndex = 3
        '
        'lblFormule
        '
        Me.lblFormule.AutoSize = True
        Me.lblFormule.BackColor = System.Drawing.Color.White
        Me.lblFormule.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFormule.ForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.lblFormule.Location = New System.Drawing.Point(24, 150)
        Me.lblFormule.Name = "lblFormule"
        Me.lblFormule.Size = New System.Drawing.Size(330, 20)
        Me.lblFormule.TabIndex = 4
        Me.lblFormule.Text = "Formule contenenti l'unità da sostituire (sceglile tutte):"
        '
        'clbFormule
        '
        Me.clbFormule.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.clbFormule.CheckOnClick = True
        Me.clbFormule.FormattingEnabled = True
        Me.clbFormule.IntegralHeight = False
        Me.clbFormule.Location = New System.Drawing.Point(24, 176)
        Me.clbFormule.Name = "clbFormule"
        Me.clbFormule.Size = New System.Drawing.Size(632, 250)
        Me.clbFormule.TabIndex = 5
        '
        'btnTutte
        '
        Me.btnTutte.Location = New System.Drawing.Point(24, 434)
        Me.btnTutte.Name = "btnTutte"
        Me.btnTutte.Size = New System.Drawing.Size(130, 30)
        Me.btnTutte.TabIndex = 6
        Me.btnTutte.Text = "Seleziona tutte"
        Me.btnTutte.UseVisualStyleBackColor = False
        '
        'btnNessuna
        '
        Me.btnNessuna.Location = New System.Drawing.Point(160, 434)
        Me.btnNessuna.Name = "btnNessuna"
        Me.btnNessuna.Size = New System.Drawing.Size(130, 30)
        Me.btnNessuna.TabIndex = 7
        Me.btnNessuna.Text = "Deseleziona"
        Me.btnNessuna.UseVisualStyleBackColor = False
        '
        'lblAvviso
        '
        Me.lblAvviso.BackColor = System.Drawing.Color.White
        Me.lblAvviso.ForeColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(125, Byte), Integer))
        Me.lblAvviso.Location = New System.Drawing.Point(24, 472)
        Me.lblAvviso.Name = "lblAvviso"
        Me.lblAvviso.Size = New System.Drawing.Size(632, 60)
        Me.lblAvviso.TabIndex = 8
        Me.lblAvviso.Text = "Nessuna formula selezionata."
        '
        'btnSostituisci
        '
        Me.btnSostituisci.Location = New System.Drawing.Point(436, 552)
        Me.btnSostituisci.Name = "btnSostituisci"
        Me.btnSostituisci.Size = New System.Drawing.Size(114, 32)
        Me.btnSostituisci.TabIndex = 9
        Me.btnSostituisci.Text = "Sostituisci"
        Me.btnSostituisci.UseVisualStyleBackColor = False
        '
        'btnAnnulla
        '
        Me.btnAnnulla.Location = New System.Drawing.Point(556, 552)
        Me.btnAnnulla.Name = "btnAnnulla"
        Me.btnAnnulla.Size = New System.Drawing.Size(114, 32)
        Me.btnAnnulla.TabIndex = 10
        Me.btnAnnulla.Text = "Annulla"
        Me.btnAnnulla.UseVisualStyleBackColor = False
        '
        'FrmSostituisciMateria
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(680, 596)
        Me.Controls.Add(Me.btnAnnulla)
        Me.Controls.Add(Me.btnSostituisci)
        Me.Controls.Add(Me.lblAvviso)
        Me.Controls.Add(Me.btnNessuna)
        Me.Controls.Add(Me.btnTutte)
        Me.Controls.Add(Me.clbFormule)
        Me.Controls.Add(Me.lblFormule)
        Me.Controls.Add(Me.lblA)
        Me.Controls.Add(Me.lblATitolo)
        Me.Controls.Add(Me.lblDa)
        Me.Controls.Add(Me.lblDaTitolo)
        Me.Controls.Add(Me.pnlCard1)
        Me.Controls.Add(Me.pnlStileHeader)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmSostituisciMateria"
        Me.Text = "Sostituisci Materia"
        Me.pnlStileHeader.ResumeLayout(False)
        Me.pnlStileHeader.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents pnlStileHeader As Panel
    Friend WithEvents pnlStileLinea As Panel
    Friend WithEvents lblStileTitolo As Label
    Friend WithEvents lblStileSottotitolo As Label
    Friend WithEvents pnlCard1 As Panel
    Friend WithEvents lblDaTitolo As Label
    Friend WithEvents lblDa As Label
    Friend WithEvents lblATitolo As Label
    Friend WithEvents lblA As Label
    Friend WithEvents lblFormule As Label
    Friend WithEvents clbFormule As CheckedListBox
    Friend WithEvents btnTutte As Button
    Friend WithEvents btnNessuna As Button
    Friend WithEvents lblAvviso As Label
    Friend WithEvents btnSostituisci As Button
    Friend WithEvents btnAnnulla As Button
End Class
