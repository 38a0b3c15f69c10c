' Stand-in for the library Telegram.BotAPI (not to be had here): updates and the methods that
' fetch them (getUpdates, deleteWebhook).
Imports System.Runtime.CompilerServices
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports Telegram.BotAPI.AvailableTypes

Namespace Telegram.BotAPI.GettingUpdates

    Public Enum UpdateType
        Unknown
        Message
        EditedMessage
        ChannelPost
        EditedChannelPost
        InlineQuery
        ChosenInlineResult
        CallbackQuery
        ShippingQuery
        PreCheckoutQuery
    End Enum

    Public Class Update
        <JsonProperty("update_id")> Public Property UpdateId As Integer
        <JsonProperty("message")> Public Property Message As Message
        <JsonProperty("edited_message")> Public Property EditedMessage As Message
        <JsonProperty("callback_query")> Public Property CallbackQuery As CallbackQuery
        ''' <summary>The other kinds of update, kept only to tell the type.</summary>
        <JsonExtensionData> Private Property Others As IDictionary(Of String, JToken)

        ''' <summary>The kind of update, from the one field an update carries.</summary>
        <JsonIgnore> Public ReadOnly Property Type As UpdateType
            Get
                If Message IsNot Nothing Then Return UpdateType.Message
                If EditedMessage IsNot Nothing Then Return UpdateType.EditedMessage
                If CallbackQuery IsNot Nothing Then Return UpdateType.CallbackQuery
                If Others IsNot Nothing Then
                    For Each kind As UpdateType In [Enum].GetValues(GetType(UpdateType))
                        ' ChannelPost -> channel_post, ...
                        Dim field As String = System.Text.RegularExpressions.Regex.Replace(kind.ToString(), "(?<=.)([A-Z])", "_$1").ToLowerInvariant()
                        If Others.ContainsKey(field) Then Return kind
                    Next
                End If
                Return UpdateType.Unknown
            End Get
        End Property
    End Class

    Public Module GettingUpdatesExtensions

        ''' <summary>Unconfirmed updates; an offset confirms every update with a lower id.</summary>
        <Extension>
        Public Function GetUpdates(bot As BotClient, Optional offset As Integer? = Nothing) As Update()
            Return bot.CallMethod(Of Update())("getUpdates", New Dictionary(Of String, Object) From {{"offset", offset}})
        End Function

        <Extension>
        Public Function DeleteWebhook(bot As BotClient) As Boolean
            Return bot.CallMethod(Of Boolean)("deleteWebhook")
        End Function

    End Module

End Namespace
