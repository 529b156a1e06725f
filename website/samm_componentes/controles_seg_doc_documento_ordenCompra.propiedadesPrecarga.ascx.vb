' Runs the server side of a purchase order's properties panel. It attaches help balloons to the
' fields and switches the panel between a range-search layout and a register/edit layout. It also
' fills dependent fields whenever a lookup value is chosen. s_controlesEdicion is the entry for
' register and edit: for a new record (a_int_idRegistroSeleccionado = 0) it loads defaults, either
' from the source document named by the src query string through s_precargarInfo or from the
' page's default subtype, then marks fields required and binds the lookups. The seleccionar
' handlers derive the prefix, priority filter, delivery data, contacts, payment date, suggested
' date and deadline, and several of them write only for a new record. s_precargarInfo calls the
' subtype and priority handlers directly with Nothing arguments to reuse those derivations.
Imports capadatos
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica
Imports website.samm_web
Imports capadatos.samm_datos
Imports System.Web
Imports System.Drawing

Namespace samm_componentes
Partial Public Class controles_seg_doc_documento_ordenCompra
    Inherits formularioASCX

#Region "Oculto"

    ''' <summary>
    ''' Plain text boxes get raw client-side handlers, while the composite date, lookup and
    ''' observaciones controls take the same help text through their own TextoBocadillo or
    ''' textoBocadillo property.
    ''' </summary>
    Private Sub establecerToolTipAyuda()

        ' Click and focus call s_mostrarBocadillo with the field's help text, which is placed
        ' inside a single-quoted JavaScript argument. Blur and keypress hide the shared
        ' tbl_bocadillo element, so starting to type dismisses the balloon.
        txt_documento_ordenCompra.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ordencompra_documento_ordencompra & "')"
        txt_documento_ordenCompra.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ordencompra_documento_ordencompra & "')"
        txt_documento_ordenCompra.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_documento_ordenCompra.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_telefonoEntrega.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ordencompra_telefonoentrega & "')"
        txt_telefonoEntrega.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ordencompra_telefonoentrega & "')"
        txt_telefonoEntrega.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_telefonoEntrega.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_direccionEntrega.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ordencompra_direccionentrega & "')"
        txt_direccionEntrega.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ordencompra_direccionentrega & "')"
        txt_direccionEntrega.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_direccionEntrega.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_asunto.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ordencompra_asunto & "')"
        txt_asunto.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ordencompra_asunto & "')"
        txt_asunto.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_asunto.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_observaciones.TextoBocadillo = Resources.res_campoAyuda.doc_documento_ordencompra_observaciones

        fec_fechaPago_ff.TextoBocadillo = Resources.res_campoAyuda.doc_documento_ordencompra_fechapago_ff

        txt_solicitante.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ordencompra_solicitante & "')"
        txt_solicitante.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ordencompra_solicitante & "')"
        txt_solicitante.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_solicitante.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        bus_formaPago.textoBocadillo = Resources.res_campoAyuda.doc_documento_ordencompra_id_formapago

        ' Unlike the other lookups, this help text is read by resource file name and key through
        ' web.f_str_textoDesdeArchivoRecurso, not through a typed property of
        ' Resources.res_campoAyuda.
        bus_sucursal.textoBocadillo = web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_documento_ordenCompra_id_sucursal")

        'documento
        txt_documento_codigo.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_documento_codigo & "')"
        txt_documento_codigo.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_documento_codigo & "')"
        txt_documento_codigo.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_documento_codigo.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_documento_numero.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_documento_numero & "')"
        txt_documento_numero.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_documento_numero & "')"
        txt_documento_numero.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_documento_numero.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_prefijo.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_prefijo & "')"
        txt_prefijo.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_prefijo & "')"
        txt_prefijo.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_prefijo.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_subtotal.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_subtotal & "')"
        txt_subtotal.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_subtotal & "')"
        txt_subtotal.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_subtotal.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_descuento.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_descuento & "')"
        txt_descuento.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_descuento & "')"
        txt_descuento.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_descuento.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_iva.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_iva & "')"
        txt_iva.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_iva & "')"
        txt_iva.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_iva.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_total.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_total & "')"
        txt_total.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_total & "')"
        txt_total.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_total.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_costo.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_costo & "')"
        txt_costo.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_costo & "')"
        txt_costo.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_costo.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_rentabilidad.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_rentabilidad & "')"
        txt_rentabilidad.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_rentabilidad & "')"
        txt_rentabilidad.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_rentabilidad.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_trm.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_trm & "')"
        txt_trm.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_trm & "')"
        txt_trm.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_trm.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        fec_fecha_fh.TextoBocadillo = Resources.res_campoAyuda.doc_documento_fecha_fh
        fec_fechaSugerida_fh.TextoBocadillo = Resources.res_campoAyuda.doc_documento_fechasugerida_fh
        fec_fechaCierre_ff.TextoBocadillo = Resources.res_campoAyuda.doc_documento_fechacierre_ff
        fec_fechaLimite_fh.TextoBocadillo = Resources.res_campoAyuda.doc_documento_fechalimite_fh

        bus_subtipoDocumento.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_subtipodocumento
        bus_tercero_cliente.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_tercero_cliente
        bus_documento.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_documento
        bus_tercero_proveedor.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_tercero_proveedor
        bus_prioridadDocumento.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_prioridaddocumento
        bus_moneda.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_moneda
        bus_estadoTipoDocumento.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_estadotipodocumento
        bus_motivoestado.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_motivoestado
    End Sub
    ''' <summary>
    ''' Only onclick and onfocus are blanked. The onblur and onkeypress attributes are left
    ''' untouched, so any hide handler set by establecerToolTipAyuda stays on the control and still
    ''' fires.
    ''' </summary>
    Private Sub quitarToolTipAyuda()

        txt_documento_ordenCompra.Attributes.Item("onclick") = ""
        txt_documento_ordenCompra.Attributes.Item("onfocus") = ""

        txt_telefonoEntrega.Attributes.Item("onclick") = ""
        txt_telefonoEntrega.Attributes.Item("onfocus") = ""

        txt_direccionEntrega.Attributes.Item("onclick") = ""
        txt_direccionEntrega.Attributes.Item("onfocus") = ""

        txt_asunto.Attributes.Item("onclick") = ""
        txt_asunto.Attributes.Item("onfocus") = ""

        txt_observaciones.TextoBocadillo = ""

        fec_fechaPago_ff.TextoBocadillo = ""

        txt_solicitante.Attributes.Item("onclick") = ""
        txt_solicitante.Attributes.Item("onfocus") = ""

        bus_formaPago.textoBocadillo = ""

        bus_sucursal.textoBocadillo = ""

        'documento
        txt_documento_codigo.Attributes.Item("onclick") = ""
        txt_documento_codigo.Attributes.Item("onfocus") = ""

        txt_documento_numero.Attributes.Item("onclick") = ""
        txt_documento_numero.Attributes.Item("onfocus") = ""

        txt_prefijo.Attributes.Item("onclick") = ""
        txt_prefijo.Attributes.Item("onfocus") = ""

        txt_subtotal.Attributes.Item("onclick") = ""
        txt_subtotal.Attributes.Item("onfocus") = ""

        txt_descuento.Attributes.Item("onclick") = ""
        txt_descuento.Attributes.Item("onfocus") = ""

        txt_iva.Attributes.Item("onclick") = ""
        txt_iva.Attributes.Item("onfocus") = ""

        txt_total.Attributes.Item("onclick") = ""
        txt_total.Attributes.Item("onfocus") = ""

        txt_costo.Attributes.Item("onclick") = ""
        txt_costo.Attributes.Item("onfocus") = ""

        txt_rentabilidad.Attributes.Item("onclick") = ""
        txt_rentabilidad.Attributes.Item("onfocus") = ""

        txt_trm.Attributes.Item("onclick") = ""
        txt_trm.Attributes.Item("onfocus") = ""

        fec_fecha_fh.TextoBocadillo = ""
        fec_fechaSugerida_fh.TextoBocadillo = ""
        fec_fechaCierre_ff.TextoBocadillo = ""
        fec_fechaLimite_fh.TextoBocadillo = ""

        bus_subtipoDocumento.textoBocadillo = ""
        bus_tercero_cliente.textoBocadillo = ""
        bus_documento.textoBocadillo = ""
        bus_tercero_proveedor.textoBocadillo = ""
        bus_prioridadDocumento.textoBocadillo = ""
        bus_moneda.textoBocadillo = ""
        bus_estadoTipoDocumento.textoBocadillo = ""
        bus_motivoestado.textoBocadillo = ""
    End Sub
    ''' <summary>
    ''' Turns the panel into a range filter: each searchable field is paired with its _bus twin
    ''' under the localized "desde" and "a" labels. The document date, closing date and deadline
    ''' controls are enabled so they can take filter values.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()
        ' For the document number only the label texts are set here, with no Visible change;
        ' s_ocultarControlesBusqueda blanks these two texts instead of hiding the labels.
        lbl_documento_numero_busDesde.Text = Resources.res_controles.desde
        lbl_documento_numero_busA.Text = Resources.res_controles.a
        txt_documento_numero_bus.Visible = True
        lbl_fechaPago_ff_busDesde.Text = Resources.res_controles.desde
        lbl_fechaPago_ff_busA.Text = Resources.res_controles.a
        lbl_fechaPago_ff_busDesde.Visible = True
        lbl_fechaPago_ff_busA.Visible = True
        fec_fechaPago_ff_bus.Visible = True
        'rango
        lbl_subtotal_busDesde.Text = Resources.res_controles.desde
        lbl_subtotal_busA.Text = Resources.res_controles.a
        lbl_subtotal_busDesde.Visible = True
        lbl_subtotal_busA.Visible = True
        txt_subtotal_bus.Visible = True
        lbl_descuento_busDesde.Text = Resources.res_controles.desde
        lbl_descuento_busA.Text = Resources.res_controles.a
        lbl_descuento_busDesde.Visible = True
        lbl_descuento_busA.Visible = True
        txt_descuento_bus.Visible = True
        lbl_iva_busDesde.Text = Resources.res_controles.desde
        lbl_iva_busA.Text = Resources.res_controles.a
        lbl_iva_busDesde.Visible = True
        lbl_iva_busA.Visible = True
        txt_iva_bus.Visible = True
        lbl_total_busDesde.Text = Resources.res_controles.desde
        lbl_total_busA.Text = Resources.res_controles.a
        lbl_total_busDesde.Visible = True
        lbl_total_busA.Visible = True
        txt_total_bus.Visible = True
        lbl_costo_busDesde.Text = Resources.res_controles.desde
        lbl_costo_busA.Text = Resources.res_controles.a
        lbl_costo_busDesde.Visible = True
        lbl_costo_busA.Visible = True
        txt_costo_bus.Visible = True
        lbl_rentabilidad_busDesde.Text = Resources.res_controles.desde
        lbl_rentabilidad_busA.Text = Resources.res_controles.a
        lbl_rentabilidad_busDesde.Visible = True
        lbl_rentabilidad_busA.Visible = True
        txt_rentabilidad_bus.Visible = True
        lbl_trm_busDesde.Text = Resources.res_controles.desde
        lbl_trm_busA.Text = Resources.res_controles.a
        lbl_trm_busDesde.Visible = True
        lbl_trm_busA.Visible = True
        txt_trm_bus.Visible = True
        lbl_fecha_fh_busDesde.Text = Resources.res_controles.desde
        lbl_fecha_fh_busA.Text = Resources.res_controles.a
        lbl_fecha_fh_busDesde.Visible = True
        lbl_fecha_fh_busA.Visible = True
        fec_fecha_fh_bus.Visible = True
        ' The document date is enabled here, while s_controlesEdicion disables it for an existing
        ' record in the editar state. s_ocultarControlesBusqueda leaves this control alone, so its
        ' state after search mode depends on whichever of the two ran last.
        fec_fecha_fh.a_bol_deshabilitar = False
        lbl_fechaSugerida_fh_busDesde.Text = Resources.res_controles.desde
        lbl_fechaSugerida_fh_busA.Text = Resources.res_controles.a
        lbl_fechaSugerida_fh_busDesde.Visible = True
        lbl_fechaSugerida_fh_busA.Visible = True
        fec_fechaSugerida_fh_bus.Visible = True
        lbl_fechaCierre_ff_busDesde.Text = Resources.res_controles.desde
        lbl_fechaCierre_ff_busA.Text = Resources.res_controles.a
        lbl_fechaCierre_ff_busDesde.Visible = True
        lbl_fechaCierre_ff_busA.Visible = True
        fec_fechaCierre_ff_bus.Visible = True
        lbl_fechaLimite_fh_busDesde.Text = Resources.res_controles.desde
        lbl_fechaLimite_fh_busA.Text = Resources.res_controles.a
        lbl_fechaLimite_fh_busDesde.Visible = True
        lbl_fechaLimite_fh_busA.Visible = True
        fec_fechaLimite_fh_bus.Visible = True
        ' The HTML readonly attribute blocks typing in the browser without setting the server-side
        ' ReadOnly property. ASP.NET ignores posted text changes only when a TextBox has ReadOnly
        ' set to True.
        txt_prefijo.Attributes.Add("readonly", "readonly")
        fec_fechaCierre_ff.a_bol_deshabilitar = False
        fec_fechaLimite_fh.a_bol_deshabilitar = False
        txt_documento_numero.ReadOnly = True
    End Sub
    ''' <summary>
    ''' Reverses s_mostrarControlesBusqueda by hiding every _bus twin and its labels. It disables
    ''' the closing date and deadline again, while the prefix and number stay read-only in both
    ''' layouts.
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()
        'documento
        txt_documento_numero_bus.Visible = False
        lbl_documento_numero_busDesde.Text = ""
        lbl_documento_numero_busA.Text = ""
        lbl_fechaPago_ff_busDesde.Visible = False
        lbl_fechaPago_ff_busA.Visible = False
        fec_fechaPago_ff_bus.Visible = False
        lbl_subtotal_busDesde.Visible = False
        lbl_subtotal_busA.Visible = False
        txt_subtotal_bus.Visible = False
        lbl_descuento_busDesde.Visible = False
        lbl_descuento_busA.Visible = False
        txt_descuento_bus.Visible = False
        lbl_iva_busDesde.Visible = False
        lbl_iva_busA.Visible = False
        txt_iva_bus.Visible = False
        lbl_total_busDesde.Visible = False
        lbl_total_busA.Visible = False
        txt_total_bus.Visible = False
        lbl_costo_busDesde.Visible = False
        lbl_costo_busA.Visible = False
        txt_costo_bus.Visible = False
        lbl_rentabilidad_busDesde.Visible = False
        lbl_rentabilidad_busA.Visible = False
        txt_rentabilidad_bus.Visible = False
        lbl_trm_busDesde.Visible = False
        lbl_trm_busA.Visible = False
        txt_trm_bus.Visible = False
        lbl_fecha_fh_busDesde.Visible = False
        lbl_fecha_fh_busA.Visible = False
        fec_fecha_fh_bus.Visible = False
        lbl_fechaSugerida_fh_busDesde.Visible = False
        lbl_fechaSugerida_fh_busA.Visible = False
        fec_fechaSugerida_fh_bus.Visible = False
        lbl_fechaCierre_ff_busDesde.Visible = False
        lbl_fechaCierre_ff_busA.Visible = False
        fec_fechaCierre_ff_bus.Visible = False
        lbl_fechaLimite_fh_busDesde.Visible = False
        lbl_fechaLimite_fh_busA.Visible = False
        fec_fechaLimite_fh_bus.Visible = False
        txt_prefijo.Attributes.Add("readonly", "readonly")
        fec_fechaCierre_ff.a_bol_deshabilitar = True
        fec_fechaLimite_fh.a_bol_deshabilitar = True
        txt_documento_numero.ReadOnly = True
    End Sub
    ''' <summary>
    ''' Relaxes the panel for use outside register and edit. Lookup postbacks are turned off except
    ''' on the subtype lookup, the required flags on subtype, dates and payment form are removed,
    ''' and the amount and number boxes become editable. The subtype lookup no longer gets the
    ''' prefix box's client id.
    ''' </summary>
    Private Sub s_quitarPropiedadesEdicion()

        bus_tercero_cliente.a_bol_postBack = False
        bus_sucursal.a_bol_postBack = False
        ' Restricts subtypes of type 7 to those the current role is granted. Example: if the role
        ' has active seg_perfil_subtipodocumento rows for subtypes 3 and 4 of type 7, the filter
        ' keeps only those two. If the role has no such rows, every subtype with id_tipoDocumento
        ' 7 is offered.
        If seg_perfil_subtipoDocumento.f_dttseg_perfil_subtipoDocumentos("active = 1 and id_perfil = " & web.f_str_rolActual() & " and  id_subtipoDocumento in (select id from doc_subtipoDocumento where id_tipoDocumento = " & 7 & ")", "", "", web.f_str_empresaActual()).Rows.Count > 0 Then
            bus_subtipoDocumento.a_str_filtros = "id_tipoDocumento=" & 7 & " and id in (select id_subtipoDocumento from seg_perfil_subtipodocumento where id_perfil = " & web.f_str_rolActual() & " and active = 1) "
        Else
            bus_subtipoDocumento.a_str_filtros = "id_tipoDocumento=" & 7
        End If

        bus_subtipoDocumento.a_bol_postBack = True
        bus_documento.a_bol_deshabilitar = False
        bus_formaPago.a_bol_postBack = False
        bus_subtipoDocumento.a_bln_obligatorio = False
        fec_fecha_fh.a_bln_obligatorio = False
        fec_fechaSugerida_fh.a_bln_obligatorio = False
        fec_fechaLimite_fh.a_bln_obligatorio = False
        bus_formaPago.a_bln_obligatorio = False

        txt_prefijo.ReadOnly = False
        txt_documento_numero.ReadOnly = False
        txt_subtotal.ReadOnly = False
        txt_total.ReadOnly = False
        txt_descuento.ReadOnly = False
        txt_iva.ReadOnly = False
        txt_costo.ReadOnly = False
        bus_subtipoDocumento.a_str_clientIDTxtPrefijo = ""
    End Sub
    ''' <summary>
    ''' Prepares register and edit. Lookups post back so their seleccionar handlers can derive
    ''' related fields, and computed amounts become read-only. Defaults are loaded for a new record.
    ''' Required flags and validation group "form" are then set, the lookups are bound and
    ''' client-side deadline calculation is wired. Last come column-driven visibility and the
    ''' requester name.
    ''' </summary>
    Private Sub s_controlesEdicion()

        bus_subtipoDocumento.a_bol_postBack = True
        bus_prioridadDocumento.a_bol_postBack = True
        bus_prioridadDocumento.a_bol_postBack = True
        bus_documento.a_bol_deshabilitar = True
        bus_tercero_cliente.a_bol_postBack = True
        txt_prefijo.ReadOnly = True

        bus_formaPago.a_bol_postBack = True
        bus_sucursal.a_bol_postBack = True
        txt_documento_numero.ReadOnly = True
        txt_subtotal.ReadOnly = True
        txt_total.ReadOnly = True
        txt_descuento.ReadOnly = True
        txt_iva.ReadOnly = True
        txt_rentabilidad.ReadOnly = True
        txt_costo.ReadOnly = True
        bus_tercero_proveedor.a_bol_postBack = True

        ' A selected id of zero marks a new record, and defaults are filled only in that case. An
        ' existing record keeps its stored values and only has its date control locked or opened.
        If a_int_idRegistroSeleccionado = 0 Then
            txt_solicitante.Text = New capadatos.samm_datos.seg_usuario(web.f_int_usuarioActual(), web.f_int_usuarioActual()).a_str_nombre


            'Se válida si esta llegando a esta pagina
            'Desde otro formulario
            If Not Request.QueryString("src") = "" Then
                Me.s_precargarInfo()

            Else
                '09032012 pre-cargar subtipo
                bus_subtipoDocumento.ValorSeleccionado = DirectCast(Me.Page, FormularioDocumento).f_int_subtipoPredeterminado(7)
                ' Whichever branch runs, the selection ends at 0 when the page default is not
                ' positive or when the selected subtype's text contains the #Modif# marker;
                ' otherwise the default subtype stays selected.
                If bus_subtipoDocumento.ValorSeleccionado <= 0 Then
                    bus_subtipoDocumento.ValorSeleccionado = 0
                    If bus_subtipoDocumento.TextoSeleccionado.Contains("#Modif#") Then
                        bus_subtipoDocumento.ValorSeleccionado = 0
                    End If
                Else
                    If bus_subtipoDocumento.TextoSeleccionado.Contains("#Modif#") Then
                        bus_subtipoDocumento.ValorSeleccionado = 0
                    End If
                End If
            End If

            ' A new record starts on the configured date from web.f_dta_fechaConfigurada, and its
            ' date stays editable. When s_precargarInfo ran, it computed the deadline before this
            ' date was set.
            fec_fecha_fh.FechaSeleccionada = web.f_dta_fechaConfigurada()
            fec_fecha_fh.a_bol_deshabilitar = False

            ' Fills the requester again if it is still empty after the steps above.
            If txt_solicitante.Text = "" Then
                txt_solicitante.Text = New capadatos.samm_datos.seg_usuario(web.f_int_usuarioActual(), web.f_int_usuarioActual()).a_str_nombre
            End If

            ' This branch runs only without a source document. With src, the flow filter set by
            ' s_precargarInfo on a_str_filtros is kept even when no subtype was chosen; here, only
            ' the temporary filter is cleared.
            If bus_subtipoDocumento.ValorSeleccionado <= 0 And Request.QueryString("src") = "" Then
                bus_subtipoDocumento.ValorSeleccionado = 0
                If bus_subtipoDocumento.TextoSeleccionado.Contains("#Modif#") Then
                    bus_subtipoDocumento.ValorSeleccionado = 0
                End If
                bus_subtipoDocumento.a_str_filtroTemporal = ""
            End If
            ' The prefix is derived after all the subtype defaulting above, so it matches the
            ' final selection, including 0.
            DirectCast(Me.Page, FormularioDocumento).s_setPrefijo(bus_subtipoDocumento, txt_prefijo, False, True)
        Else
            ' For an existing record, the document date is locked in the editar state and open in
            ' the registrar state. Any other state leaves the control as it was.
            If a_enu_estadoFormulario = enu_estadoFormulario.editar Then
                fec_fecha_fh.a_bol_deshabilitar = True
            ElseIf a_enu_estadoFormulario = enu_estadoFormulario.registrar Then
                fec_fecha_fh.a_bol_deshabilitar = False
            End If
        End If

        ' Subtype, document date, suggested date, deadline and supplier become required in
        ' validation group "form". s_quitarPropiedadesEdicion turns off all of these flags except
        ' the supplier's.
        bus_subtipoDocumento.a_str_grupoValidacion = "form"
        bus_subtipoDocumento.a_bln_obligatorio = True
        bus_subtipoDocumento.s_enlazar()

        fec_fecha_fh.a_str_grupoValidacion = "form"
        fec_fecha_fh.a_bln_obligatorio = True

        fec_fechaSugerida_fh.a_str_grupoValidacion = "form"
        fec_fechaSugerida_fh.a_bln_obligatorio = True

        fec_fechaLimite_fh.a_str_grupoValidacion = "form"
        fec_fechaLimite_fh.a_bln_obligatorio = True

        bus_tercero_proveedor.a_str_grupoValidacion = "form"
        bus_tercero_proveedor.a_bln_obligatorio = True

        bus_tercero_proveedor.s_enlazar()
        bus_prioridadDocumento.s_enlazar()
        ' Hands the subtype lookup the client id of the prefix box. s_quitarPropiedadesEdicion
        ' sets it back to an empty string.
        bus_subtipoDocumento.a_str_clientIDTxtPrefijo = txt_prefijo.ClientID
        s_habilitarCalculoFechaLimite()

        s_establecerParametrosControles()
        ' Loads the selected subtype, with id 0 when none is chosen, to read
        ' a_bol_cargarSolicitante. For a new record, the requester is blanked when the flag is off
        ' and set to the current user's name when it is on. Either way, the earlier requester
        ' defaults are overridden.
        Dim oSubtipoDoc As New capadatos.samm_datos.doc_subtipoDocumento(bus_subtipoDocumento.ValorSeleccionado, web.f_int_usuarioActual())
        If Not oSubtipoDoc.a_bol_cargarSolicitante Then
            If a_int_idRegistroSeleccionado = 0 Then
                txt_solicitante.Text = ""
            End If
        Else
            If a_int_idRegistroSeleccionado = 0 Then
                Dim Dtusuarios As New DataTable

                ' Queries the current user's id with active=1 and takes nombre from the first row
                ' returned.
                Dtusuarios = seg_usuario.f_dttseg_usuarios("id in(" & web.f_int_usuarioActual() & ") and active=1 ", "", "usuario, nombre", "")
                txt_solicitante.Text = Dtusuarios.Rows(0).Item("nombre")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs when a subtype is chosen, and s_precargarInfo also calls it directly with Nothing
    ''' arguments, which the body never reads. The prefix is refreshed first, even when no subtype
    ''' is selected.
    ''' </summary>
    Protected Sub bus_subtipoDocumento_seleccionar(sender As Object, e As EventArgs) Handles bus_subtipoDocumento.seleccionar
        DirectCast(Me.Page, FormularioDocumento).s_setPrefijo(bus_subtipoDocumento, txt_prefijo, False, False)

        ' With no positive subtype, the priority lookup keeps its previous temporary filter and is
        ' not rebound.
        If bus_subtipoDocumento.ValorSeleccionado > 0 Then
            'docs_proveedor
            Dim dtt As DataTable = doc_prioridadSubtipoDocumento.f_dttdoc_prioridadSubtipoDocumentos("id_subtipoDocumento = " & bus_subtipoDocumento.ValorSeleccionado, "", "", web.f_str_empresaActual())
            If dtt.Rows.Count > 0 Then
                ' Limits priorities to those linked to the subtype. For example, rows with
                ' id_prioridadDocumento 2 and 5 give " id in (2,5 )". With no linked rows the
                ' temporary filter is cleared.
                bus_prioridadDocumento.a_str_filtroTemporal = " id in (" & Miscelanea.f_str_campoToComas(dtt, "id_prioridadDocumento", ",") & " )"
            Else
                bus_prioridadDocumento.a_str_filtroTemporal = ""
            End If
            bus_prioridadDocumento.s_enlazar()
        End If

    End Sub

    ''' <summary>
    ''' The customer's delivery data is used only for a new record with a chosen customer in the
    ''' registrar or editar state. s_llenarcontroles fills only delivery fields that are still
    ''' empty.
    ''' </summary>
    Protected Sub bus_tercero_cliente_seleccionar(sender As Object, e As EventArgs) Handles bus_tercero_cliente.seleccionar
        If a_int_idRegistroSeleccionado = 0 AndAlso bus_tercero_cliente.ValorSeleccionado > 0 And (a_enu_estadoFormulario = enu_estadoFormulario.registrar Or a_enu_estadoFormulario = enu_estadoFormulario.editar) Then
            Dim oTerCliente As New ter_tercero(bus_tercero_cliente.ValorSeleccionado, -1)
            s_llenarcontroles(oTerCliente)
        End If
    End Sub
    ''' <summary>
    ''' Points the contacts lookup at the supplier just chosen and preselects all of that supplier's
    ''' contacts. For a new record it also copies the supplier's payment form and derives the
    ''' suggested date from the supplier's delivery time.
    ''' </summary>
    Public Sub s_bus_terceroProveedor()
        Dim a_int_idProveedor = bus_tercero_proveedor.ValorSeleccionado
        Dim oTercero As New ter_tercero(a_int_idProveedor, -1)
        Dim usuario As Integer = Perfil.f_int_terceroAutenticado(web.f_int_usuarioActual(), web.f_str_empresaActual()) '20141009 
        ' A child user gets the contact filter based on the authenticated tercero through
        ' s_filtroContacto. Any other user sees the supplier's contacts, and the supplier id is
        ' also passed to the lookup as the &ter= parameter.
        If Aplicacion.f_bol_usuarioHijo(web.f_int_usuarioActual()) Then
            s_filtroContacto("") '20141009 
        Else
            'agenda
            busContactos.a_str_parametros = "&ter=" & a_int_idProveedor
            busContactos.a_str_filtroTemporal = "id_tercero=" & a_int_idProveedor ''20141009 filtro
        End If

        ' All of the supplier's contact ids are preselected as one comma-separated value; for
        ' example, contacts 8 and 12 give "8,12". A supplier with no contacts leaves the previous
        ' selection in place.
        Dim dttContactos As DataTable = ter_contacto.f_dttter_contactos("id_tercero= " & a_int_idProveedor, "", "id", web.f_str_empresaActual("ter_contacto"))
        If dttContactos.Rows.Count > 0 Then
            busContactos.ValorSeleccionado = Miscelanea.f_str_campoToComas(dttContactos, "id", ",")
        End If
        busContactos.s_enlazar()
        'campos relacionados
        If a_int_idRegistroSeleccionado = 0 AndAlso bus_tercero_proveedor.ValorSeleccionado > 0 And (a_enu_estadoFormulario = enu_estadoFormulario.registrar Or a_enu_estadoFormulario = enu_estadoFormulario.editar) AndAlso bus_tercero_proveedor.ValorSeleccionado > 0 Then
            Dim oTerceroProveedor As New ter_tercero(bus_tercero_proveedor.ValorSeleccionado, web.f_int_usuarioActual())
            bus_formaPago.ValorSeleccionado = oTerceroProveedor.a_int_id_formaPago
            bus_formaPago.s_enlazar()
            fec_fechaSugerida_fh.FechaSeleccionada = DateAdd(DateInterval.Day, oTerceroProveedor.a_int_tiempoEntrega, fec_fecha_fh.FechaSeleccionada)
        End If
    End Sub

