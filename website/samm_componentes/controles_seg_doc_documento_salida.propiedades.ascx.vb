' Code-behind for a web user control that edits an outgoing document record, with its amounts,
' dates and several lookup controls. One pair of methods adds or removes the pop-up help texts on
' the fields. A second pair shows or hides the "from"/"to" twin inputs used for range searches. A
' third pair locks the form for editing or unlocks it, and filters the subtype lookup by the
' current role's permissions. Event handlers chain the lookups: picking a subtype sets the prefix
' and narrows the priorities, and picking a priority on a new form computes the limit date. All of
' them share state held by the base form class: a_int_idRegistroSeleccionado,
' a_enu_estadoFormulario and paramModulo.tipoDocumento.
Imports System.Web.UI

Namespace samm_componentes
Partial Class controles_seg_doc_documento_salida
    Inherits website.samm_web.formularioASCX

#Region "Metodos"

    ''' <summary>
    ''' Plain text boxes get four client attributes each. onclick and onfocus call
    ''' s_mostrarBocadillo with the field's help text from the res_campoAyuda resources, and onblur
    ''' and onkeypress hide the 'tbl_bocadillo' element, so the balloon closes as soon as the user
    ''' leaves the field or starts typing. Composite controls (observations, date pickers, lookups)
    ''' take the same text through their own TextoBocadillo/textoBocadillo property instead of raw
    ''' attributes.
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        Me.txt_documento_salida.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_salida_documento_salida & "')"
        Me.txt_documento_salida.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_salida_documento_salida & "')"
        Me.txt_documento_salida.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_documento_salida.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_telefonoEntrega.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_salida_telefonoentrega & "')"
        Me.txt_telefonoEntrega.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_salida_telefonoentrega & "')"
        Me.txt_telefonoEntrega.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_telefonoEntrega.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_direccionEntrega.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_salida_direccionentrega & "')"
        Me.txt_direccionEntrega.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_salida_direccionentrega & "')"
        Me.txt_direccionEntrega.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_direccionEntrega.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_asunto.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_salida_asunto & "')"
        Me.txt_asunto.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_salida_asunto & "')"
        Me.txt_asunto.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_asunto.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        ' txt_observaciones is a composite control, so the help text goes through its property and
        ' not through the onclick/onfocus pair used for the text boxes above.
        Me.txt_observaciones.TextoBocadillo = Resources.res_campoAyuda.doc_documento_salida_observaciones
        Me.txt_solicitante.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_salida_solicitante & "')"
        Me.txt_solicitante.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_salida_solicitante & "')"
        Me.txt_solicitante.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_solicitante.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        Me.bus_usuario_recibe.textoBocadillo = Resources.res_campoAyuda.doc_documento_salida_id_usuario_recibe
        Me.bus_tercero_transportador.textoBocadillo = Resources.res_campoAyuda.doc_documento_salida_id_tercero_transportador
        Me.bus_sucursal.textoBocadillo = Resources.res_campoAyuda.doc_documento_salida_id_sucursal
        ' From here on the fields and resource keys belong to the general document
        ' (doc_documento_*) and not to the outgoing-document part (doc_documento_salida_*).
        Me.txt_documento_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_documento_codigo & "')"
        Me.txt_documento_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_documento_codigo & "')"
        Me.txt_documento_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_documento_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_documento_numero.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_documento_numero & "')"
        Me.txt_documento_numero.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_documento_numero & "')"
        Me.txt_documento_numero.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_documento_numero.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_prefijo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_prefijo & "')"
        Me.txt_prefijo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_prefijo & "')"
        Me.txt_prefijo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_prefijo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_subtotal.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_subtotal & "')"
        Me.txt_subtotal.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_subtotal & "')"
        Me.txt_subtotal.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_subtotal.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_descuento.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_descuento & "')"
        Me.txt_descuento.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_descuento & "')"
        Me.txt_descuento.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_descuento.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_iva.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_iva & "')"
        Me.txt_iva.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_iva & "')"
        Me.txt_iva.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_iva.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_total.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_total & "')"
        Me.txt_total.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_total & "')"
        Me.txt_total.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_total.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_costo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_costo & "')"
        Me.txt_costo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_costo & "')"
        Me.txt_costo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_costo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_rentabilidad.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_rentabilidad & "')"
        Me.txt_rentabilidad.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_rentabilidad & "')"
        Me.txt_rentabilidad.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_rentabilidad.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_trm.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_trm & "')"
        Me.txt_trm.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_trm & "')"
        Me.txt_trm.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_trm.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        ' The date pickers and the lookups below render their own help balloon from the text given
        ' here.
        Me.fec_fecha_fh.TextoBocadillo = Resources.res_campoAyuda.doc_documento_fecha_fh
        Me.fec_fechaSugerida_fh.TextoBocadillo = Resources.res_campoAyuda.doc_documento_fechasugerida_fh
        Me.fec_fechaCierre_ff.TextoBocadillo = Resources.res_campoAyuda.doc_documento_fechacierre_ff
        Me.fec_fechaLimite_fh.TextoBocadillo = Resources.res_campoAyuda.doc_documento_fechalimite_fh
        Me.bus_subtipoDocumento.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_subtipodocumento
        Me.bus_tercero_cliente.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_tercero_cliente
        Me.bus_documento.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_documento
        Me.bus_tercero_proveedor.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_tercero_proveedor
        Me.bus_prioridadDocumento.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_prioridaddocumento
        Me.bus_moneda.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_moneda
        Me.bus_estadoTipoDocumento.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_estadotipodocumento
        Me.bus_motivoestado.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_motivoestado
    End Sub

    ''' <summary>
    ''' Reverses establecerToolTipAyuda, but only partly: just onclick and onfocus are blanked on
    ''' the text boxes. The onblur and onkeypress hide handlers stay, so these fields can still
    ''' close an open balloon but no longer open one through these attributes. Composite controls
    ''' get an empty help text.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        Me.txt_documento_salida.Attributes("onclick") = ""
        Me.txt_documento_salida.Attributes("onfocus") = ""
        Me.txt_telefonoEntrega.Attributes("onclick") = ""
        Me.txt_telefonoEntrega.Attributes("onfocus") = ""
        Me.txt_direccionEntrega.Attributes("onclick") = ""
        Me.txt_direccionEntrega.Attributes("onfocus") = ""
        Me.txt_asunto.Attributes("onclick") = ""
        Me.txt_asunto.Attributes("onfocus") = ""
        Me.txt_observaciones.TextoBocadillo = ""
        Me.txt_solicitante.Attributes("onclick") = ""
        Me.txt_solicitante.Attributes("onfocus") = ""
        Me.bus_usuario_recibe.textoBocadillo = ""
        Me.bus_tercero_transportador.textoBocadillo = ""
        Me.bus_sucursal.textoBocadillo = ""
        Me.txt_documento_codigo.Attributes("onclick") = ""
        Me.txt_documento_codigo.Attributes("onfocus") = ""
        Me.txt_documento_numero.Attributes("onclick") = ""
        Me.txt_documento_numero.Attributes("onfocus") = ""
        Me.txt_prefijo.Attributes("onclick") = ""
        Me.txt_prefijo.Attributes("onfocus") = ""
        Me.txt_subtotal.Attributes("onclick") = ""
        Me.txt_subtotal.Attributes("onfocus") = ""
        Me.txt_descuento.Attributes("onclick") = ""
        Me.txt_descuento.Attributes("onfocus") = ""
        Me.txt_iva.Attributes("onclick") = ""
        Me.txt_iva.Attributes("onfocus") = ""
        Me.txt_total.Attributes("onclick") = ""
        Me.txt_total.Attributes("onfocus") = ""
        Me.txt_costo.Attributes("onclick") = ""
        Me.txt_costo.Attributes("onfocus") = ""
        Me.txt_rentabilidad.Attributes("onclick") = ""
        Me.txt_rentabilidad.Attributes("onfocus") = ""
        Me.txt_trm.Attributes("onclick") = ""
        Me.txt_trm.Attributes("onfocus") = ""
        Me.fec_fecha_fh.TextoBocadillo = ""
        Me.fec_fechaSugerida_fh.TextoBocadillo = ""
        Me.fec_fechaCierre_ff.TextoBocadillo = ""
        Me.fec_fechaLimite_fh.TextoBocadillo = ""
        Me.bus_subtipoDocumento.textoBocadillo = ""
        Me.bus_tercero_cliente.textoBocadillo = ""
        Me.bus_documento.textoBocadillo = ""
        Me.bus_tercero_proveedor.textoBocadillo = ""
        Me.bus_prioridadDocumento.textoBocadillo = ""
        Me.bus_moneda.textoBocadillo = ""
        Me.bus_estadoTipoDocumento.textoBocadillo = ""
        Me.bus_motivoestado.textoBocadillo = ""
    End Sub

    ''' <summary>
    ''' Turns each range-searchable field into a from/to pair. The regular control acts as the lower
    ''' bound, its "_bus" twin becomes visible as the upper bound, and the two labels get the
    ''' localized "desde"/"a" texts from res_controles. Date pickers that are normally locked in
    ''' edit mode are enabled so they can hold search bounds.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()
        ' For the document number only the label texts are set and their Visible flag is never
        ' touched; s_ocultarControlesBusqueda hides them by blanking the text instead.
        Me.lbl_documento_numero_busDesde.Text = Resources.res_controles.desde
        Me.lbl_documento_numero_busA.Text = Resources.res_controles.a
        Me.txt_documento_numero_bus.Visible = True
        Me.lbl_subtotal_busDesde.Text = Resources.res_controles.desde
        Me.lbl_subtotal_busA.Text = Resources.res_controles.a
        Me.lbl_subtotal_busDesde.Visible = True
        Me.lbl_subtotal_busA.Visible = True
        Me.txt_subtotal_bus.Visible = True
        Me.lbl_descuento_busDesde.Text = Resources.res_controles.desde
        Me.lbl_descuento_busA.Text = Resources.res_controles.a
        Me.lbl_descuento_busDesde.Visible = True
        Me.lbl_descuento_busA.Visible = True
        Me.txt_descuento_bus.Visible = True
        Me.lbl_iva_busDesde.Text = Resources.res_controles.desde
        Me.lbl_iva_busA.Text = Resources.res_controles.a
        Me.lbl_iva_busDesde.Visible = True
        Me.lbl_iva_busA.Visible = True
        Me.txt_iva_bus.Visible = True
        Me.lbl_total_busDesde.Text = Resources.res_controles.desde
        Me.lbl_total_busA.Text = Resources.res_controles.a
        Me.lbl_total_busDesde.Visible = True
        Me.lbl_total_busA.Visible = True
        Me.txt_total_bus.Visible = True
        Me.lbl_costo_busDesde.Text = Resources.res_controles.desde
        Me.lbl_costo_busA.Text = Resources.res_controles.a
        Me.lbl_costo_busDesde.Visible = True
        Me.lbl_costo_busA.Visible = True
        Me.txt_costo_bus.Visible = True
        Me.lbl_rentabilidad_busDesde.Text = Resources.res_controles.desde
        Me.lbl_rentabilidad_busA.Text = Resources.res_controles.a
        Me.lbl_rentabilidad_busDesde.Visible = True
        Me.lbl_rentabilidad_busA.Visible = True
        Me.txt_rentabilidad_bus.Visible = True
        Me.lbl_trm_busDesde.Text = Resources.res_controles.desde
        Me.lbl_trm_busA.Text = Resources.res_controles.a
        Me.lbl_trm_busDesde.Visible = True
        Me.lbl_trm_busA.Visible = True
        Me.txt_trm_bus.Visible = True
        Me.lbl_fecha_fh_busDesde.Text = Resources.res_controles.desde
        Me.lbl_fecha_fh_busA.Text = Resources.res_controles.a
        Me.lbl_fecha_fh_busDesde.Visible = True
        Me.lbl_fecha_fh_busA.Visible = True
        Me.fec_fecha_fh_bus.Visible = True
        ' The main date picker is enabled for search here. The hide routine does not reset it, so
        ' its locked or unlocked state afterwards comes from s_controlesEdicion.
        Me.fec_fecha_fh.a_bol_deshabilitar = False
        Me.lbl_fechaSugerida_fh_busDesde.Text = Resources.res_controles.desde
        Me.lbl_fechaSugerida_fh_busA.Text = Resources.res_controles.a
        Me.lbl_fechaSugerida_fh_busDesde.Visible = True
        Me.lbl_fechaSugerida_fh_busA.Visible = True
        Me.fec_fechaSugerida_fh_bus.Visible = True
        Me.lbl_fechaCierre_ff_busDesde.Text = Resources.res_controles.desde
        Me.lbl_fechaCierre_ff_busA.Text = Resources.res_controles.a
        Me.lbl_fechaCierre_ff_busDesde.Visible = True
        Me.lbl_fechaCierre_ff_busA.Visible = True
        Me.fec_fechaCierre_ff_bus.Visible = True
        Me.lbl_fechaLimite_fh_busDesde.Text = Resources.res_controles.desde
        Me.lbl_fechaLimite_fh_busA.Text = Resources.res_controles.a
        Me.lbl_fechaLimite_fh_busDesde.Visible = True
        Me.lbl_fechaLimite_fh_busA.Visible = True
        Me.fec_fechaLimite_fh_bus.Visible = True
        ' The HTML readonly attribute is added directly. It is separate from the server ReadOnly
        ' property, so the browser blocks typing in the prefix box whatever that property says.
        ' Both search routines add it.
        Me.txt_prefijo.Attributes.Add("readonly", "readonly")
        ' The closing and limit date pickers are unlocked only while searching;
        ' s_ocultarControlesBusqueda locks them again.
        Me.fec_fechaCierre_ff.a_bol_deshabilitar = False
        Me.fec_fechaLimite_fh.a_bol_deshabilitar = False
        Me.txt_documento_numero.ReadOnly = True
    End Sub

    ''' <summary>
    ''' Mirror of s_mostrarControlesBusqueda: each "_bus" upper-bound control and its labels are
    ''' hidden. The closing and limit date pickers are disabled again, and the prefix and number
    ''' boxes stay read-only.
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()
        Me.txt_documento_numero_bus.Visible = False
        ' The document-number labels are blanked, not hidden, matching how
        ' s_mostrarControlesBusqueda fills them without touching their visibility.
        Me.lbl_documento_numero_busDesde.Text = ""
        Me.lbl_documento_numero_busA.Text = ""
        Me.lbl_subtotal_busDesde.Visible = False
        Me.lbl_subtotal_busA.Visible = False
        Me.txt_subtotal_bus.Visible = False
        Me.lbl_descuento_busDesde.Visible = False
        Me.lbl_descuento_busA.Visible = False
        Me.txt_descuento_bus.Visible = False
        Me.lbl_iva_busDesde.Visible = False
        Me.lbl_iva_busA.Visible = False
        Me.txt_iva_bus.Visible = False
        Me.lbl_total_busDesde.Visible = False
        Me.lbl_total_busA.Visible = False
        Me.txt_total_bus.Visible = False
        Me.lbl_costo_busDesde.Visible = False
        Me.lbl_costo_busA.Visible = False
        Me.txt_costo_bus.Visible = False
        Me.lbl_rentabilidad_busDesde.Visible = False
        Me.lbl_rentabilidad_busA.Visible = False
        Me.txt_rentabilidad_bus.Visible = False
        Me.lbl_trm_busDesde.Visible = False
        Me.lbl_trm_busA.Visible = False
        Me.txt_trm_bus.Visible = False
        Me.lbl_fecha_fh_busDesde.Visible = False
        Me.lbl_fecha_fh_busA.Visible = False
        Me.fec_fecha_fh_bus.Visible = False
        Me.lbl_fechaSugerida_fh_busDesde.Visible = False
        Me.lbl_fechaSugerida_fh_busA.Visible = False
        Me.fec_fechaSugerida_fh_bus.Visible = False
        Me.lbl_fechaCierre_ff_busDesde.Visible = False
        Me.lbl_fechaCierre_ff_busA.Visible = False
        Me.fec_fechaCierre_ff_bus.Visible = False
        Me.lbl_fechaLimite_fh_busDesde.Visible = False
        Me.lbl_fechaLimite_fh_busA.Visible = False
        Me.fec_fechaLimite_fh_bus.Visible = False
        Me.txt_prefijo.Attributes.Add("readonly", "readonly")
        Me.fec_fechaCierre_ff.a_bol_deshabilitar = True
        Me.fec_fechaLimite_fh.a_bol_deshabilitar = True
        Me.txt_documento_numero.ReadOnly = True
    End Sub

    ''' <summary>
    ''' Undoes the locks applied by s_controlesEdicion: the amount, prefix and number boxes become
    ''' writable, the subtype, limit-date and suggested-date requirements are dropped, and the
    ''' client-side links from the lookups to the prefix and hour boxes are cleared. The subtype
    ''' filter is rebuilt the same way as in s_controlesEdicion.
    ''' </summary>
    Private Sub s_quitarPropiedadesEdicion()
        ' Checks for at least one active permission row for the current role on a subtype of this
        ' module's document type. If one exists, the lookup is limited to the subtypes granted to
        ' that role. Example: role 4 and document type 3 give "id_tipoDocumento=3 and id in
        ' (select id_subtipoDocumento from seg_perfil_subtipodocumento where id_perfil = 4 and
        ' active = 1) ". With no rows, every subtype of type 3 is offered.
        If capadatos.samm_datos.seg_perfil_subtipoDocumento.f_dttseg_perfil_subtipoDocumentos("active = 1 and id_perfil = " & samm_web.web.f_str_rolActual & " " & _
                                                                                               "and  id_subtipoDocumento in (select id from doc_subtipoDocumento where id_tipoDocumento = " & paramModulo.tipoDocumento & ")", _
                                                                                                "",
                                                                                                "",
                                                                                                samm_web.web.f_str_empresaActual).Rows.Count > 0 Then
            Me.bus_subtipoDocumento.a_str_filtros = "id_tipoDocumento=" & paramModulo.tipoDocumento & " and id in (select id_subtipoDocumento from seg_perfil_subtipodocumento " & _
                                                 "where id_perfil = " & samm_web.web.f_str_rolActual & " and active = 1) "
        Else
            Me.bus_subtipoDocumento.a_str_filtros = "id_tipoDocumento=" & paramModulo.tipoDocumento
        End If

        ' Selecting a subtype must post back so bus_subtipoDocumento_seleccionar can set the
        ' prefix and narrow the priorities.
        Me.bus_subtipoDocumento.a_bol_postBack = True

        ' With postback off, picking a priority does not reach bus_prioridadDocumento_seleccionar,
        ' so no limit date is computed in this state.
        Me.bus_prioridadDocumento.a_bol_postBack = False
        Me.bus_documento.a_bol_deshabilitar = False
        ' The currency lookup is reset to -1 here, while a new record in s_controlesEdicion starts
        ' it at 1.
        Me.bus_moneda.ValorSeleccionado = -1
        Me.bus_tercero_cliente.a_bol_postBack = True
        Me.bus_usuario_recibe.a_bol_deshabilitar = False
        ' The required flags set by s_controlesEdicion on the subtype and on the two dates are
        ' turned off, so validation in group "form" no longer demands them.
        Me.bus_subtipoDocumento.a_bln_obligatorio = False

        Me.fec_fechaLimite_fh.a_bln_obligatorio = False
        Me.fec_fechaSugerida_fh.a_bln_obligatorio = False

        Me.bus_tercero_transportador.a_bol_deshabilitar = False
        Me.bus_usuario_recibe.a_bol_deshabilitar = False

        ' These are the same boxes that s_controlesEdicion makes read-only, so the two methods
        ' must keep the same list.
        Me.txt_prefijo.ReadOnly = False
        Me.txt_documento_numero.ReadOnly = False
        Me.txt_subtotal.ReadOnly = False
        Me.txt_total.ReadOnly = False
        Me.txt_descuento.ReadOnly = False
        Me.txt_iva.ReadOnly = False
        Me.txt_costo.ReadOnly = False
        ' Clears the client IDs that s_controlesEdicion passes to the lookups, so they no longer
        ' point at the prefix or limit-hour boxes.
        Me.bus_subtipoDocumento.a_str_clientIDTxtPrefijo = ""
        Me.bus_prioridadDocumento.a_str_clientIDTxtHoraLimite = ""
    End Sub

    ''' <summary>
    ''' Prepares the form for data entry. The subtype and priority lookups are filtered and bound,
    ''' amounts, prefix and number become read-only, and the subtype plus the suggested and limit
    ''' dates become required in validation group "form". When no record is selected, the recipient,
    ''' requester, subtype, currency, date and prefix get defaults. The method ends by calling
    ''' s_habilitarCalculoFechaLimite.
    ''' </summary>
    Private Sub s_controlesEdicion()
        If capadatos.samm_datos.seg_perfil_subtipoDocumento.f_dttseg_perfil_subtipoDocumentos("active = 1 and id_perfil = " & samm_web.web.f_str_rolActual & " " & _
                                                                                               "and  id_subtipoDocumento in (select id from doc_subtipoDocumento where id_tipoDocumento = " & paramModulo.tipoDocumento & ")", _
                                                                                               "",
                                                                                               "",
                                                                                               samm_web.web.f_str_empresaActual).Rows.Count > 0 Then
            Me.bus_subtipoDocumento.a_str_filtros = "id_tipoDocumento=" & paramModulo.tipoDocumento & " and id in (select id_subtipoDocumento from seg_perfil_subtipodocumento " & _
                                                 "where id_perfil = " & samm_web.web.f_str_rolActual & " and active = 1) "
        Else
            Me.bus_subtipoDocumento.a_str_filtros = "id_tipoDocumento=" & paramModulo.tipoDocumento
        End If

        Me.bus_subtipoDocumento.a_bol_postBack = True

        ' Priorities are first limited to the module's document type.
        ' bus_subtipoDocumento_seleccionar can later narrow them further through
        ' a_str_filtroTemporal.
        Me.bus_prioridadDocumento.a_str_filtros = "id_tipoDocumento=" & paramModulo.tipoDocumento
        Me.bus_prioridadDocumento.a_bol_postBack = True
        Me.bus_documento.a_bol_deshabilitar = True
        Me.bus_tercero_cliente.a_bol_postBack = True
        ' The recipient lookup is disabled here and then enabled again further down. The later
        ' assignment wins, so the control ends up enabled.
        Me.bus_usuario_recibe.a_bol_deshabilitar = True

        ' The limit date is locked because it comes from the selected priority, through
        ' bus_prioridadDocumento_seleccionar, and is not typed in.
        Me.fec_fechaLimite_fh.a_str_grupoValidacion = "form"
        Me.fec_fechaLimite_fh.a_bol_deshabilitar = True

        Me.bus_sucursal.a_str_grupoValidacion = "form"

        Me.bus_tercero_transportador.a_str_grupoValidacion = "form"
        Me.bus_tercero_transportador.a_bol_deshabilitar = False

        Me.bus_usuario_recibe.a_str_grupoValidacion = "form"
        Me.bus_usuario_recibe.a_bol_deshabilitar = False

        ' Prefix, number and amount fields become read-only for entry. s_quitarPropiedadesEdicion
        ' makes the same fields writable again.
        Me.txt_prefijo.ReadOnly = True
        Me.txt_documento_numero.ReadOnly = True
        Me.txt_subtotal.ReadOnly = True
        Me.txt_total.ReadOnly = True
        Me.txt_descuento.ReadOnly = True
        Me.txt_iva.ReadOnly = True
        Me.txt_costo.ReadOnly = True

        ' With no selected record (id 0) the form starts from scratch. The current user becomes
        ' both the recipient and, by name, the requester.
        If a_int_idRegistroSeleccionado = 0 Then
            Me.bus_usuario_recibe.ValorSeleccionado = samm_web.web.f_int_usuarioActual()
            ' The user record is built with the current user id passed twice, and only its
            ' a_str_nombre is read.
            Me.txt_solicitante.Text = New capadatos.samm_datos.seg_usuario(samm_web.web.f_int_usuarioActual(), samm_web.web.f_int_usuarioActual()).a_str_nombre

            ' A non-empty "src" query-string value means the form is preloaded by s_precargarInfo;
            ' otherwise the default subtype is used.
            If Request.QueryString("src") <> "" Then
                s_precargarInfo()
            Else
                ' The hosting page must be a samm_web.FormularioDocumento, or CType throws
                ' InvalidCastException. The page supplies the default subtype for the module's
                ' document type.
                Me.bus_subtipoDocumento.ValorSeleccionado = CType(Me.Page, samm_web.FormularioDocumento).f_int_subtipoPredeterminado(paramModulo.tipoDocumento)


                ' A zero or negative default is normalized to 0, so no subtype is selected.
                If Me.bus_subtipoDocumento.ValorSeleccionado <= 0 Then
                    Me.bus_subtipoDocumento.ValorSeleccionado = 0
                    If bus_subtipoDocumento.TextoSeleccionado.Contains("#Modif#") Then

                        Me.bus_subtipoDocumento.ValorSeleccionado = 0

                    End If
                End If
            End If
            ' A new record starts with currency id 1 and the configured system date, and the main
            ' date stays editable.
            Me.bus_moneda.ValorSeleccionado = 1
            Me.fec_fecha_fh.FechaSeleccionada = samm_web.web.f_dta_fechaConfigurada()
            Me.fec_fecha_fh.a_bol_deshabilitar = False
            ' The temporary subtype filter is cleared so that only a_str_filtros, built above from
            ' the role permissions, limits the lookup.
            Me.bus_subtipoDocumento.a_str_filtroTemporal = ""
            Dim f As samm_web.FormularioDocumento = CType(Me.Page, samm_web.FormularioDocumento)
            ' Same prefix call as the subtype selection handler, so a default or preloaded subtype
            ' also fills the prefix box.
            f.s_setPrefijo(bus_subtipoDocumento, txt_prefijo, False, False)

        Else
            ' For an existing record the date lock depends on the form state: locked in Nuevo,
            ' editable in Modificar, and unchanged in any other state.
            If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Nuevo Then

                Me.fec_fecha_fh.a_bol_deshabilitar = True
            ElseIf a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Modificar Then
                Me.fec_fecha_fh.a_bol_deshabilitar = False
            End If

        End If
        ' The subtype is bound only after its filters and value are set, so s_enlazar loads the
        ' already filtered list.
        Me.bus_subtipoDocumento.a_str_grupoValidacion = "form"
        Me.bus_subtipoDocumento.a_bln_obligatorio = True
        Me.bus_subtipoDocumento.s_enlazar()

        Me.fec_fechaLimite_fh.a_str_grupoValidacion = "form"
        Me.fec_fechaLimite_fh.a_bln_obligatorio = True
        Me.fec_fechaSugerida_fh.a_str_grupoValidacion = "form"
        Me.fec_fechaSugerida_fh.a_bln_obligatorio = True

        ' The priority lookup is bound only after its document-type filter has been set above.
        Me.bus_prioridadDocumento.s_enlazar()
        ' Passes the prefix box's client ID to the subtype lookup for client-side use.
        ' s_quitarPropiedadesEdicion clears it again.
        Me.bus_subtipoDocumento.a_str_clientIDTxtPrefijo = Me.txt_prefijo.ClientID
        s_habilitarCalculoFechaLimite()
    End Sub

    'Validación para seleccionar una prioridad documento dependiendo del subtipodocumento seleccionado
    Protected Sub bus_subtipoDocumento_seleccionar(ByVal sender As Object, _
    ByVal e As System.EventArgs) Handles bus_subtipoDocumento.seleccionar
        ' The prefix is updated on every subtype selection, including a selection that is not a
        ' real subtype.
        Dim f As samm_web.FormularioDocumento = CType(Me.Page, samm_web.FormularioDocumento)
        f.s_setPrefijo(bus_subtipoDocumento, txt_prefijo, False, False)

        ' Only a real subtype narrows the priorities. If the subtype has no priority rows, the
        ' temporary filter is cleared. For example, rows with
        ' id_prioridadDocumento 2 and 5 give the filter " id in (2,5 )".
        If bus_subtipoDocumento.ValorSeleccionado > 0 Then
            ' The prioridadSubtipoDocumento rows for the chosen subtype, read in the current
            ' company, list the priority ids allowed for it.
            Dim dtt As DataTable = capadatos.samm_datos.doc_prioridadSubtipoDocumento.f_dttdoc_prioridadSubtipoDocumentos("id_subtipoDocumento = " & bus_subtipoDocumento.ValorSeleccionado, "", "", samm_web.web.f_str_empresaActual)


            If dtt.Rows.Count > 0 Then
                ' f_str_campoToComas joins the id_prioridadDocumento column values with the given
                ' separator to build the IN list.
                Me.bus_prioridadDocumento.a_str_filtroTemporal = " id in (" & samm_logica.Miscelanea.f_str_campoToComas(dtt, "id_prioridadDocumento", ",") & " )"
            Else
                Me.bus_prioridadDocumento.a_str_filtroTemporal = ""
            End If
            ' Rebinding applies the new temporary filter to the priority list. When the subtype
            ' value is not positive, none of this runs and any earlier priority filter stays in
            ' place.
            Me.bus_prioridadDocumento.s_enlazar()
        End If

    End Sub

    Protected Sub bus_tercero_cliente_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_tercero_cliente.seleccionar
        ' Passes True to s_bus_tercero only when no record is selected, that is, for a new
        ' document.
        s_bus_tercero(a_int_idRegistroSeleccionado = 0)
    End Sub

    ''' <summary>
    ''' The limit date is computed only in the Nuevo state. An existing document keeps its stored
    ''' limit date when the priority changes.
    ''' </summary>
    Protected Sub bus_prioridadDocumento_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_prioridadDocumento.seleccionar
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Nuevo Then
            ' The base date is the form's date unless it holds the #1/1/1900# marker or Nothing
            ' (DateTime's default); otherwise it is the configured system date. IIf evaluates both
            ' branches, so f_dta_fechaConfigurada runs either way. The result is computed by
            ' samm_logica.Documento.f_dat_fechaLimite with an equ_equipo built from -1.
            Me.fec_fechaLimite_fh.FechaSeleccionada = samm_logica.Documento.f_dat_fechaLimite(Me.bus_prioridadDocumento.ValorSeleccionado, CDate(IIf(Me.fec_fecha_fh.FechaSeleccionada <> #1/1/1900# And Me.fec_fecha_fh.FechaSeleccionada <> Nothing, Me.fec_fecha_fh.FechaSeleccionada, samm_web.web.f_dta_fechaConfigurada())), New capadatos.samm_datos.equ_equipo(-1))
        End If
    End Sub

    ''' <summary>
    ''' Loads the priority record and adds its a_int_tiempoRespuesta in hours to the given date.
    ''' Example: a response time of 48 gives the same clock time two days after p_dat_fecha, and a
    ''' response time of 0 returns the date unchanged.
    ''' </summary>
    Private Function f_dat_fechaLimite(ByVal p_int_idPrioridad As Integer, ByVal p_dat_fecha As DateTime) As DateTime
        Dim pr As New capadatos.samm_datos.doc_prioridadDocumento(p_int_idPrioridad, samm_web.web.f_int_usuarioActual)
        Return p_dat_fecha.AddHours(pr.a_int_tiempoRespuesta)
    End Function



#End Region

End Class
End Namespace
