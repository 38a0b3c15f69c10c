Imports System.IO
Imports System.Reflection
Imports ElneTec

''' <summary>
''' The settlement window as the program opens it, against the sample databases that
''' stubs/db.sh makes (orders RO/1..RO/4 today, RO/5 tomorrow); then the rules the window rests on.
''' A test that writes cards deletes them again.
''' </summary>
Public Class SettlementTests

    ''' <summary>
    ''' This connector shifts an order's issue date in the Optima sample data and back; the SQL it
    ''' runs uses PostgreSQL interval syntax.
    ''' </summary>
    Private Shared ReadOnly Optima As New xenix.sql.mssql_connector(ElneTec.My.MySettings.Default.ConnectionStringOptima)
    ''' <summary>
    ''' The window builds card names as "KPP/" &amp; id &amp; "/" &amp; this date string, and the
    ''' tests rebuild them the same way.
    ''' </summary>
    Private Shared ReadOnly Today As String = Date.Today.ToString("yyyy-MM-dd")

    ''' <summary>
    ''' RO(3) gives "RO/3/" followed by the current year, the full number under which the grid lists
    ''' a sample order.
    ''' </summary>
    Private Shared Function RO(n As Integer) As String
        Return "RO/" & n & "/" & Date.Today.Year
    End Function

#Region "Helpers"

    ''' <summary>The window shown, its orders range set to today.</summary>
    Private Shared Function Open() As frmLorlaroRozliczeniaPaliwa
        Dim w As New frmLorlaroRozliczeniaPaliwa
        w.Show()
        Pump(100)
        ' The end is set before the start. If the kept range lies in the past, the start then
        ' never passes the end while both change.
        w.WydanieDateEnd.Value = Date.Today
        w.WydanieDateStart.Value = Date.Today
        Return w
    End Function

    ''' <summary>Calls the control's protected On... method, as the control does on user input.</summary>
    Private Shared Sub Raise(target As Control, method As String, args As EventArgs)
        ' Reflection looks for the non-public instance overload whose single parameter has exactly
        ' the argument's runtime type, for example KeyEventArgs for OnKeyDown, and calls it on the
        ' target.
        target.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {args.GetType()}, Nothing).Invoke(target, {args})
        Pump(50)
    End Sub

    Private Shared Sub Key(target As Control, keyData As Keys)
        ' The call goes straight to OnKeyDown. The form's KeyDown handlers see the key without the
        ' message loop or ProcessCmdKey being involved.
        Raise(target, "OnKeyDown", New KeyEventArgs(keyData))
    End Sub

    ''' <summary>A key typed into the control as the message loop hands it on: key down, then its character (same code).</summary>
    Private Shared Sub Typed(target As Control, key As Keys)
        ' WndProc is fetched from Control, and Invoke dispatches virtually, so the target's own
        ' override handles each message.
        Dim wndProc = GetType(Control).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance)
        ' &H100 is WM_KEYDOWN and &H102 is WM_CHAR. The same code is passed for both, which
        ' matches keys such as Space, whose key code equals its character code.
        For Each m In {Message.Create(target.Handle, &H100, New IntPtr(key), IntPtr.Zero), Message.Create(target.Handle, &H102, New IntPtr(key), IntPtr.Zero)}
            ' PreProcessMessage runs first, as in the message loop. A message it reports as
            ' handled never reaches WndProc.
            If Not target.PreProcessMessage(m) Then wndProc.Invoke(target, {m})
        Next
        Pump(50)
    End Sub

    Private Shared Function Texts(combo As ComboBox) As String()
        Return combo.Items.Cast(Of Object)().Select(Function(i) i.ToString()).ToArray()
    End Function

    ''' <summary>Chooses the item as a user does (an item already chosen is left first).</summary>
    Private Shared Sub Choose(combo As ComboBox, text As String)
        ' Clearing the selection first makes the next assignment a real change even when the item
        ' is already chosen, so the combo raises its selection events again. A text not in the
        ' list gives index -1, and nothing is chosen.
        combo.SelectedIndex = -1
        combo.SelectedIndex = Array.IndexOf(Texts(combo), text)
        Pump(50)
    End Sub

    Private Shared Function Column(grid As DataGridView, name As String) As String()
        ' The placeholder new row is skipped because its cells hold no value and ToString would
        ' fail on them.
        Return grid.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow).Select(Function(r) r.Cells(name).Value.ToString()).ToArray()
    End Function

    Private Shared Function Column(table As DataTable, name As String) As String()
        Return table.Rows.Cast(Of DataRow)().Select(Function(r) r(name).ToString()).ToArray()
    End Function

    Private Shared Function Orders(w As frmLorlaroRozliczeniaPaliwa) As String()
        Return Column(w.WydanieDgOptimaZamowienia, "TRN_Numerpelny")
    End Function

    Private Shared Function Ticks(w As frmLorlaroRozliczeniaPaliwa) As Boolean()
        ' The tick column is read for every row, in grid order, so it can be compared position by
        ' position with Orders.
        Return w.WydanieDgOptimaZamowienia.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CBool(r.Cells("select").Value)).ToArray()
    End Function

    ''' <summary>The colour the order number is shown in (the grid formats the cell first).</summary>
    Private Shared Function Shown(w As frmLorlaroRozliczeniaPaliwa, row As Integer) As Color
        Dim cell = w.WydanieDgOptimaZamowienia("TRN_Numerpelny", row)
        ' Reading FormattedValue makes the grid format the cell, so the style read next carries
        ' the colour the window's formatting applied.
        Dim unused = cell.FormattedValue
        Return cell.Style.ForeColor
    End Function

    ''' <summary>The item grid's rows as "product quantity".</summary>
    Private Shared Function Items(w As frmLorlaroRozliczeniaPaliwa) As String()
        ' The "0.##" format trims trailing zeros, so 1500.0000 shows as "1500" while 199.5 keeps
        ' its decimal.
        Return w.WydanieDgPozycje.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow).
            Select(Function(r) CStr(r.Cells("towar").Value & " " & CDec(r.Cells("ilosc").Value).ToString("0.##"))).ToArray()
    End Function

    ''' <summary>Picks a product in the item grid's combo, as a user does.</summary>
    Private Shared Sub ChooseProduct(w As frmLorlaroRozliczeniaPaliwa, row As Integer, text As String)
        Dim g = w.WydanieDgPozycje
        g.CurrentCell = g("towar", row)
        ' BeginEdit creates the cell's editing combo, which is only available after this call.
        g.BeginEdit(True)
        Pump(50)
        Dim combo = CType(g.EditingControl, ComboBox)
        combo.SelectedIndex = Array.IndexOf(Texts(combo), text)
        ' Setting SelectedIndex in code does not raise SelectionChangeCommitted, so the test
        ' raises it as a user's pick would.
        Raise(combo, "OnSelectionChangeCommitted", EventArgs.Empty)
        g.EndEdit()
    End Sub

    ''' <summary>Runs PostgreSQL on the settlement database with the values as parameters @p0, @p1, ...</summary>
    Private Shared Function Query(sql As String, ParamArray values As Object()) As DataTable
        ' The settings hold the settlement connection string in the form ToNpgsql converts, and
        ' Npgsql opens the converted string.
        Using connection As New Npgsql.NpgsqlConnection(xenix.sql.mssql_connector.ToNpgsql(ElneTec.My.MySettings.Default.ConnectionStringRozliczenia)),
              command As New Npgsql.NpgsqlCommand(sql, connection)
            For i As Integer = 0 To values.Length - 1
                ' The names p0, p1, … match the @p0, @p1 placeholders, taken in the order of the
                ' values passed.
                command.Parameters.AddWithValue("p" & i, values(i))
            Next
            connection.Open()
            Dim t As New DataTable
            ' For a DELETE the table stays empty. With RETURNING it holds the inserted row.
            t.Load(command.ExecuteReader())
            Return t
        End Using
    End Function

    Private Shared Function Scalar(sql As String, ParamArray values As Object()) As Object
        Dim t = Query(sql, values)
        ' Returns Nothing when the statement yields no rows.
        Return If(t.Rows.Count > 0, t.Rows(0)(0), Nothing)
    End Function

    Private Shared Function LastCard() As Integer
        ' COALESCE returns 0 for an empty table. Tests record this id first and pass it to
        ' DropCardsAfter, so every card created afterwards has a larger id.
        Return CInt(Scalar("SELECT COALESCE(MAX(id), 0) FROM Karta"))
    End Function

    Private Shared Function NewCard(name As String) As Integer
        Return CInt(Scalar("INSERT INTO Karta (karta, kierowca) VALUES (@p0, 'Jan Kowalski') RETURNING id", name))
    End Function

    Private Shared Sub DropCardsAfter(id As Integer)
        ' Item rows and order links keyed by the card id are removed before the cards themselves.
        ' Everything above the id goes, including cards the window inserted.
        Query("DELETE FROM KartaPozycje WHERE kartaId > @p0", id)
        Query("DELETE FROM KartaZamowienie WHERE idKarta > @p0", id)
        Query("DELETE FROM Karta WHERE id > @p0", id)
    End Sub

    Private Shared Function CardIds(w As frmLorlaroRozliczeniaPaliwa) As Integer()
        Return Column(w.dgKartyWydan, "id").Select(AddressOf Integer.Parse).ToArray()
    End Function

    Private Shared Sub SelectCard(w As frmLorlaroRozliczeniaPaliwa, id As Integer)
        ' IndexOf gives the card's row in the list. Making its id cell current selects the card,
        ' which the card list then shows details for.
        w.dgKartyWydan.CurrentCell = w.dgKartyWydan("id", Array.IndexOf(CardIds(w), id))
        Pump(50)
    End Sub

#End Region

    <Fact>
    Public Sub LoadFillsTheCombosAndOrdersAndKeepsTheDateRange()
        Dim w = Open()
        Try
            ' The sample data holds two drivers, two trucks and one trailer, and the issue and
            ' receipt tabs list the same ones.
            Assert.Equal({"Jan Kowalski", "Piotr Nowak"}, Texts(w.WydanieComboKierowcy))
            Assert.Equal({"Jan Kowalski", "Piotr Nowak"}, Texts(w.PrzyjeciaComboBoxKierowcy))
            Assert.Equal({"WGM 12345", "WGM 54321"}, Texts(w.WydanieComboBoxAuta))
            Assert.Equal({"WGM 12345", "WGM 54321"}, Texts(w.PrzyjeciaComboBoxAuto))
            Assert.Equal({"WGM 9988P"}, Texts(w.WydanieComboBoxNaczepa))
            Assert.Equal({"WGM 9988P"}, Texts(w.PrzyjeciaComboBoxNaczepa))
            ' Today's range shows RO/1 to RO/4. RO/5 is dated tomorrow and stays out.
            Assert.Equal({RO(1), RO(2), RO(3), RO(4)}, Orders(w))

            ' The window keeps the range it closes with, and the next window opens on it.
            w.WydanieDateStart.Value = Date.Today.AddDays(-3)
            w.WydanieDateEnd.Value = Date.Today.AddDays(1)
            w.Close()
            w = New frmLorlaroRozliczeniaPaliwa
            w.Show()
            Pump(100)
            Assert.Equal(Date.Today.AddDays(-3), w.WydanieDateStart.Value)
            Assert.Equal(Date.Today.AddDays(1), w.WydanieDateEnd.Value)
            ' The kept range reaches tomorrow, so RO/5 now appears as well.
            Assert.Equal({RO(1), RO(2), RO(3), RO(4), RO(5)}, Orders(w))
        Finally
            w.Close()
        End Try
    End Sub

    <Fact>
    Public Sub DriverAndIssueDateShowThatDriversOrders()
        Using w = Open()
            w.WydanieDateEnd.Value = Date.Today.AddDays(1)
            Choose(w.WydanieComboKierowcy, "Piotr Nowak")
            ' Choosing a driver limits the grid to that driver's orders and fills in the driver's
            ' truck.
            Assert.Equal({RO(3), RO(4)}, Orders(w))
            Assert.Equal("WGM 54321", w.WydanieComboBoxAuta.Text)

            Choose(w.WydanieComboKierowcy, "Jan Kowalski")
            w.WydanieDataWystawienia.Value = Date.Today.AddDays(1)
            ' The issue date narrows Jan Kowalski's orders further, to RO/5 only.
            Assert.Equal({RO(5)}, Orders(w))
            w.WydanieComboBoxAuta.Text = "WGM 54321"
            ' Insert sets the truck back to the chosen driver's own truck, overriding the text
            ' typed into the combo.
            Key(w.WydanieComboBoxAuta, Keys.Insert)
            Assert.Equal("WGM 12345", w.WydanieComboBoxAuta.Text)
        End Using
    End Sub

    <Fact>
    Public Sub DateRangeAndHiddenToolbarReloadTheOrders()
        Using w = Open()
            w.WydanieDateEnd.Value = Date.Today.AddDays(1)
            Assert.Equal({RO(1), RO(2), RO(3), RO(4), RO(5)}, Orders(w))
            w.WydanieDateStart.Value = Date.Today.AddDays(1)
            ' Moving the start to tomorrow leaves only RO/5.
            Assert.Equal({RO(5)}, Orders(w))

            Assert.False(w.ToolStripData.Visible)
            ' Shift+F10 shows the hidden toolbar that holds the reload item.
            Key(w, Keys.Shift Or Keys.F10)
            Assert.True(w.ToolStripData.Visible)
            ' Order 105 moves one day earlier. With the range on tomorrow only, the reload must
            ' come back empty. The Finally block moves the order back so other tests see the
            ' sample data unchanged.
            Optima.querryOnly("UPDATE CDN.TraNag SET TrN_DataWys = TrN_DataWys - interval '1 day' WHERE TrN_TrNId = 105")
            Try
                w.PobierzZamowieniaOptimaToolStripMenuItem.PerformClick()
                Pump(50)
                Assert.Empty(Orders(w))
            Finally
                Optima.querryOnly("UPDATE CDN.TraNag SET TrN_DataWys = TrN_DataWys + interval '1 day' WHERE TrN_TrNId = 105")
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub OrderGridHeadersTicksAndSettledOrders()
        Dim before = LastCard()
        ' Linking order 103 (RO/3) to a card makes RO/3 a settled order for the window.
        Query("INSERT INTO KartaZamowienie (idKarta, idOptimaZamowienie, value2) VALUES (@p0, 103, @p1)", NewCard("KPP/settled"), RO(3))
        ' the window opens on today's orders, as it kept them
        ElneTec.My.MySettings.Default.RozliczeniaPaliwaDataOd = Date.Today
        ElneTec.My.MySettings.Default.RozliczeniaPaliwaDataDo = Date.Today
        Try
            Using w As New frmLorlaroRozliczeniaPaliwa
                w.Show()
                Pump(100)
                Dim g = w.WydanieDgOptimaZamowienia
                Assert.Equal("...", g.Columns("select").HeaderText)
                Assert.Equal("Dokument", g.Columns("TRN_Numerpelny").HeaderText)
                Assert.Equal("Kierowca", g.Columns("Attr_14").HeaderText)
                Assert.False(g.Columns("TrN_TrNId").Visible)
                ' Every order starts ticked except the settled RO/3.
                Assert.Equal(Orders(w).Select(Function(o) o <> RO(3)), Ticks(w))
                ' Row 2 is RO/3, so the settled order's number is red and the unsettled RO/2 stays
                ' black.
                Assert.Equal(Color.Red, Shown(w, 2))
                Assert.Equal(Color.Black, Shown(w, 1))

                ' Clicking row 0's tick cell clears the tick of RO/1.
                Raise(g, "OnCellContentClick", New DataGridViewCellEventArgs(g.Columns("select").Index, 0))
                ' Space on a text cell, as the window gets it: the tick changes, the text stays
                g.CurrentCell = g("Knt_OdbKod", 1)
                Dim recipient = g("Knt_OdbKod", 1).Value
                ' Space on row 1's text cell clears RO/2's tick. RO/3 was never ticked, so the
                ' first four ticks read False, False, False, True.
                Typed(g, Keys.Space)
                g.EndEdit()
                Assert.Equal({False, False, False, True}, Ticks(w).Take(4))
                Assert.Equal({RO(1), RO(2), RO(3), RO(4)}, Orders(w).Take(4))
                Assert.Equal(recipient, g("Knt_OdbKod", 1).Value)
                ' The select-all item is in the grid's context menu and ticks every row, the
                ' settled one included.
                Assert.Contains(w.ZaznaczWszystkoCTRLAToolStripMenuItem, g.ContextMenuStrip.Items.Cast(Of ToolStripItem)())
                w.ZaznaczWszystkoCTRLAToolStripMenuItem.PerformClick()
                Assert.All(Ticks(w), AddressOf Assert.True)
            End Using
        Finally
            ' Removes the settled card and its order link, which were created before the Try.
            DropCardsAfter(before)
        End Try
    End Sub

    <Fact>
    Public Sub PreviewTabShowsTheSelectedOrdersItems()
        Using w = Open()
            ' The preview tab is chosen before the current row moves, so the move fills the
            ' preview.
            w.TabControlWydaniePozycje.SelectedTab = w.TabPage6
            ' Row 1 is RO/2, whose only item is 800 of ON-GRZ.
            w.WydanieDgOptimaZamowienia.CurrentCell = w.WydanieDgOptimaZamowienia("TRN_Numerpelny", 1)
            Pump(50)
            Dim p = w.WydanieDgPozycjePodglad
            Assert.Equal({"ON-GRZ"}, Column(p, "TrE_TwrKod"))
            Assert.Equal(800D, CDec(p("TrE_IloscJM", 0).Value))
            Assert.Equal("Kod towaru", p.Columns("TrE_TwrKod").HeaderText)
            Assert.False(p.Columns("TrE_TrEID").Visible)
        End Using
    End Sub

    <Fact>
    Public Sub TickedOrdersItemsLoadWithTheDifferenceAndClear()
        Using w = Open()
            Choose(w.WydanieComboKierowcy, "Jan Kowalski")
            w.TextBoxLicznikStart.Text = "10000"
            w.TextBoxLicznikKoniec.Text = "12400"
            Key(w, Keys.F6)
            ' F6 loads the items of Jan Kowalski's ticked orders: 1500 + 800 = 2300. The meters
            ' give 12400 − 10000 = 2400, and 2400 − 2300 leaves the difference of 100, while the
            ' quantity header shows the sum.
            Assert.Equal({"ON 1500", "ON-GRZ 800"}, Items(w))
            Assert.Equal("100", w.TextBoxLicznikRoznica.Text)
            Assert.Equal("Ilość: 2300,0000", w.WydanieDgPozycje.Columns("ilosc").HeaderText)

            ' Loading again appends the same two items, giving four rows.
            w.WydanieButtonPobierzPozycjeZamowien.PerformClick()
            Assert.Equal(4, Items(w).Length)
            w.ButtonPozycjeWyczysc.PerformClick()
            Assert.Empty(Items(w))
            Key(w, Keys.F6)
            ' After F6 reloads the items, F9 clears them again and the header loses its sum.
            Key(w, Keys.F9)
            Assert.Empty(Items(w))
            Assert.Equal("Ilość", w.WydanieDgPozycje.Columns("ilosc").HeaderText)
        End Using
    End Sub

    <Fact>
    Public Sub SumAndProductChoiceRecomputeTheDifference()
        Using w = Open()
            Choose(w.WydanieComboKierowcy, "Jan Kowalski")
            w.TextBoxLicznikStart.Text = "10000"
            w.TextBoxLicznikKoniec.Text = "12500"
            Key(w, Keys.F6)
            ' F6 computed 2500 − 2300 = 200. After the end meter changes, summing recomputes 2400
            ' − 2300 = 100.
            w.TextBoxLicznikKoniec.Text = "12400"
            w.WydanieSumujBtn.PerformClick()
            Assert.Equal("100", w.TextBoxLicznikRoznica.Text)

            ' A local product turns the quantity red and leaves it out; the order's own code counts.
            ChooseProduct(w, 0, "Olej napędowy")
            ' With the first row on a local product, its 1500 no longer counts: 2400 − 800 = 1600.
            ' Going back to the order's code ON restores 100.
            Assert.Equal(Color.Red, w.WydanieDgPozycje("ilosc", 0).Style.ForeColor)
            Assert.Equal("1600", w.TextBoxLicznikRoznica.Text)
            ChooseProduct(w, 0, "ON")
            Assert.Equal("100", w.TextBoxLicznikRoznica.Text)

            w.TextBoxLicznikStart.Text = "10 000 l"
            ' A meter that does not parse as a number is shown in red.
            Assert.Equal(Color.Red, w.TextBoxLicznikStart.ForeColor)
            ' summing then shows the conversion error, as loading does
            Assert.Contains("10 000 l", Answering(Sub() w.WydanieSumujBtn.PerformClick(), Press("OK")).Single())
            ' A numeric value turns the box black again.
            w.TextBoxLicznikStart.Text = "10000"
            Assert.Equal(Color.Black, w.TextBoxLicznikStart.ForeColor)
        End Using
    End Sub

    <Fact>
    Public Sub NewCardIsInsertedAndAnulujDeletesIt()
        Dim before = LastCard()
        Try
            Using w = Open()
                ' F2 inserts a new card at once, so the highest card id grows before anything is
                ' saved.
                Key(w, Keys.F2)
                Dim id = LastCard()
                Assert.True(id > before)
                ' The tab title carries the new card's name, built from its id and today's date.
                Assert.Equal("Wydanie [KPP/" & id & "/" & Today & "]", w.TabPageOut.Text)
                Assert.True(w.WydanieButtonSave.Enabled)

                Assert.Equal("Anuluj", w.WydanieNowaKartaBtn.Text)
                w.WydanieNowaKartaBtn.PerformClick()
                ' The cancel button deletes the inserted card row. COUNT(*) comes back as a
                ' bigint, hence the Long comparison.
                Assert.Equal(0L, CLng(Scalar("SELECT COUNT(*) FROM Karta WHERE id = @p0", id)))
                Assert.Equal("Wydanie", w.TabPageOut.Text)
                Assert.Equal("Nowa karta", w.WydanieNowaKartaBtn.Text)
                Assert.False(w.WydanieButtonSave.Enabled)
            End Using
        Finally
            DropCardsAfter(before)
        End Try
    End Sub

    <Fact>
    Public Sub SaveWritesTheCardItsOrdersAndItems()
        Dim before = LastCard()
        Try
            Using w = Open()
                Choose(w.WydanieComboKierowcy, "Jan Kowalski")
                ' The meter uses a decimal comma: 12500 − 10000,5 = 2499,5, and minus the 2300
                ' loaded leaves 199,5.
                w.TextBoxLicznikStart.Text = "10000,5"
                w.TextBoxLicznikKoniec.Text = "12500"
                w.WydanieNowaKartaBtn.PerformClick()
                Key(w, Keys.F6)
                Assert.Equal("199,5", w.TextBoxLicznikRoznica.Text)
                ' A remark goes into the SQL text as a literal: brackets, dashes and quotes stay as typed.
                w.WydanieDgPozycje("uwagi", 0).Value = "[pilne] -- O'Neil"
                ' A row whose product was left empty is stored with product 0.
                w.WydanieDgPozycje("ilosc", w.WydanieDgPozycje.Rows.Add()).Value = 40
                ' The card was inserted by the new-card click, so the highest id is the card Save
                ' writes to.
                Dim id = LastCard()
                w.WydanieButtonSave.PerformClick()
                Pump(50)

                Dim card = Query("SELECT karta, kierowca, auto1, auto2, dataOptima, licznik1, licznik2, roznica FROM Karta WHERE id = @p0", id).Rows(0)
                ' auto1 holds the truck and auto2 the trailer chosen for the driver.
                Assert.Equal({"KPP/" & id & "/" & Today, "Jan Kowalski", "WGM 12345", "WGM 9988P"}, {card(0), card(1), card(2), card(3)})
                Assert.Equal(Date.Today, CDate(card(4)))
                Assert.Equal({10000.5D, 12500D, 199.5D}, {CDec(card(5)), CDec(card(6)), CDec(card(7))})
                Dim cardOrders = Query("SELECT idOptimaZamowienie, value2 FROM KartaZamowienie WHERE idKarta = @p0 ORDER BY id", id)
                ' Only the two ticked orders of the driver are linked to the card, in their grid
                ' order.
                Assert.Equal({"101 " & RO(1), "102 " & RO(2)}, cardOrders.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r(0) & " " & r(1))))
                ' The Faktura operation's id is looked up by its name.
                Dim faktura = Scalar("SELECT id FROM Wydanie WHERE nazwa = 'Faktura'")
                Dim cardItems = Query("SELECT ilosc, towarId, towarIdT, operacjaId, uwagi FROM KartaPozycje WHERE kartaId = @p0 ORDER BY id", id)
                ' Items taken from orders keep their order product ids with towarIdT −1 and the
                ' Faktura operation. The remark is stored exactly as typed. The hand-added row is
                ' stored as 40 0 0 0 with an empty remark.
                Assert.Equal({"1500 1001 -1 " & faktura & " [pilne] -- O'Neil", "800 1002 -1 " & faktura & " ", "40 0 0 0 "},
                             cardItems.Rows.Cast(Of DataRow)().Select(Function(r) CStr(CDec(r(0)).ToString("0.##") & " " & r(1) & " " & r(2) & " " & r(3) & " " & r(4))))

                ' After saving, both orders are settled: they are unticked and red, the card is
                ' listed, and the items, meters and tab title are reset.
                Assert.Equal({RO(1), RO(2)}, Orders(w))
                Assert.Equal({False, False}, Ticks(w))
                Assert.Equal(Color.Red, Shown(w, 0))
                Assert.Contains(id, CardIds(w))
                Assert.Empty(Items(w))
                Assert.Equal({"0", "0", "0"}, {w.TextBoxLicznikStart.Text, w.TextBoxLicznikKoniec.Text, w.TextBoxLicznikRoznica.Text})
                Assert.Equal("Wydanie", w.TabPageOut.Text)
            End Using
        Finally
            DropCardsAfter(before)
        End Try
    End Sub

    <Fact>
    Public Sub CardListShowsRefreshesAndDeletesCards()
        Dim before = LastCard()
        Dim first = NewCard("KPP/first")
        Query("INSERT INTO KartaPozycje (kartaId, ilosc, uwagi) VALUES (@p0, 55, 'z listy')", first)
        Query("INSERT INTO KartaZamowienie (idKarta, idOptimaZamowienie, value2) VALUES (@p0, 101, @p1)", first, RO(1))
        Try
            Using w = Open()
                w.TabControl1.SelectedTab = w.TabPage3
                Pump(50)
                ' Selecting a card fills the lists of its items and linked orders.
                SelectCard(w, first)
                Assert.Equal({"z listy"}, Column(w.dgKartyWydanPozycje, "uwagi"))
                Assert.Equal({RO(1)}, Column(w.dgKartyWydanieZamowienie, "value2"))

                Dim second = NewCard("KPP/second")
                ' A card inserted outside the window is not listed until the data is fetched
                ' again.
                Assert.DoesNotContain(second, CardIds(w))
                w.PobierzDaneToolStripMenuItem.PerformClick()
                Assert.Contains(second, CardIds(w))

                SelectCard(w, second)
                Dim asked = Answering(Sub() w.UsunCTRLDELToolStripMenuItem.PerformClick(), Press("Yes"))
                ' Yes deletes the card after the question that names its id.
                Assert.Equal({"Czy usunac karte " & second & " ?"}, asked)
                Assert.Equal(0L, CLng(Scalar("SELECT COUNT(*) FROM Karta WHERE id = @p0", second)))
                ' Among cards newer than the start of the test, only the first one is left.
                Assert.Equal({first}, CardIds(w).Where(Function(i) i > before))
            End Using
        Finally
            DropCardsAfter(before)
        End Try
    End Sub

    <Fact>
    Public Sub CtrlDigitsFocusTheCardFields()
        Using w = Open()
            Dim fields As Control() = {w.WydanieDataWystawienia, w.WydanieComboKierowcy, w.WydanieComboBoxAuta, w.WydanieComboBoxNaczepa,
                w.TextBoxLicznikStart, w.TextBoxLicznikKoniec, w.TextBoxLicznikRoznica, w.TextBoxLicznikWylanych, w.TextBoxLicznikDostawyOdZerowania}
            For i As Integer = 0 To 8
                ' Keys.D1 + i yields D1 to D9 because the digit keys are consecutive. Ctrl+1 to
                ' Ctrl+9 focus the fields in the listed order.
                Key(w, Keys.Control Or (Keys.D1 + i))
                Dim active As Control = w.ActiveControl
                ' The form's ActiveControl may be a container, so the loop walks down to the
                ' control that actually has focus.
                While TypeOf active Is ContainerControl AndAlso CType(active, ContainerControl).ActiveControl IsNot Nothing
                    active = CType(active, ContainerControl).ActiveControl
                End While
                Assert.Same(fields(i), active)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ReceiptsTabListsThePzDocumentsAndReceiptCards()
        ' A receipt card goes into Przyjecie, so the test deletes it by id itself instead of
        ' through DropCardsAfter.
        Dim id = CInt(Scalar("INSERT INTO Przyjecie (karta, kierowca) VALUES ('KPP/receipt', 'Piotr Nowak') RETURNING id"))
        Try
            Using w = Open()
                w.TabControl1.SelectedTab = w.TabPage2
                Pump(50)
                Dim g = w.InDataGridPrzyjeciaPz
                ' the tab's range, 2023-01-01..2023-06-30, holds PZ/7 (March) and PZ/8 (June), not PZ/9 (July)
                Assert.Equal({"PZ/7/2023", "PZ/8/2023"}, Column(g, "TRN_Numerpelny"))
                ' The supplier's name parts are joined with one space before each non-empty part.
                Assert.Equal({"ORLEN PALIWA sp. z o.o.", "LOTOS PALIWA"}, Column(g, "TRN_Podnazwa"))
                Assert.Equal("Dostawca", g.Columns("TRN_Podnazwa").HeaderText)
                Assert.False(g.Columns("TrN_TrNId").Visible)
                ' The receipt cards list shows the card inserted above.
                Assert.Contains("KPP/receipt", Column(w.dgKartyPrzyjec, "karta"))
            End Using
        Finally
            Query("DELETE FROM Przyjecie WHERE id = @p0", id)
        End Try
    End Sub

    <Fact>
    Public Sub UpdateCheckHonoursNoUpgradeBin()
        ' While NoUpgrade.bin exists in the program directory, opening the window skips the update
        ' check, and the leftover updater file stays.
        Dim marker = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "NoUpgrade.bin")
        Dim leftover = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "_xenix.upgrade.file.exe")
        File.WriteAllText(marker, "")
        File.WriteAllText(leftover, "")
        Try
            Open().Close()
            Assert.True(File.Exists(leftover))
            ' Without the marker the check runs; with no newer version the old updater is removed.
            File.Delete(marker)
            Open().Close()
            Assert.False(File.Exists(leftover))
        Finally
            File.Delete(marker)
            File.Delete(leftover)
        End Try
    End Sub

    <Fact>
    Public Sub ColumnFilterOnTheOrdersGrid()
        Using w = Open()
            Dim g = w.WydanieDgOptimaZamowienia
            ' The filter manager is read from the window's non-public _filterManager property.
            Dim filter = CType(w.GetType().GetProperty("_filterManager", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(w), DgvFilterPopup.DgvFilterManager)
            ' Row −1 is the header row, and the click lands on the driver column.
            Dim header = New DataGridViewCellMouseEventArgs(g.Columns("Attr_14").Index, -1, 5, 5, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
            Raise(g, "OnColumnHeaderMouseClick", header)
            ' The popup offers "(wszystkie)" followed by each distinct driver.
            Assert.Equal({"(wszystkie)", "Jan Kowalski", "Piotr Nowak"}, filter.Popup.Items.Cast(Of ToolStripItem)().Select(Function(i) i.Text))
            ' Item 2 is Piotr Nowak, so only his orders RO/3 and RO/4 remain.
            filter.Popup.Items(2).PerformClick()
            Pump(50)
            Assert.Equal({RO(3), RO(4)}, Orders(w))
            Raise(g, "OnColumnHeaderMouseClick", header)
            ' "(wszystkie)" removes the filter and brings back all four orders.
            filter.Popup.Items(0).PerformClick()
            Pump(50)
            Assert.Equal({RO(1), RO(2), RO(3), RO(4)}, Orders(w))
            filter.Popup.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ToolbarSettingsOpensTheSettingsWindow()
        Using w = Open()
            ' The toolbar holding the settings item is shown first.
            Key(w, Keys.Shift Or Keys.F10)
            Dim opened As Form = Nothing
            ' The handler keeps the form that opened and closes it, so the type check can run
            ' afterwards.
            Answering(Sub() w.ToolStripSettings.PerformClick(), Sub(f)
                                                                   opened = f
                                                                   f.Close()
                                                               End Sub)
            Assert.IsType(Of frmSettings)(opened)
        End Using
    End Sub

    ''' <summary>
    ''' An order without items is named and the others still load; a non-numeric meter shows the
    ''' conversion error and is stored as -3 on the card.
    ''' </summary>
    <Fact>
    Public Sub LoadingWarnsOfOrdersWithoutItemsAndNonNumericMeters()
        Dim before = LastCard()
        Try
            Using w = Open()
                Choose(w.WydanieComboKierowcy, "Piotr Nowak")
                w.TextBoxLicznikStart.Text = "abc"
                w.TextBoxLicznikKoniec.Text = "12400"
                w.WydanieNowaKartaBtn.PerformClick()
                Dim id = LastCard()
                ' Piotr Nowak's orders are RO/3 and RO/4. RO/4 has no items, so its message comes
                ' first, then the conversion error for "abc". Only RO/3's 2000 of ON loads, and
                ' the difference stays 0.
                Dim shown = Answering(Sub() Key(w, Keys.F6), Press("OK"))
                Assert.Equal(2, shown.Count)
                Assert.Equal("Zamówienie " & RO(4) & " nie posiada pozycji.", shown(0))
                Assert.Contains("abc", shown(1))
                Assert.Equal({"ON 2000"}, Items(w))
                Assert.Equal("0", w.TextBoxLicznikRoznica.Text)

                w.WydanieButtonSave.PerformClick()
                ' The start meter that failed to convert is stored as −3, while the end meter
                ' keeps its typed value.
                Assert.Equal(-3D, CDec(Scalar("SELECT licznik1 FROM Karta WHERE id = @p0", id)))
                Assert.Equal(12400D, CDec(Scalar("SELECT licznik2 FROM Karta WHERE id = @p0", id)))
            End Using
        Finally
            DropCardsAfter(before)
        End Try
    End Sub

    <Fact>
    Public Sub DeleteAsksForACardAndKeepsItOnNo()
        Dim before = LastCard()
        Dim id = NewCard("KPP/zostaje")
        Try
            Using w = Open()
                w.TabControl1.SelectedTab = w.TabPage3
                Pump(50)
                w.dgKartyWydan.ClearSelection()
                ' With no row selected, delete only asks the user to pick a card.
                Assert.Equal({"Wybierz karte do usuniecia"}, Answering(Sub() w.UsunCTRLDELToolStripMenuItem.PerformClick(), Press("OK")))
                SelectCard(w, id)
                ' Answering No keeps the card both in the database and in the list.
                Answering(Sub() w.UsunCTRLDELToolStripMenuItem.PerformClick(), Press("No"))
                Assert.Equal(1L, CLng(Scalar("SELECT COUNT(*) FROM Karta WHERE id = @p0", id)))
                Assert.Contains(id, CardIds(w))
            End Using
        Finally
            DropCardsAfter(before)
        End Try
    End Sub
End Class
