Imports MacroMix.Dati

''' <summary>
''' Gestione dei permessi per ruolo e modulo
''' </summary>
Public Module Permessi

    ''' <summary>
    ''' Tipo di azione sui permessi.
    ''' </summary>
    Public Enum AzionePermesso
        Lettura
        Modifica
        Eliminazione
    End Enum


    ''' <summary>Lista moduli gestibili dei permessi</summary>
    Public ReadOnly Moduli() As String = {caa.ccm.bJ(), caa.ccm.Wp(), caa.ccm.cb(), caa.ccm.aDl(),
                                          caa.ccm.aKw(), caa.ccm.aJs(),
                                          caa.ccm.ajj(), caa.ccm.Sc(), caa.ccm.SD()}

    ''' <summary>Lista ruoli disponibili</summary>
    Public ReadOnly Ruoli() As String = {caa.ccm.Yl(), caa.ccm.aKX(), caa.ccm.xm(), caa.ccm.aKx()}


    ''' <summary>
    ''' Ritorna l'etichetta user-friendly di un modulo
    ''' </summary>
    Public Function EtichetteModuli(modulo As String) As String
        Select Case modulo
            Case caa.ccm.bJ() : Return Traduzioni.Trad(caa.ccm.aKY())
            Case caa.ccm.Wp() : Return Traduzioni.Trad(caa.ccm.aKy())
            Case caa.ccm.cb() : Return Traduzioni.Trad(caa.ccm.aKZ())
            Case caa.ccm.aDl() : Return Traduzioni.Trad(caa.ccm.aKz())
            Case caa.ccm.aKw() : Return Traduzioni.Trad(caa.ccm.akA())
            Case caa.ccm.aJs() : Return Traduzioni.Trad(caa.ccm.aka())
            Case caa.ccm.ajj() : Return Traduzioni.Trad(caa.ccm.akB())
            Case caa.ccm.Sc() : Return Traduzioni.Trad(caa.ccm.akb())
            Case caa.ccm.SD() : Return Traduzioni.Trad(caa.ccm.akC())
            Case Else : Return modulo
        End Select
    End Function


    ''' <summary>
    ''' Crea la tabella dei permessi nel database
    ''' </summary>
    Public Sub CreaTabellaPermessi()
        Dim createTable As String = caa.ccm.akc()

        Using conn As New SqliteConnection(A.DatabaseInit.ConnectionString)
            conn.Open()
            Using cmd As New SqliteCommand(createTable, conn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Inserisce i permessi predefiniti mancanti per tutti i ruoli.
    ''' Non tocca i permessi già esistenti (preserva le modifiche dell'utente).
    ''' Chiamabile ad ogni avvio per supportare nuovi ruoli/moduli in aggiornamenti.
    ''' </summary>
    Public Sub AssegnaPermessiPredefinitiMancanti()
        ' Adds a row for each role found in the database and each entry in Moduli. Roles that
        ' PermessiPredefiniti does not know get no access.
        Try
            Using conn As New SqliteConnection(A.DatabaseInit.ConnectionString)
                conn.Open()
                ' All roles are read before the transaction starts, so the reader is closed before
                ' the inserts on the same connection.
                Dim elencoRuoli As New List(Of Tuple(Of Integer, String))()
                Using cmd As New SqliteCommand(caa.ccm.akD(), conn)
                    Using dr As SqliteDataReader = cmd.ExecuteReader()
                        While dr.Read()
                            elencoRuoli.Add(Tuple.Create(dr.GetInt32(0), Convert.ToString(dr.GetValue(1))))
                        End While
                    End Using
                End Using
                ' A single transaction means a failure leaves none of this run's rows.
                Using tx As SqliteTransaction = conn.BeginTransaction()
                    For Each ruolo In elencoRuoli
                        For Each modulo As String In Moduli
                            Dim perm = PermessiPredefiniti(ruolo.Item2, modulo)
                            Using cmd As New SqliteCommand(caa.ccm.akd(), conn, tx)
                                cmd.Parameters.AddWithValue(caa.ccm.dx(), ruolo.Item1)
                                cmd.Parameters.AddWithValue(caa.ccm.yO(), modulo)
                                ' Flags are stored as 1 or 0, and HaPermesso treats only 1 as
                                ' granted.
                                cmd.Parameters.AddWithValue(caa.ccm.dN(), If(perm.leggi, 1, 0))
                                cmd.Parameters.AddWithValue(caa.ccm.dl(), If(perm.modifica, 1, 0))
                                cmd.Parameters.AddWithValue(caa.ccm.bm(), If(perm.elimina, 1, 0))
                                cmd.ExecuteNonQuery()
                            End Using
                        Next
                    Next
                    tx.Commit()
                End Using
            End Using
        Catch
            ' Non bloccare l'avvio se la tabella non è ancora pronta.
        End Try
    End Sub

    ''' <summary>
    ''' Permessi di default per ruolo/modulo.
    ''' </summary>
    Public Function PermessiPredefiniti(ruolo As String, modulo As String) As (leggi As Boolean, modifica As Boolean, elimina As Boolean)
        Select Case ruolo
            Case caa.ccm.Yl()
                Return (True, True, True)

            Case caa.ccm.aKX()
                ' For every role except the first, modules not listed get no access.
                Select Case modulo
                    Case caa.ccm.bJ(), caa.ccm.cb(), caa.ccm.Sc(), caa.ccm.SD()
                        Return (True, True, True)
                    Case caa.ccm.Wp()
                        Return (True, True, False)
                    Case caa.ccm.aDl(), caa.ccm.aJs()
                        Return (True, True, False)
                    Case caa.ccm.aKw()
                        Return (True, False, False)
                    Case Else
                        Return (False, False, False)
                End Select

            Case caa.ccm.xm()
                Select Case modulo
                    Case caa.ccm.cb(), caa.ccm.Sc(), caa.ccm.SD()
                        Return (True, True, False)
                    Case caa.ccm.bJ(), caa.ccm.Wp(), caa.ccm.aDl()
                        Return (True, False, False)
                    Case Else
                        Return (False, False, False)
                End Select

            Case caa.ccm.aKx()
                Select Case modulo
                    Case caa.ccm.bJ(), caa.ccm.Wp(), caa.ccm.cb(), caa.ccm.aDl(),
                         caa.ccm.Sc(), caa.ccm.SD()
                        Return (True, False, False)
                    Case Else
                        Return (False, False, False)
                End Select

            Case Else
                ' Ruoli non definiti: predefinito sicuro = nessun accesso
                Return (False, False, False)
        End Select
    End Function


    ''' <summary>
    ''' Verifica se l'utente corrente ha il permesso richiesto sul modulo.
    ''' </summary>
    Public Function HaPermesso(modulo As String, azione As AzionePermesso) As Boolean
        ' Any action other than reading is refused unless the module is caa.ccm.aJs() or A.Licenza.Attiva()
        ' is True. This gate comes before the role check, so even role caa.ccm.Yl() gets False,
        ' for example for Modifica on caa.ccm.bJ() when A.Licenza.Attiva() is False.
        If azione <> AzionePermesso.Lettura AndAlso
           (Not String.Equals(modulo, caa.ccm.aJs(), StringComparison.OrdinalIgnoreCase) AndAlso
                                      Not A.Licenza.Attiva()) Then
            Return False
        End If
        ' Role caa.ccm.Yl() skips the table lookup.
        If String.Equals(A.DatabaseInit.CurrentRole, caa.ccm.Yl(), StringComparison.OrdinalIgnoreCase) Then Return True
        ' With no current user there is no lookup and no access.
        If String.IsNullOrEmpty(A.DatabaseInit.CurrentUser) Then Return False

        Dim colonna As String
        Select Case azione
            Case AzionePermesso.Lettura : colonna = caa.ccm.akE()
            Case AzionePermesso.Modifica : colonna = caa.ccm.ake()
            ' Every action other than Lettura and Modifica reads the delete column.
            Case Else : colonna = caa.ccm.akF()
        End Select

        ' colonna only ever holds one of the three fixed values above.
        Dim query As String = caa.ccm.akf() & colonna & caa.ccm.akG()

        Try
            Using conn As New SqliteConnection(A.DatabaseInit.ConnectionString)
                conn.Open()
                Using cmd As New SqliteCommand(query, conn)
                    cmd.Parameters.AddWithValue(caa.ccm.aIm(), A.DatabaseInit.CurrentUser)
                    cmd.Parameters.AddWithValue(caa.ccm.akg(), modulo)
                    Dim risultato = cmd.ExecuteScalar()
                    ' No row or a NULL value means denied.
                    If risultato Is Nothing OrElse risultato Is DBNull.Value Then Return False
                    Return Convert.ToInt32(risultato) = 1
                End Using
            End Using
        Catch
            ' Any database error also denies access.
            Return False
        End Try
    End Function

End Module
