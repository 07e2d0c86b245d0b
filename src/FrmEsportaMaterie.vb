' Builds at runtime a dialog for choosing which subjects to export and writing them to a file
' picked in a save dialog. On Load it checks read permission, then reads all rows of
' ProgrammazioneMacroMateria.DBsql_GetProgrammazioni from SQLite into ListaTotale once; the
' checked list only ever shows a filtered view of that list. The selection is kept by id in
' SubjectSelezionati, apart from the visible items, so ticks survive filter changes.
' ApplicaFiltroSubjects rebuilds the view from that set, with _InSync muting ItemCheck during the
' rebuild. Export passes the id set and both option checkboxes to ScambioMaterie.Esporta and
' reports the count it returns.
Imports MacroMix.Dati

Public Class FrmEsportaMaterie

    ' --- Modello minimo per la lista ---
    Private Class VoceSubject
        Public Property IdSubject As Integer
        Public Property Descrizione As String ' composta

        ''' <summary>
        ''' The checked list displays items through ToString, so Descrizione is both the visible
        ''' text and what the filter searches.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Descrizione
        End Function
    End Class

    ' --- Stato ---
    Private ReadOnly ListaTotale As New List(Of VoceSubject)
    ''' <summary>
    ''' Ids of the chosen subjects. A HashSet ignores repeated adds from Select all or re-ticks, and
    ''' it is independent of which items the filter currently shows.
    ''' </summary>
    Private ReadOnly SubjectSelezionati As New HashSet(Of Integer)
    ''' <summary>
    ''' Id to pre-select after loading; 0 or less selects nothing.
    ''' </summary>
    Private ReadOnly _defaultId As Integer
    ''' <summary>
    ''' True while ApplicaFiltroSubjects clears and refills the list, so any ItemCheck raised then
    ''' is ignored instead of editing the selection.
    ''' </summary>
    Private _InSync As Boolean

    Public Sub New(Optional idIniziale As Integer = 0)
        _defaultId = idIniziale

        ' --- Costruzione layout ---
        Text = Traduzioni.Trad(ElementiLingua.FrmEsportaMaterie)
        ClientSize = New Size(620, 560)
        StartPosition = FormStartPosition.CenterParent
        MinimumSize = New Size(560, 480)

        ' Filtro
        txtFilter.Location = New Point(24, 84)
        txtFilter.Width = 572
        txtFilter.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        txtFilter.AccessibleDescription = Traduzioni.Trad(ElementiLingua.strFiltriRicerca)

        ' Lista
        chkSubjects.Location = New Point(24, 116)
        chkSubjects.Size = New Size(572, 270)
        chkSubjects.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or
                                  AnchorStyles.Right Or AnchorStyles.Bottom
        ' A single click toggles an item's tick instead of first selecting it.
        chkSubjects.CheckOnClick = True
        chkSubjects.IntegralHeight = False

        ' Bottoni selezione
        btnSelectAll.Text = Traduzioni.Trad(ElementiLingua.FrmEsportaMaterieSelectAll)
        btnSelectAll.Location = New Point(24, 396)
        btnSelectAll.Size = New Size(130, 30)
        btnSelectAll.Anchor = AnchorStyles.Left Or AnchorStyles.Bottom

        btnClearAll.Text = Traduzioni.Trad(ElementiLingua.FrmEsportaMaterieDeselectAll)
        btnClearAll.Location = New Point(162, 396)
        btnClearAll.Size = New Size(130, 30)
        btnClearAll.Anchor = AnchorStyles.Left Or AnchorStyles.Bottom

        ' Etichetta info
        lblInfoSelez.Location = New Point(300, 402)
        lblInfoSelez.Size = New Size(296, 20)
        lblInfoSelez.TextAlign = ContentAlignment.MiddleRight
        lblInfoSelez.Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Bottom

        ' Checkbox opzioni
        chkAttributi.Text = Traduzioni.Trad(ElementiLingua.FrmEsportaMaterieIncludeAttr)
        chkAttributi.Checked = True
        chkAttributi.AutoSize = True
        chkAttributi.Location = New Point(24, 440)
        chkAttributi.Anchor = AnchorStyles.Left Or AnchorStyles.Bottom

        chkContenuto.Text = Traduzioni.Trad(ElementiLingua.FrmEsportaMaterieIncludeLevels)
        chkContenuto.Checked = False
        chkContenuto.AutoSize = True
        chkContenuto.Location = New Point(24, 466)
        chkContenuto.Anchor = AnchorStyles.Left Or AnchorStyles.Bottom

        ' Bottoni conferma / annulla
        btnConferma.Text = Traduzioni.Trad(ElementiLingua.FrmEsportaMaterieButtonExport)
        btnConferma.Size = New Size(110, 34)
        btnConferma.Location = New Point(366, 506)
        btnConferma.Anchor = AnchorStyles.Right Or AnchorStyles.Bottom

        btnAnnulla.Text = Traduzioni.Trad(ElementiLingua.FrmEsportaMaterieButtonCancel)
        btnAnnulla.Size = New Size(110, 34)
        btnAnnulla.Location = New Point(486, 506)
        btnAnnulla.Anchor = AnchorStyles.Right Or AnchorStyles.Bottom
        btnAnnulla.DialogResult = DialogResult.Cancel

        ' Aggiunta controlli alla finestra
        Controls.AddRange({txtFilter, chkSubjects, btnSelectAll, btnClearAll,
                               lblInfoSelez, chkAttributi, chkContenuto,
                               btnConferma, btnAnnulla})
        ' Together with btnAnnulla's DialogResult, this lets both the button and Esc close the
        ' dialog with Cancel without a click handler.
        CancelButton = btnAnnulla

        ' --- Collegamenti eventi ---
        AddHandler Load, AddressOf Form_Load
        ' Every change to the filter text rebuilds the visible list from ListaTotale.
        AddHandler txtFilter.TextChanged, Sub(s, e) ApplicaFiltroSubjects()
        AddHandler chkSubjects.ItemCheck, AddressOf Lista_ItemCheck
        AddHandler btnSelectAll.Click, AddressOf BtnSelectAll_Click
        AddHandler btnClearAll.Click, AddressOf BtnClearAll_Click
        AddHandler btnConferma.Click, AddressOf BtnConferma_Click
    End Sub

    ' -------------------------------------------------------------------------
    '   Caricamento DB
    ' -------------------------------------------------------------------------

    Private Sub Form_Load(sender As Object, e As EventArgs)
        ' Without read permission on subjects, the form warns and closes before touching the
        ' database.
        If Not Permessi.HaPermesso(ElementiLingua.Subject, Permessi.AzionePermesso.Lettura) Then
            MessageBox.Show(
                Traduzioni.Trad(ElementiLingua.FrmEsportaMaterieMsgNoPermesso),
                Traduzioni.Trad(ElementiLingua.FrmEsportaMaterieTitolo_imposibileImportare),
                MessageBoxButtons.OK, MessageBoxIcon.Warning)

            ' Close is queued with BeginInvoke, so it runs after the Load handler has returned.
            BeginInvoke(Sub() Close())
            Return
        End If

        StileApp.ApplicaStile(Me, Traduzioni.Trad(ElementiLingua.FrmEsportaMaterie),
                              Traduzioni.Trad(ElementiLingua.FrmImportaMaterieIntro))
        StileApp.StileBottone(btnConferma, TipoBottone.Primario)
        StileApp.StileBottone(btnAnnulla, TipoBottone.Secondario)
        StileApp.StileBottone(btnSelectAll, TipoBottone.Secondario)
        StileApp.StileBottone(btnClearAll, TipoBottone.Secondario)

        Try
            ' One connection, command and reader serve the whole read, and the Using blocks
            ' dispose of them even if a row fails to convert.
            Using conn = New SqliteConnection(A.DatabaseInit.ConnectionString)

                conn.Open()
                Using cmd As New SqliteCommand(ProgrammazioneMacroMateria.DBsql_GetProgrammazioni, conn)

                    Using reader = cmd.ExecuteReader()
                        Do While reader.Read()

                            ' Column 3 is optional: a DB null becomes ElementiLingua.BLBugVuoto,
                            ' and a value equal to it counts as absent in the description below.
                            Dim materia As String = If(reader.IsDBNull(3),
                                                       ElementiLingua.BLBugVuoto,
                                                       Convert.ToString(reader(3)))

                            ' Column 0 gives the id. The description joins columns 1 and 2 with a
                            ' separator; when column 3 is present, it is appended between two more
                            ' ElementiLingua fragments, otherwise BLBugVuoto is appended.
                            ListaTotale.Add(New VoceSubject With {
                                .IdSubject = Convert.ToInt32(reader(0)),
                                .Descrizione = $"{Convert.ToString(reader(1))}{ElementiLingua.ScadenzadanObjSelectListItemSeparatore}{Convert.ToString(reader(2))}" &
                                               If(materia <> ElementiLingua.BLBugVuoto, $"{ElementiLingua.ScadenzaPianObjSelectListItemNome}{materia}{ElementiLingua.ProgrammazioneMacroStatoSeparatore}", ElementiLingua.BLBugVuoto)
                            })
                        Loop
                    End Using
                End Using
            End Using
        Catch ex As Exception
            ' Any failure during the read shows the error and closes the form instead of showing a
            ' partial list.
            MessageBox.Show($"{Traduzioni.Trad(ElementiLingua.FrmEsportaMaterieMsgErroreLoad)}{ex.Message}",
                            Traduzioni.Trad(ElementiLingua.FrmEsportaMaterieTitoloErrore),
                            MessageBoxButtons.OK, MessageBoxIcon.Error)

            BeginInvoke(Sub() Close())
            Return
        End Try

        ' The id is added without checking it against ListaTotale. It still counts in the
        ' selection total and toward enabling Export.
        If _defaultId > 0 Then SubjectSelezionati.Add(_defaultId)
        ' First fill of the visible list, with each item's tick taken from the selection set.
        ApplicaFiltroSubjects()
    End Sub

    ' -------------------------------------------------------------------------
    '   Filtro subjects
    ' -------------------------------------------------------------------------

    Private Sub ApplicaFiltroSubjects()
        ' Trimmed before matching, so spaces typed around the filter do not affect the substring
        ' search.
        Dim f As String = txtFilter.Text.Trim()

        _InSync = True
        chkSubjects.BeginUpdate()
        ' The list is cleared and refilled every time, so SubjectSelezionati is the only record of
        ' what is ticked.
        chkSubjects.Items.Clear()

        For Each s In ListaTotale
            ' A row matches when the filter equals BLBugVuoto or occurs anywhere in Descrizione,
            ' ignoring case: filter "mat" matches "Matematica".
            If f = ElementiLingua.BLBugVuoto OrElse
               s.Descrizione.IndexOf(f, StringComparison.OrdinalIgnoreCase) >= 0 Then
                chkSubjects.Items.Add(s, SubjectSelezionati.Contains(s.IdSubject))
            End If
        Next

        chkSubjects.EndUpdate()
        _InSync = False
        ' Refreshes the count label and the Export button after every rebuild.
        AggiornaInfo()
    End Sub

    ' -------------------------------------------------------------------------
    '   Eventi checklist
    ' -------------------------------------------------------------------------

    Private Sub Lista_ItemCheck(sender As Object, e As ItemCheckEventArgs)
        ' Skips checks raised by the rebuild itself.
        If _InSync Then Return

        Dim voce = TryCast(chkSubjects.Items(e.Index), VoceSubject)
        If voce Is Nothing Then Return

        ' ItemCheck fires before the item's state changes, so the new state comes from NewValue
        ' rather than from the list.
        If e.NewValue = CheckState.Checked Then
            SubjectSelezionati.Add(voce.IdSubject)
        Else
            SubjectSelezionati.Remove(voce.IdSubject)
        End If

        ' The label refresh is queued until after the ItemCheck event has finished.
        BeginInvoke(Sub() AggiornaInfo())
    End Sub

    ''' <summary>
    ''' Adds only the ids currently visible, so Select all under a filter picks the filtered rows
    ''' and keeps earlier picks; the rebuild then shows them ticked.
    ''' </summary>
    Private Sub BtnSelectAll_Click(sender As Object, e As EventArgs)
        For Each item In chkSubjects.Items
            SubjectSelezionati.Add(DirectCast(item, VoceSubject).IdSubject)
        Next
        ApplicaFiltroSubjects()
    End Sub

    ''' <summary>
    ''' Clears the whole selection, including ids hidden by the current filter.
    ''' </summary>
    Private Sub BtnClearAll_Click(sender As Object, e As EventArgs)
        SubjectSelezionati.Clear()
        ApplicaFiltroSubjects()
    End Sub

    Private Sub AggiornaInfo()
        ' Shows the selected count, a separator, then the number of loaded rows rather than
        ' visible ones: 3 picked of 40 loaded shows 3 and 40 whatever the filter.
        lblInfoSelez.Text = $"{SubjectSelezionati.Count}{Traduzioni.Trad(ElementiLingua.ScadenzaPianObjInfoSelezionaRSeparator)}{ListaTotale.Count}{Traduzioni.Trad(ElementiLingua.MacropUnitPlanImportInfoItemsSelected)}"
        ' Export is enabled only while at least one id is selected.
        btnConferma.Enabled = SubjectSelezionati.Count > 0
    End Sub

    ' -------------------------------------------------------------------------
    '   Conferma e chiusura
    ' -------------------------------------------------------------------------

    Private Sub BtnConferma_Click(sender As Object, e As EventArgs)
        ' Repeats the rule from AggiornaInfo in case the click arrives with an empty selection.
        If SubjectSelezionati.Count = 0 Then Return

        ' The default file name is a fixed prefix plus the current time formatted with
        ' ElementiLingua.NomeFileBackupDatiDatatime.
        Dim dlg As New SaveFileDialog With {
            .Filter = ElementiLingua.ScambioMaterieFiltro,
            .DefaultExt = ElementiLingua.ExtenzionJson,
            .AddExtension = True,
            .FileName = $"{ElementiLingua.ScambioMaterieNome}{DateTime.Now.ToString(ElementiLingua.NomeFileBackupDatiDatatime)}",
            .Title = Traduzioni.Trad(ElementiLingua.FrmEsportaMaterie)
        }

        Using dlg
            ' Cancelling the save dialog returns without exporting.
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Return

            Try
                ' Esporta receives the selected ids, the levels flag, the attributes flag and the
                ' chosen path, in that order. Its result n is shown as the count in the success
                ' message.
                Dim n = ScambioMaterie.Esporta(
                    SubjectSelezionati,
                    chkContenuto.Checked,
                    chkAttributi.Checked,
                    dlg.FileName)

                MessageBox.Show($"{n.ToString}{Traduzioni.Trad(ElementiLingua.ScambioMaterieSuccessFinePt1)}{ElementiLingua.SouLaCartellaOrDelFile}{dlg.FileName}",
                                Traduzioni.Trad(ElementiLingua.ImportMacroMatSuccessTitolo),
                                MessageBoxButtons.OK, MessageBoxIcon.Information)
            Catch ex As Exception
                ' Export failures are reported with the exception message, and the dialog stays
                ' open either way so another export can follow.
                MessageBox.Show($"{Traduzioni.Trad(ElementiLingua.ScambioMaterieErroreMsg)}{ex.Message}",
                                Traduzioni.Trad(ElementiLingua.FrmEsportaMaterieTitoloErrore),
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Using
    End Sub

End Class
