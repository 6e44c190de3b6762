' Gives derived pages shared DataGrid helpers: loading query results from an Access file into a
' DataView, marking the sorted column header, and paging with first, previous, next and last
' buttons. The sort column and direction are kept in ViewState through SortExpression and
' SortOrder, so UpdateColumnHeader reflects whatever a page stored on an earlier postback.
' SetButtons reads CurrentPageIndex, so calling it after MovePage keeps the buttons in step with
' the new page.
Imports System.Data
Imports System.Data.OleDb
Imports System.Text.RegularExpressions
Imports System.Web.UI.WebControls

Public Class MyBaseClass : Inherits System.Web.UI.Page

	Function CreateDataView(ByVal strSQL As String) As DataView
        ' The path is relative to the application root, and Server.MapPath turns it into a
        ' physical file path for the Jet provider.
        Const portableDBName As String = "~/webdb/Nwind.mdb"
		Dim strCon As String = _
		 String.Format( _
		  "PROVIDER=Microsoft.Jet.OLEDB.4.0;DATA Source={0}", _
		  Server.MapPath(portableDBName))
		Dim conJet As New OleDbConnection(strCon)
		Dim da As New OleDbDataAdapter(strSQL, conJet)
		Dim dt As New DataTable
		' Fill opens the closed connection itself and closes it again afterwards, so no explicit
		' Open or Close is needed.
		da.Fill(dt)

		Return New DataView(dt)
	End Function

	Public Sub UpdateColumnHeader(ByVal dg As DataGrid)
		Dim objColumn As DataGridColumn
		For Each objColumn In dg.Columns
            ' Strips the marker span added on an earlier call, so arrows do not pile up across
            ' postbacks.
            objColumn.HeaderText = _
             Regex.Replace(objColumn.HeaderText, _
              "(<span .*>.*</span>)", String.Empty)
            If objColumn.SortExpression = SortExpression Then
                ' Only the exact string "DESC" gives ▲; "ASC", lower-case "desc" or an empty value
                ' all give ▼.
                If SortOrder = "DESC" Then
                    objColumn.HeaderText += _
                    String.Format("<span style='text-decoration:none;" _
                    & " color:red; font-size:xx-small'>{0}</span>", "▲")
                Else
                    objColumn.HeaderText += _
                    String.Format("<span style='text-decoration:none;" _
                    & " color:red; font-size:xx-small'>{0}</span>", "▼")
                End If
            End If
        Next
	End Sub

	''' <summary>
	''' Produces 1 through PageCount, such as {1, 2, 3} for three pages; a PageCount of 0 yields an
	''' empty list.
	''' </summary>
	Function CreatePageArray(ByVal dg As DataGrid) As ArrayList
		Dim objList As New ArrayList()
		Dim i As Integer
		For i = 1 To dg.PageCount
			objList.Add(i)
		Next
		Return objList
	End Function

	Sub SetButtons(ByVal dg As DataGrid, _
	 ByVal btnFirst As Button, ByVal btnPrev As Button, _
	 ByVal btnNext As Button, ByVal btnLast As Button)
		Dim fDisablePrevious As Boolean
		Dim fDisableNext As Boolean

		' With PageCount 3, index 0 disables First and Prev, and index 2 disables Next and Last;
		' with PageCount 1 all four are disabled.
		fDisablePrevious = _
		 (dg.CurrentPageIndex = 0)
		fDisableNext = _
		 (dg.CurrentPageIndex = dg.PageCount - 1)

		btnFirst.Enabled = _
		 (Not fDisablePrevious)
		btnPrev.Enabled = _
		 (Not fDisablePrevious)
		btnNext.Enabled = _
		 (Not fDisableNext)
		btnLast.Enabled = _
		 (Not fDisableNext)
	End Sub

	Sub MovePage(ByVal dg As DataGrid, _
	 ByVal strDirection As String)
		With dg
			' Matching is case-sensitive, and any other string leaves the page unchanged.
			Select Case strDirection
				Case "first"
					.CurrentPageIndex = 0
				Case "prev"
					If .CurrentPageIndex > 0 Then
						.CurrentPageIndex -= 1
					End If
				Case "next"
					If .CurrentPageIndex < .PageCount - 1 Then
						.CurrentPageIndex += 1
					End If
				Case "last"
					.CurrentPageIndex = .PageCount - 1
			End Select
		End With
	End Sub

	Property SortExpression() As String
		Get
			Dim objSortExpression As Object
			objSortExpression = Me.ViewState("SortExpression")
			' Returns an empty string until a page sets a value, so callers never see Nothing.
			If objSortExpression Is Nothing Then
				Return String.Empty
			Else
				Return objSortExpression.ToString
			End If
		End Get
		Set(ByVal Value As String)
			Me.ViewState("SortExpression") = Value
		End Set
	End Property

	Property SortOrder() As String
		Get
			Dim objSortOrder As Object
			objSortOrder = Me.ViewState("SortOrder")
			If objSortOrder Is Nothing Then
				Return String.Empty
			Else
				Return objSortOrder.ToString
			End If
		End Get
		Set(ByVal Value As String)
			Me.ViewState("SortOrder") = Value
		End Set
	End Property

End Class
