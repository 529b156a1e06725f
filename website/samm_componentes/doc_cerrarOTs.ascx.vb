' Lets a user close a batch of work orders (OTs) in one step by creating one or more new documents
' from them, which the code treats as preliquidations. A parent passes a comma-separated list of
' OT ids to s_establecerParametro, which stores it in ViewState, prepares the controls and binds
' the grid. Each bound row is then checked with f_str_validacionesCierrreOT, and the ids that pass
' are collected in m_str_idOtsCerrar. Pressing accept runs s_cerrarOts over that second list: it
' gathers closing report URLs, sets warranty dates, creates the documents through f_int_guardar
' and replicates the OT items into them, and can also approve and weight them against an invoice
' amount. Because the grid's DataTable is not kept between requests, every page change or refresh
' rebuilds it from the stored m_str_idOts.
Imports samm_logica
Imports capadatos.samm_datos
Imports System.Data
Imports System.Web.UI.WebControls
Imports website.samm_web
Namespace samm_componentes
Partial Class controles_doc_cerrarOTs
    Inherits Componente
    ' Property que guarda los id de las ots a las que les han generado prefacturas
    Private Property m_str_idOts() As String
        Get
            ' Values kept in ViewState survive this control's postbacks; until
            ' s_establecerParametro stores a list the getter returns Nothing, which VB string
            ' comparisons against "" treat as empty.
            Return ViewState("m_str_idOts")
        End Get
        Set(ByVal value As String)
            ViewState("m_str_idOts") = value
        End Set
    End Property

#Region "EVENTOS"
    ''' <summary>
    ''' Raised by s_atrasTab with a CommandEventArgs whose argument is the full OT id list that was
    ''' received, so the listener gets back the same selection when it returns to the previous tab.
    ''' </summary>
    Public Event atras As EventHandler
    ' Property que guarda los id de las ots que se pueden cerrar
    Private Property m_str_idOtsCerrar() As String
        Get
            ' Filled by s_propiedadesOT while the grid is bound, holding only the ids that passed
            ' validation (e.g. "12,15"), and read by s_cerrarOts as the exact set of OTs to close.
            Return ViewState("m_str_idOtsCerrar")
        End Get
        Set(ByVal value As String)
            ViewState("m_str_idOtsCerrar") = value
        End Set
    End Property
#End Region

#Region "EVENTOS CONTROL"

    Protected Sub grd_ot_PageIndexChanging(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewPageEventArgs) Handles grd_ot.PageIndexChanging
        ' The grid's data source is not kept across postbacks, so after setting the new page index
        ' the whole query and per-row validation run again from m_str_idOts.
        grd_ot.PageIndex = e.NewPageIndex
        s_efectuarFiltroenTabla()
    End Sub

    ''' <summary>
    ''' Retrocede al tab anterior
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_atrasTab()
        ' Lanza el evento de clic de cambiar de pestaña
        RaiseEvent atras(Me, New CommandEventArgs("atras", m_str_idOts))
    End Sub

    Protected Sub bti_atras_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_atras.Click
        s_atrasTab()
    End Sub

    Protected Sub bus_tercero_cliente_seleccionar(sender As Object, e As EventArgs) Handles bus_tercero_cliente.seleccionar
        s_terceroCliente()
    End Sub

    Protected Sub bti_actualizar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_actualizar.Click
        ' Refreshing reuses the stored id list, so it also clears m_str_idOtsCerrar and validates
        ' every OT again.
        s_establecerParametro(m_str_idOts)
    End Sub
#End Region

