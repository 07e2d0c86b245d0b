' Builds two worksheets in a ClosedXML workbook. The first lists the given ComplianceRow items
' grouped by Phase: each phase gets its own table with running quantity totals, and the sheet ends
' with a summary, a references row, signatures and a footer. The second lays out a fixed checks
' table, and some of its values come from totaliCalcolo. Both Subs read the trimmed TextBoxName
' and txtVersione text for their heading and footer, and both share StileIntestazioneTabella for
' table header rows. Layout is positional: a riga counter moves down the sheet, so each block's
' row numbers depend on every block written before it.
Imports ClosedXML.Excel

Partial Public Class frmFormule
    Inherits Form

#Region "Export Excel bozza ingrediente (formato sezione 8 manuale)"

    ''' <summary>Export Excel di un ingrediente in bozza (a sezione 8 del manuale)</summary>
#Disable Warning IDE1006 ' Stili di denominazione
    Private Sub AggiungiFoglioFasiBozza(wb As XLWorkbook, voci As List(Of ComplianceRow))
#Enable Warning IDE1006 ' Stili di denominazione
        Dim ws As IXLWorksheet = wb.Worksheets.Add(Trad(caa.ccm.Ur))
        ws.ShowGridLines = False
        ws.TabColor = XLColor.FromHtml(caa.ccm.tJ)
        ' Column roles used below: 1 row number, 2 code, 3 name with description, 4 quantity, 5
        ' running total, 6 shaded blank, 7 phase label, 8 safety text and 9 the caa.ccm.UE marker.
        ' Column 10 only takes part in merged rows.
        ws.Column(1).Width = 7
        ws.Column(2).Width = 12
        ws.Column(3).Width = 28
        ws.Column(4).Width = 10
        ws.Column(5).Width = 11
        ws.Column(6).Width = 10
        ws.Column(7).Width = 38
        ws.Column(8).Width = 54
        ws.Column(9).Width = 7
        ws.Column(10).Width = 22
        Dim testo1 As String = TextBoxName.Text.Trim
        Dim testo2 As String = txtVersione.Text.Trim

        ' The heading joins Trad(caa.ccm.US), the trimmed name and the trimmed version with
        ' caa.ccm separators. It spans 10 columns, matching the width of every later block.
        ScriviIntestazione(ws, 10, Trad(caa.ccm.US) + caa.ccm.Us + testo1 + caa.ccm.bK + testo2)

        ' Rows 3 and 5 are short spacer rows around the merged notice in row 4.
        ws.Row(3).Height = 6

        ws.Range(4, 1, 4, 10).Merge()
        ws.Cell(4, 1).Value = Trad(caa.ccm.UT)
        With ws.Range(4, 1, 4, 10)
            .Style.Alignment.WrapText = True
            .Style.Alignment.Vertical = XLAlignmentVerticalValues.Center
            .Style.Font.Bold = True
            .Style.Font.FontColor = XLColor.DarkRed
            .Style.Fill.BackgroundColor = XLColor.FromHtml(caa.ccm.OO)
            .Style.Alignment.Indent = 1
        End With
        ws.Row(4).Height = 36

        ws.Row(5).Height = 8

        ' riga always holds the last row written, and each block increments it before writing. The
        ' section title is therefore at row 6 and the six checklist rows at 7–12, which the
        ' hard-coded 7 in the ApplicaBordi call below relies on.
        Dim riga As Integer = 6
        ScriviSezione(ws, riga, 10, Trad(caa.ccm.Ut))

        ' GroupBy keeps first-seen order, so phases appear in the order their key first occurs in
        ' voci, and rows inside a phase keep list order. If voci is empty, no phase block is
        ' written and every total stays 0.
        Dim gruppi As List(Of IGrouping(Of String, ComplianceRow)) = voci.GroupBy(Function(voce) voce.Phase).ToList
        Dim totaleFasi As Integer = gruppi.Count
        Dim numeroFase As Integer = 0
        ' progressivo is never reset between phases, so column 5 accumulates across all
        ' non-special phases. Example: phase A with 10 and 5, a special phase with 2, then phase B
        ' with 3 shows 10, 15, the caa.ccm.uc text, then 18. totaleMiscela ends at 18 and
        ' totaleSpeciale at 2.
        Dim progressivo As Double = 0
        Dim totaleMiscela As Double = 0
        Dim totaleSpeciale As Double = 0


        ' Each of the six fixed entries takes one row, with the caa.ccm.UE marker centred in
        ' column 1 and the text merged across columns 2–10.
        For Each voceElenco As String In New String() {Trad(caa.ccm.UU), Trad(caa.ccm.Uu), Trad(caa.ccm.UV), Trad(caa.ccm.Uv), Trad(caa.ccm.UW), Trad(caa.ccm.Uw)}
            riga += 1
            ws.Cell(riga, 1).Value = caa.ccm.UE
            ws.Cell(riga, 1).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center
            ws.Range(riga, 2, riga, 10).Merge()
            ws.Cell(riga, 2).Value = voceElenco
            ws.Range(riga, 1, riga, 10).Style.Alignment.Vertical = XLAlignmentVerticalValues.Center
            ws.Row(riga).Height = 20
        Next
        ' At this point riga is 12, so the range covers exactly the six checklist rows.
        ApplicaBordi(ws.Range(7, 1, riga, 10))

        For Each gruppo As IGrouping(Of String, ComplianceRow) In gruppi
            numeroFase += 1
            Dim vociFase As List(Of ComplianceRow) = gruppo.ToList
            ' The key is compared with plain string equality, so it must match caa.ccm.Uh exactly,
            ' case included, for the phase to count as special.
            Dim faseSpeciale As Boolean = gruppo.Key = caa.ccm.Uh
            ' Adding 2 leaves one empty row between consecutive phase blocks.
            riga += 2
            ws.Range(riga, 1, riga, 10).Merge()
            ' The title carries the phase's position out of totaleFasi, its uppercased TradFase
            ' name, and the RowNumber of the first and last items in list order, not the lowest
            ' and highest. A group always has at least one item, so First and Last cannot fail
            ' here.
            ws.Cell(riga, 1).Value = Trad(caa.ccm.UX) & numeroFase & Trad(caa.ccm.Ux) & totaleFasi & caa.ccm.NG & TradFase(gruppo.Key).ToUpperInvariant & Trad(caa.ccm.UY) & vociFase.First.RowNumber & caa.ccm.bK & vociFase.Last.RowNumber & caa.ccm.bH
            With ws.Range(riga, 1, riga, 10)
                .Style.Font.Bold = True
                .Style.Font.FontSize = 12
                .Style.Font.FontColor = XLColor.White
                .Style.Fill.BackgroundColor = XLColor.FromHtml(caa.ccm.Oh)
                .Style.Alignment.Vertical = XLAlignmentVerticalValues.Center
                .Style.Alignment.Indent = 1
            End With
            ws.Row(riga).Height = 22

            ' descrizione della fase
            riga += 1
            Dim descrizione As String = PhaseDescription(gruppo.Key)
            ws.Range(riga, 1, riga, 10).Merge()
            ws.Cell(riga, 1).Value = descrizione
            With ws.Range(riga, 1, riga, 10)
                .Style.Alignment.WrapText = True
                .Style.Alignment.Vertical = XLAlignmentVerticalValues.Center
                .Style.Alignment.Indent = 1
                .Style.Font.Italic = True
                .Style.Fill.BackgroundColor = XLColor.FromHtml(caa.ccm.Oo)
            End With
            ws.Row(riga).Height = RowHeight(ContaRighe(descrizione, 170), 15, 24)

            ' intestazione
            riga += 1
            ' Ten labels fill columns 1–10 by index, so the array order fixes the column order
            ' described above.
            For colonna As Integer = 0 To New String() {Trad(caa.ccm.UA), Trad(caa.ccm.Ua), Trad(caa.ccm.UB), Trad(caa.ccm.Uy), Trad(caa.ccm.UZ), Trad(caa.ccm.Uz), Trad(caa.ccm.uA), Trad(caa.ccm.ua), Trad(caa.ccm.uB), Trad(caa.ccm.ub)}.Length - 1
                ws.Cell(riga, colonna + 1).Value = New String() {Trad(caa.ccm.UA), Trad(caa.ccm.Ua), Trad(caa.ccm.UB), Trad(caa.ccm.Uy), Trad(caa.ccm.UZ), Trad(caa.ccm.Uz), Trad(caa.ccm.uA), Trad(caa.ccm.ua), Trad(caa.ccm.uB), Trad(caa.ccm.ub)}(colonna)
            Next
            StileIntestazioneTabella(ws.Range(riga, 1, riga, 10))
            ws.Row(riga).Height = 30

            ' righe
            Dim rigaInizio As Integer = riga
            ' totaleFase restarts for each phase and, unlike progressivo, also adds quantities
            ' from the special phase.
            Dim totaleFase As Double = 0
            For Each voce As ComplianceRow In vociFase
                riga += 1
                ws.Cell(riga, 1).Value = voce.RowNumber
                ws.Cell(riga, 2).Value = voce.Code
                ' When voce.Description differs from caa.ccm.Bv, it is appended to the name in
                ' column 3 after its caa.ccm.hq characters are replaced.
                If voce.Description <> caa.ccm.Bv Then
                    ws.Cell(riga, 3).Value = voce.Name + caa.ccm.hq + Trad(caa.ccm.uC) + caa.ccm.nh + voce.Description.Replace(caa.ccm.hq, caa.ccm.bf)
                Else
                    ws.Cell(riga, 3).Value = voce.Name
                End If
                ws.Cell(riga, 4).Value = voce.Quantity
                ' Rows of the special phase show Trad(caa.ccm.uc) in column 5 instead of a running
                ' value. Their quantity goes only into totaleSpeciale and never advances
                ' progressivo.
                If faseSpeciale Then
                    ws.Cell(riga, 5).Value = Trad(caa.ccm.uc)
                    totaleSpeciale += voce.Quantity
                Else
                    progressivo += voce.Quantity
                    totaleMiscela += voce.Quantity
                    ws.Cell(riga, 5).Value = progressivo
                End If

                ' Column 6 is left empty but shaded at the step below, and column 10 gets no value
                ' in data rows.
                ws.Cell(riga, 7).Value = voce.PhaseLabel
                ws.Cell(riga, 8).Value = voce.SafetyText
                ws.Cell(riga, 9).Value = caa.ccm.UE

                totaleFase += voce.Quantity
                ws.Cell(riga, 4).Style.NumberFormat.Format = caa.ccm.no
                ws.Cell(riga, 5).Style.NumberFormat.Format = caa.ccm.no
                ws.Cell(riga, 4).Style.Font.Bold = True

                ws.Range(riga, 1, riga, 10).Style.Alignment.WrapText = True
                ws.Range(riga, 1, riga, 10).Style.Alignment.Vertical = XLAlignmentVerticalValues.Top
                ws.Cell(riga, 1).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center
                ws.Cell(riga, 4).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Right
                ws.Cell(riga, 5).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Right
                ws.Cell(riga, 9).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center

                ws.Cell(riga, 6).Style.Fill.BackgroundColor = XLColor.FromHtml(caa.ccm.Oo)

                ws.Cell(riga, 8).Style.Font.FontSize = 9
                ' When voce.Registered is false, column 8 is highlighted whatever voce.SignalWord
                ' holds. Otherwise the fill depends on voce.SignalWord, compared without regard to
                ' case, and any other value leaves the cell unfilled.
                If Not voce.Registered Then
                    ws.Cell(riga, 8).Style.Fill.BackgroundColor = XLColor.FromHtml(caa.ccm.OO)
                    ws.Cell(riga, 8).Style.Font.Bold = True
                    ws.Cell(riga, 8).Style.Font.FontColor = XLColor.DarkRed
                Else
                    If String.Equals(voce.SignalWord, caa.ccm.bu, StringComparison.OrdinalIgnoreCase) Then
                        ws.Cell(riga, 8).Style.Fill.BackgroundColor = XLColor.FromHtml(caa.ccm.OO)
                    ElseIf String.Equals(voce.SignalWord, caa.ccm.bs, StringComparison.OrdinalIgnoreCase) Then
                        ws.Cell(riga, 8).Style.Fill.BackgroundColor = XLColor.FromHtml(caa.ccm.Oo)
                    End If
                End If

                ' The height is the larger of two RowHeight results. The first uses the larger of
                ' two counts: name lines plus description lines plus one (when Description is not
                ' caa.ccm.Bv), or phase label lines. The second uses the safety text lines with a
                ' 12.5 base. The description count uses the same replaced text that column 3
                ' shows.
                Dim altezza As Double = Math.Max(RowHeight(Math.Max(ContaRighe(voce.Name, 26) + If(voce.Description = caa.ccm.Bv, 0, ContaRighe(voce.Description.Replace(caa.ccm.hq, caa.ccm.bf), 26) + 1), ContaRighe(voce.PhaseLabel, 36)), 15, 30), RowHeight(ContaRighe(voce.SafetyText, 64), 12.5, 30))
                ' Excel rejects row heights above 409 points, so the computed value is capped
                ' there.
                ws.Row(riga).Height = Math.Min(409, altezza)

            Next

            ' The phase total row merges columns 1–3 for the right-aligned label and puts
            ' totaleFase in column 4.
            riga += 1
            ws.Range(riga, 1, riga, 3).Merge()
            ws.Cell(riga, 1).Value = Trad(caa.ccm.uD)
            ws.Cell(riga, 1).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Right
            ws.Cell(riga, 4).Value = totaleFase
            ws.Cell(riga, 4).Style.NumberFormat.Format = caa.ccm.no
            With ws.Range(riga, 1, riga, 10)
                .Style.Font.Bold = True
                .Style.Fill.BackgroundColor = XLColor.FromHtml(caa.ccm.ud)
            End With
            ' rigaInizio is the table header row, so borders run from the header through the total
            ' row.
            ApplicaBordi(ws.Range(rigaInizio, 1, riga, 10))
        Next

        ' ========================================
        ' PROSPETTO RIEPILOGATIVO FINALE
        ' ========================================
        riga += 2
        ' The summary holds two or three rows: the mix total, the special total only when it
        ' exceeds zero, and the sum of both.
        ScriviSezione(ws, riga, 10, Trad(caa.ccm.uE))

        riga += 1
        ws.Range(riga, 1, riga, 3).Merge()
        ws.Cell(riga, 1).Value = Trad(caa.ccm.ue)
        ws.Cell(riga, 4).Value = totaleMiscela

        ' A special total of zero or less, including when no special phase exists, leaves this row
        ' out.
        If totaleSpeciale > 0 Then
            riga += 1
            ws.Range(riga, 1, riga, 3).Merge()
            ws.Cell(riga, 1).Value = Trad(caa.ccm.uF)
            ws.Cell(riga, 4).Value = totaleSpeciale
        End If

        riga += 1
        ws.Range(riga, 1, riga, 3).Merge()
        ws.Cell(riga, 1).Value = Trad(caa.ccm.uf)
        ws.Cell(riga, 4).Value = totaleMiscela + totaleSpeciale

        ' The start row has to follow the condition above: three rows back when the special row
        ' exists, two otherwise. Example: with the section title at 40, the rows are 41, 42 and 43
        ' and the loop runs from 41 to 43; without the special row it runs from 41 to 42.
        For r As Integer = If(totaleSpeciale > 0, riga - 2, riga - 1) To riga
            ws.Cell(r, 4).Style.NumberFormat.Format = caa.ccm.no
            ws.Cell(r, 4).Style.Font.Bold = True
            ws.Cell(r, 1).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Right
        Next

        ' Borders cover only columns 1–4 of the summary rows, matching the merged label and the
        ' value column.
        ApplicaBordi(ws.Range(If(totaleSpeciale > 0, riga - 2, riga - 1), 1, riga, 4))
        ' ========================================
        ' RIFERIMENTI NORME E LEGGI (SERIE A)
        ' ========================================
        riga += 2
        ScriviSezione(ws, riga, 10, Trad(caa.ccm.uG))

        riga += 1
        ' A single reference row uses the same marker and merged 2–10 layout as the checklist
        ' rows.
        ws.Cell(riga, 1).Value = caa.ccm.UE
        ws.Cell(riga, 1).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center
        ws.Range(riga, 2, riga, 10).Merge()
        ws.Cell(riga, 2).Value = Trad(caa.ccm.ug)
        ApplicaBordi(ws.Range(riga, 1, riga, 10))
        ws.Row(riga).Height = 22

        ' ========================================
        ' FIRME
        ' ========================================
        riga += 2
        ' The three signature blocks share one row and split the ten columns into 1–3, 4–7 and
        ' 8–10.
        ScriviFirma(ws, riga, 1, 3, Trad(caa.ccm.uH))

        ScriviFirma(ws, riga, 4, 7, Trad(caa.ccm.uh))

        ScriviFirma(ws, riga, 8, 10, Trad(caa.ccm.uI))

        ScriviPiePagina(ws, Trad(caa.ccm.ui) & caa.ccm.dw & testo1 & caa.ccm.bK & testo2)
    End Sub

    ''' <summary>
    ''' Builds the checks sheet. Its target values are read from the fields of totaliCalcolo when the sheet is
    ''' built.
    ''' </summary>
    Private Sub AggiungiFoglioControlli(wb As XLWorkbook)
        ' The sheet uses eight columns. Every merge, section and border range below spans 1–8 to
        ' match.
        Dim ws As IXLWorksheet = wb.Worksheets.Add(Trad(caa.ccm.uJ))
        ws.ShowGridLines = False
        ws.TabColor = XLColor.FromHtml(caa.ccm.uj)
        ws.Column(1).Width = 6
        ws.Column(2).Width = 30
        ws.Column(3).Width = 34
        ws.Column(4).Width = 34
        ws.Column(5).Width = 18
        ws.Column(6).Width = 12
        ws.Column(7).Width = 12
        ws.Column(8).Width = 26
        Dim testo1 As String = TextBoxName.Text.Trim
        Dim testo2 As String = txtVersione.Text.Trim
        ScriviIntestazione(ws, 8, Trad(caa.ccm.uK) + caa.ccm.Us + testo1 + caa.ccm.bK + testo2)
        ws.Row(3).Height = 6
        ws.Range(4, 1, 4, 8).Merge()
        ws.Cell(4, 1).Value = Trad(caa.ccm.uk)
        With ws.Range(4, 1, 4, 8)
            .Style.Alignment.WrapText = True
            .Style.Alignment.Vertical = XLAlignmentVerticalValues.Center
            .Style.Alignment.Indent = 1
            .Style.Font.Italic = True
            .Style.Fill.BackgroundColor = XLColor.FromHtml(caa.ccm.Oo)
        End With
        ws.Row(4).Height = 34
        ws.Row(5).Height = 8
        ' Row 6 holds two label/value pairs, over columns 1–3 and 4–8, each passed caa.ccm.Bv as
        ' its second text.
        ScriviCoppia(ws, 6, 1, 2, 3, 3, Trad(caa.ccm.uL), caa.ccm.Bv)
        ScriviCoppia(ws, 6, 4, 4, 5, 8, Trad(caa.ccm.ul), caa.ccm.Bv)
        ws.Row(6).Height = 24
        ws.Row(7).Height = 8
        ScriviSezione(ws, 8, 8, Trad(caa.ccm.uM))
        Dim intestazioni As String() = New String() {Trad(caa.ccm.um), Trad(caa.ccm.uN), Trad(caa.ccm.un), Trad(caa.ccm.uO), Trad(caa.ccm.uo), Trad(caa.ccm.uP), Trad(caa.ccm.up), Trad(caa.ccm.uQ)}
        Dim riga As Integer
        For colonna As Integer = 0 To intestazioni.Length - 1
            ws.Cell(9, colonna + 1).Value = intestazioni(colonna)
        Next
        StileIntestazioneTabella(ws.Range(9, 1, 9, 8))
        ws.Row(9).Height = 24
        ' Each entry supplies the texts for columns 2, 3 and 4 in that order.
        Dim righeDati As New List(Of String())
        righeDati.Add(New String() {Trad(caa.ccm.uq), Trad(caa.ccm.uR), Trad(caa.ccm.ur)})
        righeDati.Add(New String() {Trad(caa.ccm.uS), Trad(caa.ccm.us), Trad(caa.ccm.uT)})
        ' Density, viscosity, pH and solids each show a formatted value with a suffix only when
        ' greater than zero. Zero or a negative value falls back to Trad(caa.ccm.uT), the same
        ' text the second row shows.
        righeDati.Add(New String() {Trad(caa.ccm.ut), Trad(caa.ccm.uU), If(totaliCalcolo.Densita > 0, FormatInvariant(totaliCalcolo.Densita, caa.ccm.no) & Trad(caa.ccm.uu), Trad(caa.ccm.uT))})
        righeDati.Add(New String() {Trad(caa.ccm.uV), Trad(caa.ccm.uv), If(totaliCalcolo.Viscosita > 0, Trad(caa.ccm.uW) & FormatInvariant(totaliCalcolo.Viscosita, caa.ccm.[Or]) & Trad(caa.ccm.uw), Trad(caa.ccm.uT))})
        righeDati.Add(New String() {Trad(caa.ccm.uX), Trad(caa.ccm.ux), If(totaliCalcolo.PH > 0, Trad(caa.ccm.uW) & FormatInvariant(totaliCalcolo.PH, caa.ccm.FA) & Trad(caa.ccm.uY), Trad(caa.ccm.uT))})
        righeDati.Add(New String() {Trad(caa.ccm.uy), Trad(caa.ccm.uZ), If(totaliCalcolo.SolidiPeso > 0, FormatInvariant(totaliCalcolo.SolidiPeso, caa.ccm.FA) & Trad(caa.ccm.uz), Trad(caa.ccm.uT))})
        righeDati.Add(New String() {Trad(caa.ccm.VA), Trad(caa.ccm.Va), Trad(caa.ccm.VB)})
        righeDati.Add(New String() {Trad(caa.ccm.Vb), Trad(caa.ccm.VC), Trad(caa.ccm.Vc)})
        righeDati.Add(New String() {Trad(caa.ccm.VD), Trad(caa.ccm.Vd), Trad(caa.ccm.VE)})
        ' Starting from 9, the header row, puts the nine data rows at rows 10–18 and numbers them
        ' 1–9 in column 1.
        riga = 9
        For i As Integer = 0 To righeDati.Count - 1
            riga += 1
            ws.Cell(riga, 1).Value = i + 1
            ws.Cell(riga, 2).Value = righeDati(i)(0)
            ws.Cell(riga, 3).Value = righeDati(i)(1)
            ws.Cell(riga, 4).Value = righeDati(i)(2)
            ws.Cell(riga, 6).Value = caa.ccm.Ve
            ws.Cell(riga, 1).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center
            ws.Cell(riga, 2).Style.Font.Bold = True
            ws.Cell(riga, 5).Style.Fill.BackgroundColor = XLColor.FromHtml(caa.ccm.Oo)
            ws.Range(riga, 1, riga, 8).Style.Alignment.WrapText = True
            ws.Range(riga, 1, riga, 8).Style.Alignment.Vertical = XLAlignmentVerticalValues.Center
            ws.Row(riga).Height = 30
        Next
        ' This overrides the width of 12 set at the top, so column 6 ends up 17 wide.
        ws.Column(6).Width = 17
        ' The border range runs from header row 9 through the last data row.
        ApplicaBordi(ws.Range(9, 1, riga, 8))
        riga += 2
        ScriviSezione(ws, riga, 8, Trad(caa.ccm.VF))
        riga += 1
        ws.Cell(riga, 1).Value = Trad(caa.ccm.um)
        ws.Range(riga, 2, riga, 4).Merge()
        ws.Cell(riga, 2).Value = Trad(caa.ccm.Vf)
        ws.Cell(riga, 5).Value = Trad(caa.ccm.VG)
        ws.Cell(riga, 6).Value = Trad(caa.ccm.Vg)
        ws.Cell(riga, 7).Value = Trad(caa.ccm.up)
        ws.Cell(riga, 8).Value = Trad(caa.ccm.uQ)
        StileIntestazioneTabella(ws.Range(riga, 1, riga, 8))
        ws.Row(riga).Height = 22
        ' rigaInizio marks the header row, so the border below covers the header and the four
        ' numbered blank rows, each with columns 2–4 merged to match the header.
        Dim rigaInizio As Integer = riga
        For n As Integer = 1 To 4
            riga += 1
            ws.Cell(riga, 1).Value = n
            ws.Cell(riga, 1).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center
            ws.Range(riga, 2, riga, 4).Merge()
            ws.Row(riga).Height = 24
        Next
        ApplicaBordi(ws.Range(rigaInizio, 1, riga, 8))
        riga += 2
        ScriviSezione(ws, riga, 8, Trad(caa.ccm.VH))
        riga += 1
        ' Two merged full-width rows follow: a bold centred line, then a taller top-aligned text
        ' row.
        ws.Range(riga, 1, riga, 8).Merge()
        ws.Cell(riga, 1).Value = Trad(caa.ccm.Vh)
        ws.Cell(riga, 1).Style.Font.Bold = True
        ws.Cell(riga, 1).Style.Font.FontSize = 12
        ws.Cell(riga, 1).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center
        ws.Cell(riga, 1).Style.Alignment.Vertical = XLAlignmentVerticalValues.Center
        ApplicaBordi(ws.Range(riga, 1, riga, 8))
        ws.Row(riga).Height = 30
        riga += 1
        ws.Range(riga, 1, riga, 8).Merge()
        ws.Cell(riga, 1).Value = Trad(caa.ccm.VI)
        ws.Cell(riga, 1).Style.Alignment.Vertical = XLAlignmentVerticalValues.Top
        ApplicaBordi(ws.Range(riga, 1, riga, 8))
        ws.Row(riga).Height = 48
        riga += 2
        ' Signature blocks here split the eight columns into 1–3, 4–5 and 6–8.
        ScriviFirma(ws, riga, 1, 3, Trad(caa.ccm.Vi))
        ScriviFirma(ws, riga, 4, 5, Trad(caa.ccm.VJ))
        ScriviFirma(ws, riga, 6, 8, Trad(caa.ccm.Vj))
        ScriviPiePagina(ws, Trad(caa.ccm.VK) & caa.ccm.dw & testo1 & caa.ccm.bK & testo2)
    End Sub

    ''' <summary>
    ''' Shared by both sheets for table header rows. It sets only style on the given range, so each
    ''' caller sets its own row height.
    ''' </summary>
    Private Sub StileIntestazioneTabella(intervallo As IXLRange)
        intervallo.Style.Font.Bold = True
        intervallo.Style.Font.FontColor = XLColor.White
        intervallo.Style.Fill.BackgroundColor = XLColor.FromHtml(caa.ccm.Oh)
        intervallo.Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center
        intervallo.Style.Alignment.Vertical = XLAlignmentVerticalValues.Center
        intervallo.Style.Alignment.WrapText = True
    End Sub


#End Region

End Class
