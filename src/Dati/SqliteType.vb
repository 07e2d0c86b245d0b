Namespace Dati
''' <summary>
''' Indica il tipo SQLite da usare nel DDL di creazione tabella
''' quando si sceglie il tipo di tabella "Php".
''' </summary>
Public Enum SqliteType
    ''' <summary>INTEGER (interi, booleani come 0/1)</summary>
    [Integer]
    ''' <summary>REAL (decimali, FLOAT, DOUBLE, DECIMAL, NUMERIC)</summary>
    Real
    ''' <summary>TEXT (stringhe, CHAR, VARCHAR, DATE, DATETIME, TIME, TIMESTAMP, ENUM)</summary>
    Text
    ''' <summary>BLOB (dati binari: FILE, thumbnail, checksum, ecc.)</summary>
    Blob
End Enum
End Namespace