#Region "METODOS PAGINA"
    ''' <summary>
    ''' Establece el parámetro para el control
    ''' </summary>
    ''' <param name="p_str">Parámetro</param>
    ''' <remarks></remarks>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        ' Registered on every call, passing the accept button's client id to the client-side
        ' restaurar_enter function.
        System.Web.UI.ScriptManager.RegisterStartupScript(Page, Me.GetType(), "JavaScript", _
"javascript:restaurar_enter('" & bti_aceptar.ClientID & "');", True)
        MyBase.s_establecerParametro(p_str)
        ' Must be cleared before binding because s_propiedadesOT only appends to it; otherwise ids
        ' from an earlier list would still be closed by s_cerrarOts.
        m_str_idOtsCerrar = ""
        m_str_idOts = p_str
        ' Controls are prepared before the grid is filled, so the labels, filters and option list
        ' exist when rows are validated.
        s_inicializarControles()
        s_efectuarFiltroenTabla()
    End Sub


    ''' <summary>
    ''' Inicializa los controles
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_inicializarControles()
        Dim str_configParValor As String
        ' Espera que termine de picar enter para dar click
        bti_aceptar.Attributes("onkeypress") = "javascript:return eval_enter(event,'" & bti_aceptar.ClientID & "','" & lbl_mensaje.ClientID & "');"
        ' Inicialización de las etiquetas
        lbl_notas.Text = Resources.res_metadata.doc_documento_estadotipodocumento_notas
        lbl_id_sucursal.Text = Resources.res_metadata.doc_documento_cotizacion_id_sucursal
        lbl_id_subtipoDocumento.Text = Resources.res_metadata.doc_documento_id_subtipodocumento
        lbl_id_tercero_cliente.Text = Resources.res_metadata.doc_documento_id_tercero_cliente
        lbl_factura.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "factura")
        lbl_fechaFactura.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "factura_fecha")
        lbl_montoFactura.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "factura_monto")
        lbl_codigoFactura.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "factura_numero")
        ' The value is inserted verbatim into the id in(...) filter below, so this general
        ' parameter has to hold a comma-separated list of subtype ids.
        str_configParValor = samm_logica.Aplicacion.f_str_parametroGeneral(samm_logica.enu_config.Doc_SubTipo_Doc.ToString, "ots", f_str_empresaActual("gen_config"))
        ' Filtro de los subtipos de documento configurados para las ots
        bus_subtipoDocumento.a_str_filtros = "id in(" & str_configParValor & ")"
        bus_subtipoDocumento.a_bol_postBack = True
        bus_subtipoDocumento.s_enlazar()
        ' Only the culture's currency decimal separator is accepted besides digits; when that
        ' separator is a comma, the pulsaNumero key handler is attached to the amount box as well.
        ftb_montoFactura.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_montoFactura.ValidChars = "," Then
            txt_montoFactura.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If

        ' The guard keeps repeated calls, made on each refresh or new parameter, from adding the
        ' two options again; s_cerrarOts reads index 0 as one document for all OTs and index 1 as
        ' one document per client.
        If rdb_tipoOperacion.Items.Count < 2 Then
            rdb_tipoOperacion.Items.Add(f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "pqunaxtodo"))
            rdb_tipoOperacion.Items.Add(f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "pqxcliente"))
            rdb_tipoOperacion.SelectedIndex = 0
        End If
        bus_tercero_cliente.s_enlazar()
        bus_sucursal.s_enlazar()
    End Sub


    ''' <summary>
    ''' Efectua el filtro en la tabla
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_efectuarFiltroenTabla()
        ' Builds the OT grid from m_str_idOts: it queries the OTs with display aliases, shows the
        ' record count and then hands the bound rows to s_propiedadesOT; with no ids the grid is
        ' just hidden.
        Dim str_OTsSeparadas As String = ""
        Dim dtt_OTOCs As DataTable = Nothing
        Dim int_limiteFor As Integer = 0
        Dim int_limiteHasta As Integer = 0
        ' Si tiene ots
        If m_str_idOts <> "" Then
            ' Long lists are queried in slices and merged. Example with 1500 ids: the first pass
            ' takes indexes 0 to 1000, the second takes 1001 to 1499, and then the upper bound
            ' becomes 1500, which ends the loop.
            If m_str_idOts.Split(",").Length > 1000 Then
                int_limiteHasta = 1000
                While int_limiteHasta < m_str_idOts.Split(",").Length

                    ' Both bounds are inclusive, so each pass joins every id from int_limiteFor to
                    ' int_limiteHasta with a leading comma, which is stripped just below.
                    For i As Integer = int_limiteFor To int_limiteHasta
                        str_OTsSeparadas &= "," & m_str_idOts.Split(",")(i)
                    Next
                    If str_OTsSeparadas <> "" Then
                        str_OTsSeparadas = str_OTsSeparadas.Remove(0, 1)
                    End If
                    'Si el dtt_OTOCs tiene valor entonces hago el marge si no entonces le establesco el valor ya traido
                    If dtt_OTOCs Is Nothing Then
                        dtt_OTOCs = doc_documento_ot.f_dttdoc_documento_otes(f_str_filtro(str_OTsSeparadas), "", "id," & _
                                                    "doc_documento_ot_prefijo as prefijo," & _
                                                    "doc_documento_ot_documento_numero as numero," & _
                                                    "doc_documento_ot_fecha_fh as fecha_fh," & _
                                                    "gen_tipoServicio_tipoServicio as tipoServicio," & _
                                                    "doc_documento_ot_doc_estadotipodocumento_estadoTipoDocumento as estadoTipoDocumento," & _
                                                    "ter_sucursal_sucursal as sucursal," & _
                                                    "cnt_contrato_contrato as contrato," & _
                                                    "gen_zona_zona as zona," & _
                                                    "doc_documento_ot_ter_tercero_cliente_tercero as tercero_cliente", f_str_empresaActual("doc_documento"))
                    Else
                        ' Merge appends each later slice's rows to the table from the first slice,
                        ' so the grid sees one combined result.
                        dtt_OTOCs.Merge(doc_documento_ot.f_dttdoc_documento_otes(f_str_filtro(str_OTsSeparadas), "", "id," & _
                                                    "doc_documento_ot_prefijo as prefijo," & _
                                                    "doc_documento_ot_documento_numero as numero," & _
                                                    "doc_documento_ot_fecha_fh as fecha_fh," & _
                                                    "gen_tipoServicio_tipoServicio as tipoServicio," & _
                                                    "doc_documento_ot_doc_estadotipodocumento_estadoTipoDocumento as estadoTipoDocumento," & _
                                                    "ter_sucursal_sucursal as sucursal," & _
                                                    "cnt_contrato_contrato as contrato," & _
                                                    "gen_zona_zona as zona," & _
                                                    "doc_documento_ot_ter_tercero_cliente_tercero as tercero_cliente", f_str_empresaActual("doc_documento")))
                    End If

                    str_OTsSeparadas = ""
                    int_limiteFor = int_limiteHasta + 1
                    ' Moves the upper bound ahead by 1000 while that stays inside the list;
                    ' otherwise it jumps to the last index, and if that was already done it moves
                    ' to the list length so the While condition fails.
                    If int_limiteHasta + 1000 < m_str_idOts.Split(",").Length Then
                        int_limiteHasta = int_limiteHasta + 1000
                    Else
                        If int_limiteHasta <> m_str_idOts.Split(",").Length - 1 Then
                            int_limiteHasta = m_str_idOts.Split(",").Length - 1
                        Else
                            int_limiteHasta = m_str_idOts.Split(",").Length
                        End If

                    End If
                End While
            Else
                ' Lists of 1000 ids or fewer go out in a single query.
                dtt_OTOCs = doc_documento_ot.f_dttdoc_documento_otes(f_str_filtro(m_str_idOts), "", "id," & _
                                                "doc_documento_ot_prefijo as prefijo," & _
                                                "doc_documento_ot_documento_numero as numero," & _
                                                "doc_documento_ot_fecha_fh as fecha_fh," & _
                                                "gen_tipoServicio_tipoServicio as tipoServicio," & _
                                                "doc_documento_ot_doc_estadotipodocumento_estadoTipoDocumento as estadoTipoDocumento," & _
                                                "ter_sucursal_sucursal as sucursal," & _
                                                "cnt_contrato_contrato as contrato," & _
                                                "gen_zona_zona as zona," & _
                                                "doc_documento_ot_ter_tercero_cliente_tercero as tercero_cliente", f_str_empresaActual("doc_documento"))
            End If
            grd_ot.Visible = True
            Dim int_numeroRegistros As Integer = 0
            ' Establece el número de registros
            If dtt_OTOCs.Rows.Count > 0 Then
                ' Compute counts the rows whose id is not null; the "1=1" filter selects all rows.
                int_numeroRegistros = dtt_OTOCs.Compute("count(id)", "1=1")
            End If
            ' Muestra el número de registros de la consulta
            lbl_numeroREG.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "numeroresultados") & ":" & int_numeroRegistros

            grd_ot.DataSource = dtt_OTOCs
            grd_ot.DataBind()
            ' Must run after DataBind because it reads the controls inside the generated rows and
            ' appends the valid-document count to lbl_numeroREG.
            s_propiedadesOT()
        Else
            grd_ot.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' For each grid row, asks the business layer whether the OT can be closed. OTs that pass have
    ''' their id added to m_str_idOtsCerrar; the others show the warning image with the reason as
    ''' its tooltip. It then updates the counters and the notice shown under the grid.
    ''' </summary>
    Private Sub s_propiedadesOT()
        Dim lbl_id_ot As Label
        Dim lbl_documento As Label
        Dim hyp_ot As System.Web.UI.WebControls.HyperLink
        Dim str_mensajeValidacion As String
        Dim img_ValidacionCierre As System.Web.UI.WebControls.Image
        Dim bol_accionValida As Boolean = False

        For Each fila_ot As GridViewRow In grd_ot.Rows
            lbl_id_ot = CType(fila_ot.FindControl("lbl_id"), Label)
            lbl_documento = CType(fila_ot.FindControl("lbl_doc"), Label)
            hyp_ot = CType(fila_ot.FindControl("hyp_OT"), System.Web.UI.WebControls.HyperLink)
            img_ValidacionCierre = CType(fila_ot.FindControl("imbCerrar"), System.Web.UI.WebControls.Image)


            ' The row's id comes from the text of its lbl_id label, so that label must hold a
            ' whole number.
            str_mensajeValidacion = f_str_validacionesCierrreOT(CInt(lbl_id_ot.Text))
            If str_mensajeValidacion = "" Then
                lbl_documento.Visible = False
                hyp_ot.Visible = True
                img_ValidacionCierre.Visible = False
                ' Appends with a leading comma, e.g. "" then ",12" then ",12,15"; the first comma
                ' is removed after the loop.
                m_str_idOtsCerrar = m_str_idOtsCerrar & "," & lbl_id_ot.Text
            Else
                lbl_documento.Visible = False
                hyp_ot.Visible = True
                img_ValidacionCierre.Visible = True
                img_ValidacionCierre.ToolTip = str_mensajeValidacion
                ' Set when at least one OT has a validation message, which makes the "cannot
                ' close" notice appear below.
                bol_accionValida = True
            End If
        Next
        ' Strips the leading comma left by the appends, e.g. ",12,15" becomes "12,15".
        If Left(m_str_idOtsCerrar, 1) = "," Then
            m_str_idOtsCerrar = m_str_idOtsCerrar.Remove(0, 1)
        End If
        ' The valid count is the number of comma-separated parts in m_str_idOtsCerrar, added after
        ' the total set by s_efectuarFiltroenTabla.
        lbl_numeroREG.Text &= " " & f_str_textoDesdeArchivoRecurso("res_etiquetas", "numdocumentosvalidos") & ":" & m_str_idOtsCerrar.Split(",").Length
        ' The same text is copied to a second label, so the counters appear twice on the page.
        lbl_numeroREG2.Text = lbl_numeroREG.Text
        If bol_accionValida Then
            lblMensajeNoCierra.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "otNoPuedeCerrar")
        Else
            lblMensajeNoCierra.Text = ""
        End If
    End Sub

    Private Function f_str_validacionesCierrreOT(ByVal p_int_idOT As Integer) As String
        ' An empty result means the OT may be closed; any other text is the reason it may not, and
        ' s_propiedadesOT shows it as a tooltip.
        Return OT.f_str_permitirCierreOT(New doc_documento_ot(p_int_idOT, f_int_usuarioActual),
                                               f_str_empresaActual("cat_catalogo.equipo"),
                                               f_str_empresaActual("doc_flujoDocumento"),
                                               f_str_empresaActual("doc_documento"), True)

    End Function

    ''' <summary>
    ''' Turns an id list into an "id in (...)" filter and returns "" for an empty list. Repeated
    ''' commas are collapsed in a loop because one Replace pass can leave pairs: "5,,,7" becomes
    ''' "5,,7" and then "5,7".
    ''' </summary>
    Private Function f_str_filtro(ByVal p_str_ots As String) As String
        Dim str_ots As String = ""
        If p_str_ots = "" Then
            Return ""
        Else
            str_ots = p_str_ots
            While str_ots.Contains(",,")
                str_ots = str_ots.Replace(",,", ",")
            End While
            Return "id in (" & str_ots & ")"
        End If

    End Function

    ''' <summary>
    ''' Selecciona el tercero cliente
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_terceroCliente()
        Dim tercero_cliente As New ter_tercero(bus_tercero_cliente.ValorSeleccionado, -1)
        ' A positive selection limits the branch finder to the chosen client's branches; any other
        ' value removes that temporary filter.
        If bus_tercero_cliente.ValorSeleccionado > 0 Then
            bus_sucursal.a_str_filtroTemporal = "id_tercero=" & bus_tercero_cliente.ValorSeleccionado
            Dim dtt_sucursal As DataTable = ter_sucursal.f_dttter_sucursales("id_tercero=" & bus_tercero_cliente.ValorSeleccionado, "", "id", f_str_empresaActual("ter_tercero"))
            ' When the client has exactly one branch it is preselected, so the user does not have
            ' to pick it.
            If dtt_sucursal.Rows.Count = 1 Then
                bus_sucursal.ValorSeleccionado = dtt_sucursal.Rows(0).Item("id")
            End If
        Else
            bus_sucursal.a_str_filtroTemporal = ""
        End If
        ' Rebound in both cases so the finder reflects the new filter right away.
        bus_sucursal.s_enlazar()
    End Sub

#End Region

#Region "Metodos Generales"
    ''' <summary>
    ''' Guarda el documento
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        s_cerrarOts()
    End Sub


    ''' <summary>
    ''' Cierra ots
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_cerrarOts()
        ' Works only on the ids that passed validation during binding, not on the full list
        ' received from the parent.
        Dim str_ot As String = m_str_idOtsCerrar
        Dim str_Resultado As String = ""
        Dim int_idDocOC As Integer
        Dim int_id_cliente As Integer = 0
        Dim int_id_sucursal As Integer = 0
        ' Tabla donde se alamacenan las direcciones de los reportes de las ots
        Dim dt_reportes As New DataTable("reportesArchivos")

        ' columnas del data table
        Dim reportIdOT As New DataColumn("idOT", Type.GetType("System.Int32"))
        Dim reportURL As New DataColumn("URL_reporte", Type.GetType("System.String"))

        ' se insertan las columnas
        dt_reportes.Columns.Add(reportIdOT)
        dt_reportes.Columns.Add(reportURL)

        ' For each OT, looks up an active report configuration for its subtype in the closing
        ' state and, when one exists, stores the report URL; it also sets the warranty date when
        ' the service type has a warranty.
        If str_ot <> "" Then
            ' Se guardan los reportes en la tabla para enviar archivo
            For Each ot_val As String In str_ot.Split(",")
                ' se crea la url para el reporte de la ot
                Dim lt_equipos As New ArrayList ' tiene los ids de los equipos de la ot
                Dim obj_ot As New doc_documento_ot(ot_val, f_int_usuarioActual)
                Dim int_idEstadoTipoDocReporteCierre As Integer = Documento.f_int_estadoDocumento("CER", 2, f_str_empresaActual())
                ' Reads the mail configurations that are active, use estrategia 1, have a code
                ' starting with "4" followed by any character (LIKE '4_%'), and match this OT's
                ' subtype and the closing state.
                Dim dt_reporteEstado As DataTable = gen_envioCorreo.f_dttgen_envioCorreos("active = 1 and estrategia = 1 and envioCorreo_codigo like '4_%'" & _
                                                                                             " and id_subtipoDocumento = " & obj_ot.a_int_id_subtipoDocumento & _
                                                                                             " and id_estadoTipoDocumento = " & int_idEstadoTipoDocReporteCierre, "", "", f_str_empresaActual())
                If dt_reporteEstado.Rows.Count > 0 Then
                    ' Only the first matching configuration is used, and only when it points to a
                    ' report.
                    If dt_reporteEstado.Rows(0)("id_reporte") <> 0 Then
                        Dim dr_reportesCorreo As DataRow = dt_reportes.NewRow()
                        dr_reportesCorreo("idOT") = obj_ot.a_int_id
                        dr_reportesCorreo("URL_reporte") = f_str_pathReporte(obj_ot, dt_reporteEstado.Rows(0)("id_reporte"))

                        ' The row is added only when the built URL is neither null nor empty.
                        If Not Miscelanea.f_bol_esDBNULL(dr_reportesCorreo("URL_reporte").GetType) Then
                            If dr_reportesCorreo("URL_reporte") <> "" Then
                                dt_reportes.Rows.Add(dr_reportesCorreo)
                            End If
                        End If
                    End If
                End If

                If str_Resultado = "" Then
                    Dim obj_tipoServicio As New gen_tipoServicio(obj_ot.a_int_id_tipoServicio, f_str_empresaActual())
                    ' The warranty end is counted from the moment of closing, e.g. a service type
                    ' with 30 warranty days gives now plus 30 days; the OT is saved right away.
                    If obj_tipoServicio.a_bol_tieneGarantia = True Then
                        obj_ot.a_dat_fechaGarantia_ff = DateAdd(DateInterval.Day, obj_tipoServicio.a_int_diasGarantia, Now())
                        obj_ot.f_strActualizar(Nothing)
                    End If
                End If
            Next
        End If

        ' Option 0: a single document for every closable OT, using the client and branch chosen in
        ' the finders.
        If rdb_tipoOperacion.SelectedIndex = 0 Then
            If str_ot <> "" Then
                ' A finder value of -1 means nothing was chosen, in which case 0 is passed for
                ' that field.
                If bus_tercero_cliente.ValorSeleccionado <> -1 Then
                    int_id_cliente = bus_tercero_cliente.ValorSeleccionado
                End If
                If bus_sucursal.ValorSeleccionado <> -1 Then
                    int_id_sucursal = bus_sucursal.ValorSeleccionado
                End If
                ' f_int_guardar throws when the insert fails, so reaching the next line means the
                ' document exists.
                int_idDocOC = f_int_guardar(int_id_cliente, int_id_sucursal)
                If int_idDocOC > 0 Then
                    Dim prueba As New doc_documento(int_idDocOC, -1)

                    ' Copies the OT items into the new document and applies the state change with
                    ' the note from f_str_notaCambioEstado; the closing report rows collected
                    ' above go along with it.
                    str_Resultado = Documento.f_str_replicarItemsCierreMasivoOTS(int_idDocOC, str_ot, f_str_notaCambioEstado(prueba), f_int_usuarioActual, f_str_empresaActual("doc_documento"), f_str_empresaActual("gen_config"), f_str_empresaActual("doc_estadoTipoDocumento"), f_str_licencia(True), dt_reportes)

                    ' With the invoice option checked, the new document is moved to the APR state
                    ' and its items are weighted against the amount typed by the user.
                    If chb_factura.Checked Then
                        Dim estado As Integer
                        Dim preliquidacion_encabezado As New doc_documento(int_idDocOC, -1)

                        estado = Documento.f_int_estadoDocumento("APR", preliquidacion_encabezado.a_int_id_tipodocumento, f_str_empresaActual("doc_estadoTipoDocumento"))
                        str_Resultado = New Documento().f_str_cambiarEstadoDocumento(preliquidacion_encabezado, estado, f_str_empresaActual("doc_documento"), f_str_licencia(True), f_int_usuarioActual, f_str_empresaActual("gen_config"), f_str_empresaActual("doc_estadoTipoDocumento"), "", Date.MinValue, True, Nothing, Nothing, Nothing, True)
                        ' A planned total of zero leaves nothing to weight, so the error is shown
                        ' and processing stops.
                        If preliquidacion_encabezado.a_dbl_totalPlaneado = 0 Then
                            lbl_mensaje.Text = Resources.res_mensajes.errorGuardar
                            Exit Sub
                        Else
                            ' Weighting errors are appended to the result; any non-empty result
                            ' raises an exception carrying that text.
                            str_Resultado &= Documento.f_str_ponderarItems(preliquidacion_encabezado, CDbl(txt_montoFactura.Text), f_int_usuarioActual, f_str_empresaActual("doc_itemDocumento"), f_str_licencia(True))
                            If str_Resultado <> "" Then
                                lbl_mensaje.Text = Resources.res_mensajes.errorGuardar
                                Throw New Exception(Resources.res_mensajes.errorGuardar & str_Resultado)
                            End If
                        End If
                    End If

                    If str_Resultado = "" Then
                        lbl_mensaje.Text = Resources.res_mensajes.actualizacionSatisfactoria
                    Else
                        lbl_mensaje.Text = str_Resultado
                    End If
                End If
            End If
        Else
            ' Option 1: one document per distinct client of the closable OTs. The first query
            ' gives the distinct clients, the second gives each OT with its client.
            Dim dt_tercerosCliente As DataTable = doc_documento.f_dttdoc_documentos("id in (" & str_ot & ")", "id_tercero_cliente", "distinct id_tercero_cliente,ter_tercero_cliente_tercero", "")
            Dim dt_tercerosClienteOtsoc As DataTable = doc_documento.f_dttdoc_documentos("id in (" & str_ot & ")", "id_tercero_cliente", "id,id_tercero_cliente", "")
            Dim dv_tercerosClienteOtsoc As New DataView(dt_tercerosClienteOtsoc)
            Dim str_otsXTercero As String = ""
            Dim str_resultadoPQ As String = ""
            For Each drw_tercero As DataRow In dt_tercerosCliente.Rows
                int_id_cliente = drw_tercero("id_tercero_cliente")
                int_id_sucursal = 0
                ' The view is filtered to the current client, and f_str_campoToComas joins the
                ' matching OT ids into a comma list for replication.
                dv_tercerosClienteOtsoc.RowFilter = "id_tercero_cliente=" & int_id_cliente
                str_otsXTercero = Miscelanea.f_str_campoToComas(dv_tercerosClienteOtsoc.ToTable, "id", ",")
                ' Per-client documents are created with branch 0, whatever the branch finder
                ' holds.
                int_idDocOC = f_int_guardar(int_id_cliente, int_id_sucursal)
                If int_idDocOC > 0 Then
                    Dim p_int_id_doc As New doc_documento(int_idDocOC, -1)
                    str_Resultado = Documento.f_str_replicarItemsCierreMasivoOTS(int_idDocOC, str_otsXTercero, f_str_notaCambioEstado(p_int_id_doc), f_int_usuarioActual, f_str_empresaActual("doc_documento"), f_str_empresaActual("gen_config"), f_str_empresaActual("doc_estadoTipoDocumento"), f_str_licencia(True), dt_reportes)
                    If chb_factura.Checked Then
                        Dim estado As Integer
                        Dim preliquidacion_encabezado As New doc_documento(int_idDocOC, -1)

                        estado = Documento.f_int_estadoDocumento("APR", preliquidacion_encabezado.a_int_id_tipodocumento, f_str_empresaActual("doc_estadoTipoDocumento"))
                        str_Resultado = New Documento().f_str_cambiarEstadoDocumento(preliquidacion_encabezado, estado, f_str_empresaActual("doc_documento"), f_str_licencia(True), f_int_usuarioActual, f_str_empresaActual("gen_config"), f_str_empresaActual("doc_estadoTipoDocumento"), "", Date.MinValue, True, Nothing, Nothing, Nothing, True)
                        If preliquidacion_encabezado.a_dbl_totalPlaneado = 0 Then
                            ' Failures here do not stop the loop; they are collected with the
                            ' document code, so every client gets processed and all failures are
                            ' reported together.
                            str_resultadoPQ &= Resources.res_mensajes.errorGuardar & " Preliquidacion numero " & preliquidacion_encabezado.a_str_documento_codigo
                        Else
                            str_Resultado &= Documento.f_str_ponderarItems(preliquidacion_encabezado, CDbl(txt_montoFactura.Text), f_int_usuarioActual, f_str_empresaActual("doc_itemDocumento"), f_str_licencia(True))
                            If str_Resultado <> "" Then
                                str_resultadoPQ &= Resources.res_mensajes.errorGuardar & " Preliquidacion numero " & preliquidacion_encabezado.a_str_documento_codigo
                            End If
                        End If
                    End If
                End If
            Next
            ' Collected per-client errors take precedence and are shown without an exception;
            ' otherwise a non-empty replication result is shown and raised.
            If str_resultadoPQ <> "" Then
                lbl_mensaje.Text = str_resultadoPQ
                Exit Sub
            Else
                If str_Resultado = "" Then
                    lbl_mensaje.Text = Resources.res_mensajes.actualizacionSatisfactoria
                Else
                    lbl_mensaje.Text = str_Resultado
                    Throw New Exception(Resources.res_mensajes.errorGuardar & str_Resultado)
                End If
            End If
        End If
    End Sub

    Private Function f_str_notaCambioEstado(ByVal p_preliquidacion As doc_documento) As String
        ' Builds the state-change note from a resource text, the document prefix and number, and
        ' the user's notes, e.g. prefix "PL", number 15 and notes "ok" give "<text> PL - 15 ok".
        Return f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "cierreMasivoPreliquidacion") & " " & p_preliquidacion.a_str_prefijo & " - " & p_preliquidacion.a_int_documento_numero & " " & txt_notas.Text
    End Function

    ''' <summary>
    ''' Retorna los id de las ots de la grilla que se pueden cerrar
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function f_str_validarCreacionPreliquidacion() As String
        ' Returns the comma-joined ids of the grid rows whose warning image is hidden, that is,
        ' the rows s_propiedadesOT marked as closable, or "" when there are none.
        Dim str_ot As String
        Dim lbl_id As Label
        Dim img_ValidacionCierre As System.Web.UI.WebControls.Image
        Dim lbl_doc As Label
        Dim str_otsValidas As String = ""
        For Each row As GridViewRow In grd_ot.Rows
            img_ValidacionCierre = CType(row.FindControl("imbCerrar"), System.Web.UI.WebControls.Image)
            lbl_doc = CType(row.FindControl("lbl_doc"), Label)
            ' A hidden warning image means the row passed validation when the grid was bound.
            If Not img_ValidacionCierre.Visible Then
                lbl_id = CType(row.FindControl("lbl_id"), Label)
                str_otsValidas &= "," & lbl_id.Text

            End If
        Next
        If str_otsValidas = "" Then
            str_ot = ""
        Else
            ' Drops the leading comma added by the concatenation.
            str_ot = str_otsValidas.Substring(1)
        End If
        Return str_ot
    End Function

    ''' <summary>
    ''' Guarda los cambios en la base de datos
    ''' </summary>
    ''' <remarks></remarks>
    Private Function f_int_guardar(ByVal p_int_cliente As Integer, ByVal p_int_sucursal As Integer) As Integer
        ' Creación de las variables de tipo cadena
        Dim str_mensaje As String = ""
        ' Creación del objeto documento_cotizacion
        Dim doc_documento_cotizacion As New doc_documento_cotizacion(f_int_usuarioActual)
        ' Creates and inserts one document for the given client and branch, with high priority,
        ' dates set to now, the selected subtype and its initial state, plus invoice data when
        ' requested. It returns the new id and throws when the insert fails.
        doc_documento_cotizacion.a_int_id_prioridadDocumento = f_int_prioridadAlta()
        ' The deadline is derived from the chosen priority and the current time; an equipment
        ' object with id 0 is passed.
        doc_documento_cotizacion.a_dat_fechaLimite_fh = Documento.f_dat_fechaLimite(doc_documento_cotizacion.a_int_id_prioridadDocumento, Now(), New equ_equipo(0, f_int_usuarioActual))
        doc_documento_cotizacion.a_dat_fechaSugerida_fh = Now()
        doc_documento_cotizacion.a_str_documento_cotizacion = "cierre masivo OT"

        doc_documento_cotizacion.a_int_id_moneda = 1
        doc_documento_cotizacion.a_dat_fecha_fh = Now()


        ' With no subtype chosen (-1), both the subtype and its prefix are left at their defaults.
        If bus_subtipoDocumento.ValorSeleccionado <> -1 Then
            doc_documento_cotizacion.a_int_id_subtipoDocumento = bus_subtipoDocumento.ValorSeleccionado
            doc_documento_cotizacion.a_str_prefijo = (New doc_subtipoDocumento(doc_documento_cotizacion.a_int_id_subtipoDocumento, -1)).a_str_prefijo
        End If

        doc_documento_cotizacion.a_int_id_sucursal = p_int_sucursal
        doc_documento_cotizacion.a_int_id_tercero_cliente = p_int_cliente

        ' The starting state depends on the subtype set just above, so this line must stay after
        ' that block.
        doc_documento_cotizacion.a_int_id_estadoTipoDocumento = Documento.f_int_estadoInicial(doc_documento_cotizacion.a_int_id_subtipoDocumento, f_str_empresaActual("doc_estadotipodocumento"))

        ' The invoice date, code and amount are copied only when the invoice checkbox is ticked;
        ' CDbl parses the amount using the current culture.
        If chb_factura.Checked Then
            doc_documento_cotizacion.a_dat_fechaCierre_ff = fec_fechaFactura.FechaSeleccionada
            doc_documento_cotizacion.a_str_documento_codigo = txt_codigoFactura.Text
            doc_documento_cotizacion.a_dbl_total = CDbl(txt_montoFactura.Text)
        End If

        ' Guarda los nuevos cambios en la base de datos
        str_mensaje = doc_documento_cotizacion.f_strInsertar(f_str_licencia(True), f_str_empresaActual(), Nothing)

        If str_mensaje = "" Then
            ' Carga nuevamente los datos del documento
            doc_documento_cotizacion = New doc_documento_cotizacion(CInt(doc_documento_cotizacion.a_int_id), f_int_usuarioActual)
            txt_documento_numero.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "verDetalle")
            ' Appended rather than replaced, so in per-client mode the label lists a link for
            ' every document created in this request.
            lbl_linkDoc.Text &= "<a pathname=" & f_str_sitioWeb() & "/forms/doc/itemdocumento.aspx?d=" & doc_documento_cotizacion.a_int_id & """ href=" & f_str_sitioWeb() & "/forms/doc/itemdocumento.aspx?d=" & doc_documento_cotizacion.a_int_id & " target=""_blank"">" & doc_documento_cotizacion.a_str_prefijo & " - " & doc_documento_cotizacion.a_int_documento_numero & "</a> <br />"
            ' Both buttons are disabled after a successful save, which prevents closing the same
            ' OTs twice from this screen.
            bti_aceptar.Enabled = False
            bti_atras.Enabled = False
        Else
            bti_aceptar.Enabled = True
            bti_atras.Enabled = True
            lbl_mensaje.Text = Resources.res_mensajes.errorGuardar
            ' The buttons are re-enabled first so the user can retry once the error is shown.
            Throw New Exception(Resources.res_mensajes.errorGuardar & str_mensaje)

        End If

        Return doc_documento_cotizacion.a_int_id

    End Function


    ''' <summary>
    ''' Retorna la prioridad alta
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function f_int_prioridadAlta() As Integer
        ' Looks up the priority with code ALTA for document type 4 and takes the first id found.
        Dim dtt_prioridad As DataTable = doc_prioridadDocumento.f_dttdoc_prioridadDocumentos("prioridadDocumento_codigo='ALTA' and id_tipoDocumento=" & 4, "", "id", f_str_empresaActual("doc_prioridadDocumento"))
        If dtt_prioridad.Rows.Count > 0 Then
            Return dtt_prioridad.Rows(0)("id")
        Else
            ' With no such priority configured, 0 is returned and used as the document's priority.
            Return 0
        End If
    End Function

    Protected Sub chb_factura_CheckedChanged(sender As Object, e As EventArgs) Handles chb_factura.CheckedChanged
        ' The invoice date, amount and code rows are shown only while the checkbox is ticked,
        ' matching the fields f_int_guardar reads.
        tr_fechaFactura.Visible = chb_factura.Checked
        tr_montoFactura.Visible = chb_factura.Checked
        tr_codigoFactura.Visible = chb_factura.Checked
    End Sub

    Protected Sub rdb_sesiones_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rdb_tipoOperacion.SelectedIndexChanged
        ' Option 0 shows the client row and makes a client required; option 1 hides it because
        ' clients come from the OTs themselves. The branch row is hidden in both cases.
        If rdb_tipoOperacion.SelectedIndex = 0 Then
            bus_tercero_cliente.a_bln_obligatorio = True
            tr_cliente.Visible = True
            bus_sucursal.a_bln_obligatorio = False
            tr_sucursal.Visible = False
        Else
            bus_tercero_cliente.a_bln_obligatorio = False
            tr_cliente.Visible = False
            bus_sucursal.a_bln_obligatorio = False
            tr_sucursal.Visible = False
        End If
    End Sub

    Protected Sub bus_subtipoDocumento_seleccionar(sender As Object, e As EventArgs) Handles bus_subtipoDocumento.seleccionar
        ' The invoice option is shown only if a document of the chosen subtype may be closed from
        ' its initial state; the label follows the checkbox's visibility.
        Dim nextState As Integer = Documento.f_int_estadoInicial(bus_subtipoDocumento.ValorSeleccionado, f_str_empresaActual("doc_estadotipodocumento"))
        chb_factura.Visible = samm_logica.Documento.f_bln_puedeCerrar(bus_subtipoDocumento.ValorSeleccionado, nextState, f_int_usuarioActual, f_str_empresaActual("doc_documento"), -1)
        lbl_factura.Visible = chb_factura.Visible
    End Sub
#End Region
End Class
End Namespace
