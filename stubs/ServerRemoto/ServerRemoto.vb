' Stand-in for the MacroMix application server, which is not part of this source. In remote mode
' (Config.Modalita = Remoto) the program's data layer (src/Dati/SqliteClienteACS.vb and
' src/Dati/ClienteHttp.vb) sends every SQLite call as an HTTP POST with a JSON body; this small
' console program answers them on 127.0.0.1:<port>. It keeps one SQLite connection per connection
' id on the one database file given at start and really executes the SQL and parameters it is
' sent. Only the routes and fields that the client uses are served.
' Build: dotnet build stubs/ServerRemoto
' Start: mono stubs/ServerRemoto/bin/Debug/net48/ServerRemoto.exe <database file> <port>
' then, in the program's connection settings, remote mode with the address http://127.0.0.1:<port>
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Text.Json
Imports System.Threading
Imports Microsoft.Data.Sqlite

Module Programma

    ''' <summary>A client's connection and the transaction begun on it, if any.</summary>
    Private Class Sessione
        Public Connessione As SqliteConnection
        Public Transazione As SqliteTransaction
    End Class

    Private StringaConnessione As String
    Private ReadOnly Sessioni As New Dictionary(Of String, Sessione)

    Function Main(args As String()) As Integer
        If args.Length <> 2 Then
            Console.Error.WriteLine("Usage: mono ServerRemoto.exe <database file> <port>")
            Return 2
        End If
        StringaConnessione = "Data Source=" & Path.GetFullPath(args(0))
        Dim indirizzo = "http://127.0.0.1:" & CInt(args(1)).ToString(CultureInfo.InvariantCulture) & "/"
        Dim ascolto As New HttpListener()
        ascolto.Prefixes.Add(indirizzo)
        ascolto.Start()
        Console.WriteLine("ServerRemoto listening on " & indirizzo & " for " & Path.GetFullPath(args(0)))
        Do
            ' Each request runs on its own thread, so a call waiting for a database lock does not
            ' hold up the call that would release it.
            ThreadPool.QueueUserWorkItem(AddressOf Rispondi, ascolto.GetContext())
        Loop
    End Function

    ''' <summary>Answers one request: 200 with a JSON object, {"ok":false,...} on a failure,
    ''' 404 as text for a route the client never uses.</summary>
    Private Sub Rispondi(stato As Object)
        Dim ctx = CType(stato, HttpListenerContext)
        Try
            Dim codice = 200
            Dim testo As String
            Try
                Dim corpo As String
                Using lettore As New StreamReader(ctx.Request.InputStream, Encoding.UTF8)
                    corpo = lettore.ReadToEnd()
                End Using
                Using doc = JsonDocument.Parse(If(corpo.Trim() = "", "{}", corpo))
                    testo = Esegui(ctx.Request.Url.AbsolutePath, doc.RootElement)
                End Using
                If testo Is Nothing Then
                    codice = 404
                    testo = "Unknown route " & ctx.Request.Url.AbsolutePath
                End If
            Catch ex As SqliteException
                ' The primary SQLite code (19 for a constraint), as local mode gives it.
                testo = Json(Sub(w)
                                 w.WriteBoolean("ok", False)
                                 w.WriteString("error", ex.Message)
                                 w.WriteNumber("sqliteErrorCode", ex.SqliteErrorCode And &HFF)
                             End Sub)
            Catch ex As Exception
                testo = Json(Sub(w)
                                 w.WriteBoolean("ok", False)
                                 w.WriteString("error", ex.Message)
                             End Sub)
            End Try
            Dim dati = Encoding.UTF8.GetBytes(testo)
            ctx.Response.StatusCode = codice
            ctx.Response.ContentType = If(codice = 200, "application/json", "text/plain") & "; charset=utf-8"
            ctx.Response.ContentLength64 = dati.Length
            ctx.Response.OutputStream.Write(dati, 0, dati.Length)
            ctx.Response.Close()
        Catch ex As Exception
            ' The client went away: nothing to answer, and the server goes on.
            Console.Error.WriteLine(ex.Message)
        End Try
    End Sub

    ''' <summary>Runs one route; Nothing for a route the client never uses.</summary>
    Private Function Esegui(percorso As String, radice As JsonElement) As String
        Select Case percorso
            Case "/connect"
                Dim cn As New SqliteConnection(StringaConnessione)
                cn.Open()
                ' 32 hex digits: the client writes the id into its JSON without escaping.
                Dim id = Guid.NewGuid().ToString("N")
                SyncLock Sessioni
                    Sessioni(id) = New Sessione With {.Connessione = cn}
                End SyncLock
                Return Json(Sub(w) w.WriteString("connId", id))
            Case "/begin"
                Dim s = Trova(radice)
                s.Transazione = s.Connessione.BeginTransaction()
            Case "/commit", "/rollback"
                Dim s = Trova(radice)
                If s.Transazione Is Nothing Then Throw New InvalidOperationException("No transaction is open on this connection.")
                Try
                    If percorso = "/commit" Then s.Transazione.Commit() Else s.Transazione.Rollback()
                Finally
                    ' The client counts the transaction as finished even when this fails.
                    s.Transazione.Dispose()
                    s.Transazione = Nothing
                End Try
            Case "/close"
                Dim s As Sessione = Nothing
                SyncLock Sessioni
                    Dim id = IdDi(radice)
                    If Sessioni.TryGetValue(id, s) Then Sessioni.Remove(id)
                End SyncLock
                If s IsNot Nothing Then
                    If s.Transazione IsNot Nothing Then s.Transazione.Dispose()
                    s.Connessione.Dispose()
                End If
            Case "/exec"
                Return EseguiComando(Trova(radice), radice)
            Case Else
                Return Nothing
        End Select
        Return "{""ok"":true}"
    End Function

    Private Function IdDi(radice As JsonElement) As String
        Dim el As JsonElement
        If radice.TryGetProperty("connId", el) AndAlso el.ValueKind = JsonValueKind.String Then Return el.GetString()
        Return ""
    End Function

    Private Function Trova(radice As JsonElement) As Sessione
        Dim id = IdDi(radice)
        SyncLock Sessioni
            Dim s As Sessione = Nothing
            If Not Sessioni.TryGetValue(id, s) Then Throw New KeyNotFoundException("Unknown connection id '" & id & "'.")
            Return s
        End SyncLock
    End Function

    ''' <summary>/exec: the SQL with its parameters, on the connection and inside its transaction.</summary>
    Private Function EseguiComando(s As Sessione, radice As JsonElement) As String
        Using cmd = s.Connessione.CreateCommand()
            cmd.CommandText = radice.GetProperty("sql").GetString()
            cmd.Transaction = s.Transazione
            Dim parametri As JsonElement
            If radice.TryGetProperty("parameters", parametri) Then
                For Each p In parametri.EnumerateArray()
                    cmd.Parameters.AddWithValue(p.GetProperty("name").GetString(), ValoreParametro(p))
                Next
            End If
            Select Case radice.GetProperty("mode").GetString()
                Case "nonquery"
                    Dim n = cmd.ExecuteNonQuery()
                    Return Json(Sub(w) w.WriteNumber("affected", n))
                Case "scalar"
                    Dim v = cmd.ExecuteScalar()
                    Return Json(Sub(w)
                                    w.WritePropertyName("value")
                                    ScriviCella(w, v, Kind(v))
                                    w.WriteString("valueKind", Kind(v))
                                End Sub)
                Case "reader"
                    Return Righe(cmd)
                Case Else
                    Throw New ArgumentException("Unknown mode '" & radice.GetProperty("mode").GetString() & "'.")
            End Select
        End Using
    End Function

    ''' <summary>A parameter's value by its "kind": integer, real, text, blob (base64) or null.</summary>
    Private Function ValoreParametro(p As JsonElement) As Object
        Dim v As JsonElement
        If Not p.TryGetProperty("value", v) OrElse v.ValueKind = JsonValueKind.Null Then Return DBNull.Value
        Select Case p.GetProperty("kind").GetString()
            Case "integer" : Return v.GetInt64()
            Case "real" : Return v.GetDouble()
            Case "blob" : Return Convert.FromBase64String(v.GetString())
            Case "null" : Return DBNull.Value
            Case Else : Return If(v.ValueKind = JsonValueKind.String, v.GetString(), v.GetRawText())
        End Select
    End Function

    ''' <summary>The whole result: column names, one kind per column and the rows.</summary>
    Private Function Righe(cmd As SqliteCommand) As String
        Dim righeLette As New List(Of Object())
        Dim colonne As New List(Of String)
        Using rd = cmd.ExecuteReader()
            For i = 0 To rd.FieldCount - 1
                colonne.Add(rd.GetName(i))
            Next
            While rd.Read()
                Dim riga = New Object(rd.FieldCount - 1) {}
                rd.GetValues(riga)
                righeLette.Add(riga)
            End While
        End Using
        ' SQLite types each cell, the client each column: the kind of the first non-null cell; a
        ' column mixing integers and reals is real, any other mix is text.
        Dim kinds As New List(Of String)
        For i = 0 To colonne.Count - 1
            Dim k = "text"
            Dim visto = False
            For Each riga In righeLette
                Dim kc = Kind(riga(i))
                If kc = "null" OrElse kc = k Then Continue For
                If Not visto Then
                    k = kc
                ElseIf (k = "integer" AndAlso kc = "real") OrElse (k = "real" AndAlso kc = "integer") Then
                    k = "real"
                Else
                    k = "text"
                End If
                visto = True
            Next
            kinds.Add(k)
        Next
        Return Json(Sub(w)
                        w.WriteStartArray("columns")
                        For Each c In colonne
                            w.WriteStringValue(c)
                        Next
                        w.WriteEndArray()
                        w.WriteStartArray("types")
                        For Each k In kinds
                            w.WriteStringValue(k)
                        Next
                        w.WriteEndArray()
                        w.WriteStartArray("rows")
                        For Each riga In righeLette
                            w.WriteStartArray()
                            For i = 0 To riga.Length - 1
                                ScriviCella(w, riga(i), kinds(i))
                            Next
                            w.WriteEndArray()
                        Next
                        w.WriteEndArray()
                    End Sub)
    End Function

    ''' <summary>The kind of a value as Microsoft.Data.Sqlite returns it.</summary>
    Private Function Kind(v As Object) As String
        If v Is Nothing OrElse v Is DBNull.Value Then Return "null"
        If TypeOf v Is Long Then Return "integer"
        If TypeOf v Is Double Then Return "real"
        If TypeOf v Is Byte() Then Return "blob"
        Return "text"
    End Function

    ''' <summary>One value written as its kind: numbers as JSON numbers, blobs as base64, else text.</summary>
    Private Sub ScriviCella(w As Utf8JsonWriter, v As Object, k As String)
        If v Is Nothing OrElse v Is DBNull.Value Then
            w.WriteNullValue()
        ElseIf TypeOf v Is Byte() Then
            w.WriteStringValue(Convert.ToBase64String(CType(v, Byte())))
        ElseIf k = "integer" Then
            w.WriteNumberValue(CLng(v))
        ElseIf k = "real" Then
            w.WriteNumberValue(CDbl(v))
        Else
            w.WriteStringValue(Convert.ToString(v, CultureInfo.InvariantCulture))
        End If
    End Sub

    ''' <summary>A JSON object whose members the given writer fills.</summary>
    Private Function Json(scrivi As Action(Of Utf8JsonWriter)) As String
        Using ms As New MemoryStream()
            Using w As New Utf8JsonWriter(ms)
                w.WriteStartObject()
                scrivi(w)
                w.WriteEndObject()
            End Using
            Return Encoding.UTF8.GetString(ms.ToArray())
        End Using
    End Function

End Module
