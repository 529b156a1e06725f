' Sets up a popup that gives its parameter to the shared merge control as the source id, enables
' deleting that source, and binds the control last.
Imports website.samm_controles
Imports System
Imports System.Web

Namespace samm_componentes
Public Class controles_ter_pop_unificarTercero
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
