' Keeps files attached to a formula inside SQLite, with each file's bytes stored as a blob next to
' its name, extension, size and description. Every public method except CreaTabellaFileFormule
' gets its own connection from ApriConnessione and disposes it before returning. Adding checks the
' path with FileMaterie.ControllaFile, reads the whole file and inserts the row. Adding and
' deleting each write an event row through Registra inside the same transaction, so the change and
' its event commit together or not at all. Listing returns rows in a DataTable, while reading
' returns the stored bytes or throws FileNotFoundException.
Imports System.IO
Imports MacroMix.Dati

Public Module FileFormule

    ''' <summary>
    ''' Uses a connection the caller has already opened. ApriConnessione calls this on every open,
    ''' so the command runs again each time a connection is made.
    ''' </summary>
    Public Sub CreaTabellaFileFormule(cn As SqliteConnection)
        Using cmd As New SqliteCommand(CA0001.CA0003.CA0001, cn)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Public Function ContaFileFormula(idFormula As Integer) As Integer
        Using cn As SqliteConnection = ApriConnessione()
            ' Convert.ToInt32 turns the scalar into an Integer; a DBNull result would throw
            ' InvalidCastException.
            Using cmd As New SqliteCommand(CA0001.CA0003.CA0002, cn)
                cmd.Parameters.AddWithValue(CA0001.CA0003.CA0003, idFormula)
                Return Convert.ToInt32(cmd.ExecuteScalar())
            End Using
        End Using
    End Function

    Public Sub CopiaFileFormula(idOrigine As Integer, idDestinazione As Integer)

        Using cn As SqliteConnection = ApriConnessione()
            ' If ExecuteNonQuery throws, Commit is never reached and disposing tr rolls the
            ' statement back.
            Using tr As SqliteTransaction = cn.BeginTransaction()
                Using cmd As New SqliteCommand(CA0001.CA0003.CA0004, cn, tr)
                    cmd.Parameters.AddWithValue(CA0001.CA0003.CA0005, idDestinazione)
                    cmd.Parameters.AddWithValue(CA0001.CA0003.CA0006, idOrigine)
                    cmd.ExecuteNonQuery()
                End Using
                tr.Commit()
            End Using
        End Using

    End Sub

    ''' <summary>
    ''' The caller owns the returned open connection and must dispose it; the setup command and the
    ''' table creation both run before it is handed back.
    ''' </summary>
    Private Function ApriConnessione() As SqliteConnection
        Dim cn As New SqliteConnection(A.DatabaseInit.ConnectionString)
        cn.Open()

        Using cmd As New SqliteCommand(CA0001.CA0003.CA0007, cn)
            cmd.ExecuteNonQuery()
        End Using

        CreaTabellaFileFormule(cn)
        Return cn
    End Function

    Public Function ElencoFileFormula(idFormula As Integer) As DataTable
        Dim tabella As New DataTable()
        Using cn As SqliteConnection = ApriConnessione()
            Using cmd As New SqliteCommand(CA0001.CA0003.CA0008, cn)
                cmd.Parameters.AddWithValue(CA0001.CA0003.CA0003, idFormula)
                Using lettore As SqliteDataReader = cmd.ExecuteReader()
                    ' Load copies every row while the reader is open, so the table stays usable
                    ' after the connection is disposed.
                    tabella.Load(lettore)
                End Using
            End Using
        End Using
        Return tabella
    End Function

    Public Function LeggiContenutoFormula(idFile As Integer) As Byte()
        Using cn As SqliteConnection = ApriConnessione()
            Using cmd As New SqliteCommand(CA0001.CA0003.CA0009, cn)
                cmd.Parameters.AddWithValue(CA0001.CA0003.CA0010, idFile)
                Dim contenuto = cmd.ExecuteScalar()
                ' ExecuteScalar gives Nothing when no row matches and DBNull when the column is
                ' null; both end in the same translated FileNotFoundException.
                If contenuto Is Nothing OrElse contenuto Is DBNull.Value Then
                    Throw New FileNotFoundException(Traduzioni.Trad(CA0001.CA0003.CA0011))
                End If
                Return CType(contenuto, Byte())
            End Using
        End Using
    End Function

    Public Sub AggiungiFileFormula(idFormula As Integer, percorso As String, descrizione As String)
        ' Checking first keeps ReadAllBytes from loading a missing, empty, oversized or disallowed
        ' file.
        ' The checks are FileMaterie's: one size limit and one list of extensions for both.
        Dim errore = FileMaterie.ControllaFile(percorso)
        ' ControllaFile returns CA0019 only after every check passes; any other value is a
        ' translated message, which becomes the exception text.
        If errore <> CA0001.CA0003.CA0019 Then Throw New InvalidOperationException(errore)

        Dim contenuto As Byte() = File.ReadAllBytes(percorso)
        Dim idInserito As Long
        Dim nomeFile = Path.GetFileName(percorso)

        Using cn As SqliteConnection = ApriConnessione()
            Using tr As SqliteTransaction = cn.BeginTransaction()
                Using cmd As New SqliteCommand(CA0001.CA0003.CA0020, cn, tr)
                    cmd.Parameters.AddWithValue(CA0001.CA0003.CA0003, idFormula)
                    cmd.Parameters.AddWithValue(CA0001.CA0003.CA0005, nomeFile)
                    ' The extension is taken from the file name and lowercased, so "Nota.PDF" is
                    ' stored as ".pdf".
                    cmd.Parameters.AddWithValue(CA0001.CA0003.CA0021, Path.GetExtension(nomeFile).ToLowerInvariant())
                    ' The stored size is the length of the bytes actually read, not the FileInfo
                    ' length that ControllaFile checked.
                    cmd.Parameters.AddWithValue(CA0001.CA0003.CA0022, contenuto.LongLength)
                    cmd.Parameters.AddWithValue(CA0001.CA0003.CA0023, If(descrizione, CA0001.CA0003.CA0019))
                    cmd.Parameters.AddWithValue(CA0001.CA0003.CA0025, If(A.DatabaseInit.CurrentUser, CA0001.CA0003.CA0019))
                    cmd.Parameters.AddWithValue(CA0001.CA0003.CA0026, A.DatabaseInit.Adesso())
                    ' I byte entrano come parametro binario vero e proprio: niente esadecimale,
                    ' niente rischio d'iniezione, e file fino a 25 MB senza problemi.
                    cmd.Parameters.Add(CA0001.CA0003.CA0027, SqliteType.Blob).Value = contenuto
                    idInserito = Convert.ToInt64(cmd.ExecuteScalar())
                End Using
                ' Registra uses the same connection and transaction, so a failure in either insert
                ' skips Commit and rolls both back.
                Registra(cn, tr, CA0001.CA0003.CA0028, idFormula, nomeFile)
                tr.Commit()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Runs a single statement with no transaction and, unlike adding and deleting, writes no
    ''' Registra row.
    ''' </summary>
    Public Sub AggiornaDescrizioneFormula(idFile As Integer, descrizione As String)
        Using cn As SqliteConnection = ApriConnessione()
            Using cmd As New SqliteCommand(CA0001.CA0003.CA0029, cn)
                cmd.Parameters.AddWithValue(CA0001.CA0003.CA0023, If(descrizione, CA0001.CA0003.CA0019))
                cmd.Parameters.AddWithValue(CA0001.CA0003.CA0010, idFile)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' The row is found by idFile alone; idFormula and nome are used only for the event row.
    ''' </summary>
    Public Sub EliminaFileFormula(idFile As Integer, idFormula As Integer, nome As String)
        Using cn As SqliteConnection = ApriConnessione()
            Using tr As SqliteTransaction = cn.BeginTransaction()
                Using cmd As New SqliteCommand(CA0001.CA0003.CA0030, cn, tr)
                    cmd.Parameters.AddWithValue(CA0001.CA0003.CA0010, idFile)
                    cmd.ExecuteNonQuery()
                End Using
                Registra(cn, tr, CA0001.CA0003.CA0031, idFormula, nome)
                tr.Commit()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Needs the caller's open transaction; the user falls back to CA0019 when
    ''' A.DatabaseInit.CurrentUser is Nothing.
    ''' </summary>
    Private Sub Registra(cn As SqliteConnection, tr As SqliteTransaction, evento As String, idFormula As Integer, nome As String)
        Using cmd As New SqliteCommand(CA0001.CA0003.CA0032, cn, tr)
            cmd.Parameters.AddWithValue(CA0001.CA0003.CA0023, A.DatabaseInit.Adesso())
            cmd.Parameters.AddWithValue(CA0001.CA0003.CA0025, If(A.DatabaseInit.CurrentUser, CA0001.CA0003.CA0019))
            cmd.Parameters.AddWithValue(CA0001.CA0003.CA0006, evento)
            cmd.Parameters.AddWithValue(CA0001.CA0003.CA0003, idFormula)
            cmd.Parameters.AddWithValue(CA0001.CA0003.CA0005, nome)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

End Module
