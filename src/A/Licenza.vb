' Decides whether the program runs under a signed license document or under a trial, and enforces
' record-count limits from that result. StatoAttuale caches the result of Carica, which checks the
' stored document with Verifica. When the document is absent or invalid, Carica falls back to
' LicenzaBase, a trial built from a signed date interval kept both in a file and in the
' current-user registry. Importa checks a new document, stores it only when it comes out active,
' then calls Ricarica to refresh the cache. PuoAggiungere, Limite and Conteggio compare database
' row counts against the cached state's limits and warn the user through message boxes.
Imports MacroMix
Imports MacroMix.Dati
Imports System.Text
Imports System.Text.Json
Imports System.Security.Cryptography

Namespace Global.A
    ''' <summary>Gestione licenza: verifica offline di un documento firmato ECDSA e periodo di prova di 30 giorni al primo avvio.</summary>
    Module Licenza
        ''' <summary>Chiave pubblica ECDSA P-256 (DER, base64).</summary>
        Public Const ChiavePubblica As String = "MFkwEwYHKoZIzj0CAQYIKoZIzj0DAQcDQgAEb5aMYBmxyeiqEQGy1IVwaoDiNaBwZOrtLVQ6N3878KNr4Ia4F20W8ITzoyOX9oB7Pi6gf95FEKMfVYIo6AOQqg=="
        ''' <summary>Giorni del periodo di prova.</summary>
        Public Const GiorniProva As Integer = 30
        ''' <summary>
        ''' Trial limits copied into the trial state by LicenzaBase and shown in the trial notice; a
        ''' signed document supplies its own limits instead.
        ''' </summary>
        Public Const LimiteProvaElementi As Integer = 3
        Public Const LimiteProvaRaccolte As Integer = 10
        Public Const LimiteProvaAltri As Integer = 50
        ''' <summary>Stato della licenza calcolato una volta per processo.</summary>
        Private statoCorrente As StatoLicenza
        ''' <summary>Evita di mostrare piu' volte l'avviso di licenza.</summary>
        Private avvisoMostrato As Boolean
        ''' <summary>Data di questa versione del programma.</summary>
        Public ReadOnly DataVersione As Date = New Date(2026, 11, 13)

        ''' <summary>Cartella in cui risiedono documento e stato della prova.</summary>
        Private Function CartellaLicenza() As String
            ' The license files sit in a subfolder next to the database file, so they move with
            ' DbPath.
            Return IO.Path.Combine(IO.Path.GetDirectoryName(A.DatabaseInit.DbPath), caa.ccm.aHn())
        End Function

        ''' <summary>Percorso del documento firmato importato.</summary>
        Public Function PercorsoLicenza() As String
            Return IO.Path.Combine(CartellaLicenza(), caa.ccm.aHO())
        End Function

        ''' <summary>Percorso del file con l'intervallo di utilizzo della prova.</summary>
        Private Function PercorsoProva() As String
            Return IO.Path.Combine(CartellaLicenza(), caa.ccm.aHo())
        End Function

        ''' <summary>Identificativo della macchina, in cinque gruppi di quattro cifre esadecimali.</summary>
        Public Function IdMacchina() As String
            ' The id is a hash of the machine identifier, so a document listing it stays valid
            ' only where the same identifier is read.
            Dim esadecimale As String
            Dim id As String = caa.ccm.Bv()
            Dim hash As Byte()
            Try
                ' Reads through the 64-bit registry view so a 32-bit process sees the same value
                ' as a 64-bit one.
                Using baseRegistro As Microsoft.Win32.RegistryKey = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry64)
                    Using chiave As Microsoft.Win32.RegistryKey = baseRegistro.OpenSubKey(caa.ccm.aHP())
                        If chiave IsNot Nothing Then
                            id = Convert.ToString(chiave.GetValue(caa.ccm.aHp()))
                        End If
                    End Using
                End Using
            Catch ex As Exception
            End Try
            ' A missing key, missing value or any registry exception leaves id at its default, so
            ' the machine name is used instead.
            If String.IsNullOrWhiteSpace(id) Then
                id = Environment.MachineName
            End If
            ' Trimming and lower-casing first make the hash insensitive to case and surrounding
            ' spaces in the source identifier.
            hash = SHA256.Create().ComputeHash(Encoding.UTF8.GetBytes(caa.ccm.aHQ() & id.Trim().ToLowerInvariant()))
            ' BitConverter gives uppercase hex pairs joined by dashes; removing the dashes and
            ' taking 20 characters keeps the first 10 hash bytes.
            esadecimale = BitConverter.ToString(hash).Replace("-", "").Substring(0, 20)
            ' The 20 characters become five 4-character groups; for example, hex starting
            ' "0123456789ABCDEF0123" gives "0123", "4567", "89AB", "CDEF", "0123" joined by the
            ' separator.
            Return String.Join(caa.ccm.[on](), Enumerable.Range(0, 5).Select(Function(indice As Integer) esadecimale.Substring(indice * 4, 4)))
        End Function

        ''' <summary>Tiene solo lettere e cifre, in maiuscolo.</summary>
        Private Function Normalizza(testo As String) As String
            ' Used to compare machine ids while ignoring separators and case; for example,
            ' "ab12-cd34" and "AB12CD34" both become "AB12CD34".
            Dim valore As String = testo
            If testo Is Nothing Then
                valore = caa.ccm.Bv()
            End If
            Return New String(valore.Where(Function(carattere As Char) Char.IsLetterOrDigit(carattere)).ToArray()).ToUpperInvariant()
        End Function

        ''' <summary>Stato della licenza, calcolato al primo uso.</summary>
        Public Function StatoAttuale() As StatoLicenza
            ' The state is computed once and reused until Ricarica replaces it, so file, registry
            ' and date checks are not repeated on every call.
            If statoCorrente Is Nothing Then
                Ricarica()
            End If
            Return statoCorrente
        End Function

        ''' <summary>Ricalcola lo stato della licenza.</summary>
        Public Sub Ricarica()
            ' Called after a successful import so later calls see the new document instead of the
            ' cached trial.
            statoCorrente = Carica()
        End Sub

        ''' <summary>Carica e verifica il documento firmato, oppure ricade sulla licenza di prova.</summary>
        Private Function Carica() As StatoLicenza
            Dim percorso As String = PercorsoLicenza()
            ' With no stored document, the trial is the only possible state.
            If Not IO.File.Exists(percorso) Then Return LicenzaBase()
            Dim letta As StatoLicenza
            Try
                letta = Verifica(IO.File.ReadAllText(percorso, Encoding.UTF8))
            Catch ex As Exception
                ' Any read or decoding failure yields NonValida, which then falls through to the
                ' trial below.
                letta = New StatoLicenza With {.Stato = TipoStato.NonValida, .Messaggio = MacroMix.Traduzioni.Trad(caa.ccm.aHq())}
            End Try
            ' Scaduta and AggiornamentiScaduti are returned as they are rather than downgraded to
            ' trial. An expired document therefore blocks Attiva() even when trial days remain.
            If letta.Stato = TipoStato.Attiva OrElse letta.Stato = TipoStato.AggiornamentiScaduti OrElse letta.Stato = TipoStato.Scaduta Then Return letta
            Dim base As StatoLicenza = LicenzaBase()
            ' For a rejected document the user sees why it failed, followed by the trial message.
            base.Messaggio = letta.Messaggio & caa.ccm.dw() & base.Messaggio
            Return base
        End Function

        ''' <summary>Verifica la firma del documento e ne legge i dati: macchine ammesse, scadenza e aggiornamenti coperti.</summary>
        Public Function Verifica(testo As String) As StatoLicenza
            ' The result starts as NonValida, and every early return below keeps that state; only
            ' the final step sets Attiva.
            Dim risultato As New StatoLicenza With {.Stato = TipoStato.NonValida}
            ' When the embedded key begins with this fixed prefix, every document is rejected
            ' before any parsing.
            If ChiavePubblica.StartsWith(caa.ccm.aHr(), StringComparison.Ordinal) Then
                risultato.Messaggio = MacroMix.Traduzioni.Trad(caa.ccm.aHS())
                Return risultato
            End If
            Dim dati As Byte(), firma As Byte()
            Try
                ' The outer JSON holds two base64 strings: the payload and its signature. A
                ' missing property, a non-string value or bad base64 throws and is reported as one
                ' error.
                Using documento As JsonDocument = JsonDocument.Parse(testo)
                    Dim elemento As JsonElement = documento.RootElement
                    elemento = elemento.GetProperty(caa.ccm.aHs())
                    dati = Convert.FromBase64String(elemento.GetString())
                    elemento = documento.RootElement
                    elemento = elemento.GetProperty(caa.ccm.aHT())
                    firma = Convert.FromBase64String(elemento.GetString())
                End Using
            Catch ex As Exception
                risultato.Messaggio = MacroMix.Traduzioni.Trad(caa.ccm.aHt())
                Return risultato
            End Try
            Try
                ' Mono has no ECDsa: the same P-256 check (r||s over the payload) runs through BouncyCastle.
                Dim verificatore As Org.BouncyCastle.Crypto.ISigner = Org.BouncyCastle.Security.SignerUtilities.GetSigner("SHA-256withPLAIN-ECDSA")
                ' Init with False puts the signer in verification mode; the key bytes are a DER
                ' SubjectPublicKeyInfo decoded from ChiavePubblica.
                verificatore.Init(False, Org.BouncyCastle.Security.PublicKeyFactory.CreateKey(Convert.FromBase64String(ChiavePubblica)))
                verificatore.BlockUpdate(dati, 0, dati.Length)
                ' The signature is checked over the exact decoded payload bytes before any
                ' field is read, so no value ever comes from unsigned data. The PLAIN-ECDSA signer
                ' expects the signature as r followed by s (IEEE P1363), which is 64 bytes for
                ' P-256.
                If Not verificatore.VerifySignature(firma) Then
                    risultato.Messaggio = MacroMix.Traduzioni.Trad(caa.ccm.aHU())
                    Return risultato
                End If
            Catch ex As Exception
                ' A malformed key or a signature of unexpected length can throw here; this case
                ' gets its own message, separate from a plain mismatch.
                risultato.Messaggio = MacroMix.Traduzioni.Trad(caa.ccm.aHu())
                Return risultato
            End Try
            Try
                ' The signed bytes themselves are parsed as the JSON payload, so the fields read
                ' below are exactly what was signed.
                Using documento As JsonDocument = JsonDocument.Parse(New ReadOnlyMemory(Of Byte)(dati))
                    Dim radice As JsonElement = documento.RootElement
                    ' The payload must declare the expected type value, so a document signed for
                    ' another purpose is rejected even though its signature is good.
                    If LeggiTesto(radice, caa.ccm.aHV()) <> caa.ccm.aHv() Then
                        risultato.Messaggio = MacroMix.Traduzioni.Trad(caa.ccm.aHW())
                        Return risultato
                    End If
                    risultato.IdLicenza = LeggiTesto(radice, caa.ccm.aHw())
                    risultato.Intestatario = LeggiTesto(radice, caa.ccm.aHX())
                    risultato.Edizione = LeggiTesto(radice, caa.ccm.aHx())
                    ' An absent or unparseable date reads as Nothing, and the expiry and update
                    ' checks below skip a Nothing value.
                    risultato.DataEmissione = LeggiData(radice, caa.ccm.aHY())
                    risultato.AggiornamentiFino = LeggiData(radice, caa.ccm.aHy())
                    risultato.Scadenza = LeggiData(radice, caa.ccm.aHZ())
                    ' Missing limits read as 0, which PuoAggiungere treats as unlimited.
                    risultato.LimiteElementi = LeggiIntero(radice, caa.ccm.aHz())
                    risultato.LimiteRaccolte = LeggiIntero(radice, caa.ccm.ahA())
                    risultato.LimiteAltri = LeggiIntero(radice, caa.ccm.aha())
                    Dim macchine As JsonElement
                    If radice.TryGetProperty(caa.ccm.ahB(), macchine) AndAlso macchine.ValueKind = JsonValueKind.Array Then
                        For Each voce As JsonElement In macchine.EnumerateArray()
                            ' Non-string entries in the machine list are ignored.
                            If voce.ValueKind = JsonValueKind.String Then risultato.Macchine.Add(voce.GetString())
                        Next
                    End If
                End Using
            Catch ex As Exception
                ' Any failure while reading the payload makes the whole document NonValida.
                risultato.Messaggio = MacroMix.Traduzioni.Trad(caa.ccm.ahb())
                Return risultato
            End Try
            ' documento legato ad altre macchine: non attiva
            If risultato.Macchine.Count > 0 AndAlso Not risultato.Macchine.Any(Function(macchina As String) Normalizza(macchina) = Normalizza(IdMacchina())) Then
                risultato.Stato = TipoStato.NonValida
                risultato.Messaggio = MacroMix.Traduzioni.Trad(caa.ccm.ahC())
                Return risultato
            End If
            ' Today is compared with a strict greater-than, so the expiry day itself still counts
            ' as valid: expiry on day D is active on D and Scaduta from D+1.
            If risultato.Scadenza.HasValue AndAlso Date.Today > risultato.Scadenza.Value Then
                risultato.Stato = TipoStato.Scaduta
                risultato.Messaggio = MacroMix.Traduzioni.Trad(caa.ccm.ahc()) & risultato.Scadenza.Value.ToString(caa.ccm.zM(), Globalization.CultureInfo.InvariantCulture) & MacroMix.Traduzioni.Trad(caa.ccm.ahD())
                Return risultato
            End If
            ' versione successiva alla fine degli aggiornamenti coperti
            If risultato.AggiornamentiFino.HasValue AndAlso DataVersione > risultato.AggiornamentiFino.Value Then
                risultato.Stato = TipoStato.AggiornamentiScaduti
                risultato.Messaggio = MacroMix.Traduzioni.Trad(caa.ccm.ahd()) & DataVersione.ToString(caa.ccm.zM(), Globalization.CultureInfo.InvariantCulture) & MacroMix.Traduzioni.Trad(caa.ccm.ahE()) & risultato.AggiornamentiFino.Value.ToString(caa.ccm.zM(), Globalization.CultureInfo.InvariantCulture) & MacroMix.Traduzioni.Trad(caa.ccm.ahe())
                Return risultato
            End If
            risultato.Stato = TipoStato.Attiva
            risultato.Messaggio = MacroMix.Traduzioni.Trad(caa.ccm.ahF())
            Return risultato
        End Function

        ''' <summary>Legge una proprieta' di testo, vuota se assente.</summary>
        Private Function LeggiTesto(elemento As JsonElement, nome As String) As String
            Dim valore As JsonElement
            ' Missing or non-string properties return the same default value used elsewhere for
            ' empty text, so callers never get Nothing.
            If Not elemento.TryGetProperty(nome, valore) OrElse valore.ValueKind <> JsonValueKind.String Then Return caa.ccm.Bv()
            Return valore.GetString()
        End Function

        ''' <summary>Legge una proprieta' intera non negativa, 0 se assente.</summary>
        Private Function LeggiIntero(elemento As JsonElement, nome As String) As Integer
            Dim valore As JsonElement, numero As Integer
            ' A non-number, a fraction or a value outside Int32 range reads as 0; negatives are
            ' clamped to 0 below.
            If Not elemento.TryGetProperty(nome, valore) OrElse valore.ValueKind <> JsonValueKind.Number OrElse Not valore.TryGetInt32(numero) Then Return 0
            Return Math.Max(0, numero)
        End Function

        ''' <summary>Legge una proprieta' data, Nothing se assente o non valida.</summary>
        Private Function LeggiData(elemento As JsonElement, nome As String) As Date?
            Dim testo As String = LeggiTesto(elemento, nome), data As Date
            ' Only the exact format given by zM() in the invariant culture is accepted, the same
            ' format used to write dates in messages and intervals.
            If testo <> caa.ccm.Bv() AndAlso Date.TryParseExact(testo, caa.ccm.zM(), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, data) Then Return data
            Return Nothing
        End Function

        ''' <summary>Importa un documento firmato; restituisce un testo vuoto se riuscito, altrimenti il messaggio d'errore.</summary>
        Public Function Importa(percorso As String) As String
            Try
                ' Files over 64 KiB are refused before they are read.
                If (New IO.FileInfo(percorso)).Length > 65536 Then Return MacroMix.Traduzioni.Trad(caa.ccm.ahf())
                Dim testo As String = IO.File.ReadAllText(percorso, Encoding.UTF8)
                Dim verificata As StatoLicenza = Verifica(testo)
                ' Only a document that checks as Attiva is saved; expired or out-of-coverage
                ' documents return their message and leave the stored one untouched.
                If verificata.Stato <> TipoStato.Attiva Then Return verificata.Messaggio
                IO.Directory.CreateDirectory(CartellaLicenza())
                ' Written as UTF-8 without a byte-order mark and read back as UTF-8 by Carica.
                IO.File.WriteAllText(PercorsoLicenza(), testo, New Text.UTF8Encoding(False))
                ' Refreshes the cached state so the new document takes effect at once.
                Ricarica()
                Return caa.ccm.Bv()
            Catch ex As Exception
                ' Any exception becomes a message made of a fixed prefix plus the exception text,
                ' never a thrown error.
                Return MacroMix.Traduzioni.Trad(caa.ccm.ahG()) & ex.Message
            End Try
        End Function

        ''' <summary>Licenza di prova, calcolata dal primo avvio registrato su file e nel registro.</summary>
        Private Function LicenzaBase() As StatoLicenza
            ' Owner and edition both use the same translated text, and the limits come from the
            ' trial constants.
            Dim risultato As New StatoLicenza With {
                .Stato = TipoStato.Prova,
                .Intestatario = MacroMix.Traduzioni.Trad(caa.ccm.ahg()),
                .Edizione = MacroMix.Traduzioni.Trad(caa.ccm.ahg()),
                .LimiteElementi = LimiteProvaElementi,
                .LimiteRaccolte = LimiteProvaRaccolte,
                .LimiteAltri = LimiteProvaAltri}
            ' When no record exists, start and end both default to today, so the first run begins
            ' a full trial and saves it.
            Dim oggi As Date = Date.Today, inizio As Date = oggi, fine As Date = oggi, manomesso As Boolean = False
            Dim dalFile As String, dalRegistro As String
            Dim intervalli As List(Of Tuple(Of Date, Date))
            Dim letturaInizio As Date, letturaFine As Date
            Try
                dalFile = Nothing
                dalRegistro = Nothing
                If IO.File.Exists(PercorsoProva()) Then dalFile = IO.File.ReadAllText(PercorsoProva())
                Using chiave As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(caa.ccm.ahH())
                    If chiave IsNot Nothing Then dalRegistro = TryCast(chiave.GetValue(caa.ccm.ahh()), String)
                End Using
                intervalli = New List(Of Tuple(Of Date, Date))
                ' File and registry copies are read separately, so deleting one copy alone does
                ' not reset the trial.
                For Each registrato As String In New String() {dalFile, dalRegistro}
                    If String.IsNullOrWhiteSpace(registrato) Then Continue For
                    ' A non-blank record that fails the format, signature or date check marks the
                    ' trial as tampered.
                    If LeggiIntervallo(registrato, letturaInizio, letturaFine) Then intervalli.Add(Tuple.Create(letturaInizio, letturaFine)) Else manomesso = True
                Next
                If intervalli.Count > 0 Then
                    ' The earliest start and latest end across both copies are kept, so the
                    ' longest recorded use wins.
                    inizio = intervalli.Min(Function(intervallo As Tuple(Of Date, Date)) intervallo.Item1)
                    fine = intervalli.Max(Function(intervallo As Tuple(Of Date, Date)) intervallo.Item2)
                End If
                If Not manomesso Then
                    ' orologio riportato indietro
                    If oggi < fine.AddDays(-1) Then manomesso = True
                    If Not manomesso Then
                        ' The end only moves forward, and both stores are rewritten with the
                        ' merged interval on every check that passes.
                        Dim ultimo As Date = If(oggi > fine, oggi, fine)
                        SalvaIntervallo(inizio, ultimo)
                    End If
                End If
            Catch ex As Exception
            End Try
            If manomesso Then
                risultato.Stato = TipoStato.ProvaScaduta
                risultato.Messaggio = MacroMix.Traduzioni.Trad(caa.ccm.ahI())
                Return risultato
            End If
            ' Dates are midnight values, so the difference is whole days; start day D gives 30 on
            ' D, 18 on D+12 and 0 from D+30, clamped at 0.
            risultato.GiorniRimasti = Math.Max(0, GiorniProva - CInt((oggi - inizio).TotalDays))
            If risultato.GiorniRimasti <= 0 Then
                risultato.Stato = TipoStato.ProvaScaduta
                risultato.Messaggio = MacroMix.Traduzioni.Trad(caa.ccm.ahi())
            Else
                risultato.Messaggio = MacroMix.Traduzioni.Trad(caa.ccm.ahJ()) & risultato.GiorniRimasti.ToString() & MacroMix.Traduzioni.Trad(caa.ccm.zo()) & MacroMix.Traduzioni.Trad(caa.ccm.ahj())
            End If
            Return risultato
        End Function

        ''' <summary>Chiave di integrita' degli intervalli, legata alla macchina.</summary>
        Private Function ChiaveIntegrita() As Byte()
            ' The HMAC key depends on the machine id, so an interval record copied from another
            ' machine fails verification and counts as tampering.
            Return SHA256.Create().ComputeHash(Encoding.UTF8.GetBytes(caa.ccm.ahK() & IdMacchina()))
        End Function

        ''' <summary>Firma HMAC di un intervallo.</summary>
        Private Function FirmaIntervallo(testo As String) As String
            ' Produces uppercase hex without dashes; LeggiIntervallo compares it ignoring case.
            Return BitConverter.ToString(New HMACSHA256(ChiaveIntegrita()).ComputeHash(Encoding.UTF8.GetBytes(testo))).Replace("-", "")
        End Function

        ''' <summary>Legge un intervallo registrato; vero se la firma corrisponde e le date sono valide.</summary>
        Private Function LeggiIntervallo(testo As String, ByRef inizio As Date, ByRef fine As Date) As Boolean
            ' A record is start, end and signature; exactly three pipe-separated parts are
            ' required.
            Dim parti() As String = testo.Trim().Split("|"c)
            If parti.Length <> 3 Then Return False
            ' The signed text is rebuilt with the same joiner SalvaIntervallo uses, so saved
            ' records only read back when that joiner is the pipe character split on above.
            If Not String.Equals(FirmaIntervallo(parti(0) & caa.ccm.ahk() & parti(1)), parti(2), StringComparison.OrdinalIgnoreCase) Then Return False
            Return Date.TryParseExact(parti(0), caa.ccm.zM(), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, inizio) AndAlso Date.TryParseExact(parti(1), caa.ccm.zM(), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, fine)
        End Function

        ''' <summary>Salva l'intervallo firmato su file e nel registro.</summary>
        Private Sub SalvaIntervallo(inizio As Date, fine As Date)
            ' Both dates are written in the format LeggiIntervallo parses, and the signature
            ' covers only the two dates and the joiner.
            Dim testo As String = inizio.ToString(caa.ccm.zM(), Globalization.CultureInfo.InvariantCulture) & caa.ccm.ahk() & fine.ToString(caa.ccm.zM(), Globalization.CultureInfo.InvariantCulture)
            Dim registrato As String = testo & caa.ccm.ahk() & FirmaIntervallo(testo)
            ' File and registry writes fail independently, so one store can update when the other
            ' cannot.
            Try
                IO.Directory.CreateDirectory(CartellaLicenza())
                IO.File.WriteAllText(PercorsoProva(), registrato)
            Catch ex As Exception
            End Try
            Try
                Using chiave As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(caa.ccm.ahH())
                    chiave.SetValue(caa.ccm.ahh(), registrato)
                End Using
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>Vero se la licenza e' attiva o in prova.</summary>
        Public Function Attiva() As Boolean
            ' Only Attiva and Prova allow work; Scaduta, AggiornamentiScaduti, ProvaScaduta and
            ' NonValida all return False.
            Dim stato As TipoStato = StatoAttuale().Stato
            Return stato = TipoStato.Attiva OrElse stato = TipoStato.Prova
        End Function

        ''' <summary>Descrizione leggibile dello stato della licenza.</summary>
        Public Function Descrizione() As String
            Dim corrente As StatoLicenza = StatoAttuale()
            Select Case corrente.Stato
                Case TipoStato.Attiva
                    ' The owner is appended only when it differs from the default empty value.
                    Return MacroMix.Traduzioni.Trad(caa.ccm.ahL()) & If(corrente.Intestatario <> caa.ccm.Bv(), MacroMix.Traduzioni.Trad(caa.ccm.ahl()) & corrente.Intestatario, caa.ccm.Bv())
                Case TipoStato.Prova
                    Return MacroMix.Traduzioni.Trad(caa.ccm.ahM()) & corrente.GiorniRimasti.ToString() & MacroMix.Traduzioni.Trad(caa.ccm.zo())
                Case TipoStato.ProvaScaduta
                    Return MacroMix.Traduzioni.Trad(caa.ccm.ahm())
                Case TipoStato.Scaduta
                    Return MacroMix.Traduzioni.Trad(caa.ccm.ahN())
                Case TipoStato.AggiornamentiScaduti
                    Return MacroMix.Traduzioni.Trad(caa.ccm.ahn())
                Case Else
                    Return MacroMix.Traduzioni.Trad(caa.ccm.ahO())
            End Select
        End Function

        ''' <summary>Colore del messaggio di stato della licenza.</summary>
        Public Function Colore() As Color
            Select Case StatoAttuale().Stato
                ' Attiva and Prova each have their own colour; every other state shares the third.
                Case TipoStato.Attiva : Return Color.FromArgb(46, 125, 50)
                Case TipoStato.Prova : Return Color.FromArgb(190, 110, 0)
                Case Else : Return Color.FromArgb(192, 57, 43)
            End Select
        End Function

        ''' <summary>Limite concesso per il tipo indicato (0 = nessun limite).</summary>
        Public Function Limite(tipo As TipoLimite) As Integer
            Dim corrente As StatoLicenza = StatoAttuale()
            Select Case tipo
                Case TipoLimite.Elementi : Return corrente.LimiteElementi
                Case TipoLimite.Raccolte : Return corrente.LimiteRaccolte
                ' Every type other than Elementi and Raccolte maps to the Altri limit.
                Case Else : Return corrente.LimiteAltri
            End Select
        End Function

        ''' <summary>Numero di registrazioni presenti per il tipo indicato.</summary>
        Public Function Conteggio(tipo As TipoLimite) As Integer
            Dim query As String
            Select Case tipo
                ' Each type picks one fixed scalar query; a new connection is opened and closed on
                ' every call.
                Case TipoLimite.Elementi : query = caa.ccm.aho()
                Case TipoLimite.Raccolte : query = caa.ccm.ahP()
                Case Else : query = caa.ccm.ahp()
            End Select
            Using connessione As New SqliteConnection(A.DatabaseInit.ConnectionString)
                connessione.Open()
                Using comando As New SqliteCommand(query, connessione)
                    Return Convert.ToInt32(comando.ExecuteScalar())
                End Using
            End Using
        End Function

        ''' <summary>Nome del limite da mostrare all'utente.</summary>
        Public Function NomeLimite(tipo As TipoLimite) As String
            Select Case tipo
                Case TipoLimite.Elementi : Return MacroMix.Traduzioni.Trad(caa.ccm.ahQ())
                Case TipoLimite.Raccolte : Return MacroMix.Traduzioni.Trad(caa.ccm.ahq())
                Case Else : Return MacroMix.Traduzioni.Trad(caa.ccm.ahR())
            End Select
        End Function

        ''' <summary>Vero se si possono aggiungere registrazioni; altrimenti avvisa l'utente.</summary>
        Public Function PuoAggiungere(tipo As TipoLimite, Optional quanti As Integer = 1, Optional idPadre As Integer = 0) As Boolean
            ' For an inactive license the user sees the state's own message plus a fixed hint, and
            ' nothing is counted.
            If Not Attiva() Then
                MessageBox.Show(StatoAttuale().Messaggio & caa.ccm.ni() & MacroMix.Traduzioni.Trad(caa.ccm.ahr()) & caa.ccm.cJ() & MacroMix.Traduzioni.Trad(caa.ccm.ahS()), MacroMix.Traduzioni.Trad(caa.ccm.zi()), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If
            Dim massimo As Integer = Limite(tipo)
            ' A limit of 0 means no limit, which is what a signed document without limit fields
            ' gives.
            If massimo <= 0 Then Return True
            Dim presenti As Integer
            ' With a parent id, Elementi are counted only under that parent through a
            ' parameterized query, so the limit applies per parent rather than overall.
            If tipo = TipoLimite.Elementi AndAlso idPadre > 0 Then
                Using connessione As New SqliteConnection(A.DatabaseInit.ConnectionString)
                    connessione.Open()
                    Using comando As New SqliteCommand(caa.ccm.ahs(), connessione)
                        comando.Parameters.AddWithValue(caa.ccm.Cr(), idPadre)
                        presenti = Convert.ToInt32(comando.ExecuteScalar())
                    End Using
                End Using
            Else
                presenti = Conteggio(tipo)
            End If
            ' The rows about to be added count too: with limit 3 and 2 present, adding 1 passes (3
            ' <= 3) but adding 2 is refused (4 > 3).
            If presenti + quanti <= massimo Then Return True
            MessageBox.Show(MacroMix.Traduzioni.Trad(caa.ccm.ahT()) & massimo.ToString() & caa.ccm.dw() & NomeLimite(tipo) & MacroMix.Traduzioni.Trad(caa.ccm.aht()) & presenti.ToString() & MacroMix.Traduzioni.Trad(caa.ccm.ahU()) & caa.ccm.ni() & MacroMix.Traduzioni.Trad(caa.ccm.ahu()), MacroMix.Traduzioni.Trad(caa.ccm.ahV()), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End Function

        ''' <summary>Mostra una sola volta l'avviso sullo stato della licenza, se non e' attiva.</summary>
        Public Sub MostraAvviso(finestra As IWin32Window)
            If avvisoMostrato Then Exit Sub
            ' The flag is set before the state check, so even when the license is active no later
            ' call shows the notice in this process.
            avvisoMostrato = True
            Dim corrente As StatoLicenza = StatoAttuale()
            If corrente.Stato = TipoStato.Attiva Then Exit Sub
            Dim testo As String = corrente.Messaggio
            If corrente.Stato = TipoStato.Prova Then
                ' The trial notice lists the trial constants, not the limits stored in the state.
                testo = testo & caa.ccm.ni() & MacroMix.Traduzioni.Trad(caa.ccm.ahv()) & LimiteProvaElementi.ToString() & MacroMix.Traduzioni.Trad(caa.ccm.ahW()) & LimiteProvaRaccolte.ToString() & MacroMix.Traduzioni.Trad(caa.ccm.ahw()) & LimiteProvaAltri.ToString() & MacroMix.Traduzioni.Trad(caa.ccm.ahX()) & caa.ccm.cJ() & MacroMix.Traduzioni.Trad(caa.ccm.ahx())
            Else
                testo = testo & caa.ccm.ni() & MacroMix.Traduzioni.Trad(caa.ccm.ahY()) & caa.ccm.cJ() & MacroMix.Traduzioni.Trad(caa.ccm.ahy())
            End If
            MessageBox.Show(finestra, testo, MacroMix.Traduzioni.Trad(caa.ccm.ahZ()), MessageBoxButtons.OK, If(corrente.Stato = TipoStato.Prova, MessageBoxIcon.Information, MessageBoxIcon.Warning))
        End Sub

        ''' <summary>Stato verificato della licenza.</summary>
        Public Class StatoLicenza

            Public Sub New()
                ' Defaults guarantee non-null text and an empty machine list, and NonValida is the
                ' starting state Verifica relies on.
                Stato = TipoStato.NonValida
                Messaggio = caa.ccm.Bv()
                IdLicenza = caa.ccm.Bv()
                Intestatario = caa.ccm.Bv()
                Edizione = caa.ccm.Bv()
                Macchine = New List(Of String)
            End Sub

            ''' <summary>Stato della licenza.</summary>
            Public Property Stato As TipoStato

            ''' <summary>Messaggio da mostrare all'utente.</summary>
            Public Property Messaggio As String

            Public Property IdLicenza As String

            Public Property Intestatario As String

            Public Property Edizione As String

            Public Property DataEmissione As Date?

            ''' <summary>Ultima data di versione coperta dagli aggiornamenti.</summary>
            Public Property AggiornamentiFino As Date?

            ''' <summary>Scadenza del documento firmato; Nothing se senza scadenza.</summary>
            Public Property Scadenza As Date?

            Public Property LimiteElementi As Integer

            Public Property LimiteRaccolte As Integer

            Public Property LimiteAltri As Integer

            ''' <summary>Macchine per cui il documento e' valido; vuota se generico.</summary>
            Public ReadOnly Property Macchine As List(Of String)

            ''' <summary>Giorni rimasti del periodo di prova.</summary>
            Public Property GiorniRimasti As Integer
        End Class

        ''' <summary>
        ''' Carica returns 0, 4 and 5 from a signed document, 1 and 2 come from the trial, and 3
        ''' marks a rejected document or a failed read.
        ''' </summary>
        Public Enum TipoStato As Integer
            Attiva = 0
            Prova = 1
            ProvaScaduta = 2
            NonValida = 3
            Scaduta = 4
            AggiornamentiScaduti = 5
        End Enum

        ''' <summary>
        ''' Selects which limit, count query and display name apply; any value besides Elementi and
        ''' Raccolte is handled as Altri.
        ''' </summary>
        Public Enum TipoLimite As Integer
            Elementi = 0
            Raccolte = 1
            Altri = 2
        End Enum
    End Module
End Namespace
