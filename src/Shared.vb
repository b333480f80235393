' The namespace that the admin pages share: helper functions, the language file, the pager,
' and the base classes of the pages, their page objects, tables and fields.
Namespace AspNetMaker9_Travel_System_Centralized

    Public Module ew

        ' Session key of the message shown by the next page that shows messages.
        Public Const EW_SESSION_MESSAGE As String = "ew_Message"

        Public Function ew_Empty(ByVal v As Object) As Boolean
            Return IsNothing(v) OrElse IsDBNull(v) OrElse Convert.ToString(v) = ""
        End Function

        Public Function ew_NotEmpty(ByVal v As Object) As Boolean
            Return Not ew_Empty(v)
        End Function

        ' A value that is not a whole number gives 0.
        Public Function ew_ConvertToInt(ByVal v As Object) As Integer
            Dim i As Integer
            Integer.TryParse(Convert.ToString(v), i)
            Return i
        End Function

        ' Sets each {name, value} pair of values in attrs.
        Public Sub ew_SetAttr(ByVal attrs As cAttributes, ByVal values As String(,))
            For i As Integer = 0 To values.GetUpperBound(0)
                attrs(values(i, 0)) = values(i, 1)
            Next
        End Sub

        Public Function ew_HtmlEncode(ByVal s As Object) As String
            Return HttpUtility.HtmlEncode(Convert.ToString(s))
        End Function

        ' A button's caption, for its value attribute.
        Public Function ew_BtnCaption(ByVal caption As String) As String
            Return ew_HtmlEncode(caption)
        End Function

    End Module

    ' HTML attributes by name, written as  name="value" pairs.
    Public Class cAttributes
        Inherits Dictionary(Of String, String)

        Public Overrides Function ToString() As String
            Return String.Concat(From a In Me Select " " & a.Key & "=""" & ew_HtmlEncode(a.Value) & """")
        End Function
    End Class

    ' The phrases of the site's language file, by id.
    Public Class cLanguage
        Private Phrases As New Dictionary(Of String, String)

        Public Sub New()
            For Each p In XDocument.Load(HttpContext.Current.Server.MapPath("~/lang/english.xml")).Root.Elements("phrase")
                Phrases(p.@id) = p.@value
            Next
        End Sub

        Public Function Phrase(ByVal id As String) As String
            Dim s As String = ""
            Phrases.TryGetValue(id, s)
            Return s
        End Function
    End Class

    ' There is no login in this part of the program: every user may list and add.
    Public Class cAdvancedSecurity
        Public CanList As Boolean = True
        Public CanAdd As Boolean = True
    End Class

    ' One pager link: the first record of the page it leads to, and whether it is shown as a link.
    Public Class cPagerItem
        Public Start As Integer
        Public Enabled As Boolean

        Public Sub New(ByVal start As Integer, ByVal enabled As Boolean)
            Me.Start = start
            Me.Enabled = enabled
        End Sub
    End Class

    ' The pager of a list: the page of startRec among pages of displayRecs records.
    Public Class cPrevNextPager
        Public RecordCount, FromIndex, ToIndex, CurrentPage, PageCount As Integer
        Public FirstButton, PrevButton, NextButton, LastButton As cPagerItem

        Public Sub New(ByVal startRec As Integer, ByVal displayRecs As Integer, ByVal totalRecs As Integer)
            RecordCount = totalRecs
            FromIndex = startRec
            ToIndex = Math.Min(startRec + displayRecs - 1, totalRecs)
            CurrentPage = (startRec - 1) \ displayRecs + 1
            PageCount = (totalRecs - 1) \ displayRecs + 1
            FirstButton = New cPagerItem(1, CurrentPage > 1)
            PrevButton = New cPagerItem(Math.Max(startRec - displayRecs, 1), CurrentPage > 1)
            NextButton = New cPagerItem(startRec + displayRecs, CurrentPage < PageCount)
            LastButton = New cPagerItem((PageCount - 1) * displayRecs + 1, CurrentPage < PageCount)
        End Sub
    End Class

    ' Options shown as links, such as a list's export links.
    Public Class cListOptions
        Public Items As New List(Of String)

        Public Sub Render(ByVal part As String, Optional ByVal pos As String = "")
            If part = "body" Then HttpContext.Current.Response.Write(String.Join("&nbsp;&nbsp;", Items))
        End Sub
    End Class

    Public Class cField
        Public FldName As String
        Public FldCaption As String
        Public Visible As Boolean = True
        Public Sort As String = "" ' ASC, DESC, or empty when the list is not sorted by this field
        Public CellAttributes As String = ""
        Public ViewAttributes As String = ""
        Public CurrentValue As Object
        Public ViewValue As String

        Public Sub New(ByVal name As String, ByVal caption As String)
            FldName = name
            FldCaption = caption
        End Sub

        ' The view value as a cell shows it: HTML-encoded, a blank for an empty value.
        Public ReadOnly Property ListViewValue() As String
            Get
                If ew_Empty(ViewValue) Then Return "&nbsp;"
                Return ew_HtmlEncode(ViewValue)
            End Get
        End Property
    End Class

    Public Class cTable
        Public TableCaption As String
        Public TableCustomInnerHtml As String = ""
        Public Fields As cField()
        Public Export As String = "" ' print, excel or word
        Public ExportAll As Boolean
        Public CurrentAction As String = ""
        Public AllowAddDeleteRow As Boolean
        Public GridAddRowCount As Integer
        Public RowType As Integer ' 1 for a row being viewed, 6 before the rows
        Public CssClass As String = ""
        Public RowAttrs As New cAttributes
        Public ReturnUrl As String

        Public Sub ResetAttrs()
            CssClass = ""
            RowAttrs.Clear()
        End Sub

        Public ReadOnly Property RowAttributes() As String
            Get
                Return If(CssClass = "", "", " class=""" & CssClass & """") & RowAttrs.ToString()
            End Get
        End Property
    End Class

    ' The base of the admin pages: the language, the user's rights and the database connection
    ' of one request.
    Public Class AdminPage
        Inherits Page
        Implements SessionState.IRequiresSessionState

        Public Language As cLanguage
        Public Security As cAdvancedSecurity
        Public Conn As MySqlConnection

        Protected Overrides Sub OnInit(ByVal e As EventArgs)
            Language = New cLanguage()
            Security = New cAdvancedSecurity()
            Conn = New MySqlConnection(Configuration.ConfigurationManager.ConnectionStrings("db").ConnectionString)
            Conn.Open()
            MyBase.OnInit(e)
        End Sub

        Protected Overrides Sub OnUnload(ByVal e As EventArgs)
            MyBase.OnUnload(e)
            Conn.Close()
        End Sub
    End Class

    ' The base of the page objects: the table's records as the page reads them, and what the
    ' page writes around them.
    Public Class cPageObject
        Protected ParentPage As AdminPage
        Protected Table As cTable
        Public Recordset As DbDataReader
        Public TotalRecs As Integer
        Public RecCnt As Integer

        Public Sub New(ByVal page As AdminPage, ByVal table As cTable)
            ParentPage = page
            Me.Table = table
        End Sub

        ' Runs cmd and returns a reader over all its rows, counted in TotalRecs.
        Protected Function LoadRows(ByVal cmd As MySqlCommand) As DbDataReader
            Dim rows As New DataTable
            cmd.Connection = ParentPage.Conn
            Using dr = cmd.ExecuteReader()
                rows.Load(dr)
            End Using
            TotalRecs = rows.Rows.Count
            Return rows.CreateDataReader()
        End Function

        Public Sub LoadRowValues(ByVal dr As DbDataReader)
            For Each fld In Table.Fields
                fld.CurrentValue = dr(fld.FldName)
            Next
        End Sub

        Public Overridable Sub RenderRow()
            If Table.RowType = 1 Then
                For Each fld In Table.Fields
                    fld.ViewValue = Convert.ToString(fld.CurrentValue)
                Next
            End If
        End Sub

        ' The pages of this part of the program have no header or footer text.
        Public Sub ShowPageHeader()
        End Sub

        Public Sub ShowPageFooter()
        End Sub

        Public Sub ShowMessage()
            Dim message As String = Convert.ToString(ParentPage.Session(EW_SESSION_MESSAGE))
            If ew_NotEmpty(message) Then
                ParentPage.Response.Write("<p class=""ewMessage"">" & ew_HtmlEncode(message) & "</p>")
                ParentPage.Session(EW_SESSION_MESSAGE) = ""
            End If
        End Sub

        ' Closes the connection; with a url, sends the user there and ends the response.
        Public Sub Page_Terminate(Optional ByVal url As String = "")
            ParentPage.Conn.Close()
            If url <> "" Then ParentPage.Response.Redirect(url)
        End Sub
    End Class

End Namespace
