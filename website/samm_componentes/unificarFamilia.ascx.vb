' Passes the received parameter to the nested unify control as the origin id, with the
' delete-origin option on, and binds it.
Namespace samm_componentes
Public Class controles_ter_pop_unificarFamilia
    Inherits Componente

#Region "Metodos"

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)

        ' The string is converted implicitly to an integer.
        Me.uni_unificar.a_int_idOrigen = p_str
        Me.uni_unificar.a_bol_OpcionEliminarOrigen = True
        Me.uni_unificar.s_enlazar()
    End Sub

#End Region

End Class
End Namespace
