' Drives an order form control through its screen states and loads its data.
' s_cambiarEstadoControles branches on a_enu_estadoFormulario: read-only view (consulta), search
' (parcial), and edit or insert. Each state sets its own CSS suffixes, search buttons, postback
' flags and client scripts. s_enlazar fills every field from a record by id, or, with no id, from
' a per-user serialized file. It also sets a_enu_estadoFormulario from whether the record is
' editable and the user's rights, and records a_int_idRegistroSeleccionado, a_str_uid and
' m_bol_registroEditable. Both routines end with s_establecerParametrosControles.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_controles
Imports website.samm_web
Imports System.Data.SqlClient

Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data
Imports System.Math

Namespace samm_componentes
Partial Public Class controles_seg_doc_documento_ordenCompra
    Inherits formularioASCX

    ''' <summary>
    ''' Applies the current form state after the base class has done its part. The three state
    ''' blocks are separate If tests, so only the block matching the state runs. The closing calls
    ''' for the close-date field and control parameters run in every state.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()
        Dim dttSeguridadPermisos As New DataTable
        ' Looks up the current user's display name among active users, so a user with no active
        ' row makes Rows(0) fail. The name is used only in the client script built for edit and
        ' insert.
        Dim str_nombreUsuario As String = CStr(seg_usuario.f_dttseg_usuarios("id in(" & CInt(web.f_int_usuarioActual) & ")" & " and active=1 ", "", "usuario, nombre", "").Rows(0)("nombre"))
        If a_enu_estadoFormulario = enu_estadoFormulario.consulta Then
            'se ocultan los botones de busqueda en consulta
            s_ocultarControlesBusqueda()
            ' In view mode every field gets a "_blo" class variant, and the search and edit
            ' helpers are removed.
            s_quitarPropiedadesEdicion()

            'CAMBIAR CLASES CSS A LBLS PARA QUE SALGAN LOS DATOS EN NEGRA
            txt_documento_ordenCompra.CssClass = "txt_formulario_blo"
            txt_telefonoEntrega.CssClass = "txt_formulario_blo"
            txt_direccionEntrega.CssClass = "txt_formulario_blo"
            txt_asunto.CssClass = "txt_formulario_blo"
            txt_observaciones.CssClass = "txt_formulario_blo"
            fec_fechaPago_ff.CssClass = "txt_fecha_blo"
            fec_fechaPago_ff.CssClassHora = "txt_hora_blo"
            txt_solicitante.CssClass = "txt_formulario_blo"
            bus_formaPago.CssClass = "_blo"
            bus_sucursal.CssClass = "_blo"
            Dim var_doc_documento As New doc_documento(a_int_idRegistroSeleccionado, CInt(web.f_int_usuarioActual))
            'CAMBIAR CLASES CSS A LBLS PARA QUE SALGAN LOS DATOS EN NEGRITA
            txt_documento_codigo.CssClass = "txt_formulario_blo"
            txt_documento_numero.CssClass = "txt_entero_blo"
            txt_prefijo.CssClass = "txt_formulario_blo"
            txt_subtotal.CssClass = "txt_numero_blo"
            txt_descuento.CssClass = "txt_numero_blo"
            txt_iva.CssClass = "txt_numero_blo"
            txt_total.CssClass = "txt_numero_blo"
            txt_costo.CssClass = "txt_numero_blo"
            txt_rentabilidad.CssClass = "txt_numero_blo"
            txt_trm.CssClass = "txt_numero_blo"
            txt_cot_trm.CssClass = "txt_numero_blo"
            fec_fecha_fh.CssClass = "txt_fecha_blo"
            fec_fecha_fh.CssClassHora = "txt_hora_blo"
            fec_fechaSugerida_fh.CssClass = "txt_fecha_blo"
            fec_fechaSugerida_fh.CssClassHora = "txt_hora_blo"
            fec_fechaCierre_ff.CssClass = "txt_fecha_blo"
            fec_fechaCierre_ff.CssClassHora = "txt_hora_blo"
            fec_fechaLimite_fh.CssClass = "txt_fecha_blo"
            fec_fechaLimite_fh.CssClassHora = "txt_hora_blo"
            bus_subtipoDocumento.CssClass = "_blo"
            bus_tercero_cliente.CssClass = "_blo"
            bus_documento.CssClass = "_blo"
            bus_tercero_proveedor.CssClass = "_blo"
            bus_prioridadDocumento.CssClass = "_blo"
            bus_moneda.CssClass = "_blo"
            busContactos.CssClass = "_blo"
            bus_estadoTipoDocumento.CssClass = "_blo"
            ' The state lookup is disabled in view mode; it is re-enabled only in search mode.
            bus_estadoTipoDocumento.a_bol_deshabilitar = True
            bus_motivoestado.CssClass = "_blo"
            ' These assignments replace the classes set a few lines above for the number and
            ' prefix, so the document number shows as a highlighted label.
            txt_documento_numero.CssClass = "lbl_docResaltado"
            txt_prefijo.CssClass = "lbl_docResaltado"
            lbl_separador.CssClass = "lbl_docResaltado"


            ' Turning off postback keeps a change of priority or subtype from reloading the page
            ' while viewing.
            bus_prioridadDocumento.a_bol_postBack = False
            bus_subtipoDocumento.a_bol_postBack = False
        End If

        ' Search mode starts from empty fields and uses "_bus" classes. Every search lookup is
        ' shown, including the state list, which is enabled here.
        If a_enu_estadoFormulario = enu_estadoFormulario.parcial Then
            ' Clears the Enter-key handler that edit and insert attach to the save button.
            CType(imbGuardar, WebControl).Attributes("onkeypress") = ""


            s_limpiarControles()
            'se muestran los botones de busqueda para esta fila
            s_mostrarControlesBusqueda()
            s_quitarPropiedadesEdicion()

            txt_documento_ordenCompra.CssClass = "txt_formulario_bus"
            txt_telefonoEntrega.CssClass = "txt_formulario_bus"
            txt_direccionEntrega.CssClass = "txt_formulario_bus"
            txt_asunto.CssClass = "txt_formulario_bus"
            txt_observaciones.CssClass = "txt_formulario_bus"
            fec_fechaPago_ff.CssClass = "txt_fecha_bus"
            fec_fechaPago_ff.CssClassHora = "txt_hora_bus"
            txt_solicitante.CssClass = "txt_formulario_bus"
            bus_formaPago.CssClass = "_bus"
            bus_sucursal.CssClass = "_bus"

            Dim var_doc_documento As New doc_documento(a_int_idRegistroSeleccionado, CInt(web.f_int_usuarioActual))
            txt_documento_codigo.CssClass = "txt_formulario_bus"
            txt_documento_numero.CssClass = "txt_entero_bus"
            txt_prefijo.CssClass = "txt_formulario_bus"
            txt_subtotal.CssClass = "txt_numero_bus"
            txt_descuento.CssClass = "txt_numero_bus"
            txt_iva.CssClass = "txt_numero_bus"
            txt_total.CssClass = "txt_numero_bus"
            txt_costo.CssClass = "txt_numero_bus"
            txt_rentabilidad.CssClass = "txt_numero_bus"
            txt_trm.CssClass = "txt_numero_bus"
            fec_fecha_fh.CssClass = "txt_fecha_bus"
            fec_fecha_fh.CssClassHora = "txt_hora_bus"
            fec_fechaSugerida_fh.CssClass = "txt_fecha_bus"
            fec_fechaSugerida_fh.CssClassHora = "txt_hora_bus"
            fec_fechaCierre_ff.CssClass = "txt_fecha_bus"
            fec_fechaCierre_ff.CssClassHora = "txt_hora_bus"
            fec_fechaLimite_fh.CssClass = "txt_fecha_bus"
            fec_fechaLimite_fh.CssClassHora = "txt_hora_bus"
            bus_subtipoDocumento.CssClass = "_bus"
            bus_tercero_cliente.CssClass = "_bus"
            bus_documento.CssClass = "_bus"
            bus_tercero_proveedor.CssClass = "_bus"
            bus_prioridadDocumento.CssClass = "_bus"
            bus_moneda.CssClass = "_bus"
            busContactos.CssClass = "_bus"
            bus_estadoTipoDocumento.CssClass = "_bus"
            bus_estadoTipoDocumento.a_bol_deshabilitar = False
            bus_motivoestado.CssClass = "_bus"


            txt_documento_numero.CssClass = "txt_entero_bus"
            txt_prefijo.CssClass = "txt_formulario_bus"
            lbl_separador.CssClass = "lbl"

            bus_prioridadDocumento.a_bol_postBack = False

            ' The payment date is not mandatory when the form is used as a search filter.
            fec_fechaPago_ff.a_bln_obligatorio = False
            bus_subtipoDocumento.a_bol_postBack = False

            ' Loads the active subtype permissions of the current role, restricted to subtypes of
            ' document type 7, for the current company.
            dttSeguridadPermisos = seg_perfil_subtipoDocumento.f_dttseg_perfil_subtipoDocumentos("active = 1 and id_perfil = " & web.f_str_rolActual() & " and  id_subtipoDocumento in (select id from doc_subtipoDocumento where id_tipoDocumento = " & 7 & ")", "", "", web.f_str_empresaActual)

            ' A role with at least one permission row sees only its permitted subtypes; a role
            ' with none sees every subtype of type 7.
            If dttSeguridadPermisos.Rows.Count > 0 Then
                bus_subtipoDocumento.a_str_filtros = "id_tipoDocumento=" & 7 & " and id in (select id_subtipoDocumento from seg_perfil_subtipodocumento where id_perfil = " & web.f_str_rolActual() & " and active = 1) "
            Else
                bus_subtipoDocumento.a_str_filtros = "id_tipoDocumento=" & 7
            End If

            ' Rebinding is needed for the new filter to reach the subtype list.
            bus_subtipoDocumento.s_enlazar()

        End If

        ' Edit and insert share the same styling and scripts; only insert also computes the limit
        ' date and wires its client recalculation.
        If a_enu_estadoFormulario = enu_estadoFormulario.edicion Or a_enu_estadoFormulario = enu_estadoFormulario.insercion Then
            If a_enu_estadoFormulario = enu_estadoFormulario.insercion Then
                ' The limit date comes from the selected priority and a base date. The base date
                ' is the document date unless it is #1/1/1900# or Nothing, in which case the
                ' configured date is used. For example, an empty document date makes the
                ' configured date the base.
                fec_fechaLimite_fh.FechaSeleccionada = Documento.f_dat_fechaLimite(bus_prioridadDocumento.ValorSeleccionado, CDate(IIf(fec_fecha_fh.FechaSeleccionada <> #1/1/1900# And fec_fecha_fh.FechaSeleccionada <> Nothing, fec_fecha_fh.FechaSeleccionada, web.f_dta_fechaConfigurada)), New equ_equipo)
                ' The hidden copy holds the current document date so the client script can compare
                ' against it.
                fec_fecha_fhCopia.FechaSeleccionada = fec_fecha_fh.FechaSeleccionada
                ' When the date text box changes, recalcularFechaLimite receives the client IDs of
                ' the date, limit-date and copy text boxes, so the limit date updates without a
                ' postback.
                CType(fec_fecha_fh.FindControl("txt_fecha"), TextBox).Attributes("onchange") = "javascript:recalcularFechaLimite('" & CType(fec_fecha_fh.FindControl("txt_fecha"), TextBox).ClientID & "','" & CType(fec_fechaLimite_fh.FindControl("txt_fecha"), TextBox).ClientID & "','" & CType(fec_fecha_fhCopia.FindControl("txt_fecha"), TextBox).ClientID & "')"
            End If

            ' Pressing Enter in the save button runs eval_enter with the button and message label
            ' IDs, replacing the cleared handler that search mode leaves.
            CType(imbGuardar, WebControl).Attributes("onkeypress") = "javascript:return eval_enter(event,'" & imbGuardar.ClientID & "','" & lbl_mensaje.ClientID & "');"

            s_ocultarControlesBusqueda()
            s_controlesEdicion()
            ' The prefix is read-only because it is derived from the chosen subtype through
            ' s_setPrefijo.
            txt_prefijo.ReadOnly = True

            txt_documento_ordenCompra.CssClass = "txt_formulario"
            txt_telefonoEntrega.CssClass = "txt_formulario"
            txt_direccionEntrega.CssClass = "txt_formulario"
            txt_asunto.CssClass = "txt_formulario"
            txt_observaciones.CssClass = "txt_formulario"
            fec_fechaPago_ff.CssClass = "txt_fecha"
            fec_fechaPago_ff.CssClassHora = "txt_hora"
            txt_solicitante.CssClass = "txt_formulario"
            bus_formaPago.CssClass = ""
            bus_sucursal.CssClass = ""

            Dim var_doc_documento As New doc_documento(a_int_idRegistroSeleccionado, CInt(web.f_int_usuarioActual))


            txt_documento_codigo.CssClass = "txt_formulario"
            txt_documento_numero.CssClass = "txt_entero"
            txt_prefijo.CssClass = "txt_formulario"
            txt_subtotal.CssClass = "txt_numero"
            txt_descuento.CssClass = "txt_numero"
            txt_iva.CssClass = "txt_numero"
            txt_total.CssClass = "txt_numero"
            txt_costo.CssClass = "txt_numero"
            txt_rentabilidad.CssClass = "txt_numero"
            txt_trm.CssClass = "txt_numero"
            txt_cot_trm.CssClass = "txt_numero"
            fec_fecha_fh.CssClass = "txt_fecha"
            fec_fecha_fh.CssClassHora = "txt_hora"
            fec_fechaSugerida_fh.CssClass = "txt_fecha"
            fec_fechaSugerida_fh.CssClassHora = "txt_hora"
            fec_fechaCierre_ff.CssClass = "txt_fecha"
            fec_fechaCierre_ff.CssClassHora = "txt_hora"
            fec_fechaLimite_fh.CssClass = "txt_fecha"
            fec_fechaLimite_fh.CssClassHora = "txt_hora"
            bus_subtipoDocumento.CssClass = ""
            bus_tercero_cliente.CssClass = ""
            bus_documento.CssClass = ""
            bus_tercero_proveedor.CssClass = ""
            bus_prioridadDocumento.CssClass = ""
            bus_moneda.CssClass = ""
            busContactos.CssClass = ""
            bus_estadoTipoDocumento.CssClass = ""
            bus_estadoTipoDocumento.a_bol_deshabilitar = True
            bus_motivoestado.CssClass = ""

            txt_documento_numero.CssClass = "lbl_docResaltado"
            txt_prefijo.CssClass = "lbl_docResaltado"
            lbl_separador.CssClass = "lbl_docResaltado"

            ' The payment date becomes mandatory and is checked in the "form" validation group.
            fec_fechaPago_ff.a_bln_obligatorio = True
            fec_fechaPago_ff.a_str_grupoValidacion = "form"

            s_cargardatosProveedor()


            ' Gets the inner drop-down so its client ID can be passed to the script below.
            Dim drplistado As DropDownList = CType(bus_subtipoDocumento.FindControl("drplistado"), DropDownList)
            ' Active type 7 subtypes flagged cargarsolicitante; their ids are sent to the client
            ' so it knows when to fill in the requester.
            Dim dttSubtipos As DataTable = doc_subtipoDocumento.f_dttdoc_subtipoDocumentos("cargarsolicitante=1 and active=1 and id_tipoDocumento=7", "", "id,cargarSolicitante", "")
            ' Strips "return" and "false;" from the existing change script and ends it with ";",
            ' so the call appended next still runs. For example, "return f(); return false;"
            ' becomes " f();  ;".
            bus_subtipoDocumento.a_str_onClientDropChange = bus_subtipoDocumento.a_str_onClientDropChange.Replace("return", "").Replace("false;", "") + ";"
            bus_subtipoDocumento.a_bol_postBack = True

            ' The user name is JavaScript-encoded so quotes in it cannot break the quoted argument
            ' of s_actualizarDocumentoOC.
            bus_subtipoDocumento.a_str_onClientDropChange &= "s_actualizarDocumentoOC('" & drplistado.ClientID & "','" & Miscelanea.f_str_campoToComas(dttSubtipos, "id") & "','" & txt_solicitante.ClientID & "','" & System.Web.HttpUtility.JavaScriptStringEncode(str_nombreUsuario) & "');"


            ' With a subtype chosen, the priority list is limited to the priorities configured for
            ' that subtype, built as an "id in (...)" filter from the id_prioridadDocumento
            ' column.
            If bus_subtipoDocumento.ValorSeleccionado > 0 Then
                Dim dttPrioridadesSubtipo As DataTable
                dttPrioridadesSubtipo = doc_prioridadSubtipoDocumento.f_dttdoc_prioridadSubtipoDocumentos("id_subtipoDocumento = " & bus_subtipoDocumento.ValorSeleccionado, "", "", web.f_str_empresaActual())
                ' With no configured priorities the temporary filter is cleared. The list is
                ' rebound either way.
                If dttPrioridadesSubtipo.Rows.Count > 0 Then
                    bus_prioridadDocumento.a_str_filtroTemporal = " id in (" & Miscelanea.f_str_campoToComas(dttPrioridadesSubtipo, "id_prioridadDocumento") & " )"
                Else
                    bus_prioridadDocumento.a_str_filtroTemporal = ""
                End If

                bus_prioridadDocumento.s_enlazar()

            End If

            ' The default currency is applied only when the state is not 0, or when it is 0 and no
            ' record is selected.
            If Me.a_enu_estadoFormulario <> 0 Or (Me.a_enu_estadoFormulario = 0 AndAlso Me.a_int_idRegistroSeleccionado = 0) Then
                ' With exactly one active currency in the company, value 1 is preselected.
                ' Otherwise an unset selection of -1 is reset to 0.
                If gen_moneda.f_dttgen_monedas("active = 1", "", "", web.f_str_empresaActual).Rows.Count = 1 Then
                    bus_moneda.ValorSeleccionado = 1
                ElseIf bus_moneda.ValorSeleccionado = -1 Then
                    bus_moneda.ValorSeleccionado = 0
                End If
            End If

        End If

        ' Runs in every state, after the state-specific settings.
        s_esconderCampoFechaCierre()

        s_establecerParametrosControles()

    End Sub

    ''' <summary>
    ''' Empties every field. Some text controls expose Text and others Texto, and lookups are
    ''' cleared through s_limpiar.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()

        txt_documento_ordenCompra.Text = ""
        txt_telefonoEntrega.Text = ""
        txt_direccionEntrega.Texto = ""
        txt_asunto.Texto = ""
        txt_observaciones.Texto = ""
        fec_fechaPago_ff.FechaSeleccionada = Nothing
        txt_solicitante.Text = ""
        bus_formaPago.s_limpiar()
        bus_sucursal.s_limpiar()

        txt_documento_codigo.Text = ""
        txt_documento_numero.Text = ""
        txt_prefijo.Text = ""
        txt_subtotal.Text = ""
        txt_descuento.Text = ""
        txt_iva.Text = ""
        txt_total.Text = ""
        txt_costo.Text = ""
        txt_rentabilidad.Text = ""
        txt_trm.Text = ""
        txt_cot_trm.Text = ""
        fec_fecha_fh.FechaSeleccionada = Nothing
        fec_fechaSugerida_fh.FechaSeleccionada = Nothing
        fec_fechaCierre_ff.FechaSeleccionada = Nothing
        fec_fechaLimite_fh.FechaSeleccionada = Nothing
        bus_subtipoDocumento.s_limpiar()
        bus_tercero_cliente.s_limpiar()
        bus_documento.s_limpiar()
        bus_tercero_proveedor.s_limpiar()
        bus_prioridadDocumento.s_limpiar()
        bus_moneda.s_limpiar()
        bus_estadoTipoDocumento.s_limpiar()
        bus_motivoestado.s_limpiar()
        ' Contacts hold a comma-separated id list, as s_enlazar assigns it, so the empty string
        ' clears the selection.
        busContactos.ValorSeleccionado = ""

    End Sub

    ''' <summary>
    ''' After the base focus logic, focus goes to the subtype lookup by its client ID.
    ''' </summary>
    Public Overrides Sub Focus()

        MyBase.Focus()
        SetFocus(bus_subtipoDocumento.a_str_clientID)

    End Sub

    ''' <summary>
    ''' A positive id loads the stored order and its document totals. Any other id tries the
    ''' temporary file saved for this page and user. In both paths the provider data is loaded.
    ''' </summary>
    Sub s_enlazar(ByVal p_int_idRegistro As Integer)

        If p_int_idRegistro > 0 Then
            ' Order entity for the record; its fields and auxiliary texts fill most controls.
            Dim var_seg_perfil As New doc_documento_ordenCompra(p_int_idRegistro, CInt(web.f_int_usuarioActual))


            a_int_idRegistroSeleccionado = p_int_idRegistro

            a_str_uid = var_seg_perfil.f_str_getUid

            ' Editability is decided from the record uid and the entity name
            ' "doc_documento.ordenCompra". It chooses between binding lookup values and showing
            ' plain auxiliary text.
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "doc_documento.ordenCompra")

            ' Auxiliary display texts are loaded only when the record is not editable, because
            ' only then do the lookups show them.
            If Not m_bol_registroEditable Then var_seg_perfil.f_str_enlazarAuxiliares()
            txt_documento_ordenCompra.Text = var_seg_perfil.a_str_documento_ordenCompra
            txt_telefonoEntrega.Text = var_seg_perfil.a_str_telefonoEntrega
            txt_direccionEntrega.Texto = var_seg_perfil.a_str_direccionEntrega
            txt_asunto.Texto = var_seg_perfil.a_str_asunto
            txt_observaciones.Texto = var_seg_perfil.a_str_observaciones
            fec_fechaPago_ff.FechaSeleccionada = var_seg_perfil.a_dat_fechaPago_ff
            txt_solicitante.Text = var_seg_perfil.a_str_solicitante
            ' Each lookup follows the same rule. An editable record gets its id selected and its
            ' text cleared; a read-only record shows the stored auxiliary text instead.
            If m_bol_registroEditable Then
                bus_formaPago.ValorSeleccionado = var_seg_perfil.a_int_id_formaPago
                bus_formaPago.a_str_texto = ""
            Else
                bus_formaPago.a_str_texto = var_seg_perfil.a_str_formaPago_aux
            End If
            If m_bol_registroEditable Then
                bus_sucursal.ValorSeleccionado = var_seg_perfil.a_int_id_sucursal
                bus_sucursal.a_str_texto = ""
            Else
                bus_sucursal.a_str_texto = var_seg_perfil.a_str_sucursal_aux
            End If


            ' Document entity for the same id, which supplies the planned totals, cost,
            ' profitability, exchange rate and contact link.
            Dim var_doc_documento As New doc_documento(p_int_idRegistro, CInt(web.f_int_usuarioActual))

            txt_documento_codigo.Text = var_seg_perfil.a_str_documento_codigo
            txt_documento_numero.Text = var_seg_perfil.a_int_documento_numero
            txt_prefijo.Text = var_seg_perfil.a_str_prefijo
            ' "{0:F}" is fixed-point with the current culture's default decimals, so 1234.5 shows
            ' as "1234.50" where that default is two.
            txt_subtotal.Text = String.Format("{0:F}", var_doc_documento.a_dbl_subtotalPlaneado)
            txt_descuento.Text = String.Format("{0:F}", var_doc_documento.a_dbl_descuentoPlaneado)
            txt_iva.Text = String.Format("{0:F}", var_doc_documento.a_dbl_ivaPlaneado)
            txt_total.Text = String.Format("{0:F}", var_doc_documento.a_dbl_totalPlaneado)
            txt_costo.Text = String.Format("{0:F}", var_doc_documento.a_dbl_costo)
            txt_rentabilidad.Text = String.Format("{0:F}", var_doc_documento.a_dbl_rentabilidad)
            txt_trm.Text = String.Format("{0:F}", var_doc_documento.a_dbl_trm)
            ' When the record is editable the currency is set again from the order entity further
            ' down.
            bus_moneda.ValorSeleccionado = CInt(String.Format("{0:F}", var_doc_documento.a_int_id_moneda))
            ' The quote exchange-rate box shows the same rate as txt_trm.
            txt_cot_trm.Text = String.Format("{0:F}", var_doc_documento.a_dbl_trm)
            fec_fecha_fh.FechaSeleccionada = var_seg_perfil.a_dat_fecha_fh
            fec_fechaSugerida_fh.FechaSeleccionada = var_seg_perfil.a_dat_fechaSugerida_fh
            fec_fechaCierre_ff.FechaSeleccionada = var_seg_perfil.a_dat_fechaCierre_ff
            fec_fechaLimite_fh.FechaSeleccionada = var_seg_perfil.a_dat_fechaLimite_fh
            If m_bol_registroEditable Then
                bus_subtipoDocumento.ValorSeleccionado = var_seg_perfil.a_int_id_subtipoDocumento
                ' The prefix follows the chosen subtype. This requires the hosting page to be a
                ' FormularioDocumento, or the cast fails.
                CType(Page, FormularioDocumento).s_setPrefijo(bus_subtipoDocumento, txt_prefijo)
                bus_subtipoDocumento.a_str_texto = ""
            Else
                bus_subtipoDocumento.a_str_texto = var_seg_perfil.a_str_subtipoDocumento_aux
            End If
            If m_bol_registroEditable Then
                bus_tercero_cliente.ValorSeleccionado = var_seg_perfil.a_int_id_tercero_cliente
                bus_tercero_cliente.a_str_texto = ""
            Else
                bus_tercero_cliente.a_str_texto = var_seg_perfil.a_str_tercero_cliente_aux
            End If
            If m_bol_registroEditable Then
                bus_documento.ValorSeleccionado = var_seg_perfil.a_int_id_documento
                bus_documento.a_str_texto = ""
            Else
                bus_documento.a_str_texto = var_seg_perfil.a_str_documento_aux
            End If
            If m_bol_registroEditable Then
                bus_tercero_proveedor.ValorSeleccionado = var_seg_perfil.a_int_id_tercero_proveedor
                ' s_bus_terceroProveedor runs right after the provider id is selected, before the
                ' text is cleared.
                s_bus_terceroProveedor()
                bus_tercero_proveedor.a_str_texto = ""
            Else
                bus_tercero_proveedor.a_str_texto = var_seg_perfil.a_str_tercero_proveedor_aux
            End If
            If m_bol_registroEditable Then
                bus_prioridadDocumento.ValorSeleccionado = var_seg_perfil.a_int_id_prioridadDocumento
                bus_prioridadDocumento.a_str_texto = ""
            Else
                bus_prioridadDocumento.a_str_texto = var_seg_perfil.a_str_prioridadDocumento_aux
            End If
            If m_bol_registroEditable Then
                bus_moneda.ValorSeleccionado = var_seg_perfil.a_int_id_moneda
                bus_moneda.a_str_texto = ""
            Else
                bus_moneda.a_str_texto = var_seg_perfil.a_str_moneda_aux
            End If
            If m_bol_registroEditable Then
                bus_estadoTipoDocumento.ValorSeleccionado = var_seg_perfil.a_int_id_estadoTipoDocumento
                bus_estadoTipoDocumento.a_str_texto = ""
            Else
                bus_estadoTipoDocumento.a_str_texto = var_seg_perfil.a_str_estadoTipoDocumento_aux
            End If
            If m_bol_registroEditable Then
                bus_motivoestado.ValorSeleccionado = var_seg_perfil.a_int_id_motivoestado
                bus_motivoestado.a_str_texto = ""
            Else
                bus_motivoestado.a_str_texto = var_seg_perfil.a_str_motivoestado_aux
            End If
            ' Selects every active contact linked to this document, passed to the control as a
            ' comma-joined list of id_contacto values.
            busContactos.ValorSeleccionado = Miscelanea.f_str_campoToComas(doc_documento_contacto.f_dttdoc_documento_contactos("active=1 and " & "id_documento" & "=" & var_doc_documento.a_int_id, "", "id_contacto", web.f_str_empresaActual("doc_documento")), "id_contacto")

            'se verifica en que estado iniciar el registro, depende de si se actuará o no sobre el mismo
            If m_bol_registroEditable Then
                ' An editable record opens in edit mode when the user has the matching create or
                ' edit right. Without that right, or when the record is not editable, it opens in
                ' view mode.
                If Me.a_int_idRegistroSeleccionado = 0 AndAlso Me.a_bln_puedeCrear Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.edicion
                ElseIf Me.a_int_idRegistroSeleccionado > 0 AndAlso Me.a_bln_puedeEditar Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.edicion
                Else
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.consulta
                End If
            Else
                Me.a_enu_estadoFormulario = enu_estadoFormulario.consulta
            End If


            ' Loads the client tercero from the order's client id and hands it to
            ' s_bus_terceroCliente after the state is set.
            s_bus_terceroCliente(New ter_tercero(var_seg_perfil.a_int_id_tercero_cliente))
        Else
            ' The temporary file name is the part of the raw URL from "doc_" up to ".aspx", then
            ' "_" and the user id, under archivos/temp. For example,
            ' ".../doc_documento_ordenCompra.aspx" for user 15 gives
            ' "doc_documento_ordenCompra_15.dat". Both markers must be in the URL, or Substring
            ' fails.
            Dim strRuta As String = System.Web.HttpContext.Current.Server.MapPath("../../archivos/temp/") + Request.RawUrl.Substring(Request.RawUrl.IndexOf("doc_"), Request.RawUrl.IndexOf(".aspx") - Request.RawUrl.IndexOf("doc_")) & "_" & web.f_int_usuarioActual & ".dat"
            If IO.File.Exists(strRuta) Then
                Dim objSerializador As New Serializador
                ' The same file is read twice, once cast to the order entity and once to the
                ' document entity, so each supplies its own fields.
                Dim objEntidad As doc_documento_ordenCompra = CType(objSerializador.f_bol_desSerializar(strRuta), doc_documento_ordenCompra)
                Dim doc As doc_documento = CType(objSerializador.f_bol_desSerializar(strRuta), doc_documento)
                a_str_uid = objEntidad.f_str_getUid

                m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "doc_documento.ordenCompra")


                txt_documento_ordenCompra.Text = objEntidad.a_str_documento_ordenCompra
                txt_telefonoEntrega.Text = objEntidad.a_str_telefonoEntrega
                txt_direccionEntrega.Texto = objEntidad.a_str_direccionEntrega
                txt_asunto.Texto = objEntidad.a_str_asunto
                txt_observaciones.Texto = objEntidad.a_str_observaciones
                fec_fechaPago_ff.FechaSeleccionada = objEntidad.a_dat_fechaPago_ff
                txt_solicitante.Text = objEntidad.a_str_solicitante
                bus_formaPago.ValorSeleccionado = objEntidad.a_int_id_formaPago
                ' Here each lookup is selected by value and then rebound, whatever editability
                ' says, so restored values appear in the lists.
                bus_formaPago.s_enlazar()

                bus_sucursal.ValorSeleccionado = objEntidad.a_int_id_sucursal
                bus_sucursal.s_enlazar()


                txt_documento_codigo.Text = objEntidad.a_str_documento_codigo
                txt_documento_numero.Text = objEntidad.a_int_documento_numero
                txt_prefijo.Text = objEntidad.a_str_prefijo
                txt_subtotal.Text = String.Format("{0:F}", doc.a_dbl_subtotalPlaneado)
                txt_descuento.Text = String.Format("{0:F}", doc.a_dbl_descuentoPlaneado)
                txt_iva.Text = String.Format("{0:F}", doc.a_dbl_ivaPlaneado)
                txt_total.Text = String.Format("{0:F}", doc.a_dbl_totalPlaneado)
                txt_costo.Text = String.Format("{0:F}", doc.a_dbl_costo)
                txt_rentabilidad.Text = String.Format("{0:F}", doc.a_dbl_rentabilidad)
                txt_trm.Text = String.Format("{0:F}", doc.a_dbl_trm)
                txt_cot_trm.Text = String.Format("{0:F}", doc.a_dbl_trm)
                bus_moneda.ValorSeleccionado = CInt(String.Format("{0:F}", doc.a_int_id_moneda))
                fec_fecha_fh.FechaSeleccionada = objEntidad.a_dat_fecha_fh
                fec_fechaSugerida_fh.FechaSeleccionada = objEntidad.a_dat_fechaSugerida_fh
                fec_fechaCierre_ff.FechaSeleccionada = objEntidad.a_dat_fechaCierre_ff
                fec_fechaLimite_fh.FechaSeleccionada = objEntidad.a_dat_fechaLimite_fh
                bus_subtipoDocumento.ValorSeleccionado = objEntidad.a_int_id_subtipoDocumento
                ' Sets the prefix from the restored subtype before the subtype list is rebound.
                CType(Page, FormularioDocumento).s_setPrefijo(bus_subtipoDocumento, txt_prefijo)
                bus_subtipoDocumento.s_enlazar()

                bus_tercero_cliente.ValorSeleccionado = objEntidad.a_int_id_tercero_cliente
                bus_tercero_cliente.s_enlazar()

                bus_documento.ValorSeleccionado = objEntidad.a_int_id_documento
                bus_documento.s_enlazar()

                bus_tercero_proveedor.ValorSeleccionado = objEntidad.a_int_id_tercero_proveedor
                s_bus_terceroProveedor()
                bus_tercero_proveedor.s_enlazar()

                bus_prioridadDocumento.ValorSeleccionado = objEntidad.a_int_id_prioridadDocumento
                bus_prioridadDocumento.s_enlazar()

                bus_moneda.ValorSeleccionado = objEntidad.a_int_id_moneda
                bus_moneda.s_enlazar()

                bus_estadoTipoDocumento.ValorSeleccionado = objEntidad.a_int_id_estadoTipoDocumento
                bus_estadoTipoDocumento.s_enlazar()

                bus_motivoestado.ValorSeleccionado = objEntidad.a_int_id_motivoestado
                bus_motivoestado.s_enlazar()
                ' Contacts are restored from the database by the deserialized document id, not
                ' from the file.
                busContactos.ValorSeleccionado = Miscelanea.f_str_campoToComas(doc_documento_contacto.f_dttdoc_documento_contactos("active=1 and " & "id_documento" & "=" & doc.a_int_id, "", "id_contacto", web.f_str_empresaActual("doc_documento")), "id_contacto")
                busContactos.s_enlazar()
            End If
            ' Provider data loads even when no temporary file exists.
            s_cargardatosProveedor()
        End If

        ' Runs after both the load-by-id path and the temporary-file path.
        s_establecerParametrosControles()

    End Sub


End Class
End Namespace
