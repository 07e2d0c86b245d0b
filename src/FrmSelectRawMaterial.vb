' Implements a modal picker for raw materials: on load it reads the whole raw-material table from
' SQLite into a DataTable bound to the grid, and the search box narrows that same table through
' its DefaultView row filter. Moving between rows refreshes the technical-notes box from the
' current row. Confirming a row by double click or Enter copies its values into the public
' Selected* fields, sets DialogResult to OK and closes. The caller should read those fields only
' after an OK result, because Escape or a load failure closes with Cancel and leaves them at their
' defaults of 0 and "".
Imports System.Text
Imports MacroMix.Dati

Public Class FrmSelectRawMaterial

    ' -- Questi valori rimangono sulla Form ----------------------------------------------------
    Public SelectedID As Integer
    Public SelectedCode As String = ""
    Public SelectedDescription As String = ""
    Public SelectedCategory As String = ""
    Public SelectedSubCategory As String = ""
    Public SelectedCostKg As Double
    Public SelectedDensity As Double
    Public SelectedWeightSolids As Double
    Public SelectedVolumeSolids As Double
    Public SelectedVOC As Double
    Public SelectedPH As Double
    Public SelectedViscosity As Double
    Public SelectedPVC As Double
    Public SelectedCPVC As Double
    Public SelectedEEW As Double
    Public SelectedAHEW As Double      ' Active Hydrogen Equivalent Weight
    Public SelectedOHNumber As Double
    Public SelectedOHEquivalentWeight As Double
    Public SelectedNCO As Double
    Public SelectedNCOEquivalentWeight As Double
    ' ------------------------------------------------------------------------------------------

#Region " Inizializzazione Form "

    Private Sub FrmSelectRawMaterial_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' Without KeyPreview the form's KeyDown would not see Escape while focus is in the search
        ' box or the grid, so Escape would not close the dialog.
        Me.KeyPreview = True
        ApplicaStile(Me, Trad("Seleziona materia prima"), Trad("Doppio click per selezionare la materia prima desiderata e prosegui con la ricerca esemplari"))

        txtSearch.AccessibleDescription = Trad("Digita qui per filtrare codice, descrizione, categoria...")
        Label1.Text = Trad("Ricerca")
        Label2.Text = Trad("Note tecniche")

        CreaCard(Me, {Label1, txtSearch})
        CreaCard(Me, {Label2, txtTechnicalNotes})

        ' A failed load has already shown its message box; the form then closes itself as
        ' cancelled.
        If Not LoadMaterials() Then
            Me.DialogResult = DialogResult.Cancel
            ' Close is posted through BeginInvoke so it runs after the Load handler has returned,
            ' instead of tearing the form down while it is still loading.
            BeginInvoke(New Action(Sub() Me.Close()))

            Return
        End If
    End Sub

    Private Sub FormSelectRawMaterial_KeyDown(sender As Object,
                                              e As KeyEventArgs) Handles Me.KeyDown
        ' Tasto ESC
        If e.KeyCode = Keys.Escape Then
            ' Suppressing the key press keeps Escape from also reaching the focused child control.
            e.SuppressKeyPress = True
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        End If
    End Sub

#End Region

