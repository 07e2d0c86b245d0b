Imports System.Reflection

''' <summary>
''' Users and permissions: HaPermesso's rules that answer before the permission table is read, and
''' the user window's checks that stop a save or a delete before any query.
''' </summary>
Public Class UtentiTests
    Implements IDisposable

    ''' <summary>The database file the window would open: it does not exist until something connects.</summary>
    Private ReadOnly _db As String

    Public Sub New()
        _db = MacchinaNuova()
        A.Licenza.Ricarica()
        A.DatabaseInit.CurrentUser = "mario"
        A.DatabaseInit.CurrentRole = caa.ccm.Yl()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        A.DatabaseInit.CurrentUser = caa.ccm.Bv()
        A.DatabaseInit.CurrentRole = caa.ccm.Bv()
        Ripristina()
    End Sub

    ' ---------------- HaPermesso ----------------

    <Fact>
    Public Sub HaPermesso_RuoloAmministratore_ConcedeSenzaLeggereLaTabella()
        Assert.True(Permessi.HaPermesso(caa.ccm.bJ(), Permessi.AzionePermesso.Eliminazione))
        Assert.False(File.Exists(_db))
    End Sub

    <Fact>
    Public Sub HaPermesso_NessunUtenteCorrente_Nega()
        A.DatabaseInit.CurrentRole = caa.ccm.xm()
        A.DatabaseInit.CurrentUser = String.Empty
        Assert.False(Permessi.HaPermesso(caa.ccm.bJ(), Permessi.AzionePermesso.Lettura))
        Assert.False(File.Exists(_db))
    End Sub

    <Fact>
    Public Sub HaPermesso_LicenzaNonAttiva_NegaOgniAzioneTranneLaLettura()
        ProvaScaduta()
        Assert.False(Permessi.HaPermesso(caa.ccm.bJ(), Permessi.AzionePermesso.Modifica))
        Assert.True(Permessi.HaPermesso(caa.ccm.bJ(), Permessi.AzionePermesso.Lettura))
    End Sub

    <Fact>
    Public Sub HaPermesso_LicenzaNonAttiva_ModuloEscluso_ConcedeLaModifica()
        ProvaScaduta()
        Assert.True(Permessi.HaPermesso(caa.ccm.aJs(), Permessi.AzionePermesso.Modifica))
    End Sub

    ' ---------------- FrmGestioneUtenti ----------------

    ''' <summary>
    ''' Fills the user editor (a new user unless idUtente is given), runs the private Salva or
    ''' Elimina and returns the captions of the message boxes it showed.
    ''' </summary>
    Private Shared Function Esegui(metodo As String, username As String, password As String, ruolo As String,
                                   Optional attivo As Boolean = True, Optional idUtente As Long = 0) As List(Of String)
        Using frm As New FrmGestioneUtenti()
            ' What Load does for the role list.
            frm.cboRuolo.Items.AddRange(Permessi.Ruoli)
            frm.cboRuolo.SelectedItem = ruolo
            frm.txtUsername.Text = username
            frm.txtNome.Text = "Mario Rossi"
            frm.txtPassword.Text = password
            frm.txtConferma.Text = password
            frm.chkAttivo.Checked = attivo
            GetType(FrmGestioneUtenti).GetField("_idUtenteSelezionato", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(frm, idUtente)
            Dim azione = GetType(FrmGestioneUtenti).GetMethod(metodo, BindingFlags.Instance Or BindingFlags.NonPublic)
            Return Avvisi(Sub() azione.Invoke(frm, Nothing), frm)
        End Using
    End Function

    Private Shared ReadOnly TitoloErrore As String = Traduzioni.Trad(caa.ccm.Ym())

    <Fact>
    Public Sub Salva_NuovoUtenteSenzaNome_RifiutaPrimaDelleQuery()
        Assert.Equal({TitoloErrore}, Esegui("Salva", String.Empty, "password1", caa.ccm.xm()))
        Assert.False(File.Exists(_db))
    End Sub

    <Fact>
    Public Sub Salva_NuovoUtenteSenzaPassword_RifiutaPrimaDelleQuery()
        Assert.Equal({TitoloErrore}, Esegui("Salva", "luigi", String.Empty, caa.ccm.xm()))
        Assert.False(File.Exists(_db))
    End Sub

    <Fact>
    Public Sub Salva_UtenteRiservatoSenzaRuoloAmministratore_Rifiuta()
        Assert.Equal({TitoloErrore}, Esegui("Salva", caa.ccm.yc(), "password1", caa.ccm.xm(), idUtente:=1))
        Assert.False(File.Exists(_db))
    End Sub

    <Fact>
    Public Sub Salva_UtenteAttivoConLicenzaNonAttiva_RifiutaConAvvisoDiLicenza()
        ProvaScaduta()
        Assert.Equal({Traduzioni.Trad(caa.ccm.zi())}, Esegui("Salva", "luigi", "password1", caa.ccm.xm()))
        Assert.False(File.Exists(_db))
    End Sub

    <Fact>
    Public Sub Elimina_UtenteRiservato_Rifiuta()
        Assert.Equal({TitoloErrore}, Esegui("Elimina", caa.ccm.yc(), String.Empty, caa.ccm.Yl(), idUtente:=1))
        Assert.False(File.Exists(_db))
    End Sub

    <Fact>
    Public Sub Elimina_UtenteCorrente_Rifiuta()
        ' The comparison with the logged-in user ignores case.
        Assert.Equal({TitoloErrore}, Esegui("Elimina", "Mario", String.Empty, caa.ccm.xm(), idUtente:=7))
        Assert.False(File.Exists(_db))
    End Sub

End Class
