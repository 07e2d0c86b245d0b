<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmImpostazioniConnessione
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.rbLocale = New System.Windows.Forms.RadioButton()
        Me.rbRemoto = New System.Windows.Forms.RadioButton()
        Me.lblServerUrl = New System.Windows.Forms.Label()
        Me.txtServerUrl = New System.Windows.Forms.TextBox()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnAnnulla = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'rbLocale
        '
        Me.rbLocale.AutoSize = True
        Me.rbLocale.Location = New System.Drawing.Point(24, 20)
        Me.rbLocale.Name = "rbLocale"
        Me.rbLocale.TabIndex = 0
        '
        'rbRemoto
        '
        Me.rbRemoto.AutoSize = True
        Me.rbRemoto.Location = New System.Drawing.Point(24, 50)
        Me.rbRemoto.Name = "rbRemoto"
        Me.rbRemoto.TabIndex = 1
        '
        'lblServerUrl
        '
        Me.lblServerUrl.AutoSize = True
        Me.lblServerUrl.Location = New System.Drawing.Point(44, 82)
        Me.lblServerUrl.Name = "lblServerUrl"
        '
        'txtServerUrl
        '
        Me.txtServerUrl.Location = New System.Drawing.Point(44, 102)
        Me.txtServerUrl.Name = "txtServerUrl"
        Me.txtServerUrl.Size = New System.Drawing.Size(320, 23)
        Me.txtServerUrl.TabIndex = 2
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(184, 146)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(88, 30)
        Me.btnOk.TabIndex = 3
        '
        'btnAnnulla
        '
        Me.btnAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnAnnulla.Location = New System.Drawing.Point(278, 146)
        Me.btnAnnulla.Name = "btnAnnulla"
        Me.btnAnnulla.Size = New System.Drawing.Size(88, 30)
        Me.btnAnnulla.TabIndex = 4
        '
        'FrmImpostazioniConnessione
        '
        Me.AcceptButton = Me.btnOk
        Me.CancelButton = Me.btnAnnulla
        Me.ClientSize = New System.Drawing.Size(390, 196)
        Me.Controls.Add(Me.rbLocale)
        Me.Controls.Add(Me.rbRemoto)
        Me.Controls.Add(Me.lblServerUrl)
        Me.Controls.Add(Me.txtServerUrl)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnAnnulla)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmImpostazioniConnessione"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents rbLocale As System.Windows.Forms.RadioButton
    Friend WithEvents rbRemoto As System.Windows.Forms.RadioButton
    Friend WithEvents lblServerUrl As System.Windows.Forms.Label
    Friend WithEvents txtServerUrl As System.Windows.Forms.TextBox
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnAnnulla As System.Windows.Forms.Button
End Class
