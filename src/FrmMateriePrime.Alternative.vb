' Manages three parts of the raw-materials form: links between a material and its alternatives,
' files attached to a material, and a usage filter that narrows the materials grid. Link changes
' go through SQLite commands, and each link change writes a history entry with RegistraAzione in
' the same transaction. Files go through FileMaterie for listing, reading, adding, describing and
' deleting, and the grid, buttons and preview are refreshed from CaricaFile. The usage filter
' rebuilds its list from unitaMisura and dtMaterie. The flag filtroInAggiornamento stops
' FiltroAlternativeCambiato from running while the code itself changes the filter controls.
Imports System.IO

Partial Public Class FrmMateriePrime
    Inherits Form

    ''' <summary>
    ''' Table returned by FileMaterie.ElencoFile and bound to dgvXFornImmagini; replaced on every
    ''' successful CaricaFile, and its row count drives the file counter label.
    ''' </summary>
    Private tabellaFile As DataTable
    ''' <summary>
    ''' Keeps the value from the last CaricaFile until the next one, so AggiornaPulsantiFile enables
    ''' the file buttons from it rather than from the current grid selection.
    ''' </summary>
    Private idMateriaFile As Integer
    ''' <summary>
    ''' Set to True only inside CaricaFiltroUtilizzo and AzzeraFiltri; control events raised while
    ''' it is set make FiltroAlternativeCambiato return at once.
    ''' </summary>
    Private filtroInAggiornamento As Boolean

