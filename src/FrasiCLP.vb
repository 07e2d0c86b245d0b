' Builds and reads a SQLite store of coded phrases, then turns one raw material's saved record
' into display text. TabellaApp runs one setup statement. RiempiTabelleApp loads the three private
' arrays H, InforteO and UE: each entry is split into code and text, sorted by ChiaveOrdinamento
' and written with a running sequence number in one transaction. LeggiSchedaSicurezza reads a
' header row and any linked phrases for a raw material ID into a SchedaSicurezza.
' TestoSchedaSicurezza formats that object line by line through TradSegnale, NomePittogramma and
' TradFraseCLP, which look codes up with Traduzioni.Trad and fall back to their input when no Case
' matches.
Imports MacroMix.Dati

''' <summary>
''' Every field is a ReadOnly array filled by the module's shared initializer. ReadOnly fixes only
''' the array reference, so callers of the two public arrays can still overwrite their elements.
''' </summary>
Public Module FrasiCLP

    ''' <summary>
    ''' Nine values taken from caa.ccm. TradPittogramma does not consult this array and matches
    ''' codes against its own Case list. Adding a value here therefore gives it no translation
    ''' unless a matching Case is added there as well.
    ''' </summary>
    Public ReadOnly Pittogrammi() As String = {
        caa.ccm.FI(),
        caa.ccm.Fi(),
        caa.ccm.FJ(),
        caa.ccm.Fj(),
        caa.ccm.FK(),
        caa.ccm.Fk(),
        caa.ccm.FL(),
        caa.ccm.Fl(),
        caa.ccm.FM()
    }

    ''' <summary>
    ''' Filled by the same two caa.ccm calls that TradSegnale tests, so each entry here has a
    ''' translated form there. Any other signal word passes through TradSegnale unchanged.
    ''' </summary>
    Public ReadOnly ParoleDiAvvertenza() As String = {
        caa.ccm.bs(),
        caa.ccm.bu()
    }

    ''' <summary>
    ''' Each of the 79 entries must hold a code and a text separated by '|', because LeggiEInserisci
    ''' reads field 0 as Codice and field 1 as Testo. Source order does not matter, since entries
    ''' are re-sorted by ChiaveOrdinamento before insertion. Rows from here are tagged with A and
    ''' take sequence numbers 1 to 79.
    ''' </summary>
    Private ReadOnly H() As String = {
        caa.ccm.Fm(), caa.ccm.FN(), caa.ccm.Fn(), caa.ccm.FO(), caa.ccm.Fo(), caa.ccm.FP(), caa.ccm.Fp(), caa.ccm.FQ(), caa.ccm.Fq(), caa.ccm.FR(), caa.ccm.Fr(), caa.ccm.FS(), caa.ccm.Fs(), caa.ccm.FT(), caa.ccm.Ft(),
        caa.ccm.FU(), caa.ccm.Fu(), caa.ccm.FV(), caa.ccm.Fv(), caa.ccm.FW(), caa.ccm.Fw(), caa.ccm.FX(), caa.ccm.Fx(), caa.ccm.FY(), caa.ccm.Fy(), caa.ccm.FZ(), caa.ccm.Fz(), caa.ccm.fA(), caa.ccm.fa(), caa.ccm.fB(),
        caa.ccm.fb(), caa.ccm.fC(), caa.ccm.fc(), caa.ccm.fD(), caa.ccm.fd(), caa.ccm.fE(), caa.ccm.fe(), caa.ccm.fF(), caa.ccm.ff(), caa.ccm.fG(), caa.ccm.fg(), caa.ccm.fH(), caa.ccm.fh(), caa.ccm.fI(), caa.ccm.fi(),
        caa.ccm.fJ(), caa.ccm.fj(), caa.ccm.fK(), caa.ccm.fk(), caa.ccm.fL(), caa.ccm.fl(), caa.ccm.fM(), caa.ccm.fm(), caa.ccm.fN(), caa.ccm.fn(), caa.ccm.fO(), caa.ccm.fo(), caa.ccm.fP(), caa.ccm.fp(), caa.ccm.fQ(),
        caa.ccm.fq(), caa.ccm.fR(), caa.ccm.fr(), caa.ccm.fS(), caa.ccm.fs(), caa.ccm.fT(), caa.ccm.ft(), caa.ccm.fU(), caa.ccm.fu(), caa.ccm.fV(), caa.ccm.fv(), caa.ccm.fW(), caa.ccm.fw(), caa.ccm.fX(), caa.ccm.fx(),
        caa.ccm.fY(), caa.ccm.fy(), caa.ccm.fZ(), caa.ccm.fz()
    }

    ''' <summary>
    ''' Same 'code|text' format as H. Its 34 rows are tagged with B and inserted after every row of
    ''' H, so they take sequence numbers 80 to 113.
    ''' </summary>
    Private ReadOnly InforteO() As String = {
        caa.ccm.GA(), caa.ccm.Ga(), caa.ccm.GB(), caa.ccm.Gb(), caa.ccm.GC(), caa.ccm.Gc(), caa.ccm.GD(), caa.ccm.Gd(), caa.ccm.GE(), caa.ccm.Ge(), caa.ccm.GF(), caa.ccm.Gf(), caa.ccm.GG(), caa.ccm.Gg(),
        caa.ccm.GH(), caa.ccm.Gh(), caa.ccm.GI(), caa.ccm.Gi(), caa.ccm.GJ(), caa.ccm.Gj(), caa.ccm.GK(), caa.ccm.Gk(), caa.ccm.GL(), caa.ccm.Gl(), caa.ccm.GM(), caa.ccm.Gm(), caa.ccm.GN(), caa.ccm.Gn(), caa.ccm.GO(), caa.ccm.Go(), caa.ccm.GP(), caa.ccm.Gp(), caa.ccm.GQ(), caa.ccm.Gq()
    }

    ''' <summary>
    ''' Same 'code|text' format as H. Its 124 rows are tagged with C, the same caa.ccm.hc() value
    ''' that TestoSchedaSicurezza uses to pick phrases for its second group, and take sequence
    ''' numbers 114 to 237.
    ''' </summary>
    Private ReadOnly UE() As String = {
        caa.ccm.GR(), caa.ccm.Gr(), caa.ccm.GS(), caa.ccm.Gs(), caa.ccm.GT(), caa.ccm.Gt(), caa.ccm.GU(), caa.ccm.Gu(), caa.ccm.GV(), caa.ccm.Gv(), caa.ccm.GW(), caa.ccm.Gw(), caa.ccm.GX(), caa.ccm.Gx(), caa.ccm.GY(), caa.ccm.Gy(), caa.ccm.GZ(), caa.ccm.Gz(),
        caa.ccm.gA(), caa.ccm.ga(), caa.ccm.gB(), caa.ccm.gb(), caa.ccm.gC(), caa.ccm.gc(), caa.ccm.gD(), caa.ccm.gd(), caa.ccm.gE(), caa.ccm.ge(), caa.ccm.gF(), caa.ccm.gf(), caa.ccm.gG(), caa.ccm.gg(), caa.ccm.gH(), caa.ccm.gh(), caa.ccm.gI(), caa.ccm.gi(), caa.ccm.gJ(), caa.ccm.gj(), caa.ccm.gK(), caa.ccm.gk(), caa.ccm.gL(), caa.ccm.gl(), caa.ccm.gM(), caa.ccm.gm(),
        caa.ccm.gN(), caa.ccm.gn(), caa.ccm.gO(), caa.ccm.go(), caa.ccm.gP(), caa.ccm.gp(), caa.ccm.gQ(), caa.ccm.gq(), caa.ccm.gR(), caa.ccm.gr(), caa.ccm.gS(), caa.ccm.gs(), caa.ccm.gT(), caa.ccm.gt(), caa.ccm.gU(), caa.ccm.gu(), caa.ccm.gV(), caa.ccm.gv(), caa.ccm.gW(), caa.ccm.gw(), caa.ccm.gX(), caa.ccm.gx(), caa.ccm.gY(), caa.ccm.gy(), caa.ccm.gZ(), caa.ccm.gz(),
        caa.ccm.HA(), caa.ccm.Ha(), caa.ccm.HB(), caa.ccm.Hb(), caa.ccm.HC(), caa.ccm.Hc(), caa.ccm.HD(), caa.ccm.Hd(), caa.ccm.HE(), caa.ccm.He(), caa.ccm.HF(), caa.ccm.Hf(), caa.ccm.HG(), caa.ccm.Hg(), caa.ccm.HH(), caa.ccm.Hh(), caa.ccm.HI(), caa.ccm.Hi(), caa.ccm.HJ(), caa.ccm.Hj(), caa.ccm.HK(), caa.ccm.Hk(), caa.ccm.HL(), caa.ccm.Hl(), caa.ccm.HM(), caa.ccm.Hm(),
        caa.ccm.HN(), caa.ccm.Hn(), caa.ccm.HO(), caa.ccm.Ho(), caa.ccm.HP(), caa.ccm.Hp(), caa.ccm.HQ(), caa.ccm.Hq(), caa.ccm.HR(), caa.ccm.Hr(), caa.ccm.HS(), caa.ccm.Hs(), caa.ccm.HT(), caa.ccm.Ht(), caa.ccm.HU(), caa.ccm.Hu(), caa.ccm.HV(), caa.ccm.Hv(), caa.ccm.HW(), caa.ccm.Hw(), caa.ccm.HX(), caa.ccm.Hx(), caa.ccm.HY(), caa.ccm.Hy(), caa.ccm.HZ(), caa.ccm.Hz(), caa.ccm.hA(), caa.ccm.ha()
    }

    ''' <summary>
    ''' Executes the single statement returned by caa.ccm.hB() on the caller's connection, which
    ''' must already be open. The connection is neither opened nor closed here. The statement runs
    ''' outside any transaction, and any exception it raises reaches the caller.
    ''' </summary>
    Friend Sub TabellaApp(cn As SqliteConnection)
        '================================================================================
        ' Crea la tabella.
        '================================================================================
        Dim sql As String = caa.ccm.hB()
        Using cmd As New SqliteCommand(sql, cn)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Builds the full list in memory first, so a malformed array entry throws before
    ''' BeginTransaction and nothing is written. It then inserts every row through one reused
    ''' command inside one transaction. Nothing is deleted beforehand; what a second call does
    ''' depends on the statement from caa.ccm.hD() and its table.
    ''' </summary>
    Friend Sub RiempiTabelleApp(cn As SqliteConnection)
        '================================================================================
        ' Riempie la tabella con le frasi.
        '================================================================================
        Dim frasi As New List(Of FraseCLP)
        ' These are the three Tipo tags: every row from H gets A, every row from InforteO gets B
        ' and every row from UE gets C. C comes from caa.ccm.hc(), the same call
        ' TestoSchedaSicurezza uses to split phrases into its two groups.
        Dim A As String = caa.ccm.hb()
        Dim B As String = caa.ccm.hC()
        Dim C As String = caa.ccm.hc()

        ' Prepara le frasi.
        LeggiEInserisci(frasi, H, A)
        LeggiEInserisci(frasi, InforteO, B)
        LeggiEInserisci(frasi, UE, C)

        ' Inserisce le frasi.
        Using tx = cn.BeginTransaction()
            ' Created once and reused for every row, with only the parameter values changing per
            ' iteration. The command is bound to tx so that each insert runs inside the open
            ' transaction.
            Using cmd As New SqliteCommand(caa.ccm.hD(), cn, tx)

                Dim c1, c2, c3 As SqliteParameter
                Dim c4 As SqliteParameter
                ' The four parameter names come from caa.ccm and must match the placeholders in
                ' the statement from caa.ccm.hD(). The first three are bound as text and the
                ' fourth as an integer.
                c1 = cmd.Parameters.Add(caa.ccm.bL(), SqliteType.Text)
                c2 = cmd.Parameters.Add(caa.ccm.bn(), SqliteType.Text)
                c3 = cmd.Parameters.Add(caa.ccm.hd(), SqliteType.Text)
                c4 = cmd.Parameters.Add(caa.ccm.bN(), SqliteType.Integer)

                ' Running position across all three groups. It is not reset between them.
                Dim Ni As Integer = 0

                For Each F As FraseCLP In frasi
                    ' Incremented before use, so the first row gets 1 and the last row gets the
                    ' total count. Example: with 79, 34 and 124 rows from H, InforteO and UE, the
                    ' first InforteO row gets 80 and the first UE row gets 114, following the
                    ' order in which the sorted list was filled.
                    Ni += 1
                    c1.Value = F.Codice
                    c2.Value = F.Tipo
                    c3.Value = F.Testo
                    c4.Value = Ni
                    cmd.ExecuteNonQuery()
                Next

            End Using

            ' Reached only after every row has executed without an exception.
            tx.Commit()
        End Using

    End Sub

    ''' <summary>
    ''' Appends one FraseCLP per element of A, each tagged with B. Every element is split on '|':
    ''' field 0 becomes Codice and field 1 becomes Testo. An element without '|' throws
    ''' IndexOutOfRangeException, and any text after a second '|' is dropped. Sorting uses the key
    ''' from ChiaveOrdinamento with ordinal comparison, so the list receives each array's rows in
    ''' key order rather than source order.
    ''' </summary>
    Private Sub LeggiEInserisci(frasi As List(Of FraseCLP), A() As String, B As String)
        '================================================================================
        ' Legge l'array e aggiunge alla lista.
        '================================================================================
        Dim F = A.Select(Function(Riga) Riga.Split("|"c)).OrderBy(Function(Campi) ChiaveOrdinamento(Campi(0)), StringComparer.Ordinal)

        ' The query is deferred, so splitting and sorting run once, here, when the loop starts.
        ' OrderBy is a stable sort, so entries with equal keys keep their array order.
        For Each Riga In F
            frasi.Add(New FraseCLP() With {
                .Codice = Riga(0),
                .Tipo = B,
                .Testo = Riga(1)
            })
        Next

    End Sub

    ''' <summary>
    ''' Builds the sort key for a code: split on '+', remove the leading run of letters from each
    ''' part, then rejoin the parts with caa.ccm.hE(). Example: 'AB12+C3a' gives the parts '12' and
    ''' '3a', joined by that separator. A part made only of letters becomes empty. Two codes that
    ''' differ only in their letter prefixes yield the same key.
    ''' </summary>
    Private Function ChiaveOrdinamento(T As String) As String
        '================================================================================
        ' Toglie le lettere iniziali da ogni parte del codice.
        '================================================================================
        Dim F() As String = T.Split("+"c)
        ' SkipWhile stops at the first character that is not a letter, so letters after a digit
        ' are kept ('X1a' gives '1a'). Char.IsLetter accepts any Unicode letter, not just A to Z.
        Dim E() As String = (From Item In F
                             Select New String(Item.SkipWhile(Function(CC) Char.IsLetter(CC)).ToArray)
                             ).ToArray
        ' The key is a string compared ordinally, so numbers are ordered digit by digit. Key '10'
        ' sorts before '9' because '1' precedes '9', while '09' sorts before '10'.
        Return String.Join(caa.ccm.hE(), E)
    End Function

    ''' <summary>
    ''' Runs two queries with the same raw material parameter. The first fills SignalWord, Note and
    ''' Pittogrammi from one row; the second appends every returned phrase. Fields left untouched
    ''' keep the values set by New SchedaSicurezza. The connection must be open. Each reader is
    ''' disposed before the next command runs, so the two readers are never open at once.
    ''' </summary>
    Public Function LeggiSchedaSicurezza(cn As SqliteConnection, rawMaterialID As Integer) As SchedaSicurezza
        '================================================================================
        ' Legge la scheda di sicurezza; è registrata se ha dati o frasi.
        '================================================================================
        Dim ss As New SchedaSicurezza
        Using cmd As New SqliteCommand(caa.ccm.he(), cn)

            ' The parameter name from caa.ccm.Cr() must match the placeholder in the statement
            ' from caa.ccm.he().
            cmd.Parameters.AddWithValue(caa.ccm.Cr(), rawMaterialID)

            Using dr As SqliteDataReader = cmd.ExecuteReader
                ' Only the first row is read; any further rows are ignored. Columns are read by
                ' position with GetString: 0 is the signal word, 1 the pictogram list and 2 the
                ' note. Each is expected to hold text, not NULL.
                If dr.Read Then
                    ss.Registrata = True
                    ss.SignalWord = dr.GetString(0)
                    ss.Note = dr.GetString(2)
                    ' Column 1 holds the pictogram codes separated by commas. Each item is trimmed
                    ' and added unless it equals caa.ccm.Bv(). Example: 'a, b' adds 'a' and 'b'.
                    For Each Item As String In dr.GetString(1).Split(","c)
                        If Item.Trim <> caa.ccm.Bv() Then
                            ss.Pittogrammi.Add(Item.Trim)
                        End If
                    Next

                End If
            End Using

        End Using

        ' Second query, with the same parameter. Every returned row becomes a FraseCLP, with code,
        ' type and text taken from columns 0 to 2, kept in the order the query returns them.
        Using cmd As New SqliteCommand(caa.ccm.hF(), cn)

            cmd.Parameters.AddWithValue(caa.ccm.Cr(), rawMaterialID)

            Using dr As SqliteDataReader = cmd.ExecuteReader
                While dr.Read
                    ss.Frasi.Add(New FraseCLP With {
                        .Codice = dr.GetString(0),
                        .Tipo = dr.GetString(1),
                        .Testo = dr.GetString(2)
                    })
                End While
            End Using

        End Using

        ' A record counts as registered when the first query returned a row or at least one phrase
        ' was found. A raw material with phrases but no header row is still registered, with
        ' SignalWord, Note and Pittogrammi at their initial values.
        If ss.Frasi.Count > 0 Then ss.Registrata = True

        Return ss
    End Function

    ''' <summary>
    ''' Returns the code, the separator from caa.ccm.bK() and the translated name. For a code that
    ''' TradPittogramma does not know, the code appears twice, because that fallback returns the
    ''' code itself.
    ''' </summary>
    Public Function NomePittogramma(codice As String) As String
        '================================================================================
        ' Nome del pittogramma.
        '================================================================================
        Return codice & caa.ccm.bK() & TradPittogramma(codice)
    End Function

    ''' <summary>
    ''' Compares codice with each Case value in turn and returns Traduzioni.Trad of the key paired
    ''' with the first match. An unmatched code is returned unchanged. String matching follows the
    ''' project's Option Compare setting.
    ''' </summary>
    Public Function TradPittogramma(codice As String) As String
        '================================================================================
        ' Legge le traduzioni.
        '================================================================================
        Select Case codice
            Case caa.ccm.hf()
                Return Traduzioni.Trad(caa.ccm.hi())
            Case caa.ccm.CG()
                Return Traduzioni.Trad(caa.ccm.hJ())
            Case caa.ccm.hG()
                Return Traduzioni.Trad(caa.ccm.hj())
            Case caa.ccm.hg()
                Return Traduzioni.Trad(caa.ccm.hK())
            Case caa.ccm.CB()
                Return Traduzioni.Trad(caa.ccm.hk())
            Case caa.ccm.hH()
                Return Traduzioni.Trad(caa.ccm.hL())
            Case caa.ccm.Cc()
                Return Traduzioni.Trad(caa.ccm.hl())
            Case caa.ccm.hh()
                Return Traduzioni.Trad(caa.ccm.hM())
            Case caa.ccm.hI()
                Return Traduzioni.Trad(caa.ccm.hm())
            Case Else
                Return codice
        End Select
    End Function

    ''' <summary>
    ''' Translates the two signal words in ParoleDiAvvertenza through Traduzioni.Trad. Any other
    ''' value, including one read from the database that matches neither, is returned as given.
    ''' </summary>
    Public Function TradSegnale(parola As String) As String
        '================================================================================
        ' Legge la traduzione del segnale.
        '================================================================================
        Select Case parola
            Case caa.ccm.bs()
                Return Traduzioni.Trad(caa.ccm.hN())
            Case caa.ccm.bu()
                Return Traduzioni.Trad(caa.ccm.hn())
            Case Else
                Return parola
        End Select
    End Function

    ''' <summary>
    ''' Builds the text in a fixed order: signal word, pictograms, the first phrase group with its
    ''' heading, the second group with its heading, then the note. Each section is added only when
    ''' it has content, and the lines are joined with caa.ccm.hq().
    ''' </summary>
    Public Function TestoSchedaSicurezza(scheda As SchedaSicurezza) As String
        '================================================================================
        ' Compone il testo della scheda di sicurezza come stringa leggibile.
        '================================================================================
        If scheda Is Nothing OrElse Not scheda.Registrata Then
            Return Traduzioni.Trad(caa.ccm.hO())
        End If

        Dim Righe As New List(Of String)

        ' The signal word is skipped when it equals caa.ccm.Bv(). Otherwise its translation is
        ' upper-cased with invariant culture rules, so the result does not depend on the current
        ' culture.
        If scheda.SignalWord <> caa.ccm.Bv() Then
            Righe.Add(TradSegnale(scheda.SignalWord).ToUpperInvariant)
        End If

        If scheda.Pittogrammi.Count > 0 Then
            ' All pictograms go on one line, each as NomePittogramma output, joined by
            ' caa.ccm.bf().
            Righe.Add(String.Join(caa.ccm.bf(), scheda.Pittogrammi.Select(Function(X) NomePittogramma(X))))
        End If

        ' Phrases are split by comparing Tipo with caa.ccm.hc(), the tag given to UE rows when the
        ' table is filled. All other types, whether A, B or anything else, go to the first group.
        ' Where keeps each group in the order of scheda.Frasi.
        Dim H = scheda.Frasi.Where(Function(X) X.Tipo <> caa.ccm.hc()).ToList
        Dim E = scheda.Frasi.Where(Function(X) X.Tipo = caa.ccm.hc()).ToList

        If H.Count > 0 Then
            Righe.Add(Traduzioni.Trad(caa.ccm.ho()))
            ' Each phrase line is the code, the separator from caa.ccm.dw() and the text from
            ' TradFraseCLP. For a code with no Case, that text falls back to the stored Testo.
            Righe.AddRange(H.Select(Function(F) F.Codice & caa.ccm.dw() & TradFraseCLP(F.Codice, F.Testo)))
        End If

        If E.Count > 0 Then
            Righe.Add(Traduzioni.Trad(caa.ccm.hP()))
            Righe.AddRange(E.Select(Function(F) F.Codice & caa.ccm.dw() & TradFraseCLP(F.Codice, F.Testo)))
        End If

        ' The note is trimmed before both the test and the output, so surrounding spaces never
        ' reach the text. Note must not be Nothing here.
        If scheda.Note.Trim <> caa.ccm.Bv() Then
            Righe.Add(Traduzioni.Trad(caa.ccm.hp()) & scheda.Note.Trim)
        End If

        ' Reached only by a registered record with no signal word, no pictograms, no phrases and
        ' no note, such as a header row whose columns hold only skipped values. It returns a
        ' separate translated message.
        If Righe.Count = 0 Then Return Traduzioni.Trad(caa.ccm.hQ())

        ' With no Case branch for an empty line, sections are simply adjacent lines. Headings from
        ' steps above mark where each phrase group begins.
        Return String.Join(caa.ccm.hq(), Righe)
    End Function

    ''' <summary>
    ''' Maps a phrase code to the result of Traduzioni.Trad for its paired key. Case expressions are
    ''' evaluated one after another until one matches, so a code near the end of the list, or an
    ''' unknown code, calls every caa.ccm method listed before it.
    ''' </summary>
    Public Function TradFraseCLP(codice As String, testoInglese As String) As String
        '================================================================================
        ' Legge la traduzione della frase.
        '================================================================================
        Select Case codice
            Case caa.ccm.hR()
                Return Traduzioni.Trad(caa.ccm.KD())
            Case caa.ccm.hr()
                Return Traduzioni.Trad(caa.ccm.Kd())
            Case caa.ccm.hS()
                Return Traduzioni.Trad(caa.ccm.KE())
            Case caa.ccm.hs()
                Return Traduzioni.Trad(caa.ccm.Ke())
            Case caa.ccm.hT()
                Return Traduzioni.Trad(caa.ccm.KF())
            Case caa.ccm.ht()
                Return Traduzioni.Trad(caa.ccm.Kf())
            Case caa.ccm.hU()
                Return Traduzioni.Trad(caa.ccm.KG())
            Case caa.ccm.hu()
                Return Traduzioni.Trad(caa.ccm.Kg())
            Case caa.ccm.hV()
                Return Traduzioni.Trad(caa.ccm.KH())
            Case caa.ccm.hv()
                Return Traduzioni.Trad(caa.ccm.Kh())
            Case caa.ccm.hW()
                Return Traduzioni.Trad(caa.ccm.KI())
            Case caa.ccm.hw()
                Return Traduzioni.Trad(caa.ccm.Ki())
            Case caa.ccm.hX()
                Return Traduzioni.Trad(caa.ccm.KJ())
            Case caa.ccm.hx()
                Return Traduzioni.Trad(caa.ccm.Kj())
            Case caa.ccm.hY()
                Return Traduzioni.Trad(caa.ccm.KK())
            Case caa.ccm.Cg()
                Return Traduzioni.Trad(caa.ccm.Kk())
            Case caa.ccm.hy()
                Return Traduzioni.Trad(caa.ccm.KL())
            Case caa.ccm.hZ()
                Return Traduzioni.Trad(caa.ccm.Kl())
            Case caa.ccm.hz()
                Return Traduzioni.Trad(caa.ccm.KM())
            Case caa.ccm.IA()
                Return Traduzioni.Trad(caa.ccm.Km())
            Case caa.ccm.Ia()
                Return Traduzioni.Trad(caa.ccm.KN())
            Case caa.ccm.IB()
                Return Traduzioni.Trad(caa.ccm.Kn())
            Case caa.ccm.Ib()
                Return Traduzioni.Trad(caa.ccm.KO())
            Case caa.ccm.IC()
                Return Traduzioni.Trad(caa.ccm.Ko())
            Case caa.ccm.Ic()
                Return Traduzioni.Trad(caa.ccm.KP())
            Case caa.ccm.ID()
                Return Traduzioni.Trad(caa.ccm.Kp())
            Case caa.ccm.Id()
                Return Traduzioni.Trad(caa.ccm.KQ())
            Case caa.ccm.IE()
                Return Traduzioni.Trad(caa.ccm.Kq())
            Case caa.ccm.Ie()
                Return Traduzioni.Trad(caa.ccm.KR())
            Case caa.ccm.[IF]()
                Return Traduzioni.Trad(caa.ccm.Kr())
            Case caa.ccm.[If]()
                Return Traduzioni.Trad(caa.ccm.KS())
            Case caa.ccm.IG()
                Return Traduzioni.Trad(caa.ccm.Ks())
            Case caa.ccm.Ig()
                Return Traduzioni.Trad(caa.ccm.KT())
            Case caa.ccm.IH()
                Return Traduzioni.Trad(caa.ccm.Kt())
            Case caa.ccm.Ih()
                Return Traduzioni.Trad(caa.ccm.KU())
            Case caa.ccm.II()
                Return Traduzioni.Trad(caa.ccm.Ku())
            Case caa.ccm.Ii()
                Return Traduzioni.Trad(caa.ccm.KV())
            Case caa.ccm.IJ()
                Return Traduzioni.Trad(caa.ccm.Kv())
            Case caa.ccm.Ij()
                Return Traduzioni.Trad(caa.ccm.KW())
            Case caa.ccm.IK()
                Return Traduzioni.Trad(caa.ccm.Kw())
            Case caa.ccm.Ik()
                Return Traduzioni.Trad(caa.ccm.KX())
            Case caa.ccm.IL()
                Return Traduzioni.Trad(caa.ccm.Kx())
            Case caa.ccm.Il()
                Return Traduzioni.Trad(caa.ccm.KY())
            Case caa.ccm.IM()
                Return Traduzioni.Trad(caa.ccm.Ky())
            Case caa.ccm.Im()
                Return Traduzioni.Trad(caa.ccm.KZ())
            Case caa.ccm.Cb()
                Return Traduzioni.Trad(caa.ccm.Kz())
            Case caa.ccm.CE()
                Return Traduzioni.Trad(caa.ccm.kA())
            Case caa.ccm.[IN]()
                Return Traduzioni.Trad(caa.ccm.ka())
            Case caa.ccm.[In]()
                Return Traduzioni.Trad(caa.ccm.kB())
            Case caa.ccm.IO()
                Return Traduzioni.Trad(caa.ccm.kb())
            Case caa.ccm.Io()
                Return Traduzioni.Trad(caa.ccm.kC())
            Case caa.ccm.IP()
                Return Traduzioni.Trad(caa.ccm.kc())
            Case caa.ccm.Ip()
                Return Traduzioni.Trad(caa.ccm.kD())
            Case caa.ccm.IQ()
                Return Traduzioni.Trad(caa.ccm.kd())
            Case caa.ccm.Iq()
                Return Traduzioni.Trad(caa.ccm.kE())
            Case caa.ccm.IR()
                Return Traduzioni.Trad(caa.ccm.ke())
            Case caa.ccm.Ir()
                Return Traduzioni.Trad(caa.ccm.kF())
            Case caa.ccm.[IS]()
                Return Traduzioni.Trad(caa.ccm.kf())
            Case caa.ccm.[Is]()
                Return Traduzioni.Trad(caa.ccm.kG())
            Case caa.ccm.IT()
                Return Traduzioni.Trad(caa.ccm.kg())
            Case caa.ccm.It()
                Return Traduzioni.Trad(caa.ccm.kH())
            Case caa.ccm.IU()
                Return Traduzioni.Trad(caa.ccm.kh())
            Case caa.ccm.Iu()
                Return Traduzioni.Trad(caa.ccm.kI())
            Case caa.ccm.IV()
                Return Traduzioni.Trad(caa.ccm.ki())
            Case caa.ccm.Iv()
                Return Traduzioni.Trad(caa.ccm.kJ())
            Case caa.ccm.IW()
                Return Traduzioni.Trad(caa.ccm.kj())
            Case caa.ccm.Iw()
                Return Traduzioni.Trad(caa.ccm.kK())
            Case caa.ccm.IX()
                Return Traduzioni.Trad(caa.ccm.kk())
            Case caa.ccm.Ix()
                Return Traduzioni.Trad(caa.ccm.kL())
            Case caa.ccm.IY()
                Return Traduzioni.Trad(caa.ccm.kl())
            Case caa.ccm.Iy()
                Return Traduzioni.Trad(caa.ccm.kM())
            Case caa.ccm.IZ()
                Return Traduzioni.Trad(caa.ccm.km())
            Case caa.ccm.Iz()
                Return Traduzioni.Trad(caa.ccm.kN())
            Case caa.ccm.iA()
                Return Traduzioni.Trad(caa.ccm.kn())
            Case caa.ccm.ia()
                Return Traduzioni.Trad(caa.ccm.kO())
            Case caa.ccm.iB()
                Return Traduzioni.Trad(caa.ccm.ko())
            Case caa.ccm.Cj()
                Return Traduzioni.Trad(caa.ccm.kP())
            Case caa.ccm.ib()
                Return Traduzioni.Trad(caa.ccm.kp())
            Case caa.ccm.iC()
                Return Traduzioni.Trad(caa.ccm.kQ())
            Case caa.ccm.ic()
                Return Traduzioni.Trad(caa.ccm.kq())
            Case caa.ccm.iD()
                Return Traduzioni.Trad(caa.ccm.kR())
            Case caa.ccm.id()
                Return Traduzioni.Trad(caa.ccm.kr())
            Case caa.ccm.iE()
                Return Traduzioni.Trad(caa.ccm.kS())
            Case caa.ccm.ie()
                Return Traduzioni.Trad(caa.ccm.ks())
            Case caa.ccm.[iF]()
                Return Traduzioni.Trad(caa.ccm.kT())
            Case caa.ccm.[if]()
                Return Traduzioni.Trad(caa.ccm.kt())
            Case caa.ccm.iG()
                Return Traduzioni.Trad(caa.ccm.kU())
            Case caa.ccm.ig()
                Return Traduzioni.Trad(caa.ccm.ku())
            Case caa.ccm.iH()
                Return Traduzioni.Trad(caa.ccm.kV())
            Case caa.ccm.ih()
                Return Traduzioni.Trad(caa.ccm.kv())
            Case caa.ccm.iI()
                Return Traduzioni.Trad(caa.ccm.kW())
            Case caa.ccm.ii()
                Return Traduzioni.Trad(caa.ccm.kw())
            Case caa.ccm.iJ()
                Return Traduzioni.Trad(caa.ccm.kX())
            Case caa.ccm.ij()
                Return Traduzioni.Trad(caa.ccm.kx())
            Case caa.ccm.iK()
                Return Traduzioni.Trad(caa.ccm.kY())
            Case caa.ccm.ik()
                Return Traduzioni.Trad(caa.ccm.ky())
            Case caa.ccm.iL()
                Return Traduzioni.Trad(caa.ccm.kZ())
            Case caa.ccm.il()
                Return Traduzioni.Trad(caa.ccm.kz())
            Case caa.ccm.bz()
                Return Traduzioni.Trad(caa.ccm.LA())
            Case caa.ccm.iM()
                Return Traduzioni.Trad(caa.ccm.La())
            Case caa.ccm.im()
                Return Traduzioni.Trad(caa.ccm.LB())
            Case caa.ccm.[iN]()
                Return Traduzioni.Trad(caa.ccm.Lb())
            Case caa.ccm.[in]()
                Return Traduzioni.Trad(caa.ccm.LC())
            Case caa.ccm.iO()
                Return Traduzioni.Trad(caa.ccm.Lc())
            Case caa.ccm.io()
                Return Traduzioni.Trad(caa.ccm.LD())
            Case caa.ccm.iP()
                Return Traduzioni.Trad(caa.ccm.Ld())
            Case caa.ccm.ip()
                Return Traduzioni.Trad(caa.ccm.LE())
            Case caa.ccm.iQ()
                Return Traduzioni.Trad(caa.ccm.Le())
            Case caa.ccm.iq()
                Return Traduzioni.Trad(caa.ccm.LF())
            Case caa.ccm.iR()
                Return Traduzioni.Trad(caa.ccm.Lf())
            Case caa.ccm.ir()
                Return Traduzioni.Trad(caa.ccm.LG())
            Case caa.ccm.[iS]()
                Return Traduzioni.Trad(caa.ccm.Lg())
            Case caa.ccm.[is]()
                Return Traduzioni.Trad(caa.ccm.LH())
            Case caa.ccm.iT()
                Return Traduzioni.Trad(caa.ccm.Lh())
            Case caa.ccm.it()
                Return Traduzioni.Trad(caa.ccm.LI())
            Case caa.ccm.iU()
                Return Traduzioni.Trad(caa.ccm.Li())
            Case caa.ccm.iu()
                Return Traduzioni.Trad(caa.ccm.LJ())
            Case caa.ccm.iV()
                Return Traduzioni.Trad(caa.ccm.Lj())
            Case caa.ccm.iv()
                Return Traduzioni.Trad(caa.ccm.LK())
            Case caa.ccm.iW()
                Return Traduzioni.Trad(caa.ccm.Lk())
            Case caa.ccm.iw()
                Return Traduzioni.Trad(caa.ccm.LL())
            Case caa.ccm.iX()
                Return Traduzioni.Trad(caa.ccm.Ll())
            Case caa.ccm.ix()
                Return Traduzioni.Trad(caa.ccm.LM())
            Case caa.ccm.iY()
                Return Traduzioni.Trad(caa.ccm.Lm())
            Case caa.ccm.iy()
                Return Traduzioni.Trad(caa.ccm.LN())
            Case caa.ccm.iZ()
                Return Traduzioni.Trad(caa.ccm.Ln())
            Case caa.ccm.iz()
                Return Traduzioni.Trad(caa.ccm.LO())
            Case caa.ccm.JA()
                Return Traduzioni.Trad(caa.ccm.Lo())
            Case caa.ccm.Ja()
                Return Traduzioni.Trad(caa.ccm.LP())
            Case caa.ccm.JB()
                Return Traduzioni.Trad(caa.ccm.Lp())
            Case caa.ccm.Jb()
                Return Traduzioni.Trad(caa.ccm.LQ())
            Case caa.ccm.JC()
                Return Traduzioni.Trad(caa.ccm.Lq())
            Case caa.ccm.Jc()
                Return Traduzioni.Trad(caa.ccm.LR())
            Case caa.ccm.JD()
                Return Traduzioni.Trad(caa.ccm.Lr())
            Case caa.ccm.Jd()
                Return Traduzioni.Trad(caa.ccm.LS())
            Case caa.ccm.JE()
                Return Traduzioni.Trad(caa.ccm.Ls())
            Case caa.ccm.Je()
                Return Traduzioni.Trad(caa.ccm.LT())
            Case caa.ccm.JF()
                Return Traduzioni.Trad(caa.ccm.Lt())
            Case caa.ccm.Jf()
                Return Traduzioni.Trad(caa.ccm.LU())
            Case caa.ccm.JG()
                Return Traduzioni.Trad(caa.ccm.Lu())
            Case caa.ccm.Jg()
                Return Traduzioni.Trad(caa.ccm.LV())
            Case caa.ccm.JH()
                Return Traduzioni.Trad(caa.ccm.Lv())
            Case caa.ccm.Jh()
                Return Traduzioni.Trad(caa.ccm.LW())
            Case caa.ccm.JI()
                Return Traduzioni.Trad(caa.ccm.Lw())
            Case caa.ccm.Ji()
                Return Traduzioni.Trad(caa.ccm.LX())
            Case caa.ccm.JJ()
                Return Traduzioni.Trad(caa.ccm.Lx())
            Case caa.ccm.Jj()
                Return Traduzioni.Trad(caa.ccm.LY())
            Case caa.ccm.JK()
                Return Traduzioni.Trad(caa.ccm.Ly())
            Case caa.ccm.Jk()
                Return Traduzioni.Trad(caa.ccm.LZ())
            Case caa.ccm.JL()
                Return Traduzioni.Trad(caa.ccm.Lz())
            Case caa.ccm.Jl()
                Return Traduzioni.Trad(caa.ccm.lA())
            Case caa.ccm.JM()
                Return Traduzioni.Trad(caa.ccm.la())
            Case caa.ccm.Jm()
                Return Traduzioni.Trad(caa.ccm.lB())
            Case caa.ccm.JN()
                Return Traduzioni.Trad(caa.ccm.lb())
            Case caa.ccm.Jn()
                Return Traduzioni.Trad(caa.ccm.lC())
            Case caa.ccm.JO()
                Return Traduzioni.Trad(caa.ccm.lc())
            Case caa.ccm.Jo()
                Return Traduzioni.Trad(caa.ccm.lD())
            Case caa.ccm.JP()
                Return Traduzioni.Trad(caa.ccm.ld())
            Case caa.ccm.Jp()
                Return Traduzioni.Trad(caa.ccm.lE())
            Case caa.ccm.JQ()
                Return Traduzioni.Trad(caa.ccm.le())
            Case caa.ccm.Jq()
                Return Traduzioni.Trad(caa.ccm.lF())
            Case caa.ccm.JR()
                Return Traduzioni.Trad(caa.ccm.lf())
            Case caa.ccm.Jr()
                Return Traduzioni.Trad(caa.ccm.lG())
            Case caa.ccm.JS()
                Return Traduzioni.Trad(caa.ccm.lg())
            Case caa.ccm.Js()
                Return Traduzioni.Trad(caa.ccm.lH())
            Case caa.ccm.JT()
                Return Traduzioni.Trad(caa.ccm.lh())
            Case caa.ccm.Jt()
                Return Traduzioni.Trad(caa.ccm.lI())
            Case caa.ccm.JU()
                Return Traduzioni.Trad(caa.ccm.li())
            Case caa.ccm.Ju()
                Return Traduzioni.Trad(caa.ccm.lJ())
            Case caa.ccm.JV()
                Return Traduzioni.Trad(caa.ccm.lj())
            Case caa.ccm.Jv()
                Return Traduzioni.Trad(caa.ccm.lK())
            Case caa.ccm.JW()
                Return Traduzioni.Trad(caa.ccm.lk())
            Case caa.ccm.Jw()
                Return Traduzioni.Trad(caa.ccm.lL())
            Case caa.ccm.JX()
                Return Traduzioni.Trad(caa.ccm.ll())
            Case caa.ccm.Jx()
                Return Traduzioni.Trad(caa.ccm.lM())
            Case caa.ccm.JY()
                Return Traduzioni.Trad(caa.ccm.lm())
            Case caa.ccm.Jy()
                Return Traduzioni.Trad(caa.ccm.lN())
            Case caa.ccm.JZ()
                Return Traduzioni.Trad(caa.ccm.ln())
            Case caa.ccm.Jz()
                Return Traduzioni.Trad(caa.ccm.lO())
            Case caa.ccm.jA()
                Return Traduzioni.Trad(caa.ccm.lo())
            Case caa.ccm.ja()
                Return Traduzioni.Trad(caa.ccm.lP())
            Case caa.ccm.jB()
                Return Traduzioni.Trad(caa.ccm.lp())
            Case caa.ccm.jb()
                Return Traduzioni.Trad(caa.ccm.lQ())
            Case caa.ccm.jC()
                Return Traduzioni.Trad(caa.ccm.lq())
            Case caa.ccm.jc()
                Return Traduzioni.Trad(caa.ccm.lR())
            Case caa.ccm.jD()
                Return Traduzioni.Trad(caa.ccm.lr())
            Case caa.ccm.jd()
                Return Traduzioni.Trad(caa.ccm.lS())
            Case caa.ccm.jE()
                Return Traduzioni.Trad(caa.ccm.ls())
            Case caa.ccm.je()
                Return Traduzioni.Trad(caa.ccm.lT())
            Case caa.ccm.jF()
                Return Traduzioni.Trad(caa.ccm.lt())
            Case caa.ccm.jf()
                Return Traduzioni.Trad(caa.ccm.lU())
            Case caa.ccm.jG()
                Return Traduzioni.Trad(caa.ccm.lu())
            Case caa.ccm.jg()
                Return Traduzioni.Trad(caa.ccm.lV())
            Case caa.ccm.jH()
                Return Traduzioni.Trad(caa.ccm.lv())
            Case caa.ccm.jh()
                Return Traduzioni.Trad(caa.ccm.lW())
            Case caa.ccm.jI()
                Return Traduzioni.Trad(caa.ccm.lw())
            Case caa.ccm.ji()
                Return Traduzioni.Trad(caa.ccm.lX())
            Case caa.ccm.jJ()
                Return Traduzioni.Trad(caa.ccm.lx())
            Case caa.ccm.jj()
                Return Traduzioni.Trad(caa.ccm.lY())
            Case caa.ccm.jK()
                Return Traduzioni.Trad(caa.ccm.ly())
            Case caa.ccm.jk()
                Return Traduzioni.Trad(caa.ccm.lZ())
            Case caa.ccm.jL()
                Return Traduzioni.Trad(caa.ccm.lz())
            Case caa.ccm.jl()
                Return Traduzioni.Trad(caa.ccm.MA())
            Case caa.ccm.jM()
                Return Traduzioni.Trad(caa.ccm.Ma())
            Case caa.ccm.jm()
                Return Traduzioni.Trad(caa.ccm.MB())
            Case caa.ccm.jN()
                Return Traduzioni.Trad(caa.ccm.Mb())
            Case caa.ccm.jn()
                Return Traduzioni.Trad(caa.ccm.MC())
            Case caa.ccm.jO()
                Return Traduzioni.Trad(caa.ccm.Mc())
            Case caa.ccm.jo()
                Return Traduzioni.Trad(caa.ccm.MD())
            Case caa.ccm.jP()
                Return Traduzioni.Trad(caa.ccm.Md())
            Case caa.ccm.jp()
                Return Traduzioni.Trad(caa.ccm.[ME]())
            Case caa.ccm.jQ()
                Return Traduzioni.Trad(caa.ccm.[Me]())
            Case caa.ccm.jq()
                Return Traduzioni.Trad(caa.ccm.MF())
            Case caa.ccm.jR()
                Return Traduzioni.Trad(caa.ccm.Mf())
            Case caa.ccm.jr()
                Return Traduzioni.Trad(caa.ccm.MG())
            Case caa.ccm.jS()
                Return Traduzioni.Trad(caa.ccm.Mg())
            Case caa.ccm.js()
                Return Traduzioni.Trad(caa.ccm.MH())
            Case caa.ccm.jT()
                Return Traduzioni.Trad(caa.ccm.Mh())
            Case caa.ccm.jt()
                Return Traduzioni.Trad(caa.ccm.MI())
            Case caa.ccm.jU()
                Return Traduzioni.Trad(caa.ccm.Mi())
            Case caa.ccm.ju()
                Return Traduzioni.Trad(caa.ccm.MJ())
            Case caa.ccm.jV()
                Return Traduzioni.Trad(caa.ccm.Mj())
            Case caa.ccm.jv()
                Return Traduzioni.Trad(caa.ccm.MK())
            Case caa.ccm.jW()
                Return Traduzioni.Trad(caa.ccm.Mk())
            Case caa.ccm.jw()
                Return Traduzioni.Trad(caa.ccm.ML())
            Case caa.ccm.jX()
                Return Traduzioni.Trad(caa.ccm.Ml())
            Case caa.ccm.jx()
                Return Traduzioni.Trad(caa.ccm.MM())
            Case caa.ccm.jY()
                Return Traduzioni.Trad(caa.ccm.Mm())
            Case caa.ccm.jy()
                Return Traduzioni.Trad(caa.ccm.MN())
            Case caa.ccm.jZ()
                Return Traduzioni.Trad(caa.ccm.Mn())
            Case caa.ccm.jz()
                Return Traduzioni.Trad(caa.ccm.MO())
            Case caa.ccm.KA()
                Return Traduzioni.Trad(caa.ccm.Mo())
            Case caa.ccm.Ka()
                Return Traduzioni.Trad(caa.ccm.MP())
            Case caa.ccm.KB()
                Return Traduzioni.Trad(caa.ccm.Mp())
            Case caa.ccm.Kb()
                Return Traduzioni.Trad(caa.ccm.MQ())
            Case caa.ccm.KC()
                Return Traduzioni.Trad(caa.ccm.Mq())
            Case caa.ccm.Kc()
                Return Traduzioni.Trad(caa.ccm.MR())
            ' Codes without a Case return testoInglese unchanged. Callers pass the stored Testo
            ' here, so such phrases still show their stored text.
            Case Else
                Return testoInglese
        End Select
    End Function

End Module
