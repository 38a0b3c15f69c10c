Imports Telegram.BotAPI

''' <summary>
''' Bot kierowcow: wspolny klient Bot API z ustawien (token i adres serwera); OnUpdate z klasy
''' bazowej, bo na aktualizacje odpowiada petla w frmTelegramBot
''' </summary>
Public Class MyBotDrivers
    Inherits TelegramBotBase

    Private Shared _bot As BotClient

    ''' <summary>
    ''' Klient tworzony od nowa, gdy zmieni sie token lub adres w ustawieniach
    ''' </summary>
    Public Shared ReadOnly Property Bot As BotClient
        Get
            Dim client As BotClient = _bot
            If client Is Nothing OrElse client.Token <> My.Settings.TelegramBotToken OrElse client.ServerAddress <> My.Settings.TelegramBotApiUrl Then
                client = New BotClient(My.Settings.TelegramBotToken, My.Settings.TelegramBotApiUrl)
                _bot = client
            End If
            Return client
        End Get
    End Property
End Class
