Imports System.Web.UI

Namespace samm_web
Partial Class forms_publica_checkSession
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If web.f_int_usuarioActual() > 0 Then
            Response.Write("ok|" & CStr(web.f_int_usuarioActual()))
        Else
            ScriptManager.RegisterStartupScript(Me, GetType(Page), "script1", "<script type=text/javascript>window.parent.location.href = '" & System.Web.HttpUtility.JavaScriptStringEncode(f_url_destino(CStr(Request.QueryString("u")))) & "';</script>", False)
        End If

    End Sub

    Private Function f_url_destino(ByVal url As String) As String
        Dim destino As Uri = Nothing
        If String.IsNullOrEmpty(url) Then Return String.Empty
        If Uri.TryCreate(Request.Url, url, destino) AndAlso (destino.Scheme = Uri.UriSchemeHttp OrElse destino.Scheme = Uri.UriSchemeHttps) AndAlso String.Equals(destino.Host, Request.Url.Host, StringComparison.OrdinalIgnoreCase) Then
            Return destino.AbsoluteUri
        End If
        Return String.Empty
    End Function

End Class
End Namespace
