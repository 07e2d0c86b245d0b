' Stand-in for hidden texts of the program: CA0001.
' The real texts are not part of this source. Each member returns its own name as written in the
' code (see README), so the program builds and runs; no text here is the real one.

Namespace CA0001
    Partial Public NotInheritable Class CA0001
        Public Shared ReadOnly Property CA0001 As String = NameOf(CA0001)
    End Class

    Partial Public NotInheritable Class CA0002
        Public Shared ReadOnly Property CA0001 As String = NameOf(CA0001)
        Public Shared ReadOnly Property CA0002 As String = NameOf(CA0002)
        Public Shared ReadOnly Property CA0003 As String = NameOf(CA0003)
        Public Shared ReadOnly Property CA0004 As String = NameOf(CA0004)
    End Class

    Partial Public NotInheritable Class CA0003
        Public Shared ReadOnly Property CA0001 As String = NameOf(CA0001)
        Public Shared ReadOnly Property CA0002 As String = NameOf(CA0002)
        Public Shared ReadOnly Property CA0003 As String = NameOf(CA0003)
        Public Shared ReadOnly Property CA0004 As String = NameOf(CA0004)
        Public Shared ReadOnly Property CA0005 As String = NameOf(CA0005)
        Public Shared ReadOnly Property CA0006 As String = NameOf(CA0006)
        Public Shared ReadOnly Property CA0007 As String = NameOf(CA0007)
        Public Shared ReadOnly Property CA0008 As String = NameOf(CA0008)
        Public Shared ReadOnly Property CA0009 As String = NameOf(CA0009)
        Public Shared ReadOnly Property CA0010 As String = NameOf(CA0010)
        Public Shared ReadOnly Property CA0011 As String = NameOf(CA0011)
        Public Shared ReadOnly Property CA0012 As String = NameOf(CA0012)
        Public Shared ReadOnly Property CA0013 As String = NameOf(CA0013)
        Public Shared ReadOnly Property CA0014 As String = NameOf(CA0014)
        Public Shared ReadOnly Property CA0015 As String = NameOf(CA0015)
        Public Shared ReadOnly Property CA0016 As String = NameOf(CA0016)
        Public Shared ReadOnly Property CA0017 As String = NameOf(CA0017)
        Public Shared ReadOnly Property CA0018 As String = NameOf(CA0018)
        Public Shared ReadOnly Property CA0019 As String = NameOf(CA0019)
        Public Shared ReadOnly Property CA0020 As String = NameOf(CA0020)
        Public Shared ReadOnly Property CA0021 As String = NameOf(CA0021)
        Public Shared ReadOnly Property CA0022 As String = NameOf(CA0022)
        Public Shared ReadOnly Property CA0023 As String = NameOf(CA0023)
        Public Shared ReadOnly Property CA0025 As String = NameOf(CA0025)
        Public Shared ReadOnly Property CA0026 As String = NameOf(CA0026)
        Public Shared ReadOnly Property CA0027 As String = NameOf(CA0027)
        Public Shared ReadOnly Property CA0028 As String = NameOf(CA0028)
        Public Shared ReadOnly Property CA0029 As String = NameOf(CA0029)
        Public Shared ReadOnly Property CA0030 As String = NameOf(CA0030)
        Public Shared ReadOnly Property CA0031 As String = NameOf(CA0031)
        Public Shared ReadOnly Property CA0032 As String = NameOf(CA0032)
    End Class

    Partial Public NotInheritable Class CA0004
        Public Shared ReadOnly Property CA0002 As String = NameOf(CA0002)
        Public Shared ReadOnly Property CA0003 As String = NameOf(CA0003)
        Public Shared ReadOnly Property CA0004 As String = NameOf(CA0004)
        Public Shared ReadOnly Property CA0005 As String = NameOf(CA0005)
        Public Shared ReadOnly Property CA0006 As String = NameOf(CA0006)
        Public Shared ReadOnly Property CA0007 As String = NameOf(CA0007)
        Public Shared ReadOnly Property CA0008 As String = NameOf(CA0008)
        Public Shared ReadOnly Property CA0009 As String = NameOf(CA0009)
        Public Shared ReadOnly Property CA0010 As String = NameOf(CA0010)
        Public Shared ReadOnly Property CA0011 As String = NameOf(CA0011)
        Public Shared ReadOnly Property CA0012 As String = NameOf(CA0012)
        Public Shared ReadOnly Property CA0013 As String = NameOf(CA0013)
        Public Shared ReadOnly Property CA0014 As String = NameOf(CA0014)
        Public Shared ReadOnly Property CA0015 As String = NameOf(CA0015)
        Public Shared ReadOnly Property CA0016 As String = NameOf(CA0016)
        Public Shared ReadOnly Property CA0017 As String = NameOf(CA0017)
        Public Shared ReadOnly Property CA0018 As String = NameOf(CA0018)
        Public Shared ReadOnly Property CA0019 As String = NameOf(CA0019)
        Public Shared ReadOnly Property CA0020 As String = NameOf(CA0020)
        Public Shared ReadOnly Property CA0021 As String = NameOf(CA0021)
        Public Shared ReadOnly Property CA0022 As String = NameOf(CA0022)
        Public Shared ReadOnly Property CA0023 As String = NameOf(CA0023)
        Public Shared ReadOnly Property CA0024 As String = NameOf(CA0024)
        Public Shared ReadOnly Property CA0025 As String = NameOf(CA0025)
        Public Shared ReadOnly Property CA0026 As String = NameOf(CA0026)
        Public Shared ReadOnly Property CA0027 As String = NameOf(CA0027)
        Public Shared ReadOnly Property CA0028 As String = NameOf(CA0028)
    End Class

End Namespace
