' Saves the work order form on this user control, creating a new record when no record is selected
' and updating the selected one otherwise. Form values are copied onto a doc_documento_ot object;
' new records first pass a support-branch check for open orders on the same equipment, a state
' lookup and a document-flow check before insertion. Insertion is replaced by serialising the
' record to a temp file when the subtype has mandatory attributes. After the save, taxonomy,
' equipment traceability and contacts are written in turn, each only while no earlier step has
' returned an error.
Imports capadatos.samm_datos
Imports samm_logica

Namespace samm_componentes
Partial Public Class controles_seg_doc_documento_ot
    Inherits samm_web.formularioASCX

#Region "Atributos"

#End Region

#Region "Controles"

#End Region

#Region "Métodos"

    'Gaurda el formulario
    Public Sub s_guardarFormulario()

        ' The record object collects every form value and is then inserted, serialised or updated,
        ' depending on the branch taken below.
        Dim objRegistro As doc_documento_ot
        ' An empty string means success; every follow-up step below checks it and runs only while
        ' it is still empty.
        Dim str_error As String = ""

        'Valida si se va a crear 
        If a_int_idRegistroSeleccionado = 0 Then
            ' Only new records load the selected branch, because the open-order check below
            ' applies only when creating.
            Dim idSucursal As Integer
            idSucursal = bus_sucursal.ValorSeleccionado
            Dim objSucursal As New capadatos.samm_datos.ter_sucursal(idSucursal)

            ' For support branches a new order is refused while the selected equipment still has
            ' orders whose state code is neither CER nor CAN; the newest such orders sort first.
            If objSucursal.a_bol_paraSoporte Then
                'DOCUMENTOS ACTIVOS con Equipo
                Dim idEquipoSoporte As Integer = CInt(bus_equipo.ValorSeleccionado)
                Dim dttDocumentosActivosConEquipoEspecifico = doc_documento_ot.f_dttdoc_documento_otes("id_equipo = " & idEquipoSoporte.ToString(System.Globalization.CultureInfo.InvariantCulture) & " and doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento_codigo <> 'CER' and  doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento_codigo <> 'CAN'", " fechaModificacion DESC ", "*", "")
                ' With, say, 2 such orders the save button is hidden and the link reads "2 OTS",
                ' pointing to the order list filtered by this equipment; nothing is saved.
                If dttDocumentosActivosConEquipoEspecifico.Rows.Count > 0 Then
                    imbGuardar.Visible = False
                    lbl_mensaje.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "mensaje_soporte")
                    hyp_mensaje.Text = dttDocumentosActivosConEquipoEspecifico.Rows.Count & " OTS"
                    hyp_mensaje.NavigateUrl = "./../../forms/doc/doc_documento_ot.aspx?es=a&e=" & bus_equipo.ValorSeleccionado
                    hyp_mensaje.Visible = True
                    Exit Sub
                Else
                    ' When no open orders exist, the save button and message are reset, so a block
                    ' shown on an earlier attempt is cleared.
                    hyp_mensaje.Visible = False
                    imbGuardar.Visible = True
                    lbl_mensaje.Text = ""
                End If
            End If

            ' The constructor with only the user id produces an unsaved record; its id stays 0
            ' until insertion.
            objRegistro = New doc_documento_ot(samm_web.web.f_int_usuarioActual())

        Else
            ' Loads the existing record so that fields not present on the form keep their stored
            ' values.
            objRegistro = New doc_documento_ot(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual())
            ' The text is converted implicitly to a number, so non-numeric text raises a
            ' conversion error that this method does not catch.
            If txt_porcentajeCliente.Text <> "" Then
                objRegistro.a_dbl_porcentajeCliente = txt_porcentajeCliente.Text
            Else
                objRegistro.a_dbl_porcentajeCliente = 0

            End If

            If txt_porcentajeDistribuidor.Text <> "" Then
                objRegistro.a_dbl_porcentajeDistribuidor = txt_porcentajeDistribuidor.Text
            Else
                objRegistro.a_dbl_porcentajeDistribuidor = 0

            End If

            If txt_porcentajeFabricante.Text <> "" Then
                objRegistro.a_dbl_porcentajeFabricante = txt_porcentajeFabricante.Text
            Else
                objRegistro.a_dbl_porcentajeFabricante = 0

            End If

        End If

        ' The equipment id is captured before the form overwrites it, so the traceability step
        ' further down can tell whether the equipment changed.
        Dim equipoInicial As Integer = objRegistro.a_int_id_equipo

        objRegistro.a_str_documento_ot = txt_documento_ot.Text
        objRegistro.a_str_motivoServicio = txt_motivoServicio.Texto
        ' In Visual Basic a string compared with Nothing is treated as empty, so an unselected
        ' list leaves the stored value untouched.
        If rbl_enTaller.SelectedValue <> Nothing Then
            objRegistro.a_bol_enTaller = rbl_enTaller.SelectedValue
        End If
        objRegistro.a_dbl_porcentajeCliente = 100
        If txt_porcentajeDistribuidor.Text <> "" Then
            objRegistro.a_dbl_porcentajeDistribuidor = txt_porcentajeDistribuidor.Text
        Else
            objRegistro.a_dbl_porcentajeDistribuidor = 0

        End If

        If txt_porcentajeFabricante.Text <> "" Then
            objRegistro.a_dbl_porcentajeFabricante = txt_porcentajeFabricante.Text
        Else
            objRegistro.a_dbl_porcentajeFabricante = 0
        End If
        objRegistro.a_str_diagnosticoInicial = txt_diagnosticoInicial.Texto
        objRegistro.a_str_contacto = txt_contacto.Text
        objRegistro.a_str_cargo = txt_cargo.Text
        objRegistro.a_str_telefono = txt_telefono.Text
        objRegistro.a_str_fax = txt_fax.Text
        objRegistro.a_str_email = txt_email.Text
        objRegistro.a_str_direccionUbicacion = txt_direccionUbicacion.Texto
        ' The selector controls use -1 for no selection; in that case the record keeps whatever
        ' value it already had.
        If bus_zona.ValorSeleccionado <> -1 Then
            objRegistro.a_int_id_zona = bus_zona.ValorSeleccionado
        End If
        If txt_duracionEstimada.Text <> "" Then
            objRegistro.a_dbl_duracionEstimada = txt_duracionEstimada.Text
        Else
            objRegistro.a_dbl_duracionEstimada = 0
        End If

        ' Dates are copied only when the picker has text, so clearing a picker does not erase a
        ' stored date.
        If fec_fechaGarantia_ff.Texto <> "" Then
            objRegistro.a_dat_fechaGarantia_ff = fec_fechaGarantia_ff.FechaSeleccionada
        End If

        If fec_fechaCompromiso_fh.Texto <> "" Then
            objRegistro.a_dat_fechaCompromiso_fh = fec_fechaCompromiso_fh.FechaSeleccionada
        End If

        objRegistro.a_str_reclamacionFabrica = txt_reclamacionFabrica.Text
        If rbl_segunTempario.SelectedValue <> Nothing Then
            objRegistro.a_bol_segunTempario = rbl_segunTempario.SelectedValue
        End If
        If rbl_distribuyeCentros.SelectedValue <> Nothing Then
            objRegistro.a_bol_distribuyeCentros = rbl_distribuyeCentros.SelectedValue
        End If

        If bus_tipoServicio.ValorSeleccionado <> -1 Then
            objRegistro.a_int_id_tipoServicio = bus_tipoServicio.ValorSeleccionado
        End If
        ' The equipment id must be set before it is loaded further down, because the order code is
        ' built from that equipment.
        If bus_equipo.ValorSeleccionado <> -1 Then
            objRegistro.a_int_id_equipo = bus_equipo.ValorSeleccionado
        End If
        If bus_usuario_coordinador.ValorSeleccionado <> -1 Then
            objRegistro.a_int_id_usuario_coordinador = bus_usuario_coordinador.ValorSeleccionado
        End If
        If bus_motivoCancelacion.ValorSeleccionado <> -1 Then
            objRegistro.a_int_id_motivoCancelacion = bus_motivoCancelacion.ValorSeleccionado
        End If
        If bus_sucursal.ValorSeleccionado <> -1 Then
            objRegistro.a_int_id_sucursal = bus_sucursal.ValorSeleccionado
        End If

        If bus_sistema.ValorSeleccionado <> -1 Then
            objRegistro.a_int_id_sistema = bus_sistema.ValorSeleccionado
        End If


        If bus_departamentoSolicitud.ValorSeleccionado <> -1 Then
            objRegistro.a_int_id_departamentoSolicitud = bus_departamentoSolicitud.ValorSeleccionado
        End If

        If bus_contrato.ValorSeleccionado <> -1 Then
            objRegistro.a_int_id_contrato = bus_contrato.ValorSeleccionado
        End If


        If busUsuarioAsignado.ValorSeleccionado <> -1 Then
            objRegistro.a_int_id_usuario_asignado = busUsuarioAsignado.ValorSeleccionado
        End If



        'A nivel de documento
        objRegistro.a_int_id_moneda = 1

        ' The document is loaded before any save, so for an edit it still holds the stored state
        ' that s_almacenarCMM compares against after the update.
        Dim objDocumentoInicial = New doc_documento(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual())

        objRegistro.a_str_documento_codigo = txt_documento_codigo.Text

        If txt_documento_numero.Text <> "" Then
            objRegistro.a_int_documento_numero = txt_documento_numero.Text
        End If

        ' The prefix always comes from the subtype currently selected, even when the document
        ' number is kept.
        objRegistro.a_str_prefijo = (New doc_subtipoDocumento(bus_subtipoDocumento.ValorSeleccionado)).a_str_prefijo

        If fec_fecha_fh.Texto <> "" Then
            ' A new record may not have a date later than now; existing records skip this check. A
            ' future date on a new order shows the invalid-date message and stops before anything
            ' is saved.
            If fec_fecha_fh.FechaSeleccionada <= Now Or objRegistro.a_int_id <> 0 Then
                objRegistro.a_dat_fecha_fh = fec_fecha_fh.FechaSeleccionada
                lbl_mensaje.Text = ""
            Else
                lbl_mensaje.Text = website.Resources.res_mensajes.fechaInvalida
                Exit Sub
            End If
        End If
        If fec_fechaSugerida_fh.Texto <> "" Then
            objRegistro.a_dat_fechaSugerida_fh = fec_fechaSugerida_fh.FechaSeleccionada
        End If
        If fec_fechaCierre_ff.Texto <> "" Then
            objRegistro.a_dat_fechaCierre_ff = fec_fechaCierre_ff.FechaSeleccionada
        End If
        If fec_fechaLimite_fh.Texto <> "" Then
            objRegistro.a_dat_fechaLimite_fh = fec_fechaLimite_fh.FechaSeleccionada
        End If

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

        ' Loaded after the form's equipment id has been applied, so the serial and name match the
        ' selection.
        Dim objEquipo As New equ_equipo(objRegistro.a_int_id_equipo)

        ' The order code typed at the top is replaced by one built from the equipment serial and
        ' name plus the displayed branch and client texts.
        objRegistro.a_str_documento_ot = OT.f_str_CMMOT(objEquipo.a_str_equipo_serial, objEquipo.a_str_equipo, bus_sucursal.TextoSeleccionado, bus_tercero_cliente.TextoSeleccionado)

        If a_int_idRegistroSeleccionado = 0 Then

            Try
                ' The initial state depends on the subtype and company; if no initial state can be
                ' resolved the exception is shown in an error popup and the save ends.
                objRegistro.a_int_id_estadoTipoDocumento = Documento.f_int_estadoInicial(objRegistro.a_int_id_subtipoDocumento, samm_web.web.f_str_empresaActual("doc_estadotipodocumento"))
            Catch ex As Exception
                Dim control = DirectCast(Page, samm_web.FormularioASPX).popup
                control.a_bol_mostrarSAMM = False
                control.a_str_titulo = "Fallo"
                control.a_str_control = "doc/pop_manejoError.ascx"
                control.a_str_parametro = ex.Message
                control.a_bol_visible = True
                Exit Sub
            End Try


            ' New records always take the contract from m_int_idContrato, replacing any contract
            ' chosen in the selector.
            objRegistro.a_int_id_contrato = m_int_idContrato

            'Asociación de documento
            If Request.QueryString("src") <> "" Then
                ' A src query parameter links the new order to the document it is created from.
                objRegistro.a_int_id_documento = Request.QueryString("src")
            End If

            'VALIDACION DE REGLAS FLUJO DOCUMENTO
            Dim objDocumento = New capadatos.samm_datos.doc_documento(objRegistro.a_int_id_documento, samm_web.web.f_int_usuarioActual())
            ' Checks whether the flow rules allow creating this subtype from the source document's
            ' subtype and state; -1 means the flow is not allowed and yields the flow error.
            Dim result = Documento.f_int_validaReplicarItemsEnFlujoDocumento(objDocumento.a_int_id_subtipoDocumento, objDocumento.a_int_id_estadoTipoDocumento, objRegistro.a_int_id_subtipoDocumento, samm_web.web.f_str_empresaActual("doc_flujoDocumento"))

            If result <> -1 Then

                Dim tieneAtributos As Boolean = samm_logica.Documento.f_bol_documentoConAtributosObligatorios(objRegistro.a_int_id_subtipoDocumento, samm_web.web.f_str_empresaActual())

                ' When the subtype has mandatory attributes, the record is not inserted yet: the
                ' equipment-data tab is activated and the record is serialised to the temp folder
                ' for completion there.
                If tieneAtributos Then

                    Dim tabs = DirectCast(Page.Master.FindControl("cph_general").FindControl("Tabs"), samm_controles.tabs)

                    tabs.a_str_tabActivo = "inc_datosEquipo"
                    Me.a_str_argumento = "inc_datosEquipo"
                    Me.a_bln_atributoObligatorio = True

                    ' The file name is the part of the URL from "doc_" up to ".aspx" plus "_" and
                    ' the user id; for "/forms/doc/doc_documento_ot.aspx?x=1" and user 7 it is
                    ' "doc_documento_ot_7".
                    str_error = (New Serializador).f_str_serializar(System.Web.HttpContext.Current.Server.MapPath("../../archivos/temp/"), Request.RawUrl.Substring(Request.RawUrl.IndexOf("doc_"), Request.RawUrl.IndexOf(".aspx") - Request.RawUrl.IndexOf("doc_")) & "_" & samm_web.web.f_int_usuarioActual(), objRegistro)

                Else
                    ' Clearing the argument keeps the attribute tab from being treated as pending
                    ' when a normal insert is done.
                    Me.a_str_argumento = ""
                    'Procesos
                    str_error = objRegistro.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual(), Nothing)
                End If


            Else
                ' The flow error is stored as the result, so none of the follow-up steps run.
                str_error = website.Resources.res_mensajes.errorFlujoDocumento
            End If


        Else

            ' The update result is passed to s_almacenarCMM together with the document as loaded
            ' before the save.
            str_error = objRegistro.f_strActualizar(Nothing)

            s_almacenarCMM(objDocumentoInicial, str_error)

        End If

        'Taxonomia
        If str_error = "" And tr_taxonomia.Visible = True Then
            ' Taxonomy is saved only when its row is visible on the form, using the record id as
            ' it stands after the save.
            str_error = (New Taxonomia).f_str_guardarTaxonomia(tax_taxonomia.a_str_idRegistroSeleccionadoTaxonomia, "doc_documento.ot", objRegistro.a_int_id, samm_web.web.f_int_usuarioActual(), samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual())
        End If

        ' Traceability is written only for a record that has an id and only when the equipment
        ' differs from the one captured at the start.
        If equipoInicial <> objRegistro.a_int_id_equipo And str_error = "" And objRegistro.a_int_id <> 0 Then
            str_error = samm_logica.Equipo.f_str_actualizarTrazabilidadDocumento(objRegistro.a_int_id, objRegistro.a_int_id_equipo, objRegistro.a_int_id_sucursal, samm_web.web.f_str_empresaActual("equ_trazabilidad"), samm_web.web.f_str_licencia(True), samm_web.web.f_int_usuarioActual())
        End If

        ' A non-empty contact selection replaces the document's contacts with the ids parsed from
        ' the selector value.
        If str_error = "" And busContactos.ValorSeleccionado <> "" Then
            str_error = New doc_documento_contacto(samm_web.web.f_int_usuarioActual()).f_str_actualizarXdocumento(Miscelanea.f_intV_crearLista(busContactos.ValorSeleccionado), objRegistro.a_int_id, samm_web.web.f_str_empresaActual("doc_documento"), samm_web.web.f_str_licencia(True))
        End If

        ' An empty contact selection disables the document's contacts.
        If str_error = "" And busContactos.ValorSeleccionado = "" Then
            str_error = New Documento().f_str_InhabilitarContacto(objRegistro.a_int_id, samm_web.web.f_int_usuarioActual(), samm_web.web.f_str_empresaActual(), samm_web.web.f_str_licencia(True))
        End If

        'Manejo de mensajes
        If str_error <> "" Then
            ' Any error from the preceding steps is shown after the generic save-error text, and
            ' the form stays in its current mode.
            lbl_mensaje.Text = website.Resources.res_mensajes.errorGuardar & ": " & str_error
            Exit Sub
        End If

        ' The ids differ only after an insert has assigned a new id; plain updates keep the same
        ' id and skip this block.
        If a_int_idRegistroSeleccionado <> objRegistro.a_int_id Then

            ' The page's post-creation actions receive the id being duplicated, the new id and the
            ' number text box, and their returned text becomes the message.
            lbl_mensaje.Text = DirectCast(Page, samm_web.FormularioDocumento).s_accionesAlCrearDocumento(a_int_idRegistroDuplicar, objRegistro.a_int_id, txt_documento_numero)

            ' Storing the new id makes the next save on this control take the update path instead
            ' of creating another record.
            a_int_idRegistroSeleccionado = objRegistro.a_int_id

            s_cambiarEstadoControles()

        End If

    End Sub


#End Region

End Class
End Namespace
