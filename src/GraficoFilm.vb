' Plots qualitative scores (0–100) for several film properties against lambda from 0 to 1.2 in a
' Windows Forms control, shades the chart into porosity zones and lists one scored bar per curve
' underneath. Imposta stores a profile, a lambda and a title, then CostruisciCurve turns the
' profile thresholds into piecewise-linear point sets and pairs each with the matching estimate
' from FilmProprieta.Stima. OnPaint lays out a chart area and a bar area, and DisegnaGrafico and
' DisegnaBarre both evaluate the curves through Interpola. DisegnaBarre also records each row's
' rectangle and note in _zoneTooltip, which OnMouseMove reads, so hover tooltips always match the
' last paint.
Imports MacroMix.FilmProprieta

''' <summary>
''' Grafico delle proprietà del film: curve di valutazione qualitativa (0–100)
''' al variare di lambda (0–1,2), con le zone di porosità, la posizione della
''' formula attuale e una barra di valutazione per ogni proprietà.
''' </summary>
Public Class GraficoFilm
    Inherits Control

    ''' <summary>
    ''' Source of every curve; while it is Nothing, CostruisciCurve leaves _curve empty and OnPaint
    ''' stops after drawing the title.
    ''' </summary>
    Private _profilo As ProfiloFilm
    ''' <summary>
    ''' Current formula position; a value of zero or below skips the estimates, the formula line,
    ''' the markers and the bar scores.
    ''' </summary>
    Private _lambda As Double
    Private _titolo As String = caa.ccm.Bv()
    ''' <summary>
    ''' Rebuilt from scratch by CostruisciCurve; its order sets both the drawing order of the curves
    ''' and the top-to-bottom order of the bar rows.
    ''' </summary>
    Private ReadOnly _curve As New List(Of Curva)
    ''' <summary>
    ''' Hover regions written by DisegnaBarre during each paint and read by OnMouseMove; OnPaint
    ''' clears the list first, so it stays empty when there are no curves.
    ''' </summary>
    Private ReadOnly _zoneTooltip As New List(Of (Rettangolo As Rectangle, Testo As String))
    Private ReadOnly _tooltip As New ToolTip()
    ''' <summary>
    ''' Text of the tooltip now shown, kept so OnMouseMove does not call Show again while the
    ''' pointer stays inside the same row.
    ''' </summary>
    Private _ultimoTooltip As String = caa.ccm.Bv()

    ''' <summary>
    ''' Right end of the x axis and the last abscissa of every curve, so Interpola never has to
    ''' extrapolate inside the plotted range.
    ''' </summary>
    Private Const LambdaMassima As Double = 1.2

#Region "Proprietà pubbliche"

    ''' <summary>
    ''' The text, title, grid, border and zone colours are read only while painting, so their
    ''' setters just invalidate.
    ''' </summary>
    Private _coloreTesto As Color = Color.FromArgb(60, 70, 85)
    <ComponentModel.Category("MacroMix - Colori"),
     ComponentModel.Description("Testo degli assi e nomi delle proprietà."),
     ComponentModel.DefaultValue(GetType(Color), "60, 70, 85")>
    Public Property ColoreTesto As Color
        Get
            Return Me._coloreTesto
        End Get
        Set(value As Color)
            Me._coloreTesto = value
            Me.Invalidate()
        End Set
    End Property

    Private _coloreTitolo As Color = Color.FromArgb(25, 65, 105)
    <ComponentModel.Category("MacroMix - Colori"),
     ComponentModel.Description("Titolo e linea della posizione della formula."),
     ComponentModel.DefaultValue(GetType(Color), "25, 65, 105")>
    Public Property ColoreTitolo As Color
        Get
            Return Me._coloreTitolo
        End Get
        Set(value As Color)
            Me._coloreTitolo = value
            Me.Invalidate()
        End Set
    End Property

    Private _coloreGriglia As Color = Color.FromArgb(230, 234, 240)
    <ComponentModel.Category("MacroMix - Colori"),
     ComponentModel.Description("Linee della griglia."),
     ComponentModel.DefaultValue(GetType(Color), "230, 234, 240")>
    Public Property ColoreGriglia As Color
        Get
            Return Me._coloreGriglia
        End Get
        Set(value As Color)
            Me._coloreGriglia = value
            Me.Invalidate()
        End Set
    End Property

    Private _coloreBordo As Color = Color.FromArgb(166, 179, 194)
    <ComponentModel.Category("MacroMix - Colori"),
     ComponentModel.Description("Bordo del riquadro e del grafico."),
     ComponentModel.DefaultValue(GetType(Color), "166, 179, 194")>
    Public Property ColoreBordo As Color
        Get
            Return Me._coloreBordo
        End Get
        Set(value As Color)
            Me._coloreBordo = value
            Me.Invalidate()
        End Set
    End Property

    Private _coloreZonaOk As Color = Color.FromArgb(236, 247, 240)
    <ComponentModel.Category("MacroMix - Colori"),
     ComponentModel.Description("Sfondo della zona film chiuso."),
     ComponentModel.DefaultValue(GetType(Color), "236, 247, 240")>
    Public Property ColoreZonaOk As Color
        Get
            Return Me._coloreZonaOk
        End Get
        Set(value As Color)
            Me._coloreZonaOk = value
            Me.Invalidate()
        End Set
    End Property

    Private _coloreZonaLimite As Color = Color.FromArgb(253, 243, 226)
    <ComponentModel.Category("MacroMix - Colori"),
     ComponentModel.Description("Sfondo della zona al limite."),
     ComponentModel.DefaultValue(GetType(Color), "253, 243, 226")>
    Public Property ColoreZonaLimite As Color
        Get
            Return Me._coloreZonaLimite
        End Get
        Set(value As Color)
            Me._coloreZonaLimite = value
            Me.Invalidate()
        End Set
    End Property

    Private _coloreZonaPorosa As Color = Color.FromArgb(251, 233, 231)
    <ComponentModel.Category("MacroMix - Colori"),
     ComponentModel.Description("Sfondo della zona film poroso (oltre la CPVC)."),
     ComponentModel.DefaultValue(GetType(Color), "251, 233, 231")>
    Public Property ColoreZonaPorosa As Color
        Get
            Return Me._coloreZonaPorosa
        End Get
        Set(value As Color)
            Me._coloreZonaPorosa = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Curve colours are copied into each Curva when the curves are built, so these setters rebuild
    ''' the curves before invalidating; invalidating alone would leave the old colour on screen.
    ''' </summary>
    Private _coloreBrillantezza As Color = Color.FromArgb(46, 117, 182)
    <ComponentModel.Category("MacroMix - Colori"),
     ComponentModel.Description("Curva e indicatore della brillantezza."),
     ComponentModel.DefaultValue(GetType(Color), "46, 117, 182")>
    Public Property ColoreBrillantezza As Color
        Get
            Return Me._coloreBrillantezza
        End Get
        Set(value As Color)
            Me._coloreBrillantezza = value
            Me.CostruisciCurve()
            Me.Invalidate()
        End Set
    End Property

    Private _coloreCopertura As Color = Color.FromArgb(123, 97, 200)
    <ComponentModel.Category("MacroMix - Colori"),
     ComponentModel.Description("Curva e indicatore della copertura."),
     ComponentModel.DefaultValue(GetType(Color), "123, 97, 200")>
    Public Property ColoreCopertura As Color
        Get
            Return Me._coloreCopertura
        End Get
        Set(value As Color)
            Me._coloreCopertura = value
            Me.CostruisciCurve()
            Me.Invalidate()
        End Set
    End Property

    Private _coloreAssorbimento As Color = Color.FromArgb(0, 150, 136)
    <ComponentModel.Category("MacroMix - Colori"),
     ComponentModel.Description("Curva e indicatore dell'assorbimento."),
     ComponentModel.DefaultValue(GetType(Color), "0, 150, 136")>
    Public Property ColoreAssorbimento As Color
        Get
            Return Me._coloreAssorbimento
        End Get
        Set(value As Color)
            Me._coloreAssorbimento = value
            Me.CostruisciCurve()
            Me.Invalidate()
        End Set
    End Property

    Private _coloreResistenzaChimica As Color = Color.FromArgb(141, 110, 99)
    <ComponentModel.Category("MacroMix - Colori"),
     ComponentModel.Description("Curva e indicatore della resistenza chimica."),
     ComponentModel.DefaultValue(GetType(Color), "141, 110, 99")>
    Public Property ColoreResistenzaChimica As Color
        Get
            Return Me._coloreResistenzaChimica
        End Get
        Set(value As Color)
            Me._coloreResistenzaChimica = value
            Me.CostruisciCurve()
            Me.Invalidate()
        End Set
    End Property

    Private _coloreFlessibilita As Color = Color.FromArgb(230, 126, 34)
    <ComponentModel.Category("MacroMix - Colori"),
     ComponentModel.Description("Curva e indicatore della flessibilità."),
     ComponentModel.DefaultValue(GetType(Color), "230, 126, 34")>
    Public Property ColoreFlessibilita As Color
        Get
            Return Me._coloreFlessibilita
        End Get
        Set(value As Color)
            Me._coloreFlessibilita = value
            Me.CostruisciCurve()
            Me.Invalidate()
        End Set
    End Property

    Private _dimensioneTitolo As Single = 9.0F
    <ComponentModel.Category("MacroMix - Dimensioni"),
     ComponentModel.Description("Dimensione (punti) del titolo."),
     ComponentModel.DefaultValue(9.0F)>
    Public Property DimensioneTitolo As Single
        Get
            Return Me._dimensioneTitolo
        End Get
        Set(value As Single)
            Me._dimensioneTitolo = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Read at paint time both for the bar rows and for the total bar block height, which is
    ''' subtracted from the chart area; a larger value therefore shrinks the chart.
    ''' </summary>
    Private _altezzaRigaBarre As Single = 22.0F
    <ComponentModel.Category("MacroMix - Dimensioni"),
     ComponentModel.Description("Altezza di ogni riga delle barre (pixel)."),
     ComponentModel.DefaultValue(22.0F)>
    Public Property AltezzaRigaBarre As Single
        Get
            Return Me._altezzaRigaBarre
        End Get
        Set(value As Single)
            Me._altezzaRigaBarre = value
            Me.Invalidate()
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Double buffering, full user painting and redraw on resize let OnPaint redraw the whole
    ''' surface on every size change without flicker.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or
                    ControlStyles.ResizeRedraw Or
                    ControlStyles.UserPaint Or
                    ControlStyles.OptimizedDoubleBuffer, True)
        Me.BackColor = Color.White
        Me.Font = New Font(caa.ccm.Ms(), 8.5F)
    End Sub

    ''' <summary>
    ''' The ToolTip is created by this control and released here together with it.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            Me._tooltip.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Runs on every paint in design mode and fills the control with a fixed sample profile and
    ''' lambda, so the designer shows a complete chart. Any exception is caught and discarded, so
    ''' painting continues with whatever state was already set.
    ''' </summary>
    Private Sub CaricaEsempio()
        Try
            Me._titolo = caa.ccm.aHm()
            Me._lambda = 0.79
            Me._profilo = New FilmProprieta.ProfiloFilm With {
                .Codice = caa.ccm.Eo(),
                .Nome = caa.ccm.EP(),
                .LambdaMin = 0.4,
                .LambdaMax = 0.95,
                .GlossLucido = 0.45,
                .GlossSemilucido = 0.6,
                .GlossSatinato = 0.75,
                .GlossOpaco = 0.9,
                .PorositaOk = 0.85,
                .PorositaLimite = 1.0,
                .ChimicaOk = 0.7,
                .ChimicaLimite = 0.9,
                .FlessibilitaOk = 0.6,
                .FlessibilitaLimite = 0.85,
                .OpacitaMin = 0.5,
                .OpacitaOk = 0.8
            }
            ' Must follow the assignments above, because the curves and estimates are derived from
            ' _profilo and _lambda.
            CostruisciCurve()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Public entry point: the curves are built from the profile and lambda at this moment, so the
    ''' control shows new data only after another call to this method or to a curve colour setter.
    ''' </summary>
    Public Sub Imposta(ByVal profilo As FilmProprieta.ProfiloFilm, ByVal lambda As Double, ByVal titolo As String)
        Me._profilo = profilo
        Me._lambda = lambda
        ' A Nothing title is replaced by the value of caa.ccm.Bv(), so DrawText in OnPaint never
        ' receives Nothing.
        Me._titolo = If(titolo, caa.ccm.Bv())
        Me.CostruisciCurve()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Builds one Curva per property whose key threshold is positive; each curve is a list of
    ''' (lambda, score) control points anchored at 0 and at LambdaMassima. The profile thresholds
    ''' become the intermediate abscissas, so a profile with a single positive threshold yields a
    ''' single curve.
    ''' </summary>
    Private Sub CostruisciCurve()
        Me._curve.Clear()
        ' Clearing before this check means that setting a Nothing profile also empties the chart
        ' and the bars.
        If Me._profilo Is Nothing Then Return
        Dim prof = Me._profilo
        ' Estimates are requested only for a positive lambda; otherwise an empty list makes every
        ' curve fall back to the no-estimate values below.
        Dim stime = If(Me._lambda > 0.0, FilmProprieta.Stima(prof, Me._lambda), New List(Of FilmProprieta.StimaFilm))
        Dim aggiungiCurva = Sub(nome As String, colore As Color, punti As (Ascissa As Double, Ordinata As Double)())
                                ' The estimate is matched by name equality with the name passed to
                                ' aggiungiCurva; with no match, Livello becomes -1, which
                                ' ColoreLivello paints with StileApp.TemaBlu.
                                Dim stima = stime.FirstOrDefault(Function(s) s.Nome = nome)
                                ' The points are copied into a new array by Select, so the Curva
                                ' keeps its own array apart from the literals built here.
                                Me._curve.Add(New Curva With {
                                              .Etichetta = FilmProprieta.EtichettaProprieta(nome),
                                              .Valore = If(stima Is Nothing, caa.ccm.[on](), stima.Valore),
                                              .Livello = If(stima Is Nothing, -1, stima.Livello),
                                              .Nota = If(stima Is Nothing, caa.ccm.Bv(), stima.Nota),
                                              .Colore = colore,
                                              .Punti = punti.Select(Function(p) (p.Ascissa, p.Ordinata)).ToArray()
                                              })
                            End Sub
        ' Gloss falls as lambda rises: with the sample thresholds, lambda 0.79 lies between (0.75,
        ' 35) and (0.9, 15), so Interpola gives 35 − 20 × 0.04 / 0.15 ≈ 29.7.
        If prof.GlossLucido > 0.0 Then
            aggiungiCurva(caa.ccm.eL(), Me.ColoreBrillantezza,
                New (Double, Double)() {(0.0, 100.0), (prof.GlossLucido, 85.0), (prof.GlossSemilucido, 60.0), (prof.GlossSatinato, 35.0), (prof.GlossOpaco, 15.0), (GraficoFilm.LambdaMassima, 5.0)})
        End If
        ' Coverage rises with lambda and uses a fixed control point at 1.0: with OpacitaMin 0.5
        ' and OpacitaOk 0.8, lambda 0.79 gives 45 + 35 × 0.29 / 0.3 ≈ 78.8.
        If prof.OpacitaOk > 0.0 Then
            aggiungiCurva(caa.ccm.el(), Me.ColoreCopertura,
                New (Double, Double)() {(0.0, 20.0), (prof.OpacitaMin, 45.0), (prof.OpacitaOk, 80.0), (1.0, 95.0), (GraficoFilm.LambdaMassima, 100.0)})
        End If
        ' Absorption, chemical resistance and flexibility all drop from 100 to 80 at the ok
        ' threshold and fall more steeply after the limit threshold, down to the value at
        ' LambdaMassima.
        If prof.PorositaLimite > 0.0 Then
            aggiungiCurva(caa.ccm.eM(), Me.ColoreAssorbimento,
                New (Double, Double)() {(0.0, 100.0), (prof.PorositaOk, 80.0), (prof.PorositaLimite, 35.0), (GraficoFilm.LambdaMassima, 5.0)})
        End If
        If prof.ChimicaLimite > 0.0 Then
            aggiungiCurva(caa.ccm.em(), Me.ColoreResistenzaChimica,
                New (Double, Double)() {(0.0, 100.0), (prof.ChimicaOk, 80.0), (prof.ChimicaLimite, 40.0), (GraficoFilm.LambdaMassima, 10.0)})
        End If
        If prof.FlessibilitaLimite > 0.0 Then
            aggiungiCurva(caa.ccm.eN(), Me.ColoreFlessibilita,
                New (Double, Double)() {(0.0, 100.0), (prof.FlessibilitaOk, 80.0), (prof.FlessibilitaLimite, 40.0), (GraficoFilm.LambdaMassima, 10.0)})
        End If
    End Sub

    ''' <summary>
    ''' Piecewise-linear interpolation of a score at x; outside the point range it returns the
    ''' ordinate of the nearest end point, so nothing is extrapolated.
    ''' </summary>
    Private Shared Function Interpola(ByVal punti As (Ascissa As Double, Ordinata As Double)(),
                                      ByVal x As Double) As Double
        ' Returns 0 for a missing or empty point set, which DisegnaBarre then draws as an empty
        ' bar.
        If punti Is Nothing OrElse punti.Length = 0 Then Return 0.0
        ' Sorts a copy on every call, so profiles whose thresholds are not in ascending order
        ' still produce a valid x-ordered curve; for example, with ChimicaOk 0.9 and ChimicaLimite
        ' 0.7 the points are simply reordered.
        Dim ord = punti.OrderBy(Function(p) p.Ascissa).ToArray()
        If x <= ord(0).Ascissa Then Return ord(0).Ordinata
        If x >= ord(ord.Length - 1).Ascissa Then Return ord(ord.Length - 1).Ordinata
        For i As Integer = 1 To ord.Length - 1
            If x <= ord(i).Ascissa Then
                Dim prec = ord(i - 1)
                Dim succ = ord(i)
                Dim delta = succ.Ascissa - prec.Ascissa
                ' Two points with the same abscissa would divide by zero, so the later point's
                ' ordinate is used, which gives a vertical step in the curve.
                If delta <= 0.0 Then Return succ.Ordinata
                ' Linear blend between the two surrounding points: for (0.5, 45), (0.8, 80) and x
                ' = 0.65, the result is 45 + 35 × 0.15 / 0.3 = 62.5.
                Return prec.Ordinata + (succ.Ordinata - prec.Ordinata) * (x - prec.Ascissa) / delta
            End If
        Next
        Return ord(ord.Length - 1).Ordinata
    End Function

    ''' <summary>
    ''' Maps the estimate level to a colour for the bar fill and the value text: 0 green, 1 orange,
    ''' 2 StileApp.TemaRosso, and every other value, including the -1 used when there is no
    ''' estimate, StileApp.TemaBlu.
    ''' </summary>
    Private Shared Function ColoreLivello(ByVal livello As Integer) As Color
        Select Case livello
            Case 0
                Return Color.FromArgb(39, 128, 72)
            Case 1
                Return Color.FromArgb(214, 120, 0)
            Case 2
                Return StileApp.TemaRosso
            Case Else
                Return StileApp.TemaBlu
        End Select
    End Function

    ''' <summary>
    ''' Converts a length given at 96 DPI to device pixels; at 144 DPI, for example, a row height of
    ''' 22 becomes 33.
    ''' </summary>
    Private Function Scala(ByVal valore As Single) As Single
        Return valore * StileApp.DpiControllo(Me) / 96.0F
    End Function

