' Binds a grid of the equipment linked to the campaign whose id the base class stores. The query
' is scoped to the current company's campaign records.
Imports website.samm_web

Namespace samm_componentes
Partial Public Class controles_equ_inc_pendientesCampana
    Inherits Componente

    Public Overrides Sub s_enlazar(p_id As Integer)
        MyBase.s_enlazar(p_id)
        s_bindEquipos()
    End Sub
    Sub s_bindEquipos()
        griEquipos.s_enlazar(samm_logica.Equipo.f_dtt_equiposCampana(a_int_idRegistro, True,
                                                                     web.f_str_empresaActual("equ_campana"), ""), False)
    End Sub
End Class
End Namespace
