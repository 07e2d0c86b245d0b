''' <summary>
''' Grafico disegnato a mano per l'andamento dei costi nel tempo.
''' </summary>
Public Class GraficoCosti
    Inherits Control

    ''' <summary>
    ''' Punto costo.
    ''' </summary>
    Public Structure PuntoCosto
        ''' <summary>
        ''' Data punto.
        ''' </summary>
        Public Data As DateTime
        ''' <summary>
        ''' Costo.
        ''' </summary>
        Public Costo As Double
        ''' <summary>
        ''' Crea punto.
        ''' </summary>
        ''' <param name="data">Data.</param>
        ''' <param name="costo">Costo.</param>
        Public Sub New(ByVal data As DateTime, ByVal costo As Double)
            Me.Data = data
            Me.Costo = costo
        End Sub
    End Structure

    ''' <summary>
    ''' Kept sorted by date by ImpostaDati, so the first and last entries give the time range, and
    ''' index i matches index i of pixelPunto after a paint.
    ''' </summary>
    Private punti As New List(Of PuntoCosto)
    Private _testoVuoto As String = ""
    Private simboloValuta As String = ""
    ''' <summary>
    ''' A value of -1 means no point is highlighted; otherwise it is an index valid for both punti
    ''' and pixelPunto.
    ''' </summary>
    Private indiceEvidenziato As Integer = -1
    ''' <summary>
    ''' Zero delays make the tooltip appear as soon as OnMouseMove calls Show; the tooltip is
    ''' released in Dispose.
    ''' </summary>
    Private ReadOnly suggerimento As New ToolTip() With {.InitialDelay = 0, .ReshowDelay = 0}
    ''' <summary>
    ''' Screen positions of the points, rebuilt on every paint. OnMouseMove searches only this list,
    ''' so hovering finds nothing until a paint has completed with points drawn.
    ''' </summary>
    Private pixelPunto As New List(Of PointF)
    Private ReadOnly coloreLinea As Color = Color.FromArgb(46, 117, 182)
    Private ReadOnly coloreTesto As Color = Color.FromArgb(100, 110, 125)
    Private ReadOnly coloreGriglia As Color = Color.FromArgb(230, 234, 240)
    Private ReadOnly coloreBordo As Color = Color.FromArgb(166, 179, 194)

    ''' <summary>
    ''' Formato stringa costi.
    ''' </summary>
    <ComponentModel.DefaultValue("0.000")>
    Public Property FormatoCosto As String = "0.000"

    ''' <summary>
    ''' Testo vuoto.
    ''' </summary>
    <ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property TestoVuoto() As String
        Get
            Return _testoVuoto
        End Get
        Set(ByVal value As String)
            ' Nothing is stored as an empty string, and Invalidate makes the change show at once
            ' when the chart has no points.
            _testoVuoto = If(value, "")
            Invalidate()
        End Set
    End Property


    ''' <summary>
    ''' Crea grafico.
    ''' </summary>
    Public Sub New()
        ' User painting with double buffering avoids flicker, and ResizeRedraw repaints the whole
        ' control when its size changes, because every position depends on Width and Height.
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        BackColor = Color.White
        Font = New Font("Segoe UI", 9.0F)
    End Sub

    ''' <summary>
    ''' Carica dati.
    ''' </summary>
    ''' <param name="punti">Punti.</param>
    ''' <param name="simboloValuta">Simbolo valuta.</param>
    Public Sub ImpostaDati(ByVal punti As IEnumerable(Of PuntoCosto), ByVal simboloValuta As String)
        ' Nothing becomes an empty list. OrderBy is stable, so points with equal dates keep their
        ' input order.
        Me.punti = If(punti, Enumerable.Empty(Of PuntoCosto)()).OrderBy(Function(c) c.Data).ToList()
        Me.simboloValuta = If(simboloValuta, "")
        indiceEvidenziato = -1
        ' The highlighted index, the pixel positions and the open tooltip refer to the old list,
        ' so all are cleared.
        pixelPunto.Clear()
        suggerimento.Hide(Me)
        Invalidate()
    End Sub

    ''' <summary>
    ''' Stores the message, then loads an empty list through ImpostaDati while keeping the current
    ''' currency symbol, so the next paint shows the message.
    ''' </summary>
    Public Sub Svuota(ByVal testo As String)
        _testoVuoto = If(testo, "")
        ImpostaDati(Nothing, simboloValuta)
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            suggerimento.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

#Region "Disegno"

    ''' <summary>
    ''' Converts a size given at 96 DPI to the control's DPI. For example, at 144 DPI a value of 14
    ''' becomes 21.
    ''' </summary>
    Private Function Scalato(ByVal valore As Single) As Single
        Return valore * StileApp.DpiControllo(Me) / 96
    End Function

    Private Function FormattaCosto(ByVal valore As Double) As String
        Dim testo As String = valore.ToString(FormatoCosto, Globalization.CultureInfo.CurrentCulture)

        ' A symbol is joined with one space. With the default format, 12.5 becomes the symbol, a
        ' space and 12.500, using the current culture's decimal separator.
        Return If(simboloValuta = "", testo, simboloValuta & " " & testo)
    End Function

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim areaGrafico As RectangleF
        Dim inizio As DateTime
        Dim span As Double
        Dim valoreMin As Double
        Dim valoreMax As Double
        Dim g As Graphics = e.Graphics
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        g.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
        ' If painting stops early, because there are no points or the area is too small, this list
        ' stays empty and hovering is disabled.
        pixelPunto.Clear()

        ' Disegno bordo
        Using pb As New Pen(coloreBordo)
            g.DrawRectangle(pb, 0, 0, Width - 1, Height - 1)
        End Using

        ' Se non ho punti
        If punti.Count = 0 Then
            TextRenderer.DrawText(g, _testoVuoto, Font, ClientRectangle, coloreTesto, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.WordBreak)
            Return
        End If

        ' Inizio
        inizio = punti.First.Data

        ' Fine - se il punto piu nuovo e' nel futuro, uso la sua data invece di quella corrente
        Dim dataFine As DateTime = DateTime.Now
        ' The axis always reaches at least the current time, so the last cost can be carried
        ' forward to today.
        If punti.Last.Data > dataFine Then dataFine = punti.Last.Data

        ' Se meno di un giorno parto da 30 giorni prima
        If (dataFine - inizio).TotalDays < 1 Then inizio = dataFine.AddDays(-30)

        ' Aggiungo margine tra le date
        Dim margineDatePieno As Double = (dataFine - inizio).TotalDays * 0.03
        ' Pads 3% of the span on each side. For example, a 100-day span gains 3 days at each end,
        ' giving 106 days.
        inizio = inizio.AddDays(-margineDatePieno)
        dataFine = dataFine.AddDays(margineDatePieno)

        ' Calcolo valori da visualizzare
        valoreMin = punti.Min(Function(c) c.Costo)
        valoreMax = punti.Max(Function(c) c.Costo)

        ' 1. Se min e massimo coincidono margino
        If Math.Abs(valoreMax - valoreMin) < 0.0000001 Then
            ' Equal costs would make the vertical range zero and break the y projection. A cost of
            ' zero gets ±1; otherwise ±10% is used, so costs all at 50 become 45 to 55.
            Dim margVert As Double = If(Math.Abs(valoreMax) < 0.0000001, 1, Math.Abs(valoreMax) * 0.1)
            valoreMin -= margVert
            valoreMax += margVert
        End If

        ' 2. Scelta passo: multiplo gentile
        Dim passo As Double = PassoGentile((valoreMax - valoreMin) / 5)
        valoreMin = Math.Floor(valoreMin / passo) * passo
        valoreMax = Math.Ceiling(valoreMax / passo) * passo

        ' 3. Se il minimo e' negativo ma i costi sono tutti positivi non mostro numeri negativi
        If valoreMin < 0 AndAlso punti.All(Function(c) c.Costo >= 0) Then valoreMin = 0

        ' 4. Generazione sequenza valori
        Dim valori As New List(Of Double)
        ' The extra thousandth of a step absorbs floating-point drift, so the top grid value is
        ' still produced.
        For v As Double = valoreMin To valoreMax + passo / 1000 Step passo
            valori.Add(v)
        Next

        ' Larghezza massima etichette
        Dim larghEtich As Integer = valori.Max(Function(c) TextRenderer.MeasureText(FormattaCosto(c), Font).Width)

        ' Aree
        areaGrafico = New RectangleF(larghEtich + Scalato(14), Scalato(16), Width - larghEtich - Scalato(14) - Scalato(24), Height - Scalato(16) - Scalato(36))

        If areaGrafico.Width < 20 OrElse areaGrafico.Height < 20 Then Return

        ' Prepara proiezione
        span = (dataFine - inizio).TotalSeconds

        ' Punto x=Data y=Costo
        Dim punto = Function(c As DateTime) CSng(areaGrafico.Left + (c - inizio).TotalSeconds / span * areaGrafico.Width)
        Dim punto2 = Function(c As Double) CSng(areaGrafico.Bottom - (c - valoreMin) / (valoreMax - valoreMin) * areaGrafico.Height)

        ' Griglia orizzontale ed etichette dei valori
        Using pgr As New Pen(coloreGriglia)
            For Each v As Double In valori
                Dim yy As Single = punto2(v)
                g.DrawLine(pgr, areaGrafico.Left, yy, areaGrafico.Right, yy)
                Dim etich As String = FormattaCosto(v)
                Dim dimEtich As Size = TextRenderer.MeasureText(etich, Font)
                TextRenderer.DrawText(g, etich, Font, New Point(CInt(areaGrafico.Left - Scalato(8) - dimEtich.Width), CInt(yy - dimEtich.Height / 2)), coloreTesto)
            Next
        End Using

        ' Tick asse temporale
        Dim formatoTick As String = If((dataFine - inizio).TotalDays > 400, Globalization.CultureInfo.CurrentCulture.DateTimeFormat.YearMonthPattern, "MMM yyyy")
        ' About one tick per 130 scaled pixels, with at least 2. The loop below draws numTick + 1
        ' evenly spaced ticks, including both ends of the range.
        Dim numTick As Integer = CInt(Math.Max(2, Math.Round(areaGrafico.Width / Scalato(130))))

        Using pa As New Pen(coloreBordo)

            ' Asse X
            g.DrawLine(pa, areaGrafico.Left, areaGrafico.Bottom, areaGrafico.Right, areaGrafico.Bottom)
            For it As Integer = 0 To numTick

                Dim dTick As DateTime = inizio.AddSeconds(span * it / numTick)
                Dim xx As Single = punto(dTick)
                Dim etich As String = dTick.ToString(formatoTick, Globalization.CultureInfo.CurrentCulture)
                Dim dimEtich As Size = TextRenderer.MeasureText(etich, Font)
                g.DrawLine(pa, xx, areaGrafico.Bottom, xx, areaGrafico.Bottom + Scalato(4))

                Dim xTTesto As Integer = CInt(xx - dimEtich.Width / 2)
                ' Keeps each date label inside the control, so the first and last labels are not
                ' cut off.
                xTTesto = Math.Max(0, Math.Min(xTTesto, Width - dimEtich.Width - 2))

                TextRenderer.DrawText(g, etich, Font, New Point(xTTesto, CInt(areaGrafico.Bottom + Scalato(7))), coloreTesto)
            Next
        End Using

        ' Punti + 1 per il punto odierno
        Dim pLine As New List(Of PointF)
        For i As Integer = 0 To punti.Count - 1
            Dim pp As New PointF(punto(punti(i).Data), punto2(punti(i).Costo))
            ' Builds a step line: the previous cost is held flat until the next date, then
            ' changes. Points (10,50) and (20,30) become (10,50), (20,50), (20,30).
            If i > 0 Then pLine.Add(New PointF(pp.X, pLine.Last.Y))
            pLine.Add(pp)
            pixelPunto.Add(pp)
        Next
        ' The last cost is carried on horizontally up to today's position, unless the last point
        ' is dated later.
        pLine.Add(New PointF(Math.Max(punto(DateTime.Now), pLine.Last.X), pLine.Last.Y))

        ' Area di riempimento linea
        Dim pAreaRiemp As New List(Of PointF)(pLine)
        ' Closes the polygon down to the x axis so the area under the line is filled with a faint,
        ' mostly transparent tint.
        pAreaRiemp.Add(New PointF(pLine.Last.X, areaGrafico.Bottom))
        pAreaRiemp.Add(New PointF(pLine.First.X, areaGrafico.Bottom))

        Using sb As New SolidBrush(Color.FromArgb(28, coloreLinea))
            g.FillPolygon(sb, pAreaRiemp.ToArray)
        End Using

        ' Linea
        Using pl As New Pen(coloreLinea, Scalato(2))
            pl.LineJoin = Drawing2D.LineJoin.Round
            g.DrawLines(pl, pLine.ToArray)
        End Using

        ' Punti
        Dim raggio As Single = Scalato(4)

        Using pp As New Pen(coloreLinea, Scalato(2))
            Using sf As New SolidBrush(Color.White)
                Using sl As New SolidBrush(coloreLinea)
                    For i As Integer = 0 To pixelPunto.Count - 1
                        Dim pp2 As PointF = pixelPunto(i)
                        ' The highlighted point is drawn 1.5 times larger and filled with the line
                        ' colour instead of white.
                        Dim r As Single = If(i = indiceEvidenziato, raggio * 1.5!, raggio)
                        g.FillEllipse(If(i = indiceEvidenziato, sl, sf), pp2.X - r, pp2.Y - r, r * 2, r * 2)
                        g.DrawEllipse(pp, pp2.X - r, pp2.Y - r, r * 2, r * 2)
                    Next
                End Using
            End Using
        End Using

        ' Linea verticale tracciato per punto evidenziato
        If indiceEvidenziato >= 0 AndAlso indiceEvidenziato < pixelPunto.Count Then
            Using ptfel As New Pen(coloreBordo) With {.DashStyle = Drawing2D.DashStyle.Dash}
                Dim x As Single = pixelPunto(indiceEvidenziato).X
                g.DrawLine(ptfel, x, areaGrafico.Top, x, areaGrafico.Bottom)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Restituisce il passo gentile per le griglie del grafico.
    ''' </summary>
    Private Shared Function PassoGentile(ByVal grezzo As Double) As Double
        ' Returns 1 for zero or negative input. Otherwise norm falls in [1, 10) and is rounded up
        ' to 1, 2, 2.5, 5 or 10 times a power of ten. For example, 3.2 gives 5, and 0.24 (base
        ' 0.1, norm 2.4) gives 0.25.
        If grezzo <= 0 Then Return 1
        Dim pot As Double = Math.Floor(Math.Log10(grezzo))
        Dim base As Double = Math.Pow(10, pot)

        Dim norm As Double = grezzo / base

        If norm <= 1 Then
            Return base
        ElseIf norm <= 2 Then
            Return 2 * base
        ElseIf norm <= 2.5 Then
            Return 2.5 * base
        ElseIf norm <= 5 Then
            Return 5 * base
        Else
            Return 10 * base
        End If
    End Function

