''' <summary>
''' Suppliers window: the save's checks that run before any query, and the escaping of the search
''' text put into the grid's RowFilter.
''' </summary>
Public Class FornitoriTests

    ''' <summary>
    ''' Fills the editor, runs the private ValidaDati and returns its result and the parsed delivery
    ''' days. A failed check shows a message box, which MessaggiDurante closes.
    ''' </summary>
    Private Shared Function Valida(codice As String, nome As String, email As String, consegna As String, ByRef giorni As Integer) As Boolean
        ' The form is only built, never shown. Using disposes it after the check.
        Using frm As New FrmFornitori()
            frm.txtCodice.Text = codice
            frm.txtNome.Text = nome
            frm.txtEmail.Text = email
            frm.txtConsegna.Text = consegna
            ' ValidaDati is private, so it is reached through reflection.
            Dim metodo = GetType(FrmFornitori).GetMethod("ValidaDati", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic)
            ' The single element stands for ValidaDati's ByRef parameter. Invoke writes the value
            ' the method assigns back into this array, which is where the delivery days are read
            ' from.
            Dim argomenti As Object() = {0}
            Dim esito As Boolean
            ' A failed check shows a message box. MessaggiDurante closes it so that the call
            ' returns.
            MessaggiDurante(Sub() esito = CBool(metodo.Invoke(frm, argomenti)))
            giorni = CInt(argomenti(0))
            Return esito
        End Using
    End Function

    ''' <summary>
    ''' The address is built around the separator caa.ccm.bh(). The invalid cases below drop that
    ''' same separator or move it to one end.
    ''' </summary>
    Private Shared ReadOnly EmailValida As String = "ordini" & caa.ccm.bh() & "fornitore"

    <Fact>
    Public Sub ValidaDati_RecordCompleto_AccettaERestituisceIGiorni()
        Dim giorni As Integer
        ' The delivery days are given with spaces around them, and the record is still accepted
        ' and parsed to 14.
        Assert.True(Valida("F001", "Colorificio", EmailValida, " 14 ", giorni))
        Assert.Equal(14, giorni)
    End Sub

    <Fact>
    Public Sub ValidaDati_CodiceMancante_Rifiuta()
        Dim giorni As Integer
        Assert.False(Valida(caa.ccm.Bv(), "Colorificio", EmailValida, "7", giorni))
    End Sub

    <Fact>
    Public Sub ValidaDati_NomeMancante_Rifiuta()
        Dim giorni As Integer
        Assert.False(Valida("F001", caa.ccm.Bv(), EmailValida, "7", giorni))
    End Sub

    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    <InlineData(2)>
    Public Sub ValidaDati_EmailSenzaSeparatoreOAgliEstremi_Rifiuta(caso As Integer)
        Dim sep As String = caa.ccm.bh()
        ' Case 0 has no separator, case 1 starts with it and case 2 ends with it.
        Dim email As String = {"ordinifornitore", sep & "fornitore", "ordini" & sep}(caso)
        Dim giorni As Integer
        Assert.False(Valida("F001", "Colorificio", email, "7", giorni))
    End Sub

    <Theory>
    <InlineData("-1")>
    <InlineData("2.5")>
    <InlineData("dieci")>
    Public Sub ValidaDati_GiorniConsegnaNegativiONonInteri_Rifiuta(consegna As String)
        Dim giorni As Integer
        Assert.False(Valida("F001", "Colorificio", EmailValida, consegna, giorni))
    End Sub

    <Fact>
    Public Sub EscapeLike_SostituisceICaratteriSpecialiELasciaIlResto()
        Dim metodo = GetType(FrmFornitori).GetMethod("EscapeLike", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.NonPublic)
        ' The input holds a quote, square brackets, an asterisk and a percent sign. Each is
        ' expected to be replaced by its caa.ccm sequence, while letters and the space stay as
        ' they are.
        Dim risultato = CStr(metodo.Invoke(Nothing, New Object() {"a'b[c]d*e%f g"}))
        Dim atteso = "a" & caa.ccm.QP() & "b" & caa.ccm.Qp() & "c" & caa.ccm.QQ() & "d" & caa.ccm.Qq() & "e" & caa.ccm.QR() & "f g"
        Assert.Equal(atteso, risultato)
        ' Text with no special characters comes back unchanged.
        Assert.Equal("Resina Alchidica 50", CStr(metodo.Invoke(Nothing, New Object() {"Resina Alchidica 50"})))
    End Sub

End Class
