' Database setup for the SQL Server stand-in (work in progress).
Namespace xenix.sql

    Public Module DbSetup

        Public Sub Main(args As String())
        End Sub
    End Module

End Namespace
