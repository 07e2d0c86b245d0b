' Manages two tabs of the formula form: the files attached to the open formula, and production of
' a batch from it. The file tab loads the list for idFormulaAperta into dgvFiles through
' FileFormule. Each selection change re-enables the buttons and refreshes the image preview. Add,
' open, export, delete and description edits all work on the row read by RigaFileSelezionata, and
' add and delete reload the list afterwards. The production tab rebuilds dgvIndurentiDose from
' RigheValide scaled by the kg in TextBoxKg, then fills the shared dictionaries
' disponibilitaMaterie and fabbisognoMaterie, which the cell formatter and
' IdentificaIndurenteProblematico read to flag shortages. btnProduci_Click saves if needed,
' validates the batch, hands the merged needs to FrmProduci and can then print a lot label.
Imports System.Globalization
Imports System.IO

Partial Public Class frmFormule
    Inherits Form

#Region "Variabili"
    ' =========================
    ' Tab Formule
    ' =========================

    Private dtFilesFormula As DataTable
    ''' <summary>
    ''' Formula id the file list was last loaded for, copied by CaricaFileFormula. Adding and
    ''' deleting files use it, and a value of zero or less disables every file action.
    ''' </summary>
    Private idFormulaFile As Integer
    ''' <summary>
    ''' Image currently shown in picAnteprimaFile. This form owns it, and MostraAnteprimaContenuto
    ''' disposes it before replacing it.
    ''' </summary>
    Private immagineFormulaCorrente As Image
    ''' <summary>
    ''' Read once by CaricaImpostazioniIndicazioniProduzione. It hides the stock column and the
    ''' production text when False.
    ''' </summary>
    Private puoLeggereIndicazioniProduzione As Boolean
    ''' <summary>
    ''' Only enables the recompute button; btnProduci_Click checks the same permission again on its
    ''' own.
    ''' </summary>
    Private puoModificareIndicazioniProduzione As Boolean
    ''' <summary>
    ''' Stock per material id, as returned by Magazzino.DisponibilitaMaterie. It is cleared and
    ''' refilled on each AggiornaPannelloIndicazioniProduzione run, and an id missing here counts as
    ''' 0 kg.
    ''' </summary>
    Private ReadOnly disponibilitaMaterie As New Dictionary(Of Integer, Double)
    ''' <summary>
    ''' Total kg needed per material id, summed over all dose rows, so a material on two rows holds
    ''' both amounts together. An id absent here is never flagged as short.
    ''' </summary>
    Private ReadOnly fabbisognoMaterie As New Dictionary(Of Integer, Double)
    ''' <summary>
    ''' Colour restored on the production text when no material is short.
    ''' </summary>
    Private ReadOnly coloreTestoNormale As Color
#End Region

#Region "Inizializzazioni"
    ''' <summary>
    ''' Styles the file tab, wires the grid events and ends with a load, so the grid reflects the
    ''' open formula as soon as the tab is set up.
    ''' </summary>
    Private Sub InizializzaTabFile()
        StileApp.StileGriglia(dgvFiles)
        StileApp.StileBottone(btnAggiungiFile, TipoBottone.Primario)
        StileApp.StileBottone(btnApriFile, TipoBottone.Secondario)
        StileApp.StileBottone(btnSalvaFile, TipoBottone.Secondario)
        StileApp.StileBottone(btnEliminaFile, TipoBottone.Pericolo)

        AddHandler dgvFiles.SelectionChanged, AddressOf dgvFiles_SelectionChanged
        AddHandler dgvFiles.CellDoubleClick, AddressOf dgvFiles_CellDoubleClick
        AddHandler dgvFiles.CellEndEdit, AddressOf dgvFiles_CellEndEdit
        ' Shows the byte-size column as a readable size while the bound DataTable keeps the raw
        ' number. Header cells (row -1), Nothing and DBNull are left untouched.
        AddHandler dgvFiles.CellFormatting,
            Sub(sender, e)
                If e.RowIndex < 0 Then Exit Sub

                If dgvFiles.Columns(e.ColumnIndex).Name = clsCostanti.Colonna_DimensioneFile_Formula.Nome AndAlso
                   e.Value IsNot Nothing AndAlso
                   Not IsDBNull(e.Value) Then
                    e.Value = FileMaterie.DimensioneLeggibile(Convert.ToInt64(e.Value))
                    e.FormattingApplied = True
                End If
            End Sub
        CaricaFileFormula()
    End Sub

#End Region

