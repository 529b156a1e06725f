' Reports the signed-in user's id as plain text, or redirects the parent window to a return
' address when nobody is signed in.
Imports System.Web.UI

Namespace samm_web
Partial Class forms_publica_checkSession
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If web.f_int_usuarioActual() > 0 Then
            ' The response body is ok| followed by the id, so user 42 yields ok|42.
            Response.Write("ok|" & CStr(web.f_int_usuarioActual()))
        Else
            ScriptManager.RegisterStartupScript(Me, GetType(Page), "script1", "<script type=text/javascript>window.parent.location.href = '" & System.Web.HttpUtility.JavaScriptStringEncode(CStr(Request.QueryString("u"))) & "';</script>", False)
        End If

    End Sub

End Class
End Namespace
