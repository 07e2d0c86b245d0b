' Draws hardener suggestion cards grouped into coloured sections on a vertically scrolling
' surface. Callers load content with Imposta, or switch to a single message with MostraMessaggio.
' Each of these, like every size setter and every resize, recomputes the scroll height through
' AggiornaLayout and then repaints. The height calculation (AltezzaTotaleContenuto) and OnPaint
' step through the same vertical spacing, so a spacing change in one must be made in the other.
' NumeroColonne, LarghezzaScheda and AltezzaScheda give both of them the same grid geometry.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

''' <summary>
''' Mostra i suggerimenti per ogni indurente sotto forma di schede raccolte in sezioni. Ogni scheda riporta la quantità di parte B,
''' il rapporto di miscela, una barra delle proporzioni e i dettagli numerici.
''' Il codice e la descrizione della sostanza restano sempre in cima a ogni scheda.
''' </summary>
Public Class SuggerimentiIndurenti
    Inherits ScrollableControl

    ''' <summary>
    ''' _messaggioVuoto also acts as a mode flag: while it equals its default text the sections are
    ''' drawn, and any other value makes both painting and the height calculation show only the
    ''' message.
    ''' </summary>
    Private _titolo As String = "[testo predefinito]"
    Private _messaggioVuoto As String = "[testo predefinito]"
    ''' <summary>
    ''' Replaced as a whole by Imposta, MostraMessaggio and the design-time demo, and read again on
    ''' every layout pass and every paint.
    ''' </summary>
    Private _sezioni As New List(Of Sezione)
    Private _coloreTitolo As Color = Color.FromArgb(25, 65, 105)
    Private _coloreTenue As Color = Color.FromArgb(110, 120, 135)
    Private _coloreTesto As Color = Color.FromArgb(60, 70, 85)
    Private _coloreBordo As Color = Color.FromArgb(218, 223, 230)
    Private _coloreSfondoScheda As Color = Color.FromArgb(250, 251, 253)
    Private _coloreParteA As Color = Color.FromArgb(46, 117, 182)
    Private _coloreIsocianati As Color = Color.FromArgb(230, 126, 34)
    Private _coloreAmmine As Color = Color.FromArgb(0, 150, 136)
    ''' <summary>
    ''' In 96-DPI pixels; NumeroColonne scales it before dividing the available width, so it sets
    ''' how many cards fit side by side.
    ''' </summary>
    Private _larghezzaMinimaScheda As Single = 480.0F
    ''' <summary>
    ''' Used by AltezzaScheda as well as by the detail grid, so changing it resizes every card and
    ''' the scroll height.
    ''' </summary>
    Private _altezzaRigaDettaglio As Single = 24.0F
    Private _dimensioneTitolo As Single = 11.5F
    Private _dimensioneSezione As Single = 11.0F
    Private _dimensioneCodice As Single = 10.5F
    ''' <summary>
    ''' In points, yet it also enters AltezzaSchedaBase and the vertical step after the B quantity
    ''' in DisegnaScheda, so a larger value makes cards taller.
    ''' </summary>
    Private _dimensioneParteB As Single = 18.0F
    Private _dimensioneRapporto As Single = 15.0F

    <Category("MacroMix - Colori"), Description("Titoli, codici e valori."), DefaultValue(GetType(Color), "25, 65, 105")>
    Public Property ColoreTitolo As Color
        Get
            Return _coloreTitolo
        End Get
        Set(value As Color)
            ' Colour setters only repaint because no geometry depends on colour.
            _coloreTitolo = value
            Invalidate()
        End Set
    End Property

    <Category("MacroMix - Colori"), Description("Descrizioni ed etichette."), DefaultValue(GetType(Color), "110, 120, 135")>
    Public Property ColoreTenue As Color
        Get
            Return _coloreTenue
        End Get
        Set(value As Color)
            _coloreTenue = value
            Invalidate()
        End Set
    End Property

    <Category("MacroMix - Colori"), Description("Testo delle informazioni della parte A."), DefaultValue(GetType(Color), "60, 70, 85")>
    Public Property ColoreTesto As Color
        Get
            Return _coloreTesto
        End Get
        Set(value As Color)
            _coloreTesto = value
            Invalidate()
        End Set
    End Property

    <Category("MacroMix - Colori"), Description("Bordo delle schede."), DefaultValue(GetType(Color), "218, 223, 230")>
    Public Property ColoreBordo As Color
        Get
            Return _coloreBordo
        End Get
        Set(value As Color)
            _coloreBordo = value
            Invalidate()
        End Set
    End Property

    <Category("MacroMix - Colori"), Description("Sfondo delle schede."), DefaultValue(GetType(Color), "250, 251, 253")>
    Public Property ColoreSfondoScheda As Color
        Get
            Return _coloreSfondoScheda
        End Get
        Set(value As Color)
            _coloreSfondoScheda = value
            Invalidate()
        End Set
    End Property

    <Category("MacroMix - Colori"), Description("Parte A nella barra delle proporzioni."), DefaultValue(GetType(Color), "46, 117, 182")>
    Public Property ColoreParteA As Color
        Get
            Return _coloreParteA
        End Get
        Set(value As Color)
            _coloreParteA = value
            Invalidate()
        End Set
    End Property

    ' Arancio per la sezione degli indurenti isocianici e verde acqua per quella degli indurenti amminici
    <Category("MacroMix - Colori"), Description("Colore delle schede degli indurenti isocianici."), DefaultValue(GetType(Color), "230, 126, 34")>
    Public Property ColoreIsocianati As Color
        Get
            Return _coloreIsocianati
        End Get
        Set(value As Color)
            _coloreIsocianati = value
            Invalidate()
        End Set
    End Property

    <Category("MacroMix - Colori"), Description("Colore delle schede degli indurenti amminici."), DefaultValue(GetType(Color), "0, 150, 136")>
    Public Property ColoreAmmine As Color
        Get
            Return _coloreAmmine
        End Get
        Set(value As Color)
            _coloreAmmine = value
            Invalidate()
        End Set
    End Property

    ' Le dimensioni delle schede e la tipografia sono configurabili al pari dei colori

    <Category("MacroMix - Dimensioni"), Description("Larghezza minima di una scheda (pixel): sotto questo valore le schede vanno a capo."), DefaultValue(480.0F)>
    Public Property LarghezzaMinimaScheda As Single
        Get
            Return _larghezzaMinimaScheda
        End Get
        Set(value As Single)
            _larghezzaMinimaScheda = value
            ' Size setters recompute AutoScrollMinSize before the repaint so the scroll range
            ' matches the new card heights.
            AggiornaLayout()
            Invalidate()
        End Set
    End Property

    <Category("MacroMix - Dimensioni"), Description("Altezza delle righe di dettaglio nelle schede (pixel)."), DefaultValue(24.0F)>
    Public Property AltezzaRigaDettaglio As Single
        Get
            Return _altezzaRigaDettaglio
        End Get
        Set(value As Single)
            _altezzaRigaDettaglio = value
            AggiornaLayout()
            Invalidate()
        End Set
    End Property

    <Category("MacroMix - Dimensioni"), Description("Dimensione (punti) del titolo."), DefaultValue(11.5F)>
    Public Property DimensioneTitolo As Single
        Get
            Return _dimensioneTitolo
        End Get
        Set(value As Single)
            _dimensioneTitolo = value
            AggiornaLayout()
            Invalidate()
        End Set
    End Property

    <Category("MacroMix - Dimensioni"), Description("Dimensione (punti) del titolo delle sezioni."), DefaultValue(11.0F)>
    Public Property DimensioneSezione As Single
        Get
            Return _dimensioneSezione
        End Get
        Set(value As Single)
            _dimensioneSezione = value
            AggiornaLayout()
            Invalidate()
        End Set
    End Property

    <Category("MacroMix - Dimensioni"), Description("Dimensione (punti) del codice dell'indurente."), DefaultValue(10.5F)>
    Public Property DimensioneCodice As Single
        Get
            Return _dimensioneCodice
        End Get
        Set(value As Single)
            _dimensioneCodice = value
            AggiornaLayout()
            Invalidate()
        End Set
    End Property

    <Category("MacroMix - Dimensioni"), Description("Dimensione (punti) della quantità di parte B."), DefaultValue(18.0F)>
    Public Property DimensioneParteB As Single
        Get
            Return _dimensioneParteB
        End Get
        Set(value As Single)
            _dimensioneParteB = value
            AggiornaLayout()
            Invalidate()
        End Set
    End Property

    <Category("MacroMix - Dimensioni"), Description("Dimensione (punti) del rapporto di miscela."), DefaultValue(15.0F)>
    Public Property DimensioneRapporto As Single
        Get
            Return _dimensioneRapporto
        End Get
        Set(value As Single)
            _dimensioneRapporto = value
            AggiornaLayout()
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Fixed part of a card's height in 96-DPI units, before detail rows are added; with the
    ''' default B size of 18 it is 132 + 37.8 = 169.8.
    ''' </summary>
    Private ReadOnly Property AltezzaSchedaBase As Single
        Get
            Return 132.0F + DimensioneParteB * 2.1F
        End Get
    End Property

    Public Sub New()
        ' Double buffering with user painting and no separate background erase avoids flicker;
        ' ResizeRedraw makes a resize trigger a repaint.
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
        BackColor = Color.White
        Font = New Font("[carattere]", 9.5F)
        ' With AutoScroll on, the AutoScrollMinSize set by AggiornaLayout produces the vertical
        ' scrollbar.
        AutoScroll = True
    End Sub

    Public Sub Imposta(titolo As String, sezioni As List(Of Sezione))
        _titolo = If(titolo, "[testo predefinito]")
        ' Resetting the message to its default puts the control back into section mode.
        _messaggioVuoto = "[testo predefinito]"
        ' The list is held by reference. MostraMessaggio swaps in a new empty list, so the
        ' caller's list keeps its contents.
        _sezioni = If(sezioni, New List(Of Sezione))
        AggiornaLayout()
        Invalidate()
    End Sub

    Public Sub MostraMessaggio(titolo As String, messaggio As String)
        _titolo = If(titolo, "[testo predefinito]")
        ' A null message falls back to the default text, which leaves section mode active with an
        ' empty list, so only the title and the border are drawn.
        _messaggioVuoto = If(messaggio, "[testo predefinito]")
        ' A new empty list leaves the list object last passed to Imposta untouched.
        _sezioni = New List(Of Sezione)
        AggiornaLayout()
        Invalidate()
    End Sub

    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
        ' Width drives the column count, the card widths and therefore the card heights, so the
        ' total height must be recomputed on every resize.
        AggiornaLayout()
        Invalidate()
    End Sub

    Protected Overrides Sub OnScroll(se As ScrollEventArgs)
        MyBase.OnScroll(se)
        ' Everything is drawn offset by AutoScrollPosition, so scrolling needs a full repaint.
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
        MyBase.OnMouseWheel(e)
        Invalidate()
    End Sub

    ''' <summary>
    ''' Runs from OnPaint in the designer and rebuilds one sample section on every paint; FrazioneB
    ''' 0.0965 draws a bar split 90.35% A and 9.65% B.
    ''' </summary>
    Private Sub riempiDemo()
        _titolo = "[titolo demo]"
        Dim sezioneDemo As New Sezione With {.Titolo = "[sezione demo]", .Colore = ColoreIsocianati}
        sezioneDemo.Informazioni.Add("[informazione demo 1]")
        sezioneDemo.Informazioni.Add("[informazione demo 2]")
        Dim schedaDemo As New Scheda With {.Codice = "[codice demo]", .Descrizione = "[descrizione demo]", .EtichettaParteB = "[etichetta parte B demo]", .ParteB = "[parte B demo]", .EtichettaRapporto = "[etichetta rapporto demo]", .Rapporto = "[rapporto demo]", .FrazioneB = 0.0965}
        schedaDemo.Dettagli.Add(("[dettaglio demo 1]", "[valore demo 1]"))
        schedaDemo.Dettagli.Add(("[dettaglio demo 2]", "[valore demo 2]"))
        schedaDemo.Dettagli.Add(("[dettaglio demo 3]", "[valore demo 3]"))
        sezioneDemo.Schede.Add(schedaDemo)
        _sezioni = New List(Of Sezione) From {sezioneDemo}
        AutoScrollMinSize = New Size(0, CInt(AltezzaTotaleContenuto()))
    End Sub

    ' --- Layout dinamico ---

    Private Function Scala(valore As Single) As Single
        ' Layout constants are 96-DPI pixels. At 144 DPI, Scala(12) = 18. Font sizes are in points and
        ' are not passed through here.
        Return valore * StileApp.DpiControllo(Me) / 96.0F
    End Function

    Private Function NumeroColonne(sezioneCorrente As Sezione) As Integer
        ' Usable width leaves a 12-pixel margin on each side.
        Dim larghezzaUtile = ClientSize.Width - Scala(24.0F)
        ' Each column needs the minimum width plus a 12 gap, and the last one has no gap, hence
        ' the gap added to the numerator: at 96 DPI and width 1000, (976 + 12) / (480 + 12) =
        ' 2.008, floored to 2.
        Dim colonne = Math.Max(1, CInt(Math.Floor((larghezzaUtile + Scala(12.0F)) / (Scala(LarghezzaMinimaScheda) + Scala(12.0F)))))
        ' Capped by the card count so few cards stretch wide; an empty section still yields 1,
        ' which keeps later divisions by the column count away from zero.
        Return Math.Max(1, Math.Min(colonne, sezioneCorrente.Schede.Count))
    End Function

    Private Function LarghezzaScheda(sezioneCorrente As Sezione) As Single
        Dim colonne = NumeroColonne(sezioneCorrente)
        ' Shares what is left after the margins and the inter-column gaps: width 1000 with 2
        ' columns gives (1000 − 24 − 12) / 2 = 482. A window narrower than one minimum card still
        ' gets one column, so cards can be narrower than LarghezzaMinimaScheda.
        Return (ClientSize.Width - Scala(24.0F) - (colonne - 1) * Scala(12.0F)) / colonne
    End Function

    ''' <summary>
    ''' Chooses the detail-grid columns from the card width: at 96 DPI a 482-pixel card gets 1, 600
    ''' gets 2 and 800 gets 3.
    ''' </summary>
    Private Function ColonneDettaglio(larghezzaScheda As Single) As Integer
        If larghezzaScheda >= Scala(780.0F) Then
            Return 3
        ElseIf larghezzaScheda >= Scala(560.0F) Then
            Return 2
        End If
        Return 1
    End Function

    Private Function AltezzaScheda(sezioneCorrente As Sezione) As Single
        Dim massimoDettagli As Integer
        ' Max throws on an empty sequence, so an empty section is treated as having no details.
        If sezioneCorrente.Schede.Count <> 0 Then
            massimoDettagli = sezioneCorrente.Schede.Max(Function(voce) voce.Dettagli.Count)
        Else
            massimoDettagli = 0
        End If
        ' Every card in a section gets the height of the tallest detail grid, so the cards in a
        ' row line up; for example, 5 details in 2 columns need 3 rows.
        Dim righeDettaglio = CInt(Math.Ceiling(massimoDettagli / ColonneDettaglio(LarghezzaScheda(sezioneCorrente))))
        ' At 96 DPI with defaults, 3 detail rows give 169.8 + 72 + 12 = 253.8 pixels.
        Return Scala(AltezzaSchedaBase) + righeDettaglio * Scala(AltezzaRigaDettaglio) + Scala(12.0F)
    End Function

    Private Function AltezzaTotaleContenuto() As Single
        ' The 42 covers the 10 top offset plus the 32 title step used in OnPaint.
        Dim totale = Scala(42.0F)
        ' Message mode adds the 40-pixel box that OnPaint wraps the message into.
        If _messaggioVuoto <> "[testo predefinito]" Then Return totale + Scala(40.0F)
        For Each sezioneCorrente In _sezioni
            ' Section header (30) and capsule row (34), matching OnPaint's steps.
            totale += Scala(30.0F) + Scala(34.0F)
            If sezioneCorrente.Schede.Count = 0 Then
                totale += Scala(30.0F)
            Else
                ' Ceiling division: 3 cards in 2 columns need 2 rows, each followed by a 12 gap.
                Dim righe = CInt(Math.Ceiling(sezioneCorrente.Schede.Count / NumeroColonne(sezioneCorrente)))
                totale += righe * (AltezzaScheda(sezioneCorrente) + Scala(12.0F))
            End If
            totale += Scala(10.0F)
        Next
        Return totale
    End Function

    Private Sub AggiornaLayout()
        ' Only the height is set; a width of 0 asks for no horizontal scrolling.
        AutoScrollMinSize = New Size(0, CInt(AltezzaTotaleContenuto()))
    End Sub

    ' --- Disegno ---

    Private Shared Function PercorsoArrotondato(rettangolo As RectangleF, raggio As Single) As GraphicsPath
        ' Builds the outline from four quarter arcs, clockwise from the top-left corner; the
        ' caller owns the returned path and disposes it.
        Dim percorso As New GraphicsPath()
        Dim diametro = raggio * 2.0F
        ' A non-positive radius, or a rectangle too small for the corner diameter, falls back to a
        ' square-cornered rectangle.
        If diametro <= 0 OrElse rettangolo.Width < diametro OrElse rettangolo.Height < diametro Then
            percorso.AddRectangle(rettangolo)
            Return percorso
        End If
        percorso.AddArc(rettangolo.Left, rettangolo.Top, diametro, diametro, 180, 90)
        percorso.AddArc(rettangolo.Right - diametro, rettangolo.Top, diametro, diametro, 270, 90)
        percorso.AddArc(rettangolo.Right - diametro, rettangolo.Bottom - diametro, diametro, diametro, 0, 90)
        percorso.AddArc(rettangolo.Left, rettangolo.Bottom - diametro, diametro, diametro, 90, 90)
        percorso.CloseFigure()
        Return percorso
    End Function

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)

        ' The designer repaints with sample content so the look can be previewed.
        If DesignMode Then riempiDemo()

        Dim grafica = e.Graphics
        grafica.SmoothingMode = SmoothingMode.AntiAlias

        Dim margine = Scala(12.0F)
        ' AutoScrollPosition.Y is zero or negative, so content coordinates shift up as the user
        ' scrolls.
        Dim y = Scala(10.0F) + AutoScrollPosition.Y
        Dim x As Single

        ' Titolo
        Using fontTitolo As New Font(Font.FontFamily, DimensioneTitolo, FontStyle.Bold)
            TextRenderer.DrawText(grafica, _titolo, fontTitolo, New Point(CInt(margine), CInt(y)), ColoreTitolo)
        End Using
        y += Scala(32.0F)

        ' Message mode draws the title, the wrapped message and the border, then stops before any
        ' section.
        If _messaggioVuoto <> "[testo predefinito]" Then
            TextRenderer.DrawText(grafica, _messaggioVuoto, Font, New Rectangle(CInt(margine), CInt(y), CInt(ClientSize.Width - 2 * margine), CInt(Scala(40.0F))), Color.Firebrick, TextFormatFlags.WordBreak)
            DisegnaBordoPagina(grafica)
            Return
        End If

        Dim spazioSchede = Scala(12.0F)

        ' Each step of y below must match AltezzaTotaleContenuto, or the last content is cut off
        ' or extra blank space is left for scrolling.
        For Each sezioneCorrente In _sezioni
            Dim colonne = NumeroColonne(sezioneCorrente)
            Dim larghezzaSchede = LarghezzaScheda(sezioneCorrente)
            Dim altezzaSchede = AltezzaScheda(sezioneCorrente)

            ' Intestazione di sezione: piccolo distintivo colorato e titolo
            Using pennello As New SolidBrush(sezioneCorrente.Colore)
                grafica.FillEllipse(pennello, margine, y + Scala(7.0F), Scala(11.0F), Scala(11.0F))
            End Using
            Using fontSezione As New Font(Font.FontFamily, DimensioneSezione, FontStyle.Bold)
                TextRenderer.DrawText(grafica, sezioneCorrente.Titolo, fontSezione, New Point(CInt(margine + Scala(18.0F)), CInt(y)), ColoreTitolo)
            End Using
            y += Scala(30.0F)

            ' Riga delle informazioni della sezione, a capsule
            x = margine
            For Each informazione In sezioneCorrente.Informazioni
                Dim larghezzaTesto = TextRenderer.MeasureText(informazione, Font)
                Dim capsula = New RectangleF(x, y, larghezzaTesto.Width + Scala(16.0F), Scala(24.0F))
                Using pennello As New SolidBrush(Color.FromArgb(236, 241, 247)), percorso = PercorsoArrotondato(capsula, Scala(12.0F))
                    grafica.FillPath(pennello, percorso)
                End Using
                TextRenderer.DrawText(grafica, informazione, Font, Rectangle.Round(capsula), ColoreTesto, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
                x += capsula.Width + Scala(8.0F)
            Next
            y += Scala(34.0F)

            If sezioneCorrente.Schede.Count = 0 Then
                ' An empty section shows its own message in place of cards and reserves the same
                ' 30 pixels the height calculation counts.
                TextRenderer.DrawText(grafica, sezioneCorrente.Messaggio, Font, New Point(CInt(margine), CInt(y)), ColoreTenue)
                y += Scala(30.0F)
            Else
                ' Le schede vengono disposte a colonne
                For indice = 0 To sezioneCorrente.Schede.Count - 1
                    ' Cards fill row by row: with 2 columns, index 3 lands in column 1 of row 1.
                    Dim colonna = indice Mod colonne
                    Dim riga = indice \ colonne
                    Dim rettangoloScheda = New RectangleF(margine + colonna * (larghezzaSchede + spazioSchede), y + riga * (altezzaSchede + spazioSchede), larghezzaSchede, altezzaSchede)
                    DisegnaScheda(grafica, sezioneCorrente.Schede(indice), rettangoloScheda, sezioneCorrente.Colore)
                Next
                Dim righeMostrate = CInt(Math.Ceiling(sezioneCorrente.Schede.Count / colonne))
                y += righeMostrate * (altezzaSchede + spazioSchede)
            End If

            y += Scala(10.0F)
        Next

        DisegnaBordoPagina(grafica)
    End Sub

    ''' <summary>
    ''' Drawn in client coordinates without the scroll offset, so the frame stays put while content
    ''' scrolls.
    ''' </summary>
    Private Sub DisegnaBordoPagina(grafica As Graphics)
        ' Un tenue riquadro di contorno delimita l'area del controllo
        Using penna As New Pen(Color.FromArgb(166, 179, 194))
            ' The −1 keeps the right and bottom edges inside the client area, since DrawRectangle
            ' covers one pixel beyond the given width and height.
            grafica.DrawRectangle(penna, 0, 0, ClientSize.Width - 1, ClientSize.Height - 1)
        End Using
    End Sub

    ''' <summary>
    ''' Lays out the card top to bottom with a running y. The steps before the detail grid add up to
    ''' 124.2 + 1.6 × B size, which is 153 for the default 18 and stays within the 169.8 allowed by
    ''' AltezzaSchedaBase.
    ''' </summary>
    Private Sub DisegnaScheda(grafica As Graphics, schedaCorrente As Scheda, rettangolo As RectangleF, coloreSezione As Color)
        ' Corpo della scheda, con la striscia colorata secondo la famiglia di appartenenza.
        Using percorso = PercorsoArrotondato(rettangolo, Scala(8.0F))
            Using pennello As New SolidBrush(ColoreSfondoScheda), penna As New Pen(ColoreBordo)
                grafica.FillPath(pennello, percorso)
                grafica.DrawPath(penna, percorso)
            End Using
        End Using
        Using pennello As New SolidBrush(coloreSezione)
            ' A 5-pixel strip in the section colour is painted over the top of the card body.
            Using percorsoFascetta = PercorsoArrotondato(New RectangleF(rettangolo.Left, rettangolo.Top, rettangolo.Width, Scala(5.0F)), Scala(2.5F))
                grafica.FillPath(pennello, percorsoFascetta)
            End Using
        End Using

        Dim x As Single = rettangolo.Left + Scala(16.0F)
        ' 16 pixels of inner padding on each side.
        Dim larghezza = rettangolo.Width - Scala(32.0F)
        Dim y = rettangolo.Top + Scala(14.0F)

        ' Identità della sostanza: codice e descrizione, troncati se troppo lunghi
        Using fontCodice As New Font(Font.FontFamily, DimensioneCodice, FontStyle.Bold)
            TextRenderer.DrawText(grafica, schedaCorrente.Codice, fontCodice, Rectangle.Round(New RectangleF(x, y, larghezza, Scala(20.0F))), ColoreTitolo, TextFormatFlags.EndEllipsis)
        End Using
        y += Scala(21.0F)
        TextRenderer.DrawText(grafica, schedaCorrente.Descrizione, Font, Rectangle.Round(New RectangleF(x, y, larghezza, Scala(19.0F))), ColoreTenue, TextFormatFlags.EndEllipsis)
        y += Scala(28.0F)

        ' Quantità della parte B e rapporto di miscela, i due elementi pratici per la miscelazione
        TextRenderer.DrawText(grafica, schedaCorrente.EtichettaParteB, Font, New Point(CInt(x), CInt(y)), ColoreTenue)
        ' The ratio label shares the row with the B label; drawing it into the full-width
        ' rectangle with Right puts it at the right edge.
        TextRenderer.DrawText(grafica, schedaCorrente.EtichettaRapporto, Font, Rectangle.Round(New RectangleF(x, y, larghezza, Scala(18.0F))), ColoreTenue, TextFormatFlags.Right)
        y += Scala(18.0F)
        Using fontParteB As New Font(Font.FontFamily, DimensioneParteB, FontStyle.Bold),
              fontRapporto As New Font(Font.FontFamily, DimensioneRapporto, FontStyle.Bold)
            TextRenderer.DrawText(grafica, schedaCorrente.ParteB, fontParteB, New Point(CInt(x - Scala(2.0F)), CInt(y)), coloreSezione)
            TextRenderer.DrawText(grafica, schedaCorrente.Rapporto, fontRapporto, Rectangle.Round(New RectangleF(x, y + Scala(3.0F), larghezza, Scala(30.0F))), ColoreTitolo, TextFormatFlags.Right)
        End Using
        ' The step grows with the B font size: the default 18 gives 28.8 + 9.2 = 38.
        y += Scala(DimensioneParteB * 1.6F + 9.2F)

        ' Una barra mostra le proporzioni tra parte A e parte B nella miscela
        Dim rettangoloBarra As New RectangleF(x, y, larghezza, Scala(12.0F))
        ' Clamped to 0–1 so an out-of-range fraction still draws a complete bar.
        Dim percentualeB = CSng(Math.Max(0, Math.Min(1, schedaCorrente.FrazioneB)))
        ' Part A takes the left share: a 450-pixel bar with a B fraction of 0.0965 gives A 406.6
        ' pixels and B the remaining 43.4.
        Dim larghezzaA = rettangoloBarra.Width * (1 - percentualeB)
        Using pennelloA As New SolidBrush(ColoreParteA), pennelloB As New SolidBrush(coloreSezione), percorsoBarra = PercorsoArrotondato(rettangoloBarra, Scala(6.0F))
            ' Clipping to the rounded path lets two plain rectangles show rounded outer ends.
            grafica.SetClip(percorsoBarra)
            grafica.FillRectangle(pennelloA, rettangoloBarra.Left, rettangoloBarra.Top, larghezzaA, rettangoloBarra.Height)
            grafica.FillRectangle(pennelloB, rettangoloBarra.Left + larghezzaA, rettangoloBarra.Top, rettangoloBarra.Width - larghezzaA, rettangoloBarra.Height)
            grafica.ResetClip()
        End Using
        Using fontPercentuale As New Font(Font.FontFamily, 8.0F, FontStyle.Bold)
            ' The A percentage is left-aligned in the A colour and the B percentage right-aligned
            ' in the section colour under the bar; both come from the same clamped fraction, so
            ' they add up to 100.
            TextRenderer.DrawText(grafica, "[prefisso parte A]" & ((1 - percentualeB) * 100.0F).ToString("[formato]") & "[suffisso]", fontPercentuale, New Point(CInt(x), CInt(rettangoloBarra.Bottom + Scala(2.0F))), ColoreParteA)
            TextRenderer.DrawText(grafica, "[prefisso parte B]" & (percentualeB * 100.0F).ToString("[formato]") & "[suffisso]", fontPercentuale, Rectangle.Round(New RectangleF(x, rettangoloBarra.Bottom + Scala(2.0F), larghezza, Scala(16.0F))), coloreSezione, TextFormatFlags.Right)
        End Using
        y += Scala(34.0F)

        ' Griglia dei dettagli, su più colonne quando lo spazio lo consente
        Dim colonneDettagli = ColonneDettaglio(rettangolo.Width)
        Dim larghezzaDettaglio = larghezza / colonneDettagli
        For indice = 0 To schedaCorrente.Dettagli.Count - 1
            Dim dettaglio = schedaCorrente.Dettagli(indice)
            ' Details fill row by row: with 2 columns, index 4 goes to column 0 of row 2.
            Dim xDettaglio = x + (indice Mod colonneDettagli) * larghezzaDettaglio
            Dim yDettaglio = y + (indice \ colonneDettagli) * Scala(AltezzaRigaDettaglio)
            ' With several columns each cell gives up 20 pixels as a gutter. The label (left, with
            ' ellipsis) and the bold value (right) share the same rectangle, so a long label can
            ' run under its value.
            Dim areaDettaglio = New RectangleF(xDettaglio, yDettaglio, larghezzaDettaglio - If(colonneDettagli > 1, Scala(20.0F), 0.0F), Scala(AltezzaRigaDettaglio))
            TextRenderer.DrawText(grafica, dettaglio.Item1, Font, Rectangle.Round(areaDettaglio), ColoreTenue, TextFormatFlags.EndEllipsis Or TextFormatFlags.VerticalCenter)
            Using fontValore As New Font(Font, FontStyle.Bold)
                TextRenderer.DrawText(grafica, dettaglio.Item2, fontValore, Rectangle.Round(areaDettaglio), ColoreTitolo, TextFormatFlags.Right Or TextFormatFlags.VerticalCenter)
            End Using
            Using penna As New Pen(Color.FromArgb(234, 237, 242))
                ' A light rule along the bottom of each cell separates the rows.
                grafica.DrawLine(penna, areaDettaglio.Left, areaDettaglio.Bottom - 1, areaDettaglio.Right, areaDettaglio.Bottom - 1)
            End Using
        Next
    End Sub

    ''' <summary>
    ''' Singola scheda suggerimento per un indurente.
    ''' </summary>
    Public Class Scheda
        ''' Codice commerciale dell'indurente.
        Public Codice As String = "[testo predefinito]"

        ''' Descrizione dell'indurente.
        Public Descrizione As String = "[testo predefinito]"

        ''' Etichetta della quantità di parte B.
        Public EtichettaParteB As String = "[testo predefinito]"

        ''' Quantità di parte B, formattata e pronta alla visualizzazione.
        Public ParteB As String = "[testo predefinito]"

        ''' Etichetta del rapporto di miscela.
        Public EtichettaRapporto As String = "[testo predefinito]"

        ''' Rapporto della miscela, formattato e pronto alla visualizzazione.
        Public Rapporto As String = "[testo predefinito]"

        ''' Frazione della massa totale della miscela fornita dalla parte B.
        Public FrazioneB As Double

        ''' Coppie di etichetta e valore da elencare nel riquadro dei dettagli numerici.
        Public Dettagli As New List(Of (String, String))
    End Class

    ''' <summary>
    ''' Sezione cui afferiscono le schede suggerimento.
    ''' </summary>
    Public Class Sezione
        ''' Titolo della sezione.
        Public Titolo As String = "[testo predefinito]"

        ''' Colore del distintivo della sezione.
        Public Colore As Color = Color.FromArgb(230, 126, 34)

        ''' Informazioni generali applicabili all'intera sezione.
        Public Informazioni As New List(Of String)

        ''' Schede suggerimento appartenenti alla sezione.
        Public Schede As New List(Of Scheda)

        ''' Messaggio da mostrare quando la sezione non possiede indurenti da proporre.
        Public Messaggio As String = "[testo predefinito]"
    End Class

End Class
