Partial Public Class Indent_ApprovedDetails
    Implements System.Web.SessionState.IRequiresSessionState
End Class
