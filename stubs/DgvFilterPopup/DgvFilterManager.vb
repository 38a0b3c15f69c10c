' Stand-in for the DgvFilterPopup library (work in progress: compile surface).
Namespace DgvFilterPopup

    Public Class DgvFilterManager

        Public Sub New(grid As DataGridView)
        End Sub
    End Class

End Namespace
