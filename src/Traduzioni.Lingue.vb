' Maps the app's languages to display names, codes and cultures, and translates keys through a
' table of per-language string arrays. Trad picks an entry from a key's array using the integer
' value of LinguaCorrente, and falls back to other entries and finally to the key itself. TradFase
' sends known phase names through Trad. LinguaDaCodice matches against the same constants that
' CodiceLingua returns.
Partial Public Module Traduzioni

    ''' <summary>
    ''' Each key maps to an array indexed by the integer value of a LinguaApp. Lookups use the
    ''' default ordinal, case-sensitive string comparer, so a key must match exactly to be found.
    ''' </summary>
    Private ReadOnly tabellaTraduzioni As New Dictionary(Of String, String())


    Public Function Trad(chiave As String) As String
        Dim traduzioni As String() = Nothing
        ' A key with no entry is returned unchanged, so a missing translation shows the key text
        ' instead of failing.
        If Not tabellaTraduzioni.TryGetValue(chiave, traduzioni) Then Return chiave
        Dim idx As Integer = CInt(LinguaCorrente)
        ' Fallback order is the current language's slot, then slot 1, then slot 0, then the key,
        ' and a Nothing or empty slot counts as missing. For example, with index 4 and an array of
        ' length 2, the range test fails and slot 1 is returned if it is non-empty.
        If idx >= 0 AndAlso idx < traduzioni.Length AndAlso Not String.IsNullOrEmpty(traduzioni(idx)) Then Return traduzioni(idx)
        If traduzioni.Length > 1 AndAlso Not String.IsNullOrEmpty(traduzioni(1)) Then Return traduzioni(1)
        If traduzioni.Length > 0 AndAlso Not String.IsNullOrEmpty(traduzioni(0)) Then Return traduzioni(0)
        Return chiave
    End Function

    Public Function NomeLingua(l As LinguaApp) As String
        Select Case l
            Case LinguaApp.Italiano : Return sp.CXK
            Case LinguaApp.Francese : Return sp.CXk
            Case LinguaApp.Tedesco : Return sp.CXL
            Case LinguaApp.Arabo : Return sp.CXl
            Case LinguaApp.Spagnolo : Return sp.CXM
            Case LinguaApp.Persiano : Return sp.CXm
            ' Case Else covers Inglese and any value outside the listed members, and the same
            ' holds in CodiceLingua and CulturaLingua.
            Case Else : Return sp.CXN
        End Select
    End Function

    Public Function CodiceLingua(l As LinguaApp) As String
        Select Case l
            Case LinguaApp.Italiano : Return sp.CXn
            Case LinguaApp.Francese : Return sp.CXO
            Case LinguaApp.Tedesco : Return sp.CXo
            Case LinguaApp.Arabo : Return sp.CXP
            Case LinguaApp.Spagnolo : Return sp.CXp
            Case LinguaApp.Persiano : Return sp.CXQ
            Case Else : Return sp.CXq
        End Select
    End Function

    Public Function CulturaLingua(l As LinguaApp) As Globalization.CultureInfo
        Select Case l
            Case LinguaApp.Italiano : Return Globalization.CultureInfo.GetCultureInfo(sp.CXR)
            Case LinguaApp.Francese : Return Globalization.CultureInfo.GetCultureInfo(sp.CXr)
            Case LinguaApp.Tedesco : Return Globalization.CultureInfo.GetCultureInfo(sp.CXS)
            Case LinguaApp.Arabo : Return Globalization.CultureInfo.GetCultureInfo(sp.CXs)
            Case LinguaApp.Spagnolo : Return Globalization.CultureInfo.GetCultureInfo(sp.CXT)
            Case LinguaApp.Persiano
                ' GetCultureInfo returns a cached read-only culture, so it is cloned before its
                ' calendar is replaced. Assigning the calendar on the original would throw
                ' InvalidOperationException. The Gregorian calendar replaces whatever default
                ' calendar the culture carries.
                Dim ci As Globalization.CultureInfo = CType(Globalization.CultureInfo.GetCultureInfo(sp.CXt).Clone, Globalization.CultureInfo)
                ci.DateTimeFormat.Calendar = New Globalization.GregorianCalendar
                Return ci
            Case Else : Return Globalization.CultureInfo.GetCultureInfo(sp.CXU)
        End Select
    End Function

    Public Function LinguaDaCodice(codice As String) As LinguaApp
        ' A Nothing code is replaced by sp.Bv, then trimmed and upper-cased with the invariant
        ' culture before matching. Anything that matches no case yields Inglese.
        Select Case If(codice, sp.Bv).Trim.ToUpperInvariant
            Case sp.CXn : Return LinguaApp.Italiano
            Case sp.CXO : Return LinguaApp.Francese
            Case sp.CXo : Return LinguaApp.Tedesco
            Case sp.CXP : Return LinguaApp.Arabo
            Case sp.CXp : Return LinguaApp.Spagnolo
            Case sp.CXQ : Return LinguaApp.Persiano
            Case Else : Return LinguaApp.Inglese
        End Select
    End Function

    Public Function TradFase(faseInglese As String) As String
        ' Phase names not listed pass through untranslated. Each listed name goes through Trad, so
        ' Trad's missing-key fallback still applies to it.
        Select Case faseInglese
            Case sp.Uk : Return Trad(sp.BsH)
            Case sp.UL : Return Trad(sp.Bsk)
            Case sp.Ul : Return Trad(sp.BsO)
            Case sp.UM : Return Trad(sp.Bsr)
            Case sp.Um : Return Trad(sp.BsU)
            Case sp.UN : Return Trad(sp.Bsx)
            Case sp.Uh : Return Trad(sp.BTB)
            Case Else : Return faseInglese
        End Select
    End Function

End Module
