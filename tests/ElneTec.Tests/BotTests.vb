Imports ElneTec.Tests.BotConsole

''' <summary>The bot console's own window.</summary>
Public Class BotConsoleTests

    ''' <summary>
    ''' With an empty token the bot never starts, so Open skips its wait for getUpdates polls (it
    ''' waits only for tokens longer than 5 characters). Loading still fills the log, the caption
    ''' and the Users grid, and the server must see no call at all.
    ''' </summary>
    <Fact>
    Public Sub LoadListsDriversCarsAndUsersWithTheVersion()
        Using bot As New BotConsole(token:="")
            Dim log As String = bot.Window.txtTgLog.Text
            ' Each driver and car found is logged as its own line ending in CRLF, and a third
            ' driver's surname from the same data must not be listed.
            Assert.Contains("Znalezliony kierowca w bazie Optima:  Jan Kowalski" & vbCrLf, log)
            Assert.Contains("Znalezliony kierowca w bazie Optima:  Piotr Nowak" & vbCrLf, log)
            Assert.DoesNotContain("Zieliński", log)
            Assert.Contains("Znalezlione auto w bazie Optima:  WGM 12345 Scania cysterna 20 m3" & vbCrLf, log)
            Assert.Contains("Brak tokena, usluga Telegram zatrzymana", log)
            ' The caption is built from the version of the form's own assembly, so the expected
            ' text is read at run time rather than fixed.
            Assert.Equal("TelegramBot Wersja:" & GetType(frmTelegramBot).Assembly.GetName().Version.ToString(), bot.Window.Text)
            Dim users As DataTable = bot.Window.DataGridViewTelegramUsers.DataSource
            ' The Users grid is bound straight to a DataTable, so the user the console inserted is
            ' found among its rows by chat id and name.
            Assert.Contains(users.Rows.Cast(Of DataRow)(), Function(r) r("telegramChatId").ToString() = "7001" AndAlso r("name").ToString() = "Jan Kowalski")
            ' The data refresh is logged with a " - Data refresh" suffix. WaitFor polls for it
            ' because it is written by a worker, not during Show.
            Assert.True(WaitFor(Function() bot.Window.txtTgLog.Text.Contains(" - Data refresh")), "no data refresh")
            Assert.Empty(bot.Server.Calls)
        End Using
    End Sub

    ''' <summary>
    ''' With a token the bot registers its commands, drops any webhook and sets a description on
    ''' start. The Run button then toggles the worker, and its caption switches between the stop and
    ''' start words.
    ''' </summary>
    <Fact>
    Public Sub TokenStartsTheBotTheButtonStopsAndStartsItAndReloadFindsNewUsers()
        Using bot As New BotConsole()
            ' The list is compared in order, so exactly these three commands must be registered in
            ' this order.
            Assert.Equal({"mycars", "mycheckout", "mytanks"}, Args(bot.Awaited("setMyCommands")).SelectTokens("commands[*].command").Select(Function(c) c.ToString()))
            bot.Awaited("deleteWebhook")
            bot.Awaited("setMyDescription", "Tryb testowy")
            Assert.Equal("Zatrzymaj", bot.Window.ButtonRunTelegram.Text)

            bot.Window.ButtonRunTelegram.PerformClick()
            Assert.True(WaitFor(Function() Not bot.Window.BackgroundWorkerTelegram.IsBusy), "the bot did not stop")
            Assert.Equal("Uruchom", bot.Window.ButtonRunTelegram.Text)
            ' Polls are counted before the restart and two more are required, the same rule Open
            ' uses: the loop is running once a second getUpdates arrives.
            Dim polls As Integer = bot.Count("getUpdates")
            bot.Window.ButtonRunTelegram.PerformClick()
            Assert.True(WaitFor(Function() bot.Count("getUpdates") > polls + 1), "the bot did not start again")
            ' A second setMyCommands shows that each start registers the commands again, not only
            ' the first one.
            Assert.Equal(2, bot.Count("setMyCommands"))
            Assert.Equal("Zatrzymaj", bot.Window.ButtonRunTelegram.Text)

            ' a user added after the start (and after the first data refresh) is known after "Odśwież dane"
            Assert.True(WaitFor(Function() bot.Window.txtTgLog.Text.Contains(" - Data refresh")), "no data refresh")
            ' The user is inserted only after the refresh has been logged, so the bot can know it
            ' only through the reload button.
            bot.Db.querryOnly("INSERT INTO TelegramUsers (name, telegramChatId) VALUES ('Piotr Nowak', '7002')")
            bot.Window.ButtonReloadData.PerformClick()
            ' The new chat gets one text per order assigned to it, which shows the reload reached
            ' the bot's user lookup.
            Dim replies = Texts(bot.Post(Says(7002, "/mycheckout")))
            Assert.Equal({"Warszawa, Marywilska 44 03-228 Warszawa", "Radzymin, Polna 12 05-250 Radzymin"}, replies)
        End Using
    End Sub

    ''' <summary>
    ''' The welcome flag is read at start, so the console is closed and opened again after it is
    ''' set. Open without fresh keeps the buffers.
    ''' </summary>
    <Fact>
    Public Sub WelcomeGreetsEveryUserWithAChatId()
        Using bot As New BotConsole()
            ' the flag set, and a user the Users tab has a name for but no chat id yet; then a restart
            ElneTec.My.MySettings.Default.TelegramBotSendFirstInfo = True
            ' This user has a name but no chat id. The greeting must skip it, and it must not stop
            ' later users from being found.
            bot.Db.querryOnly("INSERT INTO TelegramUsers (name) VALUES ('Bez czatu')")
            bot.Close()
            bot.Open()
            ' The greeting goes to the chat id as a quoted string. The user's name is then sent to
            ' the completions endpoint, and its answer is forwarded to the same chat.
            bot.Awaited("sendMessage", """chat_id"":""7001""", "Poprawnie, dołączono Jan Kowalski!")
            bot.Awaited("chat/completions", "Cześć, nazywam się Jan Kowalski")
            bot.Awaited("sendMessage", """chat_id"":""7001""", "Odpowiedź na: Cześć, nazywam się Jan Kowalski")
            ' No logged call may carry the chat-less user's name.
            Assert.DoesNotContain(bot.Server.Calls, Function(c) c.Contains("Bez czatu"))
            ' a user stored after the one without a chat id is still found
            bot.Db.querryOnly("INSERT INTO TelegramUsers (name, telegramChatId) VALUES ('Piotr Nowak', '7002')")
            bot.Window.ButtonReloadData.PerformClick()
            ' Two order texts for a user stored later show the lookup passes over the chat-less
            ' row instead of stopping at it.
            Assert.Equal(2, Texts(bot.Post(Says(7002, "/mycheckout"))).Count)
            ' and the bot goes on answering, also a chat it does not know
            Assert.Contains("Wygląda na to, że nie masz na dzień " & TodayText & " żadnych zamówień.", Texts(bot.Post(Says(Dispatcher, "/mycheckout"))))
        End Using
    End Sub

    <Fact>
    Public Sub IncomingMessagesShowInTheLogTab()
        Using bot As New BotConsole()
            ' the reply keyboard's keys are logged and not answered
            Dim calls = bot.Post(Says(Driver, "[ 7 ]"))
            ' The log line is " - [chat id] username: text" followed by CRLF. The username comes
            ' from the "u" prefix that Says builds.
            Assert.True(WaitFor(Function() bot.Window.txtTgLog.Text.Contains(" - [7001] u7001: [ 7 ]" & vbCrLf)), "not in the log tab")
            ' Post returns every call other than getUpdates made while the update was handled, so
            ' an empty list means the bracketed key text got no reply.
            Assert.Empty(calls)
        End Using
    End Sub

    <Fact>
    Public Sub SendButtonSendsTextToTheChatBeforeTheBar()
        Using bot As New BotConsole()
            ' The text box takes "chat id|message". The part before the bar picks the chat, the
            ' rest is sent unchanged, and the box is cleared afterwards.
            bot.Window.TextBoxTelegramMsg.Text = "7001|Proszę oddzwonić do biura"
            bot.Window.ButtonTelegramSend.PerformClick()
            Dim sent = Args(bot.Awaited("sendMessage", "Proszę oddzwonić"))
            Assert.Equal("7001", sent.Value(Of String)("chat_id"))
            Assert.Equal("Proszę oddzwonić do biura", sent.Value(Of String)("text"))
            Assert.Equal("", bot.Window.TextBoxTelegramMsg.Text)
        End Using
    End Sub

    <Fact>
    Public Sub UsersTabInsertsUpdatesRefreshesAndRemovesAUser()
        Using bot As New BotConsole(token:="")
            Dim w = bot.Window
            ' The Users tab is selected and the queue pumped before the grid is used.
            w.TabControl1.SelectedTab = w.TabPage2
            Pump()
            Dim grid = w.DataGridViewTelegramUsers
            ' the columns are named as the database gives them
            Dim column = Function(name As String) grid.Columns.Cast(Of DataGridViewColumn)().Single(Function(c) c.Name.Equals(name, StringComparison.OrdinalIgnoreCase)).Index
            Dim chat As Integer = column("telegramChatId")
            ' typed into a cell as a user does, then left with the key (Tab or Enter)
            Dim type = Sub(row As Integer, name As String, text As String, key As Keys)
                           grid.CurrentCell = grid(column(name), row)
                           Assert.True(grid.BeginEdit(True))
                           grid.EditingControl.Text = text
                           grid.EditingControl.PreProcessMessage(Message.Create(grid.EditingControl.Handle, &H100, New IntPtr(key), IntPtr.Zero))
                           Pump()
                       End Sub
            ' Tab after the name on the new row must insert a database row with a null chat id.
            ' The grid's uid cell must then hold the uid the database assigned.
            Dim added As Integer = grid.NewRowIndex
            type(added, "name", "Piotr Nowak", Keys.Tab)
            Dim uid As String = grid("uid", added).Value.ToString()
            Assert.Equal(uid, bot.Db.querryDataTable("SELECT uid FROM TelegramUsers WHERE name = 'Piotr Nowak' AND telegramChatId IS NULL").Rows.Cast(Of DataRow)().Single()(0).ToString())
            ' Enter after the chat id must update that same row. The uid found with the chat id
            ' set must equal the one read after the insert, and Single fails if a second row
            ' appeared.
            type(added, "telegramChatId", "7002", Keys.Enter)
            Assert.Equal(uid, bot.Db.querryDataTable("SELECT uid FROM TelegramUsers WHERE name = 'Piotr Nowak' AND telegramChatId = '7002'").Rows.Cast(Of DataRow)().Single()(0).ToString())
            ' a second user, typed into the new line the same way, gets its own uid
            type(grid.NewRowIndex, "name", "Adam Nowy", Keys.Tab)
            type(grid.CurrentCell.RowIndex, "telegramChatId", "7003", Keys.Enter)
            Assert.NotEqual(uid, bot.Db.querryDataTable("SELECT uid FROM TelegramUsers WHERE name = 'Adam Nowy' AND telegramChatId = '7003'").Rows.Cast(Of DataRow)().Single()(0).ToString())

            ' The sync button reloads the grid, and the reloaded row with chat id 7002 must keep
            ' the uid from the insert.
            w.SyncOptimaToolStripButton.PerformClick()
            Dim shown = grid.Rows.Cast(Of DataGridViewRow)().Single(Function(r) r.Cells(chat).Value?.ToString() = "7002")
            Assert.Equal(uid, shown.Cells("uid").Value.ToString())

            ' With nothing selected, removal only shows a message answered with OK, and the row
            ' stays in the database.
            grid.ClearSelection()
            ' none selected: a message, nothing removed
            Assert.Equal({"Wybierz uzytkownika do usuniecia"}, Answering(Sub() w.ToolStripButtonRemoveUser.PerformClick(), Press("OK")))
            Assert.Equal(1, bot.Db.querryDataTable("SELECT uid FROM TelegramUsers WHERE telegramChatId = '7002'").Rows.Count)
            shown.Selected = True
            ' With the row selected, answering Yes deletes it from both the database and the grid.
            Answering(Sub() w.ToolStripButtonRemoveUser.PerformClick(), Press("Yes"))
            Assert.Equal(0, bot.Db.querryDataTable("SELECT uid FROM TelegramUsers WHERE telegramChatId = '7002'").Rows.Count)
            Assert.DoesNotContain(grid.Rows.Cast(Of DataGridViewRow)(), Function(r) r.Cells(chat).Value?.ToString() = "7002")
        End Using
    End Sub

    ''' <summary>
    ''' Finishing an order adds one buffer row, and the new-buffer button empties the grid.
    ''' </summary>
    <Fact>
    Public Sub DeliveryBufferTabStartsANewBufferAndSavesIt()
        Using bot As New BotConsole()
            bot.Post(Presses(Driver, "/finish=7001|Jan Kowalski|" & Order(1)))
            Assert.Single(bot.Deliveries())
            bot.Window.ToolStripButtonNewFormDataSell.PerformClick()
            Assert.Empty(bot.Deliveries())

            bot.Post(Presses(Driver, "/finish=7001|Jan Kowalski|" & Order(2)))
            ' ToolStripButton2 writes the current buffer to the checkout file, so the file read
            ' back holds only the order finished after the reset.
            bot.Window.ToolStripButton2.PerformClick()
            Dim saved As New DataSet
            saved.ReadXml(bot.Window.FileTelegramCheckoutBuffor)
            Assert.Equal({Order(2)}, saved.Tables(0).Rows.Cast(Of DataRow)().Select(Function(r) r("zam").ToString()))

            ' The file is deleted before Close, so finding it afterwards shows that closing saves
            ' both buffers by itself.
            IO.File.Delete(bot.Window.FileTelegramCheckoutBuffor)
            bot.Close()
            For Each file In {bot.Window.FileTelegramCheckoutBuffor, bot.Window.FileTelegramCarsBuffor}
                Assert.True(IO.File.Exists(file), file & " not saved on close")
            Next
        End Using
    End Sub