#Region "MATERIE ALTERNATIVE"

    'Collega una materia alternativa alla materia selezionata e registra la voce storica.
    Private Sub AggiungiAlternativa(sender As Object, e As EventArgs) Handles btnXFornStampaUso.Click
        ' Nothing happens unless puoModificare is set and IdSelezionato returns a positive id;
        ' cancelling the picker or picking an id of 0 or less returns without a message.
        If puoModificare Then
            Dim idMateria = IdSelezionato()
            If idMateria > 0 Then
                Using selezione As New FrmSelectRawMaterial()
                    If selezione.ShowDialog(Me) <> DialogResult.OK Then Return
                    Dim idAlternativa = selezione.SelectedID
                    If idAlternativa <= 0 Then Return
                    ' A material linked to itself is refused with an information message before
                    ' any connection is opened.
                    If idAlternativa = idMateria Then
                        MessageBox.Show(Traduzioni.Trad(caa.ccm.acc()), Traduzioni.Trad(caa.ccm.aCw()), MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Return
                    End If
                    Try
                        Using connessione = ApriConnessione()
                            ' The duplicate check runs before the transaction starts; any positive
                            ' scalar result for this pair stops the insert and shows a message
                            ' instead.
                            Using verifica As New Dati.SqliteCommand(caa.ccm.acD(), connessione)
                                verifica.Parameters.AddWithValue(caa.ccm.bq(), idMateria)
                                verifica.Parameters.AddWithValue(caa.ccm.bR(), idAlternativa)
                                If Convert.ToInt32(verifica.ExecuteScalar()) > 0 Then
                                    MessageBox.Show(Traduzioni.Trad(caa.ccm.acd()), Traduzioni.Trad(caa.ccm.aCw()), MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    Return
                                End If
                            End Using
                            ' The insert and the history entry share one transaction. If either
                            ' one throws, Commit is skipped, the Using block disposes the
                            ' uncommitted transaction, and neither write is kept.
                            Using transazione = connessione.BeginTransaction()
                                Using inserimento As New Dati.SqliteCommand(caa.ccm.acE(), connessione, transazione)
                                    inserimento.Parameters.AddWithValue(caa.ccm.bq(), idMateria)
                                    inserimento.Parameters.AddWithValue(caa.ccm.bR(), idAlternativa)
                                    ' The timestamp comes from Global.A.DatabaseInit.Adesso() and
                                    ' is sent as a parameter with the two ids.
                                    inserimento.Parameters.AddWithValue(caa.ccm.bm(), Global.A.DatabaseInit.Adesso())
                                    inserimento.ExecuteNonQuery()
                                End Using
                                ' The history text joins the picker's SelectedCode and
                                ' SelectedDescription with caa.ccm separators. The picker is still
                                ' readable here because the code runs inside its Using block.
                                RegistraAzione(connessione, transazione, caa.ccm.br(), idMateria, caa.ccm.bS() & selezione.SelectedCode & caa.ccm.bK() & selezione.SelectedDescription)
                                transazione.Commit()
                            End Using
                        End Using
                        ' The alternatives grid reloads only after a successful commit. After an
                        ' exception the message at the Catch appears and the grid keeps its
                        ' previous rows.
                        CaricaAlternative()
                    Catch ex As Exception
                        MessageBox.Show(ex.Message, Traduzioni.Trad(caa.ccm.ace()), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                End Using
            End If
        End If
    End Sub

    'Rimuove il collegamento con la materia alternativa selezionata e registra la voce storica.
    Private Sub RimuoviAlternativa(sender As Object, e As EventArgs) Handles btnXFornApriArticolo.Click
        ' Needs puoModificare, a selected material and a selected alternative row;
        ' IdAlternativaSelezionata returns 0 with no selected row, so SelectedRows(0) on the next
        ' lines is only reached when a row exists.
        If puoModificare Then
            Dim idMateria = IdSelezionato()
            Dim idAlternativa = IdAlternativaSelezionata()
            If idMateria > 0 AndAlso idAlternativa > 0 Then
                Dim descrizione = Convert.ToString(dgvUso.SelectedRows(0).Cells(colXFornUsoDescrizione.Index).Value)
                ' MessageBoxDefaultButton.Button2 makes No the default, so pressing Enter does not
                ' remove the link.
                If MessageBox.Show(Traduzioni.Trad(caa.ccm.acF()) & descrizione & Traduzioni.Trad(caa.ccm.acf()), Traduzioni.Trad(caa.ccm.acG()), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                    Try
                        Using connessione = ApriConnessione()
                            Using transazione = connessione.BeginTransaction()
                                Using eliminazione As New Dati.SqliteCommand(caa.ccm.acg(), connessione, transazione)
                                    eliminazione.Parameters.AddWithValue(caa.ccm.bq(), idMateria)
                                    eliminazione.Parameters.AddWithValue(caa.ccm.bR(), idAlternativa)
                                    eliminazione.ExecuteNonQuery()
                                End Using
                                ' The description was read from the grid before the delete, so the
                                ' history entry names the removed alternative.
                                RegistraAzione(connessione, transazione, caa.ccm.br(), idMateria, caa.ccm.acH() & descrizione)
                                transazione.Commit()
                            End Using
                        End Using
                        CaricaAlternative()
                    Catch ex As Exception
                        MessageBox.Show(ex.Message, Traduzioni.Trad(caa.ccm.ace()), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                End If
            End If
        End If
    End Sub

    'Porta la selezione sulla materia della riga; se non è visibile azzera i filtri e riprova.
    Private Sub VaiAMateriaAlternativa(sender As Object, e As DataGridViewCellEventArgs) Handles dgvUso.CellDoubleClick
        ' A double-click on the column header gives RowIndex -1 and is ignored.
        If e.RowIndex < 0 Then Return
        Dim idMateria = Convert.ToInt32(dgvUso.Rows(e.RowIndex).Cells(colXFornUsoId.Index).Value)
        ' The result of the second SelezionaId is not checked; AggiornaStatoPulsanti runs whether
        ' or not the material was found.
        If Not SelezionaId(idMateria) Then
            AzzeraFiltri()
            SelezionaId(idMateria)
        End If
        AggiornaStatoPulsanti()
    End Sub

    'Sostituisce la materia selezionata con la materia alternativa nelle formule.
    Private Sub SostituisciMateria(sender As Object, e As EventArgs) Handles btnXFornDuplica.Click
        ' This handler depends on _formInizializzata rather than puoModificare; the permission
        ' only matters for the follow-up question about the registered record.
        If _formInizializzata Then
            Dim riga = RigaSelezionata()
            Dim idMateria = IdSelezionato()
            Dim idAlternativa = IdAlternativaSelezionata()
            If riga IsNot Nothing AndAlso idMateria > 0 AndAlso idAlternativa > 0 Then
                Dim formuleAggiornate As Integer
                Using sostituzione As New FrmSostituisciMateria(idMateria, idAlternativa)
                    sostituzione.StartPosition = FormStartPosition.CenterParent
                    sostituzione.ShowInTaskbar = False
                    ' Cancelling the substitution dialog returns before the formulas reload.
                    If sostituzione.ShowDialog(Me) <> DialogResult.OK Then Return
                    formuleAggiornate = sostituzione.FormuleAggiornate
                End Using
                ' Formulas reload after any OK result, even when FormuleAggiornate is 0.
                CaricaFormuleMateria()
                ' AndAlso short-circuits, so the question appears only when all conditions hold.
                ' Example: 3 formulas updated while FormuleConMateria still returns 1 formula for
                ' the old material, so no question is asked and ConfermaSchedaRegistrata is not
                ' called.
                If formuleAggiornate > 0 AndAlso puoModificare AndAlso Not SchedaRegistrata(riga) AndAlso FormuleConMateria(idMateria).Count = 0 AndAlso MessageBox.Show(Traduzioni.Trad(caa.ccm.ach()), Traduzioni.Trad(caa.ccm.aCw()), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    ConfermaSchedaRegistrata(riga, idMateria)
                End If
            End If
        End If
    End Sub

    'Fills the grid with the alternatives of the selected material.
    ''' <summary>
    ''' The query is the one FrmOttimizzaCosto reads, by position: ID, code, description, price.
    ''' Category, supplier and state come from the loaded materials table; the difference is the
    ''' alternative's price minus the selected material's cost.
    ''' </summary>
    Private Sub CaricaAlternative()
        ' The grid is cleared first, so it stays empty when no material is selected or when the
        ' query fails part way.
        dgvUso.Rows.Clear()
        Dim idMateria As Integer = IdSelezionato()
        If idMateria <= 0 Then Return
        Try
            Dim costoMateria As Double = 0.0
            ' costoMateria stays 0.0 when the cost column is missing or null. Example: alternative
            ' price 12.5 with a cost of 10.0 gives a difference of 2.5; with a null cost the
            ' difference is 12.5.
            If dtMaterie.Columns.Contains(caa.ccm.nN()) AndAlso Not IsDBNull(RigaSelezionata()(caa.ccm.nN())) Then costoMateria = Convert.ToDouble(RigaSelezionata()(caa.ccm.nN()))
            Using connessione = ApriConnessione()
                Using comando As New Dati.SqliteCommand(caa.ccm.aFz(), connessione)
                    comando.Parameters.AddWithValue(caa.ccm.Cr(), idMateria)
                    Using lettore = comando.ExecuteReader()
                        While lettore.Read()
                            ' Reader columns are read by position: 0 is the id, 1 the code, 2 the
                            ' description and 3 the price. A null price becomes 0.0, so the
                            ' difference becomes minus the material's cost.
                            Dim idAlternativa As Integer = Convert.ToInt32(lettore.GetValue(0))
                            Dim prezzo As Double = If(lettore.IsDBNull(3), 0.0, lettore.GetDouble(3))
                            ' Rows of dtMaterie are scanned in order for each alternative. Deleted
                            ' rows and rows with a null id are skipped, and the first row with a
                            ' matching id supplies category, supplier and state.
                            Dim datiAlternativa As DataRow = dtMaterie.Rows.Cast(Of DataRow)().FirstOrDefault(Function(voce) voce.RowState <> DataRowState.Deleted AndAlso Not IsDBNull(voce(caa.ccm.mq())) AndAlso Convert.ToInt32(voce(caa.ccm.mq())) = idAlternativa)
                            ' leggi returns caa.ccm.Bv() when the alternative is not among the
                            ' loaded materials or when the requested column does not exist.
                            Dim leggi = Function(colonna As String) If(datiAlternativa Is Nothing OrElse Not dtMaterie.Columns.Contains(colonna), caa.ccm.Bv(), Convert.ToString(datiAlternativa(colonna)))
                            ' The order of the values must match the column order of dgvUso: id,
                            ' code, description, usage, supplier, price, difference, state.
                            dgvUso.Rows.Add(idAlternativa,
                                                    If(lettore.IsDBNull(1), caa.ccm.Bv(), lettore.GetString(1)),
                                                    If(lettore.IsDBNull(2), caa.ccm.Bv(), lettore.GetString(2)),
                                                    leggi(caa.ccm.Qu()), leggi(caa.ccm.mA()), prezzo, prezzo - costoMateria, leggi(caa.ccm.ms()))
                        End While
                    End Using
                End Using
            End Using
            ' After loading, no alternative is selected, so IdAlternativaSelezionata returns 0 and
            ' removing or substituting waits until the user picks a row.
            dgvUso.ClearSelection()
        Catch ex As Exception
            ' Load errors are written to Label12 instead of a message box; rows added before the
            ' failure stay in the grid.
            Label12.Text = ex.Message
        End Try
    End Sub

    'Id of the selected alternative material; 0 when none.
    Private Function IdAlternativaSelezionata() As Integer
        ' Reads the id cell of the first selected row; an empty selection, Nothing or DBNull all
        ' give 0, which callers treat as no alternative.
        If dgvUso.SelectedRows.Count = 0 Then Return 0
        Dim valore As Object = dgvUso.SelectedRows(0).Cells(colXFornUsoId.Index).Value
        If valore Is Nothing OrElse valore Is DBNull.Value Then Return 0
        Return Convert.ToInt32(valore)
    End Function

#End Region

#Region "FILE DELLA MATERIA"

    ''' <summary>
    ''' Styles the file tab, attaches handlers with AddHandler and then loads the files. Each call
    ''' adds the handlers again, so it runs once per form.
    ''' </summary>
    Private Sub ImpostaTabFile()
        StileApp.StileGriglia(dgvXFornImmagini)
        StileApp.StileBottone(btnXFornAggiungiImmagine, TipoBottone.Primario)
        StileApp.StileBottone(btnXFornCaricaImmagine, TipoBottone.Secondario)
        StileApp.StileBottone(btnXFornModificaImmagine, TipoBottone.Secondario)
        StileApp.StileBottone(btnXFornEliminaImmagine, TipoBottone.Pericolo)
        AddHandler dgvXFornImmagini.SelectionChanged, AddressOf FileSelezionato
        ' A double-click on any cell, including the header, opens the file on CurrentRow through
        ' ApriFile; the sender and arguments are not used there.
        AddHandler dgvXFornImmagini.CellDoubleClick, Sub(sender As Object, e As DataGridViewCellEventArgs)
                                            ApriFile(Nothing, EventArgs.Empty)
                                        End Sub
        AddHandler dgvXFornImmagini.CellEndEdit, AddressOf DescrizioneFileModificata
        AddHandler dgvXFornImmagini.CellFormatting, Sub(sender As Object, e As DataGridViewCellFormattingEventArgs)
                                           ' Only cells of the column caa.ccm.ro() are changed.
                                           ' The stored number is converted to Int64 and shown as
                                           ' FileMaterie.DimensioneLeggibile text; the bound table
                                           ' keeps the raw value.
                                           If e.RowIndex >= 0 AndAlso dgvXFornImmagini.Columns(e.ColumnIndex).Name = caa.ccm.ro() AndAlso e.Value IsNot Nothing AndAlso Not IsDBNull(e.Value) Then
                                               e.Value = FileMaterie.DimensioneLeggibile(Convert.ToInt64(e.Value))
                                               e.FormattingApplied = True
                                           End If
                                       End Sub
        ' The first load happens after the handlers are attached, so the preview and buttons
        ' follow the initial selection.
        CaricaFile()
    End Sub

    ''' <summary>
    ''' Any exception from IdSelezionato is swallowed and reported as 0, which callers treat as no material
    ''' selected.
    ''' </summary>
    Private Function MateriaCorrenteSicura() As Integer
        ' Starts at 0 so that an exception in IdSelezionato leaves 0 as the result.
        Dim idMateria As Integer = 0
        Try
            idMateria = IdSelezionato()
        Catch ex As Exception
        End Try
        Return idMateria
    End Function

    Private Sub CaricaFile()
        If dgvXFornImmagini IsNot Nothing Then
            ' The grid may be Nothing, and then nothing is loaded and idMateriaFile keeps its
            ' previous value.
            Dim idMateria As Integer = MateriaCorrenteSicura()
            ' idMateriaFile remembers which material the grid shows. Adding and deleting files use idMateriaFile, not
            ' the current selection.
            idMateriaFile = idMateria
            ' The old preview is released before anything else, so an image from the previous
            ' material never stays on screen.
            MostraAnteprima(Nothing, Nothing)
            If idMateria <= 0 Then
                dgvXFornImmagini.DataSource = Nothing
                ' With no usable id the grid is unbound and the label tells apart no selected row
                ' from a selected row whose id is 0 or less.
                lblXFornImgContatore.Text = If(RigaSelezionata() Is Nothing, Traduzioni.Trad(caa.ccm.aci()), Traduzioni.Trad(caa.ccm.acI()))
                AggiornaPulsantiFile()
                Return
            End If
            Try
                ' Columns are adjusted only after binding, because their names come from the table
                ' returned by ElencoFile.
                tabellaFile = FileMaterie.ElencoFile(idMateria)
                dgvXFornImmagini.DataSource = tabellaFile
                Dim colonne As DataGridViewColumnCollection = dgvXFornImmagini.Columns
                ' The id and extension columns are hidden but stay in the bound row, where
                ' LeggiFileCorrente still reads them.
                If colonne.Contains(caa.ccm.mq()) Then colonne(caa.ccm.mq()).Visible = False
                If colonne.Contains(caa.ccm.rN()) Then colonne(caa.ccm.rN()).Visible = False
                ' The fill weights are relative to each other: 28, 9, 30, 12 and 15 add up to 94,
                ' so the description column gets about 30/94, roughly a third of the width.
                ImpostaColonnaFile(caa.ccm.rn(), Traduzioni.Trad(caa.ccm.rO()), 28.0F, True)
                ImpostaColonnaFile(caa.ccm.ro(), Traduzioni.Trad(caa.ccm.rP()), 9.0F, True)
                ' Only the description column is editable. AggiornaPulsantiFile makes the whole
                ' grid read-only when puoModificare is False.
                ImpostaColonnaFile(caa.ccm.mS(), Traduzioni.Trad(caa.ccm.rp()), 30.0F, False)
                ImpostaColonnaFile(caa.ccm.rQ(), Traduzioni.Trad(caa.ccm.rq()), 12.0F, True)
                ImpostaColonnaFile(caa.ccm.rR(), Traduzioni.Trad(caa.ccm.rr()), 15.0F, True)
                ' The size column is right-aligned so its formatted values line up.
                If colonne.Contains(caa.ccm.ro()) Then colonne(caa.ccm.ro()).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                ' The counter uses the row count of the freshly loaded table, which includes image
                ' and non-image files alike.
                lblXFornImgContatore.Text = tabellaFile.Rows.Count.ToString() & Traduzioni.Trad(caa.ccm.rS()) & caa.ccm.qH() & Traduzioni.Trad(caa.ccm.rs())
            Catch ex As Exception
                dgvXFornImmagini.DataSource = Nothing
                ' After a failed load the grid is unbound and the label shows a translated prefix
                ' plus the exception message.
                lblXFornImgContatore.Text = Traduzioni.Trad(caa.ccm.rT()) & ex.Message
            End Try
            ' Buttons and preview are updated explicitly, so they match the new current row
            ' whether or not binding raised SelectionChanged.
            AggiornaPulsantiFile()
            FileSelezionato(Nothing, EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' A column name the grid does not have is ignored without an error.
    ''' </summary>
    Private Sub ImpostaColonnaFile(nome As String, intestazione As String, peso As Single, solaLettura As Boolean)
        If dgvXFornImmagini.Columns.Contains(nome) Then
            Dim colonna As DataGridViewColumn = dgvXFornImmagini.Columns(nome)
            colonna.HeaderText = intestazione
            colonna.FillWeight = peso
            colonna.ReadOnly = solaLettura
        End If
    End Sub

    Private Sub AggiornaPulsantiFile()
        ' Example: with puoModificare False, puoEliminare True and a current row, Add is off,
        ' Open, Export and Delete are on, and the grid is read-only.
        Dim materiaValida As Boolean = idMateriaFile > 0
        Dim rigaValida As Boolean = materiaValida AndAlso dgvXFornImmagini.CurrentRow IsNot Nothing
        btnXFornAggiungiImmagine.Enabled = materiaValida AndAlso puoModificare
        btnXFornCaricaImmagine.Enabled = rigaValida
        btnXFornModificaImmagine.Enabled = rigaValida
        ' Deleting needs puoEliminare in addition to a valid row.
        btnXFornEliminaImmagine.Enabled = rigaValida AndAlso puoEliminare
        dgvXFornImmagini.ReadOnly = Not puoModificare
    End Sub

    ''' <summary>
    ''' Returns False and leaves the ByRef values untouched when there is no current row or the row
    ''' is not a bound DataRowView.
    ''' </summary>
    Private Function LeggiFileCorrente(ByRef idFile As Integer, ByRef nome As String, ByRef estensione As String) As Boolean
        If dgvXFornImmagini.CurrentRow Is Nothing Then Return False
        Dim riga As DataRowView = TryCast(dgvXFornImmagini.CurrentRow.DataBoundItem, DataRowView)
        If riga Is Nothing Then Return False
        idFile = Convert.ToInt32(riga(caa.ccm.mq()))
        nome = Convert.ToString(riga(caa.ccm.rn()))
        estensione = Convert.ToString(riga(caa.ccm.rN()))
        Return True
    End Function

    ''' <summary>
    ''' Runs on every selection change. It refreshes the buttons, then shows an image, a
    ''' not-an-image message, a read error message or the default empty message.
    ''' </summary>
    Private Sub FileSelezionato(sender As Object, e As EventArgs)
        AggiornaPulsantiFile()
        Dim idFile As Integer
        Dim nome As String = caa.ccm.Bv()
        Dim estensione As String = caa.ccm.Bv()
        If Not LeggiFileCorrente(idFile, nome, estensione) Then
            MostraAnteprima(Nothing, Nothing)
            Return
        End If
        ' Only extensions in FileMaterie.EstensioniImmagine are decoded; any other file gets a
        ' message that includes its extension and no content is read.
        If Not FileMaterie.EstensioniImmagine.Contains(estensione) Then
            MostraAnteprima(Nothing, Traduzioni.Trad(caa.ccm.rt()) & estensione & Traduzioni.Trad(caa.ccm.rU()) & caa.ccm.cJ() & Traduzioni.Trad(caa.ccm.ru()))
            Return
        End If
        Try
            ' Any exception while reading the content or decoding it ends in the generic message
            ' shown at the Catch.
            Dim contenuto As Byte() = FileMaterie.LeggiContenuto(idFile)
            Using flusso As New MemoryStream(contenuto)
                Using immagine As Image = Image.FromStream(flusso)
                    ' Image.FromStream needs its stream for as long as the image lives, so the
                    ' decoded image is copied into a new Bitmap. The Bitmap can outlive the
                    ' MemoryStream, and both the stream and the decoded image are disposed here.
                    MostraAnteprima(New Bitmap(immagine), Nothing)
                End Using
            End Using
        Catch ex As Exception
            MostraAnteprima(Nothing, Traduzioni.Trad(caa.ccm.rV()))
        End Try
    End Sub

    ''' <summary>
    ''' Takes ownership of the image it receives. The previous preview is disposed before the new
    ''' one is stored, so callers must not dispose an image they pass in.
    ''' </summary>
    Private Sub MostraAnteprima(immagine As Image, Optional messaggio As String = Nothing)
        If messaggio Is Nothing Then messaggio = Traduzioni.Trad(caa.ccm.rv())
        ' The picture box is cleared before the old image is disposed, so it never holds a
        ' disposed image.
        picXFornImg1.Image = Nothing
        If currentAnteprimaImmagine IsNot Nothing Then
            currentAnteprimaImmagine.Dispose()
            currentAnteprimaImmagine = Nothing
        End If
        currentAnteprimaImmagine = immagine
        picXFornImg1.Image = immagine
        ' Passing Nothing for both arguments shows the default translated message, as CaricaFile
        ' does.
        lblXFornImg1.Text = If(immagine Is Nothing, messaggio, caa.ccm.Bv())
        lblXFornImg1.Visible = immagine Is Nothing
    End Sub

    ''' <summary>
    ''' Each chosen file is added on its own, and a failure does not stop the others. Example: of 5
    ''' files, 2 fail, the message reports 3 added and lists the 2 file names with their errors.
    ''' </summary>
    Private Sub AggiungiFile(sender As Object, e As EventArgs) Handles btnXFornAggiungiImmagine.Click
        If idMateriaFile > 0 AndAlso puoModificare Then
            Using dialogo As New OpenFileDialog() With {.Filter = caa.ccm.rW(), .Multiselect = True, .Title = Traduzioni.Trad(caa.ccm.acJ())}
                If dialogo.ShowDialog(Me) <> DialogResult.OK Then Return
                Dim aggiunti As Integer = 0
                Dim errori As New List(Of String)()
                For Each percorso As String In dialogo.FileNames
                    Try
                        ' Files are always added for idMateriaFile, the material the grid shows,
                        ' with caa.ccm.Bv() as the description.
                        FileMaterie.AggiungiFile(idMateriaFile, percorso, caa.ccm.Bv())
                        aggiunti += 1
                    Catch ex As Exception
                        errori.Add(Path.GetFileName(percorso) & caa.ccm.nh() & ex.Message)
                    End Try
                Next
                ' The grid reloads even when every file failed, so the counter and buttons match
                ' the stored state.
                CaricaFile()
                If errori.Count > 0 Then
                    MessageBox.Show(aggiunti.ToString() & Traduzioni.Trad(caa.ccm.rX()) & caa.ccm.ni() & Traduzioni.Trad(caa.ccm.rx()) & caa.ccm.cJ() & String.Join(caa.ccm.cJ(), errori), Traduzioni.Trad(caa.ccm.rY()), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Needs only a current row and no permission. It writes the stored bytes to a temporary folder
    ''' named after the file id and opens the copy with its associated program.
    ''' </summary>
    Private Sub ApriFile(sender As Object, e As EventArgs) Handles btnXFornCaricaImmagine.Click
        Dim idFile As Integer
        Dim nome As String = caa.ccm.Bv()
        Dim estensione As String = caa.ccm.Bv()
        If LeggiFileCorrente(idFile, nome, estensione) Then
            Try
                Dim cartella As String = Path.Combine(Path.GetTempPath(), caa.ccm.mj(), caa.ccm.RP(), idFile.ToString())
                Directory.CreateDirectory(cartella)
                Dim percorso As String = Path.Combine(cartella, FileMaterie.NomeFileSicuro(nome))
                ' The copy from an earlier opening was marked read-only, and File.WriteAllBytes
                ' cannot overwrite a read-only file, so its attributes are reset first.
                If File.Exists(percorso) Then File.SetAttributes(percorso, FileAttributes.Normal)
                File.WriteAllBytes(percorso, FileMaterie.LeggiContenuto(idFile))
                ' The fresh copy is marked read-only, so changes made in the external program are
                ' not written to the temporary copy.
                File.SetAttributes(percorso, FileAttributes.ReadOnly)
                ' UseShellExecute = True makes the operating system pick the program for the file
                ' type; without it Process.Start would try to run the document itself.
                Process.Start(New ProcessStartInfo(percorso) With {.UseShellExecute = True})
            Catch ex As Exception
                MessageBox.Show(Traduzioni.Trad(caa.ccm.ry()) & ex.Message, Traduzioni.Trad(caa.ccm.rY()), MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Writes the stored bytes to a path the user chooses; it needs a current row but no
    ''' permission, and cancelling the dialog writes nothing.
    ''' </summary>
    Private Sub EsportaFile(sender As Object, e As EventArgs) Handles btnXFornModificaImmagine.Click
        Dim idFile As Integer
        Dim nome As String = caa.ccm.Bv()
        Dim estensione As String = caa.ccm.Bv()
        If LeggiFileCorrente(idFile, nome, estensione) Then
            Using dialogo As New SaveFileDialog() With {.FileName = FileMaterie.NomeFileSicuro(nome), .Title = Traduzioni.Trad(caa.ccm.rZ())}
                If dialogo.ShowDialog(Me) <> DialogResult.OK Then Return
                Try
                    File.WriteAllBytes(dialogo.FileName, FileMaterie.LeggiContenuto(idFile))
                Catch ex As Exception
                    MessageBox.Show(Traduzioni.Trad(caa.ccm.rz()) & ex.Message, Traduzioni.Trad(caa.ccm.rY()), MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Deleting needs puoEliminare and a confirmation whose default button is No. The file is
    ''' removed for idMateriaFile, the material the grid was loaded for.
    ''' </summary>
    Private Sub EliminaFileSelezionato(sender As Object, e As EventArgs) Handles btnXFornEliminaImmagine.Click
        Dim idFile As Integer
        If puoEliminare Then
            Dim nome As String = caa.ccm.Bv()
            Dim estensione As String = caa.ccm.Bv()
            If LeggiFileCorrente(idFile, nome, estensione) AndAlso MessageBox.Show(Traduzioni.Trad(caa.ccm.SA()) & nome & Traduzioni.Trad(caa.ccm.Sa()), Traduzioni.Trad(caa.ccm.SB()), MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                Try
                    FileMaterie.EliminaFile(idFile, idMateriaFile, nome)
                Catch ex As Exception
                    MessageBox.Show(Traduzioni.Trad(caa.ccm.Sb()) & ex.Message, Traduzioni.Trad(caa.ccm.rY()), MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
                ' The grid reloads after both success and failure, so a file that was not deleted
                ' appears again.
                CaricaFile()
            End If
        End If
    End Sub

    Private Sub DescrizioneFileModificata(sender As Object, e As DataGridViewCellEventArgs)
        Dim idFile As Integer
        ' Only edits to the description column are saved, and only when puoModificare is set. At CellEndEdit
        ' the edited row is the current row read by LeggiFileCorrente.
        If e.RowIndex >= 0 AndAlso puoModificare AndAlso dgvXFornImmagini.Columns(e.ColumnIndex).Name = caa.ccm.mS() Then
            Dim nome As String = caa.ccm.Bv()
            Dim estensione As String = caa.ccm.Bv()
            If LeggiFileCorrente(idFile, nome, estensione) Then
                Try
                    ' The new text is read from the grid cell rather than from the bound row, and
                    ' failures are reported without reloading the grid.
                    FileMaterie.AggiornaDescrizione(idFile, Convert.ToString(dgvXFornImmagini.Rows(e.RowIndex).Cells(e.ColumnIndex).Value))
                Catch ex As Exception
                    MessageBox.Show(Traduzioni.Trad(caa.ccm.SC()) & ex.Message, Traduzioni.Trad(caa.ccm.rY()), MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
        End If
    End Sub

#End Region

#Region "TAB MATERIE ALTERNATIVE"

    'Per ogni gruppo di colonne, gli utilizzi per cui il gruppo resta visibile.
    Private Shared Function CreaColonnePerUtilizzo() As List(Of (String(), String()))
        ' Each entry pairs column names with the usages that keep them visible; nine groups are
        ' built, and the result is a new list on every call.
        Dim elenco = New List(Of (String(), String()))()
        Dim aggiungi As Action(Of String(), String()) = Sub(colonne, utilizzi) elenco.Add((colonne, utilizzi))
        aggiungi(New String() {caa.ccm.acj(), caa.ccm.acK(), caa.ccm.ack(), caa.ccm.acL(), caa.ccm.acl(), caa.ccm.acM()}, New String() {caa.ccm.aI(), caa.ccm.al(), caa.ccm.sm(), caa.ccm.bD()})
        aggiungi(New String() {caa.ccm.Ol(), caa.ccm.OM()}, New String() {caa.ccm.aI(), caa.ccm.al(), caa.ccm.sm()})
        aggiungi(New String() {caa.ccm.acm(), caa.ccm.acN()}, New String() {caa.ccm.u()})
        aggiungi(New String() {caa.ccm.qu(), caa.ccm.acn()}, New String() {caa.ccm.u(), caa.ccm.abb()})
        aggiungi(New String() {caa.ccm.qV(), caa.ccm.acO()}, New String() {caa.ccm.x(), caa.ccm.abb()})
        aggiungi(New String() {caa.ccm.qv(), caa.ccm.qW(), caa.ccm.aco()}, New String() {caa.ccm.u(), caa.ccm.abb()})
        aggiungi(New String() {caa.ccm.qw(), caa.ccm.qX(), caa.ccm.acP()}, New String() {caa.ccm.x(), caa.ccm.abb()})
        aggiungi(New String() {caa.ccm.abc(), caa.ccm.abD()}, New String() {caa.ccm.u(), caa.ccm.x(), caa.ccm.abb(), caa.ccm.aS(), caa.ccm.bD()})
        ' Example: with the usage caa.ccm.u() chosen, the third, fourth, sixth, eighth and ninth
        ' groups stay visible and the other four are hidden.
        aggiungi(New String() {caa.ccm.qs()}, New String() {caa.ccm.u(), caa.ccm.aS(), caa.ccm.bD(), caa.ccm.BV(), caa.ccm.aI(), caa.ccm.al(), caa.ccm.sm()})
        Return elenco
    End Function

    'Allestisce il tab: etichette e filtro per utilizzo.
    Private Sub ImpostaTabAlternative()
        ' The filter list is filled before the handlers are attached, so setting its first
        ' selection does not start filtering.
        Label11.Text = Traduzioni.Trad(caa.ccm.acp())
        chkXFornVisualizzaStorico.Text = Traduzioni.Trad(caa.ccm.acQ())
        CaricaFiltroUtilizzo()
        AddHandler cmbXFornStato.SelectedIndexChanged, AddressOf FiltroAlternativeCambiato
        AddHandler chkXFornVisualizzaStorico.CheckedChanged, AddressOf FiltroAlternativeCambiato
        AddHandler dgvMateriePrime.CellFormatting, AddressOf DisegnaColonnaSchedaRegistrata
    End Sub

    'Utilizzo scelto nel filtro; la prima voce significa nessun filtro.
    Private Function UtilizzoFiltro() As String
        ' SelectedIndex -1 and the first entry both return caa.ccm.Bv(), which every caller treats
        ' as no filter.
        If cmbXFornStato.SelectedIndex <= 0 Then Return caa.ccm.Bv()
        Return Convert.ToString(cmbXFornStato.SelectedItem)
    End Function

    'Riempie il filtro con gli utilizzi noti più quelli presenti nei dati caricati.
    Private Sub CaricaFiltroUtilizzo()
        ' The current choice is read before the list is cleared, so it can be selected again
        ' afterwards.
        Dim selezionato As String = UtilizzoFiltro()
        ' Entries from unitaMisura come first in their own order. Usages found only in the data
        ' are trimmed and added in row order, skipping any already present, ignoring case.
        Dim utilizzi As New List(Of String)(unitaMisura)
        Dim riga As DataRow
        Dim utilizzo As String
        If dtMaterie IsNot Nothing AndAlso dtMaterie.Columns.Contains(caa.ccm.Qu()) Then
            For Each riga In dtMaterie.Rows
                If riga.RowState <> DataRowState.Deleted Then
                    utilizzo = Convert.ToString(riga(caa.ccm.Qu())).Trim()
                    If utilizzo <> caa.ccm.Bv() AndAlso Not utilizzi.Contains(utilizzo, StringComparer.OrdinalIgnoreCase) Then utilizzi.Add(utilizzo)
                End If
            Next
        End If
        ' filtroInAggiornamento suppresses FiltroAlternativeCambiato while the list is rebuilt, and Finally always
        ' resets it.
        filtroInAggiornamento = True
        Dim indice As Integer
        Try
            ' BeginUpdate and EndUpdate keep the combo from repainting while all its items are
            ' replaced.
            cmbXFornStato.BeginUpdate()
            cmbXFornStato.Items.Clear()
            cmbXFornStato.Items.Add(Traduzioni.Trad(caa.ccm.acq()))
            For Each voce As String In utilizzi
                cmbXFornStato.Items.Add(voce)
            Next
            indice = 0
            ' The earlier choice is matched ignoring case; if it no longer exists, index 0 (no
            ' filter) is used.
            If selezionato <> caa.ccm.Bv() Then
                For i As Integer = 1 To cmbXFornStato.Items.Count - 1
                    If String.Equals(Convert.ToString(cmbXFornStato.Items(i)), selezionato, StringComparison.OrdinalIgnoreCase) Then
                        indice = i
                        Exit For
                    End If
                Next
            End If
            ' The SelectedIndexChanged raised here is ignored because of the flag, so callers that
            ' need the filter applied must apply it themselves.
            cmbXFornStato.SelectedIndex = indice
        Finally
            cmbXFornStato.EndUpdate()
            filtroInAggiornamento = False
        End Try
    End Sub

    Private Sub FiltroAlternativeCambiato(sender As Object, e As EventArgs)
        ' Does nothing while the code itself is changing the filter controls or before dtMaterie
        ' exists.
        If filtroInAggiornamento OrElse dtMaterie Is Nothing Then Return
        Try
            ' The open edit is closed first, then the rows are filtered, and only then are
            ' columns, selection and buttons updated for the rows that remain.
            ForzaChiusuraEdit()
            ApplicaFiltroRicerca()
            AggiornaColonneVisibili()
            AggiornaSelezioneDopoFiltro()
            AggiornaStatoPulsanti()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Traduzioni.Trad(caa.ccm.acR()), MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    'Condizioni del filtro: utilizzo scelto e "solo utilizzati".
    Private Function CondizioniFiltro() As List(Of String)
        Dim condizioni As New List(Of String)
        Dim utilizzo As String = UtilizzoFiltro()
        ' Every caa.ccm.QK() in the usage is replaced by caa.ccm.QP(), and the condition is built
        ' from caa.ccm.acr(), the changed usage and a closing caa.ccm.QK().
        If utilizzo <> caa.ccm.Bv() AndAlso dtMaterie.Columns.Contains(caa.ccm.Qu()) Then condizioni.Add(caa.ccm.acr() & utilizzo.Replace(caa.ccm.QK(), caa.ccm.QP()) & caa.ccm.QK())
        ' Each condition is added only if its column exists in dtMaterie, so the list is empty
        ' when neither the usage nor the checkbox applies.
        If chkXFornVisualizzaStorico.Checked AndAlso dtMaterie.Columns.Contains(caa.ccm.ms()) Then condizioni.Add(caa.ccm.acS())
        Return condizioni
    End Function

    'Riporta i filtri allo stato iniziale e svuota la ricerca.
    Private Sub AzzeraFiltri()
        ' Both controls are reset under the flag, so neither change filters on its own; columns
        ' and rows are refreshed once afterwards.
        filtroInAggiornamento = True
        Try
            If cmbXFornStato.Items.Count > 0 Then cmbXFornStato.SelectedIndex = 0
            chkXFornVisualizzaStorico.Checked = False
        Finally
            filtroInAggiornamento = False
        End Try
        AggiornaColonneVisibili()
        ' ApplicaFiltroRicerca runs directly only when the search box already matches
        ' caa.ccm.Bv(); otherwise only Clear is called here.
        If txtXFornInserisciNota.Text <> caa.ccm.Bv() Then
            txtXFornInserisciNota.Clear()
        Else
            ApplicaFiltroRicerca()
        End If
    End Sub

    'Mostra solo i gruppi di colonne pertinenti all'utilizzo scelto nel filtro.
    Private Sub AggiornaColonneVisibili()
        Dim utilizzo As String = UtilizzoFiltro()
        ' Columns are narrowed only for a usage in unitaMisura other than abC. Usages found only in the
        ' data show every group.
        Dim filtroAttivo As Boolean = utilizzo <> caa.ccm.Bv() AndAlso unitaMisura.Contains(utilizzo, StringComparer.OrdinalIgnoreCase) AndAlso Not String.Equals(utilizzo, caa.ccm.abC(), StringComparison.OrdinalIgnoreCase)
        ' Each group is shown when no narrowing applies or when its usage list contains the chosen
        ' usage, ignoring case.
        For Each gruppo In colonnePerUtilizzo
            Dim visibile As Boolean = Not filtroAttivo OrElse gruppo.Item2.Contains(utilizzo, StringComparer.OrdinalIgnoreCase)
            For Each nomeColonna In gruppo.Item1
                If dgvMateriePrime.Columns.Contains(nomeColonna) Then
                    Dim colonna = dgvMateriePrime.Columns(nomeColonna)
                    ' Before a column is hidden, a current cell in that column moves to column
                    ' caa.ccm.mr() of the same row. If that column does not exist, the current
                    ' cell stays where it is.
                    If Not visibile AndAlso dgvMateriePrime.CurrentCell IsNot Nothing AndAlso dgvMateriePrime.CurrentCell.OwningColumn Is colonna AndAlso dgvMateriePrime.Columns.Contains(caa.ccm.mr()) Then dgvMateriePrime.CurrentCell = dgvMateriePrime.CurrentRow.Cells(caa.ccm.mr())
                    colonna.Visible = visibile
                End If
            Next
        Next
    End Sub

#End Region

End Class
