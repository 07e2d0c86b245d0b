Imports System.IO

Partial Public Class FrmMateriePrime
    Inherits Form

    Private dee As Boolean
    Private def As DataTable
    Private deg As Integer
    Private deh As Image
    Private dei As Boolean
    Private deq As DataTable
    Private der As Boolean
    Private des As Boolean
    Private ReadOnly dew As String()
    Private Shared ReadOnly dek As List(Of (String(), String()))

#Region "MATERIE ALTERNATIVE"

    'Collega una materia alternativa alla materia selezionata e registra la voce storica.
    Private Sub AggiungiAlternativa(sender As Object, e As EventArgs) Handles Me.FormClosing
        If der Then
            Dim idMateria = BH()
            If idMateria > 0 Then
                Using selezione As New FrmSelectRawMaterial()
                    If selezione.ShowDialog(Me) <> DialogResult.OK Then Return
                    Dim idAlternativa = selezione.SelectedID
                    If idAlternativa <= 0 Then Return
                    ' A material cannot be linked as an alternative to itself.
                    If idAlternativa = idMateria Then
                        MessageBox.Show(Traduzioni.Trad(caa.ccm.acc()), Traduzioni.Trad(caa.ccm.aCw()), MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Return
                    End If
                    Try
                        Using connessione = BE()
                            ' The duplicate check runs before the transaction. If the pair is
                            ' already linked, the method returns without inserting and without a
                            ' history entry.
                            Using verifica As New Dati.SqliteCommand(caa.ccm.acD(), connessione)
                                verifica.Parameters.AddWithValue(caa.ccm.bq(), idMateria)
                                verifica.Parameters.AddWithValue(caa.ccm.bR(), idAlternativa)
                                If Convert.ToInt32(verifica.ExecuteScalar()) > 0 Then
                                    MessageBox.Show(Traduzioni.Trad(caa.ccm.acd()), Traduzioni.Trad(caa.ccm.aCw()), MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    Return
                                End If
                            End Using
                            ' The link insert and its history entry share one transaction. If
                            ' writing the history entry throws, Commit is never reached and
                            ' disposing the uncommitted transaction rolls the insert back.
                            Using transazione = connessione.BeginTransaction()
                                Using inserimento As New Dati.SqliteCommand(caa.ccm.acE(), connessione, transazione)
                                    inserimento.Parameters.AddWithValue(caa.ccm.bq(), idMateria)
                                    inserimento.Parameters.AddWithValue(caa.ccm.bR(), idAlternativa)
                                    inserimento.Parameters.AddWithValue(caa.ccm.bm(), Global.A.g.A())
                                    inserimento.ExecuteNonQuery()
                                End Using
                                A(connessione, transazione, caa.ccm.br(), idMateria, caa.ccm.bS() & selezione.SelectedCode & caa.ccm.bK() & selezione.SelectedDescription)
                                transazione.Commit()
                            End Using
                        End Using
                        ' Reached only after a successful commit; any exception skips the refresh
                        ' and goes to the message box.
                        aR()
                    Catch ex As Exception
                        MessageBox.Show(ex.Message, Traduzioni.Trad(caa.ccm.ace()), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                End Using
            End If
        End If
    End Sub

    'Rimuove il collegamento con la materia alternativa selezionata e registra la voce storica.
    Private Sub RimuoviAlternativa(sender As Object, e As EventArgs)
        If der Then
            Dim idMateria = BH()
            Dim idAlternativa = ar()
            If idMateria > 0 AndAlso idAlternativa > 0 Then
                ' The description is read before the delete so the history entry can still name
                ' the removed alternative.
                Dim descrizione = Convert.ToString(o().SelectedRows(0).Cells(p().Index).Value)
                ' No is the default button, so pressing Enter does not remove the link.
                If MessageBox.Show(Traduzioni.Trad(caa.ccm.acF()) & descrizione & Traduzioni.Trad(caa.ccm.acf()), Traduzioni.Trad(caa.ccm.acG()), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                    Try
                        Using connessione = BE()
                            Using transazione = connessione.BeginTransaction()
                                Using eliminazione As New Dati.SqliteCommand(caa.ccm.acg(), connessione, transazione)
                                    eliminazione.Parameters.AddWithValue(caa.ccm.bq(), idMateria)
                                    eliminazione.Parameters.AddWithValue(caa.ccm.bR(), idAlternativa)
                                    eliminazione.ExecuteNonQuery()
                                End Using
                                A(connessione, transazione, caa.ccm.br(), idMateria, caa.ccm.acH() & descrizione)
                                transazione.Commit()
                            End Using
                        End Using
                        aR()
                    Catch ex As Exception
                        MessageBox.Show(ex.Message, Traduzioni.Trad(caa.ccm.ace()), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                End If
            End If
        End If
    End Sub

    'Porta la selezione sulla materia della riga; se non è visibile azzera i filtri e riprova.
    Private Sub VaiAMateriaAlternativa(sender As Object, e As DataGridViewCellEventArgs)
        If e.RowIndex < 0 Then Return
        Dim idMateria = Convert.ToInt32(o().Rows(e.RowIndex).Cells(P().Index).Value)
        ' If the target row cannot be selected, filters are reset and selection is tried once
        ' more. The second result is not checked.
        If Not C(idMateria) Then
            AzzeraFiltri()
            C(idMateria)
        End If
        BI()
    End Sub

    'Sostituisce la materia selezionata con la materia alternativa nelle formule.
    Private Sub SostituisciMateria(sender As Object, e As EventArgs)
        If dee Then
            Dim riga = Bg()
            Dim idMateria = BH()
            Dim idAlternativa = ar()
            If riga IsNot Nothing AndAlso idMateria > 0 AndAlso idAlternativa > 0 Then
                Dim formuleAggiornate As Integer
                Using sostituzione As New FrmSostituisciMateria(idMateria, idAlternativa)
                    sostituzione.StartPosition = FormStartPosition.CenterParent
                    sostituzione.ShowInTaskbar = False
                    If sostituzione.ShowDialog(Me) <> DialogResult.OK Then Return
                    formuleAggiornate = sostituzione.FormuleAggiornate
                End Using
                ' Runs only when the dialog returned OK.
                BJ()
                ' The conditions short-circuit left to right, so the question is asked only when
                ' at least one formula changed and every earlier check passes.
                If formuleAggiornate > 0 AndAlso der AndAlso Not A(riga) AndAlso d(idMateria).Count = 0 AndAlso MessageBox.Show(Traduzioni.Trad(caa.ccm.ach()), Traduzioni.Trad(caa.ccm.aCw()), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    A(riga, idMateria)
                End If
            End If
        End If
    End Sub

#End Region

#Region "FILE DELLA MATERIA"

    Private Sub ImpostaTabFile()
        StileApp.StileGriglia(w())
        StileApp.StileBottone(Y(), TipoBottone.Primario)
        StileApp.StileBottone(y(), TipoBottone.Secondario)
        StileApp.StileBottone(Z(), TipoBottone.Secondario)
        StileApp.StileBottone(z(), TipoBottone.Pericolo)
        AddHandler w().SelectionChanged, AddressOf FileSelezionato
        AddHandler w().CellDoubleClick, Sub(sender As Object, e As DataGridViewCellEventArgs)
                                            dfb()
                                        End Sub
        AddHandler w().CellEndEdit, AddressOf DescrizioneFileModificata
        AddHandler w().CellFormatting, Sub(sender As Object, e As DataGridViewCellFormattingEventArgs)
                                           ' Only the size column is reformatted. Null or DBNull
                                           ' values keep their default formatting.
                                           If e.RowIndex >= 0 AndAlso w().Columns(e.ColumnIndex).Name = caa.ccm.ro() AndAlso e.Value IsNot Nothing AndAlso Not IsDBNull(e.Value) Then
                                               e.Value = FileMaterie.DimensioneLeggibile(Convert.ToInt64(e.Value))
                                               e.FormattingApplied = True
                                           End If
                                       End Sub
        CaricaFile()
    End Sub

    ''' <summary>
    ''' Any exception from BH is swallowed and reported as 0, which callers treat as no material
    ''' selected.
    ''' </summary>
    Private Function MateriaCorrenteSicura() As Integer
        Dim idMateria As Integer = 0
        Try
            idMateria = BH()
        Catch ex As Exception
        End Try
        Return idMateria
    End Function

    Private Sub CaricaFile()
        If w() IsNot Nothing Then
            Dim idMateria As Integer = MateriaCorrenteSicura()
            ' deg remembers which material the grid shows. Adding and deleting files use deg, not
            ' the current selection.
            deg = idMateria
            ' The preview is cleared first so an image of the previous material is never left on
            ' screen.
            MostraAnteprima(Nothing, Nothing)
            If idMateria <= 0 Then
                w().DataSource = Nothing
                ' The label distinguishes no selected row from a row without a valid id.
                aA().Text = If(Bg() Is Nothing, Traduzioni.Trad(caa.ccm.aci()), Traduzioni.Trad(caa.ccm.acI()))
                AggiornaPulsantiFile()
                Return
            End If
            Try
                def = FileMaterie.ElencoFile(idMateria)
                w().DataSource = def
                Dim colonne As DataGridViewColumnCollection = w().Columns
                ' The id and extension columns are hidden but stay in the bound table;
                ' LeggiFileCorrente reads them from there.
                If colonne.Contains(caa.ccm.mq()) Then colonne(caa.ccm.mq()).Visible = False
                If colonne.Contains(caa.ccm.rN()) Then colonne(caa.ccm.rN()).Visible = False
                ImpostaColonnaFile(caa.ccm.rn(), Traduzioni.Trad(caa.ccm.rO()), 28.0F, True)
                ImpostaColonnaFile(caa.ccm.ro(), Traduzioni.Trad(caa.ccm.rP()), 9.0F, True)
                ' Only the description column is editable. AggiornaPulsantiFile makes the whole
                ' grid read-only when der is False.
                ImpostaColonnaFile(caa.ccm.mS(), Traduzioni.Trad(caa.ccm.rp()), 30.0F, False)
                ImpostaColonnaFile(caa.ccm.rQ(), Traduzioni.Trad(caa.ccm.rq()), 12.0F, True)
                ImpostaColonnaFile(caa.ccm.rR(), Traduzioni.Trad(caa.ccm.rr()), 15.0F, True)
                If colonne.Contains(caa.ccm.ro()) Then colonne(caa.ccm.ro()).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                aA().Text = def.Rows.Count.ToString() & Traduzioni.Trad(caa.ccm.rS()) & caa.ccm.qH() & Traduzioni.Trad(caa.ccm.rs())
            Catch ex As Exception
                w().DataSource = Nothing
                aA().Text = Traduzioni.Trad(caa.ccm.rT()) & ex.Message
            End Try
            AggiornaPulsantiFile()
            ' Refreshes buttons and preview for whatever row is current after rebinding.
            FileSelezionato(Nothing, EventArgs.Empty)
        End If
    End Sub

    Private Sub ImpostaColonnaFile(nome As String, intestazione As String, peso As Single, solaLettura As Boolean)
        If w().Columns.Contains(nome) Then
            Dim colonna As DataGridViewColumn = w().Columns(nome)
            colonna.HeaderText = intestazione
            colonna.FillWeight = peso
            colonna.ReadOnly = solaLettura
        End If
    End Sub

    Private Sub AggiornaPulsantiFile()
        Dim materiaValida As Boolean = deg > 0
        Dim rigaValida As Boolean = materiaValida AndAlso w().CurrentRow IsNot Nothing
        Y().Enabled = materiaValida AndAlso der
        y().Enabled = rigaValida
        Z().Enabled = rigaValida
        ' Deleting needs des in addition to a valid row.
        z().Enabled = rigaValida AndAlso des
        w().ReadOnly = Not der
    End Sub

    ''' <summary>
    ''' Returns False without touching the ByRef outputs when there is no current row or it is not
    ''' bound to a DataRowView.
    ''' </summary>
    Private Function LeggiFileCorrente(ByRef idFile As Integer, ByRef nome As String, ByRef estensione As String) As Boolean
        If w().CurrentRow Is Nothing Then Return False
        Dim riga As DataRowView = TryCast(w().CurrentRow.DataBoundItem, DataRowView)
        If riga Is Nothing Then Return False
        idFile = Convert.ToInt32(riga(caa.ccm.mq()))
        nome = Convert.ToString(riga(caa.ccm.rn()))
        estensione = Convert.ToString(riga(caa.ccm.rN()))
        Return True
    End Function

    Private Sub FileSelezionato(sender As Object, e As EventArgs)
        AggiornaPulsantiFile()
        Dim idFile As Integer
        Dim nome As String = caa.ccm.Bv()
        Dim estensione As String = caa.ccm.Bv()
        If Not LeggiFileCorrente(idFile, nome, estensione) Then
            MostraAnteprima(Nothing, Nothing)
            Return
        End If
        If Not FileMaterie.EstensioniImmagine.Contains(estensione) Then
            MostraAnteprima(Nothing, Traduzioni.Trad(caa.ccm.rt()) & estensione & Traduzioni.Trad(caa.ccm.rU()) & caa.ccm.cJ() & Traduzioni.Trad(caa.ccm.ru()))
            Return
        End If
        Try
            Dim contenuto As Byte() = FileMaterie.LeggiContenuto(idFile)
            ' Image.FromStream needs its stream open for the image's whole lifetime. Copying into
            ' a new Bitmap lets both the stream and the decoded image be disposed here.
            Using flusso As New MemoryStream(contenuto)
                Using immagine As Image = Image.FromStream(flusso)
                    MostraAnteprima(New Bitmap(immagine), Nothing)
                End Using
            End Using
        Catch ex As Exception
            MostraAnteprima(Nothing, Traduzioni.Trad(caa.ccm.rV()))
        End Try
    End Sub

    ''' <summary>
    ''' Takes ownership of the passed image and disposes the previously shown one, so callers must
    ''' not dispose it. A Nothing image shows the message instead, or a default text when none is
    ''' given.
    ''' </summary>
    Private Sub MostraAnteprima(immagine As Image, Optional messaggio As String = Nothing)
        If messaggio Is Nothing Then messaggio = Traduzioni.Trad(caa.ccm.rv())
        ' The picture box is detached before disposal so it never paints a disposed image.
        X().Image = Nothing
        If deh IsNot Nothing Then
            deh.Dispose()
            deh = Nothing
        End If
        deh = immagine
        X().Image = immagine
        x().Text = If(immagine Is Nothing, messaggio, caa.ccm.Bv())
        x().Visible = immagine Is Nothing
    End Sub

    Private Sub AggiungiFile(sender As Object, e As EventArgs)
        If deg > 0 AndAlso der Then
            Using dialogo As New OpenFileDialog() With {.Filter = caa.ccm.rW(), .Multiselect = True, .Title = Traduzioni.Trad(caa.ccm.acJ())}
                If dialogo.ShowDialog(Me) <> DialogResult.OK Then Return
                Dim aggiunti As Integer = 0
                Dim errori As New List(Of String)()
                ' Each file is added independently. A failure is collected and the remaining files
                ' are still processed. The grid reloads once after the loop.
                For Each percorso As String In dialogo.FileNames
                    Try
                        FileMaterie.AggiungiFile(deg, percorso, caa.ccm.Bv())
                        aggiunti += 1
                    Catch ex As Exception
                        errori.Add(Path.GetFileName(percorso) & caa.ccm.nh() & ex.Message)
                    End Try
                Next
                CaricaFile()
                ' Shown only when something failed. For example, with 3 selected files and 1
                ' failing, the count shown is 2, followed by one line per failure.
                If errori.Count > 0 Then
                    MessageBox.Show(aggiunti.ToString() & Traduzioni.Trad(caa.ccm.rX()) & caa.ccm.ni() & Traduzioni.Trad(caa.ccm.rx()) & caa.ccm.cJ() & String.Join(caa.ccm.cJ(), errori), Traduzioni.Trad(caa.ccm.rY()), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End Using
        End If
    End Sub

    Private Sub ApriFile(sender As Object, e As EventArgs)
        Dim idFile As Integer
        Dim nome As String = caa.ccm.Bv()
        Dim estensione As String = caa.ccm.Bv()
        If LeggiFileCorrente(idFile, nome, estensione) Then
            Try
                ' One folder per file id keeps files with the same name from different records
                ' from overwriting each other.
                Dim cartella As String = Path.Combine(Path.GetTempPath(), caa.ccm.mj(), caa.ccm.RP(), idFile.ToString())
                Directory.CreateDirectory(cartella)
                Dim percorso As String = Path.Combine(cartella, FileMaterie.NomeFileSicuro(nome))
                ' The copy from a previous open was made read-only, and File.WriteAllBytes would
                ' fail on it, so the attribute is cleared first.
                If File.Exists(percorso) Then File.SetAttributes(percorso, FileAttributes.Normal)
                File.WriteAllBytes(percorso, FileMaterie.LeggiContenuto(idFile))
                ' The copy is left read-only; the next open of the same file clears the attribute
                ' again.
                File.SetAttributes(percorso, FileAttributes.ReadOnly)
                ' UseShellExecute must be True on .NET to open a document with its associated
                ' program; the default is False.
                Process.Start(New ProcessStartInfo(percorso) With {.UseShellExecute = True})
            Catch ex As Exception
                MessageBox.Show(Traduzioni.Trad(caa.ccm.ry()) & ex.Message, Traduzioni.Trad(caa.ccm.rY()), MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    Private Sub EsportaFile(sender As Object, e As EventArgs)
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

    Private Sub EliminaFileSelezionato(sender As Object, e As EventArgs)
        Dim idFile As Integer
        If des Then
            Dim nome As String = caa.ccm.Bv()
            Dim estensione As String = caa.ccm.Bv()
            If LeggiFileCorrente(idFile, nome, estensione) AndAlso MessageBox.Show(Traduzioni.Trad(caa.ccm.SA()) & nome & Traduzioni.Trad(caa.ccm.Sa()), Traduzioni.Trad(caa.ccm.SB()), MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                Try
                    FileMaterie.EliminaFile(idFile, deg, nome)
                Catch ex As Exception
                    MessageBox.Show(Traduzioni.Trad(caa.ccm.Sb()) & ex.Message, Traduzioni.Trad(caa.ccm.rY()), MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
                ' The reload runs even after a failed delete so the grid matches the database.
                CaricaFile()
            End If
        End If
    End Sub

    Private Sub DescrizioneFileModificata(sender As Object, e As DataGridViewCellEventArgs)
        Dim idFile As Integer
        ' Only edits to the description column are saved, and only when der is set. At CellEndEdit
        ' the edited row is the current row read by LeggiFileCorrente.
        If e.RowIndex >= 0 AndAlso der AndAlso w().Columns(e.ColumnIndex).Name = caa.ccm.mS() Then
            Dim nome As String = caa.ccm.Bv()
            Dim estensione As String = caa.ccm.Bv()
            If LeggiFileCorrente(idFile, nome, estensione) Then
                Try
                    FileMaterie.AggiornaDescrizione(idFile, Convert.ToString(w().Rows(e.RowIndex).Cells(e.ColumnIndex).Value))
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
        ' Item1 holds column names; Item2 holds the usages for which those columns stay visible.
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
        aggiungi(New String() {caa.ccm.qs()}, New String() {caa.ccm.u(), caa.ccm.aS(), caa.ccm.bD(), caa.ccm.BV(), caa.ccm.aI(), caa.ccm.al(), caa.ccm.sm()})
        Return elenco
    End Function

    'Allestisce il tab: etichette e filtro per utilizzo.
    Private Sub ImpostaTabAlternative()
        V().Text = Traduzioni.Trad(caa.ccm.acp())
        W().Text = Traduzioni.Trad(caa.ccm.acQ())
        CaricaFiltroUtilizzo()
        AddHandler v().SelectedIndexChanged, AddressOf FiltroAlternativeCambiato
        AddHandler W().CheckedChanged, AddressOf FiltroAlternativeCambiato
        AddHandler a().CellFormatting, AddressOf A
    End Sub

    'Utilizzo scelto nel filtro; la prima voce significa nessun filtro.
    Private Function UtilizzoFiltro() As String
        ' Index 0, or -1 with no selection, returns the empty value meaning no filter.
        If v().SelectedIndex <= 0 Then Return caa.ccm.Bv()
        Return Convert.ToString(v().SelectedItem)
    End Function

    'Riempie il filtro con gli utilizzi noti più quelli presenti nei dati caricati.
    Private Sub CaricaFiltroUtilizzo()
        ' The current choice is read before the items are cleared so it can be restored
        ' afterwards.
        Dim selezionato As String = UtilizzoFiltro()
        ' Known usages come first. Values found in the data are appended only if not already
        ' present, ignoring case.
        Dim utilizzi As New List(Of String)(dew)
        Dim riga As DataRow
        Dim utilizzo As String
        If deq IsNot Nothing AndAlso deq.Columns.Contains(caa.ccm.Qu()) Then
            For Each riga In deq.Rows
                If riga.RowState <> DataRowState.Deleted Then
                    utilizzo = Convert.ToString(riga(caa.ccm.Qu())).Trim()
                    If utilizzo <> caa.ccm.Bv() AndAlso Not utilizzi.Contains(utilizzo, StringComparer.OrdinalIgnoreCase) Then utilizzi.Add(utilizzo)
                End If
            Next
        End If
        ' dei suppresses FiltroAlternativeCambiato while the list is rebuilt, and Finally always
        ' resets it.
        dei = True
        Dim indice As Integer
        Try
            v().BeginUpdate()
            v().Items.Clear()
            v().Items.Add(Traduzioni.Trad(caa.ccm.acq()))
            For Each voce As String In utilizzi
                v().Items.Add(voce)
            Next
            ' If the previous choice no longer exists, selection falls back to index 0, meaning no
            ' filter.
            indice = 0
            If selezionato <> caa.ccm.Bv() Then
                For i As Integer = 1 To v().Items.Count - 1
                    If String.Equals(Convert.ToString(v().Items(i)), selezionato, StringComparison.OrdinalIgnoreCase) Then
                        indice = i
                        Exit For
                    End If
                Next
            End If
            v().SelectedIndex = indice
        Finally
            v().EndUpdate()
            dei = False
        End Try
    End Sub

    Private Sub FiltroAlternativeCambiato(sender As Object, e As EventArgs)
        ' Ignores changes made during a rebuild or before the alternatives table is loaded.
        If dei OrElse deq Is Nothing Then Return
        Try
            BK()
            Bj()
            AggiornaColonneVisibili()
            Bh()
            BI()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Traduzioni.Trad(caa.ccm.acR()), MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    'Condizioni del filtro: utilizzo scelto e "solo utilizzati".
    Private Function CondizioniFiltro() As List(Of String)
        Dim condizioni As New List(Of String)
        Dim utilizzo As String = UtilizzoFiltro()
        ' QK closes the value in the condition. It is replaced inside the value first so it cannot
        ' appear there unescaped. The condition is added only when the usage column exists.
        If utilizzo <> caa.ccm.Bv() AndAlso deq.Columns.Contains(caa.ccm.Qu()) Then condizioni.Add(caa.ccm.acr() & utilizzo.Replace(caa.ccm.QK(), caa.ccm.QP()) & caa.ccm.QK())
        If W().Checked AndAlso deq.Columns.Contains(caa.ccm.ms()) Then condizioni.Add(caa.ccm.acS())
        Return condizioni
    End Function

    'Riporta i filtri allo stato iniziale e svuota la ricerca.
    Private Sub AzzeraFiltri()
        dei = True
        Try
            ' Guards the empty combo box, where setting index 0 would throw.
            If v().Items.Count > 0 Then v().SelectedIndex = 0
            W().Checked = False
        Finally
            dei = False
        End Try
        AggiornaColonneVisibili()
        If aj().Text <> caa.ccm.Bv() Then
            aj().Clear()
        Else
            Bj()
        End If
    End Sub

    'Mostra solo i gruppi di colonne pertinenti all'utilizzo scelto nel filtro.
    Private Sub AggiornaColonneVisibili()
        Dim utilizzo As String = UtilizzoFiltro()
        ' Columns are narrowed only for a usage in dew other than abC. Usages found only in the
        ' data show every group.
        Dim filtroAttivo As Boolean = utilizzo <> caa.ccm.Bv() AndAlso dew.Contains(utilizzo, StringComparer.OrdinalIgnoreCase) AndAlso Not String.Equals(utilizzo, caa.ccm.abC(), StringComparison.OrdinalIgnoreCase)
        For Each gruppo In dek
            ' A group is visible when no filter is active or its usage list contains the chosen
            ' usage, ignoring case.
            Dim visibile As Boolean = Not filtroAttivo OrElse gruppo.Item2.Contains(utilizzo, StringComparer.OrdinalIgnoreCase)
            For Each nomeColonna In gruppo.Item1
                If a().Columns.Contains(nomeColonna) Then
                    Dim colonna = a().Columns(nomeColonna)
                    ' Before hiding the column that holds the current cell, the current cell moves
                    ' to the mr column so it does not stay in a hidden column.
                    If Not visibile AndAlso a().CurrentCell IsNot Nothing AndAlso a().CurrentCell.OwningColumn Is colonna AndAlso a().Columns.Contains(caa.ccm.mr()) Then a().CurrentCell = a().CurrentRow.Cells(caa.ccm.mr())
                    colonna.Visible = visibile
                End If
            Next
        Next
    End Sub

#End Region

End Class
