' Turns the formula grid into a printable compliance worksheet inside a ClosedXML workbook.
' BuildComplianceRows reads the grid, takes safety sheets from LoadSafetySheets over one
' connection, classifies each material's phase, and returns rows sorted by phase order and name
' and numbered in that order. WriteComplianceSheet consumes that list together with form state
' (text boxes, _approval, totaliCalcolo, grammiFormula). It lays out fixed header, formula,
' approval and totals sections in rows 1–20, then the material table from row 22, a totals row, a
' note, signatures and a footer. The rows must be built before the sheet is written.
Imports System.Globalization
Imports ClosedXML.Excel

Partial Public Class frmFormule
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When Nothing, the approval cells show the empty-value literal and the approver cell is not
    ''' bolded; otherwise UserName and ApprovedAt fill row 11.
    ''' </summary>
    Private _approval As ApprovalInfo

#Region "COMPLIANCE"

    ''' <summary>
    ''' Height in points is lineCount times lineHeight plus 4 of padding, floored at minHeight and
    ''' capped at 409, Excel's maximum row height. Examples: 3 lines at 15 give 49; 0 lines give 4,
    ''' raised to a minHeight of 22; 30 lines at 15 give 454, capped at 409.
    ''' </summary>
    Private Shared Function RowHeight(lineCount As Integer, lineHeight As Double, minHeight As Double) As Double

        Return Math.Min(409, Math.Max(minHeight, lineCount * lineHeight + 4))

    End Function

    ''' <summary>
    ''' The invariant culture keeps the decimal separator a period whatever the user's regional
    ''' settings.
    ''' </summary>
    Private Shared Function FormatInvariant(value As Double, format As String) As String

        Return value.ToString(format, CultureInfo.InvariantCulture)

    End Function

    Private Function BuildComplianceRows() As List(Of ComplianceRow)

        ' All safety sheets are read once up front, so the loop below does dictionary lookups
        ' instead of database reads per row.
        Dim sheets As Dictionary(Of Integer, SchedaSicurezza) = LoadSafetySheets()
        Dim rows As New List(Of ComplianceRow)

        For Each gridRow As DataGridViewRow In dgvFormula.Rows

            ' A non-positive RA value excludes both the grid's uncommitted new row and lines with
            ' no material selected.
            If gridRow.IsNewRow OrElse ValoreCella(gridRow, caa.ccm.RA()) <= 0 Then Continue For

            Dim phase As String = Convert.ToString(gridRow.Cells(caa.ccm.Qu()).Value)
            Dim stepName As String = Convert.ToString(gridRow.Cells(caa.ccm.mS()).Value)
            ' The classified code drives both PhaseOrder and Phase; the raw phase and stepName are
            ' kept only for PhaseLabel.
            Dim code As String = ClassificaMateria(phase, stepName)

            Dim sheet As SchedaSicurezza = Nothing
            ' TryGetValue leaves sheet as Nothing when the id is missing, and sheet is still
            ' passed to TestoSchedaSicurezza in that case.
            sheets.TryGetValue(CInt(ValoreCella(gridRow, caa.ccm.RA())), sheet)

            ' This is False both when there is no sheet and when the sheet is not registered, so
            ' SignalWord then falls back to the empty-value literal.
            Dim registered As Boolean = sheet IsNot Nothing AndAlso sheet.Registrata

            rows.Add(New ComplianceRow() With {
                .MaterialId = CInt(ValoreCella(gridRow, caa.ccm.RA())),
                .Code = GetMaterialCode(CInt(ValoreCella(gridRow, caa.ccm.RA()))),
                .PhaseOrder = OrdineCategoria(code),
                .Phase = code,
                .Name = Convert.ToString(gridRow.Cells(caa.ccm.mS()).Value),
                .Description = Convert.ToString(gridRow.Cells(caa.ccm.Rd()).Value),
                .Percentage = ValoreCella(gridRow, caa.ccm.QV()),
                .Quantity = ValoreCella(gridRow, caa.ccm.Se()),
                .PhaseLabel = DescrizioneCategoria(phase, stepName, code),
                .SafetyText = FrasiCLP.TestoSchedaSicurezza(sheet),
                .SignalWord = If(registered, sheet.SignalWord, Literals.Str.EmptyValue),
                .Registered = registered
            })

        Next

        ' OrderBy and ThenBy are stable sorts, so rows with equal phase order and name keep their
        ' grid order.
        rows = rows.OrderBy(Function(x) x.PhaseOrder).ThenBy(Function(x) x.Name).ToList()

        ' Numbers are assigned after sorting so they run 1..n in printed order, not grid order.
        For index As Integer = 0 To rows.Count - 1
            rows.Item(index).RowNumber = index + 1
        Next

        Return rows

    End Function

    ''' <summary>
    ''' The Using block disposes the single connection even if a read throws, and only distinct
    ''' positive ids are read.
    ''' </summary>
    Private Function LoadSafetySheets() As Dictionary(Of Integer, SchedaSicurezza)

        Dim sheets As New Dictionary(Of Integer, SchedaSicurezza)

        Using connection As Dati.SqliteConnection = ApriConnessione()

            For Each gridRow As DataGridViewRow In dgvFormula.Rows

                If gridRow.IsNewRow Then Continue For

                Dim materialId As Integer = CInt(ValoreCella(gridRow, caa.ccm.RA()))
                ' ContainsKey makes a material that appears on several grid rows cost a single
                ' read.
                If materialId <= 0 OrElse sheets.ContainsKey(materialId) Then Continue For

                sheets(materialId) = FrasiCLP.LeggiSchedaSicurezza(connection, materialId)

            Next

        End Using

        Return sheets

    End Function

    Private Sub WriteComplianceSheet(workbook As XLWorkbook, rows As List(Of ComplianceRow))

        ' The sheet name is the translated compliance key, so it varies with the UI language.
        Dim sheet As IXLWorksheet = workbook.Worksheets.Add(Traduzioni.Trad(Literals.Str.KeySheetCompliance))

        sheet.ShowGridLines = False
        sheet.TabColor = XLColor.FromHtml(Literals.Str.ColorTab)

        ' Widths are tuned to the line lengths passed to ContaRighe for the name and safety
        ' columns below.
        sheet.Column(1).Width = 7
        sheet.Column(2).Width = 14
        sheet.Column(3).Width = 38
        sheet.Column(4).Width = 26
        sheet.Column(5).Width = 11
        sheet.Column(6).Width = 13
        sheet.Column(7).Width = 13
        sheet.Column(8).Width = 16
        sheet.Column(9).Width = 9

        ' The title spans all nine columns, and row 3 is a thin spacer.
        ScriviIntestazione(sheet, 9, Traduzioni.Trad(Literals.Str.KeyComplianceTitle))
        sheet.Row(3).Height = 8

        ' Trimmed code and name are reused in the footer at the end of this method.
        Dim formulaCode As String = TextBoxCode.Text.Trim
        Dim formulaName As String = TextBoxName.Text.Trim
        Dim notes As String = txtFormulaNotes.Text.Trim

        ScriviSezione(sheet, 4, 9, Traduzioni.Trad(Literals.Str.KeySectionFormula))

        ' Left-hand pairs occupy columns 1–3 and right-hand pairs columns 4–9, giving two
        ' label/value pairs per row.
        ScriviCoppia(sheet, 5, 1, 2, 3, 3, Traduzioni.Trad(Literals.Str.KeyFormulaCode), formulaCode)
        ScriviCoppia(sheet, 5, 4, 4, 5, 9, Traduzioni.Trad(Literals.Str.KeyFormulaName), formulaName)
        ScriviCoppia(sheet, 6, 1, 2, 3, 3, Traduzioni.Trad(Literals.Str.KeyBatchQuantity), ParseNumero(TextBoxKg.Text), Literals.Str.NumberFormatQuantity)
        ScriviCoppia(sheet, 6, 4, 4, 5, 9, Traduzioni.Trad(Literals.Str.KeyTargetValue), ParseNumero(TextBoxDFT.Text), Literals.Str.NumberFormatPrecise)
        ' The print date comes from the local clock at export time and is formatted with the
        ' invariant culture.
        ScriviCoppia(sheet, 7, 1, 2, 3, 3, Traduzioni.Trad(Literals.Str.KeyPrintDate), DateTime.Now.ToString(Literals.Str.DateTimeFormat, CultureInfo.InvariantCulture))
        ' The two-argument If returns the current full name, or the empty-value literal when it is
        ' Nothing.
        ScriviCoppia(sheet, 7, 4, 4, 5, 9, Traduzioni.Trad(Literals.Str.KeyPreparedBy), If(Global.A.DatabaseInit.CurrentFullName, Literals.Str.EmptyValue))
        ScriviCoppia(sheet, 8, 1, 2, 3, 9, Traduzioni.Trad(Literals.Str.KeyNotes), notes)
        ' Notes span columns 3–9 and are measured at 110 characters per line. If ContaRighe
        ' returns 3, for example, the row becomes 3×15+4 = 49 points.
        sheet.Row(8).Height = RowHeight(ContaRighe(notes, 110), 15, 22)
        sheet.Row(9).Height = 8

        ScriviSezione(sheet, 10, 9, Traduzioni.Trad(Literals.Str.KeySectionApproval))
        ScriviCoppia(sheet, 11, 1, 2, 3, 3, Traduzioni.Trad(Literals.Str.KeyApprovedBy), If(_approval Is Nothing, Literals.Str.EmptyValue, _approval.UserName))
        ScriviCoppia(sheet, 11, 4, 4, 5, 9, Traduzioni.Trad(Literals.Str.KeyApprovalDate), If(_approval Is Nothing, Literals.Str.EmptyValue, _approval.ApprovedAt.ToString(Literals.Str.DateTimeFormat, CultureInfo.InvariantCulture)))
        ' Checked and released fields always start empty, and rows 11–13 are set to 26 points
        ' below.
        ScriviCoppia(sheet, 12, 1, 2, 3, 3, Traduzioni.Trad(Literals.Str.KeyCheckedBy), Literals.Str.EmptyValue)
        If _approval IsNot Nothing Then sheet.Cell(11, 3).Style.Font.Bold = True
        ScriviCoppia(sheet, 12, 4, 4, 5, 9, Traduzioni.Trad(Literals.Str.KeyCheckDate), Literals.Str.EmptyValue)
        ScriviCoppia(sheet, 13, 1, 2, 3, 3, Traduzioni.Trad(Literals.Str.KeyReleasedBy), Literals.Str.EmptyValue)
        ScriviCoppia(sheet, 13, 4, 4, 5, 9, Traduzioni.Trad(Literals.Str.KeyReleaseDate), Literals.Str.EmptyValue)
        For r As Integer = 11 To 13
            sheet.Row(r).Height = 26
        Next
        sheet.Row(14).Height = 8

        ScriviSezione(sheet, 15, 9, Traduzioni.Trad(Literals.Str.KeySectionTotals))
        ' Total quantity repeats the batch quantity from TextBoxKg; it is not the sum of the
        ' material rows, which is computed separately in the table.
        ScriviCoppia(sheet, 16, 1, 2, 3, 3, Traduzioni.Trad(Literals.Str.KeyTotalQuantity), ParseNumero(TextBoxKg.Text), Literals.Str.NumberFormatQuantity)
        ScriviCoppia(sheet, 16, 4, 4, 5, 9, Traduzioni.Trad(Literals.Str.KeyPercentA), totaliCalcolo.SolidiPeso, Literals.Str.NumberFormatPercent)
        ScriviCoppia(sheet, 17, 1, 2, 3, 3, Traduzioni.Trad(Literals.Str.KeyPercentB), totaliCalcolo.SolidiVolume, Literals.Str.NumberFormatPercent)
        ScriviCoppia(sheet, 17, 4, 4, 5, 9, Traduzioni.Trad(Literals.Str.KeyDensity), totaliCalcolo.Densita, Literals.Str.NumberFormatPrecise)
        ScriviCoppia(sheet, 18, 1, 2, 3, 3, Traduzioni.Trad(Literals.Str.KeyRatio), totaliCalcolo.RapportoPB, Literals.Str.NumberFormatRatio)
        ScriviCoppia(sheet, 18, 4, 4, 5, 9, Traduzioni.Trad(Literals.Str.KeyPercentC), totaliCalcolo.VOCPercento, Literals.Str.NumberFormatPercent)
        ScriviCoppia(sheet, 19, 1, 2, 3, 3, Traduzioni.Trad(Literals.Str.KeyPercentD), totaliCalcolo.PVC, Literals.Str.NumberFormatPercent)
        ScriviCoppia(sheet, 19, 4, 4, 5, 9, Traduzioni.Trad(Literals.Str.KeyWeight), grammiFormula, Literals.Str.NumberFormatQuantity)
        sheet.Row(20).Height = 8

        ScriviSezione(sheet, 21, 9, Traduzioni.Trad(Literals.Str.KeySectionMaterials))

        ' Every header is translated except the percent header, which is a fixed literal.
        Dim headers As String() = {Traduzioni.Trad(Literals.Str.KeyHeaderNumber), Traduzioni.Trad(Literals.Str.KeyHeaderCode), Traduzioni.Trad(Literals.Str.KeyHeaderName), Traduzioni.Trad(Literals.Str.KeyHeaderPhase), Literals.Str.HeaderPercent, Traduzioni.Trad(Literals.Str.KeyHeaderQuantity), Traduzioni.Trad(Literals.Str.KeyHeaderWeighed), Traduzioni.Trad(Literals.Str.KeyHeaderSafety), Traduzioni.Trad(Literals.Str.KeyHeaderCheck)}
        For col As Integer = 0 To headers.Length - 1
            sheet.Cell(22, col + 1).Value = headers(col)
        Next
        StileIntestazioneTabella(sheet.Range(22, 1, 22, 9))
        sheet.Row(22).Height = 22

        ' Data starts directly under header row 22, and firstDataRow is kept for the SUM formula
        ' on the totals row.
        Dim rowIndex As Integer = 23
        Dim firstDataRow As Integer = rowIndex

        Dim totalPercentage As Double = 0
        Dim totalQuantity As Double = 0

        For Each item As ComplianceRow In rows
            ' Column 7 receives no value and is only formatted and shaded like an input cell.
            sheet.Cell(rowIndex, 1).Value = item.RowNumber
            sheet.Cell(rowIndex, 2).Value = item.Code
            sheet.Cell(rowIndex, 3).Value = item.Name
            sheet.Cell(rowIndex, 4).Value = Traduzioni.TradFase(item.Phase)
            sheet.Cell(rowIndex, 5).Value = item.Percentage
            sheet.Cell(rowIndex, 6).Value = item.Quantity
            sheet.Cell(rowIndex, 8).Value = item.SafetyText
            sheet.Cell(rowIndex, 9).Value = Literals.Str.CheckBoxMark
            sheet.Cell(rowIndex, 5).Style.NumberFormat.Format = Literals.Str.NumberFormatQuantity
            sheet.Cell(rowIndex, 6).Style.NumberFormat.Format = Literals.Str.NumberFormatQuantity
            sheet.Cell(rowIndex, 7).Style.NumberFormat.Format = Literals.Str.NumberFormatQuantity
            sheet.Cell(rowIndex, 1).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center
            sheet.Cell(rowIndex, 9).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center
            sheet.Cell(rowIndex, 6).Style.Font.Bold = True
            sheet.Cell(rowIndex, 7).Style.Fill.BackgroundColor = XLColor.FromHtml(Literals.Str.ColorInputCell)
            sheet.Cell(rowIndex, 8).Style.Fill.BackgroundColor = XLColor.FromHtml(Literals.Str.ColorInputCell)
            sheet.Range(rowIndex, 1, rowIndex, 9).Style.Alignment.Vertical = XLAlignmentVerticalValues.Center
            sheet.Range(rowIndex, 3, rowIndex, 4).Style.Alignment.WrapText = True
            sheet.Cell(rowIndex, 8).Style.Alignment.WrapText = True
            sheet.Cell(rowIndex, 8).Style.Font.FontSize = 9
            ' In a single-line If, every colon-separated statement runs only when the condition
            ' holds, so red and bold are applied together or not at all.
            If item.SafetyText.Contains(Traduzioni.Trad(Literals.Str.KeyNotRegistered)) Then sheet.Cell(rowIndex, 8).Style.Font.FontColor = XLColor.DarkRed : sheet.Cell(rowIndex, 8).Style.Font.Bold = True
            ' The row takes the taller of the name height (36 characters per line at 15 points)
            ' and the safety height (18 per line at 13 points). A 1-line name gives 22 after the
            ' floor, and 4 safety lines give 56, so the row is 56.
            sheet.Row(rowIndex).Height = Math.Max(RowHeight(ContaRighe(item.Name, 36), 15, 22), RowHeight(ContaRighe(item.SafetyText, 18), 13, 22))

            ' Percentage and quantity totals are summed here and written as fixed values, while
            ' column 7 gets a live formula.
            totalPercentage += item.Percentage
            totalQuantity += item.Quantity

            rowIndex += 1
        Next

        ' With an empty list, lastDataRow is 22 and firstDataRow 23, so the formula below is
        ' skipped.
        Dim lastDataRow As Integer = rowIndex - 1

        sheet.Range(rowIndex, 1, rowIndex, 4).Merge()
        sheet.Cell(rowIndex, 1).Value = Traduzioni.Trad(Literals.Str.KeyTotal)
        sheet.Cell(rowIndex, 1).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Right
        sheet.Cell(rowIndex, 5).Value = totalPercentage
        sheet.Cell(rowIndex, 6).Value = totalQuantity
        ' The SUM range is built from literal pieces around the first and last data row numbers,
        ' for example rows 23 to 30.
        If lastDataRow >= firstDataRow Then sheet.Cell(rowIndex, 7).FormulaA1 = Literals.Str.FormulaSumStart & firstDataRow & Literals.Str.FormulaSumMiddle & lastDataRow & Literals.Str.CloseParenthesis
        sheet.Cell(rowIndex, 5).Style.NumberFormat.Format = Literals.Str.NumberFormatQuantity
        sheet.Cell(rowIndex, 6).Style.NumberFormat.Format = Literals.Str.NumberFormatQuantity
        sheet.Cell(rowIndex, 7).Style.NumberFormat.Format = Literals.Str.NumberFormatWeighedTotal

        With sheet.Range(rowIndex, 1, rowIndex, 9)
            .Style.Font.Bold = True
            .Style.Fill.BackgroundColor = XLColor.FromHtml(Literals.Str.ColorTotalRow)
            .Style.Alignment.Vertical = XLAlignmentVerticalValues.Center
        End With

        sheet.Row(rowIndex).Height = 22

        ' Borders run from the header row through the totals row.
        ApplicaBordi(sheet.Range(22, 1, rowIndex, 9))

        ' Skipping two rows leaves one blank row before the note.
        rowIndex += 2
        sheet.Range(rowIndex, 1, rowIndex, 9).Merge()
        ' The note joins two translated fragments around the translated name of PhaseCode7.
        sheet.Cell(rowIndex, 1).Value = Traduzioni.Trad(Literals.Str.KeyNoteStart) & Traduzioni.TradFase(Literals.Str.PhaseCode7) & Traduzioni.Trad(Literals.Str.KeyNoteEnd)
        sheet.Range(rowIndex, 1, rowIndex, 9).Style.Alignment.WrapText = True
        sheet.Range(rowIndex, 1, rowIndex, 9).Style.Alignment.Vertical = XLAlignmentVerticalValues.Top
        sheet.Range(rowIndex, 1, rowIndex, 9).Style.Font.Italic = True
        sheet.Row(rowIndex).Height = 34

        rowIndex += 2

        ' The three signature blocks split the nine columns into groups 1–3, 4–6 and 7–9.
        ScriviFirma(sheet, rowIndex, 1, 3, Traduzioni.Trad(Literals.Str.KeySignPreparer))
        ScriviFirma(sheet, rowIndex, 4, 6, Traduzioni.Trad(Literals.Str.KeySignChecker))
        ScriviFirma(sheet, rowIndex, 7, 9, Traduzioni.Trad(Literals.Str.KeySignApprover))
        ScriviPiePagina(sheet, Traduzioni.Trad(Literals.Str.KeyFooter) & Literals.Str.FooterSeparator & formulaCode & Literals.Str.NameSeparator & formulaName)

    End Sub

    ''' <summary>
    ''' Seven known codes map to their own translated description; any other value falls to the
    ''' generic one.
    ''' </summary>
    Private Function PhaseDescription(phase As String) As String

        Select Case phase
            Case Literals.Str.PhaseCode1 : Return Traduzioni.Trad(Literals.Str.KeyPhaseDescription1)
            Case Literals.Str.PhaseCode2 : Return Traduzioni.Trad(Literals.Str.KeyPhaseDescription2)
            Case Literals.Str.PhaseCode3 : Return Traduzioni.Trad(Literals.Str.KeyPhaseDescription3)
            Case Literals.Str.PhaseCode4 : Return Traduzioni.Trad(Literals.Str.KeyPhaseDescription4)
            Case Literals.Str.PhaseCode5 : Return Traduzioni.Trad(Literals.Str.KeyPhaseDescription5)
            Case Literals.Str.PhaseCode6 : Return Traduzioni.Trad(Literals.Str.KeyPhaseDescription6)
            Case Literals.Str.PhaseCode7 : Return Traduzioni.Trad(Literals.Str.KeyPhaseDescription7)
            Case Else : Return Traduzioni.Trad(Literals.Str.KeyPhaseDescriptionOther)
        End Select

    End Function

    ''' <summary>The code in the first grid row holding the material, or an empty string.</summary>
    Private Function GetMaterialCode(materialId As Integer) As String

        ' Each call scans the valid rows linearly, so BuildComplianceRows rescans the grid once
        ' per material row, matching ids through CInt of the cell value.
        Dim gridRow As DataGridViewRow = RigheValide().FirstOrDefault(Function(r) CInt(ValoreCella(r, caa.ccm.RA())) = materialId)
        Return If(gridRow Is Nothing, String.Empty, Convert.ToString(gridRow.Cells(caa.ccm.mr()).Value))

    End Function

#End Region

End Class
