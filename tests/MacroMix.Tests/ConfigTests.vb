Imports MacroMix.Dati

''' <summary>Settings: save and reload, language kept, a corrupt file.</summary>
Public Class ConfigTests

    <Fact>
    Public Sub SalvaERilegge()
        ConfigNuova()
        Assert.False(Config.Configurata)
        Config.SalvaLingua(LinguaApp.Tedesco)
        ' The URL is given with a trailing slash, which is expected to be dropped when it is
        ' saved.
        Config.Salva(ModalitaAccesso.Remoto, "http://127.0.0.1:5000/")
        ' The language chosen earlier is kept when the mode is saved.
        Assert.Equal(LinguaApp.Tedesco, Config.Lingua)
        RileggiConfig()
        Assert.Equal(ModalitaAccesso.Remoto, Config.Modalita)
        Assert.Equal("http://127.0.0.1:5000", Config.ServerUrl)
        ' The expected language goes through CodiceLingua and LinguaDaCodice, the same conversion
        ' a reload relies on.
        Assert.Equal(Traduzioni.LinguaDaCodice(Traduzioni.CodiceLingua(LinguaApp.Tedesco)), Config.Lingua)
        Config.Salva(ModalitaAccesso.Locale)
        RileggiConfig()
        Assert.Equal(ModalitaAccesso.Locale, Config.Modalita)
    End Sub

    <Fact>
    Public Sub FileCorrottoDaLocale()
        ConfigNuova()
        ' The JSON is cut off mid-object. Reading it is expected to fall back to Locale instead of
        ' failing.
        File.WriteAllText(Config.PercorsoConfig, "{ ""Modalita"": ""Remoto"", ")
        Assert.Equal(ModalitaAccesso.Locale, Config.Modalita)
    End Sub

End Class
