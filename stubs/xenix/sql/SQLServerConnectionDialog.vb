' Stand-in for the maker's SQL Server connection dialog (not available): edits the server, database,
' user and password of a SQL Server-style connection string and keeps its other keys.
Namespace xenix.sql

    Public Class SQLServerConnectionDialog
        Inherits Form

        Private ReadOnly txtServer As New TextBox
        Private ReadOnly txtDatabase As New TextBox
        Private ReadOnly txtUser As New TextBox
        Private ReadOnly txtPassword As New TextBox With {.UseSystemPasswordChar = True}
        Private ReadOnly ButtonOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
        Private ReadOnly ButtonCancel As New Button With {.Text = "Anuluj", .DialogResult = DialogResult.Cancel}
        ''' <summary>The keys of the string as given, in their order and spelling.</summary>
        Private _parts As New List(Of KeyValuePair(Of String, String))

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
                Return String.Join(";", _parts.Select(Function(p) p.Key & "=" & p.Value))
            End Get
            Set(value As String)
                _parts = value.Split({";"c}, StringSplitOptions.RemoveEmptyEntries).Where(Function(p) p.Contains("=")).
                    Select(Function(p) New KeyValuePair(Of String, String)(p.Substring(0, p.IndexOf("=")).Trim(), p.Substring(p.IndexOf("=") + 1).Trim())).ToList()
                txtServer.Text = GetKey("Data Source")
                txtDatabase.Text = GetKey("Initial Catalog")
                txtUser.Text = GetKey("User Id")
                txtPassword.Text = GetKey("Password")
            End Set
        End Property

        Private Function IndexOfKey(key As String) As Integer
            Return _parts.FindIndex(Function(p) String.Equals(p.Key, key, StringComparison.OrdinalIgnoreCase))
        End Function

        Private Function GetKey(key As String) As String
            Dim i As Integer = IndexOfKey(key)
            Return If(i < 0, "", _parts(i).Value)
        End Function

        ''' <summary>Replaces the key's value where it stands, adds a missing key at the end, drops an emptied one.</summary>
        Private Sub SetKey(key As String, value As String)
            Dim i As Integer = IndexOfKey(key)
            If i >= 0 AndAlso value.Length = 0 Then
                _parts.RemoveAt(i)
            ElseIf i >= 0 Then
                _parts(i) = New KeyValuePair(Of String, String)(_parts(i).Key, value)
            ElseIf value.Length > 0 Then
                _parts.Add(New KeyValuePair(Of String, String)(key, value))
            End If
        End Sub
    End Class

End Namespace
