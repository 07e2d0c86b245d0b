' Draws a scrollable summary panel entirely by hand: a bold title, a two-column grid of
' highlighted tiles, then sections made of a tinted header band and label/value rows that may
' carry a badge and a thin proportion bar. Callers fill it through Imposta or switch it to plain
' red text with MostraMessaggio. Both only store state and invalidate, and OnPaint rebuilds the
' whole layout from that state on every paint. OnPaint walks a running y coordinate down the page,
' handing it to DisegnaRiquadri and DisegnaRiga, which each return the y where the next element
' starts. Every pixel measure passes through Scala so the layout follows the control's DPI. The
' content height found at the end of a paint becomes AutoScrollMinSize, which sets the scroll
' range.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

''' <summary>
''' Pannello di riepilogo con il layout proprio di MacroMix: un titolo, una
''' fila di riquadri evidenziati in alto, poi sezioni composte da righe
''' etichetta-valore (con barre di incidenza e badge).
''' </summary>
Public Class RiepilogoFormula
    Inherits ScrollableControl

#Region "Modello dei dati"

    ''' <summary>Riquadro evidenziato in alto (titolo, valore, unit&#224; ed
    ''' eventuale nota sotto il valore).</summary>
    Public Class Riquadro
        ''' <summary>
        ''' Text fields start from caa.ccm.Bv(); DisegnaRiquadri draws Nota only when it differs
        ''' from that value, and Colore tints both the left accent strip and the large value.
        ''' </summary>
        Public Titolo As String = caa.ccm.Bv()
        Public Valore As String = caa.ccm.Bv()
        Public Unita As String = caa.ccm.Bv()
        Public Colore As Color = Color.FromArgb(25, 65, 105)
        Public Nota As String = caa.ccm.Bv()
        ''' <summary>
        ''' When left Empty, the note is drawn in ColoreTenue.
        ''' </summary>
        Public ColoreNota As Color = Color.Empty
    End Class

    ''' <summary>Riga etichetta-valore, eventualmente con un valore
    ''' percentuale che viene disegnato su una sottile barra di incidenza e,
    ''' se previsto, con un badge (etichetta) colorato.</summary>
    Public Class Riga
        ''' <summary>
        ''' Colore, ColoreBarra and ColoreBadge left as Color.Empty fall back to ColoreTitolo when
        ''' the row is drawn.
        ''' </summary>
        Public Etichetta As String = caa.ccm.Bv()
        Public Valore As String = caa.ccm.Bv()
        Public Colore As Color = Color.Empty
        ''' <summary>
        ''' Any negative Barra means no bar. Values from 0 upward add a bar under the row, and
        ''' values above 1 are drawn as a full bar.
        ''' </summary>
        Public Barra As Double = -1.0
        Public ColoreBarra As Color = Color.Empty
        ''' <summary>Quota (0..1) a cui disegnare un piccolo segno verticale
        ''' sulla barra di incidenza. Un valore negativo significa "nessun
        ''' segno".</summary>
        Public Segno As Double = -1.0
        ''' <summary>
        ''' The badge is drawn only when Badge differs from caa.ccm.Bv().
        ''' </summary>
        Public Badge As String = caa.ccm.Bv()
        Public ColoreBadge As Color = Color.Empty
    End Class

    ''' <summary>Sezione del riepilogo: titolo (reso in lettere maiuscole) e
    ''' lista di righe.</summary>
    Public Class Sezione
        Public Titolo As String = caa.ccm.Bv()
        ''' <summary>
        ''' Rows are drawn in list order; the initializer gives each section its own empty list.
        ''' </summary>
        Public Righe As New List(Of Riga)
    End Class

#End Region

#Region "Proprieta pubbliche"

    ''' <summary>
    ''' Each color and size property repeats its initializer in DefaultValue, so the designer writes
    ''' it to the form only when changed. Every setter invalidates, so the next paint uses the new
    ''' value.
    ''' </summary>
    Private _coloreTitolo As Color = Color.FromArgb(25, 65, 105)
    ''' <summary>Colore del titolo, dei titoli delle sezioni e dei valori delle
    ''' righe.</summary>
    <Category("MacroMix - Colori")>
    <Description("Titolo, titoli delle sezioni e valori delle righe.")>
    <DefaultValue(GetType(Color), "25, 65, 105")>
    Public Property ColoreTitolo As Color
        Get
            Return _coloreTitolo
        End Get
        Set(value As Color)
            _coloreTitolo = value
            Invalidate()
        End Set
    End Property

    Private _coloreEtichetta As Color = Color.FromArgb(70, 80, 95)
    ''' <summary>Colore delle etichette delle righe.</summary>
    <Category("MacroMix - Colori")>
    <Description("Etichette delle righe.")>
    <DefaultValue(GetType(Color), "70, 80, 95")>
    Public Property ColoreEtichetta As Color
        Get
            Return _coloreEtichetta
        End Get
        Set(value As Color)
            _coloreEtichetta = value
            Invalidate()
        End Set
    End Property

    Private _coloreTenue As Color = Color.FromArgb(110, 120, 135)
    ''' <summary>Colore dei titoli e delle unit&#224; dei riquadri.</summary>
    <Category("MacroMix - Colori")>
    <Description("Titoli e unità dei riquadri.")>
    <DefaultValue(GetType(Color), "110, 120, 135")>
    Public Property ColoreTenue As Color
        Get
            Return _coloreTenue
        End Get
        Set(value As Color)
            _coloreTenue = value
            Invalidate()
        End Set
    End Property

    Private _coloreBordo As Color = Color.FromArgb(218, 223, 230)
    ''' <summary>Colore del bordo dei riquadri.</summary>
    <Category("MacroMix - Colori")>
    <Description("Bordo dei riquadri.")>
    <DefaultValue(GetType(Color), "218, 223, 230")>
    Public Property ColoreBordo As Color
        Get
            Return _coloreBordo
        End Get
        Set(value As Color)
            _coloreBordo = value
            Invalidate()
        End Set
    End Property

    Private _coloreFascia As Color = Color.FromArgb(234, 241, 248)
    ''' <summary>Colore della fascia del titolo delle sezioni.</summary>
    <Category("MacroMix - Colori")>
    <Description("Sfondo della fascia del titolo delle sezioni.")>
    <DefaultValue(GetType(Color), "234, 241, 248")>
    Public Property ColoreFascia As Color
        Get
            Return _coloreFascia
        End Get
        Set(value As Color)
            _coloreFascia = value
            Invalidate()
        End Set
    End Property

    Private _coloreRiquadro As Color = Color.FromArgb(247, 249, 252)
    ''' <summary>Colore dello sfondo dei riquadri evidenziati in alto.</summary>
    <Category("MacroMix - Colori")>
    <Description("Sfondo dei riquadri in alto.")>
    <DefaultValue(GetType(Color), "247, 249, 252")>
    Public Property ColoreRiquadro As Color
        Get
            Return _coloreRiquadro
        End Get
        Set(value As Color)
            _coloreRiquadro = value
            Invalidate()
        End Set
    End Property

    Private _dimensioneTitolo As Single = 11.0F
    ''' <summary>Dimensione (in punti) del carattere del titolo.</summary>
    <Category("MacroMix - Dimensioni")>
    <Description("Dimensione (punti) del titolo.")>
    <DefaultValue(11.0F)>
    Public Property DimensioneTitolo As Single
        Get
            Return _dimensioneTitolo
        End Get
        Set(value As Single)
            _dimensioneTitolo = value
            Invalidate()
        End Set
    End Property

    Private _dimensioneValoriRiquadri As Single = 14.0F
    ''' <summary>Dimensione (in punti) dei valori principali dei riquadri.</summary>
    <Category("MacroMix - Dimensioni")>
    <Description("Dimensione (punti) dei valori grandi nei riquadri.")>
    <DefaultValue(14.0F)>
    Public Property DimensioneValoriRiquadri As Single
        Get
            Return _dimensioneValoriRiquadri
        End Get
        Set(value As Single)
            _dimensioneValoriRiquadri = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Pixel sizes such as this one are given at 96 DPI and multiplied by Scala before use.
    ''' </summary>
    Private _altezzaRiquadri As Single = 58.0F
    ''' <summary>Altezza, in pixel, dei riquadri evidenziati in alto.</summary>
    <Category("MacroMix - Dimensioni")>
    <Description("Altezza dei riquadri in alto (pixel).")>
    <DefaultValue(58.0F)>
    Public Property AltezzaRiquadri As Single
        Get
            Return _altezzaRiquadri
        End Get
        Set(value As Single)
            _altezzaRiquadri = value
            Invalidate()
        End Set
    End Property

    Private _altezzaFasce As Single = 22.0F
    ''' <summary>Altezza, in pixel, della fascia del titolo delle sezioni.</summary>
    <Category("MacroMix - Dimensioni")>
    <Description("Altezza della fascia del titolo delle sezioni (pixel).")>
    <DefaultValue(22.0F)>
    Public Property AltezzaFasce As Single
        Get
            Return _altezzaFasce
        End Get
        Set(value As Single)
            _altezzaFasce = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' If this is set above AltezzaMassimaRiga, the minimum wins, because OnPaint applies Math.Max
    ''' after Math.Min.
    ''' </summary>
    Private _altezzaMinimaRiga As Single = 17.0F
    ''' <summary>Altezza minima, in pixel, di una riga: quando lo spazio non
    ''' basta la pagina resta compatta fino a questo valore.</summary>
    <Category("MacroMix - Dimensioni")>
    <Description("Altezza minima delle righe (pixel): con poco spazio le righe si stringono fino a questo valore.")>
    <DefaultValue(17.0F)>
    Public Property AltezzaMinimaRiga As Single
        Get
            Return _altezzaMinimaRiga
        End Get
        Set(value As Single)
            _altezzaMinimaRiga = value
            Invalidate()
        End Set
    End Property

    Private _altezzaMassimaRiga As Single = 23.0F
    ''' <summary>Altezza massima, in pixel, di una riga: quando lo spazio c'&#232;
    ''' le righe non si allargano oltre.</summary>
    <Category("MacroMix - Dimensioni")>
    <Description("Altezza massima delle righe (pixel).")>
    <DefaultValue(23.0F)>
    Public Property AltezzaMassimaRiga As Single
        Get
            Return _altezzaMassimaRiga
        End Get
        Set(value As Single)
            _altezzaMassimaRiga = value
            Invalidate()
        End Set
    End Property

#End Region

#Region "Stato e contenuto"

    ''' <summary>
    ''' Content state read by OnPaint: _messaggio switches the paint to message mode whenever it
    ''' differs from caa.ccm.Bv(), and the two lists feed the tiles and the sections.
    ''' </summary>
    Private _titolo As String = caa.ccm.Bv()
    Private _messaggio As String = caa.ccm.Bv()
    Private _riquadri As New List(Of Riquadro)
    Private _sezioni As New List(Of Sezione)

#End Region

#Region "Costruzione"

    Public Sub New()
        ' UserPaint with double buffering lets OnPaint draw everything without flicker.
        ' ResizeRedraw repaints on resize because tile width and row height depend on ClientSize.
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
        BackColor = Color.White
        Font = New Font(caa.ccm.Ms(), 9.0F)
        ' OnPaint only ever sets a height in AutoScrollMinSize, so the scroll range is vertical.
        AutoScroll = True
    End Sub

    Protected Overrides Sub OnScroll(se As ScrollEventArgs)
        MyBase.OnScroll(se)
        ' Drawing offsets everything by AutoScrollPosition itself, so the whole surface must be
        ' repainted after a scroll, not only the newly exposed strip.
        Invalidate()
    End Sub

    ''' <summary>Scorrimento della rotella del mouse, pilotato a mano sulla
    ''' posizione corrente dello scorrimento.</summary>
    Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
        ' The wheel is handled here only when the content is taller than the client area, and then
        ' the base handler is not called; otherwise the base behaviour runs.
        If AutoScrollMinSize.Height > ClientSize.Height Then
            ' -AutoScrollPosition.Y is the current offset as a positive number. One notch (Delta
            ' 120) moves 40 scaled pixels, so at 96 DPI from offset 100 wheeling up one notch
            ' gives 60 and wheeling down gives 140.
            Dim nuovaPosizione As Integer = -AutoScrollPosition.Y - CInt(e.Delta / 120.0 * Scala(40.0F))
            ' Negative results are clamped to 0, so wheeling up at the top stays at the top.
            AutoScrollPosition = New Point(0, Math.Max(0, nuovaPosizione))
            Invalidate()
        Else
            MyBase.OnMouseWheel(e)
        End If
    End Sub

#End Region

#Region "Metodi pubblici"

    ''' <summary>Monta il contenuto da mostrare.</summary>
    Public Sub Imposta(titolo As String, riquadri As List(Of Riquadro), sezioni As List(Of Sezione))
        ' The null title and lists are replaced so OnPaint can use them without checks. The lists
        ' are kept by reference, so later changes the caller makes to them appear at the next
        ' paint.
        _titolo = titolo
        If _titolo Is Nothing Then
            _titolo = caa.ccm.Bv()
        End If
        ' Resetting the message takes the panel out of message mode.
        _messaggio = caa.ccm.Bv()
        _riquadri = If(riquadri, New List(Of Riquadro))
        _sezioni = If(sezioni, New List(Of Sezione))
        ' New content always starts scrolled to the top.
        AutoScrollPosition = Point.Empty
        Invalidate()
    End Sub

    ''' <summary>Mostra un semplice testo di messaggio al posto del
    ''' riepilogo.</summary>
    Public Sub MostraMessaggio(titolo As String, messaggio As String)
        _titolo = titolo
        If _titolo Is Nothing Then
            _titolo = caa.ccm.Bv()
        End If
        ' Any message other than caa.ccm.Bv() makes OnPaint draw only the title and this text.
        _messaggio = messaggio
        If _messaggio Is Nothing Then
            _messaggio = caa.ccm.Bv()
        End If
        ' New empty lists leave the lists last passed to Imposta untouched.
        _riquadri = New List(Of Riquadro)
        _sezioni = New List(Of Sezione)
        Invalidate()
    End Sub

#End Region

#Region "Piatto d'esempio per il designer"

    ''' <summary>Monta dei dati di esempio segnaposto: compaiono soltanto nel
    ''' Designer (quando il controllo &#232; inserito nel form) cos&#236; da poterne
    ''' vedere l'aspetto; a runtime il pannello va riempito coi dati veri
    ''' (Imposta).</summary>
    Private Sub CaricaEsempio()
        ' Fixed sample content in which the tile note, the bars, the marks placed past their fill
        ' and a badge all appear at design time. Its four tiles fill two grid rows.
        _titolo = caa.ccm.akH()
        _riquadri = New List(Of Riquadro) From {
            New Riquadro With {.Titolo = caa.ccm.akh(), .Valore = caa.ccm.akI(), .Unita = caa.ccm.qB(), .Colore = Color.FromArgb(39, 128, 72)},
            New Riquadro With {.Titolo = caa.ccm.aki(), .Valore = caa.ccm.akJ(), .Unita = caa.ccm.qG(), .Colore = ColoreTitolo},
            New Riquadro With {.Titolo = caa.ccm.OL(), .Valore = caa.ccm.akj(), .Unita = caa.ccm.qc(), .Colore = Color.FromArgb(39, 128, 72), .Nota = caa.ccm.akK(), .ColoreNota = Color.FromArgb(39, 128, 72)},
            New Riquadro With {.Titolo = caa.ccm.akk(), .Valore = caa.ccm.akL(), .Unita = caa.ccm.qF(), .Colore = Color.FromArgb(123, 97, 200)}}
        Dim uno As New Sezione With {.Titolo = caa.ccm.aaE()}
        uno.Righe.Add(New Riga With {.Etichetta = caa.ccm.akl(), .Valore = caa.ccm.akM()})
        uno.Righe.Add(New Riga With {.Etichetta = caa.ccm.akm(), .Valore = caa.ccm.akN()})
        Dim due As New Sezione With {.Titolo = caa.ccm.akn()}
        due.Righe.Add(New Riga With {.Etichetta = caa.ccm.Ol(), .Valore = caa.ccm.akO()})
        ' With Barra 0.6625 on a 300-pixel bar the fill is about 199 pixels wide, and the mark at
        ' 0.8333 sits at 250 pixels.
        due.Righe.Add(New Riga With {.Etichetta = caa.ccm.ako(), .Valore = caa.ccm.akP(), .Colore = Color.FromArgb(39, 128, 72), .Barra = 0.6625, .ColoreBarra = Color.FromArgb(39, 128, 72), .Segno = 0.8333333333333334})
        Dim tre As New Sezione With {.Titolo = caa.ccm.OL()}
        tre.Righe.Add(New Riga With {.Etichetta = caa.ccm.akp(), .Valore = caa.ccm.akQ(), .Badge = caa.ccm.akq(), .ColoreBadge = Color.FromArgb(39, 128, 72), .Barra = 0.42777777777777776, .ColoreBarra = Color.FromArgb(39, 128, 72), .Segno = 0.8333333333333334})
        _sezioni = New List(Of Sezione) From {uno, due, tre}
    End Sub

#End Region

#Region "Disegno"

    Private Function Scala(valore As Single) As Single
        ' Converts a 96-DPI measure to device pixels using StileApp.DpiControllo; at 144 DPI,
        ' Scala(10) gives 15.
        Return valore * StileApp.DpiControllo(Me) / 96.0F
    End Function

    ''' <summary>Percorso di rettangolo con angoli arrotondati. Se lo spazio
    ''' non permette l'arco, torna al pi&#249; classico rettangolo piano.</summary>
    Private Shared Function PercorsoArrotondato(rett As RectangleF, raggio As Single) As GraphicsPath
        Dim percorso As New GraphicsPath()
        Dim diametro As Single = raggio * 2.0F
        ' Falls back to a plain rectangle when the corner diameter is not positive or does not fit
        ' in either side. For example, a 3-pixel fill with radius 2.5 cannot hold a 5-pixel arc.
        If diametro <= 0.0F OrElse rett.Width < diametro OrElse rett.Height < diametro Then
            percorso.AddRectangle(rett)
        Else
            ' The four quarter arcs run clockwise from the top-left corner. GraphicsPath joins
            ' consecutive arcs with straight edges, and CloseFigure links the last arc back to the
            ' first.
            percorso.AddArc(rett.Left, rett.Top, diametro, diametro, 180.0F, 90.0F)
            percorso.AddArc(rett.Right - diametro, rett.Top, diametro, diametro, 270.0F, 90.0F)
            percorso.AddArc(rett.Right - diametro, rett.Bottom - diametro, diametro, diametro, 0.0F, 90.0F)
            percorso.AddArc(rett.Left, rett.Bottom - diametro, diametro, diametro, 90.0F, 90.0F)
            percorso.CloseFigure()
        End If
        Return percorso
    End Function

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        If DesignMode Then
            ' In the designer, the sample replaces the content on each paint, before anything is
            ' measured.
            CaricaEsempio()
        End If
        Dim gr As Graphics = e.Graphics
        gr.SmoothingMode = SmoothingMode.AntiAlias
        ' The frame is drawn in client coordinates, not offset by scrolling, so it stays fixed
        ' while the content moves.
        Using bordo As Pen = New Pen(Color.FromArgb(166, 179, 194))
            gr.DrawRectangle(bordo, 0, 0, ClientSize.Width - 1, ClientSize.Height - 1)
        End Using
        Dim margine As Single = Scala(10.0F)
        ' AutoScrollPosition.Y is zero or negative, so adding it to y shifts content up as the
        ' user scrolls. y - scostamento is therefore the position within the unscrolled content.
        Dim scostamento As Single = AutoScrollPosition.Y
        Dim y As Single = Scala(8.0F) + scostamento
        Using fontTitolo As Font = New Font(Font.FontFamily, DimensioneTitolo, FontStyle.Bold)
            TextRenderer.DrawText(gr, _titolo, fontTitolo, New Point(CInt(margine), CInt(y)), ColoreTitolo)
            ' y advances by the measured title height plus a gap, so a larger DimensioneTitolo
            ' pushes everything below it down.
            y += TextRenderer.MeasureText(_titolo, fontTitolo).Height + Scala(6.0F)
        End Using
        ' Message mode draws word-wrapped text in the remaining visible height, clears the scroll
        ' range so no scroll bar remains, and skips the tiles and sections.
        If _messaggio <> caa.ccm.Bv() Then
            TextRenderer.DrawText(gr, _messaggio, Font, New Rectangle(CInt(margine), CInt(y), CInt(ClientSize.Width - 2.0F * margine), CInt(ClientSize.Height - (y - scostamento) - margine)), Color.Firebrick, TextFormatFlags.WordBreak)
            If Not AutoScrollMinSize.IsEmpty Then
                AutoScrollMinSize = Size.Empty
            End If
            Return
        End If
        y = DisegnaRiquadri(gr, margine, y)
        Dim totaleRighe As Integer = _sezioni.Sum(Function(v) v.Righe.Count)
        ' DisegnaRiga gives rows with a bar 8 extra scaled pixels, so those rows are counted here
        ' to reserve that space.
        Dim righeConBarra As Integer = _sezioni.Sum(Function(v) v.Righe.Where(Function(w) w.Barra >= 0).Count())
        Dim altezzaFascia As Single = Scala(AltezzaFasce)
        ' Space left for rows after the tiles, a bottom gap, each section's band with its 4-pixel
        ' trailing gap, and the bar extras. At 96 DPI, with 500 pixels of client height, tiles
        ' ending at 150, three sections and two bar rows, this is 500 - 150 - 6 - 3*26 - 2*8 =
        ' 250.
        Dim spazio As Single = ClientSize.Height - (y - scostamento) - Scala(6.0F) - _sezioni.Count * (altezzaFascia + Scala(4.0F)) - righeConBarra * Scala(8.0F)
        ' Row height is the space split evenly and clamped between the scaled minimum and maximum.
        ' 250 over 10 rows gives 25, capped to 23; over 20 rows it gives 12.5, raised to 17, and
        ' scrolling handles the overflow. With no rows, the maximum is used.
        Dim altezzaRiga As Single = If(totaleRighe > 0, Math.Max(Scala(AltezzaMinimaRiga), Math.Min(Scala(AltezzaMassimaRiga), spazio / totaleRighe)), Scala(AltezzaMassimaRiga))
        For Each sez As Sezione In _sezioni
            Dim fascia As New RectangleF(margine, y, ClientSize.Width - 2.0F * margine, altezzaFascia)
            Using pennelloFascia As SolidBrush = New SolidBrush(ColoreFascia)
                Using percorsoFascia As GraphicsPath = PercorsoArrotondato(fascia, Scala(4.0F))
                    gr.FillPath(pennelloFascia, percorsoFascia)
                End Using
            End Using
            Using fontSezione As Font = New Font(Font, FontStyle.Bold)
                ' Section titles are shown upper-cased and vertically centred in the band, with an
                ' 8-pixel left inset.
                TextRenderer.DrawText(gr, sez.Titolo.ToUpper(), fontSezione, Rectangle.Round(New RectangleF(fascia.Left + Scala(8.0F), fascia.Top, fascia.Width - Scala(8.0F), fascia.Height)), ColoreTitolo, TextFormatFlags.Left Or TextFormatFlags.VerticalCenter)
            End Using
            ' From here, y passes through DisegnaRiga for each row, and each call returns where
            ' the next row starts.
            y += altezzaFascia + Scala(2.0F)
            For Each voce As Riga In sez.Righe
                y = DisegnaRiga(gr, voce, margine, y, altezzaRiga)
            Next
            y += Scala(4.0F)
        Next
        ' Content height is measured from the unscrolled top plus a bottom margin; at 96 DPI, y -
        ' scostamento of 612.3 gives 617.
        Dim altezzaTotale As Integer = CInt(Math.Ceiling(y - scostamento + Scala(4.0F)))
        ' A scroll range is set only when the content overflows; otherwise Size.Empty removes it.
        Dim minimo As Size = If(altezzaTotale > ClientSize.Height, New Size(0, altezzaTotale), Size.Empty)
        ' The range is assigned only when it differs, so a paint that finds the same height leaves
        ' the scroll range as it is.
        If AutoScrollMinSize <> minimo Then
            AutoScrollMinSize = minimo
        End If
    End Sub

    ''' <summary>
    ''' Lays the tiles out two per row, left to right, and returns the y just below the grid. Each
    ''' tile gets half of the client width minus both margins and one gap: with 400 pixels and a
    ''' 10-pixel margin at 96 DPI, that is (400 - 20 - 8) / 2 = 186 pixels.
    ''' </summary>
    Private Function DisegnaRiquadri(gr As Graphics, sinistra As Single, alto As Single) As Single
        If _riquadri.Count = 0 Then
            ' With no tiles, y is returned unchanged, so no gap is added.
            Return alto
        End If
        Dim spazio As Single = Scala(8.0F)
        Dim larghezza As Single = (ClientSize.Width - 2.0F * sinistra - spazio) / 2.0F
        Dim altezza As Single = Scala(AltezzaRiquadri)
        For indice As Integer = 0 To _riquadri.Count - 1
            Dim riq As Riquadro = _riquadri(indice)
            ' Index 3 lands in column 1 of row 1, and index 4 starts row 2 at the left.
            Dim colonna As Integer = indice Mod 2
            Dim fila As Integer = indice \ 2
            Dim rett As New RectangleF(sinistra + colonna * (larghezza + spazio), alto + fila * (altezza + spazio), larghezza, altezza)
            Using percorso As GraphicsPath = PercorsoArrotondato(rett, Scala(6.0F))
                Using sfondo As SolidBrush = New SolidBrush(ColoreRiquadro)
                    Using penna As Pen = New Pen(ColoreBordo)
                        gr.FillPath(sfondo, percorso)
                        gr.DrawPath(penna, percorso)
                    End Using
                End Using
            End Using
            Using pennello As SolidBrush = New SolidBrush(riq.Colore)
                ' The accent strip along the left edge is 4 pixels wide, in the tile's own color.
                ' Radius 2 gives a 4-pixel arc that just fits its width.
                Using percorsoBarra As GraphicsPath = PercorsoArrotondato(New RectangleF(rett.Left, rett.Top, Scala(4.0F), rett.Height), Scala(2.0F))
                    gr.FillPath(pennello, percorsoBarra)
                End Using
            End Using
            ' The title sits in the top band of the tile and is cut with an ellipsis if it is too
            ' long.
            TextRenderer.DrawText(gr, riq.Titolo, Font, Rectangle.Round(New RectangleF(rett.Left + Scala(10.0F), rett.Top + Scala(4.0F), rett.Width - Scala(14.0F), Scala(18.0F))), ColoreTenue, TextFormatFlags.Left Or TextFormatFlags.Top Or TextFormatFlags.EndEllipsis)
            Using fontValore As Font = New Font(Font.FontFamily, DimensioneValoriRiquadri, FontStyle.Bold)
                Using fontUnita As Font = New Font(Font.FontFamily, 8.5F)
                    Dim posizione As Point = New Point(CInt(rett.Left + Scala(10.0F)), CInt(rett.Top + Scala(20.0F)))
                    TextRenderer.DrawText(gr, riq.Valore, fontValore, posizione, riq.Colore)
                    Dim misura As Size = TextRenderer.MeasureText(riq.Valore, fontValore)
                    ' The unit is placed right after the measured value, pulled back 4 scaled
                    ' pixels, with its top 10 scaled pixels below the value's top.
                    Dim xUnita As Integer = posizione.X + misura.Width - CInt(Scala(4.0F))
                    TextRenderer.DrawText(gr, riq.Unita, fontUnita, New Point(xUnita, CInt(rett.Top + Scala(30.0F))), ColoreTenue)
                    ' The note is right-aligned in the bottom 18 pixels of the tile, with an
                    ' 8-pixel inset on the right.
                    If riq.Nota <> caa.ccm.Bv() Then
                        Using fontNota As Font = New Font(Font.FontFamily, 7.5F, FontStyle.Bold)
                            TextRenderer.DrawText(gr, riq.Nota, fontNota, Rectangle.Round(New RectangleF(rett.Left, rett.Bottom - Scala(18.0F), rett.Width - Scala(8.0F), Scala(16.0F))), If(riq.ColoreNota.IsEmpty, ColoreTenue, riq.ColoreNota), TextFormatFlags.Right Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
                        End Using
                    End If
                End Using
            End Using
        Next
        ' The row count rounds up, so 5 tiles give 3 rows. Each row adds the tile height plus a
        ' gap, so at 96 DPI the grid takes 3 * 66 + 2 = 200 pixels.
        Dim file As Integer = (_riquadri.Count + 1) \ 2
        Return alto + file * (altezza + spazio) + Scala(2.0F)
    End Function

    ''' <summary>
    ''' Draws one row inside an area inset 6 pixels from each margin. It returns the y where the
    ''' next row starts: alto plus altezza, plus 8 scaled pixels when the row has a bar, the same 8
    ''' pixels that OnPaint reserves when sizing rows.
    ''' </summary>
    Private Function DisegnaRiga(gr As Graphics, voce As Riga, sinistra As Single, alto As Single, altezza As Single) As Single
        Dim area As New RectangleF(sinistra + Scala(6.0F), alto, ClientSize.Width - 2.0F * sinistra - Scala(12.0F), altezza)
        Dim larghezzaBadge As Single = 0.0F
        If voce.Badge <> caa.ccm.Bv() Then
            Using fontBadge As Font = New Font(Font.FontFamily, 7.5F, FontStyle.Bold)
                Dim misura As Size = TextRenderer.MeasureText(voce.Badge, fontBadge)
                ' The badge is right-aligned, 8 pixels wider than its text and 16 pixels tall, and
                ' centred vertically in the row.
                larghezzaBadge = misura.Width + Scala(8.0F)
                Dim rettBadge As New RectangleF(area.Right - larghezzaBadge, area.Top + (altezza - Scala(16.0F)) / 2.0F, larghezzaBadge, Scala(16.0F))
                Dim coloreBadge As Color = If(voce.ColoreBadge.IsEmpty, ColoreTitolo, voce.ColoreBadge)
                ' The background is the badge color at alpha 40, while the text uses the full
                ' color.
                Using pennello As SolidBrush = New SolidBrush(Color.FromArgb(40, coloreBadge))
                    Using percorso As GraphicsPath = PercorsoArrotondato(rettBadge, Scala(8.0F))
                        gr.FillPath(pennello, percorso)
                    End Using
                End Using
                TextRenderer.DrawText(gr, voce.Badge, fontBadge, Rectangle.Round(rettBadge), coloreBadge, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
            End Using
            ' larghezzaBadge now also includes a 6-pixel gap, so the value ends to the left of the
            ' badge.
            larghezzaBadge += Scala(6.0F)
        End If
        ' The label is limited to the left 60% of the area and cut with an ellipsis; the value is
        ' right-aligned in the area minus the badge.
        TextRenderer.DrawText(gr, voce.Etichetta, Font, Rectangle.Round(New RectangleF(area.Left, area.Top, area.Width * 0.6F, altezza)), ColoreEtichetta, TextFormatFlags.Left Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
        Using fontValore As Font = New Font(Font, FontStyle.Bold)
            TextRenderer.DrawText(gr, voce.Valore, fontValore, Rectangle.Round(New RectangleF(area.Left, area.Top, area.Width - larghezzaBadge, altezza)), If(voce.Colore.IsEmpty, ColoreTitolo, voce.Colore), TextFormatFlags.Right Or TextFormatFlags.VerticalCenter)
        End Using
        Using penna As Pen = New Pen(Color.FromArgb(240, 242, 246))
            ' The separator is drawn along the row's bottom edge, above any bar.
            gr.DrawLine(penna, area.Left, area.Bottom, area.Right, area.Bottom)
        End Using
        Dim fondo As Single = alto + altezza
        If voce.Barra >= 0 Then
            ' The bar sits 1 pixel under the row and is 5 pixels tall; with the 2 pixels left
            ' below it, this makes up the 8 pixels added to fondo.
            Dim barra As New RectangleF(area.Left, fondo + Scala(1.0F), area.Width, Scala(5.0F))
            Using fondoBarra As SolidBrush = New SolidBrush(Color.FromArgb(232, 236, 241))
                Using percorsoBarra As GraphicsPath = PercorsoArrotondato(barra, Scala(2.5F))
                    gr.FillPath(fondoBarra, percorsoBarra)
                End Using
            End Using
            ' Barra is clamped to 0..1 and scales the bar width: 0.4278 on 300 pixels fills about
            ' 128. A Barra of 0 draws only the track.
            Dim riempito As Single = CSng(Math.Max(0.0, Math.Min(1.0, voce.Barra)) * barra.Width)
            If riempito > 0.0F Then
                Using pennelloBarra As SolidBrush = New SolidBrush(If(voce.ColoreBarra.IsEmpty, ColoreTitolo, voce.ColoreBarra))
                    Using percorsoRiempito As GraphicsPath = PercorsoArrotondato(New RectangleF(barra.Left, barra.Top, riempito, barra.Height), Scala(2.5F))
                        gr.FillPath(pennelloBarra, percorsoRiempito)
                    End Using
                End Using
            End If
            ' The mark is drawn only for Segno in 0..1, as a 1.5-pixel line reaching 2 pixels
            ' above and below the bar.
            If voce.Segno >= 0 AndAlso voce.Segno <= 1 Then
                Dim xSegno As Single = CSng(barra.Left + voce.Segno * barra.Width)
                Using pennaSegno As Pen = New Pen(Color.FromArgb(60, 70, 85), Scala(1.5F))
                    gr.DrawLine(pennaSegno, xSegno, barra.Top - Scala(2.0F), xSegno, barra.Bottom + Scala(2.0F))
                End Using
            End If
            fondo += Scala(8.0F)
        End If
        Return fondo
    End Function

#End Region

End Class
