Partial Class FrmMateriePrime
    Inherits System.Windows.Forms.Form

    Friend WithEvents dgvMateriePrime As DataGridView
    Friend WithEvents BtnSalvaMP As Button
    Friend WithEvents BtnEliminaMP As Button
    Friend WithEvents btnXFornTrova As Button
    Friend WithEvents dgvFornitori As DataGridView
    Friend WithEvents colForXMPId As DataGridViewTextBoxColumn
    Friend WithEvents colUsoCodice As DataGridViewTextBoxColumn
    Friend WithEvents colUsoFormula As DataGridViewTextBoxColumn
    Friend WithEvents colCostoKg As DataGridViewTextBoxColumn
    Friend WithEvents colPrincipale As DataGridViewTextBoxColumn
    Friend WithEvents colUltimoAggiornamento As DataGridViewTextBoxColumn
    Friend WithEvents lblSelezionaMP As Label
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents tpCartella As TabPage
    Friend WithEvents tpNote As TabPage
    Friend WithEvents tpFornitori As TabPage
    Friend WithEvents tpImmagini As TabPage
    Friend WithEvents tpStatistiche As TabPage
    Friend WithEvents lblXFornStorico As Label
    Friend WithEvents dgvStorico As DataGridView
    Friend WithEvents colXFornData As DataGridViewTextBoxColumn
    Friend WithEvents colXFornVecchio As DataGridViewTextBoxColumn
    Friend WithEvents colXFornNuovo As DataGridViewTextBoxColumn
    Friend WithEvents lblXFornNessunoStorico As Label
    Friend WithEvents lblXFornGrafico As Label
    Friend WithEvents GraficoCosti1 As GraficoCosti
    Friend WithEvents tpUso As TabPage
    Friend WithEvents lblXFornUso As Label
    Friend WithEvents dgvUso As DataGridView
    Friend WithEvents colXFornUsoId As DataGridViewTextBoxColumn
    Friend WithEvents colXFornUsoCodice As DataGridViewTextBoxColumn
    Friend WithEvents colXFornUsoDescrizione As DataGridViewTextBoxColumn
    Friend WithEvents colXFornUsoFornitore As DataGridViewTextBoxColumn
    Friend WithEvents colXFornUsoMacroClasse As DataGridViewTextBoxColumn
    Friend WithEvents colXFornUsoFamiglia As DataGridViewTextBoxColumn
    Friend WithEvents colXFornUsoProduzione As DataGridViewTextBoxColumn
    Friend WithEvents colXFornUsoDocumento As DataGridViewTextBoxColumn
    Friend WithEvents btnXFornStampaUso As Button
    Friend WithEvents btnXFornApriArticolo As Button
    Friend WithEvents btnXFornDuplica As Button
    Friend WithEvents Label12 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents cmbXFornStato As ComboBox
    Friend WithEvents chkXFornVisualizzaStorico As CheckBox
    Friend WithEvents dgvXFornImmagini As DataGridView
    Friend WithEvents picXFornImg1 As PictureBox
    Friend WithEvents lblXFornImg1 As Label
    Friend WithEvents btnXFornAggiungiImmagine As Button
    Friend WithEvents btnXFornCaricaImmagine As Button

End Class
