Imports System.Reflection

''' <summary>Raw materials window: row validation before save, typed numbers, usage filter, closing with changes.</summary>
Public Class MateriePrimeTests

    ''' <summary>
    ''' Invokes a non-public instance method by name through reflection; any exception thrown inside
    ''' reaches the test wrapped in a TargetInvocationException.
    ''' </summary>
    Private Shared Function Chiama(f As FrmMateriePrime, nome As String, ParamArray argomenti() As Object) As Object
        Return GetType(FrmMateriePrime).GetMethod(nome, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, argomenti)
    End Function

    ''' <summary>
    ''' Sets a non-public field, for example dtMaterie, so the form works on the test table instead
    ''' of data it would otherwise load.
    ''' </summary>
    Private Shared Sub Imposta(f As FrmMateriePrime, campo As String, valore As Object)
        GetType(FrmMateriePrime).GetField(campo, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(f, valore)
    End Sub

    ''' <summary>A materials table with the columns the validation reads, one saved valid row, bound to the grid.</summary>
    Private Shared Function TabellaMaterie(f As FrmMateriePrime) As DataTable
        ' Columns in order: the Long ID, two String columns and five Double columns. The row
        ' values that follow must match this order.
        Dim t As New DataTable()
        t.Columns.Add(Costanti.COL_ID_MP, GetType(Long))
        For Each c In {Costanti.COL_COD_MP_INTERNAL, Costanti.COL_NOME_MP}
            t.Columns.Add(c, GetType(String))
        Next
        For Each c In {Costanti.COL_PREZZO_1KG_MP, Costanti.COL_VOLUME_KG_M3_MP, Costanti.COL_DENSITA_KG_DM3_MP, caa.ccm.qt(), caa.ccm.qU()}
            t.Columns.Add(c, GetType(Double))
        Next
        ' The saved row's values are price 2.5, volume 1.0, density 4.1, then 100 and 0 for the
        ' two caa.ccm columns.
        t.Rows.Add(1L, "MP-1", "Biossido", 2.5, 1.0, 4.1, 100.0, 0.0)
        ' AcceptChanges marks the row as Unchanged, like a row already saved. The validation skips
        ' rows in that state.
        t.AcceptChanges()
        Imposta(f, "dtMaterie", t)
        f.dgvMateriePrime.DataSource = t
        Return t
    End Function

    ''' <summary>
    ''' Each case gives a column, a value that breaks its rule, and the message expected. The
    ''' accepting test shows the bounds that still pass: price 0, volume 0.001, density 14.0, and
    ''' 100 in caa.ccm.qU.
    ''' </summary>
    Public Shared Iterator Function RigheNonValide() As IEnumerable(Of Object())
        ' Costanti.Vuoto is the program's empty text.
        Yield {Costanti.COL_COD_MP_INTERNAL, Costanti.Vuoto, Costanti.MSG_VAL_MP_COD_EMPTY}
        ' " mp-1 " must be reported as a duplicate of the saved "MP-1", so the code comparison
        ' trims spaces and ignores case.
        Yield {Costanti.COL_COD_MP_INTERNAL, " mp-1 ", Costanti.MSG_VAL_MP_COD_DUP}
        Yield {Costanti.COL_NOME_MP, Costanti.Vuoto, Costanti.MSG_VAL_MP_NAME_EMPTY}
        Yield {Costanti.COL_PREZZO_1KG_MP, -0.01, Costanti.MSG_VAL_MP_PRICE_NEG}
        Yield {Costanti.COL_VOLUME_KG_M3_MP, 0.0, Costanti.MSG_VAL_MP_VOLUME}
        Yield {Costanti.COL_DENSITA_KG_DM3_MP, 14.5, Costanti.MSG_VAL_MP_DENSITY}
        Yield {caa.ccm.qU(), 100.5, Costanti.MSG_VAL_MP_COMP}
    End Function

    <Theory>
    <MemberData(NameOf(RigheNonValide))>
    Public Sub ValidazioneRifiutaLaRigaAggiuntaConUnValoreFuoriRegola(colonna As String, valore As Object, messaggio As String)
        Using f As New FrmMateriePrime()
            Dim t = TabellaMaterie(f)
            ' A new row, in the Added state, that is valid in every column; the next line then
            ' breaks exactly one rule in it.
            Dim nuova = t.Rows.Add(0L, "MP-2", "Talco", 1.2, 1.0, 2.7, 50.0, 40.0)
            nuova(colonna) = valore
            Dim esito As Boolean = True
            ' Collects the message texts shown while the validation runs; esito starts True so
            ' that a False result can only come from the validation.
            Dim testi = MessaggiDurante(Sub() esito = CBool(Chiama(f, "ValidaProgressiviMPRows")))
            Assert.False(esito)
            Assert.Single(testi)
            ' Compared with Contains against the translated text, so the message shown may carry
            ' more than the translated constant.
            Assert.Contains(Traduzioni.Trad(messaggio), testi(0))
            ' The offending row is brought into view.
            Assert.Same(nuova, CType(f.dgvMateriePrime.CurrentRow.DataBoundItem, DataRowView).Row)
        End Using
    End Sub

    <Fact>
    Public Sub ValidazioneAccettaRigheNeiLimitiEIgnoraQuelleNonModificate()
        Using f As New FrmMateriePrime()
            Dim t = TabellaMaterie(f)
            ' The saved row breaks the density rule but is unchanged, so it is not checked.
            t.Rows(0)(Costanti.COL_DENSITA_KG_DM3_MP) = 20.0
            t.AcceptChanges()
            ' An added row sitting exactly at the accepted bounds: price 0, volume 0.001, density
            ' 14.0, 0 and 100.
            t.Rows.Add(0L, "MP-2", "Talco", 0.0, 0.001, 14.0, 0.0, 100.0)
            Dim esito As Boolean = False
            Assert.Empty(MessaggiDurante(Sub() esito = CBool(Chiama(f, "ValidaProgressiviMPRows"))))
            Assert.True(esito)
        End Using
    End Sub

    ''' <summary>
    ''' Each case gives the column type, the typed text, whether parsing is applied, and the
    ''' resulting value. Blank text becomes 0.0, "2.5" into a Long column ends as 2, and text that
    ''' is not a number is left unapplied with the text unchanged.
    ''' </summary>
    Public Shared Iterator Function ValoriDigitati() As IEnumerable(Of Object())
        Yield {GetType(Double), "1.5", True, 1.5}
        Yield {GetType(Double), "  ", True, 0.0}
        Yield {GetType(Long), "2.5", True, 2L}
        Yield {GetType(Double), "abc", False, "abc"}
    End Function

    <Theory>
    <MemberData(NameOf(ValoriDigitati))>
    Public Sub CellaNumericaConverteIlTestoDigitato(tipo As Type, testo As String, applicato As Boolean, atteso As Object)
        Using f As New FrmMateriePrime()
            Dim t As New DataTable()
            t.Columns.Add("Valore", tipo)
            Imposta(f, "dtMaterie", t)
            ' The grid column points at Valore, the table column whose type tipo sets; the event
            ' is raised for row 0, column 0.
            f.dgvMateriePrime.Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = "Valore"})
            Dim e As New DataGridViewCellParsingEventArgs(0, 0, testo, tipo, New DataGridViewCellStyle())
            Chiama(f, "dMateriePrime_CellParsing", f.dgvMateriePrime, e)
            Assert.Equal(applicato, e.ParsingApplied)
            Assert.Equal(atteso, e.Value)
        End Using
    End Sub

    <Fact>
    Public Sub FiltroUtilizzoMostraSoloIGruppiDiColonnePertinenti()
        Using f As New FrmMateriePrime()
            Dim t As New DataTable()
            ' A usage value that exists only in the data, not among the known usages.
            t.Columns.Add(caa.ccm.Qu(), GetType(String))
            t.Rows.Add("Solo nei dati")
            Imposta(f, "dtMaterie", t)
            ' Three grid columns named by caa.ccm members; choosing a usage shows or hides them.
            For Each nome In {caa.ccm.acj(), caa.ccm.abD(), caa.ccm.qs()}
                f.dgvMateriePrime.Columns.Add(nome, nome)
            Next
            Chiama(f, "CaricaFiltroUtilizzo")
            ' The "all" entry, the known usages, then the usage found only in the data.
            Assert.Equal(12, f.cmbXFornStato.Items.Count)
            Assert.Equal("Solo nei dati", f.cmbXFornStato.Items(11))
            ' Choosing this usage hides the caa.ccm.acj() column and keeps the other two visible.
            f.cmbXFornStato.SelectedItem = caa.ccm.u()
            Chiama(f, "AggiornaColonneVisibili")
            Assert.False(f.dgvMateriePrime.Columns(caa.ccm.acj()).Visible)
            Assert.True(f.dgvMateriePrime.Columns(caa.ccm.abD()).Visible)
            Assert.True(f.dgvMateriePrime.Columns(caa.ccm.qs()).Visible)
            ' A usage found only in the data narrows nothing.
            f.cmbXFornStato.SelectedIndex = 11
            Chiama(f, "AggiornaColonneVisibili")
            Assert.True(f.dgvMateriePrime.Columns(caa.ccm.acj()).Visible)
            ' The rebuilt list keeps the chosen usage selected.
            Chiama(f, "CaricaFiltroUtilizzo")
            Assert.Equal("Solo nei dati", f.cmbXFornStato.SelectedItem)
        End Using
    End Sub

    <Fact>
    Public Sub ChiusuraConModificheChiedeEAnnullaRestaAperta()
        Using f As New FrmMateriePrime()
            Dim t = TabellaMaterie(f)
            ' Closing only asks about changes when puoModificare is set; the same event args are
            ' reused for both calls.
            Imposta(f, "puoModificare", True)
            Dim chiusura As New FormClosingEventArgs(CloseReason.UserClosing, False)
            ' With no pending changes, no question is shown and Cancel stays False.
            Assert.Empty(MessaggiDurante(Sub() Chiama(f, "FrmMateriePrime_FormClosing", f, chiusura)))
            Assert.False(chiusura.Cancel)
            ' Editing the saved row creates the pending change that makes the next close ask.
            t.Rows(0)(Costanti.COL_NOME_MP) = "Biossido di titanio"
            ' Closing the question without an answer is Cancel: the window stays open.
            Assert.Single(MessaggiDurante(Sub() Chiama(f, "FrmMateriePrime_FormClosing", f, chiusura)))
            Assert.True(chiusura.Cancel)
        End Using
    End Sub

    <Fact>
    Public Sub SelezioneMateriaElencaLaTabellaInOrdineDiCodiceConLeNote()
        DbNuovo()
        ' A table with the names the selection window queries, holding two rows whose codes differ
        ' in case.
        Esegui("CREATE TABLE NomeTabellaAnagraficaMateriePrime (NomeColonnaId INTEGER, NomeColonnaCodice TEXT, NomeColonnaCategoria TEXT, NomeColonnaSottoCategoria TEXT, NomeColonnaCostoKg REAL, NomeColonnaNoteTecniche TEXT);" &
               "INSERT INTO NomeTabellaAnagraficaMateriePrime VALUES (7, 'mp-b', 'Pigmenti', 'Bianchi', 3.5, ''), (8, 'MP-A', 'Pigmenti', 'Bianchi', 1.25, 'Rutilo')")
        Using f As New FrmSelectRawMaterial()
            ' No message may appear while the window loads its list.
            Assert.Empty(MessaggiDurante(Sub() f.Show()))
            Assert.Equal(2, f.dgvMaterials.Rows.Count)
            ' The code sorts without regard to case.
            Assert.Equal("MP-A", f.dgvMaterials.Rows(0).Cells("NomeColonnaCodice").Value)
            ' The notes "Rutilo" belong to MP-A, so the first row in the sorted list is the one
            ' shown as selected.
            Assert.Equal("Rutilo", f.txtTechnicalNotes.Text)
        End Using
    End Sub

    <Fact>
    Public Sub GraficoCostiSvuotatoNonCercaIPuntiDelDisegnoPrecedente()
        ' This test has no assertion: it passes only if no mouse move throws.
        Using f As New Form() With {.Size = New Size(800, 400)}
            Dim grafico As New GraficoCosti() With {.Dock = DockStyle.Fill}
            f.Controls.Add(grafico)
            f.Show()
            grafico.ImpostaDati({New GraficoCosti.PuntoCosto With {.Data = Today.AddMonths(-6), .Costo = 2.0},
                                 New GraficoCosti.PuntoCosto With {.Data = Today.AddMonths(-3), .Costo = 2.5},
                                 New GraficoCosti.PuntoCosto With {.Data = Today.AddMonths(-1), .Costo = 3.0}}, "EUR")
            ' Refresh forces a paint, so the chart holds point positions from the three-point
            ' drawing before it is emptied.
            grafico.Refresh()
            ' Another material without prices is chosen, and the mouse crosses the chart before it is painted again.
            grafico.Svuota("")
            ' OnMouseMove is protected on Control, so it is reached through reflection. It is
            ' called every 4 pixels across the full width at mid height.
            Dim movimento = GetType(Control).GetMethod("OnMouseMove", BindingFlags.NonPublic Or BindingFlags.Instance)
            For x = 0 To grafico.Width Step 4
                movimento.Invoke(grafico, {New MouseEventArgs(MouseButtons.None, 0, x, grafico.Height \ 2, 0)})
            Next
        End Using
    End Sub

End Class
