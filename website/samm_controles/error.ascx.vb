Imports System.Web

Namespace samm_controles
Partial Class controles_general_error
    Inherits System.Web.UI.UserControl

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        hprRecargar.NavigateUrl = Request.RawUrl
        ' The raw path and query are URL-encoded and passed to logout as the url value.
        hprReingresar.NavigateUrl = "../../forms/publica/logout.aspx?url=" & HttpUtility.UrlEncode(Request.RawUrl)
    End Sub

End Class
End Namespace
