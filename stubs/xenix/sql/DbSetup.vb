' Database setup for the SQL Server stand-in (local runs and tests; run by stubs/db.sh):
'   Stubs.exe [ConnectionStringOptima] [ConnectionStringRozliczenia]
' creates each database when it is missing: stubs/sql/compat.sql in both, then stubs/sql/optima.sql
' in optima, and the program's own Rozliczenia.sql (through mssql_connector.Rewrite) with
' stubs/sql/rozliczenia-sample.sql in rozliczenia. Optima is made again when its sample (dated
' relative to the day it was made) is from another day. The .sql files are read from this
' program's folder.
Imports System.IO
Imports Npgsql

Namespace xenix.sql

    Public Module DbSetup

        Private Const Stamp As String = "ElneTec stand-in "

        Public Function Main(args As String()) As Integer
            Dim folder As String = AppDomain.CurrentDomain.BaseDirectory
            Dim sqlFile = Function(name As String) File.ReadAllText(Path.Combine(folder, name))
            Try
                Dim compat As String = sqlFile("sql/compat.sql")
                SetUp(If(args.Length > 0, args(0), "Data Source=127.0.0.1,5432;Initial Catalog=optima;User Id=postgres"),
                      compat & vbLf & sqlFile("sql/optima.sql"), True)
                SetUp(If(args.Length > 1, args(1), "Data Source=127.0.0.1,5432;Initial Catalog=rozliczenia;User Id=postgres"),
                      compat & vbLf & mssql_connector.Rewrite(sqlFile("Rozliczenia.sql")) & vbLf & sqlFile("sql/rozliczenia-sample.sql"), False)
                Return 0
            Catch ex As Exception
                Console.Error.WriteLine("DbSetup: " & ex.Message)
                Return 1
            End Try
        End Function

        ''' <summary>
        ''' A database counts as set up when it carries the mark comment (written after its script
        ''' ran); with <paramref name="daily"/> the mark must also be of today.
        ''' </summary>
        Private Sub SetUp(connectionString As String, script As String, daily As Boolean)
            Dim target As New NpgsqlConnectionStringBuilder(mssql_connector.ToNpgsql(connectionString))
            Dim name As String = target.Database
            Dim admin As New NpgsqlConnectionStringBuilder(target.ConnectionString) With {.Database = "postgres"}
            Using connection As New NpgsqlConnection(admin.ConnectionString)
                connection.Open()
                Dim today As String = Scalar(connection, "SELECT current_date::text", name)
                Dim mark As Object = Scalar(connection, "SELECT coalesce(shobj_description(oid, 'pg_database'), '') FROM pg_database WHERE datname = @name", name)
                If mark IsNot Nothing AndAlso mark.ToString().StartsWith(Stamp) AndAlso (Not daily OrElse mark.ToString() = Stamp & today) Then Return
                Dim quoted As String = """" & name.Replace("""", """""") & """"
                If mark IsNot Nothing Then Scalar(connection, "DROP DATABASE " & quoted & " WITH (FORCE)", name)
                Scalar(connection, "CREATE DATABASE " & quoted, name)
                Using db As New NpgsqlConnection(target.ConnectionString)
                    db.Open()
                    Using transaction As NpgsqlTransaction = db.BeginTransaction()
                        Scalar(db, script, name)
                        transaction.Commit()
                    End Using
                End Using
                Scalar(connection, "COMMENT ON DATABASE " & quoted & " IS '" & Stamp & today & "'", name)
                Console.WriteLine("DbSetup: made " & name)
            End Using
        End Sub

        Private Function Scalar(connection As NpgsqlConnection, sql As String, name As String) As Object
            Using command As New NpgsqlCommand(sql, connection)
                If sql.Contains("@name") Then command.Parameters.AddWithValue("name", name)
                Return command.ExecuteScalar()
            End Using
        End Function
    End Module

End Namespace
