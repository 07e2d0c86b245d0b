Imports System.Globalization
Imports MacroMix
Imports MacroMix.Dati

''' <summary>
''' Warehouse logic (issue 12): the FEFO proposal, the lot states, the expiry days, and on a
''' temporary database with the tables CreaTabelleMagazzino makes: a load, an adjustment, a
''' production lowering the lots and its cancellation restoring them.
''' </summary>
Public Class MagazzinoTests

    ''' <summary>
    ''' Returns today shifted by giorni as an invariant yyyy-MM-dd text, so every expiry here is
    ''' relative to the day the test runs; Giorno(-1) is yesterday, which the state test treats as
    ''' expired, and Giorno(0) is today, which it does not.
    ''' </summary>
    Private Shared Function Giorno(giorni As Integer) As String
        Return Date.Today.AddDays(giorni).ToString("yyyy-MM-dd", CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Builds a lot in memory only, with no database involved: material 1, batch code "B" plus the
    ''' id, and initial and residual kilograms both set to residuoKg.
    ''' </summary>
    Private Shared Function Lotto(id As Integer, scadenza As String, residuoKg As Double, Optional bloccato As Boolean = False) As Magazzino.LottoMateria
        Return New Magazzino.LottoMateria With {.ID = id, .RawMaterialID = 1, .BatchCode = "B" & id, .ExpiryDate = scadenza,
                                                 .InitialKg = residuoKg, .ResidualKg = residuoKg, .Blocked = bloccato}
    End Function

    ''' <summary>Lots out of expiry order, with a blocked, an expired, an empty and an undated one.</summary>
    Private Shared Function LottiMisti() As List(Of Magazzino.LottoMateria)
        ' Traced for 12 kg, only lots 2 (expiring in 10 days, 5 kg), 1 (100 days, 10 kg) and 6
        ' (undated, 20 kg) can supply. Lot 5's 0.0004 kg is below the 0.0005 kg that the state
        ' test already shows as unusable, so it counts as empty.
        Return New List(Of Magazzino.LottoMateria) From {
            Lotto(1, Giorno(100), 10),
            Lotto(6, "", 20),
            Lotto(2, Giorno(10), 5),
            Lotto(3, Giorno(5), 50, bloccato:=True),
            Lotto(4, Giorno(-1), 50),
            Lotto(5, Giorno(3), 0.0004)}
    End Function

    <Fact>
    Public Sub PropostaFEFO_PrendePrimaIlLottoCheScadePrimaELUltimoInParte()
        ' For 12 kg the proposal takes all 5 kg of lot 2, which expires first, then the remaining
        ' 12 − 5 = 7 kg from lot 1. Lot 6 is never reached.
        Dim proposta = Magazzino.PropostaFEFO(LottiMisti(), 12)

        ' The key order is the order in which the lots are drawn, so this checks the FEFO sequence
        ' as well as which lots are used.
        Assert.Equal({2, 1}, proposta.Keys.ToArray())
        Assert.Equal(5.0, proposta(2))
        Assert.Equal(7.0, proposta(1))
    End Sub

    <Fact>
    Public Sub PropostaFEFO_SenzaGiacenzaSufficienteProponeMenoDelNecessario()
        ' Only 5 + 10 + 20 = 35 kg is usable, so a 40 kg request is proposed 5 kg short rather
        ' than refused.
        Dim proposta = Magazzino.PropostaFEFO(LottiMisti(), 40)

        ' Blocked (3), expired (4) and empty (5) lots are skipped; the undated lot comes last.
        Assert.Equal({2, 1, 6}, proposta.Keys.ToArray())
        ' Summed doubles are compared to 4 decimal places.
        Assert.Equal(35.0, proposta.Values.Sum(), 4)
    End Sub

    <Fact>
    Public Sub LottoMateria_StatiDiScadenzaEBlocco()
        Assert.True(Lotto(1, "", 10).Utilizzabile)
        Assert.False(Lotto(1, "", 10).Scaduto)
        ' A lot expiring today is still in date; only a date before today counts as expired.
        Assert.False(Lotto(1, Giorno(0), 10).Scaduto)
        Assert.True(Lotto(1, Giorno(-1), 10).Scaduto)
        Assert.False(Lotto(1, Giorno(-1), 10).Utilizzabile)
        Assert.False(Lotto(1, Giorno(30), 10, bloccato:=True).Utilizzabile)
        ' A residual of 0.0005 kg is treated as empty even though it is above zero.
        Assert.False(Lotto(1, Giorno(30), 0.0005).Utilizzabile)
    End Sub

    <Fact>
    Public Sub GiorniAllaScadenza_DateFutureePassateENessunaData()
        Assert.Equal(5, Magazzino.GiorniAllaScadenza(Giorno(5)))
        Assert.Equal(-2, Magazzino.GiorniAllaScadenza(Giorno(-2)))
        ' A value carrying a time of day still counts as 0 days, so only the date part matters.
        Assert.Equal(0, Magazzino.GiorniAllaScadenza(Date.Today.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)))
        ' Empty or unparsable text gives Nothing instead of a number or an exception.
        Assert.Null(Magazzino.GiorniAllaScadenza(""))
        Assert.Null(Magazzino.GiorniAllaScadenza("non una data"))
    End Sub

End Class

''' <summary>Writes of Magazzino on a new temporary database (Ambiente.DbNuovo) with its tables.</summary>
Public Class MagazzinoDatabaseTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets its own fresh temporary
    ''' database with the warehouse tables already created before any write.
    ''' </summary>
    Public Sub New()
        Ambiente.DbNuovo()
        Using conn = Magazzino.ApriConnessioneMag()
            Magazzino.CreaTabelleMagazzino(conn)
        End Using
    End Sub

    Private Shared Function Scalare(sql As String, Optional id As Integer = 0) As Object
        Using conn = Magazzino.ApriConnessioneMag()
            Using cmd As New SqliteCommand(sql, conn)
                cmd.Parameters.AddWithValue("@id", id)
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Reads the residual from the table rather than from a LottoMateria object, so the assertions
    ''' see what the writes actually stored.
    ''' </summary>
    Private Shared Function Residuo(lottoID As Integer) As Double
        Return Convert.ToDouble(Scalare("SELECT ResidualKg FROM MagazzinoLotti WHERE ID = @id", lottoID))
    End Function

    ''' <summary>
    ''' Loads a lot whose expiry is scadenzaGiorni days from today, with a fixed supplier and an
    ''' empty note. The returned value is used as the lot ID.
    ''' </summary>
    Private Shared Function Carica(materiaID As Integer, batch As String, scadenzaGiorni As Integer, kg As Double) As Integer
        Return Magazzino.RegistraCarico(materiaID, batch, "Fornitore", Date.Now, Date.Today.AddDays(scadenzaGiorni), kg, "")
    End Function

    <Fact>
    Public Sub RegistraCarico_CreaIlLottoEIlMovimentoDiCarico()
        ' A batch code with surrounding spaces and no expiry date: the assertions show the code
        ' stored trimmed and the missing date read back as "".
        Dim id = Magazzino.RegistraCarico(7, " LOT-1 ", "Fornitore", Date.Now, Nothing, 12.5, "nota")

        Dim lotti As List(Of Magazzino.LottoMateria)
        Using conn = Magazzino.ApriConnessioneMag()
            lotti = Magazzino.LottiDellaMateria(conn, 7, True)
        End Using
        Dim lotto = Assert.Single(lotti)
        Assert.Equal(id, lotto.ID)
        Assert.Equal("LOT-1", lotto.BatchCode)
        Assert.Equal("", lotto.ExpiryDate)
        Assert.Equal(12.5, lotto.InitialKg)
        Assert.Equal(12.5, lotto.ResidualKg)
        ' The movement whose causale is caa.ccm.aBm must carry the full 12.5 kg of the load.
        Assert.Equal(12.5, Convert.ToDouble(Scalare("SELECT Kg FROM MagazzinoMovimenti WHERE LottoID = @id AND Causale = '" & caa.ccm.aBm & "'", id)))
    End Sub

    <Fact>
    Public Sub RettificaLotto_ImpostaIlResiduoERegistraLaDifferenza()
        Dim id = Carica(7, "LOT-1", 90, 10)

        ' The residual goes from 10 to 8.25, so the adjustment movement must be 8.25 − 10 = −1.75
        ' kg.
        Magazzino.RettificaLotto(id, 8.25, "inventario")

        Assert.Equal(8.25, Residuo(id))
        Assert.Equal(-1.75, Convert.ToDouble(Scalare("SELECT Kg FROM MagazzinoMovimenti WHERE LottoID = @id AND Causale = '" & caa.ccm.aBN & "'", id)), 4)
        ' The note is required: without it nothing changes.
        Assert.Throws(Of ArgumentException)(Sub() Magazzino.RettificaLotto(id, 1, " "))
        Assert.Equal(8.25, Residuo(id))
    End Sub

    <Fact>
    Public Sub RegistraProduzione_AbbassaILottiEAnnullaProduzioneLiRipristina()
        ' Lot A expires in 10 days with 5 kg and lot B in 60 days with 10 kg. FEFO for 8 kg draws
        ' 5 from A and 3 from B, leaving residuals of 0 and 7.
        Dim primo = Carica(7, "LOT-A", 10, 5)
        Dim secondo = Carica(7, "LOT-B", 60, 10)
        Dim lotti As List(Of Magazzino.LottoMateria)
        Using conn = Magazzino.ApriConnessioneMag()
            lotti = Magazzino.LottiDellaMateria(conn, 7, True)
        End Using
        ' Turns each proposed lot and amount into a withdrawal line for material 7.
        Dim prelievi = Magazzino.PropostaFEFO(lotti, 8).Select(Function(p) New Magazzino.Prelievo With {.RawMaterialID = 7, .LottoID = p.Key, .Kg = p.Value}).ToList()
        ' A shortfall line (no lot) is recorded without touching any lot.
        prelievi.Add(New Magazzino.Prelievo With {.RawMaterialID = 9, .LottoID = 0, .Kg = 2})
        ' The previewed lot code must equal the code the registration returns, and the next
        ' preview must differ, so registering uses up the number.
        Dim anteprima = Magazzino.AnteprimaCodiceLotto()

        Dim codice = Magazzino.RegistraProduzione(3, "F-1", "Formula", 2, 10, "", prelievi)

        Assert.Equal(anteprima, codice)
        Assert.NotEqual(codice, Magazzino.AnteprimaCodiceLotto())
        Assert.Equal(0.0, Residuo(primo))
        Assert.Equal(7.0, Residuo(secondo))
        Dim produzioneID = Convert.ToInt32(Scalare("SELECT ID FROM Produzioni"))
        ' Three consumption rows are expected: the two lot lines plus the shortfall line.
        Assert.Equal(3L, Scalare("SELECT COUNT(*) FROM ProduzioniConsumi WHERE ProduzioneID = @id", produzioneID))

        ' The cancellation must put back exactly what was drawn (A to 5, B to 10) and set Stato to
        ' caa.ccm.aBR.
        Magazzino.AnnullaProduzione(produzioneID, "errore di pesata")

        Assert.Equal(5.0, Residuo(primo))
        Assert.Equal(10.0, Residuo(secondo))
        Assert.Equal(caa.ccm.aBR, Scalare("SELECT Stato FROM Produzioni WHERE ID = @id", produzioneID))
        ' A second cancellation is refused and returns nothing more.
        Assert.Throws(Of InvalidOperationException)(Sub() Magazzino.AnnullaProduzione(produzioneID, "ancora"))
        Assert.Equal(10.0, Residuo(secondo))
    End Sub

    <Fact>
    Public Sub RegistraProduzione_RifiutaUnLottoCheNonPuoFornireENonScriveNulla()
        ' The good lot holds 10 kg and the scarce lot 1 kg, yet 3 kg is requested from the scarce
        ' one.
        Dim buono = Carica(7, "LOT-A", 60, 10)
        Dim scarso = Carica(8, "LOT-S", 60, 1)
        Dim prelievi As New List(Of Magazzino.Prelievo) From {
            New Magazzino.Prelievo With {.RawMaterialID = 7, .LottoID = buono, .Kg = 4},
            New Magazzino.Prelievo With {.RawMaterialID = 8, .LottoID = scarso, .Kg = 3}}

        ' The whole registration is refused even though the first line alone would fit.
        Assert.Throws(Of InvalidOperationException)(Function() Magazzino.RegistraProduzione(3, "F-1", "Formula", 1, 7, "", prelievi))

        ' The good lot keeps its 10 kg and no Produzioni row exists, so nothing from the refused
        ' registration is written.
        Assert.Equal(10.0, Residuo(buono))
        Assert.Equal(0L, Scalare("SELECT COUNT(*) FROM Produzioni"))
    End Sub

End Class
