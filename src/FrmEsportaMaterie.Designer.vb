Partial Class FrmEsportaMaterie
    Inherits Form

    ' --- Controlli ---
    Private ReadOnly txtFilter As New TextBox()
    Private ReadOnly chkSubjects As New CheckedListBox()
    Private ReadOnly chkContenuto As New CheckBox()
    Private ReadOnly chkAttributi As New CheckBox()
    Private ReadOnly lblInfoSelez As New Label()

    Private ReadOnly btnSelectAll As New Button()
    Private ReadOnly btnClearAll As New Button()
    Private ReadOnly btnConferma As New Button()
    Private ReadOnly btnAnnulla As New Button()

End Class
