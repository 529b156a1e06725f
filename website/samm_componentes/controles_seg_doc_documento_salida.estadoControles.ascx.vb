' Drives the form for an outgoing document: it labels, filters and styles the fields, then saves
' the record or hands a search filter back to the host grid. Page_Load registers client scripts on
' every request, but runs s_estrategiaDocumento and s_inicializarControles only on the first one.
' Initialization sets labels, decimal rules and picker filters, then calls
' s_cambiarEstadoControles. That method reads a_enu_estadoFormulario, shared with the base class,
' and restyles and refilters every field for the Visualizar, Busqueda or Edicion/Inicial mode.
' imbGuardar_Click reads the same state to choose between saving, which raises OnActualizaGrilla
' with "guardarRegistro", and raising the search filter, so the mode must be set before these
' methods run.
Imports samm_logica.Aplicacion
Imports website.samm_web
Imports System.Web.UI
Imports System.Web.UI.WebControls

#Region "DOCUMENTOS"
Imports capadatos.samm_datos
Imports samm_logica
Imports System.Globalization
Imports reportes

#End Region

#Region "GENERALES"
#End Region

Namespace samm_componentes
Partial Public Class controles_seg_doc_documento_salida
    Inherits samm_web.formularioASCX

    '''<summary>
    '''Control imbGuardar.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents imbGuardar As Global.controles.BotonImagen

    '''<summary>
    '''Control hddEstadoFormulario.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents hddEstadoFormulario As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''Control Bocadillo.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents Bocadillo As Global.website.controles_general_bocadillo

