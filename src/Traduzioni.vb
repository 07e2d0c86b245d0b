' Holds a table that maps each key to an array of seven texts, filled once by the module
' constructor.
Partial Public Module Traduzioni

    Public Property LinguaCorrente As LinguaApp

    ''' <summary>Loads the table once, before the first Trad.</summary>
    Sub New()
        CaricaTraduzioni()
    End Sub

    Friend Sub AggiungiTraduzione(chiave As String, testo0 As String, testo1 As String, testo2 As String, testo3 As String, Optional testo4 As String = "", Optional testo5 As String = "", Optional testo6 As String = "")
        ' Assigning through the indexer replaces any earlier entry with the same key, so a
        ' duplicate key keeps only the last texts added.
        tabellaTraduzioni(chiave) = {testo0, testo1, testo2, testo3, testo4, testo5, testo6}
    End Sub

End Module
