' Drives the preload and field setup of a request-document form control. s_precargarInfo reads a
' source document id from the "src" query value and copies its client, branch, equipment, zone,
' requester data, priority, next subtype and contacts into the lookup controls, calling the
' selection handlers as it goes. s_bus_sucursal reacts to a chosen branch: it flags blocked
' branches, narrows the equipment and contact lookups to that branch and can fill other controls
' on create. The remaining helpers hide fields listed in company configuration, wire the date
' inputs into the priority picker, emit a client-side priority strategy array, set the provider on
' a request and filter contacts.
#Region "Librerias"
Imports System.Data
Imports samm_logica
Imports capadatos.samm_datos
Imports samm_logica.Miscelanea
Imports Microsoft.VisualBasic
Imports System.Web.UI.WebControls
#End Region


Namespace samm_componentes
Partial Public Class controles_seg_doc_documento_solicitud
    Inherits website.samm_web.formularioASCX

    ''' <summary>
    ''' Does nothing unless a branch id above zero is selected. Loads the branch, shows a blocked
    ''' notice, rebuilds the equipment lookup's filter and query parameters, rebinds it, and then
    ''' limits the contact lookup to contacts linked to that branch.
    ''' </summary>
    Public Sub s_bus_sucursal(ByVal p_bol_llenarControles As Boolean)
        If bus_sucursal.ValorSeleccionado > 0 Then


            consulta_padres()
            Dim obj_ter_sucursal As New ter_sucursal(bus_sucursal.ValorSeleccionado, -1)
            ' Any third-party state id above 1 counts as blocked here. The label shows the
            ' resource prefix followed by that state's name.
            If obj_ter_sucursal.a_int_id_estadoTercero > 1 Then
                lbl_sucursalBloqueado.Visible = True
                lbl_sucursalBloqueado.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "sucursalBloqueado") & New ter_estadoTercero(obj_ter_sucursal.a_int_id_estadoTercero, -1).a_str_estadoTercero
            Else
                lbl_sucursalBloqueado.Visible = False
            End If

            ' When a client is already chosen, the equipment filter combines that client with the
            ' branch condition. Otherwise the client id in the parameters comes from the branch's
            ' own third party.
            If bus_tercero_cliente.ValorSeleccionado > 0 Then
                bus_equipo.a_str_filtroTemporal = "id_tercero=" & bus_tercero_cliente.ValorSeleccionado
                ' A non-empty recursive code matches the branch and every code that starts with
                ' it, so "010" also matches "010.1". Without a code, the filter falls back to the
                ' exact branch id.
                If obj_ter_sucursal.a_str_codigorecursiva <> "" Then
                    bus_equipo.a_str_filtroTemporal &= " and ter_sucursal_codigorecursiva like'" & obj_ter_sucursal.a_str_codigorecursiva & "%'"
                Else
                    bus_equipo.a_str_filtroTemporal &= " and id_sucursal=" & bus_sucursal.ValorSeleccionado
                End If
                bus_equipo.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado & "&suc=" & bus_sucursal.ValorSeleccionado & "&sol=1"
                busContactos.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado & "&suc=" & bus_sucursal.ValorSeleccionado
            Else
                bus_equipo.a_str_parametros = "&ter=" & obj_ter_sucursal.a_int_id_tercero & "&suc=" & bus_sucursal.ValorSeleccionado & "&sol=1"
                If obj_ter_sucursal.a_str_codigorecursiva <> "" Then
                    ' This filter has no leading "and" because it is the whole filter rather than
                    ' an addition to a client condition.
                    bus_equipo.a_str_filtroTemporal = "  ter_sucursal_codigorecursiva like'" & obj_ter_sucursal.a_str_codigorecursiva & "%'"
                Else
                    bus_equipo.a_str_filtroTemporal = " id_sucursal=" & bus_sucursal.ValorSeleccionado
                End If
                busContactos.a_str_parametros = "&ter=" & obj_ter_sucursal.a_int_id_tercero & "&suc=" & bus_sucursal.ValorSeleccionado
            End If

            bus_equipo.s_enlazar()

            ' Controls are filled from the branch only when the caller asks for it and the form is
            ' in create state.
            If p_bol_llenarControles And a_enu_estadoFormulario = enu_estadoFormulario.crear Then
                s_llenarcontroles(obj_ter_sucursal)
            End If
            '************************************************************************************************Obtener contactos por sucursal
            Dim dtt_contactossurale As DataTable = ter_contacto_sucursal.f_dttter_contacto_sucursales("id_sucursal=" & bus_sucursal.ValorSeleccionado, "", "id_contacto", samm_web.web.f_str_empresaActual("ter_contacto"))
            ' With no linked contacts, the contact lookup keeps its previous filter and is not
            ' rebound.
            If dtt_contactossurale.Rows.Count > 0 Then
                busContactos.a_str_filtroTemporal = "id in (" & f_str_campoToComas(dtt_contactossurale, "id_contacto", ",") & ")"
                ' Only a new form with no selected record gets the first linked contact as its
                ' default.
                If Me.a_enu_estadoFormulario = enu_estadoFormulario.crear And a_int_idRegistroSeleccionado = 0 Then
                    busContactos.ValorSeleccionado = dtt_contactossurale.Rows(0)("id_contacto")
                End If
                busContactos.s_enlazar()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds the form from the document named by the "src" query value. Type-specific fields come
    ''' first, then priority, destination subtype, suggested date, client and provider, and finally
    ''' the contacts. Each handler is called by hand with Nothing arguments after its value is set.
    ''' </summary>
    Public Sub s_precargarInfo()

        Dim obj_doc_documento As New doc_documento(CType(Request.QueryString("src"), Integer), -1)
        Dim obj_doc_subtipoDocumento As New doc_subtipoDocumento(obj_doc_documento.a_int_id_subtipoDocumento, -1)
        ' Priorities are matched by code rather than id. The source document's priority code is
        ' looked up within the page's document type, so the result is an id valid for the new
        ' document.
        Dim dtt_doc_prioridadDocumento As DataTable = doc_prioridadDocumento.f_dttdoc_prioridadDocumentos("prioridadDocumento_codigo='" & (New doc_prioridadDocumento(obj_doc_documento.a_int_id_prioridadDocumento, -1).a_str_prioridadDocumento_codigo) & "' and id_tipodocumento=" & CType(CType(Page, samm_web.FormularioDocumento).tipoDocumento, Integer), "", "id", samm_web.web.f_str_empresaActual("doc_prioridadDocumento"))

        ' Requests copy all requester fields and work orders copy a subset using the location
        ' address. Quotations copy only equipment, client and branch. Rentals restrict the lookups
        ' instead of setting values, and inventory purchases copy nothing.
        Select Case obj_doc_documento.a_int_id_tipodocumento
            Case enu_tipoDocumento.solicitud
                Dim obj_doc_documento_solicitud As New doc_documento_solicitud(obj_doc_documento.a_int_id, -1)
                bus_equipo.ValorSeleccionado = obj_doc_documento_solicitud.a_int_id_equipo
                bus_tercero_cliente.ValorSeleccionado = obj_doc_documento.a_int_id_tercero_cliente
                bus_UsuarioAsignado.ValorSeleccionado = obj_doc_documento.a_int_id_usuario_asignado
                ' Order matters: the client is set and its handler runs before the branch is
                ' assigned, and the equipment handler runs only after both are in place, each with
                ' False.
                s_bus_tercero(False)
                bus_sucursal.ValorSeleccionado = obj_doc_documento_solicitud.a_int_id_sucursal
                s_bus_equipo(False)

                bus_zona.ValorSeleccionado = obj_doc_documento_solicitud.a_int_id_zona
                txt_notas.Texto = obj_doc_documento_solicitud.a_str_motivoServicio

                'informacion quien solicita
                txt_solicitante.Text = obj_doc_documento_solicitud.a_str_solicitante
                txt_cargo.Text = obj_doc_documento_solicitud.a_str_cargo
                txt_direccion.Texto = obj_doc_documento_solicitud.a_str_direccion
                txt_telefono.Text = obj_doc_documento_solicitud.a_str_telefono
                txt_fax.Text = obj_doc_documento_solicitud.a_str_fax
                txt_email.Text = obj_doc_documento_solicitud.a_str_email

            Case enu_tipoDocumento.orden_trabajo
                Dim obj_doc_documento_solicitud As New doc_documento_ot(obj_doc_documento.a_int_id, -1)
                bus_equipo.ValorSeleccionado = obj_doc_documento_solicitud.a_int_id_equipo
                bus_tercero_cliente.ValorSeleccionado = obj_doc_documento.a_int_id_tercero_cliente
                s_bus_tercero(False)
                bus_sucursal.ValorSeleccionado = obj_doc_documento_solicitud.a_int_id_sucursal
                s_bus_equipo(False)

                bus_zona.ValorSeleccionado = obj_doc_documento_solicitud.a_int_id_zona

                'informacion quien solicita
                txt_telefono.Text = obj_doc_documento_solicitud.a_str_telefono
                txt_direccion.Texto = obj_doc_documento_solicitud.a_str_direccionUbicacion
                txt_email.Text = obj_doc_documento_solicitud.a_str_email
                txt_fax.Text = obj_doc_documento_solicitud.a_str_fax
            Case enu_tipoDocumento.cotizacion

                Dim obj_doc_documento_solicitud As New doc_documento_cotizacion(obj_doc_documento.a_int_id, -1)
                bus_equipo.ValorSeleccionado = obj_doc_documento_solicitud.a_int_id_equipo
                bus_tercero_cliente.ValorSeleccionado = obj_doc_documento.a_int_id_tercero_cliente
                s_bus_tercero(False)
                bus_sucursal.ValorSeleccionado = obj_doc_documento_solicitud.a_int_id_sucursal
                s_bus_equipo(False)

            Case enu_tipoDocumento.alquiler
                Dim obj_doc_documento_Alquiler As New doc_documento_alquiler(obj_doc_documento.a_int_id, -1)
                ' Equipment is limited to active rental detail rows of this rental whose rental
                ' state is 1 or 2. Branches are limited to the rental's client.
                bus_equipo.a_str_filtros = "id in (select id_equipo from equ_detalleAlquiler where active = 1 and [id_documento.alquiler] = " & obj_doc_documento_Alquiler.a_int_id & " and estadoalquiler Between 1 and 2)"
                bus_sucursal.a_str_filtros = " id_tercero = " & obj_doc_documento_Alquiler.a_int_id_tercero_cliente
                bus_sucursal.s_enlazar()
            Case enu_tipoDocumento.compras_inventario

        End Select

        ' The first column of the first matching priority row is its id. The priority handler is
        ' then run so dependent values follow the new choice.
        If dtt_doc_prioridadDocumento.Rows.Count > 0 Then
            bus_prioridadDocumento.ValorSeleccionado = CType(dtt_doc_prioridadDocumento.Rows(0)(0), Integer)
            bus_prioridadDocumento_seleccionar(Nothing, Nothing)
        End If


        ' Finds flows whose destination subtype belongs to document type 1 and whose origin
        ' matches the source document's subtype and state. The destination id is aliased
        ' id_destino for the steps below.
        Dim dtt_doc_flujoDocumento As DataTable = doc_flujoDocumento.f_dttdoc_flujoDocumentos("doc_subtipodocumento_destino_id_tipodocumento=" & 1 & " AND id_subtipoDocumento_origen=" & obj_doc_documento.a_int_id_subtipoDocumento & " AND id_estadotipoDocumento_origen=" & obj_doc_documento.a_int_id_estadoTipoDocumento, "", "id_subtipodocumento_destino as id_destino", samm_web.web.f_str_empresaActual("doc_flujodocumento"))
        If dtt_doc_flujoDocumento.Rows.Count > 0 Then
            bus_subtipoDocumento.a_str_filtros = "id in (" & f_str_campoToComas(dtt_doc_flujoDocumento, "id_destino", ",") & ")"
            ' A single destination is selected outright. With several, a "st" query value wins.
            ' Otherwise a stored flow preference is used only if it is one of the destinations,
            ' else nothing is preselected.
            If dtt_doc_flujoDocumento.Rows.Count = 1 Then
                bus_subtipoDocumento.ValorSeleccionado = dtt_doc_flujoDocumento.Rows(0)("id_destino")
            Else
                If Request.QueryString("st") <> "" Then
                    bus_subtipoDocumento.ValorSeleccionado = CInt(Request.QueryString("st"))
                ElseIf Request.QueryString("src") <> "" Then
                    Dim str_pref_flujoDocumento As String = samm_web.web.f_str_leerPreferencia(enu_preferencias.pref_flujoDocumento.ToString)
                    ' The Select guards against a stale preference. With destinations 3 and 5, a
                    ' preference of "5" selects 5, while "7" leaves the subtype unselected.
                    If str_pref_flujoDocumento <> "" AndAlso dtt_doc_flujoDocumento.Select("id_destino ='" & str_pref_flujoDocumento & "'").Length > 0 Then

                        bus_subtipoDocumento.ValorSeleccionado = CInt(str_pref_flujoDocumento)
                    End If
                End If
            End If
        Else
            ' With no matching flow, subtype 1 is selected.
            bus_subtipoDocumento.ValorSeleccionado = 1
        End If

        ' The subtype handler runs after the subtype is resolved, including when nothing was
        ' selected.
        bus_subtipoDocumento_seleccionar(Nothing, Nothing)
        fec_fechasugerida_ff.FechaSeleccionada = obj_doc_documento.a_dat_fechaSugerida_fh
        ' The client is assigned again here, after the type-specific block and its handlers.
        bus_tercero_cliente.ValorSeleccionado = obj_doc_documento.a_int_id_tercero_cliente
        bus_tercero_proveedor.ValorSeleccionado = CInt(obj_doc_documento.a_int_id_tercero_proveedor)
        If samm_web.web.f_bln_esProveedor Then

            ' For a provider user, the provider becomes the third party of the contact record tied
            ' to the current user. Row 0 is read directly, so that contact must exist.
            bus_tercero_proveedor.ValorSeleccionado = CInt(ter_contacto.f_dttter_contactos("id_usuario=" & samm_web.web.f_int_usuarioActual, "", "id_tercero", "").Rows(0)(0))
        End If


        ' The document's linked contacts are joined with commas into one value, e.g. "12,15",
        ' which allows a multiple selection.
        busContactos.ValorSeleccionado = f_str_campoToComas(doc_documento_contacto.f_dttdoc_documento_contactos("id_documento=" & CInt(Request.QueryString("src")), "", "id_contacto", samm_web.web.f_str_empresaActual("doc_documento_contacto")), "id_contacto", ",")
        busContactos_seleccionar(Nothing, Nothing)


    End Sub

    ''' <summary>
    ''' Clears the mandatory flags on dates and lookups. It also blanks the limit-hour client id
    ''' that s_habilitarCalculoFechaLimite sets.
    ''' </summary>
    Private Sub s_quitarPropiedadesEdicion()
        fec_fecha_fh.a_bln_obligatorio = False
        fec_fechaLimite_fh.a_bln_obligatorio = False
        fec_fechasugerida_ff.a_bln_obligatorio = False
        bus_subtipoDocumento.a_bln_obligatorio = False
        bus_medioSolicitud.a_bln_obligatorio = False
        bus_UsuarioAsignado.a_bln_obligatorio = False
        bus_tercero_cliente.a_bln_obligatorio = False
        bus_UsuarioAsignado.a_bln_obligatorio = False
        bus_sucursal.a_bln_obligatorio = False
        bus_prioridadDocumento.a_str_clientIDTxtHoraLimite = ""
        tax_taxonomia.a_bln_obligatorio = False
    End Sub

    ''' <summary>
    ''' The close date is always shown while editing. In create or read state it is shown only when
    ''' it holds a real date, meaning neither Nothing nor the 01/01/1900 value used elsewhere here
    ''' as "no date".
    ''' </summary>
    Protected Sub s_esconderCampoFechaCierre()
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.editar Then
            lbl_fechaCierre_ff.Visible = True
            fec_fechaCierre_ff.Visible = True
        ElseIf fec_fechaCierre_ff.FechaSeleccionada <> CDate("01/01/1900") And fec_fechaCierre_ff.FechaSeleccionada <> Nothing And (Me.a_enu_estadoFormulario = enu_estadoFormulario.crear Or Me.a_enu_estadoFormulario = enu_estadoFormulario.leer) Then
            lbl_fechaCierre_ff.Visible = True
            fec_fechaCierre_ff.Visible = True
        Else
            lbl_fechaCierre_ff.Visible = False
            fec_fechaCierre_ff.Visible = False
        End If
    End Sub

    Private Sub s_habilitarCalculoFechaLimite()

        ' Passes the client ids of the date and hour inputs to the priority picker, so it can work
        ' from the current date and time and write the limit date and hour.
        bus_prioridadDocumento.a_str_clientIDTxtFechaActual = fec_fecha_fh.ClientIDFecha
        bus_prioridadDocumento.a_str_clientIDTxtHoraActual = fec_fecha_fh.ClientIDHora
        bus_prioridadDocumento.a_str_clientIDTxtFechaLimite = fec_fechaLimite_fh.ClientIDFecha
        bus_prioridadDocumento.a_str_clientIDTxtHoraLimite = fec_fechaLimite_fh.ClientIDHora
        ' Postback on the priority picker is enabled only while its inner drop-down list is
        ' hidden.
        bus_prioridadDocumento.a_bol_postBack = Not CType(bus_prioridadDocumento.FindControl("drpListado"), DropDownList).Visible
    End Sub

    ''' <summary>
    ''' Reads the company's 'CamposSolicitud' parameter, a comma-separated list of field names to
    ''' show. Each field below is shown only if listed. When the parameter row is missing,
    ''' visibility is left as it was.
    ''' </summary>
    Private Sub s_ocultarSeleccionados()

        Dim dtt_camposSolicitud As DataTable = gen_config.f_dttgen_configes("modulo = 'param' and eid=" & samm_web.web.f_str_empresaActual & "and config='CamposSolicitud'", "eid", "valor", samm_web.web.f_str_empresaActual)

        If dtt_camposSolicitud.Rows.Count > 0 Then

            If f_bln_ocultarCampo(dtt_camposSolicitud.Rows(0)("valor"), enu_campos.zona) = True Then
                lbl_id_zona.Visible = False
                bus_zona.Visible = False
                ' A hidden mandatory selector still at -1 is moved to 0.
                If bus_zona.a_bln_obligatorio And bus_zona.ValorSeleccionado = -1 Then bus_zona.ValorSeleccionado = 0
            Else
                lbl_id_zona.Visible = True
                bus_zona.Visible = True
            End If

            If f_bln_ocultarCampo(dtt_camposSolicitud.Rows(0)("valor"), enu_campos.usuarioAsignado) = True Then
                lbl_usuarioAsignado.Visible = False
                bus_UsuarioAsignado.Visible = False
                If bus_UsuarioAsignado.a_bln_obligatorio And bus_UsuarioAsignado.ValorSeleccionado = -1 Then bus_UsuarioAsignado.ValorSeleccionado = 0
            Else
                lbl_usuarioAsignado.Visible = True
                bus_UsuarioAsignado.Visible = True
            End If
            If f_bln_ocultarCampo(dtt_camposSolicitud.Rows(0)("valor"), enu_campos.medio_solicitud) = True Then
                lbl_id_medioSolicitud.Visible = False
                bus_medioSolicitud.Visible = False
                If bus_medioSolicitud.a_bln_obligatorio And bus_medioSolicitud.ValorSeleccionado = -1 Then bus_medioSolicitud.ValorSeleccionado = 0
            Else
                lbl_id_medioSolicitud.Visible = True
                bus_medioSolicitud.Visible = True
            End If
            If f_bln_ocultarCampo(dtt_camposSolicitud.Rows(0)("valor"), enu_campos.fecha_sugerida) = True Then
                lbl_fechasugerida_ff.Visible = False
                fec_fechasugerida_ff.Visible = False
                ' A hidden mandatory suggested date is reset to 01/01/1900.
                If fec_fechasugerida_ff.a_bln_obligatorio And fec_fechasugerida_ff.FechaSeleccionada <> CDate("01/01/1900 ") Then fec_fechasugerida_ff.FechaSeleccionada = CDate("01/01/1900 ")
            Else
                lbl_fechasugerida_ff.Visible = True
                fec_fechasugerida_ff.Visible = True
            End If

            If f_bln_ocultarCampo(dtt_camposSolicitud.Rows(0)("valor"), enu_campos.codigo) = True Then
                lbl_documento_codigo.Visible = False
                txt_documento_codigo.Visible = False
                ' Hidden text fields are cleared only when their label carries the
                ' "lblobligatorio" CSS class.
                If lbl_documento_codigo.CssClass = "lblobligatorio" Then txt_documento_codigo.Text = ""
            Else
                lbl_documento_codigo.Visible = True
                txt_documento_codigo.Visible = True
            End If

            If f_bln_ocultarCampo(dtt_camposSolicitud.Rows(0)("valor"), enu_campos.contacto) = True Then
                lbl_contacto.Visible = False
                busContactos.Visible = False
                ' The contact lookup holds a string, so its empty value is tested with "" rather
                ' than -1.
                If busContactos.a_bln_obligatorio And busContactos.ValorSeleccionado = "" Then busContactos.ValorSeleccionado = 0
            Else
                lbl_contacto.Visible = True
                busContactos.Visible = True
            End If

            If f_bln_ocultarCampo(dtt_camposSolicitud.Rows(0)("valor"), enu_campos.cargo) = True Then
                lbl_cargo.Visible = False
                txt_cargo.Visible = False
                If lbl_cargo.CssClass = "lblobligatorio" Then txt_cargo.Text = ""
            Else
                lbl_cargo.Visible = True
                txt_cargo.Visible = True
            End If

            If f_bln_ocultarCampo(dtt_camposSolicitud.Rows(0)("valor"), enu_campos.direccion) = True Then
                lbl_direccion.Visible = False
                txt_direccion.Visible = False
                If lbl_direccion.CssClass = "lblobligatorio" Then txt_direccion.Texto = ""
            Else
                lbl_direccion.Visible = True
                txt_direccion.Visible = True
            End If

            If f_bln_ocultarCampo(dtt_camposSolicitud.Rows(0)("valor"), enu_campos.telefono) = True Then
                lbl_telefono.Visible = False
                txt_telefono.Visible = False
                ' The phone field also toggles its required validator together with its
                ' visibility.
                rfv_telefono.Enabled = False
                If lbl_telefono.CssClass = "lblobligatorio" Then txt_telefono.Text = ""
            Else
                rfv_telefono.Enabled = True
                lbl_telefono.Visible = True
                txt_telefono.Visible = True
            End If

            If f_bln_ocultarCampo(dtt_camposSolicitud.Rows(0)("valor"), enu_campos.email) = True Then
                lbl_email.Visible = False
                txt_email.Visible = False
                If lbl_email.CssClass = "lblobligatorio" Then txt_email.Text = ""
            Else
                lbl_email.Visible = True
                txt_email.Visible = True
            End If

            If f_bln_ocultarCampo(dtt_camposSolicitud.Rows(0)("valor"), enu_campos.fax) = True Then
                lbl_fax.Visible = False
                txt_fax.Visible = False
                If lbl_fax.CssClass = "lblobligatorio" Then txt_fax.Text = ""
            Else
                lbl_fax.Visible = True
                txt_fax.Visible = True
            End If

            If f_bln_ocultarCampo(dtt_camposSolicitud.Rows(0)("valor"), enu_campos.departamendo_solicitud) = True Then
                lbl_id_departamentoSolicitud.Visible = False
                bus_departamentoSolicitud.Visible = False
                ' Unlike the other selectors, the department is moved from -1 to 0 whether or not
                ' it is mandatory.
                If bus_departamentoSolicitud.ValorSeleccionado = -1 Then
                    bus_departamentoSolicitud.ValorSeleccionado = 0
                End If

            Else
                lbl_id_departamentoSolicitud.Visible = True
                bus_departamentoSolicitud.Visible = True
            End If

            ' The provider field only changes visibility; its value is kept.
            If f_bln_ocultarCampo(dtt_camposSolicitud.Rows(0)("valor"), enu_campos.proveedor) = True Then
                lbl_id_tercero_proveedor.Visible = False
                bus_tercero_proveedor.Visible = False

            Else
                lbl_id_tercero_proveedor.Visible = True
                bus_tercero_proveedor.Visible = True
            End If

        End If


    End Sub

    ''' <summary>
    ''' Returns False (show) when the name equals one of the comma-separated entries, and True
    ''' (hide) otherwise. With "zona,contacto", "zona" gives False and "cargo" gives True. Matching
    ''' is exact, so " contacto" with a space would not match. An empty list hides everything.
    ''' </summary>
    Private Function f_bln_ocultarCampo(ByVal p_str_campo As String, ByVal p_str_nombreCampo As String) As Boolean
        Dim arrCampos As String() = p_str_campo.Split(",")

        For Each campo In arrCampos
            If p_str_nombreCampo = campo Then
                Return False
            End If
        Next

        Return True

    End Function

    Private Sub s_estrategiaDocumento()

        ' Each request-type priority is read with the name of its strategy, fetched by a subquery
        ' on doc_estrategiaPrioridad.
        Dim dtt_doc_PrioridadDocumento As DataTable = doc_prioridadDocumento.f_dttdoc_prioridadDocumentos("id_tipoDocumento =" & enu_tipoDocumento.solicitud, "", "( select estrategiaPrioridad from  doc_estrategiaPrioridad where id= id_estrategiaPrioridad)as estrategiaPrioridad,id,id_estrategiaPrioridad ", samm_web.web.f_str_empresaActual)
        Dim str_estrategia As String = ""
        For Each dtr_filaPrioridad As DataRow In dtt_doc_PrioridadDocumento.Rows
            ' Each entry is a quoted "id|strategy" string with the strategy JavaScript-escaped and
            ' preceded by a comma. For rows (4,"A") and (7,"B") this builds ,'4|A','7|B'.
            str_estrategia &= ",'" & dtr_filaPrioridad("id") & "|" & System.Web.HttpUtility.JavaScriptStringEncode(Convert.ToString(dtr_filaPrioridad("estrategiaPrioridad"))) & "'"
        Next

        If str_estrategia <> "" Then
            ' The leading comma is dropped and the list is wrapped in brackets. The startup script
            ' then assigns estrategia = ['4|A','7|B'];. When there are no rows, no script is
            ' registered.
            str_estrategia = "[" & str_estrategia.Remove(0, 1) & "]"
            Page.ClientScript.RegisterStartupScript(Page.GetType, "vectorEstrategia", " estrategia = " & str_estrategia & ";", True)
        End If


    End Sub

    ''' <summary>
    ''' For a provider user, sets the request's provider to the third party authenticated for the
    ''' current user, only when the request has no equipment (id 0). The same request object that
    ''' was passed in is returned.
    ''' </summary>
    Private Function f_int_asignarProveedor(ByVal p_obj_doc_documento_solicitud As doc_documento_solicitud) As doc_documento_solicitud

        Dim int_usuarioActual As Integer = samm_web.web.f_int_usuarioActual
        Dim obj_doc_documento_solicitud As doc_documento_solicitud = p_obj_doc_documento_solicitud
        Dim int_asignado As Integer = Perfil.f_int_terceroAutenticado(int_usuarioActual, samm_web.web.f_str_empresaActual)

        Dim bln_esCliente As Boolean = Perfil.f_bool_esCliente(samm_web.web.f_str_rolActual, samm_web.web.f_str_empresaUsuario)
        Dim bln_esProveedor As Boolean = Perfil.f_bool_esProveedor(samm_web.web.f_str_rolActual, samm_web.web.f_str_empresaUsuario)


        If bln_esProveedor And obj_doc_documento_solicitud.a_int_id_equipo = 0 Then
            obj_doc_documento_solicitud.a_int_id_tercero_proveedor = int_asignado
        End If
        Return obj_doc_documento_solicitud
    End Function

    ''' <summary>
    ''' With no filter given, limits contacts to the authenticated third party. It keeps contacts
    ''' whose profile is a client or provider profile or who have no user, plus contacts with a user
    ''' whose profile is not 3. Because AND binds tighter than OR, both branches require that third
    ''' party. A supplied filter replaces this, and the lookup is rebound either way.
    ''' </summary>
    Private Sub s_filtroContacto(Optional ByVal p_str_filtro As String = "")
        If p_str_filtro = "" Then
            Dim int_idTercero As Integer = Perfil.f_int_terceroAutenticado(website.samm_web.web.f_int_usuarioActual, website.samm_web.web.f_str_empresaActual)
            busContactos.a_str_filtroTemporal = "((seg_usuario_id_perfil in (select id from [seg_perfil] where paraCliente=1 or paraProveedor=1)or id_usuario=0) and id_tercero=" & int_idTercero & ") OR (seg_usuario_id_perfil<>3 and id_usuario>0) and id_tercero=" & int_idTercero
        Else
            busContactos.a_str_filtroTemporal = p_str_filtro
        End If


        busContactos.s_enlazar()
    End Sub


End Class
End Namespace
