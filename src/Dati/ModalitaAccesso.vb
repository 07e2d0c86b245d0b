' Defines two access modes, local or remote, for the Dati namespace.
Namespace Dati
Public Enum ModalitaAccesso
    Locale
    Remoto
End Enum
End Namespace
