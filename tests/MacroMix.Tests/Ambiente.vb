Imports System.Reflection
Imports MacroMix.Dati

' Tests share the program's global state (Config, A.DatabaseInit): they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Points the program's settings and database at temporary files.</summary>
Public Module Ambiente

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

    ''' <summary>Local mode on a new empty database file in a folder of its own, which the program's data layer then uses.</summary>
    Public Function DbNuovo() As String
        ConfigNuova()
        Dim percorso = Path.Combine(Cartella, Guid.NewGuid().ToString("N"), "macromix.db")
        Directory.CreateDirectory(Path.GetDirectoryName(percorso))
        A.DatabaseInit.DbPath = percorso
        A.DatabaseInit.ConnectionString = "Data Source=" & percorso
        ' A fresh machine: the trial starts anew beside this database, whatever earlier runs left.
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(caa.ccm.ahH(), False)
        A.Licenza.Ricarica()
        Return percorso
    End Function

    ''' <summary>Runs SQL of the test's own on the current database.</summary>
    Public Sub Esegui(sql As String)
        Using cn As New SqliteConnection(A.DatabaseInit.ConnectionString)
            cn.Open()
            Using cmd As New SqliteCommand(sql, cn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Runs azione while a timer closes each message box it shows, and returns their texts (Mono's
    ''' message box form keeps its text in the field msgbox_text).
    ''' </summary>
    Public Function MessaggiDurante(azione As Action) As List(Of String)
        Dim testi As New List(Of String)
        Using t As New Timer With {.Interval = 50}
            AddHandler t.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       If f.GetType().Name = "MessageBoxForm" Then
                                           testi.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                                           f.Close()
                                       End If
                                   Next
                               End Sub
            t.Start()
            azione()
        End Using
        Return testi
    End Function

End Module
