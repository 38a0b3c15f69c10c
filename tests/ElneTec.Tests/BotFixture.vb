Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

''' <summary>
''' The bot console as the program opens it, with its bot and ChatGPT pointed at a stand-in server
''' on a free port of 127.0.0.1 and a bot user (chat 7001, driver Jan Kowalski). Dispose stops the
''' bot, closes the console and puts everything back.
''' </summary>
Public Class BotConsole
    Implements IDisposable

    Public Const Driver As Long = 7001
    Public Const Dispatcher As Long = 7999

    Private Shared ReadOnly Settings As ElneTec.My.MySettings = ElneTec.My.MySettings.Default
    Private ReadOnly Saved As New Dictionary(Of String, Object)
    Private ReadOnly SavedContext As SynchronizationContext = SynchronizationContext.Current
    Public ReadOnly Db As New xenix.sql.mssql_connector(Settings.ConnectionStringRozliczenia)
    Public ReadOnly Server As New StandInServer()
    Public Window As frmTelegramBot

    Shared Sub New()
        ' each console's data refresh worker sleeps 10 minutes on a pool thread: enough threads for
        ' all the consoles a run opens, so that the bot's own work never waits for one
        ThreadPool.SetMinThreads(100, 100)
    End Sub

    Public Sub New(Optional token As String = "123456:test")
        Dim free As New TcpListener(IPAddress.Loopback, 0)
        free.Start()
        Dim port As Integer = CType(free.LocalEndpoint, IPEndPoint).Port
        free.Stop()
        Server.Start(port)
        For Each name In {"TelegramBotToken", "TelegramBotApiUrl", "ChatGPT_API", "ChatGPT_ApiUrl", "TelegramBotSendFirstInfo"}
            Saved(name) = Settings(name)
        Next
        Settings.TelegramBotToken = token
        Settings.TelegramBotApiUrl = "http://127.0.0.1:" & port
        Settings.ChatGPT_API = "test"
        Settings.ChatGPT_ApiUrl = "http://127.0.0.1:" & port & "/{0}/{1}"
        Settings.TelegramBotSendFirstInfo = False
        WindowsFormsSynchronizationContext.AutoInstall = False
        SynchronizationContext.SetSynchronizationContext(New ThisThread())
        Db.querryOnly("INSERT INTO TelegramUsers (name, telegramChatId) VALUES ('Jan Kowalski', '7001')")
        Try
            Open(fresh:=True)
        Catch
            Dispose()
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Shows a new console; with a token, waits for the bot's second getUpdates: the stop button
    ''' works once the loop has begun.
    ''' </summary>
    Public Sub Open(Optional fresh As Boolean = False)
        Window = New frmTelegramBot
        If fresh Then DeleteBuffers()
        Dim polls As Integer = Count("getUpdates")
        Window.Show()
        If Settings.TelegramBotToken.Length > 5 Then Assert.True(WaitFor(Function() Count("getUpdates") > polls + 1), "the bot did not start")
    End Sub

    ''' <summary>Stops the bot (the start/stop button) and closes the console; its buffers are saved.</summary>
    Public Sub Close()
        If Window.IsDisposed Then Return
        If Window.BackgroundWorkerTelegram.IsBusy Then
            Window.ButtonRunTelegram.PerformClick()
            Assert.True(WaitFor(Function() Not Window.BackgroundWorkerTelegram.IsBusy), "the bot did not stop")
        End If
        Window.Close()
        Pump()
    End Sub

    Public Function Count(method As String) As Integer
        Return Server.Calls.Where(Function(c) c.StartsWith(method & " ")).Count()
    End Function

    ''' <summary>Posts the updates (one batch) and returns the calls the bot made while it handled them.</summary>
    Public Function Post(ParamArray updates As String()) As List(Of String)
        Dim before As Integer = Server.Calls.Count
        Dim last As Integer
        For Each u In updates
            last = Server.PostUpdate(u)
        Next
        Dim handled = Function() Server.Calls.Skip(before).Any(Function(c) c.StartsWith("getUpdates ") AndAlso c.Contains("""offset"":" & (last + 1)))
        Assert.True(WaitFor(handled), "update " & last & " was not handled")
        Return Server.Calls.Skip(before).Where(Function(c) Not c.StartsWith("getUpdates ")).ToList()
    End Function

    ''' <summary>A text message from the chat.</summary>
    Public Shared Function Says(chat As Long, text As String) As String
        Return "{""message"":{""chat"":{""id"":" & chat & "},""from"":{""id"":" & chat & ",""username"":""u" & chat & """},""text"":" & JsonConvert.ToString(text) & "}}"
    End Function

    ''' <summary>An inline button pressed in the chat under the message.</summary>
    Public Shared Function Presses(chat As Long, data As String, Optional messageId As Integer = 1) As String
        Return "{""callback_query"":{""from"":{""id"":" & chat & "},""data"":" & JsonConvert.ToString(data) & ",""message"":{""message_id"":" & messageId & ",""chat"":{""id"":" & chat & "}}}}"
    End Function

    ''' <summary>The arguments of a logged call.</summary>
    Public Shared Function Args(logged As String) As JObject
        Return JObject.Parse(logged.Substring(logged.IndexOf(" "c) + 1))
    End Function

    ''' <summary>The texts of the sendMessage calls, oldest first.</summary>
    Public Shared Function Texts(calls As IEnumerable(Of String)) As List(Of String)
        Return calls.Where(Function(c) c.StartsWith("sendMessage ")).Select(Function(c) Args(c).Value(Of String)("text")).ToList()
    End Function

    ''' <summary>The inline buttons of a logged call, as "text=callback data".</summary>
    Public Shared Function Buttons(logged As String) As List(Of String)
        Return Args(logged).SelectTokens("reply_markup.inline_keyboard[*][*]").Select(Function(b) b.Value(Of String)("text") & "=" & b.Value(Of String)("callback_data")).ToList()
    End Function

    ''' <summary>Waits for a call whose line holds every given text; returns it.</summary>
    Public Function Awaited(ParamArray texts As String()) As String
        Dim found As String = Nothing
        WaitFor(Function()
                    found = Server.Calls.FirstOrDefault(Function(c) texts.All(Function(t) c.Contains(t)))
                    Return found IsNot Nothing
                End Function)
        Assert.True(found IsNot Nothing, "no call with " & String.Join(", ", texts))
        Return found
    End Function

    ''' <summary>The rows of the delivery buffer tab.</summary>
    Public Function Deliveries() As List(Of DataRowView)
        Return Window.DataGridViewTelegramData.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow).Select(Function(r) CType(r.DataBoundItem, DataRowView)).ToList()
    End Function

    Public Shared ReadOnly Property TodayText As String
        Get
            Return Date.Now.ToString("yyyy-MM-dd")
        End Get
    End Property

    ''' <summary>Full number of this year's order n of the sample (RO/n/yyyy).</summary>
    Public Shared Function Order(n As Integer) As String
        Return "RO/" & n & "/" & Date.Now.Year
    End Function

    Private Sub DeleteBuffers()
        For Each f In {Window.FileTelegramCheckoutBuffor, Window.FileTelegramCarsBuffor}
            IO.File.Delete(f)
            IO.File.Delete(f & "s")
        Next
    End Sub

    ''' <summary>
    ''' Hands the console's worker events to this thread's message loop, as the program's own loop
    ''' does (Mono's WindowsFormsSynchronizationContext posts to the thread that first made one, here
    ''' maybe the thread of an earlier test).
    ''' </summary>
    Private Class ThisThread
        Inherits SynchronizationContext
        Private ReadOnly Target As New Control

        Public Sub New()
            Dim made As IntPtr = Target.Handle
        End Sub

        Public Overrides Sub Post(d As SendOrPostCallback, state As Object)
            Target.BeginInvoke(d, state)
        End Sub

        Public Overrides Sub Send(d As SendOrPostCallback, state As Object)
            Target.Invoke(d, state)
        End Sub

        Public Overrides Function CreateCopy() As SynchronizationContext
            Return Me
        End Function
    End Class

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            Close()
        Finally
            DeleteBuffers()
            Db.querryOnly("DELETE FROM TelegramUsers WHERE telegramChatId IN ('7001', '7002', '7003') OR name = 'Bez czatu'")
            For Each p In Saved
                Settings(p.Key) = p.Value
            Next
            Server.Stop()
            SynchronizationContext.SetSynchronizationContext(SavedContext)
            WindowsFormsSynchronizationContext.AutoInstall = True
        End Try
    End Sub
End Class
