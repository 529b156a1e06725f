' Runs a mass rental liquidation in two tabs: the search tab turns the filter controls into a SQL
' condition, and the liquidation tab lists the matching rentals with checkboxes. The search button
' loads the matches into a DataTable that is kept in ViewState, copies the cutoff date, and
' switches to the liquidation tab. The grid's checkboxes are written back into that table's
' "checked" column before any page change or liquidation, so choices made on earlier grid pages
' are kept. The liquidate button sends only the checked rows to the liquidation service and shows
' the text it returns.
Imports samcore.Aplicacion
Imports capadatos.samm_datos
Imports System.Globalization
Imports samm_logica.Miscelanea
Imports System.Web.UI
Imports System.Web.UI.WebControls
Namespace samm_web
Partial Class forms_alq_liquidacionMasiva
    Inherits FormularioASPX

    ''' <summary>
    ''' Stored in ViewState so the search result survives the postbacks between searching, paging
    ''' and liquidating; it is Nothing until the first search.
    ''' </summary>
    Private Property a_dtt_alquileres As DataTable
        Get
            Return ViewState("a_dtt_alquileres")
        End Get
        Set(value As DataTable)
            ViewState("a_dtt_alquileres") = value
        End Set
    End Property
    ''' <summary>
    ''' Remembers the state of the header "select all" checkbox, because the header row is rebuilt
    ''' on every DataBind; it reads as False until first set.
    ''' </summary>
    Private Property a_bol_todas As Boolean
        Get
            Return ViewState("a_bol_todas")
        End Get
        Set(value As Boolean)
            ViewState("a_bol_todas") = value
        End Set
    End Property
    ''' <summary>
    ''' Created on every request; its methods do the actual querying and registering.
    ''' </summary>
    Dim t_obj_liquidacion As samcore.ILiquidacionAlquiler = samcore.FabricaLiquidacionAlquiler.f_obj_liquidacionAlquiler()
    Dim t_str_separador As String = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
    Private Sub s_crearTabs()
        s_crearLnk(f_str_textoRecurso("res_etiquetas_alq", "busqueda"), "busqueda")
        s_crearLnk(f_str_textoRecurso("res_etiquetas_alq", "confirmaLiquidacion"), "liquidar")
    End Sub
    ''' <summary>
    ''' Rebuilds a comma-separated id list by parsing each item as a Long, so "12, ,007" becomes
    ''' "12,7" and "" becomes "". A non-numeric item throws instead of reaching the SQL text.
    ''' </summary>
    Private Function f_str_listaEnteros(p_str_valores As String) As String
        Dim t_lst_valores As New System.Collections.Generic.List(Of String)
        For Each t_str_valor As String In p_str_valores.Split(","c)
            If t_str_valor.Trim() <> "" Then
                t_lst_valores.Add(Long.Parse(t_str_valor.Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture))
            End If
        Next
        Return String.Join(",", t_lst_valores)
    End Function
    ''' <summary>
    ''' Each clause starts with " and ", so it can be appended after the leading rental condition
    ''' added at the end.
    ''' </summary>
    Private Function f_str_filtrar() As String
        Dim t_str_where As String = ""
        If bus_cliente.ValorSeleccionado <> "" Then
            t_str_where += " and  doc_documento_alquiler_id_tercero_cliente in(" + f_str_listaEnteros(bus_cliente.ValorSeleccionado) + ")"
        End If
        If bus_sucursal.ValorSeleccionado <> "" Then
            t_str_where += " and  id in(select [id_documento.alquiler] from view_equ_detalleAlquiler where id_sucursal in(" + f_str_listaEnteros(bus_sucursal.ValorSeleccionado) + "))"
        End If
        If bus_subtipo.ValorSeleccionado > 0 Then
            t_str_where += " and  doc_documento_alquiler_id_subtipodocumento in(" & bus_subtipo.ValorSeleccionado & ")"
        End If
        If bus_estado.ValorSeleccionado <> "" Then
            t_str_where += " and  doc_documento_alquiler_id_estadotipodocumento in(" + f_str_listaEnteros(bus_estado.ValorSeleccionado) + ")"
        Else
            ' With no state chosen, rentals whose state code is CAN or CER are left out.
            t_str_where += " and  doc_documento_alquiler_id_estadotipodocumento not in (select id from doc_estadotipodocumento  where  estadotipodocumento_codigo in ('CAN','CER') )"
        End If
        If txt_desdebus.Text <> "" Then
            ' Val reads only the leading number, so "12abc" gives 12 and "abc" gives 0.
            t_str_where += " and  doc_documento_alquiler_documento_numero >=(" + Val(txt_desdebus.Text).ToString(CultureInfo.InvariantCulture) + ") "
        End If
        If txt_hastabus.Text <> "" Then
            t_str_where += " and  doc_documento_alquiler_documento_numero <=(" + Val(txt_hastabus.Text).ToString(CultureInfo.InvariantCulture) + ") "
        End If
        If drp_mesVencido.SelectedValue <> "" Then
            ' The dropdown values are "1" for month in arrears and "0" for month in advance, as
            ' loaded in s_cargarbuqueda.
            t_str_where += " and  mesVencido = " + f_str_listaEnteros(drp_mesVencido.SelectedValue)
        End If
        If t_str_where = "" Then
            t_str_where = "1=0"
        Else
            ' Restricts the result to rentals whose last invoice is earlier than the search cutoff
            ' date.
            t_str_where = "id in (select idAlquiler from v_alquileresPreliquidar where UltimaFactura < " + Idae.f_str_fechaBD_hora(fec_cortebus.FechaSeleccionada) + ") " + t_str_where
        End If
        Return t_str_where
    End Function
    ''' <summary>
    ''' Tab links are dynamic controls, so they are rebuilt on every request to keep their Tab
    ''' command events working.
    ''' </summary>
    Sub s_crearLnk(p_str_texto As String, p_str_comando As String)
        Dim t_lnk_tab As New LinkButton
        t_lnk_tab.CausesValidation = False
        t_lnk_tab.ID = "lnk_" + p_str_comando
        t_lnk_tab.Text = p_str_texto
        t_lnk_tab.CommandName = "Tab"
        t_lnk_tab.CommandArgument = p_str_comando
        ' On the first request a link whose command is "gen" starts disabled; on postbacks every
        ' link is enabled.
        If Not IsPostBack Then
            t_lnk_tab.Enabled = (p_str_comando <> "gen")
        Else
            t_lnk_tab.Enabled = True
        End If
        If t_lnk_tab.Enabled Then
            t_lnk_tab.CssClass = "lnk_tab"
        Else
            t_lnk_tab.CssClass = "lnk_tab_inhabilitado"
        End If
        tab_masivo.s_crearControlTab(t_lnk_tab)
    End Sub
    Private Sub s_cargarbuqueda()
        lbl_mesVencido.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_alquiler_tipofactura")
        ' The item-count checks keep repeated calls from adding the options twice, since the lists
        ' keep their items across postbacks.
        If drp_mesVencido.Items.Count = 0 Then
            Dim t_itm_elemento As ListItem
            t_itm_elemento = New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "equ_alquiler_mesvencido"), "1")
            drp_mesVencido.Items.Add(t_itm_elemento)
            t_itm_elemento = New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "equ_alquiler_mesanticipado"), "0")
            drp_mesVencido.Items.Add(t_itm_elemento)
        End If
        lbl_cortebus.Text = f_str_textoRecurso("res_nombreColumna", "fechaCorteFinal")
        lbl_corte.Text = lbl_cortebus.Text
        lbl_cliente.Text = f_str_textoRecurso("res_metadata", "ter_tercero_tercero")
        bus_cliente.s_enlazar()
        lbl_sucursal.Text = f_str_textoRecurso("res_metadata", "ter_sucursal_sucursal")
        ' Limits the branch finder to branches of the chosen clients.
        If bus_cliente.ValorSeleccionado <> "" Then
            bus_sucursal.a_str_filtroTemporal = "id_tercero in(" + f_str_listaEnteros(bus_cliente.ValorSeleccionado) + ")"
        End If
        lbl_subtipo.Text = f_str_textoRecurso("res_metadata", "doc_subtipodocumento_subtipodocumento")
        bus_subtipo.s_enlazar()
        lbl_estado.Text = f_str_textoRecurso("res_metadata", "doc_documento_estadotipodocumento_documento_estadotipodocumento")
        bus_estado.s_enlazar()
        lbl_numerobus.Text = f_str_textoRecurso("res_metadata", "doc_documento_documento_numero")
        lbl_hastabus.Text = f_str_textoRecurso("res_controles", "a")
        lbl_generarPRE.Text = f_str_textoRecurso("res_etiquetas_alq", "generarFactura")
        If rbl_generacionPRE.Items.Count = 0 Then
            rbl_generacionPRE.Items.Add(New ListItem(f_str_textoRecurso("res_etiquetas_alq", "noAgrupar"), enu_tipoAgrupacionPRE.ninguno))
            rbl_generacionPRE.Items.Add(New ListItem(f_str_textoRecurso("res_etiquetas_alq", "agruparSucursal"), enu_tipoAgrupacionPRE.sucursal))
            rbl_generacionPRE.Items.Add(New ListItem(f_str_textoRecurso("res_etiquetas_alq", "agruparCliente"), enu_tipoAgrupacionPRE.cliente))
            rbl_generacionPRE.SelectedIndex = 0
        End If
        ' Page_Load sets the date to Nothing, which is Date.MinValue, so the first visit shows the
        ' current date and time.
        If fec_cortebus.FechaSeleccionada = Date.MinValue Then
            fec_cortebus.FechaSeleccionada = Now
        End If
    End Sub
    Private Sub s_cargarLiquidaciones()
        lbl_mensaje.Text = ""
        ' The cutoff date is locked here because it is copied from the search tab's cutoff date.
        fec_corte.a_bol_deshabilitar = True
        fec_corte.CssClass = "txt_fecha_blo"
        fec_corte.CssClassHora = "txt_hora_blo"
        lbl_numfactura.Text = f_str_textoRecurso("res_etiquetas_equ", "numFactura")
        lbl_fechaFactura.Text = f_str_textoRecurso("res_etiquetas_equ", "fechaFactura")
        pnl_liquidacion.GroupingText = f_str_textoRecurso("res_etiquetas_alq", "liquidacion")
        lbl_subtipos.Text = f_str_textoRecurso("res_metadata", "doc_subtipodocumento_subtipodocumento")
        Dim t_str_subtipos As String = samm_logica.Aplicacion.f_str_parametroGeneral(samm_logica.enu_config.CONF_TIPODOCCRE.ToString(), "ots", web.f_str_empresaActual())
        ' "0" keeps the later "in(...)" clause valid when the general parameter is empty.
        If t_str_subtipos = "" Then
            t_str_subtipos = "0"
        End If
        Dim t_str_subtipos_destino As String = "1=1 "
        ' Looks up document flows from active subtypes of document type 9 into subtypes of type
        ' COM. When flows exist, only their destination subtypes are offered.
        Dim t_dtt_flujos As DataTable = doc_flujoDocumento.f_dttdoc_flujoDocumentos("id_subtipoDocumento_origen in(select id from doc_subtipodocumento where id>0 and id_tipodocumento=9 and active=1)  and doc_subtipodocumento_destino_id_tipodocumento=" & enu_tipoDocumento.COM, "", "", web.f_str_empresaActual())
        If t_dtt_flujos.Rows.Count > 0 Then
            t_str_subtipos_destino = f_str_campoToComas(t_dtt_flujos, "id_subtipoDocumento_destino", ",")
        End If
        ' The finder shows only subtypes that are both flow destinations (or any subtype, if there
        ' are no flows) and in the configured parameter list.
        bus_subtipoLiq.a_str_filtros = IIf(t_dtt_flujos.Rows.Count > 0, "id in(" & t_str_subtipos_destino & ") ", "1=1") & " and id in(" & t_str_subtipos & ")"
        bus_subtipoLiq.s_enlazar()
        For Each t_fld_campo As DataControlField In grd_detalle.Columns
            ' Header texts written as "resourceFile,key" are replaced by the resource text.
            If t_fld_campo.HeaderText.Contains(",") Then
                t_fld_campo.HeaderText = f_str_textoRecurso(t_fld_campo.HeaderText.Split(",")(0), t_fld_campo.HeaderText.Split(",")(1))

            End If
        Next

        grd_detalle.DataSource = a_dtt_alquileres
        grd_detalle.DataBind()
    End Sub
    Private Sub s_actualizarLiquidaciones()
        ' Only the rows on the current grid page exist as controls, so only their checks are
        ' copied back, each matched to the table row by rental id.
        For Each t_grv_fila As GridViewRow In grd_detalle.Rows
            Dim t_chb_seleccionar As CheckBox = t_grv_fila.FindControl("chb_seleccionar")
            Dim t_lbl_id As Label = t_grv_fila.FindControl("lbl_idalquiler")
            a_dtt_alquileres.Select("id=" & t_lbl_id.Text)(0)("checked") = t_chb_seleccionar.Checked
        Next
    End Sub
    Private Sub s_seleccionarTab(p_str_comando As String)
        Select Case p_str_comando
            Case "busqueda"
                s_cargarbuqueda()
                mvie_masivo.ActiveViewIndex = 0
            Case "liquidar"
                s_cargarLiquidaciones()
                mvie_masivo.ActiveViewIndex = 1
            Case Else

        End Select
    End Sub
    Private Sub s_cargarPreliquidaciones()
        Dim t_str_subtipos As String = samm_logica.Aplicacion.f_str_parametroGeneral(samm_logica.enu_config.CONF_TIPODOCCRE.ToString(), "ots", web.f_str_empresaActual())
        If t_str_subtipos <> "" Then
        End If
    End Sub
    Protected Sub Page_PreInit(sender As Object, e As EventArgs) Handles Me.PreInit
        popup = pop_liquidacion
    End Sub

    Protected Sub bti_aceptar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_aceptar.Click
        ' The ToShortDateString/CDate round trip drops the time, so the query uses the date only.
        a_dtt_alquileres = t_obj_liquidacion.f_dtt_obtenerLiquidacionMasiva(f_str_filtrar(), CDate(fec_cortebus.FechaSeleccionada.ToShortDateString))
        ' The liquidation tab's locked cutoff date takes the same value as the search cutoff date.
        fec_corte.FechaSeleccionada = fec_cortebus.FechaSeleccionada
        tab_masivo.a_str_tabActivo = "liquidar"
        s_seleccionarTab("liquidar")
    End Sub

    Protected Sub Page_Load1(sender As Object, e As EventArgs) Handles Me.Load
        lbl_tituloPagina.Text = f_str_textoRecurso("res_titulopagina", "forms_alq_liquidacionmasiva")
        s_crearTabs()
        popup = pop_liquidacion
        ' Defaults are loaded only on the first request, so postbacks keep what the user entered.
        If Not IsPostBack Then
            fec_cortebus.FechaSeleccionada = Nothing
            mvie_masivo.ActiveViewIndex = 0
            tab_masivo.a_str_tabActivo = "busqueda"
            s_cargarbuqueda()
        End If
    End Sub

    Protected Sub tab_masivo_Tab(sender As Object, e As EventArgs) Handles tab_masivo.Tab
        s_seleccionarTab(CType(sender, website.samm_controles.tabs).a_str_tabActivo)
    End Sub

    ''' <summary>
    ''' Current checks must be saved before the page index changes, or the checks on the page being
    ''' left would be lost on rebind.
    ''' </summary>
    Protected Sub grd_detalle_PageIndexChanging(sender As Object, e As GridViewPageEventArgs) Handles grd_detalle.PageIndexChanging
        s_actualizarLiquidaciones()
        grd_detalle.PageIndex = e.NewPageIndex
        s_cargarLiquidaciones()
    End Sub
    ''' <summary>
    ''' Marks every row, including rows on other grid pages, and stores the flag so the header
    ''' checkbox is rechecked after the rebind.
    ''' </summary>
    Sub s_seleccionarTodas(sender As Object, e As EventArgs)
        a_bol_todas = CType(sender, CheckBox).Checked

        For Each t_dtt_fila As DataRow In a_dtt_alquileres.Rows
            t_dtt_fila("checked") = CType(sender, CheckBox).Checked
        Next
        grd_detalle.DataSource = a_dtt_alquileres
        grd_detalle.DataBind()
    End Sub
    Protected Sub grd_detalle_RowDataBound(sender As Object, e As GridViewRowEventArgs) Handles grd_detalle.RowDataBound
        If e.Row.RowType = DataControlRowType.Header Then
            CType(e.Row.FindControl("chb_seleccionar"), CheckBox).Checked = a_bol_todas
        End If
        If e.Row.RowType = DataControlRowType.DataRow Then
            Dim lbl_id As Label = CType(e.Row.FindControl("lbl_idalquiler"), Label)
            ' Each rental number links to its own liquidation form by id.
            CType(e.Row.FindControl("hyp_documento"), HyperLink).NavigateUrl = web.f_str_sitioWeb() & "/forms/alq/liquidacionAlquiler.aspx?id=" & lbl_id.Text
        End If
    End Sub

    Protected Sub btn_liquidar_Click(sender As Object, e As ImageClickEventArgs) Handles btn_liquidar.Click
        Dim t_str_error As String = ""
        ' Nothing is done before a search has filled the table.
        If a_dtt_alquileres Is Nothing Then Exit Sub
        s_actualizarLiquidaciones()
        ' The DefaultView filter on the "checked" column limits ToTable to the selected rentals,
        ' after the current page's checks were saved.
        a_dtt_alquileres.DefaultView.RowFilter = "checked='true'"
        t_str_error = t_obj_liquidacion.f_str_registrarLiquidacionMasiva(a_dtt_alquileres.DefaultView.ToTable(), bus_subtipoLiq.ValorSeleccionado, fec_fechaFactura.FechaSeleccionada, txt_numFactura.Text, CDate(fec_corte.FechaSeleccionada.ToShortDateString()), rbl_generacionPRE.SelectedValue, web.f_int_usuarioActual(), web.f_str_empresaActual())
        ' Shows whatever the service returns; an empty string clears the previous message.
        lbl_mensaje.Text = t_str_error
    End Sub

    Protected Sub bus_subtipo_seleccionar(sender As Object, e As EventArgs) Handles bus_subtipo.seleccionar
        txt_desdebus.Text = ""
        txt_hastabus.Text = ""
        ' Choosing a subtype presets the number range from 1 to that subtype's current
        ' consecutive, for example 1 to 250 when the consecutive is 250.
        If bus_subtipo.ValorSeleccionado > 0 Then
            txt_desdebus.Text = "1"
            txt_hastabus.Text = New doc_subtipoDocumento(bus_subtipo.ValorSeleccionado, -1).a_int_consecutivo
        End If
    End Sub

    Protected Sub bus_cliente_seleccionar(sender As Object, e As EventArgs) Handles bus_cliente.seleccionar
        If bus_cliente.ValorSeleccionado <> "" Then
            bus_sucursal.a_str_filtroTemporal = "id_tercero in(" + f_str_listaEnteros(bus_cliente.ValorSeleccionado) + ")"
        End If
        ' Rebinds the branch finder so its list follows the client selection.
        bus_sucursal.s_enlazar()
    End Sub

End Class
End Namespace
