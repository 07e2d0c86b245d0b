''' <summary>
''' Hardener dose suggestion of the formula editor: the cards that frmFormule builds for
''' SuggerimentiIndurenti from the formula's equivalents, the hardeners' equivalent weights and the
''' hardener index (0.5-2.0).
''' </summary>
Public Class SuggerimentiIndurentiTests

    Private Const Privato As System.Reflection.BindingFlags = System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic

    Private Shared Function Chiama(frm As frmFormule, nome As String, ParamArray argomenti() As Object) As Object
        Return GetType(frmFormule).GetMethod(nome, Privato).Invoke(frm, argomenti)
    End Function

    Private Shared Function Elenco(frm As frmFormule, campo As String) As List(Of Indurente)
        Return CType(GetType(frmFormule).GetField(campo, Privato).GetValue(frm), List(Of Indurente))
    End Function

    ''' <summary>Part B fraction of the first card for 0.5 eq on 400 g of base.</summary>
    Private Shared Function FrazioneB(frm As frmFormule, isocianati As Boolean) As Double
        Dim sezione = CType(Chiama(frm, "CreaSezioneIndurente", isocianati, 0.5, 400.0), SuggerimentiIndurenti.Sezione)
        Return sezione.Schede(0).FrazioneB
    End Function

    <Fact>
    Public Sub Dose_IndiceNeutro_ParteBDaEquivalentiPerPesoEquivalente()
        Using frm As New frmFormule()
            Elenco(frm, "indurentiIsocianati").Add(New Indurente With {.Codice = "ISO1", .Descrizione = "Isocianato", .PesoEquivalente = 200})
            ' 0.5 eq x 200 g/eq = 100 g of part B on 400 g of base: 100 / 500 of the mix.
            Dim sezione = CType(Chiama(frm, "CreaSezioneIndurente", True, 0.5, 400.0), SuggerimentiIndurenti.Sezione)
            Assert.Single(sezione.Schede)
            Assert.Equal("ISO1", sezione.Schede(0).Codice)
            Assert.Equal(0.2, sezione.Schede(0).FrazioneB, 9)
        End Using
    End Sub

    <Fact>
    Public Sub Dose_Ammine_UsaLElencoAmminicoESenzaIndurentiNessunaScheda()
        Using frm As New frmFormule()
            Elenco(frm, "indurentiAmmine").Add(New Indurente With {.Codice = "AM1", .Descrizione = "Ammina", .PesoEquivalente = 100})
            ' 0.5 eq x 100 g/eq = 50 g on 400 g: 50 / 450.
            Assert.Equal(50.0 / 450.0, FrazioneB(frm, False), 9)
            Dim isocianati = CType(Chiama(frm, "CreaSezioneIndurente", True, 0.5, 400.0), SuggerimentiIndurenti.Sezione)
            Assert.Empty(isocianati.Schede)
        End Using
    End Sub

    <Theory>
    <InlineData(1.5, 1.5)>
    <InlineData(3.7, 2.0)>
    <InlineData(0.3, 0.5)>
    <InlineData(0.0, 1.0)>
    Public Sub Dose_IndiceIndurente_MoltiplicaLaParteBEntro05E2(indice As Double, applicato As Double)
        Using frm As New frmFormule()
            Chiama(frm, "SetupIndurenteModeControl")
            Elenco(frm, "indurentiIsocianati").Add(New Indurente With {.Codice = "ISO1", .Descrizione = "Isocianato", .PesoEquivalente = 200})
            Chiama(frm, "ImpostaMoltiplicatoreIndurente", indice)
            Dim parteB = 100.0 * applicato
            Assert.Equal(parteB / (400.0 + parteB), FrazioneB(frm, True), 9)
        End Using
    End Sub

End Class
