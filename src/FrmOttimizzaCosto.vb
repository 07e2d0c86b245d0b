' Shows a dialog that lists, for each formula row it is given, the equivalent raw materials stored
' in a SQLite database and how swapping each one would change the formula cost, then returns the
' user's pick. The constructor stores the rows and a mode flag. Load sets the texts and calls
' CaricaRisparmi, which reads prices and equivalents over one open connection, collects the
' candidate swaps, optionally sorts them, and fills the grid. Applying a selected row (by button
' or double-click) stores its row index and equivalent ID in the read-only properties and closes
' with OK. Closing gives Cancel.
Imports System.Globalization
Imports MacroMix.Dati

Public Class FrmOttimizzaCosto

    ''' <summary>
    ''' Input row supplied by the caller; IndiceRiga is handed back unchanged through
    ''' IndiceRigaScelta so the caller can locate the row, and PercentualeTotale is the divisor used
    ''' to weight price differences.
    ''' </summary>
    Public Class RigaFormula
        Public IndiceRiga As Integer
        Public RawMaterialID As Integer
        Public Codice As String = caa.ccm.Bv()
        Public Descrizione As String = caa.ccm.Bv()
        Public Percentuale As Double
        Public PercentualeTotale As Double
    End Class

    Private Class RigaEquivalente
        Public EquivalenteID As Integer
        Public CodiceEquivalente As String = caa.ccm.Bv()
        Public DescrizioneEquivalente As String = caa.ccm.Bv()
        Public PrezzoEquivalente As Double
    End Class

    Private ReadOnly m_righeFormula As List(Of RigaFormula)
    Private ReadOnly m_soloObsolete As Boolean

    ''' <summary>
    ''' Stays -1 (and EquivalenteScelto stays 0) unless btnApplica_Click runs, so a cancelled dialog
    ''' leaves these defaults.
    ''' </summary>
    Public ReadOnly Property IndiceRigaScelta As Integer = -1
    Public ReadOnly Property EquivalenteScelto As Integer

    Public Sub New(ByVal righe As List(Of RigaFormula), ByVal soloObsolete As Boolean)
        InitializeComponent()
        ' A Nothing list becomes empty, so the load loop runs zero times and the "nothing found"
        ' message is shown.
        m_righeFormula = If(righe, New List(Of RigaFormula))
        m_soloObsolete = soloObsolete
    End Sub

    Private Sub FrmOttimizzaCosto_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim titolo As String = If(m_soloObsolete, Traduzioni.Trad(caa.ccm.aFR()), Traduzioni.Trad(caa.ccm.Re()))
        Dim sottotitolo As String = If(m_soloObsolete, Traduzioni.Trad(caa.ccm.aFS()), Traduzioni.Trad(caa.ccm.aFr()))
        ApplicaStile(Me, titolo, sottotitolo)
        Me.Text = caa.ccm.mj()
        lblStileTitolo.Text = titolo
        lblStileSottotitolo.Text = sottotitolo

        colInFormula.HeaderText = Traduzioni.Trad(caa.ccm.aFs())
        colInFormulaDescr.HeaderText = Traduzioni.Trad(caa.ccm.sC())
        colPct.HeaderText = caa.ccm.qF()
        colEquivalente.HeaderText = Traduzioni.Trad(caa.ccm.aFT())
        colEquivalenteDescr.HeaderText = Traduzioni.Trad(caa.ccm.sC())
        colPrezzoAttuale.HeaderText = Traduzioni.Trad(caa.ccm.aFt()) & caa.ccm.ez() & Moneta.Simbolo & caa.ccm.bH()
        colPrezzoEquivalente.HeaderText = Traduzioni.Trad(caa.ccm.aFU()) & caa.ccm.ez() & Moneta.Simbolo & caa.ccm.bH()
        colEffetto.HeaderText = Traduzioni.Trad(caa.ccm.aFu())
        btnApplica.Text = Traduzioni.Trad(caa.ccm.aFV())
        btnChiudi.Text = Traduzioni.Trad(caa.ccm.aFv())

        StileBottone(btnApplica, TipoBottone.Primario)
        StileBottone(btnChiudi, TipoBottone.Secondario)
        Me.CancelButton = btnChiudi

        ' Any database or conversion error is shown in lblInfo instead of escaping the Load
        ' handler.
        Try
            CaricaRisparmi()
        Catch ex As Exception
            lblInfo.Text = ex.Message
        End Try

        AggiornaPulsanti()
    End Sub

    Private Sub CaricaRisparmi()
        dgvRisparmi.Rows.Clear()
        Dim righeConRisparmi As Integer = 0
        Dim risparmioTotale As Double = 0

        Using conn As New Dati.SqliteConnection(A.DatabaseInit.ConnectionString)
            conn.Open()
            'Raccoglie gli effetti prima di ordinarli
            Dim effetti As New List(Of (Riga As RigaFormula, Equivalente As RigaEquivalente, Effetto As Double, PrezzoAttuale As Double))

            For Each riga In m_righeFormula
                Dim prezzoAttuale As Double = LeggiPrezzoAttuale(conn, riga.RawMaterialID)
                Dim haRisparmio As Boolean = False
                ' Starts at 0 and only ever takes a minimum, so a row adds to the total only when
                ' some equivalent lowers cost; a dearer equivalent listed in obsolete mode
                ' contributes 0.
                Dim migliorEffetto As Double = 0

                For Each equivalente In LeggiEquivalenti(conn, riga.RawMaterialID)
                    ' Effect is the row's share times the price difference, e.g. 20 / 100 * (4.00
                    ' - 5.00) = -0.2; a PercentualeTotale of 0 or less yields 0 instead of
                    ' dividing by zero.
                    Dim effettoPct As Double = If(riga.PercentualeTotale > 0, riga.Percentuale / riga.PercentualeTotale * (equivalente.PrezzoEquivalente - prezzoAttuale), 0)
                    ' In obsolete mode every equivalent is listed whatever its price; otherwise
                    ' only strictly cheaper ones are kept.
                    If m_soloObsolete OrElse equivalente.PrezzoEquivalente < prezzoAttuale Then
                        effetti.Add((riga, equivalente, effettoPct, prezzoAttuale))
                        haRisparmio = True
                        migliorEffetto = Math.Min(migliorEffetto, effettoPct)
                    End If
                Next

                If haRisparmio Then righeConRisparmi += 1
                ' Only the best effect per row is summed, so several cheaper equivalents of the
                ' same row are not counted twice.
                risparmioTotale += migliorEffetto
            Next

            ' Ascending sort puts the most negative effect, the largest saving, first; obsolete
            ' mode keeps the order the rows and readers produced.
            If Not m_soloObsolete Then effetti = effetti.OrderBy(Function(x) x.Effetto).ToList()

            For Each voce In effetti
                ' Values are positional and must follow the grid's column order, because
                ' btnApplica_Click reads the index and ID back through colIndiceRiga and
                ' colEquivalenteID.
                Dim rowIndex As Integer = dgvRisparmi.Rows.Add(
                    voce.Riga.IndiceRiga,
                    voce.Equivalente.EquivalenteID,
                    voce.Riga.Codice,
                    voce.Riga.Descrizione,
                    voce.Riga.Percentuale,
                    voce.Equivalente.CodiceEquivalente,
                    voce.Equivalente.DescrizioneEquivalente,
                    voce.PrezzoAttuale,
                    voce.Equivalente.PrezzoEquivalente,
                    FormattaEffetto(voce.Effetto, voce.Riga))

                ' Green for a saving, the theme red for an increase, the default text colour for
                ' no change.
                dgvRisparmi.Rows(rowIndex).Cells(colEffetto.Index).Style.ForeColor =
                    If(voce.Effetto < 0, Color.FromArgb(39, 128, 72), If(voce.Effetto > 0, StileApp.TemaRosso, SystemColors.ControlText))
            Next
        End Using

        If dgvRisparmi.Rows.Count = 0 Then
            lblInfo.Text = If(m_soloObsolete, Traduzioni.Trad(caa.ccm.aFw()), Traduzioni.Trad(caa.ccm.aFW()))
        ElseIf m_soloObsolete Then
            lblInfo.Text = Traduzioni.Trad(caa.ccm.aFX())
        Else
            ' risparmioTotale is zero or negative, so it is negated to display the saving as a
            ' positive amount.
            lblInfo.Text = Traduzioni.Trad(caa.ccm.aFx()) & Moneta.Formatta(-risparmioTotale, caa.ccm.no()) & Traduzioni.Trad(caa.ccm.aFY())
        End If

        ' Clearing the initial selection fires SelectionChanged, leaving the apply button disabled
        ' until the user picks a row.
        dgvRisparmi.ClearSelection()
    End Sub

    ''' <summary>
    ''' An explicit prefix is added only for positive values, because negative numbers already carry
    ''' their minus sign.
    ''' </summary>
    Private Function FormattaEffetto(ByVal effetto As Double, ByVal riga As RigaFormula) As String
        'Restituisce l'effetto formattato come stringa
        Return If(effetto > 0, caa.ccm.hE(), caa.ccm.Bv()) &
               effetto.ToString(caa.ccm.no(), CultureInfo.CurrentCulture) & caa.ccm.aFy()
    End Function

    Private Shared Function LeggiPrezzoAttuale(ByVal conn As Dati.SqliteConnection, ByVal rawMaterialID As Integer) As Double
        'Restituisce il prezzo attuale dai dati del db
        Using cmd As New Dati.SqliteCommand(caa.ccm.aFZ(), conn)
            cmd.Parameters.AddWithValue(caa.ccm.Cr(), rawMaterialID)
            Dim prezzo As Object = cmd.ExecuteScalar()
            ' A missing row or NULL price reads as 0, so such a material shows no cheaper
            ' equivalent outside obsolete mode.
            Return If(prezzo Is Nothing OrElse prezzo Is DBNull.Value, 0.0, Convert.ToDouble(prezzo))   ' Ritorna prezzo se trovato nel db.
        End Using
    End Function

    Private Shared Function LeggiEquivalenti(ByVal conn As Dati.SqliteConnection, ByVal rawMaterialID As Integer) As List(Of RigaEquivalente)
        'Restituisce la lista delle materie prime equivalenti
        Dim equivalenti As New List(Of RigaEquivalente)()
        Using cmd As New Dati.SqliteCommand(caa.ccm.aFz(), conn)
            cmd.Parameters.AddWithValue(caa.ccm.Cr(), rawMaterialID)
            Using r As Dati.SqliteDataReader = cmd.ExecuteReader()
                While r.Read()
                    ' Columns are read by position as ID, code, description and price; NULL texts
                    ' fall back to the field defaults and a NULL price becomes 0.
                    equivalenti.Add(New RigaEquivalente With {
                        .EquivalenteID = Convert.ToInt32(r.GetValue(0)),
                        .CodiceEquivalente = If(r.IsDBNull(1), caa.ccm.Bv(), r.GetString(1)),
                        .DescrizioneEquivalente = If(r.IsDBNull(2), caa.ccm.Bv(), r.GetString(2)),
                        .PrezzoEquivalente = If(r.IsDBNull(3), 0.0, r.GetDouble(3))
                    })
                End While
            End Using
        End Using
        Return equivalenti
    End Function

    Private Sub AggiornaPulsanti()
        ' Called on load and on every selection change, so apply is available only while a row is
        ' selected.
        btnApplica.Enabled = dgvRisparmi.SelectedRows.Count > 0
    End Sub

    Private Sub dgvRisparmi_SelectionChanged(sender As Object, e As EventArgs) Handles dgvRisparmi.SelectionChanged
        AggiornaPulsanti()
    End Sub

    Private Sub dgvRisparmi_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvRisparmi.CellDoubleClick
        ' RowIndex is -1 for the header row, so double-clicking a header does nothing; data rows
        ' go through the same path as the button.
        If e.RowIndex >= 0 Then btnApplica.PerformClick()
    End Sub

    Private Sub btnApplica_Click(sender As Object, e As EventArgs) Handles btnApplica.Click
        If dgvRisparmi.SelectedRows.Count = 0 Then Exit Sub

        ' If several rows are selected, only the first in SelectedRows is returned.
        Dim riga As DataGridViewRow = dgvRisparmi.SelectedRows(0)
        ' Assigns the auto-property backing fields directly, since the public properties are
        ' read-only.
        _IndiceRigaScelta = Convert.ToInt32(riga.Cells(colIndiceRiga.Index).Value)
        _EquivalenteScelto = Convert.ToInt32(riga.Cells(colEquivalenteID.Index).Value)
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub btnChiudi_Click(sender As Object, e As EventArgs) Handles btnChiudi.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub
End Class
