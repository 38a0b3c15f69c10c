' Stand-in for the maker's xenix.sql.addon (not available): keeps a DataTable in an XML file.
Namespace xenix.sql

    Public Class addon

        ''' <summary>Writes the rows of <paramref name="table"/> under the element name <paramref name="name"/>.</summary>
        Public Sub DataTableToXmlFile(file As String, table As DataTable, name As String)
            Dim copy As DataTable = table.Copy()
            copy.TableName = name
            copy.WriteXml(file)
        End Sub

        ''' <summary>Reads the rows back, taking the columns from the schema the caller wrote beside the file (file &amp; "s").</summary>
        Public Function DataTableFromXmlFile(file As String, name As String) As DataTable
            Dim table As New DataTable
            table.ReadXmlSchema(file & "s")
            table.TableName = name
            table.ReadXml(file)
            Return table
        End Function
    End Class

End Namespace
