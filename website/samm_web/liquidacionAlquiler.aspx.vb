' Drives a web form that settles one rental document: it loads the rental's detail DataSet through
' the ILiquidacionAlquiler factory object, keeps it in ViewState as a_dts_detalles, and shows one
' row of grd_grupo per enu_grupos value, each hosting a nested grid bound to the table of the same
' name. Row commands and the recalculate button copy what the user typed in a nested row back into
' the stored table, let the logic object recompute totals, and refresh the row, group and overall
' labels through a_dtt_grupos. The liquidate button recalculates equipment and parts, gathers the
' checked rows of each nested grid into a fresh DataSet and passes it with the invoice fields to
' f_str_registrarLiquidacion. On the first request s_inicializarcontroles has to run before
' s_cargarGruposAlquiler, because binding the groups reads t_obj_alq and a_int_decimalesPrecio,
' which initialization sets.
Imports samm_logica
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports samcore
Imports System.Web
Imports System.Data.Common
Imports capadatos.samm_datos
Namespace samm_web
Partial Class forms_alq_liquidacionAlquiler
    Inherits FormularioASPX
    ''' <summary>
    ''' Rental document for a_int_registro. It is not kept in ViewState, so it is set only in
    ''' requests that run s_inicializarcontroles, the adicional branch of s_calcularTotales, or a
    ''' successful s_pagarAlquiler. grd_grupo_RowDataBound and s_configSerializados read its
    ''' a_bol_mesVencido flag.
    ''' </summary>
    Private t_obj_alq As doc_documento_alquiler
    ''' <summary>
    ''' Decimal separator of the current culture, passed to the client-side pulsaNumero handler that
    ''' the discount boxes get.
    ''' </summary>
    Private t_str_separador As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
    ''' <summary>
    ''' Number of decimals used to format unit prices. It lives in ViewState so it survives
    ''' postbacks; before s_inicializarcontroles sets it, converting the missing entry gives 0.
    ''' </summary>
    Private Property a_int_decimalesPrecio As Integer
        Get
            Return CType(Me.ViewState("a_int_decimalesPrecio"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me.ViewState("a_int_decimalesPrecio") = CType(value, Object)
        End Set
    End Property
    ''' <summary>
    ''' Kept in ViewState; when the query string had no numeric id the entry is never written and
    ''' the getter converts the missing value to 0.
    ''' </summary>
    Private Property a_int_registro As Integer
        'Propieda para obtener o insertar el id del registro actualmente cargado
        Get
            Return CType(Me.ViewState("a_int_registro"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me.ViewState("a_int_registro") = value
        End Set
    End Property
    ''' <summary>
    ''' Holds every detail table the page works on, looked up by name: equipo, repuesto, evento,
    ''' adicional, tarifas, cobro, movequipos and movrepuestos. Because it sits in ViewState, each
    ''' edit made by the recalculation methods is carried to the next postback, and the whole set
    ''' travels with the page on every round trip.
    ''' </summary>
    Private Property a_dts_detalles As DataSet
        Get
            Return CType(Me.ViewState("a_dts_detalles"), DataSet)
        End Get
        Set(ByVal value As DataSet)
            Me.ViewState("a_dts_detalles") = value
        End Set
    End Property
    ''' <summary>
    ''' One row per group with the columns texto, detalle (the group's numeric value) and total.
    ''' Recalculation methods write a group's total here by selecting detalle equal to the group
    ''' number, and s_actualizardetalleLiquidacion sums the column into the overall label.
    ''' </summary>
    Private Property a_dtt_grupos As DataTable
        Get
            Return CType(Me.ViewState("a_dtt_grupos"), DataTable)
        End Get
        Set(ByVal value As DataTable)
            Me.ViewState("a_dtt_grupos") = value
        End Set
    End Property
    ''' <summary>
    ''' Logic object created on each request; it loads the rental data, computes equipment, parts,
    ''' extras and event totals, and registers the liquidation.
    ''' </summary>
    Private t_obj_alquier As ILiquidacionAlquiler = FabricaLiquidacionAlquiler.f_obj_liquidacionAlquiler

    ''' <summary>
    ''' Points the base page's popup property at this page's popup control during Init, so s_verPop
    ''' can reach it later in the same request through the base class.
    ''' </summary>
    Protected Sub Page_Init1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        Me.popup = Me.pop_liquidacion
    End Sub

    ''' <summary>
    ''' Setup runs only on the first request; postbacks rely on ViewState for the id, the DataSet
    ''' and the group table. The tabs are rebuilt on every request.
    ''' </summary>
    Protected Sub Page_Load1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            ' The application version is appended to the script URL as a query string, so browsers
            ' fetch a new copy whenever the version changes.
            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "general", "../../js/Interfaz/general.js?" & samm_logica.Aplicacion.f_str_version())
            ' The id is taken only when present and numeric; otherwise a_int_registro stays 0 and
            ' the document objects are built for id 0.
            If Request.QueryString("id") IsNot Nothing AndAlso samcore.Miscelanea.f_bol_esnumero(Request.QueryString("id")) Then
                Me.a_int_registro = CType(Request.QueryString("id"), Integer)
            End If
            ' Initialization comes first: binding the group grid in s_cargarGruposAlquiler reads
            ' t_obj_alq.a_bol_mesVencido and a_int_decimalesPrecio, which are set here.
            Me.s_inicializarcontroles()
            Me.s_cargarGruposAlquiler()
        End If
        s_crearTabs()
    End Sub

    ''' <summary>
    ''' Recalculates with the liquidation flag left false, so the extras and event groups are
    ''' recomputed along with equipment and parts.
    ''' </summary>
    Protected Sub btn_recalcular_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles btn_recalcular.Click
        s_calcularTotales()
    End Sub

#Region "grilla"

    ''' <summary>
    ''' The two command names open movement-history popups for parts and for equipment; any other
    ''' command from the group grid is ignored.
    ''' </summary>
    Protected Sub grd_grupo_RowCommand(sender As Object, e As System.Web.UI.WebControls.GridViewCommandEventArgs) Handles grd_grupo.RowCommand
        If e.CommandName = "verDetalle" Then
            s_verDetalleRepuesto()
        End If
        If e.CommandName = "verDetalleSer" Then
            s_verDetalleEquipo()
        End If
    End Sub

    ''' <summary>
    ''' For each group row: hides the detail cell, makes the group link toggle it on the client,
    ''' binds the nested grid of that group to its table, shows the group total and resolves column
    ''' headers. After binding, the other groups' nested grids in the same row are hidden.
    ''' </summary>
    Protected Sub grd_grupo_RowDataBound(sender As Object, e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grd_grupo.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then
            Dim lbl_valor As Label
            Dim btn_detalle As controles.BotonImagen
            Dim lnk_detalle As LinkButton
            Dim grd_detalles As GridView = Nothing
            Dim t_enu_grupo As enu_grupos
            Dim t_dbl_total As Double = 0.0
            lbl_valor = CType(e.Row.FindControl("lbl_valorgrupo"), Label)
            btn_detalle = CType(e.Row.FindControl("btn_detalle"), controles.BotonImagen)
            ' The detail cell starts hidden and s_mostrarcontrol shows it on the client; the
            ' trailing return false keeps the link from posting back.
            CType(e.Row.FindControl("td_detalle"), HtmlTableCell).Attributes("style") = "display:none"
            lnk_detalle = CType(e.Row.FindControl("lnk_grupo"), LinkButton)
            lnk_detalle.Attributes("onclick") = "javascript:s_mostrarcontrol('" & e.Row.FindControl("td_detalle").ClientID & "');return false;"
            ' The link's CommandName has to hold the group's numeric value as text; the same value
            ' drives the case below, s_ocultarGrillas and every later dispatch on group rows.
            t_enu_grupo = CType(lnk_detalle.CommandName, enu_grupos)
            Select Case t_enu_grupo
                Case enu_grupos.adicional
                    btn_detalle.Visible = False
                    btn_detalle = CType(e.Row.FindControl("btn_detalleSerializado"), controles.BotonImagen)
                    btn_detalle.Visible = False
                    grd_detalles = CType(e.Row.FindControl("grd_" & enu_grupos.adicional.ToString), GridView)
                    grd_detalles.DataSource = a_dts_detalles.Tables(enu_grupos.adicional.ToString)

                    lbl_valor.Text = FormatCurrency(0.0, 2)
                    ' Only checked rows count toward the extras total. The Select guard keeps
                    ' FormatCurrency away from the DBNull that Compute returns when no row matches
                    ' the filter.
                    If a_dts_detalles.Tables(enu_grupos.adicional.ToString).Rows.Count > 0 And
                        a_dts_detalles.Tables(enu_grupos.adicional.ToString).Select("checked='true'").Length > 0 Then
                        lbl_valor.Text = FormatCurrency(a_dts_detalles.Tables(enu_grupos.adicional.ToString).Compute("sum(total)", "checked='true'"), 2)
                    End If
                    ' Headers written as "resourceFile,key" are replaced with the resource text.
                    ' When the rental is not flagged mesVencido, headers whose resolved text
                    ' contains C.Plan, C.Ejec or Cantidad are swapped for the settled, dispatched
                    ' and to-settle labels; the check runs on the resolved text, so the order of
                    ' the two steps matters.
                    If Not t_obj_alq.a_bol_mesVencido Then
                        For Each t_colum As DataControlField In grd_detalles.Columns
                            If t_colum.HeaderText.Contains(",") Then
                                t_colum.HeaderText = samcore.Aplicacion.f_str_textoRecurso(t_colum.HeaderText.Split(",")(0), t_colum.HeaderText.Split(",")(1))
                                If t_colum.HeaderText.Contains("C.Plan") Then
                                    t_colum.HeaderText = samcore.Aplicacion.f_str_textoRecurso("res_etiquetas_alq", "cantidadLiquidada")
                                End If
                                If t_colum.HeaderText.Contains("C.Ejec") Then
                                    t_colum.HeaderText = samcore.Aplicacion.f_str_textoRecurso("res_etiquetas_alq", "cdespachada")
                                End If
                                If t_colum.HeaderText.Contains("Cantidad") Then
                                    t_colum.HeaderText = samcore.Aplicacion.f_str_textoRecurso("res_etiquetas_alq", "cliquidar")
                                End If
                            End If
                        Next
                    Else
                        For Each t_colum As DataControlField In grd_detalles.Columns
                            If t_colum.HeaderText.Contains(",") Then
                                t_colum.HeaderText = samcore.Aplicacion.f_str_textoRecurso(t_colum.HeaderText.Split(",")(0), t_colum.HeaderText.Split(",")(1))
                            End If
                        Next
                    End If
                    ' Headers already resolved above are left alone unless their resolved text
                    ' still contains a comma.
                    For Each t_colum As DataControlField In grd_detalles.Columns
                        If t_colum.HeaderText.Contains(",") Then
                            t_colum.HeaderText = samcore.Aplicacion.f_str_textoRecurso(t_colum.HeaderText.Split(",")(0), t_colum.HeaderText.Split(",")(1))
                        End If
                    Next
                Case enu_grupos.equipo
                    btn_detalle.Visible = False
                    btn_detalle = CType(e.Row.FindControl("btn_detalleSerializado"), controles.BotonImagen)
                    btn_detalle.Visible = True
                    grd_detalles = CType(e.Row.FindControl("grd_" & enu_grupos.equipo.ToString), GridView)
                    ' The equipment grid hides rows with tipotarifa 0 and rows with the Eventos
                    ' rate. ToTable binds a copy, so the view filter changes made later in
                    ' s_configSerializados do not change the rows already bound.
                    a_dts_detalles.Tables(enu_grupos.equipo.ToString).DefaultView.RowFilter = "tipotarifa not in (0, " & enu_tarifaAlquiler.Eventos & ")"
                    grd_detalles.DataSource = a_dts_detalles.Tables(enu_grupos.equipo.ToString).DefaultView.ToTable
                    lbl_valor.Text = FormatCurrency(0.0, 2)
                    If a_dts_detalles.Tables(enu_grupos.equipo.ToString).Rows.Count > 0 Then
                        lbl_valor.Text = FormatCurrency(0.0, 2)
                        ' The label sums every tipotarifa except Eventos, so tipotarifa 0 rows
                        ' hidden from the grid still count. The numeric check catches the DBNull
                        ' that Compute returns when every row is an Eventos row, leaving the label
                        ' at zero.
                        If samcore.Miscelanea.f_bol_esnumero(a_dts_detalles.Tables(enu_grupos.equipo.ToString).Compute("sum(total)", "1=1 and tipotarifa not in(" & enu_tarifaAlquiler.Eventos & " )")) Then
                            lbl_valor.Text = FormatCurrency(a_dts_detalles.Tables(enu_grupos.equipo.ToString).Compute("sum(total)", "1=1 and tipotarifa not in(" & enu_tarifaAlquiler.Eventos & " )"), 2)

                        End If
                    End If
                    For Each t_colum As DataControlField In grd_detalles.Columns
                        If t_colum.HeaderText.Contains(",") Then
                            t_colum.HeaderText = samcore.Aplicacion.f_str_textoRecurso(t_colum.HeaderText.Split(",")(0), t_colum.HeaderText.Split(",")(1))
                        End If
                    Next
                ' Parts show the history button that raises verDetalle. Here the label sums all
                ' part rows, checked or not; s_calcularRepuesto later replaces it with the sum of
                ' checked rows only.
                Case enu_grupos.repuesto
                    btn_detalle.Visible = True
                    btn_detalle = CType(e.Row.FindControl("btn_detalleSerializado"), controles.BotonImagen)
                    btn_detalle.Visible = False
                    grd_detalles = CType(e.Row.FindControl("grd_" & enu_grupos.repuesto.ToString), GridView)
                    grd_detalles.DataSource = a_dts_detalles.Tables(enu_grupos.repuesto.ToString)
                    lbl_valor.Text = FormatCurrency(0.0, 2)
                    If a_dts_detalles.Tables(enu_grupos.repuesto.ToString).Rows.Count > 0 Then
                        lbl_valor.Text = FormatCurrency(a_dts_detalles.Tables(enu_grupos.repuesto.ToString).Compute("sum(total)", "1=1"), 2)

                    End If
                    For Each t_colum As DataControlField In grd_detalles.Columns
                        If t_colum.HeaderText.Contains(",") Then
                            t_colum.HeaderText = samcore.Aplicacion.f_str_textoRecurso(t_colum.HeaderText.Split(",")(0), t_colum.HeaderText.Split(",")(1))
                        End If
                    Next
                ' The event total adds rows with id_equipo above 0 to rows with id_equipo equal to
                ' -1; rows with id_equipo 0 or other negative values are left out. Each Compute
                ' runs only after its Select finds rows, so no DBNull is added.
                Case enu_grupos.evento
                    btn_detalle.Visible = False
                    btn_detalle = CType(e.Row.FindControl("btn_detalleSerializado"), controles.BotonImagen)
                    btn_detalle.Visible = False
                    grd_detalles = CType(e.Row.FindControl("grd_" & enu_grupos.evento.ToString), GridView)
                    grd_detalles.DataSource = a_dts_detalles.Tables(enu_grupos.evento.ToString)
                    lbl_valor.Text = FormatCurrency(0.0, 2)
                    If a_dts_detalles.Tables(enu_grupos.evento.ToString).Rows.Count > 0 Then
                        If a_dts_detalles.Tables(enu_grupos.evento.ToString).Select("id_equipo>0").Length > 0 Then
                            t_dbl_total = a_dts_detalles.Tables(enu_grupos.evento.ToString).Compute("sum(total)", "id_equipo>0")
                        End If
                        If a_dts_detalles.Tables(enu_grupos.evento.ToString).Select("id_equipo=-1").Length > 0 Then
                            t_dbl_total += a_dts_detalles.Tables(enu_grupos.evento.ToString).Compute("sum(total)", "id_equipo=-1")
                        End If
                        lbl_valor.Text = FormatCurrency(t_dbl_total, 2)

                    End If
                    For Each t_colum As DataControlField In grd_detalles.Columns
                        If t_colum.HeaderText.Contains(",") Then
                            t_colum.HeaderText = samcore.Aplicacion.f_str_textoRecurso(t_colum.HeaderText.Split(",")(0), t_colum.HeaderText.Split(",")(1))
                        End If
                    Next
            End Select
            ' Binding happens only when a case above assigned a source. The header checkbox calls
            ' s_checkTodoEquipo with the grid's client id and its row count so all rows can be
            ' toggled on the client.
            If grd_detalles.DataSource IsNot Nothing Then
                grd_detalles.DataBind()
                If grd_detalles.HeaderRow IsNot Nothing Then
                    CType(grd_detalles.HeaderRow.FindControl("chb_seleccionar"), CheckBox).Attributes("onclick") = "s_checkTodoEquipo(this," & grd_detalles.ClientID & "," & grd_detalles.Rows.Count & ");"
                End If

            End If
            ' Each group row's template holds one nested grid per group; only the grid matching
            ' this row's group is left visible.
            Me.s_ocultarGrillas(e.Row, CType(lnk_detalle.CommandName, enu_grupos))
        End If
    End Sub

    ''' <summary>
    ''' Wired from markup rather than with Handles. The row's NamingContainer is the nested grid and
    ''' that grid's NamingContainer is the group row, which is where lnk_grupo lives; the lookup
    ''' runs for header and footer rows too, before the row type check.
    ''' </summary>
    Protected Sub grd_detalles_RowDataBound(sender As Object, e As System.Web.UI.WebControls.GridViewRowEventArgs)
        Dim t_lnk_grupo As LinkButton = CType(e.Row.NamingContainer.NamingContainer.FindControl("lnk_grupo"), LinkButton)
        If e.Row.RowType = DataControlRowType.DataRow Then
            Select Case CType(t_lnk_grupo.CommandName, enu_grupos)
                Case enu_grupos.equipo
                    Me.s_configSerializados(e)
                Case enu_grupos.repuesto
                    Me.s_configNoSerializados(e)
                Case enu_grupos.adicional
                    Me.s_configAdicionales(e)
                Case enu_grupos.evento
                    Me.s_configEventos(e)
            End Select

        End If
    End Sub

    ''' <summary>
    ''' Recalculates a single detail row when one of its image buttons is clicked. The command
    ''' source has to be a BotonImagen inside the detail row, because its NamingContainer is taken
    ''' as that GridViewRow. Event rows have no per-row recalculation and fall through with no
    ''' action.
    ''' </summary>
    Protected Sub grd_detalles_RowCommand(sender As Object, e As System.Web.UI.WebControls.GridViewCommandEventArgs)
        Dim t_grv_detalle As GridView = CType(sender, GridView)
        Dim grd_padre As LinkButton = CType(t_grv_detalle.NamingContainer.FindControl("lnk_grupo"), LinkButton)
        Select Case CType(grd_padre.CommandName, enu_grupos)
            Case enu_grupos.equipo
                s_calcularEquipo(CType(CType(e.CommandSource, controles.BotonImagen).NamingContainer, GridViewRow))
            Case enu_grupos.repuesto
                s_calcularRepuesto(CType(CType(e.CommandSource, controles.BotonImagen).NamingContainer, GridViewRow))
            Case enu_grupos.adicional
                s_calcularAdicionalAnterior(CType(CType(e.CommandSource, controles.BotonImagen).NamingContainer, GridViewRow))
            Case enu_grupos.evento
        End Select
    End Sub

#End Region


    ''' <summary>
    ''' Liquidation runs only after the client-side confirm attached in s_inicializarcontroles
    ''' returns true.
    ''' </summary>
    Protected Sub btn_liquidar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles btn_liquidar.Click
        s_pagarAlquiler()
    End Sub

#Region "Filtros"

    ''' <summary>
    ''' A positive value is an existing quotation: its date and code fill the invoice date and
    ''' number. The value -1 is the new-liquidation entry added in s_cargarPreliquidaciones and
    ''' opens the subtype search; the blank entry clears it.
    ''' </summary>
    Protected Sub drp_preliquidaciones_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles drp_preliquidaciones.SelectedIndexChanged
        Dim t_str_filtro As String = samm_logica.Aplicacion.f_str_parametroGeneral(enu_config.IdSubtipoDocumentoAlquiler.ToString, "ots", f_str_empresaActual())
        Dim t_obj_doc As doc_documento_cotizacion
        ' The value is parsed as Double before the comparison so the -1 and blank entries are told
        ' apart from real ids.
        If drp_preliquidaciones.SelectedValue <> "" AndAlso CType(drp_preliquidaciones.SelectedValue, Double) > 0 Then
            t_obj_doc = New doc_documento_cotizacion(CType(drp_preliquidaciones.SelectedValue, Integer), -1)
            Me.fec_fechaFactura.FechaSeleccionada = t_obj_doc.a_dat_fecha_fh
            Me.txt_numFactura.Text = t_obj_doc.a_str_documento_codigo
        End If
        If drp_preliquidaciones.SelectedValue <> "" AndAlso CType(drp_preliquidaciones.SelectedValue, Double) = -1 Then
            ' An empty configured subtype list leaves the temporary filter empty instead of
            ' producing an empty IN list.
            If t_str_filtro <> "" Then
                t_str_filtro = "id in(" & t_str_filtro & ")"
            End If
            bus_subtipo.a_str_filtroTemporal = t_str_filtro
            bus_subtipo.s_enlazar()
        Else
            bus_subtipo.s_limpiar()
        End If

        ' The subtype search and its label are visible only while the new-liquidation entry (-1)
        ' is selected, matching the branch above.
        bus_subtipo.Visible = (drp_preliquidaciones.SelectedValue <> "" AndAlso CType(drp_preliquidaciones.SelectedValue, Double) = -1)
        lbl_subtipos.Visible = (drp_preliquidaciones.SelectedValue <> "" AndAlso CType(drp_preliquidaciones.SelectedValue, Double) = -1)

    End Sub
#End Region

    ''' <summary>
    ''' Builds the rental tab strip; each tab gets "name,id=N" and the entries are joined with "|".
    ''' The liquidation tab is marked active.
    ''' </summary>
    Private Sub s_crearTabs()

        Tabs.a_str_parametrosLink = "configuracion,id=" & Me.a_int_registro &
                   "|despacho,id=" & Me.a_int_registro &
                   "|devolucion,id=" & Me.a_int_registro &
                   "|produccion,id=" & Me.a_int_registro
        Tabs.a_str_tabActivo = "liquidacion"


        ' The production tab is hidden when the rental has no active detail line in the Activo or
        ' FueraServicio state that uses the Eventos rate.
        If alq_tarifa.f_dttalq_tarifas("equ_detallealquiler_estadoalquiler in (" & estadoDetalleAlquiler.Activo & "," & estadoDetalleAlquiler.FueraServicio & ")  and   active=1 and [equ_detallealquiler_id_documento.alquiler]=" & Me.a_int_registro & " and id_tipotarifa =" & enu_tarifaAlquiler.Eventos, "", "", "").Rows.Count = 0 Then
            Tabs.a_str_tabsOcultos = "produccion"
        End If
        Tabs.s_enlazar()
    End Sub

    ''' <summary>
    ''' Loads the rental, prepares the search filters, resource labels and the global billing date,
    ''' loads the preliquidation list and fills the information panel.
    ''' </summary>
    Private Sub s_inicializarcontroles()
        Dim t_dtt_flujos As DataTable
        Dim t_str_filtroSubtipo As String = "1=1 "
        t_obj_alq = New doc_documento_alquiler(Me.a_int_registro, -1)
        Dim t_str_filtro As String = samm_logica.Aplicacion.f_str_parametroGeneral(enu_config.IdSubtipoDocumentoAlquiler.ToString, "ots", f_str_empresaActual())
        ' An empty configuration value becomes "0" so the "id in(...)" filters built from it keep
        ' a valid list.
        If t_str_filtro = "" Then
            t_str_filtro = "0"
        End If

        ' Document flows from this rental's subtype to subtypes of the quotation type; their
        ' destination ids become a comma list that limits the subtype search.
        t_dtt_flujos = doc_flujoDocumento.f_dttdoc_flujoDocumentos("id_subtipoDocumento_origen=" & t_obj_alq.a_int_id_subtipoDocumento & " and doc_subtipodocumento_destino_id_tipodocumento=" & enu_tipoDocumento.Cotizacion, "", "", f_str_empresaActual())
        If t_dtt_flujos.Rows.Count > 0 Then
            t_str_filtroSubtipo = samm_logica.Miscelanea.f_str_campoToComas(t_dtt_flujos, "id_subtipoDocumento_destino", ",")
        End If
        ' The branch search is limited to branches of the rental's client.
        Me.bus_succliente.a_str_filtroTemporal = " id_tercero=" & t_obj_alq.a_int_id_tercero_cliente
        Me.bus_succliente.s_enlazar()

        ' The preliquidation list is loaded here with the branch checkbox in its initial state;
        ' chk_sucursalLiq_CheckedChanged reloads it later.
        s_cargarPreliquidaciones()

        ' The configured price decimals have to be an integer text, or the conversion throws.
        Me.a_int_decimalesPrecio = CType(samm_logica.Aplicacion.f_str_parametroGeneral(enu_config.DecimalesPrecios.ToString, "general", f_str_empresaActual("gen_config")), Integer)
        Me.lbl_tituloPagina.Text = samcore.Aplicacion.f_str_textoRecurso("res_tituloPagina", "forms_equ_detallePagoAlquiler")
        Me.lbl_sucursalcliente.Text = samcore.Aplicacion.f_str_textoRecurso("res_metadata", "ter_sucursal_sucursal")
        Me.lbl_numfactura.Text = samcore.Aplicacion.f_str_textoRecurso("res_etiquetas_equ", "numFactura")
        Me.lbl_fechaFactura.Text = samcore.Aplicacion.f_str_textoRecurso("res_etiquetas_equ", "fechaFactura")
        Me.lbl_liquidaciones.Text = samcore.Aplicacion.f_str_textoRecurso("res_metadata", "doc_documento_documento")
        Me.lbl_ttotalALQ.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "totalliquidacion")
        lbl_calcularLiquidacion.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "calcularliquidacion")
        lbl_aplicarfecha.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "aplicarfechas")
        lbl_alquileres.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "detalleparaAlq")
        chk_sucursalActual.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "alquilerSucursalActual")
        chk_sucursalLiq.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "sucursalAlqActual")
        Me.pnl_liquidacion.GroupingText = samcore.Aplicacion.f_str_textoRecurso("res_etiquetas_alq", "liquidacion")
        lbl_subtipos.Text = samcore.Aplicacion.f_str_textoRecurso("res_metadata", "doc_subtipodocumento_subtipodocumento")
        bus_subtipo.Visible = False
        lbl_subtipos.Visible = False
        ' With flows, the subtype search keeps ids that are both flow destinations and in the
        ' configured list; without flows, only the configured list applies.
        bus_subtipo.a_str_filtros = IIf(t_dtt_flujos.Rows.Count > 0, "id in(" & t_str_filtroSubtipo & ") ", "1=1") & " and id in(" & t_str_filtro & ")"
        ' Lists the client's other rentals, excluding this one and rentals whose state code is in
        ' the excluded list; choosing one redirects through bus_alquiler_seleccionar.
        bus_alquiler.a_str_filtros = " id not  in (" & t_obj_alq.a_int_id & ") and id_estadotipodocumento  in(select id from doc_estadotipodocumento where id_tipodocumento= 9 and estadotipodocumento_codigo not in('CAN','CER') )  and id_tercero_cliente in (" & t_obj_alq.a_int_id_tercero_cliente & ") "
        bus_alquiler.s_enlazar()
        ' The global billing date starts as today, or one month later when the rental is not
        ' flagged mesVencido. The recalculation methods copy this date into each row's billing
        ' date.
        Me.fec_aplicarAtodas.FechaSeleccionada = Now
        If Not Me.t_obj_alq.a_bol_mesVencido Then
            Me.fec_aplicarAtodas.FechaSeleccionada = Now.AddMonths(1)
        End If
        ' Builds a client-side confirm from a resource message; cancelling returns false so the
        ' postback never happens.
        Me.btn_liquidar.Attributes("onclick") = "javascript:if(!confirm('" & f_str_textoDesdeArchivoRecurso("res_mensajes", "confirmarSeleccion") & "')){return false;};"


        s_llenarInformacion()

    End Sub

    ''' <summary>
    ''' Fetches the rental DataSet, builds a_dtt_grupos with one row per enu_grupos value in the
    ''' enum's order, binds the group grid and refreshes the overall total and the date scripts.
    ''' </summary>
    Private Sub s_cargarGruposAlquiler()

        ' Replaces the stored DataSet with fresh data, dropping any unsaved recalculations from
        ' earlier postbacks.
        a_dts_detalles = t_obj_alquier.f_ds_obtenerdatosAlquiler(Me.a_int_registro)

        Dim t_dtt As New DataTable

        ' The table is created just above, so the check is always true and the three columns are
        ' always added.
        If Not t_dtt.Columns.Contains("detalle") Then
            t_dtt.Columns.Add("texto")
            t_dtt.Columns.Add("detalle")
            t_dtt.Columns.Add("total", GetType(Double))
        End If
        ' Group rows follow the enum values 0 to 3, so equipo comes first and adicional last;
        ' texto is looked up in the resource file by the enum name.
        For Each t_grupo As enu_grupos In [Enum].GetValues(GetType(enu_grupos))
            t_dtt.Rows.Add(t_dtt.NewRow)
            t_dtt.Rows(t_dtt.Rows.Count - 1)("texto") = samcore.Aplicacion.f_str_textoRecurso("res_etiquetas", t_grupo.ToString)
            t_dtt.Rows(t_dtt.Rows.Count - 1)("detalle") = CInt(t_grupo)
            ' A group whose table is missing or empty gets a zero total.
            If a_dts_detalles.Tables(t_grupo.ToString) IsNot Nothing Then
                If a_dts_detalles.Tables(t_grupo.ToString).Rows.Count > 0 Then
                    ' The initial event total counts only rows with id_equipo above 0, while the
                    ' row label in grd_grupo_RowDataBound also adds the id_equipo -1 rows, so the
                    ' two can differ until s_calcularEventos runs.
                    If t_grupo = enu_grupos.evento Then
                        t_dtt.Rows(t_dtt.Rows.Count - 1)("total") = a_dts_detalles.Tables(t_grupo.ToString).Compute("sum(total)", "id_equipo>0")
                    Else
                        t_dtt.Rows(t_dtt.Rows.Count - 1)("total") = a_dts_detalles.Tables(t_grupo.ToString).Compute("sum(total)", "1=1")
                    End If

                Else
                    t_dtt.Rows(t_dtt.Rows.Count - 1)("total") = 0.0
                End If
            Else
                t_dtt.Rows(t_dtt.Rows.Count - 1)("total") = 0.0
            End If
        Next
        Me.a_dtt_grupos = t_dtt

        ' Binding raises grd_grupo_RowDataBound for each group, which binds the nested grids and,
        ' through grd_detalles_RowDataBound, configures every detail row.
        grd_grupo.DataSource = Me.a_dtt_grupos
        grd_grupo.DataBind()
        ' Both calls come after binding: the overall total reads a_dtt_grupos, and
        ' s_asignarScriptFechas walks the nested grid rows that binding created.
        Me.s_actualizardetalleLiquidacion()
        s_asignarScriptFechas()

    End Sub



    ''' <summary>
    ''' Configures one equipment detail row: billing date, input filters and keypress handlers for
    ''' fine, stand-by and price, the tariff dropdown and the detail bubble.
    ''' </summary>
    Private Sub s_configSerializados(ByVal e As GridViewRowEventArgs)
        Dim t_txt As TextBox
        Dim t_drp As DropDownList
        Dim hdd_iddetalle As HiddenField = CType(e.Row.FindControl("hdd_iddetalle"), HiddenField)
        Dim ftb_busquedaEntera As AjaxControlToolkit.FilteredTextBoxExtender
        Dim t_fin As Website.samm_controles.fechaAvanzada
        t_fin = CType(e.Row.FindControl("fec_facturar"), Website.samm_controles.fechaAvanzada)
        ' For mesVencido rentals the billing date comes from the stored fechaAFacturar of this
        ' detail; the row has to exist in the equipo table, since the first match is read
        ' directly.
        If Me.t_obj_alq.a_bol_mesVencido Then
            t_fin.FechaSeleccionada = Me.a_dts_detalles.Tables(enu_grupo.equipo.ToString).Select(" id_detalle='" & hdd_iddetalle.Value & "'")(0)("fechaAFacturar")
        End If

        ftb_busquedaEntera = CType(e.Row.FindControl("ftb_multa"), AjaxControlToolkit.FilteredTextBoxExtender)
        t_txt = CType(e.Row.FindControl("txt_multa"), TextBox)
        ' The fine is shown as currency with two decimals.
        t_txt.Text = FormatCurrency(t_txt.Text, 2)
        ' A culture tag without a dot lets the decimal separator through the filter; a tag with a
        ' dot lets the currency symbol through instead.
        If Not System.Globalization.CultureInfo.CurrentUICulture.IetfLanguageTag.Contains(".") Then
            ftb_busquedaEntera.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        Else
            ftb_busquedaEntera.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencySymbol
        End If
        ' The pulsaNumero keypress handler is attached only when the allowed extra character is a
        ' comma.
        If ftb_busquedaEntera.ValidChars = "," Then
            t_txt.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
        End If

        ftb_busquedaEntera = CType(e.Row.FindControl("ftb_standBy"), AjaxControlToolkit.FilteredTextBoxExtender)
        t_txt = CType(e.Row.FindControl("txt_standBy"), TextBox)
        If Not System.Globalization.CultureInfo.CurrentUICulture.IetfLanguageTag.Contains(".") Then
            ftb_busquedaEntera.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        Else
            ftb_busquedaEntera.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencySymbol
        End If
        If ftb_busquedaEntera.ValidChars = "," Then
            t_txt.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
        End If

        t_drp = CType(e.Row.FindControl("drp_periodoAlquiler"), DropDownList)
        ftb_busquedaEntera = CType(e.Row.FindControl("ftb_valor"), AjaxControlToolkit.FilteredTextBoxExtender)
        t_txt = CType(e.Row.FindControl("txt_valor"), TextBox)
        ' The price is formatted with the configured price decimals, but s_inicializarDRPTarifas
        ' overwrites it with a two-decimal price when the tariff dropdown gets any item.
        t_txt.Text = FormatCurrency(t_txt.Text, a_int_decimalesPrecio)
        If Not System.Globalization.CultureInfo.CurrentUICulture.IetfLanguageTag.Contains(".") Then
            ftb_busquedaEntera.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        Else
            ftb_busquedaEntera.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencySymbol
        End If
        If ftb_busquedaEntera.ValidChars = "," Then
            t_txt.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
        End If

        ' The discount box gets pulsaNumero with true as its third argument, unlike the other
        ' boxes, and is the textbox passed on to s_inicializarDRPTarifas.
        t_txt = CType(e.Row.FindControl("txt_descuento"), TextBox)
        t_txt.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,true,false,'" & t_str_separador & "');"


        ' Filling the dropdown also runs drp_tarifasAlquiler_selected, which sets price, discount,
        ' horometer visibility and the included-quantity tooltip for this row.
        s_inicializarDRPTarifas(t_drp, hdd_iddetalle.Value, t_txt, enu_grupo.equipo)
        ' The default view is narrowed to this detail only to build the bubble HTML, then reset to
        ' no filter so later DefaultView readers see all rows.
        Me.a_dts_detalles.Tables(enu_grupo.equipo.ToString).DefaultView.RowFilter = "id_detalle=" & hdd_iddetalle.Value
        ' JavaScriptStringEncode escapes quotes and line breaks so the generated HTML fits inside
        ' the single-quoted script argument; the click toggles the bubble and returns false to
        ' avoid a postback.
        CType(e.Row.FindControl("imb_detalle"), ImageButton).Attributes("onclick") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & HttpUtility.JavaScriptStringEncode(f_str_crearHTMLDetalleEquipo(Me.a_dts_detalles.Tables(enu_grupos.equipo.ToString).DefaultView.ToTable)) & "',80)}else {ocultar_bocadillo();};window.scrollTo(screen.height, screen.width); return false;"
        CType(e.Row.FindControl("imb_detalle"), ImageButton).Attributes("onblur") = "javascript:ocultar_bocadillo();"


        Me.a_dts_detalles.Tables(enu_grupo.equipo.ToString).DefaultView.RowFilter = ""

    End Sub


    ''' <summary>
    ''' Configures one parts detail row: fine, price and quantity filters, the tariff dropdown, the
    ''' included-quantity tooltip and the detail bubble.
    ''' </summary>
    Private Sub s_configNoSerializados(ByVal e As GridViewRowEventArgs)
        Dim t_txt As TextBox
        Dim t_drp As DropDownList
        Dim t_idcatalogo As Label
        Dim t_valor As Double = 0
        Dim t_descuento As Double = 0
        Dim t_lbl_periodoalquiler As Label
        Dim t_lbl_cantidadalquilado As Label
        Dim t_dtt_tarifas As DataTable = Nothing
        Dim t_datos As DataTable
        ' The hidden detail id has to be an integer text, or the conversion throws.
        Dim t_idCobro As Integer = CType(CType(e.Row.FindControl("hdd_iddetalle"), HiddenField).Value, Integer)
        Me.a_dts_detalles.Tables("cobro").DefaultView.RowFilter = "id_detallealquiler=" & t_idCobro
        t_datos = Me.a_dts_detalles.Tables("cobro").DefaultView.ToTable


        Dim ftb_busquedaEntera As AjaxControlToolkit.FilteredTextBoxExtender
        ftb_busquedaEntera = CType(e.Row.FindControl("ftb_multa"), AjaxControlToolkit.FilteredTextBoxExtender)
        t_txt = CType(e.Row.FindControl("txt_multa"), TextBox)
        t_txt.Text = FormatCurrency(t_txt.Text, 2)
        If Not System.Globalization.CultureInfo.CurrentUICulture.IetfLanguageTag.Contains(".") Then
            ftb_busquedaEntera.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        Else
            ftb_busquedaEntera.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencySymbol
        End If
        If ftb_busquedaEntera.ValidChars = "," Then
            t_txt.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
        End If

        t_drp = CType(e.Row.FindControl("drp_periodoAlquiler"), DropDownList)
        ftb_busquedaEntera = CType(e.Row.FindControl("ftb_valor"), AjaxControlToolkit.FilteredTextBoxExtender)
        t_txt = CType(e.Row.FindControl("txt_valor"), TextBox)
        ' A non-numeric price is shown as zero with two decimals instead of failing the format
        ' call.
        If IsNumeric(t_txt.Text) Then
            t_txt.Text = FormatCurrency(t_txt.Text, a_int_decimalesPrecio)
        Else
            t_txt.Text = FormatCurrency(0.0, 2)
        End If

        If Not System.Globalization.CultureInfo.CurrentUICulture.IetfLanguageTag.Contains(".") Then
            ftb_busquedaEntera.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        Else
            ftb_busquedaEntera.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencySymbol
        End If
        If ftb_busquedaEntera.ValidChars = "," Then
            t_txt.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
        End If
        ' The quantity box gets only the character filter, with no keypress handler.
        ftb_busquedaEntera = CType(e.Row.FindControl("ftb_cantidad"), AjaxControlToolkit.FilteredTextBoxExtender)
        t_txt = CType(e.Row.FindControl("txt_cantidad"), TextBox)
        If Not System.Globalization.CultureInfo.CurrentUICulture.IetfLanguageTag.Contains(".") Then
            ftb_busquedaEntera.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        Else
            ftb_busquedaEntera.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencySymbol
        End If
        t_txt = CType(e.Row.FindControl("txt_descuento"), TextBox)
        t_txt.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,true,false,'" & t_str_separador & "');"

        ' The integer detail id is passed where a string is expected and is converted implicitly.
        s_inicializarDRPTarifas(t_drp, t_idCobro, t_txt, enu_grupo.repuesto)

        t_idcatalogo = CType(e.Row.FindControl("lbl_idcatalogo"), Label)
        t_lbl_periodoalquiler = CType(e.Row.FindControl("lbl_periodoalquiler"), Label)
        t_lbl_cantidadalquilado = CType(e.Row.FindControl("lbl_cantidadAlquilada"), Label)
        ' The quantity and price boxes have to contain numbers at this point, or the casts throw.
        Dim t_dbl_cantidadAlquilada As Double = CType(CType(e.Row.FindControl("txt_cantidad"), TextBox).Text, Double)
        t_valor = CType(CType(e.Row.FindControl("txt_valor"), TextBox).Text, Double)
        ' An empty dropdown selection builds the item with id 0.
        Dim t_item As New doc_itemDocumento(IIf(t_drp.SelectedValue = "", 0, t_drp.SelectedValue), 0)


        ' The tooltip shows cantidadincluida from the first active tariff row for this detail and
        ' item, or 0 when none is found.
        t_dtt_tarifas = alq_tarifa.f_dttalq_tarifas("active=1 and id_detallealquiler=" & t_idCobro & " and id_itemdocumento=" & t_item.a_int_id, "", "", "")


        If t_dtt_tarifas.Rows.Count > 0 Then
            CType(e.Row.FindControl("lbl_cantidadAlquilada"), Label).ToolTip = samcore.Aplicacion.f_str_textoRecurso("res_metadata", "alq_tarifa_cantidadincluida") & " : " & t_dtt_tarifas.Rows(0)("cantidadincluida")
        Else
            CType(e.Row.FindControl("lbl_cantidadAlquilada"), Label).ToolTip = samcore.Aplicacion.f_str_textoRecurso("res_metadata", "alq_tarifa_cantidadincluida") & " : 0"
        End If

        If t_valor = 0 Then
            t_valor = t_item.a_dbl_valorUnitarioPlaneado
        End If


        t_descuento = CType(CType(e.Row.FindControl("txt_descuento"), TextBox).Text, Double)

        t_valor = t_valor - (t_valor * (t_descuento / 100))
        ' As for equipment, the view is narrowed to this detail just to build the bubble, then
        ' reset.
        Me.a_dts_detalles.Tables(enu_grupo.repuesto.ToString).DefaultView.RowFilter = "id_detalle=" & t_idCobro

        CType(e.Row.FindControl("imb_detalle"), ImageButton).Attributes("onclick") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & HttpUtility.JavaScriptStringEncode(f_str_crearHTMLDetalleRepuesto(Me.a_dts_detalles.Tables(enu_grupos.repuesto.ToString).DefaultView.ToTable)) & "',80)}else {ocultar_bocadillo();};window.scrollTo(screen.height, screen.width); return false;"
        CType(e.Row.FindControl("imb_detalle"), ImageButton).Attributes("onblur") = "javascript:ocultar_bocadillo();"

        Me.a_dts_detalles.Tables(enu_grupo.repuesto.ToString).DefaultView.RowFilter = ""

    End Sub


    Private Sub s_configAdicionales(ByVal e As GridViewRowEventArgs)
        Select Case e.Row.RowType

        End Select

    End Sub
    Private Sub s_configEventos(ByVal e As GridViewRowEventArgs)
        Select Case e.Row.RowType

        End Select

    End Sub


    ''' <summary>
    ''' Fills a tariff dropdown with the tarifas rows of one detail whose catalog is of type Otro
    ''' and has a rental period above 0, preselects the detail's stored tariff and applies it. The
    ''' matching row of the group table has to exist, since its first match is read directly.
    ''' </summary>
    Private Sub s_inicializarDRPTarifas(ByRef p_drp As DropDownList, ByVal p_int_id As String, ByRef t_txt As TextBox, ByVal p_enu_grupo As enu_grupo)
        Dim t_dtt As DataTable
        Dim t_obj_catalogo As cat_catalogo
        Dim t_obj_catalogoOtro As cat_catalogo_otro

        ' The tarifas view filter set here is not reset, so later DefaultView readers of tarifas
        ' see only this detail's rows.
        Me.a_dts_detalles.Tables(enu_grupo.tarifas.ToString).DefaultView.RowFilter = "id_detallealquiler=" & p_int_id
        Dim t_int_idTarifa As Integer
        t_int_idTarifa = CType(Me.a_dts_detalles.Tables(p_enu_grupo.ToString).Select("id_detalle=" & p_int_id)(0)("id_itemtarifa"), Integer)
        t_dtt = Me.a_dts_detalles.Tables(enu_grupo.tarifas.ToString).DefaultView.ToTable
        If t_dtt.Rows.Count > 0 Then
            For Each t_row As DataRow In t_dtt.Rows
                t_obj_catalogo = New cat_catalogo(CType(t_row("doc_itemdocumento_id_catalogo"), Integer), 0)
                If t_obj_catalogo.a_int_id_tipoCatalogo() = enu_tipoCatalogo.Otro Then
                    t_obj_catalogoOtro = New cat_catalogo_otro(t_obj_catalogo.a_int_id, 0)
                    If t_obj_catalogoOtro.a_int_periodoAlquiler > 0 Then
                        p_drp.Items.Add(New ListItem(t_row("doc_itemdocumento_itemDocumento"), t_row("id_itemDocumento")))
                    End If
                End If
            Next
            If p_drp.Items.Count > 0 Then
                ' A stored id_itemtarifa above 0 is selected; otherwise the first listed tariff is
                ' chosen.
                If t_int_idTarifa > 0 Then
                    p_drp.SelectedValue = t_int_idTarifa
                Else
                    p_drp.SelectedIndex = 0
                End If
                ' The selection handler is called directly so price and discount match the
                ' preselected tariff even without a client-side change.
                Me.drp_tarifasAlquiler_selected(p_drp, Nothing)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Applies a tariff choice to its row: shows or hides the horometer inputs, sets the
    ''' included-quantity tooltip and replaces price and discount with the item's planned values.
    ''' FindControl on the parent cell searches the row's naming container, which is how controls in
    ''' other cells of the same row are found.
    ''' </summary>
    Protected Sub drp_tarifasAlquiler_selected(sender As Object, e As EventArgs)
        Dim t_int_idItem As Integer
        Dim t_drp As DropDownList
        t_drp = CType(sender, DropDownList)
        t_int_idItem = CType(t_drp.SelectedValue, Integer)
        Dim t_hhd_id As HiddenField
        t_hhd_id = CType(t_drp.Parent.FindControl("hdd_id"), HiddenField)
        Dim t_txt_valor As TextBox
        Dim t_txt_Descuento As TextBox
        Dim t_dat_fd As DateTime
        Dim t_dat_fc As DateTime
        t_txt_valor = CType(t_drp.Parent.FindControl("txt_valor"), TextBox)
        t_txt_Descuento = CType(t_drp.Parent.FindControl("txt_descuento"), TextBox)
        ' The dispatch and return labels have to hold text that parses as dates, or the casts
        ' throw.
        t_dat_fd = CType(CType(t_drp.Parent.FindControl("lbl_despacho"), Label).Text, DateTime)
        t_dat_fc = CType(CType(t_drp.Parent.FindControl("lbl_devolucion"), Label).Text, DateTime)

        Dim t_obj_doc As New doc_documento_alquiler(Me.a_int_registro, f_int_usuarioActual)
        Dim t_obj_itemAlquiler As New doc_itemDocumento(t_int_idItem, 0)
        Dim t_obj_catalogo As New cat_catalogo_otro(t_obj_itemAlquiler.a_int_id_catalogo, -1)
        Dim t_int_idCobro As Integer = CType(CType(t_drp.Parent.FindControl("hdd_iddetalle"), HiddenField).Value, Integer)
        ' Only rows that contain a horometer box, as equipment rows do, are touched; the reading
        ' date and the horometer are shown only when the catalog's rental period is Dia.
        If t_drp.Parent.FindControl("txt_horometro") IsNot Nothing Then
            If t_obj_catalogo.a_int_periodoAlquiler = enu_periodoAlquiler.Dia Then
                CType(t_drp.Parent.FindControl("fec_ultimaLectura"), Website.samm_controles.fechaAvanzada).Visible = True
                CType(t_drp.Parent.FindControl("txt_horometro"), TextBox).Visible = True
            Else
                CType(t_drp.Parent.FindControl("fec_ultimaLectura"), Website.samm_controles.fechaAvanzada).Visible = False
                CType(t_drp.Parent.FindControl("txt_horometro"), TextBox).Visible = False
            End If
        End If


        ' The tooltip uses the tarifas row matching this detail and item; without a match it shows
        ' 0.
        If t_drp.Parent.FindControl("lbl_cantidadAlquilada") IsNot Nothing Then
            If a_dts_detalles.Tables(enu_grupo.tarifas.ToString).Select("id_detallealquiler =" & CType(t_drp.Parent.FindControl("hdd_iddetalle"), HiddenField).Value & " and id_itemdocumento=" & t_obj_itemAlquiler.a_int_id).Length > 0 Then
                CType(t_drp.Parent.FindControl("lbl_cantidadAlquilada"), Label).ToolTip = samcore.Aplicacion.f_str_textoRecurso("res_metadata", "alq_tarifa_cantidadincluida") & " : " & a_dts_detalles.Tables(enu_grupo.tarifas.ToString).Select("id_detallealquiler =" & CType(t_drp.Parent.FindControl("hdd_iddetalle"), HiddenField).Value & " and id_itemdocumento=" & t_obj_itemAlquiler.a_int_id)(0)("cantidadincluida")
            Else
                CType(t_drp.Parent.FindControl("lbl_cantidadAlquilada"), Label).ToolTip = samcore.Aplicacion.f_str_textoRecurso("res_metadata", "alq_tarifa_cantidadincluida") & " : 0"
            End If
        End If

        ' Price is overwritten with the item's planned unit value at two decimals, not the
        ' configured price decimals, and discount with the item's porcdto.
        t_txt_valor.Text = FormatCurrency(t_obj_itemAlquiler.a_dbl_valorUnitarioPlaneado, 2)
        t_txt_Descuento.Text = t_obj_itemAlquiler.a_dbl_porcdto

    End Sub

    Private Function f_str_crearTablaDetalle(ByVal p_dtt_tabla As DataTable) As String
        Dim t_str_tabla As String = ""
        t_str_tabla = "<tr>" &
                      "<td>" &
                      "<b>" & samcore.Aplicacion.f_str_textoRecurso("res_metadata", "doc_documento_documento") & "</b>" &
                      "</td>" &
                      "<td>" &
                      "<b>" & samcore.Aplicacion.f_str_textoRecurso("res_metadata", "cnt_contrato_fechainicio_ff") & "</b>" &
                      "</td>" &
                      "<td>" &
                      "<b>" & samcore.Aplicacion.f_str_textoRecurso("res_metadata", "cnt_contrato_fechafin_ff") & "</b>" &
                      "</td>" &
                      "<td>" &
                      "<b>" & samcore.Aplicacion.f_str_textoRecurso("res_metadata", "cnt_visitafija_catalogo_cantidad") & "</b>" &
                      "</td>" &
                      "<td>" &
                      "<b>" & samcore.Aplicacion.f_str_textoRecurso("res_metadata", "doc_documento_cotizacion_condicion_documento_cotizacion_condicion") & "</b>" &
                      "</td>" &
                      "<td>" &
                      "<b>" & samcore.Aplicacion.f_str_textoRecurso("res_metadata", "gas_gasto_dias") & "</b>" &
                      "</td>" &
                      "<td>" &
                      "<b>" & samcore.Aplicacion.f_str_textoRecurso("res_metadata", "cnt_contrato_catalogo_saldo") & "</b>" &
                      "</td>" &
                      "</tr>"
        p_dtt_tabla.DefaultView.RowFilter = "id_documento <>''"
        p_dtt_tabla.DefaultView.Sort = "fechacierre asc"
        For Each t_row As DataRow In p_dtt_tabla.DefaultView.ToTable.Rows
            t_str_tabla &= "<tr>" &
                      "<td>" &
                      t_row("documento") &
                      "</td>" &
                      "<td>" &
                      t_row("fechaInicio") &
                      "</td>" &
                      "<td>" &
                      t_row("fechaFin") &
                      "</td>" &
                      "<td>" &
                      t_row("cantidadEjecutado") &
                      "</td>" &
                      "<td>" &
                      t_row("valor") &
                      "</td>" &
                      "<td>" &
                      t_row("dias") &
                      "</td>" &
                      "<td>" &
                      t_row("saldo") &
                      "</td>" &
                      "</tr>"
        Next

        t_str_tabla = "<table border=1 style=border-spacing:0px >" & t_str_tabla & "</table>"
        Return t_str_tabla
    End Function

    ''' <summary>
    ''' Builds the bubble HTML for equipment rows: one label and value line per field for each data
    ''' row. Text fields are HTML-encoded; dispatch date and horometer are inserted as they are.
    ''' </summary>
    Private Function f_str_crearHTMLDetalleEquipo(ByVal p_dtt_tabla As DataTable) As String

        Dim t_str_tabla As String = ""
        For Each t_row As DataRow In p_dtt_tabla.Rows
            t_str_tabla &= "<tr>" &
                          "<td>" &
                          "<b>" & samcore.Aplicacion.f_str_textoRecurso("res_metadata", "equ_equipo_equipo") & "</b>" &
                          "</td> " &
                          "<td>" &
                          HttpUtility.HtmlEncode(Convert.ToString(t_row("detalle"))) &
                          "</td>" &
                          "</tr>"
            t_str_tabla &= "<tr>" &
            "<td>" &
            "<b>" & samcore.Aplicacion.f_str_textoRecurso("res_metadata", "equ_equipo_equipo_serial") & "</b>" &
            "</td> " &
            "<td>" &
            HttpUtility.HtmlEncode(Convert.ToString(t_row("serial"))) &
            "</td>" &
            "</tr>"
            t_str_tabla &= "<tr>" &
            "<td>" &
            "<b>" & samcore.Aplicacion.f_str_textoRecurso("res_metadata", "equ_detallealquiler_fechadespacho_ff") & "</b>" &
            "</td> " &
            "<td>" &
            t_row("despacho") &
            "</td>" &
            "</tr>"
            t_str_tabla &= "<tr>" &
            "<td>" &
            "<b>" & samcore.Aplicacion.f_str_textoRecurso("res_metadata", "ter_tercero_direccion") & "</b>" &
            "</td> " &
            "<td>" &
            HttpUtility.HtmlEncode(Convert.ToString(t_row("ubicacion"))) &
            "</td>" &
            "</tr>"
            t_str_tabla &= "<tr>" &
            "<td>" &
            "<b>" & samcore.Aplicacion.f_str_textoRecurso("res_etiquetas_alq", "horometrosalida") & "</b>" &
            "</td> " &
            "<td>" &
            t_row("horometrodespacho") &
            "</td>" &
            "</tr>"
            ' The return line is added only when the return date is later than the cutoff literal,
            ' which stands for a date that is set.
            If t_row("devolucion") > #1/1/1900# Then
                t_str_tabla &= "<tr>" &
                "<td>" &
                "<b>" & samcore.Aplicacion.f_str_textoRecurso("res_metadata", "equ_detallealquiler_fechadevolucion_ff") & "</b>" &
                "</td> " &
                "<td>" &
                t_row("devolucion") &
                "</td>" &
                "</tr>"

            End If

        Next
        t_str_tabla = "<table  style=border-spacing:0px >" & t_str_tabla & "</table>"
        Return t_str_tabla
    End Function

    ''' <summary>
    ''' Same bubble layout for parts: catalog, inventory code, dispatch date and, when set, return
    ''' date.
    ''' </summary>
    Private Function f_str_crearHTMLDetalleRepuesto(ByVal p_dtt_tabla As DataTable) As String

        Dim t_str_tabla As String = ""
        For Each t_row As DataRow In p_dtt_tabla.Rows
            t_str_tabla &= "<tr>" &
                          "<td>" &
                          "<b>" & samcore.Aplicacion.f_str_textoRecurso("res_metadata", "cat_catalogo_catalogo") & "</b>" &
                          "</td> " &
                          "<td>" &
                          HttpUtility.HtmlEncode(Convert.ToString(t_row("catalogo"))) &
                          "</td>" &
                          "</tr>"
            t_str_tabla &= "<tr>" &
            "<td>" &
            "<b>" & samcore.Aplicacion.f_str_textoRecurso("res_metadata", "cat_catalogo_codigoinventario") & "</b>" &
            "</td> " &
            "<td>" &
            HttpUtility.HtmlEncode(Convert.ToString(t_row("detalle"))) &
            "</td>" &
            "</tr>"
            t_str_tabla &= "<tr>" &
            "<td>" &
            "<b>" & samcore.Aplicacion.f_str_textoRecurso("res_metadata", "equ_detallealquiler_fechadespacho_ff") & "</b>" &
            "</td> " &
            "<td>" &
            t_row("despacho") &
            "</td>" &
            "</tr>"
            If t_row("devolucion") > #1/1/1900# Then
                t_str_tabla &= "<tr>" &
                    "<td>" &
                    "<b>" & samcore.Aplicacion.f_str_textoRecurso("res_metadata", "equ_detallealquiler_fechadevolucion_ff") & "</b>" &
                    "</td> " &
                    "<td>" &
                    t_row("devolucion") &
                    "</td>" &
                    "</tr>"

            End If

        Next
        t_str_tabla = "<table  style=border-spacing:0px >" & t_str_tabla & "</table>"
        Return t_str_tabla
    End Function


#Region "Guardar pagos"


    ''' <summary>
    ''' Builds a table named equipo from the checked rows of the equipment grid and adds it to the
    ''' given DataSet. Ids and amounts go through f_dbl_ValidarNumero, so non-numeric text becomes
    ''' 0.
    ''' </summary>
    Private Function f_dts_obtenerSerializadosGrilla(ByVal p_grd As GridView, ByVal p_dst As DataSet) As DataSet

        Dim hdd_id As HiddenField
        Dim t_txt_valor As TextBox = Nothing
        Dim t_fec_dato As Website.samm_controles.fechaAvanzada = Nothing
        Dim lbl_dato As Label = Nothing
        Dim drp_dato As DropDownList = Nothing
        Dim dtt_tabla As New DataTable(enu_grupos.equipo.ToString)

        dtt_tabla.Columns.Add("id_detalle")
        dtt_tabla.Columns.Add("id_equipo")
        dtt_tabla.Columns.Add("id_itemfactura")
        dtt_tabla.Columns.Add("despacho")
        dtt_tabla.Columns.Add("devolucion")
        dtt_tabla.Columns.Add("corteinicial")
        dtt_tabla.Columns.Add("cortefinal")
        dtt_tabla.Columns.Add("multa")
        dtt_tabla.Columns.Add("valor")
        dtt_tabla.Columns.Add("descuento")
        dtt_tabla.Columns.Add("horometro")
        dtt_tabla.Columns.Add("ultimalectura")
        dtt_tabla.Columns.Add("total")
        dtt_tabla.Columns.Add("cantidadstandby")
        dtt_tabla.Columns.Add("dias", GetType(Double))
        dtt_tabla.Columns.Add("tipotarifa")


        For Each t_row As GridViewRow In p_grd.Rows
            If CType(t_row.FindControl("chb_seleccionar"), CheckBox).Checked Then
                dtt_tabla.Rows.Add(dtt_tabla.NewRow)
                hdd_id = CType(t_row.FindControl("hdd_iddetalle"), HiddenField)
                ' CInt rounds half to even, so a value of 2.5 becomes 2 and 3.5 becomes 4.
                dtt_tabla.Rows(dtt_tabla.Rows.Count - 1)("id_detalle") = CInt(f_dbl_ValidarNumero(hdd_id.Value))

                lbl_dato = CType(t_row.FindControl("lbl_idequipo"), Label)
                dtt_tabla.Rows(dtt_tabla.Rows.Count - 1)("id_equipo") = CInt(f_dbl_ValidarNumero(lbl_dato.Text))

                drp_dato = CType(t_row.FindControl("drp_periodoAlquiler"), DropDownList)
                dtt_tabla.Rows(dtt_tabla.Rows.Count - 1)("id_itemfactura") = CInt(f_dbl_ValidarNumero(drp_dato.SelectedValue))

                lbl_dato = CType(t_row.FindControl("lbl_despacho"), Label)

                ' Dispatch and return labels are cast straight to DateTime; text that is not a
                ' date throws here.
                dtt_tabla.Rows(dtt_tabla.Rows.Count - 1)("despacho") = CType(lbl_dato.Text, DateTime)
                lbl_dato = CType(t_row.FindControl("lbl_devolucion"), Label)

                dtt_tabla.Rows(dtt_tabla.Rows.Count - 1)("devolucion") = CType(lbl_dato.Text, DateTime)

                t_fec_dato = CType(t_row.FindControl("fec_UltimaFactura"), Website.samm_controles.fechaAvanzada)
                dtt_tabla.Rows(dtt_tabla.Rows.Count - 1)("corteinicial") = t_fec_dato.FechaSeleccionada
                t_fec_dato = CType(t_row.FindControl("fec_facturar"), Website.samm_controles.fechaAvanzada)

                dtt_tabla.Rows(dtt_tabla.Rows.Count - 1)("cortefinal") = t_fec_dato.FechaSeleccionada

                t_txt_valor = CType(t_row.FindControl("txt_valor"), TextBox)
                dtt_tabla.Rows(dtt_tabla.Rows.Count - 1)("valor") = f_dbl_ValidarNumero(t_txt_valor.Text)

                t_txt_valor = CType(t_row.FindControl("txt_descuento"), TextBox)
                ' Discount, fine and stand-by are stored as whole numbers after CInt, so a 12.6
                ' discount becomes 13 and 12.5 becomes 12.
                dtt_tabla.Rows(dtt_tabla.Rows.Count - 1)("descuento") = CInt(f_dbl_ValidarNumero(t_txt_valor.Text))

                t_txt_valor = CType(t_row.FindControl("txt_multa"), TextBox)
                dtt_tabla.Rows(dtt_tabla.Rows.Count - 1)("multa") = CInt(f_dbl_ValidarNumero(t_txt_valor.Text))

                t_txt_valor = CType(t_row.FindControl("txt_standBy"), TextBox)
                dtt_tabla.Rows(dtt_tabla.Rows.Count - 1)("cantidadstandby") = CInt(f_dbl_ValidarNumero(t_txt_valor.Text))

                t_txt_valor = CType(t_row.FindControl("txt_horometro"), TextBox)
                ' A hidden horometer box, which happens when the tariff period is not Dia, is
                ' stored as "-1" instead of a reading.
                If t_txt_valor.Visible = False Then
                    dtt_tabla.Rows(dtt_tabla.Rows.Count - 1)("horometro") = "-1"

                Else
                    dtt_tabla.Rows(dtt_tabla.Rows.Count - 1)("horometro") = f_dbl_ValidarNumero(t_txt_valor.Text)

                End If
                t_fec_dato = CType(t_row.FindControl("fec_ultimaLectura"), Website.samm_controles.fechaAvanzada)
                dtt_tabla.Rows(dtt_tabla.Rows.Count - 1)("ultimalectura") = t_fec_dato.FechaSeleccionada

                lbl_dato = CType(t_row.FindControl("lbl_total"), Label)
                dtt_tabla.Rows(dtt_tabla.Rows.Count - 1)("total") = CType(lbl_dato.Text, Double)
                lbl_dato = CType(t_row.FindControl("lbl_diascalculo"), Label)
                dtt_tabla.Rows(dtt_tabla.Rows.Count - 1)("dias") = CType(lbl_dato.Text, Double)
                ' tipotarifa is not on the grid, so it is read from the stored equipo row of this
                ' detail, which has to exist.
                dtt_tabla.Rows(dtt_tabla.Rows.Count - 1)("tipotarifa") = a_dts_detalles.Tables(enu_grupos.equipo.ToString).Select("id_detalle=" & hdd_id.Value)(0)("tipotarifa")

            End If
        Next

        ' The table is named after the group, so calling this twice on the same DataSet would add
        ' a second table of that name.
        p_dst.Tables.Add(dtt_tabla)
        Return p_dst
    End Function

    ''' <summary>
    ''' Builds a table named repuesto from the checked rows of the parts grid, including the rental
    ''' period label and the quantity, and adds it to the given DataSet.
    ''' </summary>
    Private Function f_dts_obtenerNOSerializadosGrilla(ByVal p_grd As GridView, ByVal p_dst As DataSet) As DataSet

        Dim hdd_id As HiddenField = Nothing
        Dim t_txt_valor As TextBox
        Dim t_fec_dato As Website.samm_controles.fechaAvanzada
        Dim lbl_dato As Label = Nothing
        Dim drp_dato As DropDownList = Nothing
        Dim dtt_tabla As New DataTable(enu_grupos.repuesto.ToString)

        dtt_tabla.Columns.Add("id_detalle")
        dtt_tabla.Columns.Add("id_catalogo")
        dtt_tabla.Columns.Add("id_itemfactura")
        dtt_tabla.Columns.Add("periodoalquiler")
        dtt_tabla.Columns.Add("despacho")
        dtt_tabla.Columns.Add("devolucion")
        dtt_tabla.Columns.Add("corteinicial")
        dtt_tabla.Columns.Add("cortefinal")
        dtt_tabla.Columns.Add("multa")
        dtt_tabla.Columns.Add("valor")
        dtt_tabla.Columns.Add("descuento")
        dtt_tabla.Columns.Add("cantidad")
        dtt_tabla.Columns.Add("standby")
        dtt_tabla.Columns.Add("dias")

        For Each t_row As GridViewRow In p_grd.Rows
            If CType(t_row.FindControl("chb_seleccionar"), CheckBox).Checked Then
                dtt_tabla.Rows.Add(dtt_tabla.NewRow)
                hdd_id = CType(t_row.FindControl("hdd_iddetalle"), HiddenField)
                dtt_tabla.Rows(dtt_tabla.Rows.Count - 1)("id_detalle") = CInt(f_dbl_ValidarNumero(hdd_id.Value))


                lbl_dato = CType(t_row.FindControl("lbl_idcatalogo"), Label)
                dtt_tabla.Rows(dtt_tabla.Rows.Count - 1)("id_catalogo") = CInt(f_dbl_ValidarNumero(lbl_dato.Text))

                lbl_dato = CType(t_row.FindControl("lbl_periodoalquiler"), Label)
                ' The rental period label has to be an integer text; it is not passed through
                ' f_dbl_ValidarNumero.
                dtt_tabla.Rows(dtt_tabla.Rows.Count - 1)("periodoalquiler") = CType(lbl_dato.Text, Integer)
                drp_dato = CType(t_row.FindControl("drp_periodoAlquiler"), DropDownList)
                dtt_tabla.Rows(dtt_tabla.Rows.Count - 1)("id_itemfactura") = CInt(f_dbl_ValidarNumero(drp_dato.SelectedValue))
                lbl_dato = CType(t_row.FindControl("lbl_despacho"), Label)
                dtt_tabla.Rows(dtt_tabla.Rows.Count - 1)("despacho") = CType(lbl_dato.Text, DateTime)
                lbl_dato = CType(t_row.FindControl("lbl_devolucion"), Label)
                dtt_tabla.Rows(dtt_tabla.Rows.Count - 1)("devolucion") = CType(lbl_dato.Text, DateTime)
                t_fec_dato = CType(t_row.FindControl("fec_UltimaFactura"), Website.samm_controles.fechaAvanzada)
                dtt_tabla.Rows(dtt_tabla.Rows.Count - 1)("corteinicial") = t_fec_dato.FechaSeleccionada
                t_fec_dato = CType(t_row.FindControl("fec_facturar"), Website.samm_controles.fechaAvanzada)

                dtt_tabla.Rows(dtt_tabla.Rows.Count - 1)("cortefinal") = t_fec_dato.FechaSeleccionada
                t_txt_valor = CType(t_row.FindControl("txt_valor"), TextBox)
                dtt_tabla.Rows(dtt_tabla.Rows.Count - 1)("valor") = f_dbl_ValidarNumero(t_txt_valor.Text)
                t_txt_valor = CType(t_row.FindControl("txt_descuento"), TextBox)
                dtt_tabla.Rows(dtt_tabla.Rows.Count - 1)("descuento") = CInt(f_dbl_ValidarNumero(t_txt_valor.Text))
                t_txt_valor = CType(t_row.FindControl("txt_multa"), TextBox)
                dtt_tabla.Rows(dtt_tabla.Rows.Count - 1)("multa") = CInt(f_dbl_ValidarNumero(t_txt_valor.Text))

                t_txt_valor = CType(t_row.FindControl("txt_standBy"), TextBox)
                dtt_tabla.Rows(dtt_tabla.Rows.Count - 1)("standby") = CInt(f_dbl_ValidarNumero(t_txt_valor.Text))
                t_txt_valor = CType(t_row.FindControl("txt_cantidad"), TextBox)
                dtt_tabla.Rows(dtt_tabla.Rows.Count - 1)("cantidad") = CInt(f_dbl_ValidarNumero(t_txt_valor.Text))

                lbl_dato = CType(t_row.FindControl("lbl_diascalculo"), Label)
                dtt_tabla.Rows(dtt_tabla.Rows.Count - 1)("dias") = CType(lbl_dato.Text, Double)

            End If
        Next

        p_dst.Tables.Add(dtt_tabla)
        Return p_dst

    End Function


    ''' <summary>
    ''' Builds a table named evento from the event grid rows and adds it to the given DataSet, with
    ''' typed numeric columns for id_equipo, price, discount, VAT, quantity and total.
    ''' </summary>
    Private Function f_dts_obtenerEventosGrilla(ByVal p_grd As GridView, ByVal p_dst As DataSet) As DataSet

        Dim hdd_id As HiddenField = Nothing
        Dim t_fec_dato As Website.samm_controles.fechaAvanzada = Nothing
        Dim lbl_dato As Label = Nothing
        Dim dtt_tabla As New DataTable(enu_grupos.evento.ToString)

        dtt_tabla.Columns.Add("id_detalle")
        dtt_tabla.Columns.Add("id_equipo", GetType(Integer))
        dtt_tabla.Columns.Add("id_itemfactura")
        dtt_tabla.Columns.Add("id_itemALQ")
        dtt_tabla.Columns.Add("corteinicial")
        dtt_tabla.Columns.Add("cortefinal")
        dtt_tabla.Columns.Add("fechaevento")
        dtt_tabla.Columns.Add("fechaeventofin")
        dtt_tabla.Columns.Add("precio", GetType(Double))
        dtt_tabla.Columns.Add("id_documentoFALTA", GetType(Integer))
        dtt_tabla.Columns.Add("descuento", GetType(Double))
        dtt_tabla.Columns.Add("porciva", GetType(Double))
        dtt_tabla.Columns.Add("cantidad", GetType(Double))
        dtt_tabla.Columns.Add("total", GetType(Double))

        For Each t_row As GridViewRow In p_grd.Rows
            Dim t_chk As CheckBox = CType(t_row.FindControl("chb_seleccionar"), CheckBox)
            hdd_id = CType(t_row.FindControl("hdd_iddetalle"), HiddenField)
            ' A row is taken when it is checked, or when an earlier grid row with the same
            ' id_detalle was already taken, so repeated ids follow the first one's selection.
            If t_chk.Checked Or dtt_tabla.Select("id_detalle=" & hdd_id.Value).Length > 0 Then


                dtt_tabla.Rows.Add(dtt_tabla.NewRow)

                dtt_tabla.Rows(dtt_tabla.Rows.Count - 1)("id_detalle") = CInt(f_dbl_ValidarNumero(hdd_id.Value))

                lbl_dato = CType(t_row.FindControl("lbl_idequipo"), Label)
                dtt_tabla.Rows(dtt_tabla.Rows.Count - 1)("id_equipo") = CInt(f_dbl_ValidarNumero(lbl_dato.Text))
                lbl_dato = CType(t_row.FindControl("lbl_idcatalogo"), Label)
                ' The item to invoice comes from the catalog id label.
                dtt_tabla.Rows(dtt_tabla.Rows.Count - 1)("id_itemfactura") = CType(lbl_dato.Text, Integer)
                t_fec_dato = CType(t_row.FindControl("fec_UltimaFactura"), Website.samm_controles.fechaAvanzada)
                dtt_tabla.Rows(dtt_tabla.Rows.Count - 1)("corteinicial") = t_fec_dato.FechaSeleccionada
                t_fec_dato = CType(t_row.FindControl("fec_facturar"), Website.samm_controles.fechaAvanzada)

                dtt_tabla.Rows(dtt_tabla.Rows.Count - 1)("cortefinal") = t_fec_dato.FechaSeleccionada
                lbl_dato = CType(t_row.FindControl("lbl_precio"), Label)
                dtt_tabla.Rows(dtt_tabla.Rows.Count - 1)("precio") = CType(lbl_dato.Text, Double)
                lbl_dato = CType(t_row.FindControl("lbl_cantidad"), Label)
                dtt_tabla.Rows(dtt_tabla.Rows.Count - 1)("cantidad") = f_dbl_ValidarNumero(lbl_dato.Text)
                lbl_dato = CType(t_row.FindControl("lbl_dto"), Label)
                dtt_tabla.Rows(dtt_tabla.Rows.Count - 1)("descuento") = f_dbl_ValidarNumero(lbl_dato.Text)
                lbl_dato = CType(t_row.FindControl("lbl_fechaevento"), Label)
                dtt_tabla.Rows(dtt_tabla.Rows.Count - 1)("fechaevento") = lbl_dato.Text
                lbl_dato = CType(t_row.FindControl("lbl_fechaeventofin"), Label)
                dtt_tabla.Rows(dtt_tabla.Rows.Count - 1)("fechaeventofin") = lbl_dato.Text
                dtt_tabla.Rows(dtt_tabla.Rows.Count - 1)("porciva") = 0
                ' VAT comes from a stored event row for this detail with porciva above 0;
                ' otherwise it stays 0.
                If Me.a_dts_detalles.Tables(enu_grupos.evento.ToString).Select(" porciva >0 and id_detalle ='" & CInt(f_dbl_ValidarNumero(hdd_id.Value)) & "'").Length > 0 Then
                    dtt_tabla.Rows(dtt_tabla.Rows.Count - 1)("porciva") = Me.a_dts_detalles.Tables(enu_grupos.evento.ToString).Select(" porciva >0 and id_detalle ='" & CInt(f_dbl_ValidarNumero(hdd_id.Value)) & "'")(0)("porciva")
                End If
                hdd_id = CType(t_row.FindControl("hdd_iditemALQ"), HiddenField)
                dtt_tabla.Rows(dtt_tabla.Rows.Count - 1)("id_itemALQ") = CType(hdd_id.Value, Integer)

                ' The total is read from the text of the row's last cell; text that is not numeric
                ' gives 0.
                dtt_tabla.Rows(dtt_tabla.Rows.Count - 1)("total") = CDbl(IIf(Not samm_logica.Miscelanea.EsNumero(t_row.Cells(t_row.Cells.Count - 1).Text), 0, t_row.Cells(t_row.Cells.Count - 1).Text))


                ' The FALTA document id defaults to 0 and takes the hidden value only when it is
                ' numeric; column names in a DataTable are case-insensitive, so id_documentofalta
                ' is the id_documentoFALTA column.
                dtt_tabla.Rows(dtt_tabla.Rows.Count - 1)("id_documentofalta") = 0

                hdd_id = CType(t_row.FindControl("hdd_documentoFALTA"), HiddenField)
                If samcore.Miscelanea.f_bol_esnumero(hdd_id.Value) Then
                    dtt_tabla.Rows(dtt_tabla.Rows.Count - 1)("id_documentofalta") = hdd_id.Value
                End If


            End If
        Next
        ' When no row has id_equipo -1, only rows with id_equipo 0 or above are kept; ToTable
        ' keeps the evento table name. When a -1 row exists, every taken row is kept.
        If dtt_tabla.Select("id_equipo='-1'").Length = 0 Then
            dtt_tabla.DefaultView.RowFilter = "id_equipo>=0"
            dtt_tabla = dtt_tabla.DefaultView.ToTable
            dtt_tabla.DefaultView.RowFilter = ""

        End If
        p_dst.Tables.Add(dtt_tabla)
        Return p_dst
    End Function


    ''' <summary>
    ''' Builds a table named adicional from the checked extras rows. precio comes from lbl_total,
    ''' the same label that s_calcularAdicional multiplies by the quantity.
    ''' </summary>
    Private Function f_dts_obtenerAdicionalGrilla(ByVal p_grd As GridView, ByVal p_dst As DataSet) As DataSet

        Dim t_txt_valor As TextBox
        Dim t_fec_dato As Website.samm_controles.fechaAvanzada
        Dim hdd_dato As HiddenField
        Dim lbl_dato As Label
        Dim dtt_tabla As New DataTable(enu_grupos.adicional.ToString)

        dtt_tabla.Columns.Add("id_itemfactura")
        dtt_tabla.Columns.Add("precio")
        dtt_tabla.Columns.Add("descuento")
        dtt_tabla.Columns.Add("cantidad")
        dtt_tabla.Columns.Add("fechainicio", GetType(DateTime))
        dtt_tabla.Columns.Add("fechafin", GetType(DateTime))

        For Each t_row As GridViewRow In p_grd.Rows
            If CType(t_row.FindControl("chb_seleccionar"), CheckBox).Checked Then
                dtt_tabla.Rows.Add(dtt_tabla.NewRow)
                hdd_dato = CType(t_row.FindControl("hdd_iditem"), HiddenField)
                dtt_tabla.Rows(dtt_tabla.Rows.Count - 1)("id_itemfactura") = CInt(f_dbl_ValidarNumero(hdd_dato.Value))
                lbl_dato = CType(t_row.FindControl("lbl_total"), Label)
                dtt_tabla.Rows(dtt_tabla.Rows.Count - 1)("precio") = CType(lbl_dato.Text, Double)
                t_txt_valor = CType(t_row.FindControl("txt_cantidad"), TextBox)
                dtt_tabla.Rows(dtt_tabla.Rows.Count - 1)("cantidad") = CInt(f_dbl_ValidarNumero(t_txt_valor.Text))
                lbl_dato = CType(t_row.FindControl("lbl_dto"), Label)
                dtt_tabla.Rows(dtt_tabla.Rows.Count - 1)("descuento") = CInt(f_dbl_ValidarNumero(lbl_dato.Text))
                t_fec_dato = CType(t_row.FindControl("fec_inicio"), Website.samm_controles.fechaAvanzada)
                dtt_tabla.Rows(dtt_tabla.Rows.Count - 1)("fechainicio") = t_fec_dato.FechaSeleccionada
                t_fec_dato = CType(t_row.FindControl("fec_fin"), Website.samm_controles.fechaAvanzada)

                dtt_tabla.Rows(dtt_tabla.Rows.Count - 1)("fechafin") = t_fec_dato.FechaSeleccionada
            End If
        Next

        p_dst.Tables.Add(dtt_tabla)
        Return p_dst

    End Function

