' Stand-in for the maker's SQL Server connector xenix.sql.mssql_connector (not available; SQL Server
' can't be had here): runs the program's T-SQL on PostgreSQL through Npgsql. Rewrite turns the
' T-SQL constructs the program's queries use into PostgreSQL; stubs/sql/compat.sql defines the
' rest (text +, LEN, SPACE, nvarchar, datetime).
Imports System.Text.RegularExpressions
Imports Npgsql

Namespace xenix.sql

    Public Class mssql_connector

        Private ReadOnly _connectionString As String
        Private _wait As Form

        Public Sub New(connectionString As String)
            Me.New(connectionString, False, False, "")
        End Sub

        ''' <summary>The flags and the text after the connection string are not used by the stand-in.</summary>
        Public Sub New(connectionString As String, a As Boolean, b As Boolean, c As String)
            Try
                _connectionString = ToNpgsql(connectionString)
            Catch ex As Exception
                Debug.WriteLine("mssql_connector: " & ex.Message)
            End Try
        End Sub

        ''' <summary>
        ''' SQL Server-style "Data Source=host,port;Initial Catalog=db;User Id=..;Password=.." to an
        ''' Npgsql connection string (port 5432 when none is given).
        ''' </summary>
        Public Shared Function ToNpgsql(connectionString As String) As String
            Dim source As New Common.DbConnectionStringBuilder With {.ConnectionString = connectionString}
            Dim target As New NpgsqlConnectionStringBuilder With {.Host = "127.0.0.1", .Port = 5432}
            For Each key As String In source.Keys
                Dim value As String = source(key).ToString()
                Select Case key.ToLowerInvariant()
                    Case "data source", "server", "address", "addr"
                        Dim parts As String() = value.Split(","c)
                        target.Host = parts(0).Split("\"c)(0).Trim()
                        If parts.Length > 1 Then target.Port = Integer.Parse(parts(1).Trim())
                    Case "initial catalog", "database"
                        target.Database = value
                    Case "user id", "uid", "user"
                        target.Username = value
                    Case "password", "pwd"
                        target.Password = value
                End Select
            Next
            Return target.ConnectionString
        End Function

        ''' <summary>The rows of <paramref name="sql"/>; an empty table when it fails.</summary>
        Public Function querryDataTable(sql As String) As DataTable
            Dim table As New DataTable
            Try
                Using connection As New NpgsqlConnection(_connectionString),
                      adapter As New NpgsqlDataAdapter(Rewrite(sql), connection)
                    adapter.Fill(table)
                End Using
                KeepSpelling(table, sql)
                Return table
            Catch ex As Exception
                Debug.WriteLine("querryDataTable: " & ex.Message & vbLf & sql)
                Return New DataTable
            End Try
        End Function

        ''' <summary>Runs <paramref name="sql"/>; whether it succeeded. The callers pass 0 as n, which the stand-in does not use.</summary>
        Public Function querryOnly(sql As String, Optional n As Integer = 0) As Boolean
            Try
                Using connection As New NpgsqlConnection(_connectionString),
                      command As New NpgsqlCommand(Rewrite(sql), connection)
                    connection.Open()
                    command.ExecuteNonQuery()
                End Using
                Return True
            Catch ex As Exception
                Debug.WriteLine("querryOnly: " & ex.Message & vbLf & sql)
                Return False
            End Try
        End Function

        ''' <summary>Shows a small non-modal "please wait" window (on the UI thread when called from another one).</summary>
        Public Sub DialogWaitShow()
            Dim owner As Form = If(Application.OpenForms.Count > 0, Application.OpenForms(0), Nothing)
            If owner IsNot Nothing AndAlso owner.InvokeRequired Then
                owner.BeginInvoke(New MethodInvoker(AddressOf DialogWaitShow))
                Return
            End If
            If _wait IsNot Nothing AndAlso Not _wait.IsDisposed Then Return
            _wait = New Form With {.Text = "Proszę czekać", .FormBorderStyle = FormBorderStyle.FixedToolWindow,
                .StartPosition = FormStartPosition.CenterScreen, .ClientSize = New Size(240, 60), .ShowInTaskbar = False,
                .TopMost = True, .ControlBox = False}
            _wait.Controls.Add(New Label With {.Text = "Pobieranie danych, proszę czekać...", .Dock = DockStyle.Fill,
                .TextAlign = ContentAlignment.MiddleCenter})
            _wait.Show()
            _wait.Refresh()
        End Sub

        Public Sub DialogWaitClose()
            Dim wait As Form = _wait
            If wait Is Nothing OrElse wait.IsDisposed Then Return
            If wait.InvokeRequired Then
                wait.BeginInvoke(New MethodInvoker(AddressOf wait.Close))
            Else
                wait.Close()
            End If
            _wait = Nothing
        End Sub

        ''' <summary>
        ''' The T-SQL constructs of the program's queries in PostgreSQL: CONVERT(DATETIME,'..',120),
        ''' (SELECT expr FROM .. [ORDER BY ..] FOR XML PATH('')), CHAR(n), [names], @@IDENTITY,
        ''' GETDATE(), ISNULL, EXEC proc args, IDENTITY(1,1) and NVARCHAR(n) in table definitions.
        ''' String literals and comments are left as they are.
        ''' </summary>
        Public Shared Function Rewrite(sql As String) As String
            Dim text As String = Regex.Replace(sql, "^(\s*)EXEC(?:UTE)?\s+([\w.]+)\s*(.*?)\s*;?\s*$", "$1SELECT * FROM $2($3)", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            text = Regex.Replace(text, "CONVERT\s*\(\s*DATETIME\s*,\s*('(?:[^']|'')*')\s*,\s*120\s*\)", "CAST($1 AS timestamp)", RegexOptions.IgnoreCase)
            text = RewriteForXmlPath(text)
            Dim code As String() = {
                "\bCHAR\s*\(\s*(\d+)\s*\)", "chr($1)",
                "\[([A-Za-z_][A-Za-z0-9_]*)\]", "$1",
                "\[([^\]]*)\]", """$1""",
                "@@IDENTITY\b", "lastval()",
                "\bGETDATE\s*\(\s*\)", "now()",
                "\bISNULL\s*\(", "COALESCE(",
                "\bIDENTITY\s*\(\s*1\s*,\s*1\s*\)", "GENERATED BY DEFAULT AS IDENTITY",
                "\bNVARCHAR\s*\(\s*MAX\s*\)", "text",
                "\bNVARCHAR\s*\(", "varchar("}
            ' Literals and -- comments are the odd pieces of the split and stay untouched.
            Dim pieces As String() = Regex.Split(text, "('(?:[^']|'')*'|--[^\n]*)")
            For i As Integer = 0 To pieces.Length - 1 Step 2
                For r As Integer = 0 To code.Length - 1 Step 2
                    pieces(i) = Regex.Replace(pieces(i), code(r), code(r + 1), RegexOptions.IgnoreCase Or RegexOptions.Singleline)
                Next
            Next
            Return String.Concat(pieces)
        End Function

        ''' <summary>
        ''' (SELECT expr FROM rest [ORDER BY keys] FOR XML PATH('')) becomes
        ''' (SELECT string_agg((expr)::text, '' ORDER BY keys) FROM rest): the values joined in that order.
        ''' </summary>
        Private Shared Function RewriteForXmlPath(text As String) As String
            Dim forXml As New Regex("FOR\s+XML\s+PATH\s*\(\s*''\s*\)", RegexOptions.IgnoreCase)
            Dim m As Match = forXml.Match(text)
            While m.Success
                Dim depth As Integer() = Depths(text)
                Dim open As Integer = m.Index - 1
                While open >= 0 AndAlso Not (text(open) = "("c AndAlso depth(open) = depth(m.Index) - 1)
                    open -= 1
                End While
                If open < 0 Then Exit While
                Dim inner As String = text.Substring(open + 1, m.Index - open - 1)
                Dim innerDepth As Integer() = Depths(inner)
                Dim fromAt As Integer = TopLevelKeyword(inner, innerDepth, "\bFROM\b")
                Dim orderAt As Integer = TopLevelKeyword(inner, innerDepth, "\bORDER\s+BY\b")
                Dim selectAt As Integer = TopLevelKeyword(inner, innerDepth, "\bSELECT\b")
                If fromAt < 0 OrElse selectAt < 0 Then Exit While
                Dim expr As String = inner.Substring(selectAt + 6, fromAt - selectAt - 6).Trim()
                Dim source As String = If(orderAt > fromAt, inner.Substring(fromAt, orderAt - fromAt), inner.Substring(fromAt)).Trim()
                Dim order As String = If(orderAt > fromAt, " ORDER BY " & Regex.Replace(inner.Substring(orderAt), "^ORDER\s+BY", "", RegexOptions.IgnoreCase).Trim(), "")
                Dim replaced As String = "SELECT string_agg((" & expr & ")::text, ''" & order & ") " & source & " "
                text = text.Substring(0, open + 1) & replaced & text.Substring(m.Index + m.Length)
                m = forXml.Match(text)
            End While
            Return text
        End Function

        ''' <summary>Parenthesis depth at each character; -1 inside string literals.</summary>
        Private Shared Function Depths(text As String) As Integer()
            Dim result(text.Length - 1) As Integer
            Dim depth As Integer = 0
            Dim inLiteral As Boolean = False
            For i As Integer = 0 To text.Length - 1
                Dim c As Char = text(i)
                If c = "'"c Then inLiteral = Not inLiteral
                If Not inLiteral AndAlso c = ")"c Then depth -= 1
                result(i) = If(inLiteral OrElse c = "'"c, -1, depth)
                If Not inLiteral AndAlso c = "("c Then depth += 1
            Next
            Return result
        End Function

        Private Shared Function TopLevelKeyword(text As String, depth As Integer(), pattern As String) As Integer
            For Each m As Match In Regex.Matches(text, pattern, RegexOptions.IgnoreCase)
                If depth(m.Index) = 0 Then Return m.Index
            Next
            Return -1
        End Function

        ''' <summary>
        ''' PostgreSQL lower-cases unquoted names: each lower-case result column takes back the
        ''' spelling an AS gives it in the query text, else the first spelling of its name there,
        ''' table names left out (SELECT * columns stay lower-case).
        ''' </summary>
        Private Shared Sub KeepSpelling(table As DataTable, sql As String)
            Dim spelling As New Dictionary(Of String, String)
            Dim code As String = Regex.Replace(sql, "'(?:[^']|'')*'", "''")
            For Each pattern As String In {"(?<=\bAS\s+)[A-Za-z_][A-Za-z0-9_]*", "(?<!\b(?:FROM|JOIN|INTO|UPDATE|TABLE)\s+)\b[A-Za-z_][A-Za-z0-9_]*"}
                For Each m As Match In Regex.Matches(code, pattern, RegexOptions.IgnoreCase)
                    Dim key As String = m.Value.ToLowerInvariant()
                    If Not spelling.ContainsKey(key) Then spelling.Add(key, m.Value)
                Next
            Next
            For Each column As DataColumn In table.Columns
                Dim name As String = Nothing
                If column.ColumnName = column.ColumnName.ToLowerInvariant() AndAlso spelling.TryGetValue(column.ColumnName, name) Then
                    column.ColumnName = name
                End If
            Next
        End Sub
    End Class

End Namespace
