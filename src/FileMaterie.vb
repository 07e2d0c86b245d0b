Imports System.IO
Imports MacroMix.Dati

''' <summary>Gestione dei file associati a una materia. I file vengono copiati interamente dentro
''' il database SQLite (colonna BLOB): niente cartella esterna da mantenere, backup semplice
''' (basta il database) e modello "chiuso" tipico dei database didattici.</summary>
Public Module FileMaterie

    ''' <summary>Dimensione massima di un file caricabile, in byte (25 MB).</summary>
    Public Const DimensioneMassimaFile As Long = 25L * 1024 * 1024

    ''' <summary>Filtro per il selettore di file standard di Windows.</summary>
    Public Const FiltroUpload As String =
        "Supported files|*.pdf;*.png;*.jpg;*.jpeg;*.gif;*.bmp;*.tif;*.tiff;*.webp;*.doc;*.docx;*.xls;*.xlsx;*.txt;*.csv|All files|*.*"

    ''' <summary>
    ''' ControllaFile lowercases the file's extension before looking it up here, so an entry
    ''' containing upper-case letters could never match. The same entries are joined into the
    ''' rejection message.
    ''' </summary>
    Public ReadOnly EstensioniConsentite() As String = {
        CA0001.CA0004.CA0002, CA0001.CA0004.CA0003, CA0001.CA0004.CA0004, CA0001.CA0004.CA0005, CA0001.CA0004.CA0006, CA0001.CA0004.CA0007,
        CA0001.CA0004.CA0008, CA0001.CA0004.CA0009, CA0001.CA0004.CA0010, CA0001.CA0004.CA0011, CA0001.CA0004.CA0012, CA0001.CA0004.CA0013,
        CA0001.CA0004.CA0014, CA0001.CA0004.CA0015, CA0001.CA0004.CA0016}

    ''' <summary>
    ''' Every entry here also appears in EstensioniConsentite.
    ''' </summary>
    Public ReadOnly EstensioniImmagine() As String = {
        CA0001.CA0004.CA0003, CA0001.CA0004.CA0004, CA0001.CA0004.CA0005, CA0001.CA0004.CA0006, CA0001.CA0004.CA0007, CA0001.CA0004.CA0010}

    ''' <summary>Crea la tabella dei file. Va chiamata <b>dopo</b> la migrazione del database
    ''' (le migrazioni ricostruiscono le tabelle e i file andrebbero persi se venissero
    ''' ricreati prima).</summary>
    Public Sub CreaTabellaFileMaterie(cn As SqliteConnection)
        Using cmd As New SqliteCommand(CA0001.CA0004.CA0017, cn)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Runs the same setup command as FileFormule and then creates this module's table on every
    ''' open. Any migration must therefore run before the first call here, or the table would be
    ''' created too early.
    ''' </summary>
    Private Function ApriConnessione() As SqliteConnection
        Dim cn As New SqliteConnection(A.DatabaseInit.ConnectionString)
        cn.Open()

        Using cmd As New SqliteCommand(CA0001.CA0003.CA0007, cn)
            cmd.ExecuteNonQuery()
        End Using

        CreaTabellaFileMaterie(cn)
        Return cn
    End Function

    ''' <summary>Restituisce i file di una materia (senza il contenuto: niente byte inutili in
    ''' memoria per le sole operazioni di elenco).</summary>
    Public Function ElencoFile(idMateria As Integer) As DataTable
        Dim tabella As New DataTable()
        Using cn As SqliteConnection = ApriConnessione()
            Using cmd As New SqliteCommand(CA0001.CA0004.CA0018, cn)
                cmd.Parameters.AddWithValue(CA0001.CA0003.CA0003, idMateria)
                Using lettore As SqliteDataReader = cmd.ExecuteReader()
                    tabella.Load(lettore)
                End Using
            End Using
        End Using
        Return tabella
    End Function

    ''' <summary>Legge il contenuto binario di un file, per l'apertura, il salvataggio o il download.</summary>
    Public Function LeggiContenuto(idFile As Integer) As Byte()
        Using cn As SqliteConnection = ApriConnessione()
            Using cmd As New SqliteCommand(CA0001.CA0004.CA0019, cn)
                cmd.Parameters.AddWithValue(CA0001.CA0003.CA0010, idFile)
                Dim contenuto = cmd.ExecuteScalar()
                If contenuto Is Nothing OrElse contenuto Is DBNull.Value Then
                    Throw New FileNotFoundException(Traduzioni.Trad(CA0001.CA0003.CA0011))
                End If
                Return CType(contenuto, Byte())
            End Using
        End Using
    End Function

    ''' <summary>Verifica che un file esista, sia piccolo, non vuoto e di un tipo consentito.
    ''' Restituisce la stringa vuota se il file è valido, altrimenti il messaggio d'errore.</summary>
    Public Function ControllaFile(percorso As String) As String
        Dim info As New FileInfo(percorso)
        ' Existence comes first because FileInfo.Length throws on a missing file. A zero-length
        ' file is rejected before the size limit is checked.
        If Not info.Exists Then Return Traduzioni.Trad(CA0001.CA0003.CA0012)
        If info.Length = 0 Then Return Traduzioni.Trad(CA0001.CA0003.CA0013)
        ' Example: a 26,214,401-byte file is one byte over the limit. The message shows 25, from
        ' 26,214,400 \ 1,048,576.
        If info.Length > DimensioneMassimaFile Then
            Return Traduzioni.Trad(CA0001.CA0003.CA0014) &
                   (DimensioneMassimaFile \ (1024 * 1024)).ToString() & Traduzioni.Trad(CA0001.CA0003.CA0015)
        End If
        ' The comparison is case-insensitive only through the lowercasing. The message repeats the
        ' extension exactly as the user typed it.
        If Not EstensioniConsentite.Contains(info.Extension.ToLowerInvariant()) Then
            Return Traduzioni.Trad(CA0001.CA0003.CA0016) & info.Extension & Traduzioni.Trad(CA0001.CA0003.CA0017) &
                   String.Join(CA0001.CA0003.CA0018, EstensioniConsentite)
        End If
        Return CA0001.CA0003.CA0019
    End Function

    Public Sub AggiungiFile(idMateria As Integer, percorso As String, descrizione As String)
        ' Validating first keeps ReadAllBytes from loading a missing, empty, oversized or
        ' disallowed file.
        Dim errore = ControllaFile(percorso)
        If errore <> CA0001.CA0003.CA0019 Then Throw New InvalidOperationException(errore)

        ' The file is read before the connection opens, so a read failure leaves the database
        ' untouched.
        Dim contenuto As Byte() = File.ReadAllBytes(percorso)
        Dim idInserito As Long
        Dim nomeFile = Path.GetFileName(percorso)

        Using cn As SqliteConnection = ApriConnessione()
            Using tr As SqliteTransaction = cn.BeginTransaction()
                Using cmd As New SqliteCommand(CA0001.CA0004.CA0020, cn, tr)
                    cmd.Parameters.AddWithValue(CA0001.CA0003.CA0003, idMateria)
                    cmd.Parameters.AddWithValue(CA0001.CA0003.CA0005, nomeFile)
                    cmd.Parameters.AddWithValue(CA0001.CA0003.CA0021, Path.GetExtension(nomeFile).ToLowerInvariant())
                    cmd.Parameters.AddWithValue(CA0001.CA0003.CA0022, contenuto.LongLength)
                    cmd.Parameters.AddWithValue(CA0001.CA0003.CA0023, If(descrizione, CA0001.CA0003.CA0019))
                    cmd.Parameters.AddWithValue(CA0001.CA0003.CA0025, If(A.DatabaseInit.CurrentUser, CA0001.CA0003.CA0019))
                    cmd.Parameters.AddWithValue(CA0001.CA0003.CA0026, A.DatabaseInit.Adesso())
                    ' I byte entrano come parametro binario vero e proprio: niente esadecimale,
                    ' niente rischio d'iniezione, e file fino a 25 MB senza problemi.
                    cmd.Parameters.Add(CA0001.CA0003.CA0027, SqliteType.Blob).Value = contenuto
                    idInserito = Convert.ToInt64(cmd.ExecuteScalar())
                End Using
                ' Logged in the insert's transaction, so either the file and its log entry are
                ' both saved or neither is.
                Registra(cn, tr, CA0001.CA0003.CA0028, idMateria, nomeFile)
                tr.Commit()
            End Using
        End Using
    End Sub

    Public Sub AggiornaDescrizione(idFile As Integer, descrizione As String)
        Using cn As SqliteConnection = ApriConnessione()
            Using cmd As New SqliteCommand(CA0001.CA0004.CA0021, cn)
                cmd.Parameters.AddWithValue(CA0001.CA0003.CA0023, If(descrizione, CA0001.CA0003.CA0019))
                cmd.Parameters.AddWithValue(CA0001.CA0003.CA0010, idFile)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Only idFile selects the row to delete. idMateria and nome go only into the log, so they must
    ''' describe the same file.
    ''' </summary>
    Public Sub EliminaFile(idFile As Integer, idMateria As Integer, nome As String)
        Using cn As SqliteConnection = ApriConnessione()
            Using tr As SqliteTransaction = cn.BeginTransaction()
                Using cmd As New SqliteCommand(CA0001.CA0004.CA0022, cn, tr)
                    cmd.Parameters.AddWithValue(CA0001.CA0003.CA0010, idFile)
                    cmd.ExecuteNonQuery()
                End Using
                Registra(cn, tr, CA0001.CA0003.CA0031, idMateria, nome)
                tr.Commit()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Must share the caller's transaction. CA0023 holds the timestamp here, while in the insert
    ''' and update it holds the description.
    ''' </summary>
    Private Sub Registra(cn As SqliteConnection, tr As SqliteTransaction, evento As String, idMateria As Integer, nome As String)
        Using cmd As New SqliteCommand(CA0001.CA0004.CA0023, cn, tr)
            cmd.Parameters.AddWithValue(CA0001.CA0003.CA0023, A.DatabaseInit.Adesso())
            cmd.Parameters.AddWithValue(CA0001.CA0003.CA0025, If(A.DatabaseInit.CurrentUser, CA0001.CA0003.CA0019))
            cmd.Parameters.AddWithValue(CA0001.CA0003.CA0006, evento)
            cmd.Parameters.AddWithValue(CA0001.CA0003.CA0003, idMateria)
            cmd.Parameters.AddWithValue(CA0001.CA0003.CA0005, nome)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Thresholds are exact powers of 1024. For example, 1023 uses the first suffix, 1536 gives 1.5
    ''' with the second, and 26,214,400 gives 25 with the third. Negative values fall into the first
    ''' branch.
    ''' </summary>
    Public Function DimensioneLeggibile(byteTotali As Long) As String
        If byteTotali < 1024 Then Return byteTotali.ToString() & CA0001.CA0004.CA0024
        ' Dividing by 1024.0 forces floating-point division, so fractions survive into the format.
        If byteTotali < 1024 * 1024 Then Return (byteTotali / 1024.0).ToString(CA0001.CA0004.CA0025) & CA0001.CA0004.CA0026
        Return (byteTotali / (1024.0 * 1024.0)).ToString(CA0001.CA0004.CA0025) & CA0001.CA0004.CA0027
    End Function

    ''' <summary>Toglie caratteri non ammessi nei nomi di file, così da poterlo usare come nome
    ''' suggerito nelle finestre di salvataggio.</summary>
    Public Function NomeFileSicuro(nome As String) As String
        ' GetFileName drops any directory part first, so only the last path segment is kept before
        ' invalid characters become underscores.
        Dim sicuro = Path.GetFileName(nome)
        For Each carattere In Path.GetInvalidFileNameChars()
            sicuro = sicuro.Replace(carattere, "_"c)
        Next
        ' A name whose trimmed form equals the constant ControllaFile returns for a valid file is
        ' replaced by a fixed fallback name.
        Return If(sicuro.Trim() = CA0001.CA0003.CA0019, CA0001.CA0004.CA0028, sicuro)
    End Function

End Module
