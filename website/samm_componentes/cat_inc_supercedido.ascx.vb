' Lists the supersession relations of one spare part record in two grids and wires buttons that
' open the cat_reemplazo form. s_enlazar shows the controls and binds both grids only when the
' record id is positive, and hides them otherwise. gri_supercedidos holds relations where this
' part is id_catalogo.repuesto, and gri_supercede those where it is id_catalogo.repuesto_1. Both
' are limited to id_tipoReemplazo 2 and sorted newest modified first. Selecting a row points the
' matching edit button at that relation.
Imports System.Data
Imports System.Web.UI
Imports website.samm_web
Imports capadatos
Namespace samm_componentes
Public Class controles_cat_inc_supercedido
    Inherits Componente

    Protected Sub bti_actualizar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_actualizar.Click
        ' Refreshing rebinds with the current record id, so rows added or changed in the popup
        ' windows appear.
        s_enlazar(a_int_idRegistro)
    End Sub
    Protected Sub gri_supercedido_Seleccionar(sender As Object, e As EventArgs) Handles gri_supercedidos.Seleccionar
        ' The trailing return false stops the image button from posting back, so editing happens
        ' only in the new window opened for the selected id.
        bti_editar_supercedido.OnClientClick = "window.open('" & web.f_str_sitioWeb() & "/forms/cat/cat_reemplazo.aspx?t=s&id=" & gri_supercedidos.a_int_valorSeleccionado & "','_blank','');return false;"
    End Sub
    Protected Sub gri_supercede_Seleccionar(sender As Object, e As EventArgs) Handles gri_supercede.Seleccionar
        bti_editar_supercede.OnClientClick = "window.open('" & web.f_str_sitioWeb() & "/forms/cat/cat_reemplazo.aspx?t=s&id=" & gri_supercede.a_int_valorSeleccionado & "','_blank','');return false;"
    End Sub
    Public Overrides Sub s_enlazar(p_idRepuesto As Integer)
        MyBase.s_enlazar(p_idRepuesto)
        If p_idRepuesto > 0 Then
            s_mostrarControles()
            s_enlazarGrilla()
            ' The new buttons pass the current part as repO for the supercedido side and as repE
            ' for the supercede side.
            bti_nuevo_supercedido.OnClientClick = "popup_ventanaNuevo('cat_reemplazo','' ,'' ,'' ,'&t=s&repO=" & a_int_idRegistro & "');return false;"
            bti_nuevo_supercede.OnClientClick = "popup_ventanaNuevo('cat_reemplazo','' ,'' ,'' ,'&t=s&repE=" & a_int_idRegistro & "');return false;"
        Else
            s_ocultarControles()
        End If
    End Sub
    Private Sub s_mostrarControles()
        gri_supercedidos.Visible = True
        bti_editar_supercede.visible = True
        bti_nuevo_supercede.Visible = True
        bti_editar_supercedido.Visible = True
        bti_nuevo_supercedido.Visible = True
    End Sub
    Private Sub s_ocultarControles()
        gri_supercedidos.Visible = False
        bti_editar_supercede.visible = False
        bti_nuevo_supercede.Visible = False
        bti_editar_supercedido.Visible = False
        bti_nuevo_supercedido.Visible = False
    End Sub
    Private Sub s_enlazarGrilla()
        ' The two queries differ only in which part column is matched against the current record.
        Dim dtb_supercedido As DataTable = samm_datos.cat_reemplazo.f_dttcat_reemplazos("id_tipoReemplazo=" & 2 & " and [id_catalogo.repuesto]=" & a_int_idRegistro, " fechamodificacion desc ", "id,[cat_catalogo.repuesto_catalogo.repuesto],[cat_catalogo_repuesto_codigoInventario],[cat_catalogo_repuesto_catalogo_codigo],[cat_catalogo.repuesto_1_catalogo.repuesto],[cat_catalogo_repuesto_1_catalogo_codigo] ,[cat_catalogo_repuesto_1_codigoInventario] ", web.f_str_empresaActual("cat_catalogo.repuesto"))
        gri_supercedidos.s_enlazar(dtb_supercedido, False)
        Dim dtb_supercede As DataTable = samm_datos.cat_reemplazo.f_dttcat_reemplazos("id_tipoReemplazo=" & 2 & " and [id_catalogo.repuesto_1]=" & a_int_idRegistro, " fechamodificacion desc ", "id,[cat_catalogo.repuesto_catalogo.repuesto],[cat_catalogo_repuesto_codigoInventario],[cat_catalogo_repuesto_catalogo_codigo],[cat_catalogo.repuesto_1_catalogo.repuesto],[cat_catalogo_repuesto_1_catalogo_codigo],[cat_catalogo_repuesto_1_codigoInventario] ", web.f_str_empresaActual("cat_catalogo.repuesto"))
        gri_supercede.s_enlazar(dtb_supercede, False)
    End Sub
End Class
End Namespace