#End Region

#Region "Informacion"
    ''' <summary>
    ''' Builds the content of the information panel: a link to the rental document labelled
    ''' prefix-number, the rental's name, and its latest dispatch date. When the document id is not
    ''' above 0 the table holds one empty cell.
    ''' </summary>
    Function f_tbl_Informacion() As Table
        Dim tbl_tabla As New Table
        Dim tbr_fila As New TableRow
        Dim tbc_columna As New TableCell
        Dim lnk_hipervinculo As HyperLink
        Dim lbl_etiqueta, lbl_valor As Label
        Dim t_obj_documento As doc_documento_alquiler
        t_obj_documento = New doc_documento_alquiler(a_int_registro, f_int_usuarioActual)
        Dim t_dtt_subtipoPagoALQ As DataTable
        t_dtt_subtipoPagoALQ = capadatos.samm_datos.doc_subtipoDocumento.f_dttdoc_subtipoDocumentos("id_tipoDocumento=" & 9, "", "top 1 prefijo", f_str_empresaActual("doc_subtipoDocumento"))
        If t_obj_documento.a_int_id > 0 Then

            tbc_columna.Controls.Add(New LiteralControl("<br/>"))

            lnk_hipervinculo = New HyperLink
            lnk_hipervinculo.CssClass = "lbl_textoInformacion"

            lnk_hipervinculo.Text = t_obj_documento.a_str_prefijo & "-" & t_obj_documento.a_int_documento_numero

            lnk_hipervinculo.NavigateUrl = f_str_sitioWeb() & "/forms/doc/doc_documento_alquiler.aspx?id=" & t_obj_documento.a_int_id

            tbc_columna.Controls.Add(lnk_hipervinculo)

            tbc_columna.Controls.Add(New LiteralControl("<br/>"))
            lbl_valor = New Label()
            lbl_etiqueta = New Label()
            lbl_valor.CssClass = "lbl_textoInformacion"
            lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
            lbl_etiqueta.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_alquiler_alquiler") & ": "
            lbl_valor.Text = t_obj_documento.a_str_documento
            tbc_columna.Controls.Add(lbl_etiqueta)
            tbc_columna.Controls.Add(New LiteralControl("<br/>"))
            tbc_columna.Controls.Add(lbl_valor)

            tbc_columna.Controls.Add(New LiteralControl("<br/>"))
            lbl_valor = New Label()
            lbl_etiqueta = New Label()
            lbl_valor.CssClass = "lbl_textoInformacion"
            lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
            lbl_etiqueta.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "equ_detallealquiler_fechadespacho_ff") & ": "
            lbl_valor.Text = f_str_fechaInicioAlquiler()
            tbc_columna.Controls.Add(lbl_etiqueta)
            tbc_columna.Controls.Add(New LiteralControl("<br/>"))
            tbc_columna.Controls.Add(lbl_valor)

        End If

        tbr_fila.Controls.Add(tbc_columna)
        tbl_tabla.Controls.Add(tbr_fila)
        Return tbl_tabla

    End Function
    ''' <summary>
    ''' Returns the most recent dispatch date among the rental's active detail lines, sorted
    ''' descending so the first row is the latest, or a resource message when there are none.
    ''' </summary>
    Private Function f_str_fechaInicioAlquiler() As String
        Dim t_str_fecha As String
        Dim t_dtt_detalles As DataTable = equ_detalleAlquiler.f_dttequ_detalleAlquileres("active=1 and [id_documento.alquiler]=" & Me.a_int_registro, "fechadespacho_ff DESC", "id,fechadespacho_ff", f_str_empresaActual("doc_documento"))
        If t_dtt_detalles.Rows.Count > 0 Then
            t_str_fecha = t_dtt_detalles.Rows(0)("fechadespacho_ff")
        Else
            t_str_fecha = f_str_textoDesdeArchivoRecurso("res_mensajes", "noFechaAlquiler")
        End If
        Return t_str_fecha
    End Function

    ''' <summary>
    ''' The information control gets the table name, the record id and the panel rendered to plain
    ''' HTML.
    ''' </summary>
    Public Sub s_llenarInformacion()
        Me.inf_informacion.a_str_tabla = "doc_documento"
        Me.inf_informacion.a_int_id = Me.a_int_registro
        Me.inf_informacion.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion, False)
    End Sub
#End Region

    ''' <summary>
    ''' Validates that a branch or an existing preliquidation is chosen, recalculates, gathers the
    ''' checked rows of each group into one DataSet with the movement tables, and registers the
    ''' liquidation; the returned text becomes the page message.
    ''' </summary>
    Private Sub s_pagarAlquiler()
        Dim t_grv_datos As GridView = Nothing
        Dim t_dts_detalles As New DataSet
        Dim t_int_FacturaPreliquidada As Integer = CInt(f_dbl_ValidarNumero(drp_preliquidaciones.SelectedValue))
        Dim t_int_idsucusal As Integer = 0

        lbl_mensaje.Text = ""
        ' Stops when neither a branch is chosen nor a positive preliquidation is selected; the
        ' new-liquidation entry -1 therefore needs a branch.
        If Me.bus_succliente.ValorSeleccionado <= 0 And
         f_dbl_ValidarNumero(drp_preliquidaciones.SelectedValue) <= 0 Then
            lbl_mensaje.Text = samcore.Aplicacion.f_str_textoRecurso("res_mensajes", "noselsucursal")
            lbl_mensaje.CssClass = "lbl_mensaje"
            Exit Sub
        End If
        t_int_idsucusal = Me.bus_succliente.ValorSeleccionado

        ' Liquidation mode recomputes equipment and parts from the grid inputs but skips extras
        ' and events, which keep the totals of their last recalculation; billing dates of the
        ' recomputed rows are reset to the global date.
        s_calcularTotales(True)


        For Each t_row As GridViewRow In grd_grupo.Rows

            Dim t_grd_padre As LinkButton = CType(t_row.FindControl("lnk_grupo"), LinkButton)
            Dim t_enu_grupo As enu_grupos = CType(t_grd_padre.CommandName, enu_grupos)
            Select Case t_enu_grupo
                Case enu_grupos.adicional
                    t_grv_datos = CType(t_row.FindControl("grd_" & enu_grupos.adicional.ToString), GridView)
                    t_dts_detalles = f_dts_obtenerAdicionalGrilla(t_grv_datos, t_dts_detalles)

                Case enu_grupos.equipo
                    t_grv_datos = CType(t_row.FindControl("grd_" & enu_grupos.equipo.ToString), GridView)
                    t_dts_detalles = f_dts_obtenerSerializadosGrilla(t_grv_datos, t_dts_detalles)
                    ' A DataTable can belong to only one DataSet, so the movement tables are added
                    ' as copies.
                    t_dts_detalles.Tables.Add(a_dts_detalles.Tables(enu_grupo.movequipos.ToString).Copy)
                Case enu_grupos.evento
                    t_grv_datos = CType(t_row.FindControl("grd_" & enu_grupos.evento.ToString), GridView)
                    t_dts_detalles = f_dts_obtenerEventosGrilla(t_grv_datos, t_dts_detalles)
                Case enu_grupos.repuesto
                    t_grv_datos = CType(t_row.FindControl("grd_" & enu_grupos.repuesto.ToString), GridView)
                    t_dts_detalles = f_dts_obtenerNOSerializadosGrilla(t_grv_datos, t_dts_detalles)
                    t_dts_detalles.Tables.Add(a_dts_detalles.Tables(enu_grupo.movrepuestos.ToString).Copy)
            End Select

        Next

        ' Non-positive values, including the new-liquidation entry -1, are sent as 0.
        If f_dbl_ValidarNumero(drp_preliquidaciones.SelectedValue) <= 0 Then
            t_int_FacturaPreliquidada = 0
        End If


        If lbl_mensaje.Text = "" Then
            lbl_mensaje.Text = t_obj_alquier.f_str_registrarLiquidacion(t_dts_detalles, Me.a_int_registro, bus_subtipo.ValorSeleccionado, txt_numFactura.Text, fec_fechaFactura.FechaSeleccionada, t_int_FacturaPreliquidada, f_int_usuarioActual, t_int_idsucusal, f_str_empresaActual)
            ' A zero value appends the preliquidacionNoCreada label; a positive id appends a link
            ' to that quotation and reloads the document and groups so the grids show the state
            ' after registration.
            If t_int_FacturaPreliquidada = 0 Then
                lbl_mensaje.Text &= f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "preliquidacionNoCreada")

            Else
                Dim t_obj_factura As New doc_documento(t_int_FacturaPreliquidada, -1)
                lbl_mensaje.Text &= "<a href='" & f_str_sitioWeb() & "/forms/doc/doc_documento_cotizacion.aspx?id=" & t_int_FacturaPreliquidada & "'>" & samcore.Aplicacion.f_str_textoRecurso("res_etiquetas_alq", "liquidacioncreada") & " :" & t_obj_factura.a_str_prefijo & "-" & t_obj_factura.a_int_documento_numero & " </a>"

                'Liquidacion
                t_obj_alq = New doc_documento_alquiler(a_int_registro, -1)
                s_cargarGruposAlquiler()
            End If

        End If
        lbl_mensaje.Visible = lbl_mensaje.Text <> ""
    End Sub

    ''' <summary>
    ''' Hides every nested grid in the group row except the one for the given group. The template
    ''' must contain a grid named "grd_" plus each enum name, or the cast yields Nothing and setting
    ''' Visible throws.
    ''' </summary>
    Private Sub s_ocultarGrillas(ByVal p_grr As GridViewRow, ByVal p_enu_grupo As enu_grupos)

        For Each t_grupo As enu_grupos In [Enum].GetValues(GetType(enu_grupos))
            If Not t_grupo.Equals(p_enu_grupo) Then
                CType(p_grr.FindControl("grd_" & t_grupo.ToString), GridView).Visible = False
            End If
        Next

    End Sub

    ''' <summary>
    ''' Copies one equipment row's inputs into its stored row, counts billing days, gets the total
    ''' from f_dbl_TotalEquipos, replaces this detail's rows in movequipos with the new movements
    ''' and refreshes the row, group and overall totals. Rows without a numeric tariff selection are
    ''' unchecked and skipped.
    ''' </summary>
    Private Sub s_calcularEquipo(ByVal p_grr_row As GridViewRow)
        Dim t_lbl As Label = Nothing
        Dim hdd_iddetalle As HiddenField = Nothing
        Dim t_dtt_diasCalculo As DataTable
        Dim t_fec_dato As Website.samm_controles.fechaAvanzada = Nothing
        Dim t_txt_dato As TextBox = Nothing
        Dim t_chk_dato As CheckBox = Nothing
        Dim t_drp_dato As DropDownList = Nothing
        Dim t_dtt_equipos As DataTable = Nothing
        Dim t_dtt_movimientos As DataTable = Nothing


        hdd_iddetalle = CType(p_grr_row.FindControl("hdd_iddetalle"), HiddenField)
        t_drp_dato = CType(p_grr_row.FindControl("drp_periodoAlquiler"), DropDownList)
        t_chk_dato = CType(p_grr_row.FindControl("chb_seleccionar"), CheckBox)
        lbl_mensaje.CssClass = "lbl"
        lbl_mensaje.Text = ""
        ' Nothing is recalculated when the detail is missing from the equipo table; the overall
        ' total is still refreshed at the end.
        If a_dts_detalles.Tables(enu_grupos.equipo.ToString).Select("id_detalle=" & hdd_iddetalle.Value).Length > 0 Then
            If t_drp_dato.SelectedValue IsNot Nothing AndAlso samcore.Miscelanea.f_bol_esnumero(t_drp_dato.SelectedValue) Then

                a_dts_detalles.Tables(enu_grupos.equipo.ToString).Select("id_detalle=" & hdd_iddetalle.Value)(0)("checked") = t_chk_dato.Checked
                'colocar el fechaUltimaFactura_fh el origina
                t_fec_dato = CType(p_grr_row.FindControl("fec_ultimaFactura"), Website.samm_controles.fechaAvanzada)
                a_dts_detalles.Tables(enu_grupos.equipo.ToString).Select("id_detalle=" & hdd_iddetalle.Value)(0)("fechaUltimaFactura_fh") = t_fec_dato.FechaSeleccionada
                t_fec_dato = CType(p_grr_row.FindControl("fec_facturar"), Website.samm_controles.fechaAvanzada)
                ' The row's billing date is replaced with the global date, so a date edited in the
                ' row is overwritten on each recalculation.
                t_fec_dato.FechaSeleccionada = Me.fec_aplicarAtodas.FechaSeleccionada

                'colocar fectcia a facturar actual
                a_dts_detalles.Tables(enu_grupos.equipo.ToString).Select("id_detalle=" & hdd_iddetalle.Value)(0)("fechaAFacturar") = t_fec_dato.FechaSeleccionada
                t_txt_dato = CType(p_grr_row.FindControl("txt_descuento"), TextBox)
                ' Discount, fine and stand-by text are cast directly to Double, so text that is
                ' not a number throws.
                a_dts_detalles.Tables(enu_grupos.equipo.ToString).Select("id_detalle=" & hdd_iddetalle.Value)(0)("porcdto") = CType(t_txt_dato.Text, Double)
                t_txt_dato = CType(p_grr_row.FindControl("txt_multa"), TextBox)

                a_dts_detalles.Tables(enu_grupos.equipo.ToString).Select("id_detalle=" & hdd_iddetalle.Value)(0)("valormulta") = CType(t_txt_dato.Text, Double)
                t_txt_dato = CType(p_grr_row.FindControl("txt_standBy"), TextBox)

                a_dts_detalles.Tables(enu_grupos.equipo.ToString).Select("id_detalle=" & hdd_iddetalle.Value)(0)("standby") = CType(t_txt_dato.Text, Double)
                t_txt_dato = CType(p_grr_row.FindControl("txt_horometro"), TextBox)
                ' An empty horometer box leaves the stored reading unchanged.
                If t_txt_dato.Text <> "" Then
                    a_dts_detalles.Tables(enu_grupos.equipo.ToString).Select("id_detalle=" & hdd_iddetalle.Value)(0)("horometro") = CType(t_txt_dato.Text, Double)
                End If
                t_fec_dato = CType(p_grr_row.FindControl("fec_ultimaLectura"), Website.samm_controles.fechaAvanzada)
                a_dts_detalles.Tables(enu_grupos.equipo.ToString).Select("id_detalle=" & hdd_iddetalle.Value)(0)("ultimaLectura") = t_fec_dato.FechaSeleccionada
                t_lbl = CType(p_grr_row.FindControl("lbl_diascalculo"), Label)
                ' Days are counted inclusively: billing on the 30th with the last invoice on the
                ' 1st gives 29 days of difference plus 1, so 30.
                t_lbl.Text = (CType(a_dts_detalles.Tables(enu_grupos.equipo.ToString).Select("id_detalle=" & hdd_iddetalle.Value)(0)("fechaAFacturar"), DateTime) - CType(a_dts_detalles.Tables(enu_grupos.equipo.ToString).Select("id_detalle=" & hdd_iddetalle.Value)(0)("fechaUltimaFactura_fh"), DateTime)).TotalDays + 1
                a_dts_detalles.Tables(enu_grupos.equipo.ToString).Select("id_detalle=" & hdd_iddetalle.Value)(0)("diascalculo") = CType(t_lbl.Text, Double)
                a_dts_detalles.Tables(enu_grupos.equipo.ToString).Select("id_detalle=" & hdd_iddetalle.Value)(0)("id_itemtarifa") = IIf(samcore.Miscelanea.f_bol_esnumero(t_drp_dato.SelectedValue), t_drp_dato.SelectedValue, 0)
                ' After the day count, fechaUltimaFactura_fh is put back to the stored ultimafac,
                ' so the total calculation starts from the recorded last invoice while diascalculo
                ' reflects the date in the row.
                a_dts_detalles.Tables(enu_grupos.equipo.ToString).Select("id_detalle=" & hdd_iddetalle.Value)(0)("fechaUltimaFactura_fh") = a_dts_detalles.Tables(enu_grupos.equipo.ToString).Select("id_detalle=" & hdd_iddetalle.Value)(0)("ultimafac")

                'total 
                a_dts_detalles.Tables(enu_grupos.equipo.ToString).DefaultView.RowFilter = "id_detalle=" & hdd_iddetalle.Value

                ' When the equipment was returned before the billing date, both dates are later
                ' than the cutoff literal, and docdevolucion holds a string rather than DBNull,
                ' billing stops at the return date.
                If CType(a_dts_detalles.Tables(enu_grupos.equipo.ToString).Select("id_detalle=" & hdd_iddetalle.Value)(0)("devolucion"), DateTime) < CType(a_dts_detalles.Tables(enu_grupos.equipo.ToString).Select("id_detalle=" & hdd_iddetalle.Value)(0)("fechaAFacturar"), DateTime) _
                    And CType(a_dts_detalles.Tables(enu_grupos.equipo.ToString).Select("id_detalle=" & hdd_iddetalle.Value)(0)("devolucion"), DateTime) > #1/1/1900# _
                    And CType(a_dts_detalles.Tables(enu_grupos.equipo.ToString).Select("id_detalle=" & hdd_iddetalle.Value)(0)("fechaAFacturar"), DateTime) > #1/1/1900# _
                    And a_dts_detalles.Tables(enu_grupos.equipo.ToString).Select("id_detalle=" & hdd_iddetalle.Value)(0)("docdevolucion").GetType().ToString() = "System.String" Then

                    a_dts_detalles.Tables(enu_grupos.equipo.ToString).Select("id_detalle=" & hdd_iddetalle.Value)(0)("fechaAFacturar") = a_dts_detalles.Tables(enu_grupos.equipo.ToString).Select("id_detalle=" & hdd_iddetalle.Value)(0)("devolucion")

                End If
                ' A one-row copy is handed to the logic; the fechaAFacturar and diascalculo it
                ' leaves in that copy are read back below, and t_dtt_equipos is used afterwards as
                ' the new movement rows for this detail.
                t_dtt_diasCalculo = a_dts_detalles.Tables(enu_grupos.equipo.ToString).DefaultView.ToTable.Copy
                a_dts_detalles.Tables(enu_grupos.equipo.ToString).Select("id_detalle=" & hdd_iddetalle.Value)(0)("total") = t_obj_alquier.f_dbl_TotalEquipos(t_dtt_diasCalculo, t_dtt_equipos, Me.a_int_registro)
                'Corrige los dias cuando no existe equipos o repuestos para determinado rango de fechas
                If t_dtt_diasCalculo.Rows.Count > 0 Then
                    a_dts_detalles.Tables(enu_grupos.equipo.ToString).Select("id_detalle=" & hdd_iddetalle.Value)(0)("fechaAFacturar") = t_dtt_diasCalculo.Select("id_detalle=" & hdd_iddetalle.Value)(0)("fechaAFacturar")
                    t_lbl.Text = t_dtt_diasCalculo.Select("id_detalle=" & hdd_iddetalle.Value)(0)("diascalculo")
                End If
                ' The movement table is rebuilt from the rows of other details plus the new rows
                ' for this one; when it has no columns yet, the new rows replace it.
                If a_dts_detalles.Tables(enu_grupo.movequipos.ToString).Columns.Count > 0 Then
                    a_dts_detalles.Tables(enu_grupo.movequipos.ToString).DefaultView.RowFilter = "id_detallealquiler not in(" & hdd_iddetalle.Value & ")"
                    t_dtt_movimientos = a_dts_detalles.Tables(enu_grupo.movequipos.ToString).DefaultView.ToTable.Copy
                    t_dtt_movimientos.TableName = enu_grupo.movequipos.ToString
                    t_dtt_movimientos.Merge(t_dtt_equipos.Copy)
                Else
                    t_dtt_movimientos = t_dtt_equipos.Copy
                    t_dtt_movimientos.TableName = enu_grupo.movequipos.ToString
                End If
                ' Removing and re-adding under the same name keeps lookups by name working and
                ' stores the result in the ViewState DataSet.
                a_dts_detalles.Tables.Remove(a_dts_detalles.Tables(enu_grupo.movequipos.ToString))
                a_dts_detalles.Tables.Add(t_dtt_movimientos)
                t_lbl = CType(p_grr_row.FindControl("lbl_total"), Label)
                t_lbl.Text = FormatCurrency(a_dts_detalles.Tables(enu_grupos.equipo.ToString).Select("id_detalle=" & hdd_iddetalle.Value)(0)("total"), 2)

                'total facturado
                t_fec_dato = CType(p_grr_row.FindControl("fec_facturar"), Website.samm_controles.fechaAvanzada)
                ' The row's billing date shows the return date under the same rule as above,
                ' otherwise the stored fechaAFacturar.
                If CType(a_dts_detalles.Tables(enu_grupos.equipo.ToString).Select("id_detalle=" & hdd_iddetalle.Value)(0)("devolucion"), DateTime) < CType(a_dts_detalles.Tables(enu_grupos.equipo.ToString).Select("id_detalle=" & hdd_iddetalle.Value)(0)("fechaAFacturar"), DateTime) _
                    And CType(a_dts_detalles.Tables(enu_grupos.equipo.ToString).Select("id_detalle=" & hdd_iddetalle.Value)(0)("devolucion"), DateTime) > #1/1/1900# _
                    And CType(a_dts_detalles.Tables(enu_grupos.equipo.ToString).Select("id_detalle=" & hdd_iddetalle.Value)(0)("fechaAFacturar"), DateTime) > #1/1/1900# _
                    And a_dts_detalles.Tables(enu_grupos.equipo.ToString).Select("id_detalle=" & hdd_iddetalle.Value)(0)("docdevolucion").GetType().ToString() = "System.String" Then
                    t_fec_dato.FechaSeleccionada = a_dts_detalles.Tables(enu_grupos.equipo.ToString).Select("id_detalle=" & hdd_iddetalle.Value)(0)("devolucion")
                Else
                    t_fec_dato.FechaSeleccionada = a_dts_detalles.Tables(enu_grupos.equipo.ToString).Select("id_detalle=" & hdd_iddetalle.Value)(0)("fechaAFacturar")
                End If
                'total
                t_lbl = CType(p_grr_row.NamingContainer.NamingContainer.FindControl("lbl_valorgrupo"), Label)
                ' The group label and the group row sum every equipment row except those with the
                ' Eventos rate, checked or not.
                t_lbl.Text = FormatCurrency(a_dts_detalles.Tables(enu_grupos.equipo.ToString).Compute("sum(total)", "1=1" & " and tipotarifa not in(" & enu_tarifaAlquiler.Eventos & " )"), 2)
                Me.a_dtt_grupos.Select("detalle=" & enu_grupos.equipo)(0)("total") = a_dts_detalles.Tables(enu_grupos.equipo.ToString).Compute("sum(total)", "1=1" & " and tipotarifa not in(" & enu_tarifaAlquiler.Eventos & " )")
            Else
                t_chk_dato.Checked = False
            End If
        End If
        Me.s_actualizardetalleLiquidacion()
    End Sub




    ''' <summary>
    ''' Formats the sum of all group totals in a_dtt_grupos as currency with two decimals.
    ''' </summary>
    Private Sub s_actualizardetalleLiquidacion()
        lbl_totalALQ.Text = FormatCurrency(Me.a_dtt_grupos.Compute("sum(total)", "1=1"), 2)

    End Sub
    ''' <summary>
    ''' Copies one parts row's inputs into its stored row, counts billing days net of stand-by days,
    ''' gets the total from f_dbl_totalRepuestos, rebuilds movrepuestos for this detail and updates
    ''' the group total from checked rows.
    ''' </summary>
    Private Sub s_calcularRepuesto(ByVal p_grr_row As GridViewRow)

        Dim t_lbl As Label = Nothing
        Dim hdd_iddetalle As HiddenField = Nothing
        Dim t_dtt_diasCalculo As DataTable
        Dim t_dtt_equiposcalculo As DataTable
        Dim t_fec_dato As Website.samm_controles.fechaAvanzada = Nothing
        Dim t_txt_dato As TextBox = Nothing
        Dim t_chk_dato As CheckBox = Nothing
        Dim t_drp_dato As DropDownList = Nothing
        Dim t_dtt_Repuestos As DataTable = Nothing

        hdd_iddetalle = CType(p_grr_row.FindControl("hdd_iddetalle"), HiddenField)
        t_drp_dato = CType(p_grr_row.FindControl("drp_periodoAlquiler"), DropDownList)
        If a_dts_detalles.Tables(enu_grupos.repuesto.ToString).Select("id_detalle=" & hdd_iddetalle.Value).Length > 0 Then
            If t_drp_dato.SelectedValue IsNot Nothing AndAlso samcore.Miscelanea.f_bol_esnumero(t_drp_dato.SelectedValue) Then
                t_chk_dato = CType(p_grr_row.FindControl("chb_seleccionar"), CheckBox)
                a_dts_detalles.Tables(enu_grupos.repuesto.ToString).Select("id_detalle=" & hdd_iddetalle.Value)(0)("checked") = t_chk_dato.Checked
                'colocar el fechaUltimaFactura_fh el origina
                t_fec_dato = CType(p_grr_row.FindControl("fec_ultimaFactura"), Website.samm_controles.fechaAvanzada)
                a_dts_detalles.Tables(enu_grupos.repuesto.ToString).Select("id_detalle=" & hdd_iddetalle.Value)(0)("fechaUltimaFactura_fh") = t_fec_dato.FechaSeleccionada
                t_fec_dato = CType(p_grr_row.FindControl("fec_facturar"), Website.samm_controles.fechaAvanzada)
                t_fec_dato.FechaSeleccionada = Me.fec_aplicarAtodas.FechaSeleccionada

                'colocar fectcia a facturar actual
                a_dts_detalles.Tables(enu_grupos.repuesto.ToString).Select("id_detalle=" & hdd_iddetalle.Value)(0)("fechaAFacturar") = t_fec_dato.FechaSeleccionada
                t_txt_dato = CType(p_grr_row.FindControl("txt_descuento"), TextBox)
                a_dts_detalles.Tables(enu_grupos.repuesto.ToString).Select("id_detalle=" & hdd_iddetalle.Value)(0)("porcdto") = CType(t_txt_dato.Text, Double)
                t_txt_dato = CType(p_grr_row.FindControl("txt_multa"), TextBox)

                a_dts_detalles.Tables(enu_grupos.repuesto.ToString).Select("id_detalle=" & hdd_iddetalle.Value)(0)("valormulta") = CType(t_txt_dato.Text, Double)

                t_txt_dato = CType(p_grr_row.FindControl("txt_standby"), TextBox)
                ' Non-numeric stand-by becomes 0 both in the box and in the stored row.
                If Not samcore.Miscelanea.f_bol_esnumero(t_txt_dato.Text) Then
                    t_txt_dato.Text = 0
                End If
                a_dts_detalles.Tables(enu_grupos.repuesto.ToString).Select("id_detalle=" & hdd_iddetalle.Value)(0)("standby") = CType(t_txt_dato.Text, Double)
                ' Stand-by days push the start forward: last invoice on the 1st, billing on the
                ' 30th and 5 stand-by days give a start on the 6th and 24 + 1 = 25 days.
                a_dts_detalles.Tables(enu_grupos.repuesto.ToString).Select("id_detalle=" & hdd_iddetalle.Value)(0)("fechaUltimaFactura_fh") = CType(a_dts_detalles.Tables(enu_grupos.repuesto.ToString).Select("id_detalle=" & hdd_iddetalle.Value)(0)("fechaUltimaFactura_fh"), DateTime).AddDays(t_txt_dato.Text)

                t_lbl = CType(p_grr_row.FindControl("lbl_diascalculo"), Label)
                t_lbl.Text = (CType(a_dts_detalles.Tables(enu_grupos.repuesto.ToString).Select("id_detalle=" & hdd_iddetalle.Value)(0)("fechaAFacturar"), DateTime) - CType(a_dts_detalles.Tables(enu_grupos.repuesto.ToString).Select("id_detalle=" & hdd_iddetalle.Value)(0)("fechaUltimaFactura_fh"), DateTime)).TotalDays + 1
                a_dts_detalles.Tables(enu_grupos.repuesto.ToString).Select("id_detalle=" & hdd_iddetalle.Value)(0)("diascalculo") = CType(t_lbl.Text, Double)

                a_dts_detalles.Tables(enu_grupos.repuesto.ToString).Select("id_detalle=" & hdd_iddetalle.Value)(0)("id_itemtarifa") = 0
                If t_drp_dato.SelectedValue <> "" Then
                    a_dts_detalles.Tables(enu_grupos.repuesto.ToString).Select("id_detalle=" & hdd_iddetalle.Value)(0)("id_itemtarifa") = IIf(samcore.Miscelanea.f_bol_esnumero(t_drp_dato.SelectedValue), t_drp_dato.SelectedValue, 0)
                End If

                ' When the stored ultimafac equals the cutoff literal, fechaUltimaFactura_fh is
                ' set back to it after the day count, so the total calculation sees that value
                ' instead of the row's date.
                If CType(a_dts_detalles.Tables(enu_grupos.repuesto.ToString).Select("id_detalle=" & hdd_iddetalle.Value)(0)("ultimafac"), DateTime) = #1/1/1900# Then
                    a_dts_detalles.Tables(enu_grupos.repuesto.ToString).Select("id_detalle=" & hdd_iddetalle.Value)(0)("fechaUltimaFactura_fh") = CType(a_dts_detalles.Tables(enu_grupos.repuesto.ToString).Select("id_detalle=" & hdd_iddetalle.Value)(0)("ultimafac"), DateTime)
                End If

                'total
                a_dts_detalles.Tables(enu_grupos.repuesto.ToString).DefaultView.RowFilter = "id_detalle=" & hdd_iddetalle.Value
                t_dtt_diasCalculo = a_dts_detalles.Tables(enu_grupos.repuesto.ToString).DefaultView.ToTable.Copy
                ' The filter is set before the call so the copy taken afterwards holds only the
                ' movements of other details, to which the new rows are merged.
                a_dts_detalles.Tables(enu_grupo.movrepuestos.ToString).DefaultView.RowFilter = "id_detallealquiler not in(" & hdd_iddetalle.Value & ")"
                a_dts_detalles.Tables(enu_grupos.repuesto.ToString).Select("id_detalle=" & hdd_iddetalle.Value)(0)("total") = t_obj_alquier.f_dbl_totalRepuestos(t_dtt_diasCalculo, t_dtt_Repuestos, Me.a_int_registro)
                t_lbl = CType(p_grr_row.FindControl("lbl_total"), Label)
                t_lbl.Text = FormatCurrency(a_dts_detalles.Tables(enu_grupos.repuesto.ToString).Select("id_detalle=" & hdd_iddetalle.Value)(0)("total"), 2)
                t_dtt_equiposcalculo = a_dts_detalles.Tables(enu_grupo.movrepuestos.ToString).DefaultView.ToTable.Copy
                a_dts_detalles.Tables.Remove(a_dts_detalles.Tables(enu_grupo.movrepuestos.ToString))
                t_dtt_equiposcalculo.TableName = enu_grupo.movrepuestos.ToString
                t_dtt_equiposcalculo.Merge(t_dtt_Repuestos.Copy)
                a_dts_detalles.Tables.Add(t_dtt_equiposcalculo)

                t_lbl = CType(p_grr_row.NamingContainer.NamingContainer.FindControl("lbl_valorgrupo"), Label)
                t_lbl.Text = FormatCurrency(0.0, 2)
                ' Unlike the initial label, the parts group total counts only checked rows, and
                ' drops to 0 when none are checked.
                If a_dts_detalles.Tables(enu_grupos.repuesto.ToString).Select(" checked='true'").Length > 0 Then
                    t_lbl.Text = FormatCurrency(a_dts_detalles.Tables(enu_grupos.repuesto.ToString).Compute("sum(total)", "1=1" & " and checked='true'"), 2)
                    Me.a_dtt_grupos.Select("detalle=" & enu_grupos.repuesto)(0)("total") = a_dts_detalles.Tables(enu_grupos.repuesto.ToString).Compute("sum(total)", "1=1" & " and checked='true'")
                Else
                    Me.a_dtt_grupos.Select("detalle=" & enu_grupos.repuesto)(0)("total") = 0.0
                End If

            End If
        End If
        Me.s_actualizardetalleLiquidacion()
    End Sub

    ''' <summary>
    ''' Handles a row command on an extras row: re-fetches extras for the row's catalog and date
    ''' range, writes them over the stored rows with the same id_item, recomputes this row's total
    ''' and refreshes the group and overall totals.
    ''' </summary>
    Private Sub s_calcularAdicionalAnterior(ByVal p_grr_row As GridViewRow)

        Dim t_lbl As Label = Nothing
        Dim t_chk_dato As CheckBox = Nothing
        Dim hdd_iditem As HiddenField = Nothing
        Dim t_txt_dato As TextBox = Nothing
        Dim t_dtt_Adicional As DataTable = Nothing

        'Aplicamos los datos ingresados en la griLla al dataset luego calculamos los totales
        hdd_iditem = CType(p_grr_row.FindControl("hdd_iditem"), HiddenField)
        t_chk_dato = CType(p_grr_row.FindControl("chb_seleccionar"), CheckBox)
        ' The row has to carry the hidden item id; otherwise only the overall total is refreshed.
        If hdd_iditem IsNot Nothing Then
            Dim t_obj_item As New doc_itemDocumento(CType(hdd_iditem.Value, Integer), -1)
            Dim t_dat_fi As DateTime = CType(p_grr_row.FindControl("fec_inicio"), Website.samm_controles.fechaAvanzada).FechaSeleccionada
            Dim t_dat_ff As DateTime = CType(p_grr_row.FindControl("fec_fin"), Website.samm_controles.fechaAvanzada).FechaSeleccionada
            'Rescatamos datos con el nuevo calculo y actualizamos el dataset, tal y como estaban fuera agregando los IDs repetidos, teniendo mas fichas de liquidacion
            t_dtt_Adicional = t_obj_alquier.f_dtt_obtenerAdicional(a_int_registro, t_obj_item.a_int_id_catalogo, t_dat_fi, t_dat_ff)
            If a_dts_detalles.Tables(enu_grupos.adicional.ToString) IsNot Nothing Then
                If a_dts_detalles.Tables(enu_grupos.adicional.ToString).Rows.Count > 0 Then
                    ' Each returned column is copied into every stored row with the same id_item,
                    ' so every returned column has to exist in the stored table. An empty result
                    ' zeroes and unchecks all stored extras rows, not just this one.
                    If t_dtt_Adicional.Rows.Count > 0 Then
                        For Each t_row As DataRow In t_dtt_Adicional.Rows
                            For Each t_ROW_2 As DataRow In a_dts_detalles.Tables(enu_grupos.adicional.ToString).Select("id_item=" & t_row("id_item"))
                                For Each t_column As DataColumn In t_dtt_Adicional.Columns
                                    t_ROW_2(t_column.ColumnName) = t_row(t_column.ColumnName)
                                Next
                            Next
                        Next
                    Else
                        For Each t_row As DataRow In a_dts_detalles.Tables(enu_grupos.adicional.ToString).Rows
                            t_row("checked") = "false"
                            t_row("cantidad") = 0
                            t_row("cantidadfacturado") = 0
                            t_row("cantidadfac") = 0
                            t_row("totaleje") = 0
                            t_row("total") = 0
                        Next

                    End If
                End If
            End If

            If a_dts_detalles.Tables(enu_grupos.adicional.ToString).Select("id_item=" & hdd_iditem.Value).Length > 0 Then
                t_lbl = CType(p_grr_row.FindControl("lbl_total"), Label)
                t_txt_dato = CType(p_grr_row.FindControl("txt_cantidad"), TextBox)
                t_txt_dato.Text = CStr(a_dts_detalles.Tables(enu_grupos.adicional.ToString).Select("id_item=" & hdd_iditem.Value)(0)("cantidad"))
                ' The row total is the unit value in lbl_total times the quantity: 25 × 4 = 100.
                a_dts_detalles.Tables(enu_grupos.adicional.ToString).Select("id_item=" & hdd_iditem.Value)(0)("total") = CType(t_lbl.Text, Double) * CType(t_txt_dato.Text, Double)
                'total facturado
                t_lbl = CType(p_grr_row.FindControl("lbl_totalfac"), Label)
                ' When the stored end date is later than the end date in the row, the total
                ' becomes 0 and the row is unchecked.
                If CType(a_dts_detalles.Tables(enu_grupos.adicional.ToString).Select("id_item=" & hdd_iditem.Value)(0)("fechafin"), DateTime) > t_dat_ff Then
                    a_dts_detalles.Tables(enu_grupos.adicional.ToString).Select("id_item=" & hdd_iditem.Value)(0)("total") = 0
                    t_chk_dato.Checked = False
                End If
                a_dts_detalles.Tables(enu_grupos.adicional.ToString).Select("id_item=" & hdd_iditem.Value)(0)("checked") = t_chk_dato.Checked
                t_lbl.Text = FormatCurrency(a_dts_detalles.Tables(enu_grupos.adicional.ToString).Select("id_item=" & hdd_iditem.Value)(0)("total"), 2)

                t_lbl = CType(p_grr_row.FindControl("lbl_cantidadplaneado"), Label)
                t_lbl.Text = CStr(a_dts_detalles.Tables(enu_grupos.adicional.ToString).Select("id_item=" & hdd_iditem.Value)(0)("cantidad"))
                'total
                Me.a_dtt_grupos.Select("detalle=" & enu_grupos.adicional)(0)("total") = a_dts_detalles.Tables(enu_grupos.adicional.ToString).Compute("sum(total) ", " checked='true'")
                t_lbl = CType(p_grr_row.NamingContainer.NamingContainer.FindControl("lbl_valorgrupo"), Label)
                t_lbl.Text = FormatCurrency(0, 2)
                If a_dts_detalles.Tables(enu_grupos.adicional.ToString).Select("checked='true'").Length > 0 Then
                    t_lbl.Text = FormatCurrency(a_dts_detalles.Tables(enu_grupos.adicional.ToString).Compute("sum(total)", "checked='true'"), 2)

                End If
            End If

        End If
        Me.s_actualizardetalleLiquidacion()

    End Sub
    ''' <summary>
    ''' Used by the full recalculation for each extras row. A checked row gets quantity × unit value
    ''' less its discount percentage, 3 × 50 = 150 less 10% gives 135; an unchecked row gets a zero
    ''' total and keeps its stored checked flag.
    ''' </summary>
    Private Sub s_calcularAdicional(ByVal p_grr_row As GridViewRow)

        Dim t_lbl As Label = Nothing
        Dim t_chk_dato As CheckBox = Nothing
        Dim hdd_iditem As HiddenField = Nothing
        Dim t_txt_dato As TextBox = Nothing


        'Aplicamos los datos ingresados en la griLla al dataset luego calculamos los totales

        hdd_iditem = CType(p_grr_row.FindControl("hdd_iditem"), HiddenField)
        t_chk_dato = CType(p_grr_row.FindControl("chb_seleccionar"), CheckBox)
        If a_dts_detalles.Tables(enu_grupos.adicional.ToString) IsNot Nothing Then
            If a_dts_detalles.Tables(enu_grupos.adicional.ToString).Rows.Count > 0 Then
                ' Rows are matched on id_item as a quoted value.
                Dim t_dtw_adicional As DataRow() = a_dts_detalles.Tables(enu_grupos.adicional.ToString).Select("id_item = '" & hdd_iditem.Value & "'")
                'Calculamos el nuevo total
                If t_chk_dato.Checked Then
                    t_txt_dato = CType(p_grr_row.FindControl("txt_cantidad"), TextBox)
                    t_lbl = CType(p_grr_row.FindControl("lbl_total"), Label)
                    If t_dtw_adicional.Length > 0 Then
                        Dim t_dbl_total As Double = 0.0
                        t_dbl_total = CType(t_txt_dato.Text, Double) * CType(t_lbl.Text, Double)
                        'cargar descuento
                        t_lbl = CType(p_grr_row.FindControl("lbl_dto"), Label)
                        If CType(t_lbl.Text, Double) > 0 Then
                            t_dbl_total -= t_dbl_total * (CType(t_lbl.Text, Double) / 100)
                        End If
                        'total facturado
                        t_lbl = CType(p_grr_row.FindControl("lbl_totalfac"), Label)
                        t_dtw_adicional(0)("checked") = t_chk_dato.Checked
                        t_dtw_adicional(0)("total") = t_dbl_total
                        t_lbl.Text = FormatCurrency(t_dbl_total, 2)
                        'total
                        Me.a_dtt_grupos.Select("detalle=" & enu_grupos.adicional)(0)("total") = a_dts_detalles.Tables(enu_grupos.adicional.ToString).Compute("sum(total) ", " checked='true'")

                    End If
                Else
                    Dim t_dbl_total As Double = 0.0

                    'total facturado
                    t_lbl = CType(p_grr_row.FindControl("lbl_totalfac"), Label)
                    t_dtw_adicional(0)("total") = t_dbl_total
                    t_lbl.Text = FormatCurrency(t_dbl_total, 2)
                    'total
                    Me.a_dtt_grupos.Select("detalle=" & enu_grupos.adicional)(0)("total") = a_dts_detalles.Tables(enu_grupos.adicional.ToString).Compute("sum(total) ", " checked='true'")


                End If

            End If
        End If

    End Sub

#Region "Ver grillas popup"

    ''' <summary>
    ''' Copies the parts table and the parts movements into a new DataSet, renames the movements
    ''' table to cobro, and shows its XML in the parts history popup. Copies are needed because a
    ''' table can belong to only one DataSet.
    ''' </summary>
    Private Sub s_verDetalleRepuesto()
        Dim dts_detalles As New DataSet
        dts_detalles.Tables.Add(a_dts_detalles.Tables(enu_grupo.repuesto.ToString).Copy)
        dts_detalles.Tables.Add(a_dts_detalles.Tables(enu_grupo.movrepuestos.ToString).Copy)
        dts_detalles.Tables(1).TableName = "cobro"
        s_verPop(dts_detalles.GetXml(), "alq/pop_detallecobro.ascx", f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "historialMovimientos"))

    End Sub

    ''' <summary>
    ''' The equipment movements are copied, renamed cobroSerializado and passed as XML to the
    ''' equipment history popup.
    ''' </summary>
    Private Sub s_verDetalleEquipo()
        Dim dts_detalles As New DataSet
        dts_detalles.Tables.Add(a_dts_detalles.Tables(enu_grupo.movequipos.ToString).Copy)
        dts_detalles.Tables(0).TableName = "cobroSerializado"
        s_verPop(dts_detalles.GetXml(), "alq/pop_detallecobroserializado.ascx", f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "historialMovimientos"))

    End Sub

    ''' <summary>
    ''' Fills and shows the popup that Page_Init1 assigned to the base page.
    ''' </summary>
    Private Sub s_verPop(ByVal p_str_parametro As String, ByVal p_str_control As String, ByVal p_str_titulo As String)
        Dim t_pag As FormularioASPX
        t_pag = CType(Me.Page, FormularioASPX)
        t_pag.popup.a_str_titulo = p_str_titulo
        t_pag.popup.a_str_control = p_str_control
        t_pag.popup.a_str_parametro = p_str_parametro
        t_pag.popup.a_bol_mostrarSAMM = True
        t_pag.popup.a_bol_visible = True
        t_pag.Visible = True
    End Sub

#End Region

#Region "Totales"
    ''' <summary>
    ''' Recalculates each row of a nested grid with the method for its group; events are recomputed
    ''' once for the whole grid after the loop instead of row by row.
    ''' </summary>
    Private Sub s_actualizarDatosDetalle(ByVal p_grd As GridView, ByVal p_enu_grupo As enu_grupo)

        For Each t_row As GridViewRow In p_grd.Rows
            Select Case p_enu_grupo
                Case enu_grupo.equipo
                    s_calcularEquipo(t_row)
                Case enu_grupo.repuesto
                    s_calcularRepuesto(t_row)
                Case enu_grupo.adicional
                    s_calcularAdicional(t_row)
            End Select

        Next
        If p_enu_grupo = enu_grupo.evento Then
            s_calcularEventos(p_grd)
        End If
    End Sub


    ''' <summary>
    ''' Walks the group rows and recalculates each group. With p_bol_liquidar true, extras and
    ''' events are skipped and keep their last totals.
    ''' </summary>
    Private Sub s_calcularTotales(Optional ByVal p_bol_liquidar As Boolean = False)
        Dim t_grd_grupos As GridView = Nothing
        Dim t_lbl As Label = Nothing
        For Each t_row As GridViewRow In grd_grupo.Rows
            Dim t_grd_padre As LinkButton = CType(t_row.FindControl("lnk_grupo"), LinkButton)
            Dim t_enu_grupo As enu_grupos = CType(t_grd_padre.CommandName, enu_grupos)
            Select Case t_enu_grupo
                Case enu_grupos.adicional
                    If Not p_bol_liquidar Then
                        ' Only the extras branch reloads the rental document, with the current
                        ' user, before recalculating.
                        t_obj_alq = New doc_documento_alquiler(a_int_registro, f_int_usuarioActual)
                        t_grd_grupos = CType(t_row.FindControl("grd_" & enu_grupos.adicional.ToString), GridView)
                        s_actualizarDatosDetalle(t_grd_grupos, enu_grupo.adicional)
                        t_lbl = CType(t_grd_grupos.NamingContainer.FindControl("lbl_valorgrupo"), Label)
                        t_lbl.Text = FormatCurrency(0, 2)
                        If a_dts_detalles.Tables(enu_grupos.adicional.ToString).Select("checked='true'").Length > 0 Then
                            t_lbl.Text = FormatCurrency(a_dts_detalles.Tables(enu_grupos.adicional.ToString).Compute("sum(total)", "checked='true'"), 2)

                        End If
                        Me.s_actualizardetalleLiquidacion()

                    End If

                Case enu_grupos.equipo
                    t_grd_grupos = CType(t_row.FindControl("grd_" & enu_grupos.equipo.ToString), GridView)
                    s_actualizarDatosDetalle(t_grd_grupos, enu_grupo.equipo)
                Case enu_grupos.evento
                    t_grd_grupos = CType(t_row.FindControl("grd_" & enu_grupos.evento.ToString), GridView)
                    If Not p_bol_liquidar Then
                        s_actualizarDatosDetalle(t_grd_grupos, enu_grupo.evento)
                    End If
                Case enu_grupos.repuesto
                    t_grd_grupos = CType(t_row.FindControl("grd_" & enu_grupos.repuesto.ToString), GridView)
                    s_actualizarDatosDetalle(t_grd_grupos, enu_grupo.repuesto)
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Gathers the client ids of each nested row's billing date box (end date for extras) so that
    ''' changing the global date copies it into all of them through s_aplicarAtodasFechas. An
    ''' equipment row whose last-reading date is visible also copies its billing date into that
    ''' reading date.
    ''' </summary>
    Private Sub s_asignarScriptFechas()
        Dim t_str_controles As String = ""
        Dim t_fec_dato As Website.samm_controles.fechaAvanzada
        Dim t_grd_dato As GridView
        For Each t_row_padre As GridViewRow In grd_grupo.Rows
            t_fec_dato = Nothing
            Select Case CType(CType(t_row_padre.FindControl("lnk_grupo"), LinkButton).CommandName, enu_grupos)
                Case enu_grupos.equipo
                    t_grd_dato = CType(t_row_padre.FindControl("grd_" & enu_grupos.equipo.ToString), GridView)
                    If t_grd_dato IsNot Nothing Then
                        For Each t_row As GridViewRow In t_grd_dato.Rows
                            t_fec_dato = CType(t_row.FindControl("fec_facturar"), Website.samm_controles.fechaAvanzada)
                            If t_fec_dato IsNot Nothing Then
                                t_str_controles &= "," & t_fec_dato.FindControl("txt_fecha").ClientID
                            End If
                            t_fec_dato = CType(t_row.FindControl("fec_ultimaLectura"), Website.samm_controles.fechaAvanzada)
                            If t_fec_dato IsNot Nothing AndAlso t_fec_dato.Visible Then
                                t_str_controles &= "," & t_fec_dato.FindControl("txt_fecha").ClientID
                                CType(CType(t_row.FindControl("fec_facturar"), Website.samm_controles.fechaAvanzada).FindControl("txt_fecha"), TextBox).Attributes("onchange") = "javascript:s_aplicarAtodasFechas('" & CType(CType(t_row.FindControl("fec_facturar"), Website.samm_controles.fechaAvanzada).FindControl("txt_fecha"), TextBox).ClientID & "','" & t_fec_dato.FindControl("txt_fecha").ClientID & "')"
                            End If
                        Next
                    End If
                Case enu_grupos.repuesto
                    t_grd_dato = CType(t_row_padre.FindControl("grd_" & enu_grupos.repuesto.ToString), GridView)
                    If t_grd_dato IsNot Nothing Then
                        For Each t_row As GridViewRow In t_grd_dato.Rows
                            t_fec_dato = CType(t_row.FindControl("fec_facturar"), Website.samm_controles.fechaAvanzada)
                            If t_fec_dato IsNot Nothing Then
                                t_str_controles &= "," & t_fec_dato.FindControl("txt_fecha").ClientID
                            End If
                        Next
                    End If
                Case enu_grupos.evento
                    t_grd_dato = CType(t_row_padre.FindControl("grd_" & enu_grupos.evento.ToString), GridView)
                    If t_grd_dato IsNot Nothing Then
                        For Each t_row As GridViewRow In t_grd_dato.Rows
                            t_fec_dato = CType(t_row.FindControl("fec_facturar"), Website.samm_controles.fechaAvanzada)
                            If t_fec_dato IsNot Nothing Then
                                t_str_controles &= "," & t_fec_dato.FindControl("txt_fecha").ClientID
                            End If
                        Next
                    End If
                Case enu_grupos.adicional
                    t_grd_dato = CType(t_row_padre.FindControl("grd_" & enu_grupos.adicional.ToString), GridView)
                    If t_grd_dato IsNot Nothing Then
                        For Each t_row As GridViewRow In t_grd_dato.Rows
                            t_fec_dato = CType(t_row.FindControl("fec_fin"), Website.samm_controles.fechaAvanzada)
                            If t_fec_dato IsNot Nothing Then
                                t_str_controles &= "," & t_fec_dato.FindControl("txt_fecha").ClientID
                            End If
                        Next
                    End If
            End Select
        Next

        If Not t_str_controles.Equals("") Then
            ' Drops the leading comma left by the concatenation; with no date boxes the global
            ' date gets no handler.
            t_str_controles = t_str_controles.Remove(0, 1)
            CType(fec_aplicarAtodas.FindControl("txt_fecha"), TextBox).Attributes("onchange") = "javascript:s_aplicarAtodasFechas('" & CType(fec_aplicarAtodas.FindControl("txt_fecha"), TextBox).ClientID & "','" & t_str_controles & "')"
        End If
    End Sub

#Region "Calculo Total unitario"

    ''' <summary>
    ''' Returns the text as a Double when f_bol_esnumero accepts it, and 0 for anything else,
    ''' including empty text.
    ''' </summary>
    Private Function f_dbl_ValidarNumero(ByVal p_str_dato As String) As Double
        If samcore.Miscelanea.f_bol_esnumero(p_str_dato) Then
            Return CType(p_str_dato, Double)
        Else
            Return 0.0
        End If
    End Function

    ''' <summary>
    ''' Builds the equipment list for event pricing from event rows with id_equipo above 0, stamping
    ''' each with the global billing date, replaces the evento table with the logic's result and
    ''' rebinds the grid and totals.
    ''' </summary>
    Private Sub s_calcularEventos(ByVal p_grd As GridView)
        Dim t_dtt_eventos As New DataTable
        t_dtt_eventos.Columns.Add("id_equipo", GetType(Integer))
        t_dtt_eventos.Columns.Add("id_detalle", GetType(Integer))
        t_dtt_eventos.Columns.Add("detalle", GetType(String))
        t_dtt_eventos.Columns.Add("fechaafacturar", GetType(DateTime))
        t_dtt_eventos.Columns.Add("fechaUltimaFactura_fh", GetType(DateTime))
        t_dtt_eventos.Columns.Add("tipotarifa", GetType(Integer))
        Dim t_lbl As Label = Nothing
        Dim hdd_iddetalle As HiddenField = Nothing
        Dim t_fec_dato As Website.samm_controles.fechaAvanzada = Nothing
        For Each t_row As GridViewRow In p_grd.Rows
            t_lbl = CType(t_row.FindControl("lbl_idequipo"), Label)
            If CInt(f_dbl_ValidarNumero(t_lbl.Text)) <> 0 Then
                If CInt(f_dbl_ValidarNumero(t_lbl.Text)) > 0 Then
                    t_dtt_eventos.Rows.Add(t_dtt_eventos.NewRow)
                    hdd_iddetalle = CType(t_row.FindControl("hdd_iddetalle"), HiddenField)
                    t_dtt_eventos.Rows(t_dtt_eventos.Rows.Count - 1)("id_detalle") = CInt(f_dbl_ValidarNumero(hdd_iddetalle.Value))
                    t_dtt_eventos.Rows(t_dtt_eventos.Rows.Count - 1)("id_equipo") = CInt(f_dbl_ValidarNumero(t_lbl.Text))
                    t_dtt_eventos.Rows(t_dtt_eventos.Rows.Count - 1)("detalle") = (New equ_equipo(CInt(f_dbl_ValidarNumero(t_lbl.Text)), -1)).a_str_equipo
                    t_fec_dato = CType(t_row.FindControl("fec_UltimaFactura"), Website.samm_controles.fechaAvanzada)
                    t_dtt_eventos.Rows(t_dtt_eventos.Rows.Count - 1)("fechaUltimaFactura_fh") = t_fec_dato.FechaSeleccionada
                    t_fec_dato = CType(t_row.FindControl("fec_facturar"), Website.samm_controles.fechaAvanzada)
                    t_fec_dato.FechaSeleccionada = fec_aplicarAtodas.FechaSeleccionada
                    t_dtt_eventos.Rows(t_dtt_eventos.Rows.Count - 1)("fechaafacturar") = t_fec_dato.FechaSeleccionada
                    ' tipotarifa is read from the equipo table, so each event row's detail id has
                    ' to exist there.
                    t_dtt_eventos.Rows(t_dtt_eventos.Rows.Count - 1)("tipotarifa") = a_dts_detalles.Tables(enu_grupos.equipo.ToString).Select("id_detalle=" & hdd_iddetalle.Value)(0)("tipotarifa")
                End If
            End If
        Next
        If a_dts_detalles.Tables(enu_grupos.evento.ToString) IsNot Nothing Then
            ' The old evento table is removed first so the new one can be added under the same
            ' name.
            a_dts_detalles.Tables.Remove(enu_grupos.evento.ToString)
        End If

        ' The result must be named evento; lookups below go by that name and otherwise the group
        ' total stays 0.
        a_dts_detalles.Tables.Add(t_obj_alquier.f_dtt_obtenerEventosAlquiler(a_int_registro, t_dtt_eventos, a_dts_detalles.Tables(enu_grupo.repuesto.ToString).Copy, a_dts_detalles.Tables(enu_grupo.tarifas.ToString).Copy))
        t_lbl = CType(p_grd.NamingContainer.FindControl("lbl_valorgrupo"), Label)
        t_lbl.Text = FormatCurrency(0, 2)
        Me.a_dtt_grupos.Select("detalle=" & enu_grupos.evento)(0)("total") = 0
        If a_dts_detalles.Tables(enu_grupos.evento.ToString) IsNot Nothing Then
            ' Rebinding raises grd_detalles_RowDataBound for the new rows.
            p_grd.DataSource = a_dts_detalles.Tables(enu_grupos.evento.ToString)
            p_grd.DataBind()
            t_lbl.Text = FormatCurrency(0, 2)
            Dim t_dbl_tot As Double = 0.0
            ' Same event total rule as in the grid binding: rows with id_equipo above 0 plus rows
            ' with id_equipo -1.
            If a_dts_detalles.Tables(enu_grupos.evento.ToString).Select("id_equipo>0").Length > 0 Then
                If a_dts_detalles.Tables(enu_grupos.evento.ToString).Select("id_equipo>0").Length > 0 Then
                    t_dbl_tot = a_dts_detalles.Tables(enu_grupos.evento.ToString).Compute("sum(total)", "id_equipo>0")
                End If
            End If
            If a_dts_detalles.Tables(enu_grupos.evento.ToString).Select("id_equipo=-1").Length <> 0 Then
                t_dbl_tot = t_dbl_tot + a_dts_detalles.Tables(enu_grupos.evento.ToString).Compute("sum(total)", "id_equipo=-1")
            End If
            t_lbl.Text = FormatCurrency(t_dbl_tot, 2)

            Me.a_dtt_grupos.Select("detalle=" & enu_grupos.evento)(0)("total") = t_dbl_tot

        End If
        Me.s_actualizardetalleLiquidacion()
    End Sub

