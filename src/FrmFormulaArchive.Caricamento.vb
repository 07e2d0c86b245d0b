Imports System.Globalization
Imports MacroMix.Dati

Partial Public Class FrmFormulaArchive
    Inherits System.Windows.Forms.Form

    Private haPermessoEliminazione As Boolean
    Private haPermessoModifica As Boolean

    Private Sub FrmFormulaArchive_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If Not CaricaPermessiArchivio() Then
            ' Close() chiamato direttamente in Load non e' affidabile:
            ' BeginInvoke rimanda la chiusura dopo il completamento di Load.
            BeginInvoke(New Action(Sub() Close()))
            ' Without this Return, styling and grid loading would still run on a form that is
            ' about to close.
            Return
        End If
        StileApp.ApplicaStile(Me, Traduzioni.Trad(Testi.tcORverdeBosco), Traduzioni.Trad(Testi.tcORverdeBoscoPT))

        ' ClientSize is captured before the form is maximized. A window later made smaller than
        ' the designed layout then scrolls instead of clipping it.
        If Me.AutoScrollMinSize.IsEmpty Then
            Me.AutoScrollMinSize = Me.ClientSize
        End If
        AutoScroll = True
        WindowState = FormWindowState.Maximized

        StileApp.StileBottone(btnAggiungiElenco, TipoBottone.Primario)
        StileApp.StileBottone(btnModificaElenco, TipoBottone.Secondario)
        StileApp.StileBottone(btnEliminaElenco, TipoBottone.Secondario)
        StileApp.StileBottone(btnDuplicaElenco, TipoBottone.Secondario)
        StileApp.StileBottone(btnEsportaExcel, TipoBottone.Secondario)
        StileApp.StileBottone(btnStoricoModifiche, TipoBottone.Secondario)
        StileApp.StileBottone(btnChiudi, TipoBottone.Pericolo)
        StileApp.StileBottone(btnEsci, TipoBottone.Secondario)

        MostraTestiVocabolario()

        ' Must run after CaricaPermessiArchivio, because it reads haPermessoModifica. It must also
        ' run before CaricaGrigliaFormule, so AutoGenerateColumns is already False when DataSource
        ' is assigned; otherwise the grid would add a column for every DataTable column.
        ConfiguraDataGrid()
        ConfiguraStileApp()

        CaricaFiltri()
        CaricaGrigliaFormule(0)
        loaded = True
    End Sub

    ' Imposta i testi tradotti dei controlli della videata.
    Private Sub MostraTestiVocabolario()
        TxtRicerca.AccessibleDescription = Traduzioni.Trad(Testi.cevLblFiltroTesto)
        lblValoreTotale.Text = Traduzioni.Trad(Testi.cevLblRiepilogoFormula)
        btnAggiungiElenco.Text = Traduzioni.Trad(Testi.cevBtnApri)
        btnChiudi.Text = Traduzioni.Trad(Testi.cevBtnElimina)
        btnModificaElenco.Text = Traduzioni.Trad(Testi.cevBtnDuplica)
        btnEliminaElenco.Text = Traduzioni.Trad(Testi.cevBtnVersioni)
        ' The arrow suffix is appended untranslated after the translated caption.
        btnDuplicaElenco.Text = Traduzioni.Trad(Testi.cevBtnStato) & Testi.cevBtnStatoFreccia
        btnEsportaExcel.Text = Traduzioni.Trad(Testi.cevBtnAggiornaPrezzi)
        btnStoricoModifiche.Text = Traduzioni.Trad(Testi.cevBtnEsporta)
        mnuLavora.Text = EtichettaStato(Testi.cevStatoBozza)
        mnuOmologa.Text = EtichettaStato(Testi.cevStatoApprovata)
        ToolStripMenuItem3.Text = EtichettaStato(Testi.cevStatoObsoleta)
        lblProdotto.Text = Traduzioni.Trad(Testi.cevLblFiltroProdotto)
        lblCliente.Text = Traduzioni.Trad(Testi.cevLblFiltroCliente)
        lblStato.Text = Traduzioni.Trad(Testi.cevLblFiltroStato)
        lblFiltroVoc.Text = Traduzioni.Trad(Testi.cevLblFiltroVoc)
        lblFiltroTempoAging.Text = Traduzioni.Trad(Testi.cevLblFiltroTempoAging)
        btnEsci.Text = Traduzioni.Trad(Testi.cevBtnEsci)
        lblRicerca.Text = Traduzioni.Trad(Testi.cevLblFiltro)
        lblConfronto.Text = Traduzioni.Trad(Testi.cevLblConfronto)
        lblConfrontoVersioni.Text = Traduzioni.Trad(Testi.cevLblConfrontoVersioni)
        btnCancellaFiltri.Text = Traduzioni.Trad(Testi.cevBtnCancellaFiltri)
        btnConfronta.Text = Traduzioni.Trad(Testi.cevBtnConfronta)
        btnChiudiConfronto.Text = Traduzioni.Trad(Testi.cevBtnChiudiConfronto)
        colFormula.HeaderText = Traduzioni.Trad(Testi.cevColCodiceFormula)
        colAroma.HeaderText = Traduzioni.Trad(Testi.cevColVersione)
        colAzienda.HeaderText = Traduzioni.Trad(Testi.cevColStato)
        colNomeProfilo.HeaderText = Traduzioni.Trad(Testi.cevColNomeProfilo)
        colProdotto.HeaderText = Traduzioni.Trad(Testi.cevColProdotto)
        ' This header is used as is, without going through Traduzioni.Trad.
        colNegozio.HeaderText = Testi.cevColDataModificaTitolo
        colFamiglia.HeaderText = Traduzioni.Trad(Testi.cevColCostoTotale)
        colNoteVersione.HeaderText = Traduzioni.Trad(Testi.cevColNoteVersione)
        colFile.HeaderText = Traduzioni.Trad(Testi.cevColFile)
        colCategoria.HeaderText = Traduzioni.Trad(Testi.cevColCategoria)
        colNazione.HeaderText = Traduzioni.Trad(Testi.cevColLimiteVocTitolo)
        colIndicatoreVoc.HeaderText = Traduzioni.Trad(Testi.cevColIndicatoreVoc)
        colIdCoinvolto.HeaderText = Traduzioni.Trad(Testi.cevColVersione)
        colNomeCoinvolto.HeaderText = Traduzioni.Trad(Testi.cevColDescrizione)
        colTotale.HeaderText = Traduzioni.Trad(Testi.cevColDifferenza)
    End Sub

    ''' <summary>
    ''' Verifica i permessi sull'archivio formule e abilita i pulsanti di
    ''' conseguenza. False = permesso di lettura mancante: il form va chiuso.
    ''' </summary>
    Private Function CaricaPermessiArchivio() As Boolean
        If Not Permessi.HaPermesso(Testi.cevRsrcArchivio, Permessi.AzionePermesso.Lettura) Then
            MessageBox.Show(Traduzioni.Trad(Testi.cevMsgPermessoLetturaArchivio),
                            Traduzioni.Trad(Testi.cevTitPermessoLetturaArchivio),
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If

        haPermessoEliminazione = Permessi.HaPermesso(Testi.cevRsrcArchivio, Permessi.AzionePermesso.Eliminazione)
        haPermessoModifica = Permessi.HaPermesso(Testi.cevRsrcArchivio, Permessi.AzionePermesso.Modifica)

        ' Read permission was already checked above, so Open is always available from this point.
        btnAggiungiElenco.Enabled = True
        btnChiudi.Enabled = haPermessoEliminazione
        btnModificaElenco.Enabled = haPermessoModifica
        btnDuplicaElenco.Enabled = haPermessoModifica
        btnEsportaExcel.Enabled = haPermessoModifica

        Return True
    End Function

    Private Shared Function ApriConnessione() As SqliteConnection
        ' The connection is returned already open, and the caller owns and disposes it (see the
        ' Using in CaricaGrigliaFormule).
        Dim conn As New SqliteConnection(A.DatabaseInit.ConnectionString)
        conn.Open()
        Using pragma As New SqliteCommand(SQLite.cnPRGM, conn)
            pragma.ExecuteNonQuery()
        End Using
        Return conn
    End Function

    ''' <summary>
    ''' Mappa lo stato DB di una formula in una label localizzata per la UI.
    ''' </summary>
    Private Shared Function EtichettaStato(statoDB As String) As String
        ' Any value that is not approved or obsolete, including an empty one, shows as draft.
        ' Colore below uses the same fallback so label and colour stay consistent.
        Select Case statoDB
            Case Testi.cevStatoApprovata
                Return Traduzioni.Trad(Testi.cevStatoApprovata_it)
            Case Testi.cevStatoObsoleta
                Return Traduzioni.Trad(Testi.cevStatoObsoleta_it)
            Case Else
                Return Traduzioni.Trad(Testi.cevStatoBozza_it)
        End Select
    End Function

    ''' <summary>
    ''' Colore della colonna Stato coerente con il valore DB dello stato.
    ''' </summary>
    Private Shared Function Colore(statoDB As String) As Color
        Select Case statoDB
            Case Testi.cevStatoApprovata
                Return mClrStileAccentoVerde
            Case Testi.cevStatoObsoleta
                Return mClrStileAccentoRosso
            Case Else
                Return mClrStileAccentoArancio
        End Select
    End Function

    ''' <summary>
    ''' Carica la griglia con l'archivio delle formule e ripristina, se
    ''' possibile, la selezione indicata da <paramref name="idSelezionato"/>.
    ''' </summary>
    Private Sub CaricaGrigliaFormule(Optional idSelezionato As Integer = 0)
        Try
            Dim archivio As New DataTable
            Using vocConn As SqliteConnection = ApriConnessione()
                Dim sqlRicerca As String = Testi.cevArchivioFormule
                Using archCmd As New SqliteCommand(sqlRicerca, vocConn)
                    ' The reader is fully loaded into the DataTable and closed before the
                    ' connection is disposed. The table stays usable after the connection is gone.
                    Using dr As SqliteDataReader = archCmd.ExecuteReader
                        archivio.Load(dr)
                    End Using
                End Using
            End Using
            AggiungiColonneDerivate(archivio)

            ' Eventi soppressi durante il rebind della griglia.
            _aggiornamento_in_corso = True
            ' Finally lowers the flag even when binding throws, so filter events are not left
            ' muted after a failed load.
            Try
                dgvElenco.DataSource = archivio
                BindAnchorSolido(archivio)
                RestyleOnVisible()
            Finally
                _aggiornamento_in_corso = False
            End Try
            ' Se la selezione precedente non si ripristina, la selezione viene pulita.
            If Not SelezionaFormula(idSelezionato) Then
                PulisciSelezioneSenzaVerghette()
            End If

            ' This runs whether or not the old selection came back, so the selection-dependent
            ' state always matches the final grid.
            OnCambioSelezione()
            AggiornaTitoloArchivio(archivio)
        Catch ex As Exception
            MessageBox.Show(ex.Message, Traduzioni.Trad(Testi.tcOhNoErrore), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Popola le colonne derivate sul DataTable passato.
    ''' </summary>
    Private Shared Sub AggiungiColonneDerivate(_dt As DataTable)

        ' These columns exist only in memory and are filled row by row below. The query does not
        ' provide them.
        _dt.Columns.Add(Testi.cevColStatoLabel, GetType(String))

        _dt.Columns.Add(Testi.cevColDataModifica, GetType(Date))
        _dt.Columns.Add(Testi.cevColLimiteVOC, GetType(Double))
        _dt.Columns.Add(Testi.cevColIconaVoc, GetType(Integer))

        _dt.Columns.Add(Testi.cevColTooltip, GetType(String))

        For Each r As DataRow In _dt.Rows
            Dim stato As String = Convert.ToString(r(FormulaArchivio.cFormStato))
            ' An empty status is written back into the row as draft, so the label, the colour and
            ' a status filter all treat it as a draft.
            If stato = Testi.cevCemptystring Then
                stato = Testi.cevStatoBozza
                r(FormulaArchivio.cFormStato) = stato
            End If
            r(Testi.cevColStatoLabel) = EtichettaStato(stato)

            ' Data modifica, con ripiego sulla data di inserimento.
            Dim dm As Date
            Dim dmRaw As String = Convert.ToString(r(FormulaArchivio.cFormDataModifica))
            If dmRaw = Testi.cevCemptystring Then
                dmRaw = Convert.ToString(r(FormulaArchivio.cFormDataInserimento))
            End If
            ' The fixed format is tried first, then any invariant-culture date. If both fail, the
            ' derived date stays DBNull and the row is still shown.
            If Date.TryParseExact(dmRaw, Testi.cevShortDateFormatA, CultureInfo.InvariantCulture, DateTimeStyles.None, dm) OrElse
               Date.TryParse(dmRaw, CultureInfo.InvariantCulture, DateTimeStyles.None, dm) Then
                r(Testi.cevColDataModifica) = dm
            End If

            ' Rilevamento superamento limite VOC
            Dim icona As Integer = 0
            Dim di As LimitiVOC.CategoriaVOC = LimitiVOC.Trova(Convert.ToString(r(FormulaArchivio.cFormCategoria)))
            Dim pot As Double = NumR(r(FormulaArchivio.cFormPotenziale))
            Dim votato As Boolean = Not Convert.ToString(r(Customer.cCustVoc)) = Testi.cevCemptystring

            ' A missing category or a limit of zero or less leaves the limit column DBNull and
            ' icona 0.
            If Not di Is Nothing AndAlso di.LimiteGL > 0 Then
                r(Testi.cevColLimiteVOC) = di.LimiteGL
                ' Formulas with an empty customer VOC value never get a warning icon. They get the
                ' "not voted" tooltip note instead.
                If votato Then
                    ' The limit is exceeded only when pot is strictly greater. Example with
                    ' LimiteGL 500: pot 450 to 500 gives icona 1, pot 500.1 gives 2, and pot 449
                    ' gives 0.
                    If pot > di.LimiteGL Then
                        icona = 2
                    ElseIf pot >= di.LimiteGL * 0.9 Then
                        icona = 1
                    End If
                End If
            End If
            r(Testi.cevColIconaVoc) = icona

            ' Note da visualizzare come tooltip
            Dim tooltip As New List(Of String)
            ' CInt rounds to the nearest integer, with halves going to even. For example, 0.4
            ' becomes 0 and adds no tooltip note.
            Dim ordFuoriStandard As Integer = CInt(NumR(r(FormulaArchivio.cFormFuoriStdIndicec)))
            Dim trascFuoriStandard As Integer = CInt(NumR(r(FormulaArchivio.cFormFuoriStdModc)))
            If ordFuoriStandard > 0 Then tooltip.Add(Traduzioni.Trad(Testi.cevLblFuoriStandardModc) & Testi.cevColor & CStr(ordFuoriStandard) & Testi.cevParChiudi)
            If trascFuoriStandard > 0 Then tooltip.Add(Traduzioni.Trad(Testi.cevLblFuoriStandardinc) & Testi.cevColor & CStr(trascFuoriStandard) & Testi.cevParChiudi)
            If icona = 2 Then tooltip.Add(Testi.cevVocVerde & Traduzioni.Trad(Testi.cevMsgVocMaxSuperalimiteGL))
            If icona = 1 Then tooltip.Add(Testi.cevVocVerde & Traduzioni.Trad(Testi.cevMsgVocMaxVerge))
            If Not votato Then tooltip.Add(Traduzioni.Trad(Testi.cevMsgFormNonVotata))
            ' Rows with no notes get an empty string, not DBNull.
            r(Testi.cevColTooltip) = String.Join(Testi.cevJoinA, tooltip)
        Next
    End Sub

    ''' <summary>
    ''' Legge un valore numerico trattando DBNull/Nothing come 0.
    ''' </summary>
    Private Shared Function NumR(rawValue As Object) As Double
        If rawValue Is Nothing OrElse rawValue Is DBNull.Value Then Return 0.0
        Return Convert.ToDouble(rawValue, CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Imposta lo stile della datagrid formule archivio.
    ''' </summary>
    Private Sub ConfiguraDataGrid()
        dgvElenco.AutoGenerateColumns = False
        ' The columns show the archive query's columns and the ones AggiungiColonneDerivate adds.
        colId.DataPropertyName = caa.ccm.mq()
        colAzienda.DataPropertyName = Testi.cevColStatoLabel
        colFormula.DataPropertyName = caa.ccm.NN()
        colVariazione.DataPropertyName = caa.ccm.Nn()
        colFamiglia.DataPropertyName = caa.ccm.nN()
        colNazione.DataPropertyName = Testi.cevColLimiteVOC
        colNegozio.DataPropertyName = Testi.cevColDataModifica
        colStato.DataPropertyName = Testi.cevColTooltip
        colCategoria.DataPropertyName = FormulaArchivio.cFormCategoria
        ' The profile and the note as the filters read them; no code names the version, product or file column.
        colNomeProfilo.DataPropertyName = FormulaArchivio.cFormProfilo
        colNoteVersione.DataPropertyName = FormulaArchivio.cFormNote
        colIndicatoreVoc.DataPropertyName = Testi.cevColIconaVoc
        colFamiglia.DefaultCellStyle.Format = Testi.cevCellStyleFormatC2
        colFamiglia.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        colFormula.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        ' Menu di cambio stato solo con permesso di modifica.
        If haPermessoModifica Then dgvElenco.ContextMenuStrip = cmsElenco
    End Sub

    ''' <summary>
    ''' Carica i filtri disponibili per stato, famiglia, limite VOC e cliente.
    ''' </summary>
    Private Sub CaricaFiltri()
        ' Setting SelectedIndex below raises SelectedIndexChanged. The flag stays raised for the
        ' whole fill and is lowered in Finally even if loading profiles or categories throws.
        _aggiornamento_in_corso = True
        Try
            CmbFiltroFamiglia.Items.Clear()
            ' In every filter list, index 0 is the "all" entry with an empty value. That entry is
            ' the one selected after loading.
            CmbFiltroFamiglia.Items.Add(New VoceElenco(Traduzioni.Trad(Testi.cevLblFiltroStatoTutti), Testi.cevCemptystring))
            CmbFiltroFamiglia.Items.Add(New VoceElenco(EtichettaStato(Testi.cevStatoBozza), Testi.cevStatoBozza))
            CmbFiltroFamiglia.Items.Add(New VoceElenco(EtichettaStato(Testi.cevStatoApprovata), Testi.cevStatoApprovata))
            CmbFiltroFamiglia.Items.Add(New VoceElenco(EtichettaStato(Testi.cevStatoObsoleta), Testi.cevStatoObsoleta))
            CmbFiltroFamiglia.SelectedIndex = 0

            CmbFiltroNazione.Items.Clear()
            CmbFiltroNazione.Items.Add(New VoceElenco(Traduzioni.Trad(Testi.cevLblFiltroFamigliaTutte), Testi.cevCemptystring))
            For Each cat As FilmProprieta.ProfiloFilm In FilmProprieta.CaricaProfili
                CmbFiltroNazione.Items.Add(New VoceElenco(cat.Nome, cat.Codice))
            Next
            CmbFiltroNazione.SelectedIndex = 0

            CmbFiltroNegozio.Items.Clear()
            CmbFiltroNegozio.Items.Add(New VoceElenco(Traduzioni.Trad(Testi.cevLblFiltroVocTutte), Testi.cevCemptystring))
            CmbFiltroNegozio.Items.Add(New VoceElenco(Traduzioni.Trad(Testi.cevLblFiltroVocSuperano), Testi.cevValFiltroVocSuperano))
            For Each sc As LimitiVOC.CategoriaVOC In LimitiVOC.Categorie
                CmbFiltroNegozio.Items.Add(New VoceElenco(sc.Nome, sc.Codice))
            Next
            CmbFiltroNegozio.SelectedIndex = 0
            ' Allinea la larghezza del dropdown al minimo operativo
            CmbFiltroNegozio.DropDownWidth = Math.Max(CmbFiltroNegozio.Width, 420)

            CmbFiltroAroma.Items.Clear()
            ' Only the "all" entry is added here.
            CmbFiltroAroma.Items.Add(New VoceElenco(Traduzioni.Trad(Testi.cevLblFiltroTutte), Testi.cevCemptystring))
            CmbFiltroAroma.SelectedIndex = 0
        Finally
            _aggiornamento_in_corso = False
        End Try
    End Sub

    ''' <summary>
    ''' Styles the buttons that Load does not style and the two comparison grids.
    ''' </summary>
    Private Sub ConfiguraStileApp()
        StileApp.StileBottone(btnCancellaFiltri, TipoBottone.Secondario)
        StileApp.StileBottone(btnConfronta, TipoBottone.Secondario)
        StileApp.StileBottone(btnChiudiConfronto, TipoBottone.Secondario)
        StileApp.StileBottone(btnRigeneraFormula, TipoBottone.Secondario)
        inizializzaDataGridViewMP()
    End Sub

    ''' <summary>
    ''' Runs after the archive is bound to the grid: fills the customer filter and the two
    ''' comparison pickers from it and applies the current filters to it.
    ''' </summary>
    Private Sub BindAnchorSolido(archivio As DataTable)
        PopolaComboCategoria(archivio)
        inizializzaComboRaggruppamento(archivio)
        ApplicaFiltri()
    End Sub

    ''' <summary>
    ''' Repaints the grid, so the state and warning badges are drawn for the rows just bound.
    ''' </summary>
    Private Sub RestyleOnVisible()
        dgvElenco.Invalidate()
    End Sub

    ''' <summary>
    ''' Leaves the grid with no selected row and no current row, so no formula is acted on.
    ''' </summary>
    Private Sub PulisciSelezioneSenzaVerghette()
        dgvElenco.ClearSelection()
        dgvElenco.CurrentCell = Nothing
    End Sub

    ''' <summary>
    ''' Shows the number of loaded formulas after the subtitle.
    ''' </summary>
    Private Sub AggiornaTitoloArchivio(archivio As DataTable)
        lblStileSottotitolo.Text = Traduzioni.Trad(Testi.tcORverdeBoscoPT) & Testi.cevColor & CStr(archivio.Rows.Count) & Testi.cevParChiudi
    End Sub

    Private Sub btnEsci_Click(sender As Object, e As EventArgs) Handles btnEsci.Click
        Close()
    End Sub

    ''' <summary>
    ''' Empties the search text, puts every filter back on its first entry and clears the checks,
    ''' with the filter events muted, then filters once.
    ''' </summary>
    Private Sub btnCancellaFiltri_Click(sender As Object, e As EventArgs) Handles btnCancellaFiltri.Click
        _aggiornamento_in_corso = True
        Try
            TxtRicerca.Clear()
            For Each combo As ComboBox In {CmbFiltroFamiglia, CmbFiltroNazione, CmbFiltroNegozio, CmbFiltroAroma}
                If combo.Items.Count > 0 Then combo.SelectedIndex = 0
            Next
            ChkSoloAttivi.Checked = False
            ChkSoloFamigliaUtente.Checked = False
            ChkSoloOmologate.Checked = False
        Finally
            _aggiornamento_in_corso = False
        End Try
        ComboFiltro_Changed(sender, e)
    End Sub

    ''' <summary>
    ''' Opens the comparison tab with the current formula as formula A.
    ''' </summary>
    Private Sub btnConfronta_Click(sender As Object, e As EventArgs) Handles btnConfronta.Click
        If IdFormulaCorrente() > 0 Then
            ImpostaComboRaggruppamentoSelezionata(cmbFamiglia, IdFormulaCorrente())
        End If
        TabMain.SelectedTab = TabDettaglio
    End Sub

    Private Sub btnChiudiConfronto_Click(sender As Object, e As EventArgs) Handles btnChiudiConfronto.Click
        TabMain.SelectedTab = TabElenco
    End Sub

End Class
