' Drives the requisition document form, switching its fields, styles and client scripts to match
' the form state held in a_enu_estadoFormulario (read-only insert, search, insert or edit). On the
' first request Page_Load includes the document scripts, runs s_estrategiaDocumento, then
' s_inicializarControles; that sets labels, numeric filters and lookup filters and ends by calling
' s_cambiarEstadoControles. That method restyles every field per state and, for insert and edit,
' wires client scripts for the limit date, the save key and the requester name. The save button
' then either saves and notifies the grid, or sends a search filter, depending on the same state
' value.
Imports samm_logica

Imports capadatos.samm_datos
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports AjaxControlToolkit
Namespace samm_componentes
Partial Class controles_seg_doc_documento_requisicion
    Inherits samm_web.formularioASCX

#Region "Controles"

    Protected WithEvents chb_ayudaCampo As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents txt_prefijo As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents lbl_separador As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_documento_numero As Global.System.Web.UI.WebControls.TextBox
    ''' <summary>
    ''' Hidden copy of the record date: a startup script in Page_Load gives its inner dv_fecha the
    ''' class fec_fecha_fhCopiaOcultar, and in edit mode its text box id is passed to
    ''' recalcularFechaLimite together with the real date and limit fields.
    ''' </summary>
    Protected WithEvents fec_fecha_fhCopia As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents lbl_id_tercero_cliente As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_id_tercero_proveedor As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_id_motivoestado As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_motivoestado As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_iva As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_iva As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents ftb_iva As Global.AjaxControlToolkit.FilteredTextBoxExtender
    Protected WithEvents lbl_total As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_total As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents ftb_total As Global.AjaxControlToolkit.FilteredTextBoxExtender
    Protected WithEvents lbl_costo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents hddEstadoFormulario As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents Bocadillo As controles_general_bocadillo

#End Region

#Region "Variables"

    ''' <summary>
    ''' Signfica la accion que se ejecutará en el controlador.
    ''' </summary>
    ''' <remarks></remarks>
    Dim a_str_argumento As String

#End Region

#Region "Eventos"

    ''' <summary>
    ''' Evento que carga la pagina.
    ''' </summary>
    ''' <param name="sender">La pagina como objeto.</param>
    ''' <param name="e">EventArgs</param>
    ''' <remarks>Se llama en evento que carga el formulario.</remarks>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Registered on every request, postbacks included, so restaurar_enter is run again with
        ' the save button's client id after each full or partial refresh.
        ScriptManager.RegisterStartupScript(Page, Me.GetType, "JavaScript", "javascript:restaurar_enter('" & imbGuardar.ClientID & "');", True)
        'Valida si se muestra o no el campo.
        ScriptManager.RegisterStartupScript(Page, Page.GetType, "noVisibleFechaCopia", "document.getElementById('" & CType(fec_fecha_fhCopia.FindControl("dv_fecha"), HtmlGenericControl).ClientID & "').setAttribute('class', 'fec_fecha_fhCopiaOcultar');", True)
        ' Script includes and control initialization happen only on the first request; later
        ' postbacks keep the values and styles already set.
        If Not IsPostBack Then
            'cargar js
            ScriptManager.RegisterClientScriptInclude(page, GetType(Page), "Documentos", "../../js/Documento/Documentos.js?" & Aplicacion.f_str_version())
            ScriptManager.RegisterClientScriptInclude(page, GetType(Page), "Envio", "../../js/Documento/EnvioCorreos.js?" & Aplicacion.f_str_version())
            ' s_estrategiaDocumento runs before s_inicializarControles, so anything it prepares is
            ' in place when the controls are configured.
            s_estrategiaDocumento()
            s_inicializarControles()
        End If
    End Sub

    ''' <summary>
    ''' Behaviour depends only on the form state: insert or edit saves, search sends a filter, and
    ''' any other state does nothing.
    ''' </summary>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' An empty lbl_mensaje after s_guardarFormulario is taken as a successful save; any
        ' message left there stops the grid from being notified and the bar from being refreshed.
        If a_enu_estadoFormulario = enu_estadoFormulario.insertar Or a_enu_estadoFormulario = enu_estadoFormulario.editar Then
            s_guardarFormulario()
            If lbl_mensaje.Text = "" Then
                ' The grid receives the command "guardarRegistro" with a_str_argumento as its
                ' argument.
                OnActualizaGrilla(New CommandEventArgs("guardarRegistro", a_str_argumento))
                ' Requires the master page to hold an UpdatePanel with id upp_barra; it is
                ' refreshed explicitly after a successful save.
                CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
            End If
        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.buscar Then
            ' In search mode the button does not save; it passes the filter built from the form to
            ' the grid under the command "ActualizaGrilla".
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
        End If
    End Sub

    ''' <summary>
    ''' Evento generado cuando se cambia el estado del chb_ayudaCampo
    ''' </summary>
    ''' <param name="sender">chb_ayudaCampo</param>
    ''' <param name="e">EventArgs</param>
    ''' <remarks>Muestra/oculta mensaje de ayuda</remarks>
    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        ' The check box state decides whether help tooltips are added to or removed from the
        ' fields.
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If

    End Sub

#End Region

#Region "Métodos"

    ''' <summary>
    ''' Método que inicializa valores de los controles.
    ''' </summary>
    ''' <remarks>Se llama en evento que carga la página.</remarks>
    Public Sub s_inicializarControles()
        'mostrar los campos requeridos obligatorios

        camposRequeridosObligatorios()

        ' Label texts come from the res_metadata resources, so they follow the resources resolved
        ' for the current UI culture.
        lbl_documento_requisicion.Text = Resources.res_metadata.doc_documento_requisicion_documento_requisicion
        lbl_telefonoEntrega.Text = Resources.res_metadata.doc_documento_requisicion_telefonoentrega
        lbl_direccionEntrega.Text = Resources.res_metadata.doc_documento_requisicion_direccionentrega
        lbl_asunto.Text = Resources.res_metadata.doc_documento_requisicion_asunto
        lbl_observaciones.Text = Resources.res_metadata.doc_documento_requisicion_observaciones
        lbl_solicitante.Text = Resources.res_metadata.doc_documento_requisicion_solicitante
        lbl_id_sucursal.Text = Resources.res_metadata.doc_documento_requisicion_id_sucursal
        lbl_documento_codigo.Text = Resources.res_metadata.doc_documento_documento_codigo

        lbl_subtotal.Text = Resources.res_metadata.doc_documento_subtotal
        ' The extender's valid characters are set to the current culture's currency decimal
        ' separator, for example "," under a Spanish (Colombia) culture and "." under an English
        ' (US) one.
        ftb_subtotal.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator

        'valida el separador decimal de la cultura activa para aplicarlo a la mascara
        If (ftb_subtotal.ValidChars = ",") Then
            ' Only when that separator is a comma does the field get the pulsaNumero keypress
            ' handler; with "." no handler is attached. The same rule is repeated below for
            ' discount, VAT, total, cost, profitability and TRM.
            txt_subtotal.Attributes.Item("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If

        lbl_descuento.Text = Resources.res_metadata.doc_documento_descuento
        ftb_descuento.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        'valida el separador decimal de la cultura activa para aplicarlo a la mascara
        If (ftb_descuento.ValidChars = ",") Then
            txt_descuento.Attributes.Item("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If

        lbl_iva.Text = Resources.res_metadata.doc_documento_iva
        ftb_iva.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        'valida el separador decimal de la cultura activa para aplicarlo a la mascara
        If (ftb_iva.ValidChars = ",") Then
            txt_iva.Attributes.Item("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If

        lbl_total.Text = Resources.res_metadata.doc_documento_total
        ftb_total.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        'valida el separador decimal de la cultura activa para aplicarlo a la mascara
        If (ftb_total.ValidChars = ",") Then
            txt_total.Attributes.Item("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If

        lbl_costo.Text = Resources.res_metadata.doc_documento_costo
        ftb_costo.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        'valida el separador decimal de la cultura activa para aplicarlo a la mascara
        If (ftb_costo.ValidChars = ",") Then
            txt_costo.Attributes.Item("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If

        lbl_rentabilidad.Text = Resources.res_metadata.doc_documento_rentabilidad
        ftb_rentabilidad.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        'valida el separador decimal de la cultura activa para aplicarlo a la mascara
        If (ftb_rentabilidad.ValidChars = ",") Then
            txt_rentabilidad.Attributes.Item("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If

        lbl_trm.Text = Resources.res_metadata.doc_documento_trm
        ftb_trm.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        'valida el separador decimal de la cultura activa para aplicarlo a la mascara
        If (ftb_trm.ValidChars = ",") Then
            txt_trm.Attributes.Item("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If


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

        ' The validation summary shows the mandatory-fields message as its header.
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios

        ' VB's & turns the enum into its underlying number, so the filter limits the state lookup
        ' to the requisition document type.
        bus_estadoTipoDocumento.a_str_filtros = "id_tipoDocumento=" & enu_tipoDocumento.requisicion

        ' The subtype lookup is the only one here that is bound immediately after its filter is
        ' set; the others just receive filter text.
        bus_subtipoDocumento.a_str_filtros = MyBase.f_str_obtenerFiltroDocumento(enu_tipoDocumento.requisicion)
        bus_subtipoDocumento.s_enlazar()
        bus_prioridadDocumento.a_str_filtros = "id_tipoDocumento=" & enu_tipoDocumento.requisicion
        txt_prefijo.Style("text-align") = "right"


        ' The priority lookup is given the client id of the limit-date text box.
        bus_prioridadDocumento.a_str_clientIDTxtFechaLimite = fec_fechaLimite_fh.ClientIDFecha

        ' In search mode the subtype lookup gets no prefix field id, the priority lookup no
        ' limit-hour field id, and priority changes cause no postback.
        If a_enu_estadoFormulario = enu_estadoFormulario.buscar Then
            bus_subtipoDocumento.a_str_clientIDTxtPrefijo = ""
            bus_prioridadDocumento.a_str_clientIDTxtHoraLimite = ""
            bus_prioridadDocumento.a_bol_postBack = False
        End If

        ' The provider lookup only lists third parties flagged esProveedor=1.
        bus_tercero_proveedor.a_str_filtros = "esProveedor=1"

        ' Called last so the per-state styling and the subtype and priority wiring start from the
        ' filters assigned above.
        s_cambiarEstadoControles()

    End Sub

    ''' <summary>
    ''' Método para cambiar estado de controles según el estado del formulario.
    ''' </summary>
    ''' <remarks>Se llama en evento que carga el formulario y botón cancelar.</remarks>
    Protected Overrides Sub s_cambiarEstadoControles()


        ' Base state handling runs first; this override then applies the requisition-specific
        ' fields on top of it.
        MyBase.s_cambiarEstadoControles()
        Dim DataSource As New Data.DataTable

        ' Looks up the current user, restricted to active records, to obtain the requester name
        ' used by the subtype client script.
        Dim principal = capadatos.samm_datos.seg_usuario.f_dttseg_usuarios("id in(" & samm_web.web.f_int_usuarioActual() & ") and active=1 ", "", "usuario, nombre", "")
        ' Rows(0) expects the query to return the current user; the name is later escaped and
        ' passed to s_actualizarDocumentoOC.
        Dim nombre_solicitante As String = CStr(principal.Rows(0)("nombre"))


        ' Read-only insert: search controls are hidden, edit properties removed, and every field
        ' gets its "_blo" style.
        If a_enu_estadoFormulario = enu_estadoFormulario.insertarSoloLectura Then

            s_ocultarControlesBusqueda()
            s_quitarPropiedadesEdicion()

            txt_documento_requisicion.CssClass = "txt_formulario_blo"
            txt_telefonoEntrega.CssClass = "txt_formulario_blo"
            txt_direccionEntrega.CssClass = "txt_formulario_blo"
            txt_asunto.CssClass = "txt_formulario_blo"
            txt_observaciones.CssClass = "txt_formulario_blo"
            txt_solicitante.CssClass = "txt_formulario_blo"
            bus_sucursal.CssClass = "_blo"

            Dim user = samm_web.web.f_int_usuarioActual()
            Dim doc As New doc_documento(a_int_idRegistroSeleccionado, user)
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
            ' The state lookup is disabled here and in insert or edit; only search mode enables
            ' it.
            bus_estadoTipoDocumento.a_bol_deshabilitar = True
            bus_motivoestado.CssClass = "_blo"


            ' These three are restyled as highlighted labels after the generic classes above, so
            ' the document number, separator and prefix stand out.
            txt_documento_numero.CssClass = "lbl_docResaltado"
            txt_prefijo.CssClass = "lbl_docResaltado"
            lbl_separador.CssClass = "lbl_docResaltado"

            ' Neither priority nor subtype changes post back in read-only mode.
            bus_prioridadDocumento.a_bol_postBack = False
            bus_subtipoDocumento.a_bol_postBack = False

        End If


        ' Search mode: the save button's keypress handler is cleared, all fields are emptied so no
        ' stale values join the filter, and search controls are shown.
        If a_enu_estadoFormulario = enu_estadoFormulario.buscar Then
            imbGuardar.Attributes.Item("onkeypress") = ""
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            s_quitarPropiedadesEdicion()

            txt_documento_requisicion.CssClass = "txt_formulario_bus"
            txt_telefonoEntrega.CssClass = "txt_formulario_bus"
            txt_direccionEntrega.CssClass = "txt_formulario_bus"
            txt_asunto.CssClass = "txt_formulario_bus"
            txt_observaciones.CssClass = "txt_formulario_bus"
            txt_solicitante.CssClass = "txt_formulario_bus"
            bus_sucursal.CssClass = "_bus"


            Dim user = samm_web.web.f_int_usuarioActual()
            Dim doc As New doc_documento(a_int_idRegistroSeleccionado, user)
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
            ' Enabled so the document state can be used as a search criterion.
            bus_estadoTipoDocumento.a_bol_deshabilitar = False
            bus_motivoestado.CssClass = "_bus"


            txt_documento_numero.CssClass = "txt_entero_bus"
            txt_prefijo.CssClass = "txt_formulario_bus"
            ' In search the separator returns to the plain "lbl" style instead of the highlighted
            ' one.
            lbl_separador.CssClass = "lbl"

            bus_subtipoDocumento.a_bol_postBack = False
        End If

        ' Insert and edit share the editable styling below; the limit-date recalculation and its
        ' client hook apply only in edit.
        If a_enu_estadoFormulario = enu_estadoFormulario.insertar Or a_enu_estadoFormulario = enu_estadoFormulario.editar Then

            If a_enu_estadoFormulario = enu_estadoFormulario.editar Then

                ' The limit date is recomputed from the selected priority and the record date;
                ' 12/30/1899 and 1/1/0001 are treated as no date, so in that case the calculation
                ' starts from Now.
                fec_fechaLimite_fh.FechaSeleccionada = Documento.f_dat_fechaLimite(Me.bus_prioridadDocumento.ValorSeleccionado, CDate(IIf((fec_fecha_fh.FechaSeleccionada <> #12/30/1899#) And (fec_fecha_fh.FechaSeleccionada <> #1/1/0001 12:00:00 AM#), fec_fecha_fh.FechaSeleccionada, Now)), New equ_equipo(-1))
                ' Keeps the hidden copy in step with the record date so the client script has the
                ' same starting value.
                fec_fecha_fhCopia.FechaSeleccionada = fec_fecha_fh.FechaSeleccionada

                'El evento on change solo aplica para la fecha del registro ¿?


                CType(fec_fecha_fh.FindControl("txt_fecha"), TextBox).Attributes.Item("onchange") = "javascript:recalcularFechaLimite('" & CType(fec_fecha_fh.FindControl("txt_fecha"), TextBox).ClientID & "','" & CType(fec_fechaLimite_fh.FindControl("txt_fecha"), TextBox).ClientID & "','" & CType(fec_fecha_fhCopia.FindControl("txt_fecha"), TextBox).ClientID & "')"

            End If
            ' The save button's keypress calls eval_enter with the button and message label ids.
            imbGuardar.Attributes.Item("onkeypress") = "javascript:return eval_enter(event,'" & imbGuardar.ClientID & "','" & lbl_mensaje.ClientID & "');"

            s_ocultarControlesBusqueda()
            s_controlesEdicion()

            'El prefijo es un campo de solo lectura.
            txt_prefijo.ReadOnly = True
            txt_documento_requisicion.CssClass = "txt_formulario"
            txt_telefonoEntrega.CssClass = "txt_formulario"
            txt_direccionEntrega.CssClass = "txt_formulario"
            txt_asunto.CssClass = "txt_formulario"
            txt_observaciones.CssClass = "txt_formulario"
            txt_solicitante.CssClass = "txt_formulario"
            bus_sucursal.CssClass = ""


            Dim user = samm_web.web.f_int_usuarioActual()
            Dim doc As New doc_documento(a_int_idRegistroSeleccionado, user)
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
            ' Stays locked while inserting or editing.
            bus_estadoTipoDocumento.a_bol_deshabilitar = True
            bus_motivoestado.CssClass = ""


            ' As in read-only mode, the number, prefix and separator are shown highlighted,
            ' overriding the classes just assigned to them.
            txt_documento_numero.CssClass = "lbl_docResaltado"
            txt_prefijo.CssClass = "lbl_docResaltado"
            lbl_separador.CssClass = "lbl_docResaltado"

            bus_prioridadDocumento.a_bol_postBack = False

            'Para requisiciones el campo solicitante dependera del id_subtipo documento seleccionado.
            Dim drplistadoSubtipoDocumento As DropDownList

            ' The subtype lookup's inner drop-down, drplistado, supplies the client id that
            ' s_actualizarDocumentoOC reads.
            Dim drp_controlBa = CType(bus_subtipoDocumento.FindControl("drplistado"), DropDownList)

            drplistadoSubtipoDocumento = drp_controlBa

            Dim dttSubtipoDocumento As Data.DataTable
            ' Subtypes flagged cargarsolicitante=1, active and of document type 3 are the ones
            ' whose ids are handed to the client script below.
            dttSubtipoDocumento = capadatos.samm_datos.doc_subtipoDocumento.f_dttdoc_subtipoDocumentos("cargarsolicitante=1 and active=1 and id_tipoDocumento=3", "", "id,cargarSolicitante", "")

            ' Any existing drop change script is stripped of "return" and "false;" and closed with
            ' ";" so the new call can run after it. Example: "return validar(this);false;" becomes
            ' " validar(this);;".
            If bus_subtipoDocumento.a_str_onClientDropChange <> "" Then
                bus_subtipoDocumento.a_str_onClientDropChange = bus_subtipoDocumento.a_str_onClientDropChange.Replace("return", "").Replace("false;", "") & ";"
            End If

            ' Appends the call with the drop-down id, the list of qualifying subtype ids, the
            ' requester text box id and the user name; JavaScriptStringEncode keeps a name with an
            ' apostrophe from breaking the quoted argument.
            bus_subtipoDocumento.a_str_onClientDropChange += "s_actualizarDocumentoOC('" & drplistadoSubtipoDocumento.ClientID & "','" & Miscelanea.f_str_campoToComas(dttSubtipoDocumento, "id", ",") & "','" & txt_solicitante.ClientID & "','" & System.Web.HttpUtility.JavaScriptStringEncode(nombre_solicitante) & "');"
            ' Subtype changes post back in insert and edit, unlike the other states.
            bus_subtipoDocumento.a_bol_postBack = True


            ' With a subtype chosen, the priority lookup is narrowed to the priorities linked to
            ' that subtype for the current company.
            If bus_subtipoDocumento.ValorSeleccionado > 0 Then

                Dim dtt_prioridadsubtipo As Data.DataTable
                dtt_prioridadsubtipo = capadatos.samm_datos.doc_prioridadSubtipoDocumento.f_dttdoc_prioridadSubtipoDocumentos("id_subtipoDocumento = " & bus_subtipoDocumento.ValorSeleccionado, "", "", samm_web.web.f_str_empresaActual())
                ' If the subtype has no linked priorities, the temporary filter is not changed.
                If dtt_prioridadsubtipo.Rows.Count > 0 Then
                    bus_prioridadDocumento.a_str_filtroTemporal = " id in (" & Miscelanea.f_str_campoToComas(dtt_prioridadsubtipo, "id_prioridadDocumento", ",") & " )"
                End If

                ' The priority lookup is rebound whenever a subtype is selected, whether or not
                ' the filter changed.
                bus_prioridadDocumento.s_enlazar()

            End If

        End If
        ' Runs in every state, after the state-specific changes.
        s_esconderCampoFechaCierre()
    End Sub


    ''' <summary>
    ''' Limpia los controles de formulario.
    ''' </summary>
    ''' <remarks>Se llama en evento cargar controles, limpiar y cancelar formulario.</remarks>
    Public Overrides Sub s_limpiarControles()

        txt_documento_requisicion.Text = ""
        txt_telefonoEntrega.Text = ""
        ' Delivery address and observations are cleared through a Texto property instead of Text.
        txt_direccionEntrega.Texto = ""
        txt_asunto.Text = ""
        txt_observaciones.Texto = ""
        txt_solicitante.Text = ""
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
        ' Dates are cleared with Nothing; if FechaSeleccionada is a Date this stores 1/1/0001,
        ' which the edit-mode limit-date calculation treats as no date and replaces with Now.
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

        ' The contacts control is emptied by setting its selected value to an empty string instead
        ' of calling s_limpiar.
        busContactos.ValorSeleccionado = ""


    End Sub

    ''' <summary>
    ''' le otorga el enfoque al control específico
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Sub Focus()
        ' After the base focus logic, focus moves to the subtype lookup through its client id.
        MyBase.Focus()
        SetFocus(bus_subtipoDocumento.a_str_clientID)
    End Sub
#End Region

End Class
End Namespace
