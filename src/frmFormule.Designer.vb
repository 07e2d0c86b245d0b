Partial Class frmFormule
    Inherits System.Windows.Forms.Form

    Friend WithEvents dgvFormula As DataGridView
    Friend WithEvents btnSave As Button
    Friend WithEvents TextBoxCode As TextBox
    Friend WithEvents TextBoxName As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label

    Friend WithEvents btnSaveAs As Button
    Friend WithEvents btnExportExcel As Button
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents ctlRiepilogo As RiepilogoFormula
    Friend WithEvents grfFilm As GraficoFilm
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents TabPage4 As TabPage

    ' Scheda FILE
    Friend WithEvents dgvFiles As DataGridView
    Friend WithEvents picAnteprimaFile As PictureBox
    Friend WithEvents lblAnteprimaFile As Label
    Friend WithEvents btnAggiungiFile As Button
    Friend WithEvents btnApriFile As Button
    Friend WithEvents btnSalvaFile As Button
    Friend WithEvents btnEliminaFile As Button
    Friend WithEvents lblFileStato As Label


    Friend WithEvents btnAddRawMaterial As Button
    Friend WithEvents btnDeleteRow As Button
    Friend WithEvents Label4 As Label
    Friend WithEvents TextBoxDFT As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents TextBoxKg As TextBox
    Friend WithEvents lblFamigliaFilm As Label
    Friend WithEvents cboFamigliaFilm As ComboBox
    Friend WithEvents pnlCard1 As Panel
    Friend WithEvents pnlCard2 As Panel
    Friend WithEvents pnlStileLinea As Panel
    Friend WithEvents lblStileTitolo As Label
    Friend WithEvents lblStileSottotitolo As Label
    Friend WithEvents pnlStileHeader As Panel
    Friend WithEvents pnlAvvisiFormula As Panel
    Friend WithEvents lblAvvisoPrezzi As Label
    Friend WithEvents btnAggiornaPrezzi As Button
    Friend WithEvents lblAvvisoObsolete As Label
    Friend WithEvents btnSostituisciObsolete As Button
    Friend WithEvents btnOttimizzaCosto As Button
    Friend WithEvents btnVersioni As Button
    Friend WithEvents btnProduci As Button
    Friend WithEvents lblStatoMagazzino As Label
    Friend WithEvents lblCategoriaVoc As Label
    Friend WithEvents cboCategoriaVoc As ComboBox

    Friend WithEvents txtFormulaNotes As RichTextBox
End Class
