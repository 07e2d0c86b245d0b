' Builds and drives the main window shown after login. On load it fills the user labels,
' translates the captions, sets which buttons are visible from permissions and the owner role, and
' then builds the dashboard. RicaricaDashboard calls CaricaKpiMenu, which reads counts,
' last-access data and audit rows from SQLite and the newest backup file from disk into a MenuKpi.
' It then rebuilds the KPI cards and the info panels from that object. Every modal form opened
' from the menu goes through ApriFormModale, which reloads the dashboard afterwards. Backup and
' restore record their outcome in the operation log through RegistraLogMenu.
Option Strict On
Option Explicit On

Imports MacroMix.Dati

Partial Public Class Menu
    ''' <summary>
    ''' Snapshot of one dashboard load, filled by CaricaKpiMenu and read once by RicaricaDashboard.
    ''' </summary>
    Private Class MenuKpi
        Public Property RawCount As Integer
        Public Property FormulaCount As Integer
        Public Property UtentiCount As Integer
        Public Property MagazzinoCount As Integer
        Public Property CurrentLicense As String
        Public Property LastAccess As String
        Public Property LastAction As String
        Public Property LastLogin As String
        Public Property LastBackup As String
        ''' <summary>
        ''' Read-only reference, but the list is filled after construction; each array holds five
        ''' strings in the order of the audit grid's columns.
        ''' </summary>
        Public ReadOnly Property AuditRows As List(Of String())

        ''' <summary>
        ''' The text fields start at the absent-value marker, so any field that no query row
        ''' overwrites still displays that marker.
        ''' </summary>
        Public Sub New()
            CurrentLicense = CCDefaultValori.ValoreAssenteTesto
            LastAccess = CCDefaultValori.ValoreAssenteTesto
            LastAction = CCDefaultValori.ValoreAssenteTesto
            LastLogin = CCDefaultValori.ValoreAssenteTesto
            ' Starts as the translated "never" text, and stays so when the backup folder is
            ' missing or has no matching file.
            LastBackup = Traduzioni.Trad(CCMessaggiInColonna.MnBackupMai)
            AuditRows = New List(Of String())()
        End Sub
    End Class

    ''' <summary>
    ''' One label/value line of an info panel; ValueColor is applied only to the value label.
    ''' </summary>
    Private Class MenuInfoRow
        Public Property Label As String
        Public Property Value As String
        Public Property ValueColor As Color

        Public Sub New(label As String, value As String, valueColor As Color)
            Me.Label = label
            Me.Value = value
            Me.ValueColor = valueColor
        End Sub
    End Class

    ''' <summary>
    ''' Colours and fonts are created once per form and reused by every rebuild of the dashboard;
    ''' the fonts are disposed in OnFormClosed.
    ''' </summary>
    Private ReadOnly TextPrimary As Color = Color.FromArgb(25, 65, 105)
    Private ReadOnly TextSecondary As Color = Color.FromArgb(100, 110, 125)
    Private ReadOnly CardBorder As Color = Color.FromArgb(218, 223, 230)
    Private ReadOnly HeroFont As New Font(CCDefaultValori.FontPredefinitoMenu, 26, FontStyle.Bold)
    Private ReadOnly KpiCaptionFont As New Font(CCDefaultValori.FontPredefinitoMenu, 9, FontStyle.Bold)
    Private ReadOnly SectionTitleFont As New Font(CCDefaultValori.FontPredefinitoMenu, 10, FontStyle.Bold)
    Private ReadOnly InfoLabelFont As New Font(CCDefaultValori.FontPredefinitoMenu, 10, FontStyle.Regular)
    Private ReadOnly InfoValueFont As New Font(CCDefaultValori.FontPredefinitoMenu, 10, FontStyle.Bold)

    ''' <summary>
    ''' Inizializza i componenti della finestra principale.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Configura finestra, traduzioni e dashboard al caricamento della schermata principale.
    ''' </summary>
    Private Sub Menu_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The window is maximized on every load, so the centring only applies if the state is
        ' later restored.
        MinimizeBox = True
        StartPosition = FormStartPosition.CenterScreen
        WindowState = FormWindowState.Maximized

        ' The display name falls back in steps: full name, then user name, then the absent-value
        ' marker.
        lblUtente.Text = If(A.DatabaseInit.CurrentFullName, CCDefaultValori.ValoreAssenteTesto)
        If lblUtente.Text = CCDefaultValori.ValoreAssenteTesto Then lblUtente.Text = If(A.DatabaseInit.CurrentUser, CCDefaultValori.ValoreAssenteTesto)
        lblRuolo.Text = If(A.DatabaseInit.CurrentRole, CCDefaultValori.ValoreAssenteTesto)

        lblSezioneOperazioni.Text = Traduzioni.Trad(CCMessaggiInColonna.MenuSectionOperation)
        btnRawMaterial.Text = Traduzioni.Trad(CCMessaggiInColonna.btnRawMaterial)
        btnFornitori.Text = Traduzioni.Trad(CCMessaggiInColonna.btnFornitori)
        btnFormula.Text = Traduzioni.Trad(CCMessaggiInColonna.MnFormula)
        btnFormulaArchive.Text = Traduzioni.Trad(CCMessaggiInColonna.MnFormulaArchive)
        btnMagazzino.Text = Traduzioni.Trad(CCMessaggiInColonna.MnWarehouse)
        lblSezioneAmministrazione.Text = Traduzioni.Trad(CCMessaggiInColonna.MenuSectionAdmin)
        btnBackup.Text = Traduzioni.Trad(CCMessaggiInColonna.btnBackup)
        btnRestore.Text = Traduzioni.Trad(CCMessaggiInColonna.BtnRestore)
        btnGestioneUtenti.Text = Traduzioni.Trad(CCMessaggiInColonna.btnGestioneUtenti)
        btnLicenza.Text = Traduzioni.Trad(CCMessaggiInColonna.btnLicenza)
        btnLogout.Text = Traduzioni.Trad(CCMessaggiInColonna.MnLogout)
        btnImpostazioniLingua.Text = Traduzioni.Trad(CCMessaggiInColonna.BtnImpostazioniLingua)
        lblBrandSub.Text = Traduzioni.Trad(CCMessaggiInColonna.lblBrandSub)
        lblTitolo.Text = Traduzioni.Trad(CCMessaggiInColonna.LblTitolo)

        ' Visibility is set before the dashboard is built; RicaricaDashboard itself never touches
        ' the navigation buttons.
        AggiornaStatoNavigazione()
        RicaricaDashboard()

        ' BeginInvoke runs the delegate only after this Load handler has returned, so the screen
        ' fitting sees the maximized window and the licence warning gets a real owner window.
        BeginInvoke(New Action(Sub()
                                   StileApp.AdattaFormSchermo(Me)
                                   ' The licence warning is shown once per process, over the window that opens after login.
                                   A.Licenza.MostraAvviso(Me)
                               End Sub))
    End Sub

    ''' <summary>
    ''' Ordinal, case-insensitive comparison; a Nothing role gives False, so a missing role is never
    ''' treated as owner.
    ''' </summary>
    Private Function UtenteOwner() As Boolean
        Return String.Equals(A.DatabaseInit.CurrentRole, CCProfiliPrincipali.Owner, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Recomputes navigation visibility; it is called only from Menu_Load and after the licence
    ''' dialog, so permission changes made elsewhere appear only at those points.
    ''' </summary>
    Private Sub AggiornaStatoNavigazione()
        btnRawMaterial.Visible = Permessi.HaPermesso(CCFeature.RawMaterials, Permessi.AzionePermesso.Lettura)
        btnFornitori.Visible = Permessi.HaPermesso(CCFeature.Suppliers, Permessi.AzionePermesso.Lettura)
        ' The formula editor needs the edit right, while the archive of the same feature needs
        ' only the read right.
        btnFormula.Visible = Permessi.HaPermesso(CCFeature.Formulas, Permessi.AzionePermesso.Modifica)
        btnFormulaArchive.Visible = Permessi.HaPermesso(CCFeature.Formulas, Permessi.AzionePermesso.Lettura)
        btnMagazzino.Visible = Permessi.HaPermesso(CCFeature.Warehouse, Permessi.AzionePermesso.Lettura)
        btnBackup.Visible = Permessi.HaPermesso(CCFeature.Backup, Permessi.AzionePermesso.Modifica)
        ' Restore, user management and licence depend only on the owner role, not on feature
        ' permissions.
        btnRestore.Visible = UtenteOwner()
        btnGestioneUtenti.Visible = UtenteOwner()
        btnLicenza.Visible = UtenteOwner()

        ' A section header is hidden when none of its buttons is visible.
        lblSezioneOperazioni.Visible = btnRawMaterial.Visible OrElse
                                       btnFornitori.Visible OrElse
                                       btnFormula.Visible OrElse
                                       btnFormulaArchive.Visible OrElse
                                       btnMagazzino.Visible

        ' btnImpostazioniLingua is never set here, so its designer visibility alone can keep the
        ' administration header shown.
        lblSezioneAmministrazione.Visible = btnBackup.Visible OrElse
                                            btnRestore.Visible OrElse
                                            btnGestioneUtenti.Visible OrElse
                                            btnLicenza.Visible OrElse
                                            btnImpostazioniLingua.Visible
    End Sub

    ''' <summary>
    ''' Takes ownership of the passed form: it is shown modally and disposed when the Using block
    ''' ends.
    ''' </summary>
    Private Sub ApriFormModale(finestra As Form)
        ' Forms shown with ShowDialog are not disposed when closed, so the Using block is what
        ' frees them.
        Using finestra
            finestra.StartPosition = FormStartPosition.CenterParent
            finestra.ShowInTaskbar = False
            finestra.ShowDialog(Me)
        End Using

        ' The dashboard is rebuilt after every dialog so counts edited there show up, and Activate
        ' brings the menu back to the front.
        RicaricaDashboard()
        Activate()
    End Sub

    Private Sub btnRawMaterial_Click(sender As Object, e As EventArgs) Handles btnRawMaterial.Click
        ApriFormModale(New FrmMateriePrime())
    End Sub

    Private Sub btnFornitori_Click(sender As Object, e As EventArgs) Handles btnFornitori.Click
        ApriFormModale(New FrmFornitori())
    End Sub

    Private Sub btnFormula_Click(sender As Object, e As EventArgs) Handles btnFormula.Click
        ApriFormModale(New frmFormule())
    End Sub

    Private Sub btnFormulaArchive_Click(sender As Object, e As EventArgs) Handles btnFormulaArchive.Click
        ApriFormModale(New FrmFormulaArchive())
    End Sub

    Private Sub btnMagazzino_Click(sender As Object, e As EventArgs) Handles btnMagazzino.Click
        ApriFormModale(New FrmMagazzino())
    End Sub

    ''' <summary>
    ''' The owner check repeats the visibility rule, so the handler refuses even if the button is
    ''' reached while hidden.
    ''' </summary>
    Private Sub btnGestioneUtenti_Click(sender As Object, e As EventArgs) Handles btnGestioneUtenti.Click
        If Not UtenteOwner() Then
            MessageBox.Show(Traduzioni.Trad(CCMessaggiInColonna.MnAccessoNegatoGestioneUtenti),
                            Traduzioni.Trad(CCMessaggiInColonna.MnAccessoNegato),
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        ApriFormModale(New FrmGestioneUtenti())
    End Sub

    ''' <summary>
    ''' The licence dialog runs the usual dashboard reload, and visibility is then recomputed as
    ''' well.
    ''' </summary>
    Private Sub btnLicenza_Click(sender As Object, e As EventArgs) Handles btnLicenza.Click
        ApriFormModale(New FrmLicenza())
        AggiornaStatoNavigazione()
    End Sub

    Private Sub btnImpostazioniLingua_Click(sender As Object, e As EventArgs) Handles btnImpostazioniLingua.Click
        ApriFormModale(New FrmImpostazioniLingua())
    End Sub

    ''' <summary>
    ''' Closing this form is the whole logout step in this file.
    ''' </summary>
    Private Sub btnLogout_Click(sender As Object, e As EventArgs) Handles btnLogout.Click
        Close()
    End Sub

    Private Sub btnBackup_Click(sender As Object, e As EventArgs) Handles btnBackup.Click
        ' Repeats the permission used for the button's visibility, so the handler does nothing if
        ' the button is reached anyway.
        If Not Permessi.HaPermesso(CCFeature.Backup, Permessi.AzionePermesso.Modifica) Then Return

        Dim percorsoBackup = CCDefaultValori.ValoreAssenteTesto

        Cursor = Cursors.WaitCursor
        Try
            ' The wait cursor is reset in Finally, but an exception from the backup still
            ' propagates out of this handler.
            percorsoBackup = A.DatabaseInit.EseguiBackup(Nothing, CCDefaultValori.OrigineBackupMenu, True)
        Finally
            Cursor = Cursors.Default
        End Try

        ' A result equal to the absent-value marker counts as "no backup made", and nothing is
        ' logged.
        If percorsoBackup = CCDefaultValori.ValoreAssenteTesto Then
            Return
        End If

        ' The log's previous-value column gets the full backup path.
        RegistraLogMenu(CCStatiOperazione.OkBackup, percorsoBackup)

        RicaricaDashboard()
    End Sub

    ''' <summary>
    ''' Restore sequence: owner check, file choice, validation, confirmation, restore, log entry,
    ''' notice, and finally closing the menu; each failure or refusal returns before the next step.
    ''' </summary>
    Private Sub btnRestore_Click(sender As Object, e As EventArgs) Handles btnRestore.Click
        If Not UtenteOwner() Then Return

        Dim percorsoBackup As String
        Using dialog As New OpenFileDialog()
            dialog.Title = Traduzioni.Trad(CCMessaggiInColonna.MenuSelectBackup)
            dialog.Filter = Traduzioni.Trad(CCMessaggiInColonna.FilterBackup) & CCDefaultValori.FiltroDbNeutro & Traduzioni.Trad(CCMessaggiInColonna.FilterTutti) & CCDefaultValori.FiltroTutti
            ' When the backup folder does not exist, the dialog's initial directory is set to the
            ' absent-value marker.
            dialog.InitialDirectory = If(IO.Directory.Exists(A.DatabaseInit.BackupFolder), A.DatabaseInit.BackupFolder, CCDefaultValori.ValoreAssenteTesto)

            If dialog.ShowDialog(Me) <> DialogResult.OK Then Return

            percorsoBackup = dialog.FileName
        End Using

        Dim messaggioErrore = CCDefaultValori.ValoreAssenteTesto

        Cursor = Cursors.WaitCursor
        Try
            ' Validation returns an error text; only the absent-value marker means the file
            ' passed.
            messaggioErrore = RipristinoDatabase.ValidaFileBackup(percorsoBackup)
        Finally
            Cursor = Cursors.Default
        End Try

        If messaggioErrore <> CCDefaultValori.ValoreAssenteTesto Then
            MessageBox.Show(messaggioErrore,
                            Traduzioni.Trad(CCMessaggiInColonna.MenuRestoreInfoTitle),
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Warning)
            Return
        End If

        ' The confirmation shows the file name and its last-write time as yyyy-MM-dd HH:mm:ss, and
        ' Button2 (No) is the default so pressing Enter cancels.
        Dim conferma = MessageBox.Show(Traduzioni.Trad(CCMessaggiInColonna.MnDeseiAppiccicare) &
                                       Environment.NewLine &
                                       IO.Path.GetFileName(percorsoBackup) & CCDefaultValori.PrefissoDettaglio & IO.File.GetLastWriteTime(percorsoBackup).ToString("yyyy-MM-dd HH:mm:ss") & ")." &
                                       Environment.NewLine & Environment.NewLine &
                                       Traduzioni.Trad(CCMessaggiInColonna.MenuRestoreWarning) & Environment.NewLine &
                                       Traduzioni.Trad(CCMessaggiInColonna.MenuRestoreBackupSeparately) & Environment.NewLine & Environment.NewLine &
                                       Traduzioni.Trad(CCMessaggiInColonna.MenuRestoreConfirm),
                                       Traduzioni.Trad(CCMessaggiInColonna.MenuRestoreTitle),
                                       MessageBoxButtons.YesNo,
                                       MessageBoxIcon.Warning,
                                       MessageBoxDefaultButton.Button2)
        If conferma <> DialogResult.Yes Then Return

        Dim successo As Boolean
        Cursor = Cursors.WaitCursor
        Try
            ' On failure the text shown is whatever messaggioErrore holds after this call.
            successo = RipristinoDatabase.RipristinaDatabase(percorsoBackup, messaggioErrore)
        Finally
            Cursor = Cursors.Default
        End Try

        If Not successo Then
            MessageBox.Show(messaggioErrore,
                            Traduzioni.Trad(CCMessaggiInColonna.MenuRestoreErrorTitle),
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error)
            Return
        End If

        ' Unlike backup, only the file name is logged, not the full path.
        RegistraLogMenu(CCStatiOperazione.OkDbImport, IO.Path.GetFileName(percorsoBackup))

        MessageBox.Show(Traduzioni.Trad(CCMessaggiInColonna.MenuRestoreDone) & Environment.NewLine &
                        Traduzioni.Trad(CCMessaggiInColonna.MenuRestoreCloseHint),
                        Traduzioni.Trad(CCMessaggiInColonna.MenuRestoreInfoTitle),
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Information)

        ' The menu closes after a successful restore, as the close hint in the message tells the
        ' user.
        Close()
    End Sub

    ''' <summary>
    ''' Appends one row to the operation log, with a timestamp, the current user or the absent-value
    ''' marker, the operation code and a detail value.
    ''' </summary>
    Private Sub RegistraLogMenu(tipoOperazione As String, valorePrecedente As String)
        ' The connection is its own, opened and closed here, so logging does not depend on any
        ' connection held elsewhere.
        Try
            Using connessione = New Dati.SqliteConnection(A.DatabaseInit.ConnectionString)
                connessione.Open()

                Using comando = New Dati.SqliteCommand(CCSqlFragments.LogOperazioneInsert, connessione)
                    comando.Parameters.AddWithValue(CCParametriDati.DataOra, DateTime.Now.ToString(CCDataFormati.DataOraIso))
                    comando.Parameters.AddWithValue(CCParametriDati.Utente, If(A.DatabaseInit.CurrentUser, CCDefaultValori.ValoreAssenteTesto))
                    comando.Parameters.AddWithValue(CCParametriDati.TipoOperazione, tipoOperazione)
                    comando.Parameters.AddWithValue(CCParametriDati.Precedente, valorePrecedente)
                    comando.ExecuteNonQuery()
                End Using
            End Using
        Catch
            ' Il log best effort non deve bloccare l'operazione
        End Try
    End Sub

    ''' <summary>
    ''' Runs a one-value query on an already open connection. Convert.ToInt32 turns a Nothing result
    ''' into 0 but throws on DBNull, and that exception reaches RicaricaDashboard's error panel.
    ''' </summary>
    Private Shared Function ReadScalarInteger(connessione As Dati.SqliteConnection, sql As String) As Integer
        Using comando = New Dati.SqliteCommand(sql, connessione)
            Return Convert.ToInt32(comando.ExecuteScalar())
        End Using
    End Function

    ''' <summary>
    ''' SQL NULL becomes the absent-value marker, so callers never compare against DBNull.
    ''' </summary>
    Private Shared Function ReadTextValue(reader As Dati.SqliteDataReader, ordinal As Integer) As String
        If Not reader.IsDBNull(ordinal) Then
            Return Convert.ToString(reader.GetValue(ordinal))
        End If
        Return CCDefaultValori.ValoreAssenteTesto
    End Function

    ''' <summary>
    ''' All queries share one connection opened here. Database errors are not caught in this method
    ''' and surface in RicaricaDashboard, while errors from the backup-folder scan are caught
    ''' locally.
    ''' </summary>
    Private Function CaricaKpiMenu() As MenuKpi
        Dim kpiMenu = New MenuKpi()

        Using connessione = New Dati.SqliteConnection(A.DatabaseInit.ConnectionString)
            connessione.Open()
            kpiMenu.RawCount = ReadScalarInteger(connessione, CCSqlFragments.MenuKpiRawCount)
            kpiMenu.FormulaCount = ReadScalarInteger(connessione, CCSqlFragments.MenuKpiFormulaCount)
            kpiMenu.UtentiCount = ReadScalarInteger(connessione, CCSqlFragments.MenuKpiUtentiCount)
            kpiMenu.MagazzinoCount = ReadScalarInteger(connessione, CCSqlFragments.MenuKpiMagazzinoCount)

            ' Only the first row is read, with columns in the order last login, last action,
            ' licence, last access; with no row, every field keeps its constructor default.
            Using comando = New Dati.SqliteCommand(CCSqlFragments.MenuLastAccessQuery, connessione)
                Using reader = comando.ExecuteReader()
                    If reader.Read() Then
                        kpiMenu.LastLogin = ReadTextValue(reader, 0)
                        kpiMenu.LastAction = ReadTextValue(reader, 1)
                        ' A NULL licence becomes the "unknown" text instead of the marker.
                        ' RicaricaDashboard then shows the full licence block, because it
                        ' collapses to "not available" only when CurrentLicense equals the marker.
                        kpiMenu.CurrentLicense = If(reader.IsDBNull(2), CCVoci.GenSconosciuto, ReadTextValue(reader, 2))
                        kpiMenu.LastAccess = ReadTextValue(reader, 3)
                    End If
                End Using
            End Using

            Using comando = New Dati.SqliteCommand(CCSqlFragments.MenuLastAuditRowsQuery, connessione)
                Using reader = comando.ExecuteReader()
                    While reader.Read()
                        ' Columns 2 and 3 are translated for display here, so the audit grid only
                        ' copies strings.
                        kpiMenu.AuditRows.Add(New String() {
                            ReadTextValue(reader, 0),
                            ReadTextValue(reader, 1),
                            TranslateMenuTipoOperazione(ReadTextValue(reader, 2)),
                            TranslateMenuLicenza(ReadTextValue(reader, 3)),
                            ReadTextValue(reader, 4)
                        })
                    End While
                End Using
            End Using
        End Using

        ' Finds the newest backup file by last-write time; an empty folder leaves the "never"
        ' default.
        Try
            If IO.Directory.Exists(A.DatabaseInit.BackupFolder) Then
                Dim lastBackupPath = New IO.DirectoryInfo(A.DatabaseInit.BackupFolder).
                    GetFiles(CCFileFilter.FiltroBackupDb).
                    OrderByDescending(Function(file) file.LastWriteTime).
                    FirstOrDefault()

                If lastBackupPath IsNot Nothing Then
                    kpiMenu.LastBackup = lastBackupPath.LastWriteTime.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            End If
        Catch
            ' Any file-system error, for example a folder that cannot be listed, is shown as the
            ' translated search-error text instead of failing the dashboard.
            kpiMenu.LastBackup = Traduzioni.Trad(CCMessaggiInColonna.MnBackupSearchError)
        End Try

        Return kpiMenu
    End Function

    ''' <summary>
    ''' Maps a stored operation code to display text. Nothing is first replaced by the marker, and
    ''' the upper-cased copy is what is compared against the constants.
    ''' </summary>
    Private Shared Function TranslateMenuTipoOperazione(tipoOperazione As String) As String
        Dim tipo = If(tipoOperazione, CCDefaultValori.ValoreAssenteTesto).ToUpperInvariant()

        Select Case tipo
            Case CCStatiOperazione.OkAccesso
                Return Traduzioni.Trad(CCMessaggiInColonna.StatoOperazioneAccessoRiuscito)
            Case CCStatiOperazione.KoAccesso
                Return Traduzioni.Trad(CCMessaggiInColonna.StatoOperazioneAccessoFallito)
            Case CCStatiOperazione.OkLogout
                Return Traduzioni.Trad(CCMessaggiInColonna.StatoOperazioneLogout)
            Case CCStatiOperazione.OkBackup
                Return Traduzioni.Trad(CCMessaggiInColonna.StatoOperazioneBackupCreato)
            Case CCStatiOperazione.OkDbImport
                Return Traduzioni.Trad(CCMessaggiInColonna.StatoOperazioneDatabaseRipristinato)
            Case CCDefaultValori.ValoreAssenteTesto
                Return CCDefaultValori.ValoreAssenteTesto
            Case Else
                ' Unknown codes are shown in sentence case from the original text, for example
                ' "eXPORT" becomes "Export"; every code reaching this branch has at least one
                ' character.
                Return tipoOperazione.Substring(0, 1).ToUpperInvariant() & tipoOperazione.Substring(1).ToLowerInvariant()
        End Select
    End Function

    ''' <summary>
    ''' Compares the raw value exactly, including case, against fixed constants; any value that
    ''' matches none of them is returned unchanged.
    ''' </summary>
    Private Shared Function TranslateMenuLicenza(licenza As String) As String
        Select Case licenza
            Case CCFeature.Formulas
                Return Traduzioni.Trad(CCMessaggiInColonna.LicenzaAttivoAbbonamento)
            Case CCFeature.RawMaterials
                Return Traduzioni.Trad(CCMessaggiInColonna.LicenzaCancelAbbonamento)
            Case CCStatiAbbonamento.Incompleto
                Return Traduzioni.Trad(CCMessaggiInColonna.LicenzaIncompletoAbbonamento)
            Case CCDefaultValori.FaseNonDefinita
                Return Traduzioni.Trad(CCMessaggiInColonna.LicenzaNonFoundAbbonamento)
            Case Else
                Return licenza
        End Select
    End Function

    ''' <summary>
    ''' Rebuilds the whole dashboard from a fresh MenuKpi. Any exception while loading or building
    ''' replaces the content with a single error panel instead of leaving a half-built layout.
    ''' </summary>
    Private Sub RicaricaDashboard()
        Try
            ' Data is loaded before any control is removed, so a load failure goes straight to the
            ' catch block.
            Dim kpi = CaricaKpiMenu()

            ' Layout is suspended while cards and panels are swapped, and ResumeLayout(True) in
            ' Finally runs even when building throws.
            SuspendLayout()
            Try
                lblSottotitolo.Text = Traduzioni.Trad(CCMessaggiInColonna.LblSottoTitolo) & CCDefaultValori.DueEntries & lblUtente.Text & Traduzioni.Trad(CCMessaggiInColonna.MnDashTagLine) & DateTime.Now.ToString(CCDataFormati.DataOraEstesa, Traduzioni.CulturaLingua(Traduzioni.LinguaCorrente))

                ' The old cards and panels are disposed, not just removed, because a new set is
                ' created on every refresh.
                RimuoviTutti(flpKpi)
                RimuoviTutti(tlpInfo)

                flpKpi.Controls.Add(CreaCardKpi(Traduzioni.Trad(CCMessaggiInColonna.MnKpiRawMaterials), kpi.RawCount.ToString(), Color.FromArgb(46, 117, 182)))
                flpKpi.Controls.Add(CreaCardKpi(Traduzioni.Trad(CCMessaggiInColonna.MnKpiFormulas), kpi.FormulaCount.ToString(), Color.FromArgb(84, 130, 53)))
                flpKpi.Controls.Add(CreaCardKpi(Traduzioni.Trad(CCMessaggiInColonna.MnKpiWareHouse), kpi.MagazzinoCount.ToString(), Color.FromArgb(197, 127, 24)))
                ' The user count is always queried but shown only to the owner, as a fourth card.
                If UtenteOwner() Then
                    flpKpi.Controls.Add(CreaCardKpi(Traduzioni.Trad(CCMessaggiInColonna.MnKpiOwnerUtenti), kpi.UtentiCount.ToString(), Color.FromArgb(112, 48, 160)))
                End If

                Dim licenseRows = New List(Of MenuInfoRow)()
                ' With no licence row, the block collapses to a single grey "not available" line;
                ' otherwise it shows four lines.
                If kpi.CurrentLicense = CCDefaultValori.ValoreAssenteTesto Then
                    licenseRows.Add(New MenuInfoRow(Traduzioni.Trad(CCMessaggiInColonna.MnInfoLicenseStatus), Traduzioni.Trad(CCMessaggiInColonna.MnLicenseNotAvailable), TextSecondary))
                Else
                    licenseRows.Add(New MenuInfoRow(Traduzioni.Trad(CCMessaggiInColonna.MnInfoLicense), kpi.CurrentLicense, Color.Black))
                    licenseRows.Add(New MenuInfoRow(Traduzioni.Trad(CCMessaggiInColonna.MnInfoLastAccess), kpi.LastAccess, Color.Black))
                    licenseRows.Add(New MenuInfoRow(Traduzioni.Trad(CCMessaggiInColonna.MnInfoLastAction), kpi.LastAction, Color.Black))
                    licenseRows.Add(New MenuInfoRow(Traduzioni.Trad(CCMessaggiInColonna.MnInfoLastUserAccess), kpi.LastLogin, Color.Black))
                End If

                Dim pannelloLicenza = CreaPannelloInfo(Traduzioni.Trad(CCMessaggiInColonna.MnSectionInfoLicense), licenseRows)
                ' The inner 9-pixel margins of the two top panels add up to an 18-pixel gutter
                ' between the columns.
                pannelloLicenza.Margin = New Padding(0, 0, 9, 18)
                tlpInfo.Controls.Add(pannelloLicenza, 0, 0)

                ' ToString(3) shows the major, minor and build parts of the version and drops the
                ' revision.
                Dim sessionRows = New List(Of MenuInfoRow) From {
                    New MenuInfoRow(Traduzioni.Trad(CCMessaggiInColonna.MnSessionStatus), Traduzioni.Trad(CCMessaggiInColonna.MnSessionActive), Color.FromArgb(46, 125, 50)),
                    New MenuInfoRow(Traduzioni.Trad(CCMessaggiInColonna.MnInfoLastBackup), kpi.LastBackup, Color.Black),
                    New MenuInfoRow(Traduzioni.Trad(CCMessaggiInColonna.MnAppVersion), My.Application.Info.Version.ToString(3), Color.Black),
                    New MenuInfoRow(Traduzioni.Trad(CCMessaggiInColonna.MnLanguage), Traduzioni.NomeLingua(Traduzioni.LinguaCorrente), StileApp.TemaAccento),
                    New MenuInfoRow(Traduzioni.Trad(CCMessaggiInColonna.MnUserName), lblUtente.Text & CCDefaultValori.PrefissoDettaglio & lblRuolo.Text & ").", Color.Black)
                }

                Dim pannelloSessione = CreaPannelloInfo(Traduzioni.Trad(CCMessaggiInColonna.MnSectionSession), sessionRows)
                pannelloSessione.Margin = New Padding(9, 0, 0, 18)
                tlpInfo.Controls.Add(pannelloSessione, 1, 0)

                ' tlpInfo layout: licence at column 0 row 0, session at column 1 row 0, audit on
                ' row 1 spanning both columns.
                Dim pannelloAudit = CreaPannelloAudit(kpi.AuditRows)
                pannelloAudit.Margin = New Padding(0)
                tlpInfo.Controls.Add(pannelloAudit, 0, 1)
                tlpInfo.SetColumnSpan(pannelloAudit, 2)
            Finally
                ResumeLayout(True)
            End Try
        Catch ex As Exception
            ' Clears whatever the failed attempt had added, so the error panel is the only
            ' content.
            RimuoviTutti(flpKpi)
            RimuoviTutti(tlpInfo)

            ' The exception message is shown as is, in Firebrick, with ellipsis if it is too long.
            Dim rows = New List(Of MenuInfoRow) From {
                New MenuInfoRow(Traduzioni.Trad(CCMessaggiInColonna.MnLoadingFailed), ex.Message, Color.Firebrick)
            }

            Dim panel = CreaPannelloInfo(Traduzioni.Trad(CCMessaggiInColonna.MnLoadingError), rows)
            panel.Margin = New Padding(0)
            tlpInfo.Controls.Add(panel, 0, 0)
            tlpInfo.SetColumnSpan(panel, 2)
        End Try
    End Sub

    ''' <summary>
    ''' Removes and disposes every child of the container.
    ''' </summary>
    Private Shared Sub RimuoviTutti(contenitore As Control)
        ' Runs backwards because RemoveAt shifts later indexes down; with three children it
        ' removes indexes 2, 1 and 0.
        For i = contenitore.Controls.Count - 1 To 0 Step -1
            Dim control = contenitore.Controls(i)
            contenitore.Controls.RemoveAt(i)
            control.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' Shared Paint handler attached to every card and panel built here, so it uses sender rather
    ''' than a fixed control.
    ''' </summary>
    Private Sub CommonPanel_PaintBorder(sender As Object, e As PaintEventArgs)
        Dim finestraControl = DirectCast(sender, Control)

        Using penna = New Pen(CardBorder)
            ' The rectangle is one pixel smaller in each direction because DrawRectangle covers x
            ' through x+width; a 230x104 card is drawn as 0,0,229,103 and stays inside the client
            ' area.
            e.Graphics.DrawRectangle(penna, 0, 0, finestraControl.Width - 1, finestraControl.Height - 1)
        End Using
    End Sub

    ''' <summary>
    ''' Builds a fixed 230x104 white card with a coloured left strip, a large value and a caption
    ''' below it.
    ''' </summary>
    Private Function CreaCardKpi(titolo As String, valore As String, accent As Color) As Panel
        Dim cardKpi = New Panel() With {
            .[Size] = New Size(230, 104),
            .BackColor = Color.White,
            .Margin = New Padding(0, 0, 18, 0)
        }

        ' The 6-pixel strip is docked left, and the labels are placed at x 22 and 24, so they sit
        ' clear of it.
        Dim fasciaColore = New Panel() With {
            .Dock = DockStyle.Left,
            .Width = 6,
            .BackColor = accent
        }

        Dim lblValoreKpi = New Label() With {
            .Text = valore,
            .Font = HeroFont,
            .ForeColor = TextPrimary,
            .AutoSize = False,
            .Location = New Point(22, 12),
            .Size = New Size(196, 50),
            .TextAlign = ContentAlignment.MiddleLeft
        }

        Dim lblTitoloKpi = New Label() With {
            .Text = titolo,
            .Font = KpiCaptionFont,
            .ForeColor = TextSecondary,
            .AutoSize = False,
            .Location = New Point(24, 66),
            .Size = New Size(194, 24),
            .TextAlign = ContentAlignment.MiddleLeft
        }

        cardKpi.Controls.Add(lblValoreKpi)
        cardKpi.Controls.Add(lblTitoloKpi)
        ' The strip is added last, after the absolutely placed labels.
        cardKpi.Controls.Add(fasciaColore)
        AddHandler cardKpi.Paint, AddressOf CommonPanel_PaintBorder
        Return cardKpi
    End Function

    ''' <summary>
    ''' Builds a bordered panel with a title, a one-pixel divider and one 30-pixel row per
    ''' MenuInfoRow; an empty list gives just the title and divider.
    ''' </summary>
    Private Function CreaPannelloInfo(titolo As String, righe As List(Of MenuInfoRow)) As Panel
        Dim pannello = New Panel() With {
            .Dock = DockStyle.Fill,
            .BackColor = Color.White,
            .Padding = New Padding(20, 12, 20, 12)
        }

        Dim labelTitolo = New Label() With {
            .Text = titolo,
            .Dock = DockStyle.Top,
            .Height = 32,
            .Font = SectionTitleFont,
            .ForeColor = TextPrimary,
            .TextAlign = ContentAlignment.MiddleLeft
        }

        Dim divisore = New Panel() With {
            .Dock = DockStyle.Top,
            .Height = 1,
            .BackColor = CardBorder
        }

        Dim layoutRighe = New TableLayoutPanel() With {
            .Dock = DockStyle.Fill,
            .ColumnCount = 2,
            .Padding = New Padding(0, 8, 0, 0)
        }
        ' Labels get a fixed 120-pixel column and values take the remaining width, truncated with
        ' an ellipsis when too long.
        layoutRighe.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 120))
        layoutRighe.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))

        For i = 0 To righe.Count - 1
            layoutRighe.RowStyles.Add(New RowStyle(SizeType.Absolute, 30))

            Dim labelInfo = New Label() With {
                .Text = righe(i).Label,
                .Dock = DockStyle.Fill,
                .Font = InfoLabelFont,
                .ForeColor = TextSecondary,
                .TextAlign = ContentAlignment.MiddleLeft
            }

            Dim labelValore = New Label() With {
                .Text = righe(i).Value,
                .Dock = DockStyle.Fill,
                .Font = InfoValueFont,
                .ForeColor = righe(i).ValueColor,
                .AutoEllipsis = True,
                .TextAlign = ContentAlignment.MiddleLeft
            }

            layoutRighe.Controls.Add(labelInfo, 0, i)
            layoutRighe.Controls.Add(labelValore, 1, i)
        Next

        ' WinForms docks controls in reverse order of addition, so the title added last sits at
        ' the very top, the divider sits under it and the rows fill the rest.
        pannello.Controls.Add(layoutRighe)
        pannello.Controls.Add(divisore)
        pannello.Controls.Add(labelTitolo)
        AddHandler pannello.Paint, AddressOf CommonPanel_PaintBorder
        Return pannello
    End Function

    ''' <summary>
    ''' Builds the audit panel with the same title, divider and fill order as CreaPannelloInfo,
    ''' holding a five-column details ListView.
    ''' </summary>
    Private Function CreaPannelloAudit(righe As List(Of String())) As Panel
        Dim pannello = New Panel() With {
            .Dock = DockStyle.Fill,
            .BackColor = Color.White,
            .Padding = New Padding(20, 12, 20, 12)
        }

        Dim titolo = New Label() With {
            .Text = Traduzioni.Trad(CCMessaggiInColonna.MnSectionAudit),
            .Dock = DockStyle.Top,
            .Height = 32,
            .Font = SectionTitleFont,
            .ForeColor = TextPrimary,
            .TextAlign = ContentAlignment.MiddleLeft
        }

        Dim divisore = New Panel() With {
            .Dock = DockStyle.Top,
            .Height = 1,
            .BackColor = CardBorder
        }

        Dim gridAudit = New ListView() With {
            .Dock = DockStyle.Fill,
            .View = View.Details,
            .FullRowSelect = True,
            .GridLines = False,
            .BorderStyle = BorderStyle.None,
            .HeaderStyle = ColumnHeaderStyle.Nonclickable,
            .Font = InfoLabelFont,
            .HideSelection = True
        }

        gridAudit.Columns.Add(Traduzioni.Trad(CCMessaggiInColonna.MnAuditDateTime), 150)
        gridAudit.Columns.Add(Traduzioni.Trad(CCMessaggiInColonna.LblUser), 130)
        gridAudit.Columns.Add(Traduzioni.Trad(CCMessaggiInColonna.LblRuolo), 100)
        gridAudit.Columns.Add(Traduzioni.Trad(CCMessaggiInColonna.lblPiano), 130)
        gridAudit.Columns.Add(Traduzioni.Trad(CCMessaggiInColonna.MnAuditLastAction), 420)

        ' With no audit rows, one placeholder row shows the "empty" text in the first column and
        ' the marker in the other four.
        If righe.Count = 0 Then
            gridAudit.Items.Add(New ListViewItem(New String() {
                Traduzioni.Trad(CCMessaggiInColonna.MnAuditEmpty),
                CCDefaultValori.ValoreAssenteTesto,
                CCDefaultValori.ValoreAssenteTesto,
                CCDefaultValori.ValoreAssenteTesto,
                CCDefaultValori.ValoreAssenteTesto
            }))
        Else
            ' Each string array becomes one item: the first element is the item text and the rest
            ' are its subitems.
            For Each riga In righe
                gridAudit.Items.Add(New ListViewItem(riga))
            Next
        End If

        pannello.Controls.Add(gridAudit)
        pannello.Controls.Add(divisore)
        pannello.Controls.Add(titolo)
        AddHandler pannello.Paint, AddressOf CommonPanel_PaintBorder
        Return pannello
    End Function

    ''' <summary>
    ''' The shared fonts live for the whole form and are freed only here, after the window has
    ''' closed.
    ''' </summary>
    Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
        HeroFont.Dispose()
        KpiCaptionFont.Dispose()
        SectionTitleFont.Dispose()
        InfoLabelFont.Dispose()
        InfoValueFont.Dispose()

        MyBase.OnFormClosed(e)
    End Sub
End Class
