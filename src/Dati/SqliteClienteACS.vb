' Wraps the Microsoft.Data.Sqlite connection, transaction, command and reader behind classes with
' the same names. Each operation either calls a local SQLite database or is sent as JSON to a
' remote server through ClienteHttp.Chiama. Config.Modalita chooses between the two at every call.
' A SqliteConnection is opened first and holds either a real connection or a remote connId.
' SqliteTransaction and SqliteCommand use that connection and, in remote mode, send its connId
' with every request. ExecuteReader returns a SqliteDataReader that reads either from the real
' reader or from rows already decoded from the server's JSON reply. Values travel tagged with a
' kind (blob, integer, real, or anything else as text), and both directions convert them the same
' way.
Imports System.Data.Common
Imports System.Globalization
Imports System.Text
Imports System.Text.Json
Imports Microsoft.Data.Sqlite

Namespace Dati
''' <summary>
''' Used like the library connection: construct it, call Open, then pass it to commands. In local
''' mode ConnessioneReale holds the library connection and IdRemoto stays empty. In remote mode
''' IdRemoto holds the server's connId and ConnessioneReale stays Nothing. Every member reads
''' Config.Modalita again, so the mode must not change while an object is in use.
''' </summary>
Public Class SqliteConnection
    Implements IDisposable
    Public Property ConnectionString As String = ""
    Friend ConnessioneReale As Microsoft.Data.Sqlite.SqliteConnection
    Friend IdRemoto As String = ""

    Public Sub New(ByVal connectionString As String)
        Me.ConnectionString = connectionString
    End Sub
    ''' <summary>
    ''' In remote mode ConnectionString is not used. The reply to /connect supplies a connId, and
    ''' every later remote call on this connection, its commands and its transactions sends it back.
    ''' </summary>
    Public Sub Open()
        If Config.Modalita = ModalitaAccesso.Locale Then
            Try
                ConnessioneReale = New Microsoft.Data.Sqlite.SqliteConnection(ConnectionString)
                ConnessioneReale.Open()
            Catch ex As Microsoft.Data.Sqlite.SqliteException
                Throw Traduci(ex)
            End Try
        Else
            ' Using disposes the reply document once the connId string has been read out of it.
            Using doc = ClienteHttp.Chiama("/connect", "{}")
                IdRemoto = doc.RootElement.GetProperty("connId").GetString()
            End Using
        End If
    End Sub

    ''' <summary>
    ''' In remote mode the returned wrapper carries no library transaction, only the connection
    ''' whose connId later /commit or /rollback requests send. The /begin reply is disposed without
    ''' being read.
    ''' </summary>
    Public Function BeginTransaction() As SqliteTransaction
        If Config.Modalita = ModalitaAccesso.Locale Then
            Try
                Return New SqliteTransaction(Me, ConnessioneReale.BeginTransaction())
            Catch ex As Microsoft.Data.Sqlite.SqliteException
                Throw Traduci(ex)
            End Try
        Else
            Using doc = ClienteHttp.Chiama("/begin", "{""connId"":""" & IdRemoto & """}")
            End Using
            Return New SqliteTransaction(Me, Nothing)
        End If
    End Function

    ''' <summary>
    ''' Works only locally: both this connection and destinazione must have been opened in local
    ''' mode, because the copy runs between their ConnessioneReale objects.
    ''' </summary>
    Public Sub BackupDatabase(ByVal destinazione As SqliteConnection)
        If Config.Modalita <> ModalitaAccesso.Locale Then
            Throw New NotSupportedException("Database backup must be performed from the PC that hosts the database (the one running in local mode), not from a PC connected over the network.")
        End If
        Try
            ConnessioneReale.BackupDatabase(destinazione.ConnessioneReale)
        Catch ex As Microsoft.Data.Sqlite.SqliteException
            Throw Traduci(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Remote close errors are swallowed and IdRemoto is cleared in every case. A second Close, or
    ''' the Close inside Dispose, therefore sends nothing more.
    ''' </summary>
    Public Sub Close()
        If Config.Modalita = ModalitaAccesso.Locale Then
            If ConnessioneReale IsNot Nothing Then ConnessioneReale.Close()
        Else
            If IdRemoto <> "" Then
                Try
                    Using doc = ClienteHttp.Chiama("/close", "{""connId"":""" & IdRemoto & """}")
                    End Using
                Catch
                End Try
                IdRemoto = ""
            End If
        End If
    End Sub
    ''' <summary>
    ''' Close runs first, then the library connection is disposed. In remote mode ConnessioneReale
    ''' is Nothing, so only the /close request happens.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Me.Close()
        If ConnessioneReale IsNot Nothing Then
            ConnessioneReale.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Does nothing in remote mode.
    ''' </summary>
    Public Shared Sub ClearAllPools()
        If Config.Modalita = ModalitaAccesso.Locale Then
            Microsoft.Data.Sqlite.SqliteConnection.ClearAllPools()
        End If
    End Sub
End Class
' Qui creiamo un proxy della transazione sottostante o la transazione fittizia
Public Class SqliteTransaction
    Implements IDisposable
    Private ReadOnly _cn As SqliteConnection
    Friend TransazioneReale As Microsoft.Data.Sqlite.SqliteTransaction
    ''' <summary>
    ''' Set before the commit or rollback is attempted, so a Commit that throws still counts as
    ''' finished and Dispose will not roll back afterwards.
    ''' </summary>
    Private _conclusa As Boolean = False
    Friend Sub New(ByVal cn As SqliteConnection, ByVal reale As Microsoft.Data.Sqlite.SqliteTransaction)
        _cn = cn
        TransazioneReale = reale
    End Sub

    ''' <summary>
    ''' Only the first Commit or Rollback on a transaction does anything; later calls return without
    ''' effect.
    ''' </summary>
    Public Sub Commit()
        If Not _conclusa Then
            _conclusa = True
            If Config.Modalita = ModalitaAccesso.Locale Then
                Try
                    TransazioneReale.Commit()
                Catch ex As Microsoft.Data.Sqlite.SqliteException
                    Throw Traduci(ex)
                End Try
            Else
                Using doc = ClienteHttp.Chiama("/commit", "{""connId"":""" & _cn.IdRemoto & """}")
                End Using
            End If
        End If
    End Sub

    ''' <summary>
    ''' Remote rollback errors are swallowed, so a rollback during cleanup does not raise from the
    ''' network call.
    ''' </summary>
    Public Sub Rollback()
        If Not _conclusa Then
            _conclusa = True
            If Config.Modalita = ModalitaAccesso.Locale Then
                TransazioneReale.Rollback()
            Else
                Try
                    Using doc = ClienteHttp.Chiama("/rollback", "{""connId"":""" & _cn.IdRemoto & """}")
                    End Using
                Catch
                End Try
            End If
        End If
    End Sub
    ''' <summary>
    ''' A transaction disposed without Commit is rolled back; a Using block that is left by an
    ''' exception relies on this.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not _conclusa Then Rollback()
        If TransazioneReale IsNot Nothing Then
            TransazioneReale.Dispose()
        End If
    End Sub
