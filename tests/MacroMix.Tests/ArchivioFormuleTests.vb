Imports System.Reflection

''' <summary>
''' Formula archive and versions: the archive's in-memory filter and customer list, the comparison
''' of two formulas (parameter rows and grouping of components), and the comparison of two saved
''' versions in the versions window. All of it runs on tables and objects the test gives, without
''' the hidden SQL.
''' </summary>
Public Class ArchivioFormuleTests

    ''' <summary>
    ''' Instance, Static and NonPublic together let one set of flags find any private member the
    ''' tests reach, whether it is shared or not.
    ''' </summary>
    Private Const Privato As BindingFlags = BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.NonPublic

    ''' <summary>
    ''' Looks the method up by name alone, so it serves only names that are not overloaded:
    ''' Type.GetMethod throws AmbiguousMatchException when two methods share the name, which is why
    ''' RigaParametro passes parameter types instead. An exception raised inside the target reaches
    ''' the test wrapped in TargetInvocationException.
    ''' </summary>
    Private Shared Function Invoca(oggetto As Object, nome As String, ParamArray argomenti As Object()) As Object
        Return oggetto.GetType().GetMethod(nome, Privato).Invoke(oggetto, argomenti)
    End Function

    ''' <summary>An entry of the archive's filter lists (its private item class).</summary>
    Private Shared Function Voce(testo As String, valore As String) As Object
        ' The item class is private and nested, so it is found with NonPublic.
        ' Activator.CreateInstance then needs a public constructor taking the text and the value
        ' in that order.
        Dim tipo As Type = GetType(FrmFormulaArchive).GetNestedType("VoceElenco", BindingFlags.NonPublic)
        Return Activator.CreateInstance(tipo, testo, valore)
    End Function

    ''' <summary>
    ''' Four formulas with the columns the filter reads: 1 draft, 2 approved with a price badge and
    ''' VOC over the limit, 3 obsolete, 4 approved with a materials badge and VOC near the limit.
    ''' </summary>
    Private Shared Function Archivio() As DataTable
        ' The columns follow the order of the values in each Rows.Add below, so adding or moving a
        ' column means editing every row here and in the tests that add rows of their own.
        Dim t As New DataTable
        t.Columns.Add(caa.ccm.mq(), GetType(Integer))
        t.Columns.Add(caa.ccm.NN(), GetType(String))
        t.Columns.Add(FormulaArchivio.cFormNote, GetType(String))
        t.Columns.Add(Customer.cCustVoc, GetType(String))
        t.Columns.Add(FormulaArchivio.cFormProfilo, GetType(String))
        t.Columns.Add(FormulaArchivio.cFormCategoria, GetType(String))
        t.Columns.Add(FormulaArchivio.cFormStato, GetType(String))
        t.Columns.Add(FormulaArchivio.cFormFuoriStdIndicec, GetType(Double))
        t.Columns.Add(FormulaArchivio.cFormFuoriStdModc, GetType(Double))
        t.Columns.Add(Testi.cevColIconaVoc, GetType(Integer))
        ' Row 3 shares customer Rossi, profile P1 and category A with row 1 but is obsolete. The
        ' default exclusion of obsolete rows is what keeps it out of the P1, Rossi,
        ' materials-badge and near-limit expectations further down.
        t.Rows.Add(1, "SMALTO-01", "lucido", "Rossi", "P1", "A", Testi.cevStatoBozza, 0, 0, 0)
        t.Rows.Add(2, "FONDO-02", "per esterni", "Bianchi", "P2", "B", Testi.cevStatoApprovata, 2, 0, 2)
        t.Rows.Add(3, "SMALTO-03", "", "Rossi", "P1", "A", Testi.cevStatoObsoleta, 0, 1, 1)
        t.Rows.Add(4, "PRIMER-04", "", "verdi", "P1", "B", Testi.cevStatoApprovata, 0, 3, 1)
        Return t
    End Function

    ''' <summary>
    ''' An archive window bound to the test's table, its four filter lists filled as CaricaFiltri
    ''' fills them (index 0 is "all"), and the customer list filled from the table.
    ''' </summary>
    Private Shared Function Finestra(tabella As DataTable) As FrmFormulaArchive
        Dim frm As New FrmFormulaArchive()
        ' The empty value marks each list's "all" entry, and those entries sit at index 0.
        Dim tutte As String = Testi.cevCemptystring
        ' Index 3 of this list is the obsolete state, the one the single-state test selects.
        frm.CmbFiltroFamiglia.Items.AddRange({Voce("tutti", tutte), Voce("bozza", Testi.cevStatoBozza), Voce("approvata", Testi.cevStatoApprovata), Voce("obsoleta", Testi.cevStatoObsoleta)})
        frm.CmbFiltroNazione.Items.AddRange({Voce("tutte", tutte), Voce("P1", "P1")})
        ' Index 1 is the VOC "over the limit" entry and index 2 the category B entry, so one list
        ' carries both kinds of filter.
        frm.CmbFiltroNegozio.Items.AddRange({Voce("tutte", tutte), Voce("superano", Testi.cevValFiltroVocSuperano), Voce("B", "B")})
        ' Each list starts on its "all" entry instead of having no selection, so ApplicaFiltri
        ' always finds a chosen item. CmbFiltroAroma is not in this loop because
        ' PopolaComboCategoria fills it from the table.
        For Each combo As ComboBox In {frm.CmbFiltroFamiglia, frm.CmbFiltroNazione, frm.CmbFiltroNegozio}
            combo.SelectedIndex = 0
        Next
        frm.dgvElenco.DataSource = tabella
        Invoca(frm, "PopolaComboCategoria", tabella)
        Return frm
    End Function

    ''' <summary>
    ''' Returns the ids of the rows that pass the table's DefaultView. They are sorted so the
    ''' assertions compare sets without depending on the view's order.
    ''' </summary>
    Private Shared Function Visibili(tabella As DataTable) As Integer()
        Return tabella.DefaultView.Cast(Of DataRowView).Select(Function(r) CInt(r(caa.ccm.mq()))).OrderBy(Function(i) i).ToArray()
    End Function

    <Fact>
    Public Sub Filtro_TuttiGliStati_LasciaFuoriLeObsolete()
        Dim t = Archivio()
        Using frm = Finestra(t)
            ' With "all" states selected the result is {1, 2, 4}: the obsolete row 3 stays hidden
            ' unless its state is chosen.
            Invoca(frm, "ApplicaFiltri")
            Assert.Equal({1, 2, 4}, Visibili(t))
        End Using
    End Sub

    <Fact>
    Public Sub Filtro_StatoScelto_MostraSoloQuelloStato()
        Dim t = Archivio()
        Using frm = Finestra(t)
            frm.CmbFiltroFamiglia.SelectedIndex = 3
            Invoca(frm, "ApplicaFiltri")
            Assert.Equal({3}, Visibili(t))
        End Using
    End Sub

    <Fact>
    Public Sub Filtro_Testo_CercaAncheNelleNoteSenzaBadareAlleMaiuscole()
        Dim t = Archivio()
        Using frm = Finestra(t)
            ' No code contains "ESTERNI", only row 2's note "per esterni" does. The match
            ' therefore covers the notes and ignores case.
            frm.TxtRicerca.Text = "ESTERNI"
            Invoca(frm, "ApplicaFiltri")
            Assert.Equal({2}, Visibili(t))
        End Using
    End Sub

    <Fact>
    Public Sub Filtro_TestoConCaratteriJolly_LiCercaAllaLettera()
        Dim t = Archivio()
        ' Brackets and % have a special meaning in a DataView LIKE pattern. Expecting only row 5
        ' shows that the search text is taken literally.
        t.Rows.Add(5, "RAL[5]%", "", "", "P2", "A", Testi.cevStatoBozza, 0, 0, 0)
        Using frm = Finestra(t)
            frm.TxtRicerca.Text = "[5]%"
            Invoca(frm, "ApplicaFiltri")
            Assert.Equal({5}, Visibili(t))
        End Using
    End Sub

    ''' <summary>
    ''' The expectations follow the badge columns of Archivio. The first check keeps row 2, the only
    ''' one with a nonzero first badge (2). The second keeps row 4, whose second badge is 3; row 3
    ''' has 1 there but is obsolete. The third keeps rows 2 and 4, each having one badge set.
    ''' </summary>
    <Theory>
    <InlineData(1, New Integer() {2})>
    <InlineData(2, New Integer() {4})>
    <InlineData(3, New Integer() {2, 4})>
    Public Sub Filtro_Controllo_TieneSoloLeFormuleConQuelBadge(controllo As Integer, attese As Integer())
        Dim t = Archivio()
        Using frm = Finestra(t)
            Select Case controllo
                Case 1 : frm.ChkSoloAttivi.Checked = True
                Case 2 : frm.ChkSoloFamigliaUtente.Checked = True
                Case 3 : frm.ChkSoloOmologate.Checked = True
            End Select
            Invoca(frm, "ApplicaFiltri")
            Assert.Equal(attese, Visibili(t))
        End Using
    End Sub

    ''' <summary>
    ''' Case 1 selects profile P1, giving rows 1 and 4. Case 2 selects VOC over the limit, giving
    ''' row 2, whose icon is 2. Case 3 selects category B, giving rows 2 and 4. Case 4 selects
    ''' customer Rossi, giving row 1 only. Obsolete row 3 never appears.
    ''' </summary>
    <Theory>
    <InlineData(1, New Integer() {1, 4})>
    <InlineData(2, New Integer() {2})>
    <InlineData(3, New Integer() {2, 4})>
    <InlineData(4, New Integer() {1})>
    Public Sub Filtro_Elenchi_FamigliaVocECliente(caso As Integer, attese As Integer())
        Dim t = Archivio()
        Using frm = Finestra(t)
            Select Case caso
                Case 1 : frm.CmbFiltroNazione.SelectedIndex = 1
                Case 2 : frm.CmbFiltroNegozio.SelectedIndex = 1
                Case 3 : frm.CmbFiltroNegozio.SelectedIndex = 2
                ' FindStringExact gives -1 when "Rossi" is absent, which would leave the list with
                ' no selection rather than fail here.
                Case 4 : frm.CmbFiltroAroma.SelectedIndex = frm.CmbFiltroAroma.FindStringExact("Rossi")
            End Select
            Invoca(frm, "ApplicaFiltri")
            Assert.Equal(attese, Visibili(t))
        End Using
    End Sub

    <Fact>
    Public Sub ElencoClienti_DistintiOrdinatiEScelteConservate()
        Dim t = Archivio()
        Using frm = Finestra(t)
            ' Skip(1) passes over the "all" entry. The three distinct customers follow in sorted
            ' order.
            Assert.Equal({"Bianchi", "Rossi", "verdi"}, frm.CmbFiltroAroma.Items.Cast(Of Object).Skip(1).Select(Function(v) v.ToString()).ToArray())
            ' Index 2 is "Rossi": 0 is "all", 1 is Bianchi.
            frm.CmbFiltroAroma.SelectedIndex = 2
            t.Rows.Add(5, "X", "", "ROSSI", "P1", "A", Testi.cevStatoBozza, 0, 0, 0)
            t.Rows.Add(6, "Y", "", "Azzurri", "P1", "A", Testi.cevStatoBozza, 0, 0, 0)
            Invoca(frm, "PopolaComboCategoria", t)
            ' Five entries are "all" plus Azzurri, Bianchi, Rossi and verdi. ROSSI merges with
            ' Rossi regardless of case, and the earlier spelling and the selection survive the
            ' refill.
            Assert.Equal(5, frm.CmbFiltroAroma.Items.Count)
            Assert.Equal("Rossi", frm.CmbFiltroAroma.SelectedItem.ToString())
        End Using
    End Sub

    ''' <summary>Adds one parameter row to the comparison grid through the private AggiungiRiga.</summary>
    Private Shared Function RigaParametro(frm As FrmFormulaArchive, a As Double?, b As Double?, decimali As Integer, verso As Integer) As DataGridViewRow
        ' The parameter types pick one overload of AggiungiRiga. A Nothing Double? is boxed as
        ' null, which Invoke passes to the nullable parameter.
        Dim metodo = GetType(FrmFormulaArchive).GetMethod("AggiungiRiga", Privato, Nothing, {GetType(String), GetType(Double?), GetType(Double?), GetType(Integer), GetType(Integer)}, Nothing)
        metodo.Invoke(frm, New Object() {"p", a, b, decimali, verso})
        ' The grid's last row is taken as the one just added.
        Return frm.dgvComponenti.Rows(frm.dgvComponenti.Rows.Count - 1)
    End Function

    ''' <summary>
    ''' Row 1 goes from 10 to 8 with direction -1, a fall where lower is better: green background
    ''' and DarkGreen text. Row 2 goes from 10 to 12 with direction -1: red background and Firebrick
    ''' text. Row 3 goes from 10 to 12 with direction +1: green again.
    ''' </summary>
    <Theory>
    <InlineData(10.0, 8.0, -1, 226, 244, 232)>
    <InlineData(10.0, 12.0, -1, 251, 228, 228)>
    <InlineData(10.0, 12.0, 1, 226, 244, 232)>
    Public Sub ConfrontoParametri_VariazioneColorataSecondoIlVerso(a As Double, b As Double, verso As Integer, r As Integer, g As Integer, bl As Integer)
        Using frm As New FrmFormulaArchive()
            Invoca(frm, "inizializzaDataGridViewMP")
            Dim riga = RigaParametro(frm, a, b, 2, verso)
            Assert.Equal(Color.FromArgb(r, g, bl).ToArgb(), riga.DefaultCellStyle.BackColor.ToArgb())
            ' This parses as ((b - a) > 0) = (verso > 0). For the first case, False = False gives
            ' True, so DarkGreen is expected.
            Assert.Equal(If(b - a > 0 = (verso > 0), Color.DarkGreen, Color.Firebrick), riga.Cells(frm.colCodiceCNC.Index).Style.ForeColor)
            Assert.True(riga.Cells(frm.colCodiceCNC.Index).Style.Font.Bold)
        End Using
    End Sub

    <Fact>
    Public Sub ConfrontoParametri_SenzaVersoSoloTestoColorato()
        Using frm As New FrmFormulaArchive()
            ' With direction 0 there is no good or bad side, so no background is set. Only the
            ' text of colComposizione takes a colour.
            Dim riga = RigaParametro(frm, 5.0, 6.0, 1, 0)
            Assert.True(riga.DefaultCellStyle.BackColor.IsEmpty)
            Assert.Equal(Color.FromArgb(25, 65, 105).ToArgb(), riga.Cells(frm.colComposizione.Index).Style.ForeColor.ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub ConfrontoParametri_DifferenzaSottoLeCifreMostrate_NonColora()
        Using frm As New FrmFormulaArchive()
            ' At two decimals the difference 0.004 shows as 0.00, so the change is too small to
            ' colour.
            Dim riga = RigaParametro(frm, 1.234, 1.238, 2, -1)
            Assert.True(riga.DefaultCellStyle.BackColor.IsEmpty)
            Assert.True(riga.Cells(frm.colCodiceCNC.Index).Style.ForeColor.IsEmpty)
        End Using
    End Sub

    <Fact>
    Public Sub ConfrontoParametri_ValoreAZero_NessunaPercentuale()
        Using frm As New FrmFormulaArchive()
            ' A percentage change from 0 would divide by zero, so colComposizione shows the absent
            ' text. The plain difference of 3 in colCodiceCNC is still shown.
            Dim riga = RigaParametro(frm, 0.0, 3.0, 2, 0)
            Assert.Equal(MacroMix.My.Resources.TestoAssente, riga.Cells(frm.colComposizione.Index).Value)
            Assert.NotEqual(MacroMix.My.Resources.TestoAssente, riga.Cells(frm.colCodiceCNC.Index).Value)
        End Using
    End Sub

    <Fact>
    Public Sub ConfrontoParametri_ValoreMancante_NessunaDifferenza()
        Using frm As New FrmFormulaArchive()
            ' With the first value missing, its cell shows the missing text, and neither a
            ' difference nor a colour is given.
            Dim riga = RigaParametro(frm, Nothing, 3.0, 2, -1)
            Assert.Equal(MacroMix.My.Resources.TestoMancante, riga.Cells(frm.colUnitaMisura.Index).Value)
            Assert.Equal(MacroMix.My.Resources.TestoAssente, riga.Cells(frm.colCodiceCNC.Index).Value)
            Assert.True(riga.DefaultCellStyle.BackColor.IsEmpty)
        End Using
    End Sub

    <Fact>
    Public Sub ConfrontoComponenti_QuoteRiportateACentoEChiaviUniteSenzaMaiuscole()
        Dim tipo As Type = GetType(FrmFormulaArchive).GetNestedType("IngredienteMP", BindingFlags.NonPublic)
        ' The element type is private, so the list is built with MakeGenericType and filled
        ' through reflection.
        Dim elenco = Activator.CreateInstance(GetType(List(Of )).MakeGenericType(tipo))
        For Each dose In {("TIO2", "Biossido", 30.0), ("tio2", "altro nome", 10.0), ("RES1", "Resina", 40.0)}
            Dim ing = Activator.CreateInstance(tipo)
            tipo.GetField("Codice").SetValue(ing, dose.Item1)
            tipo.GetField("Descrizione").SetValue(ing, dose.Item2)
            tipo.GetField("Dose").SetValue(ing, dose.Item3)
            elenco.GetType().GetMethod("Add").Invoke(elenco, {ing})
        Next
        ' Invoke is given Nothing as the target because RaggruppaPercentuali is shared.
        Dim gruppi = CType(GetType(FrmFormulaArchive).GetMethod("RaggruppaPercentuali", Privato).Invoke(Nothing, {elenco}), IDictionary)
        ' The doses total 30 + 10 + 40 = 80. TIO2 and tio2 join into 40, and 40 / 80 × 100 = 50.
        ' RES1 is also 40 / 80 × 100 = 50.
        Assert.Equal(2, gruppi.Count)
        ' Looking up "TiO2", a spelling used by neither entry, works only if the dictionary
        ' compares keys without regard to case. The description kept is that of the first entry.
        Dim biossido = gruppi("TiO2")
        Assert.Equal(50.0, CDbl(tipo.GetField("Dose").GetValue(biossido)), 6)
        Assert.Equal("Biossido", tipo.GetField("Descrizione").GetValue(biossido))
        Assert.Equal(50.0, CDbl(tipo.GetField("Dose").GetValue(gruppi("RES1"))), 6)
    End Sub

    ''' <summary>
    ''' Each tuple gives, in order, the raw material id, the code and the percentage of one row.
    ''' </summary>
    Private Shared Function Versione(id As Integer, numero As Integer, costo As Double, ParamArray righe As (Integer, String, Double)()) As VersioniFormule.VersioneFormula
        Dim v As New VersioniFormule.VersioneFormula With {.ID = id, .Numero = numero, .CostoKg = costo}
        For Each r In righe
            v.Righe.Add(New VersioniFormule.RigaVersioneFormula With {.RawMaterialID = r.Item1, .Codice = r.Item2, .Percentuale = r.Item3})
        Next
        Return v
    End Function

    ''' <summary>The versions window filled with the given versions, the first being the current one.</summary>
    Private Shared Function FinestraVersioni(puoModificare As Boolean, ParamArray versioni As VersioniFormule.VersioneFormula()) As FrmVersioniFormula
        Dim frm As New FrmVersioniFormula(7, "F", puoModificare)
        ' Setting _versioni directly skips loading from the database, and RiempiVersioni fills the
        ' grids from this list.
        GetType(FrmVersioniFormula).GetField("_versioni", Privato).SetValue(frm, versioni.ToList())
        Invoca(frm, "RiempiVersioni")
        Return frm
    End Function

    <Fact>
    Public Sub Versioni_ConfrontoRighe_VariateRimosseAggiunte()
        ' TIO2 changes from 12.5 to 12.75. CAR2 appears only in the earlier version and ADD3 only
        ' in the current one. SOLV differs by 0.0004.
        Dim corrente = Versione(20, 2, 4.2, (1, "TIO2", 12.75), (3, "ADD3", 5.0), (4, "SOLV", 30.0))
        Dim precedente = Versione(10, 1, 4.0, (1, "TIO2", 12.5), (2, "CAR2", 8.0), (4, "SOLV", 30.0004))
        Using frm = FinestraVersioni(True, corrente, precedente)
            ' Rows are keyed by the code in cell 0. ToDictionary would throw if two rows shared a
            ' code.
            Dim righe = frm.dgvConfronto.Rows.Cast(Of DataGridViewRow).ToDictionary(Function(r) CStr(r.Cells(0).Value), Function(r) r)
            Assert.Equal(4, righe.Count)
            Assert.Equal(Color.FromArgb(253, 240, 220).ToArgb(), righe("TIO2").DefaultCellStyle.BackColor.ToArgb())
            Assert.Equal(Color.FromArgb(251, 232, 230).ToArgb(), righe("CAR2").DefaultCellStyle.BackColor.ToArgb())
            Assert.Equal(Color.FromArgb(226, 244, 232).ToArgb(), righe("ADD3").DefaultCellStyle.BackColor.ToArgb())
            ' The 0.0004 change on SOLV counts as no change: the row has no colour and its cell 4
            ' is empty.
            Assert.True(righe("SOLV").DefaultCellStyle.BackColor.IsEmpty)
            Assert.Equal("", righe("SOLV").Cells(4).Value)
            Assert.Equal(5, frm.dgvValori.Rows.Count)
        End Using
    End Sub

    <Theory>
    <InlineData(True, True)>
    <InlineData(False, False)>
    Public Sub Versioni_Ripristino_SoloDiUnaVersionePrecedenteConPermesso(puoModificare As Boolean, atteso As Boolean)
        ' There are two versions, so an earlier one exists, and the button follows the permission
        ' alone.
        Using frm = FinestraVersioni(puoModificare, Versione(20, 2, 4.0), Versione(10, 1, 4.0))
            Assert.Equal(atteso, frm.btnRipristina.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub Versioni_UnaSolaVersione_NonSiRipristina()
        ' With only the current version there is nothing earlier to restore, so the button stays
        ' disabled even with permission.
        Using frm = FinestraVersioni(True, Versione(20, 2, 4.0))
            Assert.False(frm.btnRipristina.Enabled)
        End Using
    End Sub

End Class
