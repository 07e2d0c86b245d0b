Imports ClosedXML.Excel
Imports System.Text.Json
Imports MacroMix.FilmProprieta

Partial Public Class frmFormule
    Inherits Form

    ' Formula corrente con i prelievi di magazzino
    Private cuCoreSummary As Formula

    ' ID della formula da caricare all'apertura
    ' Flag di stato della maschera
    Private cuCanEdit As Boolean
    Private cuHasUnsavedChanges As Boolean
    Private cuIsInitializing As Boolean
    Private cuIndurenteModeValue As NumericUpDown
    Private cuIndurenteModeLabel As Label
    Private cuIndurenteTooltip As ToolTip
    Private cuAppFont As Font
    Private cuAppFontBold As Font
    Private cuAppFontTitle As Font
    Private cuProfiliFilm As List(Of ProfiloFilm)
    Private ReadOnly cuBlue As Color

    Private Sub EsportaRelazione(formula As Formula)

        Try
            Dim nomeFormula As String = TextBoxName.Text.Trim()
            Dim versione As String = txtVersione.Text.Trim()
            Const Estensione As String = "xlsx"
            Using dlg As New SaveFileDialog()
                dlg.Title = Traduzioni.Trad("REL-UI-001")
                dlg.Filter = Traduzioni.Trad("REL-UI-002") & "(*." & Estensione & ")|*." & Estensione
                dlg.FileName = NomeFileSicuro(formula.Codice & "_" & nomeFormula & "_" & versione) & "." & Estensione

                If dlg.ShowDialog(Me) <> DialogResult.OK Then
                    Return
                End If

                EsportaExcel(dlg.FileName)

                ' The offer to open the file appears only after writing has succeeded. Any failure
                ' in the dialog, the write or the open ends in the error message below.
                Dim apri = MessageBox.Show(Traduzioni.Trad("REL-UI-003"), Traduzioni.Trad("REL-UI-004"), MessageBoxButtons.YesNo)

                If apri = DialogResult.Yes Then
                    ' UseShellExecute must be True to open the workbook with its associated
                    ' application. Without it, .NET tries to run the .xlsx path as an executable
                    ' and fails.
                    Process.Start(New ProcessStartInfo(dlg.FileName) With {.UseShellExecute = True})
                End If
            End Using

        Catch e As Exception
            MessageBox.Show(e.Message, Traduzioni.Trad("GEN-MSG-014"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ' Genera stringa con i lotti prelevati per una certa MP
    Private Function GeneraStringa_Lotto(MpID As Integer) As String
        ' Se non c'è formula, niente dettaglio
        Dim s = Me.cuCoreSummary

        If s Is Nothing Then
            Return ""
        End If

        ' Trova i prelievi della MP, poi se non trova nulla torna subito
        Dim prelievi = s.Prelievi.Where(Function(p) p.RawMaterialID = MpID).ToList()

        If prelievi.Count = 0 Then
            Return ""
        Else
            Dim piuLotti As Boolean = prelievi.Count > 1
            Dim parti As New List(Of String)()

            ' Costruisce una stringa per ogni prelievo
            For Each prel In prelievi
                ' A LottoID of zero or less means the draw has no specific lot. It gets a fixed
                ' label and always shows its quantity.
                Dim parte As String = If(prel.LottoID > 0, prel.BatchCode, Traduzioni.Trad("GEN-LOT-007") & ": " & Traduzioni.Trad("GEN-LOT-013"))

                ' Se c'è più di un prelievo, aggiunge anche quantità
                If piuLotti OrElse prel.LottoID <= 0 Then
                    parte &= " (" & Magazzino.FormattaKg(prel.Kg) & ")"
                End If

                parti.Add(parte)
            Next

            ' Draws are separated by a line feed only. The result is empty when there is no
            ' formula or no draw for the raw material.
            Return String.Join(Chr(10), parti)
        End If
    End Function

    Private ReadOnly Property IndurenteModeMultiplier As Double
        Get
            ' Without the control, for example when the suggestions panel has no parent, the
            ' hardener factor is a neutral 1.
            Return If(cuIndurenteModeValue Is Nothing, 1, Convert.ToDouble(cuIndurenteModeValue.Value))
        End Get
    End Property

    Private Sub OnFormLoad(sender As Object, e As EventArgs) Handles MyBase.Load

        If Not VerificaPermessoForm() Then
            ' Chiude la finestra senza mostrare la maschera se l'utente non ha i permessi
            BeginInvoke(Sub()
                            Close()
                        End Sub)
            Return
        End If

        ' Finestra ridimensionabile con i pulsanti per massimizzare e ridurre
        FormBorderStyle = FormBorderStyle.Sizable
        MaximizeBox = True
        MinimizeBox = True
        StartPosition = FormStartPosition.CenterParent

        ' Carica profili film e imposta il formato del combo
        cuProfiliFilm = CaricaProfili()

        cboFamigliaFilm.DisplayMember = "Nome"
        cboFamigliaFilm.ValueMember = "Codice"
        cboFamigliaFilm.DataSource = cuProfiliFilm

        ' Seleziona automaticamente il profilo predefinito
        SelezionaProfiloAutomatico(FilmProprieta.FamigliaPredefinita)

        ' The handler is attached only after the DataSource is bound and the first profile is
        ' selected. Both of those raise SelectedIndexChanged, and cuIsInitializing is still False
        ' here, so attaching earlier would mark a freshly opened form as changed and start the
        ' timer.
        AddHandler cboFamigliaFilm.SelectedIndexChanged, AddressOf cboFamigliaFilm_SelectedIndexChanged

        ' Applica lo stile al form
        StileApp.ApplicaStile(Me, Traduzioni.Trad("APP-STY-001"), Traduzioni.Trad("APP-STY-002"))

        ' Assicura che lo scroll automatico sia disponibile
        If AutoScrollMinSize.IsEmpty Then
            ' When no minimum is set, the current client size becomes the scroll threshold, so
            ' shrinking the window shows scroll bars.
            AutoScrollMinSize = ClientSize
        End If
        AutoScroll = True

        ' Imposta la finestra a schermo intero come impostazione predefinita
        WindowState = FormWindowState.Maximized

        ' Impostazione testi pulsanti ed etichette
        btnSave.Text = Traduzioni.Trad("FRM-FRM-020")
        btnSaveAs.Text = Traduzioni.Trad("FRM-FRM-031")
        btnChangeFormula.Text = Traduzioni.Trad("FRM-FRM-030")
        btnExportExcel.Text = Traduzioni.Trad("FRM-FRM-046")
        btnDeleteFormula.Text = Traduzioni.Trad("FRM-FRM-029")
        lblNomeFormula.Text = Traduzioni.Trad("FRM-FRM-032")
        lblVersione.Text = Traduzioni.Trad("FRM-FRM-033")
        lblTipoVernice.Text = Traduzioni.Trad("FRM-FRM-034")
        lblDescrizione.Text = Traduzioni.Trad("FRM-FRM-035")
        lblFamigliaFilm.Text = Traduzioni.Trad("FRM-FRM-040")
        lblInfoNomeFormula.Text = Traduzioni.Trad("FRM-FRM-041")
        lblInfoVersione.Text = Traduzioni.Trad("FRM-FRM-036")
        lblInfoQualita.Text = Traduzioni.Trad("FRM-FRM-037")
        btnMPSu.Text = Traduzioni.Trad("FRM-FRM-038")
        btnMPGiu.Text = Traduzioni.Trad("FRM-FRM-039")
        btnNormalizza.Text = Traduzioni.Trad("FRM-FRM-071")
        btnSuggerisci.Text = Traduzioni.Trad("FRM-FRM-072")
        lblPerc.Text = Traduzioni.Trad("FRM-FRM-070")

        StileApp.StileBottone(btnSave, TipoBottone.Primario)
        StileApp.StileBottone(btnSaveAs, TipoBottone.Secondario)
        StileApp.StileBottone(btnChangeFormula, TipoBottone.Secondario)
        StileApp.StileBottone(btnExportExcel, TipoBottone.Primario)
        StileApp.StileBottone(btnDeleteFormula, TipoBottone.Pericolo)

        InizializzaLayout()
        PopolaCmbLimiti()
        InizializzaStime()
        SuggerisciIndurenti()
        CollegaEventiModifica()

        ' Raggruppa i controlli della testata e le azioni in card
        StileApp.CreaCard(Me, New Control() {lblNomeFormula, TextBoxName, lblVersione, txtVersione, lblTipoVernice, cmbTipoVernice, lblDescrizione, txtFormulaNotes, lblFamigliaFilm, cboFamigliaFilm})
        StileApp.CreaCard(Me, New Control() {btnSave, btnSaveAs, btnChangeFormula})

        ' Inizializza opzione moltiplicatore induremto
        SetupIndurenteModeControl()

        ' Inizializza i font usati nelle stime
        cuAppFont = New Font(txtFormulaNotes.Font, FontStyle.Regular)
        cuAppFontBold = New Font(txtFormulaNotes.Font, FontStyle.Bold)
        cuAppFontTitle = New Font(txtFormulaNotes.Font.FontFamily, txtFormulaNotes.Font.Size + 2, FontStyle.Bold)

        ' Associa il timer al metodo che aggiorna le stime con ritardo per evitare aggiornamenti frequenti durante l'input
        AddHandler _timerRicalcolo.Tick, AddressOf TimerStatsPannello_Tick

        ' Evita di segnare le modifiche come non salvate durante l'inizializzazione della maschera
        cuIsInitializing = True

        Try
            ' Inizializza le colonne della griglia materie prime
            InizializzaGrigliaMP()

            ' Carica la lista delle materie prime necessarie (the hardeners offered by SuggerisciIndurenti)
            CaricaIndurenti()

            ' Se la combo è vuota aggiunge la descrizione di default del tipo vernice
            If String.IsNullOrWhiteSpace(cmbTipoVernice.Text) Then
                cmbTipoVernice.Text = Traduzioni.Trad("FOR-UI-031")
            End If

            If String.IsNullOrWhiteSpace(txtFormulaNotes.Text) Then
                txtFormulaNotes.Text = Traduzioni.Trad("FOR-UI-012")
            End If

        Finally
            cuIsInitializing = False
        End Try

        ' From here on the form is ready, so saving is allowed.
        interfacciaPronta = True

        ' Se richiesto, carica una formula esistente
        If FormulaIDToLoad > 0 Then
            LoadFormula(FormulaIDToLoad)
            Return
        End If

        RicalcolaFormula()

    End Sub

    Private Sub frmFormule_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Se ci sono modifiche non salvate, chiede se uscire senza salvare
        If cuHasUnsavedChanges AndAlso cuCanEdit AndAlso e.CloseReason <> CloseReason.WindowsShutDown Then
            Dim res = MessageBox.Show(
                Traduzioni.Trad("FOR-UI-010"),
                Traduzioni.Trad("GEN-MSG-006"),
                MessageBoxButtons.YesNoCancel,
                MessageBoxIcon.Question
            )

            Select Case res
                Case DialogResult.Cancel
                    e.Cancel = True
                Case DialogResult.Yes
                    ' Se non riesce a salvare, rimane sulla maschera
                    If Not SalvaFormula() Then
                        ' A failed save cancels the close, so the user stays on the form with the
                        ' changes intact.
                        e.Cancel = True
                    End If

            End Select
        End If
    End Sub

    Private Sub frmFormule_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Rilascia timer e font utilizzati
        _timerRicalcolo.Stop()
        _timerRicalcolo.Dispose()

        ' The fonts are Nothing when the permission check closed the form before they were
        ' created, so the null-conditional calls are required.
        cuAppFont?.Dispose()
        cuAppFontBold?.Dispose()
        cuAppFontTitle?.Dispose()
        cuIndurenteTooltip?.Dispose()
    End Sub

    Private Function VerificaPermessoForm() As Boolean
        ' Verifica i diritti solo lettura
        If Not Permessi.HaPermesso(CCFeature.Formulas, Permessi.AzionePermesso.Lettura) Then
            MessageBox.Show(Traduzioni.Trad("FOR-UI-002"), Traduzioni.Trad("FOR-UI-003"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If

        ' Impostata variabile globale se si hanno i permessi di modifica
        cuCanEdit = Permessi.HaPermesso(CCFeature.Formulas, Permessi.AzionePermesso.Modifica)

        'The user can always view the form, but editing must be disabled if it has only read permission
        dgvFormula.ReadOnly = Not cuCanEdit
        txtFormulaNotes.ReadOnly = Not cuCanEdit
        btnSave.Enabled = cuCanEdit
        btnSaveAs.Enabled = cuCanEdit
        ' Export is also restricted to users with edit rights.
        btnExportExcel.Enabled = cuCanEdit
        btnDeleteFormula.Enabled = cuCanEdit
        btnAddRawMaterial.Enabled = cuCanEdit
        btnDeleteRow.Enabled = cuCanEdit

        If cuIndurenteModeValue IsNot Nothing Then
            cuIndurenteModeValue.Enabled = cuCanEdit
        End If

        ' Switching formula stays available to read-only users.
        btnChangeFormula.Enabled = True
        Return True
    End Function

    Private Sub InizializzaGrigliaMP()
        dgvFormula.Columns.Clear()
        dgvFormula.AllowUserToAddRows = False
        dgvFormula.AllowUserToDeleteRows = False
        dgvFormula.AllowUserToResizeRows = False
        dgvFormula.MultiSelect = False
        dgvFormula.RowHeadersVisible = False
        dgvFormula.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgvFormula.EditMode = DataGridViewEditMode.EditOnEnter
        dgvFormula.ScrollBars = ScrollBars.Both
        dgvFormula.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None

        ' The arguments are name, header, width, read-only and visible. Percentuale is the only
        ' editable column, and ID is hidden but holds the raw material key used for duplicate
        ' checks.
        AggiungiColonna(caa.ccm.RA(), Traduzioni.Trad("FOR-GRD-001"), 60, True, False, "")
        AggiungiColonna(caa.ccm.mr(), Traduzioni.Trad("FOR-GRD-002"), 100, True, True, "")
        AggiungiColonna(caa.ccm.mS(), Traduzioni.Trad("FOR-GRD-003"), 250, True, True, "")
        AggiungiColonna(caa.ccm.Qu(), Traduzioni.Trad("FOR-GRD-004"), 120, True, False, "")
        AggiungiColonna(caa.ccm.Rd(), Traduzioni.Trad("FOR-GRD-005"), 170, True, False, "")
        AggiungiColonna(caa.ccm.QV(), Traduzioni.Trad("FOR-GRD-006"), 80, False, True, "N2")
        AggiungiColonna(caa.ccm.Se(), Traduzioni.Trad("FOR-GRD-007"), 100, True, True, "N2")
        AggiungiColonna(caa.ccm.nN(), Traduzioni.Trad("FOR-GRD-008"), 100, True, False, "N2")
        AggiungiColonna("PercVolume", Traduzioni.Trad("FOR-GRD-009"), 110, True, True, "N1")
        AggiungiColonna(caa.ccm.sF(), Traduzioni.Trad("FOR-GRD-010"), 100, True, True, "N2")

        ' In Fill mode the FillWeight values decide the visible proportions, and the widths above
        ' are only initial.
        dgvFormula.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        dgvFormula.Columns(caa.ccm.mr()).FillWeight = 10
        dgvFormula.Columns(caa.ccm.mS()).FillWeight = 60
        dgvFormula.Columns(caa.ccm.QV()).FillWeight = 10
        dgvFormula.Columns(caa.ccm.Se()).FillWeight = 10
        dgvFormula.Columns("PercVolume").FillWeight = 10
        dgvFormula.Columns(caa.ccm.sF()).FillWeight = 10

        ' Colonne nascoste con le proprietà usate nelle stime
        For Each chiave As String In _campiProprieta
            AggiungiColonnaNascosta(chiave)
        Next
    End Sub

    Private Sub AggiungiColonna(nome As String, intestazione As String, larghezza As Integer, soloLettura As Boolean, visibile As Boolean, Optional formato As String = "")
        ' The column is taken by the index Add returns, so a name shared with an earlier column
        ' still styles the new one.
        With dgvFormula.Columns(dgvFormula.Columns.Add(nome, intestazione))
            .Width = larghezza
            .ReadOnly = soloLettura
            .Visible = visibile
            .SortMode = DataGridViewColumnSortMode.NotSortable
            If formato <> "" Then
                .DefaultCellStyle.Format = formato
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            End If
        End With
    End Sub

    Private Sub AggiungiColonnaNascosta(nome As String)
        Dim col As DataGridViewColumn = dgvFormula.Columns(dgvFormula.Columns.Add(nome, nome))
        col.Visible = False
        col.ReadOnly = True
        col.SortMode = DataGridViewColumnSortMode.NotSortable
    End Sub

    Private Sub btnMPAdd_Click(sender As Object, e As EventArgs) Handles btnAddRawMaterial.Click
        Dim indice As Integer
        Dim riga As DataGridViewRow

        If cuCanEdit Then
            ' Any pending cell edit is committed before the selection dialog opens, so it is
            ' validated first.
            dgvFormula.EndEdit()

            Using frm As New FrmSelectRawMaterial()
                If frm.ShowDialog(Me) <> DialogResult.OK Then
                    Return
                End If

                ' Evita di aggiungere due volte la stessa materia prima
                For Each r As DataGridViewRow In dgvFormula.Rows
                    ' A raw material may appear only once in the grid.
                    If Not r.IsNewRow AndAlso CInt(ValoreCella(r, caa.ccm.RA())) = frm.SelectedID Then
                        MessageBox.Show(Traduzioni.Trad("FOR-MSG-001"), Traduzioni.Trad("FOR-MSG-002"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Return
                    End If
                Next

                indice = dgvFormula.Rows.Add()
                riga = dgvFormula.Rows(indice)
                riga.Cells(caa.ccm.RA()).Value = frm.SelectedID
                riga.Cells(caa.ccm.mr()).Value = frm.SelectedCode
                riga.Cells(caa.ccm.mS()).Value = frm.SelectedDescription
                riga.Cells(caa.ccm.Qu()).Value = frm.SelectedCategory
                riga.Cells(caa.ccm.Rd()).Value = frm.SelectedSubCategory
                riga.Cells(caa.ccm.QV()).Value = 0.0
                riga.Cells(caa.ccm.Se()).Value = 0.0
                riga.Cells(caa.ccm.nN()).Value = frm.SelectedCostKg
                riga.Cells("PercVolume").Value = 0.0
                riga.Cells(caa.ccm.Ok()).Value = frm.SelectedDensity
                riga.Cells(caa.ccm.qs()).Value = frm.SelectedPH
                riga.Cells(caa.ccm.qT()).Value = frm.SelectedViscosity
                riga.Cells(caa.ccm.qt()).Value = frm.SelectedWeightSolids
                riga.Cells(caa.ccm.qU()).Value = frm.SelectedVolumeSolids
                riga.Cells(caa.ccm.OL()).Value = frm.SelectedVOC
                riga.Cells(caa.ccm.qu()).Value = frm.SelectedEEW
                riga.Cells(caa.ccm.qV()).Value = frm.SelectedAHEW
                riga.Cells(caa.ccm.qv()).Value = frm.SelectedOHNumber
                riga.Cells(caa.ccm.qW()).Value = frm.SelectedOHEquivalentWeight
                riga.Cells(caa.ccm.qw()).Value = frm.SelectedNCO
                riga.Cells(caa.ccm.qX()).Value = frm.SelectedNCOEquivalentWeight
                riga.Cells(caa.ccm.Ol()).Value = frm.SelectedPVC
                riga.Cells(caa.ccm.OM()).Value = frm.SelectedCPVC
                ' With EditOnEnter, focusing the percentage cell puts the new row straight into
                ' editing that value.
                dgvFormula.CurrentCell = riga.Cells(caa.ccm.QV())
            End Using

            ' This is reached only when a row was actually added, because cancel and duplicate
            ' both return earlier.
            cuHasUnsavedChanges = True
            RicalcolaFormula()
            SuggerisciIndurenti()
        End If
    End Sub

    Private Sub btnMPDelete_Click(sender As Object, e As EventArgs) Handles btnDeleteRow.Click
        If cuCanEdit AndAlso dgvFormula.CurrentRow IsNot Nothing Then
            Dim descrizione As String = Convert.ToString(dgvFormula.CurrentRow.Cells(caa.ccm.mS()).Value)

            If MessageBox.Show(Traduzioni.Trad("FOR-MSG-003") & descrizione & Traduzioni.Trad("FOR-MSG-004"), Traduzioni.Trad("FOR-MSG-005"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                dgvFormula.Rows.Remove(dgvFormula.CurrentRow)
                cuHasUnsavedChanges = True
                RicalcolaFormula()
                SuggerisciIndurenti()
            End If
        End If
    End Sub

    Private Sub dgrMateriePrime_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles dgvFormula.CellValidating
        Dim testo As String
        Dim valore As Double

        ' La percentuale deve essere un numero compreso tra 0 e 100
        If e.RowIndex >= 0 AndAlso Not dgvFormula.ReadOnly AndAlso dgvFormula.Columns(e.ColumnIndex).Name = caa.ccm.QV() Then
            testo = Convert.ToString(e.FormattedValue)

            If Not String.IsNullOrWhiteSpace(testo) Then
                If Not TryParseNumero(testo, valore) OrElse valore < 0 OrElse valore > 100 Then
                    e.Cancel = True
                    MessageBox.Show(Traduzioni.Trad("FOR-MSG-006"), Traduzioni.Trad("FOR-MSG-007"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If
        End If
    End Sub

    Private Sub dgrMateriePrime_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles dgvFormula.CellEndEdit
        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 AndAlso dgvFormula.Columns(e.ColumnIndex).Name = caa.ccm.QV() Then
            Dim cella As DataGridViewCell = dgvFormula.Rows(e.RowIndex).Cells(e.ColumnIndex)
            ' The cell takes the normalized text, and the formula counts as changed even when the
            ' value is the same.
            cella.Value = ParseNumero(Convert.ToString(cella.Value))
            cuHasUnsavedChanges = True
            RicalcolaFormula()
        End If
    End Sub

    Private Sub Campo_Modificato(sender As Object, e As EventArgs)
        If Not cuIsInitializing Then
            cuHasUnsavedChanges = True
        End If
    End Sub

    Private Sub SetupIndurenteModeControl()
        ' The true argument searches nested containers, so a designer control inside a panel is
        ' found too.
        Dim trovati As Control() = Controls.Find("nudIndurenteMode", True)
        Dim contenitore As Control

        ' Usa il controllo del designer se presente
        If trovati.Length > 0 AndAlso TypeOf trovati(0) Is NumericUpDown Then
            cuIndurenteModeValue = CType(trovati(0), NumericUpDown)

            Dim etichette As Control() = Controls.Find("lblIndurenteMode", True)
            If etichette.Length > 0 Then
                cuIndurenteModeLabel = TryCast(etichette(0), Label)
            End If

            ' The factor range is 0.50 to 2.00 in steps of 0.01, the same as the control created
            ' below.
            cuIndurenteModeValue.Minimum = 0.5D
            cuIndurenteModeValue.Maximum = 2D
            cuIndurenteModeValue.DecimalPlaces = 2
            cuIndurenteModeValue.Increment = 0.01D

            If cuIndurenteModeValue.Value < cuIndurenteModeValue.Minimum OrElse cuIndurenteModeValue.Value > cuIndurenteModeValue.Maximum Then
                ' An out-of-range designer value is reset to the neutral factor 1.
                cuIndurenteModeValue.Value = 1D
            End If

            ImpostaTooltipIndurente(cuIndurenteModeValue)
            AddHandler cuIndurenteModeValue.ValueChanged, AddressOf cuIndurenteModeValue_ValueChanged
            Return
        End If

        ' Altrimenti crea etichetta e controllo sopra i suggerimenti indurenti
        contenitore = ctlIndurenti.Parent

        ' When there is no parent container, no control is created and IndurenteModeMultiplier
        ' stays at 1.
        If contenitore IsNot Nothing Then
            ' Moving the suggestions down 34 px and shrinking them by the same amount frees a
            ' strip above them. The label sits 8 px and the numeric box 5 px into that strip.
            ctlIndurenti.Top += 34
            ctlIndurenti.Height -= 34

            cuIndurenteModeLabel = New Label With {
                .Text = Traduzioni.Trad("FOR-IND-001"),
                .AutoSize = True,
                .Left = ctlIndurenti.Left,
                .Top = ctlIndurenti.Top - 34 + 8,
                .Font = lblTipoVernice.Font
            }

            cuIndurenteModeValue = New NumericUpDown With {
                .Minimum = 0.5D,
                .Maximum = 2D,
                .DecimalPlaces = 2,
                .Increment = 0.01D,
                .Value = 1D,
                .Width = 70,
                .Left = ctlIndurenti.Left + ctlIndurenti.Width - 70,
                .Top = ctlIndurenti.Top - 34 + 5,
                .Anchor = AnchorStyles.Top Or AnchorStyles.Right,
                .TextAlign = HorizontalAlignment.Right
            }

            contenitore.Controls.Add(cuIndurenteModeLabel)
            contenitore.Controls.Add(cuIndurenteModeValue)
            ImpostaTooltipIndurente(cuIndurenteModeValue)
            AddHandler cuIndurenteModeValue.ValueChanged, AddressOf cuIndurenteModeValue_ValueChanged
        End If
    End Sub

    Private Sub ImpostaTooltipIndurente(controllo As Control)
        Dim tt As ToolTip = If(cuIndurenteTooltip, New ToolTip())
        cuIndurenteTooltip = tt
        tt.SetToolTip(controllo, Traduzioni.Trad("FOR-IND-002"))
    End Sub

    Private Sub cuIndurenteModeValue_ValueChanged(sender As Object, e As EventArgs)
        If Not cuIsInitializing Then
            cuHasUnsavedChanges = True
            ' Stopping and restarting the timer resets its countdown. Only the last of a quick
            ' series of changes reaches TimerStatsPannello_Tick.
            _timerRicalcolo.Stop()
            _timerRicalcolo.Start()
        End If
    End Sub

    ''' <summary>
    ''' A value of zero or below is treated as 1, then clamped to the control's range and rounded to
    ''' two decimals. For example, 0 gives 1.00, 3.7 gives 2.00, 0.3 gives 0.50 and 1.234 gives
    ''' 1.23. Setting Value raises ValueChanged, which marks unsaved changes unless cuIsInitializing
    ''' is set.
    ''' </summary>
    Private Sub ImpostaMoltiplicatoreIndurente(valore As Double)
        If cuIndurenteModeValue IsNot Nothing Then
            Dim v As Double = If(valore <= 0, 1.0, valore)
            v = Math.Min(Math.Max(v, Convert.ToDouble(cuIndurenteModeValue.Minimum)), Convert.ToDouble(cuIndurenteModeValue.Maximum))
            cuIndurenteModeValue.Value = Convert.ToDecimal(Math.Round(v, 2))
        End If
    End Sub

    ''' <summary>
    ''' Estimate parameters only refresh the estimates and do not mark the formula as unsaved.
    ''' Profile and multiplier changes do mark it.
    ''' </summary>
    Private Sub ParametroStima_Changed(sender As Object, e As EventArgs)
        If Not cuIsInitializing Then
            _timerRicalcolo.Stop()
            _timerRicalcolo.Start()
        End If
    End Sub

    Private Sub cboFamigliaFilm_SelectedIndexChanged(sender As Object, e As EventArgs)
        If Not cuIsInitializing Then
            cuHasUnsavedChanges = True
            _timerRicalcolo.Stop()
            _timerRicalcolo.Start()
        End If
    End Sub

    Private Sub SelezionaProfiloAutomatico(codice As String)
        If cboFamigliaFilm IsNot Nothing AndAlso cuProfiliFilm IsNot Nothing AndAlso cuProfiliFilm.Count <> 0 Then
            ' The match is case-insensitive, the fallback to FilmProprieta.FamigliaPredefinita is exact, and the first
            ' profile is used when neither is found.
            Dim indice As Integer = cuProfiliFilm.FindIndex(Function(p) String.Equals(p.Codice, codice, StringComparison.OrdinalIgnoreCase))

            If indice < 0 Then
                indice = cuProfiliFilm.FindIndex(Function(p) p.Codice = FilmProprieta.FamigliaPredefinita)
            End If

            cboFamigliaFilm.SelectedIndex = Math.Max(indice, 0)
        End If
    End Sub

    Private Function CodiceProfiloSelezionato() As String
        Dim profilo As ProfiloFilm = TryCast(cboFamigliaFilm?.SelectedItem, ProfiloFilm)
        If profilo IsNot Nothing Then
            Return profilo.Codice
        End If
        ' With no profile selected, the code falls back to FilmProprieta.FamigliaPredefinita.
        Return FilmProprieta.FamigliaPredefinita
    End Function

    Private Function StimeProfiloSelezionato(valore As Double) As List(Of StimaFilm)
        ' The selected item may be Nothing when nothing is selected, and it is passed to Stima as
        ' it is.
        Return FilmProprieta.Stima(TryCast(cboFamigliaFilm?.SelectedItem, ProfiloFilm), valore)
    End Function

    Private Sub ScriviStimeFilm(rtb As RichTextBox, spessore As Double)
        Dim stime As List(Of StimaFilm) = StimeProfiloSelezionato(spessore)

        If stime.Count <> 0 Then
            ScriviSeparatore(rtb, 32, False)
            ScriviTesto(rtb, Traduzioni.Trad("FOR-STM-001") & Environment.NewLine, cuBlue, cuAppFontBold)
            ScriviVoce(rtb, "Spessore film", spessore.ToString("N1"), Nothing)

            For Each stima As StimaFilm In stime
                ' Thickness is written once above with one decimal, so the Spessore entry from the
                ' estimates is skipped.
                If stima.Nome <> "Spessore" Then
                    ' Colore in base al livello di attenzione della stima
                    Dim colore As Color = If(stima.Livello = 2, Color.Firebrick, If(stima.Livello = 1, Color.DarkOrange, If(stima.Livello = 0, Color.DarkGreen, cuBlue)))
                    ScriviVoce(rtb, stima.Etichetta, stima.Valore, colore)
                End If
            Next
        End If
    End Sub

    Private Sub RicalcolaFormula()
        CalcolaFormula()
        ' The hardener suggestions read the equivalents of the calculation just made.
        SuggerisciIndurenti()
        AggiornaAbilitazioni()
    End Sub

    ''' <summary>
    ''' One-time set-up of the warnings panel, the files tab, the versions button and the production
    ''' tab.
    ''' </summary>
    Private Sub InizializzaLayout()
        InizializzaAvvisi()
        InizializzaTabFile()
        ImpostaBottoneVersioni()
        CaricaImpostazioniIndicazioniProduzione()
    End Sub

    ''' <summary>Batch quantity and film thickness refresh the estimates through the timer.</summary>
    Private Sub InizializzaStime()
        AddHandler TextBoxKg.TextChanged, AddressOf ParametroStima_Changed
        AddHandler TextBoxDFT.TextChanged, AddressOf ParametroStima_Changed
    End Sub

    ''' <summary>Typing in the header fields marks the formula as changed.</summary>
    Private Sub CollegaEventiModifica()
        AddHandler TextBoxName.TextChanged, AddressOf Campo_Modificato
        AddHandler txtVersione.TextChanged, AddressOf Campo_Modificato
        AddHandler txtFormulaNotes.TextChanged, AddressOf Campo_Modificato
        AddHandler cmbTipoVernice.TextChanged, AddressOf Campo_Modificato
    End Sub

    Private Sub TimerStatsPannello_Tick(sender As Object, e As EventArgs)
        ' One tick per burst of changes: the timer is stopped before recalculating.
        _timerRicalcolo.Stop()
        RicalcolaFormula()
    End Sub

    ''' <summary>
    ''' Row and cost buttons need edit rights; versions need a saved formula, production and
    ''' optimisation at least one ingredient.
    ''' </summary>
    Private Sub AggiornaAbilitazioni()
        Dim componenti As Integer = ContaIngredienti()
        btnMPSu.Enabled = cuCanEdit
        btnMPGiu.Enabled = cuCanEdit
        btnNormalizza.Enabled = cuCanEdit
        btnOttimizzaCosto.Enabled = cuCanEdit AndAlso componenti > 0
        btnVersioni.Enabled = idFormulaAperta > 0
        btnProduci.Enabled = componenti > 0
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        SalvaFormula()
    End Sub

    Private Sub btnChangeFormula_Click(sender As Object, e As EventArgs) Handles btnChangeFormula.Click
        ' Another formula is picked from the archive: closing asks first about unsaved changes.
        Close()
    End Sub

    Private Sub btnMPSu_Click(sender As Object, e As EventArgs) Handles btnMPSu.Click
        SpostaRiga(-1)
    End Sub

    Private Sub btnMPGiu_Click(sender As Object, e As EventArgs) Handles btnMPGiu.Click
        SpostaRiga(1)
    End Sub

    ''' <summary>
    ''' Moves the current ingredient one place up (-1) or down (+1). The first row does not go up
    ''' and the last does not go down.
    ''' </summary>
    Private Sub SpostaRiga(passo As Integer)
        If Not cuCanEdit OrElse dgvFormula.CurrentRow Is Nothing Then Return
        dgvFormula.EndEdit()
        Dim riga As DataGridViewRow = dgvFormula.CurrentRow
        Dim nuovoIndice As Integer = riga.Index + passo
        If nuovoIndice < 0 OrElse nuovoIndice >= dgvFormula.Rows.Count Then Return
        dgvFormula.Rows.Remove(riga)
        dgvFormula.Rows.Insert(nuovoIndice, riga)
        dgvFormula.CurrentCell = riga.Cells(caa.ccm.mr())
        RinumeraRighe()
        cuHasUnsavedChanges = True
    End Sub

    ''' <summary>
    ''' Scales the percentages so that they add up to 100 and keep their proportions, rounded to 4
    ''' decimals: 30 and 20 become 60 and 40. A zero total changes nothing.
    ''' </summary>
    Private Sub btnNormalizza_Click(sender As Object, e As EventArgs) Handles btnNormalizza.Click
        If Not cuCanEdit Then Return
        dgvFormula.EndEdit()
        Dim totale As Double = RigheValide().Sum(Function(r) ValoreCella(r, caa.ccm.QV()))
        If totale <= 0 Then Return
        For Each r As DataGridViewRow In RigheValide()
            r.Cells(caa.ccm.QV()).Value = Math.Round(ValoreCella(r, caa.ccm.QV()) * 100.0 / totale, 4)
        Next
        cuHasUnsavedChanges = True
        RicalcolaFormula()
    End Sub

    Private Sub btnSuggerisci_Click(sender As Object, e As EventArgs) Handles btnSuggerisci.Click
        ' Recalculates first, so the doses follow the grid as it is now, then shows them.
        RicalcolaFormula()
        TabControl1.SelectedTab = TabPage2
    End Sub

End Class
