' After the base binding, passes a positive record id on to the inner inventory control so that it
' binds the same record.
Imports samm_logica
Imports samcore
Namespace samm_componentes
Partial Class controles_cat_inc_inventario
    Inherits Componente

    Public Overrides Sub s_enlazar(p_id As Integer)
        MyBase.s_enlazar(p_id)
        If p_id > 0 Then
            inv.s_enlazar(p_id)
        End If
    End Sub
End Class
End Namespace
