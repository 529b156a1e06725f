' Drives the configuration page of one rental document: it lists the serialized equipment, the
' non-serialized spare parts and the additional charges attached to the rental, and lets the user
' reserve, edit, delete and inspect them. The document id comes from the query string on first
' load and is kept in ViewState with the grid tables, so postback handlers can use it without
' querying again. The business calls go through the IConfiguracion object in t_obj_alquiler. Each
' change is followed by a reload routine (s_consultarEquipos, s_consultarRepuestos or
' s_cargaradicionales), which requeries, formats tariffs and liquidated values, and rebinds its
' grid. Detail views, tariff editing and work order creation open user controls through the page's
' shared popup, and pop_tarifa and pop_sucursal call back into this page to refresh the grids.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports AjaxControlToolkit
Imports capadatos.samm_datos
Imports samcore
Imports samcore.Aplicacion
Imports samcore.Miscelanea
Imports samm_logica


Namespace samm_web
Partial Class forms_alq_Configuracion
    Inherits FormularioASPX

    ''' <summary>
    ''' Configuration service from the factory, created with each page instance and used for every
    ''' query and change of equipment, parts and additionals.
    ''' </summary>
    Private t_obj_alquiler As IConfiguracion = FabricaConfiguracion.f_obj_obtenerconfiguracion()
    ''' <summary>
    ''' Holds the culture's currency group separator. The "verliquidacion" handlers replace each
    ''' occurrence of it in the liquidation XML with the number decimal separator below.
    ''' </summary>
    Private t_str_separadordecimalmon As String = Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.CurrencyGroupSeparator
    Private t_str_separadordecimal As String = Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator

    ''' <summary>
    ''' Rental document id kept in ViewState so every postback works on the same document. CInt of
    ''' an absent entry gives 0.
    ''' </summary>
    Private Property a_int_id_doc_alquiler As Integer
        Get
            Return CInt(ViewState("a_int_id_doc_alquiler"))
        End Get
        Set(value As Integer)
            ViewState("a_int_id_doc_alquiler") = value
        End Set
    End Property

    ''' <summary>
    ''' Equipment rows from the last s_consultarEquipos, kept in ViewState so the "renovar" command
    ''' can look a row up by id_detallealquiler on a later postback.
    ''' </summary>
    Private Property a_dtt_Equipos As DataTable
        Get
            Return DirectCast(ViewState("a_dtt_Equipos"), DataTable)
        End Get
        Set(value As DataTable)
            ViewState("a_dtt_Equipos") = value
        End Set
    End Property
    ''' <summary>
    ''' Overwritten by every f_dbl_obtenerTarifa call. After a grid reload it holds the tariffs of
    ''' the last detail line processed.
    ''' </summary>
    Private Property a_dtt_Tarifa As DataTable
        Get
            Return DirectCast(ViewState("a_dtt_Tarifa"), DataTable)
        End Get
        Set(value As DataTable)
            ViewState("a_dtt_Tarifa") = value
        End Set
    End Property
    Private Property a_dtt_Repuestos As DataTable
        Get
            Return DirectCast(ViewState("a_dtt_Repuestos"), DataTable)
        End Get
        Set(value As DataTable)
            ViewState("a_dtt_Repuestos") = value
        End Set
    End Property
    Private Property a_dtt_Sucursal As DataTable
        Get
            Return DirectCast(ViewState("a_dtt_Sucursal"), DataTable)
        End Get
        Set(value As DataTable)
            ViewState("a_dtt_Sucursal") = value
        End Set
    End Property
    ''' <summary>
    ''' Set on every request by s_permisoeliminar. It is a plain field, so it must be set before any
    ''' grid binds, because the RowDataBound handlers read it.
    ''' </summary>
    Private t_bol_eliminar As Boolean = False

    ''' <summary>
    ''' Liquidation detail of the whole document, reloaded by s_cargardetalleliquidacion. The grids
    ''' sum it per equipment or per catalog item, and the "verliquidacion" commands filter its
    ''' DefaultView.
    ''' </summary>
    Private Property a_dtt_detalleLiquidacion As DataTable
        Get
            Return DirectCast(ViewState("a_dtt_detalleLiquidacion"), DataTable)
        End Get
        Set(value As DataTable)
            ViewState("a_dtt_detalleLiquidacion") = value
        End Set
    End Property
    ''' <summary>
    ''' Read again from the general parameter on every Load because it is not persisted. It switches
    ''' both the equipment search filter and the "*" marker in the equipment grid.
    ''' </summary>
    Private t_bol_reservaralquilado As Boolean

    ''' <summary>
    ''' Both assignments set the same base property, so popup is left pointing at pop_sucursal.
    ''' s_verPopup and s_abrirPop show every user control through that property.
    ''' </summary>
    Protected Sub Page_Init1(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Init
        MyBase.popup = pop_tarifa
        MyBase.popup = pop_sucursal
    End Sub

    Protected Sub Page_Load1(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' Runs on postbacks too, so the delete buttons built during any rebind see the current
        ' role's permission.
        Call s_permisoeliminar()
        t_bol_reservaralquilado = CBool(Aplicacion.f_str_parametroGeneral(enu_config.reservarEquipoSinDisponibilidad.ToString, "alq", web.f_str_empresaActual))

        If Not Page.IsPostBack Then
            ' Only read on the first request. After that the id lives in ViewState, so changing
            ' the URL on a postback has no effect.
            a_int_id_doc_alquiler = CInt(Request.QueryString("id"))

            ' This local shadows the t_obj_alquiler field inside the block. Here it is the rental
            ' document itself and supplies the suggested dispatch date, while the other calls
            ' still use the configuration field.
            Dim t_obj_alquiler As New doc_documento_alquiler(a_int_id_doc_alquiler, web.f_int_usuarioActual)
            ' s_consultarEquipos loads the liquidation detail itself, so the equipment grid can be
            ' built before s_cargardetalleliquidacion runs again below.
            Call s_consultarEquipos()
            Call s_consultarRepuestos()
            ' The branches must be loaded before the two branch dropdowns bind. Both dropdowns
            ' share the same table, with "Sucursal" as text and "id" as value.
            Call s_obtenerSucursal(a_int_id_doc_alquiler)
            drp_sucursal.DataSource = a_dtt_Sucursal
            drp_sucursal.DataTextField = "Sucursal"
            drp_sucursal.DataValueField = "id"
            drp_sucursal.DataBind()
            drp_sucursalRepuesto.DataSource = a_dtt_Sucursal
            drp_sucursalRepuesto.DataTextField = "Sucursal"
            drp_sucursalRepuesto.DataValueField = "id"
            drp_sucursalRepuesto.DataBind()
            ' Called after t_bol_reservaralquilado is set, because the equipment search filter it
            ' builds depends on that flag.
            Call s_inicializarcontroles()

            fechadespachoE.FechaSeleccionada = t_obj_alquiler.a_dat_fechaSugerida_fh
            fechadespachoR.FechaSeleccionada = t_obj_alquiler.a_dat_fechaSugerida_fh
            Call s_llenarInformacion()
            Call s_cargaradicionales()

            Call s_cargardetalleliquidacion()
        End If
        ' Tabs are rebuilt on every request, postbacks included, because their settings are not
        ' kept between requests here.
        call s_crearTabs
    End Sub

    Private Sub s_crearTabs()
        ' Each tab gets its link parameters in the form "tab,id=N", with tabs separated by "|".
        ' For document 120 the first entry is "despacho,id=120".
        tabs.a_str_parametrosLink = "despacho,id=" & a_int_id_doc_alquiler & "|devolucion,id=" & a_int_id_doc_alquiler & "|liquidacion,id=" & a_int_id_doc_alquiler & "|produccion,id=" & a_int_id_doc_alquiler
         ' Hides the production tab when no active tariff of the funeral tariff type is attached
         ' to a detail line of this document that is in the alquilado or fechafunere state.
         if alq_tarifa.f_dttalq_tarifas("equ_detallealquiler_estadoalquiler in (" & enu_estadosAlquiler.alquilado & "," & enu_estadosAlquiler.fechafunere & ")  and   active=1 and [equ_detallealquiler_id_documento.alquiler]=" & a_int_id_doc_alquiler & " and id_tipotarifa =" & enu_tipotarifa.Tarifafunerario, ).Rows.count =0 then
            tabs.a_str_tabsOcultos = "produccion"
        End If
        tabs.a_str_tabActivo = "configuracion"
        tabs.s_enlazar()
    end sub
    ''' <summary>
    ''' Loads the branches of the client third party named on the given document. The parameter
    ''' receives the document id.
    ''' </summary>
    Private Sub s_obtenerSucursal(ByVal p_int_detallealquier As Integer)
        Dim t_str_condicion As String = "id_tercero in (select id_tercero_cliente from doc_documento where id=" & p_int_detallealquier & ")"

        a_dtt_Sucursal = ter_sucursal.f_dttter_sucursales(t_str_condicion, , , web.f_str_empresaActual)
    End Sub

    ''' <summary>
    ''' Sets captions, numeric key filters and search filters, then binds the four search controls.
    ''' Page_Load calls it only on the first request.
    ''' </summary>
    Private Sub s_inicializarcontroles()
        ' This local is the currency decimal separator, unlike the group separator field of the
        ' same name. pulsaNumero receives it as the decimal character allowed in the quantity
        ' boxes.
        Dim t_str_separadordecimalmon As String = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        'para buscar equipo
        Dim t_str_filtrousuarioBodega As String = ""
        Dim t_str_filtrosucursalbodega As String = ""

        Dim t_str_filtrousuarioBodegasql As String = " id_bodega in (select id from gen_bodega where active=1) and active= 1 and id_usuario=" & web.f_int_usuarioActual
        Dim t_dtt_bodegas As DataTable = gen_bodega_usuario.f_dttgen_bodega_usuarios(t_str_filtrousuarioBodegasql, , , web.f_str_empresaActual)

        ' When the user has no active warehouses, both filters stay empty strings. The warehouse
        ' and branch searches then get no restriction from this step.
        If t_dtt_bodegas.Rows.Count > 0 Then
            ' The warehouse filter keeps the user's warehouse ids. The branch filter keeps the
            ' branches those warehouses belong to. For warehouses 4 and 9 in branch 2, the filters
            ' become " id in(4,9)" and " id in(2,2)".
            t_str_filtrousuarioBodega = " id in(" & samm_logica.Miscelanea.f_str_campoToComas(t_dtt_bodegas, "id_bodega") & ")"
            t_str_filtrosucursalbodega = " id in(" & samm_logica.Miscelanea.f_str_campoToComas(t_dtt_bodegas, "gen_bodega_id_sucursal") & ")"
        End If


        'para buscarEquipo titulo,botones,chk
        lbl_tituloPagina.Text = f_str_textoRecurso("res_titulopagina", "forms_alq_configuracion")


        lbl_tequipo.Text = f_str_textoRecurso("res_etiquetas_alq", "serializados")
        lbl_tequipobus.Text = f_str_textoRecurso("res_metadata", "equ_equipo_equipo")
        lbl_trepuesto.Text = f_str_textoRecurso("res_etiquetas_alq", "noserializados")
        lbl_trepuestobus.Text = f_str_textoRecurso("res_etiquetas_alq", "repuesto")
        lbl_tcantidad.Text = f_str_textoRecurso("res_etiquetas_alq", "cantidad")
        lbl_tdespacho.Text = f_str_textoRecurso("res_etiquetas_alq", "despachoesperado")
        lbl_tdespachoE.Text = lbl_tdespacho.Text
        lbl_tdevolucion.Text = f_str_textoRecurso("res_etiquetas_alq", "devolucionesperado")
        lbl_tdevolucionE.Text = lbl_tdevolucion.Text

        lbl_tsucursal.Text = f_str_textoRecurso("res_metadata", "ter_sucursal_sucursal")
        lbl_tsucursalRepuesto.Text = f_str_textoRecurso("res_metadata", "ter_sucursal_sucursal")

        lbl_tadicional.Text = f_str_textoRecurso("res_etiquetas_alq", "adicional")
        lbl_ttadicional.Text = f_str_textoRecurso("res_etiquetas_alq", "adicional")
        lbl_tcantidadAdicional.Text = f_str_textoRecurso("res_etiquetas_alq", "cantidad")

        chk_modelocotizado.Text = f_str_textoRecurso("res_etiquetas_alq", "elementoCotizado")
        chk_respuestocotizado.Text = f_str_textoRecurso("res_etiquetas_alq", "elementoCotizado")
        lbl_equipodisponible.Text = f_str_textoRecurso("res_etiquetas_alq", "elementoDisponible")
        lbl_existenciaen.Text = f_str_textoRecurso("res_etiquetas_alq", "existenciasen")

        txt_cantidad.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,true,false,'" & t_str_separadordecimalmon & "');"
        txt_cantidadAdicional.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,true,false,'" & t_str_separadordecimalmon & "');"

        bus_equipo.a_str_filtros = ""
        ' With the flag on, the search also offers equipment currently rented under another rental
        ' document, besides equipment in active rental branches. With it off, only rental-branch
        ' equipment is offered, set through the temporary filter instead.
        If t_bol_reservaralquilado Then
            bus_equipo.a_str_filtros = "  equ_estadoEquipo_activo=1 and (id_sucursal in (select id from ter_sucursal where paraalquiler=1 and active=1) or id in (select id_equipo from equ_detallealquiler where active=1 and estadoalquiler=" & CInt(enu_estadosAlquiler.alquilado) & " and id_equipo>0 and [id_documento.alquiler] not in (" & a_int_id_doc_alquiler & ") ))"
        Else
            bus_equipo.a_str_filtroTemporal = " equ_estadoEquipo_activo=1 and id_sucursal in (select id from ter_sucursal where paraalquiler=1 and active=1) "
        End If


        Dim t_obj_doc = New doc_documento_alquiler(a_int_id_doc_alquiler, web.f_int_usuarioActual)
        Dim t_obj_documento = New doc_estadoTipoDocumento(t_obj_doc.a_int_id_estadoTipoDocumento, web.f_int_usuarioActual)

        ' The add and update buttons stay visible only when the document's current state allows
        ' editing and the role has the "bloquear_cantidades" permission.
        If Not (t_obj_documento.a_bol_editaDocumento And f_bol_permisoCantidades()) Then
            btn_aceptarEquipos.Visible = False
            btn_aceptarRepuesto.Visible = False
            bti_actualizarRepuesto.Visible = False
        End If
        bus_bodega.a_str_filtroTemporal = t_str_filtrousuarioBodega
        bus_bodega.s_enlazar()
        bus_sucursal.a_str_filtros = t_str_filtrosucursalbodega
        bus_sucursal.s_enlazar()
        bus_catalogo.s_enlazar()
        bus_equipo.s_enlazar()


    End Sub

    ''' <summary>
    ''' Fills the shared popup with the user control path, its parameter string and the title, then
    ''' makes it visible. The control is shown when the page renders.
    ''' </summary>
    Private Sub s_verPopup(p_str_parametro As String, p_str_control As String, p_str_titulo As String)
        Dim t_pag As FormularioASPX = DirectCast(Page, FormularioASPX)
        t_pag.popup.a_str_titulo = p_str_titulo
        t_pag.popup.a_str_control = p_str_control
        t_pag.popup.a_str_parametro = p_str_parametro
        t_pag.popup.a_bol_mostrarSAMM = True
        t_pag.popup.a_bol_visible = True
    End Sub

    ''' <summary>
    ''' CommandArgument is an equipment id for the tariff, movement, service, reservation and
    ''' liquidation commands. It is a detail line id for "eliminarConfiguracion" and "renovar".
    ''' </summary>
    Protected Sub grv_resumenAlquiler_RowCommand(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewCommandEventArgs) Handles grv_resumenAlquiler.RowCommand
        If e.CommandName = "agregartarifas" Then
            s_verPopup(p_str_parametro:=e.CommandArgument & "|" & a_int_id_doc_alquiler, p_str_control:="alq/pop_tarifa.ascx", p_str_titulo:=f_str_textoDesdeArchivoRecurso("res_metadata", "alq_tarifa_tarifa"))
        End If

        If e.CommandName = "vermovimientos" Then
            s_verPopup(p_str_parametro:=e.CommandArgument & "|" & a_int_id_doc_alquiler, p_str_control:="alq/pop_movimientoEquipo.ascx", p_str_titulo:=f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "movimientoequipo"))
        End If

        If e.CommandName = "verservicios" Then
            ' The title joins the services caption with the equipment's name, loaded by the id
            ' carried in the command.
            s_verPopup(p_str_parametro:=e.CommandArgument & "|" & a_int_id_doc_alquiler, p_str_control:="alq/pop_servicios.ascx", p_str_titulo:=f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "servicios") & New equ_equipo(CInt(e.CommandArgument)).a_str_equipo)
        End If


        If e.CommandName = "eliminarConfiguracion" Then
            ' The grid is requeried after the delete so the removed line and the totals disappear
            ' on this postback.
            s_eliminarConfiguracion(CInt(e.CommandArgument))
            s_consultarEquipos()
        End If
        If e.CommandName = "renovar" Then
            ' Looks up the detail row in the ViewState equipment table and takes the first match
            ' for the equipment name in the title. The row must still be in the table saved by the
            ' last reload.
            s_verPopup(p_str_parametro:=e.CommandArgument, p_str_control:="alq/pop_renovardetalle.ascx", p_str_titulo:=f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "retomares") & " " & a_dtt_Equipos.Select("id_detallealquiler=" & CInt(e.CommandArgument))(0)("equipo").ToString)
        End If

        If e.CommandName = "verliquidacion" Then
            Dim t_dts_resultado As New DataSet
            ' The table name becomes the element name in the XML that the popup receives. The
            ' RowFilter stays on the ViewState table's DefaultView until another filter replaces
            ' it.
            a_dtt_detalleLiquidacion.TableName = "detalleliquidacion"
            a_dtt_detalleLiquidacion.DefaultView.RowFilter = "id_equipo=" & e.CommandArgument
            t_dts_resultado.Tables.Add(a_dtt_detalleLiquidacion.DefaultView.ToTable.Copy)
            ' The filtered copy is serialized to XML, and each currency group separator in it is
            ' turned into the number decimal separator before it is passed as the popup parameter.
            s_verPopup(p_str_parametro:=t_dts_resultado.GetXml.Replace(t_str_separadordecimalmon, t_str_separadordecimal), p_str_control:="alq/pop_detalleLiquidacion.ascx", p_str_titulo:=f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "detalleliquidacion"))
        End If
        If e.CommandName = "verreservas" Then
            s_verPopup(p_str_parametro:=e.CommandArgument & "|" & a_int_id_doc_alquiler, p_str_control:="alq/pop_reservasequipo.ascx", p_str_titulo:=f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "reservasequipo") & " " & New equ_equipo(CInt(e.CommandArgument)).a_str_equipo)
        End If
    End Sub

    ''' <summary>
    ''' Requeries the equipment lines of the document and fills the placeholder columns in memory:
    ''' liquidated value, formatted tariff, translated state and serial text. It then translates the
    ''' headers, binds the grid sorted by equipment name and styles each row's state link.
    ''' </summary>
    Private Sub s_consultarEquipos()

        ' The literal columns ('' tarifa, 0 valorliquidado, '' estadoalq) are placeholders filled
        ' in the loop below. numServicios counts distinct active work orders for the same
        ' equipment whose parent document is this rental.
        a_dtt_Equipos = t_obj_alquiler.f_dtt_consultaEquiposXalquiler(a_int_id_doc_alquiler, " detalleAlquiler  as equipo, " _
                   & " equ_equipo_equipo_serial as serial, cat_catalogo_codigoInventario as codigo, " _
                   & "fechadespacho_ff as FechaDespacho,id as id_detallealquiler,'' as tarifa, " _
                   & "ter_sucursal_sucursal as Sucursal,id_equipo,[equ_equipo_id_catalogo.equipo] as id_catalogo,0 as valorliquidado,detallealquiler_codigo as estado,(select equ.equ_estadoequipo_estadoequipo from view_equ_equipo equ " _
                   & " where  equ.id=view_equ_detallealquiler.id_equipo )" _
                   & " as estadoequipo,'' estadoalq,estadoalquiler,( select count (distinct ot.id )from [doc_documento.ot] ot inner join doc_documento doc on doc.id=ot.id where ot.active=1 and " _
                   & " ot.id_equipo=view_equ_detallealquiler.id_equipo and doc.[id_documento]=view_equ_detallealquiler.[id_documento.alquiler] " _
                   & " and doc.id>0) as numServicios")


        Call s_cargardetalleliquidacion()

        Dim t_enu_tipo As enu_periodoAlquiler
        Dim t_int_estado As Integer = 0
        Dim t_float_cantidadequipos As Single
        For Each t_drw_fila As DataRow In a_dtt_Equipos.Rows
            t_int_estado = 0
            ' Compute returns DBNull when the equipment has no liquidation rows. The next line
            ' turns that into 0, so 2 rows of 50 give 100 and no rows give 0.
            t_drw_fila("valorliquidado") = a_dtt_detalleLiquidacion.Compute("sum(valor)", "id_equipo=" & t_drw_fila("id_equipo"))
            If t_drw_fila("valorliquidado").ToString = DBNull.Value.ToString Then t_drw_fila("valorliquidado") = 0

            ' f_dbl_obtenerTarifa returns -1 when the line has no active tariff. Otherwise it
            ' returns the discounted price and sets the period type and the tariff count used for
            ' the label.
            t_drw_fila("tarifa") = f_dbl_obtenerTarifa(CInt(t_drw_fila("id_detallealquiler")), t_enu_tipo, t_int_estado)
            If t_drw_fila("tarifa") = -1 Then
                t_drw_fila("tarifa") = f_str_textoRecurso("res_etiquetas_alq", "sinconfiguracion")
            Else
                Dim t_str_tipoproductotext As String = f_str_textoDesdeArchivoRecurso("res_etiquetas_cat", t_enu_tipo.ToString)
                ' When more than one tariff exists, the text is prefixed with "(+1)". With 2
                ' tariffs and a price of 85, the cell reads "(+1)" + currency 85 + "(period
                ' caption)".
                If t_int_estado > 1 Then
                    t_drw_fila("tarifa") = "(+1)" & FormatCurrency(t_drw_fila("tarifa"), 2) & "(" & t_str_tipoproductotext & ")"
                Else
                    t_drw_fila("tarifa") = FormatCurrency(t_drw_fila("tarifa"), 2) & "(" & t_str_tipoproductotext & ")"
                End If


            End If
            t_drw_fila("estadoalq") = f_str_textoRecurso("res_etiquetas_alq", t_drw_fila("estado").ToString.ToLower)
            ' An empty serial means no equipment is assigned to the line yet. The "sinAsignar"
            ' text written here is what grv_resumenAlquiler_RowDataBound compares against to
            ' highlight the cell.
            If t_drw_fila("serial") = "" Then
                t_drw_fila("serial") = f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "sinAsignar")
            End If

        Next
        ' Headers written as "resourceFile,key" are replaced with the resource text. Headers
        ' without a comma are left as they are.
        For Each t_grc_columna As DataControlField In grv_resumenAlquiler.Columns
            If t_grc_columna.HeaderText.Contains(",") Then
                t_grc_columna.HeaderText = f_str_textoRecurso(t_grc_columna.HeaderText.Split(",")(0), t_grc_columna.HeaderText.Split(",")(1))
            End If
        Next

        t_float_cantidadequipos = a_dtt_Equipos.Rows.Count

        ' With no equipment, the label is not written and keeps whatever text it already had.
        If t_float_cantidadequipos > 0 Then
            lbl_mensajeTotalEquipos.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "mensajetotalequipos") & CStr(t_float_cantidadequipos)
        End If

        a_dtt_Equipos.DefaultView.Sort = "equipo asc"
        ' The grid binds to a sorted copy, so each GridViewRow's DataItemIndex matches the same
        ' index in DefaultView.ToTable() in the loop below. Every ToTable() call there builds a
        ' new table in the same sort order.
        grv_resumenAlquiler.DataSource = a_dtt_Equipos.DefaultView.ToTable
        grv_resumenAlquiler.DataBind()

        For Each t_gdr_fila As GridViewRow In grv_resumenAlquiler.Rows
            ' Rows with real equipment get the warning style when the line is "disponible" and the
            ' equipment is reserved on another rental or rented under another one. When the
            ' reserve-while-rented flag is on, a rented-elsewhere row also gets "*".
            If CInt(a_dtt_Equipos.DefaultView.ToTable().Rows(t_gdr_fila.DataItemIndex)("id_equipo")) > 0 Then
                If (a_dtt_Equipos.DefaultView.ToTable().Rows(t_gdr_fila.DataItemIndex)("estado") = enu_estadosAlquiler.disponible.ToString _
                    And t_obj_alquiler.f_dtt_equiposEnReservas(a_dtt_Equipos.DefaultView.ToTable().Rows(t_gdr_fila.DataItemIndex)("id_equipo"), a_int_id_doc_alquiler).Rows.Count > 0) _
                    Or (a_dtt_Equipos.DefaultView.ToTable().Rows(t_gdr_fila.DataItemIndex)("estado") = enu_estadosAlquiler.disponible.ToString _
                        And FabricaDespacho.f_obj_despacho.f_dtt_equipoAlquiladoOtroAlquiler(a_dtt_Equipos.DefaultView.ToTable().Rows(t_gdr_fila.DataItemIndex)("id_equipo"), a_int_id_doc_alquiler).Rows.Count > 0) Then
                    CType(t_gdr_fila.FindControl("hyp_estado"), LinkButton).CssClass = "lbl_mensaje"
                    If t_bol_reservaralquilado Then
                        If FabricaDespacho.f_obj_despacho.f_dtt_equipoAlquiladoOtroAlquiler(a_dtt_Equipos.DefaultView.ToTable().Rows(t_gdr_fila.DataItemIndex)("id_equipo"), a_int_id_doc_alquiler).Rows.Count > 0 Then
                            CType(t_gdr_fila.FindControl("hyp_estado"), LinkButton).Text += "*"
                        End If

                    End If

                End If
            Else
                ' Lines without equipment in the pending state turn their state link into a
                ' "renovar" command carrying the detail id. Other unassigned lines look like a
                ' plain label, and their click is cancelled on the client.
                If a_dtt_Equipos.DefaultView.ToTable().Rows(t_gdr_fila.DataItemIndex)("estadoalquiler") = enu_estadosAlquiler.pendiente Then
                    CType(t_gdr_fila.FindControl("hyp_estado"), LinkButton).CommandName = "renovar"
                    CType(t_gdr_fila.FindControl("hyp_estado"), LinkButton).CommandArgument = a_dtt_Equipos.DefaultView.ToTable().Rows(t_gdr_fila.DataItemIndex)("id_detallealquiler")
                    CType(t_gdr_fila.FindControl("hyp_estado"), LinkButton).Attributes("onclick") = ""
                Else
                    CType(t_gdr_fila.FindControl("hyp_estado"), LinkButton).CssClass = "lbl"
                    CType(t_gdr_fila.FindControl("hyp_estado"), LinkButton).Attributes("onclick") = "javascript:return false;"

                End If

            End If

        Next
        ' An empty list opens the equipment panel so the add controls are visible straight away.
        If a_dtt_Equipos.Rows.Count = 0 Then clp_equipo.Collapsed = False
    End Sub

    ''' <summary>
    ''' Works like s_consultarEquipos for the non-serialized parts. It sums liquidation per catalog
    ''' item, and permiteEditar is 1 only for lines whose estadoalquiler is below 2.
    ''' </summary>
    Private Sub s_consultarRepuestos()
        a_dtt_Repuestos = t_obj_alquiler.f_dtt_consultaRepuestosXalquiler(a_int_id_doc_alquiler, " cat_catalogo_catalogo as Repuesto, " _
             & " cat_catalogo_catalogo_codigo as catalogo, id_catalogo as id_catalogo, fechadespacho_ff as FechaDespacho,id as id_detallealquiler,'' as tarifa," _
             & " fechadevolucion_ff as FechaDevolucion,ter_sucursal_sucursal as sucursal," _
             & " cantidadSolicitada as cantidadsolicitada,cantidadalquilada,0 as valorliquidado,detallealquiler_codigo as estado,case when estadoalquiler<2 then 1 else 0 end permiteEditar")

        Call s_cargardetalleliquidacion()
        Dim t_enu_tipo As enu_periodoAlquiler
        Dim t_int_estado As Integer = 0

        For Each t_drw_fila As DataRow In a_dtt_Repuestos.Rows


            t_int_estado = 0
            ' Parts are matched to liquidation rows by id_catalogo, so two lines of the same
            ' catalog item each show the item's combined total.
            t_drw_fila("valorliquidado") = a_dtt_detalleLiquidacion.Compute("sum(valor)", "id_catalogo=" & t_drw_fila("id_catalogo"))
            If t_drw_fila("valorliquidado").ToString = DBNull.Value.ToString Then t_drw_fila("valorliquidado") = 0

            t_drw_fila("tarifa") = f_dbl_obtenerTarifa(CInt(t_drw_fila("id_detallealquiler")), t_enu_tipo, t_int_estado)
            If t_drw_fila("tarifa") = -1 Then
                t_drw_fila("tarifa") = f_str_textoRecurso("res_etiquetas_alq", "sinconfiguracion")
            Else
                If t_int_estado > 1 Then
                    ' Unlike the equipment grid, the period type here is shown as the enum name
                    ' and is not translated through a resource file.
                    t_drw_fila("tarifa") = "(+1)" & FormatCurrency(t_drw_fila("tarifa"), 2) & "(" & t_enu_tipo.ToString & ")"
                Else
                    t_drw_fila("tarifa") = FormatCurrency(t_drw_fila("tarifa"), 2) & "(" & t_enu_tipo.ToString & ")"
                End If

            End If

        Next
        For Each t_grc_columna As DataControlField In grv_repuestos.Columns
            If t_grc_columna.HeaderText.Contains(",") Then
                t_grc_columna.HeaderText = f_str_textoRecurso(t_grc_columna.HeaderText.Split(",")(0), t_grc_columna.HeaderText.Split(",")(1))
            End If
        Next
        a_dtt_Repuestos.DefaultView.Sort = "repuesto asc"
        grv_resumenAlquiler.DataSource = a_dtt_Repuestos.DefaultView.ToTable

        ' The grid binds the table itself, so its rows follow the table's DefaultView, which was
        ' just sorted by part name.
        grv_repuestos.DataSource = a_dtt_Repuestos
        grv_repuestos.DataBind()

        If a_dtt_Repuestos.Rows.Count = 0 Then clp_repuestos.Collapsed = False
        ' The header row exists only when the grid has rows. The header checkbox then runs
        ' habilitarTodos over the current row count.
        If a_dtt_Repuestos.DefaultView.ToTable.Rows.Count > 0 Then
            CType(grv_repuestos.HeaderRow.FindControl("chb_habilitar"), CheckBox).Attributes("onclick") = "habilitarTodos(this,'" & grv_repuestos.ClientID & "'," & grv_repuestos.Rows.Count & ")"
        End If
        If a_dtt_Repuestos.Rows.Count > 0 Then
            ' Without the "bloquear_cantidades" permission, the requested quantity boxes are
            ' disabled and styled as labels, so s_editarCantidadSOL saves the values already
            ' shown.
            If f_bol_permisoCantidades() = False Then
                For Each t_grd_dt As GridViewRow In grv_repuestos.Rows
                    With CType(t_grd_dt.FindControl("txt_cantidadSolicitada"), TextBox)
                        .Enabled = False
                        .CssClass = "lbl"
                    End With
                Next
            End If

        End If

    End Sub

    Private Sub s_cargardetalleliquidacion()
        a_dtt_detalleLiquidacion = t_obj_alquiler.f_dtt_obtenerValorLiquidado(a_int_id_doc_alquiler)

    End Sub

    ''' <summary>
    ''' Returns the tariff price of one detail line after discount, or -1 when the line has no
    ''' active tariffs. Through ByRef it returns the tariff count and, when tariffs exist, the
    ''' rental period type of the first tariff's catalog item. Tariffs are ordered by id_tipotarifa,
    ''' so the lowest type decides the price.
    ''' </summary>
    Private Function f_dbl_obtenerTarifa(p_int_detallealquier As Integer, ByRef p_enu_tipo As enu_periodoAlquiler, ByRef p_int_numTAR As Integer) As Double


        a_dtt_Tarifa = alq_tarifa.f_dttalq_tarifas(" active=1 and  [id_detallealquiler] in( " & p_int_detallealquier & ")", " id_tipotarifa asc ", , web.f_str_empresaActual)
        p_int_numTAR = 0
        If a_dtt_Tarifa.Rows.Count > 0 Then
            p_int_numTAR = a_dtt_Tarifa.Rows.Count
            p_enu_tipo = CType(New cat_catalogo_otro(CInt(a_dtt_Tarifa.Rows(0)("doc_itemdocumento_id_catalogo"))).a_int_periodoAlquiler, enu_periodoAlquiler)
            Dim t_dou_valor As Double
            t_dou_valor = CDbl(a_dtt_Tarifa.Rows(0)("doc_itemdocumento_valorunitarioplaneado"))
            ' Applies the percentage discount of the first tariff. With a planned unit value of
            ' 100 and porcdto 15, the result is 100 - 100 * 0.15 = 85.
            t_dou_valor = t_dou_valor - (CDbl(a_dtt_Tarifa.Rows(0)("doc_itemdocumento_valorunitarioplaneado")) * CDbl(a_dtt_Tarifa.Rows(0)("doc_itemdocumento_porcdto") / 100))
            Return t_dou_valor

        Else
            Return -1
        End If

    End Function

    ''' <summary>
    ''' The tariff popup raises aceptar with a command name. "consultar" refreshes both grids so new
    ''' prices show, and "cargarAdicional" refreshes only the additionals grid.
    ''' </summary>
    Protected Sub pop_tarifa_aceptar(sender As Object, e As EventArgs) Handles pop_tarifa.aceptar
        If DirectCast(e, CommandEventArgs).CommandName = "consultar" Then
            Call s_consultarEquipos()
            Call s_consultarRepuestos()
        End If

        If DirectCast(e, CommandEventArgs).CommandName = "cargarAdicional" Then
            Call s_cargaradicionales()
        End If
    End Sub

    Protected Sub pop_sucursal_aceptar(sender As Object, e As EventArgs) Handles pop_sucursal.aceptar
        If DirectCast(e, CommandEventArgs).CommandName = "consultar" Then
            Call s_consultarEquipos()
            Call s_consultarRepuestos()
        End If
    End Sub

    Protected Sub grv_resumenAlquiler_RowDataBound(ByVal sender As Object, ByVal e As GridViewRowEventArgs) Handles grv_resumenAlquiler.RowDataBound
        ' Called for every bound row, and each call reads the document and its flows. The Boolean
        ' result is stored as the text "True" or "False" and converted back by the If below. The
        ' call also saves the destination subtype in ViewState.
        Dim t_str_manejaFlujo As String = f_str_manejaFludoDocumento()
        If e.Row.RowType = DataControlRowType.DataRow Then
            Dim t_lbl_idequipo As Label
            t_lbl_idequipo = CType(e.Row.FindControl("lbl_id_equipo"), Label)
            Dim t_btn_tarifa As LinkButton = CType(e.Row.FindControl("lnk_tarifa"), LinkButton)
            Dim t_lbl_iddetalle As Label = CType(e.Row.FindControl("lbl_iddetalle"), Label)
            Dim t_img_eliminarr As ImageButton = CType(e.Row.FindControl("imb_eliminar"), ImageButton)
            Dim t_chk_ots_equipo As CheckBox = CType(e.Row.FindControl("chk_ots_equipo"), CheckBox)
            If t_str_manejaFlujo Then
                t_chk_ots_equipo.Visible = True
                ' The work order checkbox starts checked only when this equipment has no active
                ' work order on this rental with estadoTipoDocumento other than 11.
                Dim t_str_condicion As String = "active = 1 and id_equipo = '" & t_lbl_idequipo.Text & "' and doc_documento_ot_id_documento = '" & a_int_id_doc_alquiler & "' and doc_documento_ot_id_estadoTipoDocumento <> 11 "
                Dim t_dtt_documentosOT As DataTable = doc_documento_ot.f_dttdoc_documento_otes(t_str_condicion, , "id,id_equipo", web.f_str_empresaActual)
                If t_dtt_documentosOT.Rows.Count > 0 Then
                    t_chk_ots_equipo.Checked = False
                Else
                    t_chk_ots_equipo.Checked = True
                End If
            Else
                t_chk_ots_equipo.Visible = False
            End If


            t_img_eliminarr.Attributes("onclick") = "javascript:if(!confirm('" & f_str_textoDesdeArchivoRecurso("res_mensajes", "confirmarEliminacion") & "')){return false;};"
            ' The delete button keeps any hiding done by the markup and is shown only if the role
            ' can delete.
            t_img_eliminarr.Visible = t_img_eliminarr.Visible And t_bol_eliminar

            Dim t_int_decimalesmon As Integer = Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.CurrencyDecimalDigits

            Dim t_lbl_serial As Label = CType(e.Row.FindControl("lbl_identificacion"), Label)
            If CType(e.Row.DataItem, DataRowView).Row("serial").ToString = f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "sinAsignar") Then
                t_lbl_serial.CssClass = "lbl_mensaje"
            End If
            Dim t_lbl_iddetall As Label
            t_lbl_iddetall = CType(e.Row.FindControl("lbl_iddetalle"), Label)
            Dim t_btn_eliminar As ImageButton = CType(e.Row.FindControl("btn_editarEquipos"), ImageButton)

            ' The edit button opens the detail line in a new window, passing the detail id and the
            ' branch chosen in bus_sucursal. The trailing return false stops the postback.
            t_btn_eliminar.Attributes("onclick") = "popup_ventanaNuevo('equ_detallealquiler','' ,'' ,'' ,'&id=" & t_lbl_iddetall.Text & "&bdga=" & bus_sucursal.ValorSeleccionado & "');return false;"

        End If


    End Sub

    ''' <summary>
    ''' CommandArgument is the catalog id for "verliquidacion" and the detail id for
    ''' "eliminarConfiguracion". The other commands pass it on to their popups unchanged.
    ''' </summary>
    Protected Sub grv_repuestos_RowCommand(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewCommandEventArgs) Handles grv_repuestos.RowCommand
        If e.CommandName = "vermovimientosrepu" Then
            s_verPopup(p_str_parametro:=e.CommandArgument & "|" & a_int_id_doc_alquiler, p_str_control:="alq/pop_movimiento.ascx", p_str_titulo:=f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "movimientorepuesto"))
        End If

        If e.CommandName = "agregartarifas" Then
            s_verPopup(p_str_parametro:=e.CommandArgument, p_str_control:="alq/pop_tarifa.ascx", p_str_titulo:=f_str_textoDesdeArchivoRecurso("res_metadata", "alq_tarifa_tarifa"))
        End If

        If e.CommandName = "eliminarConfiguracion" Then
            s_eliminarConfiguracion(CInt(e.CommandArgument))
            s_consultarRepuestos()
        End If

        If e.CommandName = "verliquidacion" Then
            Dim t_dts_resultado As New DataSet
            a_dtt_detalleLiquidacion.TableName = "detalleliquidacion"
            a_dtt_detalleLiquidacion.DefaultView.RowFilter = "id_catalogo=" & e.CommandArgument
            t_dts_resultado.Tables.Add(a_dtt_detalleLiquidacion.DefaultView.ToTable.Copy)
            s_verPopup(p_str_parametro:=t_dts_resultado.GetXml.Replace(t_str_separadordecimalmon, t_str_separadordecimal), p_str_control:="alq/pop_detalleLiquidacion.ascx", p_str_titulo:=f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "detalleliquidacion"))
        End If

    End Sub


    ''' <summary>
    ''' Reserves each equipment id in the comma list of the search control, using the chosen branch
    ''' and dates. The service answers with text containing "correcto" on success, or
    ''' "incorrecto|message". Processing stops at the first failure. With "1,2,3" where 2 fails, 1
    ''' stays reserved, the message for 2 is shown and 3 is not tried.
    ''' </summary>
    Protected Sub btn_aceptarEquipos_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_aceptarEquipos.Click
        lbl_mensajeEquipo.Text = ""
        If bus_equipo.ValorSeleccionado IsNot Nothing Then
            Dim t_str_equipos As String() = bus_equipo.ValorSeleccionado.Split(",")
            For Each t_str_equipo In t_str_equipos
                If t_str_equipo <> "" Then
                    ' A branch must be selected, numeric and above 0. The error is built in the
                    ' same "state|message" form, so the split below can extract the message.
                    If f_bol_esnumero(drp_sucursal.SelectedValue) AndAlso CInt(drp_sucursal.SelectedValue) > 0 Then
                        lbl_mensajeEquipo.Text = t_obj_alquiler.f_str_reservarEquipo(a_int_id_doc_alquiler, CInt(t_str_equipo), CInt(drp_sucursal.SelectedValue), fechadespachoE.FechaSeleccionada, fechadevolucionE.FechaSeleccionada, web.f_int_usuarioActual, web.f_str_empresaActual)
                    Else
                        lbl_mensajeEquipo.Text = respuesta.incorrecto.ToString & "|" & f_str_textoDesdeArchivoRecurso("res_mensajes", "nosucursalseleccionado")
                    End If

                    If lbl_mensajeEquipo.Text.Contains(respuesta.correcto.ToString) Then
                        lbl_mensajeEquipo.Text = ""
                    Else
                        lbl_mensajeEquipo.Text = lbl_mensajeEquipo.Text.Split(CChar("|"))(1)
                        Exit For

                    End If

                End If
            Next


        End If
        ' The search is cleared only when every selected item succeeded. After a failure the
        ' selection stays for another try, and the grid is reloaded either way.
        lbl_mensajeEquipo.Visible = lbl_mensajeEquipo.Text <> ""
        If lbl_mensajeEquipo.Text = "" Then
            bus_equipo.s_limpiar()
            bus_equipo.s_enlazar()

        End If
        Call s_consultarEquipos()
    End Sub

    Protected Sub btn_aceptarRepuesto_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_aceptarRepuesto.Click
        lbl_mensajeRes.Text = ""
        If bus_repuesto.ValorSeleccionado IsNot Nothing Then
            ' Empty entries are dropped here. An empty quantity box reserves quantity 0.
            Dim t_str_repuestos As String() = bus_repuesto.ValorSeleccionado.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
            For Each t_str_repuesto In t_str_repuestos
                If f_bol_esnumero(drp_sucursalRepuesto.SelectedValue) AndAlso CInt(drp_sucursalRepuesto.SelectedValue) > 0 Then
                    lbl_mensajeRes.Text = t_obj_alquiler.f_str_reservarRepuestos(a_int_id_doc_alquiler, CInt(t_str_repuesto), fechadespachoR.FechaSeleccionada, fechadevolucionR.FechaSeleccionada, CInt(drp_sucursalRepuesto.SelectedValue), IIf(txt_cantidad.Text = "", 0, txt_cantidad.Text), web.f_int_usuarioActual, web.f_str_empresaActual)

                    If lbl_mensajeRes.Text.Contains(respuesta.correcto.ToString) Then
                    Else
                        Exit For

                    End If

                Else
                    lbl_mensajeRes.Text = respuesta.incorrecto.ToString & "|" & f_str_textoDesdeArchivoRecurso("res_mensajes", "nosucursalseleccionado")
                    Exit For
                End If
            Next
            If lbl_mensajeRes.Text.Contains(respuesta.correcto.ToString) Then
                lbl_mensajeRes.Text = ""
                If lbl_mensajeRes.Text = "" Then
                    bus_repuesto.s_limpiar()
                    bus_repuesto.s_enlazar()

                End If
            Else
                ' A failure message is reduced to the text after "|". Other text, when present, is
                ' shown as it is.
                If lbl_mensajeRes.Text.Contains("|") Then lbl_mensajeRes.Text = lbl_mensajeRes.Text.Split(CChar("|"))(1)
            End If

        End If

        lbl_mensajeRes.Visible = lbl_mensajeRes.Text <> ""

        Call s_consultarRepuestos()
    End Sub

    ''' <summary>
    ''' Renders the summary table from f_tbl_Informacion as HTML into the information control for
    ''' the rental document.
    ''' </summary>
    Public Sub s_llenarInformacion()

        inf_alquiler.a_str_tabla = "doc_documento"
        inf_alquiler.a_int_id = a_int_id_doc_alquiler
        inf_alquiler.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion)

    End Sub

    ''' <summary>
    ''' Destination document subtype of the "genOT" flow, written by f_str_manejaFludoDocumento
    ''' while the equipment grid binds, and read later by s_clickCrearOt on the create work order
    ''' postback.
    ''' </summary>
    Private Property a_int_subtipoDestino As Integer
        Get
            Return CType(ViewState("a_int_subtipoDestino"), Integer)
        End Get
        Set(value As Integer)
            ViewState("a_int_subtipoDestino") = value
        End Set
    End Property

    ''' <summary>
    ''' Looks up one active "genOT" flow starting from the document's current subtype and state.
    ''' When none exists, the stored destination subtype becomes 0 and the result is "False".
    ''' </summary>
    Function f_str_manejaFludoDocumento() As String
        Dim t_str_resultado As String = ""
        Dim t_obj_documento As doc_documento
        t_obj_documento = New doc_documento_alquiler(a_int_id_doc_alquiler, web.f_int_usuarioActual)
        Dim t_str_condicion As String = "active = 1 and id_subtipoDocumento_origen=" & t_obj_documento.a_int_id_subtipoDocumento & " and id_estadoTipoDocumento_origen = " & t_obj_documento.a_int_id_estadoTipoDocumento & " and flujoDocumento_codigo = 'genOT' "
        Dim t_dtt_Docflujos As DataTable
        t_dtt_Docflujos = doc_flujoDocumento.f_dttdoc_flujoDocumentos(t_str_condicion, , "top 1 *", web.f_str_empresaActual("doc_flujoDocumento"))
        Dim t_int_subdestino As Integer
        For Each t_drw As DataRow In t_dtt_Docflujos.Rows
            t_int_subdestino = CInt(t_drw.Item("id_subtipoDocumento_destino"))
        Next

        a_int_subtipoDestino = t_int_subdestino


        If t_dtt_Docflujos.Rows.Count > 0 Then
            t_str_resultado = True
        Else
            t_str_resultado = False
            Return t_str_resultado
        End If
        Return t_str_resultado
    End Function
    ''' <summary>
    ''' Builds a one-cell table with the document link (prefix-number), the rental name and the
    ''' latest dispatch date. When the document id is not positive, the cell is left empty.
    ''' </summary>
    Function f_tbl_Informacion() As Table
        Dim t_tbl_info As New Table
        Dim t_tr_fila As New TableRow
        Dim t_tc_celda As New TableCell
        Dim t_hyp_link As HyperLink
        Dim t_lbl_dato As Label
        Dim t_lbl_etiqueta As Label

        Dim t_obj_documento = New doc_documento_alquiler(a_int_id_doc_alquiler, web.f_int_usuarioActual)

        Dim t_dtt_subtipoDOcumento As DataTable = doc_subtipoDocumento.f_dttdoc_subtipoDocumentos("id_tipoDocumento=" & enu_tipoDocumento.alquiler, , "top 1 prefijo", web.f_str_empresaActual("doc_subtipoDocumento"))

        If t_obj_documento.a_int_id > 0 Then
            t_tc_celda.Controls.Add(New LiteralControl("<br/>"))

            t_hyp_link = New HyperLink
            t_hyp_link.CssClass = "lbl_textoInformacion"
            t_hyp_link.Text = t_obj_documento.a_str_prefijo & "-" & t_obj_documento.a_int_documento_numero
            t_hyp_link.NavigateUrl = web.f_str_sitioWeb() & "/forms/doc/doc_documento_alquiler.aspx?id=" & t_obj_documento.a_int_id
            t_tc_celda.Controls.Add(t_hyp_link)

            t_tc_celda.Controls.Add(New LiteralControl("<br/>"))
            t_lbl_dato = New Label
            t_lbl_etiqueta = New Label
            t_lbl_dato.CssClass = "lbl_textoInformacion"
            t_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
            t_lbl_etiqueta.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_alquiler_alquiler") & ": "
            t_lbl_dato.Text = t_obj_documento.a_str_documento
            t_tc_celda.Controls.Add(t_lbl_etiqueta)
            t_tc_celda.Controls.Add(New LiteralControl("<br/>"))
            t_tc_celda.Controls.Add(t_lbl_dato)


            t_tc_celda.Controls.Add(New LiteralControl("<br/>"))
            t_lbl_dato = New Label
            t_lbl_etiqueta = New Label
            t_lbl_dato.CssClass = "lbl_textoInformacion"
            t_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
            t_lbl_etiqueta.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "equ_detallealquiler_fechadespacho_ff") & ": "
            t_lbl_dato.Text = f_str_fechaInicioAlquiler()
            t_tc_celda.Controls.Add(t_lbl_etiqueta)
            t_tc_celda.Controls.Add(New LiteralControl("<br/>"))
            t_tc_celda.Controls.Add(t_lbl_dato)

        End If

        t_tr_fila.Controls.Add(t_tc_celda)
        t_tbl_info.Controls.Add(t_tr_fila)

        Return t_tbl_info
    End Function
    ''' <summary>
    ''' Active detail lines are sorted by dispatch date descending, so the first row gives the
    ''' latest dispatch date. With no lines, the "noFechaAlquiler" message is shown instead.
    ''' </summary>
    Private Function f_str_fechaInicioAlquiler() As String
        Dim t_dtt_detalleAlquiler As DataTable
        t_dtt_detalleAlquiler = equ_detalleAlquiler.f_dttequ_detalleAlquileres("active=1 and [id_documento.alquiler]=" & a_int_id_doc_alquiler, "fechadespacho_ff DESC", "id,fechadespacho_ff", web.f_str_empresaActual("doc_documento"))

        If t_dtt_detalleAlquiler.Rows.Count > 0 Then
            Return t_dtt_detalleAlquiler.Rows(0).Item("fechadespacho_ff")
        Else
            Return f_str_textoDesdeArchivoRecurso("res_mensajes", "noFechaAlquiler")
        End If

    End Function

    ''' <summary>
    ''' Adds each selected catalog item as an additional with one shared quantity. An empty or
    ''' non-numeric quantity is sent as 0. Each call's result text is ignored, and the grid is
    ''' reloaded afterwards.
    ''' </summary>
    Protected Sub btn_aceptarAdicional_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_aceptarAdicional.Click
        Call s_permisoeliminar()
        Dim t_dbl_cantidad As Double = 0
        If txt_cantidadAdicional.Text <> "" AndAlso f_bol_esnumero(txt_cantidadAdicional.Text) Then
            t_dbl_cantidad = CDbl(txt_cantidadAdicional.Text)
        End If
        If bus_catalogo.ValorSeleccionado IsNot Nothing Then
            Dim t_str_catalogos As String() = bus_catalogo.ValorSeleccionado.Split(",")
            For Each t_str_catalogo In t_str_catalogos
                If t_str_catalogo <> "" Then
                    Call t_obj_alquiler.f_str_agregarAdicional(a_int_id_doc_alquiler, CInt(t_str_catalogo), t_dbl_cantidad, web.f_int_usuarioActual, web.f_str_empresaActual)
                End If

            Next
        End If
        Call s_cargaradicionales()
    End Sub

    Private Sub s_cargaradicionales()
        Dim t_dtt_adicionales As DataTable
        ' fechaliq comes from a database function that takes the document id and each row's
        ' catalog id.
        t_dtt_adicionales = t_obj_alquiler.f_dtt_consultarAdicionales(a_int_id_doc_alquiler, "id,itemdocumento,cat_catalogo_codigoinventario as codigoinventario,cantidadplaneado,valorunitarioplaneado,cantidadejecutado,[dbo].f_dat_fechainicioFacturado(" & a_int_id_doc_alquiler & ",id_catalogo) as fechaliq")
        For Each t_grc_columna As DataControlField In grd_adicional.Columns
            If t_grc_columna.HeaderText.Contains(",") Then
                t_grc_columna.HeaderText = f_str_textoRecurso(t_grc_columna.HeaderText.Split(",")(0), t_grc_columna.HeaderText.Split(",")(1))
            End If
        Next
        t_dtt_adicionales.DefaultView.Sort = "itemdocumento asc"
        grd_adicional.DataSource = t_dtt_adicionales.DefaultView.ToTable
        grd_adicional.DataBind()

    End Sub
    Private Sub s_eliminarConfiguracion(ByVal p_int_detalle As Integer)
        t_obj_alquiler.f_str_eliminarDetalle(p_int_detalle, web.f_int_usuarioActual)

    End Sub

    ''' <summary>
    ''' CommandArgument is the additional's item id, used both for deleting and as the edit popup
    ''' parameter.
    ''' </summary>
    Protected Sub grd_adicional_RowCommand(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewCommandEventArgs) Handles grd_adicional.RowCommand
        If e.CommandName = "eliminarConfiguracion" Then
            t_obj_alquiler.f_str_eliminarAdicional(CInt(e.CommandArgument), web.f_int_usuarioActual)
            Call s_cargaradicionales()

        End If
        If e.CommandName = "editarAdicional" Then
            s_verPopup(p_str_parametro:=e.CommandArgument, p_str_control:="alq/pop_adicional.ascx", p_str_titulo:=f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "edicionAdicional"))
        End If
    End Sub

    ''' <summary>
    ''' The selection checkbox follows the delete button's visibility. Rows in the "cerrado" state
    ''' get the information style in the element and identification boxes. Clicking the rented
    ''' quantity shows the stock bubble built by fp_str_existenciasJavascript.
    ''' </summary>
    Protected Sub grv_repuestos_RowDataBound(ByVal sender As Object, ByVal e As GridViewRowEventArgs) Handles grv_repuestos.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then
            Dim t_chk_habilitar As CheckBox
            t_chk_habilitar = CType(e.Row.FindControl("chb_habilitar"), CheckBox)

            Dim t_imb_eliminar As ImageButton = CType(e.Row.FindControl("imb_eliminar"), ImageButton)
            t_imb_eliminar.Attributes("onclick") = "javascript:if(!confirm('" & f_str_textoDesdeArchivoRecurso("res_mensajes", "confirmarEliminacion") & "')){return false;};"
            t_imb_eliminar.Visible = t_imb_eliminar.Visible And t_bol_eliminar
            t_chk_habilitar.Visible = t_imb_eliminar.Visible And t_bol_eliminar

            CType(e.Row.FindControl("txt_elemento"), TextBox).CssClass = IIf(CType(e.Row.DataItem, DataRowView)("estado") = enu_estadosAlquiler.cerrado.ToString, "lbl_textoInformacion", "lbl")
            CType(e.Row.FindControl("txt_identificacion"), TextBox).CssClass = IIf(CType(e.Row.DataItem, DataRowView)("estado") = enu_estadosAlquiler.cerrado.ToString, "lbl_textoInformacion", "lbl")

            Dim t_lbl_existencia As Label = CType(e.Row.FindControl("lbl_cantidadalq"), Label)
            t_lbl_existencia.Attributes("onblur") = "javascript:ocultar_bocadillo();"
            t_lbl_existencia.Attributes("onclick") = fp_str_existenciasJavascript(CInt(CType(e.Row.DataItem, DataRowView)("id_catalogo")))

        End If
    End Sub

    Protected Sub grd_adicional_RowDataBound(ByVal sender As Object, ByVal e As GridViewRowEventArgs) Handles grd_adicional.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then
            Dim t_img_eliminar As ImageButton = CType(e.Row.FindControl("imb_eliminar"), ImageButton)
            t_img_eliminar.Attributes("onclick") = "javascript:if(!confirm('" & f_str_textoDesdeArchivoRecurso("res_mensajes", "confirmarEliminacion") & "')){return false;};"
            ' This assignment replaces any visibility set in markup. The check below can still
            ' hide the button.
            t_img_eliminar.Visible = t_bol_eliminar
            Dim t_lnk_tarifa As LinkButton = CType(e.Row.FindControl("lnk_tarifa"), LinkButton)
            Dim t_doc_itemDocumento = New doc_itemDocumento(CInt(t_lnk_tarifa.CommandArgument))
            ' An additional that already has liquidation detail between 1/1/1900 and now cannot be
            ' deleted, so its button is hidden.
            If doc_documento_alquiler.f_dtt_detalleLiquidacionAdicionales(a_int_id_doc_alquiler, t_doc_itemDocumento.a_int_id_catalogo, #1/1/1900#, Now).Rows.Count > 0 Then
                t_img_eliminar.Visible = False
            End If

        End If

    End Sub

    ''' <summary>
    ''' Writes every row's requested quantity back to its detail line, changed or not, then reloads
    ''' the grid. A non-numeric entry makes CInt throw, and the rows before it are already saved.
    ''' </summary>
    Private Sub s_editarCantidadSOL()
        For Each t_grd_dt As GridViewRow In grv_repuestos.Rows

            Dim t_int_id_detalle As Integer = CInt(CType(t_grd_dt.FindControl("lbl_iddetalle"), Label).Text)
            Dim t_obj_detalle As New equ_detalleAlquiler(t_int_id_detalle, web.f_int_usuarioActual)
            t_obj_detalle.a_int_cantidadSolicitada = CInt(CType(t_grd_dt.FindControl("txt_cantidadSolicitada"), TextBox).Text)
            t_obj_detalle.f_strActualizar()

        Next

        Call s_consultarRepuestos()

    End Sub
    Protected Sub bti_actualizarRepuesto_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_actualizarRepuesto.Click
        Call s_editarCantidadSOL()
    End Sub
    ''' <summary>
    ''' Both filters start with "1=1" so each optional condition can be added with " and ". The
    ''' branch and warehouse selections pass through f_str_listaEnteros, so only integers reach the
    ''' SQL text. The "cotizado" checks limit results to elements of tariff catalogs quoted on this
    ''' document.
    ''' </summary>
    Protected Sub s_filtroseleccionado(sender As Object, e As EventArgs)
        Dim t_str_filtro As String = "1=1"

        If bus_sucursal.ValorSeleccionado > 0 Then
            Dim t_str_sucursales As String = f_str_listaEnteros(CStr(bus_sucursal.ValorSeleccionado))
            If t_str_sucursales <> "" Then
                t_str_filtro &= " and  id_sucursal in (" & t_str_sucursales & ")"
            End If
        End If
        If chk_modelocotizado.Checked = True Then
            t_str_filtro &= " and  [id_catalogo.equipo] in (select id_catalogo_elemento from cat_tarifacatalogo where active=1 and id_catalogo_tarifa in (select id_catalogo from doc_itemdocumento where active=1 and id_documento=" & a_int_id_doc_alquiler & " ) )"
        End If

        bus_equipo.a_str_filtros = t_str_filtro
        bus_equipo.s_enlazar()

        Dim t_str_filtroRepuesto As String = "1=1"
        ' With a warehouse chosen, parts are limited to catalog items with positive stock in that
        ' warehouse.
        If bus_bodega.ValorSeleccionado <> 0 Then
            Dim t_str_bodegas As String = f_str_listaEnteros(CStr(bus_bodega.ValorSeleccionado))
            If t_str_bodegas <> "" Then
                t_str_filtroRepuesto &= "  and id in (select id_catalogo from cat_catalogo_bodega where active=1 and existencia>0 and id_bodega in(" & t_str_bodegas & ")) "
            End If
        End If
        If chk_respuestocotizado.Checked Then
            t_str_filtroRepuesto &= "  and id  in (select id_catalogo_elemento from cat_tarifacatalogo where active=1 and id_catalogo_tarifa in (select id_catalogo from doc_itemdocumento where active=1 and id_documento=" & a_int_id_doc_alquiler & " ) )"
        End If

        bus_repuesto.a_str_filtros = t_str_filtroRepuesto
        bus_repuesto.s_enlazar()
        Call s_consultarEquipos()

    End Sub

    ''' <summary>
    ''' Keeps only the comma-separated parts that parse as integers and rejoins them in invariant
    ''' format. "3, x,5" becomes "3,5", and Nothing or no valid part gives "".
    ''' </summary>
    Private Function f_str_listaEnteros(ByVal p_str_valor As String) As String
        Dim t_lst_valores As New System.Collections.Generic.List(Of String)
        If p_str_valor Is Nothing Then Return ""
        For Each t_str_parte As String In p_str_valor.Split(","c)
            Dim t_int_valor As Integer
            If Integer.TryParse(t_str_parte.Trim(), t_int_valor) Then
                t_lst_valores.Add(t_int_valor.ToString(Globalization.CultureInfo.InvariantCulture))
            End If
        Next
        Return String.Join(",", t_lst_valores)
    End Function

    ''' <summary>
    ''' The role's "eliminar" right on "configuracion" controls every delete button the grids
    ''' create.
    ''' </summary>
    Private Sub s_permisoeliminar()
        Dim t_seg = New Seguridad
        t_seg.s_setPermisos(web.f_str_rolActual())
        t_bol_eliminar = t_seg.f_bln_tienePermiso("configuracion", "eliminar")
    End Sub
    ''' <summary>
    ''' Builds the JavaScript call for the stock bubble with one row per warehouse of the catalog
    ''' item. The warehouse name is HTML-encoded and then JavaScript-string-encoded because the
    ''' whole table sits inside a single-quoted script argument. Numeric cells are inserted as they
    ''' are.
    ''' </summary>
    Private Function fp_str_existenciasJavascript(p_int_catalogo As Integer) As String
        Dim t_str_html As String = ""
        Dim t_dtt_catalogo_bodegas As DataTable = cat_catalogo_bodega.f_dttcat_catalogo_bodegas("id_catalogo in(" & p_int_catalogo & ")", "1", "id_catalogo,id_bodega,gen_bodega_bodega as bodega, existencia, disponible, reservado, enOrdenes")
        t_str_html = "<table>"
        t_str_html = t_str_html & "<tr class=gri_titulo>" _
            & "<td>" & f_str_textoDesdeArchivoRecurso("res_campoGrilla", "cat_catalogo_bodega_id_bodega") & "</td>" _
            & "<td>" & f_str_textoDesdeArchivoRecurso("res_campoGrilla", "cat_catalogo_bodega_existencia") & "</td>" _
            & "<td>" & f_str_textoDesdeArchivoRecurso("res_campoGrilla", "cat_catalogo_bodega_disponible") & "</td>" _
            & "<td>" & f_str_textoDesdeArchivoRecurso("res_campoGrilla", "cat_catalogo_bodega_reservado") & "</td>" _
            & "<td>" & f_str_textoDesdeArchivoRecurso("res_campoGrilla", "cat_catalogo_bodega_enordenes") & "</td>"
        t_str_html = t_str_html & "</tr>"

        For Each t_drw_dt As DataRow In t_dtt_catalogo_bodegas.Rows
            t_str_html = t_str_html & "<tr class=gri_item>"
            t_str_html = t_str_html & "<td>" & System.Web.HttpUtility.JavaScriptStringEncode(System.Web.HttpUtility.HtmlEncode(t_drw_dt("bodega").ToString)) & "</td>" _
                & "<td>" & t_drw_dt("existencia") & "</td>" _
                & "<td>" & t_drw_dt("disponible") & "</td>" _
                & "<td>" & t_drw_dt("reservado") & "</td>" _
                & "<td>" & t_drw_dt("enOrdenes") & "</td>"
            t_str_html = t_str_html & "</tr>"
        Next

        t_str_html = t_str_html & "</table>"
        t_str_html = "javascript:s_mostrarBocadillo(event,'<div align=right><a href=# onclick=" & Chr(34) & "ocultar_bocadillo(); return false;" & Chr(34) & "><FONT COLOR=red><b>" & f_str_textoDesdeArchivoRecurso("res_botones", "cerrarBocadillo") & "</b></font></a></div><br><br><b>" & f_str_textoDesdeArchivoRecurso("res_campoGrilla", "cat_catalogo_bodega_existencia") & "</b></br> " & t_str_html & "');"

        Return t_str_html
    End Function

    ''' <summary>
    ''' Nothing happens when no part row is checked. Otherwise the branch popup receives
    ''' "documentId|detailIds" to edit the checked lines together.
    ''' </summary>
    Protected Sub bti_aplicarvariositems_Click(sender As Object, e As ImageClickEventArgs) Handles bti_aplicarvariositems.Click
        Dim t_str_ids As String = f_str_obtenerids_seleccionados()
        If t_str_ids = "" Then
            Exit Sub
        End If

        s_verPopup(p_str_parametro:=a_int_id_doc_alquiler & "|" & t_str_ids, p_str_control:="alq/pop_sucursal.ascx", p_str_titulo:="Editar elementos seleccionados")

    End Sub
    ''' <summary>
    ''' Collects the detail ids of checked part rows. Each id is prefixed with a comma and the first
    ''' comma is removed, so rows 10 and 12 give "10,12" and no checked rows give "".
    ''' </summary>
    Private Function f_str_obtenerids_seleccionados() As String
        Dim t_str_resultado As String = ""
        Dim t_chk_habilitar As CheckBox
        Dim t_int_id_detalle As Label
        For Each t_grd_dt As GridViewRow In grv_repuestos.Rows
            t_chk_habilitar = CType(t_grd_dt.FindControl("chb_habilitar"), CheckBox)
            If t_chk_habilitar.Checked = True Then
                t_int_id_detalle = CType(t_grd_dt.FindControl("lbl_iddetalle"), Label)
                t_str_resultado &= "," & t_int_id_detalle.Text
            End If
        Next
        If t_str_resultado <> "" Then t_str_resultado = t_str_resultado.Substring(1)

        Return t_str_resultado
    End Function
    Private Function f_bol_permisoCantidades() As Boolean

        Dim t_seg = New Seguridad
        t_seg.s_setPermisos(web.f_str_rolActual())
        Return t_seg.f_bln_tienePermiso("configuracion", "bloquear_cantidades")

    End Function
    ''' <summary>
    ''' Finds the active branch with this exact name, doubling single quotes for the SQL text. When
    ''' several match, the last row read wins, and with no match the result is 0.
    ''' </summary>
    Private Function f_str_obtenerIdSucursal(ByVal p_str_sucursal As String) As Integer
        Dim t_dtt_sucursales As DataTable = ter_sucursal.f_dttter_sucursales("active = 1 and sucursal = '" & p_str_sucursal.Replace("'", "''") & "' ", , "id,sucursal", web.f_str_empresaActual)
        Dim t_int_idSucursal As Integer

        For Each t_emp_fila As DataRow In t_dtt_sucursales.Rows
            t_int_idSucursal = CInt(t_emp_fila("id"))
        Next

        Return t_int_idSucursal

    End Function
    ''' <summary>
    ''' Builds the work order parameter from checked equipment rows. It starts at "-1" and adds
    ''' ",equipmentId-branchId" per row. With equipment 45 and 46 in branch 3, it gives
    ''' "-1,45-3,46-3" and a count of 2. The value read from lbl_id_equipo is the equipment id.
    ''' </summary>
    Protected Sub s_clickCrearOt(sender As Object, e As EventArgs)
        Dim t_str_ids As String = "-1"
        Dim t_str_idalq As String = a_int_id_doc_alquiler
        Dim t_lbl_iddetalle As Label
        Dim t_lbl_sucursal As Label
        Dim t_lbl_idSucursal As Integer
        Dim t_int_cantidadEnServicio As Integer = 0
        For Each t_grd_dt As GridViewRow In grv_resumenAlquiler.Rows
            If CType(t_grd_dt.FindControl("chk_ots_equipo"), CheckBox).Checked = True Then
                t_int_cantidadEnServicio += 1
                t_lbl_sucursal = CType(t_grd_dt.FindControl("lbl_sucursal"), Label)
                t_lbl_idSucursal = f_str_obtenerIdSucursal(t_lbl_sucursal.Text)
                t_lbl_iddetalle = CType(t_grd_dt.FindControl("lbl_id_equipo"), Label)
                t_str_ids &= "," & t_lbl_iddetalle.Text & "-" & t_lbl_idSucursal
            End If
        Next
        If t_str_ids <> "-1" Then
            s_abrirPop(t_str_ids, t_str_idalq, CStr(t_int_cantidadEnServicio), CStr(a_int_subtipoDestino))
        Else
            s_abrirPop(t_str_ids, t_str_idalq, CStr(t_int_cantidadEnServicio), CStr(a_int_subtipoDestino))
        End If
    End Sub
    ''' <summary>
    ''' Opens the work order fields control with the parameter
    ''' "ids|rentalId#count%destinationSubtype". For the example above with rental 120 and subtype
    ''' 7, that is "-1,45-3,46-3|120#2%7".
    ''' </summary>
    Private Sub s_abrirPop(ByVal p_str_id As String, ByVal p_str_idalq As String, p_str_cantidad As String, p_str_subDestino As String)
        Dim t_pag As FormularioASPX = DirectCast(Page, FormularioASPX)
        t_pag.popup.a_str_titulo = f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "datosOT")
        t_pag.popup.a_str_control = "alq/pop_crearCamposOt.ascx"
        t_pag.popup.a_str_parametro = p_str_id & "|" & p_str_idalq & "#" & p_str_cantidad & "%" & p_str_subDestino
        t_pag.popup.a_bol_mostrarSAMM = True
        t_pag.popup.a_bol_visible = True
        t_pag.Visible = True
        t_pag = Nothing

    End Sub

End Class
End Namespace
