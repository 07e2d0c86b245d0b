' Shows which formulas use the selected raw material, filters the materials grid, and saves
' material edits to SQLite. CaricaFormuleMateria queries the formulas for the selected material id
' and fills the formulas grid, and ColoraCellaIncidenza fills each row's change column. Opening a
' formula from that grid shows a modal dialog and then reloads the grid. Search text and extra
' conditions become a RowFilter on dtMaterie's DefaultView. Saving first ends pending edits, then
' validates added and modified rows, then writes them in one transaction with price history and
' action log entries, and finally reloads the materials and restores the selection.
Imports System.Text
Imports MacroMix.Dati

Partial Public Class FrmMateriePrime
    Inherits Form

    ''' <summary>
    ''' Gates the add and save handlers: while it is False they return without touching data, and
    ''' the cancel handler reloads without asking for confirmation.
    ''' </summary>
    Private _formInizializzata As Boolean
    ''' <summary>
    ''' Composition columns that must lie between 0 and 100: the weight and volume solids
    ''' percentages, the columns frmFormule reads as solids.
    ''' </summary>
    Private ReadOnly _colCompKeysFix() As String = {caa.ccm.qt(), caa.ccm.qU()}

    ''' <summary>
    ''' Rebuilds the formulas grid for the currently selected material, using the label overlay to
    ''' report an empty selection, no formulas, or an error instead of leaving a blank grid.
    ''' </summary>
    Private Sub CaricaFormuleMateria()
        ' Paired with ResumeLayout in Finally, so the grid always resumes layout even when the
        ' query throws.
        dgvFornitori.SuspendLayout()
        Try
            dgvFornitori.Rows.Clear()

            ' With no selected row, the message depends on the materials grid. If it is empty, the
            ' text says whether a search is active or no materials exist yet. Otherwise the
            ' overlay is hidden.
            If RigaSelezionata() Is Nothing Then
                If dgvMateriePrime.Rows.Count = 0 Then
                    MostraMessaggioPostit(If(txtXFornInserisciNota.Text.Trim() <> Costanti.Vuoto, Traduzioni.Trad(Costanti.MSG_NESSUNA_MP_CERCA), Traduzioni.Trad(Costanti.MSG_NESSUNA_MP_INSERISCI)))
                Else
                    MostraMessaggioPostit(Costanti.Vuoto)
                End If
                Return
            End If

            ' A non-positive id means the row has no database id yet, so there are no formulas to
            ' query.
            Dim selectedMpId As Integer = IdSelezionato()
            If selectedMpId <= 0 Then
                MostraMessaggioPostit(Traduzioni.Trad(Costanti.MSG_SELEZIONARE_MP))
                Return
            End If

            Using conn As SqliteConnection = ApriConnessione()
                Dim sqlKeysStr As String = Costanti.SQL_QUERY_MATERIE_PRIME_FOR_FORMULA

                Using cmdKeys As New SqliteCommand(sqlKeysStr, conn)
                    cmdKeys.Parameters.AddWithValue(Costanti.PARAM_ID_MP, selectedMpId)
                    Using rKey As SqliteDataReader = cmdKeys.ExecuteReader()
                        While rKey.Read()
                            ' Treats a NULL column as 0, so the divisions below see 0 rather than
                            ' throwing on DBNull.
                            Dim leggiDouble = Function(indice As Integer) If(rKey.IsDBNull(indice), 0.0, Convert.ToDouble(rKey.GetValue(indice)))
                            Dim percentualeMP As Double = leggiDouble(3)
                            Dim totaleFormula As Double = leggiDouble(4)
                            ' Incidence is column 5 divided by the formula total: for example 12 /
                            ' 200 = 0.06. A total of 0 gives 0 instead of dividing by zero.
                            Dim incidenzaAttuale As Double = If(totaleFormula > 0, leggiDouble(5) / totaleFormula, 0)
                            Dim deltaIncidenza As Double = If(totaleFormula > 0, leggiDouble(6) / totaleFormula, 0)
                            ' Column 7 divided by the material's percentage, for example 30 / 15 =
                            ' 2. A percentage of 0 gives 0.
                            Dim prezzoTotaleFormula As Double = If(percentualeMP > 0, leggiDouble(7) / percentualeMP, 0)
                            Dim deltaPrezzoFormula As Double = leggiDouble(8)
                            ' The cell order is formula id, two text columns, percentage,
                            ' incidence, and an empty placeholder that ColoraCellaIncidenza fills
                            ' right after.
                            Dim rowIdx As Integer = dgvFornitori.Rows.Add(
                                Convert.ToInt32(rKey.GetInt64(0)),
                                If(rKey.IsDBNull(1), Costanti.Vuoto, rKey.GetString(1)),
                                If(rKey.IsDBNull(2), Costanti.Vuoto, rKey.GetString(2)),
                                percentualeMP,
                                incidenzaAttuale,
                                Costanti.Vuoto
                            )
                            ' Must run after Rows.Add, because it writes into the row that call
                            ' returned.
                            ColoraCellaIncidenza(dgvFornitori.Rows(rowIdx), deltaIncidenza, incidenzaAttuale, prezzoTotaleFormula, deltaPrezzoFormula)
                        End While
                    End Using
                End Using
            End Using

            ' The overlay is shown only when the material is used in no formula. Otherwise the
            ' selection is cleared, so no row looks chosen before the user clicks.
            If dgvFornitori.Rows.Count = 0 Then
                MostraMessaggioPostit(Traduzioni.Trad(Costanti.MSG_NESSUNA_FORMULA))
            Else
                MostraMessaggioPostit(Costanti.Vuoto)
                dgvFornitori.ClearSelection()
            End If

        Catch ex As Exception
            ' Drops any rows added before the failure, so a partial list is never shown next to
            ' the error text.
            dgvFornitori.Rows.Clear()
            MostraMessaggioPostit(ex.Message)
        Finally
            dgvFornitori.ResumeLayout()
        End Try
    End Sub

    ''' <summary>
    ''' Ids of the formulas that use the material, read with the same query as the "used in" grid.
    ''' </summary>
    Private Function FormuleConMateria(idMateria As Integer) As List(Of Integer)
        ' Reads only column 0 of each row. Ids are added in query order and repeats are kept.
        Dim formule As New List(Of Integer)
        Using conn As SqliteConnection = ApriConnessione()
            Using cmd As New SqliteCommand(Costanti.SQL_QUERY_MATERIE_PRIME_FOR_FORMULA, conn)
                cmd.Parameters.AddWithValue(Costanti.PARAM_ID_MP, idMateria)
                Using lettore As SqliteDataReader = cmd.ExecuteReader()
                    While lettore.Read()
                        formule.Add(Convert.ToInt32(lettore.GetInt64(0)))
                    End While
                End Using
            End Using
        End Using
        Return formule
    End Function

    ''' <summary>
    ''' Fills the change cell in one of two ways. A near-zero delta gets the unchanged marker in
    ''' grey. Otherwise the text shows the delta, plus the relative change against the previous
    ''' incidence when that can be computed. The colour is red for a rise and green for a fall, and
    ''' a three-line tooltip shows the values passed in.
    ''' </summary>
    Private Sub ColoraCellaIncidenza(rowGrid As DataGridViewRow, deltaIncidenza As Double, incidenzaFormulaAttuale As Double, prezzoTotaleFormula As Double, DeltaDietrePrezzoFormula As Double)
        Dim cell As DataGridViewCell = rowGrid.Cells(colUltimoAggiornamento.Index)
        ' Deltas smaller than 0.0000005 count as no change, so rounding noise from the divisions
        ' does not colour the cell.
        If Math.Abs(deltaIncidenza) < 0.0000005 Then
            cell.Value = Costanti.INCIDENZA_INALTERATA
            cell.Style.ForeColor = StileApp.TemaGrigio
            cell.ToolTipText = Traduzioni.Trad(Costanti.TOOLTIP_MP_INCIDENZA_INALTERATA)
        Else
            ' The previous incidence is recovered from the current one: for example 0.06 - 0.01 =
            ' 0.05.
            Dim incidenzaPrecedente As Double = incidenzaFormulaAttuale - deltaIncidenza
            ' Only positive deltas get the sign prefix. Negative values already carry their own
            ' minus sign from ToString.
            Dim testoSegno = If(deltaIncidenza > 0, Costanti.PREFISSO_POSITIVO, Costanti.Vuoto)
            Dim testoCella = testoSegno & deltaIncidenza.ToString(Costanti.FORMATO_PERCENTUALE, System.Globalization.CultureInfo.CurrentCulture)
            ' When the previous incidence is about zero, the relative part is left out to avoid
            ' dividing by zero.
            If Math.Abs(incidenzaPrecedente) > 0.0000001 Then
                ' The relative change in percent: for example 0.01 / 0.05 * 100 = 20.
                Dim percentualeDietroAumentoPrezzoMP As Double = deltaIncidenza / incidenzaPrecedente * 100
                testoCella = testoCella & Costanti.ARG_SEPARATORE_PERC & (If(percentualeDietroAumentoPrezzoMP > 0, Costanti.PREFISSO_POSITIVO, Costanti.Vuoto)) & percentualeDietroAumentoPrezzoMP.ToString(Costanti.FORMATO_DECIMALE, System.Globalization.CultureInfo.CurrentCulture) & Costanti.SIMBOLO_PERCENTUALE
            End If
            cell.Value = testoCella
            ' Increases use the theme red. Decreases use a fixed green, since only the sign of the
            ' delta is tested here.
            cell.Style.ForeColor = If(deltaIncidenza > 0, StileApp.TemaRosso, Color.FromArgb(39, 128, 72))
            cell.ToolTipText = Traduzioni.Trad(Costanti.TOOLTIP_MP_INC_ATTUALE) & Costanti.ARG_SEPARATORE & Moneta.Formatta(prezzoTotaleFormula, Costanti.FORMATO_PERCENTUALE) & Environment.NewLine &
                               Traduzioni.Trad(Costanti.TOOLTIP_MP_PREZZO_TOT) & Costanti.ARG_SEPARATORE & Moneta.Formatta(DeltaDietrePrezzoFormula, Costanti.FORMATO_PERCENTUALE) & Environment.NewLine &
                               Traduzioni.Trad(Costanti.TOOLTIP_MP_DELTA) & Costanti.ARG_SEPARATORE & Moneta.Formatta(incidenzaPrecedente, Costanti.FORMATO_PERCENTUALE) & Costanti.ARG_SIMBOLO_SU & Moneta.Formatta(incidenzaFormulaAttuale, Costanti.FORMATO_PERCENTUALE)
        End If
    End Sub

    ''' <summary>
    ''' An empty message hides the label. A non-empty one is brought to the front so it covers the
    ''' grid.
    ''' </summary>
    Private Sub MostraMessaggioPostit(messaggio As String)
        lblSelezionaMP.Text = messaggio
        lblSelezionaMP.Visible = messaggio <> Costanti.Vuoto
        If lblSelezionaMP.Visible Then lblSelezionaMP.BringToFront()
    End Sub

    Private Sub dgvFormule_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvFornitori.CellContentClick
        ' Clicks on the header row arrive with RowIndex -1 and are ignored.
        If e.RowIndex >= 0 Then
            AprireFormulaSelezionata(e.RowIndex)
        End If
    End Sub

    Private Sub dgvFormule_KeyDown(sender As Object, e As KeyEventArgs) Handles dgvFornitori.KeyDown
        If e.KeyCode = Keys.Enter AndAlso dgvFornitori.CurrentRow IsNot Nothing Then
            ' Suppressing the key press stops the grid's default Enter handling from moving to the
            ' next row before the formula opens.
            e.SuppressKeyPress = True
            AprireFormulaSelezionata(dgvFornitori.CurrentRow.Index)
        End If
    End Sub

    ''' <summary>
    ''' Opens the formula whose id is in the clicked row. Rows without an id, or with a non-positive
    ''' one, are ignored.
    ''' </summary>
    Private Sub AprireFormulaSelezionata(rowIndex As Integer)
        Dim formulaIdValue = dgvFornitori.Rows(rowIndex).Cells(colForXMPId.Index).Value
        If formulaIdValue Is Nothing OrElse formulaIdValue Is DBNull.Value Then Exit Sub

        Dim formulaId As Integer = Convert.ToInt32(formulaIdValue)
        If formulaId <= 0 Then  ' Nessuna formula associata
            Exit Sub
        End If

        ' The dialog is modal and owned by this form, and the Using block disposes it once it
        ' closes.
        Using frmDettaglio As New frmFormule
            frmDettaglio.FormulaIDToLoad = formulaId
            frmDettaglio.StartPosition = FormStartPosition.CenterParent
            frmDettaglio.ShowInTaskbar = False
            frmDettaglio.ShowDialog(Me)
        End Using
        ' Necessario ricaricare la griglia delle formule poichè la formula potrebbe essere cambiata
        CaricaFormuleMateria()
    End Sub

    ''' <summary>
    ''' The text change and the search button share this sequence. The filter must be applied first,
    ''' so the selection and button states are computed against the filtered view.
    ''' </summary>
    Private Sub txtCercaMateria_TextChanged(sender As Object, e As EventArgs) Handles txtXFornInserisciNota.TextChanged, BCerca.Click
        Try
            ApplicaFiltroRicerca()
            AggiornaSelezioneDopoFiltro()
            AggiornaStatoPulsanti()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Traduzioni.Trad(Costanti.MSG_FILTRI_AVANZATI_ERRORE), MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the RowFilter from two parts: a bracketed group of LIKE conditions over the
    ''' searchable text columns, followed by the conditions from CondizioniFiltro. An empty list
    ''' yields an empty filter, which shows all rows.
    ''' </summary>
    Private Sub ApplicaFiltroRicerca()
        If dtMaterie IsNot Nothing Then
            Dim testoDiRicerca As String = txtXFornInserisciNota.Text.Trim()
            Dim cols As New List(Of String)
            If testoDiRicerca <> Costanti.Vuoto Then
                ' Con escape apici
                Dim testoCercaConEscape As String = EscapeLike(testoDiRicerca)
                Dim condSottoStringa As New List(Of String)
                ' Columns missing from the table are skipped, so the filter never names a column
                ' the DataView cannot resolve.
                For Each col As String In {Costanti.COL_COD_MP_INTERNAL, Costanti.COL_NOME_MP, Costanti.COL_NOTE_MP, Costanti.COL_NOME_ABBR_MP, Costanti.COL_DESC_CORTA_MP, Costanti.COL_FORNITORE_MP, Costanti.COL_RIFERIMENTO_MP}
                    ' Verifica per sicurezza nel caso la colonna manchi
                    If dtMaterie.Columns.Contains(col) Then
                        ' Each condition embeds the escaped search text between the LIKE
                        ' constants, so a single quote in the search box cannot end the string
                        ' literal.
                        condSottoStringa.Add(Costanti.ARG_LIKE_COL_APERTA & col & Costanti.ARG_LIKE_SX & testoCercaConEscape & Costanti.ARG_LIKE_SX_FINALE)
                    End If
                Next
                ' The bracketed group keeps the column alternatives together when they are joined
                ' with the other conditions.
                cols.Add(Costanti.ARG_PARENTESI_APERTA & String.Join(Costanti.QO, condSottoStringa) & Costanti.ARG_PARENTESI_CHIUSA)
            End If
            cols.AddRange(CondizioniFiltro())
            ' Setting RowFilter immediately re-filters the bound view. An invalid expression
            ' throws here, and the caller turns that into a warning dialog.
            dtMaterie.DefaultView.RowFilter = String.Join(Costanti.QU, cols)
        End If
    End Sub

    ''' <summary>
    ''' Replaces the quote, square brackets, asterisk and percent sign with their escape constants,
    ''' so they match literally inside a LIKE pattern. Every other character is copied unchanged.
    ''' </summary>
    Private Shared Function EscapeLike(testo As String) As String
        Dim sb As New StringBuilder()
        For Each carattere As Char In testo
            Select Case carattere
                Case "'"c
                    sb.Append(Costanti.ESC_APICE)
                    Continue For
                Case "["c
                    sb.Append(Costanti.ESC_QUADRA_APERTA)
                    Continue For
                Case "]"c
                    sb.Append(Costanti.ESC_QUADRA_CHIUSA)
                    Continue For
                Case "*"c
                    sb.Append(Costanti.ESC_ASTERISCO)
                    Continue For
                Case "%"c
                    sb.Append(Costanti.ESC_PERCENTUALE)
                    Continue For
            End Select
            sb.Append(carattere)
        Next
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Commits the cell being edited and the binding's current row edit. Without this, a value
    ''' still being typed would not be in dtMaterie, and RowState checks would miss it.
    ''' </summary>
    Private Sub ForzaChiusuraEdit()
        If dgvMateriePrime.DataSource Is Nothing Then Exit Sub

        dgvMateriePrime.EndEdit()
        ' The CurrencyManager comes from the form's BindingContext for the grid's data source, so
        ' it is the same manager the grid uses.
        Dim currencyManager As CurrencyManager = TryCast(BindingContext(dgvMateriePrime.DataSource), CurrencyManager)

        If currencyManager IsNot Nothing Then
            currencyManager.EndCurrentEdit()
        End If
    End Sub

    ''' <summary>
    ''' Ends pending edits first, then reports whether any row is Added or Modified. Deleted rows
    ''' are not counted.
    ''' </summary>
    Private Function ControllaRigheModificatePresenti() As Boolean
        If dtMaterie Is Nothing Then Return False
        ForzaChiusuraEdit()
        Return dtMaterie.Rows.Cast(Of DataRow).Any(Function(r) r.RowState = DataRowState.Added OrElse r.RowState = DataRowState.Modified)
    End Function

    Private Sub btnAggiungiMateria_Click(sender As Object, e As EventArgs) Handles BtnNuovaMP.Click
        If _formInizializzata AndAlso dtMaterie IsNot Nothing Then
            ' Ends pending edits before adding, so an unfinished edit on the current row is
            ' committed rather than lost.
            ForzaChiusuraEdit()
            ' Raw materials count under the licence's Altri limit.
            If Global.A.Licenza.PuoAggiungere(Global.A.Licenza.TipoLimite.Altri, 1, 0) Then
                ' Filters are reset first, so the new row is visible and SelezionaDataRow can
                ' select it.
                AzzeraFiltri()
                Dim nuovaRiga As DataRow = dtMaterie.NewRow()
                ' The default code is a prefix plus the current time. Two rows added within the
                ' same formatted time get the same code, which validation then reports as a
                ' duplicate.
                nuovaRiga(Costanti.COL_COD_MP_INTERNAL) = Costanti.PREFISSO_COD_NUOVO & DateTime.Now.ToString(Costanti.FORMATO_DATA_COD)
                nuovaRiga(Costanti.COL_NOME_MP) = Costanti.NOME_NUOVA_MP
                nuovaRiga(Costanti.COL_NOTE_MP) = Costanti.NOTE_NUOVA_MP
                nuovaRiga(Costanti.COL_NOME_ABBR_MP) = Costanti.Vuoto
                nuovaRiga(Costanti.COL_DESC_CORTA_MP) = Costanti.Vuoto
                nuovaRiga(Costanti.COL_FORNITORE_MP) = Costanti.Vuoto
                nuovaRiga(Costanti.COL_PREZZO_1KG_MP) = 0.0
                ' A default volume of 1 and a density of 7 both pass the validation ranges, so a
                ' new row fails only on fields the user must fill in.
                nuovaRiga(Costanti.COL_VOLUME_KG_M3_MP) = 1.0
                nuovaRiga(Costanti.COL_DENSITA_KG_DM3_MP) = 7.0
                nuovaRiga(Costanti.COL_SCHEDA_TECNICA_MP) = Costanti.Vuoto
                nuovaRiga(Costanti.COL_RIFERIMENTO_MP) = Costanti.Vuoto
                ' Every other column that is still NULL gets a zero or empty value for its type.
                ' The id column is skipped and stays NULL until the database assigns it.
                For Each col As DataColumn In dtMaterie.Columns
                    If col.ColumnName <> Costanti.COL_ID_MP AndAlso nuovaRiga.IsNull(col) Then
                        If col.DataType = GetType(String) Then
                            nuovaRiga(col) = Costanti.Vuoto
                        ElseIf col.DataType = GetType(Double) Then
                            nuovaRiga(col) = 0.0
                        Else
                            nuovaRiga(col) = 0L
                        End If
                    End If
                Next
                dtMaterie.Rows.Add(nuovaRiga)
                SelezionaDataRow(nuovaRiga)
                AggiornaStatoPulsanti()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The question is asked only when the form is initialised and unsaved changes exist. In every
    ''' case the handler reloads from the database, keeping the selected id.
    ''' </summary>
    Private Sub btnAnnullaModifiche_Click(sender As Object, e As EventArgs) Handles btnXFornTrova.Click
        If _formInizializzata AndAlso ControllaRigheModificatePresenti() Then
            If MessageBox.Show(Traduzioni.Trad(Costanti.MSG_CONFERMA_ANNULLA_MODIFICHE),
                               Traduzioni.Trad(Costanti.CAPTION_ANNULLA_MODIFICHE), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then
                Exit Sub
            End If
        End If
        ' The reload replaces dtMaterie's contents, which discards all pending Added and Modified
        ' rows.
        CaricaMaterie(IdSelezionato())
    End Sub

    Private Sub btnSalvaMaterie_Click(sender As Object, e As EventArgs) Handles BtnSalvaMP.Click, BSalvaNota.Click
        If Not _formInizializzata Then Exit Sub
        Dim righeModificate As Boolean = ControllaRigheModificatePresenti()
        ' When there are neither grid changes nor sheet changes, the handler just reports that the
        ' data is already saved.
        If Not righeModificate AndAlso Not SchedaConModifiche() Then
            MessageBox.Show(Traduzioni.Trad(Costanti.MSG_DATI_GIA_ALLINEATI),
                            Traduzioni.Trad(Costanti.CAPTION_SALVATAGGIO), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        ' Grid changes are written only while the licence is active. Sheet-only changes take the
        ' branch that updates the licence label.
        If Global.A.Licenza.Attiva() Then
            If righeModificate Then
                SalvaModificheMateriePrimeSuDB()
                Exit Sub
            End If
            lblLicenza.ForeColor = Color.DarkGreen
            lblLicenza.Text = Traduzioni.Trad(Costanti.MSG_ABBONAMENTO_MODTOT)
        End If
    End Sub

    ''' <summary>
    ''' A missing column or a NULL value reads as 0. The version argument lets the save path compare
    ''' the Original price with the current one.
    ''' </summary>
    Private Shared Function GetDoubleSicuro(ByVal row As DataRow, ByVal col As String, Optional ByVal versione As DataRowVersion = DataRowVersion.Default) As Double
        If Not row.Table.Columns.Contains(col) Then Return 0
        Dim v = row(col, versione)
        If (v Is Nothing OrElse v Is DBNull.Value) Then Return 0.0
        Return Convert.ToDouble(v)
    End Function

    ''' <summary>
    ''' Returns an empty string for a missing column. Convert.ToString turns DBNull into an empty
    ''' string, and the result is trimmed, so blank-only values count as empty.
    ''' </summary>
    Private Shared Function GetStringSicuro(ByVal row As DataRow, ByVal col As String) As String
        If Not row.Table.Columns.Contains(col) Then Return Costanti.Vuoto

        Return Convert.ToString(row(col)).Trim()
    End Function

    ''' <summary>
    ''' Runs in two passes. The first counts codes across all rows that are not deleted. The second
    ''' checks only Added and Modified rows and stops at the first error, which it selects and
    ''' reports. Returns True only when no error is found.
    ''' </summary>
    Private Function ValidaProgressiviMPRows() As Boolean
        ' Codes are compared ignoring case, so "ab1" and "AB1" count as the same code.
        Dim conteggiCodici As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)

        ' Unchanged rows are counted too, so a new or edited code that clashes with an already
        ' saved row is still caught.
        For Each rowMP As DataRow In dtMaterie.Rows
            If rowMP.RowState <> DataRowState.Deleted Then
                Dim cod As String = GetStringSicuro(rowMP, Costanti.COL_COD_MP_INTERNAL)
                conteggiCodici(cod) = If(conteggiCodici.ContainsKey(cod), conteggiCodici(cod) + 1, 1)
            End If
        Next

        For Each rowMP As DataRow In dtMaterie.Rows
            If rowMP.RowState = DataRowState.Added OrElse rowMP.RowState = DataRowState.Modified Then
                Dim cod As String = GetStringSicuro(rowMP, Costanti.COL_COD_MP_INTERNAL)
                Dim msg As String = Costanti.Vuoto
                ' The checks run in order and only the first failing one produces a message: empty
                ' code, duplicate code, empty name, negative price, volume not above 0, density
                ' outside 0 to 14, then the composition columns outside 0 to 100.
                If cod = Costanti.Vuoto Then
                    msg = Traduzioni.Trad(Costanti.MSG_VAL_MP_COD_EMPTY)
                ElseIf conteggiCodici(cod) > 1 Then
                    msg = Traduzioni.Trad(Costanti.MSG_VAL_MP_COD_DUP) & cod & Traduzioni.Trad(Costanti.MSG_VAL_MP_COD_DUP_RESET)
                ElseIf GetStringSicuro(rowMP, Costanti.COL_NOME_MP) = Costanti.Vuoto Then
                    msg = Traduzioni.Trad(Costanti.MSG_VAL_MP_NAME_EMPTY)
                    ' Verifiche di dominio MP inserita
                ElseIf GetDoubleSicuro(rowMP, Costanti.COL_PREZZO_1KG_MP) < 0 Then
                    msg = Traduzioni.Trad(Costanti.MSG_VAL_MP_PRICE_NEG)
                ElseIf GetDoubleSicuro(rowMP, Costanti.COL_VOLUME_KG_M3_MP) <= 0 Then
                    msg = Traduzioni.Trad(Costanti.MSG_VAL_MP_VOLUME)
                ElseIf GetDoubleSicuro(rowMP, Costanti.COL_DENSITA_KG_DM3_MP) < 0 OrElse GetDoubleSicuro(rowMP, Costanti.COL_DENSITA_KG_DM3_MP) > 14 Then
                    msg = Traduzioni.Trad(Costanti.MSG_VAL_MP_DENSITY)
                Else
                    For Each col As String In _colCompKeysFix
                        Dim val As Double = GetDoubleSicuro(rowMP, col)
                        If val < 0 OrElse val > 100 Then
                            msg = col & Traduzioni.Trad(Costanti.MSG_VAL_MP_COMP)
                            Exit For
                        End If
                    Next
                End If
                ' Messaggio vuoto se nessun errore trovato
                If msg <> Costanti.Vuoto Then
                    ' If the filter hides the invalid row, the filters are cleared and selection
                    ' is tried again, so the user sees the row the message refers to.
                    If Not SelezionaDataRow(rowMP) Then
                        ' Riga non visibile: riprovo dopo aver azzerato i filtri
                        AzzeraFiltri()
                        SelezionaDataRow(rowMP)
                    End If
                    MessageBox.Show(Traduzioni.Trad(Costanti.MSG_VAL_MP_PREFIX) &
                                    If(cod = Costanti.Vuoto, Traduzioni.Trad(Costanti.MSG_RIGA_NOVA), cod) &
                                    Costanti.ARG_SEPARATORE & msg,
                                    Traduzioni.Trad(Costanti.CAPTION_SALVATAGGIO),
                                    MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return False
                End If
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Maps Double to Real, and Integer or Long to Integer. Every other column type is sent as
    ''' Text.
    ''' </summary>
    Private Shared Function GetSqliteType(tipo As Type) As SqliteType
        If tipo = GetType(Double) Then
            Return SqliteType.Real
        ElseIf tipo = GetType(Long) OrElse tipo = GetType(Integer) Then
            Return SqliteType.Integer
        Else
            Return SqliteType.Text
        End If
    End Function

    ''' <summary>
    ''' Turns NULL into the empty or zero value for the column type, matching the defaults used for
    ''' new rows. Code and name are trimmed, so stored values agree with the validation, which also
    ''' trimmed them.
    ''' </summary>
    Private Shared Function GetValoreDB(row As DataRow, col As DataColumn) As Object
        Dim v As Object = row(col)
        If v Is Nothing OrElse v Is DBNull.Value Then
            If col.DataType = GetType(String) Then
                Return Costanti.Vuoto
            ElseIf col.DataType = GetType(Double) Then
                Return 0.0
            Else
                Return 0L
            End If
        ElseIf col.ColumnName = Costanti.COL_COD_MP_INTERNAL OrElse col.ColumnName = Costanti.COL_NOME_MP Then
            Return Convert.ToString(v).Trim()
        Else
            Return v
        End If
    End Function

    ''' <summary>
    ''' Writes every Added and Modified row in one transaction. Any failure rolls back all of them
    ''' and returns False. On success it reloads the grid, reports the counts and returns True.
    ''' </summary>
    Private Function SalvaModificheMateriePrimeSuDB() As Boolean
        If Not _formInizializzata Then Return False
        ForzaChiusuraEdit()

        ' Prendo solo le righe aggiunte o modificate
        Dim rowsToProcess = dtMaterie.Rows.Cast(Of DataRow) _
                         .Where(Function(r) r.RowState = DataRowState.Added OrElse r.RowState = DataRowState.Modified) _
                         .ToList()

        ' With nothing to save, it returns True without validating or opening a connection.
        If rowsToProcess.Count = 0 Then Return True

        ' Controllo formale validazione
        If Not ValidaProgressiviMPRows() Then Return False

        ' Every column except the id is written, so the database assigns ids for inserts, and
        ' updates never change an id.
        Dim colComp = dtMaterie.Columns.Cast(Of DataColumn) _
                       .Where(Function(c) c.ColumnName <> Costanti.COL_ID_MP).ToList()

        ' The column list and the parameter list come from the same colComp sequence, so their
        ' order matches.
        Dim sqlInsert As String = Costanti.SQL_INSERT_MATERIA_PRIMA &
                      String.Join(Costanti.CA, colComp.Select(Function(c) c.ColumnName)) & ") VALUES (" &
                      String.Join(Costanti.CA, colComp.Select(Function(c) Costanti.PARAM_PREFIX & c.ColumnName)) & ")"

        ' Each column becomes "name=parameter", and the id parameter added later drives the WHERE
        ' clause.
        Dim sqlUpdate As String = Costanti.SQL_UPDATE_MATERIA_PRIMA &
                      String.Join(Costanti.CA, colComp.Select(Function(c) $"{c.ColumnName}={Costanti.PARAM_PREFIX}{c.ColumnName}")) &
                      Costanti.SQL_WHERE_ID_UPDATE

        ' Id riga corrente prima del salvataggio, verrà ripristinato
        Dim idRigaCorrente As Integer = IdSelezionato()
        ' The row object is kept because a new row has no id yet. After the save, its id can only
        ' be found through materiePrimeAdded.
        Dim currRow As DataRow = RigaSelezionata()?.Row
        Dim materiePrimeAdded As New Dictionary(Of DataRow, Integer)

        Dim countInsert As Integer = 0
        Dim countUpdate As Integer = 0

        Try
            Using conn As SqliteConnection = ApriConnessione()
                Using trans As SqliteTransaction = conn.BeginTransaction()
                    Try
                        Using cmdInsert As New SqliteCommand(sqlInsert, conn, trans)
                            Using cmdUpdate As New SqliteCommand(sqlUpdate, conn, trans)
                                ' I parametri di inserimento sono esattamente gli stessi di Update
                                ' più l'id mp aggiuntivo
                                For Each col In colComp
                                    ' Parameters are declared once with their SQLite types. Each
                                    ' row then only replaces their values.
                                    cmdInsert.Parameters.Add(Costanti.PARAM_PREFIX & col.ColumnName, GetSqliteType(col.DataType))
                                    cmdUpdate.Parameters.Add(Costanti.PARAM_PREFIX & col.ColumnName, GetSqliteType(col.DataType))
                                Next
                                cmdUpdate.Parameters.Add(Costanti.PARAM_ID_MP, SqliteType.Integer)

                                For Each r In rowsToProcess
                                    ' The description is the code and the name, used for the
                                    ' action log entry.
                                    Dim descrizioneLog As String = GetStringSicuro(r, Costanti.COL_COD_MP_INTERNAL) & Costanti.DUEP & GetStringSicuro(r, Costanti.COL_NOME_MP)

                                    If r.RowState = DataRowState.Added Then
                                        For Each col In colComp
                                            cmdInsert.Parameters(Costanti.PARAM_PREFIX & col.ColumnName).Value = GetValoreDB(r, col)
                                        Next
                                        cmdInsert.ExecuteNonQuery()

                                        Dim newId As Integer
                                        ' The last-insert id is read on the same connection and
                                        ' transaction, right after the insert, so it belongs to
                                        ' this row.
                                        Using cmdId As New SqliteCommand(Costanti.SQL_SELECT_LAST_INSERT_ID, conn, trans)
                                            newId = Convert.ToInt32(cmdId.ExecuteScalar())
                                        End Using
                                        ' Records the new id for this row, so the selection can be
                                        ' restored after the reload.
                                        materiePrimeAdded(r) = newId
                                        ' Only a positive price is written to the history for a
                                        ' new material.
                                        If GetDoubleSicuro(r, Costanti.COL_PREZZO_1KG_MP) > 0 Then
                                            Me.AggiungiStoricoPrezzo(conn, trans, newId, GetDoubleSicuro(r, Costanti.COL_PREZZO_1KG_MP))
                                        End If
                                        RegistraAzione(conn, trans, Costanti.DB_IMPORT, newId, descrizioneLog)
                                        countInsert += 1

                                    Else ' Modified
                                        ' A modified row without an id cannot be matched in the
                                        ' database, so the save is aborted and rolled back.
                                        If r(Costanti.COL_ID_MP) Is DBNull.Value Then
                                            Throw New InvalidOperationException(Traduzioni.Trad(Costanti.MSG_GRID_MODIFICATO_NO_ID))
                                        End If

                                        Dim idMP As Integer = Convert.ToInt32(r(Costanti.COL_ID_MP))

                                        For Each col In colComp
                                            cmdUpdate.Parameters(Costanti.PARAM_PREFIX & col.ColumnName).Value = GetValoreDB(r, col)
                                        Next
                                        cmdUpdate.Parameters(Costanti.PARAM_ID_MP).Value = idMP

                                        ' Zero affected rows means the id no longer exists.
                                        ' Throwing here rolls back the whole batch.
                                        If cmdUpdate.ExecuteNonQuery() = 0 Then
                                            Throw New InvalidOperationException(Traduzioni.Trad(Costanti.MSG_ERR_ID_NON_TROVATO) & idMP & Traduzioni.Trad(Costanti.MSG_ERR_ID_NON_AGG))
                                        End If

                                        ' Prezzo modificato dalla griglia: registro la variazione nello storico
                                        If dtMaterie.Columns.Contains(Costanti.COL_PREZZO_1KG_MP) AndAlso Math.Abs(GetDoubleSicuro(r, Costanti.COL_PREZZO_1KG_MP, DataRowVersion.Original) - GetDoubleSicuro(r, Costanti.COL_PREZZO_1KG_MP)) > 0.0000001 Then
                                            ' History gets a new entry only when the price differs
                                            ' from the loaded value by more than 0.0000001, for
                                            ' example 2.50 changed to 2.75.
                                            Me.AggiungiStoricoPrezzo(conn, trans, idMP, GetDoubleSicuro(r, Costanti.COL_PREZZO_1KG_MP))
                                        End If
                                        RegistraAzione(conn, trans, Costanti.DB_UPDATE, idMP, descrizioneLog)
                                        countUpdate += 1

                                    End If
                                Next
                            End Using
                        End Using
                        ' The commit happens only after every row succeeded, so inserts, updates,
                        ' history and log entries are stored together or not at all.
                        trans.Commit()
                    Catch
                        ' After the rollback the exception is rethrown, so the outer handler shows
                        ' it. The rows keep their Added or Modified state, so the user can fix the
                        ' problem and save again.
                        trans.Rollback()
                        Throw
                    End Try
                End Using
            End Using

            ' Keeps the previously selected id. When that row was new, the id just assigned to it
            ' is used instead.
            Dim idNewRow As Integer = idRigaCorrente
            If idNewRow <= 0 AndAlso currRow IsNot Nothing AndAlso materiePrimeAdded.ContainsKey(currRow) Then
                idNewRow = materiePrimeAdded(currRow)
            End If
            ' Ricarica griglia
            CaricaMaterie(idNewRow)
            ' Inserted and updated counts are shown only after the reload, so the grid already
            ' shows the saved data.
            MessageBox.Show(Traduzioni.Trad(Costanti.MSG_REPORT_SALVATAGGIO) & Environment.NewLine & Environment.NewLine &
                       Traduzioni.Trad(Costanti.MSG_REPORT_INSERITE) & countInsert & Environment.NewLine &
                       Traduzioni.Trad(Costanti.MSG_REPORT_AGGIORNATE) & countUpdate,
                       Traduzioni.Trad(Costanti.CAPTION_SALVATAGGIO), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return True

        Catch ex As Exception
            MessageBox.Show(ex.Message,
                        Traduzioni.Trad(Costanti.MSG_ERR_SALVATAGGIO_FATALE), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Adds one price history row stamped with the current time. It runs in the caller's
    ''' transaction, so a rollback also removes it.
    ''' </summary>
    Private Sub AggiungiStoricoPrezzo(conn As SqliteConnection, trans As SqliteTransaction, idMP As Integer, prezzo As Double)
        Using cmd As New SqliteCommand(Costanti.SQL_INSERT_STORICO_PREZZO, conn, trans)
            cmd.Parameters.AddWithValue(Costanti.PARAM_ID_MATERIA, idMP)
            cmd.Parameters.AddWithValue(Costanti.PARAM_DATA, DateTime.Now.ToString(Costanti.FORMATO_DATA_DB))
            cmd.Parameters.AddWithValue(Costanti.PARAM_PREZZO, prezzo)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

End Class
