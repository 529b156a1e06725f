' Saves a quotation document from the web form by copying text boxes, selectors and date pickers
' into a quotation data object, then inserting it when no record is selected or updating it
' otherwise. A selector value of -1 means nothing was chosen, so that field keeps its loaded
' value. After a successful save, the equipment traceability and the contact list are updated as
' well. For a new record, the version, prefix and number come from either a parent document or the
' subtype. When mandatory attributes are required, the insert is replaced by serializing the
' object to a temporary file.
Imports System.Web
Imports website.samm_web

Namespace samm_componentes
Partial Public Class controles_seg_doc_documento_cotizacion
    Inherits website.samm_web.formularioASCX


#Region "guardar"

    Public Sub s_guardarFormulario()
        ' The data object is loaded with the selected id; an id of 0 is handled further down as a
        ' new record.
        Dim l_bus_documento_cotizacion As New capadatos.samm_datos.doc_documento_cotizacion(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        ' The equipment id is read before the form overwrites it, so the check after saving can
        ' tell whether the equipment changed.
        Dim l_int_equipoViejo As Integer = l_bus_documento_cotizacion.a_int_id_equipo
        'datos cotizacion
        Dim l_str_error As String = ""

        l_bus_documento_cotizacion.a_str_documento_cotizacion = txt_documento_cotizacion.Text
        ' An empty version box keeps the loaded version, whereas an empty validity box sets 0;
        ' CInt throws on non-numeric text.
        If txt_version.Text <> "" Then l_bus_documento_cotizacion.a_int_version = CInt(txt_version.Text)

        If txt_validez.Text <> "" Then l_bus_documento_cotizacion.a_int_validez = CInt(txt_validez.Text) Else l_bus_documento_cotizacion.a_int_validez = 0
        l_bus_documento_cotizacion.a_str_contacto = txt_contacto.Text
        l_bus_documento_cotizacion.a_str_cargo = txt_cargo.Text
        l_bus_documento_cotizacion.a_str_email = txt_email.Text
        l_bus_documento_cotizacion.a_str_encabezado = txt_encabezado.Texto
        l_bus_documento_cotizacion.a_str_condiciones = txt_condiciones.Texto
        l_bus_documento_cotizacion.a_str_notas = txt_notas.Texto
        l_bus_documento_cotizacion.a_str_telefono = txt_telefono.Text
        ' As with every bus_ selector here, -1 leaves the stored value untouched instead of
        ' clearing it.
        If bus_usuarioAsignado.ValorSeleccionado <> -1 Then l_bus_documento_cotizacion.a_int_id_usuario_asignado = bus_usuarioAsignado.ValorSeleccionado

        ' The AIU flag changes only when an option is selected.
        If rbl_esAIU.SelectedValue <> Nothing Then l_bus_documento_cotizacion.a_bol_esAIU = CBool(rbl_esAIU.SelectedValue)
        ' For the AIU percentages and values, an empty box stores 0, so clearing a box clears the
        ' saved amount; CDbl parses using the current culture.
        If txt_procentajeA.Text <> "" Then l_bus_documento_cotizacion.a_dbl_procentajeA = CDbl(txt_procentajeA.Text) Else l_bus_documento_cotizacion.a_dbl_procentajeA = 0
        If txt_procentajeI.Text <> "" Then l_bus_documento_cotizacion.a_dbl_procentajeI = CDbl(txt_procentajeI.Text) Else l_bus_documento_cotizacion.a_dbl_procentajeI = 0
        If txt_procentajeU.Text <> "" Then l_bus_documento_cotizacion.a_dbl_procentajeU = CDbl(txt_procentajeU.Text) Else l_bus_documento_cotizacion.a_dbl_procentajeU = 0
        If txt_valorA.Text <> "" Then l_bus_documento_cotizacion.a_dbl_valorA = CDbl(txt_valorA.Text) Else l_bus_documento_cotizacion.a_dbl_valorA = 0
        If txt_valorI.Text <> "" Then l_bus_documento_cotizacion.a_dbl_valorI = CDbl(txt_valorI.Text) Else l_bus_documento_cotizacion.a_dbl_valorI = 0
        If txt_valorU.Text <> "" Then l_bus_documento_cotizacion.a_dbl_valorU = CDbl(txt_valorU.Text) Else l_bus_documento_cotizacion.a_dbl_valorU = 0
        'documento cotizacion fin -----------------------------------------------------

        'datos de doc_documento pare que actualice items-----------------------------------------------------

        If bus_sucursal.ValorSeleccionado <> -1 Then l_bus_documento_cotizacion.a_int_id_sucursal = bus_sucursal.ValorSeleccionado
        If bus_equipo.ValorSeleccionado <> -1 Then l_bus_documento_cotizacion.a_int_id_equipo = bus_equipo.ValorSeleccionado
        If bus_usuario_asesor.ValorSeleccionado <> -1 Then l_bus_documento_cotizacion.a_int_id_usuario_asesor = bus_usuario_asesor.ValorSeleccionado

        ' This second object loads the same id and is used only to read its subtype for the date
        ' check below.
        Dim l_bus_documento As New capadatos.samm_datos.doc_documento(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)

        l_bus_documento_cotizacion.a_str_documento_codigo = txt_documento_codigo.Text

        'datos valores totales
        If txt_subtotal.Text <> "" Then l_bus_documento_cotizacion.a_dbl_subtotal = CDbl(txt_subtotal.Text) Else l_bus_documento_cotizacion.a_dbl_subtotal = 0
        If txt_descuento.Text <> "" Then l_bus_documento_cotizacion.a_dbl_descuento = CDbl(txt_descuento.Text) Else l_bus_documento_cotizacion.a_dbl_descuento = 0
        If txt_iva.Text <> "" Then l_bus_documento_cotizacion.a_dbl_iva = CDbl(txt_iva.Text) Else l_bus_documento_cotizacion.a_dbl_iva = 0
        If txt_total.Text <> "" Then l_bus_documento_cotizacion.a_dbl_total = CDbl(txt_total.Text) Else l_bus_documento_cotizacion.a_dbl_total = 0
        If txt_cot_trm.Text <> "" Then l_bus_documento_cotizacion.a_dbl_trm = CDbl(txt_cot_trm.Text) Else l_bus_documento_cotizacion.a_dbl_trm = 0

        'datos fechas
        If fec_fecha_fh.Texto <> "" Then
            ' A future date is rejected unless the subtype is a preliquidation and the date is no
            ' later than midnight starting tomorrow. For example, at 10 May 15:00, 11 May 00:00
            ' passes for a preliquidation, but 11 May 09:00 fails.
            If fec_fecha_fh.FechaSeleccionada > Now Then
                If Not (samm_logica.Documento.f_bol_esPreliquidacion(New capadatos.samm_datos.doc_subtipoDocumento(l_bus_documento.a_int_id_subtipoDocumento, -1), "") And fec_fecha_fh.FechaSeleccionada <= New Date(Now.Year, Now.Month, Now.Day).AddDays(1)) Then
                    lbl_mensaje.Text = Resources.res_mensajes.fechaInvalida
                    ' Leaving here means nothing is inserted or updated.
                    Exit Sub
                End If
            End If
            l_bus_documento_cotizacion.a_dat_fecha_fh = fec_fecha_fh.FechaSeleccionada
            ' Clears any earlier error message, since the date is accepted.
            lbl_mensaje.Text = ""
        End If

        If fec_fechaSugerida_fh.Texto <> "" Then l_bus_documento_cotizacion.a_dat_fechaSugerida_fh = fec_fechaSugerida_fh.FechaSeleccionada
        If fec_fechaCierre_ff.Texto <> "" Then l_bus_documento_cotizacion.a_dat_fechaCierre_ff = fec_fechaCierre_ff.FechaSeleccionada
        If fec_fechaLimite_fh.Texto <> "" Then l_bus_documento_cotizacion.a_dat_fechaLimite_fh = fec_fechaLimite_fh.FechaSeleccionada

        'otrs datos
        If bus_subtipoDocumento.ValorSeleccionado <> -1 Then l_bus_documento_cotizacion.a_int_id_subtipoDocumento = bus_subtipoDocumento.ValorSeleccionado
        If bus_tercero_cliente.ValorSeleccionado <> -1 Then l_bus_documento_cotizacion.a_int_id_tercero_cliente = bus_tercero_cliente.ValorSeleccionado
        If bus_documento.ValorSeleccionado <> -1 Then l_bus_documento_cotizacion.a_int_id_documento = bus_documento.ValorSeleccionado
        If bus_tercero_proveedor.ValorSeleccionado <> -1 Then l_bus_documento_cotizacion.a_int_id_tercero_proveedor = bus_tercero_proveedor.ValorSeleccionado
        If bus_prioridadDocumento.ValorSeleccionado <> -1 Then l_bus_documento_cotizacion.a_int_id_prioridadDocumento = bus_prioridadDocumento.ValorSeleccionado
        If bus_moneda.ValorSeleccionado <> -1 Then l_bus_documento_cotizacion.a_int_id_moneda = bus_moneda.ValorSeleccionado
        If bus_estadoTipoDocumento.ValorSeleccionado <> -1 Then l_bus_documento_cotizacion.a_int_id_estadoTipoDocumento = bus_estadoTipoDocumento.ValorSeleccionado
        If bus_motivoestado.ValorSeleccionado <> -1 Then l_bus_documento_cotizacion.a_int_id_motivoestado = bus_motivoestado.ValorSeleccionado

        ' An id of 0 means the form is creating a new document.
        If a_int_idRegistroSeleccionado = 0 Then
            ' The "src" query value overrides the bus_documento selection as the parent id; CType
            ' throws if it is not an integer.
            If Request.QueryString("src") <> "" Then l_bus_documento_cotizacion.a_int_id_documento = CType(Request.QueryString("src"), Integer)

            ' The initial state for the subtype replaces any state picked in the selector.
            l_bus_documento_cotizacion.a_int_id_estadoTipoDocumento = samm_logica.Documento.f_int_estadoInicial(l_bus_documento_cotizacion.a_int_id_subtipoDocumento, web.f_str_empresaActual("doc_estadotipodocumento"))

            Dim l_bus_nvo_cot_padre As New capadatos.samm_datos.doc_documento(l_bus_documento_cotizacion.a_int_id_documento, web.f_int_usuarioActual)
            ' When the parent has the same subtype, the new record is treated as another version
            ' of it: it keeps the parent's prefix and takes the version from the box. Otherwise it
            ' gets the number from the box, the subtype's prefix and version 1.
            If l_bus_nvo_cot_padre.a_int_id_subtipoDocumento = l_bus_documento_cotizacion.a_int_id_subtipoDocumento Then
                If txt_version.Text <> "" Then l_bus_documento_cotizacion.a_int_version = CType(txt_version.Text, Integer)
                l_bus_documento_cotizacion.a_str_prefijo = l_bus_nvo_cot_padre.a_str_prefijo
            Else
                If txt_documento_numero.Text <> "" Then l_bus_documento_cotizacion.a_int_documento_numero = CType(txt_documento_numero.Text, Integer)
                l_bus_documento_cotizacion.a_str_prefijo = New capadatos.samm_datos.doc_subtipoDocumento(bus_subtipoDocumento.ValorSeleccionado, -1).a_str_prefijo
                l_bus_documento_cotizacion.a_int_version = 1
            End If

            ' A result of -1 means the document flow does not allow this subtype to follow the
            ' parent in its current state, so an error is reported and nothing is inserted.
            Dim l_int_estadoReplicar As Integer = samm_logica.Documento.f_int_validaReplicarItemsEnFlujoDocumento(l_bus_nvo_cot_padre.a_int_id_subtipoDocumento, l_bus_nvo_cot_padre.a_int_id_estadoTipoDocumento, l_bus_documento_cotizacion.a_int_id_subtipoDocumento, web.f_str_empresaActual("doc_flujoDocumento"))
            If l_int_estadoReplicar <> -1 Then
                ' When mandatory attributes exist, the object is written to a temporary file
                ' instead of the database. The file name is the URL segment from "doc_" up to
                ' ".aspx", followed by the user id; for example, ".../doc_cotizacion.aspx" and
                ' user 7 give "doc_cotizacion_7". a_str_argumento and a_bln_atributoObligatorio
                ' flag this pending state.
                If samm_logica.Documento.f_bol_documentoConAtributosObligatorios(l_bus_documento_cotizacion.a_int_id_subtipoDocumento, web.f_str_empresaActual()) Then
                    a_str_argumento = "inc_datosEquipo"
                    a_bln_atributoObligatorio = True

                    Dim l_sla_serializador = New samm_logica.Serializador
                    l_str_error = l_sla_serializador.f_str_serializar(HttpContext.Current.Server.MapPath("../../archivos/temp/"), Request.RawUrl.Substring(Request.RawUrl.IndexOf("doc_"), Request.RawUrl.IndexOf(".aspx") - Request.RawUrl.IndexOf("doc_")) & "_" & web.f_int_usuarioActual, l_bus_documento_cotizacion)
                Else
                    a_str_argumento = ""
                    ' The insert is expected to fill a_int_id, which the later steps and the
                    ' new-record check rely on.
                    l_str_error = l_bus_documento_cotizacion.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual(), Nothing)
                End If
            Else
                l_str_error = Resources.res_mensajes.errorFlujoDocumento
            End If

        Else
            l_str_error = l_bus_documento_cotizacion.f_strActualizar(Nothing)
        End If

        ' validar si cambio el equipo que actualice la trazabilidad
        If l_int_equipoViejo <> l_bus_documento_cotizacion.a_int_id_equipo And l_str_error = "" And l_bus_documento_cotizacion.a_int_id <> 0 Then
            l_str_error = samm_logica.Equipo.f_str_actualizarTrazabilidadDocumento(l_bus_documento_cotizacion.a_int_id, l_bus_documento_cotizacion.a_int_id_equipo, l_bus_documento_cotizacion.a_int_id_sucursal, web.f_str_empresaActual("equ_trazabilidad"), web.f_str_licencia(True), web.f_int_usuarioActual)
        End If

        ' The selected contacts arrive as a single value that f_intV_crearLista turns into integer
        ' ids; they are saved only for a stored record with no earlier error.
        If l_str_error = "" And busContactos.ValorSeleccionado <> "" And l_bus_documento_cotizacion.a_int_id <> 0 Then
            l_str_error = New capadatos.samm_datos.doc_documento_contacto(web.f_int_usuarioActual).f_str_actualizarXdocumento(samm_logica.Miscelanea.f_intV_crearLista(busContactos.ValorSeleccionado), l_bus_documento_cotizacion.a_int_id, web.f_str_empresaActual("doc_documento"), web.f_str_licencia(True))
        End If

        If l_str_error <> "" Then
            ' Any error from the insert, update, traceability or contact step is shown here with
            ' the generic save-error prefix.
            lbl_mensaje.Text = Resources.res_mensajes.errorGuardar & ": " & l_str_error
        Else
            ' A difference between the selected id and the saved id means a record was just
            ' inserted. The creation actions produce the message, the new id is stored so the next
            ' save becomes an update, and the control states are refreshed.
            If a_int_idRegistroSeleccionado <> l_bus_documento_cotizacion.a_int_id Then
                lbl_mensaje.Text = CType(Me.Page, website.samm_web.FormularioDocumento).s_accionesAlCrearDocumento(a_int_idRegistroDuplicar, l_bus_documento_cotizacion.a_int_id, txt_documento_numero)
                a_int_idRegistroSeleccionado = l_bus_documento_cotizacion.a_int_id
                s_cambiarEstadoControles()

                If Request.QueryString("src") <> "" Then
                    Dim l_bus_documentoPadre As New capadatos.samm_datos.doc_documento(CType(Request.QueryString("src"), Integer), -1)
                    ' When the parent is a quotation of the same subtype, the saved record is
                    ' reloaded and updated again. It takes the number shown in the box and links
                    ' to the parent's own parent document instead of the parent itself; CInt needs
                    ' the box to hold a number at this point.
                    If l_bus_documentoPadre.a_int_id_tipodocumento = capadatos.enu_tipoDocumento.Cotizacion AndAlso l_bus_documentoPadre.a_int_id_subtipoDocumento = l_bus_documento_cotizacion.a_int_id_subtipoDocumento Then
                        l_bus_documento_cotizacion = New capadatos.samm_datos.doc_documento_cotizacion(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
                        l_bus_documento_cotizacion.a_int_documento_numero = CInt(txt_documento_numero.Text)
                        l_bus_documento_cotizacion.a_int_id_documento = l_bus_documentoPadre.a_int_id_documento
                        l_str_error = l_bus_documento_cotizacion.f_strActualizar(Nothing)
                        ' A failure here replaces the creation message with the error.
                        If l_str_error <> "" Then lbl_mensaje.Text = Resources.res_mensajes.errorGuardar & ": " & l_str_error
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>Nuevo deja el número vacío: el guardado lo toma del formulario y, vacío, el documento recibe el siguiente de su subtipo.</summary>
    Public Overrides Sub s_limpiarControles()
        ' This is the only control cleared here; every other control keeps its value.
        txt_documento_numero.Text = ""
    End Sub

#End Region
End Class
End Namespace
