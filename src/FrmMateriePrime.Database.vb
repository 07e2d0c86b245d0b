Imports MacroMix.Dati
Imports caa

Partial Public Class FrmMateriePrime
    Inherits Form

    Private dtMaterie As DataTable
    Private puoModificare As Boolean      ' può modificare
    Private puoEliminare As Boolean       ' può eliminare
    Private caricamentoInCorso As Boolean ' protezione carica in corso
    Private syncInCorso As Boolean        ' protezione sync scheda ↔ griglia

    ' =========================================================================
    '   COSTANTI: UNITÀ DI MISURA
    ' =========================================================================

    ' The usages named by the column groups of CreaColonnePerUtilizzo, then abC, which shows every group.
    Private ReadOnly unitaMisura As String() = {ccm.u, ccm.x, ccm.abb, ccm.aS, ccm.bD, ccm.BV, ccm.aI, ccm.al, ccm.sm, ccm.abC}   ' valori predefiniti della colonna unità di misura

    ' =========================================================================
    '   GRAFICO COSTI: SERIE PER MATERIA E PERIODO
    ' =========================================================================

    ' Carica la serie data-prezzo di una materia
    Private Function CaricaSerieCosti(idMateria As Integer) As List(Of GraficoCosti.PuntoCosto)
        Dim ret As New List(Of GraficoCosti.PuntoCosto)
        Using conn = ApriConnessione()
            Using cmd As New SqliteCommand(ccm.aDS, conn)
                cmd.Parameters.AddWithValue(ccm.Cr, idMateria)

                Using rdr As SqliteDataReader = cmd.ExecuteReader()
                    While rdr.Read
                        Dim sDat As String = If(rdr.IsDBNull(0), ccm.Bv, rdr.GetString(0))
                        Dim d As Date
                        ' Prova prima il formato atteso, poi fallback con parsing generico
                        If Date.TryParseExact(sDat, ccm.bP, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, d) _
                            OrElse Date.TryParse(sDat, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, d) Then
                            ' A null price is plotted as 0; rows whose date fails both parses are
                            ' skipped.
                            ret.Add(New GraficoCosti.PuntoCosto(d, If(rdr.IsDBNull(1), 0, rdr.GetDouble(1))))
                        End If
                    End While
                End Using
            End Using
        End Using
        Return ret
    End Function

    ' =========================================================================
    '   FORM LOAD
    '   Applica lo stile centralizzato e carica i dati.
    ' =========================================================================

    Private Sub FrmMateriePrime_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If Not VerificaPermessi() Then
            ' Closing is queued so it happens after Load returns, not from inside the handler.
            BeginInvoke(Sub() Close())
            Return
        End If

        ' ── Finestra ridimensionabile ───────────────
        FormBorderStyle = FormBorderStyle.Sizable
        MaximizeBox = True
        MinimizeBox = True
        StartPosition = FormStartPosition.CenterScreen

        ' ── Stile centralizzato ─────────────────────
        StileApp.ApplicaStile(Me, Traduzioni.Trad(ccm.aDs), Traduzioni.Trad(ccm.aDT))

        ' Forza AutoScrollMinSize inizializzato prima di avviare qualsiasi layout WinForms.
        If AutoScrollMinSize.IsEmpty Then AutoScrollMinSize = ClientSize
        AutoScroll = True
        WindowState = FormWindowState.Maximized
        ' ── Stili bottoni base ──────────────────────
        StileApp.StileBottone(btnXFornAggiungiAFornitori, TipoBottone.Primario)
        StileApp.StileBottone(BSalvaNota, TipoBottone.Secondario)
        StileApp.StileBottone(BApriScheda, TipoBottone.Secondario)
        StileApp.StileBottone(BtnEliminaMP, TipoBottone.Pericolo)
        StileApp.StileBottone(BResetFiltri, TipoBottone.Secondario)
        StileApp.StileBottone(BCerca, TipoBottone.Secondario)
        StileApp.StileBottone(btnXFornSalva, TipoBottone.Secondario)
        StileApp.StileBottone(btnXFornNuovo, TipoBottone.Primario)
        ' ── Placeholder ricerca ──────────────────────
        txtXFornInserisciNota.AccessibleDescription = Traduzioni.Trad(ccm.aDt)

        ' ── Header Card ─────────────────────────────
        StileApp.CreaCard(Me, New Control() {pnlSpacer, txtXFornInserisciNota}) ' sticky top
        StileApp.CreaCard(Me, New Control() {BApriScheda, btnXFornAggiungiAFornitori, BtnEliminaMP, BSalvaNota, BResetFiltri}) ' sticky bottom: azioni

        tpCartella.Text = Traduzioni.Trad(ccm.aDU)

        Label10.Text = Traduzioni.Trad(ccm.aDu)
        lbl_Utilizzo.Text = Traduzioni.Trad(ccm.aDV)
        lbl_Link.Text = Traduzioni.Trad(ccm.SX)
        tpNote.Text = Traduzioni.Trad(ccm.aDv)
        ' ── Intestazioni colonne DataGridView ──────

        colUsoCodice.HeaderText = Traduzioni.Trad(ccm.sb)
        colUsoFormula.HeaderText = Traduzioni.Trad(ccm.sC)
        colCostoKg.HeaderText = ccm.qF
        colPrincipale.HeaderText = Traduzioni.Trad(ccm.aDW) & ccm.ez & Moneta.Simbolo & ccm.bH
        colUltimoAggiornamento.HeaderText = Traduzioni.Trad(ccm.aDw)

        pnlBottm.Text = Traduzioni.Trad(ccm.aDX)
        pnlSpacer.Text = Traduzioni.Trad(ccm.aDx)

        ' ── Testo bottoni principali ────────────────
        btnXFornAggiungiAFornitori.Text = Traduzioni.Trad(ccm.aDY)
        BtnEliminaMP.Text = Traduzioni.Trad(ccm.WT)
        BApriScheda.Text = Traduzioni.Trad(ccm.aDy)
        BSalvaNota.Text = Traduzioni.Trad(ccm.aDZ)
        BCerca.Text = Traduzioni.Trad(ccm.aDz)
        btnXFornSalva.Text = Traduzioni.Trad(ccm.adA)
        BResetFiltri.Text = Traduzioni.Trad(ccm.ada)

        ImpostaTabFile()
        ImpostaTabAlternative()
        AssegnaTestiUI()
        PreparaTabSchedaSicurezza()
        ControllaPermessiCronologiaCosti()

        ' Carica i dati subito; vengono caricati anche i fornitori per la colonna Fornitore principale
        CaricaMaterie(MateriaIDToLoad)
        _formInizializzata = True
    End Sub

    ' =========================================================================
    '   FORM CLOSING: avviso modifiche non salvate
    ' =========================================================================

    Private Sub FrmMateriePrime_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' No prompt without edit rights or during a Windows shutdown, so nothing is saved in those
        ' cases.
        If Not puoModificare OrElse e.CloseReason = CloseReason.WindowsShutDown Then Return
        If Not (ControllaRigheModificatePresenti() OrElse SchedaConModifiche()) Then Return
        Dim ris As DialogResult = MessageBox.Show(Traduzioni.Trad(ccm.adB), Traduzioni.Trad(ccm.adb), MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
        If ris = DialogResult.Cancel Then
            e.Cancel = True
        ElseIf ris = DialogResult.Yes Then
            ' AndAlso means SalvaSchedaSicurezza runs only when SalvaModificheMateriePrimeSuDB returns True; if either returns False the form
            ' stays open.
            If Not (SalvaModificheMateriePrimeSuDB() AndAlso SalvaSchedaSicurezza()) Then e.Cancel = True
        End If
    End Sub

    ' =========================================================================
    '   PERMESSI E MODALITÀ
    ' =========================================================================

    Private Function VerificaPermessi() As Boolean
        ' Read permission is required to open the form; edit and delete rights only enable buttons
        ' and editing.
        If Not Permessi.HaPermesso(ccm.bJ, Permessi.AzionePermesso.Lettura) Then
            MessageBox.Show(Traduzioni.Trad(ccm.adC), Traduzioni.Trad(ccm.Ne), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If
        puoModificare = Permessi.HaPermesso(ccm.bJ, Permessi.AzionePermesso.Modifica)
        puoEliminare = Permessi.HaPermesso(ccm.bJ, Permessi.AzionePermesso.Eliminazione)
        btnXFornAggiungiAFornitori.Enabled = puoModificare
        BSalvaNota.Enabled = puoModificare
        btnXFornSalva.Enabled = puoModificare
        BtnEliminaMP.Enabled = puoEliminare
        BApriScheda.Enabled = True
        BResetFiltri.Enabled = True
        Return True
    End Function

    ' =========================================================================
    '   DATABASE
    ' =========================================================================

    Private Function ApriConnessione() As SqliteConnection
        Dim conn As New SqliteConnection(Global.A.DatabaseInit.ConnectionString)
        conn.Open()
        ' Every connection runs this command before it is returned; the caller owns the connection
        ' and must dispose it.
        Using cmd As New SqliteCommand(ccm.dr, conn) : cmd.ExecuteNonQuery() : End Using
        Return conn
    End Function

    Private Sub CaricaMaterie(Optional idDaMantenereSelezionato As Integer = 0)
        Try
            Dim dt As New DataTable
            Using conn = ApriConnessione()
                Using cmd As New SqliteCommand(ccm.adc, conn)
                    Using rdr As SqliteDataReader = cmd.ExecuteReader() : dt.Load(rdr) : End Using
                End Using
            End Using
            ' DataTable.Load can carry the reader's NOT NULL rule; relaxing it avoids a constraint
            ' error on a null ID, which IdSelezionato and SelezionaId treat as having no ID.
            If dt.Columns.Contains(ccm.mq) Then dt.Columns(ccm.mq).AllowDBNull = True  '--- Permetto alla colonna ID di essere nullo
            ' If the query fails, the previous table and grid stay as they were; a failure after
            ' this line leaves the new table assigned.
            dtMaterie = dt
            CaricaFiltroUtilizzo()

            ' ──  Carica dati sul grid ─────────────
            caricamentoInCorso = True      ' blocca SelectionChanged durante il binding
            Try
                ' Unbinding and clearing the columns lets the binding generate plain columns
                ' again; without it the combo columns from the previous load would still be there
                ' when they are replaced.
                dgvMateriePrime.DataSource = Nothing
                dgvMateriePrime.Columns.Clear()
                dgvMateriePrime.DataSource = dtMaterie

                ConfiguraGriglia()   ' configura e formatta le colonne create
                ApplicaFiltroRicerca()
            Finally
                ' Reset in Finally so a configuration error cannot leave SelectionChanged
                ' permanently ignored.
                caricamentoInCorso = False
            End Try

            ' ── Ripristina la riga precedentemente selezionata, o la prima ──
            If Not SelezionaId(idDaMantenereSelezionato) Then
                SelezionaPrimaRiga()
            End If
            ' Called explicitly because the selection changes made while loading were ignored.
            AggiornaScheda()       ' aggiorna la scheda dettaglio con la riga selezionata
            AggiornaStatoPulsanti()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Traduzioni.Trad(ccm.adD), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ' =========================================================================
    '   CONFIGURAZIONE GRIGLIA
    '   Dopo aver impostato DataSource, rinomina le colonne con stringhe dalla
    '   lingua corrente e applica tutte le impostazioni visive.
    ' =========================================================================

    Private Sub ConfiguraGriglia()
        ' ── Impostazioni di visualizzazione dati ─────────────────────────────────
        With dgvMateriePrime
            ' Without edit rights the whole grid is read-only.
            .ReadOnly = Not puoModificare
            .MultiSelect = False
            .RowHeadersVisible = False
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect

            ' Colonne a larghezza fissa – nessun riempimento automatico
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            .ScrollBars = ScrollBars.Both
        End With

        With dgvMateriePrime.Columns
            ' ── Nascondi e blocca colonne non necessarie ─────────────────────
            If .Contains(ccm.mq) Then
                .Item(ccm.mq).Visible = False
                .Item(ccm.mq).ReadOnly = True
            End If
            If .Contains(ccm.add) Then .Item(ccm.add).Visible = False


            ' ── Imposta larghezze colonne fissi ─────────────────────────
            For Each est In {(ccm.mr, 110), (ccm.mS, 260), (ccm.Rd, 170),
                             (ccm.mA, 150), (ccm.wT, 110), (ccm.nN, 90)}
                If .Contains(est.Item1) Then .Item(est.Item1).Width = est.Item2
            Next


            ' ── Formato colonna Giacenza ────────────────────
            If .Contains(ccm.nN) Then
                .Item(ccm.nN).DefaultCellStyle.Format = ccm.no
                .Item(ccm.nN).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            End If
        End With

        CreaColonnaUnitaMisura() ' ComboBox: Unità di Misura
        CreaColonnaFornitore()
        ConfiguraColonneExtra()
        AggiungiColonnaSchedaRegistrata()
        ' Runs after the combo columns are created so these captions apply to the final column
        ' set.
        ImpostaIntestazioni()

        ' Freezing a column also freezes every column to its left.
        If dgvMateriePrime.Columns.Contains(ccm.mS) Then dgvMateriePrime.Columns(ccm.mS).Frozen = True
        AggiornaColonneVisibili()
    End Sub

    ' =========================================================================
    '   COLONNE GRIGLIA: COMBOBOX PER INPUT OBBLIGATORI
    '   Sostituiscono le colonne generate dal binding
    '   con DataGridViewComboBoxColumn popolate da lista fissa o DB.
    ' =========================================================================

    ' Sostituisce la colonna unità di misura con una ComboBox popolata dalla lista fissa.
    ' Il bind è tramite DataPropertyName.
    Private Sub CreaColonnaUnitaMisura()
        If Not dgvMateriePrime.Columns.Contains(ccm.Qu) Then Return

        ' Copied so the values added below never change unitaMisura between loads.
        Dim valori As New List(Of String)(unitaMisura)

        ' Aggiunge eventuali codici non catalogati già presenti nel DB,
        ' così da non nascondere informazioni sconosciute.
        For Each r As DataRow In dtMaterie.Rows
            Dim v As String = Convert.ToString(r(ccm.Qu)).Trim()
            ' A combo cell whose value is missing from Items raises DataError, so every stored
            ' value is added to the list, even if it is not in the predefined set.
            If v <> ccm.Bv AndAlso Not valori.Contains(v) Then valori.Add(v)
        Next

        Dim newCol As New DataGridViewComboBoxColumn() With {
            .Name = ccm.Qu,
            .HeaderText = Traduzioni.Trad(ccm.sc),
            .DataPropertyName = ccm.Qu,
            .Width = 120
        }
        newCol.Items.AddRange(valori.Cast(Of Object).ToArray())

        ' The replacement goes back at the same index so the column order stays as the binding
        ' created it.
        Dim idx = dgvMateriePrime.Columns(ccm.Qu).Index
        dgvMateriePrime.Columns.Remove(ccm.Qu)
        dgvMateriePrime.Columns.Insert(idx, newCol)
    End Sub

    ' Sostituisce la colonna Fornitore con una ComboBox popolata dai fornitori attivi.
    Private Sub CreaColonnaFornitore()
        If Not dgvMateriePrime.Columns.Contains(ccm.mA) Then Return

        Dim valori As List(Of String) = Fornitori.NomiFornitoriAttivi()
        ' Inserted at position 0 when absent, so this value is always selectable and listed first.
        If Not valori.Contains(ccm.Bv) Then valori.Insert(0, ccm.Bv)

        ' Include eventuali fornitori storici presenti nei dati anche se sono non attivi
        For Each r As DataRow In dtMaterie.Rows
            Dim v As String = Convert.ToString(r(ccm.mA)).Trim()
            ' Suppliers that are no longer active but still referenced by a row are kept for the
            ' same reason; active names come first, extras are appended in row order.
            If v <> ccm.Bv AndAlso Not valori.Contains(v) Then valori.Add(v)
        Next

        Dim newCol As New DataGridViewComboBoxColumn() With {
            .Name = ccm.mA,
            .HeaderText = Traduzioni.Trad(ccm.aCY),
            .DataPropertyName = ccm.mA,
            .FlatStyle = FlatStyle.Flat,
            .Width = 170
        }
        newCol.Items.AddRange(valori.Cast(Of Object).ToArray())
        Dim idx = dgvMateriePrime.Columns(ccm.mA).Index
        dgvMateriePrime.Columns.Remove(ccm.mA)
        dgvMateriePrime.Columns.Insert(idx, newCol)
    End Sub

    Private Sub ImpostaIntestazioni()
        Dim c1 = Color.FromArgb(220, 235, 250)   ' celeste chiaro
        Dim c2 = Color.FromArgb(255, 248, 220)   ' beige tenue
        Dim c3 = Color.FromArgb(225, 245, 225)   ' verde chiaro
        Dim c4 = Color.FromArgb(220, 255, 255)   ' ciano chiarissimo
        Dim c5 = Color.FromArgb(255, 230, 230)   ' rosa chiaro
        Dim c6 = Color.FromArgb(240, 230, 255)   ' lavanda chiaro
        Dim c7 = Color.FromArgb(255, 220, 255)   ' viola chiaro
        Dim c8 = Color.FromArgb(255, 235, 200)   ' pesca chiaro

        ' Without this the header BackColor set below is ignored by the visual styles renderer.
        dgvMateriePrime.EnableHeadersVisualStyles = False
        For Each cc In {(ccm.mr, Traduzioni.Trad(ccm.sb), Color.Empty),
                        (ccm.mS, Traduzioni.Trad(ccm.sC), Color.Empty),
                        (ccm.Rd, Traduzioni.Trad(ccm.sD), Color.Empty),
                        (ccm.wT, Traduzioni.Trad(ccm.adE), Color.Empty),
                        (ccm.nN, Traduzioni.Trad(ccm.wd), Color.Empty),
                        (ccm.Ok, Traduzioni.Trad(ccm.ade), c1),
                        (ccm.qs, Traduzioni.Trad(ccm.adF), c1),
                        (ccm.qT, Traduzioni.Trad(ccm.adf), c1),
                        (ccm.qt, Traduzioni.Trad(ccm.adG), c1),
                        (ccm.qU, Traduzioni.Trad(ccm.adg), c1),
                        (ccm.OL, Traduzioni.Trad(ccm.adH), c1),
                        (ccm.acj, Traduzioni.Trad(ccm.adh), c2),
                        (ccm.acK, Traduzioni.Trad(ccm.adI), c2),
                        (ccm.ack, Traduzioni.Trad(ccm.adi), c2),
                        (ccm.acL, Traduzioni.Trad(ccm.adJ), c2),
                        (ccm.acl, Traduzioni.Trad(ccm.adj), c2),
                        (ccm.acM, Traduzioni.Trad(ccm.adK), c2),
                        (ccm.acm, Traduzioni.Trad(ccm.adk), c3),
                        (ccm.acN, Traduzioni.Trad(ccm.adL), c3),
                        (ccm.qu, Traduzioni.Trad(ccm.adl), c4),
                        (ccm.acn, Traduzioni.Trad(ccm.adM), c4),
                        (ccm.qV, Traduzioni.Trad(ccm.adm), c5),
                        (ccm.acO, Traduzioni.Trad(ccm.adN), c5),
                        (ccm.qv, Traduzioni.Trad(ccm.adn), c6),
                        (ccm.qW, Traduzioni.Trad(ccm.adO), c6),
                        (ccm.aco, Traduzioni.Trad(ccm.ado), c6),
                        (ccm.qw, Traduzioni.Trad(ccm.adP), c7),
                        (ccm.qX, Traduzioni.Trad(ccm.adp), c7),
                        (ccm.acP, Traduzioni.Trad(ccm.adQ), c7),
                        (ccm.Ol, Traduzioni.Trad(ccm.adq), c8),
                        (ccm.OM, Traduzioni.Trad(ccm.adR), c8),
                        (ccm.abc, Traduzioni.Trad(ccm.adr), c8),
                        (ccm.abD, Traduzioni.Trad(ccm.adS), c8),
                        (ccm.mR, Traduzioni.Trad(ccm.ads), Color.Empty)
                       }
            If dgvMateriePrime.Columns.Contains(cc.Item1) Then
                Dim col = dgvMateriePrime.Columns(cc.Item1)
                col.HeaderText = cc.Item2
                ' Color.Empty leaves the default header colour.
                If Not cc.Item3.IsEmpty Then col.HeaderCell.Style.BackColor = cc.Item3
            End If
        Next
    End Sub

    ' =========================================================================
    '   GRIGLIA: PARSING VALORI NUMERICI
    '   Converte la stringa inserita dall'utente nel valore nativo della colonna.
    ' =========================================================================

    Private Sub dMateriePrime_CellParsing(sender As Object, e As DataGridViewCellParsingEventArgs) Handles dgvMateriePrime.CellParsing
        Dim propName As String = dgvMateriePrime.Columns(e.ColumnIndex).DataPropertyName
        If propName = ccm.Bv OrElse Not dtMaterie.Columns.Contains(propName) Then Return
        ' Solo colonne numeriche (Double o Long)
        Dim colType As Type = dtMaterie.Columns(propName).DataType
        ' Only Double and Long columns are parsed here; other types keep the grid's default
        ' parsing.
        If colType IsNot GetType(Double) AndAlso colType IsNot GetType(Long) Then Return

        Dim sVal As String = Convert.ToString(e.Value)
        If String.IsNullOrWhiteSpace(sVal) Then
            ' A blank entry in a numeric column is stored as zero, not as DBNull.
            e.Value = If(colType Is GetType(Double), CObj(0.0), CObj(0L))
            e.ParsingApplied = True
            Return
        End If

        Dim dVal As Double
        If ProvaConvertiNumero(sVal, dVal) Then
            ' CLng rounds to the nearest whole number with ties going to the even one, so typing
            ' 2.5 in a Long column stores 2 and 3.5 stores 4.
            e.Value = If(colType Is GetType(Double), CObj(dVal), CObj(CLng(dVal)))
            e.ParsingApplied = True
        End If
    End Sub

    Private Sub dMateriePrime_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dgvMateriePrime.DataError
        ' Turning off the exception suppresses the grid's default error dialog; only parsing and
        ' commit errors show a message, and Cancel keeps the cell in edit.
        e.ThrowException = False
        If (e.Context And (DataGridViewDataErrorContexts.Parsing Or DataGridViewDataErrorContexts.Commit)) <> 0 Then
            Dim headerText = dgvMateriePrime.Columns(e.ColumnIndex).HeaderText
            MessageBox.Show(Traduzioni.Trad(ccm.adT) & headerText & Traduzioni.Trad(ccm.adt), Traduzioni.Trad(ccm.adb), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            e.Cancel = True
        End If
    End Sub

    ' Committa il valore corrente della cella al DataSource quando la ComboBox cambia
    ' (senza questo, il binding non si aggiorna fino al cambio riga).
    Private Sub dMateriePrime_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles dgvMateriePrime.CurrentCellDirtyStateChanged
        ' Combo and check cells are committed as soon as they change, so the bound row holds the
        ' new value before the current row changes.
        If dgvMateriePrime.IsCurrentCellDirty AndAlso
           (TypeOf dgvMateriePrime.CurrentCell Is DataGridViewComboBoxCell OrElse
            TypeOf dgvMateriePrime.CurrentCell Is DataGridViewCheckBoxCell) Then
            dgvMateriePrime.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
    End Sub

    Private Function ProvaConvertiNumero(ByVal sVal As String, ByRef dVal As Double) As Boolean
        dVal = 0
        If String.IsNullOrWhiteSpace(sVal) Then Return False
        ' The ccm.dw characters are stripped before the separators are examined.
        Dim str = sVal.Trim.Replace(ccm.dw, ccm.Bv)
        If str.Contains(ccm.OT) AndAlso str.Contains(ccm.Ot) Then
            ' When both separator markers appear, the position of the last comma against the last
            ' period decides which replacement runs, so the rightmost one survives as the decimal
            ' separator.
            If str.LastIndexOf(","c) > str.LastIndexOf("."c) Then
                str = str.Replace(ccm.Ot, ccm.Bv).Replace(ccm.OT, ccm.Ot)
            Else
                str = str.Replace(ccm.OT, ccm.Bv)
            End If
        Else
            str = str.Replace(ccm.OT, ccm.Ot)
        End If
        ' NumberStyles.Float accepts a sign, one decimal point and an exponent but no group
        ' separators, which is why the string is normalised first; the parse is
        ' culture-independent.
        Return Double.TryParse(str, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, dVal)
    End Function

    ' =========================================================================
    '   BUTTON EVENT: Esporta/Importa foglio excel
    ' =========================================================================


    Private Sub BEsportaXLS_Click(sender As Object, e As EventArgs) Handles btnXFornNuovo.Click
        ForzaChiusuraEdit()
        Using fEsp As New FrmEsportaMaterie(IdSelezionato()) : fEsp.ShowDialog(Me) : End Using
    End Sub

    ' Importa Foglio Excel: apre FrmImportaMaterie e,
    ' se l'importazione è avvenuta, ricarica i dati
    Private Sub BImportaFogli_Click(sender As Object, e As EventArgs) Handles btnXFornSalva.Click
        If Not puoModificare Then Return
        ForzaChiusuraEdit()
        Using fImp As New FrmImportaMaterie()
            fImp.ShowDialog(Me)
            ' The ID is read before the reload so the same material stays selected.
            If fImp.HaImportato Then CaricaMaterie(IdSelezionato())
        End Using
    End Sub

    ' =========================================================================
    '   NAVIGAZIONE GRIGLIA
    ' =========================================================================
    ' ── Restituisce l'oggetto DataRowView selezionata in griglia (o Nothing). ─────
    Private Function RigaSelezionata() As DataRowView
        If dgvMateriePrime.CurrentRow Is Nothing Then Return Nothing
        Return TryCast(dgvMateriePrime.CurrentRow.DataBoundItem, DataRowView)
    End Function

    ' ── Restituisce l'Id della DataRowView selezionata in griglia (o 0). ─────────────
    Private Function IdSelezionato() As Integer
        Dim drv = RigaSelezionata()
        ' Returns 0 when there is no current row, no ID column or a null ID; 0 is also the value
        ' CaricaMaterie reads as "select the first row".
        If drv Is Nothing OrElse Not dtMaterie.Columns.Contains(ccm.mq) Then Return 0
        Dim val = drv(ccm.mq)
        If val Is Nothing OrElse val Is DBNull.Value Then Return 0
        Return Convert.ToInt32(val)
    End Function

    ' ── Seleziona una riga e ne imposta la cella corrente
    Private Sub SelezionaRiga(row As DataGridViewRow)
        dgvMateriePrime.ClearSelection()
        row.Selected = True
        If dgvMateriePrime.Columns.Contains(ccm.mr) Then
            ' Setting Selected alone does not move CurrentRow, which RigaSelezionata reads, so the
            ' current cell is moved as well.
            dgvMateriePrime.CurrentCell = row.Cells(ccm.mr)
            Return
        End If
        If row.Cells.Count > 0 Then dgvMateriePrime.CurrentCell = row.Cells(0)
    End Sub

    ' ── Se id > 0 seleziona quella Id nella griglia; se <= 0 non fa nulla.
    '    Restituisce True se la materia è stata trovata e selezionata.
    Private Function SelezionaId(id As Integer) As Boolean
        ' IDs of 0 or less mean no request; the first matching grid row wins.
        If id <= 0 Then Return False
        For Each row As DataGridViewRow In dgvMateriePrime.Rows
            Dim drv = TryCast(row.DataBoundItem, DataRowView)
            If drv Is Nothing Then Continue For
            Dim val = drv(ccm.mq)
            If val Is Nothing OrElse val Is DBNull.Value Then Continue For
            If Convert.ToInt32(val) = id Then SelezionaRiga(row) : Return True
        Next
        Return False
    End Function

    ' ── Cerca la riga che corrisponde alla DataRow e la seleziona (per identità).
    Private Function SelezionaDataRow(dr As DataRow) As Boolean
        For Each row As DataGridViewRow In dgvMateriePrime.Rows
            Dim drv = TryCast(row.DataBoundItem, DataRowView)
            If drv Is Nothing Then Continue For
            ' Matching by reference finds a row even when it has no ID.
            If Object.ReferenceEquals(drv.Row, dr) Then
                SelezionaRiga(row)
                If row.Index >= 0 Then dgvMateriePrime.FirstDisplayedScrollingRowIndex = row.Index
                Return True
            End If
        Next
        Return False
    End Function

    Private Sub SelezionaPrimaRiga()
        If dgvMateriePrime.Rows.Count = 0 Then Return
        SelezionaRiga(dgvMateriePrime.Rows(0))
    End Sub

    Private Sub SelezionaIndice(idx As Integer)
        If dgvMateriePrime.Rows.Count = 0 Then Return
        ' The index is clamped to the existing rows, for example 10 with 4 rows selects row 3 and
        ' -1 selects row 0.
        idx = Math.Max(0, Math.Min(idx, dgvMateriePrime.Rows.Count - 1))
        SelezionaRiga(dgvMateriePrime.Rows(idx))
    End Sub

    ' =========================================================================
    '   SELEZIONE RIGA: aggiorna scheda dettaglio e messaggi contestuali
    ' =========================================================================

    Private Sub dMateriePrime_SelectionChanged(sender As Object, e As EventArgs) Handles dgvMateriePrime.SelectionChanged
        ' Selection changes while the grid is being rebound are ignored.
        If caricamentoInCorso Then Return
        AggiornaScheda()
    End Sub

    Private Sub AggiornaScheda()
        CaricaNote()
        CaricaFormuleMateria()
        CaricaPrezzi()
        CaricaFile()
        CaricaCronologiaCosti()
        ApplicaModificheSchedaSicurezza()
        CaricaAlternative()
    End Sub

    ' =========================================================================
    '   PANNELLO NOTE: sincronizzazione con griglia
    ' =========================================================================

    ' Copia le note dalla DataRowView selezionata nel campo pannello (solo al cambio riga).
    Private Sub CaricaNote()
        ' Clearing and filling rtbNote raises TextChanged; the flag stops those events from writing
        ' back into the row.
        syncInCorso = True
        Try
            rtbNote.Clear()
            Dim drv = RigaSelezionata()
            ' The notes box is editable only with edit rights and a selected row.
            rtbNote.ReadOnly = Not puoModificare OrElse drv Is Nothing
            If drv Is Nothing OrElse Not dtMaterie.Columns.Contains(ccm.add) Then Return
            rtbNote.Text = Convert.ToString(drv(ccm.add))
        Finally
            syncInCorso = False
        End Try
    End Sub

    ' Scrive le note direttamente nella DataRowView selezionata.
    Private Sub TB_Log_TextChanged(sender As Object, e As EventArgs) Handles rtbNote.TextChanged
        If syncInCorso OrElse Not puoModificare Then Return
        Dim drv = RigaSelezionata()
        If drv Is Nothing OrElse Not dtMaterie.Columns.Contains(ccm.add) Then Return
        ' Skipping identical text avoids assigning the field, and so marking the row changed, when
        ' nothing differs.
        If Convert.ToString(drv(ccm.add)) = rtbNote.Text Then Return
        drv(ccm.add) = rtbNote.Text
    End Sub

    ' =========================================================================
    '   REGISTRO ATTIVITÀ, PULSANTI E COLONNE EXTRA
    ' =========================================================================

    ''' <summary>
    ''' Writes one activity-log row for a raw material, on the caller's connection and transaction,
    ''' so it commits or rolls back with the change it records: the demo data's log writer, with the
    ''' raw-materials module key as the area.
    ''' </summary>
    Private Sub RegistraAzione(conn As SqliteConnection, trans As SqliteTransaction, azione As String, idMateria As Integer, dettaglio As String)
        Global.A.DemoData.LogActivity(conn, trans, azione, ccm.bJ, idMateria, dettaglio)
    End Sub

    ' After a filter change the current row may be hidden: the first visible row is selected.
    Private Sub AggiornaSelezioneDopoFiltro()
        If RigaSelezionata() Is Nothing Then SelezionaPrimaRiga()
    End Sub

    ' Enables the material buttons by permission; those acting on a material also need a row.
    Private Sub AggiornaStatoPulsanti()
        Dim righe As Boolean = dgvMateriePrime.Rows.Count > 0
        BtnNuovaMP.Enabled = puoModificare
        BtnSalvaMP.Enabled = puoModificare
        BtnEliminaMP.Enabled = puoEliminare AndAlso righe
        btnXFornAggiungiAFornitori.Enabled = puoModificare AndAlso righe
        btnXFornStampaUso.Enabled = puoModificare AndAlso righe
        btnXFornApriArticolo.Enabled = puoModificare AndAlso righe
    End Sub

    ' Numeric columns created by the binding are right-aligned, as the cost column is.
    Private Sub ConfiguraColonneExtra()
        For Each col As DataGridViewColumn In dgvMateriePrime.Columns
            If col.DataPropertyName = ccm.Bv OrElse Not dtMaterie.Columns.Contains(col.DataPropertyName) Then Continue For
            Dim tipo As Type = dtMaterie.Columns(col.DataPropertyName).DataType
            If tipo Is GetType(Double) OrElse tipo Is GetType(Long) Then col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Next
    End Sub

    ' =========================================================================
    '   PULSANTI: ELIMINA, SCORTE, SCHEDA, FILTRI
    ' =========================================================================

    ''' <summary>
    ''' Deletes the selected material after confirmation. A row never saved is only dropped from
    ''' the table. The delete and its log row share one transaction.
    ''' </summary>
    Private Sub EliminaMateria(sender As Object, e As EventArgs) Handles BtnEliminaMP.Click
        If Not puoEliminare Then Return
        ForzaChiusuraEdit()
        Dim drv = RigaSelezionata()
        If drv Is Nothing Then Return
        Dim idMateria As Integer = IdSelezionato()
        If idMateria <= 0 Then
            drv.Row.Delete()
            AggiornaStatoPulsanti()
            Return
        End If
        Dim descrizione As String = Convert.ToString(drv(ccm.mr)) & ccm.bK & Convert.ToString(drv(ccm.mS))
        Try
            If MessageBox.Show(Traduzioni.Trad("Eliminare la materia prima ") & descrizione & "?", BtnEliminaMP.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Return
            Using conn = ApriConnessione()
                Using trans = conn.BeginTransaction()
                    Using cmd As New SqliteCommand("DELETE FROM " & NomeTabellaAnagraficaMateriePrime & " WHERE " & ccm.mq & " = @id", conn, trans)
                        cmd.Parameters.AddWithValue("@id", idMateria)
                        cmd.ExecuteNonQuery()
                    End Using
                    RegistraAzione(conn, trans, ccm.qQ, idMateria, descrizione)
                    trans.Commit()
                End Using
            End Using
            CaricaMaterie(0)
        Catch ex As Exception
            MessageBox.Show(ex.Message, Traduzioni.Trad(ccm.adD), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ' Opens the warehouse on the selected material.
    Private Sub BGestisciScorte_Click(sender As Object, e As EventArgs) Handles btnXFornAggiungiAFornitori.Click
        Dim idMateria As Integer = IdSelezionato()
        If idMateria <= 0 Then Return
        Using magazzino As New FrmMagazzino()
            magazzino.MateriaIniziale = idMateria
            magazzino.ShowDialog(Me)
        End Using
    End Sub

    ' Shows the safety data sheet of the selected material.
    Private Sub BApriScheda_Click(sender As Object, e As EventArgs) Handles BApriScheda.Click
        TabControl1.SelectedTab = tpFornitori
    End Sub

    Private Sub BResetFiltri_Click(sender As Object, e As EventArgs) Handles BResetFiltri.Click
        AzzeraFiltri()
    End Sub

End Class
