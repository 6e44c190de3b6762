Public Class PagedGridPage
    Inherits MyBaseClass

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
        'Controls the page display.
        DataGrid1.PagerStyle.Visible = False

        'Check if the page has been posted.
        If Not IsPostBack Then
            ' First time run, set a default sort.
            SortExpression = "CustomerID"
            ' Postbacks skip this and rebind only in the event handlers.
            BindDataGrid()
        End If
    End Sub

    Private Sub DataGrid1_SortCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridSortCommandEventArgs) Handles DataGrid1.SortCommand
        'Same column = toggle sort order
        If e.SortExpression = SortExpression Then
            SortOrder = IIf(SortOrder = "DESC", "ASC", "DESC")
        Else
            SortOrder = "ASC"
        End If
        ' The new column is stored only after the comparison above, so the toggle compares against
        ' the previously sorted column.
        SortExpression = e.SortExpression
        BindDataGrid()
    End Sub

    Private Sub DataGrid1_PageIndexChanged(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridPageChangedEventArgs) Handles DataGrid1.PageIndexChanged
        DataGrid1.CurrentPageIndex = e.NewPageIndex
        BindDataGrid()
    End Sub

    ''' <summary>
    ''' Rebinding right after the page move is needed so the grid and the page picker show the new
    ''' page.
    ''' </summary>
    Sub Navigation_Command(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.CommandEventArgs) Handles Navigation.Command
        MovePage(DataGrid1, e.CommandName)
        BindDataGrid()
    End Sub

    Private Sub dropPages_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dropPages.SelectedIndexChanged
        ' The picker value is one more than the grid's zero-based page index, so "3" selects index
        ' 2.
        DataGrid1.CurrentPageIndex = Integer.Parse(dropPages.SelectedValue) - 1
        BindDataGrid()
    End Sub

    Sub BindDataGrid()
        'Create a dataview of the customers table
        Dim SQLString As String = "Select * From Customers"
        Dim dv As DataView = CreateDataView(SQLString)
        Dim strSort As String

        If SortExpression.Length > 0 Then
            strSort = SortExpression
        End If

        If SortOrder.Length > 0 Then
            strSort = strSort & " " & SortOrder
        End If

        ' The sort string has the form "column ORDER", for example "CustomerID DESC", and must be
        ' set before DataBind to take effect.
        dv.Sort = strSort
        UpdateColumnHeader(DataGrid1)

        'Bind the DataGrid
        With DataGrid1
            .DataSource = dv
            .DataBind()
        End With

        'Bind the Page List dropdown list
        With dropPages
            .DataSource = CreatePageArray(DataGrid1)
            .DataBind()
            ' The selection is set after DataBind because binding replaces the list items.
            .SelectedIndex = DataGrid1.CurrentPageIndex
        End With

        'Display total number of pages
        txtPages.Text = DataGrid1.PageCount.ToString

        'Set the status of the navigation buttons
        SetButtons(DataGrid1, btnFirst, btnPrevious, btnNext, btnLast)
    End Sub

End Class
