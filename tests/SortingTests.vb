''' <summary>
''' Tests header sorting on the grid pages. The basic page sorts ascending on every click. The
''' sortable pages reverse the order on a repeated click and mark the sorted header with an arrow.
''' One test runs several visitors at once to check that each sees its own column sorted.
''' </summary>
<Collection("Site")>
Public Class SortingTests

    <Fact>
    Public Sub BasicPageSortsAscendingOnEveryHeaderClick()
        Dim b As New Browser()
        b.Open("BasicCustomerGridPage.aspx")
        Assert.Equal(Browser.Sorted(b.Column("DataGrid1", 0)), b.Column("DataGrid1", 0))
        ' Column 1 starts unsorted, so a sorted column 1 after the click proves the click did it.
        Assert.NotEqual(Browser.Sorted(b.Column("DataGrid1", 1)), b.Column("DataGrid1", 1))
        For click As Integer = 1 To 2
            b.SortBy("CompanyName")
            Assert.Equal(Browser.Sorted(b.Column("DataGrid1", 1)), b.Column("DataGrid1", 1))
        Next
    End Sub

    <Theory>
    <InlineData("SortableCustomerGridPage.aspx")>
    <InlineData("dg2Tips.aspx")>
    Public Sub HeaderClickSortsAscendingThenToggles(ByVal page As String)
        Dim b As New Browser()
        b.Open(page)
        ' Before any click the arrow is on CustomerID; ▼ marks ascending and ▲ descending.
        Assert.Equal("CustomerID▼", b.Header("DataGrid1", 0))
        b.SortBy("CompanyName")
        Assert.Equal(Browser.Sorted(b.Column("DataGrid1", 1)), b.Column("DataGrid1", 1))
        Assert.Equal("CompanyName▼", b.Header("DataGrid1", 1))
        Assert.Equal("CustomerID", b.Header("DataGrid1", 0))
        b.SortBy("CompanyName")
        ' A second click on the same header gives the case-insensitive order reversed.
        Assert.Equal(Browser.Sorted(b.Column("DataGrid1", 1), True), b.Column("DataGrid1", 1))
        Assert.Equal("CompanyName▲", b.Header("DataGrid1", 1))
    End Sub

    <Fact>
    Public Sub Dg2TipsKeepsEachUsersOrderWhenUsersSortAtOnce()
        ' Six users at once, two to a column, each sorting the one cached view's data.
        Threading.Tasks.Parallel.For(0, 6,
            Sub(user)
                ' Users 0 to 5 get columns 1, 2, 3, 1, 2, 3.
                Dim column As Integer = 1 + user Mod 3
                For visit As Integer = 1 To 10
                    Dim b As New Browser()
                    b.Open("dg2Tips.aspx")
                    ' The column is sorted by the header text read from the page, so this works
                    ' whichever header comes back.
                    b.SortBy(b.Header("DataGrid1", column))
                    Assert.Equal(Browser.Sorted(b.Column("DataGrid1", column)), b.Column("DataGrid1", column))
                Next
            End Sub)
    End Sub
End Class
