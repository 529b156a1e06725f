' Saves the purchase-order form: the single routine copies every field and lookup from the
' controls onto one order object, then inserts it, parks it on disk, or updates it. The
' base-document fields are written through a second variable that refers to that same order
' object. A selected registration date later than now stops the save before anything is stored.
' New records are validated against the document flow of their source document. On success the
' host page gets the new id so it can run its post-creation actions.
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_web
Imports website.Resources

Namespace samm_componentes
Partial Class controles_seg_doc_documento_ordenCompra
    Inherits website.samm_web.formularioASCX

    Public Sub s_guardarFormulario()
        ' The selected record id drives the whole routine: zero means a new document is created
        ' further down, and any other value means that record is updated.
        Dim a_odat_orden As New doc_documento_ordenCompra(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        Dim str_resultado As String = ""

        'Datos Orden de compra
        a_odat_orden.a_str_documento_ordenCompra = txt_documento_ordenCompra.Text
        a_odat_orden.a_str_telefonoEntrega = txt_telefonoEntrega.Text
        a_odat_orden.a_str_direccionEntrega = txt_direccionEntrega.Texto
        a_odat_orden.a_str_asunto = txt_asunto.Texto
        a_odat_orden.a_str_observaciones = txt_observaciones.Texto
        If fec_fechaPago_ff.Texto <> "" Then
            a_odat_orden.a_dat_fechaPago_ff = fec_fechaPago_ff.FechaSeleccionada
        End If
        a_odat_orden.a_str_solicitante = txt_solicitante.Text
        ' Lookups return -1 when nothing is chosen; in that case the property keeps whatever value
        ' the constructor gave it.
        If bus_formaPago.ValorSeleccionado <> -1 Then
            a_odat_orden.a_int_id_formaPago = bus_formaPago.ValorSeleccionado
        End If
        If bus_sucursal.ValorSeleccionado <> -1 Then
            a_odat_orden.a_int_id_sucursal = bus_sucursal.ValorSeleccionado
        End If

        'Datos del tipo de documento
        Dim odat_tipoDoc As doc_documento = New doc_documento(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        ' doc_documento_ordenCompra derives from doc_documento, so from here on both variables
        ' point to the same order object. Every field set through odat_tipoDoc is saved by
        ' a_odat_orden's insert or update call.
        odat_tipoDoc = a_odat_orden

        'Datos del documento
        odat_tipoDoc.a_str_documento_codigo = txt_documento_codigo.Text

        If txt_documento_numero.Text <> "" Then
            odat_tipoDoc.a_int_documento_numero = CInt(txt_documento_numero.Text)
        End If
        ' The prefix is read from the subtype loaded with the selected subtype id, even when that
        ' id is -1.
        odat_tipoDoc.a_str_prefijo = (New doc_subtipoDocumento(bus_subtipoDocumento.ValorSeleccionado, -1)).a_str_prefijo

        ' Blank amounts become 0; non-numeric text makes CDbl throw instead of returning an error
        ' message.
        If txt_subtotal.Text <> "" Then
            odat_tipoDoc.a_dbl_subtotal = CDbl(txt_subtotal.Text)
        Else
            odat_tipoDoc.a_dbl_subtotal = 0
        End If

        If txt_descuento.Text <> "" Then
            odat_tipoDoc.a_dbl_descuento = CDbl(txt_descuento.Text)
        Else
            odat_tipoDoc.a_dbl_descuento = 0
        End If

        If txt_iva.Text <> "" Then
            odat_tipoDoc.a_dbl_iva = CDbl(txt_iva.Text)
        Else
            odat_tipoDoc.a_dbl_iva = 0
        End If
        If txt_total.Text <> "" Then
            odat_tipoDoc.a_dbl_total = CDbl(txt_total.Text)
        Else
            odat_tipoDoc.a_dbl_total = 0
        End If

        If txt_costo.Text <> "" Then
            odat_tipoDoc.a_dbl_costo = CDbl(txt_costo.Text)
        Else
            odat_tipoDoc.a_dbl_costo = 0
        End If
        If txt_rentabilidad.Text <> "" Then
            odat_tipoDoc.a_dbl_rentabilidad = CDbl(txt_rentabilidad.Text)
        Else
            odat_tipoDoc.a_dbl_rentabilidad = 0
        End If
        If txt_cot_trm.Text <> "" Then
            odat_tipoDoc.a_dbl_trm = CDbl(txt_cot_trm.Text)
        Else
            odat_tipoDoc.a_dbl_trm = 0
        End If

        If fec_fecha_fh.Texto <> "" Then
            ' A registration date after the current moment shows the invalid-date message and ends
            ' the routine, so none of the later fields are saved.
            If fec_fecha_fh.FechaSeleccionada <= Now Then
                odat_tipoDoc.a_dat_fecha_fh = fec_fecha_fh.FechaSeleccionada
                lbl_mensaje.Text = ""
            Else
                lbl_mensaje.Text = res_mensajes.fechaInvalida
                Return
            End If
        End If

        If fec_fechaSugerida_fh.Texto <> "" Then
            odat_tipoDoc.a_dat_fechaSugerida_fh = fec_fechaSugerida_fh.FechaSeleccionada
        End If
        If fec_fechaCierre_ff.Texto <> "" Then
            odat_tipoDoc.a_dat_fechaCierre_ff = fec_fechaCierre_ff.FechaSeleccionada
        End If
        If fec_fechaLimite_fh.Texto <> "" Then
            odat_tipoDoc.a_dat_fechaLimite_fh = fec_fechaLimite_fh.FechaSeleccionada
        End If

        'Datos del subtipo de documento
        If bus_subtipoDocumento.ValorSeleccionado <> -1 Then
            odat_tipoDoc.a_int_id_subtipoDocumento = bus_subtipoDocumento.ValorSeleccionado
        End If
        If bus_tercero_cliente.ValorSeleccionado <> -1 Then
            odat_tipoDoc.a_int_id_tercero_cliente = bus_tercero_cliente.ValorSeleccionado
        End If
        If bus_documento.ValorSeleccionado <> -1 Then
            odat_tipoDoc.a_int_id_documento = bus_documento.ValorSeleccionado
        End If
        If bus_tercero_proveedor.ValorSeleccionado <> -1 Then
            odat_tipoDoc.a_int_id_tercero_proveedor = bus_tercero_proveedor.ValorSeleccionado
        End If
        If bus_prioridadDocumento.ValorSeleccionado <> -1 Then
            odat_tipoDoc.a_int_id_prioridadDocumento = bus_prioridadDocumento.ValorSeleccionado
        End If
        If bus_sucursal.ValorSeleccionado <> -1 Then
            a_odat_orden.a_int_id_sucursal = bus_sucursal.ValorSeleccionado
        End If
        If txt_cot_trm.Text <> "" Then
            odat_tipoDoc.a_dbl_trm = CDbl(txt_cot_trm.Text)
        Else
            odat_tipoDoc.a_dbl_trm = 0
        End If

        If bus_moneda.ValorSeleccionado <> -1 Then
            odat_tipoDoc.a_int_id_moneda = bus_moneda.ValorSeleccionado
        End If
        If bus_estadoTipoDocumento.ValorSeleccionado <> -1 Then
            odat_tipoDoc.a_int_id_estadoTipoDocumento = bus_estadoTipoDocumento.ValorSeleccionado
        End If

        If bus_motivoestado.ValorSeleccionado <> -1 Then
            odat_tipoDoc.a_int_id_motivoestado = bus_motivoestado.ValorSeleccionado
        End If

        If a_int_idRegistroSeleccionado = 0 Then
            ' The "src" query value, when present, replaces any source document chosen in the
            ' lookup.
            If Request.QueryString("src") <> "" Then
                odat_tipoDoc.a_int_id_documento = CInt(Request.QueryString("src"))
            End If
            ' New documents always start in the initial state for their subtype and company,
            ' overriding the state chosen in the lookup.
            odat_tipoDoc.a_int_id_estadoTipoDocumento = samm_logica.Documento.f_int_estadoInicial(CType(odat_tipoDoc.a_int_id_subtipoDocumento, enu_subTipoDocumento), web.f_str_empresaActual("doc_estadotipodocumento"))

            Dim odat_documento As New doc_documento(odat_tipoDoc.a_int_id_documento, web.f_int_usuarioActual)
            ' The source document's subtype and state are checked against the company's document
            ' flow; -1 means this subtype may not follow it, and the save is refused with the flow
            ' error.
            Dim int_estado As Integer = CInt(Documento.f_int_validaReplicarItemsEnFlujoDocumento(odat_documento.a_int_id_subtipoDocumento, odat_documento.a_int_id_estadoTipoDocumento, CStr(odat_tipoDoc.a_int_id_subtipoDocumento), web.f_str_empresaActual("doc_flujoDocumento")))
            If int_estado <> -1 Then
                If Documento.f_bol_documentoConAtributosObligatorios(odat_tipoDoc.a_int_id_subtipoDocumento, web.f_str_empresaActual()) Then
                    a_str_argumento = "inc_datosEquipo"
                    a_bln_atributoObligatorio = True
                    ' The file name is the URL segment from "doc_" up to ".aspx" plus the user id.
                    ' For example, ".../doc_ordenCompra.aspx?x=1" with user 7 gives
                    ' "doc_ordenCompra_7".
                    Dim str_url = Request.RawUrl.Substring(Request.RawUrl.IndexOf("doc_"), Request.RawUrl.IndexOf(".aspx") - Request.RawUrl.IndexOf("doc_")) & "_" & web.f_int_usuarioActual()
                    ' When the subtype has mandatory attributes, the order is serialized to the
                    ' temp folder instead of being inserted, and the argument flags the
                    ' equipment-data step.
                    str_resultado = (New Serializador).f_str_serializar(System.Web.HttpContext.Current.Server.MapPath("../../archivos/temp/"), str_url, a_odat_orden)
                Else
                    a_str_argumento = ""
                    str_resultado = a_odat_orden.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
                End If
            Else
                str_resultado = res_mensajes.errorFlujoDocumento
            End If
        Else
            str_resultado = a_odat_orden.f_strActualizar(Nothing)
        End If

        ' Contacts are only saved when the document save returned no error and at least one
        ' contact was picked; they are linked to the document id held on the order object.
        If str_resultado = "" And busContactos.ValorSeleccionado <> "" Then str_resultado = (New doc_documento_contacto(web.f_int_usuarioActual)).f_str_actualizarXdocumento(Miscelanea.f_intV_crearLista(busContactos.ValorSeleccionado), odat_tipoDoc.a_int_id, web.f_str_empresaActual("doc_documento"), web.f_str_licencia(True))

        ' An empty result string means success; any other text is shown after the generic save
        ' error.
        If str_resultado <> "" Then
            lbl_mensaje.Text = res_mensajes.errorGuardar & ": " & str_resultado
        Else
            ' A different id after saving means a record was just created. The page runs its
            ' creation actions, the control remembers the new id so later saves become updates,
            ' and the controls switch to their edit state.
            If a_int_idRegistroSeleccionado <> odat_tipoDoc.a_int_id Then
                lbl_mensaje.Text = DirectCast(Me.Page, FormularioDocumento).s_accionesAlCrearDocumento(a_int_idRegistroDuplicar, odat_tipoDoc.a_int_id, txt_documento_numero)
                a_int_idRegistroSeleccionado = odat_tipoDoc.a_int_id
                s_cambiarEstadoControles()
            End If
        End If
    End Sub

End Class
End Namespace
