' Manages supplier records stored in SQLite: a filterable list grid, an editor for one supplier, a
' grid of the materials linked to that supplier by name, and a summary panel of counts. Form_Load
' checks permissions and prepares the UI, then CaricaLista loads every supplier into
' _tabellaFornitori, filters it through its DefaultView and selects a row; CaricaDettaglioForma
' then fills the editor and chains to CaricaMateriali and MostraRiepilogoFornitore. While code
' fills controls, _isBinding makes the event handlers return early, and _isDirty tracks user edits
' so that changing row, creating, closing or deleting can ask first. Saving and deleting run in
' one transaction each, write an audit row through Log, and end with a full reload through
' CaricaLista.
Imports MacroMix.Dati
Imports System.Text
Imports System.Globalization

Partial Public Class FrmFornitori

    ' === STATO PRIVATO ===
    Private _tabellaFornitori As DataTable
    ''' <summary>
    ''' Id of the supplier in the editor. Zero means a new unsaved record: TentativoSalvataggio then
    ''' inserts instead of updating, and Filtro_Changed and the SelectionChanged revert skip
    ''' reselecting it.
    ''' </summary>
    Private _idFornitoreCorrente As Integer = 0
    ''' <summary>
    ''' Name as last read from the database, not as currently typed. It is the key for the materials
    ''' lookup after the material dialog, for the rename cascade in TentativoSalvataggio and for the
    ''' dependency count before a delete.
    ''' </summary>
    Private _fornitoreNomeCorrente As String = caa.ccm.Bv()
    ''' <summary>
    ''' True while code changes grids, combos or fields. SelectionChanged, Filtro_Changed and
    ''' Campo_Changed return at once while it is set, and each method that sets it resets it in a
    ''' Finally block.
    ''' </summary>
    Private _isBinding As Boolean = False
    ''' <summary>
    ''' Set only by Campo_Changed on a user edit. It is cleared after a load, a new record, a save
    ''' or a delete, and it decides whether closing, changing row, New or the material dialog must
    ''' protect pending edits.
    ''' </summary>
    Private _isDirty As Boolean = False
    ''' <summary>
    ''' Edit and delete rights are read once in Form_Load and not refreshed while the form is open.
    ''' </summary>
    Private _canEdit As Boolean
    Private _canDelete As Boolean

    ' === COSTANTI UI ===
    Private Const GiorniPrezzoVecchio As Integer = 180
    ''' <summary>
    ''' Palette shared by the custom cell painting, the cell formatting, the header badge and the
    ''' summary tiles.
    ''' </summary>
    Private Shared ReadOnly ColoreHeader As Color = Color.FromArgb(25, 65, 105)
    Private Shared ReadOnly ColorePositivo As Color = Color.FromArgb(40, 140, 80)
    Private Shared ReadOnly ColoreAvviso As Color = Color.FromArgb(220, 120, 20)
    Private Shared ReadOnly ColoreNegativo As Color = Color.FromArgb(200, 50, 50)
    Private Shared ReadOnly ColoreNeutro As Color = Color.FromArgb(120, 130, 145)
    Private Shared ReadOnly ColoreViola As Color = Color.FromArgb(123, 97, 200)

    Public Sub New()
        InitializeComponent()
    End Sub

    ' ==========================================================
    ' CARICAMENTO FORM
    ' ==========================================================
    Private Sub Form_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Without read permission the form shows a warning and closes before any styling or data
        ' loading happens.
        If Not Permessi.HaPermesso(caa.ccm.Wp(), Permessi.AzionePermesso.Lettura) Then
            MessageBox.Show(Traduzioni.Trad(caa.ccm.WQ()),
                            Traduzioni.Trad(caa.ccm.Ne()),
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' The close is posted with BeginInvoke, so it runs from the message queue after Load
            ' has finished instead of inside the Load handler.
            Me.BeginInvoke(New Action(Sub() Me.Close()))
            Exit Sub
        End If
        ' Edit and delete rights are checked separately, so a user may edit without being allowed
        ' to delete.
        _canEdit = Permessi.HaPermesso(caa.ccm.Wp(), Permessi.AzionePermesso.Modifica)
        _canDelete = Permessi.HaPermesso(caa.ccm.Wp(), Permessi.AzionePermesso.Eliminazione)

        ' StileApp.ApplicaStile gets two translated texts taken from caa.ccm.Wq() and
        ' caa.ccm.WR().
        StileApp.ApplicaStile(Me, Traduzioni.Trad(caa.ccm.Wq()), Traduzioni.Trad(caa.ccm.WR()))
        ' Sicurezza: le azioni non devono mai essere raggiungibili scrollando.
        If Me.AutoScrollMinSize.IsEmpty Then Me.AutoScrollMinSize = Me.ClientSize
        Me.AutoScroll = True
        Me.WindowState = FormWindowState.Maximized

        StileApp.StileBottone(btnNew, TipoBottone.Secondario)
        StileApp.StileBottone(btnSave, TipoBottone.Primario)
        StileApp.StileBottone(btnDelete, TipoBottone.Pericolo)
        StileApp.StileBottone(btnEmail, TipoBottone.Secondario)
        txtConsegna.TextAlign = HorizontalAlignment.Right

        ' Buttons follow the permissions read above. SetCampiModificabili then makes the fields
        ' read-only when editing is not allowed, instead of disabling them.
        btnNew.Enabled = _canEdit
        btnSave.Enabled = _canEdit
        btnDelete.Enabled = _canDelete
        SetCampiModificabili(_canEdit)

        ' Order matters: CaricaCombo must fill the filter combos before CaricaLista, because
        ' ApploicareFiltri reads their selected values through SelezioneCombo.
        TestoTabella()
        ConfiguraGriglie()
        CaricaCombo()
        CaricaLista(0)
    End Sub
    ''' <summary>
    ''' Sets every caption, label and column header from Traduzioni.Trad, so all visible texts come
    ''' from the translation table.
    ''' </summary>
    Private Sub TestoTabella()
        txtSearch.AccessibleDescription = Traduzioni.Trad(caa.ccm.Wr())
        Label2.Text = Traduzioni.Trad(caa.ccm.WS())

        btnNew.Text = Traduzioni.Trad(caa.ccm.Ws())
        btnSave.Text = Traduzioni.Trad(caa.ccm.SR())
        btnDelete.Text = Traduzioni.Trad(caa.ccm.WT())
        chkSoloAvvisi.Text = Traduzioni.Trad(caa.ccm.Wt())

        ' The three section headings are shown in upper case whatever the casing of the
        ' translation.
        lblSezAnagrafica.Text = Traduzioni.Trad(caa.ccm.WU()).ToUpper()
        lblSezContatti.Text = Traduzioni.Trad(caa.ccm.Wu()).ToUpper()
        lblSezCondizioni.Text = Traduzioni.Trad(caa.ccm.WV()).ToUpper()
        lblCodice.Text = Traduzioni.Trad(caa.ccm.Wv())
        lblNome.Text = Traduzioni.Trad(caa.ccm.WW())
        lblReferente.Text = Traduzioni.Trad(caa.ccm.Ww())
        lblEmail.Text = Traduzioni.Trad(caa.ccm.WX())
        lblTelefono.Text = Traduzioni.Trad(caa.ccm.Wx())
        lblIndirizzo.Text = Traduzioni.Trad(caa.ccm.WY())
        lblCitta.Text = Traduzioni.Trad(caa.ccm.Wy())
        lblPaese.Text = Traduzioni.Trad(caa.ccm.WZ())
        lblPartitaIva.Text = Traduzioni.Trad(caa.ccm.Wz())
        lblPagamento.Text = Traduzioni.Trad(caa.ccm.wA())
        lblConsegna.Text = Traduzioni.Trad(caa.ccm.wa())
        chkAttivo.Text = Traduzioni.Trad(caa.ccm.wB())
        lblNote.Text = Traduzioni.Trad(caa.ccm.wb())


        ' Column headers of both grids. The supplier and status columns and three material columns
        ' are painted by hand later, but the header row is left to the default drawing.
        colFFornitore.HeaderText = Traduzioni.Trad(caa.ccm.wC())
        colFMat.HeaderText = Traduzioni.Trad(caa.ccm.wc())
        colFStato.HeaderText = Traduzioni.Trad(caa.ccm.wD())
        colMpCodice.HeaderText = Traduzioni.Trad(caa.ccm.sb())
        colMpDescr.HeaderText = Traduzioni.Trad(caa.ccm.sC())
        colMpCosto.HeaderText = Traduzioni.Trad(caa.ccm.wd())
        colMpPrezzo.HeaderText = Traduzioni.Trad(caa.ccm.wE())
        colMpFormule.HeaderText = Traduzioni.Trad(caa.ccm.we())
        colMpAvvisi.HeaderText = Traduzioni.Trad(caa.ccm.wF())

        ' A single ToolTip instance gives a hint only for the email button.
        Dim tt As New ToolTip
        tt.SetToolTip(btnEmail, Traduzioni.Trad(caa.ccm.wf()))
    End Sub

    ''' <summary>
    ''' Turns off column auto-generation so that only the columns defined in the designer show bound
    ''' data, and scales row heights with DPI.
    ''' </summary>
    Private Sub ConfiguraGriglie()
        dgvSuppliers.AutoGenerateColumns = False
        dgvMateriali.AutoGenerateColumns = False
        ' Heights are set for 96 DPI and scaled. At 144 DPI the supplier rows become 48 * 144 / 96
        ' = 72 pixels and the material rows 42 * 144 / 96 = 63.
        dgvSuppliers.RowTemplate.Height = CInt(48 * StileApp.DpiControllo(dgvSuppliers) / 96.0R)
        dgvMateriali.RowTemplate.Height = CInt(42 * StileApp.DpiControllo(dgvMateriali) / 96.0R)
        colFMat.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        colMpFormule.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        colMpPrezzo.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
    End Sub

    ''' <summary>
    ''' Read-only text boxes still let the user select and copy text. The check box has no read-only
    ''' mode, so it is disabled instead.
    ''' </summary>
    Private Sub SetCampiModificabili(ByVal enabled As Boolean)
        Dim campi() As TextBox = {txtCodice, txtNome, txtReferente, txtEmail,
                                  txtTelefono, txtIndirizzo, txtCitta, txtPaese,
                                  txtPartitaIva, txtPagamento, txtConsegna, txtNote}
        For Each control In campi
            control.ReadOnly = Not enabled
        Next
        chkAttivo.Enabled = enabled
    End Sub

    ''' <summary>
    ''' Asks about unsaved changes only when there are edits, the user may save them, and Windows is
    ''' not shutting down. Yes saves and cancels the close if the save fails, No closes and discards
    ''' the edits, Cancel keeps the form open.
    ''' </summary>
    Private Sub Form_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If _isDirty AndAlso _canEdit AndAlso e.CloseReason <> CloseReason.WindowsShutDown Then
            Dim risposta = MessageBox.Show(Traduzioni.Trad(caa.ccm.wG()),
                                           Traduzioni.Trad(caa.ccm.wg()),
                                           MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            Select Case risposta
                Case DialogResult.Yes
                    If Not TentativoSalvataggio() Then
                        e.Cancel = True
                        Exit Sub
                    End If
                Case DialogResult.Cancel
                    e.Cancel = True
                    Exit Sub
            End Select
        End If
    End Sub

#Region "Database e lettura dati"

    ''' <summary>
    ''' Every database access opens its own connection here and runs the caa.ccm.dr() statement on
    ''' it before use. The caller owns the returned open connection and disposes it with Using.
    ''' </summary>
    Private Function ApriConnessione() As SqliteConnection
        Dim connessione As New SqliteConnection(Global.A.DatabaseInit.ConnectionString)
        connessione.Open()
        Using comando As New SqliteCommand(caa.ccm.dr(), connessione)
            comando.ExecuteNonQuery()
        End Using
        Return connessione
    End Function

    Private Shared Function Lettura(ByVal valore As Object) As Double
        If valore Is Nothing OrElse valore Is DBNull.Value Then
            Return 0
        Else
            Return Convert.ToDouble(valore, CultureInfo.InvariantCulture)
        End If
    End Function

#End Region

#Region "Filtri e lista forme"

    ''' <summary>
    ''' Fills the status combo with three fixed entries whose values caa.ccm.do() and caa.ccm.Or()
    ''' are the ones ApploicareFiltri tests. _isBinding stops the SelectedIndex assignments from
    ''' starting a filter pass.
    ''' </summary>
    Private Sub CaricaCombo()
        _isBinding = True
        Try
            cboFiltroStato.Items.Clear()
            cboFiltroStato.Items.Add(New ComboItem(Traduzioni.Trad(caa.ccm.wH()), caa.ccm.Bv()))
            cboFiltroStato.Items.Add(New ComboItem(Traduzioni.Trad(caa.ccm.wh()), caa.ccm.[do]()))
            cboFiltroStato.Items.Add(New ComboItem(Traduzioni.Trad(caa.ccm.wI()), caa.ccm.[Or]()))
            cboFiltroStato.SelectedIndex = 0

            ' The country combo starts with only its catch-all entry. AggiornaComboPaesi rebuilds
            ' it from the data after each list load.
            cboFiltroPaese.Items.Clear()
            cboFiltroPaese.Items.Add(New ComboItem(Traduzioni.Trad(caa.ccm.wi()), caa.ccm.Bv()))
            cboFiltroPaese.SelectedIndex = 0
        Finally
            _isBinding = False
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the country filter from the loaded rows: values are trimmed, blanks skipped and
    ''' duplicates compared without case. The first spelling seen is kept and the list is sorted.
    ''' For rows "Italia", "italia " and "Francia" the combo gets Francia, Italia. The previous
    ''' choice is kept if it still exists, otherwise index 0 is selected.
    ''' </summary>
    Private Sub AggiornaComboPaesi(ByVal tabella As DataTable)
        Dim valoreScelto As String = SelezioneCombo(cboFiltroPaese)
        Dim elencoPaesi As New List(Of String)
        For Each riga As DataRow In tabella.Rows
            Dim paese As String = Convert.ToString(riga(caa.ccm.wJ())).Trim()
            If paese <> caa.ccm.Bv() AndAlso Not elencoPaesi.Contains(paese, StringComparer.OrdinalIgnoreCase) Then
                elencoPaesi.Add(paese)
            End If
        Next
        elencoPaesi.Sort(StringComparer.OrdinalIgnoreCase)

        cboFiltroPaese.Items.Clear()
        cboFiltroPaese.Items.Add(New ComboItem(Traduzioni.Trad(caa.ccm.wi()), caa.ccm.Bv()))
        ' Falls back to index 0, the catch-all entry, when the old country is no longer present.
        Dim indice As Integer = 0
        For Each paese In elencoPaesi
            cboFiltroPaese.Items.Add(New ComboItem(paese, paese))
            If String.Equals(paese, valoreScelto, StringComparison.OrdinalIgnoreCase) Then
                ' Count - 1 is the index of the item just added, which matches the old selection.
                indice = cboFiltroPaese.Items.Count - 1
            End If
        Next
        cboFiltroPaese.SelectedIndex = indice
    End Sub

    ''' <summary>
    ''' Returns the Valore of the selected ComboItem, or caa.ccm.Bv() when nothing is selected or
    ''' the item is of another type.
    ''' </summary>
    Private Shared Function SelezioneCombo(ByVal combo As ComboBox) As String
        Dim selezionato = TryCast(combo.SelectedItem, ComboItem)
        If selezionato IsNot Nothing Then
            Return selezionato.Valore
        End If
        Return caa.ccm.Bv()
    End Function

    ''' <summary>
    ''' Full reload of the supplier list. The argument is the id to show afterwards. If it is 0 or
    ''' hidden by the filter, the first visible row is loaded, and if no row is visible the editor
    ''' is reset as a new record.
    ''' </summary>
    Private Sub CaricaLista(ByVal idDaRestituire As Integer)
        Try
            Dim tabella As New DataTable()
            Using connessione = ApriConnessione()
                Using comando As New SqliteCommand(caa.ccm.wj(), connessione)
                    Using reader = comando.ExecuteReader()
                        tabella.Load(reader)
                    End Using
                End Using
            End Using
            ' Extra text column with the translated state, computed from the flag in column wK().
            ' The status column painter reads it. The table is new on each call, so adding the
            ' column never clashes.
            tabella.Columns.Add(caa.ccm.OK(), GetType(String))
            For Each riga As DataRow In tabella.Rows
                riga(caa.ccm.OK()) = If(Lettura(riga(caa.ccm.wK())) <> 0, Traduzioni.Trad(caa.ccm.wL()), Traduzioni.Trad(caa.ccm.wk()))
            Next

            ' Binding the grid, rebuilding the countries and filtering all raise grid and combo
            ' events. The flag mutes them, and the detail is then loaded once, explicitly, below.
            _isBinding = True
            Try
                _tabellaFornitori = tabella
                dgvSuppliers.DataSource = _tabellaFornitori
                AggiornaComboPaesi(tabella)
                ApploicareFiltri()
            Finally
                _isBinding = False
            End Try

            ' SelezionaPerID only searches visible rows, so a supplier hidden by the current
            ' filter falls through to the first row.
            If idDaRestituire > 0 AndAlso SelezionaPerID(idDaRestituire) Then
                CaricaDettaglioForma(idDaRestituire)
            ElseIf dgvSuppliers.Rows.Count > 0 Then
                SelezionaRiga(0)
                CaricaDettaglioForma(GetIDSelezionato())
            Else
                NuovaForma()
            End If
        Catch ex As Exception
            ' Any load error is only reported. The grid and editor keep whatever state they
            ' reached.
            MessageBox.Show(ex.Message, Traduzioni.Trad(caa.ccm.wl()), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Out-of-range indexes are ignored. Setting CurrentCell as well as Selected moves CurrentRow,
    ''' which GetIDSelezionato reads. The flag keeps SelectionChanged from loading the detail a
    ''' second time.
    ''' </summary>
    Private Sub SelezionaRiga(ByVal indice As Integer)
        If indice < 0 OrElse indice >= dgvSuppliers.Rows.Count Then
            Exit Sub
        End If
        _isBinding = True
        Try
            dgvSuppliers.ClearSelection()
            dgvSuppliers.Rows(indice).Selected = True
            dgvSuppliers.CurrentCell = dgvSuppliers.Rows(indice).Cells(colFFornitore.Index)
        Finally
            _isBinding = False
        End Try
    End Sub

    ''' <summary>
    ''' Id of the current grid row, or 0 when there is no current row or it is not bound to a
    ''' DataRowView. Callers treat 0 as no selection.
    ''' </summary>
    Private Function GetIDSelezionato() As Integer
        If dgvSuppliers.CurrentRow Is Nothing Then Return 0
        Dim riga As DataRowView = TryCast(dgvSuppliers.CurrentRow.DataBoundItem, DataRowView)
        If riga Is Nothing Then Return 0
        Return Convert.ToInt32(riga(caa.ccm.mq()))
    End Function

    ''' <summary>
    ''' Linear search over the visible grid rows. Returns False when the id is filtered out or
    ''' missing, and leaves the selection as it was.
    ''' </summary>
    Private Function SelezionaPerID(ByVal id As Integer) As Boolean
        For Each riga As DataGridViewRow In dgvSuppliers.Rows
            Dim drv As DataRowView = TryCast(riga.DataBoundItem, DataRowView)
            If drv IsNot Nothing AndAlso Convert.ToInt32(drv(caa.ccm.mq())) = id Then
                SelezionaRiga(riga.Index)
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Loads the clicked supplier. It does nothing during binding and when the same supplier is
    ''' reselected, for example by SelezionaPerID after a filter change.
    ''' </summary>
    Private Sub gvSuppliers_SelectionChanged(sender As Object, e As EventArgs) Handles dgvSuppliers.SelectionChanged
        If _isBinding Then Exit Sub
        Dim id As Integer = GetIDSelezionato()
        If id = 0 OrElse id = _idFornitoreCorrente Then Exit Sub

        ' With pending edits the user chooses. On Cancel, or on Yes when the save fails, the grid
        ' returns to the supplier being edited; SelezionaRiga sets _isBinding, so this revert does
        ' not re-enter the handler. On No the edits are dropped and the clicked supplier is
        ' loaded.
        If _isDirty AndAlso _canEdit Then
            Dim risposta = MessageBox.Show(Traduzioni.Trad(caa.ccm.wM()),
                                           Traduzioni.Trad(caa.ccm.wg()),
                                           MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            If risposta = DialogResult.Cancel OrElse
               (risposta = DialogResult.Yes AndAlso Not TentativoSalvataggio()) Then
                If _idFornitoreCorrente > 0 Then
                    SelezionaPerID(_idFornitoreCorrente)
                End If
                Exit Sub
            End If
        End If
        CaricaDettaglioForma(id)
    End Sub

    ''' <summary>
    ''' Runs for every filter control. It refilters and then reselects the supplier being edited if
    ''' it is still visible. The editor is not reloaded, so it keeps showing that supplier even when
    ''' the filter hides it.
    ''' </summary>
    Private Sub Filtro_Changed(sender As Object, e As EventArgs) Handles txtSearch.TextChanged,
        cboFiltroStato.SelectedIndexChanged, cboFiltroPaese.SelectedIndexChanged, chkSoloAvvisi.CheckedChanged
        If _isBinding Then Exit Sub

        _isBinding = True
        Try
            ApploicareFiltri()
        Finally
            _isBinding = False
        End Try

        If _idFornitoreCorrente > 0 Then
            SelezionaPerID(_idFornitoreCorrente)
        End If
    End Sub

    ''' <summary>
    ''' Builds DataView filter conditions and joins them with caa.ccm.QO(). The search text is
    ''' escaped once and placed into five slots between fixed caa.ccm fragments. Status adds one of
    ''' two fixed conditions. Country adds a literal condition. An empty list joins to an empty
    ''' filter, which shows every row.
    ''' </summary>
    Private Sub ApploicareFiltri()
        If _tabellaFornitori Is Nothing Then Exit Sub
        Dim condizioni As New List(Of String)

        Dim testo As String = txtSearch.Text.Trim()
        If testo <> caa.ccm.Bv() Then
            Dim t As String = EscapeLike(testo)
            condizioni.Add(caa.ccm.wm() & t & caa.ccm.wN() & t & caa.ccm.wn() & t & caa.ccm.wO() & t & caa.ccm.wo() & t & caa.ccm.QJ())
        End If

        Dim filtroStato As String = SelezioneCombo(cboFiltroStato)
        If filtroStato = caa.ccm.[do]() Then condizioni.Add(caa.ccm.wP())
        If filtroStato = caa.ccm.[Or]() Then condizioni.Add(caa.ccm.wp())

        Dim filtroPaese As String = SelezioneCombo(cboFiltroPaese)
        If filtroPaese <> caa.ccm.Bv() Then
            ' The country value goes between wQ() and QK(), with each occurrence of QK() inside
            ' the value replaced by QP().
            condizioni.Add(caa.ccm.wQ() & filtroPaese.Replace(caa.ccm.QK(), caa.ccm.QP()) & caa.ccm.QK())
        End If

        If chkSoloAvvisi.Checked Then condizioni.Add(caa.ccm.wq())

        _tabellaFornitori.DefaultView.RowFilter = String.Join(caa.ccm.QO(), condizioni)
        ' The count label shows visible rows against total rows through the format string from
        ' caa.ccm.wR().
        lblConteggio.Text = String.Format(Traduzioni.Trad(caa.ccm.wR()), _tabellaFornitori.DefaultView.Count, _tabellaFornitori.Rows.Count)
    End Sub

    ''' <summary>
    ''' Copies the text one character at a time, replacing each of five characters with its caa.ccm
    ''' value and keeping the others. For "a*b" the result is "a", then caa.ccm.Qq(), then "b".
    ''' </summary>
    Private Shared Function EscapeLike(ByVal testo As String) As String
        Dim builder As New StringBuilder()
        For Each c As Char In testo
            Select Case c
                Case "'"c : builder.Append(caa.ccm.QP())
                Case "["c : builder.Append(caa.ccm.Qp())
                Case "]"c : builder.Append(caa.ccm.QQ())
                Case "*"c : builder.Append(caa.ccm.Qq())
                Case "%"c : builder.Append(caa.ccm.QR())
                Case Else : builder.Append(c)
            End Select
        Next
        Return builder.ToString()
    End Function

    ''' <summary>
    ''' Paints only the supplier and status columns of data rows by hand; header rows and other
    ''' columns keep the default drawing. Setting Handled at the end stops the grid from drawing
    ''' over the custom output.
    ''' </summary>
    Private Sub dgvSuppliers_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles dgvSuppliers.CellPainting
        If e.RowIndex < 0 OrElse (e.ColumnIndex <> colFFornitore.Index AndAlso e.ColumnIndex <> colFStato.Index) Then Exit Sub
        Dim riga As DataRowView = TryCast(dgvSuppliers.Rows(e.RowIndex).DataBoundItem, DataRowView)
        If riga Is Nothing Then Exit Sub

        Dim selezionata As Boolean = (e.State And DataGridViewElementStates.Selected) <> 0
        Dim graphics = e.Graphics
        DisegnaSfondoRiga(dgvSuppliers, e, selezionata)
        graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        If e.ColumnIndex = colFFornitore.Index Then
            ' The second line joins the code with the country and the wr() value, each only when
            ' not blank, separated by caa.ccm.Oi().
            Dim subId As New List(Of String)
            subId.Add(Convert.ToString(riga(caa.ccm.mr())))
            If Convert.ToString(riga(caa.ccm.wJ())).Trim() <> caa.ccm.Bv() Then
                subId.Add(Convert.ToString(riga(caa.ccm.wJ())).Trim())
            End If
            If Convert.ToString(riga(caa.ccm.wr())).Trim() <> caa.ccm.Bv() Then
                subId.Add(Convert.ToString(riga(caa.ccm.wr())).Trim())
            End If
            DisegnaTestoDuriga(graphics, e.CellBounds, Convert.ToString(riga(caa.ccm.Pd())), String.Join(caa.ccm.Oi(), subId), selezionata, ColoreHeader, ColoreNeutro)
        Else
            ' The status cell always shows a state chip, green when the wK() flag is nonzero, and
            ' adds a warning chip with the count from wS() only when that count is positive.
            Dim attivo As Boolean = (Lettura(riga(caa.ccm.wK())) <> 0)
            Dim chips As New List(Of (String, Color))
            chips.Add((Convert.ToString(riga(caa.ccm.OK())).ToUpper(), If(attivo, ColorePositivo, ColoreNeutro)))
            Dim numAvvisi As Integer = CInt(Lettura(riga(caa.ccm.wS())))
            If numAvvisi > 0 Then
                chips.Add((caa.ccm.ws() & CStr(numAvvisi), ColoreAvviso))
            End If
            DisegnaChips(graphics, e.CellBounds, chips, selezionata, centra:=True)
        End If
        e.Handled = True
    End Sub
    ''' <summary>
    ''' Paints the code, description and warnings columns of the materials grid. Rows whose ms()
    ''' flag is nonzero use the muted text color, all others the header color.
    ''' </summary>
    Private Sub dgvMateriali_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles dgvMateriali.CellPainting
        If e.RowIndex < 0 OrElse (e.ColumnIndex <> colMpAvvisi.Index AndAlso e.ColumnIndex <> colMpCodice.Index AndAlso e.ColumnIndex <> colMpDescr.Index) Then
            Exit Sub
        End If
        Dim riga As DataRowView = TryCast(dgvMateriali.Rows(e.RowIndex).DataBoundItem, DataRowView)
        If riga Is Nothing Then Exit Sub

        Dim selezionata As Boolean = (e.State And DataGridViewElementStates.Selected) <> 0
        Dim attiva As Boolean = Lettura(riga(caa.ccm.ms())) <> 0
        Dim colTxt As Color = If(attiva, ColoreNeutro, ColoreHeader)
        DisegnaSfondoRiga(dgvMateriali, e, selezionata)
        If e.ColumnIndex = colMpCodice.Index Then
            ' When the wT() reference is blank, the second line shows caa.ccm.QT() in the warning
            ' color instead.
            Dim rif As String = Convert.ToString(riga(caa.ccm.wT())).Trim()
            DisegnaTestoDuriga(e.Graphics, e.CellBounds, Convert.ToString(riga(caa.ccm.mr())),
                           If(rif = caa.ccm.Bv(), caa.ccm.QT(), rif), selezionata, colTxt,
                           If(rif = caa.ccm.Bv(), ColoreAvviso, ColoreNeutro))
        ElseIf e.ColumnIndex = colMpDescr.Index Then
            DisegnaTestoDuriga(e.Graphics, e.CellBounds, Convert.ToString(riga(caa.ccm.mS())),
                               TestoTipoMateria(Convert.ToString(riga(caa.ccm.Qu()))),
                               selezionata, colTxt, ColoreNeutro)
        Else
            ' The warning chips follow the same four tests, in the same order, that
            ' ApplicaColonneMaterie uses for the tooltip text, so chips and tooltip agree.
            Dim chips As New List(Of (String, Color))
            If attiva Then chips.Add((caa.ccm.wt(), ColoreNegativo))
            If Lettura(riga(caa.ccm.nN())) <= 0 Then chips.Add((Moneta.Simbolo & caa.ccm.wU(), ColoreNegativo))
            If Convert.ToString(riga(caa.ccm.wT())).Trim() = caa.ccm.Bv() Then chips.Add((caa.ccm.wu(), ColoreAvviso))
            If Lettura(riga(caa.ccm.wV())) <> 0 Then chips.Add((caa.ccm.wv(), ColoreViola))
            DisegnaChips(e.Graphics, e.CellBounds, chips, selezionata, centra:=True)
        End If
        e.Handled = True
    End Sub

    ' === HELPER GRIGLIE ===

    Private Shared Sub DisegnaSfondoRiga(ByVal dgv As DataGridView, ByVal e As DataGridViewCellPaintingEventArgs, ByVal selezionata As Boolean)
        Dim sfondo As Color
        If selezionata Then
            sfondo = dgv.DefaultCellStyle.SelectionBackColor
        Else
            If e.RowIndex Mod 2 = 1 AndAlso Not dgv.AlternatingRowsDefaultCellStyle.BackColor.IsEmpty Then
                sfondo = dgv.AlternatingRowsDefaultCellStyle.BackColor
            Else
                sfondo = dgv.DefaultCellStyle.BackColor
                If sfondo.IsEmpty Then sfondo = Color.White
            End If
        End If
        Using pennello As New SolidBrush(sfondo)
            e.Graphics.FillRectangle(pennello, e.CellBounds)
        End Using
        Using linea As New Pen(dgv.GridColor)
            e.Graphics.DrawLine(linea, e.CellBounds.Left, e.CellBounds.Bottom - 1, e.CellBounds.Right, e.CellBounds.Bottom - 1)
        End Using
    End Sub

    ' === DISEGNA TESTO DUE RIGHI ===

    Private Sub DisegnaTestoDuriga(ByVal graphics As Graphics, ByVal cella As Rectangle, ByVal primario As String, ByVal secondario As String, ByVal selezionata As Boolean, ByVal coloreP As Color, ByVal coloreS As Color)
        Dim meta As Integer = cella.Height \ 2
        Dim rettP As New Rectangle(cella.X + 6, cella.Y + 2, cella.Width - 10, meta - 1)
        Dim rettS As New Rectangle(cella.X + 6, cella.Y + meta + 1, cella.Width - 10, meta - 3)
        Using fontP As New Font(dgvSuppliers.Font, FontStyle.Bold), fontS As New Font(dgvSuppliers.Font.FontFamily, 8.0F)
            ' NoPrefix keeps an ampersand in a name from becoming a mnemonic underline, and
            ' EndEllipsis cuts long text with an ellipsis instead of wrapping it.
            TextRenderer.DrawText(graphics, primario, fontP, rettP, If(selezionata, Color.White, coloreP), TextFormatFlags.Left Or TextFormatFlags.Bottom Or TextFormatFlags.NoPrefix Or TextFormatFlags.EndEllipsis)
            TextRenderer.DrawText(graphics, secondario, fontS, rettS, If(selezionata, Color.FromArgb(220, 230, 245), coloreS), TextFormatFlags.Left Or TextFormatFlags.NoPrefix Or TextFormatFlags.EndEllipsis)
        End Using
    End Sub

    ' === COSTRUZIONE FORMULA ===

    Private Shared Function TestoTipoMateria(ByVal materiale As String) As String
        If String.IsNullOrWhiteSpace(materiale) Then Return caa.ccm.[on]()
        Dim chiave As String = caa.ccm.QW() & materiale.Trim()
        Dim tradotto As String = Traduzioni.Trad(chiave)
        Return If(tradotto = chiave, materiale.Trim(), tradotto)
    End Function

    ' === DISEGNA CHIPS ===

    Private Shared Sub DisegnaChips(ByVal graphics As Graphics, ByVal cella As Rectangle, ByVal chips As List(Of (String, Color)), ByVal selezionata As Boolean, ByVal centra As Boolean)
        If chips.Count = 0 Then Exit Sub

        graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        Using fontChip As New Font(caa.ccm.Ms(), 7.5F, FontStyle.Bold)
            ' Height is the font line height plus 6, capped at the cell height minus 8 so the pill
            ' never touches the row borders.
            Dim altezza As Integer = Math.Min(cella.Height - 8, CInt(fontChip.GetHeight(graphics)) + 6)
            Dim larghezze As List(Of Integer) = chips.Select(Function(c) TextRenderer.MeasureText(c.Item1, fontChip).Width + 10).ToList()
            Dim totale As Integer = 0, fitQuanti As Integer = 0
            For i As Integer = 0 To larghezze.Count - 1
                Dim nuovo As Integer = totale + If(fitQuanti > 0, 4, 0) + larghezze(i)
                If nuovo > cella.Width - 12 Then Exit For
                totale = nuovo : fitQuanti += 1
            Next
            ' Nothing is drawn when even the first chip is wider than the space.
            If fitQuanti = 0 Then Exit Sub

            Dim x As Integer = If(centra, cella.X + Math.Max(4, (cella.Width - totale) \ 2), cella.X + 6)
            Dim y As Integer = cella.Y + (cella.Height - altezza) \ 2
            For i As Integer = 0 To fitQuanti - 1
                Dim frame As New Rectangle(x, y, larghezze(i), altezza)
                Dim colore As Color = chips(i).Item2
                ' Unselected chips use a faint fill (alpha 38) with a stronger border (alpha 150)
                ' of the chip color. Selected chips are filled solid, with a white border and
                ' white text.
                Using pennello As New SolidBrush(If(selezionata, colore, Color.FromArgb(38, colore))),
                    linea As New Pen(If(selezionata, Color.White, Color.FromArgb(150, colore))),
                    path = ArrotondataRettangolo(frame, altezza \ 2)
                    graphics.FillPath(pennello, path) : graphics.DrawPath(linea, path)
                End Using
                TextRenderer.DrawText(graphics, chips(i).Item1, fontChip, frame, If(selezionata, Color.White, colore), TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPadding)
                x += larghezze(i) + 4
            Next
        End Using
    End Sub

    ' === BORDI ROTONDATI ===

    Private Shared Function ArrotondataRettangolo(ByVal rettangolo As Rectangle, ByVal raggio As Integer) As Drawing2D.GraphicsPath
        Dim percorso As New Drawing2D.GraphicsPath()
        Dim diametro As Integer = Math.Max(2, raggio * 2)
        percorso.AddArc(rettangolo.X, rettangolo.Y, diametro, diametro, 180, 90)
        percorso.AddArc(rettangolo.Right - diametro, rettangolo.Y, diametro, diametro, 270, 90)
        percorso.AddArc(rettangolo.Right - diametro, rettangolo.Bottom - diametro, diametro, diametro, 0, 90)
        percorso.AddArc(rettangolo.X, rettangolo.Bottom - diametro, diametro, diametro, 90, 90)
        percorso.CloseFigure()
        Return percorso
    End Function

    ' === MATERIALI: COLONNA AVVISI PER RIGA ===

    Private Sub dgvMateriali_CellToolTipTextNeeded(sender As Object, e As DataGridViewCellToolTipTextNeededEventArgs) Handles dgvMateriali.CellToolTipTextNeeded
        If e.RowIndex < 0 OrElse e.ColumnIndex <> colMpAvvisi.Index Then Exit Sub
        Dim riga As DataRowView = TryCast(dgvMateriali.Rows(e.RowIndex).DataBoundItem, DataRowView)
        If riga IsNot Nothing Then
            e.ToolTipText = Convert.ToString(riga(caa.ccm.WO()))
        End If
    End Sub

    ''' <summary>
    ''' Colors text for the columns the grid draws itself. Rows with the ms() flag are muted. In the
    ''' price column a stale price wins with the warning color; otherwise an increase shows in the
    ''' negative color and a decrease in the positive color, and zero keeps the current color. A
    ''' cost column value of zero or less shows in the negative color.
    ''' </summary>
    Private Sub dgvMateriali_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles dgvMateriali.CellFormatting
        If e.RowIndex < 0 Then Exit Sub
        Dim riga As DataRowView = TryCast(dgvMateriali.Rows(e.RowIndex).DataBoundItem, DataRowView)
        If riga Is Nothing Then Exit Sub
        If Lettura(riga(caa.ccm.ms())) <> 0 Then e.CellStyle.ForeColor = ColoreNeutro
        If e.ColumnIndex = colMpPrezzo.Index Then
            Dim valore As Double = Lettura(riga(caa.ccm.wW()))
            If Lettura(riga(caa.ccm.ww())) <> 0 Then
                e.CellStyle.ForeColor = ColoreAvviso
            ElseIf valore > 0 Then
                e.CellStyle.ForeColor = ColoreNegativo
            ElseIf valore < 0 Then
                e.CellStyle.ForeColor = ColorePositivo
            End If
        End If
        If e.ColumnIndex = colMpCosto.Index AndAlso Lettura(riga(caa.ccm.nN())) <= 0 Then
            e.CellStyle.ForeColor = ColoreNegativo
        End If
    End Sub

#End Region

#Region "Caricamento dettaglio forma"

    ''' <summary>
    ''' Fills the editor from one row read by id. Ids of 0 or less are ignored. _isBinding keeps the
    ''' text assignments from marking the form dirty.
    ''' </summary>
    Private Sub CaricaDettaglioForma(ByVal id As Integer)
        If id <= 0 Then Exit Sub
        _isBinding = True
        Try
            Using connessione = ApriConnessione()
                Using comando As New SqliteCommand(caa.ccm.wX(), connessione)
                    comando.Parameters.AddWithValue(caa.ccm.Cr(), id)
                    Using lettore = comando.ExecuteReader()
                        ' If no row comes back, Exit Sub leaves before the dirty reset below, so
                        ' the editor, the current id and the dirty state all stay as they were.
                        If Not lettore.Read() Then Exit Sub

                        _idFornitoreCorrente = id
                        txtCodice.Text = Stringa(lettore, caa.ccm.mr())
                        txtNome.Text = Stringa(lettore, caa.ccm.Pd())
                        txtReferente.Text = Stringa(lettore, caa.ccm.wx())
                        txtEmail.Text = Stringa(lettore, caa.ccm.wY())
                        txtTelefono.Text = Stringa(lettore, caa.ccm.wy())
                        txtIndirizzo.Text = Stringa(lettore, caa.ccm.wZ())
                        txtCitta.Text = Stringa(lettore, caa.ccm.wz())
                        txtPaese.Text = Stringa(lettore, caa.ccm.wJ())
                        txtPartitaIva.Text = Stringa(lettore, caa.ccm.XA())
                        txtPagamento.Text = Stringa(lettore, caa.ccm.Xa())
                        txtConsegna.Text = Stringa(lettore, caa.ccm.XB())
                        txtNote.Text = Stringa(lettore, caa.ccm.mG())
                        ' The check box is ticked only when the text of column wK() equals
                        ' caa.ccm.do().
                        chkAttivo.Checked = (Stringa(lettore, caa.ccm.wK()) = caa.ccm.[do]())
                        ' Keeps the stored name, which later lookups and the rename check use even
                        ' after the user edits the name field.
                        _fornitoreNomeCorrente = txtNome.Text
                    End Using
                End Using
            End Using
            ' The header and the materials are refreshed after the reader and connection are
            ' closed. CaricaMateriali opens its own connection.
            AggiornaIntestazione()
            CaricaMateriali(txtNome.Text)
        Catch ex As Exception
            MessageBox.Show(ex.Message, Traduzioni.Trad(caa.ccm.Xb()), MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            _isBinding = False
        End Try
        ' Reached after a successful load, and also after a caught exception, so in both cases the
        ' form counts as unchanged.
        _isDirty = False
    End Sub

    ''' <summary>
    ''' Reads a column as text, giving caa.ccm.Bv() for Nothing or DBNull, so the text boxes never
    ''' receive a null.
    ''' </summary>
    Private Shared Function Stringa(ByVal reader As SqliteDataReader, ByVal colonna As String) As String
        Dim valore = reader(colonna)
        If valore IsNot Nothing AndAlso valore IsNot DBNull.Value Then
            Return Convert.ToString(valore)
        End If
        Return caa.ccm.Bv()
    End Function

    ' === INTESTAZIONE ===

    Private Sub AggiornaIntestazione()
        Dim nome As String = txtNome.Text.Trim()
        lblNomeGrande.Text = If(nome = caa.ccm.Bv(), Traduzioni.Trad(caa.ccm.XC()), nome)

        Dim parti As New List(Of String)
        If txtCodice.Text.Trim() <> caa.ccm.Bv() Then parti.Add(txtCodice.Text.Trim())
        Dim citta As String = String.Join(caa.ccm.bf(), {txtCitta.Text.Trim(), txtPaese.Text.Trim()}.Where(Function(s) s <> caa.ccm.Bv()))
        If citta <> caa.ccm.Bv() Then parti.Add(citta)
        If txtReferente.Text.Trim() <> caa.ccm.Bv() Then parti.Add(txtReferente.Text.Trim())
        lblDettaglioSub.Text = String.Join(caa.ccm.Oi(), parti)

        Dim attivo As Boolean = chkAttivo.Checked
        Dim coloreStato As Color = If(attivo, ColorePositivo, ColoreNeutro)
        ' The badge text, text color and back color all follow the check box, not the stored
        ' state, so they change as soon as it is toggled.
        lblStatoBadge.Text = If(attivo, Traduzioni.Trad(caa.ccm.wL()), Traduzioni.Trad(caa.ccm.wk())).ToUpper()
        lblStatoBadge.ForeColor = coloreStato
        lblStatoBadge.BackColor = Color.FromArgb(235, 238, 242)
        If attivo Then lblStatoBadge.BackColor = Color.FromArgb(226, 244, 232)

        ' The avatar draws its initials from txtNome, so it is repainted whenever the header
        ' changes.
        pnlAvatar.Invalidate()
    End Sub

    ''' <summary>
    ''' Initials are the first letters of the first two words split on space, hyphen or dot:
    ''' "Rossi-Bianchi" gives "RB". A single word gives its first two characters ("Acme" gives
    ''' "AC"), and no words leave caa.ccm.Xc().
    ''' </summary>
    Private Sub pnlAvatar_Paint(sender As Object, e As PaintEventArgs) Handles pnlAvatar.Paint
        Dim graphics = e.Graphics
        graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        Dim nome As String = txtNome.Text.Trim()
        Dim parole = nome.Split(New Char() {" "c, "-"c, "."c}, StringSplitOptions.RemoveEmptyEntries)
        Dim iniziali As String = caa.ccm.Xc()
        If parole.Length >= 2 Then
            iniziali = (parole(0).Substring(0, 1) & parole(1).Substring(0, 1)).ToUpper()
        ElseIf parole.Length = 1 Then
            iniziali = parole(0).Substring(0, Math.Min(2, parole(0).Length)).ToUpper()
        End If

        Dim paletteAvatar As Color() = {
            Color.FromArgb(46, 117, 182), Color.FromArgb(123, 97, 200),
            Color.FromArgb(40, 140, 80), Color.FromArgb(220, 120, 20),
            Color.FromArgb(200, 70, 90), Color.FromArgb(30, 150, 160)}
        Dim coloreCerchio As Color
        If nome = caa.ccm.Bv() Then
            coloreCerchio = ColoreNeutro
        Else
            ' The color comes from the sum of the name's character codes modulo 6, so the same
            ' name always gets the same color. "AB" gives 65 + 66 = 131, and 131 mod 6 = 5, the
            ' last palette color.
            Dim somma As Integer = 0
            For Each c As Char In nome
                somma += AscW(c)
            Next
            coloreCerchio = paletteAvatar(somma Mod paletteAvatar.Length)
        End If

        Dim cerchio As New Rectangle(1, 1, pnlAvatar.Width - 3, pnlAvatar.Height - 3)
        Using pennello As New SolidBrush(coloreCerchio) : graphics.FillEllipse(pennello, cerchio) : End Using
        Using fontIniziali As New Font(caa.ccm.Ms(), 15, FontStyle.Bold)
            TextRenderer.DrawText(graphics, iniziali, fontIniziali, cerchio, Color.White,
                                  TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPadding)
        End Using
    End Sub

    ' === MATERIALI: ASPETTO E DATI ===

    Private Sub CaricaMateriali(ByVal nome As String)
        Dim tabella As New DataTable
        Dim nomeTrim As String = nome.Trim()
        If nomeTrim <> caa.ccm.Bv() Then
            Try
                Using connessione = ApriConnessione()
                    Using comando As New SqliteCommand(caa.ccm.XD(), connessione)
                        comando.Parameters.AddWithValue(caa.ccm.CS(), nomeTrim)
                        Using lettore = comando.ExecuteReader()
                            tabella.Load(lettore)
                        End Using
                    End Using
                End Using
            Catch
            End Try
        End If
        ApplicaColonneMaterie(tabella)
        dgvMateriali.DataSource = tabella
        lblMateriali.Text = Traduzioni.Trad(caa.ccm.Xd()) & tabella.Rows.Count.ToString()
        MostraRiepilogoFornitore(tabella, nomeTrim)
    End Sub

    ''' <summary>
    ''' Makes sure the eight source columns exist, added as Object and holding DBNull when the query
    ''' was skipped or failed, so the reads below never miss a column. Then it adds five computed
    ''' columns and fills them per row. The table is new on each call, so these additions cannot
    ''' clash.
    ''' </summary>
    Private Shared Sub ApplicaColonneMaterie(ByVal tabella As DataTable)
        For Each colonna In {caa.ccm.XE(), caa.ccm.Xe(), caa.ccm.XF(), caa.ccm.WN(), caa.ccm.Xf(),
            caa.ccm.ms(), caa.ccm.nN(), caa.ccm.wT()}
            If Not tabella.Columns.Contains(colonna) Then tabella.Columns.Add(colonna, GetType(Object))
        Next
        tabella.Columns.Add(caa.ccm.Wl(), GetType(String))
        tabella.Columns.Add(caa.ccm.wW(), GetType(Double))
        tabella.Columns.Add(caa.ccm.ww(), GetType(Integer))
        tabella.Columns.Add(caa.ccm.wV(), GetType(Integer))
        tabella.Columns.Add(caa.ccm.WO(), GetType(String))
        For Each riga As DataRow In tabella.Rows
            Dim aggiorno As String = caa.ccm.Bv()
            Dim varF As Double = 0 : Dim pRecente As Integer = 0
            Dim corr As DateTime

            ' A parsable price date is shown in QE() format. It is stale when more than 180 days
            ' old: a date 200 days back gives 200 > 180 and sets the flag.
            If DataValdiaExact(Convert.ToString(riga(caa.ccm.XF())), corr) Then
                aggiorno = corr.ToString(caa.ccm.QE())
                If (Date.Today - corr.Date).TotalDays > GiorniPrezzoVecchio Then pRecente = 1
                Dim prezzo As Double = Lettura(riga(caa.ccm.XE())), precPrec As Double = Lettura(riga(caa.ccm.Xe()))
                ' A change is shown only when a previous price exists, is positive and differs by
                ' more than 0.00001. Going from 10 to 12 gives +20; going from 10 to 8 gives -20,
                ' shown as 20 with the XG() prefix in front of the date.
                If riga(caa.ccm.Xe()) IsNot DBNull.Value AndAlso precPrec > 0 AndAlso Math.Abs(prezzo - precPrec) > 0.00001 Then
                    varF = ((prezzo - precPrec) / precPrec) * 100.0
                    aggiorno = If(varF > 0, caa.ccm.Xg(), caa.ccm.XG()) & Math.Abs(varF).ToString(caa.ccm.OS()) & caa.ccm.XH() & aggiorno
                End If
            End If
            ' Rows without a parsable date, or with no price change and no date text, get
            ' caa.ccm.on().
            riga(caa.ccm.Wl()) = If(aggiorno = caa.ccm.Bv(), caa.ccm.[on](), aggiorno)
            riga(caa.ccm.wW()) = varF
            riga(caa.ccm.ww()) = pRecente

            Dim inUso As Boolean = Lettura(riga(caa.ccm.ms())) <> 0
            ' Flag set for materials that have no ms() flag, a positive WN() value and a zero Xf()
            ' value. It is stored as 0 or 1 in wV(), drives the violet chip and is counted in the
            ' summary.
            Dim mancaAcq As Boolean = Not inUso AndAlso Lettura(riga(caa.ccm.WN())) > 0 AndAlso Lettura(riga(caa.ccm.Xf())) = 0
            riga(caa.ccm.wV()) = If(mancaAcq, 1, 0)
            Dim avvisi As New List(Of String)
            If inUso Then avvisi.Add(Traduzioni.Trad(caa.ccm.Xh()))
            If Lettura(riga(caa.ccm.nN())) <= 0 Then avvisi.Add(Traduzioni.Trad(caa.ccm.XI()))
            If Convert.ToString(riga(caa.ccm.wT())).Trim() = caa.ccm.Bv() Then avvisi.Add(Traduzioni.Trad(caa.ccm.Xi()))
            If mancaAcq Then avvisi.Add(Traduzioni.Trad(caa.ccm.XJ()))
            If pRecente <> 0 Then avvisi.Add(String.Format(Traduzioni.Trad(caa.ccm.Xj()), GiorniPrezzoVecchio))
            ' The warning texts are joined in the same order as the chips drawn in the warnings
            ' column.
            riga(caa.ccm.WO()) = String.Join(caa.ccm.cJ(), avvisi)
        Next
    End Sub

    ''' <summary>
    ''' Tries the exact format from caa.ccm.bP() first, then a general invariant-culture parse.
    ''' Blank text returns False without parsing, and val holds the parsed date only when True is
    ''' returned.
    ''' </summary>
    Private Shared Function DataValdiaExact(ByVal testo As String, ByRef val As DateTime) As Boolean
        If String.IsNullOrWhiteSpace(testo) Then Return False
        Return DateTime.TryParseExact(testo, caa.ccm.bP(), CultureInfo.InvariantCulture, DateTimeStyles.None, val) OrElse
               DateTime.TryParse(testo, CultureInfo.InvariantCulture, DateTimeStyles.None, val)
    End Function


#End Region

#Region "Riepilogo forma cablato ai materiali"

    ''' <summary>
    ''' Fills the summary panel for the current supplier. Without an id, or with a blank name, it
    ''' shows a message instead. It counts rows with the ms() flag, rows with a positive WN(), rows
    ''' with the wV() flag, and the latest parsable price date.
    ''' </summary>
    Private Sub MostraRiepilogoFornitore(ByVal tabella As DataTable, ByVal nome As String)
        If _idFornitoreCorrente = 0 OrElse nome = caa.ccm.Bv() Then
            ctlKpi.MostraMessaggio(Traduzioni.Trad(caa.ccm.XK()), Traduzioni.Trad(caa.ccm.Xk()))
            Exit Sub
        End If

        Dim totale As Integer = tabella.Rows.Count
        Dim inUso As Integer = 0, scoperti As Integer = 0, senzaPrezzo As Integer = 0
        Dim ultimoAgg As DateTime = DateTime.MinValue

        For Each riga As DataRow In tabella.Rows
            If Lettura(riga(caa.ccm.ms())) <> 0 Then inUso += 1
            If Lettura(riga(caa.ccm.WN())) > 0 Then scoperti += 1
            If Lettura(riga(caa.ccm.wV())) <> 0 Then senzaPrezzo += 1
            Dim data As DateTime
            If DataValdiaExact(Convert.ToString(riga(caa.ccm.XF())), data) AndAlso data > ultimoAgg Then ultimoAgg = data
        Next

        Dim formTot As Integer = 0
        ' Extra count query by supplier name. Any failure, including a null result that
        ' Convert.ToInt32 turns into 0, leaves the tile showing 0.
        Try
            Using connessione = ApriConnessione()
                Using comando As New SqliteCommand(caa.ccm.XL(), connessione)
                    comando.Parameters.AddWithValue(caa.ccm.CS(), nome)
                    formTot = Convert.ToInt32(comando.ExecuteScalar())
                End Using
            End Using
        Catch
            formTot = 0
        End Try

        Dim riqMateriali = New RiepilogoFormula.Riquadro() With {.Titolo = Traduzioni.Trad(caa.ccm.Xl()), .Valore = totale.ToString(), .Colore = ColoreHeader}
        If inUso > 0 Then
            riqMateriali.Nota = String.Format(Traduzioni.Trad(caa.ccm.XM()), inUso)
            riqMateriali.ColoreNota = ColoreNegativo
        End If
        Dim riqFormule = New RiepilogoFormula.Riquadro() With {.Titolo = Traduzioni.Trad(caa.ccm.Xm()), .Valore = formTot.ToString(), .Colore = ColoreViola, .Nota = String.Format(Traduzioni.Trad(caa.ccm.XN()), scoperti), .ColoreNota = ColoreNeutro}
        Dim riqPrezzi = New RiepilogoFormula.Riquadro() With {.Titolo = Traduzioni.Trad(caa.ccm.Xn()), .Valore = senzaPrezzo.ToString(), .Colore = If(senzaPrezzo > 0, ColoreAvviso, ColorePositivo), .Nota = Traduzioni.Trad(caa.ccm.XO()), .ColoreNota = ColoreNeutro}
        Dim riqAggiorn = New RiepilogoFormula.Riquadro() With {.Titolo = Traduzioni.Trad(caa.ccm.Xo()), .Colore = ColorePositivo}
        If ultimoAgg = DateTime.MinValue Then
            riqAggiorn.Valore = caa.ccm.[on]()
            riqAggiorn.Nota = Traduzioni.Trad(caa.ccm.XP())
            riqAggiorn.Colore = ColoreNeutro
        Else
            ' Age in whole days. A latest date two days back gives 2 and the Xp() format. Today or
            ' a future date gives 0 or less and the XQ() text. More than 180 days turns the tile
            ' and its note to the warning color.
            Dim giorni As Integer = CInt(Math.Floor((Date.Today - ultimoAgg.Date).TotalDays))
            riqAggiorn.Valore = ultimoAgg.ToString(caa.ccm.QE())
            riqAggiorn.Nota = If(giorni <= 0, Traduzioni.Trad(caa.ccm.XQ()), String.Format(Traduzioni.Trad(caa.ccm.Xp()), giorni))
            If giorni > GiorniPrezzoVecchio Then
                riqAggiorn.Colore = ColoreAvviso : riqAggiorn.ColoreNota = ColoreAvviso
            Else
                riqAggiorn.ColoreNota = ColoreNeutro
            End If
        End If
        ' The tiles appear in the order of this list, and the section list is always empty.
        ctlKpi.Imposta(Traduzioni.Trad(caa.ccm.XK()), New List(Of RiepilogoFormula.Riquadro) From {riqMateriali, riqFormule, riqPrezzi, riqAggiorn}, New List(Of RiepilogoFormula.Sezione))
    End Sub

    ' === APERTURA DETTAGLIO MATERIALE ===

    Private Sub dgvMateriali_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvMateriali.CellDoubleClick
        If e.RowIndex < 0 Then Exit Sub
        Dim riga As DataRowView = TryCast(dgvMateriali.Rows(e.RowIndex).DataBoundItem, DataRowView)
        If riga Is Nothing Then Exit Sub
        Using scheda As New FrmMateriePrime() With {.MateriaIDToLoad = Convert.ToInt32(riga(caa.ccm.mq())), .StartPosition = FormStartPosition.CenterParent}
            scheda.ShowDialog(Me)
        End Using
        Dim idMemoria As Integer = _idFornitoreCorrente
        If Not _isDirty Then CaricaLista(idMemoria) Else CaricaMateriali(_fornitoreNomeCorrente)
    End Sub

#End Region

#Region "Apertura email"

    ''' <summary>
    ''' Acts only on a non-blank address containing caa.ccm.bh(). It is prefixed with Xq() and
    ''' started through the shell so the system's default handler opens it, and launch errors are
    ''' shown as a warning.
    ''' </summary>
    Private Sub btnEmail_Click(sender As Object, e As EventArgs) Handles btnEmail.Click
        Dim email As String = txtEmail.Text.Trim()
        If email <> caa.ccm.Bv() AndAlso email.Contains(caa.ccm.bh()) Then
            Try
                Diagnostics.Process.Start(New ProcessStartInfo(caa.ccm.Xq() & email) With {.UseShellExecute = True})
            Catch ex As Exception
                MessageBox.Show(ex.Message, Traduzioni.Trad(caa.ccm.wg()), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        End If
    End Sub

#End Region

#Region "Creazione, modifica ed eliminazione"

    ''' <summary>
    ''' Every editable field ends here. Changes made by code are ignored through _isBinding; user
    ''' edits mark the form dirty and update the header at once.
    ''' </summary>
    Private Sub Campo_Changed(sender As Object, e As EventArgs) Handles txtNome.TextChanged, txtCodice.TextChanged,
        txtReferente.TextChanged, txtPartitaIva.TextChanged, txtTelefono.TextChanged, txtEmail.TextChanged,
        txtIndirizzo.TextChanged, txtCitta.TextChanged, txtPaese.TextChanged, txtPagamento.TextChanged,
        txtConsegna.TextChanged, txtNote.TextChanged, chkAttivo.CheckedChanged
        If _isBinding Then Exit Sub
        _isDirty = True
        AggiornaIntestazione()
    End Sub

    ''' <summary>
    ''' With pending edits the user may save first. Cancel, or a failed save, keeps the current
    ''' record; No discards the edits.
    ''' </summary>
    Private Sub btnNew_Click(sender As Object, e As EventArgs) Handles btnNew.Click
        If Not _canEdit Then Exit Sub
        If _isDirty Then
            Dim risposta = MessageBox.Show(Traduzioni.Trad(caa.ccm.XR()),
                                           Traduzioni.Trad(caa.ccm.wg()),
                                           MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            If risposta = DialogResult.Cancel OrElse (risposta = DialogResult.Yes AndAlso Not TentativoSalvataggio()) Then
                Exit Sub
            End If
        End If
        NuovaForma()
    End Sub

    ''' <summary>
    ''' Resets the editor to a new record. Id 0 makes the next save an insert, and the cleared name
    ''' turns off the rename cascade. The delivery field gets caa.ccm.Or() instead of being emptied,
    ''' and the grid selection is cleared under _isBinding so no row gets loaded.
    ''' </summary>
    Private Sub NuovaForma()
        _isBinding = True
        Try
            _idFornitoreCorrente = 0
            _fornitoreNomeCorrente = caa.ccm.Bv()
            Dim campi() As TextBox = {txtCodice, txtNome, txtReferente, txtEmail, txtTelefono, txtIndirizzo, txtCitta, txtPaese, txtPartitaIva, txtPagamento, txtNote}
            For Each control In campi
                control.Clear()
            Next
            txtConsegna.Text = caa.ccm.[Or]()
            chkAttivo.Checked = True
            dgvSuppliers.ClearSelection()
            ' Because the id is already 0, the summary shows its empty-state message whatever this
            ' reload returns.
            CaricaMateriali(caa.ccm.Bv())
            AggiornaIntestazione()
        Finally
            _isBinding = False
        End Try
        _isDirty = False
        txtCodice.Focus()
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        ' The result is ignored here; TentativoSalvataggio reports its own failures.
        TentativoSalvataggio()
    End Sub

    ''' <summary>
    ''' On success, giorniConsegna receives the parsed txtConsegna value. Blank is replaced by [Or]().
    ''' Negative values and numbers outside the Integer range are rejected.
    ''' </summary>
    Private Function ValidaDati(ByRef giorniConsegna As Integer) As Boolean
        ' Checks stop at the first failure, each showing a message and focusing the field at
        ' fault. Code and name are required.
        If txtCodice.Text.Trim() = caa.ccm.Bv() Then
            AvvisoValidazione(Traduzioni.Trad(caa.ccm.Xr()), txtCodice) : Return False
        End If
        If txtNome.Text.Trim() = caa.ccm.Bv() Then
            AvvisoValidazione(Traduzioni.Trad(caa.ccm.XS()), txtNome) : Return False
        End If
        Dim email As String = txtEmail.Text.Trim()
        ' A non-blank email must contain caa.ccm.bh() and must not start or end with it. An empty
        ' email is allowed.
        If email <> caa.ccm.Bv() AndAlso (Not email.Contains(caa.ccm.bh()) OrElse email.EndsWith(caa.ccm.bh()) OrElse email.StartsWith(caa.ccm.bh())) Then
            AvvisoValidazione(Traduzioni.Trad(caa.ccm.Xs()), txtEmail) : Return False
        End If

        Dim consegna As String = txtConsegna.Text.Trim()
        If consegna = caa.ccm.Bv() Then consegna = caa.ccm.[Or]()
        ' TryParse rejects text that is not a number and values beyond Integer, such as
        ' "3000000000"; negatives are rejected as well. Zero is accepted.
        If Not Integer.TryParse(consegna, giorniConsegna) OrElse giorniConsegna < 0 Then
            AvvisoValidazione(Traduzioni.Trad(caa.ccm.XT()), txtConsegna) : Return False
        End If
        Return True
    End Function

    Private Sub AvvisoValidazione(ByVal messaggio As String, ByVal control As Control)
        MessageBox.Show(messaggio, Traduzioni.Trad(caa.ccm.wg()), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        control.Focus()
    End Sub

    ''' <summary>
    ''' Returns True only after commit and reload. Before any insert or update, the code and the
    ''' name are checked for duplicates inside the same transaction. A duplicate throws, the catch
    ''' below reports it, and the transaction is disposed without a commit, so nothing is written.
    ''' The fields and the dirty flag stay as they were.
    ''' </summary>
    Private Function TentativoSalvataggio() As Boolean
        If Not _canEdit Then Return False
        Dim giorniConsegna As Integer
        If Not ValidaDati(giorniConsegna) Then Return False

        Dim codice As String = txtCodice.Text.Trim()
        Dim nome As String = txtNome.Text.Trim()
        Dim idMemoria As Integer = _idFornitoreCorrente
        Try
            Using connessione = ApriConnessione()
                Using transazione = connessione.BeginTransaction()
                    Dim controlli() As (String, String, String) = {
                        (caa.ccm.mr(), codice, Traduzioni.Trad(caa.ccm.Xt())),
                        (caa.ccm.Pd(), nome, Traduzioni.Trad(caa.ccm.XU()))}
                    For Each controllo In controlli
                        ' The column name comes only from the fixed tuple list and is placed
                        ' between Xu() and XV(). The value and the current id go in as parameters.
                        Using comando As New SqliteCommand(caa.ccm.Xu() & controllo.Item1 & caa.ccm.XV(), connessione, transazione)
                            comando.Parameters.AddWithValue(caa.ccm.cF(), controllo.Item2)
                            comando.Parameters.AddWithValue(caa.ccm.Cr(), _idFornitoreCorrente)
                            If Convert.ToInt32(comando.ExecuteScalar()) > 0 Then
                                Throw New InvalidOperationException(Traduzioni.Trad(caa.ccm.Xv()) & controllo.Item3 & Traduzioni.Trad(caa.ccm.XW()))
                            End If
                        End Using
                    Next

                    If _idFornitoreCorrente = 0 Then
                        Using comando As New SqliteCommand(caa.ccm.Xw(), connessione, transazione)
                            ParametriFornitore(comando, codice, nome, giorniConsegna)
                            comando.Parameters.AddWithValue(caa.ccm.NX(), If(Global.A.DatabaseInit.CurrentUser, caa.ccm.Bv()))
                            ' The insert's scalar result becomes the new id, so the reload below
                            ' selects the new row.
                            idMemoria = Convert.ToInt32(comando.ExecuteScalar())
                        End Using
                        Log(connessione, transazione, caa.ccm.bi(), idMemoria, caa.ccm.XX() & codice & caa.ccm.bK() & nome)
                    Else
                        Using comando As New SqliteCommand(caa.ccm.Xx(), connessione, transazione)
                            ParametriFornitore(comando, codice, nome, giorniConsegna)
                            comando.Parameters.AddWithValue(caa.ccm.Cr(), _idFornitoreCorrente)
                            comando.ExecuteNonQuery()
                        End Using
                        ' The rename is applied to related rows only when a stored name exists and
                        ' differs with ordinal comparison, so a change of case alone, such as
                        ' "acme" to "Acme", also counts. This keeps materials that are linked by
                        ' name attached.
                        If _fornitoreNomeCorrente <> caa.ccm.Bv() AndAlso Not String.Equals(_fornitoreNomeCorrente, nome, StringComparison.Ordinal) Then
                            Using comando As New SqliteCommand(caa.ccm.XY(), connessione, transazione)
                                comando.Parameters.AddWithValue(caa.ccm.Xy(), nome)
                                comando.Parameters.AddWithValue(caa.ccm.XZ(), _fornitoreNomeCorrente)
                                comando.ExecuteNonQuery()
                            End Using
                        End If
                        Log(connessione, transazione, caa.ccm.br(), _idFornitoreCorrente, caa.ccm.XX() & codice & caa.ccm.bK() & nome)

                    End If
                    ' The audit row is committed together with the data change.
                    transazione.Commit()
                End Using
            End Using
            ' The flag is cleared before the reload, so the reload starts from a clean state;
            ' CaricaDettaglioForma clears it again.
            _isDirty = False
            CaricaLista(idMemoria)
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message, Traduzioni.Trad(caa.ccm.Xz()), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Insert and update share this method, so both write the same trimmed fields, the active flag
    ''' as 1 or 0, and a timestamp from DatabaseInit.Adesso(). Callers add the id or the user
    ''' parameter themselves.
    ''' </summary>
    Private Sub ParametriFornitore(ByVal comando As SqliteCommand, ByVal codice As String, ByVal nome As String, ByVal giorniConsegna As Integer)
        comando.Parameters.AddWithValue(caa.ccm.CV(), codice)
        comando.Parameters.AddWithValue(caa.ccm.Cv(), nome)
        comando.Parameters.AddWithValue(caa.ccm.xA(), txtReferente.Text.Trim())
        comando.Parameters.AddWithValue(caa.ccm.xa(), txtEmail.Text.Trim())
        comando.Parameters.AddWithValue(caa.ccm.xB(), txtTelefono.Text.Trim())
        comando.Parameters.AddWithValue(caa.ccm.xb(), txtIndirizzo.Text.Trim())
        comando.Parameters.AddWithValue(caa.ccm.xC(), txtCitta.Text.Trim())
        comando.Parameters.AddWithValue(caa.ccm.xc(), txtPaese.Text.Trim())
        comando.Parameters.AddWithValue(caa.ccm.xD(), txtPartitaIva.Text.Trim())
        comando.Parameters.AddWithValue(caa.ccm.xd(), txtPagamento.Text.Trim())
        comando.Parameters.AddWithValue(caa.ccm.xE(), giorniConsegna)
        comando.Parameters.AddWithValue(caa.ccm.xe(), txtNote.Text.Trim())
        comando.Parameters.AddWithValue(caa.ccm.xF(), If(chkAttivo.Checked, 1, 0))
        comando.Parameters.AddWithValue(caa.ccm.xf(), Global.A.DatabaseInit.Adesso())
    End Sub

    ''' <summary>
    ''' For an unsaved record Delete works as discard: the editor is reset, then the first visible
    ''' supplier is loaded if there is one.
    ''' </summary>
    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        If Not _canDelete Then Exit Sub
        If _idFornitoreCorrente = 0 Then
            NuovaForma()
            If dgvSuppliers.Rows.Count > 0 Then
                SelezionaRiga(0)
                CaricaDettaglioForma(GetIDSelezionato())
                Exit Sub
            End If
            Exit Sub
        End If

        ' The dependency check and the confirmation use the stored name, because edits to the name
        ' field are not in the database yet.
        Dim nomeCaricato As String = _fornitoreNomeCorrente
        Dim nome As String = txtNome.Text.Trim()
        Try
            Using connessione = ApriConnessione()
                Using comando As New SqliteCommand(caa.ccm.xG(), connessione)
                    comando.Parameters.AddWithValue(caa.ccm.CS(), nomeCaricato)
                    Dim molti As Integer = Convert.ToInt32(comando.ExecuteScalar())
                    ' A positive count blocks the delete and reports how many related rows exist.
                    If molti > 0 Then
                        MessageBox.Show(Traduzioni.Trad(caa.ccm.xg()) & molti.ToString() & Traduzioni.Trad(caa.ccm.xH()) & Environment.NewLine & Environment.NewLine & Traduzioni.Trad(caa.ccm.xh()),
                                        Traduzioni.Trad(caa.ccm.wg()), MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    End If
                End Using
                ' The confirmation is shown while the connection is still open; answering No
                ' leaves without changes.
                If MessageBox.Show(Traduzioni.Trad(caa.ccm.xI()) & nomeCaricato & Traduzioni.Trad(caa.ccm.xi()), Traduzioni.Trad(caa.ccm.xJ()), MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub

                Using transazione = connessione.BeginTransaction()
                    Using comando As New SqliteCommand(caa.ccm.xj(), connessione, transazione)
                        comando.Parameters.AddWithValue(caa.ccm.Cr(), _idFornitoreCorrente)
                        comando.ExecuteNonQuery()
                    End Using
                    Log(connessione, transazione, caa.ccm.qQ(), _idFornitoreCorrente, caa.ccm.XX() & nome & caa.ccm.bK() & nomeCaricato)
                    transazione.Commit()
                End Using
            End Using
            ' After the commit, the form drops the deleted id and reloads, landing on the first
            ' visible supplier or on a blank new record.
            _isDirty = False : _idFornitoreCorrente = 0
            CaricaLista(0)
        Catch ex As Exception
            MessageBox.Show(ex.Message, Traduzioni.Trad(caa.ccm.xK()), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Writes an audit row with time, user (caa.ccm.Bv() when there is none), action, id and
    ''' description. It runs on the caller's connection and transaction, so it commits or rolls back
    ''' with the change it records.
    ''' </summary>
    Private Sub Log(ByVal connessione As SqliteConnection, transazione As SqliteTransaction, ByVal azione As String, ByVal id As Integer, ByVal descrizione As String)
        Using comando As New SqliteCommand(caa.ccm.xk(), connessione, transazione)
            comando.Parameters.AddWithValue(caa.ccm.bm(), Global.A.DatabaseInit.Adesso())
            comando.Parameters.AddWithValue(caa.ccm.dx(), If(Global.A.DatabaseInit.CurrentUser, caa.ccm.Bv()))
            comando.Parameters.AddWithValue(caa.ccm.bN(), azione)
            comando.Parameters.AddWithValue(caa.ccm.bO(), id)
            comando.Parameters.AddWithValue(caa.ccm.bo(), descrizione)
            comando.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Combo entry whose displayed text differs from its filter value. The combos show ToString, so
    ''' Testo is what appears, and SelezioneCombo returns Valore.
    ''' </summary>
    Private Class ComboItem
        Public Property Testo As String
        Public Property Valore As String
        Public Sub New(ByVal desc As String, ByVal val As String)
            Me.Testo = desc : Me.Valore = val
        End Sub
        Public Overrides Function ToString() As String
            Return Me.Testo
        End Function
    End Class

#End Region

End Class
