' Saves the quotation form by copying every input control into a doc_documento_cotizacion loaded
' for the selected record id, then inserting it when that id is 0 or updating it otherwise. The
' creation path first fixes the initial state and the version from the source document, and checks
' the document flow configuration. When the new subtipo has mandatory attributes, the object is
' serialized to a temp file instead of being inserted. After saving, the method records a change
' of equipo, stores the contacts and runs the creation actions. jsonResultado carries error text
' from step to step, and each later step runs only while it is still empty.
Imports System.Web.Optimization
Imports capadatos
Imports samm_logica

Namespace samm_componentes
Partial Public Class controles_seg_doc_documento_cotizacion_N
    Inherits samm_web.formularioASCX

    Public Sub s_guardarFormulario()
        Dim jsonResultado As String = ""
        ' The object is built from the selected id and the current user. intEquipoactual keeps the
        ' equipo as it was loaded, before the form overwrites it, so the traceability step at the
        ' end can tell whether the equipo changed.
        Dim doc_documento_cotizacion As New capadatos.samm_datos.doc_documento_cotizacion(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
        Dim intEquipoactual As Integer = doc_documento_cotizacion.a_int_id_equipo
        'Se recuperan los valores del control y se asignan al obejto 
        doc_documento_cotizacion.a_str_documento_cotizacion = txt_documento_cotizacion.Text
        ' Empty text keeps the version already loaded with the record. Non-empty text goes through
        ' VB's implicit conversion, so non-numeric input throws here rather than showing a
        ' message.
        If txt_version.Text <> "" Then
            doc_documento_cotizacion.a_int_version = txt_version.Text
        End If
        ' Unlike the version, an empty validez is set to Nothing instead of keeping the loaded
        ' value.
        If txt_validez.Text <> "" Then
            doc_documento_cotizacion.a_int_validez = txt_validez.Text
        Else
            doc_documento_cotizacion.a_int_validez = Nothing
        End If
        doc_documento_cotizacion.a_str_contacto = txt_contacto.Text
        doc_documento_cotizacion.a_str_cargo = txt_cargo.Text
        doc_documento_cotizacion.a_str_email = txt_email.Text
        doc_documento_cotizacion.a_str_encabezado = txt_encabezado.Texto
        doc_documento_cotizacion.a_str_condiciones = txt_condiciones.Texto
        doc_documento_cotizacion.a_str_notas = txt_notas.Texto
        doc_documento_cotizacion.a_str_telefono = txt_telefono.Text

        ' Every search control reports -1 when nothing is picked, and in that case the loaded
        ' value is kept. Clearing a search therefore never clears the stored id.
        If bus_usuarioAsignado.ValorSeleccionado <> -1 Then
            doc_documento_cotizacion.a_int_id_usuario_asignado = bus_usuarioAsignado.ValorSeleccionado
        End If
        ' Comparing a string with Nothing in VB treats Nothing as an empty string, so this only
        ' skips an empty selection. The selected text is then converted to Boolean.
        If rbl_esAIU.SelectedValue <> Nothing Then
            doc_documento_cotizacion.a_bol_esAIU = rbl_esAIU.SelectedValue
        End If
        If txt_procentajeA.Text <> "" Then
            doc_documento_cotizacion.a_dbl_procentajeA = txt_procentajeA.Text
        Else
            doc_documento_cotizacion.a_dbl_procentajeA = 0
        End If
        If txt_procentajeI.Text <> "" Then
            doc_documento_cotizacion.a_dbl_procentajeI = txt_procentajeI.Text
        Else
            doc_documento_cotizacion.a_dbl_procentajeI = 0
        End If
        If txt_procentajeU.Text <> "" Then
            doc_documento_cotizacion.a_dbl_procentajeU = txt_procentajeU.Text
        Else
            doc_documento_cotizacion.a_dbl_procentajeU = 0
        End If
        If txt_valorA.Text <> "" Then
            doc_documento_cotizacion.a_dbl_valorA = txt_valorA.Text
        Else
            doc_documento_cotizacion.a_dbl_valorA = 0
        End If
        If txt_valorI.Text <> "" Then
            doc_documento_cotizacion.a_dbl_valorI = txt_valorI.Text
        Else
            doc_documento_cotizacion.a_dbl_valorI = 0
        End If
        If txt_valorU.Text <> "" Then
            doc_documento_cotizacion.a_dbl_valorU = txt_valorU.Text
        Else
            doc_documento_cotizacion.a_dbl_valorU = 0
        End If
        'se añade campo oficina 
        If bus_sucursal.ValorSeleccionado <> -1 Then
            doc_documento_cotizacion.a_int_id_sucursal = bus_sucursal.ValorSeleccionado
        End If
        If bus_equipo.ValorSeleccionado <> -1 Then
            doc_documento_cotizacion.a_int_id_equipo = bus_equipo.ValorSeleccionado
        End If
        If bus_usuario_asesor.ValorSeleccionado <> -1 Then
            doc_documento_cotizacion.a_int_id_usuario_asesor = bus_usuario_asesor.ValorSeleccionado
        End If

        Dim doc_documento_qrigen As New capadatos.samm_datos.doc_documento(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
        doc_documento_cotizacion.a_str_documento_codigo = txt_documento_codigo.Text
        If txt_documento_numero.Text <> "" Then
            doc_documento_cotizacion.a_int_documento_numero = CInt(txt_documento_numero.Text)
        End If
        ' The prefix is taken from the subtipo currently picked in the search. It is read before
        ' the subtipo id itself is assigned further down.
        Dim doc_subtipoDocumento As New capadatos.samm_datos.doc_subtipoDocumento(bus_subtipoDocumento.ValorSeleccionado, -1)
        doc_documento_cotizacion.a_str_prefijo = doc_subtipoDocumento.a_str_prefijo
        If txt_subtotal.Text <> "" Then
            doc_documento_cotizacion.a_dbl_subtotal = txt_subtotal.Text
        Else
            doc_documento_cotizacion.a_dbl_subtotal = 0
        End If
        If txt_descuento.Text <> "" Then
            doc_documento_cotizacion.a_dbl_descuento = txt_descuento.Text
        Else
            doc_documento_cotizacion.a_dbl_descuento = 0
        End If
        If txt_iva.Text <> "" Then
            doc_documento_cotizacion.a_dbl_iva = txt_iva.Text
        Else
            doc_documento_cotizacion.a_dbl_iva = 0
        End If
        If txt_total.Text <> "" Then
            doc_documento_cotizacion.a_dbl_total = txt_total.Text
        Else
            doc_documento_cotizacion.a_dbl_total = 0
        End If
        If txt_cot_trm.Text <> "" Then
            doc_documento_cotizacion.a_dbl_trm = txt_cot_trm.Text
        Else
            doc_documento_cotizacion.a_dbl_trm = 0
        End If
        ' A non-empty fecha must not be later than the server clock. For example, choosing
        ' tomorrow shows fechaInvalida and leaves the method before anything is inserted or
        ' updated. An empty box keeps the loaded date.
        If fec_fecha_fh.Texto <> "" Then
            If fec_fecha_fh.FechaSeleccionada <= Now Then
                doc_documento_cotizacion.a_dat_fecha_fh = fec_fecha_fh.FechaSeleccionada
                lbl_mensaje.Text = ""
            Else
                lbl_mensaje.Text = Resources.res_mensajes.fechaInvalida
                Exit Sub
            End If
        End If
        If fec_fechaSugerida_fh.Texto <> "" Then
            doc_documento_cotizacion.a_dat_fechaSugerida_fh = fec_fechaSugerida_fh.FechaSeleccionada
        End If
        If fec_fechaCierre_ff.Texto <> "" Then
            doc_documento_cotizacion.a_dat_fechaCierre_ff = fec_fechaCierre_ff.FechaSeleccionada
        End If
        If fec_fechaLimite_fh.Texto <> "" Then
            doc_documento_cotizacion.a_dat_fechaLimite_fh = fec_fechaLimite_fh.FechaSeleccionada
        End If
        If bus_subtipoDocumento.ValorSeleccionado <> -1 Then
            doc_documento_cotizacion.a_int_id_subtipoDocumento = bus_subtipoDocumento.ValorSeleccionado
        End If
        If bus_tercero_cliente.ValorSeleccionado <> -1 Then
            doc_documento_cotizacion.a_int_id_tercero_cliente = bus_tercero_cliente.ValorSeleccionado
        End If
        If bus_documento.ValorSeleccionado <> -1 Then
            doc_documento_cotizacion.a_int_id_documento = bus_documento.ValorSeleccionado
        End If

        If bus_tercero_proveedor.ValorSeleccionado <> -1 Then
            doc_documento_cotizacion.a_int_id_tercero_proveedor = bus_tercero_proveedor.ValorSeleccionado
        End If
        If bus_prioridadDocumento.ValorSeleccionado <> -1 Then
            doc_documento_cotizacion.a_int_id_prioridadDocumento = bus_prioridadDocumento.ValorSeleccionado
        End If
        If bus_moneda.ValorSeleccionado <> -1 Then
            doc_documento_cotizacion.a_int_id_moneda = bus_moneda.ValorSeleccionado
        End If
        If bus_estadoTipoDocumento.ValorSeleccionado <> -1 Then
            doc_documento_cotizacion.a_int_id_estadoTipoDocumento = bus_estadoTipoDocumento.ValorSeleccionado
        End If
        If bus_motivoestado.ValorSeleccionado <> -1 Then
            doc_documento_cotizacion.a_int_id_motivoestado = bus_motivoestado.ValorSeleccionado
        End If
        '6.8 se cambia logica para versionamiento automático
        If a_int_idRegistroSeleccionado = 0 Then
            If Request.QueryString("src") <> "" Then
                doc_documento_cotizacion.a_int_id_documento = Request.QueryString("src")
            End If
            'se valida si ya existe una versión creada 
            doc_documento_cotizacion.a_int_id_estadoTipoDocumento = Documento.f_int_estadoInicial(doc_documento_cotizacion.a_int_id_subtipoDocumento, samm_web.web.f_str_empresaActual("doc_estadotipodocumento"))
            Dim doc_documento As New capadatos.samm_datos.doc_documento(doc_documento_cotizacion.a_int_id_documento, samm_web.web.f_int_usuarioActual)
            ' The new record continues the source's numbering only when the source has the same
            ' subtipo, and then the typed version is used. With source subtipo 5 and a typed
            ' version 3 on a subtipo-5 quotation, the version is 3; with a different subtipo it
            ' restarts at 1.
            If doc_documento.a_int_id_subtipoDocumento = doc_documento_cotizacion.a_int_id_subtipoDocumento Then
                If txt_version.Text <> "" Then
                    doc_documento_cotizacion.a_int_version = txt_version.Text
                End If
            Else
                doc_documento_cotizacion.a_int_version = 1
            End If
            'se valida si existe configuración de flujo para la creación del documento.
            If Documento.f_int_validaReplicarItemsEnFlujoDocumento(doc_documento.a_int_id_subtipoDocumento, doc_documento.a_int_id_estadoTipoDocumento, doc_documento_cotizacion.a_int_id_subtipoDocumento, samm_web.web.f_str_empresaActual("doc_flujoDocumento")) <> -1 Then
                If Documento.f_bol_documentoConAtributosObligatorios(doc_documento_cotizacion.a_int_id_subtipoDocumento, samm_web.web.f_str_empresaActual) = True Then
                    Me.a_str_argumento = "inc_datosEquipo"
                    a_bln_atributoObligatorio = True
                    'agregando redireccion a cuadro de dialogo de seguimiento de atributos obligatorios obligatos
                    Dim serializador As New Serializador()
                    ' RawUrl must contain "doc_" followed later by ".aspx", otherwise IndexOf
                    ' gives -1 and Substring throws. For example, ".../doc_cotizacion.aspx?a=1"
                    ' for user 12 yields "doc_cotizacion_12".
                    Dim str_nombre As String = Request.RawUrl.Substring(Request.RawUrl.IndexOf("doc_"), Request.RawUrl.IndexOf(".aspx") - Request.RawUrl.IndexOf("doc_")) & "_" & samm_web.web.f_int_usuarioActual
                    jsonResultado = serializador.f_str_serializar(Web.HttpContext.Current.Server.MapPath("../../archivos/temp/"), str_nombre, doc_documento_cotizacion)
                Else
                    Me.a_str_argumento = ""
                    ' The insert receives the licence and the current company. The steps after it
                    ' read a_int_id from the same object as the new id.
                    jsonResultado = doc_documento_cotizacion.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual, Nothing)
                End If
            Else
                jsonResultado = Resources.res_mensajes.errorFlujoDocumento
            End If
        Else
            jsonResultado = doc_documento_cotizacion.f_strActualizar(Nothing)
        End If
        'se notifica el cambio de equipo Si ha lugar
        If intEquipoactual <> doc_documento_cotizacion.a_int_id_equipo And jsonResultado = "" Then
            jsonResultado = samm_logica.Equipo.f_str_actualizarTrazabilidadDocumento(doc_documento_cotizacion.a_int_id, doc_documento_cotizacion.a_int_id_equipo, doc_documento_cotizacion.a_int_id_sucursal, samm_web.web.f_str_empresaActual("equ_trazabilidad"), samm_web.web.f_str_licencia(True), samm_web.web.f_int_usuarioActual)
        End If
        'se guardan los contactos
        If jsonResultado = "" And busContactos.ValorSeleccionado <> "" Then
            Dim doc_documento_contacto As New capadatos.samm_datos.doc_documento_contacto(samm_web.web.f_int_usuarioActual)
            jsonResultado = doc_documento_contacto.f_str_actualizarXdocumento(samm_logica.Miscelanea.f_intV_crearLista(busContactos.ValorSeleccionado), doc_documento_cotizacion.a_int_id, samm_web.web.f_str_empresaActual("doc_documento"), samm_web.web.f_str_licencia(True))
        End If
        ' Despite its name, str_numero is an Integer. It is written back into the number box after
        ' the creation actions.
        Dim str_numero As Integer
        If jsonResultado <> "" Then
            lbl_mensaje.Text = Resources.res_mensajes.errorGuardar & ": " & jsonResultado
        ElseIf Me.a_int_idRegistroSeleccionado <> doc_documento_cotizacion.a_int_id Then
            jsonResultado = samm_web.FormularioDocumento.f_str_accionesAlCrearDocumento(a_int_idRegistroDuplicar, doc_documento_cotizacion.a_int_id, str_numero)
            txt_documento_numero.Text = str_numero
            Me.a_int_idRegistroSeleccionado = doc_documento_cotizacion.a_int_id
            s_cambiarEstadoControles()
            'i + e + autorización modulo dataCrédito se llama el SP que notifica el estado del documento origen
            If Request.QueryString("src") <> "" Then
                Dim doc_documento_origen As New capadatos.samm_datos.doc_documento(CInt(Request.QueryString("src")), -1)
                ' When the source's tipodocumento is 4 and nothing has failed yet, the record is
                ' updated a second time. That update carries the number now in the box and the
                ' source's own a_int_id_documento.
                If doc_documento_origen.a_int_id_tipodocumento = 4 And jsonResultado = "" Then
                    doc_documento_cotizacion.a_int_documento_numero = txt_documento_numero.Text
                    doc_documento_cotizacion.a_int_id_documento = doc_documento_origen.a_int_id_documento
                    jsonResultado = doc_documento_cotizacion.f_strActualizar(Nothing)
                End If
                doc_documento_origen = Nothing
            End If
            If jsonResultado <> "" Then
                lbl_mensaje.Text = Resources.res_mensajes.errorGuardar & ": " & jsonResultado
            End If
        End If
        ' The links, the disabled save button and the shown prefix appear only on success. After
        ' an error the button stays enabled and lbl_mensaje keeps the error text.
        If jsonResultado = "" Then
            s_mostrarLinks(doc_documento_cotizacion.a_int_id)
            imbGuardar.Enabled = False
            txt_prefijo.Text = doc_documento_cotizacion.a_str_prefijo
        End If
    End Sub

End Class
End Namespace
