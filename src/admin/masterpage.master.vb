Namespace ASP
<System.Runtime.CompilerServices.CompilerGlobalScope()>
Public Class masterpage
    Inherits Global.System.Web.UI.MasterPage

    ' The page's content goes into the "Content" placeholder, inside the site's HTML shell.
    ' An export carries no script.
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControlTree(__ctrl As masterpage)
        Me.ContentPlaceHolders.Add("content")
        Dim parserAccessor As System.Web.UI.IParserAccessor = __ctrl
        Dim head As String = "<!DOCTYPE html>" & vbCrLf & "<html>" & vbCrLf & "<head>" & vbCrLf & "<meta http-equiv=""Content-Type"" content=""text/html; charset=utf-8"" />" & vbCrLf & "<title>Admin</title>" & vbCrLf
        ' A missing export parameter compares equal to "", so the script tag goes into every page
        ' except an export.
        If Context.Request.QueryString("export") = "" Then head &= "<script type=""text/javascript"" src=""ew.js""></script>" & vbCrLf
        parserAccessor.AddParsedSubObject(New System.Web.UI.LiteralControl(head & "</head>" & vbCrLf & "<body>" & vbCrLf))
        Dim content As New System.Web.UI.WebControls.ContentPlaceHolder()
        content.ID = "Content"
        ' Without a content page that fills Content, the placeholder stays empty and the page is
        ' just the HTML shell.
        If Me.ContentTemplates("Content") IsNot Nothing Then Me.InstantiateInContentPlaceHolder(content, Me.ContentTemplates("Content"))
        parserAccessor.AddParsedSubObject(content)
        parserAccessor.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        ' The tree is built at framework initialization, so the shell and the placeholder exist
        ' before the content page adds its controls.
        __BuildControlTree(Me)
    End Sub

End Class
End Namespace
