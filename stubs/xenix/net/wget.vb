' Stand-in for the maker's xenix.net.wget library (not available): file downloads.
Namespace xenix.net.wget

    Public Class WebFileDownloader

        Public Sub DownloadFile(url As String, file As String)
            Using client As New System.Net.WebClient
                client.DownloadFile(url, file)
            End Using
        End Sub
    End Class

    ''' <summary>A small window that downloads a URL into a folder while it is shown.</summary>
    Public Class download_gui
        Inherits Form

        Private ReadOnly _url As String
        Private ReadOnly _folder As String
        Private ReadOnly _closeWhenDone As Boolean
        Private ReadOnly _status As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter}

        Public Sub New(url As String, folder As String, closeWhenDone As Boolean)
            _url = url
            _folder = folder
            _closeWhenDone = closeWhenDone
            Text = "Pobieranie"
            Size = New Size(400, 120)
            StartPosition = FormStartPosition.CenterScreen
            Controls.Add(_status)
        End Sub

        Protected Overrides Sub OnShown(e As EventArgs)
            MyBase.OnShown(e)
            Dim target As String = System.IO.Path.Combine(_folder, System.IO.Path.GetFileName(New Uri(_url).LocalPath))
            _status.Text = _url
            Dim client As New System.Net.WebClient
            AddHandler client.DownloadFileCompleted,
                Sub(s, a)
                    client.Dispose()
                    _status.Text = If(a.Error Is Nothing, target, a.Error.Message)
                    If _closeWhenDone AndAlso a.Error Is Nothing Then Close()
                End Sub
            client.DownloadFileAsync(New Uri(_url), target)
        End Sub
    End Class

End Namespace
