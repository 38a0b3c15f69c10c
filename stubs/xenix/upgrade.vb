' Stand-in for the maker's update service client (the update server can't be had): it always
' reports that no newer version exists.
Namespace xenix

    Public Class upgrade

        Public Function RunCheckUpgrade(programFile As String, version As String, ByRef result As DataTable, ByRef err As Exception) As Boolean
            result = New DataTable
            Return False
        End Function
    End Class

End Namespace
