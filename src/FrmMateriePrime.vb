' Designer-side part of a Windows Forms form that declares its controls, disposes its component
' container and creates them through InitializeComponent in the constructor. Besides the controls
' it holds a preview image, a material ID that defaults to zero, and a list of string-array pairs
' shared across all instances.
Imports ClosedXML.Excel
Imports Microsoft.Data.Sqlite
Imports System.Text.Json

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmMateriePrime
    Inherits System.Windows.Forms.Form

    'Note: Codice generato automaticamente dal Windows Forms Designer.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Dispose run even if disposing the container throws.
        Try
            ' The container is disposed only on an explicit Dispose call (disposing True), not
            ' during finalization, and is skipped when it was never created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnXFornModificaImmagine As Button
    Friend WithEvents btnXFornEliminaImmagine As Button
    Friend WithEvents lblXFornImgContatore As Label
    Friend WithEvents pnlDettaglioFornitore As Panel
    Friend WithEvents Label1 As Label
    Friend WithEvents cmbXFornFornitore As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents clbXFornCertificazioni As CheckedListBox
    Friend WithEvents Label3 As Label
    Friend WithEvents txtXFornNote As TextBox
    Friend WithEvents btnXFornGiacenze As Button
    Friend WithEvents lblXFornGiacenze As Label
    Friend WithEvents lblXFornDettaglio As Label
    Friend WithEvents txtXFornCerca As TextBox
    Friend WithEvents cmbXFornFiltra As ComboBox
    Friend WithEvents chkXFornPrincipale As CheckBox
    Friend WithEvents dgvFornitoreXMP As DataGridView
    Friend WithEvents colClpSel As DataGridViewCheckBoxColumn
    Friend WithEvents colClpCodice As DataGridViewTextBoxColumn
    Friend WithEvents colClpTesto As DataGridViewTextBoxColumn
    Friend WithEvents Label10 As Label
    Friend WithEvents txtXFornInserisciNota As TextBox
    Friend WithEvents lbl_Utilizzo As Label
    Friend WithEvents lbl_Link As Label
    Friend WithEvents rtbNote As RichTextBox
    Friend WithEvents BtnNuovaMP As Button
    Friend WithEvents btnXFornNuovo As Button
    Friend WithEvents btnXFornSalva As Button
    Friend WithEvents btnXFornAggiungiAFornitori As Button
    Friend WithEvents pnlSpacer As Panel
    Friend WithEvents pnlBottm As Panel
    Friend WithEvents pnlSeparatore As Panel
    Friend WithEvents lblDipartimento As Label
    Friend WithEvents lblDipartimentoSottotitolo As Label
    Friend WithEvents pnlTop As Panel

    Private currentAnteprimaImmagine As Image
    ''' <summary>
    ''' Stays 0 unless outside code assigns it.
    ''' </summary>
    Public MateriaIDToLoad As Integer = 0

    ''' <summary>
    ''' Shared and ReadOnly, so CreaColonnePerUtilizzo runs once during type initialization and
    ''' every instance reads the same list of paired string arrays.
    ''' </summary>
    Private Shared ReadOnly colonnePerUtilizzo As List(Of (String(), String())) = CreaColonnePerUtilizzo()

    ''' <summary>
    ''' InitializeComponent must run first so the WithEvents controls exist before anything touches
    ''' them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
