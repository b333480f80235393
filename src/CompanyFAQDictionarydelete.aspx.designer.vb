Imports System.Web
Imports System.Web.UI

Namespace ASP
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class CompanyFAQDictionarydelete
        Inherits Global.CompanyFAQDictionarydelete

        Private Shared __initialized As Boolean
        Private Shared __stringResource As Object
        Private Shared __fileDependencies As Object

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Sub New()
            Me.AppRelativeVirtualPath = "~/admin/CompanyFAQDictionarydelete.aspx"
            ' The string resource and file dependencies are shared, so they are built by the first
            ' instance and reused by later ones.
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                ' VB array bounds are inclusive, so (5) gives six slots, 0 through 5.
                Dim dependencies(5) As String
                dependencies(0) = "~/admin/CompanyFAQDictionarydelete.aspx"
                dependencies(1) = "~/admin/ewmenu.ascx"
                dependencies(2) = "~/admin/ewmenu.ascx.vb"
                dependencies(3) = "~/admin/masterpage.master"
                dependencies(4) = "~/admin/masterpage.master.vb"
                dependencies(5) = "~/admin/CompanyFAQDictionarydelete.aspx.vb"
                ' A change to any listed file invalidates this page.
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
            ' ScriptTimeout is in seconds.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControlContent(ByVal __ctrl As Control)
            __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf __RenderContent))
        End Sub

        Private Sub __RenderContent(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
            ' Offsets and lengths into the shared UTF-8 resource: 16906 + 623 = 17529, which is
            ' where the next chunk starts, so the two static blocks are contiguous.
            Me.WriteUTF8ResourceString(__w, 16906, 623, True)
            __w.Write(vbCrLf & "CompanyFAQDictionary_delete.ValidateRequired = true; // uses JavaScript validation" & vbCrLf)
            ' This chunk covers 17529 to 17893 (17529 + 364); editing the markup shifts these
            ' offsets.
            Me.WriteUTF8ResourceString(__w, 17529, 364, True)
            ' The recordset is loaded before any table markup is written, so an empty selection
            ' can leave the page before the grid starts.
            CompanyFAQDictionary_delete.Recordset = CompanyFAQDictionary_delete.LoadRecordset()
            ' With no matching records, the open recordset is released and the user is sent back
            ' to CompanyFAQDictionarylist.aspx.
            If CompanyFAQDictionary_delete.TotalRecs <= 0 Then
                If CompanyFAQDictionary_delete.Recordset IsNot Nothing Then
                    CompanyFAQDictionary_delete.Recordset.Close()
                    CompanyFAQDictionary_delete.Recordset.Dispose()
                End If
                CompanyFAQDictionary_delete.Page_Terminate("CompanyFAQDictionarylist.aspx")
            End If
            __w.Write(vbCrLf & "<p class=""aspnetmaker ewTitle"">")
            __w.Write(Language.Phrase("Delete"))
            __w.Write("&nbsp;")
            __w.Write(Language.Phrase("TblTypeTABLE"))
            __w.Write(CompanyFAQDictionary.TableCaption)
            __w.Write("</p>" & vbCrLf & "<p class=""aspnetmaker""><a href=""")
            __w.Write(CompanyFAQDictionary.ReturnUrl)
            __w.Write(""">")
            __w.Write(Language.Phrase("GoBack"))
            __w.Write("</a></p>" & vbCrLf)
            CompanyFAQDictionary_delete.ShowPageHeader()
            CompanyFAQDictionary_delete.ShowMessage()
            ' The hidden table name and a_delete value of D post back with the form, so the submit
            ' is handled as a delete of this table.
            __w.Write(vbCrLf & "<form method=""post"">" & vbCrLf & "<p />" & vbCrLf & "<input type=""hidden"" name=""t"" id=""t"" value=""CompanyFAQDictionary"" />" & vbCrLf & "<input type=""hidden"" name=""a_delete"" id=""a_delete"" value=""D"" />" & vbCrLf)
            Dim key As Object
            Dim keyString As String
            For Each key In CompanyFAQDictionary_delete.RecKeys
                ' A composite key arrives as a string array and is joined with commas, e.g.
                ' {"3","7"} becomes "3,7"; a single key is converted as is.
                If IsArray(key) Then keyString = String.Join(",", CType(key, String())) Else keyString = Convert.ToString(key)
                __w.Write(vbCrLf & "<input type=""hidden"" name=""key_m"" id=""key_m"" value=""")
                ' Keys are HTML-encoded because they land inside an attribute value.
                __w.Write(AspNetMaker9_Travel_System_Centralized.ew_HtmlEncode(keyString))
                __w.Write(""" />" & vbCrLf)
            Next
            __w.Write(vbCrLf & "<table class=""ewGrid""><tr><td class=""ewGridContent"">" & vbCrLf & "<div class=""ewGridMiddlePanel"">" & vbCrLf & "<table cellspacing=""0"" class=""ewTable ewTableSeparate"">" & vbCrLf)
            __w.Write(CompanyFAQDictionary.TableCustomInnerHtml)
            __w.Write(vbCrLf & vbTab & "<thead>" & vbCrLf & vbTab & "<tr class=""ewTableHeader"">" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
            __w.Write(CompanyFAQDictionary.LanguageID.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
            __w.Write(CompanyFAQDictionary.Question.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
            __w.Write(CompanyFAQDictionary.Answer.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf & vbTab & "</thead>" & vbCrLf & vbTab & "<tbody>" & vbCrLf)
            CompanyFAQDictionary_delete.RecCnt = 0
            ' RecCnt restarts at zero and counts only the rows actually read here.
            Do While CompanyFAQDictionary_delete.Recordset.Read()
                CompanyFAQDictionary_delete.RecCnt = CompanyFAQDictionary_delete.RecCnt + 1
                ' Attributes are reset before each row, so settings from the previous row are not
                ' carried into this one.
                CompanyFAQDictionary.ResetAttrs()
                CompanyFAQDictionary.RowType = 1
                CompanyFAQDictionary_delete.LoadRowValues(CompanyFAQDictionary_delete.Recordset)
                CompanyFAQDictionary_delete.RenderRow()
                __w.Write(vbCrLf & vbTab & "<tr")
                __w.Write(CompanyFAQDictionary.RowAttributes)
                __w.Write(">" & vbCrLf & vbTab & vbTab & "<td")
                __w.Write(CompanyFAQDictionary.LanguageID.CellAttributes)
                __w.Write(">" & vbCrLf & "<div")
                __w.Write(CompanyFAQDictionary.LanguageID.ViewAttributes)
                __w.Write(">")
                __w.Write(CompanyFAQDictionary.LanguageID.ListViewValue)
                __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & vbTab & "<td")
                __w.Write(CompanyFAQDictionary.Question.CellAttributes)
                __w.Write(">" & vbCrLf & "<div")
                __w.Write(CompanyFAQDictionary.Question.ViewAttributes)
                __w.Write(">")
                __w.Write(CompanyFAQDictionary.Question.ListViewValue)
                __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & vbTab & "<td")
                __w.Write(CompanyFAQDictionary.Answer.CellAttributes)
                __w.Write(">" & vbCrLf & "<div")
                __w.Write(CompanyFAQDictionary.Answer.ViewAttributes)
                __w.Write(">")
                __w.Write(CompanyFAQDictionary.Answer.ListViewValue)
                __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
            Loop
            ' The recordset is closed only after every row is rendered, because the loop reads
            ' from it directly.
            CompanyFAQDictionary_delete.Recordset.Close()
            CompanyFAQDictionary_delete.Recordset.Dispose()
            __w.Write(vbCrLf & vbTab & "</tbody>" & vbCrLf & "</table>" & vbCrLf & "</div>" & vbCrLf & "</td></tr></table>" & vbCrLf & "<p />" & vbCrLf & "<input type=""submit"" name=""Action"" id=""Action"" value=""")
            __w.Write(AspNetMaker9_Travel_System_Centralized.ew_BtnCaption(Language.Phrase("DeleteBtn")))
            __w.Write(""" />" & vbCrLf & "</form>" & vbCrLf)
            CompanyFAQDictionary_delete.ShowPageFooter()
            __w.Write(vbCrLf & "<script language=""JavaScript"" type=""text/javascript"">" & vbCrLf & "<!--" & vbCrLf & "// Write your table-specific startup script here" & vbCrLf & "// document.write(""page loaded"");" & vbCrLf & "//-->" & vbCrLf & "</script>" & vbCrLf)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As CompanyFAQDictionarydelete)
            ' Code page 65001 is UTF-8, matching the UTF-8 resource writes.
            __ctrl.CodePage = 65001
            __ctrl.MasterPageFile = "masterpage.master"
            Me.InitializeCulture()
            Me.AddContentTemplate("Content", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlContent)))
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            ' This relies on the constructor having already filled __stringResource.
            Me.SetStringResourcePointer(__stringResource, 0)
            __BuildControlTree(Me)
            Me.AddWrappedFileDependencies(__fileDependencies)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return 696546713
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
