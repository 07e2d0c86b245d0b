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

''' <summary>The data layer in remote mode: the cases of DatiTests, each call going over HTTP to the
''' server stand-in, which runs it on its own SQLite file. Config goes back to local mode after
''' each test.</summary>
Public Class ServerRemotoTests
    Inherits DatiTests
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
