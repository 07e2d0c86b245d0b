Imports System.Globalization
Imports MacroMix.Dati

''' <summary>
''' Warehouse of the raw materials: lots with their residual stock, stock movements, minimum
''' stock per materia, and the productions that draw from the lots. FrmMagazzino, FrmCaricoLotto,
''' FrmProduci and frmFormule call it. Every write runs in one transaction and leaves a movement
''' record, so the stock of a lot can always be traced back.
''' <para>
''' The tables below are this module's own (plain SQL with parameters). The movement reasons and
''' the cancelled-production status are the same hidden texts FrmMagazzino compares against.
''' </para>
''' </summary>
Public Module Magazzino

    ''' <summary>Quantities within half a gram are treated as zero, as in the forms.</summary>
    Public Const TolleranzaKg As Double = 0.0005

    ''' <summary>Date format of the expiry dates and of OggiDb.</summary>
    Private Const FormatoData As String = "yyyy-MM-dd"

#Region "Tipi"

    ''' <summary>Quantity of one raw material needed by a production.</summary>
    Public Class Fabbisogno
        Public Property RawMaterialID As Integer
        Public Property Codice As String = String.Empty
        Public Property Descrizione As String = String.Empty
        Public Property NecessarioKg As Double
    End Class

    ''' <summary>Kg drawn from one lot (LottoID 0: drawn from no lot, i.e. a shortfall).</summary>
    Public Class Prelievo
        Public Property RawMaterialID As Integer
        Public Property LottoID As Integer
        Public Property BatchCode As String = String.Empty
        Public Property Kg As Double
    End Class

    ''' <summary>One lot of a raw material, as stored in MagazzinoLotti.</summary>
    Public Class LottoMateria
        Public Property ID As Integer
        Public Property RawMaterialID As Integer
        Public Property BatchCode As String = String.Empty
        Public Property Supplier As String = String.Empty
        Public Property ReceivedDate As String = String.Empty
        ''' <summary>Empty when the lot has no expiry date.</summary>
        Public Property ExpiryDate As String = String.Empty
        Public Property Notes As String = String.Empty
        Public Property InitialKg As Double
        Public Property ResidualKg As Double
        Public Property Blocked As Boolean

        ''' <summary>True when the expiry date is before today; a lot without expiry never expires.</summary>
        Public ReadOnly Property Scaduto As Boolean
            Get
                Dim giorni = GiorniAllaScadenza(ExpiryDate)
                Return giorni.HasValue AndAlso giorni.Value < 0
            End Get
        End Property

        ''' <summary>Not blocked, not expired and with residual stock above the tolerance.</summary>
        Public ReadOnly Property Utilizzabile As Boolean
            Get
                Return Not Blocked AndAlso Not Scaduto AndAlso ResidualKg > TolleranzaKg
            End Get
        End Property
    End Class

#End Region

