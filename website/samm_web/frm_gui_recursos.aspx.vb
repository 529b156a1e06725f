' Redirects to gui_recursoMantenimiento.aspx, ending the request without a thread abort.
Namespace samm_web
Public Class frm_gui_recursos
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Response.Redirect("gui_recursoMantenimiento.aspx", False)
        Context.ApplicationInstance.CompleteRequest()
    End Sub

End Class
End Namespace
