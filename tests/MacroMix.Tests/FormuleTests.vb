Imports System.Reflection

''' <summary>
''' The formula editor frmFormule, through its own code: calculation, warnings, hardener doses,
''' film estimates, VOC limits, grid editing, prices, save checks, production doses and closing.
''' The grid's column names are the hidden-text stand-ins (caa.ccm); VB ignores case, so several of
''' them are one name with the stand-ins (percentage and equivalent weights, type and volume solids,
''' weight solids and viscosity): the rows below are chosen with that in mind.
''' </summary>
Public Class FormuleTests
    Implements IDisposable

    Private Const Privato As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic

    ''' <summary>The form of the running test, closed after it (closing stops its recalculation timer).</summary>
    Private _frm As frmFormule

    Public Sub Dispose() Implements IDisposable.Dispose
        If _frm Is Nothing OrElse _frm.IsDisposed Then Return
        Imposta(_frm, "cuHasUnsavedChanges", False)
        _frm.Close()
        _frm.Dispose()
    End Sub

    ''' <summary>A shown form on a new database, its load done; the load's error box is closed.</summary>
    Private Function Apri(Optional modificabile As Boolean = True) As frmFormule
        Ambiente.DbNuovo()
        A.DatabaseInit.CurrentRole = caa.ccm.Yl()
        A.DatabaseInit.CurrentUser = "utente"
        Dim frm As New frmFormule()
        _frm = frm
        Ambiente.MessaggiDurante(Sub() frm.Show())
        ' Edit rights also need an active licence, which the test machine has not got.
        Imposta(frm, "cuCanEdit", modificabile)
        frm.dgvFormula.ReadOnly = Not modificabile
        Return frm
    End Function

    Private Shared Function Chiama(frm As frmFormule, nome As String, ParamArray argomenti As Object()) As Object
        Return GetType(frmFormule).GetMethod(nome, Privato).Invoke(frm, argomenti)
    End Function

    Private Shared Function Campo(frm As frmFormule, nome As String) As Object
        Return GetType(frmFormule).GetField(nome, Privato).GetValue(frm)
    End Function

    Private Shared Sub Imposta(frm As frmFormule, nome As String, valore As Object)
        GetType(frmFormule).GetField(nome, Privato).SetValue(frm, valore)
    End Sub

    ''' <summary>Adds a grid row with the given cells (column name, value).</summary>
    Private Shared Function Riga(frm As frmFormule, ParamArray celle As Object()) As DataGridViewRow
        Dim r As DataGridViewRow = frm.dgvFormula.Rows(frm.dgvFormula.Rows.Add())
        For i As Integer = 0 To celle.Length - 1 Step 2
            r.Cells(CStr(celle(i))).Value = celle(i + 1)
        Next
        Return r
    End Function

    Private Shared Function Totali(frm As frmFormule) As TotaliFormula
        Return CType(Campo(frm, "totaliCalcolo"), TotaliFormula)
    End Function

    ''' <summary>Binder 50% (density 1, 50% solids, 20% VOC), pigment 30% (density 4, CPVC 50) and solvent 20%.</summary>
    Private Shared Sub TreRighe(frm As frmFormule)
        Riga(frm, caa.ccm.RA(), 1.0, caa.ccm.mr(), "B1", caa.ccm.Qu(), caa.ccm.u(), caa.ccm.QV(), 50.0, caa.ccm.nN(), 4.0, caa.ccm.Ok(), 1.0, caa.ccm.qt(), 50.0, caa.ccm.OL(), 20.0)
        Riga(frm, caa.ccm.RA(), 2.0, caa.ccm.mr(), "P1", caa.ccm.Qu(), caa.ccm.aI(), caa.ccm.QV(), 30.0, caa.ccm.nN(), 2.0, caa.ccm.Ok(), 4.0, caa.ccm.qt(), 100.0, caa.ccm.OM(), 50.0)
        Riga(frm, caa.ccm.RA(), 3.0, caa.ccm.mr(), "S1", caa.ccm.Qu(), caa.ccm.Bv(), caa.ccm.QV(), 20.0, caa.ccm.nN(), 1.0, caa.ccm.Ok(), 0.8, caa.ccm.OL(), 100.0)
    End Sub

    <Fact>
    Public Sub CalcolaFormula_GrammiCostiDensitaVOCSolidiEPVC()
        Dim frm = Apri()
        TreRighe(frm)
        frm.TextBoxKg.Text = "200"
        Chiama(frm, "CalcolaFormula")

        ' 200 g split 100/60/40; cost is grams times price.
        Assert.Equal(New Double() {100, 60, 40}, frm.dgvFormula.Rows.Cast(Of DataGridViewRow).Select(Function(r) CDbl(r.Cells(caa.ccm.Se()).Value)).ToArray())
        Assert.Equal(New Double() {400, 120, 40}, frm.dgvFormula.Rows.Cast(Of DataGridViewRow).Select(Function(r) CDbl(r.Cells(caa.ccm.sF()).Value)).ToArray())
        Dim t = Totali(frm)
        Assert.Equal(2.8, t.CostoGrammo, 6)
        Assert.Equal(280, t.CostoPer100, 6)
        ' Volumes 100 + 15 + 50 = 165.
        Assert.Equal(200 / 165, t.Densita, 6)
        ' VOC: 20 + 40 g, i.e. 30% and 60 g over 165 cm3.
        Assert.Equal(30, t.VOCPercento, 6)
        Assert.Equal(60 / 165 * 1000, t.VOCGL, 6)
        Assert.Equal(55, t.SolidiPeso, 6)
        Assert.Equal(0.6, t.RapportoPB, 6)
        Assert.Equal(50, t.CPVC, 6)
        ' The binder's volume solids share their stand-in column name with the type, so they
        ' read 0 and the pigment is the whole PVC.
        Assert.Equal(100, t.PVC, 6)
        Assert.Equal(200.0, CDbl(Campo(frm, "grammiFormula")))
    End Sub

    <Fact>
    Public Sub CalcolaFormula_SenzaQuantita_NonCalcola()
        Dim frm = Apri()
        TreRighe(frm)
        frm.TextBoxKg.Text = ""
        Chiama(frm, "CalcolaFormula")
        Assert.Equal(0.0, Totali(frm).Densita)
        Assert.Null(frm.dgvFormula.Rows(0).Cells(caa.ccm.Se()).Value)
    End Sub

    <Fact>
    Public Sub VerificaFormula_TotaleDiversoDa100_AvvisoRosso_Altrimenti_Esito()
        Dim frm = Apri()
        Riga(frm, caa.ccm.RA(), 1.0, caa.ccm.Qu(), caa.ccm.u(), caa.ccm.QV(), 60.0, caa.ccm.Ok(), 1.0, caa.ccm.qt(), 50.0)
        Dim seconda = Riga(frm, caa.ccm.RA(), 2.0, caa.ccm.QV(), 35.0, caa.ccm.Ok(), 1.0)
        frm.TextBoxKg.Text = "100"
        Chiama(frm, "CalcolaFormula")
        Assert.Contains(Traduzioni.Trad(caa.ccm.sy()), frm.txtWarnings.Text)
        Assert.Equal(Color.Red, frm.txtWarnings.ForeColor)

        seconda.Cells(caa.ccm.QV()).Value = 40.0
        Chiama(frm, "CalcolaFormula")
        Assert.Equal(Traduzioni.Trad(caa.ccm.TE()), frm.txtWarnings.Text)
        Assert.Equal(Color.Black, frm.txtWarnings.ForeColor)
    End Sub

    <Fact>
    Public Sub SuggerisciIndurenti_DoseDagliEquivalentiPerIlIndice()
        Dim frm = Apri()
        ' 400 g at an OH equivalent weight of 400 give 1 equivalent.
        Riga(frm, caa.ccm.RA(), 1.0, caa.ccm.QV(), 100.0, caa.ccm.Ok(), 1.0, caa.ccm.qW(), 400.0)
        CType(Campo(frm, "indurentiIsocianati"), List(Of Indurente)).Add(New Indurente With {.Codice = "H1", .PesoEquivalente = 100})
        frm.TextBoxKg.Text = "400"
        Chiama(frm, "CalcolaFormula")
        Chiama(frm, "SuggerisciIndurenti")
        Dim sezioni = CType(GetType(SuggerimentiIndurenti).GetField("_sezioni", Privato).GetValue(frm.ctlIndurenti), List(Of SuggerimentiIndurenti.Sezione))
        Dim scheda = sezioni.Single().Schede.Single()
        ' 1 eq x 100 g/eq x 1.00 = 100 g of hardener on 400 g: part B is 100 / 500.
        Assert.Equal("H1", scheda.Codice)
        Assert.Equal(0.2, scheda.FrazioneB, 6)

        ' The index scales the dose: 1.5 gives 150 g.
        Chiama(frm, "ImpostaMoltiplicatoreIndurente", 1.5)
        Chiama(frm, "SuggerisciIndurenti")
        sezioni = CType(GetType(SuggerimentiIndurenti).GetField("_sezioni", Privato).GetValue(frm.ctlIndurenti), List(Of SuggerimentiIndurenti.Sezione))
        Assert.Equal(150 / 550, sezioni.Single().Schede.Single().FrazioneB, 6)
    End Sub

    <Fact>
    Public Sub ImpostaMoltiplicatoreIndurente_TraZeroVirgolaCinqueEDue()
        Dim frm = Apri()
        For Each caso In {(3.7, 2D), (0.0, 1D), (0.3, 0.5D), (1.234, 1.23D)}
            Chiama(frm, "ImpostaMoltiplicatoreIndurente", caso.Item1)
            Assert.Equal(caso.Item2, frm.nudIndurenteMode.Value)
        Next
        ' A change of the index marks the formula as changed.
        Assert.True(CBool(Campo(frm, "cuHasUnsavedChanges")))
    End Sub

    <Fact>
    Public Sub StimeProfiloSelezionato_StimaDelProfiloScelto_EPredefinitoSeManca()
        Dim frm = Apri()
        Dim generico As New FilmProprieta.ProfiloFilm With {.Codice = FilmProprieta.FamigliaPredefinita, .Nome = "G", .LambdaMin = 0.4, .LambdaMax = 0.95, .PorositaOk = 0.85, .PorositaLimite = 1.0}
        Dim altro As New FilmProprieta.ProfiloFilm With {.Codice = "ALTRO", .Nome = "A", .LambdaMin = 0.3, .LambdaMax = 0.6, .ChimicaOk = 0.5, .ChimicaLimite = 0.6}
        Imposta(frm, "cuProfiliFilm", New List(Of FilmProprieta.ProfiloFilm) From {altro, generico})
        frm.cboFamigliaFilm.DataSource = Campo(frm, "cuProfiliFilm")

        ' An unknown code falls back to the default family.
        Chiama(frm, "SelezionaProfiloAutomatico", "NESSUNO")
        Assert.Same(generico, frm.cboFamigliaFilm.SelectedItem)
        Dim stime = CType(Chiama(frm, "StimeProfiloSelezionato", 1.1), List(Of FilmProprieta.StimaFilm))
        Assert.Equal(FilmProprieta.Stima(generico, 1.1).Select(Function(s) s.Nome & s.Livello), stime.Select(Function(s) s.Nome & s.Livello))

        Chiama(frm, "SelezionaProfiloAutomatico", "altro")
        Assert.Equal("ALTRO", CStr(Chiama(frm, "CodiceProfiloSelezionato")))
        stime = CType(Chiama(frm, "StimeProfiloSelezionato", 1.1), List(Of FilmProprieta.StimaFilm))
        Assert.Equal(FilmProprieta.Stima(altro, 1.1).Select(Function(s) s.Nome & s.Livello), stime.Select(Function(s) s.Nome & s.Livello))
    End Sub

    <Fact>
    Public Sub LivelloVOC_SogliaAl90PercentoEOltreIlLimite()
        Dim frm = Apri()
        ' The first category after "none" has a 30 g/L limit.
        frm.cboCategoriaVoc.SelectedIndex = 1
        Assert.Equal(New Integer() {0, 1, 1, 2}, {26.9, 27, 30, 30.1}.Select(Function(v) CInt(Chiama(frm, "LivelloVOC", v))).ToArray())
        frm.cboCategoriaVoc.SelectedIndex = 0
        Assert.Equal(0, CInt(Chiama(frm, "LivelloVOC", 1000.0)))
    End Sub

    <Fact>
    Public Sub ValidazionePercentuale_FuoriCampoRifiutata_ValoreNormalizzato()
        Dim frm = Apri()
        Dim r = Riga(frm, caa.ccm.RA(), 1.0, caa.ccm.QV(), 10.0)
        Dim colonna = frm.dgvFormula.Columns(caa.ccm.QV()).Index
        Dim crea = Function(testo As String) CType(Activator.CreateInstance(GetType(DataGridViewCellValidatingEventArgs), Privato Or BindingFlags.Public, Nothing, New Object() {colonna, 0, testo}, Nothing), DataGridViewCellValidatingEventArgs)
        For Each caso In {("150", True), ("-1", True), ("abc", True), ("12.5", False), ("", False)}
            Dim argomenti = crea(caso.Item1)
            Ambiente.MessaggiDurante(Sub() Chiama(frm, "dgrMateriePrime_CellValidating", frm.dgvFormula, argomenti))
            Assert.Equal(caso.Item2, argomenti.Cancel)
        Next

        ' After the edit the typed text becomes a number and the formula counts as changed.
        r.Cells(colonna).Value = "12.5"
        Chiama(frm, "dgrMateriePrime_CellEndEdit", frm.dgvFormula, New DataGridViewCellEventArgs(colonna, 0))
        Assert.Equal(12.5, r.Cells(colonna).Value)
        Assert.True(CBool(Campo(frm, "cuHasUnsavedChanges")))
    End Sub

    <Fact>
    Public Sub Normalizza_PortaIlTotaleA100InProporzione()
        Dim frm = Apri()
        Riga(frm, caa.ccm.RA(), 1.0, caa.ccm.QV(), 30.0)
        Riga(frm, caa.ccm.RA(), 2.0, caa.ccm.QV(), 20.0)
        Chiama(frm, "btnNormalizza_Click", frm.btnNormalizza, EventArgs.Empty)
        Assert.Equal(New Double() {60, 40}, frm.dgvFormula.Rows.Cast(Of DataGridViewRow).Select(Function(r) CDbl(r.Cells(caa.ccm.QV()).Value)).ToArray())
    End Sub

    <Fact>
    Public Sub SpostaRiga_SuEGiu_PrimaNonSaleUltimaNonScende()
        Dim frm = Apri()
        For Each codice In {"A", "B", "C"}
            Riga(frm, caa.ccm.RA(), 1.0, caa.ccm.mr(), codice)
        Next
        Dim ordine = Function() String.Concat(frm.dgvFormula.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(caa.ccm.mr()).Value)))
        frm.dgvFormula.CurrentCell = frm.dgvFormula.Rows(1).Cells(caa.ccm.mr())
        Chiama(frm, "btnMPSu_Click", frm.btnMPSu, EventArgs.Empty)
        Assert.Equal("BAC", ordine())
        Chiama(frm, "btnMPSu_Click", frm.btnMPSu, EventArgs.Empty)
        Assert.Equal("BAC", ordine())
        frm.dgvFormula.CurrentCell = frm.dgvFormula.Rows(1).Cells(caa.ccm.mr())
        Chiama(frm, "btnMPGiu_Click", frm.btnMPGiu, EventArgs.Empty)
        Assert.Equal("BCA", ordine())
        Chiama(frm, "btnMPGiu_Click", frm.btnMPGiu, EventArgs.Empty)
        Assert.Equal("BCA", ordine())
    End Sub

    <Fact>
    Public Sub AggiornaPrezzi_CostoMedioEPrezziAttualiNelleRighe()
        Dim frm = Apri()
        Riga(frm, caa.ccm.RA(), 1.0, caa.ccm.QV(), 60.0, caa.ccm.nN(), 2.0)
        Riga(frm, caa.ccm.RA(), 2.0, caa.ccm.QV(), 40.0, caa.ccm.nN(), 3.0)
        CType(Campo(frm, "_prezziAttuali"), Dictionary(Of Integer, Double))(1) = 2.2
        Assert.Equal(2.4, CDbl(Chiama(frm, "CostoMedio", False)), 6)
        Assert.Equal(2.52, CDbl(Chiama(frm, "CostoMedio", True)), 6)

        Chiama(frm, "btnAggiornaPrezzi_Click", frm.btnAggiornaPrezzi, EventArgs.Empty)
        Assert.Equal(2.2, CDbl(frm.dgvFormula.Rows(0).Cells(caa.ccm.nN()).Value))
        Assert.Equal(3.0, CDbl(frm.dgvFormula.Rows(1).Cells(caa.ccm.nN()).Value))
        Assert.Equal(Traduzioni.Trad(T.ChiaveNotaPrezziAggiornati), CStr(Chiama(frm, "NoteModifiche")))
    End Sub

    <Fact>
    Public Sub ValidaFormula_SenzaComponenti_NonSalva()
        Dim frm = Apri()
        Dim esito As Boolean = True
        Dim testi = Ambiente.MessaggiDurante(Sub() esito = CBool(Chiama(frm, "SalvaFormula")))
        Assert.False(esito)
        Assert.Equal({Traduzioni.Trad(caa.ccm.TS())}, testi)
    End Sub

    <Fact>
    Public Sub InserisciFormula_LicenzaNonAttiva_NonScriveNulla()
        Dim frm = Apri()
        Dim stato = GetType(A.Licenza).GetField("statoCorrente", BindingFlags.Static Or BindingFlags.NonPublic)
        Dim prima = stato.GetValue(Nothing)
        stato.SetValue(Nothing, New A.Licenza.StatoLicenza With {.Stato = A.Licenza.TipoStato.Scaduta})
        Try
            Dim testi = Ambiente.MessaggiDurante(Sub() Chiama(frm, "InserisciFormula", "Nome", "1"))
            ' Only the licence's own notice: no database error, and no new formula id.
            Assert.Single(testi)
            Assert.Equal(0, CInt(Campo(frm, "idFormulaAperta")))
        Finally
            stato.SetValue(Nothing, prima)
        End Try
    End Sub

    <Fact>
    Public Sub RicalcolaDosiProduzione_DosiPerLaQuantitaEMaterieMancanti()
        Dim frm = Apri()
        Using cn As New Dati.SqliteConnection(A.DatabaseInit.ConnectionString)
            cn.Open()
            Magazzino.CreaTabelleMagazzino(cn)
        End Using
        Ambiente.Esegui("INSERT INTO MagazzinoLotti (RawMaterialID, BatchCode, ReceivedDate, InitialKg, ResidualKg) VALUES (1, 'L1', '2024-01-01', 80, 80)")
        Riga(frm, caa.ccm.RA(), 1.0, caa.ccm.mr(), "M1", caa.ccm.QV(), 75.0)
        Riga(frm, caa.ccm.RA(), 2.0, caa.ccm.mr(), "M2", caa.ccm.QV(), 25.0)
        frm.TextBoxKg.Text = "80"
        Chiama(frm, "RicalcolaDosiProduzione")

        Dim righe = frm.dgvIndurentiDose.Rows.Cast(Of DataGridViewRow).ToList()
        Assert.Equal(New Double() {60, 20}, righe.Select(Function(r) CDbl(r.Cells(caa.ccm.Se()).Value)).ToArray())
        ' Stock: 80 kg of the first material, none of the second, which is the one reported.
        Assert.Equal(New Double() {80, 0}, righe.Select(Function(r) CDbl(r.Cells(clsCostanti.Colonna_Indurente_NecessarioProduzione.Nome).Value)).ToArray())
        Assert.StartsWith(clsCostanti.Testo_PrefissoAttenzione.Valore, frm.txtIndicazioniProduzione.Text)
        Assert.EndsWith("M2", frm.txtIndicazioniProduzione.Text)
    End Sub

    <Fact>
    Public Sub Chiusura_ConModificheNonSalvate_ChiedeERestaAperta()
        Dim frm = Apri()
        Imposta(frm, "cuHasUnsavedChanges", True)
        ' The question box is closed without an answer, which counts as Cancel.
        Dim testi = Ambiente.MessaggiDurante(Sub() frm.Close())
        Assert.Equal({Traduzioni.Trad("FOR-UI-010")}, testi)
        Assert.True(frm.Visible)
        Imposta(frm, "cuHasUnsavedChanges", False)
    End Sub

    <Fact>
    Public Sub AltezzaRigheExcel_RigheDiTestoEAltezzaLimitata()
        ' The export sizes rows from the wrapped lines: 45 characters at width 20 take 3 lines, and
        ' an empty text one; a row never exceeds Excel's 409 points.
        Dim righe = GetType(frmFormule).GetMethod("ContaRighe", BindingFlags.Static Or BindingFlags.NonPublic, Nothing, {GetType(String), GetType(Double)}, Nothing)
        Assert.Equal(3, CInt(righe.Invoke(Nothing, New Object() {New String("x"c, 45), 20.0})))
        Assert.Equal(3, CInt(righe.Invoke(Nothing, New Object() {"ab" & vbLf & vbLf & "cd", 20.0})))
        Assert.Equal(1, CInt(righe.Invoke(Nothing, New Object() {"", 20.0})))
        Dim altezza = GetType(frmFormule).GetMethod("RowHeight", BindingFlags.Static Or BindingFlags.NonPublic)
        Assert.Equal(49.0, CDbl(altezza.Invoke(Nothing, New Object() {3, 15.0, 22.0})))
        Assert.Equal(409.0, CDbl(altezza.Invoke(Nothing, New Object() {100, 15.0, 22.0})))
    End Sub

End Class
