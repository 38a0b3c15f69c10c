' Stand-in for the library Telegram.BotAPI (not to be had here): the Bot API methods ElneTec calls
' (sendMessage, setMyCommands, setMyDescription, answerCallbackQuery, getFile).
Imports System.Runtime.CompilerServices
Imports Newtonsoft.Json
Imports Telegram.BotAPI.AvailableTypes

Namespace Telegram.BotAPI.AvailableMethods

    ''' <summary>
    ''' Carries only four sendMessage fields; other Bot API options that the library's args class
    ''' maps, such as disable_notification, cannot be set here.
    ''' </summary>
    Public Class SendMessageArgs
        ''' <summary>Chat id (number) or @channel name.</summary>
        <JsonProperty("chat_id")> Public Property ChatId As Object
        <JsonProperty("text")> Public Property Text As String
        <JsonProperty("parse_mode")> Public Property ParseMode As String
        <JsonProperty("reply_markup")> Public Property ReplyMarkup As ReplyMarkup

        Public Sub New(chatId As Object, text As String)
            Me.ChatId = chatId
            Me.Text = text
        End Sub
    End Class

    Public Module AvailableMethodsExtensions

        <Extension>
        Public Function SendMessage(bot As BotClient, args As SendMessageArgs) As Message
            Return bot.CallMethod(Of Message)("sendMessage", args)
        End Function

        <Extension>
        Public Function SendMessage(bot As BotClient, chatId As Object, text As String, Optional replyMarkup As ReplyMarkup = Nothing) As Message
            Return bot.SendMessage(New SendMessageArgs(chatId, text) With {.ReplyMarkup = replyMarkup})
        End Function

        <Extension>
        Public Function SetMyCommands(bot As BotClient, ParamArray commands As BotCommand()) As Boolean
            Return bot.CallMethod(Of Boolean)("setMyCommands", New Dictionary(Of String, Object) From {{"commands", commands}})
        End Function

        <Extension>
        Public Function SetMyDescription(bot As BotClient, description As String) As Boolean
            Return bot.CallMethod(Of Boolean)("setMyDescription", New Dictionary(Of String, Object) From {{"description", description}})
        End Function

        ''' <summary>
        ''' Sends only the id and text; show_alert, url and cache_time, which the library's method
        ''' accepts, cannot be passed.
        ''' </summary>
        <Extension>
        Public Function AnswerCallbackQuery(bot As BotClient, callbackQueryId As String, Optional text As String = Nothing) As Boolean
            Return bot.CallMethod(Of Boolean)("answerCallbackQuery", New Dictionary(Of String, Object) From {{"callback_query_id", callbackQueryId}, {"text", text}})
        End Function

        <Extension>
        Public Function GetFile(bot As BotClient, fileId As String) As File
            Return bot.CallMethod(Of File)("getFile", New Dictionary(Of String, Object) From {{"file_id", fileId}})
        End Function

    End Module

End Namespace
