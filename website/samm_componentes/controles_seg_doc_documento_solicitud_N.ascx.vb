' Logic for a service-request document form, used in three states: search, insert/edit and
' read-only view. On a search it builds a filter for the grid; otherwise it loads or saves one
' record. Page_Load rebuilds labels, picker filters and hidden fields on every request. s_enlazar
' loads a stored record and decides whether it opens editable or read-only, and
' s_cambiarEstadoControles restyles and enables controls for the current state. The client, branch
' and equipment pickers narrow each other through s_bus_tercero, s_bus_sucursal and s_bus_equipo,
' and copy contact details into the text fields only for new records. Company configuration rows
' (CamposSolicitud, OcultarCamposSolicitud, PermitirServicioProspecto and the OT parameter) decide
' which fields show and which clients and equipment can be chosen.
Imports capadatos
Imports samm_logica
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_seg_doc_documento_solicitud_N
    Inherits samm_web.formularioASCX
    ''' <summary>
    ''' Set by s_enlazar from Aplicacion.f_bol_registroEditable for the loaded record. When it is
    ''' False the pickers show stored auxiliary texts instead of ids, and the form is put into view
    ''' state.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

    ''' <summary>
    ''' Runs on every request, postbacks included, so labels, picker filters and
    ''' configuration-driven hiding are rebuilt before any event handler reads them. Two steps
    ''' happen only on the first load: the priority-strategy script and the equipment preselection
    ''' from the ide query value.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        s_inicializarControles()
        s_ocultarCamposXconfiguracion()

        ' The application version is appended as a query string, so a new version gives a new URL
        ' and browsers fetch the script again instead of reusing a cached copy.
        Dim str_url As String = "../../js/Documento/Documentos.js?" & Aplicacion.f_str_version
        ' Registering through ScriptManager keeps the include available when the page is refreshed
        ' by partial postbacks.
        ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "Documentos", str_url)
        If Not IsPostBack Then

            'cargar estrategia de prioridad
            s_estrategiaDocumento()
            ' An ide query value preselects an equipment and runs the equipment cascade with
            ' filling enabled. For a new record in inserting state, the client, branch, contact
            ' fields and priority then come from that equipment before the user touches the form.
            If Request.QueryString("ide") <> "" Then
                bus_equipo.ValorSeleccionado = Request.QueryString("ide")
                s_bus_equipo(True)
                ' The picker is rebound after the cascade so it renders the preselected equipment.
                bus_equipo.s_enlazar()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Edit and insert share the inserting state, because s_enlazar also sets inserting for
    ''' editable existing records. This branch therefore handles both new records and updates, and
    ''' s_guardarFormulario tells them apart by a_int_idRegistroSeleccionado. The grid event is
    ''' raised after the save whether or not it succeeded; failures are reported through
    ''' lbl_mensaje.
    ''' </summary>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        If a_enu_estadoFormulario = enu_estadoFormulario.inserting Then
            'almacenar el registro en la base de datos
            s_guardarFormulario()
            'lanzar el evento para actualizar el grid
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
            Return
        End If
        ' In search state the button saves nothing and passes the filter text built by
        ' f_str_obtenerFiltro to the grid through the ActualizaGrilla command.
        If a_enu_estadoFormulario = enu_estadoFormulario.search Then
            'lanzar el evento para actualizar el grid
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
        End If
    End Sub

    ''' <summary>
    ''' Checking the box sets help texts and client handlers on each field; unchecking clears them
    ''' again.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

    ''' <summary>
    ''' The argument is True only when no record is loaded. Picking a client fills contact fields
    ''' for a new record but leaves the stored values of an existing one, while the branch,
    ''' equipment and contact filters are rebuilt in both cases.
    ''' </summary>
    Protected Sub bus_tercero_cliente_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_tercero_cliente.seleccionar
        s_bus_tercero(a_int_idRegistroSeleccionado = 0)
    End Sub
    ''' <summary>
    ''' Same rule as the client handler: filling from the branch happens only for a new record,
    ''' while the equipment and contact filters are rebuilt whenever a branch is chosen.
    ''' </summary>
    Protected Sub bus_sucursal_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_sucursal.seleccionar
        s_bus_sucursal(a_int_idRegistroSeleccionado = 0)
    End Sub

    ''' <summary>
    ''' After the cascade, the taxonomy control receives the equipment id only for a new record with
    ''' a positive equipment in edit or inserting state, so an existing record's taxonomy is not
    ''' re-tied on load.
    ''' </summary>
    Protected Sub bus_equipo_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_equipo.seleccionar
        s_bus_equipo(a_int_idRegistroSeleccionado = 0)
        If (a_int_idRegistroSeleccionado = 0 AndAlso bus_equipo.ValorSeleccionado > 0) And (a_enu_estadoFormulario = enu_estadoFormulario.edit Or a_enu_estadoFormulario = enu_estadoFormulario.inserting) Then
            tax_taxonomia.a_int_idEquipo = bus_equipo.ValorSeleccionado
        End If

    End Sub
    ''' <summary>
    ''' Called from the equipment picker, Page_Load, s_enlazar and s_precargarInfo; only the first
    ''' two can pass True. With a positive equipment it may show the hour-meter field, optionally
    ''' copies equipment data into the form, and binds the related-documents control. With no
    ''' equipment that control is hidden.
    ''' </summary>
    Private Sub s_bus_equipo(ByVal p_bol_llenarcontroles As Boolean)
        If bus_equipo.ValorSeleccionado > 0 Then
            'Traer los parametros de config y asignar valores a label y comparar con la enumeracion
            Dim dttgen_configes As DataTable = samm_datos.gen_config.f_dttgen_configes("modulo = 'param' and eid=" & web.f_str_empresaActual & "", "eid", "config, valor, descripcion", web.f_str_empresaActual)
            ' Each configuration row's valor is split on commas, but only the row whose config is
            ' CamposSolicitud is inspected, and the entry 12 in it is the one the code ties to the
            ' hour meter.
            For Each Row As DataRow In dttgen_configes.Rows
                Dim str_camposObligatorios As String = Row("valor")
                Dim str_descripcion As String = Row("descripcion")

                If Row("config") = "CamposSolicitud" Then
                    Dim arr_vectorCamposObligatorios As String() = str_camposObligatorios.Split(",")
                    For Each item In arr_vectorCamposObligatorios
                        ' Items are compared with the number 12, so the list entries are expected
                        ' to be numeric. A match reloads the equipment with the current user to
                        ' read its catalogue, last reading and reading date.
                        If item = 12 Then 'Hacer visible horómetro e ingresar información a la trazabilidad
                            Dim equ_equipo As New samm_datos.equ_equipo(bus_equipo.ValorSeleccionado, web.f_int_usuarioActual)
                            ' The hour-meter label and box become visible only when
                            ' Equipo.f_bol_manejaHorometro accepts the equipment's catalogue;
                            ' otherwise both are hidden even though the configuration asks for
                            ' them.
                            lbl_horometro.Visible = Equipo.f_bol_manejaHorometro(equ_equipo.a_int_id_catalogo_equipo)
                            txt_horometro.Visible = lbl_horometro.Visible
                            Dim dbl_horometroanterior As Double = equ_equipo.a_dbl_horometroActual
                            Dim dat_fecha As String = equ_equipo.a_dat_ultimaLectura_fh.ToString
                            Dim str_textohorometromodal As String = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "ultimoHorometro").ToString
                            Dim str_siglasfechahorometromodal As String = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "fechaHorometro").ToString
                            Dim str_separadordecimales As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator

                            ' The keypress filter gets the decimal separator of the current
                            ' culture, the same culture Double.Parse uses when the reading is
                            ' saved. The hover text shows the previous reading and its date in the
                            ' shared balloon element tbl_bocadillo, which the mouseout handler
                            ' hides again.
                            txt_horometro.Attributes.Item("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & str_separadordecimales & "');"
                            txt_horometro.Attributes.Add("onmouseover", "javascript:s_mostrarBocadillo(event,'<strong>" & str_textohorometromodal & ": </strong>" & dbl_horometroanterior & "<br /><strong>" & str_siglasfechahorometromodal & ": </strong>" & dat_fecha & "'); document.getElementById('tbl_bocadillo').style.position='absolute'; document.getElementById('tbl_bocadillo').style.zIndex='100000';")
                            txt_horometro.Attributes.Add("onmouseout", "javascript:document.getElementById('tbl_bocadillo').style.display='none';")

                        End If
                    Next
                End If
            Next

            Dim obj_equipo = New samm_datos.equ_equipo(bus_equipo.ValorSeleccionado)
            ' Filling happens only when the caller asked for it and the form is inserting. In that
            ' case the priority picker is rebound and given the equipment id, and
            ' s_llenarcontroles copies branch, client, contact fields and provider from the
            ' equipment. Otherwise the priority picker's equipment id is reset to 0.
            If p_bol_llenarcontroles And a_enu_estadoFormulario = enu_estadoFormulario.inserting Then
                bus_prioridadDocumento.s_enlazar()
                bus_prioridadDocumento.a_int_idEquipoPrioridad = bus_equipo.ValorSeleccionado
                s_llenarcontroles(obj_equipo)
            Else
                bus_prioridadDocumento.a_int_idEquipoPrioridad = 0
            End If
            ' The related-documents control gets the equipment id and the current record id (0 for
            ' a new record) before it is rebound.
            eqOts.Visible = True
            eqOts.a_ind_idEquipo = bus_equipo.ValorSeleccionado
            eqOts.a_ind_idDocumento = a_int_idRegistroSeleccionado
            eqOts.s_enlazar()
        Else
            eqOts.Visible = False
        End If

    End Sub
    ''' <summary>
    ''' The hosting page must be a FormularioDocumento for this cast to work; it fills the prefix
    ''' box from the chosen subtype. A positive subtype then limits the priority picker to the
    ''' priorities linked to that subtype. With no linked priorities the temporary filter is
    ''' cleared, so the picker is no longer limited by subtype.
    ''' </summary>
    Protected Sub bus_subtipoDocumento_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_subtipoDocumento.seleccionar
        CType(Me.Page, FormularioDocumento).s_setPrefijo(bus_subtipoDocumento, txt_prefijo, False, False)
        If bus_subtipoDocumento.ValorSeleccionado > 0 Then
            Dim prioridadSubtipo As DataTable = samm_datos.doc_prioridadSubtipoDocumento.f_dttdoc_prioridadSubtipoDocumentos("id_subtipoDocumento = " & bus_subtipoDocumento.ValorSeleccionado, , , website.samm_web.web.f_str_empresaActual)
            If prioridadSubtipo.Rows.Count > 0 Then
                bus_prioridadDocumento.a_str_filtroTemporal = " id in (" & Miscelanea.f_str_campoToComas(prioridadSubtipo, "id_prioridadDocumento") & " )"
            Else
                bus_prioridadDocumento.a_str_filtroTemporal = ""
            End If
            bus_prioridadDocumento.s_enlazar()
        End If
    End Sub
    ''' <summary>
    ''' The limit date is recomputed only while inserting, from the chosen priority, the request
    ''' date and the equipment. A request date equal to 1900-01-01 or to the zero date counts as
    ''' empty, and Now is used instead. For example, a form just cleared by s_limpiarControles
    ''' computes the limit from the current time.
    ''' </summary>
    Protected Sub bus_prioridadDocumento_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_prioridadDocumento.seleccionar
        If a_enu_estadoFormulario = enu_estadoFormulario.inserting Then
            fec_fechaLimite_fh.FechaSeleccionada = Documento.f_dat_fechaLimite(bus_prioridadDocumento.ValorSeleccionado, IIf(fec_fecha_fh.FechaSeleccionada <> #1/1/1900# And fec_fecha_fh.FechaSeleccionada <> #12:00:00 AM#, fec_fecha_fh.FechaSeleccionada, Now()), New samm_datos.equ_equipo(bus_equipo.ValorSeleccionado))
        End If
    End Sub
    ''' <summary>
    ''' The picker value is a comma-separated list of contact ids. Only the first id is loaded and
    ''' copied into the contact fields, and only for a new record in inserting state, so existing
    ''' records keep their stored contact data.
    ''' </summary>
    Protected Sub busContactos_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles busContactos.seleccionar
        If busContactos.ValorSeleccionado <> "" Then
            If a_int_idRegistroSeleccionado = 0 And a_enu_estadoFormulario = enu_estadoFormulario.inserting Then
                Dim idcontacto() As String = busContactos.ValorSeleccionado.Split(",")
                Dim obj_contacto As New samm_datos.ter_contacto(idcontacto(0))
                s_llenarcontroles(obj_contacto)
            End If

        End If
    End Sub


    ''' <summary>
    ''' Runs on every load before the state logic and sets picker filters whose order matters. The
    ''' equipment filter is built from the OT parameter plus an active-equipment clause. For a user
    ''' linked to a third party, the branch, equipment and client filters are then overwritten with
    ''' that party's id.
    ''' </summary>
    Sub s_inicializarControles()
        ' A positive value means the signed-in user is linked to a third party; it is used at the
        ' end to lock the client, branch and equipment pickers to that party.
        Dim int_idTerceroperfilUsuarioActual As Integer = Perfil.f_int_terceroAutenticado(web.f_int_usuarioActual, web.f_str_empresaActual)
        'Cambiar la propiedad NombreCampo por el identificador en la base de datos
        lbl_id_departamentoSolicitud.Text = Resources.res_metadata.doc_documento_solicitud_id_departamentosolicitud
        lbl_id_medioSolicitud.Text = Resources.res_metadata.doc_documento_solicitud_id_mediosolicitud
        lbl_id_equipo.Text = Resources.res_metadata.doc_documento_solicitud_id_equipo
        lbl_id_sucursal.Text = Resources.res_metadata.doc_documento_solicitud_id_sucursal
        lbl_id_zona.Text = Resources.res_metadata.doc_documento_solicitud_id_zona
        lbl_fecha_fh.Text = Resources.res_metadata.doc_documento_fecha_fh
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
        lbl_usuarioAsignado.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_usuario_asignado")

        ' If the current role has any active profile-to-subtype rows for request subtypes, the
        ' subtype picker is limited to those subtypes; with none, it is filtered only by the
        ' request document type. s_controlesEdicion repeats the same rule.
        If samm_datos.seg_perfil_subtipoDocumento.f_dttseg_perfil_subtipoDocumentos("active = 1 and id_perfil = " & web.f_str_rolActual & " and  id_subtipoDocumento in (select id from doc_subtipoDocumento where id_tipoDocumento = " & TipoDocumento.Solicitud & ")", , , web.f_str_empresaActual).Rows.Count > 0 Then
            bus_subtipoDocumento.a_str_filtros = "id_tipoDocumento=" & TipoDocumento.Solicitud & " and id in (select id_subtipoDocumento from seg_perfil_subtipodocumento where id_perfil = " & web.f_str_rolActual & " and active = 1) "
        Else
            bus_subtipoDocumento.a_str_filtros = "id_tipoDocumento=" & TipoDocumento.Solicitud
        End If
        txt_prefijo.Style("text-align") = "right"
        lbl_estados.Text = Resources.res_metadata.doc_estadotipodocumento_estadotipodocumento
        bus_estados.a_str_filtros = "id_tipoDocumento=" & TipoDocumento.Solicitud

        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios

        ' The priority picker gets the client id of the limit-date box so it can write a computed
        ' limit date in the browser. In search state the prefix and limit-hour targets are
        ' blanked, although the prefix target is assigned again a few statements later.
        bus_prioridadDocumento.a_str_clientIDTxtFechaLimite = fec_fechaLimite_fh.ClientIDFecha
        If a_enu_estadoFormulario = enu_estadoFormulario.search Then
            bus_subtipoDocumento.a_str_clientIDTxtPrefijo = ""
            bus_prioridadDocumento.a_str_clientIDTxtHoraLimite = ""
        End If

        lnk_editar.Text = web.f_str_textoDesdeArchivoRecurso("res_botones", "editar")
        lnk_imprimir.Text = web.f_str_textoDesdeArchivoRecurso("res_botones", "print")
        lnk_nuevo.Text = web.f_str_textoDesdeArchivoRecurso("res_botones", "agregar")
        lnk_archivar.Text = web.f_str_textoDesdeArchivoRecurso("res_botones", "archivar")

        bus_tercero_proveedor.a_str_filtros = "esProveedor=1"
        bus_subtipoDocumento.a_str_clientIDTxtPrefijo = txt_prefijo.ClientID
        bus_subtipoDocumento.a_str_cargarDatosSolicitante = txt_prefijo.ClientID

        lbl_taxonomia.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "taxonomia")
        ' When the selected subtype has mandatory attributes, the save button is disabled and a
        ' message explains that the document cannot be created here.
        If Documento.f_bol_documentoConAtributosObligatorios(bus_subtipoDocumento.ValorSeleccionado, web.f_str_empresaActual) Then
            imbGuardar.Enabled = False
            lbl_mensajeNoCrear.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "noPuedeCrearConAtObligatorios")
            lbl_mensajeNoCrear.Visible = True
        End If

        Dim str_manejaOT As String
        ' An empty or "0" OT parameter hides the taxonomy row, which also makes
        ' s_guardarFormulario skip saving taxonomy. Any other value shows the row and limits
        ' equipment to the equipment catalogue subtype.
        str_manejaOT = Aplicacion.f_str_parametroGeneral(samm_logica.enu_config.documentos.ToString, "ots", web.f_str_empresaActual)
        If str_manejaOT = "" Or str_manejaOT = "0" Then
            tr_taxonomia.Visible = False
            bus_equipo.a_str_filtros = ""
        Else
            tr_taxonomia.Visible = True
            bus_equipo.a_str_filtros = "cat_catalogo_equipo_id_subTipoCatalogo=" & enu_subTipoCatalago.Equipo
        End If

        '*************************************************************************************************
        'si el cliente esta bloqueado esconder en busqueda cliente
        Dim str_permitirServicioProspecto As String = samm_datos.gen_config.f_dttgen_configes("modulo = 'documentos' and config = 'PermitirServicioProspecto'", "eid", "id, config,valor", web.f_str_empresaActual).Rows(0).Item("valor").ToString()

        ' Rows(0) is read directly, so the PermitirServicioProspecto row must exist for the
        ' company. A value containing "False" limits the client picker to clients; an empty value
        ' or any other text also admits prospects. s_enlazar applies the same rule again.
        If str_permitirServicioProspecto <> "" And str_permitirServicioProspecto.Contains("False") Then
            bus_tercero_cliente.a_str_filtros = "esCliente=1"
        Else
            bus_tercero_cliente.a_str_filtros = "(esProspecto=1 or esCliente=1)"
        End If
        '*************************************************************************************************

        bus_equipo.a_str_filtros = If(bus_equipo.a_str_filtros <> "", bus_equipo.a_str_filtros & " and ", "") & "equ_estadoEquipo_activo=1"
        ' The branch picker starts without whole-tree recursion; s_bus_tercero turns it on once a
        ' positive client is chosen.
        bus_sucursal.a_bol_recursivoTodoelArbol = False

        ' Elementos que se ocultan en la solicitud, parametrizables
        s_ocultarSeleccionados()

        'si el usuario es cliente ocultar la busqueda de cliente
        If int_idTerceroperfilUsuarioActual > 0 Then
            ' These plain assignments replace the filters built above, including the
            ' active-equipment clause. The client picker is preselected with the user's own party,
            ' so that user sees only that party's branches and equipment.
            bus_sucursal.a_str_filtros = "id_tercero=" & int_idTerceroperfilUsuarioActual
            bus_equipo.a_str_filtros = "id_tercero=" & int_idTerceroperfilUsuarioActual
            bus_tercero_cliente.a_str_filtros = "id=" & int_idTerceroperfilUsuarioActual

            bus_tercero_cliente.ValorSeleccionado = int_idTerceroperfilUsuarioActual

        End If

        ' Only departments marked recibeSolicitudes=1 are offered.
        bus_departamentoSolicitud.a_str_filtros = "recibeSolicitudes=1"
    End Sub

    ''' <summary>
    ''' The base class runs first, then one block per state restyles the controls. View gets the
    ''' _blo classes and no mandatory checks; search clears the form and shows range controls with
    ''' _bus classes; inserting prepares editing through s_controlesEdicion. After these blocks, the
    ''' subtype postback, the subtype-priority filter and the closing-date visibility are applied in
    ''' each state.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()

        ' Read-only view hides the range controls and drops the mandatory flags, so the locked
        ' form does not fail validation. The estados picker is disabled, and the document number
        ' and prefix use the highlighted label style.
        If a_enu_estadoFormulario = enu_estadoFormulario.view Then
            s_ocultarControlesBusqueda()
            s_quitarPropiedadesEdicion()

            'queda deshabilitado para no perder el filtro temporal del cliente selecionado
            bus_departamentoSolicitud.CssClass = "_blo"
            bus_medioSolicitud.CssClass = "_blo"
            bus_equipo.CssClass = "_blo"
            bus_sucursal.CssClass = "_blo"
            bus_zona.CssClass = "_blo"
            txt_cargo.CssClass = "txt_formulario_blo"
            txt_direccion.CssClass = "txt_formulario_blo"
            fec_fecha_fh.CssClass = "txt_fecha_blo"
            fec_fecha_fh.CssClassHora = "txt_hora_blo"
            fec_fechasugerida_ff.CssClass = "txt_fecha_blo"
            fec_fechaLimite_fh.CssClass = "txt_fecha_blo"
            fec_fechaLimite_fh.CssClassHora = "txt_hora_blo"
            txt_horometro.CssClass = "txt_formulario_blo"

            bus_UsuarioAsignado.CssClass = "_blo"
            fec_fechasugerida_ff.CssClassHora = "txt_hora_blo"

            txt_email.CssClass = "txt_formulario_blo"
            txt_fax.CssClass = "txt_formulario_blo"
            txt_telefono.CssClass = "txt_formulario_blo"
            txt_solicitante.CssClass = "txt_formulario_blo"
            txt_notas.CssClass = "txt_formulario_blo"
            fec_fechaCierre_ff.CssClass = "txt_fecha_blo"
            fec_fechaCierre_ff.CssClassHora = "txt_hora_blo"
            rbl_solucionTelefonica.CssClass = "rbl_blo"
            txt_documento_codigo.CssClass = "txt_formulario_blo"
            bus_subtipoDocumento.CssClass = "_blo"
            bus_tercero_cliente.CssClass = "_blo"
            bus_tercero_proveedor.CssClass = "_blo"
            bus_prioridadDocumento.CssClass = "_blo"
            bus_subtipoDocumento.a_bol_postBack = False
            bus_prioridadDocumento.a_bol_postBack = False
            bus_estados.CssClass = "_blo"
            bus_estados.a_bol_deshabilitar = True
            txt_documento_numero.CssClass = "lbl_docResaltado"
            txt_prefijo.CssClass = "lbl_docResaltado"

            lbl_separador.CssClass = "lbl_docResaltado"

            ' "&sol=1" is passed to the equipment picker here; s_bus_tercero and s_bus_sucursal
            ' also append it when they rebuild the picker parameters.
            bus_equipo.a_str_parametros = "&sol=1"
            tax_taxonomia.Visible = True
            tax_taxonomia.CssClass = "_blo"
            lbl_taxonomia.Visible = True
        End If

        ' Search first clears the fields, then shows the from/to controls that f_str_obtenerFiltro
        ' reads as upper bounds. The equipment filter is emptied and the picker rebound, so the
        ' active-equipment and party clauses from initialisation no longer limit the search. The
        ' hour meter and taxonomy are hidden because the filter does not read them.
        If a_enu_estadoFormulario = enu_estadoFormulario.search Then
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            s_quitarPropiedadesEdicion()
            bus_sucursal.a_bol_recursivoTodoelArbol = False
            bus_departamentoSolicitud.CssClass = "_bus"
            bus_medioSolicitud.CssClass = "_bus"
            bus_equipo.CssClass = "_bus"
            bus_sucursal.CssClass = "_bus"
            bus_zona.CssClass = "_bus"
            txt_cargo.CssClass = "txt_formulario_bus"
            bus_UsuarioAsignado.CssClass = "_bus"
            txt_direccion.CssClass = "txt_formulario_bus"
            fec_fecha_fh.CssClass = "txt_fecha_bus"
            fec_fecha_fh.CssClassHora = "txt_hora_bus"
            fec_fechasugerida_ff.CssClass = "txt_fecha_bus"
            fec_fechasugerida_ff.CssClassHora = "txt_hora_bus"
            fec_fechaLimite_fh.CssClass = "txt_fecha_bus"
            fec_fechaLimite_fh.CssClassHora = "txt_hora_bus"
            txt_email.CssClass = "txt_formulario_bus"
            txt_fax.CssClass = "txt_formulario_bus"
            txt_telefono.CssClass = "txt_formulario_bus"
            txt_solicitante.CssClass = "txt_formulario_bus"
            txt_notas.CssClass = "txt_formulario_bus"
            fec_fechaCierre_ff.CssClass = "txt_fecha_bus"
            fec_fechaCierre_ff.CssClassHora = "txt_hora_bus"
            rbl_solucionTelefonica.CssClass = "rbl_bus"
            txt_documento_codigo.CssClass = "txt_formulario_bus"
            bus_subtipoDocumento.CssClass = "_bus"
            bus_tercero_cliente.CssClass = "_bus"
            bus_tercero_proveedor.CssClass = "_bus"
            bus_prioridadDocumento.CssClass = "_bus"
            bus_prioridadDocumento.a_bol_postBack = False
            bus_subtipoDocumento.a_bol_postBack = False
            bus_estados.a_bol_deshabilitar = False


            bus_estados.CssClass = "_bus"
            txt_documento_numero.CssClass = "txt_entero_bus"
            txt_prefijo.CssClass = "txt_formulario_bus"
            lbl_separador.CssClass = "lbl"
            bus_equipo.a_str_parametros = "&sol=1"

            tax_taxonomia.CssClass = "_bus"
            tax_taxonomia.Visible = False
            lbl_taxonomia.Visible = False
            txt_horometro.Visible = False
            lbl_horometro.Visible = False

            bus_equipo.a_str_filtros = ""
            bus_equipo.s_enlazar()

        End If
        ' Inserting covers both a new record and an editable existing one. s_controlesEdicion sets
        ' defaults and mandatory rules first, then the range controls are hidden and normal styles
        ' applied. The estados picker stays disabled; a new record gets its initial state inside
        ' s_guardarFormulario.
        If a_enu_estadoFormulario = enu_estadoFormulario.inserting Then
            s_controlesEdicion()
            s_ocultarControlesBusqueda()
            bus_UsuarioAsignado.CssClass = ""

            bus_departamentoSolicitud.CssClass = ""
            bus_medioSolicitud.CssClass = ""
            bus_equipo.CssClass = ""
            bus_sucursal.CssClass = ""
            bus_zona.CssClass = ""
            txt_cargo.CssClass = "txt_formulario"
            txt_direccion.CssClass = "txt_formulario"
            fec_fecha_fh.CssClass = "txt_fecha"
            fec_fecha_fh.CssClassHora = "txt_hora"
            fec_fechasugerida_ff.CssClass = "txt_fecha"
            fec_fechasugerida_ff.CssClassHora = "txt_hora"
            fec_fechaLimite_fh.CssClass = "txt_fecha"
            fec_fechaLimite_fh.CssClassHora = "txt_hora"
            txt_email.CssClass = "txt_formulario"
            txt_fax.CssClass = "txt_formulario"
            txt_telefono.CssClass = "txt_formulario"
            txt_solicitante.CssClass = "txt_formulario"
            txt_notas.CssClass = "txt_formulario"
            fec_fechaCierre_ff.CssClass = "txt_fecha"
            fec_fechaCierre_ff.CssClassHora = "txt_hora"
            rbl_solucionTelefonica.CssClass = "rbl"
            txt_documento_codigo.CssClass = "txt_formulario"
            bus_subtipoDocumento.CssClass = ""
            bus_tercero_cliente.CssClass = ""
            bus_tercero_proveedor.CssClass = ""
            bus_prioridadDocumento.CssClass = ""
            bus_estados.CssClass = ""
            bus_estados.a_bol_deshabilitar = True

            txt_documento_numero.CssClass = "lbl_docResaltado"
            txt_prefijo.CssClass = "lbl_docResaltado"

            lbl_separador.CssClass = "lbl_docResaltado"

            tax_taxonomia.Visible = True
            tax_taxonomia.CssClass = ""
            lbl_taxonomia.Visible = True

            ' This replaces any earlier equipment filter, including the third-party restriction
            ' from s_inicializarControles, with a single clause that drops inactive equipment.
            bus_equipo.a_str_filtros = "equ_estadoEquipo_activo='True'" 'quitar equipos inactivos
            bus_equipo.s_enlazar()

        End If
        ' Each "return" and "false;" substring is removed from the subtype picker's client change
        ' script, so a handler ending in "return false;" no longer cancels the change, and the
        ' picker then posts back. This runs after the state blocks, so subtype postback ends up
        ' True in view and search as well.
        bus_subtipoDocumento.a_str_onClientDropChange = bus_subtipoDocumento.a_str_onClientDropChange.Replace("return", "").Replace("false;", "")
        bus_subtipoDocumento.a_bol_postBack = True
        ' Reapplies the subtype's priority restriction on each state change. Unlike the select
        ' handler there is no else branch, so when the subtype has no linked priorities, an
        ' earlier temporary filter stays on the priority picker.
        If bus_subtipoDocumento.ValorSeleccionado > 0 Then
            Dim prioridadSubtipo As DataTable = samm_datos.doc_prioridadSubtipoDocumento.f_dttdoc_prioridadSubtipoDocumentos("id_subtipoDocumento = " & bus_subtipoDocumento.ValorSeleccionado, , , website.samm_web.web.f_str_empresaActual)
            If prioridadSubtipo.Rows.Count > 0 Then
                bus_prioridadDocumento.a_str_filtroTemporal = " id in (" & Miscelanea.f_str_campoToComas(prioridadSubtipo, "id_prioridadDocumento") & " )"
            End If
            bus_prioridadDocumento.s_enlazar()
        End If
        s_esconderCampoFechaCierre()
    End Sub
    ''' <summary>
    ''' Prepares the form for editing. For a new record it either copies data from a source document
    ''' (src query value) or applies the role's subtype filter and the preferred default subtype,
    ''' then sets the request date to the configured date; an existing record keeps its stored date,
    ''' locked. It then marks the mandatory fields for validation group "form", rebinds the pickers
    ''' and loads the requester's name, position and email.
    ''' </summary>
    Sub s_controlesEdicion()

        ' The prefix comes from the subtype, so the box stays read-only while editing;
        ' s_mostrarControlesBusqueda makes it writable again for searching.
        txt_prefijo.ReadOnly = True

        If a_int_idRegistroSeleccionado = 0 Then
            If Request.QueryString("src") <> "" Then
                s_precargarInfo()
            Else
                'cargar la configuración de la aplicacion para que predetermine el tipo de documento.
                If samm_datos.seg_perfil_subtipoDocumento.f_dttseg_perfil_subtipoDocumentos("active = 1 and id_perfil = " & web.f_str_rolActual & " and  id_subtipoDocumento in (select id from doc_subtipoDocumento where id_tipoDocumento = " & TipoDocumento.Solicitud & ")", , , web.f_str_empresaActual).Rows.Count > 0 Then
                    ' Same role-based subtype rule as in s_inicializarControles, applied again
                    ' before the default subtype is chosen.
                    bus_subtipoDocumento.a_str_filtros = "id_tipoDocumento=" & TipoDocumento.Solicitud & " and id in (select id_subtipoDocumento from seg_perfil_subtipodocumento where id_perfil = " & web.f_str_rolActual & " and active = 1) "
                Else
                    bus_subtipoDocumento.a_str_filtros = "id_tipoDocumento=" & TipoDocumento.Solicitud
                End If
                'Asignar el primer tipo de documento de la tabla
                bus_subtipoDocumento.ValorSeleccionado = f_int_subtipoPredeterminado(TipoDocumento.Solicitud)

            End If

            bus_medioSolicitud.ValorSeleccionado = 1 'Asignar cualquier cosa para que llame el seleccionar
            fec_fecha_fh.FechaSeleccionada = web.f_dta_fechaConfigurada()
            fec_fecha_fh.a_bol_deshabilitar = False
            ' The related-documents control is bound with equipment id -1 until an equipment is
            ' chosen; s_bus_equipo then rebinds it with the real id.
            eqOts.a_ind_idEquipo = -1
            eqOts.s_enlazar()

        Else
            ' An existing record's request date cannot be changed.
            fec_fecha_fh.a_bol_deshabilitar = True

        End If

        bus_subtipoDocumento.a_str_clientIDTxtPrefijo = txt_prefijo.ClientID
        bus_subtipoDocumento.a_str_grupoValidacion = "form"
        bus_subtipoDocumento.a_bln_obligatorio = True
        bus_subtipoDocumento.s_enlazar()

        fec_fechaLimite_fh.a_str_grupoValidacion = "form"
        fec_fechaLimite_fh.a_bln_obligatorio = True
        fec_fechasugerida_ff.a_str_grupoValidacion = "form"
        fec_fechasugerida_ff.a_bln_obligatorio = True

        bus_medioSolicitud.a_str_grupoValidacion = "form"
        bus_medioSolicitud.a_bln_obligatorio = True
        bus_medioSolicitud.s_enlazar()

        bus_tercero_cliente.a_str_grupoValidacion = "form"
        bus_tercero_cliente.a_bln_obligatorio = True
        bus_sucursal.a_str_grupoValidacion = "form"
        bus_sucursal.a_bln_obligatorio = True
        bus_tercero_cliente.s_enlazar()
        bus_sucursal.s_enlazar()


        ' After the priority picker is bound, s_habilitarCalculoFechaLimite hands it the client
        ' ids of the date and hour boxes and decides whether it posts back.
        bus_prioridadDocumento.s_enlazar()
        s_habilitarCalculoFechaLimite()

        tax_taxonomia.a_str_grupoValidacion = "form"
        tax_taxonomia.a_bln_obligatorio = True
        tax_taxonomia.s_enlazar()

        'traer información del solicitante
        Dim str_domain = web.f_str_empresaActual("seg_usuario")
        ' The requester data depends on the record and the subtype, so this runs after the subtype
        ' was set above. A Nothing result or an empty table leaves the three fields as they are.
        Dim dtt_datosSolicitante As DataTable = samm_logica.Documento.f_str_cargarSolicitante(a_int_idRegistroSeleccionado, bus_subtipoDocumento.ValorSeleccionado, web.f_int_usuarioActual, str_domain)
        If Not dtt_datosSolicitante Is Nothing Then
            If dtt_datosSolicitante.Rows.Count > 0 Then
                txt_solicitante.Text = dtt_datosSolicitante.Rows(0).Item("nombre")
                txt_cargo.Text = dtt_datosSolicitante.Rows(0).Item("seg_cargo_cargo")
                txt_email.Text = dtt_datosSolicitante.Rows(0).Item("email")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns the form to an empty state. Pickers are cleared and dates set to the zero date,
    ''' which the closing-date and limit-date logic treat as empty. Texts are emptied, the
    ''' related-documents control is rebound with equipment -1, and the path and blocked-status
    ''' labels are blanked.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        bus_departamentoSolicitud.s_limpiar()
        bus_medioSolicitud.s_limpiar()
        bus_equipo.s_limpiar()
        bus_sucursal.s_limpiar()
        bus_zona.s_limpiar()
        bus_estados.s_limpiar()

        fec_fecha_fh.FechaSeleccionada = #12:00:00 AM#
        fec_fechasugerida_ff.FechaSeleccionada = #12:00:00 AM#
        fec_fechaLimite_fh.FechaSeleccionada = #12:00:00 AM#

        txt_email.Text = ""

        txt_fax.Text = ""
        txt_telefono.Text = ""
        txt_solicitante.Text = ""
        txt_cargo.Text = ""
        txt_direccion.Texto = ""
        txt_notas.Texto = ""
        fec_fechaCierre_ff.FechaSeleccionada = #12:00:00 AM#
        rbl_solucionTelefonica.SelectedValue = Nothing
        txt_documento_codigo.Text = ""
        bus_equipo.s_enlazar()
        lbl_horometro.Text = ""
        bus_subtipoDocumento.s_limpiar()
        bus_tercero_cliente.s_limpiar()
        bus_tercero_proveedor.s_limpiar()
        bus_prioridadDocumento.s_limpiar()
        txt_documento_numero.Text = ""
        txt_prefijo.Text = ""
        busContactos.ValorSeleccionado = ""
        bus_UsuarioAsignado.s_limpiar()
        eqOts.a_ind_idEquipo = -1
        eqOts.s_enlazar()
        bus_sucursal.a_bol_recursivoTodoelArbol = False
        lbl_patch.Text = ""
        lbl_clienteBloqueado.Text = ""
        lbl_sucursalBloqueado.Text = ""
        tax_taxonomia.s_limpiar()


    End Sub

    ''' <summary>
    ''' After the base focus call, focus moves to the subtype picker through its client id.
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()
        Me.SetFocus(bus_subtipoDocumento.a_str_clientID)
    End Sub

    ''' <summary>
    ''' Loads a stored record into the form; an id of 0 or less only resets the client filter. A
    ''' positive id loads the request and its base document, records the id and uid, and asks
    ''' whether the record may be edited. Editable records get picker ids and run the client, branch
    ''' and equipment cascades without refilling fields; read-only records show the stored auxiliary
    ''' texts. The method ends by choosing the form state and the document state shown.
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)

        '*************************************************************************************************
        'si el cliente esta bloqueado esconder en busqueda cliente
        Dim str_permitirServicioProspecto As String = samm_datos.gen_config.f_dttgen_configes("modulo = 'documentos' and config = 'PermitirServicioProspecto'", "eid", "id, config,valor", web.f_str_empresaActual).Rows(0).Item("valor").ToString()

        If str_permitirServicioProspecto <> "" And str_permitirServicioProspecto.Contains("False") Then
            bus_tercero_cliente.a_str_filtros = "esCliente=1"
        Else
            bus_tercero_cliente.a_str_filtros = "(esProspecto=1 or esCliente=1)"
        End If
        '*************************************************************************************************
        If p_int_idRegistro > 0 Then
            Dim objRegistro As New samm_datos.doc_documento_solicitud(p_int_idRegistro, web.f_int_usuarioActual)
            Dim objDocumento As New samm_datos.doc_documento(p_int_idRegistro, web.f_int_usuarioActual)

            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = objRegistro.f_str_getUid

            ' The uid and the table name "doc_documento.solicitud" decide editability. When
            ' editing is not allowed, f_str_enlazarAuxiliares runs on the record so its *_aux
            ' texts can be shown in place of ids.
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "doc_documento.solicitud")

            'guardar una copia del registro
            If Not m_bol_registroEditable Then objRegistro.f_str_enlazarAuxiliares()


            'enlazar los elementos
            If m_bol_registroEditable Then
                ' For editable records the id is set and any leftover auxiliary text is cleared,
                ' so the picker shows the live value rather than a stored label.
                bus_departamentoSolicitud.ValorSeleccionado = objRegistro.a_int_id_departamentoSolicitud
                bus_departamentoSolicitud.a_str_texto = ""
            Else
                bus_departamentoSolicitud.a_str_texto = objRegistro.a_str_departamentoSolicitud_aux
            End If

            If m_bol_registroEditable Then
                bus_medioSolicitud.ValorSeleccionado = objRegistro.a_int_id_medioSolicitud
                bus_medioSolicitud.a_str_texto = ""
            Else
                bus_medioSolicitud.a_str_texto = objRegistro.a_str_medioSolicitud_aux
            End If

            ' The cascade order matters. The client runs first and may auto-select a branch when
            ' the client has exactly one, and the record's branch then overwrites that choice.
            ' Only after that does s_bus_equipo run, so the equipment filter reflects the final
            ' client and branch. Passing False keeps the stored contact fields from being
            ' overwritten.
            If m_bol_registroEditable Then
                bus_tercero_cliente.ValorSeleccionado = objRegistro.a_int_id_tercero_cliente
                bus_tercero_cliente.a_str_texto = ""
                s_bus_tercero(False)
            Else
                bus_tercero_cliente.a_str_texto = objRegistro.a_str_tercero_cliente_aux
            End If

            If m_bol_registroEditable Then
                bus_sucursal.ValorSeleccionado = objRegistro.a_int_id_sucursal
                bus_sucursal.a_str_texto = ""
                s_bus_sucursal(False)
            Else
                bus_sucursal.a_str_texto = objRegistro.a_str_sucursal_aux
            End If
            'Mensaje si la sucursal esta bloqueado
            Dim obj_sucursal = New samm_datos.ter_sucursal(objRegistro.a_int_id_sucursal, web.f_int_usuarioActual)
            ' The blocked-branch message uses the branch stored on the record whether or not it is
            ' editable; a state id above 1 shows the label with the state's name appended.
            If obj_sucursal.a_int_id_estadoTercero > 1 Then
                lbl_sucursalBloqueado.Visible = True

                lbl_sucursalBloqueado.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "sucursalBloqueado") & New samm_datos.ter_estadoTercero(obj_sucursal.a_int_id_estadoTercero).a_str_estadoTercero

            Else
                lbl_sucursalBloqueado.Visible = False
            End If

            If m_bol_registroEditable Then
                bus_UsuarioAsignado.ValorSeleccionado = objRegistro.a_int_id_usuario_asignado
                bus_UsuarioAsignado.a_str_texto = ""
            Else
                bus_UsuarioAsignado.a_str_texto = objRegistro.a_str_usuario_asignado_aux
            End If
            If m_bol_registroEditable Then
                bus_equipo.ValorSeleccionado = objRegistro.a_int_id_equipo
                bus_equipo.a_str_texto = ""
                s_bus_equipo(False)
            Else
                bus_equipo.a_str_texto = objRegistro.a_str_equipo_aux
            End If

            If m_bol_registroEditable Then
                bus_zona.ValorSeleccionado = objRegistro.a_int_id_zona
                bus_zona.a_str_texto = ""
            Else
                bus_zona.a_str_texto = objRegistro.a_str_zona_aux
            End If

            ' The position box is editable only while it is empty; a stored position is locked.
            txt_cargo.Text = objRegistro.a_str_cargo
            If txt_cargo.Text = "" Then
                txt_cargo.Enabled = True
            Else
                txt_cargo.Enabled = False
            End If

            txt_direccion.Texto = objRegistro.a_str_direccion
            fec_fecha_fh.FechaSeleccionada = objRegistro.a_dat_fecha_fh
            fec_fechasugerida_ff.FechaSeleccionada = objRegistro.a_dat_fechaSugerida_fh

            fec_fechaLimite_fh.FechaSeleccionada = objRegistro.a_dat_fechaLimite_fh
            txt_email.Text = objRegistro.a_str_email
            txt_fax.Text = objRegistro.a_str_fax
            txt_telefono.Text = objRegistro.a_str_telefono
            txt_solicitante.Text = objRegistro.a_str_solicitante
            txt_notas.Texto = objRegistro.a_str_motivoServicio


            ' Dates are copied as stored, including the 1900-01-01 or zero markers that
            ' s_esconderCampoFechaCierre uses to hide the closing date.
            fec_fechaCierre_ff.FechaSeleccionada = objRegistro.a_dat_fechaCierre_ff

            tax_taxonomia.a_int_idObjeto = p_int_idRegistro

            ' The radio list uses "1" and "0" for the stored Boolean; s_guardarFormulario reads
            ' the selected value back as a Boolean.
            If objRegistro.a_bol_solucionTelefonica Then
                rbl_solucionTelefonica.SelectedValue = 1
            Else
                rbl_solucionTelefonica.SelectedValue = 0
            End If

            txt_documento_codigo.Text = objRegistro.a_str_documento_codigo

            ' The prefix box is filled through the hosting FormularioDocumento from the stored
            ' subtype, with both flags passed as True, whereas the subtype select handler passes
            ' False.
            If m_bol_registroEditable Then
                bus_subtipoDocumento.ValorSeleccionado = objRegistro.a_int_id_subtipoDocumento
                CType(Me.Page, FormularioDocumento).s_setPrefijo(bus_subtipoDocumento, txt_prefijo, True, True)
                bus_subtipoDocumento.a_str_texto = ""
            Else
                bus_subtipoDocumento.a_str_texto = objRegistro.a_str_subtipoDocumento_aux
            End If

            If m_bol_registroEditable Then
                bus_tercero_proveedor.ValorSeleccionado = objRegistro.a_int_id_tercero_proveedor
                bus_tercero_proveedor.a_str_texto = ""
            Else
                bus_tercero_proveedor.a_str_texto = objRegistro.a_str_tercero_proveedor_aux
            End If

            If m_bol_registroEditable Then
                bus_prioridadDocumento.ValorSeleccionado = objRegistro.a_int_id_prioridadDocumento
                bus_prioridadDocumento.a_str_texto = ""
            Else
                bus_prioridadDocumento.a_str_texto = objRegistro.a_str_prioridadDocumento_aux
            End If

            txt_documento_numero.Text = objRegistro.a_int_documento_numero
            txt_prefijo.Text = objRegistro.a_str_prefijo


            ' Only active contact links of the base document are loaded, joined into the picker's
            ' comma-separated value.
            busContactos.ValorSeleccionado = Miscelanea.f_str_campoToComas(samm_datos.doc_documento_contacto.f_dttdoc_documento_contactos("active=1 and id_documento=" & objDocumento.a_int_id, , "id_contacto", website.samm_web.web.f_str_empresaActual("doc_documento")), "id_contacto")


            ' a_int_idRegistroSeleccionado already holds the positive id here, so the outcome
            ' rests on a_bln_puedeEditar. With that permission the record opens in inserting
            ' state, the state the save button handles; without it, or when the record is not
            ' editable, the form opens read-only.
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = enu_estadoFormulario.inserting
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = enu_estadoFormulario.inserting
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.view
                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.view
            End If

            ' The document's current state is shown in the estados picker after the form state has
            ' been chosen.
            bus_estados.ValorSeleccionado = objDocumento.a_int_id_estadoTipoDocumento
        End If

    End Sub
    ''' <summary>
    ''' Builds the record from the form and stores it. Each step runs only while str_resultado is
    ''' still empty: request-date and hour-meter checks (which can stop early with a message), field
    ''' copying, insert with flow validation or update, then taxonomy, equipment traceability and
    ''' contacts. On success the record id is adopted, controls are restyled, the links are shown
    ''' and the save button is disabled.
    ''' </summary>
    Public Sub s_guardarFormulario()
        Dim str_resultado As String = ""
        Dim bol_actualizarHorometro As Boolean = False

        lbl_mensaje.Text = ""

        'crear un nuevo objeto
        Dim objRegistro As New samm_datos.doc_documento_solicitud(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        ' Kept so that after saving, a change of equipment can be written to the traceability
        ' history.
        Dim int_equipoOriginal As Integer = objRegistro.a_int_id_equipo 'guardar el equipo original
        'asignar valores
        If bus_departamentoSolicitud.ValorSeleccionado <> -1 Then
            ' A picker value of -1 means nothing chosen, and the record's current value is then
            ' kept. Hidden fields that s_ocultarSeleccionados moved from -1 to 0 are therefore
            ' written as 0.
            objRegistro.a_int_id_departamentoSolicitud = bus_departamentoSolicitud.ValorSeleccionado
        End If
        If bus_medioSolicitud.ValorSeleccionado <> -1 Then
            objRegistro.a_int_id_medioSolicitud = bus_medioSolicitud.ValorSeleccionado
        End If
        If bus_sucursal.ValorSeleccionado <> -1 Then
            objRegistro.a_int_id_sucursal = bus_sucursal.ValorSeleccionado
        End If
        If bus_zona.ValorSeleccionado <> -1 Then
            objRegistro.a_int_id_zona = bus_zona.ValorSeleccionado
        End If

        If bus_UsuarioAsignado.ValorSeleccionado <> -1 Then
            objRegistro.a_int_id_usuario_asignado = bus_UsuarioAsignado.ValorSeleccionado
        End If

        ' A request date later than the current time stops the save with the invalid-date message
        ' before anything is written; an empty date box stores the current time.
        If fec_fecha_fh.Texto <> "" Then
            If fec_fecha_fh.FechaSeleccionada <= Now() Then
                objRegistro.a_dat_fecha_fh = fec_fecha_fh.FechaSeleccionada
                lbl_mensaje.Text = ""
            Else
                lbl_mensaje.Text = Resources.res_mensajes.fechaInvalida
                Return
            End If

        Else
            objRegistro.a_dat_fecha_fh = Now()
        End If


        'Traer los parametros de config y asignar valores a label y comparar con la enumeracion
        Dim dttgen_configes As DataTable = samm_datos.gen_config.f_dttgen_configes("modulo = 'param' and eid=" & web.f_str_empresaActual & "", "eid", "config, valor, descripcion", web.f_str_empresaActual)
        ' Same CamposSolicitud scan as s_bus_equipo. When the list holds 12 and an equipment is
        ' chosen, the equipment id is assigned early and the hour-meter reading is checked. A
        ' visible but empty reading stops the save with the empty-reading message. A reading
        ' rejected by Equipo.f_str_horometroValido for that equipment and date stops it with the
        ' invalid-reading message.
        For Each Row As DataRow In dttgen_configes.Rows
            Dim str_camposObligatorios As String = Row("valor")
            Dim descripcion As String = Row("descripcion")

            If Row("config") = "CamposSolicitud" Then
                Dim arr_vectorCamposObligatorios As String() = str_camposObligatorios.Split(",")
                For Each item In arr_vectorCamposObligatorios
                    If item = 12 AndAlso bus_equipo.ValorSeleccionado <> -1 Then 'Es el horómetro
                        objRegistro.a_int_id_equipo = bus_equipo.ValorSeleccionado
                        Dim equ_equipo As New samm_datos.equ_equipo(bus_equipo.ValorSeleccionado, web.f_int_usuarioActual)
                        If txt_horometro.Visible Then
                            If txt_horometro.Text.Equals("") Then
                                str_resultado = Resources.res_mensajes.horometroVacio
                                lbl_mensaje.Text = Resources.res_mensajes.errorGuardar & ": " & str_resultado
                                Exit Sub
                            End If
                        End If
                        Dim idequipo = objRegistro.a_int_id_equipo
                        If (str_resultado = "" AndAlso Equipo.f_bol_manejaHorometro(equ_equipo.a_int_id_catalogo_equipo)) Then
                            ' For a reading that passes, a traceability object is filled and
                            ' bol_actualizarHorometro is set. The flag makes the update branch
                            ' below call Equipo.f_str_actualizarHorometro once the record is
                            ' stored.
                            If (str_resultado = "" AndAlso Equipo.f_bol_manejaHorometro(equ_equipo.a_int_id_catalogo_equipo) AndAlso Equipo.f_str_horometroValido(txt_horometro.Text, idequipo, fec_fecha_fh.FechaSeleccionada).Equals("")) Then
                                Dim trazabilidad As New samm_datos.equ_trazabilidad(web.f_int_usuarioActual)
                                trazabilidad.a_int_id_documento = objRegistro.a_int_id
                                trazabilidad.a_int_id_reporteTecnico = objRegistro.a_int_id
                                trazabilidad.a_dbl_horometro = txt_horometro.Text
                                trazabilidad.a_int_id_equipo = equ_equipo.a_int_id_equipo
                                trazabilidad.a_int_id_estadoEquipo = equ_equipo.a_int_id_estadoEquipo
                                trazabilidad.a_int_id_tipoTrazabilidad = samm_datos.equ_trazabilidad.enu_tipoTrazabilidades.ActualizarHorometro
                                trazabilidad.a_int_id_tercero = equ_equipo.a_int_id_tercero
                                trazabilidad.a_int_id_sucursal = equ_equipo.a_int_id_sucursal
                                trazabilidad.a_dat_fecha_ff = fec_fecha_fh.FechaSeleccionada
                                a_str_uid = objRegistro.f_str_getUid
                                bol_actualizarHorometro = True
                            Else
                                lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "horometroInvalido")
                                Exit Sub
                            End If
                        End If
                    End If
                Next
            End If
        Next
        ' Three assignments set the limit date, and the last one that applies wins. First a date
        ' computed from priority when the limit box is hidden and a request date was entered, then
        ' a date computed whenever the priority picker is visible, and finally the user's own
        ' limit date whenever the limit box has text. For example, with a priority chosen and the
        ' limit box filled, the typed date is stored.
        If Me.fec_fecha_fh.Texto <> "" And bus_prioridadDocumento.ValorSeleccionado <> -1 And Me.fec_fechaLimite_fh.Visible = False Then
            objRegistro.a_dat_fechaLimite_fh = Documento.f_dat_fechaLimite(bus_prioridadDocumento.ValorSeleccionado, IIf(fec_fecha_fh.FechaSeleccionada <> #1/1/1900# And fec_fecha_fh.FechaSeleccionada <> #12:00:00 AM#, fec_fecha_fh.FechaSeleccionada, Now()), New samm_datos.equ_equipo(bus_equipo.ValorSeleccionado))
        End If
        If bus_prioridadDocumento.Visible = True Then
            objRegistro.a_dat_fechaLimite_fh = Documento.f_dat_fechaLimite(bus_prioridadDocumento.ValorSeleccionado, IIf(fec_fecha_fh.FechaSeleccionada <> #1/1/1900# And fec_fecha_fh.FechaSeleccionada <> #12:00:00 AM#, fec_fecha_fh.FechaSeleccionada, Now()), New samm_datos.equ_equipo(bus_equipo.ValorSeleccionado))
        End If
        If fec_fechaLimite_fh.Texto <> "" Then
            objRegistro.a_dat_fechaLimite_fh = fec_fechaLimite_fh.FechaSeleccionada
        End If
        If fec_fechasugerida_ff.Texto <> "" Then
            objRegistro.a_dat_fechaSugerida_fh = fec_fechasugerida_ff.FechaSeleccionada
        End If


        objRegistro.a_str_email = txt_email.Text

        objRegistro.a_str_fax = txt_fax.Text

        objRegistro.a_str_telefono = txt_telefono.Text

        objRegistro.a_str_solicitante = txt_solicitante.Text

        ' The reason text is copied into three properties, the motive and both document texts, so
        ' they stay identical.
        objRegistro.a_str_motivoServicio = txt_notas.Texto
        objRegistro.a_str_documento = txt_notas.Texto
        objRegistro.a_str_documento_solicitud = txt_notas.Texto

        objRegistro.a_str_cargo = txt_cargo.Text

        objRegistro.a_str_direccion = txt_direccion.Texto

        ' Closing date and phone-solution flag are stored only for existing records; a new record
        ' gets 1900-01-01 and False whatever the form shows. A zero closing date also maps to
        ' 1900-01-01.
        If fec_fechaCierre_ff.FechaSeleccionada <> #12:00:00 AM# And a_int_idRegistroSeleccionado > 0 Then
            objRegistro.a_dat_fechaCierre_ff = fec_fechaCierre_ff.FechaSeleccionada
        Else
            objRegistro.a_dat_fechaCierre_ff = #1/1/1900#
        End If
        If (rbl_solucionTelefonica.SelectedValue <> Nothing AndAlso rbl_solucionTelefonica.SelectedValue <> "") And a_int_idRegistroSeleccionado > 0 Then
            objRegistro.a_bol_solucionTelefonica = rbl_solucionTelefonica.SelectedValue
        Else
            objRegistro.a_bol_solucionTelefonica = False
        End If

        objRegistro.a_str_documento_codigo = txt_documento_codigo.Text

        If bus_subtipoDocumento.ValorSeleccionado <> -1 Then
            objRegistro.a_int_id_subtipoDocumento = bus_subtipoDocumento.ValorSeleccionado
        End If
        If bus_tercero_cliente.ValorSeleccionado <> -1 Then
            objRegistro.a_int_id_tercero_cliente = bus_tercero_cliente.ValorSeleccionado
        End If

        If bus_tercero_proveedor.ValorSeleccionado <> -1 Then
            objRegistro.a_int_id_tercero_proveedor = bus_tercero_proveedor.ValorSeleccionado
        End If

        If bus_prioridadDocumento.ValorSeleccionado <> -1 Then
            objRegistro.a_int_id_prioridadDocumento = bus_prioridadDocumento.ValorSeleccionado
        End If

        If txt_documento_numero.Text <> "" Then
            objRegistro.a_int_documento_numero = txt_documento_numero.Text
        End If
        ' The prefix is read again from the selected subtype rather than from the box, and the box
        ' is updated to match.
        objRegistro.a_str_prefijo = New samm_datos.doc_subtipoDocumento(bus_subtipoDocumento.ValorSeleccionado).a_str_prefijo
        txt_prefijo.Text = objRegistro.a_str_prefijo

        objRegistro.a_int_id_moneda = 1

        'validaciones
        If a_int_idRegistroSeleccionado = 0 Then
            'validar que el subtipoDocumento tenga estadoInicial

            If Request.QueryString("src") <> "" Then
                ' For a record created from another document, the src query value becomes the base
                ' document id, whose subtype and state feed the flow check below.
                objRegistro.a_int_id_documento = Request.QueryString("src")
            End If

            ' A new record starts in the initial state defined for its subtype.
            objRegistro.a_int_id_estadoTipoDocumento = samm_logica.Documento.f_int_estadoInicial(objRegistro.a_int_id_subtipoDocumento, web.f_str_empresaActual("doc_estadotipodocumento"))

            'validar que el estado del documento base permita crear flujo
            Dim int_idDocumentoBase As Integer = objRegistro.a_int_id_documento
            Dim objDtoBase As New samm_datos.doc_documento(int_idDocumentoBase, web.f_int_usuarioActual)
            ' The flow check compares the base document's subtype and state with the new subtype.
            ' A result of -1 rejects creation with the flow error; any other result goes on to
            ' insert.
            Select Case Documento.f_int_validaReplicarItemsEnFlujoDocumento(objDtoBase.a_int_id_subtipoDocumento, objDtoBase.a_int_id_estadoTipoDocumento, objRegistro.a_int_id_subtipoDocumento, web.f_str_empresaActual("doc_flujoDocumento"))
                Case Is <> -1
                    If bus_equipo.ValorSeleccionado <> -1 Then
                        objRegistro.a_int_id_equipo = bus_equipo.ValorSeleccionado
                    End If
                    ' The insert runs with the licence and company. On success,
                    ' f_str_accionesAlCrearDocumento returns the document number through its ByRef
                    ' argument and the number box shows it; the hour-meter reading is then written
                    ' for equipment whose catalogue handles it.
                    str_resultado = objRegistro.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual)
                    If str_resultado = "" Then
                        Dim int_numeroDocumento As Integer
                        str_resultado = FormularioDocumento.f_str_accionesAlCrearDocumento(a_int_idRegistroDuplicar, objRegistro.a_int_id, int_numeroDocumento)
                        txt_documento_numero.Text = int_numeroDocumento
                        'Traer los parametros de config y asignar valores a label y comparar con la enumeracion
                        For Each Row As DataRow In dttgen_configes.Rows
                            Dim str_camposObligatorios As String = Row("valor")
                            Dim descripcion As String = Row("descripcion")

                            If Row("config") = "CamposSolicitud" Then
                                Dim arr_vectorCamposObligatorios As String() = str_camposObligatorios.Split(",")
                                For Each item In arr_vectorCamposObligatorios
                                    If item = 12 Then 'Hacer visible horómetro e ingresar información a la trazabilidad
                                        Dim equ_equipo As New samm_datos.equ_equipo(bus_equipo.ValorSeleccionado, web.f_int_usuarioActual)
                                        If txt_horometro.Visible Then
                                            If txt_horometro.Text.Equals("") Then
                                                str_resultado = Resources.res_mensajes.horometroVacio
                                                lbl_mensaje.Text = Resources.res_mensajes.errorGuardar & ": " & str_resultado
                                                Exit Sub
                                            End If
                                        End If
                                        If Equipo.f_bol_manejaHorometro(equ_equipo.a_int_id_catalogo_equipo) Then
                                            ' The reading is parsed with the current culture and
                                            ' linked to the new record's id. The returned text
                                            ' goes to lbl_mensaje, where a later save error would
                                            ' replace it.
                                            lbl_mensaje.Text = Equipo.f_str_actualizarHorometro(objRegistro.a_int_id_equipo, 0, Double.Parse(txt_horometro.Text), objRegistro.a_dat_fecha_fh, web.f_int_usuarioActual, objRegistro.a_int_id)
                                        End If
                                    End If
                                Next
                            End If
                        Next


                    End If
                Case Else
                    str_resultado = Resources.res_mensajes.errorFlujoDocumento
            End Select
        Else
            'actualizar
            str_resultado = objRegistro.f_strActualizar()
            ' For an existing record, the reading validated earlier is written only after the
            ' update succeeded.
            If str_resultado = "" AndAlso bol_actualizarHorometro Then
                lbl_mensaje.Text = Equipo.f_str_actualizarHorometro(objRegistro.a_int_id_equipo, 0, Double.Parse(txt_horometro.Text), objRegistro.a_dat_fecha_fh, web.f_int_usuarioActual, objRegistro.a_int_id)
            End If

        End If

        ' Taxonomy is saved only while its row is visible, which depends on the OT parameter read
        ' in s_inicializarControles.
        If str_resultado = "" And tr_taxonomia.Visible Then
            str_resultado = CType(New samm_logica.Taxonomia, samm_logica.Taxonomia).f_str_guardarTaxonomia(tax_taxonomia.a_str_idRegistroSeleccionadoTaxonomia, "doc_documento.solicitud", objRegistro.a_int_id, web.f_int_usuarioActual, web.f_str_licencia(True), web.f_str_empresaActual)
        End If
        ' If the equipment differs from the value loaded at the start, this document's
        ' traceability is updated with the new equipment and branch.
        If int_equipoOriginal <> objRegistro.a_int_id_equipo And str_resultado = "" Then
            str_resultado = Equipo.f_str_actualizarTrazabilidadDocumento(objRegistro.a_int_id, objRegistro.a_int_id_equipo, objRegistro.a_int_id_sucursal, web.f_str_empresaActual("equ_trazabilidad"), web.f_str_licencia(True), web.f_int_usuarioActual)
        End If

        ' Contact links are written from the picker's comma list through
        ' f_str_actualizarXdocumento. With no contacts selected this step is skipped and existing
        ' links are not touched here.
        If str_resultado = "" And busContactos.ValorSeleccionado <> "" Then
            Dim dtoDocumento_Contacto As New samm_datos.doc_documento_contacto(web.f_int_usuarioActual)
            str_resultado = dtoDocumento_Contacto.f_str_actualizarXdocumento(Miscelanea.f_intV_crearLista(busContactos.ValorSeleccionado), objRegistro.a_int_id, web.f_str_empresaActual("doc_documento"), web.f_str_licencia(True))
        End If


        ' Any error from the chain is shown with the errorGuardar prefix, replacing an earlier
        ' hour-meter message in lbl_mensaje.
        If str_resultado <> "" Then
            lbl_mensaje.Text = Resources.res_mensajes.errorGuardar & ": " & str_resultado
        Else
            ' A new record moves a_int_idRegistroSeleccionado from 0 to the new id, and the
            ' controls are restyled for it; an update keeps the id and skips the restyle.
            If a_int_idRegistroSeleccionado <> objRegistro.a_int_id Then
                a_int_idRegistroSeleccionado = objRegistro.a_int_id
                s_cambiarEstadoControles()
            End If
        End If

        'mostrar el estado de salvado
        If str_resultado = "" Then
            'mostrar los controles de edición al final del formulario
            s_mostrarLinks(objRegistro.a_int_id)
            'Deshabilitar botón guardar
            imbGuardar.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Builds the WHERE text for the grid, starting from "1=1" so each clause can be appended with
    ''' " and". Pickers add equality clauses when not -1, text boxes add LIKE '%...%' clauses with
    ''' single quotes doubled, and dates add ranges. For example, department 4 and telefono a'b give
    ''' "1=1 and [id_departamentoSolicitud] =4 and [telefono] like '%a''b%'".
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim str_filtro As String = "1=1"

        'buscar _departamentoSolicitud
        If bus_departamentoSolicitud.ValorSeleccionado <> -1 Then
            str_filtro = str_filtro & " and [id_departamentoSolicitud] =" & bus_departamentoSolicitud.ValorSeleccionado
        End If

        'buscar _medioSolicitud
        If bus_medioSolicitud.ValorSeleccionado <> -1 Then
            str_filtro = str_filtro & " and [id_medioSolicitud] =" & bus_medioSolicitud.ValorSeleccionado
        End If

        'buscar _equipo
        If bus_equipo.ValorSeleccionado <> -1 Then
            str_filtro = str_filtro & " and [id_equipo] =" & bus_equipo.ValorSeleccionado
        End If

        'buscar _sucursal
        If bus_sucursal.ValorSeleccionado <> -1 Then
            str_filtro = str_filtro & " and [id_sucursal] =" & bus_sucursal.ValorSeleccionado
        End If

        'buscar _zona
        If bus_zona.ValorSeleccionado <> -1 Then
            str_filtro = str_filtro & " and [id_zona] =" & bus_zona.ValorSeleccionado
        End If


        'buscar fecha_fh
        If fec_fecha_fh.Texto <> "" Then
            ' The main date box gives the lower bound and the matching _bus box the upper bound.
            ' Dates are written as dd/MM/yyyy and converted with style 103, the day/month/year
            ' style, so SQL Server reads them the same way whatever its language setting.
            str_filtro = str_filtro & " and [doc_documento_solicitud_fecha_fh] >= convert(smalldatetime, '" & Format(fec_fecha_fh.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If

        'buscar fecha_fh
        If fec_fecha_fh_bus.Texto <> "" Then
            str_filtro = str_filtro & " and [doc_documento_solicitud_fecha_fh] <= convert(smalldatetime, '" & Format(fec_fecha_fh_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If

        'buscar fechasugerida_ff
        If fec_fechasugerida_ff.Texto <> "" Then
            str_filtro = str_filtro & " and [doc_documento_solicitud_fechasugerida_fh] >= convert(smalldatetime, '" & Format(fec_fechasugerida_ff.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If

        'buscar fechasugerida_ff
        If fec_fechasugerida_ff_bus.Texto <> "" Then
            str_filtro = str_filtro & " and [doc_documento_solicitud_fechasugerida_fh] <= convert(smalldatetime, '" & Format(fec_fechasugerida_ff_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If

        'buscar fechaLimite_fh
        If fec_fechaLimite_fh.Texto <> "" Then
            str_filtro = str_filtro & " and [doc_documento_solicitud_fechaLimite_fh] >= convert(smalldatetime, '" & Format(fec_fechaLimite_fh.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If

        'buscar fechaLimite_fh
        If fec_fechaLimite_fh_bus.Texto <> "" Then
            str_filtro = str_filtro & " and [doc_documento_solicitud_fechaLimite_fh] <= convert(smalldatetime, '" & Format(fec_fechaLimite_fh_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If

        'buscar _email
        If txt_email.Text <> "" Then
            str_filtro = str_filtro & " and [email] like '%" & txt_email.Text.Replace("'", "''") & "%'"
        End If

        'buscar _cargo
        If txt_cargo.Text <> "" Then
            str_filtro = str_filtro & " and [cargo] like '%" & txt_cargo.Text.Replace("'", "''") & "%'"
        End If
        'buscar direccion
        If txt_direccion.Texto <> "" Then
            str_filtro = str_filtro & " and [direccion] like '%" & txt_direccion.Texto.Replace("'", "''") & "%'"
        End If

        'buscar _fax
        If txt_fax.Text <> "" Then
            str_filtro = str_filtro & " and [fax] like '%" & txt_fax.Text.Replace("'", "''") & "%'"
        End If

        'buscar _telefono
        If txt_telefono.Text <> "" Then
            str_filtro = str_filtro & " and [telefono] like '%" & txt_telefono.Text.Replace("'", "''") & "%'"
        End If

        'buscar _solicitante
        If txt_solicitante.Text <> "" Then
            str_filtro = str_filtro & " and [solicitante] like '%" & txt_solicitante.Text.Replace("'", "''") & "%'"
        End If


        'buscar _motivoServicio
        If txt_notas.Texto <> "" Then
            str_filtro = str_filtro & " and [motivoservicio] like '%" & txt_notas.Texto.Replace("'", "''") & "%'"
        End If
        'buscar fechaCierre_ff
        If fec_fechaCierre_ff.Texto <> "" Then
            str_filtro = str_filtro & " and [doc_documento_solicitud_fechaCierre_ff] >= convert(smalldatetime, '" & Format(fec_fechaCierre_ff.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If

        'buscar fechaCierre_ff
        If fec_fechaCierre_ff_bus.Texto <> "" Then
            str_filtro = str_filtro & " and [doc_documento_solicitud_fechaCierre_ff] <= convert(smalldatetime, '" & Format(fec_fechaCierre_ff_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If

        'buscar _solucionTelefonica
        If rbl_solucionTelefonica.SelectedValue <> "" Then
            ' The radio value "1" or "0" is inserted as a number.
            str_filtro = str_filtro & " and [solucionTelefonica] = " & rbl_solucionTelefonica.SelectedValue
        End If

        'buscar _documento_codigo
        If txt_documento_codigo.Text <> "" Then
            str_filtro = str_filtro & " and [doc_documento_solicitud_documento_codigo] like '%" & txt_documento_codigo.Text.Replace("'", "''") & "%'"
        End If


        'buscar _id_subtipoDocumento
        If bus_subtipoDocumento.ValorSeleccionado <> -1 Then
            str_filtro = str_filtro & " and [doc_documento_solicitud_id_subtipoDocumento] =" & bus_subtipoDocumento.ValorSeleccionado
        End If

        'buscar _id_tercero_cliente
        If bus_tercero_cliente.ValorSeleccionado <> -1 Then
            str_filtro = str_filtro & " and [doc_documento_solicitud_id_tercero_cliente] =" & bus_tercero_cliente.ValorSeleccionado
        End If

        'buscar _id_tercero_proveedor
        If bus_tercero_proveedor.ValorSeleccionado <> -1 Then
            str_filtro = str_filtro & " and [doc_documento_solicitud_id_tercero_proveedor] =" & bus_tercero_proveedor.ValorSeleccionado
        End If

        'buscar _id_prioridadDocumento
        If bus_prioridadDocumento.ValorSeleccionado <> -1 Then
            str_filtro = str_filtro & " and [doc_documento_solicitud_id_prioridadDocumento] =" & bus_prioridadDocumento.ValorSeleccionado
        End If

        'buscar _estadoTipoDocumento
        If bus_estados.ValorSeleccionado > 0 Then
            ' Unlike the other pickers, estados is tested with > 0, so an estados value of 0 also
            ' adds no clause.
            str_filtro = str_filtro & " and [doc_documento_solicitud_id_estadoTipoDocumento] =" & bus_estados.ValorSeleccionado
        End If

        'buscar _documento_numero
        If txt_documento_numero.Text <> "" Then
            ' Val reads the leading digits, so "12abc" gives 12 and text with no leading number
            ' gives 0. The main number box is the lower bound and txt_documento_numero_bus the
            ' upper bound.
            str_filtro = str_filtro & " and [doc_documento_solicitud_documento_numero] >= " & Val(txt_documento_numero.Text)
        End If

        If txt_documento_numero_bus.Text <> "" Then
            str_filtro = str_filtro & " and [doc_documento_solicitud_documento_numero] <= " & Val(txt_documento_numero_bus.Text)
        End If

        'buscar prefijo
        If Me.txt_prefijo.Text <> "" Then
            ' In search the prefix box is writable, so a partial prefix matches through LIKE.
            str_filtro = str_filtro & " and [doc_documento_solicitud_prefijo] like '%" & txt_prefijo.Text.Replace("'", "''") & "%'"
        End If

        'buscar usuario asignado
        If bus_UsuarioAsignado.ValorSeleccionado <> -1 Then
            str_filtro = str_filtro & " and [doc_documento_solicitud_id_usuario_asignado] =" & bus_UsuarioAsignado.ValorSeleccionado
        End If

        Return str_filtro
    End Function
    ''' <summary>
    ''' Assigns help texts from res_campoAyuda. Pickers and date controls take them through their
    ''' balloon property; plain text boxes get client handlers that show the balloon on click or
    ''' focus and hide tbl_bocadillo on blur or keypress.
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        bus_departamentoSolicitud.textoBocadillo = Resources.res_campoAyuda.doc_documento_solicitud_id_departamentosolicitud
        bus_medioSolicitud.textoBocadillo = Resources.res_campoAyuda.doc_documento_solicitud_id_mediosolicitud
        bus_equipo.textoBocadillo = Resources.res_campoAyuda.doc_documento_solicitud_id_equipo
        bus_sucursal.textoBocadillo = Resources.res_campoAyuda.doc_documento_solicitud_id_sucursal
        bus_zona.textoBocadillo = Resources.res_campoAyuda.doc_documento_solicitud_id_zona
        fec_fecha_fh.TextoBocadillo = Resources.res_campoAyuda.doc_documento_fecha_fh
        fec_fechasugerida_ff.TextoBocadillo = Resources.res_campoAyuda.doc_documento_fechasugerida_fh
        ' The help text is placed inside a single-quoted script string, so it must not contain an
        ' unescaped single quote.
        txt_email.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_solicitud_email & "')"
        txt_email.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_solicitud_email & "')"
        txt_email.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_email.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_fax.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_solicitud_fax & "')"
        txt_fax.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_solicitud_fax & "')"
        txt_fax.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_fax.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_telefono.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_solicitud_telefono & "')"
        txt_telefono.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_solicitud_telefono & "')"
        txt_telefono.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_telefono.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_solicitante.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_solicitud_solicitante & "')"
        txt_solicitante.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_solicitud_solicitante & "')"
        txt_solicitante.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_solicitante.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_notas.TextoBocadillo = Resources.res_campoAyuda.doc_documento_solicitud_motivoservicio
        fec_fechaCierre_ff.TextoBocadillo = Resources.res_campoAyuda.doc_documento_fechacierre_ff
        rbl_solucionTelefonica.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_solicitud_soluciontelefonica & "')"
        rbl_solucionTelefonica.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_solicitud_soluciontelefonica & "')"
        ' While the pointer is over the radio list, document.onmousedown is set to null, and
        ' ocultar_bocadillo is restored when the pointer leaves, so clicking an option does not
        ' run that handler.
        rbl_solucionTelefonica.Attributes.Item("onmouseover") = "document.onmousedown = null;"
        rbl_solucionTelefonica.Attributes.Item("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        txt_documento_codigo.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_documento_codigo & "')"
        txt_documento_codigo.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_documento_codigo & "')"
        txt_documento_codigo.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_documento_codigo.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        bus_subtipoDocumento.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_subtipodocumento
        bus_tercero_cliente.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_tercero_cliente
        bus_tercero_proveedor.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_tercero_proveedor
        bus_prioridadDocumento.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_prioridaddocumento
        txt_documento_numero.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_documento_numero & "')"
        txt_documento_numero.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_documento_numero & "')"
        txt_documento_numero.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_documento_numero.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_prefijo.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_prefijo & "')"
        txt_prefijo.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_prefijo & "')"
        txt_prefijo.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_prefijo.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_cargo.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_solicitud_cargo & "')"
        txt_cargo.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_solicitud_cargo & "')"
        txt_cargo.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_cargo.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_direccion.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_solicitud_direccion & "')"
        txt_direccion.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_solicitud_direccion & "')"
        txt_direccion.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_direccion.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        tax_taxonomia.textoBocadillo = web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "taxonomia")
        bus_UsuarioAsignado.textoBocadillo = web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_documento_usuarioAsignado")

    End Sub
    ''' <summary>
    ''' Clears what establecerToolTipAyuda set, but for text boxes only onclick and onfocus are
    ''' emptied; the onblur and onkeypress handlers stay and only hide the balloon.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        'cambiar la propiedad textoBocadillo con el texto de ayuda para cada control
        bus_departamentoSolicitud.textoBocadillo = ""
        bus_medioSolicitud.textoBocadillo = ""
        bus_equipo.textoBocadillo = ""
        bus_sucursal.textoBocadillo = ""
        bus_zona.textoBocadillo = ""
        fec_fecha_fh.TextoBocadillo = ""
        fec_fechasugerida_ff.TextoBocadillo = ""
        txt_email.Attributes.Item("onclick") = ""
        txt_email.Attributes.Item("onfocus") = ""
        txt_fax.Attributes.Item("onclick") = ""
        txt_fax.Attributes.Item("onfocus") = ""
        txt_telefono.Attributes.Item("onclick") = ""
        txt_telefono.Attributes.Item("onfocus") = ""
        txt_solicitante.Attributes.Item("onclick") = ""
        txt_solicitante.Attributes.Item("onfocus") = ""
        txt_notas.TextoBocadillo = ""
        fec_fechaCierre_ff.TextoBocadillo = ""
        rbl_solucionTelefonica.Attributes.Item("onclick") = ""
        rbl_solucionTelefonica.Attributes.Item("onfocus") = ""
        txt_documento_codigo.Attributes.Item("onclick") = ""
        txt_documento_codigo.Attributes.Item("onfocus") = ""
        bus_subtipoDocumento.textoBocadillo = ""
        bus_tercero_cliente.textoBocadillo = ""
        bus_tercero_proveedor.textoBocadillo = ""
        bus_prioridadDocumento.textoBocadillo = ""
        txt_documento_numero.Attributes.Item("onclick") = ""
        txt_documento_numero.Attributes.Item("onfocus") = ""
        txt_prefijo.Attributes.Item("onclick") = ""
        txt_prefijo.Attributes.Item("onfocus") = ""
        txt_cargo.Attributes.Item("onclick") = ""
        txt_cargo.Attributes.Item("onfocus") = ""
        txt_direccion.Attributes.Item("onclick") = ""
        txt_direccion.Attributes.Item("onfocus") = ""
        tax_taxonomia.textoBocadillo = ""
        bus_UsuarioAsignado.textoBocadillo = ""
    End Sub

    ''' <summary>
    ''' Shows the from/to captions and the upper-bound _bus controls that f_str_obtenerFiltro reads.
    ''' It makes the date, closing, limit, prefix, number and phone-solution fields writable so they
    ''' can hold search values.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()
        lbl_documento_numero_busDesde.Text = Resources.res_controles.desde
        lbl_documento_numero_busA.Text = Resources.res_controles.a
        Me.txt_documento_numero_bus.Visible = True

        lbl_fecha_fh_busDesde.Text = Resources.res_controles.desde
        lbl_fecha_fh_busA.Text = Resources.res_controles.a
        lbl_fecha_fh_busDesde.Visible = True
        lbl_fecha_fh_busA.Visible = True
        fec_fecha_fh_bus.Visible = True

        lbl_fechasugerida_ff_busDesde.Text = Resources.res_controles.desde
        lbl_fechasugerida_ff_busA.Text = Resources.res_controles.a
        lbl_fechasugerida_ff_busDesde.Visible = True
        lbl_fechasugerida_ff_busA.Visible = True
        fec_fechasugerida_ff_bus.Visible = True

        lbl_fechaCierre_ff_busDesde.Text = Resources.res_controles.desde
        lbl_fechaCierre_ff_busA.Text = Resources.res_controles.a
        lbl_fechaCierre_ff_busDesde.Visible = True
        lbl_fechaCierre_ff_busA.Visible = True
        fec_fechaCierre_ff_bus.Visible = True

        fec_fecha_fh.a_bol_deshabilitar = False
        fec_fechaCierre_ff.a_bol_deshabilitar = False

        'para visualizacion en pestaña de busqueda buscador
        fec_fechaLimite_fh.a_bol_deshabilitar = False
        lbl_fechaLimite_fh_busA.Visible = True
        fec_fechaLimite_fh_bus.Visible = True

        txt_prefijo.ReadOnly = False
        rbl_solucionTelefonica.Enabled = True
        txt_documento_numero.ReadOnly = False
        fec_fechaLimite_fh.a_bol_deshabilitar = False
        ' The readonly attribute added by s_ocultarControlesBusqueda must be removed as well as
        ' the ReadOnly property cleared.
        txt_prefijo.Attributes.Remove("readonly")

    End Sub
    ''' <summary>
    ''' Reverse of s_mostrarControlesBusqueda: hides the upper-bound controls and locks prefix,
    ''' number, closing date, limit date and the phone-solution list.
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()
        txt_documento_numero_bus.Visible = False
        lbl_documento_numero_busDesde.Text = ""
        lbl_documento_numero_busA.Text = ""

        lbl_fecha_fh_busDesde.Visible = False
        lbl_fecha_fh_busA.Visible = False
        fec_fecha_fh_bus.Visible = False

        lbl_fechasugerida_ff_busDesde.Visible = False
        lbl_fechasugerida_ff_busA.Visible = False
        lbl_fechaLimite_fh_busA.Visible = False
        fec_fechaLimite_fh_bus.Visible = False
        fec_fechasugerida_ff_bus.Visible = False

        lbl_fechaCierre_ff_busDesde.Visible = False
        lbl_fechaCierre_ff_busA.Visible = False
        fec_fechaCierre_ff_bus.Visible = False
        fec_fechaCierre_ff.a_bol_deshabilitar = True
        fec_fechaLimite_fh.a_bol_deshabilitar = True

        txt_prefijo.ReadOnly = True
        rbl_solucionTelefonica.Enabled = False
        txt_prefijo.Attributes.Add("readonly", "readonly")
        txt_documento_numero.ReadOnly = True
    End Sub
    ''' <summary>
    ''' Copies a third party's contact data into the form. If no requester name is set yet, the
    ''' first matching contact of that client then overwrites the details with the contact's own
    ''' name, address, phone, fax, email and position.
    ''' </summary>
    Public Overloads Sub s_llenarcontroles(ByVal p_obj As samm_datos.ter_tercero)
        With p_obj
            txt_email.Text = .a_str_email
            txt_fax.Text = .a_str_fax
            txt_direccion.Texto = .a_str_direccion
            txt_telefono.Text = .a_str_telefono
            bus_zona.ValorSeleccionado = p_obj.a_int_id_zona

        End With
        If txt_solicitante.Text = "" Then
            ' The contact query filters by the client picker's id, not by p_obj, so the client
            ' must already be selected; with no matching contact the third party's own data stays.
            Dim dtt As DataTable = samm_datos.ter_contacto.f_dttter_contactos("(seg_usuario_id_perfil=3 or id_usuario=0) and id_tercero=" & bus_tercero_cliente.ValorSeleccionado, , , web.f_str_empresaActual("ter_contacto"))
            If dtt.Rows.Count > 0 Then
                txt_solicitante.Text = Convert.ToString(dtt.Rows(0).Item("contacto"))
                txt_direccion.Texto = Convert.ToString(dtt.Rows(0).Item("direccion"))
                txt_telefono.Text = Convert.ToString(dtt.Rows(0).Item("telefono"))
                txt_fax.Text = Convert.ToString(dtt.Rows(0).Item("fax"))
                txt_email.Text = Convert.ToString(dtt.Rows(0).Item("email"))
                txt_cargo.Text = Convert.ToString(dtt.Rows(0).Item("cargo"))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Copies a branch's data and also sets the client to the branch's owner, so choosing a branch
    ''' first fills the client picker.
    ''' </summary>
    Public Overloads Sub s_llenarcontroles(ByVal p_obj As samm_datos.ter_sucursal)
        With p_obj
            bus_tercero_cliente.ValorSeleccionado = p_obj.a_int_id_tercero
            Me.txt_email.Text = .a_str_Email
            Me.txt_fax.Text = .a_str_Fax
            Me.txt_direccion.Texto = .a_str_Direccion
            Me.txt_telefono.Text = .a_str_telefono
            bus_zona.ValorSeleccionado = p_obj.a_int_id_zona

        End With

    End Sub

    ''' <summary>
    ''' Fills from an equipment while keeping user choices. Branch and client are set only when
    ''' their pickers hold 0, and the requester name only when it is empty. Phone, zone, address and
    ''' service provider are overwritten.
    ''' </summary>
    Public Overloads Sub s_llenarcontroles(ByVal p_obj As samm_datos.equ_equipo)
        With p_obj
            If bus_sucursal.ValorSeleccionado = 0 Then
                bus_sucursal.ValorSeleccionado = .a_int_id_sucursal
            End If
            If bus_tercero_cliente.ValorSeleccionado = 0 Then
                bus_tercero_cliente.ValorSeleccionado = .a_int_id_tercero
            End If
            txt_telefono.Text = .a_str_telefonoContacto
            If txt_solicitante.Text = "" Then
                txt_solicitante.Text = .a_str_nombreContacto
            End If
            bus_zona.ValorSeleccionado = .a_int_id_zona
            txt_direccion.Texto = .a_str_ubicacion
            ' The provider comes from Equipo.f_int_terceroServicio for this equipment and replaces
            ' any earlier choice.
            bus_tercero_proveedor.ValorSeleccionado = Equipo.f_int_terceroServicio(p_obj)

        End With

    End Sub
    ''' <summary>
    ''' Copies the contact's address, phone, name, fax, email and position over the current values.
    ''' </summary>
    Public Overloads Sub s_llenarcontroles(ByVal p_obj As samm_datos.ter_contacto)
        With p_obj

            txt_direccion.Texto = .a_str_Direccion
            txt_telefono.Text = .a_str_telefono
            txt_solicitante.Text = .a_str_contacto
            txt_fax.Text = .a_str_Fax
            txt_email.Text = .a_str_Email
            txt_cargo.Text = .a_str_cargo

        End With

    End Sub
    ''' <summary>
    ''' Applies a client choice to the dependent pickers. It shows a blocked message for a client
    ''' whose state id is above 1 and builds the ter/suc query parameters and temporary filters for
    ''' branch, equipment and contacts. It auto-selects the branch when the client has exactly one,
    ''' and rebinds the three pickers. Contact fields are filled only when asked and inserting.
    ''' </summary>
    Public Sub s_bus_tercero(ByVal p_bol_llenarControles As Boolean)
        lbl_patch.Text = ""
        'Mensaje si el tercero esta bloqueado
        Dim obj_tercero = New samm_datos.ter_tercero(bus_tercero_cliente.ValorSeleccionado)
        If obj_tercero.a_int_id_estadoTercero > 1 Then
            lbl_clienteBloqueado.Visible = True

            lbl_clienteBloqueado.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "clienteBloqueado") & New samm_datos.ter_estadoTercero(obj_tercero.a_int_id_estadoTercero).a_str_estadoTercero
            ' Long messages are shortened: with more than 35 characters the full text moves to the
            ' tooltip and the label keeps the first 33 plus "..". For example, 40 characters
            ' become 35.
            If lbl_clienteBloqueado.Text.Length > 35 Then
                lbl_clienteBloqueado.ToolTip = lbl_clienteBloqueado.Text
                lbl_clienteBloqueado.Text = lbl_clienteBloqueado.Text.Substring(0, 33) & ".."
            End If
        Else
            lbl_clienteBloqueado.Visible = False
        End If


        ' The suc parameter is added only when a branch is already chosen.
        If bus_sucursal.ValorSeleccionado > 0 Then
            bus_equipo.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado & "&suc=" & bus_sucursal.ValorSeleccionado & "&sol=1"
            busContactos.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado & "&suc=" & bus_sucursal.ValorSeleccionado
            bus_sucursal.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado
        Else
            bus_equipo.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado & "&sol=1"
            bus_sucursal.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado
            busContactos.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado
        End If
        'si el tercero es distinto de 0 dejar el filtro  temporal 
        If bus_tercero_cliente.ValorSeleccionado > 0 Then
            ' A positive client limits contacts, equipment and branches to that client and lets
            ' the branch picker list the whole branch tree. With no client the three temporary
            ' filters are cleared.
            busContactos.a_str_filtroTemporal = "id_tercero=" & bus_tercero_cliente.ValorSeleccionado
            bus_equipo.a_str_filtroTemporal = "id_tercero=" & bus_tercero_cliente.ValorSeleccionado
            bus_sucursal.a_str_filtroTemporal = "id_tercero=" & bus_tercero_cliente.ValorSeleccionado
            bus_sucursal.a_bol_recursivoTodoelArbol = True
            bus_sucursal.a_bol_recursivArbol = True
            Dim dttsucursales As DataTable = samm_datos.ter_sucursal.f_dttter_sucursales("id_tercero=" & bus_tercero_cliente.ValorSeleccionado, , "id", web.f_str_empresaActual("ter_tercero"))
            ' A client with exactly one branch gets it preselected; with several, the user picks.
            If dttsucursales.Rows.Count = 1 Then
                bus_sucursal.ValorSeleccionado = dttsucursales.Rows(0).Item("id")
            End If
        Else
            busContactos.a_str_filtroTemporal = ""
            bus_equipo.a_str_filtroTemporal = ""
            bus_sucursal.a_str_filtroTemporal = ""
            bus_sucursal.a_bol_recursivoTodoelArbol = False
        End If

        bus_sucursal.s_enlazar()
        bus_equipo.s_enlazar()
        busContactos.s_enlazar()


        If p_bol_llenarControles And a_enu_estadoFormulario = enu_estadoFormulario.inserting Then
            s_llenarcontroles(obj_tercero)
        End If
    End Sub

    ''' <summary>
    ''' Builds the branch path in lbl_patch by walking from the selected branch up through
    ''' id_sucursal parents, one query per level, prepending "/" and each name. For a branch S whose
    ''' parent P has parent 0, the label reads "/P/S"; a top-level branch leaves the label empty.
    ''' Each id read must exist in ter_sucursal, since Rows(0) is read without a check.
    ''' </summary>
    Sub consulta_padres()
        lbl_patch.Text = ""
        Dim int_idSucursal As Integer = bus_sucursal.ValorSeleccionado
        Dim str_patch As String = ""
        Do While int_idSucursal > 0
            Dim dtt_lbs As DataTable = samm_datos.tablas.f_dtt_ejecutarcomando("select * from ter_sucursal where id=" & int_idSucursal & "")
            ' At a branch with parent 0 the walk ends. With an empty path the label is cleared;
            ' otherwise that branch's name is prepended and the path is shown.
            If dtt_lbs.Rows(0).Item("id_sucursal") = 0 Then
                If str_patch = "" Then
                    int_idSucursal = 0
                    lbl_patch.Text = ""
                Else
                    If str_patch = "" Then
                        str_patch = dtt_lbs.Rows(0).Item("sucursal") & str_patch
                    Else
                        str_patch = "/" & dtt_lbs.Rows(0).Item("sucursal") & str_patch
                    End If

                    lbl_patch.Text = str_patch
                    int_idSucursal = dtt_lbs.Rows(0).Item("id_sucursal")
                End If
            End If
            ' A branch with a parent adds "/name" in front and moves up to that parent.
            If dtt_lbs.Rows(0).Item("id_sucursal") > 0 Then
                If str_patch = "" Then
                    str_patch = "/" & dtt_lbs.Rows(0).Item("sucursal") & str_patch
                Else
                    str_patch = "/" & dtt_lbs.Rows(0).Item("sucursal") & str_patch
                End If
                int_idSucursal = dtt_lbs.Rows(0).Item("id_sucursal")
            End If
        Loop
    End Sub
    ''' <summary>
    ''' Acts only when a branch is selected. It shows the path and blocked message and limits the
    ''' equipment picker to the branch (and the client when one is chosen). It fills fields for a
    ''' new record and limits contacts to those linked to the branch.
    ''' </summary>
    Public Sub s_bus_sucursal(ByVal p_bol_llenarControles As Boolean)
        If bus_sucursal.ValorSeleccionado > 0 Then
            consulta_padres()
            Dim obj_sucursal = New samm_datos.ter_sucursal(bus_sucursal.ValorSeleccionado)
            ' Unlike the client message, this text is not shortened.
            If obj_sucursal.a_int_id_estadoTercero > 1 Then
                lbl_sucursalBloqueado.Visible = True

                lbl_sucursalBloqueado.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "sucursalBloqueado") & New samm_datos.ter_estadoTercero(obj_sucursal.a_int_id_estadoTercero).a_str_estadoTercero

            Else
                lbl_sucursalBloqueado.Visible = False
            End If

            If bus_tercero_cliente.ValorSeleccionado > 0 Then
                bus_equipo.a_str_filtroTemporal = "id_tercero=" & bus_tercero_cliente.ValorSeleccionado
                ' When the branch has a codigorecursiva, equipment is matched by prefix, so
                ' equipment of sub-branches is included; a code "abc" matches "abc" and "abcd".
                ' Without a code, only this exact branch's equipment is listed.
                If obj_sucursal.a_str_codigorecursiva <> "" Then
                    bus_equipo.a_str_filtroTemporal &= " and ter_sucursal_codigorecursiva like'" & obj_sucursal.a_str_codigorecursiva & "%'"
                Else
                    bus_equipo.a_str_filtroTemporal &= " and id_sucursal=" & bus_sucursal.ValorSeleccionado
                End If
                bus_equipo.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado & "&suc=" & bus_sucursal.ValorSeleccionado & "&sol=1"
                busContactos.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado & "&suc=" & bus_sucursal.ValorSeleccionado
            Else
                If obj_sucursal.a_str_codigorecursiva <> "" Then
                    bus_equipo.a_str_filtroTemporal = "  ter_sucursal_codigorecursiva like'" & obj_sucursal.a_str_codigorecursiva & "%'"
                Else
                    bus_equipo.a_str_filtroTemporal = " id_sucursal=" & bus_sucursal.ValorSeleccionado
                End If

                ' Without a chosen client, the query parameters use the third party that owns the
                ' branch.
                bus_equipo.a_str_parametros = "&ter=" & obj_sucursal.a_int_id_tercero & "&suc=" & bus_sucursal.ValorSeleccionado & "&sol=1"
                busContactos.a_str_parametros = "&ter=" & obj_sucursal.a_int_id_tercero & "&suc=" & bus_sucursal.ValorSeleccionado
            End If

            bus_equipo.s_enlazar()

            If p_bol_llenarControles And a_enu_estadoFormulario = enu_estadoFormulario.inserting Then
                s_llenarcontroles(obj_sucursal)
            End If
            ' With no contacts linked to the branch, the contact picker keeps its previous filter
            ' and value. Otherwise it is limited to those contacts, and for a new record being
            ' inserted the first linked contact is preselected.
            Dim dttcontactos As DataTable = samm_datos.ter_contacto_sucursal.f_dttter_contacto_sucursales("id_sucursal=" & bus_sucursal.ValorSeleccionado, , "id_contacto", web.f_str_empresaActual("ter_contacto"))
            If dttcontactos.Rows.Count > 0 Then
                busContactos.a_str_filtroTemporal = "id in (" & Miscelanea.f_str_campoToComas(dttcontactos, "id_contacto") & ")"
                If a_enu_estadoFormulario = enu_estadoFormulario.inserting And a_int_idRegistroSeleccionado = 0 Then
                    busContactos.ValorSeleccionado = dttcontactos.Rows(0).Item("id_contacto")
                End If
                busContactos.s_enlazar()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies data from the source document named by the src query value into a new request. The
    ''' source's type (request, OT or quotation) decides what is copied; each case sets the
    ''' equipment, runs the client cascade, sets the branch and then runs the equipment cascade
    ''' without filling fields. Priority, subtype, suggested date, client, provider and contacts
    ''' follow, calling the same select handlers the pickers would raise.
    ''' </summary>
    Public Sub s_precargarInfo()
        Dim obj_Doc As New samm_datos.doc_documento(Request.QueryString("src"))
        Dim obj_subtipo As New samm_datos.doc_subtipoDocumento(obj_Doc.a_int_id_subtipoDocumento)

        ' The source's priority is translated to the priority with the same code for the hosting
        ' page's document type; with no match the priority stays unset.
        Dim dtt_prioridadDocumento As DataTable = samm_datos.doc_prioridadDocumento.f_dttdoc_prioridadDocumentos("prioridadDocumento_codigo='" & New samm_datos.doc_prioridadDocumento(obj_Doc.a_int_id_prioridadDocumento).a_str_prioridadDocumento_codigo & "' and id_tipodocumento=" & CType(Me.Page, FormularioDocumento).get_tipoDocumento, , "id", web.f_str_empresaActual("doc_prioridadDocumento"))
        Select Case obj_Doc.a_int_id_tipodocumento
            Case enu_tipoDocumento.Solicitud
                Dim obj_SOLN As New samm_datos.doc_documento_solicitud(obj_Doc.a_int_id)
                bus_equipo.ValorSeleccionado = obj_SOLN.a_int_id_equipo
                bus_tercero_cliente.ValorSeleccionado = obj_Doc.a_int_id_tercero_cliente
                s_bus_tercero(False)
                ' The branch is set after s_bus_tercero, so it replaces any branch that call
                ' auto-selected.
                bus_sucursal.ValorSeleccionado = obj_SOLN.a_int_id_sucursal
                s_bus_equipo(False)
                bus_zona.ValorSeleccionado = obj_SOLN.a_int_id_zona
                txt_notas.Texto = obj_SOLN.a_str_motivoServicio
            Case enu_tipoDocumento.OT
                Dim obj_OT As New samm_datos.doc_documento_ot(obj_Doc.a_int_id)
                bus_equipo.ValorSeleccionado = obj_OT.a_int_id_equipo
                bus_tercero_cliente.ValorSeleccionado = obj_Doc.a_int_id_tercero_cliente
                s_bus_tercero(False)
                bus_sucursal.ValorSeleccionado = obj_OT.a_int_id_sucursal
                s_bus_equipo(False)
                bus_zona.ValorSeleccionado = obj_OT.a_int_id_zona
                txt_telefono.Text = obj_OT.a_str_telefono
                txt_direccion.Texto = obj_OT.a_str_direccionUbicacion
                txt_email.Text = obj_OT.a_str_email
                txt_fax.Text = obj_OT.a_str_fax
            Case enu_tipoDocumento.Cotizacion
                Dim obj_Cot As New samm_datos.doc_documento_cotizacion(obj_Doc.a_int_id)
                bus_equipo.ValorSeleccionado = obj_Cot.a_int_id_equipo
                bus_tercero_cliente.ValorSeleccionado = obj_Doc.a_int_id_tercero_cliente
                s_bus_tercero(False)
                bus_sucursal.ValorSeleccionado = obj_Cot.a_int_id_sucursal
                s_bus_equipo(False)
        End Select
        If dtt_prioridadDocumento.Rows.Count > 0 Then
            bus_prioridadDocumento.ValorSeleccionado = dtt_prioridadDocumento.Rows(0).Item(0)
            ' The handler is called directly with Nothing arguments. It computes the limit date
            ' only while inserting, which holds here because this method runs from
            ' s_controlesEdicion.
            bus_prioridadDocumento_seleccionar(Nothing, Nothing)
        End If
        If Not Request.QueryString("st") = "" Then
            bus_subtipoDocumento.ValorSeleccionado = Request.QueryString("st")
        Else
            ' Without an st query value, subtype id 1 is used.
            bus_subtipoDocumento.ValorSeleccionado = 1
        End If
        bus_subtipoDocumento_seleccionar(Nothing, Nothing)
        fec_fechasugerida_ff.FechaSeleccionada = obj_Doc.a_dat_fechaSugerida_fh
        ' The client is set again after the handlers have run, so the source document's client is
        ' the final value.
        bus_tercero_cliente.ValorSeleccionado = obj_Doc.a_int_id_tercero_cliente
        bus_tercero_proveedor.ValorSeleccionado = obj_Doc.a_int_id_tercero_proveedor
        ' Unlike s_enlazar, contact links are read without the active=1 condition; the contact
        ' handler then copies the first contact's details.
        busContactos.ValorSeleccionado = Miscelanea.f_str_campoToComas(samm_datos.doc_documento_contacto.f_dttdoc_documento_contactos("id_documento=" & CInt(Request.QueryString("src")), , "id_contacto", website.samm_web.web.f_str_empresaActual("doc_documento_contacto")), "id_contacto")
        busContactos_seleccionar(Nothing, Nothing)

    End Sub
    ''' <summary>
    ''' Removes the mandatory flags set by s_controlesEdicion, so these fields do not block
    ''' validation while viewing or searching.
    ''' </summary>
    Private Sub s_quitarPropiedadesEdicion()
        fec_fechaLimite_fh.a_bln_obligatorio = False
        fec_fechasugerida_ff.a_bln_obligatorio = False
        bus_subtipoDocumento.a_bln_obligatorio = False
        bus_medioSolicitud.a_bln_obligatorio = False
        bus_tercero_cliente.a_bln_obligatorio = False
        bus_sucursal.a_bln_obligatorio = False
        tax_taxonomia.a_bln_obligatorio = False
    End Sub

    ''' <summary>
    ''' configura la visibilidad de los controles de fecha cierre dependiendo del estado 
    ''' del formulario y del valor del documento referente al campo si fecha cierre es null ''. 
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub s_esconderCampoFechaCierre()

        If a_enu_estadoFormulario = enu_estadoFormulario.search Then 'si se esta buscando, siempre mostrar fecha cierre ff
            lbl_fechaCierre_ff.Visible = True
            fec_fechaCierre_ff.Visible = True
        Else
            ' Both 1900-01-01 and the zero date count as no closing date; in a state other than
            ' inserting, view or search the field is hidden as well.
            If fec_fechaCierre_ff.FechaSeleccionada <> CDate("01/01/1900") And fec_fechaCierre_ff.FechaSeleccionada <> #12:00:00 AM# And (a_enu_estadoFormulario = enu_estadoFormulario.inserting Or a_enu_estadoFormulario = enu_estadoFormulario.view) Then 'si el documento ya tiene fecha
                lbl_fechaCierre_ff.Visible = True
                fec_fechaCierre_ff.Visible = True
            Else
                lbl_fechaCierre_ff.Visible = False
                fec_fechaCierre_ff.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Points the links at the saved record and shows them; the id arrives as text and is appended
    ''' to each URL.
    ''' </summary>
    Public Sub s_mostrarLinks(ByVal p_str_id As String)
        lnk_nuevo.NavigateUrl = "../../forms/general/formNuevo.aspx?nc=doc_documento_solicitud"
        lnk_editar.NavigateUrl = "../../forms/doc/doc_documento_solicitud.aspx?id=" & p_str_id
        lnk_imprimir.NavigateUrl = "../../forms/rep/rep_indicador.aspx?r=2&acep=1&t=doc_documento_solicitud&key=rfi&id=" & p_str_id
        lnk_archivar.NavigateUrl = "../../forms/general/formNuevo.aspx?nc=-&t=arc&tab=doc_documento_solicitud&id=" & p_str_id
        'visualizacion de links despues de almacenar
        lnk_nuevo.Visible = True
        lnk_editar.Visible = True
        lnk_imprimir.Visible = True
        lnk_archivar.Visible = True

    End Sub
    ''' <summary>
    ''' Gives the priority picker the client ids of the request date and hour boxes and of the limit
    ''' date and hour boxes, for its browser-side limit calculation.
    ''' </summary>
    Private Sub s_habilitarCalculoFechaLimite()
        'establecer los identificadores de los controles
        bus_prioridadDocumento.a_str_clientIDTxtFechaActual = fec_fecha_fh.ClientIDFecha
        bus_prioridadDocumento.a_str_clientIDTxtHoraActual = fec_fecha_fh.ClientIDHora

        bus_prioridadDocumento.a_str_clientIDTxtFechaLimite = fec_fechaLimite_fh.ClientIDFecha
        bus_prioridadDocumento.a_str_clientIDTxtHoraLimite = fec_fechaLimite_fh.ClientIDHora

        ' The picker posts back only when its drpListado dropdown is hidden. The picker must
        ' contain a DropDownList with that id, because .Visible is read straight off the cast
        ' FindControl result.
        bus_prioridadDocumento.a_bol_postBack = Not DirectCast(bus_prioridadDocumento.FindControl("drpListado"), DropDownList).Visible

    End Sub

    ''' <summary>
    ''' Reads the company's CamposSolicitud list, which names the fields to show, and hides each
    ''' optional field missing from it. Only the first configuration row is used. A hidden field may
    ''' get a placeholder value so saving copies something: pickers go from -1 to 0, the suggested
    ''' date to 1900-01-01, and address and phone to "0" when their labels carry lblobligatorio.
    ''' </summary>
    Private Sub s_ocultarSeleccionados()

        'cargar los que vienen como no visibles
        Dim dttConfig = samm_datos.gen_config.f_dttgen_configes("modulo = 'param' and eid=" & web.f_str_empresaActual & "and config='CamposSolicitud'", "eid", "valor", web.f_str_empresaActual)
        'tener en cuenta que solo tiene un registro
        If dttConfig.Rows.Count > 0 Then
            '*visual_zona omitido zona
            If f_bln_ocultarCampo(dttConfig.Rows(0).Item("valor"), enu_camposSOLN.id_zona) Then
                lbl_id_zona.Visible = False
                bus_zona.Visible = False
                ' Only a mandatory picker with no selection is changed, so a value already chosen
                ' survives hiding.
                If bus_zona.a_bln_obligatorio And bus_zona.ValorSeleccionado = -1 Then
                    bus_zona.ValorSeleccionado = 0
                End If
            Else
                lbl_id_zona.Visible = True
                bus_zona.Visible = True
            End If

            '*visual_medioSolicitud omitido Medio
            If f_bln_ocultarCampo(dttConfig.Rows(0).Item("valor"), enu_camposSOLN.id_mediosolicitud) Then
                lbl_id_medioSolicitud.Visible = False
                bus_medioSolicitud.Visible = False
                If bus_medioSolicitud.a_bln_obligatorio And bus_medioSolicitud.ValorSeleccionado = -1 Then
                    bus_medioSolicitud.ValorSeleccionado = 0
                End If
            Else
                lbl_id_medioSolicitud.Visible = True
                bus_medioSolicitud.Visible = True
            End If

            '*visual_responsable omitido Responsable
            If f_bln_ocultarCampo(dttConfig.Rows(0).Item("valor"), enu_camposSOLN.id_usuarioasignado) Then
                lbl_usuarioAsignado.Visible = False
                bus_UsuarioAsignado.Visible = False
                If bus_UsuarioAsignado.a_bln_obligatorio And bus_UsuarioAsignado.ValorSeleccionado = -1 Then
                    bus_UsuarioAsignado.ValorSeleccionado = 0
                End If
            Else
                lbl_usuarioAsignado.Visible = True
                bus_UsuarioAsignado.Visible = True
            End If

            '*visual_fechasugerida omitido fechasugerida
            If f_bln_ocultarCampo(dttConfig.Rows(0).Item("valor"), enu_camposSOLN.fecha_fecha_fh) Then
                lbl_fechasugerida_ff.Visible = False
                fec_fechasugerida_ff.Visible = False
                ' The hidden suggested date is forced to 1900-01-01 only when it is mandatory, the
                ' date other parts of this class use as an empty marker.
                If fec_fechasugerida_ff.a_bln_obligatorio And fec_fechasugerida_ff.FechaSeleccionada <> CDate("01/01/1900 ") Then
                    fec_fechasugerida_ff.FechaSeleccionada = CDate("01/01/1900 ")
                End If
            Else
                lbl_fechasugerida_ff.Visible = True
                fec_fechasugerida_ff.Visible = True
            End If

            '*visual_documento_codigo documento_codigo 
            If f_bln_ocultarCampo(dttConfig.Rows(0).Item("valor"), enu_camposSOLN.documentoCodigo) Then
                lbl_documento_codigo.Visible = False
                txt_documento_codigo.Visible = False

            Else
                lbl_documento_codigo.Visible = True
                txt_documento_codigo.Visible = True
                ' When the code field stays visible and its label is styled lblobligatorio, its
                ' text is emptied.
                If lbl_documento_codigo.CssClass = "lblobligatorio" Then
                    txt_documento_codigo.Text = ""
                End If
            End If

            '*visual_contactos omitido Contactos
            If f_bln_ocultarCampo(dttConfig.Rows(0).Item("valor"), enu_camposSOLN.Contactos) Then
                lbl_contacto.Visible = False
                busContactos.Visible = False
                If busContactos.a_bln_obligatorio And busContactos.ValorSeleccionado = "" Then
                    ' A mandatory, hidden contact picker with an empty value gets 0.
                    busContactos.ValorSeleccionado = 0
                End If
            Else
                lbl_contacto.Visible = True
                busContactos.Visible = True
            End If

            '*visual_cargo cargo
            If f_bln_ocultarCampo(dttConfig.Rows(0).Item("valor"), enu_camposSOLN.cargo) Then
                lbl_cargo.Visible = False
                txt_cargo.Visible = False
                If lbl_cargo.CssClass = "lblobligatorio" Then
                    txt_cargo.Text = ""
                End If
            Else
                lbl_cargo.Visible = True
                txt_cargo.Visible = True
            End If

            '*visual_direccion direccion
            If f_bln_ocultarCampo(dttConfig.Rows(0).Item("valor"), enu_camposSOLN.direccion) Then
                lbl_direccion.Visible = False
                txt_direccion.Visible = False
                If lbl_direccion.CssClass = "lblobligatorio" Then
                    ' When their labels are styled lblobligatorio, hidden address and phone get
                    ' "0", while email, fax and position are emptied instead.
                    txt_direccion.Texto = "0"
                End If
            Else
                lbl_direccion.Visible = True
                txt_direccion.Visible = True
            End If

            '*visual_telefono telefono
            If f_bln_ocultarCampo(dttConfig.Rows(0).Item("valor"), enu_camposSOLN.telefono) Then
                lbl_telefono.Visible = False
                txt_telefono.Visible = False
                If lbl_telefono.CssClass = "lblobligatorio" Then
                    txt_telefono.Text = "0"
                End If
            Else
                lbl_telefono.Visible = True
                txt_telefono.Visible = True
            End If

            '*visual_email email
            If f_bln_ocultarCampo(dttConfig.Rows(0).Item("valor"), enu_camposSOLN.email) Then
                lbl_email.Visible = False
                txt_email.Visible = False
                If lbl_email.CssClass = "lblobligatorio" Then
                    txt_email.Text = ""
                End If
            Else
                lbl_email.Visible = True
                txt_email.Visible = True
            End If

            '*visual_fax fax
            If f_bln_ocultarCampo(dttConfig.Rows(0).Item("valor"), enu_camposSOLN.fax) Then
                lbl_fax.Visible = False
                txt_fax.Visible = False
                If lbl_fax.CssClass = "lblobligatorio" Then
                    txt_fax.Text = ""
                End If
            Else
                lbl_fax.Visible = True
                txt_fax.Visible = True
            End If

            '*visual_departamentoSolicitante
            If f_bln_ocultarCampo(dttConfig.Rows(0).Item("valor"), enu_camposSOLN.id_departamentosolicitud) Then
                lbl_id_departamentoSolicitud.Visible = False
                bus_departamentoSolicitud.Visible = False
                ' Department and provider get 0 when hidden, whether or not they are mandatory.
                If bus_departamentoSolicitud.ValorSeleccionado = -1 Then
                    bus_departamentoSolicitud.ValorSeleccionado = 0
                End If
            Else
                lbl_id_departamentoSolicitud.Visible = True
                bus_departamentoSolicitud.Visible = True
            End If

            '*visual_proveedor
            If f_bln_ocultarCampo(dttConfig.Rows(0).Item("valor"), enu_camposSOLN.proveedor) Then
                lbl_id_tercero_proveedor.Visible = False
                bus_tercero_proveedor.Visible = False
                If bus_tercero_proveedor.ValorSeleccionado = -1 Then
                    bus_tercero_proveedor.ValorSeleccionado = 0
                End If
            Else
                lbl_id_tercero_proveedor.Visible = True
                bus_tercero_proveedor.Visible = True
            End If

        End If
    End Sub

    ''' <summary>
    ''' Returns False when the field's value appears in the comma list and True otherwise; the enum
    ''' argument reaches p_str_nombreCampo converted to text. For a list "3,5,12", field 5 gives
    ''' False (shown) and field 7 gives True (hidden). An empty list splits into one empty item, so
    ''' each field passed in returns True.
    ''' </summary>
    Private Function f_bln_ocultarCampo(ByVal p_str_campo As String, ByVal p_str_nombreCampo As String) As Boolean
        Dim obligatoriosVector As String() = p_str_campo.Split(",")
        For Each item In obligatoriosVector
            If p_str_nombreCampo = item Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Devuelve el prefijo predeterminado para la creación de documentos asignado desde la 
    ''' configuración adicional de la licencia. La predeterminación aplica sobre los los tipos
    ''' de documento que tienen varios subtipos asociados  (OT, PCC, Cot, Doc_Resp solicitud).
    ''' </summary>
    ''' <param name="p_int_tipoDocumento"> Entero que define el tipo de documento </param>
    ''' <returns>Retorna el identificador del subtipo predeterminado  </returns>
    ''' <remarks> aca se traen los parametros que defininen el subtipo de documento por defecto para la creación de documentos
    '''   en la licencia y se usa en el diseñador del formulario control creacion_Documentos.ascx </remarks>
    Public Function f_int_subtipoPredeterminado(ByVal p_int_tipoDocumento As Integer) As Integer

        ' The value stays "-1" when the type has no case below or its preference is empty, and
        ' Integer.Parse then gives -1. A non-empty preference must hold an integer, or the parse
        ' throws.
        Dim str_idSubtipoDocumento As String = "-1"

        ' The cases compare the enum with plain integers, so each case covers the type whose
        ' underlying value equals that number.
        Dim obj_tipoDocumento As enu_tipoDocumento = p_int_tipoDocumento
        Select Case obj_tipoDocumento
            Case 8 'otros documentos 
                str_idSubtipoDocumento = IIf(web.f_str_leerPreferencia(enu_preferencias.default_otroDoc_doc.ToString) <> "", web.f_str_leerPreferencia(enu_preferencias.default_otroDoc_doc.ToString), "-1")
            Case 6 'memos
                str_idSubtipoDocumento = IIf(web.f_str_leerPreferencia(enu_preferencias.default_memoDoc_doc.ToString) <> "", web.f_str_leerPreferencia(enu_preferencias.default_memoDoc_doc.ToString), "-1")
            Case 4 'Tareas
                str_idSubtipoDocumento = IIf(web.f_str_leerPreferencia(enu_preferencias.default_tareaDoc_doc.ToString) <> "", web.f_str_leerPreferencia(enu_preferencias.default_tareaDoc_doc.ToString), "-1")
            Case 5 'Ordenes de compra
                ' Here the fallback is the number -1; stored in the string it becomes "-1", so the
                ' result matches the other cases.
                str_idSubtipoDocumento = IIf(web.f_str_leerPreferencia(enu_preferencias.default_oCompraDoc_doc.ToString) <> "", web.f_str_leerPreferencia(enu_preferencias.default_oCompraDoc_doc.ToString), -1)
            Case 7 'Facturas
                str_idSubtipoDocumento = IIf(web.f_str_leerPreferencia(enu_preferencias.default_facturaDoc_doc.ToString) <> "", web.f_str_leerPreferencia(enu_preferencias.default_facturaDoc_doc.ToString), "-1")
            Case 2 'Presupuestos
                str_idSubtipoDocumento = IIf(web.f_str_leerPreferencia(enu_preferencias.default_presDoc_doc.ToString) <> "", web.f_str_leerPreferencia(enu_preferencias.default_presDoc_doc.ToString), "-1")
            Case 3 'minutas 
                str_idSubtipoDocumento = IIf(web.f_str_leerPreferencia(enu_preferencias.default_minutasDoc_doc.ToString) <> "", web.f_str_leerPreferencia(enu_preferencias.default_minutasDoc_doc.ToString), "-1")
            Case 1 ' Contratos
                str_idSubtipoDocumento = IIf(web.f_str_leerPreferencia(enu_preferencias.default_contratosDoc_doc.ToString) <> "", web.f_str_leerPreferencia(enu_preferencias.default_contratosDoc_doc.ToString), "-1")
        End Select

        Return Integer.Parse(str_idSubtipoDocumento)

    End Function
    ''' <summary>
    ''' Sends the strategies of the request priorities to the browser as a global array named
    ''' estrategia of "id|strategy" strings. For rows (4, "A") and (7, "B") it registers "estrategia
    ''' = ['4|A','7|B'];". With no rows no script is registered.
    ''' </summary>
    Private Sub s_estrategiaDocumento()
        Dim str_arrayEstrategiaPrioridad As String = ""

        Dim dtt_Documentos As DataTable = samm_datos.doc_prioridadDocumento.f_dttdoc_prioridadDocumentos("id_tipoDocumento =" & TipoDocumento.Solicitud, , "( select estrategiaPrioridad from  doc_estrategiaPrioridad where id= id_estrategiaPrioridad)as estrategiaPrioridad,id,id_estrategiaPrioridad ", website.samm_web.web.f_str_empresaActual)
        'recorrer las filas
        For Each row As DataRow In dtt_Documentos.Rows
            ' The strategy text is JavaScript-encoded so quotes or line breaks inside it cannot
            ' end the string literal; the id is written as it is.
            str_arrayEstrategiaPrioridad = str_arrayEstrategiaPrioridad & ",'" & row.Item("id") & "|" & System.Web.HttpUtility.JavaScriptStringEncode(Convert.ToString(row.Item("estrategiaPrioridad"))) & "'"
        Next

        ' crear vector de estrategia

        Dim str_arrayEstrategiaPrioridad_listo As String = ""
        If str_arrayEstrategiaPrioridad <> "" Then
            ' Remove(0, 1) drops the comma that precedes the first element.
            str_arrayEstrategiaPrioridad_listo = "[" & str_arrayEstrategiaPrioridad.Remove(0, 1) & "]"
            Page.ClientScript.RegisterStartupScript(Page.GetType, "vectorEstrategia", " estrategia = " & str_arrayEstrategiaPrioridad_listo & ";", True)
        End If

    End Sub

    ''' <summary>
    ''' Hides form rows named in the OcultarCamposSolicitud configuration. Each comma-separated
    ''' number is turned into its enu_camposSOLN name, and the row with that ID found from the first
    ''' table row is hidden. The names Fecha and Prioridad also hide the Flimite row, which must
    ''' exist because its visibility is set without a Nothing check.
    ''' </summary>
    Private Sub s_ocultarCamposXconfiguracion()
        Dim dttConfig = samm_datos.gen_config.f_dttgen_configes("modulo = 'param' and config = 'OcultarCamposSolicitud'", "eid", "id, valor", web.f_str_empresaActual)

        Dim str_camposOcultar As String
        For Each htr_row As System.Web.UI.HtmlControls.HtmlTableRow In tbl.Rows
            ' Without a configuration row, or with an empty value, nothing is hidden and the loop
            ' runs through the rows doing nothing; otherwise the list is applied once and Exit For
            ' ends the loop.
            If dttConfig.Rows.Count > 0 AndAlso dttConfig.Rows(0).Item("valor").ToString <> "" Then
                Dim arr_vCampCamposObligatorios = dttConfig.Rows(0).Item("valor").ToString.Split(",")
                For Each str_campo In arr_vCampCamposObligatorios
                    str_camposOcultar = f_str_obtenervalorenumCampos(str_campo)

                    If str_camposOcultar = "Fecha" Or str_camposOcultar = "Prioridad" Then
                        Dim tr As System.Web.UI.HtmlControls.HtmlTableRow = htr_row.FindControl("Flimite")
                        tr.Visible = False
                    End If
                    Dim tr1 As System.Web.UI.HtmlControls.HtmlTableRow = htr_row.FindControl(str_camposOcultar)
                    If Not tr1 Is Nothing Then
                        tr1.Visible = False
                    End If
                Next
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Returns the enu_camposSOLN member name for a number, or "" when no member has that value.
    ''' The argument arrives from a string in s_ocultarCamposXconfiguracion, so that text must be
    ''' numeric.
    ''' </summary>
    Function f_str_obtenervalorenumCampos(ByVal p_int_enumeracion As Integer) As String
        Dim str_resultado As String = ""

        Dim enumValues As Array = [Enum].GetValues(GetType(samm_logica.enu_camposSOLN))

        ' Enum values are scanned in order, and the first member whose value equals the argument
        ' gives the name.
        For Each value As Integer In enumValues
            If value = p_int_enumeracion Then
                str_resultado = CType(value, samm_logica.enu_camposSOLN).ToString

                Return str_resultado
            End If
        Next

        Return str_resultado
    End Function

End Class
End Namespace
