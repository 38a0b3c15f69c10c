' Stand-in for the maker's SQL Server connection dialog (not available): edits the server, database,
' user and password of a SQL Server-style connection string and keeps its other keys.
Namespace xenix.sql

    Public Class SQLServerConnectionDialog
        Inherits Form

        Friend ReadOnly txtServer As New TextBox
        Friend ReadOnly txtDatabase As New TextBox
        Friend ReadOnly txtUser As New TextBox
        Friend ReadOnly txtPassword As New TextBox With {.UseSystemPasswordChar = True}
        Friend ReadOnly ButtonOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
        Friend ReadOnly ButtonCancel As New Button With {.Text = "Anuluj", .DialogResult = DialogResult.Cancel}
        Private _builder As New System.Data.Common.DbConnectionStringBuilder

        Public Sub New()
            Text = "Połączenie z serwerem SQL"
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterParent
            ClientSize = New Size(360, 190)
            Dim y As Integer = 10
            For Each field In {Tuple.Create("Serwer", txtServer), Tuple.Create("Baza danych", txtDatabase), Tuple.Create("Użytkownik", txtUser), Tuple.Create("Hasło", txtPassword)}
                Controls.Add(New Label With {.Text = field.Item1, .Location = New Point(10, y + 3), .AutoSize = True})
                field.Item2.SetBounds(110, y, 240, 22)
                Controls.Add(field.Item2)
                y += 32
            Next
            ButtonOK.SetBounds(190, y + 5, 75, 25)
            ButtonCancel.SetBounds(275, y + 5, 75, 25)
            Controls.AddRange({ButtonOK, ButtonCancel})
            AcceptButton = ButtonOK
            CancelButton = ButtonCancel
        End Sub

        Public Property ConnectionString As String
            Get
                SetKey("Data Source", txtServer.Text)
                SetKey("Initial Catalog", txtDatabase.Text)
                SetKey("User Id", txtUser.Text)
                SetKey("Password", txtPassword.Text)
                Return _builder.ConnectionString
            End Get
            Set(value As String)
                _builder = New System.Data.Common.DbConnectionStringBuilder With {.ConnectionString = value}
                txtServer.Text = GetKey("Data Source")
                txtDatabase.Text = GetKey("Initial Catalog")
                txtUser.Text = GetKey("User Id")
                txtPassword.Text = GetKey("Password")
            End Set
        End Property

        Private Function GetKey(key As String) As String
            Dim value As Object = Nothing
            Return If(_builder.TryGetValue(key, value), value.ToString(), "")
        End Function

        Private Sub SetKey(key As String, value As String)
            If value.Length > 0 Then
                _builder(key) = value
            Else
                _builder.Remove(key)
            End If
        End Sub
    End Class

End Namespace
