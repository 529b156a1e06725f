' Sets up the work-order form's controls for each form state: read-only viewing, searching, or
' inserting and modifying. s_cambiarEstadoControles first runs the base state change, then picks a
' block by a_enu_estadoFormulario. Each block restyles the same set of controls, toggles locks and
' visibility, and rebinds the lookups whose filters it changes. The edit block calls
' s_controlesEdicion, which loads defaults for a new record, marks required fields and binds the
' lookups. The listing block calls s_limpiarControles, which resets every field so a search starts
' empty. Focus sends the cursor to the subtype lookup.
Imports capadatos
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_web
Imports website.samm_controles
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Web.UI.WebControls

Namespace samm_componentes
Partial Public Class controles_seg_doc_documento_ot
    Inherits formularioASCX

    ''' <summary>
    ''' The base state change runs first, then at most one of three blocks matches the current
    ''' state. Any other state gets only the base work and the closing-date step at the end. The
    ''' three blocks style the same controls, using the _blo, _bus or plain class names.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()
        ' View mode hides the search controls and removes the edit properties before restyling
        ' every field with its _blo class.
        If (Me.a_enu_estadoFormulario = enu_estadoFormulario.Consultar) Then 'consultar
            s_ocultarControlesBusqueda()
            s_quitarPropiedadesEdicion()

            txt_documento_ot.CssClass = "txt_formulario_blo"
            txt_motivoServicio.CssClass = "txt_formulario_blo"
            rbl_enTaller.CssClass = "rbl_blo"
            txt_diagnosticoInicial.CssClass = "txt_formulario_blo"
            txt_contacto.CssClass = "txt_formulario_blo"
            txt_cargo.CssClass = "txt_formulario_blo"
            txt_telefono.CssClass = "txt_formulario_blo"
            txt_fax.CssClass = "txt_formulario_blo"
            txt_email.CssClass = "txt_formulario_blo"
            txt_direccionUbicacion.CssClass = "txt_formulario_blo"
            txt_duracionEstimada.CssClass = "txt_numero_blo"
            txt_ComentarioCancelada.CssClass = "txt_formulario_blo"
            txt_Comentarios.CssClass = "txt_formulario_blo"
            fec_fechaGarantia_ff.CssClass = "txt_fecha_blo"
            fec_fechaGarantia_ff.CssClassHora = "txt_hora_blo"
            fec_fechaCompromiso_fh.CssClass = "txt_fecha_blo"
            fec_fechaCompromiso_fh.CssClassHora = "txt_hora_blo"
            txt_trabajos.CssClass = "txt_formulario_blo"
            txt_recomendaciones.CssClass = "txt_formulario_blo"
            txt_compromisos.CssClass = "txt_formulario_blo"
            txt_reclamacionFabrica.CssClass = "txt_formulario_blo"
            txt_porcentajeCliente.CssClass = "txt_numero_blo"
            txt_porcentajeDistribuidor.CssClass = "txt_numero_blo"
            txt_porcentajeFabricante.CssClass = "txt_numero_blo"
            rbl_segunTempario.CssClass = "rbl_blo"
            rbl_distribuyeCentros.CssClass = "rbl_blo"

            bus_tipoServicio.CssClass = "_blo"
            busUsuarioAsignado.CssClass = "_blo"
            bus_equipo.CssClass = "_blo"
            bus_usuario_coordinador.CssClass = "_blo"
            bus_motivoCancelacion.CssClass = "_blo"
            bus_tercero.CssClass = "_blo"
            bus_sucursal.CssClass = "_blo"
            bus_sistema.CssClass = "_blo"
            bus_departamentoSolicitud.CssClass = "_blo"
            bus_contrato.CssClass = "_blo"
            bus_zona.CssClass = "_blo"
            bus_estados.CssClass = "_blo"
            ' The status lookup is disabled here and in edit mode; only the listing block enables
            ' it.
            bus_estados.a_bol_deshabilitar = True
            txt_documento_codigo.CssClass = "txt_formulario_blo"
            txt_documento_numero.CssClass = "txt_entero_blo"
            txt_prefijo.CssClass = "txt_formulario_blo"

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
            bus_tercero_proveedor.CssClass = "_blo"

            bus_prioridadDocumento.CssClass = "_blo"
            busContactos.CssClass = "_blo"
            ' These override the classes set a few lines above for number and prefix. The later
            ' assignment wins, so number, prefix and separator all show as lbl_docResaltado.
            txt_documento_numero.CssClass = "lbl_docResaltado"
            txt_prefijo.CssClass = "lbl_docResaltado"
            lbl_separador.CssClass = "lbl_docResaltado"
            ' Postback is off for both lookups here and in listing. The edit block turns it back
            ' on for the subtype only, and never for priority.
            bus_prioridadDocumento.a_bol_postBack = False
            bus_subtipoDocumento.a_bol_postBack = False
            ' The taxonomy and its label are shown in view and edit modes, and hidden only in
            ' listing.
            tax_taxonomia.Visible = True
            tax_taxonomia.CssClass = "_blo"
            lbl_taxonomia.Visible = True
        End If
        If (Me.a_enu_estadoFormulario = enu_estadoFormulario.Listar) Then 'listar
            ' Blanking the save button's key handler undoes the eval_enter handler that edit mode
            ' attaches to the same button.
            imbGuardar.Attributes("onkeypress") = ""
            ' Fields are cleared before the search controls appear, so a search does not inherit
            ' values from a record viewed or edited earlier.
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            s_quitarPropiedadesEdicion()
            ' The branch lookup is set non-recursive here as well as in s_limpiarControles.
            bus_sucursal.a_bol_recursivoTodoelArbol = False
            txt_documento_ot.CssClass = "txt_formulario_bus"
            txt_motivoServicio.CssClass = "txt_formulario_bus"
            rbl_enTaller.CssClass = "rbl_bus"
            txt_diagnosticoInicial.CssClass = "txt_formulario_bus"
            txt_contacto.CssClass = "txt_formulario_bus"
            txt_cargo.CssClass = "txt_formulario_bus"
            txt_telefono.CssClass = "txt_formulario_bus"
            txt_fax.CssClass = "txt_formulario_bus"
            txt_email.CssClass = "txt_formulario_bus"
            txt_direccionUbicacion.CssClass = "txt_formulario_bus"
            txt_duracionEstimada.CssClass = "txt_numero_bus"
            txt_ComentarioCancelada.CssClass = "txt_formulario_bus"
            txt_Comentarios.CssClass = "txt_formulario_bus"
            fec_fechaGarantia_ff.CssClass = "txt_fecha_bus"
            fec_fechaGarantia_ff.CssClassHora = "txt_hora_bus"
            fec_fechaCompromiso_fh.CssClass = "txt_fecha_bus"
            fec_fechaCompromiso_fh.CssClassHora = "txt_hora_bus"
            txt_trabajos.CssClass = "txt_formulario_bus"
            txt_recomendaciones.CssClass = "txt_formulario_bus"
            txt_compromisos.CssClass = "txt_formulario_bus"
            txt_reclamacionFabrica.CssClass = "txt_formulario_bus"
            txt_porcentajeCliente.CssClass = "txt_numero_bus"
            txt_porcentajeDistribuidor.CssClass = "txt_numero_bus"
            txt_porcentajeFabricante.CssClass = "txt_numero_bus"
            rbl_segunTempario.CssClass = "rbl_bus"
            rbl_distribuyeCentros.CssClass = "rbl_bus"

            bus_tipoServicio.CssClass = "_bus"
            bus_equipo.CssClass = "_bus"
            bus_usuario_coordinador.CssClass = "_bus"
            busUsuarioAsignado.CssClass = "_bus"
            bus_motivoCancelacion.CssClass = "_bus"
            bus_tercero.CssClass = "_bus"
            bus_sucursal.CssClass = "_bus"
            bus_sistema.CssClass = "_bus"
            bus_departamentoSolicitud.CssClass = "_bus"
            bus_contrato.CssClass = "_bus"
            bus_zona.CssClass = "_bus"
            bus_estados.a_bol_deshabilitar = False
            bus_estados.CssClass = "_bus"
            busContactos.CssClass = "_bus"
            txt_documento_codigo.CssClass = "txt_formulario_bus"
            txt_documento_numero.CssClass = "txt_entero_bus"
            txt_prefijo.CssClass = "txt_formulario_bus"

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
            bus_tercero_proveedor.CssClass = "_bus"
            bus_prioridadDocumento.CssClass = "_bus"


            ' Reapplying the search classes to number and prefix replaces the lbl_docResaltado
            ' style the other two blocks give them. The separator goes back to plain lbl.
            txt_documento_numero.CssClass = "txt_entero_bus"
            txt_prefijo.CssClass = "txt_formulario_bus"
            lbl_separador.CssClass = "lbl"
            bus_prioridadDocumento.a_bol_postBack = False
            bus_subtipoDocumento.a_bol_postBack = False
            tax_taxonomia.CssClass = "_bus"
            tax_taxonomia.Visible = False
            lbl_taxonomia.Visible = False

            ' Equipment, branch and client are always unlocked in search mode, whatever the
            ' bloquearCamposOrdenServicio lock set in edit mode. The client filter is also
            ' cleared.
            bus_equipo.a_bol_deshabilitar = False
            bus_sucursal.a_bol_deshabilitar = False
            bus_tercero_cliente.a_bol_deshabilitar = False
            bus_tercero_cliente.a_str_filtros = ""
            m_bol_buscar = True

            ' The equipment filter is emptied and rebound so a search can reach equipment that
            ' edit mode's active-only filter hides.
            bus_equipo.a_str_filtros = ""
            bus_equipo.s_enlazar()

            ' This looks up active permission rows linking the current role to work-order
            ' subtypes. Example: if the role is linked to two such subtypes, the subtype lookup
            ' offers just those two. If the role has no rows, every work-order subtype is offered.
            Dim dttseg_perfil_subtipodocumentos As DataTable = seg_perfil_subtipoDocumento.f_dttseg_perfil_subtipoDocumentos("active = 1 and id_perfil = " & web.f_str_rolActual() & " and  id_subtipoDocumento in (select id from doc_subtipoDocumento where id_tipoDocumento = " & samm_logica.enu_tipoDocumento.OrdenTrabajo & ")", "", "", web.f_str_empresaActual())
            If dttseg_perfil_subtipodocumentos.Rows.Count > 0 Then
                bus_subtipoDocumento.a_str_filtros = "id_tipoDocumento=" & samm_logica.enu_tipoDocumento.OrdenTrabajo & " and id in (select id_subtipoDocumento from seg_perfil_subtipodocumento where id_perfil = " & web.f_str_rolActual() & " and active = 1) "
            Else
                bus_subtipoDocumento.a_str_filtros = "id_tipoDocumento=" & samm_logica.enu_tipoDocumento.OrdenTrabajo
            End If
            ' Rebinding applies whichever subtype filter was chosen just above.
            bus_subtipoDocumento.s_enlazar()
        End If
        If (Me.a_enu_estadoFormulario = enu_estadoFormulario.Insertar Or Me.a_enu_estadoFormulario = enu_estadoFormulario.Modificar) Then 'insertar y modificar
            If Me.a_enu_estadoFormulario = enu_estadoFormulario.Modificar Then
                ' The limit date comes from the selected priority and a base date. A document date
                ' of 1 Jan 1900 or Date.MinValue counts as empty, so Now is used instead. For
                ' example, a date left at Date.MinValue by s_limpiarControles gives a limit
                ' computed from Now. The equipment argument is always new equ_equipo(-1).
                fec_fechaLimite_fh.FechaSeleccionada = Documento.f_dat_fechaLimite(bus_prioridadDocumento.ValorSeleccionado, IIf(fec_fecha_fh.FechaSeleccionada <> (New Date(1900, 1, 1)) And fec_fecha_fh.FechaSeleccionada <> Date.MinValue, fec_fecha_fh.FechaSeleccionada, Now), New equ_equipo(-1))
                ' The copy keeps the current document date so the client-side recalculation has
                ' the earlier value to compare against.
                fec_fecha_fhCopia.FechaSeleccionada = fec_fecha_fh.FechaSeleccionada
                ' recalcularFechaLimite receives three client IDs in order: the date textbox, the
                ' limit textbox and the copy textbox. Each is found through an inner control with
                ' ID txt_fecha, so all three date controls must contain one. If one is missing,
                ' FindControl returns Nothing and reading ClientID throws.
                DirectCast(fec_fecha_fh.FindControl("txt_fecha"), System.Web.UI.WebControls.TextBox).Attributes("onchange") = "javascript:recalcularFechaLimite('" & DirectCast(fec_fecha_fh.FindControl("txt_fecha"), System.Web.UI.WebControls.TextBox).ClientID & "','" & DirectCast(fec_fechaLimite_fh.FindControl("txt_fecha"), System.Web.UI.WebControls.TextBox).ClientID & "','" & DirectCast(fec_fecha_fhCopia.FindControl("txt_fecha"), System.Web.UI.WebControls.TextBox).ClientID & "')"

                ' This is the same role-based subtype filter as in listing, applied only when
                ' modifying. It is set before s_controlesEdicion binds the subtype lookup, so that
                ' binding uses it. Insertar does not set the filter here.
                Dim dttseg_perfil_subtipodocumentos As DataTable = seg_perfil_subtipoDocumento.f_dttseg_perfil_subtipoDocumentos("active = 1 and id_perfil = " & web.f_str_rolActual() & " and  id_subtipoDocumento in (select id from doc_subtipoDocumento where id_tipoDocumento = " & samm_logica.enu_tipoDocumento.OrdenTrabajo & ")", "", "", web.f_str_empresaActual())
                If dttseg_perfil_subtipodocumentos.Rows.Count > 0 Then
                    bus_subtipoDocumento.a_str_filtros = "id_tipoDocumento=" & samm_logica.enu_tipoDocumento.OrdenTrabajo & " and id in (select id_subtipoDocumento from seg_perfil_subtipodocumento where id_perfil = " & web.f_str_rolActual() & " and active = 1) "
                Else
                    bus_subtipoDocumento.a_str_filtros = "id_tipoDocumento=" & samm_logica.enu_tipoDocumento.OrdenTrabajo
                End If
            End If

            ' On a key press, eval_enter gets the client IDs of the save button and the message
            ' label. The listing block blanks this handler again.
            imbGuardar.Attributes("onkeypress") = "javascript:return eval_enter(event,'" & imbGuardar.ClientID & "','" & lbl_mensaje.ClientID & "');"
            s_ocultarControlesBusqueda()
            ' s_controlesEdicion runs before the restyling and before the equipment filter below.
            ' It loads defaults for a new record, marks required fields and binds the lookups.
            s_controlesEdicion()

            txt_documento_ot.CssClass = "txt_formulario"
            txt_motivoServicio.CssClass = "txt_formulario"
            rbl_enTaller.CssClass = "rbl"
            txt_diagnosticoInicial.CssClass = "txt_formulario"
            txt_contacto.CssClass = "txt_formulario"
            txt_cargo.CssClass = "txt_formulario"
            txt_telefono.CssClass = "txt_formulario"
            txt_fax.CssClass = "txt_formulario"
            txt_email.CssClass = "txt_formulario"
            txt_direccionUbicacion.CssClass = "txt_formulario"
            txt_duracionEstimada.CssClass = "txt_numero"
            txt_ComentarioCancelada.CssClass = "txt_formulario"
            txt_Comentarios.CssClass = "txt_formulario"
            fec_fechaGarantia_ff.CssClass = "txt_fecha"
            fec_fechaGarantia_ff.CssClassHora = "txt_hora"
            fec_fechaCompromiso_fh.CssClass = "txt_fecha"
            fec_fechaCompromiso_fh.CssClassHora = "txt_hora"
            txt_trabajos.CssClass = "txt_formulario"
            txt_recomendaciones.CssClass = "txt_formulario"
            txt_compromisos.CssClass = "txt_formulario"
            txt_reclamacionFabrica.CssClass = "txt_formulario"
            txt_porcentajeCliente.CssClass = "txt_numero"
            txt_porcentajeDistribuidor.CssClass = "txt_numero"
            txt_porcentajeFabricante.CssClass = "txt_numero"
            rbl_segunTempario.CssClass = "rbl"
            rbl_distribuyeCentros.CssClass = "rbl"

            bus_tipoServicio.CssClass = ""
            bus_equipo.CssClass = ""
            busUsuarioAsignado.CssClass = ""
            bus_usuario_coordinador.CssClass = ""
            bus_motivoCancelacion.CssClass = ""
            bus_tercero.CssClass = ""
            bus_sucursal.CssClass = ""
            bus_sistema.CssClass = ""
            bus_departamentoSolicitud.CssClass = ""
            bus_zona.CssClass = ""
            bus_contrato.CssClass = ""
            bus_estados.CssClass = ""
            busContactos.CssClass = ""
            ' Status stays disabled while editing, as it is in view mode.
            bus_estados.a_bol_deshabilitar = True
            txt_documento_codigo.CssClass = "txt_formulario"
            txt_documento_numero.CssClass = "txt_entero"
            txt_prefijo.CssClass = "txt_formulario"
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
            bus_tercero_proveedor.CssClass = ""
            bus_prioridadDocumento.CssClass = ""
            ' As in view mode, these override the txt_entero and txt_formulario classes assigned
            ' just above.
            txt_documento_numero.CssClass = "lbl_docResaltado"
            txt_prefijo.CssClass = "lbl_docResaltado"
            lbl_separador.CssClass = "lbl_docResaltado"
            tax_taxonomia.Visible = True
            tax_taxonomia.CssClass = ""

            ' While editing, only equipment whose state is active is offered. This rebinding comes
            ' after s_controlesEdicion, which may already have picked an equipment from a rental
            ' detail.
            bus_equipo.a_str_filtros = "equ_estadoEquipo_activo='true'"
            bus_equipo.s_enlazar()

            lbl_taxonomia.Visible = True

            'campo bloqueo sucursal, cliente y equipo
            If CInt(gen_config.f_dttgen_configes("modulo = 'con' and config='bloquearCamposOrdenServicio'", "eid", "valor", web.f_str_empresaActual()).Rows.Item(0).Item("valor")) = 1 Then
                ' The config read above needs a 'bloquearCamposOrdenServicio' row (the contract tab's setting) for the current company,
                ' because row 0 is read without a count check. The work order is loaded first,
                ' because AndAlso evaluates left to right, so it is built even when the selected
                ' id is 0. Equipment, branch and client lock only when inserting from a selected
                ' record whose work order has a contract. Any other case unlocks them.
                If New doc_documento_ot(Me.a_int_idRegistroSeleccionado, web.f_int_usuarioActual()).a_int_id_contrato > 0 AndAlso Me.a_enu_estadoFormulario = enu_estadoFormulario.Insertar AndAlso Me.a_int_idRegistroSeleccionado <> 0 Then
                    bus_equipo.a_bol_deshabilitar = True
                    bus_sucursal.a_bol_deshabilitar = True
                    bus_tercero_cliente.a_bol_deshabilitar = True
                Else
                    ' When the setting is not 1, neither branch runs and the three lock flags are
                    ' left as they were.
                    bus_equipo.a_bol_deshabilitar = False
                    bus_sucursal.a_bol_deshabilitar = False
                    bus_tercero_cliente.a_bol_deshabilitar = False
                End If
            End If

            ' Removing every "return" and "false;" from the client drop-change script stops it
            ' from cancelling the event, so the postback enabled next can happen. Running this
            ' again is harmless because the tokens are already gone.
            bus_subtipoDocumento.a_str_onClientDropChange = bus_subtipoDocumento.a_str_onClientDropChange.Replace("return", "").Replace("false;", "")
            bus_subtipoDocumento.a_bol_postBack = True
            ' With no subtype selected (value 0), the priority filter is left as it was and is not
            ' rebound here. s_controlesEdicion has already bound priority once.
            If (bus_subtipoDocumento.ValorSeleccionado > 0) Then
                Dim IntIDSubtipoDcto As Integer = bus_subtipoDocumento.ValorSeleccionado
                ' This reads the priority links of the selected subtype for the current company.
                ' Their id_prioridadDocumento values are joined into an id list for the temporary
                ' filter.
                Dim dttPriori As DataTable = doc_prioridadSubtipoDocumento.f_dttdoc_prioridadSubtipoDocumentos("id_subtipoDocumento = " & IntIDSubtipoDcto, "", "", web.f_str_empresaActual())
                If dttPriori.Rows.Count > 0 Then
                    ' Priorities are limited to those linked to the chosen subtype. If the subtype
                    ' has no linked priorities, the temporary filter is cleared.
                    bus_prioridadDocumento.a_str_filtroTemporal = " id in (" & Miscelanea.f_str_campoToComas(dttPriori, "id_prioridadDocumento", ",") & " )"
                Else
                    bus_prioridadDocumento.a_str_filtroTemporal = ""
                End If
                ' Rebinding happens in both branches, so a cleared filter takes effect as well as
                ' a new one.
                bus_prioridadDocumento.s_enlazar()

            End If
        End If
        ' The closing-date step runs after every state, including states no block above handled.
        s_esconderCampoFechaCierre()
    End Sub
    ''' <summary>
    ''' Prepares the edit form. A new record (selected id 0) gets its initial values from one
    ''' source. An existing record only has its date lock adjusted. In both cases the required
    ''' fields are set and the lookups are bound, ending with the limit-date calculation.
    ''' </summary>
    Sub s_controlesEdicion()
        If Me.a_int_idRegistroSeleccionado = 0 Then

            ' For a new record the sources are checked in order: the src query value first, then
            ' dalq, and only if both are empty the page's default subtype.
            If Request.QueryString("src") <> "" Then
                s_precargarInfo()

            ElseIf Request.QueryString("dalq") <> "" Then

                ' dalq must be an integer, because CInt throws on text that is not numeric. The
                ' rental detail supplies the equipment, and s_bus_equipo(True) then runs the
                ' equipment selection logic on it.
                Dim dall = New equ_detalleAlquiler(CInt(Request.QueryString("dalq")), web.f_int_usuarioActual())
                Dim dal = New doc_documento_alquiler(dall.a_int_id_documento_alquiler, web.f_int_usuarioActual())
                bus_equipo.ValorSeleccionado = dall.a_int_id_equipo
                s_bus_equipo(True)

            Else
                ' The page must be a FormularioDocumento for this cast to work. A default subtype
                ' whose text contains "#Modif#" is rejected and reset to 0, so the user must pick
                ' one.
                bus_subtipoDocumento.ValorSeleccionado = DirectCast(Page, FormularioDocumento).f_int_subtipoPredeterminado(enu_tipoDocumento.OrdenTrabajo)
                If bus_subtipoDocumento.TextoSeleccionado.Contains("#Modif#") Then
                    bus_subtipoDocumento.ValorSeleccionado = 0
                End If
            End If
            ' A new record starts at the configured date, with the date field editable.
            fec_fecha_fh.FechaSeleccionada = web.f_dta_fechaConfigurada()
            fec_fecha_fh.a_bol_deshabilitar = False

            'Insertar
            DirectCast(Page, FormularioDocumento).s_setPrefijo(bus_subtipoDocumento, txt_prefijo, False, True)
            ' The provider lookup is rebound after the prefix is set from the subtype.
            bus_tercero_proveedor.s_enlazar()

        Else
            ' For an existing id, inserting locks the date and modifying unlocks it. Any other
            ' state leaves the lock as it is.
            If (Me.a_enu_estadoFormulario = enu_estadoFormulario.Insertar) Then
                fec_fecha_fh.a_bol_deshabilitar = True
            ElseIf (Me.a_enu_estadoFormulario = enu_estadoFormulario.Modificar) Then
                fec_fecha_fh.a_bol_deshabilitar = False
            End If
        End If
        If web.f_bln_esProveedor() Then
            ' A provider user gets their own third party preset from their contact record. Row 0
            ' is read without a count check, so such a user needs a ter_contacto row with their
            ' id_usuario.
            bus_tercero_proveedor.ValorSeleccionado = CInt(ter_contacto.f_dttter_contactos("id_usuario=" & web.f_int_usuarioActual(), "", "id_tercero", "").Rows.Item(0).Item(0))
        End If

        ' Each required control joins the "form" validation group so they are validated together.
        ' Each lookup is rebound after its flags are set.
        bus_subtipoDocumento.a_str_grupoValidacion = "form"
        bus_subtipoDocumento.a_bln_obligatorio = True
        bus_subtipoDocumento.s_enlazar()

        fec_fecha_fh.a_str_grupoValidacion = "form"
        fec_fecha_fh.a_bln_obligatorio = True

        fec_fechaSugerida_fh.a_str_grupoValidacion = "form"
        fec_fechaSugerida_fh.a_bln_obligatorio = True
        fec_fechaLimite_fh.a_str_grupoValidacion = "form"
        fec_fechaLimite_fh.a_bln_obligatorio = True

        bus_departamentoSolicitud.a_str_grupoValidacion = "form"
        bus_departamentoSolicitud.a_bln_obligatorio = True
        bus_departamentoSolicitud.s_enlazar()

        bus_sucursal.a_str_grupoValidacion = "form"
        bus_sucursal.a_bln_obligatorio = True
        bus_sucursal.s_enlazar()

        bus_tipoServicio.a_str_grupoValidacion = "form"
        bus_tipoServicio.a_bln_obligatorio = True
        bus_tipoServicio.s_enlazar()

        bus_zona.a_str_grupoValidacion = "form"
        bus_zona.a_bln_obligatorio = True
        bus_zona.s_enlazar()

        ' Priority is rebound but, unlike its neighbours, not marked required here.
        bus_prioridadDocumento.s_enlazar()

        bus_subtipoDocumento.a_str_clientIDTxtPrefijo = txt_prefijo.ClientID

        tax_taxonomia.a_str_grupoValidacion = "form"
        tax_taxonomia.a_bln_obligatorio = True

        tax_taxonomia.s_enlazar()
        ' The limit-date calculation is enabled last, after the date, limit date and priority
        ' controls have been configured.
        s_habilitarCalculoFechaLimite()
    End Sub
    ''' <summary>
    ''' Resets every field for a fresh search. Dates are set to Date.MinValue, which the limit-date
    ''' calculation in modify mode treats as empty. The lookups use s_limpiar, and the listing block
    ''' calls this before showing the search controls.
    ''' </summary>
    Overrides Sub s_limpiarControles()

        txt_documento_ot.Text = ""
        txt_motivoServicio.Texto = ""
        rbl_enTaller.SelectedValue = Nothing
        txt_diagnosticoInicial.Texto = ""
        txt_contacto.Text = ""
        txt_cargo.Text = ""
        txt_telefono.Text = ""
        txt_fax.Text = ""
        txt_email.Text = ""
        txt_direccionUbicacion.Texto = ""

        bus_zona.s_limpiar()
        txt_duracionEstimada.Text = ""
        txt_ComentarioCancelada.Texto = ""
        txt_Comentarios.Texto = ""
        fec_fechaGarantia_ff.FechaSeleccionada = Date.MinValue
        fec_fechaCompromiso_fh.FechaSeleccionada = Date.MinValue
        txt_trabajos.Texto = ""
        txt_recomendaciones.Texto = ""
        txt_compromisos.Texto = ""
        txt_reclamacionFabrica.Text = ""
        txt_porcentajeCliente.Text = ""
        txt_porcentajeDistribuidor.Text = ""
        txt_porcentajeFabricante.Text = ""
        rbl_segunTempario.SelectedValue = Nothing
        rbl_distribuyeCentros.SelectedValue = Nothing
        bus_tipoServicio.s_limpiar()
        bus_equipo.s_limpiar()
        bus_usuario_coordinador.s_limpiar()
        bus_motivoCancelacion.s_limpiar()
        busUsuarioAsignado.s_limpiar()
        bus_tercero.s_limpiar()
        bus_sucursal.s_limpiar()
        bus_sistema.s_limpiar()
        bus_departamentoSolicitud.s_limpiar()
        bus_contrato.s_limpiar()
        bus_estados.s_limpiar()
        txt_documento_codigo.Text = ""
        txt_documento_numero.Text = ""
        txt_prefijo.Text = ""
        fec_fecha_fh.FechaSeleccionada = Date.MinValue
        fec_fechaSugerida_fh.FechaSeleccionada = Date.MinValue
        fec_fechaCierre_ff.FechaSeleccionada = Date.MinValue
        fec_fechaLimite_fh.FechaSeleccionada = Date.MinValue
        bus_subtipoDocumento.s_limpiar()
        bus_tercero_cliente.s_limpiar()
        bus_tercero_proveedor.s_limpiar()
        ' Unlike the other lookups, the provider is set to -1 and rebound instead of only being
        ' cleared.
        bus_tercero_proveedor.ValorSeleccionado = -1
        bus_tercero_proveedor.s_enlazar()
        bus_prioridadDocumento.s_limpiar()
        busContactos.ValorSeleccionado = ""

        ' The equipment-dependent list is pointed at equipment -1 and rebound, so it no longer
        ' shows data from a previous equipment.
        eqSols.a_ind_idEquipo = -1
        eqSols.s_enlazar()
        bus_sucursal.a_bol_recursivoTodoelArbol = False
        lbl_patch.Text = ""
        lbl_clienteBloqueado.Text = ""
        lbl_sucursalBloqueado.Text = ""

        tax_taxonomia.s_limpiar()

    End Sub

    ''' <summary>
    ''' After the base focus logic, focus moves to the subtype lookup through its client ID.
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()
        SetFocus(bus_subtipoDocumento.a_str_clientID)
    End Sub
End Class
End Namespace
