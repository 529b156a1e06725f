' Passes the value selected in the equipment search control to the host, through OnAceptar with
' the command "agregarEquipo".
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samcore

Namespace samm_componentes
Partial Class controles_alq_pop_buscarequipos
    Inherits Componente

    ''' <summary>
    ''' Overridden with no body, so the parameter is ignored and the base handling is not run.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(p_str As String)

    End Sub

    Protected Sub btn_busqEquipos_Click(sender As Object, e As ImageClickEventArgs) Handles btn_busqEquipos.Click
        MyBase.OnAceptar(Me, New CommandEventArgs("agregarEquipo", bus_Equipos.ValorSeleccionado))
    End Sub

End Class
End Namespace
