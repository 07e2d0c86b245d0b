' Command parameters are kept in a wrapper list that is always filled, whatever the mode. In local
' mode, each wrapper is also linked to a parameter created on the command's ComandoReale, and
' later values or types are passed on to it. AddWithValue and Add find existing entries by name
' without regard to case, so repeating a name updates that entry instead of adding a second one.
' Elenco hands the list itself to other code in the assembly.
Namespace Dati

    ''' <summary>Parametro di un comando. Alimenta sempre la lista dei valori (serve
    ''' alla modalita condivisa) e, nella modalita locale, anche il parametro reale di
    ''' Microsoft.Data.Sqlite</summary>
    Public Class SqliteParameter
        Public Property ParameterName As String = ""
        Private _valore As Object = Nothing

        ''' <summary>Tipo esplicitamente impostato col metodo Add</summary>
        Friend TipoEsplicito As SqliteType?

        ''' <summary>Parametro reale di Microsoft.Data.Sqlite, valorizzato solo nella
        ''' modalita locale</summary>
        Friend ParametroReale As Microsoft.Data.Sqlite.SqliteParameter

        Public Property Value As Object
            Get
                Return _valore
            End Get
            Set(value As Object)
                _valore = value
                ' When no real parameter is linked, as in remote mode, the value is only stored in
                ' the wrapper.
                If ParametroReale IsNot Nothing Then
                    ' Nothing becomes DBNull.Value, because the library parameter expects it for
                    ' SQL NULL.
                    ParametroReale.Value = If(value, DBNull.Value)
                End If
            End Set
        End Property

        Friend Sub New(nome As String)
            ParameterName = nome
        End Sub
    End Class

    ''' <summary>Raccolta dei parametri di un comando</summary>
    Public Class SqliteParameterCollection
        Private ReadOnly _elenco As New List(Of SqliteParameter)
        Private ReadOnly _comando As SqliteCommand

        Friend Sub New(comando As SqliteCommand)
            _comando = comando
        End Sub

        Public Function AddWithValue(nome As String, valore As Object) As SqliteParameter
            Dim p = Trova(nome)
            If p Is Nothing Then
                p = New SqliteParameter(nome)
                _elenco.Add(p)
            End If
            ' For a new entry, ParametroReale is still Nothing here, so the setter passes nothing
            ' on. The branch below creates the real parameter with the value instead.
            p.Value = valore
            ' Config.Modalita is read on every call. In remote mode, ComandoReale is never
            ' touched.
            If Config.Modalita = ModalitaAccesso.Locale Then
                If p.ParametroReale Is Nothing Then
                    p.ParametroReale = _comando.ComandoReale.Parameters.AddWithValue(nome, If(valore, DBNull.Value))
                Else
                    p.ParametroReale.Value = If(valore, DBNull.Value)
                End If
            End If
            Return p
        End Function

        Public Function Add(nome As String, tipo As SqliteType) As SqliteParameter
            Dim p = Trova(nome)
            If p Is Nothing Then
                p = New SqliteParameter(nome)
                _elenco.Add(p)
            End If
            ' The explicit type is recorded in both modes. Add never sets a value.
            p.TipoEsplicito = tipo
            If Config.Modalita = ModalitaAccesso.Locale Then
                ' Maps the type by name through NomeTipo. For example, SqliteType.Real gives
                ' "real", which is parsed ignoring case to the library's Real. Unlisted types fall
                ' back to "text".
                Dim tipoReale = CType([Enum].Parse(GetType(Microsoft.Data.Sqlite.SqliteType),
                                             NomeTipo(tipo), ignoreCase:=True), Microsoft.Data.Sqlite.SqliteType)
                If p.ParametroReale Is Nothing Then
                    p.ParametroReale = _comando.ComandoReale.Parameters.Add(nome, tipoReale)
                Else
                    p.ParametroReale.SqliteType = tipoReale
                End If
            End If
            Return p
        End Function

        Default Public ReadOnly Property Item(nome As String) As SqliteParameter
            Get
                Dim p = Trova(nome)
                If p Is Nothing Then
                    Throw New KeyNotFoundException("Parameter " & nome & " not found.")
                End If
                Return p
            End Get
        End Property

        Default Public ReadOnly Property Item(indice As Integer) As SqliteParameter
            Get
                ' Indexes follow insertion order. Re-adding an existing name keeps its original
                ' position.
                Return _elenco(indice)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return _elenco.Count
            End Get
        End Property

        Friend Function Elenco() As List(Of SqliteParameter)
            Return _elenco
        End Function

        Private Function Trova(nome As String) As SqliteParameter
            ' "@Id" and "@id" match the same entry.
            Return _elenco.Find(Function(x) String.Equals(x.ParameterName, nome, StringComparison.OrdinalIgnoreCase))
        End Function
    End Class

End Namespace
