' Sets up the database and permissions when the form loads, and requires the disclaimer to be
' accepted before anyone can log in; if it is refused, the application exits. A login checks the
' username and SHA-256 password hash against the database, records a session row and fills
' CurrentUser, CurrentFullName and CurrentRole. While the menu runs as a modal dialog the form
' stays hidden, then ChiudiSessione replaces those values and the form reappears. Failed attempts
' are counted across clicks, and reaching the limit ends the application.
Imports MacroMix.Dati
Imports A

Public Class Login
    Private Const MaxTentativi As Integer = 5
    ''' <summary>
    ''' Counts failures for the lifetime of the form and goes back to zero only on a successful
    ''' login.
    ''' </summary>
    Private TentativiFalliti As Integer = 0
    ''' <summary>
    ''' Stays False if anything in the Load setup throws, so the Finally in btnLogin_Click never
    ''' re-enables the button.
    ''' </summary>
    Private DisclaimerAccettato As Boolean = False

    Private Sub Login_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.FormBorderStyle = FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        txtPassword.UseSystemPasswordChar = True
        Me.AcceptButton = btnLogin
        ' --- STILE APP ---
        ApplicaStile(Me, mj, Trad(aIj))
        StileBottone(btnLogin, TipoBottone.Primario)
        CreaCard(Me, txtUsername, txtPassword, btnLogin)
        Label2.ForeColor = TemaGrigio
        ' ------------------
        Me.ActiveControl = txtUsername

        btnLogin.Text = Trad(aIK)
        txtUsername.AccessibleDescription = Trad(aIk)
        txtPassword.AccessibleDescription = Trad(aIL)
        Try
            ' ── Assicura struttura DB e permessi prima di usare l'app
            InizializzaDatabase()
            Permessi.CreaTabellaPermessi()
            Permessi.AssegnaPermessiPredefinitiMancanti()
            ' ── DISCLAIMER
            Dim acc As Boolean
            ' The connection returned by DatabaseUtenti is already open, and this Using disposes
            ' it after the disclaimer check.
            Using connessione = DatabaseUtenti()
                acc = TestoDisclaimer.AssicuraDisclaimerAccettato(connessione)
            End Using
            If Not acc Then
                Application.Exit() : Return
            End If
            DisclaimerAccettato = True
        Catch ex As Exception
            MessageBox.Show(ex.Message, Trad(aIl), MessageBoxButtons.OK, MessageBoxIcon.Error)
            btnLogin.Enabled = False
        End Try
    End Sub

    ''' <summary>
    ''' Opens the connection and runs the dr command on it before returning it, so the caller owns
    ''' the open connection and must dispose it.
    ''' </summary>
    Private Function DatabaseUtenti() As SqliteConnection
        Dim conn As New SqliteConnection(ConnectionString)
        conn.Open()

        Using cmd As New SqliteCommand(dr, conn)
            cmd.ExecuteNonQuery()
        End Using

        Return conn
    End Function

    Private Async Sub btnLogin_Click(sender As Object, e As EventArgs) Handles btnLogin.Click
        Dim username = txtUsername.Text.Trim()
        Dim password = txtPassword.Text
        If username.Length = 0 Then
            MessageBox.Show(Trad(aMi))
            txtUsername.Focus()
            Return
        End If
        If password.Length = 0 Then
            MessageBox.Show(Trad(aMm)) : txtPassword.Focus() : Return
        End If
        ' Disabling the button stops repeat clicks while the check and the awaited delay are
        ' running.
        btnLogin.Enabled = False
        Try
            If Login(username, password) Then
                TentativiFalliti = 0
                txtPassword.Clear()
                Hide()
                Using frmMenu As New Menu()
                    frmMenu.ShowDialog()
                End Using
                ChiudiSessione()
                txtUsername.Clear()
                Show()
                txtUsername.Focus()
            Else
                TentativiFalliti += 1
                ' With MaxTentativi at 5, failures one to four show a warning after a one-second
                ' wait, and the fifth failure closes the application.
                If TentativiFalliti >= MaxTentativi Then
                    MessageBox.Show(Trad(aMs),
                        Trad(aMq), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Application.Exit()
                Else
                    Await Task.Delay(1000)
                    MessageBox.Show(Trad(aMw), Trad(aMq), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    txtPassword.Clear() : txtPassword.Focus()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, Trad(alT), MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Re-enables the button only when the disclaimer was accepted, whether or not the
            ' attempt succeeded.
            btnLogin.Enabled = DisclaimerAccettato
        End Try
    End Sub

#Region "Auth"
    ' Funzione di login
    Private Function Login(username As String, password As String) As Boolean
        Dim SelezionaUtente As String = aIM
        Dim userID As Long
        Dim nome, cognome, ruolo As String
        Using connessione = New SqliteConnection(ConnectionString)
            connessione.Open()
            Using cmd As New SqliteCommand(SelezionaUtente, connessione)
                cmd.Parameters.AddWithValue(aIm, username)
                cmd.Parameters.AddWithValue(aIN, HashSha256(password))
                Using reader As SqliteDataReader = cmd.ExecuteReader()
                    ' Returning inside the Using blocks disposes the reader, command and
                    ' connection, so no session row is written for an unknown user.
                    If Not reader.Read() Then Return False
                    ' Reads the columns by position, so the query in aIM must return id, first
                    ' name, surname and role in that order.
                    userID = reader.GetInt64(0) : nome = reader.GetString(1) : cognome = reader.GetString(2) :
                        ruolo = reader.GetString(3)
                End Using
            End Using
            ' Writes the session row on the same connection, using the current local time
            ' formatted with bP and the id read above.
            Using cmdsession As New SqliteCommand(aIn, connessione)
                cmdsession.Parameters.AddWithValue(aIO, DateTime.Now.ToString(bP))
                cmdsession.Parameters.AddWithValue(Cr, userID)
                cmdsession.ExecuteNonQuery()
            End Using
        End Using
        ' The shared user state is set only after the session row has been written.
        CurrentUser = username
        CurrentFullName = nome & " " & cognome
        CurrentRole = ruolo
        Return True
    End Function
    ''' <summary>
    ''' Runs after the menu dialog closes and overwrites the three values that Login set.
    ''' </summary>
    Private Sub ChiudiSessione()
        CurrentUser = caa.ccm.Bv()
        CurrentFullName = caa.ccm.Bv()
        CurrentRole = caa.ccm.Bv()
    End Sub
#End Region
End Class
