' Sets up a request document's user control for the current form state (read, search, update or
' insert) by restyling its fields, binding its lookup controls and wiring its client-side scripts.
' s_cambiarEstadoControles runs the base state change first, then branches on
' a_enu_estadoFormulario. Search mode calls s_limpiarControles. Update and insert call
' s_controlesEdicion, which preloads defaults for new records, sets required fields and rebinds
' the lookups. The current user's name, job title and email are read once at the start and
' embedded in a client script, so the browser can fill the requester fields when the subtype
' changes. s_esconderCampoFechaCierre runs last in every state.
Imports System.Data
Imports samm_logica
Imports capadatos.samm_datos
Imports System.Web.UI

Imports System.Web.UI.WebControls
Imports System.Web
Imports website.samm_web

Namespace samm_componentes
Partial Public Class controles_seg_doc_documento_solicitud
    Inherits formularioASCX

    ''' <summary>
    ''' Applies state-specific styling and behaviour after the base class has done its own state
    ''' change, so the assignments here take precedence over whatever the base set.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()

        ' Clears any message left from a previous request before the new state is applied.
        lbl_mensaje.Text = ""
        MyBase.s_cambiarEstadoControles()
        Dim ds_usuario As New DataTable
        ' Loads the current active user. The three reads from row 0 below need this query to
        ' return a row; if there is no active user with that id, the indexing throws before any
        ' state branch runs.
        ds_usuario = seg_usuario.f_dttseg_usuarios("id in(" & web.f_int_usuarioActual & ") and active=1 ", "", "usuario, seg_cargo_cargo, email, nombre", "")

        ' These values are used only in the update and insert branch, where they are passed into
        ' the subtype change script.
        Dim str_nombre As String = ds_usuario.Rows(0)("nombre")
        Dim str_cargo As String = ds_usuario.Rows(0)("seg_cargo_cargo")
        Dim str_email As String = ds_usuario.Rows(0)("email")

        ' In read mode, search controls are hidden, edit properties are removed and every field
        ' gets its read-style class. The states list is also disabled.
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.read Then

            s_ocultarControlesBusqueda()
            s_quitarPropiedadesEdicion()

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
            bus_UsuarioAsignado.CssClass = "_blo"
            bus_tercero_cliente.CssClass = "_blo"
            bus_tercero_proveedor.CssClass = "_blo"
            bus_UsuarioAsignado.CssClass = "_blo"
            bus_prioridadDocumento.CssClass = "_blo"
            busContactos.CssClass = "_blo"
            bus_subtipoDocumento.a_bol_postBack = False
            bus_prioridadDocumento.a_bol_postBack = False
            bus_estados.CssClass = "_blo"
            bus_estados.a_bol_deshabilitar = True
            ' Number, prefix and separator share the highlighted style in read and edit modes;
            ' only search mode gives them input styles.
            txt_documento_numero.CssClass = "lbl_docResaltado"
            txt_prefijo.CssClass = "lbl_docResaltado"
            lbl_separador.CssClass = "lbl_docResaltado"
            ' The equipment lookup gets the same extra parameter in read and search modes.
            bus_equipo.a_str_parametros = "&sol=1"
            tax_taxonomia.Visible = True
            tax_taxonomia.CssClass = "_blo"
            lbl_taxonomia.Visible = True
        End If

        ' In search mode, the Enter handler on the save button is removed and all values are
        ' cleared before the search controls are shown, so data from the previous record does not
        ' become search criteria.
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.search Then
            ' The branch lookup is made non-recursive and any client filter left from another
            ' state is dropped.
            bus_sucursal.a_bol_recursivoTodoelArbol = False
            bus_tercero_cliente.a_str_filtros = ""
            m_bol_buscar = True
            imbGuardar.Attributes("onkeypress") = ""
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            s_quitarPropiedadesEdicion()
            bus_departamentoSolicitud.CssClass = "_bus"
            bus_medioSolicitud.CssClass = "_bus"
            bus_equipo.CssClass = "_bus"
            bus_sucursal.CssClass = "_bus"
            bus_UsuarioAsignado.CssClass = "_bus"
            bus_zona.CssClass = "_bus"
            txt_cargo.CssClass = "txt_formulario_bus"
            txt_direccion.CssClass = "txt_formulario_bus"
            fec_fecha_fh.CssClass = "txt_fecha_bus"
            fec_fecha_fh.CssClassHora = "txt_hora_bus"

            fec_fechasugerida_ff.CssClass = "txt_fecha_bus"
            fec_fechasugerida_ff.CssClassHora = "txt_hora_bus"

            fec_fechaLimite_fh.CssClass = "txt_fecha_bus"
            fec_fechaLimite_fh.CssClassHora = "txt_hora_bus"

            bus_UsuarioAsignado.CssClass = "_bus"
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
            busContactos.CssClass = "_bus"
            bus_tercero_proveedor.CssClass = "_bus"
            bus_prioridadDocumento.CssClass = "_bus"
            bus_prioridadDocumento.a_bol_postBack = False
            bus_subtipoDocumento.a_bol_postBack = False
            bus_estados.a_bol_deshabilitar = False
            bus_estados.CssClass = "_bus"
            ' The hour-meter field and the taxonomy are hidden because they take no part in a
            ' search.
            txt_horometro.Visible = False
            txt_documento_numero.CssClass = "txt_entero_bus"
            txt_prefijo.CssClass = "txt_formulario_bus"
            lbl_separador.CssClass = "lbl"
            bus_equipo.a_str_parametros = "&sol=1"
            tax_taxonomia.CssClass = "_bus"
            tax_taxonomia.Visible = False
            lbl_taxonomia.Visible = False
            ' Clearing and rebinding the equipment filter undoes the active-equipment restriction
            ' that update mode applies, so a search can find any equipment.
            bus_equipo.a_str_filtros = ""
            bus_equipo.s_enlazar()

            ' The subtype filter depends on the current role. If the role has any active subtype
            ' assignments for document type 1, only those subtypes are offered; otherwise all
            ' type-1 subtypes are. For example, a role with two assigned subtypes sees just those
            ' two. s_controlesEdicion uses the same rule.
            If seg_perfil_subtipoDocumento.f_dttseg_perfil_subtipoDocumentos("active = 1 and id_perfil = " & web.f_str_rolActual & " and  id_subtipoDocumento in (select id from doc_subtipoDocumento where id_tipoDocumento = " & 1 & ")", "", "", web.f_str_empresaActual).Rows.Count > 0 Then
                bus_subtipoDocumento.a_str_filtros = "id_tipoDocumento=" & 1 & " and id in (select id_subtipoDocumento from seg_perfil_subtipodocumento where id_perfil = " & web.f_str_rolActual & " and active = 1) "
            Else
                bus_subtipoDocumento.a_str_filtros = "id_tipoDocumento=" & 1
            End If

            ' Rebinding is needed for the new filter to take effect.
            bus_subtipoDocumento.s_enlazar()
        End If

        ' Update and insert share most of the setup; only insert also precomputes the limit date.
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.update Or Me.a_enu_estadoFormulario = enu_estadoFormulario.insert Then
            If Me.a_enu_estadoFormulario = enu_estadoFormulario.insert Then

                ' The limit date is derived from the selected priority and the start date. If the
                ' start date is empty (Nothing) or holds 1/1/1900, the configured date is used
                ' instead, so an empty field never feeds 1/1/1900 into the calculation.
                fec_fechaLimite_fh.FechaSeleccionada = Documento.f_dat_fechaLimite(bus_prioridadDocumento.ValorSeleccionado, IIf(fec_fecha_fh.FechaSeleccionada <> #1/1/1900# And fec_fecha_fh.FechaSeleccionada <> Nothing, fec_fecha_fh.FechaSeleccionada, web.f_dta_fechaConfigurada), New equ_equipo(-1))
                ' The hidden copy stores the same base date. The onchange script below receives
                ' the client ids of the start, limit and copy textboxes, so the limit can be
                ' recalculated in the browser when the start date is edited.
                fec_fecha_fhCopia.FechaSeleccionada = IIf(fec_fecha_fh.FechaSeleccionada <> #1/1/1900# And fec_fecha_fh.FechaSeleccionada <> Nothing, fec_fecha_fh.FechaSeleccionada, web.f_dta_fechaConfigurada)
                CType(fec_fecha_fh.FindControl("txt_fecha"), TextBox).Attributes("onchange") = "javascript:recalcularFechaLimite('" & CType(fec_fecha_fh.FindControl("txt_fecha"), TextBox).ClientID & "','" & CType(fec_fechaLimite_fh.FindControl("txt_fecha"), TextBox).ClientID & "','" & CType(fec_fecha_fhCopia.FindControl("txt_fecha"), TextBox).ClientID & "')"

            End If
            'hacer que el boton enter el evento onkeypress para evitar error con focus()

            imbGuardar.Attributes("onkeypress") = "javascript:return eval_enter(event,'" & imbGuardar.ClientID & "');"

            ' Runs before the edit styling below. It sets defaults, required fields and lookup
            ' bindings.
            s_controlesEdicion()
            s_ocultarControlesBusqueda()
            ' The hour meter is emptied and hidden in both edit modes.
            Me.txt_horometro.Text = ""
            Me.txt_horometro.Visible = False
            Me.lbl_horometro.Visible = False
            bus_departamentoSolicitud.CssClass = ""
            bus_medioSolicitud.CssClass = ""
            bus_equipo.CssClass = ""
            bus_sucursal.CssClass = ""
            bus_UsuarioAsignado.CssClass = ""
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
            bus_UsuarioAsignado.CssClass = ""
            bus_tercero_proveedor.CssClass = ""
            bus_prioridadDocumento.CssClass = ""
            busContactos.CssClass = ""
            bus_estados.CssClass = ""
            ' The states list stays disabled while editing; only search mode enables it.
            bus_estados.a_bol_deshabilitar = True
            txt_documento_numero.CssClass = "lbl_docResaltado"
            txt_prefijo.CssClass = "lbl_docResaltado"
            lbl_separador.CssClass = "lbl_docResaltado"
            tax_taxonomia.Visible = True
            tax_taxonomia.CssClass = ""
            lbl_taxonomia.Visible = True

            ' When an existing record is being updated, only active equipment is listed. In other
            ' cases the filter is cleared so that every piece of equipment appears.
            If Me.a_int_idRegistroSeleccionado And Me.a_enu_estadoFormulario = enu_estadoFormulario.update Then
                bus_equipo.a_str_filtros = "equ_estadoEquipo_activo='True'"
                bus_equipo.s_enlazar()
            Else
                bus_equipo.a_str_filtros = ""
                bus_equipo.s_enlazar()
            End If

            ' The client id of the inner dropdown and a comma-separated list of the subtype ids
            ' flagged to load the requester are both needed by the client script below.
            Dim drp_subtipo As DropDownList = CType(bus_subtipoDocumento.FindControl("drplistado"), DropDownList)
            Dim dtt_subtipoDocumento As DataTable = doc_subtipoDocumento.f_dttdoc_subtipoDocumentos("cargarsolicitante=1 and active=1 and id_tipoDocumento=1", "", "id,cargarSolicitante", "")
            If Me.a_int_idRegistroSeleccionado = 0 Then
                ' For a new record, "return" and "false;" are stripped from the existing handler
                ' so that it no longer cancels the change. For example, "return false;" becomes "
                ' ;". The appended call then runs, and postback is enabled below.
                bus_subtipoDocumento.a_str_onClientDropChange = bus_subtipoDocumento.a_str_onClientDropChange.Replace("return", "").Replace("false;", "") + ";"
            End If
            ' The call receives the dropdown id, the list of requester-loading subtypes, the three
            ' target textbox ids and the user's name, title and email. These values are
            ' JavaScript-encoded, so quotes in them cannot break the string literals.
            bus_subtipoDocumento.a_str_onClientDropChange += "s_actualizarDocumento('" & drp_subtipo.ClientID & "','" & Miscelanea.f_str_campoToComas(dtt_subtipoDocumento, "id", ",") & "','" & Me.txt_solicitante.ClientID & "','" & Me.txt_cargo.ClientID & "','" & Me.txt_email.ClientID & "','" & HttpUtility.JavaScriptStringEncode(str_nombre) & "','" & HttpUtility.JavaScriptStringEncode(str_cargo) & "','" & HttpUtility.JavaScriptStringEncode(str_email) & "');"
            ' A new record posts back on subtype change. An existing record ends the handler with
            ' "return false;", so the change stays client-side.
            If Me.a_int_idRegistroSeleccionado = 0 Then
                bus_subtipoDocumento.a_bol_postBack = True
            Else
                bus_subtipoDocumento.a_str_onClientDropChange += "return false;"
            End If


            ' With a subtype chosen, priorities are limited to those configured for it. If none
            ' are configured, no temporary filter is set and the lookup binds unfiltered.
            If bus_subtipoDocumento.ValorSeleccionado > 0 Then
                Dim dtt_prioridad As DataTable = doc_prioridadSubtipoDocumento.f_dttdoc_prioridadSubtipoDocumentos("id_subtipoDocumento = " & bus_subtipoDocumento.ValorSeleccionado, "", "", web.f_str_empresaActual)
                If dtt_prioridad.Rows.Count > 0 Then
                    bus_prioridadDocumento.a_str_filtroTemporal = " id in (" & Miscelanea.f_str_campoToComas(dtt_prioridad, "id_prioridadDocumento", ",") & " )"
                End If
                bus_prioridadDocumento.s_enlazar()
            End If


        End If
        ' Runs for every state, after the state-specific setup.
        s_esconderCampoFechaCierre()
    End Sub

    ''' <summary>
    ''' Configures the fields for update and insert. New records get their subtype, medium, date and
    ''' requester preloaded; every record gets the "form" validation group and its required flags.
    ''' </summary>
    Public Sub s_controlesEdicion()
        txt_prefijo.ReadOnly = True


        If Me.a_int_idRegistroSeleccionado = 0 Then

            ' A "src" query-string value means the data is preloaded from another source instead
            ' of the default subtype logic.
            If Request.QueryString("src") <> "" Then
                s_precargarInfo()
            Else


                If seg_perfil_subtipoDocumento.f_dttseg_perfil_subtipoDocumentos("active = 1 and id_perfil = " & web.f_str_rolActual & " and  id_subtipoDocumento in (select id from doc_subtipoDocumento where id_tipoDocumento = " & 1 & ")", "", "", web.f_str_empresaActual).Rows.Count > 0 Then
                    bus_subtipoDocumento.a_str_filtros = "id_tipoDocumento=" & 1 & " and id in (select id_subtipoDocumento from seg_perfil_subtipodocumento where id_perfil = " & web.f_str_rolActual & " and active = 1) "
                Else
                    bus_subtipoDocumento.a_str_filtros = "id_tipoDocumento=" & 1
                End If
                ' Preselects the page's default subtype for type 1. A subtype whose text contains
                ' "#Modif#" is never kept and is reset to 0. A default of 0 or less falls back to
                ' subtype 1, with the same check.
                bus_subtipoDocumento.ValorSeleccionado = CType(Page, FormularioDocumento).f_int_subtipoPredeterminado(1)
                If bus_subtipoDocumento.ValorSeleccionado > 0 Then
                    If bus_subtipoDocumento.TextoSeleccionado.Contains("#Modif#") Then
                        bus_subtipoDocumento.ValorSeleccionado = 0
                    End If
                Else
                    bus_subtipoDocumento.ValorSeleccionado = 1
                    If bus_subtipoDocumento.TextoSeleccionado.Contains("#Modif#") Then
                        bus_subtipoDocumento.ValorSeleccionado = 0
                    End If
                End If
            End If

            ' New records start with medium 1 and the configured date, and the date stays
            ' editable.
            bus_medioSolicitud.ValorSeleccionado = 1
            fec_fecha_fh.FechaSeleccionada = web.f_dta_fechaConfigurada
            fec_fecha_fh.a_bol_deshabilitar = False


            ' Repeats the fallback to subtype 1 only when nothing was preloaded from "src", and
            ' clears any temporary filter on the subtype lookup.
            If bus_subtipoDocumento.ValorSeleccionado <= 0 And Request.QueryString("src") = "" Then
                bus_subtipoDocumento.ValorSeleccionado = 1
                If bus_subtipoDocumento.TextoSeleccionado.Contains("#Modif#") Then
                    bus_subtipoDocumento.ValorSeleccionado = 0
                End If
                bus_subtipoDocumento.a_str_filtroTemporal = ""
            End If


            ' Fills the prefix from whichever subtype ended up selected.
            CType(Page, FormularioDocumento).s_setPrefijo(bus_subtipoDocumento, txt_prefijo, False, True)

            ' Binds the equipment list with id -1, the same value s_limpiarControles uses, because
            ' no equipment is chosen yet.
            eqOts.a_ind_idEquipo = -1
            eqOts.s_enlazar()

            bus_tercero_proveedor.s_enlazar()
        ElseIf Me.a_enu_estadoFormulario = enu_estadoFormulario.update Then
            ' Once a record exists, the update state locks the start date; the insert state keeps
            ' it editable.
            fec_fecha_fh.a_bol_deshabilitar = True
        ElseIf Me.a_enu_estadoFormulario = enu_estadoFormulario.insert Then
            fec_fecha_fh.a_bol_deshabilitar = False

        End If


        ' For a supplier user, the supplier is fixed to the third party linked to that user's
        ' contact record. Row 0 must exist for this conversion to succeed.
        If web.f_bln_esProveedor Then
            bus_tercero_proveedor.ValorSeleccionado = CInt(ter_contacto.f_dttter_contactos("id_usuario=" & web.f_int_usuarioActual, "", "id_tercero", "").Rows(0)(0))
        End If

        ' Subtype, limit date, suggested date, medium, client and taxonomy are all required in the
        ' "form" group. The branch lookup joins the group but is not marked required.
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
        bus_tercero_cliente.s_enlazar()
        bus_sucursal.s_enlazar()
        bus_prioridadDocumento.s_enlazar()
        ' Gives the subtype lookup the prefix textbox's client id so the prefix can be updated in
        ' the browser.
        bus_subtipoDocumento.a_str_clientIDTxtPrefijo = txt_prefijo.ClientID
        tax_taxonomia.a_str_grupoValidacion = "form"
        tax_taxonomia.a_bln_obligatorio = True
        tax_taxonomia.s_enlazar()

        s_habilitarCalculoFechaLimite()


        ' Whether the requester is filled depends on the selected subtype's cargarSolicitante
        ' flag. Only new records are affected: the requester is cleared when the flag is off, or
        ' filled with the current user's name, title and email when it is on.
        If Not New doc_subtipoDocumento(bus_subtipoDocumento.ValorSeleccionado, web.f_int_usuarioActual).a_bol_cargarSolicitante Then

            If Me.a_int_idRegistroSeleccionado = 0 Then

                Me.txt_solicitante.Text = ""

            End If

        Else


            If Me.a_int_idRegistroSeleccionado = 0 Then

                Dim dtt_datos As New DataTable
                ' Same user query as in s_cambiarEstadoControles; it needs a row to exist for the
                ' same reason.
                dtt_datos = seg_usuario.f_dttseg_usuarios("id in(" & web.f_int_usuarioActual & ") and active=1 ", "", "usuario, seg_cargo_cargo, email, nombre", "")

                Me.txt_solicitante.Text = dtt_datos.Rows(0)("nombre")
                Me.txt_cargo.Text = dtt_datos.Rows(0)("seg_cargo_cargo")
                Me.txt_email.Text = dtt_datos.Rows(0)("email")

            End If

        End If
    End Sub


    ''' <summary>
    ''' Empties every field value. Dates go to Nothing and lookups are reset through s_limpiar. The
    ''' search branch calls this before it shows the search controls.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        bus_departamentoSolicitud.s_limpiar()
        bus_medioSolicitud.s_limpiar()
        bus_equipo.s_limpiar()
        bus_sucursal.s_limpiar()
        bus_zona.s_limpiar()
        bus_estados.s_limpiar()

        fec_fecha_fh.FechaSeleccionada = Nothing
        fec_fechasugerida_ff.FechaSeleccionada = Nothing
        fec_fechaLimite_fh.FechaSeleccionada = Nothing
        txt_email.Text = ""
        txt_fax.Text = ""
        txt_telefono.Text = ""

        txt_solicitante.Text = ""
        txt_cargo.Text = ""
        txt_direccion.Texto = ""
        txt_notas.Texto = ""
        fec_fechaCierre_ff.FechaSeleccionada = Nothing
        rbl_solucionTelefonica.SelectedValue = Nothing
        txt_documento_codigo.Text = ""
        bus_subtipoDocumento.s_limpiar()
        bus_tercero_cliente.s_limpiar()
        bus_tercero_proveedor.s_limpiar()
        bus_UsuarioAsignado.s_limpiar()
        bus_prioridadDocumento.s_limpiar()
        bus_UsuarioAsignado.s_limpiar()
        txt_documento_numero.Text = ""
        txt_prefijo.Text = ""
        busContactos.ValorSeleccionado = ""
        ' Rebinding with -1 empties the equipment list shown for the record.
        eqOts.a_ind_idEquipo = -1
        eqOts.s_enlazar()
        lbl_clienteBloqueado.Text = ""
        lbl_sucursalBloqueado.Text = ""
        txt_horometro.Text = ""
        lbl_mensaje.Text = ""
        ' The hour meter is hidden as well as cleared, matching its hidden state in search and
        ' edit modes.
        txt_horometro.Visible = False
        lbl_horometro.Visible = False
        Me.tax_taxonomia.s_limpiar()
    End Sub

    ''' <summary>
    ''' After the base focus, moves the focus to the subtype lookup by its client id.
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()
        SetFocus(Me.bus_subtipoDocumento.a_str_clientID)
    End Sub
End Class
End Namespace
