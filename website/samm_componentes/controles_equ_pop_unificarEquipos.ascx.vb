Imports samm_logica

Namespace samm_componentes
Partial Public Class controles_equ_pop_unificarEquipos
    Inherits Componente

#Region "Métodos Heredados"

    ''' <summary>
    ''' p_str must be the numeric unit id, since Integer.Parse throws otherwise; the origin is set
    ''' before binding.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)

        'El valor del parámetro es el id del equipo que se está trabajando actualmente
        uni_unificar.a_int_idOrigen = Integer.Parse(p_str)

        uni_unificar.s_enlazar()
    End Sub

#End Region

End Class
End Namespace