#Region "Connessione, letture e formati"

    ''' <summary>Opens a connection to the program's database; the caller disposes it.</summary>
    Public Function ApriConnessioneMag() As SqliteConnection
        Dim conn As New SqliteConnection(A.DatabaseInit.ConnectionString)
        conn.Open()
        Return conn
    End Function

    ''' <summary>Today as stored in the expiry dates (compared as text in the queries).</summary>
    Public Function OggiDb() As String
        Return Date.Today.ToString(FormatoData, CultureInfo.InvariantCulture)
    End Function

    ''' <summary>NULL reads as an empty string.</summary>
    Public Function LeggiTesto(r As SqliteDataReader, colonna As String) As String
        Dim i As Integer = r.GetOrdinal(colonna)
        If r.IsDBNull(i) Then Return String.Empty
        Return Convert.ToString(r.GetValue(i), CultureInfo.InvariantCulture)
    End Function

    ''' <summary>NULL reads as 0.</summary>
    Public Function LeggiIntero(r As SqliteDataReader, colonna As String) As Integer
        Dim i As Integer = r.GetOrdinal(colonna)
        If r.IsDBNull(i) Then Return 0
        Return Convert.ToInt32(r.GetValue(i), CultureInfo.InvariantCulture)
    End Function

    ''' <summary>NULL reads as 0.</summary>
    Public Function LeggiDecimale(r As SqliteDataReader, colonna As String) As Double
        Dim i As Integer = r.GetOrdinal(colonna)
        If r.IsDBNull(i) Then Return 0.0
        Return Convert.ToDouble(r.GetValue(i), CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Reads a stored date ("yyyy-MM-dd" or A.DatabaseInit.FormatoDataOra); False for empty or
    ''' unreadable text.
    ''' </summary>
    Private Function ProvaData(testo As String, ByRef data As Date) As Boolean
        If String.IsNullOrWhiteSpace(testo) Then Return False
        Return Date.TryParseExact(testo.Trim(), {A.DatabaseInit.FormatoDataOra, FormatoData}, CultureInfo.InvariantCulture, DateTimeStyles.None, data)
    End Function

    ''' <summary>
    ''' A stored date shown in the current culture, with the time when conOra is True. Text that is
    ''' not a stored date is returned as it is (empty stays empty).
    ''' </summary>
    Public Function DataMag(testo As String, conOra As Boolean) As String
        Dim data As Date
        If Not ProvaData(testo, data) Then Return If(testo, String.Empty)
        Return If(conOra, data.ToString("g", CultureInfo.CurrentCulture), data.ToString("d", CultureInfo.CurrentCulture))
    End Function

    ''' <summary>
    ''' Days from today to the stored date: negative once past, 0 today, Nothing when the text holds
    ''' no date (no expiry).
    ''' </summary>
    Public Function GiorniAllaScadenza(testo As String) As Integer?
        Dim data As Date
        If Not ProvaData(testo, data) Then Return Nothing
        Return CInt((data.Date - Date.Today).TotalDays)
    End Function

    ''' <summary>Kg with three decimals in the current culture.</summary>
    Public Function FormattaKg(kg As Double) As String
        Return kg.ToString("N3", CultureInfo.CurrentCulture)
    End Function

#End Region

#Region "Lotti e disponibilità"

    Private Const ColonneLotto As String = "ID, RawMaterialID, BatchCode, Supplier, ReceivedDate, ExpiryDate, Notes, InitialKg, ResidualKg, Blocked"

    Private Function LeggiLotto(r As SqliteDataReader) As LottoMateria
        Return New LottoMateria With {
            .ID = LeggiIntero(r, "ID"),
            .RawMaterialID = LeggiIntero(r, "RawMaterialID"),
            .BatchCode = LeggiTesto(r, "BatchCode"),
            .Supplier = LeggiTesto(r, "Supplier"),
            .ReceivedDate = LeggiTesto(r, "ReceivedDate"),
            .ExpiryDate = LeggiTesto(r, "ExpiryDate"),
            .Notes = LeggiTesto(r, "Notes"),
            .InitialKg = LeggiDecimale(r, "InitialKg"),
            .ResidualKg = LeggiDecimale(r, "ResidualKg"),
            .Blocked = LeggiIntero(r, "Blocked") <> 0}
    End Function

    ''' <summary>
    ''' The lots of a materia in expiry order, lots without expiry last; soloConGiacenza leaves out
    ''' the exhausted ones.
    ''' </summary>
    Public Function LottiDellaMateria(conn As SqliteConnection, rawMaterialID As Integer, soloConGiacenza As Boolean) As List(Of LottoMateria)
        Dim elenco As New List(Of LottoMateria)
        Using cmd As New SqliteCommand("SELECT " & ColonneLotto & " FROM MagazzinoLotti WHERE RawMaterialID = @rawMaterialID" &
                                       If(soloConGiacenza, " AND ResidualKg > @tolleranza", "") &
                                       " ORDER BY CASE WHEN IFNULL(ExpiryDate, '') = '' THEN 1 ELSE 0 END, ExpiryDate, ReceivedDate, ID", conn)
            cmd.Parameters.AddWithValue("@rawMaterialID", rawMaterialID)
            cmd.Parameters.AddWithValue("@tolleranza", TolleranzaKg)
            Using r = cmd.ExecuteReader()
                While r.Read()
                    elenco.Add(LeggiLotto(r))
                End While
            End Using
        End Using
        Return elenco
    End Function

    ''' <summary>
    ''' First-expired-first-out proposal: lot ID to kg, taken from the usable lots in expiry order
    ''' (undated last) until the need is covered. The last lot may be drawn partly; when the usable
    ''' lots do not cover the need, the proposal sums to less than needed.
    ''' </summary>
    Public Function PropostaFEFO(lotti As List(Of LottoMateria), necessarioKg As Double) As Dictionary(Of Integer, Double)
        Dim proposta As New Dictionary(Of Integer, Double)
        Dim restanteKg As Double = Math.Round(necessarioKg, 4)
        For Each lotto As LottoMateria In lotti.Where(Function(l) l.Utilizzabile).OrderBy(Function(l) l.ExpiryDate = String.Empty).ThenBy(Function(l) l.ExpiryDate, StringComparer.Ordinal)
            If restanteKg <= TolleranzaKg Then Exit For
            Dim kg As Double = Math.Round(Math.Min(lotto.ResidualKg, restanteKg), 4)
            proposta(lotto.ID) = kg
            restanteKg = Math.Round(restanteKg - kg, 4)
        Next
        Return proposta
    End Function

    ''' <summary>Usable stock (see LottoMateria.Utilizzabile) for each distinct materia id.</summary>
    Public Function DisponibilitaMaterie(ids As IEnumerable(Of Integer)) As Dictionary(Of Integer, Double)
        Dim disponibilita As New Dictionary(Of Integer, Double)
        Using conn = ApriConnessioneMag()
            For Each id As Integer In ids.Distinct()
                disponibilita(id) = LottiDellaMateria(conn, id, True).Where(Function(l) l.Utilizzabile).Sum(Function(l) l.ResidualKg)
            Next
        End Using
        Return disponibilita
    End Function

    ''' <summary>The code the next production will get (see ProssimoCodiceLotto).</summary>
    Public Function AnteprimaCodiceLotto() As String
        Using conn = ApriConnessioneMag()
            Return ProssimoCodiceLotto(conn, Nothing)
        End Using
    End Function

    ''' <summary>
    ''' Production lot code: "L" + today (yyyyMMdd) + "-" + the day's sequence number (001, 002,
    ''' ...). Productions are never deleted (only cancelled), so the count of the day's codes gives
    ''' the next number.
    ''' </summary>
    Private Function ProssimoCodiceLotto(conn As SqliteConnection, tr As SqliteTransaction) As String
        Dim prefisso As String = "L" & Date.Today.ToString("yyyyMMdd", CultureInfo.InvariantCulture) & "-"
        Using cmd As New SqliteCommand("SELECT COUNT(*) FROM Produzioni WHERE substr(CodiceLotto, 1, length(@prefisso)) = @prefisso", conn, tr)
            cmd.Parameters.AddWithValue("@prefisso", prefisso)
            Dim numero As Integer = Convert.ToInt32(cmd.ExecuteScalar()) + 1
            Return prefisso & numero.ToString("000", CultureInfo.InvariantCulture)
        End Using
    End Function

