Partial Public Module Traduzioni

    Public Property LinguaCorrente As LinguaApp

    Private ReadOnly voci As Dictionary(Of String, String())

    Private Sub Aggiungi(chiave As String, testo0 As String, testo1 As String, testo2 As String, testo3 As String, Optional testo4 As String = "", Optional testo5 As String = "", Optional testo6 As String = "")
        ' A repeated key overwrites the earlier entry; omitted texts stay empty strings.
        voci(chiave) = {testo0, testo1, testo2, testo3, testo4, testo5, testo6}
    End Sub

End Module
