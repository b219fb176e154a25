' Stand-in for the VB6 migration runtime: ByVal6, VB6's ByVal passing (the callee gets a copy).
Namespace VBLibrary

    Public Module VB6SpecialMethods

        ' A ByRef argument wrapped in ByVal6 is passed as a value: what the callee does to it stays there.
        Public Function ByVal6(Of T)(ByVal Value As T) As T
            Return Value
        End Function

    End Module

End Namespace
