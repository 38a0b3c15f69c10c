' Builds issue cards from orders: a driver name and issue date filter the order rows held in
' tmpViewOptima, the user ticks orders in an unbound select column, and the items of the ticked
' orders are fetched through sqlOptima with CDN.PobierzTraElem into the item grid, where the meter
' difference is worked out. The new-card button inserts a Karta row at once and keeps its identity
' in tmpKartaId and its label in tmpKartaNazwa, so saving must come after it. Saving writes the
' form fields into that row one column at a time, then adds a KartaZamowienie row per ticked order
' and a KartaPozycje row per item, all through sqlRozliczenia; cancelling deletes the card and its
' rows instead. tmpListZamowienia holds the full numbers of orders already on a card, which are
' painted red and start unticked. Handlers that rebind the order grid do nothing until
' tmpMainLoaded is set.
Imports System
Imports System.Security.Cryptography
Imports xenix.net.wget
Imports xenix.sql
Imports System.Windows.Forms.DataGridView
Imports FC = OpenAI_API.Completions
Imports Telegram.BotAPI
Imports Telegram.BotAPI.AvailableMethods
Imports Telegram.BotAPI.AvailableTypes
Imports DGV = xenix.form.ui.dgv

Partial Public Class frmLorlaroRozliczeniaPaliwa
#Region "Zatankowane"
    ''' <summary>
    ''' Binds the order grid: with a driver name it shows a filtered DataView of tmpViewOptima, and
    ''' with an empty name it shows the whole table, where the issue date is not applied either.
    ''' </summary>
    Private Sub DataGridZamowieniaOptima(Optional Kierowca As String = "")

        ' A row filter naming Attr_14 and Attr_45 needs those columns, so binding waits until the
        ' order table has a schema.
        If tmpViewOptima.Columns.Count <= 0 Then
            Exit Sub
        End If

        ' The checkbox column is added only once; as an unbound column it stays when DataSource
        ' changes, and every later reader takes its value as a Boolean.
        If Not WydanieDgOptimaZamowienia.Columns.Contains("select") Then
            Dim cbc As New DataGridViewCheckBoxColumn
            cbc.HeaderText = "..."
            cbc.Name = "select"
            cbc.ValueType = GetType(Boolean)
            WydanieDgOptimaZamowienia.Columns.Add(cbc)
        End If

        ' Attr_45 is compared as text for an exact match, so it must hold the date in this same
        ' yyyy-MM-dd form.
        Dim strDataZamowienia As String = WydanieDataWystawienia.Value.ToString("yyyy-MM-dd")

        If Kierowca.Length > 0 Then
            ' LIKE with % on both sides matches part of the name, so the text "ab" also keeps a
            ' driver "xaby"; apostrophes are doubled so the name stays inside the filter's quoted
            ' literal.
            Dim tmpRows As New DataView(tmpViewOptima, "Attr_14 Like '%" & Kierowca.Replace("'", "''") & "%' AND Attr_45 ='" & strDataZamowienia & "'", "", DataViewRowState.CurrentRows)
            WydanieDgOptimaZamowienia.DataSource = tmpRows
        Else
            WydanieDgOptimaZamowienia.DataSource = tmpViewOptima
        End If

        WydanieDgOptimaZamowienia.Refresh()
        WydanieDgOptimaZamowienia.AlternatingRowsDefaultCellStyle.BackColor = Color.AntiqueWhite
    End Sub

    ''' <summary>
    ''' A new driver rebinds the grid, then the car box takes Attr_15 of the first order left after
    ''' filtering; with no orders the car text is kept.
    ''' </summary>
    Private Sub ComboBoxKierowcy_SelectedIndexChanged(sender As Object, e As EventArgs) Handles WydanieComboKierowcy.SelectedIndexChanged
        If tmpMainLoaded = True Then
            DataGridZamowieniaOptima(WydanieComboKierowcy.Text)
            If WydanieDgOptimaZamowienia.Rows.Count > 0 Then
                WydanieComboBoxAuta.Text = WydanieDgOptimaZamowienia("Attr_15", 0).Value
            End If
        End If
    End Sub

    ''' <summary>
    ''' The date only narrows the grid when a driver name is set, as DataGridZamowieniaOptima
    ''' ignores it otherwise.
    ''' </summary>
    Private Sub DateTimeDataWystawienia_ValueChanged(sender As Object, e As EventArgs) Handles WydanieDataWystawienia.ValueChanged
        If tmpMainLoaded = True Then
            DataGridZamowieniaOptima(WydanieComboKierowcy.Text)
        End If
    End Sub

#End Region

