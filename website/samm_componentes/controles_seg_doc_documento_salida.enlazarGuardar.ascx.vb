' Loads an outbound document record into the web form's controls and writes the controls back to
' that record, inside a partial user control class that shares a_int_idRegistroSeleccionado,
' a_str_uid and m_bol_registroEditable with the rest of the class. s_enlazar fills the form from
' the stored record when given a positive id. For a new record it fills the form from a temporary
' serialized file, which s_guardarFormulario writes when the subtype needs mandatory attributes.
' s_guardarFormulario copies the controls into a doc_documento_salida, inserts or updates it and
' syncs its contacts. After a first insert of subtype 15 it calls f_str_generarTrazabilidad and
' moves the new document to the "CER" state. Save and reload both build the temporary file name
' from the request URL and the current user, so the two must stay in step.
Imports capadatos
Imports System.Web
Imports System.Web.UI
Imports samm_logica
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports website.samm_web

Namespace samm_componentes
    Partial Public Class controles_seg_doc_documento_salida
        Inherits formularioASCX


#Region "Metodos Generador"

        ''' <summary>
        ''' Fills every control from record p_int_idRegistro when the id is above zero. For zero or
        ''' below it tries the temporary file instead, and leaves the form empty if no such file
        ''' exists.
        ''' </summary>
        Public Sub s_enlazar(p_int_idRegistro As Integer)

            If p_int_idRegistro > 0 Then

                'Si se selecciono algún registro, cargarlo y enviar los valores a los controles del formulario.

                Dim dc_doc_documento_salida As New doc_documento_salida(p_int_idRegistro, web.f_int_usuarioActual)

                ' Stored first because the form-state choice at the end reads this field, and
                ' later saves through s_guardarFormulario use it to decide between update and
                ' insert.
                a_int_idRegistroSeleccionado = p_int_idRegistro

                a_str_uid = dc_doc_documento_salida.f_str_getUid()

                ' This flag drives every lookup below. When it is true the lookups get ids to
                ' select; when it is false they only show the saved text, and the form ends in
                ' Consultar.
                m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "doc_documento.salida")

                If Not m_bol_registroEditable Then
                    ' Only read-only records need the *_aux description properties read below, so
                    ' they are loaded just in that case.
                    dc_doc_documento_salida.f_str_enlazarAuxiliares()
                End If

                txt_documento_salida.Text = dc_doc_documento_salida.a_str_documento_salida

                txt_telefonoEntrega.Text = dc_doc_documento_salida.a_str_telefonoEntrega

                txt_direccionEntrega.Texto = dc_doc_documento_salida.a_str_direccionEntrega

                txt_asunto.Text = dc_doc_documento_salida.a_str_asunto

                txt_observaciones.Texto = dc_doc_documento_salida.a_str_observaciones

                txt_solicitante.Text = dc_doc_documento_salida.a_str_solicitante

                If m_bol_registroEditable Then
                    ' An editable record selects by id and clears the display text so the lookup
                    ' shows its own selection. A read-only record shows the stored description
                    ' with no selection. The same pattern repeats for each lookup below.
                    bus_usuario_recibe.ValorSeleccionado = dc_doc_documento_salida.a_int_id_usuario_recibe
                    bus_usuario_recibe.a_str_texto = ""
                Else
                    bus_usuario_recibe.a_str_texto = dc_doc_documento_salida.a_str_usuario_recibe_aux
                End If

                If m_bol_registroEditable Then
                    bus_tercero_transportador.ValorSeleccionado = dc_doc_documento_salida.a_int_id_tercero_transportador
                    bus_tercero_transportador.a_str_texto = ""
                Else
                    bus_tercero_transportador.a_str_texto = dc_doc_documento_salida.a_str_tercero_transportador_aux
                End If

                If m_bol_registroEditable Then
                    bus_tercero_cliente.ValorSeleccionado = dc_doc_documento_salida.a_int_id_tercero_cliente
                    bus_tercero_cliente.a_str_texto = ""
                    ' Runs after the client id is assigned, so it works with the loaded client
                    ' rather than an earlier value.
                    s_bus_tercero(False)
                Else
                    bus_tercero_cliente.a_str_texto = dc_doc_documento_salida.a_str_tercero_cliente_aux
                End If

                If m_bol_registroEditable Then
                    bus_sucursal.ValorSeleccionado = dc_doc_documento_salida.a_int_id_sucursal
                    bus_sucursal.a_str_texto = ""
                    ' Likewise runs only after the branch id is in place.
                    s_bus_sucursal(False)
                Else
                    bus_sucursal.a_str_texto = dc_doc_documento_salida.a_str_sucursal_aux
                End If

                'cargar documento padre y bloquear campos
                Dim dc_doc_documento_padre As New doc_documento(p_int_idRegistro, web.f_int_usuarioActual)
                ' The parent link comes from a doc_documento loaded with the same id. A parent of
                ' type 9 locks the client and branch lookups, and any other parent type unlocks
                ' them. With no parent their state is left unchanged.
                If dc_doc_documento_padre.a_int_id_documento > 0 Then
                    Dim dc_doc_documento_padreaux As New doc_documento(dc_doc_documento_padre.a_int_id_documento, web.f_int_usuarioActual)
                    If dc_doc_documento_padreaux.a_int_id_tipodocumento = 9 Then 'Cliente
                        bus_sucursal.a_bol_deshabilitar = True
                        bus_tercero_cliente.a_bol_deshabilitar = True
                    Else
                        bus_sucursal.a_bol_deshabilitar = False
                        bus_tercero_cliente.a_bol_deshabilitar = False
                    End If
                End If

                ' The money totals come from the generic doc_documento view of the same record,
                ' not from dc_doc_documento_salida.
                Dim dc_doc_documento As New doc_documento(p_int_idRegistro, web.f_int_usuarioActual)


                txt_documento_codigo.Text = dc_doc_documento_salida.a_str_documento_codigo

                ' The Integer number is converted implicitly to its string form for the text box.
                txt_documento_numero.Text = dc_doc_documento_salida.a_int_documento_numero

                txt_prefijo.Text = dc_doc_documento_salida.a_str_prefijo

                ' "{0:F}" gives fixed-point text with the culture's default number of decimals,
                ' typically two. For example, 1234.5 shows as 1234.50, using the culture's decimal
                ' separator.
                txt_subtotal.Text = String.Format("{0:F}", dc_doc_documento.a_dbl_subtotal)
                txt_descuento.Text = String.Format("{0:F}", dc_doc_documento.a_dbl_descuento)
                txt_iva.Text = String.Format("{0:F}", dc_doc_documento.a_dbl_iva)
                txt_total.Text = String.Format("{0:F}", dc_doc_documento.a_dbl_total)
                txt_costo.Text = String.Format("{0:F}", dc_doc_documento.a_dbl_costo)
                txt_rentabilidad.Text = String.Format("{0:F}", dc_doc_documento.a_dbl_rentabilidad)
                txt_trm.Text = String.Format("{0:F}", dc_doc_documento.a_dbl_trm)

                fec_fecha_fh.FechaSeleccionada = dc_doc_documento_salida.a_dat_fecha_fh

                fec_fechaSugerida_fh.FechaSeleccionada = dc_doc_documento_salida.a_dat_fechaSugerida_fh

                fec_fechaCierre_ff.FechaSeleccionada = dc_doc_documento_salida.a_dat_fechaCierre_ff

                fec_fechaLimite_fh.FechaSeleccionada = dc_doc_documento_salida.a_dat_fechaLimite_fh

                If m_bol_registroEditable Then
                    bus_subtipoDocumento.ValorSeleccionado = dc_doc_documento_salida.a_int_id_subtipoDocumento

                    ' Called after the subtype is selected so that the prefix box is filled from
                    ' that subtype.
                    CType(Page, FormularioDocumento).s_setPrefijo(bus_subtipoDocumento, txt_prefijo, True, True)

                    bus_subtipoDocumento.a_str_texto = ""
                Else
                    bus_subtipoDocumento.a_str_texto = dc_doc_documento_salida.a_str_subtipoDocumento_aux
                End If

                If m_bol_registroEditable Then
                    bus_documento.ValorSeleccionado = dc_doc_documento_salida.a_int_id_documento
                    bus_documento.a_str_texto = ""
                Else
                    bus_documento.a_str_texto = dc_doc_documento_salida.a_str_documento_aux
                End If

                If m_bol_registroEditable Then
                    bus_tercero_proveedor.ValorSeleccionado = dc_doc_documento_salida.a_int_id_tercero_proveedor
                    bus_tercero_proveedor.a_str_texto = ""
                Else
                    bus_tercero_proveedor.a_str_texto = dc_doc_documento_salida.a_str_tercero_proveedor_aux
                End If

                If m_bol_registroEditable Then
                    bus_prioridadDocumento.ValorSeleccionado = dc_doc_documento_salida.a_int_id_prioridadDocumento
                    bus_prioridadDocumento.a_str_texto = ""
                Else
                    bus_prioridadDocumento.a_str_texto = dc_doc_documento_salida.a_str_prioridadDocumento_aux
                End If

                If m_bol_registroEditable Then
                    bus_moneda.ValorSeleccionado = dc_doc_documento_salida.a_int_id_moneda
                    bus_moneda.a_str_texto = ""
                Else
                    bus_moneda.a_str_texto = dc_doc_documento_salida.a_str_moneda_aux
                End If

                If m_bol_registroEditable Then
                    bus_estadoTipoDocumento.ValorSeleccionado = dc_doc_documento_salida.a_int_id_estadoTipoDocumento
                    bus_estadoTipoDocumento.a_str_texto = ""
                Else
                    bus_estadoTipoDocumento.a_str_texto = dc_doc_documento_salida.a_str_estadoTipoDocumento_aux
                End If

                If m_bol_registroEditable Then
                    bus_motivoestado.ValorSeleccionado = dc_doc_documento_salida.a_int_id_motivoestado
                    bus_motivoestado.a_str_texto = ""
                Else
                    bus_motivoestado.a_str_texto = dc_doc_documento_salida.a_str_motivoestado_aux
                End If

                ' Builds a comma list of the contact ids linked by active rows to this document,
                ' which the multi-select lookup takes as its selection. For example, rows with
                ' id_contacto 3 and 8 give "3,8".
                busContactos.ValorSeleccionado = Miscelanea.f_str_campoToComas(doc_documento_contacto.f_dttdoc_documento_contactos("active=1 and id_documento=" & dc_doc_documento.a_int_id, "", "id_contacto", web.f_str_empresaActual("doc_documento")), "id_contacto", ",")

                ' An editable record opens in Editar only when the user has the matching
                ' permission: create for id 0, edit for a positive id. Without that permission, or
                ' for a read-only record, the form opens in Consultar.
                If m_bol_registroEditable Then

                    If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                        a_enu_estadoFormulario = enu_estadoFormulario.Editar
                    ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                        a_enu_estadoFormulario = enu_estadoFormulario.Editar
                    Else
                        a_enu_estadoFormulario = enu_estadoFormulario.Consultar
                    End If

                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.Consultar
                End If

            Else

                ' The temporary file name is the URL segment from "doc_" up to ".aspx", then "_",
                ' the user id and ".dat". For example, .../doc_documento_salida.aspx with user 7
                ' gives doc_documento_salida_7.dat in archivos/temp. The URL must contain both
                ' markers in that order, or Substring throws.
                Dim str_rutaArchivoTemp As String = System.Web.HttpContext.Current.Server.MapPath("../../archivos/temp/") & Request.RawUrl.Substring(Request.RawUrl.IndexOf("doc_"), Request.RawUrl.IndexOf(".aspx") - Request.RawUrl.IndexOf("doc_")) & "_" & web.f_int_usuarioActual() & ".dat"

                'cambio de estado del buscador de sucursal y tercero por si requiere act en false.
                bus_sucursal.a_bol_deshabilitar = False
                ' Reset before the file check, so a blank form never keeps the lock set by an
                ' earlier record whose parent was of type 9.
                bus_tercero_cliente.a_bol_deshabilitar = False

                ' The file exists only after a save stopped to ask for mandatory attributes.
                ' Without it the new form stays blank.
                If IO.File.Exists(str_rutaArchivoTemp) Then

                    Dim obj_serializador As New Serializador

                    ' The same file is read twice: once assigned as the outbound document for its
                    ' fields, and once as doc_documento for the totals.
                    Dim dc_doc_documento_salida As doc_documento_salida = obj_serializador.f_bol_desSerializar(str_rutaArchivoTemp)

                    Dim dc_doc_documento As doc_documento = obj_serializador.f_bol_desSerializar(str_rutaArchivoTemp)

                    a_str_uid = dc_doc_documento_salida.f_str_getUid()

                    m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "doc_documento.salida")

                    txt_documento_salida.Text = dc_doc_documento_salida.a_str_documento_salida

                    txt_telefonoEntrega.Text = dc_doc_documento_salida.a_str_telefonoEntrega

                    txt_direccionEntrega.Texto = dc_doc_documento_salida.a_str_direccionEntrega

                    txt_asunto.Text = dc_doc_documento_salida.a_str_asunto

                    txt_observaciones.Texto = dc_doc_documento_salida.a_str_observaciones

                    txt_solicitante.Text = dc_doc_documento_salida.a_str_solicitante

                    bus_usuario_recibe.ValorSeleccionado = dc_doc_documento_salida.a_int_id_usuario_recibe
                    ' This branch makes no split between id and text. Each lookup receives its id
                    ' and then s_enlazar, so it renders from that id.
                    bus_usuario_recibe.s_enlazar()

                    bus_tercero_transportador.ValorSeleccionado = dc_doc_documento_salida.a_int_id_tercero_transportador
                    bus_tercero_transportador.s_enlazar()

                    bus_tercero_cliente.ValorSeleccionado = dc_doc_documento_salida.a_int_id_tercero_cliente
                    bus_tercero_cliente.s_enlazar()

                    bus_sucursal.ValorSeleccionado = dc_doc_documento_salida.a_int_id_sucursal
                    bus_sucursal.s_enlazar()


                    txt_documento_codigo.Text = dc_doc_documento_salida.a_str_documento_codigo

                    ' Same implicit Integer-to-string conversion as in the stored-record branch.
                    txt_documento_numero.Text = dc_doc_documento_salida.a_int_documento_numero

                    txt_prefijo.Text = dc_doc_documento_salida.a_str_prefijo

                    txt_subtotal.Text = String.Format("{0:F}", dc_doc_documento.a_dbl_subtotal)
                    txt_descuento.Text = String.Format("{0:F}", dc_doc_documento.a_dbl_descuento)
                    txt_iva.Text = String.Format("{0:F}", dc_doc_documento.a_dbl_iva)
                    txt_total.Text = String.Format("{0:F}", dc_doc_documento.a_dbl_total)
                    txt_costo.Text = String.Format("{0:F}", dc_doc_documento.a_dbl_costo)
                    txt_rentabilidad.Text = String.Format("{0:F}", dc_doc_documento.a_dbl_rentabilidad)
                    txt_trm.Text = String.Format("{0:F}", dc_doc_documento.a_dbl_trm)

                    fec_fecha_fh.FechaSeleccionada = dc_doc_documento_salida.a_dat_fecha_fh

                    fec_fechaSugerida_fh.FechaSeleccionada = dc_doc_documento_salida.a_dat_fechaSugerida_fh

                    fec_fechaCierre_ff.FechaSeleccionada = dc_doc_documento_salida.a_dat_fechaCierre_ff

                    fec_fechaLimite_fh.FechaSeleccionada = dc_doc_documento_salida.a_dat_fechaLimite_fh

                    bus_subtipoDocumento.ValorSeleccionado = dc_doc_documento_salida.a_int_id_subtipoDocumento
                    ' The prefix is set from the subtype before the subtype lookup is bound.
                    CType(Page, FormularioDocumento).s_setPrefijo(bus_subtipoDocumento, txt_prefijo, True, True)
                    bus_subtipoDocumento.s_enlazar()

                    bus_documento.ValorSeleccionado = dc_doc_documento_salida.a_int_id_documento
                    bus_documento.s_enlazar()

                    bus_tercero_proveedor.ValorSeleccionado = dc_doc_documento_salida.a_int_id_tercero_proveedor
                    bus_tercero_proveedor.s_enlazar()

                    bus_prioridadDocumento.ValorSeleccionado = dc_doc_documento_salida.a_int_id_prioridadDocumento
                    bus_prioridadDocumento.s_enlazar()

                    bus_moneda.ValorSeleccionado = dc_doc_documento_salida.a_int_id_moneda
                    bus_moneda.s_enlazar()

                    bus_estadoTipoDocumento.ValorSeleccionado = dc_doc_documento_salida.a_int_id_estadoTipoDocumento
                    bus_estadoTipoDocumento.s_enlazar()

                    bus_motivoestado.ValorSeleccionado = dc_doc_documento_salida.a_int_id_motivoestado
                    bus_motivoestado.s_enlazar()

                    ' Unlike the stored-record branch, the contacts lookup is also rebound after
                    ' its comma list is set.
                    busContactos.ValorSeleccionado = Miscelanea.f_str_campoToComas(doc_documento_contacto.f_dttdoc_documento_contactos("active=1 and id_documento=" & dc_doc_documento.a_int_id, "", "id_contacto", web.f_str_empresaActual("doc_documento")), "id_contacto", ",")
                    busContactos.s_enlazar()

                End If
            End If


        End Sub

        ''' <summary>
        ''' Copies every control into a doc_documento_salida for a_int_idRegistroSeleccionado, where
        ''' 0 means a new record, and then inserts or updates it. Any non-empty result string is
        ''' treated as an error and shown in lbl_mensaje.
        ''' </summary>
        Public Sub s_guardarFormulario()

            ' Built from the selected id, so lookups left at -1 below keep whatever value this
            ' object already holds.
            Dim dc_doc_documento_salida As New doc_documento_salida(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)

            Dim str_resultadoCRUD As String = ""

            dc_doc_documento_salida.a_str_documento_salida = txt_documento_salida.Text

            dc_doc_documento_salida.a_str_telefonoEntrega = txt_telefonoEntrega.Text

            dc_doc_documento_salida.a_str_direccionEntrega = txt_direccionEntrega.Texto

            dc_doc_documento_salida.a_str_asunto = txt_asunto.Text

            dc_doc_documento_salida.a_str_observaciones = txt_observaciones.Texto

            dc_doc_documento_salida.a_str_solicitante = txt_solicitante.Text

            ' -1 means nothing is selected in the lookup, and the property is then left untouched.
            If bus_usuario_recibe.ValorSeleccionado <> -1 Then
                dc_doc_documento_salida.a_int_id_usuario_recibe = bus_usuario_recibe.ValorSeleccionado
            End If

            If bus_tercero_transportador.ValorSeleccionado <> -1 Then
                dc_doc_documento_salida.a_int_id_tercero_transportador = bus_tercero_transportador.ValorSeleccionado
            End If

            If bus_sucursal.ValorSeleccionado <> -1 Then
                dc_doc_documento_salida.a_int_id_sucursal = bus_sucursal.ValorSeleccionado
            End If

            Dim dc_doc_documento As New doc_documento(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)

            dc_doc_documento_salida.a_str_documento_codigo = txt_documento_codigo.Text

            ' An empty number box leaves the number as it is. Any other text is converted
            ' implicitly to Integer, and non-numeric text throws InvalidCastException.
            If Not txt_documento_numero.Text = "" Then
                dc_doc_documento_salida.a_int_documento_numero = txt_documento_numero.Text
            End If

            ' The prefix is taken from the selected subtype record, not from what txt_prefijo
            ' shows.
            dc_doc_documento_salida.a_str_prefijo = (New doc_subtipoDocumento(bus_subtipoDocumento.ValorSeleccionado, -1)).a_str_prefijo

            ' Each amount box maps empty text to 0 and otherwise converts the text implicitly to
            ' Double. For example, "1234.50" becomes 1234.5 under a culture whose decimal
            ' separator is the point.
            If Not txt_subtotal.Text = "" Then
                dc_doc_documento_salida.a_dbl_subtotal = txt_subtotal.Text
            Else
                dc_doc_documento_salida.a_dbl_subtotal = 0
            End If

            If Not txt_descuento.Text = "" Then
                dc_doc_documento_salida.a_dbl_descuento = txt_descuento.Text
            Else
                dc_doc_documento_salida.a_dbl_descuento = 0
            End If

            If Not txt_iva.Text = "" Then
                dc_doc_documento_salida.a_dbl_iva = txt_iva.Text
            Else
                dc_doc_documento_salida.a_dbl_iva = 0
            End If

            If Not txt_total.Text = "" Then
                dc_doc_documento_salida.a_dbl_total = txt_total.Text
            Else
                dc_doc_documento_salida.a_dbl_total = 0
            End If

            If Not txt_costo.Text = "" Then
                dc_doc_documento_salida.a_dbl_costo = txt_costo.Text
            Else
                dc_doc_documento_salida.a_dbl_costo = 0
            End If

            If Not txt_rentabilidad.Text = "" Then
                dc_doc_documento_salida.a_dbl_rentabilidad = txt_rentabilidad.Text
            Else
                dc_doc_documento_salida.a_dbl_rentabilidad = 0
            End If

            If Not txt_trm.Text = "" Then
                dc_doc_documento_salida.a_dbl_trm = txt_trm.Text
            Else
                dc_doc_documento_salida.a_dbl_trm = 0
            End If

            ' Only the main date is range-checked. A value later than the current server time sets
            ' the invalid-date message and leaves before anything is saved.
            If Not fec_fecha_fh.Texto = "" Then

                If fec_fecha_fh.FechaSeleccionada <= Now Then
                    dc_doc_documento_salida.a_dat_fecha_fh = fec_fecha_fh.FechaSeleccionada
                    lbl_mensaje.Text = ""
                Else
                    lbl_mensaje.Text = Resources.res_mensajes.fechaInvalida
                    Exit Sub
                End If


            End If

            ' An empty date box leaves the stored date as it is; the same holds for the next two
            ' dates.
            If Not fec_fechaSugerida_fh.Texto = "" Then
                dc_doc_documento_salida.a_dat_fechaSugerida_fh = fec_fechaSugerida_fh.FechaSeleccionada
            End If

            If Not fec_fechaCierre_ff.Texto = "" Then
                dc_doc_documento_salida.a_dat_fechaCierre_ff = fec_fechaCierre_ff.FechaSeleccionada
            End If

            If Not fec_fechaLimite_fh.Texto = "" Then
                dc_doc_documento_salida.a_dat_fechaLimite_fh = fec_fechaLimite_fh.FechaSeleccionada
            End If

            If bus_subtipoDocumento.ValorSeleccionado <> -1 Then
                dc_doc_documento_salida.a_int_id_subtipoDocumento = bus_subtipoDocumento.ValorSeleccionado
            End If

            If bus_tercero_cliente.ValorSeleccionado <> -1 Then
                dc_doc_documento_salida.a_int_id_tercero_cliente = bus_tercero_cliente.ValorSeleccionado
            End If

            If bus_documento.ValorSeleccionado <> -1 Then
                dc_doc_documento_salida.a_int_id_documento = bus_documento.ValorSeleccionado
            End If

            If bus_tercero_proveedor.ValorSeleccionado <> -1 Then
                dc_doc_documento_salida.a_int_id_tercero_proveedor = bus_tercero_proveedor.ValorSeleccionado
            End If

            If bus_prioridadDocumento.ValorSeleccionado <> -1 Then
                dc_doc_documento_salida.a_int_id_prioridadDocumento = bus_prioridadDocumento.ValorSeleccionado
            End If

            ' When no currency is selected, id 1 is stored.
            If bus_moneda.ValorSeleccionado <> -1 Then
                dc_doc_documento_salida.a_int_id_moneda = bus_moneda.ValorSeleccionado
            Else
                dc_doc_documento_salida.a_int_id_moneda = 1
            End If

            If bus_estadoTipoDocumento.ValorSeleccionado <> -1 Then
                dc_doc_documento_salida.a_int_id_estadoTipoDocumento = bus_estadoTipoDocumento.ValorSeleccionado
            End If

            If bus_motivoestado.ValorSeleccionado <> -1 Then
                dc_doc_documento_salida.a_int_id_motivoestado = bus_motivoestado.ValorSeleccionado
            End If

            ' Id 0 means the record has never been inserted.
            If a_int_idRegistroSeleccionado = 0 Then
                'Para creaciones establecer el primer estado del flujo 
                If Not Request.QueryString("src") = "" Then
                    ' A "src" query value becomes the parent document id, overriding the
                    ' bus_documento choice above.
                    dc_doc_documento_salida.a_int_id_documento = Request.QueryString("src")
                End If

                ' A new record always starts in the first state of the flow for its subtype,
                ' whatever the state lookup shows.
                dc_doc_documento_salida.a_int_id_estadoTipoDocumento = Documento.f_int_estadoInicial(dc_doc_documento_salida.a_int_id_subtipoDocumento, web.f_str_empresaActual("doc_estadotipodocumento"))


                ' The parent is loaded so the flow can check whether a document of this subtype
                ' may follow the parent's subtype and state. A -1 from that check stops the insert
                ' and shows the flow error message.
                Dim dc_doc_padre As New doc_documento(dc_doc_documento_salida.a_int_id_documento, web.f_int_usuarioActual)

                'SE VALIDA SI ES NECESARIO PEDIR CONFIRMACION  ANTES DE GUARDAR
                If Documento.f_int_validaReplicarItemsEnFlujoDocumento(dc_doc_padre.a_int_id_subtipoDocumento, dc_doc_padre.a_int_id_estadoTipoDocumento, dc_doc_documento_salida.a_int_id_subtipoDocumento, web.f_str_empresaActual("doc_flujoDocumento")) <> -1 Then


                    If dc_doc_documento_salida.a_int_id_subtipoDocumento = 15 AndAlso TypeOf dc_doc_padre Is doc_documento_ot AndAlso CType(dc_doc_padre, doc_documento_ot).a_int_id_equipo = 0 Then
                        str_resultadoCRUD = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "OTsinEquipo")
                    End If

                    'si necesita atbs obligatorios - vista emergente para ingresar atbs
                    If Documento.f_bol_documentoConAtributosObligatorios(dc_doc_documento_salida.a_int_id_subtipoDocumento, web.f_str_empresaActual) Then
                        ' When attributes are mandatory, the record is not inserted. The argument
                        ' and flag are set so the page can request the attributes, and the object
                        ' is serialized under the same base name that s_enlazar later reads.
                        a_str_argumento = "inc_datosEquipo"
                        a_bln_atributoObligatorio = True
                        Dim obj_serializador As New Serializador
                        str_resultadoCRUD = obj_serializador.f_str_serializar(HttpContext.Current.Server.MapPath("../../archivos/temp/"), Request.RawUrl.Substring(Request.RawUrl.IndexOf("doc_"), Request.RawUrl.IndexOf(".aspx") - Request.RawUrl.IndexOf("doc_")) & "_" & web.f_int_usuarioActual, dc_doc_documento_salida)
                    Else
                        a_str_argumento = ""
                        ' Otherwise the record is inserted directly. The code below relies on
                        ' a_int_id holding the new id after this call.
                        str_resultadoCRUD = dc_doc_documento_salida.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual(), Nothing)
                    End If


                Else
                    str_resultadoCRUD = Resources.res_mensajes.errorFlujoDocumento
                End If

            Else
                ' Existing records are updated in place; the flow checks apply only to creation.
                str_resultadoCRUD = dc_doc_documento_salida.f_strActualizar()

            End If

            'aplicar y/o actualizar contactos
            If str_resultadoCRUD = "" And busContactos.ValorSeleccionado <> "" Then

                ' The comma list is turned into an integer list and applied to the saved document
                ' id.
                str_resultadoCRUD = New doc_documento_contacto(web.f_int_usuarioActual).f_str_actualizarXdocumento(Miscelanea.f_intV_crearLista(busContactos.ValorSeleccionado), dc_doc_documento_salida.a_int_id, web.f_str_empresaActual("doc_documento"), web.f_str_licencia(True))

            End If

            If Not str_resultadoCRUD = "" Then
                ' On failure a_int_idRegistroSeleccionado is not changed, so saving a new record
                ' again attempts another insert rather than an update.
                lbl_mensaje.Text = Resources.res_mensajes.errorGuardar & ": " & str_resultadoCRUD
            Else
                ' An id that differs from the one the form started with means an insert just
                ' happened; updates skip this block.
                If a_int_idRegistroSeleccionado <> dc_doc_documento_salida.a_int_id Then

                    '   Agregar Trazabilidad en el equipo si existe ot

                    If dc_doc_documento_salida.a_int_id_subtipoDocumento = 15 Then
                        ' For subtype 15, records the equipment movement using the "src" query
                        ' value as the work-order id and the new document as the outbound one.
                        str_resultadoCRUD = f_str_generarTrazabilidad(p_int_idOT:=Request.QueryString("src"), p_int_idDocsalida:=dc_doc_documento_salida.a_int_id)
                    End If


                    ' The page's creation actions produce the message text that the user finally
                    ' sees.
                    lbl_mensaje.Text = CType(Page, FormularioDocumento).s_accionesAlCrearDocumento(a_int_idRegistroDuplicar, dc_doc_documento_salida.a_int_id, txt_documento_numero)

                    '**crear y cambiar a estado CERRADO el documento de la actividad de la orden de trabajo
                    If dc_doc_documento_salida.a_int_id_subtipoDocumento = 15 Then

                        Dim dc_doc_actividad As New doc_documento(dc_doc_documento_salida.a_int_id, web.f_int_usuarioActual)

                        ' For subtype 15, the just-created document is moved to the state looked
                        ' up by code "CER" for the record's Eid.
                        str_resultadoCRUD = (New Documento).f_str_cambiarEstadoDocumento(dc_doc_actividad, Documento.f_int_estadoDocumento("CER", 6, dc_doc_documento_salida.f_str_getEid), web.f_str_empresaActual, web.f_str_licencia(True), web.f_int_usuarioActual, web.f_str_empresaActual, web.f_str_empresaActual)

                    End If


                    ' Stored so the form now treats the record as existing and later saves update
                    ' it; s_cambiarEstadoControles then runs with the new id in place.
                    a_int_idRegistroSeleccionado = dc_doc_documento_salida.a_int_id
                    s_cambiarEstadoControles()
                End If
            End If

        End Sub

        ''' <summary>
        ''' Finds the equipment tied to document p_int_idOT and sets its client and branch from the
        ''' OT that document points to as its parent. It then registers a type 4 movement linked to
        ''' outbound document p_int_idDocsalida. Returns "" when no equipment with a positive id is
        ''' found, and otherwise the result of the movement registration.
        ''' </summary>
        Public Function f_str_generarTrazabilidad(p_int_idOT As Integer, p_int_idDocsalida As Integer) As String

            Dim dc_equ_trazabilidad As New equ_trazabilidad(web.f_int_usuarioActual())
            Dim dc_equ_equipo As equ_equipo = Nothing
            Dim str_resultadoCRUD As String

            Dim dc_doc_documento As New doc_documento(p_int_idOT, -1)
            ' Type 2 reads the equipment directly from the work order. Any other type falls back
            ' to the first active traceability row for that document, and no rows leaves no
            ' equipment.
            If dc_doc_documento.a_int_id_tipodocumento = 2 Then
                dc_equ_equipo = New equ_equipo(New doc_documento_ot(p_int_idOT, -1).a_int_id_equipo, web.f_int_usuarioActual()) 'buscamos el equipo de la orden de trabajo
            Else
                'buscamos el ultimo equipo asociado a ese documento, en caso que el documeno no tenga equipo asociado
                Dim dtt_traz As DataTable = equ_trazabilidad.f_dttequ_trazabilidades("active=1 and id_documento in (" & CStr(p_int_idOT) & ")", "", "", "")
                If dtt_traz.Rows.Count > 0 Then
                    dc_equ_equipo = New equ_equipo(CInt(dtt_traz.Rows(0).Item("id_equipo")), web.f_int_usuarioActual())
                End If
            End If

            '--actualizar ubicacion 
            'el tercero y la sucursal se toma de la OT
            Dim dc_doc_ot As New doc_documento_ot(dc_doc_documento.a_int_id_documento, -1)
            ' The client and branch come from the document's parent, loaded as doc_documento_ot,
            ' and are written to the equipment before the movement is built.
            If dc_equ_equipo IsNot Nothing Then
                dc_equ_equipo.a_int_id_tercero = dc_doc_ot.a_int_id_tercero_cliente
                dc_equ_equipo.a_int_id_sucursal = dc_doc_ot.a_int_id_sucursal
                dc_equ_equipo.f_strActualizar(Nothing)
            End If

            ' The movement is recorded only for equipment with a positive id. Its date comes from
            ' the form's main date, and its hour meter from the equipment's current reading.
            If Not dc_equ_equipo Is Nothing AndAlso dc_equ_equipo.a_int_id > 0 Then

                dc_equ_trazabilidad.a_bol_esSoporte = False
                dc_equ_trazabilidad.a_dat_fecha_ff = fec_fecha_fh.FechaSeleccionada
                dc_equ_trazabilidad.a_dbl_horometro = dc_equ_equipo.a_dbl_horometroActual
                dc_equ_trazabilidad.a_int_id_equipo = dc_equ_equipo.a_int_id
                dc_equ_trazabilidad.a_int_id_sucursal = dc_equ_equipo.a_int_id_sucursal
                dc_equ_trazabilidad.a_int_id_tercero = dc_equ_equipo.a_int_id_tercero
                dc_equ_trazabilidad.a_str_trazabilidad = "Remisión de salida"
                dc_equ_trazabilidad.a_int_id_documento = p_int_idDocsalida
                dc_equ_trazabilidad.a_int_id_tipoTrazabilidad = 4
                ' The traceability row and the equipment are registered together under the license
                ' and the company scope for equ_equipo.
                str_resultadoCRUD = Equipo.f_str_regMovimiento(dc_equ_trazabilidad, dc_equ_equipo, web.f_str_licencia(True), web.f_str_empresaActual("equ_equipo"))
            Else
                str_resultadoCRUD = ""
            End If

            Return str_resultadoCRUD

        End Function


#End Region


    End Class
End Namespace
