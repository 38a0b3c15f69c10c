' Stand-in for the Telegram Bot API server and for the OpenAI chat completions endpoint, for runs and
' tests on 127.0.0.1 (the real services can't be had here). For any token it answers the Bot API
' methods ElneTec calls, queues updates that a tester or a test posts, serves getFile downloads,
' logs every call the bot makes (stdout and GET /log) and answers chat completions with
' "Odpowiedź na: <last user message>" in place of the model.
'   StandInServer.exe PORT                      runs until killed
'   POST /updates        {"message":{...}}      queues an update (update_id given here)
'   GET  /log                                   the calls made, one line each: method {json arguments}
'   POST /bot{token}/{method}                   Bot API: getUpdates, deleteWebhook, setMyCommands,
'                                               setMyDescription, sendMessage, answerCallbackQuery,
'                                               editMessageText, getFile
'   GET  /file/bot{token}/{file_path}           a small PNG for a path that getFile handed out
'   POST /v1/chat/completions                   OpenAI chat completion
' In-process: Dim server As New StandInServer() : server.Start(port) ... server.PostUpdate(json),
' server.Calls, server.Stop().
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Threading
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public Class StandInServer
    Private ReadOnly Gate As New Object
    Private ReadOnly Queue As New List(Of JObject)
    Private ReadOnly CallLog As New List(Of String)
    Private ReadOnly FilePaths As New Dictionary(Of String, String)
    Private NextUpdateId As Integer = 1
    Private NextMessageId As Integer = 1
    Private Listener As HttpListener
    Private Shared PngBytes As Byte()

    Public Shared Sub Main(args As String())
        Dim port As Integer = If(args.Length > 0, CInt(args(0)), 8081)
        Console.SetOut(New StreamWriter(Console.OpenStandardOutput(), New UTF8Encoding(False)) With {.AutoFlush = True})
        Dim server As New StandInServer()
        server.Start(port)
        Console.WriteLine("Stand-in server (Telegram Bot API, OpenAI) on http://127.0.0.1:" & port & "/")
        Thread.Sleep(Timeout.Infinite)
    End Sub

    Public Sub Start(port As Integer)
        Listener = New HttpListener()
        Listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
        Listener.Start()
        Dim worker As New Thread(AddressOf Serve) With {.IsBackground = True}
        worker.Start()
    End Sub

    Public Sub [Stop]()
        Listener.Close()
    End Sub

    ''' <summary>The calls made so far, oldest first: "method {json arguments}".</summary>
    Public ReadOnly Property Calls As List(Of String)
        Get
            SyncLock Gate
                Return New List(Of String)(CallLog)
            End SyncLock
        End Get
    End Property

    ''' <summary>Queues a Telegram update (JSON without update_id); returns the update_id it gets.</summary>
    Public Function PostUpdate(json As String) As Integer
        Dim update = JObject.Parse(json)
        SyncLock Gate
            update("update_id") = NextUpdateId
            NextUpdateId += 1
            ' what Telegram itself fills in: message ids and dates, callback query ids
            For Each field In {"message", "edited_message"}
                Dim msg = TryCast(update(field), JObject)
                If msg IsNot Nothing AndAlso msg("message_id") Is Nothing Then msg("message_id") = NewMessageId()
                If msg IsNot Nothing AndAlso msg("date") Is Nothing Then msg("date") = UnixNow()
            Next
            Dim cb = TryCast(update("callback_query"), JObject)
            If cb IsNot Nothing AndAlso cb("id") Is Nothing Then cb("id") = "cb" & update("update_id").ToString()
            Queue.Add(update)
        End SyncLock
        Console.WriteLine("update " & update.ToString(Formatting.None))
        Return update.Value(Of Integer)("update_id")
    End Function

    Private Sub Serve()
        While True
            Dim context As HttpListenerContext
            Try
                context = Listener.GetContext()
            Catch ex As Exception When TypeOf ex Is HttpListenerException OrElse TypeOf ex Is ObjectDisposedException OrElse TypeOf ex Is InvalidOperationException
                Return
            End Try
            Try
                Answer(context)
            Catch ex As Exception
                Console.WriteLine("error " & ex.Message)
                Try
                    ' Failed chat completions also get this Telegram-style body, not OpenAI's
                    ' {"error": {...}} object.
                    Reply(context, 400, New JObject From {{"ok", False}, {"error_code", 400}, {"description", ex.Message}})
                Catch
                End Try
            End Try
        End While
    End Sub

    Private Sub Answer(context As HttpListenerContext)
        Dim request = context.Request
        Dim path As String = request.Url.AbsolutePath
        Dim body As String
        Using reader As New StreamReader(request.InputStream, Encoding.UTF8)
            body = reader.ReadToEnd()
        End Using
        Dim parts As String() = path.Trim("/"c).Split({"/"c}, 3)

        If request.HttpMethod = "POST" AndAlso path = "/updates" Then
            Reply(context, 200, New JObject From {{"ok", True}, {"result", PostUpdate(body)}})
        ElseIf path = "/log" Then
            Reply(context, 200, String.Join(vbLf, Calls) & vbLf, "text/plain")
        ElseIf request.HttpMethod = "POST" AndAlso path = "/v1/chat/completions" Then
            Reply(context, 200, ChatCompletion(JObject.Parse(body)))
        ElseIf parts.Length = 3 AndAlso parts(0) = "file" AndAlso parts(1).StartsWith("bot") Then
            Dim known As Boolean
            SyncLock Gate
                known = FilePaths.ContainsValue(parts(2))
            End SyncLock
            If known Then
                Send(context, 200, Picture(), "image/png")
            Else
                Reply(context, 404, New JObject From {{"ok", False}, {"error_code", 404}, {"description", "Not Found"}})
            End If
        ElseIf parts.Length = 2 AndAlso parts(0).StartsWith("bot") Then
            Dim args As JObject = If(body.Trim().Length > 0, JObject.Parse(body), New JObject())
            For Each key As String In request.QueryString.AllKeys
                args(key) = request.QueryString(key)
            Next
            Record(parts(1), args)
            Try
                Reply(context, 200, New JObject From {{"ok", True}, {"result", BotMethod(parts(1), args)}})
            Catch ex As BotError
                Reply(context, ex.Code, New JObject From {{"ok", False}, {"error_code", ex.Code}, {"description", ex.Message}})
            End Try
        Else
            Reply(context, 404, New JObject From {{"ok", False}, {"error_code", 404}, {"description", "Not Found"}})
        End If
    End Sub

    ''' <summary>One Bot API method, by Telegram's rules; a BotError for what Telegram refuses.</summary>
    Private Function BotMethod(method As String, args As JObject) As JToken
        Select Case method
            ' All queued updates come back at once with no wait, as limit and timeout are ignored.
            ' Telegram returns at most limit (default 100) and long-polls for timeout seconds. A
            ' negative offset drops nothing here, while Telegram then keeps only the newest
            ' updates.
            Case "getUpdates"
                SyncLock Gate
                    ' an offset confirms (drops) every update below it
                    If Given(args, "offset") Then
                        Dim offset As Integer = args.Value(Of Integer)("offset")
                        Queue.RemoveAll(Function(u) u.Value(Of Integer)("update_id") < offset)
                    End If
                    Return New JArray(Queue.Select(Function(u) u.DeepClone()))
                End SyncLock
            Case "deleteWebhook", "setMyDescription"
                Return True
            Case "setMyCommands"
                Need(args, "commands")
                Return True
            Case "answerCallbackQuery"
                Need(args, "callback_query_id")
                Return True
            Case "sendMessage"
                Need(args, "chat_id")
                Need(args, "text", "Bad Request: message text is empty")
                NeedHtml(args)
                SyncLock Gate
                    Return MessageOf(args, NewMessageId())
                End SyncLock
            ' Any message_id is accepted and the edit is echoed back. Telegram refuses an unknown
            ' message, and an unchanged text with 400 "message is not modified". It also allows
            ' inline_message_id without chat_id, which is refused here.
            Case "editMessageText"
                Need(args, "chat_id")
                Need(args, "message_id")
                Need(args, "text", "Bad Request: message text is empty")
                NeedHtml(args)
                Return MessageOf(args, args.Value(Of Integer)("message_id"))
            Case "getFile"
                Need(args, "file_id")
                Dim fileId As String = args.Value(Of String)("file_id")
                SyncLock Gate
                    If Not FilePaths.ContainsKey(fileId) Then FilePaths(fileId) = "photos/file_" & FilePaths.Count & ".png"
                    Return New JObject From {{"file_id", fileId}, {"file_size", Picture().Length}, {"file_path", FilePaths(fileId)}}
                End SyncLock
            Case Else
                Throw New BotError(404, "Not Found")
        End Select
    End Function

    Private Function MessageOf(args As JObject, messageId As Integer) As JObject
        Dim chatId As Long
        Dim chat As JToken = If(Long.TryParse(args("chat_id").ToString(), chatId), New JValue(chatId), args("chat_id"))
        ' The message has only id, date, chat id, text and markup. Telegram's also carries from
        ' and the chat's type, and Telegram answers 400 "chat not found" where any chat_id is
        ' accepted here.
        Dim msg As New JObject From {{"message_id", messageId}, {"date", UnixNow()}, {"chat", New JObject From {{"id", chat}}}, {"text", args("text")}}
        If Given(args, "reply_markup") Then msg("reply_markup") = args("reply_markup")
        Return msg
    End Function

    ''' <summary>A chat completion whose one choice answers the last user message.</summary>
    Private Function ChatCompletion(request As JObject) As JObject
        ' No Authorization header or model is checked, and token counts are words split on spaces
        ' and line breaks. OpenAI refuses a request without a valid key with 401 and counts tokens
        ' with its tokenizer.
        Record("chat/completions", request)
        Dim messages = request("messages").Where(Function(m) m.Value(Of String)("role") = "user").ToList()
        If messages.Count = 0 Then Throw New ArgumentException("messages: no user message")
        Dim question As String = TextOf(messages.Last())
        Dim content As String = "Odpowiedź na: " & question
        Dim promptTokens As Integer = request("messages").Sum(Function(m) Words(TextOf(m)))
        Dim choice As New JObject From {{"index", 0}, {"message", New JObject From {{"role", "assistant"}, {"content", content}}}, {"finish_reason", "stop"}}
        Return New JObject From {
            {"id", "chatcmpl-standin-" & UnixNow()}, {"object", "chat.completion"}, {"created", UnixNow()},
            {"model", request.Value(Of String)("model")}, {"choices", New JArray(choice)},
            {"usage", New JObject From {{"prompt_tokens", promptTokens}, {"completion_tokens", Words(content)}, {"total_tokens", promptTokens + Words(content)}}}}
    End Function

    ''' <summary>A message's text: its content, a string or a list of parts {"type":"text","text":...}.</summary>
    Private Shared Function TextOf(message As JToken) As String
        Dim content As JToken = message("content")
        If content Is Nothing OrElse content.Type <> JTokenType.Array Then Return content?.ToString()
        Return String.Join(" ", content.Where(Function(p) p.Value(Of String)("type") = "text").Select(Function(p) p.Value(Of String)("text")))
    End Function

    Private Sub Record(method As String, args As JObject)
        Dim line As String = method & " " & args.ToString(Formatting.None)
        SyncLock Gate
            CallLog.Add(line)
        End SyncLock
        Console.WriteLine(line)
    End Sub

    Private Shared Function Given(args As JObject, name As String) As Boolean
        Return args(name) IsNot Nothing AndAlso args(name).Type <> JTokenType.Null AndAlso args(name).ToString() <> ""
    End Function

    Private Shared Sub Need(args As JObject, name As String, Optional description As String = Nothing)
        If Not Given(args, name) Then Throw New BotError(400, If(description, "Bad Request: " & name & " is empty"))
    End Sub

    ''' <summary>HTML parse mode: a "<" or "&" that starts no supported tag or entity is refused.</summary>
    Private Shared Sub NeedHtml(args As JObject)
        If args.Value(Of String)("parse_mode") <> "HTML" Then Return
        ' This accepts fewer tags than Telegram's HTML mode, which also allows a href, tg-spoiler,
        ' span class="tg-spoiler", blockquote and code with a language class, so those are refused
        ' here.
        Dim rest As String = RegularExpressions.Regex.Replace(args.Value(Of String)("text"), "</?(b|strong|i|em|u|ins|s|strike|del|code|pre)>|&(lt|gt|amp|quot|#[0-9]+|#x[0-9a-fA-F]+);", "")
        If rest.Contains("<") OrElse rest.Contains("&") Then Throw New BotError(400, "Bad Request: can't parse entities")
    End Sub

    Private Function NewMessageId() As Integer
        NextMessageId += 1
        Return NextMessageId - 1
    End Function

    Private Shared Function UnixNow() As Long
        Return CLng((DateTime.UtcNow - New DateTime(1970, 1, 1)).TotalSeconds)
    End Function

    Private Shared Function Words(text As String) As Integer
        Return If(text, "").Split({" "c, vbLf(0), vbCr(0)}, StringSplitOptions.RemoveEmptyEntries).Length
    End Function

    ''' <summary>The picture served for every file: a small PNG drawn once.</summary>
    Private Shared Function Picture() As Byte()
        If PngBytes Is Nothing Then
            Using bmp As New Drawing.Bitmap(16, 16), g = Drawing.Graphics.FromImage(bmp), ms As New MemoryStream()
                g.Clear(Drawing.Color.SteelBlue)
                bmp.Save(ms, Drawing.Imaging.ImageFormat.Png)
                PngBytes = ms.ToArray()
            End Using
        End If
        Return PngBytes
    End Function

    Private Shared Sub Reply(context As HttpListenerContext, status As Integer, json As JObject)
        Reply(context, status, json.ToString(Formatting.None))
    End Sub

    Private Shared Sub Reply(context As HttpListenerContext, status As Integer, text As String, Optional contentType As String = "application/json")
        Send(context, status, Encoding.UTF8.GetBytes(text), contentType & "; charset=utf-8")
    End Sub

    Private Shared Sub Send(context As HttpListenerContext, status As Integer, bytes As Byte(), contentType As String)
        context.Response.StatusCode = status
        context.Response.ContentType = contentType
        context.Response.ContentLength64 = bytes.Length
        context.Response.OutputStream.Write(bytes, 0, bytes.Length)
        context.Response.Close()
    End Sub

    Private Class BotError
        Inherits Exception
        Public ReadOnly Code As Integer
        Public Sub New(code As Integer, description As String)
            MyBase.New(description)
            Me.Code = code
        End Sub
    End Class
End Class
