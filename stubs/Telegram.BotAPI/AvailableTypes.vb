' Stand-in for the library Telegram.BotAPI (not to be had here): the Bot API types ElneTec uses,
' with Telegram's JSON field names.
Imports Newtonsoft.Json

Namespace Telegram.BotAPI.AvailableTypes

    ''' <summary>
    ''' Keeps only id and username; the Bot API's first_name and is_bot, which the library's User
    ''' maps, are dropped on parsing.
    ''' </summary>
    Public Class User
        <JsonProperty("id")> Public Property Id As Long
        <JsonProperty("username")> Public Property Username As String
    End Class

    Public Class Chat
        <JsonProperty("id")> Public Property Id As Long
    End Class

    Public Class PhotoSize
        <JsonProperty("file_id")> Public Property FileId As String
    End Class

    Public Class File
        <JsonProperty("file_id")> Public Property FileId As String
        <JsonProperty("file_path")> Public Property FilePath As String
    End Class

    ''' <summary>
    ''' Maps five message fields; others the Bot API sends and the library reads, such as date, are
    ''' dropped on parsing.
    ''' </summary>
    Public Class Message
        <JsonProperty("message_id")> Public Property MessageId As Integer
        <JsonProperty("text")> Public Property Text As String
        <JsonProperty("chat")> Public Property Chat As Chat
        <JsonProperty("from")> Public Property From As User
        <JsonProperty("photo")> Public Property Photo As PhotoSize()
    End Class

    Public Class CallbackQuery
        <JsonProperty("id")> Public Property Id As String
        <JsonProperty("data")> Public Property Data As String
        <JsonProperty("message")> Public Property Message As Message
        <JsonProperty("from")> Public Property From As User
    End Class

    Public Class BotCommand
        <JsonProperty("command")> Public Property Command As String
        <JsonProperty("description")> Public Property Description As String

        Public Sub New()
        End Sub

        Public Sub New(command As String, description As String)
            Me.Command = command
            Me.Description = description
        End Sub
    End Class

    ''' <summary>Any reply markup: a reply keyboard or an inline keyboard.</summary>
    Public MustInherit Class ReplyMarkup
    End Class

    Public Class KeyboardButton
        <JsonProperty("text")> Public Property Text As String

        Public Sub New(text As String)
            Me.Text = text
        End Sub
    End Class

    Public Class ReplyKeyboardMarkup
        Inherits ReplyMarkup
        <JsonProperty("keyboard")> Public Property Keyboard As KeyboardButton()()
        <JsonProperty("resize_keyboard")> Public Property ResizeKeyboard As Boolean
    End Class

    Public Class InlineKeyboardButton
        <JsonProperty("text")> Public Property Text As String
        <JsonProperty("callback_data")> Public Property CallbackData As String
    End Class

    Public Class InlineKeyboardMarkup
        Inherits ReplyMarkup
        <JsonProperty("inline_keyboard")> Public Property InlineKeyboard As InlineKeyboardButton()()

        Public Sub New()
        End Sub

        Public Sub New(inlineKeyboard As InlineKeyboardButton()())
            Me.InlineKeyboard = inlineKeyboard
        End Sub
    End Class

    Public Class InlineButtonBuilder
        ''' <summary>A button that sends data back as a callback query when pressed.</summary>
        Public Shared Function SetCallbackData(text As String, callbackData As String) As InlineKeyboardButton
            Return New InlineKeyboardButton With {.Text = text, .CallbackData = callbackData}
        End Function
    End Class

End Namespace