#Region "Rendering"

    ''' <summary>
    ''' Vertical layout: title, then the chart after a top margin and a title margin, then an
    ''' axis-label margin, with the bar block anchored to the bottom edge.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim g = e.Graphics
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        ' Reloads the sample on every design-time paint, so any values set in the designer are
        ' replaced during painting.
        If Me.DesignMode Then CaricaEsempio()
        ' Cleared here because only DisegnaBarre refills it, so rows from an earlier, larger
        ' layout cannot trigger tooltips.
        Me._zoneTooltip.Clear()
        Using penBordo As New Pen(Me.ColoreBordo)
            g.DrawRectangle(penBordo, 0, 0, Me.Width - 1, Me.Height - 1)
        End Using
        Using fontTitolo As New Font(Me.Font.FontFamily, Me.DimensioneTitolo, FontStyle.Bold)
            TextRenderer.DrawText(g, Me._titolo, fontTitolo, New Point(CInt(Scala(6.0F)), CInt(Scala(4.0F))), Me.ColoreTitolo)
        End Using
        ' The title is drawn before this return, so an empty control still shows its heading.
        If Me._profilo Is Nothing OrElse Me._curve.Count = 0 Then Return
        Dim altezzaRiga = Me.Scala(Me.AltezzaRigaBarre)
        ' With five curves at 96 DPI, the bar block is 5 × 22 + 6 = 116 pixels high.
        Dim altezzaBarre = CSng(Me._curve.Count * altezzaRiga + Scala(6.0F))
        Dim margineAlto = Scala(26.0F)
        Dim margineTitolo = Scala(20.0F)
        ' At 96 DPI the chart starts at y = 46 and its height is Height − 46 − bar block − 30;
        ' with five curves that is Height − 192.
        Dim area As New RectangleF(Scala(28.0F), margineAlto + margineTitolo, Me.Width - Scala(40.0F), Me.Height - margineAlto - margineTitolo - altezzaBarre - Scala(30.0F))
        ' The chart is skipped when the remaining height is 40 scaled pixels or less, for example
        ' a control under 233 pixels at 96 DPI with five curves, while the bars are always drawn.
        If area.Height > Scala(40.0F) Then DisegnaGrafico(g, area)
        DisegnaBarre(g, New RectangleF(Scala(6.0F), Me.Height - altezzaBarre, Me.Width - Scala(12.0F), altezzaBarre))
    End Sub

    ''' <summary>
    ''' Paints the layers from back to front: porosity zones, grid, axis labels, range strip,
    ''' curves, CPVC line, formula marker and finally the frame, so that later layers cover earlier
    ''' ones.
    ''' </summary>
    Private Sub DisegnaGrafico(ByVal g As Graphics, ByVal area As RectangleF)
        Dim prof = Me._profilo
        ' Clamps lambda to 0–LambdaMassima and maps it linearly across the area: with a width of
        ' 600, lambda 0.9 lands 0.9 / 1.2 × 600 = 450 pixels from the left edge.
        Dim ascissaX = Function(lambda As Double) CSng(area.Left + Math.Min(Math.Max(lambda, 0.0), GraficoFilm.LambdaMassima) / GraficoFilm.LambdaMassima * area.Width)
        ' Score 0 maps to the bottom and 100 to the top; with a height of 200, a score of 75 lies
        ' 150 pixels above the bottom.
        Dim ordinataY = Function(valore As Double) CSng(area.Bottom - valore / 100.0 * area.Height)
        ' Zone boundaries fall back to 0.85 and 1.0 when the profile leaves them at zero or below,
        ' so the three coloured zones are always drawn.
        Dim porositaOk = If(prof.PorositaOk > 0.0, prof.PorositaOk, 0.85)
        Dim porositaLimite = If(prof.PorositaLimite > 0.0, prof.PorositaLimite, 1.0)
        Using pennelloOk As New SolidBrush(Me.ColoreZonaOk), pennelloLimite As New SolidBrush(Me.ColoreZonaLimite), pennelloPoroso As New SolidBrush(Me.ColoreZonaPorosa)
            ' The three zones share their edges, so together they cover the whole width from the
            ' left edge to the right edge of the area.
            g.FillRectangle(pennelloOk, area.Left, area.Top, ascissaX(porositaOk) - area.Left, area.Height)
            g.FillRectangle(pennelloLimite, ascissaX(porositaOk), area.Top, ascissaX(porositaLimite) - ascissaX(porositaOk), area.Height)
            g.FillRectangle(pennelloPoroso, ascissaX(porositaLimite), area.Top, area.Right - ascissaX(porositaLimite), area.Height)
        End Using
        Using penGriglia As New Pen(Me.ColoreGriglia)
            ' Horizontal grid lines at 0, 25, 50, 75 and 100.
            For valore As Integer = 0 To 100 Step 25
                g.DrawLine(penGriglia, area.Left, ordinataY(valore), area.Right, ordinataY(valore))
            Next
        End Using
        ' Seven tick labels from 0 to 1.2 in steps of 0.2, each centred on its own x position by
        ' half of its measured width.
        For indice As Integer = 0 To 6
            Dim lambda = indice * 0.2
            Dim cordX = ascissaX(lambda)
            Dim etichetta = lambda.ToString(caa.ccm.OS(), Globalization.CultureInfo.CurrentCulture)
            Dim grandezza = TextRenderer.MeasureText(etichetta, Me.Font)
            TextRenderer.DrawText(g, etichetta, Me.Font, New Point(CInt(cordX - grandezza.Width / 2.0), CInt(area.Bottom + Scala(2.0F))), Me.ColoreTesto)
        Next
        TextRenderer.DrawText(g, caa.ccm.aHN(), Me.Font, New Point(CInt(Scala(8.0F)), CInt(area.Bottom - Scala(8.0F))), Me.ColoreTesto)
        ' The strip between LambdaMin and LambdaMax is a 4-pixel translucent band along the bottom
        ' edge and appears only when LambdaMax is positive.
        If prof.LambdaMax > 0.0 Then
            Using pennelloIntervallo As New SolidBrush(Color.FromArgb(120, 46, 117, 182))
                g.FillRectangle(pennelloIntervallo, ascissaX(prof.LambdaMin), area.Bottom - Scala(4.0F), ascissaX(prof.LambdaMax) - ascissaX(prof.LambdaMin), Scala(4.0F))
            End Using
        End If
        ' Each curve is sampled 61 times at a lambda step of 0.02, which keeps the line close to
        ' its control points at any width.
        For Each curva In Me._curve
            Dim punti As New List(Of PointF)
            For passo As Integer = 0 To 60
                Dim lambda = GraficoFilm.LambdaMassima * passo / 60.0
                punti.Add(New PointF(ascissaX(lambda), ordinataY(Interpola(curva.Punti, lambda))))
            Next
            ' Alpha 200 lets overlapping curves and the zone shading show through each other.
            Using penCurva As New Pen(Color.FromArgb(200, curva.Colore), Scala(1.6F))
                g.DrawLines(penCurva, punti.ToArray())
            End Using
        Next
        ' The dashed CPVC line always sits at lambda 1.0, whatever the porosity thresholds of the
        ' profile are.
        Using penCpvc As New Pen(StileApp.TemaRosso, Scala(1.0F)) With {.DashStyle = Drawing2D.DashStyle.Dash}
            g.DrawLine(penCpvc, ascissaX(1.0), area.Top, ascissaX(1.0), area.Bottom)
        End Using
        ' The label sits just right of the CPVC line on a semi-opaque white box, so it stays
        ' readable over the curves.
        Dim dimensioneCpvc = TextRenderer.MeasureText(caa.ccm.OM(), Me.Font)
        Dim origineCpvc As New Point(CInt(ascissaX(1.0) + Scala(3.0F)), CInt(area.Bottom - dimensioneCpvc.Height - Scala(6.0F)))
        Using pennelloSfondo As New SolidBrush(Color.FromArgb(220, Color.White))
            g.FillRectangle(pennelloSfondo, origineCpvc.X - 1, origineCpvc.Y, dimensioneCpvc.Width, dimensioneCpvc.Height)
        End Using
        TextRenderer.DrawText(g, caa.ccm.OM(), Me.Font, origineCpvc, StileApp.TemaRosso)
        ' The formula line, one marker per curve and the lambda label appear only for a positive
        ' lambda; a lambda above 1.2 is clamped to the right edge, where Interpola returns each
        ' curve's last value.
        If Me._lambda > 0.0 Then
            Dim posizioneX = ascissaX(Me._lambda)
            Using penFormula As New Pen(Me.ColoreTitolo, Scala(2.0F))
                g.DrawLine(penFormula, posizioneX, area.Top, posizioneX, area.Bottom)
            End Using
            For Each curva In Me._curve
                ' Markers use the same Interpola call as the bar scores, so each dot matches the
                ' length of its bar.
                Dim posizioneY = ordinataY(Interpola(curva.Punti, Me._lambda))
                Using pennelloMarker As New SolidBrush(curva.Colore)
                    g.FillEllipse(pennelloMarker, posizioneX - Scala(3.5F), posizioneY - Scala(3.5F), Scala(7.0F), Scala(7.0F))
                End Using
            Next
            Dim testoFormula = caa.ccm.FC() & Me._lambda.ToString(caa.ccm.FA(), Globalization.CultureInfo.CurrentCulture)
            Using fontFormula As New Font(Me.Font, FontStyle.Bold)
                Dim dimensioneTesto = TextRenderer.MeasureText(testoFormula, fontFormula)
                ' Centres the label on the formula line but keeps it inside the area: with
                ' area.Left 28, width 60 and posizioneX 40, the start would be 10, so it is moved
                ' to 28.
                Dim sinistra = CInt(Math.Min(Math.Max(posizioneX - dimensioneTesto.Width / 2.0, area.Left), area.Right - dimensioneTesto.Width))
                Dim riquadro As New Rectangle(sinistra - 2, CInt(area.Top - dimensioneTesto.Height - Scala(2.0F)), dimensioneTesto.Width + 4, dimensioneTesto.Height)
                Using pennelloBianco As New SolidBrush(Color.White)
                    g.FillRectangle(pennelloBianco, riquadro)
                End Using
                TextRenderer.DrawText(g, testoFormula, fontFormula, New Point(sinistra, riquadro.Top), Me.ColoreTitolo)
            End Using
        End If
        Using penBordo As New Pen(Me.ColoreBordo)
            g.DrawRectangle(penBordo, area.Left, area.Top, area.Width, area.Height)
        End Using
    End Sub

    ''' <summary>
    ''' Each row holds a colour swatch, the name in a 132-pixel column, a bar across the middle and
    ''' the estimate text in an 84-pixel right column, all at 96 DPI and scaled.
    ''' </summary>
    Private Sub DisegnaBarre(ByVal g As Graphics, ByVal area As RectangleF)
        Dim altezzaRiga = Me.Scala(Me.AltezzaRigaBarre)
        Dim larghezzaNome = Me.Scala(132.0F)
        Dim larghezzaValore = Me.Scala(84.0F)
        ' Rows start 4 scaled pixels below the top of the block, which leaves room for the 6
        ' pixels OnPaint added to its height.
        Dim posizioneY As Single = area.Top + Me.Scala(4.0F)
        For Each voce In Me._curve
            Dim riga As New RectangleF(area.Left, posizioneY, area.Width, altezzaRiga)
            Using pennello As New SolidBrush(voce.Colore)
                g.FillRectangle(pennello, riga.Left, riga.Top + Me.Scala(7.0F), Me.Scala(4.0F), Me.Scala(8.0F))
            End Using
            TextRenderer.DrawText(g, voce.Etichetta, Me.Font,
                                  New Rectangle(CInt(riga.Left + Me.Scala(8.0F)), CInt(riga.Top),
                                                CInt(larghezzaNome - Me.Scala(8.0F)), CInt(altezzaRiga)), Me.ColoreTesto,
                                  TextFormatFlags.Left Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
            Dim barra As New RectangleF(riga.Left + larghezzaNome, riga.Top + Me.Scala(5.0F),
                                        riga.Width - larghezzaNome - larghezzaValore, altezzaRiga - Me.Scala(10.0F))
            ' The bar length comes from the curve itself, not from the estimate, and is zero when
            ' no lambda is set.
            Dim punteggio = If(Me._lambda > 0.0, Interpola(voce.Punti, Me._lambda), 0.0)
            Using pennelloFondo As New SolidBrush(Color.FromArgb(236, 239, 243))
                g.FillRectangle(pennelloFondo, barra)
            End Using
            Using pennelloLivello As New SolidBrush(ColoreLivello(voce.Livello))
                ' The score is clamped to 0–100 before scaling: with a bar 300 pixels wide, a
                ' score of 78.8 fills about 236 pixels.
                g.FillRectangle(pennelloLivello, barra.Left, barra.Top, CSng(barra.Width * Math.Max(0.0, Math.Min(100.0, punteggio)) / 100.0), barra.Height)
            End Using
            Using fontValore As New Font(Me.Font, FontStyle.Bold)
                TextRenderer.DrawText(g, voce.Valore, fontValore,
                                      New Rectangle(CInt(barra.Right + Me.Scala(6.0F)), CInt(riga.Top),
                                                    CInt(larghezzaValore - Me.Scala(6.0F)), CInt(altezzaRiga)), ColoreLivello(voce.Livello),
                                      TextFormatFlags.Left Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
            End Using
            ' The tooltip area is the whole row, not just the bar, and it carries the estimate
            ' note.
            Me._zoneTooltip.Add((Rectangle.Round(riga), voce.Nota))
            posizioneY += altezzaRiga
        Next
    End Sub

#End Region

#Region "Tooltip"

    ''' <summary>
    ''' The first zone that contains the pointer wins; the rows do not overlap, so at most one can
    ''' match.
    ''' </summary>
    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        Dim testo As String = caa.ccm.Bv()
        For Each zona In Me._zoneTooltip
            If zona.Rettangolo.Contains(e.Location) Then
                testo = zona.Testo
                Exit For
            End If
        Next
        ' Skips Show when the text has not changed, so the tooltip does not flicker or jump with
        ' every pixel of movement.
        If testo = Me._ultimoTooltip Then Return
        Me._ultimoTooltip = testo
        ' When no zone matches, testo keeps its initial value, and that value hides the tooltip.
        If testo = caa.ccm.Bv() Then
            Me._tooltip.Hide(Me)
            Return
        End If
        ' Offset from the pointer so the tooltip does not appear under the cursor.
        Me._tooltip.Show(testo, Me, e.X + 12, e.Y + 16)
    End Sub

    ''' <summary>
    ''' Resetting the remembered text makes the tooltip show again when the pointer comes back into
    ''' the same row.
    ''' </summary>
    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        MyBase.OnMouseLeave(e)
        Me._ultimoTooltip = caa.ccm.Bv()
        Me._tooltip.Hide(Me)
    End Sub

#End Region

    ''' <summary>
    ''' One plotted property: its label, estimate text, level and note come from FilmProprieta, and
    ''' its colour and control points from CostruisciCurve.
    ''' </summary>
    Private Class Curva
        Public Etichetta As String = caa.ccm.Bv()
        Public Valore As String = caa.ccm.Bv()
        ''' <summary>
        ''' Estimate level read by ColoreLivello; -1 when no estimate matched the curve.
        ''' </summary>
        Public Livello As Integer
        Public Nota As String = caa.ccm.Bv()
        Public Colore As Color
        ''' <summary>
        ''' Control points in lambda and score units; they need not be sorted, because Interpola
        ''' sorts them.
        ''' </summary>
        Public Punti As (Ascissa As Double, Ordinata As Double)()
    End Class

End Class
