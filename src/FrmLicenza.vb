''' <summary>
''' Licence window (Owner only, from the menu): shows the licence status, the record limits
''' against the records counted, the machine id to send for a licence, and imports a signed
''' licence document.
''' </summary>
Public Class FrmLicenza

    Public Sub New()
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' All captions come from Traduzioni.Trad, so they follow the current language. The headers and
    ''' button texts are set before MostraStato fills the two lists.
    ''' </summary>
    Private Sub FrmLicenza_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        StileApp.ApplicaStile(Me, Traduzioni.Trad(ElementiLingua.FrmLicenza), Traduzioni.Trad(ElementiLingua.FrmLicenzaSottotitolo))

        StileApp.StileBottone(btnImporta, TipoBottone.Primario)
        StileApp.StileBottone(btnCopiaId, TipoBottone.Secondario)
        StileApp.StileBottone(btnChiudi, TipoBottone.Secondario)

        ' Intestazioni localizzate
        colLimTipo.Text = Traduzioni.Trad(ElementiLingua.FrmLicenzaColLimite)
        colLimMassimo.Text = Traduzioni.Trad(ElementiLingua.FrmLicenzaColMassimo)
        colLimPresenti.Text = Traduzioni.Trad(ElementiLingua.FrmLicenzaColPresenti)
        lblIdMacchina.Text = Traduzioni.Trad(ElementiLingua.FrmLicenzaIdMacchina)
        btnCopiaId.Text = Traduzioni.Trad(ElementiLingua.FrmLicenzaButtonCopia)
        btnImporta.Text = Traduzioni.Trad(ElementiLingua.FrmLicenzaButtonImporta)
        btnChiudi.Text = Traduzioni.Trad(ElementiLingua.FrmLicenzaButtonChiudi)

        MostraStato()
    End Sub

    ' --------------------------------------------------------
    ' Stato della licenza, limiti e id macchina
    ' --------------------------------------------------------
    Private Sub MostraStato()
        ' The detail rows all come from this one snapshot. The status label text and its colour
        ' come from separate calls to Descrizione and Colore.
        Dim stato As A.Licenza.StatoLicenza = A.Licenza.StatoAttuale()

        lblStato.Text = A.Licenza.Descrizione()
        lblStato.ForeColor = A.Licenza.Colore()
        lblMessaggio.Text = stato.Messaggio

        ' Clearing first means a later call, such as the one after an import, replaces the rows
        ' instead of appending a second set.
        lvDettagli.Items.Clear()
        AggiungiVoce(ElementiLingua.FrmLicenzaIntestatario, stato.Intestatario)
        AggiungiVoce(ElementiLingua.FrmLicenzaEdizione, stato.Edizione)
        AggiungiVoce(ElementiLingua.FrmLicenzaIdLicenza, stato.IdLicenza)
        AggiungiVoce(ElementiLingua.FrmLicenzaDataEmissione, TestoData(stato.DataEmissione))
        AggiungiVoce(ElementiLingua.FrmLicenzaAggiornamentiFino, TestoData(stato.AggiornamentiFino))
        AggiungiVoce(ElementiLingua.FrmLicenzaScadenza, TestoData(stato.Scadenza))
        ' The machine list fills one cell, comma-separated: two ids show as "id1, id2".
        AggiungiVoce(ElementiLingua.FrmLicenzaMacchine, String.Join(", ", stato.Macchine))
        AggiungiVoce(ElementiLingua.FrmLicenzaGiorniRimasti, stato.GiorniRimasti.ToString())

        ' The machine id sits in a text box so the user can select it, or copy it with btnCopiaId.
        txtIdMacchina.Text = A.Licenza.IdMacchina()

        ' The limits list is cleared outside the Try. If a count throws, the rows added before the
        ' failure stay, and the remaining types are skipped.
        lvLimiti.Items.Clear()
        Try
            ' There is one row per TipoLimite value, in enum order, with the columns name, maximum
            ' and count.
            For Each tipo As A.Licenza.TipoLimite In [Enum].GetValues(GetType(A.Licenza.TipoLimite))
                Dim massimo As Integer = A.Licenza.Limite(tipo)
                Dim voce As New ListViewItem(A.Licenza.NomeLimite(tipo))
                ' A limit of 0 means no limit.
                voce.SubItems.Add(If(massimo <= 0, Traduzioni.Trad(ElementiLingua.FrmLicenzaIllimitato), massimo.ToString()))
                ' The count sits next to the maximum. For example, a limit of 50 with 12 counted
                ' shows "50" and "12", while a limit of 0 shows the unlimited text with its count.
                voce.SubItems.Add(A.Licenza.Conteggio(tipo).ToString())
                lvLimiti.Items.Add(voce)
            Next
        Catch ex As Exception
            ' The counts read the database: an error there is reported and the window stays usable.
            MessageBox.Show(ex.Message, Traduzioni.Trad(ElementiLingua.FrmLicenzaTitoloErrore),
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The key is translated for the first column, and the value goes into the second column
    ''' unchanged.
    ''' </summary>
    Private Sub AggiungiVoce(chiave As String, valore As String)
        Dim voce As New ListViewItem(Traduzioni.Trad(chiave))
        voce.SubItems.Add(valore)
        lvDettagli.Items.Add(voce)
    End Sub

    ''' <summary>A missing date shows as an empty cell.</summary>
    Private Function TestoData(data As Date?) As String
        ' The date is formatted with the current culture's short date pattern.
        Return If(data.HasValue, data.Value.ToShortDateString(), String.Empty)
    End Function

    ' --------------------------------------------------------
    ' Copia id macchina
    ' --------------------------------------------------------
    Private Sub btnCopiaId_Click(sender As Object, e As EventArgs) Handles btnCopiaId.Click
        Clipboard.SetText(txtIdMacchina.Text)
    End Sub

    ' --------------------------------------------------------
    ' Importa documento di licenza
    ' --------------------------------------------------------
    Private Sub btnImporta_Click(sender As Object, e As EventArgs) Handles btnImporta.Click
        Using dialogo As New OpenFileDialog()
            dialogo.Title = Traduzioni.Trad(ElementiLingua.FrmLicenzaButtonImporta)
            ' Cancelling the dialog leaves the shown status untouched.
            If dialogo.ShowDialog(Me) <> DialogResult.OK Then Exit Sub

            ' Importa verifies, saves and reloads; it returns the empty value on success and
            ' otherwise the message to show.
            Dim esito As String = A.Licenza.Importa(dialogo.FileName)
            ' On success, MostraStato re-reads the status, limits and counts before the
            ' confirmation appears, so the window already shows the new licence.
            If esito = caa.ccm.Bv() Then
                MostraStato()
                MessageBox.Show(Traduzioni.Trad(ElementiLingua.FrmLicenzaMsgImportata), Traduzioni.Trad(ElementiLingua.FrmLicenza),
                                MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                ' On failure, the returned text itself is the warning shown, and the lists are not
                ' reloaded.
                MessageBox.Show(esito, Traduzioni.Trad(ElementiLingua.FrmLicenza),
                                MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Closes the window without saving anything; only an import changes the licence.
    ''' </summary>
    Private Sub btnChiudi_Click(sender As Object, e As EventArgs) Handles btnChiudi.Click
        Close()
    End Sub

End Class
