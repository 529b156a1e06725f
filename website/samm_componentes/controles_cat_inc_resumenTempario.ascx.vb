' Shows a summary grid for one tempario catalog record: s_enlazar fetches the summary table for
' the id and binds it to grd.
Namespace samm_componentes
    Public Class controles_cat_inc_resumenTempario
        Inherits Componente

        Public Overrides Sub s_enlazar(ByVal p_id As Integer)
            Dim dttTabla As New DataTable

            MyBase.s_enlazar(p_id)
            ' The id is stored after the base call so that the summary query uses the value passed
            ' in.
            a_int_idRegistro = p_id

            Dim objEquipo As New capadatos.samm_datos.equ_equipo(a_int_idRegistro, website.samm_web.web.f_int_usuarioActual())

            dttTabla = capadatos.samm_datos.cat_catalogo_tempario.f_dtt_resumenTempario(a_int_idRegistro, "")

            grd.DataSource = dttTabla
            grd.DataBind()

        End Sub
    End Class
End Namespace
