Imports System.Text.Json

Namespace Dati

    Module Utilita

        ''' <summary>Nome usato nel documento JSON per ciascun tipo di dato SQLite</summary>
        Friend Function NomeTipo(t As SqliteType) As String
            ' An unlisted type falls back to "text", the same default KindAutomatico uses.
            Select Case t
                Case SqliteType.Integer
                    Return "integer"
                Case SqliteType.Real
                    Return "real"
                Case SqliteType.Text
                    Return "text"
                Case SqliteType.Blob
                    Return "blob"
                Case Else
                    Return "text"
            End Select
        End Function

        ''' <summary>Determina il tipo di dato in modo automatico a partire da un valore</summary>
        Friend Function KindAutomatico(valore As Object) As String
            If valore Is Nothing OrElse valore Is DBNull.Value Then Return "null"
            If TypeOf valore Is Byte() Then Return "blob"
            If TypeOf valore Is Double OrElse TypeOf valore Is Single OrElse TypeOf valore Is Decimal Then Return "real"
            ' Only Integer, Long and Short count as integer; other numeric types end up as "text".
            If TypeOf valore Is Integer OrElse TypeOf valore Is Long OrElse TypeOf valore Is Short Then Return "integer"
            ' Booleans are sent as integers because SQLite has no boolean type.
            If TypeOf valore Is Boolean Then Return "integer"
            Return "text"
        End Function

        ''' <summary>Traduce le eccezioni di Microsoft.Data.Sqlite verso SqliteException,
        ''' cosi da non perdere il codice errore originale</summary>
        Friend Function Traduci(ex As Microsoft.Data.Sqlite.SqliteException) As SqliteException
            ' The original exception is kept as the inner exception, so its message and stack
            ' trace stay available.
            Return New SqliteException(ex.Message, ex.SqliteErrorCode, ex)
        End Function

    End Module

End Namespace