#End Region


#Region "Eventos de busquedas"
    ''' <summary>
    ''' La fecha de pago sugerida de un documento nuevo es la fecha del documento mas los dias de
    ''' pago de la forma de pago elegida.
    ''' </summary>
    Protected Sub bus_formaPago_seleccionar(sender As Object, e As EventArgs) Handles bus_formaPago.seleccionar
        ' Requires a new record, a chosen payment form and a document date. In VB, comparing a
        ' Date with Nothing compares it with Date.MinValue. Example: the 1st of a 31-day month
        ' with a_int_diasPago of 30 gives the 31st.
        If a_int_idRegistroSeleccionado = 0 AndAlso bus_formaPago.ValorSeleccionado > 0 AndAlso fec_fecha_fh.FechaSeleccionada <> Nothing Then
            Dim oFormaPago As New doc_formaPago(bus_formaPago.ValorSeleccionado, web.f_int_usuarioActual())
            fec_fechaPago_ff.FechaSeleccionada = DateAdd(DateInterval.Day, oFormaPago.a_int_diasPago, fec_fecha_fh.FechaSeleccionada)
        End If
    End Sub

    ''' <summary>
    ''' La fecha limite cuenta desde la fecha del documento, o desde ahora cuando esta vacia.
    ''' </summary>
    Protected Sub bus_prioridadDocumento_seleccionar(sender As Object, e As EventArgs) Handles bus_prioridadDocumento.seleccionar
        ' Runs on priority choice and is also called directly by s_precargarInfo. A document date
        ' of 1/1/1900 or Date.MinValue counts as empty, so the deadline is then computed from Now.
        ' The equipment passed is a new equ_equipo with id 0.
        fec_fechaLimite_fh.FechaSeleccionada = samm_logica.Documento.f_dat_fechaLimite(bus_prioridadDocumento.ValorSeleccionado, IIf(fec_fecha_fh.FechaSeleccionada <> #1/1/1900# And fec_fecha_fh.FechaSeleccionada <> Nothing, fec_fecha_fh.FechaSeleccionada, Now), New equ_equipo(0))
    End Sub

    ''' <summary>
    ''' La direccion y el telefono de entrega de un documento nuevo se toman de la sucursal.
    ''' </summary>
    Protected Sub bus_sucursal_seleccionar(sender As Object, e As EventArgs) Handles bus_sucursal.seleccionar
        ' Only for a new record, and unlike s_llenarcontroles it overwrites the delivery address
        ' and phone even when they already hold text.
        If a_int_idRegistroSeleccionado = 0 AndAlso bus_sucursal.ValorSeleccionado > 0 Then
            Dim oSucursal As New ter_sucursal(bus_sucursal.ValorSeleccionado, -1)
            txt_direccionEntrega.Texto = oSucursal.a_str_direccion
            txt_telefonoEntrega.Text = oSucursal.a_str_telefono
        End If
    End Sub

    ''' <summary>
    ''' All the work is in the public s_bus_terceroProveedor, which takes no event arguments.
    ''' </summary>
    Protected Sub bus_tercero_proveedor_seleccionar(sender As Object, e As EventArgs) Handles bus_tercero_proveedor.seleccionar
        s_bus_terceroProveedor()
    End Sub
#End Region

#Region "Metodos de precarga"
    ''' <summary>
    ''' Precarga una orden de compra nueva desde el documento origen ("src"): documento, cliente,
    ''' sucursal, la prioridad con el mismo codigo y los subtipos que permite el flujo.
    ''' </summary>
    Public Sub s_precargarInfo()
        ' CInt requires src to be numeric text and throws on anything else. The source document is
        ' loaded with a user value of -1.
        Dim objDocumento As New capadatos.samm_datos.doc_documento(CInt(Request.QueryString("src")), -1)
        bus_documento.ValorSeleccionado = objDocumento.a_int_id
        bus_documento.s_enlazar()
        ' Runs only when the source has a customer. s_bus_terceroCliente also limits branches to
        ' that customer and, for a new record, fills any empty delivery fields from the customer.
        If objDocumento.a_int_id_tercero_cliente > 0 Then
            s_bus_terceroCliente(New ter_tercero(objDocumento.a_int_id_tercero_cliente, -1))
        End If
        ' Only OT, solicitud and requisicion sources supply a branch, and any other type leaves
        ' the branch lookup as it was. Because this runs after the customer step, a requisicion's
        ' delivery address and phone replace what the customer filled.
        Select Case objDocumento.a_int_id_tipodocumento
            Case enu_tipoDocumento.ot
                bus_sucursal.ValorSeleccionado = New doc_documento_ot(objDocumento.a_int_id, -1).a_int_id_sucursal
            Case enu_tipoDocumento.solicitud
                bus_sucursal.ValorSeleccionado = New doc_documento_solicitud(objDocumento.a_int_id, -1).a_int_id_sucursal
            Case enu_tipoDocumento.requisicion
                Dim objRequisicion As New doc_documento_requisicion(objDocumento.a_int_id, -1)
                bus_sucursal.ValorSeleccionado = objRequisicion.a_int_id_sucursal
                txt_direccionEntrega.Texto = objRequisicion.a_str_direccionEntrega
                txt_telefonoEntrega.Text = objRequisicion.a_str_telefonoEntrega
        End Select
        bus_sucursal.s_enlazar()
        ' La prioridad se busca por su codigo entre las del tipo orden de compra
        Dim objPrioridadDocumento As New capadatos.samm_datos.doc_prioridadDocumento(objDocumento.a_int_id_prioridadDocumento, -1)
        ' Priorities are tied to a document type, so the source's priority is matched by its code
        ' among ordenCompra priorities. Single quotes in the code are doubled to fit inside the
        ' quoted filter literal, and the first row returned is used.
        Dim dtt_prioridadPred As DataTable = doc_prioridadDocumento.f_dttdoc_prioridadDocumentos("prioridadDocumento_codigo='" & Replace(objPrioridadDocumento.a_str_prioridadDocumento_codigo, "'", "''") & "' and id_tipodocumento=" & CInt(enu_tipoDocumento.ordenCompra), "", "id", web.f_str_empresaActual("doc_prioridadDocumento"))
        If dtt_prioridadPred.Rows.Count > 0 Then
            bus_prioridadDocumento.ValorSeleccionado = dtt_prioridadPred.Rows(0).Item("id")
            ' Invoked directly so the deadline follows the preselected priority. The base is
            ' whatever fec_fecha_fh holds at that moment, or Now when it is empty.
            bus_prioridadDocumento_seleccionar(Nothing, Nothing)
        End If
        ' Con un solo destino en el flujo se preselecciona; con varios se limita la busqueda a ellos
        Dim dtt_subtipoDocPred As DataTable = doc_flujoDocumento.f_dttdoc_flujoDocumentos("doc_subtipodocumento_destino_id_tipodocumento=" & CInt(enu_tipoDocumento.ordenCompra) & " AND id_subtipoDocumento_origen=" & objDocumento.a_int_id_subtipoDocumento & " AND id_estadotipoDocumento_origen=" & objDocumento.a_int_id_estadoTipoDocumento, "", "id_subtipodocumento_destino as id_destino", web.f_str_empresaActual("doc_flujodocumento"))
        ' Example: flow destinations 4 and 9 limit the lookup to "id in (4,9)" without
        ' preselecting either. A single destination 4 is also selected. With no flow row, the page
        ' default for type 7 is selected and the subtype filters are left unchanged.
        If dtt_subtipoDocPred.Rows.Count > 0 Then
            bus_subtipoDocumento.a_str_filtros = "id in (" & Miscelanea.f_str_campoToComas(dtt_subtipoDocPred, "id_destino", ",") & ")"
            If dtt_subtipoDocPred.Rows.Count = 1 Then
                bus_subtipoDocumento.ValorSeleccionado = dtt_subtipoDocPred.Rows(0).Item("id_destino")
            End If
        Else
            bus_subtipoDocumento.ValorSeleccionado = DirectCast(Me.Page, FormularioDocumento).f_int_subtipoPredeterminado(7)
        End If
        ' Invoked by hand so the prefix follows the chosen subtype. It also rebinds the priority
        ' lookup with that subtype's priority filter, after the priority was set above.
        bus_subtipoDocumento_seleccionar(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Selecciona el cliente y, en un documento nuevo, llena los datos que dependen de el.
    ''' </summary>
    Public Sub s_bus_terceroCliente(ByVal p_obj_tercero As ter_tercero)
        ' The branch filter is set here and again inside s_llenarcontroles, but only
        ' s_llenarcontroles binds the branch lookup, and only for a new record.
        bus_tercero_cliente.ValorSeleccionado = p_obj_tercero.a_int_id
        bus_tercero_cliente.s_enlazar()
        bus_sucursal.a_str_filtros = "id_tercero=" & p_obj_tercero.a_int_id
        If a_int_idRegistroSeleccionado = 0 Then
            s_llenarcontroles(p_obj_tercero)
        End If
    End Sub

    ''' <summary>
    ''' Datos de entrega de un documento nuevo tomados del cliente; la sucursal se limita a las
    ''' del cliente.
    ''' </summary>
    Public Sub s_llenarcontroles(ByVal p_obj_tercero As ter_tercero)
        ' The delivery address and phone are taken from the customer only when they are empty, so
        ' values already present are kept.
        bus_sucursal.a_str_filtros = "id_tercero=" & p_obj_tercero.a_int_id
        bus_sucursal.s_enlazar()
        If txt_direccionEntrega.Texto = "" Then txt_direccionEntrega.Texto = p_obj_tercero.a_str_direccion
        If txt_telefonoEntrega.Text = "" Then txt_telefonoEntrega.Text = p_obj_tercero.a_str_telefono
    End Sub

    ''' <summary>
    ''' Deja la busqueda de contactos en los del proveedor elegido, sin cambiar los contactos ya
    ''' seleccionados. Los usuarios hijos usan su propio filtro.
    ''' </summary>
    Private Sub s_cargardatosProveedor()
        ' Unlike s_bus_terceroProveedor, this never changes the selected contacts. A non-child
        ' user with no supplier chosen gets no change at all, not even a rebind.
        If Aplicacion.f_bol_usuarioHijo(web.f_int_usuarioActual()) Then
            s_filtroContacto("")
        ElseIf bus_tercero_proveedor.ValorSeleccionado > 0 Then
            busContactos.a_str_parametros = "&ter=" & bus_tercero_proveedor.ValorSeleccionado
            busContactos.a_str_filtroTemporal = "id_tercero=" & bus_tercero_proveedor.ValorSeleccionado
            busContactos.s_enlazar()
        End If
    End Sub

    ''' <summary>
    ''' Sin filtro, los contactos se limitan al tercero del usuario autenticado; con filtro se usa
    ''' el recibido. La busqueda se enlaza de nuevo en ambos casos.
    ''' </summary>
    Private Sub s_filtroContacto(Optional ByVal p_str_filtro As String = "")
        ' Example for authenticated tercero 15: SQL AND binds tighter than OR. The filter
        ' therefore keeps contacts of tercero 15 whose user profile has paraCliente or
        ' paraProveedor set or who have no user, plus contacts of tercero 15 with a user whose
        ' profile is not 3.
        If p_str_filtro = "" Then
            Dim l_int_idTercero As Integer = samm_logica.Perfil.f_int_terceroAutenticado(web.f_int_usuarioActual(), web.f_str_empresaActual())
            busContactos.a_str_filtroTemporal = "((seg_usuario_id_perfil in (select id from [seg_perfil] where paraCliente=1 or paraProveedor=1)or id_usuario=0) and id_tercero=" & l_int_idTercero & ") OR (seg_usuario_id_perfil<>3 and id_usuario>0) and id_tercero=" & l_int_idTercero
        Else
            busContactos.a_str_filtroTemporal = p_str_filtro
        End If
        busContactos.s_enlazar()
    End Sub

    ''' <summary>
    ''' Publica las prioridades de orden de compra como el arreglo JavaScript estrategia, una cadena
    ''' "id|estrategia" por prioridad. Sin prioridades no se registra el script.
    ''' </summary>
    Private Sub s_estrategiaDocumento()
        ' Example: priority 1 with strategy A and priority 2 with strategy B build ",'1|A','2|B'".
        ' Removing the first character gives "['1|A','2|B']", which is registered as " estrategia
        ' = ['1|A','2|B'];". Only the strategy text is JavaScript-encoded.
        Dim str_vector As String = ""
        For Each drw As DataRow In doc_prioridadDocumento.f_dttdoc_prioridadDocumentos("id_tipoDocumento =" & CInt(enu_tipoDocumento.ordenCompra), "", "( select estrategiaPrioridad from  doc_estrategiaPrioridad where id= id_estrategiaPrioridad)as estrategiaPrioridad,id,id_estrategiaPrioridad ", web.f_str_empresaActual()).Rows
            str_vector = str_vector & ",'" & drw.Item("id") & "|" & System.Web.HttpUtility.JavaScriptStringEncode(Convert.ToString(drw.Item("estrategiaPrioridad"))) & "'"
        Next
        If str_vector <> "" Then
            str_vector = "[" & str_vector.Remove(0, 1) & "]"
            ' The script is registered under the page type and the key vectorEstrategia.
            ' ClientScriptManager ignores a second registration with the same type and key in one
            ' request.
            Page.ClientScript.RegisterStartupScript(Page.GetType(), "vectorEstrategia", " estrategia = " & str_vector & ";", True)
        End If
    End Sub

    ''' <summary>
    ''' Pasa a la busqueda de prioridades los controles de fecha y hora para calcular la fecha
    ''' limite en el navegador; solo hace postback cuando la lista esta oculta.
    ''' </summary>
    Private Sub s_habilitarCalculoFechaLimite()
        bus_prioridadDocumento.a_str_clientIDTxtFechaActual = fec_fecha_fh.ClientIDFecha
        bus_prioridadDocumento.a_str_clientIDTxtHoraActual = fec_fecha_fh.ClientIDHora
        bus_prioridadDocumento.a_str_clientIDTxtFechaLimite = fec_fechaLimite_fh.ClientIDFecha
        bus_prioridadDocumento.a_str_clientIDTxtHoraLimite = fec_fechaLimite_fh.ClientIDHora
        ' The deadline is computed in the browser when drpListado is visible, using the four ids
        ' above, so postback is off. When the list is hidden, choosing a priority posts back and
        ' bus_prioridadDocumento_seleccionar computes the deadline on the server.
        bus_prioridadDocumento.a_bol_postBack = Not CType(bus_prioridadDocumento.FindControl("drpListado"), DropDownList).Visible
    End Sub

    ''' <summary>
    ''' La fecha de cierre se ve al crear; en los demas estados solo cuando tiene una fecha real.
    ''' </summary>
    Protected Sub s_esconderCampoFechaCierre()
        ' Example: an existing record with a closing date of 1/1/1900 or Date.MinValue hides the
        ' label and the control, while any other date shows them. A new record always shows them.
        Dim bol_visible As Boolean = (a_int_idRegistroSeleccionado = 0) OrElse (fec_fechaCierre_ff.FechaSeleccionada <> #1/1/1900# And fec_fechaCierre_ff.FechaSeleccionada <> Date.MinValue)
        lbl_fechaCierre_ff.Visible = bol_visible
        fec_fechaCierre_ff.Visible = bol_visible
    End Sub

    ''' <summary>
    ''' Muestra el codigo y el numero externo del documento solo si la grilla de ordenes de compra
    ''' tiene configuradas esas columnas.
    ''' </summary>
    Private Sub s_establecerParametrosControles()
        ' The two column names are looked up independently in the grid configuration for
        ' doc_documento.ordenCompra. Example: if only the codigo column is configured, the code
        ' pair is shown and the ordenCompra label and box are hidden.
        Dim t_dtt_columnas As DataTable = Aplicacion.f_dtt_columnasGrilla("doc_documento.ordenCompra", True, True)
        Dim bol_codigo As Boolean = New DataView(t_dtt_columnas, "columna = 'doc_documento_ordenCompra_documento_codigo'", "", DataViewRowState.CurrentRows).Count > 0
        Dim bol_documento As Boolean = New DataView(t_dtt_columnas, "columna = '[documento.ordenCompra]'", "", DataViewRowState.CurrentRows).Count > 0
        lbl_documento_codigo.Visible = bol_codigo
        txt_documento_codigo.Visible = bol_codigo
        lbl_documento_ordenCompra.Visible = bol_documento
        txt_documento_ordenCompra.Visible = bol_documento
    End Sub
#End Region
End Class
End Namespace
