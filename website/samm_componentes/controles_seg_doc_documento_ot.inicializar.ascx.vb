' Prepares the work-order form in two steps that share the page's controls. s_precargarInfo reads
' a parent document whose id comes from the "src" query string. It copies the parent's data into
' the search controls and text boxes, taking it from a different source record for each parent
' type. It then picks the priority, the document subtype from the document flow, the coordinator
' list, the provider and the related contacts. s_inicializarControles sets the resource labels,
' the numeric-entry rules, the search filters and bindings, and visibility from configuration.
' Both methods set bus_equipo.a_str_filtros, so whichever method runs later decides the equipment
' filter.
Imports capadatos
Imports System.Data
Imports samm_logica
Imports samm_logica.Aplicacion
Imports samm_logica.Perfil
Imports samm_logica.Miscelanea
Imports System.Web
Imports website.samm_web
Imports website.Resources.res_metadata
Imports website.Resources.res_mensajes


Namespace samm_componentes
Partial Class controles_seg_doc_documento_ot
    Inherits formularioASCX

    ''' <summary>
    ''' Every branch reads the parent document once, and later steps reuse its subtype, state,
    ''' client, provider and dates, whichever branch of the Select ran.
    ''' </summary>
    Public Sub s_precargarInfo()
        Dim boo_prioridadEncontrada As Boolean = False
        Dim m_doc_documento_padre As New samm_datos.doc_documento(Request.QueryString("src"), -1)
        Dim m_doc_subtipoDocumento As New samm_datos.doc_subtipoDocumento(m_doc_documento_padre.a_int_id_subtipoDocumento, -1)

        Dim dtt_prioridad As DataTable
        ' The priority is matched by code, not by id. The parent's priority record is loaded and
        ' its code has each single quote doubled (O'X becomes O''X) so it stays inside the SQL
        ' literal. Priorities with that code are then searched for this page's document type,
        ' ordered by id. The result is used only after the Select.
        dtt_prioridad = samm_datos.doc_prioridadDocumento.f_dttdoc_prioridadDocumentos("prioridadDocumento_codigo='" & New samm_datos.doc_prioridadDocumento(m_doc_documento_padre.a_int_id_prioridadDocumento, -1).a_str_prioridadDocumento_codigo.Replace("'", "''") & "' and id_tipodocumento=" & CType(Page, FormularioDocumento).tipoDocumento, "", "id", web.f_str_empresaActual("doc_prioridadDocumento"))

        ' Only the service-request branch assigns this object.
        Dim m_documento_solicitud As samm_datos.doc_documento_solicitud = Nothing

        ' Parent types 1, 2, 4 and 9 copy field data, and the approval type does nothing. For any
        ' other type nothing is copied here, but the priority, subtype, coordinator, provider and
        ' contact steps below still run.
        Select Case m_doc_documento_padre.a_int_id_tipodocumento

            Case 1 'solicitud de servicio
                ' Each helper call comes right after its own search control gets a value, and
                ' s_bus_equipo is called last, once the client and branch are both set.
                m_documento_solicitud = New samm_datos.doc_documento_solicitud(m_doc_documento_padre.a_int_id, -1)

                bus_equipo.ValorSeleccionado = m_documento_solicitud.a_int_id_equipo

                bus_tercero_cliente.ValorSeleccionado = m_doc_documento_padre.a_int_id_tercero_cliente
                s_bus_tercero(False)

                bus_sucursal.ValorSeleccionado = m_documento_solicitud.a_int_id_sucursal
                s_bus_sucursal(False)

                s_bus_equipo(False)

                ' A zone of 0 or less leaves the zone control as it was.
                If m_documento_solicitud.a_int_id_zona > 0 Then
                    bus_zona.ValorSeleccionado = m_documento_solicitud.a_int_id_zona
                End If

                ' Only the service-request branch copies this date. The work-order branch does
                ' not.
                fec_fecha_fh.FechaSeleccionada = m_documento_solicitud.a_dat_fecha_fh

                bus_departamentoSolicitud.ValorSeleccionado = m_documento_solicitud.a_int_id_departamentoSolicitud

                ' Each IIf keeps the control's current text when the source field is empty, so
                ' existing text is not blanked. IIf evaluates both branches, which is harmless
                ' here because both are plain property reads.
                txt_direccionUbicacion.Texto = IIf(m_documento_solicitud.a_str_direccion <> "", m_documento_solicitud.a_str_direccion, txt_direccionUbicacion.Texto)

                txt_motivoServicio.Texto = IIf(m_documento_solicitud.a_str_motivoServicio <> "", m_documento_solicitud.a_str_motivoServicio, txt_motivoServicio.Texto)

                txt_contacto.Text = IIf(m_documento_solicitud.a_str_solicitante <> "", m_documento_solicitud.a_str_solicitante, txt_contacto.Text)

                txt_cargo.Text = IIf(m_documento_solicitud.a_str_cargo <> "", m_documento_solicitud.a_str_cargo, txt_cargo.Text)

                txt_fax.Text = IIf(m_documento_solicitud.a_str_fax <> "", m_documento_solicitud.a_str_fax, txt_fax.Text)

                txt_email.Text = IIf(m_documento_solicitud.a_str_email <> "", m_documento_solicitud.a_str_email, txt_email.Text)

                txt_telefono.Text = IIf(m_documento_solicitud.a_str_telefono <> "", m_documento_solicitud.a_str_telefono, txt_telefono.Text)

            ' This follows the same order as the service-request branch, and also copies the
            ' service type and the in-workshop flag.
            Case 2 'Orden de Trabajo

                Dim m_documento_ordentrabajo As New samm_datos.doc_documento_ot(m_doc_documento_padre.a_int_id, -1)

                bus_equipo.ValorSeleccionado = m_documento_ordentrabajo.a_int_id_equipo

                bus_tipoServicio.ValorSeleccionado = m_documento_ordentrabajo.a_int_id_tipoServicio

                bus_tercero_cliente.ValorSeleccionado = m_doc_documento_padre.a_int_id_tercero_cliente
                s_bus_tercero(False)

                bus_sucursal.ValorSeleccionado = m_documento_ordentrabajo.a_int_id_sucursal
                s_bus_sucursal(False)

                s_bus_equipo(False)

                If m_documento_ordentrabajo.a_int_id_zona > 0 Then
                    bus_zona.ValorSeleccionado = m_documento_ordentrabajo.a_int_id_zona
                End If

                ' The in-workshop Boolean is mapped to the radio list's "1" and "0" values.
                If m_documento_ordentrabajo.a_bol_enTaller Then
                    rbl_enTaller.SelectedValue = "1"
                Else
                    rbl_enTaller.SelectedValue = "0"
                End If

                bus_departamentoSolicitud.ValorSeleccionado = m_documento_ordentrabajo.a_int_id_departamentoSolicitud

                txt_direccionUbicacion.Texto = IIf(m_documento_ordentrabajo.a_str_direccionUbicacion <> "", m_documento_ordentrabajo.a_str_direccionUbicacion, txt_direccionUbicacion.Texto)

                txt_motivoServicio.Texto = IIf(m_documento_ordentrabajo.a_str_motivoServicio <> "", m_documento_ordentrabajo.a_str_motivoServicio, txt_motivoServicio.Texto)
                txt_contacto.Text = IIf(m_documento_ordentrabajo.a_str_contacto <> "", m_documento_ordentrabajo.a_str_contacto, txt_contacto.Text)

                txt_cargo.Text = IIf(m_documento_ordentrabajo.a_str_cargo <> "", m_documento_ordentrabajo.a_str_cargo, txt_cargo.Text)

                txt_fax.Text = IIf(m_documento_ordentrabajo.a_str_fax <> "", m_documento_ordentrabajo.a_str_fax, txt_fax.Text)

                txt_email.Text = IIf(m_documento_ordentrabajo.a_str_email <> "", m_documento_ordentrabajo.a_str_email, txt_email.Text)

                txt_telefono.Text = IIf(m_documento_ordentrabajo.a_str_telefono <> "", m_documento_ordentrabajo.a_str_telefono, txt_telefono.Text)

            ' For a quote, data comes from the first child service request if one exists.
            ' Otherwise it comes from the quote itself. The motive text comes from the parent
            ' document's text in the first case and from the quote's text in the second.
            Case 4
                'cotizacion def
                Dim m_documento_cotizacion As New samm_datos.doc_documento_cotizacion(m_doc_documento_padre.a_int_id, -1)


                Dim m_dv_hijos As DataView = samm_datos.doc_documento.f_dtt_documentoshijos(m_documento_cotizacion.a_int_id).DefaultView

                ' CurrentRows leaves deleted rows out of the child list.
                m_dv_hijos.RowStateFilter = DataViewRowState.CurrentRows

                ' The filter compares the tipodocumento column with the enum value as text.
                m_dv_hijos.RowFilter = "tipodocumento='" & enu_tipoDocumento.solicituddeservicio & "'"
                If CType(m_dv_hijos.ToTable(), DataTable).Rows.Count > 0 Then
                    ' "First" means the first row in the order the child query returned them.
                    Dim m_documento_solicitud_cotizacion As New samm_datos.doc_documento_solicitud(CType(m_dv_hijos.ToTable(), DataTable).Rows(0)("id"), -1)
                    bus_equipo.ValorSeleccionado = m_documento_solicitud_cotizacion.a_int_id_equipo
                    bus_tercero_cliente.ValorSeleccionado = m_documento_solicitud_cotizacion.a_int_id_tercero_cliente
                    bus_sucursal.ValorSeleccionado = m_documento_solicitud_cotizacion.a_int_id_sucursal

                    txt_contacto.Text = IIf(m_documento_solicitud_cotizacion.a_str_solicitante <> "", m_documento_solicitud_cotizacion.a_str_solicitante, txt_contacto.Text)
                    txt_cargo.Text = IIf(m_documento_solicitud_cotizacion.a_str_cargo <> "", m_documento_solicitud_cotizacion.a_str_cargo, txt_cargo.Text)


                    txt_motivoServicio.Texto = m_doc_documento_padre.a_str_documento
                    txt_telefono.Text = IIf(m_documento_solicitud_cotizacion.a_str_telefono <> "", m_documento_solicitud_cotizacion.a_str_telefono, txt_telefono.Text)
                    txt_direccionUbicacion.Texto = IIf(m_documento_solicitud_cotizacion.a_str_direccion <> "", m_documento_solicitud_cotizacion.a_str_direccion, txt_direccionUbicacion.Texto)
                    txt_email.Text = IIf(m_documento_solicitud_cotizacion.a_str_email <> "", m_documento_solicitud_cotizacion.a_str_email, txt_email.Text)
                    txt_fax.Text = IIf(m_documento_solicitud_cotizacion.a_str_fax <> "", m_documento_solicitud_cotizacion.a_str_fax, txt_fax.Text)

                    If m_documento_solicitud_cotizacion.a_int_id_zona > 0 Then
                        bus_zona.ValorSeleccionado = m_documento_solicitud_cotizacion.a_int_id_zona
                    End If
                Else
                    ' Without a child request, only equipment, client, branch, contact, title and
                    ' motive are filled. Phone, address, email, fax and zone keep their current
                    ' values.
                    bus_equipo.ValorSeleccionado = m_documento_cotizacion.a_int_id_equipo
                    bus_tercero_cliente.ValorSeleccionado = m_doc_documento_padre.a_int_id_tercero_cliente
                    bus_sucursal.ValorSeleccionado = m_documento_cotizacion.a_int_id_sucursal
                    txt_contacto.Text = IIf(m_documento_cotizacion.a_str_contacto <> "", m_documento_cotizacion.a_str_contacto, txt_contacto.Text)
                    txt_cargo.Text = IIf(m_documento_cotizacion.a_str_cargo <> "", m_documento_cotizacion.a_str_cargo, txt_cargo.Text)
                    txt_motivoServicio.Texto = m_documento_cotizacion.a_str_documento


                End If

                m_dv_hijos = Nothing

                ' The three helpers run after all three values are set, whichever branch filled
                ' them.
                s_bus_tercero(False)
                s_bus_sucursal(False)

                s_bus_equipo(False)


            ' For a rental, address, phone, contact and zone come from the client's own record and
            ' are assigned without the empty-value check, so empty client fields overwrite the
            ' controls.
            Case 9 ' documento de alquiler

                Dim m_documento_alquilerOrigen As New samm_datos.doc_documento_alquiler(Request.QueryString("src"), -1)
                Dim m_cliente As New samm_datos.ter_tercero(m_documento_alquilerOrigen.a_int_id_tercero_cliente, -1)


                txt_direccionUbicacion.Texto = m_cliente.a_str_direccion

                Dim m_doc_alquiler As New samm_datos.doc_documento_alquiler(m_doc_documento_padre.a_int_id, -1)

                ' Equipment is limited to active detail rows of this rental whose estadoalquiler
                ' lies between 1 and 2, both ends included.
                bus_equipo.a_str_filtros = "id in (select id_equipo from equ_detalleAlquiler where active = 1 and [id_documento.alquiler] = " & m_doc_alquiler.a_int_id & " and estadoalquiler Between 1 and 2)"

                ' Branches are limited to the rental client's branches, and the control is
                ' rebound.
                bus_sucursal.a_str_filtros = " id_tercero = " & m_documento_alquilerOrigen.a_int_id_tercero_cliente
                bus_sucursal.s_enlazar()

                txt_telefono.Text = m_cliente.a_str_telefono
                txt_contacto.Text = m_cliente.a_str_contacto

                bus_zona.ValorSeleccionado = m_cliente.a_int_id_zona
                bus_zona.s_enlazar()
            Case enu_tipoDocumento.aprobacion

        End Select
        ' When a priority with the parent's code exists, the lowest id is selected and the
        ' selection handler is run directly, with Nothing for sender and event args.
        If dtt_prioridad.Rows.Count > 0 Then
            bus_prioridadDocumento.ValorSeleccionado = dtt_prioridad.Rows(0)("id")
            bus_prioridadDocumento_seleccionar(Nothing, Nothing)
        End If


        ' The query returns the destination subtypes of active flows that start from the parent's
        ' subtype and state and end in a work-order subtype.
        Dim dtt_flujo As DataTable = samm_datos.doc_flujoDocumento.f_dttdoc_flujoDocumentos("active=1 and doc_subtipodocumento_destino_id_tipodocumento=" & CInt(enu_tipoDocumento.ordendetrabajo) & " AND id_subtipoDocumento_origen=" & m_doc_documento_padre.a_int_id_subtipoDocumento & " AND id_estadotipoDocumento_origen=" & m_doc_documento_padre.a_int_id_estadoTipoDocumento, "", "id_subtipodocumento_destino as id_destino", web.f_str_empresaActual("doc_flujodocumento"))
        If dtt_flujo.Rows.Count > 0 Then
            ' The allowed subtypes are the flow destinations joined with commas. For example, if
            ' the helper yields 3,7, the filter reads id in (3,7).
            bus_subtipoDocumento.a_str_filtros = "id in (" & f_str_campoToComas(dtt_flujo, "id_destino", ",") & ")"
            ' A single destination is selected directly. With several, the "st" query string wins,
            ' then the user's stored last subtype if it is numeric. If neither applies, nothing is
            ' selected. With no flow at all, the value becomes the numeric work-order type.
            If dtt_flujo.Rows.Count = 1 Then
                bus_subtipoDocumento.ValorSeleccionado = dtt_flujo.Rows(0)("id_destino")
            Else
                'busca lo que hay en preferencias
                If Request.QueryString("st") <> "" Then
                    bus_subtipoDocumento.ValorSeleccionado = CInt(Request.QueryString("st"))
                ElseIf web.f_str_leerPreferencia(enu_preferencias.ultimoSubTipoDocOrdenServicio.ToString) <> "" Then
                    If EsNumero(web.f_str_leerPreferencia(enu_preferencias.ultimoSubTipoDocOrdenServicio.ToString)) Then
                        bus_subtipoDocumento.ValorSeleccionado = CInt(web.f_str_leerPreferencia(enu_preferencias.ultimoSubTipoDocOrdenServicio.ToString))
                    End If
                End If
            End If
        Else
            'sin flujo no es cmo cotizacion ni solicitud
            bus_subtipoDocumento.ValorSeleccionado = CInt(enu_tipoDocumento.ordendetrabajo)
        End If
        ' The handler runs even when no subtype was selected above.
        bus_subtipoDocumento_seleccionar(Nothing, Nothing)


        fec_fechaSugerida_fh.FechaSeleccionada = m_doc_documento_padre.a_dat_fechaSugerida_fh

        ' This sets the parent's client again, replacing the client that the quote branch may have
        ' taken from its child request.
        bus_tercero_cliente.ValorSeleccionado = m_doc_documento_padre.a_int_id_tercero_cliente
        ' Coordinator candidates are the parent client's contacts that are linked to a user whose
        ' position has escoordinador=1. If there are none, the coordinator control keeps its
        ' general filter.
        Dim dtt_terceroContactos As DataTable = samm_datos.ter_contacto.f_dttter_contactos("id_usuario>0 and seg_usuario_id_cargo in (select id from seg_cargo where escoordinador=1) and  id_tercero=" & m_doc_documento_padre.a_int_id_tercero_cliente, "", "id_usuario", web.f_str_empresaActual("ter_contacto"))
        If dtt_terceroContactos.Rows.Count > 0 Then
            bus_usuario_coordinador.a_str_filtroTemporal = "id in (" & f_str_campoToComas(dtt_terceroContactos, "id_usuario", ",") & ")"
            bus_usuario_coordinador.s_enlazar()
        End If
        ' The parent's provider is the default. A provider user gets instead the tercero of the
        ' first contact row linked to their user id, which expects at least one such row.
        bus_tercero_proveedor.ValorSeleccionado = m_doc_documento_padre.a_int_id_tercero_proveedor
        If web.f_bln_esProveedor Then
            'buscar el proveedor al que pertenece este usuario y hacerlo el valor actual
            bus_tercero_proveedor.ValorSeleccionado = samm_datos.ter_contacto.f_dttter_contactos("id_usuario=" & web.f_int_usuarioActual, "", "id_tercero", "").Rows(0)(0)
        End If

        'documentos relacionados
        busContactos.ValorSeleccionado = f_str_campoToComas(samm_datos.doc_documento_contacto.f_dttdoc_documento_contactos("id_documento=" & CInt(Request.QueryString("src")), "", "id_contacto", web.f_str_empresaActual("doc_documento_contacto")), "id_contacto", ",")
        ' The contacts linked to the "src" document are selected as one comma-joined value, and
        ' the handler then runs to apply that selection.
        busContactos_seleccionar(Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Sets fixed texts, filters and bindings. The filters set near the end override earlier ones
    ''' on the same controls.
    ''' </summary>
    Public Sub s_inicializarControles()
        camposRequeridosObligatorios()
        ' A positive value locks the branch, equipment and client filters at the end of this
        ' method.
        Dim int_terceroActual As Integer = f_int_terceroAutenticado(web.f_int_usuarioActual, web.f_str_empresaActual)
        lbl_documento_ot.Text = doc_documento_ot_documento_ot
        lbl_motivoServicio.Text = doc_documento_ot_motivoservicio
        lbl_enTaller.Text = doc_documento_ot_entaller
        lbl_diagnosticoInicial.Text = doc_documento_ot_diagnosticoinicial
        lbl_contacto.Text = doc_documento_ot_contacto
        lbl_cargo.Text = doc_documento_ot_cargo
        lbl_telefono.Text = doc_documento_ot_telefono
        lbl_fax.Text = doc_documento_ot_fax
        lbl_email.Text = doc_documento_ot_email
        lbl_direccionUbicacion.Text = doc_documento_ot_direccionubicacion
        lbl_duracionEstimada.Text = doc_documento_ot_duracionestimada
        lbl_fechaGarantia_ff.Text = doc_documento_ot_fechagarantia_ff
        lbl_fechaCompromiso_fh.Text = doc_documento_ot_fechacompromiso_fh
        lbl_trabajos.Text = doc_documento_ot_trabajos
        lbl_recomendaciones.Text = doc_documento_ot_recomendaciones

        lbl_compromisos.Text = doc_documento_ot_compromisos
        lbl_reclamacionFabrica.Text = doc_documento_ot_reclamacionfabrica

        lbl_porcentajeCliente.Text = doc_documento_ot_porcentajecliente
        ' Only the culture's currency decimal separator is allowed as an extra character. When
        ' that separator is a comma, the client-side pulsaNumero handler is attached to key
        ' presses, and with a period no handler is added. The same rule is repeated for the
        ' distributor and manufacturer percentages.
        ftb_porcentajeCliente.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_porcentajeCliente.ValidChars = "," Then
            txt_porcentajeCliente.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If
        lbl_porcentajeDistribuidor.Text = doc_documento_ot_porcentajedistribuidor
        ftb_porcentajeDistribuidor.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_porcentajeDistribuidor.ValidChars = "," Then
            txt_porcentajeDistribuidor.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If

        lbl_porcentajeFabricante.Text = doc_documento_ot_porcentajefabricante
        ftb_porcentajeFabricante.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_porcentajeFabricante.ValidChars = "," Then
            txt_porcentajeFabricante.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If
        ' This is the default subtype filter for work orders. s_precargarInfo replaces it with the
        ' flow destinations when a flow exists.
        bus_subtipoDocumento.a_str_filtros = f_str_obtenerFiltroDocumento(enu_tipoDocumento.ordendetrabajo)
        bus_subtipoDocumento.s_enlazar()
        ' The filter is set here, but this method does not rebind the control.
        busUsuarioAsignado.a_str_filtros = "habilitado=1"


        lbl_segunTempario.Text = doc_documento_ot_seguntempario

        lbl_distribuyeCentros.Text = doc_documento_ot_distribuyecentros
        lbl_id_tipoServicio.Text = doc_documento_ot_id_tiposervicio
        lbl_id_equipo.Text = doc_documento_ot_id_equipo
        lbl_id_usuario_coordinador.Text = doc_documento_ot_id_usuario_coordinador
        lbl_id_motivoCancelacion.Text = doc_documento_ot_id_motivocancelacion
        lbl_id_sucursal.Text = doc_documento_ot_id_sucursal
        lbl_id_sistema.Text = doc_documento_ot_id_sistema

        lbl_id_departamentoSolicitud.Text = doc_documento_ot_id_departamentosolicitud

        lbl_id_contrato.Text = doc_documento_ot_id_contrato

        lbl_documento_codigo.Text = doc_documento_documento_codigo

        lbl_id_zona.Text = doc_documento_ot_id_zona
        lbl_fecha_fh.Text = doc_documento_fecha_fh
        lbl_fechaSugerida_fh.Text = doc_documento_fechasugerida_fh
        lbl_fechaCierre_ff.Text = doc_documento_fechacierre_ff
        lbl_fechaLimite_fh.Text = doc_documento_fechalimite_fh
        lbl_id_subtipoDocumento.Text = doc_documento_id_subtipodocumento
        lbl_id_tercero_cliente.Text = doc_documento_id_tercero_cliente
        lbl_id_tercero_proveedor.Text = doc_documento_id_tercero_proveedor
        lbl_id_prioridadDocumento.Text = doc_documento_id_prioridaddocumento
        vlsFormulario.HeaderText = camposObligatorios
        lbl_estados.Text = doc_estadotipodocumento_estadotipodocumento
        ' Only the states of the work-order type are listed.
        bus_estados.a_str_filtros = "id_tipoDocumento=" & CInt(enu_tipoDocumento.ordendetrabajo)
        bus_estados.s_enlazar()


        ' The general coordinator filter lists enabled users whose position has esCoordinador=1,
        ' showing nombre and usuario.
        bus_usuario_coordinador.a_str_filtros = "id_cargo in (select id from seg_cargo where esCoordinador=1) and habilitado=1"
        bus_usuario_coordinador.a_str_campo = "nombre,usuario"

        bus_usuario_coordinador.s_enlazar()

        bus_tercero_cliente.a_bln_habilitaEdicion = True
        bus_sucursal.a_bln_habilitaEdicion = True
        bus_equipo.a_bln_habilitaEdicion = True
        txt_prefijo.Style("text-align") = "right"
        ' Gives the priority control the client id of the limit-date field so it can write into
        ' it.
        bus_prioridadDocumento.a_str_clientIDTxtFechaLimite = fec_fechaLimite_fh.ClientIDFecha
        lbl_taxonomia.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "taxonomia")

        ' In the completo form state, the prefix and hour-limit client ids are cleared.
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.completo Then
            bus_subtipoDocumento.a_str_clientIDTxtPrefijo = ""
            bus_prioridadDocumento.a_str_clientIDTxtHoraLimite = ""
        End If

        bus_tercero_proveedor.a_str_filtros = "esProveedor=1"
        ' Runs before the configuration filters below, so those filters apply after any change it
        ' makes.
        s_cambiarEstadoControles()
        'Revision de configuraciones
        Dim str_mostrarTaxonomia As String = f_str_parametroGeneral(enu_config.mostrarTaxonomia.ToString, "ots", web.f_str_empresaActual)
        ' An empty or "0" setting hides the taxonomy row and clears the equipment filter. Any
        ' other value limits equipment to the taxonomy catalog subtype.
        If str_mostrarTaxonomia = "" Or str_mostrarTaxonomia = "0" Then
            tr_taxonomia.Visible = False
            bus_equipo.a_str_filtros = ""
        Else
            tr_taxonomia.Visible = True
            bus_equipo.a_str_filtros = "cat_catalogo_equipo_id_subTipoCatalogo=" & CInt(enu_subTipoCatalogo.taxonomia)
        End If

        bus_sucursal.a_bol_recursivoTodoelArbol = False
        s_ocultarSeleccionados()


        ' Reads the PermitirServicioProspecto setting from the first matching row, so that row
        ' must exist.
        Dim res As String = samm_datos.gen_config.f_dttgen_configes("modulo = 'documentos' and config = 'PermitirServicioProspecto'", "eid", "id, config,valor", web.f_str_empresaActual).Rows(0).Item("valor").ToString
        ' Only clients are allowed when the value contains "False" and m_bol_buscar is False. In
        ' every other case, prospects or clients are allowed.
        If res <> "" And res.Contains("False") And m_bol_buscar = False Then
            bus_tercero_cliente.a_str_filtros = "esCliente=1"
        Else
            bus_tercero_cliente.a_str_filtros = "(esProspecto=1 or esCliente=1)"
        End If
        'preseleccion del Tercero: Logica migrada del busqueda tercero
        If int_terceroActual > 0 Then
            ' For an authenticated third party, these filters replace the taxonomy equipment
            ' filter and the client filter set above.
            bus_sucursal.a_str_filtros = "id_tercero=" & int_terceroActual
            bus_equipo.a_str_filtros = "id_tercero=" & int_terceroActual
            bus_tercero_cliente.a_str_filtros = "id=" & int_terceroActual
        End If

        ' A child user gets the contact filter applied here. Any other user has the temporary
        ' contact filter cleared.
        If f_bol_usuarioHijo(web.f_int_usuarioActual) Then
            'aplicar el filtro en esta llamada:
            s_filtroContacto("")
        Else
            busContactos.a_str_filtroTemporal = ""
        End If
    End Sub

End Class
End Namespace
