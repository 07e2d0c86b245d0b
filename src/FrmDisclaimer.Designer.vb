Partial Class FrmDisclaimer
    Inherits Form

    '
    ' CONTROLLI
    '
    Private WithEvents chkAccetto As CheckBox
    Private WithEvents btnAccetto As Button
    Private WithEvents btnRifiuto As Button

End Class
