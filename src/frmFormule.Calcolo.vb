' Calculates a formula's totals from its ingredient grid and shows them as a summary panel and a
' list of warnings. It also suggests hardener doses, and it loads and saves the formula.
' CalcolaFormula walks the grid rows and adds up mass, volume, cost and equivalents. It then
' derives the ratios, stores the key results in the form fields and passes the values to
' AggiornaRiepilogo and then VerificaFormula. SuggerisciIndurenti uses two things: the equivalents
' and grams left by the last CalcolaFormula, and the hardener lists filled by CaricaIndurenti.
' LoadFormula fills the grid from SQLite and then calls RinumeraRighe and AggiornaStato.
' SalvaFormula checks the data through ValidaFormula, then inserts or updates depending on
' idFormulaAperta.
Imports MacroMix.Dati

Partial Public Class frmFormule
    Inherits Form

    ' -------------------------------------------------------------------------
    ' Stato della pagina corrente
    ' -------------------------------------------------------------------------

    Private idFormulaAperta As Integer                  ' ID formula corrente (0 se nuova)
    ''' <summary>
    ''' SalvaFormula returns False straight away, saving nothing, while this is False.
    ''' </summary>
    Private interfacciaPronta As Boolean                  ' True quando l'interfaccia è pronta
    ' Totali dell'ultimo calcolo
    Private totaliCalcolo As TotaliFormula
    ''' <summary>
    ''' Holds the hydroxyl equivalents of the last calculation. It is zeroed at the start of every
    ''' CalcolaFormula, so it stays 0 when the quantity is not positive.
    ''' </summary>
    Private equivalentiIsocianati As Double                   ' Equivalenti da reticolare con isocianati
    ''' <summary>
    ''' Holds the epoxy equivalents of the last calculation, which amine hardeners must match. It is
    ''' reset together with equivalentiIsocianati.
    ''' </summary>
    Private equivalentiAmmine As Double                   ' Equivalenti da reticolare con ammine
    ''' <summary>
    ''' Holds the total grams of the last calculation. CreaSezioneIndurente uses it as the base mass
    ''' when it computes the doses.
    ''' </summary>
    Private grammiFormula As Double                   ' Grammi totali della formula

    ' Indurenti disponibili
    Private ReadOnly indurentiIsocianati As New List(Of Indurente)
    ''' <summary>
    ''' CaricaIndurenti fills both lists. A hardener with both equivalent weights positive appears
    ''' in both lists, once with each weight.
    ''' </summary>
    Private ReadOnly indurentiAmmine As New List(Of Indurente)

    ' Colore predefinito del testo
    Private ReadOnly coloreTestoPredefinito As Color

    ''' <summary>
    ''' Esegue i calcoli dei totali e delle percentuali della formula
    ''' e aggiorna riepilogo e avvisi.
    ''' </summary>
    Private Sub CalcolaFormula()
        Dim quantita, spessore As Double
        ' Visual Basic starts every local Double at 0.0, so each accumulator below begins from
        ' zero on every call with no explicit reset.
        Dim totalePercentuale, costoTotale, grammiTotali, volumeTotale As Double
        Dim grammiSolidi, volumeSolidi, grammiVOC As Double
        Dim grammiPigmenti, grammiLegante, volumePigmenti, volumeSolidiLegante As Double
        Dim sommaCPVC, volumeCPVC, sommaPH, grammiPH, sommaLogViscosita, grammiViscosita As Double
        Dim equivalentiNCO, equivalentiOH, equivalentiEpossidici, equivalentiAmminici, costoPer100 As Double
        Dim densita, solidiPeso, solidiVolume, vocPercento, vocGL, rapportoPB As Double
        Dim pvc, cpvc, lambda, ph, viscosita, costoGrammo As Double
        Dim rapportoNCO, rapportoEpossidico, spessoreUmido, resa As Double

        ' Without columns, every named cell lookup below would fail. LoadFormula creates them with
        ' InizializzaGrigliaMP.
        If dgvFormula.Columns.Count = 0 Then
            Return
        End If

        ' Reset totali
        equivalentiIsocianati = 0.0
        equivalentiAmmine = 0.0
        grammiFormula = 0.0
        ' Cleared before the quantity check, so an early return leaves no stale totals.
        ' VerificaFormula reads this object, and it runs only after the object is rebuilt further
        ' down.
        totaliCalcolo = Nothing

        quantita = ParseNumero(TextBoxKg.Text)
        ' With no positive quantity, only a message is shown. The grid, the warnings and totaliCalcolo stay
        ' as they are, with totaliCalcolo left Nothing.
        If quantita <= 0.0 Then
            ctlRiepilogo.MostraMessaggio(Traduzioni.Trad(caa.ccm.sM()), Traduzioni.Trad(caa.ccm.SJ()))
            Return
        End If
        ' A dry thickness that is zero, negative or unreadable turns off the wet thickness and
        ' coverage calculations below.
        spessore = ParseNumero(TextBoxDFT.Text)

        ' --- Calcolo grammi e volumi per riga ---
        For Each riga As DataGridViewRow In dgvFormula.Rows
            ' The grid's blank entry row is skipped so that it adds nothing to any total.
            If Not riga.IsNewRow Then

                ' From here on, zero means "not given": each contribution below that is guarded by
                ' "> 0" is skipped for rows lacking that value.
                Dim percentuale As Double = ValoreCella(riga, caa.ccm.QV())
                Dim prezzo As Double = ValoreCella(riga, caa.ccm.nN())
                Dim densitaRiga As Double = ValoreCella(riga, caa.ccm.Ok())
                Dim solidiPesoRiga As Double = ValoreCella(riga, caa.ccm.qt())
                Dim solidiVolumeRiga As Double = ValoreCella(riga, caa.ccm.qU())
                Dim vocRiga As Double = ValoreCella(riga, caa.ccm.OL())
                Dim phRiga As Double = ValoreCella(riga, caa.ccm.qs())
                Dim viscositaRiga As Double = ValoreCella(riga, caa.ccm.qT())
                Dim cpvcRiga As Double = ValoreCella(riga, caa.ccm.OM())
                Dim pesoEqEpossidico As Double = ValoreCella(riga, caa.ccm.qu())
                Dim pesoEqAmminico As Double = ValoreCella(riga, caa.ccm.qV())
                Dim pesoEqOH As Double = ValoreCella(riga, caa.ccm.qW())
                Dim pesoEqNCO As Double = ValoreCella(riga, caa.ccm.qX())

                ' Legge il tipo di componente dalla riga
                Dim tipo As String =
                    Convert.ToString(riga.Cells(caa.ccm.Qu()).Value).Trim()

                ' Grams come from the batch quantity and the row's share. For example, a quantity
                ' of 1000 and 25 percent give 250 grams and, at a price of 0.8, a cost of 200.
                Dim grammi As Double = quantita * percentuale / 100.0
                Dim costo As Double = grammi * prezzo
                ' Only the displayed cells are rounded. All the totals below add up the unrounded
                ' grams and costs.
                riga.Cells(caa.ccm.Se()).Value = Math.Round(grammi, 3)
                riga.Cells(caa.ccm.sF()).Value = Math.Round(costo, 2)

                totalePercentuale += percentuale
                costoTotale += costo
                ' Adds up percentage times price, so the result is independent of the quantity. It
                ' equals costoTotale × 100 / quantita. For example, 40% at 2.5 plus 60% at 1.0
                ' gives 160.
                costoPer100 += percentuale * prezzo
                grammiTotali += grammi

                ' Volume della riga
                Dim volume As Double = 0.0
                ' A row without a density adds its grams to the weight totals but no volume. Its
                ' solids by volume, and its volume in the pigment sums, count as zero.
                If densitaRiga > 0.0 Then
                    volume = grammi / densitaRiga
                    volumeTotale += volume
                    volumeSolidi += volume * solidiVolumeRiga / 100.0
                End If

                ' Solids by weight and VOC by weight are counted for every row, whether or not it
                ' has a density.
                grammiSolidi += grammi * solidiPesoRiga / 100.0
                grammiVOC += grammi * vocRiga / 100.0

                ' Pigmenti e cariche
                If tipo.Equals(caa.ccm.aI(), StringComparison.OrdinalIgnoreCase) OrElse
                   tipo.Equals(caa.ccm.al(), StringComparison.OrdinalIgnoreCase) OrElse
                   tipo.Equals(caa.ccm.sm(), StringComparison.OrdinalIgnoreCase) Then
                    ' Rows whose type matches any of the three values count as pigment or filler,
                    ' by mass and by volume.
                    grammiPigmenti += grammi
                    volumePigmenti += volume
                    ' CPVC becomes a volume-weighted mean over only the pigment rows that have
                    ' both a CPVC and a volume. For example, 10 volume at 50 and 30 volume at 60
                    ' give 57.5.
                    If cpvcRiga > 0.0 AndAlso volume > 0.0 Then
                        sommaCPVC += cpvcRiga * volume
                        volumeCPVC += volume
                    End If
                End If

                ' Leganti
                If tipo.Equals(caa.ccm.u(), StringComparison.OrdinalIgnoreCase) Then
                    ' For binder rows, only their solid volume goes into the PVC denominator.
                    grammiLegante += grammi
                    volumeSolidiLegante += volume * solidiVolumeRiga / 100.0
                End If

                ' pH is averaged by mass over the rows that give one. For example, 300 g at pH 8
                ' and 100 g at pH 4 give 7.
                If phRiga > 0.0 AndAlso grammi > 0.0 Then
                    sommaPH += phRiga * grammi
                    grammiPH += grammi
                End If

                If viscositaRiga > 0.0 AndAlso grammi > 0.0 Then
                    ' Viscosity is averaged on a log scale, giving a mass-weighted geometric mean.
                    ' For example, equal grams at 100 and 10000 give exp of the mean log, which is
                    ' 1000.
                    sommaLogViscosita += Math.Log(viscositaRiga) * grammi
                    grammiViscosita += grammi
                End If

                If pesoEqOH > 0.0 Then
                    ' Equivalents are grams divided by the equivalent weight. For example, 500 g
                    ' with an equivalent weight of 250 give 2 equivalents.
                    equivalentiOH += grammi / pesoEqOH
                End If

                If pesoEqNCO > 0.0 Then
                    equivalentiNCO += grammi / pesoEqNCO
                End If

                If pesoEqEpossidico > 0.0 Then
                    equivalentiEpossidici += grammi / pesoEqEpossidico
                End If
                If pesoEqAmminico > 0.0 Then
                    equivalentiAmminici += grammi / pesoEqAmminico
                End If

            End If
        Next

        ' --- Valori derivati ---
        densita = If(volumeTotale > 0.0, grammiTotali / volumeTotale, 0.0)
        ' Each derived value falls back to 0 when its denominator is zero. The checks in
        ' VerificaFormula treat 0 as "no data" and skip it.
        solidiPeso = If(grammiTotali > 0.0, grammiSolidi / grammiTotali * 100.0, 0.0)
        solidiVolume = If(volumeTotale > 0.0, volumeSolidi / volumeTotale * 100.0, 0.0)
        vocPercento = If(grammiTotali > 0.0, grammiVOC / grammiTotali * 100.0, 0.0)
        ' Gives VOC grams per 1000 units of volume. For example, 120 g of VOC in a volume of 400
        ' give 300.
        vocGL = If(volumeTotale > 0.0, grammiVOC / volumeTotale * 1000.0, 0.0)
        rapportoPB = If(grammiLegante > 0.0, grammiPigmenti / grammiLegante, 0.0)
        ' PVC is the pigment volume as a percentage of pigment volume plus binder solid volume.
        ' For example, 30 and 70 give 30.
        pvc = If(volumePigmenti + volumeSolidiLegante > 0.0, volumePigmenti / (volumePigmenti + volumeSolidiLegante) * 100.0, 0.0)
        cpvc = If(volumeCPVC > 0.0, sommaCPVC / volumeCPVC, 0.0)
        ' Lambda is PVC as a percentage of CPVC. For example, PVC 45 and CPVC 50 give 90, which
        ' reaches the warning threshold used in AggiornaRiepilogo and VerificaFormula.
        lambda = If(cpvc > 0.0, pvc / cpvc * 100.0, 0.0)
        ph = If(grammiPH > 0.0, sommaPH / grammiPH, 0.0)
        viscosita = If(grammiViscosita > 0.0, Math.Exp(sommaLogViscosita / grammiViscosita), 0.0)
        costoGrammo = If(grammiTotali > 0.0, costoTotale / grammiTotali, 0.0)
        ' Gives the isocyanate-to-hydroxyl ratio. It stays 0 unless the formula has hydroxyl
        ' equivalents.
        rapportoNCO = If(equivalentiOH > 0.0, equivalentiNCO / equivalentiOH, 0.0)
        rapportoEpossidico = If(equivalentiAmminici > 0.0, equivalentiEpossidici / equivalentiAmminici, 0.0)

        ' Spessore umido e resa teorica
        spessoreUmido = 0.0
        resa = 0.0
        ' The wet thickness is the dry thickness divided by the solids-by-volume fraction, and the
        ' coverage is 10 × solids percent / dry thickness. For example, a dry thickness of 50 with
        ' 40% solids gives a wet thickness of 125 and a coverage of 8.
        If spessore > 0.0 AndAlso solidiVolume > 0.0 Then
            spessoreUmido = spessore / (solidiVolume / 100.0)
            resa = solidiVolume * 10.0 / spessore
        End If

        ' These values are kept for SuggerisciIndurenti: hydroxyl equivalents for isocyanate
        ' hardeners, epoxy equivalents for amine hardeners, and the total grams as the dosing
        ' base.
        equivalentiIsocianati = equivalentiOH
        equivalentiAmmine = equivalentiEpossidici
        grammiFormula = grammiTotali
        ' Lambda, the stoichiometric ratios and the film values are not kept here. They travel
        ' only as arguments to the two calls below.
        totaliCalcolo = New TotaliFormula With {
            .Densita = densita,
            .PVC = pvc,
            .CPVC = cpvc,
            .VOCGL = vocGL,
            .CostoGrammo = costoGrammo,
            .CostoPer100 = costoPer100,
            .VOCPercento = vocPercento,
            .SolidiPeso = solidiPeso,
            .SolidiVolume = solidiVolume,
            .RapportoPB = rapportoPB,
            .PH = ph,
            .Viscosita = viscosita
        }

        ' The summary must come before VerificaFormula, and both must come after totaliCalcolo is
        ' assigned, because the VOC check reads totaliCalcolo.VOCGL.
        AggiornaRiepilogo(totalePercentuale, grammiTotali, densita, solidiPeso, solidiVolume, vocPercento, vocGL, rapportoPB, pvc, cpvc, lambda, ph, viscosita, spessore, spessoreUmido, resa, costoTotale, costoGrammo)
        VerificaFormula(totalePercentuale, pvc, cpvc, lambda, rapportoNCO, rapportoEpossidico, ph, viscosita, solidiVolume, spessore)
    End Sub

    ' Scrive un testo formattato
    Private Sub ScriviTesto(casella As RichTextBox, testo As String, colore As Color, carattere As Font)
        ' Cursore alla fine
        casella.SelectionStart = casella.TextLength
        ' Moving the caret to the end with an empty selection makes the colour and font set next
        ' apply to the text that AppendText adds.
        casella.SelectionLength = 0

        ' Applica formattazione
        casella.SelectionColor = colore
        casella.SelectionFont = carattere

        ' Aggiunge testo
        casella.AppendText(testo)
    End Sub

    ''' <summary>
    ''' Writes the text in the title font and default colour, followed by one blank line.
    ''' </summary>
    Private Sub ScriviParagrafo(casella As RichTextBox, testo As String)
        ScriviTesto(casella, testo & Environment.NewLine & Environment.NewLine, coloreTestoPredefinito, cuAppFontTitle)
    End Sub

    ''' <summary>
    ''' Writes a label in black regular font, then the value in bold, each on one line. The label
    ''' and value are joined by the same separator string used in the warnings.
    ''' </summary>
    Private Sub ScriviVoce(casella As RichTextBox, etichetta As String, valore As String, Optional colore As Color = Nothing)
        ' The Nothing default arrives as Color.Empty, which selects the default text colour coloreTestoPredefinito.
        Dim coloreValore As Color = If(colore.IsEmpty, coloreTestoPredefinito, colore)

        ScriviTesto(casella, etichetta & caa.ccm.nh(), Color.Black, cuAppFont)
        ScriviTesto(casella, valore & Environment.NewLine, coloreValore, cuAppFontBold)
    End Sub

    ''' <summary>
    ''' Writes a light grey rule of lunghezza hyphens, optionally followed by a blank line. A
    ''' lunghezza of 0 writes only the line break.
    ''' </summary>
    Private Sub ScriviSeparatore(casella As RichTextBox, lunghezza As Integer, rigaVuota As Boolean)
        Dim testo As String = New String("-"c, lunghezza) & Environment.NewLine
        If rigaVuota Then testo &= Environment.NewLine

        ScriviTesto(casella, testo, Color.LightGray, cuAppFont)
    End Sub

    ' Aggiorna il pannello di riepilogo con riquadri e sezioni.
    Private Sub AggiornaRiepilogo(totalePercentuale As Double, grammiTotali As Double, densita As Double, solidiPeso As Double,
                  solidiVolume As Double, vocPercento As Double,
                  vocGL As Double, rapportoPB As Double,
                  pvc As Double, cpvc As Double,
                  lambda As Double, ph As Double,
                  viscosita As Double, spessore As Double,
                  spessoreUmido As Double, resa As Double,
                  costoTotale As Double, costoGrammo As Double)

        ' Colori semantici dei riquadri
        Dim verde As Color = _coloreVerde
        ' Orange is the shared colour for any value in the warning range.
        Dim arancio As Color = Color.FromArgb(214, 120, 0)
        Dim rosso As Color = StileApp.TemaRosso
        Dim blu As Color = _coloreIntestazione

        ' Determina colore e valore del riquadro VOC.
        Dim categoria As LimitiVOC.CategoriaVOC = LeggiCategoriaVOC()
        Dim statoVOCCorrente As Integer = LivelloVOC(vocGL)   ' 0 = ok, 1 = warning, 2 = errore
        ' The colour is chosen in order: red for a VOC level of 2, orange for a level of 1, blue
        ' when no VOC category is selected, and green otherwise.
        Dim coloreVOC As Color = If(statoVOCCorrente = 2, rosso,
                             If(statoVOCCorrente = 1, arancio,
                                If(categoria Is Nothing, blu, verde)))
        ' Without a category, the status keeps this fixed string. With a category, it gets the
        ' translated text for the current level.
        Dim stato As String = caa.ccm.Bv()
        If categoria IsNot Nothing Then
            stato = If(statoVOCCorrente = 2, Traduzioni.Trad(caa.ccm.QC()),
                    If(statoVOCCorrente = 1, Traduzioni.Trad(caa.ccm.Qc()), Traduzioni.Trad(caa.ccm.qE())))
        End If

        ' Aggiorna riquadri in alto
        Dim riquadri As New List(Of RiepilogoFormula.Riquadro) From {
            New RiepilogoFormula.Riquadro With {
                .Titolo = Traduzioni.Trad(caa.ccm.qa()),
                .Valore = Moneta.Formatta(costoGrammo, caa.ccm.no()),
                .Unita = caa.ccm.qB(),
                .Colore = verde
            },
            New RiepilogoFormula.Riquadro With {
                .Titolo = Traduzioni.Trad(caa.ccm.OB()),
                .Valore = densita.ToString(caa.ccm.no()),
                .Unita = caa.ccm.qG(),
                .Colore = blu
            },
            New RiepilogoFormula.Riquadro With {
                .Titolo = caa.ccm.OL(),
                .Valore = vocGL.ToString(caa.ccm.Or()),
                .Unita = caa.ccm.qc(),
                .Colore = coloreVOC,
                .Nota = If(categoria Is Nothing, caa.ccm.Bv(), caa.ccm.qD() & categoria.LimiteGL.ToString(caa.ccm.Or()) & caa.ccm.qd() & stato),
                .ColoreNota = coloreVOC
            },
            New RiepilogoFormula.Riquadro With {
                .Titolo = Traduzioni.Trad(caa.ccm.sN()),
                .Valore = solidiVolume.ToString(caa.ccm.OS()),
                .Unita = caa.ccm.qF(),
                .Colore = Color.FromArgb(123, 97, 200)
            }
        }

        ' Crea una riga nome/valore
        Dim creaRiga = Function(nome As String, valore As String) New RiepilogoFormula.Riga() With {.Etichetta = nome,
                                                                                                   .Valore = valore}

        ' Sezione totali
        Dim sezioneTotali As New RiepilogoFormula.Sezione() With {
            .Titolo = Traduzioni.Trad(caa.ccm.sn())
        }

        Dim rigaPercentuale As RiepilogoFormula.Riga = creaRiga(Traduzioni.Trad(caa.ccm.sO()),
                totalePercentuale.ToString(caa.ccm.FA()) & caa.ccm.op())
        ' The total turns red when it is more than 0.01 away from 100. VerificaFormula and
        ' ValidaFormula use the same tolerance.
        If Math.Abs(totalePercentuale - 100) > 0.01 Then rigaPercentuale.Colore = rosso
        sezioneTotali.Righe.Add(rigaPercentuale)
        sezioneTotali.Righe.Add(creaRiga(Traduzioni.Trad(caa.ccm.so()), grammiTotali.ToString(caa.ccm.no()) & caa.ccm.sP()))

        Dim rigaCosto As RiepilogoFormula.Riga = creaRiga(Traduzioni.Trad(caa.ccm.sp()),
                Moneta.Formatta(costoTotale, caa.ccm.FA()))
        rigaCosto.Colore = verde
        sezioneTotali.Righe.Add(rigaCosto)

        ' Sezione concentrazione pigmenti
        Dim sezionePigmenti As New RiepilogoFormula.Sezione() With {
            .Titolo = Traduzioni.Trad(caa.ccm.sQ())
        }
        sezionePigmenti.Righe.Add(creaRiga(Traduzioni.Trad(caa.ccm.qe()),
                pvc.ToString(caa.ccm.FA()) & caa.ccm.op()))
        sezionePigmenti.Righe.Add(creaRiga(Traduzioni.Trad(caa.ccm.sq()),
                        cpvc.ToString(caa.ccm.FA()) & caa.ccm.op()))
        Dim rigaLambda As RiepilogoFormula.Riga = creaRiga(Traduzioni.Trad(caa.ccm.qf()),
                lambda.ToString(caa.ccm.OS()) & caa.ccm.op())
        ' Lambda above 100 is red, from 90 to 100 is orange, and below 90 is green.
        Dim coloreLambda As Color = If(lambda > 100, rosso,
                            If(lambda >= 90, arancio, verde))
        rigaLambda.Colore = coloreLambda
        ' The bar is scaled so that a lambda of 120 fills it, with the limit mark at 100/120 ≈
        ' 0.83. For example, a lambda of 96 fills 0.8 of the bar.
        rigaLambda.Barra = lambda / 120
        rigaLambda.ColoreBarra = coloreLambda
        rigaLambda.Segno = 100 / 120
        sezionePigmenti.Righe.Add(rigaLambda)
        sezionePigmenti.Righe.Add(creaRiga(Traduzioni.Trad(caa.ccm.sR()),
                        rapportoPB.ToString(caa.ccm.no())))

        ' Sezione VOC
        Dim sezioneVOC As New RiepilogoFormula.Sezione() With {
            .Titolo = Traduzioni.Trad(caa.ccm.sr())
        }
        ' Both VOC rows use the same translated label and differ only in their number format and
        ' unit suffix.
        sezioneVOC.Righe.Add(creaRiga(Traduzioni.Trad(caa.ccm.sS()),
                        vocPercento.ToString(caa.ccm.FA()) & caa.ccm.ss()))
        sezioneVOC.Righe.Add(creaRiga(Traduzioni.Trad(caa.ccm.sS()),
                        vocGL.ToString(caa.ccm.OS()) & caa.ccm.Oc()))

        If categoria IsNot Nothing Then
            ' Limite della categoria selezionata
            Dim rigaLimite As RiepilogoFormula.Riga =
                    creaRiga(Traduzioni.Trad(caa.ccm.OC()) & caa.ccm.ez() & categoria.Lettera & caa.ccm.qJ() & categoria.Tipo & caa.ccm.bH(),
                       categoria.LimiteGL.ToString(caa.ccm.Or()) & caa.ccm.Oc())
            rigaLimite.Badge = stato.ToUpper()
            rigaLimite.ColoreBadge = coloreVOC
            ' The bar uses the same 1.2 scale as lambda, so a VOC exactly at the limit reaches the
            ' mark at 0.83. For example, a limit of 500 and 450 g/L give 0.75.
            rigaLimite.Barra = If(categoria.LimiteGL > 0, vocGL / categoria.LimiteGL / 1.2, 0.0)
            rigaLimite.ColoreBarra = coloreVOC
            rigaLimite.Segno = 100 / 120
            sezioneVOC.Righe.Add(rigaLimite)
        End If

        ' Sezione proprietà
        Dim sezioneProprieta As New RiepilogoFormula.Sezione() With {
            .Titolo = Traduzioni.Trad(caa.ccm.sT())
        }
        sezioneProprieta.Righe.Add(creaRiga(Traduzioni.Trad(caa.ccm.st()),
                        solidiPeso.ToString(caa.ccm.FA()) & caa.ccm.op()))
        sezioneProprieta.Righe.Add(creaRiga(Traduzioni.Trad(caa.ccm.sU()),
                        ph.ToString(caa.ccm.FA())))
        sezioneProprieta.Righe.Add(creaRiga(Traduzioni.Trad(caa.ccm.su()),
                        viscosita.ToString(caa.ccm.Or()) & caa.ccm.sV()))

        ' Sezione film
        Dim sezioneFilm As New RiepilogoFormula.Sezione() With {
            .Titolo = Traduzioni.Trad(caa.ccm.sv())
        }
        sezioneFilm.Righe.Add(creaRiga(Traduzioni.Trad(caa.ccm.sW()),
                        spessore.ToString(caa.ccm.OS()) & caa.ccm.sw()))
        sezioneFilm.Righe.Add(creaRiga(Traduzioni.Trad(caa.ccm.sX()),
                        spessoreUmido.ToString(caa.ccm.OS()) & caa.ccm.sw()))
        sezioneFilm.Righe.Add(creaRiga(Traduzioni.Trad(caa.ccm.sx()),
                        resa.ToString(caa.ccm.FA()) & caa.ccm.sY()))

        ' Imposta pannello riepilogo
        ctlRiepilogo.Imposta(Traduzioni.Trad(caa.ccm.sM()), riquadri,
                     New List(Of RiepilogoFormula.Sezione) From {
                         sezioneTotali, sezionePigmenti, sezioneVOC, sezioneProprieta, sezioneFilm
                     })

        ' Proprietà stimate del film
        grfFilm.Imposta(TryCast(cboFamigliaFilm?.SelectedItem, FilmProprieta.ProfiloFilm), If(cpvc > 0, pvc / cpvc, 0.0),
                    Traduzioni.Trad(caa.ccm.sL()))

    End Sub

    ' Verifica i valori calcolati e scrive gli avvisi.
    Private Sub VerificaFormula(totalePercentuale As Double, pvc As Double, cpvc As Double, lambda As Double,
              rapportoNCO As Double, rapportoEpossidico As Double,
              ph As Double, viscosita As Double,
              solidiVolume As Double, spessore As Double)

        ' The warning box is rebuilt from empty on every check, because AggiungiAvviso only
        ' appends.
        txtWarnings.Clear()

        ' When both flags are set, errore wins the final colour, so one error makes the whole text
        ' red.
        Dim errore As Boolean = False
        Dim avviso As Boolean = False

        ' Verifica somma percentuali (deve essere 100%)
        If Math.Abs(totalePercentuale - 100) > 0.01 Then
            AggiungiAvviso(Traduzioni.Trad(caa.ccm.sy()))
            errore = True
        End If

        ' Verifica PVC rispetto alla CPVC
        If cpvc > 0 AndAlso pvc > cpvc Then
            ' PVC above CPVC is an error, and the ElseIf stops the same case from also raising the
            ' lambda ≥ 90 warning. With no CPVC, lambda is 0 and neither message appears.
            AggiungiAvviso(Traduzioni.Trad(caa.ccm.sZ())) : errore = True

        ElseIf lambda >= 90 Then
            AggiungiAvviso(Traduzioni.Trad(caa.ccm.sz())) : avviso = True
        End If

        ' The expected isocyanate-to-hydroxyl ratio is the multiplier itself, and the expected
        ' epoxy-to-amine ratio is its inverse, each with ±0.05 tolerance. For example, a
        ' multiplier of 1.05 accepts NCO ratios from 1.00 to 1.10 and epoxy ratios from about
        ' 0.902 to 1.002.
        Dim indice As Double = IndurenteModeMultiplier
        Dim indiceInverso As Double = 1 / IndurenteModeMultiplier

        ' Verifica rapporti stechiometrici
        If rapportoNCO > 0 AndAlso Math.Abs(rapportoNCO - indice) > 0.05 Then
            AggiungiAvviso(Traduzioni.Trad(caa.ccm.TA()) & (indice - 0.05).ToString(caa.ccm.FA()) & caa.ccm.bK() & (indice + 0.05).ToString(caa.ccm.FA()) & Traduzioni.Trad(caa.ccm.Ta()))
            errore = True
        End If

        ' A ratio of 0 means one side of the pair is missing, so the check is skipped rather than
        ' failed.
        If rapportoEpossidico > 0 AndAlso Math.Abs(rapportoEpossidico - indiceInverso) > 0.05 Then
            AggiungiAvviso(Traduzioni.Trad(caa.ccm.TB()) & (indiceInverso - 0.05).ToString(caa.ccm.FA()) & caa.ccm.bK() & (indiceInverso + 0.05).ToString(caa.ccm.FA()) & Traduzioni.Trad(caa.ccm.Ta()))
            errore = True
        End If

        ' A pH of 0 means no pH data, so only values that are actually given and below 6 warn.
        If ph > 0 AndAlso ph < 6 Then
            AggiungiAvviso(Traduzioni.Trad(caa.ccm.Tb()))
            avviso = True
        End If

        If ph > 11 Then
            AggiungiAvviso(Traduzioni.Trad(caa.ccm.TC()))
            avviso = True
        End If

        ' Viscosity is compared as the geometric mean computed in CalcolaFormula.
        If viscosita > 10000 Then
            AggiungiAvviso(Traduzioni.Trad(caa.ccm.Tc()))
            avviso = True
        End If

        ' Spessore indicato senza solidi in volume
        If spessore > 0 AndAlso solidiVolume <= 0 Then
            AggiungiAvviso(Traduzioni.Trad(caa.ccm.TD()))
            errore = True
        End If

        ' Verifica limiti VOC
        Select Case LivelloVOC(totaliCalcolo.VOCGL)
            ' The level is computed again from the stored total: level 1 counts as a warning,
            ' level 2 as an error, and 0 adds nothing.
            Case 1
                AggiungiAvviso(TestoLimiteVOC(totaliCalcolo.VOCGL))
                avviso = True

            Case 2
                AggiungiAvviso(TestoLimiteVOC(totaliCalcolo.VOCGL))
                errore = True
        End Select

        ' The film estimates receive PVC/CPVC as a plain ratio (0.9, not 90), the same value that
        ' is passed to grfFilm.
        For Each stima As FilmProprieta.StimaFilm In StimeProfiloSelezionato(If(cpvc > 0, pvc / cpvc, 0))
            If stima.Livello >= 1 Then

                ' An estimate with this name shows its own note. Every other estimate is written
                ' as its label, its lower-cased value and a translated suffix.
                If stima.Nome = caa.ccm.en() Then
                    AggiungiAvviso(stima.Nota)
                Else
                    AggiungiAvviso(stima.Etichetta & caa.ccm.nh() & stima.Valore.ToLower() & Traduzioni.Trad(caa.ccm.Td()))
                End If

                ' Level 2 marks an error, level 1 a warning, and level 0 is ignored by the check
                ' above.
                If stima.Livello = 2 Then
                    errore = True
                Else
                    avviso = True
                End If
            End If
        Next

        ' Applica colore, o il messaggio di esito positivo se non ci sono problemi
        If txtWarnings.TextLength = 0 Then
            ' With no messages, the box shows the translated success text in black regular font
            ' instead of staying empty.
            txtWarnings.Text = Traduzioni.Trad(caa.ccm.TE())
            txtWarnings.ForeColor = Color.Black
            txtWarnings.Font = cuAppFont
        ElseIf errore Then
            txtWarnings.ForeColor = Color.Red
            txtWarnings.Font = cuAppFontBold
        ElseIf avviso Then
            txtWarnings.ForeColor = Color.DarkOrange
            txtWarnings.Font = cuAppFontBold
        End If
    End Sub

    Private Sub AggiungiAvviso(testo As String)
        ' Every message gets the same prefix and suffix strings, so the messages form a list in
        ' the box.
        txtWarnings.AppendText(caa.ccm.Te() & testo & caa.ccm.cJ())
    End Sub

    ''' <summary>
    ''' Empties both hardener lists and refills them from one query. If the read fails, the rows
    ''' read before the failure stay in the lists and a warning box shows the error text.
    ''' </summary>
    Private Sub CaricaIndurenti()
        indurentiIsocianati.Clear()
        indurentiAmmine.Clear()

        Try
            Using connessione As SqliteConnection = ApriConnessione()

                ' Carica gli indurenti disponibili
                Dim sql As String = caa.ccm.TF()
                Using comando As New SqliteCommand(sql, connessione)
                    Using lettore As SqliteDataReader = comando.ExecuteReader()
                        While lettore.Read()
                            Dim codice As String = LeggiStringa(lettore, caa.ccm.mr())
                            Dim descrizione As String = LeggiStringa(lettore, caa.ccm.mS())
                            Dim pesoNCO As Double = LeggiDouble(lettore, caa.ccm.qX())
                            Dim pesoAmminico As Double = LeggiDouble(lettore, caa.ccm.qV())

                            ' A zero or negative equivalent weight leaves the hardener out of that
                            ' list, which keeps the dose formula from working with an empty
                            ' weight.
                            If pesoNCO > 0.0 Then indurentiIsocianati.Add(New Indurente With {.Codice = codice, .Descrizione = descrizione, .PesoEquivalente = pesoNCO})
                            If pesoAmminico > 0.0 Then indurentiAmmine.Add(New Indurente With {.Codice = codice, .Descrizione = descrizione, .PesoEquivalente = pesoAmminico})
                        End While
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MessageBox.Show(Traduzioni.Trad(caa.ccm.Tf()) & ex.Message,
                            Traduzioni.Trad(caa.ccm.sa()),
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ' Suggerisce il dosaggio degli indurenti in base agli equivalenti della formula.
    Private Sub SuggerisciIndurenti()
        Dim titolo As String = Traduzioni.Trad(caa.ccm.TG())
        ' The quantity is read again from the text box, so a quantity cleared after the last
        ' calculation stops the suggestion even though equivalents are still stored.
        If ParseNumero(TextBoxKg.Text) <= 0 Then
            ctlIndurenti.MostraMessaggio(titolo, Traduzioni.Trad(caa.ccm.Tg()))
            Return
        End If

        ' equivalentiIsocianati and equivalentiAmmine come from the last CalcolaFormula. When both are zero, there is nothing to
        ' dose.
        If equivalentiIsocianati <= 0 AndAlso equivalentiAmmine <= 0 Then
            ctlIndurenti.MostraMessaggio(titolo, Traduzioni.Trad(caa.ccm.TH()))
            Return
        End If

        Dim sezioni As New List(Of SuggerimentiIndurenti.Sezione)()
        ' Only the kinds with equivalents get a section, with isocyanates first.
        If equivalentiIsocianati > 0 Then sezioni.Add(CreaSezioneIndurente(True, equivalentiIsocianati, grammiFormula)) ' Isocianati
        If equivalentiAmmine > 0 Then sezioni.Add(CreaSezioneIndurente(False, equivalentiAmmine, grammiFormula)) ' Ammine

        ctlIndurenti.Imposta(titolo, sezioni)
    End Sub

    ''' <summary>
    ''' Builds one section for a hardener kind, with one card per hardener in its list. An empty
    ''' list gives a section with only its information lines.
    ''' </summary>
    Private Function CreaSezioneIndurente(isocianati As Boolean, equivalenti As Double, grammiBase As Double) As SuggerimentiIndurenti.Sezione
        Dim elenco As List(Of Indurente) = If(isocianati, indurentiIsocianati, indurentiAmmine)
        ' Translated labels here and below have trailing colons and spaces removed before they are
        ' used as titles and labels.
        Dim sezione As New SuggerimentiIndurenti.Sezione() With {
            .Titolo = If(isocianati, Traduzioni.Trad(caa.ccm.TI()),
                         Traduzioni.Trad(caa.ccm.Th())).TrimEnd(":"c, " "c),
            .Colore = If(isocianati, ctlIndurenti.ColoreIsocianati, ctlIndurenti.ColoreAmmine),
            .Messaggio = Traduzioni.Trad(caa.ccm.Ti())
        }

        sezione.Informazioni.Add(Traduzioni.Trad(caa.ccm.TJ()).TrimEnd(":"c, " "c) & caa.ccm.nh() & grammiBase.ToString(caa.ccm.no()) & caa.ccm.sP())
        sezione.Informazioni.Add(Traduzioni.Trad(caa.ccm.Tj()).TrimEnd(":"c, " "c) & caa.ccm.nh() & IndurenteModeMultiplier.ToString(caa.ccm.FA()))

        For Each voce As Indurente In elenco
            ' The part B grams are equivalents × equivalent weight × multiplier. For example, 2
            ' equivalents with a weight of 200 and a multiplier of 1.0 give 400 g. On a 1000 g
            ' base, that means a ratio of 40 per 100, a total of 1400 g and a fraction of about
            ' 28.57%.
            Dim parteB As Double = equivalenti * voce.PesoEquivalente * IndurenteModeMultiplier
            Dim rapporto As Double = If(grammiBase > 0, parteB / grammiBase * 100.0, 0.0)
            Dim totale As Double = grammiBase + parteB
            Dim frazione As Double = If(totale > 0, parteB / totale * 100.0, 0.0)

            ' FrazioneB holds the fraction as 0 to 1, while the detail rows below show the same
            ' value as a percentage.
            Dim scheda As New SuggerimentiIndurenti.Scheda() With {
                .Codice = voce.Codice,
                .Descrizione = voce.Descrizione,
                .EtichettaParteB = Traduzioni.Trad(caa.ccm.TK()).TrimEnd(":"c, " "c),
                .ParteB = parteB.ToString(caa.ccm.no()) & caa.ccm.sP(),
                .EtichettaRapporto = Traduzioni.Trad(caa.ccm.Tk()).TrimEnd(":"c, " "c),
                .Rapporto = caa.ccm.TL() & rapporto.ToString(caa.ccm.FA()),
                .FrazioneB = If(totale > 0, parteB / totale, 0.0)
            }
            scheda.Dettagli.Add(New System.ValueTuple(Of String, String)(
                Traduzioni.Trad(caa.ccm.Tl()).TrimEnd(":"c, " "c),
                rapporto.ToString(caa.ccm.FA()) & caa.ccm.op()
            ))
            scheda.Dettagli.Add(New System.ValueTuple(Of String, String)(
                Traduzioni.Trad(caa.ccm.TM()).TrimEnd(":"c, " "c),
                frazione.ToString(caa.ccm.FA()) & caa.ccm.op()
            ))
            scheda.Dettagli.Add(New System.ValueTuple(Of String, String)(
                Traduzioni.Trad(caa.ccm.Tm()).TrimEnd(":"c, " "c),
                totale.ToString(caa.ccm.no()) & caa.ccm.sP()
            ))
            sezione.Schede.Add(scheda)
        Next

        Return sezione
    End Function

    ''' <summary>
    ''' Loads the formula's header fields and its ingredient rows, then renumbers the rows and
    ''' refreshes the state. Any failure is shown in an error box, and the renumbering and refresh
    ''' still run on whatever rows the grid holds.
    ''' </summary>
    Public Sub LoadFormula(formulaID As Integer)

        ' cuIsInitializing stays True while the grid is filled in code. The Finally block clears it
        ' even when loading throws.
        cuIsInitializing = True
        Try
            ' The grid columns are created on the first load only. Every named cell used below and
            ' in CalcolaFormula depends on them.
            If dgvFormula.Columns.Count = 0 Then
                InizializzaGrigliaMP()
            End If

            ' The old rows are cleared before reading, so a failed load leaves the grid empty or
            ' partly filled.
            dgvFormula.Rows.Clear()

            Using connessione As SqliteConnection = ApriConnessione()
                Dim sql As String
                Dim colonneTesto() As String, colonneNumeri() As String

                ' Carica dati generali della formula
                Using comando As New SqliteCommand(caa.ccm.TN(), connessione)
                    comando.Parameters.AddWithValue(caa.ccm.Cr(), formulaID)

                    Using lettore As SqliteDataReader = comando.ExecuteReader()
                        ' A missing formula becomes an exception, which the Catch below turns into
                        ' an error box.
                        If Not lettore.Read() Then
                            Throw New InvalidOperationException(Traduzioni.Trad(caa.ccm.Tn()))
                        End If

                        ' The open ID comes from the database row, so a successful load switches
                        ' SalvaFormula to updating.
                        idFormulaAperta = LeggiIntero(lettore, caa.ccm.mq())
                        TextBoxCode.Text = LeggiStringa(lettore, caa.ccm.NN())
                        TextBoxName.Text = LeggiStringa(lettore, caa.ccm.Nn())
                        txtFormulaNotes.Text = LeggiStringa(lettore, caa.ccm.mS())
                        SelezionaCategoriaVOC(LeggiStringa(lettore, caa.ccm.OP()))
                        ImpostaMoltiplicatoreIndurente(LeggiDouble(lettore, caa.ccm.TO()))
                        SelezionaProfiloAutomatico(LeggiStringa(lettore, caa.ccm.Op()))
                    End Using
                End Using

                ' Carica dettaglio formula
                sql = caa.ccm.To()

                ' Colonne di testo
                colonneTesto = {caa.ccm.mr(), caa.ccm.mS(), caa.ccm.Qu(), caa.ccm.Rd()}

                ' Colonne numeriche
                colonneNumeri = {caa.ccm.RA(), caa.ccm.QV(), caa.ccm.Se(), caa.ccm.nN(),
                                 caa.ccm.sF(), caa.ccm.Ok(), caa.ccm.qs(), caa.ccm.qT(),
                                 caa.ccm.qt(), caa.ccm.qU(), caa.ccm.OL(), caa.ccm.qu(),
                                 caa.ccm.qV(), caa.ccm.qv(), caa.ccm.qW(), caa.ccm.qw(),
                                 caa.ccm.qX(), caa.ccm.Ol(), caa.ccm.OM()}

                Using comando As New SqliteCommand(sql, connessione)
                    comando.Parameters.AddWithValue(caa.ccm.TP(), formulaID)

                    Using lettore As SqliteDataReader = comando.ExecuteReader()
                        While lettore.Read()
                            ' Rows.Add returns the index of the new row, which is used to fetch
                            ' the row itself.
                            Dim riga As DataGridViewRow = dgvFormula.Rows(dgvFormula.Rows.Add())

                            ' Each name is used both as the reader column and as the grid cell
                            ' name, so the query columns and the grid columns must match.
                            For Each colonna As String In colonneTesto
                                riga.Cells(colonna).Value = LeggiStringa(lettore, colonna)
                            Next

                            For Each colonna As String In colonneNumeri
                                ' This list includes the grams and cost cells that CalcolaFormula
                                ' overwrites on its next run.
                                riga.Cells(colonna).Value = LeggiDouble(lettore, colonna)
                            Next
                        End While
                    End Using
                End Using

            End Using
            ' This is cleared only when the whole load has succeeded.
            cuHasUnsavedChanges = False
        Catch ex As Exception
            MessageBox.Show(ex.Message, Traduzioni.Trad(caa.ccm.Tp()),
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            cuIsInitializing = False
        End Try

        ' Assicura rinumerazione e nessuna modifica residua
        RinumeraRighe()
        ' Runs even when the load failed, so the summary reflects whatever rows are left.
        AggiornaStato()

    End Sub

    ''' <summary>Writes each row's position, from 1, in its row header.</summary>
    Private Sub RinumeraRighe()
        ' The headers follow each row's current index, so the numbers must be rewritten after any
        ' row is added, removed or moved.
        For Each riga As DataGridViewRow In dgvFormula.Rows
            If Not riga.IsNewRow Then riga.HeaderCell.Value = (riga.Index + 1).ToString()
        Next
    End Sub

    ''' <summary>After a load: recalculates and refreshes the price and obsolete notices and the files tab.</summary>
    Private Sub AggiornaStato()
        RicalcolaFormula()
        AggiornaAvvisi()
        CaricaFileFormula()
    End Sub

    ''' <summary>
    ''' Returns True only when validation passes and the insert or update finishes without an
    ''' exception. An ID of 0 selects an insert, and any other ID selects an update.
    ''' </summary>
    Private Function SalvaFormula() As Boolean

        If Not interfacciaPronta Then Return False

        Try
            ' Verifica tutti i dati inseriti
            If Not ValidaFormula() Then
                Return False
            End If

            ' Nuovo record
            If idFormulaAperta = 0 Then
                Dim nome As String = TextBoxName.Text.Trim()
                Dim versione As String = txtVersione.Text.Trim()

                ' Name and version are asked for when missing; a blank answer stops the save.
                If Not ChiediNomeVersione(nome, versione) Then
                    Return False
                End If

                ' A new formula is inserted with the name and version that were checked by
                ' ChiediNomeVersione.
                InserisciFormula(nome, versione)
            Else
                AggiornaFormula()
            End If

            Return True
        Catch ex As Exception
            ' Any exception from validation, the dialog or the database ends in this error box and
            ' a False result.
            MessageBox.Show(ex.Message, Traduzioni.Trad(caa.ccm.Tr()),
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

    End Function

    ' --- Verifica l'integrità dati della formula ---
    Private Function ValidaFormula() As Boolean

        ' Assicura il commit dei dati
        dgvFormula.EndEdit()
        ' The grid commits the cell being edited first, so the checks below see its value, and
        ' renumbering keeps the headers in line with the rows.
        RinumeraRighe()

        ' Verifica se esistono componenti
        If ContaIngredienti() = 0 Then
            ' A formula with no ingredients is refused outright, with no option to save anyway.
            MessageBox.Show(Traduzioni.Trad(caa.ccm.TS()), Traduzioni.Trad(caa.ccm.Ts()),
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If

        ' Verifica totale = 100%
        Dim totale As Double =
                Aggregate riga As DataGridViewRow In dgvFormula.Rows
                Where Not riga.IsNewRow
                Into Sum(ValoreCella(riga, caa.ccm.QV()))

        ' A total more than 0.01 away from 100 is not refused: the user is asked, and answering
        ' Yes lets the save go on. For example, a total of 99.5 shows the question.
        If Math.Abs(totale - 100) > 0.01 Then
            Return (MessageBox.Show(Traduzioni.Trad(caa.ccm.TT()) & totale.ToString(caa.ccm.FA()) & Traduzioni.Trad(caa.ccm.Tt()),
                        Traduzioni.Trad(caa.ccm.Ts()),
                        MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes)
        End If

        ' Reached when there are ingredients and the percentages add up to 100 within 0.01.
        Return True

    End Function

End Class
