' Handles the lookups of the work-order document control: picking a client, branch, equipment,
' subtype, priority or contact narrows the filters of the other lookups, rebinds them and, on a
' new order, prefills fields and finds a covering contract. Selection flows from client to branch
' to equipment. s_bus_tercero filters branches, equipment and contacts by client and can
' auto-select a client's only branch. s_bus_sucursal narrows equipment to the branch subtree and
' contacts to its coordinators, and s_bus_equipo loads contract, system and deadline. State
' between postbacks lives in the lookups' filter and parameter properties, the form state and the
' contract id kept in ViewState.
Imports capadatos.samm_datos.equ_equipo
Imports capadatos.samm_datos.bod_inventario
Imports capadatos.samm_datos.bod_movimiento
Imports capadatos.samm_datos.ter_bodega
Imports capadatos.samm_datos.acf_activo_fijo_costo
Imports capadatos.samm_datos.ncs_normaClase
Imports capadatos.samm_datos.ncs_normaObjetivo
Imports capadatos.samm_datos.ncs_normaRequisito
Imports capadatos.samm_datos.bod_unidadEmpaque
Imports capadatos.samm_datos.bod_MovimientoDetalle
Imports capadatos.samm_datos.acf_activo_fijo
Imports capadatos.samm_datos.fac_FacturaVentaDetalle
Imports capadatos.samm_datos.ter_contacto
Imports capadatos.samm_datos.ter_sucursal
Imports capadatos.samm_datos.doc_documento
Imports capadatos.samm_datos.doc_estadoTipoDocumento
Imports samm_logica.enu_config
Imports capadatos
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_web

Namespace samm_componentes
Partial Public Class controles_seg_doc_documento_ot
    Inherits formularioASCX