End Class

''' <summary>What the drivers and the dispatcher get from the bot.</summary>
Public Class BotChatTests

    <Fact>
    Public Sub MyCheckoutListsTodaysOrdersOrSaysThereAreNone()
        Using bot As New BotConsole()
            ' Both chats' messages go in one batch. The driver's replies are picked out by the
            ' unquoted chat_id, while the other chat's completions reply carries its chat id
            ' quoted.
            Dim calls = bot.Post(Says(Driver, "/mycheckout"), Says(Dispatcher, "/mycheckout"))
            Dim orders = calls.Where(Function(c) c.Contains("""chat_id"":7001")).ToList()
            Assert.Equal({"Zielonka, Kolejowa 5 05-220 Zielonka", "Radzymin, Polna 12 05-250 Radzymin"}, Texts(orders))
            ' Each order message has one button whose callback data is "/finish=chat|name|order",
            ' the same form the finish presses in later tests use.
            Assert.Equal({"Zrealizuj dostawę do STACJA-ZIELONKA=/finish=7001|Jan Kowalski|" & Order(1)}, Buttons(orders(0)))
            Assert.Equal({"Zrealizuj dostawę do ROLMEX=/finish=7001|Jan Kowalski|" & Order(2)}, Buttons(orders(1)))
            Assert.Equal("HTML", Args(orders(0)).Value(Of String)("parse_mode"))
            ' The other chat has no orders today and gets the no-orders text with today's date as
            ' yyyy-MM-dd.
            Assert.Contains("Wygląda na to, że nie masz na dzień " & TodayText & " żadnych zamówień.", Texts(calls))
            bot.Awaited("sendMessage", """chat_id"":""7999""", "Odpowiedź na: Opowidz mi prosze dowcip")
        End Using
    End Sub

    <Fact>
    Public Sub DeliveryFillsARowOfTheBuffer()
        Using bot As New BotConsole()
            ' The batch is the finish press, then the litres, then the money. A comma is the
            ' decimal separator, so "1450,5" is 1450.5 and "150,50" is 150.5.
            Dim calls = bot.Post(Presses(Driver, "/finish=7001|Jan Kowalski|" & Order(1)), Says(Driver, "1450,5"), Says(Driver, "150,50"))
            Dim asks = calls.Where(Function(c) c.StartsWith("sendMessage ")).ToList()
            ' Each step answers with one sendMessage: the litres question with a cancel button,
            ' the money question with a no-payment button, and the farewell.
            Assert.Equal(3, asks.Count)
            Assert.StartsWith("Ile wylałeś litrów " & vbCrLf & "Olej napędowy" & vbCrLf & "u STACJA-ZIELONKA ?", Args(asks(0)).Value(Of String)("text"))
            Assert.Equal({"Anuluj dostawę=/cancel=" & Order(1)}, Buttons(asks(0)))
            Assert.StartsWith("Dziekuje... Czy pobrałeś jakieś pieniądze ?", Args(asks(1)).Value(Of String)("text"))
            Assert.Equal({"Brak wpłaty=/zeromoney=" & Order(1)}, Buttons(asks(1)))
            Assert.Equal("Dziekuje... Do zobaczenia przy następnym zamówieniu...", Args(asks(2)).Value(Of String)("text"))

            Dim row = bot.Deliveries().Single()
            ' valid2 is the delivered share of the ordered quantity, rounded. 1450.5 of the 1500 l
            ' ordered is 96.7 %, shown as "97 %".
            Assert.Equal(New Object() {"7001", "Jan Kowalski", Order(1), "STACJA-ZIELONKA", "optima", "97 %"}, New Object() {row("chatid"), row("user"), row("zam"), row("dest"), row("type"), row("valid2")})
            ' value1 and value2 hold the typed litres and money as decimals, and valid1 holds the
            ' 1500 l ordered.
            Assert.Equal(New Object() {1450.5D, 150.5D, 1500D, 10000D}, New Object() {row("value1"), row("value2"), CDec(row("valid1")), CDec(row("valid3"))})
        End Using
    End Sub

    <Fact>
    Public Sub MileageButtonsStoreStartPumpAndEnd()
        Using bot As New BotConsole()
            ' /mycars sends one message per car. Its start and end buttons carry "name|plate"
            ' after the command.
            Dim car As String = bot.Post(Says(Driver, "/mycars")).Single()
            Assert.Equal("AUTO: WGM 12345", Args(car).Value(Of String)("text"))
            Assert.Equal({"Przebieg poczatkowy=/carcounterstart=Jan Kowalski|WGM 12345", "Przebieg koncowy=/carcounterend=Jan Kowalski|WGM 12345"}, Buttons(car))

            ' After the start reading the bot asks for the pump reading before thanking, while the
            ' end reading is asked for alone. The next /mycars uses the stored readings as the
            ' button captions.
            Dim calls = bot.Post(Presses(Driver, "/carcounterstart=Jan Kowalski|WGM 12345"), Says(Driver, "120500"), Says(Driver, "3400"),
                                 Presses(Driver, "/carcounterend=Jan Kowalski|WGM 12345"), Says(Driver, "120800"), Says(Driver, "/mycars"))
            Assert.Equal({"Wprowadz przebieg poczatkowy auta WGM 12345", "Dziekuje, Twoj przebieg to:120500", "Wprowadz teraz stan pompy...",
                          "Dziekuje, Twoj stan pompy to:3400", "Wprowadz przebieg koncowy auta poprosze... (tylko cyfry) WGM 12345",
                          "Dziekuje, Twoj przebieg to:120800", "AUTO: WGM 12345"}, Texts(calls))
            Assert.Equal({"120500=/carcounterstart=Jan Kowalski|WGM 12345", "120800=/carcounterend=Jan Kowalski|WGM 12345"}, Buttons(calls.Last()))

            ' Close saves the car buffer. Its single row keeps the readings as strings, with the
            ' pump reading in val2.
            bot.Close()
            Dim saved As New DataSet
            saved.ReadXml(bot.Window.FileTelegramCarsBuffor)
            Dim stored As DataRow = saved.Tables(0).Rows.Cast(Of DataRow)().Single()
            Assert.Equal(New Object() {"120500", "120800", "3400"}, New Object() {stored("start"), stored("end"), stored("val2")})
        End Using
    End Sub

    <Fact>
    Public Sub MyTanksOffersTheSources()
        Using bot As New BotConsole()
            ' /mytanks answers with one message and two source buttons, each with nothing after
            ' the "=".
            Dim sent As String = bot.Post(Says(Driver, "/mytanks")).Single()
            Assert.Equal("Wybierz źródło dostawy", Args(sent).Value(Of String)("text"))
            Assert.Equal({"Naftobaza=/nb=", "Cysterna=/csb="}, Buttons(sent))
        End Using
    End Sub

    <Fact>
    Public Sub DriversQuestionAndItsButtonGiveTheOrderTable()
        Using bot As New BotConsole()
            ' The drivers question sends each driver in a separate message, with a button under it
            ' that asks for that driver's orders.
            Dim drivers = bot.Post(Says(Dispatcher, "Kierowcy?"))
            Assert.Equal({"Jan Kowalski", "Piotr Nowak"}, Texts(drivers))
            Assert.Equal({"Pokaz zamowienia=/zam=Piotr Nowak"}, Buttons(drivers(1)))

            ' Pressing under message 42 makes the bot edit that message in place rather than send
            ' a new one.
            Dim edited = Args(bot.Post(Presses(Dispatcher, "/zam=Piotr Nowak", 42)).Single(Function(c) c.StartsWith("editMessageText ")))
            Assert.Equal(42, edited.Value(Of Integer)("message_id"))
            Assert.Equal("HTML", edited.Value(Of String)("parse_mode"))
            ' The order table is wrapped in pre tags and sent as HTML, so an ampersand in a
            ' customer name arrives escaped as &amp;.
            Assert.Equal(String.Join(vbCrLf, TodayText, "Piotr Nowak", "<pre>", " " & Order(3) & " B&amp;15 BUDOMAX ", " " & Order(4) & "      ROLMEX  ", "</pre>"), edited.Value(Of String)("text"))
        End Using
    End Sub

    <Fact>
    Public Sub CarsQuestionListsTheCarBuffer()
        Using bot As New BotConsole()
            ' A start press with no reading yet already adds a car buffer row. The cars question
            ' prints date, name and plate, then the start and end readings, both still 0.
            Dim calls = bot.Post(Presses(Driver, "/carcounterstart=Jan Kowalski|WGM 12345"), Says(Dispatcher, "Auta?"))
            Assert.Equal(TodayText & " Jan Kowalski WGM 12345" & vbCrLf & "0" & vbCrLf & "0", Texts(calls).Last())
        End Using
    End Sub

    <Fact>
    Public Sub OtherTextIsAnsweredByChatGPT()
        Using bot As New BotConsole()
            ' Text that matches no command goes to the completions endpoint, and its answer is
            ' sent back to the same chat.
            bot.Post(Says(Driver, "Gdzie jest najbliższa stacja?"))
            bot.Awaited("chat/completions", "Gdzie jest najbliższa stacja?")
            bot.Awaited("sendMessage", """chat_id"":""7001""", """text"":""Odpowiedź na: Gdzie jest najbliższa stacja?""")
        End Using
    End Sub

    <Fact>
    Public Sub PhotoIsSavedToTheProgramFolder()
        Using bot As New BotConsole()
            ' The photo is saved beside the checkout buffer file, under a name built from the chat
            ' id and an index.
            Dim photo As String = bot.Window.FileTelegramCheckoutBuffor.Replace("TelegramCheckoutBuffor.xml", "7001_photos_file_0.png")
            Try
                Dim calls = bot.Post("{""message"":{""chat"":{""id"":7001},""from"":{""id"":7001},""photo"":[{""file_id"":""maly""},{""file_id"":""duzy""}]}}")
                ' The photo array lists sizes in order, and only the last entry is fetched.
                Assert.Equal("duzy", Args(calls.Single(Function(c) c.StartsWith("getFile "))).Value(Of String)("file_id"))
                ' The first four bytes of the saved file are compared with fixed values to show
                ' the downloaded bytes were written to it.
                Assert.Equal({&H89, &H50, &H4E, &H47}, IO.File.ReadAllBytes(photo).Take(4).Select(Function(b) CInt(b)))
            Finally
                ' The file is deleted in Finally, so a failed assertion does not leave the photo
                ' in the program folder.
                IO.File.Delete(photo)
            End Try
        End Using
    End Sub
End Class

''' <summary>The rules that deliveries and mileage readings rest on.</summary>
Public Class BotRuleTests

    <Fact>
    Public Sub WrongNumbersAreAnsweredWithTheHintAndNotStored()
        Using bot As New BotConsole()
            ' This batch sends a delivery with a bad litres value and a bad amount, then a start
            ' reading that is first fractional and then not a number.
            Dim calls = bot.Post(Presses(Driver, "/finish=7001|Jan Kowalski|" & Order(2)), Says(Driver, "dużo"), Says(Driver, "600,5"), Says(Driver, "sto"), Says(Driver, "150,50"),
                                 Presses(Driver, "/carcounterstart=Jan Kowalski|WGM 12345"), Says(Driver, "120500,5"), Says(Driver, "abc"), Says(Driver, "120500"))
            Dim got = Texts(calls)
            ' got(0) is the litres question. Each bad value gets a hint, and the question stays
            ' open until a valid number arrives.
            Assert.Equal("Wprowadź poprawną wartość... np. 1000 lub dziesiętnie 1000,50 tylko liczby...", got(1))
            Assert.StartsWith("Dziekuje... Czy pobrałeś", got(2))
            Assert.Equal("Wprowadz poprawna kwote... np. 1000, 150,50", got(3))
            Assert.StartsWith("Dziekuje... Do zobaczenia", got(4))
            ' got(5) is the mileage prompt. A fractional mileage gets the integers-only hint, a
            ' non-number gets the general hint, and only 120500 is accepted.
            Assert.Equal({"Wprowadź poprawną wartość... np. 1000, tylko liczby...", "Wprowadź poprawną wartość... np. 1000 lub dziesiętnie 1000,50 tylko liczby...", "Dziekuje, Twoj przebieg to:120500"}, got.Skip(6).Take(3))
            ' Only the accepted values reach the buffer row.
            Dim row = bot.Deliveries().Single()
            Assert.Equal(New Object() {600.5D, 150.5D}, New Object() {row("value1"), row("value2")})
        End Using
    End Sub

    <Fact>
    Public Sub Valid2IsTheDeliveredShareOfTheOrderedQuantity()
        Using bot As New BotConsole()
            ' RO/1: 1500 l ordered, RO/2: 800 l, RO/4: no items
            bot.Post(Presses(7001, "/finish=7001|Jan Kowalski|" & Order(1)), Presses(7002, "/finish=7002|Jan Kowalski|" & Order(2)), Presses(7003, "/finish=7003|Piotr Nowak|" & Order(4)),
                     Says(7001, "1650"), Says(7002, "600,5"), Says(7003, "300"))
            ' valid2 is delivered divided by ordered, rounded. 1650 of 1500 is 110 %, and 600.5 of
            ' 800 is 75.06 %, shown as 75 %. An order with no items stays empty. Sorting by order
            ' number fixes the order of the result.
            Assert.Equal({"110 %", "75 %", ""}, bot.Deliveries().OrderBy(Function(r) r("zam").ToString()).Select(Function(r) r("valid2").ToString()))
        End Using
    End Sub

    <Fact>
    Public Sub RepeatedFinishAndCancelFollowTheDeliveryState()
        Using bot As New BotConsole()
            Dim finish As String = "/finish=7001|Jan Kowalski|" & Order(1)
            ' the buffer's grid gets its rows added, changed and removed on the window's own thread
            Dim threads As New HashSet(Of Integer)
            ' Each handler records the thread it runs on. A single id equal to the test's own
            ' thread shows every change reached the grid on the UI thread, through the context
            ' BotConsole installs.
            AddHandler bot.Window.DataGridViewTelegramData.RowsAdded, Sub() threads.Add(Threading.Thread.CurrentThread.ManagedThreadId)
            AddHandler bot.Window.DataGridViewTelegramData.RowsRemoved, Sub() threads.Add(Threading.Thread.CurrentThread.ManagedThreadId)
            ' Detached rows are skipped, so values set on a row before it joins the table are not
            ' counted.
            AddHandler CType(bot.Window.DataGridViewTelegramData.DataSource, DataTable).ColumnChanged,
                Sub(sender, e) If e.Row.RowState <> DataRowState.Detached Then threads.Add(Threading.Thread.CurrentThread.ManagedThreadId)
            ' A repeated finish while the first is pending gets only a callback-query alert, and
            ' cancelling the pending order removes its row.
            Dim calls = bot.Post(Presses(Driver, finish), Presses(Driver, finish), Presses(Driver, "/cancel=" & Order(1)))
            Assert.Equal({Threading.Thread.CurrentThread.ManagedThreadId}, threads)
            Assert.Contains(calls, Function(c) c.StartsWith("answerCallbackQuery ") AndAlso c.Contains("Uzupełnij lepiej ilość litrów..."))
            ' The cancel text for a pending order has two spaces before the verb.
            Assert.Equal("Zamówienie " & Order(1) & "  zostało anulowane", Texts(calls).Last())
            Assert.Empty(bot.Deliveries())

            ' The batch is finish, litres, the no-payment press, then finish and cancel again.
            ' Once the delivery is done, a new finish is refused and the order can no longer be
            ' cancelled.
            calls = bot.Post(Presses(Driver, finish), Says(Driver, "1500"), Presses(Driver, "/zeromoney=" & Order(1)), Presses(Driver, finish), Presses(Driver, "/cancel=" & Order(1)))
            Assert.Equal({"Dziekuje... Do zobaczenia przy następnym zamówieniu...", "Dostawa została już zrealizowana...",
                          "Zamówienie " & Order(1) & " zostało już zaakceptowane nie może zostać anulowane"}, Texts(calls).Skip(2))
            Assert.Equal({Threading.Thread.CurrentThread.ManagedThreadId}, threads)
            Dim row = bot.Deliveries().Single()
            ' The no-payment press stores 0 as the money.
            Assert.Equal(New Object() {1500D, 0D}, New Object() {row("value1"), row("value2")})
        End Using
    End Sub

    <Fact>
    Public Sub BuffersSurviveARestart()
        Using bot As New BotConsole()
            ' One order is finished, one is left pending and a start reading is stored. The
            ' console then restarts without fresh, so the buffers are read back from the saved
            ' files.
            bot.Post(Presses(Driver, "/finish=7001|Jan Kowalski|" & Order(1)), Says(Driver, "1200"), Says(Driver, "300"), Presses(Driver, "/finish=7001|Jan Kowalski|" & Order(2)),
                     Presses(Driver, "/carcounterstart=Jan Kowalski|WGM 12345"), Says(Driver, "120500"))
            bot.Close()
            bot.Open()
            Dim rows = bot.Deliveries()
            Assert.Equal({Order(1), Order(2)}, rows.Select(Function(r) r("zam").ToString()).OrderBy(Function(z) z))
            Dim done = rows.Single(Function(r) r("zam").ToString() = Order(1))
            Assert.Equal(New Object() {1200D, 300D}, New Object() {done("value1"), done("value2")})
            ' 1200 of the 1500 l ordered gives "80 %", and the share survives the restart.
            Assert.Equal("80 %", done("valid2"))

            ' the restored pending delivery can be cancelled; the done one is left out of /mycheckout
            Dim calls = bot.Post(Presses(Driver, "/cancel=" & Order(2)), Says(Driver, "/mycheckout"), Says(Driver, "/mycars"))
            ' /mycheckout returns only the order not yet finished. The restored car reading
            ' becomes the caption of the start button.
            Assert.Equal({"Zamówienie " & Order(2) & "  zostało anulowane", "Radzymin, Polna 12 05-250 Radzymin", "AUTO: WGM 12345"}, Texts(calls))
            Assert.Equal("120500=/carcounterstart=Jan Kowalski|WGM 12345", Buttons(calls.Last())(0))
        End Using
    End Sub