#Region " Caricamento Dati e Configurazione "

    ''' <summary>
    ''' Carica la tabella DataGridView e restituisce <c>False</c> in caso di errori
    ''' con conseguente chiusura della Form.
    ''' </summary>
    ''' <returns>Boolean</returns>
    Private Function LoadMaterials() As Boolean

        ' Any failure here, whether opening the connection, running the query or setting up the
        ' grid, ends in the Catch block, and the False result makes the Load handler cancel and
        ' close the form.
        Try

            Dim table As New DataTable()
            Using conn As New SqliteConnection(A.DatabaseInit.ConnectionString)
                conn.Open()

                ' In SQLite COLLATE NOCASE binds to the term just before it, so only the code
                ' column is ordered without regard to case; category and subcategory use the
                ' column's own collation.
                Dim sql As String =
                $"SELECT * FROM {NomeTabellaAnagraficaMateriePrime}
                  ORDER BY
                         {NomeColonnaCategoria},
                         {NomeColonnaSottoCategoria},
                         {NomeColonnaCodice}
                  COLLATE NOCASE;"

                Using cmd As New SqliteCommand(sql, conn)
                    Using reader = cmd.ExecuteReader()
                        ' DataTable.Load builds the columns from the reader, so the grid columns
                        ' carry the database column names that the Nomecolonna* lookups below rely
                        ' on.
                        table.Load(reader)
                    End Using
                End Using
            End Using

            ' The grid shows the table's DefaultView, and txtSearch_TextChanged later filters that
            ' same view.
            dgvMaterials.DataSource = table

            ConfiguraHeadersColori()

            ' -- Nasconde ID e Note Tecniche dalla griglia visibile e formatta colonne ----
            Dim colsNascoste() As String = {NomeColonnaId, NomeColonnaNoteTecniche}
            For Each col In colsNascoste
                ' Each column is checked with Contains first, so a table lacking one of them is
                ' skipped instead of throwing.
                If dgvMaterials.Columns.Contains(col) Then
                    dgvMaterials.Columns(col).Visible = False
                End If
            Next

            ' -- Formatta Costo/kg ---------------------------------------------------------
            If dgvMaterials.Columns.Contains(NomeColonnaCostoKg) Then
                ' "N2" gives two decimals with group separators in the current culture, e.g.
                ' 1234.5 appears as 1,234.50 under an English culture; the underlying value is
                ' unchanged.
                dgvMaterials.Columns(NomeColonnaCostoKg).DefaultCellStyle.Format = "N2"
            End If

            ' -- Aggiorno Note Tecniche iniziali -------------------------------------------
            AggiornaNoteTecniche()

            Return True

        Catch ex As Exception
            MessageBox.Show(ex.Message,
                            Trad("Errore caricamento materie prime"),
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Imposta headers e colori delle colonne interessate della Griglia (DataGridView).
    ''' </summary>
    Private Sub ConfiguraHeadersColori()

        Dim labAzzurro As System.Drawing.Color = Color.FromArgb(220, 235, 250) ' Massa, volume, viscosità, pH
        Dim labCiano As System.Drawing.Color = Color.FromArgb(220, 255, 255) ' EEW, OH e NCO
        Dim labArancio As System.Drawing.Color = Color.FromArgb(255, 235, 200)  ' Proprietà calcolabili

        ' Header BackColor is ignored while visual styles draw the headers, so they must be turned
        ' off for the colours below to show.
        dgvMaterials.EnableHeadersVisualStyles = False

        ' Each tuple holds the column name, its translated header text and the header colour;
        ' Color.Empty means the header gets new text but keeps its default colour, as the cost
        ' column does.
        Dim headerConfigs = {
            (NomeColonnaCostoKg, Trad("Costo") & Moneta.Simbolo & Trad("/Kg"), Color.Empty),
            (NomeColonnaDensita, Trad("Densità (g/cm³)"), labAzzurro),
            (NomeColonnaPHMin, Trad("pH"), labAzzurro),
            (NomeColonnaViscosita, Trad("Viscosità (sec)"), labAzzurro),
            (NomeColonnaPesoSolidi, Trad("Massa solidi (%)"), labAzzurro),
            (NomeColonnaVolumeSolidi, Trad("Volume solidi (%)"), labAzzurro),
            (NomeColonnaVOC, Trad("VOC (g/l)"), labAzzurro),
            (NomeColonnaEEW, Trad("EEW"), labCiano),
            (NomeColonnaAHEW, Trad("AHEW"), labCiano),
            (NomeColonnaOH, Trad("OH"), labCiano),
            (NomeColonnaOHEW, Trad("OHEW"), labCiano),
            (NomeColonnaNCO, Trad("NCO"), labCiano),
            (NomeColonnaNCOEW, Trad("NCOEW"), labCiano),
            (NomeColonnaPVC, Trad("PVC"), labArancio),
            (NomeColonnaCPVC, Trad("CPVC"), labArancio)
         }

        For Each cfg In headerConfigs
            ' Columns absent from the loaded table are skipped, so a missing column never stops
            ' the rest from being styled.
            If Not dgvMaterials.Columns.Contains(cfg.Item1) Then Continue For

            With dgvMaterials.Columns(cfg.Item1)
                .HeaderText = cfg.Item2

                If Not cfg.Item3.IsEmpty Then
                    .HeaderCell.Style.BackColor = cfg.Item3
                End If
            End With
        Next
    End Sub

    ''' <summary>
    ''' Restituisce la riga selezionata (DataRowView).
    ''' </summary>
    ''' <returns>DataRowView</returns>
    Private Function GetSelectedRowView() As DataRowView
        ' CurrentRow is Nothing when the grid has no rows, for example after a filter that matches
        ' nothing.
        If dgvMaterials.CurrentRow Is Nothing Then Return Nothing
        ' With a DataTable as data source each bound row is a DataRowView, so TryCast only returns
        ' Nothing when the current row is not bound to one.
        Return TryCast(dgvMaterials.CurrentRow.DataBoundItem, DataRowView)
    End Function

    ''' <summary>
    ''' Legge un campo numerico dalla riga selezionata della Griglia.
    ''' </summary>
    ''' <param name="rowView"></param>
    ''' <param name="columnName"></param>
    ''' <returns>Nel caso di valore DBNull la sua Conversione in <c>0</c></returns>
    Private Shared Function GetDouble(rowView As DataRowView,
                                      columnName As String) As Double

        Dim val = rowView(columnName)

        If val Is Nothing OrElse val Is DBNull.Value Then Return 0

        Return Convert.ToDouble(val)

    End Function

    ''' <summary>
    ''' Legge un campo testuale dalla riga selezionata della Griglia.
    ''' </summary>
    ''' <param name="rowView"></param>
    ''' <param name="columnName"></param>
    ''' <returns>Valore testuale della cella dalla riga selezionata della Griglia</returns>
    Private Shared Function GetString(rowView As DataRowView,
                                      columnName As String) As String
        ' Convert.ToString returns an empty string for DBNull, which lets callers such as
        ' AggiornaNoteTecniche call Trim on the result directly.
        Return Convert.ToString(rowView(columnName))
    End Function