#Region "Zamówienia danego kierowcy"

    ''' <summary>
    ''' Runs after every rebind: a column is shown only when dictColumns has its name, and it takes
    ''' the mapped header text.
    ''' </summary>
    Private Sub WydanieDgOptimaZamowienia_DataSourceChanged(sender As Object, e As EventArgs) Handles WydanieDgOptimaZamowienia.DataSourceChanged
        Dim tmpColumns As Integer = WydanieDgOptimaZamowienia.Columns.Count - 1
        For i As Integer = 0 To tmpColumns

            Dim ColumnText As String = String.Empty

            If dictColumns.ContainsKey(WydanieDgOptimaZamowienia.Columns(i).Name.ToString) = True Then

                ColumnText = dictColumns(WydanieDgOptimaZamowienia.Columns(i).Name)

                ' An empty mapped text keeps the column's own header but still shows the column.
                If ColumnText.Length > 0 Then
                    WydanieDgOptimaZamowienia.Columns(i).HeaderText = ColumnText
                End If

                WydanieDgOptimaZamowienia.Columns(i).Visible = True

                Select Case WydanieDgOptimaZamowienia.Columns(i).Name.ToString
                    Case "Attr_14"
                        WydanieDgOptimaZamowienia.Columns(i).DefaultCellStyle.ForeColor = Color.DarkBlue
                End Select

            Else
                WydanieDgOptimaZamowienia.Columns(i).Visible = False
            End If

        Next

        ' Orders already on a saved card (their number is shown red) start unchecked, and all
        ' others start checked. Rebinding resets every checkbox this way.
        For Each vRow As DataGridViewRow In WydanieDgOptimaZamowienia.Rows
            If tmpListZamowienia.Contains(vRow.Cells("TRN_Numerpelny").Value.ToString) Then
                vRow.Cells("select").Value = False
            Else
                vRow.Cells("select").Value = True
            End If
        Next
        WydanieDgOptimaZamowienia.Refresh()

    End Sub

    ''' <summary>
    ''' The grid is edited only by code, so a click on the checkbox flips the value here; RowIndex
    ''' below zero is the header row.
    ''' </summary>
    Private Sub dgOptimaZamowienia_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles WydanieDgOptimaZamowienia.CellContentClick
        If WydanieDgOptimaZamowienia.Columns(e.ColumnIndex).Name = "select" Then
            If Not e.RowIndex < 0 Then
                ' An unset cell converts to False, so the first click on a fresh row ticks it.
                If WydanieDgOptimaZamowienia.Item("select", e.RowIndex).Value Then
                    WydanieDgOptimaZamowienia.Item("select", e.RowIndex).Value = False
                Else
                    WydanieDgOptimaZamowienia.Item("select", e.RowIndex).Value = True
                End If
            End If
        End If
    End Sub

    Private Sub WydanieDgOptimaZamowienia_CellContentDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles WydanieDgOptimaZamowienia.CellContentDoubleClick
    End Sub

    ''' <summary>
    ''' Space flips the row of the first selected cell, but only while at least one whole row is
    ''' selected.
    ''' </summary>
    Private Sub WydanieDgOptimaZamowienia_KeyDown(sender As Object, e As KeyEventArgs) Handles WydanieDgOptimaZamowienia.KeyDown
        If e.KeyCode = Keys.Space Then
            If WydanieDgOptimaZamowienia.SelectedRows.Count > 0 Then
                Dim tmpRowIDX As Integer = WydanieDgOptimaZamowienia.SelectedCells(0).RowIndex
                If WydanieDgOptimaZamowienia.Item("select", tmpRowIDX).Value Then
                    WydanieDgOptimaZamowienia.Item("select", tmpRowIDX).Value = False
                Else
                    WydanieDgOptimaZamowienia.Item("select", tmpRowIDX).Value = True
                End If
            End If
        End If
    End Sub

    Private Sub WydanieDgOptimaZamowienia_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles WydanieDgOptimaZamowienia.CellBeginEdit
        ' The grid is edited by code only (EditProgrammatically); Mono begins an edit on a typed key all the same.
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' CellValueChanged and CellValuePushed both pass the row to dgOptimaZamowienia_Cell_Event;
    ''' CellValuePushed is raised only in virtual mode.
    ''' </summary>
    Private Sub WydanieDgOptimaZamowienia_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles WydanieDgOptimaZamowienia.CellValueChanged
        If WydanieDgOptimaZamowienia.Columns(e.ColumnIndex).Name = "select" Then
            dgOptimaZamowienia_Cell_Event(e.RowIndex)
        End If
    End Sub

    Private Sub WydanieDgOptimaZamowienia_CellValuePushed(sender As Object, e As DataGridViewCellValueEventArgs) Handles WydanieDgOptimaZamowienia.CellValuePushed
        If WydanieDgOptimaZamowienia.Columns(e.ColumnIndex).Name = "select" Then
            dgOptimaZamowienia_Cell_Event(e.RowIndex)
        End If
    End Sub

    Private Sub dgOptimaZamowienia_CellValidated(sender As Object, e As DataGridViewCellEventArgs) Handles WydanieDgOptimaZamowienia.CellValidated
    End Sub

    Private Sub dgOptimaZamowienia_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles WydanieDgOptimaZamowienia.CellValidating
    End Sub

    Private Sub dgOptimaZamowienia_CellValueNeeded(sender As Object, e As DataGridViewCellValueEventArgs) Handles WydanieDgOptimaZamowienia.CellValueNeeded
        If WydanieDgOptimaZamowienia.Columns(e.ColumnIndex).Name = "select" Then
        End If
    End Sub

    Private Sub dgOptimaZamowienia_Cell_Event(RowIdx As Integer)
        Dim tmpValue As Boolean = WydanieDgOptimaZamowienia("select", RowIdx).Value

        If tmpValue = True Then

        End If
    End Sub

