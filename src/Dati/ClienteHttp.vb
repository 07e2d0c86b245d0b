Imports System.IO
Imports System.Net.Http
Imports System.Text
Imports System.Text.Json

Namespace Dati

    ''' <summary>Eccezione SQLite nella modalita condivisa: conserva il codice sqlite
    ''' originale, per permettere i controlli di vincolo anche sul database remoto</summary>
    Public Class SqliteException
        Inherits Exception
        Public ReadOnly Property SqliteErrorCode As Integer
        Public Sub New(messaggio As String, codiceErrore As Integer, Optional interna As Exception = Nothing)
            MyBase.New(messaggio, interna)
            SqliteErrorCode = codiceErrore
        End Sub
    End Class

    Module ClienteHttp

        ''' <summary>
        ''' One client serves every call, and each request fails after 30 seconds without a reply.
        ''' </summary>
        Private ReadOnly Http As New HttpClient() With {
            .Timeout = TimeSpan.FromSeconds(30)
        }

        ''' <summary>Esegue una chiamata al database condiviso. "percorso" e una route
        ''' del server, il corpo e un JSON gia preparato.
        ''' Restituisce il documento JSON della risposta (va disposto dal chiamante)</summary>
        Friend Function Chiama(percorso As String, corpo As String) As JsonDocument
            Dim url = Config.ServerUrl & percorso
            Dim contenuto As New StringContent(corpo, Encoding.UTF8, "application/json")

            Dim risposta As HttpResponseMessage
            Dim testo As String
            Try
                ' This blocks until the reply arrives. Any send failure, including the timeout, is
                ' rethrown as an IOException that names the server address.
                risposta = Http.PostAsync(url, contenuto).GetAwaiter().GetResult()
            Catch ex As Exception
                Throw New IOException("Unable to reach the MacroMix database server at " &
                    Config.ServerUrl & ". Check that the server program is running and that " &
                    "the network address is correct.", ex)
            End Try
            testo = risposta.Content.ReadAsStringAsync().GetAwaiter().GetResult()

            ' The status is checked before any JSON parsing, so an error body that is not JSON is
            ' still reported as text.
            If Not risposta.IsSuccessStatusCode Then
                Throw New IOException("MacroMix database server error (" &
                    CInt(risposta.StatusCode).ToString() & "): " & testo)
            End If

            Dim doc = JsonDocument.Parse(testo)
            Dim okEl As JsonElement
            ' Only an explicit "ok": false counts as a failure; a reply with no "ok" field is
            ' returned as success.
            If doc.RootElement.TryGetProperty("ok", okEl) AndAlso okEl.ValueKind = JsonValueKind.False Then
                Dim msg As JsonElement
                Dim txt = "Unknown error from the database server."
                If doc.RootElement.TryGetProperty("error", msg) Then txt = msg.GetString()
                ' L'errore SQLite originale viaggia nella risposta per i controlli di vincolo
                Dim codice As JsonElement
                ' With the code, constraint checks work as in local mode; without it the failure
                ' surfaces as a plain InvalidOperationException.
                If doc.RootElement.TryGetProperty("sqliteErrorCode", codice) Then
                    Dim cod = codice.GetInt32()
                    ' The document is disposed on every path that throws, because the caller only
                    ' receives it on success.
                    doc.Dispose()
                    Throw New SqliteException(txt, cod)
                End If
                doc.Dispose()
                Throw New InvalidOperationException(txt)
            End If

            Return doc
        End Function

    End Module

End Namespace
