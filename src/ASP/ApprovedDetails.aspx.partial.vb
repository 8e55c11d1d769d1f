Partial Public Class Indent_ApprovedDetails
    Implements System.Web.SessionState.IRequiresSessionState

    ' Mono's HtmlSelect empties its items when the row is data-bound: bind selUom to a copy of them.
    Private Sub rptDetails_ItemCreated(ByVal sender As Object, ByVal e As UI.WebControls.RepeaterItemEventArgs) Handles rptDetails.ItemCreated
        Dim Uom As UI.HtmlControls.HtmlSelect = e.Item.FindControl("selUom")
        If Uom Is Nothing Then Return
        Uom.DataSource = Uom.Items.Cast(Of UI.WebControls.ListItem)().ToList()
        Uom.DataTextField = "Text"
        Uom.DataValueField = "Value"
    End Sub
End Class