#End Region

#Region "Scritture"

    ''' <summary>Reads one lot inside the transaction; a lot that no longer exists throws.</summary>
    Private Function LottoEsistente(conn As SqliteConnection, tr As SqliteTransaction, lottoID As Integer) As LottoMateria
        Using cmd As New SqliteCommand("SELECT " & ColonneLotto & " FROM MagazzinoLotti WHERE ID = @id", conn, tr)
            cmd.Parameters.AddWithValue("@id", lottoID)
            Using r = cmd.ExecuteReader()
                If r.Read() Then Return LeggiLotto(r)
            End Using
        End Using
        Throw New InvalidOperationException(Traduzioni.Trad("Lotto non trovato: potrebbe essere stato eliminato."))
    End Function

    Private Sub AggiornaResiduo(conn As SqliteConnection, tr As SqliteTransaction, lottoID As Integer, residuoKg As Double)
        Using cmd As New SqliteCommand("UPDATE MagazzinoLotti SET ResidualKg = @residuo WHERE ID = @id", conn, tr)
            cmd.Parameters.AddWithValue("@residuo", residuoKg)
            cmd.Parameters.AddWithValue("@id", lottoID)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Private Function UltimoID(conn As SqliteConnection, tr As SqliteTransaction) As Integer
        Using cmd As New SqliteCommand("SELECT last_insert_rowid()", conn, tr)
            Return Convert.ToInt32(cmd.ExecuteScalar())
        End Using
    End Function

    ''' <summary>
    ''' One movement record: causale is one of the reasons FrmMagazzino labels (caa.ccm.aBm load,
    ''' aBN adjustment, aBn production draw, aBO return from a cancelled production).
    ''' </summary>
    Private Sub RegistraMovimento(conn As SqliteConnection, tr As SqliteTransaction, causale As String, lotto As LottoMateria, kg As Double,
                                  riferimento As String, produzioneID As Integer, note As String)
        Using cmd As New SqliteCommand("INSERT INTO MagazzinoMovimenti (Data, Causale, RawMaterialID, LottoID, BatchCode, Kg, Riferimento, ProduzioneID, Utente, Note) " &
                                       "VALUES (@data, @causale, @rawMaterialID, @lottoID, @batchCode, @kg, @riferimento, @produzioneID, @utente, @note)", conn, tr)
            cmd.Parameters.AddWithValue("@data", A.DatabaseInit.Adesso())
            cmd.Parameters.AddWithValue("@causale", causale)
            cmd.Parameters.AddWithValue("@rawMaterialID", lotto.RawMaterialID)
            cmd.Parameters.AddWithValue("@lottoID", lotto.ID)
            cmd.Parameters.AddWithValue("@batchCode", lotto.BatchCode)
            cmd.Parameters.AddWithValue("@kg", Math.Round(kg, 4))
            cmd.Parameters.AddWithValue("@riferimento", If(riferimento, String.Empty))
            cmd.Parameters.AddWithValue("@produzioneID", produzioneID)
            cmd.Parameters.AddWithValue("@utente", A.DatabaseInit.CurrentUser)
            cmd.Parameters.AddWithValue("@note", If(note, String.Empty).Trim())
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>Loads a new lot and records its load movement; returns the new lot's ID.</summary>
    Public Function RegistraCarico(rawMaterialID As Integer, batchCode As String, fornitore As String, dataCarico As Date,
                                   scadenza As Date?, quantitaKg As Double, note As String) As Integer
        Using conn = ApriConnessioneMag()
            Using tr = conn.BeginTransaction()
                Dim id = InserisciCarico(conn, tr, rawMaterialID, batchCode, fornitore, dataCarico, scadenza, quantitaKg, note)
                tr.Commit()
                Return id
            End Using
        End Using
    End Function

    Private Function InserisciCarico(conn As SqliteConnection, tr As SqliteTransaction, rawMaterialID As Integer, batchCode As String, fornitore As String,
                                     dataCarico As Date, scadenza As Date?, quantitaKg As Double, note As String) As Integer
        If rawMaterialID <= 0 Then Throw New ArgumentException(Traduzioni.Trad("Selezionare prima una materia prima."))
        If String.IsNullOrWhiteSpace(batchCode) Then Throw New ArgumentException(Traduzioni.Trad("Inserire il codice lotto."))
        If quantitaKg <= TolleranzaKg Then Throw New ArgumentException(Traduzioni.Trad("Inserire una quantità maggiore di zero."))
        Dim lotto As New LottoMateria With {
            .RawMaterialID = rawMaterialID,
            .BatchCode = batchCode.Trim(),
            .Supplier = If(fornitore, String.Empty).Trim(),
            .ReceivedDate = dataCarico.ToString(A.DatabaseInit.FormatoDataOra, CultureInfo.InvariantCulture),
            .ExpiryDate = If(scadenza.HasValue, scadenza.Value.ToString(FormatoData, CultureInfo.InvariantCulture), String.Empty),
            .Notes = If(note, String.Empty).Trim(),
            .InitialKg = Math.Round(quantitaKg, 4),
            .ResidualKg = Math.Round(quantitaKg, 4)}
        Using cmd As New SqliteCommand("INSERT INTO MagazzinoLotti (RawMaterialID, BatchCode, Supplier, ReceivedDate, ExpiryDate, Notes, InitialKg, ResidualKg, Blocked) " &
                                       "VALUES (@rawMaterialID, @batchCode, @supplier, @receivedDate, @expiryDate, @notes, @kg, @kg, 0)", conn, tr)
            cmd.Parameters.AddWithValue("@rawMaterialID", lotto.RawMaterialID)
            cmd.Parameters.AddWithValue("@batchCode", lotto.BatchCode)
            cmd.Parameters.AddWithValue("@supplier", lotto.Supplier)
            cmd.Parameters.AddWithValue("@receivedDate", lotto.ReceivedDate)
            cmd.Parameters.AddWithValue("@expiryDate", lotto.ExpiryDate)
            cmd.Parameters.AddWithValue("@notes", lotto.Notes)
            cmd.Parameters.AddWithValue("@kg", lotto.InitialKg)
            cmd.ExecuteNonQuery()
        End Using
        lotto.ID = UltimoID(conn, tr)
        RegistraMovimento(conn, tr, caa.ccm.aBm, lotto, lotto.InitialKg, String.Empty, 0, lotto.Notes)
        Return lotto.ID
    End Function

    ''' <summary>Sets a lot's residual kg; the movement records the difference and the required note.</summary>
    Public Sub RettificaLotto(lottoID As Integer, nuovaQuantitaKg As Double, note As String)
        If nuovaQuantitaKg < 0 Then Throw New ArgumentException(Traduzioni.Trad("Inserisci un valore numerico maggiore o uguale a zero."))
        If String.IsNullOrWhiteSpace(note) Then Throw New ArgumentException(Traduzioni.Trad("La nota è obbligatoria."))
        Using conn = ApriConnessioneMag()
            Using tr = conn.BeginTransaction()
                Dim lotto = LottoEsistente(conn, tr, lottoID)
                Dim nuovoKg As Double = Math.Round(nuovaQuantitaKg, 4)
                AggiornaResiduo(conn, tr, lottoID, nuovoKg)
                RegistraMovimento(conn, tr, caa.ccm.aBN, lotto, nuovoKg - lotto.ResidualKg, String.Empty, 0, note)
                tr.Commit()
            End Using
        End Using
    End Sub

    ''' <summary>Blocks or unblocks a lot; the 0 kg adjustment movement keeps the note.</summary>
    Public Sub ImpostaBloccoLotto(lottoID As Integer, blocca As Boolean, note As String)
        Using conn = ApriConnessioneMag()
            Using tr = conn.BeginTransaction()
                Dim lotto = LottoEsistente(conn, tr, lottoID)
                Using cmd As New SqliteCommand("UPDATE MagazzinoLotti SET Blocked = @blocked WHERE ID = @id", conn, tr)
                    cmd.Parameters.AddWithValue("@blocked", If(blocca, 1, 0))
                    cmd.Parameters.AddWithValue("@id", lottoID)
                    cmd.ExecuteNonQuery()
                End Using
                Dim testo As String = Traduzioni.Trad(If(blocca, "Lotto bloccato", "Lotto sbloccato"))
                If Not String.IsNullOrWhiteSpace(note) Then testo &= ": " & note.Trim()
                RegistraMovimento(conn, tr, caa.ccm.aBN, lotto, 0, String.Empty, 0, testo)
                tr.Commit()
            End Using
        End Using
    End Sub

    ''' <summary>Stores a materia's minimum stock (0 = no minimum).</summary>
    Public Sub ImpostaScortaMinima(rawMaterialID As Integer, scortaKg As Double)
        If scortaKg < 0 Then Throw New ArgumentException(Traduzioni.Trad("Inserisci un valore numerico maggiore o uguale a zero."))
        Using conn = ApriConnessioneMag()
            ScriviScortaMinima(conn, Nothing, rawMaterialID, scortaKg)
        End Using
    End Sub

    Private Sub ScriviScortaMinima(conn As SqliteConnection, tr As SqliteTransaction, rawMaterialID As Integer, scortaKg As Double)
        Using cmd As New SqliteCommand("INSERT OR REPLACE INTO MagazzinoScorte (RawMaterialID, ScortaMinimaKg) VALUES (@rawMaterialID, @kg)", conn, tr)
            cmd.Parameters.AddWithValue("@rawMaterialID", rawMaterialID)
            cmd.Parameters.AddWithValue("@kg", Math.Round(scortaKg, 4))
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Deletes a lot that no production has drawn from (a drawn lot stays for traceability: adjust or
    ''' block it instead); the movement records the residual kg leaving the stock.
    ''' </summary>
    Public Sub EliminaLotto(lottoID As Integer)
        Using conn = ApriConnessioneMag()
            Using tr = conn.BeginTransaction()
                Dim lotto = LottoEsistente(conn, tr, lottoID)
                Using cmd As New SqliteCommand("SELECT COUNT(*) FROM ProduzioniConsumi WHERE LottoID = @id", conn, tr)
                    cmd.Parameters.AddWithValue("@id", lottoID)
                    If Convert.ToInt32(cmd.ExecuteScalar()) > 0 Then
                        Throw New InvalidOperationException(String.Format(CultureInfo.CurrentCulture,
                            Traduzioni.Trad("Il lotto {0} è stato usato in produzione e non può essere eliminato: rettificalo o bloccalo."), lotto.BatchCode))
                    End If
                End Using
                Using cmd As New SqliteCommand("DELETE FROM MagazzinoLotti WHERE ID = @id", conn, tr)
                    cmd.Parameters.AddWithValue("@id", lottoID)
                    cmd.ExecuteNonQuery()
                End Using
                RegistraMovimento(conn, tr, caa.ccm.aBN, lotto, -lotto.ResidualKg, String.Empty, 0, Traduzioni.Trad("Lotto eliminato"))
                tr.Commit()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Registers a production: the header with a new lot code, one consumption row per draw (LottoID
    ''' 0 for a shortfall, which moves no stock), and for each lot its lower residual and a draw
    ''' movement. A lot that is missing, blocked, expired or short of the kg refuses the whole
    ''' production. Returns the new lot code.
    ''' </summary>
    Public Function RegistraProduzione(formulaID As Integer, codiceFormula As String, nomeFormula As String, versione As Integer,
                                       quantitaKg As Double, note As String, prelievi As List(Of Prelievo)) As String
        Using conn = ApriConnessioneMag()
            Using tr = conn.BeginTransaction()
                Dim codiceLotto As String = ProssimoCodiceLotto(conn, tr)
                Using cmd As New SqliteCommand("INSERT INTO Produzioni (CodiceLotto, Data, FormulaID, CodiceFormula, NomeFormula, Versione, QuantitaKg, Utente, Note) " &
                                               "VALUES (@codiceLotto, @data, @formulaID, @codiceFormula, @nomeFormula, @versione, @kg, @utente, @note)", conn, tr)
                    cmd.Parameters.AddWithValue("@codiceLotto", codiceLotto)
                    cmd.Parameters.AddWithValue("@data", A.DatabaseInit.Adesso())
                    cmd.Parameters.AddWithValue("@formulaID", formulaID)
                    cmd.Parameters.AddWithValue("@codiceFormula", If(codiceFormula, String.Empty))
                    cmd.Parameters.AddWithValue("@nomeFormula", If(nomeFormula, String.Empty))
                    cmd.Parameters.AddWithValue("@versione", versione)
                    cmd.Parameters.AddWithValue("@kg", Math.Round(quantitaKg, 4))
                    cmd.Parameters.AddWithValue("@utente", A.DatabaseInit.CurrentUser)
                    cmd.Parameters.AddWithValue("@note", If(note, String.Empty).Trim())
                    cmd.ExecuteNonQuery()
                End Using
                Dim produzioneID As Integer = UltimoID(conn, tr)

                For Each prelievo As Prelievo In If(prelievi, New List(Of Prelievo))
                    Dim kg As Double = Math.Round(prelievo.Kg, 4)
                    If kg <= TolleranzaKg Then Continue For
                    Dim batchCode As String = If(prelievo.BatchCode, String.Empty)
                    If prelievo.LottoID > 0 Then
                        Dim lotto = LottoEsistente(conn, tr, prelievo.LottoID)
                        If lotto.Blocked OrElse lotto.Scaduto OrElse lotto.ResidualKg + TolleranzaKg < kg Then
                            Throw New InvalidOperationException(String.Format(CultureInfo.CurrentCulture,
                                Traduzioni.Trad("Il lotto {0} non può fornire {1} Kg (giacenza {2} Kg; i lotti bloccati o scaduti non sono utilizzabili)."),
                                lotto.BatchCode, FormattaKg(kg), FormattaKg(lotto.ResidualKg)))
                        End If
                        batchCode = lotto.BatchCode
                        AggiornaResiduo(conn, tr, lotto.ID, Math.Max(0.0, Math.Round(lotto.ResidualKg - kg, 4)))
                        RegistraMovimento(conn, tr, caa.ccm.aBn, lotto, -kg, codiceLotto, produzioneID, note)
                    End If
                    Using cmd As New SqliteCommand("INSERT INTO ProduzioniConsumi (ProduzioneID, RawMaterialID, LottoID, BatchCode, Kg) " &
                                                   "VALUES (@produzioneID, @rawMaterialID, @lottoID, @batchCode, @kg)", conn, tr)
                        cmd.Parameters.AddWithValue("@produzioneID", produzioneID)
                        cmd.Parameters.AddWithValue("@rawMaterialID", prelievo.RawMaterialID)
                        cmd.Parameters.AddWithValue("@lottoID", Math.Max(0, prelievo.LottoID))
                        cmd.Parameters.AddWithValue("@batchCode", batchCode)
                        cmd.Parameters.AddWithValue("@kg", kg)
                        cmd.ExecuteNonQuery()
                    End Using
                Next
                tr.Commit()
                Return codiceLotto
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Cancels a production: every kg it drew from a lot goes back to that lot with a return
    ''' movement, and the production gets the cancelled status (caa.ccm.aBR, as FrmMagazzino reads
    ''' it) with the required note. A production is cancelled only once.
    ''' </summary>
    Public Sub AnnullaProduzione(produzioneID As Integer, note As String)
        If String.IsNullOrWhiteSpace(note) Then Throw New ArgumentException(Traduzioni.Trad("La nota è obbligatoria."))
        Using conn = ApriConnessioneMag()
            Using tr = conn.BeginTransaction()
                Dim codiceLotto As String
                Using cmd As New SqliteCommand("SELECT CodiceLotto, Stato FROM Produzioni WHERE ID = @id", conn, tr)
                    cmd.Parameters.AddWithValue("@id", produzioneID)
                    Using r = cmd.ExecuteReader()
                        If Not r.Read() Then Throw New InvalidOperationException(Traduzioni.Trad("Produzione non trovata."))
                        If LeggiTesto(r, "Stato") = caa.ccm.aBR Then Throw New InvalidOperationException(Traduzioni.Trad("La produzione è già stata annullata."))
                        codiceLotto = LeggiTesto(r, "CodiceLotto")
                    End Using
                End Using

                Dim consumi As New List(Of (LottoID As Integer, Kg As Double))
                Using cmd As New SqliteCommand("SELECT LottoID, Kg FROM ProduzioniConsumi WHERE ProduzioneID = @id AND LottoID > 0 ORDER BY ID", conn, tr)
                    cmd.Parameters.AddWithValue("@id", produzioneID)
                    Using r = cmd.ExecuteReader()
                        While r.Read()
                            consumi.Add((LeggiIntero(r, "LottoID"), LeggiDecimale(r, "Kg")))
                        End While
                    End Using
                End Using
                For Each consumo In consumi
                    Dim lotto = LottoEsistente(conn, tr, consumo.LottoID)
                    AggiornaResiduo(conn, tr, lotto.ID, Math.Round(lotto.ResidualKg + consumo.Kg, 4))
                    RegistraMovimento(conn, tr, caa.ccm.aBO, lotto, consumo.Kg, codiceLotto, produzioneID, note)
                Next

                Using cmd As New SqliteCommand("UPDATE Produzioni SET Stato = @stato, DataAnnullamento = @data, UtenteAnnullamento = @utente, NoteAnnullamento = @note WHERE ID = @id", conn, tr)
                    cmd.Parameters.AddWithValue("@stato", caa.ccm.aBR)
                    cmd.Parameters.AddWithValue("@data", A.DatabaseInit.Adesso())
                    cmd.Parameters.AddWithValue("@utente", A.DatabaseInit.CurrentUser)
                    cmd.Parameters.AddWithValue("@note", note.Trim())
                    cmd.Parameters.AddWithValue("@id", produzioneID)
                    cmd.ExecuteNonQuery()
                End Using
                tr.Commit()
            End Using
        End Using
    End Sub

#End Region

#Region "Tabelle e dati dimostrativi"

    ''' <summary>Creates the warehouse tables when missing; runs on every start.</summary>
    Public Sub CreaTabelleMagazzino(conn As SqliteConnection)
        For Each sql As String In {
            "CREATE TABLE IF NOT EXISTS MagazzinoLotti (ID INTEGER PRIMARY KEY AUTOINCREMENT, RawMaterialID INTEGER NOT NULL, BatchCode TEXT NOT NULL, " &
                "Supplier TEXT NOT NULL DEFAULT '', ReceivedDate TEXT NOT NULL, ExpiryDate TEXT NOT NULL DEFAULT '', Notes TEXT NOT NULL DEFAULT '', " &
                "InitialKg REAL NOT NULL, ResidualKg REAL NOT NULL, Blocked INTEGER NOT NULL DEFAULT 0)",
            "CREATE INDEX IF NOT EXISTS IX_MagazzinoLotti_RawMaterialID ON MagazzinoLotti (RawMaterialID)",
            "CREATE TABLE IF NOT EXISTS MagazzinoMovimenti (ID INTEGER PRIMARY KEY AUTOINCREMENT, Data TEXT NOT NULL, Causale TEXT NOT NULL, " &
                "RawMaterialID INTEGER NOT NULL, LottoID INTEGER NOT NULL, BatchCode TEXT NOT NULL DEFAULT '', Kg REAL NOT NULL, " &
                "Riferimento TEXT NOT NULL DEFAULT '', ProduzioneID INTEGER NOT NULL DEFAULT 0, Utente TEXT NOT NULL DEFAULT '', Note TEXT NOT NULL DEFAULT '')",
            "CREATE INDEX IF NOT EXISTS IX_MagazzinoMovimenti_LottoID ON MagazzinoMovimenti (LottoID)",
            "CREATE TABLE IF NOT EXISTS MagazzinoScorte (RawMaterialID INTEGER PRIMARY KEY, ScortaMinimaKg REAL NOT NULL DEFAULT 0)",
            "CREATE TABLE IF NOT EXISTS Produzioni (ID INTEGER PRIMARY KEY AUTOINCREMENT, CodiceLotto TEXT NOT NULL UNIQUE, Data TEXT NOT NULL, " &
                "FormulaID INTEGER NOT NULL, CodiceFormula TEXT NOT NULL DEFAULT '', NomeFormula TEXT NOT NULL DEFAULT '', Versione INTEGER NOT NULL DEFAULT 1, " &
                "QuantitaKg REAL NOT NULL, Utente TEXT NOT NULL DEFAULT '', Note TEXT NOT NULL DEFAULT '', Stato TEXT NOT NULL DEFAULT '', " &
                "DataAnnullamento TEXT NOT NULL DEFAULT '', UtenteAnnullamento TEXT NOT NULL DEFAULT '', NoteAnnullamento TEXT NOT NULL DEFAULT '')",
            "CREATE TABLE IF NOT EXISTS ProduzioniConsumi (ID INTEGER PRIMARY KEY AUTOINCREMENT, ProduzioneID INTEGER NOT NULL, RawMaterialID INTEGER NOT NULL, " &
                "LottoID INTEGER NOT NULL DEFAULT 0, BatchCode TEXT NOT NULL DEFAULT '', Kg REAL NOT NULL)",
            "CREATE INDEX IF NOT EXISTS IX_ProduzioniConsumi_ProduzioneID ON ProduzioniConsumi (ProduzioneID)"}
            Using cmd As New SqliteCommand(sql, conn)
                cmd.ExecuteNonQuery()
            End Using
        Next
    End Sub

    ''' <summary>
    ''' Demo lots for the first demo materie (materials table caa.ccm.bJ, as DatabaseInit names it):
    ''' two lots each, one due soon and one later, so FEFO, the expiry warning and the stock states
    ''' show at once; the first materia also gets a minimum stock above its stock.
    ''' </summary>
    Public Sub CreaDatiDemoMagazzino(conn As SqliteConnection)
        Dim materie As New List(Of Integer)
        Using cmd As New SqliteCommand("SELECT ID FROM " & caa.ccm.bJ() & " ORDER BY ID LIMIT 6", conn)
            Using r = cmd.ExecuteReader()
                While r.Read()
                    materie.Add(LeggiIntero(r, "ID"))
                End While
            End Using
        End Using
        Using tr = conn.BeginTransaction()
            Dim oggi As Date = Date.Today
            For i As Integer = 0 To materie.Count - 1
                Dim id As Integer = materie(i)
                InserisciCarico(conn, tr, id, "DEMO-" & id.ToString(CultureInfo.InvariantCulture) & "-A", String.Empty, oggi.AddDays(-60).Add(Date.Now.TimeOfDay),
                                oggi.AddDays(20 + i * 5), 25 + i * 5, String.Empty)
                InserisciCarico(conn, tr, id, "DEMO-" & id.ToString(CultureInfo.InvariantCulture) & "-B", String.Empty, oggi.AddDays(-10).Add(Date.Now.TimeOfDay),
                                If(i Mod 3 = 2, CType(Nothing, Date?), oggi.AddMonths(12)), 50 + i * 10, String.Empty)
            Next
            If materie.Count > 0 Then ScriviScortaMinima(conn, tr, materie(0), 100)
            tr.Commit()
        End Using
    End Sub

#End Region

End Module
