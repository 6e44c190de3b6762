' Shows the Customers table in a paged grid with clickable sort headers and its own navigation
' controls in place of the grid's built-in pager. The sort column and direction live in view state
' through two properties. Each sort, page or navigation event updates that state or the grid's
' page index and then calls BindDataGrid. BindDataGrid re-queries the table, applies the sort,
' marks the sorted header and binds the grid. It then rebuilds the page drop-down and the page
' total and enables or disables the four move buttons.
Imports System
Imports System.Collections
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Text.RegularExpressions
Public Class PagedCustomerGridPage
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
    ''' The built-in pager is hidden on every load, before any event handler runs.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '關閉內建記錄瀏覽器
        '由自行設計的瀏覽器控制
        DataGrid1.PagerStyle.Visible = False

        If Not IsPostBack Then
            ' Only the column is set, so SortOrder stays empty and the first bind sorts by
            ' "CustomerID" ascending, with ▼ on its header.
            SortExpression = "CustomerID"
            BindDataGrid()
        End If

    End Sub

    Private Sub DataGrid1_SortCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridSortCommandEventArgs) Handles DataGrid1.SortCommand

        '設定表頭排序提示
        If e.SortExpression = SortExpression Then
            ' Example: with CustomerID sorted and SortOrder empty, a CustomerID click gives DESC
            ' (▲) and the next click gives ASC; a click on another column always starts at ASC.
            ' The page index is not reset, so the grid keeps the same page number under the new
            ' order.
            SortOrder = IIf(SortOrder = "DESC", "ASC", "DESC")
        Else
            SortOrder = "ASC"
        End If

        SortExpression = e.SortExpression
        BindDataGrid()

    End Sub

    Private Sub DataGrid1_PageIndexChanged(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridPageChangedEventArgs) Handles DataGrid1.PageIndexChanged
        ' The index is set before BindDataGrid because binding shows the rows of CurrentPageIndex.
        DataGrid1.CurrentPageIndex = e.NewPageIndex
        BindDataGrid()
    End Sub

    Public Sub Navigation_Command(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.CommandEventArgs) Handles Navigation.Command

        ' The expected names are "first", "prev", "next" and "last"; any other name leaves the
        ' page unchanged but the grid is still re-bound.
        MovePage(DataGrid1, e.CommandName)

        BindDataGrid()

    End Sub

    Private Sub dropPages_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dropPages.SelectedIndexChanged
        ' Drop-down values are 1-based page numbers, so picking "3" selects page index 2.
        DataGrid1.CurrentPageIndex = Int32.Parse(dropPages.SelectedValue) - 1
        BindDataGrid()
    End Sub

    Public Sub BindDataGrid()

        '實體化 DataView 物件
        Dim dv As DataView
        ' The sort string built below is either "Column" or "Column ASC|DESC", for example
        ' "CompanyName DESC".
        Dim strSQL As String = "Select * From Customers"
        Dim strSort As String

        '取得 DataView
        dv = CreateDataView(strSQL)

        '設定排序欄位
        If SortExpression.Length > 0 Then
            strSort = SortExpression
        End If
        If SortOrder.Length > 0 Then
            strSort = strSort & " " & SortOrder
        End If

        '設定排序欄位
        dv.Sort = strSort

        ' Headers are updated before DataBind so the header row is built with the new indicator.
        UpdateColumnHeader(DataGrid1)

        '資料繫結
        With Me.DataGrid1
            .DataSource = dv
            .DataBind()
        End With

        With Me.dropPages
            ' This is filled after the grid's DataBind so that PageCount reflects the rows just
            ' bound. Item i holds page i+1, so the selected index equals CurrentPageIndex.
            .DataSource = CreatePageArray(Me.DataGrid1)
            .DataBind()
            .SelectedIndex = Me.DataGrid1.CurrentPageIndex
        End With

        '顯示總頁數
        txtPages.Text = Me.DataGrid1.PageCount.ToString

        ' This also runs after binding, so the first-page and last-page checks use the current
        ' PageCount.
        SetButtons(DataGrid1, Me.btnFirst, Me.btnPrevious, Me.btnNext, Me.btnLast)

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

            ' Only the column whose SortExpression matches gets a mark: ▲ when SortOrder is "DESC"
            ' and ▼ otherwise, including when it is empty.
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
    ''' Returns the Integers 1 to PageCount for the drop-down; with PageCount 5 that is 1, 2, 3, 4,
    ''' 5.
    ''' </summary>
    Public Function CreatePageArray(ByVal dg As DataGrid) As ArrayList

        '實體化陣列物件
        Dim arr As New ArrayList
        Dim i As Integer

        '取資料表頁數
        'and create an array that has the same number of elements
        For i = 1 To dg.PageCount
            arr.Add(i)
        Next

        Return arr

    End Function

    Public Sub SetButtons(ByVal dg As DataGrid, ByVal btnFirst As System.Web.UI.WebControls.Button, ByVal btnPrev As System.Web.UI.WebControls.Button, ByVal btnNext As System.Web.UI.WebControls.Button, ByVal btnLast As System.Web.UI.WebControls.Button)
        ' With a single page both flags are true, so all four buttons are disabled.
        Dim blnIsFirstPage As Boolean = (dg.CurrentPageIndex = 0)
        Dim blnIsLastPage As Boolean = (dg.CurrentPageIndex = dg.PageCount - 1)

        btnFirst.Enabled = Not blnIsFirstPage
        btnPrev.Enabled = Not blnIsFirstPage
        btnNext.Enabled = Not blnIsLastPage
        btnLast.Enabled = Not blnIsLastPage
    End Sub

    ''' <summary>
    ''' "prev" and "next" are bounded so the index stays within 0 to PageCount-1, while "first" and
    ''' "last" jump directly.
    ''' </summary>
    Public Sub MovePage(ByVal dg As DataGrid, ByVal strDirection As String)
        Select Case strDirection
            Case "first"
                dg.CurrentPageIndex = 0
            Case "prev"
                If dg.CurrentPageIndex > 0 Then
                    dg.CurrentPageIndex -= 1
                End If
            Case "next"
                If dg.CurrentPageIndex < dg.PageCount - 1 Then
                    dg.CurrentPageIndex += 1
                End If
            Case "last"
                dg.CurrentPageIndex = dg.PageCount - 1
        End Select
    End Sub

    ''' <summary>
    ''' Kept in view state so it survives postbacks; when absent the getter returns String.Empty
    ''' rather than Nothing, so callers can test Length.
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
