' Gathers the formula form's helpers: small record classes, number parsing, null-safe reader
' access, material classification into ordered categories, restoring a stored version, and the VOC
' limit display. ClassificaMateria produces a category key; OrdineCategoria turns that key into a
' sort rank and DescrizioneCategoria turns it into a translated label. A version restore clears
' dgvFormula, refills it through SostituisciMateriaPrima, then marks the formula changed and calls
' CalcolaFormula. The VOC members all work from the cboCategoriaVoc selection: LeggiCategoriaVOC
' resolves it, LivelloVOC grades a value against its LimiteGL, and TestoLimiteVOC and
' ScriviLimiteVOC format that grade. cuIsInitializing is raised around bulk grid and combo changes
' so that change handlers ignore them.
Imports System.ComponentModel
Imports System.Data
Imports System.Globalization
Imports System.IO
Imports System.Windows.Forms
Imports ClosedXML.Excel
Imports MacroMix.Dati

Partial Public Class frmFormule
    Inherits Form

    ''' <summary>
    ''' Struttura dati che contiene il residuo di un prodotto nel magazzino tale prodotto viene messo all'interno di una lista grazoe alla quale
    ''' e' possibile cambiloncare il prodotto e apsootarre le quantita in modo sicuro e senza perdere informazioni
    ''' </summary>
    Private Class ResiduoProdotto
        Public Circuito As String = String.Empty
        Public DataScadenza As Date
        ''' <summary>
        ''' Starts as an empty list, so withdrawals can be added without a null check.
        ''' </summary>
        Public elenco As List(Of Magazzino.Prelievo) = New List(Of Magazzino.Prelievo)()
    End Class

    ''' <summary>Stato persistente di una riga Fasi prima del TextChanged.</summary>
    Private Class FaseStato
        ''' <summary>
        ''' Strings default to String.Empty and the percentage to zero, so a fresh state never holds
        ''' Nothing.
        ''' </summary>
        Public Codice As String = String.Empty
        Public Testo As String = String.Empty
        Public Percentuale As Double = 0
    End Class

    ''' <summary>Tutte le proprietà di una riga RawMaterials, accessibili e mutabili individualmente.</summary>
    Private Class RigaProprieta
        Public Property IDefaultRawMaterials As Integer
        Public Property IDMateriaPrima As Integer
        ''' <summary>
        ''' Every string property starts as String.Empty rather than Nothing.
        ''' </summary>
        Public Property NomeMateriaPrima As String = String.Empty
        Public Property OrdineNote As Integer
        Public Property DescrizioneMateriaPrima As String = String.Empty
        Public Property TipoRM As String = String.Empty
        Public Property Componente As String = String.Empty
        Public Property OldQuantita As Double
        Public Property Quantita As Double
        Public Property Pigmento As String = String.Empty
        Public Property DefaultPantone As String = String.Empty
        Public Property NoteMateriaPrima As String = String.Empty
        Public Property Bloccato As Boolean
    End Class

    ''' <summary>
    ''' Gives a ClosedXML range a header look: bold text, a fill colour built by XLColor.FromHtml
    ''' from caa.ccm.Ug(), vertical centring and an indent of one level.
    ''' </summary>
    Private Sub StileIntestazioneExcel(ByVal range As IXLRange)
        range.Style.Font.Bold = True
        range.Style.Fill.BackgroundColor = XLColor.FromHtml(caa.ccm.Ug())
        range.Style.Alignment.Vertical = XLAlignmentVerticalValues.Center
        range.Style.Alignment.Indent = 1
    End Sub

    ''' <summary>
    ''' Maps a material's type to a category key; for the caa.ccm.Qz() type it also checks the
    ''' description. Both inputs are null-safe, trimmed and lower-cased, so letter case and
    ''' surrounding spaces never change the result, and an unknown type gets the same key as an
    ''' unmatched Qz material.
    ''' </summary>
    Private Function ClassificaMateria(ByVal tipo As String, ByVal descrizione As String) As String
        Dim tipoNorm As String = If(tipo, String.Empty).Trim().ToLowerInvariant()
        Dim descrNorm As String = If(descrizione, String.Empty).Trim().ToLowerInvariant()

        Select Case tipoNorm
            Case caa.ccm.QZ(), caa.ccm.Qy()
                Return caa.ccm.Uk()
            Case caa.ccm.cc(), caa.ccm.cD(), caa.ccm.cd()
                Return caa.ccm.Ul()
            Case caa.ccm.cE()
                Return caa.ccm.UM()
            Case caa.ccm.QX(), caa.ccm.Qx()
                Return caa.ccm.Uh()
            Case caa.ccm.Qz()
                ' Contains is a plain substring test, so a keyword also matches inside a longer
                ' word. This group is checked before the next one, so a description matching both
                ' groups gets caa.ccm.UL().
                If descrNorm.Contains(caa.ccm.Vk()) OrElse descrNorm.Contains(caa.ccm.VL()) OrElse descrNorm.Contains(caa.ccm.Vl()) Then
                    Return caa.ccm.UL()
                End If
                If descrNorm.Contains(caa.ccm.VM()) OrElse descrNorm.Contains(caa.ccm.Vm()) OrElse descrNorm.Contains(caa.ccm.VN()) OrElse descrNorm.Contains(caa.ccm.Vn()) Then
                    Return caa.ccm.UN()
                End If
                Return caa.ccm.Um()
            Case Else
                Return caa.ccm.Um()
        End Select
    End Function

    ''' <summary>
    ''' Ranks category keys in steps of 10, and any other key gets 100 so it sorts after all known
    ''' ones. This order is not the order of ClassificaMateria's cases: UL() ranks 20, ahead of Ul()
    ''' at 30.
    ''' </summary>
    Private Function OrdineCategoria(ByVal categoria As String) As Integer
        Select Case categoria
            Case caa.ccm.Uk()
                Return 10
            Case caa.ccm.UL()
                Return 20
            Case caa.ccm.Ul()
                Return 30
            Case caa.ccm.UM()
                Return 40
            Case caa.ccm.Um()
                Return 50
            Case caa.ccm.UN()
                Return 60
            Case caa.ccm.Uh()
                Return 70
            Case Else
                Return 100
        End Select
    End Function

    ''' <summary>
    ''' Turns a category key into a translated label through Traduzioni.Trad. For two categories the
    ''' label is refined from the normalised type or description, so callers must pass the same tipo
    ''' and descrizione that ClassificaMateria used to produce the category.
    ''' </summary>
    Private Function DescrizioneCategoria(ByVal tipo As String, ByVal descrizione As String, ByVal categoria As String) As String
        Dim tipoNorm As String = If(tipo, String.Empty).Trim().ToLowerInvariant()
        Dim descrNorm As String = If(descrizione, String.Empty).Trim().ToLowerInvariant()

        Select Case categoria
            Case caa.ccm.Uk()
                If tipoNorm = caa.ccm.Qy() Then Return Traduzioni.Trad(caa.ccm.VO())
                Return Traduzioni.Trad(caa.ccm.Vo())
            Case caa.ccm.UL()
                ' Vl is tested on its own before the Vk/VL pair, so a description containing Vl
                ' gets the VP label even when it also contains Vk or VL.
                If descrNorm.Contains(caa.ccm.Vl()) Then Return Traduzioni.Trad(caa.ccm.VP())
                If descrNorm.Contains(caa.ccm.Vk()) OrElse descrNorm.Contains(caa.ccm.VL()) Then Return Traduzioni.Trad(caa.ccm.Vp())
                Return Traduzioni.Trad(caa.ccm.VQ())
            Case caa.ccm.Ul()
                Return Traduzioni.Trad(caa.ccm.Vq())
            Case caa.ccm.UM()
                Return Traduzioni.Trad(caa.ccm.VR())
            Case caa.ccm.Um()
                Return Traduzioni.Trad(caa.ccm.Vr())
            Case caa.ccm.UN()
                Return Traduzioni.Trad(caa.ccm.VS())
            Case caa.ccm.Uh()
                Return Traduzioni.Trad(caa.ccm.Vs())
            Case Else
                Return Traduzioni.Trad(caa.ccm.VT())
        End Select
    End Function

    ''' <summary>
    ''' Opens a new SQLite connection and runs the statement from caa.ccm.dr() on it before
    ''' returning it; the caller owns the returned connection and must dispose it.
    ''' </summary>
    Private Function ApriConnessione() As SqliteConnection
        Dim conn As New SqliteConnection(Global.A.DatabaseInit.ConnectionString)
        conn.Open()
        Using cmd As New SqliteCommand(caa.ccm.dr(), conn)
            cmd.ExecuteNonQuery()
        End Using
        Return conn
    End Function

    ''' <summary>
    ''' Reads a grid cell as a Double. A column missing from dgvFormula, an empty cell or DBNull
    ''' gives 0. Double and Integer values pass through unchanged. Anything else becomes invariant
    ''' text for ParseNumero, which also yields 0 when the text cannot be parsed.
    ''' </summary>
    Private Function ValoreCella(ByVal row As DataGridViewRow, ByVal colonna As String) As Double
        If Not dgvFormula.Columns.Contains(colonna) Then Return 0.0

        Dim valore As Object = row.Cells(colonna).Value
        If valore Is Nothing OrElse valore Is DBNull.Value Then Return 0.0
        If TypeOf valore Is Double Then Return DirectCast(valore, Double)
        If TypeOf valore Is Integer Then Return DirectCast(valore, Integer)
        Return ParseNumero(Convert.ToString(valore, CultureInfo.InvariantCulture))
    End Function

    ''' <summary>
    ''' valore is reset to 0 first, so any failed parse leaves it at 0.
    ''' </summary>
    Private Function TryParseNumero(ByVal testo As String, ByRef valore As Double) As Boolean
        valore = 0.0
        If String.IsNullOrWhiteSpace(testo) Then Return False

        Dim s As String = testo.Trim().Replace(caa.ccm.dw(), String.Empty)
        ' When the text holds both separators, their last positions decide which one is removed
        ' and which one survives as caa.ccm.Ot(). Otherwise every caa.ccm.OT() is rewritten as
        ' caa.ccm.Ot().
        If s.Contains(caa.ccm.OT()) AndAlso s.Contains(caa.ccm.Ot()) Then
            If s.LastIndexOf(","c) > s.LastIndexOf("."c) Then
                s = s.Replace(caa.ccm.Ot(), String.Empty).Replace(caa.ccm.OT(), caa.ccm.Ot())
            Else
                s = s.Replace(caa.ccm.OT(), String.Empty)
            End If
        Else
            s = s.Replace(caa.ccm.OT(), caa.ccm.Ot())
        End If

        ' NumberStyles.Float accepts a sign, an exponent and surrounding whitespace but no
        ' thousands separators, which is why the steps above must leave at most one separator
        ' kind.
        Return Double.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, valore)
    End Function

    ''' <summary>
    ''' Ignores the success flag, so empty or unparsable text reads as 0 and cannot be told apart
    ''' from a real zero.
    ''' </summary>
    Private Function ParseNumero(ByVal testo As String) As Double
        Dim valore As Double
        TryParseNumero(testo, valore)
        Return valore
    End Function

    ''' <summary>
    ''' GetOrdinal throws when the column name is not in the result set, and a DBNull column yields
    ''' an empty string. The two readers below follow the same pattern.
    ''' </summary>
    Private Function LeggiStringa(ByVal reader As SqliteDataReader, ByVal colonna As String) As String
        Dim ordinale As Integer = reader.GetOrdinal(colonna)
        If Not reader.IsDBNull(ordinale) Then Return Convert.ToString(reader.GetValue(ordinale))
        Return String.Empty
    End Function

    Private Function LeggiDouble(ByVal reader As SqliteDataReader, ByVal colonna As String) As Double
        Dim ordinale As Integer = reader.GetOrdinal(colonna)
        If Not reader.IsDBNull(ordinale) Then Return reader.GetDouble(ordinale)
        Return 0.0
    End Function

    ''' <summary>
    ''' Convert.ToInt32 rounds a fractional value to the nearest even integer, so a stored 2.5 reads
    ''' as 2.
    ''' </summary>
    Private Function LeggiIntero(ByVal reader As SqliteDataReader, ByVal colonna As String) As Integer
        Dim ordinale As Integer = reader.GetOrdinal(colonna)
        If Not reader.IsDBNull(ordinale) Then Return Convert.ToInt32(reader.GetValue(ordinale))
        Return 0
    End Function

    ''' <summary>
    ''' Trims the text and replaces each character that Path.GetInvalidFileNameChars reports with an
    ''' underscore; for example "A/B" becomes "A_B". Null, empty or whitespace-only input falls back
    ''' to caa.ccm.Vt().
    ''' </summary>
    Private Function NomeFileSicuro(ByVal testo As String) As String
        Dim nome As String = If(testo, String.Empty).Trim()
        For Each ch As Char In Path.GetInvalidFileNameChars()
            nome = nome.Replace(ch, "_"c)
        Next
        If nome <> String.Empty Then Return nome
        Return caa.ccm.Vt()
    End Function

#Region "Gestione Versioni"

    ' ── STILE BOTTONE VERSIONI ───────────────────────────────────────────────
    Private Sub ImpostaBottoneVersioni()
        btnVersioni.Text = Traduzioni.Trad("BottoneVersioni")
        StileApp.StileBottone(btnVersioni, TipoBottone.Secondario)
    End Sub

    ' ── APERTURA SELETTORE VERSIONI ──────────────────────────────────────────
    Private Sub EditVersioni_Click(sender As Object, e As EventArgs) Handles btnVersioni.Click

        ' Without a positive idFormulaAperta there is nothing to list versions for, so the dialog
        ' is never opened.
        If idFormulaAperta <= 0 Then
            MessageBox.Show(
                Traduzioni.Trad("VersioniNonDisponibiliABCar"),
                Traduzioni.Trad("VersioniTitle"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        ' Commits any pending cell edit first, so its value and the change flag it may set are in
        ' place before a restore can replace the grid.
        dgvFormula.EndEdit()

        Dim versioneSelezionata As VersioniFormule.VersioneFormula = Nothing

        Using frmV As New FrmVersioniFormula(idFormulaAperta, TextBoxCode.Text & caa.ccm.bK() & TextBoxName.Text, cuCanEdit)
            frmV.StartPosition = FormStartPosition.CenterParent
            frmV.ShowInTaskbar = False
            ' On cancel the method returns before VersioneDaRipristinare is read. On OK the choice
            ' is read out before the Using block disposes the dialog.
            If frmV.ShowDialog(Me) <> DialogResult.OK Then Return
            versioneSelezionata = frmV.VersioneDaRipristinare
        End Using

        If versioneSelezionata IsNot Nothing Then RipristinoVersione(versioneSelezionata)
    End Sub

    ''' <summary>
    ''' Does nothing without edit rights. With unsaved changes it asks first and returns unless the
    ''' user answers Yes; No is the default button.
    ''' </summary>
    Friend Sub RipristinoVersione(ByVal versione As VersioniFormule.VersioneFormula)
        If Not cuCanEdit Then Return

        If cuHasUnsavedChanges AndAlso
           MessageBox.Show(Traduzioni.Trad(caa.ccm.Vv()), Traduzioni.Trad("VersioniTitle"),
                           MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then
            Return
        End If

        Dim codiciMancanti As New List(Of String)()
        ' Set before clearing the grid so that handlers watching cuIsInitializing ignore the
        ' bulk reload. The Finally resets it even when a row fails. Rows already added before an
        ' error stay in the grid, and the flow below still marks the formula as changed and
        ' recalculates.
        cuIsInitializing = True
        Try
            dgvFormula.Rows.Clear()
            For Each riga As VersioniFormule.RigaVersioneFormula In versione.Righe
                ' The row is added before the material is looked up. If SostituisciMateriaPrima
                ' fails, the row is removed again and its code is collected for the closing
                ' message.
                Dim row As DataGridViewRow = dgvFormula.Rows(dgvFormula.Rows.Add())
                If SostituisciMateriaPrima(row, riga.RawMaterialID) Then
                    ' Only the percentage comes from the stored version; the two other numeric
                    ' columns are reset to 0 before CalcolaFormula runs.
                    row.Cells(caa.ccm.QV()).Value = riga.Percentuale
                    row.Cells(caa.ccm.Se()).Value = 0.0
                    row.Cells(caa.ccm.sF()).Value = 0.0
                Else
                    dgvFormula.Rows.Remove(row)
                    codiciMancanti.Add(riga.Codice)
                End If
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, Traduzioni.Trad("VersioniTitle"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            cuIsInitializing = False
        End Try

        cuHasUnsavedChanges = True
        MostraStato(Traduzioni.Trad(caa.ccm.VW()) & CStr(versione.Numero) & Traduzioni.Trad(caa.ccm.Vw()))
        CalcolaFormula()

        Dim messaggio As String = Traduzioni.Trad(caa.ccm.VX()) & CStr(versione.Numero) & Traduzioni.Trad(caa.ccm.Vx())
        ' The codes of rows that could not be restored are joined with caa.ccm.bf() and appended
        ' after a blank line, but only when there is at least one.
        If codiciMancanti.Count > 0 Then
            messaggio = messaggio & Environment.NewLine & Environment.NewLine &
                        Traduzioni.Trad(caa.ccm.VY()) & caa.ccm.dw() & String.Join(caa.ccm.bf(), codiciMancanti)
        End If
        MessageBox.Show(messaggio, Traduzioni.Trad("VersioniTitle"), MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>Shows a status message in the header's subtitle.</summary>
    Private Sub MostraStato(testo As String)
        lblStileSottotitolo.Text = testo
    End Sub

#End Region

#Region "VOC e Limiti"

    ''' <summary>
    ''' Binds the VOC combo while cuIsInitializing is raised, so DataSource and SelectedIndex 0 do
    ''' not mark the formula as changed; index 0 requires LimitiVOC.Categorie to return at least one
    ''' item. The handler is attached afterwards, and a second call would attach it again along with
    ''' a new ToolTip.
    ''' </summary>
    Private Sub PopolaCmbLimiti()
        btnLimitiVOC.Text = Traduzioni.Trad("LimitiVOC")
        cuIsInitializing = True
        Try
            cboCategoriaVoc.DataSource = LimitiVOC.Categorie()
            cboCategoriaVoc.DisplayMember = caa.ccm.ed()
            cboCategoriaVoc.ValueMember = caa.ccm.eD()
            cboCategoriaVoc.SelectedIndex = 0
        Finally
            cuIsInitializing = False
        End Try

        Dim ttLimitiVOC As New ToolTip()
        ttLimitiVOC.SetToolTip(cboCategoriaVoc, Traduzioni.Trad("SelezionaCategoriaVOC"))

        AddHandler cboCategoriaVoc.SelectedIndexChanged, AddressOf CategoriaVOC_SelectedIndexChanged
    End Sub

    Private Sub btnLimitiVOC_Click(sender As Object, e As EventArgs) Handles btnLimitiVOC.Click
        ' The VOC of the last calculation against the selected category's limit.
        MessageBox.Show(TestoLimiteVOC(totaliCalcolo.VOCGL), Traduzioni.Trad("LimitiVOC"), MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' A user change marks the formula as changed and restarts _timerRicalcolo. Stop then Start
    ''' resets the interval, so the timer fires only after the selection has stayed unchanged for a
    ''' full interval.
    ''' </summary>
    Private Sub CategoriaVOC_SelectedIndexChanged(sender As Object, e As EventArgs)
        If cuIsInitializing Then Return
        cuHasUnsavedChanges = True
        _timerRicalcolo.Stop()
        _timerRicalcolo.Start()
    End Sub

    ''' <summary>
    ''' Selects the item whose Codice matches siglaCat, ignoring case; a null siglaCat is compared
    ''' as an empty string, and with no match the first item is chosen. The change handler is
    ''' attached, so this marks unsaved changes unless the caller has raised cuIsInitializing.
    ''' </summary>
    Private Sub SelezionaCategoriaVOC(ByVal siglaCat As String)

        ' Controlla se ci sono elementi nel combo box, se non ne ci sono la funzione termina subito per eviatety di dare errori
        If cboCategoriaVoc.Items.Count = 0 Then Return

        For i As Integer = 0 To cboCategoriaVoc.Items.Count - 1
            Dim ivoc1 As LimitiVOC.CategoriaVOC = TryCast(cboCategoriaVoc.Items(i), LimitiVOC.CategoriaVOC)
            If ivoc1 IsNot Nothing _
                AndAlso String.Equals(ivoc1.Codice, If(siglaCat, String.Empty), StringComparison.OrdinalIgnoreCase) Then
                cboCategoriaVoc.SelectedIndex = i
                Return
            End If
        Next

        cboCategoriaVoc.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Returns Nothing when the combo or its selection is missing, and also when the selected
    ''' Codice equals caa.ccm.Bv(). Every VOC member below treats that code as no category.
    ''' </summary>
    Private Function LeggiCategoriaVOC() As LimitiVOC.CategoriaVOC
        Dim ivoc1 As LimitiVOC.CategoriaVOC = TryCast(cboCategoriaVoc?.SelectedItem, LimitiVOC.CategoriaVOC)
        If ivoc1 Is Nothing OrElse ivoc1.Codice = caa.ccm.Bv() Then Return Nothing
        Return ivoc1
    End Function

    ''' <summary>
    ''' Mirrors SelezionaCategoriaVOC: when there is no category the result is caa.ccm.Bv(), which
    ''' selects the same item again.
    ''' </summary>
    Private Function LeggiSiglaCategoriaVOC() As String
        Dim ivoc1 As LimitiVOC.CategoriaVOC = LeggiCategoriaVOC()
        If ivoc1 IsNot Nothing Then Return ivoc1.Codice
        Return caa.ccm.Bv()
    End Function

    ''' <summary>
    ''' Returns 2 above LimiteGL, 1 from LimiteGL times FATTORE_SOGLIA up to the limit, and 0
    ''' otherwise; no category, or a limit of zero or less, always gives 0. With LimiteGL 500, a voc
    ''' of 501 gives 2, but 500 never does, because that test is strictly greater.
    ''' </summary>
    Private Function LivelloVOC(ByVal voc As Double) As Integer
        Dim ivoc1 As LimitiVOC.CategoriaVOC = LeggiCategoriaVOC()
        If ivoc1 Is Nothing OrElse ivoc1.LimiteGL <= 0 Then Return 0
        If voc > ivoc1.LimiteGL Then Return 2
        If voc >= ivoc1.LimiteGL * FATTORE_SOGLIA Then Return 1
        Return 0
    End Function

    ''' <summary>
    ''' Returns caa.ccm.Bv() when no category is selected. It uses only the exceeded versus
    ''' compliant split, so a level-1 value is reported here as compliant while ScriviLimiteVOC
    ''' shows it as approaching. Both numbers use the same format and the current culture.
    ''' </summary>
    Private Function TestoLimiteVOC(ByVal voc As Double) As String
        Dim ivoc1 As LimitiVOC.CategoriaVOC = LeggiCategoriaVOC()
        If ivoc1 Is Nothing Then Return caa.ccm.Bv()

        Dim superato As Boolean = LivelloVOC(voc) = 2
        Dim stato As String = If(superato, Traduzioni.Trad("LimiteVOCSuperatoTooltip"), Traduzioni.Trad("LimiteVOCConformeTooltip"))
        Return caa.ccm.Qb() & voc.ToString(caa.ccm.Or(), CultureInfo.CurrentCulture) &
               caa.ccm.Vz() & Traduzioni.Trad(caa.ccm.OC()) & " " &
               ivoc1.Lettera & caa.ccm.qJ() & ivoc1.Tipo & caa.ccm.nh() &
               ivoc1.LimiteGL.ToString(caa.ccm.Or(), CultureInfo.CurrentCulture) &
               caa.ccm.Oc() & " " & stato
    End Function

    ''' <summary>
    ''' Writes one line into the rich text box through ScriviVoce: a label with the category letter
    ''' and type, then the limit and a three-way status coloured Firebrick for 2, DarkOrange for 1
    ''' and DarkGreen for 0. Nothing is written when no category is selected.
    ''' </summary>
    Private Sub ScriviLimiteVOC(ByVal rtb As RichTextBox, ByVal voc As Double)
        Dim ivoc1 As LimitiVOC.CategoriaVOC = LeggiCategoriaVOC()
        If ivoc1 Is Nothing Then Return

        Dim livello As Integer = LivelloVOC(voc)
        Dim stato As String = If(livello = 2, Traduzioni.Trad("LimiteSuperato"),
                             If(livello = 1, Traduzioni.Trad("LimiteAvvicinamento"),
                                                     Traduzioni.Trad("LimiteVOCOK")))
        Dim statoCol As Color = If(livello = 2, Color.Firebrick,
                             If(livello = 1, Color.DarkOrange, Color.DarkGreen))

        ScriviVoce(rtb,
            Traduzioni.Trad(caa.ccm.OC()) & caa.ccm.ez() & ivoc1.Lettera & caa.ccm.qJ() & ivoc1.Tipo & caa.ccm.bH(),
            ivoc1.LimiteGL.ToString(caa.ccm.Or(), CultureInfo.CurrentCulture) & caa.ccm.Vz() & stato, statoCol)
    End Sub

#End Region

End Class
