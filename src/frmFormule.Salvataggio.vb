' Saves the formula shown in the grid to the SQLite database and exports it to an Excel workbook
' through ClosedXML. A save takes one of two paths: InserisciFormula for a new row, or
' AggiornaFormula for the open one. Each runs the duplicate-name check, the formula row, the
' detail rows read from dgvFormula, the snapshot of totaliCalcolo, the version record and a log
' row in one transaction, which is rolled back and rethrown on any failure. idFormulaAperta
' decides which path applies, and the form changes it only after a commit. Export goes from
' btnExportExcel_Click through EsportaExcel to ScriviCartella, which builds the compliance rows
' once and hands them to the sheet writers; the helpers at the end lay out banners, sections,
' label/value pairs, signature boxes and page setup.
Imports ClosedXML.Excel
Imports MacroMix.Dati

Partial Public Class frmFormule
    Inherits Form

    ''' <summary>
    ''' Set only while EsportaExcel(percorso, script) runs; Nothing otherwise.
    ''' </summary>
    Private scriptCorrente As ScriptEsportazione

    ''' <summary>
    ''' Legge (o chiede) nome e versione della formula. Ritorna False se vuoto → abort.
    ''' </summary>
    Private Function ChiediNomeVersione(ByRef nome As String, ByRef versione As String) As Boolean

        ' Only a blank name prompts the user. A name passed in through ByRef is kept exactly as
        ' given and is not trimmed.
        If String.IsNullOrWhiteSpace(nome) Then
            ' Cancel on InputBox returns an empty string. Trim turns an answer of only spaces into
            ' empty as well, so either case fails the next check.
            nome = InputBox(Traduzioni.Trad(caa.ccm.TU()), Traduzioni.Trad(caa.ccm.Tu()), caa.ccm.Bv()).Trim
        End If
        ' Returning here means a cancelled name never shows the version prompt.
        If String.IsNullOrWhiteSpace(nome) Then Return False

        ' Same rule as the name: only a blank version is asked for.
        If String.IsNullOrWhiteSpace(versione) Then
            versione = InputBox(Traduzioni.Trad(caa.ccm.TV()), Traduzioni.Trad(caa.ccm.Tu()), caa.ccm.Bv()).Trim
        End If

        ' True only when both values are non-blank; the caller reads them back through the ByRef
        ' parameters.
        Return Not String.IsNullOrWhiteSpace(versione)

    End Function

    ''' <summary>INSERT formula + dettagli + snapshot in una transazione.</summary>
    Private Sub InserisciFormula(nome As String, versione As String)

        ' A failed check returns without touching the database; PuoAggiungere itself tells the user.
        ' Formulas count under the Raccolte (collections) limit of the licence.
        If Not Global.A.Licenza.PuoAggiungere(Global.A.Licenza.TipoLimite.Raccolte, 1, 0) Then Return

        ' Declared outside the Using blocks so the id read inside the transaction can still be
        ' used after Commit to update the form.
        Dim idFormula As Integer

        ' The connection and the transaction are both disposed when their Using blocks end, after
        ' Commit or after Rollback.
        Using conn As SqliteConnection = ApriConnessione()
            Using trans As SqliteTransaction = conn.BeginTransaction()
                Try
                    ' Duplicato → errore
                    Using cmd As New SqliteCommand(caa.ccm.NR(), conn, trans)
                        cmd.Parameters.AddWithValue(caa.ccm.CV(), nome)
                        ' The count covers every existing formula with this name. Anything above
                        ' zero aborts before the INSERT.
                        Dim conteggio As Integer = Convert.ToInt32(cmd.ExecuteScalar())
                        ' Throwing inside Try jumps to the Catch, which rolls back and rethrows.
                        ' btnSaveAs_Click then shows the message.
                        If conteggio > 0 Then Throw New InvalidOperationException(Traduzioni.Trad(caa.ccm.Nr()))
                    End Using

                    ' INSERT formula
                    Dim sql As String = caa.ccm.Tv()
                    Using cmd As New SqliteCommand(sql, conn, trans)
                        cmd.Parameters.AddWithValue(caa.ccm.CV(), nome)
                        cmd.Parameters.AddWithValue(caa.ccm.Cv(), versione)
                        ' The notes come straight from the form, trimmed. They are not passed in
                        ' like the name and version.
                        cmd.Parameters.AddWithValue(caa.ccm.CW(), txtFormulaNotes.Text.Trim)
                        ' If() uses the fallback only when CurrentUser is Nothing.
                        cmd.Parameters.AddWithValue(caa.ccm.NX(), If(Global.A.DatabaseInit.CurrentUser, caa.ccm.Bv()))
                        ' The creation time is stored as text formatted from DateTime.Now, not as
                        ' Adesso() as AggiornaFormula does.
                        cmd.Parameters.AddWithValue(caa.ccm.Nx(), DateTime.Now.ToString(caa.ccm.bP()))
                        cmd.ExecuteNonQuery()
                    End Using

                    ' Recupera ID appena inserito
                    Using cmd As New SqliteCommand(caa.ccm.Ny(), conn, trans)
                        ' The id query runs on the same connection and transaction as the INSERT
                        ' just executed.
                        idFormula = Convert.ToInt32(cmd.ExecuteScalar())
                    End Using

                    ' Dettagli + snapshot
                    InserisciDettagli(conn, trans, idFormula)
                    ' Details, snapshot, version and log all take trans. A failure in any of them
                    ' also undoes the formula row above.
                    ScriviSnapshot(conn, trans, idFormula)

                    ' Versionatura (versione 1)
                    VersioniFormule.RegistraVersione(conn, trans, idFormula, Traduzioni.Trad(caa.ccm.TW()), caa.ccm.Bv(), Nothing)

                    ' Log
                    ScriviLog(conn, trans, caa.ccm.bi(), idFormula, caa.ccm.cC() & nome & caa.ccm.bK() & versione)

                    ' Commit is the last step in Try. Code after the Using blocks runs only when
                    ' it succeeded.
                    trans.Commit()
                Catch
                    trans.Rollback()
                    ' Throw without an argument rethrows the same exception with its original
                    ' stack.
                    Throw
                End Try
            End Using
        End Using

        ' Form state changes only after Commit. After a failed insert idFormulaAperta stays 0, so the next
        ' save still takes the INSERT path.
        idFormulaAperta = idFormula
        ' Called after idFormulaAperta is set, so controls that depend on an open formula see the
        ' new id.
        AggiornaAbilitazioni()
        ' AggiornaFormula reads name and version back from these fields, so later updates use the values just
        ' inserted.
        TextBoxName.Text = nome
        ' The version is written back as well, because AggiornaFormula refuses a blank
        ' txtVersione.
        txtVersione.Text = versione
        ' The form counts as saved only once the database holds the formula.
        cuHasUnsavedChanges = False
        ' The code is given by the database: the new formula is read back, so the label, file name and titles have it.
        LoadFormula(idFormulaAperta)

        ' The confirmation comes last, after the reload, so the form already shows the saved
        ' formula.
        MessageBox.Show(Traduzioni.Trad(caa.ccm.Tw()), Traduzioni.Trad(caa.ccm.TX()), MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub

    ''' <summary>UPDATE formula + cancellazione/reinserimento dettagli + snapshot.</summary>
    Private Sub AggiornaFormula()

        ' idFormulaAperta 0 means the formula was never inserted, so it must go through InserisciFormula
        ' first.
        If idFormulaAperta <= 0 Then Throw New InvalidOperationException(Traduzioni.Trad(caa.ccm.Tx()))

        ' All three values are read from the form and trimmed. The update uses whatever the user
        ' has typed, not the values of the last insert.
        Dim nome As String = TextBoxName.Text.Trim
        Dim versione As String = txtVersione.Text.Trim
        Dim note As String = txtFormulaNotes.Text.Trim

        ' A blank name or version throws before a connection is opened, so nothing is written.
        If String.IsNullOrWhiteSpace(nome) Then Throw New InvalidOperationException(Traduzioni.Trad(caa.ccm.TY()))
        If String.IsNullOrWhiteSpace(versione) Then Throw New InvalidOperationException(Traduzioni.Trad(caa.ccm.Ty()))

        Using conn As SqliteConnection = ApriConnessione()
            Using trans As SqliteTransaction = conn.BeginTransaction()
                Try
                    ' Pre-check duplicato: escluso l'id corrente
                    Using cmd As New SqliteCommand(caa.ccm.TZ(), conn, trans)
                        cmd.Parameters.AddWithValue(caa.ccm.CV(), nome)
                        ' Example: saving formula 7 under its own name counts 0 and passes. A name
                        ' already used by formula 9 counts 1 and aborts.
                        cmd.Parameters.AddWithValue(caa.ccm.Cr(), idFormulaAperta)
                        Dim conteggio As Integer = Convert.ToInt32(cmd.ExecuteScalar())
                        If conteggio > 0 Then Throw New InvalidOperationException(Traduzioni.Trad(caa.ccm.Tz()))
                    End Using

                    ' Registra snapshot precedente prima del salvataggio
                    VersioniFormule.RegistraVersione(conn, trans, idFormulaAperta, caa.ccm.Bv(), caa.ccm.Bv(), Nothing)

                    ' UPDATE formula
                    Dim cambiata As Boolean = ComposizioneCambiata(conn, trans, idFormulaAperta)
                    ' cambiata must be computed before the DELETE of the details below.
                    ' ComposizioneCambiata compares the grid with the saved rows, and once those
                    ' are deleted it would find none and always report a change.
                    Using cmd As New SqliteCommand(caa.ccm.tA(), conn, trans)
                        cmd.Parameters.AddWithValue(caa.ccm.CV(), nome)
                        cmd.Parameters.AddWithValue(caa.ccm.Cv(), versione)
                        cmd.Parameters.AddWithValue(caa.ccm.CW(), note)
                        cmd.Parameters.AddWithValue(caa.ccm.nS(), Global.A.DatabaseInit.Adesso())
                        ' The flag is stored as an integer, 1 or 0.
                        cmd.Parameters.AddWithValue(caa.ccm.ta(), If(cambiata, 1, 0))
                        cmd.Parameters.AddWithValue(caa.ccm.Cr(), idFormulaAperta)
                        ' Zero affected rows means no formula has idFormulaAperta. The throw also
                        ' rolls back the version registered just above.
                        If cmd.ExecuteNonQuery() = 0 Then
                            Throw New InvalidOperationException(Traduzioni.Trad(caa.ccm.tB()))
                        End If
                    End Using

                    ' DELETE + re-INSERT dettagli
                    Using cmd As New SqliteCommand(caa.ccm.qO(), conn, trans)
                        ' Every detail row of the formula is removed and then rewritten from the
                        ' grid. Ingredients removed from the grid therefore disappear from the
                        ' database.
                        cmd.Parameters.AddWithValue(caa.ccm.Cr(), idFormulaAperta)
                        cmd.ExecuteNonQuery()
                    End Using
                    ' InserisciDettagli writes in the same transaction, so the delete and
                    ' re-insert commit or roll back together.
                    InserisciDettagli(conn, trans, idFormulaAperta)
                    ScriviSnapshot(conn, trans, idFormulaAperta)

                    ' Versionatura
                    VersioniFormule.RegistraVersione(conn, trans, idFormulaAperta, NoteModifiche(), caa.ccm.Bv(), Nothing)

                    ' Log UPDATE
                    ScriviLog(conn, trans, caa.ccm.br(), idFormulaAperta, caa.ccm.cC() & nome & caa.ccm.bK() & versione)

                    ' Commit covers the duplicate check, both version records, the update, the
                    ' details, the snapshot and the log.
                    trans.Commit()
                Catch
                    trans.Rollback()
                    Throw
                End Try
            End Using
        End Using

        ' Reset only after a commit. After a failure the form stays marked as unsaved.
        cuHasUnsavedChanges = False
        ' Reset after a successful update, together with cuHasUnsavedChanges.
        _noteModifiche = caa.ccm.Bv()

        ' Unlike InserisciFormula, the formula is not reloaded after an update.
        MessageBox.Show(Traduzioni.Trad(caa.ccm.tb()), Traduzioni.Trad(caa.ccm.TX()), MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub

    ''' <summary>True se la composizione in griglia differisce da quella salvata.</summary>
    Private Function ComposizioneCambiata(conn As SqliteConnection, trans As SqliteTransaction, idFormula As Integer) As Boolean

        ' Pairs of ingredient id and quantity as stored. A NULL quantity is read as 0.
        Dim salvati As New List(Of (Integer, Double))
        Using cmd As New SqliteCommand(caa.ccm.tC(), conn, trans)
            cmd.Parameters.AddWithValue(caa.ccm.Cr(), idFormula)
            Using reader As SqliteDataReader = cmd.ExecuteReader()
                While reader.Read()
                    ' Convert.ToInt32 on GetValue accepts the id whatever numeric type the reader
                    ' returns for it.
                    salvati.Add((Convert.ToInt32(reader.GetValue(0)), If(reader.IsDBNull(1), 0.0R, reader.GetDouble(1))))
                End While
            End Using
        End Using

        ' The grid uses the same filter as InserisciDettagli: the new row and rows with an
        ' ingredient id of zero or less are skipped. Both lists then describe the same set of
        ' rows.
        Dim correnti As List(Of (Integer, Double)) = dgvFormula.Rows.Cast(Of DataGridViewRow)().
            Where(Function(riga) Not riga.IsNewRow AndAlso CInt(ValoreCella(riga, caa.ccm.RA())) > 0).
            Select(Function(riga) (CInt(ValoreCella(riga, caa.ccm.RA())), ValoreCella(riga, caa.ccm.QV()))).ToList()

        ' A different count means an ingredient was added or removed, so the values are not
        ' compared.
        If salvati.Count <> correnti.Count Then Return True

        ' Sorting both lists by id and then by quantity makes grid order irrelevant. Repeated rows
        ' of the same ingredient also line up in a fixed order.
        Dim salvatiOrdinati As List(Of (Integer, Double)) = salvati.OrderBy(Function(x) x.Item1).ThenBy(Function(x) x.Item2).ToList()
        Dim correntiOrdinati As List(Of (Integer, Double)) = correnti.OrderBy(Function(x) x.Item1).ThenBy(Function(x) x.Item2).ToList()

        For indice As Integer = 0 To salvatiOrdinati.Count - 1
            ' Ids must match exactly, while quantities may differ by up to 0.0005. Saved 12.5
            ' against 12.5004 differs by 0.0004 and counts as unchanged; 12.501 differs by 0.001
            ' and counts as changed.
            If salvatiOrdinati(indice).Item1 <> correntiOrdinati(indice).Item1 OrElse Math.Abs(salvatiOrdinati(indice).Item2 - correntiOrdinati(indice).Item2) > 0.0005 Then
                Return True
            End If
        Next

        ' Same count and every sorted pair matching means the composition is unchanged.
        Return False

    End Function

    ''' <summary>Inserisce i record di dettaglio per gli ingredienti presenti in griglia.</summary>
    Private Sub InserisciDettagli(conn As SqliteConnection, trans As SqliteTransaction, idFormula As Integer)

        ' One command serves every row: it is built once, its parameter values are reassigned for
        ' each grid row, and it is executed once per row.
        Using cmd As New SqliteCommand(caa.ccm.tc(), conn, trans)

            ' Parametri riutilizzati in ogni iterazione
            cmd.Parameters.Add(caa.ccm.CZ(), SqliteType.Integer).Value = idFormula
            ' The formula id is bound once above. The other parameters are kept in variables so
            ' the loop only changes their Value.
            Dim pIngrediente As SqliteParameter = cmd.Parameters.Add(caa.ccm.bO(), SqliteType.Integer)
            Dim pQuantita As SqliteParameter = cmd.Parameters.Add(caa.ccm.Cs(), SqliteType.Real)
            Dim pQuantita2 As SqliteParameter = cmd.Parameters.Add(caa.ccm.cA(), SqliteType.Real)
            Dim pFattore As SqliteParameter = cmd.Parameters.Add(caa.ccm.ca(), SqliteType.Real)
            Dim pTotale As SqliteParameter = cmd.Parameters.Add(caa.ccm.bL(), SqliteType.Real)

            For Each riga As DataGridViewRow In dgvFormula.Rows
                ' The empty new-row placeholder of the DataGridView is never saved.
                If riga.IsNewRow Then Continue For
                Dim idIngrediente As Integer = CInt(ValoreCella(riga, caa.ccm.RA()))
                ' Rows without a positive ingredient id are skipped, matching ContaIngredienti and
                ' ComposizioneCambiata.
                If idIngrediente <= 0 Then Continue For
                Dim quantita As Double = ValoreCella(riga, caa.ccm.QV())
                Dim fattore As Double = ValoreCella(riga, caa.ccm.nN())

                pIngrediente.Value = idIngrediente
                pQuantita.Value = quantita
                ' The same quantity is bound to two parameters.
                pQuantita2.Value = quantita
                pFattore.Value = fattore
                ' Total is quantity times factor. For example, 200 with a factor of 1.5 stores
                ' 300.
                pTotale.Value = quantita * fattore

                ' A failure here leaves earlier rows inserted, but the caller's Catch rolls back
                ' the whole transaction.
                cmd.ExecuteNonQuery()
            Next
        End Using

    End Sub

    ''' <summary>
    ''' Scrive il record di snapshot per la versione della formula appena salvata.
    ''' </summary>
    Private Sub ScriviSnapshot(conn As SqliteConnection, trans As SqliteTransaction, idFormula As Integer)

        ' Nothing is recalculated here; the snapshot stores whatever totaliCalcolo currently
        ' holds.
        Using cmd As New SqliteCommand(caa.ccm.tD(), conn, trans)
            ' Snapshot dei settaggi globali combinati nella versione della formula
            cmd.Parameters.AddWithValue(caa.ccm.bm(), totaliCalcolo.Densita)
            cmd.Parameters.AddWithValue(caa.ccm.Cs(), totaliCalcolo.PVC)
            cmd.Parameters.AddWithValue(caa.ccm.bL(), totaliCalcolo.CPVC)
            cmd.Parameters.AddWithValue(caa.ccm.cF(), totaliCalcolo.VOCGL)
            cmd.Parameters.AddWithValue(caa.ccm.ca(), totaliCalcolo.CostoGrammo)
            cmd.Parameters.AddWithValue(caa.ccm.cf(), totaliCalcolo.CostoPer100)
            ' The snapshot time comes from Adesso(), the same source AggiornaFormula uses for its
            ' timestamp.
            cmd.Parameters.AddWithValue(caa.ccm.td(), Global.A.DatabaseInit.Adesso())
            cmd.Parameters.AddWithValue(caa.ccm.cG(), totaliCalcolo.VOCPercento)
            cmd.Parameters.AddWithValue(caa.ccm.cg(), totaliCalcolo.SolidiPeso)
            cmd.Parameters.AddWithValue(caa.ccm.cH(), totaliCalcolo.SolidiVolume)
            cmd.Parameters.AddWithValue(caa.ccm.ch(), totaliCalcolo.RapportoPB)
            cmd.Parameters.AddWithValue(caa.ccm.cI(), totaliCalcolo.PH)
            cmd.Parameters.AddWithValue(caa.ccm.ci(), totaliCalcolo.Viscosita)
            ' Snapshot dei parametri della formula: VOC category, hardener index and film profile,
            ' the three values LoadFormula sets back.
            cmd.Parameters.AddWithValue(caa.ccm.tE(), LeggiSiglaCategoriaVOC())
            cmd.Parameters.AddWithValue(caa.ccm.te(), IndurenteModeMultiplier)
            cmd.Parameters.AddWithValue(caa.ccm.tF(), CodiceProfiloSelezionato())
            ' The formula id is bound last and ties the snapshot to the formula row.
            cmd.Parameters.AddWithValue(caa.ccm.Cr(), idFormula)
            cmd.ExecuteNonQuery()
        End Using

    End Sub

    ''' <summary>Scrive un record nella tabella log.</summary>
    Private Sub ScriviLog(conn As SqliteConnection, trans As SqliteTransaction, azione As String, idRiferimento As Long, descrizione As String)

        ' One log row per call, written in the caller's transaction, so a rolled-back save leaves
        ' no log entry.
        Using cmd As New SqliteCommand(caa.ccm.qS(), conn, trans)
            cmd.Parameters.AddWithValue(caa.ccm.bm(), DateTime.Now.ToString(caa.ccm.bP()))
            cmd.Parameters.AddWithValue(caa.ccm.dx(), If(Global.A.DatabaseInit.CurrentUser, caa.ccm.Bv()))
            cmd.Parameters.AddWithValue(caa.ccm.bN(), azione)
            ' idRiferimento is a Long; the Integer formula ids the callers pass widen to it.
            cmd.Parameters.AddWithValue(caa.ccm.bO(), idRiferimento)
            cmd.Parameters.AddWithValue(caa.ccm.bo(), descrizione)
            cmd.ExecuteNonQuery()
        End Using

    End Sub

    Private Sub btnSaveAs_Click(sender As Object, args As EventArgs) Handles btnSaveAs.Click

        ' When interfacciaPronta is False the handler does nothing.
        If Not interfacciaPronta Then Return

        Try
            ' Validation runs before any prompt, so an invalid formula never asks for a name.
            If Not ValidaFormula() Then Return

            ' Unlike ChiediNomeVersione, the name and version are always asked for here, even when
            ' the form already has them.
            Dim nome As String = InputBox(Traduzioni.Trad(caa.ccm.tf()), Traduzioni.Trad(caa.ccm.TR()), caa.ccm.Bv()).Trim
            If nome = caa.ccm.Bv() Then Return

            ' Input versione
            Dim versione As String = InputBox(Traduzioni.Trad(caa.ccm.tG()), Traduzioni.Trad(caa.ccm.TR()), caa.ccm.Bv()).Trim
            If versione = caa.ccm.Bv() Then Return

            ' Kept because InserisciFormula overwrites idFormulaAperta with the new id.
            Dim idPrecedente As Integer = idFormulaAperta

            ' Always inserts a new formula row, even when one is open. A duplicate name throws and
            ' lands in the Catch below.
            InserisciFormula(nome, versione)

            ' Se l'ID è cambiato propone di copiare i file della formula precedente
            If idPrecedente > 0 AndAlso idFormulaAperta <> idPrecedente Then
                ' The copy is offered only when the previous formula has at least one file.
                Dim numeroFile As Integer = FileFormule.ContaFileFormula(idPrecedente)
                If numeroFile > 0 Then
                    If MessageBox.Show(
                        Traduzioni.Trad(caa.ccm.TQ()) & numeroFile.ToString() & Traduzioni.Trad(caa.ccm.Tq()),
                        Traduzioni.Trad(caa.ccm.TR()),
                        MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

                        ' Files are copied only on Yes. Otherwise the new formula starts with no
                        ' files.
                        FileFormule.CopiaFileFormula(idPrecedente, idFormulaAperta)
                    End If
                End If
            End If

            ' The files tab now lists the attachments of the new id.
            CaricaFileFormula()
        Catch ex As Exception
            ' Failures in validation, insert, copy or reload all end here. A failed insert has
            ' already been rolled back.
            MessageBox.Show(ex.Message, Traduzioni.Trad(caa.ccm.tg()), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Archives the open formula with the confirmation of the formula archive's delete and its
    ''' FrmFormulaArchive.ArchiviaFormula, then closes the form. No is the default answer.
    ''' </summary>
    Private Sub btnDeleteFormula_Click(sender As Object, args As EventArgs) Handles btnDeleteFormula.Click

        ' Returns without any message unless a formula is open, the user can edit, and
        ' PuoEliminare allows it.
        If idFormulaAperta <= 0 OrElse Not cuCanEdit OrElse Not PuoEliminare() Then Return

        Dim nome As String = TextBoxName.Text.Trim, codice As String = TextBoxCode.Text.Trim
        ' The confirmation names both the code and the name of the formula.
        If MessageBox.Show(Traduzioni.Trad(caa.ccm.ql()) & codice & Traduzioni.Trad(caa.ccm.qM()) & nome & Traduzioni.Trad(caa.ccm.qm()) & caa.ccm.cJ() & Traduzioni.Trad(caa.ccm.qN()),
                           Traduzioni.Trad(caa.ccm.qn()),
                           MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Return

        Try
            ' On failure the error is shown and the form stays open, with its state unchanged.
            FrmFormulaArchive.ArchiviaFormula(idFormulaAperta, codice, nome)
        Catch ex As Exception
            MessageBox.Show(ex.Message, Traduzioni.Trad(caa.ccm.qn()), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End Try

        ' Nothing is left to save in an archived formula, so closing does not ask.
        cuHasUnsavedChanges = False
        Close()

    End Sub

    Private Sub btnExportExcel_Click(sender As Object, args As EventArgs) Handles btnExportExcel.Click

        Try
            ' EndEdit commits a cell still being edited, so CalcolaFormula and the export read its
            ' value.
            dgvFormula.EndEdit()
            ' Recalculates, so the checks sheet reads the totals of the grid as it is now.
            CalcolaFormula()

            ' An export of a formula with no ingredients is refused through the Catch below.
            If ContaIngredienti() = 0 Then Throw New InvalidOperationException(Traduzioni.Trad(caa.ccm.TS()))

            ' Nome e versione: valore predefinito se il campo è vuoto
            Dim nome As String = If(TextBoxName.Text.Trim = caa.ccm.Bv(), caa.ccm.tH(), TextBoxName.Text.Trim)
            ' Blank fields fall back to defaults only for the export; the form fields are not
            ' changed.
            Dim versione As String = If(txtVersione.Text.Trim = caa.ccm.Bv(), caa.ccm.th(), txtVersione.Text.Trim)

            ' Chiede dove salvare
            Using dlg As New SaveFileDialog()
                dlg.Title = Traduzioni.Trad(caa.ccm.SM())
                dlg.Filter = Traduzioni.Trad(caa.ccm.Sm()) & caa.ccm.SN()
                ' NomeFileSicuro is applied to the name and version joined; the extension is
                ' appended afterwards.
                dlg.FileName = NomeFileSicuro(nome & caa.ccm.nW() & versione) & caa.ccm.Eg()
                ' Cancel returns before anything is written.
                If Not dlg.ShowDialog() = DialogResult.OK Then Return
                ' No script is passed, so scriptCorrente stays Nothing during this export.
                EsportaExcel(dlg.FileName)
                ' Apre il file con l'app predefinita su richiesta
                If MessageBox.Show(Traduzioni.Trad(caa.ccm.Sn()), Traduzioni.Trad(caa.ccm.SO()), MessageBoxButtons.YesNo) = DialogResult.Yes Then
                    ' UseShellExecute True opens the file with the application associated with its
                    ' type.
                    System.Diagnostics.Process.Start(New System.Diagnostics.ProcessStartInfo(dlg.FileName) With {.UseShellExecute = True})
                End If
            End Using
        Catch ex As Exception
            ' Any failure, including a failed SaveAs, ends here.
            MessageBox.Show(ex.Message, Traduzioni.Trad(caa.ccm.So()))
        End Try

    End Sub

    ''' <summary>Conta gli ingredienti attivi nella griglia.</summary>
    Private Function ContaIngredienti() As Integer

        ' Counts the same rows that InserisciDettagli would save.
        Return dgvFormula.Rows.Cast(Of DataGridViewRow)().Count(Function(riga) Not riga.IsNewRow AndAlso ValoreCella(riga, caa.ccm.RA()) > 0)

    End Function

    ''' <summary>Punto di ingresso unico per qualunque esportazione.</summary>
    ''' <param name="percorso">Percorso di destinazione.</param>
    Private Sub EsportaExcel(percorso As String, Optional ByVal script As ScriptEsportazione = Nothing)

        ' Set before writing so the sheet writers can read the script during this export.
        scriptCorrente = script
        ' scriptCorrente holds the script only for this export. Finally clears it even when writing fails, so
        ' a later export without a script never sees a stale one.
        Try
            ScriviCartella(percorso)
        Finally
            scriptCorrente = Nothing
        End Try

    End Sub

    Private Sub ScriviCartella(percorso As String)

        ' The workbook is disposed by Using once SaveAs has written it.
        Using wb As New XLWorkbook()
            ' The compliance rows are built once and passed to both sheets, so the two agree.
            Dim elementi As List(Of ComplianceRow) = BuildComplianceRows()
            WriteComplianceSheet(wb, elementi)
            AggiungiFoglioFasiBozza(wb, elementi)
            AggiungiFoglioControlli(wb)
            ' The title uses the raw name field, not the fallback name chosen in
            ' btnExportExcel_Click.
            wb.Properties.Title = caa.ccm.tI() & TextBoxName.Text.Trim
            wb.Properties.Author = If(Global.A.DatabaseInit.CurrentUser, caa.ccm.Bv())
            wb.SaveAs(percorso)
        End Using

    End Sub

    ''' <summary>Righe 1-2: banner titolo colorato e nome formula.</summary>
    Private Sub ScriviIntestazione(ws As IXLWorksheet, colonne As Integer, titolo As String)

        ' Riga 1 - banner titolo colorato
        ws.Range(1, 1, 1, colonne).Merge()
        ' The value goes in the top-left cell of the merged range, the only one shown.
        ws.Cell(1, 1).Value = caa.ccm.ti()
        Dim banner As IXLRange = ws.Range(1, 1, 1, colonne)
        ' Styles are applied to the whole range so every merged cell carries them.
        banner.Style.Font.Bold = True
        banner.Style.Font.FontSize = 20
        banner.Style.Font.FontColor = XLColor.White
        banner.Style.Fill.BackgroundColor = XLColor.FromHtml(caa.ccm.Oh())
        banner.Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Left
        banner.Style.Alignment.Vertical = XLAlignmentVerticalValues.Center
        banner.Style.Alignment.Indent = 1
        ' Row height is in points, raised to fit the 20-point font.
        ws.Row(1).Height = 34

        ' Riga 2 - nome formula + versione
        ws.Range(2, 1, 2, colonne).Merge()
        ' The subtitle row uses the same merge-and-style layout as the banner, with a smaller font
        ' and its own fill.
        ws.Cell(2, 1).Value = titolo
        Dim sottotitolo As IXLRange = ws.Range(2, 1, 2, colonne)
        sottotitolo.Style.Font.Bold = True
        sottotitolo.Style.Font.FontSize = 12
        sottotitolo.Style.Font.FontColor = XLColor.White
        sottotitolo.Style.Fill.BackgroundColor = XLColor.FromHtml(caa.ccm.tJ())
        sottotitolo.Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Left
        sottotitolo.Style.Alignment.Vertical = XLAlignmentVerticalValues.Center
        sottotitolo.Style.Alignment.Indent = 1
        ws.Row(2).Height = 22

    End Sub

    ''' <summary>Riga di sezione distaccata.</summary>
    Private Sub ScriviSezione(ws As IXLWorksheet, riga As Integer, colonne As Integer, testo As String)

        ' Merges riga across the first colonne columns. The caller chooses the row and keeps a gap
        ' if it wants one.
        ws.Range(riga, 1, riga, colonne).Merge()
        ws.Cell(riga, 1).Value = testo
        Dim sezione As IXLRange = ws.Range(riga, 1, riga, colonne)
        sezione.Style.Font.Bold = True
        sezione.Style.Font.FontColor = XLColor.White
        sezione.Style.Fill.BackgroundColor = XLColor.FromHtml(caa.ccm.tJ())
        sezione.Style.Alignment.Vertical = XLAlignmentVerticalValues.Center
        sezione.Style.Alignment.Indent = 1
        ws.Row(riga).Height = 20

    End Sub

    ''' <summary>Bordatura ALL su un range.</summary>
    Private Sub ApplicaBordi(intervallo As IXLRange)

        ' Outside and inside borders together draw a full grid over every cell of the range.
        intervallo.Style.Border.OutsideBorder = XLBorderStyleValues.Thin
        intervallo.Style.Border.InsideBorder = XLBorderStyleValues.Thin
        intervallo.Style.Border.OutsideBorderColor = XLColor.FromHtml(caa.ccm.tj())
        intervallo.Style.Border.InsideBorderColor = XLColor.FromHtml(caa.ccm.tj())

    End Sub

    ''' <summary>Coppia etichetta/valore su una riga, con celle unite.</summary>
    Private Sub ScriviCoppia(ws As IXLWorksheet, riga As Integer, colEtichetta1 As Integer, colEtichetta2 As Integer, colValore1 As Integer, colValore2 As Integer, etichetta As String, valore As String)

        ' Merges only when the range spans more than one column. Equal start and end columns leave
        ' a single cell.
        If colEtichetta2 > colEtichetta1 Then ws.Range(riga, colEtichetta1, riga, colEtichetta2).Merge()
        If colValore2 > colValore1 Then ws.Range(riga, colValore1, riga, colValore2).Merge()

        ws.Cell(riga, colEtichetta1).Value = etichetta
        ' A Nothing value is replaced before it is written to the cell.
        ws.Cell(riga, colValore1).Value = If(valore, caa.ccm.Bv())

        ' Only the label range gets the header style; the value range is styled below.
        StileIntestazioneExcel(ws.Range(riga, colEtichetta1, riga, colEtichetta2))

        Dim intervalloValore As IXLRange = ws.Range(riga, colValore1, riga, colValore2)
        intervalloValore.Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Left
        intervalloValore.Style.Alignment.WrapText = True
        ' Vertical centring and borders cover the whole pair, label and value.
        ws.Range(riga, colEtichetta1, riga, colValore2).Style.Alignment.Vertical = XLAlignmentVerticalValues.Center
        ApplicaBordi(ws.Range(riga, colEtichetta1, riga, colValore2))
        ws.Row(riga).Height = 22

    End Sub

    ''' <summary>Coppia etichetta/valore numerico formattato. Se il valore è &lt;= 0 scrive un testo sostitutivo.</summary>
    Private Sub ScriviCoppia(ws As IXLWorksheet, riga As Integer, colEtichetta1 As Integer, colEtichetta2 As Integer, colValore1 As Integer, colValore2 As Integer, etichetta As String, valore As Double, formato As String)

        ' Reuses the text overload for merging, styling and borders, then overwrites the value
        ' cell.
        ScriviCoppia(ws, riga, colEtichetta1, colEtichetta2, colValore1, colValore2, etichetta, caa.ccm.Bv())

        ' Zero or negative values show translated text instead of a number.
        If valore > 0 Then
            ws.Cell(riga, colValore1).Value = valore
            ' The number format applies only when a number is written.
            ws.Cell(riga, colValore1).Style.NumberFormat.Format = formato
        Else
            ws.Cell(riga, colValore1).Value = Traduzioni.Trad(caa.ccm.tK())
        End If

        ' Left alignment keeps numbers in line with the text values of the other pairs.
        ws.Cell(riga, colValore1).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Left
    End Sub

    ''' <summary>Cella unita con nota in corsivo sulla riga sotto.</summary>
    Private Sub ScriviFirma(ws As IXLWorksheet, riga As Integer, colonna1 As Integer, colonna2 As Integer, testo As String)

        ' The signature label takes one merged row, and the note goes in the merged row below it.
        ws.Range(riga, colonna1, riga, colonna2).Merge()
        ws.Cell(riga, colonna1).Value = testo
        StileIntestazioneExcel(ws.Range(riga, colonna1, riga, colonna2))
        ws.Range(riga, colonna1, riga, colonna2).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center

        ' Riga sotto - nota
        ws.Range(riga + 1, colonna1, riga + 1, colonna2).Merge()
        ' The note text is the same translated string on every signature box.
        ws.Cell(riga + 1, colonna1).Value = Traduzioni.Trad(caa.ccm.tk())
        Dim nota As IXLRange = ws.Range(riga + 1, colonna1, riga + 1, colonna2)
        nota.Style.Font.Italic = True
        nota.Style.Font.FontSize = 8
        nota.Style.Font.FontColor = XLColor.Gray
        nota.Style.Alignment.Vertical = XLAlignmentVerticalValues.Bottom
        nota.Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Left
        ' The borders span both rows, so label and note form one box.
        ApplicaBordi(ws.Range(riga, colonna1, riga + 1, colonna2))
        ' The 38-point height leaves room under the note.
        ws.Row(riga + 1).Height = 38

    End Sub

    Private Sub ScriviPiePagina(ws As IXLWorksheet, piePagina As String)

        ' Pagina: orizzontale, centrata, adatta a 1 pagina in larghezza
        ws.PageSetup.PageOrientation = XLPageOrientation.Landscape
        ws.PageSetup.PaperSize = XLPaperSize.A4Paper
        ' FitToPages(1, 0) fits the sheet to one page wide, with as many pages in height as
        ' needed.
        ws.PageSetup.FitToPages(1, 0)
        ws.PageSetup.Margins.Left = 0.4
        ws.PageSetup.Margins.Right = 0.4
        ws.PageSetup.Margins.Top = 0.5
        ws.PageSetup.Margins.Bottom = 0.6
        ws.PageSetup.CenterHorizontally = True

        ' The footer text has one marker replaced before it is added on the left.
        ws.PageSetup.Footer.Left.AddText(piePagina.Replace(caa.ccm.tL(), caa.ccm.tl()))
        ' The page number appears on the right of every page.
        ws.PageSetup.Footer.Right.AddText(XLHFPredefinedText.PageNumber, XLHFOccurrence.AllPages)

    End Sub


    ''' <summary>Stima il numero di righe occupate da un testo in una cella di larghezza data in caratteri.</summary>
    Private Shared Function ContaRighe(testo As String, larghezza As Double) As Integer

        ' Empty or Nothing text still counts as one line.
        If String.IsNullOrEmpty(testo) Then Return 1
        Dim totale As Integer = 0
        ' Each line break starts a new part, and every part takes at least one line. With a width
        ' of 10, "ab" plus a 25-character part gives 1 + 3 = 4.
        For Each parte As String In testo.Split(ControlChars.Lf)
            totale += Math.Max(1, CInt(Math.Ceiling(parte.Length / larghezza)))
        Next
        ' The result is an estimate from character counts; it does not measure the font.
        Return totale

    End Function

End Class
