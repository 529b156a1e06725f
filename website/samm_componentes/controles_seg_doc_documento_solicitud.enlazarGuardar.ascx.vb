' Fills a service-request form from a stored document and writes the form back on save. s_enlazar
' has two sources. With a positive id it loads the record from the data layer. Otherwise it reads
' a serialized object from a temp file, keyed by page name and user id. s_guardarFormulario copies
' the controls into a doc_documento_solicitud, checks the date and hour meter, and then inserts,
' updates or serializes the object to that same temp location. After a successful write it saves
' taxonomy, equipment traceability and contacts. Both methods share a_int_idRegistroSeleccionado,
' a_str_uid, m_bol_registroEditable and a_enu_estadoFormulario, and s_guardarFormulario relies on
' s_enlazar having set them.
Imports capadatos.samm_datos
Imports samm_logica
Imports samm_logica.Miscelanea
Imports System.Configuration.ConfigurationManager
Imports System.IO
Imports sam_controles.websamm
Imports System.Web.HttpContext
Imports website.samm_web
Imports website.localhost
Imports System.Web.UI.WebControls
Imports System.Web.UI

Namespace samm_componentes
Partial Class controles_seg_doc_documento_solicitud
Inherits formularioASCX

    ''' <summary>
    ''' Binds every control for p_int_idRegistro. A positive id reads the database. Zero or a
    ''' negative id looks for a temp file left by an earlier save that needed mandatory attributes;
    ''' if no file exists, the controls are left untouched.
    ''' </summary>
    Sub s_enlazar(p_int_idRegistro As Integer)
        ' Reads the PermitirServicioProspecto setting for the current company. Rows(0) throws
        ' IndexOutOfRangeException when no such config row exists.
        Dim str_filtroFuncionalidad = gen_config.f_dttgen_configes("modulo = 'documentos' and config = 'PermitirServicioProspecto'", "eid", "id, config,valor", web.f_str_empresaActual).Rows(0).Item("valor").ToString
        ' The client finder is narrowed to clients only when the value is non-empty, contains
        ' "False", and the control is not in search mode. For example, "False" gives esCliente=1,
        ' while "True" or "" also admits prospects.
        If Not (str_filtroFuncionalidad = "") And str_filtroFuncionalidad.Contains("False") And Not m_bol_buscar Then
            bus_tercero_cliente.a_str_filtros = "esCliente=1"
        Else
            bus_tercero_cliente.a_str_filtros = "(esProspecto=1 or esCliente=1)"
        End If
        If (p_int_idRegistro > 0) Then
            ' The same id is loaded twice. The request view supplies the form fields, and the base
            ' document supplies the workflow state and the id used to look up contacts.
            Dim doc_documento As New doc_documento_solicitud(p_int_idRegistro, web.f_int_usuarioActual)
            Dim docDocumento As New doc_documento(p_int_idRegistro, web.f_int_usuarioActual)
            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = doc_documento.f_str_getUid()
            ' Editability is decided from the record uid and the "doc_documento.solicitud" key. It
            ' drives every finder below: editable finders get the id with blank text, while
            ' read-only ones only show the auxiliary description.
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "doc_documento.solicitud")
            If Not m_bol_registroEditable Then
                ' The auxiliary description fields (the *_aux properties) are loaded only for
                ' read-only records, because only that path displays them.
                doc_documento.f_str_enlazarAuxiliares()
            End If
            If m_bol_registroEditable Then
                bus_departamentoSolicitud.ValorSeleccionado = doc_documento.a_int_id_departamentoSolicitud
                bus_departamentoSolicitud.a_str_texto = ""
            Else
                bus_departamentoSolicitud.a_str_texto = doc_documento.a_str_departamentoSolicitud_aux
            End If
            If m_bol_registroEditable Then
                bus_UsuarioAsignado.ValorSeleccionado = doc_documento.a_int_id_usuario_asignado
                bus_UsuarioAsignado.a_str_texto = ""
            Else
                bus_UsuarioAsignado.a_str_texto = doc_documento.a_str_usuario_asignado_aux
            End If
            If m_bol_registroEditable Then
                bus_medioSolicitud.ValorSeleccionado = doc_documento.a_int_id_medioSolicitud
                bus_medioSolicitud.a_str_texto = ""
            Else
                bus_medioSolicitud.a_str_texto = doc_documento.a_str_medioSolicitud_aux
            End If
            If m_bol_registroEditable Then
                bus_tercero_cliente.ValorSeleccionado = doc_documento.a_int_id_tercero_cliente
                bus_tercero_cliente.a_str_texto = ""
                ' Runs after the client id is assigned, so it works with the new selection.
                s_bus_tercero(False)
            Else
                bus_tercero_cliente.a_str_texto = doc_documento.a_str_tercero_cliente_aux
            End If
            If m_bol_registroEditable Then
                bus_UsuarioAsignado.ValorSeleccionado = doc_documento.a_int_id_usuario_asignado
                bus_UsuarioAsignado.a_str_texto = ""
            Else
                bus_UsuarioAsignado.a_str_texto = doc_documento.a_str_usuario_asignado_aux
            End If
            If m_bol_registroEditable Then
                bus_sucursal.ValorSeleccionado = doc_documento.a_int_id_sucursal
                bus_sucursal.a_str_texto = ""
                s_bus_sucursal(False)
            Else
                bus_sucursal.a_str_texto = doc_documento.a_str_sucursal_aux
            End If
            ' Loads the branch whatever the edit mode. An estadoTercero above 1 shows the blocked
            ' label as resource text plus the state name. For example, state 1 hides the label,
            ' and state 3 shows it followed by the name of state 3.
            Dim ter_sucursal = New ter_sucursal(doc_documento.a_int_id_sucursal, web.f_int_usuarioActual())
            If ter_sucursal.a_int_id_estadoTercero > 1 Then
                lbl_sucursalBloqueado.Visible = True
                lbl_sucursalBloqueado.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "sucursalBloqueado") & New ter_estadoTercero(ter_sucursal.a_int_id_estadoTercero, -1).a_str_estadoTercero
            Else
                lbl_sucursalBloqueado.Visible = False
            End If
            If m_bol_registroEditable Then
                bus_equipo.ValorSeleccionado = doc_documento.a_int_id_equipo
                bus_equipo.a_str_texto = ""
                s_bus_equipo(False)
            Else
                bus_equipo.a_str_texto = doc_documento.a_str_equipo_aux
            End If
            If m_bol_registroEditable Then
                bus_zona.ValorSeleccionado = doc_documento.a_int_id_zona
                bus_zona.a_str_texto = ""
            Else
                bus_zona.a_str_texto = doc_documento.a_str_zona_aux
            End If

            ' Gives the taxonomy control the record id so it can show this document's
            ' classification.
            tax_taxonomia.a_int_idObjeto = p_int_idRegistro
            txt_cargo.Text = doc_documento.a_str_cargo
            txt_direccion.Texto = doc_documento.a_str_direccion
            fec_fecha_fh.FechaSeleccionada = doc_documento.a_dat_fecha_fh
            fec_fechasugerida_ff.FechaSeleccionada = doc_documento.a_dat_fechaSugerida_fh
            fec_fechaLimite_fh.FechaSeleccionada = doc_documento.a_dat_fechaLimite_fh
            txt_email.Text = doc_documento.a_str_email
            txt_fax.Text = doc_documento.a_str_fax
            txt_telefono.Text = doc_documento.a_str_telefono
            txt_solicitante.Text = doc_documento.a_str_solicitante
            txt_notas.Texto = doc_documento.a_str_motivoServicio
            fec_fechaCierre_ff.FechaSeleccionada = doc_documento.a_dat_fechaCierre_ff
            If doc_documento.a_bol_solucionTelefonica Then
                rbl_solucionTelefonica.SelectedValue = "1"
            Else
                rbl_solucionTelefonica.SelectedValue = "0"
            End If
            txt_documento_codigo.Text = doc_documento.a_str_documento_codigo
            ' Assigns an Integer to Text through implicit conversion, so 42 is displayed as "42".
            txt_documento_numero.Text = doc_documento.a_int_documento_numero
            txt_prefijo.Text = doc_documento.a_str_prefijo

            ' Queries the active contact rows of the base document and passes their id_contacto
            ' column with a comma separator. The resulting string becomes the contact selector's
            ' value, which s_guardarFormulario later turns back into a list.
            busContactos.ValorSeleccionado = Miscelanea.f_str_campoToComas(
                doc_documento_contacto.f_dttdoc_documento_contactos("active=1 and id_documento=" & docDocumento.a_int_id,
                                                                    "",
                                                                    "id_contacto",
                                                                    web.f_str_empresaActual("doc_documento")),
                "id_contacto",
                ",")

            ' Read-write needs both an editable record and the create or edit permission that
            ' matches the id. Anything else is read-only.
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 And a_bln_puedeCrear Then
                    a_enu_estadoFormulario = enu_estadoFormulario.lectura_escritura
                ElseIf a_int_idRegistroSeleccionado > 0 And a_bln_puedeEditar Then
                    a_enu_estadoFormulario = enu_estadoFormulario.lectura_escritura
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.solo_lectura
                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.solo_lectura
            End If

            bus_estados.ValorSeleccionado = docDocumento.a_int_id_estadoTipoDocumento
            bus_prioridadDocumento.ValorSeleccionado = doc_documento.a_int_id_prioridadDocumento
            ' Each finder's s_enlazar runs after its ValorSeleccionado is set, so it renders the
            ' chosen item.
            bus_prioridadDocumento.s_enlazar()
            bus_tercero_proveedor.ValorSeleccionado = doc_documento.a_int_id_tercero_proveedor
            bus_tercero_proveedor.s_enlazar()
            bus_subtipoDocumento.ValorSeleccionado = doc_documento.a_int_id_subtipoDocumento
            ' Casting Page with DirectCast throws InvalidCastException if the host page is not a
            ' FormularioDocumento. The subtype is assigned first so the page can set the prefix
            ' from it before the subtype control binds.
            DirectCast(Page, FormularioDocumento).s_setPrefijo(bus_subtipoDocumento,
                                                               txt_prefijo,
                                                               True,
                                                               True)
            bus_subtipoDocumento.s_enlazar()
        Else
            ' Builds the temp path from the RawUrl text between "doc_" and ".aspx" plus the user
            ' id. For example, "/app/doc_solicitud.aspx" with user 7 gives "doc_solicitud_7.dat"
            ' (start 5, length 18-5=13). A URL without either marker makes Substring throw.
            Dim str_ruta = Current.Server.MapPath("../../archivos/temp/") & Request.RawUrl.Substring(Request.RawUrl.IndexOf("doc_"), Request.RawUrl.IndexOf(".aspx") - Request.RawUrl.IndexOf("doc_")) & "_" & web.f_int_usuarioActual() & ".dat"
            If IO.File.Exists(str_ruta) Then
                Dim ser = New Serializador
                ' The same file is deserialized twice, once into each typed variable. The request
                ' object supplies the fields, and the base document supplies state and contacts.
                Dim doc_documentoReporteTecnico As doc_documento_solicitud = ser.f_bol_desSerializar(str_ruta)
                Dim docDocumento As doc_documento = ser.f_bol_desSerializar(str_ruta)
                a_str_uid = doc_documentoReporteTecnico.f_str_getUid()
                ' Editability is still worked out here so a_str_uid and m_bol_registroEditable
                ' hold values for later steps. In this branch every finder is bound with s_enlazar
                ' whatever the result.
                m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "doc_documento.solicitud")
                bus_departamentoSolicitud.ValorSeleccionado = doc_documentoReporteTecnico.a_int_id_departamentoSolicitud
                bus_departamentoSolicitud.s_enlazar()
                bus_UsuarioAsignado.ValorSeleccionado = doc_documentoReporteTecnico.a_int_id_usuario_asignado
                bus_UsuarioAsignado.s_enlazar()
                bus_medioSolicitud.ValorSeleccionado = doc_documentoReporteTecnico.a_int_id_medioSolicitud
                bus_medioSolicitud.s_enlazar()
                bus_tercero_cliente.ValorSeleccionado = doc_documentoReporteTecnico.a_int_id_tercero_cliente
                bus_tercero_cliente.s_enlazar()
                bus_sucursal.ValorSeleccionado = doc_documentoReporteTecnico.a_int_id_sucursal
                bus_sucursal.s_enlazar()
                Dim ter_sucursal = New ter_sucursal(doc_documentoReporteTecnico.a_int_id_sucursal, web.f_int_usuarioActual())
                ' Same blocked-branch check as in the stored-record path: any estadoTercero above
                ' 1 shows the label.
                If ter_sucursal.a_int_id_estadoTercero > 1 Then
                    lbl_sucursalBloqueado.Visible = True
                    lbl_sucursalBloqueado.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "sucursalBloqueado") & New ter_estadoTercero(ter_sucursal.a_int_id_estadoTercero, -1).a_str_estadoTercero
                Else
                    lbl_sucursalBloqueado.Visible = False
                End If
                bus_equipo.ValorSeleccionado = doc_documentoReporteTecnico.a_int_id_equipo
                bus_equipo.s_enlazar()
                bus_zona.ValorSeleccionado = doc_documentoReporteTecnico.a_int_id_zona
                bus_zona.s_enlazar()
                txt_cargo.Text = doc_documentoReporteTecnico.a_str_cargo
                txt_direccion.Texto = doc_documentoReporteTecnico.a_str_direccion
                fec_fecha_fh.FechaSeleccionada = doc_documentoReporteTecnico.a_dat_fecha_fh
                fec_fechasugerida_ff.FechaSeleccionada = doc_documentoReporteTecnico.a_dat_fechaSugerida_fh
                fec_fechaLimite_fh.FechaSeleccionada = doc_documentoReporteTecnico.a_dat_fechaLimite_fh
                txt_email.Text = doc_documentoReporteTecnico.a_str_email
                txt_fax.Text = doc_documentoReporteTecnico.a_str_fax
                txt_telefono.Text = doc_documentoReporteTecnico.a_str_telefono
                txt_solicitante.Text = doc_documentoReporteTecnico.a_str_solicitante
                txt_notas.Texto = doc_documentoReporteTecnico.a_str_motivoServicio
                fec_fechaCierre_ff.FechaSeleccionada = doc_documentoReporteTecnico.a_dat_fechaCierre_ff
                If doc_documentoReporteTecnico.a_bol_solucionTelefonica Then
                    rbl_solucionTelefonica.SelectedValue = "1"
                Else
                    rbl_solucionTelefonica.SelectedValue = "0"
                End If
                txt_documento_codigo.Text = doc_documentoReporteTecnico.a_str_documento_codigo
                bus_subtipoDocumento.ValorSeleccionado = doc_documentoReporteTecnico.a_int_id_subtipoDocumento
                ' Sets the subtype before the prefix call, as in the stored-record path. Here
                ' txt_prefijo is then overwritten from the file further down.
                DirectCast(Page, FormularioDocumento).s_setPrefijo(bus_subtipoDocumento,
                                                                   txt_prefijo,
                                                                   True,
                                                                   True)
                bus_subtipoDocumento.s_enlazar()
                bus_tercero_proveedor.ValorSeleccionado = doc_documentoReporteTecnico.a_int_id_tercero_proveedor
                bus_tercero_proveedor.s_enlazar()
                bus_prioridadDocumento.ValorSeleccionado = doc_documentoReporteTecnico.a_int_id_prioridadDocumento
                bus_prioridadDocumento.s_enlazar()
                txt_documento_numero.Text = doc_documentoReporteTecnico.a_int_documento_numero
                txt_prefijo.Text = doc_documentoReporteTecnico.a_str_prefijo
                ' Contacts are looked up by the deserialized base document's id. For an object
                ' that was never inserted, that id is whatever value was serialized.
                busContactos.ValorSeleccionado = Miscelanea.f_str_campoToComas(
                    doc_documento_contacto.f_dttdoc_documento_contactos("active=1 and id_documento=" & docDocumento.a_int_id,
                                                                        "",
                                                                        "id_contacto",
                                                                        web.f_str_empresaActual("doc_documento")),
                    "id_contacto",
                    ",")
                bus_estados.ValorSeleccionado = docDocumento.a_int_id_estadoTipoDocumento
            End If
        End If
    End Sub
    ''' <summary>
    ''' Copies the controls into the selected record and persists it. Each validation failure writes
    ''' lbl_mensaje and returns before anything is written. Later steps run only while str_mensaje
    ''' stays empty, and the first non-empty message is shown with the errorGuardar prefix.
    ''' </summary>
    Public Sub s_guardarFormulario()
        Dim doc_documento_solicitud = New doc_documento_solicitud(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        ' Keeps the equipment id from before any edit, so the traceability update can detect a
        ' changed equipment.
        Dim int_equipoAnterior = doc_documento_solicitud.a_int_id_equipo

        Dim str_mensaje = ""
        ' -1 means nothing is selected in a finder. The stored value is then kept rather than
        ' cleared.
        If bus_departamentoSolicitud.ValorSeleccionado <> -1 Then doc_documento_solicitud.a_int_id_departamentoSolicitud = bus_departamentoSolicitud.ValorSeleccionado
        If bus_medioSolicitud.ValorSeleccionado <> -1 Then doc_documento_solicitud.a_int_id_medioSolicitud = bus_medioSolicitud.ValorSeleccionado
        If bus_equipo.ValorSeleccionado <> -1 Then doc_documento_solicitud.a_int_id_equipo = bus_equipo.ValorSeleccionado
        If bus_sucursal.ValorSeleccionado <> -1 Then doc_documento_solicitud.a_int_id_sucursal = bus_sucursal.ValorSeleccionado
        If bus_zona.ValorSeleccionado <> -1 Then doc_documento_solicitud.a_int_id_zona = bus_zona.ValorSeleccionado
        If bus_UsuarioAsignado.ValorSeleccionado <> -1 Then doc_documento_solicitud.a_int_id_usuario_asignado = bus_UsuarioAsignado.ValorSeleccionado
        ' The currency is always set to 1 whatever is on the form.
        doc_documento_solicitud.a_int_id_moneda = 1

        ' An empty date box keeps the stored date. A date later than the current server time is
        ' rejected; for example, choosing tomorrow shows fechaInvalida and nothing is saved.
        If fec_fecha_fh.Texto <> "" Then
            If fec_fecha_fh.FechaSeleccionada <= Now Then
                doc_documento_solicitud.a_dat_fecha_fh = fec_fecha_fh.FechaSeleccionada
                lbl_mensaje.Text = ""
            Else
                lbl_mensaje.Text = Resources.res_mensajes.fechaInvalida
                Return
            End If
        End If

        ' Loads every 'param' setting of the company with the company id concatenated into the
        ' filter. The same table is walked again after an insert.
        Dim dtt_config = gen_config.f_dttgen_configes("modulo = 'param' and eid=" & web.f_str_empresaActual & "", "eid", "config, valor, descripcion", web.f_str_empresaActual)
        Dim str_valor As String
        For Each dr_config As DataRow In dtt_config.Rows
            str_valor = dr_config.Item("valor")
            Dim str_descripcion As String = dr_config.Item("descripcion")
            ' CamposSolicitud holds a comma list of field names. For example, "equipo,zona" is
            ' split and each entry is compared with the enum member name "equipo", so the
            ' equipment checks run once per matching entry.
            If dr_config.Item("config") = "CamposSolicitud" Then
                Dim lst_camposSolicitud As String() = str_valor.Split(",")
                For int_contador = 0 To lst_camposSolicitud.Length - 1
                    If lst_camposSolicitud(int_contador) = enu_camposSolicitud.equipo.ToString() Then
                        If bus_equipo.ValorSeleccionado <> -1 Then
                            doc_documento_solicitud.a_int_id_equipo = bus_equipo.ValorSeleccionado
                            Dim equ_equipo = New equ_equipo(bus_equipo.ValorSeleccionado, web.f_int_usuarioActual)
                            ' A visible but empty hour meter box stops the save with
                            ' horometroVacio.
                            If txt_horometro.Visible = True AndAlso txt_horometro.Text.Equals("") Then
                                str_mensaje = Resources.res_mensajes.horometroVacio
                                lbl_mensaje.Text = Resources.res_mensajes.errorGuardar & ": " & str_mensaje
                                Return
                            End If

                            ' The hour meter block runs only while the form state is other than
                            ' read-write.
                            If a_enu_estadoFormulario <> enu_estadoFormulario.lectura_escritura Then
                                Dim int_equipoAnterior2 = doc_documento_solicitud.a_int_id_equipo
                                If (str_mensaje = "" AndAlso Equipo.f_bol_manejaHorometro(equ_equipo.a_int_id_catalogo_equipo)) Then
                                    ' Reaching here with empty text means the box is hidden,
                                    ' because a visible empty box already returned. The
                                    ' equipment's current reading is used instead.
                                    If txt_horometro.Text = "" Then txt_horometro.Text = equ_equipo.a_dbl_horometroActual

                                    ' f_str_horometroValido returns "" for a valid reading,
                                    ' checked against the equipment and the request date. Any
                                    ' other result stops the save with horometroInvalido.
                                    If (str_mensaje = "" AndAlso Equipo.f_bol_manejaHorometro(equ_equipo.a_int_id_catalogo_equipo) AndAlso Equipo.f_str_horometroValido(txt_horometro.Text, int_equipoAnterior2, fec_fecha_fh.FechaSeleccionada).Equals("")) Then
                                        ' Fills a traceability entry of type horometro. It takes
                                        ' its data from the document, the equipment's current
                                        ' state, owner and branch, and the request date.
                                        Dim equ_trazabilidad = New equ_trazabilidad(web.f_int_usuarioActual)
                                        equ_trazabilidad.a_int_id_documento = doc_documento_solicitud.a_int_id
                                        equ_trazabilidad.a_int_id_reporteTecnico = doc_documento_solicitud.a_int_id
                                        equ_trazabilidad.a_dbl_horometro = txt_horometro.Text
                                        equ_trazabilidad.a_int_id_equipo = equ_equipo.a_int_id_equipo
                                        equ_trazabilidad.a_int_id_estadoEquipo = equ_equipo.a_int_id_estadoEquipo
                                        equ_trazabilidad.a_int_id_tipoTrazabilidad = samm_logica.enu_tipoTrazabilidad.horometro
                                        equ_trazabilidad.a_int_id_tercero = equ_equipo.a_int_id_tercero
                                        equ_trazabilidad.a_int_id_sucursal = equ_equipo.a_int_id_sucursal
                                        equ_trazabilidad.a_dat_fecha_ff = fec_fecha_fh.FechaSeleccionada
                                        a_str_uid = doc_documento_solicitud.f_str_getUid
                                    Else
                                        lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "horometroInvalido")
                                        Return
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        Next

        ' Limit and suggested dates are optional. An empty box keeps the stored value.
        If fec_fechaLimite_fh.Texto <> "" Then
            doc_documento_solicitud.a_dat_fechaLimite_fh = fec_fechaLimite_fh.FechaSeleccionada
        End If
        If fec_fechasugerida_ff.Texto <> "" Then
            doc_documento_solicitud.a_dat_fechaSugerida_fh = fec_fechasugerida_ff.FechaSeleccionada
        End If
        doc_documento_solicitud.a_str_email = txt_email.Text
        doc_documento_solicitud.a_str_fax = txt_fax.Text
        doc_documento_solicitud.a_str_telefono = txt_telefono.Text
        doc_documento_solicitud.a_str_solicitante = txt_solicitante.Text
        ' The notes text is copied into three fields: motivoServicio, documento and
        ' documento_solicitud.
        doc_documento_solicitud.a_str_motivoServicio = txt_notas.Texto
        doc_documento_solicitud.a_str_documento = txt_notas.Texto
        doc_documento_solicitud.a_str_documento_solicitud = txt_notas.Texto
        doc_documento_solicitud.a_str_cargo = txt_cargo.Text
        doc_documento_solicitud.a_str_direccion = txt_direccion.Texto

        ' A closing date is kept only for an existing record whose date control is not Date's
        ' default value. New records always get #1/1/1900#.
        If fec_fechaCierre_ff.FechaSeleccionada <> Nothing And a_int_idRegistroSeleccionado > 0 Then
            doc_documento_solicitud.a_dat_fechaCierre_ff = fec_fechaCierre_ff.FechaSeleccionada
        Else
            doc_documento_solicitud.a_dat_fechaCierre_ff = #1/1/1900#
        End If
        ' The list values "1" and "0" convert implicitly to True and False. New records, or an
        ' empty selection, store False.
        If (rbl_solucionTelefonica.SelectedValue <> Nothing AndAlso rbl_solucionTelefonica.SelectedValue <> "") And a_int_idRegistroSeleccionado > 0 Then
            doc_documento_solicitud.a_bol_solucionTelefonica = rbl_solucionTelefonica.SelectedValue
        Else
            doc_documento_solicitud.a_bol_solucionTelefonica = 0
        End If

        doc_documento_solicitud.a_str_documento_codigo = txt_documento_codigo.Text
        If (bus_subtipoDocumento.ValorSeleccionado <> -1) Then doc_documento_solicitud.a_int_id_subtipoDocumento = bus_subtipoDocumento.ValorSeleccionado
        If (bus_tercero_cliente.ValorSeleccionado <> -1) Then doc_documento_solicitud.a_int_id_tercero_cliente = bus_tercero_cliente.ValorSeleccionado
        If (bus_tercero_proveedor.ValorSeleccionado <> -1) Then doc_documento_solicitud.a_int_id_tercero_proveedor = bus_tercero_proveedor.ValorSeleccionado
        If (bus_prioridadDocumento.ValorSeleccionado <> -1) Then doc_documento_solicitud.a_int_id_prioridadDocumento = bus_prioridadDocumento.ValorSeleccionado
        ' The implicit String-to-Integer conversion throws InvalidCastException for non-numeric
        ' text.
        If txt_documento_numero.Text <> "" Then doc_documento_solicitud.a_int_documento_numero = txt_documento_numero.Text
        ' The prefix always comes from the selected subtype record, replacing whatever txt_prefijo
        ' shows. With no subtype, that record is loaded with id -1.
        doc_documento_solicitud.a_str_prefijo = New doc_subtipoDocumento(bus_subtipoDocumento.ValorSeleccionado, -1).a_str_prefijo

        Dim intDocNumero_funcionesVB As Integer
        ' Zero means the record is not yet stored, so the insert path runs. Any other id is
        ' updated in place.
        If a_int_idRegistroSeleccionado = 0 Then

            ' A "src" query value becomes the origin document whose subtype and state the flow
            ' check uses.
            If Request.QueryString("src") <> "" Then
                doc_documento_solicitud.a_int_id_documento = Request.QueryString("src")
            End If

            ' New documents start in the initial state configured for their subtype.
            doc_documento_solicitud.a_int_id_estadoTipoDocumento = Documento.f_int_estadoInicial(doc_documento_solicitud.a_int_id_subtipoDocumento, web.f_str_empresaActual("doc_estadotipodocumento"))
            Dim doc_documentoOrigen = New doc_documento(doc_documento_solicitud.a_int_id_documento, web.f_int_usuarioActual)
            ' A result of -1 means the flow from the origin document's subtype and state to this
            ' subtype is not allowed, and the save ends with errorFlujoDocumento.
            Dim estado As Integer = Documento.f_int_validaReplicarItemsEnFlujoDocumento(doc_documentoOrigen.a_int_id_subtipoDocumento, doc_documentoOrigen.a_int_id_estadoTipoDocumento, doc_documento_solicitud.a_int_id_subtipoDocumento, web.f_str_empresaActual("doc_flujoDocumento"))

            If estado <> -1 Then
                ' When the subtype has mandatory attributes, the object is serialized to the temp
                ' path read by s_enlazar instead of being inserted. An empty result returns at
                ' once; an error falls through to the error label.
                If Documento.f_bol_documentoConAtributosObligatorios(doc_documento_solicitud.a_int_id_subtipoDocumento, web.f_str_empresaActual) Then
                    a_str_argumento = "inc_datosEquipo"
                    a_bln_atributoObligatorio = True

                    str_mensaje = New Serializador().f_str_serializar(Current.Server.MapPath("../../archivos/temp/"), Request.RawUrl.Substring(Request.RawUrl.IndexOf("doc_"), Request.RawUrl.IndexOf(".aspx") - Request.RawUrl.IndexOf("doc_")) & "_" & web.f_int_usuarioActual(), doc_documento_solicitud)
                    If str_mensaje = "" Then Return
                Else
                    a_str_argumento = ""
                    ' f_int_asignarProveedor may replace the object before the insert, so its
                    ' return value is used from here on.
                    doc_documento_solicitud = f_int_asignarProveedor(doc_documento_solicitud)
                    str_mensaje = doc_documento_solicitud.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
                End If
                ' After a successful insert the generated number is shown, and the hour meter is
                ' recorded against the new document id.
                If str_mensaje = "" Then
                    intDocNumero_funcionesVB = doc_documento_solicitud.a_int_documento_numero
                    txt_documento_numero.Text = intDocNumero_funcionesVB
                    doc_documento_solicitud.a_int_id_equipo = bus_equipo.ValorSeleccionado
                    For Each dr_config As DataRow In dtt_config.Rows
                        str_valor = dr_config.Item("valor")
                        Dim str_descripcion As String = dr_config.Item("descripcion")
                        If dr_config.Item("config") = "CamposSolicitud" Then
                            Dim lst_camposSolicitud As String() = str_valor.Split(",")
                            For int_contador = 0 To lst_camposSolicitud.Length - 1
                                If lst_camposSolicitud(int_contador) = enu_camposSolicitud.equipo.ToString() Then
                                    Dim equ_equipo = New equ_equipo(bus_equipo.ValorSeleccionado, web.f_int_usuarioActual)
                                    If txt_horometro.Visible = True AndAlso txt_horometro.Text.Equals("") Then
                                        str_mensaje = Resources.res_mensajes.horometroVacio
                                        lbl_mensaje.Text = Resources.res_mensajes.errorGuardar & ": " & str_mensaje
                                        Return
                                    ElseIf (Equipo.f_bol_manejaHorometro(equ_equipo.a_int_id_catalogo_equipo)) Then
                                        ' Double.Parse throws FormatException for non-numeric
                                        ' text. Its result goes only to lbl_mensaje, not to
                                        ' str_mensaje, so the later steps still run.
                                        lbl_mensaje.Text = Equipo.f_str_actualizarHorometro(doc_documento_solicitud.a_int_id_equipo, 0, Double.Parse(txt_horometro.Text), doc_documento_solicitud.a_dat_fecha_fh, web.f_int_usuarioActual(), doc_documento_solicitud.a_int_id)
                                    End If
                                End If
                            Next
                        End If
                    Next
                End If
            Else
                str_mensaje = Resources.res_mensajes.errorFlujoDocumento
            End If
        Else
            ' Existing records are updated with no flow check and no hour meter update.
            str_mensaje = doc_documento_solicitud.f_strActualizar(Nothing)
        End If

        ' Taxonomy is saved only when its row is visible and nothing has failed so far.
        If str_mensaje = "" And tr_taxonomia.Visible = True Then
            str_mensaje = New Taxonomia().f_str_guardarTaxonomia(tax_taxonomia.a_str_idRegistroSeleccionadoTaxonomia, "doc_documento.solicitud", doc_documento_solicitud.a_int_id, web.f_int_usuarioActual, web.f_str_licencia(True), web.f_str_empresaActual)
        End If

        ' Traceability is refreshed only when the equipment differs from the value loaded at the
        ' start. For example, 12 changed to 15 triggers it, while 12 kept as 12 does not.
        If int_equipoAnterior <> doc_documento_solicitud.a_int_id_equipo And str_mensaje = "" Then
            str_mensaje = Equipo.f_str_actualizarTrazabilidadDocumento(doc_documento_solicitud.a_int_id, doc_documento_solicitud.a_int_id_equipo, doc_documento_solicitud.a_int_id_sucursal, web.f_str_empresaActual("equ_trazabilidad"), web.f_str_licencia(True), web.f_int_usuarioActual)
        End If

        ' With no prior error, exactly one of these two contact steps runs. A selection replaces
        ' the document's contact list, and an empty selection disables its contacts.
        If str_mensaje = "" And busContactos.ValorSeleccionado <> "" Then
            str_mensaje = New doc_documento_contacto(web.f_int_usuarioActual).f_str_actualizarXdocumento(f_intV_crearLista(busContactos.ValorSeleccionado), doc_documento_solicitud.a_int_id, web.f_str_empresaActual("doc_documento"), web.f_str_licencia(True))
        End If
        If str_mensaje = "" And busContactos.ValorSeleccionado = "" Then
            str_mensaje = New Documento().f_str_InhabilitarContacto(doc_documento_solicitud.a_int_id, web.f_int_usuarioActual, web.f_str_empresaActual, web.f_str_licencia(True))
        End If
        If str_mensaje = "" Then
            ' The ids differ only after an insert. The page's creation actions then run, and the
            ' control stores the new id and refreshes its state, so a second save takes the update
            ' path.
            If a_int_idRegistroSeleccionado <> doc_documento_solicitud.a_int_id Then
                lbl_mensaje.Text = DirectCast(Page, FormularioDocumento).s_accionesAlCrearDocumento(a_int_idRegistroDuplicar, doc_documento_solicitud.a_int_id, txt_documento_numero)
                a_int_idRegistroSeleccionado = doc_documento_solicitud.a_int_id
                s_cambiarEstadoControles()
            End If
        Else
            ' Every failure collected in str_mensaje is shown with the errorGuardar prefix.
            lbl_mensaje.Text = Resources.res_mensajes.errorGuardar & ": " & str_mensaje
        End If
    End Sub

End Class
End Namespace
