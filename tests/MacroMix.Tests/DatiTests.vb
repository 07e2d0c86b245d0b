Imports MacroMix.Dati

''' <summary>The data layer in local mode, with the test's own SQL on a temporary file (ServerRemotoTests
''' runs the same cases in remote mode).</summary>
Public Class DatiTests

    Public Sub New()
        DbNuovo()
        ' The table is created on the database that DbNuovo has just prepared. xUnit builds a new
        ' instance for each test, so every test starts with an empty t. The UNIQUE on s is what
        ' the error test relies on, and x is the column the parameter test leaves null.
        Esegui("CREATE TABLE t (id INTEGER PRIMARY KEY, n INTEGER, r REAL, s TEXT UNIQUE, b BLOB, x TEXT)")
    End Sub

    Private Shared Function Conta(cn As SqliteConnection) As Long
        Using cmd As New SqliteCommand("SELECT COUNT(*) FROM t", cn)
            Return cmd.ExecuteScalar()
        End Using
    End Function

    <Fact>
    Public Sub ParametriDiOgniTipoEReaderPerNome()
        Using cn As New SqliteConnection(A.DatabaseInit.ConnectionString)
            cn.Open()
            Using cmd As New SqliteCommand("INSERT INTO t (n, r, s, b, x) VALUES (@n, @r, @s, @b, @x)", cn)
                ' The parameters are bound both ways: by an explicit SqliteType with Add, and by
                ' inference from the value with AddWithValue. Passing Nothing for @x stores NULL.
                cmd.Parameters.Add("@n", SqliteType.Integer).Value = 42
                cmd.Parameters.AddWithValue("@r", 0.1)
                cmd.Parameters.AddWithValue("@s", "àè ""q""")
                cmd.Parameters.Add("@b", SqliteType.Blob).Value = New Byte() {1, 2, 3}
                cmd.Parameters.AddWithValue("@x", Nothing)
                Assert.Equal(1, cmd.ExecuteNonQuery())
            End Using
            Using cmd As New SqliteCommand("SELECT n, r, s, b, x FROM t WHERE n = @n", cn)
                ' The filter binds a Long against the INTEGER column. The reader then returns n as
                ' a Long, which is why 42L is expected below.
                cmd.Parameters.AddWithValue("@n", 42L)
                Using rd = cmd.ExecuteReader()
                    Assert.True(rd.Read())
                    ' The indexer by name ignores case, as in local mode.
                    Assert.Equal(Of Object)(42L, rd("N"))
                    ' Exact equality holds because the REAL column stores the same 8-byte double
                    ' that was bound.
                    Assert.Equal(Of Object)(0.1, rd("r"))
                    Assert.Equal(Of Object)("àè ""q""", rd("s"))
                    Assert.Equal(New Byte() {1, 2, 3}, CType(rd("b"), Byte()))
                    ' A NULL column reads back as DBNull.Value, not Nothing.
                    Assert.Same(DBNull.Value, rd("x"))
                    Assert.False(rd.Read())
                End Using
            End Using
            ' Filtering on REAL equality finds the row because the bound value is bit-for-bit the
            ' stored one.
            Using cmd As New SqliteCommand("SELECT s FROM t WHERE r = @r", cn)
                cmd.Parameters.AddWithValue("@r", 0.1)
                Assert.Equal(Of Object)("àè ""q""", cmd.ExecuteScalar())
            End Using
            Using cmd As New SqliteCommand("SELECT id, s FROM t", cn)
                Dim tabella As New DataTable()
                ' DataTable.Load reads the reader to its end.
                tabella.Load(cmd.ExecuteReader())
                Assert.Equal(1, tabella.Rows.Count)
                Assert.Equal("àè ""q""", tabella.Rows(0)("s"))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub CommitRollbackEDisposeSenzaCommit()
        ' The second connection to the same file sees only committed data. This makes visibility
        ' the test of each transaction's outcome.
        Using cn As New SqliteConnection(A.DatabaseInit.ConnectionString), altra As New SqliteConnection(A.DatabaseInit.ConnectionString)
            cn.Open()
            altra.Open()
            Using tr = cn.BeginTransaction()
                Using cmd As New SqliteCommand("INSERT INTO t (s) VALUES ('a')", cn, tr)
                    cmd.ExecuteNonQuery()
                End Using
                ' Another connection does not see the transaction before the commit.
                Assert.Equal(0L, Conta(altra))
                tr.Commit()
            End Using
            Assert.Equal(1L, Conta(altra))
            Using tr = cn.BeginTransaction()
                Using cmd As New SqliteCommand("INSERT INTO t (s) VALUES ('b')", cn, tr)
                    cmd.ExecuteNonQuery()
                End Using
                tr.Rollback()
            End Using
            ' This transaction is disposed without Commit or Rollback, so its 'c' must be
            ' discarded.
            Using tr = cn.BeginTransaction()
                Using cmd As New SqliteCommand("INSERT INTO t (s) VALUES ('c')", cn, tr)
                    cmd.ExecuteNonQuery()
                End Using
            End Using
            ' The count of 1 is the committed 'a'. The 'b' was rolled back and the 'c' was dropped
            ' on dispose.
            Assert.Equal(1L, Conta(cn))
        End Using
    End Sub

    <Fact>
    Public Sub ErroreSqliteArrivaComeDatiSqliteExceptionConIlCodice()
        Using cn As New SqliteConnection(A.DatabaseInit.ConnectionString)
            cn.Open()
            Using cmd As New SqliteCommand("INSERT INTO t (s) VALUES ('x')", cn)
                cmd.ExecuteNonQuery()
                ' Running the same command again inserts a second 'x' into the UNIQUE column s.
                ' The failure must arrive as Dati.SqliteException carrying SQLite's constraint
                ' error code, 19.
                Dim ex = Assert.Throws(Of Dati.SqliteException)(Sub() cmd.ExecuteNonQuery())
                Assert.Equal(19, ex.SqliteErrorCode)
            End Using
        End Using
    End Sub

End Class