#Region "METODOS DE LA PAGINA"

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' These two startup scripts are registered on every request, postbacks included, so the
        ' Enter key keeps targeting the save button and the copy date keeps its class after
        ' partial updates.
        ScriptManager.RegisterStartupScript(Page, Me.GetType(), "JavaScript", "javascript:restaurar_enter('" & imbGuardar.ClientID & "');", True)
        ' The copy date picker's inner dv_fecha element gets the fec_fecha_fhCopiaOcultar class
        ' but stays in the markup, because the onchange script set in Inicial mode is given the
        ' copy picker's text box id.
        ScriptManager.RegisterStartupScript(Page, Me.Page.GetType(), "noVisibleFechaCopia", "document.getElementById('" & fec_fecha_fhCopia.FindControl("dv_fecha").ClientID & "').setAttribute('class', 'fec_fecha_fhCopiaOcultar');", True)
        If Not IsPostBack Then
            ' The version value is appended after "?", so a change in what f_str_version returns
            ' gives the script a new URL; the keys plus GetType(Page) stop the same include being
            ' registered twice for that key and type.
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "Documentos", "../../js/Documento/Documentos.js?" & f_str_version())
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "Envio", "../../js/Documento/EnvioCorreos.js?" & f_str_version())
            ' s_estrategiaDocumento runs before any label, filter or mode styling is applied.
            s_estrategiaDocumento()

            'carga los controles del formulario        
            s_inicializarControles()
        End If
    End Sub

    ''' <summary>
    ''' establece las reglas de negocio, propiedades y valores iniciales para cada control de la pantalla
    ''' </summary>
    ''' <remarks></remarks>
    Sub s_inicializarControles()
        ' Required-field setup runs first, before labels, filters and mode styling are applied.
        camposRequeridosObligatorios()

        lbl_documento_salida.Text = Resources.res_metadata.doc_documento_salida_documento_salida
        lbl_telefonoEntrega.Text = Resources.res_metadata.doc_documento_salida_telefonoentrega
        lbl_direccionEntrega.Text = Resources.res_metadata.doc_documento_salida_direccionentrega
        lbl_asunto.Text = Resources.res_metadata.doc_documento_salida_asunto
        lbl_observaciones.Text = Resources.res_metadata.doc_documento_salida_observaciones
        lbl_solicitante.Text = Resources.res_metadata.doc_documento_salida_solicitante
        lbl_id_usuario_recibe.Text = Resources.res_metadata.doc_documento_salida_id_usuario_recibe
        lbl_id_tercero_transportador.Text = Resources.res_metadata.doc_documento_salida_id_tercero_transportador
        lbl_id_sucursal.Text = Resources.res_metadata.doc_documento_salida_id_sucursal
        lbl_documento_codigo.Text = Resources.res_metadata.doc_documento_documento_codigo
        lbl_subtotal.Text = Resources.res_metadata.doc_documento_subtotal

        ' ValidChars takes the culture's currency decimal separator, for example "," under a
        ' Spanish culture and "." under English (US); only when it is a comma does the box also
        ' get the pulsaNumero keypress handler, and with a dot only ValidChars applies.
        ftb_subtotal.ValidChars = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If (ftb_subtotal.ValidChars = ",") Then
            txt_subtotal.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If

        lbl_descuento.Text = Resources.res_metadata.doc_documento_descuento

        ' Same separator rule as the subtotal, repeated for discount, IVA, total, cost,
        ' rentabilidad and TRM.
        ftb_descuento.ValidChars = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If (ftb_descuento.ValidChars = ",") Then
            txt_descuento.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If

        lbl_iva.Text = Resources.res_metadata.doc_documento_iva

        ftb_iva.ValidChars = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If (ftb_iva.ValidChars = ",") Then
            txt_iva.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If

        lbl_total.Text = Resources.res_metadata.doc_documento_total

        ftb_total.ValidChars = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If (ftb_total.ValidChars = ",") Then
            txt_total.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If

        lbl_costo.Text = Resources.res_metadata.doc_documento_costo

        ftb_costo.ValidChars = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If (ftb_costo.ValidChars = ",") Then
            txt_costo.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If

        lbl_rentabilidad.Text = Resources.res_metadata.doc_documento_rentabilidad

        ftb_rentabilidad.ValidChars = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If (ftb_rentabilidad.ValidChars = ",") Then
            txt_rentabilidad.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If

        lbl_trm.Text = Resources.res_metadata.doc_documento_trm

        ftb_trm.ValidChars = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If (ftb_trm.ValidChars = ",") Then
            txt_trm.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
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
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
        ' The state list, the priority list and, in search mode, the subtipo list are all filtered
        ' by the same literal id_tipoDocumento, so they show rows of one document type.
        bus_estadoTipoDocumento.a_str_filtros = "id_tipoDocumento=" & 6

        ' The subtipo filter comes from the base class for documentoSalida and the list is bound
        ' at once, while the other pickers here only receive filters; search mode later replaces
        ' this filter and rebinds.
        bus_subtipoDocumento.a_str_filtros = MyBase.f_str_obtenerFiltroDocumento(enu_tipoDocumento.documentoSalida)
        bus_subtipoDocumento.s_enlazar()


        bus_prioridadDocumento.a_str_filtros = "id_tipoDocumento=" & 6


        ' The provider filter is assigned again further down with the same condition without
        ' spaces, and that later value is the one that stays.
        bus_tercero_proveedor.a_str_filtros = " esProveedor=1 "

        bus_tercero_transportador.a_str_filtros = " esTransportador=1 "


        txt_prefijo.Style("text-align") = "right"


        ' The priority picker is linked to the limit date box by its client id, the same box whose
        ' id is passed to recalcularFechaLimite in Inicial mode.
        bus_prioridadDocumento.a_str_clientIDTxtFechaLimite = fec_fechaLimite_fh.ClientIDFecha

        ' While searching, the empty ids detach the subtipo picker from the prefix box and the
        ' priority picker from the hour box, and the priority picker does not post back.
        If (a_enu_estadoFormulario = enu_estadoFormulario.Busqueda) Then
            bus_subtipoDocumento.a_str_clientIDTxtPrefijo = ""
            bus_prioridadDocumento.a_str_clientIDTxtHoraLimite = ""
            bus_prioridadDocumento.a_bol_postBack = False
        End If
        bus_tercero_proveedor.a_str_filtros = "esProveedor=1"

        bus_sucursal.a_bol_recursivoTodoelArbol = False

        ' Mode styling runs after every filter above is set, because the Busqueda branch replaces
        ' the subtipo filter and the Edicion branch rebinds priorities; calling it earlier would
        ' let these assignments overwrite its work.
        s_cambiarEstadoControles()

        ' Users for whom f_bol_usuarioHijo returns true get the contact list limited through
        ' s_filtroContacto with an empty argument; for all others the temporary filter is left
        ' empty.
        If (Aplicacion.f_bol_usuarioHijo(web.f_int_usuarioActual)) Then
            s_filtroContacto("")
        Else
            busContactos.a_str_filtroTemporal = ""
        End If

    End Sub

