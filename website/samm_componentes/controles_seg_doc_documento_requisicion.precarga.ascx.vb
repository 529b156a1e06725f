' Pre-fills a new requisition form from the source document whose id arrives in the "src" query
' string, and keeps the client, branch and contact fields in step as the user picks values.
' s_precargarInfo copies client, branch, delivery data, priority, subtype, suggested date,
' provider and contacts, then calls the selection handlers itself so their side effects run.
' Choosing a branch goes through s_bus_sucursal, which scopes the contact selector to that branch,
' and through the s_llenarcontroles overloads, which write phone, address and requester into the
' shared text boxes. The remaining methods set label styles, mandatory flags, closing-date
' visibility and client-side data for the priority selector.
Imports samm_logica
Imports capadatos.samm_datos
Imports website.samm_web.web

Namespace samm_componentes
Partial Class controles_seg_doc_documento_requisicion
    Inherits website.samm_web.formularioASCX

    ''' <summary>
    ''' Later steps overwrite earlier ones. Delivery fields from the source type are set first, then
    ''' the contact handler at the end may replace phone, requester and address with those of the
    ''' first linked contact.
    ''' </summary>
    Public Sub s_precargarInfo()
        ' The -1 passed alongside each id is also used by the other loaders in this control. It
        ' differs only in s_precargarInfoAnt and s_llenarcontroles(ter_sucursal), which pass the
        ' current user.
        Dim objDocumento As New capadatos.samm_datos.doc_documento(Request.QueryString("src"), -1)
        Dim objSubtipoDocumento As New capadatos.samm_datos.doc_subtipoDocumento(objDocumento.a_int_id_subtipoDocumento, -1)
        Dim objPrioridadDocumento As New capadatos.samm_datos.doc_prioridadDocumento(objDocumento.a_int_id_prioridadDocumento, -1)
        ' Looks for a priority of this page's document type that shares the source priority's
        ' code, because priority ids belong to one document type. Single quotes in the code are
        ' doubled so the value stays inside the SQL literal.
        Dim dtt_prioridadPred As DataTable = capadatos.samm_datos.doc_prioridadDocumento.f_dttdoc_prioridadDocumentos("prioridadDocumento_codigo='" _
                                                                                                           & Replace(objPrioridadDocumento.a_str_prioridadDocumento_codigo, "'", "''") _
                                                                                                           & "' and id_tipodocumento=" & CInt(DirectCast(Page, website.samm_web.FormularioDocumento).tipoDocumento),
                                                                                                           "", "id", f_str_empresaActual("doc_prioridadDocumento"))
        Dim dtt_subtipoDocPred As DataTable

        Dim int_tipoDoc As Integer = objDocumento.a_int_id_tipodocumento

        ' Only Solicitud, OT and Alquiler sources get client, branch and delivery data here. Any
        ' other type falls through with those fields untouched.
        Select Case int_tipoDoc
            Case enu_tipoDocumento.Solicitud
                Dim objSolicitud As New doc_documento_solicitud(objDocumento.a_int_id, -1)
                bus_tercero_cliente.ValorSeleccionado = objDocumento.a_int_id_tercero_cliente
                ' Passing False keeps s_bus_sucursal from filling phone, address and requester
                ' from the branch, so the source document's own values set just below are the ones
                ' that show.
                Call s_bus_tercero(False)
                bus_sucursal.ValorSeleccionado = objSolicitud.a_int_id_sucursal
                Call s_bus_sucursal(False)
                ' The delivery address and phone are replaced only when the source has a non-empty
                ' value. Otherwise whatever the branch or earlier steps put there stays.
                txt_direccionEntrega.Texto = IIf(objSolicitud.a_str_direccion <> "", objSolicitud.a_str_direccion, txt_direccionEntrega.Texto)
                txt_telefonoEntrega.Text = IIf(objSolicitud.a_str_telefono <> "", objSolicitud.a_str_telefono, txt_telefonoEntrega.Text)
            Case enu_tipoDocumento.OT
                Dim objOT As New doc_documento_ot(objDocumento.a_int_id, -1)
                bus_tercero_cliente.ValorSeleccionado = objDocumento.a_int_id_tercero_cliente
                Call s_bus_tercero(False)
                bus_sucursal.ValorSeleccionado = objOT.a_int_id_sucursal
                Call s_bus_sucursal(False)
                txt_direccionEntrega.Texto = IIf(objOT.a_str_direccionUbicacion <> "", objOT.a_str_direccionUbicacion, txt_direccionEntrega.Texto)
                txt_telefonoEntrega.Text = IIf(objOT.a_str_telefono <> "", objOT.a_str_telefono, txt_telefonoEntrega.Text)
            Case enu_tipoDocumento.Alquiler
                Dim objAlquiler As New capadatos.samm_datos.doc_documento_alquiler(Request.QueryString("src"), -1)
                Dim objTercero As New capadatos.samm_datos.ter_tercero(objAlquiler.a_int_id_tercero_cliente, -1)
                ' For rentals, address and phone come from the rental's client record rather than
                ' from the document.
                txt_direccionEntrega.Texto = objTercero.a_str_direccion
                Dim objOT As New doc_documento_alquiler(objDocumento.a_int_id, -1)
                ' The branch selector is limited to the rental client's branches and rebound
                ' before a value is selected, so the chosen id is among the listed options.
                bus_sucursal.a_str_filtros = " id_tercero = " & objAlquiler.a_int_id_tercero_cliente
                bus_sucursal.s_enlazar()
                ' f_int_sucAlquiler returns 0 unless all rental detail rows share one branch, so a
                ' rental spread over several branches leaves no branch chosen.
                bus_sucursal.ValorSeleccionado = f_int_sucAlquiler(objDocumento.a_int_id)
                txt_telefonoEntrega.Text = objTercero.a_str_telefono
        End Select


        ' When no priority of this document type matches the code, the priority selector is left
        ' as it was. On a match, the first row wins and the handler is called directly to apply
        ' its dependent effects.
        If dtt_prioridadPred.Rows.Count > 0 Then
            bus_prioridadDocumento.ValorSeleccionado = dtt_prioridadPred.Rows(0).Item("id")
            Call bus_prioridadDocumento_seleccionar(Nothing, Nothing)
        End If
        ' Reads the document flow rules whose destination is a requisition and whose origin
        ' matches the source's subtype and state. The destinations are the subtypes this source
        ' may turn into.
        dtt_subtipoDocPred = capadatos.samm_datos.doc_flujoDocumento.f_dttdoc_flujoDocumentos("doc_subtipodocumento_destino_id_tipodocumento=" _
                                                            & CInt(enu_tipoDocumento.requisicion) _
                                                            & " AND id_subtipoDocumento_origen=" _
                                                            & objDocumento.a_int_id_subtipoDocumento _
                                                            & " AND id_estadotipoDocumento_origen=" _
                                                            & objDocumento.a_int_id_estadoTipoDocumento _
                                                            , "", "id_subtipodocumento_destino as id_destino", f_str_empresaActual("doc_flujodocumento"))
        If dtt_subtipoDocPred.Rows.Count > 0 Then
            ' The subtype selector is restricted to the allowed destination ids before one of them
            ' is chosen.
            bus_subtipoDocumento.a_str_filtros = "id in (" _
                                       & samm_logica.Miscelanea.f_str_campoToComas(dtt_subtipoDocPred, "id_destino", ",") & ")"
            ' Choice order: a single allowed destination is taken; with several, the "st" query
            ' value is used; failing that, the stored subtype preference is used.
            If dtt_subtipoDocPred.Rows.Count = 1 Then
                bus_subtipoDocumento.ValorSeleccionado = dtt_subtipoDocPred.Rows(0).Item("id_destino")
            Else
                If Request.QueryString("st") <> "" Then
                    bus_subtipoDocumento.ValorSeleccionado = Request.QueryString("st")
                Else
                    ' The fast-work-mode preference must be non-empty and numeric, but the value
                    ' assigned is read from the separate Subtipo_de_documento preference. If
                    ' either check fails, no subtype is selected among the several allowed.
                    If f_str_leerPreferencia(enu_preferencias.Modo_trabajo_rapido.ToString) <> "" Then
                        If samm_logica.Miscelanea.EsNumero(f_str_leerPreferencia(enu_preferencias.Modo_trabajo_rapido.ToString)) Then
                            bus_subtipoDocumento.ValorSeleccionado = CInt(f_str_leerPreferencia(enu_preferencias.Subtipo_de_documento.ToString))
                        End If
                    End If
                End If
            End If
        Else
            ' With no flow rule for this origin, the subtype falls back to purchase requisition
            ' and the selector filter is not changed.
            bus_subtipoDocumento.ValorSeleccionado = enu_subtipoDocumento.Requisicion_de_compra
        End If

        ' Called by hand so the selected subtype's dependent settings apply even though the user
        ' made no selection.
        Call bus_subtipoDocumento_seleccionar(Nothing, Nothing)

        fec_fechaSugerida_fh.FechaSeleccionada = objDocumento.a_dat_fechaSugerida_fh
        bus_tercero_cliente.ValorSeleccionado = objDocumento.a_int_id_tercero_cliente
        bus_tercero_proveedor.ValorSeleccionado = objDocumento.a_int_id_tercero_proveedor
        ' Sets the selector to the list of contact ids linked to the source document. The handler
        ' below loads only the first id.
        busContactos.ValorSeleccionado = samm_logica.Miscelanea.f_str_campoToComas(capadatos.samm_datos.doc_documento_contacto.f_dttdoc_documento_contactos("id_documento=" _
                                                                                            & CInt(Request.QueryString("src")), "", "id_contacto", f_str_empresaActual("doc_documento_contacto")) _
            , "id_contacto", ",")

        Call busContactos_seleccionar(Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' Finds the single branch used by a rental's detail lines. The filter string closes a
    ''' parenthesis and adds a group by, so rows come back one per id_sucursal. Exactly one row
    ''' returns that branch. Zero rows, or several branches such as 3 and 5, return 0.
    ''' </summary>
    Private Function f_int_sucAlquiler(p_idAlquiler As Integer) As Integer
        Dim dtt_suc As DataTable
        dtt_suc = capadatos.samm_datos.equ_detalleAlquiler.f_dttequ_detalleAlquileres("[id_documento.alquiler]=" & p_idAlquiler & ") group by (id_sucursal", "1", "count(1),id_sucursal", f_str_empresaActual())
        If dtt_suc.Rows.Count = 1 Then
            Return CInt(dtt_suc.Rows(0).Item("id_sucursal"))
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Older pre-fill path that always treats the source as a work order and loads it with the
    ''' current user. Unlike s_precargarInfo, it also sets bus_documento to the source id and sets
    ''' the branch last, without calling s_bus_sucursal.
    ''' </summary>
    Public Sub s_precargarInfoAnt()
        Dim dtt_prioridadPred As System.Data.DataTable
        Dim dtt_subtipoDocPred As System.Data.DataTable
        bus_documento.ValorSeleccionado = Request.QueryString("src")
        Dim objOT As New capadatos.samm_datos.doc_documento_ot(Request.QueryString("src"), f_int_usuarioActual())
        dtt_prioridadPred = capadatos.samm_datos.doc_prioridadDocumento.f_dttdoc_prioridadDocumentos("prioridadDocumento_codigo='" _
                                                                                                      & Replace(New capadatos.samm_datos.doc_prioridadDocumento(objOT.a_int_id_prioridadDocumento, -1).a_str_prioridadDocumento_codigo, "'", "''") _
                                                                                                      & "' and id_tipodocumento=" & CInt(DirectCast(Me.Page, website.samm_web.FormularioDocumento).tipoDocumento),
                                                                                                      "", "id", f_str_empresaActual("doc_prioridadDocumento"))

        If dtt_prioridadPred.Rows.Count > 0 Then
            ' Takes the first column of the first row, which is the only field requested, "id".
            bus_prioridadDocumento.ValorSeleccionado = dtt_prioridadPred.Rows(0).Item(0)
            Call bus_prioridadDocumento_seleccionar(Nothing, Nothing)
        End If

        dtt_subtipoDocPred = capadatos.samm_datos.doc_flujoDocumento.f_dttdoc_flujoDocumentos("doc_subtipodocumento_destino_id_tipodocumento=" _
                                                                                              & CInt(enu_tipoDocumento.requisicion) _
                                                                                              & " AND id_subtipoDocumento_origen=" _
                                                                                              & objOT.a_int_id_subtipoDocumento _
                                                                                              & " AND id_estadotipoDocumento_origen=" _
                                                                                              & objOT.a_int_id_estadoTipoDocumento, "", "id_subtipodocumento_destino as id_destino", f_str_empresaActual("doc_flujodocumento"))
        ' Here the subtype filter is applied before the row count is checked, so it is set even
        ' when the flow query returns nothing.
        bus_subtipoDocumento.a_str_filtros = "id in (" _
                                               & samm_logica.Miscelanea.f_str_campoToComas(dtt_subtipoDocPred, "id_destino", ",") & ")"
        If dtt_subtipoDocPred.Rows.Count > 0 Then
            If dtt_subtipoDocPred.Rows.Count = 1 Then
                bus_subtipoDocumento.ValorSeleccionado = dtt_subtipoDocPred.Rows(0).Item("id_destino")
            Else
                If Request.QueryString("st") <> "" Then
                    bus_subtipoDocumento.ValorSeleccionado = Request.QueryString("st")
                Else
                    ' With several allowed subtypes and no "st" value, this path defaults to
                    ' purchase requisition instead of reading preferences.
                    bus_subtipoDocumento.ValorSeleccionado = enu_subtipoDocumento.Requisicion_de_compra
                End If

            End If
        Else
            bus_subtipoDocumento.ValorSeleccionado = enu_subtipoDocumento.Requisicion_de_compra
        End If



        fec_fechaSugerida_fh.FechaSeleccionada = objOT.a_dat_fechaSugerida_fh
        bus_tercero_cliente.ValorSeleccionado = objOT.a_int_id_tercero_cliente
        ' Runs the client handler so its dependent effects apply before provider and contacts are
        ' set.
        Call bus_tercero_cliente_seleccionar(Nothing, Nothing)
        bus_tercero_proveedor.ValorSeleccionado = objOT.a_int_id_tercero_proveedor
        busContactos.ValorSeleccionado =
            samm_logica.Miscelanea.f_str_campoToComas(
                capadatos.samm_datos.doc_documento_contacto.f_dttdoc_documento_contactos("id_documento=" _
                                                                                                   & CInt(Request.QueryString("src")), "", "id_contacto",
                                                                                                   f_str_empresaActual("doc_documento_contacto")), "id_contacto", ",")

        Call busContactos_seleccionar(Nothing, Nothing)
        ' The branch is assigned after the contact handler, without running s_bus_sucursal. The
        ' contact search parameters and contact filter are not rebuilt for it.
        bus_sucursal.ValorSeleccionado = objOT.a_int_id_sucursal


    End Sub

    ''' <summary>
    ''' Fills the form from a contact only for a new record (no selected id) in the initial state.
    ''' With a list such as "12,15", Split(",")(0) yields "12", so contact 12 is loaded.
    ''' </summary>
    Protected Sub busContactos_seleccionar(ByVal sender As Object, ByVal e As EventArgs) Handles busContactos.seleccionar
        If busContactos.ValorSeleccionado <> "" AndAlso (a_int_idRegistroSeleccionado = 0 And a_enu_estadoFormulario = enu_estadoFormulario.inicial) Then
            Call s_llenarcontroles(New ter_contacto(busContactos.ValorSeleccionado.Split(",")(0), -1))
        End If
    End Sub

    ''' <summary>
    ''' Contact overload: phone, requester name and delivery address all come from the contact. It
    ''' overwrites any values set earlier from the branch or source document.
    ''' </summary>
    Public Sub s_llenarcontroles(ByVal p_obj As capadatos.samm_datos.ter_contacto)
        With p_obj
            txt_telefonoEntrega.Text = .a_str_telefono
            txt_solicitante.Text = .a_str_contacto
            txt_direccionEntrega.Texto = .a_str_Direccion
        End With
    End Sub

    ''' <summary>
    ''' Fills controls inside s_bus_sucursal only when no record is selected. It then fills from the
    ''' branch again for a new record with a branch chosen, in the modify or initial state.
    ''' </summary>
    Protected Sub bus_sucursal_seleccionar(ByVal sender As Object, ByVal e As EventArgs) Handles bus_sucursal.seleccionar
        Call s_bus_sucursal(a_int_idRegistroSeleccionado = 0)
        If ((a_int_idRegistroSeleccionado = 0 AndAlso bus_sucursal.ValorSeleccionado > 0) And (a_enu_estadoFormulario = enu_estadoFormulario.modificar Or a_enu_estadoFormulario = enu_estadoFormulario.inicial)) Then
            Dim objSucursal As New ter_sucursal(bus_sucursal.ValorSeleccionado, -1)
            Call s_llenarcontroles(objSucursal)
        End If
    End Sub

    ''' <summary>
    ''' Does nothing when no branch is chosen (value 0 or less).
    ''' </summary>
    Public Sub s_bus_sucursal(ByVal p_bol_llenarControles As Boolean)
        If bus_sucursal.ValorSeleccionado > 0 Then
            Dim objSucursal As New ter_sucursal(bus_sucursal.ValorSeleccionado, -1)


            ' The contact search gets the client id as "&ter=". A selected client takes
            ' precedence; otherwise the branch's own owner is used, for example "&ter=8&suc=21".
            If bus_tercero_cliente.ValorSeleccionado > 0 Then

                busContactos.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado & "&suc=" & bus_sucursal.ValorSeleccionado
            Else
                busContactos.a_str_parametros = "&ter=" & objSucursal.a_int_id_tercero & "&suc=" & bus_sucursal.ValorSeleccionado
            End If
            ' Filling from the branch needs both the caller's flag and the initial form state.
            If p_bol_llenarControles And a_enu_estadoFormulario = enu_estadoFormulario.inicial Then
                Call s_llenarcontroles(objSucursal)
            End If
            ' Reads the contacts linked to this branch to scope the contact selector.
            Dim dtt_contacto_sucursal As DataTable = capadatos.samm_datos.ter_contacto_sucursal.f_dttter_contacto_sucursales("id_sucursal=" & bus_sucursal.ValorSeleccionado, "", "id_contacto", f_str_empresaActual("ter_contacto"))

            ' When the branch has no linked contacts, the temporary filter and selected contact
            ' are left unchanged and the selector is not rebound.
            If dtt_contacto_sucursal.Rows.Count > 0 Then
                busContactos.a_str_filtroTemporal = "id in (" _
                                & samm_logica.Miscelanea.f_str_campoToComas(dtt_contacto_sucursal, "id_contacto", ",") & ")"
                ' Only a new record in the initial state gets the branch's first contact
                ' preselected. Existing records keep their saved contact.
                If a_enu_estadoFormulario = enu_estadoFormulario.inicial And a_int_idRegistroSeleccionado = 0 Then

                    busContactos.ValorSeleccionado = dtt_contacto_sucursal.Rows(0).Item("id_contacto")

                End If
                ' Rebinding comes after the filter and value are set, so the list shows only the
                ' branch's contacts with the chosen one selected.
                busContactos.s_enlazar()

            End If
        End If
    End Sub

    ''' <summary>
    ''' Branch overload. It also sets the client selector to the branch's owner, so choosing a
    ''' branch can change the client.
    ''' </summary>
    Public Sub s_llenarcontroles(ByVal p_obj As ter_sucursal)
        ' The current subtype decides whether the requester field may be overwritten.
        Dim objSubtipoDocumento As New doc_subtipoDocumento(bus_subtipoDocumento.ValorSeleccionado, f_int_usuarioActual)
        With p_obj
            ' When the subtype's a_bol_cargarSolicitante flag is set, the requester is kept and
            ' only phone and address come from the branch.
            If objSubtipoDocumento.a_bol_cargarSolicitante = False Then
                txt_solicitante.Text = .a_str_contacto
            End If

            bus_tercero_cliente.ValorSeleccionado = p_obj.a_int_id_tercero
            txt_direccionEntrega.Texto = .a_str_Direccion
            txt_telefonoEntrega.Text = .a_str_telefono
        End With
    End Sub

    ''' <summary>
    ''' In the insert state the closing date is always shown. Otherwise it shows only when a real
    ''' date is stored, meaning neither 01/01/1900 nor Date.MinValue, and the form is in the initial
    ''' or delete state.
    ''' </summary>
    Protected Sub s_esconderCampoFechaCierre()
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.insertar Then
            Me.lbl_fechaCierre_ff.Visible = True
            Me.fec_fechaCierre_ff.Visible = True
        Else
            If fec_fechaCierre_ff.FechaSeleccionada <> "01/01/1900" And fec_fechaCierre_ff.FechaSeleccionada <> Date.MinValue And (Me.a_enu_estadoFormulario = enu_estadoFormulario.inicial Or Me.a_enu_estadoFormulario = enu_estadoFormulario.borrar) Then
                Me.lbl_fechaCierre_ff.Visible = True
                Me.fec_fechaCierre_ff.Visible = True
            Else
                Me.lbl_fechaCierre_ff.Visible = False
                Me.fec_fechaCierre_ff.Visible = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' Gives the priority selector the client-side ids of the date and time boxes for the current
    ''' date and the limit date.
    ''' </summary>
    Private Sub s_habilitarCalculoFechaLimite()
        bus_prioridadDocumento.a_str_clientIDTxtFechaActual = fec_fecha_fh.ClientIDFecha
        bus_prioridadDocumento.a_str_clientIDTxtHoraActual = fec_fecha_fh.ClientIDHora
        bus_prioridadDocumento.a_str_clientIDTxtFechaLimite = fec_fechaLimite_fh.ClientIDFecha
        bus_prioridadDocumento.a_str_clientIDTxtHoraLimite = fec_fechaLimite_fh.ClientIDHora
        ' a_bol_postBack is True exactly when the selector's inner drpListado dropdown is hidden.
        bus_prioridadDocumento.a_bol_postBack = Not CType(bus_prioridadDocumento.FindControl("drpListado"), DropDownList).Visible

    End Sub
    ''' <summary>
    ''' Exposes each requisition priority's strategy to the page script. Each entry has the form
    ''' 'id|strategy', for example priority 3 becomes '3|' plus its encoded strategy text.
    ''' </summary>
    Private Sub s_estrategiaDocumento()
        Dim dtt_estrategia As DataTable
        Dim str_vector As String = ""
        ' The strategy name is read by a subquery on doc_estrategiaPrioridad, matched through
        ' id_estrategiaPrioridad.
        dtt_estrategia = capadatos.samm_datos.doc_prioridadDocumento.f_dttdoc_prioridadDocumentos("id_tipoDocumento =" & CInt(enu_tipoDocumento.requisicion),
                                                                                                  "",
                                                                                                  "( select estrategiaPrioridad from  doc_estrategiaPrioridad where id= id_estrategiaPrioridad)as estrategiaPrioridad,id,id_estrategiaPrioridad ",
                                                                                                  f_str_empresaActual())
        For Each drw As DataRow In dtt_estrategia.Rows
            ' The strategy text is JavaScript-encoded because it is placed inside a single-quoted
            ' script string.
            str_vector = str_vector & ",'" & drw.Item("id") & "|" & System.Web.HttpUtility.JavaScriptStringEncode(Convert.ToString(drw.Item("estrategiaPrioridad"))) & "'"
        Next
        ' The loop adds a comma before every entry, so the first character is removed before
        ' adding brackets. For example ",'3|A','5|B'" becomes "['3|A','5|B']".
        If str_vector <> "" Then
            str_vector = "[" & str_vector.Remove(0, 1) & "]"
            ' The script assigns a global "estrategia" variable. No script is registered when
            ' there are no requisition priorities.
            Page.ClientScript.RegisterStartupScript(Page.GetType(), "vectorEstrategia", " estrategia = " & str_vector & ";", True)
        End If
    End Sub

    ''' <summary>
    ''' Applies the required-field setup to each field. A required field gets the "lblobligatorio"
    ''' label style and its mandatory check; any other field gets "lbl" with the check off.
    ''' </summary>
    Private Sub camposRequeridosObligatorios()

        Dim dttItem As System.Data.DataTable
        ' Each lookup below reads Rows(0) of a filtered view, so this table must hold a row for
        ' every column name checked. A missing name throws instead of defaulting to optional.
        dttItem = camposRequeridosRequi.f_dtt_document(1)
        If New DataView(dttItem, "columna = 'id_subtipoDocumento'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            lbl_id_subtipoDocumento.CssClass = "lblobligatorio"
            bus_subtipoDocumento.a_bln_obligatorio = True
        Else
            lbl_id_subtipoDocumento.CssClass = "lbl"
            bus_subtipoDocumento.a_bln_obligatorio = False
        End If

        If New DataView(dttItem, "columna = 'fecha_fh'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            lbl_fecha_fh.CssClass = "lblobligatorio"
            fec_fecha_fh.a_bln_obligatorio = True
        Else
            lbl_fecha_fh.CssClass = "lbl"
            fec_fecha_fh.a_bln_obligatorio = False
        End If

        If New DataView(dttItem, "columna = 'fechaSugerida_fh'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            lbl_fechaSugerida_fh.CssClass = "lblobligatorio"
            fec_fechaSugerida_fh.a_bln_obligatorio = True
        Else
            lbl_fechaSugerida_fh.CssClass = "lbl"
            fec_fechaSugerida_fh.a_bln_obligatorio = False
        End If

        If New DataView(dttItem, "columna = 'id_prioridadDocumento'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            lbl_id_prioridadDocumento.CssClass = "lblobligatorio"
            bus_prioridadDocumento.a_bln_obligatorio = True
        Else
            lbl_id_prioridadDocumento.CssClass = "lbl"
            bus_prioridadDocumento.a_bln_obligatorio = False
        End If

        If New DataView(dttItem, "columna = 'fechaLimite_fh'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            lbl_fechaLimite_fh.CssClass = "lblobligatorio"
            fec_fechaLimite_fh.a_bln_obligatorio = True
        Else
            lbl_fechaLimite_fh.CssClass = "lbl"
            fec_fechaLimite_fh.a_bln_obligatorio = False
        End If

        If New DataView(dttItem, "columna = 'id_sucursal'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            lbl_id_sucursal.CssClass = "lblobligatorio"
            bus_sucursal.a_bln_obligatorio = True
        Else
            lbl_id_sucursal.CssClass = "lbl"
            bus_sucursal.a_bln_obligatorio = False
        End If

        If New DataView(dttItem, "columna = 'telefonoEntrega'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            lbl_telefonoEntrega.CssClass = "lblobligatorio"
            ' Telephone and subject have no mandatory flag on their control, so their
            ' required-field validators are enabled or disabled instead.
            rfv_telefonoEntrega.Enabled = True
        Else
            lbl_telefonoEntrega.CssClass = "lbl"
            rfv_telefonoEntrega.Enabled = False
        End If

        If New DataView(dttItem, "columna = 'direccionEntrega'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            lbl_direccionEntrega.CssClass = "lblobligatorio"
            txt_direccionEntrega.a_bln_obligatorio = True
        Else
            lbl_direccionEntrega.CssClass = "lbl"
            txt_direccionEntrega.a_bln_obligatorio = False
        End If

        If New DataView(dttItem, "columna = 'asunto'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            lbl_asunto.CssClass = "lblobligatorio"
            rfv_asunto.Enabled = True
        Else
            lbl_asunto.CssClass = "lbl"
            rfv_asunto.Enabled = False
        End If

        If New DataView(dttItem, "columna = 'solicitante'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            lbl_solicitante.CssClass = "lblobligatorio"
            ' For the requester, the validator's Visible property is toggled rather than Enabled.
            rfv_solicitante.Visible = True
        Else
            lbl_solicitante.CssClass = "lbl"
            rfv_solicitante.Visible = False
        End If

        If New DataView(dttItem, "columna = 'observaciones'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            lbl_observaciones.CssClass = "lblobligatorio"
            txt_observaciones.a_bln_obligatorio = True
        Else
            lbl_observaciones.CssClass = "lbl"
            txt_observaciones.a_bln_obligatorio = False
        End If

    End Sub
End Class
End Namespace
