''' <summary>
''' Film estimates of FilmProprieta.Stima for a profile at a given lambda (PVC/CPVC).
''' </summary>
Public Class FilmProprietaTests

    ''' <summary>The thresholds of the first built-in profile (CreaTabellaFamiglieFilm).</summary>
    Private Shared Function Profilo() As FilmProprieta.ProfiloFilm
        Return New FilmProprieta.ProfiloFilm With {
            .Codice = "P1", .Nome = "Profilo",
            .LambdaMin = 0.4, .LambdaMax = 0.95,
            .GlossLucido = 0.45, .GlossSemilucido = 0.6, .GlossSatinato = 0.75, .GlossOpaco = 0.9,
            .PorositaOk = 0.85, .PorositaLimite = 1.0,
            .ChimicaOk = 0.7, .ChimicaLimite = 0.9,
            .FlessibilitaOk = 0.6, .FlessibilitaLimite = 0.85,
            .OpacitaMin = 0.5, .OpacitaOk = 0.8}
    End Function

    Private Shared Function Livelli(stime As List(Of FilmProprieta.StimaFilm)) As Integer()
        Return stime.Select(Function(s) s.Livello).ToArray()
    End Function

    <Fact>
    Public Sub Stima_LambdaNelCampo_UnaVocePerProprieta()
        ' Gloss (ungraded), coverage between min and ok (1), porosity and chemical below ok (0),
        ' flexibility between ok and limit (1); lambda inside the profile range adds no entry.
        Dim stime = FilmProprieta.Stima(Profilo(), 0.65)
        Assert.Equal(New Integer() {-1, 1, 0, 0, 1}, Livelli(stime))
        Assert.Equal(Traduzioni.Trad(caa.ccm.eR() & caa.ccm.eT()), stime(0).Valore)
    End Sub

    <Fact>
    Public Sub Stima_LambdaOltreIlMassimo_ProprietaAlLimiteEVoceDiCampo()
        Dim p = Profilo()
        Dim stime = FilmProprieta.Stima(p, 1.1)
        ' Coverage is fine (0), porosity, chemical and flexibility are past their limit (2), and the
        ' range entry is level 2 with a note carrying the lambda and the profile name.
        Assert.Equal(New Integer() {-1, 0, 2, 2, 2, 2}, Livelli(stime))
        Assert.Equal(Traduzioni.Trad(caa.ccm.eR() & caa.ccm.eU()), stime(0).Valore)
        Dim campo = stime.Last()
        Assert.StartsWith(caa.ccm.FC() & 1.1.ToString(caa.ccm.FA()), campo.Nota)
        Assert.Contains(p.Nome, campo.Nota)
    End Sub

    <Fact>
    Public Sub Stima_LambdaSottoIlMinimo_CoperturaScarsaEVoceDiCampo()
        Dim stime = FilmProprieta.Stima(Profilo(), 0.3)
        Assert.Equal(New Integer() {-1, 2, 0, 0, 0, 1}, Livelli(stime))
    End Sub

    <Fact>
    Public Sub Stima_SogliaAZero_SaltaLaProprieta()
        ' The second built-in profile has no chemical thresholds and no coverage gate.
        Dim p = Profilo()
        p.ChimicaOk = 0 : p.ChimicaLimite = 0
        p.OpacitaOk = 0
        Assert.Equal(New Integer() {-1, 0, 1}, Livelli(FilmProprieta.Stima(p, 0.7)))
    End Sub

    <Fact>
    Public Sub Stima_SenzaProfiloOLambdaNonPositivo_Vuota()
        Assert.Empty(FilmProprieta.Stima(Nothing, 0.6))
        Assert.Empty(FilmProprieta.Stima(Profilo(), 0))
    End Sub

End Class
