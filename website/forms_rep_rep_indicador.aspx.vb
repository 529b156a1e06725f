' Shows a redirecting title, then sends the browser on to the reports address that
' web().f_str_redirectReportes returns.
Imports website.samm_web
Imports System.Web.UI
Imports capadatos

Partial Class forms_rep_rep_indicador
    Inherits FormularioASPX

    Protected Sub Page_Init1(sender As Object, e As EventArgs) Handles Me.Init

    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        lbl_tituloPagina.Text = "Redireccionando..."

        ' The navigation runs as a client startup script, so the page and its title still render
        ' before the browser leaves.
        ScriptManager.RegisterStartupScript(Page, Page.GetType(), "urlRepOtherSite", String.Format("location.href ='{0}';", New web().f_str_redirectReportes()), True)

    End Sub

End Class
