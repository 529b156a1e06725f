' Shows the page title from the resource file and binds the latest location of each technician, as
' returned for the current user and company, to a repeater on the first request.
Namespace samm_web
Partial Class forms_general_ubicacionTecnicos
    Inherits FormularioASPX
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            lbl_tituloPagina.Text = web.f_str_textoDesdeArchivoRecurso("res_tituloPagina", "ubicacionTecnicos")
            s_listarUbicacionesTecnicos()
        End If
    End Sub

    Public Sub s_listarUbicacionesTecnicos()
        Dim dt As DataTable

        ' The data layer receives the current user and company; the result is bound to the
        ' repeater unchanged.
        dt = capadatos.samm_datos.geo_ubicacion.f_dtt_obtenerUltimaUbicacionTecnicos(web.f_int_usuarioActual(), web.f_str_empresaActual())

        rptPeople.DataSource = dt
        rptPeople.DataBind()
    End Sub

End Class
End Namespace
