''' <summary>
''' F3 of the approval page: the three latest requests of an item (itcode) to the store or pharmacy
''' (stcode), in a small window titled with the item's name (itname).
''' </summary>
Public Class Indent_LastThreeRequests
    Implements IHttpHandler, SessionState.IRequiresSessionState

    Private _genFun As New GenFunction

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            ' False, so ASP.NET builds a new handler per request rather than sharing this instance
            ' and its GenFunction.
            Return False
        End Get
    End Property

    Public Sub ProcessRequest(ByVal Context As HttpContext) Implements IHttpHandler.ProcessRequest
        ' Called outside the Try, so the redirect that ends an unsigned request is not caught and
        ' logged as an error.
        _genFun.CheckSession()
        Try
            ' Encoded once here, then used as both the window title and the heading.
            Dim ItName As String = HttpUtility.HtmlEncode(Context.Request.QueryString("itname"))
            Dim l_dt As DataTable = New IndentBLL().GetLastThreeRequestDetails(Context.Request.QueryString("itcode"), Context.Request.QueryString("stcode"))
            Dim Html As New Text.StringBuilder("<!DOCTYPE html><html><head><title>" & ItName & "</title></head><body><h3>" & ItName & "</h3>")
            If l_dt.Rows.Count = 0 Then
                Html.Append("<p>No row found</p>")
            Else
                Html.Append("<table><tr><th>Doc No</th><th>Date</th><th>Department</th><th>Qty</th><th>Status</th></tr>")
                For Each Row As DataRow In l_dt.Rows
                    ' Text cells are encoded; a null department shows as empty, names are
                    ' proper-cased and the quantity has no decimals or grouping, so 1234.6 shows
                    ' as 1235.
                    Html.Append("<tr><td>" & HttpUtility.HtmlEncode(Row("sr_no")) & "</td><td>" & Format(Row("src_date"), "dd/MM/yyyy") & "</td><td>" &
                        HttpUtility.HtmlEncode(StrConv(IIf(IsDBNull(Row("ouc_desc")), "", Row("ouc_desc")), VbStrConv.ProperCase)) & "</td><td>" &
                        FormatNumber(Row("srn_qty"), 0, TriState.UseDefault, TriState.UseDefault, TriState.False) & "</td><td>" & Row("deptstatus") & "</td></tr>")
                Next
                Html.Append("</table>")
            End If
            Context.Response.ContentType = "text/html"
            Context.Response.Write(Html.Append("</body></html>").ToString())
        Catch ex As Exception
            ' Any failure is only logged, with no user or module, and the handler writes nothing
            ' back.
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodInfo.GetCurrentMethod().Name & " , Exception: " & ex.Message + _
                                 " Exception Path : " & Context.Request.RawUrl, ex, "", "")
        End Try
    End Sub
End Class
