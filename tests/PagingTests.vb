''' <summary>
''' Runs the same paging checks against both paged grid pages. The current page is read from the
''' selected option of the page list, and a button's state from the disabled attribute on its submit
''' input. One test moves forward with Next and Last, then jumps back through the page list. The
''' other checks which move buttons are disabled at each end and that a header sort stays on the
''' current page.
''' </summary>
<Collection("Site")>
Public Class PagingTests

    Shared Function SelectedPage(ByVal b As Browser) As String
        ' Yields "" when no option is selected, so the comparison fails instead of throwing.
        Return Regex.Match(b.Html, "<option selected=""selected"" value=""(\d+)"">").Groups(1).Value
    End Function

    Shared Function Enabled(ByVal b As Browser, ByVal button As String) As Boolean
        ' A button missing from the page counts as enabled.
        Return Not Regex.IsMatch(b.Html, "<input type=""submit"" name=""" & button & """[^>]*disabled")
    End Function

    <Theory>
    <InlineData("PagedCustomerGridPage.aspx")>
    <InlineData("PagedGridPage.aspx")>
    Public Sub MoveButtonsAndPageListPage(ByVal page As String)
        Dim b As New Browser()
        b.Open(page)
        Assert.Matches("value=""3""[^>]*name=""txtPages""", b.Html)
        Dim first As List(Of String) = b.Column("DataGrid1", 0)
        b.Post("btnNext", "Next")
        Dim second As List(Of String) = b.Column("DataGrid1", 0)
        Assert.Equal("2", SelectedPage(b))
        b.Post("btnLast", "Last")
        Dim all As New List(Of String)(first)
        all.AddRange(second)
        all.AddRange(b.Column("DataGrid1", 0))
        ' 25 rows over three pages split 10, 10 and 5.
        Assert.Equal({10, 10, 25}, {first.Count, second.Count, all.Count})
        ' The pages joined in order must already be in Browser.Sorted order, so no page repeats or
        ' skips rows of column 0.
        Assert.Equal(Browser.Sorted(all), all)
        Assert.Equal("3", SelectedPage(b))
        ' Sets __EVENTTARGET to dropPages with value "2", as the list's own postback would.
        b.Post("__EVENTTARGET", "dropPages", "dropPages", "2")
        Assert.Equal(second, b.Column("DataGrid1", 0))
        Assert.Equal("2", SelectedPage(b))
    End Sub

    <Theory>
    <InlineData("PagedCustomerGridPage.aspx")>
    <InlineData("PagedGridPage.aspx")>
    Public Sub ButtonsStopAtTheEndsAndSortKeepsThePage(ByVal page As String)
        Dim b As New Browser()
        b.Open(page)
        Assert.Equal({False, False, True, True}, {Enabled(b, "btnFirst"), Enabled(b, "btnPrevious"), Enabled(b, "btnNext"), Enabled(b, "btnLast")})
        b.Post("btnLast", "Last")
        Assert.Equal({True, True, False, False}, {Enabled(b, "btnFirst"), Enabled(b, "btnPrevious"), Enabled(b, "btnNext"), Enabled(b, "btnLast")})
        ' Previous from the last page lands on page 2, where the sort is then tried.
        b.Post("btnPrevious", "Previous")
        Dim names As List(Of String) = b.Column("DataGrid1", 1)
        b.SortBy("CompanyName")
        Assert.Equal("2", SelectedPage(b))
        Dim sorted As List(Of String) = b.Column("DataGrid1", 1)
        Assert.Equal(Browser.Sorted(sorted), sorted)
        ' The sort must change page 2's rows while the page number stays 2.
        Assert.NotEqual(names, sorted)
    End Sub
End Class
