' Sets up the branch merge popup: the parameter becomes the shared merge control's source id,
' source deletion is enabled, and binding happens afterwards.
Imports website.samm_controles

Namespace samm_componentes
Public Class controles_ter_pop_unificarSucursal
    Inherits Componente

    Protected WithEvents uni_unificar As controles_general_unificar


    Public Overrides Sub s_establecerParametro(p_str As String)
        MyBase.s_establecerParametro(p_str)

        uni_unificar.a_int_idOrigen = p_str

        uni_unificar.a_bol_OpcionEliminarOrigen = True

        uni_unificar.s_enlazar()
    End Sub

End Class
End Namespace
