' Shows the Customers table in a grid that can be sorted by column. The first load binds it by
' CustomerID. Each header click posts back, and the sort handler re-queries the whole table and
' re-binds it by that column's sort expression. No sort state is kept between requests, so every
' click sorts ascending by that column.
Imports System
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Web.UI
Imports System.Web.UI.WebControls
Public Class BasicCustomerGridPage
    Inherits System.Web.UI.Page

#Region " Web Form 設計工具產生的程式碼 "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    '注意: 下列預留位置宣告是 Web Form 設計工具需要的項目。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '此為設計工具所需的方法呼叫。
        '請勿使用程式碼編輯器修改它。
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If Not IsPostBack Then
            ' Only the first request binds here; on postbacks only the sort handler calls
            ' BindDataGrid.
            BindDataGrid("CustomerID")
        End If

    End Sub

    Private Sub DataGrid1_SortCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridSortCommandEventArgs) Handles DataGrid1.SortCommand
        BindDataGrid(e.SortExpression)
    End Sub

    ''' <summary>
    ''' strSort goes to DataView.Sort unchanged, so "CompanyName" sorts ascending by that column and
    ''' a name not in the table fails when Sort is set.
    ''' </summary>
    Public Sub BindDataGrid(ByVal strSort As String)

        '實體化 DataView 物件
        Dim dv As DataView
        Dim strSQL As String = "Select * From Customers"

        '取得 DataView
        dv = CreateDataView(strSQL)

        '設定排序欄位
        dv.Sort = strSort

        '資料繫結
        With Me.DataGrid1
            .DataSource = dv
            .DataBind()
        End With

    End Sub
    Public Function CreateDataView(ByVal strSQL As String) As DataView

        Dim strConnection As String = String.Format("PROVIDER=Microsoft.Jet.OLEDB.4.0;DATA Source={0}", Server.MapPath("~/webdb/Nwind.mdb"))
        Dim conn As New OleDbConnection(strConnection)
        Dim dad As New OleDbDataAdapter(strSQL, conn)
        Dim dt As New DataTable

        ' Fill opens and closes the connection itself and loads every Customers row into memory on
        ' each call.
        dad.Fill(dt)

        Return New DataView(dt)

    End Function
End Class
