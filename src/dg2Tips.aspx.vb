' Shows the Customers table in a grid sorted by header clicks, but reads the table from the
' database only when the application cache lacks it. BindDataGrid takes the cached view, or
' queries and caches a new one, then wraps that view's table in a fresh view for this request's
' sort. The sort column and direction persist in view state, and the sort handler updates them
' before each re-bind.
Imports System
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Text.RegularExpressions
Public Class dg2Tips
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

    ''' <summary>
    ''' A single fixed key for the whole application, so every user and request shares the same
    ''' cached entry.
    ''' </summary>
    Const mconCacheKey As String = "CustomerDataView"
    ''' <summary>
    ''' This holds the current request's own view over the cached view's table.
    ''' </summary>
    Dim mdvCustomers As DataView

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If Not IsPostBack Then
            SortExpression = "CustomerID"
            BindDataGrid()
        End If

    End Sub

    Private Sub DataGrid1_SortCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridSortCommandEventArgs) Handles DataGrid1.SortCommand

        '設定表頭排序提示
        If e.SortExpression = SortExpression Then
            SortOrder = IIf(SortOrder = "DESC", "ASC", "DESC")
        Else
            SortOrder = "ASC"
        End If

        SortExpression = e.SortExpression
        BindDataGrid()

    End Sub

    Public Sub BindDataGrid()

        Dim strSQL As String = "Select * From Customers"
        Dim strSort As String

        ' The same DataView instance is handed to every request that finds it in Cache. Each bind
        ' sorts a view of its own over its table, so requests do not change each other's order.
        mdvCustomers = Cache(mconCacheKey)

        ' This branch runs on the first request and again whenever the entry is gone. Setting the
        ' entry through the indexer gives it no expiration, but the runtime may still remove it.
        If mdvCustomers Is Nothing Then
            mdvCustomers = CreateDataView(strSQL)
            ' The view, not the table, is cached, so later requests reach the rows through its
            ' Table property.
            Cache(mconCacheKey) = mdvCustomers
        End If
        ' From here on the field holds this request's view, and the cached view is reached again
        ' only through Cache on the next bind.
        mdvCustomers = New DataView(mdvCustomers.Table)

        '設定排序欄位
        If SortExpression.Length > 0 Then
            strSort = SortExpression
        End If
        If SortOrder.Length > 0 Then
            ' Example: after one click on CompanyName the sort string is "CompanyName ASC"; a
            ' second click makes it "CompanyName DESC".
            strSort = strSort & " " & SortOrder
        End If

        '設定排序欄位
        mdvCustomers.Sort = strSort

        ' Headers are marked before DataBind so the header row shows the new indicator.
        UpdateColumnHeader(DataGrid1)

        '資料繫結
        With Me.DataGrid1
            .DataSource = mdvCustomers
            .DataBind()
        End With

    End Sub
    Public Function CreateDataView(ByVal strSQL As String) As DataView

        Dim strConnection As String = String.Format("PROVIDER=Microsoft.Jet.OLEDB.4.0;DATA Source={0}", Server.MapPath("~/webdb/Nwind.mdb"))
        Dim conn As New OleDbConnection(strConnection)
        Dim dad As New OleDbDataAdapter(strSQL, conn)
        Dim dt As New DataTable

        dad.Fill(dt)

        Return New DataView(dt)

    End Function

    Public Sub UpdateColumnHeader(ByVal dg As DataGrid)

        Dim c As DataGridColumn

        For Each c In dg.Columns

            '清除當前表頭的欄位排序圖示
            c.HeaderText = Regex.Replace(c.HeaderText, "(<span .*>.*</span>)", String.Empty)

            If c.SortExpression = Me.SortExpression Then
                '如果是排序的欄位
                If Me.SortOrder = "DESC" Then
                    '如果是降冪排序
                    c.HeaderText += String.Format("<span style='text-decoration:none; color:red; font-size:xx-small'>{0}</span>", "▲")
                Else
                    '如果是升冪排序
                    c.HeaderText += String.Format("<span style='text-decoration:none; color:red; font-size:xx-small'>{0}</span>", "▼")
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' The value is per user and held in view state, unlike the shared cached data; when absent the
    ''' getter returns String.Empty.
    ''' </summary>
    Private Property SortExpression() As String
        Get
            Dim o As Object = ViewState("SortExpression")
            If o Is Nothing Then
                Return String.Empty
            End If
            Return o.ToString()
        End Get

        Set(ByVal Value As String)
            ViewState("SortExpression") = Value
        End Set
    End Property

    Private Property SortOrder() As String
        Get
            Dim o As Object = ViewState("SortOrder")
            If o Is Nothing Then
                Return String.Empty
            End If
            Return o.ToString
        End Get

        Set(ByVal Value As String)
            ViewState("SortOrder") = Value
        End Set
    End Property


End Class
