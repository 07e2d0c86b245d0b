' Keeps the formula rows in dgvFormula in line with the current database prices and obsolete
' flags, and lets the user apply new prices or swap a raw material for a replacement.
' AggiornaAvvisi first calls CaricaPrezziAttuali to fill the shared caches _prezziAttuali and
' _idObsoleti. It then compares those caches with the grid through RighePrezzoCambiato and
' CostoMedio and shows or hides the warning panel. The CellFormatting handler reads the same
' obsolete set to tint rows. Each edit path (applying prices or replacing a row chosen in
' FrmOttimizzaCosto) marks the form dirty, records a note, runs CalcolaFormula and then
' AggiornaAvvisi again.
Imports System.ComponentModel
Imports MacroMix.Applicazione
Imports MacroMix.Dati

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmFormule
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Maps a material id to the price read by the last CaricaPrezziAttuali. Ids that the query did
    ''' not return are absent, and RighePrezzoCambiato treats those rows as unchanged.
    ''' </summary>
    Private ReadOnly _prezziAttuali As New Dictionary(Of Integer, Double)
    ''' <summary>
    ''' Holds the ids whose third query column was non-zero at the last load. Row tinting, the
    ''' obsolete warning and the obsolete-only replacement all read this set.
    ''' </summary>
    Private ReadOnly _idObsoleti As New HashSet(Of Integer)
    ''' <summary>
    ''' Accumulated change notes joined with T.SeparatoreModifiche. RegistraModifica only ever
    ''' appends to it.
    ''' </summary>
    Private _noteModifiche As String = T.Vuoto
    Private ReadOnly _coloreObsoleto As Color = Color.FromArgb(253, 236, 213)
    ''' <summary>
    ''' Shows one line per changed row, each with the grid price and the current price.
    ''' </summary>
    Private ReadOnly _tooltipAvvisi As New ToolTip()

    Private components As System.ComponentModel.IContainer
    Friend WithEvents lblIndurenteMode As Label
    Friend WithEvents nudIndurenteMode As NumericUpDown
    Friend WithEvents ctlIndurenti As SuggerimentiIndurenti
    Friend WithEvents txtWarnings As TextBox

    Private _tabellaFormula As DataTable
    Private _idSelezionato As Integer = 0
    Private _immagineAnteprima As Image
    Private _inCaricamento As Boolean
    Private _fileModificati As Boolean
    Private ReadOnly _costiSalvati As New Dictionary(Of Integer, Double)
    Private ReadOnly _giacenzeMagazzino As New Dictionary(Of Integer, Double)
    Private ReadOnly _coloreVerde As Color = Color.FromArgb(39, 128, 72)
    Private _modalita As ModalitaFormula
    Private _versioneCorrente As Integer = 0
    Public FormulaIDToLoad As Integer = 0
    Private _salvataggioInCorso As Boolean
    Private Const CATEGORIE_INDURENTI As String = "('hardener','crosslinker')"
    Private _nudLotto As NumericUpDown
    Private _lblLotto As Label
    Private ReadOnly _timerRicalcolo As New Timer() With {.Interval = 300}
    Private _fontTitolo As Font
    Private _fontTesto As Font
    Private _fontGrassetto As Font
    Private _impostazioniStampa As ImpostazioniStampa
    Private _profiliFilm As List(Of FilmProprieta.ProfiloFilm)
    Private _valoreMinimo As Double
    Private _valoreMassimo As Double
    Private _valoreMedio As Double
    Private ReadOnly _avvisi As New List(Of VoceAvviso)
    Private ReadOnly _avvisiStampa As New List(Of VoceAvviso)
    ''' <summary>
    ''' Each name in this list is used twice: as a column in the SELECT built by
    ''' SostituisciMateriaPrima, and as a grid column to copy that value into. A name must therefore
    ''' exist in both places.
    ''' </summary>
    Private ReadOnly _campiProprieta As String() = {caa.ccm.Ok(), caa.ccm.qs(), caa.ccm.qT(), caa.ccm.qt(), caa.ccm.qU(), caa.ccm.OL(), caa.ccm.qu(), caa.ccm.qV(), caa.ccm.qv(), caa.ccm.qW(), caa.ccm.qw(), caa.ccm.qX(), caa.ccm.Ol(), caa.ccm.OM()}
    Private ReadOnly _coloreIntestazione As Color = Color.FromArgb(25, 65, 105)
    Private Const COLORE_BLU_SCURO As String = "#194169"
    Private Const COLORE_BLU As String = "#2E75B6"
    Private Const COLORE_AZZURRO As String = "#DCE6F0"
    Private Const COLORE_GRIGIO_CHIARO As String = "#F2F2F2"
    Private Const COLORE_GIALLO As String = "#FFF2CC"
    Private Const COLORE_ROSSO_CHIARO As String = "#F8D7DA"
    Private Const COLORE_GRIGIO As String = "#A6A6A6"
    Private Const FATTORE_SOGLIA As Double = 0.9

    ''' <summary>
    ''' Keeps the warning panel hidden until AggiornaAvvisi finds changed prices or obsolete rows.
    ''' </summary>
    Private Sub InizializzaAvvisi()
        btnAggiornaPrezzi.Text = Traduzioni.Trad(T.ChiaveAggiornaPrezzi)
        btnSostituisciObsolete.Text = Traduzioni.Trad(T.ChiaveSostituisciObsolete)
        btnOttimizzaCosto.Text = Traduzioni.Trad(T.ChiaveOttimizzaCosto)
        StileApp.StileBottone(btnAggiornaPrezzi, TipoBottone.Primario)
        StileApp.StileBottone(btnSostituisciObsolete, TipoBottone.Secondario)
        StileApp.StileBottone(btnOttimizzaCosto, TipoBottone.Secondario)
        pnlAvvisiFormula.Visible = False
        AddHandler dgvFormula.CellFormatting, AddressOf dgvFormula_EvidenziaObsolete
    End Sub

    ''' <summary>
    ''' Blank notes and exact duplicates are ignored. For example, with notes "A", adding "B" gives
    ''' "A" + separator + "B", and adding "A" again changes nothing.
    ''' </summary>
    Private Sub RegistraModifica(modifica As String)
        If String.IsNullOrWhiteSpace(modifica) Then Return
        If _noteModifiche.Split(New String() {T.SeparatoreModifiche}, StringSplitOptions.None).Contains(modifica) Then Return
        _noteModifiche = If(_noteModifiche = T.Vuoto, modifica, _noteModifiche & T.SeparatoreModifiche & modifica)
    End Sub

    Private Function NoteModifiche() As String
        Return _noteModifiche
    End Function

    ''' <summary>
    ''' Leaves out the grid's new-row placeholder and any row whose RA() cell is not positive. Every
    ''' other method here works only on these rows.
    ''' </summary>
    Private Function RigheValide() As List(Of DataGridViewRow)
        Return (From r As DataGridViewRow In dgvFormula.Rows
                Where Not r.IsNewRow AndAlso CInt(ValoreCella(r, caa.ccm.RA())) > 0).ToList()
    End Function

    ''' <summary>
    ''' Both caches are cleared before querying, so entries from an earlier load never survive. When
    ''' there are no valid rows the method returns with both caches empty and opens no connection.
    ''' </summary>
    Private Sub CaricaPrezziAttuali()
        _prezziAttuali.Clear()
        _idObsoleti.Clear()
        Dim ids As List(Of Integer) = (From r In RigheValide() Select CInt(ValoreCella(r, caa.ccm.RA()))).Distinct().ToList()
        If ids.Count = 0 Then Return
        Using conn As SqliteConnection = ApriConnessione()
            ' The distinct ids come from CInt and are joined straight into the SQL text between
            ' the two fixed fragments. Result column 0 is the id, column 1 the price and column 2
            ' the obsolete flag.
            Using comando As New SqliteCommand(T.SqlPrezziInizio & String.Join(T.SeparatoreId, ids) & T.SqlPrezziFine, conn)
                Using reader As SqliteDataReader = comando.ExecuteReader()
                    Do While reader.Read()
                        Dim id = Convert.ToInt32(reader.GetValue(0))
                        ' A NULL price is cached as 0. A row with a non-zero grid price would then
                        ' be reported as changed.
                        _prezziAttuali(id) = If(reader.IsDBNull(1), 0.0, reader.GetDouble(1))
                        If Not reader.IsDBNull(2) AndAlso reader.GetInt64(2) <> 0 Then
                            _idObsoleti.Add(id)
                        End If
                    Loop
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Compares the cached price with the nN() cell using a tolerance of 0.0000005. With a cell of
    ''' 2.5, a current price of 2.5000004 is not a change, but 2.501 is.
    ''' </summary>
    Private Function RighePrezzoCambiato() As List(Of DataGridViewRow)
        Return RigheValide().Where(Function(r As DataGridViewRow)
                                       Dim prezzo As Double = 0
                                       If Not _prezziAttuali.TryGetValue(CInt(ValoreCella(r, caa.ccm.RA())), prezzo) Then
                                           Return False
                                       End If
                                       Return Math.Abs(prezzo - ValoreCella(r, caa.ccm.nN())) > 0.0000005
                                   End Function).ToList()
    End Function

    ''' <summary>
    ''' Computes a cost weighted by the QV() percentages. Rows at 60% costing 2.0 and 40% costing
    ''' 3.0 give (120 + 120) / 100 = 2.4. With usaPrezziAttuali, a cached price replaces the cell
    ''' value wherever one exists. A zero percentage total returns 0.
    ''' </summary>
    Private Function CostoMedio(usaPrezziAttuali As Boolean) As Double
        Dim totalePercentuale As Double = 0
        Dim totaleCosto As Double = 0
        For Each r As DataGridViewRow In RigheValide()
            Dim pct = ValoreCella(r, caa.ccm.QV())
            Dim costo = ValoreCella(r, caa.ccm.nN())
            Dim prezzo As Double
            If usaPrezziAttuali AndAlso _prezziAttuali.TryGetValue(CInt(ValoreCella(r, caa.ccm.RA())), prezzo) Then costo = prezzo
            totalePercentuale += pct
            totaleCosto += pct * costo
        Next
        Return If(totalePercentuale > 0, totaleCosto / totalePercentuale, 0)
    End Function

    Private Sub AggiornaAvvisi()
        ' If the price query fails, the panel is hidden and nothing else is updated. Labels keep
        ' their previous text.
        Try
            CaricaPrezziAttuali()
        Catch ex As Exception
            pnlAvvisiFormula.Visible = False
            Return
        End Try

        Dim righeCambiate As List(Of DataGridViewRow) = RighePrezzoCambiato()
        Dim prezziCambiati As Boolean = righeCambiate.Count > 0
        If prezziCambiati Then
            Dim costoAttuale = CostoMedio(False)
            Dim costoNuovo = CostoMedio(True)
            ' Percentage change in average cost. For example, 2.4 to 2.52 gives +5. A zero
            ' starting cost gives 0 instead of dividing by zero.
            Dim pct = If(costoAttuale > 0, (costoNuovo - costoAttuale) / costoAttuale * 100, 0)
            lblAvvisoPrezzi.Text = Traduzioni.Trad(T.ChiaveAvvisoPrezzi) & righeCambiate.Count & Traduzioni.Trad(T.ChiaveAvvisoPrezziFine) & T.ACapo &
            Traduzioni.Trad(T.ChiaveCostoMedio) & T.SeparatoreDettaglio & Moneta.Formatta(costoAttuale, T.FormatoPrezzo) & T.SeparatoreVariazione & Moneta.Formatta(costoNuovo, T.FormatoPrezzo) & T.AperturaPercentuale &
            If(pct > 0, T.SegnoPiu, T.Vuoto) & pct.ToString(T.FormatoPercentuale, Globalization.CultureInfo.CurrentCulture) & T.ChiusuraPercentuale

            ' Red only when the cost rises; an equal or lower cost shows green.
            lblAvvisoPrezzi.ForeColor = If(costoNuovo > costoAttuale, StileApp.TemaRosso, _coloreVerde)

            Dim dettagli As New List(Of String)
            For Each r As DataGridViewRow In righeCambiate
                Dim id = CInt(ValoreCella(r, caa.ccm.RA()))
                dettagli.Add(Convert.ToString(r.Cells(caa.ccm.mr()).Value) & T.SeparatoreDettaglio &
                ValoreCella(r, caa.ccm.nN()).ToString(T.FormatoPrezzo, Globalization.CultureInfo.CurrentCulture) & T.SeparatoreVariazione &
                _prezziAttuali(id).ToString(T.FormatoPrezzo, Globalization.CultureInfo.CurrentCulture))
            Next
            ' The tooltip is set only when changes exist. Otherwise it keeps old text, but the
            ' label it belongs to is hidden.
            _tooltipAvvisi.SetToolTip(lblAvvisoPrezzi, String.Join(Environment.NewLine, dettagli))
        End If
        lblAvvisoPrezzi.Visible = prezziCambiati
        ' The action buttons appear only when cuCanEdit allows editing, even though the warnings
        ' are always shown.
        btnAggiornaPrezzi.Visible = prezziCambiati AndAlso cuCanEdit

        Dim righeObsolete = (From r In RigheValide() Where _idObsoleti.Contains(CInt(ValoreCella(r, caa.ccm.RA())))).ToList()
        Dim ciSonoObsolete = righeObsolete.Count > 0

        If ciSonoObsolete Then
            lblAvvisoObsolete.Text = Traduzioni.Trad(T.ChiaveAvvisoObsolete) &
            String.Join(T.SeparatoreElenco, righeObsolete.Select(Function(r) Convert.ToString(r.Cells(caa.ccm.mS()).Value))) &
            Traduzioni.Trad(T.ChiaveAvvisoObsoleteFine)
        End If
        lblAvvisoObsolete.Visible = ciSonoObsolete
        btnSostituisciObsolete.Visible = ciSonoObsolete AndAlso cuCanEdit

        ' When there is no price warning, the obsolete line moves up into the price line's slot.
        ' Otherwise it sits 30 pixels below it.
        If ciSonoObsolete AndAlso Not prezziCambiati Then
            lblAvvisoObsolete.Top = lblAvvisoPrezzi.Top
            btnSostituisciObsolete.Top = btnAggiornaPrezzi.Top
        Else
            lblAvvisoObsolete.Top = lblAvvisoPrezzi.Top + 30
            btnSostituisciObsolete.Top = btnAggiornaPrezzi.Top + 30
        End If
        pnlAvvisiFormula.Visible = prezziCambiati OrElse ciSonoObsolete
        ' Forces a repaint so the CellFormatting handler applies the tint with the freshly loaded
        ' obsolete set.
        dgvFormula.Invalidate()
    End Sub

    ''' <summary>
    ''' Runs for every cell, so the whole row of an obsolete material gets the tint. It returns
    ''' early when the set is empty, which keeps ordinary formatting cheap.
    ''' </summary>
    Private Sub dgvFormula_EvidenziaObsolete(sender As Object, e As DataGridViewCellFormattingEventArgs)
        If e.RowIndex < 0 Or e.RowIndex >= dgvFormula.Rows.Count OrElse _idObsoleti.Count = 0 Then Return
        Dim id As Integer = CInt(ValoreCella(dgvFormula.Rows(e.RowIndex), caa.ccm.RA()))
        If _idObsoleti.Contains(id) Then e.CellStyle.BackColor = _coloreObsoleto
    End Sub

    ''' <summary>
    ''' EndEdit commits any cell still being edited, so the values read afterwards are current.
    ''' Because AggiornaAvvisi reloads prices afterwards, the updated rows no longer count as
    ''' changed.
    ''' </summary>
    Private Sub btnAggiornaPrezzi_Click(sender As Object, e As EventArgs) Handles btnAggiornaPrezzi.Click
        If Not cuCanEdit Then Return
        dgvFormula.EndEdit()
        Dim aggiornate As Integer = 0
        For Each r As DataGridViewRow In RighePrezzoCambiato()
            ' Copies the cached current price into the row's nN() cell.
            r.Cells(caa.ccm.nN()).Value = _prezziAttuali(CInt(ValoreCella(r, caa.ccm.RA())))
            aggiornate += 1
        Next
        If aggiornate > 0 Then cuHasUnsavedChanges = True : RegistraModifica(Traduzioni.Trad(T.ChiaveNotaPrezziAggiornati)) : CalcolaFormula() : AggiornaAvvisi()
    End Sub

    ''' <summary>
    ''' Reads the record for idMateria through a parameter. If no record is found it returns False
    ''' and leaves the row untouched. Database exceptions are not caught here; OttimizzaCosto
    ''' catches them and shows the message.
    ''' </summary>
    Private Function SostituisciMateriaPrima(riga As DataGridViewRow, idMateria As Integer) As Boolean
        Using conn As SqliteConnection = ApriConnessione()
            Using comando As New SqliteCommand(T.SqlMateriaInizio & String.Join(T.SeparatoreElenco, _campiProprieta) & T.SqlMateriaFine, conn)
                comando.Parameters.AddWithValue(T.ParametroID, idMateria)
                Using reader As SqliteDataReader = comando.ExecuteReader()
                    If Not reader.Read() Then
                        Return False
                    End If

                    ' The id is stored as Double, like the other numeric cells read through
                    ' ValoreCella.
                    riga.Cells(caa.ccm.RA()).Value = CDbl(idMateria)

                    ' These text cells are read by the same names as the query columns, so
                    ' LeggiStringa expects each of them in the result.
                    Dim campiTesto() As String = {
                        caa.ccm.mr(),
                        caa.ccm.mS(),
                        caa.ccm.Qu(),
                        caa.ccm.Rd()
                    }

                    For i As Integer = 0 To campiTesto.Length - 1
                        Dim campo As String = campiTesto(i)
                        riga.Cells(campo).Value = LeggiStringa(reader, campo)
                    Next

                    riga.Cells(caa.ccm.nN()).Value = LeggiDouble(reader, caa.ccm.nN())

                    For Each campoProprieta As String In _campiProprieta
                        riga.Cells(campoProprieta).Value = LeggiDouble(reader, campoProprieta)
                    Next
                End Using
            End Using
        End Using
        Return True
    End Function

    ''' <summary>
    ''' Compares the numeric RA() cell with the id, so a material already in another valid row is
    ''' detected before replacement.
    ''' </summary>
    Private Function MateriaPrimaPresente(idMateria As Integer) As Boolean
        Return RigheValide().Any(Function(r) ValoreCella(r, caa.ccm.RA()) = idMateria)
    End Function

    ''' <summary>
    ''' The percentage total covers all valid rows, even when only obsolete rows are offered, so
    ''' each candidate carries the whole-formula total.
    ''' </summary>
    Private Sub OttimizzaCosto(soloObsoleti As Boolean)
        If Not cuCanEdit Then Return
        dgvFormula.EndEdit()

        Dim righe As New List(Of FrmOttimizzaCosto.RigaFormula)
        Dim totalePercentuale As Double = RigheValide().Sum(Function(r) ValoreCella(r, caa.ccm.QV()))
        For Each r As DataGridViewRow In RigheValide()
            Dim id As Integer = CInt(ValoreCella(r, caa.ccm.RA()))
            If Not soloObsoleti OrElse _idObsoleti.Contains(id) Then
                righe.Add(New FrmOttimizzaCosto.RigaFormula() With {
                .IndiceRiga = r.Index,
                .RawMaterialID = id,
                .Codice = Convert.ToString(r.Cells(caa.ccm.mr()).Value),
                .Descrizione = Convert.ToString(r.Cells(caa.ccm.mS()).Value),
                .Percentuale = ValoreCella(r, caa.ccm.QV()),
                .PercentualeTotale = totalePercentuale})
            End If
        Next

        Dim indiceRiga As Integer, equivalente As Integer
        Using frm As New FrmOttimizzaCosto(righe, soloObsoleti)
            frm.StartPosition = FormStartPosition.CenterParent
            frm.ShowInTaskbar = False
            ' Cancelling returns before anything changes. The Using block still disposes the
            ' dialog.
            If frm.ShowDialog(Me) <> DialogResult.OK Then Return
            indiceRiga = frm.IndiceRigaScelta
            equivalente = frm.EquivalenteScelto
        End Using

        ' An index outside the grid or a non-positive replacement id ends without changes.
        If Not (indiceRiga >= 0 AndAlso indiceRiga < dgvFormula.Rows.Count AndAlso equivalente > 0) Then Return

        ' Refuses a replacement that would put the same material in two rows.
        If MateriaPrimaPresente(equivalente) Then
            MessageBox.Show(Traduzioni.Trad(T.ChiaveMateriaGiaPresente), Traduzioni.Trad(T.ChiaveTitoloOttimizza),
                            MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        Dim riga As DataGridViewRow = dgvFormula.Rows(indiceRiga)
        ' The old code is captured before replacement so the note can read "old separator new".
        Dim codicePrecedente As String = Convert.ToString(riga.Cells(caa.ccm.mr()).Value)
        Try
            If Not SostituisciMateriaPrima(riga, equivalente) Then Return
        Catch ex As Exception
            MessageBox.Show(ex.Message, Traduzioni.Trad(T.ChiaveTitoloOttimizza),
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End Try
        cuHasUnsavedChanges = True
        RegistraModifica(codicePrecedente & T.SeparatoreVariazione & Convert.ToString(riga.Cells(caa.ccm.mr()).Value))
        CalcolaFormula()
        AggiornaAvvisi()
        ' Reselects the replaced row so the user can see which row changed.
        dgvFormula.ClearSelection()
        riga.Selected = True
    End Sub

    ''' <summary>
    ''' Offers only rows in _idObsoleti, as filled by the last load.
    ''' </summary>
    Private Sub btnSostituisciObsolete_Click(sender As Object, e As EventArgs) Handles btnSostituisciObsolete.Click
        OttimizzaCosto(True)
    End Sub

    ''' <summary>
    ''' Refreshes both caches before opening the dialog so the later comparisons start from current
    ''' data.
    ''' </summary>
    Private Sub btnOttimizzaCosto_Click(sender As Object, e As EventArgs) Handles btnOttimizzaCosto.Click
        Try
            CaricaPrezziAttuali()
        Catch
            'Non blocca l'ottimizzazione se la verifica prezzi fallisce.
        End Try
        OttimizzaCosto(False)
    End Sub

    ''' <summary>
    ''' Base disposal sits in Finally, so it runs even if disposing the designer components throws.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
