' Stand-in for the maker's KrobNET control library, which is not to be had: of its time box, only
' the flag that Terminy sets.
Namespace KrobNET
    Public Class CasTextBox
        ''' <summary>Whether time boxes edit seconds too.</summary>
        Public Shared EditovatVteriny As Boolean
    End Class
End Namespace
