' Binds a grid with the summary of one piece of equipment. The equipment is loaded for the current
' user only to get the identifier that the summary query also needs.
Imports capadatos
Imports website.samm_web

Namespace samm_componentes
Partial Public Class controles_equ_inc_resumenEquipo
    Inherits Componente

    Public Overrides Sub s_enlazar(p_id As Integer)
        Dim dtt_datos As New DataTable
        MyBase.s_enlazar(p_id)
        a_int_idRegistro = p_id

        Dim o_equipo As New samm_datos.equ_equipo(a_int_idRegistro, web.f_int_usuarioActual)

        dtt_datos = samm_datos.equ_equipo.f_dtt_resumenEquipo(a_int_idRegistro, o_equipo.f_str_getEid)

        grd.DataSource = dtt_datos
        grd.DataBind()
    End Sub
End Class
End Namespace
