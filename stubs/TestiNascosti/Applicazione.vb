' Stand-in for the hidden texts of the holder MacroMix.Applicazione. The real texts are not part of
' this source. Each member returns its own name as written in the code (see README).
Namespace MacroMix
    Partial Public NotInheritable Class Applicazione
        Public Shared ReadOnly Property Nome As String = NameOf(Nome)
    End Class
End Namespace
