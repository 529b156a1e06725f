' Sets up and drives a document edit form inside a user control, seeding defaults for new records
' from a generating document and from general parameters. It also restricts the lookups for
' subtype, priority, branch, equipment and contacts by building SQL filter strings.
' s_controlesEdicion prepares the controls, and the selection handlers then cascade: choosing a
' client, branch or equipment rebuilds the filters and parameters of the dependent lookups before
' calling their s_enlazar. Throughout, a_int_idRegistroSeleccionado = 0 marks a new record and
' a_enu_estadoFormulario tells Insertar from Editar, so these two values decide whether data is
' copied into the form.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_web

Namespace samm_componentes
Partial Public Class controles_seg_doc_documento_cotizacion
    Inherits formularioASCX

    ''' <summary>
    ''' Supplier lookup; the equipment overload of s_llenarcontroles fills it from
    ''' Equipo.f_int_terceroServicio.
    ''' </summary>
    Protected WithEvents bus_tercero_proveedor As Global.website.samm_controles.controles_busquedaAvanzada


    ''' <summary>
    ''' Makes computed and numbering fields read-only, seeds defaults when
    ''' a_int_idRegistroSeleccionado is 0, and otherwise only toggles the issue date by form state.
    ''' In every case it then marks the required fields in group "form", binds the subtype and
    ''' priority lookups and finishes with s_habilitarCalculoFechaLimite.
    ''' </summary>
    Private Sub s_controlesEdicion()

        bus_documento.a_bol_deshabilitar = True
        bus_tercero_cliente.a_bol_postBack = True

        txt_prefijo.ReadOnly = True
        txt_documento_numero.ReadOnly = True
        txt_subtotal.ReadOnly = True
        txt_total.ReadOnly = True
        txt_descuento.ReadOnly = True
        txt_iva.ReadOnly = True
        txt_costo.ReadOnly = True

        If a_int_idRegistroSeleccionado = 0 Then
            txt_version.Text = 1
        End If
        txt_version.ReadOnly = True
        If a_int_idRegistroSeleccionado = 0 Then
            ' The default validity comes from a general parameter of module "documentos" for the
            ' current company.
            txt_validez.Text = Aplicacion.f_str_parametroGeneral(enu_config.cot_valor.ToString, "documentos", web.f_str_empresaActual)

            Dim v_doc As New doc_documento(a_int_idDocumentoGen, web.f_int_usuarioActual)

            ' The generating document's client is kept only if Tercero.f_bln_usuarioAsignado
            ' confirms the current user is assigned to it; otherwise -1 sends s_bus_tercero down
            ' its no-client branch.
            bus_tercero_cliente.ValorSeleccionado = IIf(Tercero.f_bln_usuarioAsignado(v_doc.a_int_id_tercero_cliente, web.f_int_usuarioActual, v_doc.f_str_getEid), v_doc.a_int_id_tercero_cliente, -1)
            If a_int_idDocumentoGen > 0 Then
                ' The adviser is inherited two levels up: a generating document of type 2 that
                ' points to a parent of type 4 passes on the adviser stored on that parent.
                If v_doc.a_int_id_tipodocumento = 2 And v_doc.a_int_id_documento > 0 Then
                    Dim v_docS As New doc_documento(v_doc.a_int_id_documento, web.f_int_usuarioActual)
                    If v_docS.a_int_id_tipodocumento = 4 Then
                        Dim v_docSol As New doc_documento_cotizacion(v_docS.a_int_id, web.f_int_usuarioActual)
                        bus_usuario_asesor.ValorSeleccionado = v_docSol.a_int_id_usuario_asesor
                    End If
                End If
            End If
            ' When no adviser was found (0 or -1), the current user becomes the adviser.
            If bus_usuario_asesor.ValorSeleccionado <= 0 Then
                bus_usuario_asesor.ValorSeleccionado = web.f_int_usuarioActual
            End If

            bus_documento.ValorSeleccionado = a_int_idDocumentoGen
            bus_documento.a_bol_deshabilitar = True


            bus_prioridadDocumento.a_str_filtros = "id_tipoDocumento=" & enu_tipoDocumento.cot
            fec_fecha_fh.FechaSeleccionada = web.f_dta_fechaConfigurada
            fec_fecha_fh.a_bol_deshabilitar = False
            rbl_esAIU.SelectedValue = "0"
            ' Calling the handler directly with Nothing applies the "0" choice, which hides the
            ' percentage rows and returns before any configuration is read.
            rbl_esAIU_SelectedIndexChanged(Nothing, Nothing)


            ' Branch and equipment are copied according to the generating document's type: type 2
            ' is read as doc_documento_ot and type 1 as doc_documento_solicitud, while type 4 only
            ' recomputes the version.
            If v_doc.a_int_id_tipodocumento = 2 Then
                Dim v_ot As New doc_documento_ot(a_int_idDocumentoGen, web.f_int_usuarioActual)
                bus_sucursal.s_enlazar()
                bus_sucursal.ValorSeleccionado = v_ot.a_int_id_sucursal
                bus_equipo.ValorSeleccionado = v_ot.a_int_id_equipo
            ElseIf v_doc.a_int_id_tipodocumento = 1 Then
                Dim v_docSol As New doc_documento_solicitud(a_int_idDocumentoGen, web.f_int_usuarioActual)
                bus_sucursal.s_enlazar()
                bus_sucursal.ValorSeleccionado = v_docSol.a_int_id_sucursal
                bus_equipo.ValorSeleccionado = v_docSol.a_int_id_equipo
                bus_equipo.s_enlazar()
            ElseIf v_doc.a_int_id_tipodocumento = 4 Then
                txt_version.Text = Documento.f_int_versionCotizacion(v_doc, web.f_str_empresaActual("doc_documento.cotizacion"))
            End If

            ' With a "src" query value the form is preloaded by s_precargarInfo and the subtype
            ' filtering below is skipped.
            If Request.QueryString("src") <> "" Then
                s_precargarInfo()
            Else
                ' If the current role has any active profile-subtype rows for this document type,
                ' the subtype lookup offers only those; otherwise it offers every subtype of the
                ' type.
                If seg_perfil_subtipoDocumento.f_dttseg_perfil_subtipoDocumentos("active = 1 and id_perfil = " & web.f_str_rolActual _
                                                                                 & " and  id_subtipoDocumento in " &
                                                                                 "(select id from doc_subtipoDocumento where id_tipoDocumento = " & enu_tipoDocumento.cot & ")", "", "",
                                                                                 web.f_str_empresaActual).Rows.Count > 0 Then
                    bus_subtipoDocumento.a_str_filtros = "id_tipoDocumento=" & enu_tipoDocumento.cot & " and id in " _
                        & "(select id_subtipoDocumento from seg_perfil_subtipodocumento where id_perfil = " & web.f_str_rolActual & " and active = 1) "
                Else
                    bus_subtipoDocumento.a_str_filtros = "id_tipoDocumento=" & enu_tipoDocumento.cot
                End If
                ' The cast assumes the hosting page is a FormularioDocumento; any other page makes
                ' it throw InvalidCastException.
                bus_subtipoDocumento.ValorSeleccionado = CType(Me.Page, FormularioDocumento).f_int_subtipoPredeterminado(enu_tipoDocumento.cot)
            End If

            ' Without "src" and without a positive default subtype, the value is forced to 0 and
            ' the temporary filter cleared; the #Modif# path also leaves it at 0.
            If bus_subtipoDocumento.ValorSeleccionado <= 0 And Request.QueryString("src") = "" Then
                bus_subtipoDocumento.ValorSeleccionado = 0
                If bus_subtipoDocumento.TextoSeleccionado.Contains("#Modif#") Then 'Si es #Modif# no tiene subtipos, sino que esta creacion desde el propio documento
                    bus_subtipoDocumento.ValorSeleccionado = 0
                End If
                bus_subtipoDocumento.a_str_filtroTemporal = ""
            End If

            ' Derives the prefix from the chosen subtype; the last argument is True here but False
            ' in the selection handler.
            CType(Me.Page, FormularioDocumento).s_setPrefijo(bus_subtipoDocumento, txt_prefijo, False, True)

            ' Binding eqSols with -1 shows no equipment until s_bus_equipo assigns a real id.
            eqSols.a_ind_idEquipo = -1

            eqSols.s_enlazar()

        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.Insertar Then
            ' For an existing record the issue date is locked in Insertar state and editable in
            ' Editar state; other states leave it unchanged.
            fec_fecha_fh.a_bol_deshabilitar = True
        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.Editar Then
            fec_fecha_fh.a_bol_deshabilitar = False
        End If


        'campos obligatorios
        bus_subtipoDocumento.a_str_grupoValidacion = "form"
        bus_subtipoDocumento.a_bln_obligatorio = True
        bus_subtipoDocumento.s_enlazar()

        fec_fecha_fh.a_str_grupoValidacion = "form"
        fec_fecha_fh.a_bln_obligatorio = True
        fec_fechaSugerida_fh.a_str_grupoValidacion = "form"
        fec_fechaSugerida_fh.a_bln_obligatorio = True
        fec_fechaLimite_fh.a_str_grupoValidacion = "form"
        fec_fechaLimite_fh.a_bln_obligatorio = True
        bus_prioridadDocumento.s_enlazar()

        ' Hands the subtype lookup the rendered client id of the prefix box.
        bus_subtipoDocumento.a_str_clientIDTxtPrefijo = txt_prefijo.ClientID

        s_habilitarCalculoFechaLimite()
    End Sub

    ''' <summary>
    ''' When a subtype is chosen, the prefix is refreshed and, for a positive subtype, the priority
    ''' list is rebound to match it.
    ''' </summary>
    Protected Sub bus_subtipoDocumento_seleccionar(sender As Object, e As EventArgs) Handles bus_subtipoDocumento.seleccionar
        CType(Me.Page, FormularioDocumento).s_setPrefijo(bus_subtipoDocumento, txt_prefijo, False, False)
        If bus_subtipoDocumento.ValorSeleccionado > 0 Then
            ' Example: if the subtype links priorities 3 and 5, joining with the comma separator
            ' gives the filter " id in (3,5 )".
            Dim v_dtt_prioridadDoc As DataTable = doc_prioridadSubtipoDocumento.f_dttdoc_prioridadSubtipoDocumentos("id_subtipoDocumento = " & bus_subtipoDocumento.ValorSeleccionado, "", "", web.f_str_empresaActual)
            If v_dtt_prioridadDoc.Rows.Count > 0 Then
                ' Priorities are narrowed to those linked to the chosen subtype. If none are
                ' linked, the temporary filter is cleared.
                bus_prioridadDocumento.a_str_filtroTemporal = " id in (" & Miscelanea.f_str_campoToComas(v_dtt_prioridadDoc, "id_prioridadDocumento", ",") & " )"
            Else
                bus_prioridadDocumento.a_str_filtroTemporal = ""
            End If
            bus_prioridadDocumento.s_enlazar()
        End If
    End Sub

    ''' <summary>
    ''' The flag is True only for a new record (a_int_idRegistroSeleccionado = 0).
    ''' </summary>
    Protected Sub bus_tercero_cliente_seleccionar(sender As Object, e As EventArgs) Handles bus_tercero_cliente.seleccionar
        s_bus_tercero(a_int_idRegistroSeleccionado = 0)
    End Sub

    ''' <summary>
    ''' Runs after the client changes: shows a blocked warning, builds query-string parameters and
    ''' filters for the branch, equipment and contact lookups and rebinds them, then copies the
    ''' client's contact data for a new record being inserted.
    ''' </summary>
    Public Sub s_bus_tercero(p_bol_llenarControles As Boolean)
        Dim v_int_id_tercero As Integer = Perfil.f_int_terceroAutenticado(web.f_int_usuarioActual, web.f_str_empresaActual)
        bus_sucursal.a_bol_recursivoTodoelArbol = True
        bus_sucursal.a_bol_recursivArbol = True

        Dim v_ter As New ter_tercero(bus_tercero_cliente.ValorSeleccionado, -1)
        ' A state id above 1 counts as blocked; the label joins the resource text with the state's
        ' name.
        If v_ter.a_int_id_estadoTercero > 1 Then
            lbl_clienteBloqueado.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "clienteBloqueado") & New ter_estadoTercero(v_ter.a_int_id_estadoTercero, -1).a_str_estadoTercero
            lbl_clienteBloqueado.Visible = True

            ' Long warnings are cut to 35 characters: a 50-character text keeps its first 33
            ' characters plus "..", and the tooltip holds the full text.
            If lbl_clienteBloqueado.Text.Length > 35 Then
                lbl_clienteBloqueado.ToolTip = lbl_clienteBloqueado.Text
                lbl_clienteBloqueado.Text = lbl_clienteBloqueado.Text.Substring(0, 33) & ".."
            End If
        Else
            lbl_clienteBloqueado.Visible = False
        End If


        ' Example: client 40 with branch 12 gives equipment "&ter=40&suc=12&sol=1" and contacts
        ' "&ter=40&suc=12"; without a branch the "&suc=" part is left out.
        If bus_sucursal.ValorSeleccionado > 0 Then
            bus_equipo.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado & "&suc=" & bus_sucursal.ValorSeleccionado & "&sol=1"
            busContactos.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado & "&suc=" & bus_sucursal.ValorSeleccionado
            bus_sucursal.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado
        Else
            bus_equipo.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado & "&sol=1"
            bus_sucursal.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado
            busContactos.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado
        End If


        If bus_tercero_cliente.ValorSeleccionado > 0 Then
            ' Equipment is limited to this client and to branches matching the branch lookup's
            ' current filter, or to all the client's branches when that filter is empty; this
            ' reads the filter before the lines below overwrite it.
            bus_equipo.a_str_filtros = "id_tercero=" & bus_tercero_cliente.ValorSeleccionado & " and " &
                    "id_sucursal in (select id from ter_sucursal where " &
                    IIf(bus_sucursal.a_str_filtros <> "", bus_sucursal.a_str_filtros, "id_tercero=" & bus_tercero_cliente.ValorSeleccionado) & ")"

            bus_equipo.s_enlazar()

            ' The client's branches are narrowed by the user's associated-branch fragment, which
            ' is appended straight after "id_tercero=…" with no separator.
            Dim v_dtt_subsucursales As DataTable = ter_sucursal.f_dttter_sucursales("id_tercero=" & bus_tercero_cliente.ValorSeleccionado _
                                                    & Sucursal.f_str_filtroXSucursalesAsociadas(web.f_int_usuarioActual(), web.f_str_empresaActual("ter_sucursal")), "", "id", web.f_str_empresaActual("ter_tercero"))
            If v_dtt_subsucursales.Rows.Count = 0 Then
                'Mostrar todos los contactos del cliente
                busContactos.a_str_filtroTemporal = "(id_tercero=" & bus_tercero_cliente.ValorSeleccionado & ") "
                'Mostrar todas las subSucursales del cliente
                v_dtt_subsucursales = ter_sucursal.f_dttter_sucursales("id_tercero=" & bus_tercero_cliente.ValorSeleccionado, "", "id", web.f_str_empresaActual("ter_tercero"))
                ' The branch list combines the client with f_str_filtroSucursal, and the permanent
                ' filter is cleared so that only this temporary one applies.
                bus_sucursal.a_str_filtroTemporal = "id_tercero=" & bus_tercero_cliente.ValorSeleccionado & " and " & f_str_filtroSucursal("id")
                bus_sucursal.a_str_filtros = ""
                bus_sucursal.s_enlazar()

                If v_dtt_subsucursales.Rows.Count = 1 Then 'Si hay solo una sucursal la deja seleccionada
                    bus_sucursal.ValorSeleccionado = v_dtt_subsucursales.Rows(0)("id")
                End If
            Else
                'Mostrar unicamente los contactos asociados a la subsucursal
                bus_sucursal.a_str_filtroTemporal = "id_tercero=" & bus_tercero_cliente.ValorSeleccionado
                'Enlazando solo las subsucursales del cliente
                Dim v_filtroSucursal As String = ""
                ' Any existing branch filter is kept by appending it with " and".
                If bus_sucursal.a_str_filtros <> "" Then
                    v_filtroSucursal = " and " & bus_sucursal.a_str_filtros
                End If
                If Not web.f_bln_esCliente Then 'Debido a que un cliente puede consultar sin restricciones todas sus sucursales

                    ' "1=1" gives the associated-branch fragment, which is appended directly after
                    ' a condition, a condition to follow.
                    bus_sucursal.a_str_filtros = "1=1" &
                         Sucursal.f_str_filtroXSucursalesAsociadas(web.f_int_usuarioActual(), web.f_str_empresaActual("ter_sucursal")) &
                         v_filtroSucursal
                    bus_sucursal.s_enlazar()
                End If

                If v_dtt_subsucursales.Rows.Count = 1 Then 'Si hay solo una sucursal la deja seleccionada
                    bus_sucursal.ValorSeleccionado = v_dtt_subsucursales.Rows(0)("id")

                    ' When only one associated branch exists, its own blocked state is checked
                    ' with the same "above 1" rule.
                    Dim v_suc As New ter_sucursal(bus_sucursal.ValorSeleccionado, -1)
                    If v_suc.a_int_id_estadoTercero > 1 Then
                        lbl_sucursalBloqueado.Visible = True
                        lbl_sucursalBloqueado.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "sucursalBloqueado") & New ter_estadoTercero(v_suc.a_int_id_estadoTercero, -1).a_str_estadoTercero
                    Else
                        lbl_sucursalBloqueado.Visible = False
                    End If


                End If

                ' Debe seleccionarse contactos de acuerdo a la suscursal seleccionada
                If Aplicacion.f_bol_usuarioHijo(web.f_int_usuarioActual) Then
                    ' Users for whom Aplicacion.f_bol_usuarioHijo is true get an empty contact
                    ' filter; all others see only contacts actively linked to the selected branch.
                    s_filtroContacto("")
                Else

                    s_filtroContacto(" id in (select id_contacto from ter_contacto_sucursal where active =1 and id_sucursal=" & bus_sucursal.ValorSeleccionado & " )  ")
                End If
            End If
            busContactos.s_enlazar()
        Else
            ' With no client, the branch is cleared, branches are limited only by
            ' f_str_filtroSucursal, the equipment filter is removed and contacts need any
            ' id_tercero above 0.
            bus_sucursal.ValorSeleccionado = -1
            bus_sucursal.a_str_filtroTemporal = f_str_filtroSucursal("id")
            bus_sucursal.s_enlazar()
            bus_equipo.a_str_filtros = ""
            bus_equipo.s_enlazar()
            If Aplicacion.f_bol_usuarioHijo(web.f_int_usuarioActual) Then
                s_filtroContacto("")
            Else
                s_filtroContacto("id_tercero>0 ")
            End If
            busContactos.s_enlazar()
        End If

        ' Contact data is copied only for a new record in Insertar state, so existing records keep
        ' their saved values.
        If a_int_idRegistroSeleccionado = 0 And a_enu_estadoFormulario = enu_estadoFormulario.Insertar Then
            s_llenarcontroles(v_ter)
        End If


    End Sub

    ''' <summary>
    ''' Copies the client's contact and email and repeats the blocked-state label, without the
    ''' 35-character truncation.
    ''' </summary>
    Public Sub s_llenarcontroles(p_obj As ter_tercero)
        Dim v_objTercero As ter_tercero = p_obj

        txt_contacto.Text = v_objTercero.a_str_contacto
        txt_email.Text = v_objTercero.a_str_email

        If v_objTercero.a_int_id_estadoTercero > 1 Then
            lbl_clienteBloqueado.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "clienteBloqueado") & New ter_estadoTercero(v_objTercero.a_int_id_estadoTercero, -1).a_str_estadoTercero
            lbl_clienteBloqueado.Visible = True
        Else
            lbl_clienteBloqueado.Visible = False
        End If

        v_objTercero = Nothing

        If txt_contacto.Text = "" Then
            ' When the client has no contact name, the first contact with profile 3 or no linked
            ' user is used, and its position fills txt_cargo as well.
            Dim v_dtt_contactos As DataTable = ter_contacto.f_dttter_contactos("(seg_usuario_id_perfil=3 or id_usuario=0) and id_tercero=" & bus_tercero_cliente.ValorSeleccionado, "", "", web.f_str_empresaActual("ter_contacto"))
            If v_dtt_contactos.Rows.Count > 0 Then
                txt_contacto.Text = Convert.ToString(v_dtt_contactos.Rows(0)("contacto"))
                txt_cargo.Text = Convert.ToString(v_dtt_contactos.Rows(0)("cargo"))
            End If
        End If
    End Sub

    ''' <summary>
    ''' The limit date is recomputed only while inserting. Its base is the issue date unless that
    ''' date is #1/1/1900# or Nothing (DateTime's default); then the configured date is used.
    ''' </summary>
    Protected Sub bus_prioridadDocumento_seleccionar(sender As Object, e As EventArgs) Handles bus_prioridadDocumento.seleccionar
        If a_enu_estadoFormulario = enu_estadoFormulario.Insertar Then
            fec_fechaLimite_fh.FechaSeleccionada = Documento.f_dat_fechaLimite(bus_prioridadDocumento.ValorSeleccionado, IIf(fec_fecha_fh.FechaSeleccionada <> #1/1/1900# And fec_fecha_fh.FechaSeleccionada <> Nothing, fec_fecha_fh.FechaSeleccionada, web.f_dta_fechaConfigurada), New equ_equipo(bus_equipo.ValorSeleccionado, -1))
        End If
    End Sub


    ''' <summary>
    ''' Adds the priority's tiempoRespuesta as hours; for example, 48 moves the date two days later.
    ''' </summary>
    Private Function f_dat_fechaLimite(p_int_idPrioridad As Integer, p_dat_fecha As DateTime) As DateTime
        Dim v_obj_Prioridad As New doc_prioridadDocumento(p_int_idPrioridad, web.f_int_usuarioActual)
        Return p_dat_fecha.AddHours(v_obj_Prioridad.a_int_tiempoRespuesta)
    End Function

    ''' <summary>
    ''' Returns "1 = 1" unless the user is commercial for associated-client documents and has no
    ''' active contact-branch links of their own. In that case it lists the branches linked to
    ''' contacts of the user's clients: branches 4 and 9 give "id in (4,9)" for column "id". If that
    ''' list is empty, "1 = 1" stays.
    ''' </summary>
    Private Function f_str_filtroSucursal(p_str_columna As String) As String

        Dim v_filtro As String = "1 = 1"
        'Se agrega este filtro que es para clientes asociados a usuarios comerciales asociados (documento de clientes asociados)
        If Sucursal.f_bol_esComercial_esCotClientesAsociados(web.f_int_usuarioActual, web.f_str_empresaActual) AndAlso
            ter_contacto_sucursal.f_dttter_contacto_sucursales("ter_contacto_id_usuario = " & web.f_int_usuarioActual _
                                                               & " and active=1", "id_sucursal", "distinct id_sucursal", IIf(Aplicacion.f_bol_tablaMultiempresa("ter_sucursal"), web.f_str_empresaActual, "")).Rows.Count <= 0 Then
            Dim v_dtt_sucursalesAsociadas As DataTable = ter_contacto_sucursal.f_dttter_contacto_sucursales(" ter_contacto_id_tercero in (select id_tercero from ter_contacto where id_usuario =  " & web.f_int_usuarioActual & " and active=1) ",
                                                                "id_sucursal", "distinct id_sucursal", IIf(Aplicacion.f_bol_tablaMultiempresa("ter_sucursal"), web.f_str_empresaActual, ""))
            If v_dtt_sucursalesAsociadas.Rows.Count > 0 Then
                v_filtro = p_str_columna & " in (" & Miscelanea.f_str_campoToComas(v_dtt_sucursalesAsociadas, "id_sucursal", ",") & ")"
            End If

        End If
        Return v_filtro
    End Function

    Protected Sub rbl_esAIU_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rbl_esAIU.SelectedIndexChanged
        rbl_esAIUSeleccionar()
    End Sub

    ''' <summary>
    ''' Value rows are always hidden. Percentage rows are shown unless "0" is selected, and then the
    ''' three percentages are read from gen_config for module "documentos", using the fixed company
    ''' argument "01" rather than web.f_str_empresaActual.
    ''' </summary>
    Public Sub rbl_esAIUSeleccionar()

        tr_valorA.Visible = False
        tr_valorI.Visible = False
        tr_valorU.Visible = False

        If rbl_esAIU.SelectedValue = "0" Then
            tr_porcentajeA.Visible = False
            tr_porcentajeI.Visible = False
            tr_porcentajeU.Visible = False
            Exit Sub
        Else
            tr_porcentajeA.Visible = True
            tr_porcentajeI.Visible = True
            tr_porcentajeU.Visible = True
        End If


        Dim v_dtt_config As DataTable = gen_config.f_dttgen_configes("(config = 'porcentajeAdministracion' or config= 'porcentajeImprevistos' or config= 'porcentajeUtilidad') and modulo = 'documentos'", "", "", "01")

        ' Each row fills the textbox matching its config name; a missing config leaves its textbox
        ' as it was.
        For Each v_row As DataRow In v_dtt_config.Rows
            Dim v_str_config As String = v_row("config")
            If v_str_config = "porcentajeAdministracion" Then
                txt_procentajeA.Text = v_row("valor")
            End If

            If v_str_config = "porcentajeImprevistos" Then
                txt_procentajeI.Text = v_row("valor")
            End If

            If v_str_config = "porcentajeUtilidad" Then
                txt_procentajeU.Text = v_row("valor")
            End If
        Next
    End Sub


    ''' <summary>
    ''' Branch and client are taken from the equipment only while they are still -1, so a choice the
    ''' user already made is kept. The contact name is always overwritten, and the supplier comes
    ''' from Equipo.f_int_terceroServicio.
    ''' </summary>
    Public Sub s_llenarcontroles(p_obj As equ_equipo)
        Dim v_obj_equipo As equ_equipo = p_obj
        If bus_sucursal.ValorSeleccionado = -1 Then
            bus_sucursal.ValorSeleccionado = v_obj_equipo.a_int_id_sucursal
        End If
        If bus_tercero_cliente.ValorSeleccionado = -1 Then
            bus_tercero_cliente.ValorSeleccionado = v_obj_equipo.a_int_id_tercero
        End If
        txt_contacto.Text = v_obj_equipo.a_str_nombreContacto

        bus_tercero_proveedor.ValorSeleccionado = Equipo.f_int_terceroServicio(p_obj)
        v_obj_equipo = Nothing
    End Sub

    Public Sub s_llenarcontroles(p_obj As ter_contacto)
    End Sub

    Protected Sub bus_equipo_seleccionar(sender As Object, e As EventArgs) Handles bus_equipo.seleccionar
        s_bus_equipo(a_int_idRegistroSeleccionado = 0)
    End Sub

    ''' <summary>
    ''' The lookup value can hold several comma-separated ids, and only the first is used: "15,22"
    ''' loads contact 15.
    ''' </summary>
    Protected Sub busContactos_seleccionar(sender As Object, e As EventArgs) Handles busContactos.seleccionar
        If busContactos.ValorSeleccionado <> "" Then
            If a_int_idRegistroSeleccionado = 0 And a_enu_estadoFormulario = enu_estadoFormulario.Insertar Then
                s_llenarcontroles(New ter_contacto(busContactos.ValorSeleccionado.Split(","c)(0), -1))
            End If
        End If

    End Sub

    ''' <summary>
    ''' For a new record with a positive branch in Editar or Insertar state, the form is filled from
    ''' the branch and the handler returns early. Otherwise, when the "src" document has type
    ''' enu_tipoDocumento.ter, equipment is limited to active items of its alquiler document with
    ''' estadoalquiler from 1 to 2 inclusive, also restricted by f_str_filtroSucursal on
    ''' id_sucursal.
    ''' </summary>
    Protected Sub bus_sucursal_seleccionar(sender As Object, e As EventArgs) Handles bus_sucursal.seleccionar
        s_bus_sucursal(a_int_idRegistroSeleccionado = 0)
        If a_int_idRegistroSeleccionado = 0 AndAlso bus_sucursal.ValorSeleccionado > 0 And (a_enu_estadoFormulario = enu_estadoFormulario.Editar Or a_enu_estadoFormulario = enu_estadoFormulario.Insertar) Then
            Dim v_cot_suc As New ter_sucursal(bus_sucursal.ValorSeleccionado, -1)
            s_llenarcontroles(v_cot_suc)
            Exit Sub
        End If
        Dim v_cot_doc As New doc_documento(Request.QueryString("src"), -1)
        If v_cot_doc.a_int_id_tipodocumento = enu_tipoDocumento.ter Then
            bus_equipo.s_limpiar()
            Dim v_ter_doc As New doc_documento_alquiler(v_cot_doc.a_int_id, -1)
            bus_equipo.a_str_filtros = "id in (select id_equipo from equ_detalleAlquiler where active = 1 and [id_documento.alquiler] = " & v_ter_doc.a_int_id & " and estadoalquiler Between 1 and 2)" & " and " &
             f_str_filtroSucursal("id_sucursal")
        End If
    End Sub

    ''' <summary>
    ''' For a positive equipment id, a new record being inserted gets the equipment's priority link,
    ''' its data and a new limit date; in other cases the priority link is reset to 0. eqSols then
    ''' shows the equipment with info text, and it is hidden when no equipment is selected.
    ''' </summary>
    Public Sub s_bus_equipo(p_bol_llenarControles As Boolean)
        If bus_equipo.ValorSeleccionado > 0 Then
            Dim v_obj_equipo As New equ_equipo(bus_equipo.ValorSeleccionado, -1)

            If p_bol_llenarControles And a_enu_estadoFormulario = enu_estadoFormulario.Insertar Then
                bus_prioridadDocumento.s_enlazar()
                bus_prioridadDocumento.a_int_idEquipoPrioridad = bus_equipo.ValorSeleccionado
                s_llenarcontroles(v_obj_equipo)
                ' The limit date is recomputed only when an issue date is set, meaning it is not
                ' Date.MinValue.
                If fec_fecha_fh.FechaSeleccionada <> Date.MinValue Then
                    fec_fechaLimite_fh.FechaSeleccionada = Documento.f_dat_fechaLimite(bus_prioridadDocumento.ValorSeleccionado, fec_fecha_fh.FechaSeleccionada, New equ_equipo(bus_equipo.ValorSeleccionado, -1))
                End If
            Else
                bus_prioridadDocumento.a_int_idEquipoPrioridad = 0
            End If

            eqSols.Visible = True
            eqSols.a_ind_idEquipo = bus_equipo.ValorSeleccionado
            eqSols.a_ind_idDocumento = a_int_idRegistroSeleccionado
            eqSols.a_str_infoEquipo = ""
            ' A state other than 1 on a loaded equipment (id not 0) shows the state name; when the
            ' buyer differs from the owner, a buyer line is added after "<br/>".
            If v_obj_equipo.a_int_id_estadoEquipo <> 1 And v_obj_equipo.a_int_id <> 0 Then

                Dim v_obj_estadoEquipo As New equ_estadoEquipo(v_obj_equipo.a_int_id_estadoEquipo, -1)
                eqSols.a_str_infoEquipo = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "estado") & ": " & v_obj_estadoEquipo.a_str_estadoEquipo
                eqSols.a_bol_mostrarInfoEquipo = True

                If v_obj_equipo.a_int_id_tercero_comprador <> v_obj_equipo.a_int_id_tercero And v_obj_equipo.a_int_id_tercero_comprador > 0 Then
                    eqSols.a_str_infoEquipo = eqSols.a_str_infoEquipo & "<br/>" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_detallealquiler_id_tercero") & " " & web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_id_tercero_comprador") & ": " & New ter_tercero(v_obj_equipo.a_int_id_tercero_comprador, web.f_int_usuarioActual).a_str_tercero
                End If

            Else
                ' Here the info text is still empty, so the buyer line is added with no "<br/>"
                ' before it; without a distinct buyer the text stays empty.
                If v_obj_equipo.a_int_id_tercero_comprador <> v_obj_equipo.a_int_id_tercero And v_obj_equipo.a_int_id_tercero_comprador > 0 Then

                    eqSols.a_str_infoEquipo &= web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_detallealquiler_id_tercero") & " " & web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_id_tercero_comprador") & ": " & New ter_tercero(v_obj_equipo.a_int_id_tercero_comprador, web.f_int_usuarioActual).a_str_tercero

                Else
                    eqSols.a_str_infoEquipo = String.Empty
                End If
            End If

            ' eqSols is rebound after its id, document and info text are set.
            eqSols.s_enlazar()
        Else
            eqSols.Visible = False
        End If
    End Sub

End Class
End Namespace
