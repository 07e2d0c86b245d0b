' Frase CLP strutturata (H/P/EUH): codice, tipo, testo consultabile.
Public Class FraseCLP
    Public Property Codice As String = caa.ccm.Bv()
    Public Property Tipo As String = caa.ccm.Bv()
    Public Property Testo As String = caa.ccm.Bv()
End Class
Public Class SchedaSicurezza
    Public Property Registrata As Boolean
    Public Property SignalWord As String = caa.ccm.Bv()
    ''' <summary>
    ''' Pittogrammi and Frasi are read-only references created with the object, so callers fill
    ''' these lists rather than replacing them.
    ''' </summary>
    Public ReadOnly Property Pittogrammi As New List(Of String)
    Public ReadOnly Property Frasi As New List(Of FraseCLP)
    Public Property Note As String = caa.ccm.Bv()
End Class
