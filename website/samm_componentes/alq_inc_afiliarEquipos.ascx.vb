' Lets the user attach equipment to an open rental document, either as an affiliation or as a
' reservation, and optionally opens a work order per unit. s_establecerParametro loads the rental.
' It fills the search controls, the grid of units already rented, and the rental's tariff items.
' Searches by branch, model or unit add matches to a ViewState list of preselected equipment,
' which grv_equiposSinAlquiler shows with per-row branch, parent, horometer and tariff editors.
' Tariff choices per unit build up in a second ViewState table through the nested tariff grid. On
' save, checked rows become a DataTable handed to f_str_guardar, which validates, creates or
' reuses work orders and calls the rental logic.
Imports System.Web.UI.WebControls
Imports website.samm_web
Imports website.samm_controles
Imports capadatos.samm_datos
Imports samm_logica

Namespace samm_componentes
Partial Public Class controles_alq_inc_afiliarEquipos
    Inherits Componente

    ''' <summary>
    ''' Comma-prefixed list of the client IDs of every row checkbox bound so far, for example
    ''' ",ctl02_chb,ctl03_chb". It lives in ViewState, so it keeps growing across rebinds and
    ''' postbacks.
    ''' </summary>
    Private Property a_atr_check As String
        Get
            Return ViewState("a_atr_check")
        End Get
        Set(ByVal value As String)
            ViewState("a_atr_check") = value
        End Set
    End Property
    ''' <summary>
    ''' Units the user has gathered but not yet affiliated. s_inicializarControles creates its six
    ''' typed columns. s_cargarEquiposinafiliar appends new ids to it, and f_dtt_equiposParaAfiliar
    ''' replaces it with the unchecked rows. It is the data source of grv_equiposSinAlquiler.
    ''' </summary>
    Private Property a_dtt_EquiposPreseleccionados As System.Data.DataTable
        Get
            Return ViewState("a_dtt_EquiposPreseleccionados")
        End Get
        Set(ByVal value As System.Data.DataTable)
            ViewState("a_dtt_EquiposPreseleccionados") = value
        End Set
    End Property
    ''' <summary>
    ''' One row per chosen (id_equipo, tariff item id) pair. The columns are added in Page_Load
    ''' without a type, so they hold strings, and every Select and RowFilter on them quotes the
    ''' values.
    ''' </summary>
    Private Property a_dtt_tarifasEquipos As System.Data.DataTable
        Get
            Return ViewState("a_dtt_tarifasEquipos")
        End Get

        Set(ByVal value As System.Data.DataTable)
            ViewState("a_dtt_tarifasEquipos") = value
        End Set
    End Property
    ''' <summary>
    ''' While nothing has been stored, the ViewState entry is Nothing, and VB converts that to False
    ''' here.
    ''' </summary>
    Private Property a_bool_buscarModelos As Boolean
        Get
            Return ViewState("a_bool_buscarModelos")
        End Get

        Set(ByVal value As Boolean)
            ViewState("a_bool_buscarModelos") = value
        End Set
    End Property
    ''' <summary>
    ''' Comma-separated id_catalogo values of the rental's items whose catalog has a rental period,
    ''' filled by s_cargarItemsAlquiler.
    ''' </summary>
    Private Property a_str_temparioTarifas As String
        Get
            Return ViewState("a_str_temparioTarifas")
        End Get

        Set(ByVal value As String)
            ViewState("a_str_temparioTarifas") = value
        End Set
    End Property
    ''' <summary>
    ''' Comma-separated ids of the branches flagged paraAlquiler=1, set while the controls are
    ''' initialised.
    ''' </summary>
    Private Property a_str_sucursales As String
        Get
            Return ViewState("a_str_sucursales")
        End Get

        Set(ByVal value As String)
            ViewState("a_str_sucursales") = value
        End Set
    End Property

    ''' <summary>
    ''' Configures the editors of each preselected-equipment row. The rental, its client's first
    ''' branch, the document and the quotation items are all loaded on every row event, including
    ''' header and footer rows, before the row-type check.
    ''' </summary>
    Protected Sub grv_equiposSinAlquiler_RowDataBound(sender As Object, e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grv_equiposSinAlquiler.RowDataBound
        Dim l_DctDocumentoalquiler As New doc_documento_alquiler(Me.a_int_idRegistro, CInt(web.f_str_empresaActual))
        ' Only the first branch id of the rental's client is fetched, and it becomes the default
        ' branch of every row. If the client has no branch, Rows(0) below throws.
        Dim l_dttSucursal As System.Data.DataTable = ter_sucursal.f_dttter_sucursales("id_tercero=" & l_DctDocumentoalquiler.a_int_id_tercero_cliente, "", "top 1 id", web.f_str_empresaActual)
        Dim l_str_catalogoEquipo As System.Data.DataTable = New Data.DataTable
        Dim l_str_campoTarifa As String = String.Empty
        Dim l_bus_sucursal As busquedaAvanzada
        Dim l_dcto As New doc_documento(l_DctDocumentoalquiler.a_int_id_documento, web.f_int_usuarioActual)
        Dim l_dccotizacion As New doc_documento_cotizacion(l_dcto.a_int_id, CInt(web.f_str_empresaActual))
        Dim l_dt As System.Data.DataTable = doc_itemDocumento.f_dttdoc_itemDocumentos("id_documento=" & l_dccotizacion.a_int_id, "", "id,id_catalogo,id_documento,id_itemDocumento_superior,cat_catalogo_id_subTipoCatalogo as id_subtipoCatalogo", web.f_str_empresaActual)
        If e.Row.RowType = DataControlRowType.DataRow Then
            ' The unit is loaded from the hidden id label so the code can read its parent,
            ' catalog, horometer reading and components.
            Dim l_dctEquipo As New equ_equipo(CType(CType(e.Row.FindControl("lbl_idequipo"), Label).Text, Integer), -1)
            a_atr_check += "," & CType(e.Row.FindControl("chb_seleccionar"), System.Web.UI.WebControls.CheckBox).ClientID
            CType(e.Row.FindControl("lbl_horometro"), Label).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "horometro")
            CType(e.Row.FindControl("lbl_idpadre"), Label).Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_equ_equipo_padre")
            CType(e.Row.FindControl("lbl_horas"), Label).Text = web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "alq_tarifa_horasincluidas")
            l_bus_sucursal = CType(e.Row.FindControl("bus_sucursal"), busquedaAvanzada)
            ' The per-row branch picker is limited to branches of the rental's client and must
            ' have a value.
            l_bus_sucursal.a_str_filtros = "id_tercero=" & l_DctDocumentoalquiler.a_int_id_tercero_cliente
            l_bus_sucursal.a_bln_obligatorio = True
            l_bus_sucursal.ValorSeleccionado = l_dttSucursal.Rows(0).Item("id")
            l_bus_sucursal.s_enlazar()
            l_bus_sucursal = CType(e.Row.FindControl("bus_tipotarifa"), busquedaAvanzada)
            ' Affiliation options 2 and 3 show the included-hours box and the tariff type and
            ' tariff pickers. The tariff picker is filtered to items of document a_int_idRegistro.
            ' Any other option hides all of them.
            If CDbl(drp_opcionafiliacion.SelectedValue) = 2 Or CDbl(drp_opcionafiliacion.SelectedValue) = 3 Then
                CType(e.Row.FindControl("txt_horas"), TextBox).Visible = True
                CType(e.Row.FindControl("lbl_horas"), Label).Visible = True
                CType(e.Row.FindControl("lbl_tipotarifa"), Label).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "tipotarifa")
                CType(e.Row.FindControl("lbl_tarifas"), Label).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "tarifas")
                CType(e.Row.FindControl("lbl_tipotarifa"), Label).Visible = True
                CType(e.Row.FindControl("lbl_tarifas"), Label).Visible = True
                l_bus_sucursal.Visible = True
                l_bus_sucursal.s_enlazar()
                l_bus_sucursal = CType(e.Row.FindControl("bus_tarifas"), busquedaAvanzada)
                l_bus_sucursal.a_str_filtros = "id_documento=" & Me.a_int_idRegistro
                l_bus_sucursal.Visible = True
                l_bus_sucursal.s_enlazar()
            Else
                CType(e.Row.FindControl("txt_horas"), TextBox).Visible = False
                CType(e.Row.FindControl("lbl_horas"), Label).Visible = False
                CType(e.Row.FindControl("lbl_tipotarifa"), Label).Visible = False
                CType(e.Row.FindControl("lbl_tarifas"), Label).Visible = False
                l_bus_sucursal.Visible = False
                l_bus_sucursal = CType(e.Row.FindControl("bus_tarifas"), busquedaAvanzada)
                l_bus_sucursal.Visible = False
            End If

            Dim l_ajx_horometro As AjaxControlToolkit.FilteredTextBoxExtender = CType(e.Row.FindControl("ftb_horometro"), AjaxControlToolkit.FilteredTextBoxExtender)
            Dim l_txt_horometro As TextBox = CType(e.Row.FindControl("txt_horometro"), TextBox)
            l_bus_sucursal = CType(e.Row.FindControl("bus_padreALQ"), busquedaAvanzada)
            ' A unit with a parent (a_int_id_equipo > 0) gets a mandatory parent picker. It is
            ' preselected with that parent and limited to other units of this rental. Units
            ' without a parent have the picker hidden, optional and reset to 0, so
            ' f_dtt_equiposParaAfiliar reads 0 for id_equipoDes.
            If l_dctEquipo.a_int_id_equipo > 0 Then
                CType(e.Row.FindControl("lbl_idpadre"), Label).Visible = True
                l_bus_sucursal.a_str_filtros = " id not in(" & CType(e.Row.FindControl("lbl_idequipo"), Label).Text & ") and " & " (id in (select id_equipo from equ_detallealquiler where [id_documento.alquiler]=" & l_DctDocumentoalquiler.a_int_id & ") )"
                l_bus_sucursal.a_bln_obligatorio = True
                l_bus_sucursal.ValorSeleccionado = l_dctEquipo.a_int_id_equipo
                l_bus_sucursal.Visible = True
            Else
                CType(e.Row.FindControl("lbl_idpadre"), Label).Visible = False
                l_bus_sucursal.a_bln_obligatorio = False
                l_bus_sucursal.Visible = False
                l_bus_sucursal.ValorSeleccionado = 0
            End If

            ' The horometer box and its label show only when the unit's catalog handles a
            ' horometer, and the box is prefilled with the current reading.
            l_txt_horometro.Visible = (New cat_catalogo_equipo(l_dctEquipo.a_int_id_catalogo_equipo, -1)).a_bol_manejaHorometro
            If l_txt_horometro.Visible Then l_txt_horometro.Text = l_dctEquipo.a_dbl_horometroActual
            CType(e.Row.FindControl("lbl_horometro"), Label).Visible = l_txt_horometro.Visible
            l_bus_sucursal.s_enlazar()
            ' The branch picker is set up again after the parent picker has been bound, with the
            ' same client filter and the same first-branch default.
            l_bus_sucursal = CType(e.Row.FindControl("bus_sucursal"), busquedaAvanzada)
            l_bus_sucursal.a_str_filtros = "id_tercero=" & l_DctDocumentoalquiler.a_int_id_tercero_cliente
            l_bus_sucursal.a_bln_obligatorio = True
            l_bus_sucursal.ValorSeleccionado = l_dttSucursal.Rows(0).Item("id")
            l_bus_sucursal.s_enlazar()

            ' The move-components box starts checked. It shows only when the component query
            ' returns at least one id other than the unit's own id, so a unit with no components,
            ' or only itself, hides it.
            CType(e.Row.FindControl("chk_movercomponentes"), CheckBox).Checked = True
            CType(e.Row.FindControl("chk_movercomponentes"), CheckBox).Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "moverComponetesalquiler")
            CType(e.Row.FindControl("chk_movercomponentes"), CheckBox).Visible = samm_logica.Equipo.f_dtt_componentesEquipos(l_dctEquipo.a_int_id, 1, "id,id_equipo").Select("id <> " & l_dctEquipo.a_int_id).Length > 0

            ' The filtered textbox accepts the culture's currency decimal separator. When that
            ' separator is a comma, a client keypress handler receives it as well, so readings
            ' like "12,5" can be typed.
            l_ajx_horometro.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
            If l_ajx_horometro.ValidChars = "," Then
                l_txt_horometro.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Save button handler. Option 1 of rbl_crearOT (create a work order per unit) maps to 0, and
    ''' any other option maps to -1. f_str_guardar creates or reuses work orders only when it
    ''' receives 0; with -1 it stores ot=0 on every row.
    ''' </summary>
    Protected Sub bti_guardar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_guardar.Click
        Dim l_dblTipo As Integer = 0
        Dim l_dtt As New System.Data.DataTable
        lbl_mensaje.Text = ""
        Dim l_alquiler As New doc_documento_alquiler(Me.a_int_idRegistro, web.f_int_usuarioActual)
        If CDbl(rbl_crearOT.SelectedValue) = 1 Then
            l_dblTipo = 0
        Else
            l_dblTipo = -1
        End If
        Dim l_mensaje As String = ""

        ' Reading the checked rows also replaces a_dtt_EquiposPreseleccionados with the unchecked
        ' rows, and this happens even when the save later returns a message.
        l_dtt = f_dtt_equiposParaAfiliar()
        If l_dtt.Rows.Count > 0 Then
            l_mensaje = f_str_guardar(l_dtt, l_alquiler, l_dblTipo, web.f_int_usuarioActual, web.f_str_empresaActual("equ_alquiler"), web.f_str_licencia(True))
        Else
            l_mensaje += web.f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "alq_noSeleccion")
        End If

        ' An empty message means success. The container is then notified with an "Afiliar"
        ' command, both grids are refreshed, the unit search is cleared, and the delivery date is
        ' hidden and reset to the default Date value.
        If l_mensaje = "" Then
            lbl_mensaje.Text = ""
            MyBase.OnAceptar(New System.Web.UI.WebControls.CommandEventArgs("Afiliar", True))
            s_eliminarAlquilados()
            Me.bus_equipo.s_limpiar()
            lbl_fechaEntrega.Visible = False
            fec_fechaEntrega.Visible = False
            fec_fechaEntrega.FechaSeleccionada = CDate(Nothing)
            Return
        Else
            lbl_mensaje.Text = l_mensaje
            lbl_mensaje.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Handles selections in both the model and branch searches. With a branch chosen, units are
    ''' limited to active ones in that branch, plus the chosen models if any. Without a branch, the
    ''' model list alone filters active units. With neither, the unit search is cleared and the
    ''' branch search is reset to rental branches.
    ''' </summary>
    Protected Sub bus_modelo_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_modelo.seleccionar, bus_sucursal.seleccionar
        If bus_sucursal.ValorSeleccionado > 0 Then
            lbl_equiposSinAlquiler.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "equipos_alq")
            Dim l_str_filtro As String = String.Empty
            Me.bus_equipo.a_bol_deshabilitar = False
            l_str_filtro = " equ_estadoEquipo_activo=1 and [id_sucursal]=" & Me.bus_sucursal.ValorSeleccionado
            Me.bus_equipo.s_enlazar()
            lbl_equiposSinAlquiler.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "equipos_alq")
            If bus_modelo.ValorSeleccionado > "" Then
                ' Model ids go through f_str_listaIds, so only numeric entries reach the filter.
                ' Input such as "7, x,9" becomes "7,9".
                l_str_filtro += " and [id_catalogo.equipo] in(" & f_str_listaIds(bus_modelo.ValorSeleccionado) & ")"
                Me.bus_equipo.a_str_filtros = l_str_filtro
            Else
                Me.bus_equipo.a_str_filtros = l_str_filtro
            End If

        Else
            If bus_modelo.ValorSeleccionado <> "" Then
                'se deshabilita la parte de filtrar por sucursal para permitir que el usuario busque equipos directamente por el modelo.
                Me.bus_equipo.a_str_filtros = " equ_estadoEquipo_activo=1 and [id_catalogo.equipo] in (" & f_str_listaIds(bus_modelo.ValorSeleccionado) & ")"
            Else
                Me.bus_equipo.s_limpiar()
                Me.bus_equipo.a_str_filtros = " equ_estadoEquipo_activo=1 "
                bus_sucursal.a_str_filtros = "paraAlquiler=1"
            End If
        End If
        ' The unit search is rebound with the new filter, and the matching units are merged into
        ' the preselected list.
        Me.bus_equipo.s_enlazar()
        s_cargarEquiposinafiliar()
    End Sub
    Protected Sub bus_equipo_seleccionar(sender As Object, e As System.EventArgs) Handles bus_equipo.seleccionar
        s_cargarEquiposinafiliar()
    End Sub

    ''' <summary>
    ''' On the first request an empty tariff table is created. The columns are added only while the
    ''' table has none, so a table restored from ViewState keeps its columns and rows.
    ''' </summary>
    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        If Not IsPostBack Then
            a_dtt_tarifasEquipos = New DataTable
        End If

        If a_dtt_tarifasEquipos.Columns.Count = 0 Then
            a_dtt_tarifasEquipos.Columns.Add("id_equipo")
            a_dtt_tarifasEquipos.Columns.Add("id")
            a_dtt_tarifasEquipos.Columns.Add("itemdocumento")
            a_dtt_tarifasEquipos.Columns.Add("valorunitarioplaneado")
            a_dtt_tarifasEquipos.Columns.Add("idtipotarifa")
            a_dtt_tarifasEquipos.Columns.Add("tipotarifa")
            a_dtt_tarifasEquipos.Columns.Add("horasincluida")
        End If
        ' Without a rental id yet, the id comes from the "alq" query-string value. ToString throws
        ' when that value is missing.
        If Me.a_int_idRegistro = 0 Then
            Me.s_establecerParametro(Request.QueryString("alq").ToString)
        End If
    End Sub
    ''' <summary>
    ''' Option 1 (create work orders) leaves the affiliation option free. Any other choice forces
    ''' option 2 and locks the dropdown.
    ''' </summary>
    Protected Sub rbl_crearOT_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rbl_crearOT.SelectedIndexChanged
        If CDbl(rbl_crearOT.SelectedValue) = 1 Then
            Me.drp_opcionafiliacion.Enabled = True
        Else
            Me.drp_opcionafiliacion.SelectedValue = 2
            Me.drp_opcionafiliacion.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Delete handler of the nested tariff grid. It removes the tariff row matching the outer row's
    ''' unit id and the deleted row's item id, then rebinds the nested grid with only that unit's
    ''' tariffs. Select(...)(0) throws if no row matches.
    ''' </summary>
    Sub s_tarifasEliminar(sender As Object, e As GridViewDeleteEventArgs)
        a_dtt_tarifasEquipos.Rows.Remove(a_dtt_tarifasEquipos.Select("id_equipo='" & CType(CType(sender, GridView).NamingContainer.FindControl("lbl_idEquipo"), Label).Text & "' and id='" & CType(CType(sender, GridView).Rows(e.RowIndex).FindControl("lbl_id"), Label).Text & "'")(0))
        a_dtt_tarifasEquipos.DefaultView.RowFilter = "id_equipo='" & CType(CType(sender, GridView).NamingContainer.FindControl("lbl_idEquipo"), Label).Text & "'"
        CType(sender, GridView).DataSource = a_dtt_tarifasEquipos.DefaultView.ToTable
        CType(sender, GridView).DataBind()

    End Sub
    ''' <summary>
    ''' Changing the affiliation option rebinds the rows, because RowDataBound shows or hides the
    ''' tariff editors depending on the option. It then recomputes the reservation confirmation on
    ''' the save button.
    ''' </summary>
    Protected Sub drp_opcionafiliacion_SelectedIndexChanged(sender As Object, e As EventArgs) Handles drp_opcionafiliacion.SelectedIndexChanged
        s_cargarEquiposinafiliar()
        s_validarconfiguracion()
    End Sub

    ''' <summary>
    ''' Entry point that loads a rental by id. With an id greater than 0 it resets the controls and
    ''' the preselected list, fills the rented-equipment grid, loads the tariff catalog list, and
    ''' applies the reservation confirmation. The order matters: s_inicializarControles creates
    ''' a_dtt_EquiposPreseleccionados before any search can append to it.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(p_str As String)
        MyBase.s_establecerParametro(p_str)
        Me.a_int_idRegistro = p_str
        If Me.a_int_idRegistro > 0 Then
            Dim l_dctAlquiler As New doc_documento_alquiler(Me.a_int_idRegistro, web.f_int_usuarioActual)
            s_inicializarControles(l_dctAlquiler)
            s_cargarEquiposAlquiler(l_dctAlquiler)
            s_cargarItemsAlquiler(l_dctAlquiler)
            s_validarconfiguracion()
        End If

    End Sub

    ''' <summary>
    ''' Shows the units currently rented under this rental. The query takes active detail rows in
    ''' the Alquiler state with id_catalogo 0. It keeps only units whose active traceability records
    ''' for this rental have an odd count, so one record qualifies and two do not.
    ''' </summary>
    Private Sub s_cargarEquiposAlquiler(ByVal p_alquiler As doc_documento_alquiler)
        Dim l_dtt As System.Data.DataTable = equ_detalleAlquiler.f_dttequ_detalleAlquileres("active=1 and estadoalquiler in(" & samm_logica.enu_EstadoAlquiler.Alquiler & ")" & " and [id_documento.alquiler]=" & p_alquiler.a_int_id & "and id_catalogo=0" & " and id_equipo  in (select [id_equipo] from equ_trazabilidad where active=1 and [id_documento.alquiler] >0 " & " and [id_documento.alquiler]=" & p_alquiler.a_int_id & " group by [id_documento.alquiler],id_equipo " & " having count([id_documento.alquiler])%2=1) ", "", "", web.f_str_empresaActual)

        If l_dtt.Rows.Count > 0 Then
            grv_equipos.DataSource = l_dtt
            grv_equipos.DataBind()
            For Each l_dtr As GridViewRow In grv_equipos.Rows
                ' For each bound row, tariffs are fetched with the row's lbl_idEquipo value as
                ' id_detalleAlquiler. Only rows that have tariffs get their nested grid translated
                ' and bound.
                Dim l_dtt_temp As System.Data.DataTable = alq_tarifa.f_dttalq_tarifas("id_detalleAlquiler= " & CType(l_dtr.FindControl("lbl_idEquipo"), Label).Text, "", "tarifa,doc_itemDocumento_valorUnitarioPlaneado,alq_tipotarifa_tipotarifa,horasincluidas", web.f_str_empresaActual)
                If l_dtt_temp.Rows.Count > 0 Then
                    For Each columns As DataControlField In CType(l_dtr.FindControl("grv_tarifas"), GridView).Columns
                        ' A header written as "resourceFile,key" is replaced by the resource text.
                        ' Headers without a comma are left as they are.
                        If columns.HeaderText.Contains(",") Then
                            columns.HeaderText = web.f_str_textoDesdeArchivoRecurso(columns.HeaderText.Split(",")(0), columns.HeaderText.Split(",")(1))
                        End If
                    Next
                    CType(l_dtr.FindControl("grv_tarifas"), GridView).DataSource = l_dtt_temp
                    CType(l_dtr.FindControl("grv_tarifas"), GridView).DataBind()
                End If
            Next
            ' The rented-equipment panel starts hidden. The equipos_afiliados link toggles it on
            ' the client.
            div_equipos.Attributes("style") = "display:none;overflow:auto; width: 1000px; white-space: nowrap  "
        End If
    End Sub
    ''' <summary>
    ''' Collects the catalogs of this rental's items whose "other" catalog is active and has
    ''' periodoalquiler &gt; 0. When no item qualifies, the previous value is kept.
    ''' </summary>
    Private Sub s_cargarItemsAlquiler(ByVal p_alquiler As doc_documento_alquiler)
        Dim l_dt As New System.Data.DataTable
        l_dt = doc_itemDocumento.f_dttdoc_itemDocumentos("id_documento=" & p_alquiler.a_int_id & " and id_catalogo in(select id from [cat_catalogo.otro] where active=1 and periodoalquiler>0)", "", "id,itemdocumento,id_catalogo,cat_catalogo_id_subtipoCatalogo as id_subtipoCatalogo,id_itemdocumento_superior", web.f_str_empresaActual)
        If l_dt.Rows.Count > 0 Then
            a_str_temparioTarifas = Miscelanea.f_str_campoToComas(l_dt, "id_catalogo", ",")
        End If
    End Sub
    ''' <summary>
    ''' Copies every column of p_dtt_equipos from p_dtr into a new row of p_dtt_source and appends
    ''' it. p_dtt_source must have each of those column names, or the assignment throws.
    ''' </summary>
    Private Sub s_agregarNuevaFilaEquipo(ByRef p_dtt_equipos As System.Data.DataTable, ByRef p_dtt_source As System.Data.DataTable, ByRef p_dtr As System.Data.DataRow, ByRef p_dtr_new As System.Data.DataRow)
        p_dtr_new = p_dtt_source.NewRow

        For Each dtc As System.Data.DataColumn In p_dtt_equipos.Columns
            p_dtr_new(dtc.ColumnName) = p_dtr(dtc.ColumnName)
        Next
        p_dtt_source.Rows.Add(p_dtr_new)
    End Sub

    ''' <summary>
    ''' Appends a family row to p_dtt_source. The family name goes in equipo and the family id in
    ''' id_equipo, flagged esFamilia, not a model, with no horometer, and dated with the rental's
    ''' date.
    ''' </summary>
    Private Sub s_agregarNuevaFilaFamilia(ByRef p_dtt_source As System.Data.DataTable, ByRef p_dtr_new As System.Data.DataRow, ByVal p_familia As Integer, ByRef p_alquiler As doc_documento_alquiler, ByVal p_int_idUsuario As Integer)
        p_dtr_new = p_dtt_source.NewRow
        p_dtr_new("equipo") = (New gen_familia(p_familia, p_int_idUsuario)).a_str_familia
        p_dtr_new("esFamilia") = True
        p_dtr_new("esModelo") = False
        p_dtr_new("fecha") = p_alquiler.a_dat_fecha_fh
        p_dtr_new("mHorometro") = False
        p_dtr_new("id_equipo") = p_familia
        p_dtt_source.Rows.Add(p_dtr_new)
    End Sub
    ''' <summary>
    ''' Handler of the per-row tariff-type picker. The row is reached through the picker's
    ''' NamingContainer. The included-hours box shows only for type 1 on a unit whose catalog
    ''' handles a horometer. Otherwise the box is hidden and reset to 0, so stale hours are not
    ''' sent.
    ''' </summary>
    Sub s_seleccionartipotarifa(p_obj_sender As Object, p_obj_arg As EventArgs)
        Dim l_bus As controles_busquedaAvanzada = p_obj_sender
        Dim l_gvr As GridViewRow = l_bus.NamingContainer
        Dim l_dctEquipo As New equ_equipo(CInt(CType(l_gvr.FindControl("lbl_idequipo"), Label).Text), -1)
        If l_bus.ValorSeleccionado = 1 And (New cat_catalogo_equipo(l_dctEquipo.a_int_id_catalogo_equipo, -1)).a_bol_manejaHorometro Then '1: horaskilometraje diario
            CType(l_gvr.FindControl("txt_horas"), TextBox).Visible = True
            CType(l_gvr.FindControl("lbl_horas"), Label).Visible = True
        Else
            CType(l_gvr.FindControl("lbl_horas"), Label).Visible = False
            CType(l_gvr.FindControl("txt_horas"), TextBox).Visible = False
            CType(l_gvr.FindControl("txt_horas"), TextBox).Text = 0
        End If
    End Sub
    ''' <summary>
    ''' Handler of the per-row tariff picker. It adds or updates the (unit, item) row in
    ''' a_dtt_tarifasEquipos, then rebinds the nested grid with that unit's tariffs.
    ''' </summary>
    Sub s_seleccionartarifa(p_obj_sender As Object, p_obj_arg As EventArgs)
        lbl_mensaje.Text = ""
        Dim l_bus As controles_busquedaAvanzada = p_obj_sender
        Dim l_gvr As GridViewRow = l_bus.NamingContainer
        Dim l_in_idEquipo As Integer = CType(l_gvr.FindControl("lbl_idEquipo"), Label).Text
        Dim l_gvr_tarifas As GridView = l_gvr.FindControl("grv_tarifas")
        Dim l_dctCatalogoEquipo As cat_catalogo_equipo = New cat_catalogo_equipo((New equ_equipo(l_in_idEquipo, -1)).a_int_id_catalogo_equipo, -1)
        ' Tariffs are recorded only under affiliation options 2 and 3. Under other options only
        ' the rebind at the end runs.
        If CDbl(drp_opcionafiliacion.SelectedValue) = 2 Or CDbl(drp_opcionafiliacion.SelectedValue) = 3 Then
            Dim l_txt_periodicidad As TextBox = l_gvr.FindControl("txt_horas")
            Dim l_bus_tarifa As busquedaAvanzada = l_gvr.FindControl("bus_tipotarifa")
            Dim l_dctitem As New doc_itemDocumento(l_bus.ValorSeleccionado, -1)
            Dim l_dctcatalogoOtro As cat_catalogo_otro = New cat_catalogo_otro(l_dctitem.a_int_id_catalogo, -1)
            For Each columns As DataControlField In l_gvr_tarifas.Columns
                If columns.HeaderText.Contains(",") Then
                    columns.HeaderText = web.f_str_textoDesdeArchivoRecurso(columns.HeaderText.Split(",")(0), columns.HeaderText.Split(",")(1))
                End If
            Next
            ' Both a tariff item and a tariff type must be chosen. Otherwise the
            ' seleccionTipoTarifas message is shown and the table is left unchanged.
            If l_bus.ValorSeleccionado > 0 And l_bus_tarifa.ValorSeleccionado > 0 Then
                ' An existing pair only has its item, name and type refreshed; its planned unit
                ' value stays as first stored. A new pair gets all fields, including the planned
                ' unit value.
                If a_dtt_tarifasEquipos.Select("id_equipo='" & l_in_idEquipo & "' and id= '" & l_bus.ValorSeleccionado & "'").Length > 0 Then
                    a_dtt_tarifasEquipos.Select("id_equipo='" & l_in_idEquipo & "' and id= '" & l_bus.ValorSeleccionado & "'")(0).Item("id_equipo") = l_in_idEquipo
                    a_dtt_tarifasEquipos.Select("id_equipo='" & l_in_idEquipo & "' and id= '" & l_bus.ValorSeleccionado & "'")(0).Item("id") = l_dctitem.a_int_id
                    a_dtt_tarifasEquipos.Select("id_equipo='" & l_in_idEquipo & "' and id= '" & l_bus.ValorSeleccionado & "'")(0).Item("itemdocumento") = l_dctitem.a_str_itemDocumento
                    a_dtt_tarifasEquipos.Select("id_equipo='" & l_in_idEquipo & "' and id= '" & l_bus.ValorSeleccionado & "'")(0).Item("idtipotarifa") = l_bus_tarifa.ValorSeleccionado
                    ' The type name comes from casting the selected number to enu_tipoTarifa. A
                    ' value 1 shows the name of the enum member numbered 1.
                    a_dtt_tarifasEquipos.Select("id_equipo='" & l_in_idEquipo & "' and id= '" & l_bus.ValorSeleccionado & "'")(0).Item("tipotarifa") = CType(l_bus_tarifa.ValorSeleccionado, samm_logica.enu_tipoTarifa).ToString
                Else
                    a_dtt_tarifasEquipos.Rows.Add(a_dtt_tarifasEquipos.NewRow)
                    a_dtt_tarifasEquipos.Rows(a_dtt_tarifasEquipos.Rows.Count - 1).Item("id_equipo") = l_in_idEquipo
                    a_dtt_tarifasEquipos.Rows(a_dtt_tarifasEquipos.Rows.Count - 1).Item("valorunitarioplaneado") = l_dctitem.a_dbl_valorUnitarioPlaneado
                    a_dtt_tarifasEquipos.Rows(a_dtt_tarifasEquipos.Rows.Count - 1).Item("id") = l_dctitem.a_int_id
                    a_dtt_tarifasEquipos.Rows(a_dtt_tarifasEquipos.Rows.Count - 1).Item("itemdocumento") = l_dctitem.a_str_itemDocumento
                    a_dtt_tarifasEquipos.Rows(a_dtt_tarifasEquipos.Rows.Count - 1).Item("idtipotarifa") = l_bus_tarifa.ValorSeleccionado
                    a_dtt_tarifasEquipos.Rows(a_dtt_tarifasEquipos.Rows.Count - 1).Item("tipotarifa") = CType(l_bus_tarifa.ValorSeleccionado, samm_logica.enu_tipoTarifa).ToString
                End If

                ' Included hours are kept only for type 1 with a catalog rental period of 1 on a
                ' horometer unit. An empty box counts as 0, and every other case stores 0.
                If l_bus_tarifa.ValorSeleccionado = 1 And l_dctcatalogoOtro.a_int_periodoAlquiler = 1 And l_dctCatalogoEquipo.a_bol_manejaHorometro Then
                    a_dtt_tarifasEquipos.Select("id_equipo='" & l_in_idEquipo & "' and id= '" & l_bus.ValorSeleccionado & "'")(0).Item("horasincluida") = IIf(l_txt_periodicidad.Text = "", 0, l_txt_periodicidad.Text)
                Else
                    a_dtt_tarifasEquipos.Select("id_equipo='" & l_in_idEquipo & "' and id= '" & l_bus.ValorSeleccionado & "'")(0).Item("horasincluida") = 0
                End If
            Else
                lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "seleccionTipoTarifas")
            End If
        End If
        ' The view filter is left set on the table's DefaultView; ToTable copies only that unit's
        ' rows into the grid.
        a_dtt_tarifasEquipos.DefaultView.RowFilter = "id_equipo='" & l_in_idEquipo & "'"
        l_gvr_tarifas.DataSource = a_dtt_tarifasEquipos.DefaultView.ToTable
        l_gvr_tarifas.DataBind()
        lbl_mensaje.Visible = lbl_mensaje.Text <> ""
    End Sub
    ''' <summary>
    ''' Prepares the controls for a rental. The two option lists are filled only while they are
    ''' empty, so their selection is kept on later calls, and the preselected list is recreated
    ''' empty on every call. When no branch is flagged for rental, the unit search and the save
    ''' button are disabled and alq_sinsucursal is shown.
    ''' </summary>
    Private Sub s_inicializarControles(ByRef p_alquiler As doc_documento_alquiler)
        Dim l_str_OpcionAlquilerEntreSucursal As String = Aplicacion.f_str_parametroGeneral(samm_logica.enu_config.alq_activarusodereservas.ToString, "alq", web.f_str_empresaActual)
        Dim l_dtt_sucursales As System.Data.DataTable = ter_sucursal.f_dttter_sucursales("paraAlquiler=1", "", "id", web.f_str_empresaActual)
        Dim l_dctDocumento As doc_documento = New doc_documento(p_alquiler.a_int_id_documento, web.f_int_usuarioActual)
        If l_dtt_sucursales.Rows.Count > 0 Then
            a_str_sucursales = Miscelanea.f_str_campoToComas(l_dtt_sucursales, "id", ",")
        End If
        Dim l_lit As ListItem
        Dim l_str_sucursalCliente As String = String.Empty
        Dim l_str_etiquetaCreaOt As String = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "crearOtporEquipo")
        ' Item value 1 is create a work order per unit, and value 0 is the alternative (crearRS).
        ' bti_guardar_Click relies on these values.
        If rbl_crearOT.Items.Count = 0 Then
            l_lit = New ListItem(l_str_etiquetaCreaOt, 1)
            rbl_crearOT.Items.Add(l_lit)
            l_lit = New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "crearRS"), CInt(0))
            rbl_crearOT.Items.Add(l_lit)
            rbl_crearOT.SelectedValue = 1
        End If

        'Cargar los equipos a la grilla de equipos sin alquiler

        a_dtt_EquiposPreseleccionados = New Data.DataTable
        a_dtt_EquiposPreseleccionados.Columns.Add("id", GetType(Integer))
        a_dtt_EquiposPreseleccionados.Columns.Add("equipo", GetType(String))
        a_dtt_EquiposPreseleccionados.Columns.Add("id_catalogo", GetType(Integer))
        a_dtt_EquiposPreseleccionados.Columns.Add("equipo_serial", GetType(String))
        a_dtt_EquiposPreseleccionados.Columns.Add("estado", GetType(String))
        a_dtt_EquiposPreseleccionados.Columns.Add("ubicacion", GetType(String))
        Dim l_str_etiquetaalquiler As String = web.f_str_textoDesdeArchivoRecurso("res_campogrilla", "mesCalendario")
        lbl_modelo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_equipo_catalogo_equipo")
        lbl_equipos.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_equipo")
        lbl_sucursal.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_sucursal_sucursal")
        lbl_afilacion.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "afiliacion")
        If drp_opcionafiliacion.Items.Count = 0 Then
            drp_opcionafiliacion.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas", CType(enu_opcionafiliacionALQ.CRE, samm_logica.enu_opcionafiliacionALQ).ToString), CInt(enu_opcionafiliacionALQ.CRE)))
            drp_opcionafiliacion.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas", CType(enu_opcionafiliacionALQ.COT, samm_logica.enu_opcionafiliacionALQ).ToString), CInt(enu_opcionafiliacionALQ.COT)))
        End If
        Dim l_str_sucursales As String = String.Empty

        If l_dtt_sucursales.Rows.Count > 0 Then
            l_str_sucursales = Miscelanea.f_str_campoToComas(l_dtt_sucursales, "id", ",")
            ' Unit searches start limited to branches flagged for rental, for example "id_sucursal
            ' in(3,7)".
            bus_equipo.a_str_filtros = "id_sucursal in(" & l_str_sucursales & ")"
        Else
            lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "alq_sinsucursal")
            bus_equipo.a_bol_deshabilitar = True
            bti_guardar.Enabled = False
        End If
        Me.bus_equipo.s_enlazar()
        bus_modelo.s_enlazar()
        Me.bus_sucursal.a_str_filtros = "paraAlquiler=1"
        Me.bus_sucursal.s_enlazar()
        ' When the reservation setting is present and true, affiliation option 2 is preselected.
        ' An empty setting leaves the default. A non-boolean value makes CBool throw.
        If l_str_OpcionAlquilerEntreSucursal <> "" Then
            If CBool(l_str_OpcionAlquilerEntreSucursal) Then
                drp_opcionafiliacion.SelectedValue = 2
            End If
        End If
        lbl_equiposSinAlquiler.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "equipos_alq")
        ' The afiliados label is rendered as a link whose click calls the client function
        ' visualizar with the rented-equipment panel id and cancels the postback.
        lbl_equiposAfiliados.Text = "<a class ='lnk' style='color:#28679d'><b>" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "equipos_afiliados") & "</b></a>"
        lbl_equiposAfiliados.Attributes("onclick") = " javascript:visualizar('" & div_equipos.ClientID & "');return false;"
        lbl_fechaEntrega.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "fechaEntrega")
    End Sub

    ''' <summary>
    ''' Combines the selected branch, models and units into one equipment filter. Each part is
    ''' prefixed with "*". The first character is removed and the remaining "*" become " and ".
    ''' Branch 3 with models "7,8" gives " id_sucursal = 3 and  [id_catalogo.equipo] in( 7,8)". With
    ''' nothing selected it returns " 1=0 ", so no unit matches.
    ''' </summary>
    Private Function f_str_filtro() As String
        Dim l_str_filtro As String = ""
        If bus_sucursal.ValorSeleccionado > 0 Then l_str_filtro += "* id_sucursal = " & bus_sucursal.ValorSeleccionado
        If bus_modelo.ValorSeleccionado <> "" Then l_str_filtro += "* [id_catalogo.equipo] in( " & f_str_listaIds(bus_modelo.ValorSeleccionado) & ")"
        If bus_equipo.ValorSeleccionado <> "" Then l_str_filtro += "* [id] in( " & f_str_listaIds(bus_equipo.ValorSeleccionado) & ")"
        If l_str_filtro <> String.Empty Then
            l_str_filtro = l_str_filtro.Remove(0, 1)
            l_str_filtro = l_str_filtro.Replace("*", " and ")
        End If
        If l_str_filtro = String.Empty Then l_str_filtro = " 1=0 "
        Return l_str_filtro
    End Function

    ''' <summary>
    ''' Keeps only the entries that parse as Long, written in invariant culture. For example " 5,
    ''' x,12" gives "5,12". When nothing parses, it returns "0" so the IN list is never empty.
    ''' </summary>
    Private Function f_str_listaIds(ByVal p_str_ids As String) As String
        Dim l_lst As New System.Collections.Generic.List(Of String)
        Dim l_lng As Long
        For Each l_str As String In p_str_ids.Split(","c)
            If Long.TryParse(l_str.Trim, l_lng) Then l_lst.Add(l_lng.ToString(System.Globalization.CultureInfo.InvariantCulture))
        Next
        If l_lst.Count = 0 Then Return "0"
        Return String.Join(",", l_lst)
    End Function

    ''' <summary>
    ''' Runs the combined filter and appends each matching unit that is not already preselected, by
    ''' id, so results pile up across searches. It then rebinds the grid and sets up the header
    ''' select-all box and the delivery date.
    ''' </summary>
    Private Sub s_cargarEquiposinafiliar()
        Dim l_dtt As System.Data.DataTable = New Data.DataTable
        Dim l_dtt_orden As System.Data.DataTable = New Data.DataTable
        Dim l_dtt_cicloActual As System.Data.DataTable = New Data.DataTable
        Dim l_dtt_sucursales As System.Data.DataTable = ter_sucursal.f_dttter_sucursales("paraAlquiler=1", "", "id", web.f_str_empresaActual)
        Dim l_str_sucursal As String = String.Empty
        Dim l_dtr As System.Data.DataRow
        Dim l_dtr_new As System.Data.DataRow
        Dim l_alquiler As New doc_documento_alquiler(Me.a_int_idRegistro, -1)
        ' Besides the unit fields, each row gets its state name and active branch name through
        ' subqueries; the grid shows them as estado and ubicacion.
        l_dtt = equ_equipo.f_dttequ_equipos(Me.f_str_filtro, "", "id ,equipo,[id_catalogo.equipo] as id_catalogo,equipo_serial" &
                                            ", (select top 1 estadoequipo from equ_estadoequipo where id= id_estadoequipo) as estado," & "( select top 1  sucursal from ter_sucursal" & " where active=1 and id=view_equ_equipo.id_sucursal) as ubicacion", web.f_str_empresaActual)
        For Each l_dtr In l_dtt.Rows
            If a_dtt_EquiposPreseleccionados.Select("id=" & l_dtr("id")).Length = 0 Then
                l_dtr_new = a_dtt_EquiposPreseleccionados.NewRow
                l_dtr_new("id") = l_dtr("id")
                l_dtr_new("equipo") = l_dtr("equipo")
                l_dtr_new("id_catalogo") = l_dtr("id_catalogo")
                l_dtr_new("equipo_serial") = l_dtr("equipo_serial")
                l_dtr_new("estado") = l_dtr("estado")
                l_dtr_new("ubicacion") = l_dtr("ubicacion")
                a_dtt_EquiposPreseleccionados.Rows.Add(l_dtr_new)
            End If
        Next
        For Each columns As DataControlField In grv_equiposSinAlquiler.Columns
            If columns.HeaderText.Contains(",") Then
                columns.HeaderText = web.f_str_textoDesdeArchivoRecurso(columns.HeaderText.Split(",")(0), columns.HeaderText.Split(",")(1))
            End If
        Next
        div_equiposSinAlquiler.Attributes("style") = "overflow:auto; width: 1500px; white-space: nowrap  "
        grv_equiposSinAlquiler.DataSource = a_dtt_EquiposPreseleccionados
        grv_equiposSinAlquiler.DataBind()
        If grv_equiposSinAlquiler.Rows.Count > 0 Then
            ' The header checkbox calls s_checkTodoEquipo with the grid and its row count, so the
            ' client can toggle every row checkbox.
            CType(grv_equiposSinAlquiler.HeaderRow.FindControl("chb_seleccionar"), CheckBox).Attributes("onclick") = "s_checkTodoEquipo(this," & grv_equiposSinAlquiler.ClientID & "," & grv_equiposSinAlquiler.Rows.Count & ");"
            CType(grv_equiposSinAlquiler.HeaderRow.FindControl("chb_seleccionar"), CheckBox).Checked = False

        End If
        lbl_equiposSinAlquiler.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "equipos_alq")
        ' The delivery date defaults to the rental's suggested date.
        fec_fechaEntrega.FechaSeleccionada = l_alquiler.a_dat_fechaSugerida_fh
        ' A True comparison converts to -1, and 1 And -1 is 1, so the value is True. False
        ' converts to 0, so the value is False. The date shows only when the list has rows.
        fec_fechaEntrega.Visible = 1 And CInt(a_dtt_EquiposPreseleccionados.Rows.Count > 0)
        lbl_fechaEntrega.Visible = 1 And CInt(a_dtt_EquiposPreseleccionados.Rows.Count > 0)
    End Sub
    ''' <summary>
    ''' With the check enabled, every unit's current branch must be one of the rental-flagged
    ''' branches. The first unit outside them returns False. An empty table, or a disabled check,
    ''' returns True.
    ''' </summary>
    Private Function f_bol_validarEstadoActualEquipos(ByVal p_dtt_equipos As System.Data.DataTable, ByVal p_int_idUsuarioModifico As Integer, p_bol_efectuarAlquiler As Boolean, p_eid As String) As Boolean
        If p_bol_efectuarAlquiler Then
            Dim l_dtt_tempSucursal As System.Data.DataTable = ter_sucursal.f_dttter_sucursales("paraAlquiler=1", "", "id", p_eid)
            Dim l_dctEquipo As equ_equipo
            Dim l_bol_coincidecia As Boolean = False
            For Each dtr As System.Data.DataRow In p_dtt_equipos.Rows
                l_bol_coincidecia = False
                l_dctEquipo = New equ_equipo(CInt(dtr.Item("id_equipo")), p_int_idUsuarioModifico)
                For Each dtr_tempSucursal As System.Data.DataRow In l_dtt_tempSucursal.Rows
                    If l_dctEquipo.a_int_id_sucursal = dtr_tempSucursal("id") Then
                        l_bol_coincidecia = True
                        Exit For
                    End If
                Next
                If Not l_bol_coincidecia Then Return l_bol_coincidecia
            Next
            Return True
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Reloads the current rental, which also empties the preselected list.
    ''' </summary>
    Private Sub s_aplicarFiltro()
        s_establecerParametro(Me.a_int_idRegistro)
    End Sub
    ''' <summary>
    ''' Shortens long cell texts and keeps the full text in the tooltip. A 42-character equipment
    ''' name shows its first 30 characters. The serial is cut at 15. Each label must exist in the
    ''' row, or the Text access throws.
    ''' </summary>
    Protected Sub s_formatoFilaGrilla(ByVal p_gvr As System.Web.UI.WebControls.GridViewRow)
        Dim l_lbl As System.Web.UI.WebControls.Label

        'Recorta el dato a presentar si excede el tamaño mostrado en pantalla.
        Dim l_int_tamTexto As Integer = 30
        l_lbl = CType(p_gvr.FindControl("lbl_idEquipo"), System.Web.UI.WebControls.Label)
        If l_lbl.Text.Length > l_int_tamTexto Then
            l_lbl.ToolTip = l_lbl.Text
            l_lbl.Text = Left(l_lbl.Text, l_int_tamTexto)
        End If
        l_lbl = CType(p_gvr.FindControl("lbl_equipo"), System.Web.UI.WebControls.Label)
        If l_lbl.Text.Length > l_int_tamTexto Then
            l_lbl.ToolTip = l_lbl.Text
            l_lbl.Text = Left(l_lbl.Text, l_int_tamTexto)
        End If
        l_lbl = CType(p_gvr.FindControl("lbl_familia"), System.Web.UI.WebControls.Label)
        If l_lbl.Text.Length > l_int_tamTexto Then
            l_lbl.ToolTip = l_lbl.Text
            l_lbl.Text = Left(l_lbl.Text, l_int_tamTexto)
        End If
        l_lbl = CType(p_gvr.FindControl("lbl_modelo"), System.Web.UI.WebControls.Label)
        If l_lbl.Text.Length > l_int_tamTexto Then
            l_lbl.ToolTip = l_lbl.Text
            l_lbl.Text = Left(l_lbl.Text, l_int_tamTexto)
        End If
        l_lbl = CType(p_gvr.FindControl("lbl_serial"), System.Web.UI.WebControls.Label)
        If l_lbl.Text.Length > 15 Then
            l_lbl.ToolTip = l_lbl.Text
            l_lbl.Text = Left(l_lbl.Text, 15)
        End If
    End Sub
    ''' <summary>
    ''' Rebinds after a successful save. The rented grid is reloaded, and the preselected grid shows
    ''' the list that f_dtt_equiposParaAfiliar reduced to unchecked units.
    ''' </summary>
    Private Sub s_eliminarAlquilados()
        Dim l_alquiler As New doc_documento_alquiler(Me.a_int_idRegistro, CInt(web.f_str_empresaActual))
        s_cargarEquiposAlquiler(l_alquiler)
        grv_equiposSinAlquiler.DataSource = a_dtt_EquiposPreseleccionados
        grv_equiposSinAlquiler.DataBind()
    End Sub
    ''' <summary>
    ''' Splits the visible rows of grv_equiposSinAlquiler. Checked rows without the "invisible"
    ''' class become rows of the returned "alquiler" table. Unchecked rows rebuild the preselected
    ''' list. Rows styled "display:none" go into neither.
    ''' </summary>
    Private Function f_dtt_equiposParaAfiliar() As System.Data.DataTable
        Dim l_chb As System.Web.UI.WebControls.CheckBox
        Dim l_dtt As New System.Data.DataTable("alquiler")
        Dim l_dtt_orden As New System.Data.DataTable
        Dim l_dtt_prevcliente As New System.Data.DataTable
        l_dtt.Columns.Add(New System.Data.DataColumn("id_equipo", GetType(Integer)))
        l_dtt.Columns.Add(New System.Data.DataColumn("id_itemdocumento", GetType(String)))
        l_dtt.Columns.Add(New System.Data.DataColumn("id_sucursal", GetType(Integer)))
        l_dtt.Columns.Add(New System.Data.DataColumn("fechaDespacho", GetType(Date)))
        l_dtt.Columns.Add(New System.Data.DataColumn("horometro", GetType(Double)))
        l_dtt.Columns.Add(New System.Data.DataColumn("ultimaLectura", GetType(Date)))
        l_dtt.Columns.Add(New System.Data.DataColumn("id_ciclo", GetType(Integer)))
        l_dtt.Columns.Add(New System.Data.DataColumn("ot", GetType(Integer)))
        l_dtt.Columns.Add(New System.Data.DataColumn("chkcomp", GetType(Boolean)))
        l_dtt.Columns.Add(New System.Data.DataColumn("id_equipoDes", GetType(Integer)))
        l_dtt_prevcliente = New Data.DataTable
        l_dtt_prevcliente.Columns.Add("id", GetType(Integer))
        l_dtt_prevcliente.Columns.Add("equipo", GetType(String))
        l_dtt_prevcliente.Columns.Add("id_catalogo", GetType(Integer))
        l_dtt_prevcliente.Columns.Add("equipo_serial", GetType(String))
        l_dtt_prevcliente.Columns.Add("ot", GetType(Integer))
        l_dtt_prevcliente.Columns.Add("estado", GetType(String))
        l_dtt_prevcliente.Columns.Add("ubicacion", GetType(String))
        l_dtt_prevcliente.Columns.Add(New System.Data.DataColumn("chkcomp", GetType(Boolean)))
        Dim l_str_filtro As String = String.Empty
        Dim l_dtr As System.Data.DataRow
        Dim l_text As TextBox

        Dim l_bus_sucursal As busquedaAvanzada
        For Each l_gvr As GridViewRow In grv_equiposSinAlquiler.Rows
            l_chb = CType(l_gvr.FindControl("chb_seleccionar"), CheckBox)
            l_dtr = l_dtt.NewRow
            If l_chb.Attributes("style") <> "display:none" Then
                If l_chb.Checked And l_chb.CssClass <> "invisible" Then
                    l_dtr("id_equipo") = CInt(CType(l_gvr.FindControl("lbl_idEquipo"), Label).Text)
                    l_text = CType(l_gvr.FindControl("txt_horometro"), TextBox)
                    l_dtr("id_itemdocumento") = ""
                    ' Each chosen tariff of the unit becomes "item|type|hours", joined with "-".
                    ' The leading dash is removed, so tariffs (15,1,8) and (16,2,0) give
                    ' "15|1|8-16|2|0". A unit without tariffs keeps "".
                    For Each l_drr As Data.DataRow In a_dtt_tarifasEquipos.Select("id_equipo=" & l_dtr("id_equipo"))
                        l_dtr("id_itemdocumento") &= "-" & l_drr.Item("id") & "|" & l_drr.Item("idtipotarifa") & "|" & l_drr.Item("horasincluida")
                    Next
                    If l_dtr("id_itemdocumento") <> "" Then
                        l_dtr("id_itemdocumento") = l_dtr("id_itemdocumento").ToString.Remove(0, 1)
                    End If

                    If l_text.Text = String.Empty Then
                        l_dtr("horometro") = 0
                    Else
                        ' CDbl reads the reading with the current culture, so the separator must
                        ' match the one the textbox accepts.
                        l_dtr("horometro") = CDbl(l_text.Text)
                    End If
                    l_bus_sucursal = CType(l_gvr.FindControl("bus_sucursal"), busquedaAvanzada)
                    l_dtr("id_sucursal") = l_bus_sucursal.ValorSeleccionado
                    ' Every unit gets the single delivery date as both dispatch date and last
                    ' reading date.
                    l_dtr("fechaDespacho") = fec_fechaEntrega.FechaSeleccionada
                    l_dtr("ultimaLectura") = fec_fechaEntrega.FechaSeleccionada
                    l_dtr("chkcomp") = CType(l_gvr.FindControl("chk_movercomponentes"), CheckBox).Checked
                    l_bus_sucursal = CType(l_gvr.FindControl("bus_padreALQ"), busquedaAvanzada)
                    l_dtr("id_equipoDes") = l_bus_sucursal.ValorSeleccionado
                    l_dtt.Rows.Add(l_dtr)
                Else
                    l_dtr = l_dtt_prevcliente.NewRow
                    l_dtr("id") = CInt(CType(l_gvr.FindControl("lbl_idEquipo"), Label).Text)
                    l_dtr("equipo") = CType(l_gvr.FindControl("lbl_Equipo"), Label).Text
                    l_dtr("id_catalogo") = CType(l_gvr.FindControl("lbl_idCatalogo"), Label).Text
                    l_dtr("equipo_serial") = CType(l_gvr.FindControl("lbl_serial"), Label).Text
                    l_dtr("estado") = CType(l_gvr.FindControl("lbl_estado"), Label).Text
                    l_dtr("ubicacion") = CType(l_gvr.FindControl("lbl_ubicacion"), Label).Text
                    l_dtt_prevcliente.Rows.Add(l_dtr)
                End If
            End If
        Next
        a_dtt_EquiposPreseleccionados = l_dtt_prevcliente

        Return l_dtt
    End Function

    ''' <summary>
    ''' Validates and saves the selected units, returning "" on success or the accumulated messages.
    ''' A branch check runs for options 2 and 3, and the rental validation runs for any option other
    ''' than 1; either message returns early. p_int_idOT 0 assigns a work order per unit, while any
    ''' other value stores ot=0. Options other than CRE then affiliate the units and may move the
    ''' rental to the CUR state; CRE reserves them.
    ''' </summary>
    Private Function f_str_guardar(ByVal p_dtt_equipos As System.Data.DataTable, ByRef p_alquiler As doc_documento_alquiler, _
                                   ByVal p_int_idOT As Integer, ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String, _
                                   ByVal p_str_uid As String) As String
        Dim l_str_mensaje_pre As String = ""
        Dim l_str_mensaje_tar As String = ""
        Dim l_dtt_temDoc As Data.DataTable
        Dim l_lst_cantidadItems As New ArrayList
        Dim l_dtt_itemdoc As Data.DataTable
        Dim l_dtt_subdoc As Data.DataTable
        Dim l_dtt_flujo As Data.DataTable
        Dim l_bol_equiposValidos As Boolean = f_bol_validarEstadoActualEquipos(p_dtt_equipos, web.f_int_usuarioActual, CDbl(drp_opcionafiliacion.SelectedValue) = 2 Or CDbl(drp_opcionafiliacion.SelectedValue) = 3, web.f_str_empresaActual("equ_equipo"))
        If Not l_bol_equiposValidos Then
            Return web.f_str_textoDesdeArchivoRecurso("res_mensajes", "equiposAlquilados")
        End If
        If CDbl(drp_opcionafiliacion.SelectedValue) <> 1 Then
            l_str_mensaje_pre = doc_Alquiler.f_str_validaralquileres(p_dtt_equipos, p_alquiler.a_int_id, p_str_eid)
        End If
        If l_str_mensaje_pre <> String.Empty Then Return l_str_mensaje_pre
        If p_int_idOT = 0 Then
            Dim l_dctordenTrabajo As doc_documento_ot = Nothing
            ' Work orders are handled only when the affiliation document type has a subtype.
            ' Without one, errorFlujoDocumento is kept, and the affiliation or reservation step
            ' below still runs and appends its own message.
            l_dtt_subdoc = doc_subtipoDocumento.f_dttdoc_subtipoDocumentos("id_tipodocumento=" & samm_logica.enu_tipoDocumento.AfliacionEquipoAlquiler, "", "", p_str_eid)
            l_dtt_temDoc = New System.Data.DataTable
            If l_dtt_subdoc.Rows.Count > 0 Then
                l_dtt_flujo = doc_flujoDocumento.f_dttdoc_flujoDocumentos("id_subtipoDocumento_origen=" & l_dtt_subdoc.Rows(0).Item("id") & " and doc_subtipodocumento_destino_id_tipodocumento" _
                                & "=" & samm_logica.enu_tipoDocumento.ordendeTrabajo, "", "", p_str_eid)
                For Each l_dtr As System.Data.DataRow In p_dtt_equipos.Rows
                    l_dctordenTrabajo = New doc_documento_ot(p_int_idUsuario)
                    ' The unit's most recent horometer cycle is taken as the highest cycle id.
                    ' When there is no cycle, the max is null and id_ciclo is set to 0.
                    l_dtt_itemdoc = equ_cicloHorometro.f_dttequ_cicloHorometros(" id_equipo=" & l_dtr("id_equipo"), "", " max(id)as 'id'", p_str_eid)

                    l_dtt_temDoc = equ_trazabilidad.f_dttequ_trazabilidades("[id_documento.alquiler]=" & p_alquiler.a_int_id & "and id_tipotrazabilidad=" & samm_logica.enu_tipoTrazabilidad.subidaALQ _
                                                                            & "  and id_equipo=" & l_dtr.Item("id_equipo") _
                                                                            , " id desc ", "", p_str_eid)

                    ' Exactly one subidaALQ traceability record for this rental and unit means its
                    ' document is reused as the work order. Zero or several records create a new
                    ' work order, whose messages are appended.
                    If l_dtt_temDoc.Rows.Count = 1 Then
                        l_dtr("ot") = l_dtt_temDoc.Rows(0)("id_documento")
                    Else
                        l_dctordenTrabajo = New doc_documento_ot(p_int_idUsuario)
                        l_str_mensaje_pre += samm_logica.doc_Alquiler.f_str_crearOT_alquiler(l_dctordenTrabajo, p_alquiler, p_alquiler.a_dat_fechaFin_ff, web.f_str_textoDesdeArchivoRecurso("res_mensajes", "motivoAlquiler"), _
                                                                                                 p_str_eid, p_str_uid, l_dtr("id_equipo"), l_dtr("id_sucursal"), _
                                                                                                CDbl(drp_opcionafiliacion.SelectedValue) = 2 Or CDbl(drp_opcionafiliacion.SelectedValue) = 3)
                        l_dtr("ot") = l_dctordenTrabajo.a_int_id
                    End If

                    l_dtt_temDoc = Nothing
                    If l_dtt_itemdoc IsNot Nothing AndAlso l_dtt_itemdoc.Rows.Count > 0 AndAlso l_dtt_itemdoc.Rows(0).Item("id").ToString <> DBNull.Value.ToString Then
                        l_dtr("id_ciclo") = CDbl(l_dtt_itemdoc.Rows(0).Item("id"))
                    Else
                        l_dtr("id_ciclo") = 0
                    End If
                Next
            Else
                l_str_mensaje_pre = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "errorFlujoDocumento")
            End If
        Else
            For Each l_dtr As System.Data.DataRow In p_dtt_equipos.Rows
                l_dtr("ot") = 0
            Next
        End If

        ' When affiliation returns no message and the rental may pass to the CUR state of the
        ' affiliation document type, the state is changed. The result of that change becomes the
        ' returned message.
        If CDbl(drp_opcionafiliacion.SelectedValue) <> enu_opcionafiliacionALQ.CRE Then
            l_str_mensaje_pre += doc_Alquiler.f_afiliarEquipo_alq(p_dtt_equipos, p_alquiler, p_int_idUsuario, p_str_eid, p_str_uid, _
                                                                  Configuration.ConfigurationManager.ConnectionStrings(New conexion().f_str_cadenaConexion).ConnectionString, _
                                                                  web.f_str_empresaActual, web.f_int_usuarioActual, web.f_str_licencia(True))

            If l_str_mensaje_pre = "" Then
                If Documento.f_bln_estadoValido(p_alquiler.a_int_id, p_alquiler.a_int_id_estadoTipoDocumento, Documento.f_int_estadoDocumento("CUR", enu_tipoDocumento.AfliacionEquipoAlquiler, web.f_str_empresaActual), web.f_str_empresaActual) Then
                    Dim l_logDoc As New samm_logica.Documento
                    Dim l_dctDoc As New doc_documento(p_alquiler.a_int_id, web.f_int_usuarioActual)
                    l_str_mensaje_pre = l_logDoc.f_str_cambiarEstadoDocumento(l_dctDoc, Documento.f_int_estadoDocumento("CUR", enu_tipoDocumento.AfliacionEquipoAlquiler, web.f_str_empresaActual), web.f_str_empresaActual, web.f_str_licencia(True), web.f_int_usuarioActual, web.f_str_empresaActual, web.f_str_empresaActual, web.f_str_textoDesdeArchivoRecurso("res_mensajes", "equiposAlquilados"), DateTime.MinValue, True, Nothing, Nothing, Nothing, True)
                End If
            End If

        Else
            l_str_mensaje_pre += doc_Alquiler.f_str_reservarEquipos_alq(p_dtt_equipos, p_alquiler, p_int_idUsuario, p_str_eid, p_str_uid, l_str_mensaje_tar, web.f_str_empresaActual, web.f_int_usuarioActual, web.f_str_licencia(True))
        End If

        Return l_str_mensaje_pre

    End Function

    ''' <summary>
    ''' Adds a confirmation dialog to the save button when the reservation setting is true and
    ''' affiliation option 1 is selected. An empty setting adds nothing.
    ''' </summary>
    Private Sub s_validarconfiguracion()
        Dim l_alquiler As String = Aplicacion.f_str_parametroGeneral(samm_logica.enu_config.alq_activarusodereservas.ToString, "alq", web.f_str_empresaActual)
        If l_alquiler <> "" Then
            If CDbl(drp_opcionafiliacion.SelectedValue) = 1 And CBool(l_alquiler) Then
                bti_guardar.Attributes("onclick") = "javascript:if(!confirm('" & web.f_str_textoDesdeArchivoRecurso("res_mensajes", "confirmarreservaalquiler") & "')){return false};"
            End If
        End If
    End Sub

End Class
End Namespace
