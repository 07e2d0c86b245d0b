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
    Private ReadOnly cuIndurenteTimer As Timer
    Private cuAppFont As Font
    Private cuAppFontBold As Font
    Private cuAppFontTitle As Font
    Private cuProfiliFilm As List(Of ProfiloFilm)
    Private ReadOnly cuEstimateKeys() As String
    Private ReadOnly cuBlue As Color

    Private Sub EsportaRelazione(formula As Formula)

        Try
            Dim nomeFormula As String = txtNomeFormula.Text.Trim()
            Dim versione As String = txtVersione.Text.Trim()
            Const Estensione As String = "xlsx"
            Using dlg As New SaveFileDialog()
                dlg.Title = Traduzioni.Trad("REL-UI-001")
                dlg.Filter = Traduzioni.Trad("REL-UI-002") & "(*." & Estensione & ")|*." & Estensione
                dlg.FileName = DefaultName(formula.Codice & "_" & nomeFormula & "_" & versione) & "." & Estensione

                If dlg.ShowDialog(Me) <> DialogResult.OK Then
                    Return
                End If

                ScriviRelazioneExcel(dlg.FileName, formula)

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
                Dim parte As String = If(prel.LottoID > 0, prel.BatchCode, "GEN-LOT-007: " & Traduzioni.Trad("GEN-LOT-013"))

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

        cmbProfiliFilm.DisplayMember = "Etichetta"
        cmbProfiliFilm.ValueMember = "Codice"
        cmbProfiliFilm.DataSource = cuProfiliFilm

        ' Seleziona automaticamente il primo profilo "Generico"
        SelezionaProfiloAutomatico("Generico")

        ' The handler is attached only after the DataSource is bound and the first profile is
        ' selected. Both of those raise SelectedIndexChanged, and cuIsInitializing is still False
        ' here, so attaching earlier would mark a freshly opened form as changed and start the
        ' timer.
        AddHandler cmbProfiliFilm.SelectedIndexChanged, AddressOf cmbProfiliFilm_SelectedIndexChanged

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
        btnSalvaFormula.Text = Traduzioni.Trad("FRM-FRM-020")
        btnSalvaComeNuovaFormula.Text = Traduzioni.Trad("FRM-FRM-031")
        btnChangeFormula.Text = Traduzioni.Trad("FRM-FRM-030")
        btnExportRelazione.Text = Traduzioni.Trad("FRM-FRM-046")
        btnDeleteFormula.Text = Traduzioni.Trad("FRM-FRM-029")
        lblNomeFormula.Text = Traduzioni.Trad("FRM-FRM-032")
        lblVersione.Text = Traduzioni.Trad("FRM-FRM-033")
        lblTipoVernice.Text = Traduzioni.Trad("FRM-FRM-034")
        lblDescrizione.Text = Traduzioni.Trad("FRM-FRM-035")
        lblProfiloFilm.Text = Traduzioni.Trad("FRM-FRM-040")
        lblInfoNomeFormula.Text = Traduzioni.Trad("FRM-FRM-041")
        lblInfoVersione.Text = Traduzioni.Trad("FRM-FRM-036")
        lblInfoQualita.Text = Traduzioni.Trad("FRM-FRM-037")
        btnMPSu.Text = Traduzioni.Trad("FRM-FRM-038")
        btnMPGiu.Text = Traduzioni.Trad("FRM-FRM-039")
        btnNormalizza.Text = Traduzioni.Trad("FRM-FRM-071")
        btnSuggerisci.Text = Traduzioni.Trad("FRM-FRM-072")
        lblPerc.Text = Traduzioni.Trad("FRM-FRM-070")

        StileApp.StileBottone(btnSalvaFormula, TipoBottone.Primario)
        StileApp.StileBottone(btnSalvaComeNuovaFormula, TipoBottone.Secondario)
        StileApp.StileBottone(btnChangeFormula, TipoBottone.Secondario)
        StileApp.StileBottone(btnExportRelazione, TipoBottone.Primario)
        StileApp.StileBottone(btnDeleteFormula, TipoBottone.Pericolo)

        InizializzaLayout()
        InizializzaPannelli()
        InizializzaStime()
        InizializzaSuggerimenti()
        CollegaEventiModifica()

        ' Raggruppa i controlli della testata e le azioni in card
        StileApp.CreaCard(Me, New Control() {lblNomeFormula, txtNomeFormula, lblVersione, txtVersione, lblTipoVernice, cmbTipoVernice, lblDescrizione, txtDescrizione, lblProfiloFilm, cmbProfiliFilm})
        StileApp.CreaCard(Me, New Control() {btnSalvaFormula, btnSalvaComeNuovaFormula, btnChangeFormula})

        ' Inizializza opzione moltiplicatore induremto
        SetupIndurenteModeControl()

        ' Inizializza i font usati nelle stime
        cuAppFont = New Font(txtNote.Font, FontStyle.Regular)
        cuAppFontBold = New Font(txtNote.Font, FontStyle.Bold)
        cuAppFontTitle = New Font(txtNote.Font.FontFamily, txtNote.Font.Size + 2, FontStyle.Bold)

        ' Associa il timer al metodo che aggiorna le stime con ritardo per evitare aggiornamenti frequenti durante l'input
        AddHandler cuIndurenteTimer.Tick, AddressOf TimerStatsPannello_Tick

        ' Evita di segnare le modifiche come non salvate durante l'inizializzazione della maschera
        cuIsInitializing = True

        Try
            ' Inizializza le colonne della griglia materie prime
            InizializzaGrigliaMP()

            ' Carica la lista delle materie prime necessarie
            CaricaMP()

            ' Se la combo è vuota aggiunge la descrizione di default del tipo vernice
            If String.IsNullOrWhiteSpace(cmbTipoVernice.Text) Then
                cmbTipoVernice.Text = "FOR-UI-031"
            End If

            If String.IsNullOrWhiteSpace(txtDescrizione.Text) Then
                txtDescrizione.Text = "FOR-UI-012"
            End If

        Finally
            cuIsInitializing = False
        End Try

        ' Se richiesto, carica una formula esistente
        If FormulaIDToLoad > 0 Then
            LoadFormula(FormulaIDToLoad)
            Return
        End If

        aggiornaAbilitazioneInteraFormula()

    End Sub

    Private Sub OnFormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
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

    Private Sub OnFormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Rilascia timer e font utilizzati
        cuIndurenteTimer.Stop()
        cuIndurenteTimer.Dispose()

        ' The fonts are Nothing when the permission check closed the form before they were
        ' created, so the null-conditional calls are required.
        cuAppFont?.Dispose()
        cuAppFontBold?.Dispose()
        cuAppFontTitle?.Dispose()
    End Sub

    Private Function VerificaPermessoForm() As Boolean
        ' Verifica i diritti solo lettura
        If Not Permessi.HaPermesso("FOR-UI-001", Permessi.AzionePermesso.Lettura) Then
            MessageBox.Show(Traduzioni.Trad("FOR-UI-002"), Traduzioni.Trad("FOR-UI-003"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If

        ' Impostata variabile globale se si hanno i permessi di modifica
        cuCanEdit = Permessi.HaPermesso("FOR-UI-001", Permessi.AzionePermesso.Modifica)

        'The user can always view the form, but editing must be disabled if it has only read permission
        dgrMateriePrimeReadOnly.ReadOnly = Not cuCanEdit
        txtNote.ReadOnly = Not cuCanEdit
        btnSalvaFormula.Enabled = cuCanEdit
        btnSalvaComeNuovaFormula.Enabled = cuCanEdit
        ' Export is also restricted to users with edit rights.
        btnExportRelazione.Enabled = cuCanEdit
        btnDeleteFormula.Enabled = cuCanEdit
        btnMPAdd.Enabled = cuCanEdit
        btnMPDelete.Enabled = cuCanEdit

        If cuIndurenteModeValue IsNot Nothing Then
            cuIndurenteModeValue.Enabled = cuCanEdit
        End If

        ' Switching formula stays available to read-only users.
        btnChangeFormula.Enabled = True
        Return True
    End Function

    Private Sub InizializzaGrigliaMP()
        dgrMateriePrimeReadOnly.Columns.Clear()
        dgrMateriePrimeReadOnly.AllowUserToAddRows = False
        dgrMateriePrimeReadOnly.AllowUserToDeleteRows = False
        dgrMateriePrimeReadOnly.AllowUserToResizeRows = False
        dgrMateriePrimeReadOnly.MultiSelect = False
        dgrMateriePrimeReadOnly.RowHeadersVisible = False
        dgrMateriePrimeReadOnly.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgrMateriePrimeReadOnly.EditMode = DataGridViewEditMode.EditOnEnter
        dgrMateriePrimeReadOnly.ScrollBars = ScrollBars.Both
        dgrMateriePrimeReadOnly.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None

        ' The arguments are name, header, width, read-only and visible. Percentuale is the only
        ' editable column, and ID is hidden but holds the raw material key used for duplicate
        ' checks.
        AggiungiColonna("ID", Traduzioni.Trad("FOR-GRD-001"), 60, True, False, "")
        AggiungiColonna("Codice", Traduzioni.Trad("FOR-GRD-002"), 100, True, True, "")
        AggiungiColonna("Descrizione", Traduzioni.Trad("FOR-GRD-003"), 250, True, True, "")
        AggiungiColonna("Categoria", Traduzioni.Trad("FOR-GRD-004"), 120, True, False, "")
        AggiungiColonna("SottoCategoria", Traduzioni.Trad("FOR-GRD-005"), 170, True, False, "")
        AggiungiColonna("Percentuale", Traduzioni.Trad("FOR-GRD-006"), 80, False, True, "N2")
        AggiungiColonna("Kg", Traduzioni.Trad("FOR-GRD-007"), 100, True, True, "N2")
        AggiungiColonna("CostoKg", Traduzioni.Trad("FOR-GRD-008"), 100, True, False, "N2")
        AggiungiColonna("PercVolume", Traduzioni.Trad("FOR-GRD-009"), 110, True, True, "N1")
        AggiungiColonna("Costo", Traduzioni.Trad("FOR-GRD-010"), 100, True, True, "N2")

        ' In Fill mode the FillWeight values decide the visible proportions, and the widths above
        ' are only initial.
        dgrMateriePrimeReadOnly.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        dgrMateriePrimeReadOnly.Columns("Codice").FillWeight = 10
        dgrMateriePrimeReadOnly.Columns("Descrizione").FillWeight = 60
        dgrMateriePrimeReadOnly.Columns("Percentuale").FillWeight = 10
        dgrMateriePrimeReadOnly.Columns("Kg").FillWeight = 10
        dgrMateriePrimeReadOnly.Columns("PercVolume").FillWeight = 10
        dgrMateriePrimeReadOnly.Columns("Costo").FillWeight = 10

        ' Colonne nascoste con le proprietà usate nelle stime
        For Each chiave As String In cuEstimateKeys
            AggiungiColonnaNascosta(chiave)
        Next
    End Sub

    Private Sub AggiungiColonna(nome As String, intestazione As String, larghezza As Integer, soloLettura As Boolean, visibile As Boolean, Optional formato As String = "")
        dgrMateriePrimeReadOnly.Columns.Add(nome, intestazione)
        With dgrMateriePrimeReadOnly.Columns(nome)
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
        dgrMateriePrimeReadOnly.Columns.Add(nome, nome)
        Dim col As DataGridViewColumn = dgrMateriePrimeReadOnly.Columns(nome)
        col.Visible = False
        col.ReadOnly = True
        col.SortMode = DataGridViewColumnSortMode.NotSortable
    End Sub

    Private Sub btnMPAdd_Click(sender As Object, e As EventArgs)
        Dim indice As Integer
        Dim riga As DataGridViewRow

        If cuCanEdit Then
            ' Any pending cell edit is committed before the selection dialog opens, so it is
            ' validated first.
            dgrMateriePrimeReadOnly.EndEdit()

            Using frm As New FrmSelectRawMaterial()
                If frm.ShowDialog(Me) <> DialogResult.OK Then
                    Return
                End If

                ' Evita di aggiungere due volte la stessa materia prima
                For Each r As DataGridViewRow In dgrMateriePrimeReadOnly.Rows
                    ' A raw material may appear only once in the grid.
                    If Not r.IsNewRow AndAlso CInt(ValoreCella(r, "ID")) = frm.SelectedID Then
                        MessageBox.Show(Traduzioni.Trad("FOR-MSG-001"), Traduzioni.Trad("FOR-MSG-002"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Return
                    End If
                Next

                indice = dgrMateriePrimeReadOnly.Rows.Add()
                riga = dgrMateriePrimeReadOnly.Rows(indice)
                riga.Cells("ID").Value = frm.SelectedID
                riga.Cells("Codice").Value = frm.SelectedCode
                riga.Cells("Descrizione").Value = frm.SelectedDescription
                riga.Cells("Categoria").Value = frm.SelectedCategory
                riga.Cells("SottoCategoria").Value = frm.SelectedSubCategory
                riga.Cells("Percentuale").Value = 0.0
                riga.Cells("Kg").Value = 0.0
                riga.Cells("CostoKg").Value = frm.SelectedCostKg
                riga.Cells("PercVolume").Value = 0.0
                riga.Cells("Densita").Value = frm.SelectedDensity
                riga.Cells("PH").Value = frm.SelectedPH
                riga.Cells("Viscosita").Value = frm.SelectedViscosity
                riga.Cells("SolidiPeso").Value = frm.SelectedWeightSolids
                riga.Cells("SolidiVolume").Value = frm.SelectedVolumeSolids
                riga.Cells("VOC").Value = frm.SelectedVOC
                riga.Cells("EEW").Value = frm.SelectedEEW
                riga.Cells("AHEW").Value = frm.SelectedAHEW
                riga.Cells("NumeroOH").Value = frm.SelectedOHNumber
                riga.Cells("PesoEqOH").Value = frm.SelectedOHEquivalentWeight
                riga.Cells("NCO").Value = frm.SelectedNCO
                riga.Cells("PesoEqNCO").Value = frm.SelectedNCOEquivalentWeight
                riga.Cells("PVC").Value = frm.SelectedPVC
                riga.Cells("CPVC").Value = frm.SelectedCPVC
                ' With EditOnEnter, focusing the percentage cell puts the new row straight into
                ' editing that value.
                dgrMateriePrimeReadOnly.CurrentCell = riga.Cells("Percentuale")
            End Using

            ' This is reached only when a row was actually added, because cancel and duplicate
            ' both return earlier.
            cuHasUnsavedChanges = True
            aggiornaAbilitazioneInteraFormula()
            AggiornaSuggerimentiIndurenti()
        End If
    End Sub

    Private Sub btnMPDelete_Click(sender As Object, e As EventArgs)
        If cuCanEdit AndAlso dgrMateriePrimeReadOnly.CurrentRow IsNot Nothing Then
            Dim descrizione As String = Convert.ToString(dgrMateriePrimeReadOnly.CurrentRow.Cells("Descrizione").Value)

            If MessageBox.Show(Traduzioni.Trad("FOR-MSG-003") & descrizione & Traduzioni.Trad("FOR-MSG-004"), Traduzioni.Trad("FOR-MSG-005"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                dgrMateriePrimeReadOnly.Rows.Remove(dgrMateriePrimeReadOnly.CurrentRow)
                cuHasUnsavedChanges = True
                aggiornaAbilitazioneInteraFormula()
                AggiornaSuggerimentiIndurenti()
            End If
        End If
    End Sub

    Private Sub dgrMateriePrime_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs)
        Dim testo As String
        Dim valore As Double

        ' La percentuale deve essere un numero compreso tra 0 e 100
        If e.RowIndex >= 0 AndAlso Not dgrMateriePrimeReadOnly.ReadOnly AndAlso dgrMateriePrimeReadOnly.Columns(e.ColumnIndex).Name = "Percentuale" Then
            testo = Convert.ToString(e.FormattedValue)

            If Not String.IsNullOrWhiteSpace(testo) Then
                If Not ProvaLeggiNumero(testo, valore) OrElse valore < 0 OrElse valore > 100 Then
                    e.Cancel = True
                    MessageBox.Show(Traduzioni.Trad("FOR-MSG-006"), Traduzioni.Trad("FOR-MSG-007"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If
        End If
    End Sub

    Private Sub dgrMateriePrime_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs)
        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 AndAlso dgrMateriePrimeReadOnly.Columns(e.ColumnIndex).Name = "Percentuale" Then
            Dim cella As DataGridViewCell = dgrMateriePrimeReadOnly.Rows(e.RowIndex).Cells(e.ColumnIndex)
            ' The cell takes the normalized text, and the formula counts as changed even when the
            ' value is the same.
            cella.Value = NormalizzaPercentuale(Convert.ToString(cella.Value))
            cuHasUnsavedChanges = True
            aggiornaAbilitazioneInteraFormula()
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
        contenitore = ucSuggerimentiIndurenti.Parent

        ' When there is no parent container, no control is created and IndurenteModeMultiplier
        ' stays at 1.
        If contenitore IsNot Nothing Then
            ' Moving the suggestions down 34 px and shrinking them by the same amount frees a
            ' strip above them. The label sits 8 px and the numeric box 5 px into that strip.
            ucSuggerimentiIndurenti.Top += 34
            ucSuggerimentiIndurenti.Height -= 34

            cuIndurenteModeLabel = New Label With {
                .Text = Traduzioni.Trad("FOR-IND-001"),
                .AutoSize = True,
                .Left = ucSuggerimentiIndurenti.Left,
                .Top = ucSuggerimentiIndurenti.Top - 34 + 8,
                .Font = lblTipoVernice.Font
            }

            cuIndurenteModeValue = New NumericUpDown With {
                .Minimum = 0.5D,
                .Maximum = 2D,
                .DecimalPlaces = 2,
                .Increment = 0.01D,
                .Value = 1D,
                .Width = 70,
                .Left = ucSuggerimentiIndurenti.Left + ucSuggerimentiIndurenti.Width - 70,
                .Top = ucSuggerimentiIndurenti.Top - 34 + 5,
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
        Dim tt As New ToolTip()
        tt.SetToolTip(controllo, Traduzioni.Trad("FOR-IND-002"))
    End Sub

    Private Sub cuIndurenteModeValue_ValueChanged(sender As Object, e As EventArgs)
        If Not cuIsInitializing Then
            cuHasUnsavedChanges = True
            ' Stopping and restarting the timer resets its countdown. Only the last of a quick
            ' series of changes reaches TimerStatsPannello_Tick.
            cuIndurenteTimer.Stop()
            cuIndurenteTimer.Start()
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
            cuIndurenteTimer.Stop()
            cuIndurenteTimer.Start()
        End If
    End Sub

    Private Sub cmbProfiliFilm_SelectedIndexChanged(sender As Object, e As EventArgs)
        If Not cuIsInitializing Then
            cuHasUnsavedChanges = True
            cuIndurenteTimer.Stop()
            cuIndurenteTimer.Start()
        End If
    End Sub

    Private Sub SelezionaProfiloAutomatico(codice As String)
        If cmbProfiliFilm IsNot Nothing AndAlso cuProfiliFilm IsNot Nothing AndAlso cuProfiliFilm.Count <> 0 Then
            ' The match is case-insensitive, the fallback to "Generico" is exact, and the first
            ' profile is used when neither is found.
            Dim indice As Integer = cuProfiliFilm.FindIndex(Function(p) String.Equals(p.Codice, codice, StringComparison.OrdinalIgnoreCase))

            If indice < 0 Then
                indice = cuProfiliFilm.FindIndex(Function(p) p.Codice = "Generico")
            End If

            cmbProfiliFilm.SelectedIndex = Math.Max(indice, 0)
        End If
    End Sub

    Private Function CodiceProfiloSelezionato() As String
        Dim profilo As ProfiloFilm = TryCast(cmbProfiliFilm?.SelectedItem, ProfiloFilm)
        If profilo IsNot Nothing Then
            Return profilo.Codice
        End If
        ' With no profile selected, the code falls back to "Generico".
        Return "Generico"
    End Function

    Private Function StimeProfiloSelezionato(valore As Double) As List(Of StimaFilm)
        ' The selected item may be Nothing when nothing is selected, and it is passed to Stima as
        ' it is.
        Return FilmProprieta.Stima(TryCast(cmbProfiliFilm?.SelectedItem, ProfiloFilm), valore)
    End Function

    Private Sub ScriviStimeFilm(rtb As RichTextBox, spessore As Double)
        Dim stime As List(Of StimaFilm) = StimeProfiloSelezionato(spessore)

        If stime.Count <> 0 Then
            AggiungiSeparatore(rtb, 32, False)
            AggiungiTesto(rtb, Traduzioni.Trad("FOR-STM-001") & Environment.NewLine, cuBlue, cuAppFontBold)
            AggiungiRigaStima(rtb, "Spessore film", spessore.ToString("N1"), Nothing)

            For Each stima As StimaFilm In stime
                ' Thickness is written once above with one decimal, so the Spessore entry from the
                ' estimates is skipped.
                If stima.Nome <> "Spessore" Then
                    ' Colore in base al livello di attenzione della stima
                    Dim colore As Color = If(stima.Livello = 2, Color.Firebrick, If(stima.Livello = 1, Color.DarkOrange, If(stima.Livello = 0, Color.DarkGreen, cuBlue)))
                    AggiungiRigaStima(rtb, stima.Etichetta, stima.Valore, colore)
                End If
            Next
        End If
    End Sub

    Private Sub aggiornaAbilitazioneInteraFormula()
        AggiornaTotali()
        AggiornaPannelloStime()
        AggiornaAbilitazioni()
    End Sub

End Class
