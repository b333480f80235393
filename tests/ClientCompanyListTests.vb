' The client companies list, over the site, on 45 rows that each test makes.
Public Class ClientCompanyListTests

    ' ClientID 1 to 45; the greater the ClientID, the earlier its Date_Add.
    Public Sub New()
        Sql("DELETE FROM ClientCompany")
        ' A seq_1_to_45 table yields the numbers 1 to 45. Row 45 gets a Date_Add one day after the
        ' base date and row 1 gets one 45 days after it, so dates run backwards as ClientID rises.
        Sql("INSERT INTO ClientCompany SELECT seq, 100 + seq, '2026-01-01' + INTERVAL (46 - seq) DAY FROM seq_1_to_45")
    End Sub

    Private Shared Function Rows(html As String) As Integer
        ' Each listed row carries one such anchor, so the count is the number of rows on the page.
        Return Regex.Matches(html, "<a name=""ClientCompany_list_row_").Count
    End Function

    ' The pager link around an image, Nothing when the image is shown without a link.
    Private Shared Function Link(html As String, image As String) As String
        ' A disabled pager button is an image without a link, so the match fails and Nothing comes
        ' back.
        Dim m = Regex.Match(html, "<a href=""([^""]*)""><img src=""aspximages/" & image & ".gif""")
        Return If(m.Success, m.Groups(1).Value, Nothing)
    End Function

    Private Shared Function Dates(html As String) As String()
        Return (From m As Match In Regex.Matches(html, "<div>(\d{4}-\d\d-\d\d)</div>") Select m.Groups(1).Value).ToArray()
    End Function

    Private Shared Function SortUrl(html As String, field As String) As String
        ' The sort URL sits in the header's ew_Sort onclick call; an export has none.
        Return Regex.Match(html, "ew_Sort\(event,'([^']*order=" & field & ")'").Groups(1).Value
    End Function

    <Fact>
    Public Sub PagesThroughTheRowsTwentyAtATime()
        Dim browser = NewBrowser()
        Dim page1 = GetPage(browser, "ClientCompanylist.aspx")
        Assert.Contains("<script type=""text/javascript"" src=""ew.js""></script>", page1)
        Assert.Matches("<script type=""text/javascript"">\s*<!--\s*// Page object\s*var ClientCompany_list = [^\n]*\s*ClientCompany_list.ValidateRequired = true;[^\n]*\s*//-->\s*</script>", page1)
        Assert.Equal(20, Rows(page1))
        Assert.Contains("Records&nbsp;1&nbsp;to&nbsp;20&nbsp;of&nbsp;45", page1)
        Assert.Null(Link(page1, "first"))
        Assert.Null(Link(page1, "prev"))
        ' The last page starts at (3 - 1) * 20 + 1 = 41.
        Assert.Equal("ClientCompanylist.aspx?start=41", Link(page1, "last"))
        Dim page2 = GetPage(browser, Link(page1, "next"))
        Assert.Contains("Records&nbsp;21&nbsp;to&nbsp;40&nbsp;of&nbsp;45", page2)
        ' From start 21, Prev leads to Max(21 - 20, 1) = 1.
        Assert.Equal("ClientCompanylist.aspx?start=1", Link(page2, "prev"))
        Dim page3 = GetPage(browser, Link(page2, "next"))
        Assert.Equal(5, Rows(page3))
        Assert.Contains("Records&nbsp;41&nbsp;to&nbsp;45&nbsp;of&nbsp;45", page3)
        ' The page count is (45 - 1) \ 20 + 1 = 3.
        Assert.Contains("&nbsp;of&nbsp;3</span>", page3)
        Assert.Null(Link(page3, "next"))
        Assert.Null(Link(page3, "last"))
    End Sub

    <Theory>
    <InlineData("ClientCompanylist.aspx?pageno=99", 41)>
    <InlineData("ClientCompanylist.aspx?start=-5", 1)>
    Public Sub BringsAPageOutOfRangeBack(path As String, firstRecord As Integer)
        Assert.Contains("Records&nbsp;" & firstRecord & "&nbsp;to", GetPage(NewBrowser(), path))
    End Sub

    <Fact>
    Public Sub KeepsTheChosenPageSize()
        Dim browser = NewBrowser()
        ' The size goes into this browser's session, so the request that follows, with no
        ' RecPerPage, keeps 50.
        Assert.Equal(45, Rows(GetPage(browser, "ClientCompanylist.aspx?RecPerPage=50")))
        Dim nextRequest = GetPage(browser, "ClientCompanylist.aspx")
        Assert.Equal(45, Rows(nextRequest))
        Assert.Contains("<option value=""50"" selected=""selected"">", nextRequest)
    End Sub

    <Fact>
    Public Sub SortsByAHeaderReversesOnTheSecondAskAndKeepsItWhilePaging()
        Dim browser = NewBrowser()
        Dim ascending = GetPage(browser, SortUrl(GetPage(browser, "ClientCompanylist.aspx"), "Date_Add"))
        ' In ascending order of Date_Add, ClientID 45 comes first.
        Assert.Equal("2026-01-02", Dates(ascending)(0))
        Assert.Contains("sortup.gif", ascending)
        Dim descending = GetPage(browser, SortUrl(ascending, "Date_Add"))
        Assert.Equal("2026-02-15", Dates(descending)(0))
        Assert.Contains("sortdown.gif", descending)
        ' The second descending page starts with the 21st latest date, that of ClientID 21.
        Assert.Equal("2026-01-26", Dates(GetPage(browser, Link(descending, "next")))(0))
    End Sub

    <Fact>
    Public Sub ExportsAllRowsToExcelWithoutPagerSortLinksOrScript()
        ' A browser of its own, with a new session and no stored page size or sort.
        Dim response = NewBrowser().GetAsync("ClientCompanylist.aspx?export=excel").Result
        Assert.Equal("application/vnd.ms-excel", response.Content.Headers.ContentType.MediaType)
        Assert.Equal("attachment", response.Content.Headers.ContentDisposition.DispositionType)
        Dim html = response.Content.ReadAsStringAsync().Result
        Assert.Equal(45, Rows(html))
        Assert.DoesNotContain("ewpagerform", html)
        Assert.DoesNotContain("ew_Sort", html)
        Assert.DoesNotContain("ClientCompanyadd.aspx", html)
        Assert.DoesNotContain("<script", html)
    End Sub

    <Fact>
    Public Sub SaysSoWhenTheTableIsEmpty()
        ' Removes the rows the constructor made, leaving the table empty.
        Sql("DELETE FROM ClientCompany")
        Dim html = GetPage(NewBrowser(), "ClientCompanylist.aspx")
        Assert.Contains("No records found", html)
        Assert.DoesNotContain("class=""ewTable ", html)
    End Sub

End Class
