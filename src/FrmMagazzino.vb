' Shows raw-material stock per materia, the lots of the selected materia, the movement log, and
' the production history with the lots each production consumed, and runs the stock actions on
' them. Load reads the permissions once into fields, gives the five grids their columns and fills
' the stock grid. Selection in the stock grid drives CaricaLotti, and selection in the production
' grid drives CaricaConsumi the same way. The fields materiaLottiCaricati and
' dgvProduzioneIniziale record what the two detail grids currently hold, so selection events and
' explicit reloads do not load twice, and setting them to -1 forces a reload. The search box
' refreshes the visible tab through a delayed timer, and after a change succeeds the affected grid
' is reloaded with the changed item selected again.
Imports MacroMix.Dati

''' <summary>
''' Finestra di gestione del magazzino materie prime: giacenze per lotto, dettaglio dei lotti,
''' storico dei movimenti e storico delle produzioni (dei prodotti finiti), con relative azioni
''' (carico lotto, rettifiche, blocchi, soglia di scorta minima, eliminazione lotti, annullamento
''' produzioni, esportazione su Excel).
''' <para>
''' La finestra e le operazioni sono soggette al modulo <see cref="caa.ccm.Sc"/>; lo storico
''' produzioni dipende anche dal modulo <see cref="caa.ccm.SD"/>.
''' </para>
''' </summary>
Public Class FrmMagazzino

    ''' <summary>Colore del badge "OK" (verde).</summary>
    Private ReadOnly ColoreOk As Color = Color.FromArgb(39, 128, 72)
    ''' <summary>Colore del badge di allerta (lotto in scadenza o materia sotto scorta).</summary>
    Private ReadOnly ColoreAvviso As Color = Color.FromArgb(176, 96, 0)
    ''' <summary>Colore neutro per voci non utilizzabili o vuote.</summary>
    Private ReadOnly ColoreNeutro As Color = Color.FromArgb(150, 158, 170)

    ''' <summary>Permesso di modifica sul modulo Magazzino.</summary>
    Private PermessoModifica As Boolean
    ''' <summary>Permesso di eliminazione sul modulo Magazzino.</summary>
    Private PermessoEliminazione As Boolean
    ''' <summary>Permesso di lettura dello storico produzioni.</summary>
    Private PermessoStoricoProduzioni As Boolean
    ''' <summary>Permesso di annullamento dello storico produzioni.</summary>
    Private PermessoAnnullaStorico As Boolean

    ''' <summary>Timer che ritarda l'applicazione del filtro di testo (differimento tipo-aspetta).</summary>
    Private ReadOnly TimerFiltro As New Timer With {.Interval = 350}

    ''' <summary>Materia prima da preselezionare al caricamento della finestra.</summary>
    <System.ComponentModel.Browsable(False)>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property MateriaIniziale As Integer

    ''' <summary>
    ''' Verifica il permesso di lettura sul modulo Magazzino: senza il permesso mostra un avviso e
    ''' chiude la finestra. Se il permesso è presente, applica lo stile comune dell'applicazione,
    ''' imposta lo stato massimizzato e configura le colonne dei cinque <see cref="DataGridView"/>
    ''' prima di caricare i dati.
    ''' </summary>
    Private Sub FrmMagazzino_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Without read permission on caa.ccm.Sc the form shows the warning and closes. BeginInvoke
        ' queues Close so it runs after Load returns, and Exit Sub skips all the setup below, so
        ' no grid, label or timer handler is configured.
        If Not Permessi.HaPermesso(caa.ccm.Sc, Permessi.AzionePermesso.Lettura) Then
            MessageBox.Show(Traduzioni.Trad(caa.ccm.aAO()), Traduzioni.Trad(caa.ccm.Ne()), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            BeginInvoke(New Action(AddressOf Close))
            Exit Sub
        End If

        ' Permissions are read once and kept in fields, and each action handler checks its field
        ' again before acting, so reaching a handler by another path, such as the lot grid's
        ' double click, still does nothing without permission.
        PermessoModifica = Permessi.HaPermesso(caa.ccm.Sc, Permessi.AzionePermesso.Modifica)
        PermessoEliminazione = Permessi.HaPermesso(caa.ccm.Sc, Permessi.AzionePermesso.Eliminazione)
        PermessoStoricoProduzioni = Permessi.HaPermesso(caa.ccm.SD, Permessi.AzionePermesso.Lettura)
        PermessoAnnullaStorico = Permessi.HaPermesso(caa.ccm.SD, Permessi.AzionePermesso.Eliminazione)

        StileApp.ApplicaStile(Me, Traduzioni.Trad(caa.ccm.aAo), Traduzioni.Trad(caa.ccm.aAP))
        ' The design-time client size becomes the minimum scroll area unless one was already set,
        ' so with AutoScroll the form shows scrollbars instead of squeezing the layout when the
        ' window is smaller than that.
        If AutoScrollMinSize.IsEmpty Then AutoScrollMinSize = ClientSize
        AutoScroll = True
        WindowState = FormWindowState.Maximized
        Text = caa.ccm.mj
        lblStileTitolo.Text = Traduzioni.Trad(caa.ccm.aAo)
        lblStileSottotitolo.Text = Traduzioni.Trad(caa.ccm.aAP)

        lblCerca.Text = Traduzioni.Trad(caa.ccm.aAp)
        txtCerca.AccessibleDescription = Traduzioni.Trad(caa.ccm.aAQ)
        chkSottoScorta.Text = Traduzioni.Trad(caa.ccm.aAq)
        chkMostraEsauriti.Text = Traduzioni.Trad(caa.ccm.aAR)
        tabGiacenze.Text = Traduzioni.Trad(caa.ccm.aAr)
        tabMovimenti.Text = Traduzioni.Trad(caa.ccm.aAS)
        tabProduzioni.Text = Traduzioni.Trad(caa.ccm.aAs)
        lblLotti.Text = Traduzioni.Trad(caa.ccm.aAT)
        lblConsumi.Text = Traduzioni.Trad(caa.ccm.aAt)
        btnCarico.Text = Traduzioni.Trad(caa.ccm.aAU)
        btnRettifica.Text = Traduzioni.Trad(caa.ccm.aAu)
        btnBlocca.Text = Traduzioni.Trad(caa.ccm.aAV)
        btnScortaMinima.Text = Traduzioni.Trad(caa.ccm.aAv)
        btnEliminaLotto.Text = Traduzioni.Trad(caa.ccm.aAW)
        btnEsportaLotto.Text = Traduzioni.Trad(caa.ccm.aAw)
        btnAnnullaProduzione.Text = Traduzioni.Trad(caa.ccm.aAX)
        StileApp.StileBottone(btnCarico, TipoBottone.Primario)
        StileApp.StileBottone(btnRettifica, TipoBottone.Secondario)
        StileApp.StileBottone(btnBlocca, TipoBottone.Secondario)
        StileApp.StileBottone(btnScortaMinima, TipoBottone.Secondario)
        StileApp.StileBottone(btnEliminaLotto, TipoBottone.Pericolo)
        StileApp.StileBottone(btnEsportaLotto, TipoBottone.Secondario)
        StileApp.StileBottone(btnAnnullaProduzione, TipoBottone.Pericolo)

        btnCarico.Enabled = PermessoModifica
        btnRettifica.Enabled = PermessoModifica
        btnBlocca.Enabled = PermessoModifica
        btnScortaMinima.Enabled = PermessoModifica
        btnEliminaLotto.Enabled = PermessoEliminazione
        btnAnnullaProduzione.Enabled = PermessoAnnullaStorico

        ' Without read permission on caa.ccm.SD the production tab is removed, so
        ' AggiornaSchedaSelezionata can never find it selected and CaricaProduzioni is not reached
        ' from a tab change or from the filter timer.
        If Not PermessoStoricoProduzioni Then TabControl1.TabPages.Remove(tabProduzioni)

        ' Columns must exist before any load, because IdDaGriglia, SelezionaRiga and every cell
        ' write look columns up by name.
        ConfiguraColonne()

        ' The Tick handler stops the timer before refreshing, so one pause in typing produces a
        ' single refresh instead of one refresh every interval.
        AddHandler TimerFiltro.Tick, Sub()
                                         TimerFiltro.Stop()
                                         AggiornaSchedaSelezionata()
                                     End Sub
        RiconfiguraSplitVisibili()
        ' MateriaIniziale is selected when it is listed; with 0 or an id that is not listed,
        ' SelezionaRiga falls back to the first row.
        CaricaGiacenze(MateriaIniziale)
    End Sub

    ''' <summary>
    ''' TimerFiltro is created with New in a field rather than by the designer, so it is stopped and
    ''' disposed here when the form closes.
    ''' </summary>
    Private Sub FrmMagazzino_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        TimerFiltro.Stop()
        TimerFiltro.Dispose()
    End Sub

    ''' <summary>
    ''' Each tuple gives name, header, fill weight and format. The grids that have a caa.ccm.mq
    ''' column give it weight 0, which hides it but keeps the id readable for IdDaGriglia and
    ''' SelezionaRiga. dgvMovimenti and dgvConsumi have no such column, so IdDaGriglia always
    ''' returns 0 for them.
    ''' </summary>
    Private Sub ConfiguraColonne()
        ConfiguraGriglia(dgvGiacenze, {
            (caa.ccm.mq, caa.ccm.mq, 0, caa.ccm.Bv),
            (caa.ccm.eD, Traduzioni.Trad(caa.ccm.sb), 10, caa.ccm.Bv),
            (caa.ccm.aAx, Traduzioni.Trad(caa.ccm.sC), 30, caa.ccm.Bv),
            (caa.ccm.aAY, Traduzioni.Trad(caa.ccm.sc), 12, caa.ccm.Bv),
            (caa.ccm.SE, Traduzioni.Trad(caa.ccm.sG), 10, caa.ccm.no),
            (caa.ccm.aAy, Traduzioni.Trad(caa.ccm.aAZ), 10, caa.ccm.no),
            (caa.ccm.aAz, Traduzioni.Trad(caa.ccm.aaA), 9, caa.ccm.aaa),
            (caa.ccm.aaB, Traduzioni.Trad(caa.ccm.aab), 6, caa.ccm.[Or]),
            (caa.ccm.aaC, Traduzioni.Trad(caa.ccm.aac), 10, caa.ccm.Bv),
            (caa.ccm.aaD, Traduzioni.Trad(caa.ccm.aad), 14, caa.ccm.Bv)})

        ConfiguraGriglia(dgvLotti, {
            (caa.ccm.mq, caa.ccm.mq, 0, caa.ccm.Bv),
            (caa.ccm.aaE, Traduzioni.Trad(caa.ccm.aae), 16, caa.ccm.Bv),
            (caa.ccm.aaF, Traduzioni.Trad(caa.ccm.aaf), 16, caa.ccm.Bv),
            (caa.ccm.aaG, Traduzioni.Trad(caa.ccm.aag), 10, caa.ccm.Bv),
            (caa.ccm.aaH, Traduzioni.Trad(caa.ccm.aah), 10, caa.ccm.Bv),
            (caa.ccm.aaI, Traduzioni.Trad(caa.ccm.aai), 9, caa.ccm.no),
            (caa.ccm.aaJ, Traduzioni.Trad(caa.ccm.aaj), 9, caa.ccm.no),
            (caa.ccm.aaD, Traduzioni.Trad(caa.ccm.aad), 13, caa.ccm.Bv),
            (caa.ccm.aaK, Traduzioni.Trad(caa.ccm.mo), 17, caa.ccm.Bv)})

        ConfiguraGriglia(dgvMovimenti, {
            (caa.ccm.aak, Traduzioni.Trad(caa.ccm.aaL), 11, caa.ccm.Bv),
            (caa.ccm.aal, Traduzioni.Trad(caa.ccm.aaM), 10, caa.ccm.Bv),
            (caa.ccm.eD, Traduzioni.Trad(caa.ccm.sb), 9, caa.ccm.Bv),
            (caa.ccm.aAx, Traduzioni.Trad(caa.ccm.sC), 22, caa.ccm.Bv),
            (caa.ccm.aaE, Traduzioni.Trad(caa.ccm.aae), 12, caa.ccm.Bv),
            (caa.ccm.aam, caa.ccm.aaN, 8, caa.ccm.aan),
            (caa.ccm.aaO, Traduzioni.Trad(caa.ccm.aao), 10, caa.ccm.Bv),
            (caa.ccm.aaP, Traduzioni.Trad(caa.ccm.aap), 8, caa.ccm.Bv),
            (caa.ccm.aaK, Traduzioni.Trad(caa.ccm.mo), 18, caa.ccm.Bv)})

        ConfiguraGriglia(dgvProduzioni, {
            (caa.ccm.mq, caa.ccm.mq, 0, caa.ccm.Bv),
            (caa.ccm.aaQ, Traduzioni.Trad(caa.ccm.aao), 10, caa.ccm.Bv),
            (caa.ccm.aak, Traduzioni.Trad(caa.ccm.aaL), 11, caa.ccm.Bv),
            (caa.ccm.aaq, Traduzioni.Trad(caa.ccm.aaR), 10, caa.ccm.Bv),
            (caa.ccm.aar, Traduzioni.Trad(caa.ccm.aaS), 24, caa.ccm.Bv),
            (caa.ccm.aas, Traduzioni.Trad(caa.ccm.aaT), 6, caa.ccm.[Or]),
            (caa.ccm.aam, caa.ccm.aaN, 8, caa.ccm.aaa),
            (caa.ccm.aaP, Traduzioni.Trad(caa.ccm.aap), 8, caa.ccm.Bv),
            (caa.ccm.aaD, Traduzioni.Trad(caa.ccm.aad), 10, caa.ccm.Bv),
            (caa.ccm.aaK, Traduzioni.Trad(caa.ccm.mo), 18, caa.ccm.Bv)})

        ConfiguraGriglia(dgvConsumi, {
            (caa.ccm.eD, Traduzioni.Trad(caa.ccm.sb), 12, caa.ccm.Bv),
            (caa.ccm.aAx, Traduzioni.Trad(caa.ccm.sC), 36, caa.ccm.Bv),
            (caa.ccm.aaE, Traduzioni.Trad(caa.ccm.aae), 20, caa.ccm.Bv),
            (caa.ccm.aaH, Traduzioni.Trad(caa.ccm.aah), 12, caa.ccm.Bv),
            (caa.ccm.aam, caa.ccm.aaN, 10, caa.ccm.no)})
    End Sub

    ''' <summary>
    ''' Rebuilds the columns from scratch, so a repeated call does not duplicate them. Columns are
    ''' added in list order and made non-sortable, so rows stay in the order the loaders add them.
    ''' Weights are relative: in dgvConsumi the weights 12, 36, 20, 12 and 10 add up to 90, so the
    ''' second column takes 36 of the 90 parts of the width shared out by weight.
    ''' </summary>
    Private Shared Sub ConfiguraGriglia(vdgv As DataGridView, ParamArray elenco() As (Nome As String, Intestazione As String, Peso As Integer, Formato As String))
        vdgv.Columns.Clear()
        For Each r As (Nome As String, Intestazione As String, Peso As Integer, Formato As String) In elenco
            Dim colonna = vdgv.Columns(vdgv.Columns.Add(r.Nome, r.Intestazione))
            colonna.SortMode = DataGridViewColumnSortMode.NotSortable
            ' A weight of 0 or less hides the column instead of giving it a share of the width.
            If r.Peso <= 0 Then
                colonna.Visible = False
            Else
                colonna.FillWeight = r.Peso
            End If
            ' Only columns whose format differs from caa.ccm.Bv get that format and right
            ' alignment; the others keep the grid's default cell style.
            If r.Formato <> caa.ccm.Bv Then
                colonna.DefaultCellStyle.Format = r.Formato
                colonna.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reads the hidden id of the current row. It returns 0 when there is no current row, when the
    ''' grid has no caa.ccm.mq column, or when the cell holds Nothing or DBNull. Callers treat 0 or
    ''' less as nothing selected. The conversion uses the invariant culture.
    ''' </summary>
    Private Shared Function IdDaGriglia(vdgv As DataGridView) As Integer
        If vdgv.CurrentRow Is Nothing OrElse Not vdgv.Columns.Contains(caa.ccm.mq) Then Return 0
        Dim valore = vdgv.CurrentRow.Cells(caa.ccm.mq).Value
        If valore Is Nothing OrElse valore Is DBNull.Value Then Return 0
        Return Convert.ToInt32(valore, Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Makes the row with the given id current, or the first row when none matches, for example id
    ''' 0 or an id that a filter has just removed. Setting CurrentCell raises the grid's selection
    ''' events, which is how the detail grids get loaded.
    ''' </summary>
    Private Shared Sub SelezionaRiga(vdgv As DataGridView, id As Integer)
        If vdgv.Rows.Count = 0 Then Return
        Dim riga = vdgv.Rows.Cast(Of DataGridViewRow)().FirstOrDefault(Function(r) Convert.ToInt32(r.Cells(caa.ccm.mq).Value) = id)
        If riga Is Nothing Then riga = vdgv.Rows(0)
        vdgv.ClearSelection()
        ' The current cell goes in the first visible column because the id column is hidden, and
        ' DataGridView does not accept an invisible cell as the current cell.
        vdgv.CurrentCell = riga.Cells(vdgv.Columns.Cast(Of DataGridViewColumn)().First(Function(c) c.Visible).Index)
        riga.Selected = True
    End Sub

#Region "Filtro e pulsanti delle schede"

    ''' <summary>
    ''' The search text with surrounding spaces removed. All three loaders read it, so the one box
    ''' filters whichever tab is shown.
    ''' </summary>
    Private Function TestoCerca() As String
        Return txtCerca.Text.Trim()
    End Function

    ''' <summary>
    ''' Each keystroke restarts the 350 ms countdown, so the query runs only once typing pauses. For
    ''' example, five keys typed 100 ms apart give one refresh, 350 ms after the last key.
    ''' </summary>
    Private Sub TxtCerca_TextChanged(sender As Object, e As EventArgs) Handles txtCerca.TextChanged
        TimerFiltro.Stop()
        TimerFiltro.Start()
    End Sub

    ''' <summary>
    ''' Reloads the stock grid at once and keeps the current materia selected if it still passes the
    ''' filter.
    ''' </summary>
    Private Sub ChkSottoScorta_CheckedChanged(sender As Object, e As EventArgs) Handles chkSottoScorta.CheckedChanged
        CaricaGiacenze(IdDaGriglia(dgvGiacenze))
    End Sub

    Private Sub ChkMostraEsauriti_CheckedChanged(sender As Object, e As EventArgs) Handles chkMostraEsauriti.CheckedChanged
        ' With materiaLottiCaricati at -1, CaricaLotti selects the first lot, because the current one
        ' may no longer be listed.
        materiaLottiCaricati = -1
        CaricaLotti(IdDaGriglia(dgvGiacenze))
    End Sub

    ''' <summary>
    ''' Updates which filter boxes are shown and reloads the newly shown tab, because filter changes
    ''' reload only the tab that was visible at the time.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        RiconfiguraSplitVisibili()
        AggiornaSchedaSelezionata()
    End Sub

    ''' <summary>
    ''' The two check boxes filter only the stock tab, so they are visible only while that tab is
    ''' selected.
    ''' </summary>
    Private Sub RiconfiguraSplitVisibili()
        Dim giacenze = TabControl1.SelectedTab Is tabGiacenze
        chkSottoScorta.Visible = giacenze
        chkMostraEsauriti.Visible = giacenze
    End Sub

    ''' <summary>
    ''' Reloads only the visible tab and passes the current id so the selection survives; the
    ''' movement grid has no selection to keep. Any tab other than movements and productions is
    ''' handled as the stock tab.
    ''' </summary>
    Private Sub AggiornaSchedaSelezionata()
        If TabControl1.SelectedTab Is tabMovimenti Then
            CaricaMovimenti()
        ElseIf TabControl1.SelectedTab Is tabProduzioni Then
            CaricaProduzioni(IdDaGriglia(dgvProduzioni))
        Else
            CaricaGiacenze(IdDaGriglia(dgvGiacenze))
        End If
    End Sub

#End Region

#Region "Scheda Giacenze"

    ''' <summary>
    ''' Fills the stock grid from one query and applies the remaining filters row by row in code.
    ''' The query receives Magazzino.OggiDb, Magazzino.TolleranzaKg and the search text twice: once
    ''' as is, and once with caa.ccm.qF() on both sides. On an exception the message is shown and
    ''' the rows read so far stay; the count, the selection and the lot loading below still run.
    ''' </summary>
    Private Sub CaricaGiacenze(Optional IdDaSelezionare As Integer = 0)
        dgvGiacenze.Rows.Clear()
        Try
            Dim ricerca As String = TestoCerca()
            Using conn = Magazzino.ApriConnessioneMag()
                Using cmd As New SqliteCommand(caa.ccm.aat(), conn)
                    cmd.Parameters.AddWithValue(caa.ccm.aaU(), Magazzino.OggiDb())
                    cmd.Parameters.AddWithValue(caa.ccm.aau(), Magazzino.TolleranzaKg)
                    cmd.Parameters.AddWithValue(caa.ccm.aaV(), ricerca)
                    cmd.Parameters.AddWithValue(caa.ccm.dN(), caa.ccm.qF() & ricerca & caa.ccm.qF())
                    Using r = cmd.ExecuteReader()
                        While r.Read()
                            Dim giacenza = Magazzino.LeggiDecimale(r, caa.ccm.SE)
                            Dim blocco = Magazzino.LeggiDecimale(r, caa.ccm.aav)
                            Dim scorta = Magazzino.LeggiDecimale(r, caa.ccm.aaW)
                            Dim lottiUtilizz = Magazzino.LeggiIntero(r, caa.ccm.aaw)
                            Dim minScadenza As String = Magazzino.LeggiTesto(r, caa.ccm.aaC)
                            Dim disattivata = Magazzino.LeggiIntero(r, caa.ccm.ms) <> 0
                            ' The state is computed before filtering because the under-stock
                            ' filter depends on its InScorta flag.
                            Dim stato = ClassificaStatoGiacenza(giacenza, scorta, lottiUtilizz, minScadenza)
                            If chkSottoScorta.Checked AndAlso Not stato.InScorta Then Continue While
                            ' A row with disattivata set is hidden only while blocco is not above
                            ' the tolerance and ricerca equals caa.ccm.Bv. Any other search text
                            ' brings such rows back, and they are then greyed below.
                            If disattivata AndAlso blocco <= Magazzino.TolleranzaKg AndAlso ricerca = caa.ccm.Bv Then Continue While

                            Dim riga = dgvGiacenze.Rows(dgvGiacenze.Rows.Add())
                            riga.Cells(caa.ccm.mq).Value = Magazzino.LeggiIntero(r, caa.ccm.mq)
                            riga.Cells(caa.ccm.eD).Value = Magazzino.LeggiTesto(r, caa.ccm.mr)
                            riga.Cells(caa.ccm.aAx).Value = Magazzino.LeggiTesto(r, caa.ccm.mS)
                            riga.Cells(caa.ccm.aAY).Value = Magazzino.LeggiTesto(r, caa.ccm.Qu)
                            riga.Cells(caa.ccm.SE).Value = giacenza
                            ' This column shows only how far blocco exceeds giacenza and never
                            ' goes negative: blocco 120 with giacenza 100 gives 20, and blocco 80
                            ' with giacenza 100 gives 0.
                            riga.Cells(caa.ccm.aAy).Value = Math.Max(0.0, blocco - giacenza)
                            riga.Cells(caa.ccm.aAz).Value = scorta
                            riga.Cells(caa.ccm.aaB).Value = Magazzino.LeggiIntero(r, caa.ccm.aaX)
                            riga.Cells(caa.ccm.aaC).Value = Magazzino.DataMag(minScadenza, False)
                            riga.Cells(caa.ccm.aaD).Value = stato.Etichetta
                            riga.Cells(caa.ccm.aaD).Style.ForeColor = stato.Colore
                            riga.Cells(caa.ccm.aaD).Style.SelectionForeColor = Color.White
                            ' Values not above the tolerance are coloured as zero: giacenza turns
                            ' red, and an excess of blocco that is not above the tolerance is
                            ' greyed.
                            If giacenza <= Magazzino.TolleranzaKg Then riga.Cells(caa.ccm.SE).Style.ForeColor = StileApp.TemaRosso
                            If blocco - giacenza <= Magazzino.TolleranzaKg Then riga.Cells(caa.ccm.aAy).Style.ForeColor = ColoreNeutro
                            If disattivata Then riga.DefaultCellStyle.ForeColor = ColoreNeutro
                        End While
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message, Traduzioni.Trad(caa.ccm.aAo), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        ' The count shows the rows kept after the filters in code, not the rows the query
        ' returned.
        lblConteggio.Text = String.Format(Globalization.CultureInfo.CurrentCulture,
            Traduzioni.Trad(caa.ccm.aax), dgvGiacenze.Rows.Count)
        If dgvGiacenze.Rows.Count > 0 Then SelezionaRiga(dgvGiacenze, IdDaSelezionare)
        ' SelezionaRiga may already have loaded the lots through DgvGiacenze_SelectionChanged.
        ' Comparing against materiaLottiCaricati avoids a second load, and still loads them when no
        ' selection event fired. Setting materiaLottiCaricati to -1 beforehand forces the reload even
        ' when the same materia stays selected.
        If IdDaGriglia(dgvGiacenze) <> materiaLottiCaricati Then CaricaLotti(IdDaGriglia(dgvGiacenze))
    End Sub

    ''' <summary>
    ''' Picks one label, colour and under-stock flag for each materia. The checks run in order and
    ''' the first match wins, so exhausted stock hides every later state. Example, with TolleranzaKg
    ''' below 40: giacenza 40 and scorta 50 stop at the second check. With scorta 0 that check is
    ''' skipped; if lottiUtilizz is also 0 and the earliest expiry is 12 days away, the fourth case
    ''' returns the formatted label with 12. Only the last case sets InScorta to False.
    ''' </summary>
    Private Function ClassificaStatoGiacenza(giacenza As Double, scorta As Double, lottiUtilizz As Integer, minScadenza As String) As (Etichetta As String, Colore As Color, InScorta As Boolean)
        If giacenza <= Magazzino.TolleranzaKg Then Return (Traduzioni.Trad(caa.ccm.aaY), StileApp.TemaRosso, True)
        If scorta > 0D AndAlso giacenza < scorta Then Return (Traduzioni.Trad(caa.ccm.aay), ColoreAvviso, True)
        If lottiUtilizz > 0 Then Return (Traduzioni.Trad(caa.ccm.aaZ), StileApp.TemaRosso, True)
        ' When GiorniAllaScadenza returns no value, the expiry check is skipped and the OK state
        ' follows. Expiries already past are also 30 days or fewer, so they take the warning
        ' branch too.
        Dim giorni = Magazzino.GiorniAllaScadenza(minScadenza)
        If giorni.HasValue AndAlso giorni.Value <= 30 Then
            Return (String.Format(Globalization.CultureInfo.CurrentCulture, Traduzioni.Trad(caa.ccm.aaz), giorni.Value), ColoreAvviso, True)
        End If
        Return (caa.ccm.SF & Traduzioni.Trad(caa.ccm.aBA), ColoreOk, False)
    End Function

#End Region

#Region "Scheda Lotti"

    ''' <summary>Materia di cui sono caricati i lotti nella griglia: serve a evitare ricaricamenti superflui.</summary>
    Private materiaLottiCaricati As Integer = -1

    ''' <summary>
    ''' Loads lots only when the selected materia differs from the one already in dgvLotti, so
    ''' repeated selection events for the same id do nothing.
    ''' </summary>
    Private Sub DgvGiacenze_SelectionChanged(sender As Object, e As EventArgs) Handles dgvGiacenze.SelectionChanged
        Dim id = IdDaGriglia(dgvGiacenze)
        If id <> materiaLottiCaricati Then CaricaLotti(id)
    End Sub

    ''' <summary>
    ''' Fills dgvLotti for one materia and gives each lot a status label. A materiaID of 0 or less
    ''' leaves the grid empty with the bare title, which is what an empty or unselected stock grid
    ''' produces through IdDaGriglia. The title is rebuilt only when the materia's row is found in
    ''' dgvGiacenze.
    ''' </summary>
    Private Sub CaricaLotti(materiaID As Integer)
        ' The current lot is kept only when the same materia is reloaded. Otherwise, or after
        ' materiaLottiCaricati is reset to -1, the first lot is selected. materiaLottiCaricati is updated
        ' before the grid changes, so selection events raised meanwhile see the new materia and do
        ' not reload.
        Dim lottoDaSelezionare As Integer = If(materiaID = materiaLottiCaricati, IdDaGriglia(dgvLotti), 0)
        materiaLottiCaricati = materiaID
        dgvLotti.Rows.Clear()
        If materiaID <= 0 Then
            lblLotti.Text = Traduzioni.Trad(caa.ccm.aAT)
            Exit Sub
        End If
        Dim materia = dgvGiacenze.Rows.Cast(Of DataGridViewRow)().FirstOrDefault(Function(r) Convert.ToInt32(r.Cells(caa.ccm.mq).Value) = materiaID)
        If materia IsNot Nothing Then lblLotti.Text = Traduzioni.Trad(caa.ccm.aAT) + caa.ccm.nh + Convert.ToString(materia.Cells(caa.ccm.eD).Value) + caa.ccm.bK + Convert.ToString(materia.Cells(caa.ccm.aAx).Value) + caa.ccm.aBa + Traduzioni.Trad(caa.ccm.aBB) + caa.ccm.bH
        Try
            Using conn = Magazzino.ApriConnessioneMag()
                ' The third argument is the negation of chkMostraEsauriti.Checked, so ticking the
                ' box changes what LottiDellaMateria is asked to return.
                For Each lotto In Magazzino.LottiDellaMateria(conn, materiaID, Not chkMostraEsauriti.Checked)
                    Dim riga = dgvLotti.Rows(dgvLotti.Rows.Add())
                    riga.Cells(caa.ccm.mq).Value = lotto.ID
                    riga.Cells(caa.ccm.aaE).Value = lotto.BatchCode
                    riga.Cells(caa.ccm.aaF).Value = lotto.Supplier
                    riga.Cells(caa.ccm.aaG).Value = Magazzino.DataMag(lotto.ReceivedDate, False)
                    riga.Cells(caa.ccm.aaH).Value = If(lotto.ExpiryDate = caa.ccm.Bv, caa.ccm.QT, Magazzino.DataMag(lotto.ExpiryDate, False))
                    riga.Cells(caa.ccm.aaI).Value = lotto.InitialKg
                    riga.Cells(caa.ccm.aaJ).Value = lotto.ResidualKg
                    riga.Cells(caa.ccm.aaK).Value = lotto.Notes
                    Dim etichetta As String
                    Dim colore As Color
                    ' Lot states are checked in order and the first match wins: residual not above
                    ' the tolerance, then blocked, then expired, then expiring within 30 days,
                    ' else OK. A blocked lot with residual 0 therefore shows the emptied label,
                    ' not the blocked one.
                    If lotto.ResidualKg <= Magazzino.TolleranzaKg Then
                        etichetta = Traduzioni.Trad(caa.ccm.aBb)
                        colore = ColoreNeutro
                    ElseIf lotto.Blocked Then
                        etichetta = Traduzioni.Trad(caa.ccm.aBC)
                        colore = StileApp.TemaRosso
                    ElseIf lotto.Scaduto Then
                        etichetta = Traduzioni.Trad(caa.ccm.aBc)
                        colore = StileApp.TemaRosso
                    Else
                        Dim giorni = Magazzino.GiorniAllaScadenza(lotto.ExpiryDate)
                        If giorni.HasValue AndAlso giorni.Value <= 30 Then
                            etichetta = String.Format(Globalization.CultureInfo.CurrentCulture, Traduzioni.Trad(caa.ccm.aaz), giorni.Value)
                            colore = ColoreAvviso
                        Else
                            etichetta = Traduzioni.Trad(caa.ccm.aBD)
                            colore = ColoreOk
                        End If
                    End If
                    riga.Cells(caa.ccm.aaD).Value = etichetta
                    riga.Cells(caa.ccm.aaD).Style.ForeColor = colore
                    riga.Cells(caa.ccm.aaD).Style.SelectionForeColor = Color.White
                    ' The whole LottoMateria is kept in the row Tag. LottoSelezionato reads it
                    ' back, so the actions work on the values loaded here rather than on the cell
                    ' text.
                    riga.Tag = lotto
                    ' Lots that report themselves as not usable are greyed whatever their label,
                    ' while the status cell keeps the colour set in its own style.
                    If Not lotto.Utilizzabile Then riga.DefaultCellStyle.ForeColor = ColoreNeutro
                Next
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message, Traduzioni.Trad(caa.ccm.aAo), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        ' lottoDaSelezionare is 0 unless the same materia was reloaded, so after a change of
        ' materia the first lot becomes current.
        If dgvLotti.Rows.Count > 0 Then SelezionaRiga(dgvLotti, lottoDaSelezionare)
    End Sub

    ''' <summary>
    ''' Returns Nothing when there is no current row or when its Tag does not hold a lot.
    ''' </summary>
    Private Function LottoSelezionato() As Magazzino.LottoMateria
        If dgvLotti.CurrentRow Is Nothing Then Return Nothing
        Return TryCast(dgvLotti.CurrentRow.Tag, Magazzino.LottoMateria)
    End Function

    ''' <summary>
    ''' Works like LottoSelezionato but asks the user to choose a lot when none is selected; callers
    ''' simply exit on Nothing.
    ''' </summary>
    Private Function LottoSelezionatoInterno() As Magazzino.LottoMateria
        Dim lotto = LottoSelezionato()
        If lotto Is Nothing Then
            MessageBox.Show(Traduzioni.Trad(caa.ccm.aBd), Traduzioni.Trad(caa.ccm.aAo), MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        Return lotto
    End Function

    ''' <summary>
    ''' The reload used after each lot or threshold change. Resetting materiaLottiCaricati to -1
    ''' makes CaricaGiacenze reload the lots even if the same materia stays selected, so new
    ''' residuals and states appear. The lot selection then starts again at the first lot.
    ''' </summary>
    Private Sub CaricaGestioneMagazzino(materiaID As Integer)
        materiaLottiCaricati = -1
        CaricaGiacenze(materiaID)
    End Sub

    Private Sub BtnCarico_Click(sender As Object, e As EventArgs) Handles btnCarico.Click
        If Not PermessoModifica Then Exit Sub
        ' The load dialog is preset with the current materia, or 0 when none is selected; after
        ' OK, the reload selects the materia the dialog reports as loaded.
        Using dlg As New FrmCaricoLotto(IdDaGriglia(dgvGiacenze))
            dlg.StartPosition = FormStartPosition.CenterParent
            dlg.ShowInTaskbar = False
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Return
            ' Active filters are cleared so the newly loaded materia is listed. The check box
            ' handler is detached while unchecking, and the timer is stopped after clearing the
            ' text, because clearing fires TextChanged and starts the timer. Together these leave
            ' the call below as the only reload.
            If chkSottoScorta.Checked OrElse TestoCerca() <> caa.ccm.Bv Then
                RemoveHandler chkSottoScorta.CheckedChanged, AddressOf ChkSottoScorta_CheckedChanged
                chkSottoScorta.Checked = False
                AddHandler chkSottoScorta.CheckedChanged, AddressOf ChkSottoScorta_CheckedChanged
                txtCerca.Text = caa.ccm.Bv
                TimerFiltro.Stop()
            End If
            CaricaGestioneMagazzino(dlg.MateriaCaricata)
        End Using
    End Sub

    Private Sub BtnRettifica_Click(sender As Object, e As EventArgs) Handles btnRettifica.Click
        If Not PermessoModifica Then Exit Sub
        Dim lotto = LottoSelezionatoInterno()
        If lotto Is Nothing Then Exit Sub
        ' The dialog starts from the lot's current residual kg, which also appears in its prompt.
        Using dlg As New FrmQuantita(Traduzioni.Trad(caa.ccm.aBE), String.Format(Globalization.CultureInfo.CurrentCulture, Traduzioni.Trad(caa.ccm.aBe), lotto.BatchCode, Magazzino.FormattaKg(lotto.ResidualKg)), lotto.ResidualKg, True, True, True)
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            Try
                ' The lot id comes from the Tag snapshot. If the call fails, the message is shown
                ' and the grids are not reloaded.
                Magazzino.RettificaLotto(lotto.ID, dlg.Quantita, dlg.Note)
            Catch ex As Exception
                MessageBox.Show(ex.Message, Traduzioni.Trad(caa.ccm.aBE), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
        End Using
        CaricaGestioneMagazzino(lotto.RawMaterialID)
    End Sub

    Private Sub BtnBlocca_Click(sender As Object, e As EventArgs) Handles btnBlocca.Click
        If Not PermessoModifica Then Exit Sub
        Dim lotto = LottoSelezionatoInterno()
        If lotto Is Nothing Then Exit Sub
        Dim note As String = caa.ccm.Bv
        ' The button toggles the block. A blocked lot is unblocked after a yes/no confirmation,
        ' and note keeps its initial value. An unblocked lot is blocked after a note is entered
        ' through FrmQuantita. The new state is the opposite of the Blocked value read when the
        ' lots were loaded.
        If lotto.Blocked Then
            If MessageBox.Show(String.Format(Globalization.CultureInfo.CurrentCulture, Traduzioni.Trad(caa.ccm.aBF), lotto.BatchCode), Traduzioni.Trad(caa.ccm.aAV), MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub
        Else
            Using dlg As New FrmQuantita(Traduzioni.Trad(caa.ccm.aBf), String.Format(Globalization.CultureInfo.CurrentCulture, Traduzioni.Trad(caa.ccm.aBG), lotto.BatchCode), 0D, False, True, False)
                If dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
                note = dlg.Note
            End Using
        End If
        Try
            Magazzino.ImpostaBloccoLotto(lotto.ID, Not lotto.Blocked, note)
        Catch ex As Exception
            MessageBox.Show(ex.Message, Traduzioni.Trad(caa.ccm.aAV), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
        CaricaGestioneMagazzino(lotto.RawMaterialID)
    End Sub

    Private Sub BtnScortaMinima_Click(sender As Object, e As EventArgs) Handles btnScortaMinima.Click
        If Not PermessoModifica Then Exit Sub
        Dim materiaID As Integer = IdDaGriglia(dgvGiacenze)
        ' Both checks are needed: IdDaGriglia returns 0 when nothing is selected, and CurrentRow
        ' is read on the next lines.
        If materiaID <= 0 OrElse dgvGiacenze.CurrentRow Is Nothing Then
            MessageBox.Show(Traduzioni.Trad(caa.ccm.aBg), Traduzioni.Trad(caa.ccm.aAo), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Dim nomeMateria As String = Convert.ToString(dgvGiacenze.CurrentRow.Cells(caa.ccm.eD).Value)
        ' The dialog starts from the threshold shown in the selected row, as CaricaGiacenze wrote
        ' it.
        Dim sogliaAttuale = Convert.ToDouble(dgvGiacenze.CurrentRow.Cells(caa.ccm.aAz).Value)
        Using dlg As New FrmQuantita(Traduzioni.Trad(caa.ccm.aBH), String.Format(Globalization.CultureInfo.CurrentCulture, Traduzioni.Trad(caa.ccm.aBh), nomeMateria), sogliaAttuale, True, False, False)
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            Try
                Magazzino.ImpostaScortaMinima(materiaID, dlg.Quantita)
            Catch ex As Exception
                MessageBox.Show(ex.Message, Traduzioni.Trad(caa.ccm.aBH), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
        End Using
        CaricaGestioneMagazzino(materiaID)
    End Sub

    Private Sub BtnEliminaLotto_Click(sender As Object, e As EventArgs) Handles btnEliminaLotto.Click
        If Not PermessoEliminazione Then Exit Sub
        Dim lotto = LottoSelezionatoInterno()
        If lotto Is Nothing Then Exit Sub
        ' The confirmation defaults to No (Button2), so pressing Enter does not delete. If
        ' EliminaLotto throws, the message is shown as a warning and nothing is reloaded.
        If MessageBox.Show(String.Format(Globalization.CultureInfo.CurrentCulture, Traduzioni.Trad(caa.ccm.aBI), lotto.BatchCode),
                           Traduzioni.Trad(caa.ccm.aAW), MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Exit Sub
        Try
            Magazzino.EliminaLotto(lotto.ID)
        Catch ex As Exception
            MessageBox.Show(ex.Message, Traduzioni.Trad(caa.ccm.aAW), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End Try
        CaricaGestioneMagazzino(lotto.RawMaterialID)
    End Sub

    ''' <summary>
    ''' Double-clicking a lot row opens the adjustment through the button's own handler. A RowIndex
    ''' below 0 is the header row and is ignored.
    ''' </summary>
    Private Sub DgvLotti_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvLotti.CellDoubleClick
        If e.RowIndex < 0 OrElse Not PermessoModifica Then Exit Sub
        btnRettifica.PerformClick()
    End Sub

#End Region

#Region "Scheda Movimenti"

    ''' <summary>
    ''' Fills the movement log from one query, with the search text passed the same two ways as in
    ''' CaricaGiacenze. This grid has no id column, so no selection is restored and no detail grid
    ''' depends on it.
    ''' </summary>
    Private Sub CaricaMovimenti()
        dgvMovimenti.Rows.Clear()
        Try
            Dim ricerca As String = TestoCerca()
            Using conn = Magazzino.ApriConnessioneMag()
                Using cmd As New SqliteCommand(caa.ccm.aBi(), conn)
                    cmd.Parameters.AddWithValue(caa.ccm.aaV(), ricerca)
                    cmd.Parameters.AddWithValue(caa.ccm.dN(), caa.ccm.qF() & ricerca & caa.ccm.qF())
                    Using r = cmd.ExecuteReader()
                        While r.Read()
                            Dim variazione = Magazzino.LeggiDecimale(r, caa.ccm.aBJ)
                            Dim riga = dgvMovimenti.Rows(dgvMovimenti.Rows.Add())
                            riga.Cells(caa.ccm.aak).Value = Magazzino.DataMag(Magazzino.LeggiTesto(r, caa.ccm.aBj), True)
                            riga.Cells(caa.ccm.aal).Value = EtichettaCausale(Magazzino.LeggiTesto(r, caa.ccm.aBK))
                            riga.Cells(caa.ccm.eD).Value = Magazzino.LeggiTesto(r, caa.ccm.mr)
                            riga.Cells(caa.ccm.aAx).Value = Magazzino.LeggiTesto(r, caa.ccm.mS)
                            riga.Cells(caa.ccm.aaE).Value = Magazzino.LeggiTesto(r, caa.ccm.aBk)
                            riga.Cells(caa.ccm.aam).Value = variazione
                            ' Negative variations are red; zero and positive ones use the OK
                            ' green.
                            riga.Cells(caa.ccm.aam).Style.ForeColor = If(variazione < 0, StileApp.TemaRosso, ColoreOk)
                            riga.Cells(caa.ccm.aaO).Value = Magazzino.LeggiTesto(r, caa.ccm.aBL)
                            riga.Cells(caa.ccm.aaP).Value = Magazzino.LeggiTesto(r, caa.ccm.aBl)
                            riga.Cells(caa.ccm.aaK).Value = Magazzino.LeggiTesto(r, caa.ccm.mG)
                        End While
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message, Traduzioni.Trad(caa.ccm.aAo), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        lblConteggio.Text = String.Format(Globalization.CultureInfo.CurrentCulture, Traduzioni.Trad(caa.ccm.aBM), dgvMovimenti.Rows.Count)
    End Sub

    ''' <summary>
    ''' Maps the four known cause codes to translated labels. Any other code is shown as stored, so
    ''' an unrecognised cause still appears in the log.
    ''' </summary>
    Private Shared Function EtichettaCausale(causale As String) As String
        Select Case causale
            Case caa.ccm.aBm : Return Traduzioni.Trad(caa.ccm.aBo)
            Case caa.ccm.aBN : Return Traduzioni.Trad(caa.ccm.aBP)
            Case caa.ccm.aBn : Return Traduzioni.Trad(caa.ccm.aBp)
            Case caa.ccm.aBO : Return Traduzioni.Trad(caa.ccm.aBQ)
            Case Else : Return causale
        End Select
    End Function

#End Region

#Region "Scheda Produzioni"

    ''' <summary>
    ''' Fills the production history and marks cancelled productions. It then selects
    ''' produzioneInizialeID, or the first row, and loads that production's consumptions unless the
    ''' selection event already did so. This follows the same pattern as CaricaGiacenze, with
    ''' dgvProduzioneIniziale in place of materiaLottiCaricati.
    ''' </summary>
    Private Sub CaricaProduzioni(Optional produzioneInizialeID As Integer = 0)
        dgvProduzioni.Rows.Clear()
        Try
            Dim ricerca As String = TestoCerca()
            Using conn = Magazzino.ApriConnessioneMag()
                Using cmd As New SqliteCommand(caa.ccm.aBq(), conn)
                    cmd.Parameters.AddWithValue(caa.ccm.aaV(), ricerca)
                    cmd.Parameters.AddWithValue(caa.ccm.dN(), caa.ccm.qF() & ricerca & caa.ccm.qF())
                    Using r = cmd.ExecuteReader()
                        While r.Read()
                            ' A production counts as cancelled when this text equals caa.ccm.aBR.
                            ' The flag is stored in the row Tag for BtnAnnullaProduzione, and for
                            ' cancelled rows the notes cell shows a different field.
                            Dim annullata As Boolean = Magazzino.LeggiTesto(r, caa.ccm.NU) = caa.ccm.aBR
                            Dim riga = dgvProduzioni.Rows(dgvProduzioni.Rows.Add())
                            riga.Cells(caa.ccm.mq).Value = Magazzino.LeggiIntero(r, caa.ccm.mq)
                            riga.Cells(caa.ccm.aaQ).Value = Magazzino.LeggiTesto(r, caa.ccm.aBL)
                            riga.Cells(caa.ccm.aak).Value = Magazzino.DataMag(Magazzino.LeggiTesto(r, caa.ccm.aBr), True)
                            riga.Cells(caa.ccm.aaq).Value = Magazzino.LeggiTesto(r, caa.ccm.NN)
                            riga.Cells(caa.ccm.aar).Value = Magazzino.LeggiTesto(r, caa.ccm.Nn)
                            riga.Cells(caa.ccm.aas).Value = Magazzino.LeggiIntero(r, caa.ccm.aBS)
                            riga.Cells(caa.ccm.aam).Value = Magazzino.LeggiDecimale(r, caa.ccm.aBJ)
                            riga.Cells(caa.ccm.aaP).Value = Magazzino.LeggiTesto(r, caa.ccm.aBl)
                            riga.Cells(caa.ccm.aaD).Value = If(annullata, Traduzioni.Trad(caa.ccm.aBT), Traduzioni.Trad(caa.ccm.aBs))
                            riga.Cells(caa.ccm.aaK).Value = If(annullata, Magazzino.LeggiTesto(r, caa.ccm.aBt), Magazzino.LeggiTesto(r, caa.ccm.mG))
                            riga.Tag = annullata
                            If annullata Then
                                riga.DefaultCellStyle.ForeColor = ColoreNeutro
                                riga.Cells(caa.ccm.aaD).Style.ForeColor = StileApp.TemaRosso
                            End If
                        End While
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message, Traduzioni.Trad(caa.ccm.aAo), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        lblConteggio.Text = String.Format(Globalization.CultureInfo.CurrentCulture, Traduzioni.Trad(caa.ccm.aBU), dgvProduzioni.Rows.Count)
        If dgvProduzioni.Rows.Count > 0 Then SelezionaRiga(dgvProduzioni, produzioneInizialeID)
        If IdDaGriglia(dgvProduzioni) <> dgvProduzioneIniziale Then CaricaConsumi(IdDaGriglia(dgvProduzioni))
    End Sub

    ''' <summary>
    ''' Loads consumptions only when the selected production differs from the one already shown in
    ''' dgvConsumi.
    ''' </summary>
    Private Sub DgvProduzioni_SelectionChanged(sender As Object, e As EventArgs) Handles dgvProduzioni.SelectionChanged
        Dim id = IdDaGriglia(dgvProduzioni)
        If id <> dgvProduzioneIniziale Then CaricaConsumi(id)
    End Sub

    ''' <summary>Produzione di cui sono caricati i consumi nella griglia: serve a evitare ricaricamenti superflui.</summary>
    Private dgvProduzioneIniziale As Integer = -1

    ''' <summary>
    ''' Records the production before clearing the grid, so selection events raised meanwhile see
    ''' the new id and do not reload. An id of 0 or less leaves the grid empty with the bare title.
    ''' </summary>
    Private Sub CaricaConsumi(produzioneID As Integer)
        dgvProduzioneIniziale = produzioneID
        dgvConsumi.Rows.Clear()
        If produzioneID <= 0 Then
            lblConsumi.Text = Traduzioni.Trad(caa.ccm.aAt)
            Exit Sub
        End If
        If dgvProduzioni.CurrentRow IsNot Nothing Then lblConsumi.Text = Traduzioni.Trad(caa.ccm.aAt) + caa.ccm.nh + Convert.ToString(dgvProduzioni.CurrentRow.Cells(caa.ccm.aaQ).Value) + caa.ccm.bK + Convert.ToString(dgvProduzioni.CurrentRow.Cells(caa.ccm.aar).Value)
        Try
            For Each consumo In LeggiConsumi(produzioneID)
                Dim riga = dgvConsumi.Rows(dgvConsumi.Rows.Add())
                riga.Cells(caa.ccm.eD).Value = consumo.Materia
                riga.Cells(caa.ccm.aAx).Value = consumo.Ingredient
                riga.Cells(caa.ccm.aaH).Value = If(consumo.Scadenza = caa.ccm.Bv, caa.ccm.Bv, Magazzino.DataMag(consumo.Scadenza, False))
                riga.Cells(caa.ccm.aam).Value = consumo.Quantita
                ' A consumption with LottoID 0 or less has no lot, so the lot column shows
                ' caa.ccm.SG joined to the translated SP text in red.
                If consumo.LottoID > 0 Then
                    riga.Cells(caa.ccm.aaE).Value = consumo.Lotto
                Else
                    riga.Cells(caa.ccm.aaE).Value = caa.ccm.SG & Traduzioni.Trad(caa.ccm.SP)
                    riga.Cells(caa.ccm.aaE).Style.ForeColor = StileApp.TemaRosso
                End If
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, Traduzioni.Trad(caa.ccm.aAo), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the consumptions of one production on its own connection. Both the grid and the Excel
    ''' export use it, so both list the same rows. Exceptions are not caught here and reach the
    ''' caller's handler.
    ''' </summary>
    Private Shared Function LeggiConsumi(produzioneID As Integer) As List(Of ConsumoMateria)
        Dim elenco As New List(Of ConsumoMateria)
        Using conn = Magazzino.ApriConnessioneMag()
            Using cmd As New SqliteCommand(caa.ccm.aBu(), conn)
                cmd.Parameters.AddWithValue(caa.ccm.Cs(), produzioneID)
                Using r = cmd.ExecuteReader()
                    While r.Read()
                        elenco.Add(New ConsumoMateria With {
                            .Materia = Magazzino.LeggiTesto(r, caa.ccm.mr),
                            .Ingredient = Magazzino.LeggiTesto(r, caa.ccm.mS),
                            .LottoID = Magazzino.LeggiIntero(r, caa.ccm.aBV),
                            .Lotto = Magazzino.LeggiTesto(r, caa.ccm.aBk),
                            .Scadenza = Magazzino.LeggiTesto(r, caa.ccm.aBv),
                            .Quantita = Magazzino.LeggiDecimale(r, caa.ccm.aBJ)})
                    End While
                End Using
            End Using
        End Using
        Return elenco
    End Function

    ''' <summary>
    ''' Cancels the selected production after asking for a note. A row already cancelled is refused
    ''' by the Boolean in its Tag, without calling Magazzino.
    ''' </summary>
    Private Sub BtnAnnullaProduzione_Click(sender As Object, e As EventArgs) Handles btnAnnullaProduzione.Click
        If Not PermessoAnnullaStorico Then Exit Sub
        Dim produzioneID As Integer = IdDaGriglia(dgvProduzioni)
        If produzioneID <= 0 OrElse dgvProduzioni.CurrentRow Is Nothing Then
            MessageBox.Show(Traduzioni.Trad(caa.ccm.aBW), Traduzioni.Trad(caa.ccm.aAo), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        If CBool(dgvProduzioni.CurrentRow.Tag) Then
            MessageBox.Show(Traduzioni.Trad(caa.ccm.aBw), Traduzioni.Trad(caa.ccm.aAo), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Dim nomeProdotto As String = Convert.ToString(dgvProduzioni.CurrentRow.Cells(caa.ccm.aaQ).Value)
        ' FrmQuantita is used here only to collect the note; its quantity starts at 0.
        Using dlg As New FrmQuantita(Traduzioni.Trad(caa.ccm.aBX), String.Format(Globalization.CultureInfo.CurrentCulture, Traduzioni.Trad(caa.ccm.aBx), nomeProdotto), 0D, False, True, True)
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            Try
                Magazzino.AnnullaProduzione(produzioneID, dlg.Note)
            Catch ex As Exception
                MessageBox.Show(ex.Message, Traduzioni.Trad(caa.ccm.aBX), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
        End Using
        ' Resetting dgvProduzioneIniziale forces the consumptions of the same production to
        ' reload, and passing produzioneID keeps that production selected.
        dgvProduzioneIniziale = -1
        CaricaProduzioni(produzioneID)
    End Sub

    ''' <summary>
    ''' Exports the selected production and its consumptions to a workbook whose path the user
    ''' chooses, with the file name starting from the product name. The grid row is captured before
    ''' the dialog opens. After a successful save the user may open the file through the shell; an
    ''' error while opening is ignored because the file is already written.
    ''' </summary>
    Private Sub BtnEsportaLotto_Click(sender As Object, e As EventArgs) Handles btnEsportaLotto.Click
        Dim produzioneID As Integer = IdDaGriglia(dgvProduzioni)
        If produzioneID <= 0 OrElse dgvProduzioni.CurrentRow Is Nothing Then
            MessageBox.Show(Traduzioni.Trad(caa.ccm.aBW), Traduzioni.Trad(caa.ccm.aAo), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Dim riga As DataGridViewRow = dgvProduzioni.CurrentRow
        Dim nomeProdotto As String = Convert.ToString(riga.Cells(caa.ccm.aaQ).Value)
        Using dlg As New SaveFileDialog()
            dlg.Filter = caa.ccm.nu()
            dlg.FileName = nomeProdotto & caa.ccm.Eg()
            dlg.OverwritePrompt = True
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            Try
                EsportaLottoExcel(produzioneID, riga, dlg.FileName)
            Catch ex As Exception
                MessageBox.Show(ex.Message, Traduzioni.Trad(caa.ccm.aAw), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
            If MessageBox.Show(Traduzioni.Trad(caa.ccm.aBY), Traduzioni.Trad(caa.ccm.aAw), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                Try
                    Process.Start(New ProcessStartInfo(dlg.FileName) With {.UseShellExecute = True})
                Catch
                End Try
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Builds one worksheet: the title in row 1, the nine production fields as label and value
    ''' pairs in rows 3 to 11, a blank row, the headers in row 13, consumptions from row 14, then a
    ''' total row. With three consumptions, data fill rows 14 to 16, r reaches 17 for the total, and
    ''' its formula joins caa.ccm.aba, 14, caa.ccm.abB, 16 and caa.ccm.bH. Consumptions are read
    ''' again here rather than taken from dgvConsumi.
    ''' </summary>
    Private Sub EsportaLottoExcel(produzioneID As Integer, riga As DataGridViewRow, percorso As String)
        Dim consumi = LeggiConsumi(produzioneID)
        Dim nomeProdotto As String = Convert.ToString(riga.Cells(caa.ccm.aaQ).Value)
        Using wb As New ClosedXML.Excel.XLWorkbook()
            Dim ws = wb.Worksheets.Add(Traduzioni.Trad(caa.ccm.aBy))
            ws.Cell(1, 1).Value = Traduzioni.Trad(caa.ccm.aBZ) + caa.ccm.dw + nomeProdotto
            ws.Cell(1, 1).Style.Font.Bold = True
            ws.Cell(1, 1).Style.Font.FontSize = 16
            ws.Cell(1, 1).Style.Font.FontColor = ClosedXML.Excel.XLColor.FromArgb(25, 65, 105)

            Dim r As Integer = 3
            Dim campi As New List(Of (Etichetta As String, Valore As String)) From {
                (Traduzioni.Trad(caa.ccm.aao), nomeProdotto),
                (Traduzioni.Trad(caa.ccm.aaL), Convert.ToString(riga.Cells(caa.ccm.aak).Value)),
                (Traduzioni.Trad(caa.ccm.aaR), Convert.ToString(riga.Cells(caa.ccm.aaq).Value)),
                (Traduzioni.Trad(caa.ccm.aaS), Convert.ToString(riga.Cells(caa.ccm.aar).Value)),
                (Traduzioni.Trad(caa.ccm.aaT), Convert.ToString(riga.Cells(caa.ccm.aas).Value)),
                (Traduzioni.Trad(caa.ccm.aBz), Magazzino.FormattaKg(Convert.ToDouble(riga.Cells(caa.ccm.aam).Value)) & caa.ccm.sP),
                (Traduzioni.Trad(caa.ccm.aap), Convert.ToString(riga.Cells(caa.ccm.aaP).Value)),
                (Traduzioni.Trad(caa.ccm.aad), Convert.ToString(riga.Cells(caa.ccm.aaD).Value)),
                (Traduzioni.Trad(caa.ccm.mo), Convert.ToString(riga.Cells(caa.ccm.aaK).Value))}
            For Each campo In campi
                ws.Cell(r, 1).Value = campo.Etichetta
                ws.Cell(r, 1).Style.Font.Bold = True
                ws.Cell(r, 2).Value = campo.Valore
                r += 1
            Next

            r += 1
            Dim intestazioni = {Traduzioni.Trad(caa.ccm.sb), Traduzioni.Trad(caa.ccm.sC), Traduzioni.Trad(caa.ccm.aae), Traduzioni.Trad(caa.ccm.aah), caa.ccm.aaN}
            For c As Integer = 0 To intestazioni.Length - 1
                Dim cella = ws.Cell(r, c + 1)
                cella.Value = intestazioni(c)
                cella.Style.Font.Bold = True
                cella.Style.Font.FontColor = ClosedXML.Excel.XLColor.FromArgb(25, 65, 105)
                cella.Style.Fill.BackgroundColor = ClosedXML.Excel.XLColor.FromArgb(220, 230, 240)
            Next
            Dim primaRigaDati As Integer = r + 1
            For Each consumo In consumi
                r += 1
                ws.Cell(r, 1).Value = consumo.Materia
                ws.Cell(r, 2).Value = consumo.Ingredient
                If consumo.LottoID > 0 Then
                    ws.Cell(r, 3).Value = consumo.Lotto
                Else
                    ws.Cell(r, 3).Value = Traduzioni.Trad(caa.ccm.SP)
                    ws.Cell(r, 3).Style.Font.FontColor = ClosedXML.Excel.XLColor.Red
                    ws.Cell(r, 3).Style.Font.Bold = True
                End If
                ws.Cell(r, 4).Value = If(consumo.Scadenza = caa.ccm.Bv, caa.ccm.Bv, Magazzino.DataMag(consumo.Scadenza, False))
                ' Quantities are rounded to three decimals before they are written, so the total
                ' formula adds the rounded values.
                ws.Cell(r, 5).Value = Math.Round(consumo.Quantita, 3)
                ws.Cell(r, 5).Style.NumberFormat.Format = caa.ccm.no
            Next
            ' No total row is written when the production has no consumptions.
            If consumi.Count > 0 Then
                r += 1
                ws.Cell(r, 4).Value = Traduzioni.Trad(caa.ccm.abA)
                ws.Cell(r, 4).Style.Font.Bold = True
                ws.Cell(r, 5).FormulaA1 = caa.ccm.aba & primaRigaDati.ToString(Globalization.CultureInfo.InvariantCulture) & caa.ccm.abB & (r - 1).ToString(Globalization.CultureInfo.InvariantCulture) & caa.ccm.bH
                ws.Cell(r, 5).Style.Font.Bold = True
                ws.Cell(r, 5).Style.NumberFormat.Format = caa.ccm.no
            End If

            ws.Columns().AdjustToContents()
            ' After auto-fitting, column 2, which holds the field values and the ingredient names,
            ' is widened to at least 40 if its content is narrower.
            ws.Column(2).Width = Math.Max(ws.Column(2).Width, 40)
            ' OverwritePrompt on the dialog has already asked the user to confirm before an
            ' existing file is replaced.
            wb.SaveAs(percorso)
        End Using
    End Sub

    ''' <summary>Materia consumata da una produzione, con il lotto da cui è stata prelevata.</summary>
    Private Class ConsumoMateria
        Public Materia As String = caa.ccm.Bv
        Public Ingredient As String = caa.ccm.Bv
        ''' <summary>
        ''' A LottoID of 0 or less marks a consumption taken without a lot; the grid and the export
        ''' both test it before showing Lotto.
        ''' </summary>
        Public LottoID As Integer
        Public Lotto As String = caa.ccm.Bv
        Public Scadenza As String = caa.ccm.Bv
        Public Quantita As Double
    End Class

#End Region

End Class
