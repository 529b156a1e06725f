' Appends the application version, the bracketed database version parameter and a version label to
' the page footer on each load.
Imports samm_logica
Imports capadatos
Imports System.Web.UI
Imports website.samm_web

Partial Public Class forms_publica_sie_autentica
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' versionbd is read from section general, using web.f_str_empresaActual("gen_config") as
        ' the fallback value.
        lblPie.Text &= "<br/>ver. " & Aplicacion.f_str_version() & "[" & Aplicacion.f_str_parametroGeneral("versionbd", "general", web.f_str_empresaActual("gen_config")) & "]" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "version")
    End Sub

End Class
