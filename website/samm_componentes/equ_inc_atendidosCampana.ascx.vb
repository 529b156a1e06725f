' Loads the campaign equipment for the current record and company into griEquipos, running the
' base binding first and then s_bindEquipos.
Imports samm_logica
Imports clases.tablas

Namespace samm_componentes
Partial Class forms_equ_inc_atendidosCampana
    Inherits Componente

    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)

        s_bindEquipos()

    End Sub
#Region "procedimientos"
    Public Sub s_bindEquipos()
        griEquipos.s_enlazar(Equipo.f_dtt_equiposCampana(a_int_idRegistro, False, website.samm_web.web.f_str_empresaActual("equ_campana"), ""), False)
    End Sub


#End Region

End Class
End Namespace
