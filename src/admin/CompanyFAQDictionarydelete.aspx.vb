Imports AspNetMaker9_Travel_System_Centralized

' Code-behind of ~/admin/CompanyFAQDictionarydelete.aspx: confirms and deletes the chosen FAQ
' dictionary rows.
Public Class CompanyFAQDictionarydelete
    Inherits AdminPage

    Public CompanyFAQDictionary As cCompanyFAQDictionary
    Public CompanyFAQDictionary_delete As cCompanyFAQDictionary_delete

    Protected Overrides Sub OnInit(ByVal e As EventArgs)
        MyBase.OnInit(e)
        CompanyFAQDictionary = New cCompanyFAQDictionary()
        CompanyFAQDictionary_delete = New cCompanyFAQDictionary_delete(Me)
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        CompanyFAQDictionary_delete.Page_Main()
    End Sub

    Public Class cCompanyFAQDictionary
        Inherits cTable

        Public CompanyFAQID As New cField("CompanyFAQID", "Company FAQ ID")
        Public LanguageID As New cField("LanguageID", "Language ID")
        Public Question As New cField("Question", "Question")
        Public Answer As New cField("Answer", "Answer")

        Public Sub New()
            TableCaption = "Company FAQ Dictionary"
            ReturnUrl = "CompanyFAQDictionarylist.aspx"
            Fields = {CompanyFAQID, LanguageID, Question, Answer}
        End Sub
    End Class

    Public Class cCompanyFAQDictionary_delete
        Inherits cPageObject

        ' The keys of the chosen rows, each {CompanyFAQID, LanguageID}.
        Public RecKeys As New List(Of String())

        Public Sub New(ByVal page As CompanyFAQDictionarydelete)
            MyBase.New(page, page.CompanyFAQDictionary)
        End Sub

        ' Reads the keys, posted or in the query string, each "CompanyFAQID,LanguageID"; a key of
        ' another form is left out. Posted with a_delete=D, deletes the rows and goes back.
        Public Sub Page_Main()
            Dim Request As HttpRequest = ParentPage.Request
            Dim keys As String() = If(Request.Form.GetValues("key_m"), Request.QueryString.GetValues("key_m"))
            If keys IsNot Nothing Then
                For Each key In keys
                    Dim parts As String() = key.Split(","c)
                    If parts.Length = 2 AndAlso parts.All(Function(part) Integer.TryParse(part, Nothing)) Then RecKeys.Add(parts)
                Next
            End If
            If Request.Form("a_delete") = "D" AndAlso DeleteRows() Then
                ParentPage.Session(EW_SESSION_MESSAGE) = ParentPage.Language.Phrase("DeleteSuccess")
                Page_Terminate(Table.ReturnUrl)
            End If
        End Sub

        ' Adds the keys to cmd as parameters and returns the condition that selects their rows.
        Private Function KeyFilter(ByVal cmd As MySqlCommand) As String
            Dim filter As New List(Of String) From {"0=1"}
            For i As Integer = 0 To RecKeys.Count - 1
                filter.Add("(CompanyFAQID = @CompanyFAQID" & i & " AND LanguageID = @LanguageID" & i & ")")
                cmd.Parameters.AddWithValue("@CompanyFAQID" & i, RecKeys(i)(0))
                cmd.Parameters.AddWithValue("@LanguageID" & i, RecKeys(i)(1))
            Next
            Return String.Join(" OR ", filter)
        End Function

        Public Function LoadRecordset() As DbDataReader
            Dim cmd As New MySqlCommand()
            cmd.CommandText = "SELECT CompanyFAQID, LanguageID, Question, Answer FROM CompanyFAQDictionary WHERE " & KeyFilter(cmd)
            Return LoadRows(cmd)
        End Function

        ' Deletes the chosen rows in one statement, and so in one transaction: when it fails, no
        ' row is removed and the failure is the message the page shows. With no row left to
        ' delete, the page goes back as it does for unknown keys.
        Private Function DeleteRows() As Boolean
            Dim cmd As New MySqlCommand("", ParentPage.Conn)
            cmd.CommandText = "DELETE FROM CompanyFAQDictionary WHERE " & KeyFilter(cmd)
            Try
                Return cmd.ExecuteNonQuery() > 0
            Catch ex As MySqlException
                ParentPage.Session(EW_SESSION_MESSAGE) = ex.Message
                Return False
            End Try
        End Function
    End Class

End Class