#End Region

#Region "Interazione"

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        Dim migliore As Integer = -1
        ' Only points within 24 scaled pixels horizontally qualify. The nearest by X wins and Y is
        ' ignored; on a tie, the earlier point is kept.
        Dim dMin As Single = Scalato(24)

        For i As Integer = 0 To pixelPunto.Count - 1
            Dim d As Single = Math.Abs(pixelPunto(i).X - e.X)
            If d < dMin Then
                dMin = d
                migliore = i
            End If
        Next

        ' Invalido se ho selezionato un punto diverso da prima
        If migliore <> indiceEvidenziato Then
            indiceEvidenziato = migliore
            Invalidate()

            If migliore < 0 Then
                suggerimento.Hide(Me)
            Else
                ' The same index works in punti because OnPaint filled pixelPunto in the same
                ' order.
                Dim pd As PuntoCosto = punti(migliore)
                Dim toolTipVerb As String = pd.Data.ToString("MMM yyyy", Globalization.CultureInfo.CurrentCulture) & Environment.NewLine & FormattaCosto(pd.Costo)

                If migliore > 0 Then
                    ' The percentage change from the previous point is skipped when that cost is
                    ' near zero, to avoid dividing by zero. For example, going from 50 to 60 shows
                    ' +20.00%.
                    If Math.Abs(punti(migliore - 1).Costo) > 0.0000001 Then
                        Dim variazione As Double = (pd.Costo - punti(migliore - 1).Costo) / punti(migliore - 1).Costo * 100
                        toolTipVerb &= vbLf & "Variazione: " & If(variazione >= 0, "+", "") & variazione.ToString("0.00", Globalization.CultureInfo.CurrentCulture) & "%"
                    End If
                End If

                Dim pp As PointF = pixelPunto(migliore)
                ' Places the tooltip 10 scaled pixels to the right of the point and 44 above it.
                suggerimento.Show(toolTipVerb, Me, CInt(pp.X + Scalato(10)), CInt(pp.Y - Scalato(44)))
            End If
        End If
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        MyBase.OnMouseLeave(e)
        suggerimento.Hide(Me)
        ' Repaints only if a highlight actually has to be removed.
        If indiceEvidenziato <> -1 Then
            indiceEvidenziato = -1
            Invalidate()
        End If
    End Sub

#End Region


End Class