#Region "Tab File Formule"
    ''' <summary>
    ''' Thin wrapper over the form-wide idFormulaAperta. A value of 0 means the formula has no
    ''' stored id yet, as btnProduci_Click also assumes.
    ''' </summary>
    Private Function IdFormulaCorrente() As Integer
        Return idFormulaAperta
    End Function
    ''' <summary>
    ''' Delete right on the Formulas feature. It is checked both when enabling the delete button and
    ''' again inside its click handler.
    ''' </summary>
    Private Function PuoEliminare() As Boolean
        Return Permessi.HaPermesso(CCFeature.Formulas, Permessi.AzionePermesso.Eliminazione)
    End Function
    ''' <summary>
    ''' Handles the Selected event, so the file list is reloaded each time its tab is shown and
    ''' follows the formula now open.
    ''' </summary>
    Private Sub tc_SelectedIndexChanged(sender As Object, e As TabControlEventArgs) Handles TabControl1.Selected
        If e.TabPage Is TabPage4 Then CaricaFileFormula()
        ' The production tab shows the doses for the current batch quantity.
        If e.TabPage Is TabPage3 Then RicalcolaDosiProduzione()
    End Sub

    ''' <summary>
    ''' Reloads the file list for the open formula and resets the preview. An id of 0 or less clears
    ''' the grid with a hint, and a read failure clears it with the error text. After a successful
    ''' load or a read failure, it ends by refreshing the buttons and the preview for the new
    ''' current row.
    ''' </summary>
    Private Sub CaricaFileFormula()
        ' The guard on the grid lets this run even before the control exists.
        If dgvFiles Is Nothing Then Exit Sub

        Dim idFormulaSelezionata As Integer = IdFormulaCorrente()
        ' Stored before loading, so AggiornaStatoAzioniFormule and the add and delete handlers see
        ' this formula even if the read fails.
        idFormulaFile = idFormulaSelezionata
        ' Drops the previous preview, disposing its image, before the grid is rebound.
        MostraAnteprimaContenuto(Nothing)

        If idFormulaSelezionata <= 0 Then
            dgvFiles.DataSource = Nothing
            lblFileStato.Text = Traduzioni.Trad(clsCostanti.Testo_SelezionaFormula.msg)
            AggiornaStatoAzioniFormule()
            Exit Sub
        End If

        Try
            dtFilesFormula = FileFormule.ElencoFileFormula(idFormulaSelezionata)
            dgvFiles.DataSource = dtFilesFormula

            ' The id and stored-path columns stay bound because RigaFileSelezionata reads them
            ' from the DataRowView; they are only hidden.
            With dgvFiles.Columns
                If .Contains(clsCostanti.Colonna_FormuleID_file.Nome) Then
                    .Item(clsCostanti.Colonna_FormuleID_file.Nome).Visible = False
                End If

                If .Contains(clsCostanti.Colonna_PercorsoContenuto_File.Nome) Then
                    .Item(clsCostanti.Colonna_PercorsoContenuto_File.Nome).Visible = False
                End If
            End With

            ' The widths are FillWeight values relative to each other. Only the description column
            ' is left editable, and dgvFiles_CellEndEdit saves edits only for that column.
            ConfiguraColonnaFormule(clsCostanti.Colonna_NomeContenuto_File.Nome,
                           Traduzioni.Trad(clsCostanti.Colonna_NomeContenuto_File.Traduzione),
                           28.0F,
                           True)

            ConfiguraColonnaFormule(clsCostanti.Colonna_DimensioneFile_Formula.Nome,
                           Traduzioni.Trad(clsCostanti.Colonna_DimensioneFile_Formula.Traduzione),
                           9.0F,
                           True)

            ConfiguraColonnaFormule(clsCostanti.Colonna_Descrizione.Nome,
                           Traduzioni.Trad(clsCostanti.Colonna_Descrizione.Traduzione),
                           30.0F,
                           False)

            ConfiguraColonnaFormule(clsCostanti.Colonna_UtenteCreazione.Nome,
                           Traduzioni.Trad(clsCostanti.Colonna_UtenteCreazione.Traduzione),
                           12.0F,
                           True)

            ConfiguraColonnaFormule(clsCostanti.Colonna_DataCreazione_Formula.Nome,
                           Traduzioni.Trad(clsCostanti.Colonna_DataCreazione_Formula.Traduzione),
                           15.0F,
                           True)

            If dgvFiles.Columns.Contains(clsCostanti.Colonna_DimensioneFile_Formula.Nome) Then
                dgvFiles.Columns(clsCostanti.Colonna_DimensioneFile_Formula.Nome).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            End If

            ' The status line is the row count followed by the translated texts, for example 3 and
            ' then the found-files message.
            lblFileStato.Text = dtFilesFormula.Rows.Count.ToString & Traduzioni.Trad(clsCostanti.Testo_FileTrovatiPerLaFormula.msg) & clsCostanti.Variabili.QC & Traduzioni.Trad(clsCostanti.Testo_CodiceFormula.msg)

        Catch ex As Exception
            ' With the grid unbound there is no current row, so the row-based actions stay
            ' disabled.
            dgvFiles.DataSource = Nothing
            lblFileStato.Text = Traduzioni.Trad(clsCostanti.Testo_ErroreLetturaFile.msg) & ex.Message
        End Try

        AggiornaStatoAzioniFormule()
        ' Called directly so the preview and buttons match the new current row, whatever events
        ' the rebinding did or did not raise.
        dgvFiles_SelectionChanged(Nothing, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Sets the header, relative width and read-only flag of one column. A name missing from the
    ''' bound table is ignored, so a result without that column does not throw.
    ''' </summary>
    Private Sub ConfiguraColonnaFormule(nomeColonna As String, testoColonna As String, larghezza As Single, solaLettura As Boolean)
        If Not dgvFiles.Columns.Contains(nomeColonna) Then Exit Sub

        Dim col As DataGridViewColumn = dgvFiles.Columns(nomeColonna)
        col.HeaderText = testoColonna
        col.FillWeight = larghezza
        col.ReadOnly = solaLettura
    End Sub

    ''' <summary>
    ''' Derives button states from idFormulaFile, the current row and permissions. Add needs a
    ''' formula plus edit rights, open and export need a selected row, and delete also needs the
    ''' delete right. Without edit rights the whole grid becomes read-only, overriding the
    ''' per-column flags.
    ''' </summary>
    Private Sub AggiornaStatoAzioniFormule()
        Dim formulaSelezionata As Boolean = idFormulaFile > 0
        Dim rigaSelezionata As Boolean = formulaSelezionata AndAlso dgvFiles.CurrentRow IsNot Nothing

        btnAggiungiFile.Enabled = formulaSelezionata AndAlso cuCanEdit
        btnApriFile.Enabled = rigaSelezionata
        btnSalvaFile.Enabled = rigaSelezionata
        btnEliminaFile.Enabled = rigaSelezionata AndAlso PuoEliminare()
        dgvFiles.ReadOnly = Not cuCanEdit

    End Sub

    ''' <summary>
    ''' Copies the id, display name and stored path from the current row's DataRowView into the
    ''' ByRef arguments. It returns False, leaving them unchanged, when no row is current or the row
    ''' is not bound to a DataRowView.
    ''' </summary>
    Private Function RigaFileSelezionata(ByRef idFileFormula As Integer,
                                         ByRef nomeFile As String,
                                         ByRef percorsoFileFormula As String) As Boolean

        If dgvFiles.CurrentRow Is Nothing Then Return False

        Dim rigaImpostata As DataRowView = TryCast(dgvFiles.CurrentRow.DataBoundItem, DataRowView)
        If rigaImpostata Is Nothing Then Return False

        idFileFormula = Convert.ToInt32(rigaImpostata(clsCostanti.Colonna_FormuleID_file.Nome))
        nomeFile = Convert.ToString(rigaImpostata(clsCostanti.Colonna_NomeContenuto_File.Nome))
        percorsoFileFormula = Convert.ToString(rigaImpostata(clsCostanti.Colonna_PercorsoContenuto_File.Nome))

        Return True
    End Function

#Region "Formule"
    ''' <summary>
    ''' Refreshes the buttons, then previews the selected file only when its stored path has an
    ''' extension listed in FileMaterie.EstensioniImmagine. Other types get a notice naming the
    ''' extension, so file bytes are fetched from FileFormule only for images.
    ''' </summary>
    Private Sub dgvFiles_SelectionChanged(sender As Object, e As EventArgs)
        AggiornaStatoAzioniFormule()

        Dim idFileFormula As Integer
        ' The defaults make the ByRef outputs defined even when no row is selected.
        Dim nomeFile As String = clsCostanti.Testo_VuotoNo.Valore
        Dim percorsoFileFormula As String = clsCostanti.Testo_VuotoNo.Valore

        If Not RigaFileSelezionata(idFileFormula, nomeFile, percorsoFileFormula) Then
            MostraAnteprimaContenuto(Nothing)
            Exit Sub
        End If

        ' The extension comes from the stored path, not the display name, and includes its leading
        ' dot.
        If Not FileMaterie.EstensioniImmagine.Contains(Path.GetExtension(percorsoFileFormula)) Then
            MostraAnteprimaContenuto(Nothing,
                                     Traduzioni.Trad(clsCostanti.Testo_EstensioneNonMostrabileInAnteprima.msg) & Path.GetExtension(percorsoFileFormula) & Traduzioni.Trad(clsCostanti.Testo_EstensioneNonMostrabileInAnteprimaDue.msg) & clsCostanti.Variabili.EOL & Traduzioni.Trad(clsCostanti.Testo_UsaEstrai.msg))
            Exit Sub
        End If

        Try
            Dim dati As Byte() = FileFormule.LeggiContenutoFormula(idFileFormula)
            ' Image.FromStream needs its stream open for the image's lifetime, so a Bitmap copy is
            ' made and the stream and original are both disposed. MostraAnteprimaContenuto then
            ' owns the copy.
            Using stream As New System.IO.MemoryStream(dati)
                Using immagineOriginale As Image = Image.FromStream(stream)
                    MostraAnteprimaContenuto(New Bitmap(immagineOriginale))
                End Using
            End Using
        Catch
            MostraAnteprimaContenuto(Nothing, Traduzioni.Trad(clsCostanti.Testo_ErroreLetturaContenutoFormula.msg))
        End Try
    End Sub


    ''' <summary>
    ''' The single place that swaps the preview. It detaches the image from the PictureBox before
    ''' disposing the previous one, so the control is not left holding a disposed image, then keeps
    ''' the new one as owned. Passing Nothing shows the notice, which defaults to the select-a-file
    ''' message.
    ''' </summary>
    Private Sub MostraAnteprimaContenuto(immagine As Image, Optional testoAvviso As String = Nothing)
        If testoAvviso Is Nothing Then testoAvviso = Traduzioni.Trad(clsCostanti.Testo_SelezionaFile.msg)

        picAnteprimaFile.Image = Nothing

        If immagineFormulaCorrente IsNot Nothing Then
            immagineFormulaCorrente.Dispose()
            immagineFormulaCorrente = Nothing
        End If

        immagineFormulaCorrente = immagine
        picAnteprimaFile.Image = immagine
        lblAnteprimaFile.Text = If(immagine Is Nothing, testoAvviso, clsCostanti.Testo_VuotoNo.Valore)
        lblAnteprimaFile.Visible = (immagine Is Nothing)
    End Sub


    ''' <summary>
    ''' Adds each chosen file separately, so one failure does not stop the rest. Failures are
    ''' collected as file name plus message and reported together after the reload, for example 2
    ''' files added and 1 listed with its error.
    ''' </summary>
    Private Sub btnAggiungi_Click(sender As Object, e As EventArgs) Handles btnAggiungiFile.Click
        ' Same conditions as the add button's enable rule, checked again at click time.
        If idFormulaFile <= 0 OrElse Not cuCanEdit Then Exit Sub

        Using ofd As New OpenFileDialog
            ofd.Filter = clsCostanti.Testo_FiltriFileImmagine.msg
            ofd.Multiselect = True
            ofd.Title = Traduzioni.Trad(clsCostanti.Testo_AggiungiFileFormula.msg)

            If ofd.ShowDialog(Me) <> DialogResult.OK Then Exit Sub

            Dim filesAggiunti As Integer = 0
            Dim percorsoRisorsa As New List(Of String)

            For Each percorso In ofd.FileNames
                Try
                    ' New files start with an empty description, which can be edited later in the
                    ' grid.
                    FileFormule.AggiungiFileFormula(idFormulaFile, percorso, clsCostanti.Testo_VuotoNo.Valore)
                    filesAggiunti += 1
                Catch ex As Exception
                    percorsoRisorsa.Add(Path.GetFileName(percorso) & clsCostanti.Variabili.DP2 & ex.Message)
                End Try
            Next

            ' The list is reloaded even when every file failed, so the grid matches what is
            ' stored.
            CaricaFileFormula()

            If percorsoRisorsa.Count > 0 Then
                MessageBox.Show(filesAggiunti.ToString & Traduzioni.Trad(clsCostanti.Testo_FileAggiunti.msg) & clsCostanti.Variabili.DP & Traduzioni.Trad(clsCostanti.Testo_FileNonAggiuntiDue.msg) & clsCostanti.Variabili.EOL & String.Join(clsCostanti.Variabili.EOL, percorsoRisorsa),
                                Traduzioni.Trad(clsCostanti.Testo_FormuleTitolo.msg),
                                MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Writes the stored bytes to a temp folder named by the file id and opens the copy with the
    ''' shell's associated application. The per-id folder keeps two files with the same display name
    ''' from overwriting each other.
    ''' </summary>
    Private Sub btnApri_Click(sender As Object, e As EventArgs) Handles btnApriFile.Click
        Dim idFileFormula As Integer
        Dim nomeFile As String = clsCostanti.Testo_VuotoNo.Valore
        Dim percorsoFileFormula As String = clsCostanti.Testo_VuotoNo.Valore

        If Not RigaFileSelezionata(idFileFormula, nomeFile, percorsoFileFormula) Then Exit Sub

        Try

            Dim cartellaFormula As String = Path.Combine(Path.GetTempPath(), clsCostanti.Testo_CartellaTempMacroMix.Valore, clsCostanti.Testo_FileFormula.Valore, idFileFormula.ToString)
            Directory.CreateDirectory(cartellaFormula)

            ' The display name is passed through FileMaterie.NomeFileSicuro before being combined
            ' into the temp path.
            Dim percorsoTemp As String = Path.Combine(cartellaFormula, FileMaterie.NomeFileSicuro(nomeFile))
            ' A previous open left this copy read-only, so the attribute must be cleared or
            ' WriteAllBytes would be denied access.
            If File.Exists(percorsoTemp) Then File.SetAttributes(percorsoTemp, FileAttributes.Normal)

            File.WriteAllBytes(percorsoTemp, FileFormule.LeggiContenutoFormula(idFileFormula))
            ' Marked read-only so the opening program cannot overwrite the copy in place; nothing
            ' here writes it back to the formula.
            File.SetAttributes(percorsoTemp, FileAttributes.ReadOnly)

            ' UseShellExecute is needed to open a document path through its file association
            ' rather than trying to run it as a program.
            Process.Start(New ProcessStartInfo(percorsoTemp) With {.UseShellExecute = True})

        Catch ex As Exception
            MessageBox.Show(Traduzioni.Trad(clsCostanti.Testo_ErroreApriFile.msg) & ex.Message,
                            Traduzioni.Trad(clsCostanti.Testo_FormuleTitolo.msg),
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Saves the stored bytes to a path chosen in a save dialog that is prefilled with the file
    ''' name. Errors are shown, and the list is not reloaded because nothing stored changes.
    ''' </summary>
    Private Sub btnEsporta_Click(sender As Object, e As EventArgs) Handles btnSalvaFile.Click
        Dim idFileFormula As Integer
        Dim nomeFile As String = clsCostanti.Testo_VuotoNo.Valore
        Dim percorsoFileFormula As String = clsCostanti.Testo_VuotoNo.Valore

        If Not RigaFileSelezionata(idFileFormula, nomeFile, percorsoFileFormula) Then Exit Sub

        Using sfd As New SaveFileDialog
            sfd.FileName = FileMaterie.NomeFileSicuro(nomeFile)
            sfd.Title = Traduzioni.Trad(clsCostanti.Testo_EsportaFileFormula.msg)

            If sfd.ShowDialog(Me) <> DialogResult.OK Then Exit Sub

            Try
                File.WriteAllBytes(sfd.FileName, FileFormule.LeggiContenutoFormula(idFileFormula))
            Catch ex As Exception
                MessageBox.Show(Traduzioni.Trad(clsCostanti.Testo_ErroreEsportaFileFormula.msg) & ex.Message,
                                 Traduzioni.Trad(clsCostanti.Testo_FormuleTitolo.msg),
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Using
    End Sub


    ''' <summary>
    ''' Confirms with No as the default button, deletes through FileFormule with the file id,
    ''' formula id and name, and reloads the list whether or not the delete threw.
    ''' </summary>
    Private Sub btnElimina_Click(sender As Object, e As EventArgs) Handles btnEliminaFile.Click
        If Not PuoEliminare() Then Exit Sub

        Dim idFileFormula As Integer
        Dim nomeFile As String = clsCostanti.Testo_VuotoNo.Valore
        Dim percorsoFileFormula As String = clsCostanti.Testo_VuotoNo.Valore

        ' AndAlso skips the confirmation entirely when no row is selected.
        If RigaFileSelezionata(idFileFormula, nomeFile, percorsoFileFormula) AndAlso
           MessageBox.Show(Traduzioni.Trad(clsCostanti.Testo_EliminareFile1.msg) & nomeFile &
                           Traduzioni.Trad(clsCostanti.Testo_EliminareFile2.msg), Traduzioni.Trad(clsCostanti.Testo_EliminareFileBottone.msg),
                           MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then

            Try
                FileFormule.EliminaFileFormula(idFileFormula, idFormulaFile, nomeFile)
            Catch ex As Exception
                MessageBox.Show(Traduzioni.Trad(clsCostanti.Testo_ErroreEliminaFile.msg) & ex.Message,
                                Traduzioni.Trad(clsCostanti.Testo_FormuleTitolo.msg),
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

            CaricaFileFormula()
        End If
    End Sub

    ''' <summary>
    ''' Saves the description as soon as a cell edit ends; other columns, the header row and users
    ''' without edit rights are ignored. The new text is read from the edited cell, while the id
    ''' comes from the current row, which is the edited row after a normal edit.
    ''' </summary>
    Private Sub dgvFiles_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs)
        If e.RowIndex < 0 OrElse Not cuCanEdit Then Exit Sub
        If dgvFiles.Columns(e.ColumnIndex).Name <> clsCostanti.Colonna_Descrizione.Nome Then Exit Sub

        Dim idFileFormula As Integer
        Dim nomeFile As String = clsCostanti.Testo_VuotoNo.Valore
        Dim percorsoFileFormula As String = clsCostanti.Testo_VuotoNo.Valore

        If Not RigaFileSelezionata(idFileFormula, nomeFile, percorsoFileFormula) Then Exit Sub

        Try
            FileFormule.AggiornaDescrizioneFormula(idFileFormula,
                      Convert.ToString(dgvFiles.Rows(e.RowIndex).Cells(e.ColumnIndex).Value))
        Catch ex As Exception
            MessageBox.Show(Traduzioni.Trad(clsCostanti.Testo_ErroreSalvaDescrizione.msg) & ex.Message,
                            Traduzioni.Trad(clsCostanti.Testo_FormuleTitolo.msg),
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub dgvFiles_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
        ' A double click on a row opens the file, like the open button; the header row is skipped.
        If e.RowIndex < 0 Then Exit Sub
        btnApri_Click(sender, EventArgs.Empty)
    End Sub

#End Region

#End Region

#Region "Produzione"
    ''' <summary>
    ''' Reads both production permissions, labels and styles the recompute button, starts the text
    ''' empty, hides it without read rights, and registers the dose grid's formatter.
    ''' </summary>
    Private Sub CaricaImpostazioniIndicazioniProduzione()
        puoLeggereIndicazioniProduzione =
            Permessi.HaPermesso(clsCostanti.Azione_Produzione_Indicazioni_Leggi.Nome,
                                Permessi.AzionePermesso.Lettura)

        puoModificareIndicazioniProduzione =
            Permessi.HaPermesso(clsCostanti.Azione_Produzione_Indicazioni_Modifica.Nome,
                                Permessi.AzionePermesso.Modifica)

        btnModificaIndicazioniProduzione.Text =
            Traduzioni.Trad(clsCostanti.Bottone_ModificaIndicazioniProduzione.Testo)

        StileApp.StileBottone(btnModificaIndicazioniProduzione, TipoBottone.Primario)

        btnModificaIndicazioniProduzione.Enabled =
            puoModificareIndicazioniProduzione

        txtIndicazioniProduzione.Text =
            clsCostanti.Testo_VuotoNo.Valore

        txtIndicazioniProduzione.Visible =
            puoLeggereIndicazioniProduzione

        ' This formatter reads the dictionaries filled by AggiornaPannelloIndicazioniProduzione.
        AddHandler dgvIndurentiDose.CellFormatting,
                   AddressOf dgvIndurentiDose_CellFormatting
    End Sub

    ''' <summary>
    ''' Checks stock against need for the rows now in the dose grid. It shows or hides the stock
    ''' column and fetches stock in one Magazzino call. It then sums the need per material, writes
    ''' each row's available stock, lists short materials by code and builds the panel text.
    ''' </summary>
    Private Sub AggiornaPannelloIndicazioniProduzione()
        If Not dgvIndurentiDose.Columns.Contains(clsCostanti.Colonna_Indurente_NecessarioProduzione.Nome) Then Exit Sub

        ' Visibility is set before the permission exit, so a user without read rights never sees
        ' the column.
        dgvIndurentiDose.Columns(clsCostanti.Colonna_Indurente_NecessarioProduzione.Nome).Visible = puoLeggereIndicazioniProduzione
        If Not puoLeggereIndicazioniProduzione Then Exit Sub

        Dim ingredienti As List(Of DataGridViewRow) = LeggiIngredientiProduzione()
        ' Both dictionaries are cleared before any exit below, so an empty grid or a failed stock
        ' read leaves fabbisognoMaterie empty and nothing flagged.
        disponibilitaMaterie.Clear()
        fabbisognoMaterie.Clear()

        If ingredienti.Count = 0 Then
            txtIndicazioniProduzione.Text = clsCostanti.Testo_VuotoNo.Valore
            Exit Sub
        End If

        ' Legge la disponibilità di magazzino per ogni materia.
        Try
            ' All rows' ids go into a single call. Assigning through the indexer tolerates
            ' repeated keys, and ids missing from the result later read as 0.
            For Each disponibilita As KeyValuePair(Of Integer, Double) In Magazzino.DisponibilitaMaterie(
                    ingredienti.Select(Function(riga) CInt(ValoreCella(riga, caa.ccm.RA()))))
                disponibilitaMaterie(disponibilita.Key) = disponibilita.Value
            Next
        Catch ex As Exception
            ' On a failed stock read only the text is blanked; the stock cells keep whatever they
            ' held.
            txtIndicazioniProduzione.Text = clsCostanti.Testo_VuotoNo.Valore
            Exit Sub
        End Try

        ' Accumula il fabbisogno per materia e mostra la disponibilità.
        For Each riga As DataGridViewRow In ingredienti
            ' Two rows of the same material needing 3 kg and 2 kg leave 5 kg in fabbisognoMaterie,
            ' while both rows show the same stock figure.
            Dim idIndurente As Integer = CInt(ValoreCella(riga, caa.ccm.RA()))
            Dim necessario As Double = ValoreCella(riga, caa.ccm.Se())
            Dim giaNecessario As Double = 0
            fabbisognoMaterie.TryGetValue(idIndurente, giaNecessario)
            fabbisognoMaterie(idIndurente) = giaNecessario + necessario
            Dim disponibile As Double = 0
            disponibilitaMaterie.TryGetValue(idIndurente, disponibile)
            ' The stock column gets the stock of the row's material, or 0 when Magazzino returned
            ' none for it.
            riga.Cells(clsCostanti.Colonna_Indurente_NecessarioProduzione.Nome).Value = disponibile
        Next

        Dim materieMancanti As New List(Of String)
        ' A second pass is needed because shortness depends on the total need, which is only
        ' complete after the first loop. Codes are deduplicated, so a material on several rows is
        ' listed once.
        For Each riga As DataGridViewRow In ingredienti
            Dim idIndurente As Integer = CInt(ValoreCella(riga, caa.ccm.RA()))
            Dim codice As String = Convert.ToString(riga.Cells(caa.ccm.mr()).Value)
            If IdentificaIndurenteProblematico(idIndurente) AndAlso Not materieMancanti.Contains(codice) Then
                materieMancanti.Add(codice)
            End If
        Next

        ' The quantity shown in the message is parsed from TextBoxKg and formatted by
        ' Magazzino.FormattaKg.
        Dim quantitaTesto As String = Magazzino.FormattaKg(ParseNumero(TextBoxKg.Text))

        ' With no short material the text gets the OK prefix and the normal colour. Otherwise it
        ' gets the warning prefix, the count, the quantity and the codes joined by DFS, in the
        ' theme red.
        If materieMancanti.Count = 0 Then
            txtIndicazioniProduzione.Text = clsCostanti.Testo_PrefissoOk.Valore &
                String.Format(CultureInfo.CurrentCulture,
                              Traduzioni.Trad(clsCostanti.Testo_indicazioniProduzioneDisponibilitaOk.msg),
                              quantitaTesto)
            txtIndicazioniProduzione.ForeColor = coloreTestoNormale
        Else
            txtIndicazioniProduzione.Text = clsCostanti.Testo_PrefissoAttenzione.Valore &
                String.Format(CultureInfo.CurrentCulture,
                              Traduzioni.Trad(clsCostanti.Testo_indicazioniProduzioneMaterieMancanti.msg),
                              materieMancanti.Count, quantitaTesto) &
                clsCostanti.Variabili.DP2 &
                String.Join(clsCostanti.Variabili.DFS, materieMancanti)
            txtIndicazioniProduzione.ForeColor = StileApp.TemaRosso
        End If

        ' Repaints the column so dgvIndurentiDose_CellFormatting applies the new shortage state.
        dgvIndurentiDose.InvalidateColumn(
            dgvIndurentiDose.Columns(clsCostanti.Colonna_Indurente_NecessarioProduzione.Nome).Index)

    End Sub

    ''' <summary>
    ''' A material is short when its total need exceeds its stock by more than
    ''' Magazzino.TolleranzaKg. For example, a 5 kg need against 4.2 kg of stock is a 0.8 kg
    ''' shortfall, flagged only if 0.8 is above the tolerance. Ids with no recorded need return
    ''' False, and missing stock counts as 0.
    ''' </summary>
    Private Function IdentificaIndurenteProblematico(idIndurente As Integer) As Boolean
        Dim necessario As Double = 0
        Dim disponibile As Double = 0

        If Not fabbisognoMaterie.TryGetValue(idIndurente, necessario) Then
            Return False
        End If

        disponibilitaMaterie.TryGetValue(idIndurente, disponibile)
        Return necessario - disponibile > Magazzino.TolleranzaKg
    End Function

    ''' <summary>
    ''' Only the stock column of real rows is styled; rows that are not short keep their inherited
    ''' style, since nothing is reset here.
    ''' </summary>
    Private Sub dgvIndurentiDose_CellFormatting(
    sender As Object,
    e As DataGridViewCellFormattingEventArgs)
        ' The upper bound also keeps Rows from being indexed past its last row.
        If e.RowIndex >= 0 AndAlso e.RowIndex < dgvIndurentiDose.Rows.Count AndAlso
           dgvIndurentiDose.Columns(e.ColumnIndex).Name = clsCostanti.Colonna_Indurente_NecessarioProduzione.Nome Then

            Dim idIndurente As Integer =
                CInt(ValoreCella(dgvIndurentiDose.Rows(e.RowIndex), caa.ccm.RA()))

            If IdentificaIndurenteProblematico(idIndurente) Then
                e.CellStyle.ForeColor = StileApp.TemaRosso
                e.CellStyle.Font = cuAppFontBold
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs a production in order: rights, saved formula, positive quantity, recomputed doses,
    ''' needs merged per material, the percentage total, and the stored state, then FrmProduci and
    ''' an optional label. Each failed check exits before the dialog opens.
    ''' </summary>
    Private Sub btnProduci_Click(sender As Object, e As EventArgs) Handles btnProduci.Click
        ' The permission is asked for afresh here instead of reading the flag stored at startup.
        If Not Permessi.HaPermesso(clsCostanti.Azione_Produzione_Indicazioni_Modifica.Nome, Permessi.AzionePermesso.Modifica) Then
            MessageBox.Show(Traduzioni.Trad(clsCostanti.Testo_PermessoProduzioneNegato.msg),
                            Traduzioni.Trad(clsCostanti.Testo_PermessiTitolo.msg),
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        ' Commits a pending cell edit in the dose grid before any values are read.
        dgvIndurentiDose.EndEdit()

        ' A formula with id 0 or unsaved changes must be saved first, because the version and
        ' state are then read from the database by its id. Users who cannot edit cannot save, so
        ' they are stopped with a notice.
        If idFormulaAperta = 0 OrElse cuHasUnsavedChanges Then
            If Not cuCanEdit Then
                MessageBox.Show(Traduzioni.Trad(clsCostanti.Testo_FormulaNonSalvataSolaLettura.msg),
                                Traduzioni.Trad(clsCostanti.Testo_ProduzioneTitolo.msg),
                                MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' Short-circuit order matters: the save runs only after Yes, and the id and dirty flag
            ' are checked again afterwards, so production continues only with a stored formula
            ' that has no pending changes.
            If MessageBox.Show(Traduzioni.Trad(clsCostanti.Testo_SalvareFormulaPrimaDiProdurre.msg),
                               Traduzioni.Trad(clsCostanti.Testo_ProduzioneTitolo.msg),
                               MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes OrElse
               Not SalvaFormula() OrElse idFormulaAperta = 0 OrElse cuHasUnsavedChanges Then
                Exit Sub
            End If
        End If

        ' A zero or negative quantity stops here and returns focus to the field.
        Dim quantita As Double = ParseNumero(TextBoxKg.Text)
        If quantita <= 0 Then
            MessageBox.Show(Traduzioni.Trad(clsCostanti.Testo_QuantitaProduzioneNonValida.msg),
                            Traduzioni.Trad(clsCostanti.Testo_ProduzioneTitolo.msg),
                            MessageBoxButtons.OK, MessageBoxIcon.Information)
            TextBoxKg.Focus()
            Exit Sub
        End If

        ' Doses are rebuilt for the quantity just validated, so the needs collected below match
        ' it.
        RicalcolaDosiProduzione()

        Dim fabbisogni As New List(Of Magazzino.Fabbisogno)
        Dim percentualeTotale As Double = 0
        Dim versione As Integer
        Dim stato As String

        For Each riga As DataGridViewRow In LeggiIngredientiProduzione()
            ' Percentages are summed over every row, including rows whose dose is skipped just
            ' below.
            percentualeTotale += ValoreCella(riga, caa.ccm.QV())
            Dim idIndurente As Integer = CInt(ValoreCella(riga, caa.ccm.RA()))
            Dim necessario As Double = ValoreCella(riga, caa.ccm.Se())

            ' Rows needing no more than the tolerance are left out. The rest are merged so
            ' FrmProduci gets one entry per material, with the code and description of its first
            ' row. For example, 12.34567 kg plus 0.5 kg is rounded to 12.8457.
            If Not necessario <= Magazzino.TolleranzaKg Then
                Dim fabbisogno As Magazzino.Fabbisogno = fabbisogni.FirstOrDefault(Function(f) f.RawMaterialID = idIndurente)
                If fabbisogno Is Nothing Then
                    fabbisogno = New Magazzino.Fabbisogno With {
                        .RawMaterialID = idIndurente,
                        .Codice = Convert.ToString(riga.Cells(caa.ccm.mr()).Value),
                        .Descrizione = Convert.ToString(riga.Cells(caa.ccm.mS()).Value)}
                    fabbisogni.Add(fabbisogno)
                End If
                fabbisogno.NecessarioKg = Math.Round(fabbisogno.NecessarioKg + necessario, 4)
            End If
        Next

        ' Reached when every row fell within the tolerance, so there is nothing to withdraw.
        If fabbisogni.Count = 0 Then
            MessageBox.Show(Traduzioni.Trad(clsCostanti.Testo_NessunaMateriaDaPrelevare.msg),
                            Traduzioni.Trad(clsCostanti.Testo_ProduzioneTitolo.msg),
                            MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' A total more than 0.01 away from 100 needs confirmation, with No as the default: 99.995
        ' passes silently, while 99.5 asks.
        If Math.Abs(percentualeTotale - 100) > 0.01 AndAlso
           MessageBox.Show(String.Format(CultureInfo.CurrentCulture,
                                         Traduzioni.Trad(clsCostanti.Testo_PercentualeTotaleDiversa100.msg),
                                         percentualeTotale.ToString(clsCostanti.Variabili.FormatoDueDecimali, CultureInfo.CurrentCulture)),
                           Traduzioni.Trad(clsCostanti.Testo_ProduzioneTitolo.msg),
                           MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then
            Exit Sub
        End If

        ' Values kept when the query returns no row: version 1 and an empty state.
        versione = 1
        stato = clsCostanti.Testo_VuotoNo.Valore

        Try
            ' The version and state are read from the database for the open formula, and a read
            ' error aborts the production.
            Using connessione As Dati.SqliteConnection = ApriConnessione()
                Using comando As New Dati.SqliteCommand(clsCostanti.Query_VersioneStatoFormula.Valore, connessione)
                    comando.Parameters.AddWithValue(clsCostanti.Parametro_ID.Nome, idFormulaAperta)
                    Using lettore As Dati.SqliteDataReader = comando.ExecuteReader()
                        If lettore.Read() Then
                            versione = LeggiIntero(lettore, clsCostanti.Colonna_Versione.Nome)
                            stato = LeggiStringa(lettore, clsCostanti.Colonna_Stato.Nome)
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message,
                            Traduzioni.Trad(clsCostanti.Testo_ProduzioneTitolo.msg),
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

        ' A locked formula can still be produced, but only after an explicit Yes with No as the
        ' default; the comparison ignores case.
        If String.Equals(stato, clsCostanti.Testo_StatoFormulaBloccata.Valore, StringComparison.OrdinalIgnoreCase) AndAlso
           MessageBox.Show(Traduzioni.Trad(clsCostanti.Testo_ConfermaProduzioneFormulaBloccata.msg),
                           Traduzioni.Trad(clsCostanti.Testo_ProduzioneTitolo.msg),
                           MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then
            Exit Sub
        End If

        ' The dialog receives the trimmed code and name, the version read above, the quantity and
        ' the merged needs. Its results are read before Using disposes it.
        Using frm As New FrmProduci(idFormulaAperta, TextBoxCode.Text.Trim(), TextBoxName.Text.Trim(), versione, quantita, fabbisogni)
            frm.StartPosition = FormStartPosition.CenterParent
            frm.ShowInTaskbar = False

            If frm.ShowDialog(Me) <> DialogResult.OK Then Exit Sub

            ' After a confirmed production the panel is refreshed, since the withdrawals change
            ' the stock it shows.
            AggiornaPannelloIndicazioniProduzione()

            If MessageBox.Show(Traduzioni.Trad(clsCostanti.Testo_StampareEtichettaLotto.msg),
                               Traduzioni.Trad(clsCostanti.Testo_ProduzioneTitolo.msg),
                               MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                ' The label uses the lot code and withdrawals recorded by the dialog, stamped with
                ' the current local time.
                Dim lotto As New LottoProdotto
                lotto.CodiceLotto = frm.CodiceLottoCreato
                lotto.DataProduzione = DateTime.Now
                lotto.Prelievi = frm.PrelieviRegistrati
                StampaEtichettaLotto(lotto)
            End If
        End Using
    End Sub

    ''' <summary>The rows of the dose grid, without the new-row placeholder.</summary>
    Private Function LeggiIngredientiProduzione() As List(Of DataGridViewRow)
        Return dgvIndurentiDose.Rows.Cast(Of DataGridViewRow)().Where(Function(riga) Not riga.IsNewRow).ToList()
    End Function

    ''' <summary>
    ''' Fills the dose grid from the formula's valid rows. Each dose is the batch quantity times the
    ''' row's percentage, rounded to 4 decimals: 12.5% of 200 kg gives 25 kg. The stock column is
    ''' then refreshed by AggiornaPannelloIndicazioniProduzione.
    ''' </summary>
    Private Sub RicalcolaDosiProduzione()
        ' Commits a pending edit in the formula grid so the percentages read below include it.
        dgvFormula.EndEdit()
        ' The columns are created only on the first call; later calls just rebuild the rows.
        If dgvIndurentiDose.Columns.Count = 0 Then
            ' Same column names as the formula grid, so ValoreCella reads these rows too.
            dgvIndurentiDose.Columns.Add(caa.ccm.RA(), Traduzioni.Trad("FOR-GRD-001"))
            dgvIndurentiDose.Columns.Add(caa.ccm.mr(), Traduzioni.Trad("FOR-GRD-002"))
            dgvIndurentiDose.Columns.Add(caa.ccm.mS(), Traduzioni.Trad("FOR-GRD-003"))
            dgvIndurentiDose.Columns.Add(caa.ccm.QV(), Traduzioni.Trad("FOR-GRD-006"))
            dgvIndurentiDose.Columns.Add(caa.ccm.Se(), Traduzioni.Trad("FOR-GRD-007"))
            dgvIndurentiDose.Columns.Add(clsCostanti.Colonna_Indurente_NecessarioProduzione.Nome, Traduzioni.Trad(clsCostanti.Colonna_Indurente_NecessarioProduzione.Traduzione))
            ' Hidden but kept, because the stock and production code read this column from every
            ' row.
            dgvIndurentiDose.Columns(caa.ccm.RA()).Visible = False
        End If

        ' Parsed once per rebuild; a quantity of 0 gives zero doses in every row.
        Dim quantita As Double = ParseNumero(TextBoxKg.Text)
        ' Rows are rebuilt from scratch, so earlier stock values are lost until
        ' AggiornaPannelloIndicazioniProduzione refills them; the final 0.0 is the starting value
        ' of that stock cell.
        dgvIndurentiDose.Rows.Clear()
        For Each riga As DataGridViewRow In RigheValide()
            Dim percentuale As Double = ValoreCella(riga, caa.ccm.QV())
            dgvIndurentiDose.Rows.Add(ValoreCella(riga, caa.ccm.RA()), riga.Cells(caa.ccm.mr()).Value, riga.Cells(caa.ccm.mS()).Value,
                                      percentuale, Math.Round(quantita * percentuale / 100.0, 4), 0.0)
        Next
        AggiornaPannelloIndicazioniProduzione()
    End Sub

    Private Sub btnModificaIndicazioniProduzione_Click(sender As Object, e As EventArgs) Handles btnModificaIndicazioniProduzione.Click
        ' Recomputes the doses and the stock check for the quantity now in the batch field.
        RicalcolaDosiProduzione()
    End Sub

    ''' <summary>
    ''' Prints the lot label: formula code and name, lot code, production date and one line per
    ''' withdrawn raw-material lot (material code, lot, kg). The print preview opens first, and the
    ''' user prints from it.
    ''' </summary>
    Private Sub StampaEtichettaLotto(lotto As LottoProdotto)
        Dim righe As New List(Of String) From {
            TextBoxCode.Text.Trim() & caa.ccm.bK() & TextBoxName.Text.Trim(),
            lotto.CodiceLotto,
            lotto.DataProduzione.ToString(Global.A.DatabaseInit.FormatoDataOra, CultureInfo.CurrentCulture)}
        For Each prelievo As Magazzino.Prelievo In lotto.Prelievi
            ' Each withdrawal line looks up its material code with GetMaterialCode from the id,
            ' joined to the batch and kg by the caa.ccm.bK() separator.
            righe.Add(GetMaterialCode(prelievo.RawMaterialID) & caa.ccm.bK() & prelievo.BatchCode & caa.ccm.bK() & Magazzino.FormattaKg(prelievo.Kg))
        Next

        ' All lines are drawn in one PrintPage call that never sets HasMorePages, so the label is
        ' a single page. Using disposes the document after the preview closes.
        Using documento As New System.Drawing.Printing.PrintDocument()
            AddHandler documento.PrintPage,
                Sub(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)
                    Dim y As Single = e.MarginBounds.Top
                    For indice As Integer = 0 To righe.Count - 1
                        ' The lot code, on the second line, is printed in the title font.
                        Dim carattere As Font = If(indice = 1, cuAppFontTitle, cuAppFont)
                        e.Graphics.DrawString(righe(indice), carattere, Brushes.Black, e.MarginBounds.Left, y)
                        ' Each line moves down by its font's height plus 4 units, so the taller
                        ' title font on the lot line pushes the following lines further down.
                        y += carattere.GetHeight(e.Graphics) + 4
                    Next
                End Sub
            Using anteprima As New PrintPreviewDialog With {.Document = documento}
                anteprima.ShowDialog(Me)
            End Using
        End Using
    End Sub

#End Region

End Class
