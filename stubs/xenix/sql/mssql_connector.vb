' Stand-in for the maker's SQL Server connector (work in progress: compile surface).
Namespace xenix.sql

    Public Class mssql_connector

        Public Sub New(connectionString As String)
            Me.New(connectionString, False, False, "")
        End Sub

        Public Sub New(connectionString As String, a As Boolean, b As Boolean, c As String)
        End Sub

        Public Function querryDataTable(sql As String) As DataTable
            Return New DataTable
        End Function

        Public Function querryOnly(sql As String, Optional n As Integer = 0) As Boolean
            Return False
        End Function

        Public Sub DialogWaitShow()
        End Sub

        Public Sub DialogWaitClose()
        End Sub
    End Class

End Namespace
