Imports MacroMix
Imports MacroMix.Dati

Namespace Global.A
Friend Module DatabaseInit
    Private Const PrefissoBackupAuto As String = "Vernici_Auto_"
    Private Const PrefissoBackupManuale As String = "Vernici_Manuale_"
    Private Const ChiaveDatiDemoChiesti As String = "DemoDataAsked"
    Public Const FormatoDataOra As String = "yyyy-MM-dd HH:mm:ss"
    Private Const VersioneSchema As Integer = 5
    Private Const MaxBackupConservati As Integer = 30

    ''' <summary>
    ''' Permessi.HaPermesso reads CurrentRole and CurrentUser, so they must be assigned before any
    ''' permission check can succeed.
    ''' </summary>
    Public CurrentUser As String = caa.ccm.Bv()
    Public CurrentRole As String = caa.ccm.Bv()
    Public CurrentFullName As String = caa.ccm.Bv()
    <Obsolete("Usa CurrentUser")>
    Public LoggedUser As String = caa.ccm.Bv()
    <Obsolete("Usa CurrentRole")>
    Public LoggedRole As String = caa.ccm.Bv()

    Public DbPath As String = caa.ccm.aKb()
    ''' <summary>
    ''' ConnectionString is built once, when the module is initialised, so reassigning DbPath later
    ''' does not change it. EseguiBackup and VerificaIntegritaBackup build their own connection
    ''' strings from the current DbPath instead.
    ''' </summary>
    Public ConnectionString As String = caa.ccm.aKC() & DbPath
    Public ReadOnly BackupFolder As String = caa.ccm.aKc()

    Public Function Adesso() As String
        Return DateTime.Now.ToString(caa.ccm.bP())
    End Function

    ''' <summary>
    ''' Returns the final backup path on success, or the caa.ccm.Bv() value on any failure. Every
    ''' exception is caught here, so callers must check the return value instead of expecting a
    ''' throw. mostraMessaggio only decides whether dialogs are shown.
    ''' </summary>
    Public Function EseguiBackup(Optional cartellaDestinazione As String = Nothing, Optional prefisso As String = PrefissoBackupManuale, Optional mostraMessaggio As Boolean = True) As String
        Dim percorsoTemp As String = caa.ccm.Bv()

        Try
            If Not IO.File.Exists(DbPath) Then
                Throw New IO.FileNotFoundException(caa.ccm.aKD(), DbPath)
            End If

            Dim cartella As String = cartellaDestinazione
            If String.IsNullOrWhiteSpace(cartella) Then cartella = BackupFolder
            IO.Directory.CreateDirectory(cartella)

            Dim nomeFile As String = prefisso & DateTime.Now.ToString(caa.ccm.aKd()) & caa.ccm.aKE()
            Dim percorsoFinale As String = IO.Path.Combine(cartella, nomeFile)
            ' The temporary file sits beside the final one, so the later Move stays inside the
            ' same folder.
            percorsoTemp = percorsoFinale & caa.ccm.aKe()

            ' A temporary file left by an earlier failed run is removed, so the backup always
            ' writes to a fresh file.
            If IO.File.Exists(percorsoTemp) Then IO.File.Delete(percorsoTemp)

            Using sorgente As New SqliteConnection(caa.ccm.aKC() & DbPath)
                Using destinazione As New SqliteConnection(caa.ccm.aKC() & percorsoTemp)
                    sorgente.Open()
                    destinazione.Open()
                    ' BackupDatabase uses SQLite's online backup, which copies a consistent image
                    ' even while other connections have the source open.
                    sorgente.BackupDatabase(destinazione)
                End Using
            End Using

            ' The copy is checked before the rename, so a damaged copy never takes the final name
            ' or replaces an existing backup.
            VerificaIntegritaBackup(percorsoTemp)

            ' Pooled connections can keep the temporary file open, and releasing them lets the
            ' Delete and Move below work on the file.
            SqliteConnection.ClearAllPools()

            If IO.File.Exists(percorsoFinale) Then IO.File.Delete(percorsoFinale)
            IO.File.Move(percorsoTemp, percorsoFinale)
            ' Resetting the marker stops the Catch block from trying to delete a path that has
            ' already been moved if a later step throws.
            percorsoTemp = caa.ccm.Bv()

            PulisciVecchiBackup()

            If mostraMessaggio Then
                MessageBox.Show(caa.ccm.aKF() & percorsoFinale, caa.ccm.aKf(), MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Return percorsoFinale

        Catch ex As Exception
            SqliteConnection.ClearAllPools()
            Try
                ' Cleanup errors are swallowed so that the original exception is the one reported.
                If percorsoTemp <> caa.ccm.Bv() AndAlso IO.File.Exists(percorsoTemp) Then IO.File.Delete(percorsoTemp)

            Catch
            End Try

            If mostraMessaggio Then
                MessageBox.Show(ex.Message, caa.ccm.aKG(), MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            Return caa.ccm.Bv()

        End Try
    End Function

    ''' <summary>
    ''' Throws if the file is missing, is zero bytes long, or if the integrity query returns
    ''' anything other than the expected text. The comparison ignores case.
    ''' </summary>
    Private Sub VerificaIntegritaBackup(percorso As String)
        If Not IO.File.Exists(percorso) Then Throw New IO.FileNotFoundException(caa.ccm.aKg(), percorso)
        If New IO.FileInfo(percorso).Length <= 0 Then Throw New InvalidOperationException(caa.ccm.aKH())

        Using conn As New SqliteConnection(caa.ccm.aKC() & percorso & caa.ccm.aKh())
            conn.Open()
            Using cmd As New SqliteCommand(caa.ccm.aKI(), conn)
                Dim esito As String = Convert.ToString(cmd.ExecuteScalar())
                If Not String.Equals(esito, caa.ccm.aKi(), StringComparison.OrdinalIgnoreCase) Then
                    Throw New InvalidOperationException(caa.ccm.aKJ() & esito)
                End If
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Keeps the MaxBackupConservati newest files matching the aKj pattern, ranked by last write
    ''' time. For example, with 33 files, Skip(30) leaves the 3 oldest, which are deleted. This only
    ''' scans BackupFolder, even when EseguiBackup wrote elsewhere, and a failure on one file does
    ''' not stop the others.
    ''' </summary>
    Private Sub PulisciVecchiBackup()
        Try
            If Not IO.Directory.Exists(BackupFolder) Then Exit Sub

            Dim files As IO.FileInfo() = New IO.DirectoryInfo(BackupFolder).GetFiles(caa.ccm.aKj())
            Dim toDelete As List(Of IO.FileInfo) = files.OrderByDescending(Function(file) file.LastWriteTimeUtc).Skip(MaxBackupConservati).ToList()
            For Each file In toDelete
                Try
                    file.Delete()
                Catch
                End Try
            Next

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Runs at most once a day: if BackupFolder already holds a file matching the aKK prefix plus
    ''' today's date, it returns at once. All errors are swallowed so startup is never blocked.
    ''' </summary>
    Public Sub BackupAutomaticoGiornaliero()
        Try
            If Not IO.File.Exists(DbPath) Then Exit Sub

            IO.Directory.CreateDirectory(BackupFolder)

            Dim today As String = caa.ccm.aKK() & DateTime.Today.ToString(caa.ccm.zM())
            If IO.Directory.GetFiles(BackupFolder, today & caa.ccm.aKk()).Any() Then Exit Sub

            EseguiBackup(BackupFolder, caa.ccm.aKK(), False)

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Deterministic, so stored hashes can be compared by plain string equality.
    ''' Encoding.UTF8.GetBytes throws on a null argument.
    ''' </summary>
    Public Function HashSha256(testo As String) As String
        Using sha As Security.Cryptography.SHA256 = Security.Cryptography.SHA256.Create()
            Return BitConverter.ToString(sha.ComputeHash(System.Text.Encoding.UTF8.GetBytes(testo))). _
                Replace(caa.ccm.[on](), caa.ccm.Bv()).ToLowerInvariant()
        End Using
    End Function

    Public Sub InizializzaDatabase()
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(DbPath))

        Using conn As New SqliteConnection(ConnectionString)
            conn.Open()

            Dim pragmaForeignKey As String = caa.ccm.dr()

            ' Abilita FK su questa connessione
            Using pragmaCmd As New SqliteCommand(pragmaForeignKey, conn)
                pragmaCmd.ExecuteNonQuery()
            End Using

            ' Crea le tabelle
            CreaTabelle(conn)

            ' Each call first checks whether the column exists, so repeating these calls at every
            ' startup changes only older databases. These two run before EseguiMigrazione and the
            ' next four run after it.
            AggiungiColonnaSeMancante(conn, caa.ccm.cb(), caa.ccm.[TO](), caa.ccm.aKL())

            AggiungiColonnaSeMancante(conn, caa.ccm.bJ(), caa.ccm.ms(), caa.ccm.aKl())

            EseguiMigrazione(conn)

            AggiungiColonnaSeMancante(conn, caa.ccm.cb(), caa.ccm.Op(), caa.ccm.aKM())
            AggiungiColonnaSeMancante(conn, caa.ccm.cb(), caa.ccm.NU(), caa.ccm.aKm())
            AggiungiColonnaSeMancante(conn, caa.ccm.cb(), caa.ccm.Nu(), caa.ccm.aKM())
            AggiungiColonnaSeMancante(conn, caa.ccm.cb(), caa.ccm.NV(), caa.ccm.aKM())

            VersioniFormule.InizializzaTabelleVersioni(conn)

            ' Inserts the default user only when the count query returns 0, so existing accounts
            ' are never duplicated.
            CreaUtenteAdminPredefinito(conn)

            FrasiCLP.TabellaApp(conn)
            FrasiCLP.RiempiTabelleApp(conn)

            FilmProprieta.CreaTabellaFamiglieFilm(conn)

            ' Carries the user's choice forward, so tables created later in this run get demo rows
            ' only in the same run where the user accepted.
            Dim creaDatiDemo As Boolean = False
            CreaTabellaImpostazioni(conn)
            ' The question appears only when both tables are empty and the setting was never
            ' written. LeggiImpostazione returns the caa.ccm.Bv() value when no row exists. The
            ' answer is stored either way, so the user is asked once.
            If TabellaVuota(conn, caa.ccm.bJ()) AndAlso TabellaVuota(conn, caa.ccm.cb()) AndAlso LeggiImpostazione(conn, caa.ccm.aKN()) = caa.ccm.Bv() Then
                Dim accetto As Boolean = ChiediDatiDemo()
                If accetto Then
                    DemoData.SeedDemoData(conn)
                    creaDatiDemo = True
                End If
                ScriviImpostazione(conn, caa.ccm.aKN(), If(accetto, caa.ccm.[do](), caa.ccm.[Or]()))
            End If

            Fornitori.CreaTabellaFornitori(conn)
            If creaDatiDemo Then DemoData.SeedSuppliers(conn)

            FileMaterie.CreaTabellaFileMaterie(conn)

            FileFormule.CreaTabellaFileFormule(conn)


            Magazzino.CreaTabelleMagazzino(conn)
            If creaDatiDemo Then Magazzino.CreaDatiDemoMagazzino(conn)
        End Using

        ' Permessi opens its own connections from ConnectionString, so these calls come after the
        ' shared connection is closed.
        Permessi.CreaTabellaPermessi()
        Permessi.AssegnaPermessiPredefinitiMancanti()

        ' The backup runs after every schema step, so the copy reflects the current schema.
        BackupAutomaticoGiornaliero()
    End Sub

    ''' <summary>
    ''' Reads the table's column list and compares each name case-insensitively. It issues the
    ''' statement that adds the column only when no match is found.
    ''' </summary>
    Private Sub AggiungiColonnaSeMancante(conn As SqliteConnection, tabella As String, colonna As String, definizione As String)
        Dim trovata As Boolean = False
        Using cmd As New SqliteCommand(caa.ccm.nb() & tabella & caa.ccm.nC(), conn)
            Using dr As SqliteDataReader = cmd.ExecuteReader()
                While dr.Read()
                    If String.Equals(Convert.ToString(dr(caa.ccm.nc())), colonna, StringComparison.OrdinalIgnoreCase) Then
                        trovata = True
                        Exit While
                    End If
                End While
            End Using
        End Using

        If Not trovata Then
            Using cmd As New SqliteCommand(caa.ccm.aIp() & tabella & caa.ccm.aIQ() & colonna & caa.ccm.dw() & definizione & caa.ccm.oP(), conn)
                cmd.ExecuteNonQuery()
            End Using
        End If
    End Sub

    Private Sub EseguiMigrazione(conn As SqliteConnection)
        Using cmd As New SqliteCommand(caa.ccm.aKn(), conn)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Friend Sub CreaTabellaImpostazioni(conn As SqliteConnection)
        Using cmd As New SqliteCommand(caa.ccm.aKO(), conn)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Returns the caa.ccm.Bv() value both when no row exists and when the stored value is NULL.
    ''' </summary>
    Friend Function LeggiImpostazione(conn As SqliteConnection, chiave As String) As String
        Using cmd As New SqliteCommand(caa.ccm.aKo(), conn)
            cmd.Parameters.AddWithValue(caa.ccm.aKP(), chiave)
            Dim valore As Object = cmd.ExecuteScalar()
            Return If(valore Is Nothing OrElse valore Is DBNull.Value, caa.ccm.Bv(), Convert.ToString(valore))
        End Using
    End Function

    Friend Sub ScriviImpostazione(conn As SqliteConnection, chiave As String, valore As String)
        Using cmd As New SqliteCommand(caa.ccm.aKp(), conn)
            cmd.Parameters.AddWithValue(caa.ccm.aKP(), chiave)
            cmd.Parameters.AddWithValue(caa.ccm.cF(), valore)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Returns True only when the user answers Yes, which is the default button.
    ''' </summary>
    Private Function ChiediDatiDemo() As Boolean
        Return MessageBox.Show(caa.ccm.aKQ() & System.Environment.NewLine & System.Environment.NewLine & caa.ccm.aKq() & System.Environment.NewLine & System.Environment.NewLine & caa.ccm.aKR() & System.Environment.NewLine &
                               caa.ccm.aKr() & System.Environment.NewLine & System.Environment.NewLine & caa.ccm.aKS(),
                               caa.ccm.aKs(), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.Yes
    End Function

    Private Sub CreaTabelle(conn As SqliteConnection)
        Dim sqlCreazione As String = caa.ccm.aKT()
        ' The table-creation SQL and the statement carrying VersioneSchema share one transaction,
        ' so either both are committed or neither is.
        Using tx As SqliteTransaction = conn.BeginTransaction()
            Using cmd As New SqliteCommand(sqlCreazione, conn, tx)
                cmd.ExecuteNonQuery()
            End Using

            Using cmd As New SqliteCommand(caa.ccm.aKt() & VersioneSchema.ToString() & caa.ccm.oP(), conn, tx)
                cmd.ExecuteNonQuery()
            End Using

            tx.Commit()
        End Using
    End Sub

    Private Sub CreaUtenteAdminPredefinito(conn As SqliteConnection)
        Using cmd As New SqliteCommand(caa.ccm.aKU(), conn)
            If Convert.ToInt32(cmd.ExecuteScalar()) > 0 Then Exit Sub
        End Using

        Using cmd As New SqliteCommand(caa.ccm.aKu(), conn)
            cmd.Parameters.AddWithValue(caa.ccm.aIN(), HashSha256(caa.ccm.aKV()))
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Returns True only when the count query returns exactly 0.
    ''' </summary>
    Private Function TabellaVuota(conn As SqliteConnection, tabella As String) As Boolean
        Using cmd As New SqliteCommand(caa.ccm.aKv() & tabella & caa.ccm.oP(), conn)
            Return Convert.ToInt32(cmd.ExecuteScalar()) = 0
        End Using
    End Function
End Module
End Namespace
