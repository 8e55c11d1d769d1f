Namespace Cylaza.Sysatro.CAS.Core

    Public Class GenFunction
        ''' <summary>Sends a request with no signed-in user to the sign-in page (setting SignInUrl).</summary>
        Public Sub CheckSession()
            Dim Context As HttpContext = HttpContext.Current
            If String.IsNullOrEmpty(Context.Session("UserCode")) Then
                Context.Response.Redirect(VirtualPathUtility.ToAbsolute(ConfigurationManager.AppSettings("SignInUrl")) &
                    "?ReturnUrl=" & HttpUtility.UrlEncode(Context.Request.RawUrl), True)
            End If
        End Sub

        ''' <summary>Runs the script in the browser once the page has loaded; the page passes bBeforeLoad False.</summary>
        Public Sub RunScript(ByVal oPage As System.Web.UI.Page, ByVal sScript As String, ByVal bBeforeLoad As Boolean)
            System.Web.UI.ScriptManager.RegisterStartupScript(oPage, oPage.GetType(), Guid.NewGuid().ToString(), sScript, True)
        End Sub

        ''' <summary>Appends the error to the log file (setting LogFile).</summary>
        Public Sub AddToLogFile(ByVal sMessage As String, ByVal ex As Exception, ByVal sUserCode As String, ByVal sModule As String)
            Dim sPath As String = HttpContext.Current.Server.MapPath(ConfigurationManager.AppSettings("LogFile"))
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(sPath))
            IO.File.AppendAllText(sPath, DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & sUserCode & " " & sModule & " " & sMessage &
                Environment.NewLine & ex.ToString() & Environment.NewLine)
        End Sub

        ''' <summary>Reads sDate in the format sFormat into dDate; False when it does not fit.</summary>
        Public Function ConvertToDate(ByVal sDate As String, ByRef dDate As Date, ByVal sFormat As String) As Boolean
            Return Date.TryParseExact(sDate.Trim(), sFormat, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dDate)
        End Function

        Public Function GetClientIPAddress() As String
            Return HttpContext.Current.Request.UserHostAddress
        End Function
    End Class

End Namespace
