' Authenticates by the code in the SCGID request header with type "01", and writes back any
' non-empty reply.
Namespace samm_web
Public Class forms_publica_sie_accede
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim t_web As New web()
        Dim r As String = t_web.str_autenticarXcodigo(Request.ServerVariables.Get("HTTP_SCGID"), "01")
        If r <> "" Then
            Response.Write(r)
        End If
    End Sub

End Class
End Namespace
