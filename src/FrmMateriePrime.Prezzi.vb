' Manages the supplier prices of the material selected on the form. Prices are read from the
' PrezziFornitori table into the dgvPricings grid, and the buttons add, delete or activate them.
' Each change runs one statement through EseguiComandoPrezzi, which reloads the grid with
' CaricaPrezzi, which in turn refreshes the buttons with AggiornaPulsantiPrezzi. The puoModificare
' flag, set in AssegnaTestiUI, gates every button and click handler, so AssegnaTestiUI must run
' before any price is edited.
Imports MacroMix.Dati

Partial Public Class FrmMateriePrime
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Foreground colour that CaricaPrezzi gives to the row of the active price.
    ''' </summary>
    Private ReadOnly _coloreBlu As Color = StileApp.TemaAccento

#Region "UI"
    Private Sub AssegnaTestiUI()
        ' Computed only here; while it is False, AggiornaPulsantiPrezzi keeps all three buttons
        ' disabled and each click handler returns at once.
        puoModificare = Permessi.HaPermesso(caa.ccm.bJ(), Permessi.AzionePermesso.Modifica)

        lblPrezziTitolo.Text = Traduzioni.Trad("Prezzi fornitori")
        TabPage7.Text = lblPrezziTitolo.Text
        lblPrezziInfo.Text = Traduzioni.Trad("Info")
        lblPrezziStato.Text = Traduzioni.Trad("Seleziona una materia prima")

        ' colonne griglia prezzi
        colFornitore.HeaderText = Traduzioni.Trad("Preferred Vendor")
        colCodiceFornitore.HeaderText = Traduzioni.Trad("Codice")
        colUnita.HeaderText = Traduzioni.Trad("Unità di misura")
        colDataAgg.HeaderText = Traduzioni.Trad("Ultimo prezzo")
        colCosto.HeaderText = Traduzioni.Trad("Costo") & " " & Moneta.Simbolo & "/kg"
        colVariazione.HeaderText = Traduzioni.Trad("% Var.")
        colAttivo.HeaderText = Traduzioni.Trad("Attivo")
        btnAggiungiPrezzo.Text = Traduzioni.Trad("Aggiungi")
        btnEliminaPrezzo.Text = Traduzioni.Trad("Elimina")
        btnImpostaAttivo.Text = Traduzioni.Trad("Imposta attivo")

        ' STILE PULSANTI
        StileApp.StileBottone(btnAggiungiPrezzo, TipoBottone.Secondario)
        StileApp.StileBottone(btnEliminaPrezzo, TipoBottone.Pericolo)
        StileApp.StileBottone(btnImpostaAttivo, TipoBottone.Primario)

        ' Re-evaluates the buttons whenever the selected price row changes; the lambda ignores the
        ' event arguments.
        AddHandler dgvPricings.SelectionChanged, Sub(msc, mec)
                                                     AggiornaPulsantiPrezzi()
                                                 End Sub
    End Sub

#End Region

    ''' <summary>
    ''' Rebuilds the grid from scratch. With no material selected, or an Id of 0 or less, it stays
    ''' empty but the buttons are still refreshed.
    ''' </summary>
    Private Sub CaricaPrezzi()
        dgvPricings.Rows.Clear()
        Dim materia As DataRowView = RigaSelezionata()
        Dim idMateria As Integer = If(materia Is Nothing, 0, IdSelezionato())
        If materia IsNot Nothing AndAlso idMateria > 0 Then
            Try
                Dim costoMateria As Double = 0.0
                ' The material's own cost is the reference for the variation column; if the column
                ' is missing, or the value is null or 0, the variation stays empty.
                If dtMaterie.Columns.Contains("Costo") AndAlso materia("Costo") IsNot DBNull.Value Then
                    costoMateria = Convert.ToDouble(materia("Costo"))
                End If
                Using conn As SqliteConnection = ApriConnessione()
                    Using cmd As New SqliteCommand("SELECT Id, Fornitore, CodiceFornitore, Unita, DataAggiornamento, Prezzo, Attivo FROM PrezziFornitori WHERE IdMateria = @id", conn)
                        cmd.Parameters.AddWithValue("@id", idMateria)
                        Using reader As SqliteDataReader = cmd.ExecuteReader()
                            While reader.Read()
                                Dim prezzo As Double = If(reader.IsDBNull(5), 0.0, reader.GetDouble(5))
                                ' Attivo is read as an integer: any non-zero value counts as
                                ' active, and null counts as inactive.
                                Dim attivo As Boolean = Not reader.IsDBNull(6) AndAlso reader.GetInt64(6) <> 0L
                                Dim variazione As String = ""
                                Dim coloreVariazione As Color = SystemColors.ControlText
                                Dim indice As Integer
                                Dim rigaGriglia As DataGridViewRow
                                If costoMateria > 0.0 Then
                                    ' Example: a cost of 2.00 and a price of 2.30 give 0.30 / 2.00
                                    ' * 100 = 15, shown as "+15.0%"; a price of 1.90 gives
                                    ' "-5.0%", where the minus sign comes from ToString.
                                    Dim percentuale As Double = (prezzo - costoMateria) / costoMateria * 100.0
                                    variazione = If(percentuale > 0.0, "+", "") & percentuale.ToString("0.0", System.Globalization.CultureInfo.CurrentCulture) & "%"
                                    ' A variation between -0.05 and +0.05 keeps the default text
                                    ' colour, even though its sign may still be shown.
                                    If percentuale > 0.05 Then
                                        coloreVariazione = StileApp.TemaRosso
                                    End If
                                    If percentuale < -0.05 Then
                                        coloreVariazione = Color.FromArgb(39, 128, 72)
                                    End If
                                End If
                                ' Values must follow the grid's column order. The Id goes into the
                                ' first cell, which IdPrezzoSelezionato reads back through
                                ' colPrezzoId; the price is stored as a Double, not as formatted
                                ' text.
                                indice = dgvPricings.Rows.Add(Convert.ToInt32(reader.GetInt64(0)),
                                                              If(reader.IsDBNull(1), "", reader.GetString(1)),
                                                              If(reader.IsDBNull(2), "", reader.GetString(2)),
                                                              If(reader.IsDBNull(3), "", reader.GetString(3)),
                                                              If(reader.IsDBNull(4), "", reader.GetString(4)),
                                                              prezzo,
                                                              variazione,
                                                              If(attivo, Traduzioni.Trad("Attivo"), ""))
                                rigaGriglia = dgvPricings.Rows(indice)
                                rigaGriglia.Cells(colVariazione.Index).Style.ForeColor = coloreVariazione
                                If attivo Then
                                    rigaGriglia.DefaultCellStyle.ForeColor = _coloreBlu
                                End If
                            End While
                        End Using
                    End Using
                End Using
            Catch ex As Exception
                ' On error, the rows added before the failure stay in the grid, and the message
                ' replaces the status text.
                lblPrezziStato.Text = ex.Message
            End Try
        End If
        ' After every reload no price is selected, so Elimina and Imposta attivo stay disabled
        ' until the user picks a row.
        dgvPricings.ClearSelection()
        AggiornaPulsantiPrezzi()
    End Sub

    ''' <summary>
    ''' Returns 0 when no row is selected or the Id cell is empty; callers treat 0 or less as "no
    ''' price".
    ''' </summary>
    Private Function IdPrezzoSelezionato() As Integer
        Dim id As Integer
        If dgvPricings.SelectedRows.Count = 0 Then
            id = 0
        Else
            Dim valore As Object = dgvPricings.SelectedRows(0).Cells(colPrezzoId.Index).Value
            If valore Is Nothing OrElse valore Is DBNull.Value Then
                id = 0
            Else
                id = Convert.ToInt32(valore)
            End If
        End If
        Return id
    End Function

    Private Sub AggiornaPulsantiPrezzi()
        ' Adding needs a selected material; deleting and activating need only a selected price,
        ' and all three need puoModificare.
        Dim materiaValida As Boolean = RigaSelezionata() IsNot Nothing AndAlso IdSelezionato() > 0
        Dim prezzoValido As Boolean = IdPrezzoSelezionato() > 0
        btnAggiungiPrezzo.Enabled = puoModificare AndAlso materiaValida
        btnEliminaPrezzo.Enabled = puoModificare AndAlso prezzoValido
        btnImpostaAttivo.Enabled = prezzoValido AndAlso puoModificare
    End Sub

    ''' <summary>
    ''' Adds a supplier price for the selected material: the supplier (the material's own is
    ''' proposed) and the price are asked in turn. The new price starts inactive.
    ''' </summary>
    Private Sub btnAggiungiPrezzo_Click(sender As Object, e As EventArgs) Handles btnAggiungiPrezzo.Click
        Dim materia As DataRowView = RigaSelezionata()
        Dim idMateria As Integer = IdSelezionato()
        If Not puoModificare OrElse materia Is Nothing OrElse idMateria <= 0 Then Return
        ' The proposed supplier is read from the material row's column named by caa.ccm.mA(); it
        ' is empty when the table lacks that column.
        Dim fornitoreMateria As String = If(dtMaterie.Columns.Contains(caa.ccm.mA()), Convert.ToString(materia(caa.ccm.mA())), "")
        Dim fornitore As String = InputBox(colFornitore.HeaderText, lblPrezziTitolo.Text, fornitoreMateria).Trim()
        Dim prezzo As Double
        ' Returns with no message when the supplier is blank (including a cancelled InputBox),
        ' when ProvaConvertiNumero rejects the price text, or when the price is negative. A price
        ' of 0 is accepted.
        If fornitore = "" OrElse Not ProvaConvertiNumero(InputBox(colCosto.HeaderText, lblPrezziTitolo.Text, ""), prezzo) OrElse prezzo < 0 Then Return
        ' CodiceFornitore and Unita are stored as empty strings, and DataAggiornamento takes the
        ' current time from DatabaseInit.Adesso.
        EseguiComandoPrezzi("INSERT INTO PrezziFornitori (IdMateria, Fornitore, CodiceFornitore, Unita, DataAggiornamento, Prezzo, Attivo) VALUES (@id, @fornitore, '', '', @data, @prezzo, 0)",
                            ("@id", idMateria), ("@fornitore", fornitore), ("@data", Global.A.DatabaseInit.Adesso()), ("@prezzo", prezzo))
    End Sub

    Private Sub btnEliminaPrezzo_Click(sender As Object, e As EventArgs) Handles btnEliminaPrezzo.Click
        Dim idPrezzo As Integer = IdPrezzoSelezionato()
        If Not puoModificare OrElse idPrezzo <= 0 Then Return
        ' No is the default button, so pressing Enter does not delete the price.
        If MessageBox.Show(Traduzioni.Trad("Eliminare il prezzo selezionato?"), lblPrezziTitolo.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Return
        EseguiComandoPrezzi("DELETE FROM PrezziFornitori WHERE Id = @id", ("@id", idPrezzo))
    End Sub

    ''' <summary>
    ''' Makes the selected price the only active one of its material.
    ''' </summary>
    Private Sub btnImpostaAttivo_Click(sender As Object, e As EventArgs) Handles btnImpostaAttivo.Click
        Dim idPrezzo As Integer = IdPrezzoSelezionato()
        If Not puoModificare OrElse idPrezzo <= 0 Then Return
        ' A single UPDATE sets the chosen price to 1 and every other price of the material to 0,
        ' so afterwards at most one price per material is active. The material Id comes from the
        ' current material selection.
        EseguiComandoPrezzi("UPDATE PrezziFornitori SET Attivo = CASE WHEN Id = @id THEN 1 ELSE 0 END WHERE IdMateria = @idMateria",
                            ("@id", idPrezzo), ("@idMateria", IdSelezionato()))
    End Sub

    ''' <summary>
    ''' Runs one statement on the supplier prices and reloads the grid. An error is shown in the
    ''' status label, as CaricaPrezzi does.
    ''' </summary>
    Private Sub EseguiComandoPrezzi(sql As String, ParamArray parametri() As (Nome As String, Valore As Object))
        ' Opening the connection and running the statement share one Try, so any failure leaves
        ' the grid as it was and shows only the message.
        Try
            Using conn As SqliteConnection = ApriConnessione()
                Using cmd As New SqliteCommand(sql, conn)
                    For Each parametro In parametri
                        ' AddWithValue takes each parameter's type from the boxed value, so the
                        ' Double price and the Integer Ids keep their types.
                        cmd.Parameters.AddWithValue(parametro.Nome, parametro.Valore)
                    Next
                    cmd.ExecuteNonQuery()
                End Using
            End Using
            ' The reload runs only after the statement succeeds, and it clears the selection
            ' again.
            CaricaPrezzi()
        Catch ex As Exception
            lblPrezziStato.Text = ex.Message
        End Try
    End Sub
End Class
