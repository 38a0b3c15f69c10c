Imports System.IO
Imports System.Threading
Imports DgvFilterPopup
Imports xenix
Imports xenix.log
Imports xenix.net.wget
Imports xenix.sql
Imports xenix.strings

Partial Public Class frmLorlaroRozliczeniaPaliwa
    ''' <summary>
    ''' Keys are column names produced by the queries, such as Attr_45, Usr_Column4 and TrE_Lp.
    ''' Values are their display captions. Captions may repeat under different keys, as "Data" and
    ''' "NIP" do.
    ''' </summary>
    Private Sub PrepareDictonary()
        dictColumns.Add("select", "...")
        dictColumns.Add("TRN_Numerpelny", "Dokument")
        dictColumns.Add("TRN_Numerobcy", "Numer obcy")
        dictColumns.Add("Knt_OdbKod", "Odbiorca")
        dictColumns.Add("Attr_45", "Data")
        dictColumns.Add("Usr_Column4", "Adres")
        dictColumns.Add("Attr_14", "Kierowca")
        dictColumns.Add("Attr_15", "Ciągnik")
        dictColumns.Add("Usr_Column6", "Opis")
        dictColumns.Add("Usr_Column9", "Handlowiec")
        dictColumns.Add("Usr_Column5", "Cena")
        dictColumns.Add("Usr_Column1", "NIP")
        dictColumns.Add("Usr_Column8", "Towar")

        ' This group holds header columns for documents with a supplier (TRN_Podnazwa), a net
        ' total and a warehouse symbol.
        dictColumns.Add("TRN_Podnazwa", "Dostawca")
        dictColumns.Add("TrN_DataDok", "Data")
        dictColumns.Add("TrN_RazemNetto", "Razem Netto")
        dictColumns.Add("TrN_PodNip", "NIP")
        dictColumns.Add("MAG_Symbol", "Magazyn")
        dictColumns.Add("TRN_Podmiasto", "Miasto")

        ' This group holds line-item columns, all prefixed TrE_.
        dictColumns.Add("TrE_Lp", "Lp.")
        dictColumns.Add("TrE_TwrKod", "Kod towaru")
        dictColumns.Add("TrE_IloscJM", "Ilość")
        dictColumns.Add("TrE_JmZ", "Jm. Z")
        dictColumns.Add("TrE_Jm", "Jm. S")
        dictColumns.Add("TrE_TwrNazwa", "Nazwa towaru")
        dictColumns.Add("TrE_KodCN", "Kod CN")
        dictColumns.Add("TrE_Stawka", "VAT")
        dictColumns.Add("TrE_WartoscZakupuWylicz", "Wartość zakupu")

    End Sub

    ''' <summary>
    ''' Order matters here: the date pickers are set first because PobierzZamowieniaOptima reads
    ''' them. The combo boxes are filled before the orders are loaded. The orders grid is bound at
    ''' the end, once the table has been built. CheckUpdates runs last, after every grid has its
    ''' data.
    ''' </summary>
    Private Sub frmLorlaroRozliczeniaPaliwa_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        WydanieDataWystawienia.Value = DateTime.Now
        ' If assigning either saved date throws, both pickers fall back to the current moment.
        ' That moment is also written back to the settings, so the next load reads a value that
        ' was already accepted.
        Try
            WydanieDateEnd.Value = My.Settings.RozliczeniaPaliwaDataDo
            WydanieDateStart.Value = My.Settings.RozliczeniaPaliwaDataOd
        Catch ex As Exception
            WydanieDateEnd.Value = DateTime.Now
            WydanieDateStart.Value = DateTime.Now
            My.Settings.RozliczeniaPaliwaDataDo = DateTime.Now
            My.Settings.RozliczeniaPaliwaDataOd = DateTime.Now
            My.Settings.Save()
        End Try

        Try
            ' The comparison includes the time of day. An end value of today at 00:00 is already
            ' earlier than Now, so it moves to the last day of the current month, at midnight.
            If Date.Now > WydanieDateEnd.Value Then WydanieDateEnd.Value = DataLastDayOfMonth(DateTime.Now)
        Catch ex As Exception
        End Try

        ' The wait dialog stays open from here until after the orders grid is bound.
        sqlOptima.DialogWaitShow()
        PrepareDictonary()

        ' The filter manager is attached to the grid before DataSource is assigned.
        _filterManager = New DgvFilterManager(WydanieDgOptimaZamowienia)

        PobierzKierowcowComboBox()
        PobierzAutaComboBox()
        PobierzNaczepyComboBox()
        PrzygotujWydaniePozycjeZamowienia()

        PobierzZrealizowaneZamowienia()
        ' This replaces tmpViewOptima with a new table, so it must run before the assignment to
        ' DataSource below. Otherwise the grid would show the previous object.
        PobierzZamowieniaOptima()
        DataGridZamowieniaOptima("")

        ToolStripData.Visible = False

        WydanieDgOptimaZamowienia.DataSource = tmpViewOptima
        WydanieNowaKartaBtn.Text = "Nowa karta"
        sqlOptima.DialogWaitClose()

        tmpMainLoaded = True


        Me.Activate()

        PobierzWydaniaDoDataGrid()
        PrzygotujPrzyjeciePozycje()

        Me.dgKartyWydanPozycje.AlternatingRowsDefaultCellStyle.BackColor = Color.AntiqueWhite

        ' The receipts grid is bound directly to every row of the Przyjecie table.
        dgKartyPrzyjec.DataSource = sqlRozliczenia.querryDataTable("SELECT * FROM Przyjecie")

        Me.dgKartyPrzyjec.AlternatingRowsDefaultCellStyle.BackColor = Color.AntiqueWhite

        InPobierzPrzyjeciaOptima()
        InDataGridPzPrzygotuj()

        CheckUpdates()
    End Sub

    ''' <summary>
    ''' Ctrl+1 to Ctrl+9 move focus to the date, driver, vehicle, trailer and counter fields, in
    ''' that order.
    ''' </summary>
    Private Sub frmLorlaroRozliczeniaPaliwa_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If (e.KeyCode And Not Keys.Modifiers) = Keys.D1 AndAlso e.Modifiers = Keys.Control Then
            WydanieDataWystawienia.Select()
        End If

        If (e.KeyCode And Not Keys.Modifiers) = Keys.D2 AndAlso e.Modifiers = Keys.Control Then
            WydanieComboKierowcy.Select()
        End If

        If (e.KeyCode And Not Keys.Modifiers) = Keys.D3 AndAlso e.Modifiers = Keys.Control Then
            WydanieComboBoxAuta.Select()
        End If

        If (e.KeyCode And Not Keys.Modifiers) = Keys.D4 AndAlso e.Modifiers = Keys.Control Then
            WydanieComboBoxNaczepa.Select()
        End If

        If (e.KeyCode And Not Keys.Modifiers) = Keys.D5 AndAlso e.Modifiers = Keys.Control Then
            TextBoxLicznikStart.Select()
        End If

        If (e.KeyCode And Not Keys.Modifiers) = Keys.D6 AndAlso e.Modifiers = Keys.Control Then
            TextBoxLicznikKoniec.Select()
        End If

        If (e.KeyCode And Not Keys.Modifiers) = Keys.D7 AndAlso e.Modifiers = Keys.Control Then
            TextBoxLicznikRoznica.Select()
        End If

        If (e.KeyCode And Not Keys.Modifiers) = Keys.D8 AndAlso e.Modifiers = Keys.Control Then
            TextBoxLicznikWylanych.Select()
        End If

        If (e.KeyCode And Not Keys.Modifiers) = Keys.D9 AndAlso e.Modifiers = Keys.Control Then
            TextBoxLicznikDostawyOdZerowania.Select()
        End If

        ' Shift+F10 toggles the hidden ToolStripData, which Load hides.
        If (e.KeyCode And Not Keys.Modifiers) = Keys.F10 AndAlso e.Modifiers = Keys.Shift Then
            If ToolStripData.Visible Then
                ToolStripData.Visible = False
            Else
                ToolStripData.Visible = True
            End If
        End If

        ' F2, F6 and F9 test KeyCode alone, so they also fire with Ctrl, Shift or Alt held.
        If e.KeyCode = Keys.F2 Then
            If WydanieNowaKartaBtn.Enabled Then
                ' The click handler is called with Nothing as its EventArgs, so it must not use e.
                ButtonNowaKarta_Click(Me, Nothing)
            End If
        End If

        If e.KeyCode = Keys.F6 Then
            ' F6 clears the items and resets the quantity header before reloading. F9 below only
            ' clears the items and resets the header.
            WydanieDgPozycje.Rows.Clear()
            WydanieDgPozycje.Columns("ilosc").HeaderText = "Ilość"
            ButtonPobierzPozycjeZamowien_Click(Me, Nothing)
        End If

        If e.KeyCode = Keys.F9 Then
            WydanieDgPozycje.Rows.Clear()
            WydanieDgPozycje.Columns("ilosc").HeaderText = "Ilość"
        End If
    End Sub

    ''' <summary>
    ''' The saved pickers are what Load restores on the next start. Without this, the date range
    ''' would reset to whatever the settings held before.
    ''' </summary>
    Private Sub frmLorlaroRozliczeniaPaliwa_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        My.Settings.RozliczeniaPaliwaDataDo = WydanieDateEnd.Value
        My.Settings.RozliczeniaPaliwaDataOd = WydanieDateStart.Value
        My.Settings.Save()

    End Sub

    Private Sub frmLorlaroRozliczeniaPaliwa_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

    End Sub

    ''' <summary>
    ''' A file named NoUpgrade.bin in the application folder skips the check entirely. Any exception
    ''' from the checker is logged and treated as "no upgrade".
    ''' </summary>
    Public Sub CheckUpdates()
        If File.Exists(My.Application.Info.DirectoryPath & "\NoUpgrade.bin") Then
            Exit Sub
        End If
        Dim upgradeFound As Boolean = False
        Dim t1 As New DataTable
        Dim e1 As New Exception
        Dim UpgradeFileUrl = "https://updates.example/upgrades/_xenix.upgrade.file.exe"
        Try
            Dim up As New upgrade
            upgradeFound = up.RunCheckUpgrade(My.Application.Info.AssemblyName & ".exe", My.Application.Info.Version.ToString(), t1, e1)
        Catch ex As Exception
            log.dodaj(ex)
            upgradeFound = False
        End Try

        If upgradeFound Then
            ' The package address is the third column of the first row that RunCheckUpgrade put
            ' into t1.
            Dim UpgradeUrl = t1.Rows(0).Item(2).ToString()
            ' Each download dialog is modal. The package is fetched first, then the upgrader
            ' executable, both into the application folder.
            Dim f As New download_gui(UpgradeUrl, My.Application.Info.DirectoryPath & "\", True)
            f.ShowDialog()
            f = New download_gui(UpgradeFileUrl, My.Application.Info.DirectoryPath & "\", True)
            f.ShowDialog()
            f = Nothing
            Threading.Thread.Sleep(2000)

            ' The upgrader is started with this application's executable file name as its only
            ' argument.
            Process.Start(My.Application.Info.DirectoryPath & "\_xenix.upgrade.file.exe", My.Application.Info.AssemblyName & ".exe")
        Else
            ' When no upgrade is found, a leftover upgrader executable is removed. A failed delete
            ' is ignored, so startup continues.
            If File.Exists(My.Application.Info.DirectoryPath & "\_xenix.upgrade.file.exe") Then
                Try
                    File.Delete(My.Application.Info.DirectoryPath & "\_xenix.upgrade.file.exe")
                Catch ex As Exception

                End Try

            End If
        End If
    End Sub

    ''' <summary>
    ''' The time of day is dropped. Any moment in a month maps to midnight on its first day.
    ''' </summary>
    Public Function DataFirstDayOfMonth(sourceDate As Date) As Date
        Dim firstDayOfMonth As New DateTime(sourceDate.Year, sourceDate.Month, 1)
        Return firstDayOfMonth
    End Function

    ' Returns the last day of the month that contains sourceDate.
    Public Function DataLastDayOfMonth(sourceDate As Date) As Date
        Dim lastDayOfMonth As DateTime = New DateTime(sourceDate.Year,
         sourceDate.Month, 1)
        ' Example: any day in February of a leap year gives 1 Feb, then 1 Mar, then 29 Feb. The
        ' result is at 00:00, not at the end of that day.
        Return lastDayOfMonth.AddMonths(1).AddDays(-1)
    End Function

    ''' <summary>
    ''' Active driver categories (KIEROWCY, level above 1) fill both the issue and receipt driver
    ''' combos from one query. Each item is a PetroItem built from the code with two zeros.
    ''' DisplayMember "Text" makes the combo show that property.
    ''' </summary>
    Private Sub PobierzKierowcowComboBox()
        tmpDtKierowcy = sqlOptima.querryDataTable("SELECT Kat_KodSzczegol AS DAt_WartoscTxt, Kat_KatID, Kat_Opis FROM CDN.Kategorie WHERE Kat_KodOgolny = 'KIEROWCY' AND Kat_Nieaktywny <> 1 AND Kat_Poziom > 1")

        WydanieComboKierowcy.Items.Clear()
        WydanieComboKierowcy.DisplayMember = "Text"
        For Each r As DataRow In tmpDtKierowcy.Rows
            WydanieComboKierowcy.Items.Add(New PetroItem(r("DAt_WartoscTxt").ToString(), 0, 0))
        Next
        ' The first item is selected only when the list is non-empty. An empty category leaves no
        ' selection.
        If WydanieComboKierowcy.Items.Count > 0 Then
            WydanieComboKierowcy.SelectedIndex = 0
        End If

        PrzyjeciaComboBoxKierowcy.Items.Clear()
        PrzyjeciaComboBoxKierowcy.DisplayMember = "Text"
        For Each r As DataRow In tmpDtKierowcy.Rows
            PrzyjeciaComboBoxKierowcy.Items.Add(New PetroItem(r("DAt_WartoscTxt").ToString(), 0, 0))
        Next
        If PrzyjeciaComboBoxKierowcy.Items.Count > 0 Then
            PrzyjeciaComboBoxKierowcy.SelectedIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' Vehicles (SAMOCHODY) are added as plain strings. Unlike the driver combos, Items are not
    ''' cleared first, so each call appends to whatever the combos already hold.
    ''' </summary>
    Private Sub PobierzAutaComboBox()
        tmpDtAuta = sqlOptima.querryDataTable("SELECT Kat_KodSzczegol AS DAt_WartoscTxt, Kat_KatID, Kat_Opis FROM CDN.Kategorie WHERE Kat_KodOgolny = 'SAMOCHODY' AND Kat_Nieaktywny <> 1 AND Kat_Poziom > 1")

        For Each r As DataRow In tmpDtAuta.Rows
            WydanieComboBoxAuta.Items.Add(r("DAt_WartoscTxt").ToString())
        Next
        If WydanieComboBoxAuta.Items.Count > 0 Then
            WydanieComboBoxAuta.SelectedIndex = 0
        End If

        For Each r As DataRow In tmpDtAuta.Rows
            PrzyjeciaComboBoxAuto.Items.Add(r("DAt_WartoscTxt").ToString())
        Next
        If PrzyjeciaComboBoxAuto.Items.Count > 0 Then
            PrzyjeciaComboBoxAuto.SelectedIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' Trailers (PRZYCZEPY) use the same filter and the same append-without-clearing pattern as the
    ''' vehicles, for the issue and receipt trailer combos.
    ''' </summary>
    Private Sub PobierzNaczepyComboBox()
        tmpDtNaczepy = sqlOptima.querryDataTable("SELECT Kat_KodSzczegol AS DAt_WartoscTxt, Kat_KatID, Kat_Opis FROM CDN.Kategorie WHERE Kat_KodOgolny = 'PRZYCZEPY' AND Kat_Nieaktywny <> 1 AND Kat_Poziom > 1")

        For Each r As DataRow In tmpDtNaczepy.Rows
            WydanieComboBoxNaczepa.Items.Add(r("DAt_WartoscTxt").ToString())
        Next
        If WydanieComboBoxNaczepa.Items.Count > 0 Then
            WydanieComboBoxNaczepa.SelectedIndex = 0
        End If

        For Each r As DataRow In tmpDtNaczepy.Rows
            PrzyjeciaComboBoxNaczepa.Items.Add(r("DAt_WartoscTxt").ToString())
        Next
        If PrzyjeciaComboBoxNaczepa.Items.Count > 0 Then
            PrzyjeciaComboBoxNaczepa.SelectedIndex = 0
        End If

    End Sub
End Class
