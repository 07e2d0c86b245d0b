' Lets the user pick an exported materials file, lists each entry with its comparison status and a
' chosen action, and then applies those actions. btnApri_Click reads and analyses the file into
' the voci list, and Aggiorna rebuilds the grid from it. Each row's Tag points back to its entry,
' so a pick in the action column is written straight into that entry by griglia_CellValueChanged.
' The caricamento flag stops that write-back while Aggiorna fills the rows. AggiornaRiepilogo
' recounts voci after every change and enables the buttons to match. btnImporta_Click hands the
' whole list to ScambioMaterie.Applica.
Imports System.ComponentModel

Public Class FrmImportaMaterie

    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property HaImportato As Boolean

    ''' <summary>
    ''' Entries from the last successfully analysed file; grid rows hold references to these same
    ''' objects through Tag, so action edits in the grid change them directly.
    ''' </summary>
    Private voci As New List(Of ScambioMaterie.VoceImport)
    ''' <summary>
    ''' Holds only the file name of the last loaded file, without its folder; it is passed to
    ''' Applica when importing.
    ''' </summary>
    Private nomeFile As String = caa.ccm.Bv()
    ''' <summary>
    ''' Set True while Aggiorna repopulates the grid, so the CellValueChanged events raised by
    ''' filling cells do not overwrite entry actions.
    ''' </summary>
    Private caricamento As Boolean

    ''' <summary>
    ''' These four labels are translated once and serve both as combo items and as the keys
    ''' ValoreAzione matches, so the text shown and the text mapped back to an action are the same
    ''' values.
    ''' </summary>
    Private ReadOnly aziSalta As String = Traduzioni.Trad(caa.ccm.yu())
    Private ReadOnly aziImporta As String = Traduzioni.Trad(caa.ccm.yV())
    Private ReadOnly aziSovrascrivi As String = Traduzioni.Trad(caa.ccm.yv())
    Private ReadOnly aziCopiaNuovo As String = Traduzioni.Trad(caa.ccm.yW())

    Public Sub New()
        Me.Text = Traduzioni.Trad(caa.ccm.yw())
        Me.ClientSize = New Size(960, 600)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MinimumSize = New Size(820, 480)

        btnApri.Text = Traduzioni.Trad(caa.ccm.yX())
        btnApri.Location = New Point(24, 80)
        btnApri.Size = New Size(130, 34)

        lblFile.Location = New Point(166, 80)
        lblFile.Size = New Size(770, 34)
        lblFile.TextAlign = ContentAlignment.MiddleLeft
        lblFile.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
        lblFile.Text = Traduzioni.Trad(caa.ccm.yx())

        griglia.Location = New Point(24, 124)
        griglia.Size = New Size(912, 360)
        griglia.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right Or AnchorStyles.Bottom
        griglia.AllowUserToAddRows = False
        griglia.AllowUserToDeleteRows = False
        griglia.AllowUserToResizeRows = False
        griglia.RowHeadersVisible = False
        griglia.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        griglia.AutoGenerateColumns = False
        griglia.Columns.Add(New DataGridViewTextBoxColumn() With {.Name = caa.ccm.PD(), .HeaderText = Traduzioni.Trad(caa.ccm.sb()), .ReadOnly = True, .Width = 120})
        griglia.Columns.Add(New DataGridViewTextBoxColumn() With {.Name = caa.ccm.yY(), .HeaderText = Traduzioni.Trad(caa.ccm.sC()), .ReadOnly = True, .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill, .FillWeight = 40})
        griglia.Columns.Add(New DataGridViewTextBoxColumn() With {.Name = caa.ccm.Pc(), .HeaderText = Traduzioni.Trad(caa.ccm.yy()), .ReadOnly = True, .Width = 80})
        griglia.Columns.Add(New DataGridViewTextBoxColumn() With {.Name = caa.ccm.yZ(), .HeaderText = Traduzioni.Trad(caa.ccm.yz()), .ReadOnly = True, .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill, .FillWeight = 40})
        Dim colAzione As New DataGridViewComboBoxColumn() With {.Name = caa.ccm.ZA(), .HeaderText = Traduzioni.Trad(caa.ccm.Za()), .Width = 190, .FlatStyle = FlatStyle.Flat}
        ' The column lists all four labels so any value can pass validation; Aggiorna then narrows
        ' each cell's own list by the entry's status.
        colAzione.Items.AddRange(New Object() {aziSalta, aziImporta, aziSovrascrivi, aziCopiaNuovo})
        griglia.Columns.Add(colAzione)

        lblRiepilogo.Location = New Point(24, 494)
        lblRiepilogo.Size = New Size(912, 22)
        lblRiepilogo.Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Bottom

        btnTuttiSalta.Text = Traduzioni.Trad(caa.ccm.ZB())
        btnTuttiSalta.Location = New Point(24, 540)
        btnTuttiSalta.Size = New Size(150, 34)
        btnTuttiSalta.Anchor = AnchorStyles.Left Or AnchorStyles.Bottom

        btnTuttiSovrascrivi.Text = Traduzioni.Trad(caa.ccm.Zb())
        btnTuttiSovrascrivi.Location = New Point(184, 540)
        btnTuttiSovrascrivi.Size = New Size(170, 34)
        btnTuttiSovrascrivi.Anchor = AnchorStyles.Left Or AnchorStyles.Bottom

        btnImporta.Text = aziImporta
        btnImporta.Location = New Point(706, 540)
        btnImporta.Size = New Size(110, 34)
        btnImporta.Anchor = AnchorStyles.Right Or AnchorStyles.Bottom

        btnChiudi.Text = Traduzioni.Trad(caa.ccm.ZC())
        btnChiudi.Location = New Point(826, 540)
        btnChiudi.Size = New Size(110, 34)
        btnChiudi.Anchor = AnchorStyles.Right Or AnchorStyles.Bottom
        ' With this DialogResult and CancelButton set below, clicking Close or pressing Esc ends a
        ' modal display with Cancel.
        btnChiudi.DialogResult = DialogResult.Cancel

        Me.Controls.AddRange(New Control() {btnApri, lblFile, griglia, lblRiepilogo, btnTuttiSalta,
            btnTuttiSovrascrivi, btnImporta, btnChiudi})
        Me.CancelButton = btnChiudi

        AddHandler Me.Load, AddressOf FrmImportaMaterie_Load
        AddHandler btnApri.Click, AddressOf btnApri_Click
        AddHandler btnImporta.Click, AddressOf btnImporta_Click
        AddHandler btnTuttiSalta.Click, Sub(c, d) ApplicaATutti(ScambioMaterie.AzioneImport.Salta)
        AddHandler btnTuttiSovrascrivi.Click, Sub(c, d) ApplicaATutti(ScambioMaterie.AzioneImport.Sovrascrivi)
        AddHandler griglia.CellValueChanged, AddressOf griglia_CellValueChanged
        ' Commits a combo pick at once, so CellValueChanged fires when the user selects an item
        ' rather than only when the cell loses focus.
        AddHandler griglia.CurrentCellDirtyStateChanged, Sub(c, d)
                                                             If griglia.IsCurrentCellDirty Then griglia.CommitEdit(DataGridViewDataErrorContexts.Commit)
                                                         End Sub
        ' Suppresses the grid's default error handling, for example when a cell value is not among
        ' that cell's items.
        AddHandler griglia.DataError, Sub(c, d) d.ThrowException = False
    End Sub

    Private Sub FrmImportaMaterie_Load(sender As Object, e As EventArgs)
        ' Without edit permission the form warns and closes; the close is queued with BeginInvoke
        ' so it runs after the Load handler has returned.
        If Not Permessi.HaPermesso(caa.ccm.bJ(), Permessi.AzionePermesso.Modifica) Then
            MessageBox.Show(Traduzioni.Trad(caa.ccm.NE()), Traduzioni.Trad(caa.ccm.Ne()),
                MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Me.BeginInvoke(New Action(Sub() Me.Close()))
            Return
        End If

        StileApp.ApplicaStile(Me, Traduzioni.Trad(caa.ccm.yw()), Traduzioni.Trad(caa.ccm.Zc()))
        StileApp.StileBottone(btnApri, TipoBottone.Secondario)
        StileApp.StileBottone(btnImporta, TipoBottone.Primario)
        StileApp.StileBottone(btnChiudi, TipoBottone.Secondario)
        StileApp.StileBottone(btnTuttiSalta, TipoBottone.Secondario)
        StileApp.StileBottone(btnTuttiSovrascrivi, TipoBottone.Pericolo)
        StileApp.StileGriglia(griglia)
        ' Set after styling so the action column is the only one the user can edit.
        griglia.Columns(caa.ccm.ZA()).ReadOnly = False

        ' With voci still empty all counts are zero, so Import and both bulk buttons start
        ' disabled.
        AggiornaRiepilogo()
    End Sub

    Private Sub btnApri_Click(sender As Object, e As EventArgs)
        Using ofd As New OpenFileDialog()
            ofd.Filter = caa.ccm.Nj()
            ofd.Title = Traduzioni.Trad(caa.ccm.yw())
            If ofd.ShowDialog(Me) <> DialogResult.OK Then Return
            Try
                ' Any exception from reading or analysing the file lands in the Catch below.
                Dim pacchetto = ScambioMaterie.LeggiFile(ofd.FileName)
                voci = ScambioMaterie.Analizza(pacchetto)
                nomeFile = System.IO.Path.GetFileName(ofd.FileName)
                ' When EsportatoDa equals the caa.ccm.Bv() value a translated fallback replaces
                ' it, and the date part is left out when EsportatoIl equals that value;
                ' IncludeCosto picks one of two translated suffixes.
                lblFile.Text = nomeFile & Traduzioni.Trad(caa.ccm.ZD()) &
                    If(pacchetto.EsportatoDa = caa.ccm.Bv(), Traduzioni.Trad(caa.ccm.Zd()), pacchetto.EsportatoDa) &
                    If(pacchetto.EsportatoIl = caa.ccm.Bv(), caa.ccm.Bv(), Traduzioni.Trad(caa.ccm.ZE()) & pacchetto.EsportatoIl) &
                    Traduzioni.Trad(caa.ccm.Ze()) &
                    If(pacchetto.IncludeCosto, Traduzioni.Trad(caa.ccm.Zf()), Traduzioni.Trad(caa.ccm.ZF()))
                Aggiorna()
            Catch ex As Exception
                ' A failed load empties both the list and the grid, so nothing from a partial read
                ' can be imported.
                voci.Clear()
                griglia.Rows.Clear()
                lblFile.Text = Traduzioni.Trad(caa.ccm.yx())
                AggiornaRiepilogo()
                MessageBox.Show(ex.Message, Traduzioni.Trad(caa.ccm.yV()),
                    MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        End Using
    End Sub

    Private Sub Aggiorna()
        caricamento = True
        ' Rebuilds every row from voci; caricamento stays True until all cells are filled.
        griglia.Rows.Clear()

        For Each v In voci
            ' Values follow the column order: code, description, status label, detail, action
            ' label.
            Dim i = griglia.Rows.Add(v.Materia.Codice, v.Materia.Descrizione,
                EtichettaStato(v.Stato), v.Dettaglio, EtichettaAzione(v.Azione))
            griglia.Rows(i).Tag = v
            Dim cella = CType(griglia.Rows(i).Cells(caa.ccm.ZA()), DataGridViewComboBoxCell)
            ' Each cell gets its own choices: Nuova allows Import or Skip, Diversa allows Skip,
            ' Overwrite or Copy; any other status gets only Skip and a read-only cell.
            cella.Items.Clear()
            Select Case v.Stato
                Case ScambioMaterie.StatoImport.Nuova
                    cella.Items.AddRange(New Object() {aziImporta, aziSalta})
                Case ScambioMaterie.StatoImport.Diversa
                    cella.Items.AddRange(New Object() {aziSalta, aziSovrascrivi, aziCopiaNuovo})
                Case Else
                    cella.Items.Add(aziSalta)
                    cella.ReadOnly = True
            End Select
            ' Set after the item list is filled so the value can match one of the cell's own
            ' items.
            cella.Value = EtichettaAzione(v.Azione)
            ' Colours only the status column: green for Nuova, orange for Diversa, red for
            ' NonValida, grey otherwise.
            Select Case v.Stato
                Case ScambioMaterie.StatoImport.Nuova
                    griglia.Rows(i).Cells(caa.ccm.Pc()).Style.ForeColor = Color.FromArgb(30, 120, 60)
                Case ScambioMaterie.StatoImport.Diversa
                    griglia.Rows(i).Cells(caa.ccm.Pc()).Style.ForeColor = Color.FromArgb(190, 110, 0)
                Case ScambioMaterie.StatoImport.NonValida
                    griglia.Rows(i).Cells(caa.ccm.Pc()).Style.ForeColor = Color.FromArgb(192, 57, 43)
                Case Else
                    griglia.Rows(i).Cells(caa.ccm.Pc()).Style.ForeColor = Color.Gray
            End Select
        Next

        caricamento = False
        AggiornaRiepilogo()
    End Sub

    Private Function EtichettaStato(v As ScambioMaterie.StatoImport) As String
        Select Case v
            Case ScambioMaterie.StatoImport.Nuova : Return Traduzioni.Trad(caa.ccm.ZG())
            Case ScambioMaterie.StatoImport.Identica : Return Traduzioni.Trad(caa.ccm.Zg())
            Case ScambioMaterie.StatoImport.Diversa : Return Traduzioni.Trad(caa.ccm.ZH())
            Case Else : Return Traduzioni.Trad(caa.ccm.Zh())
        End Select
    End Function

    Private Function EtichettaAzione(v As ScambioMaterie.AzioneImport) As String
        Select Case v
            Case ScambioMaterie.AzioneImport.Importa : Return aziImporta
            Case ScambioMaterie.AzioneImport.Sovrascrivi : Return aziSovrascrivi
            Case ScambioMaterie.AzioneImport.CopiaNuovoCodice : Return aziCopiaNuovo
            Case Else : Return aziSalta
        End Select
    End Function

    ''' <summary>
    ''' Inverse of EtichettaAzione; any unmatched text, including the empty string Convert.ToString
    ''' gives for a null cell value, falls to Salta.
    ''' </summary>
    Private Function ValoreAzione(v As String) As ScambioMaterie.AzioneImport
        Select Case v
            Case aziImporta : Return ScambioMaterie.AzioneImport.Importa
            Case aziSovrascrivi : Return ScambioMaterie.AzioneImport.Sovrascrivi
            Case aziCopiaNuovo : Return ScambioMaterie.AzioneImport.CopiaNuovoCodice
            Case Else : Return ScambioMaterie.AzioneImport.Salta
        End Select
    End Function

    Private Sub griglia_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs)
        ' RowIndex is -1 for the header row; both it and rebuild-time changes are ignored.
        If caricamento OrElse e.RowIndex < 0 Then Return
        If griglia.Columns(e.ColumnIndex).Name <> caa.ccm.ZA() Then Return
        Dim v = TryCast(griglia.Rows(e.RowIndex).Tag, ScambioMaterie.VoceImport)
        If v Is Nothing Then Return
        ' Stores the chosen action on the entry itself, then recounts so the buttons reflect the
        ' new choice.
        v.Azione = ValoreAzione(Convert.ToString(griglia.Rows(e.RowIndex).Cells(caa.ccm.ZA()).Value))
        AggiornaRiepilogo()
    End Sub

    Private Sub ApplicaATutti(azione As ScambioMaterie.AzioneImport)
        ' Only Diversa entries are changed; Nuova entries keep their action. Overwrite asks first,
        ' with No as the default button.
        If voci.Count = 0 Then Return
        If azione = ScambioMaterie.AzioneImport.Sovrascrivi Then
            If MessageBox.Show(Traduzioni.Trad(caa.ccm.ZI()), Traduzioni.Trad(caa.ccm.Zi()),
                MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Return
        End If
        For Each v In voci
            If v.Stato = ScambioMaterie.StatoImport.Diversa Then v.Azione = azione
        Next
        ' A full rebuild shows the new actions in every cell and also refreshes the summary.
        Aggiorna()
    End Sub

    Private Sub AggiornaRiepilogo()
        Dim nuove = Enumerable.Count(voci, Function(v) v.Stato = ScambioMaterie.StatoImport.Nuova)
        Dim diverse = Enumerable.Count(voci, Function(v) v.Stato = ScambioMaterie.StatoImport.Diversa)
        Dim identiche = Enumerable.Count(voci, Function(v) v.Stato = ScambioMaterie.StatoImport.Identica)
        Dim nonValide = Enumerable.Count(voci, Function(v) v.Stato = ScambioMaterie.StatoImport.NonValida)
        ' Example: three Nuova entries set to Import, two Diversa entries set to Overwrite and
        ' Skip, and one Identica give daImportare 3 + 1 = 4. Import is enabled, and both bulk
        ' buttons are enabled because diverse is 2.
        Dim daImportare = Enumerable.Count(voci, Function(v) v.Azione <> ScambioMaterie.AzioneImport.Salta AndAlso (v.Stato = ScambioMaterie.StatoImport.Nuova OrElse v.Stato = ScambioMaterie.StatoImport.Diversa))
        lblRiepilogo.Text = nuove.ToString() & Traduzioni.Trad(caa.ccm.ZJ()) & diverse.ToString() &
            Traduzioni.Trad(caa.ccm.Zj()) & identiche.ToString() & Traduzioni.Trad(caa.ccm.ZK()) &
            nonValide.ToString() & Traduzioni.Trad(caa.ccm.Zk()) & daImportare.ToString()
        btnImporta.Enabled = daImportare > 0
        btnTuttiSalta.Enabled = diverse > 0
        btnTuttiSovrascrivi.Enabled = diverse > 0
    End Sub

    Private Sub btnImporta_Click(sender As Object, e As EventArgs)
        ' Counts only entries whose action is Import or CopiaNuovoCodice on Nuova or Diversa
        ' status; Overwrite choices are not included in this figure.
        Dim conteggio As Integer = Enumerable.Count(voci, Function(v) (v.Stato = ScambioMaterie.StatoImport.Nuova OrElse v.Stato = ScambioMaterie.StatoImport.Diversa) AndAlso (v.Azione = ScambioMaterie.AzioneImport.Importa OrElse v.Azione = ScambioMaterie.AzioneImport.CopiaNuovoCodice))
        ' Materials count under the licence's Altri limit.
        If Not A.Licenza.PuoAggiungere(A.Licenza.TipoLimite.Altri, Math.Max(conteggio, 0), 0) Then Return
        If MessageBox.Show(Traduzioni.Trad(caa.ccm.ZL()), aziImporta, MessageBoxButtons.YesNo,
            MessageBoxIcon.Question) <> DialogResult.Yes Then Return
        Try
            ' Applica receives the whole list, skipped entries included, along with the file name;
            ' its result counts drive the message below.
            Dim ris = ScambioMaterie.Applica(voci, nomeFile)
            Me.HaImportato = ris.Importate + ris.Sovrascritte + ris.Copie > 0
            Dim msg As String = Traduzioni.Trad(caa.ccm.Zl()) & ris.Importate.ToString() & caa.ccm.cJ() &
                Traduzioni.Trad(caa.ccm.ZM()) & ris.Sovrascritte.ToString() & caa.ccm.cJ() &
                Traduzioni.Trad(caa.ccm.Zm()) & ris.Copie.ToString() & caa.ccm.cJ() &
                Traduzioni.Trad(caa.ccm.ZN()) & ris.Saltate.ToString()
            ' Only the first 15 warnings are appended, so the message box stays a manageable size.
            If ris.Avvisi.Count > 0 Then msg &= caa.ccm.ni() & Traduzioni.Trad(caa.ccm.Zn()) & caa.ccm.cJ() & String.Join(caa.ccm.cJ(), ris.Avvisi.Take(15))
            MessageBox.Show(msg, Traduzioni.Trad(caa.ccm.ZO()), MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' The dialog closes with OK only after a successful Applica; on an exception it stays
            ' open with the same choices so the user can try again.
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            MessageBox.Show(Traduzioni.Trad(caa.ccm.Zo()) & ex.Message, aziImporta,
                MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class
