''' <summary>
''' Builds the full set of VOC categories from a fixed table of letters and limits, and looks one up
''' by code. Categorie starts with one entry that has only a code and a translated name, then adds
''' two entries per table row, one for each type value. Trova rebuilds that list on every call and
''' returns the first entry whose code matches, or Nothing.
''' </summary>
Public Module LimitiVOC

    Public Class CategoriaVOC
        Public Property Codice As String = caa.ccm.Bv()
        Public Property Lettera As String = caa.ccm.Bv()
        Public Property Tipo As String = caa.ccm.Bv()
        Public Property LimiteGL As Double
        Public Property Nome As String = caa.ccm.Bv()

        ''' <summary>
        ''' Returning Nome makes list controls show the readable name.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Nome
        End Function
    End Class

    ''' <summary>
    ''' Each row gives a letter and two limits; for example, the third row produces categories
    ''' limited to 40 and 430.
    ''' </summary>
    Private ReadOnly Voci() As (Lettera As String, SenzaAditivi As Double, ConAditivi As Double) = {
        (caa.ccm.ahz(), 30, 30),
        (caa.ccm.aIA(), 100, 100),
        (caa.ccm.aIa(), 40, 430),
        (caa.ccm.QE(), 130, 300),
        (caa.ccm.aIB(), 130, 400),
        (caa.ccm.aIb(), 130, 700),
        (caa.ccm.OI(), 30, 350),
        (caa.ccm.aIC(), 30, 750),
        (caa.ccm.aIc(), 140, 500),
        (caa.ccm.aID(), 140, 500),
        (caa.ccm.aId(), 100, 100),
        (caa.ccm.aIE(), 200, 200)
    }

    Public Function Categorie() As List(Of CategoriaVOC)
        ' This leading entry keeps LimiteGL at 0 and leaves Lettera and Tipo at their defaults.
        Dim Risultati As New List(Of CategoriaVOC) From {
            New CategoriaVOC With {
                .Codice = caa.ccm.Bv(),
                .Nome = Traduzioni.Trad(caa.ccm.QG())
            }
        }

        For Each Voce In Voci
            For Each Tipo In {caa.ccm.aIe(), caa.ccm.aIF()}
                ' The first type value takes SenzaAditivi; any other takes ConAditivi.
                Dim Limite = If(Tipo = caa.ccm.aIe(), Voce.SenzaAditivi, Voce.ConAditivi)
                Risultati.Add(New CategoriaVOC With {
                    .Codice = Voce.Lettera + caa.ccm.on() + Tipo,
                    .Lettera = Voce.Lettera,
                    .Tipo = Tipo,
                    .LimiteGL = Limite,
                    .Nome = Voce.Lettera + caa.ccm.aIf() + Traduzioni.Trad(caa.ccm.aIG() + Voce.Lettera) + caa.ccm.bK() + Tipo + caa.ccm.ez() + Limite.ToString(caa.ccm.Or()) + caa.ccm.aIg()
                })
            Next
        Next

        Return Risultati
    End Function

    Public Function Trova(ByVal codice As String) As CategoriaVOC
        If String.IsNullOrWhiteSpace(codice) Then Return Nothing
        ' Matching is ordinal and case-insensitive over all 25 entries, and the first match wins.
        Return Categorie().FirstOrDefault(Function(Item) String.Equals(Item.Codice, codice, StringComparison.OrdinalIgnoreCase))
    End Function

End Module
