Imports System.Reflection
Imports MacroMix.Dati

' Tests share the program's global state (Config, A.DatabaseInit): they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Points the program's settings and database at temporary files.</summary>
Public Module Ambiente

    Public Connessione As String

    Public ReadOnly Cartella As String = Path.Combine(Path.GetTempPath(), "macromix-test-" & Process.GetCurrentProcess().Id)

    ''' <summary>A new settings file path (not created) and Config reading it afresh: Locale until saved.</summary>
    Public Sub ConfigNuova()
        Directory.CreateDirectory(Cartella)
        Config.PercorsoConfig = Path.Combine(Cartella, Guid.NewGuid().ToString("N") & ".json")
        RileggiConfig()
    End Sub

    ''' <summary>Makes Config read its file again at the next access.</summary>
    Public Sub RileggiConfig()
        Dim modulo = GetType(Config)
        modulo.GetField("_caricata", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, False)
        modulo.GetField("_modalita", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, ModalitaAccesso.Locale)
        modulo.GetField("_serverUrl", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, "")
        modulo.GetField("_lingua", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, LinguaApp.Inglese)
    End Sub

    ''' <summary>Local mode on a new empty database file, which the program's data layer then uses.</summary>
    Public Function DbNuovo() As String
        ConfigNuova()
        Dim percorso = Path.Combine(Cartella, Guid.NewGuid().ToString("N") & ".db")
        Connessione = "Data Source=" & percorso
        Return percorso
    End Function

    ''' <summary>Runs SQL of the test's own on the current database.</summary>
    Public Sub Esegui(sql As String)
        Using cn As New SqliteConnection(Connessione)
            cn.Open()
            Using cmd As New SqliteCommand(sql, cn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

End Module
