' The running site (start.sh) and its database, as the tests reach them. The tests share the
' database, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module Site
    Public Const Url As String = "http://127.0.0.1:8080/admin/"
    Private Const Db As String = "Server=127.0.0.1;Database=travel;User ID=travel;Password=travel"

    ' A browser of its own, with its own session cookie; redirects are left to the test.
    Public Function NewBrowser() As HttpClient
        Dim handler As New HttpClientHandler With {.CookieContainer = New CookieContainer(), .AllowAutoRedirect = False}
        Return New HttpClient(handler) With {.BaseAddress = New Uri(Url)}
    End Function

    Public Function GetPage(browser As HttpClient, path As String) As String
        Dim response = browser.GetAsync(path).Result
        Assert.Equal(HttpStatusCode.OK, response.StatusCode)
        Return response.Content.ReadAsStringAsync().Result
    End Function

    Public Function Sql(command As String) As Object
        Using conn As New MySqlConnection(Db)
            conn.Open()
            Return New MySqlCommand(command, conn).ExecuteScalar()
        End Using
    End Function
End Module
