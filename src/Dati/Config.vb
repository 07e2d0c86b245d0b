Imports System.IO
Imports System.Text.Json

Namespace Dati

    ''' <summary>Configurazione di connessione salvata in
    ''' C:\ProgramData\MacroMix\config.json</summary>
    Public Module Config

        ''' <summary>
        ''' One file per machine, shared by all Windows users of this computer.
        ''' </summary>
        ' Windows gives C:\ProgramData; elsewhere (Mono) the user's data folder, which is writable.
        Public PercorsoConfig As String = Path.Combine(Environment.GetFolderPath(If(Path.DirectorySeparatorChar = "\"c, Environment.SpecialFolder.CommonApplicationData, Environment.SpecialFolder.LocalApplicationData)), "MacroMix", "config.json")

        ''' <summary>
        ''' This is set before the file is read, so a failed read is never retried and the getters
        ''' return the defaults or whatever was read.
        ''' </summary>
        Private _caricata As Boolean = False
        Private _modalita As ModalitaAccesso = ModalitaAccesso.Locale
        Private _serverUrl As String = ""
        Private _lingua As LinguaApp = LinguaApp.Inglese

        Public ReadOnly Property Modalita As ModalitaAccesso
            Get
                CaricaSeNecessario()
                Return _modalita
            End Get
        End Property

        ''' <summary>Indirizzo del server applicativo (solo in modalita Remoto),
        ''' senza barra finale</summary>
        Public ReadOnly Property ServerUrl As String
            Get
                CaricaSeNecessario()
                Return _serverUrl
            End Get
        End Property

        ''' <summary>Lingua di visualizzazione scelta dall'utente</summary>
        Public ReadOnly Property Lingua As LinguaApp
            Get
                CaricaSeNecessario()
                Return _lingua
            End Get
        End Property

        ''' <summary>
        ''' This only checks that the file exists; it does not load it or check that it is valid.
        ''' </summary>
        Public ReadOnly Property Configurata As Boolean
            Get
                Return File.Exists(PercorsoConfig)
            End Get
        End Property

        ''' <summary>Registra la modalita di accesso e, in modalita Remoto, l'indirizzo
        ''' del server. La lingua gia scelta viene conservata</summary>
        Public Sub Salva(modalita As ModalitaAccesso, Optional serverUrl As String = "")
            ' Loading first keeps the language already on disk when the file is rewritten.
            CaricaSeNecessario()
            ' A trailing "/" is removed so routes can be appended directly; for example "srv/"
            ' becomes "srv".
            Dim url = If(serverUrl, "").TrimEnd("/"c)
            ' The file is written first, so the values in memory change only if the write
            ' succeeds.
            ScriviFile(modalita, url, _lingua)
            _modalita = modalita
            _serverUrl = url
            _caricata = True
        End Sub

        ''' <summary>Salva solo la lingua di visualizzazione scelta dall'utente,
        ''' lasciando invariata la modalita di accesso</summary>
        Public Sub SalvaLingua(lingua As LinguaApp)
            ' Loading first keeps the mode and server address already on disk.
            CaricaSeNecessario()
            ScriviFile(_modalita, _serverUrl, lingua)
            _lingua = lingua
            _caricata = True
        End Sub

        Private Sub ScriviFile(modalita As ModalitaAccesso, serverUrl As String,
                                lingua As LinguaApp)
            Directory.CreateDirectory(Path.GetDirectoryName(PercorsoConfig))
            Dim m = If(modalita = ModalitaAccesso.Remoto, "Remoto", "Locale")
            ' JsonSerializer escapes each value, so quotes or backslashes in the address still
            ' give valid JSON.
            Dim contenuto = "{" & vbCrLf &
                "  ""Modalita"": " & JsonSerializer.Serialize(m) & "," & vbCrLf &
                "  ""ServerUrl"": " & JsonSerializer.Serialize(serverUrl) & "," & vbCrLf &
                "  ""Lingua"": " & JsonSerializer.Serialize(Traduzioni.CodiceLingua(lingua)) & vbCrLf &
                "}" & vbCrLf
            File.WriteAllText(PercorsoConfig, contenuto)
        End Sub

        ''' <summary>Al primo avvio chiede le impostazioni di connessione; se la schermata
        ''' viene chiusa senza scegliere, resta la modalita Locale</summary>
        Public Sub AssicuraConfigurata()
            If Not Configurata Then
                Using f As New FrmImpostazioniConnessione()
                    f.ShowDialog()
                End Using
                ' If the dialog was closed without saving, Local mode is written so the dialog
                ' does not appear again on the next start.
                If Not Configurata Then Salva(ModalitaAccesso.Locale, "")
            End If
        End Sub

        Private Sub CaricaSeNecessario()
            If _caricata Then Return
            _caricata = True

            Try
                If Not File.Exists(PercorsoConfig) Then Return
                Using doc = JsonDocument.Parse(File.ReadAllText(PercorsoConfig))
                    Dim root = doc.RootElement
                    Dim el As JsonElement
                    If root.TryGetProperty("Modalita", el) AndAlso el.ValueKind = JsonValueKind.String Then
                        ' Any value other than "Remoto", in any letter case, means Local.
                        If String.Equals(el.GetString(), "Remoto",
                                          StringComparison.OrdinalIgnoreCase) Then
                            _modalita = ModalitaAccesso.Remoto
                        Else
                            _modalita = ModalitaAccesso.Locale
                        End If
                    End If
                    If root.TryGetProperty("ServerUrl", el) AndAlso el.ValueKind = JsonValueKind.String Then
                        _serverUrl = el.GetString().TrimEnd("/"c)
                    End If
                    ' A missing or non-string "Lingua" keeps the English default.
                    If root.TryGetProperty("Lingua", el) AndAlso el.ValueKind = JsonValueKind.String Then
                        _lingua = Traduzioni.LinguaDaCodice(el.GetString())
                    End If
                End Using
            Catch
                ' File corrotto o illeggibile: resta la modalita Locale
                _modalita = ModalitaAccesso.Locale
            End Try
        End Sub

    End Module

End Namespace