#Region "Buscar"
    ''' <summary>
    ''' Applies the chosen client to the branch, equipment and contact lookups, flags a blocked
    ''' client and optionally fills the form from the client. Lookup parameters are only written
    ''' when still empty, so values set earlier (for example by s_bus_sucursal) are kept, while the
    ''' contact parameters are always overwritten. When the client has exactly one branch, that
    ''' branch is selected automatically. Prefilling runs only when p_bol_llenarControles is set and
    ''' the form state is 0.
    ''' </summary>
    Public Sub s_bus_tercero(ByVal p_bol_llenarControles As Boolean)
        lbl_patch.Text = ""
        Perfil.f_int_terceroAutenticado(web.f_int_usuarioActual(), web.f_str_empresaActual())
        ' The general parameter aplicacion_filtraOTs decides whether equipment bought by the
        ' client, and not only owned by it, is offered; any value other than "0" turns this on.
        Dim l_str_valorParametro As String = Aplicacion.f_str_parametroGeneral(enu_config.aplicacion_filtraOTs.ToString(), "ots", web.f_str_empresaActual())
        Dim l_obj_tercero As New capadatos.samm_datos.ter_tercero(bus_tercero_cliente.ValorSeleccionado)
        ' A client state above 1 is treated as blocked, and the label shows the resource text
        ' followed by the name of that state.
        If l_obj_tercero.a_int_id_estadoTercero > 1 Then
            lbl_clienteBloqueado.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "clienteBloqueado") & New ter_estadoTercero(l_obj_tercero.a_int_id_estadoTercero).a_str_estadoTercero
            lbl_clienteBloqueado.Visible = True
        Else
            lbl_clienteBloqueado.Visible = False
        End If
        If bus_sucursal.ValorSeleccionado > 0 Then

            If bus_equipo.a_str_parametros = "" Then
                bus_equipo.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado & "&suc=" & bus_sucursal.ValorSeleccionado & "&sol=1"
            End If
            If bus_sucursal.a_str_parametros = "" Then
                bus_sucursal.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado
            End If
            busContactos.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado & "&suc=" & bus_sucursal.ValorSeleccionado

        Else

            If bus_equipo.a_str_parametros = "" Then
                bus_equipo.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado & "&suc=" & bus_sucursal.ValorSeleccionado & "&sol=1"
            End If
            If bus_sucursal.a_str_parametros = "" Then
                bus_sucursal.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado
            End If
            busContactos.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado & "&suc=" & bus_sucursal.ValorSeleccionado
        End If
        ' For client 42 with the parameter on, the equipment filter ends up as "(id_tercero=42 or
        ' id_tercero_comprador=42)"; the parenthesis opened here is closed after the optional
        ' clause so that any later AND applies to the whole group.
        If bus_tercero_cliente.ValorSeleccionado > 0 Then
            bus_sucursal.a_str_filtroTemporal = "id_tercero=" & bus_tercero_cliente.ValorSeleccionado
            bus_equipo.a_str_filtroTemporal = "(id_tercero=" & bus_tercero_cliente.ValorSeleccionado
            ' Both recursion flags let the branch lookup show the client's whole branch tree, not
            ' only its top-level branches.
            bus_sucursal.a_bol_recursivoTodoelArbol = True
            bus_sucursal.a_bol_recursivArbol = True
            If l_str_valorParametro <> "0" Then
                bus_equipo.a_str_filtroTemporal &= " or id_tercero_comprador=" & bus_tercero_cliente.ValorSeleccionado
            End If
            bus_equipo.a_str_filtroTemporal &= ")"
            busContactos.a_str_filtroTemporal = "id_tercero=" & bus_tercero_cliente.ValorSeleccionado

            ' The query aggregates into a single row holding the number of the client's branches
            ' and their largest id; when the count is 1, that max id is the id of the only branch.
            Dim l_dtt_sucursales As DataTable = ter_sucursal.f_dttter_sucursales("id_tercero=" & bus_tercero_cliente.ValorSeleccionado, "1", "count(1) as numSuc,max(id) id", web.f_str_empresaActual("ter_tercero"))

            If l_dtt_sucursales.Rows.Count = 1 Then
                If l_dtt_sucursales.Rows(0).Item("numSuc") = 1 Then
                    bus_sucursal.ValorSeleccionado = l_dtt_sucursales.Rows(0).Item("id")
                    ' Contacts are loaded for the auto-selected branch only on a new record in
                    ' form state 0, so an existing order keeps its stored contact.
                    If a_enu_estadoFormulario = 0 And a_int_idRegistroSeleccionado = 0 Then
                        s_llenarContactosPorSucursal(l_dtt_sucursales.Rows(0).Item("id"))
                    End If
                    Dim l_obj_sucursal As New ter_sucursal(bus_sucursal.ValorSeleccionado)

                    If l_obj_sucursal.a_int_id_estadoTercero > 1 Then
                        lbl_sucursalBloqueado.Visible = True
                        lbl_sucursalBloqueado.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "sucursalBloqueado") & New ter_estadoTercero(l_obj_sucursal.a_int_id_estadoTercero).a_str_estadoTercero
                    Else
                        lbl_sucursalBloqueado.Visible = False
                    End If
                End If
            End If
        Else
            ' Without a client, the branch and equipment filters are cleared; child users still
            ' get a contact filter from s_filtroContacto, and all other users get none.
            bus_sucursal.a_bol_recursivoTodoelArbol = False
            bus_sucursal.a_str_filtroTemporal = ""
            bus_equipo.a_str_filtroTemporal = ""
            If Aplicacion.f_bol_usuarioHijo(web.f_int_usuarioActual()) Then
                s_filtroContacto()
            Else
                busContactos.a_str_filtroTemporal = ""
            End If
        End If
        ' Only lookups that received a non-empty filter are rebound, so a lookup whose filter was
        ' cleared is not rebound here.
        If bus_equipo.a_str_filtroTemporal <> "" Then
            bus_equipo.s_enlazar()
        End If
        If bus_sucursal.a_str_filtroTemporal <> "" Then
            bus_sucursal.s_enlazar()
        End If
        If busContactos.a_str_filtroTemporal <> "" Then
            busContactos.s_enlazar()
        End If

        If p_bol_llenarControles And a_enu_estadoFormulario = 0 Then

            s_llenarcontroles(l_obj_tercero)

        End If

    End Sub
    ''' <summary>
    ''' Runs when a branch is chosen. The fill flag passed to s_bus_sucursal is true only when no
    ''' record is selected. A new record in insert or predetermine state is then prefilled from the
    ''' branch. Otherwise, when the source document in the "src" query string is a rental, equipment
    ''' is limited to that rental's items.
    ''' </summary>
    Protected Sub bus_sucursal_seleccionar(sender As Object, e As EventArgs) Handles bus_sucursal.seleccionar

        s_bus_sucursal(a_int_idRegistroSeleccionado = 0)
        Dim l_obj_sucursal As ter_sucursal
        If a_int_idRegistroSeleccionado = 0 And bus_sucursal.ValorSeleccionado > 0 And (a_enu_estadoFormulario = enu_estadoFormulario.insertar Or a_enu_estadoFormulario = enu_estadoFormulario.predeterminar) Then
            l_obj_sucursal = New ter_sucursal(bus_sucursal.ValorSeleccionado)
            s_llenarcontroles(l_obj_sucursal)
        Else
            Dim l_obj_documento As New doc_documento(Request.QueryString("src"))
            If l_obj_documento.a_int_id_tipodocumento = samm_logica.enu_tipoDocumento.Alquiler Then
                bus_equipo.s_limpiar()
                Dim l_obj_documento_alquiler As New capadatos.samm_datos.doc_documento_alquiler(l_obj_documento.a_int_id)
                ' Only active rental detail rows with estadoalquiler 1 or 2 count, so equipment in
                ' other rental states cannot be chosen for this order.
                bus_equipo.a_str_filtros = "id in (select id_equipo from equ_detalleAlquiler where active = 1 and [id_documento.alquiler] = " & l_obj_documento_alquiler.a_int_id & " and estadoalquiler Between 1 and 2)"
            End If
        End If

    End Sub
    ''' <summary>
    ''' Builds the branch path into lbl_patch by walking id_sucursal links from the selected branch
    ''' up to a branch whose parent is 0. For Root(1, parent 0) ← Child(5, parent 1) ← Leaf(9,
    ''' parent 5) with 9 selected, the loop gives "/Leaf", then "/Child/Leaf", then
    ''' "/Root/Child/Leaf". A selected top-level branch leaves the label empty, and each step runs
    ''' one query.
    ''' </summary>
    Public Sub consulta_padres()
        lbl_patch.Text = ""
        Dim l_int_value As Integer = bus_sucursal.ValorSeleccionado
        Dim texto As String = ""
        While l_int_value > 0
            Dim dt As DataTable = capadatos.samm_datos.tablas.f_dtt_ejecutarcomando("select * from ter_sucursal where id=" & l_int_value & "")
            ' Reaching a root ends the loop either way, because l_int_value becomes 0; the label
            ' is only written at this point, once the whole path is known.
            If dt.Rows(0)("id_sucursal") = 0 Then
                If texto = "" Then
                    l_int_value = 0
                    lbl_patch.Text = ""
                Else
                    If texto = "" Then
                        texto = dt.Rows(0)("sucursal") & texto
                    Else
                        texto = "/" & dt.Rows(0)("sucursal") & texto
                    End If

                    lbl_patch.Text = texto
                    l_int_value = dt.Rows(0)("id_sucursal")

                End If
            End If
            ' A branch with a parent adds its name in front of the path and moves up one level.
            If dt.Rows(0)("id_sucursal") > 0 Then
                If texto = "" Then
                    texto = "/" & dt.Rows(0)("sucursal") & texto
                Else
                    texto = "/" & dt.Rows(0)("sucursal") & texto
                End If
                l_int_value = dt.Rows(0)("id_sucursal")
            End If
        End While
    End Sub
    ''' <summary>
    ''' Applies the chosen branch. It shows the branch path and its blocked state, restricts
    ''' equipment to the branch and its sub-branches, and limits contacts to the branch's
    ''' coordinators. The form is filled from the branch only when p_bol_llenarControles is set and
    ''' the form state is 0. With no branch selected, only the contact filter from s_filtroContacto
    ''' is applied.
    ''' </summary>
    Public Sub s_bus_sucursal(ByVal p_bol_llenarControles As Boolean)
        If bus_sucursal.ValorSeleccionado > 0 Then
            consulta_padres()
            Dim l_str_valorParametro As String = Aplicacion.f_str_parametroGeneral(enu_config.aplicacion_filtraOTs.ToString(), "ots", web.f_str_empresaActual())
            Dim l_obj_sucursal As New ter_sucursal(bus_sucursal.ValorSeleccionado)
            If l_obj_sucursal.a_int_id_estadoTercero > 1 Then
                lbl_sucursalBloqueado.Visible = True
                lbl_sucursalBloqueado.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "sucursalBloqueado") & New ter_estadoTercero(l_obj_sucursal.a_int_id_estadoTercero).a_str_estadoTercero
            Else
                lbl_sucursalBloqueado.Visible = False
            End If
            If bus_tercero_cliente.ValorSeleccionado > 0 Then
                bus_equipo.a_str_filtroTemporal = "(id_tercero=" & bus_tercero_cliente.ValorSeleccionado
                ' Sub-branches share their ancestor's recursive code as a prefix, so a LIKE on the
                ' prefix followed by "%" matches equipment of the branch and of everything below
                ' it. Single quotes are doubled to keep the SQL literal intact, and id_sucursal is
                ' used when the branch has no code.
                If l_obj_sucursal.a_str_codigorecursiva <> "" Then
                    bus_equipo.a_str_filtroTemporal &= " and ter_sucursal_codigorecursiva like '" & l_obj_sucursal.a_str_codigorecursiva.Replace("'", "''") & "%'"
                Else
                    bus_equipo.a_str_filtroTemporal &= " and id_sucursal=" & bus_sucursal.ValorSeleccionado
                End If
                ' The equal-precedence "or id_tercero_comprador" sits inside the outer
                ' parentheses, so equipment bought by the client is offered whatever its branch.
                If l_str_valorParametro <> "0" Then
                    bus_equipo.a_str_filtroTemporal &= " or id_tercero_comprador=" & bus_tercero_cliente.ValorSeleccionado
                End If
                bus_equipo.a_str_filtroTemporal &= ")"
                If bus_equipo.a_str_parametros = "" Then
                    bus_equipo.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado & "&suc=" & bus_sucursal.ValorSeleccionado & "&sol=1"
                End If
                busContactos.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado & "&suc=" & bus_sucursal.ValorSeleccionado

            Else
                ' Without a client, the filter holds only the branch condition, and the parameters
                ' take the client from the branch's own id_tercero.
                If l_obj_sucursal.a_str_codigorecursiva <> "" Then
                    bus_equipo.a_str_filtroTemporal = "  ter_sucursal_codigorecursiva like'" & l_obj_sucursal.a_str_codigorecursiva.Replace("'", "''") & "%'"
                Else
                    bus_equipo.a_str_filtroTemporal = "  id_sucursal=" & bus_sucursal.ValorSeleccionado
                End If
                If bus_equipo.a_str_parametros = "" Then
                    bus_equipo.a_str_parametros = "&ter=" & l_obj_sucursal.a_int_id_tercero & "&suc=" & bus_sucursal.ValorSeleccionado & "&sol=1"
                End If
                busContactos.a_str_parametros = "&ter=" & l_obj_sucursal.a_int_id_tercero & "&suc=" & bus_sucursal.ValorSeleccionado
            End If
            bus_equipo.s_enlazar()
            If p_bol_llenarControles And a_enu_estadoFormulario = 0 Then
                s_llenarcontroles(l_obj_sucursal)
            End If
            ' Coordinator contacts are those whose user is active and holds an active position
            ' flagged esCoordinador=1, and who are linked to this branch.
            Dim l_dtt_contacto_sucursal As DataTable = ter_contacto_sucursal.f_dttter_contacto_sucursales("ter_contacto_id_usuario in (select id from seg_usuario where active=1 and id_cargo in(select id from seg_cargo where active=1 and esCoordinador=1)) and id_sucursal=" & bus_sucursal.ValorSeleccionado, "", "id_contacto", web.f_str_empresaActual("ter_contacto"))

            ' With no coordinators found, the contact filter is left as it was, but the lookup is
            ' still rebound below.
            If l_dtt_contacto_sucursal.Rows.Count > 0 Then
                busContactos.a_str_filtroTemporal = "id in (" & Miscelanea.f_str_campoToComas(l_dtt_contacto_sucursal, "id_contacto", ",") & ")"
                ' On a new record being inserted, the first coordinator returned is preselected as
                ' the contact.
                If a_enu_estadoFormulario = enu_estadoFormulario.insertar And a_int_idRegistroSeleccionado = 0 Then
                    busContactos.ValorSeleccionado = l_dtt_contacto_sucursal.Rows(0).Item("id_contacto")
                End If
            End If
            busContactos.s_enlazar()
        Else

            s_filtroContacto()
        End If

    End Sub
    Protected Sub bus_tipoServicio_seleccionar(sender As Object, e As EventArgs) Handles bus_tipoServicio.seleccionar
    End Sub
    ''' <summary>
    ''' Runs when equipment is chosen. For a support branch, any open order on that equipment blocks
    ''' a new one. The save button is hidden, and a link with the count of open orders leads to the
    ''' order list filtered by that equipment. Otherwise the equipment is loaded through
    ''' s_bus_equipo, and on a new record its id is passed to the taxonomy control.
    ''' </summary>
    Protected Sub bus_equipo_seleccionar(sender As Object, e As EventArgs) Handles bus_equipo.seleccionar
        Dim l_int_value As Integer = bus_sucursal.ValorSeleccionado
        Dim l_obj_sucursal As New ter_sucursal(l_int_value)
        If l_obj_sucursal.a_bol_paraSoporte Then
            Dim l_dtt_ots As DataTable
            ' An order counts as open when its state code is neither CER nor CAN; the rows are
            ' sorted by latest modification.
            l_dtt_ots = doc_documento_ot.f_dttdoc_documento_otes("id_equipo = " & bus_equipo.ValorSeleccionado & " and doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento_codigo <> " & "'CER' and " & " doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento_codigo <> " & "'CAN'", " fechaModificacion DESC ", "*", "")
            If l_dtt_ots.Rows.Count > 0 Then
                imbGuardar.Visible = False
                lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "mensaje_soporte")
                hyp_mensaje.Text = l_dtt_ots.Rows.Count & " OTS"
                hyp_mensaje.NavigateUrl = "./../../forms/doc/doc_documento_ot.aspx?es=a&e=" & bus_equipo.ValorSeleccionado
                hyp_mensaje.Visible = True
            Else
                imbGuardar.Visible = True
                lbl_mensaje.Text = ""
                hyp_mensaje.Visible = False
                s_bus_equipo(a_int_idRegistroSeleccionado = 0)
                If a_int_idRegistroSeleccionado = 0 And bus_equipo.ValorSeleccionado > 0 And (a_enu_estadoFormulario = enu_estadoFormulario.insertar Or a_enu_estadoFormulario = enu_estadoFormulario.predeterminar) Then
                    tax_taxonomia.a_int_idEquipo = bus_equipo.ValorSeleccionado
                End If
            End If
        Else
            ' For branches not flagged for support, no open-order check is made, and the message
            ' and save button are reset to normal.
            hyp_mensaje.Visible = False
            imbGuardar.Visible = True
            lbl_mensaje.Text = ""
            s_bus_equipo(a_int_idRegistroSeleccionado = 0)
            If a_int_idRegistroSeleccionado = 0 And bus_equipo.ValorSeleccionado > 0 And (a_enu_estadoFormulario = enu_estadoFormulario.insertar Or a_enu_estadoFormulario = enu_estadoFormulario.predeterminar) Then
                tax_taxonomia.a_int_idEquipo = bus_equipo.ValorSeleccionado
            End If

        End If
    End Sub
    ''' <summary>
    ''' On insert or predetermine, sets the prefix for the chosen subtype and limits the priority
    ''' lookup to the priorities configured for it. For example, priorities 3 and 7 give the filter
    ''' " id in (3,7 )".
    ''' </summary>
    Protected Sub bus_subtipoDocumento_seleccionar(sender As Object, e As EventArgs) Handles bus_subtipoDocumento.seleccionar
        If a_enu_estadoFormulario = enu_estadoFormulario.insertar Or a_enu_estadoFormulario = enu_estadoFormulario.predeterminar Then
            ' The cast requires the hosting page to be a FormularioDocumento; otherwise it throws
            ' InvalidCastException.
            CType(Page, FormularioDocumento).s_setPrefijo(bus_subtipoDocumento, txt_prefijo, False, False)
            If bus_subtipoDocumento.ValorSeleccionado > 0 Then
                Dim l_dtt_prioridadesSubtipoDocumento As DataTable = doc_prioridadSubtipoDocumento.f_dttdoc_prioridadSubtipoDocumentos("id_subtipoDocumento = " & bus_subtipoDocumento.ValorSeleccionado, "", "", web.f_str_empresaActual())
                ' With no priorities configured for the subtype, the priority filter is
                ' cleared and still rebound.
                If l_dtt_prioridadesSubtipoDocumento.Rows.Count > 0 Then
                    bus_prioridadDocumento.a_str_filtroTemporal = " id in (" & Miscelanea.f_str_campoToComas(l_dtt_prioridadesSubtipoDocumento, "id_prioridadDocumento", ",") & " )"
                Else
                    bus_prioridadDocumento.a_str_filtroTemporal = ""
                End If
                bus_prioridadDocumento.s_enlazar()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Recomputes the deadline from the priority, the equipment and a base date. The base is the
    ''' order date unless it is unset or 1/1/1900, in which case the current time is used.
    ''' </summary>
    Protected Sub bus_prioridadDocumento_seleccionar(sender As Object, e As EventArgs) Handles bus_prioridadDocumento.seleccionar
        fec_fechaLimite_fh.FechaSeleccionada = samm_logica.Documento.f_dat_fechaLimite(bus_prioridadDocumento.ValorSeleccionado, IIf(fec_fecha_fh.FechaSeleccionada <> #1/1/1900# And fec_fecha_fh.FechaSeleccionada <> Nothing, fec_fecha_fh.FechaSeleccionada, Now), New equ_equipo(bus_equipo.ValorSeleccionado))
    End Sub
    ''' <summary>
    ''' Choosing a contact on a new record refills the form through the parameterless
    ''' s_llenarcontroles.
    ''' </summary>
    Protected Sub busContactos_seleccionar(sender As Object, e As EventArgs) Handles busContactos.seleccionar
        If busContactos.ValorSeleccionado <> "" And a_int_idRegistroSeleccionado = 0 Then
            s_llenarcontroles()
        End If
    End Sub
    ''' <summary>
    ''' Finds the contract that covers the equipment for the chosen service type, only on a new
    ''' record in form state 0. The contract id is reset to 0 and the label to the creation message
    ''' first, so a previous match never carries over. The rows from f_bln_enContrato are filtered
    ''' by the service type, and the first match becomes the contract, with a link to it added to
    ''' the label.
    ''' </summary>
    Public Sub s_calculaContrato(p_obj As capadatos.samm_datos.equ_equipo)
        If a_enu_estadoFormulario = 0 And a_int_idRegistroSeleccionado = 0 Then
            Dim l_dtt_contratoEquipos = Nothing
            m_int_idContrato = 0
            lbl_estadoFormulario.Text = Resources.res_mensajes.formularioCreacion
            If equ_equipo.f_bln_enContrato(p_obj, l_dtt_contratoEquipos) Then
                Dim l_dtv_contratos As DataView = New DataView(l_dtt_contratoEquipos, "cnt_contrato_id_tiposervicio=" & bus_tipoServicio.ValorSeleccionado, "", DataViewRowState.CurrentRows)
                If l_dtv_contratos.Count > 0 Then
                    m_int_idContrato = l_dtv_contratos(0).Item("id_contrato")
                    lbl_estadoFormulario.Text = Resources.res_etiquetas_ort.otEnContrato & "&nbsp;" & "<a target='_blank' class='lnk' href='../../forms/cnt/cnt_contrato.aspx?id=" & m_int_idContrato & "'>" & Resources.res_etiquetas.ver & "</a>"
                End If
            End If
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Contrato de la visita o del equipo con que se creara la orden; se guarda en el ViewState
    ''' para que sobreviva los postbacks. Antes de asignarse vale 0.
    ''' </summary>
    Private Property m_int_idContrato() As Integer
        Get
            Return ViewState("m_int_idContrato")
        End Get
        Set(ByVal value As Integer)
            ViewState("m_int_idContrato") = value
        End Set
    End Property

    ''' <summary>
    ''' Carga los datos del equipo elegido. Con p_bol_llenarControles y al insertar se llenan los
    ''' controles, el contrato, el sistema y la fecha limite desde el equipo.
    ''' </summary>
    Public Sub s_bus_equipo(ByVal p_bol_llenarControles As Boolean)
        ' Without equipment, only the solicitations panel is hidden; system, priority and contract
        ' are left untouched.
        If bus_equipo.ValorSeleccionado > 0 Then
            Dim equ_equipo_DATA As New capadatos.samm_datos.equ_equipo(bus_equipo.ValorSeleccionado, -1)
            ' Priority binding, controls, contract, system filter and deadline are refreshed from
            ' the equipment only when filling is requested on insert or predetermine; the deadline
            ' needs an order date already set.
            If p_bol_llenarControles And (a_enu_estadoFormulario = enu_estadoFormulario.insertar Or a_enu_estadoFormulario = enu_estadoFormulario.predeterminar) Then
                bus_prioridadDocumento.s_enlazar()
                bus_prioridadDocumento.a_int_idEquipoPrioridad = bus_equipo.ValorSeleccionado
                s_llenarcontroles(equ_equipo_DATA)
                s_calculaContrato(equ_equipo_DATA)
                s_filtrarSistema(equ_equipo_DATA)
                If fec_fecha_fh.FechaSeleccionada <> Nothing Then
                    fec_fechaLimite_fh.FechaSeleccionada = samm_logica.Documento.f_dat_fechaLimite(bus_prioridadDocumento.ValorSeleccionado, fec_fecha_fh.FechaSeleccionada, equ_equipo_DATA)
                End If
            Else
                ' When the order comes from a source document and the system is still -1, the
                ' equipment's own system is taken, without refilling the rest of the form.
                If Request.QueryString("src") <> "" AndAlso bus_sistema.ValorSeleccionado = -1 Then
                    bus_sistema.ValorSeleccionado = equ_equipo_DATA.a_int_id_sistema
                End If
                ' Setting the equipment priority id to 0 when not prefilling clears the
                ' per-equipment priority setting on the priority lookup.
                bus_prioridadDocumento.a_int_idEquipoPrioridad = 0
            End If
            ' El sistema es obligatorio cuando el catalogo del equipo tiene sistemas configurados
            Dim dtt_sistemas_equipo As DataTable = cat_sistema_catalogo_equipo.f_dttcat_sistema_catalogo_equipos("active=1 AND id_sistema>0 AND [id_catalogo.equipo]=" & equ_equipo_DATA.a_int_id_catalogo_equipo, "", "id_sistema", web.f_str_empresaActual("cat_sistema"))
            ' The system becomes required exactly when the equipment's catalog has at least one
            ' active system with id above 0. It is then validated in the "form" group and its
            ' label styled as mandatory.
            bus_sistema.a_bln_obligatorio = dtt_sistemas_equipo.Rows.Count > 0
            If bus_sistema.a_bln_obligatorio Then
                bus_sistema.a_str_grupoValidacion = "form"
                lbl_id_sistema.CssClass = "lblobligatorio"
            Else
                lbl_id_sistema.CssClass = "lbl"
            End If
            bus_sistema.s_enlazar()
            ' The solicitations panel is bound to the current equipment and to the current
            ' document id, which is 0 for a new order.
            eqSols.Visible = True
            eqSols.a_ind_idEquipo = bus_equipo.ValorSeleccionado
            eqSols.a_ind_idDocumento = a_int_idRegistroSeleccionado
            eqSols.s_enlazar()
        Else
            eqSols.Visible = False
        End If
    End Sub
End Class
End Namespace
