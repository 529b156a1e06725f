' Fills a requisition document form and saves it back, reading either a stored record or a
' temporary serialized file. s_enlazar loads the record for a positive id, or otherwise restores a
' copy from the temp file named by f_str_nombreTemporal. For a loaded record, the result of
' Aplicacion.f_bol_registroEditable decides whether each lookup gets an id or only display text,
' and it also sets the form's show or edit state. s_guardarFormulario copies the controls into a
' requisition object and then inserts or updates it. When the subtype has mandatory attributes, it
' writes the object to that same temp file, which a later s_enlazar call reads back. Both methods
' share a_int_idRegistroSeleccionado, a_str_uid and m_bol_registroEditable with the base
' formularioASCX.
Imports System.Web
Imports samm_logica
Imports capadatos.samm_datos
Imports website.samm_web

Namespace samm_componentes
Partial Public Class controles_seg_doc_documento_requisicion
    Inherits formularioASCX

    ''' <summary>
    ''' A positive id loads the stored record. Zero or a negative id falls to the temp-file branch,
    ''' which does nothing if no file exists. In every case bus_prioridadDocumento.s_enlazar runs at
    ''' the end.
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        If p_int_idRegistro > 0 Then
            ' The requisition is loaded for the current user. Its uid feeds the editability check
            ' below.
            Dim requisicion As New doc_documento_requisicion(p_int_idRegistro, web.f_int_usuarioActual)
            Me.a_int_idRegistroSeleccionado = p_int_idRegistro
            Me.a_str_uid = requisicion.f_str_getUid

            ' The flag decides the whole load. When it is True, lookups receive ids and empty
            ' text. When it is False, they receive the auxiliary display strings, and the form is
            ' put in show state.
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "doc_documento.requisicion")
            'Cargamos los campos auxiliares 
            If Not m_bol_registroEditable Then
                ' Auxiliary text fields such as a_str_tercero_cliente_aux are filled only here, so
                ' they are fetched only for records that cannot be edited.
                requisicion.f_str_enlazarAuxiliares()
            End If
            txt_documento_requisicion.Text = requisicion.a_str_documento_requisicion
            txt_telefonoEntrega.Text = requisicion.a_str_telefonoEntrega
            txt_direccionEntrega.Texto = requisicion.a_str_direccionEntrega
            txt_asunto.Text = requisicion.a_str_asunto
            txt_observaciones.Texto = requisicion.a_str_observaciones
            txt_solicitante.Text = requisicion.a_str_solicitante
            If m_bol_registroEditable Then
                ' The selected id is set before the text is cleared and before
                ' s_bus_tercero(False) is called, so that call sees the new id.
                bus_tercero_cliente.ValorSeleccionado = requisicion.a_int_id_tercero_cliente
                bus_tercero_cliente.a_str_texto = ""
                s_bus_tercero(False)
            Else
                bus_tercero_cliente.a_str_texto = requisicion.a_str_tercero_cliente_aux
            End If
            If (m_bol_registroEditable) Then
                bus_sucursal.ValorSeleccionado = requisicion.a_int_id_sucursal
                bus_sucursal.a_str_texto = ""
                s_bus_sucursal(False)
            Else
                bus_sucursal.a_str_texto = requisicion.a_str_sucursal_aux
            End If

            ' A second object of type doc_documento is loaded for the same id. It supplies the
            ' monetary totals and the a_int_id used in the contacts query.
            Dim requisicionD_campodoc As New doc_documento(p_int_idRegistro, web.f_int_usuarioActual)
            txt_documento_codigo.Text = requisicion.a_str_documento_codigo
            txt_documento_numero.Text = CStr(requisicion.a_int_documento_numero)
            txt_prefijo.Text = requisicion.a_str_prefijo
            ' "{0:F}" formats as fixed-point with the current culture's default decimal digits, so
            ' 1234.5 becomes "1234.50" where two digits and a dot are the default.
            ' s_guardarFormulario parses these strings back with CDbl under the same culture.
            txt_subtotal.Text = String.Format("{0:F}", requisicionD_campodoc.a_dbl_subtotal)
            txt_descuento.Text = String.Format("{0:F}", requisicionD_campodoc.a_dbl_descuento)
            txt_iva.Text = String.Format("{0:F}", requisicionD_campodoc.a_dbl_iva)
            txt_total.Text = String.Format("{0:F}", requisicionD_campodoc.a_dbl_total)
            txt_costo.Text = String.Format("{0:F}", requisicionD_campodoc.a_dbl_costo)
            txt_rentabilidad.Text = String.Format("{0:F}", requisicionD_campodoc.a_dbl_rentabilidad)
            txt_trm.Text = String.Format("{0:F}", requisicionD_campodoc.a_dbl_trm)
            fec_fecha_fh.FechaSeleccionada = requisicion.a_dat_fecha_fh
            fec_fechaSugerida_fh.FechaSeleccionada = requisicion.a_dat_fechaSugerida_fh
            fec_fechaCierre_ff.FechaSeleccionada = requisicion.a_dat_fechaCierre_ff
            fec_fechaLimite_fh.FechaSeleccionada = requisicion.a_dat_fechaLimite_fh

            If m_bol_registroEditable Then
                bus_subtipoDocumento.ValorSeleccionado = requisicion.a_int_id_subtipoDocumento
                ' The hosting page must be a FormularioDocumento, otherwise CType throws
                ' InvalidCastException. The prefix is set from the subtype just assigned on the
                ' line above.
                CType(Page, FormularioDocumento).s_setPrefijo(bus_subtipoDocumento, txt_prefijo, True, True)

                bus_subtipoDocumento.a_str_texto = ""
            Else
                bus_subtipoDocumento.a_str_texto = requisicion.a_str_subtipoDocumento_aux
            End If
            If m_bol_registroEditable Then
                bus_documento.ValorSeleccionado = requisicion.a_int_id_documento
                bus_documento.a_str_texto = ""
            Else
                bus_documento.a_str_texto = requisicion.a_str_documento_aux
            End If
            If m_bol_registroEditable Then
                bus_tercero_proveedor.ValorSeleccionado = requisicion.a_int_id_tercero_proveedor
                bus_tercero_proveedor.a_str_texto = ""
            Else
                bus_tercero_proveedor.a_str_texto = requisicion.a_str_tercero_proveedor_aux
            End If
            If m_bol_registroEditable Then
                bus_prioridadDocumento.ValorSeleccionado = requisicion.a_int_id_prioridadDocumento
                bus_prioridadDocumento.a_str_texto = ""
            Else
                bus_prioridadDocumento.a_str_texto = requisicion.a_str_prioridadDocumento_aux
            End If
            If m_bol_registroEditable Then
                bus_moneda.ValorSeleccionado = requisicion.a_int_id_moneda
                bus_moneda.a_str_texto = ""
            Else
                bus_moneda.a_str_texto = requisicion.a_str_moneda_aux
            End If
            If m_bol_registroEditable Then
                bus_estadoTipoDocumento.ValorSeleccionado = requisicion.a_int_id_estadoTipoDocumento
                bus_estadoTipoDocumento.a_str_texto = ""
            Else
                bus_estadoTipoDocumento.a_str_texto = requisicion.a_str_estadoTipoDocumento_aux
            End If
            If m_bol_registroEditable Then
                bus_motivoestado.ValorSeleccionado = requisicion.a_int_id_motivoestado
                bus_motivoestado.a_str_texto = ""
            Else
                bus_motivoestado.a_str_texto = requisicion.a_str_motivoestado_aux
            End If

            ' Active contacts of the document are read into a comma-separated string of
            ' id_contacto values. s_guardarFormulario splits this string again through
            ' Miscelanea.f_intV_crearLista.
            busContactos.ValorSeleccionado = Miscelanea.f_str_campoToComas(doc_documento_contacto.f_dttdoc_documento_contactos("active=1 and id_documento=" & requisicionD_campodoc.a_int_id, "", "id_contacto", web.f_str_empresaActual("doc_documento")), "id_contacto", ",")
            '-------------------------------------------------------------------
            '---------------PERMISOS PARA EDITAR ALGUN CONTROL------->

            If m_bol_registroEditable Then
                ' a_int_idRegistroSeleccionado was set to a positive id above, so in this branch
                ' the choice between editar and mostrar rests on a_bln_puedeEditar.
                If (a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear) Then
                    a_enu_estadoFormulario = enu_estadoFormulario.editar
                ElseIf (a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar) Then
                    a_enu_estadoFormulario = enu_estadoFormulario.editar
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.mostrar
                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.mostrar
            End If

        Else

            ' MapPath resolves the relative folder against the current request. For example, the
            ' page frm_doc_documento_requisicion.aspx with user 7 gives the file
            ' doc_documento_requisicion_7.dat.
            Dim str_ruta As String = HttpContext.Current.Server.MapPath("../../archivos/temp/") & f_str_nombreTemporal() & ".dat"
            If IO.File.Exists(str_ruta) Then

                Dim v_ser As New Serializador
                Dim v_doc_documento_requisicion As doc_documento_requisicion

                ' This restores the object that s_guardarFormulario serialized when mandatory
                ' attributes were pending.
                v_doc_documento_requisicion = DirectCast(v_ser.f_bol_desSerializar(str_ruta), doc_documento_requisicion)

                Dim v_doc_documento As doc_documento
                ' The same file is deserialized a second time and cast to doc_documento. The
                ' totals and the id for the contacts query are taken from this second object.
                v_doc_documento = DirectCast(v_ser.f_bol_desSerializar(str_ruta), doc_documento)

                Me.a_str_uid = v_doc_documento_requisicion.f_str_getUid
                ' In the restored branch this flag is computed but not used. Every lookup gets its
                ' id and is rebound with s_enlazar, whatever the flag says.
                m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "doc_documento.requisicion")

                txt_documento_requisicion.Text = v_doc_documento_requisicion.a_str_documento_requisicion

                txt_telefonoEntrega.Text = v_doc_documento_requisicion.a_str_telefonoEntrega

                txt_direccionEntrega.Texto = v_doc_documento_requisicion.a_str_direccionEntrega

                txt_asunto.Text = v_doc_documento_requisicion.a_str_asunto

                txt_observaciones.Texto = v_doc_documento_requisicion.a_str_observaciones

                txt_solicitante.Text = v_doc_documento_requisicion.a_str_solicitante


                bus_tercero_cliente.ValorSeleccionado = v_doc_documento_requisicion.a_int_id_tercero_cliente

                bus_tercero_cliente.s_enlazar()

                bus_sucursal.ValorSeleccionado = v_doc_documento_requisicion.a_int_id_sucursal

                bus_sucursal.s_enlazar()


                txt_documento_codigo.Text = v_doc_documento_requisicion.a_str_documento_codigo

                txt_documento_numero.Text = CStr(v_doc_documento_requisicion.a_int_documento_numero)

                txt_prefijo.Text = v_doc_documento_requisicion.a_str_prefijo

                txt_subtotal.Text = String.Format("{0:F}", v_doc_documento.a_dbl_subtotal)

                txt_descuento.Text = String.Format("{0:F}", v_doc_documento.a_dbl_descuento)

                txt_iva.Text = String.Format("{0:F}", v_doc_documento.a_dbl_iva)

                txt_total.Text = String.Format("{0:F}", v_doc_documento.a_dbl_total)

                txt_costo.Text = String.Format("{0:F}", v_doc_documento.a_dbl_costo)

                txt_rentabilidad.Text = String.Format("{0:F}", v_doc_documento.a_dbl_rentabilidad)

                txt_trm.Text = String.Format("{0:F}", v_doc_documento.a_dbl_trm)


                fec_fecha_fh.FechaSeleccionada = v_doc_documento_requisicion.a_dat_fecha_fh

                fec_fechaSugerida_fh.FechaSeleccionada = v_doc_documento_requisicion.a_dat_fechaSugerida_fh

                fec_fechaCierre_ff.FechaSeleccionada = v_doc_documento_requisicion.a_dat_fechaCierre_ff

                fec_fechaLimite_fh.FechaSeleccionada = v_doc_documento_requisicion.a_dat_fechaLimite_fh

                bus_subtipoDocumento.ValorSeleccionado = v_doc_documento_requisicion.a_int_id_subtipoDocumento
                ' The prefix is set before bus_subtipoDocumento is rebound, the same order used
                ' for a stored record.
                CType(Page, FormularioDocumento).s_setPrefijo(bus_subtipoDocumento, txt_prefijo, True, True)
                bus_subtipoDocumento.s_enlazar()

                bus_documento.ValorSeleccionado = v_doc_documento_requisicion.a_int_id_documento

                bus_documento.s_enlazar()

                bus_tercero_proveedor.ValorSeleccionado = v_doc_documento_requisicion.a_int_id_tercero_proveedor

                bus_tercero_proveedor.s_enlazar()

                ' This lookup is not rebound here, because the s_enlazar call after the outer If
                ' covers it for both branches.
                bus_prioridadDocumento.ValorSeleccionado = v_doc_documento_requisicion.a_int_id_prioridadDocumento


                bus_moneda.ValorSeleccionado = v_doc_documento_requisicion.a_int_id_moneda

                bus_moneda.s_enlazar()

                bus_estadoTipoDocumento.ValorSeleccionado = v_doc_documento_requisicion.a_int_id_estadoTipoDocumento

                bus_estadoTipoDocumento.s_enlazar()

                bus_motivoestado.ValorSeleccionado = v_doc_documento_requisicion.a_int_id_motivoestado

                bus_motivoestado.s_enlazar()

                busContactos.ValorSeleccionado = Miscelanea.f_str_campoToComas(doc_documento_contacto.f_dttdoc_documento_contactos("active=1 and id_documento=" & v_doc_documento.a_int_id, "", "id_contacto", web.f_str_empresaActual("doc_documento")), "id_contacto", ",")

            End If

        End If

        ' This call sits outside both branches, so it also runs when no id and no temp file were
        ' found.
        bus_prioridadDocumento.s_enlazar()

    End Sub

    ''' <summary>
    ''' The object starts from the stored record, or from id 0 for a new one. Lookups left
    ''' unselected (-1) and empty fields therefore keep whatever values the constructor gave, unless
    ''' a default is assigned below.
    ''' </summary>
    Public Sub s_guardarFormulario()

        '------------PARAMETROS DE LA PAGINA------------------------
        Dim p_doc_doc_requisicion As New doc_documento_requisicion(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        ' An empty string means success all the way through. Any text is treated as an error and
        ' shown in lbl_mensaje.
        Dim str_mensajeError As String = ""

        '--------------------VARIABLES TRASVES DE FORMULARIOS------------------------------

        p_doc_doc_requisicion.a_str_documento_requisicion = txt_documento_requisicion.Text

        p_doc_doc_requisicion.a_str_telefonoEntrega = txt_telefonoEntrega.Text

        p_doc_doc_requisicion.a_str_direccionEntrega = txt_direccionEntrega.Texto

        p_doc_doc_requisicion.a_str_asunto = txt_asunto.Text

        p_doc_doc_requisicion.a_str_observaciones = txt_observaciones.Texto

        p_doc_doc_requisicion.a_str_solicitante = txt_solicitante.Text

        ' -1 is the lookup's "nothing selected" value. In that case the loaded sucursal is kept.
        If (Me.bus_sucursal.ValorSeleccionado <> -1) Then
            p_doc_doc_requisicion.a_int_id_sucursal = Me.bus_sucursal.ValorSeleccionado
        End If

        '--------------------VARIABLES DE DOCUMENTOS------------------------------
        Dim doc_requisicionD_campodoc As New doc_documento(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)

        p_doc_doc_requisicion.a_str_documento_codigo = txt_documento_codigo.Text

        ' An empty number keeps the loaded value. Non-numeric text makes CInt throw instead of
        ' showing a message.
        If txt_documento_numero.Text <> "" Then
            p_doc_doc_requisicion.a_int_documento_numero = CInt(txt_documento_numero.Text)
        End If

        ' The saved prefix comes from the selected subtype's record, not from txt_prefijo.
        p_doc_doc_requisicion.a_str_prefijo = New doc_subtipoDocumento(bus_subtipoDocumento.ValorSeleccionado, -1).a_str_prefijo
        ' Unlike the document number, each empty amount is stored as 0. CDbl parses with the
        ' current culture, so a value shown as "1234.50" reads back as 1234.5.
        If txt_subtotal.Text <> "" Then
            p_doc_doc_requisicion.a_dbl_subtotal = CDbl(txt_subtotal.Text)
        Else
            p_doc_doc_requisicion.a_dbl_subtotal = 0
        End If

        If txt_descuento.Text <> "" Then
            p_doc_doc_requisicion.a_dbl_descuento = CDbl(txt_descuento.Text)
        Else
            p_doc_doc_requisicion.a_dbl_descuento = 0
        End If

        If txt_iva.Text <> "" Then
            p_doc_doc_requisicion.a_dbl_iva = CDbl(txt_iva.Text)
        Else
            p_doc_doc_requisicion.a_dbl_iva = 0
        End If

        If txt_total.Text <> "" Then
            p_doc_doc_requisicion.a_dbl_total = CDbl(txt_total.Text)
        Else
            p_doc_doc_requisicion.a_dbl_total = 0
        End If

        If txt_costo.Text <> "" Then
            p_doc_doc_requisicion.a_dbl_costo = CDbl(txt_costo.Text)
        Else
            p_doc_doc_requisicion.a_dbl_costo = 0
        End If

        If txt_rentabilidad.Text <> "" Then
            p_doc_doc_requisicion.a_dbl_rentabilidad = CDbl(txt_rentabilidad.Text)
        Else
            p_doc_doc_requisicion.a_dbl_rentabilidad = 0
        End If

        If txt_trm.Text <> "" Then
            p_doc_doc_requisicion.a_dbl_trm = CDbl(txt_trm.Text)
        Else
            p_doc_doc_requisicion.a_dbl_trm = 0
        End If


        ' Only the main date is checked. A date later than Now shows fechaInvalida and leaves
        ' before anything is written, so nothing is inserted or updated.
        If fec_fecha_fh.Texto <> "" Then
            If fec_fecha_fh.FechaSeleccionada <= Now Then
                p_doc_doc_requisicion.a_dat_fecha_fh = fec_fecha_fh.FechaSeleccionada
                lbl_mensaje.Text = ""
            Else
                lbl_mensaje.Text = Resources.res_mensajes.fechaInvalida
                Exit Sub
            End If
        End If
        If fec_fechaSugerida_fh.Texto <> "" Then
            p_doc_doc_requisicion.a_dat_fechaSugerida_fh = fec_fechaSugerida_fh.FechaSeleccionada
        End If
        If fec_fechaCierre_ff.Texto <> "" Then
            p_doc_doc_requisicion.a_dat_fechaCierre_ff = fec_fechaCierre_ff.FechaSeleccionada
        End If

        If fec_fechaLimite_fh.Texto <> "" Then
            p_doc_doc_requisicion.a_dat_fechaLimite_fh = fec_fechaLimite_fh.FechaSeleccionada
        End If

        If (Me.bus_subtipoDocumento.ValorSeleccionado <> -1) Then
            p_doc_doc_requisicion.a_int_id_subtipoDocumento = Me.bus_subtipoDocumento.ValorSeleccionado
        End If

        If (Me.bus_tercero_cliente.ValorSeleccionado <> -1) Then
            p_doc_doc_requisicion.a_int_id_tercero_cliente = Me.bus_tercero_cliente.ValorSeleccionado
        End If

        If (Me.bus_documento.ValorSeleccionado <> -1) Then
            p_doc_doc_requisicion.a_int_id_documento = Me.bus_documento.ValorSeleccionado
        End If

        If (Me.bus_tercero_proveedor.ValorSeleccionado <> -1) Then
            p_doc_doc_requisicion.a_int_id_tercero_proveedor = Me.bus_tercero_proveedor.ValorSeleccionado
        End If

        If (Me.bus_prioridadDocumento.ValorSeleccionado <> -1) Then
            p_doc_doc_requisicion.a_int_id_prioridadDocumento = Me.bus_prioridadDocumento.ValorSeleccionado
        End If

        ' When no currency is selected, id 1 is stored.
        If (Me.bus_moneda.ValorSeleccionado <> -1) Then
            p_doc_doc_requisicion.a_int_id_moneda = Me.bus_moneda.ValorSeleccionado
        Else
            p_doc_doc_requisicion.a_int_id_moneda = 1
        End If
        ' The status lookup is read only when the form is in estado state. For a new record it is
        ' overwritten further down in any case.
        If (Me.a_enu_estadoFormulario = enu_estadoFormulario.estado) Then
            If (Me.bus_estadoTipoDocumento.ValorSeleccionado <> -1) Then
                p_doc_doc_requisicion.a_int_id_estadoTipoDocumento = Me.bus_estadoTipoDocumento.ValorSeleccionado
            End If
        End If
        If (Me.bus_motivoestado.ValorSeleccionado <> -1) Then
            p_doc_doc_requisicion.a_int_id_motivoestado = Me.bus_motivoestado.ValorSeleccionado
        End If
        '----------Seccion para insertar o actualizar registro---------------------------
        If (Me.a_int_idRegistroSeleccionado = 0) Then

            ' For a new record, a non-empty "src" query value sets the source document. CInt
            ' throws if that value is not numeric.
            If (Request.QueryString("src") <> "") Then
                p_doc_doc_requisicion.a_int_id_documento = CInt(Request.QueryString("src"))
            End If
            ' A new record always starts in the initial state of its subtype, for the current
            ' company's doc_estadotipodocumento.
            p_doc_doc_requisicion.a_int_id_estadoTipoDocumento = samm_logica.Documento.f_int_estadoInicial(CType(p_doc_doc_requisicion.a_int_id_subtipoDocumento, enu_subTipoDocumento), web.f_str_empresaActual("doc_estadotipodocumento"))

            ' The source document is loaded so its subtype and state can be checked against the
            ' flow rules for the new subtype.
            Dim requisicionD_campodoc As New doc_documento(p_doc_doc_requisicion.a_int_id_documento, web.f_int_usuarioActual)
            Dim flag As Integer = CInt(samm_logica.Documento.f_int_validaReplicarItemsEnFlujoDocumento(requisicionD_campodoc.a_int_id_subtipoDocumento, requisicionD_campodoc.a_int_id_estadoTipoDocumento, CStr(p_doc_doc_requisicion.a_int_id_subtipoDocumento), web.f_str_empresaActual("doc_flujoDocumento")))
            ' A result of -1 means the flow from the source document to this subtype is not
            ' allowed. Nothing is saved, and errorFlujoDocumento is reported.
            If flag <> -1 Then
                ' When the subtype needs mandatory attributes, the record is not inserted. The
                ' object is serialized to the temp file that s_enlazar reads back, and
                ' a_str_argumento and a_bln_atributoObligatorio are set. The serializer's return
                ' value is treated as the error text.
                If samm_logica.Documento.f_bol_documentoConAtributosObligatorios(p_doc_doc_requisicion.a_int_id_subtipoDocumento, web.f_str_empresaActual()) Then
                    a_str_argumento = "inc_datosEquipo"

                    a_bln_atributoObligatorio = True

                    str_mensajeError = (New Serializador).f_str_serializar(HttpContext.Current.Server.MapPath("../../archivos/temp/"), f_str_nombreTemporal(), p_doc_doc_requisicion)
                Else
                    a_str_argumento = ""
                    ' a_str_argumento is cleared before the insert, and the insert's return value
                    ' is the error text.
                    str_mensajeError = p_doc_doc_requisicion.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual(), Nothing)
                End If
            Else
                str_mensajeError = Resources.res_mensajes.errorFlujoDocumento
            End If
        Else
            ' An existing record is updated in place. The flow check and the initial-state rule
            ' apply only to new records.
            str_mensajeError = p_doc_doc_requisicion.f_strActualizar(Nothing)
        End If

        ' Contacts are written only after a successful save, and only when at least one contact is
        ' selected. The list is parsed from the comma string and tied to
        ' p_doc_doc_requisicion.a_int_id.
        If str_mensajeError = "" And busContactos.ValorSeleccionado <> "" Then
            str_mensajeError = (New doc_documento_contacto(web.f_int_usuarioActual)).f_str_actualizarXdocumento(Miscelanea.f_intV_crearLista(busContactos.ValorSeleccionado), p_doc_doc_requisicion.a_int_id, web.f_str_empresaActual("doc_documento"), web.f_str_licencia(True))
        End If

        If str_mensajeError <> "" Then
            lbl_mensaje.Text = Resources.res_mensajes.errorGuardar & ": " & str_mensajeError
            Exit Sub
        Else
            ' A different id after a successful save means a new record was created. The page's
            ' creation actions run with the duplicate-source id and the new id, and their returned
            ' text is shown. The new id then becomes the selected one before the controls are
            ' switched.
            If Me.a_int_idRegistroSeleccionado <> p_doc_doc_requisicion.a_int_id Then
                lbl_mensaje.Text = CType(Page, website.samm_web.FormularioDocumento).s_accionesAlCrearDocumento(Me.a_int_idRegistroDuplicar, p_doc_doc_requisicion.a_int_id, txt_documento_numero)
                Me.a_int_idRegistroSeleccionado = p_doc_doc_requisicion.a_int_id
                s_cambiarEstadoControles()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds the per-page, per-user temp name from the page file name, taking the text from "doc_"
    ''' up to ".aspx". For example, frm_doc_documento_requisicion.aspx with user 7 gives
    ''' doc_documento_requisicion_7. If the name lacks "doc_", IndexOf returns -1 and Substring
    ''' throws ArgumentOutOfRangeException.
    ''' </summary>
    Private Function f_str_nombreTemporal() As String
        Dim str_pagina As String = IO.Path.GetFileName(Me.Request.FilePath)
        Dim int_inicio As Integer = str_pagina.IndexOf("doc_")
        Return str_pagina.Substring(int_inicio, str_pagina.IndexOf(".aspx") - int_inicio) & "_" & web.f_int_usuarioActual
    End Function

End Class
End Namespace
