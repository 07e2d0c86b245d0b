Imports MacroMix.Dati

''' <summary>The data layer in local mode, with the test's own SQL on a temporary file.</summary>
Public Class DatiTests

    Public Sub New()
        DbNuovo()
        Esegui("CREATE TABLE t (id INTEGER PRIMARY KEY, n INTEGER, r REAL, s TEXT UNIQUE, b BLOB)")
    End Sub

    Private Shared Function Conta(cn As SqliteConnection) As Long
        Using cmd As New SqliteCommand("SELECT COUNT(*) FROM t", cn)
            Return CLng(cmd.ExecuteScalar())
        End Using
    End Function

    <Fact>
    Public Sub ParametriDiOgniTipoEReaderPerNome()
        Using cn As New SqliteConnection(A.DatabaseInit.ConnectionString)
            cn.Open()
            Using cmd As New SqliteCommand("INSERT INTO t (n, r, s, b) VALUES (@n, @r, @s, @b)", cn)
                cmd.Parameters.Add("@n", SqliteType.Integer).Value = 42
                cmd.Parameters.AddWithValue("@r", 1.5)
                cmd.Parameters.AddWithValue("@s", "àè")
                cmd.Parameters.Add("@b", SqliteType.Blob).Value = New Byte() {1, 2, 3}
                Assert.Equal(1, cmd.ExecuteNonQuery())
            End Using
            Using cmd As New SqliteCommand("SELECT n, r, s, b FROM t WHERE n = @n", cn)
                cmd.Parameters.AddWithValue("@n", 42)
                Using rd = cmd.ExecuteReader()
                    Assert.True(rd.Read())
                    Assert.Equal(42L, CLng(rd("n")))
                    Assert.Equal(1.5, CDbl(rd("r")))
                    Assert.Equal("àè", CStr(rd("s")))
                    Assert.Equal(New Byte() {1, 2, 3}, CType(rd("b"), Byte()))
                End Using
            End Using
            Using cmd As New SqliteCommand("SELECT id, s FROM t", cn)
                Dim tabella As New DataTable()
                tabella.Load(cmd.ExecuteReader())
                Assert.Equal(1, tabella.Rows.Count)
                Assert.Equal("àè", tabella.Rows(0)("s"))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub CommitRollbackEDisposeSenzaCommit()
        Using cn As New SqliteConnection(A.DatabaseInit.ConnectionString)
            cn.Open()
            Using tr = cn.BeginTransaction()
                Using cmd As New SqliteCommand("INSERT INTO t (s) VALUES ('a')", cn, tr)
                    cmd.ExecuteNonQuery()
                End Using
                tr.Commit()
            End Using
            Using tr = cn.BeginTransaction()
                Using cmd As New SqliteCommand("INSERT INTO t (s) VALUES ('b')", cn, tr)
                    cmd.ExecuteNonQuery()
                End Using
                tr.Rollback()
            End Using
            Using tr = cn.BeginTransaction()
                Using cmd As New SqliteCommand("INSERT INTO t (s) VALUES ('c')", cn, tr)
                    cmd.ExecuteNonQuery()
                End Using
            End Using
            Assert.Equal(1L, Conta(cn))
        End Using
    End Sub

    <Fact>
    Public Sub ErroreSqliteArrivaComeDatiSqliteExceptionConIlCodice()
        Using cn As New SqliteConnection(A.DatabaseInit.ConnectionString)
            cn.Open()
            Using cmd As New SqliteCommand("INSERT INTO t (s) VALUES ('x')", cn)
                cmd.ExecuteNonQuery()
                Dim ex = Assert.Throws(Of Dati.SqliteException)(Sub() cmd.ExecuteNonQuery())
                Assert.Equal(19, ex.SqliteErrorCode)
            End Using
        End Using
    End Sub

End Class
