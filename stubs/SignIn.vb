' Stand-in for the sign-in service of the wider product (not part of this page): a plain form that
' puts the user code, hospital code and outlet code given into the session, then returns to the
' page asked for (ReturnUrl). It checks no password.
Public Class SignIn
    Implements IHttpHandler, SessionState.IRequiresSessionState

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(ByVal Context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim ReturnUrl As String = Context.Request.QueryString("ReturnUrl")
        If Context.Request.HttpMethod = "POST" Then
            Context.Session("UserCode") = Context.Request.Form("UserCode")
            Context.Session("HoCode") = Context.Request.Form("HoCode")
            Context.Session("IndentOutletCode") = Context.Request.Form("OutletCode")
            If Not String.IsNullOrEmpty(ReturnUrl) Then
                Context.Response.Redirect(ReturnUrl, False)
                Return
            End If
        End If
        Context.Response.ContentType = "text/html"
        Context.Response.Write("<!DOCTYPE html><html><head><title>Sign in</title></head><body><h3>Sign in (stand-in)</h3>" &
            "<p>" & HttpUtility.HtmlEncode(If(Context.Session("UserCode"), "Not signed in")) & "</p>" &
            "<form method=""post""><p>User code <input name=""UserCode"" /></p><p>Hospital code <input name=""HoCode"" /></p>" &
            "<p>Outlet code <input name=""OutletCode"" /></p><p><input type=""submit"" value=""Sign in"" /></p></form></body></html>")
    End Sub
End Class
