Partial Class FrmImportaMaterie
    Inherits Form

    Private ReadOnly btnApri As New Button()
    Private ReadOnly lblFile As New Label()
    Private ReadOnly griglia As New DataGridView()
    Private ReadOnly lblRiepilogo As New Label()
    Private ReadOnly btnTuttiSalta As New Button()
    Private ReadOnly btnTuttiSovrascrivi As New Button()
    Private ReadOnly btnImporta As New Button()
    Private ReadOnly btnChiudi As New Button()

End Class
