' Shows the saved versions of one formula, lets the user compare any two of them and can hand one
' back to the caller for restoring. On load it calls VersioniFormule.RegistraVersione in a
' committed transaction, then reads the list with LeggiVersioni. RiempiVersioni fills the grid and
' both combos from that list in the same order. Combo changes rebuild the two comparison grids,
' and grid selection moves combo A. The flag _caricamentoInCorso mutes those handlers while a
' refill is under way. The chosen version is exposed through VersioneDaRipristinare only after the
' user confirms and the form closes with OK.
Imports System.Globalization

Public Class FrmVersioniFormula

    Private ReadOnly _formulaID As Integer
    Private ReadOnly _titoloFormula As String
    ''' <summary>
    ''' Only gates whether the restore button can be enabled.
    ''' </summary>
    Private ReadOnly _puoModificare As Boolean
    ''' <summary>
    ''' Its order drives both the grid rows and the combo items. Its first entry is the one version
    ''' that can never be restored.
    ''' </summary>
    Private _versioni As New List(Of VersioniFormule.VersioneFormula)
    ''' <summary>
    ''' Set during RiempiVersioni so the SelectionChanged and SelectedIndexChanged handlers return
    ''' early instead of running once per added row or item.
    ''' </summary>
    Private _caricamentoInCorso As Boolean
    ''' <summary>
    ''' Stays Nothing unless the user confirms a restore, so the caller should read it only after a
    ''' DialogResult of OK.
    ''' </summary>
    Private _versioneDaRipristinare As VersioniFormule.VersioneFormula

    ''' <summary>
    ''' Row backgrounds in the component comparison: this one marks rows present only in version B,
    ''' the next marks rows present only in A, and the third marks changed percentages.
    ''' </summary>
    Private ReadOnly _coloreMigliorato As Color = Color.FromArgb(226, 244, 232)
    Private ReadOnly _coloreDegradato As Color = Color.FromArgb(251, 232, 230)
    Private ReadOnly _coloreOltreSoglia As Color = Color.FromArgb(253, 240, 220)

    Public ReadOnly Property VersioneDaRipristinare As VersioniFormule.VersioneFormula
        Get
            Return _versioneDaRipristinare
        End Get
    End Property

    Public Sub New(formulaID As Integer, titoloFormula As String, puoModificare As Boolean)
        InitializeComponent()
        _formulaID = formulaID
        _titoloFormula = titoloFormula
        _puoModificare = puoModificare
    End Sub

    Private Shared Function FormattaData(data As String) As String
        Dim d As DateTime
        ' Text not matching A.DatabaseInit.FormatoDataOra is returned unchanged rather than failing.
        If DateTime.TryParseExact(data, A.DatabaseInit.FormatoDataOra, CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then
            ' Parsed with the invariant culture but shown in the user's current culture.
            Return d.ToString(FormatoDataOraDisplay, CultureInfo.CurrentCulture)
        End If
        Return data
    End Function

    Private Sub FrmVersioni_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        StileApp.ApplicaStile(Me, Traduzioni.Trad("Versioni"), _titoloFormula)
        Me.AutoScroll = False
        Me.WindowState = FormWindowState.Maximized
        Me.Text = Applicazione.Nome

        lblStileTitolo.Text = Traduzioni.Trad("Versioni")
        lblStileSottotitolo.Text = _titoloFormula
        lblVersioni.Text = Traduzioni.Trad("Versioni salvate")
        lblValori.Text = Traduzioni.Trad("Confronto valori correnti")
        lblConfronta.Text = Traduzioni.Trad("Confrontare")
        lblCon.Text = Traduzioni.Trad("con")
        lblLegenda.Text = Traduzioni.Trad("In rifiuto = percentuale oltre il limite cliente configurato")
        lblInfoVersioni.Text = Traduzioni.Trad("Ogni salvataggio della formula crea una nuova versione. Selezionare una versione per confrontarla o ripristinarla.")

        colVerNumero.HeaderText = Traduzioni.Trad("Versione")
        colVerData.HeaderText = Traduzioni.Trad("Data")
        colVerUtente.HeaderText = Traduzioni.Trad("Utente")
        colVerCosto.HeaderText = Traduzioni.Trad("Costo")
        colVerNota.HeaderText = Traduzioni.Trad("Nota")

        colValNome.HeaderText = Traduzioni.Trad("Valore")
        colValDiff.HeaderText = Traduzioni.Trad("Differenza")

        colConCodice.HeaderText = Traduzioni.Trad("Codice")
        colConDescr.HeaderText = Traduzioni.Trad("Descrizione")
        colConDiff.HeaderText = Traduzioni.Trad("Differenza")

        btnRipristina.Text = Traduzioni.Trad("Ripristina selezionata")
        btnChiudi.Text = Traduzioni.Trad("Chiudi")

        StileApp.StileBottone(btnRipristina, TipoBottone.Primario)
        StileApp.StileBottone(btnChiudi, TipoBottone.Secondario)
        Me.CancelButton = btnChiudi

        ' If the registration or the read throws, the error is shown and _versioni keeps its
        ' previous contents, which is the initial empty list, so the form opens with empty grids.
        Try
            Using db As New Dati.SqliteConnection(A.DatabaseInit.ConnectionString)
                db.Open()
                Using tx = db.BeginTransaction()
                    VersioniFormule.RegistraVersione(db, tx, _formulaID, "", "", Nothing)
                    tx.Commit()
                End Using
            End Using
            _versioni = VersioniFormule.LeggiVersioni(_formulaID)
        Catch ex As Exception
            MessageBox.Show(ex.Message, Traduzioni.Trad("Versioni"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' Runs even after a failure, so the grids and combos are always reset.
        RiempiVersioni()
    End Sub

    Private Sub RiempiVersioni()
        _caricamentoInCorso = True
        Try
            dgvVersioni.Rows.Clear()
            cboVersioneA.Items.Clear()
            cboVersioneB.Items.Clear()
            ' Grid rows and combo items are added in one loop, so row index N and combo index N
            ' always refer to the same version; SelectionChanged relies on this.
            For Each ver In _versioni
                dgvVersioni.Rows.Add(ver.ID, CifraVersione & ver.Numero, FormattaData(ver.Data), ver.Utente,
                                     ver.CostoKg, ver.Nota)
                cboVersioneA.Items.Add(New ComboVersione With {.Versione = ver})
                cboVersioneB.Items.Add(New ComboVersione With {.Versione = ver})
            Next
            If _versioni.Count > 0 Then
                ' By default B is the first entry and A is the second. With a single version both
                ' combos point at it and every difference comes out empty.
                cboVersioneB.SelectedIndex = 0
                cboVersioneA.SelectedIndex = If(_versioni.Count > 1, 1, 0)
                dgvVersioni.ClearSelection()
                ' Highlights the row matching A. The handler is muted here, so the restore button
                ' state is set by the explicit call after the loop.
                dgvVersioni.Rows(cboVersioneA.SelectedIndex).Selected = True
            End If
        Finally
            _caricamentoInCorso = False
        End Try
        RiempiConfronto()
        AggiornaStatoRipristino()
    End Sub

    Private Function VersioneSelezionata() As VersioniFormule.VersioneFormula
        If dgvVersioni.SelectedRows.Count = 0 Then Return Nothing
        ' Maps the selected row back to the list by its stored ID rather than by row position.
        Dim id As Integer = Convert.ToInt32(dgvVersioni.SelectedRows(0).Cells(colVerID.Index).Value)
        Return _versioni.FirstOrDefault(Function(v) v.ID = id)
    End Function

    Private Sub AggiornaStatoRipristino()
        Dim ver = VersioneSelezionata()
        ' Restore is refused for the first list entry, for an empty list and when editing is not
        ' allowed.
        btnRipristina.Enabled = _puoModificare AndAlso ver IsNot Nothing AndAlso _versioni.Count > 0 _
                                AndAlso ver.ID <> _versioni(0).ID
    End Sub

    Private Sub dgvVersioni_SelectionChanged(sender As Object, e As EventArgs) Handles dgvVersioni.SelectionChanged
        If _caricamentoInCorso Then Return
        AggiornaStatoRipristino()
        If dgvVersioni.SelectedRows.Count > 0 Then
            ' Picking a row makes it version A, which triggers RiempiConfronto through the combo
            ' handler since loading is over.
            cboVersioneA.SelectedIndex = dgvVersioni.SelectedRows(0).Index
        End If
    End Sub

    Private Sub cboVersione_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboVersioneA.SelectedIndexChanged, cboVersioneB.SelectedIndexChanged
        If _caricamentoInCorso Then Return
        RiempiConfronto()
    End Sub

    Private Sub RiempiConfronto()
        ' Both grids are cleared first, so a missing selection leaves them empty rather than
        ' stale.
        dgvConfronto.Rows.Clear()
        dgvValori.Rows.Clear()

        Dim versioneA As VersioniFormule.VersioneFormula = TryCast(cboVersioneA.SelectedItem, ComboVersione)?.Versione
        Dim versioneB As VersioniFormule.VersioneFormula = TryCast(cboVersioneB.SelectedItem, ComboVersione)?.Versione
        If versioneA Is Nothing OrElse versioneB Is Nothing Then Return

        colConA.HeaderText = "Versione " & versioneA.Numero
        colConB.HeaderText = "Versione " & versioneB.Numero
        colValA.HeaderText = CifraVersione & versioneA.Numero
        colValB.HeaderText = CifraVersione & versioneB.Numero

        ' Rows with a positive RawMaterialID are matched across versions by that ID, and the
        ' others by their code.
        Dim chiave As Func(Of VersioniFormule.RigaVersioneFormula, String) =
            Function(r) If(r.RawMaterialID > 0, CodiceRMCifra & r.RawMaterialID, r.Codice)

        ' If B has several rows with the same key, only the first is used for matching.
        Dim righeB = versioneB.Righe.GroupBy(chiave).ToDictionary(Function(g) g.Key, Function(g) g.First())
        Dim visti = New HashSet(Of String)

        For Each rigaA In versioneA.Righe
            Dim k = chiave(rigaA)
            ' Repeated keys in A are shown once. The set also remembers A's keys, so the loop
            ' below adds only rows found in B alone, after A's rows and in B's order.
            If Not visti.Add(k) Then Continue For
            Dim rigaB As VersioniFormule.RigaVersioneFormula = Nothing
            righeB.TryGetValue(k, rigaB)
            AggiungiRigaConfronto(rigaA.Codice, rigaA.Descrizione, rigaA.Percentuale, rigaB?.Percentuale)
        Next

        For Each rigaB In versioneB.Righe
            Dim k = chiave(rigaB)
            If visti.Add(k) Then AggiungiRigaConfronto(rigaB.Codice, rigaB.Descrizione, Nothing, rigaB.Percentuale)
        Next
        dgvConfronto.ClearSelection()

        ' Cost and VOC pass True for migliorePiuBasso, so a rise is drawn in red and a fall in
        ' green. The other values stay uncoloured.
        AggiungiValoreConfronto(Traduzioni.Trad("Costo") & EtichettaPer & Moneta.Simbolo & ")",
                                versioneA.CostoKg, versioneB.CostoKg, FormatoImporto, True)
        AggiungiValoreConfronto(Traduzioni.Trad("Peso specifico") & UnitaKgLitro, versioneA.Densita, versioneB.Densita,
                                FormatoImporto, False)
        AggiungiValoreConfronto(CifraCostoVocRif, versioneA.VOC, versioneB.VOC, FormatoPercentuale, True)
        AggiungiValoreConfronto(CifraPercentualePeso & PercentoPeso, versioneA.PVC, versioneB.PVC,
                                "N1", False)
        AggiungiValoreConfronto(Traduzioni.Trad("Solidi") & UnitaPercentoVolume,
                                versioneA.SolidiVolume, versioneB.SolidiVolume, "N1", False)
        dgvValori.ClearSelection()
    End Sub

    Private Sub AggiungiRigaConfronto(codice As String, descrizione As String,
                                      percA As Double?, percB As Double?)
        Dim diff As String = ""
        Dim sfondo As Color = Color.Empty
        ' For example, percA 10 and percB 12.5 give delta 2.5, shown with the positive sign prefix
        ' and the _coloreOltreSoglia background. A delta of 0.0003 is within tolerance and leaves
        ' the row blank and uncoloured.
        If percA IsNot Nothing AndAlso percB IsNot Nothing Then
            Dim delta = percB.Value - percA.Value
            If Math.Abs(delta) > 0.0005 Then
                diff = (If(delta > 0, Segno_positivo, "") _
                        & delta.ToString(FormatoImporto, CultureInfo.CurrentCulture))
                sfondo = _coloreOltreSoglia
            End If
        ElseIf percB IsNot Nothing Then
            diff = Traduzioni.Trad("Aggiunta")
            sfondo = _coloreMigliorato
        Else
            diff = Traduzioni.Trad("Rimossa")
            sfondo = _coloreDegradato
        End If
        Dim idx = dgvConfronto.Rows.Add(codice, descrizione,
                                 CType(percA, Object), CType(percB, Object), diff)
        ' Color.Empty means the row keeps the grid's default background.
        If Not sfondo.IsEmpty Then dgvConfronto.Rows(idx).DefaultCellStyle.BackColor = sfondo
    End Sub

    Private Sub AggiungiValoreConfronto(etichetta As String, valA As Double, valB As Double, formato As String, migliorePiuBasso As Boolean)
        Dim delta = valB - valA
        Dim diff As String = ""
        ' For example, valA 4 and valB 5 give delta 1 and perc 25, so the cell shows the signed
        ' delta, then EtichettaPer, the signed 25 and UnitaPercentualeLegata.
        If Math.Abs(delta) > 0.0000005 Then
            diff = (If(delta > 0, Segno_positivo, "") _
                    & delta.ToString(formato, CultureInfo.CurrentCulture))
            ' When A is about zero the relative part is skipped, avoiding a division by zero.
            If Math.Abs(valA) > 0.0000001 Then
                Dim perc = delta / valA * 100
                diff &= EtichettaPer &
                        (If(perc > 0, Segno_positivo, "") _
                        & perc.ToString(FormatoPercentuale, CultureInfo.CurrentCulture)) & UnitaPercentualeLegata
            End If
        End If
        Dim idx = dgvValori.Rows.Add(etichetta,
                                     valA.ToString(formato, CultureInfo.CurrentCulture),
                                     valB.ToString(formato, CultureInfo.CurrentCulture),
                                     diff)
        ' Uses the same tolerance as the text, so unchanged values are never coloured.
        If migliorePiuBasso AndAlso Math.Abs(delta) > 0.0000005 Then
            dgvValori.Rows(idx).Cells(colValDiff.Index).Style.ForeColor =
                If(delta > 0, StileApp.TemaRosso, Color.FromArgb(39, 128, 72))
        End If
    End Sub

    Private Sub btnRipristina_Click(sender As Object, e As EventArgs) Handles btnRipristina.Click
        Dim ver = VersioneSelezionata()
        If ver Is Nothing Then Return
        If MessageBox.Show(Traduzioni.Trad("Ripristinare la versione ") & ver.Numero & Traduzioni.Trad(" come formula corrente?"),
                           Traduzioni.Trad("Versioni"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Return
        ' Stored before closing so the caller can read it through the property after ShowDialog
        ' returns OK.
        _versioneDaRipristinare = ver
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnChiudi_Click(sender As Object, e As EventArgs) Handles btnChiudi.Click
        ' Cancel leaves VersioneDaRipristinare as Nothing.
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Wraps a version so the combo shows readable text through ToString while SelectedItem still
    ''' carries the full version for RiempiConfronto.
    ''' </summary>
    Private Class ComboVersione
        Public Versione As VersioniFormule.VersioneFormula
        Public Overrides Function ToString() As String
            Return CifraVersione & Versione.Numero & " (" & FormattaData(Versione.Data) & ")"
        End Function
    End Class

End Class
