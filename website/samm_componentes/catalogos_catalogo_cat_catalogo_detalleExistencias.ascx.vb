' Binds a grid of per-warehouse stock for one catalogue record; the base binding runs first, then
' rows are filtered by a_int_idRegistro and the current company's catalogue.
Namespace samm_componentes
Public Class controles_cat_cat_detalleExistencias
    Inherits Componente

    Public Overrides Sub s_enlazar(p_id As Integer)
        MyBase.s_enlazar(p_id)
        s_enlazarGrilla()
    End Sub

    Private Sub s_enlazarGrilla()
        Dim t_dtt_existencias As DataTable = capadatos.samm_datos.cat_catalogo_bodega.f_dttcat_catalogo_bodegas("id_catalogo=" & a_int_idRegistro, "", "gen_bodega_bodega as bodega,existencia", website.samm_web.web.f_str_empresaActual("cat_catalogo"))
        grd_existencias.DataSource = t_dtt_existencias
        grd_existencias.DataBind()
    End Sub

End Class
End Namespace
