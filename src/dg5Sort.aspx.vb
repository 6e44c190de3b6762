' Runs a pop-up page for building a multi-column sort: the user moves columns from a list box into
' a grid, picks Asc or Desc for each row, and applies the result. The choices live in a DataTable
' kept in Session under "SortOrder". Page_Load restores it into mdt on every postback, because
' ASP.NET runs Load before control events. Each handler that changes the table writes it back to
' Session. Apply joins the rows into text such as "CustomerID Asc, Phone Desc" and emits a script
' that writes it into a text box on the opener window.
Imports System
Imports System.Configuration
Imports System.Text
Imports System.Data
Imports System.Data.OleDb
Imports System.Web.UI
Imports System.Web.UI.WebControls

Public Class dg5Sort : Inherits System.Web.UI.Page

#Region " Web フォーム デザイナで生成されたコード "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents dropSortOrder As System.Web.UI.WebControls.DropDownList
    Protected WithEvents lstSortColumns As System.Web.UI.WebControls.ListBox
    Protected WithEvents btnAdd As System.Web.UI.WebControls.Button
    Protected WithEvents btnClose As System.Web.UI.WebControls.Button
    Protected WithEvents btnApply As System.Web.UI.WebControls.Button
    Protected WithEvents pnlSequence As System.Web.UI.WebControls.Panel
    Protected WithEvents dgrdSortOrders As System.Web.UI.WebControls.DataGrid

    'デザイナ用のプレースホルダ宣言
    Private designerPlaceholderDeclaration As System.Object

	Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
		'CODEGEN: この呼び出しは、ASP.NET Web フォーム デザイナで必要です。
		'コード エディタで変更を加えたりしないでください。
		InitializeComponent()
	End Sub

