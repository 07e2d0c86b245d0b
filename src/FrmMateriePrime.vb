Imports ClosedXML.Excel
Imports Microsoft.Data.Sqlite
Imports System.Text.Json

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmMateriePrime
    Inherits System.Windows.Forms.Form

    'Note: Codice generato automaticamente dal Windows Forms Designer.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are disposed only on an explicit Dispose, not during finalization. The
            ' container stays Nothing when no designer component needed one, hence the check.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base Dispose sits in Finally so it runs even when disposing the components
            ' throws, and the form's own resources are always released.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnSalvaFile As Button
    Friend WithEvents btnEliminaFile As Button
    Friend WithEvents lblFileStato As Label
    Friend WithEvents pnlSicurezza As Panel
    Friend WithEvents lblSegnale As Label
    Friend WithEvents cboSegnale As ComboBox
    Friend WithEvents lblPittogrammi As Label
    Friend WithEvents clbPittogrammi As CheckedListBox
    Friend WithEvents lblSafetyNotes As Label
    Friend WithEvents txtSafetyNotes As TextBox
    Friend WithEvents btnSalvaSicurezza As Button
    Friend WithEvents lblSicurezzaStato As Label
    Friend WithEvents lblFrasiClp As Label
    Friend WithEvents txtFiltroCLP As TextBox
    Friend WithEvents cboTipoCLP As ComboBox
    Friend WithEvents chkSoloSelezionateCLP As CheckBox
    Friend WithEvents dgvClp As DataGridView
    Friend WithEvents colClpSel As DataGridViewCheckBoxColumn
    Friend WithEvents colClpCodice As DataGridViewTextBoxColumn
    Friend WithEvents colClpTesto As DataGridViewTextBoxColumn
    Friend WithEvents Label1 As Label
    Friend WithEvents txtSearch As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents txtTechnicalNotes As RichTextBox
    Friend WithEvents btnNewRawMaterial As Button
    Friend WithEvents btnEsportaMaterie As Button
    Friend WithEvents btnImportaMaterie As Button
    Friend WithEvents btnInfoUnits As Button
    Friend WithEvents pnlCard1 As Panel
    Friend WithEvents pnlCard2 As Panel
    Friend WithEvents pnlStileLinea As Panel
    Friend WithEvents lblStileTitolo As Label
    Friend WithEvents lblStileSottotitolo As Label
    Friend WithEvents pnlStileHeader As Panel

    Private isLoading As Boolean
    Private originalMaterieData As DataTable
    Private currentFileIndex As Integer = 0
    Private currentAnteprimaImmagine As Image
    Private isDirty As Boolean
    ''' <summary>
    ''' ReadOnly keeps this grey at RGB 150, 155, 165 for the whole life of the form.
    ''' </summary>
    Private ReadOnly originalTextColor As Color = Color.FromArgb(150, 155, 165)
    Private equivalentiData As DataTable
    Private equivalentiMateriaId As Integer = 0
    Private equivalentiLoading As Boolean
    Private isFormOpenedOnce As Boolean
    Private isSecurityLoading As Boolean
    ''' <summary>
    ''' Starts as an empty table rather than Nothing, so a read before any load sees zero rows.
    ''' </summary>
    Private clpData As DataTable = New DataTable()
    Private isClpLoading As Boolean
    Private isClpFilterChanging As Boolean
    Private securityDirty As Boolean
    Private chiusuraDaEsci As Boolean
    ''' <summary>
    ''' A Const is fixed at compile time, so it cannot be changed at run time.
    ''' </summary>
    Private Const funzioneAttiva As Boolean = True
    Private ReadOnly pittogrammiDisponibili As String() = New String() {"", "", "", "", "", "", "", "", "", "", ""}
    Private ReadOnly tipiClpDisponibili As String() = New String() {"", "", "", "", "", "", "", ""}
    ''' <summary>
    ''' This is public and defaults to 0. A caller has to set it before the form uses it, or 0 is
    ''' what the form sees.
    ''' </summary>
    Public MateriaIDToLoad As Integer = 0

    ''' <summary>
    ''' Shared, so all instances share one list, built once when the type initializes. ReadOnly
    ''' fixes only the reference, so changing the list's contents affects every open form.
    ''' </summary>
    Private Shared ReadOnly securityCatalogFields As List(Of (String(), String())) = BuildSecurityCatalogFields()

    ''' <summary>
    ''' InitializeComponent must come first, since the WithEvents fields below stay Nothing until it
    ''' assigns them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
