' Builds the summary panel for the formula selected in the archive grid, opens that formula in
' frmFormule, and archives formulas. MostraRiepilogoFormula reads the current grid row and turns
' its columns into tiles (Riquadro) and sections (Sezione), which it hands to ucTotali.Imposta in
' one call. Opening and archiving start from the grid's click, double-click and keyboard handlers
' and from two buttons, and each path reloads the grid with CaricaGrigliaFormule afterwards.
' ArchiviaFormula runs three parameterised SQLite statements and a log insert through
' RegistraOperazione inside one transaction, rolling back and rethrowing on any failure. The
' nested classes hold record, list-item and ingredient data.
Imports MacroMix.Dati

Partial Public Class FrmFormulaArchive
    Inherits Form

#Region " APERTURA FORMULA NEL RIEPILOGO "

    ''' <summary>
    ''' Legge i dati della riga attiva nella griglia e popola il pannello
    ''' Riepilogo.
    ''' </summary>
    Private Sub MostraRiepilogoFormula()
        ' RigaCorrente gives the selected row; with no selection the panel shows a message and
        ' nothing else is read.
        Dim rigaSel As DataRowView = RigaCorrente()
        If rigaSel Is Nothing Then
            ucTotali.MostraMessaggio(Traduzioni.Trad(caa.ccm.pN()), Traduzioni.Trad(caa.ccm.qA()))
            Return
        End If

        ' Any exception while reading or formatting a column is caught at the end and shown in the
        ' panel instead of propagating to the caller.
        Try
            ' The Oj column also feeds the last-update row below. When it equals caa.ccm.Bv(),
            ' every tile shows placeholder instead of its number, and that row is shown in
            ' mClrStileAccentoRosso.
            Dim valoriVisibili As Boolean = Convert.ToString(rigaSel(caa.ccm.Oj())) <> caa.ccm.Bv()
            ' ── Valori numerici dalla DataGridView ───────────────────
            Dim costoMP As Double = NumR(rigaSel(caa.ccm.nN()))
            Dim prezzoFinito As Double = NumR(rigaSel(caa.ccm.nn()))
            Dim densita As Double = NumR(rigaSel(caa.ccm.Ok()))
            Dim vocGL As Double = NumR(rigaSel(caa.ccm.OL()))
            Dim pvc As Double = NumR(rigaSel(caa.ccm.Ol()))
            Dim cpvc As Double = NumR(rigaSel(caa.ccm.OM()))
            ' CInt rounds the Double to the nearest whole number, with ties to even, so the
            ' outcome is compared against 1 and 2 as an integer.
            Dim esitoVoc As Integer = CInt(NumR(rigaSel(caa.ccm.[On]())))
            ' LimitiVOC.Trova can return Nothing, and every later use of vocCat checks for that
            ' first.
            Dim vocCat As LimitiVOC.CategoriaVOC = LimitiVOC.Trova(Convert.ToString(rigaSel(caa.ccm.Op())))
            Dim vocRelativo As Integer = CInt(NumR(rigaSel(caa.ccm.nk())))
            Dim vocAssoluto As Integer = CInt(NumR(rigaSel(caa.ccm.QA())))
            Dim placeholder As String = caa.ccm.[on]()

            ' ── Riquadro riepilogo ───────────────────────────────────
            Dim bRiepilogo As New RiepilogoFormula.Riquadro With {
        .Titolo = Traduzioni.Trad(caa.ccm.qa()),
        .Valore = If(valoriVisibili, Moneta.Formatta(costoMP, caa.ccm.no()), placeholder),
        .Unita = caa.ccm.qB(),
        .Colore = mClrStileAccentoVerde
    }
            ' The markup is computed against the raw-material cost, and a zero cost yields 0 to
            ' avoid a division by zero. E.g. cost 10 and price 15 give (15 - 10) / 10 * 100 = 50,
            ' which is above 0, so the note uses mClrStileAccentoRosso.
            If vocRelativo > 0 AndAlso prezzoFinito > 0 Then
                Dim markupRif As Double = If(costoMP > 0, (prezzoFinito - costoMP) / costoMP * 100, 0R)
                bRiepilogo.Nota = Traduzioni.Trad(caa.ccm.qb()) & caa.ccm.dw() & prezzoFinito.ToString(caa.ccm.no()) & caa.ccm.ez() & markupRif.ToString(caa.ccm.nQ()) & caa.ccm.qC()
                bRiepilogo.ColoreNota = If(markupRif > 0, mClrStileAccentoRosso, mClrStileAccentoVerde)
            End If

            ' Outcome 2 wins over outcome 1, and both win over the category check. The mClrStileIntestazione colour
            ' applies only when no category was found.
            Dim statoVoc As Color = If(esitoVoc = 2, mClrStileAccentoRosso,
                                   If(esitoVoc = 1, mClrStileAccentoArancio,
                                   If(vocCat Is Nothing, mClrStileIntestazione,
                                      mClrStileAccentoVerde)))
            Dim bVOC As New RiepilogoFormula.Riquadro With {
        .Titolo = caa.ccm.OL(),
        .Valore = If(valoriVisibili, vocGL.ToString(caa.ccm.[Or]()), placeholder),
        .Unita = caa.ccm.qc(),
        .Colore = statoVoc
    }
            ' The verdict text follows the same precedence as statoVoc: outcome 2, then outcome 1,
            ' then the third text. The note reuses the tile colour.
            If vocCat IsNot Nothing AndAlso valoriVisibili Then
                bVOC.Nota = caa.ccm.qD() & vocCat.LimiteGL.ToString(caa.ccm.[Or]()) & caa.ccm.qd() &
            If(esitoVoc = 2, Traduzioni.Trad(caa.ccm.QC()),
            If(esitoVoc = 1, Traduzioni.Trad(caa.ccm.Qc()), Traduzioni.Trad(caa.ccm.qE())))
                bVOC.ColoreNota = statoVoc
            End If

            ' Unlike the other tiles, this one uses a fixed RGB colour rather than one of the
            ' style fields.
            Dim bUtile As New RiepilogoFormula.Riquadro With {
        .Titolo = Traduzioni.Trad(caa.ccm.qe()),
        .Valore = If(valoriVisibili, pvc.ToString(caa.ccm.OS()), placeholder),
        .Unita = caa.ccm.qF(),
        .Colore = System.Drawing.Color.FromArgb(&H7B, &H61, &HC8)
    }
            ' Without the cpvc > 0 guard, the ratio would divide by zero.
            If valoriVisibili AndAlso cpvc > 0 Then
                ' Guarded by cpvc > 0. E.g. 45 over 50 gives 90, shown in mClrStileAccentoArancio; above
                ' 100 it is mClrStileAccentoRosso, below 90 mClrStileAccentoGrigio.
                Dim incidenza As Double = pvc / cpvc * 100
                bUtile.Nota = Traduzioni.Trad(caa.ccm.qf()) & caa.ccm.dw() & incidenza.ToString(caa.ccm.[Or]()) & caa.ccm.qF()
                bUtile.ColoreNota = If(incidenza > 100, mClrStileAccentoRosso,
                                If(incidenza >= 90, mClrStileAccentoArancio, mClrStileAccentoGrigio))
            End If

            ' The tile order is cost, density, VOC and then pvc.
            Dim riquadri As New List(Of RiepilogoFormula.Riquadro) From {
        bRiepilogo,
        New RiepilogoFormula.Riquadro With {
            .Titolo = Traduzioni.Trad(caa.ccm.OB()),
            .Valore = If(valoriVisibili, densita.ToString(caa.ccm.no()), placeholder),
            .Unita = caa.ccm.qG(),
            .Colore = mClrStileIntestazione
        },
        bVOC,
        bUtile
    }

            ' inc is a small local factory that builds a Riga from a label and a value.
            Dim inc = Function(et As String, val As String) New RiepilogoFormula.Riga With {.Etichetta = et, .Valore = val}
            Dim sezInfo As New RiepilogoFormula.Sezione With {.Titolo = Traduzioni.Trad(caa.ccm.qg())}
            Dim statoFormula As String = Convert.ToString(rigaSel(caa.ccm.NU()))
            ' The first info row has the caa.ccm.Bv() value and carries the formula state as an
            ' upper-case badge, coloured by Colore.
            Dim infoInserimento As RiepilogoFormula.Riga = inc(Traduzioni.Trad(caa.ccm.nY()), caa.ccm.Bv())
            infoInserimento.Badge = EtichettaStato(statoFormula).ToUpper()
            infoInserimento.ColoreBadge = Colore(statoFormula)
            sezInfo.Righe.Add(infoInserimento)
            ' The extra row appears only for formulas in state caa.ccm.ng().
            If statoFormula = caa.ccm.ng() Then
                sezInfo.Righe.Add(inc(Traduzioni.Trad(caa.ccm.OG()),
                          Convert.ToString(rigaSel(caa.ccm.Nu())) & caa.ccm.qH() & FormattaData(Convert.ToString(rigaSel(caa.ccm.NV())))))
            End If
            sezInfo.Righe.Add(inc(Traduzioni.Trad(caa.ccm.qh()), FormattaData(Convert.ToString(rigaSel(caa.ccm.Nt())))))
            ' When values are hidden, the row shows the translated caa.ccm.qi() text instead of a
            ' date.
            Dim rigaAgg As RiepilogoFormula.Riga = inc(Traduzioni.Trad(caa.ccm.qI()),
                            If(valoriVisibili, FormattaData(Convert.ToString(rigaSel(caa.ccm.Oj()))), Traduzioni.Trad(caa.ccm.qi())))
            If Not valoriVisibili Then rigaAgg.Colore = mClrStileAccentoRosso
            sezInfo.Righe.Add(rigaAgg)
            ' The category row combines letter, type and GL limit, and it is added only when a
            ' category was found.
            If vocCat IsNot Nothing Then sezInfo.Righe.Add(inc(Traduzioni.Trad(caa.ccm.Oe()),
                      vocCat.Lettera & caa.ccm.qJ() & vocCat.Tipo & caa.ccm.qj() & vocCat.LimiteGL.ToString(caa.ccm.[Or]()) & caa.ccm.Oc()))
            ' The relative and absolute counts are added only when they are positive, in orange
            ' and red respectively.
            If vocRelativo > 0 Then
                Dim rigaVR As RiepilogoFormula.Riga = inc(Traduzioni.Trad(caa.ccm.Qa()), vocRelativo.ToString())
                rigaVR.Colore = mClrStileAccentoArancio
                sezInfo.Righe.Add(rigaVR)
            End If

            If vocAssoluto > 0 Then
                Dim rigaVA As RiepilogoFormula.Riga = inc(Traduzioni.Trad(caa.ccm.QB()), vocAssoluto.ToString())
                rigaVA.Colore = mClrStileAccentoRosso
                sezInfo.Righe.Add(rigaVA)
            End If

            Dim sezioni As New List(Of RiepilogoFormula.Sezione) From {sezInfo}

            ' The ingredients are loaded by the id in column mq. They feed both the category
            ' breakdown and the top-ingredients list.
            Dim mp As List(Of IngredienteMP) = ComponentiFormula(Convert.ToInt32(rigaSel(caa.ccm.mq())))
            Dim totDose As Double = 0R
            ' The grouping ignores case, and each key is trimmed after replacing a Nothing type
            ' with caa.ccm.Bv(). E.g. doses 60 "A", 30 "a " and 10 "B" give A = 90 and B = 10.
            Dim perTipo As New Dictionary(Of String, Double)(StringComparer.OrdinalIgnoreCase)
            For Each ing As IngredienteMP In mp
                totDose += ing.Dose
                Dim chiave As String = If(ing.Tipo, caa.ccm.Bv()).Trim()
                If perTipo.ContainsKey(chiave) Then
                    perTipo(chiave) += ing.Dose
                Else
                    perTipo(chiave) = ing.Dose
                End If
            Next

            ' Both ingredient sections are skipped when there are no ingredients or the total dose
            ' is zero, which also keeps the divisions below from dividing by zero.
            If mp.Count > 0 AndAlso totDose > 0R Then
                Dim sezMP As New RiepilogoFormula.Sezione With {.Titolo = Traduzioni.Trad(caa.ccm.qK())}
                Dim tipiOrd As New List(Of KeyValuePair(Of String, Double))(perTipo)
                ' The groups are sorted by summed dose, largest first. With the example above, A
                ' shows 90 percent with a bar of 0.9 and B shows 10 percent with a bar of 0.1.
                tipiOrd.Sort(Function(p1, p2) p2.Value.CompareTo(p1.Value))
                For Each gt As KeyValuePair(Of String, Double) In tipiOrd
                    Dim barra As RiepilogoFormula.Riga = inc(TraduciCategoria(gt.Key), (gt.Value / totDose * 100).ToString(caa.ccm.OS()) & caa.ccm.op())
                    barra.Barra = gt.Value / totDose
                    barra.ColoreBarra = ColoreCategoria(gt.Key)
                    sezMP.Righe.Add(barra)
                Next

                sezioni.Add(sezMP)
                Dim sezTop As New RiepilogoFormula.Sezione With {.Titolo = Traduzioni.Trad(caa.ccm.qk())}
                ' Bars are scaled to the first ingredient's dose, so that one gets a full bar. At
                ' most the first five entries are listed, in the order ComponentiFormula returns them.
                Dim doseMax As Double = mp(0).Dose
                For i As Integer = 0 To Math.Min(5, mp.Count) - 1
                    Dim ing As IngredienteMP = mp(i)
                    ' The text shows the share of the total dose, while the bar length is relative
                    ' to doseMax, so the two can differ for the same ingredient.
                    Dim barra As RiepilogoFormula.Riga = inc(ing.Codice & caa.ccm.qH() & ing.Descrizione, (ing.Dose / totDose * 100).ToString(caa.ccm.FA()) & caa.ccm.op())
                    barra.Barra = If(doseMax > 0R, ing.Dose / doseMax, 0R)
                    barra.ColoreBarra = ColoreCategoria(ing.Tipo)
                    sezTop.Righe.Add(barra)
                Next

                sezioni.Add(sezTop)
            End If
            ' ── Imposta il pannello ──
            ucTotali.Imposta(
                Convert.ToString(rigaSel(caa.ccm.NN())) & caa.ccm.qL() & Convert.ToString(rigaSel(caa.ccm.NS())),
                riquadri, sezioni)

        Catch ex As Exception
            ' The same caa.ccm.pN() title is used as for a missing selection, with the exception
            ' text as the body.
            ucTotali.MostraMessaggio(Traduzioni.Trad(caa.ccm.pN()), ex.Message)
        End Try
    End Sub

    ''' <summary> Converte la data dal formato del DB al formato di visualizzazione. </summary>
    Private Shared Function FormattaData(ByVal testo As String) As String
        ' Blank input gives the same placeholder string that hidden tiles use.
        If String.IsNullOrWhiteSpace(testo) Then Return caa.ccm.[on]()
        Dim data As Date
        ' The text must match format bP exactly under the invariant culture; text that does not
        ' parse is returned unchanged rather than failing.
        If Date.TryParseExact(testo, caa.ccm.bP(), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, data) Then
            Return data.ToString(caa.ccm.OI())
        End If
        Return testo
    End Function

#End Region

#Region " APERTURA DA GRIGLIA "

    ''' <summary> Click → apre frmFormule. </summary>
    Private Sub Griglia_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAggiungiElenco.Click
        ApriFormulaSelezionata()
    End Sub

    ''' <summary> CellDoubleClick come fallback. </summary>
    Private Sub Griglia_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvElenco.CellDoubleClick
        ' A RowIndex of -1 is the column header, so double-clicking a header does not open
        ' anything.
        If e.RowIndex >= 0 Then ApriFormulaSelezionata()
    End Sub

    ''' <summary> Enter → apri; Canc (abilitato) → archivia. </summary>
    Private Sub Griglia_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles dgvElenco.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' SuppressKeyPress stops the grid's own Enter handling, so the current row does not
            ' move before the formula is opened.
            e.SuppressKeyPress = True : ApriFormulaSelezionata() : Return
        End If
        ' Delete archives only when haPermessoEliminazione is set.
        If e.KeyCode = Keys.Delete AndAlso haPermessoEliminazione Then
            e.SuppressKeyPress = True : ArchiviaFormulaSelezionata()
        End If
    End Sub

    ''' <summary>
    ''' An id of 0 means no usable selection. The dialog is modal, and the grid is reloaded with the
    ''' same id only after it closes.
    ''' </summary>
    Private Sub ApriFormulaSelezionata()
        Dim idFormula As Integer = IdFormulaCorrente()
        If idFormula <> 0 Then
            Using frm As New frmFormule()
                frm.FormulaIDToLoad = idFormula : frm.ShowDialog(Me)
            End Using
            CaricaGrigliaFormule(idFormula)
        End If
    End Sub

