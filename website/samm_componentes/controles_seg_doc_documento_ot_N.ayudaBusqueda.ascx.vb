' Manages the help bubbles, search mode and contact data of a document/work-order form user
' control; every member works on server controls declared outside this code. Tooltips are attached
' by establecerToolTipAyuda and detached by quitarToolTipAyuda. The form enters search mode
' through s_mostrarControlesBusqueda, which shows the range controls and unlocks some fields, and
' leaves it through s_ocultarControlesBusqueda, which hides and locks them again. The
' s_llenarcontroles overloads copy contact, phone, address and selection data from a third party,
' branch, equipment or contact record into the inputs, and each overload has its own rule about
' what it overwrites. The remaining methods recompute and save a document's CMM text, narrow the
' system lookup to one equipment's catalogue and version, and turn off the required and linking
' settings that editing uses.
Imports capadatos
Imports website.samm_web

Namespace samm_componentes
Partial Public Class controles_seg_doc_documento_ot_N
    Inherits website.samm_web.formularioASCX

    ''' <summary>
    ''' Establece los tooltip del formulario
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        ' Each resource text is concatenated inside a single-quoted JavaScript string argument to
        ' s_mostrarBocadillo. Both click and focus show the same bubble, so a user who tabs into
        ' the field gets the help just as one who clicks does.
        txt_documento_ot.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_documento_ot & "')"
        txt_documento_ot.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_documento_ot & "')"
        ' The blur and keypress handlers both hide the element with id tbl_bocadillo, so the
        ' bubble disappears as soon as the user leaves the field or starts typing in it.
        txt_documento_ot.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_documento_ot.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        ' Controls that expose a TextoBocadillo property take the help text as a property instead
        ' of raw client attributes, and render the bubble through their own code.
        txt_motivoServicio.TextoBocadillo = Resources.res_campoAyuda.doc_documento_ot_motivoservicio

        ' Radio lists get the show handlers but no blur or keypress hide. While the pointer is
        ' over the list, document.onmousedown is set to null, so clicking an option does not hide
        ' the bubble that the same click just opened. When the pointer leaves, ocultar_bocadillo
        ' is restored as the document-wide mousedown handler.
        rbl_enTaller.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_entaller & "')"
        rbl_enTaller.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_entaller & "')"
        rbl_enTaller.Attributes.Item("onmouseover") = "document.onmousedown = null;"
        rbl_enTaller.Attributes.Item("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        txt_diagnosticoInicial.TextoBocadillo = Resources.res_campoAyuda.doc_documento_ot_diagnosticoinicial

        txt_contacto.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_contacto & "')"
        txt_contacto.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_contacto & "')"
        txt_contacto.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_contacto.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_cargo.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_cargo & "')"
        txt_cargo.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_cargo & "')"
        txt_cargo.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_cargo.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_telefono.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_telefono & "')"
        txt_telefono.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_telefono & "')"
        txt_telefono.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_telefono.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_fax.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_fax & "')"
        txt_fax.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_fax & "')"
        txt_fax.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_fax.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_email.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_email & "')"
        txt_email.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_email & "')"
        txt_email.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_email.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_direccionUbicacion.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_direccionubicacion & "')"
        txt_direccionUbicacion.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_direccionubicacion & "')"
        txt_direccionUbicacion.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_direccionUbicacion.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"


        ' Same four-handler pattern as the other text boxes; the two blank lines above do not
        ' separate anything different.
        txt_duracionEstimada.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_duracionestimada & "')"
        txt_duracionEstimada.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_duracionestimada & "')"
        txt_duracionEstimada.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_duracionEstimada.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        ' Date pickers follow the property-based pattern: the text is set through TextoBocadillo,
        ' and the picker owns the client wiring.
        fec_fechaGarantia_ff.TextoBocadillo = Resources.res_campoAyuda.doc_documento_ot_fechagarantia_ff
        fec_fechaCompromiso_fh.TextoBocadillo = Resources.res_campoAyuda.doc_documento_ot_fechacompromiso_fh

        txt_trabajos.TextoBocadillo = Resources.res_campoAyuda.doc_documento_ot_trabajos
        txt_recomendaciones.TextoBocadillo = Resources.res_campoAyuda.doc_documento_ot_recomendaciones
        txt_compromisos.TextoBocadillo = Resources.res_campoAyuda.doc_documento_ot_compromisos

        txt_reclamacionFabrica.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_reclamacionfabrica & "')"
        txt_reclamacionFabrica.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_reclamacionfabrica & "')"
        txt_reclamacionFabrica.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_reclamacionFabrica.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_porcentajeCliente.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_porcentajecliente & "')"
        txt_porcentajeCliente.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_porcentajecliente & "')"
        txt_porcentajeCliente.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_porcentajeCliente.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_porcentajeDistribuidor.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_porcentajedistribuidor & "')"
        txt_porcentajeDistribuidor.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_porcentajedistribuidor & "')"
        txt_porcentajeDistribuidor.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_porcentajeDistribuidor.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_porcentajeFabricante.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_porcentajefabricante & "')"
        txt_porcentajeFabricante.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_porcentajefabricante & "')"
        txt_porcentajeFabricante.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_porcentajeFabricante.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        ' Same mouseover/mouseout handling as rbl_enTaller, so a click on an option of this list
        ' does not immediately close its own bubble.
        rbl_segunTempario.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_seguntempario & "')"
        rbl_segunTempario.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_seguntempario & "')"
        rbl_segunTempario.Attributes.Item("onmouseover") = "document.onmousedown = null;"
        rbl_segunTempario.Attributes.Item("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        rbl_distribuyeCentros.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_distribuyecentros & "')"
        rbl_distribuyeCentros.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_distribuyecentros & "')"
        rbl_distribuyeCentros.Attributes.Item("onmouseover") = "document.onmousedown = null;"
        rbl_distribuyeCentros.Attributes.Item("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        ' Lookup controls use the lowercase textoBocadillo property; the keys with the
        ' doc_documento_ot_id_ prefix name the foreign-key fields these lookups select.
        bus_tipoServicio.textoBocadillo = Resources.res_campoAyuda.doc_documento_ot_id_tiposervicio
        bus_equipo.textoBocadillo = Resources.res_campoAyuda.doc_documento_ot_id_equipo
        bus_usuario_coordinador.textoBocadillo = Resources.res_campoAyuda.doc_documento_ot_id_usuario_coordinador
        bus_motivoCancelacion.textoBocadillo = Resources.res_campoAyuda.doc_documento_ot_id_motivocancelacion
        bus_sucursal.textoBocadillo = Resources.res_campoAyuda.doc_documento_ot_id_sucursal
        bus_sistema.textoBocadillo = Resources.res_campoAyuda.doc_documento_ot_id_sistema
        bus_departamentoSolicitud.textoBocadillo = Resources.res_campoAyuda.doc_documento_ot_id_departamentosolicitud
        bus_contrato.textoBocadillo = Resources.res_campoAyuda.doc_documento_ot_id_contrato

        ' The code, number and prefix boxes use keys with the doc_documento_ prefix rather than
        ' doc_documento_ot_, unlike the fields above.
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

        fec_fecha_fh.TextoBocadillo = Resources.res_campoAyuda.doc_documento_fecha_fh
        fec_fechaSugerida_fh.TextoBocadillo = Resources.res_campoAyuda.doc_documento_fechasugerida_fh
        fec_fechaCierre_ff.TextoBocadillo = Resources.res_campoAyuda.doc_documento_fechacierre_ff
        fec_fechaLimite_fh.TextoBocadillo = Resources.res_campoAyuda.doc_documento_fechalimite_fh
        bus_subtipoDocumento.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_subtipodocumento

        ' The client and supplier lookups both carry help here. The plain bus_tercero lookup gets
        ' none from this method, although quitarToolTipAyuda clears it.
        bus_tercero_cliente.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_tercero_cliente
        bus_tercero_proveedor.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_tercero_proveedor

        bus_prioridadDocumento.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_prioridaddocumento

        bus_zona.textoBocadillo = Resources.res_campoAyuda.doc_documento_ot_id_zona

        ' The taxonomy help is read at run time by resource file name and key string through
        ' web.f_str_textoDesdeArchivoRecurso, not through the strongly typed Resources class that
        ' every other line here uses.
        tax_taxonomia.textoBocadillo = web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "taxonomia")
    End Sub

    ''' <summary>
    ''' Counterpart of establecerToolTipAyuda. Only onclick and onfocus are emptied, so no bubble
    ''' can be opened. The onblur, onkeypress, onmouseover and onmouseout handlers stay attached;
    ''' they only hide the bubble or restore the document-level hide handler.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        txt_documento_ot.Attributes.Item("onclick") = ""
        txt_documento_ot.Attributes.Item("onfocus") = ""

        ' Property-based controls are cleared by giving them an empty help text rather than by
        ' removing attributes.
        txt_motivoServicio.TextoBocadillo = ""

        rbl_enTaller.Attributes.Item("onclick") = ""
        rbl_enTaller.Attributes.Item("onfocus") = ""

        txt_diagnosticoInicial.TextoBocadillo = ""

        txt_contacto.Attributes.Item("onclick") = ""
        txt_contacto.Attributes.Item("onfocus") = ""

        txt_cargo.Attributes.Item("onclick") = ""
        txt_cargo.Attributes.Item("onfocus") = ""

        txt_telefono.Attributes.Item("onclick") = ""
        txt_telefono.Attributes.Item("onfocus") = ""

        txt_fax.Attributes.Item("onclick") = ""
        txt_fax.Attributes.Item("onfocus") = ""

        txt_email.Attributes.Item("onclick") = ""
        txt_email.Attributes.Item("onfocus") = ""

        txt_direccionUbicacion.Attributes.Item("onclick") = ""
        txt_direccionUbicacion.Attributes.Item("onfocus") = ""

        txt_duracionEstimada.Attributes.Item("onclick") = ""
        txt_duracionEstimada.Attributes.Item("onfocus") = ""

        ' These two comment boxes are emptied here, but the setter above never gives them any help
        ' text.
        txt_ComentarioCancelada.TextoBocadillo = ""
        txt_Comentarios.TextoBocadillo = ""

        fec_fechaGarantia_ff.TextoBocadillo = ""
        fec_fechaCompromiso_fh.TextoBocadillo = ""

        txt_trabajos.TextoBocadillo = ""
        txt_recomendaciones.TextoBocadillo = ""
        txt_compromisos.TextoBocadillo = ""

        txt_reclamacionFabrica.Attributes.Item("onclick") = ""
        txt_reclamacionFabrica.Attributes.Item("onfocus") = ""

        txt_porcentajeCliente.Attributes.Item("onclick") = ""
        txt_porcentajeCliente.Attributes.Item("onfocus") = ""

        txt_porcentajeDistribuidor.Attributes.Item("onclick") = ""
        txt_porcentajeDistribuidor.Attributes.Item("onfocus") = ""

        txt_porcentajeFabricante.Attributes.Item("onclick") = ""
        txt_porcentajeFabricante.Attributes.Item("onfocus") = ""

        rbl_segunTempario.Attributes.Item("onclick") = ""
        rbl_segunTempario.Attributes.Item("onfocus") = ""

        rbl_distribuyeCentros.Attributes.Item("onclick") = ""
        rbl_distribuyeCentros.Attributes.Item("onfocus") = ""

        ' bus_tercero is cleared in this list, but the setter only sets bus_tercero_cliente and
        ' bus_tercero_proveedor.
        bus_tipoServicio.textoBocadillo = ""
        bus_equipo.textoBocadillo = ""
        bus_usuario_coordinador.textoBocadillo = ""
        bus_motivoCancelacion.textoBocadillo = ""
        bus_tercero.textoBocadillo = ""
        bus_sucursal.textoBocadillo = ""
        bus_sistema.textoBocadillo = ""
        bus_departamentoSolicitud.textoBocadillo = ""
        bus_contrato.textoBocadillo = ""

        txt_documento_codigo.Attributes.Item("onclick") = ""
        txt_documento_codigo.Attributes.Item("onfocus") = ""

        txt_documento_numero.Attributes.Item("onclick") = ""
        txt_documento_numero.Attributes.Item("onfocus") = ""

        txt_prefijo.Attributes.Item("onclick") = ""
        txt_prefijo.Attributes.Item("onfocus") = ""

        fec_fecha_fh.TextoBocadillo = ""
        fec_fechaSugerida_fh.TextoBocadillo = ""
        fec_fechaCierre_ff.TextoBocadillo = ""
        fec_fechaLimite_fh.TextoBocadillo = ""
        bus_subtipoDocumento.textoBocadillo = ""
        bus_tercero_cliente.textoBocadillo = ""
        bus_tercero_proveedor.textoBocadillo = ""
        bus_prioridadDocumento.textoBocadillo = ""
        bus_zona.textoBocadillo = ""

        tax_taxonomia.textoBocadillo = ""
    End Sub


    ''' <summary>
    ''' Puts the form into search mode. Each range-searchable field has a second control with the
    ''' _bus suffix, and that control is shown here. The two labels around each pair receive the
    ''' resource texts desde and a, so the original control and its _bus twin read as a from/to
    ''' range, for example fec_fecha_fh with fec_fecha_fh_bus.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()
        ' For the document number, only the label texts are set and the labels' Visible is never
        ' touched. s_ocultarControlesBusqueda blanks these texts instead of hiding them, so for
        ' this field the text alone decides whether a label shows.
        lbl_documento_numero_busDesde.Text = Resources.res_controles.desde
        lbl_documento_numero_busA.Text = Resources.res_controles.a
        txt_documento_numero_bus.Visible = True

        lbl_duracionEstimada_busDesde.Text = Resources.res_controles.desde
        lbl_duracionEstimada_busA.Text = Resources.res_controles.a
        lbl_duracionEstimada_busDesde.Visible = True
        lbl_duracionEstimada_busA.Visible = True
        txt_duracionEstimada_bus.Visible = True

        lbl_fechaGarantia_ff_busDesde.Text = Resources.res_controles.desde
        lbl_fechaGarantia_ff_busA.Text = Resources.res_controles.a
        lbl_fechaGarantia_ff_busDesde.Visible = True
        lbl_fechaGarantia_ff_busA.Visible = True
        fec_fechaGarantia_ff_bus.Visible = True

        lbl_fechaCompromiso_fh_busDesde.Text = Resources.res_controles.desde
        lbl_fechaCompromiso_fh_busA.Text = Resources.res_controles.a
        lbl_fechaCompromiso_fh_busDesde.Visible = True
        lbl_fechaCompromiso_fh_busA.Visible = True
        fec_fechaCompromiso_fh_bus.Visible = True

        lbl_porcentajeCliente_busDesde.Text = Resources.res_controles.desde
        lbl_porcentajeCliente_busA.Text = Resources.res_controles.a
        lbl_porcentajeCliente_busDesde.Visible = True
        lbl_porcentajeCliente_busA.Visible = True
        txt_porcentajeCliente_bus.Visible = True

        lbl_porcentajeDistribuidor_busDesde.Text = Resources.res_controles.desde
        lbl_porcentajeDistribuidor_busA.Text = Resources.res_controles.a
        lbl_porcentajeDistribuidor_busDesde.Visible = True
        lbl_porcentajeDistribuidor_busA.Visible = True
        txt_porcentajeDistribuidor_bus.Visible = True

        lbl_porcentajeFabricante_busDesde.Text = Resources.res_controles.desde
        lbl_porcentajeFabricante_busA.Text = Resources.res_controles.a
        lbl_porcentajeFabricante_busDesde.Visible = True
        lbl_porcentajeFabricante_busA.Visible = True
        txt_porcentajeFabricante_bus.Visible = True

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

        ' The date pickers are re-enabled for searching. s_ocultarControlesBusqueda disables only
        ' fec_fechaCierre_ff and fec_fechaLimite_fh, so fec_fecha_fh keeps whatever state it had
        ' before that call.
        fec_fecha_fh.a_bol_deshabilitar = False
        fec_fechaCierre_ff.a_bol_deshabilitar = False
        fec_fechaLimite_fh.a_bol_deshabilitar = False

        ' The prefix and number become editable so they can be typed as search criteria. The
        ' prefix is locked through a raw HTML readonly attribute, removed here and added back by
        ' s_ocultarControlesBusqueda. The number box uses the server ReadOnly property instead.
        txt_prefijo.Attributes.Remove("readonly")
        txt_documento_numero.ReadOnly = False
        ' The commitment date is no longer required, so a search can leave it blank.
        ' s_ocultarControlesBusqueda does not set this flag back to true.
        fec_fechaCompromiso_fh.a_bln_obligatorio = False
    End Sub


    ''' <summary>
    ''' Reverses s_mostrarControlesBusqueda for edit or entry mode: the _bus controls and their
    ''' labels are hidden, and the document-number labels are blanked instead.
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()
        txt_documento_numero_bus.Visible = False
        lbl_documento_numero_busDesde.Text = ""
        lbl_documento_numero_busA.Text = ""
        lbl_duracionEstimada_busDesde.Visible = False
        lbl_duracionEstimada_busA.Visible = False
        txt_duracionEstimada_bus.Visible = False
        lbl_fechaGarantia_ff_busDesde.Visible = False
        lbl_fechaGarantia_ff_busA.Visible = False
        fec_fechaGarantia_ff_bus.Visible = False
        lbl_fechaCompromiso_fh_busDesde.Visible = False
        lbl_fechaCompromiso_fh_busA.Visible = False
        fec_fechaCompromiso_fh_bus.Visible = False
        lbl_porcentajeCliente_busDesde.Visible = False
        lbl_porcentajeCliente_busA.Visible = False
        txt_porcentajeCliente_bus.Visible = False
        lbl_porcentajeDistribuidor_busDesde.Visible = False
        lbl_porcentajeDistribuidor_busA.Visible = False
        txt_porcentajeDistribuidor_bus.Visible = False
        lbl_porcentajeFabricante_busDesde.Visible = False
        lbl_porcentajeFabricante_busA.Visible = False
        txt_porcentajeFabricante_bus.Visible = False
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
        ' Outside search mode, the closing and limit dates are disabled and the prefix and number
        ' boxes are locked. Those values are then only changed by code, not typed by the user.
        fec_fechaCierre_ff.a_bol_deshabilitar = True
        fec_fechaLimite_fh.a_bol_deshabilitar = True
        ' The attribute is added back with the value readonly, which matches the attribute that
        ' s_mostrarControlesBusqueda removes by name.
        txt_prefijo.Attributes.Add("readonly", "readonly")
        txt_documento_numero.ReadOnly = True
    End Sub

    ''' <summary>
    ''' Copies a third party's contact data into the contact, email, fax, phone and address inputs.
    ''' The cargo (position) field is not copied from this object.
    ''' </summary>
    Public Sub s_llenarcontroles(ByVal p_obj As samm_datos.ter_tercero)
        With p_obj
            txt_contacto.Text = .a_str_contacto
            txt_email.Text = .a_str_email
            txt_fax.Text = .a_str_fax
            txt_telefono.Text = .a_str_telefono
            txt_direccionUbicacion.Texto = .a_str_direccion

        End With

        ' Fallback when the third party has no contact name. The code reads ter_contacto rows
        ' filtered by the client currently selected in bus_tercero_cliente, so that lookup must
        ' already hold the client id before this overload runs. For example, a selected value of
        ' 57 gives the filter "(seg_usuario_id_perfil=3 or id_usuario=0) and id_tercero=57". The
        ' last argument is the value returned by web.f_str_empresaActual for the ter_contacto
        ' table.
        If txt_contacto.Text = "" Then
            Dim oDT As DataTable = samm_datos.ter_contacto.f_dttter_contactos("(seg_usuario_id_perfil=3 or id_usuario=0) and id_tercero=" & Me.bus_tercero_cliente.ValorSeleccionado, "", "", web.f_str_empresaActual("ter_contacto"))

            ' Only the first row is used, and the sort argument passed above is empty. When a row
            ' exists, it overwrites all six fields, including cargo and any values copied from the
            ' third party. When no row exists, the values copied above stay as they are.
            If oDT.Rows.Count > 0 Then
                txt_contacto.Text = Convert.ToString(oDT.Rows(0)("contacto"))
                txt_direccionUbicacion.Texto = Convert.ToString(oDT.Rows(0)("direccion"))
                txt_telefono.Text = Convert.ToString(oDT.Rows(0)("telefono"))
                txt_fax.Text = Convert.ToString(oDT.Rows(0)("fax"))
                txt_email.Text = Convert.ToString(oDT.Rows(0)("email"))
                txt_cargo.Text = Convert.ToString(oDT.Rows(0)("cargo"))
            End If
        End If
    End Sub

    ''' <summary>
    ''' The branch overload always replaces the client selection with the branch's third party. It
    ''' then overwrites email, fax, phone and address. Contact name and cargo are left untouched.
    ''' </summary>
    Public Sub s_llenarcontroles(ByVal p_obj As samm_datos.ter_sucursal)
        With p_obj
            bus_tercero_cliente.ValorSeleccionado = p_obj.a_int_id_tercero
            ' A zone already chosen is kept, and the branch's zone is used only when the lookup
            ' holds -1. The equipment overload tests its lookups against -1 in the same way.
            If bus_zona.ValorSeleccionado = -1 Then
                bus_zona.ValorSeleccionado = .a_int_id_zona
            End If
            txt_email.Text = .a_str_Email
            txt_fax.Text = .a_str_Fax
            txt_telefono.Text = .a_str_telefono
            txt_direccionUbicacion.Texto = .a_str_Direccion
        End With
    End Sub

    ''' <summary>
    ''' The equipment overload fills the branch, client, system and supplier lookups only when they
    ''' are empty. The zone is the exception: whenever the equipment's zone id is positive, it
    ''' replaces any earlier choice.
    ''' </summary>
    Public Sub s_llenarcontroles(ByVal p_obj As samm_datos.equ_equipo)
        With p_obj
            ' The branch test is <= 0, while the client, system and supplier tests compare to -1
            ' exactly. A branch value of 0 is therefore replaced, but 0 in those other lookups is
            ' kept.
            If bus_sucursal.ValorSeleccionado <= 0 Then
                bus_sucursal.ValorSeleccionado = .a_int_id_sucursal
            End If

            If bus_tercero_cliente.ValorSeleccionado = -1 Then
                bus_tercero_cliente.ValorSeleccionado = .a_int_id_tercero
            End If
            If bus_sistema.ValorSeleccionado = -1 Then
                bus_sistema.ValorSeleccionado = .a_int_id_sistema
            End If
            If bus_tercero_proveedor.ValorSeleccionado = -1 Then
                ' The supplier is not read from a field. It comes from
                ' samm_logica.Equipo.f_int_terceroServicio, which receives the whole equipment
                ' object.
                bus_tercero_proveedor.ValorSeleccionado = samm_logica.Equipo.f_int_terceroServicio(p_obj)
            End If

            If .a_int_id_zona > 0 Then
                bus_zona.ValorSeleccionado = .a_int_id_zona
            End If

            ' Phone, contact name and address are always overwritten from the equipment's own
            ' contact fields. Fax, email and cargo keep their previous values.
            txt_telefono.Text = .a_str_telefonoContacto
            txt_contacto.Text = .a_str_nombreContacto
            txt_direccionUbicacion.Texto = .a_str_ubicacion
        End With
    End Sub

    ''' <summary>
    ''' The contact overload overwrites all six contact inputs, cargo included, and changes no
    ''' lookup selection.
    ''' </summary>
    Public Sub s_llenarcontroles(ByVal p_obj As samm_datos.ter_contacto)
        With p_obj

                txt_telefono.Text = .a_str_telefono
                txt_contacto.Text = .a_str_contacto
                txt_cargo.Text = .a_str_cargo
                txt_fax.Text = .a_str_Fax
                txt_email.Text = .a_str_Email
                txt_direccionUbicacion.Texto = .a_str_Direccion

        End With

    End Sub


    ''' <summary>
    ''' Rebuilds the document's a_str_documento text through samm_logica.Documento.f_str_CMM,
    ''' passing the document id and the name of the e_actualizacion enum member (ToString gives its
    ''' identifier). It then saves the document with f_strActualizar. The save result is appended to
    ''' t_str_error with +=, so the caller can collect messages from several calls in one string.
    ''' </summary>
    Public Sub s_almacenarCMM(ByRef t_obj_doc_documento As samm_datos.doc_documento, ByRef t_str_error As String)

        t_obj_doc_documento.a_str_documento = samm_logica.Documento.f_str_CMM(t_obj_doc_documento.a_int_id, samm_logica.enu_cmm_procedimiento.e_actualizacion.ToString)
        t_str_error += t_obj_doc_documento.f_strActualizar()

    End Sub

    ''' <summary>
    ''' Evento utilizado para filtrar la lista de sistemas en la selección de equipo
    ''' </summary>
    Public Sub s_filtrarSistema(ByVal p_obj As samm_datos.equ_equipo)
        ' The filter is a condition string that keeps only the system ids linked, with active=1,
        ' to this equipment's catalogue and version in [cat_sistema_catalogo.equipo]. The brackets
        ' are needed because the table and column names contain dots. For example, catalogue 4 and
        ' version 9 give "id in (select id_sistema from [cat_sistema_catalogo.equipo] where
        ' active=1 and [id_catalogo.equipo]=4 and id_versionEquipo=9)".
        bus_sistema.a_str_filtroTemporal = "id in (select id_sistema from [cat_sistema_catalogo.equipo] where active=1 and " &
                   "[id_catalogo.equipo]=" & p_obj.a_int_id_catalogo_equipo & " and " &
                   "id_versionEquipo=" & p_obj.a_int_id_versionEquipo & ")"

        ' The lookup is rebound immediately so its list reflects the new filter; without this
        ' call, the items bound earlier would remain.
        bus_sistema.s_enlazar()
    End Sub

    ''' <summary>
    ''' Turns off the edit-time behaviour of these controls. The listed lookups, dates and the
    ''' taxonomy control stop being required. The service-type lookup no longer posts back. The
    ''' subtype and priority lookups get empty client-id values for the prefix and time-limit text
    ''' boxes they were pointed at.
    ''' </summary>
    Private Sub s_quitarPropiedadesEdicion()
        bus_subtipoDocumento.a_bln_obligatorio = False

        fec_fecha_fh.a_bln_obligatorio = False
        fec_fechaSugerida_fh.a_bln_obligatorio = False
        fec_fechaLimite_fh.a_bln_obligatorio = False
        fec_fechaCompromiso_fh.a_bln_obligatorio = False
        bus_departamentoSolicitud.a_bln_obligatorio = False
        bus_sucursal.a_bln_obligatorio = False
        bus_tipoServicio.a_bln_obligatorio = False
        bus_zona.a_bln_obligatorio = False

        bus_tipoServicio.a_bol_postBack = False
        bus_subtipoDocumento.a_str_clientIDTxtPrefijo = ""

        bus_prioridadDocumento.a_str_clientIDTxtHoraLimite = ""

        tax_taxonomia.a_bln_obligatorio = False
    End Sub

End Class
End Namespace
