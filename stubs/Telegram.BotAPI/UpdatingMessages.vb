' Stand-in for the library Telegram.BotAPI (not to be had here): editMessageText, the one
' message-updating method ElneTec calls.
Imports System.Runtime.CompilerServices
Imports Newtonsoft.Json
Imports Telegram.BotAPI.AvailableTypes

Namespace Telegram.BotAPI.UpdatingMessages

    Public Class EditMessageTextArgs
        ''' <summary>Chat id (number) or @channel name.</summary>
        <JsonProperty("chat_id")> Public Property ChatId As Object
        <JsonProperty("message_id")> Public Property MessageId As Integer?
        <JsonProperty("text")> Public Property Text As String
        <JsonProperty("parse_mode")> Public Property ParseMode As String
        <JsonProperty("reply_markup")> Public Property ReplyMarkup As ReplyMarkup

        Public Sub New(text As String)
            Me.Text = text
        End Sub
    End Class

    Public Module UpdatingMessagesExtensions

        <Extension>
        Public Function EditMessageText(bot As BotClient, args As EditMessageTextArgs) As Message
            Return bot.CallMethod(Of Message)("editMessageText", args)
        End Function

    End Module

End Namespace
