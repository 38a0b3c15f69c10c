' Holds the form's per-instance state: a logger, several DataTables and a string list, two SQL
' connectors built from separate connection strings in application settings, and a column
' dictionary. The constructor only builds the designer controls, and Dispose releases the
' designer's component container before the base form.
Partial Public Class frmLorlaroRozliczeniaPaliwa
    Dim log As New xenix.log.logi(My.Application.Info.DirectoryPath, My.Application.Info.AssemblyName, xenix.log.logi.LogTyp.LogBoth, 9999990L)

    Dim tmpViewOptima As New DataTable
    Dim tmpViewRozliczenia As New DataTable
    Dim tmpDtKierowcy As New DataTable("OptimaKierowca")
    Dim tmpDtAuta As New DataTable("OptimaAuta")
    Dim tmpDtNaczepy As New DataTable("OptimaNaczepy")
    Dim tmpDtRodzajWydania As New DataTable("LokalneRodzajWydan")
    Dim tmpDtTowar As New DataTable("LokalneTowar")
    Dim tmpDtZamowienia As New DataTable("ZrealizowaneZamowienia")
    Dim tmpListZamowienia As New List(Of String)
    Dim tmpDtPrzyjecia As New DataTable("OptimaPrzyjecia")
    ''' <summary>
    ''' Starts at -1 with an empty name beside it; both keep these values until other code assigns
    ''' them.
    ''' </summary>
    Dim tmpKartaId As Integer = -1
    Dim tmpKartaNazwa As String = ""

    ''' <summary>
    ''' Both connectors are created with the form instance, so they read the connection-string
    ''' settings current at that moment.
    ''' </summary>
    Dim sqlRozliczenia As New xenix.sql.mssql_connector(My.Settings.ConnectionStringRozliczenia, False, False, "")
    Dim sqlOptima As New xenix.sql.mssql_connector(My.Settings.ConnectionStringOptima, False, False, "")
    Dim dictColumns As New Dictionary(Of String, String)
    Dim x As New xenix.strings.addon
    Dim tmpMainLoaded As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    'Formularz przesłania metodę dispose, aby wyczyścić listę składników.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even if disposing the components throws.
        Try
            ' The container is disposed only on explicit disposal and only when the designer
            ' created it.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
