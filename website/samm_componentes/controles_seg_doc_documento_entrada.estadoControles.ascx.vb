' Code-behind for a web user control that creates, edits, views and searches incoming-document
' records. On the first request Page_Load registers the client scripts and calls
' s_estrategiaDocumento and s_inicializarControles. s_inicializarControles sets labels, numeric
' input rules and the filters of the bus_ selectors, then calls s_cambiarEstadoControles. That
' method reads a_enu_estadoFormulario and restyles and rewires every field for view, search or
' edit mode. imbGuardar_Click uses the same state to either save the record and notify the grid
' through OnActualizaGrilla, or pass the search filter to the grid.
Imports System.Data
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_logica

Namespace samm_componentes
Partial Public Class controles_seg_doc_documento_entrada
    Inherits samm_web.formularioASCX

    ''' <summary>
    ''' Both startup scripts sit outside the IsPostBack check, so they are registered again on every
    ''' request, including partial postbacks. The first passes the save button's client ID to
    ''' restaurar_enter. The second gives the dv_fecha element inside fec_fecha_fhCopia the class
    ''' fec_fecha_fhCopiaOcultar.
    ''' </summary>
    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        System.Web.UI.ScriptManager.RegisterStartupScript(Me.Page, Me.GetType(), "JavaScript", "javascript:restaurar_enter('" & imbGuardar.ClientID & "');", True)
        ' fec_fecha_fhCopia is the date control that edit-multiple mode fills with a copy of
        ' fec_fecha_fh and passes to recalcularFechaLimite. This script only changes its
        ' client-side class.
        System.Web.UI.ScriptManager.RegisterStartupScript(Me.Page, Me.Page.GetType(), "noVisibleFechaCopia", "document.getElementById('" & DirectCast(fec_fecha_fhCopia.FindControl("dv_fecha"), HtmlControls.HtmlGenericControl).ClientID & "').setAttribute('class', 'fec_fecha_fhCopiaOcultar');", True)
        If Page.IsPostBack = False Then
            ' Each include URL carries Aplicacion.f_str_version as a query string, so the
            ' requested script URL changes whenever that value changes. The includes are
            ' registered only on the first request.
            ScriptManager.RegisterClientScriptInclude(Page, GetType(System.Web.UI.Page), "Documentos", "../../js/Documento/Documentos.js?" & Aplicacion.f_str_version)
            ScriptManager.RegisterClientScriptInclude(Page, GetType(System.Web.UI.Page), "Envio", "../../js/Documento/EnvioCorreos.js?" & Aplicacion.f_str_version)

            ' s_estrategiaDocumento runs before the controls are initialized, and neither runs on
            ' postbacks, so later requests work with the control state left by this first pass.
            s_estrategiaDocumento()
            s_inicializarControles()
        End If


    End Sub

    ''' <summary>
    ''' In Edicion or EdicionMultiple the form is saved, and the grid is told only when no message
    ''' was produced. In Busqueda the built filter is sent to the grid as "ActualizaGrilla". In any
    ''' other state, such as Visualizacion, the click does nothing.
    ''' </summary>
    Protected Sub imbGuardar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        If a_enu_estadoFormulario = enu_estadoFormulario.Edicion Or a_enu_estadoFormulario = enu_estadoFormulario.EdicionMultiple Then
            s_guardarFormulario()
            ' lbl_mensaje is the signal for a failed save: any non-empty text skips both the grid
            ' notification and the bar refresh.
            If lbl_mensaje.Text = "" Then
                 OnActualizaGrilla(New CommandEventArgs("guardarRegistro", a_str_argumento))
                ' This needs the master page to contain an UpdatePanel with ID upp_barra. If the
                ' ID is missing, FindControl returns Nothing and the Update call throws.
                DirectCast(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
            End If
        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
        End If
    End Sub

    ''' <summary>
    ''' Turns the per-field help tooltips on or off on each postback from the checkbox.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

    ''' <summary>
    ''' The order matters. Required-field marks, labels and selector filters are set first, then
    ''' s_cambiarEstadoControles overrides some of them for the current mode, and the contacts
    ''' filter is applied last.
    ''' </summary>
    Public Sub s_inicializarControles()
        ' * Funcionalidad: Incializa los componentes del formulario

        camposRequeridosObligatorios()

        '' * Label de los campos del formulario

        Me.lbl_documento_entrada.Text = website.Resources.res_metadata.doc_documento_entrada_documento_entrada
        Me.lbl_telefonoEntrega.Text = website.Resources.res_metadata.doc_documento_entrada_telefonoentrega
        Me.lbl_direccionEntrega.Text = website.Resources.res_metadata.doc_documento_entrada_direccionentrega
        Me.lbl_asunto.Text = website.Resources.res_metadata.doc_documento_entrada_asunto
        Me.lbl_observaciones.Text = website.Resources.res_metadata.doc_documento_entrada_observaciones
        Me.lbl_solicitante.Text = website.Resources.res_metadata.doc_documento_entrada_solicitante
        Me.lbl_id_usuario_recibe.Text = website.Resources.res_metadata.doc_documento_entrada_id_usuario_recibe
        Me.lbl_id_tercero_transportador.Text = website.Resources.res_metadata.doc_documento_entrada_id_tercero_transportador
        Me.lbl_id_sucursal.Text = website.Resources.res_metadata.doc_documento_entrada_id_sucursal
        Me.lbl_documento_codigo.Text = website.Resources.res_metadata.doc_documento_documento_codigo
        Me.lbl_subtotal.Text = website.Resources.res_metadata.doc_documento_subtotal
        ' ValidChars takes the current culture's currency decimal separator. With a culture whose
        ' separator is ",", the box also gets the pulsaNumero keypress handler. With ".", no
        ' handler is added. The same pattern repeats for the descuento, iva, total, costo,
        ' rentabilidad and trm boxes.
        Me.ftb_subtotal.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If Me.ftb_subtotal.ValidChars = "," Then
            Me.txt_subtotal.Attributes.Item("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If
        Me.lbl_descuento.Text = website.Resources.res_metadata.doc_documento_descuento
        Me.ftb_descuento.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If Me.ftb_descuento.ValidChars = "," Then
            Me.txt_descuento.Attributes.Item("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If
        Me.lbl_iva.Text = website.Resources.res_metadata.doc_documento_iva
        Me.ftb_iva.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If Me.ftb_iva.ValidChars = "," Then
            Me.txt_iva.Attributes.Item("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If
        Me.lbl_total.Text = website.Resources.res_metadata.doc_documento_total
        Me.ftb_total.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If Me.ftb_total.ValidChars = "," Then
            Me.txt_total.Attributes.Item("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If
        Me.lbl_costo.Text = website.Resources.res_metadata.doc_documento_costo
        Me.ftb_costo.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If Me.ftb_costo.ValidChars = "," Then
            Me.txt_costo.Attributes.Item("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If
        Me.lbl_rentabilidad.Text = website.Resources.res_metadata.doc_documento_rentabilidad
        Me.ftb_rentabilidad.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If Me.ftb_rentabilidad.ValidChars = "," Then
            Me.txt_rentabilidad.Attributes.Item("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If
        Me.lbl_trm.Text = website.Resources.res_metadata.doc_documento_trm
        Me.ftb_trm.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If Me.ftb_trm.ValidChars = "," Then
            Me.txt_trm.Attributes.Item("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If
        Me.lbl_fecha_fh.Text = website.Resources.res_metadata.doc_documento_fecha_fh
        Me.lbl_fechaSugerida_fh.Text = website.Resources.res_metadata.doc_documento_fechasugerida_fh
        Me.lbl_fechaCierre_ff.Text = website.Resources.res_metadata.doc_documento_fechacierre_ff
        Me.lbl_fechaLimite_fh.Text = website.Resources.res_metadata.doc_documento_fechalimite_fh
        Me.lbl_id_subtipoDocumento.Text = website.Resources.res_metadata.doc_documento_id_subtipodocumento
        Me.lbl_id_tercero_cliente.Text = website.Resources.res_metadata.doc_documento_id_tercero_cliente
        Me.lbl_id_documento.Text = website.Resources.res_metadata.doc_documento_id_documento
        Me.lbl_id_tercero_proveedor.Text = website.Resources.res_metadata.doc_documento_id_tercero_proveedor
        Me.lbl_id_prioridadDocumento.Text = website.Resources.res_metadata.doc_documento_id_prioridaddocumento
        Me.lbl_id_moneda.Text = website.Resources.res_metadata.doc_documento_id_moneda
        Me.lbl_id_estadoTipoDocumento.Text = website.Resources.res_metadata.doc_documento_id_estadotipodocumento
        Me.lbl_id_motivoestado.Text = website.Resources.res_metadata.doc_documento_id_motivoestado
        ' * MENSAJE DE CAMPOS REQUERIDOS 
        Me.vlsFormulario.HeaderText = website.Resources.res_mensajes.camposObligatorios

        ' * Enlazar los buscadores
        bus_estadoTipoDocumento.a_str_filtros = "id_tipoDocumento=" & CInt(enu_tipoDocumento.Documento)
        ' The subtype selector gets its filter from the base class and is bound at once. In
        ' Busqueda mode s_cambiarEstadoControles later replaces this filter and binds again.
        bus_subtipoDocumento.a_str_filtros = MyBase.f_str_obtenerFiltroDocumento(enu_tipoDocumento.Documento)
        bus_subtipoDocumento.s_enlazar()
        ' The priority selector is limited to rows whose id_tipoDocumento matches
        ' enu_tipoDocumento.Documento, the same restriction placed on the state selector above.
        bus_prioridadDocumento.a_str_filtros = "id_tipoDocumento=" & CInt(enu_tipoDocumento.Documento)
        bus_tercero_proveedor.a_str_filtros = " esProveedor=1 "
        bus_tercero_transportador.a_str_filtros = " esTransportador=1 "
        txt_prefijo.Style("text-align") = "right"
        ' Passes the client ID of fec_fechaLimite_fh's date box to the priority selector, so the
        ' selector can refer to that box on the client.
        bus_prioridadDocumento.a_str_clientIDTxtFechaLimite = fec_fechaLimite_fh.ClientIDFecha
        ' In search mode the subtype selector gets no prefix box and the priority selector gets no
        ' time-limit box. The priority selector is set to post back.
        If a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then
            bus_subtipoDocumento.a_str_clientIDTxtPrefijo = ""
            bus_prioridadDocumento.a_str_clientIDTxtHoraLimite = ""
            bus_prioridadDocumento.a_bol_postBack = True
        End If
        ' This assignment comes after the one above, so "esProveedor=1" is the filter the supplier
        ' selector keeps.
        bus_tercero_proveedor.a_str_filtros = "esProveedor=1"
        bus_sucursal.a_bol_recursivoTodoelArbol = False
        lbl_esPorAjuste.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_entrada_esporajuste")

        ' Called after the filters above so that mode-specific settings, such as the Busqueda
        ' filters on the state and subtype selectors, take precedence.
        s_cambiarEstadoControles()
        ' For a user that Aplicacion.f_bol_usuarioHijo reports as such, s_filtroContacto("")
        ' restricts the contacts selector. Otherwise its temporary filter is emptied.
        If Aplicacion.f_bol_usuarioHijo(samm_web.web.f_int_usuarioActual) Then
            s_filtroContacto("")
        Else
            busContactos.a_str_filtroTemporal = ""
        End If
    End Sub

    ''' <summary>
    ''' The base class runs first, then three separate checks of a_enu_estadoFormulario apply view
    ''' (_blo suffix), search (_bus suffix) or edit (no suffix) styling and wiring.
    ''' s_esconderCampoFechaCierre runs last in every mode.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        ' * Funcionalidad: Cambia el estado de los controles del formulario

        MyBase.s_cambiarEstadoControles()
        ' View mode hides the search rows, removes edit behaviour, disables the state selector and
        ' stops the subtype selector from posting back.
        If a_enu_estadoFormulario = enu_estadoFormulario.Visualizacion Then

            'Oculta las filas de busqueda avnzada
            s_ocultarControlesBusqueda()
            s_quitarPropiedadesEdicion()

            ' * Establecer clase CSS 

            Me.txt_documento_entrada.CssClass = "txt_formulario_blo"
            Me.txt_telefonoEntrega.CssClass = "txt_formulario_blo"
            Me.txt_direccionEntrega.CssClass = "txt_formulario_blo"
            Me.txt_asunto.CssClass = "txt_formulario_blo"
            Me.txt_observaciones.CssClass = "txt_formulario_blo"
            Me.txt_solicitante.CssClass = "txt_formulario_blo"
            Me.bus_usuario_recibe.CssClass = "_blo"
            Me.bus_tercero_transportador.CssClass = "_blo"
            Me.bus_sucursal.CssClass = "_blo"

            ' * Obtener registro
            Dim doc_documento As New capadatos.samm_datos.doc_documento(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)

            Me.txt_documento_codigo.CssClass = "txt_formulario_blo"
            Me.txt_documento_numero.CssClass = "txt_entero_blo"
            Me.txt_prefijo.CssClass = "txt_formulario_blo"
            Me.txt_subtotal.CssClass = "txt_numero_blo"
            Me.txt_descuento.CssClass = "txt_numero_blo"
            Me.txt_iva.CssClass = "txt_numero_blo"
            Me.txt_total.CssClass = "txt_numero_blo"
            Me.txt_costo.CssClass = "txt_numero_blo"
            Me.txt_rentabilidad.CssClass = "txt_numero_blo"
            Me.txt_trm.CssClass = "txt_numero_blo"
            Me.fec_fecha_fh.CssClass = "txt_fecha_blo"
            Me.fec_fecha_fh.CssClassHora = "txt_hora_blo"
            Me.fec_fechaSugerida_fh.CssClass = "txt_fecha_blo"
            Me.fec_fechaSugerida_fh.CssClassHora = "txt_hora_blo"
            Me.fec_fechaCierre_ff.CssClass = "txt_fecha_blo"
            Me.fec_fechaCierre_ff.CssClassHora = "txt_hora_blo"
            Me.fec_fechaLimite_fh.CssClass = "txt_fecha_blo"
            Me.fec_fechaLimite_fh.CssClassHora = "txt_hora_blo"
            Me.bus_subtipoDocumento.CssClass = "_blo"
            Me.bus_tercero_cliente.CssClass = "_blo"
            Me.bus_documento.CssClass = "_blo"
            Me.bus_tercero_proveedor.CssClass = "_blo"
            Me.bus_prioridadDocumento.CssClass = "_blo"
            Me.bus_moneda.CssClass = "_blo"
            Me.busContactos.CssClass = "_blo"
            Me.bus_estadoTipoDocumento.CssClass = "_blo"
            Me.bus_estadoTipoDocumento.a_bol_deshabilitar = True
            Me.bus_motivoestado.CssClass = "_blo"
            ' txt_documento_numero and txt_prefijo were styled a few lines above. These later
            ' assignments are the ones that stay, so number, separator and prefix all use
            ' lbl_docResaltado.
            Me.txt_documento_numero.CssClass = "lbl_docResaltado"
            Me.txt_prefijo.CssClass = "lbl_docResaltado"
            Me.lbl_separador.CssClass = "lbl_docResaltado"
            Me.bus_subtipoDocumento.a_bol_postBack = False
            Me.rbl_esPorAjuste.CssClass = "rbl_blo"

        End If

        ' Search mode removes the save button's Enter handling, clears every field and shows the
        ' extra search controls. It also enables the state selector and rebinds the subtype
        ' selector with a filter based on the user's role.
        If a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then
            Me.imbGuardar.Attributes("onkeypress") = ""
            ' * Limpiar los controles del formulario
            s_limpiarControles()
            ' * Mostrar controles relacionadas con la busqueda avanzada
            s_mostrarControlesBusqueda()
            s_quitarPropiedadesEdicion()

            ' * Establecer clase CSS 
            Me.txt_documento_entrada.CssClass = "txt_formulario_bus"
            Me.txt_telefonoEntrega.CssClass = "txt_formulario_bus"
            Me.txt_direccionEntrega.CssClass = "txt_formulario_bus"
            Me.txt_asunto.CssClass = "txt_formulario_bus"
            Me.txt_observaciones.CssClass = "txt_formulario_bus"
            Me.txt_solicitante.CssClass = "txt_formulario_bus"
            Me.bus_usuario_recibe.CssClass = "_bus"
            Me.bus_tercero_transportador.CssClass = "_bus"
            Me.bus_sucursal.CssClass = "_bus"

            ' * Obtener registro
            Dim doc_documento As New capadatos.samm_datos.doc_documento(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)

            Me.txt_documento_codigo.CssClass = "txt_formulario_bus"
            Me.txt_documento_numero.CssClass = "txt_entero_bus"
            Me.txt_prefijo.CssClass = "txt_formulario_bus"
            Me.txt_subtotal.CssClass = "txt_numero_bus"
            Me.txt_descuento.CssClass = "txt_numero_bus"
            Me.txt_iva.CssClass = "txt_numero_bus"
            Me.txt_total.CssClass = "txt_numero_bus"
            Me.txt_costo.CssClass = "txt_numero_bus"
            Me.txt_rentabilidad.CssClass = "txt_numero_bus"
            Me.txt_trm.CssClass = "txt_numero_bus"
            Me.fec_fecha_fh.CssClass = "txt_fecha_bus"
            Me.fec_fecha_fh.CssClassHora = "txt_hora_bus"
            Me.fec_fechaSugerida_fh.CssClass = "txt_fecha_bus"
            Me.fec_fechaSugerida_fh.CssClassHora = "txt_hora_bus"
            Me.fec_fechaCierre_ff.CssClass = "txt_fecha_bus"
            Me.fec_fechaCierre_ff.CssClassHora = "txt_hora_bus"
            Me.fec_fechaLimite_fh.CssClass = "txt_fecha_bus"
            Me.fec_fechaLimite_fh.CssClassHora = "txt_hora_bus"
            Me.bus_subtipoDocumento.CssClass = "_bus"
            Me.bus_tercero_cliente.CssClass = "_bus"
            Me.busContactos.CssClass = "_bus"
            Me.bus_documento.CssClass = "_bus"
            Me.bus_tercero_proveedor.CssClass = "_bus"
            Me.bus_prioridadDocumento.CssClass = "_bus"
            Me.bus_moneda.CssClass = "_bus"
            Me.bus_estadoTipoDocumento.CssClass = "_bus"
            Me.bus_estadoTipoDocumento.a_bol_deshabilitar = False
            Me.bus_motivoestado.CssClass = "_bus"
            Me.txt_documento_numero.CssClass = "txt_entero_bus"
            Me.txt_prefijo.CssClass = "txt_formulario_bus"
            ' Unlike the view and edit modes, search mode gives the separator the plain lbl class
            ' and keeps the number and prefix as ordinary search inputs.
            Me.lbl_separador.CssClass = "lbl"
            Me.bus_subtipoDocumento.a_bol_postBack = False
            Me.rbl_esPorAjuste.CssClass = "rbl_bus"


            bus_estadoTipoDocumento.a_str_filtros = "id_tipoDocumento=" & CInt(enu_tipoDocumento.Documento)

            ' When the current role has any active subtype permission rows for this document type,
            ' the subtype selector is limited to those subtypes. When it has none, every subtype
            ' of the type is offered. For example, a role with active rows for two subtypes sees
            ' only those two.
            If seg_perfil_subtipoDocumento.f_dttseg_perfil_subtipoDocumentos("active = 1 and id_perfil = " & samm_web.web.f_str_rolActual & " and  id_subtipoDocumento in (select id from doc_subtipoDocumento where id_tipoDocumento = " & CInt(enu_tipoDocumento.Documento).ToString & ")", "", "", samm_web.web.f_str_empresaActual).Rows.Count > 0 Then
                bus_subtipoDocumento.a_str_filtros = "id_tipoDocumento=" & CInt(enu_tipoDocumento.Documento) & " and id in (select id_subtipoDocumento from seg_perfil_subtipodocumento where id_perfil = " & samm_web.web.f_str_rolActual & " and active = 1) "
            Else
                bus_subtipoDocumento.a_str_filtros = "id_tipoDocumento=" & CInt(enu_tipoDocumento.Documento)
            End If
            ' The subtype selector is rebound so the filter just chosen replaces the one set
            ' during initialization.
            bus_subtipoDocumento.s_enlazar()


        End If

        ' Edit and edit-multiple share the styling below. Only edit-multiple also computes the
        ' limit date and wires its client-side recalculation.
        If a_enu_estadoFormulario = enu_estadoFormulario.Edicion Or a_enu_estadoFormulario = enu_estadoFormulario.EdicionMultiple Then
            If a_enu_estadoFormulario = enu_estadoFormulario.EdicionMultiple Then
                ' The limit date comes from the selected priority and a base date. The base date
                ' is fec_fecha_fh's value unless that value is #1/1/1900# or Nothing, in which
                ' case f_dta_fechaConfigurada is used. For example, an empty date field makes the
                ' limit date count from the configured date. IIf evaluates both branches, and
                ' CDate converts its Object result.
                Me.fec_fechaLimite_fh.FechaSeleccionada = Documento.f_dat_fechaLimite(bus_prioridadDocumento.ValorSeleccionado, CDate(IIf((fec_fecha_fh.FechaSeleccionada <> #1/1/1900# And fec_fecha_fh.FechaSeleccionada <> Nothing), fec_fecha_fh.FechaSeleccionada, samm_web.web.f_dta_fechaConfigurada)), New equ_equipo(-1))

                ' The copy keeps the current base date so recalcularFechaLimite receives it
                ' together with the base date box and the limit date box.
                fec_fecha_fhCopia.FechaSeleccionada = fec_fecha_fh.FechaSeleccionada
                ' Whenever the date text changes in the browser, recalcularFechaLimite is called
                ' with the client IDs of the base date, limit date and copy date boxes, in that
                ' order.
                DirectCast(fec_fecha_fh.FindControl("txt_fecha"), TextBox).Attributes("onchange") = "javascript:recalcularFechaLimite('" & DirectCast(fec_fecha_fh.FindControl("txt_fecha"), TextBox).ClientID & "','" & DirectCast(fec_fechaLimite_fh.FindControl("txt_fecha"), TextBox).ClientID & "','" & DirectCast(fec_fecha_fhCopia.FindControl("txt_fecha"), TextBox).ClientID & "')"
            End If
            ' Pressing Enter on the save button goes through eval_enter, which receives the save
            ' button and the message label client IDs.
            Me.imbGuardar.Attributes("onkeypress") = "javascript:return eval_enter(event,'" & imbGuardar.ClientID & "','" & lbl_mensaje.ClientID & "');"
            'Oculta las filas de busqueda avnzada
            s_ocultarControlesBusqueda()
            s_controlesEdicion()
            ' The prefix is read-only in edit modes. Only the subtype selection supplies it.
            Me.txt_prefijo.ReadOnly = True

            ' * Establecer clase CSS 

            Me.txt_documento_entrada.CssClass = "txt_formulario"
            Me.txt_telefonoEntrega.CssClass = "txt_formulario"
            Me.txt_direccionEntrega.CssClass = "txt_formulario"
            Me.txt_asunto.CssClass = "txt_formulario"
            Me.txt_observaciones.CssClass = "txt_formulario"
            Me.txt_solicitante.CssClass = "txt_formulario"
            Me.bus_usuario_recibe.CssClass = ""
            Me.bus_tercero_transportador.CssClass = ""
            Me.bus_sucursal.CssClass = ""

            ' * Obtener registro
            Dim doc_documento As New capadatos.samm_datos.doc_documento(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)

            Me.txt_documento_codigo.CssClass = "txt_formulario"
            Me.txt_documento_numero.CssClass = "txt_entero"
            Me.txt_prefijo.CssClass = "txt_formulario"
            Me.txt_subtotal.CssClass = "txt_numero"
            Me.txt_descuento.CssClass = "txt_numero"
            Me.txt_iva.CssClass = "txt_numero"
            Me.txt_total.CssClass = "txt_numero"
            Me.txt_costo.CssClass = "txt_numero"
            Me.txt_rentabilidad.CssClass = "txt_numero"
            Me.txt_trm.CssClass = "txt_numero"
            Me.fec_fecha_fh.CssClass = "txt_fecha"
            Me.fec_fecha_fh.CssClassHora = "txt_hora"
            Me.fec_fechaSugerida_fh.CssClass = "txt_fecha"
            Me.fec_fechaSugerida_fh.CssClassHora = "txt_hora"
            Me.fec_fechaCierre_ff.CssClass = "txt_fecha"
            Me.fec_fechaCierre_ff.CssClassHora = "txt_hora"
            Me.fec_fechaLimite_fh.CssClass = "txt_fecha"
            Me.fec_fechaLimite_fh.CssClassHora = "txt_hora"
            Me.bus_subtipoDocumento.CssClass = ""
            Me.bus_tercero_cliente.CssClass = ""
            Me.bus_documento.CssClass = ""
            Me.bus_tercero_proveedor.CssClass = ""
            Me.bus_prioridadDocumento.CssClass = ""
            Me.bus_moneda.CssClass = ""
            Me.busContactos.CssClass = ""
            Me.bus_estadoTipoDocumento.CssClass = ""
            Me.bus_estadoTipoDocumento.a_bol_deshabilitar = True
            Me.bus_motivoestado.CssClass = ""
            Me.txt_documento_numero.CssClass = "lbl_docResaltado"
            Me.txt_prefijo.CssClass = "lbl_docResaltado"
            Me.lbl_separador.CssClass = "lbl_docResaltado"
            Me.bus_prioridadDocumento.a_bol_postBack = True
            Me.rbl_esPorAjuste.CssClass = "rbl"


            ' Both Replace calls are plain substring removals, so the client script no longer
            ' returns false and postback is turned on. For example, "f(); return false;" becomes
            ' "f();  " after both calls.
            If bus_subtipoDocumento.a_str_onClientDropChange <> "" Then
                bus_subtipoDocumento.a_str_onClientDropChange = bus_subtipoDocumento.a_str_onClientDropChange.Replace("return", "").Replace("false;", "")
                bus_subtipoDocumento.a_bol_postBack = True
            End If


            ' This runs only when a subtype is selected (value above zero). Otherwise the priority
            ' selector keeps whatever temporary filter it already had.
            If bus_subtipoDocumento.ValorSeleccionado > 0 Then
                ' Reads the priority links of the selected subtype for the current company.
                Dim dtt_prioridadSubTipoDocumento As DataTable = doc_prioridadSubtipoDocumento.f_dttdoc_prioridadSubtipoDocumentos("id_subtipoDocumento = " & CStr(bus_subtipoDocumento.ValorSeleccionado), "", "", samm_web.web.f_str_empresaActual)
                ' Example: linked rows with id_prioridadDocumento 3 and 7 give " id in (3,7 )".
                ' With no linked rows, the temporary filter is cleared, and the finder is rebound
                ' either way.
                If dtt_prioridadSubTipoDocumento.Rows.Count > 0 Then
                    Me.bus_prioridadDocumento.a_str_filtroTemporal = " id in (" & Miscelanea.f_str_campoToComas(dtt_prioridadSubTipoDocumento, "id_prioridadDocumento", ",") & " )"
                Else
                    Me.bus_prioridadDocumento.a_str_filtroTemporal = ""
                End If
                Me.bus_prioridadDocumento.s_enlazar()
            End If
        End If
        ' Runs for every mode, after the mode-specific settings, so it has the final say over the
        ' closing-date field.
        s_esconderCampoFechaCierre()
    End Sub

    ''' <summary>
    ''' Resets every input. txt_direccionEntrega and txt_observaciones are cleared through Texto
    ''' rather than Text, the date controls are set to Nothing, and busContactos and rbl_esPorAjuste
    ''' are emptied through their selected values.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()

        Me.txt_documento_entrada.Text = ""
        Me.txt_telefonoEntrega.Text = ""
        Me.txt_direccionEntrega.Texto = ""
        Me.txt_asunto.Text = ""
        Me.txt_observaciones.Texto = ""
        Me.txt_solicitante.Text = ""
        ' The bus_ selectors are cleared through their own s_limpiar method rather than by setting
        ' a value.
        Me.bus_usuario_recibe.s_limpiar()
        Me.bus_tercero_transportador.s_limpiar()
        Me.bus_sucursal.s_limpiar()
        Me.txt_documento_codigo.Text = ""
        Me.txt_documento_numero.Text = ""
        Me.txt_prefijo.Text = ""
        Me.txt_subtotal.Text = ""
        Me.txt_descuento.Text = ""
        Me.txt_iva.Text = ""
        Me.txt_total.Text = ""
        Me.txt_costo.Text = ""
        Me.txt_rentabilidad.Text = ""
        Me.txt_trm.Text = ""
        Me.fec_fecha_fh.FechaSeleccionada = Nothing
        Me.fec_fechaSugerida_fh.FechaSeleccionada = Nothing
        Me.fec_fechaCierre_ff.FechaSeleccionada = Nothing
        Me.fec_fechaLimite_fh.FechaSeleccionada = Nothing
        Me.bus_subtipoDocumento.s_limpiar()
        Me.bus_tercero_cliente.s_limpiar()
        Me.bus_documento.s_limpiar()
        Me.bus_tercero_proveedor.s_limpiar()
        Me.bus_prioridadDocumento.s_limpiar()
        Me.bus_moneda.s_limpiar()
        Me.bus_estadoTipoDocumento.s_limpiar()
        Me.bus_motivoestado.s_limpiar()
        Me.busContactos.ValorSeleccionado = ""
        Me.rbl_esPorAjuste.SelectedValue = Nothing
    End Sub
    ''' <summary>
    ''' After the base focus logic, focus is moved to the subtype selector's client element, so the
    ''' form opens on that field.
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()
        ' a_str_clientID is the subtype selector's client-side ID, the same kind of ID SetFocus
        ' expects.
        SetFocus(bus_subtipoDocumento.a_str_clientID)
    End Sub
End Class
End Namespace
