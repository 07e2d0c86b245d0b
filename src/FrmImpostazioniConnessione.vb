Imports MacroMix.Dati

''' <summary>
''' First-run connection settings, shown by Config.AssicuraConfigurata before any other form:
''' local database or application server at an address. Captions are the names of the values
''' they stand for, as no hidden text names them.
''' </summary>
Public Class FrmImpostazioniConnessione

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub FrmImpostazioniConnessione_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Text = NameOf(Config.Modalita)
        rbLocale.Text = ModalitaAccesso.Locale.ToString()
        rbRemoto.Text = ModalitaAccesso.Remoto.ToString()
        lblServerUrl.Text = NameOf(Config.ServerUrl)
        btnOk.Text = DialogResult.OK.ToString()
        btnAnnulla.Text = DialogResult.Cancel.ToString()
        rbRemoto.Checked = Config.Modalita = ModalitaAccesso.Remoto
        rbLocale.Checked = Not rbRemoto.Checked
        txtServerUrl.Text = Config.ServerUrl
        ' CheckedChanged does not fire for the initial state.
        txtServerUrl.Enabled = rbRemoto.Checked
    End Sub

    Private Sub rbRemoto_CheckedChanged(sender As Object, e As EventArgs) Handles rbRemoto.CheckedChanged
        txtServerUrl.Enabled = rbRemoto.Checked
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        If rbRemoto.Checked Then
            Config.Salva(ModalitaAccesso.Remoto, txtServerUrl.Text.Trim())
        Else
            Config.Salva(ModalitaAccesso.Locale)
        End If
        DialogResult = DialogResult.OK
        Close()
    End Sub

End Class
