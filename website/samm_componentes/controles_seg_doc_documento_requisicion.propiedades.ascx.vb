' Drives the property panel of a requisition document. It attaches help balloons to the fields and
' switches the panel between a search layout and an edit layout. In the search layout, range
' inputs appear. In the edit layout, the total fields are locked and required validation is added.
' Branches follow two inherited values: a_int_idRegistroSeleccionado, where zero means a new
' record, and a_enu_estadoFormulario. Picking a subtype sets the prefix and narrows the priority
' lookup, picking a client filters the branch and contact lookups and fills the delivery fields,
' and picking a priority computes the limit date.
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_web

Namespace samm_componentes
Partial Public Class controles_seg_doc_documento_requisicion
    Inherits formularioASCX


    ''' <summary>
    ''' Plain text boxes get client-side handlers: click and focus call s_mostrarBocadillo with the
    ''' field's help text from res_campoAyuda, spliced into a single-quoted script argument, while
    ''' blur and any keypress hide the element 'tbl_bocadillo'. Date pickers, lookups and
    ''' txt_observaciones take the help text through their own TextoBocadillo/textoBocadillo
    ''' property instead of raw attributes.
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        txt_documento_requisicion.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_requisicion_documento_requisicion & "')"
        txt_documento_requisicion.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_requisicion_documento_requisicion & "')"
        txt_documento_requisicion.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_documento_requisicion.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_telefonoEntrega.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_requisicion_telefonoentrega & "')"
        txt_telefonoEntrega.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_requisicion_telefonoentrega & "')"
        txt_telefonoEntrega.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_telefonoEntrega.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_direccionEntrega.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_requisicion_direccionentrega & "')"
        txt_direccionEntrega.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_requisicion_direccionentrega & "')"
        txt_direccionEntrega.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_direccionEntrega.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_asunto.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_requisicion_asunto & "')"
        txt_asunto.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_requisicion_asunto & "')"
        txt_asunto.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_asunto.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        ' txt_observaciones is set through TextoBocadillo instead of the four attributes the plain
        ' text boxes get, so it needs only the help text itself.
        txt_observaciones.TextoBocadillo = Resources.res_campoAyuda.doc_documento_requisicion_observaciones
        txt_solicitante.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_requisicion_solicitante & "')"
        txt_solicitante.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_requisicion_solicitante & "')"
        txt_solicitante.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_solicitante.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        ' Lookup controls (bus_*) expose a lowercase textoBocadillo property, unlike the date and
        ' observation controls, which use TextoBocadillo.
        bus_sucursal.textoBocadillo = Resources.res_campoAyuda.doc_documento_requisicion_id_sucursal
        txt_documento_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_documento_codigo & "')"
        txt_documento_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_documento_codigo & "')"
        txt_documento_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_documento_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_documento_numero.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_documento_numero & "')"
        txt_documento_numero.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_documento_numero & "')"
        txt_documento_numero.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_documento_numero.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_prefijo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_prefijo & "')"
        txt_prefijo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_prefijo & "')"
        txt_prefijo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_prefijo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_subtotal.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_subtotal & "')"
        txt_subtotal.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_subtotal & "')"
        txt_subtotal.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_subtotal.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_descuento.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_descuento & "')"
        txt_descuento.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_descuento & "')"
        txt_descuento.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_descuento.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_iva.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_iva & "')"
        txt_iva.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_iva & "')"
        txt_iva.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_iva.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_total.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_total & "')"
        txt_total.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_total & "')"
        txt_total.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_total.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_costo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_costo & "')"
        txt_costo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_costo & "')"
        txt_costo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_costo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_rentabilidad.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_rentabilidad & "')"
        txt_rentabilidad.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_rentabilidad & "')"
        txt_rentabilidad.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_rentabilidad.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_trm.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_trm & "')"
        txt_trm.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_trm & "')"
        txt_trm.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_trm.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        ' The four date pickers and the lookups that follow use the same property route, so
        ' quitarToolTipAyuda clears them by assigning an empty string.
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
    ''' Undoes establecerToolTipAyuda by blanking only the onclick and onfocus attributes; the
    ''' onblur and onkeypress handlers stay in place and still only hide 'tbl_bocadillo'. Any field
    ''' added to establecerToolTipAyuda must also be added here, or its balloon keeps appearing.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        txt_documento_requisicion.Attributes("onclick") = ""
        txt_documento_requisicion.Attributes("onfocus") = ""
        txt_telefonoEntrega.Attributes("onclick") = ""
        txt_telefonoEntrega.Attributes("onfocus") = ""
        txt_direccionEntrega.Attributes("onclick") = ""
        txt_direccionEntrega.Attributes("onfocus") = ""
        txt_asunto.Attributes("onclick") = ""
        txt_asunto.Attributes("onfocus") = ""
        txt_observaciones.TextoBocadillo = ""
        txt_solicitante.Attributes("onclick") = ""
        txt_solicitante.Attributes("onfocus") = ""
        bus_sucursal.textoBocadillo = ""
        txt_documento_codigo.Attributes("onclick") = ""
        txt_documento_codigo.Attributes("onfocus") = ""
        txt_documento_numero.Attributes("onclick") = ""
        txt_documento_numero.Attributes("onfocus") = ""
        txt_prefijo.Attributes("onclick") = ""
        txt_prefijo.Attributes("onfocus") = ""
        txt_subtotal.Attributes("onclick") = ""
        txt_subtotal.Attributes("onfocus") = ""
        txt_descuento.Attributes("onclick") = ""
        txt_descuento.Attributes("onfocus") = ""
        txt_iva.Attributes("onclick") = ""
        txt_iva.Attributes("onfocus") = ""
        txt_total.Attributes("onclick") = ""
        txt_total.Attributes("onfocus") = ""
        txt_costo.Attributes("onclick") = ""
        txt_costo.Attributes("onfocus") = ""
        txt_rentabilidad.Attributes("onclick") = ""
        txt_rentabilidad.Attributes("onfocus") = ""
        txt_trm.Attributes("onclick") = ""
        txt_trm.Attributes("onfocus") = ""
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
    ''' Turns each numeric and date field into a range: the original control holds the lower bound,
    ''' the matching *_bus control holds the upper bound, and the Desde/A labels are filled from
    ''' res_controles. s_ocultarControlesBusqueda is the exact counterpart, so both lists must be
    ''' kept in step.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()
        ' The document-number range labels are only given text here, never made visible, and
        ' s_ocultarControlesBusqueda hides them by clearing their text. Every other field toggles
        ' its labels through Visible.
        lbl_documento_numero_busDesde.Text = Resources.res_controles.desde
        lbl_documento_numero_busA.Text = Resources.res_controles.a
        txt_documento_numero_bus.Visible = True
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

        ' Search needs the date pickers editable so bounds can be typed. fec_fechaSugerida_fh is
        ' not touched, and s_ocultarControlesBusqueda later disables only the closing and limit
        ' pickers, not fec_fecha_fh.
        fec_fecha_fh.a_bol_deshabilitar = False
        fec_fechaCierre_ff.a_bol_deshabilitar = False
        fec_fechaLimite_fh.a_bol_deshabilitar = False

        ' The prefix gets a raw HTML readonly attribute rather than the ReadOnly property, so it
        ' stays non-editable in the browser while the document number becomes searchable.
        txt_prefijo.Attributes.Add("readonly", "readonly")
        txt_documento_numero.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Reverses s_mostrarControlesBusqueda: the upper-bound inputs and their labels are hidden, and
    ''' the document-number labels are emptied to match how they were shown.
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()
        txt_documento_numero_bus.Visible = False
        lbl_documento_numero_busDesde.Text = ""
        lbl_documento_numero_busA.Text = ""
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

        ' Only the closing and limit dates are locked again; fec_fecha_fh keeps whatever enabled
        ' state it had.
        fec_fechaCierre_ff.a_bol_deshabilitar = True
        fec_fechaLimite_fh.a_bol_deshabilitar = True

        ' The readonly attribute is written again, so the prefix stays locked in both layouts, and
        ' the document number goes back to read-only.
        txt_prefijo.Attributes.Add("readonly", "readonly")
        txt_documento_numero.ReadOnly = True
    End Sub

    ''' <summary>
    ''' Relaxes the panel for non-edit use. The subtype lookup is filtered to the requisition
    ''' document type, the totals and numbering fields are unlocked, the currency is reset to 1, and
    ''' only fec_fecha_fh stays required. Clearing the two client-ID properties detaches the subtype
    ''' and priority lookups from the prefix and hour boxes that s_controlesEdicion connects them
    ''' to.
    ''' </summary>
    Private Sub s_quitarPropiedadesEdicion()
        bus_subtipoDocumento.a_str_filtros = "id_tipoDocumento=" & enu_tipoDocumento.DOCUMENTO_REQUISICION
        bus_subtipoDocumento.a_bol_postBack = True
        bus_prioridadDocumento.a_bol_postBack = False
        bus_documento.a_bol_deshabilitar = False
        bus_moneda.ValorSeleccionado = 1
        bus_tercero_cliente.a_bol_postBack = True
        ' s_controlesEdicion sets this back to True, so whichever routine runs last decides
        ' whether the subtype is required.
        bus_subtipoDocumento.a_bln_obligatorio = False
        fec_fechaCierre_ff.a_bol_deshabilitar = False
        fec_fechaLimite_fh.a_bol_deshabilitar = False
        fec_fechaSugerida_fh.a_bln_obligatorio = False
        fec_fecha_fh.a_bln_obligatorio = True
        txt_prefijo.ReadOnly = False
        txt_documento_numero.ReadOnly = False
        txt_subtotal.ReadOnly = False
        txt_total.ReadOnly = False
        txt_descuento.ReadOnly = False
        txt_iva.ReadOnly = False
        txt_costo.ReadOnly = False
        bus_subtipoDocumento.a_str_clientIDTxtPrefijo = ""
        bus_prioridadDocumento.a_str_clientIDTxtHoraLimite = ""
    End Sub

    ''' <summary>
    ''' Prepares the edit layout. The numbering and total fields are locked, and defaults are seeded
    ''' for a new record (id 0). Required validation in group "form" is set on the subtype and the
    ''' three dates, and then the subtype and priority lookups are rebound so they pick up these
    ''' settings. Finally, the requester name is set according to the chosen subtype.
    ''' </summary>
    Private Sub s_controlesEdicion()
        bus_prioridadDocumento.a_bol_postBack = True
        bus_documento.a_bol_deshabilitar = True
        bus_tercero_cliente.a_bol_postBack = True
        txt_prefijo.ReadOnly = True
        txt_documento_numero.ReadOnly = True
        txt_subtotal.ReadOnly = True
        txt_total.ReadOnly = True
        txt_descuento.ReadOnly = True
        txt_iva.ReadOnly = True
        txt_costo.ReadOnly = True
        ' A new record with a non-empty "src" query-string value is pre-loaded by s_precargarInfo.
        ' Without it, the default subtype comes from the hosting page, which must be a
        ' FormularioDocumento, or the CType cast throws.
        If (a_int_idRegistroSeleccionado = 0) Then
            If (Request.QueryString("src") <> "") Then
                s_precargarInfo()
            Else
                bus_subtipoDocumento.ValorSeleccionado = CType(Page, FormularioDocumento).f_int_subtipoPredeterminado(enu_tipoDocumento.DOCUMENTO_REQUISICION)

                ' When the page reports no default (zero or negative), the numeric value of
                ' enu_tipoDocumento.DOCUMENTO_REQUISICION is used directly as the subtype id.
                If bus_subtipoDocumento.ValorSeleccionado <= 0 Then
                    bus_subtipoDocumento.ValorSeleccionado = enu_tipoDocumento.DOCUMENTO_REQUISICION
                End If
            End If


            ' New-record defaults: currency id 1, the configured current date as the document
            ' date, and the current user's name as requester. That name may be replaced further
            ' down, depending on the subtype.
            bus_moneda.ValorSeleccionado = 1
            fec_fecha_fh.FechaSeleccionada = web.f_dta_fechaConfigurada()
            fec_fecha_fh.a_bol_deshabilitar = False
            txt_solicitante.Text = (New capadatos.samm_datos.seg_usuario(web.f_int_usuarioActual(), web.f_int_usuarioActual)).a_str_nombre
            bus_subtipoDocumento.a_str_filtroTemporal = ""
            ' The trailing True differs from the False passed when a subtype is picked by hand;
            ' what the flag controls lies inside s_setPrefijo.
            CType(Page, FormularioDocumento).s_setPrefijo(bus_subtipoDocumento, txt_prefijo, False, True)
        Else
            ' For an existing record, the document date is locked in the nuevo state and unlocked
            ' in editar; any other state leaves the picker as it was.
            Select Case a_enu_estadoFormulario
                Case enu_estadoFormulario.nuevo
                    fec_fecha_fh.a_bol_deshabilitar = True

                Case enu_estadoFormulario.editar
                    fec_fecha_fh.a_bol_deshabilitar = False
            End Select
        End If

        ' These properties must be set before s_enlazar, because binding is what applies them to
        ' the rendered lookup.
        bus_subtipoDocumento.a_str_grupoValidacion = "form"
        bus_subtipoDocumento.a_bln_obligatorio = True
        bus_subtipoDocumento.s_enlazar()

        fec_fecha_fh.a_str_grupoValidacion = "form"
        fec_fecha_fh.a_bln_obligatorio = True
        fec_fechaLimite_fh.a_str_grupoValidacion = "form"
        fec_fechaLimite_fh.a_bln_obligatorio = True

        fec_fechaSugerida_fh.a_str_grupoValidacion = "form"
        fec_fechaSugerida_fh.a_bln_obligatorio = True

        bus_prioridadDocumento.s_enlazar()

        ' Hands the lookup the browser ID of txt_prefijo, which s_quitarPropiedadesEdicion clears
        ' again.
        bus_subtipoDocumento.a_str_clientIDTxtPrefijo = txt_prefijo.ClientID
        s_habilitarCalculoFechaLimite()

        ' The subtype's a_bol_cargarSolicitante flag decides the requester for new records. When
        ' it is false, the name filled in above is blanked, so s_llenarcontroles can later take it
        ' from the client. When it is true, the name is re-read from seg_usuario, limited to
        ' active users.
        If Not New capadatos.samm_datos.doc_subtipoDocumento(bus_subtipoDocumento.ValorSeleccionado, web.f_int_usuarioActual()).a_bol_cargarSolicitante Then
            If (a_int_idRegistroSeleccionado = 0) Then
                txt_solicitante.Text = ""
            End If
        Else
            If (a_int_idRegistroSeleccionado = 0) Then
                Dim dtt_solicitante As New DataTable

                ' CARGAR DATOS DE USUARIO SOLICITANTE DEFECTO, ACTUAL
                dtt_solicitante = seg_usuario.f_dttseg_usuarios("id in(" & web.f_int_usuarioActual() & ") and active=1 ", "", "usuario, nombre", "")
                ' This relies on the current user being active: if the query returns no row,
                ' Rows(0) raises an exception instead of leaving the field empty.
                txt_solicitante.Text = dtt_solicitante.Rows(0)("nombre")
            End If
        End If
    End Sub

    ''' <summary>
    ''' When a subtype is chosen, the prefix is refreshed first. Then, only for a real subtype
    ''' (greater than 0), the priority lookup is narrowed to the priorities linked to that subtype
    ''' in the current company and rebound. Choosing no subtype leaves the previous priority filter
    ''' in place.
    ''' </summary>
    Protected Sub bus_subtipoDocumento_seleccionar(sender As Object, e As EventArgs) Handles bus_subtipoDocumento.seleccionar
        CType(Page, FormularioDocumento).s_setPrefijo(bus_subtipoDocumento, txt_prefijo, False, False)
        If bus_subtipoDocumento.ValorSeleccionado > 0 Then
            Dim dtt_prioridadDocumento As DataTable = doc_prioridadSubtipoDocumento.f_dttdoc_prioridadSubtipoDocumentos("id_subtipoDocumento = " & bus_subtipoDocumento.ValorSeleccionado, "", "", web.f_str_empresaActual())
            ' If the subtype has no linked priorities, the temporary filter is cleared.
            If dtt_prioridadDocumento.Rows.Count > 0 Then
                ' The id_prioridadDocumento column is joined with "," by
                ' Miscelanea.f_str_campoToComas. If that returns "2,5", the filter is " id in (2,5
                ' )".
                Dim str_filtro As String = " id in (" & Miscelanea.f_str_campoToComas(dtt_prioridadDocumento, "id_prioridadDocumento", ",") & " )"
                bus_prioridadDocumento.a_str_filtroTemporal = str_filtro
            Else
                bus_prioridadDocumento.a_str_filtroTemporal = ""
            End If
            bus_prioridadDocumento.s_enlazar()
        End If
    End Sub

    ''' <summary>
    ''' Re-scopes the branch and contact lookups to the selected client. When exactly one branch
    ''' exists, it is selected automatically. The delivery fields are filled only when the caller
    ''' asks for it and the form is in the nuevo state.
    ''' </summary>
    Public Sub s_bus_tercero(p_bol_llenarControles As Boolean)
        Dim obj_tercero As New capadatos.samm_datos.ter_tercero(bus_tercero_cliente.ValorSeleccionado, -1)

        ' With client 12 and branch 4 selected, contacts get "&ter=12&suc=4" and the branch lookup
        ' gets "&ter=12". Without a branch, both get "&ter=12".
        If bus_sucursal.ValorSeleccionado > 0 Then
            busContactos.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado & "&suc=" & bus_sucursal.ValorSeleccionado
            bus_sucursal.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado
        Else
            bus_sucursal.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado
            busContactos.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado
        End If

        ' A client that loads with a positive id filters both lookups by id_tercero. Otherwise
        ' both filters are cleared, so the lookups list all rows again.
        If obj_tercero.a_int_id > 0 Then
            bus_sucursal.a_str_filtroTemporal = "id_tercero=" & bus_tercero_cliente.ValorSeleccionado
            bus_sucursal.s_enlazar()
            busContactos.a_str_filtroTemporal = "id_tercero=" & bus_tercero_cliente.ValorSeleccionado
            busContactos.s_enlazar()

            Dim dtt_sucursales As DataTable = ter_sucursal.f_dttter_sucursales("id_tercero=" & bus_tercero_cliente.ValorSeleccionado, "", "id", web.f_str_empresaActual("ter_tercero"))
            ' Only a single branch is auto-selected; with none or several, the branch lookup keeps
            ' its current value.
            If dtt_sucursales.Rows.Count = 1 Then
                bus_sucursal.ValorSeleccionado = dtt_sucursales.Rows(0)("id")
            End If
        Else
            bus_sucursal.a_str_filtroTemporal = ""
            bus_sucursal.s_enlazar()
            busContactos.a_str_filtroTemporal = ""
            busContactos.s_enlazar()
        End If

        If p_bol_llenarControles And a_enu_estadoFormulario = enu_estadoFormulario.nuevo Then
            s_llenarcontroles(obj_tercero)
        End If
    End Sub

    ''' <summary>
    ''' The fill flag is True only for a new record (id 0). For such a record in the nuevo state,
    ''' s_llenarcontroles therefore runs inside s_bus_tercero and then again below with a freshly
    ''' loaded client. In the editar state, only the call below fills the fields.
    ''' </summary>
    Protected Sub bus_tercero_cliente_seleccionar(sender As Object, e As EventArgs) Handles bus_tercero_cliente.seleccionar
        s_bus_tercero(a_int_idRegistroSeleccionado = 0)

        ' And, unlike AndAlso, evaluates every operand, but all of them here are plain property
        ' reads, so the result is the same.
        If a_int_idRegistroSeleccionado = 0 AndAlso bus_tercero_cliente.ValorSeleccionado > 0 And ((a_enu_estadoFormulario = enu_estadoFormulario.editar) Or (a_enu_estadoFormulario = enu_estadoFormulario.nuevo)) Then
            Dim objTercero As New capadatos.samm_datos.ter_tercero(bus_tercero_cliente.ValorSeleccionado, -1)
            s_llenarcontroles(objTercero)
        End If
    End Sub

    ''' <summary>
    ''' Copies the client's address and phone into the delivery fields. The contact name goes to the
    ''' requester only when the subtype does not load the requester from the user. If the requester
    ''' is still empty afterwards, the client's first contact matching the profile condition fills
    ''' the requester, address and phone, overwriting the values just copied.
    ''' </summary>
    Sub s_llenarcontroles(p_obj As capadatos.samm_datos.ter_tercero)
        Dim obj_tercero As capadatos.samm_datos.ter_tercero = p_obj

        If Not New doc_subtipoDocumento(bus_subtipoDocumento.ValorSeleccionado, web.f_int_usuarioActual()).a_bol_cargarSolicitante Then
            txt_solicitante.Text = obj_tercero.a_str_contacto
        End If
        ' txt_direccionEntrega is written through Texto, unlike the other text boxes, which use
        ' Text.
        txt_direccionEntrega.Texto = obj_tercero.a_str_direccion
        txt_telefonoEntrega.Text = obj_tercero.a_str_telefono
        ' Setting the local variable to Nothing does not affect the object the caller passed in.
        obj_tercero = Nothing

        ' CARGAR DATOS CLIENTE GENERAL:
        If txt_solicitante.Text = "" Then

            ' The condition is seg_usuario_id_perfil=3 or id_usuario=0, restricted to the selected
            ' client in the company scope for ter_contacto. Convert.ToString turns DBNull columns
            ' into empty strings.
            Dim dtt As DataTable = capadatos.samm_datos.ter_contacto.f_dttter_contactos("(seg_usuario_id_perfil=3 or id_usuario=0) and id_tercero=" & bus_tercero_cliente.ValorSeleccionado, "", "", web.f_str_empresaActual("ter_contacto"))
            If dtt.Rows.Count > 0 Then

                txt_solicitante.Text = Convert.ToString(dtt.Rows(0)("contacto"))
                txt_direccionEntrega.Texto = Convert.ToString(dtt.Rows(0)("direccion"))
                txt_telefonoEntrega.Text = Convert.ToString(dtt.Rows(0)("telefono"))

            End If
        End If
    End Sub

    ''' <summary>
    ''' The limit date is recomputed only in the nuevo state. It is based on the document date,
    ''' unless that date is the 1/1/1900 placeholder or the empty Date value, in which case the
    ''' configured current date is used. IIf evaluates both branches, so f_dta_fechaConfigurada is
    ''' called every time, and the chosen value reaches Documento.f_dat_fechaLimite as an Object.
    ''' </summary>
    Protected Sub bus_prioridadDocumento_seleccionar(sender As Object, e As EventArgs) Handles bus_prioridadDocumento.seleccionar
        If a_enu_estadoFormulario = enu_estadoFormulario.nuevo Then
            fec_fechaLimite_fh.FechaSeleccionada = Documento.f_dat_fechaLimite(bus_prioridadDocumento.ValorSeleccionado, IIf(fec_fecha_fh.FechaSeleccionada <> #1/1/1900# And fec_fecha_fh.FechaSeleccionada <> Nothing, fec_fecha_fh.FechaSeleccionada, web.f_dta_fechaConfigurada), New equ_equipo(-1))
        End If
    End Sub

    ''' <summary>
    ''' Loads the priority for the current user and adds its a_int_tiempoRespuesta as hours. For
    ''' example, 08:00 plus a response time of 30 gives 14:00 the next day.
    ''' </summary>
    Private Function f_dat_fechaLimite(p_int_idPrioridad As Integer, p_dat_fecha As Date) As DateTime

        Dim obj_prioridad As New capadatos.samm_datos.doc_prioridadDocumento(p_int_idPrioridad, web.f_int_usuarioActual())
        Return p_dat_fecha.AddHours(obj_prioridad.a_int_tiempoRespuesta)

    End Function

End Class
End Namespace
