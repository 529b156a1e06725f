' Lists the payments of one rental, with filters for invoiced, not invoiced or all, and an
' optional start date. A selection in the grid decides which of the pay, detail, edit and delete
' buttons apply. Detail and pay open popups that receive the rental and payment ids. Deleting runs
' through the business layer and then rebuilds the grid and buttons. Every filter change, search
' or refresh queries the data again through s_enlazarGrilla.
Imports System.Web.UI.WebControls
Imports capadatos
Imports website.samm_web

Namespace samm_componentes
Partial Public Class controles_equ_inc_pagosAlquiler
    Inherits Componente


    Protected Sub gri_pagos_Seleccionar(sender As Object, e As EventArgs) Handles gri_pagos.Seleccionar
        s_seleccionarGrilla()
    End Sub
    Protected Sub bti_eliminar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_eliminar.Click
        s_eliminarPago()
    End Sub

    Protected Sub bti_detallarPago_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_detallarPago.Click
        s_abrirPop("pop_detallarPagos")
    End Sub

    Protected Sub bti_actualizar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_actualizar.Click
        ' Rebinds through s_enlazar rather than only the grid, so visibility and permission checks
        ' are applied again.
        s_enlazar(a_int_idRegistro)
    End Sub
    ''' <summary>
    ''' Se llena la grilla y se llenan datos iniciales cuando el parametro
    ''' es mayor que 0
    ''' </summary>
    Public Overrides Sub s_enlazar(p_idAlquiler As Integer)
        MyBase.s_enlazar(p_idAlquiler)
        a_int_idRegistro = p_idAlquiler
        ' An id of zero or less hides the grid and all action buttons, and does no query.
        If p_idAlquiler > 0 Then
            s_mostrarControles()
            s_enlazarGrilla()
            lbl_desde.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "desde")
            'permisos
            bti_editar.Enabled = f_bln_validarPermiso("equ_pagoAlquiler", "editar", True)
            bti_eliminar.Enabled = f_bln_validarPermiso("equ_pagoAlquiler", "eliminar", True)
        Else
            s_ocultarControles()
        End If
    End Sub
    Private Sub s_enlazarGrilla()
        ' Clears the grid selection before rebinding, so a stale row index does not point into the
        ' new result.
        gri_pagos.a_int_indiceSeleccionado = -1
        Dim str_filtro As String = ""
        ' The filter chooses the amount and date columns. Value 1 gives " and valorfacturado>0 and
        ' fecha_factura_ff>…". Value 2 uses valorPorCobrar and fechaesperadapago_ff. Value 0 adds
        ' no amount clause and filters by fechaesperadapago_ff.
        If rbl_filtro.SelectedValue = "1" Then
            str_filtro &= " and valorfacturado>0"
        ElseIf rbl_filtro.SelectedValue = "2" Then
            str_filtro &= " and valorPorCobrar>0"
        End If
        ' An unset picker equals the default Date, so no date clause is added.
        If fec_desde.FechaSeleccionada <> Nothing Then
            If rbl_filtro.SelectedValue <> "1" Then
                str_filtro &= " and fechaesperadapago_ff>" & samm_datos.Quavavan.f_str_fechaBD(fec_desde.FechaSeleccionada)
            Else
                str_filtro &= " and fecha_factura_ff>" & samm_datos.Quavavan.f_str_fechaBD(fec_desde.FechaSeleccionada)
            End If

        End If
        Dim dtt_resultados As DataTable = samm_datos.equ_pagoAlquiler.f_dttequ_pagoAlquileres("id_alquiler=" & a_int_idRegistro & str_filtro, "",
                                                                                        "id,valorPorCobrar,valorfacturado,fechaesperadapago_ff,fecha_factura_ff,pagoAlquiler as numeroFactura",
                                                                                        web.f_str_empresaActual("equ_alquiler"))
        'remueve la palabra pago alquiler del numero de factura
        For Each extraRow As DataRow In dtt_resultados.Rows
            ' The invoice column comes from the pagoAlquiler field. Rows whose text contains the
            ' resource label are blanked, so only real invoice numbers are shown.
            If CType(extraRow("numeroFactura"), String).Contains(Resources.res_metadata.equ_pagoalquiler_pagoalquiler) Then
                extraRow("numeroFactura") = ""
            End If
        Next
        gri_pagos.s_enlazar(dtt_resultados, False)
    End Sub

    Private Sub s_seleccionarGrilla()
        If gri_pagos.a_int_valorSeleccionado > 0 Then
            Dim o_pago As New samm_datos.equ_pagoAlquiler(gri_pagos.a_int_valorSeleccionado, web.f_int_usuarioActual)

            ' The pay button appears only while some amount is still to be collected.
            If o_pago.a_dbl_valorPorCobrar > 0 Then
                bti_pagar.Visible = True
            Else
                bti_pagar.Visible = False
            End If

            ' A payment that has any invoiced amount cannot be deleted. Otherwise the delete
            ' permission decides.
            If o_pago.a_dbl_valorFacturado > 0 Then
                bti_eliminar.Enabled = False
            Else
                bti_eliminar.Enabled = f_bln_validarPermiso("equ_pagoAlquiler", "eliminar", True)
            End If

            bti_detallarPago.Visible = True
            ' The client script opens the edit window for the selected payment and returns false,
            ' which stops the postback.
            bti_editar.OnClientClick = "popup_ventanaNuevo('equ_pagoalquiler','' ,'' ,'' ,'&id=" & gri_pagos.a_int_valorSeleccionado & "');return false;"
        Else
            ' With no selection, editing falls back to a normal postback, and the detail and pay
            ' buttons are hidden.
            bti_editar.OnClientClick = ""
            bti_detallarPago.Visible = False
            bti_pagar.Visible = False
        End If
    End Sub

    Private Sub s_mostrarControles()
        gri_pagos.Visible = True
        ' Resets the selected value to 0. After a delete, the following s_seleccionarGrilla
        ' therefore takes the no-selection branch.
        gri_pagos.a_int_valorSeleccionado = 0
        bti_editar.Visible = True
        bti_eliminar.Visible = True
        bti_pagar.Visible = False
        bti_detallarPago.Visible = False
        ' The filter list and the default date, one month back, are set up only while the list is
        ' empty, so later binds keep the user's choices.
        If rbl_filtro.Items.Count = 0 Then
            fec_desde.FechaSeleccionada = Now.AddMonths(-1)
            Dim o_itemFac As New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "facturados"), "1")
            rbl_filtro.Items.Add(o_itemFac)
            o_itemFac = New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "noFacturados"), "2")
            rbl_filtro.Items.Add(o_itemFac)
            o_itemFac = New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "todos"), "0")
            rbl_filtro.Items.Add(o_itemFac)
            rbl_filtro.SelectedValue = "0"
        End If
    End Sub

    Private Sub s_ocultarControles()
        gri_pagos.Visible = False
        bti_editar.Visible = False
        bti_eliminar.Visible = False
        bti_detallarPago.Visible = False
        bti_pagar.Visible = False
    End Sub

    Private Sub s_eliminarPago()
        If gri_pagos.a_int_valorSeleccionado > 0 Then
            Dim str_resultado As String = ""
            str_resultado = samm_logica.doc_Alquiler.f_str_eliminarPago(gri_pagos.a_int_valorSeleccionado,
                                                                      web.f_str_empresaActual("equ_alquiler"),
                                                                      web.f_str_licencia(True), web.f_int_usuarioActual)
            ' A non-empty result is read as a key in the res_mensajes resources and shown. An
            ' empty result leaves the label unchanged.
            If str_resultado <> "" Then
                Dim o_recursos As New System.Resources.ResourceManager("Resources.res_mensajes", System.Reflection.Assembly.Load("App_GlobalResources"))
                lbl_mensaje.Text = o_recursos.GetString(str_resultado)
            End If
            s_mostrarControles()
            s_enlazarGrilla()
            s_seleccionarGrilla()
        End If
    End Sub

    Private Sub s_abrirPop(ByVal p_str_control As String)
        CType(Page, FormularioASPX).popup.a_bol_mostrarSAMM = False
        CType(Page, FormularioASPX).popup.a_str_control = "equ/" & p_str_control & ".ascx"
        CType(Page, FormularioASPX).popup.a_str_titulo = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", p_str_control)
        ' The popup parameter is the rental id and the payment id joined by '#', for example
        ' "15#42".
        CType(Page, FormularioASPX).popup.a_str_parametro = a_int_idRegistro & "#" & gri_pagos.a_int_valorSeleccionado
        CType(Page, FormularioASPX).popup.a_bol_visible = True
    End Sub

    Protected Sub rbl_filtro_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rbl_filtro.SelectedIndexChanged
        s_enlazarGrilla()
    End Sub

    Protected Sub imb_buscar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imb_buscar.Click
        s_enlazarGrilla()
    End Sub

    Protected Sub bti_pagar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_pagar.Click
        s_abrirPop("pop_generarPagos")
    End Sub
End Class
End Namespace