#End Region

    ''' <summary>
    ''' Rebuilt from Session in Page_Load on every request; the handlers below assume it is already
    ''' set.
    ''' </summary>
    Dim mdt As DataTable
    ''' <summary>
    ''' A new page instance is created for each request, so this counter starts again at 0 each
    ''' time.
    ''' </summary>
    Dim mintSequence As Integer = 0

	Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'イベント時に必要なオブジェクトを生成する
        If Not Me.IsPostBack Then
            btnClose.Attributes.Add("onclick", "window.close();")
            'ソート項目の候補をリストボックスにバインドする
            BindListBox()
            ' CreateDataTable also stores the new table in Session, so opening the page afresh
            ' discards earlier choices.
            mdt = CreateDataTable()
        Else
            'PostBack時は
            'セッションからソート順のデータをとってきて
            'DataTable を再生成する
            mdt = CType(Session("SortOrder"), DataTable)

            'セッション切れのときは空の DataTable を用意する
            If mdt Is Nothing Then
                mdt = CreateDataTable()
            End If
        End If
    End Sub

	Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        '選択されたアイテムがある場合のみ実行
        If lstSortColumns.SelectedIndex <> -1 Then
            '追加するための行を作成する
            Dim NewRow As DataRow = mdt.NewRow()
            'SortColumn, SortFieldNameにリストボックスで選択されたアイテムを設定する
            NewRow("SortColumn") = lstSortColumns.SelectedItem.Text
            ' Text is the label shown in the grid; Value is the field name used when building the
            ' sort string in btnApply_Click.
            NewRow("SortFieldName") = lstSortColumns.SelectedItem.Value
            'デフォルトの並び順である "Asc" を設定する
            NewRow("SortOrder") = "Asc"
            ' The AutoIncrement ID column numbers rows 1, 2, 3 in the order they are added.
            mdt.Rows.Add(NewRow)

            'リストボックスから追加したアイテムを削除する
            lstSortColumns.Items.RemoveAt(lstSortColumns.SelectedIndex)

            'Sessionにテーブルを入れる
            Session("SortOrder") = mdt

            BindDataGrid()
            'パネルを表示する
            pnlSequence.Visible = True
        End If
	End Sub

	Private Sub dgrdSortOrders_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles dgrdSortOrders.ItemDataBound
        Select Case e.Item.ItemType
            ' Header and footer rows have no DataItem, so only data rows are handled.
            Case ListItemType.AlternatingItem, ListItemType.Item
                Dim dropSortOrder As DropDownList

                'ドロップダウンリストを取得する
                dropSortOrder = DirectCast(e.Item.FindControl("dropSortOrder"), DropDownList)

                'カレントレコードの並び順列を取得する
                Dim rowv As DataRowView = DirectCast(e.Item.DataItem, DataRowView)
                ' If no dropdown item has this value, FindByValue gives Nothing, IndexOf returns
                ' -1, and the selection is cleared.
                Dim sortOrder As String = CStr(rowv("SortOrder"))

                '並び順ドロップダウンリストの値と Datatable の並び順列の値が一致すれば選択
                dropSortOrder.SelectedIndex = dropSortOrder.Items.IndexOf(dropSortOrder.Items.FindByValue(sortOrder))
        End Select
	End Sub

	Private Sub dgrdSortOrders_DeleteCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgrdSortOrders.DeleteCommand
		'選択行の ID セルの値を取得する
		' Integer.Parse throws if the first cell does not hold the numeric ID.
		Dim selectedID As Integer = Integer.Parse(e.Item.Cells(0).Text)

		'指定IDをソートキーにセットした DataView を生成する
		'（Viewは DataTable とは独立してソートできる）
		Dim dv As New DataView(mdt)
		' Find needs Sort on the key column, and it returns a position in the sorted view, not a
		' table row index.
		dv.Sort = "ID"
		'IDキーをもとに削除する行の Rowインデックスを取得する
		Dim idx As Integer = dv.Find(selectedID)

		'行が存在するか調べる
		If idx <> -1 Then
			'DataView から削除する行を選択する
			Dim drv As DataRowView = dv.Item(idx)
			'その列項目を
			'テーブル項目列挙に加えるリストボックス生成時に使う変数にとっておく
			Dim delText As String = CStr(drv("SortColumn"))
			Dim delValue As String = CStr(drv("SortFieldName"))

			'削除行を削除
			drv.Delete()

			'テーブル項目リストボックスに再追加
			lstSortColumns.Items.Add(New ListItem(delText, delValue))

			'セッションにテーブルを入れる
			Session("SortOrder") = mdt

			'データグリッドをバインドし直す
			BindDataGrid()
		End If
	End Sub

    ''' <summary>
    ''' The NamingContainer of the dropdown is the grid row that holds it, and cell 0 of that row is
    ''' read as the row's ID, just as the delete handler does.
    ''' </summary>
    Public Sub dropSortOrder_SelectedIndexChanged(ByVal s As Object, ByVal e As EventArgs) Handles dropSortOrder.SelectedIndexChanged
        'イベントをひき起こした DropDownList が存在する行 DataGridItem を取得
        Dim dgi As DataGridItem = DirectCast(DirectCast(s, Control).NamingContainer, DataGridItem)

        'DataGridItem よりソート順列ID を取得する
        Dim id As Integer = Integer.Parse(dgi.Cells(0).Text)

        Dim dropSortOrder As DropDownList = DirectCast(dgi.FindControl("dropSortOrder"), DropDownList)

        'newSortOrder に新しく選択されたソート順をセットする
        Dim newSortOrder As String = dropSortOrder.SelectedItem.Value

        '指定IDをソートキーにセットした DataView を生成する
        Dim dv As New DataView(mdt)
        dv.Sort = "ID"
        'IDキーをもとに更新する行の Rowインデックスを取得する
        Dim idx As Integer = dv.Find(id)

		'行が存在するかどうか調べる
		If idx <> -1 Then
			'DataView から更新する行を選択する
			Dim drv As DataRowView = dv.Item(idx)
			'新しく選択された並び順をセットする
			drv("SortOrder") = newSortOrder

			'セッションにテーブルを入れる
			Session("SortOrder") = mdt

		End If
    End Sub

	Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
		Dim dr As DataRow
		Dim sbSortOrder As New StringBuilder()
		' Row order is priority order: rows CustomerID Asc, then Phone Desc give "CustomerID Asc,
		' Phone Desc".
		For Each dr In mdt.Rows
			If sbSortOrder.Length > 0 Then
				sbSortOrder.Append(", ")
			End If
			sbSortOrder.Append(dr("SortFieldName"))
			sbSortOrder.Append(" ")
			sbSortOrder.Append(dr("SortOrder"))
		Next
		Dim sbScript As New StringBuilder()
		With sbScript
			.Append("<script language='javascript'>" & vbCrLf)
			' The sort text is placed inside a single-quoted JavaScript string and assigned to the
			' txtMessage field of the frmMain form in the opener window.
			.Append(vbTab & "window.opener.frmMain.txtMessage.value = '" & sbSortOrder.ToString() & "';" & vbCrLf)
			.Append("</script>")
		End With

		' The script runs when the response loads. A second registration under the key "sort" in
		' the same request is ignored.
		RegisterClientScriptBlock("sort", sbScript.ToString())
	End Sub

	Sub BindDataGrid()
		With dgrdSortOrders
			.DataSource = mdt
            .DataKeyField = "ID"
            .DataBind()
        End With
	End Sub

	Sub BindListBox()
		With lstSortColumns
			' The Japanese text is what the user sees; the value is the field name written into
			' the sort string.
			.Items.Add(New ListItem("得意先ID", "CustomerID"))
			.Items.Add(New ListItem("得意先名", "CompanyKana"))
			.Items.Add(New ListItem("担当者名", "ContactName"))
			.Items.Add(New ListItem("役職部署", "ContactTitle"))
			.Items.Add(New ListItem("電話番号", "Phone"))
			.Items.Add(New ListItem("都道府県", "Ken"))
		End With
	End Sub

	Function GetSequence() As Integer
		mintSequence += 1
		Return mintSequence
	End Function

	Function CreateDataTable() As DataTable
		'Create a new Datatable	and return it.
		Dim tbl As New DataTable("SortOrder")
		Dim col As DataColumn

		col = tbl.Columns.Add("ID", GetType(Integer))
		col.AutoIncrement = True
		col.AutoIncrementSeed = 1
		col.AutoIncrementStep = 1
		tbl.Columns.Add("SortColumn", GetType(String))
		tbl.Columns.Add("SortFieldName", GetType(String))
		tbl.Columns.Add("SortOrder", GetType(String))
		' ID is the primary key, so the table refuses duplicate IDs.
		tbl.PrimaryKey = New DataColumn() {col}

		'Datatable を Session に収納する
		Session("SortOrder") = tbl

		Return tbl
	End Function

	Function CreateDataReader(ByVal strSQL As String, _
	Optional ByVal strConnectionString As String = "conStringAccNw") _