#End Region

#Region " Filtro, Selezione e Note Tecniche "

    ''' <summary>
    ''' Evento di cambiamento di selezione della griglia.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub dgvMaterials_SelectionChanged(sender As Object,
                                              e As EventArgs) Handles dgvMaterials.SelectionChanged
        AggiornaNoteTecniche()
    End Sub

    ''' <summary>
    ''' Mostra le note tecniche per la riga selezionata . 
    ''' </summary>
    Private Sub AggiornaNoteTecniche()

        ' Called at load, on every selection change and after each filter, so the box always
        ' matches the current row.
        txtTechnicalNotes.Clear()

        Dim rowView As DataRowView = GetSelectedRowView()
        If rowView Is Nothing Then
            txtTechnicalNotes.Text = Trad("Nessuna materia selezionata.")
            Return
        End If

        ' Whitespace-only notes count as empty and show the placeholder text.
        Dim notes = GetString(rowView, NomeColonnaNoteTecniche).Trim()
        txtTechnicalNotes.Text = If(notes = "", Trad("Nessuna nota tecnica disponibile."), notes)

    End Sub

    ''' <summary>
    ''' Filtra le righe della Griglia in base al testo di ricerca.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub txtSearch_TextChanged(sender As Object, e As EventArgs) Handles txtSearch.TextChanged

        Try

            ' Before LoadMaterials has bound the table, for example on early text changes, there
            ' is nothing to filter.
            Dim table = TryCast(dgvMaterials.DataSource, DataTable)
            If table Is Nothing Then Return

            Dim filter As String = txtSearch.Text.Trim()

            If filter = "" Then

                ' An empty filter string shows every row again.
                table.DefaultView.RowFilter = ""

            Else

                ' The text is escaped before it is placed in the quoted LIKE patterns, so a quote
                ' or wildcard character typed by the user cannot break or widen the filter
                ' expression.
                Dim escaped = EscapeLike(filter)

                ' -- Cerca in CODICE, DESCRIZIONE, CATEGORIA e SOTTOCATEGORIA --------------
                table.DefaultView.RowFilter =
                $"{NomeColonnaCodice} LIKE '%{escaped}%'
                  OR {NomeColonnaNomeDescrittivo} LIKE '%{escaped}%'
                  OR {NomeColonnaCategoria} LIKE '%{escaped}%'
                  OR {NomeColonnaSottoCategoria} LIKE '%{escaped}%'"
            End If

            ' -- Se ci sono righe visibili, seleziona automaticamente la prima --------------
            If dgvMaterials.Rows.Count > 0 Then
                ' Marking a row Selected does not move CurrentRow, which is what
                ' GetSelectedRowView reads, so CurrentCell is set as well; the code column is used
                ' because it is visible, and a hidden column cannot hold the current cell.
                dgvMaterials.ClearSelection()
                dgvMaterials.Rows(0).Selected = True
                dgvMaterials.CurrentCell = dgvMaterials.Rows(0).Cells(NomeColonnaCodice)
            End If

            ' Called explicitly so that when the filter leaves no rows the notes box switches to
            ' the "none selected" text.
            AggiornaNoteTecniche()

        Catch ex As Exception
            ' A filter expression the DataView cannot parse raises a warning here instead of an
            ' unhandled exception, and the previous view stays in place.
            MessageBox.Show(ex.Message,
                            Trad("Errore filtro"),
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Metodo per l'escape di caratteri speciali (esclusa la virgola).
    ''' </summary>
    ''' <param name="input"></param>
    ''' <returns>Escaping della cella</returns>
    Private Shared Function EscapeLike(input As String) As String

        ' Each of the five characters that are special in a quoted LIKE pattern is replaced by its
        ' matching escape constant, and every other character is copied unchanged.
        Dim sb As New StringBuilder()

        For Each c As Char In input
            Select Case c
                ' -- Escapa caratteri speciali LIKE -------------------------------------
                Case "'"c : sb.Append(QDoppiApici)
                Case "["c : sb.Append(QParentesiQuadraAperta)
                Case "]"c : sb.Append(QParentesiQuadraChiusa)
                Case "*"c : sb.Append(QAsterisco)
                Case "%"c : sb.Append(QPercentuale)

                Case Else
                    sb.Append(c)
            End Select
        Next

        Return sb.ToString()

    End Function

