Imports AspNetMaker9_Travel_System_Centralized

' Code-behind of ~/admin/ClientCompanylist.aspx: the client companies list.
Public Class ClientCompanylist
    Inherits AdminPage

    Public ClientCompany As cClientCompany
    Public ClientCompany_list As cClientCompany_list

    ''' <summary>
    ''' MyBase.OnInit runs first because it opens the connection and loads the language that the
    ''' page objects use; the table must exist before the list object, whose constructor reads
    ''' page.ClientCompany and would otherwise get Nothing.
    ''' </summary>
    Protected Overrides Sub OnInit(ByVal e As EventArgs)
        MyBase.OnInit(e)
        ClientCompany = New cClientCompany()
        ClientCompany_list = New cClientCompany_list(Me)
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        ' Page_Main reads the request during the load stage, before the page renders, so the
        ' export, page size and sort order are set before any row is read.
        ClientCompany_list.Page_Main()
    End Sub

    Public Class cClientCompany
        Inherits cTable

        Public ClientID As New cField("ClientID", "Client ID")
        Public CompanyID As New cField("CompanyID", "Company ID")
        Public Date_Add As New cField("Date_Add", "Date Add")

        Public Sub New()
            TableCaption = "Client Company"
            ' The order here is the order in which LoadRowValues fills the fields and Page_Main
            ' looks for the sorted field.
            Fields = {ClientID, CompanyID, Date_Add}
        End Sub

        ' A header sorts the list by its field, except in an export.
        Public Function SortUrl(ByVal fld As cField) As String
            If ew_NotEmpty(Export) Then Return ""
            Return "ClientCompanylist.aspx?order=" & fld.FldName
        End Function
    End Class

    Public Class cClientCompany_list
        Inherits cPageObject

        Private ClientCompany As cClientCompany
        Public PageObjName As String = "ClientCompany_list"
        Public PageUrl As String = "ClientCompanylist.aspx?"
        Public AddUrl As String = "ClientCompanyadd.aspx"
        Public SearchWhere As String = ""
        Public StartRec, DisplayRecs, StopRec, RowCnt, KeyCount, RowIndex As Integer
        Public Pager As cPrevNextPager
        Public ExportOptions As New cListOptions
        Public ListOptions As New cListOptions

        Public Sub New(ByVal page As ClientCompanylist)
            ' The page's ClientCompany must already be set, as OnInit ensures.
            MyBase.New(page, page.ClientCompany)
            ClientCompany = page.ClientCompany
        End Sub

        ' Reads the export, the page size and the sort order of the request; the page size and
        ' the sort order are kept in the session for the requests that follow.
        Public Sub Page_Main()
            Dim Request As HttpRequest = ParentPage.Request
            Dim Session As SessionState.HttpSessionState = ParentPage.Session
            ' Appending "" turns a missing parameter into an empty string. Any non-empty value,
            ' print included, means an export of all rows; only excel and word add a download
            ' header.
            ClientCompany.Export = Request.QueryString("export") & ""
            If ew_NotEmpty(ClientCompany.Export) Then
                ClientCompany.ExportAll = True
                If ClientCompany.Export = "excel" Then SetDownload("application/vnd.ms-excel", "xls")
                If ClientCompany.Export = "word" Then SetDownload("application/vnd.ms-word", "doc")
            Else
                ExportOptions.Items.Add("<a href=""" & PageUrl & "export=print"">" & ParentPage.Language.Phrase("PrinterFriendly") & "</a>")
                ExportOptions.Items.Add("<a href=""" & PageUrl & "export=excel"">" & ParentPage.Language.Phrase("ExportToExcel") & "</a>")
                ExportOptions.Items.Add("<a href=""" & PageUrl & "export=word"">" & ParentPage.Language.Phrase("ExportToWord") & "</a>")
            End If
            ' An absent parameter keeps the size stored by an earlier request; a value that is not
            ' a whole number is stored as 0, and the next line turns 0 or less into 20.
            If ew_NotEmpty(Request.QueryString("RecPerPage")) Then Session("ClientCompany_RecPerPage") = ew_ConvertToInt(Request.QueryString("RecPerPage"))
            DisplayRecs = ew_ConvertToInt(Session("ClientCompany_RecPerPage"))
            If DisplayRecs <= 0 Then DisplayRecs = 20
            ' Asking for the sorted field again reverses its order.
            Dim order As String = Request.QueryString("order")
            If ClientCompany.Fields.Any(Function(fld) fld.FldName = order) Then
                ' For example, the first ask for Date_Add gives ASC, the second gives DESC, a
                ' third gives ASC again, and asking for another field starts it at ASC.
                Session("ClientCompany_SortDir") = If(Session("ClientCompany_SortField") = order AndAlso Session("ClientCompany_SortDir") = "ASC", "DESC", "ASC")
                Session("ClientCompany_SortField") = order
            End If
            For Each fld In ClientCompany.Fields
                ' Only the field named in the session gets a direction; the table is built anew on
                ' each request, so the other fields keep an empty Sort.
                If fld.FldName = Session("ClientCompany_SortField") Then fld.Sort = Session("ClientCompany_SortDir")
            Next
        End Sub

        Private Sub SetDownload(ByVal contentType As String, ByVal extension As String)
            ParentPage.Response.ContentType = contentType
            ParentPage.Response.AddHeader("Content-Disposition", "attachment; filename=ClientCompany." & extension)
        End Sub

        ' All rows, in the sort order, then by key.
        Public Function LoadRecordset() As DbDataReader
            Dim orderBy As String = ""
            For Each fld In ClientCompany.Fields
                ' The ORDER BY text comes only from the names in Fields and from the direction
                ' Page_Main stores, which is ASC or DESC.
                If fld.Sort <> "" Then orderBy = fld.FldName & " " & fld.Sort & ", "
            Next
            ' The key columns come last, so rows with equal sort values keep the same order from
            ' one page to the next.
            Return LoadRows(New MySqlCommand("SELECT ClientID, CompanyID, Date_Add FROM ClientCompany ORDER BY " & orderBy & "ClientID, CompanyID"))
        End Function

        ' The first record of the page from start or pageno, brought into range.
        Public Sub SetUpStartRec()
            Dim Request As HttpRequest = ParentPage.Request
            If ew_NotEmpty(Request.QueryString("pageno")) Then
                StartRec = (ew_ConvertToInt(Request.QueryString("pageno")) - 1) * DisplayRecs + 1
            ElseIf ew_NotEmpty(Request.QueryString("start")) Then
                StartRec = ew_ConvertToInt(Request.QueryString("start"))
            End If
            ' Needs TotalRecs, which LoadRows sets, and the DisplayRecs set in Page_Main. With 45
            ' rows and 20 per page, pageno=99 gives 1961, which becomes (44 \ 20) * 20 + 1 = 41,
            ' the start of the last page.
            If StartRec > TotalRecs Then StartRec = ((TotalRecs - 1) \ DisplayRecs) * DisplayRecs + 1
            ' A negative start, or no start at all (StartRec is 0), becomes 1; on an empty table
            ' the line above also gives 1.
            If StartRec < 1 Then StartRec = 1
        End Sub

        ' The list has no per-row options.
        Public Sub RenderListOptions()
        End Sub

        Public Overrides Sub RenderRow()
            MyBase.RenderRow()
            If ClientCompany.RowType = 1 AndAlso ew_NotEmpty(ClientCompany.Date_Add.CurrentValue) Then
                ' A null Date_Add keeps the empty text set by the base, which ListViewValue shows
                ' as a blank.
                ClientCompany.Date_Add.ViewValue = CDate(ClientCompany.Date_Add.CurrentValue).ToString("yyyy-MM-dd")
            End If
        End Sub
    End Class

End Class
