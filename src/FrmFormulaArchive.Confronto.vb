' Builds a side-by-side comparison of two formulas, chosen in cmbFamiglia and cmbAzienda.
' AggiornaConfronto clears both grids, fills dgvComponenti through the two AggiungiRiga overloads,
' then has ConfrontaComponenti list each component code in dgvComposizione, and finally sets the
' text and colour of lblNazione. ConfrontaComponenti relies on RaggruppaPercentuali to express
' each formula's doses as percentages of that formula's own total, keyed by code. Row colours come
' from the form's shared colour fields and titleFont. The numeric AggiungiRiga overload takes a
' verso sign that decides which direction of change is coloured as favourable.
Partial Public Class FrmFormulaArchive
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Aggiorna gli header del confronto e ricalcola il delta
    ''' </summary>
    Private Sub AggiornaConfronto()
        ' ripulite solo le righe dei prospetti, mantenendo colonne e intestazioni
        dgvComponenti.Rows.Clear()
        dgvComposizione.Rows.Clear()
        ' The status label is reset before any early return, so a stale message never outlives the
        ' previous comparison.
        lblNazione.Text = My.Resources.TestoAssente

        Dim idA As Integer = getSelezioneSelezionata(cmbFamiglia)
        Dim idB As Integer = getSelezioneSelezionata(cmbAzienda)

        ' An id of 0 from either combo is handled as no selection. The headers go back to generic
        ' A/B captions, a prompt is shown and both grids stay empty.
        If idA = 0 OrElse idB = 0 Then
            colUnitaMisura.HeaderText = Traduzioni.Trad(My.Resources.IntestazioneFormulaA)
            colDescrizione.HeaderText = Traduzioni.Trad(My.Resources.IntestazioneFormulaB)
            colValore.HeaderText = My.Resources.IntestazionePercentualeA
            colTipoValore.HeaderText = My.Resources.IntestazionePercentualeB
            lblNazione.ForeColor = SystemColors.GrayText
            lblNazione.Text = Traduzioni.Trad(My.Resources.MessaggioSelezionaFormule)
            Return
        End If


        Try
            Dim formulaA As RecordFormula = LeggiFormula(idA)
            Dim formulaB As RecordFormula = LeggiFormula(idB)
            ' If either read yields Nothing, the method returns with empty grids and the column
            ' headers left as the previous call set them.
            If formulaA Is Nothing OrElse formulaB Is Nothing Then Return

            colUnitaMisura.HeaderText = My.Resources.PrefissoFormulaA & formulaA.Nome
            colDescrizione.HeaderText = My.Resources.PrefissoFormulaB & formulaB.Nome
            colValore.HeaderText = My.Resources.IntestazionePercentualeA
            colTipoValore.HeaderText = My.Resources.IntestazionePercentualeB

            ' The margin is read once and shared by both formulas' margin rows and by the status
            ' check further down.
            Dim margine As Double = LeggiMargine()
            ' These three rows use the text overload, so their delta and percentage cells are
            ' filled with TestoAssente.
            AggiungiRiga(Traduzioni.Trad(My.Resources.EtichettaVersione), My.Resources.PrefissoVersione & formulaA.Id, My.Resources.PrefissoVersione & formulaB.Id)
            AggiungiRiga(Traduzioni.Trad(My.Resources.EtichettaDescrizione), TestoOMancante(formulaA.Descrizione), TestoOMancante(formulaB.Descrizione))
            AggiungiRiga(Traduzioni.Trad(My.Resources.EtichettaNote), TestoOMancante(formulaA.Codice), TestoOMancante(formulaB.Codice))
            ' Cost rows pass verso -1, so a decrease is shown as favourable. The parameter rows
            ' pass 0 and get no judgement, while the margin value row passes 1.
            AggiungiRiga(Traduzioni.Trad(My.Resources.EtichettaCostoTotale) & Moneta.Simbolo & Traduzioni.Trad(My.Resources.SuffissoCosto), ValoreRiga(formulaA, formulaA.Valore1), ValoreRiga(formulaB, formulaB.Valore1), 3, -1)
            AggiungiRiga(Traduzioni.Trad(My.Resources.EtichettaCostoUnitario) & Moneta.Simbolo & Traduzioni.Trad(My.Resources.SuffissoCosto), ValoreRiga(formulaA, formulaA.Valore2), ValoreRiga(formulaB, formulaB.Valore2), 2, -1)
            AggiungiRiga(Traduzioni.Trad(My.Resources.EtichettaQuantita), ValoreRiga(formulaA, formulaA.Valore3), ValoreRiga(formulaB, formulaB.Valore3), 1, -1)
            AggiungiRiga(Traduzioni.Trad(My.Resources.EtichettaResa), ValoreRiga(formulaA, formulaA.Valore4), ValoreRiga(formulaB, formulaB.Valore4), 2, -1)
            AggiungiRiga(Traduzioni.Trad(My.Resources.EtichettaParametro1), ValoreRiga(formulaA, formulaA.Valore5), ValoreRiga(formulaB, formulaB.Valore5), 2, 0)
            AggiungiRiga(Traduzioni.Trad(My.Resources.EtichettaParametro2), ValoreRiga(formulaA, formulaA.Valore6), ValoreRiga(formulaB, formulaB.Valore6), 2, 0)
            AggiungiRiga(Traduzioni.Trad(My.Resources.EtichettaValoreCalcolato), getVarPerc(formulaA), getVarPerc(formulaB), 2, 0)
            AggiungiRiga(Traduzioni.Trad(My.Resources.EtichettaParametro3), ValoreRiga(formulaA, formulaA.Valore7), ValoreRiga(formulaB, formulaB.Valore7), 3, 0)
            AggiungiRiga(Traduzioni.Trad(My.Resources.EtichettaParametro4), ValoreRiga(formulaA, formulaA.Valore8), ValoreRiga(formulaB, formulaB.Valore8), 2, 0)
            AggiungiRiga(Traduzioni.Trad(My.Resources.EtichettaParametro5), ValoreRiga(formulaA, formulaA.Valore9), ValoreRiga(formulaB, formulaB.Valore9), 2, 0)
            AggiungiRiga(Traduzioni.Trad(My.Resources.EtichettaParametro6), ValoreRiga(formulaA, formulaA.Valore10), ValoreRiga(formulaB, formulaB.Valore10), 3, 0)
            AggiungiRiga(Traduzioni.Trad(My.Resources.EtichettaParametro7), ValoreRiga(formulaA, formulaA.Valore11), ValoreRiga(formulaB, formulaB.Valore11), 2, 0)
            AggiungiRiga(Traduzioni.Trad(My.Resources.EtichettaParametro8), ValoreRiga(formulaA, formulaA.Valore12), ValoreRiga(formulaB, formulaB.Valore12), 0, 0)
            AggiungiRiga(Traduzioni.Trad(My.Resources.EtichettaIndiceMargine), IndiceMargine(formulaA, margine), IndiceMargine(formulaB, margine), 1, 0)
            AggiungiRiga(Traduzioni.Trad(My.Resources.EtichettaValoreMargine), ValoreMargine(formulaA, margine), ValoreMargine(formulaB, margine), 2, 1)

            dgvComponenti.ClearSelection()
            ' evidenzia i componenti aggiunti, rimossi o variati
            ConfrontaComponenti(idA, idB)

            ' formule con bilancio fallito
            Dim messaggi As New List(Of String)
            ' A formula whose HaRiferimento is False adds one line to the failed-balance message.
            If Not formulaA.HaRiferimento Then messaggi.Add(Traduzioni.Trad(My.Resources.MessaggioBilancioFallitoA) & formulaA.Nome & Traduzioni.Trad(My.Resources.SuffissoBilancioFallito))
            If Not formulaB.HaRiferimento Then messaggi.Add(Traduzioni.Trad(My.Resources.MessaggioBilancioFallitoB) & formulaB.Nome & Traduzioni.Trad(My.Resources.SuffissoBilancioFallito))

            ' Failed balances take priority over the margin check. A margin of exactly 0 already
            ' counts as a problem, and only a positive margin reports success.
            If messaggi.Count > 0 Then
                ' caso bilanci falliti
                lblNazione.ForeColor = Color.Firebrick
                lblNazione.Text = String.Join(My.Resources.SeparatoreRighe, messaggi) & Traduzioni.Trad(My.Resources.SuffissoBilanciFalliti)
            ElseIf margine <= 0 Then
                lblNazione.ForeColor = Color.Firebrick
                lblNazione.Text = Traduzioni.Trad(My.Resources.MessaggioMargineNegativo)
            Else
                lblNazione.ForeColor = SystemColors.GrayText
                lblNazione.Text = Traduzioni.Trad(My.Resources.MessaggioConfrontoRiuscito)
            End If
        Catch ex As Exception
            ' Any exception from the reads or the row building lands here. Rows added before the
            ' failure stay in the grids, and ex.Message is appended to the error text.
            lblNazione.ForeColor = Color.Firebrick
            lblNazione.Text = Traduzioni.Trad(My.Resources.MessaggioErroreConfronto) & ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Confronta i componenti delle due formule prodotto per prodotto
    ''' </summary>
    Private Sub ConfrontaComponenti(idA As Integer, idB As Integer)
        ' percentuali dei componenti delle due formule, raggruppate per chiave
        Dim percentualiA As Dictionary(Of String, IngredienteMP) = RaggruppaPercentuali(ComponentiFormula(idA))
        ' Each dictionary holds percentages of its own formula's total, so the two sides are
        ' compared as shares rather than as absolute doses.
        Dim percentualiB As Dictionary(Of String, IngredienteMP) = RaggruppaPercentuali(ComponentiFormula(idB))

        ' chiavi di entrambe le formule, senza doppioni
        Dim chiavi As New List(Of String)
        ' The keys of A come first and B's extra keys follow in the order they appear, which fixes
        ' the order for ties in the sort below.
        For Each chiaveTrovata As String In percentualiA.Keys.Concat(percentualiB.Keys)
            If Not chiavi.Contains(chiaveTrovata) Then
                chiavi.Add(chiaveTrovata)
            End If
        Next
        ' chiavi ordinate per percentuale decrescente
        chiavi = chiavi.OrderByDescending(Function(chiave) Math.Max(If(percentualiA.ContainsKey(chiave), percentualiA(chiave).Dose, 0.0), If(percentualiB.ContainsKey(chiave), percentualiB(chiave).Dose, 0.0))).ToList()

        For Each chiave As String In chiavi
            Dim inA As Boolean = percentualiA.ContainsKey(chiave)
            Dim inB As Boolean = percentualiB.ContainsKey(chiave)
            Dim valoreA As Double = If(inA, percentualiA(chiave).Dose, 0.0)
            Dim valoreB As Double = If(inB, percentualiB(chiave).Dose, 0.0)
            ' The description comes from A when the code exists there, otherwise from B.
            Dim nome As String = If(inA, percentualiA(chiave).Descrizione, percentualiB(chiave).Descrizione)

            Dim semantica As String
            Dim sfondo As Color = Color.Empty
            Dim coloreTesto As Color = Color.Empty
            If inA AndAlso Not inB Then
                semantica = Traduzioni.Trad(My.Resources.StatoRimosso)
                sfondo = mClrStatoObsoletaSfondo
                coloreTesto = Color.Firebrick
            ElseIf inB AndAlso Not inA Then
                semantica = Traduzioni.Trad(My.Resources.StatoAggiunto)
                sfondo = mClrStatoNuovaVersioneSfondo
                coloreTesto = Color.DarkGreen
            ElseIf Math.Abs(valoreB - valoreA) >= 0.0005 Then
                ' The status column shows the signed change B minus A, so a positive number means
                ' a larger share in B.
                semantica = (valoreB - valoreA).ToString(My.Resources.FormatoDifferenza)
                sfondo = mClrSeam3PricesSfondo
                coloreTesto = Color.FromArgb(180, 95, 0)
            Else
                semantica = My.Resources.StatoInvariato
            End If

            ' A side that lacks the code shows TestoMancante instead of a percentage.
            Dim indiceRiga As Integer = dgvComposizione.Rows.Add(chiave, nome, If(inA, valoreA.ToString(My.Resources.FormatoPercentuale), My.Resources.TestoMancante), If(inB, valoreB.ToString(My.Resources.FormatoPercentuale), My.Resources.TestoMancante), semantica)
            ' Only rows that were removed, added or changed get a background colour and a styled
            ' colTotale cell. Unchanged rows keep the grid defaults.
            If Not sfondo.IsEmpty Then
                dgvComposizione.Rows(indiceRiga).DefaultCellStyle.BackColor = sfondo
                Dim stile As DataGridViewCellStyle = dgvComposizione.Rows(indiceRiga).Cells(colTotale.Index).Style
                stile.ForeColor = coloreTesto
                stile.Font = titleFont
            End If
        Next
        dgvComposizione.ClearSelection()
    End Sub

    ''' <summary>
    ''' Each dose is divided by the sum of all doses and scaled to 100, and codes that match
    ''' ignoring case are summed. For example, X=30, x=10 and Y=60 give a total of 100 and yield X
    ''' at 40 and Y at 60. A zero total gives 0 for every entry, and an empty list gives an empty
    ''' dictionary. A Nothing code makes the dictionary throw.
    ''' </summary>
    Private Shared Function RaggruppaPercentuali(componenti As List(Of IngredienteMP)) As Dictionary(Of String, IngredienteMP)
        ' percentuali in % del mix, raggruppate per chiave (senza distinzione di maiuscole) e sommate
        Dim totale As Double = componenti.Sum(Function(c) c.Dose)
        Dim risultato As New Dictionary(Of String, IngredienteMP)(StringComparer.OrdinalIgnoreCase)

        For Each componente As IngredienteMP In componenti
            Dim quota As Double = If(totale > 0, componente.Dose / totale * 100, 0.0)
            If risultato.ContainsKey(componente.Codice) Then
                ' Only objects created below are ever stored, so this accumulation changes those
                ' new objects and never the caller's components.
                risultato(componente.Codice).Dose += quota
            Else
                risultato(componente.Codice) = New IngredienteMP() With {.Codice = componente.Codice, .Descrizione = componente.Descrizione, .Tipo = componente.Tipo, .Dose = quota}
            End If
        Next
        Return risultato
    End Function

    Private Shared Function TestoOMancante(testo As String) As String
        ' Nothing, empty and whitespace-only text all show as TestoMancante.
        Return If(String.IsNullOrWhiteSpace(testo), My.Resources.TestoMancante, testo)
    End Function

    Private Sub AggiungiRiga(etichetta As String, testoA As String, testoB As String)
        ' Text rows have no numeric delta, so both delta columns get TestoAssente and no
        ' colouring.
        dgvComponenti.Rows.Add(etichetta, testoA, testoB, My.Resources.TestoAssente, My.Resources.TestoAssente)
    End Sub

    ' aggiunge una riga al prospetto: verso > 0 = aumento favorevole, verso < 0 = diminuzione favorevole, verso = 0 nessuna valutazione
    Private Sub AggiungiRiga(etichetta As String, valoreA As Double?, valoreB As Double?, decimali As Integer, verso As Integer)
        ' decimali 0 selects the integer format. Otherwise the prefix is followed by that many
        ' zeros, so 3 appends "000".
        Dim formato As String = If(decimali = 0, My.Resources.FormatoIntero, My.Resources.FormatoDecimalePrefisso & New String("0"c, decimali))
        ' The same base format is repeated once per section, joined by resource separators, so
        ' positive, negative and zero deltas each render with the same precision.
        Dim formatoDelta As String = My.Resources.FormatoDeltaPositivo & formato & My.Resources.FormatoDeltaSeparatoreNegativo & formato & My.Resources.FormatoDeltaSeparatoreZero & formato
        Dim testoA As String = If(valoreA.HasValue, valoreA.Value.ToString(formato), My.Resources.TestoMancante)
        Dim testoB As String = If(valoreB.HasValue, valoreB.Value.ToString(formato), My.Resources.TestoMancante)
        Dim testoDelta As String = My.Resources.TestoAssente
        Dim testoPercentuale As String = My.Resources.TestoAssente
        Dim delta As Double = 0
        ' When either value is missing, delta stays 0. Both delta cells then keep TestoAssente and
        ' the row is not coloured.
        If valoreA.HasValue AndAlso valoreB.HasValue Then
            ' The delta is rounded to the display precision first, so differences that would print
            ' as zero do not colour the row. For example, with 2 decimals, 1.234 against 1.236
            ' rounds to 0.
            delta = Math.Round(valoreB.Value - valoreA.Value, decimali)
            testoDelta = delta.ToString(formatoDelta)
            ' The percentage is relative to the absolute value of A and uses the unrounded
            ' difference. For example, A=-4 and B=-2 give (2/4)*100 = 50.0. It is skipped when A
            ' is 0 to avoid dividing by zero.
            If valoreA.Value <> 0 Then
                testoPercentuale = (Math.Round((valoreB.Value - valoreA.Value) / Math.Abs(valoreA.Value) * 100, 1)).ToString(My.Resources.FormatoPercentualeVariazione) & My.Resources.SimboloPercentuale
            End If
        End If

        Dim indiceRiga As Integer = dgvComponenti.Rows.Add(etichetta, testoA, testoB, testoDelta, testoPercentuale)
        Dim coloreTesto, sfondo As Color
        ' The product delta*verso is positive when the change goes the favourable way. For
        ' example, with verso -1 a delta of -0.5 gives 0.5, which is coloured green on the
        ' new-version background.
        If delta <> 0 Then
            ' colora il testo delle celle di delta e, se la variazione ha un verso, anche lo sfondo della riga
            sfondo = Color.Empty
            ' With no verso only the text is tinted, using mClrStileIntestazione, and the row
            ' background is left unchanged.
            If verso = 0 Then
                coloreTesto = mClrStileIntestazione
            ElseIf delta * verso > 0 Then
                coloreTesto = Color.DarkGreen
                sfondo = mClrStatoNuovaVersioneSfondo
            Else
                coloreTesto = Color.Firebrick
                sfondo = mClrStatoObsoletaSfondo
            End If

            If Not sfondo.IsEmpty Then
                dgvComponenti.Rows(indiceRiga).DefaultCellStyle.BackColor = sfondo
            End If
            ' Only the cells in colCodiceCNC and colComposizione get the text colour and
            ' titleFont. The row background is set separately above.
            For Each colonna As DataGridViewColumn In {colCodiceCNC, colComposizione}
                Dim stile As DataGridViewCellStyle = dgvComponenti.Rows(indiceRiga).Cells(colonna.Index).Style
                stile.ForeColor = coloreTesto
                stile.Font = titleFont
            Next
        End If
    End Sub

    ''' <summary>
    ''' Clean up any resources being used.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            ' The designer container is released only on an explicit dispose, not when called from
            ' a finalizer.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Finally ensures the base Form releases its resources even if components.Dispose
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
