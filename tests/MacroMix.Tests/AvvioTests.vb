Imports System.Reflection
Imports MacroMix.Dati

''' <summary>Start: first-run settings, login's checks, restore's validation, backup's integrity check.</summary>
Public Class AvvioTests

    <Fact>
    Public Sub ImpostazioniPrimoAvvioSalvateDalDialogo()
        ' The new settings file does not exist yet, so the dialog opens with the local defaults.
        ConfigNuova()
        Using f As New FrmImpostazioniConnessione()
            f.Show()
            Assert.True(f.rbLocale.Checked)
            Assert.False(f.txtServerUrl.Enabled)
            f.rbRemoto.Checked = True
            ' The spaces and the trailing slash are added on purpose; the saved URL is expected
            ' without them.
            f.txtServerUrl.Text = " http://127.0.0.1:8099/ "
            f.btnOk.PerformClick()
        End Using
        ' Rereading forces the values to come from the saved file, not from Config's memory.
        RileggiConfig()
        Assert.True(Config.Configurata)
        Assert.Equal(ModalitaAccesso.Remoto, Config.Modalita)
        Assert.Equal("http://127.0.0.1:8099", Config.ServerUrl)
    End Sub

    <Fact>
    Public Sub LoginControllaNomeEPasswordPrimaDiOgniQuery()
        Dim db = DbNuovo()
        Using f As New Login()
            ' The click handler is private, so it is invoked by reflection with a Nothing sender.
            Dim clic = GetType(Login).GetMethod("btnLogin_Click", BindingFlags.NonPublic Or BindingFlags.Instance)
            ' A name made only of spaces counts as empty.
            f.txtUsername.Text = "  "
            f.txtPassword.Text = "x"
            Assert.Equal({Traduzioni.Trad(TestiNascosti.aMi)}, MessaggiDurante(Sub() clic.Invoke(f, {Nothing, EventArgs.Empty})))
            f.txtUsername.Text = "admin"
            f.txtPassword.Text = ""
            Assert.Equal({Traduzioni.Trad(TestiNascosti.aMm)}, MessaggiDurante(Sub() clic.Invoke(f, {Nothing, EventArgs.Empty})))
        End Using
        ' No query ran, so the database file was never created.
        Assert.False(File.Exists(db))
    End Sub

    <Fact>
    Public Sub RipristinoRifiutaUnFileCheNonEUnDatabase()
        DbNuovo()
        Dim falso = Path.Combine(Cartella, "non-db.db")
        ' 1024 bytes of "x" make a file that exists but is not a database.
        File.WriteAllText(falso, New String("x"c, 1024))
        Assert.Equal(caa.ccm.aks(), RipristinoDatabase.ValidaFileBackup(falso))
        Assert.Equal(caa.ccm.akR(), RipristinoDatabase.ValidaFileBackup(Path.Combine(Cartella, "assente.db")))
        Dim errore As String = Nothing
        ' The restore is expected to fail with the same error the validation gives.
        Assert.False(RipristinoDatabase.RipristinaDatabase(falso, errore))
        Assert.Equal(caa.ccm.aks(), errore)
    End Sub

    <Fact>
    Public Sub BackupRifiutaUnaCopiaVuotaOAssente()
        Dim verifica = GetType(A.DatabaseInit).GetMethod("VerificaIntegritaBackup", BindingFlags.NonPublic Or BindingFlags.Static)
        Dim vuoto = Path.Combine(Cartella, "vuoto.db")
        ' This test does not call DbNuovo, so the folder may not exist yet.
        Directory.CreateDirectory(Cartella)
        File.WriteAllBytes(vuoto, New Byte() {})
        ' Reflection wraps the method's exception, so the check looks at InnerException.
        Dim ex = Assert.Throws(Of TargetInvocationException)(Sub() verifica.Invoke(Nothing, {vuoto}))
        Assert.IsType(Of InvalidOperationException)(ex.InnerException)
        ex = Assert.Throws(Of TargetInvocationException)(Sub() verifica.Invoke(Nothing, {Path.Combine(Cartella, "assente.db")}))
        Assert.IsType(Of FileNotFoundException)(ex.InnerException)
        ' The backup of a missing database reports failure with the empty value, not a path.
        A.DatabaseInit.DbPath = Path.Combine(Cartella, "assente.db")
        Assert.Equal(caa.ccm.Bv(), A.DatabaseInit.EseguiBackup(Cartella, "prova_", False))
    End Sub

End Class
