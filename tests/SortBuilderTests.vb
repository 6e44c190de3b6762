''' <summary>
''' Tests the sort builder, which gathers columns each with an order and, on Apply, writes the
''' joined expression into the opener's txtMessage box by script. Apply reads that expression back
''' out of the script.
''' </summary>
<Collection("Site")>
Public Class SortBuilderTests

    Shared Function Apply(ByVal b As Browser) As String
        b.Post("btnApply", "Apply")
        ' Returns "" when the script line is absent.
        Return Regex.Match(b.Html, "window.opener.frmMain.txtMessage.value = '([^']*)';").Groups(1).Value
    End Function

    <Fact>
    Public Sub AddedColumnsWithTheirOrdersAreApplied()
        Dim b As New Browser()
        b.Open("dg5Sort.aspx")
        Assert.DoesNotContain("dgrdSortOrders", b.Html)
        b.Post("lstSortColumns", "CustomerID", "btnAdd", "Add")
        b.Post("lstSortColumns", "Phone", "btnAdd", "Add")
        ' The second dropSortOrder select belongs to Phone, the second column added.
        Dim drop As String = Regex.Matches(b.Html, "<select name=""([^""]+dropSortOrder)""")(1).Groups(1).Value
        b.Post("__EVENTTARGET", drop, drop, "Desc")
        Assert.Equal("CustomerID Asc, Phone Desc", Apply(b))
    End Sub

    <Fact>
    Public Sub DeletedColumnGoesBackToTheList()
        Dim b As New Browser()
        b.Open("dg5Sort.aspx")
        b.Post("lstSortColumns", "CustomerID", "btnAdd", "Add")
        b.Post("lstSortColumns", "Phone", "btnAdd", "Add")
        ' An added column leaves the list box.
        Assert.DoesNotContain("<option value=""CustomerID"">", b.Html)
        ' Deletes the first grid row, CustomerID, which must return to the list.
        b.Click("dgrdSortOrders$ctl01$")
        Assert.Contains("<option value=""CustomerID"">", b.Html)
        Assert.Equal("Phone Asc", Apply(b))
    End Sub
End Class