#End Region

#Region " LOGICA ARCHIVIAZIONE "

    ''' <summary>
    ''' btnChiudi is wired to archiving, not to closing the form.
    ''' </summary>
    Private Sub BtnArchivia_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnChiudi.Click
        ArchiviaFormulaSelezionata()
    End Sub

    Private Sub ArchiviaFormulaSelezionata()
        ' The permission is checked here too, because the button handler reaches this method
        ' without the check that the Delete key uses.
        If Not haPermessoEliminazione Then Return
        Dim rigaSel As DataRowView = RigaCorrente() : If rigaSel Is Nothing Then Return
        Dim idFormula As Integer = IdFormulaCorrente() : If idFormula = 0 Then Return
        Dim codice As String = Convert.ToString(rigaSel(caa.ccm.NN())), nome As String = Convert.ToString(rigaSel(caa.ccm.Nn()))
        ' The row index is captured before the reload so that the selection can be put back at the
        ' same position afterwards.
        Dim indiceRiga As Integer = dgvElenco.CurrentRow.Index
        ' The default button is No (Button2), so pressing Enter on the prompt does not archive.
        If MessageBox.Show(
           Traduzioni.Trad(caa.ccm.ql()) & codice & Traduzioni.Trad(caa.ccm.qM()) &
           nome & Traduzioni.Trad(caa.ccm.qm()) & caa.ccm.cJ() & Traduzioni.Trad(caa.ccm.qN()),
           Traduzioni.Trad(caa.ccm.qn()),
           MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Return
        Try
            ArchiviaFormula(idFormula, codice, nome)
            ' This runs only after the transaction has committed. The grid is reloaded with id 0,
            ' the row at the saved index is selected, and OnCambioSelezione refreshes the
            ' dependent views.
            CaricaGrigliaFormule(0) : SelezionaRigaIndice(indiceRiga) : OnCambioSelezione()
            MessageBox.Show(Traduzioni.Trad(caa.ccm.qq()), Traduzioni.Trad(caa.ccm.qR()), MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show(ex.Message, Traduzioni.Trad(caa.ccm.qr()), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Archives a formula: the three statements and the log entry in one transaction. Also used by
    ''' frmFormule's delete button.
    ''' </summary>
    Friend Shared Sub ArchiviaFormula(idFormula As Integer, codice As String, nome As String)
        ' Both the connection and the transaction are disposed by Using, including when the
        ' rollback path rethrows.
        Using conn = ApriConnessione()
            Using tx = conn.BeginTransaction()
                Try
                    Using cmd As New SqliteCommand(caa.ccm.qO(), conn, tx)
                        cmd.Parameters.AddWithValue(caa.ccm.Cr(), idFormula) : cmd.ExecuteNonQuery()
                    End Using
                    Using cmd As New SqliteCommand(caa.ccm.qo(), conn, tx)
                        cmd.Parameters.AddWithValue(caa.ccm.Cr(), idFormula) : cmd.ExecuteNonQuery()
                    End Using
                    Using cmd As New SqliteCommand(caa.ccm.qP(), conn, tx)
                        cmd.Parameters.AddWithValue(caa.ccm.Cr(), idFormula)
                        ' The third statement must affect at least one row. If it affects none, it
                        ' throws, which rolls back the first two statements and skips the log
                        ' entry.
                        If cmd.ExecuteNonQuery() = 0 Then Throw New InvalidOperationException(Traduzioni.Trad(caa.ccm.qp()))
                    End Using
                    ' The log entry uses the same connection and transaction, so it is committed
                    ' or rolled back together with the archive itself.
                    RegistraOperazione(conn, tx, caa.ccm.qQ(), idFormula, caa.ccm.cC() & codice & caa.ccm.bK() & nome)
                    tx.Commit()
                Catch
                    ' Throw without an argument rethrows the original exception after the
                    ' rollback, and ArchiviaFormulaSelezionata shows its message.
                    tx.Rollback()
                    Throw
                End Try
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' The log insert needs an open connection and an active transaction from the caller. The user
    ''' falls back to caa.ccm.Bv() when CurrentUser is Nothing.
    ''' </summary>
    Private Shared Sub RegistraOperazione(ByVal conn As SqliteConnection, ByVal tx As SqliteTransaction, ByVal azione As String, ByVal idRiferimento As Long, ByVal dettaglio As String)
        Using cmd As New SqliteCommand(caa.ccm.qS(), conn, tx)
            cmd.Parameters.AddWithValue(caa.ccm.bm(), A.DatabaseInit.Adesso())
            cmd.Parameters.AddWithValue(caa.ccm.dx(), If(A.DatabaseInit.CurrentUser, caa.ccm.Bv()))
            cmd.Parameters.AddWithValue(caa.ccm.bN(), azione)
            cmd.Parameters.AddWithValue(caa.ccm.bO(), idRiferimento)
            cmd.Parameters.AddWithValue(caa.ccm.bo(), dettaglio)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' HaRiferimento is true whenever Riferimento differs from its initial value caa.ccm.Bv().
    ''' </summary>
    Private Class RecordFormula
        Public Nome As String = caa.ccm.Bv(), Codice As String = caa.ccm.Bv()
        Public Id As Integer, Riferimento As String = caa.ccm.Bv(), Descrizione As String = caa.ccm.Bv()
        Public Valore1 As Double, Valore2 As Double, Valore3 As Double, Valore4 As Double
        Public Valore5 As Double, Valore6 As Double, Valore7 As Double, Valore8 As Double
        Public Valore9 As Double, Valore10 As Double, Valore11 As Double, Valore12 As Double
        Public ReadOnly Property HaRiferimento As Boolean
            Get
                Return Me.Riferimento <> caa.ccm.Bv()
            End Get
        End Property
    End Class

    ''' <summary>
    ''' This class pairs the text that list controls display with a separate value string.
    ''' </summary>
    Private Class VoceElenco
        Private _testo As String, _valore As String
        Public Property Testo As String
            Get
                Return _testo
            End Get
            Set(ByVal value As String)
                _testo = value
            End Set
        End Property
        Public Property Valore As String
            Get
                Return _valore
            End Get
            Set(ByVal value As String)
                _valore = value
            End Set
        End Property
        Public Sub New(ByVal testo As String, ByVal valore As String)
            Me.Testo = testo : Me.Valore = valore
        End Sub
        Public Overrides Function ToString() As String
            ' List controls show the text, not the value.
            Return Me.Testo
        End Function
    End Class

    ''' <summary>
    ''' The string fields start as caa.ccm.Bv(), and Tipo is still checked for Nothing where the
    ''' ingredients are grouped.
    ''' </summary>
    Private Class IngredienteMP
        Public Codice As String = caa.ccm.Bv(), Descrizione As String = caa.ccm.Bv(), Tipo As String = caa.ccm.Bv()
        Public Dose As Double
    End Class

#End Region

End Class
