Imports System.Globalization
Imports System.Security.Cryptography
Imports System.Text.Json
Imports MacroMix

''' <summary>
''' Material exchange and attachments (issue 8) and the VOC categories (issue 7): a package is read
''' back by ScambioMaterie.LeggiFile and refused when its digest differs or it is too large; the
''' checks FileMaterie and FileFormule make before storing, the safe file name and the readable
''' size; LimitiVOC's category lookup. Esporta itself needs the hidden SQL, so the package here is
''' written in the format LeggiFile reads, with the program's own key texts.
''' </summary>
Public Class ScambioMaterieTests
    Implements IDisposable

    ''' <summary>
    ''' A unique temporary folder per instance; since xUnit builds a new instance per test, every
    ''' test writes its own files.
    ''' </summary>
    Private ReadOnly cartella As String = Path.Combine(Path.GetTempPath(), "mmx_scambio_" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(cartella)
    End Sub

    ''' <summary>
    ''' Deletes the folder and everything in it; any error is swallowed so that cleanup cannot fail
    ''' a test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            Directory.Delete(cartella, True)
        Catch
        End Try
    End Sub

    ''' <summary>The digest as the format defines it: SHA-256 of the compact list, each byte in the format's text.</summary>
    Private Shared Function Impronta(elenco As Byte()) As String
        ' Hashes exactly the bytes given and joins the text of each hash byte, formatted with
        ' caa.ccm.akZ() in the invariant culture.
        Return String.Concat(SHA256.Create().ComputeHash(elenco).Select(Function(b) b.ToString(caa.ccm.akZ(), CultureInfo.InvariantCulture)))
    End Function

    ''' <summary>Writes a package of one material with cost and safety data; improntaFissa replaces the digest.</summary>
    Private Function ScriviPacchetto(Optional improntaFissa As String = Nothing) As String
        Dim elenco As Byte()
        Using ms As New MemoryStream()
            Using w As New Utf8JsonWriter(ms)
                w.WriteStartArray()
                w.WriteStartObject()
                w.WritePropertyName(caa.ccm.aLa())
                w.WriteStartObject()
                ' The code is written with surrounding spaces; reading it back expects "MP01", so
                ' the reader trims it.
                w.WriteString(caa.ccm.mr(), " MP01 ")
                w.WriteString(caa.ccm.mS(), "Resina")
                w.WriteNumber(caa.ccm.nN(), 12.5)
                w.WriteEndObject()
                w.WritePropertyName(caa.ccm.aLB())
                w.WriteStartObject()
                w.WriteString(caa.ccm.aLb(), caa.ccm.bs())
                w.WritePropertyName(caa.ccm.aLc())
                w.WriteStartArray()
                w.WriteStringValue("GHS02")
                w.WriteEndArray()
                w.WritePropertyName(caa.ccm.aLD())
                w.WriteStartArray()
                w.WriteStringValue("H226")
                w.WriteEndArray()
                w.WriteEndObject()
                w.WriteEndObject()
                w.WriteEndArray()
            End Using
            ' These compact bytes are what the digest is computed over.
            elenco = ms.ToArray()
        End Using

        Dim percorso = Path.Combine(cartella, "materie" & ScambioMaterie.EstensioneFile)
        Using fs = File.Create(percorso)
            Using w As New Utf8JsonWriter(fs, New JsonWriterOptions With {.Indented = True})
                w.WriteStartObject()
                ' Header fields: a fixed format text, the format version, the cost flag set to
                ' True that LeggiFile exposes as IncludeCosto, and the digest.
                w.WriteString(caa.ccm.aHV(), caa.ccm.aLd())
                w.WriteNumber(caa.ccm.aLE(), ScambioMaterie.VersioneFormato)
                w.WriteBoolean(caa.ccm.aLf(), True)
                ' With no improntaFissa the real digest of elenco is written; otherwise the given
                ' text replaces it.
                w.WriteString(caa.ccm.aLg(), If(improntaFissa, Impronta(elenco)))
                w.WritePropertyName(caa.ccm.aLH())
                ' The list is parsed from the compact bytes and written again into the indented
                ' file, while the digest still refers to the compact bytes.
                Using documento = JsonDocument.Parse(elenco)
                    documento.RootElement.WriteTo(w)
                End Using
                w.WriteEndObject()
            End Using
        End Using
        Return percorso
    End Function

    Private Function FileDiByte(nome As String, lunghezza As Long) As String
        Dim percorso = Path.Combine(cartella, nome)
        Using fs = File.Create(percorso)
            ' SetLength gives the file the requested size without writing any content, which is
            ' enough for the size and empty-file checks.
            fs.SetLength(lunghezza)
        End Using
        Return percorso
    End Function

    <Fact>
    Public Sub LeggiFile_RileggeMaterieCostoESicurezza()
        Dim pacchetto = ScambioMaterie.LeggiFile(ScriviPacchetto())

        Assert.True(pacchetto.IncludeCosto)
        Dim m = Assert.Single(pacchetto.Materie)
        Assert.Equal("MP01", m.Codice)
        Assert.Equal("Resina", m.Descrizione)
        Assert.Equal(12.5, CDbl(m.Campi(caa.ccm.nN())))
        Assert.Equal(caa.ccm.bs(), m.Sicurezza.SignalWord)
        Assert.Equal({"GHS02"}, m.Sicurezza.Pittogrammi.ToArray())
        Assert.Equal({"H226"}, m.Sicurezza.Frasi.ToArray())
    End Sub

    <Fact>
    Public Sub LeggiFile_RifiutaImprontaDiversa()
        ' A fixed 64-character text that cannot equal the computed digest.
        Dim percorso = ScriviPacchetto(improntaFissa:=New String("g"c, 64))

        Assert.Throws(Of InvalidDataException)(Function() ScambioMaterie.LeggiFile(percorso))
    End Sub

    <Fact>
    Public Sub LeggiFile_RifiutaFileOltre50MB()
        ' One byte past 50 × 1024 × 1024 = 52,428,800 bytes.
        Dim percorso = FileDiByte("grande" & ScambioMaterie.EstensioneFile, 50L * 1024 * 1024 + 1)

        Assert.Throws(Of InvalidDataException)(Function() ScambioMaterie.LeggiFile(percorso))
    End Sub

    <Fact>
    Public Sub ControllaFile_RifiutaFileOltre25MB()
        Dim errore = FileMaterie.ControllaFile(FileDiByte("scheda.pdf", FileMaterie.DimensioneMassimaFile + 1))

        ' The message starts with the translated text followed by "25", the limit.
        Assert.StartsWith(Traduzioni.Trad(CA0001.CA0003.CA0014) & "25", errore)
    End Sub

    <Fact>
    Public Sub ControllaFile_RifiutaEstensioneNonConsentita()
        Dim errore = FileMaterie.ControllaFile(FileDiByte("programma.exe", 10))

        ' The message carries the refused extension after the translated text.
        Assert.StartsWith(Traduzioni.Trad(CA0001.CA0003.CA0016) & ".exe", errore)
    End Sub

    <Fact>
    Public Sub AggiungiFileFormula_RifiutaFileVuotoPrimaDelDatabase()
        Dim percorso = FileDiByte("vuoto.pdf", 0)

        ' This class prepares no database, and the zero-length file is refused with the translated
        ' message before any database is used.
        Dim ex = Assert.Throws(Of InvalidOperationException)(Sub() FileFormule.AggiungiFileFormula(1, percorso, "nota"))
        Assert.Equal(Traduzioni.Trad(CA0001.CA0003.CA0013), ex.Message)
    End Sub

    <Fact>
    Public Sub NomeFileSicuro_TieneSoloIlNomeEUsaIlNomeDiRiserva()
        ' Folder parts of the path are dropped, keeping only the file name.
        Assert.Equal("scheda.pdf", FileMaterie.NomeFileSicuro("cartella/sotto/scheda.pdf"))
        ' This input name is replaced by the fallback name CA0001.CA0004.CA0028.
        Assert.Equal(CA0001.CA0004.CA0028, FileMaterie.NomeFileSicuro(CA0001.CA0003.CA0019))
    End Sub

    <Fact>
    Public Sub DimensioneLeggibile_SogliePotenzeDi1024()
        ' 1023 stays in the smallest unit; 1536 is 1.5 × 1024, one unit up; 26214400 is 25 × 1024
        ' × 1024, two units up.
        Assert.Equal("1023" & CA0001.CA0004.CA0024, FileMaterie.DimensioneLeggibile(1023))
        Assert.Equal((1.5).ToString(CA0001.CA0004.CA0025) & CA0001.CA0004.CA0026, FileMaterie.DimensioneLeggibile(1536))
        Assert.Equal((25.0).ToString(CA0001.CA0004.CA0025) & CA0001.CA0004.CA0027, FileMaterie.DimensioneLeggibile(26214400))
    End Sub

    <Fact>
    Public Sub LimitiVOC_TrovaIgnoraMaiuscoleEDaIlLimiteConAdditivi()
        Dim categorie = LimitiVOC.Categorie()
        ' The category table holds 25 entries.
        Assert.Equal(25, categorie.Count)
        ' The category with letter caa.ccm.QE() and type caa.ccm.aIF() is expected to have a 300
        ' g/L limit.
        Dim conAdditivi = categorie.First(Function(c) c.Lettera = caa.ccm.QE() AndAlso c.Tipo = caa.ccm.aIF())

        ' The code is searched in lower case, so a match shows that the lookup ignores case.
        Dim trovata = LimitiVOC.Trova(conAdditivi.Codice.ToLowerInvariant())

        Assert.Equal(conAdditivi.Codice, trovata.Codice)
        Assert.Equal(300.0, trovata.LimiteGL)
    End Sub

    <Fact>
    Public Sub LimitiVOC_TrovaCodiceVuotoOIgnotoDaNothing()
        ' A blank or unknown code returns Nothing rather than throwing.
        Assert.Null(LimitiVOC.Trova("  "))
        Assert.Null(LimitiVOC.Trova("nessuna-categoria"))
    End Sub

End Class
