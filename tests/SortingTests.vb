<Collection("Site")>
Public Class SortingTests

    <Fact>
    Public Sub BasicPageSortsAscendingOnEveryHeaderClick()
        Dim b As New Browser()
        b.Open("BasicCustomerGridPage.aspx")
        Assert.Equal(Browser.Sorted(b.Column("DataGrid1", 0)), b.Column("DataGrid1", 0))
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
        Assert.Equal("CustomerID▼", b.Header("DataGrid1", 0))
        b.SortBy("CompanyName")
        Assert.Equal(Browser.Sorted(b.Column("DataGrid1", 1)), b.Column("DataGrid1", 1))
        Assert.Equal("CompanyName▼", b.Header("DataGrid1", 1))
        Assert.Equal("CustomerID", b.Header("DataGrid1", 0))
        b.SortBy("CompanyName")
        Assert.Equal(Browser.Sorted(b.Column("DataGrid1", 1), True), b.Column("DataGrid1", 1))
        Assert.Equal("CompanyName▲", b.Header("DataGrid1", 1))
    End Sub
End Class