#End Region

#Region "DETERMINACION DE ESTADOS Y VALORES DE LOS CONTROLES"

    ''' <summary>
    ''' establece los permisos para ver, editar o visualizar los controles de la pantalla
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub s_cambiarEstadoControles()

        ' The base runs first. The three If blocks below are separate checks, not ElseIf, so a
        ' state such as EdicionMultiple matches none of them and gets only the base handling plus
        ' the closing date step at the end.
        MyBase.s_cambiarEstadoControles()

        ' Read-only view: every field takes a "_blo" class, the state picker is disabled and
        ' neither the priority nor the subtipo picker posts back.
        If a_enu_estadoFormulario = enu_estadoFormulario.Visualizar Then

            s_ocultarControlesBusqueda()
            s_quitarPropiedadesEdicion()
            txt_documento_salida.CssClass = "txt_formulario_blo"

            txt_telefonoEntrega.CssClass = "txt_formulario_blo"

            txt_direccionEntrega.CssClass = "txt_formulario_blo"

            txt_asunto.CssClass = "txt_formulario_blo"

            txt_observaciones.CssClass = "txt_formulario_blo"

            txt_solicitante.CssClass = "txt_formulario_blo"

            bus_usuario_recibe.CssClass = "_blo"
            bus_tercero_transportador.CssClass = "_blo"
            bus_sucursal.CssClass = "_blo"

            Dim ldat_docDocumentoSalida As New doc_documento(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)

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
            bus_estadoTipoDocumento.a_bol_deshabilitar = True

            bus_motivoestado.CssClass = "_blo"


            ' These classes replace the ones set a few lines above, since the last assignment
            ' wins, so number, prefix and separator show as highlighted label text.
            txt_documento_numero.CssClass = "lbl_docResaltado"
            txt_prefijo.CssClass = "lbl_docResaltado"

            lbl_separador.CssClass = "lbl_docResaltado"

            bus_prioridadDocumento.a_bol_postBack = False

            bus_subtipoDocumento.a_bol_postBack = False

        End If

        If a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then
            ' The Enter handler is removed from the save button, and all values are cleared before
            ' the search fields are shown, so a search starts with no leftover values.
            imbGuardar.Attributes("onkeypress") = ""
            s_limpiarControles()

            s_mostrarControlesBusqueda()
            s_quitarPropiedadesEdicion()
            txt_documento_salida.CssClass = "txt_formulario_bus"

            txt_telefonoEntrega.CssClass = "txt_formulario_bus"

            txt_direccionEntrega.CssClass = "txt_formulario_bus"

            txt_asunto.CssClass = "txt_formulario_bus"

            txt_observaciones.CssClass = "txt_formulario_bus"

            txt_solicitante.CssClass = "txt_formulario_bus"

            bus_usuario_recibe.CssClass = "_bus"
            bus_tercero_transportador.CssClass = "_bus"
            bus_sucursal.CssClass = "_bus"

            Dim ldat_docDocumentoSalida As New doc_documento(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)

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
            ' In search mode the state picker is enabled, which lets the user filter by state.
            bus_estadoTipoDocumento.a_bol_deshabilitar = False

            bus_motivoestado.CssClass = "_bus"


            ' These reset number and prefix to the search classes already given above, and the
            ' separator goes back to the plain lbl class.
            txt_documento_numero.CssClass = "txt_entero_bus"
            txt_prefijo.CssClass = "txt_formulario_bus"

            lbl_separador.CssClass = "lbl"

            bus_prioridadDocumento.a_bol_postBack = False

            bus_subtipoDocumento.a_bol_postBack = False

            'Valida si el perfil tiene adicionado un subtipo documento para limitar la busqueda
            If seg_perfil_subtipoDocumento.f_dttseg_perfil_subtipoDocumentos("active = 1 and id_perfil = " & web.f_str_rolActual & " and " &
                                              " id_subtipoDocumento in (select id from doc_subtipoDocumento where" &
                                              " id_tipoDocumento = " & 6 & ")", , , web.f_str_empresaActual).Rows.Count > 0 Then
                ' If the current role has any active seg_perfil_subtipoDocumento row for a subtipo
                ' of this document type, the list is limited by a subquery to the subtipos linked
                ' to that role; otherwise every subtipo of the type is offered.
                bus_subtipoDocumento.a_str_filtros = "id_tipoDocumento=" & 6 & " and id in (select id_subtipoDocumento from seg_perfil_subtipodocumento where id_perfil = " & web.f_str_rolActual & " and active = 1) "
            Else
                bus_subtipoDocumento.a_str_filtros = "id_tipoDocumento=" & 6
            End If

            ' Rebinding is needed so the filter just chosen replaces the list bound during
            ' initialization.
            bus_subtipoDocumento.s_enlazar()
        End If

        ' Edicion and Inicial share all the editable styling; only Inicial also computes dates.
        If a_enu_estadoFormulario = enu_estadoFormulario.Edicion Or a_enu_estadoFormulario = enu_estadoFormulario.Inicial Then

            If (a_enu_estadoFormulario = enu_estadoFormulario.Inicial) Then
                ' IIf evaluates both branches. The base date is the document date unless it is
                ' #1/1/1900# or Nothing, in which case f_dta_fechaConfigurada is used; a form
                ' cleared by s_limpiarControles therefore computes the limit from the configured
                ' date.
                fec_fechaLimite_fh.FechaSeleccionada = Documento.f_dat_fechaLimite(bus_prioridadDocumento.ValorSeleccionado, IIf((fec_fecha_fh.FechaSeleccionada <> #1/1/1900# And fec_fecha_fh.FechaSeleccionada <> Nothing), fec_fecha_fh.FechaSeleccionada, web.f_dta_fechaConfigurada), New equ_equipo(-1))
                ' The copy picker starts equal to the document date.
                fec_fecha_fhCopia.FechaSeleccionada = fec_fecha_fh.FechaSeleccionada
                ' Changing the document date calls recalcularFechaLimite with three client ids in
                ' a fixed order: the document date box, the limit date box, then the copy box.
                CType(fec_fecha_fh.FindControl("txt_fecha"), TextBox).Attributes("onchange") = "javascript:recalcularFechaLimite('" & CType(fec_fecha_fh.FindControl("txt_fecha"), TextBox).ClientID & "','" & CType(fec_fechaLimite_fh.FindControl("txt_fecha"), TextBox).ClientID & "','" & CType(fec_fecha_fhCopia.FindControl("txt_fecha"), TextBox).ClientID & "')"
            End If


            ' Enter on the save button is routed through eval_enter with the button id and the
            ' message label id.
            imbGuardar.Attributes("onkeypress") = "javascript:return eval_enter(event,'" & imbGuardar.ClientID & "','" & lbl_mensaje.ClientID & "');"

            s_ocultarControlesBusqueda()

            ' The prefix stays read-only while editing and, like the number, is shown with the
            ' highlighted label class set below.
            txt_prefijo.ReadOnly = True
            txt_documento_salida.CssClass = "txt_formulario"

            txt_telefonoEntrega.CssClass = "txt_formulario"

            txt_direccionEntrega.CssClass = "txt_formulario"

            txt_asunto.CssClass = "txt_formulario"

            txt_observaciones.CssClass = "txt_formulario"

            txt_solicitante.CssClass = "txt_formulario"

            bus_usuario_recibe.CssClass = ""
            bus_tercero_transportador.CssClass = ""
            bus_sucursal.CssClass = ""

            Dim ldat_docDocumentoSalida As New doc_documento(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)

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

            bus_prioridadDocumento.a_bol_postBack = False


            ' s_controlesEdicion runs after the editable styling, so anything it sets overrides
            ' the classes above.
            s_controlesEdicion()

            ' Every "return" and "false;" is removed from the subtipo's client change script, for
            ' example "f(this); return false;" becomes "f(this);  ", so the handler no longer
            ' cancels the change and, with postback on, a new subtipo posts back.
            bus_subtipoDocumento.a_str_onClientDropChange = bus_subtipoDocumento.a_str_onClientDropChange.Replace("return", "").Replace("false;", "")
            bus_subtipoDocumento.a_bol_postBack = True
            ' Priorities are narrowed only when a subtipo is selected. With linked ids 3 and 7 the
            ' temporary filter becomes " id in (3,7 )". With no linked rows the temporary filter is
            ' cleared, and the list is rebound either way.
            If (bus_subtipoDocumento.ValorSeleccionado > 0) Then
                Dim dttPrioridadSubtDoc As DataTable = doc_prioridadSubtipoDocumento.f_dttdoc_prioridadSubtipoDocumentos("id_subtipoDocumento = " & bus_subtipoDocumento.ValorSeleccionado,,, web.f_str_empresaActual)
                If (dttPrioridadSubtDoc.Rows.Count > 0) Then
                    bus_prioridadDocumento.a_str_filtroTemporal = " id in (" & Miscelanea.f_str_campoToComas(dttPrioridadSubtDoc, "id_prioridadDocumento", ",") & " )"
                Else
                    bus_prioridadDocumento.a_str_filtroTemporal = ""
                End If
                bus_prioridadDocumento.s_enlazar()
            End If

        End If

        ' This runs for every mode, after whichever branch matched.
        s_esconderCampoFechaCierre()

    End Sub

    ''' <summary>
    ''' Borra todos los valores que tenga el formulario en los controles del usuario
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub s_limpiarControles()

        ' Text fields are emptied, pickers are reset through s_limpiar, dates are set to Nothing
        ' and the contact picker gets an empty ValorSeleccionado.
        txt_documento_salida.Text = ""

        txt_telefonoEntrega.Text = ""

        ' The address and observations fields are cleared through Texto, not Text, unlike the
        ' other text boxes.
        txt_direccionEntrega.Texto = ""

        txt_asunto.Text = ""

        txt_observaciones.Texto = ""

        txt_solicitante.Text = ""

        bus_usuario_recibe.s_limpiar()
        bus_tercero_transportador.s_limpiar()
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

        ' Nothing is the empty date value that the Inicial branch checks before falling back to
        ' the configured date.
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
        busContactos.ValorSeleccionado = ""
    End Sub


#End Region

#Region "EVENTOS DE LOS CONTROLES"

    ''' <summary>
    ''' A save counts as successful only when s_guardarFormulario leaves lbl_mensaje empty; only
    ''' then is the grid told with "guardarRegistro" plus a_str_argumento, and the master page's
    ''' upp_barra panel refreshed.
    ''' </summary>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' Saving is allowed only in Edicion and EdicionMultiple (the duplicate), as in the entry.
        If a_enu_estadoFormulario = enu_estadoFormulario.Edicion Or a_enu_estadoFormulario = enu_estadoFormulario.EdicionMultiple Then
            s_guardarFormulario()
            If (lbl_mensaje.Text = "") Then
                OnActualizaGrilla(New CommandEventArgs("guardarRegistro", a_str_argumento))
                CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
            End If
        Else
            ' In search mode the grid receives the filter built by f_str_obtenerFiltro; in
            ' Visualizar, Inicial and any other state the click does nothing.
            If a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then
                OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
            End If
        End If
    End Sub

    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        ' Help tooltips follow the checkbox: they are set when it is checked and removed when it
        ' is cleared.
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

#End Region

#Region "FUNCIONES"

    ''' <summary>
    ''' establece el foco del control en esta pantalla
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub Focus()
        ' The base focus logic runs first, then focus is requested for the subtipo picker by its
        ' client id.
        MyBase.Focus()
        SetFocus(bus_subtipoDocumento.a_str_clientID)
    End Sub

#End Region

End Class
End Namespace
