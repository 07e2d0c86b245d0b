Imports MacroMix.Dati

''' <summary>
''' Language choice, opened from the Menu: lists the seven LinguaApp values by name, preselects the
''' current one, and on OK stores the choice and makes it current.
''' </summary>
Public Class FrmImpostazioniLingua

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub FrmImpostazioniLingua_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Text = Traduzioni.Trad(CCMessaggiInColonna.BtnImpostazioniLingua)
        btnOk.Text = DialogResult.OK.ToString()
        btnAnnulla.Text = DialogResult.Cancel.ToString()
        ' The list index is the LinguaApp value.
        For Each l As LinguaApp In [Enum].GetValues(GetType(LinguaApp))
            lstLingue.Items.Add(Traduzioni.NomeLingua(l))
        Next
        lstLingue.SelectedIndex = CInt(Traduzioni.LinguaCorrente)
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click, lstLingue.DoubleClick
        If lstLingue.SelectedIndex < 0 Then Return
        Dim l As LinguaApp = CType(lstLingue.SelectedIndex, LinguaApp)
        Config.SalvaLingua(l)
        Traduzioni.LinguaCorrente = l
        DialogResult = DialogResult.OK
        Close()
    End Sub

End Class
