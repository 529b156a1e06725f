' A pop-up control that closes one work order document whose id arrives as a text parameter.
' s_establecerParametro stores the id and builds the form: it checks whether closing is allowed,
' works out the preliquidation options, the warranty date and the client-side toggles. On the
' accept postback, bti_aceptar_Click locks the document to the current user and confirms it is not
' already in state "CER". It then runs s_aceptar, which saves the warranty date, closes the
' document and raises OnAceptar, and finally releases the lock. The loaded document lives only for
' one request, while the preliquidation mode survives in ViewState.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_web.web
Namespace samm_componentes
Partial Public Class controles_doc_pop_cerrarot
    Inherits Componente

    ''' <summary>
    ''' Loaded by s_cargarPagina or s_aceptar and not kept across postbacks, so on a fresh request
    ''' it is Nothing until one of them runs; s_controlesPreliquidacion depends on it already being
    ''' loaded.
    ''' </summary>
    Private m_obj_OT As doc_documento_ot

    ''' <summary>
    ''' True means the selection in drp_subtipodocumentos, not chk_generarPreliquidacion, decides
    ''' whether a preliquidation is generated. It is kept in ViewState because it is set while the
    ''' form is built but read in s_aceptar on a later postback; a missing entry reads as False.
    ''' </summary>
    Private Property m_bol_preliquidacionSegunSeleccion As Boolean
        Get
            Return CBool(IIf(ViewState("preliquidacionSegunSeleccion") Is Nothing, False, ViewState("preliquidacionSegunSeleccion")))
        End Get
        Set(value As Boolean)
            ViewState("preliquidacionSegunSeleccion") = value
        End Set
    End Property
    ''' <summary>
    ''' The parameter is the record id as text; CInt throws if it is not numeric, so the form is
    ''' never built in that case.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        a_int_idRegistro = CInt(p_str)
        s_cargarPagina()

    End Sub
    Private Sub s_cargarPagina()
        ' Both start hidden and are shown again only when matching closing flows are found further
        ' down.
        drp_subtipodocumentos.Visible = False
        lbl_documento.Visible = False
        chk_generarPreliquidacion.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "generarPreliquidacion")
        bti_aceptar.CausesValidation = True
        ' With an id of zero or less nothing is loaded and the controls keep the defaults set
        ' above.
        If a_int_idRegistro > 0 Then
            m_obj_OT = New doc_documento_ot(a_int_idRegistro, f_int_usuarioActual)
            ' Passes the client ids of the drop-down, the "other third party" panel and the client
            ' validator, so the script can toggle that panel when the payer changes.
            drp_quienPaga.Attributes("onchange") = "javascript:otroCierreOT('" & drp_quienPaga.ClientID & "','" & popCerrarOTdivOtroTercero.ClientID & "','" & bus_tercero_cliente.a_str_ClienteIDValidador & "')"
            ' Must run before the check below: besides returning the blocking message keys, it
            ' fills lbl_mensajeInformacion, whose text is searched here for the invalid-items
            ' message.
            Dim p_str_mensaje As String = f_str_validacionesCierrreOT()
            If lbl_mensajeInformacion.Text.IndexOf(f_str_textoDesdeArchivoRecurso("res_mensajes", "itemsNoValidos")) <> -1 Then
                ' The item list is already HTML; JavaScriptStringEncode makes it safe inside the
                ' single-quoted script literal, and "return false" stops the button from posting
                ' back.
                btn_mostrardetalle.Attributes("onclick") = "javascript:s_mostrarBocadilloElemento(event,'" & System.Web.HttpUtility.JavaScriptStringEncode(f_str_pasarItemsATexto(OT.f_dtt_itemsOTValidos(m_obj_OT))) & "');return false;"
                btn_mostrardetalle.ToolTip = f_str_textoDesdeArchivoRecurso("res_mensajes", "detalleselementos")
                btn_mostrardetalle.Visible = True
            Else
                btn_mostrardetalle.Visible = False

            End If

            ' The notice is shown only when the document mixes bill-everything and per-item labour
            ' catalogues, as decided by f_bol_validarTempariosFacturatodo.
            If f_bol_validarTempariosFacturatodo() Then
                lbl_mensajeTemparioFacturatodo.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "temparioFacturaTodo")
            Else
                lbl_mensajeTemparioFacturatodo.Text = ""
            End If

            Dim dtt_catalogo_subtipoDocumento As DataTable = New Documento().f_dtt_obtenerSubtipodocumento(enu_tipoDocumento.Preliquidacion)

            ' The LIKE filter keeps only subtypes whose code contains "PRE" anywhere, for example
            ' "PRE" or "XPRE1".
            dtt_catalogo_subtipoDocumento.DefaultView.RowFilter = " subtipodocumento_codigo like '%PRE%' "
            dtt_catalogo_subtipoDocumento = dtt_catalogo_subtipoDocumento.DefaultView.ToTable()

            ' Active flows that start from this document's current subtype and state, lead to one
            ' of those preliquidation subtypes, and leave the work order in its "CER" state. The
            ' SQL is built by concatenating the integer ids and the comma list.
            Dim dtt_flujos As DataTable = doc_flujoDocumento.f_dttdoc_flujoDocumentos("active = 1 and id_subtipoDocumento_Origen = " & m_obj_OT.a_int_id_subtipoDocumento _
                                                    & " and id_subtipoDocumento_destino in (" & Miscelanea.f_str_campoToComas(dtt_catalogo_subtipoDocumento, "id", ",") & ")" _
                                                    & " and id_estadoTipoDocumento_resultado in (select id from doc_estadoTipoDocumento where id_tipoDocumento = '" & enu_tipoDocumento.OrdenTrabajo & "' and estadoTipoDocumento_codigo = 'CER')" _
                                                   & " and id_estadoTipoDocumento_origen = " & m_obj_OT.a_int_id_estadoTipoDocumento & " " _
                                                  , "", "id,flujoDocumento_codigo,id_subtipoDocumento_destino,restrictivo,replicarItems,replicarItemsActividades", f_str_empresaActual)

            ' Flows that copy neither items nor item activities; if any exist, the preliquidation
            ' mode is decided by selection.
            Dim dtt_preliquidacionSegunSeleccion As DataTable = New DataView(dtt_flujos, "replicarItemsActividades = 0 and replicarItems = 0", "", DataViewRowState.CurrentRows).ToTable
            ' The first two branches apply when the equipment is rented for this document or has a
            ' rental trace, and a preliquidation may be created: the checkbox is shown unchecked
            ' so the user decides. The two flow branches below both hide the checkbox and switch
            ' to selection mode. With no flows at all, the checkbox is hidden but checked, so
            ' closing always asks for a preliquidation.
            If New doc_Alquiler().f_bol_equipoEstaAlquiler(m_obj_OT.a_int_id_equipo, m_obj_OT.a_int_id) AndAlso New Documento().f_bol_puedeCreardocumento(m_obj_OT.a_int_id_subtipoDocumento, Miscelanea.f_str_campoToComas(dtt_catalogo_subtipoDocumento, "id", ","), m_obj_OT.a_int_id_estadoTipoDocumento) Then
                chk_generarPreliquidacion.Enabled = True
                chk_generarPreliquidacion.Checked = False
                chk_generarPreliquidacion.Visible = True
                m_bol_preliquidacionSegunSeleccion = False
            ElseIf New doc_Alquiler().f_bol_registroTraza(m_obj_OT.a_int_id) AndAlso New Documento().f_bol_puedeCreardocumento(m_obj_OT.a_int_id_subtipoDocumento, Miscelanea.f_str_campoToComas(dtt_catalogo_subtipoDocumento, "id", ","), m_obj_OT.a_int_id_estadoTipoDocumento) Then
                chk_generarPreliquidacion.Enabled = True
                chk_generarPreliquidacion.Checked = False
                chk_generarPreliquidacion.Visible = True
                m_bol_preliquidacionSegunSeleccion = False
            ElseIf dtt_preliquidacionSegunSeleccion.Rows.Count > 0 Then
                chk_generarPreliquidacion.Enabled = False
                chk_generarPreliquidacion.Visible = False
                chk_generarPreliquidacion.Checked = False
                m_bol_preliquidacionSegunSeleccion = True
            ElseIf dtt_flujos.Rows.Count > 0 Then
                chk_generarPreliquidacion.Enabled = False
                chk_generarPreliquidacion.Visible = False
                chk_generarPreliquidacion.Checked = False
                m_bol_preliquidacionSegunSeleccion = True
            Else
                chk_generarPreliquidacion.Enabled = False
                chk_generarPreliquidacion.Visible = False
                chk_generarPreliquidacion.Checked = True
                m_bol_preliquidacionSegunSeleccion = False
            End If


            If dtt_flujos.Rows.Count > 0 Then

                ' The drop-down offers the destination subtypes of the matching flows, shown by
                ' name with the subtype id as value.
                Dim p_str_id_subtiposDocumento As String = Miscelanea.f_str_campoToComas(dtt_flujos, "id_subtipoDocumento_destino", ",")
                Dim p_str_where As String = " id in (" & p_str_id_subtiposDocumento & ")"
                Dim dtt_subtipoDocumentos As DataTable = doc_subtipoDocumento.f_dttdoc_subtipoDocumentos(p_str_where, "", "subtipoDocumento,id", "")

                drp_subtipodocumentos.DataSource = dtt_subtipoDocumentos
                drp_subtipodocumentos.DataTextField = "subtipoDocumento"
                drp_subtipodocumentos.DataValueField = "id"
                drp_subtipodocumentos.DataBind()
                ' The placeholder at index 0 has an empty value, so the IsNumeric checks on accept
                ' treat it as "nothing selected".
                drp_subtipodocumentos.Items.Insert(0, New ListItem(Resources.res_controles.seleccioneLista, ""))
                drp_subtipodocumentos.Visible = True
                lbl_documento.Visible = True

                'si uno de los flujos tiene la opcion de restrictivo prendido, indica que se deba seleccionar su tipo de preliquidacion
                Dim p_bol_restrictivo As Boolean = False
                ' A single restrictive flow is enough to make the selection mandatory: it enables
                ' the validator and marks the label as obligatory.
                For Each dtr_flujo As DataRow In dtt_flujos.Rows
                    If CBool(dtr_flujo!restrictivo) Then
                        p_bol_restrictivo = True
                        Exit For
                    End If
                Next

                rfi_subtipoDocumento.Enabled = p_bol_restrictivo
                lbl_documento.CssClass = CStr(IIf(p_bol_restrictivo, "lblobligatorio", "lbl"))

                ' When only one real subtype exists it is preselected; index 1 is used because
                ' index 0 is the placeholder.
                If dtt_subtipoDocumentos.Rows.Count = 1 Then
                    'Da click al unico subtipo
                    drp_subtipodocumentos.SelectedIndex = 1
                End If

            Else
                lbl_documento.Visible = False
                drp_subtipodocumentos.Visible = False
                rfi_subtipoDocumento.Enabled = False
            End If
            chb_garantia.Checked = False

            chb_garantia.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "otSinGarantia")
            ' An empty blocking message means closing is allowed, so the warranty fields are
            ' prepared and the accept button enabled.
            If p_str_mensaje = "" Then
                ' f_dat_calcularFechaSugerida returns Nothing when the service type has no
                ' warranty, which arrives here as DateTime.MinValue.
                fec_garantia.FechaSeleccionada = f_dat_calcularFechaSugerida(m_obj_OT)
                OT.f_dat_fechaGarantia(m_obj_OT)
                hid_fecha.Value = CStr(fec_garantia.FechaSeleccionada)
                ' No warranty date: the client row and date field are shown, the text box is
                ' disabled, and "without warranty" starts checked.
                If fec_garantia.FechaSeleccionada = DateTime.MinValue Then
                    tr_datosPRQcliente.Visible = True
                    fec_garantia.Visible = True
                    hid_fecha.Value = ""
                    DirectCast(fec_garantia.FindControl("txt_fecha"), TextBox).Enabled = False
                    fec_garantia.FechaSeleccionada = DateTime.MinValue
                    chb_garantia.Checked = True
                    chb_garantia.Visible = True
                Else
                    DirectCast(fec_garantia.FindControl("txt_fecha"), TextBox).Enabled = True
                End If
                ' The client script receives the checkbox, date box and hidden field ids so it can
                ' enable or clear the date when the checkbox changes.
                chb_garantia.Attributes("onclick") = "javascript:f_habilitartxtDef('" & chb_garantia.ClientID & "','" & fec_garantia.ClientIDFecha & "','','" & hid_fecha.ClientID & "');"
                bti_aceptar.Enabled = True
                lbl_mensaje.Text = ""

            Else
                ' The pipe-separated message keys are turned into text lines, and the accept
                ' button is disabled so the document cannot be closed.
                lbl_mensaje.Text = Resources.res_mensajes.nocerrarOT & ": " & f_str_pasarATextoRecurso(p_str_mensaje)

                bti_aceptar.Enabled = False
            End If

        End If


    End Sub

    ''' <summary>
    ''' OT.f_str_permitirCierreOT is called twice, differing only in the last flag. The True result
    ''' is returned untranslated and decides whether closing is allowed; the False result is
    ''' translated and shown in lbl_mensajeInformacion.
    ''' </summary>
    Private Function f_str_validacionesCierrreOT() As String
        Dim p_str_mensaje As String = ""

        Dim p_str_pasotot As String = ""
        p_str_pasotot = OT.f_str_permitirCierreOT(m_obj_OT, f_str_empresaActual("cat_catalogo.equipo"), f_str_empresaActual("doc_flujoDocumento"), f_str_empresaActual("doc_documento"), True)
        p_str_mensaje = OT.f_str_permitirCierreOT(m_obj_OT, f_str_empresaActual("cat_catalogo.equipo"), f_str_empresaActual("doc_flujoDocumento"), f_str_empresaActual("doc_documento"), False)
        p_str_mensaje = f_str_pasarATextoRecurso(p_str_mensaje)
        lbl_mensajeInformacion.Text = p_str_mensaje
        Return p_str_pasotot
    End Function
    ''' <summary>
    ''' Builds one HTML line per item as "(executed/planned) item", for example "(2/5)
    ''' Filter&lt;br/&gt; ". Only the item name is HTML-encoded; an empty table gives "".
    ''' </summary>
    Private Function f_str_pasarItemsATexto(p_dtt As DataTable) As String
        Dim p_str As String = ""
        For Each ldr As DataRow In p_dtt.Rows
            p_str &= "(" & ldr!cantidadEjecutado & "/" & ldr!cantidadPlaneado & ") " & System.Web.HttpUtility.HtmlEncode(Convert.ToString(ldr!itemdocumento)) & "<br/> "
        Next
        Return p_str
    End Function

    ''' <summary>
    ''' Splits on '|' and turns each non-empty key into its text from res_mensajes followed by
    ''' "&lt;br/&gt;". For example, "a||b" gives two lines, and an empty input gives "".
    ''' </summary>
    Private Function f_str_pasarATextoRecurso(ByVal p_str_texto As String) As String
        Dim p_str_mensaje As String = ""
        Dim p_arr_str_mensaje() As String = p_str_texto.Split("|"c)

        For Each p_str_line As String In p_arr_str_mensaje

            If Not p_str_line = "" Then
                p_str_mensaje &= f_str_textoDesdeArchivoRecurso("res_mensajes", p_str_line) & "<br/>"
            End If
        Next
        Return p_str_mensaje
    End Function
    ''' <summary>
    ''' Public so the host can call it; it reads m_obj_OT, so the document must already be loaded in
    ''' this request. It shows the client, own-company distributor and "other" payer rows according
    ''' to OT.f_bol_quienPagaCliDisFab.
    ''' </summary>
    Public Sub s_controlesPreliquidacion()

        Dim p_bol_quienPagaCliente As Boolean

        p_bol_quienPagaCliente = OT.f_bol_quienPagaCliDisFab(m_obj_OT, enu_tipoPreliquidacion.Cliente, f_str_empresaActual("doc_documento"))
        Dim p_bol_quienPagaDistribuidor As Boolean
        p_bol_quienPagaDistribuidor = OT.f_bol_quienPagaCliDisFab(m_obj_OT, enu_tipoPreliquidacion.Distribuidor, f_str_empresaActual("doc_documento"))
        Dim p_bol_quienPagaOtro As Boolean
        p_bol_quienPagaOtro = OT.f_bol_quienPagaCliDisFab(m_obj_OT, enu_tipoPreliquidacion.Otro, f_str_empresaActual("doc_documento"))
        lbl_quienPaga.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "pop_CerrarOTQuienPaga")
        lbl_terceroDistribuidor.Text = Resources.res_metadata.ter_tercero_esempresapropia
        If p_bol_quienPagaCliente Then
            tr_datosPRQcliente.Visible = True
        End If
        If p_bol_quienPagaDistribuidor Then
            tr_datosPRQdistribuidor.Visible = True
            bus_tercero_cliente_tipoempresaPropia.a_str_filtros = "esempresaPropia=1"
            bus_tercero_cliente_tipoempresaPropia.s_enlazar()
            ' Reads the active cost centres of this document; grouping by cost centre is only
            ' offered when there is more than one.
            Dim p_dtt_centrosCosto As DataTable = doc_documento_ot_centroCosto.f_dttdoc_documento_ot_centroCostos("active=1 and [id_documento.ot]=" & a_int_idRegistro, "", "porcentaje,doc_centroCosto_centroCosto", f_str_empresaActual("doc_documento.ot_centoCosto"))
            chb_agruparCentros.Visible = p_dtt_centrosCosto.Rows.Count > 1
        End If
        If p_bol_quienPagaOtro Then
            tr_datosPRQotro.Visible = True
            bus_tercero_cliente.s_enlazar()
            ' The payer options are "Other" with value -1, then the supplier and the manufacturer
            ' with their third-party ids when those are above zero. s_aceptar reads the selected
            ' value back as an integer.
            drp_quienPaga.Items.Add(New System.Web.UI.WebControls.ListItem(f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "pop_CerrarOTOtro"), CStr(-1)))
            If m_obj_OT.a_int_id_tercero_proveedor > 0 Then
                drp_quienPaga.Items.Add(New System.Web.UI.WebControls.ListItem(f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "pop_cerrarOTProveedor") & "(" & New ter_tercero(m_obj_OT.a_int_id_tercero_proveedor, -1).a_str_tercero & ")", CStr(m_obj_OT.a_int_id_tercero_proveedor)))
            End If
            Dim p_int_terceroFabricante As Integer = m_obj_OT.f_int_RetornaFabricante(m_obj_OT.a_int_id)

            If p_int_terceroFabricante > 0 Then
                drp_quienPaga.Items.Add(New System.Web.UI.WebControls.ListItem(f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "pop_cerrarOTFabricante") & "(" & New ter_tercero(p_int_terceroFabricante, -1).a_str_tercero & ")", CStr(p_int_terceroFabricante)))
            End If


        End If
    End Sub
    ''' <summary>
    ''' A stored warranty date after 1900-01-01 is returned as is; 1900-01-01 is the "no date" value
    ''' that f_str_guardarFechaGarantia writes. Otherwise, if the service type has a warranty, the
    ''' date is the latest scheduled start, or the document date when none exists, plus the warranty
    ''' days. A value of 30 gives start + 30, and a value of 0 gives start + 90. Without a warranty
    ''' it returns Nothing, which is Date.MinValue.
    ''' </summary>
    Public Function f_dat_calcularFechaSugerida(p_obj_OT As doc_documento_ot) As Date

        If p_obj_OT.a_dat_fechaGarantia_ff > #1/1/1900# Then
            Return p_obj_OT.a_dat_fechaGarantia_ff
        End If


        Dim p_obj_tiposervicio As gen_tipoServicio = Nothing
        p_obj_tiposervicio = New gen_tipoServicio(p_obj_OT.a_int_id_tipoServicio, -1)

        Dim dtt_desde As New DataTable

        ' Sorting by desde_fh descending with "top 1" yields the most recent scheduled start only.
        dtt_desde = ort_programacion.f_dttort_programaciones("[id_documento.ot]= " & p_obj_OT.a_int_id, " desde_fh desc", "top 1 id,desde_fh", "")

        If p_obj_tiposervicio.a_bol_tieneGarantia = True Then
            If dtt_desde.Rows.Count > 0 Then
                Dim p_obj_Prog As New ort_programacion(CInt(dtt_desde.Rows(0)!id), 1)
                If p_obj_tiposervicio.a_int_diasGarantia = 0 Then
                    Return p_obj_Prog.a_dat_desde_fh.AddDays(90)
                Else
                    Return p_obj_Prog.a_dat_desde_fh.AddDays(p_obj_tiposervicio.a_int_diasGarantia)

                End If
            Else

                If p_obj_tiposervicio.a_int_diasGarantia = 0 Then
                    Return p_obj_OT.a_dat_fecha_fh.AddDays(90)
                Else
                    Return p_obj_OT.a_dat_fecha_fh.AddDays(p_obj_tiposervicio.a_int_diasGarantia)

                End If
            End If
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Only applies when the client pays. An empty date (Date.MinValue) is stored as 1900-01-01 and
    ''' a future date is stored as is. Today or any past date returns the key
    ''' "fechaGarantiaNoValida" without saving. An empty result from f_strActualizar means success.
    ''' </summary>
    Private Function f_str_guardarFechaGarantia(ByRef p_ot As doc_documento_ot) As String
        Dim p_str_mensaje As String
        If OT.f_bol_quienPagaCliDisFab(m_obj_OT, enu_tipoPreliquidacion.Cliente, f_str_empresaActual("doc_documento")) Then

            If fec_garantia.FechaSeleccionada <> #12:00:00 AM# Then
                If fec_garantia.FechaSeleccionada > Today Then
                    p_ot.a_dat_fechaGarantia_ff = fec_garantia.FechaSeleccionada
                Else
                    Return "fechaGarantiaNoValida"
                End If
            Else
                p_ot.a_dat_fechaGarantia_ff = New Date(1900, 1, 1)
            End If
            p_str_mensaje = p_ot.f_strActualizar(Nothing)
        Else
            p_str_mensaje = ""
        End If

        Return p_str_mensaje
    End Function
    Private Sub s_aceptar()
        ' The document is reloaded on every accept because m_obj_OT is not kept between requests;
        ' the warranty date is saved first, and if that fails, closing is skipped.
        m_obj_OT = New doc_documento_ot(a_int_idRegistro, f_int_usuarioActual)
        Dim p_str_guardarGarantia As String = f_str_guardarFechaGarantia(m_obj_OT)
        If p_str_guardarGarantia = "" Then
            Dim p_int_valDrpQuienPaga As Integer
            ' The payer becomes 0 when the drop-down is hidden or has no value; otherwise it is a
            ' third-party id, or -1 for "Other". IIf evaluates both branches, which is harmless
            ' here.
            p_int_valDrpQuienPaga = CInt(IIf(CStr(drp_quienPaga.SelectedValue) <> "" And drp_quienPaga.Visible, drp_quienPaga.SelectedValue, 0))

            Dim p_int_idTercero As Integer
            ' Each third-party id falls back to 0 when its selector is hidden or nothing is
            ' chosen, so OT.f_str_cerrarOT receives 0 for "not given".
            p_int_idTercero = CInt(IIf(bus_tercero_cliente.ValorSeleccionado > 0 And bus_tercero_cliente.Visible, bus_tercero_cliente.ValorSeleccionado, 0))

            Dim p_int_idTerceroDistribuidor As Integer
            p_int_idTerceroDistribuidor = CInt(IIf(bus_tercero_cliente_tipoempresaPropia.ValorSeleccionado > 0 And bus_tercero_cliente_tipoempresaPropia.Visible, bus_tercero_cliente_tipoempresaPropia.ValorSeleccionado, 0))

            Dim p_arr_str_reportes As New ArrayList
            Dim p_str_reportesParaEnviar As String() = Nothing

            ' A separate instance is loaded just to find the subtype for the mail configuration
            ' lookup.
            Dim p_obj_OT As New doc_documento_ot(a_int_idRegistro, f_int_usuarioActual)

            Dim p_int_estadoCerrado As Integer = Documento.f_int_estadoDocumento("CER", enu_tipoDocumento.OrdenTrabajo, f_str_empresaActual)

            ' Matches active mail settings with strategy 1, a code starting with "4" plus at least
            ' one more character, this subtype and the closed state. Only the first row's report
            ' is attached, and a report id of 0 leaves the report array Nothing.
            Dim envios_en As DataTable = gen_envioCorreo.f_dttgen_envioCorreos("active = 1 and estrategia = 1 and envioCorreo_codigo like '4_%' and id_subtipoDocumento = " & p_obj_OT.a_int_id_subtipoDocumento & " and id_estadoTipoDocumento = " & p_int_estadoCerrado, "", "", f_str_empresaActual)
            If envios_en.Rows.Count > 0 Then
                If envios_en.Rows(0)!id_reporte <> 0 Then
                    p_arr_str_reportes.Add(f_str_pathReporte(p_obj_OT, CInt(envios_en.Rows(0)!id_reporte)))
                    p_str_reportesParaEnviar = CType(p_arr_str_reportes.ToArray(GetType(String)), String())
                End If
            End If

            ' When selection mode is on, a numeric subtype id means "generate" and the empty
            ' placeholder means "do not generate", whatever the hidden checkbox holds.
            Dim p_bol_generarPreliquidacion As Boolean = chk_generarPreliquidacion.Checked
            'si se esta mostrando la opcion de no crear por selecccion, el valor que tenga se envia, sino se fuerza el valor a enviar en la logica
            If m_bol_preliquidacionSegunSeleccion Then
                p_bol_generarPreliquidacion = IsNumeric(drp_subtipodocumentos.SelectedValue)
            End If

            ' An empty result means the document was closed; any text is shown and keeps the
            ' pop-up open. The subtype is passed as 0 when the placeholder is selected.
            lbl_mensaje.Text = OT.f_str_cerrarOT(m_obj_OT,
                                                 p_int_valDrpQuienPaga,
                                                 chb_agruparCentros.Checked,
                                                 p_int_idTercero,
                                                 p_int_idTerceroDistribuidor,
                                                 f_int_usuarioActual,
                                                 f_str_empresaActual("doc_documento"),
                                                 f_str_empresaActual("doc_flujoDocumento"),
                                                 f_str_empresaActual("gen_config"),
                                                 f_str_empresaActual("doc_estadoTipoDocumento"),
                                                 f_str_licencia(True),
                                                 p_bol_generarPreliquidacion,
                                                 p_str_reportesParaEnviar,
                                                 CInt(IIf(drp_subtipodocumentos.SelectedValue <> "", drp_subtipodocumentos.SelectedValue, 0)))



            If lbl_mensaje.Text = "" Then
                ' If an overhaul record exists for this document, the visit adjustment is skipped.
                ' Otherwise visits are adjusted from the hour-meter trace, and any message from
                ' that also keeps the pop-up open.
                If equ_overhall.f_dttequ_overhalles("[id_documento.ot]= " & a_int_idRegistro & " ", "id", "id_equipo,equ_equipo_equipo,[id_documento.ot],[doc_documento.ot_motivoServicio],doc_documento_ot_documento_numero,doc_documento_ot_prefijo", f_str_empresaActual()).Rows.Count > 0 Then
                    lbl_mensaje.Text = ""
                Else
                    lbl_mensaje.Text = Equipo.f_str_ajustarVisitasSegunParametro(OT.f_obj_trazaHorometro(m_obj_OT), New equ_equipo(m_obj_OT.a_int_id_equipo, f_int_usuarioActual()), f_int_usuarioActual)
                End If
            End If
        Else
            lbl_mensaje.Text = p_str_guardarGarantia
        End If

        'Si se guardo bien entonces cierra el pop up
        If lbl_mensaje.Text = "" Then
            ' Only a fully empty message, after closing and any visit adjustment, raises OnAceptar
            ' with "cambioEstado" and the record id, so the host can react.
            MyBase.OnAceptar(Me, New CommandEventArgs("cambioEstado", a_int_idRegistro))
        End If

    End Sub


    ''' <summary>
    ''' True only when the document's labour catalogues mix both kinds. For example, two
    ''' bill-everything entries and one per-item entry give True, all of one kind gives False, and
    ''' no rows give False.
    ''' </summary>
    Private Function f_bol_validarTempariosFacturatodo() As Boolean
        Dim dtt_temparios As DataTable = doc_documento_catalogo_tempario.f_dttdoc_documento_catalogo_temparios("id_documento=" & a_int_idRegistro, "", "id, [id_catalogo.tempario] as id_tempario, [cat_catalogo.tempario_facturatodo] as facturaTodo", f_str_empresaActual("doc_documento"))
        If dtt_temparios.Rows.Count > 0 Then
            Dim p_int_facturato As Integer = 0
            Dim p_int_facturadoItems As Integer = 0

            For Each dt As DataRow In dtt_temparios.Rows
                If CBool(dt("facturaTodo")) Then
                    p_int_facturato += 1
                Else
                    p_int_facturadoItems += 1
                End If
            Next

            Return p_int_facturadoItems > 0 And p_int_facturato > 0

        Else
            Return False
        End If

    End Function

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            ' Registered only on the first load; the application version in the query string makes
            ' browsers fetch the script again after an update.
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "ot", "../../js/Documento/ot.js?" & Aplicacion.f_str_version())

        End If


    End Sub

    ''' <summary>
    ''' When the subtype drop-down is shown and mandatory, a numeric selection is required before
    ''' anything else; otherwise the general path below runs. Both paths take the user lock, confirm
    ''' the document is not already closed, close it and then release the lock.
    ''' </summary>
    Protected Sub bti_aceptar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        ' Clearing the label first matters, because f_str_verficarUsuario returns the label text
        ' and leaves it unchanged when the lock is granted.
        lbl_mensaje.Text = ""
        If drp_subtipodocumentos.Visible Then
            If rfi_subtipoDocumento.Enabled Then
                If Not IsNumeric(drp_subtipodocumentos.SelectedValue) Then
                    lbl_mensaje.Text = "Debe seleccionar un subtipo de preliquidación"
                    Exit Sub
                Else

                    If a_int_idRegistro <> 0 Then
                        lbl_mensaje.Text = f_str_verficarUsuario()
                        If lbl_mensaje.Text = "" Then
                            ' The state is read again from storage, so a close made by another
                            ' request in the meantime is reported instead of being repeated.
                            If New doc_documento_ot(a_int_idRegistro, f_int_usuarioActual()).a_int_id_estadoTipoDocumento <> Documento.f_int_estadoDocumento("CER", enu_tipoDocumento.OrdenTrabajo, f_str_empresaActual("doc_estadoTipoDocumento")) Then
                                s_aceptar()
                            Else
                                lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "otCerrada")
                            End If
                            ' The lock is released whether closing succeeded or the document was
                            ' already closed; it is not released when another user holds it.
                            s_desasignar()
                        End If
                    End If
                    Exit Sub
                End If
            End If
        End If

        If a_int_idRegistro <> 0 Then
            lbl_mensaje.Text = f_str_verficarUsuario()
            If lbl_mensaje.Text = "" Then
                If New doc_documento_ot(a_int_idRegistro, f_int_usuarioActual()).a_int_id_estadoTipoDocumento <> Documento.f_int_estadoDocumento("CER", enu_tipoDocumento.OrdenTrabajo, f_str_empresaActual("doc_estadoTipoDocumento")) Then
                    s_aceptar()
                Else
                    lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "otCerrada")
                End If
                s_desasignar()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Takes the document's in-use lock. If nobody holds it, the current user is stored and "" is
    ''' returned; the same user also gets "". A different user yields "in use" plus that user's
    ''' name. The result is whatever lbl_mensaje holds, so callers must clear the label beforehand.
    ''' </summary>
    Private Function f_str_verficarUsuario() As String
        Dim p_obj_documento As New doc_documento(a_int_idRegistro, f_int_usuarioActual())
        If p_obj_documento.a_int_id_usuario_enUso = 0 Then
            p_obj_documento.a_int_id_usuario_enUso = f_int_usuarioActual()
            p_obj_documento.f_strActualizar(Nothing)
        Else
            If p_obj_documento.a_int_id_usuario_enUso = f_int_usuarioActual() Then
                lbl_mensaje.Text = ""
            Else
                Dim p_obj_usuario As New seg_usuario(p_obj_documento.a_int_id_usuario_enUso, f_int_usuarioActual())
                lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "usuarioEnUso") & ": " & p_obj_usuario.a_str_nombre

            End If

        End If

        Return lbl_mensaje.Text
    End Function

    ''' <summary>
    ''' Sets the in-use user to 0 without checking who holds it; bti_aceptar_Click calls it only
    ''' after f_str_verficarUsuario granted the lock to the current user.
    ''' </summary>
    Public Sub s_desasignar()
        If a_int_idRegistro <> 0 Then
            Dim p_obj_documento As New doc_documento(a_int_idRegistro, f_int_usuarioActual())

            p_obj_documento.a_int_id_usuario_enUso = 0
            p_obj_documento.f_strActualizar(Nothing)

        End If
    End Sub

End Class
End Namespace
