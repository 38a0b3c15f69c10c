' Stand-in for the maker's xenix.strings library (not available): the files create it but call no member.
Namespace xenix.strings

    Public Class addon
    End Class

End Namespace
