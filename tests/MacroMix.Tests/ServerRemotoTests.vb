Imports System.Net
Imports System.Net.Sockets
Imports MacroMix.Dati

''' <summary>The server stand-in (stubs/ServerRemoto) started as a child process on a free loopback
''' port with a temporary database, once for the test class.</summary>
Public Class ServerRemotoAvviato
    Implements IDisposable

    Public ReadOnly Url As String
    Private ReadOnly _processo As Process

    Public Sub New()
        Directory.CreateDirectory(Cartella)
        Dim db = Path.Combine(Cartella, Guid.NewGuid().ToString("N") & ".db")
        Dim porta = PortaLibera()
        Dim exe = EseguibileServer()
        Dim info As New ProcessStartInfo With {.UseShellExecute = False, .RedirectStandardOutput = True}
        ' Under Mono the exe runs through mono, as the README starts it.
        If Type.GetType("Mono.Runtime") IsNot Nothing Then
            info.FileName = "mono"
            info.Arguments = """" & exe & """ """ & db & """ " & porta
        Else
            info.FileName = exe
            info.Arguments = """" & db & """ " & porta
        End If
        _processo = Process.Start(info)
        ' The server prints one line once it listens.
        Dim riga = _processo.StandardOutput.ReadLineAsync()
        If Not riga.Wait(TimeSpan.FromSeconds(30)) OrElse riga.Result Is Nothing Then
            Dispose()
            Throw New InvalidOperationException("ServerRemoto did not start: " & exe)
        End If
        Url = "http://127.0.0.1:" & porta
    End Sub

    ''' <summary>stubs/ServerRemoto/bin/CONFIG/net48/ServerRemoto.exe, found upwards from the test
    ''' assembly in tests/MacroMix.Tests/bin/CONFIG/net48.</summary>
    Private Shared Function EseguibileServer() As String
        ' CodeBase, not Location: the test runner may run a shadow copy from elsewhere.
        Dim cartellaTest = New DirectoryInfo(Path.GetDirectoryName(New Uri(GetType(ServerRemotoAvviato).Assembly.CodeBase).LocalPath))
        Dim configurazione = cartellaTest.Parent.Name
        Dim d = cartellaTest
        While Not Directory.Exists(Path.Combine(d.FullName, "stubs", "ServerRemoto"))
            d = d.Parent
        End While
        Return Path.Combine(d.FullName, "stubs", "ServerRemoto", "bin", configurazione, "net48", "ServerRemoto.exe")
    End Function

    ''' <summary>A loopback port on which nothing listens right now.</summary>
    Public Shared Function PortaLibera() As Integer
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim porta = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Return porta
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not _processo.HasExited Then
            _processo.Kill()
            _processo.WaitForExit()
        End If
    End Sub

End Class

''' <summary>The data layer in remote mode: every call goes over HTTP to the server stand-in, which
''' runs it on its own SQLite file. Config goes back to local mode after each test.</summary>
Public Class ServerRemotoTests
    Implements IClassFixture(Of ServerRemotoAvviato), IDisposable

    Private ReadOnly _percorsoConfig As String = Config.PercorsoConfig

    Public Sub New(server As ServerRemotoAvviato)
        ConfigNuova()
        Config.Salva(ModalitaAccesso.Remoto, server.Url)
        ' Each test starts from a new table in the server's database.
        Esegui("DROP TABLE IF EXISTS t")
        Esegui("CREATE TABLE t (id INTEGER PRIMARY KEY, n INTEGER, r REAL, s TEXT UNIQUE, b BLOB, x TEXT)")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Config.Salva(ModalitaAccesso.Locale)
        Config.PercorsoConfig = _percorsoConfig
    End Sub

    Private Shared Function Conta(cn As SqliteConnection) As Long
        Using cmd As New SqliteCommand("SELECT COUNT(*) FROM t", cn)
            Return cmd.ExecuteScalar()
        End Using
    End Function

    <Fact>
    Public Sub ParametriDiOgniTipoEReaderPerNome()
        Using cn As New SqliteConnection(A.DatabaseInit.ConnectionString)
            cn.Open()
            Using cmd As New SqliteCommand("INSERT INTO t (n, r, s, b, x) VALUES (@n, @r, @s, @b, @x)", cn)
                cmd.Parameters.Add("@n", SqliteType.Integer).Value = 42
                cmd.Parameters.AddWithValue("@r", 0.1)
                cmd.Parameters.AddWithValue("@s", "àè ""q""")
                cmd.Parameters.Add("@b", SqliteType.Blob).Value = New Byte() {1, 2, 3}
                cmd.Parameters.AddWithValue("@x", Nothing)
                Assert.Equal(1, cmd.ExecuteNonQuery())
            End Using
            Using cmd As New SqliteCommand("SELECT n, r, s, b, x FROM t WHERE n = @n", cn)
                cmd.Parameters.AddWithValue("@n", 42L)
                Using rd = cmd.ExecuteReader()
                    Assert.True(rd.Read())
                    ' The indexer by name ignores case, as in local mode.
                    Assert.Equal(Of Object)(42L, rd("N"))
                    Assert.Equal(Of Object)(0.1, rd("r"))
                    Assert.Equal(Of Object)("àè ""q""", rd("s"))
                    Assert.Equal(New Byte() {1, 2, 3}, CType(rd("b"), Byte()))
                    Assert.Same(DBNull.Value, rd("x"))
                    Assert.False(rd.Read())
                End Using
            End Using
            Using cmd As New SqliteCommand("SELECT s FROM t WHERE r = @r", cn)
                cmd.Parameters.AddWithValue("@r", 0.1)
                Assert.Equal(Of Object)("àè ""q""", cmd.ExecuteScalar())
            End Using
            Using cmd As New SqliteCommand("SELECT id, s FROM t", cn)
                Dim tabella As New DataTable()
                tabella.Load(cmd.ExecuteReader())
                Assert.Equal(1, tabella.Rows.Count)
                Assert.Equal("àè ""q""", tabella.Rows(0)("s"))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub CommitRollbackEDisposeSenzaCommit()
        Using cn As New SqliteConnection(A.DatabaseInit.ConnectionString), altra As New SqliteConnection(A.DatabaseInit.ConnectionString)
            cn.Open()
            altra.Open()
            Using tr = cn.BeginTransaction()
                Using cmd As New SqliteCommand("INSERT INTO t (s) VALUES ('a')", cn, tr)
                    cmd.ExecuteNonQuery()
                End Using
                ' Later calls on the same connection id run inside the transaction; another id
                ' does not see it before the commit.
                Assert.Equal(1L, Conta(cn))
                Assert.Equal(0L, Conta(altra))
                tr.Commit()
            End Using
            Assert.Equal(1L, Conta(altra))
            Using tr = cn.BeginTransaction()
                Using cmd As New SqliteCommand("INSERT INTO t (s) VALUES ('b')", cn, tr)
                    cmd.ExecuteNonQuery()
                End Using
                tr.Rollback()
            End Using
            Using tr = cn.BeginTransaction()
                Using cmd As New SqliteCommand("INSERT INTO t (s) VALUES ('c')", cn, tr)
                    cmd.ExecuteNonQuery()
                End Using
            End Using
            Assert.Equal(1L, Conta(cn))
        End Using
    End Sub

    <Fact>
    Public Sub ErroreSqliteArrivaComeDatiSqliteExceptionConIlCodice()
        Using cn As New SqliteConnection(A.DatabaseInit.ConnectionString)
            cn.Open()
            Using cmd As New SqliteCommand("INSERT INTO t (s) VALUES ('x')", cn)
                cmd.ExecuteNonQuery()
                Dim ex = Assert.Throws(Of Dati.SqliteException)(Sub() cmd.ExecuteNonQuery())
                Assert.Equal(19, ex.SqliteErrorCode)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ServerCheNonAscoltaDaErroreDelClienteSenzaAttesa()
        Config.Salva(ModalitaAccesso.Remoto, "http://127.0.0.1:" & ServerRemotoAvviato.PortaLibera())
        Dim tempo = Stopwatch.StartNew()
        Using cn As New SqliteConnection(A.DatabaseInit.ConnectionString)
            Dim ex = Assert.Throws(Of IOException)(Sub() cn.Open())
            Assert.Contains(Config.ServerUrl, ex.Message)
        End Using
        Assert.True(tempo.Elapsed < TimeSpan.FromSeconds(10), "took " & tempo.Elapsed.ToString())
    End Sub

End Class
