' Builds and fills the form's grids from query results returned as DataTables by
' sqlRozliczenia.querryDataTable. One routine gathers the order-to-card join into a list of
' strings, another binds the whole Karta table to a grid, and two more rebuild the issue and
' receipt item grids with the same column layout: a kind combo box, a decimal quantity, a goods
' combo box, two hidden id columns and a notes column. Both layout routines overwrite the shared
' tmpDtRodzajWydania and tmpDtTowar fields, so those fields hold whatever the most recent call
' loaded. A menu handler runs the order fetch and then its display, in that order.
Partial Public Class frmLorlaroRozliczeniaPaliwa

    Private Sub PobierzZrealizowaneZamowienia()
        ' The inner join keeps only KartaZamowienie rows whose idKarta matches a Karta id, so
        ' orders without a card are left out.
        tmpDtZamowienia = sqlRozliczenia.querryDataTable("SELECT kz.value2 as Optima, k.karta as Karta  FROM KartaZamowienie AS kz Join Karta AS k On kz.idKarta = k.id")
        ' The list is cleared before refilling, so repeated calls replace its contents instead of
        ' adding duplicates.
        tmpListZamowienia.Clear()
        For Each dr As DataRow In tmpDtZamowienia.Rows
            tmpListZamowienia.Add(dr("Optima").ToString)
        Next
    End Sub

    Private Sub PobierzWydaniaDoDataGrid()
        ' Binding the table directly means the grid's columns follow whatever columns Karta has,
        ' with no fixed layout.
        dgKartyWydan.DataSource = sqlRozliczenia.querryDataTable("SELECT * FROM Karta")
        dgKartyWydan.AlternatingRowsDefaultCellStyle.BackColor = Color.AntiqueWhite
        dgKartyWydan.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgKartyWydan.Refresh()
    End Sub

    Private Sub PrzygotujWydaniePozycjeZamowienia()
        ' Clearing the columns first lets this run more than once without stacking a second set of
        ' columns.
        WydanieDgPozycje.Columns.Clear()
        WydanieDgOptimaZamowienia.Columns.Clear()
        tmpDtRodzajWydania = sqlRozliczenia.querryDataTable("SELECT * FROM Wydanie")
        Dim col1 = New DataGridViewComboBoxColumn()
        col1.HeaderText = "Rodzaj wydania"
        col1.Name = "wydanie"
        col1.DisplayMember = "Text"
        For Each dr As DataRow In tmpDtRodzajWydania.Rows
            ' Each kind becomes a PetroItem built from its name and id, and the combo shows it
            ' through the Text property named in DisplayMember.
            col1.Items.Add(New PetroItem(dr("nazwa"), dr("id"), 0))
        Next
        ' With an empty Wydanie table there is no first item, so no default display text is set.
        If col1.Items.Count > 0 Then
            Dim itm As PetroItem = CType(col1.Items(0), PetroItem)
            ' NullValue only changes what an empty cell shows; the cell stays null until the user
            ' picks a kind.
            col1.DefaultCellStyle.NullValue = itm.Text
        End If
        WydanieDgPozycje.Columns.Add(col1)
        Dim col2 = New DataGridViewTextBoxColumn()
        col2.HeaderText = "Ilość"
        col2.Name = "ilosc"
        col2.DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
        ' Declaring Decimal makes the grid parse typed quantities, so text that is not a number is
        ' rejected by the grid's own validation.
        col2.ValueType = GetType(Decimal)
        col2.DefaultCellStyle.ForeColor = Color.Black
        WydanieDgPozycje.Columns.Add(col2)

        tmpDtTowar = sqlRozliczenia.querryDataTable("SELECT * FROM Towar")
        Dim col3 = New DataGridViewComboBoxColumn()
        col3.HeaderText = "Towar"
        col3.Name = "towar"
        col3.DisplayMember = "Text"
        For Each dr As DataRow In tmpDtTowar.Rows
            col3.Items.Add(New PetroItem(dr("nazwa"), dr("id"), 0))
        Next
        WydanieDgPozycje.Columns.Add(col3)
        Dim col4 = New DataGridViewTextBoxColumn()
        col4.HeaderText = "ID Towar"
        col4.Name = "towarId"
        ' Hidden columns still belong to each row, so code can read and write them by name while
        ' the user never sees them.
        col4.Visible = False
        WydanieDgPozycje.Columns.Add(col4)
        Dim col5 = New DataGridViewTextBoxColumn()
        col5.HeaderText = "ID Lokalny"
        col5.Name = "towarIdlocal"
        col5.Visible = False
        WydanieDgPozycje.Columns.Add(col5)

        Dim col6 = New DataGridViewTextBoxColumn()
        col6.HeaderText = "Uwagi"
        col6.Name = "uwagi"
        col6.Visible = True
        col6.Width = 200
        WydanieDgPozycje.Columns.Add(col6)
    End Sub

    Private Sub PrzygotujPrzyjeciePozycje()
        InDataGridPrzyjeciaPzPoz.Columns.Clear()
        ' Runs the same Wydanie query as the issue grid, so receipts offer the same kinds under a
        ' different header.
        tmpDtRodzajWydania = sqlRozliczenia.querryDataTable("SELECT * FROM Wydanie")
        Dim col1 = New DataGridViewComboBoxColumn()
        col1.HeaderText = "Rodzaj przyjecia"
        col1.Name = "wydanie"
        col1.DisplayMember = "Text"
        For Each dr As DataRow In tmpDtRodzajWydania.Rows
            col1.Items.Add(New PetroItem(dr("nazwa"), dr("id"), 0))
        Next
        If col1.Items.Count > 0 Then
            Dim itm As PetroItem = CType(col1.Items(0), PetroItem)
            col1.DefaultCellStyle.NullValue = itm.Text
        End If
        InDataGridPrzyjeciaPzPoz.Columns.Add(col1)
        Dim col2 = New DataGridViewTextBoxColumn()
        col2.HeaderText = "Ilość"
        col2.Name = "ilosc"
        col2.DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
        col2.ValueType = GetType(Decimal)
        col2.DefaultCellStyle.ForeColor = Color.Black
        InDataGridPrzyjeciaPzPoz.Columns.Add(col2)

        tmpDtTowar = sqlRozliczenia.querryDataTable("SELECT * FROM Towar")
        Dim col3 = New DataGridViewComboBoxColumn()
        col3.HeaderText = "Towar"
        col3.Name = "towar"
        col3.DisplayMember = "Text"
        For Each dr As DataRow In tmpDtTowar.Rows
            col3.Items.Add(New PetroItem(dr("nazwa"), dr("id"), 0))
        Next
        InDataGridPrzyjeciaPzPoz.Columns.Add(col3)
        Dim col4 = New DataGridViewTextBoxColumn()
        col4.HeaderText = "ID Towar"
        col4.Name = "towarId"
        col4.Visible = False
        InDataGridPrzyjeciaPzPoz.Columns.Add(col4)
        Dim col5 = New DataGridViewTextBoxColumn()
        col5.HeaderText = "ID Lokalny"
        col5.Name = "towarIdlocal"
        col5.Visible = False
        InDataGridPrzyjeciaPzPoz.Columns.Add(col5)

        Dim col6 = New DataGridViewTextBoxColumn()
        col6.HeaderText = "Uwagi"
        col6.Name = "uwagi"
        col6.Visible = True
        col6.Width = 200
        InDataGridPrzyjeciaPzPoz.Columns.Add(col6)
    End Sub

    Private Sub PobierzZamowieniaOptimaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PobierzZamowieniaOptimaToolStripMenuItem.Click
        PobierzZamowieniaOptima()
        ' Display comes after the fetch so the grid is filled from what was just loaded.
        DataGridZamowieniaOptima("")
    End Sub

    Private Sub PobierzZapisyRozliczenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PobierzZapisyRozliczenToolStripMenuItem.Click

    End Sub
End Class
