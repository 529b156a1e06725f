' Sends every request for this page straight on to the reports address returned by a new web
' instance.
Imports reportes
Imports samcore
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_web
Public Class exportarReporte
    Inherits System.Web.UI.Page

    Private Sub exportarReporte_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim t_web = New web()
        Response.Redirect(t_web.f_str_redirectReportes())
    End Sub

End Class
End Namespace
