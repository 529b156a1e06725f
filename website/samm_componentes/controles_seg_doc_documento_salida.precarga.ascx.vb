' Prefills an ASP.NET user control that edits a document of type ordenSalida, using a source
' document whose id comes from the "src" query string, and keeps its client, branch and contact
' search controls consistent with each other. s_precargarInfo drives the prefill: it copies
' priority, client, branch, delivery data and contacts from the source, then narrows the subtype
' search to the subtypes the document flow allows. Client and branch changes go through
' s_bus_tercero and s_bus_sucursal, which rebuild the parameters and filters of the branch and
' contact searches and rebind them, handing off to s_filtroContacto for users flagged by
' f_bol_usuarioHijo. Other methods mark mandatory fields from a per-column table, toggle the
' closing-date field and pass priority data and date-field client IDs to the browser.
Imports samm_logica
Imports System.Web.UI.WebControls

Namespace samm_componentes
Partial Class controles_seg_doc_documento_salida
    Inherits website.samm_web.formularioASCX
    ''' <summary>
    ''' Entry point of the prefill; the order matters because later steps overwrite what earlier
    ''' ones set, for example the client and branch chosen per source type can be replaced by the OT
    ''' block near the end.
    ''' </summary>
    Public Sub s_precargarInfo()
        ' The "src" query value is the source document id; it is reused below to preselect
        ' bus_documento and to look up its contacts, where it must convert with CInt.
        Dim l_obj_doc_documento As New capadatos.samm_datos.doc_documento(Request.QueryString("src"))
        'estrategia documento
        Dim l_strEstrategia = (New capadatos.samm_datos.doc_prioridadDocumento(l_obj_doc_documento.a_int_id_prioridadDocumento())).a_str_prioridadDocumento_codigo()

        ' Finds the priority of this page's document type whose code equals the source priority's
        ' code, so the priority carries over across document types; single quotes are doubled for
        ' the SQL literal, so a code O'X becomes 'O''X'.
        Dim l_dtt = capadatos.samm_datos.doc_prioridadDocumento.f_dttdoc_prioridadDocumentos("prioridadDocumento_codigo='" & Replace(l_strEstrategia, "'", "''") & "' and id_tipodocumento=" & CType(Page, samm_web.FormularioDocumento).tipoDocumento)
        If l_dtt.Rows.Count > 0 Then
            ' Takes the first column of the first match; with no match the priority search keeps
            ' its current value.
            Me.bus_prioridadDocumento.ValorSeleccionado = l_dtt.Rows(0).Item(0)
            ' Runs the same handler a user selection would trigger, passing Nothing for sender and
            ' arguments.
            bus_prioridadDocumento_seleccionar(Nothing, Nothing)

        End If
        ' Set only for an exit-order source whose linked document is an OT that is in the
        ' workshop; it later switches client and branch to that OT's values.
        Dim l_bol_estadoTipoOT As Boolean = False
        ' Source types not listed here skip straight to the common steps below.
        Select Case CType(l_obj_doc_documento.a_int_id_tipodocumento(), samm_logica.enu_tipoDocumento)
            ' For this case and the OT case: the client is set before s_bus_tercero(False) so
            ' branch and contact searches are filtered for it without overwriting delivery fields;
            ' the branch is set afterwards, so it replaces any single branch s_bus_tercero
            ' auto-selected.
            Case enu_tipoDocumento.enu_5_solicitudTraslado
                bus_documento.ValorSeleccionado = Request.QueryString("src")
                Dim l_obj_documento_solcitud As New capadatos.samm_datos.doc_documento_solicitud(l_obj_doc_documento.a_int_id)
                bus_tercero_cliente.ValorSeleccionado = l_obj_doc_documento.a_int_id_tercero_cliente
                s_bus_tercero(False)
                bus_sucursal.ValorSeleccionado = l_obj_documento_solcitud.a_int_id_sucursal
                txt_telefonoEntrega.Text = l_obj_documento_solcitud.a_str_telefono
                txt_direccionEntrega.Texto = l_obj_documento_solcitud.a_str_direccion
            Case enu_tipoDocumento.enu_7_ot
                bus_documento.ValorSeleccionado = Request.QueryString("src")
                Dim l_obj_documento_ot As New capadatos.samm_datos.doc_documento_ot(l_obj_doc_documento.a_int_id)
                bus_tercero_cliente.ValorSeleccionado = l_obj_doc_documento.a_int_id_tercero_cliente
                s_bus_tercero(False)
                bus_sucursal.ValorSeleccionado = l_obj_documento_ot.a_int_id_sucursal
                txt_telefonoEntrega.Text = l_obj_documento_ot.a_str_telefono
                txt_direccionEntrega.Texto = l_obj_documento_ot.a_str_direccionUbicacion
            ' Quotations copy client and branch only; phone and address are left to the contact
            ' step at the end.
            Case enu_tipoDocumento.enu_4_cotizacion
                bus_documento.ValorSeleccionado = Request.QueryString("src")
                Dim l_obj_documento_cot As New capadatos.samm_datos.doc_documento_cotizacion(l_obj_doc_documento.a_int_id)
                bus_tercero_cliente.ValorSeleccionado = l_obj_doc_documento.a_int_id_tercero_cliente
                s_bus_tercero(False)
                bus_sucursal.ValorSeleccionado = l_obj_documento_cot.a_int_id_sucursal
            ' Unlike the other cases the client comes from the requisition record itself, and
            ' observations are copied too.
            Case enu_tipoDocumento.enu_8_requisicion
                bus_documento.ValorSeleccionado = Request.QueryString("src")
                Dim l_obj_documento_req As New capadatos.samm_datos.doc_documento_requisicion(l_obj_doc_documento.a_int_id)
                bus_tercero_cliente.ValorSeleccionado = l_obj_documento_req.a_int_id_tercero_cliente
                s_bus_tercero(False)
                bus_sucursal.ValorSeleccionado = l_obj_documento_req.a_int_id_sucursal
                txt_observaciones.Texto = ((l_obj_documento_req.a_str_observaciones))
                txt_telefonoEntrega.Text = l_obj_documento_req.a_str_telefonoEntrega
                txt_direccionEntrega.Texto = l_obj_documento_req.a_str_direccionEntrega
            ' An exit-order source sets only the branch; s_bus_sucursal(True) then fills phone,
            ' address and client from that branch when the form is in the tradicional state.
            Case enu_tipoDocumento.enu_6_ordenSalida
                bus_documento.ValorSeleccionado = Request.QueryString("src")
                ' Loaded with the current user id as a second argument.
                Dim l_obj_documento_sal As New capadatos.samm_datos.doc_documento_salida(l_obj_doc_documento.a_int_id, samm_web.web.f_int_usuarioActual)
                bus_sucursal.ValorSeleccionado = l_obj_documento_sal.a_int_id_sucursal
                s_bus_sucursal(True)

                Dim l_obj_documentoOT As New capadatos.samm_datos.doc_documento(l_obj_documento_sal.a_int_id_documento())
                ' 7 is the numeric value of enu_7_ot, so this checks that the exit order's linked
                ' document is an OT.
                If l_obj_documentoOT.a_int_id_tipodocumento = 7 Then
                    Dim l_obj_documento_ot As New capadatos.samm_datos.doc_documento_ot(l_obj_documento_sal.a_int_id_documento)
                    If l_obj_documento_ot.a_bol_enTaller Then
                        l_bol_estadoTipoOT = True
                    End If
                End If

        End Select
        ' The carrier is made optional and its label plain for every prefilled document, whatever
        ' the source type.
        bus_tercero_transportador.a_bln_obligatorio = False
        lbl_id_tercero_transportador.CssClass = "lbl"


        ' Asks the document flow which exit-order subtypes may follow the source's current subtype
        ' and state, returning them in the column id_destino.
        Dim l_dtt_documentoDestino = capadatos.samm_datos.doc_flujoDocumento.f_dttdoc_flujoDocumentos("doc_subtipodocumento_destino_id_tipodocumento=" & enu_tipoDocumento.enu_6_ordenSalida & " AND id_subtipoDocumento_origen=" & l_obj_doc_documento.a_int_id_subtipoDocumento & " AND id_estadotipoDocumento_origen=" & l_obj_doc_documento.a_int_id_estadoTipoDocumento, , "id_subtipodocumento_destino as id_destino")
        ' Restricts the subtype search to the allowed ids; rows 12 and 15 give the filter id in
        ' (12,15).
        bus_subtipoDocumento.a_str_filtros = "id in (" & Miscelanea.f_str_campoToComas(l_dtt_documentoDestino, "id_destino", ",") & ")"

        ' With exactly one allowed subtype it is selected; with several, an exit-order source gets
        ' the primary subtype, otherwise the "st" query value wins, otherwise the common quotation
        ' subtype; with none the common quotation subtype is used as well.
        If l_dtt_documentoDestino.Rows.Count > 0 Then
            If l_dtt_documentoDestino.Rows.Count = 1 Then
                bus_subtipoDocumento.ValorSeleccionado = l_dtt_documentoDestino.Rows(0).Item("id_destino")
            ElseIf CType(l_obj_doc_documento.a_int_id_tipodocumento(), samm_logica.enu_tipoDocumento) = enu_tipoDocumento.enu_6_ordenSalida Then  ' primario
                bus_subtipoDocumento.ValorSeleccionado = enu_subtipoDocumento.enu_15_OSPrimario  ' primario

            ElseIf Request.QueryString("st") <> "" Then
                ' The "st" value must be numeric, since CInt throws on other text.
                bus_subtipoDocumento.ValorSeleccionado = CInt(Request.QueryString("st"))
            Else
                bus_subtipoDocumento.ValorSeleccionado = enu_subtipoDocumento.enu_7_CotizacionComun ' apoyo
            End If
        Else
            bus_subtipoDocumento.ValorSeleccionado = enu_subtipoDocumento.enu_7_CotizacionComun ' apoyo
        End If


        ' When the source is an exit order tied to an in-workshop OT, client and branch come from
        ' that OT, replacing the values set above, and the suggested date is not copied.
        If l_bol_estadoTipoOT = True Then

            ' Uses the source's linked document id, the same OT that set the flag.
            Dim l_obj_documento_ot As New capadatos.samm_datos.doc_documento_ot(l_obj_doc_documento.a_int_id_documento)
            bus_tercero_cliente.ValorSeleccionado = l_obj_documento_ot.a_int_id_tercero_cliente
            bus_sucursal.ValorSeleccionado = l_obj_documento_ot.a_int_id_sucursal
        Else

            fec_fechaSugerida_fh.FechaSeleccionada = l_obj_doc_documento.a_dat_fechaSugerida_fh()

            bus_tercero_cliente.ValorSeleccionado = l_obj_doc_documento.a_int_id_tercero_cliente
        End If
        ' The supplier is copied for every source type.
        bus_tercero_proveedor.ValorSeleccionado = l_obj_doc_documento.a_int_id_tercero_proveedor
        ' Joins the source's contact ids into a comma list scoped to the current company, e.g.
        ' 4,9; the handler call below fills delivery fields from the first one.
        busContactos.ValorSeleccionado = Miscelanea.f_str_campoToComas(capadatos.samm_datos.doc_documento_contacto.f_dttdoc_documento_contactos("id_documento=" & CInt(Request.QueryString("src")), , "id_contacto", samm_web.web.f_str_empresaActual("doc_documento_contacto")), "id_contacto", ",")
        Me.busContactos_seleccionar(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Fills requester, phone and address from the first selected contact, but only for a new
    ''' record in the tradicional state, so editing an existing record never overwrites saved
    ''' values.
    ''' </summary>
    Protected Sub busContactos_seleccionar(sender As Object, e As System.EventArgs) Handles busContactos.seleccionar
        If busContactos.ValorSeleccionado <> "" Then
            If a_int_idRegistroSeleccionado = 0 And a_enu_estadoFormulario = enu_estadoFormulario.tradicional Then
                ' ValorSeleccionado may hold several comma-separated ids; only the first is used.
                Dim l_obj_ter_contacto As New capadatos.samm_datos.ter_contacto(busContactos.ValorSeleccionado.Split(",")(0))
                s_llenarcontroles(l_obj_ter_contacto)
            End If

        End If

    End Sub
    ''' <summary>
    ''' Copies phone, requester and address from a contact.
    ''' </summary>
    Sub s_llenarcontroles(p_obj As capadatos.samm_datos.ter_contacto)
        With p_obj
            txt_telefonoEntrega.Text = .a_str_telefono
            txt_solicitante.Text = .a_str_contacto
            txt_direccionEntrega.Texto = .a_str_Direccion
        End With
    End Sub

    ''' <summary>
    ''' Rebinds the branch and contact searches for the client in bus_tercero_cliente and, on
    ''' request, fills delivery fields from that client.
    ''' </summary>
    Sub s_bus_tercero(p_bol_llenarControles As Boolean)
        Dim l_obj_ter_tercero As New capadatos.samm_datos.ter_tercero(bus_tercero_cliente.ValorSeleccionado)
        ' The popup parameters carry the client and, when a branch is chosen, the branch too;
        ' client 25 with branch 3 gives contacts "&ter=25&suc=3" and branches "&ter=25".
        If bus_sucursal.ValorSeleccionado > 0 Then
            busContactos.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado & "&suc=" & bus_sucursal.ValorSeleccionado
            bus_sucursal.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado
        Else
            bus_sucursal.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado
            busContactos.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado
        End If


        ' An id above zero means the selected client was found.
        If l_obj_ter_tercero.a_int_id > 0 Then
            bus_sucursal.a_str_filtroTemporal = "id_tercero=" & CInt(bus_tercero_cliente.ValorSeleccionado)
            bus_sucursal.s_enlazar()
            ' The returned tercero id is not used here.
            samm_logica.Perfil.f_int_terceroAutenticado(samm_web.web.f_int_usuarioActual(), samm_web.web.f_str_empresaActual())
            ' Child users get the contact filter of their authenticated tercero instead of the
            ' selected client; both paths end in a rebind of the contact search.
            If samm_logica.Aplicacion.f_bol_usuarioHijo(samm_web.web.f_int_usuarioActual) Then
                s_filtroContacto()
            Else
                s_filtroContacto("id_tercero=" & CInt(bus_tercero_cliente.ValorSeleccionado))
            End If


            busContactos.s_enlazar()
            ' If the client has exactly one branch it is preselected; with zero or several the
            ' branch value is left as it was.
            Dim l_dtt_sucursales As DataTable = capadatos.samm_datos.ter_sucursal.f_dttter_sucursales("id_tercero=" & CInt(bus_tercero_cliente.ValorSeleccionado), , "id", samm_web.web.f_str_empresaActual("ter_tercero"))
            If l_dtt_sucursales.Rows.Count = 1 Then
                bus_sucursal.ValorSeleccionado = l_dtt_sucursales.Rows(0).Item("id")


            End If
        Else

            ' Without a valid client the branch filter is cleared, and contacts are either limited
            ' to the child user's tercero or unfiltered.
            Dim l_bol_usuarioHijo As Boolean = samm_logica.Aplicacion.f_bol_usuarioHijo(samm_web.web.f_int_usuarioActual())
            bus_sucursal.a_str_filtroTemporal = ""
            bus_sucursal.s_enlazar()
            If l_bol_usuarioHijo Then
                s_filtroContacto()
            Else
                busContactos.a_str_filtroTemporal = ""
                busContactos.s_enlazar()

            End If
        End If

        ' Filling happens only in the tradicional state.
        If p_bol_llenarControles And a_enu_estadoFormulario = enu_estadoFormulario.tradicional Then
            s_llenarcontroles(l_obj_ter_tercero)
        End If
    End Sub

    ''' <summary>
    ''' Rebinds the contact search for the selected branch and, on request, fills delivery fields
    ''' and the client from it; does nothing when no branch is selected.
    ''' </summary>
    Public Sub s_bus_sucursal(p_bol_llenarControles As Boolean)
        If bus_sucursal.ValorSeleccionado > 0 Then
            Dim l_obj_suc_sucursal As New capadatos.samm_datos.ter_sucursal(bus_sucursal.ValorSeleccionado, -1)
            ' When no client is selected the contact parameters fall back to the branch's own
            ' tercero.
            If bus_tercero_cliente.ValorSeleccionado > 0 Then
                busContactos.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado & "&suc=" & bus_sucursal.ValorSeleccionado
            Else
                busContactos.a_str_parametros = "&ter=" & l_obj_suc_sucursal.a_int_id_tercero & "&suc=" & bus_sucursal.ValorSeleccionado

            End If
            ' Filling from the branch also sets the client to the branch's owner.
            If p_bol_llenarControles And a_enu_estadoFormulario = enu_estadoFormulario.tradicional Then
                s_llenarcontroles(l_obj_suc_sucursal)
            End If

            ' Contacts linked to the branch; if there are none the contact filter and selection
            ' are left unchanged and the search is not rebound.
            Dim l_dtt As DataTable = capadatos.samm_datos.ter_contacto_sucursal.f_dttter_contacto_sucursales("id_sucursal=" & CInt(bus_sucursal.ValorSeleccionado), , "id_contacto", samm_web.web.f_str_empresaActual("ter_contacto"))
            If l_dtt.Rows.Count > 0 Then
                samm_logica.Perfil.f_int_terceroAutenticado(samm_web.web.f_int_usuarioActual(), samm_web.web.f_str_empresaActual())
                If samm_logica.Aplicacion.f_bol_usuarioHijo(samm_web.web.f_int_usuarioActual()) Then
                    ' Child users are limited to the branch's contacts through s_filtroContacto,
                    ' which also rebinds.
                    s_filtroContacto("id in(" & Miscelanea.f_str_campoToComas(l_dtt, "id_contacto", ",") & ")")
                Else
                    busContactos.a_str_filtroTemporal = "id in (" & Miscelanea.f_str_campoToComas(l_dtt, "id_contacto", ",") & ")"
                    ' Only a new record in the tradicional state gets the branch's first contact
                    ' preselected.
                    If a_enu_estadoFormulario = enu_estadoFormulario.tradicional And a_int_idRegistroSeleccionado = 0 Then
                        busContactos.ValorSeleccionado = l_dtt.Rows(0).Item("id_contacto")
                    End If

                End If


                busContactos.s_enlazar()
            End If
        End If
    End Sub

    Protected Sub bus_sucursal_seleccionar(sender As Object, e As System.EventArgs) Handles bus_sucursal.seleccionar
        ' Delivery fields are refilled only when no existing record is selected.
        s_bus_sucursal(a_int_idRegistroSeleccionado = 0)
    End Sub
    ''' <summary>
    ''' Copies requester, address and phone from the client; if the client has no contact name, the
    ''' first contact of that client with profile 3 or no user supplies all three fields.
    ''' </summary>
    Sub s_llenarcontroles(p_obj As capadatos.samm_datos.ter_tercero)
        With p_obj

            txt_solicitante.Text = .a_str_contacto
            txt_direccionEntrega.Texto = .a_str_direccion
            txt_telefonoEntrega.Text = .a_str_telefono

        End With

        If txt_solicitante.Text = "" Then
            ' Needs a numeric client in bus_tercero_cliente, since CInt converts it for the
            ' filter.
            Dim l_dtt_contacto As DataTable = capadatos.samm_datos.ter_contacto.f_dttter_contactos("(seg_usuario_id_perfil=3 or id_usuario=0) and id_tercero=" & CInt(bus_tercero_cliente.ValorSeleccionado), , , samm_web.web.f_str_empresaActual("ter_contacto"))
            If l_dtt_contacto.Rows.Count > 0 Then

                txt_solicitante.Text = Convert.ToString(l_dtt_contacto.Rows(0).Item("contacto"))
                txt_direccionEntrega.Texto = Convert.ToString(l_dtt_contacto.Rows(0).Item("direccion"))
                txt_telefonoEntrega.Text = Convert.ToString(l_dtt_contacto.Rows(0).Item("telefono"))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies address and phone from a branch and moves the client selection to the branch's owner.
    ''' </summary>
    Sub s_llenarcontroles(p_obj As capadatos.samm_datos.ter_sucursal)
        With p_obj
            bus_tercero_cliente.ValorSeleccionado = p_obj.a_int_id_tercero
            txt_direccionEntrega.Texto = .a_str_Direccion
            txt_telefonoEntrega.Text = .a_str_telefono

        End With
    End Sub
    ''' <summary>
    ''' In edit state the closing date is always shown; otherwise it is shown only when it holds a
    ''' real date, neither 01/01/1900 nor Nothing, and the state is tradicional or ninguno.
    ''' </summary>
    Protected Sub s_esconderCampoFechaCierre()
        If a_enu_estadoFormulario = enu_estadoFormulario.edicion Then
            lbl_fechaCierre_ff.Visible = True
            fec_fechaCierre_ff.Visible = True
            Exit Sub
        End If
        If fec_fechaCierre_ff.FechaSeleccionada <> CDate("01/01/1900") And fec_fechaCierre_ff.FechaSeleccionada <> Nothing And (a_enu_estadoFormulario = enu_estadoFormulario.tradicional Or a_enu_estadoFormulario = enu_estadoFormulario.ninguno) Then

            lbl_fechaCierre_ff.Visible = True
            fec_fechaCierre_ff.Visible = True
        Else
            lbl_fechaCierre_ff.Visible = False
            fec_fechaCierre_ff.Visible = False


        End If
    End Sub
    ''' <summary>
    ''' Gives the priority search the browser IDs of the date and hour inputs of the document date
    ''' and the deadline, so it can work with those fields in the browser.
    ''' </summary>
    Private Sub s_habilitarCalculoFechaLimite()

        bus_prioridadDocumento.a_str_clientIDTxtFechaActual = fec_fecha_fh.ClientIDFecha
        bus_prioridadDocumento.a_str_clientIDTxtHoraActual = fec_fecha_fh.ClientIDHora


        bus_prioridadDocumento.a_str_clientIDTxtFechaLimite = fec_fechaLimite_fh.ClientIDFecha
        bus_prioridadDocumento.a_str_clientIDTxtHoraLimite = fec_fechaLimite_fh.ClientIDHora
        ' a_bol_postBack is True exactly when the priority search's inner dropdown drpListado is
        ' hidden.
        bus_prioridadDocumento.a_bol_postBack = Not DirectCast(bus_prioridadDocumento.FindControl("drpListado"), DropDownList).Visible ' es ascx
    End Sub

    ''' <summary>
    ''' Sends the exit-order priorities to the browser as a JavaScript array in the variable
    ''' estrategia, each item "id|strategy"; rows (4, Normal) and (9, Urgente) give estrategia =
    ''' ['4|Normal','9|Urgente'];.
    ''' </summary>
    Private Sub s_estrategiaDocumento()
        Dim l_str_estrategiasPrioridad = ""
        Dim l_dtt As DataTable
        l_dtt = capadatos.samm_datos.doc_prioridadDocumento.f_dttdoc_prioridadDocumentos("id_tipoDocumento =" & enu_tipoDocumento.enu_6_ordenSalida, , "( select estrategiaPrioridad from  doc_estrategiaPrioridad where id= id_estrategiaPrioridad)as estrategiaPrioridad,id,id_estrategiaPrioridad ", samm_web.web.f_str_empresaActual())
        For Each l_dtr As DataRow In l_dtt.Rows

            ' Each item gets a leading comma and the strategy text is JavaScript-encoded so quotes
            ' cannot end the literal.
            l_str_estrategiasPrioridad &= "," & "'" & l_dtr.Item("id") & "|" & System.Web.HttpUtility.JavaScriptStringEncode(Convert.ToString(l_dtr.Item("estrategiaPrioridad"))) & "'"
        Next

        If l_str_estrategiasPrioridad <> "" Then
            ' Removing the first character drops the leading comma before the brackets are added;
            ' with no priorities no script is registered.
            l_str_estrategiasPrioridad = "[" & l_str_estrategiasPrioridad.Remove(0, 1) & "]"
            ' The key vectorEstrategia registers the script once per page type.
            Page.ClientScript.RegisterStartupScript(Me.Page.GetType(), "vectorEstrategia", " estrategia = " & l_str_estrategiasPrioridad & ";", True)

        End If


    End Sub

    ''' <summary>
    ''' Sets the contact search filter and rebinds it; an empty argument means contacts of the
    ''' current user's authenticated tercero.
    ''' </summary>
    Private Sub s_filtroContacto(Optional ByVal p_str_filtro As String = "")

        If p_str_filtro = "" Then
            Dim l_int_idTercero As Integer = samm_logica.Perfil.f_int_terceroAutenticado(samm_web.web.f_int_usuarioActual(), samm_web.web.f_str_empresaActual())

            ' Since SQL AND binds tighter than OR, this keeps contacts of that tercero that either
            ' have a client or supplier profile or no user, or have a user and a profile other
            ' than 3.
            busContactos.a_str_filtroTemporal = "((seg_usuario_id_perfil in (select id from [seg_perfil] where paraCliente=1 or paraProveedor=1)or id_usuario=0) and id_tercero=" & l_int_idTercero & ") OR (seg_usuario_id_perfil<>3 and id_usuario>0) and id_tercero=" & l_int_idTercero
        Else
            busContactos.a_str_filtroTemporal = p_str_filtro
        End If
        busContactos.s_enlazar()

    End Sub

    ''' <summary>
    ''' Marks each form field as mandatory or optional from the configuration table: mandatory
    ''' fields get the lblobligatorio label style and either the control's required flag or their
    ''' validator enabled, optional ones get lbl and the opposite.
    ''' </summary>
    Private Sub camposRequeridosObligatorios()
        ' Rows hold id_documento, columna and requerido; each check reads only the first row whose
        ' columna matches, so every listed column needs a row, because Rows(0) throws on an empty
        ' view.
        Dim l_dtt = camposRequeridosSalida.f_dtt_document(1)
        ' id_documento, columna, requerido
        If New DataView(l_dtt, "columna = 'id_subtipoDocumento'", "", DataViewRowState.CurrentRows).ToTable().Rows(0).Item("requerido") = True Then
            lbl_id_subtipoDocumento.CssClass = "lblobligatorio"
            bus_subtipoDocumento.a_bln_obligatorio = True
        Else
            lbl_id_subtipoDocumento.CssClass = "lbl"
            bus_subtipoDocumento.a_bln_obligatorio = False
        End If
        If New DataView(l_dtt, "columna = 'fecha_fh'", "", DataViewRowState.CurrentRows).ToTable().Rows(0).Item("requerido") = True Then
            lbl_fecha_fh.CssClass = "lblobligatorio"
            fec_fecha_fh.a_bln_obligatorio = True
        Else
            lbl_fecha_fh.CssClass = "lbl"
            fec_fecha_fh.a_bln_obligatorio = False
        End If
        If New DataView(l_dtt, "columna = 'fechaSugerida_fh'", "", DataViewRowState.CurrentRows).ToTable().Rows(0).Item("requerido") = True Then
            lbl_fechaSugerida_fh.CssClass = "lblobligatorio"
            fec_fechaSugerida_fh.a_bln_obligatorio = True
        Else
            lbl_fechaSugerida_fh.CssClass = "lbl"
            fec_fechaSugerida_fh.a_bln_obligatorio = False
        End If
        If New DataView(l_dtt, "columna = 'id_prioridadDocumento'", "", DataViewRowState.CurrentRows).ToTable().Rows(0).Item("requerido") = True Then
            lbl_id_prioridadDocumento.CssClass = "lblobligatorio"
            bus_prioridadDocumento.a_bln_obligatorio = True
        Else
            lbl_id_prioridadDocumento.CssClass = "lbl"
            bus_prioridadDocumento.a_bln_obligatorio = False
        End If
        If New DataView(l_dtt, "columna = 'fechaLimite_fh'", "", DataViewRowState.CurrentRows).ToTable().Rows(0).Item("requerido") = True Then
            lbl_fechaLimite_fh.CssClass = "lblobligatorio"
            fec_fechaLimite_fh.a_bln_obligatorio = True
        Else
            lbl_fechaLimite_fh.CssClass = "lbl"
            fec_fechaLimite_fh.a_bln_obligatorio = False
        End If
        If New DataView(l_dtt, "columna = 'id_sucursal'", "", DataViewRowState.CurrentRows).ToTable().Rows(0).Item("requerido") = True Then
            lbl_id_sucursal.CssClass = "lblobligatorio"
            bus_sucursal.a_bln_obligatorio = True
        Else
            lbl_id_sucursal.CssClass = "lbl"
            bus_sucursal.a_bln_obligatorio = False
        End If
        ' Plain text fields such as phone, subject, requester and the amount fields use their
        ' RequiredFieldValidator instead of a required flag.
        If New DataView(l_dtt, "columna = 'telefonoEntrega'", "", DataViewRowState.CurrentRows).ToTable().Rows(0).Item("requerido") = True Then
            lbl_telefonoEntrega.CssClass = "lblobligatorio"
            rfv_telefonoEntrega.Enabled = True
        Else
            lbl_telefonoEntrega.CssClass = "lbl"
            rfv_telefonoEntrega.Enabled = False
        End If
        If New DataView(l_dtt, "columna = 'direccionEntrega'", "", DataViewRowState.CurrentRows).ToTable().Rows(0).Item("requerido") = True Then
            lbl_direccionEntrega.CssClass = "lblobligatorio"
            txt_direccionEntrega.a_bln_obligatorio = True
        Else
            lbl_direccionEntrega.CssClass = "lbl"
            txt_direccionEntrega.a_bln_obligatorio = False
        End If
        If New DataView(l_dtt, "columna = 'asunto'", "", DataViewRowState.CurrentRows).ToTable().Rows(0).Item("requerido") = True Then
            lbl_asunto.CssClass = "lblobligatorio"
            rfv_asunto.Enabled = True
        Else
            lbl_asunto.CssClass = "lbl"
            rfv_asunto.Enabled = False
        End If
        If New DataView(l_dtt, "columna = 'solicitante'", "", DataViewRowState.CurrentRows).ToTable().Rows(0).Item("requerido") = True Then
            lbl_solicitante.CssClass = "lblobligatorio"
            rfv_solicitante.Enabled = True
        Else
            lbl_solicitante.CssClass = "lbl"
            rfv_solicitante.Enabled = False
        End If
        If New DataView(l_dtt, "columna = 'id_tercero_proveedor'", "", DataViewRowState.CurrentRows).ToTable().Rows(0).Item("requerido") = True Then
            lbl_id_tercero_proveedor.CssClass = "lblobligatorio"
            bus_tercero_proveedor.a_bln_obligatorio = True
        Else
            lbl_id_tercero_proveedor.CssClass = "lbl"
            bus_tercero_proveedor.a_bln_obligatorio = False
        End If
        If New DataView(l_dtt, "columna = 'id_tercero_transportador'", "", DataViewRowState.CurrentRows).ToTable().Rows(0).Item("requerido") = True Then
            lbl_id_tercero_transportador.CssClass = "lblobligatorio"
            bus_tercero_transportador.a_bln_obligatorio = True
        Else
            lbl_id_tercero_transportador.CssClass = "lbl"
            bus_tercero_transportador.a_bln_obligatorio = False
        End If
        If New DataView(l_dtt, "columna = 'observaciones'", "", DataViewRowState.CurrentRows).ToTable().Rows(0).Item("requerido") = True Then
            lbl_observaciones.CssClass = "lblobligatorio"
            txt_observaciones.a_bln_obligatorio = True
        Else
            lbl_observaciones.CssClass = "lbl"
            txt_observaciones.a_bln_obligatorio = False
        End If
        If New DataView(l_dtt, "columna = 'subtotal'", "", DataViewRowState.CurrentRows).ToTable().Rows(0).Item("requerido") = True Then
            lbl_subtotal.CssClass = "lblobligatorio"
            rfv_subtotal.Enabled = True
        Else
            lbl_subtotal.CssClass = "lbl"
            rfv_subtotal.Enabled = False
        End If
        If New DataView(l_dtt, "columna = 'descuento'", "", DataViewRowState.CurrentRows).ToTable().Rows(0).Item("requerido") = True Then
            lbl_descuento.CssClass = "lblobligatorio"
            rfv_descuento.Enabled = True
        Else
            lbl_descuento.CssClass = "lbl"
            rfv_descuento.Enabled = False
        End If
        If New DataView(l_dtt, "columna = 'iva'", "", DataViewRowState.CurrentRows).ToTable().Rows(0).Item("requerido") = True Then
            lbl_iva.CssClass = "lblobligatorio"
            rfv_iva.Enabled = True
        Else
            lbl_iva.CssClass = "lbl"
            rfv_iva.Enabled = False
        End If
        If New DataView(l_dtt, "columna = 'total'", "", DataViewRowState.CurrentRows).ToTable().Rows(0).Item("requerido") = True Then
            lbl_total.CssClass = "lblobligatorio"
            rfv_total.Enabled = True
        Else
            lbl_total.CssClass = "lbl"
            rfv_total.Enabled = False
        End If
        If New DataView(l_dtt, "columna = 'costo'", "", DataViewRowState.CurrentRows).ToTable().Rows(0).Item("requerido") = True Then
            lbl_costo.CssClass = "lblobligatorio"
            rfv_costo.Enabled = True
        Else
            lbl_costo.CssClass = "lbl"
            rfv_costo.Enabled = False
        End If
        If New DataView(l_dtt, "columna = 'id_moneda'", "", DataViewRowState.CurrentRows).ToTable().Rows(0).Item("requerido") = True Then
            lbl_id_moneda.CssClass = "lblobligatorio"
            bus_moneda.a_bln_obligatorio = True
        Else
            lbl_id_moneda.CssClass = "lbl"
            bus_moneda.a_bln_obligatorio = False
        End If
        ' The receiving user is the last field checked; fields not listed here keep whatever
        ' required state they already had.
        If New DataView(l_dtt, "columna = 'id_usuario_recibe'", "", DataViewRowState.CurrentRows).ToTable().Rows(0).Item("requerido") = True Then
            lbl_id_usuario_recibe.CssClass = "lblobligatorio"
            bus_usuario_recibe.a_bln_obligatorio = True
        Else
            lbl_id_usuario_recibe.CssClass = "lbl"
            bus_usuario_recibe.a_bln_obligatorio = False

        End If
    End Sub
End Class
End Namespace
