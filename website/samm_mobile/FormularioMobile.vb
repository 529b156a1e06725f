' Mobile form page: on each load an expired session is redirected to the public logout page with a
' return path to the mobile area.
Imports System.Web
Imports System.Web.UI
Imports website.samm_web


Namespace samm_mobile
Public Class FormularioMobile
    Inherits System.Web.UI.Page

    Private Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load

        If web.f_bln_sesionVencida(HttpContext.Current.Session.SessionID) Then
            Response.Redirect(web.f_str_sitioWeb & "/forms/publica/logout.aspx?url=../../mob")
            Exit Sub
        End If

    End Sub


End Class
End Namespace
