' The FAQ dictionary delete page, over the site, on three rows that each test makes.
Public Class CompanyFAQDictionaryDeleteTests

    ''' <summary>
    ''' Chooses rows 1,1 and 1,2, so a delete leaves only row 1,3.
    ''' </summary>
    Private Const TwoRows As String = "CompanyFAQDictionarydelete.aspx?key_m=1,1&key_m=1,2"

    Public Sub New()
        Sql("DELETE FROM CompanyFAQDictionary")
        Sql("INSERT INTO CompanyFAQDictionary VALUES (1, 1, 'Question one', 'Answer one'), (1, 2, 'Question two', 'Answer two'), (1, 3, 'Question three', 'Answer three')")
    End Sub

    Private Shared Function RowsLeft() As Long
        ' COUNT(*) comes back as a Long, which is why the tests compare it with 3L.
        Return Sql("SELECT COUNT(*) FROM CompanyFAQDictionary")
    End Function

    ' Posts the page's own hidden fields back to its address, as its Delete button does.
    Private Shared Function PostForm(browser As HttpClient, path As String, html As String) As HttpResponseMessage
        ' The confirm page carries the chosen keys and a_delete in hidden inputs; their values are
        ' HTML-decoded before they are posted.
        Dim fields = From m As Match In Regex.Matches(html, "<input type=""hidden"" name=""(\w+)"" id=""\w+"" value=""([^""]*)""")
                     Select New KeyValuePair(Of String, String)(m.Groups(1).Value, WebUtility.HtmlDecode(m.Groups(2).Value))
        Return browser.PostAsync(path, New FormUrlEncodedContent(fields)).Result
    End Function

    Private Shared Sub AssertBackToTheList(response As HttpResponseMessage)
        Assert.Equal(HttpStatusCode.Found, response.StatusCode)
        ' The browser does not follow redirects, so the 302 and its Location stay visible to the
        ' test.
        Assert.EndsWith("/CompanyFAQDictionarylist.aspx", response.Headers.Location.ToString())
    End Sub

    <Fact>
    Public Sub ConfirmsThenDeletesTheChosenRows()
        Dim browser = NewBrowser()
        Dim html = GetPage(browser, TwoRows)
        Assert.Matches("<script type=""text/javascript"">\s*<!--\s*// Page object\s*var CompanyFAQDictionary_delete = [^\n]*\s*CompanyFAQDictionary_delete.ValidateRequired = true;[^\n]*\s*//-->\s*</script>", html)
        Assert.Contains("Question one", html)
        Assert.Contains("Question two", html)
        Assert.DoesNotContain("Question three", html)
        AssertBackToTheList(PostForm(browser, TwoRows, html))
        Assert.Equal("Question three", CStr(Sql("SELECT Question FROM CompanyFAQDictionary")))
    End Sub

    <Fact>
    Public Sub DeletesNothingOnAGet()
        ' a_delete is read only from the posted form, so in a query string it deletes nothing.
        Assert.Contains("Question one", GetPage(NewBrowser(), "CompanyFAQDictionarydelete.aspx?key_m=1,1&a_delete=D"))
        Assert.Equal(3L, RowsLeft())
    End Sub

    <Theory>
    <InlineData("")>
    <InlineData("key_m=9,9")>
    <InlineData("key_m=1")>
    Public Sub GoesBackToTheListAndDeletesNothingWithoutAMatchingRow(keys As String)
        ' No key, a key that matches no row, and a key with one part, which the key parse leaves
        ' out: in each case nothing is deleted.
        Dim form As New FormUrlEncodedContent({New KeyValuePair(Of String, String)("a_delete", "D")})
        AssertBackToTheList(NewBrowser().PostAsync("CompanyFAQDictionarydelete.aspx?" & keys, form).Result)
        Assert.Equal(3L, RowsLeft())
    End Sub

    <Fact>
    Public Sub KeepsEveryRowAndShowsWhyWhenTheDeleteFails()
        ' The trigger makes the delete of row 1,2 fail; since both rows go in one statement, row
        ' 1,1 stays as well.
        Sql("CREATE TRIGGER RefuseDelete BEFORE DELETE ON CompanyFAQDictionary FOR EACH ROW IF OLD.LanguageID = 2 THEN SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = 'Row 1,2 is in use'; END IF")
        Try
            Dim browser = NewBrowser()
            Dim response = PostForm(browser, TwoRows, GetPage(browser, TwoRows))
            ' DeleteRows returned False, so the page shows itself again with the error in place of
            ' a redirect.
            Assert.Equal(HttpStatusCode.OK, response.StatusCode)
            Dim html = response.Content.ReadAsStringAsync().Result
            Assert.Contains("<p class=""ewMessage"">Row 1,2 is in use</p>", html)
            Assert.Contains("Question one", html)
            Assert.Equal(3L, RowsLeft())
        Finally
            ' Dropped in Finally so the trigger cannot block the deletes made by later tests.
            Sql("DROP TRIGGER RefuseDelete")
        End Try
    End Sub

End Class
