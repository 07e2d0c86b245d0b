' Implements a Windows Forms screen for managing application users and their per-module read, edit
' and delete permissions, stored in a SQLite database. Load checks the current role and localizes
' the UI, then CaricaGrigliaUtenti fills the user grid and selects a row, which CaricaUtente loads
' into the edit fields and, through CaricaPermessi, into the permission grid. Salva and Elimina
' each open their own connection and do their checks, writes and log entry in one transaction,
' then reload the grid. The _stoSelezionando flag stops the grid and combo change handlers from
' reloading or re-applying presets while code fills the controls.
Imports MacroMix.Dati

Public Class FrmGestioneUtenti

    ''' <summary>
    ''' Id of the user shown in the edit fields; 0 means new-user mode, which Salva turns into an
    ''' INSERT instead of an UPDATE.
    ''' </summary>
    Private _idUtenteSelezionato As Long = 0
    ''' <summary>
    ''' Set while code fills the grid, the fields or the role combo, so dgvUtenti_SelectionChanged
    ''' and cboRuolo_SelectedIndexChanged ignore the events this fires. Each setter resets it in a
    ''' Finally block.
    ''' </summary>
    Private _stoSelezionando As Boolean = False

    Public Sub New()
        InitializeComponent()

    End Sub

    Private Sub FrmGestioneUtenti_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Only a current role equal to caa.ccm.Yl, ignoring case, may open this form; any other
        ' role gets a warning and the form closes.
        If Not String.Equals(A.DatabaseInit.CurrentRole, caa.ccm.Yl, StringComparison.OrdinalIgnoreCase) Then
            System.Windows.Forms.MessageBox.Show(Traduzioni.Trad(caa.ccm.YM), Traduzioni.Trad(caa.ccm.Ne), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' Close is posted with BeginInvoke so it runs after the Load handler has returned,
            ' rather than from inside it.
            Me.BeginInvoke(New Action(Sub() Me.Close()))
            Return
        End If
        StileApp.ApplicaStile(Me, Traduzioni.Trad(caa.ccm.Ym), Traduzioni.Trad(caa.ccm.YN))

        Me.WindowState = FormWindowState.Maximized

        StileApp.StileBottone(btnSalva, TipoBottone.Primario)
        StileApp.StileBottone(btnNuovo, TipoBottone.Secondario)
        StileApp.StileBottone(btnPreset, TipoBottone.Secondario)
        StileApp.StileBottone(btnElimina, TipoBottone.Pericolo)

        ' Popola la combo ruoli una sola volta
        cboRuolo.Items.AddRange(Permessi.Ruoli)

        ' Intestazioni localizzate
        colUtID.HeaderText = Traduzioni.Trad(caa.ccm.Yn)
        colUtUsername.HeaderText = Traduzioni.Trad(caa.ccm.YO)
        colUtNome.HeaderText = Traduzioni.Trad(caa.ccm.Yo)
        colUtRuolo.HeaderText = Traduzioni.Trad(caa.ccm.YP)
        colUtAttivo.HeaderText = Traduzioni.Trad(caa.ccm.Yp)
        colUtAccesso.HeaderText = Traduzioni.Trad(caa.ccm.YQ)
        grpPermessi.Text = Traduzioni.Trad(caa.ccm.Yq)
        colPModulo.HeaderText = Traduzioni.Trad(caa.ccm.YR)
        colPChiave.HeaderText = Traduzioni.Trad(caa.ccm.Yr)
        colPLeggi.HeaderText = Traduzioni.Trad(caa.ccm.YS)
        colPModifica.HeaderText = Traduzioni.Trad(caa.ccm.Ys)
        colPElimina.HeaderText = Traduzioni.Trad(caa.ccm.YT)
        btnElimina.Text = Traduzioni.Trad(caa.ccm.Yt)
        btnSalva.Text = Traduzioni.Trad(caa.ccm.YU)
        btnNuovo.Text = Traduzioni.Trad(caa.ccm.Yu)
        btnPreset.Text = Traduzioni.Trad(caa.ccm.YV)
        grpUtente.Text = Traduzioni.Trad(caa.ccm.Yv)
        lblUsername.Text = Traduzioni.Trad(caa.ccm.YW)
        lblNome.Text = Traduzioni.Trad(caa.ccm.Yw)
        lblRuolo.Text = Traduzioni.Trad(caa.ccm.YX)
        chkAttivo.Text = Traduzioni.Trad(caa.ccm.Yx)
        lblPassword.Text = Traduzioni.Trad(caa.ccm.YY)
        lblConferma.Text = Traduzioni.Trad(caa.ccm.Yy)
        lblInfoPassword.Text = Traduzioni.Trad(caa.ccm.YZ)

        Try
            ' The permissions table must exist before CaricaGrigliaUtenti, because selecting the
            ' first user reads it through CaricaPermessi. Any failure here shows the message and
            ' closes the form.
            Permessi.CreaTabellaPermessi()
            CaricaGrigliaUtenti(0)
        Catch ex As Exception
            MessageBox.Show(ex.Message, Traduzioni.Trad(caa.ccm.Yz),
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.BeginInvoke(New Action(Sub() Me.Close()))
        End Try
    End Sub

    ' --------------------------------------------------------
    ' Apertura connessione DB
    ' --------------------------------------------------------
    Private Function ApriConnessione() As SqliteConnection
        ' Each call returns a new open connection that the caller owns and must dispose. Every
        ' caller wraps it in Using.
        Dim conn As New SqliteConnection(A.DatabaseInit.ConnectionString)
        conn.Open()
        ' The caa.ccm.dr statement runs once on every new connection before it is handed out, so
        ' all later commands run with it applied.
        Using wPRAGMA As New SqliteCommand(caa.ccm.dr, conn)

            wPRAGMA.ExecuteNonQuery()

        End Using
        Return conn
    End Function

    ' --------------------------------------------------------
    ' Ricarica griglia utenti. Se idSelezionare > 0 lo seleziona.
    ' --------------------------------------------------------
    Private Sub CaricaGrigliaUtenti(Optional idSelezionare As Long = 0)
        ' Rows.Clear and Rows.Add raise SelectionChanged, and the flag stops each of those events
        ' from calling CaricaUtente.
        _stoSelezionando = True
        Try
            dgvUtenti.Rows.Clear()

            Using wConn = ApriConnessione()

                Using wCmd As New SqliteCommand(caa.ccm.yA, wConn)

                    Using wRd = wCmd.ExecuteReader()

                        While wRd.Read()
                            ' Reader columns by position: 0 is the Int64 id, 1 to 3 are strings, 4
                            ' is an integer flag where only 1 maps to the yB text and any other
                            ' value maps to ya, and 5 is a string.
                            dgvUtenti.Rows.Add(
                                wRd.GetInt64(0),
                                wRd.GetString(1),
                                wRd.GetString(2),
                                wRd.GetString(3),
                                If(wRd.GetInt32(4) = 1, Traduzioni.Trad(caa.ccm.yB), Traduzioni.Trad(caa.ccm.ya)),
                                wRd.GetString(5)
                            )
                        End While
                    End Using
                End Using
            End Using
        Finally
            ' The flag is reset before the selection below, so the selection calls that follow are
            ' no longer suppressed.
            _stoSelezionando = False
        End Try

        ' Deseleziona tutto, poi seleziona la riga richiesta
        dgvUtenti.ClearSelection()
        ' A requested id that is not in the grid, such as a user removed meanwhile, falls through
        ' to the first-row case.
        If idSelezionare > 0 Then
            For Each wRow As DataGridViewRow In dgvUtenti.Rows
                ' On a match the code also moves CurrentCell and loads that user directly, then
                ' returns so the first-row fallback is skipped.
                If Convert.ToInt64(wRow.Cells(colUtID.Index).Value) = idSelezionare Then
                    wRow.Selected = True
                    dgvUtenti.CurrentCell = wRow.Cells(colUtUsername.Index)
                    CaricaUtente(idSelezionare)
                    Return
                End If
            Next
        End If

        ' Nessuna selezione richiesta o riga non trovata: seleziona la prima se esiste
        If dgvUtenti.Rows.Count > 0 Then
            ' With no id requested, the first row is selected and loaded. An empty table switches
            ' to new-user mode, so the edit fields never show a stale user.
            dgvUtenti.Rows(0).Selected = True
            dgvUtenti.CurrentCell = dgvUtenti.Rows(0).Cells(colUtUsername.Index)
            CaricaUtente(Convert.ToInt64(dgvUtenti.Rows(0).Cells(colUtID.Index).Value))
        Else
            ModalitaNuovo()
        End If
    End Sub

    Private Sub dgvUtenti_SelectionChanged(sender As Object, e As EventArgs) Handles dgvUtenti.SelectionChanged
        If _stoSelezionando Then Exit Sub
        If dgvUtenti.SelectedRows.Count = 0 Then Exit Sub
        ' With one or more selected rows, only the first one in SelectedRows is loaded.
        Dim wID = Convert.ToInt64(dgvUtenti.SelectedRows(0).Cells(colUtID.Index).Value)
        CaricaUtente(wID)
    End Sub

    ' --------------------------------------------------------
    ' Carica utente e permessi negli elementi UI
    ' --------------------------------------------------------
    Private Sub CaricaUtente(idUtente As Long)
        ' Setting cboRuolo.SelectedItem below would otherwise fire cboRuolo_SelectedIndexChanged
        ' and overwrite the stored permissions with the role preset.
        _stoSelezionando = True
        Try
            Using wConn = ApriConnessione()
                Using wCmdU As New SqliteCommand(caa.ccm.yb, wConn)
                    wCmdU.Parameters.AddWithValue(caa.ccm.Cr, idUtente)
                    Using wRdU = wCmdU.ExecuteReader()
                        ' When no record is found, Return leaves _idUtenteSelezionato and the
                        ' fields unchanged, and Finally still clears the flag.
                        If Not wRdU.Read() Then Return

                        ' The id is stored only after the record is found, so a failed lookup
                        ' keeps the previous user as the save target.
                        _idUtenteSelezionato = idUtente

                        txtUsername.Text = wRdU.GetString(0)
                        txtNome.Text = wRdU.GetString(1)
                        ' If the stored role is not one of Permessi.Ruoli, the combo keeps no
                        ' matching item, and Salva later sees no selection.
                        cboRuolo.SelectedItem = wRdU.GetString(2)
                        chkAttivo.Checked = wRdU.GetInt32(3) = 1
                    End Using
                End Using
                ' The same open connection is reused for the permissions, after the user reader
                ' has been disposed.
                CaricaPermessi(wConn, idUtente)
            End Using

            txtPassword.Clear()
            txtConferma.Clear()

            lblInfoPassword.Text = Traduzioni.Trad(caa.ccm.yC)

            ' The reserved username caa.ccm.yc cannot be renamed. Salva also requires that user to
            ' keep the Yl role and stay active.
            txtUsername.ReadOnly = String.Equals(txtUsername.Text, caa.ccm.yc, StringComparison.OrdinalIgnoreCase)

            ' Whether the permission grid is editable depends on the loaded role, so this runs
            ' after the combo is set.
            AggiornaStatoAdmin()
        Finally
            _stoSelezionando = False
        End Try
    End Sub

    ''' <summary>
    ''' Builds one permission row for each entry in Permessi.Moduli, whatever rows the database
    ''' holds.
    ''' </summary>
    Private Sub CaricaPermessi(conn As SqliteConnection, idUtente As Long)
        dgvPermessi.Rows.Clear()

        ' Maps a module key to its three flags. A key read twice keeps its last row, and database
        ' keys not in Permessi.Moduli are never shown.
        Dim wMap As New Dictionary(Of String, (Leggi As Boolean, Modifica As Boolean, Elimina As Boolean))

        Using wCmd As New SqliteCommand(caa.ccm.yD, conn)

            wCmd.Parameters.AddWithValue(caa.ccm.Cr, idUtente)
            Using wRd = wCmd.ExecuteReader()

                While wRd.Read()
                    ' Only the stored value 1 counts as granted; any other integer reads as False.
                    wMap(wRd.GetString(0)) = (wRd.GetInt32(1) = 1, wRd.GetInt32(2) = 1, wRd.GetInt32(3) = 1)
                End While
            End Using
        End Using

        For Each wModulo In Permessi.Moduli
            Dim wP As (Leggi As Boolean, Modifica As Boolean, Elimina As Boolean)
            wP = Nothing
            ' A module with no stored row keeps the default tuple, so all three of its boxes show
            ' unchecked.
            wMap.TryGetValue(wModulo, wP)
            dgvPermessi.Rows.Add(
                Permessi.EtichetteModuli(wModulo),
                wModulo,
                wP.Leggi,
                wP.Modifica,
                wP.Elimina
            )
        Next
    End Sub

    ' --------------------------------------------------------
    ' Modalità nuovo utente
    ' --------------------------------------------------------
    Private Sub btnNuovo_Click(sender As Object, e As EventArgs) Handles btnNuovo.Click
        ModalitaNuovo()
    End Sub

    ''' <summary>
    ''' Resets the form for a new user. It is used by the New button and by CaricaGrigliaUtenti when
    ''' the table is empty.
    ''' </summary>
    Private Sub ModalitaNuovo()
        _stoSelezionando = True
        Try
            ' Id 0 makes the next Salva insert a new user, requires a password, and skips the
            ' last-admin check.
            _idUtenteSelezionato = 0
            txtUsername.ReadOnly = False
            txtUsername.Clear()
            txtNome.Clear()
            txtPassword.Clear()
            txtConferma.Clear()
            chkAttivo.Checked = True

            ' The combo event is suppressed here. The preset for this default role is applied
            ' explicitly after the Finally block instead.
            cboRuolo.SelectedItem = caa.ccm.xm

            lblInfoPassword.Text = Traduzioni.Trad(caa.ccm.yd)

            dgvUtenti.ClearSelection()
            dgvPermessi.Rows.Clear()

            For Each wModulo In Permessi.Moduli
                dgvPermessi.Rows.Add(
                    Permessi.EtichetteModuli(wModulo),
                    wModulo, False, False, False
                )
            Next
        Finally
            _stoSelezionando = False
        End Try

        ' Preset del ruolo applicato fuori dal blocco _stoSelezionando
        AplicaPresetRuolo()
        ' Focus goes to the username, the first field that Salva validates.
        txtUsername.Focus()
    End Sub

    ' --------------------------------------------------------
    ' Preset permessi per ruolo
    ' --------------------------------------------------------
    Private Sub cboRuolo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboRuolo.SelectedIndexChanged
        ' Ignores role changes made by code, so loading a user never replaces that user's saved
        ' permissions with defaults.
        If _stoSelezionando Then Exit Sub
        AplicaPresetRuolo()
    End Sub

    Private Sub btnPreset_Click(sender As Object, e As EventArgs) Handles btnPreset.Click
        AplicaPresetRuolo()
    End Sub

    ''' <summary>
    ''' A checkbox cell normally commits only when the cell loses focus. Committing on every dirty
    ''' change keeps the cell Value current for AplicaPresetRuolo and SalvaPermessi.
    ''' </summary>
    Private Sub dgvPermessi_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles dgvPermessi.CurrentCellDirtyStateChanged
        If dgvPermessi.IsCurrentCellDirty Then
            ' Commits the pending edit to the cell value as soon as the box is clicked.
            dgvPermessi.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
    End Sub

    ''' <summary>
    ''' Overwrites every permission row with Permessi.PermessiPredefiniti for the selected role and
    ''' the row's module key, discarding manual changes.
    ''' </summary>
    Private Sub AplicaPresetRuolo()
        ' With no role selected, the grid is left untouched.
        If cboRuolo.SelectedItem Is Nothing Then Exit Sub
        Dim wRuolo = cboRuolo.SelectedItem.ToString()

        For Each riga As DataGridViewRow In dgvPermessi.Rows
            Dim wP = Permessi.PermessiPredefiniti(wRuolo, riga.Cells(colPChiave.Index).Value.ToString())
            riga.Cells(colPLeggi.Index).Value = wP.Leggi
            riga.Cells(colPModifica.Index).Value = wP.Modifica
            riga.Cells(colPElimina.Index).Value = wP.Elimina
        Next

        ' The preset may have switched to or from the Yl role, so the grid's enabled state is
        ' refreshed here.
        AggiornaStatoAdmin()
    End Sub

    ' --------------------------------------------------------
    ' Aggiorna lo stato della griglia permessi: admin = read-only
    ' --------------------------------------------------------
    Private Sub AggiornaStatoAdmin()
        ' The comparison is case-sensitive, unlike the role check in Load. With no selection, the
        ' null-conditional gives Nothing, which is not equal, so the grid stays enabled.
        Dim wIsAdmin = (cboRuolo.SelectedItem?.ToString() = caa.ccm.Yl)
        dgvPermessi.Enabled = Not wIsAdmin
        btnPreset.Enabled = Not wIsAdmin
    End Sub

    ' --------------------------------------------------------
    ' Salva
    ' --------------------------------------------------------
    Private Sub btnSalva_Click(sender As Object, e As EventArgs) Handles btnSalva.Click
        Salva()
    End Sub

    ''' <summary>
    ''' Order: field validation, reserved-user rule, licence check, then one transaction for the
    ''' last-admin check, the user write, the permissions and the log. Any failed check exits before
    ''' anything is written.
    ''' </summary>
    Private Sub Salva()
        Dim wUsername = txtUsername.Text.Trim()
        Dim wNome = txtNome.Text.Trim()
        ' With no role selected, the role falls back to caa.ccm.Bv, which the length check below
        ' then tests.
        Dim wRuolo As String = If(cboRuolo.SelectedItem?.ToString(), caa.ccm.Bv)
        Dim wAttivo = chkAttivo.Checked
        Dim wNuovoUtente = (_idUtenteSelezionato = 0)
        Dim wPassword = txtPassword.Text

        'validazione
        If wUsername.Length = 0 Then

            MostraErrore(Traduzioni.Trad(caa.ccm.yE))
            txtUsername.Focus()
            Exit Sub

        End If

        If wUsername.Contains(caa.ccm.dw) Then

            MostraErrore(Traduzioni.Trad(caa.ccm.ye))
            txtUsername.Focus()
            Exit Sub

        End If

        If wRuolo.Length = 0 Then

            MostraErrore(Traduzioni.Trad(caa.ccm.yF))
            Exit Sub

        End If

        ' A password is required for a new user but optional on edit. For example, editing id 5
        ' with an empty box skips both checks and keeps the stored hash. Any non-empty entry must
        ' be at least 8 characters and match the confirmation.
        If wNuovoUtente OrElse wPassword.Length > 0 Then

            If wPassword.Length < 8 Then

                MostraErrore(Traduzioni.Trad(caa.ccm.yf))
                txtPassword.Focus()
                Exit Sub

            End If

            If wPassword <> txtConferma.Text Then

                MostraErrore(Traduzioni.Trad(caa.ccm.yG))
                txtConferma.Focus()
                Exit Sub

            End If

        End If
        ' Username riservato
        If String.Equals(wUsername, caa.ccm.yc, StringComparison.OrdinalIgnoreCase) Then

            ' The reserved user can be saved only with the Yl role and as active.
            If wRuolo <> caa.ccm.Yl OrElse Not wAttivo Then

                MostraErrore(Traduzioni.Trad(caa.ccm.yg))
                Exit Sub

            End If

        End If

        ' This runs only when saving as active. A False result stops the save; PuoAggiungere shows
        ' its own message. Users are the trial's per-parent limit, hence TipoLimite.Elementi.
        If wAttivo AndAlso Not A.Licenza.PuoAggiungere(A.Licenza.TipoLimite.Elementi, 1, CInt(_idUtenteSelezionato)) Then
            Exit Sub
        End If

        ' wIDSalvato starts as the edited id and is replaced by the new row id after an INSERT.
        Try
            Dim wIDSalvato As Long = _idUtenteSelezionato

            Using wConn = ApriConnessione()

                ' The last-admin check runs inside the same transaction as the writes, so both
                ' work on the same database state.
                Using wTran = wConn.BeginTransaction()

                    ' Verifica ultimo admin attivo (solo se già esiste)
                    If Not wNuovoUtente Then
                        ' The check is needed only when the edited user leaves the Yl role or is
                        ' deactivated.
                        If wRuolo <> caa.ccm.Yl OrElse Not wAttivo Then
                            ' The save is blocked when VerificaUltimoAdmin reports a count above 0
                            ' for this id and no other counted users remain. For example, counts
                            ' of 1 and 0 block it, while 1 and 2 allow it.
                            If VerificaUltimoAdmin(wConn, wTran, _idUtenteSelezionato) AndAlso
                           ContaAdminAttivi(wConn, wTran, _idUtenteSelezionato) = 0 Then
                                MostraErrore(Traduzioni.Trad(caa.ccm.yH))

                                ' The rollback happens before Exit Sub; disposing the connection
                                ' then ends the session with nothing written.
                                wTran.Rollback()

                                Exit Sub

                            End If

                        End If

                    End If

                    If wNuovoUtente Then

                        ' INSERT: esegui e recupera l'ID subito dopo
                        Using wIns As New SqliteCommand(caa.ccm.yh, wConn, wTran)

                            wIns.Parameters.AddWithValue(caa.ccm.dx, wUsername)
                            wIns.Parameters.AddWithValue(caa.ccm.yI, A.DatabaseInit.HashSha256(wPassword))
                            wIns.Parameters.AddWithValue(caa.ccm.bo, wNome)
                            wIns.Parameters.AddWithValue(caa.ccm.bO, wRuolo)
                            wIns.Parameters.AddWithValue(caa.ccm.bq, If(wAttivo, 1, 0))

                            wIns.ExecuteNonQuery()

                        End Using

                        ' Runs on the same connection and transaction directly after the insert,
                        ' and its scalar result becomes the id used for the permissions and the
                        ' log.
                        Using wIDCmd As New SqliteCommand(caa.ccm.bI, wConn, wTran)
                            wIDSalvato = Convert.ToInt64(wIDCmd.ExecuteScalar())

                        End Using

                    Else

                        ' UPDATE: Prepara la query in base alla presenza o meno della password
                        Dim wSql As String = caa.ccm.yi &
                           If(wPassword.Length > 0, caa.ccm.yJ, caa.ccm.Bv) &
                           caa.ccm.yj
                        ' The SQL is built from fragments: yJ is placed in the middle only when a
                        ' new password was typed, and the yI hash parameter is added only in that
                        ' case.
                        Using wUpd As New SqliteCommand(wSql, wConn, wTran)

                            wUpd.Parameters.AddWithValue(caa.ccm.dx, wUsername)
                            wUpd.Parameters.AddWithValue(caa.ccm.bo, wNome)
                            wUpd.Parameters.AddWithValue(caa.ccm.bO, wRuolo)
                            wUpd.Parameters.AddWithValue(caa.ccm.bq, If(wAttivo, 1, 0))
                            wUpd.Parameters.AddWithValue(caa.ccm.Cr, _idUtenteSelezionato)

                            If wPassword.Length > 0 Then
                                wUpd.Parameters.AddWithValue(caa.ccm.yI, A.DatabaseInit.HashSha256(wPassword))

                            End If
                            wUpd.ExecuteNonQuery()

                        End Using

                    End If

                    ' Salva permessi
                    SalvaPermessi(wConn, wTran, wIDSalvato, wRuolo)

                    ' The log entry joins the username and role, and ends with yk only when a
                    ' password was set. It is written in the same transaction, so it is kept or
                    ' discarded together with the user change.
                    ScriviLog(wConn, wTran, If(wNuovoUtente, caa.ccm.bi, caa.ccm.br),
                                    wIDSalvato, caa.ccm.yK & wUsername & caa.ccm.ez &
                                    wRuolo & caa.ccm.bH & If(wPassword.Length > 0, caa.ccm.yk, caa.ccm.Bv))

                    ' Nothing is stored until this commit. Any exception before it leaves the
                    ' transaction uncommitted when it is disposed.
                    wTran.Commit()

                End Using
            End Using

            ' The reload runs after the connection is closed and re-selects the saved user,
            ' including a newly inserted one.
            CaricaGrigliaUtenti(wIDSalvato)
            MessageBox.Show(Traduzioni.Trad(caa.ccm.yL),
                            Traduzioni.Trad(caa.ccm.yl),
                            MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As SqliteException When ex.SqliteErrorCode = 19
            ' 19 is SQLite's constraint-violation result code, reported here with its own message
            ' rather than the raw exception text.
            MostraErrore(Traduzioni.Trad(caa.ccm.yM))

        Catch ex As Exception
            MessageBox.Show(ex.Message, Traduzioni.Trad(caa.ccm.ym),
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces all permission rows of the user with the current grid contents, using the caller's
    ''' transaction.
    ''' </summary>
    Private Sub SalvaPermessi(conn As SqliteConnection, tran As SqliteTransaction,
                          idUtente As Long, ruolo As String)
        ' Elimina tutti i permessi e reinserisce
        Using wDel As New SqliteCommand(caa.ccm.yN, conn, tran)
            wDel.Parameters.AddWithValue(caa.ccm.Cr, idUtente)
            ' The user's existing rows are deleted first, so a module no longer in the grid leaves
            ' no row behind.
            wDel.ExecuteNonQuery()
        End Using

        For Each riga As DataGridViewRow In dgvPermessi.Rows
            Dim wModulo = riga.Cells(colPChiave.Index).Value.ToString()

            ' Admin ha sempre tutti i permessi
            Dim wLeggi, wModifica, wElimina As Boolean
            ' For the Yl role all three flags are stored as True, whatever the disabled grid
            ' shows.
            If ruolo = caa.ccm.Yl Then
                wLeggi = True : wModifica = True : wElimina = True
            Else
                wLeggi = Convert.ToBoolean(riga.Cells(colPLeggi.Index).Value)
                wModifica = Convert.ToBoolean(riga.Cells(colPModifica.Index).Value)
                wElimina = Convert.ToBoolean(riga.Cells(colPElimina.Index).Value)

                ' Modifica ed Elimina implicano Leggi
                If wModifica OrElse wElimina Then
                    ' Edit or Delete without Read is stored with Read as well. For example,
                    ' unchecked Read with checked Delete is saved as 1, 0, 1.
                    wLeggi = True
                End If
            End If

            ' One INSERT per grid row, each with its own command in the same transaction.
            Using wIns As New SqliteCommand(caa.ccm.yn, conn, tran)

                wIns.Parameters.AddWithValue(caa.ccm.dx, idUtente)
                wIns.Parameters.AddWithValue(caa.ccm.yO, wModulo)
                wIns.Parameters.AddWithValue(caa.ccm.dN, If(wLeggi, 1, 0))
                wIns.Parameters.AddWithValue(caa.ccm.cA, If(wModifica, 1, 0))
                wIns.Parameters.AddWithValue(caa.ccm.bm, If(wElimina, 1, 0))
                wIns.ExecuteNonQuery()

            End Using
        Next
    End Sub

    ' --------------------------------------------------------
    ' Elimina
    ' --------------------------------------------------------
    Private Sub btnElimina_Click(sender As Object, e As EventArgs) Handles btnElimina.Click
        Elimina()
    End Sub

    ''' <summary>
    ''' Deletes the selected user after guards and a confirmation, under the same last-admin rule as
    ''' Salva.
    ''' </summary>
    Private Sub Elimina()
        ' In new-user mode there is no saved record to delete.
        If _idUtenteSelezionato = 0 Then

            MostraErrore(Traduzioni.Trad(caa.ccm.yo))
            Exit Sub

        End If

        Dim wUsername = txtUsername.Text.Trim()

        If String.Equals(wUsername, caa.ccm.yc, StringComparison.OrdinalIgnoreCase) Then

            MostraErrore(Traduzioni.Trad(caa.ccm.yP))
            Exit Sub

        End If

        ' The logged-in user cannot delete their own account. The name comparison ignores case.
        If String.Equals(wUsername, A.DatabaseInit.CurrentUser, StringComparison.OrdinalIgnoreCase) Then

            MostraErrore(Traduzioni.Trad(caa.ccm.yp))
            Exit Sub

        End If

        ' Button2 makes No the default, so pressing Enter cancels the deletion.
        If MessageBox.Show(Traduzioni.Trad(caa.ccm.yQ) & wUsername & Traduzioni.Trad(caa.ccm.yq) &
                           caa.ccm.cJ & Traduzioni.Trad(caa.ccm.yR),
                           Traduzioni.Trad(caa.ccm.yr),
                           MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                           MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Exit Sub

        Try

            Using wConn = ApriConnessione()

                Using wTran = wConn.BeginTransaction()

                    ' The delete is refused when VerificaUltimoAdmin counts this user and
                    ' ContaAdminAttivi finds no others.
                    If VerificaUltimoAdmin(wConn, wTran, _idUtenteSelezionato) AndAlso
                       ContaAdminAttivi(wConn, wTran, _idUtenteSelezionato) = 0 Then
                        MostraErrore(Traduzioni.Trad(caa.ccm.yH))
                        wTran.Rollback()
                        Exit Sub

                    End If

                    ' Only the user row is deleted here by its id.
                    Using wDel As New SqliteCommand(caa.ccm.yS, wConn, wTran)
                        wDel.Parameters.AddWithValue(caa.ccm.Cr, _idUtenteSelezionato)
                        wDel.ExecuteNonQuery()
                    End Using

                    ScriviLog(wConn, wTran, caa.ccm.qQ, _idUtenteSelezionato,
                                    caa.ccm.yK & wUsername)

                    wTran.Commit()

                End Using
            End Using

            ' The reload runs without an id, so it selects the first remaining user or switches to
            ' new-user mode.
            CaricaGrigliaUtenti()

        Catch ex As Exception

            MessageBox.Show(ex.Message, Traduzioni.Trad(caa.ccm.ys),
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ' --------------------------------------------------------
    ' Verifica ultimo admin
    ' --------------------------------------------------------
    Private Function VerificaUltimoAdmin(conn As SqliteConnection, tran As SqliteTransaction, idUtente As Long) As Boolean
        ' Runs caa.ccm.yT for the given id inside the caller's transaction.
        Using wCmd As New SqliteCommand(caa.ccm.yT, conn, tran)

            wCmd.Parameters.AddWithValue(caa.ccm.Cr, idUtente)
            ' Returns True for any count above 0, for example 1 or 3.
            Return Convert.ToInt32(wCmd.ExecuteScalar()) > 0

        End Using
    End Function

    ''' <summary>
    ''' Counts the rows the yt query matches with esclusoID as its parameter, inside the caller's
    ''' transaction, for the last-admin checks.
    ''' </summary>
    Private Function ContaAdminAttivi(conn As SqliteConnection, tran As SqliteTransaction, esclusoID As Long) As Integer
        Using wCmd As New SqliteCommand(caa.ccm.yt, conn, tran)

            wCmd.Parameters.AddWithValue(caa.ccm.Cr, esclusoID)
            Return Convert.ToInt32(wCmd.ExecuteScalar())

        End Using
    End Function

    ' --------------------------------------------------------
    ' Helper: scrittura log
    ' --------------------------------------------------------
    Private Sub ScriviLog(conn As SqliteConnection, tran As SqliteTransaction,
                            tipo As String, idEntita As Long, descrizione As String)
        ' The log row is written in the caller's transaction, so it is rolled back together with
        ' the change it records.
        Using wCmd As New SqliteCommand(caa.ccm.yU, conn, tran)

            ' The timestamp is local time, formatted with caa.ccm.bP.
            wCmd.Parameters.AddWithValue(caa.ccm.bm, Date.Now.ToString(caa.ccm.bP))
            ' When there is no current user, caa.ccm.Bv is written instead.
            wCmd.Parameters.AddWithValue(caa.ccm.dx, If(A.DatabaseInit.CurrentUser, caa.ccm.Bv))
            wCmd.Parameters.AddWithValue(caa.ccm.bN, tipo)
            wCmd.Parameters.AddWithValue(caa.ccm.bO, idEntita)
            wCmd.Parameters.AddWithValue(caa.ccm.bo, descrizione)
            wCmd.ExecuteNonQuery()

        End Using
    End Sub

    ''' <summary>
    ''' Validation messages are shown as a warning box captioned with the Ym text, which Load also
    ''' passes to ApplicaStile.
    ''' </summary>
    Private Sub MostraErrore(parMessaggio As String)
        MessageBox.Show(parMessaggio, Traduzioni.Trad(caa.ccm.Ym), MessageBoxButtons.OK, MessageBoxIcon.Warning)
    End Sub

End Class
