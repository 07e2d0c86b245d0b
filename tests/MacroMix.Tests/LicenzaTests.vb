Imports System.Globalization
Imports System.Reflection

''' <summary>
''' The trial's record (a file beside the database and an HKCU value, both under stand-in names)
''' put in a clean state, and the message boxes a call shows collected and closed.
''' </summary>
Public Module ProvaLicenza

    ''' <summary>Runs one of Licenza's private members.</summary>
    Public Function Privato(nome As String, ParamArray argomenti As Object()) As Object
        Return GetType(A.Licenza).GetMethod(nome, BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, argomenti)
    End Function

    ''' <summary>Path of the trial's record file beside A.DatabaseInit.DbPath.</summary>
    Public Function PercorsoProva() As String
        Return CStr(Privato("PercorsoProva"))
    End Function

    ''' <summary>Removes the trial's record file, the licence document and the HKCU value.</summary>
    Public Sub CancellaRegistrazioni()
        Dim cartella = Path.GetDirectoryName(PercorsoProva())
        If Directory.Exists(cartella) Then Directory.Delete(cartella, True)
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(caa.ccm.ahH(), False)
    End Sub

    ''' <summary>A new database path in a temp folder, with no trial recorded yet: a fresh machine.</summary>
    Public Function MacchinaNuova() As String
        Dim percorso = DbNuovo()
        CancellaRegistrazioni()
        Return percorso
    End Function

    ''' <summary>Ends the trial: a record that does not verify.</summary>
    Public Sub ProvaScaduta()
        Directory.CreateDirectory(Path.GetDirectoryName(PercorsoProva()))
        File.WriteAllText(PercorsoProva(), "manomesso")
        A.Licenza.Ricarica()
        Assert.False(A.Licenza.Attiva())
    End Sub

    ''' <summary>Leaves an active trial in memory and nothing recorded on disk or in the registry.</summary>
    Public Sub Ripristina()
        CancellaRegistrazioni()
        A.Licenza.Ricarica()
        CancellaRegistrazioni()
    End Sub

    ''' <summary>
    ''' Runs azione while a timer closes every message box it shows, and returns their captions.
    ''' </summary>
    Public Function Avvisi(azione As Action, ParamArray aperte As Form()) As List(Of String)
        Dim titoli As New List(Of String)
        Using chiusura As New System.Windows.Forms.Timer With {.Interval = 100}
            AddHandler chiusura.Tick, Sub()
                                          For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                              If aperte.Contains(f) Then Continue For
                                              titoli.Add(f.Text)
                                              f.Close()
                                          Next
                                      End Sub
            chiusura.Start()
            azione()
        End Using
        Return titoli
    End Function

End Module

''' <summary>
''' Licence: the 30-day trial and its signed record, the refusal of documents that do not verify,
''' the machine id, and PuoAggiungere behind an inactive licence. No key is made: everything runs
''' in the trial.
''' </summary>
Public Class LicenzaTests
    Implements IDisposable

    Public Sub New()
        MacchinaNuova()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Ripristina()
    End Sub

    <Fact>
    Public Sub MacchinaNuova_ProvaDiTrentaGiorni_Registrata()
        A.Licenza.Ricarica()
        Dim stato = A.Licenza.StatoAttuale()
        Assert.Equal(A.Licenza.TipoStato.Prova, stato.Stato)
        Assert.Equal(30, stato.GiorniRimasti)
        Assert.True(A.Licenza.Attiva())
        ' The trial's start is recorded in both places.
        Assert.True(File.Exists(PercorsoProva()))
        Using chiave = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(caa.ccm.ahH())
            Assert.False(String.IsNullOrEmpty(CStr(chiave.GetValue(caa.ccm.ahh()))))
        End Using
    End Sub

    <Fact>
    Public Sub RegistrazioneCheNonVerifica_TerminaLaProva()
        Directory.CreateDirectory(Path.GetDirectoryName(PercorsoProva()))
        File.WriteAllText(PercorsoProva(), "20260101|20260301|" & New String("0"c, 64))
        A.Licenza.Ricarica()
        Assert.Equal(A.Licenza.TipoStato.ProvaScaduta, A.Licenza.StatoAttuale().Stato)
        Assert.False(A.Licenza.Attiva())
    End Sub

    ''' <summary>
    ''' A record signed with the machine's key: ending today the trial goes on (29 days left from
    ''' yesterday's start); ending ten days ahead, as after the clock was set back, it ends.
    ''' </summary>
    <Theory>
    <InlineData(0, False)>
    <InlineData(10, True)>
    Public Sub RegistrazioneFirmata_OrologioRiportatoIndietro_TerminaLaProva(giorniAvanti As Integer, scaduta As Boolean)
        ' The stand-in of the record's date format keeps neither day nor year, so the test gives
        ' it a full-date format of its own while the record is written and read.
        Const formato As String = "yyyyMMdd"
        Dim campo = GetType(caa.ccm).GetField("_zM", BindingFlags.NonPublic Or BindingFlags.Static Or BindingFlags.IgnoreCase)
        Dim originale = campo.GetValue(Nothing)
        campo.SetValue(Nothing, formato)
        Try
            Dim inizio = Date.Today.AddDays(-1).ToString(formato, CultureInfo.InvariantCulture)
            Dim fine = Date.Today.AddDays(giorniAvanti).ToString(formato, CultureInfo.InvariantCulture)
            Dim firma = CStr(Privato("FirmaIntervallo", inizio & caa.ccm.ahk() & fine))
            Directory.CreateDirectory(Path.GetDirectoryName(PercorsoProva()))
            File.WriteAllText(PercorsoProva(), inizio & "|" & fine & "|" & firma)
            A.Licenza.Ricarica()
            Assert.Equal(If(scaduta, A.Licenza.TipoStato.ProvaScaduta, A.Licenza.TipoStato.Prova), A.Licenza.StatoAttuale().Stato)
            If Not scaduta Then Assert.Equal(29, A.Licenza.StatoAttuale().GiorniRimasti)
        Finally
            campo.SetValue(Nothing, originale)
        End Try
    End Sub

    ''' <summary>Writes a document to import into the test's folder.</summary>
    Private Shared Function Documento(testo As String) As String
        Dim percorso = Path.Combine(Cartella, Guid.NewGuid().ToString("N") & ".lic")
        File.WriteAllText(percorso, testo)
        Return percorso
    End Function

    <Fact>
    Public Sub Importa_FirmaCheNonVerifica_RifiutaComeNonValido()
        Dim dati = Convert.ToBase64String(Text.Encoding.UTF8.GetBytes("{""x"":1}"))
        Dim firma = Convert.ToBase64String(Enumerable.Range(1, 64).Select(Function(i) CByte(i)).ToArray())
        Dim testo = "{""" & caa.ccm.aHs() & """:""" & dati & """,""" & caa.ccm.aHT() & """:""" & firma & """}"
        Assert.Equal(A.Licenza.TipoStato.NonValida, A.Licenza.Verifica(testo).Stato)
        Assert.Equal(Traduzioni.Trad(caa.ccm.aHU()), A.Licenza.Importa(Documento(testo)))
        ' Nothing is saved and the trial stays.
        Assert.False(File.Exists(A.Licenza.PercorsoLicenza()))
        Assert.Equal(A.Licenza.TipoStato.Prova, A.Licenza.StatoAttuale().Stato)
    End Sub

    <Fact>
    Public Sub Importa_DocumentoNonJson_RifiutaComeNonValido()
        Assert.Equal(Traduzioni.Trad(caa.ccm.aHt()), A.Licenza.Importa(Documento("non e' un documento")))
        Assert.False(File.Exists(A.Licenza.PercorsoLicenza()))
    End Sub

    <Fact>
    Public Sub IdMacchina_CinqueGruppiDiQuattroCifreEsadecimali()
        Dim gruppi = A.Licenza.IdMacchina().Split({caa.ccm.[on]()}, StringSplitOptions.None)
        Assert.Equal(5, gruppi.Length)
        Assert.All(gruppi, Sub(g) Assert.Matches("^[0-9A-F]{4}$", g))
        Assert.Equal(A.Licenza.IdMacchina(), A.Licenza.IdMacchina())
    End Sub

    <Fact>
    Public Sub PuoAggiungere_LicenzaNonAttiva_RifiutaEAvvisa()
        ProvaScaduta()
        Dim esito As Boolean = True
        Dim titoli = Avvisi(Sub() esito = A.Licenza.PuoAggiungere(A.Licenza.TipoLimite.Altri, 1, 0))
        Assert.False(esito)
        Assert.Equal({Traduzioni.Trad(caa.ccm.zi())}, titoli)
    End Sub

End Class
