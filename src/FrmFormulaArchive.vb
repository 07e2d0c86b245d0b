' This form lists archived formulas in the grid dgvElenco and lets a user with edit permission
' duplicate a formula, open its version history and change the state of the selected formulas.
' Duplication and state changes each run inside one SQLite transaction. Any exception rolls that
' transaction back, is rethrown and ends in an error message box. After a successful write,
' CaricaGrigliaFormule reloads the grid and is given the formula id to reselect. Duplication finds
' the table's columns at run time through LeggiColonne and copies linked rows through
' CopiaRigheCollegate. State changes start from the cmsElenco context menu.
Option Strict On

Imports ClosedXML.Excel

Imports MacroMix.Dati

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FrmFormulaArchive
    Inherits System.Windows.Forms.Form

    Private mAbilitaEventiStato As Boolean
    Private mFontStile As Font

    Private Shared ReadOnly mClrStatoNuovaVersioneSfondo As Color = Color.FromArgb(226, 244, 232)
    Private Shared ReadOnly mClrStatoObsoletaSfondo As Color = Color.FromArgb(251, 228, 228)
    Private Shared ReadOnly mClrSeam3PricesSfondo As Color = Color.FromArgb(255, 243, 224)

    Private components As System.ComponentModel.IContainer

    Friend WithEvents colIdCoinvolto As DataGridViewTextBoxColumn
    Friend WithEvents colNomeCoinvolto As DataGridViewTextBoxColumn
    Friend WithEvents colValore As DataGridViewTextBoxColumn
    Friend WithEvents colTipoValore As DataGridViewTextBoxColumn
    Friend WithEvents colTotale As DataGridViewTextBoxColumn
    Friend WithEvents lblValoreTotale As Label
    Friend WithEvents ucTotali As RiepilogoFormula

    Friend WithEvents btnAggiungiElenco As Button
    Friend WithEvents btnModificaElenco As Button
    Friend WithEvents btnEliminaElenco As Button
    Friend WithEvents btnDuplicaElenco As Button
    Friend WithEvents btnEsportaExcel As Button
    Friend WithEvents btnStoricoModifiche As Button
    Friend WithEvents btnChiudi As Button

    Friend WithEvents cmsElenco As ContextMenuStrip
    Friend WithEvents mnuLavora As ToolStripMenuItem
    Friend WithEvents mnuOmologa As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As ToolStripMenuItem

    Private Const mDEBUG_ATTIVA_UI_SCHEDE As Boolean = False

    Private Const mLBL_COSTO_STILE_BASE_NEUTRO_ESPERTO As Double = 0.9

    ' Colori stile base neutro; icone stato gestite centralmente da IconaFmt.
    Private Shared ReadOnly mClrStileIntestazione As Color = Color.FromArgb(25, 65, 105)
    Private Shared ReadOnly mClrStileAccentoVerde As Color = Color.FromArgb(40, 140, 80)
    Private Shared ReadOnly mClrStileAccentoArancio As Color = Color.FromArgb(220, 120, 20)
    Private Shared ReadOnly mClrStileAccentoRosso As Color = Color.FromArgb(200, 50, 50)
    Private Shared ReadOnly mClrStileAccentoGrigio As Color = Color.FromArgb(120, 130, 145)

    Private mAbilitaEventiTab As Boolean
    Private mAbilitaEventiFiltri As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Handles the click of btnModificaElenco by duplicating the current row's formula. If there is
    ''' no current row, the permission is missing or the licence check refuses one more item,
    ''' nothing happens.
    ''' </summary>
    Private Sub btnDuplica_Click(sender As Object, e As EventArgs) Handles btnModificaElenco.Click
        If haPermessoModifica Then
            Dim riga As DataRowView = RigaCorrente()
            ' Formulas count under the licence's Raccolte limit.
            If riga IsNot Nothing AndAlso A.Licenza.PuoAggiungere(A.Licenza.TipoLimite.Raccolte, 1, 0) Then
                Dim idOrigine As Integer = Convert.ToInt32(riga(caa.ccm.mq()))
                Dim codiceOrigine As String = Convert.ToString(riga(caa.ccm.NN()))
                Dim nomeOrigine As String = Convert.ToString(riga(caa.ccm.Nn()))
                ' The prompt is prefilled with the original code plus a suffix. If the trimmed
                ' answer equals caa.ccm.Bv(), the duplication stops before the name prompt.
                Dim nuovoCodice As String = InputBox(Traduzioni.Trad(caa.ccm.NO()), Traduzioni.Trad(caa.ccm.No()), codiceOrigine & caa.ccm.NP()).Trim()
                If nuovoCodice <> caa.ccm.Bv() Then
                    Dim nuovoNome As String = InputBox(Traduzioni.Trad(caa.ccm.Np()), Traduzioni.Trad(caa.ccm.No()), nomeOrigine & caa.ccm.ez() & Traduzioni.Trad(caa.ccm.NQ()) & caa.ccm.bH()).Trim()
                    If nuovoNome <> caa.ccm.Bv() Then
                        Dim copiaAllegati As Boolean = False
                        Dim numeroFile As Integer = 0
                        ' A failure while counting attachment files counts as zero, so duplication
                        ' goes ahead without asking about attachments.
                        Try
                            numeroFile = FileFormule.ContaFileFormula(idOrigine)
                        Catch ex As Exception
                            numeroFile = 0
                        End Try
                        Dim nuovoId As Integer
                        ' Cancel leaves before any database work, Yes copies the attachment rows
                        ' and No copies only the linked rows. For example, with 3 files the count
                        ' 3 is formatted into the question.
                        If numeroFile > 0 Then
                            Dim risposta As DialogResult = MessageBox.Show(String.Format(Traduzioni.Trad(caa.ccm.Nq()), numeroFile), Traduzioni.Trad(caa.ccm.No()), MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                            If risposta = DialogResult.Cancel Then
                                Exit Sub
                            End If
                            copiaAllegati = (risposta = DialogResult.Yes)
                        End If
                        Try
                            Using conn As SqliteConnection = ApriConnessione()
                                Using tran As SqliteTransaction = conn.BeginTransaction()
                                    Try
                                        ' The uniqueness check runs inside the transaction. A
                                        ' count above zero throws, the inner Catch rolls back and
                                        ' rethrows, and the outer Catch shows the message, so
                                        ' nothing is written.
                                        Using cmdVerifica As New SqliteCommand(caa.ccm.NR(), conn, tran)
                                            cmdVerifica.Parameters.AddWithValue(caa.ccm.CV(), nuovoCodice)
                                            If Convert.ToInt32(cmdVerifica.ExecuteScalar()) > 0 Then
                                                Throw New InvalidOperationException(Traduzioni.Trad(caa.ccm.Nr()))
                                            End If
                                        End Using
                                        ' These ten columns are left out of the generic column
                                        ' list. The statement text around the list takes the new
                                        ' code, name, current user, current time and origin id as
                                        ' parameters.
                                        Dim esclusi As String() = {caa.ccm.mq(), caa.ccm.NN(), caa.ccm.Nn(), caa.ccm.NS(), caa.ccm.Ns(), caa.ccm.NT(), caa.ccm.Nt(), caa.ccm.NU(), caa.ccm.Nu(), caa.ccm.NV()}
                                        ' Column names are read from the table at run time, so the
                                        ' copy follows the current schema without a hard-coded
                                        ' list.
                                        Dim colonne As List(Of String) = LeggiColonne(conn, tran, caa.ccm.cb()).Where(Function(c) Not esclusi.Contains(c)).ToList()
                                        ' Each name is wrapped in brackets and joined with the
                                        ' separator, e.g. Codice and Note become [Codice], then
                                        ' the separator, then [Note].
                                        Dim elenco As String = String.Join(caa.ccm.bf(), colonne.Select(Function(c) "[" & c & "]"))
                                        Using cmdInserisci As New SqliteCommand(caa.ccm.Nv() & elenco & caa.ccm.NW() & elenco & caa.ccm.Nw(), conn, tran)
                                            cmdInserisci.Parameters.AddWithValue(caa.ccm.CV(), nuovoCodice)
                                            cmdInserisci.Parameters.AddWithValue(caa.ccm.Cv(), nuovoNome)
                                            ' When CurrentUser is Nothing, caa.ccm.Bv() is stored
                                            ' instead.
                                            cmdInserisci.Parameters.AddWithValue(caa.ccm.NX(), If(A.DatabaseInit.CurrentUser, caa.ccm.Bv()))
                                            cmdInserisci.Parameters.AddWithValue(caa.ccm.Nx(), A.DatabaseInit.Adesso())
                                            cmdInserisci.Parameters.AddWithValue(caa.ccm.NY(), idOrigine)
                                            cmdInserisci.ExecuteNonQuery()
                                        End Using
                                        ' The new id is read on the same connection and
                                        ' transaction, because the linked-row copies and the
                                        ' version record below need it.
                                        Using cmdId As New SqliteCommand(caa.ccm.Ny(), conn, tran)
                                            nuovoId = Convert.ToInt32(cmdId.ExecuteScalar())
                                        End Using
                                        ' The linked rows are always copied to the new id. The
                                        ' second table is copied only when the user answered Yes.
                                        CopiaRigheCollegate(conn, tran, caa.ccm.NZ(), idOrigine, nuovoId)
                                        If copiaAllegati Then
                                            CopiaRigheCollegate(conn, tran, caa.ccm.Nz(), idOrigine, nuovoId)
                                        End If
                                        ' The version record and the operation log are written in
                                        ' the same transaction, so they commit or roll back
                                        ' together with the copied rows.
                                        VersioniFormule.RegistraVersione(conn, tran, nuovoId, Traduzioni.Trad(caa.ccm.nA()) & caa.ccm.dw() & codiceOrigine, caa.ccm.Bv(), Nothing)
                                        RegistraOperazione(conn, tran, caa.ccm.bi(), nuovoId, caa.ccm.cC() & nuovoCodice & caa.ccm.bK() & nuovoNome & caa.ccm.na() & codiceOrigine & caa.ccm.bH())
                                        tran.Commit()
                                    Catch ex As Exception
                                        tran.Rollback()
                                        Throw
                                    End Try
                                End Using
                            End Using
                            TxtRicerca.Text = caa.ccm.Bv()
                            CaricaGrigliaFormule(nuovoId)
                        Catch ex As Exception
                            MessageBox.Show(ex.Message, Traduzioni.Trad(caa.ccm.nB()), MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Try
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs a statement built around the table name and collects, from each result row, the value
    ''' in the column named by caa.ccm.nc(). The list follows reader order and is empty when the
    ''' statement returns no rows.
    ''' </summary>
    Private Shared Function LeggiColonne(conn As SqliteConnection, tran As SqliteTransaction, tabella As String) As List(Of String)
        Dim colonne As New List(Of String)
        Using cmd As New SqliteCommand(caa.ccm.nb() & tabella & caa.ccm.nC(), conn, tran)
            Using lettore As SqliteDataReader = cmd.ExecuteReader()
                While lettore.Read()
                    colonne.Add(Convert.ToString(lettore(caa.ccm.nc())))
                End While
            End Using
        End Using
        Return colonne
    End Function

    ''' <summary>
    ''' Copies every row of the given table that the statement links to idOrigine, passing idNuovo
    ''' and idOrigine as parameters inside the caller's transaction.
    ''' </summary>
    Private Shared Sub CopiaRigheCollegate(conn As SqliteConnection, tran As SqliteTransaction, tabella As String, idOrigine As Integer, idNuovo As Integer)
        ' The caa.ccm.mq() column and IDFormula are kept out of the copied column list.
        Dim colonne As List(Of String) = LeggiColonne(conn, tran, tabella).Where(Function(c) c <> caa.ccm.mq() AndAlso c <> "IDFormula").ToList()
        ' With no other columns left, the statement would have no column list, so the copy is
        ' skipped.
        If colonne.Count <> 0 Then
            Dim elenco As String = String.Join(caa.ccm.bf(), colonne.Select(Function(c) "[" & c & "]"))
            Using cmd As New SqliteCommand(caa.ccm.nD() & tabella & caa.ccm.nd() & elenco & caa.ccm.nE() & elenco & caa.ccm.ne() & tabella & caa.ccm.nF(), conn, tran)
                cmd.Parameters.AddWithValue(caa.ccm.bq(), idNuovo)
                cmd.Parameters.AddWithValue(caa.ccm.nf(), idOrigine)
                cmd.ExecuteNonQuery()
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Handles the click of btnEliminaElenco. It opens the version dialog for the current row,
    ''' titled with its code and name, and passes the edit permission on to the dialog.
    ''' </summary>
    Private Sub btnVersioni_Click(sender As Object, e As EventArgs) Handles btnEliminaElenco.Click
        Dim riga As DataRowView = RigaCorrente()
        If riga IsNot Nothing Then
            Dim idFormula As Integer = Convert.ToInt32(riga(caa.ccm.mq()))
            Dim versione As VersioniFormule.VersioneFormula = Nothing
            Using frm As New FrmVersioniFormula(idFormula, Convert.ToString(riga(caa.ccm.NN())) & caa.ccm.bK() & Convert.ToString(riga(caa.ccm.Nn())), haPermessoModifica)
                If frm.ShowDialog(Me) = DialogResult.OK Then versione = frm.VersioneDaRipristinare
            End Using
            ' A version chosen for restore is loaded into the formula editor, as the editor's own
            ' versions button does; saving it there records the restore.
            If versione IsNot Nothing Then
                Using frmF As New frmFormule()
                    frmF.FormulaIDToLoad = idFormula
                    ' The restore is attached to Shown, so it runs once the editor is displayed
                    ' with the formula chosen through FormulaIDToLoad. The lambda captures the
                    ' selected version.
                    AddHandler frmF.Shown, Sub() frmF.RipristinoVersione(versione)
                    frmF.ShowDialog(Me)
                End Using
            End If
            ' The grid is reloaded and the same formula reselected whether or not a version was
            ' restored.
            CaricaGrigliaFormule(idFormula)
        End If
    End Sub

    Private Sub btnStato_Click(sender As Object, e As EventArgs) Handles btnDuplicaElenco.Click
        ' The point (0, Height) is in button coordinates, so the menu opens just below the
        ' button's left edge.
        cmsElenco.Show(btnDuplicaElenco, New Point(0, btnDuplicaElenco.Height))
    End Sub

    ''' <summary>
    ''' A right-click on a row that is not selected replaces the selection with that row and moves
    ''' the current cell into it. This makes RigaCorrente and IdSelezionati refer to the clicked
    ''' row. A right-click on a row already selected keeps a multi-row selection, and header clicks
    ''' (row index -1) are ignored.
    ''' </summary>
    Private Sub dgvFormulas_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgvElenco.CellMouseDown
        If e.Button = MouseButtons.Right AndAlso e.RowIndex >= 0 AndAlso Not dgvElenco.Rows(e.RowIndex).Selected Then
            dgvElenco.ClearSelection()
            dgvElenco.Rows(e.RowIndex).Selected = True
            dgvElenco.CurrentCell = dgvElenco.Rows(e.RowIndex).Cells(colFormula.Index)
        End If
    End Sub

    Private Sub cmsStato_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmsElenco.Opening
        ' Without edit permission or with nothing selected, the menu does not open at all.
        If Not haPermessoModifica OrElse IdSelezionati().Count = 0 Then
            e.Cancel = True
        End If
    End Sub

    Private Sub mnuStato_Click(sender As Object, e As EventArgs) Handles mnuLavora.Click, mnuOmologa.Click, ToolStripMenuItem3.Click
        ' mnuOmologa maps to caa.ccm.ng() and ToolStripMenuItem3 to caa.ccm.ms(). Any other
        ' sender, here mnuLavora, maps to caa.ccm.nG().
        Dim stato As String = If(sender Is mnuOmologa, caa.ccm.ng(), If(sender Is ToolStripMenuItem3, caa.ccm.ms(), caa.ccm.nG()))
        ImpostaStato(IdSelezionati(), stato)
    End Sub

    ''' <summary>
    ''' Writes the state to each given id. With no permission or an empty list, it does nothing.
    ''' </summary>
    Private Sub ImpostaStato(ids As List(Of Integer), stato As String)
        If haPermessoModifica AndAlso ids.Count <> 0 Then
            ' TryCast yields Nothing when the grid is not bound to a DataTable, and the warning
            ' check is then skipped.
            Dim tabella As DataTable = TryCast(dgvElenco.DataSource, DataTable)
            If stato = caa.ccm.ng() AndAlso tabella IsNot Nothing Then
                Dim conAvvisi As New List(Of String)
                For Each riga As DataRow In tabella.Rows
                    ' A selected row is listed when its caa.ccm.nH() value differs from
                    ' caa.ccm.Bv(). Its entry joins the code and that value.
                    If ids.Contains(Convert.ToInt32(riga(caa.ccm.mq()))) AndAlso Convert.ToString(riga(caa.ccm.nH())) <> caa.ccm.Bv() Then
                        conAvvisi.Add(Convert.ToString(riga(caa.ccm.NN())) & caa.ccm.nh() & Convert.ToString(riga(caa.ccm.nH())))
                    End If
                Next
                ' At most 15 entries are shown. With 20 flagged rows, only the first 15 appear.
                ' The default button is No, and any answer other than Yes stops before the
                ' database is touched.
                If conAvvisi.Count > 0 AndAlso MessageBox.Show(Traduzioni.Trad(caa.ccm.nI()) & caa.ccm.ni() & String.Join(caa.ccm.cJ(), conAvvisi.Take(15)), Traduzioni.Trad(caa.ccm.nJ()), MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then
                    Exit Sub
                End If
            End If
            Try
                Using conn As SqliteConnection = ApriConnessione()
                    Using tran As SqliteTransaction = conn.BeginTransaction()
                        Try
                            ' There is one UPDATE per id in a single transaction, so a failure on
                            ' any id undoes them all. An operation is logged only when the update
                            ' changed a row, so ids with no matching row leave no log entry.
                            For Each idFormula As Integer In ids
                                Using cmd As New SqliteCommand(caa.ccm.nj(), conn, tran)
                                    cmd.Parameters.AddWithValue(caa.ccm.CS(), stato)
                                    cmd.Parameters.AddWithValue(caa.ccm.dx(), If(A.DatabaseInit.CurrentUser, caa.ccm.Bv()))
                                    cmd.Parameters.AddWithValue(caa.ccm.bm(), A.DatabaseInit.Adesso())
                                    cmd.Parameters.AddWithValue(caa.ccm.Cr(), idFormula)
                                    If cmd.ExecuteNonQuery() > 0 Then
                                        RegistraOperazione(conn, tran, caa.ccm.br(), idFormula, caa.ccm.nK() & stato)
                                    End If
                                End Using
                            Next
                            tran.Commit()
                        Catch ex As Exception
                            tran.Rollback()
                            Throw
                        End Try
                    End Using
                End Using
                ' The reload reselects the formula that was current before the change.
                CaricaGrigliaFormule(IdFormulaCorrente())
            Catch ex As Exception
                MessageBox.Show(ex.Message, Traduzioni.Trad(caa.ccm.nB()), MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

End Class
