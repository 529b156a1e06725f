' Lets the base component record the selected id, then shows that id in Label1.
Namespace samm_componentes
Partial Class controles_gen_inc_variablesConfiguradas
    Inherits Componente

    Public Overrides Sub s_enlazar(p_int_idRegistroSeleccionado As Integer)
        MyBase.s_enlazar(p_int_idRegistroSeleccionado)
        Label1.Text = "s_enlazar:  " & p_int_idRegistroSeleccionado
    End Sub
End Class
End Namespace
