' Stand-in for the library Telegram.BotAPI (not to be had here), written from its callers in src/:
' the client and the bot base class. Every method is a real Bot API request: JSON posted to
' {serverAddress}/bot{token}/{method}, answer {"ok":true,"result":...}; ok=false throws.
Imports System.IO
Imports System.Net
Imports System.Text
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Namespace Telegram.BotAPI

    Public Class BotClient
        Private Shared ReadOnly JsonSettings As New JsonSerializerSettings With {.NullValueHandling = NullValueHandling.Ignore}

        Public ReadOnly Property Token As String
        Public ReadOnly Property ServerAddress As String

        Public Sub New(token As String, Optional serverAddress As String = "https://api.telegram.org")
            Me.Token = token
            Me.ServerAddress = serverAddress
        End Sub

        ''' <summary>Posts args (an object or dictionary, as JSON) to the method and returns its result.</summary>
        Public Function CallMethod(Of T)(method As String, Optional args As Object = Nothing) As T
            Dim values = TryCast(args, IDictionary(Of String, Object))
            If values IsNot Nothing Then args = values.Where(Function(p) p.Value IsNot Nothing).ToDictionary(Function(p) p.Key, Function(p) p.Value)
            Dim body As Byte() = Encoding.UTF8.GetBytes(JsonConvert.SerializeObject(If(args, New Dictionary(Of String, Object)), JsonSettings))
            Dim request = CType(WebRequest.Create(ServerAddress.TrimEnd("/"c) & "/bot" & Token & "/" & method), HttpWebRequest)
            request.Method = "POST"
            request.ContentType = "application/json"
            request.ContentLength = body.Length
            Using s = request.GetRequestStream()
                s.Write(body, 0, body.Length)
            End Using
            Dim answer As String
            Try
                Using response = request.GetResponse(), reader As New StreamReader(response.GetResponseStream(), Encoding.UTF8)
                    answer = reader.ReadToEnd()
                End Using
            Catch ex As WebException When ex.Response IsNot Nothing
                ' Telegram answers errors with an HTTP error status and {"ok":false,"description":...}
                Using reader As New StreamReader(ex.Response.GetResponseStream(), Encoding.UTF8)
                    answer = reader.ReadToEnd()
                End Using
                If Not answer.TrimStart().StartsWith("{") Then Throw
            End Try
            Dim reply = JObject.Parse(answer)
            If Not reply.Value(Of Boolean)("ok") Then
                Throw New BotRequestException(method & ": " & reply.Value(Of String)("description"))
            End If
            Return reply("result").ToObject(Of T)()
        End Function
    End Class

    Public Class BotRequestException
        Inherits Exception
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

    ''' <summary>Base of a bot: gets each update through OnUpdate.</summary>
    Public Class TelegramBotBase
        Public Overridable Sub OnUpdate(update As GettingUpdates.Update)
        End Sub
    End Class

End Namespace
