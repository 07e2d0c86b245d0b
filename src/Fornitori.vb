' Creates the supplier table and fills it with names read by a query, giving each inserted row a
' generated code. Codes come from a counter seeded by a scalar query, then raised and checked
' against existing rows until a free one is found. NomiFornitoriAttivi reads names on its own
' connection and returns an empty or partial list when anything fails.
Imports MacroMix.Dati

Public Module Fornitori

    Public Sub CreaTabellaFornitori(cn As SqliteConnection)
        Using cmd As New SqliteCommand(caa.ccm.FE(), cn)
            cmd.ExecuteNonQuery()
        End Using
        ImportaFornitoriDaMaterie(cn)
    End Sub

    Public Sub ImportaFornitoriDaMaterie(cn As SqliteConnection)
        Dim nomi As New List(Of String)
        Using cmd As New SqliteCommand(caa.ccm.Fe(), cn)
            Using rdr = cmd.ExecuteReader()
                While rdr.Read()
                    ' GetString(0) needs a non-null text value in the first column.
                    nomi.Add(rdr.GetString(0))
                End While
            End Using
        End Using
        ' With no names to import, the counter query and the inserts are skipped.
        If nomi.Count = 0 Then Exit Sub
        Dim n As Integer
        Using cmd As New SqliteCommand(caa.ccm.FF(), cn)
            n = Convert.ToInt32(cmd.ExecuteScalar())
        End Using
        For Each nome In nomi
            Dim codice As String
            ' The counter is raised before each attempt, so if the scalar returns 3, code 4 is
            ' tried first, then 5 if 4 already exists.
            Do
                n += 1
                codice = caa.ccm.Ff() & n.ToString(caa.ccm.FG())
            Loop While EsisteCodice(cn, codice)
            Using cmd As New SqliteCommand(caa.ccm.Fg(), cn)
                cmd.Parameters.AddWithValue(caa.ccm.bL(), codice)
                cmd.Parameters.AddWithValue(caa.ccm.bo(), nome)
                ' Each inserted row is stamped with its own call to Adesso.
                cmd.Parameters.AddWithValue(caa.ccm.bm(), A.DatabaseInit.Adesso())
                cmd.ExecuteNonQuery()
            End Using
        Next
    End Sub

    ''' <summary>
    ''' Returns True when at least one row already has the given code.
    ''' </summary>
    Private Function EsisteCodice(cn As SqliteConnection, codice As String) As Boolean
        Using cmd As New SqliteCommand(caa.ccm.FH(), cn)
            cmd.Parameters.AddWithValue(caa.ccm.bL(), codice)
            Return Convert.ToInt32(cmd.ExecuteScalar()) > 0
        End Using
    End Function

    Public Function NomiFornitoriAttivi() As List(Of String)
        Dim l As New List(Of String)
        Try
            Using cn As New SqliteConnection(A.DatabaseInit.ConnectionString)
                cn.Open()
                Using cmd As New SqliteCommand(caa.ccm.Fh(), cn)
                    Using rdr = cmd.ExecuteReader()
                        While rdr.Read() : l.Add(rdr.GetString(0)) : End While
                    End Using
                End Using
            End Using
        Catch
        End Try
        Return l
    End Function

End Module
