' A dialog that replaces one material unit (the "da" ID) with another (the "a" ID) in the formulas
' that contain it. On load, Carica reads both units and fills a checked list with candidate
' formulas; blocked ones start unchecked and cannot be checked. ItemCheck and the select-all and
' select-none buttons keep the replace button enabled only while something is checked. On replace,
' every selected formula is updated inside one transaction, with a version recorded before and
' after, a new edit date and a log row; on success FormuleAggiornate holds the count and the
' dialog closes with OK.
Imports System.Globalization
Imports MacroMix.Dati

Public Class FrmSostituisciMateria

    ''' <summary>
    ''' Unit IDs fixed at construction and bound into every query. _daID is the unit being replaced
    ''' and _aID is its replacement.
    ''' </summary>
    Private ReadOnly _daID As Integer
    Private ReadOnly _aID As Integer
    ''' <summary>
    ''' Set by PreparaUnita during Carica from column 0 of the unit row. They are reused in the
    ''' blocked-formula note, the version description and the log text, and stay TESTO_VUOTO if the
    ''' unit row is not found.
    ''' </summary>
    Private _daTesto As String = TESTO_VUOTO
    Private _aTesto As String = TESTO_VUOTO

    ''' <summary>Numero di formule effettivamente aggiornate (0 se annullato). Valido dopo DialogResult.OK.</summary>
    Public ReadOnly Property FormuleAggiornate As Integer

    ''' <summary>Elemento della CheckedListBox: formula candidata a essere aggiornata.</summary>
    Private Class ElementoFormula
        Public IdFormula As Integer
        Public Descrizione As String = TESTO_VUOTO  ' abbreviazione e nome della formula
        ''' <summary>
        ''' True when column 4 of the formula query is above zero; such items are added unchecked
        ''' and ItemCheck reverts any attempt to check them.
        ''' </summary>
        Public Bloccata As Boolean  ' true = formula non selezionabile
        Public Overrides Function ToString() As String
            Return Descrizione
        End Function
    End Class


    ''' <summary>
    ''' Only stores the IDs; database reading waits for Load so that a failure can be reported and
    ''' the dialog closed.
    ''' </summary>
    Public Sub New(daID As Integer, aID As Integer)
        InitializeComponent()
        _daID = daID : _aID = aID
    End Sub

    ' ==================== FORM LOAD ====================
    Private Sub FrmSostituisciMateria_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        StileApp.ApplicaStile(Me, Traduzioni.Trad(msgLIBELLULA), Traduzioni.Trad(msgSostituisciMateria_Sotto))
        Me.Text = titFinestraMacroMix
        lblStileTitolo.Text = Traduzioni.Trad(msgLIBELLULA)
        lblStileSottotitolo.Text = Traduzioni.Trad(msgSostituisciMateria_Sotto)
        lblDaTitolo.Text = Traduzioni.Trad(msgSostituita)
        lblATitolo.Text = Traduzioni.Trad(msgCon)
        lblFormule.Text = Traduzioni.Trad(msgSostFormuleTesto)
        lblAvviso.Text = Traduzioni.Trad(msgSostFormuleCopia)
        btnTutte.Text = Traduzioni.Trad(msgSeleziona_tutti)
        btnNessuna.Text = Traduzioni.Trad(msgDeseleziona)
        btnSostituisci.Text = Traduzioni.Trad(msgSostFormuleAzione)
        btnAnnulla.Text = Traduzioni.Trad(msgAnnulla)
        StileApp.StileBottone(btnSostituisci, TipoBottone.Primario)
        StileApp.StileBottone(btnAnnulla, TipoBottone.Secondario)
        StileApp.StileBottone(btnTutte, TipoBottone.Secondario)
        StileApp.StileBottone(btnNessuna, TipoBottone.Secondario)

        ' With no AcceptButton, Enter cannot start the replacement, while Esc triggers btnAnnulla.
        Me.AcceptButton = Nothing
        Me.CancelButton = btnAnnulla

        Try
            Carica()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Traduzioni.Trad(msgLIBELLULA), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.DialogResult = DialogResult.Cancel
            ' Closing is queued with BeginInvoke so it runs after the Load handler has returned.
            Me.BeginInvoke(Sub() Me.Close())
        End Try
    End Sub

    ''' <summary>
    ''' Reads one unit row, copies column 0 into testo through ByRef and returns the label text
    ''' (column 0, sepLegenda, column 1, sepUniSim, column 2 formatted by Moneta.Formatta with
    ''' TESTO_EURO, cstFineUnita). NULL columns become empty text or 0. With no row it returns
    ''' UNITA_NON_TROVATA and leaves testo untouched.
    ''' </summary>
    Private Function PreparaUnita(con As SqliteConnection, idUnita As Integer, ByRef testo As String) As String
        Using cmd As New SqliteCommand(SQL_UNITA_X_IDUNITA_PAR, con)
            cmd.Parameters.AddWithValue(PAR_ID, idUnita)
            Using rdr As SqliteDataReader = cmd.ExecuteReader()
                If Not rdr.Read() Then Return UNITA_NON_TROVATA
                testo = If(rdr.IsDBNull(0), TESTO_VUOTO, rdr.GetString(0))
                Return testo & sepLegenda & If(rdr.IsDBNull(1), TESTO_VUOTO, rdr.GetString(1)) & sepUniSim & Moneta.Formatta(If(rdr.IsDBNull(2), 0, rdr.GetDouble(2)), TESTO_EURO) & cstFineUnita
            End Using
        End Using
    End Function

    Private Sub Carica()
        clbFormule.Items.Clear()

        Using con As New SqliteConnection(A.DatabaseInit.ConnectionString)
            con.Open()

            lblDa.Text = PreparaUnita(con, _daID, _daTesto)
            lblA.Text = PreparaUnita(con, _aID, _aTesto)

            ' Formule contenenti l'unità "da".
            Using cmd As New SqliteCommand(SQL_FORMULE_X_IDDA, con)
                cmd.Parameters.AddWithValue(PAR_ID_DA, _daID)
                ' The query gets both IDs; the code here relies only on its column layout, with
                ' column 4 above zero meaning blocked.
                cmd.Parameters.AddWithValue(PAR_ID_A, _aID)
                Using rdr As SqliteDataReader = cmd.ExecuteReader()
                    Do While rdr.Read()
                        Dim elem As New ElementoFormula()
                        ' The ID is read as a 64-bit value; Convert.ToInt32 throws
                        ' OverflowException above Int32.MaxValue, and that exception ends up in
                        ' the catch in Load.
                        elem.IdFormula = Convert.ToInt32(rdr.GetInt64(0))
                        elem.Bloccata = rdr.GetInt64(4) > 0
                        With elem
                            ' Built as column 1, sepLegenda, column 2, sepUniSim, then the dose
                            ' from column 3 formatted with FORMATO_DOSE in the current culture,
                            ' then cstChiudiParentesi. A NULL dose shows as 0 in that format.
                            .Descrizione = If(rdr.IsDBNull(1), TESTO_VUOTO, rdr.GetString(1)) & sepLegenda & If(rdr.IsDBNull(2), TESTO_VUOTO, rdr.GetString(2)) & sepUniSim & If(rdr.IsDBNull(3), 0.0, rdr.GetDouble(3)).ToString(FORMATO_DOSE, CultureInfo.CurrentCulture) & cstChiudiParentesi
                            If .Bloccata Then .Descrizione &= spSpazio & Traduzioni.Trad(msgSostFormuleBloccata) & _aTesto & Traduzioni.Trad(msgSostFormuleBloccata1)
                            ' The second argument sets the starting check, so every selectable
                            ' formula begins selected.
                            clbFormule.Items.Add(elem, Not .Bloccata)
                        End With
                    Loop
                End Using
            End Using

        End Using

        ' An empty list replaces the warning text, and the call below then disables the replace
        ' button.
        If clbFormule.Items.Count = 0 Then lblAvviso.Text = Traduzioni.Trad(msgSostFormuleNessuna)
        AggiornaAvvisoEAbilitazione()

    End Sub


    ' ==================== GESTIONE CHECKEDLISTBOX ====================
    Private Sub clbFormule_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles clbFormule.ItemCheck
        ' ItemCheck fires before CheckedItems changes, so the button update is queued with
        ' BeginInvoke; reading the count here would see the old state.
        Dim elem = TryCast(clbFormule.Items(e.Index), ElementoFormula)
        ' Le formule bloccate non si possono selezionare
        If elem IsNot Nothing AndAlso elem.Bloccata AndAlso e.NewValue = CheckState.Checked Then
            ' Rewriting NewValue also covers SetTutte(True), so blocked items stay unchecked
            ' whatever checks them.
            e.NewValue = CheckState.Unchecked
        End If
        ' Aggiorna lo stato del bottone dopo che il click è stato processato
        Me.BeginInvoke(Sub() AggiornaAvvisoEAbilitazione())
    End Sub

    Private Sub AggiornaAvvisoEAbilitazione()
        btnSostituisci.Enabled = (clbFormule.CheckedItems.Count > 0)
    End Sub

    ''' <summary>
    ''' SetItemChecked raises ItemCheck for each item, which applies the blocking rule and refreshes
    ''' the button.
    ''' </summary>
    Private Sub SetTutte(stato As Boolean)
        For i As Integer = 0 To clbFormule.Items.Count - 1
            clbFormule.SetItemChecked(i, stato)
        Next
    End Sub

    Private Sub btnTutte_Click(sender As Object, e As EventArgs) Handles btnTutte.Click
        SetTutte(True)
    End Sub

    Private Sub btnNessuna_Click(sender As Object, e As EventArgs) Handles btnNessuna.Click
        SetTutte(False)
    End Sub

    Private Sub btnAnnulla_Click(sender As Object, e As EventArgs) Handles btnAnnulla.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnSostituisci_Click(sender As Object, e As EventArgs) Handles btnSostituisci.Click
        ' Formule selezionate dall'utente (le formule bloccate sono escluse)
        Dim elementiSelezionati As New List(Of ElementoFormula)
        For Each obj As Object In clbFormule.CheckedItems
            Dim elem = TryCast(obj, ElementoFormula)
            ' Blocked items are filtered again as a second guard.
            If elem IsNot Nothing AndAlso Not elem.Bloccata Then elementiSelezionati.Add(elem)
        Next
        ' With nothing selected, no database work is done and the dialog stays open.
        If elementiSelezionati.Count = 0 Then Exit Sub

        Try
            Using conn As New SqliteConnection(A.DatabaseInit.ConnectionString)
                conn.Open()

                ' Runs on the same connection, before and outside the transaction that follows.
                Using cmdOff As New SqliteCommand(PRAGMA_FK_OFF, conn)
                    cmdOff.ExecuteNonQuery()
                End Using

                Using trx As SqliteTransaction = conn.BeginTransaction()
                    Try
                        Dim rapporto As Double

                        ' rapporto letto dall'unità "a"
                        Using cmd As New SqliteCommand(SQL_UNITA_MATERIA_DOSE_PAR_T, conn, trx)
                            cmd.Parameters.AddWithValue(PAR_ID, _aID)
                            Dim dosDa = cmd.ExecuteScalar()
                            ' The ratio is read once from the "a" unit and used for every formula;
                            ' a missing row or NULL gives 0.0.
                            rapporto = If(dosDa Is Nothing OrElse dosDa Is DBNull.Value, 0.0, Convert.ToDouble(dosDa))
                        End Using

                        ' Each formula goes through the same steps: version before, material
                        ' update, edit date, version after, log row. All of them run on trx, so
                        ' one failure undoes every formula.
                        For Each elem As ElementoFormula In elementiSelezionati

                            ' Backup della formula prima di modificarla
                            VersioniFormule.RegistraVersione(conn, trx, elem.IdFormula, TESTO_VUOTO, TESTO_VUOTO, Nothing)

                            ' Sostituzione della materia nella formula
                            Using cmd As New SqliteCommand(SQL_AGGIORNA_MATERIA_ID_X_ID_T, conn, trx)
                                cmd.Parameters.AddWithValue(PAR_ID_A, _aID)
                                cmd.Parameters.AddWithValue(PAR_RAPPORTO, rapporto)
                                cmd.Parameters.AddWithValue(PAR_FORMULA_ID, elem.IdFormula)
                                cmd.Parameters.AddWithValue(PAR_ID_DA, _daID)
                                cmd.ExecuteNonQuery()
                            End Using

                            ' Aggiornamento della data di modifica
                            Using cmd As New SqliteCommand(SQL_AGGIORNA_DATA_EDIT_NOW_X_ID_T, conn, trx)
                                cmd.Parameters.AddWithValue(PAR_FORMULA_ID, elem.IdFormula)
                                ' Adesso is called separately for each statement, so the
                                ' timestamps within one formula may differ slightly.
                                cmd.Parameters.AddWithValue(PAR_DATA, A.DatabaseInit.Adesso())
                                cmd.ExecuteNonQuery()
                            End Using


                            ' Registra versione della formula con la nuova descrizione
                            VersioniFormule.RegistraVersione(conn, trx, elem.IdFormula, _daTesto & spTra & _aTesto, A.DatabaseInit.Adesso(), Nothing)


                            ' Registrazione nel log
                            Using cmd As New SqliteCommand(SQL_LOG_INSERisciAggiorna_T, conn, trx)
                                cmd.Parameters.AddWithValue(PAR_DATA_INSERIMENTO, A.DatabaseInit.Adesso())
                                ' The current user, or TESTO_VUOTO when it is Nothing, is bound to
                                ' PAR_OPERAZIONE.
                                cmd.Parameters.AddWithValue(PAR_OPERAZIONE, If(A.DatabaseInit.CurrentUser, TESTO_VUOTO))
                                cmd.Parameters.AddWithValue(PAR_ID_RECORD, elem.IdFormula)
                                cmd.Parameters.AddWithValue(PAR_TABELLA, DESCRIZIONE_DI & _daTesto & VARIATO_IN & _aTesto)
                                cmd.ExecuteNonQuery()
                            End Using

                        Next
                        ' Commit happens only after every formula has succeeded.
                        trx.Commit()
                    Catch
                        trx.Rollback()
                        ' After rollback the exception is rethrown to the outer catch, which shows
                        ' it; FormuleAggiornate stays unchanged.
                        Throw
                    End Try
                End Using

            End Using

            ' Salva il numero di formule aggiornate e chiudi il form
            _FormuleAggiornate = elementiSelezionati.Count

            ' At this point FormuleAggiornate equals the number of selected formulas, not the
            ' number of rows the update query changed.
            MessageBox.Show(Traduzioni.Trad(msgSostFormuleAggiornato_01) & elementiSelezionati.Count & Traduzioni.Trad(msgSostFormuleAggiornato_02) &
                            Environment.NewLine & Environment.NewLine & Traduzioni.Trad(msgSostFormuleCopia),
                            Traduzioni.Trad(msgLIBELLULA), MessageBoxButtons.OK, MessageBoxIcon.Information)

            ' OK tells the caller that FormuleAggiornate is valid.
            Me.DialogResult = DialogResult.OK
            Me.Close()

        Catch ex As Exception
            ' No DialogResult is set here, so the dialog stays open and the user can retry or
            ' cancel.
            MessageBox.Show(ex.Message, Traduzioni.Trad(msgErrore), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class
