Partial Class FrmMateriePrime
    Inherits System.Windows.Forms.Form

    Friend WithEvents dgvRawMaterials As DataGridView
    Friend WithEvents btnSave As Button
    Friend WithEvents btnDelete As Button
    Friend WithEvents btnRefresh As Button
    Friend WithEvents dgvUsatoIn As DataGridView
    Friend WithEvents colUsoFormulaID As DataGridViewTextBoxColumn
    Friend WithEvents colUsoCodice As DataGridViewTextBoxColumn
    Friend WithEvents colUsoFormula As DataGridViewTextBoxColumn
    Friend WithEvents colUsoPercentuale As DataGridViewTextBoxColumn
    Friend WithEvents colUsoCostoFormula As DataGridViewTextBoxColumn
    Friend WithEvents colUsoImpatto As DataGridViewTextBoxColumn
    Friend WithEvents lblUsatoInVuoto As Label
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents TabPage4 As TabPage
    Friend WithEvents TabPage5 As TabPage
    Friend WithEvents lblStoricoElenco As Label
    Friend WithEvents dgvStoricoCosti As DataGridView
    Friend WithEvents colStoData As DataGridViewTextBoxColumn
    Friend WithEvents colStoCosto As DataGridViewTextBoxColumn
    Friend WithEvents colStoVariazione As DataGridViewTextBoxColumn
    Friend WithEvents lblStoricoGrafico As Label
    Friend WithEvents lblStoricoRiepilogo As Label
    Friend WithEvents grfStoricoCosti As GraficoCosti
    Friend WithEvents TabPage6 As TabPage
    Friend WithEvents lblEquivalenti As Label
    Friend WithEvents dgvEquivalenti As DataGridView
    Friend WithEvents colEqID As DataGridViewTextBoxColumn
    Friend WithEvents colEqCodice As DataGridViewTextBoxColumn
    Friend WithEvents colEqDescrizione As DataGridViewTextBoxColumn
    Friend WithEvents colEqCategoria As DataGridViewTextBoxColumn
    Friend WithEvents colEqFornitore As DataGridViewTextBoxColumn
    Friend WithEvents colEqCosto As DataGridViewTextBoxColumn
    Friend WithEvents colEqDifferenza As DataGridViewTextBoxColumn
    Friend WithEvents colEqStato As DataGridViewTextBoxColumn
    Friend WithEvents btnAggiungiEquivalente As Button
    Friend WithEvents btnRimuoviEquivalente As Button
    Friend WithEvents btnSostituisciInFormule As Button
    Friend WithEvents lblEquivalentiInfo As Label
    Friend WithEvents lblCategoriaFiltro As Label
    Friend WithEvents cboCategoriaFiltro As ComboBox
    Friend WithEvents chkNascondiObsolete As CheckBox
    Friend WithEvents dgvFiles As DataGridView
    Friend WithEvents picAnteprimaFile As PictureBox
    Friend WithEvents lblAnteprimaFile As Label
    Friend WithEvents btnAggiungiFile As Button
    Friend WithEvents btnApriFile As Button

End Class