End Class

''' <summary>
''' In local mode the command must be built with a constructor that takes a connection, because only
''' those call Inizializza to create ComandoReale. Setting CommandText, Connection or Transaction
''' afterwards does not update ComandoReale.
''' </summary>
Public Class SqliteCommand
    Implements IDisposable
    Public Property CommandText As String = ""
    Public Property Connection As SqliteConnection
    Public Property Transaction As SqliteTransaction
    Public ReadOnly Property Parameters As SqliteParameterCollection
    Friend ComandoReale As Microsoft.Data.Sqlite.SqliteCommand

    Public Sub New()
        ' _Parameters is the backing field of the read-only Parameters property; the collection is
        ' given this command.
        _Parameters = New SqliteParameterCollection(Me)
    End Sub
    Public Sub New(sql As String)
        Me.New()
        CommandText = sql
    End Sub
    Public Sub New(sql As String, cn As SqliteConnection)
        Me.New()
        CommandText = sql
        Connection = cn
        Inizializza()
    End Sub
    Public Sub New(sql As String, cn As SqliteConnection, tr As SqliteTransaction)
        Me.New()
        CommandText = sql
        Connection = cn
        Transaction = tr
        Inizializza()
    End Sub
    ''' <summary>
    ''' Copies CommandText, the connection and the transaction into the library command once, at
    ''' construction time.
    ''' </summary>
    Private Sub Inizializza()
        If Config.Modalita = ModalitaAccesso.Locale Then
            ComandoReale = New Microsoft.Data.Sqlite.SqliteCommand(CommandText, Connection.ConnessioneReale)
            If Transaction IsNot Nothing Then
                ComandoReale.Transaction = Transaction.TransazioneReale
            End If
        End If
    End Sub

    Public Function ExecuteNonQuery() As Integer
        If Config.Modalita = ModalitaAccesso.Locale Then
            Try
                Return ComandoReale.ExecuteNonQuery()
            Catch ex As Microsoft.Data.Sqlite.SqliteException
                Throw Traduci(ex)
            End Try
        Else
            ' A reply without an affected property counts as zero rows.
            Using doc = Esegui("nonquery")

                Dim n As JsonElement
                If doc.RootElement.TryGetProperty("affected", n) Then Return n.GetInt32

                Return 0
            End Using
        End If
    End Function

    Public Function ExecuteScalar() As Object
        If Config.Modalita = ModalitaAccesso.Locale Then
            Try
                Return ComandoReale.ExecuteScalar()
            Catch ex As Microsoft.Data.Sqlite.SqliteException
                Throw Traduci(ex)
            End Try
        Else
            Using doc = Esegui("scalar")
                Return LeggiValore(doc.RootElement)
            End Using
        End If
    End Function

    Public Function ExecuteReader() As SqliteDataReader
        If Config.Modalita = ModalitaAccesso.Locale Then
            Try
                Return New SqliteDataReader(ComandoReale.ExecuteReader())
            Catch ex As Microsoft.Data.Sqlite.SqliteException
                Throw Traduci(ex)
            End Try
        Else
            ' The document is not disposed here: the returned reader keeps it and disposes it in
            ' its own Dispose.
            Dim doc = Esegui("reader")
            Return New SqliteDataReader(doc)
        End If
    End Function

    ' Connid -> Connessione lato Server
    Private Function Esegui(ByVal modo As String) As JsonDocument
        ' Builds the /exec body by hand. SQL text and parameter names go through
        ' JsonSerializer.Serialize, so quotes and backslashes in them are escaped. For example, a
        ' parameter @id of kind integer with value 5 produces the entry
        ' {"name":"@id","kind":"integer","value":5}.
        Dim sb As New StringBuilder()
        sb.Append("{""connId"":""").Append(Connection.IdRemoto).Append("""")
        sb.Append(",""mode"":""").Append(modo).Append(""""
           )
        sb.Append(",""sql"":").Append(JsonSerializer.Serialize(CommandText))
        sb.Append(",""parameters"":[")
        ' primo makes the loop write commas only between entries, so an empty collection gives
        ' "parameters":[].
        Dim primo = True
        For Each par In Parameters.Elenco()
            If Not primo Then sb.Append(",")
            primo = False
            ' An explicit type on the parameter wins; otherwise KindAutomatico picks the kind from
            ' the value.
            Dim tipo = If(par.TipoEsplicito.HasValue, NomeTipo(par.TipoEsplicito.Value), KindAutomatico(par.Value))
            sb.Append("{""name"":").Append(JsonSerializer.Serialize(par.ParameterName))
            sb.Append(",""kind"":""").Append(tipo).Append(""""
           )
            sb.Append(",""value"":").Append(ValoreJson(par.Value, tipo))
            sb.Append("}")
        Next
        sb.Append("]}")
        Return ClienteHttp.Chiama("/exec", sb.ToString())
    End Function
    ''' <summary>
    ''' Nothing and DBNull become JSON null. A blob becomes a base64 JSON string, and its value must
    ''' be a Byte array or the CType throws. Integers and reals are written as bare numbers in
    ''' invariant culture, so 2.5 stays 2.5 whatever the local decimal separator; "R" keeps the
    ''' double round-trippable. Any other kind is sent as a quoted string from Convert.ToString with
    ''' invariant culture.
    ''' </summary>
    Private Shared Function ValoreJson(ByVal valore As Object, ByVal kind As String) As String
        If valore Is Nothing OrElse valore Is DBNull.Value Then Return "null"
        Select Case kind
            Case "blob"
                Return JsonSerializer.Serialize(Convert.ToBase64String(CType(valore, Byte())))
            Case "integer"
                Return Convert.ToInt64(valore, CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture)
            Case "real"
                Return Convert.ToDouble(valore, CultureInfo.InvariantCulture).ToString("R", CultureInfo.InvariantCulture)
        End Select
        Return JsonSerializer.Serialize(Convert.ToString(valore, CultureInfo.InvariantCulture))
    End Function
    ''' <summary>
    ''' Reverses ValoreJson for a scalar reply. A missing value or a JSON null both give
    ''' DBNull.Value. A missing valueKind leaves kind empty, so the Else branch reads the value as a
    ''' string.
    ''' </summary>
    Private Shared Function LeggiValore(ByVal radice As JsonElement) As Object
        Dim kind As String = ""
        Dim kp As JsonElement
        If radice.TryGetProperty("valueKind", kp) Then kind = kp.GetString()
        Dim vp As JsonElement
        If Not radice.TryGetProperty("value", vp) OrElse vp.ValueKind = JsonValueKind.Null Then Return DBNull.Value
        Select Case kind
            Case "blob" : Return Convert.FromBase64String(vp.GetString())
            Case "integer" : Return vp.GetInt64()
            Case "real" : Return vp.GetDouble()
            Case Else : Return vp.GetString()
        End Select
    End Function
    Public Sub Dispose() Implements IDisposable.Dispose
        If ComandoReale IsNot Nothing Then ComandoReale.Dispose()
    End Sub
End Class

''' <summary>
''' The constructor fixes the mode. When _readerReale is set, every delegating member forwards to
''' it. Otherwise _colonne, _kindColonne and _righe hold the whole result in memory and _indice
''' points at the current row.
''' </summary>
Public Class SqliteDataReader
    Implements IDataReader
    Private ReadOnly _readerReale As Microsoft.Data.Sqlite.SqliteDataReader
    Private _colonne As List(Of String)
    Private _kindColonne As List(Of String)
    Private _righe As List(Of Object())
    ''' <summary>
    ''' -1 means before the first row, so the first Read moves to row 0.
    ''' </summary>
    Private _indice As Integer = -1
    Private _docRemoto As JsonDocument

    Friend Sub New(ByVal reale As Microsoft.Data.Sqlite.SqliteDataReader)
        _readerReale = reale
    End Sub
    ''' <summary>
    ''' Decodes all rows at construction. The reply must have columns, types with one entry per
    ''' column, and rows as arrays in column order. Each cell is converted by the kind of its
    ''' column: for example, types ["integer","text"] and row [7,"x"] give Long 7 and String "x".
    ''' </summary>
    Friend Sub New(ByVal doc As JsonDocument)
        _docRemoto = doc
        _colonne = New List(Of String)()
        _kindColonne = New List(Of String)()
        _righe = New List(Of Object())()
        Dim radice = doc.RootElement
        For Each ch In radice.GetProperty("columns").EnumerateArray()
            _colonne.Add(ch.GetString())
        Next
        For Each ch In radice.GetProperty("types").EnumerateArray()
            _kindColonne.Add(ch.GetString())
        Next
        For Each riga In radice.GetProperty("rows").EnumerateArray()
            ' Each row array is sized from the column list. If a row has fewer cells, the
            ' remaining slots stay Nothing rather than DBNull.Value.
            Dim row = New Object(_colonne.Count - 1) {}
            Dim i = 0
            For Each cella In riga.EnumerateArray()
                If cella.ValueKind = JsonValueKind.Null Then
                    row(i) = DBNull.Value
                Else
                    Select Case _kindColonne(i)
                        Case "blob" : row(i) = Convert.FromBase64String(cella.GetString())
                        Case "integer" : row(i) = cella.GetInt64()
                        Case "real" : row(i) = cella.GetDouble()
                        Case Else : row(i) = cella.GetString()
                    End Select
                End If
                i += 1
            Next
            _righe.Add(row)
        Next
    End Sub

    ''' <summary>
    ''' After the last row, Read keeps returning False while _indice moves further past the end.
    ''' </summary>
    Public Function Read() As Boolean Implements IDataReader.Read
        If _readerReale IsNot Nothing Then Return _readerReale.Read()
        _indice += 1
        Return _indice < _righe.Count
    End Function
    ''' <summary>
    ''' In remote mode the column count comes from the reply, so it is available before the first
    ''' Read.
    ''' </summary>
    ReadOnly Property FieldCount As Integer Implements IDataReader.FieldCount
        Get
            If _readerReale IsNot Nothing Then Return _readerReale.FieldCount
            Return _colonne.Count
        End Get
    End Property
    Public Function GetName(ByVal i As Integer) As String Implements IDataReader.GetName
        If _readerReale IsNot Nothing Then Return _readerReale.GetName(i)
        Return _colonne(i)
    End Function

    Public Function GetOrdinal(ByVal nome As String) As Integer Implements IDataReader.GetOrdinal
        If _readerReale IsNot Nothing Then Return _readerReale.GetOrdinal(nome)
        ' Names match case-insensitively. An unknown name throws IndexOutOfRangeException with the
        ' name as its message.
        Dim idx = _colonne.FindIndex(Function(c) String.Equals(c, nome, StringComparison.OrdinalIgnoreCase))
        If idx < 0 Then Throw New IndexOutOfRangeException(nome)
        Return idx
    End Function

    Public Function IsDBNull(ByVal i As Integer) As Boolean Implements IDataReader.IsDBNull
        If _readerReale IsNot Nothing Then Return _readerReale.IsDBNull(i)

        ' Calling this before the first Read, or after Read returned False, indexes outside the
        ' row list and throws.
        Return _righe(_indice)(i) Is DBNull.Value
    End Function
    Public Function GetValue(ByVal i As Integer) As Object Implements IDataReader.GetValue
        If _readerReale IsNot Nothing Then Return _readerReale.GetValue(i)
        Return _righe(_indice)(i)
    End Function

    Public Function GetString(ByVal i As Integer) As String Implements IDataReader.GetString
        If _readerReale IsNot Nothing Then Return _readerReale.GetString(i)
        ' Remote values are converted with Convert in invariant culture. GetInt32 on a stored Long
        ' 7 returns 7; on a value beyond the Int32 range it throws OverflowException.
        Return Convert.ToString(GetValue(i), CultureInfo.InvariantCulture)
    End Function
    Public Function GetDouble(ByVal i As Integer) As Double Implements IDataReader.GetDouble
        If _readerReale IsNot Nothing Then Return _readerReale.GetDouble(i)
        Return Convert.ToDouble(GetValue(i), CultureInfo.InvariantCulture)
    End Function
    Public Function GetInt32(ByVal i As Integer) As Integer Implements IDataReader.GetInt32
        If _readerReale IsNot Nothing Then Return _readerReale.GetInt32(i)
        Return Convert.ToInt32(GetValue(i), CultureInfo.InvariantCulture)
    End Function
    Public Function GetInt64(ByVal i As Integer) As Long Implements IDataReader.GetInt64
        If _readerReale IsNot Nothing Then Return _readerReale.GetInt64(i)
        Return Convert.ToInt64(GetValue(i), CultureInfo.InvariantCulture)
    End Function
    Default ReadOnly Property Item(i As Integer) As Object Implements IDataRecord.Item
        Get
            Return GetValue(i)
        End Get
    End Property
    Default ReadOnly Property Item(nome As String) As Object Implements IDataRecord.Item
        Get
            Return GetValue(GetOrdinal(nome))
        End Get
    End Property
    ''' <summary>
    ''' These members return fixed values in both modes and never consult the library reader.
    ''' </summary>
    ReadOnly Property Depth As Integer Implements IDataReader.Depth
        Get
            Return 0
        End Get
    End Property
    ReadOnly Property IsClosed As Boolean Implements IDataReader.IsClosed
        Get
            Return False
        End Get
    End Property
    ReadOnly Property RecordsAffected As Integer Implements IDataReader.RecordsAffected
        Get
            Return -1
        End Get
    End Property
    Public Function NextResult() As Boolean Implements IDataReader.NextResult
        Return False
    End Function

    ''' <summary>
    ''' In remote mode Close does nothing; the JSON document is released only by Dispose.
    ''' </summary>
    Public Sub Close() Implements IDataReader.Close
        If _readerReale IsNot Nothing Then _readerReale.Close()
    End Sub

    Public Function GetSchemaTable() As DataTable Implements IDataReader.GetSchemaTable
        Return Nothing
    End Function

    ''' <summary>
    ''' From here on the getters go through GetValue and Convert even in local mode, instead of the
    ''' library reader's typed getters.
    ''' </summary>
    Public Function GetBoolean(ByVal i As Integer) As Boolean Implements IDataRecord.GetBoolean
        Return Convert.ToBoolean(GetValue(i))
    End Function

    Public Function GetByte(ByVal i As Integer) As Byte Implements IDataRecord.GetByte
        Return Convert.ToByte(GetValue(i))
    End Function

    ''' <summary>
    ''' With a Nothing buffer, returns the full blob length so callers can size a buffer first.
    ''' Otherwise it copies up to length bytes starting at fieldOffset: a 10-byte blob with
    ''' fieldOffset 4 and length 8 copies 6.
    ''' </summary>
    Public Function GetBytes(ByVal i As Integer, fieldOffset As Long, ByVal buffer() As Byte, bufferoffset As Integer, length As Integer) As Long Implements IDataRecord.GetBytes
        Dim blob() As Byte = CType(GetValue(i), Byte())
        If buffer Is Nothing Then Return blob.Length
        Dim copiati = Math.Min(length, blob.Length - CInt(fieldOffset))
        Array.Copy(blob, fieldOffset, buffer, bufferoffset, copiati)
        Return copiati
    End Function

    Public Function GetChar(ByVal i As Integer) As Char Implements IDataRecord.GetChar
        Return Convert.ToChar(GetValue(i))
    End Function

    Public Function GetChars(ByVal i As Integer, fieldoffset As Long, ByVal buffer() As Char, bufferoffset As Integer, length As Integer) As Long Implements IDataRecord.GetChars
        Throw New NotSupportedException()
    End Function

    Public Function GetData(ByVal i As Integer) As IDataReader Implements IDataRecord.GetData
        Throw New NotSupportedException()
    End Function

    ''' <summary>
    ''' Gives the CLR type name, not a SQLite type name: in remote mode an integer column reports
    ''' Int64.
    ''' </summary>
    Public Function GetDataTypeName(ByVal i As Integer) As String Implements IDataRecord.GetDataTypeName
        Return Me.GetFieldType(i).Name
    End Function

    Public Function GetDateTime(ByVal i As Integer) As DateTime Implements IDataRecord.GetDateTime
        Return Convert.ToDateTime(GetValue(i), CultureInfo.InvariantCulture)
    End Function

    Public Function GetDecimal(ByVal i As Integer) As Decimal Implements IDataRecord.GetDecimal
        Return Convert.ToDecimal(GetValue(i), CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Maps each remote kind to the CLR type that the constructor stores for it, so GetFieldType
    ''' agrees with what GetValue returns.
    ''' </summary>
    Public Function GetFieldType(ByVal i As Integer) As Type Implements IDataRecord.GetFieldType
        If _readerReale IsNot Nothing Then Return _readerReale.GetFieldType(i)
        Select Case _kindColonne(i)
            Case "blob" : Return GetType(Byte())
            Case "integer" : Return GetType(Long)
            Case "real" : Return GetType(Double)
            Case Else : Return GetType(String)
        End Select
    End Function

    Public Function GetFloat(ByVal i As Integer) As Single Implements IDataRecord.GetFloat
        Return Convert.ToSingle(GetValue(i), CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Parses the value's text form, so the column must hold a GUID string.
    ''' </summary>
    Public Function GetGuid(ByVal i As Integer) As Guid Implements IDataRecord.GetGuid
        Return New Guid(GetString(i))
    End Function

    Public Function GetInt16(ByVal i As Integer) As Short Implements IDataRecord.GetInt16
        Return Convert.ToInt16(GetValue(i), CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Fills as many slots as both the array and the row have, and returns that count.
    ''' </summary>
    Public Function GetValues(ByVal valori() As Object) As Integer Implements IDataRecord.GetValues
        Dim n = Math.Min(valori.Length, FieldCount)
        For i = 0 To n - 1
            valori(i) = GetValue(i)
        Next
        Return n
    End Function

    ''' <summary>
    ''' Releases the reply document kept from ExecuteReader, so remote readers should be disposed
    ''' rather than only closed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If _readerReale IsNot Nothing Then _readerReale.Dispose()
        If _docRemoto IsNot Nothing Then _docRemoto.Dispose()
    End Sub
End Class
End Namespace