As OleDbDataReader
		' The argument is an appSettings key, not a connection string; by default the connection
		' string is read from "conStringAccNw".
		Dim cn As New OleDbConnection( _
		 ConfigurationSettings.AppSettings(strConnectionString))
		Dim cmd As New OleDbCommand(strSQL, cn)
		' With CloseConnection, closing the returned reader also closes the connection, so the
		' caller must close the reader.
		cn.Open()

		Try
			Dim dr As OleDbDataReader = _
			 cmd.ExecuteReader( _
			 CommandBehavior.CloseConnection)

			Return dr
		Catch
			' No reader owns the connection yet, so it is closed here.
			cn.Close()
			Throw
		End Try
	End Function
	Function CreateDataSet(ByVal strSQL As String, _
	Optional ByVal strConnectionString As String = "conStringAccNw") _
As DataSet
		Dim cn As New OleDbConnection( _
		 ConfigurationSettings.AppSettings(strConnectionString))
		Dim da As New OleDbDataAdapter(strSQL, cn)
		Dim ds As New DataSet

		Try
			' Fill opens and closes the connection itself. Any failure returns Nothing instead of
			' throwing, so callers must check for Nothing.
			da.Fill(ds)
		Catch e As Exception
			Return Nothing
		End Try

		Return ds
	End Function

End Class
