' Sets a redirecting page title with the firmaReporte label, then sends the browser to the reports
' address built by web().f_str_redirectReportes.
Imports website.samm_web
Imports System.Web.UI
Imports capadatos
Partial Class forms_ort_rep_indicador
    Inherits FormularioASPX

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Page.Title = "Redireccionando..." & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "firmaReporte")
        ' The script key urlRepOtherSite plus True, which adds the script tags, makes navigation
        ' happen on the client once the page loads.
        ScriptManager.RegisterStartupScript(Page, Page.GetType(), "urlRepOtherSite", String.Format("location.href ='{0}';", New web().f_str_redirectReportes()), True)
    End Sub
End Class
