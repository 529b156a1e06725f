Namespace samm_componentes
Partial Class forms_equ_inc_modelosCampana
    Inherits Componente
    ''' <summary>
    '''Cargar un dataSet en todos los controles que son funcionales en el componente.
    ''' </summary>
    ''' <param name="p_id">id del registro que se va a cargar en el plugin</param>
    ''' <remarks></remarks>
    Public Overrides Sub s_enlazar(p_id As Integer)
        MyBase.s_enlazar(p_id)
        ' Binds the time catalog read from campaign p_id, not the campaign id itself.
        inc_modelosTempario.s_enlazar(New capadatos.samm_datos.equ_campana(p_id, -1).a_int_id_catalogo_tempario)
    End Sub
End Class
End Namespace
