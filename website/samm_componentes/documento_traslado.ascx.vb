' Web user control that lets a user search, view, create and edit transfer documents, switching
' between navigation, search, edit and create states held in a_enu_estadoFormulario. On first load
' Page_Load builds the control. After that, s_cambiarEstadoControles restyles and enables the
' fields for the current state, s_enlazar fills them from a stored record or from a temporary
' serialized file, and s_guardarFormulario writes them back through doc_documento_traslado. In
' search state the same inputs, plus extra upper-bound inputs, are turned into a filter expression
' by f_str_obtenerFiltro and handed to the host through OnActualizaGrilla. The subtype, priority
' and limit-date controls are chained: the subtype narrows the priority list, and the priority
' plus the document date gives the limit date. The hosting page must be a FormularioDocumento,
' since several methods cast Page to that type.
Imports capadatos.samm_datos
Imports website.samm_controles
Imports website.samm_web
Imports samm_logica
Imports System.Globalization
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Namespace samm_componentes
Partial Class controles_seg_doc_documento_traslado
    Inherits formularioASCX
    ''' <summary>
    ''' Set by s_enlazar from Aplicacion.f_bol_registroEditable for the loaded uid. When False, the
    ''' selectors show stored auxiliary text instead of selecting ids, and the form is forced into
    ''' navigation state.
    ''' </summary>
    Private m_bol_registroEditable As Boolean
    ''' <summary>
    ''' Extra argument sent with the "guardarRegistro" command after a save. s_guardarFormulario
    ''' sets it to "inc_datosEquipo" when a new document was serialized because of required
    ''' attributes, and to "" when it was inserted directly. The update path leaves it unchanged.
    ''' </summary>
    Private a_str_argumento As String = ""
    ''' <summary>
    ''' The two startup scripts are registered on every request, first load and postback alike. The
    ''' script includes, the priority strategy vector and the control initialization happen only on
    ''' the first load.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Calls the client function restaurar_enter with the save button's client id once the page
        ' has loaded.
        ScriptManager.RegisterStartupScript(Page, Me.GetType(), "JavaScript", "javascript:restaurar_enter('" & imbGuardar.ClientID & "');", True)
        ' Puts the class fec_fecha_fhCopiaOcultar on the inner dv_fecha element of the copy date
        ' control so that it is never shown. The copy still holds the document date that the
        ' onchange handler built in s_cambiarEstadoControles passes to recalcularFechaLimite.
        ScriptManager.RegisterStartupScript(Page, Page.GetType, "noVisibleFechaCopia", "document.getElementById('" & CType(fec_fecha_fhCopia.FindControl("dv_fecha"), HtmlGenericControl).ClientID & "').setAttribute('class', 'fec_fecha_fhCopiaOcultar');", True)

        If Not IsPostBack Then
            ' The version string is appended as a query string, so browsers fetch the script again
            ' whenever Aplicacion.f_str_version returns a new value instead of reusing a cached
            ' copy.
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "Documentos", "../../js/Documento/Documentos.js?" & Aplicacion.f_str_version())
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "Envio", "../../js/Documento/EnvioCorreos.js?" & Aplicacion.f_str_version())
            ' Emits the client-side estrategia array for TRASLADO priorities before the controls
            ' are prepared.
            s_estrategiaDocumento()
            s_inicializarControles()
        End If


    End Sub
    ''' <summary>
    ''' The save button doubles as the search button. In edit or create state it saves and raises
    ''' the grid refresh. In search state it only sends the current filter. In navigation state a
    ''' click does nothing.
    ''' </summary>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        If a_enu_estadoFormulario = enu_estadoFormulario.edicion Or a_enu_estadoFormulario = enu_estadoFormulario.creacion Then
            s_guardarFormulario()
            ' Any text left in lbl_mensaje stops the grid refresh and the toolbar update. That
            ' includes a date rejection, a save error, or a message returned by the page's
            ' s_accionesAlCrearDocumento.
            If lbl_mensaje.Text = "" Then
                ' Listeners receive a_str_argumento, so they see "inc_datosEquipo" when the new
                ' document was serialized for its required attributes rather than inserted.
                OnActualizaGrilla(New CommandEventArgs("guardarRegistro", a_str_argumento))
                ' The master page must contain an UpdatePanel with id upp_barra. If FindControl
                ' returns Nothing, this cast and call raise an exception.
                CType(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
            End If
        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.busqueda Then
            ' The filter is rebuilt from the screen on each click, so the grid always reflects the
            ' criteria currently typed.
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
        End If
    End Sub
    ''' <summary>
    ''' Checking the box attaches help bubbles to every field. Unchecking it removes the click and
    ''' focus triggers again.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

    ''' <summary>
    ''' Prepares the form on first load. camposRequeridosObligatorios runs first so the
    ''' configuration table decides which fields are required. Labels, decimal handling and selector
    ''' filters come next, then the current state is applied, and finally contacts and warehouses
    ''' are limited to the current user.
    ''' </summary>
    Public Sub s_inicializarControles()

        camposRequeridosObligatorios()

        'Labels de todos los campos'
        lbl_documento_traslado.Text = Resources.res_metadata.doc_documento_traslado_documento_traslado
        lbl_id_bodega_origen.Text = Resources.res_metadata.doc_documento_traslado_id_bodega_origen
        lbl_id_bodega_destino.Text = Resources.res_metadata.doc_documento_traslado_id_bodega_destino
        lbl_documento_codigo.Text = Resources.res_metadata.doc_documento_documento_codigo
        lbl_subtotal.Text = Resources.res_metadata.doc_documento_subtotal
        ' ValidChars is set to the current culture's currency decimal separator. When that
        ' separator is a comma, as in cultures that write 1.234,56, the box also gets the
        ' pulsaNumero key handler. A culture with a period separator gets no key handler. The same
        ' pair of lines repeats for every money box.
        ftb_subtotal.ValidChars = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_subtotal.ValidChars = "," Then txt_subtotal.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        lbl_descuento.Text = Resources.res_metadata.doc_documento_descuento
        ftb_descuento.ValidChars = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_descuento.ValidChars = "," Then txt_descuento.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        lbl_iva.Text = Resources.res_metadata.doc_documento_iva
        ftb_iva.ValidChars = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_iva.ValidChars = "," Then txt_iva.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        lbl_total.Text = Resources.res_metadata.doc_documento_total
        ftb_total.ValidChars = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_total.ValidChars = "," Then txt_total.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        lbl_costo.Text = Resources.res_metadata.doc_documento_costo
        ftb_costo.ValidChars = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_costo.ValidChars = "," Then txt_costo.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        lbl_rentabilidad.Text = Resources.res_metadata.doc_documento_rentabilidad
        ftb_rentabilidad.ValidChars = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_rentabilidad.ValidChars = "," Then txt_rentabilidad.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        lbl_trm.Text = Resources.res_metadata.doc_documento_trm
        ftb_trm.ValidChars = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_trm.ValidChars = "," Then txt_trm.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        lbl_fecha_fh.Text = Resources.res_metadata.doc_documento_fecha_fh
        lbl_fechaSugerida_fh.Text = Resources.res_metadata.doc_documento_fechasugerida_fh
        lbl_fechaCierre_ff.Text = Resources.res_metadata.doc_documento_fechacierre_ff
        lbl_fechaLimite_fh.Text = Resources.res_metadata.doc_documento_fechalimite_fh
        lbl_id_subtipoDocumento.Text = Resources.res_metadata.doc_documento_id_subtipodocumento
        lbl_id_tercero_cliente.Text = Resources.res_metadata.doc_documento_id_tercero_cliente
        lbl_id_documento.Text = Resources.res_metadata.doc_documento_id_documento
        lbl_id_tercero_proveedor.Text = Resources.res_metadata.doc_documento_id_tercero_proveedor
        lbl_id_prioridadDocumento.Text = Resources.res_metadata.doc_documento_id_prioridaddocumento
        lbl_id_moneda.Text = Resources.res_metadata.doc_documento_id_moneda
        lbl_id_estadoTipoDocumento.Text = Resources.res_metadata.doc_documento_id_estadotipodocumento
        lbl_id_motivoestado.Text = Resources.res_metadata.doc_documento_id_motivoestado
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios 'Titulo del mensaje en el resumen

        ' Initial subtype filter from the base class. s_cambiarEstadoControles, called further
        ' down, replaces it in the navigation, search, edit and create states, so subtype
        ' filtering for those states has to be changed there.
        bus_subtipoDocumento.a_str_filtros = MyBase.f_str_obtenerFiltroDocumento(enu_tipoDocumento.TRASLADO)
        bus_subtipoDocumento.s_enlazar()

        ' The status and priority selectors list only entries tied to the TRASLADO document type.
        bus_estadoTipoDocumento.a_str_filtros = "id_tipoDocumento=" & enu_tipoDocumento.TRASLADO

        bus_prioridadDocumento.a_str_filtros = "id_tipoDocumento=" & enu_tipoDocumento.TRASLADO

        txt_prefijo.Style("text-align") = "right"
        ' The priority selector receives the client id of the limit date box so it can write the
        ' computed limit there. s_habilitarCalculoFechaLimite later also supplies the date and
        ' time box ids in edit and create states.
        bus_prioridadDocumento.a_str_clientIDTxtFechaLimite = fec_fechaLimite_fh.ClientIDFecha
        ' In search state the subtype does not push its prefix into txt_prefijo, the priority does
        ' not fill a limit hour, and choosing a priority causes no postback.
        If a_enu_estadoFormulario = enu_estadoFormulario.busqueda Then
            bus_subtipoDocumento.a_str_clientIDTxtPrefijo = ""
            bus_prioridadDocumento.a_str_clientIDTxtHoraLimite = ""
            bus_prioridadDocumento.a_bol_postBack = False
        End If

        ' The provider selector lists only terceros flagged esProveedor=1.
        bus_tercero_proveedor.a_str_filtros = "esProveedor=1"
        ' Runs after the filters above, so the state-specific settings in s_cambiarEstadoControles
        ' win wherever they assign the same properties.
        s_cambiarEstadoControles()

        ' For a child user, the contact selector is restricted to contacts of that user's
        ' authenticated tercero. Other users get an empty temporary filter.
        If Aplicacion.f_bol_usuarioHijo(web.f_int_usuarioActual) Then
            s_filtroContacto("")
        Else
            busContactos.a_str_filtroTemporal = ""
        End If

        ' Origin and destination warehouses are limited to those linked to the current user by an
        ' active row in gen_bodega_usuario. The numeric user id is concatenated straight into the
        ' subquery.
        bus_bodega_origen.a_str_filtros = "id in(select id_bodega from gen_bodega_usuario where id_usuario=" & web.f_int_usuarioActual & " and active=1)"
        bus_bodega_destino.a_str_filtros = "id in(select id_bodega from gen_bodega_usuario where id_usuario=" & web.f_int_usuarioActual & " and active=1)"

    End Sub
    ''' <summary>
    ''' Applies the current a_enu_estadoFormulario after the base class has done its part. Each
    ''' state sets its own class suffix on every field (_blo for navigation, _bus for search, none
    ''' for edit and create) and adjusts postback and enable flags. The three If blocks test
    ''' disjoint states, so exactly one runs for these four states and none for any other. The
    ''' closing-date field is shown or hidden at the end.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()

        ' Navigation hides the range controls, resets the edit-only properties and styles all
        ' fields as blocked. The status selector is disabled, and neither the subtype nor the
        ' priority posts back.
        If a_enu_estadoFormulario = enu_estadoFormulario.navegacion Then

            ' esconder botones
            s_ocultarControlesBusqueda()
            ' Although its name suggests editing, s_quitarPropiedadesEdicion is used here to reset
            ' the subtype filter and to clear the links to the prefix and limit-hour boxes.
            s_quitarPropiedadesEdicion()

            ' bloquear campos
            txt_documento_traslado.CssClass = "txt_formulario_blo"
            bus_bodega_origen.CssClass = "_blo"
            bus_bodega_destino.CssClass = "_blo"
            'documento
            Dim documento As New doc_documento(Me.a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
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
            bus_prioridadDocumento.a_bol_postBack = False
            bus_estadoTipoDocumento.a_bol_deshabilitar = True
            bus_subtipoDocumento.a_bol_postBack = False
            bus_motivoestado.CssClass = "_blo"
            ' Number, prefix and separator end with the highlighted class lbl_docResaltado, which
            ' overrides the blocked classes set a few lines earlier.
            txt_documento_numero.CssClass = "lbl_docResaltado"
            txt_prefijo.CssClass = "lbl_docResaltado"
            lbl_separador.CssClass = "lbl_docResaltado"
        End If
        ' Search clears every field, shows the from/to range controls and styles fields with _bus.
        ' The status selector is enabled so that f_str_obtenerFiltro can use it as a criterion.
        If a_enu_estadoFormulario = enu_estadoFormulario.busqueda Then

            ' Removes the Enter-key handler that edit and create states attach to the save button.
            imbGuardar.Attributes("onkeypress") = ""
            ' Clearing happens before s_quitarPropiedadesEdicion. Because of that order, the
            ' currency value 1 set there survives into the search criteria.
            s_limpiarControles()

            'establecer propiedades busqueda
            s_mostrarControlesBusqueda()
            ' Runs after s_mostrarControlesBusqueda. Its ReadOnly = False on txt_documento_numero
            ' therefore replaces the ReadOnly = True set there, so the number can be typed as a
            ' search bound.
            s_quitarPropiedadesEdicion()

            'liberar campos
            txt_documento_traslado.CssClass = "txt_formulario_bus"
            bus_bodega_origen.CssClass = "_bus"
            bus_bodega_destino.CssClass = "_bus"
            'documento
            Dim documento As New doc_documento(Me.a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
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
            ' The number and prefix boxes return to search classes, replacing the highlighted
            ' style that the navigation and edit states use.
            txt_documento_numero.CssClass = "txt_entero_bus"
            txt_prefijo.CssClass = "txt_formulario_bus"
            lbl_separador.CssClass = "lbl"
            bus_prioridadDocumento.a_bol_postBack = False
            ' If the current role has at least one active permission row for a TRASLADO subtype,
            ' the subtype list is limited to subtypes permitted to that role. A role without such
            ' rows sees every TRASLADO subtype. The same test appears in
            ' s_quitarPropiedadesEdicion and s_controlesEdicion.
            If capadatos.samm_datos.seg_perfil_subtipoDocumento.f_dttseg_perfil_subtipoDocumentos("active = 1 and id_perfil = " & web.f_str_rolActual & " and  id_subtipoDocumento in (select id from doc_subtipoDocumento where id_tipoDocumento = " & enu_tipoDocumento.TRASLADO & ")", "", "", web.f_str_empresaActual).Rows.Count > 0 Then
                bus_subtipoDocumento.a_str_filtros = "id_tipoDocumento=" & enu_tipoDocumento.TRASLADO & " and id in (select id_subtipoDocumento from seg_perfil_subtipodocumento where id_perfil = " & web.f_str_rolActual & " and active = 1) "
            Else
                bus_subtipoDocumento.a_str_filtros = "id_tipoDocumento=" & enu_tipoDocumento.TRASLADO
            End If
            ' Rebinds so the selector's list matches the filter just chosen.
            bus_subtipoDocumento.s_enlazar()
        End If

        ' Edit and create states use the normal editable classes. s_controlesEdicion sets required
        ' flags, defaults and read-only totals. Subtype and priority post back so that the prefix,
        ' the priority list and the limit date can be recalculated on the server.
        If (a_enu_estadoFormulario = enu_estadoFormulario.edicion Or a_enu_estadoFormulario = enu_estadoFormulario.creacion) Then

            If a_enu_estadoFormulario = enu_estadoFormulario.creacion Then
                ' On create, the limit date comes from Documento.f_dat_fechaLimite with the
                ' selected priority and the document date. When the document date is Nothing or
                ' equals #1/1/1900#, the configured date from web.f_dta_fechaConfigurada is used
                ' instead. The hidden copy field is then given the same document date.
                fec_fechaLimite_fh.FechaSeleccionada = Documento.f_dat_fechaLimite(bus_prioridadDocumento.ValorSeleccionado, IIf(fec_fecha_fh.FechaSeleccionada <> #1/1/1900# And fec_fecha_fh.FechaSeleccionada <> Nothing, fec_fecha_fh.FechaSeleccionada, web.f_dta_fechaConfigurada()), New equ_equipo(-1))
                fec_fecha_fhCopia.FechaSeleccionada = fec_fecha_fh.FechaSeleccionada
                ' Changing the document date in the browser calls recalcularFechaLimite with three
                ' client ids: the date box, the limit date box and the hidden copy box.
                CType(fec_fecha_fh.FindControl("txt_fecha"), TextBox).Attributes("onchange") = "javascript:recalcularFechaLimite('" & CType(fec_fecha_fh.FindControl("txt_fecha"), TextBox).ClientID & "','" & CType(fec_fechaLimite_fh.FindControl("txt_fecha"), TextBox).ClientID & "','" & CType(fec_fecha_fhCopia.FindControl("txt_fecha"), TextBox).ClientID & "')"
            End If
            ' Pressing Enter on the save button goes through eval_enter, which receives the ids of
            ' the save button and of the message label.
            imbGuardar.Attributes("onkeypress") = "javascript:return eval_enter(event,'" & imbGuardar.ClientID & "','" & lbl_mensaje.ClientID & "');"

            s_ocultarControlesBusqueda()
            ' s_controlesEdicion runs after s_ocultarControlesBusqueda, so its read-only flags and
            ' defaults are the ones in force in edit and create states.
            s_controlesEdicion()

            ' The prefix is filled from the chosen subtype, and s_guardarFormulario saves the
            ' subtype's prefix rather than this box, so typing here would have no effect.
            txt_prefijo.ReadOnly = True
            txt_documento_traslado.CssClass = "txt_formulario"
            bus_bodega_origen.CssClass = ""
            bus_bodega_destino.CssClass = ""
            ' Loaded so that, in edit state, the stored document number can be shown further down.
            Dim entDocumento As New doc_documento(Me.a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
            txt_documento_codigo.CssClass = "txt_formulario"
            txt_documento_numero.CssClass = "txt_entero"
            txt_prefijo.CssClass = "txt_formulario"
            txt_subtotal.CssClass = "txt_numero"
            txt_descuento.CssClass = "txt_numero"
            txt_iva.CssClass = "txt_numero"
            txt_total.CssClass = "txt_numero"
            ' Cost is the only money box with the class txt_numero_total in this state.
            txt_costo.CssClass = "txt_numero_total"
            txt_rentabilidad.CssClass = "txt_numero"
            txt_trm.CssClass = "txt_numero"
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
            ' The status selector stays disabled while editing. For new documents
            ' s_guardarFormulario assigns the subtype's initial status anyway.
            bus_estadoTipoDocumento.a_bol_deshabilitar = True
            bus_motivoestado.CssClass = ""
            txt_documento_numero.CssClass = "lbl_docResaltado"
            txt_prefijo.CssClass = "lbl_docResaltado"
            lbl_separador.CssClass = "lbl_docResaltado"

            If a_enu_estadoFormulario = enu_estadoFormulario.edicion Then
                ' Only existing records in edit state get their stored number written back into
                ' the box.
                txt_documento_numero.Text = entDocumento.a_int_documento_numero
            End If
            bus_prioridadDocumento.a_bol_postBack = True
            ' Removes every "return" and "false;" from the subtype's client change script, so the
            ' handler no longer returns false. This goes together with turning on postback on the
            ' next line.
            bus_subtipoDocumento.a_str_onClientDropChange = bus_subtipoDocumento.a_str_onClientDropChange.Replace("return", "").Replace("false;", "")
            bus_subtipoDocumento.a_bol_postBack = True
            ' When a subtype is already chosen, priorities are limited to those linked to it in
            ' doc_prioridadSubtipoDocumento. For example, links to priorities 2 and 5 give the
            ' temporary filter " id in (2,5 )". If the subtype has no links, the earlier temporary
            ' filter is kept, whereas bus_subtipoDocumento_seleccionar clears it.
            If bus_subtipoDocumento.ValorSeleccionado > 0 Then
                Dim dttPriodidades As DataTable = capadatos.samm_datos.doc_prioridadSubtipoDocumento.f_dttdoc_prioridadSubtipoDocumentos("id_subtipoDocumento = " & bus_subtipoDocumento.ValorSeleccionado, "", "", web.f_str_empresaActual)
                If dttPriodidades.Rows.Count > 0 Then
                    bus_prioridadDocumento.a_str_filtroTemporal = " id in (" & Miscelanea.f_str_campoToComas(dttPriodidades, "id_prioridadDocumento", ",") & " )"
                End If
                bus_prioridadDocumento.s_enlazar()
            End If
        End If

        ' Runs last so the visibility decision sees both the state just applied and the closing
        ' date already loaded.
        s_esconderCampoFechaCierre()

    End Sub

    ''' <summary>
    ''' Empties every field and selector, including the contact list. It is used when entering
    ''' search state so that criteria start blank. The upper-bound _bus boxes are not touched here.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        txt_documento_traslado.Text = ""
        bus_bodega_origen.s_limpiar()
        bus_bodega_destino.s_limpiar()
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
        ' Dates are set to Nothing. s_esconderCampoFechaCierre treats that value as no closing
        ' date.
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

        ' Contacts are a multi-selection held as a comma-separated string, so it is cleared to an
        ' empty string rather than through s_limpiar.
        busContactos.ValorSeleccionado = ""
    End Sub

    ''' <summary>
    ''' After the base focus, focus moves to the subtype selector's client element.
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()
        SetFocus(bus_subtipoDocumento.a_str_clientID)
    End Sub
    ''' <summary>
    ''' Loads a record into the form. A positive id reads the transfer and its base document from
    ''' the database, decides editability from the record's uid and picks edit or navigation state.
    ''' Zero or a negative id instead looks for the file that s_guardarFormulario serialized for
    ''' this page and user, and refills the form from it. If that file does not exist, the form is
    ''' left untouched.
    ''' </summary>
    Public Overloads Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        Dim documento As doc_documento_traslado
        Dim docDocumento As doc_documento
        If p_int_idRegistro > 0 Then
            documento = New doc_documento_traslado(p_int_idRegistro, web.f_int_usuarioActual)
            ' Set before anything else, so the later state checks and s_guardarFormulario work on
            ' this record.
            Me.a_int_idRegistroSeleccionado = p_int_idRegistro
            Me.a_str_uid = documento.f_str_getUid()

            ' Editability is decided from the uid together with the table name
            ' doc_documento.traslado.
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(Me.a_str_uid, "doc_documento.traslado")

            ' Non-editable records load the auxiliary display texts, which the Else branches below
            ' show in place of ids.
            If m_bol_registroEditable = False Then
                documento.f_str_enlazarAuxiliares()
            End If


            'DOCUMENTO_TRASLADO
            txt_documento_traslado.Text = documento.a_str_documento_traslado
            ' Pattern for every selector: an editable record selects the id and clears the display
            ' text, so the selector shows the bound item. A read-only record only gets the stored
            ' text.
            If m_bol_registroEditable Then
                bus_bodega_origen.ValorSeleccionado = documento.a_int_id_bodega_origen
                bus_bodega_origen.a_str_texto = ""
            Else
                bus_bodega_origen.a_str_texto = documento.a_str_bodega_origen_aux
            End If
            If m_bol_registroEditable Then
                bus_bodega_destino.ValorSeleccionado = documento.a_int_id_bodega_destino
                bus_bodega_destino.a_str_texto = ""
            Else
                bus_bodega_destino.a_str_texto = documento.a_str_bodega_destino_aux
            End If
            'DOCUMENTO
            Dim ent_documento As New doc_documento(p_int_idRegistro, web.f_int_usuarioActual)
            txt_documento_codigo.Text = documento.a_str_documento_codigo
            txt_documento_numero.Text = documento.a_int_documento_numero
            txt_prefijo.Text = documento.a_str_prefijo
            ' "{0:F}" prints two decimals in the current culture. For example, 1234.5 becomes
            ' "1234.50", or "1234,50" where the separator is a comma, which matches the character
            ' the filtered boxes accept.
            txt_subtotal.Text = String.Format("{0:F}", ent_documento.a_dbl_subtotal)
            txt_descuento.Text = String.Format("{0:F}", ent_documento.a_dbl_descuento)
            txt_iva.Text = String.Format("{0:F}", ent_documento.a_dbl_iva)
            txt_total.Text = String.Format("{0:F}", ent_documento.a_dbl_total)
            txt_costo.Text = String.Format("{0:F}", ent_documento.a_dbl_costo)
            txt_rentabilidad.Text = String.Format("{0:F}", ent_documento.a_dbl_rentabilidad)
            txt_trm.Text = String.Format("{0:F}", ent_documento.a_dbl_trm)
            fec_fecha_fh.FechaSeleccionada = documento.a_dat_fecha_fh
            fec_fechaSugerida_fh.FechaSeleccionada = documento.a_dat_fechaSugerida_fh
            fec_fechaCierre_ff.FechaSeleccionada = documento.a_dat_fechaCierre_ff
            fec_fechaLimite_fh.FechaSeleccionada = documento.a_dat_fechaLimite_fh
            ' Selecting the subtype also refreshes txt_prefijo through the page's s_setPrefijo.
            If m_bol_registroEditable Then
                bus_subtipoDocumento.ValorSeleccionado = documento.a_int_id_subtipoDocumento
                CType(Me.Page, FormularioDocumento).s_setPrefijo(bus_subtipoDocumento, txt_prefijo, True, True)
                bus_subtipoDocumento.a_str_texto = ""
            Else
                bus_subtipoDocumento.a_str_texto = documento.a_str_subtipoDocumento_aux
            End If
            If m_bol_registroEditable Then
                bus_tercero_cliente.ValorSeleccionado = documento.a_int_id_tercero_cliente
                bus_tercero_cliente.a_str_texto = ""
            Else
                bus_tercero_cliente.a_str_texto = documento.a_str_tercero_cliente_aux
            End If
            If m_bol_registroEditable Then
                bus_documento.ValorSeleccionado = documento.a_int_id_documento
                bus_documento.a_str_texto = ""
            Else
                bus_documento.a_str_texto = documento.a_str_documento_aux
            End If
            If m_bol_registroEditable Then
                bus_tercero_proveedor.ValorSeleccionado = documento.a_int_id_tercero_proveedor
                bus_tercero_proveedor.a_str_texto = ""
            Else
                bus_tercero_proveedor.a_str_texto = documento.a_str_tercero_proveedor_aux
            End If
            If m_bol_registroEditable Then
                bus_prioridadDocumento.ValorSeleccionado = documento.a_int_id_prioridadDocumento
                bus_prioridadDocumento.a_str_texto = ""
            Else
                bus_prioridadDocumento.a_str_texto = documento.a_str_prioridadDocumento_aux
            End If
            If m_bol_registroEditable Then
                bus_moneda.ValorSeleccionado = documento.a_int_id_moneda
                bus_moneda.a_str_texto = ""
            Else
                bus_moneda.a_str_texto = documento.a_str_moneda_aux
            End If
            If m_bol_registroEditable Then
                bus_estadoTipoDocumento.ValorSeleccionado = documento.a_int_id_estadoTipoDocumento
                bus_estadoTipoDocumento.a_str_texto = ""
            Else
                bus_estadoTipoDocumento.a_str_texto = documento.a_str_estadoTipoDocumento_aux
            End If
            If m_bol_registroEditable Then
                bus_motivoestado.ValorSeleccionado = documento.a_int_id_motivoestado
                bus_motivoestado.a_str_texto = ""
            Else
                bus_motivoestado.a_str_texto = documento.a_str_motivoestado_aux
            End If
            ' The document's active contacts are read and joined with commas. Contacts 4 and 9,
            ' for example, give "4,9", which is the value format busContactos takes.
            Dim dttDocuContactos As DataTable = doc_documento_contacto.f_dttdoc_documento_contactos("active=1 and id_documento=" & ent_documento.a_int_id, "", "id_contacto", web.f_str_empresaActual("doc_documento"))
            busContactos.ValorSeleccionado = Miscelanea.f_str_campoToComas(dttDocuContactos, "id_contacto", ",")
            ' An editable record goes to edit state when the user may edit it (or may create, for
            ' id 0) and to navigation otherwise.
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 Then
                    If a_bln_puedeCrear Then
                        a_enu_estadoFormulario = enu_estadoFormulario.edicion
                    Else
                        a_enu_estadoFormulario = enu_estadoFormulario.navegacion
                    End If
                Else
                    If a_bln_puedeEditar Then
                        a_enu_estadoFormulario = enu_estadoFormulario.edicion
                    Else
                        a_enu_estadoFormulario = enu_estadoFormulario.navegacion
                    End If
                End If
            Else
                ' Non-editable records always end in navigation, whatever the user's permissions.
                a_enu_estadoFormulario = enu_estadoFormulario.navegacion
            End If
        Else
            ' For id 0 or below, this restores a document that s_guardarFormulario serialized
            ' because its subtype has required attributes.
            Dim pathFile As String
            ' The file name is the page-name part of the raw URL, from "doc_" up to ".aspx",
            ' followed by "_", the current user id and ".dat". A request for
            ' .../doc_traslado.aspx?x=1 by user 42 gives doc_traslado_42.dat in archivos/temp. The
            ' URL must contain both "doc_" and ".aspx", or Substring throws.
            pathFile = System.Web.HttpContext.Current.Server.MapPath("../../archivos/temp/") & Request.RawUrl.Substring(Request.RawUrl.IndexOf("doc_"), Request.RawUrl.IndexOf(".aspx") - Request.RawUrl.IndexOf("doc_")) & "_" & web.f_int_usuarioActual & ".dat"
            If System.IO.File.Exists(pathFile) Then
                Dim objSerializador As New Serializador
                ' The same file is deserialized twice. The first object feeds the transfer fields
                ' and the second, docDocumento, feeds the money fields and the contact lookup.
                Dim documentoTraslado As doc_documento_traslado = objSerializador.f_bol_desSerializar(pathFile)
                docDocumento = objSerializador.f_bol_desSerializar(pathFile)
                Me.a_str_uid = documentoTraslado.f_str_getUid()
                ' Editability is computed for the restored uid, but this branch fills the
                ' selectors by id regardless of the result.
                m_bol_registroEditable = Aplicacion.f_bol_registroEditable(Me.a_str_uid, "doc_documento.traslado")

                'DOCUMENTO_TRASLADO
                txt_documento_traslado.Text = documentoTraslado.a_str_documento_traslado
                ' Unlike the database path, each selector is set by id and then rebound with
                ' s_enlazar so its text matches the restored value.
                bus_bodega_origen.ValorSeleccionado = documentoTraslado.a_int_id_bodega_origen
                bus_bodega_origen.s_enlazar()
                bus_bodega_destino.ValorSeleccionado = documentoTraslado.a_int_id_bodega_destino
                bus_bodega_destino.s_enlazar()
                'DOCUMENTO
                txt_documento_codigo.Text = documentoTraslado.a_str_documento_codigo
                txt_documento_numero.Text = documentoTraslado.a_int_documento_numero
                txt_prefijo.Text = documentoTraslado.a_str_prefijo
                txt_subtotal.Text = String.Format("{0:F}", docDocumento.a_dbl_subtotal)
                txt_descuento.Text = String.Format("{0:F}", docDocumento.a_dbl_descuento)
                txt_iva.Text = String.Format("{0:F}", docDocumento.a_dbl_iva)
                txt_total.Text = String.Format("{0:F}", docDocumento.a_dbl_total)
                txt_costo.Text = String.Format("{0:F}", docDocumento.a_dbl_costo)
                txt_rentabilidad.Text = String.Format("{0:F}", docDocumento.a_dbl_rentabilidad)
                txt_trm.Text = String.Format("{0:F}", docDocumento.a_dbl_trm)
                fec_fecha_fh.FechaSeleccionada = documentoTraslado.a_dat_fecha_fh
                fec_fechaSugerida_fh.FechaSeleccionada = documentoTraslado.a_dat_fechaSugerida_fh
                fec_fechaCierre_ff.FechaSeleccionada = documentoTraslado.a_dat_fechaCierre_ff
                fec_fechaLimite_fh.FechaSeleccionada = documentoTraslado.a_dat_fechaLimite_fh
                bus_subtipoDocumento.ValorSeleccionado = documentoTraslado.a_int_id_subtipoDocumento
                ' The prefix is taken again from the restored subtype before the subtype selector
                ' is rebound.
                CType(Page, FormularioDocumento).s_setPrefijo(bus_subtipoDocumento, txt_prefijo, True, True)
                bus_subtipoDocumento.s_enlazar()
                bus_tercero_cliente.ValorSeleccionado = documentoTraslado.a_int_id_tercero_cliente
                bus_tercero_cliente.s_enlazar()
                bus_documento.ValorSeleccionado = documentoTraslado.a_int_id_documento
                bus_documento.s_enlazar()
                bus_tercero_proveedor.ValorSeleccionado = documentoTraslado.a_int_id_tercero_proveedor
                bus_tercero_proveedor.s_enlazar()
                bus_prioridadDocumento.ValorSeleccionado = documentoTraslado.a_int_id_prioridadDocumento
                bus_prioridadDocumento.s_enlazar()
                bus_moneda.ValorSeleccionado = documentoTraslado.a_int_id_moneda
                bus_moneda.s_enlazar()
                bus_estadoTipoDocumento.ValorSeleccionado = documentoTraslado.a_int_id_estadoTipoDocumento
                bus_estadoTipoDocumento.s_enlazar()
                bus_motivoestado.ValorSeleccionado = documentoTraslado.a_int_id_motivoestado
                bus_motivoestado.s_enlazar()
                ' Contacts come from the database using the restored object's id, not from the
                ' file.
                Dim dttDocuContactos As DataTable = doc_documento_contacto.f_dttdoc_documento_contactos("active=1 and id_documento=" & docDocumento.a_int_id, "", "id_contacto", web.f_str_empresaActual("doc_documento"))
                busContactos.ValorSeleccionado = Miscelanea.f_str_campoToComas(dttDocuContactos, "id_contacto", ",")
                busContactos.s_enlazar()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Copies the form into a doc_documento_traslado loaded by the current id (0 for a new one) and
    ''' saves it. Empty text boxes and -1 selections keep the loaded value, and empty money boxes
    ''' become 0. A document date later than now stops the whole save. New records are either
    ''' serialized (subtype with required attributes) or inserted; existing ones are updated.
    ''' Contacts are saved next, and after an insert the form moves to the new record.
    ''' </summary>
    Public Sub s_guardarFormulario()
        Dim documentoTraslado As New doc_documento_traslado(Me.a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        Dim str_Serializado As String = ""
        'DOCUMENTO_TRASLADO
        documentoTraslado.a_str_documento_traslado = txt_documento_traslado.Text
        ' -1 means nothing is selected, in which case the value loaded with the entity is kept.
        ' The same rule applies to every selector below.
        If bus_bodega_origen.ValorSeleccionado <> -1 Then
            documentoTraslado.a_int_id_bodega_origen = bus_bodega_origen.ValorSeleccionado
        End If
        If bus_bodega_destino.ValorSeleccionado <> -1 Then
            documentoTraslado.a_int_id_bodega_destino = bus_bodega_destino.ValorSeleccionado
        End If
        'DOCUMENTO
        Dim ent_documento As New doc_documento(Me.a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        documentoTraslado.a_str_documento_codigo = txt_documento_codigo.Text
        If txt_documento_numero.Text <> "" Then
            ' The text is converted implicitly to the number property. In edit and create states
            ' the box is read-only.
            documentoTraslado.a_int_documento_numero = txt_documento_numero.Text
        End If
        ' The prefix is read from the selected subtype record, not from txt_prefijo.
        documentoTraslado.a_str_prefijo = New doc_subtipoDocumento(bus_subtipoDocumento.ValorSeleccionado, -1).a_str_prefijo
        ' Each money box converts implicitly in the current culture, and an empty box stores 0.
        ' Under a comma culture, subtotal "1500,25" stores 1500.25.
        If txt_subtotal.Text <> "" Then
            documentoTraslado.a_dbl_subtotal = txt_subtotal.Text
        Else
            documentoTraslado.a_dbl_subtotal = 0
        End If
        If txt_descuento.Text <> "" Then
            documentoTraslado.a_dbl_descuento = txt_descuento.Text
        Else
            documentoTraslado.a_dbl_descuento = 0
        End If
        If txt_iva.Text <> "" Then
            documentoTraslado.a_dbl_iva = txt_iva.Text
        Else
            documentoTraslado.a_dbl_iva = 0
        End If
        If txt_total.Text <> "" Then
            documentoTraslado.a_dbl_total = txt_total.Text
        Else
            documentoTraslado.a_dbl_total = 0
        End If
        If txt_costo.Text <> "" Then
            documentoTraslado.a_dbl_costo = txt_costo.Text
        Else
            documentoTraslado.a_dbl_costo = 0
        End If
        If txt_rentabilidad.Text <> "" Then
            documentoTraslado.a_dbl_rentabilidad = txt_rentabilidad.Text
        Else
            documentoTraslado.a_dbl_rentabilidad = 0
        End If
        If txt_trm.Text <> "" Then
            documentoTraslado.a_dbl_trm = txt_trm.Text
        Else
            documentoTraslado.a_dbl_trm = 0
        End If
        ' An empty date box keeps the loaded date. A filled one must not be later than Now(): at
        ' 10:00 a date of today at 10:30 sets fechaInvalida and returns before anything is stored,
        ' and imbGuardar_Click then skips the refresh because lbl_mensaje is not empty.
        If fec_fecha_fh.Texto <> "" Then
            If fec_fecha_fh.FechaSeleccionada <= Now() Then
                documentoTraslado.a_dat_fecha_fh = fec_fecha_fh.FechaSeleccionada
                lbl_mensaje.Text = ""
            Else
                lbl_mensaje.Text = Resources.res_mensajes.fechaInvalida
                Exit Sub
            End If
        End If
        If fec_fechaSugerida_fh.Texto <> "" Then
            ' The suggested, closing and limit dates have no range check and are copied whenever
            ' their boxes hold text.
            documentoTraslado.a_dat_fechaSugerida_fh = fec_fechaSugerida_fh.FechaSeleccionada
        End If
        If fec_fechaCierre_ff.Texto <> "" Then
            documentoTraslado.a_dat_fechaCierre_ff = fec_fechaCierre_ff.FechaSeleccionada
        End If
        If fec_fechaLimite_fh.Texto <> "" Then
            documentoTraslado.a_dat_fechaLimite_fh = fec_fechaLimite_fh.FechaSeleccionada
        End If
        If bus_subtipoDocumento.ValorSeleccionado <> -1 Then
            documentoTraslado.a_int_id_subtipoDocumento = bus_subtipoDocumento.ValorSeleccionado
        End If
        If bus_tercero_cliente.ValorSeleccionado <> -1 Then
            documentoTraslado.a_int_id_tercero_cliente = bus_tercero_cliente.ValorSeleccionado
        End If
        If bus_documento.ValorSeleccionado <> -1 Then
            documentoTraslado.a_int_id_documento = bus_documento.ValorSeleccionado
        End If
        If bus_tercero_proveedor.ValorSeleccionado <> -1 Then
            documentoTraslado.a_int_id_tercero_proveedor = bus_tercero_proveedor.ValorSeleccionado
        End If
        If bus_prioridadDocumento.ValorSeleccionado <> -1 Then
            documentoTraslado.a_int_id_prioridadDocumento = bus_prioridadDocumento.ValorSeleccionado
        End If
        If bus_moneda.ValorSeleccionado <> -1 Then
            documentoTraslado.a_int_id_moneda = bus_moneda.ValorSeleccionado
        End If
        If bus_estadoTipoDocumento.ValorSeleccionado <> -1 Then
            documentoTraslado.a_int_id_estadoTipoDocumento = bus_estadoTipoDocumento.ValorSeleccionado
        End If
        If bus_motivoestado.ValorSeleccionado <> -1 Then
            documentoTraslado.a_int_id_motivoestado = bus_motivoestado.ValorSeleccionado
        End If
        Dim str_error As String
        ' For a new document, the parent comes from the src query value, the status from the
        ' subtype's initial status, and the doc_flujoDocumento check decides whether creation may
        ' continue.
        If Me.a_int_idRegistroSeleccionado = 0 Then
            If Request.QueryString("src") <> "" Then
                documentoTraslado.a_int_id_documento = Request.QueryString("src")
            End If
            ' Any status on screen is replaced by the initial status configured for the chosen
            ' subtype.
            documentoTraslado.a_int_id_estadoTipoDocumento = Documento.f_int_estadoInicial(documentoTraslado.a_int_id_subtipoDocumento, web.f_str_empresaActual("doc_estadotipodocumento"))
            Dim entDocumentoPadre As New doc_documento(documentoTraslado.a_int_id_documento, web.f_int_usuarioActual)
            ' The check uses the parent's subtype and status together with the new subtype. A
            ' result of -1 ends the save with errorFlujoDocumento.
            Dim bol_replicarItemsEnFlujo As Integer = Documento.f_int_validaReplicarItemsEnFlujoDocumento(entDocumentoPadre.a_int_id_subtipoDocumento, entDocumentoPadre.a_int_id_estadoTipoDocumento, (documentoTraslado.a_int_id_subtipoDocumento), web.f_str_empresaActual("doc_flujoDocumento"))
            'Valida si en el flujo tiene estado siguiente y si documento tiene atributo de equipo
            If bol_replicarItemsEnFlujo <> -1 Then
                ' When the subtype has required attributes, the document is not inserted yet. It
                ' is serialized to archivos/temp under the page and user name that s_enlazar later
                ' reads back, and a_bln_atributoObligatorio and the "inc_datosEquipo" argument are
                ' set for the host.
                If Documento.f_bol_documentoConAtributosObligatorios(documentoTraslado.a_int_id_subtipoDocumento, web.f_str_empresaActual) Then
                    a_str_argumento = "inc_datosEquipo"
                    a_bln_atributoObligatorio = True
                    'Se debe control si el documento que se esta creando maneja atributos para serial, placa o Lote
                    Dim objSerializador As New Serializador
                    'Serializar objeto si el documento requiere ser serializado
                    str_error = objSerializador.f_str_serializar(System.Web.HttpContext.Current.Server.MapPath("../../archivos/temp/"), Request.RawUrl.Substring(Request.RawUrl.IndexOf("doc_"), Request.RawUrl.IndexOf(".aspx") - Request.RawUrl.IndexOf("doc_")) & "_" & web.f_int_usuarioActual, documentoTraslado)
                Else
                    a_str_argumento = ""
                    ' Direct insert. The argument is cleared so that the grid event carries no
                    ' equipment request.
                    str_error = documentoTraslado.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
                End If
            Else
                str_error = Resources.res_mensajes.errorFlujoDocumento
            End If
        Else
            ' Existing records are updated in place.
            str_error = documentoTraslado.f_strActualizar(Nothing)
        End If
        ' Contacts are written only when the save succeeded and at least one contact is selected.
        ' An empty selection leaves the stored contacts as they are.
        If str_error = "" And busContactos.ValorSeleccionado <> "" Then
            str_error = New doc_documento_contacto(web.f_int_usuarioActual).f_str_actualizarXdocumento(Miscelanea.f_intV_crearLista(busContactos.ValorSeleccionado), documentoTraslado.a_int_id, web.f_str_empresaActual("doc_documento"), web.f_str_licencia(True))

        End If
        If str_error <> "" Then
            ' The error is prefixed with errorGuardar. The non-empty label also prevents the grid
            ' refresh in imbGuardar_Click.
            lbl_mensaje.Text = Resources.res_mensajes.errorGuardar & ": " & str_error
        Else
            ' A differing id means a new row was inserted. The page runs its creation actions and
            ' its message goes to lbl_mensaje. The form then adopts the new id, reapplies the
            ' state for it and reloads from the database.
            If Me.a_int_idRegistroSeleccionado <> documentoTraslado.a_int_id Then
                lbl_mensaje.Text = CType(Page, FormularioDocumento).s_accionesAlCrearDocumento(a_int_idRegistroDuplicar, documentoTraslado.a_int_id, txt_documento_numero)
                a_int_idRegistroSeleccionado = documentoTraslado.a_int_id
                Me.s_cambiarEstadoControles()
                s_enlazar(Me.a_int_idRegistroSeleccionado)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the search filter from the form. Starting from "1=1" lets every criterion be appended
    ''' as " and ...". Text fields add like '%text%' with single quotes doubled. Selectors add an
    ''' equality when not -1. Number, date and money fields form ranges from the main box and its
    ''' _bus box.
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim str_Filtro As String
        str_Filtro = "1=1"

        'DOCUMENTO_TRASLADO
        If txt_documento_traslado.Text <> "" Then
            ' Doubling the quotes keeps typed text inside the literal. For example, ab'c becomes
            ' like '%ab''c%'.
            str_Filtro = str_Filtro & " and [documento.traslado] like '%" & txt_documento_traslado.Text.Replace("'", "''") & "%'"
        End If
        If bus_bodega_origen.ValorSeleccionado <> -1 Then
            str_Filtro = str_Filtro & " and [id_bodega_origen] =" & bus_bodega_origen.ValorSeleccionado
        End If
        If bus_bodega_destino.ValorSeleccionado <> -1 Then
            str_Filtro = str_Filtro & " and [id_bodega_destino] =" & bus_bodega_destino.ValorSeleccionado
        End If
        'DOCUMENTO
        If txt_documento_codigo.Text <> "" Then
            str_Filtro = str_Filtro & " and [doc_documento_traslado_documento_codigo] like '%" & txt_documento_codigo.Text.Replace("'", "''") & "%'"
        End If
        ' Number range. With both boxes filled, the filter runs from one to the other: 10 and 20
        ' give >= 10 and <= 20. With only one box filled it matches exactly: 15 gives <= 15 and >=
        ' 15. Val reads leading digits, so "12a" counts as 12 and text without leading digits
        ' counts as 0.
        If txt_documento_numero.Text <> "" And txt_documento_numero_bus.Text <> "" Then
            If txt_documento_numero_bus.Text <> "" Then
                str_Filtro = str_Filtro & " and [doc_documento_traslado_documento_numero] <= " & Val(txt_documento_numero_bus.Text)
            End If
            If txt_documento_numero.Text <> "" Then
                str_Filtro = str_Filtro & " and [doc_documento_traslado_documento_numero] >= " & Val(txt_documento_numero.Text)
            End If
        Else
            If txt_documento_numero.Text <> "" Then
                str_Filtro = str_Filtro & " and [doc_documento_traslado_documento_numero] <= " & Val(txt_documento_numero.Text)
                str_Filtro = str_Filtro & " and [doc_documento_traslado_documento_numero] >= " & Val(txt_documento_numero.Text)
            Else
                If txt_documento_numero_bus.Text <> "" Then
                    str_Filtro = str_Filtro & " and [doc_documento_traslado_documento_numero] <= " & Val(txt_documento_numero_bus.Text)
                    str_Filtro = str_Filtro & " and [doc_documento_traslado_documento_numero] >= " & Val(txt_documento_numero_bus.Text)
                End If
            End If
        End If
        ' Date range pattern, repeated for each date field. With both boxes, the start is >= the
        ' first value and the end is <= the second, moved to 23:59 of its day when no hour was
        ' entered. With only one box, an entered hour matches that instant exactly, and no hour
        ' covers the day from the value up to 23:59.
        If fec_fecha_fh.Texto <> "" And fec_fecha_fh_bus.Texto <> "" Then
            If fec_fecha_fh.Texto <> "" Then
                str_Filtro = str_Filtro & " and [doc_documento_traslado_fecha_fh] >= " & Quavavan.f_str_fechaBD_hora(fec_fecha_fh.FechaSeleccionada)
            End If

            If fec_fecha_fh_bus.Texto <> "" Then
                ' Horavalor is empty when no hour was typed. In that case the upper bound becomes
                ' the same day at 23:59, so records from any time that day are included.
                str_Filtro = str_Filtro & " and [doc_documento_traslado_fecha_fh] <= " & Quavavan.f_str_fechaBD_hora(If(fec_fecha_fh_bus.Horavalor <> "", fec_fecha_fh_bus.FechaSeleccionada, fec_fecha_fh_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)))
            End If
        Else
            ' Only the main box is filled, so the single value defines the whole range.
            If fec_fecha_fh.Texto <> "" Then
                If fec_fecha_fh.Horavalor <> "" Then
                    str_Filtro = str_Filtro & " and [doc_documento_traslado_fecha_fh] >= " & Quavavan.f_str_fechaBD_hora(fec_fecha_fh.FechaSeleccionada)
                    str_Filtro = str_Filtro & " and [doc_documento_traslado_fecha_fh] <= " & Quavavan.f_str_fechaBD_hora(fec_fecha_fh.FechaSeleccionada)
                Else
                    str_Filtro = str_Filtro & " and [doc_documento_traslado_fecha_fh] >= " & Quavavan.f_str_fechaBD_hora(fec_fecha_fh.FechaSeleccionada)
                    Dim fecha As String = fec_fecha_fh.FechaSeleccionada.ToString().Trim("0")
                    fecha = fecha.Trim(":")
                    fecha = fecha.Trim("0")
                    fecha = fecha + " " + "23:59"
                    ' This also writes 23:59 back into the date control, so it shows the
                    ' end-of-day time after the search.
                    fec_fecha_fh.FechaSeleccionada = fec_fecha_fh.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                    str_Filtro = str_Filtro & " and [doc_documento_traslado_fecha_fh] <= " & Quavavan.f_str_fechaBD_hora(fec_fecha_fh.FechaSeleccionada)
                End If
            Else
                ' Only the upper box is filled, and it is treated the same way as a lone main box.
                If fec_fecha_fh_bus.Texto <> "" Then
                    If fec_fecha_fh_bus.Horavalor <> "" Then
                        str_Filtro = str_Filtro & " and [doc_documento_traslado_fecha_fh] >= " & Quavavan.f_str_fechaBD_hora(fec_fecha_fh_bus.FechaSeleccionada)
                        str_Filtro = str_Filtro & " and [doc_documento_traslado_fecha_fh] <= " & Quavavan.f_str_fechaBD_hora(fec_fecha_fh_bus.FechaSeleccionada)
                    Else
                        str_Filtro = str_Filtro & " and [doc_documento_traslado_fecha_fh] >= " & Quavavan.f_str_fechaBD_hora(fec_fecha_fh_bus.FechaSeleccionada)
                        Dim fecha As String = fec_fecha_fh_bus.FechaSeleccionada.ToString().Trim("0")
                        fecha = fecha.Trim(":")
                        fecha = fecha.Trim("0")
                        fecha = fecha + " " + "23:59"
                        fec_fecha_fh_bus.FechaSeleccionada = fec_fecha_fh_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                        str_Filtro = str_Filtro & " and [doc_documento_traslado_fecha_fh] <= " & Quavavan.f_str_fechaBD_hora(fec_fecha_fh_bus.FechaSeleccionada)
                    End If
                End If
            End If
        End If

        ' Same range rules for the suggested date.
        If fec_fechaSugerida_fh.Texto <> "" And fec_fechaSugerida_fh_bus.Texto <> "" Then
            If fec_fechaSugerida_fh.Texto <> "" Then
                str_Filtro = str_Filtro & " and [doc_documento_traslado_fechaSugerida_fh] >= " & Quavavan.f_str_fechaBD_hora(fec_fechaSugerida_fh.FechaSeleccionada)
            End If

            If fec_fechaSugerida_fh_bus.Texto <> "" Then
                str_Filtro = str_Filtro & " and [doc_documento_traslado_fechaSugerida_fh] <= " & Quavavan.f_str_fechaBD_hora(If(fec_fechaSugerida_fh_bus.Horavalor <> "", fec_fechaSugerida_fh_bus.FechaSeleccionada, fec_fechaSugerida_fh_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)))
            End If
        Else
            If fec_fechaSugerida_fh.Texto <> "" Then
                If fec_fechaSugerida_fh.Horavalor <> "" Then
                    str_Filtro = str_Filtro & " and [doc_documento_traslado_fechaSugerida_fh] >= " & Quavavan.f_str_fechaBD_hora(fec_fechaSugerida_fh.FechaSeleccionada)
                    str_Filtro = str_Filtro & " and [doc_documento_traslado_fechaSugerida_fh] <= " & Quavavan.f_str_fechaBD_hora(fec_fechaSugerida_fh.FechaSeleccionada)
                Else
                    str_Filtro = str_Filtro & " and [doc_documento_traslado_fechaSugerida_fh] >= " & Quavavan.f_str_fechaBD_hora(fec_fechaSugerida_fh.FechaSeleccionada)
                    Dim fecha As String = fec_fechaSugerida_fh.FechaSeleccionada.ToString().Trim("0")
                    fecha = fecha.Trim(":")
                    fecha = fecha.Trim("0")
                    fecha = fecha + " " + "23:59"
                    fec_fechaSugerida_fh.FechaSeleccionada = fec_fechaSugerida_fh.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                    str_Filtro = str_Filtro & " and [doc_documento_traslado_fechaSugerida_fh] <= " & Quavavan.f_str_fechaBD_hora(fec_fechaSugerida_fh.FechaSeleccionada)
                End If

            Else
                If fec_fechaSugerida_fh_bus.Texto <> "" Then
                    If fec_fechaSugerida_fh_bus.Horavalor <> "" Then
                        str_Filtro = str_Filtro & " and [doc_documento_traslado_fechaSugerida_fh] >= " & Quavavan.f_str_fechaBD_hora(fec_fechaSugerida_fh_bus.FechaSeleccionada)
                        str_Filtro = str_Filtro & " and [doc_documento_traslado_fechaSugerida_fh] <= " & Quavavan.f_str_fechaBD_hora(fec_fechaSugerida_fh_bus.FechaSeleccionada)
                    Else
                        str_Filtro = str_Filtro & " and [doc_documento_traslado_fechaSugerida_fh] >= " & Quavavan.f_str_fechaBD_hora(fec_fechaSugerida_fh_bus.FechaSeleccionada)
                        Dim fecha As String = fec_fechaSugerida_fh_bus.FechaSeleccionada.ToString().Trim("0")
                        fecha = fecha.Trim(":")
                        fecha = fecha.Trim("0")
                        fecha = fecha + " " + "23:59"
                        fec_fechaSugerida_fh_bus.FechaSeleccionada = fec_fechaSugerida_fh_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                        str_Filtro = str_Filtro & " and [doc_documento_traslado_fechaSugerida_fh] <= " & Quavavan.f_str_fechaBD_hora(fec_fechaSugerida_fh_bus.FechaSeleccionada)
                    End If
                End If
            End If
        End If

        ' Same range rules for the closing date.
        If fec_fechaCierre_ff.Texto <> "" And fec_fechaCierre_ff_bus.Texto <> "" Then
            If fec_fechaCierre_ff.Texto <> "" Then
                str_Filtro = str_Filtro & " and [doc_documento_traslado_fechaCierre_ff] >= " & Quavavan.f_str_fechaBD_hora(fec_fechaCierre_ff.FechaSeleccionada)
            End If

            If fec_fechaCierre_ff_bus.Texto <> "" Then
                str_Filtro = str_Filtro & " and [doc_documento_traslado_fechaCierre_ff] <= " & Quavavan.f_str_fechaBD_hora(If(fec_fechaCierre_ff_bus.Horavalor <> "", fec_fechaCierre_ff_bus.FechaSeleccionada, fec_fechaCierre_ff_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)))
            End If
        Else
            If fec_fechaCierre_ff.Texto <> "" Then
                If fec_fechaCierre_ff.Horavalor <> "" Then
                    str_Filtro = str_Filtro & " and [doc_documento_traslado_fechaCierre_ff] >= " & Quavavan.f_str_fechaBD_hora(fec_fechaCierre_ff.FechaSeleccionada)
                    str_Filtro = str_Filtro & " and [doc_documento_traslado_fechaCierre_ff] <= " & Quavavan.f_str_fechaBD_hora(fec_fechaCierre_ff.FechaSeleccionada)
                Else
                    str_Filtro = str_Filtro & " and [doc_documento_traslado_fechaCierre_ff] >= " & Quavavan.f_str_fechaBD_hora(fec_fechaCierre_ff.FechaSeleccionada)
                    Dim fecha As String = fec_fechaCierre_ff.FechaSeleccionada.ToString().Trim("0")
                    fecha = fecha.Trim(":")
                    fecha = fecha.Trim("0")
                    fecha = fecha + " " + "23:59"
                    fec_fechaCierre_ff.FechaSeleccionada = fec_fechaCierre_ff.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                    str_Filtro = str_Filtro & " and [doc_documento_traslado_fechaCierre_ff] <= " & Quavavan.f_str_fechaBD_hora(fec_fechaCierre_ff.FechaSeleccionada)
                End If

            Else
                If fec_fechaCierre_ff_bus.Texto <> "" Then
                    If fec_fechaCierre_ff_bus.Horavalor <> "" Then
                        str_Filtro = str_Filtro & " and [doc_documento_traslado_fechaCierre_ff] >= " & Quavavan.f_str_fechaBD_hora(fec_fechaCierre_ff_bus.FechaSeleccionada)
                        str_Filtro = str_Filtro & " and [doc_documento_traslado_fechaCierre_ff] <= " & Quavavan.f_str_fechaBD_hora(fec_fechaCierre_ff_bus.FechaSeleccionada)
                    Else
                        str_Filtro = str_Filtro & " and [doc_documento_traslado_fechaCierre_ff] >= " & Quavavan.f_str_fechaBD_hora(fec_fechaCierre_ff_bus.FechaSeleccionada)
                        Dim fecha As String = fec_fechaCierre_ff_bus.FechaSeleccionada.ToString().Trim("0")
                        fecha = fecha.Trim(":")
                        fecha = fecha.Trim("0")
                        fecha = fecha + " " + "23:59"
                        fec_fechaCierre_ff_bus.FechaSeleccionada = fec_fechaCierre_ff_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                        str_Filtro = str_Filtro & " and [doc_documento_traslado_fechaCierre_ff] <= " & Quavavan.f_str_fechaBD_hora(fec_fechaCierre_ff_bus.FechaSeleccionada)
                    End If
                End If
            End If
        End If

        ' Same range rules for the limit date.
        If fec_fechaLimite_fh.Texto <> "" And fec_fechaLimite_fh_bus.Texto <> "" Then
            If fec_fechaLimite_fh.Texto <> "" Then
                str_Filtro = str_Filtro & " and [doc_documento_traslado_fechaLimite_fh] >= " & Quavavan.f_str_fechaBD_hora(fec_fechaLimite_fh.FechaSeleccionada)
            End If

            If fec_fechaLimite_fh_bus.Texto <> "" Then
                str_Filtro = str_Filtro & " and [doc_documento_traslado_fechaLimite_fh] <= " & Quavavan.f_str_fechaBD_hora(If(fec_fechaLimite_fh_bus.Horavalor <> "", fec_fechaLimite_fh_bus.FechaSeleccionada, fec_fechaLimite_fh_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)))
            End If
        Else
            If fec_fechaLimite_fh.Texto <> "" Then
                If fec_fechaLimite_fh.Horavalor <> "" Then
                    str_Filtro = str_Filtro & " and [doc_documento_traslado_fechaLimite_fh] >= " & Quavavan.f_str_fechaBD_hora(fec_fechaLimite_fh.FechaSeleccionada)
                    str_Filtro = str_Filtro & " and [doc_documento_traslado_fechaLimite_fh] <= " & Quavavan.f_str_fechaBD_hora(fec_fechaLimite_fh.FechaSeleccionada)
                Else
                    str_Filtro = str_Filtro & " and [doc_documento_traslado_fechaLimite_fh] >= " & Quavavan.f_str_fechaBD_hora(fec_fechaLimite_fh.FechaSeleccionada)
                    Dim fecha As String = fec_fechaLimite_fh.FechaSeleccionada.ToString().Trim("0")
                    fecha = fecha.Trim(":")
                    fecha = fecha.Trim("0")
                    fecha = fecha + " " + "23:59"
                    fec_fechaLimite_fh.FechaSeleccionada = fec_fechaLimite_fh.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                    str_Filtro = str_Filtro & " and [doc_documento_traslado_fechaLimite_fh] <= " & Quavavan.f_str_fechaBD_hora(fec_fechaLimite_fh.FechaSeleccionada)
                End If
            Else
                If fec_fechaLimite_fh_bus.Texto <> "" Then
                    If fec_fechaLimite_fh_bus.Horavalor <> "" Then
                        str_Filtro = str_Filtro & " and [doc_documento_traslado_fechaLimite_fh] >= " & Quavavan.f_str_fechaBD_hora(fec_fechaLimite_fh_bus.FechaSeleccionada)
                        str_Filtro = str_Filtro & " and [doc_documento_traslado_fechaLimite_fh] <= " & Quavavan.f_str_fechaBD_hora(fec_fechaLimite_fh_bus.FechaSeleccionada)
                    Else
                        str_Filtro = str_Filtro & " and [doc_documento_traslado_fechaLimite_fh] >= " & Quavavan.f_str_fechaBD_hora(fec_fechaLimite_fh_bus.FechaSeleccionada)
                        Dim fecha As String = fec_fechaLimite_fh_bus.FechaSeleccionada.ToString().Trim("0")
                        fecha = fecha.Trim(":")
                        fecha = fecha.Trim("0")
                        fecha = fecha + " " + "23:59"
                        fec_fechaLimite_fh_bus.FechaSeleccionada = fec_fechaLimite_fh_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                        str_Filtro = str_Filtro & " and [doc_documento_traslado_fechaLimite_fh] <= " & Quavavan.f_str_fechaBD_hora(fec_fechaLimite_fh_bus.FechaSeleccionada)
                    End If
                End If
            End If
        End If

        ' The prefix uses a contains match like the other text fields.
        If txt_prefijo.Text <> "" Then
            str_Filtro = str_Filtro & " and [doc_documento_traslado_prefijo] like '%" & txt_prefijo.Text.Replace("'", "''") & "%'"
        End If

        ' Money ranges. The main box gives the lower bound and the _bus box the upper bound, each
        ' applied on its own, and text rejected by IsNumeric is ignored. CDbl reads the text in
        ' the current culture and InvariantCulture writes it with a period, so "1.234,5" under a
        ' comma culture becomes 1234.5.
        If txt_subtotal.Text <> "" AndAlso IsNumeric(txt_subtotal.Text) Then
            str_Filtro = str_Filtro & " and [doc_documento_traslado_subtotal] >= " & CDbl(txt_subtotal.Text).ToString(CultureInfo.InvariantCulture)
        End If
        If txt_subtotal_bus.Text <> "" AndAlso IsNumeric(txt_subtotal_bus.Text) Then
            str_Filtro = str_Filtro & " and [doc_documento_traslado_subtotal] <= " & CDbl(txt_subtotal_bus.Text).ToString(CultureInfo.InvariantCulture)
        End If

        If txt_descuento.Text <> "" AndAlso IsNumeric(txt_descuento.Text) Then
            str_Filtro = str_Filtro & " and [doc_documento_traslado_descuento] >= " & CDbl(txt_descuento.Text).ToString(CultureInfo.InvariantCulture)
        End If
        If txt_descuento_bus.Text <> "" AndAlso IsNumeric(txt_descuento_bus.Text) Then
            str_Filtro = str_Filtro & " and [doc_documento_traslado_descuento] <= " & CDbl(txt_descuento_bus.Text).ToString(CultureInfo.InvariantCulture)
        End If

        If txt_iva.Text <> "" AndAlso IsNumeric(txt_iva.Text) Then
            str_Filtro = str_Filtro & " and [doc_documento_traslado_iva] >= " & CDbl(txt_iva.Text).ToString(CultureInfo.InvariantCulture)
        End If
        If txt_iva_bus.Text <> "" AndAlso IsNumeric(txt_iva_bus.Text) Then
            str_Filtro = str_Filtro & " and [doc_documento_traslado_iva] <= " & CDbl(txt_iva_bus.Text).ToString(CultureInfo.InvariantCulture)
        End If

        If txt_total.Text <> "" AndAlso IsNumeric(txt_total.Text) Then
            str_Filtro = str_Filtro & " and [doc_documento_traslado_total] >= " & CDbl(txt_total.Text).ToString(CultureInfo.InvariantCulture)
        End If
        If txt_total_bus.Text <> "" AndAlso IsNumeric(txt_total_bus.Text) Then
            str_Filtro = str_Filtro & " and [doc_documento_traslado_total] <= " & CDbl(txt_total_bus.Text).ToString(CultureInfo.InvariantCulture)
        End If

        If txt_costo.Text <> "" AndAlso IsNumeric(txt_costo.Text) Then
            str_Filtro = str_Filtro & " and [doc_documento_traslado_costo] >= " & CDbl(txt_costo.Text).ToString(CultureInfo.InvariantCulture)
        End If
        If txt_costo_bus.Text <> "" AndAlso IsNumeric(txt_costo_bus.Text) Then
            str_Filtro = str_Filtro & " and [doc_documento_traslado_costo] <= " & CDbl(txt_costo_bus.Text).ToString(CultureInfo.InvariantCulture)
        End If

        If txt_rentabilidad.Text <> "" AndAlso IsNumeric(txt_rentabilidad.Text) Then
            str_Filtro = str_Filtro & " and [doc_documento_traslado_rentabilidad] >= " & CDbl(txt_rentabilidad.Text).ToString(CultureInfo.InvariantCulture)
        End If
        If txt_rentabilidad_bus.Text <> "" AndAlso IsNumeric(txt_rentabilidad_bus.Text) Then
            str_Filtro = str_Filtro & " and [doc_documento_traslado_rentabilidad] <= " & CDbl(txt_rentabilidad_bus.Text).ToString(CultureInfo.InvariantCulture)
        End If

        If txt_trm.Text <> "" AndAlso IsNumeric(txt_trm.Text) Then
            str_Filtro = str_Filtro & " and [doc_documento_traslado_trm] >= " & CDbl(txt_trm.Text).ToString(CultureInfo.InvariantCulture)
        End If
        If txt_trm_bus.Text <> "" AndAlso IsNumeric(txt_trm_bus.Text) Then
            str_Filtro = str_Filtro & " and [doc_documento_traslado_trm] <= " & CDbl(txt_trm_bus.Text).ToString(CultureInfo.InvariantCulture)
        End If

        ' Selectors add an equality only when a value is chosen.
        If bus_subtipoDocumento.ValorSeleccionado <> -1 Then
            str_Filtro = str_Filtro & " and [doc_documento_traslado_id_subtipoDocumento] =" & bus_subtipoDocumento.ValorSeleccionado
        End If
        If bus_tercero_cliente.ValorSeleccionado <> -1 Then
            str_Filtro = str_Filtro & " and [doc_documento_traslado_id_tercero_cliente] =" & bus_tercero_cliente.ValorSeleccionado
        End If
        If bus_documento.ValorSeleccionado <> -1 Then
            str_Filtro = str_Filtro & " and [doc_documento_traslado_id_documento] =" & bus_documento.ValorSeleccionado
        End If
        If bus_tercero_proveedor.ValorSeleccionado <> -1 Then
            str_Filtro = str_Filtro & " and [doc_documento_traslado_id_tercero_proveedor] =" & bus_tercero_proveedor.ValorSeleccionado
        End If
        If bus_prioridadDocumento.ValorSeleccionado <> -1 Then
            str_Filtro = str_Filtro & " and [doc_documento_traslado_id_prioridadDocumento] =" & bus_prioridadDocumento.ValorSeleccionado
        End If
        If bus_moneda.ValorSeleccionado <> -1 Then
            str_Filtro = str_Filtro & " and [doc_documento_traslado_id_moneda] =" & bus_moneda.ValorSeleccionado
        End If
        If bus_estadoTipoDocumento.ValorSeleccionado <> -1 Then
            str_Filtro = str_Filtro & " and [doc_documento_traslado_id_estadoTipoDocumento] =" & bus_estadoTipoDocumento.ValorSeleccionado
        End If
        If bus_motivoestado.ValorSeleccionado <> -1 Then
            str_Filtro = str_Filtro & " and [doc_documento_traslado_id_motivoestado] =" & bus_motivoestado.ValorSeleccionado
        End If

        ' With nothing filled in, the result is just "1=1", which matches every row.
        Return str_Filtro
    End Function

    ''' <summary>
    ''' Attaches help bubbles. Text boxes call s_mostrarBocadillo with their help text on click and
    ''' focus, and hide tbl_bocadillo on blur and key press. Date and selector controls receive the
    ''' text through their own bocadillo property.
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        'DOCUMENTO_TRASLADO
        txt_documento_traslado.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_traslado_documento_traslado & "')"
        txt_documento_traslado.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_traslado_documento_traslado & "')"
        txt_documento_traslado.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_documento_traslado.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        ' Selector controls show the text themselves, so they need no JavaScript attributes here.
        bus_bodega_origen.textoBocadillo = Resources.res_campoAyuda.doc_documento_traslado_id_bodega_origen
        bus_bodega_destino.textoBocadillo = Resources.res_campoAyuda.doc_documento_traslado_id_bodega_destino
        'DOCUMENTO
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
        ' Date controls get their help through TextoBocadillo, which is spelled with a capital T,
        ' unlike the selectors' textoBocadillo.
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
    ''' Removes only the click and focus triggers and the help texts of the date and selector
    ''' controls. The blur and key-press handlers stay, and they only hide the bubble.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        'DOCUMENTO_TRASLADO
        txt_documento_traslado.Attributes("onclick") = ""
        txt_documento_traslado.Attributes("onfocus") = ""
        bus_bodega_origen.textoBocadillo = ""
        bus_bodega_destino.textoBocadillo = ""
        'DOCUMENTO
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
    ''' Search layout. It shows the "desde" and "a" labels with the upper-bound boxes that
    ''' f_str_obtenerFiltro reads, and enables the document, closing and limit date inputs so they
    ''' can be used as criteria.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()

        ' The number range shows its labels by giving them text. s_ocultarControlesBusqueda hides
        ' them by clearing the text, whereas the other ranges toggle Visible.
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
        ' The document date is enabled while searching, whatever edit or create state set before.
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


        ' Adds a readonly HTML attribute, which is kept separately from the TextBox ReadOnly
        ' property.
        txt_prefijo.Attributes.Add("readonly", "readonly")
        fec_fechaCierre_ff.a_bol_deshabilitar = False
        fec_fechaLimite_fh.a_bol_deshabilitar = False

        txt_documento_numero.ReadOnly = True
    End Sub

    ''' <summary>
    ''' Layout for navigation, edit and create. It hides every upper-bound box and range label,
    ''' disables the closing and limit date inputs, and makes the number box read-only.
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

        txt_prefijo.Attributes.Add("readonly", "readonly")
        fec_fechaCierre_ff.a_bol_deshabilitar = True
        fec_fechaLimite_fh.a_bol_deshabilitar = True

        txt_documento_numero.ReadOnly = True
    End Sub

    ''' <summary>
    ''' Used for navigation and search. It resets the subtype filter by role permissions, makes
    ''' subtype and limit date optional, enables the parent-document selector and sets the currency
    ''' to 1. It makes the number, prefix, subtotal, total, discount, iva and cost boxes writable,
    ''' and unlinks the subtype and priority selectors from the prefix and limit-hour boxes.
    ''' </summary>
    Private Sub s_quitarPropiedadesEdicion()
        'establecer propiedades edición
        If capadatos.samm_datos.seg_perfil_subtipoDocumento.f_dttseg_perfil_subtipoDocumentos("active = 1 and id_perfil = " & web.f_str_rolActual & " and  id_subtipoDocumento in (select id from doc_subtipoDocumento where id_tipoDocumento = " & enu_tipoDocumento.TRASLADO & ")", "", "", web.f_str_empresaActual).Rows.Count > 0 Then
            bus_subtipoDocumento.a_str_filtros = "id_tipoDocumento=" & enu_tipoDocumento.TRASLADO & " and id in (select id_subtipoDocumento from seg_perfil_subtipodocumento where id_perfil = " & web.f_str_rolActual & " and active = 1) "
        Else
            bus_subtipoDocumento.a_str_filtros = "id_tipoDocumento=" & enu_tipoDocumento.TRASLADO
        End If
        bus_subtipoDocumento.a_bol_postBack = True
        bus_prioridadDocumento.a_bol_postBack = False
        bus_documento.a_bol_deshabilitar = False
        ' In search state this runs after s_limpiarControles. A search that leaves the currency
        ' alone therefore adds " and [doc_documento_traslado_id_moneda] =1" to the filter.
        bus_moneda.ValorSeleccionado = 1
        bus_tercero_cliente.a_bol_postBack = True
        bus_subtipoDocumento.a_bln_obligatorio = False
        fec_fechaLimite_fh.a_bln_obligatorio = False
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
    ''' Setup for edit and create. It limits subtypes by role, turns on postback for subtype,
    ''' priority and client, disables the parent selector and locks number, prefix and the money
    ''' boxes. It fills defaults for a new record, makes subtype and limit date required, and wires
    ''' the client-side limit calculation.
    ''' </summary>
    Private Sub s_controlesEdicion()
        'establecer propiedades edición
        If capadatos.samm_datos.seg_perfil_subtipoDocumento.f_dttseg_perfil_subtipoDocumentos("active = 1 and id_perfil = " & web.f_str_rolActual & " and  id_subtipoDocumento in (select id from doc_subtipoDocumento where id_tipoDocumento = " & enu_tipoDocumento.TRASLADO & ")", "", "", web.f_str_empresaActual).Rows.Count > 0 Then
            bus_subtipoDocumento.a_str_filtros = "id_tipoDocumento=" & enu_tipoDocumento.TRASLADO & " and id in (select id_subtipoDocumento from seg_perfil_subtipodocumento where id_perfil = " & web.f_str_rolActual & " and active = 1) "
        Else
            bus_subtipoDocumento.a_str_filtros = "id_tipoDocumento=" & enu_tipoDocumento.TRASLADO
        End If
        bus_subtipoDocumento.a_bol_postBack = True
        bus_prioridadDocumento.a_str_filtros = "id_tipoDocumento=" & enu_tipoDocumento.TRASLADO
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
        ' New record (id 0). With src, the fields are prefilled from the parent; otherwise a
        ' default subtype is chosen. Either way the currency becomes 1, the document date becomes
        ' the configured date and stays enabled, and the prefix is taken from the subtype.
        If a_int_idRegistroSeleccionado = 0 Then
            If Request.QueryString("src") <> "" Then
                s_precargarInfo()
            Else
                ' The page's default TRASLADO subtype is preselected. A value of 0 or below
                ' becomes 0, and a positive one is reset to 0 when the selector's text contains
                ' "#Modif#".
                bus_subtipoDocumento.ValorSeleccionado = CType(Page, FormularioDocumento).f_int_subtipoPredeterminado(enu_tipoDocumento.TRASLADO)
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
            bus_moneda.ValorSeleccionado = 1
            fec_fecha_fh.FechaSeleccionada = web.f_dta_fechaConfigurada()
            fec_fecha_fh.a_bol_deshabilitar = False
            ' Any temporary subtype restriction is removed, so the full filtered list is available
            ' for a new record.
            bus_subtipoDocumento.a_str_filtroTemporal = ""
            CType(Page, FormularioDocumento).s_setPrefijo(bus_subtipoDocumento, txt_prefijo, False, True)

        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.edicion Then
            fec_fecha_fh.a_bol_deshabilitar = True
        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.creacion Then
            fec_fecha_fh.a_bol_deshabilitar = False
        End If


        ' Subtype and limit date become required in validation group "form" here, whatever
        ' camposRequeridosObligatorios decided.
        bus_subtipoDocumento.a_str_grupoValidacion = "form"
        bus_subtipoDocumento.a_bln_obligatorio = True
        bus_subtipoDocumento.s_enlazar()

        fec_fechaLimite_fh.a_str_grupoValidacion = "form"
        fec_fechaLimite_fh.a_bln_obligatorio = True

        ' Rebinds priorities with the TRASLADO filter set above.
        bus_prioridadDocumento.s_enlazar()
        ' Links the subtype selector to the prefix box by client id, so the selector can fill the
        ' prefix itself.
        bus_subtipoDocumento.a_str_clientIDTxtPrefijo = txt_prefijo.ClientID


        ' Called last, so the priority selector gets the client ids of the date boxes as they are
        ' after this setup.
        s_habilitarCalculoFechaLimite()

    End Sub
    ''' <summary>
    ''' Handles a subtype choice. The prefix is refreshed through the page, then priorities are
    ''' limited to those linked to the subtype, with the limit cleared when the subtype has none,
    ''' and the list is rebound. A value of 0 or less leaves the priority list unchanged.
    ''' </summary>
    Protected Sub bus_subtipoDocumento_seleccionar(sender As Object, e As EventArgs) Handles bus_subtipoDocumento.seleccionar
        CType(Page, FormularioDocumento).s_setPrefijo(bus_subtipoDocumento, txt_prefijo, False, False)

        If bus_subtipoDocumento.ValorSeleccionado > 0 Then
            Dim dttPriodidades As DataTable = capadatos.samm_datos.doc_prioridadSubtipoDocumento.f_dttdoc_prioridadSubtipoDocumentos("id_subtipoDocumento = " & bus_subtipoDocumento.ValorSeleccionado, "", "", web.f_str_empresaActual)
            If dttPriodidades.Rows.Count > 0 Then
                bus_prioridadDocumento.a_str_filtroTemporal = " id in (" & Miscelanea.f_str_campoToComas(dttPriodidades, "id_prioridadDocumento", ",") & " )"
            Else
                bus_prioridadDocumento.a_str_filtroTemporal = ""
            End If
            bus_prioridadDocumento.s_enlazar()
        End If
    End Sub

    ''' <summary>
    ''' In edit state, choosing a priority recomputes the limit date from the document date, or from
    ''' the configured date when the document date is Nothing or #1/1/1900#. In any other state the
    ''' limit date is not touched here.
    ''' </summary>
    Protected Sub bus_prioridadDocumento_seleccionar(sender As Object, e As EventArgs) Handles bus_prioridadDocumento.seleccionar
        If a_enu_estadoFormulario = enu_estadoFormulario.edicion Then
            fec_fechaLimite_fh.FechaSeleccionada = Documento.f_dat_fechaLimite(bus_prioridadDocumento.ValorSeleccionado, IIf(fec_fecha_fh.FechaSeleccionada <> #1/1/1900# And fec_fecha_fh.FechaSeleccionada <> Nothing, fec_fecha_fh.FechaSeleccionada, web.f_dta_fechaConfigurada()), New equ_equipo(-1))
        End If
    End Sub

    ''' <summary>
    ''' Adds the priority's tiempoRespuesta, in hours, to the given date. 08:00 plus 24 gives 08:00
    ''' the next day, and 08:00 plus 36 gives 20:00 the next day. The priority is loaded with the
    ''' current user id.
    ''' </summary>
    Private Function f_dat_fechaLimite(ByVal p_int_idPrioridad As Integer, ByVal p_dat_fecha As Date) As Date

        Dim entPrioridadDocumento As New doc_prioridadDocumento(p_int_idPrioridad, web.f_int_usuarioActual)
        Return (p_dat_fecha.AddHours(entPrioridadDocumento.a_int_tiempoRespuesta))
    End Function

    ''' <summary>
    ''' Prefills a new document from the parent id in the src query value: priority, allowed
    ''' subtype, parent link, suggested date, client, provider and contacts. The query value is
    ''' converted implicitly to Integer, so a non-numeric src throws.
    ''' </summary>
    Public Sub s_precargarInfo()
        Dim idDocumento As Integer = Request.QueryString("src")
        Dim documento As New doc_documento(idDocumento, -1)

        ' The priority is matched by code. The parent priority's code is looked up among
        ' priorities of the page's document type, and the id of the first matching row is chosen.
        Dim dttPriodidades As DataTable = capadatos.samm_datos.doc_prioridadDocumento.f_dttdoc_prioridadDocumentos("prioridadDocumento_codigo='" & New doc_prioridadDocumento(documento.a_int_id_prioridadDocumento, -1).a_str_prioridadDocumento_codigo & "' and id_tipodocumento=" & CType(Page, FormularioDocumento).tipoDocumento, "", "id", web.f_str_empresaActual("doc_prioridadDocumento"))
        If dttPriodidades.Rows.Count > 0 Then
            bus_prioridadDocumento.ValorSeleccionado = dttPriodidades.Rows(0).Item(0)
            ' Runs the priority handler directly so that, in edit state, the limit date follows
            ' the new priority.
            bus_prioridadDocumento_seleccionar(Nothing, Nothing)
        End If

        ' Allowed destination subtypes are read from doc_flujoDocumento rows whose origin is the
        ' parent's subtype and status and whose destination is a TRASLADO subtype. The subtype
        ' list is then restricted to them.
        Dim dtDocument As DataTable = capadatos.samm_datos.doc_flujoDocumento.f_dttdoc_flujoDocumentos("doc_subtipodocumento_destino_id_tipodocumento=" & enu_tipoDocumento.TRASLADO & " AND id_subtipoDocumento_origen=" & documento.a_int_id_subtipoDocumento & " AND id_estadotipoDocumento_origen=" & documento.a_int_id_estadoTipoDocumento, "", "id_subtipodocumento_destino as id_destino", web.f_str_empresaActual("doc_flujodocumento"))
        bus_subtipoDocumento.a_str_filtros = "id in (" & Miscelanea.f_str_campoToComas(dtDocument, "id_destino", ",") & ")"

        ' A single destination is chosen directly. With several, the st query value decides. Any
        ' choice whose text contains "#Modif#" falls back to 0.
        If dtDocument.Rows.Count > 0 Then
            If dtDocument.Rows.Count = 1 Then
                bus_subtipoDocumento.ValorSeleccionado = dtDocument.Rows(0)("id_destino")
                If bus_subtipoDocumento.TextoSeleccionado.Contains("#Modif#") Then
                    bus_subtipoDocumento.ValorSeleccionado = 0
                End If
            ElseIf Request.QueryString("st") <> "" Then
                bus_subtipoDocumento.ValorSeleccionado = Request.QueryString("st")
                If bus_subtipoDocumento.TextoSeleccionado.Contains("#Modif#") Then
                    bus_subtipoDocumento.ValorSeleccionado = 0
                End If
            Else
                ' When neither rule applies, subtype 11 is preselected, with the same "#Modif#"
                ' check.
                bus_subtipoDocumento.ValorSeleccionado = 11
                If bus_subtipoDocumento.TextoSeleccionado.Contains("#Modif#") Then
                    bus_subtipoDocumento.ValorSeleccionado = 0
                End If
            End If
        Else
            bus_subtipoDocumento.ValorSeleccionado = 11
            If bus_subtipoDocumento.TextoSeleccionado.Contains("#Modif#") Then
                bus_subtipoDocumento.ValorSeleccionado = 0
            End If
        End If


        ' The parent link comes from the raw src value, and the suggested date, client and
        ' provider are copied from the parent.
        bus_documento.ValorSeleccionado = Request.QueryString("src")
        fec_fechaSugerida_fh.FechaSeleccionada = documento.a_dat_fechaSugerida_fh
        bus_tercero_cliente.ValorSeleccionado = documento.a_int_id_tercero_cliente
        bus_tercero_proveedor.ValorSeleccionado = documento.a_int_id_tercero_proveedor


        ' All contact rows of the parent are copied. This read has no active=1 condition, unlike
        ' the reads in s_enlazar.
        Dim dttDocuContactos As DataTable = doc_documento_contacto.f_dttdoc_documento_contactos("id_documento=" & idDocumento, "", "id_contacto", web.f_str_empresaActual("doc_documento_contacto"))
        busContactos.ValorSeleccionado = Miscelanea.f_str_campoToComas(dttDocuContactos, "id_contacto", ",")
        Me.busContactos_seleccionar(Nothing, Nothing)
    End Sub

    Protected Sub busContactos_seleccionar(sender As Object, e As EventArgs) Handles busContactos.seleccionar

        If busContactos.ValorSeleccionado <> "" Then

        Else

        End If
    End Sub

    ''' <summary>
    ''' Closing date visibility. It is visible in search. In edit and navigation it is visible only
    ''' when a closing date is set, meaning not Nothing and not 01/01/1900. It is hidden in create
    ''' state.
    ''' </summary>
    Protected Sub s_esconderCampoFechaCierre()
        If a_enu_estadoFormulario = enu_estadoFormulario.busqueda Then
            lbl_fechaCierre_ff.Visible = True
            fec_fechaCierre_ff.Visible = True
        Else
            If fec_fechaCierre_ff.FechaSeleccionada <> "01/01/1900" And fec_fechaCierre_ff.FechaSeleccionada <> Nothing And (a_enu_estadoFormulario = enu_estadoFormulario.edicion Or a_enu_estadoFormulario = enu_estadoFormulario.navegacion) Then
                lbl_fechaCierre_ff.Visible = True
                fec_fechaCierre_ff.Visible = True
            Else
                lbl_fechaCierre_ff.Visible = False
                fec_fechaCierre_ff.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Gives the priority selector the client ids of the document date and time and of the limit
    ''' date and time. The selector posts back only when its dropdown drpListado is not visible.
    ''' </summary>
    Private Sub s_habilitarCalculoFechaLimite()

        bus_prioridadDocumento.a_str_clientIDTxtFechaActual = fec_fecha_fh.ClientIDFecha
        bus_prioridadDocumento.a_str_clientIDTxtHoraActual = fec_fecha_fh.ClientIDHora
        bus_prioridadDocumento.a_str_clientIDTxtFechaLimite = fec_fechaLimite_fh.ClientIDFecha
        bus_prioridadDocumento.a_str_clientIDTxtHoraLimite = fec_fechaLimite_fh.ClientIDHora
        bus_prioridadDocumento.a_bol_postBack = Not CType(bus_prioridadDocumento.FindControl("drpListado"), DropDownList).Visible

    End Sub
    ''' <summary>
    ''' Builds a JavaScript array named estrategia holding one "id|strategy" string per TRASLADO
    ''' priority. Priorities 3 "A" and 5 "B" give estrategia = ['3|A','5|B'];. With no priorities,
    ''' no script is emitted.
    ''' </summary>
    Private Sub s_estrategiaDocumento()
        Dim str_vector As String = ""
        Dim dttData As DataTable = doc_prioridadDocumento.f_dttdoc_prioridadDocumentos("id_tipoDocumento =" & enu_tipoDocumento.TRASLADO, "", "( select estrategiaPrioridad from  doc_estrategiaPrioridad where id= id_estrategiaPrioridad)as estrategiaPrioridad,id,id_estrategiaPrioridad ", web.f_str_empresaActual)
        For Each dr As DataRow In dttData.Rows
            ' JavaScriptStringEncode escapes quotes and backslashes in the strategy text so it
            ' stays inside the single-quoted literal. Each element is added with a leading comma.
            str_vector &= ",'" & dr.Item("id") & "|" & System.Web.HttpUtility.JavaScriptStringEncode(Convert.ToString(dr.Item("estrategiaPrioridad"))) & "'"

        Next
        If str_vector <> "" Then
            ' Removes the comma in front of the first element before adding the brackets.
            str_vector = "[" & str_vector.Remove(0, 1) & "]"
            Me.Page.ClientScript.RegisterStartupScript(Me.Page.GetType(), "vectorEstrategia", " estrategia = " & str_vector & ";", True)
        End If
    End Sub

    ''' <summary>
    ''' Sets the contact selector's temporary filter and rebinds it. An empty argument builds the
    ''' default filter for the authenticated tercero.
    ''' </summary>
    Private Sub s_filtroContacto(Optional ByVal p_str_filtro As String = "")
        If p_str_filtro = "" Then
            Dim tercero As Integer = Perfil.f_int_terceroAutenticado(web.f_int_usuarioActual, web.f_str_empresaActual)
            ' SQL gives AND priority over OR, so this reads as two branches. One is contacts of
            ' the tercero whose user profile is marked paraCliente or paraProveedor, or that have
            ' no user. The other is contacts whose user id is above 0 with a profile other than 3,
            ' belonging to the same tercero. Both branches stay limited to that tercero.
            busContactos.a_str_filtroTemporal = "((seg_usuario_id_perfil in (select id from [seg_perfil] where paraCliente=1 or paraProveedor=1)or id_usuario=0) and id_tercero=" & tercero & ") OR (seg_usuario_id_perfil<>3 and id_usuario>0) and id_tercero=" & tercero
        Else
            busContactos.a_str_filtroTemporal = p_str_filtro
        End If

        busContactos.s_enlazar()
    End Sub

    ''' <summary>
    ''' Reads the required-field settings from camposRequeridosTras.f_dtt_document(1). For each
    ''' column listed below, the label becomes lblobligatorio and its validation is switched on, or
    ''' the label becomes lbl and validation is switched off.
    ''' </summary>
    Private Sub camposRequeridosObligatorios()
        Dim dttRequerimientos As DataTable = camposRequeridosTras.f_dtt_document(1)
        'Datos obligatorios tabla doc_documento
        'obligatorio id_subtipoDocumento
        If New DataView(dttRequerimientos, "columna = 'id_subtipoDocumento'", "", DataViewRowState.CurrentRows).ToTable().Rows(0).Item("requerido") = True Then
            lbl_id_subtipoDocumento.CssClass = "lblobligatorio"
            bus_subtipoDocumento.a_bln_obligatorio = True
        Else
            lbl_id_subtipoDocumento.CssClass = "lbl"
            bus_subtipoDocumento.a_bln_obligatorio = False
        End If
        'obligatorio fecha_fh
        If New DataView(dttRequerimientos, "columna = 'fecha_fh'", "", DataViewRowState.CurrentRows).ToTable().Rows(0).Item("requerido") = True Then
            lbl_fecha_fh.CssClass = "lblobligatorio"
            fec_fecha_fh.a_bln_obligatorio = True
        Else
            lbl_fecha_fh.CssClass = "lbl"
            fec_fecha_fh.a_bln_obligatorio = False
        End If
        'obligatorio fechaLimite_fh
        If New DataView(dttRequerimientos, "columna = 'fechaLimite_fh'", "", DataViewRowState.CurrentRows).ToTable().Rows(0).Item("requerido") = True Then
            lbl_fechaLimite_fh.CssClass = "lblobligatorio"
            fec_fechaLimite_fh.a_bln_obligatorio = True
        Else
            lbl_fechaLimite_fh.CssClass = "lbl"
            fec_fechaLimite_fh.a_bln_obligatorio = False
        End If
        'obligatorio fechaSugerida_fh
        If New DataView(dttRequerimientos, "columna = 'fechaSugerida_fh'", "", DataViewRowState.CurrentRows).ToTable().Rows(0).Item("requerido") = True Then
            lbl_fechaSugerida_fh.CssClass = "lblobligatorio"
            fec_fechaSugerida_fh.a_bln_obligatorio = True
        Else
            lbl_fechaSugerida_fh.CssClass = "lbl"
            fec_fechaSugerida_fh.a_bln_obligatorio = False
        End If
        'obligatorio id_prioridadDocumento
        If New DataView(dttRequerimientos, "columna = 'id_prioridadDocumento'", "", DataViewRowState.CurrentRows).ToTable().Rows(0).Item("requerido") = True Then
            lbl_id_prioridadDocumento.CssClass = "lblobligatorio"
            bus_prioridadDocumento.a_bln_obligatorio = True
        Else
            lbl_id_prioridadDocumento.CssClass = "lbl"
            bus_prioridadDocumento.a_bln_obligatorio = False
        End If
        'obligatorio id_tercero_cliente
        If New DataView(dttRequerimientos, "columna = 'id_tercero_cliente'", "", DataViewRowState.CurrentRows).ToTable().Rows(0).Item("requerido") = True Then
            lbl_id_tercero_cliente.CssClass = "lblobligatorio"
            bus_tercero_cliente.a_bln_obligatorio = True
        Else
            lbl_id_tercero_cliente.CssClass = "lbl"
            bus_tercero_cliente.a_bln_obligatorio = False
        End If
        'obligatorio id_tercero_proveedor
        If New DataView(dttRequerimientos, "columna = 'id_tercero_proveedor'", "", DataViewRowState.CurrentRows).ToTable().Rows(0).Item("requerido") = True Then
            lbl_id_tercero_proveedor.CssClass = "lblobligatorio"
            bus_tercero_proveedor.a_bln_obligatorio = True
        Else
            lbl_id_tercero_proveedor.CssClass = "lbl"
            bus_tercero_proveedor.a_bln_obligatorio = False
        End If
        'obligatorio subtotal
        If New DataView(dttRequerimientos, "columna = 'subtotal'", "", DataViewRowState.CurrentRows).ToTable().Rows(0).Item("requerido") = True Then
            lbl_subtotal.CssClass = "lblobligatorio"
            ' Money and text fields are enforced by their RequiredFieldValidator, which is toggled
            ' through Enabled.
            rfv_subtotal.Enabled = True
        Else
            lbl_subtotal.CssClass = "lbl"
            rfv_subtotal.Enabled = False
        End If
        'obligatorio descuento
        If New DataView(dttRequerimientos, "columna = 'descuento'", "", DataViewRowState.CurrentRows).ToTable().Rows(0).Item("requerido") = True Then
            lbl_descuento.CssClass = "lblobligatorio"
            rfv_descuento.Enabled = True
        Else
            lbl_descuento.CssClass = "lbl"
            rfv_descuento.Enabled = False
        End If
        'obligatorio iva
        If New DataView(dttRequerimientos, "columna = 'iva'", "", DataViewRowState.CurrentRows).ToTable().Rows(0).Item("requerido") = True Then
            lbl_iva.CssClass = "lblobligatorio"
            rfv_iva.Enabled = True
        Else
            lbl_iva.CssClass = "lbl"
            rfv_iva.Enabled = False
        End If
        'obligatorio total
        If New DataView(dttRequerimientos, "columna = 'total'", "", DataViewRowState.CurrentRows).ToTable().Rows(0).Item("requerido") = True Then
            lbl_total.CssClass = "lblobligatorio"
            rfv_total.Enabled = True
        Else
            lbl_total.CssClass = "lbl"
            rfv_total.Enabled = False
        End If
        'obligatorio costo
        If New DataView(dttRequerimientos, "columna = 'costo'", "", DataViewRowState.CurrentRows).ToTable().Rows(0).Item("requerido") = True Then
            lbl_costo.CssClass = "lblobligatorio"
            rfv_costo.Enabled = True
        Else
            lbl_costo.CssClass = "lbl"
            rfv_costo.Enabled = False
        End If
        'obligatorio id_moneda
        If New DataView(dttRequerimientos, "columna = 'id_moneda'", "", DataViewRowState.CurrentRows).ToTable().Rows(0).Item("requerido") = True Then
            lbl_id_moneda.CssClass = "lblobligatorio"
            bus_moneda.a_bln_obligatorio = True
        Else
            lbl_id_moneda.CssClass = "lbl"
            bus_moneda.a_bln_obligatorio = False
        End If
        'obligatorio documento_traslado
        If New DataView(dttRequerimientos, "columna = 'documento.traslado'", "", DataViewRowState.CurrentRows).ToTable().Rows(0).Item("requerido") = True Then
            lbl_documento_traslado.CssClass = "lblobligatorio"
            rfv_documento_traslado.Enabled = True
        Else
            lbl_documento_traslado.CssClass = "lbl"
            rfv_documento_traslado.Enabled = False
        End If
        'obligatorio documento_codigo
        If New DataView(dttRequerimientos, "columna = 'documento_codigo'", "", DataViewRowState.CurrentRows).ToTable().Rows(0).Item("requerido") = True Then
            lbl_documento_codigo.CssClass = "lblobligatorio"
            ' This validator is toggled with Visible instead of Enabled. A validator that is not
            ' visible is not rendered and counts as valid.
            rfv_documento_codigo.Visible = True
        Else
            lbl_documento_codigo.CssClass = "lbl"
            rfv_documento_codigo.Visible = False
        End If

        'obligatorio id_bodega_origen
        If New DataView(dttRequerimientos, "columna = 'id_bodega_origen'", "", DataViewRowState.CurrentRows).ToTable().Rows(0).Item("requerido") = True Then
            lbl_id_bodega_origen.CssClass = "lblobligatorio"
            bus_bodega_origen.a_bln_obligatorio = True
        Else
            lbl_id_bodega_origen.CssClass = "lbl"
            bus_bodega_origen.a_bln_obligatorio = False
        End If
        'obligatorio id_bodega_destino
        If New DataView(dttRequerimientos, "columna = 'id_bodega_destino'", "", DataViewRowState.CurrentRows).ToTable().Rows(0).Item("requerido") = True Then
            lbl_id_bodega_destino.CssClass = "lblobligatorio"
            bus_bodega_destino.a_bln_obligatorio = True
        Else
            lbl_id_bodega_destino.CssClass = "lbl"
            bus_bodega_destino.a_bln_obligatorio = False
        End If

    End Sub

End Class
End Namespace
