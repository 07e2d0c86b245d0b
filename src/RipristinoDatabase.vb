Imports System.IO
Imports System.Text
Imports MacroMix.Dati

''' <summary>
''' Logica pura (senza UI) per ripristinare il database da un file di backup.
'''
''' Uso:
'''   Dim errore As String = Nothing
'''   If RipristinoDatabase.RipristinaDatabase(percorsoBackup, errore) Then
'''       ' ripristino OK: ricaricare la UI
'''   Else
'''       MessageBox.Show("Errore: " &amp; errore)
'''   End If
''' </summary>
Public Module RipristinoDatabase

    ''' <summary>
    ''' Prefisso dei backup di sicurezza creati prima di un ripristino.
    ''' </summary>
    Private Const PrefissoPreRestore As String = "Vernici_PreRestore_"

    '------------------------------------------------------------------
    ' Validazione rapida di un file di backup
    '------------------------------------------------------------------
    ''' <summary>
    ''' Esegue una validazione "leggera" di un file .db candidato a
    ''' ripristino. Ritorna <c>ccm.Bv()</c> se il file sembra un backup
    ''' valido, altrimenti una stringa con il motivo.
    '''
    '''  - Il file deve esistere e non essere il database in uso.
    '''  - Deve avere un'intestazione valida.
    '''  - Deve aprirsi come database e superare i controlli sullo schema.
    ''' </summary>
    Public Function ValidaFileBackup(percorso As String) As String
        Try
            If String.IsNullOrWhiteSpace(percorso) OrElse Not File.Exists(percorso) Then
                Return caa.ccm.akR()
            End If

            ' Il file di backup non può essere il database in uso.
            If String.Equals(Path.GetFullPath(percorso),
                             Path.GetFullPath(A.DatabaseInit.DbPath),
                             StringComparison.OrdinalIgnoreCase) Then
                ' Full paths are compared ignoring case, so a relative path or different casing of
                ' the database in use is still rejected.
                Return caa.ccm.akr()
            End If

            Dim info = New FileInfo(percorso)
            ' Un file più piccolo di questa soglia è sospetto.
            If info.Length < 512 Then
                Return caa.ccm.akS()
            End If

            ' Verifica l'intestazione (16 byte) e lo zero finale.
            Dim magico(15) As Byte
            ' Sharing ReadWrite lets the header be read even when another handle has the file open
            ' for writing.
            Using fs As New FileStream(percorso, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                ' A read of fewer than 16 bytes counts as an invalid header.
                If fs.Read(magico, 0, 16) < 16 Then
                    Return caa.ccm.aks()
                End If
            End Using
            ' Only the first 15 bytes are compared as ASCII text; the 16th must be a zero byte.
            Dim teste = Encoding.ASCII.GetString(magico, 0, 15)
            If teste <> caa.ccm.akT() OrElse magico(15) <> 0 Then
                Return caa.ccm.aks()
            End If

            Using conn As New SqliteConnection(caa.ccm.aKC() & percorso & caa.ccm.aKh())
                conn.Open()

                Using cmd As New SqliteCommand(caa.ccm.aKI(), conn)
                    Dim versione As String = Convert.ToString(cmd.ExecuteScalar())
                    If Not String.Equals(versione, caa.ccm.aKi(), StringComparison.OrdinalIgnoreCase) Then
                        ' The version found is appended so the message shows what the file
                        ' contains.
                        Return caa.ccm.akt() & versione
                    End If
                End Using

                Using cmd As New SqliteCommand(caa.ccm.akU(), conn)
                    Dim nTabelle As Integer = Convert.ToInt32(cmd.ExecuteScalar())
                    ' The table count must be exactly 4; more or fewer is rejected.
                    If nTabelle <> 4 Then
                        Return caa.ccm.aku()
                    End If
                End Using

                Using cmd As New SqliteCommand(caa.ccm.akV(), conn)
                    Dim nDefault As Integer = Convert.ToInt32(cmd.ExecuteScalar())
                    If nDefault = 0 Then
                        Return caa.ccm.akv()
                    End If
                End Using
            End Using

            Return caa.ccm.Bv()
        Catch ex As Exception
            ' Any exception becomes a message, so this function returns a reason instead of
            ' throwing.
            Return caa.ccm.akW() & ex.Message
        Finally
            ' Runs on every exit, including early returns, so no pooled connection keeps the
            ' checked file open after validation.
            SqliteConnection.ClearAllPools()
        End Try
    End Function

    '------------------------------------------------------------------
    ' Ripristino
    '------------------------------------------------------------------
    ''' <summary>
    ''' Sovrascrive il database in uso con il contenuto di
    ''' <paramref name="percorsoBackup"/>.
    '''
    ''' Flusso:
    '''   1. Valida il file di backup (<see cref="ValidaFileBackup"/>).
    '''   2. Crea un backup di sicurezza del DB corrente. Se il backup di
    '''      sicurezza fallisce → NON sovrascriviamo nulla.
    '''   3. Copia il backup sul DB corrente tramite
    '''      <c>SqliteConnection.BackupDatabase</c>.
    '''   4. Crea la tabella Permessi se manca e assegna i permessi
    '''      predefiniti mancanti.
    '''
    ''' In caso di errore il messaggio, con il percorso del backup di
    ''' sicurezza, viene restituito in <paramref name="errore"/>.
    ''' </summary>
    Public Function RipristinaDatabase(percorsoBackup As String,
                                       ByRef errore As String) As Boolean

        errore = ValidaFileBackup(percorsoBackup)
        ' Success is signalled only by equality with this value; any other string is the reason
        ' and stays in errore.
        If errore <> caa.ccm.Bv() Then
            Return False
        End If

        ' ---- Step 1: salvataggio sicurezza del DB corrente ----
        Dim pathSicurezza = A.DatabaseInit.EseguiBackup(Nothing, caa.ccm.akw(), False)
        ' If the safety copy fails, return before the current database is touched.
        If pathSicurezza = caa.ccm.Bv() Then
            errore = caa.ccm.akX()
            Return False
        End If

        ' ---- Step 2: copia il backup sopra al DB corrente ----
        Try
            ' Clears pooled connections before the copy so none holds the current file in an
            ' earlier state.
            SqliteConnection.ClearAllPools()

            Using conn As New SqliteConnection(caa.ccm.aKC() & percorsoBackup & caa.ccm.aKh())
                Using dest As New SqliteConnection(A.DatabaseInit.ConnectionString)
                    conn.Open()
                    dest.Open()
                    ' Legge dalla fonte, sovrascrive la destinazione.
                    conn.BackupDatabase(dest)
                End Using
            End Using

            ' Dopo la sovrascrittura svuota il pool: le connessioni
            ' successive leggeranno il file ripristinato.
            SqliteConnection.ClearAllPools()

            ' ---- Step 3: allinea la tabella Permessi ----
            CreaTabellaPermessi()
            ' If this throws, the overwrite has already happened; the catch then reports the
            ' safety copy path for recovery.
            AssegnaPermessiPredefinitiMancanti()

            ' True only after both the copy and the permissions update have finished.
            Return True
        Catch ex As Exception
            errore = ex.Message & Environment.NewLine &
                     Environment.NewLine &
                     caa.ccm.akx() & pathSicurezza
            Return False
        End Try
    End Function

End Module
