' Checks whether the disclaimer has been accepted, asking the user only when the stored setting
' does not match CA0001.CA0002.CA0002. On a match it returns True without showing anything.
' Otherwise it shows FrmDisclaimer modally; on acceptance it stores the value, the user and the
' time, then returns True. A refusal stores nothing and returns False, so the next call asks
' again.
Imports MacroMix.Dati

Public Module TestoDisclaimer

    ''' <summary>Versione testuale del disclaimer. Va aggiornata a ogni modifica del testo
    ''' per poter chiedere una nuova accettazione.</summary>
    Public Const VersioneDisclaimer As String = "2.0"

    Public ReadOnly Property Testo As String
        Get
            Return Traduzioni.Trad(CA0001.CA0001.CA0001)
        End Get
    End Property

    Public Function AssicuraDisclaimerAccettato(cn As SqliteConnection) As Boolean
        A.DatabaseInit.CreaTabellaImpostazioni(cn)

        Dim chiaveVersione As String = CA0001.CA0002.CA0001
        If A.DatabaseInit.LeggiImpostazione(cn, chiaveVersione) = CA0001.CA0002.CA0002 Then
            Return True
        End If

        Using frm As New FrmDisclaimer()
            frm.ShowDialog()
            If Not frm.Accettato Then Return False
            A.DatabaseInit.ScriviImpostazione(cn, chiaveVersione, CA0001.CA0002.CA0002)
            ' When A.DatabaseInit.CurrentUser is Nothing, the Windows account name is recorded
            ' instead.
            A.DatabaseInit.ScriviImpostazione(cn, CA0001.CA0002.CA0003, If(A.DatabaseInit.CurrentUser, Environment.UserName))
            A.DatabaseInit.ScriviImpostazione(cn, CA0001.CA0002.CA0004, A.DatabaseInit.Adesso())
        End Using
        Return True
    End Function

End Module
