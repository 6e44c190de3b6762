' Starts the site with ./start on a port of its own for the tests, and stops it after them.
Public Class Site
    Implements IDisposable

    Public Const Root As String = "http://127.0.0.1:18080/"
    ReadOnly mStart As Process

    Public Sub New()
        Dim folder As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until IO.File.Exists(IO.Path.Combine(folder, "start"))
            folder = IO.Path.GetDirectoryName(folder.TrimEnd("/"c))
        Loop
        mStart = Process.Start(New ProcessStartInfo("bash", "start 18080") With {.WorkingDirectory = folder, .UseShellExecute = False})
        Dim client As New HttpClient()
        For attempt As Integer = 1 To 180
            Try
                If client.GetAsync(Root & "BasicCustomerGridPage.aspx").Result.IsSuccessStatusCode Then Exit Sub
            Catch ex As AggregateException
            End Try
            If mStart.HasExited Then Exit For
            Threading.Thread.Sleep(1000)
        Next
        Dispose()
        Throw New TimeoutException("The site did not start.")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Process.Start("kill", "-TERM " & mStart.Id).WaitForExit()
        mStart.WaitForExit(30000)
    End Sub
End Class

<CollectionDefinition("Site")>
Public Class SiteCollection
    Implements ICollectionFixture(Of Site)
End Class

' One visitor of the site: keeps its cookies and the last page it was shown, and posts that
' page back as a browser does.
Public Class Browser
    ReadOnly mClient As New HttpClient()
    Dim mPage As String
    Public Html As String

    Public Sub Open(ByVal page As String)
        mPage = page
        Html = mClient.GetStringAsync(Site.Root & page).Result
    End Sub

    ' Posts the page's hidden fields with the given name/value pairs.
    Public Sub Post(ByVal ParamArray fields() As String)
        Dim form As New List(Of KeyValuePair(Of String, String))
        For Each m As Match In Regex.Matches(Html, "<input type=""hidden"" name=""([^""]+)"" id=""[^""]*"" value=""([^""]*)""")
            If m.Groups(1).Value <> "__EVENTTARGET" Then form.Add(New KeyValuePair(Of String, String)(m.Groups(1).Value, Net.WebUtility.HtmlDecode(m.Groups(2).Value)))
        Next
        For i As Integer = 0 To fields.Length - 1 Step 2
            form.Add(New KeyValuePair(Of String, String)(fields(i), fields(i + 1)))
        Next
        Html = mClient.PostAsync(Site.Root & mPage, New FormUrlEncodedContent(form)).Result.Content.ReadAsStringAsync().Result
    End Sub

    ' Clicks a link or row whose postback target starts the way given.
    Public Sub Click(ByVal target As String)
        Post("__EVENTTARGET", Regex.Match(Html, "__doPostBack\(&#39;(" & Regex.Escape(target) & "[^&]*)&#39;").Groups(1).Value)
    End Sub

    ' Clicks the header link of a grid column.
    Public Sub SortBy(ByVal header As String)
        Post("__EVENTTARGET", Regex.Match(Html, "__doPostBack\(&#39;([^&]+)&#39;,&#39;&#39;\)"">" & header & "[<]").Groups(1).Value)
    End Sub

    Function Table(ByVal grid As String) As String
        Return Regex.Match(Html, "id=""" & grid & """.*?</table>", RegexOptions.Singleline).Value
    End Function

    ' The cells of one column of a grid, header row left out.
    Public Function Column(ByVal grid As String, ByVal index As Integer) As List(Of String)
        Dim cells As New List(Of String)
        For Each row As Match In Regex.Matches(Table(grid), "<tr.*?</tr>", RegexOptions.Singleline)
            cells.Add(Regex.Replace(Regex.Matches(row.Value, "<td>(.*?)</td>", RegexOptions.Singleline)(index).Groups(1).Value, "<[^>]*>", ""))
        Next
        cells.RemoveAt(0)
        Return cells
    End Function

    ' The header cell of a grid column as rendered, with its arrow if any.
    Public Function Header(ByVal grid As String, ByVal index As Integer) As String
        Return Regex.Replace(Regex.Matches(Table(grid), "<td>(.*?)</td>")(index).Groups(1).Value, "<[^>]*>", "")
    End Function

    Public Shared Function Sorted(ByVal cells As List(Of String), Optional ByVal descending As Boolean = False) As List(Of String)
        Dim copy As New List(Of String)(cells)
        copy.Sort(StringComparer.OrdinalIgnoreCase)
        If descending Then copy.Reverse()
        Return copy
    End Function
End Class
