' Handles product-archive grid actions on the form. It deletes qualifying rows through
' ColMP.sqlEliminaFornitoreStorico, exports the visible grid rows to an Excel workbook with
' ClosedXML, sets up the component grids, and keeps the two grouping combo boxes bound and
' selected. The delete path runs from the grid's DataTable through a confirmation preview into one
' SQLite transaction, then reloads the grid. The combo methods share the inAggiornamentoCombo
' flag: rebinding and swapping set it so per-selection refreshes are skipped, then call
' AggiornaConfronto once at the end. The last helpers read the margin text box and one formula
' record, and derive nullable figures from it.
Imports System.Globalization
Imports System.Text
Imports ClosedXML.Excel
Imports MacroMix.Dati

Partial Public Class FrmFormulaArchive
    Inherits Form

    ''' <summary>
    ''' The delete handler below exits at once while this is False.
    ''' </summary>
    Private loaded As Boolean
    ''' <summary>
    ''' Bold variant of dgvComponenti's font, created in inizializzaDataGridViewMP; each call there
    ''' makes a new Font.
    ''' </summary>
    Private titleFont As Font
    ''' <summary>
    ''' True while the combos are being rebound or swapped, so ComboRaggr_SelectedValueChanged skips
    ''' AggiornaConfronto until the batch ends; it is reset in Finally blocks so an exception cannot
    ''' leave it set.
    ''' </summary>
    Private inAggiornamentoCombo As Boolean


    ''' <summary>
    ''' Works out which rows to delete, previews up to 20 of them, and on confirmation deletes them
    ''' in one transaction. Each deletion records a version before and after it and logs the
    ''' operation; nothing is written unless the user answers Yes to the final prompt.
    ''' </summary>
    Private Sub btnPurgaZero_Click(sender As Object, e As EventArgs) Handles btnEsportaExcel.Click

        If Not loaded Then Exit Sub

        ' Only a DataTable data source is handled; any other binding leaves the click without
        ' effect.
        Dim dt = TryCast(dgvElenco.DataSource, DataTable)
        If dt Is Nothing Then Exit Sub

        ' Starting set of ids, taken from the current grid selection; it may be replaced below.
        Dim storicoIds = IdSelezionati()

        ' With zero or one id selected, the handler offers to widen the set to every id in the
        ' visible view whose nomeColonna value is above 0; rows hidden by the view's filter are
        ' not considered here.
        If storicoIds.Count <= 1 Then
            Dim idsZero As New List(Of Integer)
            For Each rowView As DataRowView In dt.DefaultView
                If NumR(rowView(ColMPProdotto.nomeColonna)) > 0 Then
                    idsZero.Add(Convert.ToInt32(rowView(ColMPProdotto.nomeColonnaId)))
                End If
            Next

            ' The prompt appears only when two or more such ids exist; with exactly one, or on No,
            ' the original selection is kept.
            If idsZero.Count > 1 Then
                Dim rispPurga As DialogResult = MessageBox.Show(
                                String.Format(Traduzioni.Trad("""Lo storico contiene solo {0} righe con Prz. e Costo a zero. Per vedere prezzi e perdite storiche, è necessario inserire i prezzi storici per tutte. Vuoi comunque purgare tutte queste {0} righe?"""), idsZero.Count),
                    Traduzioni.Trad("Macro Mix"),
                    MessageBoxButtons.YesNo,
                    MessageBoxIcon.Question
                )
                If rispPurga = DialogResult.Yes Then
                    storicoIds = idsZero
                End If
            End If
        End If

        ' Scans all table rows, not just the view, so a filtered-out row whose id is in the set is
        ' still picked, and rows sharing an id are each added and each processed in the
        ' transaction.
        Dim elementiEliminati As New List(Of DataRow)
        For Each row As DataRow In dt.Rows
            If storicoIds.Contains(Convert.ToInt32(row(ColMPProdotto.nomeColonnaId))) AndAlso
           NumR(row(ColMPProdotto.nomeColonna)) > 0 Then
                elementiEliminati.Add(row)
            End If
        Next

        ' An empty result shows a notice and stops before any confirmation or database work.
        If elementiEliminati.Count = 0 Then
            MessageBox.Show(Traduzioni.Trad("""Non ci sono materie prime con prezzo a 0 nello storico."""),
                            Traduzioni.Trad("Macro Mix"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Dim sbPurga As New StringBuilder
        sbPurga.AppendLine(Traduzioni.Trad("""Le seguenti materie prime con prezzo a 0 verranno rimosse dallo storico:"""))
        sbPurga.AppendLine()

        ' The preview lists at most 20 rows; any further rows are only counted below.
        For Each row As DataRow In elementiEliminati.Take(20)
            Dim prezzoVecchio As Double = NumR(row(ColMPProdotto.nomeColonnaPrecedente))
            Dim prezzoNuovo As Double = NumR(row(ColMPProdotto.nomeColonnaPrezzoUnitarioConSpese))
            ' Percentage change from the previous price: old 10 and new 12 give (12-10)/10*100 =
            ' 20, while an old price of 0 or less shows 0 so there is no division by it.
            Dim variazione As Double = If(prezzoVecchio > 0, (prezzoNuovo - prezzoVecchio) / prezzoVecchio * 100, 0)
            sbPurga.AppendLine(
                Convert.ToString(row(ColMPProdotto.nomeColonnaAcquisto)) & ColMP.SepColonna &
                prezzoVecchio.ToString(ColMP.FormatoPrezzoUnitarioListino) & ColMP.NomeColonnaPrecedente &
                prezzoNuovo.ToString(ColMP.FormatoPrezzoUnitarioListino) & " " &
                Moneta.Simbolo & ColMP.SepPrecedenteVariazione &
                variazione.ToString(ColMP.FormatoVarPercAcquisto) & ColMP.NomeColonnaVariazione
            )
        Next

        If elementiEliminati.Count > 20 Then
            ' With 25 rows to delete, this appends the remaining count, 5.
            sbPurga.AppendLine("""... e altri """ & (elementiEliminati.Count - 20))
        End If

        Dim risposta As DialogResult = MessageBox.Show(
        sbPurga.ToString(),
        Traduzioni.Trad("Macro Mix"),
        MessageBoxButtons.YesNo,
        MessageBoxIcon.Question
    )

        ' Anything other than Yes, including closing the box, cancels with no database change.
        If risposta <> DialogResult.Yes Then
            Exit Sub
        End If

        ' The outer Try reports any failure in a message box, including the exception rethrown
        ' from the transaction.
        Try
            Using conn As SqliteConnection = ApriConnessione()
                ' One transaction covers every row, so all deletions and their records commit
                ' together or none do.
                Using tx As SqliteTransaction = conn.BeginTransaction()
                    Try
                        For Each row As DataRow In elementiEliminati

                            Dim idMateriaPrima As Integer = Convert.ToInt32(row(ColMPProdotto.nomeColonnaId))

                            ' A version record is written for the id before its deletion, with
                            ' blank second and third arguments; the call after the delete passes a
                            ' label and the current timestamp instead.
                            VersioniFormule.RegistraVersione(
                                conn, tx, idMateriaPrima,
                                "", "", Nothing
                            )

                            ' The delete takes the row's id and the current timestamp as its
                            ' parameters.
                            Using cmd As New SqliteCommand(ColMP.sqlEliminaFornitoreStorico, conn, tx)
                                cmd.Parameters.AddWithValue(ColMP.ColonnaId, idMateriaPrima)
                                cmd.Parameters.AddWithValue(ColMP.nomeColonnaData, A.DatabaseInit.Adesso())
                                cmd.ExecuteNonQuery()
                            End Using

                            VersioniFormule.RegistraVersione(
                                conn, tx, idMateriaPrima,
                                Traduzioni.Trad("""Manutenzione"""), A.DatabaseInit.Adesso(), Nothing
                            )

                            ' Logs the operation under TipoSezioneMF, with the previous and the
                            ' current unit-with-costs prices formatted as price text.
                            RegistraOperazione(conn, tx, FormuleArchive.TipoSezioneMF, idMateriaPrima,
                              """Stagionatura automatica costi listino. Prezzo anteriore e precedente azzerati a seguito di  comparsa costo negativo. Prezzi post aggiornamento prodotto: """ & NumR(row(ColMPProdotto.nomeColonnaPrecedente)).ToString(ColMP.FormatoPrezzoUnitarioListino) &
                              ColMP.NomeColonnaAnteriore & NumR(row(ColMPProdotto.nomeColonnaPrezzoUnitarioConSpese)).ToString(ColMP.FormatoPrezzoUnitarioListino))
                        Next
                        ' Commit runs only after the loop has handled every row.
                        tx.Commit()
                    Catch
                        ' Any failure in the loop undoes the whole batch, then Throw passes the
                        ' original exception to the outer handler.
                        tx.Rollback()
                        Throw
                    End Try
                End Using
            End Using

            ' The reload runs after the connection is disposed, so the grid shows the committed
            ' state for the current formula; on failure the grid is not reloaded.
            CaricaGrigliaFormule(IdFormulaCorrente())

            MessageBox.Show(
            String.Format(Traduzioni.Trad("""{0} materie prime con prezzo a 0 sono state rimosse dallo storico. Lo storico è ora in uno stato di consistenza con le Materie prime."""), elementiEliminati.Count),
            Traduzioni.Trad("Macro Mix"),
            MessageBoxButtons.OK,
            MessageBoxIcon.Information
            )
        Catch ex As Exception
            MessageBox.Show(ex.Message, Traduzioni.Trad("""Si è verificato un problema."""),
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Exports the rows currently visible in the grid to a file the user chooses, keeping the
    ''' view's filter and order, then offers to open the file.
    ''' </summary>
    Private Sub btnExportExcel_Click(sender As Object, e As EventArgs) Handles btnStoricoModifiche.Click
        Dim dt As DataTable = TryCast(dgvElenco.DataSource, DataTable)
        ' An empty view means there is nothing to export, so no dialog opens.
        If dt Is Nothing OrElse dt.DefaultView.Count = 0 Then Exit Sub

        Using dialog As New SaveFileDialog()
            dialog.Filter = ColMP.dialogFiltroExcel
            ' The suggested name joins fixed name parts with a timestamp in
            ' ColMP.FormatoDataExcelCSV, so exports made at different times get different default
            ' names.
            dialog.FileName = ColMP.NomeFileVistaProdotti & Traduzioni.Trad("""Prodotti""") & ColMP.SepNomeFileData & DateTime.Now.ToString(ColMP.FormatoDataExcelCSV) & ColMP.EstensioneExcel
            If dialog.ShowDialog(Me) <> DialogResult.OK Then Exit Sub

            Try
                ExportExcelProdotti(dt.DefaultView, dialog.FileName)
                Dim rispApriExcel As DialogResult = MessageBox.Show(Traduzioni.Trad("""Il file Excel è stato creato.\n\nVuoi aprirlo ora?"""), Traduzioni.Trad("""Export Completato"""), MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                If rispApriExcel = DialogResult.Yes Then
                    ' With UseShellExecute set, the operating system opens the file with the
                    ' program associated with its extension, rather than trying to run the path as
                    ' an executable.
                    Process.Start(New ProcessStartInfo(dialog.FileName) With {.UseShellExecute = True})
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, Traduzioni.Trad("""Si è verificato un problema."""), MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Writes one worksheet: a title in row 1, a timestamp with shown and total row counts in row
    ''' 2, headers in row 4, and one row per view entry from row 5. The position of each header in
    ''' this array fixes the column numbers used in the loop, so columns 1 to 17 must stay in step
    ''' with it.
    ''' </summary>
    Private Sub ExportExcelProdotti(dv As DataView, filePath As String)

        Dim headers() As String = {
            Traduzioni.Trad(ColMPProdotto.IntestazioneNome),
            Traduzioni.Trad(ColMPProdotto.IntestazioneAcquisto),
            Traduzioni.Trad(ColMPProdotto.IntestazioneProduttore),
            Traduzioni.Trad(ColMPProdotto.IntestazionePeso),
            Traduzioni.Trad(ColMPProdotto.IntestazionePrezzoPrecedente) & ColMP.PezzoConfezione & Moneta.Simbolo & ColMP.PezzoPeso,
            Traduzioni.Trad(ColMPProdotto.IntestazionePrezzoAttuale) & ColMP.PezzoConfezione & Moneta.Simbolo & ColMP.PezzoPeso,
            Traduzioni.Trad(ColMPProdotto.IntestazionePesoPrecedente),
            ColMPProdotto.IntestazioneConfezione,
            Traduzioni.Trad(ColMPProdotto.IntestazionePrezzoPrevisionale) & ColMP.SuffissoPrevisionale,
            ColMPProdotto.IntestazionePrezzoUnitario,
            ColMPProdotto.IntestazionePrezzoUnitarioConSpese,
            Traduzioni.Trad(ColMPProdotto.IntestazioneCodice),
            Traduzioni.Trad(ColMPProdotto.IntestazioneFornitore),
            Traduzioni.Trad(ColMPProdotto.IntestazioneData),
            Traduzioni.Trad(ColMPProdotto.IntestazioneTicket),
            Traduzioni.Trad(ColMPProdotto.IntestazionePadre),
            Traduzioni.Trad(ColMPProdotto.IntestazioneTipoVoce)
        }

        Using wb As New XLWorkbook()
            ' Excel limits sheet names to 31 characters, so the translated name is cut to fit.
            Dim ws As IXLWorksheet = wb.Worksheets.Add(Strings.Left(Traduzioni.Trad("""Prodotti"""), 31))

            ws.Cell(1, 1).Value = Traduzioni.Trad("""Macro Mix – Archivio Prodotti cliccati""")
            ws.Cell(1, 1).Style.Font.Bold = True
            ws.Cell(1, 1).Style.Font.FontSize = 14
            ws.Cell(1, 1).Style.Font.FontColor = XLColor.FromHtml(ColMP.ColoreHeaderExcel)

            ' The counts come from the view and from the underlying table, so a filtered grid
            ' reports, for example, 12 rows against 40.
            ws.Cell(2, 1).Value = DateTime.Now.ToString(ColMP.FormatoDataExcel) & ColMP.ExportExcelHeader2 &
                                  dv.Count & ColMP.ExportExcelHeader3 & dv.Table.Rows.Count

            ws.Cell(2, 1).Style.Font.FontColor = XLColor.Gray

            For i As Integer = 0 To headers.Length - 1
                ws.Cell(4, i + 1).Value = headers(i)
            Next

            With ws.Range(4, 1, 4, headers.Length).Style
                .Font.Bold = True
                .Font.FontColor = XLColor.White
                .Fill.BackgroundColor = XLColor.FromHtml(ColMP.ColoreHeaderExcel)
                .Alignment.Vertical = XLAlignmentVerticalValues.Center
            End With

            ' Dati a partire dalla riga 5
            Dim rowI As Integer = 5
            For Each rowView As DataRowView In dv
                ' Rows whose TipoStorico value differs from ColMP.StringaVuota fill the
                ' previous-value columns 5, 7, 8, 10 and 11; other rows leave those cells blank.
                Dim isStoricoPrecedente As Boolean = Convert.ToString(rowView(ColMPProdotto.nomeColonnaTipoStorico)) <> ColMP.StringaVuota

                Dim tipoVoce = Convert.ToString(rowView(ColMPProdotto.nomeColonnaTipoVoce))
                ws.Cell(rowI, 1).Value = Convert.ToString(rowView(ColMPProdotto.nomeColonnaNome))
                ' The name colour follows Colore for the row's entry type, and only its R, G and B
                ' parts are used.
                ws.Cell(rowI, 1).Style.Font.FontColor = XLColor.FromArgb(Colore(tipoVoce).R, Colore(tipoVoce).G, Colore(tipoVoce).B)
                ws.Cell(rowI, 1).Style.Font.Bold = True
                ws.Cell(rowI, 2).Value = Convert.ToString(rowView(ColMPProdotto.nomeColonnaAcquisto))
                ws.Cell(rowI, 3).Value = Convert.ToString(rowView(ColMPProdotto.nomeColonnaProduttore))
                ' Weight is written as a whole number; CInt rounds to the nearest integer with
                ' halves going to even, so 2.5 becomes 2.
                ws.Cell(rowI, 4).Value = CInt(NumR(rowView(ColMPProdotto.nomeColonnaPeso)))
                If isStoricoPrecedente Then
                    ws.Cell(rowI, 5).Value = NumR(rowView(ColMPProdotto.nomeColonnaPrecedente))
                    ws.Cell(rowI, 7).Value = NumR(rowView(ColMPProdotto.nomeColonnaPesoPrecedente))
                    ws.Cell(rowI, 8).Value = NumR(rowView(ColMPProdotto.nomeColonnaConfezione))
                    ws.Cell(rowI, 10).Value = NumR(rowView(ColMPProdotto.nomeColonnaPrezzoUnitario))
                    ws.Cell(rowI, 11).Value = NumR(rowView(ColMPProdotto.nomeColonnaPrezzoUnitarioConSpesePrecedente))
                End If
                ' Column 6 is filled for every row, and its font is recoloured when nomeColonna is
                ' above 0, the same test the delete handler uses.
                ws.Cell(rowI, 6).Value = NumR(rowView(ColMPProdotto.nomeColonnaPrezzoUnitarioConSpese))
                If NumR(rowView(ColMPProdotto.nomeColonna)) > 0 Then
                    ws.Cell(rowI, 6).Style.Font.FontColor = XLColor.FromHtml(ColMP.ColoreUltimoPrezzoAcquistoConSpeseExcel)
                End If
                ' A missing forecast leaves column 9 empty instead of writing 0.
                If rowView(ColMPProdotto.nomeColonnaPrezzoPrevisionale) IsNot DBNull.Value Then
                    ws.Cell(rowI, 9).Value = NumR(rowView(ColMPProdotto.nomeColonnaPrezzoPrevisionale))
                End If
                ' Column 8 is shaded by the comparison code: 1 and 2 each get their own colour,
                ' and any other value keeps the default fill.
                Select Case CInt(NumR(rowView(ColMPProdotto.nomeColonnaConfrontoAcquisto)))
                    Case 1
                        ws.Cell(rowI, 8).Style.Fill.BackgroundColor = XLColor.FromHtml(ColMPProdotto.ColoreMiglioreDelloStoricoExcel)
                    Case 2
                        ws.Cell(rowI, 8).Style.Fill.BackgroundColor = XLColor.FromHtml(ColMPProdotto.ColoreNonAncoraInStoricoExcel)
                End Select
                ws.Cell(rowI, 12).Value = Convert.ToString(rowView(ColMPProdotto.nomeColonnaCodice))
                ws.Cell(rowI, 13).Value = Convert.ToString(rowView(ColMPProdotto.nomeColonnaFornitore))
                ' The date is written as a real date value, with its own format, only when
                ' present.
                If rowView(ColMPProdotto.nomeColonnaData) IsNot DBNull.Value Then
                    ws.Cell(rowI, 14).Value = CDate(rowView(ColMPProdotto.nomeColonnaData))
                    ws.Cell(rowI, 14).Style.DateFormat.Format = ColMPProdotto.FormatoDataExcel
                End If
                ws.Cell(rowI, 15).Value = Convert.ToString(rowView(ColMPProdotto.nomeColonnaTicket))
                ' Column 16 holds the parent name and code only for TipoVoceFornitore rows; Trim
                ' drops the joining space when either part is empty.
                If tipoVoce = FormuleArchive.TipoVoceFornitore Then
                    ws.Cell(rowI, 16).Value =
                        (Convert.ToString(rowView(ColMPProdotto.NomeColonnaPadre)) & " " &
                         Convert.ToString(rowView(ColMPProdotto.NomeColonnaCodicePadre))).Trim()
                End If
                ws.Cell(rowI, 17).Value = Convert.ToString(rowView(ColMPProdotto.nomeColonnaDescrizioneTipoVoce))

                ' Even sheet rows (6, 8, ...) get the band colour, which replaces column 8's fill,
                ' so the comparison colours are applied again afterwards; row 5 is never banded.
                If (rowI - 4) Mod 2 = 0 Then
                    ws.Range(rowI, 1, rowI, headers.Length).Style.Fill.BackgroundColor = XLColor.FromHtml(ColMPProdotto.ColoreRigaAlternataExcel)
                    If CInt(NumR(rowView(ColMPProdotto.nomeColonnaConfrontoAcquisto))) = 2 Then
                        ws.Cell(rowI, 8).Style.Fill.BackgroundColor = XLColor.FromHtml(ColMPProdotto.ColoreNonAncoraInStoricoExcel)
                    End If
                    If CInt(NumR(rowView(ColMPProdotto.nomeColonnaConfrontoAcquisto))) = 1 Then
                        ws.Cell(rowI, 8).Style.Fill.BackgroundColor = XLColor.FromHtml(ColMPProdotto.ColoreMiglioreDelloStoricoExcel)
                    End If
                End If
                rowI += 1
            Next
            ' Number formats span rows 5 through rowI, which after the loop is one past the last
            ' data row; with no data rowI is still 5.
            ws.Range(5, 5, rowI, 6).Style.NumberFormat.Format = ColMP.FormatoPrezzoUnitarioListino
            ws.Range(5, 7, rowI, 7).Style.NumberFormat.Format = ColMP.FormatoPrezzoUnitarioListino
            ws.Range(5, 8, rowI, 9).Style.NumberFormat.Format = ColMP.FormatoConfExcel
            ws.Range(5, 10, rowI, 11).Style.NumberFormat.Format = ColMP.FormatoPrzPriPolveriExcel

            ' The border and filter range runs from the header row to the last data row, so 3 data
            ' rows end it at row 7; Math.Max keeps it to row 4 alone when the view is empty.
            Dim drange As IXLRange = ws.Range(4, 1, Math.Max(rowI - 1, 4), headers.Length)
            With drange.Style

                .Border.OutsideBorder = XLBorderStyleValues.Thin
                .Border.InsideBorder = XLBorderStyleValues.Hair
            End With

            drange.SetAutoFilter()

            ' The title, info and header rows stay in view while scrolling.
            ws.SheetView.FreezeRows(4)
            ws.Columns(1, headers.Length).AdjustToContents()

            ' After auto-fit, column 3 is capped at 45 and column 17 is held between 20 and 60.
            ws.Column(3).Width = Math.Min(ws.Column(3).Width, 45)
            ws.Column(17).Width = Math.Min(Math.Max(ws.Column(17).Width, 20), 60)

            wb.Properties.Title = Traduzioni.Trad("""Macro Mix – Archivio Prodotti cliccati""")
            ' If returns ColMP.StringaVuota when CurrentUser is Nothing.
            wb.Properties.Author = If(A.DatabaseInit.CurrentUser, ColMP.StringaVuota)

            wb.SaveAs(filePath)
        End Using
    End Sub

    ''' <summary>
    ''' Sets up the two component grids: it stores a bold font in titleFont, turns off header-click
    ''' sorting on every column, and right-aligns the cells and headers of the listed columns.
    ''' </summary>
    Private Sub inizializzaDataGridViewMP()

        titleFont = New Font(dgvComponenti.Font, FontStyle.Bold)

        Dim listaDgv As DataGridView() = {dgvComponenti, dgvComposizione}
        For Each dgv As DataGridView In listaDgv
            For Each col As DataGridViewColumn In dgv.Columns
                col.SortMode = DataGridViewColumnSortMode.NotSortable
            Next
        Next

        Dim listaColonneCentrali As DataGridViewTextBoxColumn() = {colUnitaMisura, colDescrizione, colCodiceCNC, colComposizione, colValore, colTipoValore, colTotale}

        For Each col As DataGridViewTextBoxColumn In listaColonneCentrali
            col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        Next

    End Sub

    ''' <summary>
    ''' The current choices survive the rebind. If nothing is chosen in the main picker, it falls
    ''' back to IdFormulaCorrente, while the comparison picker may stay empty.
    ''' </summary>
    Private Sub inizializzaComboRaggruppamento(dtFormule As DataTable)

        ' Ids are read before rebinding, since replacing DataSource drops the selection; 0 means
        ' nothing is chosen.
        Dim selezionata As Integer = getSelezioneSelezionata(cmbFamiglia)
        Dim selezionataConfronto As Integer = getSelezioneSelezionata(cmbAzienda)
        If selezionata = 0 Then
            selezionata = IdFormulaCorrente()
        End If

        ' The flag stops SelectedValueChanged from refreshing on each intermediate selection.
        ' DataSourceChanged is not gated by it, so that handler can still run during the rebind
        ' once the handle exists.
        inAggiornamentoCombo = True
        Try
            Dim listaCombo As ComboBox() = {cmbFamiglia, cmbAzienda}
            For Each combo As ComboBox In listaCombo
                ' Each combo gets its own copy, so the two do not share one binding position
                ' through the same table and selecting in one does not move the other. Clearing
                ' RowFilter on the copy's view lists every row without touching dtFormule's view.
                Dim dtCopia As DataTable = dtFormule.Copy()
                dtCopia.DefaultView.RowFilter = ColMP.StringaVuota

                ' DisplayMember and ValueMember are set while DataSource is Nothing, so they take
                ' effect when the new copy is bound.
                combo.DataSource = Nothing
                combo.DisplayMember = FormuleArchive.nomeColonna
                combo.ValueMember = ColMPProdotto.nomeColonnaId
                combo.DataSource = dtCopia
            Next
            ' Selection is restored by id, not by index, so it survives a change in row order; an
            ' id no longer present leaves the combo empty.
            ImpostaComboRaggruppamentoSelezionata(cmbFamiglia, selezionata)
            ImpostaComboRaggruppamentoSelezionata(cmbAzienda, selezionataConfronto)
        Finally
            inAggiornamentoCombo = False
        End Try

        ' One refresh, after the flag is cleared, covers both selection changes.
        AggiornaConfronto()

    End Sub

    ''' <summary>
    ''' Clears the selection, then selects the first item whose id equals selezionata; 0 or a
    ''' negative value, or an id not in the list, leaves the combo with no selection. The search is
    ''' linear over the items.
    ''' </summary>
    Private Shared Sub ImpostaComboRaggruppamentoSelezionata(cmbFamiglia As ComboBox, selezionata As Integer)
        cmbFamiglia.SelectedIndex = -1
        'pulisce qualsiasi selezione precedente
        If selezionata <= 0 Then Exit Sub

        For i = 0 To cmbFamiglia.Items.Count - 1
            Dim rv = TryCast(cmbFamiglia.Items(i), DataRowView)
            If rv IsNot Nothing AndAlso
                Convert.ToInt32(rv(ColMPProdotto.nomeColonnaId)) = selezionata Then
                cmbFamiglia.SelectedIndex = i
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the id of the selected DataRowView, or 0 when nothing is selected or the item is not
    ''' a DataRowView; callers treat 0 as no selection.
    ''' </summary>
    Private Shared Function getSelezioneSelezionata(cmbFamiglia As ComboBox) As Integer
        Dim selezionata As Integer
        Dim rvSelezionata = TryCast(cmbFamiglia.SelectedItem, DataRowView)
        If rvSelezionata Is Nothing Then
            selezionata = 0
        Else
            selezionata = Convert.ToInt32(rvSelezionata(ColMPProdotto.nomeColonnaId))
        End If
        Return selezionata

    End Function

    Private Sub ComboRaggr_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmbFamiglia.SelectedValueChanged, cmbAzienda.SelectedValueChanged

        ' A change in either combo refreshes the comparison unless a batch update is running.
        If inAggiornamentoCombo = False Then
            AggiornaConfronto()
        End If
    End Sub

    Private Sub ComboRaggr_DataSourceChanged(sender As Object, e As EventArgs) Handles cmbFamiglia.DataSourceChanged, cmbAzienda.DataSourceChanged

        ' Until the form's window handle exists, the refresh is skipped.
        If Not IsHandleCreated Then Exit Sub
        AggiornaConfronto()

    End Sub

    ''' <summary>
    ''' Swaps the two combo selections by id; if the comparison combo was empty, the main one
    ''' becomes empty too, and the refresh runs once after both are set.
    ''' </summary>
    Private Sub btnScambiaFormule_Click(sender As Object, e As EventArgs) Handles btnRigeneraFormula.Click

        Dim selezionata As Integer = getSelezioneSelezionata(cmbFamiglia)
        Dim selezionataConfronto As Integer = getSelezioneSelezionata(cmbAzienda)

        inAggiornamentoCombo = True
        Try
            ImpostaComboRaggruppamentoSelezionata(cmbFamiglia, selezionataConfronto)
            ImpostaComboRaggruppamentoSelezionata(cmbAzienda, selezionata)
        Finally
            inAggiornamentoCombo = False
        End Try

        AggiornaConfronto()
    End Sub

    ''' <summary>
    ''' Reads the margin from TxtVariazione, replacing ColMP.VirgolaIT with ColMP.PuntoIT and
    ''' parsing with the invariant culture; blank, non-numeric, zero or negative text gives 0, which
    ''' the margin helpers treat as no result.
    ''' </summary>
    Private Function LeggiMargine() As Double
        Dim valore As Double
        If Not Double.TryParse(TxtVariazione.Text.Trim.Replace(ColMP.VirgolaIT, ColMP.PuntoIT), NumberStyles.Float, CultureInfo.InvariantCulture, valore) OrElse valore <= 0 Then
            valore = 0
        End If
        Return valore
    End Function

    ''' <summary>
    ''' Opens its own connection and reads only the first row for the id, returning Nothing when
    ''' there is none. Fields are read by ordinal 0 to 16, so the column order of
    ''' ColMP.sqlSelectProdottoId must match this mapping.
    ''' </summary>
    Private Function LeggiFormula(idProdotto As Integer) As RecordFormula
        Using conn = ApriConnessione()
            Using cmd As New SqliteCommand(ColMP.sqlSelectProdottoId, conn)
                cmd.Parameters.AddWithValue(ColMP.Id, idProdotto)
                Using reader As SqliteDataReader = cmd.ExecuteReader()
                    ' Returning inside the Using blocks still disposes the reader, the command and
                    ' the connection.
                    If Not reader.Read() Then Return Nothing
                    Return New RecordFormula() With {
                       .Nome = reader.GetString(0),
                       .Codice = reader.GetString(1),
                       .Id = reader.GetInt32(2),
                       .Riferimento = reader.GetString(3),
                       .Descrizione = reader.GetString(4),
                       .Valore1 = reader.GetDouble(5),
                       .Valore2 = reader.GetDouble(6),
                       .Valore3 = reader.GetDouble(7),
                       .Valore4 = reader.GetDouble(8),
                       .Valore5 = reader.GetDouble(9),
                       .Valore6 = reader.GetDouble(10),
                       .Valore7 = reader.GetDouble(11),
                       .Valore8 = reader.GetDouble(12),
                       .Valore9 = reader.GetDouble(13),
                       .Valore10 = reader.GetDouble(14),
                       .Valore11 = reader.GetDouble(15),
                       .Valore12 = reader.GetDouble(16)
                   }
                End Using
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Null when the record has no reference; otherwise the price passed in, unchanged.
    ''' </summary>
    Private Shared Function ValoreRiga(riga As RecordFormula, prezzo As Double) As Double?
        Return If(riga.HaRiferimento = False, CType(Nothing, Double?), prezzo)
    End Function

    ''' <summary>
    ''' HaRiferimento False gives null before the Valore8 test is reached.
    ''' </summary>
    Private Shared Function getVarPerc(riga As RecordFormula) As Double?
        ' Valore7 as a percent of Valore8, for example 12 over 10 gives 120. Null when
        ' Valore8 is 0 or less.
        Return If(riga.HaRiferimento = False OrElse riga.Valore8 <= 0, CType(Nothing, Double?), riga.Valore7 / riga.Valore8 * 100)
    End Function

    ''' <summary>
    ''' HaRiferimento is checked first, as in the other helpers; the margin is expected from
    ''' LeggiMargine, where 0 stands for no usable input.
    ''' </summary>
    Private Shared Function IndiceMargine(riga As RecordFormula, margine As Double) As Double?
        ' The margin divided by Valore3 taken as a percent, for example 3 with 50 gives 6. Null when
        ' either value is 0 or less.
        Return If(riga.HaRiferimento = False OrElse margine <= 0 OrElse riga.Valore3 <= 0, CType(Nothing, Double?), margine / (riga.Valore3 / 100))
    End Function

    ''' <summary>
    ''' The result grows as the margin shrinks: with Valore3 at 50, a margin of 2 gives 250.
    ''' </summary>
    Private Shared Function ValoreMargine(riga As RecordFormula, margine As Double) As Double?
        ' Valore3 times 10 over the margin, for example 50 with 4 gives 125. Null when either value
        ' is 0 or less.
        Return If(riga.HaRiferimento = False OrElse margine <= 0 OrElse riga.Valore3 <= 0, CType(Nothing, Double?), riga.Valore3 * 10 / margine)
    End Function

End Class
