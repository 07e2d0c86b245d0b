''' <summary>
''' Gestisce il formato delle valute nell'intera applicazione.
''' </summary>
Public Module Moneta

    ''' <summary>Simbolo valuta corrente</summary>
    Public ReadOnly Simbolo As String = caa.ccm.aKW()

    ''' <summary>
    ''' Formatta un valore monetario con il simbolo valuta.
    ''' </summary>
    Public Function Formatta(valore As Double, formato As String) As String
        ' Symbol first, then caa.ccm.dw(), then the number formatted in the current culture.
        Return Simbolo & caa.ccm.dw() & valore.ToString(formato)
    End Function

End Module