End Class

''' <summary>The console's public helpers, and the widths of BuildTelegramTable.</summary>
Public Class BotHelperTests

    ''' <summary>
    ''' Two rows with three text columns. The order number column is the key the lookup helpers
    ''' search.
    ''' </summary>
    Private Shared Function Table() As DataTable
        Dim t As New DataTable
        For Each c In {"zam", "ilosc", "kierowca"}
            t.Columns.Add(c)
        Next
        t.Rows.Add("RO/1", "1500", "Jan")
        t.Rows.Add("RO/2", "800", "Piotr")
        Return t
    End Function

    <Fact>
    Public Sub HelpersConvertTablesAndMakeKeyboards()
        Dim allowed As New List(Of String) From {"zam", "kierowca"}
        ' The HTML form keeps a header row of the allowed columns. The markdown form has no header
        ' and ends each row with CRLF. Both drop the quantity column.
        Assert.Equal("<table><tr><td>zam</td><td>kierowca</td></tr><tr><td>RO/1</td><td>Jan</td></tr><tr><td>RO/2</td><td>Piotr</td></tr></table>", frmTelegramBot.ConvertDataTableToHTML(Table(), allowed))
        Assert.Equal("|RO/1|Jan|" & vbCrLf & "|RO/2|Piotr|" & vbCrLf, frmTelegramBot.ConvertDataTableToMarkDown(Table(), allowed).ToString())

        ' Three buttons at two per row give rows "A B" and "C": the last row holds whatever
        ' remains.
        Dim keys As Telegram.BotAPI.AvailableTypes.InlineKeyboardMarkup = frmTelegramBot.CreateInlineKeyboardButton(New Dictionary(Of String, String) From {{"A", "/a"}, {"B", "/b"}, {"C", "/c"}}, 2)
        Assert.Equal({"A=/a B=/b", "C=/c"}, keys.InlineKeyboard.Select(Function(r) String.Join(" ", r.Select(Function(b) b.Text & "=" & b.CallbackData))))
        Dim menu As Telegram.BotAPI.AvailableTypes.InlineKeyboardMarkup = frmTelegramBot.CreateInLineMainMenuMarkup()
        Assert.Equal("Refresh=test", menu.InlineKeyboard.Single().Single().Text & "=" & menu.InlineKeyboard(0)(0).CallbackData)

        ' The check looks for an exact value in the key column.
        Assert.True(frmTelegramBot.DataTableCheckValue(Table(), "zam", "RO/2"))
        Assert.False(frmTelegramBot.DataTableCheckValue(Table(), "zam", "RO/3"))
        Assert.Equal("800", frmTelegramBot.DataTableValueGet(Table(), "zam", "RO/2", "ilosc"))
        ' For a key not in the table the getter returns an empty string, not Nothing.
        Assert.Equal("", frmTelegramBot.DataTableValueGet(Table(), "zam", "RO/3", "ilosc"))
    End Sub

    <Fact>
    Public Sub BuildTelegramTableWidths()
        Using w As New frmTelegramBot
            ' Each string is one semicolon-separated row. By default the widths come from the
            ' first row (4, 5, 6), so "RO/10" is cut to "RO/1" and the long name to six
            ' characters. Auto widths use 5, 5 and 15.
            Dim lines = Function() New List(Of String) From {"RO/9;ZAM-1;ROLMEX", "RO/10; ;STACJA-ZIELONKA"}
            ' The first and last lines are dropped, which removes the pre lines and leaves the
            ' table rows.
            Dim body = Function(table As String) table.Split({vbCrLf}, StringSplitOptions.None).Skip(1).Reverse().Skip(1).Reverse().ToList()
            ' widths of the first line, at least 4: longer values of later lines are cut
            Assert.Equal({"|RO/9|ZAM-1|ROLMEX|", "|RO/1|     |STACJA|"}, body(w.BuildTelegramTable(lines())))
            ' auto widths: the longest value of each column
            Assert.Equal({" RO/9  ZAM-1 ROLMEX          ", " RO/10       STACJA-ZIELONKA "}, body(w.BuildTelegramTable(lines(), " ", autoColumnWidth:=True)))
            ' a maximum cuts, padding stays inside it; fixed widths: every column the maximum
            Assert.Equal({"| RO/9 | ZAM- | ROLM |", "| RO/1 |      | STAC |"}, body(w.BuildTelegramTable(lines(), maxColumnWidth:=6, autoColumnWidth:=True, columnPadLeft:=1, columnPadRight:=1)))
            ' With fixed widths and a maximum of 5, every column is 5 wide. "RO/10" fits exactly,
            ' the empty value becomes five spaces, and with borders off the rows have no outer
            ' bars.
            Assert.Equal({"RO/9  ZAM-1", "RO/10      "}, body(w.BuildTelegramTable(New List(Of String) From {"RO/9;ZAM-1", "RO/10;"}, " ", maxColumnWidth:=5, fixedColumnWidth:=True, beginEndBorders:=False)))
            ' Fixed widths without a maximum width are refused with ArgumentException.
            Assert.Throws(Of ArgumentException)(Function() w.BuildTelegramTable(lines(), fixedColumnWidth:=True))
            ' The whole table sits between a "<pre>" line and a "</pre>" line.
            Assert.StartsWith("<pre>" & vbCrLf, w.BuildTelegramTable(lines()))
            Assert.EndsWith(vbCrLf & "</pre>", w.BuildTelegramTable(lines()))
        End Using
    End Sub
End Class
