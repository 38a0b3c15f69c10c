Imports System.ComponentModel
Imports System.Text
Imports OpenAI_API.Chat
Imports Telegram.BotAPI
Imports Telegram.BotAPI.AvailableMethods
Imports Telegram.BotAPI.AvailableTypes
Imports Telegram.BotAPI.GettingUpdates
Imports Telegram.BotAPI.UpdatingMessages
Imports xenix.log
Imports xenix.sql
Imports Button = System.Windows.Forms.Button
Imports DataGridView = System.Windows.Forms.DataGridView

Public Class frmTelegramBot


    ''' <summary>
    ''' Maps result column names to display headers and is filled once by PrepareDictonary.
    ''' Dictionary.Add throws on a repeated key, so that method must not run twice on the same
    ''' instance. Values may repeat, as "Data" does for both Attr_45 and TrN_DataDok.
    ''' </summary>
    Private ColumnsDict As New Dictionary(Of String, String)
    ''' <summary>
    ''' Names of the columns that the DataSourceChanged handlers align to the right. Only the keys
    ''' are checked there; the "right" values are never read.
    ''' </summary>
    Private ColumnsToRight As New Dictionary(Of String, String)

    ''' <summary>
    ''' XML file that keeps the delivery buffer between runs. The closing handler and
    ''' ToolStripButton2 write it, and TelegramPrepareSells reads it back at startup.
    ''' </summary>
    Public FileTelegramCheckoutBuffor As String = My.Application.Info.DirectoryPath & "\TelegramCheckoutBuffor.xml"
    ''' <summary>
    ''' Same as above for the car mileage buffer, written on closing and read by
    ''' TelegramPrepareCars. The event table has no file, so readings still being awaited are lost
    ''' when the window closes.
    ''' </summary>
    Public FileTelegramCarsBuffor As String = My.Application.Info.DirectoryPath & "\TelegramCarsBuffor.xml"
    ''' <summary>
    ''' Flaga uruchomienia usługi telegram
    ''' </summary>
    Private TgBootRun As Boolean = True
    ''' <summary>
    ''' This month's sales documents with their folded attribute lists, refilled by
    ''' DataTableLoadOptimaData. Every DataView that filters by driver name and date reads this
    ''' table.
    ''' </summary>
    Dim tmpViewOptima As New DataTable
    Dim tmpViewRozliczenia As New DataTable


    ''' <summary>
    ''' DataTableLoadData replaces these initial tables wholesale, so the names given here don't
    ''' survive the first load. Afterwards tmpDtKierowcy, tmpDtAuta and tmpDtNaczepy each expose
    ''' DAt_WartoscTxt, Kat_KatID and Kat_Opis.
    ''' </summary>
    Dim tmpDtKierowcy As New DataTable("OptimaKierowca")
    Dim tmpDtAuta As New DataTable("OptimaAuta")
    Dim tmpDtNaczepy As New DataTable("OptimaNaczepy")
    Dim tmpDtRodzajWydania As New DataTable("LokalneRodzajWydan")
    Dim tmpDtTowar As New DataTable("LokalneTowar")
    Dim tmpDtZamowienia As New DataTable("ZrealizowaneZamowienia")

    ''' <summary>
    ''' Lista z pobranych zamowien dla kierowcow
    ''' </summary>
    Dim tmpListZamowienia As New List(Of String)

    ''' <summary>
    ''' Registered bot users. Rows are read by telegramChatId for the chat, by name for the driver
    ''' name matched against documents, and by uid, the database key used by the grid edit handlers.
    ''' </summary>
    Dim tmpDtTelegramUsers As New DataTable("tmpTelegramUsers")

    ''' <summary>
    ''' Bufor dostaw wykreowanych przez kierowcow
    ''' </summary>
    Dim tmpDtTelegramDeliveries As New DataTable("tmpTelegramData")
    ''' <summary>
    ''' Bufor zdarzen dla kierowcow
    ''' </summary>
    Dim tmpDtTelegramCars As New DataTable("tmpTelegramCars")
    ''' <remarks>Tabela eventow dla kierowcow</remarks>
    Dim tmpDtTelegramEvent As New DataTable("tmpTelegramEvents")


    ''' <summary>
    ''' Connection for the TelegramUsers table, the KartaZamowienie join and every edit of users.
    ''' sqlOptima below serves the category lists and the sales query.
    ''' </summary>
    Private sqlRozliczenia As New mssql_connector(My.Settings.ConnectionStringRozliczenia)
    Dim sqlOptima As New mssql_connector(My.Settings.ConnectionStringOptima)

    ''' <summary>
    ''' Log kept in the application folder under a name built from "telegram." and the assembly
    ''' name. Here it only records the start.
    ''' </summary>
    Dim _log As New logi(My.Application.Info.DirectoryPath, "telegram." & My.Application.Info.AssemblyName)

    ''' <summary>
    ''' Helper that writes DataTables to XML files and reads them back; both buffers go through it.
    ''' </summary>
    Dim _sqlAddon As New xenix.sql.addon

    ''' <summary>
    ''' Order matters here. Data is loaded before the users grid is bound and before the Telegram
    ''' worker starts, because that worker reads tmpDtTelegramUsers immediately when it greets
    ''' users, and the lists logged below come from this first load.
    ''' </summary>
    Private Sub frmTelegramBot_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The wait dialog surrounds only the two synchronous loads, so the window stays behind it
        ' until both queries have returned.
        Me.sqlOptima.DialogWaitShow()
        Me.DataTableLoadData()

        ' Clearing the columns first lets the grid generate them again from the users table.
        ' CellEndEdit relies on those generated column names matching the database column names.
        DataGridViewTelegramUsers.Columns.Clear()
        DataGridViewTelegramUsers.DataSource = tmpDtTelegramUsers

        Me.PrepareDictonary()
        Me.DataTableLoadOptimaData()


        Me.sqlOptima.DialogWaitClose()


        Me._log.dodaj("AppStartEvent")


        ' Each driver and car code found is echoed to the log box, read through the DAt_WartoscTxt
        ' alias that both category queries share.
        For Each telRow As DataRow In tmpDtKierowcy.Rows
            Dim driver As String = telRow.Item("DAt_WartoscTxt").ToString
            txtTgLog.AppendText("Znalezliony kierowca w bazie Optima:  " & driver & vbCrLf)
        Next
        For Each telRow As DataRow In tmpDtAuta.Rows
            Dim car As String = telRow.Item("DAt_WartoscTxt").ToString
            Dim carDescription As String = telRow.Item("Kat_Opis").ToString
            txtTgLog.AppendText("Znalezlione auto w bazie Optima:  " & car & " " & carDescription & vbCrLf)
        Next

        ' A token of five characters or fewer, including an empty setting, leaves the bot stopped
        ' and the button text unchanged. The user can still start it later with ButtonRunTelegram.
        If My.Settings.TelegramBotToken.Length > 5 Then
            If BackgroundWorkerTelegram.IsBusy = False Then
                BackgroundWorkerTelegram.RunWorkerAsync()
                ButtonRunTelegram.Text = "Zatrzymaj"
            End If
        Else
            txtTgLog.AppendText("Brak tokena, usluga Telegram zatrzymana" & vbCrLf)
        End If


        ' The refresh worker reloads both datasets every ten minutes for as long as the program
        ' runs.
        If BackgroundWorkerRefreshData.IsBusy = False Then
            BackgroundWorkerRefreshData.RunWorkerAsync()
        End If


        Me.Text += " Wersja:" & My.Application.Info.Version.ToString


        ' The delivery, car and event buffers are built here on the window's thread, after both
        ' workers were started. TelegramPrepareSells and TelegramPrepareCars also restore the rows
        ' saved in their XML files.
        Me.TelegramPrepareSells(True)

        Me.TelegramPrepareCars(True)
        Me.TelegramPrepareEvents()

    End Sub

    ''' <summary>
    ''' This save lets TelegramPrepareSells and TelegramPrepareCars restore unfinished deliveries
    ''' and mileage on the next start. If the window never closes normally, the files keep whatever
    ''' was saved last.
    ''' </summary>
    Private Sub frmTelegramBot_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing

        Me._sqlAddon.DataTableToXmlFile(Me.FileTelegramCheckoutBuffor, Me.tmpDtTelegramDeliveries, "tmpTelegramData")
        Me._sqlAddon.DataTableToXmlFile(Me.FileTelegramCarsBuffor, Me.tmpDtTelegramCars, "tmpTelegramCars")
    End Sub

    ''' <summary>
    ''' The three category queries differ only in Kat_KodOgolny. Each keeps active entries whose
    ''' Kat_Poziom is above 1 and renames Kat_KodSzczegol to DAt_WartoscTxt, so callers read one
    ''' column name from drivers, cars and trailers. The method also runs on the refresh worker's
    ''' thread, where it replaces these fields while the Telegram worker may be reading them.
    ''' </summary>
    Private Sub DataTableLoadData()
        Me.tmpDtKierowcy = sqlOptima.querryDataTable("SELECT Kat_KodSzczegol AS DAt_WartoscTxt, Kat_KatID, Kat_Opis FROM CDN.Kategorie WHERE Kat_KodOgolny = 'KIEROWCY' AND Kat_Nieaktywny <> 1 AND Kat_Poziom > 1")


        Me.tmpDtAuta = sqlOptima.querryDataTable("SELECT Kat_KodSzczegol AS DAt_WartoscTxt, Kat_KatID, Kat_Opis FROM CDN.Kategorie WHERE Kat_KodOgolny = 'SAMOCHODY' AND Kat_Nieaktywny <> 1 AND Kat_Poziom > 1")


        Me.tmpDtNaczepy = sqlOptima.querryDataTable("SELECT Kat_KodSzczegol AS DAt_WartoscTxt, Kat_KatID, Kat_Opis FROM CDN.Kategorie WHERE Kat_KodOgolny = 'PRZYCZEPY' AND Kat_Nieaktywny <> 1 AND Kat_Poziom > 1")


        ' Pairs value2 of each KartaZamowienie row with the karta of its Karta row, exposed as the
        ' columns Optima and Karta.
        Me.tmpDtZamowienia = sqlRozliczenia.querryDataTable("SELECT kz.value2 as Optima, k.karta as Karta FROM KartaZamowienie AS kz Join Karta AS k On kz.idKarta = k.id")


        ' Replacing this field does not rebind the users grid, which stays on the table it was
        ' given. TelegramGetUserName reads the field, so after a refresh it sees the database rows
        ' rather than the grid's table.
        Me.tmpDtTelegramUsers = sqlRozliczenia.querryDataTable("SELECT * FROM TelegramUsers")
    End Sub


    ''' <summary>
    ''' Loads every document with TrN_TypDokumentu 308 whose TrN_DataWys falls in the current month,
    ''' joined with parties, warehouse and elements. Attribute rows are folded into text: Attr_N
    ''' joins every value of attribute N, shows empty ones as {pusty}, removes carriage returns,
    ''' separates values with line feeds and cuts the trailing feed. FNSG_Attr_N holds one value:
    ''' the lowest, or the highest for 14. Because of the cdn.traelem join, a document with three
    ''' elements appears as three rows.
    ''' </summary>
    Private Sub DataTableLoadOptimaData()
        ' The SQL sits in an XML literal, so it cannot contain a raw < or &. The conversion to
        ' String below yields the element's text, including the SQL comment line. FOR XML PATH
        ' escapes &, < and > inside attribute values, so those characters reach Attr_N as
        ' entities.
        Dim xOrders As XElement = <sql>
        --TRN_Opis
