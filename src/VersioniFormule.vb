' Stores snapshots of a formula's header values as numbered versions and reads them back together
' with their lines. RegistraVersione works inside the caller's connection and transaction. It
' reads the formula row, then stops if the formula is missing or its current number is already
' stored. Otherwise it inserts the version header and runs a second statement keyed by the new
' version ID. LeggiVersioni opens its own connection, loads the version headers returned by the
' first query, then attaches line rows to them by version ID. InizializzaTabelleVersioni runs one
' parameterless statement on a connection it is given.
Imports MacroMix.Dati

Public Module VersioniFormule

    ''' <summary>
    ''' Holds one stored snapshot of a formula's header values. Righe starts as an empty list, which
    ''' LeggiVersioni fills with the snapshot's lines.
    ''' </summary>
    Public Class VersioneFormula
        Public ID As Integer
        Public FormulaID As Integer
        Public Numero As Integer
        Public Data As String = tl
        Public Utente As String = tl
        Public Codice As String = tl
        Public Nome As String = tl
        Public Nota As String = tl
        Public CostoKg As Double
        Public Densita As Double
        Public VOC As Double
        Public PVC As Double
        Public SolidiVolume As Double
        Public Righe As New List(Of RigaVersioneFormula)
    End Class

    Public Class RigaVersioneFormula
        Public RawMaterialID As Integer
        Public Codice As String = tl
        Public Descrizione As String = tl
        Public Percentuale As Double
        Public CostoKg As Double
    End Class

    Friend Sub InizializzaTabelleVersioni(cn As SqliteConnection)
        Using cmd As New SqliteCommand(sql.CXu, cn)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Every command shares the caller's connection and transaction, so nothing is committed here.
    ''' If the caller rolls back, the new version header is discarded together with whatever the
    ''' second statement wrote.
    ''' </summary>
    Public Sub RegistraVersione(cn As SqliteConnection, tr As SqliteTransaction, formulaID As Integer, nota As String, Optional data As String = "", Optional utente As String = Nothing)
        Dim codice As String = tl
        Dim nome As String = tl
        Dim costoKg As Double
        Dim densita As Double
        Dim voc As Double
        Dim pvc As Double
        Dim solidiVolume As Double
        Dim numero As Integer

        Using readCmd As New SqliteCommand(sql.CXV, cn, tr)
            readCmd.Parameters.AddWithValue(param.CZ, formulaID)
            Using readerFormula As SqliteDataReader = readCmd.ExecuteReader
                ' When the formula row is missing, the method returns before writing anything.
                If Not readerFormula.Read Then Exit Sub
                ' The version number is taken from the formula row itself. Registering again while
                ' that number is unchanged is therefore caught by the existence check below.
                numero = Convert.ToInt32(readerFormula.GetValue(0))
                codice = If(readerFormula.IsDBNull(1), tl, readerFormula.GetString(1))
                nome = If(readerFormula.IsDBNull(2), tl, readerFormula.GetString(2))
                ' NULL numeric columns become 0 and NULL text columns become tl, so the snapshot
                ' never carries DBNull into the insert.
                costoKg = If(readerFormula.IsDBNull(3), 0, readerFormula.GetDouble(3))
                densita = If(readerFormula.IsDBNull(4), 0, readerFormula.GetDouble(4))
                voc = If(readerFormula.IsDBNull(5), 0, readerFormula.GetDouble(5))
                pvc = If(readerFormula.IsDBNull(6), 0, readerFormula.GetDouble(6))
                solidiVolume = If(readerFormula.IsDBNull(7), 0, readerFormula.GetDouble(7))
                ' A data value passed by the caller takes priority. Otherwise the formula row's
                ' own value is used, and A.DatabaseInit.Adesso() below is the last fallback.
                If data = tl Then data = If(readerFormula.IsDBNull(8), tl, readerFormula.GetString(8))
            End Using
        End Using

        If data = tl Then data = A.DatabaseInit.Adesso()

        Using existsCmd As New SqliteCommand(sql.CXv, cn, tr)
            existsCmd.Parameters.AddWithValue(param.CZ, formulaID)
            existsCmd.Parameters.AddWithValue(param.cF, numero)
            ' If a version with the same formula ID and number is already stored, the call does
            ' nothing, which keeps one snapshot per number. For example, two calls for formula 12
            ' at number 3 insert only once.
            If Convert.ToInt32(existsCmd.ExecuteScalar) > 0 Then Exit Sub
        End Using

        Dim versioneID As Integer
        Using cmd As New SqliteCommand(sql.CXW, cn, tr)
            cmd.Parameters.AddWithValue(param.CZ, formulaID)
            cmd.Parameters.AddWithValue(param.cF, numero)
            cmd.Parameters.AddWithValue(param.bm, data)
            ' When utente is Nothing, A.DatabaseInit.CurrentUser is used, and tl when that is Nothing too.
            cmd.Parameters.AddWithValue(param.dx, If(utente, If(A.DatabaseInit.CurrentUser, tl)))
            cmd.Parameters.AddWithValue(param.bL, codice)
            cmd.Parameters.AddWithValue(param.bo, nome)
            cmd.Parameters.AddWithValue(param.CXw, If(nota, tl))
            cmd.Parameters.AddWithValue(param.ca, costoKg)
            cmd.Parameters.AddWithValue(param.CXX, densita)
            cmd.Parameters.AddWithValue(param.CXx, voc)
            cmd.Parameters.AddWithValue(param.CXY, pvc)
            cmd.Parameters.AddWithValue(param.cH, solidiVolume)
            ' The insert's single scalar result becomes the new version's ID, which keys the
            ' statement that follows.
            versioneID = Convert.ToInt32(cmd.ExecuteScalar)
        End Using

        ' This must run after the header insert because it needs versioneID. It receives only the
        ' version ID and the formula ID, so whatever it writes is derived inside the statement
        ' from those two keys.
        Using cmd As New SqliteCommand(sql.CXy, cn, tr)
            cmd.Parameters.AddWithValue(param.cF, versioneID)
            cmd.Parameters.AddWithValue(param.CZ, formulaID)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Public Function LeggiVersioni(formulaID As Integer) As List(Of VersioneFormula)
        Dim risultato As New List(Of VersioneFormula)
        ' indice maps each version ID to its object, so the second query can attach rows without
        ' searching the list. risultato keeps the order of the first query.
        Dim indice As New Dictionary(Of Integer, VersioneFormula)

        ' Opens a separate connection from A.DatabaseInit.ConnectionString instead of taking one
        ' from the caller, and closes it when the Using block ends.
        Using cn As New SqliteConnection(A.DatabaseInit.ConnectionString)
            cn.Open()

            Using cmd As New SqliteCommand(sql.CXZ, cn)
                cmd.Parameters.AddWithValue(param.CZ, formulaID)
                Using reader As SqliteDataReader = cmd.ExecuteReader
                    While reader.Read
                        Dim vf As New VersioneFormula With {
                        .ID = Convert.ToInt32(reader.GetValue(0)),
                        .FormulaID = formulaID,
                        .Numero = Convert.ToInt32(reader.GetValue(1)),
                        .Data = If(reader.IsDBNull(2), tl, reader.GetString(2)),
                        .Utente = If(reader.IsDBNull(3), tl, reader.GetString(3)),
                        .Codice = If(reader.IsDBNull(4), tl, reader.GetString(4)),
                        .Nome = If(reader.IsDBNull(5), tl, reader.GetString(5)),
                        .Nota = If(reader.IsDBNull(6), tl, reader.GetString(6)),
                        .CostoKg = If(reader.IsDBNull(7), 0, reader.GetDouble(7)),
                        .Densita = If(reader.IsDBNull(8), 0, reader.GetDouble(8)),
                        .VOC = If(reader.IsDBNull(9), 0, reader.GetDouble(9)),
                        .PVC = If(reader.IsDBNull(10), 0, reader.GetDouble(10)),
                        .SolidiVolume = If(reader.IsDBNull(11), 0, reader.GetDouble(11))}
                        risultato.Add(vf)
                        ' Assigning rather than calling Add means a repeated ID overwrites the
                        ' earlier entry instead of throwing. Later rows then attach to the last
                        ' object with that ID.
                        indice(vf.ID) = vf
                    End While
                End Using
            End Using

            Using cmd As New SqliteCommand(sql.CXz, cn)
                cmd.Parameters.AddWithValue(param.CZ, formulaID)
                Using reader As SqliteDataReader = cmd.ExecuteReader
                    While reader.Read
                        Dim versioneID As Integer = Convert.ToInt32(reader.GetValue(0))
                        Dim vf As VersioneFormula = Nothing
                        ' Rows whose version ID was not returned by the first query are skipped.
                        ' For example, with versions 5 and 7 loaded, a row for version 9 is
                        ' ignored.
                        If indice.TryGetValue(versioneID, vf) Then
                            vf.Righe.Add(New RigaVersioneFormula With {
                            .RawMaterialID = Convert.ToInt32(reader.GetValue(1)),
                            .Codice = If(reader.IsDBNull(2), tl, reader.GetString(2)),
                            .Descrizione = If(reader.IsDBNull(3), tl, reader.GetString(3)),
                            .Percentuale = If(reader.IsDBNull(4), 0, reader.GetDouble(4)),
                            .CostoKg = If(reader.IsDBNull(5), 0, reader.GetDouble(5))})
                        End If
                    End While
                End Using
            End Using
        End Using

        ' An unknown formula ID yields an empty list, and a version with no matching rows keeps an
        ' empty Righe.
        Return risultato
    End Function

End Module
