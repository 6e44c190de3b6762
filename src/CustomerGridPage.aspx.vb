' Shows the Customers table of an Access database in a DataGrid, re-sorted by an order list typed
' into txtMessage. The first request binds the whole table. Later, a change in the text box posts
' back as a btnRefresh click, which checks the text, builds the query, fills a DataSet through
' CreateDataSet and rebinds. Clicking a row posts back as its Select link, and the page answers
' with a script that scrolls to an anchor named by the row index.
Option Explicit On 

Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Web.UI.WebControls

Public Class CustomerGridPage
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Counter behind GetBookMarkID; a new page instance serves each request, so it restarts at 0.
    ''' </summary>
    Dim mintBookMarkID As Integer = 0

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    'Placeholder declaration required by the Web Form Designer.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any client-side change of the text box makes the same postback as btnRefresh, so
        ' btnRefresh_Click runs without a button press.
        txtMessage.Attributes.Add("OnPropertyChange", GetPostBackEventReference(btnRefresh))
        If Not IsPostBack Then BindDataGrid()
    End Sub

    Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        Dim str As String = txtMessage.Text.Trim
        Dim strSQL As String
        Dim ds As DataSet

        ' Empty text means no ordering. Otherwise the text must be comma-separated column names of
        ' word characters, each optionally followed by ASC or DESC in any case: "City desc,
        ' CompanyName" passes, while "City; x" gets the alert instead of a query.
        If str = String.Empty Then
            strSQL = "Select * From Customers"
        ElseIf Regex.IsMatch(str, "^\w+(\s+(ASC|DESC))?(\s*,\s*\w+(\s+(ASC|DESC))?)*$", RegexOptions.IgnoreCase) Then
            strSQL = "Select * From Customers Order By " & str
        Else
            InsertAlertScript()
            Exit Sub
        End If

        txtMessage.Text = str

        ds = CreateDataSet(strSQL)

        ' A name can pass the pattern yet not be a column; Fill then fails, CreateDataSet returns
        ' Nothing, the row count is blanked and the grid keeps its previous rows.
        If ds Is Nothing Then
            txtRows.Text = String.Empty
        Else
            With dgrdCustomers
                .DataSource = ds.Tables(0).DefaultView
                .DataKeyField = "CustomerID"
                .DataBind()
                .SelectedIndex = -1
            End With

            txtRows.Text = ds.Tables(0).Rows.Count.ToString
        End If
    End Sub

    Private Sub dgrdCustomers_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles dgrdCustomers.ItemDataBound
        ' Only data rows get click handling; header, footer, pager and other item types leave
        ' here.
        Select Case e.Item.ItemType
            Case ListItemType.AlternatingItem, ListItemType.Item, ListItemType.SelectedItem
            Case Else : Exit Sub
        End Select

        Dim objlinkSelect As LinkButton

        objlinkSelect = CType(e.Item.FindControl("lbtnSelect"), LinkButton)

        ' A click anywhere on the row fires the lbtnSelect postback, which reaches
        ' dgrdCustomers_ItemCommand as the Select command.
        e.Item.Attributes("onClick") = GetPostBackClientHyperlink(objlinkSelect, "")
        e.Item.Style("cursor") = "hand"
    End Sub

    Private Sub dgrdCustomers_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgrdCustomers.ItemCommand
        If e.CommandName = "Select" Then
            ' ItemIndex is the zero-based row position in the grid, so clicking the third row
            ' scrolls to '#2'.
            InsertBookmarkScript(e.Item.ItemIndex)
        End If
    End Sub

    Sub ibtnSort_Command(ByVal sender As System.Object, ByVal e As System.Web.UI.WebControls.CommandEventArgs) Handles ibtnSort.Command
        InsertScriptBlock()
    End Sub

    Sub BindDataGrid()
        Dim strSQL As String = "Select * From Customers"
        Dim ds As DataSet

        ds = CreateDataSet(strSQL)

        With dgrdCustomers
            .DataSource = ds.Tables(0).DefaultView
            .DataKeyField = "CustomerID"
            .DataBind()
            .SelectedIndex = -1
        End With

        txtRows.Text = ds.Tables(0).Rows.Count.ToString
    End Sub

    Sub InsertScriptBlock()
        'Load the JavaScriptBlock
        Dim strJSBlock As StringBuilder
        Dim strPopOption As String = "height=200,width=450,left=10,top=10," & _
              "location=no,menubar=no,resizable=yes,scrollbars=yes,status=no," & _
              "titlebar=yes,toolbar=no"

        strJSBlock = New StringBuilder
        With strJSBlock
            .Append("<script language='javascript'>" & vbCrLf)
            .Append("" & vbTab & "window.open('dg5Sort.aspx','_blank','" & _
                    strPopOption & "');" & vbCrLf)
            .Append("<" & "/" & "script>")
        End With

        'Register this script block.
        RegisterClientScriptBlock("openWindow", strJSBlock.ToString)
    End Sub

    ''' <summary>
    ''' A startup script is emitted at the end of the form, so the anchor it targets is already on
    ''' the page when it runs.
    ''' </summary>
    Sub InsertBookmarkScript(ByVal intBookMarkID As Integer)
        'This will set the BookMarkID to the current row
        Dim strJSBlock As StringBuilder

        'Create an instance
        strJSBlock = New StringBuilder
        With strJSBlock

            .Append("<script language='javascript'>" & vbCrLf)
            .Append("" & vbTab & _
                    "location.href='#" & intBookMarkID.ToString & _
                    "';" & vbCrLf)
            .Append("<" & "/" & "script>")
        End With

        'Register this script block.
        RegisterStartupScript("bookMark", strJSBlock.ToString)
    End Sub

    Sub InsertAlertScript()
        Dim strJSBlock As StringBuilder

        'Create an instance
        strJSBlock = New StringBuilder
        With strJSBlock

            .Append("<script language='javascript'>" & vbCrLf)
            ' The VB string holds a literal backslash-n, which JavaScript reads as a line break
            ' inside the alert text.
            .Append("" & vbTab & "alert('Invalid Sort Expression... \n Try Again!');" & vbCrLf)
            .Append("" & vbTab & "location.href='#txtMessage';" & vbCrLf)
            .Append("<" & "/" & "script>")
        End With

        'Register this script block.
        RegisterClientScriptBlock("alertScript", strJSBlock.ToString)
    End Sub

    ''' <summary>
    ''' Hands out 0, 1, 2 and so on in call order, because the current value is returned before the
    ''' increment; anchors named with it line up with ItemIndex when it is called once per data row
    ''' in order.
    ''' </summary>
    Function GetBookMarkID() As String
        GetBookMarkID = mintBookMarkID.ToString
        mintBookMarkID = mintBookMarkID + 1
    End Function

    ''' <summary>
    ''' Fill opens the closed connection and closes it again when it finishes. Returns Nothing if
    ''' Fill fails, e.g. on a sort column that does not exist.
    ''' </summary>
    Function CreateDataSet(ByVal strSQL As String) As DataSet
        ' Server.MapPath turns the application-relative path into the physical file path that the
        ' Jet provider needs.
        Dim strConn As String = String.Format _
               ("PROVIDER=Microsoft.Jet.OLEDB.4.0;DATA Source={0}", _
               Server.MapPath("~/webdb/Nwind.mdb"))
        Dim conn As OleDb.OleDbConnection = New _
               OleDb.OleDbConnection(strConn)
        Dim adoDataAdapter As OleDb.OleDbDataAdapter = _
               New OleDb.OleDbDataAdapter(strSQL, conn)
        Dim ds As DataSet

        'Create an instance.
        ds = New DataSet
        Try
            adoDataAdapter.Fill(ds)
        Catch e As Exception
            Return Nothing
        End Try

        Return ds
    End Function

End Class
