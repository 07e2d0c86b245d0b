Public Enum LinguaApp
    ''' <summary>
    ''' Italiano is 0, so the default; the others follow as 1 to 6.
    ''' </summary>
    Italiano = 0
    Inglese
    Francese
    Tedesco
    Arabo
    Spagnolo
    Persiano
End Enum

''' <summary>
''' Stile del bottone (colore).
''' </summary>
Public Enum TipoBottone
    Primario
    Secondario
    Pericolo
End Enum
