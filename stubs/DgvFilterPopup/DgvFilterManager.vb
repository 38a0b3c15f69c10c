' Stand-in for the DgvFilterPopup library (not available): column filters for a DataGridView bound to
' a DataTable or a DataView. Clicking a column header opens a menu with "(wszystkie)" and the
' distinct values of that column; a value filters the bound view on it, "(wszystkie)" clears the
' column's filter. The view's own RowFilter (as found when the grid was bound) is kept.
Imports System.Globalization

Namespace DgvFilterPopup

    Public Class DgvFilterManager

        Public Const AllText As String = "(wszystkie)"
        Public Const EmptyText As String = "(puste)"

        ''' <summary>The menu a header click opens.</summary>
        Public ReadOnly Popup As New ContextMenuStrip

        Private ReadOnly _grid As DataGridView
        Private ReadOnly _filters As New Dictionary(Of String, String)
        Private _view As DataView
        Private _baseFilter As String = ""

        Public Sub New(grid As DataGridView)
            _grid = grid
            ' The header click filters instead of sorting.
            AddHandler grid.ColumnAdded, Sub(s, e) e.Column.SortMode = If(e.Column.SortMode = DataGridViewColumnSortMode.Automatic, DataGridViewColumnSortMode.Programmatic, e.Column.SortMode)
            AddHandler grid.ColumnHeaderMouseClick, Sub(s, e) ShowPopup(e.ColumnIndex)
        End Sub

        ''' <summary>Opens the menu of the column's values under its header.</summary>
        Public Sub ShowPopup(columnIndex As Integer)
            Dim name As String = _grid.Columns(columnIndex).DataPropertyName
            Dim view As DataView = BoundView()
            If view Is Nothing OrElse Not view.Table.Columns.Contains(name) Then Return
            Popup.Items.Clear()
            Popup.Items.Add(AllText, Nothing, Sub() ApplyFilter(name, Nothing))
            For Each row As DataRow In New DataView(view.Table, _baseFilter, "[" & name & "]", DataViewRowState.CurrentRows).ToTable(True, name).Rows
                Dim value As Object = row(0)
                Popup.Items.Add(If(IsDBNull(value), EmptyText, value.ToString()), Nothing, Sub() ApplyFilter(name, value))
            Next
            Dim header As Rectangle = _grid.GetCellDisplayRectangle(columnIndex, -1, False)
            Popup.Show(_grid, New Point(header.Left, header.Bottom))
        End Sub

        ''' <summary>Shows only rows whose <paramref name="columnName"/> equals <paramref name="value"/>; Nothing clears that column's filter.</summary>
        Public Sub ApplyFilter(columnName As String, value As Object)
            Dim view As DataView = BoundView()
            If view Is Nothing Then Return
            If value Is Nothing Then
                _filters.Remove(columnName)
            Else
                _filters(columnName) = Condition(columnName, value)
            End If
            view.RowFilter = String.Join(" AND ", {_baseFilter}.Concat(_filters.Values).Where(Function(f) f.Length > 0).Select(Function(f) "(" & f & ")"))
        End Sub

        ''' <summary>The view the grid shows; a newly bound view starts without column filters.</summary>
        Private Function BoundView() As DataView
            Dim view As DataView = TryCast(_grid.DataSource, DataView)
            If view Is Nothing AndAlso TypeOf _grid.DataSource Is DataTable Then view = DirectCast(_grid.DataSource, DataTable).DefaultView
            If view IsNot _view Then
                _view = view
                _filters.Clear()
                _baseFilter = If(view Is Nothing, "", view.RowFilter)
            End If
            Return view
        End Function

        Private Shared Function Condition(columnName As String, value As Object) As String
            Dim name As String = "[" & columnName.Replace("\", "\\").Replace("]", "\]") & "]"
            If IsDBNull(value) Then Return name & " IS NULL"
            If TypeOf value Is String Then Return name & " = '" & value.ToString().Replace("'", "''") & "'"
            If TypeOf value Is Date Then Return name & " = #" & CDate(value).ToString("yyyy-MM-ddTHH:mm:ss.fffffff", CultureInfo.InvariantCulture) & "#"
            Return name & " = " & Convert.ToString(value, CultureInfo.InvariantCulture)
        End Function
    End Class

End Namespace
