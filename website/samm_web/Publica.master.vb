' Sets the page head title from the tituloPagina entry of res_etiquetas during Init.
Namespace samm_web
Partial Class mas_Publica
    Inherits System.Web.UI.MasterPage
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        Head1.Title = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "tituloPagina")
    End Sub
End Class
End Namespace
