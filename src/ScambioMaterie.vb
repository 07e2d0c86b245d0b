' Moves raw-material records between the local SQLite database and a portable JSON package:
' Esporta writes selected rows plus optional safety data, and LeggiFile parses and checks a
' package back into a PacchettoMaterie. Import then takes two calls. Analizza validates each
' MateriaScambio against the live column types, normalizes its fields in place and classifies it
' against existing codes. The caller then picks an AzioneImport on each VoceImport and passes the
' list to Applica, which writes everything in one transaction and reports counts and warnings in a
' RisultatoImport. Every database step opens its own connection through ApriMaterie, and
' MappaCampi decides which columns travel in either direction.
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Text.Json
Imports MacroMix.Dati

''' <summary>
''' Esportazione e importazione di materie prime in pacchetti standard
''' (formato MMRM: JSON con versione, autore e impronta SHA-256), con
''' riconoscimento delle duplicazioni e quattro azioni di risoluzione.
''' I valori dei campi sono serializzati con tipi JSON nativi.
''' </summary>
Public Module ScambioMaterie

    ''' <summary>Nome interno del pacchetto (metadato di formato).</summary>
    Public Const NomeFormato As String = "MacroMix.RawMaterials"

    ''' <summary>Versione del formato di archiviazione supportata.</summary>
    Public Const VersioneFormato As Integer = 1

    ''' <summary>Estensione proposta per i pacchetti di materie prime.</summary>
    Public Const EstensioneFile As String = ".mmrm"

    ''' <summary>Filtro dialogo di salvataggio/apertura.</summary>
    Public Const FiltroFile As String = "MacroMix raw materials (*.mmrm)|*.mmrm" &
                                        "|JSON files (*.json)|*.json"

    ''' <summary>
    ''' Upper bound checked by LeggiFile before reading: 50 × 1024 × 1024 = 52,428,800 bytes, and a
    ''' file one byte longer is rejected without being parsed.
    ''' </summary>
    Private Const DimensioneMassima As Long = 50L * 1024L * 1024L

    ''' <summary>
    ''' Outcome of Analizza per package entry: Nuova when no local row has the code, Identica when
    ''' every comparable field matches, Diversa when at least one differs, and NonValida when field
    ''' conversion, a missing code or description, or a repeated code rejects it.
    ''' </summary>
    Public Enum StatoImport
        Nuova
        Identica
        Diversa
        NonValida
    End Enum

    ''' <summary>
    ''' Choice applied by Applica; Salta is the default on VoceImport and Analizza preselects
    ''' Importa only for Nuova entries, so overwriting or copying must be set by the caller.
    ''' </summary>
    Public Enum AzioneImport
        Salta
        Importa
        Sovrascrivi
        CopiaNuovoCodice
    End Enum

    Public Class MateriaScambio
        ''' <summary>
        ''' Keys compare case-insensitively, so two JSON fields differing only in case collapse into
        ''' one entry, and the later one wins in LeggiFile.
        ''' </summary>
        Public ReadOnly Property Campi As New Dictionary(Of String, Object)(
            StringComparer.OrdinalIgnoreCase)
        ''' <summary>
        ''' Left Nothing when the package entry carries no safety object; Applica then skips
        ''' ImportaSicurezza for it.
        ''' </summary>
        Public Property Sicurezza As SicurezzaScambio
        ''' <summary>
        ''' Analizza uses this as the duplicate key, both within the package and against local rows.
        ''' </summary>
        Public ReadOnly Property Codice As String
            Get
                Dim v As Object = Nothing
                ' A missing or null field yields the same fallback that Analizza tests for, so
                ' such an entry is flagged NonValida rather than matched against a local row.
                If Not Campi.TryGetValue(caa.ccm.mr(), v) OrElse v Is Nothing Then Return caa.ccm.Bv()
                Return System.Convert.ToString(v).Trim()
            End Get
        End Property
        Public ReadOnly Property Descrizione As String
            Get
                Dim v As Object = Nothing
                If Not Campi.TryGetValue(caa.ccm.mS(), v) OrElse v Is Nothing Then Return caa.ccm.Bv()
                Return System.Convert.ToString(v).Trim()
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Safety data carried per material; Pittogrammi and Frasi start empty and are filled by
    ''' LeggiSicurezza on export or by LeggiFile on import.
    ''' </summary>
    Public Class SicurezzaScambio
        Public Property SignalWord As String = caa.ccm.Bv()
        Public ReadOnly Property Pittogrammi As New List(Of String)
        Public ReadOnly Property Frasi As New List(Of String)
        Public Property Note As String = caa.ccm.Bv()
    End Class

    ''' <summary>
    ''' Result of LeggiFile: each header value is copied only when present with the expected JSON
    ''' type, otherwise it keeps its default.
    ''' </summary>
    Public Class PacchettoMaterie
        Public Property EsportatoDa As String = caa.ccm.Bv()
        Public Property EsportatoIl As String = caa.ccm.Bv()
        Public Property IncludeCosto As Boolean
        Public Property IncludeSicurezza As Boolean
        Public ReadOnly Property Materie As New List(Of MateriaScambio)
    End Class

    ''' <summary>
    ''' One per package entry from Analizza; Dettaglio holds the error text for NonValida or the
    ''' differing field names for Diversa.
    ''' </summary>
    Public Class VoceImport
        Public Property Materia As MateriaScambio
        ''' <summary>
        ''' Row id of the local material with the same code, set by Analizza only for existing
        ''' codes; it stays 0 for new ones, which makes Applica skip a Sovrascrivi.
        ''' </summary>
        Public Property IdEsistente As Integer
        Public Property Stato As StatoImport
        Public Property Dettaglio As String = caa.ccm.Bv()
        Public Property Azione As AzioneImport = AzioneImport.Salta
    End Class

    ''' <summary>
    ''' Counters from Applica: each entry it handles adds one to exactly one of the four counters.
    ''' </summary>
    Public Class RisultatoImport
        Public Property Importate As Integer
        Public Property Sovrascritte As Integer
        Public Property Copie As Integer
        Public Property Saltate As Integer
        Public ReadOnly Property Avvisi As New List(Of String)
    End Class

    ''' <summary>
    ''' Opens a new connection and runs one preparatory statement before handing it back; the caller
    ''' owns the connection and disposes it through Using, as every public method here does.
    ''' </summary>
    Private Function ApriMaterie() As SqliteConnection
        Dim conn As New SqliteConnection(A.DatabaseInit.ConnectionString)
        conn.Open()
        Using cmd As New SqliteCommand(caa.ccm.dr(), conn)
            cmd.ExecuteNonQuery()
        End Using
        Return conn
    End Function

    Private Function MappaCampi(conn As SqliteConnection) _
            As Dictionary(Of String, String)
        ' Maps column name to its upper-cased declared type, so VerificaSchema can test type names
        ' with a case-sensitive Contains.
        Dim mappa As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Using cmd As New SqliteCommand(caa.ccm.akY(), conn)
            Using r = cmd.ExecuteReader()
                While r.Read()
                    Dim nome = System.Convert.ToString(r(caa.ccm.nc()))
                    ' Two columns are kept out of the map; one of them is the id column read at
                    ' export and in Analizza, so row ids are never exported and any id field in a
                    ' package is dropped by VerificaSchema.
                    If Not String.Equals(nome, caa.ccm.mq(), StringComparison.OrdinalIgnoreCase) AndAlso
                       Not String.Equals(nome, caa.ccm.ms(), StringComparison.OrdinalIgnoreCase) Then
                        mappa(nome) = System.Convert.ToString(r(caa.ccm.aky())).ToUpperInvariant()
                    End If
                End While
            End Using
        End Using
        Return mappa
    End Function

    Private Function Impronta(b As Byte()) As String
        ' Hashes the exact bytes given, so LeggiFile must rehash a byte-identical compact
        ' serialization of the array, which Normalizza supplies.
        Dim digest = System.Security.Cryptography.SHA256.Create().ComputeHash(b)
        Dim sb As New StringBuilder()
        For Each x In digest
            sb.Append(x.ToString(caa.ccm.akZ(), CultureInfo.InvariantCulture))
        Next
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Re-serializes a parsed element with default, unindented writer options, matching how Esporta
    ''' produced the hashed bytes, so indentation in the saved file does not change the checksum.
    ''' </summary>
    Private Function Normalizza(el As JsonElement) As Byte()
        Using ms As New MemoryStream()
            Using w As New Utf8JsonWriter(ms)
                el.WriteTo(w)
            End Using
            Return ms.ToArray()
        End Using
    End Function

    ''' <summary>
    ''' Esporta le materie selezionate in un file JSON completo di
    ''' metadati di formato, autore dell'esportazione e somma di controllo
    ''' SHA-256 dei dati; la scrittura avviene tramite file temporaneo.
    ''' Il costo &#232; omesso quando includiCosto &#232; falso.
    ''' </summary>
    Public Function Esporta(ids As ICollection(Of Integer), includiCosto As Boolean,
                            includiSicurezza As Boolean, percorso As String) As Integer
        ' An empty or missing selection is rejected before any database work.
        If ids Is Nothing OrElse ids.Count = 0 Then
            Throw New InvalidOperationException(Traduzioni.Trad(caa.ccm.akz()))
        End If

        Dim dati As New DataTable()
        Dim mappa As Dictionary(Of String, String)
        Dim sicurezza As New Dictionary(Of Integer, SicurezzaScambio)
        ' The connection is closed before JSON writing starts; all rows and safety data are loaded
        ' into memory first.
        Using conn = ApriMaterie()
            mappa = MappaCampi(conn)
            ' The query loads every material row and the loop below filters by ids, so ids absent
            ' from the table are ignored and not counted.
            Using cmd As New SqliteCommand(caa.ccm.aLA(), conn)
                Using r = cmd.ExecuteReader()
                    dati.Load(r)
                End Using
            End Using
            ' Without includiSicurezza the dictionary stays empty and no safety objects are
            ' written.
            If includiSicurezza Then
                sicurezza = LeggiSicurezza(conn)
            End If
        End Using
        Dim numero As Integer = 0

        ' The material array is first written compactly into memory so its bytes can be hashed;
        ' the file then embeds the same array through a reparse.
        Dim documento As Byte()
        Using ms As New MemoryStream()
            Using w As New Utf8JsonWriter(ms)
                w.WriteStartArray()
                For Each riga As DataRow In dati.Rows
                    If ids.Contains(System.Convert.ToInt32(riga(caa.ccm.mq()))) Then
                        w.WriteStartObject()
                        w.WritePropertyName(caa.ccm.aLa())
                        w.WriteStartObject()
                        For Each key As String In mappa.Keys
                            ' Only mapped columns are written, and the cost column is skipped
                            ' unless includiCosto is set; a row with three mapped columns besides
                            ' cost exports three fields when includiCosto is False.
                            If includiCosto OrElse Not String.Equals(
                                    key, caa.ccm.nN(), StringComparison.OrdinalIgnoreCase) Then
                                w.WritePropertyName(key)
                                ScriviValore(w, riga(key))
                            End If
                        Next
                        w.WriteEndObject()
                        Dim fiches As SicurezzaScambio = Nothing
                        ' A selected material with no safety record gets no safety object at all,
                        ' not an empty one.
                        If includiSicurezza AndAlso
                                sicurezza.TryGetValue(System.Convert.ToInt32(riga(caa.ccm.mq())), fiches) Then
                            w.WritePropertyName(caa.ccm.aLB())
                            w.WriteStartObject()
                            w.WriteString(caa.ccm.aLb(), fiches.SignalWord)
                            w.WriteString(caa.ccm.aLC(), fiches.Note)
                            w.WritePropertyName(caa.ccm.aLc())
                            w.WriteStartArray()
                            For Each pitt As String In fiches.Pittogrammi
                                w.WriteStringValue(pitt)
                            Next
                            w.WriteEndArray()
                            w.WritePropertyName(caa.ccm.aLD())
                            w.WriteStartArray()
                            For Each fr As String In fiches.Frasi
                                w.WriteStringValue(fr)
                            Next
                            w.WriteEndArray()
                            w.WriteEndObject()
                        End If
                        w.WriteEndObject()
                        ' Counts only rows actually written, which is the value returned to the
                        ' caller.
                        numero += 1
                    End If
                Next
                w.WriteEndArray()
            End Using
            documento = ms.ToArray()
        End Using

        ' The package is written beside the target under a suffixed temporary name, so an existing
        ' file is replaced only after the new one is complete.
        Dim temp As String = percorso & caa.ccm.aKe()
        Try
            Using fs As FileStream = File.Create(temp)
                Using w As New Utf8JsonWriter(fs,
                        New JsonWriterOptions With {.Indented = True})
                    w.WriteStartObject()
                    w.WriteString(caa.ccm.aHV(), caa.ccm.aLd())
                    w.WriteNumber(caa.ccm.aLE(), VersioneFormato)
                    w.WriteString(caa.ccm.aLe(), If(A.DatabaseInit.CurrentUser, caa.ccm.Bv()))
                    w.WriteString(caa.ccm.aLF(), A.DatabaseInit.Adesso())
                    w.WriteBoolean(caa.ccm.aLf(), includiCosto)
                    w.WriteBoolean(caa.ccm.aLG(), includiSicurezza)
                    ' The checksum covers only the material array, not the metadata fields written
                    ' around it.
                    w.WriteString(caa.ccm.aLg(), Impronta(documento))
                    w.WritePropertyName(caa.ccm.aLH())
                    ' Copies the in-memory array into the indented output; LeggiFile recomputes
                    ' the hash from this element after parsing.
                    Using elenco = JsonDocument.Parse(documento)
                        elenco.RootElement.WriteTo(w)
                    End Using
                    w.WriteEndObject()
                End Using
            End Using
            ' net48 has no overwriting Move: the old file is deleted first.
            If File.Exists(percorso) Then File.Delete(percorso)
            File.Move(temp, percorso)
        Catch
            ' Any failure during writing or replacing removes the partial temporary file and
            ' rethrows the original exception.
            If File.Exists(temp) Then File.Delete(temp)
            Throw
        End Try

        Return numero
    End Function

    ''' <summary>
    ''' Maps database values to native JSON types: DBNull and Nothing become null, floating and
    ''' integer types become numbers, Boolean becomes 1 or 0, and anything else becomes an
    ''' invariant-culture string; LeggiValore reads these back.
    ''' </summary>
    Private Sub ScriviValore(w As Utf8JsonWriter, v As Object)
        If v Is Nothing OrElse v Is DBNull.Value Then
            w.WriteNullValue()
        Else
            If TypeOf v Is Double Then
                w.WriteNumberValue(CDbl(v))
            ElseIf TypeOf v Is Single Then
                w.WriteNumberValue(CDbl(v))
            ElseIf TypeOf v Is Long Then
                w.WriteNumberValue(CLng(v))
            ElseIf TypeOf v Is Integer Then
                w.WriteNumberValue(CInt(v))
            ElseIf TypeOf v Is Boolean Then
                w.WriteNumberValue(If(CBool(v), 1, 0))
            Else
                w.WriteStringValue(System.Convert.ToString(v, CultureInfo.InvariantCulture))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds safety data keyed by material id from two queries. The first supplies signal word,
    ''' note and a comma-separated pictogram list. The second adds phrases one row at a time and
    ''' creates an empty entry for ids missing from the first.
    ''' </summary>
    Private Function LeggiSicurezza(conn As SqliteConnection) _
            As Dictionary(Of Integer, SicurezzaScambio)
        Dim risultato As New Dictionary(Of Integer, SicurezzaScambio)
        ' Any exception ends reading and returns whatever was collected, so export proceeds with
        ' partial or no safety data.
        Try
            Using cmd As New SqliteCommand(caa.ccm.aLh(), conn)
                Using r = cmd.ExecuteReader()
                    While r.Read()
                        Dim s As New SicurezzaScambio() With {
                            .SignalWord = System.Convert.ToString(r(caa.ccm.aLI())),
                            .Note = System.Convert.ToString(r(caa.ccm.aLi()))}
                        ' Pieces are trimmed and blanks dropped, so "a, ,b" yields the two
                        ' pictograms a and b.
                        For Each p As String In System.Convert.ToString(
                                r(caa.ccm.aLJ())).Split(","c)
                            If p.Trim() <> caa.ccm.Bv() Then s.Pittogrammi.Add(p.Trim())
                        Next
                        risultato(System.Convert.ToInt32(r(caa.ccm.RA()))) = s
                    End While
                End Using
            End Using
            Using cmd As New SqliteCommand(caa.ccm.aLj(), conn)
                Using r = cmd.ExecuteReader()
                    While r.Read()
                        Dim id = System.Convert.ToInt32(r(caa.ccm.RA()))
                        Dim s As SicurezzaScambio = Nothing
                        If Not risultato.TryGetValue(id, s) Then
                            s = New SicurezzaScambio()
                            risultato(id) = s
                        End If
                        s.Frasi.Add(System.Convert.ToString(r(caa.ccm.eD())))
                    End While
                End Using
            End Using
        Catch
        End Try
        Return risultato
    End Function

    ''' <summary>
    ''' Legge un file di esportazione, verificando l'integrit&#224;
    ''' della somma di controllo, la presenza della versione del
    ''' formato e la dimensione massima accettata. Ogni valore
    ''' &#232; interpretato secondo il suo tipo JSON.
    ''' </summary>
    Public Function LeggiFile(percorso As String) As PacchettoMaterie
        ' Checks run in this order: existence, size, JSON syntax, format name, version range,
        ' presence of the array, then checksum; the first failure throws and nothing is returned.
        Dim info As New FileInfo(percorso)
        If Not info.Exists Then Throw New FileNotFoundException(
            Traduzioni.Trad(caa.ccm.aLK()), percorso)
        If info.Length > DimensioneMassima Then Throw New InvalidDataException(
            Traduzioni.Trad(caa.ccm.aLk()))

        Dim testo = File.ReadAllBytes(percorso)
        Dim documento As JsonDocument
        ' Only JSON syntax errors are translated into InvalidDataException; the parsed document is
        ' disposed by the Using block below.
        Try
            documento = JsonDocument.Parse(testo)
        Catch ex As JsonException
            Throw New InvalidDataException(Traduzioni.Trad(caa.ccm.aLL()))
        End Try
        Using documento
            Dim radice = documento.RootElement
            Dim prop As JsonElement
            If radice.ValueKind <> JsonValueKind.Object OrElse
                    Not radice.TryGetProperty(caa.ccm.aHV(), prop) OrElse
                    prop.ValueKind <> JsonValueKind.String OrElse
                    prop.GetString() <> caa.ccm.aLd() Then
                Throw New InvalidDataException(Traduzioni.Trad(caa.ccm.aLl()))
            End If
            Dim versione As Integer = 0
            If radice.TryGetProperty(caa.ccm.aLE(), prop) AndAlso
                    prop.ValueKind = JsonValueKind.Number Then versione = prop.GetInt32()
            ' A missing or non-numeric version leaves 0, which fails the range check; with
            ' VersioneFormato at 1, only version 1 is accepted.
            If versione < 1 OrElse versione > VersioneFormato Then Throw New InvalidDataException(
                Traduzioni.Trad(caa.ccm.aLM()))
            Dim elenco As JsonElement
            If Not radice.TryGetProperty(caa.ccm.aLH(), elenco) OrElse
                    elenco.ValueKind <> JsonValueKind.Array Then
                Throw New InvalidDataException(Traduzioni.Trad(caa.ccm.aLm()))
            End If
            ' A file without a string checksum is rejected outright; when present, the checksum is
            ' compared case-insensitively against the hash of the re-serialized array.
            If radice.TryGetProperty(caa.ccm.aLg(), prop) AndAlso
                    prop.ValueKind = JsonValueKind.String Then
                If Not String.Equals(prop.GetString(), Impronta(Normalizza(elenco)),
                        StringComparison.OrdinalIgnoreCase) Then Throw New InvalidDataException(
                    Traduzioni.Trad(caa.ccm.aLN()))
            Else
                Throw New InvalidDataException(Traduzioni.Trad(caa.ccm.aLn()))
            End If

            Dim pacchetto As New PacchettoMaterie()
            If radice.TryGetProperty(caa.ccm.aLe(), prop) AndAlso
                    prop.ValueKind = JsonValueKind.String Then pacchetto.EsportatoDa = prop.GetString()
            If radice.TryGetProperty(caa.ccm.aLF(), prop) AndAlso
                    prop.ValueKind = JsonValueKind.String Then pacchetto.EsportatoIl = prop.GetString()
            ' A flag that is present but not boolean counts as False.
            If radice.TryGetProperty(caa.ccm.aLf(), prop) Then pacchetto.IncludeCosto =
                prop.ValueKind = JsonValueKind.True
            If radice.TryGetProperty(caa.ccm.aLG(), prop) Then pacchetto.IncludeSicurezza =
                prop.ValueKind = JsonValueKind.True

            ' Every array element becomes a MateriaScambio, even one that is not an object; such
            ' an entry has no fields and Analizza flags it for its missing code.
            For Each voce As JsonElement In elenco.EnumerateArray()
                Dim m As New MateriaScambio()
                Dim campi As JsonElement
                If voce.ValueKind = JsonValueKind.Object AndAlso
                        voce.TryGetProperty(caa.ccm.aLa(), campi) AndAlso
                        campi.ValueKind = JsonValueKind.Object Then
                    For Each p As JsonProperty In campi.EnumerateObject()
                        m.Campi(p.Name) = LeggiValore(p.Value)
                    Next
                End If
                Dim fiches As JsonElement
                ' Non-string pictograms and phrases are ignored one by one instead of rejecting
                ' the entry.
                If voce.ValueKind = JsonValueKind.Object AndAlso
                        voce.TryGetProperty(caa.ccm.aLB(), fiches) AndAlso
                        fiches.ValueKind = JsonValueKind.Object Then
                    Dim s As New SicurezzaScambio()
                    Dim tmp As JsonElement
                    If fiches.TryGetProperty(caa.ccm.aLb(), tmp) AndAlso
                            tmp.ValueKind = JsonValueKind.String Then s.SignalWord = tmp.GetString()
                    If fiches.TryGetProperty(caa.ccm.aLC(), tmp) AndAlso
                            tmp.ValueKind = JsonValueKind.String Then s.Note = tmp.GetString()
                    If fiches.TryGetProperty(caa.ccm.aLc(), tmp) AndAlso
                            tmp.ValueKind = JsonValueKind.Array Then
                        For Each pt As JsonElement In tmp.EnumerateArray()
                            If pt.ValueKind = JsonValueKind.String Then s.Pittogrammi.Add(pt.GetString())
                        Next
                    End If
                    If fiches.TryGetProperty(caa.ccm.aLD(), tmp) AndAlso
                            tmp.ValueKind = JsonValueKind.Array Then
                        For Each fr As JsonElement In tmp.EnumerateArray()
                            If fr.ValueKind = JsonValueKind.String Then s.Frasi.Add(fr.GetString())
                        Next
                    End If
                    m.Sicurezza = s
                End If
                pacchetto.Materie.Add(m)
            Next
            Return pacchetto
        End Using
    End Function

    ''' <summary>
    ''' Converts a JSON value into the object stored in Campi: strings stay strings, booleans become
    ''' 1L or 0L, and arrays, objects and null become Nothing, which VerificaSchema later drops.
    ''' </summary>
    Private Function LeggiValore(el As JsonElement) As Object
        Select Case el.ValueKind
            Case JsonValueKind.String
                Return el.GetString()
            Case JsonValueKind.Number
                Dim n As Long
                ' Integers that fit in 64 bits come back as Long and anything else as Double, so
                ' 12 yields 12L and 12.5 yields 12.5; a whole-valued real written by Esporta may
                ' return as Long, and VerificaSchema converts it by column type.
                If el.TryGetInt64(n) Then Return n
                Return el.GetDouble()
            Case JsonValueKind.True
                Return 1L
            Case JsonValueKind.False
                Return 0L
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Analizza un pacchetto confrontando ogni materia contro il
    ''' database locale. La verifica include lo schema sul pacchetto
    ''' corrente e il riconoscimento dei duplicati per codice.
    ''' </summary>
    Public Function Analizza(pacchetto As PacchettoMaterie) As List(Of VoceImport)
        ' Entries are returned in package order, one VoceImport each, including invalid ones.
        Dim risultato As New List(Of VoceImport)
        Using conn = ApriMaterie()
            Dim mappa = MappaCampi(conn)
            ' Local rows are indexed by trimmed code; the first row for a code wins.
            Dim esistenti As New Dictionary(Of String, DataRow)(StringComparer.OrdinalIgnoreCase)
            Dim corrente As New DataTable()
            Using cmd As New SqliteCommand(caa.ccm.aLO(), conn)
                Using r = cmd.ExecuteReader()
                    corrente.Load(r)
                End Using
            End Using
            For Each rr As DataRow In corrente.Rows
                Dim c = System.Convert.ToString(rr(caa.ccm.mr())).Trim()
                If c <> caa.ccm.Bv() AndAlso Not esistenti.ContainsKey(c) Then esistenti(c) = rr
            Next

            Dim codiciVisti As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            For Each m As MateriaScambio In pacchetto.Materie
                Dim v As New VoceImport() With {.Materia = m}
                risultato.Add(v)
                ' VerificaSchema runs first and rewrites m.Campi, so the code and description
                ' checked next are read from the normalized fields.
                Dim schema = VerificaSchema(m, mappa)
                ' Compares with the same fallback that Codice returns when the field is absent, so
                ' a missing code marks the entry NonValida.
                If schema = caa.ccm.Bv() AndAlso m.Codice = caa.ccm.Bv() Then schema = Traduzioni.Trad(caa.ccm.aLo())
                If schema = caa.ccm.Bv() AndAlso m.Descrizione = caa.ccm.Bv() Then schema = Traduzioni.Trad(caa.ccm.aLP())
                ' The HashSet records each code that passed the earlier checks; a later entry with
                ' the same code, ignoring case, becomes NonValida while the first is still
                ' classified normally.
                If schema = caa.ccm.Bv() AndAlso Not codiciVisti.Add(m.Codice) Then schema = Traduzioni.Trad(caa.ccm.aLp())
                If schema <> caa.ccm.Bv() Then
                    v.Stato = StatoImport.NonValida
                    v.Dettaglio = schema
                    Continue For
                End If
                Dim esistente As DataRow = Nothing
                If Not esistenti.TryGetValue(m.Codice, esistente) Then
                    v.Stato = StatoImport.Nuova
                    v.Azione = AzioneImport.Importa
                Else
                    ' IdEsistente is set for both Identica and Diversa entries, and Sovrascrivi in
                    ' Applica depends on it.
                    v.IdEsistente = System.Convert.ToInt32(esistente(caa.ccm.mq()))
                    Dim differenze As New List(Of String)
                    ' Only fields that exist as columns in the loaded rows are compared, so extra
                    ' fields never count as differences.
                    For Each ck In m.Campi
                        If corrente.Columns.Contains(ck.Key) AndAlso
                                Not UguagliaValori(ck.Value, esistente(ck.Key)) Then differenze.Add(ck.Key)
                    Next
                    If differenze.Count = 0 Then
                        v.Stato = StatoImport.Identica
                    Else
                        v.Stato = StatoImport.Diversa
                        ' At most six differing field names are listed, followed by the remaining
                        ' count; nine differences show six names and the number 3.
                        v.Dettaglio = Traduzioni.Trad(caa.ccm.aLQ()) & String.Join(caa.ccm.bf(), differenze.Take(6)) &
                            If(differenze.Count > 6, Traduzioni.Trad(caa.ccm.aLq()) & (differenze.Count - 6).ToString() & Traduzioni.Trad(caa.ccm.aLR()), caa.ccm.Bv())
                    End If
                End If
            Next
        End Using
        Return risultato
    End Function

    ''' <summary>
    ''' Returns caa.ccm.Bv() on success, which Analizza reads as no error, or a message naming the
    ''' offending field. On success it replaces m.Campi with the converted values and drops fields
    ''' that are unmapped columns or null.
    ''' </summary>
    Private Function VerificaSchema(m As MateriaScambio,
                                    mappa As Dictionary(Of String, String)) As String
        Dim normalizzati As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        For Each ck In m.Campi
            Dim tipo As String = Nothing
            If Not mappa.TryGetValue(ck.Key, tipo) OrElse ck.Value Is Nothing Then Continue For
            Try
                ' Types are classified by substring of the upper-cased declared type: three
                ' patterns select floating conversion, a fourth selects integer conversion, and
                ' all other types are treated as text.
                If tipo.Contains(caa.ccm.aLr()) OrElse tipo.Contains(caa.ccm.aLS()) OrElse tipo.Contains(caa.ccm.aLs()) Then
                    Dim valore As Double
                    ' Strings are parsed with invariant culture, so "1.5" is accepted and "1,5" is
                    ' rejected.
                    If TypeOf ck.Value Is String Then
                        If Not Double.TryParse(CStr(ck.Value), NumberStyles.Float,
                                CultureInfo.InvariantCulture, valore) Then Return Traduzioni.Trad(caa.ccm.aLT()) & ck.Key & Traduzioni.Trad(caa.ccm.aLt())
                    Else
                        valore = System.Convert.ToDouble(ck.Value, CultureInfo.InvariantCulture)
                    End If
                    ' NaN and infinities are rejected, including when they arrive as parsed
                    ' strings such as "NaN".
                    If Double.IsNaN(valore) OrElse Double.IsInfinity(valore) Then Return Traduzioni.Trad(caa.ccm.aLT()) & ck.Key & Traduzioni.Trad(caa.ccm.aLt())
                    normalizzati(ck.Key) = valore
                ElseIf tipo.Contains(caa.ccm.aLU()) Then
                    Dim valore As Long
                    If TypeOf ck.Value Is String Then
                        If Not Long.TryParse(CStr(ck.Value), NumberStyles.Integer,
                                CultureInfo.InvariantCulture, valore) Then Return Traduzioni.Trad(caa.ccm.aLT()) & ck.Key & Traduzioni.Trad(caa.ccm.aLt())
                    Else
                        ' Non-string numbers pass through Double and CLng, which rounds halves to
                        ' even: 2.5 becomes 2 and 3.5 becomes 4, and values outside the Long range
                        ' throw and are reported by the Catch below.
                        valore = CLng(System.Convert.ToDouble(ck.Value,
                                CultureInfo.InvariantCulture))
                    End If
                    normalizzati(ck.Key) = valore
                Else
                    Dim testo As String = System.Convert.ToString(ck.Value,
                        CultureInfo.InvariantCulture)
                    ' Text longer than 20,000 characters is rejected; exactly 20,000 is allowed.
                    If testo.Length > 20000 Then Return Traduzioni.Trad(caa.ccm.aLu()) & ck.Key & Traduzioni.Trad(caa.ccm.aLt())
                    normalizzati(ck.Key) = testo
                End If
            Catch
                ' Any conversion exception becomes a per-field error instead of aborting the whole
                ' analysis.
                Return Traduzioni.Trad(caa.ccm.aLV()) & ck.Key & Traduzioni.Trad(caa.ccm.aLt())
            End Try
        Next
        ' Clearing and refilling means Campi holds only mapped columns with converted types once
        ' Analizza returns, which the inserts and updates in Applica rely on.
        m.Campi.Clear()
        For Each ck In normalizzati
            m.Campi(ck.Key) = ck.Value
        Next
        Return caa.ccm.Bv()
    End Function

    ''' <summary>
    ''' Compares a normalized imported value with the stored one: Double within a relative
    ''' tolerance, Long exactly, and anything else as trimmed ordinal text.
    ''' </summary>
    Private Function UguagliaValori(importato As Object, esistente As Object) As Boolean
        ' A null stored value matches only a missing import value; VerificaSchema never keeps
        ' Nothing, so a field present in the package always differs from a null column.
        If esistente Is Nothing OrElse esistente Is DBNull.Value Then Return importato Is Nothing
        If TypeOf importato Is Double Then
            Dim ve = System.Convert.ToDouble(esistente, CultureInfo.InvariantCulture)
            Dim vi = CDbl(importato)
            ' The tolerance is 1e-9 times the stored magnitude but never below 1e-9: against 2000
            ' the limit is 2e-6, so a gap of 1.5e-6 counts as equal, and against 0.5 the limit is
            ' 1e-9.
            Return Math.Abs(vi - ve) <= 0.000000001 * Math.Max(1.0, Math.Abs(ve))
        ElseIf TypeOf importato Is Long Then
            ' The stored value is converted to the imported type, so stored text "12" matches an
            ' imported 12L.
            Return CLng(importato) = System.Convert.ToInt64(esistente, CultureInfo.InvariantCulture)
        End If
        Return String.Equals(System.Convert.ToString(importato).Trim(),
                             System.Convert.ToString(esistente, CultureInfo.InvariantCulture).Trim(),
                             StringComparison.Ordinal)
    End Function

    ''' <summary>
    ''' Applica le voci di importazione secondo l'azione scelta
    ''' per ciascuna: importazione di nuove, sovrascrittura, copia con
    ''' nuovo codice, o salto.
    ''' </summary>
    Public Function Applica(voci As IEnumerable(Of VoceImport), nomeFile As String) As RisultatoImport
        ' Entries are processed in order inside one transaction; only an SqliteException during
        ' safety import is absorbed per entry, and any other exception leaves the Using
        ' uncommitted, so the transaction is rolled back.
        Dim risultato As New RisultatoImport()
        Using conn = ApriMaterie()
            MappaCampi(conn)
            ' Set of phrase codes accepted for insertion; if the query fails, it stays empty and
            ' every imported phrase becomes a warning.
            Dim fraseVigenti As New HashSet(Of String)(StringComparer.Ordinal)
            Try
                Using cmd As New SqliteCommand(caa.ccm.aLv(), conn)
                    Using r = cmd.ExecuteReader()
                        While r.Read()
                            fraseVigenti.Add(System.Convert.ToString(r(0)))
                        End While
                    End Using
                End Using
            Catch
            End Try
            Using tx = conn.BeginTransaction()
                For Each v As VoceImport In voci
                    ' Identica and NonValida entries are skipped whatever action the caller chose.
                    If v.Azione = AzioneImport.Salta OrElse v.Stato = StatoImport.NonValida _
                            OrElse v.Stato = StatoImport.Identica Then
                        risultato.Saltate += 1 : Continue For
                    End If
                    Dim m = v.Materia
                    Dim id As Integer
                    ' Recorded before any write, so the cost handling below runs only when the
                    ' package carried a cost field.
                    Dim avevaCosto As Boolean = m.Campi.ContainsKey(caa.ccm.nN())
                    Select Case v.Azione
                        Case AzioneImport.Sovrascrivi
                            ' An overwrite without a known local id is counted as skipped instead
                            ' of failing.
                            If v.IdEsistente <= 0 Then risultato.Saltate += 1 : Continue For

                            id = v.IdEsistente
                            Dim costoCorrente As Double = 0
                            ' The stored cost is read before the update so that AggiornaCosto runs
                            ' only when the imported cost differs by more than 1e-7; 10.0 against
                            ' 10.00000005 writes nothing.
                            If avevaCosto Then costoCorrente = LeggiCosto(conn, tx, id)
                            AggiornaMateriaScambio(conn, tx, id, m)
                            If avevaCosto AndAlso
                                    Math.Abs(System.Convert.ToDouble(m.Campi(caa.ccm.nN())) - costoCorrente) >
                                    0.0000001 Then
                                AggiornaCosto(conn, tx, id,
                                    System.Convert.ToDouble(m.Campi(caa.ccm.nN())))
                            End If
                            risultato.Sovrascritte += 1
                        Case AzioneImport.CopiaNuovoCodice
                            ' The copy gets a fresh code from ProponiCodice, written into Campi so
                            ' that the insert and the log entry both use it.
                            m.Campi(caa.ccm.mr()) = ProponiCodice(conn, tx, m.Codice)
                            id = InserisciMateriaScambio(conn, tx, m)
                            If avevaCosto Then AggiornaCosto(conn, tx, id,
                                System.Convert.ToDouble(m.Campi(caa.ccm.nN())))
                            risultato.Copie += 1
                        Case Else
                            id = InserisciMateriaScambio(conn, tx, m)
                            If avevaCosto Then AggiornaCosto(conn, tx, id,
                                System.Convert.ToDouble(m.Campi(caa.ccm.nN())))
                            risultato.Importate += 1
                    End Select
                    ' Safety data is applied only when the package entry had a safety object, for
                    ' inserts and overwrites alike.
                    If m.Sicurezza IsNot Nothing Then ImportaSicurezza(conn, tx, id, m, fraseVigenti, risultato)
                    ' Each applied entry is logged in the same transaction, so log rows commit or
                    ' roll back with the material.
                    RegistraOperazione(conn, tx, id,
                        caa.ccm.aLW() & nomeFile & caa.ccm.ez() & m.Codice & caa.ccm.bK() & m.Descrizione & caa.ccm.bH())
                Next
                tx.Commit()
            End Using
            'I fornitori citati nelle materie importate sono registrati
            'automaticamente nel modulo dedicato.
            Try
                ' Runs after commit on the same connection; its exceptions are swallowed, so they
                ' never change the returned counts.
                Fornitori.ImportaFornitoriDaMaterie(conn)
            Catch
            End Try
        End Using
        Return risultato
    End Function

    ''' <summary>
    ''' Builds the statement from the field names in Campi and binds each value to a parameter named
    ''' by a shared prefix plus its index, so the third field binds to the prefix followed by 2. The
    ''' scalar result is taken as the new id.
    ''' </summary>
    Private Function InserisciMateriaScambio(conn As SqliteConnection,
                                             tx As SqliteTransaction, m As MateriaScambio) As Integer
        ' Field names go into the SQL text itself, so Campi must hold only names from MappaCampi,
        ' as VerificaSchema leaves it.
        Dim colonne As List(Of String) = m.Campi.Keys.ToList()
        Dim sql As String = caa.ccm.bG() & String.Join(caa.ccm.bf(), colonne) &
            caa.ccm.bg() & String.Join(caa.ccm.bf(), colonne.Select(
                Function(c, i) caa.ccm.aLX() & i.ToString())) & caa.ccm.aLw()
        Using cmd As New SqliteCommand(sql, conn, tx)
            For i As Integer = 0 To colonne.Count - 1
                cmd.Parameters.AddWithValue(caa.ccm.aLX() & i.ToString(), m.Campi(colonne(i)))
            Next
            Return System.Convert.ToInt32(cmd.ExecuteScalar())
        End Using
    End Function

    ''' <summary>
    ''' Uses the same prefix-plus-index parameters as the insert and binds the id separately; only
    ''' fields present in Campi are changed, so columns absent from the package keep their stored
    ''' values.
    ''' </summary>
    Private Sub AggiornaMateriaScambio(conn As SqliteConnection, tx As SqliteTransaction,
                                       id As Integer, m As MateriaScambio)
        Dim colonne As List(Of String) = m.Campi.Keys.ToList()
        Dim sql As String = caa.ccm.aEJ() & String.Join(caa.ccm.bf(), colonne.Select(
            Function(c, i) c & caa.ccm.CxD() & i.ToString())) & caa.ccm.aLx()
        Using cmd As New SqliteCommand(sql, conn, tx)
            For i As Integer = 0 To colonne.Count - 1
                cmd.Parameters.AddWithValue(caa.ccm.aLX() & i.ToString(), m.Campi(colonne(i)))
            Next
            cmd.Parameters.AddWithValue(caa.ccm.Cr(), id)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Private Function LeggiCosto(conn As SqliteConnection, tx As SqliteTransaction,
                                id As Integer) As Double
        Using cmd As New SqliteCommand(caa.ccm.aFZ(), conn, tx)
            cmd.Parameters.AddWithValue(caa.ccm.Cr(), id)
            Dim val = cmd.ExecuteScalar()
            ' A missing row or null cost reads as 0, so any imported cost beyond the tolerance is
            ' then written.
            Return If(val Is Nothing OrElse val Is DBNull.Value, 0,
                      System.Convert.ToDouble(val, CultureInfo.InvariantCulture))
        End Using
    End Function

    ''' <summary>
    ''' Tries the code with a fixed suffix first, then the same with 2, 3 and so on appended, until
    ''' the count query finds no row. The lookup runs inside the transaction, so codes inserted
    ''' earlier in the same import are seen.
    ''' </summary>
    Private Function ProponiCodice(conn As SqliteConnection, tx As SqliteTransaction,
                                   codice As String) As String
        Dim candidato As String = codice & caa.ccm.NP()
        Dim contatore As Integer = 1
        Do
            Using cmd As New SqliteCommand(caa.ccm.aLY(), conn, tx)
                cmd.Parameters.AddWithValue(caa.ccm.bL(), candidato)
                If System.Convert.ToInt32(cmd.ExecuteScalar()) = 0 Then Return candidato
            End Using
            contatore += 1
            candidato = codice & caa.ccm.NP() & contatore.ToString()
        Loop
    End Function

    ''' <summary>
    ''' Binds the id, the cost and one further value to a single statement inside the caller's
    ''' transaction.
    ''' </summary>
    Private Sub AggiornaCosto(conn As SqliteConnection, tx As SqliteTransaction,
                              id As Integer, costo As Double)
        Using cmd As New SqliteCommand(caa.ccm.bp(), conn, tx)
            cmd.Parameters.AddWithValue(caa.ccm.bO(), id)
            cmd.Parameters.AddWithValue(caa.ccm.bm(), A.DatabaseInit.Adesso())
            cmd.Parameters.AddWithValue(caa.ccm.bL(), costo)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Writes one material's safety data; an SqliteException at any step becomes a warning for that
    ''' code, and statements already executed before it stay in the transaction.
    ''' </summary>
    Private Sub ImportaSicurezza(conn As SqliteConnection, tx As SqliteTransaction, id As Integer,
                                 m As MateriaScambio, fraseVigenti As HashSet(Of String),
                                 risultato As RisultatoImport)
        Dim f As SicurezzaScambio = m.Sicurezza
        ' Only the two accepted signal words are kept, compared exactly; any other value is stored
        ' as the fallback.
        Dim sw As String = If(f.SignalWord = caa.ccm.bu() OrElse f.SignalWord = caa.ccm.bs(), f.SignalWord, caa.ccm.Bv())
        Try
            Using cmd As New SqliteCommand(caa.ccm.aLy(), conn, tx)
                cmd.Parameters.AddWithValue(caa.ccm.Cr(), id)
                cmd.Parameters.AddWithValue(caa.ccm.CS(), sw)
                cmd.Parameters.AddWithValue(caa.ccm.Cs(), String.Join(caa.ccm.OT(), f.Pittogrammi))
                cmd.Parameters.AddWithValue(caa.ccm.bo(), If(f.Note, caa.ccm.Bv()))
                cmd.ExecuteNonQuery()
            End Using
            ' Runs a statement keyed on the id alone before the phrases are added one by one.
            Using cmd As New SqliteCommand(caa.ccm.aLZ(), conn, tx)
                cmd.Parameters.AddWithValue(caa.ccm.Cr(), id) : cmd.ExecuteNonQuery()
            End Using
            ' Duplicate phrases in the package are removed first; a phrase missing from
            ' fraseVigenti adds a warning and is not inserted.
            For Each fr As String In f.Frasi.Distinct()
                If Not fraseVigenti.Contains(fr) Then
                    risultato.Avvisi.Add(m.Codice & Traduzioni.Trad(caa.ccm.aLz()) & fr & Traduzioni.Trad(caa.ccm.alA())) : Continue For
                End If
                Using cmd As New SqliteCommand(caa.ccm.Ct(), conn, tx)
                    cmd.Parameters.AddWithValue(caa.ccm.Cr(), id)
                    cmd.Parameters.AddWithValue(caa.ccm.bL(), fr)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        Catch ex As SqliteException
            risultato.Avvisi.Add(m.Codice & Traduzioni.Trad(caa.ccm.ala()) & ex.Message & Traduzioni.Trad(caa.ccm.alB()))
        End Try
    End Sub

    ''' <summary>
    ''' Writes the entry's id and detail text; a Nothing user value is replaced by the fallback
    ''' before binding.
    ''' </summary>
    Private Sub RegistraOperazione(conn As SqliteConnection, tx As SqliteTransaction,
                                   id As Integer, dettaglio As String)
        Using cmd As New SqliteCommand(caa.ccm.alb(), conn, tx)
            cmd.Parameters.AddWithValue(caa.ccm.bm(), A.DatabaseInit.Adesso())
            cmd.Parameters.AddWithValue(caa.ccm.dx(), If(A.DatabaseInit.CurrentUser, caa.ccm.Bv()))
            cmd.Parameters.AddWithValue(caa.ccm.bO(), id)
            cmd.Parameters.AddWithValue(caa.ccm.bo(), dettaglio)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

End Module
