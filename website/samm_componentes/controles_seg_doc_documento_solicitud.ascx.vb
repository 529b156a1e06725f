' Drives the service-request section of a document form as a user control. On the first request it
' registers client scripts, applies the document strategy and sets labels, lookup filters and row
' visibility. Later postbacks come from lookup selections (client, branch, equipment, subtype,
' priority, contacts), which refill dependent controls mostly when the form is in registro or
' edicion state. The save button either saves or searches and then raises OnActualizaGrilla so the
' parent grid refreshes. Handlers share the form state a_enu_estadoFormulario and the selected id
' a_int_idRegistroSeleccionado, where 0 means a new record.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports capadatos.samm_datos.gen_config
Imports capadatos.samm_datos.ter_contacto_sucursal
Imports samm_logica
Imports samm_logica.Aplicacion
Imports samm_logica.Perfil
Imports website.Resources
Imports website.samm_controles
Imports website.samm_web
Imports website.samm_web.web
Imports samm_logica.Equipo

Namespace samm_componentes
Partial Public Class controles_seg_doc_documento_solicitud
    Inherits formularioASCX

#Region "events"
    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        ' This sits outside the IsPostBack check, so the Enter-key binding to the save button is
        ' registered again after every postback, including partial ones.
        ScriptManager.RegisterStartupScript(Me.Page, Me.GetType(), "JavaScript", "javascript:restaurar_enter('" + imbGuardar.ClientID + "');", True)
        ' This also runs on every load, so the copy-date picker's inner dv_fecha div gets its
        ' hiding class back after each partial render. Without it the div would reappear.
        ScriptManager.RegisterStartupScript(Me.Page, Me.Page.GetType(), "noVisibleFechaCopia",
        "document.getElementById('" + (DirectCast(Me.fec_fecha_fhCopia.FindControl("dv_fecha"), System.Web.UI.HtmlControls.HtmlGenericControl)).ClientID + "').setAttribute('class', 'fec_fecha_fhCopiaOcultar');", True)
        If Not Page.IsPostBack Then
            ' The application version goes in the query string, so browsers fetch the scripts
            ' again when the version changes. These includes and the initialization below run only
            ' on the first request.
            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "Documentos", "../../js/Documento/Documentos.js?" & samm_logica.Aplicacion.f_str_version())
            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "Envio", "../../js/Documento/EnvioCorreos.js?" & samm_logica.Aplicacion.f_str_version())
            s_estrategiaDocumento()
            s_inicializarControles()
        End If
    End Sub
    Protected Sub imbGuardar_Click(sender As Object, e As ImageClickEventArgs) Handles imbGuardar.Click
        ' In registro or edicion the button saves. In buscar it searches. In any other state a
        ' click does nothing.
        If (a_enu_estadoFormulario = enu_estadoFormulario.registro Or a_enu_estadoFormulario = enu_estadoFormulario.edicion) Then
            s_guardarFormulario()
            ' The grid refresh and the master toolbar update run only while lbl_mensaje is still
            ' empty after saving. Any message text there stops both.
            If lbl_mensaje.Text = "" Then
                OnActualizaGrilla(New CommandEventArgs("guardarRegistro", a_str_argumento))
                CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
            End If
        ElseIf (a_enu_estadoFormulario = enu_estadoFormulario.buscar) Then
            ' In search mode the grid receives the filter built from the form fields rather than a
            ' record argument.
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
        End If
    End Sub
    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        ' Help tooltips are added or removed to follow the checkbox on each change.
        If chb_ayudaCampo.Checked = True Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

    Protected Sub bus_tercero_cliente_seleccionar(sender As Object, e As EventArgs) Handles bus_tercero_cliente.seleccionar
        ' The argument is True only when no record is selected, so s_bus_tercero is told whether
        ' dependent data may be filled.
        s_bus_tercero(a_int_idRegistroSeleccionado = 0)
        ' Client data is copied into the form only for a new record, a positive selection, and
        ' registro or edicion state.
        If a_int_idRegistroSeleccionado = 0 AndAlso bus_tercero_cliente.ValorSeleccionado > 0 And (a_enu_estadoFormulario = enu_estadoFormulario.edicion Or a_enu_estadoFormulario = enu_estadoFormulario.registro) Then
            s_llenarcontroles(New ter_tercero(bus_tercero_cliente.ValorSeleccionado, -1))
        End If
    End Sub

    Protected Sub bus_sucursal_seleccionar(sender As Object, e As EventArgs) Handles bus_sucursal.seleccionar
        s_bus_sucursal(a_int_idRegistroSeleccionado = 0)
        ' The Else branch runs whenever this test fails: a loaded record, no branch selected, or a
        ' state other than registro or edicion.
        If a_int_idRegistroSeleccionado = 0 AndAlso bus_sucursal.ValorSeleccionado > 0 And (a_enu_estadoFormulario = enu_estadoFormulario.edicion Or a_enu_estadoFormulario = enu_estadoFormulario.registro) Then
            s_llenarcontroles(New ter_sucursal(bus_sucursal.ValorSeleccionado, -1))
        Else
            ' The document id comes from the src query string. CInt raises an exception if src is
            ' missing or not numeric.
            Dim l_doc_documento As New doc_documento(CInt(Request.QueryString("src")), -1)
            ' For rental service documents the equipment lookup is cleared and limited to
            ' equipment on active rental lines of this document with estadoalquiler between 1 and
            ' 2 inclusive. For example, document 15 yields "[id_documento.alquiler] = 15".
            If l_doc_documento.a_int_id_tipodocumento = enu_tipoDocumento.ServicioAlquiler Then
                bus_equipo.s_limpiar()
                Dim l_doc_documento_alquiler As New doc_documento_alquiler(l_doc_documento.a_int_id, -1)
                bus_equipo.a_str_filtros = "id in (select id_equipo from equ_detalleAlquiler where active = 1 and [id_documento.alquiler] = " & DirectCast(l_doc_documento_alquiler, doc_documento).a_int_id & " and estadoalquiler Between 1 and 2)"
            End If
        End If
    End Sub

    Protected Sub bus_equipo_seleccionar(sender As Object, e As EventArgs) Handles bus_equipo.seleccionar
        s_bus_equipo(a_int_idRegistroSeleccionado = 0)
        ' This uses the same gating as the client and branch handlers.
        If a_int_idRegistroSeleccionado = 0 AndAlso bus_equipo.ValorSeleccionado > 0 And (a_enu_estadoFormulario = enu_estadoFormulario.edicion Or a_enu_estadoFormulario = enu_estadoFormulario.registro) Then
            ' The taxonomy control gets the equipment id before s_llenarcontroles copies the
            ' equipment data.
            tax_taxonomia.a_int_idEquipo = bus_equipo.ValorSeleccionado
            s_llenarcontroles(New equ_equipo(bus_equipo.ValorSeleccionado, -1))
        End If
    End Sub

    ''' <summary>
    ''' Builds a SQL filter that limits p_str_columna to the current client user's branches.
    ''' Non-client users get "1 = 1", which matches every row. The company argument is passed only
    ''' when ter_sucursal is multi-company.
    ''' </summary>
    Private Function f_str_filtroSucursal(ByVal p_str_columna As String) As String
        Dim l_str_filtro = "1 = 1"
        Dim l_dtt_sucursales As DataTable
        If (samm_web.web.f_bln_esCliente()) Then
            l_dtt_sucursales = f_dttter_contacto_sucursales("ter_contacto_id_usuario = " & f_int_usuarioActual() & " and active = 1", "id_sucursal", "distinct id_sucursal", IIf(f_bol_tablaMultiempresa("ter_sucursal"), f_str_empresaActual(), ""))
            ' First fallback: when the user has no direct contact-branch rows, branches of every
            ' tercero the user is a contact of are used.
            If l_dtt_sucursales.Rows.Count <= 0 Then
                l_dtt_sucursales = f_dttter_contacto_sucursales(" ter_contacto_id_tercero in (select id_tercero from ter_contacto where id_usuario =  " & f_int_usuarioActual() & " ) and active = 1  ", "id_sucursal", "distinct id_sucursal", IIf(f_bol_tablaMultiempresa("ter_sucursal"), f_str_empresaActual(), ""))
            End If
            ' One or more branches become the filter, e.g. rows 4 and 7 give "<column> in (4,7)".
            ' With zero, the list is rebuilt from all contacts of the authenticated client.
            If l_dtt_sucursales.Rows.Count > 0 Then
                l_str_filtro = p_str_columna & " in (" + Miscelanea.f_str_campoToComas(l_dtt_sucursales, "id_sucursal", ",") & ")"
            Else
                ' Last fallback: branches of the authenticated client's contacts, with no active
                ' condition.
                Dim l_tercero As Integer = f_int_clienteAutenticado()
                l_dtt_sucursales = f_dttter_contacto_sucursales(" ter_contacto_id_tercero =  " & l_tercero, "id_sucursal", "distinct id_sucursal", IIf(f_bol_tablaMultiempresa("ter_sucursal"), f_str_empresaActual(), ""))
                l_str_filtro = p_str_columna & " in (" + Miscelanea.f_str_campoToComas(l_dtt_sucursales, "id_sucursal", ",") & ")"
            End If
        End If
        Return l_str_filtro
    End Function
    ''' <summary>
    ''' Carga los controles dependientes del equipo como horometro y kilometraje
    ''' </summary>
    ''' <param name="p_bol_llenarcontroles">Confirma si lo que se debe cargar son los controles de prioridad, por lo general en una ods no se 
    ''' llernan para no chocar con los de la ot</param>
    ''' <remarks>Se carga esto y los controles para dar acceso a las ots con el equipo seleccionado</remarks>
    Private Sub s_bus_equipo(ByVal p_bol_llenarcontroles As Boolean)
        ' Everything below needs a selected equipment. Otherwise the OT panel is hidden and the
        ' provider may be cleared.
        If bus_equipo.ValorSeleccionado > 0 Then
            ' Only the CamposSolicitud row of the company's 'param' configs matters here. Its
            ' valor is a comma-separated list of field codes.
            Dim l_dtt_configuraciones As DataTable = f_dttgen_configes("modulo = 'param' and eid=" & f_str_empresaActual & "", "eid", "config, valor, descripcion", f_str_empresaActual())
            Dim l_str_valor As String
            For Each l_dtr_configuracion As DataRow In l_dtt_configuraciones.Rows
                l_str_valor = CType(l_dtr_configuracion("valor"), String)
                Dim l_str_descripcion As String = CType(l_dtr_configuracion("descripcion"), String)
                If (l_dtr_configuracion("config") = "CamposSolicitud") Then
                    ' For example, valor "3,,7" splits into "3", "" and "7". The empty entry is
                    ' skipped, and the others are compared as numbers against the Horometro code.
                    For Each l_str_valorConfiguracion As String In (l_str_valor).Split(","c)
                        If (l_str_valorConfiguracion <> "" AndAlso CDbl(l_str_valorConfiguracion) = enu_equ_equipo_campos.Horometro) Then
                            Dim l_equ_equipo As New equ_equipo(bus_equipo.ValorSeleccionado, f_int_usuarioActual())
                            ' The hour-meter label and textbox appear only when the equipment's
                            ' catalog handles an hour meter. The textbox always follows the label.
                            lbl_horometro.Visible = f_bol_manejaHorometro(l_equ_equipo.a_int_id_catalogo_equipo)
                            txt_horometro.Visible = lbl_horometro.Visible
                            ' The current reading goes through its string form into CInt, so the
                            ' tooltip shows a whole number.
                            Dim l_int_ultimoHorometro As Integer = CInt(l_equ_equipo.a_dbl_horometroActual.ToString())
                            Dim l_str_fechaHorometro As String = l_equ_equipo.a_dat_ultimaLectura_fh.ToString()
                            Dim l_str_labelUltimoHorometro = f_str_textoDesdeArchivoRecurso("res_etiquetas", "ultimoHorometro").ToString()
                            Dim l_str_labelFechaHorometro = f_str_textoDesdeArchivoRecurso("res_etiquetas", "fechaHorometro").ToString()
                            ' Keypresses are limited to numbers, using the current culture's
                            ' currency decimal separator.
                            txt_horometro.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
                            ' Hovering shows the last reading and its date in the tbl_bocadillo
                            ' bubble, positioned absolutely above other content. Mouse-out hides
                            ' it again.
                            txt_horometro.Attributes.Add("onmouseover", "javascript:s_mostrarBocadillo(event,'<strong>" & l_str_labelUltimoHorometro & ": </strong>" & l_int_ultimoHorometro & "<br /><strong>" & l_str_labelFechaHorometro & ": </strong>" & l_str_fechaHorometro & "'); document.getElementById('tbl_bocadillo').style.position='absolute'; document.getElementById('tbl_bocadillo').style.zIndex='100000';")
                            txt_horometro.Attributes.Add("onmouseout", "javascript:document.getElementById('tbl_bocadillo').style.display='none';")
                        End If
                    Next
                End If
            Next
            Dim l_equipo As New equ_equipo(bus_equipo.ValorSeleccionado, -1)
            ' Priority is rebound and equipment data copied only for a new record in registro
            ' state. Otherwise the priority control gets equipment id 0.
            If p_bol_llenarcontroles And a_enu_estadoFormulario = enu_estadoFormulario.registro Then
                bus_prioridadDocumento.s_enlazar()
                bus_prioridadDocumento.a_int_idEquipoPrioridad = bus_equipo.ValorSeleccionado
                s_llenarcontroles(l_equipo)
            Else
                bus_prioridadDocumento.a_int_idEquipoPrioridad = 0
            End If
            eqOts.Visible = True
            eqOts.a_ind_idEquipo = bus_equipo.ValorSeleccionado
            eqOts.a_ind_idDocumento = Me.a_int_idRegistroSeleccionado
            ' The info text is reset here before being rebuilt below.
            eqOts.a_str_infoEquipo = ""
            ' If the equipment exists and its state id is not 1, the info shows the state name and
            ' is flagged visible. A buyer line follows a <br/> when there is a positive buyer
            ' different from the owner tercero.
            If l_equipo.a_int_id_estadoEquipo <> 1 And l_equipo.a_int_id <> 0 Then
                Dim l_equipoEstado = New equ_estadoEquipo(l_equipo.a_int_id_estadoEquipo, -1)
                eqOts.a_str_infoEquipo = f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "estado") & ": " & l_equipoEstado.a_str_estadoEquipo
                eqOts.a_bol_mostrarInfoEquipo = True
                If l_equipo.a_int_id_tercero_comprador <> l_equipo.a_int_id_tercero And l_equipo.a_int_id_tercero_comprador > 0 Then
                    Dim l_ter_comprador As New ter_tercero(l_equipo.a_int_id_tercero_comprador, f_int_usuarioActual())
                    eqOts.a_str_infoEquipo += "<br/>" & f_str_textoDesdeArchivoRecurso("res_metadata", "equ_detallealquiler_id_tercero") & " " & f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_id_tercero_comprador") & ": " & l_ter_comprador.a_str_tercero
                End If
            Else
                ' Without the state line the buyer text has no leading break, and with no separate
                ' buyer the info stays empty. Only the branch above sets a_bol_mostrarInfoEquipo.
                If l_equipo.a_int_id_tercero_comprador <> l_equipo.a_int_id_tercero And l_equipo.a_int_id_tercero_comprador > 0 Then
                    Dim l_ter_comprador As New ter_tercero(l_equipo.a_int_id_tercero_comprador, f_int_usuarioActual())
                    eqOts.a_str_infoEquipo += f_str_textoDesdeArchivoRecurso("res_metadata", "equ_detallealquiler_id_tercero") & " " & f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_id_tercero_comprador") & ": " & l_ter_comprador.a_str_tercero
                Else
                    eqOts.a_str_infoEquipo = String.Empty
                End If
            End If
            ' The equipment's service provider fills the provider lookup for new records, or when
            ' none is chosen yet. An existing choice on a loaded record is kept.
            If (Me.a_int_idRegistroSeleccionado = 0 Or bus_tercero_proveedor.ValorSeleccionado = 0) Then
                bus_tercero_proveedor.ValorSeleccionado = f_int_terceroServicio(l_equipo)
            End If
            ' Binding comes last, so the OT panel sees the ids and info text set above.
            eqOts.s_enlazar()
        Else
            eqOts.Visible = False
            ' When the equipment is cleared, the provider is reset under the same condition, so a
            ' chosen provider on a loaded record survives.
            If (Me.a_int_idRegistroSeleccionado = 0 Or bus_tercero_proveedor.ValorSeleccionado = 0) Then
                bus_tercero_proveedor.ValorSeleccionado = 0
            End If
        End If
    End Sub

    Protected Sub bus_subtipoDocumento_seleccionar(sender As Object, e As EventArgs) Handles bus_subtipoDocumento.seleccionar
        ' The prefix and priority list react to the subtype only for a new record in registro
        ' state.
        If a_int_idRegistroSeleccionado = 0 Then
            If a_enu_estadoFormulario = enu_estadoFormulario.registro Then
                ' The host page must be a FormularioDocumento. DirectCast raises an exception
                ' otherwise.
                DirectCast(Page, website.samm_web.FormularioDocumento).s_setPrefijo(bus_subtipoDocumento, txt_prefijo, False, False)
                If bus_subtipoDocumento.ValorSeleccionado > 0 Then
                    Dim l_dtt_doc_prioridadSubtipoDocumento As DataTable = doc_prioridadSubtipoDocumento.f_dttdoc_prioridadSubtipoDocumentos("id_subtipoDocumento = " & bus_subtipoDocumento.ValorSeleccionado, "", "", f_str_empresaActual)
                    ' With no priorities configured for the subtype, the temporary filter is
                    ' cleared, and the list is still rebound.
                    If l_dtt_doc_prioridadSubtipoDocumento.Rows.Count > 0 Then
                        ' For example, priority rows 2 and 5 give the filter " id in (2,5 )".
                        bus_prioridadDocumento.a_str_filtroTemporal = " id in (" & Miscelanea.f_str_campoToComas(l_dtt_doc_prioridadSubtipoDocumento, "id_prioridadDocumento", ",") & " )"
                    Else
                        bus_prioridadDocumento.a_str_filtroTemporal = ""
                    End If
                    bus_prioridadDocumento.s_enlazar()
                End If
            End If
        End If
    End Sub

    Protected Sub bus_prioridadDocumento_seleccionar(sender As Object, e As EventArgs) Handles bus_prioridadDocumento.seleccionar

        If a_enu_estadoFormulario = enu_estadoFormulario.registro Then
            ' The limit date comes from the priority, a base date and the equipment. The base date
            ' is the chosen date unless it is 1/1/1900 or Nothing, and then the configured date is
            ' used. IIf evaluates both branches, so f_dta_fechaConfigurada is always called.
            Me.fec_fechaLimite_fh.FechaSeleccionada = samm_logica.Documento.f_dat_fechaLimite(bus_prioridadDocumento.ValorSeleccionado, IIf(fec_fecha_fh.FechaSeleccionada <> #1/1/1900# And fec_fecha_fh.FechaSeleccionada <> Nothing, fec_fecha_fh.FechaSeleccionada, f_dta_fechaConfigurada), New equ_equipo(bus_equipo.ValorSeleccionado, -1))
        End If
    End Sub
    Protected Sub busContactos_seleccionar(sender As Object, e As EventArgs) Handles busContactos.seleccionar
        ' The selected value is a comma-separated string whose first item is the contact id. For
        ' example, "12,34" loads contact 12.
        If busContactos.ValorSeleccionado <> "" Then
            ' And binds tighter than Or, so this reads (new record And registro) Or edicion. In
            ' edicion the contact is copied even for a loaded record.
            If a_int_idRegistroSeleccionado = 0 And a_enu_estadoFormulario = enu_estadoFormulario.registro Or a_enu_estadoFormulario = enu_estadoFormulario.edicion Then
                s_llenarcontroles(New ter_contacto(CInt(busContactos.ValorSeleccionado.Split(","c)(0)), -1))
            End If
        End If
    End Sub

#End Region
    ''' <summary>
    ''' Inicializar los valores de los controles en el formulario
    ''' </summary>
    Sub s_inicializarControles()
        Dim l_int_idTercero As Integer
        camposRequeridosObligatorios()
        ' A positive tercero means the user is tied to one; the filters near the end then lock the
        ' lookups to it.
        l_int_idTercero = samm_logica.Perfil.f_int_terceroAutenticado(f_int_usuarioActual(), f_str_empresaActual())
        lbl_id_departamentoSolicitud.Text = Resources.res_metadata.doc_documento_solicitud_id_departamentosolicitud
        lbl_id_medioSolicitud.Text = Resources.res_metadata.doc_documento_solicitud_id_mediosolicitud
        lbl_id_equipo.Text = Resources.res_metadata.doc_documento_solicitud_id_equipo
        lbl_id_sucursal.Text = Resources.res_metadata.doc_documento_solicitud_id_sucursal
        lbl_id_zona.Text = Resources.res_metadata.doc_documento_solicitud_id_zona
        lbl_fecha_fh.Text = Resources.res_metadata.doc_documento_fecha_fh
        lbl_contacto.Text = Resources.res_etiquetas_ort.contactos
        lbl_fechasugerida_ff.Text = Resources.res_metadata.doc_documento_fechasugerida_fh
        lbl_fechaLimite_fh.Text = Resources.res_metadata.doc_documento_fechalimite_fh
        lbl_cargo.Text = Resources.res_metadata.doc_documento_solicitud_cargo
        lbl_direccion.Text = Resources.res_metadata.doc_documento_solicitud_direccion
        lbl_email.Text = Resources.res_metadata.doc_documento_solicitud_email
        lbl_fax.Text = Resources.res_metadata.doc_documento_solicitud_fax
        lbl_telefono.Text = Resources.res_metadata.doc_documento_solicitud_telefono
        lbl_solicitante.Text = Resources.res_metadata.doc_documento_solicitud_solicitante
        lbl_notas.Text = Resources.res_metadata.doc_documento_solicitud_motivoservicio
        lbl_fechaCierre_ff.Text = Resources.res_metadata.doc_documento_fechacierre_ff
        lbl_solucionTelefonica.Text = Resources.res_metadata.doc_documento_solicitud_soluciontelefonica
        lbl_documento_codigo.Text = Resources.res_metadata.doc_documento_documento_codigo
        lbl_id_subtipoDocumento.Text = Resources.res_metadata.doc_documento_id_subtipodocumento
        lbl_id_tercero_cliente.Text = Resources.res_metadata.doc_documento_id_tercero_cliente
        lbl_id_tercero_proveedor.Text = Resources.res_metadata.doc_documento_id_tercero_proveedor
        lbl_id_prioridadDocumento.Text = Resources.res_metadata.doc_documento_id_prioridaddocumento
        lbl_usuarioAsignado.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_usuario_asignado")

        ' Subtypes are limited to those of the service-request document type, and the list is
        ' bound at once.
        bus_subtipoDocumento.a_str_filtros = f_str_obtenerFiltroDocumento(enu_tipoDocumento.SolicitudServicio)
        bus_subtipoDocumento.s_enlazar()
        bus_UsuarioAsignado.a_str_filtros = "habilitado=1"
        txt_prefijo.Style.Item("text-align") = "right"
        'Llenar los estados del documento
        lbl_estados.Text = Resources.res_metadata.doc_estadotipodocumento_estadotipodocumento
        bus_estados.a_str_filtros = "id_tipoDocumento=" & enu_tipoDocumento.SolicitudServicio

        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios

        bus_tercero_cliente.a_bln_habilitaEdicion = True
        bus_sucursal.a_bln_habilitaEdicion = True
        bus_equipo.a_bln_habilitaEdicion = True


        ' This expects the PermitirServicioProspecto row to exist. Rows(0) raises an exception if
        ' the query returns nothing.
        Dim valor = f_dttgen_configes("modulo = 'documentos' and config = 'PermitirServicioProspecto'", "eid", "id, config,valor", f_str_empresaActual).Rows(0)("valor").ToString

        ' Clients alone are offered only when the setting contains "False" and the control is not
        ' in search mode. Otherwise both prospects and clients are offered.
        If valor <> "" And valor.Contains("False") And m_bol_buscar = False Then
            bus_tercero_cliente.a_str_filtros = "esCliente=1"
        Else
            'Por defecto filtra terceros clientes
            bus_tercero_cliente.a_str_filtros = "(esProspecto=1 or esCliente=1)"
        End If

        bus_prioridadDocumento.a_str_clientIDTxtFechaLimite = Me.fec_fechaLimite_fh.ClientIDFecha

        ' In search mode the prefix and hour-limit client ids are blanked, so lookups write into
        ' no textbox.
        If a_enu_estadoFormulario = enu_estadoFormulario.buscar Then
            bus_subtipoDocumento.a_str_clientIDTxtPrefijo = ""
            bus_prioridadDocumento.a_str_clientIDTxtHoraLimite = ""
        End If
        bus_tercero_proveedor.a_str_filtros = "esProveedor=1"
        lbl_sucursalBloqueado.Text = ""
        lbl_sucursalBloqueado.Visible = False
        lbl_taxonomia.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "taxonomia")
        Dim l_str_paramOTS As String = f_str_parametroGeneral(enu_config.ots.ToString(), "ots", f_str_empresaActual)
        ' An empty or "0" ots parameter hides the taxonomy row and leaves equipment unfiltered.
        ' Any other value limits equipment to the Equipo catalog subtype.
        If l_str_paramOTS = "" Or l_str_paramOTS = "0" Then
            tr_taxonomia.Visible = False
            bus_equipo.a_str_filtros = ""
        Else
            tr_taxonomia.Visible = True
            bus_equipo.a_str_filtros = "cat_catalogo_equipo_id_subTipoCatalogo=" & CStr(enu_tipoCatalogoEquipo.Equipo)
        End If

        ' Hiding runs before the tercero filters below. Those filters replace the earlier client
        ' and equipment filters.
        s_ocultarSeleccionados()
        If l_int_idTercero > 0 Then
            ' For example, tercero 42 gives "id_tercero=42" for branches and equipment, and
            ' "id=42" for the client lookup.
            bus_sucursal.a_str_filtros = "id_tercero=" & l_int_idTercero
            bus_equipo.a_str_filtros = "id_tercero=" & l_int_idTercero
            bus_tercero_cliente.a_str_filtros = "id=" & l_int_idTercero
        End If

        bus_departamentoSolicitud.a_str_filtros = "recibeSolicitudes=1"

        ' Child users get their contact filter from s_filtroContacto. Other users have any
        ' temporary contact filter cleared.
        If f_bol_usuarioHijo(f_int_usuarioActual()) Then
            s_filtroContacto("")
        Else
            busContactos.a_str_filtroTemporal = ""
        End If

    End Sub

End Class
End Namespace