SELECT TrN_TrNId, TRN_Numerpelny, TrN_NumerString, TrN_NumerNr, TrN_Anulowany, TRN_Numerobcy, TRN_Dataope, TRN_Datawys, MAG_Symbol, TrN_PodNipE, TrN_PodNipKraj, REPLACE(TrN_PodNipE, '-', '') AS TrN_PodNip, Odb.Pod_Kod AS Knt_OdbKod, TrN_PodAdres2, TRN_Razembrutto, AwZ_Numer,TRN_Opis, (SELECT
CASE WHEN AttrVal_45 like '%' + CHAR(10)
THEN LEFT(AttrVal_45, LEN(AttrVal_45) - 1)
ELSE AttrVal_45
END
FROM (
Select (
SELECT  CASE
WHEN DAt_WartoscTxt
LIKE ''
THEN '{pusty}' + CHAR(10)
ELSE
REPLACE(
DAt_WartoscTxt
,CHAR(13),'') + CHAR(10)
END
FROM    CDN.DokAtrybuty
WHERE   DAt_TrNId = TrN_TrNId AND DAt_DeAId = 45  ORDER BY
CASE
WHEN DAt_WartoscTxt
LIKE ''
THEN '{pusty}' + CHAR(10)
ELSE
REPLACE(
DAt_WartoscTxt
,CHAR(13),'') + CHAR(10)
END ASC
FOR XML PATH('')
) AS AttrVal_45
) AS AttrSubQ_45
) AS Attr_45, (
SELECT MIN(
CASE
WHEN DAt_WartoscTxt
LIKE ''
THEN '{pusty}'
ELSE
REPLACE(
DAt_WartoscTxt
,CHAR(13),'')
END
)
FROM CDN.DokAtrybuty
WHERE DAt_TrNId = TrN_TrNId AND DAt_DeAId = 45
) AS FNSG_Attr_45, (SELECT
CASE WHEN AttrVal_14 like '%' + CHAR(10)
THEN LEFT(AttrVal_14, LEN(AttrVal_14) - 1)
ELSE AttrVal_14
END
FROM (
Select (
SELECT  CASE
WHEN DAt_WartoscTxt
LIKE ''
THEN '{pusty}' + CHAR(10)
ELSE
REPLACE(
DAt_WartoscTxt
,CHAR(13),'') + CHAR(10)
END
FROM    CDN.DokAtrybuty
WHERE   DAt_TrNId = TrN_TrNId AND DAt_DeAId = 14  ORDER BY
CASE
WHEN DAt_WartoscTxt
LIKE ''
THEN '{pusty}' + CHAR(10)
ELSE
REPLACE(
DAt_WartoscTxt
,CHAR(13),'') + CHAR(10)
END DESC
FOR XML PATH('')
) AS AttrVal_14
) AS AttrSubQ_14
) AS Attr_14, (
SELECT MAX(
CASE
WHEN DAt_WartoscTxt
LIKE ''
THEN '{pusty}'
ELSE
REPLACE(
DAt_WartoscTxt
,CHAR(13),'')
END
)
FROM CDN.DokAtrybuty
WHERE DAt_TrNId = TrN_TrNId AND DAt_DeAId = 14
) AS FNSG_Attr_14, (SELECT
CASE WHEN AttrVal_2 like '%' + CHAR(10)
THEN LEFT(AttrVal_2, LEN(AttrVal_2) - 1)
ELSE AttrVal_2
END
FROM (
Select (
SELECT  CASE
WHEN DAt_WartoscTxt
LIKE ''
THEN '{pusty}' + CHAR(10)
ELSE
REPLACE(
DAt_WartoscTxt
,CHAR(13),'') + CHAR(10)
END
FROM    CDN.DokAtrybuty
WHERE   DAt_TrNId = TrN_TrNId AND DAt_DeAId = 2
FOR XML PATH('')
) AS AttrVal_2
) AS AttrSubQ_2
) AS Attr_2, (
SELECT MIN(
CASE
WHEN DAt_WartoscTxt
LIKE ''
THEN '{pusty}'
ELSE
REPLACE(
DAt_WartoscTxt
,CHAR(13),'')
END
)
FROM CDN.DokAtrybuty
WHERE DAt_TrNId = TrN_TrNId AND DAt_DeAId = 2
) AS FNSG_Attr_2, (SELECT
CASE WHEN AttrVal_15 like '%' + CHAR(10)
THEN LEFT(AttrVal_15, LEN(AttrVal_15) - 1)
ELSE AttrVal_15
END
FROM (
Select (
SELECT  CASE
WHEN DAt_WartoscTxt
LIKE ''
THEN '{pusty}' + CHAR(10)
ELSE
REPLACE(
DAt_WartoscTxt
,CHAR(13),'') + CHAR(10)
END
FROM    CDN.DokAtrybuty
WHERE   DAt_TrNId = TrN_TrNId AND DAt_DeAId = 15
FOR XML PATH('')
) AS AttrVal_15
) AS AttrSubQ_15
) AS Attr_15, (
SELECT MIN(
CASE
WHEN DAt_WartoscTxt
LIKE ''
THEN '{pusty}'
ELSE
REPLACE(
DAt_WartoscTxt
,CHAR(13),'')
END
)
FROM CDN.DokAtrybuty
WHERE DAt_TrNId = TrN_TrNId AND DAt_DeAId = 15
) AS FNSG_Attr_15, TrN_ZwrID, TrN_Rodzaj, TrN_Bufor, TrN_VaNId, TrN_DekId, TrN_TS_Export, TrN_RazemNetto, TrN_StatusInt, TrN_ZwroconoCalaIlosc, TrN_MagZrdId, TrN_PodId, DoR_DokumentId, AWZ_Bufor, TrN_eSklepStatusDostawy, TrN_eSklepStatusPlatnosci, TrN_eSklepId, TrN_eSklepSposobDostawyTyp, TrN_eSklepPunktOdbioruOsobistegoID, TrN_eSklepPaczkomatKodPaczki, TrN_eSklepZrodlo AS TrN_ZrodloID, Pod.Pod_Nip AS Usr_Column1, tre_iloscjm AS Usr_Column2, tre_JM AS Usr_Column3, cast(TrN_OdbMiasto as nvarchar)+', '+cast(TrN_odbulica as nvarchar)+' '+cast(TrN_OdbKodPocztowy as nvarchar)+' '+cast(TrN_OdbPoczta as nvarchar) AS Usr_Column4, tre_cenat AS Usr_Column5, trN_odbadres2 AS Usr_Column6, trn_odbtelefon AS Usr_Column7, TrE_TwrNazwa AS Usr_Column8, Pod.Pod_Grupa AS Usr_Column9 FROM CDN.TraNag A
LEFT OUTER JOIN CDN.Kategorie B ON B.KAT_Katid = A.TRN_Katid
LEFT OUTER JOIN CDN.Magazyny C ON C.MAG_Magid = A.TRN_Magzrdid
LEFT OUTER JOIN CDN.DokRelacje REL ON REL.DoR_ParentId = A.TrN_TrNID AND REL.DoR_ParentTyp = 308 AND REL.DoR_DokumentTyp = 380
LEFT OUTER JOIN CDN.Awizo AV ON REL.DoR_DokumentId = AV.AWZ_AWZID
LEFT OUTER JOIN CDN.PodmiotyView Pod ON Pod.Pod_PodId = A.TrN_PodId AND A.Trn_PodmiotTyp = Pod.Pod_PodmiotTyp
LEFT OUTER JOIN CDN.PodmiotyView Odb ON Odb.Pod_PodId = A.TrN_OdbId AND A.Trn_OdbiorcaTyp = Odb.Pod_PodmiotTyp
LEFT OUTER JOIN cdn.traelem AS UsrA ON A.TRN_TrnId=UsrA.Tre_TrNId
WHERE ((TrN_TypDokumentu = 308) AND ((TrN_DataWys BETWEEN Convert(DATETIME,'[DATA_START]',120) AND Convert(DATETIME,'[DATA_END]',120))))
ORDER BY TrN_NumerString, TrN_NumerNr, TrN_Anulowany
                                         </sql>

        ' Example: on any day of a 30-day month the placeholders become day 1 at 00:00:00 and day
        ' 30 at 23:59:59 of that month, in the yyyy-MM-dd hh:mm:ss form that CONVERT style 120
        ' expects.
        Dim query As String = xOrders
        query = query.Replace("[DATA_START]", DataFirstDayOfMonth(DateTime.Now).ToString("yyyy-MM-dd") & " 00:00:00")
        query = query.Replace("[DATA_END]", DataLastDayOfMonth(DateTime.Now).ToString("yyyy-MM-dd") & " 23:59:59")

        ' The table reference is swapped in one step, so a DataView built earlier keeps filtering
        ' the previous table.
        Me.tmpViewOptima = sqlOptima.querryDataTable(query)
    End Sub


    ''' <summary>
    ''' Runs on the worker thread until TgBootRun turns false. Each pass hands the previous batch to
    ''' MyBotDrivers.OnUpdate, fetches the next batch with an offset that confirms the old one,
    ''' reports it to the window and handles it here. State carries between passes only through the
    ''' event, car and delivery tables, keyed by chat id.
    ''' </summary>
    Private Sub BackgroundWorkerTelegram_DoWork(sender As Object, e As DoWorkEventArgs) Handles BackgroundWorkerTelegram.DoWork

        ' DeleteWebhook comes before polling because Telegram refuses getUpdates while a webhook
        ' is set. The message branch below matches the three registered command texts by
        ' substring.
        MyBotDrivers.Bot.SetMyCommands(New BotCommand("mycars", "Moje auta"), New BotCommand("mycheckout", "Zlecone zamowienia"), New BotCommand("mytanks", "Zatankuj cysternę"))
        MyBotDrivers.Bot.DeleteWebhook()

        MyBotDrivers.Bot.SetMyDescription("Tryb testowy ")


        ' Five-row numeric keypad. Every label contains "[ ", and the message branch skips any
        ' text holding that marker.
        Dim StartMarkup As New ReplyKeyboardMarkup()
        StartMarkup.Keyboard = New KeyboardButton()() {
                New KeyboardButton() {
                    New KeyboardButton("[ 1 ]"),
                    New KeyboardButton("[ 2 ]"),
                    New KeyboardButton("[ 3 ]")
                },
                 New KeyboardButton() {
                    New KeyboardButton("[ 4 ]"),
                    New KeyboardButton("[ 5 ]"),
                    New KeyboardButton("[ 6 ]")
                },
                 New KeyboardButton() {
                    New KeyboardButton("[ 7 ]"),
                    New KeyboardButton("[ 8 ]"),
                    New KeyboardButton("[ 9 ]")
                },
                 New KeyboardButton() {
                    New KeyboardButton("[ , ]"),
                    New KeyboardButton("[ 0 ]"),
                     New KeyboardButton("[ < ]")
                },
                 New KeyboardButton() {
                    New KeyboardButton("[ ENTER ]")
                    }
                }

        StartMarkup.ResizeKeyboard = True


        ' When this setting is on, every user with a non-empty telegramChatId gets a join notice
        ' and a ChatGPT reply to a self-introduction. The ChatGPT call is not awaited, so the loop
        ' does not wait for it.
        If My.Settings.TelegramBotSendFirstInfo = True Then

            For Each MyRow As DataRow In Me.tmpDtTelegramUsers.Rows
                Dim ChatId As String = MyRow.Item("telegramChatId").ToString
                Dim User As String = MyRow.Item("name").ToString

                Dim BotMsg As String = $"Poprawnie, dołączono {MyRow.Item("name").ToString}!"

                If ChatId.Length > 0 Then
                    MyBotDrivers.Bot.SendMessage(ChatId, BotMsg)
                    Task.Run(Function() StartChatGPT("Cześć, nazywam się " & User, ChatId))
                End If
            Next
        End If

        Dim Updates As Update()


        ' The loop fetches the first batch itself, so updates pending at the start are handled too.
        Updates = New Update() {}


        ' Resetting the flag lets polling restart after a stop. ButtonRunTelegram sets it false,
        ' and the loop checks it once per pass, so a stop takes effect after the current batch and
        ' the one-second sleep.
        TgBootRun = True
        While TgBootRun = True

            Dim tmpDate As String = System.DateTime.Now.ToString("yyyy-MM-dd")


            ' Trace: the first pass has an empty array, so GetUpdates() without an offset returns
            ' batch A, say ids 10 and 11, which is handled below. On the next pass A goes to
            ' OnUpdate, then offset 12 confirms A and fetches batch B. After a stop the last
            ' fetched batch is still unconfirmed, so a restart fetches it again.
            If Updates.Any() Then

                For Each Upd As Update In Updates
                    ' A new MyBotDrivers instance is made for each update; elsewhere in this form
                    ' only its shared Bot member is used.
                    Dim bot As New MyBotDrivers
                    bot.OnUpdate(Upd)

                Next

                Dim Offset As Integer = Updates.Last().UpdateId + 1
                Updates = MyBotDrivers.Bot.GetUpdates(offset:=Offset)

            Else
                ' Without an offset Telegram returns every unconfirmed update, which is why
                ' starting from an empty batch loses nothing.
                Updates = MyBotDrivers.Bot.GetUpdates()
            End If

            ' The array goes to ProgressChanged on the window's thread for logging. The loop below
            ' reads the same array afterwards, so neither side may change it.
            Me.BackgroundWorkerTelegram.ReportProgress(0, Updates)

            For Each UpdateRow As Update In Updates

                Select Case UpdateRow.Type
                    Case UpdateType.ChannelPost


                    Case UpdateType.Message
                        Dim MsgTxt As String = String.Empty
                        ' Messages without text, such as photos, continue with an empty MsgTxt.
                        ' The event and delivery handlers below parse Message.Text directly, so
                        ' while one of them is waiting, a photo gets the "invalid value" reply.
                        MsgTxt = IIf(IsNothing(UpdateRow.Message.Text) = True, String.Empty, UpdateRow.Message.Text)

                        ' Only the last entry of the photo array is downloaded. The file goes to
                        ' the application folder, named with the chat id, an underscore and the
                        ' server path with slashes turned into underscores: chat 42 with path
                        ' photos/file_7.jpg gives 42_photos_file_7.jpg.
                        If IsNothing(UpdateRow.Message.Photo) = False Then
                            System.Diagnostics.Debug.WriteLine("DEBUG_TG_MESSAGE_PHOTO:" & UpdateRow.Message.Photo.Count.ToString)
                            For photoIndex As Integer = 0 To UpdateRow.Message.Photo.Count - 1
                                If photoIndex = UpdateRow.Message.Photo.Count - 1 Then


                                    Dim fileId As String = UpdateRow.Message.Photo(photoIndex).FileId
                                    Dim filePath As String = MyBotDrivers.Bot.GetFile(fileId).FilePath
                                    Dim downloader As New xenix.net.wget.WebFileDownloader
                                    ' The URL is the API base, then /file/bot, the token, and the
                                    ' path returned by GetFile, which is the form Telegram uses
                                    ' for file downloads.
                                    downloader.DownloadFile(My.Settings.TelegramBotApiUrl & "/file/bot" & My.Settings.TelegramBotToken & "/" & filePath, My.Application.Info.DirectoryPath & "\" & UpdateRow.Message.Chat.Id.ToString & "_" & filePath.Replace("/", "_"))
                                    downloader = Nothing
                                    System.Diagnostics.Debug.WriteLine("DEBUG_TG_MESSAGE_PHOTO_URL:" & filePath)
                                End If
                            Next
                        End If

                        ' Keypad presses carry "[ ", so they are written to the debug output and
                        ' skipped without reaching any handler.
                        If MsgTxt.Contains("[ ") Then
                            System.Diagnostics.Debug.WriteLine("DEBUG_TG_MESSAGE_TYPE:" & MsgTxt)
                            Continue For
                        End If


                        System.Diagnostics.Debug.WriteLine("DEBUG_TG_MESSAGE_EVENTS:" & Me.tmpDtTelegramEvent.Rows.Count.ToString)

                        ' While a carcounterstart event is active for this chat, the message is
                        ' read as the start mileage for today's row of this chat whose start is
                        ' still 0. Mod 1 isolates the fraction: 1000 passes, while 1000,5 (parsed
                        ' with the current culture) leaves 0.5 and is refused. Exit Select ends
                        ' this update and moves to the next one. If no row matches, the message
                        ' falls through to the checks below.
                        If TelegramEventsFind(UpdateRow.Message.Chat.Id, "carcounterstart") = True Then
                            For Each MyRow As DataRow In Me.tmpDtTelegramCars.Rows
                                ' The row's data value was stored from a yyyy-MM-dd string, so
                                ' rows from earlier days don't match today's tmpDate.
                                If MyRow.Item("chatid") = UpdateRow.Message.Chat.Id And MyRow.Item("start") = 0 And MyRow.Item("data") = tmpDate Then
                                    Dim InputValue As Double
                                    If Double.TryParse(UpdateRow.Message.Text, InputValue) = True Then
                                        Dim fraction As Double = InputValue Mod 1
                                        If fraction = 0 Then
                                            MyRow.Item("start") = UpdateRow.Message.Text

                                            ' Swapping the events makes the next message from this
                                            ' chat the pump reading. The carcounterpump branch
                                            ' writes it into val2 of the row whose start is now
                                            ' above 0.
                                            TelegramEventsRemove(UpdateRow.Message.Chat.Id, "carcounterstart")
                                            TelegramEventsAdd(UpdateRow.Message.Chat.Id, "", "carcounterpump", 1, "local")

                                            MyBotDrivers.Bot.SendMessage(UpdateRow.Message.Chat.Id, "Dziekuje, Twoj przebieg to:" & MyRow.Item("start").ToString)
                                            MyBotDrivers.Bot.SendMessage(UpdateRow.Message.Chat.Id, "Wprowadz teraz stan pompy...")
                                            Exit Select
                                        Else
                                            MyBotDrivers.Bot.SendMessage(UpdateRow.Message.Chat.Id, "Wprowadź poprawną wartość... np. 1000, tylko liczby...")
                                            Exit Select
                                        End If
                                    Else
                                        MyBotDrivers.Bot.SendMessage(UpdateRow.Message.Chat.Id, "Wprowadź poprawną wartość... np. 1000 lub dziesiętnie 1000,50 tylko liczby...")
                                        Exit Select
                                    End If
                                End If
                            Next
                        End If

                        ' Same flow for the end mileage. It needs an active carcounterend event
                        ' and today's row whose end is still 0; it writes end and removes the
                        ' event without queuing another step.
                        If TelegramEventsFind(UpdateRow.Message.Chat.Id, "carcounterend") = True Then
                            For Each MyRow As DataRow In Me.tmpDtTelegramCars.Rows
                                If MyRow.Item("chatid") = UpdateRow.Message.Chat.Id And MyRow.Item("end") = 0 And MyRow.Item("data") = tmpDate Then
                                    Dim InputValue As Double
                                    If Double.TryParse(UpdateRow.Message.Text, InputValue) = True Then
                                        Dim fraction As Double = InputValue Mod 1
                                        If fraction = 0 Then
                                            MyRow.Item("end") = UpdateRow.Message.Text

                                            TelegramEventsRemove(UpdateRow.Message.Chat.Id, "carcounterend")

                                            MyBotDrivers.Bot.SendMessage(UpdateRow.Message.Chat.Id, "Dziekuje, Twoj przebieg to:" & MyRow.Item("end").ToString)
                                            Exit Select
                                        Else
                                            MyBotDrivers.Bot.SendMessage(UpdateRow.Message.Chat.Id, "Wprowadź poprawną wartość... np. 1000, tylko liczby...")
                                            Exit Select
                                        End If
                                    Else
                                        MyBotDrivers.Bot.SendMessage(UpdateRow.Message.Chat.Id, "Wprowadź poprawną wartość... np. 1000 lub dziesiętnie 1000,50 tylko liczby...")
                                        Exit Select
                                    End If
                                End If
                            Next
                        End If


                        ' The pump reading goes to val2 of today's row for this chat with start
                        ' above 0. If several such rows exist, the first in table order gets it.
                        If TelegramEventsFind(UpdateRow.Message.Chat.Id, "carcounterpump") = True Then
                            For Each MyRow As DataRow In Me.tmpDtTelegramCars.Rows
                                If MyRow.Item("chatid") = UpdateRow.Message.Chat.Id And MyRow.Item("start") > 0 And MyRow.Item("data") = tmpDate Then
                                    Dim InputValue As Double
                                    If Double.TryParse(UpdateRow.Message.Text, InputValue) = True Then
                                        Dim fraction As Double = InputValue Mod 1
                                        If fraction = 0 Then
                                            MyRow.Item("val2") = UpdateRow.Message.Text

                                            TelegramEventsRemove(UpdateRow.Message.Chat.Id, "carcounterpump")

                                            MyBotDrivers.Bot.SendMessage(UpdateRow.Message.Chat.Id, "Dziekuje, Twoj stan pompy to:" & MyRow.Item("val2").ToString)
                                            Exit Select
                                        Else
                                            MyBotDrivers.Bot.SendMessage(UpdateRow.Message.Chat.Id, "Wprowadź poprawną wartość... np. 1000, tylko liczby...")
                                            Exit Select
                                        End If
                                    Else
                                        MyBotDrivers.Bot.SendMessage(UpdateRow.Message.Chat.Id, "Wprowadź poprawną wartość... np. 1000 lub dziesiętnie 1000,50 tylko liczby...")
                                        Exit Select
                                    End If
                                End If
                            Next
                        End If


                        ' Delivery rows are filled in two steps: one message sets value1 (litres),
                        ' the next sets value2 (money). The first row of this chat, in table
                        ' order, that still lacks either value takes the message. Complete rows
                        ' are passed over, and when none is left the text goes on to the commands
                        ' below.
                        For Each TelRow As DataRow In Me.tmpDtTelegramDeliveries.Rows
                            If TelRow.Item("chatid") = UpdateRow.Message.Chat.Id Then

                                If TelRow.Item("value1").ToString.Length = 0 Then

                                    Dim InputValue As Double
                                    If Double.TryParse(UpdateRow.Message.Text, InputValue) = True Then
                                        Dim fraction As Double = InputValue Mod 1
                                        ' Both branches store the same text, so whole and
                                        ' fractional amounts are accepted alike; the DataTable
                                        ' converts the text to Decimal when it is stored.
                                        If fraction = 0 Then
                                            Me.Invoke(Sub() TelRow.Item("value1") = UpdateRow.Message.Text)
                                        Else
                                            Me.Invoke(Sub() TelRow.Item("value1") = UpdateRow.Message.Text)
                                        End If
                                    Else
                                        MyBotDrivers.Bot.SendMessage(UpdateRow.Message.Chat.Id, "Wprowadź poprawną wartość... np. 1000 lub dziesiętnie 1000,50 tylko liczby...")
                                        Exit Select
                                    End If


                                    Try
                                        ' valid2 becomes the poured amount as a percentage of
                                        ' valid1: 950 against 1000 gives 95 %, and 333 against
                                        ' 1000 gives 33 % after CInt rounding. Any exception, such
                                        ' as a valid1 that can't be used as a number, is caught
                                        ' and leaves valid2 unchanged.
                                        Me.Invoke(Sub() TelRow.Item("valid2") = CInt(UpdateRow.Message.Text / TelRow.Item("valid1") * 100) & " %")
                                    Catch ex As Exception

                                    End Try

                                    Dim MyInline As New InlineKeyboardMarkup
                                    ' The /zeromoney= button lets the driver answer "no money
                                    ' taken"; its handler writes 0 into value2 of the row with
                                    ' this zam.
                                    MyInline.InlineKeyboard = New InlineKeyboardButton()() {New InlineKeyboardButton() {InlineButtonBuilder.SetCallbackData("Brak wpłaty", "/zeromoney=" & TelRow.Item("zam"))}}

                                    MyBotDrivers.Bot.SendMessage(UpdateRow.Message.Chat.Id, "Dziekuje... Czy pobrałeś jakieś pieniądze ? Jezeli tak wpisz kwote. Jeżeli nie wpisz 0 i wyślij mi teraz wiadomość...", replyMarkup:=MyInline)

                                    Exit Select

                                Else
                                    If TelRow.Item("value2").ToString.Length = 0 Then

                                        Dim InputValue As Double
                                        If Double.TryParse(UpdateRow.Message.Text, InputValue) = True Then
                                            Dim fraction As Double = InputValue Mod 1
                                            If fraction = 0 Then
                                                Me.Invoke(Sub() TelRow.Item("value2") = UpdateRow.Message.Text)
                                            Else
                                                Me.Invoke(Sub() TelRow.Item("value2") = UpdateRow.Message.Text)
                                            End If
                                        Else
                                            MyBotDrivers.Bot.SendMessage(UpdateRow.Message.Chat.Id, "Wprowadz poprawna kwote... np. 1000, 150,50")
                                            Exit Select
                                        End If

                                        MyBotDrivers.Bot.SendMessage(UpdateRow.Message.Chat.Id, "Dziekuje... Do zobaczenia przy następnym zamówieniu...")

                                        Exit Select
                                    End If
                                End If
                            End If

                        Next


                        ' Lists each driver from tmpDtKierowcy who has at least one of this
                        ' month's documents dated today. Attr_14 must contain the name anywhere,
                        ' so a name that is part of a longer name matches both. Attr_45 must equal
                        ' today's date as a whole, so a document holding two values in that
                        ' attribute never matches.
                        If MsgTxt.Contains("Kierowcy?") = True Then

                            For Each DRow As DataRow In Me.tmpDtKierowcy.Rows
                                Dim DriverName As String = DRow.Item("DAt_WartoscTxt").ToString
                                Dim tmpView As New DataView(tmpViewOptima, "Attr_14 Like '%" & DriverName & "%' AND Attr_45 ='" & tmpDate & "'", "", DataViewRowState.CurrentRows)
                                Dim Markup As New InlineKeyboardMarkup
                                ' The button carries /zam= and the name. The callback branch below
                                ' replaces this message with a table of that driver's documents.
                                Markup.InlineKeyboard = New InlineKeyboardButton()() {New InlineKeyboardButton() {InlineButtonBuilder.SetCallbackData("Pokaz zamowienia", "/zam=" & DriverName)}}
                                If tmpView.Count > 0 Then
                                    MyBotDrivers.Bot.SendMessage(UpdateRow.Message.Chat.Id, DriverName, replyMarkup:=Markup)
                                End If

                            Next
                            Continue For
                        End If


                        ' Sends every row of the car buffer, from all chats and days, as date,
                        ' user, car, start and end, with each data value reformatted to
                        ' yyyy-MM-dd.
                        If MsgTxt.Contains("Auta?") = True Then

                            For Each TelRow As DataRow In Me.tmpDtTelegramCars.Rows
                                Dim DataFromDb As String = DateTime.Parse(TelRow.Item("data").ToString).ToString("yyyy-MM-dd")
                                MyBotDrivers.Bot.SendMessage(UpdateRow.Message.Chat.Id, DataFromDb & " " & TelRow.Item("user").ToString & " " & TelRow.Item("car").ToString & vbCrLf & "" & TelRow.Item("start").ToString & vbCrLf & "" & TelRow.Item("end").ToString)
                            Next
                            Continue For
                        End If


                        ' The driver is looked up by chat id; an unregistered chat yields
                        ' BRAK_KIEROWCY, which is then matched against Attr_14 like any name. For
                        ' each of today's documents not yet in the delivery buffer, the address is
                        ' sent with a /finish= button. The button data holds the chat id, driver
                        ' and document number separated by "|", the layout the /finish= handler
                        ' splits.
                        If MsgTxt.Contains("/mycheckout") = True Then


                            Dim DriverName As String = TelegramGetUserName(UpdateRow.Message.Chat.Id)
                            Dim tmpView As New DataView(tmpViewOptima, "Attr_14 Like '%" & DriverName & "%' AND Attr_45 ='" & tmpDate & "'", "", DataViewRowState.CurrentRows)
                            Dim tmpTable As DataTable = tmpView.ToTable

                            If tmpTable.Rows.Count > 0 Then
                                For Each ViewRow As DataRow In tmpTable.Rows


                                    Dim AddressDostawy As String = ViewRow("Usr_Column4").ToString


                                    ' A document already in the delivery buffer gets no message;
                                    ' only the others are offered for delivery.
                                    If DataTableCheckValue(tmpDtTelegramDeliveries, "zam", ViewRow("TRN_Numerpelny").ToString) = True Then
                                        Dim MyInline As New InlineKeyboardMarkup
                                        MyInline.InlineKeyboard = New InlineKeyboardButton()() {New InlineKeyboardButton() {InlineButtonBuilder.SetCallbackData("Zgłoś problem z dostawą do " & ViewRow("Knt_OdbKod").ToString, "/sendproblem=" & UpdateRow.Message.Chat.Id & "|" & DriverName & "|" & ViewRow("TRN_Numerpelny"))}}

                                    Else
                                        Dim MyInline As New InlineKeyboardMarkup
                                        MyInline.InlineKeyboard = New InlineKeyboardButton()() {New InlineKeyboardButton() {InlineButtonBuilder.SetCallbackData("Zrealizuj dostawę do " & ViewRow("Knt_OdbKod").ToString, "/finish=" & UpdateRow.Message.Chat.Id & "|" & DriverName & "|" & ViewRow("TRN_Numerpelny"))}}

                                        ' The address is HTML-encoded because the message uses
                                        ' HTML parse mode, where a bare < or & would be read as
                                        ' markup.
                                        Dim sm As New SendMessageArgs(UpdateRow.Message.Chat.Id, Net.WebUtility.HtmlEncode(AddressDostawy))
                                        sm.ReplyMarkup = MyInline
                                        sm.ParseMode = "HTML"

                                        MyBotDrivers.Bot.SendMessage(sm)

                                    End If
                                Next
                            Else
                                MyBotDrivers.Bot.SendMessage(UpdateRow.Message.Chat.Id, "Wygląda na to, że nie masz na dzień " & tmpDate & " żadnych zamówień.")
                                Task.Run(Function() StartChatGPT("Opowidz mi prosze dowcip", UpdateRow.Message.Chat.Id))
                            End If

                            Continue For

                        End If


                        ' Collects the distinct Attr_15 values of this driver's documents for
                        ' today and sends one message per value, with start and end buttons. The
                        ' captions show this chat's start and end from today's car rows of any
                        ' car, the last matching row winning; with no match they keep the default
                        ' texts.
                        If MsgTxt.Contains("/mycars") = True Then
                            Dim DriverName As String = TelegramGetUserName(UpdateRow.Message.Chat.Id)
                            Dim tmpView As New DataView(tmpViewOptima, "Attr_14 Like '%" & DriverName & "%' AND Attr_45 ='" & tmpDate & "'", "", DataViewRowState.CurrentRows)

                            Dim allowed As New List(Of String)

                            If tmpView.ToTable.Rows.Count > 0 Then
                                For Each ViewRow As DataRow In tmpView.ToTable.Rows
                                    If allowed.Contains(ViewRow("Attr_15").ToString) = False Then
                                        allowed.Add(ViewRow("Attr_15").ToString)
                                    End If

                                Next

                                For Each ItemStr As String In allowed

                                    Dim tmpResultStart As String = "Przebieg poczatkowy"
                                    Dim tmpResultEnd As String = "Przebieg koncowy"
                                    For Each TelRow As DataRow In Me.tmpDtTelegramCars.Rows
                                        If TelRow.Item("chatid") = UpdateRow.Message.Chat.Id And TelRow.Item("start") > 0 And TelRow.Item("data") = tmpDate Then
                                            tmpResultStart = TelRow.Item("start").ToString
                                        End If
                                        If TelRow.Item("chatid") = UpdateRow.Message.Chat.Id And TelRow.Item("end") > 0 And TelRow.Item("data") = tmpDate Then
                                            tmpResultEnd = TelRow.Item("end").ToString
                                        End If
                                    Next


                                    Dim MyInline As New InlineKeyboardMarkup
                                    MyInline.InlineKeyboard = New InlineKeyboardButton()() {New InlineKeyboardButton() {InlineButtonBuilder.SetCallbackData(tmpResultStart, "/carcounterstart=" & DriverName & "|" & ItemStr), InlineButtonBuilder.SetCallbackData(tmpResultEnd, "/carcounterend=" & DriverName & "|" & ItemStr)}}


                                    MyBotDrivers.Bot.SendMessage(UpdateRow.Message.Chat.Id, "AUTO: " & ItemStr, replyMarkup:=MyInline)


                                Next
                            Else
                                MyBotDrivers.Bot.SendMessage(UpdateRow.Message.Chat.Id, "Wygląda na to, że nie masz na dzień " & tmpDate & " żadnych przypisanych samochodów.")
                                Task.Run(Function() StartChatGPT("Opowiedz mi dowcip o kierowcach.", UpdateRow.Message.Chat.Id))
                            End If
                            Continue For
                        End If


                        ' Offers two source buttons. Their callback data, /nb= and /csb=, matches
                        ' none of the named callback branches and ends in the final branch's
                        ' checks.
                        If MsgTxt.Contains("/mytanks") = True Then

                            Dim MyInline As New InlineKeyboardMarkup
                            MyInline.InlineKeyboard = New InlineKeyboardButton()() {New InlineKeyboardButton() {InlineButtonBuilder.SetCallbackData("Naftobaza", "/nb="), InlineButtonBuilder.SetCallbackData("Cysterna", "/csb=")}}

                            MyBotDrivers.Bot.SendMessage(UpdateRow.Message.Chat.Id, "Wybierz źródło dostawy", replyMarkup:=MyInline)

                            Continue For


                        End If


                        ' Any text not handled above goes to ChatGPT. The task is not awaited, so
                        ' the reply arrives on its own, and an exception stays inside the task.
                        Task.Run(Function() StartChatGPT(MsgTxt, UpdateRow.Message.Chat.Id))
                        Continue For





                    Case UpdateType.EditedMessage
                    Case UpdateType.InlineQuery
                    Case UpdateType.ChosenInlineResult
                    Case UpdateType.CallbackQuery
                        ' Callback data follows the command=args form built by the buttons above.
                        ' The query is answered at once with a fixed text, then the branches below
                        ' test the data by substring in this order.
                        Dim cb As CallbackQuery = UpdateRow.CallbackQuery
                        System.Diagnostics.Debug.WriteLine("DEBUG_TG_CALLBACK: " & cb.Data)
                        MyBotDrivers.Bot.AnswerCallbackQuery(cb.Id, "Pobieram dane... Wyluzuj się...")

                        ' The event is queued first. Then today's row for this chat, driver and
                        ' car has its start reset to 0, so the start handler, which looks for
                        ' start 0, accepts a new reading. If there is no such row, a new one is
                        ' added with start and end 0. Each press adds another event row. The car
                        ' table is not bound to a grid, so the worker writes it directly.
                        If cb.Data.Contains("/carcounterstart=") Then
                            ' Example: /carcounterstart=Name|ABC 123 splits on "=" and then on "|"
                            ' into Name and ABC 123, so neither value may contain "=" or "|".
                            Dim DriverName As String = cb.Data.Split("=")(1).Split("|")(0)
                            Dim MyCar As String = cb.Data.Split("=")(1).Split("|")(1)


                            TelegramEventsAdd(cb.Message.Chat.Id, DriverName, "carcounterstart", 1, "local")

                            For Each TelRow As DataRow In Me.tmpDtTelegramCars.Rows
                                If TelRow.Item("data") = tmpDate And TelRow.Item("car") = MyCar And TelRow.Item("user") = DriverName And TelRow.Item("chatid") = cb.Message.Chat.Id Then
                                    If TelRow.Item("start") > 0 Then
                                        TelRow.Item("start") = 0
                                    End If
                                    MyBotDrivers.Bot.SendMessage(cb.Message.Chat.Id, "Wprowadz przebieg poczatkowy auta poprosze... (tylko cyfry) " & MyCar)
                                    Exit Select
                                End If
                            Next

                            Dim dtrow As DataRow = Me.tmpDtTelegramCars.NewRow
                            dtrow.Item("chatid") = cb.Message.Chat.Id
                            dtrow.Item("data") = tmpDate
                            dtrow.Item("user") = DriverName
                            dtrow.Item("car") = MyCar
                            dtrow.Item("start") = 0
                            dtrow.Item("end") = 0

                            Me.tmpDtTelegramCars.Rows.Add(dtrow)

                            MyBotDrivers.Bot.SendMessage(cb.Message.Chat.Id, "Wprowadz przebieg poczatkowy auta " & MyCar)


                        ElseIf cb.Data.Contains("/carcounterend=") Then


                            ' Mirrors the start branch for the end reading: it resets end to 0 on
                            ' an existing row, or adds a fresh row.
                            Dim DriverName As String = cb.Data.Split("=")(1).Split("|")(0)
                            Dim MyCar As String = cb.Data.Split("=")(1).Split("|")(1)

                            TelegramEventsAdd(cb.Message.Chat.Id, DriverName, "carcounterend", 1, "local")

                            For Each TelRow As DataRow In Me.tmpDtTelegramCars.Rows
                                If TelRow.Item("data") = tmpDate And TelRow.Item("car") = MyCar And TelRow.Item("user") = DriverName And TelRow.Item("chatid") = cb.Message.Chat.Id Then
                                    If TelRow.Item("end") > 0 Then
                                        TelRow.Item("end") = 0
                                    End If
                                    MyBotDrivers.Bot.SendMessage(cb.Message.Chat.Id, "Wprowadz przebieg koncowy auta poprosze... (tylko cyfry) " & MyCar)
                                    Exit Select
                                End If
                            Next


                            Dim dtrow As DataRow = Me.tmpDtTelegramCars.NewRow
                            dtrow.Item("chatid") = cb.Message.Chat.Id
                            dtrow.Item("data") = tmpDate
                            dtrow.Item("user") = DriverName
                            dtrow.Item("car") = MyCar
                            dtrow.Item("start") = 0
                            dtrow.Item("end") = 0

                            Me.tmpDtTelegramCars.Rows.Add(dtrow)

                            MyBotDrivers.Bot.SendMessage(cb.Message.Chat.Id, "Wprowadz przebieg koncowy auta " & MyCar)
                        ElseIf cb.Data.Contains("/cancel=") Then

                            ' Deletes this document's delivery row unless both value1 and value2
                            ' are already filled. Deleting a newly added row removes it from the
                            ' collection, so Exit For stops the loop instead of continuing over a
                            ' changed collection. Errors are only written to the debug output.
                            Try
                                Dim ZamowienieCancel As String = cb.Data.Split("=")(1)
                                For Each TelRow As DataRow In Me.tmpDtTelegramDeliveries.Rows
                                    If TelRow.Item("zam") = ZamowienieCancel Then
                                        If TelRow.Item("value1").ToString.Length > 0 And TelRow.Item("value2").ToString.Length > 0 Then
                                            MyBotDrivers.Bot.SendMessage(cb.Message.Chat.Id, "Zamówienie " & ZamowienieCancel & " zostało już zaakceptowane nie może zostać anulowane")
                                            Exit Select
                                        Else
                                            Me.Invoke(Sub() TelRow.Delete())
                                            MyBotDrivers.Bot.SendMessage(cb.Message.Chat.Id, "Zamówienie " & ZamowienieCancel & "  zostało anulowane")
                                            Exit For

                                        End If
                                    End If
                                Next
                            Catch ex As Exception
                                System.Diagnostics.Debug.WriteLine("DEBUG_TG_CALLBACK_CANCEL_ERROR: " & cb.Data & " " & ex.Message)

                            End Try

                        Else

                            ' /zeromoney= writes 0 into value2 of the matching row and ends the
                            ' update. If no row matches, the checks below run as well.
                            If cb.Data.Contains("/zeromoney=") Then
                                Try
                                    For Each TelRow As DataRow In Me.tmpDtTelegramDeliveries.Rows
                                        If TelRow.Item("zam") = cb.Data.Split("=")(1) Then
                                            Me.Invoke(Sub() TelRow.Item("value2") = 0)
                                            MyBotDrivers.Bot.SendMessage(cb.Message.Chat.Id, "Dziekuje... Do zobaczenia przy następnym zamówieniu...")
                                            Exit Select

                                        End If
                                    Next
                                Catch ex As Exception
                                    System.Diagnostics.Debug.WriteLine("DEBUG_TG_CALLBACK_ZEROMONEY_ERROR: " & cb.Data & " " & ex.Message)

                                End Try

                            End If

                            ' If any row of this sender still has value1 or value2 empty, the
                            ' update stops with a reminder. So /finish= and /zam= proceed only
                            ' when all of the sender's deliveries are complete. This check
                            ' compares cb.From.Id, while the other handlers compare the chat id.
                            Try

                                For Each TelRow As DataRow In Me.tmpDtTelegramDeliveries.Rows
                                    If TelRow.Item("chatid") = cb.From.Id Then
                                        If TelRow.Item("value1").ToString.Length = 0 Then

                                            MyBotDrivers.Bot.AnswerCallbackQuery(cb.Id, "Uzupełnij lepiej ilość litrów...")
                                            Exit Select
                                        End If
                                        If TelRow.Item("value2").ToString.Length = 0 Then
                                            MyBotDrivers.Bot.AnswerCallbackQuery(cb.Id, "Uzupełnij lepiej ilość pobranych środków...")
                                            Exit Select
                                        End If
                                    End If
                                Next
                            Catch ex As Exception
                                System.Diagnostics.Debug.WriteLine("DEBUG_TG_CALLBACK_CRITICAL: " & ex.Message)
                                Exit Select
                            End Try


                            ' Split("|")(2) is the document number: /finish=42|Name|FS 17 gives FS
                            ' 17, and a document already in the buffer is refused. The new row
                            ' takes valid1 from Usr_Column2 and valid3 from TRN_Razembrutto of the
                            ' first matching row of tmpViewOptima (empty text when none matches),
                            ' and dest from Knt_OdbKod.
                            If cb.Data.Contains("/finish=") Then


                                For Each TelRow As DataRow In Me.tmpDtTelegramDeliveries.Rows

                                    If TelRow.Item("zam") = cb.Data.Split("|")(2) Then

                                        MyBotDrivers.Bot.SendMessage(cb.Message.Chat.Id, "Dostawa została już zrealizowana...")

                                        Exit Select
                                    End If
                                Next

                                Dim NewRowT As DataRow
                                NewRowT = Me.tmpDtTelegramDeliveries.NewRow
                                NewRowT.Item("chatid") = cb.Message.Chat.Id
                                NewRowT.Item("last") = DateTime.Now


                                NewRowT.Item("user") = cb.Data.Split("|")(1)
                                NewRowT.Item("zam") = cb.Data.Split("|")(2)
                                NewRowT.Item("valid1") = DataTableValueGet(Me.tmpViewOptima, "TRN_Numerpelny", cb.Data.Split("|")(2), "Usr_Column2")
                                NewRowT.Item("valid3") = DataTableValueGet(Me.tmpViewOptima, "TRN_Numerpelny", cb.Data.Split("|")(2), "TRN_Razembrutto")

                                NewRowT.Item("type") = "optima"

                                Dim dest As String = DataTableValueGet(Me.tmpViewOptima, "TRN_Numerpelny", cb.Data.Split("|")(2), "Knt_OdbKod")
                                Dim towar As String = DataTableValueGet(Me.tmpViewOptima, "TRN_Numerpelny", cb.Data.Split("|")(2), "Usr_Column8")

                                NewRowT.Item("dest") = dest
                                NewRowT.Item("address") = ""

                                ' The buffer is bound to its grid: its rows are added, changed and removed on the window's thread.
                                Me.Invoke(Sub() Me.tmpDtTelegramDeliveries.Rows.Add(NewRowT))

                                Dim MyInline As New InlineKeyboardMarkup
                                ' The reply offers /cancel= with the document number. The driver's
                                ' next text message fills value1 through the delivery loop in the
                                ' message branch.
                                MyInline.InlineKeyboard = New InlineKeyboardButton()() {New InlineKeyboardButton() {InlineButtonBuilder.SetCallbackData("Anuluj dostawę", "/cancel=" & NewRowT.Item("zam").ToString)}}


                                MyBotDrivers.Bot.SendMessage(cb.Message.Chat.Id, "Ile wylałeś litrów " & vbCrLf & towar & vbCrLf & "u " & dest & " ? " & vbCrLf & "Wpisz teraz i wyslij wiadomość :)", replyMarkup:=MyInline)


                                ' Continue For skips the /zam= check for this update.
                                Continue For


                            End If


                            ' Builds one "document;foreign number;recipient" line per document of
                            ' this driver dated today, lays them out with BuildTelegramTable, and
                            ' edits the message that carried the button. The driver name is
                            ' HTML-encoded for the HTML parse mode. Without documents, the message
                            ' is edited to say so.
                            If cb.Data.Contains("/zam=") Then
                                Dim DriverName As String = cb.Data.Split("=")(1)
                                Dim tmpView As New DataView(tmpViewOptima, "Attr_14 Like '%" & DriverName & "%' AND Attr_45 ='" & tmpDate & "'", "", DataViewRowState.CurrentRows)
                                Dim tmpTable As DataTable = tmpView.ToTable
                                If tmpTable.Rows.Count > 0 Then
                                    Dim tmpArr As New List(Of String)
                                    For Each DR As DataRow In tmpTable.Rows
                                        tmpArr.Add(DR.Item("TRN_Numerpelny") & ";" & DR.Item("TRN_Numerobcy") & ";" & DR.Item("Knt_OdbKod"))


                                    Next
                                    ' autoColumnWidth is off, so column widths come from the first
                                    ' line alone and longer values in later lines are cut to that
                                    ' width. Each column is at least 4 wide.
                                    Dim MyTable As String = BuildTelegramTable(tmpArr, " ", ";", beginEndBorders:=True, fixedColumnWidth:=False, autoColumnWidth:=False)

                                    Dim MyInline As New InlineKeyboardMarkup
                                    MyInline.InlineKeyboard = New InlineKeyboardButton()() {New InlineKeyboardButton() {InlineButtonBuilder.SetCallbackData("Dodaj karte", "/newk=" & DriverName)}}


                                    Dim MyInline2 As New InlineKeyboardMarkup
                                    MyInline2.InlineKeyboard = New InlineKeyboardButton()() {New InlineKeyboardButton() {InlineButtonBuilder.SetCallbackData("Wyslij kierowcy", "CallbackQuery1"), InlineButtonBuilder.SetCallbackData("Status", "CallbackQuery2")}}


                                    MyBotDrivers.Bot.EditMessageText(New EditMessageTextArgs(tmpDate & vbCrLf & Net.WebUtility.HtmlEncode(DriverName) & vbCrLf & MyTable) With {.ChatId = cb.Message.Chat.Id, .MessageId = cb.Message.MessageId, .ParseMode = "HTML", .ReplyMarkup = MyInline2})
                                Else

                                    MyBotDrivers.Bot.EditMessageText(New EditMessageTextArgs(tmpDate & vbCrLf & DriverName & " - brak zamowien") With {.ChatId = cb.Message.Chat.Id, .MessageId = cb.Message.MessageId})
                                End If

                            End If

                        End If


                    Case UpdateType.ShippingQuery
                    Case UpdateType.PreCheckoutQuery
                End Select
            Next


            ' One second between passes of the polling loop.
            Threading.Thread.Sleep(1000)
        End While

    End Sub

    ''' <summary>
    ''' Runs on the window's thread with the batch passed by ReportProgress. Only text messages are
    ''' logged, as time, sender id, username and text. The grid refresh shows changes the worker
    ''' made to the delivery buffer.
    ''' </summary>
    Private Sub BackgroundWorkerTelegram_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles BackgroundWorkerTelegram.ProgressChanged
        Dim updates As Update() = e.UserState
        For Each upd As GettingUpdates.Update In updates

            Select Case upd.Type
                Case UpdateType.Message
                    txtTgLog.AppendText(Date.Now.ToString & " - [" & upd.Message.From.Id & "] " & upd.Message.From.Username & ": " & upd.Message.Text & vbCrLf)
            End Select

        Next

        Me.DataGridViewTelegramData.Refresh()
    End Sub

    ''' <summary>
    ''' Also runs when DoWork ends with an exception, which BackgroundWorker passes in e.Error. This
    ''' handler doesn't read it, so in either case the only sign is the red Uruchom button.
    ''' </summary>
    Private Sub BackgroundWorkerTelegram_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BackgroundWorkerTelegram.RunWorkerCompleted
        Me.ButtonRunTelegram.Text = "Uruchom"
        ButtonRunTelegram.BackColor = Color.Red
    End Sub
    ''' <summary>
    ''' Called once, from Load. A second call would throw at the first Add because the keys are
    ''' already present.
    ''' </summary>
    Private Sub PrepareDictonary()
        Me.ColumnsDict.Add("select", "...")
        Me.ColumnsDict.Add("TRN_Numerpelny", "Dokument")
        Me.ColumnsDict.Add("TRN_Numerobcy", "Numer obcy")
        Me.ColumnsDict.Add("Knt_OdbKod", "Odbiorca")
        Me.ColumnsDict.Add("Attr_45", "Data")
        Me.ColumnsDict.Add("Usr_Column4", "Adres")
        Me.ColumnsDict.Add("Attr_14", "Kierowca")
        Me.ColumnsDict.Add("Attr_15", "Ciągnik")
        Me.ColumnsDict.Add("Usr_Column6", "Opis")
        Me.ColumnsDict.Add("Usr_Column9", "Handlowiec")
        Me.ColumnsDict.Add("Usr_Column5", "Cena")
        Me.ColumnsDict.Add("Usr_Column1", "NIP")
        Me.ColumnsDict.Add("Usr_Column8", "Towar")

        Me.ColumnsDict.Add("TRN_Podnazwa", "Dostawca")
        Me.ColumnsDict.Add("TrN_DataDok", "Data")
        Me.ColumnsDict.Add("TrN_RazemNetto", "Razem Netto")
        Me.ColumnsDict.Add("TrN_PodNip", "NIP")
        Me.ColumnsDict.Add("MAG_Symbol", "Magazyn")
        Me.ColumnsDict.Add("TRN_Podmiasto", "Miasto")

        Me.ColumnsDict.Add("TrE_Lp", "Lp.")
        Me.ColumnsDict.Add("TrE_TwrKod", "Kod towaru")
        Me.ColumnsDict.Add("TrE_IloscJM", "Ilość")
        Me.ColumnsDict.Add("TrE_JmZ", "Jm. Z")
        Me.ColumnsDict.Add("TrE_Jm", "Jm. S")
        Me.ColumnsDict.Add("TrE_TwrNazwa", "Nazwa towaru")
        Me.ColumnsDict.Add("TrE_KodCN", "Kod CN")
        Me.ColumnsDict.Add("TrE_Stawka", "VAT")
        Me.ColumnsDict.Add("TrE_WartoscZakupuWylicz", "Wartość zakupu")

        Me.ColumnsToRight.Add("value1", "right")
        Me.ColumnsToRight.Add("value2", "right")
        Me.ColumnsToRight.Add("valid1", "right")
        Me.ColumnsToRight.Add("valid2", "right")
        Me.ColumnsToRight.Add("valid3", "right")

    End Sub

    ''' <summary>
    ''' Builds the empty delivery schema; value1 and value2 are Decimal, so entered amounts are
    ''' converted when stored. If the XML file exists, the schema is first written beside it with
    ''' "s" appended (TelegramCheckoutBuffor.xmls), then the table is replaced by the file's content
    ''' and the grid is rebound. ToolStripButtonNewFormDataSell calls this too, which drops rows
    ''' added since the last save.
    ''' </summary>
    Private Sub TelegramPrepareSells(ByVal BindDataGird As Boolean)
        Me.tmpDtTelegramDeliveries = New DataTable("TelegramSells")
        Me.tmpDtTelegramDeliveries.Columns.Add("chatid", GetType(String))
        Me.tmpDtTelegramDeliveries.Columns.Add("user", GetType(String))
        Me.tmpDtTelegramDeliveries.Columns.Add("zam", GetType(String))
        Me.tmpDtTelegramDeliveries.Columns.Add("value1", GetType(Decimal))
        Me.tmpDtTelegramDeliveries.Columns.Add("value2", GetType(Decimal))
        Me.tmpDtTelegramDeliveries.Columns.Add("valid1", GetType(String))
        Me.tmpDtTelegramDeliveries.Columns.Add("valid2", GetType(String))
        Me.tmpDtTelegramDeliveries.Columns.Add("valid3", GetType(String))

        Me.tmpDtTelegramDeliveries.Columns.Add("dest", GetType(String))
        Me.tmpDtTelegramDeliveries.Columns.Add("address", GetType(String))

        Me.tmpDtTelegramDeliveries.Columns.Add("type", GetType(String))

        Me.tmpDtTelegramDeliveries.Columns.Add("last", GetType(Date))
        If BindDataGird = True Then

            DataGridViewTelegramData.AlternatingRowsDefaultCellStyle.BackColor = Color.AntiqueWhite
            DataGridViewTelegramData.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            DataGridViewTelegramData.DataSource = Me.tmpDtTelegramDeliveries
        End If

        If System.IO.File.Exists(Me.FileTelegramCheckoutBuffor) Then

            Me.tmpDtTelegramDeliveries.WriteXmlSchema(Me.FileTelegramCheckoutBuffor + "s")

            Me.tmpDtTelegramDeliveries = _sqlAddon.DataTableFromXmlFile(Me.FileTelegramCheckoutBuffor, "tmpTelegramData")

            ' Setting DataSource to Nothing first makes the grid drop its columns and rebuild them
            ' from the loaded table. Each assignment raises DataSourceChanged, which sorts by
            ' last.
            DataGridViewTelegramData.DataSource = Nothing
            DataGridViewTelegramData.AlternatingRowsDefaultCellStyle.BackColor = Color.AntiqueWhite
            DataGridViewTelegramData.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            DataGridViewTelegramData.DataSource = Me.tmpDtTelegramDeliveries
        End If

    End Sub


    ''' <summary>
    ''' Event rows hold chatid, user, event name and the active flag, all written by
    ''' TelegramEventsAdd; it never sets destination, sql or value.
    ''' </summary>
    Private Sub TelegramPrepareEvents()
        Me.tmpDtTelegramEvent = New DataTable("tmpTelegramEvents")
        Me.tmpDtTelegramEvent.Columns.Add("chatid", GetType(String))
        Me.tmpDtTelegramEvent.Columns.Add("user", GetType(String))
        Me.tmpDtTelegramEvent.Columns.Add("event", GetType(String))
        Me.tmpDtTelegramEvent.Columns.Add("active", GetType(Integer))
        Me.tmpDtTelegramEvent.Columns.Add("destination", GetType(String))
        Me.tmpDtTelegramEvent.Columns.Add("sql", GetType(String))
        Me.tmpDtTelegramEvent.Columns.Add("type", GetType(String))
        Me.tmpDtTelegramEvent.Columns.Add("value", GetType(String))
    End Sub

    ''' <summary>
    ''' Appends an active event without checking for an equal one, so repeated button presses stack
    ''' rows. The result is True on every call.
    ''' </summary>
    Private Function TelegramEventsAdd(ByVal _chatid As String, ByVal _user As String, ByVal _event As String, ByVal _active As Integer, ByVal _type As String) As Boolean
        Dim dtrow As DataRow = Me.tmpDtTelegramEvent.NewRow
        dtrow.Item("chatid") = _chatid
        dtrow.Item("user") = _user
        dtrow.Item("event") = _event
        dtrow.Item("active") = _active
        dtrow.Item("type") = _type
        Me.tmpDtTelegramEvent.Rows.Add(dtrow)
        Return True
    End Function
    ''' <summary>
    ''' Szukanie wydarzenia
    ''' </summary>
    Private Function TelegramEventsFind(ByVal _chatid As String, ByVal _event As String) As Boolean
        ' Returns True on the first active row with the same chat id text and event name. The chat
        ' id is compared as a string, so a Long id 42 matches "42".
        For Each dr As DataRow In Me.tmpDtTelegramEvent.Rows
            If dr.Item("chatid").ToString = _chatid And dr.Item("event").ToString = _event And dr.Item("active") = 1 Then
                Return True
            End If
        Next
        Return False

    End Function

    ''' <summary>
    ''' Deletes only the first matching active event and returns at once. Deleting an added row
    ''' removes it from the collection, so continuing the For Each would fail.
    ''' </summary>
    Private Function TelegramEventsRemove(ByVal _chatid As String, ByVal _event As String) As Boolean
        For Each dr As DataRow In Me.tmpDtTelegramEvent.Rows
            If dr.Item("chatid").ToString = _chatid And dr.Item("event").ToString = _event And dr.Item("active") = 1 Then
                dr.Delete()
                Return True
            End If
        Next
        Return False

    End Function
    ''' <summary>
    ''' Follows the same pattern as TelegramPrepareSells, for mileage rows: start, end and val2 are
    ''' Integer, val1 is Decimal and data is a Date. The table is not bound to a grid. A saved file
    ''' replaces it after its schema is written to TelegramCarsBuffor.xmls.
    ''' </summary>
    Private Sub TelegramPrepareCars(ByVal BindDataGird As Boolean)
        Me.tmpDtTelegramCars = New DataTable("tmpTelegramCars")
        Me.tmpDtTelegramCars.Columns.Add("chatid", GetType(String))
        Me.tmpDtTelegramCars.Columns.Add("user", GetType(String))
        Me.tmpDtTelegramCars.Columns.Add("car", GetType(String))
        Me.tmpDtTelegramCars.Columns.Add("start", GetType(Integer))
        Me.tmpDtTelegramCars.Columns.Add("end", GetType(Integer))

        Me.tmpDtTelegramCars.Columns.Add("val1", GetType(System.Decimal))
        Me.tmpDtTelegramCars.Columns.Add("val2", GetType(Integer))
        Me.tmpDtTelegramCars.Columns.Add("val3", GetType(String))

        Me.tmpDtTelegramCars.Columns.Add("data", GetType(Date))
        If BindDataGird = True Then

        End If

        If System.IO.File.Exists(Me.FileTelegramCarsBuffor) Then

            Me.tmpDtTelegramCars.WriteXmlSchema(Me.FileTelegramCarsBuffor + "s")
            Me.tmpDtTelegramCars = _sqlAddon.DataTableFromXmlFile(Me.FileTelegramCarsBuffor, "tmpTelegramCars")

        End If
    End Sub

    ''' <summary>
    ''' Linear search of the users table by chat id text. Returns the name of the first match, or
    ''' BRAK_KIEROWCY, which callers then use as a driver name filter.
    ''' </summary>
    Private Function TelegramGetUserName(ByVal ChatId As String) As String
        For Each dr As DataRow In Me.tmpDtTelegramUsers.Rows
            If dr.Item("telegramChatId").ToString = ChatId Then
                Return dr.Item("name")
            End If
        Next
        Return "BRAK_KIEROWCY"
    End Function

    ''' <summary>
    ''' One-button markup from the generic builder below, with caption Refresh and callback data
    ''' test.
    ''' </summary>
    Public Shared Function CreateInLineMainMenuMarkup() As ReplyMarkup
        Dim buttons As New Dictionary(Of String, String)
        buttons.Add("Refresh", "test")
        Return CreateInlineKeyboardButton(buttons, 1)
    End Function


    ''' <summary>
    ''' Lays buttons out in rows of the given width, in dictionary order; the key is the caption and
    ''' the value is the callback data. Example: 5 buttons in 2 columns give Ceiling(2.5) = 3 rows
    ''' of 2, 2 and 1. An empty dictionary gives an empty keyboard.
    ''' </summary>
    Public Shared Function CreateInlineKeyboardButton(buttonList As Dictionary(Of String, String), columns As Integer) As ReplyMarkup
        Dim rowCount As Integer = Math.Ceiling(buttonList.Count / columns)
        Dim arr As InlineKeyboardButton()() = New InlineKeyboardButton(rowCount - 1)() {}

        For i As Integer = 0 To arr.Length - 1
            ' Skip and Take page through the pairs, so the last row gets whatever remains.
            arr(i) = buttonList.Skip(i * columns).Take(columns).Select(Function(b) InlineButtonBuilder.SetCallbackData(b.Key, b.Value)).ToArray()
        Next


        Return (New InlineKeyboardMarkup(arr))
    End Function

    ''' <summary>
    ''' Works on a copy, so the caller's table keeps its columns. The output has no header row: each
    ''' field is trimmed and preceded by "|", and each row ends with "|" and CRLF, so a row a, b
    ''' becomes |a|b|.
    ''' </summary>
    Public Shared Function ConvertDataTableToMarkDown(ByVal source As DataTable, ByVal AllowedColumns As List(Of String)) As StringBuilder

        Dim table As DataTable = source.Copy()

' Removing a column while enumerating Columns would invalidate the enumerator, so after each
' removal the scan restarts from the first column. It ends when a full pass finds only allowed
' columns.
StartFilter:
        For Each Column As DataColumn In table.Columns

            If AllowedColumns.Contains(Column.ColumnName) Then

            Else
                table.Columns.Remove(Column.ColumnName)
                GoTo StartFilter
            End If
        Next

        Dim builder As New StringBuilder()

        'for each row
        For Each row As DataRow In table.Rows

            'for each column
            For Each field As Object In row.ItemArray

                builder.Append("|").Append(Convert.ToString(field).Trim())
            Next
            builder.Append("|" & vbCrLf)

        Next

        Return (builder)
    End Function


    ''' <summary>
    ''' Filters columns on a copy the same way, then emits a plain table: one row of column names,
    ''' followed by one row per data row with each value's ToString in a cell.
    ''' </summary>
    Public Shared Function ConvertDataTableToHTML(ByVal dt As DataTable, ByVal AllowedColumns As List(Of String)) As String

        Dim table As DataTable = dt.Copy()

StartFilter:
        For Each Column As DataColumn In table.Columns

            If AllowedColumns.Contains(Column.ColumnName) Then

            Else
                table.Columns.Remove(Column.ColumnName)
                GoTo StartFilter
            End If
        Next

        Dim html As String = "<table>"
        'add header row
        html += "<tr>"
        For i As Integer = 0 To table.Columns.Count - 1
            html += "<td>" + table.Columns(i).ColumnName.ToString() + "</td>"
        Next
        html += "</tr>"
        'add rows
        For i As Integer = 0 To table.Rows.Count - 1
            html += "<tr>"
            For j As Integer = 0 To table.Columns.Count - 1
                html += "<td>" + table.Rows(i)(j).ToString() + "</td>"
            Next
            html += "</tr>"
        Next
        'end table
        html += "</table>"
        Return html

    End Function

    ''' <summary>
    ''' Renders semicolon-separated lines as padded, fixed-width text inside a pre block for HTML
    ''' parse mode. The column count comes from the first line: a later line with more fields throws
    ''' when its extra field looks up a width, while fewer fields are fine. An empty list throws at
    ''' Item(0).
    ''' </summary>
    Public Function BuildTelegramTable(ByVal table_lines As List(Of String),
                                       Optional ByVal tableColumnSeparator As String = "|",
                                       Optional ByVal inputArraySeparator As Char = ";",
                                       Optional ByVal maxColumnWidth As Integer = 0,
                                       Optional ByVal fixedColumnWidth As Boolean = False,
                                       Optional ByVal autoColumnWidth As Boolean = False,
                                       Optional ByVal minimumColumnWidth As Integer = 4,
                                       Optional ByVal columnPadRight As Integer = 0,
                                       Optional ByVal columnPadLeft As Integer = 0,
                                       Optional ByVal beginEndBorders As Boolean = True
                                      ) As String

        Dim lista As List(Of String) = New List(Of String)({"<pre>"})

        Dim columnWidths As List(Of Integer) = New List(Of Integer)

        Dim firstLine As String = table_lines.Item(0)
        Dim values() = firstLine.Split(inputArraySeparator)

        ' Fixed widths need a positive maximum; otherwise the call throws ArgumentException before
        ' producing any output.
        If fixedColumnWidth AndAlso maxColumnWidth = 0 Then
            Throw New ArgumentException("For fixedColumnWidth usage must set " & NameOf(maxColumnWidth) & " > 0")
        End If

        If fixedColumnWidth AndAlso maxColumnWidth > 0 Then
            For i As Integer = 0 To values.Length - 1
                columnWidths.Add(maxColumnWidth + columnPadRight + columnPadLeft)
            Next
        Else
            ' Otherwise each width starts from the trimmed first-line value. autoColumnWidth
            ' widens it to the longest untrimmed value of that column in any line; then it is
            ' raised to minimumColumnWidth, padded, and capped at maxColumnWidth when that is
            ' positive. Example with defaults: the first line "FS 17;X;ABC" gives 5, 1 and 3,
            ' raised to 5, 4 and 4.
            For i As Integer = 0 To values.Length - 1
                Dim longestString = values(i).Trim()
                Dim longestStringLength = longestString.Length

                If autoColumnWidth Then
                    table_lines.ForEach(
                        Sub(line)
                            ' With autoColumnWidth, every line must have at least as many fields
                            ' as the first, or Split(...)(i) throws.
                            longestStringLength = If(line.Split(inputArraySeparator)(i).Length > longestStringLength, line.Split(inputArraySeparator)(i).Length, longestStringLength)
                        End Sub)
                End If

                longestStringLength = If(longestStringLength < minimumColumnWidth, minimumColumnWidth, longestStringLength)
                Dim columnWidth As Integer = longestStringLength + columnPadRight + columnPadLeft

                If maxColumnWidth > 0 AndAlso columnWidth > maxColumnWidth Then
                    columnWidth = maxColumnWidth
                End If

                columnWidths.Add(columnWidth)
            Next
        End If

        For Each line As String In table_lines
            values = line.Split(inputArraySeparator)

            ' With borders the array has an empty slot at each end, so joining with the separator
            ' puts one separator before the first column and one after the last.
            Dim lineValues As String() = New String(values.Length + If(beginEndBorders, 2, 0) - 1) {}
            If beginEndBorders Then
                lineValues(0) = ""
            End If

            For i As Integer = 0 To values.Length - 1
                Dim part As String = values(i).Trim()
                Dim field As String = part

                Dim columnWidth As Integer = columnWidths.Item(i)

                Dim nativeFieldWidth As Integer = columnWidth - columnPadRight - columnPadLeft
                ' in case string is longer than max column width, trim it
                Dim fieldWidth As Integer = If(nativeFieldWidth > field.Length, field.Length, nativeFieldWidth)
                Dim trim = field.Substring(0, fieldWidth)

                trim = trim.PadRight(trim.Length + columnPadRight)
                trim = trim.PadLeft(trim.Length + columnPadLeft)

                ' Example, width 4 without padding: "ABCDEF" becomes "ABCD" and "X" becomes "X
                ' ".
                Dim fieldPadded As String = trim.PadRight(columnWidth)

                lineValues(i + If(beginEndBorders, 1, 0)) = fieldPadded
            Next

            If beginEndBorders Then
                lineValues(lineValues.Length - 1) = ""
            End If
            ' Encoding after the join keeps the padding while escaping <, > and & inside the pre
            ' block. Widths are counted before encoding, so an escaped character still takes one
            ' column on screen.
            lista.Add(Net.WebUtility.HtmlEncode(String.Join(tableColumnSeparator, lineValues)))
        Next
        lista.Add("</pre>")
        ' Example for the /zam call: widths 5, 4 and 4 with " " as separator give the line " FS 17
        ' X    ABC  " between the pre tags.
        Return String.Join(Microsoft.VisualBasic.vbCrLf, lista)
    End Function

    ''' <summary>
    ''' Midnight on the 1st of the given date's month.
    ''' </summary>
    Function DataFirstDayOfMonth(ByVal sourceDate As Date) As Date

        Dim firstDayOfMonth As New DateTime(sourceDate.Year, sourceDate.Month, 1)

        Return firstDayOfMonth

    End Function
    ''' <summary>
    ''' Adds a month to the 1st and steps back one day, so DateTime supplies month lengths and leap
    ''' years: February of a leap year gives the 29th. The time is midnight, which is why the query
    ''' appends 23:59:59.
    ''' </summary>
    Function DataLastDayOfMonth(ByVal sourceDate As Date) As Date

        Dim lastDayOfMonth As New DateTime(sourceDate.Year, sourceDate.Month, 1)

        lastDayOfMonth = lastDayOfMonth.AddMonths(1)

        lastDayOfMonth = lastDayOfMonth.AddDays(-1)

        Return lastDayOfMonth

    End Function

    ''' <summary>
    ''' Returns True as soon as any row's column equals searchValue under late-bound =. /mycheckout
    ''' uses it to skip documents already in the delivery buffer.
    ''' </summary>
    Public Shared Function DataTableCheckValue(ByVal myTable As DataTable, ByVal columnName As String, ByVal searchValue As String) As Boolean

        For Each row As DataRow In myTable.Rows

            If row(columnName) = searchValue Then

                Return True

            End If

        Next row

        Return False

    End Function


    ''' <summary>
    ''' Returns returnColumValue from the first row whose columnName equals searchValue, as text.
    ''' With no match it returns an empty string, which /finish= then stores unchanged.
    ''' </summary>
    Public Shared Function DataTableValueGet(ByVal myTable As DataTable, ByVal columnName As String, ByVal searchValue As String, ByVal returnColumValue As String) As String

        For Each row As DataRow In myTable.Rows

            If row(columnName) = searchValue Then

                Return row(returnColumValue).ToString

            End If

        Next row

        Return ""

    End Function

    ''' <summary>
    ''' Endless loop: every ten minutes (10 × 60000 ms) both loads run again on this worker's thread
    ''' and the window is told to log a refresh. Nothing ends the loop, so it runs until the program
    ''' exits.
    ''' </summary>
    Private Sub BackgroundWorkerRefreshData_DoWork(sender As Object, e As DoWorkEventArgs) Handles BackgroundWorkerRefreshData.DoWork
        While True

            Me.DataTableLoadData()

            Me.DataTableLoadOptimaData()

            BackgroundWorkerRefreshData.ReportProgress(0)


            Threading.Thread.Sleep(10 * 60000)

        End While
    End Sub

    Private Sub BackgroundWorkerRefreshData_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles BackgroundWorkerRefreshData.ProgressChanged
        ' Runs on the window's thread, so the log box is touched only from there.
        txtTgLog.AppendText(Date.Now.ToString & " - Data refresh" & vbCrLf)

    End Sub

    Private Sub BackgroundWorkerRefreshData_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BackgroundWorkerRefreshData.RunWorkerCompleted

    End Sub


    Private Sub ButtonClose_Click(sender As Object, e As EventArgs) Handles ButtonClose.Click
        Me.Close()

    End Sub
    Private Sub ButtonUstawienia_Click(sender As Object, e As EventArgs) Handles ButtonUstawienia.Click


        Dim frm As New frmSettings
        frm.ShowDialog()

    End Sub

    ''' <summary>
    ''' Starts polling when the worker is idle. Otherwise it only clears TgBootRun: the worker
    ''' finishes its current pass, then RunWorkerCompleted turns the button back to Uruchom.
    ''' </summary>
    Private Sub ButtonRunTelegram_Click(sender As Object, e As EventArgs) Handles ButtonRunTelegram.Click

        If BackgroundWorkerTelegram.IsBusy = False Then
            BackgroundWorkerTelegram.RunWorkerAsync()
            ButtonRunTelegram.Text = "Zatrzymaj"
            ButtonRunTelegram.BackColor = Color.White
        Else
            Me.TgBootRun = False
        End If
    End Sub

    ''' <summary>
    ''' Manual version of the refresh worker's reload, run on the window's thread behind the wait
    ''' dialog.
    ''' </summary>
    Private Sub ButtonReloadData_Click(sender As Object, e As EventArgs) Handles ButtonReloadData.Click
        Me.sqlOptima.DialogWaitShow()
        Me.DataTableLoadData()

        Me.DataTableLoadOptimaData()

        Me.sqlOptima.DialogWaitClose()
    End Sub

    ''' <summary>
    ''' Manual send, written as chatid|text: "42|Hello" sends Hello to chat 42. Anything after a
    ''' second "|" is dropped, and text without "|" is ignored and left in the box.
    ''' </summary>
    Private Sub ButtonTelegramSend_Click(sender As Object, e As EventArgs) Handles ButtonTelegramSend.Click
        If Me.TextBoxTelegramMsg.Text.Contains("|") Then
            Dim chatid As String = Me.TextBoxTelegramMsg.Text.Split("|")(0)
            Dim msg As String = Me.TextBoxTelegramMsg.Text.Split("|")(1)
            MyBotDrivers.Bot.SendMessage(chatid, msg)
            Me.TextBoxTelegramMsg.Text = ""
        End If
    End Sub

    Private Sub NowyToolStripButton_Click(sender As Object, e As EventArgs) Handles NowyToolStripButton.Click

    End Sub


    Private Sub DataGridViewTelegramData_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridViewTelegramData.CellContentClick

    End Sub


    ''' <summary>
    ''' Right-aligns the columns named in ColumnsToRight and sorts by last, newest first. The table
    ''' must have a last column whenever it has any columns, since Sort is given Columns("last").
    ''' </summary>
    Private Sub DataGridViewTelegramData_DataSourceChanged(sender As Object, e As EventArgs) Handles DataGridViewTelegramData.DataSourceChanged
        For i As Integer = 0 To DataGridViewTelegramData.Columns.Count - 1
            If Me.ColumnsToRight.ContainsKey(DataGridViewTelegramData.Columns(i).Name.ToString) = True Then
                DataGridViewTelegramData.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            End If
        Next
        If DataGridViewTelegramData.Columns.Count > 0 Then

            DataGridViewTelegramData.Sort(DataGridViewTelegramData.Columns("last"), System.ComponentModel.ListSortDirection.Descending)

        End If
        Me.DataGridViewTelegramData.Refresh()
    End Sub

    Private Sub DataGridViewTelegramUsers_DataSourceChanged(sender As Object, e As EventArgs) Handles DataGridViewTelegramUsers.DataSourceChanged
        For i As Integer = 0 To DataGridViewTelegramUsers.Columns.Count - 1
            If Me.ColumnsToRight.ContainsKey(DataGridViewTelegramUsers.Columns(i).Name.ToString) = True Then
                DataGridViewTelegramUsers.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            End If
        Next

        Me.DataGridViewTelegramUsers.Refresh()
    End Sub

    Private Sub ToolStripButtonNewFormDataSell_Click(sender As Object, e As EventArgs) Handles ToolStripButtonNewFormDataSell.Click
        Me.TelegramPrepareSells(True)
    End Sub

    Private Sub DataGridViewTelegramData_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles DataGridViewTelegramData.DataError
        System.Diagnostics.Debug.WriteLine("DEBUG_TG_ERROR_DATAGRIDERR: " & e.Exception.Message)

    End Sub

    ''' <summary>
    ''' Writes the delivery buffer to its XML file on demand, the same call the closing handler
    ''' makes.
    ''' </summary>
    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click

        Me._sqlAddon.DataTableToXmlFile(Me.FileTelegramCheckoutBuffor, Me.tmpDtTelegramDeliveries, "tmpTelegramData")

    End Sub

    Private Sub ToolStripButton3_Click(sender As Object, e As EventArgs) Handles ToolStripButton3.Click

    End Sub

    Private Sub ZapiszToolStripButton_Click(sender As Object, e As EventArgs) Handles ZapiszToolStripButton.Click

    End Sub

    ''' <summary>
    ''' Reloads the users from the database and rebinds the grid, so the field and the grid point to
    ''' the same table again.
    ''' </summary>
    Private Sub SyncOptimaToolStripButton_Click(sender As Object, e As EventArgs) Handles SyncOptimaToolStripButton.Click

        Me.tmpDtTelegramUsers = sqlRozliczenia.querryDataTable("SELECT * FROM TelegramUsers")
        DataGridViewTelegramUsers.DataSource = Me.tmpDtTelegramUsers
        DataGridViewTelegramUsers.Refresh()
    End Sub

    Private Sub DataGridViewTelegramUsers_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridViewTelegramUsers.CellEndEdit
        ' A row typed into the new line is still pending in its table: committed first, it reads as a
        ' row of the table (Mono takes a pending row for the new line, reads its cells as Nothing and
        ' fails to commit it).
        DataGridViewTelegramUsers.BindingContext(DataGridViewTelegramUsers.DataSource).EndCurrentEdit()

        ' After the commit, an empty cell is left alone, so clearing a value never reaches the
        ' database.
        If IsDBNull(DataGridViewTelegramUsers(e.ColumnIndex, e.RowIndex).Value) Then Exit Sub


        Dim ItemValue As String = CType(DataGridViewTelegramUsers(e.ColumnIndex, e.RowIndex).Value, String)
        Dim ColumnName As String = DataGridViewTelegramUsers.Columns(e.ColumnIndex).Name

        ' A row without uid is new: only the edited column is inserted, and SELECT @@IDENTITY
        ' returns the generated key, which goes into the uid cell so later edits of that row
        ' become UPDATEs. The SQL column name is the grid column's name, which the generated
        ' columns take from the table. Single quotes are doubled, so a'b appears as 'a''b' in the
        ' SQL.
        If IsDBNull(DataGridViewTelegramUsers.Item("uid", e.RowIndex).Value) Then
            Dim inserted As DataTable = sqlRozliczenia.querryDataTable("INSERT INTO TelegramUsers " & "(" & ColumnName & ") VALUES ('" & Replace(ItemValue, "'", "''") & "'); SELECT @@IDENTITY")
            If inserted.Rows.Count > 0 Then
                DataGridViewTelegramUsers.Item("uid", e.RowIndex).Value = inserted.Rows(0).Item(0).ToString
            End If

        Else
            If IsNothing(DataGridViewTelegramUsers.Item("uid", e.RowIndex).Value) Then
                Exit Sub
            End If

            ' uid is placed in the WHERE clause as a number; an empty key skips the update.
            Dim dbKey As String = CType(DataGridViewTelegramUsers.Item("uid", e.RowIndex).Value, String)
            If dbKey.Length > 0 Then
                sqlRozliczenia.querryOnly("UPDATE TelegramUsers SET " & ColumnName & "='" & Replace(ItemValue, "'", "''") & "' WHERE uid=" & dbKey)
            End If
        End If


    End Sub

    ''' <summary>
    ''' Takes uid from the first selected row and deletes that user after confirmation. The list is
    ''' reloaded whether or not the user confirmed.
    ''' </summary>
    Private Sub ToolStripButtonRemoveUser_Click(sender As Object, e As EventArgs) Handles ToolStripButtonRemoveUser.Click
        Dim uid As Integer = 0

        If DataGridViewTelegramUsers.SelectedRows.Count > 0 Then
            uid = DataGridViewTelegramUsers.SelectedRows(0).Cells("uid").Value
        Else
            MessageBox.Show("Wybierz uzytkownika do usuniecia")
            Exit Sub

        End If
        If MessageBox.Show("Czy usunac uzytkownika " & uid.ToString & " ?", "", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
            sqlRozliczenia.querryOnly("DELETE FROM TelegramUsers  WHERE uid=" & uid)
        End If

        Me.tmpDtTelegramUsers = sqlRozliczenia.querryDataTable("SELECT * FROM TelegramUsers")
        DataGridViewTelegramUsers.DataSource = Me.tmpDtTelegramUsers
        DataGridViewTelegramUsers.Refresh()
    End Sub

    ''' <summary>
    ''' Each call builds a new client from the key and URL format in the settings, plus a new
    ''' conversation holding only this question, so replies carry no earlier context. The answer is
    ''' sent to the given chat. Being Shared, it uses only the settings and MyBotDrivers.Bot.
    ''' </summary>
    Private Shared Async Function StartChatGPT(ByVal Question As String, ByVal ChatId As String) As Task
        Dim APIKey As New OpenAI_API.APIAuthentication(My.Settings.ChatGPT_API)
        Dim api As New OpenAI_API.OpenAIAPI(APIKey)
        api.ApiUrlFormat = My.Settings.ChatGPT_ApiUrl


        Dim chat As Conversation = api.Chat.CreateConversation()
        'send actual question
        chat.AppendUserInput(Question)

        Dim ChatResponse As String = Await chat.GetResponseFromChatbot()

        Debug.WriteLine(ChatResponse)
        MyBotDrivers.Bot.SendMessage(ChatId, ChatResponse)
    End Function
End Class