#End Region

#Region "Zamówienia towary"

    ''' <summary>
    ''' Items are appended to whatever the item grid already holds, so fetching twice repeats them
    ''' unless the clear button is used in between.
    ''' </summary>
    Private Sub ButtonPobierzPozycjeZamowien_Click(sender As Object, e As EventArgs) Handles WydanieButtonPobierzPozycjeZamowien.Click

        Dim tmpTable As New DataTable

        'pobierz pozycje zaznaczonych zamowien
        Dim tmpRows As Integer = WydanieDgOptimaZamowienia.Rows.Count - 1
        For i As Integer = 0 To tmpRows
            Dim tmpVal As Boolean = WydanieDgOptimaZamowienia("select", i).Value
            If tmpVal = True Then

                Dim tmpTraId As Integer = -1
                tmpTraId = WydanieDgOptimaZamowienia("TrN_TrNId", i).Value
                Dim tmpTRN_Numerpelny As String = WydanieDgOptimaZamowienia("TRN_Numerpelny", i).Value

                ' The order id comes from the grid as an integer, and the item rows come back from
                ' the stored procedure one call per ticked order.
                Dim tmpElemSQL As String = "exec CDN.PobierzTraElem " & tmpTraId.ToString
                Dim tmpTraElem As DataTable = sqlOptima.querryDataTable(tmpElemSQL)

                ' An order without items only gets a message; its empty result can still supply
                ' the schema below.
                If tmpTraElem.Rows.Count <= 0 Then
                    MessageBox.Show("Zamówienie " & tmpTRN_Numerpelny & " nie posiada pozycji.")
                End If

                ' The first result fixes the schema, and later rows are copied by ItemArray
                ' position, so every call must return the same column order. With no order ticked
                ' the table stays empty and the difference below uses a sum of 0.
                If tmpTable.Columns.Count = 0 Then
                    tmpTable = tmpTraElem.Clone
                End If

                For Each zRow As DataRow In tmpTraElem.Rows
                    Dim tmpNewRow As DataRow = tmpTable.NewRow
                    tmpNewRow.ItemArray = zRow.ItemArray
                    tmpTable.Rows.Add(tmpNewRow)
                Next

            End If
        Next

        ' Sum of TrE_IloscJM over all fetched items, used both for the column header and for the
        ' meter difference.
        Dim tmpIlosc As Decimal = 0

        For Each pRow As DataRow In tmpTable.Rows
            Dim tmpPozId As Integer = WydanieDgPozycje.Rows.Add
            With WydanieDgPozycje.Rows(tmpPozId)
                ' The operation is set by its display text; saving looks this text up in the
                ' wydanie cell's PetroItem list to get the operation id.
                .Cells("wydanie").Value = "Faktura"
                .Cells("ilosc").Value = pRow("TrE_IloscJM")

                tmpIlosc += pRow("TrE_IloscJM")

                .Cells("towarId").Value = pRow("TrE_TrEID")
                Dim dgvCell As DataGridViewComboBoxCell = CType(WydanieDgPozycje.Rows(tmpPozId).Cells("towar"), DataGridViewComboBoxCell)
                ' A product code not in the list is added to this cell's list as a PetroItem whose
                ' Value1 is -1 and Value2 is the element id; on saving it gives towarIdT -1 and
                ' towarId equal to the element id, and its quantity stays black, so it is counted
                ' in the sum.
                If dgvCell.Items.Contains(pRow("TrE_TwrKod").ToString) Then
                    .Cells("towar").Value = pRow("TrE_TwrKod").ToString
                Else
                    dgvCell.Items.Add(New PetroItem(pRow("TrE_TwrKod").ToString, -1, pRow("TrE_TrEID")))
                    .Cells("towar").Value = pRow("TrE_TwrKod").ToString
                End If
            End With
        Next

        Try
            ' The meter texts are converted to numbers by VB: start "1000", end "1500" and items
            ' totalling 480 give 20. Non-numeric meter text raises an exception, whose message is
            ' shown while the old difference stays.
            TextBoxLicznikRoznica.Text = (TextBoxLicznikKoniec.Text - TextBoxLicznikStart.Text) - tmpIlosc
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

        WydanieDgPozycje.Columns("ilosc").HeaderText = "Ilość: " & tmpIlosc.ToString
    End Sub

    ''' <summary>
    ''' Clears the items and resets the header, which otherwise keeps the last total.
    ''' </summary>
    Private Sub ButtonPozycjeWyczysc_Click(sender As Object, e As EventArgs) Handles ButtonPozycjeWyczysc.Click

        WydanieDgPozycje.Rows.Clear()
        WydanieDgPozycje.Columns("ilosc").HeaderText = "Ilość"

    End Sub

    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

#End Region

#Region "Dane karty wydania"

    Private Sub ComboBoxAuta_SelectedIndexChanged(sender As Object, e As EventArgs) Handles WydanieComboBoxAuta.SelectedIndexChanged
    End Sub

    Private Sub ComboBoxAuta_KeyDown(sender As Object, e As KeyEventArgs) Handles WydanieComboBoxAuta.KeyDown
        If e.KeyCode = Keys.Insert Then
            Dim tmpCar As String = String.Empty
            If WydanieDgOptimaZamowienia.Rows.Count > 0 Then
                tmpCar = WydanieDgOptimaZamowienia("Attr_15", 0).Value
            End If
            WydanieComboBoxAuta.Text = tmpCar
        End If
    End Sub

#End Region

#Region "Zapisz"

    ''' <summary>
    ''' The same button opens a card and cancels it: opening inserts the Karta row at once, and
    ''' cancelling deletes that row with its items and order links and sets tmpKartaId back to -1.
    ''' Saving is possible only while a card is open.
    ''' </summary>
    Private Sub ButtonNowaKarta_Click(sender As Object, e As EventArgs) Handles WydanieNowaKartaBtn.Click
        If WydanieNowaKartaBtn.Text = "Anuluj" Then
            WydanieNowaKartaBtn.Text = "Nowa karta"
            WydanieButtonSave.Enabled = True
            WydanieKartaUsun(tmpKartaId)
            TabPageOut.Text = "Wydanie"
            tmpKartaNazwa = ""
            tmpKartaId = -1
            WydanieNowaKartaBtn.Text = "Nowa karta"
            WydanieNowaKartaBtn.Enabled = True
            WydanieButtonSave.Enabled = False
        Else
            WydanieNowaKartaBtn.Text = "Anuluj"
            WydanieButtonSave.Enabled = True
            tmpKartaId = WydanieKartaNowa()
            ' For card id 57 the tab reads "Wydanie [KPP/57/" plus today's date in yyyy-MM-dd and
            ' "]"; the same label goes to tmpKartaNazwa and is written to the karta column on
            ' saving.
            TabPageOut.Text = "Wydanie [KPP/" & tmpKartaId & "/" & Date.Now.ToString("yyyy-MM-dd") & "]"
            tmpKartaNazwa = "KPP/" & tmpKartaId & "/" & Date.Now.ToString("yyyy-MM-dd")
        End If

    End Sub

    ''' <summary>
    ''' Writes into the card opened by the new-card button, as WydanieKartaZapisz uses tmpKartaId
    ''' and tmpKartaNazwa.
    ''' </summary>
    Private Sub ButtonSave_Click(sender As Object, e As EventArgs) Handles WydanieButtonSave.Click

        WydanieKartaZapisz()

        ' Reloading settled orders and binding the driver's orders again makes the orders just
        ' saved appear red and unticked.
        PobierzZrealizowaneZamowienia()
        DataGridZamowieniaOptima(WydanieComboKierowcy.Text)

        PobierzWydaniaDoDataGrid()

        TabPageOut.Text = "Wydanie"
        WydanieNowaKartaBtn.Text = "Nowa karta"
        WydanieNowaKartaBtn.Enabled = True
        WydanieButtonSave.Enabled = False

    End Sub
    ''' <summary>
    ''' Same save and settled-order reload as the save button, without rebinding, since the window
    ''' closes next.
    ''' </summary>
    Private Sub ButtonSaveAndClose_Click(sender As Object, e As EventArgs) Handles ButtonSaveAndClose.Click

        WydanieKartaZapisz()

        PobierzZrealizowaneZamowienia()

        WydanieNowaKartaBtn.Text = "Nowa karta"
        WydanieNowaKartaBtn.Enabled = True
        WydanieButtonSave.Enabled = False

        Me.Close()

    End Sub

    Private Function WydanieKartaNowa() As Integer
        Dim retVal As Integer = -1

        Dim sqlQuerry As String = String.Format("INSERT INTO Karta (auto1,dataKarta) VALUES ('{0}',GETDATE()); SELECT @@IDENTITY", "test")
        Dim tmpTable As DataTable = sqlRozliczenia.querryDataTable(sqlQuerry)
        If tmpTable.Rows.Count > 0 Then
            ' -1 is returned only when no row comes back, because Integer.TryParse sets the result
            ' to 0 when parsing fails, so an empty identity gives 0.
            If Integer.TryParse(tmpTable.Rows(0).Item(0).ToString, retVal) Then
            End If
        End If

        Return retVal
    End Function

    ''' <summary>
    ''' Each field is written with its own UPDATE, then one row per ticked order and per item is
    ''' inserted; a failed insert only shows a message, and the function returns True in every case.
    ''' </summary>
    Private Function WydanieKartaZapisz() As Boolean

        'dane do karty
        KartaAktualizuj(tmpKartaId, "auto1", WydanieComboBoxAuta.Text, GetType(String))
        KartaAktualizuj(tmpKartaId, "auto2", WydanieComboBoxNaczepa.Text, GetType(String))
        KartaAktualizuj(tmpKartaId, "kierowca", WydanieComboKierowcy.Text, GetType(String))
        KartaAktualizuj(tmpKartaId, "dataOptima", WydanieDataWystawienia.Value.ToString("yyyy-MM-dd"), GetType(String))
        ' Decimal columns are written with a dot separator, and text that does not parse is stored
        ' as -3 by KartaAktualizuj.
        KartaAktualizuj(tmpKartaId, "licznik1", TextBoxLicznikStart.Text, GetType(Decimal))
        KartaAktualizuj(tmpKartaId, "licznik2", TextBoxLicznikKoniec.Text, GetType(Decimal))
        KartaAktualizuj(tmpKartaId, "licznik3", TextBoxLicznikDostawyOdZerowania.Text, GetType(Decimal))
        KartaAktualizuj(tmpKartaId, "suma", TextBoxLicznikWylanych.Text, GetType(Decimal))
        KartaAktualizuj(tmpKartaId, "roznica", TextBoxLicznikRoznica.Text, GetType(Decimal))
        KartaAktualizuj(tmpKartaId, "karta", tmpKartaNazwa, GetType(String))

        ' Every ticked order is linked to the card with its order id and its full number in
        ' value2, whether or not it was already on another card.
        Dim tmpRows As Integer = WydanieDgOptimaZamowienia.Rows.Count - 1
        For i As Integer = 0 To tmpRows
            Dim tmpVal As Boolean = WydanieDgOptimaZamowienia("select", i).Value
            If tmpVal = True Then

                Dim tmpTraId As Integer = WydanieDgOptimaZamowienia("TrN_TrNId", i).Value
                Dim tmpTRN_Numerpelny As String = WydanieDgOptimaZamowienia("TRN_Numerpelny", i).Value

                Dim sqlQuerry As String = String.Format("INSERT INTO KartaZamowienie (idKarta,idOptimaZamowienie,value2) VALUES ({0},{1},'{2}'); SELECT @@IDENTITY", tmpKartaId, tmpTraId, Replace(tmpTRN_Numerpelny, "'", "''"))
                If Not sqlRozliczenia.querryOnly(sqlQuerry, 0) Then
                    MessageBox.Show("Blad sql 1221")
                End If

            End If
        Next

        Dim tmpPozycje As Integer = WydanieDgPozycje.Rows.Count - 1
        For i As Integer = 0 To tmpPozycje
            ' The grid's placeholder row for new entries holds no item and is not written.
            If WydanieDgPozycje.Rows(i).IsNewRow Then
                Continue For
            End If

            ' odbiorcaId is written as 0 for every item, as nothing in this method changes it.
            Dim tmpKontrahentId As Integer = 0
            Dim tmpOperacja As Integer = 0
            Dim tmpIlosc As Decimal = WydanieDgPozycje.Item("ilosc", i).Value
            Dim tmpUwagi As String = WydanieDgPozycje.Item("uwagi", i).Value
            Dim tmpTowarID As Integer = WydanieDgPozycje.Item("towarIdlocal", i).Value
            Dim pCell As DataGridViewComboBoxCell = CType(WydanieDgPozycje.Item("towar", i), DataGridViewComboBoxCell)
            ' A product left empty or not in the list is written as 0, as the operation is.
            Dim pItem1 As New PetroItem("", 0, 0)
            ' The product is matched by display text and the first match wins, so its Value2
            ' becomes towarId and its Value1 towarIdT.
            For Each pItem As PetroItem In pCell.Items
                If pItem.Text = pCell.Value Then
                    pItem1 = pItem
                    Exit For
                End If
            Next

            ' The operation text, such as the "Faktura" set when fetching, is turned into the
            ' Value1 of the matching item; without a match operacjaId stays 0.
            Dim pCell2 As DataGridViewComboBoxCell = CType(WydanieDgPozycje.Item("wydanie", i), DataGridViewComboBoxCell)
            For Each pItem As PetroItem In pCell2.Items
                If pItem.Text = pCell2.Value Then
                    tmpOperacja = pItem.Value1
                    Exit For
                End If
            Next

            ' The quantity is printed with the current culture and a comma is swapped for a dot,
            ' so 12,5 is written as 12.5; apostrophes in the note are doubled.
            Dim tmpQuerry As String = String.Format("INSERT INTO KartaPozycje (kartaId,odbiorcaId,ilosc,towarId,towarIdT,uwagi,operacjaId) VALUES ({0},{1},{2},{3},{4},'{5}',{6}); SELECT @@IDENTITY", tmpKartaId, tmpKontrahentId, tmpIlosc.ToString.Replace(",", "."), pItem1.Value2, pItem1.Value1, Replace(tmpUwagi, "'", "''"), tmpOperacja)
            If Not sqlRozliczenia.querryOnly(tmpQuerry, 0) Then
                MessageBox.Show("Blad sql 1226")
            End If

        Next

        ' After saving, the item grid and the start, end and difference meters are reset, while
        ' the two other meter boxes keep their text.
        WydanieDgPozycje.Rows.Clear()

        TextBoxLicznikStart.Text = "0"
        TextBoxLicznikKoniec.Text = "0"

        TextBoxLicznikRoznica.Text = "0"

        Return True
    End Function

    ''' <summary>
    ''' Deletes the card, its items and its order links by card id; the query results are not
    ''' checked and True is always returned.
    ''' </summary>
    Private Function WydanieKartaUsun(KartaId As Integer) As Boolean

        sqlRozliczenia.querryOnly("DELETE FROM Karta WHERE id = " & KartaId, 0)
        sqlRozliczenia.querryOnly("DELETE FROM KartaPozycje WHERE kartaId = " & KartaId, 0)
        sqlRozliczenia.querryOnly("DELETE FROM KartaZamowienie WHERE idKarta = " & KartaId, 0)

        Return True
    End Function

    ''' <summary>
    ''' Builds one UPDATE for one card column: strings are quoted with apostrophes doubled, decimals
    ''' are parsed and rewritten with a dot, and other types go in as given. The column name is put
    ''' in unquoted, so callers pass fixed names only.
    ''' </summary>
    Private Function KartaAktualizuj(KartaId As Integer, column As String, value As String, valueType As Type) As Boolean
        Dim sqlQuerry As String

        Select Case valueType
            Case GetType(String)
                value = "'" & Replace(value, "'", "''") & "'"
            Case GetType(Decimal)
                Dim tmpNumer As Decimal = -2
                If Decimal.TryParse(value, tmpNumer) Then
                    ' Decimal.ToString follows the current culture, so under a comma culture
                    ' "1234,5" parses and prints as 1234,5 and is turned into 1234.5 here.
                    value = tmpNumer.ToString
                    If value.Contains(",") Then
                        value = value.Replace(",", ".")
                    End If
                Else
                    ' Text that does not parse, such as "abc", is stored as -3, so -3 in a Karta
                    ' number column marks bad input.
                    value = -3
                End If

        End Select

        ' Only the value goes through the {0} placeholder; the column name and card id are joined
        ' into the format string before it.
        sqlQuerry = String.Format("UPDATE Karta SET " & column & "={0} WHERE id=" & KartaId, value)
        Return sqlRozliczenia.querryOnly(sqlQuerry, 0)
    End Function

#End Region

    ''' <summary>
    ''' Red text warns that the start meter is not numeric, which would make the difference
    ''' calculation show an error.
    ''' </summary>
    Private Sub TextBoxLicznikStart_TextChanged(sender As Object, e As EventArgs) Handles TextBoxLicznikStart.TextChanged
        If IsNumeric(TextBoxLicznikStart.Text) Then
            TextBoxLicznikStart.ForeColor = Color.Black
        Else
            TextBoxLicznikStart.ForeColor = Color.Red
        End If
    End Sub

    Private Sub TextBoxLicznikKoniec_TextChanged(sender As Object, e As EventArgs) Handles TextBoxLicznikKoniec.TextChanged

    End Sub

    Private Sub TextBoxLicznikRoznica_TextChanged(sender As Object, e As EventArgs) Handles TextBoxLicznikRoznica.TextChanged

    End Sub

    Private Sub TextBoxLicznikWylanych_TextChanged(sender As Object, e As EventArgs) Handles TextBoxLicznikWylanych.TextChanged

    End Sub

    Private Sub TextBoxLicznikDostawyOdZerowania_TextChanged(sender As Object, e As EventArgs) Handles TextBoxLicznikDostawyOdZerowania.TextChanged

    End Sub

    Private Sub ButtonOpenFile_Click(sender As Object, e As EventArgs) Handles ButtonOpenFile.Click
        Dim tmpDialog As New OpenFileDialog

        tmpDialog.ShowDialog()
    End Sub

    ''' <summary>
    ''' A new date range reloads the orders and rebinds with no driver, so every order shows even
    ''' while a driver is picked.
    ''' </summary>
    Private Sub dateStart_ValueChanged(sender As Object, e As EventArgs) Handles WydanieDateStart.ValueChanged
        If tmpMainLoaded = True Then
            PobierzZamowieniaOptima()
            DataGridZamowieniaOptima()
        End If
    End Sub

    Private Sub dateEnd_ValueChanged(sender As Object, e As EventArgs) Handles WydanieDateEnd.ValueChanged
        If tmpMainLoaded = True Then
            PobierzZamowieniaOptima()
            DataGridZamowieniaOptima()
        End If
    End Sub
    Private Sub ToolStripSettings_Click(sender As Object, e As EventArgs) Handles ToolStripSettings.Click

        Dim tmpSetFrm As New frmSettings
        tmpSetFrm.ShowDialog()
        tmpSetFrm = Nothing

    End Sub

    Private Sub ToolStripData_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles ToolStripData.ItemClicked

    End Sub

    ''' <summary>
    ''' Ticks every row, including orders already on a card that started unticked.
    ''' </summary>
    Private Sub ZaznaczWszystkoCTRLAToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ZaznaczWszystkoCTRLAToolStripMenuItem.Click
        For Each vRow As DataGridViewRow In WydanieDgOptimaZamowienia.Rows
            vRow.Cells("select").Value = True
        Next
    End Sub

    Private Sub ButtonSumarize_Click(sender As Object, e As EventArgs) Handles WydanieSumujBtn.Click
        dgPozycjaPolicz()
    End Sub

    ''' <summary>
    ''' The grid reuses one editing ComboBox, so the handler is removed before it is added;
    ''' otherwise it would be attached again on each edit and run several times per choice.
    ''' </summary>
    Private Sub dgPozycja_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles WydanieDgPozycje.EditingControlShowing
        If IsNothing(WydanieDgPozycje.Columns("towar").Index) Then
            Exit Sub
        End If


        If WydanieDgPozycje.CurrentCell.ColumnIndex = WydanieDgPozycje.Columns("towar").Index Then
            Dim pCombo As ComboBox = CType(e.Control, ComboBox)
            If pCombo IsNot Nothing Then
                RemoveHandler pCombo.SelectionChangeCommitted, AddressOf ComboBoxPozycja_SelectionChangeCommitted
                AddHandler pCombo.SelectionChangeCommitted, AddressOf ComboBoxPozycja_SelectionChangeCommitted
            End If
        End If
    End Sub

    ''' <summary>
    ''' A chosen product with Value1 above 0 marks the row's quantity red, which leaves it out of
    ''' dgPozycjaPolicz; a product added while fetching has Value1 -1 and stays counted.
    ''' </summary>
    Private Sub ComboBoxPozycja_SelectionChangeCommitted(sender As Object, e As EventArgs)
        Dim pCombo As ComboBox = CType(sender, ComboBox)
        Dim pItem As PetroItem = CType(pCombo.SelectedItem, PetroItem)

        If pItem.Value1 > 0 Then
            WydanieDgPozycje("ilosc", WydanieDgPozycje.CurrentCell.RowIndex).Style.ForeColor = Color.Red
        Else
            WydanieDgPozycje("ilosc", WydanieDgPozycje.CurrentCell.RowIndex).Style.ForeColor = Color.Black
        End If

        dgPozycjaPolicz()
    End Sub

    ''' <summary>
    ''' Sums the quantities that are not red; an empty quantity cell counts as 0.
    ''' </summary>
    Private Sub dgPozycjaPolicz()
        Dim tmpAmount As Decimal = 0

        For i As Integer = 0 To (WydanieDgPozycje.Rows.Count - 1)
            If WydanieDgPozycje("ilosc", i).Style.ForeColor = Color.Red Then
                Continue For
            End If
            tmpAmount += WydanieDgPozycje("ilosc", i).Value
        Next

        ' Same formula as after loading items, but quantities shown in red are left out of the
        ' sum; non-numeric meter text shows the message, as there.
        Try
            TextBoxLicznikRoznica.Text = (TextBoxLicznikKoniec.Text - TextBoxLicznikStart.Text) - tmpAmount
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub WydanieDgPozycje_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles WydanieDgPozycje.DataError
    End Sub

    ''' <summary>
    ''' Deletes the selected card after a Yes answer; the card list is reloaded from Karta whatever
    ''' the answer.
    ''' </summary>
    Private Sub UsunCTRLDELToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UsunCTRLDELToolStripMenuItem.Click
        Dim tmpID As Integer = 0
        If dgKartyWydan.SelectedRows.Count > 0 Then
            tmpID = dgKartyWydan.SelectedRows(0).Cells("id").Value
        Else
            MessageBox.Show("Wybierz karte do usuniecia")
            Exit Sub
        End If

        If MessageBox.Show("Czy usunac karte " & tmpID.ToString & " ?", "", MessageBoxButtons.YesNo) = DialogResult.Yes Then
            WydanieKartaUsun(tmpID)
        End If

        dgKartyWydan.DataSource = sqlRozliczenia.querryDataTable("SELECT * FROM Karta")
        dgKartyWydan.Refresh()
    End Sub

    Private Sub dgKartyWydan_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgKartyWydan.CellContentClick

    End Sub

    ''' <summary>
    ''' Shows the items and order links of the selected card; a DBNull id is treated as 0.
    ''' </summary>
    Private Sub dgKartyWydan_SelectionChanged(sender As Object, e As EventArgs) Handles dgKartyWydan.SelectionChanged
        Dim clmnName As String = "id"
        If dgKartyWydan.SelectedRows.Count > 0 Then
            Dim rowId As Integer = IIf(IsDBNull(dgKartyWydan.Item(clmnName, dgKartyWydan.SelectedCells(0).RowIndex).Value), 0, dgKartyWydan.Item(clmnName, dgKartyWydan.SelectedCells(0).RowIndex).Value)
            dgKartyWydanPozycje.DataSource = sqlRozliczenia.querryDataTable("SELECT * FROM KartaPozycje WHERE kartaId = " & rowId)
            dgKartyWydanieZamowienie.DataSource = sqlRozliczenia.querryDataTable("SELECT * FROM KartaZamowienie WHERE idKarta = " & rowId)
        End If
    End Sub

    Private Sub PobierzDaneToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PobierzDaneToolStripMenuItem.Click
        PobierzWydaniaDoDataGrid()
    End Sub

    ''' <summary>
    ''' Runs whenever a cell is painted, so the red marks follow tmpListZamowienia as soon as it is
    ''' reloaded and the grid repaints.
    ''' </summary>
    Private Sub WydanieDgOptimaZamowienia_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles WydanieDgOptimaZamowienia.CellFormatting
        If WydanieDgOptimaZamowienia.Columns(e.ColumnIndex).Name = "TRN_Numerpelny" Then
            Dim tmpZamowienie As String = WydanieDgOptimaZamowienia.Item(e.ColumnIndex, e.RowIndex).Value

            If tmpListZamowienia.Contains(tmpZamowienie) Then
                WydanieDgOptimaZamowienia.Item(e.ColumnIndex, e.RowIndex).Style.ForeColor = Color.Red
            Else
                WydanieDgOptimaZamowienia.Item(e.ColumnIndex, e.RowIndex).Style.ForeColor = Color.Black
            End If

        End If
    End Sub

    ''' <summary>
    ''' Shows the items of the selected order in the preview grid with the same stored procedure
    ''' used when fetching items.
    ''' </summary>
    Private Sub WydanieDgOptimaZamowienia_SelectionChanged(sender As Object, e As EventArgs) Handles WydanieDgOptimaZamowienia.SelectionChanged

        Dim clmnName As String = "TrN_TrNId"


        ' The preview query is skipped while the item tab is open and while the window is disposed.
        If Disposing OrElse TabControlWydaniePozycje.SelectedTab.Name = "TabPageWydaniePozycje" Then
            Exit Sub
        End If

        If WydanieDgOptimaZamowienia.SelectedRows.Count > 0 Then
            ' A DBNull order id is turned into 0, and the stored procedure is still called with
            ' it.
            Dim rowId As Integer = IIf(IsDBNull(WydanieDgOptimaZamowienia.Item(clmnName, WydanieDgOptimaZamowienia.SelectedCells(0).RowIndex).Value), 0, WydanieDgOptimaZamowienia.Item(clmnName, WydanieDgOptimaZamowienia.SelectedCells(0).RowIndex).Value)

            Dim sqlQuerry As String = "exec CDN.PobierzTraElem " & rowId.ToString
            WydanieDgPozycjePodglad.DataSource = sqlOptima.querryDataTable(sqlQuerry)
        End If


    End Sub

    Private Sub WydanieDgPozycjePodglad_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles WydanieDgPozycjePodglad.CellContentClick

    End Sub
End Class
