' Configures the input controls of the incoming-document form for its different states. One part
' attaches help bubbles to each field or removes them again. Another part shows or hides the range
' ("from / to") controls used when searching. A third part switches between editable and locked
' fields depending on whether a document is being created, modified or consulted. Two server-side
' handlers react to a subtype or client being picked: the subtype handler refreshes the prefix and
' narrows the priority list, and the client handler hands off to s_bus_tercero. Casts to
' FormularioDocumento require the hosting page to be of that type.
Imports samm_logica
Imports website.samm_web

Namespace samm_componentes
Partial Public Class controles_seg_doc_documento_entrada
    Inherits samm_web.formularioASCX

#Region "Métodos"

#Region "Propiedades"

    ''' <summary>
    ''' establece las propiedades de los tooltip de ayuda de los controles 
    ''' </summary>
    Private Sub establecerToolTipAyuda()

        ' Each plain text box gets the same pattern: click and focus call s_mostrarBocadillo with
        ' the field's help text from res_campoAyuda, wrapped in single quotes inside the script.
        ' The resource text must therefore contain no unescaped single quote, or the generated
        ' JavaScript string would end early.
        txt_documento_entrada.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_entrada_documento_entrada & "')"
        txt_documento_entrada.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_entrada_documento_entrada & "')"
        ' Leaving the field or typing in it hides the shared element tbl_bocadillo. So the bubble
        ' stays visible only from click or focus until the user moves on or starts writing.
        txt_documento_entrada.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_documento_entrada.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_telefonoEntrega.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_entrada_telefonoentrega & "')"
        txt_telefonoEntrega.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_entrada_telefonoentrega & "')"
        txt_telefonoEntrega.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_telefonoEntrega.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_direccionEntrega.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_entrada_direccionentrega & "')"
        txt_direccionEntrega.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_entrada_direccionentrega & "')"
        txt_direccionEntrega.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_direccionEntrega.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_asunto.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_entrada_asunto & "')"
        txt_asunto.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_entrada_asunto & "')"
        txt_asunto.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_asunto.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        ' The observaciones box, the date pickers (fec_) and the search controls (bus_) take the
        ' help text through their own TextoBocadillo / textoBocadillo property instead of raw
        ' client attributes. Setting that property is all this method does for them.
        txt_observaciones.TextoBocadillo = Resources.res_campoAyuda.doc_documento_entrada_observaciones

        txt_solicitante.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_entrada_solicitante & "')"
        txt_solicitante.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_entrada_solicitante & "')"
        txt_solicitante.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_solicitante.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        ' Search controls for recipient user, carrier and branch; their property name is
        ' textoBocadillo with a lower-case t, unlike the date and text controls.
        bus_usuario_recibe.textoBocadillo = Resources.res_campoAyuda.doc_documento_entrada_id_usuario_recibe

        bus_tercero_transportador.textoBocadillo = Resources.res_campoAyuda.doc_documento_entrada_id_tercero_transportador

        bus_sucursal.textoBocadillo = Resources.res_campoAyuda.doc_documento_entrada_id_sucursal

        ' The fields from here down use doc_documento_* keys rather than doc_documento_entrada_*
        ' keys. They are the general document fields shared with other document types.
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

        ' Four date pickers, each with its own help key; the suffixes _fh and _ff are kept exactly
        ' as in the resource names.
        fec_fecha_fh.TextoBocadillo = Resources.res_campoAyuda.doc_documento_fecha_fh

        fec_fechaSugerida_fh.TextoBocadillo = Resources.res_campoAyuda.doc_documento_fechasugerida_fh

        fec_fechaCierre_ff.TextoBocadillo = Resources.res_campoAyuda.doc_documento_fechacierre_ff

        fec_fechaLimite_fh.TextoBocadillo = Resources.res_campoAyuda.doc_documento_fechalimite_fh

        ' Search controls for subtype, client, related document, supplier, priority, currency,
        ' state and state reason all follow the same one-line pattern.
        bus_subtipoDocumento.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_subtipodocumento

        bus_tercero_cliente.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_tercero_cliente

        bus_documento.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_documento

        bus_tercero_proveedor.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_tercero_proveedor

        bus_prioridadDocumento.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_prioridaddocumento

        bus_moneda.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_moneda

        bus_estadoTipoDocumento.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_estadotipodocumento

        bus_motivoestado.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_motivoestado

        ' The radio list reads its help text by key through web.f_str_textoDesdeArchivoRecurso
        ' rather than the typed resource class. On click it also runs cambiarperfil, passing the
        ' list's ClientID as both arguments.
        rbl_esPorAjuste.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_documento_entrada_esporajuste") & "');" & "cambiarperfil('" & rbl_esPorAjuste.ClientID & "','" & rbl_esPorAjuste.ClientID & "');"
        rbl_esPorAjuste.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_documento_entrada_esporajuste") & "')"
        ' While the pointer is over the radio list, the document-wide mousedown handler is set to
        ' null, so clicking an option does not trigger it. Leaving the list puts ocultar_bocadillo
        ' back as that handler.
        rbl_esPorAjuste.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_esPorAjuste.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"


    End Sub

    ''' <summary>
    ''' quita las propiedades de los tooltip de ayuda de los controles 
    ''' </summary>
    Private Sub quitarToolTipAyuda()

        ' Only the onclick and onfocus handlers are blanked, which stops the bubble from
        ' appearing. The onblur and onkeypress handlers set in establecerToolTipAyuda are left in
        ' place; they only hide tbl_bocadillo, so keeping them does no harm.
        txt_documento_entrada.Attributes("onclick") = ""
        txt_documento_entrada.Attributes("onfocus") = ""
        txt_telefonoEntrega.Attributes("onclick") = ""
        txt_telefonoEntrega.Attributes("onfocus") = ""
        txt_direccionEntrega.Attributes("onclick") = ""
        txt_direccionEntrega.Attributes("onfocus") = ""
        txt_asunto.Attributes("onclick") = ""
        txt_asunto.Attributes("onfocus") = ""
        ' Controls that take their help through a TextoBocadillo property are reset by assigning
        ' an empty string to that property.
        txt_observaciones.TextoBocadillo = ""
        txt_solicitante.Attributes("onclick") = ""
        txt_solicitante.Attributes("onfocus") = ""
        bus_usuario_recibe.textoBocadillo = ""
        bus_tercero_transportador.textoBocadillo = ""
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
        ' For the radio list, only click and focus are cleared. On click, that blank value also
        ' removes the cambiarperfil call, and the mouseover and mouseout handlers stay attached.
        rbl_esPorAjuste.Attributes("onclick") = ""
        rbl_esPorAjuste.Attributes("onfocus") = ""

    End Sub

    ''' <summary>
    ''' habilita los campos que contienen el valor a buscar y deja visibles los controles de rango  
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()

        ' For the document number, only the label texts are filled in and the second input is
        ' shown. The labels' Visible flag is not touched here, unlike the other range fields
        ' below.
        lbl_documento_numero_busDesde.Text = Resources.res_controles.desde
        lbl_documento_numero_busA.Text = Resources.res_controles.a
        txt_documento_numero_bus.Visible = True

        ' Each numeric range follows the same steps: fill the two labels with the
        ' res_controles.desde and res_controles.a texts, make them visible, and show the extra
        ' _bus input that holds the second bound of the range.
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

        ' Date ranges use a second date picker (_bus) as the other bound. The main date picker
        ' must be enabled so the user can type the first bound.
        lbl_fecha_fh_busDesde.Text = Resources.res_controles.desde
        lbl_fecha_fh_busA.Text = Resources.res_controles.a
        lbl_fecha_fh_busDesde.Visible = True
        lbl_fecha_fh_busA.Visible = True
        fec_fecha_fh_bus.Visible = True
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

        ' Closing and limit dates are enabled only while searching; s_ocultarControlesBusqueda
        ' disables them again.
        fec_fechaCierre_ff.a_bol_deshabilitar = False
        fec_fechaLimite_fh.a_bol_deshabilitar = False

        ' Prefix and number stay read-only in search mode as well. The prefix is locked through an
        ' HTML readonly attribute, while the number uses the server ReadOnly property.
        txt_prefijo.Attributes.Add("readonly", "readonly")
        txt_documento_numero.ReadOnly = True

    End Sub

    ''' <summary>
    ''' Oculta los campos de los controles de rango y deshabilita los que contienen el valor a buscar 
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()

        ' The number labels are emptied here instead of hidden, matching how
        ' s_mostrarControlesBusqueda only sets their text.
        txt_documento_numero_bus.Visible = False
        lbl_documento_numero_busDesde.Text = ""
        lbl_documento_numero_busA.Text = ""

        ' Hiding a numeric range means hiding both labels and the extra _bus input. The main input
        ' stays visible for the normal single value.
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

        ' fec_fecha_fh_bus is hidden, but the enabled state of fec_fecha_fh is not changed here.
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

        ' Outside search mode, closing and limit dates cannot be edited, the reverse of
        ' s_mostrarControlesBusqueda.
        fec_fechaCierre_ff.a_bol_deshabilitar = True
        fec_fechaLimite_fh.a_bol_deshabilitar = True

        txt_documento_numero.ReadOnly = True

    End Sub

    ''' <summary>
    ''' quita propiedades de los campos relacionados con la edicion del documento 
    ''' </summary>
    Private Sub s_quitarPropiedadesEdicion()

        ' The subtype list is limited to document type 5. If the current role has at least one
        ' active row in seg_perfil_subtipoDocumento for a subtype of that type, only those
        ' subtypes are offered. Example: active rows for subtypes 12 and 15 give the filter
        ' id_tipoDocumento=5 and id in (those two). A role with no rows sees every subtype of type
        ' 5.
        If capadatos.samm_datos.seg_perfil_subtipoDocumento.f_dttseg_perfil_subtipoDocumentos("active = 1 and id_perfil = " & web.f_str_rolActual & " and  id_subtipoDocumento in (select id from doc_subtipoDocumento where id_tipoDocumento = " & 5 & ")", "", "", web.f_str_empresaActual).Rows.Count > 0 Then
            bus_subtipoDocumento.a_str_filtros = "id_tipoDocumento=" & 5 & " and id in (select id_subtipoDocumento from seg_perfil_subtipodocumento where id_perfil = " & samm_web.web.f_str_rolActual & " and active = 1) "
        Else
            bus_subtipoDocumento.a_str_filtros = "id_tipoDocumento=" & 5
        End If

        ' Subtype selection posts back so bus_subtipoDocumento_seleccionar runs on the server.
        ' Priority selection does not post back in this state, while s_controlesEdicion turns it
        ' on.
        bus_subtipoDocumento.a_bol_postBack = True
        bus_prioridadDocumento.a_bol_postBack = False

        ' The related-document search is usable here, whereas s_controlesEdicion disables it.
        bus_documento.a_bol_deshabilitar = False

        ' A value of 0 in a_int_idRegistroSeleccionado means no stored record is selected, so only
        ' a new form gets currency 1 preset.
        If a_int_idRegistroSeleccionado = 0 Then
            bus_moneda.ValorSeleccionado = 1 'COLOCAMOS PESOS COMO DEFAULT
        End If


        bus_tercero_cliente.a_bol_postBack = True
        ' Permissions are loaded for the current role, parsed as an integer. Only a role holding
        ' "asignarUsuario" on doc_documento_entrada may change the receiving user; for every other
        ' role the search control is disabled.
        Dim l_sgr_seguridad As New samm_logica.Seguridad
                l_sgr_seguridad.s_setPermisos(CInt(web.f_str_rolActual))

        If l_sgr_seguridad.f_bln_tienePermiso("doc_documento_entrada", "asignarUsuario") Then
            bus_usuario_recibe.a_bol_deshabilitar = False
        Else
            bus_usuario_recibe.a_bol_deshabilitar = True
        End If

        ' The subtype and the three dates are made optional so the "form" validation group does
        ' not block this state. s_controlesEdicion makes subtype, fecha and fecha límite mandatory
        ' again.
        bus_subtipoDocumento.a_bln_obligatorio = False

        fec_fecha_fh.a_bln_obligatorio = False
        fec_fechaSugerida_fh.a_bln_obligatorio = False
        fec_fechaLimite_fh.a_bln_obligatorio = False
        fec_fecha_fh.a_bln_obligatorio = False

        ' Prefix, number and the amount fields become editable here; s_controlesEdicion sets all
        ' of them back to read-only.
        txt_prefijo.ReadOnly = False
        txt_documento_numero.ReadOnly = False

        txt_subtotal.ReadOnly = False
        txt_total.ReadOnly = False
        txt_descuento.ReadOnly = False
        txt_iva.ReadOnly = False
        txt_costo.ReadOnly = False

        ' Clearing the prefix client id removes the client-side link that s_controlesEdicion sets
        ' up at its end. The hora límite link is cleared the same way.
        bus_subtipoDocumento.a_str_clientIDTxtPrefijo = ""
        bus_prioridadDocumento.a_str_clientIDTxtHoraLimite = ""

    End Sub

    ''' <summary>
    ''' establece las propiedades para edicion del documento 
    ''' </summary>
    Private Sub s_controlesEdicion()
        'SELECCIONES RAPIDAS

        If capadatos.samm_datos.seg_perfil_subtipoDocumento.f_dttseg_perfil_subtipoDocumentos("active = 1 and id_perfil = " & web.f_str_rolActual & " and  id_subtipoDocumento in (select id from doc_subtipoDocumento where id_tipoDocumento = " & 5 & ")", "", "", web.f_str_empresaActual).Rows.Count > 0 Then
            ' Same role-based subtype filter as in s_quitarPropiedadesEdicion: the subtypes
            ' granted to the current role if any are active, otherwise every subtype of type 5.
            bus_subtipoDocumento.a_str_filtros = "id_tipoDocumento=" & 5 & " and id in (select id_subtipoDocumento from seg_perfil_subtipodocumento where id_perfil = " & samm_web.web.f_str_rolActual & " and active = 1) "
        Else
            bus_subtipoDocumento.a_str_filtros = "id_tipoDocumento=" & 5
        End If

        bus_subtipoDocumento.a_bol_postBack = True
        ' In edit mode the priority list is filtered to type 5 and posts back on selection.
        bus_prioridadDocumento.a_str_filtros = "id_tipoDocumento=" & 5
        bus_prioridadDocumento.a_bol_postBack = True

        ' The related-document search is locked while editing.
        bus_documento.a_bol_deshabilitar = True
        bus_tercero_cliente.a_bol_postBack = True

        Dim l_sgr_seguridad As New samm_logica.Seguridad
                l_sgr_seguridad.s_setPermisos(CInt(web.f_str_rolActual))

        ' Same "asignarUsuario" rule as in s_quitarPropiedadesEdicion: without that permission the
        ' receiving user cannot be changed.
        If l_sgr_seguridad.f_bln_tienePermiso("doc_documento_entrada", "asignarUsuario") Then
            bus_usuario_recibe.a_bol_deshabilitar = False
        Else
            bus_usuario_recibe.a_bol_deshabilitar = True
        End If


        ' Prefix, number and the amount fields (subtotal, total, discount, IVA, cost) are
        ' read-only in edit mode. rentabilidad and trm are not included in this list.
        txt_prefijo.ReadOnly = True
        txt_documento_numero.ReadOnly = True

        txt_subtotal.ReadOnly = True
        txt_total.ReadOnly = True
        txt_descuento.ReadOnly = True
        txt_iva.ReadOnly = True
        txt_costo.ReadOnly = True

        'Si se va a crear el documento
        If a_int_idRegistroSeleccionado = 0 Then

            ' A new document defaults the receiving user to the logged-in user. The requester text
            ' is that user's name, loaded through seg_usuario with the current user id passed in
            ' both arguments.
            bus_usuario_recibe.ValorSeleccionado = web.f_int_usuarioActual()
            txt_solicitante.Text = New capadatos.samm_datos.seg_usuario(web.f_int_usuarioActual, web.f_int_usuarioActual).a_str_nombre
            ' Any temporary subtype filter left from an earlier selection is cleared before
            ' choosing the default subtype.
            bus_subtipoDocumento.a_str_filtroTemporal = ""
            fec_fecha_fh.a_bol_deshabilitar = False

            'revisamos si el tipo inicial dejo una modificacion
            If bus_subtipoDocumento.TextoSeleccionado.Contains("#Modif#") Then
                bus_subtipoDocumento.ValorSeleccionado = 0
            End If


            ' A non-empty "src" query-string value sends the form to s_precargarInfo instead of
            ' the default subtype lookup.
            If Request.QueryString("src") <> "" Then
                s_precargarInfo()

            Else
                ' Otherwise the page supplies the default subtype for type 5. Any result of 0 or
                ' below, such as -1, is normalised to 0. In both branches a "#Modif#" text again
                ' forces 0.
                bus_subtipoDocumento.ValorSeleccionado = CType(Page, FormularioDocumento).f_int_subtipoPredeterminado(5)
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

            bus_moneda.ValorSeleccionado = 1 'COLOCAMOS PESOS COMO DEFAULT
            ' The date is preset to the configured date rather than taken from the user. The
            ' prefix is then set from the chosen subtype, with flags False, True, unlike the
            ' False, False used by the selection handler.
            fec_fecha_fh.FechaSeleccionada = web.f_dta_fechaConfigurada
            CType(Page, FormularioDocumento).s_setPrefijo(bus_subtipoDocumento, txt_prefijo, False, True)
            'sino, es una modificacion
        Else
            ' For an existing record, the main date is locked when consulting and editable when
            ' modifying. In any other form state its enabled flag is left as it was.
            If a_enu_estadoFormulario = enu_estadoFormulario.consultar Then
                fec_fecha_fh.a_bol_deshabilitar = True


            ElseIf a_enu_estadoFormulario = enu_estadoFormulario.modificar Then
                fec_fecha_fh.a_bol_deshabilitar = False

            End If

        End If

        ' The subtype joins validation group "form" as mandatory. s_enlazar is called only after
        ' the filters, postback and mandatory flags above are in place.
        bus_subtipoDocumento.a_str_grupoValidacion = "form"
        bus_subtipoDocumento.a_bln_obligatorio = True
        bus_subtipoDocumento.s_enlazar()

        ' Main and limit dates are mandatory in the same "form" group.
        fec_fecha_fh.a_str_grupoValidacion = "form"
        fec_fecha_fh.a_bln_obligatorio = True

        fec_fechaLimite_fh.a_str_grupoValidacion = "form"
        fec_fechaLimite_fh.a_bln_obligatorio = True

        ''buscador limite
        bus_prioridadDocumento.s_enlazar()
        ' The prefix box's client id is passed to the subtype search after binding.
        ' s_habilitarCalculoFechaLimite runs as the last step of edit setup.
        bus_subtipoDocumento.a_str_clientIDTxtPrefijo = txt_prefijo.ClientID
        s_habilitarCalculoFechaLimite()

    End Sub

    ''' <summary>
    ''' Cada vez que se selecciona un prefijo se recalcula la hora limite con las horas del nuevo prefijo
    ''' </summary>
    Protected Sub bus_subtipoDocumento_seleccionar(sender As Object, e As EventArgs) Handles bus_subtipoDocumento.seleccionar
        ' Every subtype pick first refreshes the prefix through the hosting FormularioDocumento
        ' page, using flags False, False.
        CType(Page,
              FormularioDocumento).s_setPrefijo(bus_subtipoDocumento,
                                                txt_prefijo,
                                                False, False)

        ' Priorities are narrowed only for a real subtype (value above 0); otherwise the priority
        ' list is left exactly as it was.
        If bus_subtipoDocumento.ValorSeleccionado > 0 Then
            Dim refe As Data.DataTable
            ' Loads the doc_prioridadSubtipoDocumento rows of the chosen subtype for the current
            ' company.
            refe = capadatos.samm_datos.doc_prioridadSubtipoDocumento.f_dttdoc_prioridadSubtipoDocumentos("id_subtipoDocumento = " & bus_subtipoDocumento.ValorSeleccionado, "", "", web.f_str_empresaActual())
            'filtramos las prioridades asociadas al tipo de documento 
            If refe.Rows.Count > 0 Then
                ' The id_prioridadDocumento values of those rows are joined with commas. Example:
                ' rows with 3 and 8 give the temporary filter " id in (3,8 )". With no rows the
                ' temporary filter is emptied, leaving only the permanent filter on the priority
                ' search.
                bus_prioridadDocumento.a_str_filtroTemporal = " id in (" & Miscelanea.f_str_campoToComas(refe, "id_prioridadDocumento", ",") & " )"
            Else
                bus_prioridadDocumento.a_str_filtroTemporal = ""
            End If
            ' The priority search is rebound so the new temporary filter takes effect on this
            ' postback.
            bus_prioridadDocumento.s_enlazar()

        End If

    End Sub

    ''' <summary>
    ''' Busca nombre y direccion del tercero escogido
    ''' </summary>
    ''' <param name="sender">
    ''' objeto que causa el llamado
    ''' </param>
    ''' <param name="e">
    ''' parametros adicionales
    ''' </param>
    Protected Sub bus_tercero_cliente_seleccionar(sender As Object, e As EventArgs) Handles bus_tercero_cliente.seleccionar
        ' Passes True when the form is creating a new document (no record selected) and False when
        ' a stored record is open, so s_bus_tercero can tell the two cases apart.
        s_bus_tercero(a_int_idRegistroSeleccionado = 0)
    End Sub
#End Region

#End Region

End Class
End Namespace
