''' <summary>
''' Tests the customer list page through a Browser that posts each response back with its hidden
''' fields, so every post carries on from the state the last one left. The tests check four
''' behaviours. A typed sort expression reorders the grid, and an empty one brings back the first
''' order. A bad expression leaves the rows unchanged. A row click highlights that row and jumps to
''' its anchor. The sort image answers with a script that opens the sort builder.
''' </summary>
<Collection("Site")>
Public Class CustomerListTests

    ''' <summary>
    ''' Column 1 of dgrdCustomers is compared before and after a post to tell whether the row order
    ''' changed.
    ''' </summary>
    Shared Function Ids(ByVal b As Browser) As List(Of String)
        Return b.Column("dgrdCustomers", 1)
    End Function

    <Fact>
    Public Sub RefreshSortsByTheTypedExpression()
        Dim b As New Browser()
        b.Open("CustomerGridPage.aspx")
        Assert.Matches("value=""25""[^>]*name=""txtRows""", b.Html)
        Dim stored As List(Of String) = Ids(b)
        b.Post("txtMessage", "Ken DESC, Phone", "btnRefresh", "Refresh")
        Dim kens As List(Of String) = b.Column("dgrdCustomers", 7)
        Dim phones As List(Of String) = b.Column("dgrdCustomers", 6)
        ' Joins each row's column 7 and column 6 cells with a tab so that one list can be checked
        ' on both sort keys.
        Dim rows As List(Of String) = kens.Select(Function(ken, i) ken & vbTab & phones(i)).ToList()
        ' Sorts descending on the text before the tab and breaks ties by the whole string, which
        ' ranks by phone ascending: "B\t1","A\t2","B\t0" gives "B\t0","B\t1","A\t2".
        Dim expected As List(Of String) = rows.OrderByDescending(Function(row) row.Split(vbTab(0))(0), StringComparer.Ordinal).ThenBy(Function(row) row, StringComparer.Ordinal).ToList()
        Assert.Equal(expected, rows)
        ' An empty expression must restore the order seen on first open.
        b.Post("txtMessage", "", "btnRefresh", "Refresh")
        Assert.Equal(stored, Ids(b))
    End Sub

    <Fact>
    Public Sub InvalidExpressionAlertsAndKeepsTheOrder()
        Dim b As New Browser()
        b.Open("CustomerGridPage.aspx")
        b.Post("txtMessage", "Phone", "btnRefresh", "Refresh")
        Dim before As List(Of String) = Ids(b)
        b.Post("txtMessage", "Phone; Ken", "btnRefresh", "Refresh")
        Assert.Contains("alert('Invalid Sort Expression", b.Html)
        Assert.Equal(before, Ids(b))
        b.Post("txtMessage", "Nosuch", "btnRefresh", "Refresh")
        ' For an unknown column the txtRows box must render without a value starting with a digit,
        ' while the rows keep their order.
        Assert.Matches("name=""txtRows""(?![^>]*value=""\d)", b.Html)
        Assert.Equal(before, Ids(b))
    End Sub

    <Fact>
    Public Sub RowClickSelectsAndScrollsToItsAnchor()
        Dim b As New Browser()
        b.Open("CustomerGridPage.aspx")
        ' Posts back the row whose target begins with dgrdCustomers$ctl05$; the page must script a
        ' jump to anchor 4 and draw that row in yellow.
        b.Click("dgrdCustomers$ctl05$")
        Assert.Contains("location.href='#4';", b.Html)
        Assert.Matches("<tr[^>]*background-color:Yellow[^>]*>\s*<td><a name=""4"">", b.Html)
    End Sub

    <Fact>
    Public Sub SortImageOpensTheSortBuilder()
        Dim b As New Browser()
        b.Open("CustomerGridPage.aspx")
        Assert.Contains("id=""frmMain""", b.Html)
        ' An image button posts its click point as name.x and name.y, so any point inside it
        ' works.
        b.Post("ibtnSort.x", "5", "ibtnSort.y", "5")
        Assert.Contains("window.open('dg5Sort.aspx'", b.Html)
    End Sub
End Class
