' Loads an incoming document (doc_documento_entrada) into the form's text boxes, lookups and date
' pickers, and saves the form back; after creating a record of subtype 14 it also registers an
' equipment traceability movement. s_enlazar reads a stored record, or, for ids of zero or less, a
' per-user temporary file. s_guardarFormulario writes that file instead of inserting when the
' subtype has mandatory attributes. Otherwise it fills the entry object from the controls, checks
' the document flow for new records, inserts or updates, then syncs contacts and runs the creation
' actions of the hosting FormularioDocumento page. Both methods share
' a_int_idRegistroSeleccionado, a_str_uid and m_bol_registroEditable with the base form.
Imports capadatos
Imports samm_logica
Imports System.Data.Common
Imports website.samm_web
Imports website.samm_web.web

Imports System.IO

Namespace samm_componentes
Partial Public Class controles_seg_doc_documento_entrada
    Inherits formularioASCX

    ''' <summary>
    ''' Fills the controls for record p_int_idRegistro. Any value above zero reads the database;
    ''' zero or less restores the temporary file for the current page and user. In the stored-record
    ''' path, read-only records show the auxiliary description texts in the lookups instead of
    ''' selected ids.
    ''' </summary>
    Public Sub s_enlazar(p_int_idRegistro As Integer)
        If p_int_idRegistro > 0 Then
            ' The entry record drives most fields; totals and contacts come from a separate
            ' doc_documento read of the same id further down.
            Dim cxp_factura As New samm_datos.doc_documento_entrada(p_int_idRegistro, f_int_usuarioActual)

            ' s_guardarFormulario reads this value later, and there a nonzero value means update
            ' instead of insert.
            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = cxp_factura.f_str_getUid
            ' The editable flag decides, for every lookup below, whether it gets a selectable id
            ' or only a fixed description text.
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "doc_documento.entrada")

            If Not m_bol_registroEditable Then
                ' Only read-only records need the _aux description fields, which the Else branches
                ' below show as plain text.
                cxp_factura.f_str_enlazarAuxiliares()
            End If
            txt_documento_entrada.Text = cxp_factura.a_str_documento_entrada
            txt_telefonoEntrega.Text = cxp_factura.a_str_telefonoEntrega
            txt_direccionEntrega.Texto = cxp_factura.a_str_direccionEntrega
            txt_asunto.Text = cxp_factura.a_str_asunto
            txt_observaciones.Texto = cxp_factura.a_str_observaciones
            txt_solicitante.Text = cxp_factura.a_str_solicitante
            If m_bol_registroEditable Then
                bus_usuario_recibe.ValorSeleccionado = cxp_factura.a_int_id_usuario_recibe
                bus_usuario_recibe.a_str_texto = ""
            Else
                bus_usuario_recibe.a_str_texto = cxp_factura.a_str_usuario_recibe_aux
            End If
            If m_bol_registroEditable Then
                bus_tercero_transportador.ValorSeleccionado = cxp_factura.a_int_id_tercero_transportador
                bus_tercero_transportador.a_str_texto = ""
            Else
                bus_tercero_transportador.a_str_texto = cxp_factura.a_str_tercero_transportador_aux
            End If
            If m_bol_registroEditable Then
                bus_tercero_cliente.ValorSeleccionado = cxp_factura.a_int_id_tercero_cliente
                bus_tercero_cliente.a_str_texto = ""
                ' The client id is assigned before s_bus_tercero is called; the branch block below
                ' keeps the same order with s_bus_sucursal.
                s_bus_tercero(False)
            Else
                bus_tercero_cliente.a_str_texto = cxp_factura.a_str_tercero_cliente_aux
            End If
            If m_bol_registroEditable Then
                bus_sucursal.ValorSeleccionado = cxp_factura.a_int_id_sucursal
                bus_sucursal.a_str_texto = ""
                s_bus_sucursal(False)
            Else
                bus_sucursal.a_str_texto = cxp_factura.a_str_sucursal_aux
            End If

            ' Reads the same id as a doc_documento to reach a_int_id_documento, the source
            ' document of this entry; zero or less means there is none.
            Dim cxp_doc_entrada As New samm_datos.doc_documento(p_int_idRegistro, f_int_usuarioActual)

            ' Without a source document the disable flags keep whatever they already held, since
            ' only the Else path of this method resets them.
            If cxp_doc_entrada.a_int_id_documento > 0 Then
                Dim cxp_doc_con_entrada As New samm_datos.doc_documento(cxp_doc_entrada.a_int_id_documento, f_int_usuarioActual)
                ' A source of document type 9 locks both the branch and client lookups; a source
                ' of any other type unlocks them.
                If cxp_doc_con_entrada.a_int_id_tipodocumento = 9 Then
                    bus_sucursal.a_bol_deshabilitar = True
                    bus_tercero_cliente.a_bol_deshabilitar = True
                Else
                    bus_sucursal.a_bol_deshabilitar = False
                    bus_tercero_cliente.a_bol_deshabilitar = False
                End If
            End If

            If cxp_factura.a_bol_esPorAjuste Then
                ' The radio list holds the flag as text, "1" for true and "0" for false, and
                ' s_guardarFormulario converts it back.
                rbl_esPorAjuste.SelectedValue = "1"
            Else
                rbl_esPorAjuste.SelectedValue = "0"
            End If

            Dim doc_documento_entrada As New samm_datos.doc_documento(p_int_idRegistro, f_int_usuarioActual)

            txt_documento_codigo.Text = cxp_factura.a_str_documento_codigo
            txt_documento_numero.Text = cxp_factura.a_int_documento_numero
            txt_prefijo.Text = cxp_factura.a_str_prefijo


            ' The F specifier writes fixed-point text with the current culture's default decimal
            ' digits; for example, 1234.5 becomes 1234.50 when that default is two.
            ' s_guardarFormulario converts the same text back in the same culture.
            txt_subtotal.Text = String.Format("{0:F}", doc_documento_entrada.a_dbl_subtotal)
            txt_descuento.Text = String.Format("{0:F}", doc_documento_entrada.a_dbl_descuento)
            txt_iva.Text = String.Format("{0:F}", doc_documento_entrada.a_dbl_iva)
            txt_total.Text = String.Format("{0:F}", doc_documento_entrada.a_dbl_total)
            txt_costo.Text = String.Format("{0:F}", doc_documento_entrada.a_dbl_costo)
            txt_rentabilidad.Text = String.Format("{0:F}", doc_documento_entrada.a_dbl_rentabilidad)
            txt_trm.Text = String.Format("{0:F}", doc_documento_entrada.a_dbl_trm)

            fec_fecha_fh.FechaSeleccionada = cxp_factura.a_dat_fecha_fh
            fec_fechaSugerida_fh.FechaSeleccionada = cxp_factura.a_dat_fechaSugerida_fh
            fec_fechaCierre_ff.FechaSeleccionada = cxp_factura.a_dat_fechaCierre_ff
            fec_fechaLimite_fh.FechaSeleccionada = cxp_factura.a_dat_fechaLimite_fh
            If m_bol_registroEditable Then
                bus_subtipoDocumento.ValorSeleccionado = cxp_factura.a_int_id_subtipoDocumento
                ' The subtype id is assigned before the page's s_setPrefijo is called, so the call
                ' receives the loaded subtype. The prefix box was already filled from the record
                ' above.
                CType(Me.Page, FormularioDocumento).s_setPrefijo(bus_subtipoDocumento, txt_prefijo, True, True)
                bus_subtipoDocumento.a_str_texto = ""
            Else
                bus_subtipoDocumento.a_str_texto = cxp_factura.a_str_subtipoDocumento_aux
            End If

            If m_bol_registroEditable Then
                bus_documento.ValorSeleccionado = cxp_factura.a_int_id_documento
                bus_documento.a_str_texto = ""
            Else
                bus_documento.a_str_texto = cxp_factura.a_str_documento_aux
            End If

            If m_bol_registroEditable Then
                bus_tercero_proveedor.ValorSeleccionado = cxp_factura.a_int_id_tercero_proveedor
                bus_tercero_proveedor.a_str_texto = ""
            Else
                bus_tercero_proveedor.a_str_texto = cxp_factura.a_str_tercero_proveedor_aux
            End If

            If m_bol_registroEditable Then
                bus_prioridadDocumento.ValorSeleccionado = cxp_factura.a_int_id_prioridadDocumento
                bus_prioridadDocumento.a_str_texto = ""
            Else
                bus_prioridadDocumento.a_str_texto = cxp_factura.a_str_prioridadDocumento_aux
            End If

            If m_bol_registroEditable Then
                bus_moneda.ValorSeleccionado = cxp_factura.a_int_id_moneda
                bus_moneda.a_str_texto = ""
            Else
                bus_moneda.a_str_texto = cxp_factura.a_str_moneda_aux
            End If

            If m_bol_registroEditable Then
                bus_estadoTipoDocumento.ValorSeleccionado = cxp_factura.a_int_id_estadoTipoDocumento
                bus_estadoTipoDocumento.a_str_texto = ""
            Else
                bus_estadoTipoDocumento.a_str_texto = cxp_factura.a_str_estadoTipoDocumento_aux
            End If

            If m_bol_registroEditable Then
                bus_motivoestado.ValorSeleccionado = cxp_factura.a_int_id_motivoestado
                bus_motivoestado.a_str_texto = ""
            Else
                bus_motivoestado.a_str_texto = cxp_factura.a_str_motivoestado_aux
            End If

            ' Loads the active contact links of this document and joins their id_contacto values
            ' with the comma separator into one string, such as "3,7". s_guardarFormulario turns
            ' that string back into ids with f_intV_crearLista.
            busContactos.ValorSeleccionado = Miscelanea.f_str_campoToComas(samm_datos.doc_documento_contacto.f_dttdoc_documento_contactos("active=1 and id_documento=" & doc_documento_entrada.a_int_id,
                                                                   "", "id_contacto", f_str_empresaActual("doc_documento")), "id_contacto", ",")

            ' A read-only record always ends in consulta. An editable one goes to edicion only
            ' when the matching create or edit permission is set.
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 Then
                    If a_bln_puedeCrear Then
                        a_enu_estadoFormulario = enu_estadoFormulario.edicion
                    Else
                        a_enu_estadoFormulario = enu_estadoFormulario.consulta
                    End If
                Else
                    If a_bln_puedeEditar Then
                        a_enu_estadoFormulario = enu_estadoFormulario.edicion
                    Else
                        a_enu_estadoFormulario = enu_estadoFormulario.consulta
                    End If
                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.consulta
            End If
        Else

            'TraerSerializado
            Dim p_str_path As String = (System.Web.HttpContext.Current.Server.MapPath("../../archivos/temp/") + Request.RawUrl.Substring(Request.RawUrl.IndexOf("doc_"), Request.RawUrl.IndexOf(".aspx") - Request.RawUrl.IndexOf("doc_")) & "_" & f_int_usuarioActual() & ".dat")

            ' A new record always starts with branch and client unlocked, whether or not a
            ' temporary file exists.
            bus_sucursal.a_bol_deshabilitar = False
            bus_tercero_cliente.a_bol_deshabilitar = False

            ' The path is the temp folder, then the page name cut from the raw URL between "doc_"
            ' and ".aspx", then "_", the user id and ".dat". For example,
            ' .../doc_documento_entrada.aspx with user 42 gives doc_documento_entrada_42.dat.
            ' s_guardarFormulario builds the same base name when it serializes. A URL lacking
            ' either marker makes Substring throw, and a missing file leaves the form empty.
            If System.IO.File.Exists(p_str_path) Then
                Dim p_ser_tempFile As New Serializador

                Dim p_docEntrada As samm_datos.doc_documento_entrada
                ' The same file is deserialized twice: once as the entry type for its own fields,
                ' and once as doc_documento for the totals and the contact lookup, mirroring the
                ' two objects of the stored path.
                p_docEntrada = p_ser_tempFile.f_bol_desSerializar(p_str_path)

                Dim p_padre_docEntrada As samm_datos.doc_documento
                p_padre_docEntrada = p_ser_tempFile.f_bol_desSerializar(p_str_path)
                a_str_uid = p_docEntrada.f_str_getUid
                m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "doc_documento.entrada")

                txt_documento_entrada.Text = p_docEntrada.a_str_documento_entrada
                txt_telefonoEntrega.Text = p_docEntrada.a_str_telefonoEntrega
                txt_direccionEntrega.Texto = p_docEntrada.a_str_direccionEntrega
                txt_asunto.Text = p_docEntrada.a_str_asunto
                txt_observaciones.Texto = p_docEntrada.a_str_observaciones
                txt_solicitante.Text = p_docEntrada.a_str_solicitante
                ' In this path every lookup gets its id followed by an s_enlazar refresh. There is
                ' no read-only branch, and the form state is not changed.
                bus_usuario_recibe.ValorSeleccionado = p_docEntrada.a_int_id_usuario_recibe
                bus_usuario_recibe.s_enlazar()
                bus_tercero_transportador.ValorSeleccionado = p_docEntrada.a_int_id_tercero_transportador
                bus_tercero_transportador.s_enlazar()
                bus_tercero_cliente.ValorSeleccionado = p_docEntrada.a_int_id_tercero_cliente
                bus_tercero_cliente.s_enlazar()

                bus_sucursal.ValorSeleccionado = p_docEntrada.a_int_id_sucursal
                bus_sucursal.s_enlazar()

                txt_documento_codigo.Text = p_docEntrada.a_str_documento_codigo
                txt_documento_numero.Text = p_docEntrada.a_int_documento_numero
                txt_prefijo.Text = p_docEntrada.a_str_prefijo

                txt_subtotal.Text = String.Format("{0:F}", p_padre_docEntrada.a_dbl_subtotal)
                txt_descuento.Text = String.Format("{0:F}", p_padre_docEntrada.a_dbl_descuento)
                txt_iva.Text = String.Format("{0:F}", p_padre_docEntrada.a_dbl_iva)
                txt_total.Text = String.Format("{0:F}", p_padre_docEntrada.a_dbl_total)
                txt_costo.Text = String.Format("{0:F}", p_padre_docEntrada.a_dbl_costo)
                txt_rentabilidad.Text = String.Format("{0:F}", p_padre_docEntrada.a_dbl_rentabilidad)
                txt_trm.Text = String.Format("{0:F}", p_padre_docEntrada.a_dbl_trm)

                fec_fecha_fh.FechaSeleccionada = p_docEntrada.a_dat_fecha_fh
                fec_fechaSugerida_fh.FechaSeleccionada = p_docEntrada.a_dat_fechaSugerida_fh
                fec_fechaCierre_ff.FechaSeleccionada = p_docEntrada.a_dat_fechaCierre_ff
                fec_fechaLimite_fh.FechaSeleccionada = p_docEntrada.a_dat_fechaLimite_fh
                bus_subtipoDocumento.ValorSeleccionado = p_docEntrada.a_int_id_subtipoDocumento
                ' As in the stored path, the subtype id is set before s_setPrefijo; here s_enlazar
                ' then refreshes the lookup display.
                CType(Me.Page, FormularioDocumento).s_setPrefijo(bus_subtipoDocumento, txt_prefijo, True, True)
                bus_subtipoDocumento.s_enlazar()

                bus_documento.ValorSeleccionado = p_docEntrada.a_int_id_documento
                bus_documento.s_enlazar()

                bus_tercero_proveedor.ValorSeleccionado = p_docEntrada.a_int_id_tercero_proveedor
                bus_tercero_proveedor.s_enlazar()

                bus_prioridadDocumento.ValorSeleccionado = p_docEntrada.a_int_id_prioridadDocumento
                bus_prioridadDocumento.s_enlazar()

                bus_moneda.ValorSeleccionado = p_docEntrada.a_int_id_moneda
                bus_moneda.s_enlazar()

                bus_estadoTipoDocumento.ValorSeleccionado = p_docEntrada.a_int_id_estadoTipoDocumento
                bus_estadoTipoDocumento.s_enlazar()

                bus_motivoestado.ValorSeleccionado = p_docEntrada.a_int_id_motivoestado
                bus_motivoestado.s_enlazar()

                If p_docEntrada.a_bol_esPorAjuste Then
                    rbl_esPorAjuste.SelectedValue = "1"
                Else
                    rbl_esPorAjuste.SelectedValue = "0"
                End If

                ' Contact links are looked up by the id held in the file and then refreshed with
                ' s_enlazar.
                busContactos.ValorSeleccionado = Miscelanea.f_str_campoToComas(samm_datos.doc_documento_contacto.f_dttdoc_documento_contactos("active=1 and id_documento=" & p_padre_docEntrada.a_int_id,
                                                                       "", "id_contacto", f_str_empresaActual("doc_documento")), "id_contacto", ",")
                busContactos.s_enlazar()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Copies the controls into a doc_documento_entrada for a_int_idRegistroSeleccionado, where
    ''' zero creates a new record, and saves it. Errors and results are reported only through
    ''' lbl_mensaje. A future main date returns before any write. A new record needs an allowed
    ''' document flow, and a subtype with mandatory attributes goes to the temporary file instead of
    ''' the database.
    ''' </summary>
    Public Sub s_guardarFormulario()

        Dim cmpl_cxp_factura As New samm_datos.doc_documento_entrada(a_int_idRegistroSeleccionado, f_int_usuarioActual)
        ' Empty means success so far; each later step checks or overwrites it, and any nonempty
        ' value ends up as the save error text.
        Dim str_mensaje As String = ""

        cmpl_cxp_factura.a_str_documento_entrada = txt_documento_entrada.Text
        cmpl_cxp_factura.a_str_telefonoEntrega = txt_telefonoEntrega.Text
        cmpl_cxp_factura.a_str_direccionEntrega = txt_direccionEntrega.Texto
        cmpl_cxp_factura.a_str_asunto = txt_asunto.Text
        cmpl_cxp_factura.a_str_observaciones = txt_observaciones.Texto
        cmpl_cxp_factura.a_str_solicitante = txt_solicitante.Text
        ' -1 is the lookups' no-selection value; in that case the field keeps what the record was
        ' loaded with. The same rule holds for every lookup below.
        If bus_usuario_recibe.ValorSeleccionado <> -1 Then
            cmpl_cxp_factura.a_int_id_usuario_recibe = bus_usuario_recibe.ValorSeleccionado
        End If
        If bus_tercero_transportador.ValorSeleccionado <> -1 Then
            cmpl_cxp_factura.a_int_id_tercero_transportador = bus_tercero_transportador.ValorSeleccionado
        End If
        If bus_sucursal.ValorSeleccionado <> -1 Then
            cmpl_cxp_factura.a_int_id_sucursal = bus_sucursal.ValorSeleccionado
        End If

        Dim cmpl_cxp_doc_entrada As New samm_datos.doc_documento(a_int_idRegistroSeleccionado, f_int_usuarioActual)
        ' Since doc_documento_entrada converts to doc_documento, this variable now names the same
        ' entry object. Everything set through it below therefore reaches the object that
        ' f_strInsertar, f_strActualizar or the serializer receive.
        cmpl_cxp_doc_entrada = cmpl_cxp_factura

        cmpl_cxp_doc_entrada.a_str_documento_codigo = txt_documento_codigo.Text
        If txt_documento_numero.Text <> "" Then
            ' The text is converted implicitly to Integer, so a non-numeric value makes this
            ' assignment throw.
            cmpl_cxp_doc_entrada.a_int_documento_numero = txt_documento_numero.Text
        End If
        Dim subtipo As New samm_datos.doc_subtipoDocumento(bus_subtipoDocumento.ValorSeleccionado, -1)
        ' The saved prefix comes from the chosen subtype, not from txt_prefijo, so typing in that
        ' box does not change the record.
        cmpl_cxp_doc_entrada.a_str_prefijo = subtipo.a_str_prefijo

        ' An empty total saves as 0; any other text converts implicitly to Double in the current
        ' culture, the same culture the F format used when showing it.
        If txt_subtotal.Text <> "" Then
            cmpl_cxp_doc_entrada.a_dbl_subtotal = txt_subtotal.Text
        Else
            cmpl_cxp_doc_entrada.a_dbl_subtotal = 0
        End If

        If txt_descuento.Text <> "" Then
            cmpl_cxp_doc_entrada.a_dbl_descuento = txt_descuento.Text
        Else
            cmpl_cxp_doc_entrada.a_dbl_descuento = 0
        End If

        If txt_iva.Text <> "" Then
            cmpl_cxp_doc_entrada.a_dbl_iva = txt_iva.Text
        Else
            cmpl_cxp_doc_entrada.a_dbl_iva = 0
        End If

        If txt_total.Text <> "" Then
            cmpl_cxp_doc_entrada.a_dbl_total = txt_total.Text
        Else
            cmpl_cxp_doc_entrada.a_dbl_total = 0
        End If

        If txt_costo.Text <> "" Then
            cmpl_cxp_doc_entrada.a_dbl_costo = txt_costo.Text
        Else
            cmpl_cxp_doc_entrada.a_dbl_costo = 0
        End If

        If txt_rentabilidad.Text <> "" Then
            cmpl_cxp_doc_entrada.a_dbl_rentabilidad = txt_rentabilidad.Text
        Else
            cmpl_cxp_doc_entrada.a_dbl_rentabilidad = 0
        End If

        If txt_trm.Text <> "" Then
            cmpl_cxp_doc_entrada.a_dbl_trm = txt_trm.Text
        Else
            cmpl_cxp_doc_entrada.a_dbl_trm = 0
        End If

        If fec_fecha_fh.Texto <> "" Then
            ' Only the main date is range-checked. A date later than now shows fechaInvalida and
            ' returns before anything is written; tomorrow blocks the save, while today or earlier
            ' passes. An empty picker skips the check.
            If fec_fecha_fh.FechaSeleccionada <= Now Then
                cmpl_cxp_doc_entrada.a_dat_fecha_fh = fec_fecha_fh.FechaSeleccionada
                lbl_mensaje.Text = ""
            Else
                lbl_mensaje.Text = Resources.res_mensajes.fechaInvalida
                Return
            End If
        End If


        ' The other dates are saved as picked, with no range check, and an empty picker keeps the
        ' loaded value.
        If fec_fechaSugerida_fh.Texto <> "" Then
            cmpl_cxp_doc_entrada.a_dat_fechaSugerida_fh = fec_fechaSugerida_fh.FechaSeleccionada
        End If

        If fec_fechaCierre_ff.Texto <> "" Then
            cmpl_cxp_doc_entrada.a_dat_fechaCierre_ff = fec_fechaCierre_ff.FechaSeleccionada
        End If

        If fec_fechaLimite_fh.Texto <> "" Then
            cmpl_cxp_doc_entrada.a_dat_fechaLimite_fh = fec_fechaLimite_fh.FechaSeleccionada
        End If

        If bus_subtipoDocumento.ValorSeleccionado <> -1 Then
            cmpl_cxp_doc_entrada.a_int_id_subtipoDocumento = bus_subtipoDocumento.ValorSeleccionado
        End If

        If bus_tercero_cliente.ValorSeleccionado <> -1 Then
            cmpl_cxp_doc_entrada.a_int_id_tercero_cliente = bus_tercero_cliente.ValorSeleccionado
        End If
        If bus_documento.ValorSeleccionado <> -1 Then
            cmpl_cxp_doc_entrada.a_int_id_documento = bus_documento.ValorSeleccionado
        End If

        If bus_tercero_proveedor.ValorSeleccionado <> -1 Then
            cmpl_cxp_doc_entrada.a_int_id_tercero_proveedor = bus_tercero_proveedor.ValorSeleccionado
        End If

        If bus_prioridadDocumento.ValorSeleccionado <> -1 Then
            cmpl_cxp_doc_entrada.a_int_id_prioridadDocumento = bus_prioridadDocumento.ValorSeleccionado
        End If

        If bus_moneda.ValorSeleccionado <> -1 Then
            cmpl_cxp_doc_entrada.a_int_id_moneda = bus_moneda.ValorSeleccionado
        End If

        If bus_estadoTipoDocumento.ValorSeleccionado <> -1 Then
            cmpl_cxp_doc_entrada.a_int_id_estadoTipoDocumento = bus_estadoTipoDocumento.ValorSeleccionado
        End If

        If bus_motivoestado.ValorSeleccionado <> -1 Then
            cmpl_cxp_doc_entrada.a_int_id_motivoestado = bus_motivoestado.ValorSeleccionado
        End If

        ' An empty selection compares equal to Nothing and keeps the loaded flag; "1" and "0"
        ' convert to True and False.
        If rbl_esPorAjuste.SelectedValue <> Nothing Then
            cmpl_cxp_factura.a_bol_esPorAjuste = rbl_esPorAjuste.SelectedValue
        End If

        ' Only new records go through the source, initial state and flow steps; an existing record
        ' goes straight to f_strActualizar.
        If a_int_idRegistroSeleccionado = 0 Then
            If Request.QueryString("src") <> "" Then
                ' A src query value overrides any source picked in bus_documento.
                cmpl_cxp_doc_entrada.a_int_id_documento = Request.QueryString("src")
            End If
            ' A new record always starts in its subtype's initial state, whatever
            ' bus_estadoTipoDocumento holds.
            cmpl_cxp_doc_entrada.a_int_id_estadoTipoDocumento = Documento.f_int_estadoInicial(cmpl_cxp_doc_entrada.a_int_id_subtipoDocumento, f_str_empresaActual("doc_estadotipodocumento"))

            Dim doc_documento As New samm_datos.doc_documento(cmpl_cxp_doc_entrada.a_int_id_documento, f_int_usuarioActual)

            ' The flow check takes the source's subtype and state plus the new subtype. A result
            ' of -1 means this entry may not follow that source, and the save stops with
            ' errorFlujoDocumento.
            If Documento.f_int_validaReplicarItemsEnFlujoDocumento(doc_documento.a_int_id_subtipoDocumento, doc_documento.a_int_id_estadoTipoDocumento, cmpl_cxp_doc_entrada.a_int_id_subtipoDocumento, f_str_empresaActual("doc_flujoDocumento")) <> -1 Then

                ' For subtype 14, a source read as an OT with no equipment sets OTsinEquipo, which
                ' skips the insert.
                If cmpl_cxp_doc_entrada.a_int_id_subtipoDocumento = 14 Then
                    If TypeOf (doc_documento) Is samm_datos.doc_documento_ot Then
                        If CType(doc_documento, samm_datos.doc_documento_ot).a_int_id_equipo = 0 Then
                            str_mensaje = f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "OTsinEquipo")
                        End If
                    End If
                End If

                If str_mensaje = "" Then
                    If a_enu_estadoFormulario = enu_estadoFormulario.duplicar Then
                        Aplicacion.f_str_duplicarRegistroEnIntermedias("doc_documento.entrada", a_int_idRegistroDuplicar, cmpl_cxp_doc_entrada.a_int_id, f_int_usuarioActual(), f_str_empresaActual("doc_documento.entrada"), f_str_licencia(True))
                    End If

                    ' When the subtype has mandatory attributes the record is not inserted.
                    ' Instead the object is serialized under the page and user name that s_enlazar
                    ' reads for ids of zero or less, and a_str_argumento and
                    ' a_bln_atributoObligatorio are set on the base form.
                    If Documento.f_bol_documentoConAtributosObligatorios(cmpl_cxp_doc_entrada.a_int_id_subtipoDocumento, f_str_empresaActual) Then ' Aqui se guarda temporal
                        a_str_argumento = "inc_datosEquipo"
                        a_bln_atributoObligatorio = True
                        Dim p_ser_tempFile As New Serializador
                        str_mensaje = p_ser_tempFile.f_str_serializar(System.Web.HttpContext.Current.Server.MapPath("../../archivos/temp/"), Request.RawUrl.Substring(Request.RawUrl.IndexOf("doc_"), Request.RawUrl.IndexOf(".aspx") - Request.RawUrl.IndexOf("doc_")) & "_" & f_int_usuarioActual(), cmpl_cxp_factura)
                    Else

                        a_str_argumento = ""

                        ' The argument is cleared on the direct insert path. The later checks
                        ' treat an empty returned string as success.
                        str_mensaje = cmpl_cxp_factura.f_strInsertar(f_str_licencia(True), f_str_empresaActual(), Nothing)
                    End If

                End If

            Else
                str_mensaje = Resources.res_mensajes.errorFlujoDocumento
            End If

        Else
            str_mensaje = cmpl_cxp_factura.f_strActualizar(Nothing)
        End If

        ' Contacts are synced only after a successful save and only when some are selected, so
        ' emptying the lookup leaves existing links untouched. The comma list is turned into ids
        ' and stored against the entry's id.
        If str_mensaje = "" And busContactos.ValorSeleccionado <> "" Then
            Dim cmpl_doc_documento_contacto As New samm_datos.doc_documento_contacto(f_int_usuarioActual)

            str_mensaje = cmpl_doc_documento_contacto.f_str_actualizarXdocumento(Miscelanea.f_intV_crearLista(busContactos.ValorSeleccionado),
                                                                                  cmpl_cxp_doc_entrada.a_int_id,
                                                                                  f_str_empresaActual("doc_documento"),
                                                                                  f_str_licencia(True))
        End If
        If str_mensaje <> "" Then
            lbl_mensaje.Text = Resources.res_mensajes.errorGuardar & ": " & str_mensaje
        Else
            ' A changed id means a record was just inserted; a plain update keeps the same id and
            ' skips the creation steps.
            If Me.a_int_idRegistroSeleccionado <> cmpl_cxp_doc_entrada.a_int_id Then

                ' For subtype 14, a traceability movement is registered for the equipment of the
                ' OT named by src.
                If cmpl_cxp_doc_entrada.a_int_id_subtipoDocumento = 14 Then
                    'Aqui corresponde generar y poblar la trazabilidad
                    str_mensaje = f_str_generarTrazabilidad(Request.QueryString("src"), cmpl_cxp_doc_entrada.a_int_id)
                End If

                ' The page's creation actions supply the final message, replacing any text from
                ' the traceability step. The new id is stored so that later saves update instead
                ' of insert.
                lbl_mensaje.Text = CType(Page, FormularioDocumento).s_accionesAlCrearDocumento(a_int_idRegistroDuplicar, cmpl_cxp_doc_entrada.a_int_id, txt_documento_numero)
                a_int_idRegistroSeleccionado = cmpl_cxp_doc_entrada.a_int_id
                s_cambiarEstadoControles()
            End If
        End If


    End Sub

    ''' <summary>
    ''' Builds an equ_trazabilidad for entry p_int_idDocentrada, saves the equipment, then registers
    ''' the movement through Equipo.f_str_regMovimiento and returns its message. The equipment comes
    ''' from OT p_int_idOT unless the equ query value names another.
    ''' </summary>
    Public Function f_str_generarTrazabilidad(p_int_idOT As Integer, p_int_idDocentrada As Integer) As String
        Dim p_int_idEquipo = 0
        Dim p_cmpl_equ_trazabilidad As New samm_datos.equ_trazabilidad(f_int_usuarioActual)
        ' The OT is read with user -1 only to take its equipment id.
        Dim p_cmp_equ_equipo As New samm_datos.equ_equipo(New samm_datos.doc_documento_ot(p_int_idOT, -1).a_int_id_equipo, f_int_usuarioActual)
        Dim p_doc_subtipo As New samm_datos.doc_subtipoDocumento(14, f_int_usuarioActual)
        Dim p_doc_cxpdocentrada As New samm_datos.doc_documento_entrada(p_int_idDocentrada, -1)

        ' Own-company third parties; only the first row returned is used.
        Dim p_dtt_terceros As DataTable = samm_datos.ter_tercero.f_dttter_terceros(" active=1 and id>0 and  esempresapropia=1", "", "", "")
        ' An equ value in the query replaces the OT's equipment for both the movement and the
        ' equipment update.
        If Request.QueryString("equ") IsNot Nothing AndAlso Request.QueryString("equ") <> "" Then
            p_int_idEquipo = Request.QueryString("equ")
            p_cmp_equ_equipo = New samm_datos.equ_equipo(p_int_idEquipo, f_int_usuarioActual)
        End If
        With p_cmpl_equ_trazabilidad
            .a_bol_esSoporte = False
            ' The movement is dated with the entry's main date and records the equipment's current
            ' hour meter reading.
            .a_dat_fecha_ff = p_doc_cxpdocentrada.a_dat_fecha_fh
            .a_dbl_horometro = p_cmp_equ_equipo.a_dbl_horometroActual
            .a_int_id_equipo = p_cmp_equ_equipo.a_int_id
            ' Both the movement and the equipment take the first own-company third party; when
            ' none is found, both are left unchanged.
            If p_dtt_terceros.Rows.Count > 0 Then
                .a_int_id_tercero = p_dtt_terceros.Rows(0)("id")
                p_cmp_equ_equipo.a_int_id_tercero = .a_int_id_tercero
            End If

            ' The table variable is reused for branches marked parasoporte=1, again taking the
            ' first row for both objects.
            p_dtt_terceros = samm_datos.ter_sucursal.f_dttter_sucursales(" active=1 and id>0 and parasoporte=1", "", "", "")
            If p_dtt_terceros.Rows.Count > 0 Then
                .a_int_id_sucursal = p_dtt_terceros.Rows(0)("id")
                p_cmp_equ_equipo.a_int_id_sucursal = .a_int_id_sucursal
            End If
            ' The movement text is the name of subtype 14, loaded above, and its type is fixed at
            ' 4.
            .a_str_trazabilidad = p_doc_subtipo.a_str_subtipoDocumento
            .a_int_id_documento = p_int_idDocentrada
            .a_int_id_tipoTrazabilidad = 4

        End With
        ' The equipment update runs before the movement is registered, and only the movement's
        ' message is returned to the caller.
        p_cmp_equ_equipo.f_strActualizar(Nothing)
        Return Equipo.f_str_regMovimiento(p_cmpl_equ_trazabilidad, p_cmp_equ_equipo, f_str_licencia(True), f_str_empresaActual("equ_equipo"))
    End Function

End Class
End Namespace