#End Region

#Region " Navigazione Campo Ricerca Tastiera "

    ''' <summary>
    ''' Gestione delle frecce e dell'invio con la Tastiera, 
    ''' rispettivamente di precedente/successivo e di selezione.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub txtSearch_KeyDown(sender As Object, e As KeyEventArgs) Handles txtSearch.KeyDown

        ' Tasto freccia giù
        If e.KeyCode = Keys.Down Then
            ' Moving focus to the grid lets the following arrow presses move between rows instead
            ' of inside the text.
            e.SuppressKeyPress = True
            dgvMaterials.Focus()
            Return
        End If

        ' Tasto ENTER
        If e.KeyCode = Keys.Enter Then
            ' Enter in the search box confirms whatever row the filter has made current, so the
            ' user can type and confirm without touching the mouse.
            e.SuppressKeyPress = True
            SelectCurrentRow()
        End If

    End Sub

#End Region

#Region " Operazioni di Selezione Dati (Doppio click e Enter) "

    Private Sub dgvMaterials_CellDoubleClick(sender As Object,
                                             e As DataGridViewCellEventArgs) Handles dgvMaterials.CellDoubleClick

        ' RowIndex is -1 when the header row is double-clicked, so only data rows confirm a
        ' selection.
        If e.RowIndex >= 0 Then SelectCurrentRow()

    End Sub

    Private Sub dgvMaterials_KeyDown(sender As Object,
                                     e As KeyEventArgs) Handles dgvMaterials.KeyDown

        If e.KeyCode = Keys.Enter Then
            ' Suppressing the key press keeps the grid's own Enter handling from running while the
            ' dialog confirms the row.
            e.SuppressKeyPress = True
            SelectCurrentRow()
        End If

    End Sub

    ''' <summary>
    ''' Nothing happens and the form stays open when there is no current bound row.
    ''' </summary>
    Private Sub SelectCurrentRow()

        Dim rowView As DataRowView = GetSelectedRowView()
        If rowView IsNot Nothing Then

            ' The ID goes through GetDouble and CInt, so a DBNull ID becomes 0 and a value such as
            ' 12.0 becomes 12.
            SelectedID = CInt(GetDouble(rowView, NomeColonnaId))
            SelectedCode = GetString(rowView, NomeColonnaCodice)
            SelectedDescription = GetString(rowView, NomeColonnaNomeDescrittivo)
            SelectedCategory = GetString(rowView, NomeColonnaCategoria)
            SelectedSubCategory = GetString(rowView, NomeColonnaSottoCategoria)

            SelectedCostKg = GetDouble(rowView, NomeColonnaCostoKg)
            SelectedDensity = GetDouble(rowView, NomeColonnaDensita)
            SelectedPH = GetDouble(rowView, NomeColonnaPHMin)
            SelectedViscosity = GetDouble(rowView, NomeColonnaViscosita)
            SelectedWeightSolids = GetDouble(rowView, NomeColonnaPesoSolidi)
            SelectedVolumeSolids = GetDouble(rowView, NomeColonnaVolumeSolidi)
            SelectedVOC = GetDouble(rowView, NomeColonnaVOC)

            SelectedEEW = GetDouble(rowView, NomeColonnaEEW)

            SelectedAHEW = GetDouble(rowView, NomeColonnaAHEW)

            SelectedOHNumber = GetDouble(rowView, NomeColonnaOH)
            SelectedOHEquivalentWeight = GetDouble(rowView, NomeColonnaOHEW)

            SelectedNCO = GetDouble(rowView, NomeColonnaNCO)
            SelectedNCOEquivalentWeight = GetDouble(rowView, NomeColonnaNCOEW)

            SelectedPVC = GetDouble(rowView, NomeColonnaPVC)
            SelectedCPVC = GetDouble(rowView, NomeColonnaCPVC)

            ' Setting DialogResult to OK tells the caller that the Selected* fields now hold this
            ' row's values.
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If

    End Sub

#End Region

End Class
