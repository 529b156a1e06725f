' Drives the help bubbles and the search-mode layout of a quotation document form by setting
' properties on its server controls. establecerToolTipAyuda wires each field's click and focus to
' the client function s_mostrarBocadillo, using help text from the res_campoAyuda resources, and
' quitarToolTipAyuda clears those triggers again. s_mostrarControlesBusqueda and
' s_ocultarControlesBusqueda switch the range-search companions of numeric and date fields on and
' off. s_parametrosURL reads a document id from the query string, and s_quitarPropiedadesEdicion
' narrows the subtype filter by role and makes the amount fields editable. Several methods write
' the same properties, such as txt_documento_numero.ReadOnly, so whichever runs last in a request
' decides the rendered state.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports website.samm_web
Imports capadatos.samm_datos

Namespace samm_componentes
Partial Class controles_seg_doc_documento_cotizacion
    Inherits samm_web.formularioASCX

    ''' <summary>
    ''' Establece los tooltips de los controles del formulario.
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        ' Every plain text box gets the same four handlers. Click and focus show the bubble with
        ' that field's help text, while blur and keypress hide the element with id tbl_bocadillo,
        ' so the bubble closes as soon as the user leaves the field or starts typing. The help
        ' text is placed inside single quotes as a JavaScript string argument, and it is read from
        ' the resource for the current UI culture on each request.
        txt_documento_cotizacion.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_cotizacion_documento_cotizacion & "')"
        txt_documento_cotizacion.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_cotizacion_documento_cotizacion & "')"
        txt_documento_cotizacion.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_documento_cotizacion.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_version.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_cotizacion_version & "')"
        txt_version.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_cotizacion_version & "')"
        txt_version.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_version.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_validez.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_cotizacion_validez & "')"
        txt_validez.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_cotizacion_validez & "')"
        txt_validez.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_validez.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_contacto.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_cotizacion_contacto & "')"
        txt_contacto.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_cotizacion_contacto & "')"
        txt_contacto.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_contacto.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_cargo.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_cotizacion_cargo & "')"
        txt_cargo.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_cotizacion_cargo & "')"
        txt_cargo.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_cargo.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        ' The email field gets its text through web.f_str_textoDesdeArchivoRecurso, which takes
        ' the resource file name and key as strings, instead of the strongly typed Resources
        ' property that the other fields use. Its four handlers follow the same show-and-hide
        ' pattern.
        txt_email.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_documento_cotizacion_email") & "')"
        txt_email.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_documento_cotizacion_email") & "')"
        txt_email.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_email.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        ' The header, conditions and notes controls take their help through a TextoBocadillo
        ' property rather than raw client attributes, so no show or hide handlers are attached to
        ' them here.
        txt_encabezado.TextoBocadillo = Resources.res_campoAyuda.doc_documento_cotizacion_encabezado
        txt_condiciones.TextoBocadillo = Resources.res_campoAyuda.doc_documento_cotizacion_condiciones
        txt_notas.TextoBocadillo = Resources.res_campoAyuda.doc_documento_cotizacion_notas
        ' The radio list gets click and focus handlers but no blur or keypress hide. Instead,
        ' while the pointer is over the list, document.onmousedown is set to null, and on leaving
        ' the list it is set back to ocultar_bocadillo. As a result, clicking a radio option does
        ' not run ocultar_bocadillo through the page-wide mousedown handler.
        rbl_esAIU.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_cotizacion_esaiu & "')"
        rbl_esAIU.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_cotizacion_esaiu & "')"
        rbl_esAIU.Attributes.Item("onmouseover") = "document.onmousedown = null;"
        rbl_esAIU.Attributes.Item("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        ' The three percentage fields and the three value fields below repeat the four-handler
        ' pattern, each with its own resource key ending in a, i or u.
        txt_procentajeA.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_cotizacion_procentajea & "')"
        txt_procentajeA.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_cotizacion_procentajea & "')"
        txt_procentajeA.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_procentajeA.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_procentajeI.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_cotizacion_procentajei & "')"
        txt_procentajeI.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_cotizacion_procentajei & "')"
        txt_procentajeI.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_procentajeI.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_procentajeU.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_cotizacion_procentajeu & "')"
        txt_procentajeU.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_cotizacion_procentajeu & "')"
        txt_procentajeU.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_procentajeU.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_valorA.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_cotizacion_valora & "')"
        txt_valorA.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_cotizacion_valora & "')"
        txt_valorA.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_valorA.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_valorI.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_cotizacion_valori & "')"
        txt_valorI.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_cotizacion_valori & "')"
        txt_valorI.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_valorI.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_valorU.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_cotizacion_valoru & "')"
        txt_valorU.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_cotizacion_valoru & "')"
        txt_valorU.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_valorU.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        ' The search boxes take their bubble text through a textoBocadillo property, set like
        ' TextoBocadillo on the multiline boxes; Visual Basic resolves member names without regard
        ' to case.
        bus_sucursal.textoBocadillo = Resources.res_campoAyuda.doc_documento_cotizacion_id_sucursal
        bus_equipo.textoBocadillo = Resources.res_campoAyuda.doc_documento_cotizacion_id_equipo
        bus_usuario_asesor.textoBocadillo = Resources.res_campoAyuda.doc_documento_cotizacion_id_usuario_asesor
        ' From here on the keys use the doc_documento_ prefix instead of
        ' doc_documento_cotizacion_. The code, number, prefix, amount, cost, rentabilidad and trm
        ' fields therefore show the help text stored under the general document keys.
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
        ' Like the multiline boxes, the four date controls only get TextoBocadillo text. These
        ' same controls are the ones whose enabled and required flags are changed by the
        ' search-mode and edit methods here.
        fec_fecha_fh.TextoBocadillo = Resources.res_campoAyuda.doc_documento_fecha_fh
        fec_fechaSugerida_fh.TextoBocadillo = Resources.res_campoAyuda.doc_documento_fechasugerida_fh
        fec_fechaCierre_ff.TextoBocadillo = Resources.res_campoAyuda.doc_documento_fechacierre_ff
        fec_fechaLimite_fh.TextoBocadillo = Resources.res_campoAyuda.doc_documento_fechalimite_fh
        ' The remaining search boxes, for subtype, client, related document, supplier, priority,
        ' currency, state and state reason, get their bubble text the same way as the three
        ' earlier search boxes.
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
    ''' Quita los ToolTips del formulario
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        ' This method empties only onclick and onfocus. The onblur and onkeypress hide handlers,
        ' and the onmouseover and onmouseout handlers of rbl_esAIU, keep the values that
        ' establecerToolTipAyuda set. After this call the fields can still hide the bubble but no
        ' longer open it.
        txt_documento_cotizacion.Attributes.Item("onclick") = ""
        txt_documento_cotizacion.Attributes.Item("onfocus") = ""
        txt_version.Attributes.Item("onclick") = ""
        txt_version.Attributes.Item("onfocus") = ""
        txt_validez.Attributes.Item("onclick") = ""
        txt_validez.Attributes.Item("onfocus") = ""
        txt_contacto.Attributes.Item("onclick") = ""
        txt_contacto.Attributes.Item("onfocus") = ""
        txt_cargo.Attributes.Item("onclick") = ""
        txt_cargo.Attributes.Item("onfocus") = ""
        txt_email.Attributes.Item("onclick") = ""
        txt_email.Attributes.Item("onfocus") = ""
        ' Controls that take their help through a property have it set to an empty string, rather
        ' than having any attribute removed.
        txt_encabezado.TextoBocadillo = ""
        txt_condiciones.TextoBocadillo = ""
        txt_notas.TextoBocadillo = ""
        rbl_esAIU.Attributes.Item("onclick") = ""
        rbl_esAIU.Attributes.Item("onfocus") = ""
        txt_procentajeA.Attributes.Item("onclick") = ""
        txt_procentajeA.Attributes.Item("onfocus") = ""
        txt_procentajeI.Attributes.Item("onclick") = ""
        txt_procentajeI.Attributes.Item("onfocus") = ""
        txt_procentajeU.Attributes.Item("onclick") = ""
        txt_procentajeU.Attributes.Item("onfocus") = ""
        txt_valorA.Attributes.Item("onclick") = ""
        txt_valorA.Attributes.Item("onfocus") = ""
        txt_valorI.Attributes.Item("onclick") = ""
        txt_valorI.Attributes.Item("onfocus") = ""
        txt_valorU.Attributes.Item("onclick") = ""
        txt_valorU.Attributes.Item("onfocus") = ""
        bus_sucursal.textoBocadillo = ""
        bus_equipo.textoBocadillo = ""
        bus_usuario_asesor.textoBocadillo = ""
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
    ''' Muestra los controles del formulario de busqueda
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()
        ' For the document number, only the desde and a label texts are filled and its search box
        ' is made visible. Its labels are not given Visible here, and s_ocultarControlesBusqueda
        ' empties their text instead of hiding them, so these two labels appear or disappear
        ' purely by having text.
        lbl_documento_numero_busDesde.Text = Resources.res_controles.desde
        lbl_documento_numero_busA.Text = Resources.res_controles.a
        txt_documento_numero_bus.Visible = True
        ' The other numeric fields follow one pattern. Both labels get the localized desde and a
        ' words from res_controles, and both labels plus the _bus companion box become visible.
        ' For example, total then shows txt_total together with txt_total_bus, lbl_total_busDesde
        ' and lbl_total_busA.
        lbl_version_busDesde.Text = Resources.res_controles.desde
        lbl_version_busA.Text = Resources.res_controles.a
        lbl_version_busDesde.Visible = True
        lbl_version_busA.Visible = True
        txt_version_bus.Visible = True
        lbl_validez_busDesde.Text = Resources.res_controles.desde
        lbl_validez_busA.Text = Resources.res_controles.a
        lbl_validez_busDesde.Visible = True
        lbl_validez_busA.Visible = True
        txt_validez_bus.Visible = True
        lbl_procentajeA_busDesde.Text = Resources.res_controles.desde
        lbl_procentajeA_busA.Text = Resources.res_controles.a
        lbl_procentajeA_busDesde.Visible = True
        lbl_procentajeA_busA.Visible = True
        txt_procentajeA_bus.Visible = True
        lbl_procentajeI_busDesde.Text = Resources.res_controles.desde
        lbl_procentajeI_busA.Text = Resources.res_controles.a
        lbl_procentajeI_busDesde.Visible = True
        lbl_procentajeI_busA.Visible = True
        txt_procentajeI_bus.Visible = True
        lbl_procentajeU_busDesde.Text = Resources.res_controles.desde
        lbl_procentajeU_busA.Text = Resources.res_controles.a
        lbl_procentajeU_busDesde.Visible = True
        lbl_procentajeU_busA.Visible = True
        txt_procentajeU_bus.Visible = True
        lbl_valorA_busDesde.Text = Resources.res_controles.desde
        lbl_valorA_busA.Text = Resources.res_controles.a
        lbl_valorA_busDesde.Visible = True
        lbl_valorA_busA.Visible = True
        txt_valorA_bus.Visible = True
        lbl_valorI_busDesde.Text = Resources.res_controles.desde
        lbl_valorI_busA.Text = Resources.res_controles.a
        lbl_valorI_busDesde.Visible = True
        lbl_valorI_busA.Visible = True
        txt_valorI_bus.Visible = True
        lbl_valorU_busDesde.Text = Resources.res_controles.desde
        lbl_valorU_busA.Text = Resources.res_controles.a
        lbl_valorU_busDesde.Visible = True
        lbl_valorU_busA.Visible = True
        txt_valorU_bus.Visible = True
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
        ' Date fields get the same treatment with their fec_..._bus companion date controls.
        ' fec_fecha_fh is also enabled here through a_bol_deshabilitar = False, and
        ' s_ocultarControlesBusqueda does not set that flag back.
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
        ' The closing and limit date controls are enabled for search; s_ocultarControlesBusqueda
        ' disables both of them again.
        fec_fechaCierre_ff.a_bol_deshabilitar = False
        fec_fechaLimite_fh.a_bol_deshabilitar = False
        ' Prefix and number end up read-only in both search and non-search mode. The prefix uses
        ' an HTML readonly entry in its Attributes collection, which is separate from the TextBox
        ' ReadOnly property used for the number. AttributeCollection.Add stores the value by key,
        ' so calling either mode method repeatedly does not throw.
        txt_prefijo.Attributes.Add("readonly", "readonly")
        txt_documento_numero.ReadOnly = True

    End Sub

    ''' <summary>
    ''' Oculta los controles del formulario de búsqueda
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()
        ' Hiding mirrors s_mostrarControlesBusqueda for visibility but leaves the desde and a
        ' label texts in place, except for the document number labels, which are emptied. Those
        ' texts show again only when the labels are made visible.
        txt_documento_numero_bus.Visible = False
        lbl_documento_numero_busDesde.Text = ""
        lbl_documento_numero_busA.Text = ""
        lbl_version_busDesde.Visible = False
        lbl_version_busA.Visible = False
        txt_version_bus.Visible = False
        lbl_validez_busDesde.Visible = False
        lbl_validez_busA.Visible = False
        txt_validez_bus.Visible = False
        lbl_procentajeA_busDesde.Visible = False
        lbl_procentajeA_busA.Visible = False
        txt_procentajeA_bus.Visible = False
        lbl_procentajeI_busDesde.Visible = False
        lbl_procentajeI_busA.Visible = False
        txt_procentajeI_bus.Visible = False
        lbl_procentajeU_busDesde.Visible = False
        lbl_procentajeU_busA.Visible = False
        txt_procentajeU_bus.Visible = False
        lbl_valorA_busDesde.Visible = False
        lbl_valorA_busA.Visible = False
        txt_valorA_bus.Visible = False
        lbl_valorI_busDesde.Visible = False
        lbl_valorI_busA.Visible = False
        txt_valorI_bus.Visible = False
        lbl_valorU_busDesde.Visible = False
        lbl_valorU_busA.Visible = False
        txt_valorU_bus.Visible = False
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
        ' Outside search mode, the closing and limit date controls are disabled, while
        ' fec_fecha_fh and fec_fechaSugerida_fh keep whatever enabled flag they already had.
        fec_fechaCierre_ff.a_bol_deshabilitar = True
        fec_fechaLimite_fh.a_bol_deshabilitar = True
        ' These are the same readonly settings as in search mode. s_quitarPropiedadesEdicion is
        ' the only method here that sets ReadOnly to False on these boxes, so if it runs after
        ' either mode method, the number box ends up editable.
        txt_prefijo.Attributes.Add("readonly", "readonly")
        txt_documento_numero.ReadOnly = True


    End Sub

    ''' <summary>
    ''' Obtiene los parametros de la URL.
    ''' </summary>
    Private Sub s_parametrosURL()
        ' A missing src key returns Nothing, and the Visual Basic = operator treats Nothing as
        ' equal to "" for strings. Both an absent src and an empty src therefore leave
        ' a_int_idDocumentoGen unchanged. With ?src=15, the text 15 is assigned to the field.
        If Not Request.QueryString("src") = "" Then
            a_int_idDocumentoGen = Request.QueryString("src")
        End If
    End Sub

    ''' <summary>
    ''' Configura los filtros de subtipo de documento y habilita la edición de los controles
    ''' </summary>
    Private Sub s_quitarPropiedadesEdicion()

        ' The count query looks for active permission rows of the current role whose subtype
        ' belongs to document type 4. When at least one row exists, the filter given to the
        ' subtype search keeps only type-4 subtypes that the role holds active permission for;
        ' when none exist, it keeps every type-4 subtype. For example, a role with active rows for
        ' two of five type-4 subtypes is limited to those two, while a role with no rows for type
        ' 4 gets all five. Role and company values come from web.f_str_rolActual and
        ' web.f_str_empresaActual and are concatenated into the query text.
        If seg_perfil_subtipoDocumento.f_dttseg_perfil_subtipoDocumentos("active = 1 and id_perfil = " & web.f_str_rolActual() & " and  id_subtipoDocumento in (select id from doc_subtipoDocumento where id_tipoDocumento = " & 4 & ")", "", "", web.f_str_empresaActual()).Rows.Count > 0 Then
            ' The literal 4 appears in the count query and in both filter branches, so all three
            ' must change together or the count and the filter would describe different document
            ' types.
            bus_subtipoDocumento.a_str_filtros = "id_tipoDocumento=" & 4 & " and id in (select id_subtipoDocumento from seg_perfil_subtipodocumento where id_perfil = " & web.f_str_rolActual() & " and active = 1) "
        Else
            bus_subtipoDocumento.a_str_filtros = "id_tipoDocumento=" & 4
        End If
        ' The subtype and client search boxes get a_bol_postBack set to True and the priority box
        ' gets False. The related-document search box is then enabled.
        bus_subtipoDocumento.a_bol_postBack = True
        bus_prioridadDocumento.a_bol_postBack = False
        bus_documento.a_bol_deshabilitar = False
        bus_tercero_cliente.a_bol_postBack = True
        ' The subtype and three of the dates stop being required in this mode; the required flag
        ' of fec_fechaCierre_ff is not touched here.
        bus_subtipoDocumento.a_bln_obligatorio = False
        fec_fecha_fh.a_bln_obligatorio = False
        fec_fechaSugerida_fh.a_bln_obligatorio = False
        fec_fechaLimite_fh.a_bln_obligatorio = False
        ' Prefix, number and the subtotal, total, discount, iva and cost fields become editable,
        ' while txt_rentabilidad and txt_trm keep their current ReadOnly value. Both search-mode
        ' methods set the number box back to read-only, so the order of calls within a request
        ' decides the final result.
        txt_prefijo.ReadOnly = False
        txt_documento_numero.ReadOnly = False
        txt_subtotal.ReadOnly = False
        txt_total.ReadOnly = False
        txt_descuento.ReadOnly = False
        txt_iva.ReadOnly = False
        txt_costo.ReadOnly = False
        ' Both client-id properties are emptied, so after this call the subtype box holds no
        ' prefix text box id and the priority box holds no limit-hour text box id.
        bus_subtipoDocumento.a_str_clientIDTxtPrefijo = ""
        bus_prioridadDocumento.a_str_clientIDTxtHoraLimite = ""
    End Sub

End Class
End Namespace
