' Fills the quotation form control either from a stored record or from a per-user temporary file.
' A positive id loads the quotation and its parent document with that same id. It then asks
' Aplicacion whether the record is still editable, and this decides the mode for each search
' control. Editable records get the stored IDs selected, and read-only records get only their
' auxiliary description text. Any other id looks for a serialized draft whose name comes from the
' request URL and the current user, and binds every control from it. The equipment filter for a
' new record is then rebuilt from the chosen branch.
Imports capadatos.samm_datos
Imports System.IO
Imports System.Web.UI
Imports samm_logica
Imports website.samm_web

Namespace samm_componentes
Partial Public Class controles_seg_doc_documento_cotizacion
    Inherits samm_web.formularioASCX

#Region "formulario"

    ''' <summary>
    ''' Loads record p_int_idRegistro into the controls; zero or a negative id means a new record,
    ''' possibly resumed from a temporary draft file.
    ''' </summary>
    Sub s_enlazar(ByVal p_int_idRegistro As Integer)

        If p_int_idRegistro > 0 Then

            ' The client is read from whatever the client search control holds on entry, before
            ' the editable branch below replaces that selection with the quotation's stored
            ' client.
            Dim l_ter_tercero_cliente As New ter_tercero(bus_tercero_cliente.ValorSeleccionado)

            Dim m_doc_documento_cotizacion As New doc_documento_cotizacion(p_int_idRegistro, web.f_int_usuarioActual)

            'valida el estado de tercero, habilitado o bloqueado, bloqueado no puede seguir la trazabilidad.
            If (l_ter_tercero_cliente.a_int_id_estadoTercero > 1) Then
                Dim l_ter_estadoTercero As New ter_estadoTercero(l_ter_tercero_cliente.a_int_id_estadoTercero, -1)
                lbl_clienteBloqueado.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "clienteBloqueado") & l_ter_estadoTercero.a_str_estadoTercero
                lbl_clienteBloqueado.Visible = True
            Else
                lbl_clienteBloqueado.Visible = False
            End If

            ' Keeps the id for later handlers; because the id here is positive, the form-state
            ' check further down always takes its edit-permission branch.
            a_int_idRegistroSeleccionado = p_int_idRegistro

            a_str_uid = m_doc_documento_cotizacion.f_str_getUid

            ' Editability is looked up from the record's uid under the key
            ' "doc_documento.cotizacion"; the result drives every edit-or-display choice below.
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "doc_documento.cotizacion")

            'editable solo los que esten en estado nuevo, en otro estado no puede modificar o eliminar
            If Not m_bol_registroEditable Then
                ' Called only for read-only records, which is the same case in which the *_aux
                ' description properties are shown below instead of selected IDs.
                m_doc_documento_cotizacion.f_str_enlazarAuxiliares()
            End If

            txt_documento_cotizacion.Text = m_doc_documento_cotizacion.a_str_documento_cotizacion
            txt_version.Text = m_doc_documento_cotizacion.a_int_version
            txt_validez.Text = m_doc_documento_cotizacion.a_int_validez
            txt_contacto.Text = m_doc_documento_cotizacion.a_str_contacto
            txt_cargo.Text = m_doc_documento_cotizacion.a_str_cargo
            txt_email.Text = m_doc_documento_cotizacion.a_str_email
            txt_telefono.Text = m_doc_documento_cotizacion.a_str_telefono

            txt_encabezado.Texto = m_doc_documento_cotizacion.a_str_encabezado
            txt_condiciones.Texto = m_doc_documento_cotizacion.a_str_condiciones
            txt_notas.Texto = m_doc_documento_cotizacion.a_str_notas

            If m_doc_documento_cotizacion.a_bol_esAIU = True Then
                rbl_esAIU.SelectedValue = "1"
            Else
                rbl_esAIU.SelectedValue = "0"
            End If
            ' Runs after the radio value is set so that it acts on the loaded AIU choice rather
            ' than the previous one.
            rbl_esAIUSeleccionar()

            ' "{0:F}" uses the current culture's default decimal count, so 12.5 becomes "12.50" in
            ' a culture with two decimals and a dot separator.
            txt_procentajeA.Text = String.Format("{0:F}", m_doc_documento_cotizacion.a_dbl_procentajeA)
            txt_procentajeI.Text = String.Format("{0:F}", m_doc_documento_cotizacion.a_dbl_procentajeI)
            txt_procentajeU.Text = String.Format("{0:F}", m_doc_documento_cotizacion.a_dbl_procentajeU)
            txt_valorA.Text = String.Format("{0:F}", m_doc_documento_cotizacion.a_dbl_valorA)
            txt_valorI.Text = String.Format("{0:F}", m_doc_documento_cotizacion.a_dbl_valorI)
            txt_valorU.Text = String.Format("{0:F}", m_doc_documento_cotizacion.a_dbl_valorU)

            ' Each search control follows one pattern: when editable it is cleared, given the
            ' stored id and emptied of text, and when read-only it only shows the stored
            ' description.
            If m_bol_registroEditable Then
                bus_tercero_cliente.s_limpiar()
                bus_tercero_cliente.ValorSeleccionado = m_doc_documento_cotizacion.a_int_id_tercero_cliente
                bus_tercero_cliente.a_str_texto = ""

                ' The False argument is passed on as the control is refreshed for the stored
                ' client selection.
                s_bus_tercero(False)
            Else
                bus_tercero_cliente.a_str_texto = m_doc_documento_cotizacion.a_str_tercero_cliente_aux
            End If

            If m_bol_registroEditable Then
                bus_sucursal.s_limpiar()
                bus_sucursal.ValorSeleccionado = m_doc_documento_cotizacion.a_int_id_sucursal
                bus_sucursal.a_str_texto = ""

                s_bus_sucursal(False)
            Else
                bus_sucursal.a_str_texto = m_doc_documento_cotizacion.a_str_sucursal_aux
            End If

            If m_bol_registroEditable Then
                bus_usuarioAsignado.ValorSeleccionado = m_doc_documento_cotizacion.a_int_id_usuario_asignado
                bus_usuarioAsignado.a_str_texto = ""
            Else
                bus_usuarioAsignado.a_str_texto = m_doc_documento_cotizacion.a_str_usuario_asignado_aux
            End If

            ' The branch is loaded from the quotation's stored branch id, not from the branch
            ' search control, so the blocked label reflects the saved record.
            Dim ll_ter_sucursal_clin As New ter_sucursal(m_doc_documento_cotizacion.a_int_id_sucursal, web.f_int_usuarioActual)

            'valida el estado de sucursal, habilitado o bloqueado, bloqueado no puede seguir la trazabilidad.
            If (ll_ter_sucursal_clin.a_int_id_estadoTercero > 1) Then
                Dim l_ter_estadoTercero As New ter_estadoTercero(ll_ter_sucursal_clin.a_int_id_estadoTercero, -1)
                lbl_sucursalBloqueado.Visible = True
                lbl_sucursalBloqueado.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "sucursalBloqueado") & l_ter_estadoTercero.a_str_estadoTercero
            Else
                lbl_sucursalBloqueado.Visible = False
            End If

            If m_bol_registroEditable Then
                bus_equipo.s_limpiar()
                bus_equipo.ValorSeleccionado = m_doc_documento_cotizacion.a_int_id_equipo
                bus_equipo.a_str_texto = ""

                s_bus_equipo(False)
            Else
                bus_equipo.a_str_texto = m_doc_documento_cotizacion.a_str_equipo_aux
            End If

            If m_bol_registroEditable Then
                bus_usuario_asesor.s_limpiar()
                bus_usuario_asesor.ValorSeleccionado = m_doc_documento_cotizacion.a_int_id_usuario_asesor
                bus_usuario_asesor.a_str_texto = ""
            Else
                bus_usuario_asesor.a_str_texto = m_doc_documento_cotizacion.a_str_usuario_asesor_aux
            End If

            ' The parent document is loaded with the same id as the quotation, and the planned
            ' totals and exchange rate come from it.
            Dim m_doc_documento As New doc_documento(p_int_idRegistro, web.f_int_usuarioActual)

            txt_documento_codigo.Text = m_doc_documento_cotizacion.a_str_documento_codigo
            ' Only the subtotal goes through the currency formatter, using the current thread
            ' culture's currency decimal digits; the other totals stay as plain "{0:F}" text.
            txt_subtotal.Text = f_str_AgregarformatoMoneda(String.Format("{0:F}", m_doc_documento.a_dbl_subtotalPlaneado), System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.CurrencyDecimalDigits)
            txt_descuento.Text = String.Format("{0:F}", m_doc_documento.a_dbl_descuentoPlaneado)
            txt_iva.Text = String.Format("{0:F}", m_doc_documento.a_dbl_ivaPlaneado)
            txt_total.Text = String.Format("{0:F}", m_doc_documento.a_dbl_totalPlaneado)
            txt_costo.Text = String.Format("{0:F}", m_doc_documento.a_dbl_costoPlaneado)
            txt_rentabilidad.Text = String.Format("{0:F}", m_doc_documento.a_dbl_rentabilidad)
            ' The same exchange rate fills two boxes, txt_trm and txt_cot_trm.
            txt_trm.Text = String.Format("{0:F}", m_doc_documento.a_dbl_trm)
            txt_cot_trm.Text = String.Format("{0:F}", m_doc_documento.a_dbl_trm)

            fec_fecha_fh.FechaSeleccionada = m_doc_documento_cotizacion.a_dat_fecha_fh
            fec_fechaSugerida_fh.FechaSeleccionada = m_doc_documento_cotizacion.a_dat_fechaSugerida_fh
            fec_fechaCierre_ff.FechaSeleccionada = m_doc_documento_cotizacion.a_dat_fechaCierre_ff
            fec_fechaLimite_fh.FechaSeleccionada = m_doc_documento_cotizacion.a_dat_fechaLimite_fh

            If m_bol_registroEditable Then
                bus_subtipoDocumento.ValorSeleccionado = m_doc_documento_cotizacion.a_int_id_subtipoDocumento
                ' The hosting page must be a FormularioDocumento, or the cast throws
                ' InvalidCastException; the subtype is selected first so the prefix is set from
                ' it.
                CType(Page, FormularioDocumento).s_setPrefijo(bus_subtipoDocumento, txt_prefijo, True, True)
                bus_subtipoDocumento.a_str_texto = ""
            Else
                bus_subtipoDocumento.a_str_texto = m_doc_documento_cotizacion.a_str_subtipoDocumento_aux
            End If

            If m_bol_registroEditable Then
                bus_documento.ValorSeleccionado = m_doc_documento_cotizacion.a_int_id_documento
                bus_documento.a_str_texto = ""
            Else
                bus_documento.a_str_texto = m_doc_documento_cotizacion.a_str_documento_aux
            End If

            If m_bol_registroEditable Then
                bus_tercero_proveedor.s_limpiar()
                bus_tercero_proveedor.ValorSeleccionado = m_doc_documento_cotizacion.a_int_id_tercero_proveedor
                bus_tercero_proveedor.a_str_texto = ""
            Else
                bus_tercero_proveedor.a_str_texto = m_doc_documento_cotizacion.a_str_tercero_proveedor_aux
            End If

            If m_bol_registroEditable Then
                bus_prioridadDocumento.s_limpiar()
                bus_prioridadDocumento.ValorSeleccionado = m_doc_documento_cotizacion.a_int_id_prioridadDocumento
                bus_prioridadDocumento.a_str_texto = ""
            Else
                bus_prioridadDocumento.a_str_texto = m_doc_documento_cotizacion.a_str_prioridadDocumento_aux
            End If

            If m_bol_registroEditable Then
                bus_moneda.s_limpiar()
                bus_moneda.ValorSeleccionado = m_doc_documento_cotizacion.a_int_id_moneda
                bus_moneda.a_str_texto = ""
            Else
                bus_moneda.a_str_texto = m_doc_documento_cotizacion.a_str_moneda_aux
            End If

            If m_bol_registroEditable Then
                bus_estadoTipoDocumento.s_limpiar()
                bus_estadoTipoDocumento.ValorSeleccionado = m_doc_documento_cotizacion.a_int_id_estadoTipoDocumento
                bus_estadoTipoDocumento.a_str_texto = ""
            Else
                bus_estadoTipoDocumento.a_str_texto = m_doc_documento_cotizacion.a_str_estadoTipoDocumento_aux
            End If

            If m_bol_registroEditable Then
                bus_motivoestado.s_limpiar()
                bus_motivoestado.ValorSeleccionado = m_doc_documento_cotizacion.a_int_id_motivoestado
                bus_motivoestado.a_str_texto = ""
            Else
                bus_motivoestado.a_str_texto = m_doc_documento_cotizacion.a_str_motivoestado_aux
            End If

            'traer contactos relacionados con el documento
            busContactos.ValorSeleccionado = samm_logica.Miscelanea.f_str_campoToComas(doc_documento_contacto.f_dttdoc_documento_contactos("active=1 and id_documento=" & m_doc_documento.a_int_id, "", "id_contacto", web.f_str_empresaActual("doc_documento")), "id_contacto", ",")

            ' The form enters edit mode only for editable records whose user may edit; everything
            ' else is shown in display mode.
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.modificando
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.modificando
                Else
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.visualizando
                End If
            Else
                a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.visualizando


            End If

            ' The number and stored prefix are written after s_setPrefijo has run, so the saved
            ' prefix is the one left in txt_prefijo.
            txt_documento_numero.Text = m_doc_documento_cotizacion.a_int_documento_numero
            txt_prefijo.Text = m_doc_documento_cotizacion.a_str_prefijo

            ' Calls the client-side TRMmostrar with the currency id once the page loads, for
            ' example "TRMmostrar(2);" for currency 2; the fixed key means repeated registrations
            ' in one request emit it once.
            ScriptManager.RegisterStartupScript(Me, Page.GetType, "TRMmostrar", "TRMmostrar(" & m_doc_documento_cotizacion.a_int_id_moneda & ");", True)

        Else
            ' Takes the URL text from "doc_" up to ".aspx", so "/x/doc_cotizacion.aspx?id=0" gives
            ' "doc_cotizacion"; if "doc_" is absent, IndexOf returns -1 and Substring throws
            ' ArgumentOutOfRangeException.
            Dim l_str_nombreTemp As String = Request.RawUrl.Substring(Request.RawUrl.IndexOf("doc_"), Request.RawUrl.IndexOf(".aspx") - Request.RawUrl.IndexOf("doc_"))
            ' The draft path joins the page name, an underscore and the user id, for example
            ' "doc_cotizacion_15.dat" for user 15, inside the temp folder mapped relative to the
            ' current request.
            Dim l_str_paht As String = System.Web.HttpContext.Current.Server.MapPath("../../archivos/temp/") & l_str_nombreTemp & "_" & web.f_int_usuarioActual & ".dat"

            ' The name is checked for invalid file-name characters before the file lookup; if no
            ' draft exists, the controls are left as they are and only the equipment filter below
            ' runs.
            If l_str_nombreTemp.IndexOfAny(Path.GetInvalidFileNameChars()) = -1 AndAlso File.Exists(l_str_paht) Then
                Dim l_ser_serializador As New samm_logica.Serializador

                ' The same file is read twice, typed once as the quotation and once as the
                ' document; the fields come from the first and the totals from the second.
                Dim l_esa_estado_accion_alarma As doc_documento_cotizacion = l_ser_serializador.f_bol_desSerializar(l_str_paht)
                Dim l_doc_documento As doc_documento = l_ser_serializador.f_bol_desSerializar(l_str_paht)

                a_str_uid = l_esa_estado_accion_alarma.f_str_getUid

                ' The editability flag is refreshed for later handlers, but this branch binds
                ' every search control regardless of it.
                m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "doc_documento.cotizacion")

                txt_documento_cotizacion.Text = l_esa_estado_accion_alarma.a_str_documento_cotizacion

                txt_version.Text = l_esa_estado_accion_alarma.a_int_version
                txt_validez.Text = l_esa_estado_accion_alarma.a_int_validez
                txt_contacto.Text = l_esa_estado_accion_alarma.a_str_contacto
                txt_cargo.Text = l_esa_estado_accion_alarma.a_str_cargo
                txt_email.Text = l_esa_estado_accion_alarma.a_str_email
                txt_telefono.Text = l_esa_estado_accion_alarma.a_str_telefono

                txt_encabezado.Texto = l_esa_estado_accion_alarma.a_str_encabezado
                txt_condiciones.Texto = l_esa_estado_accion_alarma.a_str_condiciones
                txt_notas.Texto = l_esa_estado_accion_alarma.a_str_notas

                If l_esa_estado_accion_alarma.a_bol_esAIU Then
                    rbl_esAIU.SelectedValue = "1"
                Else
                    rbl_esAIU.SelectedValue = "0"
                End If
                rbl_esAIUSeleccionar()

                txt_procentajeA.Text = String.Format("{0:F}", l_esa_estado_accion_alarma.a_dbl_procentajeA)
                txt_procentajeI.Text = String.Format("{0:F}", l_esa_estado_accion_alarma.a_dbl_procentajeI)
                txt_procentajeU.Text = String.Format("{0:F}", l_esa_estado_accion_alarma.a_dbl_procentajeU)
                txt_valorA.Text = String.Format("{0:F}", l_esa_estado_accion_alarma.a_dbl_valorA)
                txt_valorI.Text = String.Format("{0:F}", l_esa_estado_accion_alarma.a_dbl_valorI)
                txt_valorU.Text = String.Format("{0:F}", l_esa_estado_accion_alarma.a_dbl_valorU)

                ' Unlike the stored-record path, each search control here is cleared, given its id
                ' and then bound with s_enlazar, so it shows the entry for that id.
                bus_tercero_cliente.s_limpiar()
                bus_tercero_cliente.ValorSeleccionado = l_esa_estado_accion_alarma.a_int_id_tercero_cliente
                bus_tercero_cliente.s_enlazar()

                bus_sucursal.s_limpiar()
                bus_sucursal.ValorSeleccionado = l_esa_estado_accion_alarma.a_int_id_sucursal
                bus_sucursal.s_enlazar()

                ' The branch status check repeats the stored-record rule, using the branch id from
                ' the draft.
                Dim ll_ter_sucursal_clin As New ter_sucursal(l_esa_estado_accion_alarma.a_int_id_sucursal, web.f_int_usuarioActual)

                'valida el estado de sucursal, habilitado o bloqueado, bloqueado no puede seguir la trazabilidad.
                If (ll_ter_sucursal_clin.a_int_id_estadoTercero > 1) Then
                    Dim l_ter_estadoTercero As New ter_estadoTercero(ll_ter_sucursal_clin.a_int_id_estadoTercero, -1)
                    lbl_sucursalBloqueado.Visible = True
                    lbl_sucursalBloqueado.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "sucursalBloqueado") & l_ter_estadoTercero.a_str_estadoTercero
                Else
                    lbl_sucursalBloqueado.Visible = False
                End If

                bus_equipo.s_limpiar()
                bus_equipo.ValorSeleccionado = l_esa_estado_accion_alarma.a_int_id_equipo
                bus_equipo.s_enlazar()

                bus_usuario_asesor.s_limpiar()
                bus_usuario_asesor.ValorSeleccionado = l_esa_estado_accion_alarma.a_int_id_usuario_asesor
                bus_usuario_asesor.s_enlazar()

                txt_documento_codigo.Text = l_esa_estado_accion_alarma.a_str_documento_codigo
                txt_documento_numero.Text = l_esa_estado_accion_alarma.a_int_documento_numero
                ' The prefix is restored from the draft before s_setPrefijo runs below, which is
                ' the reverse of the order in the stored-record path.
                txt_prefijo.Text = l_esa_estado_accion_alarma.a_str_prefijo

                ' The draft's totals are all formatted with plain "{0:F}", including the subtotal.
                txt_subtotal.Text = String.Format("{0:F}", l_doc_documento.a_dbl_subtotalPlaneado)
                txt_descuento.Text = String.Format("{0:F}", l_doc_documento.a_dbl_descuentoPlaneado)
                txt_iva.Text = String.Format("{0:F}", l_doc_documento.a_dbl_ivaPlaneado)
                txt_total.Text = String.Format("{0:F}", l_doc_documento.a_dbl_totalPlaneado)
                txt_costo.Text = String.Format("{0:F}", l_doc_documento.a_dbl_costoPlaneado)
                txt_rentabilidad.Text = String.Format("{0:F}", l_doc_documento.a_dbl_rentabilidad)
                txt_trm.Text = String.Format("{0:F}", l_doc_documento.a_dbl_trm)
                txt_cot_trm.Text = String.Format("{0:F}", l_doc_documento.a_dbl_trm)

                fec_fecha_fh.FechaSeleccionada = l_esa_estado_accion_alarma.a_dat_fecha_fh
                fec_fechaSugerida_fh.FechaSeleccionada = l_esa_estado_accion_alarma.a_dat_fechaSugerida_fh
                fec_fechaCierre_ff.FechaSeleccionada = l_esa_estado_accion_alarma.a_dat_fechaCierre_ff
                fec_fechaLimite_fh.FechaSeleccionada = l_esa_estado_accion_alarma.a_dat_fechaLimite_fh

                ' The subtype is selected before s_setPrefijo, which needs the selection, and the
                ' control is bound afterwards.
                bus_subtipoDocumento.ValorSeleccionado = l_esa_estado_accion_alarma.a_int_id_subtipoDocumento
                CType(Page, FormularioDocumento).s_setPrefijo(bus_subtipoDocumento, txt_prefijo, True, True)
                bus_subtipoDocumento.s_enlazar()

                bus_documento.s_limpiar()
                bus_documento.ValorSeleccionado = l_esa_estado_accion_alarma.a_int_id_documento
                bus_documento.s_enlazar()

                bus_tercero_proveedor.s_limpiar()
                bus_tercero_proveedor.ValorSeleccionado = l_esa_estado_accion_alarma.a_int_id_tercero_proveedor
                bus_tercero_proveedor.s_enlazar()

                bus_prioridadDocumento.s_limpiar()
                bus_prioridadDocumento.ValorSeleccionado = l_esa_estado_accion_alarma.a_int_id_prioridadDocumento
                bus_prioridadDocumento.s_enlazar()

                bus_moneda.s_limpiar()
                bus_moneda.ValorSeleccionado = l_esa_estado_accion_alarma.a_int_id_moneda
                bus_moneda.s_enlazar()

                bus_estadoTipoDocumento.s_limpiar()
                bus_estadoTipoDocumento.ValorSeleccionado = l_esa_estado_accion_alarma.a_int_id_estadoTipoDocumento
                bus_estadoTipoDocumento.s_enlazar()

                bus_motivoestado.s_limpiar()
                bus_motivoestado.ValorSeleccionado = l_esa_estado_accion_alarma.a_int_id_motivoestado
                bus_motivoestado.s_enlazar()

                busContactos.s_limpiar()
                ' Contacts are joined into a comma-separated list of id_contacto values from
                ' active rows of the draft document's id, for example "4,9,12".
                busContactos.ValorSeleccionado = samm_logica.Miscelanea.f_str_campoToComas(doc_documento_contacto.f_dttdoc_documento_contactos("active=1 and id_documento=" & l_doc_documento.a_int_id, "", "id_contacto", web.f_str_empresaActual("doc_documento")), "id_contacto", ",")
                busContactos.s_enlazar()

            End If

            ' Runs for every new record, whether or not a draft was found, and limits equipment to
            ' the selected branch before rebinding.
            bus_equipo.a_str_filtros = f_str_filtroSucursal("id_sucursal")
            bus_equipo.s_enlazar()

        End If

    End Sub

#End Region

End Class
End Namespace
