' Filtering, badge painting and selection handling for the formula archive grid. Every filter
' control goes to ComboFiltro_Changed, which remembers the current formula id and raises
' _aggiornamento_in_corso. It then has ApplicaFiltri build one DataView RowFilter, reselects that
' formula or falls back to the first row, and refreshes the detail area through OnCambioSelezione.
' While the flag is up, the grid's SelectionChanged handler does nothing, so mid-filter selection
' churn is ignored. CellPainting draws coloured pill badges from the same columns the filter
' checks use, and LeggiDettagli reads a formula's component rows from SQLite.
Imports System.Text
Imports System.Text.Json
Imports System.Drawing.Drawing2D
Imports ClosedXML.Excel
Imports MacroMix.Dati

Partial Public Class FrmFormulaArchive
    Inherits System.Windows.Forms.Form

    ' Flag anti-ri-entrancy: impedisce cicli quando il codice programmatico
    ' assegna il SelectedIndex di una combo, scatenando SelectedIndexChanged.
    Private _aggiornamento_in_corso As Boolean

    ''' <summary>
    ''' Builds the category list from the trimmed, non-blank values of the Customer.cCustVoc column,
    ''' dropping case-insensitive duplicates and sorting them, after a leading "all" entry. For
    ''' example, rows "b", " B", "a" give All, a, b, because "B" matches the "b" already kept. If
    ''' the previous choice was "A", index 1 is reselected; otherwise index 0.
    ''' </summary>
    Private Sub PopolaComboCategoria(tabella As DataTable)
        ' Read before Items.Clear, which discards the current selection.
        Dim selezionato As String = ValoreCombo(CmbFiltroAroma)
        Dim valori As New List(Of String)
        Dim indice As Integer
        For Each riga As DataRow In tabella.Rows
            Dim valore As String = Convert.ToString(riga(Customer.cCustVoc)).Trim()
            If valore <> "" AndAlso Not valori.Contains(valore, StringComparer.OrdinalIgnoreCase) Then
                valori.Add(valore)
            End If
        Next
        valori.Sort(StringComparer.OrdinalIgnoreCase)
        CmbFiltroAroma.Items.Clear()
        CmbFiltroAroma.Items.Add(New VoceElenco(Traduzioni.Trad(Testi.cevLblFiltroTutte), Testi.cevCemptystring))
        indice = 0
        For Each valore As String In valori
            CmbFiltroAroma.Items.Add(New VoceElenco(valore, valore))
            If String.Equals(valore, selezionato, StringComparison.OrdinalIgnoreCase) Then
                indice = CmbFiltroAroma.Items.Count - 1
            End If
        Next
        ' Changing SelectedIndex raises SelectedIndexChanged, which runs ComboFiltro_Changed
        ' unless the caller has raised _aggiornamento_in_corso.
        CmbFiltroAroma.SelectedIndex = indice
    End Sub

    ''' <summary>
    ''' Every filter in ApplicaFiltri treats a result equal to Testi.cevCemptystring as "no filter".
    ''' That is the value stored in each combo's leading "all" entry.
    ''' </summary>
    Private Shared Function ValoreCombo(combo As ComboBox) As String
        ' Returns an empty string when nothing, or something other than a VoceElenco, is selected.
        Dim voce As VoceElenco = TryCast(combo.SelectedItem, VoceElenco)
        If voce IsNot Nothing Then
            Return voce.Valore
        End If
        Return Testi.cevCemptystring
    End Function

    '──────────────────────────────────────────────────────────────────────────
    '  EVENTI COMBO FILTRO
    '──────────────────────────────────────────────────────────────────────────
    ''' <summary>
    ''' Metodo generico chiamato da tutte le combo di filtro.
    ''' Ricorda la riga selezionata, applica tutti i filtri, poi:
    '''  - Se la riga è ancora visibile dopo il filtro, la mantiene.
    '''  - Se la riga non è più visibile, sposta la selezione alla prima
    '''    riga disponibile.
    ''' In entrambi i casi aggiorna il dettaglio.
    ''' Evita ricorsione usando un flag anti-rientro.
    ''' </summary>
    Private Sub ComboFiltro_Changed(sender As Object, e As EventArgs) Handles TxtRicerca.TextChanged, CmbFiltroFamiglia.SelectedIndexChanged, CmbFiltroNazione.SelectedIndexChanged, CmbFiltroNegozio.SelectedIndexChanged, CmbFiltroAroma.SelectedIndexChanged, ChkSoloAttivi.CheckedChanged, ChkSoloFamigliaUtente.CheckedChanged, ChkSoloOmologate.CheckedChanged
        ' Re-entrant calls are dropped. Changing the RowFilter rebinds the grid and can raise
        ' selection events that would otherwise trigger another full refresh.
        If Not _aggiornamento_in_corso Then
            ' Captured before filtering, because the current row may be filtered out and
            ' CurrentRow would then move.
            Dim idCorrente As Integer = IdFormulaCorrente()
            _aggiornamento_in_corso = True
            Try
                ApplicaFiltri()
            Finally
                _aggiornamento_in_corso = False
            End Try
            ' Runs after the flag is lowered. SelezionaFormula returns False for id 0 or for a
            ' formula no longer visible, and the first remaining row is picked instead.
            If Not SelezionaFormula(idCorrente) Then
                SelezionaPrimaRiga()
            End If
            ' Always refreshes, even when the grid is empty and no row could be selected, so
            ' buttons and detail reflect the new state.
            OnCambioSelezione()
        End If
    End Sub

    ''' <summary>Applica in memoria tutti i filtri su griglia e contatore.</summary>
    ''' <remarks>
    ''' Applica i filtri direttamente al DataTable in memoria tramite DefaultView.RowFilter,
    ''' senza alcuna query: il DataTable è già legato alla griglia.
    ''' DefaultView.Count restituisce immediatamente il numero di righe visibili dopo
    ''' il filtro, senza dover iterare o bindare nuovamente la griglia.
    ''' </remarks>
    Private Sub ApplicaFiltri()
        ' Works only when the grid is bound straight to a DataTable; otherwise neither the filter
        ' nor the counter changes.
        Dim tabella As DataTable = TryCast(dgvElenco.DataSource, DataTable)
        If tabella IsNot Nothing Then
            Dim condizioni As New List(Of String)
            Dim testo As String = TxtRicerca.Text.Trim()
            Dim tipo, gruppo, stato, categoria As String
            If testo <> "" Then
                ' The search is a substring match over four columns, ORed and wrapped in
                ' parentheses so it ANDs correctly with the other conditions. For example, "50%"
                ' becomes "50[%]", giving LIKE '%50[%]%'.
                Dim modello As String = EscapeLike(testo)
                condizioni.Add("([" & caa.ccm.NN() & "] LIKE '%" & modello & "%' OR [" & caa.ccm.Nn() & "] LIKE '%" & modello & "%' OR [" & FormulaArchivio.cFormNote & "] LIKE '%" & modello & "%' OR [" & Customer.cCustVoc & "] LIKE '%" & modello & "%')")
            End If
            ' The value from CmbFiltroNazione is compared with the cFormProfilo column.
            tipo = ValoreCombo(CmbFiltroNazione)
            If tipo <> Testi.cevCemptystring Then
                condizioni.Add("[" & FormulaArchivio.cFormProfilo & "] = '" & SqlString(tipo) & "'")
            End If
            gruppo = ValoreCombo(CmbFiltroNegozio)
            If gruppo <> Testi.cevCemptystring Then
                ' The "exceeding" entry picks the formulas over their VOC limit, any other entry a
                ' VOC category.
                condizioni.Add(If(gruppo = Testi.cevValFiltroVocSuperano, "[" & Testi.cevColIconaVoc & "] = 2", "[" & FormulaArchivio.cFormCategoria & "] = '" & SqlString(gruppo) & "'"))
            End If
            stato = ValoreCombo(CmbFiltroFamiglia)
            ' "All states" leaves the obsolete formulas out; they show when their state is chosen.
            If stato = Testi.cevCemptystring Then
                ' The state text is quoted with SqlString, so a quote in a state name cannot end
                ' the literal.
                condizioni.Add("[" & FormulaArchivio.cFormStato & "] <> '" & SqlString(Testi.cevStatoObsoleta) & "'")
            ElseIf stato <> Testi.cevCemptystring Then
                condizioni.Add("[" & FormulaArchivio.cFormStato & "] = '" & SqlString(stato) & "'")
            End If
            categoria = ValoreCombo(CmbFiltroAroma)
            If categoria <> Testi.cevCemptystring Then
                ' Exact match on the category column, which is the same column
                ' PopolaComboCategoria draws its values from.
                condizioni.Add("[" & Customer.cCustVoc & "] = '" & SqlString(categoria) & "'")
            End If
            ' The three checks keep only the formulas with the matching warning badge.
            If ChkSoloAttivi.Checked Then
                ' These three conditions use the same columns that fill the badge column in
                ' dgvFormule_CellPainting, so a checked box keeps only rows showing that pill.
                condizioni.Add("[" & FormulaArchivio.cFormFuoriStdIndicec & "] > 0")
            End If
            If ChkSoloFamigliaUtente.Checked Then
                condizioni.Add("[" & FormulaArchivio.cFormFuoriStdModc & "] > 0")
            End If
            If ChkSoloOmologate.Checked Then
                condizioni.Add("[" & Testi.cevColIconaVoc & "] > 0")
            End If
            ' All conditions are ANDed. String.Join of an empty list gives an empty string, which
            ' clears the filter and shows every row.
            tabella.DefaultView.RowFilter = String.Join(" AND ", condizioni)
            ' The format receives the visible count first and the total loaded rows second.
            ' DefaultView.Count already reflects the new RowFilter.
            lblRecordCount.Text = String.Format(Traduzioni.Trad(Testi.cevLblConteggio), tabella.DefaultView.Count, tabella.Rows.Count)
        End If
    End Sub

    ''' <summary>
    ''' Doubles single quotes for a quoted literal in a DataColumn expression; for example, O'Neil
    ''' becomes 'O''Neil'.
    ''' </summary>
    Private Shared Function SqlString(valore As String) As String
        Return valore.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Makes text literal inside a DataColumn LIKE pattern. The wildcards * and % and both brackets
    ''' are wrapped in brackets, and quotes are doubled. For example, "a*b" becomes "a[*]b" and
    ''' "[x]" becomes "[[]x[]]".
    ''' </summary>
    Private Shared Function EscapeLike(valore As String) As String
        Dim builder As New StringBuilder
        For Each carattere As Char In valore
            Select Case carattere
                Case "'"c
                    builder.Append("''")
                Case "["c
                    builder.Append("[[]")
                Case "]"c
                    builder.Append("[]]")
                Case "*"c
                    builder.Append("[*]")
                Case "%"c
                    builder.Append("[%]")
                Case Else
                    builder.Append(carattere)
            End Select
        Next
        Return builder.ToString()
    End Function

    '──────────────────────────────────────────────────────────────────────────
    '  EVENTI DI COLORAZIONE DELLA GRIGLIA
    '──────────────────────────────────────────────────────────────────────────
    ''' <summary>
    ''' Disegna le colonne "Tipo formula" e "Compilazione" come indicatori a
    ''' pillola colorati, affiancati in ordine fisso, solo per i segnali
    ''' realmente attivi per quella formula.
    ''' La larghezza di ogni indicatore deriva dal testo reale.
    ''' </summary>
    Private Sub dgvFormule_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles dgvElenco.CellPainting
        ' Header cells (RowIndex -1) and all other columns keep default painting; only the two
        ' badge columns are drawn here.
        If e.RowIndex >= 0 Then
            If e.ColumnIndex = colAzienda.Index OrElse e.ColumnIndex = colStato.Index Then
                Dim riga As DataRowView = TryCast(dgvElenco.Rows(e.RowIndex).DataBoundItem, DataRowView)
                If riga IsNot Nothing Then
                    ' Paints the background, including the selection colour, but not the content;
                    ' the pills replace the cell text.
                    e.PaintBackground(e.CellBounds, True)
                    Dim g As Graphics = e.Graphics
                    g.SmoothingMode = SmoothingMode.AntiAlias
                    ' The font is created and disposed on every cell paint.
                    Using carattere As New Font(dgvElenco.Font.FontFamily, 7.5F, FontStyle.Bold)
                        Dim indicatori As New List(Of (String, Color))
                        If e.ColumnIndex = colAzienda.Index Then
                            ' The colAzienda column always gets exactly one pill: the state label
                            ' in upper case, coloured by Colore.
                            Dim tipo As String = Convert.ToString(riga(FormulaArchivio.cFormStato))
                            indicatori.Add((EtichettaStato(tipo).ToUpper(), Colore(tipo)))
                        Else
                            ' The colStato column gets zero to five pills in a fixed order:
                            ' currency-prefixed value (orange), count (red), VOC pill, and a grey
                            ' "not rated" pill when the category equals Testi.cevCemptystring.
                            Dim valore As Integer = CInt(NumR(riga(FormulaArchivio.cFormFuoriStdIndicec)))
                            Dim quantita As Integer = CInt(NumR(riga(FormulaArchivio.cFormFuoriStdModc)))
                            Dim stato As Integer = CInt(NumR(riga(Testi.cevColIconaVoc)))
                            If valore > 0 Then
                                indicatori.Add((Moneta.Simbolo & CStr(valore), mClrStileAccentoArancio))
                            End If
                            If quantita > 0 Then
                                indicatori.Add((CStr(quantita), mClrStileAccentoRosso))
                            End If
                            ' Values 2 and 1 exclude each other, so at most one VOC pill is added,
                            ' red for 2 and orange for 1.
                            If stato = 2 Then
                                indicatori.Add((Testi.cevVocVerde, mClrStileAccentoRosso))
                            End If
                            If stato = 1 Then
                                indicatori.Add((Testi.cevVocVerde, mClrStileAccentoArancio))
                            End If
                            If Convert.ToString(riga(Customer.cCustVoc)) = Testi.cevCemptystring Then
                                indicatori.Add((Traduzioni.Trad(Testi.cevMsgFormNonVotata), mClrStileAccentoGrigio))
                            End If
                        End If

                        ' The pill is font height plus 6, capped to leave at least 4 px above and
                        ' below. For example, a 30 px cell and a 12 px font give min(22, 18) = 18,
                        ' and y is offset by (30-18)\2 = 6.
                        Dim altezza As Integer = Math.Min(e.CellBounds.Height - 8, CInt(carattere.GetHeight(g)) + 6)
                        Dim x As Integer = e.CellBounds.X + 6
                        Dim y As Integer = e.CellBounds.Y + (e.CellBounds.Height - altezza) \ 2
                        ' A lone state pill is centred using the same width formula as the loop.
                        ' Math.Max keeps a 4 px left margin when the text is wider than the cell.
                        If e.ColumnIndex = colAzienda.Index AndAlso indicatori.Count = 1 Then
                            Dim larghezzaTotale As Integer = TextRenderer.MeasureText(indicatori(0).Item1, carattere).Width + 8
                            x = e.CellBounds.X + Math.Max(4, (e.CellBounds.Width - larghezzaTotale) \ 2)
                        End If
                        ' Selection is tested per cell so that selected rows switch to solid pills
                        ' with white text.
                        Dim selezionata As Boolean = (e.State And DataGridViewElementStates.Selected) <> 0

                        For Each indicatore As (String, Color) In indicatori
                            Dim larghezza As Integer = TextRenderer.MeasureText(indicatore.Item1, carattere).Width + 8
                            ' The first pill that would cross 2 px short of the right edge ends
                            ' the loop. Later pills are dropped, so the order above sets their
                            ' priority.
                            If x + larghezza > e.CellBounds.Right - 2 Then
                                Exit For
                            End If
                            Dim area As New Rectangle(x, y, larghezza, altezza)
                            ' Unselected pills get a faint fill (alpha 38) and a half-strong
                            ' border (alpha 150) in the badge colour. Selected pills get the full
                            ' colour with a white border.
                            Using pennello As New SolidBrush(If(selezionata, indicatore.Item2, Color.FromArgb(38, indicatore.Item2)))
                                Using penna As New Pen(If(selezionata, Color.White, Color.FromArgb(150, indicatore.Item2)))
                                    ' A radius of half the height gives fully round ends.
                                    Using percorso As GraphicsPath = PercorsoArrotondato(area, altezza \ 2)
                                        g.FillPath(pennello, percorso)
                                        g.DrawPath(penna, percorso)
                                    End Using
                                End Using
                            End Using
                            TextRenderer.DrawText(g, indicatore.Item1, carattere, area,
                                                  If(selezionata, Color.White, indicatore.Item2),
                                                  TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPadding)
                            ' Leaves a 4 px gap before the next pill.
                            x += larghezza + 4
                        Next
                    End Using
                    ' Marks the cell as painted so the grid does not draw its own text over the
                    ' pills.
                    e.Handled = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds four quarter arcs clockwise from the top-left corner, then closes the figure. Each
    ''' arc's diameter is twice the radius, with a minimum of 2. For example, a height of 17 gives
    ''' radius 8 and diameter 16.
    ''' </summary>
    Private Shared Function PercorsoArrotondato(area As Rectangle, raggio As Integer) As GraphicsPath
        Dim percorso As New GraphicsPath()
        Dim diametro As Integer = Math.Max(2, raggio * 2)
        percorso.AddArc(area.X, area.Y, diametro, diametro, 180.0F, 90.0F)
        percorso.AddArc(area.Right - diametro, area.Y, diametro, diametro, 270.0F, 90.0F)
        percorso.AddArc(area.Right - diametro, area.Bottom - diametro, diametro, diametro, 0.0F, 90.0F)
        percorso.AddArc(area.X, area.Bottom - diametro, diametro, diametro, 90.0F, 90.0F)
        percorso.CloseFigure()
        Return percorso
    End Function

    ''' <summary>
    ''' Only the badge column has a tooltip, taken from the row's Testi.cevColTooltip column rather
    ''' than from the painted text.
    ''' </summary>
    Private Sub dgvFormule_CellToolTipTextNeeded(sender As Object, e As DataGridViewCellToolTipTextNeededEventArgs) Handles dgvElenco.CellToolTipTextNeeded
        If e.RowIndex >= 0 AndAlso e.ColumnIndex = colStato.Index Then
            Dim riga As DataRowView = TryCast(dgvElenco.Rows(e.RowIndex).DataBoundItem, DataRowView)
            If riga IsNot Nothing Then
                e.ToolTipText = Convert.ToString(riga(Testi.cevColTooltip))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Ids of zero or below mean "no formula" and return False at once. The scan covers only the
    ''' rows left visible by the current filter. Setting CurrentCell moves CurrentRow, which
    ''' IdFormulaCorrente and RigaCorrente read.
    ''' </summary>
    Private Function SelezionaFormula(id As Integer) As Boolean
        If id <= 0 Then
            Return False
        End If
        For Each riga As DataGridViewRow In dgvElenco.Rows
            If riga.Cells(colId.Index).Value IsNot DBNull.Value AndAlso Convert.ToInt32(riga.Cells(colId.Index).Value) = id Then
                dgvElenco.ClearSelection()
                riga.Selected = True
                dgvElenco.CurrentCell = riga.Cells(colVariazione.Index)
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Does nothing on an empty grid. Otherwise it selects row 0 and makes it current through the
    ''' colVariazione cell.
    ''' </summary>
    Private Sub SelezionaPrimaRiga()
        If dgvElenco.Rows.Count <> 0 Then
            dgvElenco.ClearSelection()
            dgvElenco.Rows(0).Selected = True
            dgvElenco.CurrentCell = dgvElenco.Rows(0).Cells(colVariazione.Index)
        End If
    End Sub

    Private Sub SelezionaRigaIndice(indice As Integer)
        If dgvElenco.Rows.Count <> 0 Then
            ' Clamps the index into range; for example, 10 with 4 rows becomes 3, and -1 becomes
            ' 0.
            indice = Math.Max(0, Math.Min(indice, dgvElenco.Rows.Count - 1))
            dgvElenco.ClearSelection()
            dgvElenco.Rows(indice).Selected = True
            dgvElenco.CurrentCell = dgvElenco.Rows(indice).Cells(colVariazione.Index)
        End If
    End Sub

    ''' <summary>
    ''' Returns 0 when there is no current row or its id cell is null. SelezionaFormula and
    ''' IdSelezionati treat 0 as "no formula".
    ''' </summary>
    Private Function IdFormulaCorrente() As Integer
        If dgvElenco.CurrentRow Is Nothing Then
            Return 0
        End If
        Dim valore As Object = dgvElenco.CurrentRow.Cells(colId.Index).Value
        If valore Is Nothing OrElse valore Is DBNull.Value Then
            Return 0
        End If
        Return Convert.ToInt32(valore)
    End Function

    ''' <summary>
    ''' Returns Nothing when there is no current row or its bound item is not a DataRowView.
    ''' OnCambioSelezione uses this to enable or disable the buttons.
    ''' </summary>
    Private Function RigaCorrente() As DataRowView
        If dgvElenco.CurrentRow Is Nothing Then
            Return Nothing
        End If
        Return TryCast(dgvElenco.CurrentRow.DataBoundItem, DataRowView)
    End Function

    ''' <summary>
    ''' Collects ids from all selected rows in SelectedRows order, skipping null ids. If none are
    ''' found, it falls back to the current row's id when it is positive.
    ''' </summary>
    Private Function IdSelezionati() As List(Of Integer)
        Dim ids As New List(Of Integer)
        For Each riga As DataGridViewRow In dgvElenco.SelectedRows
            Dim valore As Object = riga.Cells(colId.Index).Value
            If valore IsNot Nothing AndAlso valore IsNot DBNull.Value Then
                ids.Add(Convert.ToInt32(valore))
            End If
        Next
        If ids.Count = 0 AndAlso IdFormulaCorrente() > 0 Then
            ids.Add(IdFormulaCorrente())
        End If
        Return ids
    End Function

    ''' <summary>
    ''' Ignored while ApplicaFiltri runs; ComboFiltro_Changed calls OnCambioSelezione itself
    ''' afterwards.
    ''' </summary>
    Private Sub dgvFormule_SelectionChanged(sender As Object, e As EventArgs) Handles dgvElenco.SelectionChanged
        If Not _aggiornamento_in_corso Then
            OnCambioSelezione()
        End If
    End Sub

    ''' <summary>
    ''' Clears first, so an empty grid leaves blank notes and the summary panel's "nothing selected"
    ''' message.
    ''' </summary>
    Private Sub AggiornaDettaglio()
        PulisciDettaglio()
        rtbNote.Clear()
        Dim riga As DataRowView = RigaCorrente()
        If riga IsNot Nothing Then
            Dim note As String = Convert.ToString(riga(FormulaArchivio.cFormNote)).Trim()
            ' The note is trimmed; a blank note is replaced by a translated text.
            rtbNote.Text = If(note = "", Traduzioni.Trad(""), note)
        End If
    End Sub

    ''' <summary>
    ''' Runs on a selection change: notes, summary panel and the buttons that need a formula.
    ''' </summary>
    Private Sub OnCambioSelezione()
        AggiornaDettaglio()
        MostraRiepilogoFormula()
        ' Edit and duplicate also require haPermessoModifica, and btnChiudi requires
        ' haPermessoEliminazione. The add and delete buttons need only a current formula.
        Dim haFormula As Boolean = RigaCorrente() IsNot Nothing
        btnAggiungiElenco.Enabled = haFormula
        btnModificaElenco.Enabled = haPermessoModifica AndAlso haFormula
        btnEliminaElenco.Enabled = haFormula
        btnDuplicaElenco.Enabled = haPermessoModifica AndAlso haFormula
        btnChiudi.Enabled = haPermessoEliminazione AndAlso haFormula
    End Sub

    ''' <summary>
    ''' Empties the notes and puts the summary panel back on its "nothing selected" message.
    ''' </summary>
    Private Sub PulisciDettaglio()
        rtbNote.Clear()
        ucTotali.MostraMessaggio(Traduzioni.Trad(caa.ccm.pN()), Traduzioni.Trad(caa.ccm.qA()))
    End Sub

    ''' <summary>
    ''' The components of a formula, largest dose first.
    ''' </summary>
    Private Function ComponentiFormula(idFormula As Integer) As List(Of IngredienteMP)
        ' Maps the detail fields into IngredienteMP: Nome to Codice, Note to Descrizione, Unita to
        ' Tipo, Valore to Dose. OrderByDescending is stable, so equal doses keep the query's
        ' order.
        Return LeggiDettagli(idFormula).
            Select(Function(v) New IngredienteMP With {.Codice = v.Nome, .Descrizione = v.Note, .Tipo = v.Unita, .Dose = v.Valore}).
            OrderByDescending(Function(i) i.Dose).ToList()
    End Function

    ''' <summary>
    ''' Opens and disposes its own connection on each call. Columns are read by position, so the
    ''' query's first four columns must be name, note, unit and value in that order. The value goes
    ''' through NumR.
    ''' </summary>
    Private Function LeggiDettagli(id As Integer) As List(Of VoceDettaglio)
        Dim voci As New List(Of VoceDettaglio)
        Using connessione As SqliteConnection = ApriConnessione()
            Using comando As New SqliteCommand(Testi.cevSqlDettagliFormula, connessione)
                comando.Parameters.AddWithValue(caa.ccm.Cr(), id)
                Using lettore As SqliteDataReader = comando.ExecuteReader()
                    While lettore.Read()
                        voci.Add(New VoceDettaglio With {
                            .Nome = Convert.ToString(lettore(0)),
                            .Note = Convert.ToString(lettore(1)),
                            .Unita = Convert.ToString(lettore(2)),
                            .Valore = NumR(lettore(3))
                        })
                    End While
                End Using
            End Using
        End Using
        Return voci
    End Function

    ''' <summary>
    ''' One row read by LeggiDettagli.
    ''' </summary>
    Private Class VoceDettaglio
        ''' <summary>
        ''' Filled only by LeggiDettagli and consumed by ComponentiFormula.
        ''' </summary>
        Public Nome As String
        Public Note As String
        Public Unita As String
        Public Valore As Double
    End Class

    ''' <summary>
    ''' Blank input returns a fixed translated text. Otherwise the trimmed name is the lookup key.
    ''' When Trad returns the key unchanged, the trimmed original is returned; for example, " Floral
    ''' " with no translation returns "Floral".
    ''' </summary>
    Private Shared Function TraduciCategoria(categoria As String) As String
        If String.IsNullOrWhiteSpace(categoria) Then
            Return Traduzioni.Trad("")
        End If
        Dim chiave As String = categoria.Trim()
        Dim tradotto As String = Traduzioni.Trad(chiave)
        Return If(tradotto = chiave, categoria.Trim(), tradotto)
    End Function

    ''' <summary>
    ''' Matching is on the trimmed, lower-cased name, so case and surrounding spaces do not matter.
    ''' Any name not listed falls to the slate grey in Case Else.
    ''' </summary>
    Private Shared Function ColoreCategoria(categoria As String) As Color
        Select Case categoria.Trim().ToLowerInvariant()
            Case "", ""
                Return Color.FromArgb(46, 117, 182)
            Case "", ""
                Return Color.FromArgb(123, 97, 200)
            Case "", ""
                Return Color.FromArgb(220, 90, 60)
            Case "", ""
                Return Color.FromArgb(170, 140, 90)
            Case ""
                Return Color.FromArgb(230, 150, 30)
            Case ""
                Return Color.FromArgb(40, 170, 200)
            Case ""
                Return Color.FromArgb(40, 140, 80)
            Case Else
                Return Color.FromArgb(120, 130, 145)
        End Select
    End Function
End Class
