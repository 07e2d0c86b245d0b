' Manages the safety-data-sheet tab and the cost-history tab of the raw-materials form, plus the
' "sheet registered" marker in the main materials grid. CaricaScheda fills the signal-word combo,
' the pictogram checklist, the CLP phrase grid and the notes. User edits raise change events that
' set _schedaModificata, and SalvaSchedaSicurezza writes everything back in one SQLite
' transaction. _caricamentoScheda is raised while code fills the controls, so those programmatic
' changes are not mistaken for user edits. PreparaTabSchedaSicurezza must run first, because it
' builds _vistaFrasiClp, and ApplicaModificheSchedaSicurezza returns early until that table
' exists.
Imports System.Globalization
Imports MacroMix.Dati

Partial Public Class FrmMateriePrime
    Inherits Form

#Region "Variabili di classe - Tag di riga"
    ' Colore del testo delle righe con scheda di sicurezza registrata
    Private ReadOnly _coloreTestoSchedaRegistrata As Color = Color.FromArgb(39, 128, 72)

    ' Tabella delle frasi CLP mostrata nella griglia della scheda
    Private _vistaFrasiClp As DataTable
    ''' <summary>
    ''' Id of the material whose sheet is shown, or zero or less for none. It is the target of every
    ''' save and lets ApplicaModificheSchedaSicurezza skip reloading the same material.
    ''' </summary>
    Private _idUltimaMateriaCaricata As Integer
    ''' <summary>
    ''' Set by AvvisaModificheScheda on user edits and cleared by CaricaScheda or a completed save.
    ''' It decides whether the save button is enabled and whether the user is asked to save before
    ''' switching material.
    ''' </summary>
    Private _schedaModificata As Boolean
    ''' <summary>
    ''' True while code is filling the sheet controls, so the change handlers ignore those changes
    ''' instead of marking the sheet as modified.
    ''' </summary>
    Private _caricamentoScheda As Boolean
    ''' <summary>
    ''' Read permission for the cost history, set by ControllaPermessiCronologiaCosti and checked by
    ''' CaricaCronologiaCosti.
    ''' </summary>
    Private _permessoCronologiaCosti As Boolean
#End Region

#Region "Metodi di classe - Tag di riga"
    ' Aggiunge la colonna con lo stato di registrazione della scheda di sicurezza
    Private Sub AggiungiColonnaSchedaRegistrata()
        ' Returns unless a column with this name already exists: the method replaces that column
        ' and never adds one from nothing.
        If Not dgvMateriePrime.Columns.Contains(NomeColonnaSchedaRegistrata) Then Return

        ' TrueValue and FalseValue are Long 1 and 0, the same Int64 values that SchedaRegistrata
        ' reads and ConfermaSchedaRegistrata writes.
        Dim CheckboxCol = New DataGridViewCheckBoxColumn With {
            .Name = NomeColonnaSchedaRegistrata,
            .HeaderText = Trad(TitoloColonnaSchedaRegistrata),
            .DataPropertyName = NomeColonnaSchedaRegistrata,
            .TrueValue = 1L,
            .FalseValue = 0L,
            .Width = 80,
            .ToolTipText = Trad(ToolTipSchedaRegistrata)
        }

        ' Spostiamo la colonna subito dopo il nome commerciale
        Call dgvMateriePrime.Columns.Remove(NomeColonnaSchedaRegistrata)
        ' Add puts the new column last. DisplayIndex below changes only where it is shown, and if
        ' the commercial-name column is absent the checkbox stays at the end.
        Call dgvMateriePrime.Columns.Add(CheckboxCol)
        If dgvMateriePrime.Columns.Contains(NomeColonnaNomeCommerciale) Then
            CheckboxCol.DisplayIndex = dgvMateriePrime.Columns(NomeColonnaNomeCommerciale).DisplayIndex + 1
        End If
    End Sub

    ' Legge lo stato di registrazione della scheda dalla riga dati corrente
    Private Shared Function SchedaRegistrata(ByVal Riga As DataRowView) As Boolean
        ' A null row, or a table without the column, counts as not registered.
        If Riga Is Nothing OrElse Not Riga.Row.Table.Columns.Contains(NomeColonnaSchedaRegistrata) Then Return False

        Dim Valore As Object = Riga(NomeColonnaSchedaRegistrata)
        ' DBNull counts as not registered, and any non-zero number counts as registered: 1 or -1
        ' give True, 0 gives False.
        Return Valore IsNot Nothing AndAlso Valore IsNot DBNull.Value AndAlso Convert.ToInt64(Valore) <> 0
    End Function

    ' Conferma dal Magazzino Materie Prime la registrazione manuale della scheda
    Private Sub ConfermaSchedaRegistrata(ByVal Riga As DataRowView,
                                         ByVal IdMateria As Integer)
        ' Returns without effect for a null row, an id of zero or less, or a table that lacks the
        ' marker column.
        If Riga Is Nothing OrElse IdMateria <= 0 OrElse Not dtMaterie.Columns.Contains(NomeColonnaSchedaRegistrata) Then Return

        Try
            Using Connessione = ApriConnessione()
                ' The insert and the action-log entry share one transaction, so Commit runs only
                ' after both succeed. An exception before it skips the commit.
                Using Transazione As SqliteTransaction = Connessione.BeginTransaction()
                    Using Comando As New SqliteCommand(QueryInserisciSchedaRegistrata, Connessione, Transazione)
                        Call Comando.Parameters.AddWithValue(ParametroIdMateria, IdMateria)
                        Call Comando.ExecuteNonQuery()
                    End Using
                    ' The log text is the identifier, SeparatoreRif, the commercial name and a
                    ' fixed description, all taken from the current row.
                    Call RegistraAzione(Connessione,
                                       Transazione,
                                       MacroArea,
                                       IdMateria,
                                       Convert.ToString(Riga(NomeColonnaIdentificativo)) & SeparatoreRif & Convert.ToString(Riga(NomeColonnaNomeCommerciale)) & DescrizioneAzioneSchedaRegistrata)
                    Transazione.Commit()
                End Using
            End Using

            ' The in-memory row is updated only after the commit has succeeded.
            Dim VistaSottostante = Riga.Row
            ' The row state is captured first. Calling AcceptChanges on a row that already had
            ' pending edits would accept those edits too, so it is called only for rows that were
            ' Unchanged.
            Dim EraNonModificata = VistaSottostante.RowState = DataRowState.Unchanged

            VistaSottostante(NomeColonnaSchedaRegistrata) = 1L
            ' Keeps the locally set marker from looking like a pending edit of an otherwise
            ' untouched row.
            If EraNonModificata Then Call VistaSottostante.AcceptChanges()
            ' Repaints the grid so DisegnaColonnaSchedaRegistrata recolours the row.
            Call dgvMateriePrime.Invalidate()

        Catch Ecc As Exception
            ' On any failure the message is shown and the grid row is left as it was.
            Call MessageBox.Show(Ecc.Message, Trad(TitoloErrore), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ' Evidenzia le righe delle materie con scheda registrata
    Private Sub DisegnaColonnaSchedaRegistrata(ByVal sender As Object,
                                               ByVal e As DataGridViewCellFormattingEventArgs)
        ' Formatting events can carry row indexes outside the row collection, so they are filtered
        ' out.
        If e.RowIndex < 0 OrElse e.RowIndex >= dgvMateriePrime.Rows.Count Then Return

        Dim Riga = TryCast(dgvMateriePrime.Rows(e.RowIndex).DataBoundItem, DataRowView)
        ' Rows not bound to a DataRowView, or not registered, keep their default style.
        If Not SchedaRegistrata(Riga) Then Return

        ' Applies to every cell of the row, not only the checkbox column. Selected rows get their
        ' own light text colour.
        e.CellStyle.ForeColor = _coloreTestoSchedaRegistrata
        e.CellStyle.SelectionForeColor = Color.FromArgb(225, 230, 238)
    End Sub
#End Region

#Region "Metodi di classe - Schede di sicurezza"

    Private Sub PreparaTabSchedaSicurezza()
        ' Keeps the change handlers quiet while the combos and lists are refilled. The Finally
        ' block always clears the flag.
        _caricamentoScheda = True

        Try
            ' Elenco delle parole di avvertenza
            cmbXFornFornitore.Items.Clear()
            ' Index 0 means "no signal word", so combo index i+1 stands for ParoleDiAvvertenza(i).
            ' CaricaScheda and SalvaSchedaSicurezza both rely on this offset.
            cmbXFornFornitore.Items.Add(Trad(VoceNessunaAvvertenza))
            Call cmbXFornFornitore.Items.AddRange(FrasiCLP.ParoleDiAvvertenza.Select(Function(Parola) Trad(Parola)).ToArray)
            cmbXFornFornitore.SelectedIndex = 0

            ' Elenco dei Pittogrammi per lista di controllo
            Call clbXFornCertificazioni.Items.Clear()
            ' Items hold translated text, yet load and save take its first five characters as the
            ' pictogram code. Each translation must therefore start with the code and be at least
            ' five characters long, or Substring throws.
            Call clbXFornCertificazioni.Items.AddRange(FrasiCLP.Pittogrammi.Select(Function(Pittogramma) Trad(Pittogramma)).ToArray)

            ' Inizializza combo del filtro per tipo di frase
            Call cmbXFornFiltra.Items.Clear()
            ' The order matters: AggiornaFiltroScheda maps indexes 1 to 3 to FiltroTipoFrasi1..3,
            ' and index 0 to no type filter.
            Call cmbXFornFiltra.Items.AddRange(New Object() {
                Trad(VoceFiltroFrasiTutte),
                Trad(VoceFiltroFrasiTipo1),
                Trad(VoceFiltroFrasiTipo2),
                Trad(VoceFiltroFrasiTipo3)
            })
            ' Raises FiltraGridScheda. On the first call the phrase table does not exist yet, so
            ' AggiornaFiltroScheda returns at once.
            cmbXFornFiltra.SelectedIndex = 0

            ' Inizializzazione griglia frasi
            Call PopolaViewFrasiClp()

            ' The three columns are created once. If any one is missing, all grid columns are
            ' cleared and rebuilt, and later calls reuse them.
            If colClpSel Is Nothing OrElse colClpCodice Is Nothing OrElse colClpTesto Is Nothing Then
                Call dgvFornitoreXMP.Columns.Clear()
                ' The selection checkbox is bound to the Boolean column and is the only editable
                ' column, since code and text are ReadOnly.
                colClpSel = New DataGridViewCheckBoxColumn With {
                    .DataPropertyName = NomeColonnaFrasiCLPP,
                    .FillWeight = 7.0F,
                    .HeaderText = Trad(TitoloColonnaFrasiP),
                    .MinimumWidth = 6,
                    .Name = NomeColonnaGridFrasiP
                }
                colClpCodice = New DataGridViewTextBoxColumn With {
                    .DataPropertyName = NomeColonnaFrasiCLPC,
                    .FillWeight = 14.0F,
                    .HeaderText = Trad(TitoloColonnaFrasiCodice),
                    .MinimumWidth = 6,
                    .Name = NomeColonnaGridFrasiCodice,
                    .ReadOnly = True
                }
                colClpTesto = New DataGridViewTextBoxColumn With {
                    .DataPropertyName = NomeColonnaTestoFraseCLP,
                    .FillWeight = 79.0F,
                    .HeaderText = Trad(TitoloColonnaFrasiTesto),
                    .MinimumWidth = 6,
                    .Name = NomeColonnaGridFrasiTesto,
                    .ReadOnly = True
                }
                ' The order passed to AddRange is the display order: selection, code, text.
                Call dgvFornitoreXMP.Columns.AddRange(New DataGridViewColumn() {colClpSel, colClpCodice, colClpTesto})
            End If

            ' With column generation off, binding the table does not add grid columns for the type
            ' and order fields.
            dgvFornitoreXMP.AutoGenerateColumns = False
            ' AllCells row sizing, together with the wrap mode set on the text column, lets each
            ' row grow to show the whole phrase.
            dgvFornitoreXMP.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells

            ' Adatta l'altezza delle righe al testo della frase
            colClpTesto.DefaultCellStyle.WrapMode = DataGridViewTriState.True
            ' Binds the DefaultView of the newly built table, the same view whose Sort and
            ' RowFilter are set elsewhere.
            dgvFornitoreXMP.DataSource = _vistaFrasiClp.DefaultView


            ' UI
            ' Abilita o disabilita la modifica della scheda in base alle impostazioni utente
            txtXFornNote.ReadOnly = Not puoModificare
            ' Without permission the grid and notes are read-only. The pictogram list is not
            ' disabled; its ItemCheck handler undoes user clicks instead.
            dgvFornitoreXMP.ReadOnly = Not puoModificare
            cmbXFornFornitore.Enabled = puoModificare
            btnXFornGiacenze.Visible = puoModificare

        Catch Ecc As Exception
            ' Errors from the database or from building the table are only reported, and the tab
            ' stays partly set up.
            Call MessageBox.Show(Ecc.Message, Trad(TitoloSchedaSicurezza), MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
            _caricamentoScheda = False
        End Try
    End Sub

    ' Imposta una struttura dati per la griglia delle frasi SDS
    Private Sub PopolaViewFrasiClp()
        ' Case-sensitive, so primary-key lookups by phrase code respect letter case.
        Dim VistaFrasi As New DataTable With {.CaseSensitive = True}
        Call VistaFrasi.Columns.Add(NomeColonnaFrasiCLPP, GetType(Boolean))
        Call VistaFrasi.Columns.Add(NomeColonnaFrasiCLPC, GetType(String))
        Call VistaFrasi.Columns.Add(NomeColonnaTipoFraseCLP, GetType(String))
        Call VistaFrasi.Columns.Add(NomeColonnaTestoFraseCLP, GetType(String))
        Call VistaFrasi.Columns.Add(NomeColonnaOrdineFrasi, GetType(Integer))
        ' The key on the code column is what makes Rows.Find in CaricaScheda possible. A duplicate
        ' code from the query makes Rows.Add throw, which aborts the whole build.
        VistaFrasi.PrimaryKey = {VistaFrasi.Columns(NomeColonnaFrasiCLPC)}

        Using Connessione = ApriConnessione()
            Using Comando As New SqliteCommand(QuerySelezionaFrasiCLP, Connessione)
                Using Lettore = Comando.ExecuteReader()
                    While Lettore.Read()
                        Dim CodiceFrase = Lettore.GetString(0)
                        ' Reader columns are 0 code, 1 type, 2 text (translated with its code) and
                        ' 3 order. Every row starts unselected.
                        Call VistaFrasi.Rows.Add(False, CodiceFrase, Lettore.GetString(1), FrasiCLP.TradFraseCLP(CodiceFrase, Lettore.GetString(2)), Lettore.GetInt32(3))
                    End While
                End Using
            End Using
        End Using

        ' Marks all loaded rows as Unchanged.
        Call VistaFrasi.AcceptChanges()
        ' The view is sorted by the order column from the query, not by code.
        VistaFrasi.DefaultView.Sort = NomeColonnaOrdineFrasi
        ' Assigned only after a complete load, so a failure leaves any previous table in place.
        _vistaFrasiClp = VistaFrasi
    End Sub

    ' Chiede di salvare le modifiche in sospeso e carica la scheda della materia selezionata
    Private Sub ApplicaModificheSchedaSicurezza()
        ' Does nothing until PreparaTabSchedaSicurezza has built the phrase table.
        If _vistaFrasiClp Is Nothing Then Return
        Dim IdCorrente = IdSelezionato()
        ' Reselecting the material already shown keeps unsaved edits. An id of zero or less always
        ' goes on to CaricaScheda, which clears and disables the panel.
        If IdCorrente > 0 AndAlso IdCorrente = _idUltimaMateriaCaricata Then Return

        ' AndAlso short-circuits, so the existence query and the question run only when the
        ' earlier conditions hold. For a material deleted meanwhile there is no prompt, and
        ' answering No lets CaricaScheda discard the edits.
        If _schedaModificata AndAlso _idUltimaMateriaCaricata > 0 AndAlso puoModificare AndAlso
           MateriaPrimaEsistente(_idUltimaMateriaCaricata) AndAlso
           MessageBox.Show(Trad(TestoConfermaSalvataggioScheda), Trad(TitoloSchedaSicurezza), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            ' The result is ignored: a failed save shows its own message and loading still
            ' proceeds, dropping the unsaved edits.
            Call SalvaSchedaSicurezza()
        End If

        Call CaricaScheda(IdCorrente)
    End Sub

    ' Verifica che la materia prima sia ancora presente in archivio
    Private Function MateriaPrimaEsistente(ByVal IdMateria As Integer) As Boolean
        Using Connessione = ApriConnessione()
            Using Comando As New SqliteCommand(QueryContaMateriaPrima, Connessione)
                Call Comando.Parameters.AddWithValue(ParametroIdMateria, IdMateria)
                ' Counts matching rows; any count above zero means the material still exists.
                Return Convert.ToInt32(Comando.ExecuteScalar()) > 0
            End Using
        End Using
    End Function

    ' Carica nella scheda parola di avvertenza, pittogrammi, frasi e note della materia
    Private Sub CaricaScheda(ByVal IdMateria As Integer)
        ' Suppresses change handlers for the whole load, including the early return for no
        ' material.
        _caricamentoScheda = True
        Dim Scheda As SchedaSicurezza

        Try
            ' Set before any reading, so a later save targets this material even if the read below
            ' fails.
            _idUltimaMateriaCaricata = IdMateria
            _schedaModificata = False

            ' Every control is reset first, so nothing from the previous material survives a
            ' failed load or an empty selection.
            For Each RigaFrase As DataRow In _vistaFrasiClp.Rows
                RigaFrase(NomeColonnaFrasiCLPP) = False
            Next
            cmbXFornFornitore.SelectedIndex = 0
            For Pos = 0 To clbXFornCertificazioni.Items.Count - 1
                Call clbXFornCertificazioni.SetItemChecked(Pos, False)
            Next
            Call txtXFornNote.Clear()

            ' No material: the panel is disabled and a message shown. The Finally block still runs
            ' and disables saving, because the id is zero or less.
            If IdMateria <= 0 Then
                pnlDettaglioFornitore.Enabled = False
                lblXFornGiacenze.ForeColor = SystemColors.GrayText
                lblXFornGiacenze.Text = Trad(TestoNessunaMateriaSelezionata)
                Return
            End If

            pnlDettaglioFornitore.Enabled = True
            Using Connessione = ApriConnessione()
                ' The connection is held only for the read.
                Scheda = FrasiCLP.LeggiSchedaSicurezza(Connessione, IdMateria)
            End Using

            ' IndexOf returns -1 for a signal word not in the list, which gives combo index 0
            ' ("none"). A word at position 1 gives index 2.
            Dim PosAvvertenza = Array.IndexOf(FrasiCLP.ParoleDiAvvertenza, Scheda.SignalWord)
            cmbXFornFornitore.SelectedIndex = PosAvvertenza + 1
            For Pos = 0 To clbXFornCertificazioni.Items.Count - 1
                ' Takes the pictogram code from the first five characters of the displayed text,
                ' the same rule the save uses.
                Dim CodicePittogramma = Convert.ToString(clbXFornCertificazioni.Items(Pos)).Substring(0, 5)
                Call clbXFornCertificazioni.SetItemChecked(Pos, Scheda.Pittogrammi.Contains(CodicePittogramma))
            Next

            For Each Frase As FraseCLP In Scheda.Frasi
                ' Looks up the key; phrase codes missing from the table are silently skipped.
                Dim RigaFrase = _vistaFrasiClp.Rows.Find(Frase.Codice)
                If RigaFrase IsNot Nothing Then
                    RigaFrase(NomeColonnaFrasiCLPP) = True
                End If
            Next

            txtXFornNote.Text = Scheda.Note
            ' A registered sheet gets an empty grey label, otherwise a red "not registered"
            ' warning.
            lblXFornGiacenze.ForeColor = If(Scheda.Registrata, SystemColors.GrayText, Color.Firebrick)
            lblXFornGiacenze.Text = If(Scheda.Registrata, TestoVuoto, Trad(StatoSchedaNonRegistrata))

        Catch Ecc As Exception
            Call MessageBox.Show(Ecc.Message, Trad(TitoloSchedaSicurezza), MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
            ' Runs on every path, so the flag is cleared and the save button updated even after
            ' the early return or an error.
            _caricamentoScheda = False
            Call AbilitaPulsanteSalvataggioScheda()
        End Try
    End Sub

    ' Segnala che la scheda ha modifiche non salvate
    Private Sub AvvisaModificheScheda()
        ' Changes made while a sheet is loading are not user edits.
        If _caricamentoScheda Then Return

        _schedaModificata = True
        lblXFornGiacenze.ForeColor = Color.Firebrick
        lblXFornGiacenze.Text = Trad(StatoSchedaModificata)
        Call AbilitaPulsanteSalvataggioScheda()
    End Sub

    ' Abilita il salvataggio solo se ci sono modifiche e l'utente ha il permesso
    Private Sub AbilitaPulsanteSalvataggioScheda()
        ' Saving needs edit permission, unsaved changes and a loaded material, the same test
        ' SchedaConModifiche uses.
        btnXFornGiacenze.Enabled = puoModificare AndAlso _schedaModificata AndAlso _idUltimaMateriaCaricata > 0
    End Sub

    ' Modifica del testo Note
    Private Sub ModificaNoteScheda(ByVal sender As Object,
                                   ByVal e As EventArgs) Handles txtXFornNote.TextChanged
        ' Any text change, including Clear and assignment during loading, arrives here; during
        ' loading AvvisaModificheScheda ignores it.
        AvvisaModificheScheda()
    End Sub
    Private Sub ModificaSelezioneLista(ByVal sender As Object,
                                       ByVal e As EventArgs) Handles cmbXFornFornitore.SelectedIndexChanged
        ' Signal-word changes made while loading or preparing the tab are ignored through the same
        ' flag.
        AvvisaModificheScheda()
    End Sub


    ' Registra solo le modifiche reali della lista dei pittogrammi
    Private Sub ApplicaModificheSelezionePittogrammi(ByVal sender As Object,
                                                     ByVal e As ItemCheckEventArgs) Handles clbXFornCertificazioni.ItemCheck
        ' Checks set in code during loading pass through unchanged, even for users without edit
        ' permission.
        If _caricamentoScheda Then Return
        If Not puoModificare Then
            ' ItemCheck fires before the state changes, so setting NewValue back to CurrentValue
            ' cancels the user's click.
            e.NewValue = e.CurrentValue
            Return
        End If

        AvvisaModificheScheda()
    End Sub

    ''' <summary>
    ''' A checkbox cell keeps its value in edit mode until the cell is left. Committing when it
    ''' turns dirty makes CellValueChanged fire on the click itself, so the sheet is marked modified
    ''' at once.
    ''' </summary>
    Private Sub ConfermaCheckGrid(sender As Object, e As EventArgs) Handles dgvFornitoreXMP.CurrentCellDirtyStateChanged
        ' Conferma subito il valore della casella di spunta
        If dgvFornitoreXMP.IsCurrentCellDirty Then Call dgvFornitoreXMP.CommitEdit(DataGridViewDataErrorContexts.Commit)
    End Sub
    Private Sub ModificaSelezioneGrid(ByVal sender As Object,
                                      ByVal e As DataGridViewCellEventArgs) Handles dgvFornitoreXMP.CellValueChanged
        ' The header row (index -1) and the read-only code and text columns are ignored.
        If e.RowIndex < 0 OrElse e.ColumnIndex <> colClpSel.Index Then Return
        AvvisaModificheScheda()
    End Sub

    ' Filtra la griglia delle frasi con criteri multipli
    Private Sub FiltraGridScheda(ByVal sender As Object,
                                 ByVal e As EventArgs) Handles cmbXFornFiltra.SelectedIndexChanged, txtXFornCerca.TextChanged, chkXFornPrincipale.CheckedChanged
        ' Type combo, search box and "selected only" box all rebuild the same combined filter.
        AggiornaFiltroScheda()
    End Sub
    ' Costruisce il filtro combinato delle frasi: tipo, ricerca testuale e sole frasi selezionate
    Private Sub AggiornaFiltroScheda()
        ' Filter events can fire before the phrase table exists.
        If _vistaFrasiClp Is Nothing Then Return

        ' Conditions build up here and are joined with OperatoreAnd at the end. With none, the
        ' join gives an empty string, which clears RowFilter and shows all phrases.
        Dim Condizioni As New List(Of String)

        ' Filtro per tipo di frase
        Select Case cmbXFornFiltra.SelectedIndex
            ' Index 0 ("all") or -1 adds no condition.
            Case 1 : Condizioni.Add(FiltroTipoFrasi1)
            Case 2 : Condizioni.Add(FiltroTipoFrasi2)
            Case 3 : Condizioni.Add(FiltroTipoFrasi3)
        End Select

        ' Filtro ricerca testuale con escape dei caratteri speciali LIKE
        Dim Ricerca = txtXFornCerca.Text.Trim()
        ' A blank or whitespace-only search adds no condition.
        If Ricerca <> TestoVuoto Then
            ' Escaped so LIKE wildcards typed by the user match literally. The same escaped text
            ' is placed twice in the expression.
            Dim RicercaEsc = EscapeLike(Ricerca)
            Condizioni.Add(FiltroRicercaInizio & RicercaEsc & FiltroRicercaCentro & RicercaEsc & FiltroRicercaFine)
        End If

        ' Filtro delle sole frasi selezionate
        If chkXFornPrincipale.Checked Then
            ' Keeps only rows whose checkbox is set.
            Condizioni.Add(FiltroSoloFrasiSelezionate)
        End If

        ' Filtro combinato finale
        _vistaFrasiClp.DefaultView.RowFilter = String.Join(OperatoreAnd, Condizioni)
    End Sub

    ' Salva la scheda e ne mostra l'esito
    Private Sub SalvaSchedaSicurezzaClick(ByVal sender As Object,
                                          ByVal e As EventArgs) Handles btnXFornGiacenze.Click
        ' SalvaSchedaSicurezza also returns True when nothing was written (no permission, no
        ' edits, material deleted), so the label then shows "saved" too. On False the error was
        ' already shown and the label is left unchanged.
        If SalvaSchedaSicurezza() Then
            lblXFornGiacenze.ForeColor = Color.DarkGreen
            lblXFornGiacenze.Text = Trad(StatoSchedaSalvata)
        End If
    End Sub

    ' Salva frasi, pittogrammi, parola di avvertenza e note della scheda corrente
    Private Function SalvaSchedaSicurezza() As Boolean
        ' Returns True when there is nothing to save, so callers can carry on as after a success.
        If Not puoModificare Then Return True
        If _idUltimaMateriaCaricata <= 0 OrElse Not _schedaModificata Then Return True

        Try
            ' EndEdit pushes any pending cell edit into the table first. Selected codes, pictogram
            ' codes (first five characters of checked items) and the signal word are then read
            ' from the controls: combo index minus one, so index 2 gives ParoleDiAvvertenza(1) and
            ' index 0 gives an empty string.
            dgvFornitoreXMP.EndEdit()
            ' Codici delle frasi selezionate
            Dim FrasiColonna = _vistaFrasiClp.Rows.Cast(Of DataRow).
                               Where(Function(Riga) CBool(Riga(NomeColonnaFrasiCLPP))).
                               Select(Function(Riga) CStr(Riga(NomeColonnaFrasiCLPC))).
                               ToList
            ' Codici dei pittogrammi selezionati
            Dim PitogrammiColonna = clbXFornCertificazioni.CheckedItems.Cast(Of Object).
                                    Select(Function(Voce) Convert.ToString(Voce).Substring(0, 5)).
                                    ToList
            ' Ricava la Parola di Avvertenza dalla scelta Utente
            Dim RifAvvertenza = If(cmbXFornFornitore.SelectedIndex > 0, FrasiCLP.ParoleDiAvvertenza(cmbXFornFornitore.SelectedIndex - 1), TestoVuoto)

            Using Connessione As SqliteConnection = ApriConnessione()

                ' The existence check runs outside the transaction. If the material is gone, the
                ' edits are dropped, the flag is cleared and True is returned without writing.
                Using ComandoVerifica As New SqliteCommand(QueryContaMateriaPrima, Connessione)
                    Call ComandoVerifica.Parameters.AddWithValue(ParametroIdMateria, _idUltimaMateriaCaricata)
                    ' Non esegue modifiche se la materia risulta eliminata
                    If Convert.ToInt32(ComandoVerifica.ExecuteScalar()) = 0 Then
                        _schedaModificata = False
                        Call AbilitaPulsanteSalvataggioScheda()
                        Return True
                    End If
                End Using

                ' All writes below succeed or fail together.
                Using Transazione As SqliteTransaction = Connessione.BeginTransaction()
                    Try
                        ' Replace-all approach: every association is deleted and each selected
                        ' code reinserted, so selecting no phrases leaves none stored.
                        Using Comando As New SqliteCommand(QueryEliminaFrasiAssociate, Connessione, Transazione)
                            Call Comando.Parameters.AddWithValue(ParametroIdMateria, _idUltimaMateriaCaricata)
                            Call Comando.ExecuteNonQuery()
                        End Using

                        ' One insert command per selected code, in table row order.
                        For Each CodiceFrase In FrasiColonna
                            Using ComandoFrase As New SqliteCommand(QueryInserisciFraseAssociata, Connessione, Transazione)
                                Call ComandoFrase.Parameters.AddWithValue(ParametroIdMateria, _idUltimaMateriaCaricata)
                                Call ComandoFrase.Parameters.AddWithValue(ParametroFrasiCodice, CodiceFrase)
                                Call ComandoFrase.ExecuteNonQuery()
                            End Using
                        Next

                        ' Stores the signal word (empty when "none"), the pictogram codes joined
                        ' with SeparatorePittogrammi, and the trimmed notes.
                        Using ComandoUpdate As New SqliteCommand(QueryAggiornaSchedaMateria, Connessione, Transazione)
                            Call ComandoUpdate.Parameters.AddWithValue(ParametroIdMateria, _idUltimaMateriaCaricata)
                            Call ComandoUpdate.Parameters.AddWithValue(ParametroParolaAvvertenzaDB, RifAvvertenza)
                            Call ComandoUpdate.Parameters.AddWithValue(ParametroPittogrammiDB, String.Join(SeparatorePittogrammi, PitogrammiColonna))
                            Call ComandoUpdate.Parameters.AddWithValue(ParametroNoteScheda, txtXFornNote.Text.Trim())
                            Call ComandoUpdate.ExecuteNonQuery()
                        End Using

                        ' The log text is a prefix, the phrase count and a suffix, plus the signal
                        ' word only when one is chosen. Three phrases with no word give prefix &
                        ' "3" & suffix.
                        Call RegistraAzione(Connessione, Transazione, MacroArea, _idUltimaMateriaCaricata,
                            PrefissoAzioneSalvataggioScheda & CStr(FrasiColonna.Count) & SuffissoAzioneSalvataggioScheda & If(RifAvvertenza <> TestoVuoto, PrefissoParoleAvvertenza & RifAvvertenza, TestoVuoto))
                        Transazione.Commit()

                    Catch
                        ' Rolls back, then rethrows to the outer Catch. That shows the message and
                        ' returns False, leaving _schedaModificata set so the button stays enabled
                        ' for a retry.
                        Call Transazione.Rollback()
                        Throw
                    End Try
                End Using
            End Using

            ' Reached only after a commit or an early return.
            _schedaModificata = False
            Call AbilitaPulsanteSalvataggioScheda()
            Return True

        Catch Ecc As Exception
            Call MessageBox.Show(Ecc.Message, Trad(TitoloErroreSalvataggioScheda), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ' Indica se la scheda corrente ha modifiche da salvare
    Private Function SchedaConModifiche() As Boolean
        ' Same condition as the save-button enablement.
        Return puoModificare AndAlso _schedaModificata AndAlso _idUltimaMateriaCaricata > 0
    End Function

    ' Mostra la scheda della cronologia costi solo agli utenti autorizzati
    Private Sub ControllaPermessiCronologiaCosti()
        ' Stored for CaricaCronologiaCosti, which returns at once without it.
        _permessoCronologiaCosti = Permessi.HaPermesso(AreaCronologiaCosti, Permessi.AzionePermesso.Lettura)
        ' Elimina la pagina della cronologia se l'utente non ha i permessi
        If Not _permessoCronologiaCosti Then
            ' The page is removed from TabControl1, not hidden, and the early return skips setting
            ' the header texts.
            TabControl1.TabPages.Remove(tpStatistiche)
            Return
        End If

        tpStatistiche.Text = Trad(TitoloTabCronologiaCosti)
        lblXFornNessunoStorico.Text = Trad(TitoloGraficoCosti)
        lblXFornGrafico.Text = Trad(TitoloRiepilogoCosti)
        colXFornData.HeaderText = Trad(TitoloColonnaDataCronologia)
        ' The cost header shows the currency symbol between PrefissoSimboloMoneta and
        ' SuffissoSimboloMoneta.
        colXFornVecchio.HeaderText = Trad(TitoloColonnaCostoCronologia) & PrefissoSimboloMoneta & Moneta.Simbolo & SuffissoSimboloMoneta
        colXFornNuovo.HeaderText = Trad(TitoloColonnaVariazioneCronologia)
    End Sub
#End Region

#Region "Metodi di classe - Cronologia costi"
    ' Carica grafico, elenco e riepilogo dei costi della materia selezionata
    Private Sub CaricaCronologiaCosti()
        If Not _permessoCronologiaCosti Then Return

        ' Pulisci la griglia della cronologia
        dgvStorico.Rows.Clear()

        ' Grid and summary are cleared before the guards, so no stale data stays on screen.
        txt_riepilogoCosti.Text = TestoVuoto
        Dim IdMateria = 0
        ' The id is read only when a row is selected, otherwise it stays 0.
        If RigaSelezionata() IsNot Nothing Then IdMateria = IdSelezionato()

        ' Nessuna riga selezionata nel magazzino
        If RigaSelezionata() Is Nothing Then
            ' No selected row: the chart is emptied with no message.
            GraficoCosti1.Svuota(TestoVuoto)
            Return
        End If

        ' Nessuna materia prima selezionata
        If IdMateria <= 0 Then
            ' A selected row with an id of zero or less gets a dedicated chart message.
            GraficoCosti1.Svuota(Trad(GraficoNessunaMateriaPrimaSelezionata))
            Return
        End If

        ' Carica la cronologia costi della materia prima selezionata
        Try
            Dim ValoriCosti = CaricaSerieCosti(IdMateria)
            ' An empty series shows a "no data" message instead of an empty chart.
            If ValoriCosti.Count = 0 Then
                GraficoCosti1.Svuota(Trad(GraficoNessunDatoCostoDisponibile))
                Return
            End If

            GraficoCosti1.ImpostaDati(ValoriCosti, Moneta.Simbolo)
            ' Walks from the last element to the first, so the grid lists points in reverse series
            ' order. Each point is compared with the element before it in the series.
            For Pos = ValoriCosti.Count - 1 To 0 Step -1
                ' Variazione percentuale rispetto al costo precedente
                Dim Variazione = TestoVuoto
                Dim ColoreVariazione = SystemColors.ControlText
                ' The first element, or a previous cost whose absolute value is 1e-7 or less, gets
                ' no variation; this avoids dividing by zero.
                If Pos > 0 AndAlso Math.Abs(ValoriCosti(Pos - 1).Costo) > 0.0000001 Then
                    ' Percentage change from the previous cost: 10 to 12 gives +20, and 10 to 8
                    ' gives -20.
                    Dim PercentualeVariazione = ((ValoriCosti(Pos).Costo - ValoriCosti(Pos - 1).Costo) / ValoriCosti(Pos - 1).Costo) * 100.0
                    ' A plus sign is added only to positive values; negative values carry their
                    ' own minus sign from formatting.
                    Variazione = (If(PercentualeVariazione > 0, PrefissoPositivoPerc, TestoVuoto)) & PercentualeVariazione.ToString(FormatoPercentuale, CultureInfo.CurrentCulture) & SuffissoPercentualeCronologia
                    ' A dead band of ±0.00001 keeps near-zero changes in the default colour. Rises
                    ' are red; falls get the same green as the registered-sheet text.
                    If PercentualeVariazione > 0.00001 Then
                        ColoreVariazione = StileApp.TemaRosso
                    End If
                    If PercentualeVariazione < -0.00001 Then
                        ColoreVariazione = Color.FromArgb(39, 128, 72)
                    End If
                End If

                ' Inserisci il punto nella lista
                Dim PosNuovoPunto = dgvStorico.Rows.Add(New Object() {ValoriCosti(Pos).Data.ToString(FormatoDataCorto, CultureInfo.CurrentCulture),
                                                                               ValoriCosti(Pos).Costo,
                                                                               Variazione})
                ' The index returned by Rows.Add targets the new row; only the variation cell is
                ' coloured.
                dgvStorico.Rows(PosNuovoPunto).Cells(colXFornNuovo.Index).Style.ForeColor = ColoreVariazione
            Next
            ' Leaves no row highlighted after filling.
            dgvStorico.ClearSelection()

            ' "Current" is the last element and the baseline the first, by list position.
            Dim CostoUltimo = ValoriCosti.Last.Costo
            Dim CostoPrimo = ValoriCosti.First.Costo
            Dim Formatta = Function(Costo As Double) Costo.ToString(FormatoARegistrazione, CultureInfo.CurrentCulture)
            ' Summary lines are current, minimum, maximum and, when possible, the overall change.
            Dim RiepilogoCosto = New List(Of String) From {Trad(TestoAttuale) & SeparatoreMin & Formatta.Invoke(CostoUltimo)}
            RiepilogoCosto.Add(Trad(TestoMin) & SeparatoreMin & Formatta.Invoke(ValoriCosti.Min(Function(Punto) Punto.Costo)))
            RiepilogoCosto.Add(Trad(TestoMax) & SeparatoreMin & Formatta.Invoke(ValoriCosti.Max(Function(Punto) Punto.Costo)))

            ' Variazione complessiva dal primo all'ultimo costo registrato
            If ValoriCosti.Count > 1 AndAlso Math.Abs(CostoPrimo) > 0.0000001 Then
                ' Needs more than one point and a non-zero first cost: a first cost of 10 and a
                ' last of 15 give +50.
                Dim VariazioneComplessiva = ((CostoUltimo - CostoPrimo) / CostoPrimo) * 100.0
                Call RiepilogoCosto.Add(Trad(TestoVariazione) & SeparatoreMin & (If(VariazioneComplessiva > 0, PrefissoPositivoPerc, TestoVuoto)) & VariazioneComplessiva.ToString(FormatoPercentuale, CultureInfo.CurrentCulture) & SuffissoPercentualeCronologia)
            End If
            ' Summary lines are joined with RigaMin.
            txt_riepilogoCosti.Text = String.Join(RigaMin, RiepilogoCosto)
        Catch Ecc As Exception
            ' Any error is shown as the chart message. Rows already added to the grid remain.
            GraficoCosti1.Svuota(Ecc.Message)
        End Try
    End Sub
#End Region

End Class
