' Confirms the production of a batch of a formula: it loads the lots of each required raw
' material, proposes how much to draw from each lot, lets the operator change the kg per lot, and
' then records the production. The constructor only stores the formula data and the requirement
' list. Load builds the grid columns, reads the lots into lottiPerMateria, fills prelievi with the
' PropostaFEFO proposal, and then draws both grids. Every total shown is recomputed from prelievi,
' and lot-grid edits reach it through CellValidating and then CellEndEdit. On confirmation,
' prelievi becomes a list of Prelievo lines. A missing quantity becomes a line with LottoID 0, and
' the list is passed to RegistraProduzione.
Imports System.Globalization
Imports MacroMix.Dati

''' <summary>
''' Dialog di conferma produzione.
'''
''' Per ciascuna materia prima del fabbisogno il prelievo viene proposto dai lotti
''' in ordine di scadenza (FEFO: prima scade, prima si preleva) e l'operatore puo'
''' modificare i kg lotto per lotto.
'''
'''   differenza = prelevato - necessario
'''      0 kg  ──►  tutto coperto
'''    &lt; 0 kg  ──►  ammanco: registrato come prelievo con LottoID = 0
'''    &gt; 0 kg  ──►  prelievo in eccesso, segnalato prima della conferma
''' </summary>
Partial Public Class FrmProduci

    ''' <summary>
    ''' Used only as the first argument of RegistraProduzione.
    ''' </summary>
    Private ReadOnly formulaID As Integer

    ' Riferimento della formula: codice, nome e versione, passati alla
    ' registrazione della produzione.
    Private ReadOnly codiceFormula As String
    Private ReadOnly nomeFormula As String
    Private ReadOnly versioneFormula As Integer
    ''' <summary>
    ''' Shown in the header and in the final confirmation, and passed to RegistraProduzione. The
    ''' per-material kg needed come already computed inside fabbisogni and are not derived from this
    ''' value here.
    ''' </summary>
    Private ReadOnly quantitaKg As Double
    ''' <summary>
    ''' Never Nothing after the constructor. Its order sets the row order of the materials grid and
    ''' the order of the lines built at confirmation.
    ''' </summary>
    Private ReadOnly fabbisogni As List(Of Fabbisogno)
    ' Chiave: RawMaterialID; valore: lotti della materia.
    Private ReadOnly lottiPerMateria As New Dictionary(Of Integer, List(Of LottoMateria))()
    ' Chiave: ID del lotto; valore: Kg prelevati.
    Private ReadOnly prelievi As New Dictionary(Of Integer, Double)()
    ' RawMaterialID della materia attualmente mostrata nella griglia lotti.
    Private rawMaterialIDInModifica As Integer
    ''' <summary>
    ''' Green marks a covered material, amber marks an excess draw, and grey marks lots that cannot
    ''' be used. Shortfalls use TemaRosso instead.
    ''' </summary>
    Private ReadOnly coloreOk As Color = Color.FromArgb(39, 128, 72)
    Private ReadOnly coloreAttenzione As Color = Color.FromArgb(176, 96, 0)
    Private ReadOnly coloreBloccato As Color = Color.FromArgb(150, 158, 170)
    ' ------------------------------------------------------------------
    ' Risultato della registrazione: il chiamante puo' leggere
    ' CodiceLottoCreato e PrelieviRegistrati.
    ' ------------------------------------------------------------------
    Private _codiceLottoCreato As String = String.Empty
    ''' <summary>
    ''' Stays empty until a registration succeeds, and is then replaced by the list sent to
    ''' RegistraProduzione.
    ''' </summary>
    Private _prelieviRegistrati As New List(Of Prelievo)()

    ''' <summary>
    ''' Stays an empty string unless btnProduci_Click completes a registration.
    ''' </summary>
    Public ReadOnly Property CodiceLottoCreato As String
        Get
            Return _codiceLottoCreato
        End Get
    End Property

    ''' <summary>
    ''' Returns the stored list itself. It includes any shortfall lines with LottoID 0 as well as
    ''' the lines drawn from real lots.
    ''' </summary>
    Public ReadOnly Property PrelieviRegistrati As List(Of Prelievo)
        Get
            Return _prelieviRegistrati
        End Get
    End Property


    ''' <summary>
    ''' Nothing is read from the database here. Loading waits for the Load event, so a failure there
    ''' can still be reported inside the dialog.
    ''' </summary>
    Public Sub New(formulaID As Integer, codiceFormula As String, nomeFormula As String,
                   versione As Integer, quantitaKg As Double,
                   fabbisogni As List(Of Fabbisogno))

        InitializeComponent()

        Me.formulaID = formulaID
        ' Null strings and a null requirement list are replaced with empty values, so later loops
        ' and concatenations need no null checks.
        Me.codiceFormula = If(codiceFormula, String.Empty)
        Me.nomeFormula = If(nomeFormula, String.Empty)
        Me.versioneFormula = versione
        Me.quantitaKg = quantitaKg
        Me.fabbisogni = If(fabbisogni, New List(Of Fabbisogno)())
    End Sub

    ''' <summary>
    ''' The steps must run in this order: columns first, then lots and the FEFO proposal, and only
    ''' then the grids, because PopolaMaterie reads its totals from prelievi.
    ''' </summary>
    Private Sub FrmProduci_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ApplicaStile(Me, Trad("Produzione"),
                     Trad("Conferma la produzione di un lotto della formula selezionata."))
        Me.Text = "Dialog registrazione produzione"

        lblStileTitolo.Text = Trad("Produzione")
        lblStileSottotitolo.Text = Trad("Conferma la produzione di un lotto della formula selezionata.")
        lblFormula.Text = Trad("Formula:")
        lblQuantita.Text = Trad("Da produrre:")
        lblLotto.Text = Trad("Codice lotto:")
        lblMaterie.Text = Trad("Materie prime - prelievo consigliato (FEFO)")
        lblLotti.Text = Trad("Lotti della materia selezionata")
        lblNote.Text = Trad("Note:")
        btnRipristina.Text = Trad("Ripristina prelievo")
        btnProduci.Text = Trad("Conferma produzione")
        btnAnnulla.Text = Trad("Annulla")

        StileBottone(btnProduci, TipoBottone.Primario)
        StileBottone(btnRipristina, TipoBottone.Secondario)
        StileBottone(btnAnnulla, TipoBottone.Secondario)

        ' Riferimento della formula: codice, nome e versione.
        lblFormulaValore.Text = codiceFormula &
                                " - " & nomeFormula &
                                " (v" & versioneFormula.ToString(CultureInfo.InvariantCulture) & ")"
        lblQuantitaValore.Text = FormattaKg(quantitaKg) & " Kg"

        ' Despite its name, this call only builds the columns of both grids. No data is read.
        CaricaLotti()

        ' If the code preview or the lot loading throws, the error is shown and confirmation is
        ' disabled. PopolaMaterie still runs below, so the grids show whatever was loaded.
        Try
            ' This is only a preview. The code reported on success is the one returned by
            ' RegistraProduzione.
            lblLottoValore.Text = AnteprimaCodiceLotto()
            CaricaLottiPerMateria()
            InizializzaPrelievo()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Trad("Produzione"), MessageBoxButtons.OK,
                            MessageBoxIcon.Error)
            btnProduci.Enabled = False
        End Try

        PopolaMaterie()

    End Sub

    ''' <summary>
    ''' Configura le due griglie:
    '''   sopra = le materie prime del fabbisogno (necessario / giacenza /
    '''           prelevato / stato).
    '''   sotto = i lotti della materia che l'operatore ha selezionato in sopra,
    '''           ordinati per scadenza (FEFO: prima scade, prima si prende).
    ''' </summary>
    Private Sub CaricaLotti()

        ' ----- griglia materie (SOPRA, dal fabbisogno) -----
        dgvMaterie.Columns.Clear()

        ' A weight of 0 hides the column. It holds the RawMaterialID that every lookup in the
        ' materials grid reads back.
        AggiungiColonna(dgvMaterie, CaLavoraModulo.COL_RMID, CaLavoraModulo.COL_RMID, 0, "", False)
        AggiungiColonna(dgvMaterie, "Codice", Trad("Codice"), 12, "", True)
        AggiungiColonna(dgvMaterie, CaLavoraModulo.COL_DESC, Trad("Descrizione"), 34, "", True)
        AggiungiColonna(dgvMaterie, CaLavoraModulo.COL_NECESSARIO, Trad("Necessario (Kg)"), 11, CaLavoraModulo.FORMATO_KG, True)
        AggiungiColonna(dgvMaterie, CaLavoraModulo.COL_GIACENZA, Trad("Giacenza"), 11, CaLavoraModulo.FORMATO_KG, True)
        AggiungiColonna(dgvMaterie, CaLavoraModulo.COL_PRELEVABILE, Trad("Prelevabile"), 11, CaLavoraModulo.FORMATO_KG, True)
        AggiungiColonna(dgvMaterie, CaLavoraModulo.COL_DAACQUISTARE, Trad("Stato"), 21, "", True)

        ' ----- griglia lotti (SOTTO, dei lotti della materia selezionata) -----
        dgvLotti.Columns.Clear()

        ' Hidden column with the lot ID, which CellEndEdit uses as the key into prelievi.
        AggiungiColonna(dgvLotti, CaLavoraModulo.COL_LOTID, CaLavoraModulo.COL_RMID, 0, "", False)
        AggiungiColonna(dgvLotti, "Codice lotto", Trad("Codice lotto"), 18, "", True)
        AggiungiColonna(dgvLotti, "Fornitore", Trad("Fornitore"), 18, "", True)
        AggiungiColonna(dgvLotti, "Ricevuto", Trad("Ricevuto"), 12, "", True)
        AggiungiColonna(dgvLotti, "Scadenza", Trad("Scadenza"), 12, "", True)
        AggiungiColonna(dgvLotti, "Giacenza", Trad("Giacenza"), 11, CaLavoraModulo.FORMATO_KG, True)
        AggiungiColonna(dgvLotti, CaLavoraModulo.COL_STATO, Trad("Stato"), 15, "", True)
        ' This is the only column built as editable, so AggiungiColonna keeps it visible.
        AggiungiColonna(dgvLotti, CaLavoraModulo.COL_KGPRELEVO, Trad("Kg da prelevare"), 14, CaLavoraModulo.FORMATO_KG, False)

        ' The grid is made writable, and then every column except the kg column is locked again.
        ' The result is that operators can type only the quantity to draw.
        dgvLotti.ReadOnly = False
        For Each colonna As DataGridViewColumn In dgvLotti.Columns
            colonna.ReadOnly = (colonna.Name <> CaLavoraModulo.COL_KGPRELEVO)
        Next
        ' A pale background and bold font mark the one editable column.
        dgvLotti.Columns(CaLavoraModulo.COL_KGPRELEVO).DefaultCellStyle.BackColor = Color.FromArgb(255, 252, 230)
        dgvLotti.Columns(CaLavoraModulo.COL_KGPRELEVO).DefaultCellStyle.Font = New Font(dgvLotti.Font, FontStyle.Bold)
    End Sub

    ''' <summary>
    ''' A weight of zero or less always hides the column, whatever visibile says. Otherwise the
    ''' weight becomes the relative fill width, and visibile = False hides only read-only columns. A
    ''' non-empty format also right-aligns the cells. Sorting is disabled so rows keep the order in
    ''' which they were added.
    ''' </summary>
    Private Shared Sub AggiungiColonna(griglia As DataGridView, nomeTecnico As String, titolo As String,
                                       peso As Single, formato As String, soloLettura As Boolean,
                                       Optional visibile As Boolean = True)
        Dim indice As Integer = griglia.Columns.Add(nomeTecnico, titolo)
        Dim colonna As DataGridViewColumn = griglia.Columns(indice)
        colonna.SortMode = DataGridViewColumnSortMode.NotSortable
        colonna.ReadOnly = soloLettura
        If peso <= 0 Then
            colonna.Visible = False
        Else
            colonna.FillWeight = peso
            colonna.Visible = visibile OrElse Not soloLettura
        End If
        If formato <> String.Empty Then
            colonna.DefaultCellStyle.Format = formato
            colonna.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        End If
    End Sub

    ''' <summary>
    ''' Opens one connection for all materials and stores the lot list under each RawMaterialID. The
    ''' dictionary is cleared first, so a reload after a failed registration replaces stale lots. If
    ''' a query throws partway through, only the materials read so far have an entry.
    ''' </summary>
    Private Sub CaricaLottiPerMateria()

        lottiPerMateria.Clear()
        Using connessione As Dati.SqliteConnection = ApriConnessioneMag()
            For Each fabbisogno As Fabbisogno In fabbisogni
                lottiPerMateria(fabbisogno.RawMaterialID) = LottiDellaMateria(connessione, fabbisogno.RawMaterialID, True)
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Discards every manual edit and rebuilds prelievi from PropostaFEFO, which gives lot ID to kg
    ''' pairs for each requirement. A material with no entry in lottiPerMateria gets no lines. Its
    ''' whole need therefore shows as missing, and becomes a LottoID 0 line at confirmation.
    ''' </summary>
    Private Sub InizializzaPrelievo()

        prelievi.Clear()
        For Each fabbisogno As Fabbisogno In fabbisogni
            Dim lotti As List(Of LottoMateria) = Nothing
            If lottiPerMateria.TryGetValue(fabbisogno.RawMaterialID, lotti) Then
                For Each propostaLotto As KeyValuePair(Of Integer, Double) In PropostaFEFO(lotti, fabbisogno.NecessarioKg)
                    prelievi(propostaLotto.Key) = propostaLotto.Value
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns a new empty list for an unknown ID, so callers can sum or loop without checking.
    ''' </summary>
    Private Function LottiDellaRMSelezionata(rawMaterialID As Integer) As List(Of LottoMateria)

        Dim lotti As List(Of LottoMateria) = Nothing
        If lottiPerMateria.TryGetValue(rawMaterialID, lotti) Then
            Return lotti
        End If
        Return New List(Of LottoMateria)()
    End Function

    ''' <summary>
    ''' A lot with no entry counts as 0 kg. Entries below the tolerance are removed in CellEndEdit,
    ''' so absent and zero mean the same thing.
    ''' </summary>
    Private Function KgPrelevatoDaLotto(lottoID As Integer) As Double

        Dim prelievo As Double
        If prelievi.TryGetValue(lottoID, prelievo) Then
            Return prelievo
        End If
        Return 0R
    End Function

    ''' <summary>
    ''' Sums only the lots of this material. An entry in prelievi for another material's lot does
    ''' not count here.
    ''' </summary>
    Private Function KgPrelevatiRM(rawMaterialID As Integer) As Double

        Return LottiDellaRMSelezionata(rawMaterialID).Sum(Function(lotto) KgPrelevatoDaLotto(lotto.ID))
    End Function

    ''' <summary>
    ''' Only usable lots count. For example, a 5 kg usable lot plus a 3 kg blocked lot gives 5 kg.
    ''' </summary>
    Private Function KgPrelevabiliRM(rawMaterialID As Integer) As Double

        Return LottiDellaRMSelezionata(rawMaterialID).Where(Function(lotto) lotto.Utilizzabile).Sum(Function(lotto) lotto.ResidualKg)
    End Function

    ''' <summary>
    ''' Popola la griglia materie principali dal fabbisogno.
    ''' </summary>
    Private Sub PopolaMaterie()

        ' The ID is captured before the rows are rebuilt. Clearing and adding rows can move the
        ' current row and raise SelectionChanged, which rewrites rawMaterialIDInModifica through
        ' CaricaLottiRM.
        Dim rawMaterialIDSelezionato As Integer = rawMaterialIDInModifica
        dgvMaterie.Rows.Clear()

        For Each fabbisogno As Fabbisogno In fabbisogni
            Dim riga As DataGridViewRow = dgvMaterie.Rows(dgvMaterie.Rows.Add())
            riga.Cells(CaLavoraModulo.COL_RMID).Value = fabbisogno.RawMaterialID
            riga.Cells("Codice").Value = fabbisogno.Codice
            riga.Cells(CaLavoraModulo.COL_DESC).Value = fabbisogno.Descrizione
            riga.Cells(CaLavoraModulo.COL_NECESSARIO).Value = fabbisogno.NecessarioKg
            RefreshRigaMaterie(riga)
        Next

        ' Mantiene la selezione della materia mentre si modificano i prelievi.
        Dim rigaMateria As DataGridViewRow = dgvMaterie.Rows.Cast(Of DataGridViewRow)().FirstOrDefault(Function(riga) CInt(riga.Cells(CaLavoraModulo.COL_RMID).Value) = rawMaterialIDSelezionato)
        ' When the previous material is not found, for example on first load when the ID is still
        ' 0, the first row is selected.
        If rigaMateria Is Nothing AndAlso dgvMaterie.Rows.Count > 0 Then
            rigaMateria = dgvMaterie.Rows(0)
        End If
        If rigaMateria IsNot Nothing Then
            dgvMaterie.ClearSelection()
            rigaMateria.Selected = True
            dgvMaterie.CurrentCell = rigaMateria.Cells("Codice")
            ' Called explicitly because the SelectionChanged handler skips the reload when the ID
            ' has not changed. After a reset, the kg column would otherwise keep the old values.
            CaricaLottiRM(CInt(rigaMateria.Cells(CaLavoraModulo.COL_RMID).Value))
        Else
            ' With no requirements, this empties the lot grid and sets the material in edit to 0.
            CaricaLottiRM(0)
        End If

        AggiornaStatoAvviso()
    End Sub

    ''' <summary>
    ''' Fills the stock, drawn and status cells of one materials row from lottiPerMateria and
    ''' prelievi.
    ''' </summary>
    Private Sub RefreshRigaMaterie(riga As DataGridViewRow)

        ' Differenza tra prelevato e necessario:
        '   -kg = manca, +kg = eccesso, 0 = coperto.
        Dim rawMaterialID As Integer = CInt(riga.Cells(CaLavoraModulo.COL_RMID).Value)
        Dim necessarioKg As Double = Convert.ToDouble(riga.Cells(CaLavoraModulo.COL_NECESSARIO).Value)
        Dim prelevatoKg As Double = KgPrelevatiRM(rawMaterialID)
        ' Rounding to 4 decimals keeps floating-point residue from crossing the tolerance. For
        ' example, need 10 and drawn 7.5 gives -2.5, shown in red as 2.5 kg still to draw. Drawn
        ' 12 gives +2, shown in amber as excess.
        Dim ammancoKg As Double = Math.Round((prelevatoKg - necessarioKg), 4)

        ' The stock column gets the usable stock, while the drawn total goes into COL_PRELEVABILE.
        riga.Cells(CaLavoraModulo.COL_GIACENZA).Value = KgPrelevabiliRM(rawMaterialID)
        riga.Cells(CaLavoraModulo.COL_PRELEVABILE).Value = prelevatoKg

        Dim cellaDaComprare As DataGridViewCell = riga.Cells(CaLavoraModulo.COL_DAACQUISTARE)
        If ammancoKg < -Magazzino.TolleranzaKg Then
            cellaDaComprare.Value = Trad("Prelevare") & " " & FormattaKg(-ammancoKg) & " Kg"
            cellaDaComprare.Style.ForeColor = TemaRosso
            riga.Cells(CaLavoraModulo.COL_PRELEVABILE).Style.ForeColor = TemaRosso
        ElseIf ammancoKg > Magazzino.TolleranzaKg Then
            cellaDaComprare.Value = Trad("Da prelevare") & " " & FormattaKg(ammancoKg) & " Kg"
            cellaDaComprare.Style.ForeColor = coloreAttenzione
            riga.Cells(CaLavoraModulo.COL_PRELEVABILE).Style.ForeColor = coloreAttenzione
        Else
            cellaDaComprare.Value = "✓ " & Trad("coperto (0 Kg)")
            cellaDaComprare.Style.ForeColor = coloreOk
            ' Color.Empty restores the grid's default text color once the material is covered.
            riga.Cells(CaLavoraModulo.COL_PRELEVABILE).Style.ForeColor = Color.Empty
        End If
        ' Keeps the status text readable when the row is selected.
        cellaDaComprare.Style.SelectionForeColor = Color.White
    End Sub

    ''' <summary>
    ''' Shows the summary message for the whole formula below the grids.
    ''' </summary>
    Private Sub AggiornaStatoAvviso()

        ' Conta le materie prime il cui prelievo non copre il necessario.
        Dim materieInMancanza As Integer = 0
        For Each fabbisogno As Fabbisogno In fabbisogni
            ' Only shortfalls are counted, not excess draws, and the difference is not rounded
            ' here. For example, need 10 and drawn 9 adds one; need 10 and drawn 12 adds none.
            If fabbisogno.NecessarioKg - KgPrelevatiRM(fabbisogno.RawMaterialID) > Magazzino.TolleranzaKg Then
                materieInMancanza += 1
            End If
        Next

        If materieInMancanza = 0 Then
            lblAvviso.Text = "✓ " & Trad("Ok: materie sufficienti per tutte le materie prime della formula.")
            lblAvviso.ForeColor = coloreOk
        Else
            lblAvviso.Text = "⚠ " & String.Format(CultureInfo.CurrentCulture,
                             Trad("{0} materie prime mancanti."), materieInMancanza)
            lblAvviso.ForeColor = TemaRosso
        End If
    End Sub

    ''' <summary>
    ''' Alla selezione di una riga, la griglia sotto mostra i lotti della materia prima
    ''' selezionata (carico, giacenza residua e kg da prelevare).
    ''' </summary>
    Private Sub dgvMaterie_SelectionChanged(sender As Object, e As EventArgs) Handles dgvMaterie.SelectionChanged

        ' CurrentRow can be Nothing while rows are being cleared.
        If dgvMaterie.CurrentRow Is Nothing Then Return
        Dim rawMaterialID As Integer = CInt(dgvMaterie.CurrentRow.Cells(CaLavoraModulo.COL_RMID).Value)
        ' Re-selecting the same material does not rebuild the lot grid. This avoids discarding its
        ' current display.
        If rawMaterialID <> rawMaterialIDInModifica Then
            CaricaLottiRM(rawMaterialID)
        End If
    End Sub

    ''' <summary>
    ''' Shows the lots of one material in the lower grid, with their status and the kg currently set
    ''' in prelievi.
    ''' </summary>
    Private Sub CaricaLottiRM(rawMaterialID As Integer)

        ' Set before any early return, so CellEndEdit always refreshes the materials row that
        ' matches the lot grid, and an unknown ID leaves it pointing at nothing.
        rawMaterialIDInModifica = rawMaterialID
        dgvLotti.Rows.Clear()
        Dim fabbisognoSelezionato As Fabbisogno = fabbisogni.FirstOrDefault(Function(fabbisogno) fabbisogno.RawMaterialID = rawMaterialID)
        If fabbisognoSelezionato Is Nothing Then
            lblLotti.Text = Trad("Lotti della materia selezionata")
            Return
        End If

        lblLotti.Text = Trad("Lotti della materia selezionata") & ": " & fabbisognoSelezionato.Codice &
                        " - " & fabbisognoSelezionato.Descrizione
        Dim lotti As List(Of LottoMateria) = LottiDellaRMSelezionata(rawMaterialID)

        ' An empty list leaves the grid empty and says so in the title.
        If lotti.Count = 0 Then
            lblLotti.Text = lblLotti.Text & " (" & Trad("Nessun lotto utilizzabile") & ")"
            Return
        End If

        For Each lotto As LottoMateria In lotti
            Dim riga As DataGridViewRow = dgvLotti.Rows(dgvLotti.Rows.Add())
            riga.Cells(CaLavoraModulo.COL_LOTID).Value = lotto.ID
            riga.Cells("Codice lotto").Value = lotto.BatchCode
            riga.Cells("Fornitore").Value = lotto.Supplier
            riga.Cells("Ricevuto").Value = DataMag(lotto.ReceivedDate, False)
            ' An empty expiry date shows a fixed text instead of a formatted date.
            riga.Cells("Scadenza").Value = If(lotto.ExpiryDate = String.Empty, "Non definita", DataMag(lotto.ExpiryDate, False))
            riga.Cells("Giacenza").Value = lotto.ResidualKg
            ' The value comes from prelievi rather than from the lot, so edits survive switching
            ' to another material and back.
            riga.Cells(CaLavoraModulo.COL_KGPRELEVO).Value = KgPrelevatoDaLotto(lotto.ID)

            ' Status priority is blocked, then expired, then expiring within 30 days, then
            ' available. For example, an expiry 12 days away shows "In scadenza tra 12 giorni". A
            ' date with no value from GiorniAllaScadenza shows as available.
            If lotto.Blocked Then
                riga.Cells(CaLavoraModulo.COL_STATO).Value = Trad("Bloccato")
            ElseIf lotto.Scaduto Then
                riga.Cells(CaLavoraModulo.COL_STATO).Value = Trad("Scaduto")
            Else
                Dim giorniScadenza As Integer? = GiorniAllaScadenza(lotto.ExpiryDate)
                If giorniScadenza.HasValue AndAlso giorniScadenza.Value <= 30 Then
                    riga.Cells(CaLavoraModulo.COL_STATO).Value =
                        String.Format(CultureInfo.CurrentCulture, Trad("In scadenza tra {0} giorni"), giorniScadenza.Value)
                Else
                    riga.Cells(CaLavoraModulo.COL_STATO).Value = Trad("Disponibile")
                End If
            End If

            ' An unusable lot's row is read-only, so CellValidating skips it and its kg cannot be
            ' typed. Any value already in prelievi is still displayed.
            If Not lotto.Utilizzabile Then
                riga.ReadOnly = True
                riga.DefaultCellStyle.ForeColor = coloreBloccato
                riga.Cells(CaLavoraModulo.COL_KGPRELEVO).Style.BackColor = Color.FromArgb(240, 242, 245)
                riga.Cells(CaLavoraModulo.COL_STATO).Style.ForeColor = TemaRosso
            End If
        Next
    End Sub

    Private Sub dgvLotti_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles dgvLotti.CellValidating

        ' CellValidating (non CellEndEdit): un valore non valido impedisce di
        ' lasciare la cella finche' non viene corretto.
        If e.RowIndex < 0 Then Return
        If dgvLotti.Columns(e.ColumnIndex).Name <> CaLavoraModulo.COL_KGPRELEVO Then Return
        ' Read-only rows cannot hold a new value, so there is nothing to check.
        If dgvLotti.Rows(e.RowIndex).ReadOnly Then Return

        Dim kgPrelievo As Double
        ' A blank cell passes as 0, because KgDaTesto returns True for blank text. Negative
        ' numbers parse, so they are rejected here.
        If Not KgDaTesto(Convert.ToString(e.FormattedValue), kgPrelievo) OrElse kgPrelievo < 0 Then
            MessageBox.Show(Trad("Inserisci un valore numerico maggiore o uguale a zero."), Trad("Produzione"),
                            MessageBoxButtons.OK, MessageBoxIcon.Information)
            e.Cancel = True
            Return
        End If

        Dim giacenzaKg As Double = Convert.ToDouble(dgvLotti.Rows(e.RowIndex).Cells("Giacenza").Value)
        ' Caps the draw at the lot's stock plus the tolerance. For example, with 4 kg in stock,
        ' typing 6 is refused and the message shows 4 as the maximum.
        If kgPrelievo > giacenzaKg + Magazzino.TolleranzaKg Then
            MessageBox.Show(String.Format(CultureInfo.CurrentCulture,
                            Trad("Valore massimo prelevabile: {0} kg."),
                            FormattaKg(giacenzaKg)), Trad("Produzione"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Runs only after CellValidating accepted the value. It stores the edit in prelievi and
    ''' refreshes the totals.
    ''' </summary>
    Private Sub dgvLotti_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles dgvLotti.CellEndEdit

        If e.RowIndex < 0 Then Return
        If dgvLotti.Columns(e.ColumnIndex).Name <> CaLavoraModulo.COL_KGPRELEVO Then Return

        Dim riga As DataGridViewRow = dgvLotti.Rows(e.RowIndex)
        Dim lottoID As Integer = CInt(riga.Cells(CaLavoraModulo.COL_LOTID).Value)
        Dim kgPrelievo As Double
        ' The return value is ignored. Validation has already run, and a text that still fails to
        ' parse leaves 0.
        KgDaTesto(Convert.ToString(riga.Cells(CaLavoraModulo.COL_KGPRELEVO).Value, CultureInfo.CurrentCulture), kgPrelievo)
        ' Negative values are clamped to 0 and rounded to 4 decimals, matching the rounding used
        ' elsewhere.
        kgPrelievo = Math.Round(Math.Max(0, kgPrelievo), 4)

        ' Quantities within the tolerance remove the entry, so prelievi never holds near-zero
        ' lines that would become empty Prelievo records.
        If kgPrelievo > Magazzino.TolleranzaKg Then
            prelievi(lottoID) = kgPrelievo
        Else
            prelievi.Remove(lottoID)
        End If
        ' Writes back the normalized number. For example, "1.234,5" becomes 1234.5, displayed
        ' through the column format.
        riga.Cells(CaLavoraModulo.COL_KGPRELEVO).Value = kgPrelievo

        ' Only the row of the material shown in the lot grid can have changed, so only that row is
        ' refreshed.
        For Each rigaMateria As DataGridViewRow In dgvMaterie.Rows
            If CInt(rigaMateria.Cells(CaLavoraModulo.COL_RMID).Value) = rawMaterialIDInModifica Then
                RefreshRigaMaterie(rigaMateria)
            End If
        Next
        AggiornaStatoAvviso()
    End Sub

    Private Sub dgvLotti_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dgvLotti.DataError

        ' Suppresses the grid's default error dialog for values it cannot format. Input is checked
        ' in CellValidating instead.
        e.ThrowException = False
    End Sub

    ''' <summary>
    ''' Reads a kg quantity typed with either comma or dot decimals into kgPrelievo and reports
    ''' whether it parsed.
    ''' </summary>
    Private Shared Function KgDaTesto(testo As String, ByRef kgPrelievo As Double) As Boolean

        kgPrelievo = 0R
        ' Blank input is a valid 0.
        If String.IsNullOrWhiteSpace(testo) Then Return True

        ' Normalizza separatori decimali italiani/internazionali: interpreta "1.234,5"
        ' e "1234.5".
        Dim valore As String = testo.Trim().Replace(" ", String.Empty)
        ' When both separators appear, the one that comes last is taken as the decimal mark.
        ' "1.234,5" drops the dots and turns the comma into a dot, giving 1234.5. "1,234.5" drops
        ' the commas, giving 1234.5.
        If valore.Contains(",") AndAlso valore.Contains(".") Then
            If valore.LastIndexOf(","c) > valore.LastIndexOf("."c) Then
                valore = valore.Replace(".", String.Empty).Replace(",", ".")
            Else
                valore = valore.Replace(",", String.Empty)
            End If
        Else
            ' With a single kind of separator, it is always decimal: "2,5" becomes 2.5, and
            ' "1.234" is 1.234, not 1234.
            valore = valore.Replace(",", ".")
        End If
        ' Invariant culture with NumberStyles.Float does not accept thousands separators, which is
        ' why they were removed above. A leading minus sign is accepted, and the caller rejects
        ' it.
        Return Double.TryParse(valore, System.Globalization.NumberStyles.Float, CultureInfo.InvariantCulture,
                               kgPrelievo)
    End Function

    Private Sub btnRipristina_Click(sender As Object, e As EventArgs) Handles btnRipristina.Click

        ' "Ripristina prelievo": rilancia FEFO e riallinea le due griglie.
        dgvLotti.EndEdit()
        ' Every manual edit is discarded, and both grids are redrawn from the new proposal.
        InizializzaPrelievo()
        PopolaMaterie()
    End Sub

    Private Sub btnProduci_Click(sender As Object, e As EventArgs) Handles btnProduci.Click

        ' Legge i kg digitati nella griglia lotti, compone la lista dei prelievi
        ' e chiede conferma prima di registrare la produzione.
        If Not dgvLotti.EndEdit() Then Return

        Dim prelieviDaRegistrare As New List(Of Prelievo)()
        Dim materieScoperte As New List(Of String)()
        Dim materieEccedute As New List(Of String)()
        For Each fabbisogno As Fabbisogno In fabbisogni
            Dim prelevatoKg As Double = 0.0R
            ' Lots are walked in the order of their list. Lots at or below the tolerance produce
            ' no line.
            For Each lotto As LottoMateria In LottiDellaRMSelezionata(fabbisogno.RawMaterialID)
                Dim kgLotto As Double = KgPrelevatoDaLotto(lotto.ID)
                If kgLotto <= Magazzino.TolleranzaKg Then Continue For
                prelieviDaRegistrare.Add(New Prelievo With {
                    .RawMaterialID = fabbisogno.RawMaterialID,
                    .LottoID = lotto.ID,
                    .BatchCode = lotto.BatchCode,
                    .Kg = kgLotto})
                prelevatoKg += kgLotto
            Next

            ' A positive value is the shortfall. Example: need 10, drawn 7.5,
            ' records a 2.5 kg line with LottoID 0. A negative value is an excess, which is only
            ' listed.
            Dim mancanzaKg As Double = Math.Round(fabbisogno.NecessarioKg - prelevatoKg, 4)
            If mancanzaKg > Magazzino.TolleranzaKg Then
                prelieviDaRegistrare.Add(New Prelievo With {
                    .RawMaterialID = fabbisogno.RawMaterialID,
                    .LottoID = 0,
                    .Kg = mancanzaKg})
                ' The shortfall is also listed for the first warning.
                materieScoperte.Add("- " & fabbisogno.Codice & " - " & fabbisogno.Descrizione &
                                   ": " & FormattaKg(mancanzaKg) & " Kg")
            ElseIf -mancanzaKg > Magazzino.TolleranzaKg Then
                materieEccedute.Add("- " & fabbisogno.Codice & " - " & fabbisogno.Descrizione &
                                    ": +" & FormattaKg(-mancanzaKg) & " Kg")
            End If
        Next

        ' Up to three dialogs run in sequence. The shortfall warning appears only when something
        ' is missing and defaults to No. The excess warning follows. The plain confirmation
        ' appears only when neither list has entries, so every path asks once or twice before
        ' recording.
        If materieScoperte.Count <= 0 OrElse MessageBox.Show(Trad("Ti stiamo per prelevare delle materie non presente in magazzino o non sufficienti:") & Environment.NewLine & Environment.NewLine & String.Join(Environment.NewLine, materieScoperte) & Environment.NewLine & Environment.NewLine & Trad("Procediamo comunque?"), Trad("Produzione"), MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
            If materieEccedute.Count <= 0 OrElse MessageBox.Show(Trad("Ti stiamo per prelevare delle materie con una quantità maggiore al bisogno:") & Environment.NewLine & Environment.NewLine & String.Join(Environment.NewLine, materieEccedute) & Environment.NewLine & Environment.NewLine & Trad("Procediamo comunque?"), Trad("Produzione"), MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                If materieScoperte.Count <> 0 OrElse materieEccedute.Count <> 0 OrElse
                   MessageBox.Show(String.Format(CultureInfo.CurrentCulture,
                                                 Trad("Confermi la produzione di {0} Kg del ramo formula selezionato?"),
                                                 FormattaKg(quantitaKg), codiceFormula & " - " & nomeFormula),
                                   Trad("Produzione"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    Dim codiceLotto As String = String.Empty
                    Try
                        Me.Cursor = Cursors.WaitCursor
                        ' Sends every line, including the LottoID 0 shortfall lines, together with
                        ' the notes typed by the operator.
                        codiceLotto = RegistraProduzione(formulaID, codiceFormula, nomeFormula, versioneFormula, quantitaKg, txtNote.Text, prelieviDaRegistrare)
                    Catch ex As Exception
                        ' The cursor is reset before the message box. The Finally block resets it
                        ' again, and it still runs after the Return below.
                        Me.Cursor = Cursors.Default
                        MessageBox.Show(ex.Message & Environment.NewLine & Environment.NewLine &
                                        Trad("Verifica lo stato del lotto e riprova."), Trad("Produzione"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                        ' After a failure, lots and the FEFO proposal are reloaded from the
                        ' database. If reloading fails, production is disabled as on load, and
                        ' the grids are still redrawn below.
                        Try
                            ' Builds a new code preview before reloading lots and the proposal.
                            lblLottoValore.Text = AnteprimaCodiceLotto()
                            CaricaLottiPerMateria()
                            InizializzaPrelievo()
                        Catch
                            btnProduci.Enabled = False
                        End Try
                        ' Runs even if the reload failed, so the grids match whatever
                        ' lottiPerMateria and prelievi now hold.
                        PopolaMaterie()
                        Return
                    Finally
                        Me.Cursor = Cursors.Default
                    End Try

                    ' The result properties are set only on success, so a cancelled or failed
                    ' dialog leaves them empty.
                    _codiceLottoCreato = codiceLotto
                    _prelieviRegistrati = prelieviDaRegistrare
                    MessageBox.Show(String.Format(CultureInfo.CurrentCulture,
                                    Trad("Produzione registrata con successo. Nuovo lotto: {0}."), codiceLotto),
                                    Trad("Produzione"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ' The OK result tells the caller that CodiceLottoCreato and PrelieviRegistrati
                    ' are filled.
                    DialogResult = DialogResult.OK
                    Close()
                End If
            End If
        End If
    End Sub

End Class
