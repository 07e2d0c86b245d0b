' Manages a SQLite table of film profiles. It seeds the table with fixed threshold rows, reads
' every row back into ProfiloFilm objects, and turns one profile plus a lambda value into a list
' of StimaFilm ratings. CreaTabellaFamiglieFilm works on a connection the caller has already
' opened. CaricaProfili opens its own connection from A.DatabaseInit.ConnectionString. Stima
' compares lambda with each group of thresholds in a fixed order and emits a rating only when the
' group's switch value is positive. CreaStima fills in the label and translated texts through
' EtichettaProprieta and Trad.
Imports MacroMix.Dati

Public Module FilmProprieta

    Public Const FamigliaPredefinita As String = "GENERIC"

    ' Crea la tabella e la popola coi 6 profili iniziali.
    Public Sub CreaTabellaFamiglieFilm(cn As SqliteConnection)
        ' The create statement runs before the inserts, which need the table to exist.
        Using cmd As New SqliteCommand(caa.ccm.EO(), cn)
            cmd.ExecuteNonQuery()
        End Using
        ' Values are bound to parameters purely by position, so each row must list its 17 values
        ' (two strings, an integer, fourteen doubles) in exactly the order of the name array built
        ' below.
        Dim profiliIniziali As New List(Of Object()) From {
            New Object() {caa.ccm.Eo(), caa.ccm.EP(), 1, 0.4, 0.95, 0.45, 0.6, 0.75, 0.9, 0.85, 1.0, 0.7, 0.9, 0.6, 0.85, 0.5, 0.8},
            New Object() {caa.ccm.B(), caa.ccm.Ep(), 2, 0.55, 1.05, 0.4, 0.55, 0.7, 0.85, 0.85, 1.0, 0, 0, 0.7, 0.9, 0.6, 0.9},
            New Object() {caa.ccm.EQ(), caa.ccm.Eq(), 3, 0.3, 0.85, 0.35, 0.5, 0.65, 0.8, 0.8, 0.95, 0.65, 0.85, 0.55, 0.8, 0.45, 0.75},
            New Object() {caa.ccm.ER(), caa.ccm.Er(), 4, 0.55, 0.85, 0, 0, 0, 0, 0.75, 0.9, 0.7, 0.85, 0.55, 0.8, 0.5, 0.8},
            New Object() {caa.ccm.ES(), caa.ccm.Es(), 5, 0.3, 0.8, 0.4, 0.55, 0.7, 0.85, 0.75, 0.9, 0, 0, 0.5, 0.75, 0, 0},
            New Object() {caa.ccm.o(), caa.ccm.ET(), 6, 0.3, 0.8, 0.35, 0.5, 0.65, 0.8, 0.75, 0.9, 0.6, 0.8, 0.5, 0.75, 0.45, 0.75}
        }
        For Each p As Object() In profiliIniziali
            ' A fresh command per row keeps one row's parameters from carrying over to the next;
            ' AddWithValue takes the type of each boxed String, Integer or Double.
            Using scmd As New SqliteCommand(caa.ccm.Et(), cn)
                Dim nomi() As String = {caa.ccm.EU(), caa.ccm.Eu(), caa.ccm.EV(), caa.ccm.Ev(), caa.ccm.EW(), caa.ccm.Ew(), caa.ccm.EX(), caa.ccm.Ex(), caa.ccm.EY(), caa.ccm.Ey(), caa.ccm.EZ(), caa.ccm.Ez(), caa.ccm.eA(), caa.ccm.ea(), caa.ccm.eB(), caa.ccm.eb(), caa.ccm.eC()}
                ' The loop runs over the 17 names, so a row with fewer elements throws
                ' IndexOutOfRangeException, and any extra elements are ignored.
                For i As Integer = 0 To nomi.Length - 1
                    scmd.Parameters.AddWithValue(nomi(i), p(i))
                Next
                scmd.ExecuteNonQuery()
            End Using
        Next
    End Sub

    ' Carica tutte le famiglie definite nel DB.
    Public Function CaricaProfili() As List(Of ProfiloFilm)
        ' The list is created outside the Try so that rows read before a failure are still
        ' returned.
        Dim lista As New List(Of ProfiloFilm)
        Try
            Using cn As New SqliteConnection(A.DatabaseInit.ConnectionString)
                cn.Open()
                Using cmd As New SqliteCommand(caa.ccm.ec(), cn)
                    Using rdr = cmd.ExecuteReader()
                        While rdr.Read()
                            ' Convert.ToString turns DBNull into an empty string, so Codice and
                            ' Nome are never Nothing even for NULL columns.
                            lista.Add(New ProfiloFilm With {
                                .Codice = Convert.ToString(rdr(caa.ccm.eD())),
                                .Nome = Convert.ToString(rdr(caa.ccm.ed())),
                                .LambdaMin = LeggiD(rdr, caa.ccm.eE()), .LambdaMax = LeggiD(rdr, caa.ccm.ee()),
                                .GlossLucido = LeggiD(rdr, caa.ccm.eF()), .GlossSemilucido = LeggiD(rdr, caa.ccm.ef()),
                                .GlossSatinato = LeggiD(rdr, caa.ccm.eG()), .GlossOpaco = LeggiD(rdr, caa.ccm.eg()),
                                .PorositaOk = LeggiD(rdr, caa.ccm.eH()), .PorositaLimite = LeggiD(rdr, caa.ccm.eh()),
                                .ChimicaOk = LeggiD(rdr, caa.ccm.eI()), .ChimicaLimite = LeggiD(rdr, caa.ccm.ei()),
                                .FlessibilitaOk = LeggiD(rdr, caa.ccm.eJ()), .FlessibilitaLimite = LeggiD(rdr, caa.ccm.ej()),
                                .OpacitaMin = LeggiD(rdr, caa.ccm.eK()), .OpacitaOk = LeggiD(rdr, caa.ccm.ek())
                            })
                        End While
                    End Using
                End Using
            End Using
        Catch
        End Try
        ' The empty Catch swallows every error (connection, missing column, conversion), so an
        ' empty result cannot be told apart from a failed read.
        Return lista
    End Function

    ''' <summary>
    ''' NULL or DBNull reads as 0, which Stima treats as "threshold absent"; for example, a NULL
    ''' PorositaLimite skips the porosity rating entirely. An unknown column name throws, and
    ''' CaricaProfili absorbs the error.
    ''' </summary>
    Private Function LeggiD(r As SqliteDataReader, c As String) As Double
        Dim v = r(c)
        Return If(v Is Nothing OrElse v Is DBNull.Value, 0, Convert.ToDouble(v))
    End Function

    ''' <summary>
    ''' The six codes are the same names Stima passes as Nome, so every rating gets a translated
    ''' label; any other name comes back unchanged.
    ''' </summary>
    Public Function EtichettaProprieta(nome As String) As String
        Select Case nome
            Case caa.ccm.eL() : Return Trad(caa.ccm.eO())
            Case caa.ccm.el() : Return Trad(caa.ccm.eo())
            Case caa.ccm.eM() : Return Trad(caa.ccm.eP())
            Case caa.ccm.em() : Return Trad(caa.ccm.ep())
            Case caa.ccm.eN() : Return Trad(caa.ccm.eQ())
            Case caa.ccm.en() : Return Trad(caa.ccm.eq())
            Case Else : Return nome
        End Select
    End Function

    ''' <summary>
    ''' Valore and Nota are translated from keys built by prefixing the given text, while livello is
    ''' stored as passed.
    ''' </summary>
    Private Function CreaStima(nome As String, valore As String, livello As Integer, nota As String) As StimaFilm
        Return New StimaFilm With {.Nome = nome, .Etichetta = EtichettaProprieta(nome), .Valore = Trad(caa.ccm.eR() & valore), .Livello = livello, .Nota = Trad(caa.ccm.er() & nota)}
    End Function

    ' Stima qualitativa: una per proprieta'.
    Public Function Stima(p As ProfiloFilm, lambda As Double) As List(Of StimaFilm)
        Dim out As New List(Of StimaFilm)
        ' A missing profile or a lambda of zero or less gives an empty list rather than an error.
        If p Is Nothing OrElse lambda <= 0 Then Return out

        ' The first band whose upper bound exceeds lambda wins, so the thresholds must ascend.
        ' With 0.45, 0.6, 0.75, 0.9, a lambda of 0.7 fails the first two tests and lands in the
        ' third band. Gloss gets level -1, outside the 0–2 scale used below.
        If p.GlossLucido > 0 Then
            Dim v As String
            If lambda < p.GlossLucido Then
                v = caa.ccm.eS()
            ElseIf lambda < p.GlossSemilucido Then
                v = caa.ccm.es()
            ElseIf lambda < p.GlossSatinato Then
                v = caa.ccm.eT()
            ElseIf lambda < p.GlossOpaco Then
                v = caa.ccm.et()
            Else
                v = caa.ccm.eU()
            End If
            out.Add(CreaStima(caa.ccm.eL(), v, -1, caa.ccm.eL()))
        End If
        ' Opacity is graded in reverse: a low lambda scores worst. With OpacitaMin 0.5 and
        ' OpacitaOk 0.8, a lambda of 0.6 gets grade 1, and 0.8 or more gets grade 0.
        If p.OpacitaOk > 0 Then
            Dim v As String, g As Integer
            If lambda < p.OpacitaMin Then
                v = caa.ccm.eu() : g = 2
            ElseIf lambda < p.OpacitaOk Then
                v = caa.ccm.eV() : g = 1
            Else
                v = caa.ccm.ev() : g = 0
            End If
            out.Add(CreaStima(caa.ccm.el(), v, g, caa.ccm.el()))
        End If

        ' Higher lambda is worse here. With PorositaOk 0.75 and PorositaLimite 0.9, a lambda of
        ' 0.8 gets grade 1, and 0.9 gets grade 2 because the comparisons are strict.
        If p.PorositaLimite > 0 Then
            Dim v As String, g As Integer
            If lambda < p.PorositaOk Then
                v = caa.ccm.eW() : g = 0
            ElseIf lambda < p.PorositaLimite Then
                v = caa.ccm.ew() : g = 1
            Else
                v = caa.ccm.eX() : g = 2
            End If
            out.Add(CreaStima(caa.ccm.eM(), v, g, caa.ccm.eM()))
        End If
        ' Only ChimicaLimite enables this check, and the note key differs from the property name
        ' passed.
        If p.ChimicaLimite > 0 Then
            Dim v As String, g As Integer
            If lambda < p.ChimicaOk Then
                v = caa.ccm.ev() : g = 0
            ElseIf lambda < p.ChimicaLimite Then
                v = caa.ccm.ex() : g = 1
            Else
                v = caa.ccm.eY() : g = 2
            End If
            out.Add(CreaStima(caa.ccm.em(), v, g, caa.ccm.ey()))
        End If
        ' The pattern is the same as for porosity: below FlessibilitaOk gives 0, below
        ' FlessibilitaLimite gives 1, otherwise 2.
        If p.FlessibilitaLimite > 0 Then
            Dim v As String, g As Integer
            If lambda < p.FlessibilitaOk Then
                v = caa.ccm.ev() : g = 0
            ElseIf lambda < p.FlessibilitaLimite Then
                v = caa.ccm.ex() : g = 1
            Else
                v = caa.ccm.eZ() : g = 2
            End If
            out.Add(CreaStima(caa.ccm.eN(), v, g, caa.ccm.eN()))
        End If
        ' A lambda inside [LambdaMin, LambdaMax] adds nothing; only values outside the range
        ' produce a rating, at grade 1 below and grade 2 above.
        If p.LambdaMax > 0 Then
            ' The message holds the profile name and both bounds, formatted with the same format
            ' string as lambda.
            Dim ml As String = caa.ccm.dw() & p.Nome & caa.ccm.ez() & p.LambdaMin.ToString(caa.ccm.FA()) & caa.ccm.bK() & p.LambdaMax.ToString(caa.ccm.FA()) & caa.ccm.Fa()
            If lambda < p.LambdaMin Then
                ' Nota is overwritten after CreaStima, replacing the translated note with text
                ' that includes the actual lambda value.
                Dim s = CreaStima(caa.ccm.en(), caa.ccm.FB(), 1, caa.ccm.Fb()) : s.Nota = caa.ccm.FC() & lambda.ToString(caa.ccm.FA()) & Trad(caa.ccm.Fc()) & ml : out.Add(s)
            ElseIf lambda > p.LambdaMax Then
                Dim s = CreaStima(caa.ccm.en(), caa.ccm.FD(), 2, caa.ccm.Fb()) : s.Nota = caa.ccm.FC() & lambda.ToString(caa.ccm.FA()) & Trad(caa.ccm.Fd()) & ml : out.Add(s)
            End If
        End If
        ' The output order is fixed: gloss, opacity, porosity, chemistry, flexibility, then the
        ' range check.
        Return out
    End Function

    ' Profilo di lambda e soglie.
    Public Class ProfiloFilm
        Public Property Codice As String
        Public Property Nome As String
        Public Property LambdaMin As Double
        Public Property LambdaMax As Double
        ''' <summary>
        ''' The four gloss values are ascending band bounds; GlossLucido also acts as the switch,
        ''' and zero disables the gloss rating.
        ''' </summary>
        Public Property GlossLucido As Double
        Public Property GlossSemilucido As Double
        Public Property GlossSatinato As Double
        Public Property GlossOpaco As Double
        ''' <summary>
        ''' In each Ok/Limite pair, a lambda below Ok gives grade 0, below Limite gives grade 1,
        ''' otherwise grade 2; a Limite of zero disables the property.
        ''' </summary>
        Public Property PorositaOk As Double
        Public Property PorositaLimite As Double
        Public Property ChimicaOk As Double
        Public Property ChimicaLimite As Double
        Public Property FlessibilitaOk As Double
        Public Property FlessibilitaLimite As Double
        ''' <summary>
        ''' OpacitaMin and OpacitaOk work in reverse order, and an OpacitaOk of zero disables the
        ''' opacity rating.
        ''' </summary>
        Public Property OpacitaMin As Double
        Public Property OpacitaOk As Double
    End Class

    Public Class StimaFilm
        Public Property Nome As String
        Public Property Etichetta As String
        Public Property Valore As String
        ''' <summary>
        ''' Livello is 0 to 2 for graded properties and -1 for gloss.
        ''' </summary>
        Public Property Livello As Integer
        Public Property Nota As String
    End Class

End Module
