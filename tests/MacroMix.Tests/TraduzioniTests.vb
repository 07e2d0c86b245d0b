''' <summary>Trad's fallback: current language's slot, then slot 1, then slot 0, then the key.</summary>
Public Class TraduzioniTests

    <Fact>
    Public Sub OrdineDiRipiego()
        Dim prima = Traduzioni.LinguaCorrente
        Try
            Traduzioni.AggiungiTraduzione("prova.chiave", "zero", "uno", "due", "")
            Traduzioni.LinguaCorrente = LinguaApp.Francese
            Assert.Equal("due", Traduzioni.Trad("prova.chiave"))
            Traduzioni.LinguaCorrente = LinguaApp.Tedesco
            Assert.Equal("uno", Traduzioni.Trad("prova.chiave"))
            Traduzioni.AggiungiTraduzione("prova.chiave", "zero", "", "", "")
            Assert.Equal("zero", Traduzioni.Trad("prova.chiave"))
            Traduzioni.AggiungiTraduzione("prova.chiave", "", "", "", "")
            Assert.Equal("prova.chiave", Traduzioni.Trad("prova.chiave"))
            Assert.Equal("chiave.assente", Traduzioni.Trad("chiave.assente"))
        Finally
            Traduzioni.LinguaCorrente = prima
        End Try
    End Sub

    <Fact>
    Public Sub TabellaCaricataPrimaDelPrimoTrad()
        ' The stand-in table maps each phrase accessor to its variants, so a loaded table answers
        ' the first phrase with one of its variants, not with the key itself.
        Assert.NotEqual(Risorse.Testi.Testo0001, Traduzioni.Trad(Risorse.Testi.Testo0001))
    End Sub

End Class
