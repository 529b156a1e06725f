' Maintains the child parts attached to the catalog part held in a_int_idRegistro. A child is
' added from the bus_repuestos selector with quantity 1, after a recursive check that the link
' would not form a loop. Quantities are saved row by row, and the selected row is removed by
' deactivating it. Each change ends in s_enlazar, which rebinds the grid, clears the selection and
' disables delete until a row is picked again.
Imports website.samm_web
Imports System
Namespace samm_componentes
Partial Class controles_cat_inc_detalle
    Inherits Componente

    Protected Sub bti_aceptar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        s_actualizarCantidad()
    End Sub
    Protected Sub bti_agregar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_agregar.Click
        If bus_repuestos.ValorSeleccionado > 0 Then s_agregarDetalle()
    End Sub

    Protected Sub bti_eliminar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_eliminar.Click
        If gri_repuestos.SelectedRow IsNot Nothing Then s_eliminar()
    End Sub

    Protected Sub gri_repuestos_RowDataBound(sender As Object, e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles gri_repuestos.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then
            ' Clicking any of cells 1 to 3 posts back the Select command for this row, which
            ' raises SelectedIndexChanged and enables the delete button.
            e.Row.Cells(2).Attributes("OnClick") = Page.ClientScript.GetPostBackClientHyperlink(gri_repuestos, "Select$" & e.Row.RowIndex)
            e.Row.Cells(3).Attributes("OnClick") = Page.ClientScript.GetPostBackClientHyperlink(gri_repuestos, "Select$" & e.Row.RowIndex)
            e.Row.Cells(1).Attributes("OnClick") = Page.ClientScript.GetPostBackClientHyperlink(gri_repuestos, "Select$" & e.Row.RowIndex)
        End If

    End Sub

    Protected Sub gri_repuestos_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles gri_repuestos.SelectedIndexChanged
        bti_eliminar.Enabled = True
    End Sub

    Public Overrides Sub s_enlazar(p_idRepuesto As Integer)
        MyBase.s_enlazar(p_idRepuesto)
        ' Row indexes may shift after a rebind, so any earlier selection is cleared and delete
        ' stays disabled until a new row is selected.
        gri_repuestos.SelectedIndex = -1
        bti_eliminar.Enabled = False
        vlsGrilla.HeaderText = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cat", "digiteCantidades")
        s_enlazarGrilla()
    End Sub

    Private Sub s_enlazarGrilla()
        Dim l_dttDetallesRepuesto As DataTable
        l_dttDetallesRepuesto = capadatos.samm_datos.cat_detalleRepuesto.f_dttcat_detalleRepuestos("[id_catalogo.repuesto]=" & a_int_idRegistro, "", "id,[cat_catalogo.repuesto_hijo_catalogo.repuesto],[cat_catalogo_repuesto_hijo_catalogo_codigo],[cat_catalogo_repuesto_hijo_codigoInventario],cantidad ", web.f_str_empresaActual("cat_catalogo.repuesto"))
        gri_repuestos.DataSource = l_dttDetallesRepuesto
        gri_repuestos.DataBind()
    End Sub

    Private Sub s_actualizarCantidad()
        For Each l_GVR As GridViewRow In gri_repuestos.Rows
            Dim l_dato As New capadatos.samm_datos.cat_detalleRepuesto(CInt(CType(l_GVR.FindControl("lbl_id"), Label).Text), f_int_usuarioActual())
            ' CDbl parses with the current culture; a box that does not parse raises an exception,
            ' and rows already updated earlier in this loop stay saved.
            l_dato.a_dbl_cantidad = CDbl(CType(l_GVR.FindControl("txt_cantidad"), TextBox).Text)
            l_dato.f_strActualizar()
        Next
        s_enlazar(a_int_idRegistro)
    End Sub

    Private Sub s_agregarDetalle()
        ' A part cannot be added as its own child.
        If a_int_idRegistro = bus_repuestos.ValorSeleccionado Then
            lbl_mensaje.Text = Resources.res_mensajes.asignacionRepuestoInvalida
        Else
            If f_bol_validarAgregacion(bus_repuestos.ValorSeleccionado) Then
                Dim l_dato As New capadatos.samm_datos.cat_detalleRepuesto(f_int_usuarioActual()) With {.a_bol_active = True, .a_int_id_catalogo_repuesto = a_int_idRegistro, .a_int_id_catalogo_repuesto_hijo = bus_repuestos.ValorSeleccionado}
                l_dato.a_dbl_cantidad = 1
                ' The message is cleared or set to the save error according to the insert result,
                ' and either way the grid is rebound and the selector reset.
                If l_dato.f_strInsertar(web.f_str_licencia(True), f_str_empresaActual("cat_detallerepuesto")) = "" Then lbl_mensaje.Text = "" Else lbl_mensaje.Text = Resources.res_mensajes.errorGuardar
                s_enlazar(a_int_idRegistro)
                bus_repuestos.ValorSeleccionado = 0
            Else
                lbl_mensaje.Text = Resources.res_mensajes.asignacionRepuestoInvalida
            End If
        End If
    End Sub

    ''' <summary>
    ''' Walks down from p_int_padre through its stored children and returns False if any descendant
    ''' is the current part or a row links a part to itself. Example: with current part 5 and
    ''' candidate 8, where 8 has child 12 and 12 has child 5, the walk reaches 12, then finds 5, so
    ''' the link is refused.
    ''' </summary>
    Private Function f_bol_validarAgregacion(p_int_padre As Integer) As Boolean
        Dim l_dttRepuestosHijo As DataTable
        l_dttRepuestosHijo = capadatos.samm_datos.cat_detalleRepuesto.f_dttcat_detalleRepuestos("[id_catalogo.repuesto]=" & p_int_padre, "", "[id_catalogo.repuesto],[id_catalogo.repuesto_hijo]", f_str_empresaActual("cat_catalogo.repuesto"))
        For Each l_datRow As DataRow In l_dttRepuestosHijo.Rows
            If l_datRow("id_catalogo.repuesto_hijo") = l_datRow("id_catalogo.repuesto") Then Return False
            If a_int_idRegistro = l_datRow("id_catalogo.repuesto_hijo") Then Return False
            If Not f_bol_validarAgregacion(l_datRow("id_catalogo.repuesto_hijo")) Then Return False
        Next
        Return True
    End Function

    Public Sub s_eliminar()
        ' Removal sets the selected row's active flag to False and saves it with f_strActivar,
        ' taking the row id from that row's lbl_id label.
        Dim l_dato As New capadatos.samm_datos.cat_detalleRepuesto(CInt(CType(gri_repuestos.SelectedRow.FindControl("lbl_id"), Label).Text), f_int_usuarioActual()) With {.a_bol_active = False}
        l_dato.f_strActivar()
        s_enlazar(a_int_idRegistro)
    End Sub
End Class
End Namespace