#End Region
#End Region

#Region "Filtros"
    ''' <summary>
    ''' Lists the client's quotations of the configured subtypes that are linked to active rentals
    ''' and whose state code is not excluded. With chk_sucursalLiq checked, it keeps only quotations
    ''' whose branch is one used by quotations linked to this rental's id_documento.
    ''' </summary>
    Private Sub s_cargarPreliquidaciones()

        'cargar preliquidaciones
        Dim t_obj_doc As New doc_documento_alquiler(a_int_registro, -1)
        Dim t_str_FiltroOT As String = samm_logica.Aplicacion.f_str_parametroGeneral(enu_config.IdSubtipoDocumentoAlquiler.ToString, "ots", f_str_empresaActual())

        If t_str_FiltroOT = "" Then
            t_str_FiltroOT = "0"
        End If
        ' DataBind replaces the list's items, so repeated calls do not pile up entries before the
        ' two fixed items are added.
        Me.drp_preliquidaciones.DataSource = doc_documento.f_dttdoc_documentos(
                IIf(chk_sucursalLiq.Checked, " id in (select id from [doc_documento.cotizacion] where active=1 and id_sucursal in ( select cot.id_sucursal from [doc_documento.cotizacion] cot inner join doc_documento doc on doc.id = cot.id where doc.active=1 and doc.id_documento in (" & t_obj_doc.a_int_id_documento & "))) and ", "") &
                "id_documento in (select id from [doc_documento.alquiler] where active=1) and  id_subtipodocumento in(" & t_str_FiltroOT & ") and id_tercero_cliente in(" & t_obj_doc.a_int_id_tercero_cliente & ") and id_subtipodocumento in(select id from doc_subtipodocumento where active=1 and id_tipodocumento=" & enu_tipoDocumento.Cotizacion & ") and id_estadotipodocumento in(select id from doc_estadotipodocumento where active=1 and estadotipodocumento_codigo not in('CAN','CER') and   id_tipodocumento in" & "(" & enu_tipoDocumento.Cotizacion & ") )", "", "prefijo +'-'+ cast(documento_numero as varchar(100)) +' '+ cast(fecha_fh as varchar(100)) as documento,id", "")
        Me.drp_preliquidaciones.DataTextField = "documento"
        Me.drp_preliquidaciones.DataValueField = "id"
        Me.drp_preliquidaciones.DataBind()
        ' The new-liquidation entry is appended with value -1 and the blank select entry goes
        ' first; drp_preliquidaciones_SelectedIndexChanged and s_pagarAlquiler rely on these two
        ' values.
        Me.drp_preliquidaciones.Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "nuevaliquidacion"), -1))
        Me.drp_preliquidaciones.Items.Insert(0, New ListItem(f_str_textoDesdeArchivoRecurso("res_controles", "seleccione"), ""))


    End Sub


    ''' <summary>
    ''' Opens this same page for the chosen rental; a non-positive value leaves the page as it is.
    ''' </summary>
    Protected Sub bus_alquiler_seleccionar(sender As Object, e As EventArgs) Handles bus_alquiler.seleccionar
        If bus_alquiler.ValorSeleccionado > 0 Then
            Response.Redirect(f_str_sitioWeb() & "/forms/alq/liquidacionAlquiler.aspx?id=" & bus_alquiler.ValorSeleccionado)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the other-rentals filter; when checked, it keeps rentals with active detail lines
    ''' in any branch used by this rental's active detail lines.
    ''' </summary>
    Protected Sub chk_sucursalActual_CheckedChanged(sender As Object, e As EventArgs) Handles chk_sucursalActual.CheckedChanged
        Dim t_obj_doc As New doc_documento_alquiler(a_int_registro, -1)
        bus_alquiler.a_str_filtros = " id not  in (" & t_obj_doc.a_int_id & ") and id_estadotipodocumento  in(select id from doc_estadotipodocumento where id_tipodocumento= 9 and estadotipodocumento_codigo not in('CAN','CER') )  and id_tercero_cliente in (" & t_obj_doc.a_int_id_tercero_cliente & ") "
        If chk_sucursalActual.Checked Then
            bus_alquiler.a_str_filtros &= " and id in (select [id_documento.alquiler] from equ_detallealquiler  where active=1 and  id_sucursal in (select id_sucursal from equ_detallealquiler where active=1 and [id_documento.alquiler]=" & t_obj_doc.a_int_id & ") )"
        End If
        bus_subtipo.s_enlazar()
        bus_alquiler.s_enlazar()
    End Sub

    Protected Sub chk_sucursalLiq_CheckedChanged(sender As Object, e As EventArgs) Handles chk_sucursalLiq.CheckedChanged
        s_cargarPreliquidaciones()
    End Sub

#End Region

    ''' <summary>
    ''' The values set the order of group rows and the CommandName of each group link; the names are
    ''' the DataSet table names and the "grd_" suffix of each nested grid.
    ''' </summary>
    Public Enum enu_grupos As Integer
        equipo = 0
        repuesto = 1
        evento = 2
        adicional = 3
    End Enum

    Public Enum enu_tipo As Integer
        todos = 0
        adicional = 1
        evento = 2
    End Enum
End Class
End Namespace
