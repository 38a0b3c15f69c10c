' Loads goods-receipt documents (type 307 in CDN.TraNag) for a fixed date range into
' tmpDtPrzyjecia, then binds them to InDataGridPrzyjeciaPz with an added checkbox column.
' InPobierzPrzyjeciaOptima must run before InDataGridPzPrzygotuj, since the latter binds whatever
' table the former left in tmpDtPrzyjecia. The grid handlers share dictColumns, which decides both
' which columns are shown and their header captions. PetroItem is a small text-plus-two-integers
' holder whose ToString returns its text.
Imports Microsoft.VisualBasic.Logging
Imports System.Data.SqlClient
Imports System.Security.Permissions
Imports xenix.sql
Imports xenix.form.ui
Imports xenix.log
Imports xenix.external
Imports System.Xml.Serialization.XmlAttributeEventArgs
Imports xenix
Imports System.Drawing.Printing
Imports System.Drawing.Text
Imports xenix.form
Imports ElneTec.V_KartyRabatowe

Partial Public Class frmLorlaroRozliczeniaPaliwa
    ''' <summary>
    ''' Each column named as a key in dictColumns is shown, and its header is replaced by the mapped
    ''' value unless that value is empty. Every other column is hidden, so a column generated from a
    ''' new data source stays invisible until dictColumns gets its name.
    ''' </summary>
    Private Sub WydanieDgPozycjePodglad_DataSourceChanged(sender As Object, e As EventArgs) Handles WydanieDgPozycjePodglad.DataSourceChanged
        'ustaw widocznosc kolumn
        For col As Integer = 0 To WydanieDgPozycjePodglad.Columns.Count - 1
            Dim colName = String.Empty
            If dictColumns.ContainsKey(WydanieDgPozycjePodglad.Columns(col).Name.ToString) Then
                colName = dictColumns(WydanieDgPozycjePodglad.Columns(col).Name)
                If colName.Length > 0 Then
                    'Rename
                    WydanieDgPozycjePodglad.Columns(col).HeaderText = colName
                End If
                WydanieDgPozycjePodglad.Columns(col).Visible = True
            Else
                WydanieDgPozycjePodglad.Columns(col).Visible = False
            End If
        Next

        WydanieDgPozycjePodglad.Refresh()
    End Sub

#Region "Przyjecza Optima"

    Private Sub InPobierzPrzyjeciaOptima()

        ' Both bounds are substituted as text into Convert(DATETIME, ..., 120), so they must keep
        ' the yyyy-mm-dd hh:mi:ss form that style 120 reads.
        Dim dataOd As String = "2023-01-01 00:00:00"
        Dim dataDo As String = "2023-06-30 23:59:59"

        'Pobierz całe PZ 
        Dim sqlTxt As String = vbLf & "                                         " &
                                         "SELECT TrN_TrNId, TRN_Numerpelny, TrN_NumerString, TrN_NumerNr, TrN_Anulowany, TRN_Numerobcy, TRN_Dataope, TRN_Datawys, TrN_DataDok, MAG_Symbol, " &
                                         "Trn_PodNazwa1 + SPACE(SIGN(LEN(Trn_PodNazwa2))) + Trn_PodNazwa2 + SPACE(SIGN(LEN(Trn_PodNazwa3))) + Trn_PodNazwa3 AS TRN_Podnazwa, " &
                                         "TrN_PodNipE, TrN_PodNipKraj, REPLACE(TrN_PodNipE, '-', '') AS TrN_PodNip, " &
                                         "Trn_OdbNazwa1 + SPACE(SIGN(LEN(Trn_OdbNazwa2))) + Trn_OdbNazwa2 + SPACE(SIGN(LEN(Trn_OdbNazwa3))) + Trn_OdbNazwa3 AS TRN_Odbnazwa, " &
                                         "TRN_Podmiasto, " &
                                         "TrN_RazemNetto, TrN_ZwrID, TrN_Rodzaj, TrN_Bufor, TrN_VaNId, TrN_DekId, TrN_TS_Export, TrN_StatusInt, TrN_ZwroconoCalaIlosc, TrN_OFFExportMag, TrN_ISNID, TrN_Korekta, " &
                                         "TRN_Offprawodoanulowania, TrN_MagZrdId, TrN_PreDekId, TrN_Sent " &
                                         "FROM CDN.TraNag A" & vbLf &
                                         "LEFT OUTER JOIN CDN.Kategorie B ON B.KAT_Katid = A.TRN_Katid" & vbLf &
                                         "LEFT OUTER JOIN CDN.Magazyny C ON C.MAG_Magid = A.TRN_Magzrdid" & vbLf &
                                         "LEFT OUTER JOIN CDN.PodmiotyView Pod ON Pod.Pod_PodId = A.TrN_PodId AND A.Trn_PodmiotTyp = Pod.Pod_PodmiotTyp" & vbLf &
                                         "LEFT OUTER JOIN CDN.PodmiotyView Odb ON Odb.Pod_PodId = A.TrN_OdbId AND A.Trn_OdbiorcaTyp = Odb.Pod_PodmiotTyp" & vbLf &
                                         "WHERE ((TrN_TypDokumentu = 307) AND ((TrN_DataOpe BETWEEN Convert(DATETIME,'[DATA_START]',120) AND Convert(DATETIME,'[DATA_END]',120))))" & vbLf &
                                         "ORDER BY TrN_NumerString, TrN_NumerNr, TrN_Anulowany" & vbLf &
                                         "                                     "


        ' The placeholders are plain text markers in the query. Each is replaced once here, so the
        ' order of the two calls does not matter.
        sqlTxt = sqlTxt.Replace("[DATA_END]", dataDo)
        sqlTxt = sqlTxt.Replace("[DATA_START]", dataOd)


        ' The result replaces tmpDtPrzyjecia, which InDataGridPzPrzygotuj later binds to the grid.
        tmpDtPrzyjecia = sqlOptima.querryDataTable(sqlTxt)

    End Sub

    Private Sub InDataGridPzPrzygotuj()

        ' Nothing is bound unless tmpViewOptima already has columns.
        If Not tmpViewOptima.Columns.Count > 0 Then
            Return
        End If
        ' The checkbox column is added only if missing, so repeated calls do not stack duplicate
        ' "select" columns. It is still subject to the dictColumns visibility rule and stays
        ' hidden unless "select" is a key there.
        If Not InDataGridPrzyjeciaPz.Columns.Contains("select") Then

            Dim columnCheck As New DataGridViewCheckBoxColumn
            columnCheck.HeaderText = "..."
            columnCheck.Name = "select"
            columnCheck.ValueType = GetType(Boolean)
            InDataGridPrzyjeciaPz.Columns.Add(columnCheck)


        End If

        InDataGridPrzyjeciaPz.DataSource = tmpDtPrzyjecia
        InDataGridPrzyjeciaPz.Refresh()

        InDataGridPrzyjeciaPz.AlternatingRowsDefaultCellStyle.BackColor = Color.AntiqueWhite
    End Sub

    Private Sub InDataGridPrzyjeciaPz_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles InDataGridPrzyjeciaPz.CellContentClick

    End Sub

    ''' <summary>
    ''' The handler runs on both DataSourceChanged and DataBindingComplete, so visibility and
    ''' captions are reapplied after the bound columns have been generated.
    ''' </summary>
    Private Sub InDataGridPrzyjeciaPz_DataSourceChanged(sender As Object, e As EventArgs) Handles InDataGridPrzyjeciaPz.DataSourceChanged, InDataGridPrzyjeciaPz.DataBindingComplete
        For col As Integer = 0 To InDataGridPrzyjeciaPz.Columns.Count - 1

            Dim colName = String.Empty
            If dictColumns.ContainsKey(Me.InDataGridPrzyjeciaPz.Columns(col).Name.ToString) Then
                colName = dictColumns(InDataGridPrzyjeciaPz.Columns(col).Name)
                If colName.Length > 0 Then
                    'Rename
                    Me.InDataGridPrzyjeciaPz.Columns(col).HeaderText = colName
                End If
                Me.InDataGridPrzyjeciaPz.Columns(col).Visible = True
            Else
                Me.InDataGridPrzyjeciaPz.Columns(col).Visible = False
            End If
        Next

        Me.InDataGridPrzyjeciaPz.Refresh()
    End Sub

#End Region

    Private Sub OutPanelData_Paint(sender As Object, e As PaintEventArgs) Handles OutPanelData.Paint

    End Sub
End Class

''' <summary>
''' Pairs a display text with two integer values for use as a combo-cell item.
''' </summary>
Public Class PetroItem


    Public Sub New(text As String, value1 As Integer, value2 As Integer)
        Me.Text = text
        Me.Value1 = value1
        Me.Value2 = value2
    End Sub

    Public Property Text As String
    Public Property Value1 As Integer
    Public Property Value2 As Integer

    ' The grid's combo cells show and store this text (Mono ignores their DisplayMember).
    Public Overrides Function ToString() As String
        Return Text
    End Function

End Class
