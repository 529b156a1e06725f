' Passes the value selected in the spare-parts search control to the host, through OnAceptar with
' the command "agregar_Repuesto".
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samcore
Namespace samm_componentes
Partial Class controles_alq_pop_buscarRepuestos
    Inherits Componente

    Protected Sub btn_busqRepuestos_Click(sender As Object, e As ImageClickEventArgs) Handles btn_busqRepuestos.Click
        MyBase.OnAceptar(Me, New CommandEventArgs("agregar_Repuesto", bus_Repuestos.ValorSeleccionado))
    End Sub
End Class
End Namespace
