' Answers a session probe. When web.f_int_usuarioActual() is positive, the page writes "ok|" plus
' that id. Otherwise it emits a script that sends the parent window to the "u" query value, which
' f_url_destino keeps only if it is an http(s) address on this host.
Imports System.Web.UI

Namespace samm_web
Partial Class forms_publica_checkSession
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If web.f_int_usuarioActual() > 0 Then
            Response.Write("ok|" & CStr(web.f_int_usuarioActual()))
        Else
            ' A rejected or missing "u" gives an empty href, which resolves to the parent's
            ' current address rather than to another site.
            ScriptManager.RegisterStartupScript(Me, GetType(Page), "script1", "<script type=text/javascript>window.parent.location.href = '" & System.Web.HttpUtility.JavaScriptStringEncode(f_url_destino(Request.Url, CStr(Request.QueryString("u")))) & "';</script>", False)
        End If

    End Sub

    ''' <summary>url si es http(s) y de este sitio (p_uri_pagina); si no, "". También la usa crossLogin.</summary>
    Friend Shared Function f_url_destino(ByVal p_uri_pagina As Uri, ByVal url As String) As String
        Dim destino As Uri = Nothing
        If String.IsNullOrEmpty(url) Then Return String.Empty
        If Uri.TryCreate(p_uri_pagina, url, destino) AndAlso (destino.Scheme = Uri.UriSchemeHttp OrElse destino.Scheme = Uri.UriSchemeHttps) AndAlso String.Equals(destino.Host, p_uri_pagina.Host, StringComparison.OrdinalIgnoreCase) Then
            Return destino.AbsoluteUri
        End If
        Return String.Empty
    End Function

End Class
End Namespace
