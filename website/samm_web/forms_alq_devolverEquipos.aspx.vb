' Runs a page for returning rented items from the rental document whose id arrives in the alq
' query string. It has two tabs: serialized equipment in view 0 and non-serialized catalog items
' in view 1. Each tab binds a GridView from equ_detalleAlquiler. The user ticks rows and fills in
' dates, branches, warehouses, hour meter readings and quantities, and each accept button turns
' the ticked rows into a DataTable that is validated and then handed to samm_logica routines. The
' rental id lives in ViewState, so the query string is read only on the first load, while the tab
' links are rebuilt on every request. Serialized returns are either executed or reserved, and
' non-serialized returns create one inventory entry document that can be closed straight away.
Imports System.Web.UI.WebControls
Imports System.Configuration
Imports capadatos
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_controles

Namespace samm_web
Partial Class forms_alq_devolverEquipos
    Inherits FormularioASPX

#Region "PROPIEDADES"

#Region "VIEWSTATE"
    ''' <summary>
    ''' Id of the rental document being returned, taken from the alq query string on the first load.
    ''' It is kept in ViewState so postbacks reuse it. While unset, the stored Nothing converts to
    ''' 0.
    ''' </summary>
    Private Property a_int_id_doc_alquiler() As Integer
        Get
            Return ViewState("a_int_id_doc_alquiler")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_id_doc_alquiler") = value
        End Set
    End Property
    ''' <summary>
    ''' Branch id kept in ViewState across postbacks. s_cargarEquipos fills it from the first row of
    ''' the serialized detail query.
    ''' </summary>
    Private Property a_int_idSucursalDevolucion() As Integer
        Get
            Return ViewState("a_int_idSucursalDevolucion")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idSucursalDevolucion") = value
        End Set
    End Property

#End Region

#End Region

#Region "METODOS"

    ''' <summary>
    ''' The general parameter is read on every request but applied only on the first load, after
    ''' s_cargarEquipos. That order matters because s_cargarEquipos unchecks chb_ejecutarAlquiler,
    ''' and the parameter must win over that reset.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        'ACTIVAR EJECUCION
        Dim str_activarDev As String = samm_logica.Aplicacion.f_str_parametroGeneral(enu_config.alq_ejecutardevolucion.ToString, "alq", f_str_empresaActual())

        ' The title is looked up each request from the resource file named after this page.
        lbl_tituloPagina.Text = f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_alq_devolverEquipos")
        't_inimciaizamos el control popup
        popup = pop_temparios
        ' Dynamically created controls are not persisted between requests, so the tab links must
        ' be recreated on every load, postbacks included.
        s_inicializarControles()
        ' First-load setup: read the rental id before anything that queries by it, then show the
        ' rental summary and the serialized tab.
        If Not IsPostBack Then
            ' Appending the application version as a query string gives the script a new URL for
            ' each version, so browsers do not reuse a stale cached copy.
            System.Web.UI.ScriptManager.RegisterClientScriptInclude(Page, GetType(System.Web.UI.Page), "grilla", "../../js/interfaz/grilla.js?" + samm_logica.Aplicacion.f_str_version())
            s_parametroURL()
            s_llenarInformacion()
            s_cargarEquipos()
            mvw_modulos.ActiveViewIndex = 0


            ' Marks the "equ" tab as active to match view index 0 set above.
            tb_devolver.a_str_tabActivo = "equ"
        End If
        ' CBool accepts "True"/"False" or numeric text. Any other non-empty value raises
        ' InvalidCastException here.
        If Not IsPostBack AndAlso str_activarDev <> "" Then
            chb_ejecutarAlquiler.Checked = CBool(str_activarDev)
            chb_ejecutarMovimiento.Checked = CBool(str_activarDev)

        End If

    End Sub


    Public Sub s_seleccionarBodega(ByVal p_obj_sender As Object, ByVal p_obj_arg As EventArgs)

        Dim bus_bodega As busquedaAvanzada = p_obj_sender
    End Sub

    ''' <summary>
    ''' Raised by the tab control. The active tab's command string ("equ" or "noser", as given to
    ''' s_crearLnk) selects what s_enlazar loads.
    ''' </summary>
    Protected Sub tb_devolver_Tab(ByVal sender As Object, ByVal e As System.EventArgs) Handles tb_devolver.Tab

        Dim tb_tabs As tabs

        'obtenemos el control que lanzo el evento
        tb_tabs = sender
        'ejecutamos el codigo de lo que hay que enlazar.
        s_enlazar(tb_tabs.a_str_tabActivo)
    End Sub
    ''' <summary>
    ''' Per serialized row: sets up the branch picker, the parent-equipment picker and the
    ''' move-components checkbox from the row's equipment id in lbl_idEquipo.
    ''' </summary>
    Protected Sub grd_detalleAlquiler_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grv_detalleAlquiler.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then
            Dim equ_equipo As New equ_equipo(CType(CType(e.Row.FindControl("lbl_idEquipo"), Label).Text, Integer), -1)
            Dim bus_sucursal As busquedaAvanzada = CType(e.Row.FindControl("bus_sucursal"), busquedaAvanzada)
            ' The branch picker offers only branches flagged for rental.
            bus_sucursal.a_str_filtros = "paraAlquiler=1"
            bus_sucursal.s_enlazar()
            Dim ListarPadre As busquedaAvanzada = CType(e.Row.FindControl("bus_padreALQ"), busquedaAvanzada)
            ' The parent picker is limited to the id_equipo value stored on this equipment, plus
            ' any parents recorded in active traceability rows for this rental and this equipment.
            ListarPadre.a_str_filtroTemporal = " ( id in ( select id_equipo from equ_equipo where active=1 and id=" + CType(e.Row.FindControl("lbl_idEquipo"), Label).Text + ") or id in (select  id_equipo_padre from equ_trazabilidad where active=1 and [id_documento.alquiler]=" & a_int_id_doc_alquiler & " and id_equipo=" + CType(e.Row.FindControl("lbl_idEquipo"), Label).Text + " )) "


            ' If the equipment has a parent id, a parent must be chosen. Otherwise the picker is
            ' reset to 0 and hidden, so f_dtt_informacionEquipos reads 0 for id_equipoDes.
            If equ_equipo.a_int_id_equipo > 0 Then
                ListarPadre.Visible = True
                ListarPadre.a_bln_obligatorio = True
            Else
                ListarPadre.ValorSeleccionado = 0
                ListarPadre.a_bln_obligatorio = False
                ListarPadre.Visible = False
            End If
            ListarPadre.s_enlazar()

            CType(e.Row.FindControl("lbl_idpadre"), Label).Text = f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_equ_equipo_padre")
            ' The parent label follows the picker's visibility.
            CType(e.Row.FindControl("lbl_idpadre"), Label).Visible = ListarPadre.Visible
            CType(e.Row.FindControl("chk_moverComponentes"), CheckBox).Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "moverComponetesalquiler")
            ' The checkbox is shown only when the component lookup returns at least one row whose
            ' id differs from the equipment's own id, meaning it has components to move.
            CType(e.Row.FindControl("chk_moverComponentes"), CheckBox).Visible = samm_logica.Equipo.f_dtt_componentesEquipos(equ_equipo.a_int_id, 1, "id,id_equipo").Select("id <> " & equ_equipo.a_int_id).Length > 0
        End If
    End Sub


#Region "BARRA SERIALIZADOS"

    ''' <summary>
    ''' Order: collect the ticked rows, validate return dates against the rental, check branches,
    ''' and only if both messages are empty perform the return. Any message is shown and the grid is
    ''' left unreloaded, so the user's entries stay in place.
    ''' </summary>
    Protected Sub bti_aceptarEquipos_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptarEquipos.Click
        Dim str_mensaje As String = ""
        Dim dtt_info As DataTable = f_dtt_informacionEquipos()
        Dim alq As doc_documento_alquiler = New doc_documento_alquiler(a_int_id_doc_alquiler, f_int_usuarioActual)
        str_mensaje = f_str_evaluarFechaDevolucion(alq)
        str_mensaje = str_mensaje & f_str_evaluarSucursalDEV(dtt_info)
        If str_mensaje = "" Then
            ' Option 1 ("crearOtporEquipo") passes 0, which makes f_str_devolverEquipos find or
            ' create a document per equipment. Any other choice passes -1, which sets ot to 0 on
            ' every row.
            str_mensaje = f_str_devolverEquipos(dtt_info, New doc_documento_alquiler(a_int_id_doc_alquiler, f_int_usuarioActual), IIf(rbl_crearOT.SelectedValue = 1, 0, -1), f_str_empresaActual("[doc_documento.alquiler]"), f_str_licencia(True), f_int_usuarioActual)
        End If
        If str_mensaje <> "" Then
            lbl_mensaje.Text = str_mensaje
            Exit Sub
        End If

        s_cargarEquipos()
    End Sub
    ''' <summary>
    ''' Returns the "seleccionarsucursal" message when any ticked row has no branch chosen. For
    ''' example, ValorSeleccionado 0 gives id_sucursal 0, which matches "&lt;= 0".
    ''' </summary>
    Private Function f_str_evaluarSucursalDEV(ByVal p_dtt As DataTable) As String
        Dim str_mensaje As String = ""
        If p_dtt.Select("id_sucursal <= 0").Length > 0 Then
            str_mensaje = f_str_textoDesdeArchivoRecurso("res_mensajes", "seleccionarsucursal")
        End If
        Return str_mensaje
    End Function
    ''' <summary>
    ''' With option 1 the user decides whether to execute the return. With option 0 the execute box
    ''' is forced on and locked, so f_str_devolverEquipos always takes the execute path.
    ''' </summary>
    Protected Sub rbl_crearOT_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbl_crearOT.SelectedIndexChanged
        If rbl_crearOT.SelectedValue = 1 Then

            chb_ejecutarAlquiler.Enabled = True
        Else
            chb_ejecutarAlquiler.Checked = True
            chb_ejecutarAlquiler.Enabled = False

        End If
    End Sub
#End Region


#Region "BARRA NO SERIALIZADOS"
    ''' <summary>
    ''' f_dtt_evaluarfechasNOserializados returns the table with an "error" column. Only when no row
    ''' has error text is the return performed. Otherwise a message is built per failing row.
    ''' </summary>
    Protected Sub bti_aceptarNoSerializados_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptarNoSerializados.Click
        Dim str_mensaje As String = String.Empty
        Dim dtt_detalle As DataTable = f_dtt_Noserializados()
        dtt_detalle = samm_logica.doc_Alquiler.f_dtt_evaluarfechasNOserializados(dtt_detalle)
        If dtt_detalle.Select("error<>''").Length = 0 Then
            str_mensaje = f_str_devolverNoserializados(dtt_detalle)

        Else
            For Each dr_fila As DataRow In dtt_detalle.Select("error<>''")

                ' Each failing row yields its catalog name and "-", then the text of each
                ' hyphen-separated resource key in error, then a line break. For example, error
                ' "a-b" yields name-, the text for a, the text for b, and a break.
                str_mensaje = str_mensaje & New cat_catalogo(CInt(dr_fila("id_catalogo")), -1).a_str_catalogo & "-"
                For Each Mensaje_error As String In dr_fila("error").split("-")


                    str_mensaje = str_mensaje & f_str_textoDesdeArchivoRecurso("res_mensajes", Mensaje_error)

                Next
                str_mensaje = str_mensaje & "</br>"
            Next

        End If
        ' On any message, the message is shown and the grid is not reloaded.
        If str_mensaje <> "" Then
            lbl_mensaje.Text = str_mensaje
            Exit Sub
        End If

        s_cargarNoserializados()
    End Sub
    ''' <summary>
    ''' The warehouse picker is required only when the row is ticked at bind time.
    ''' chb_CheckedChanged keeps that flag in step afterwards.
    ''' </summary>
    Protected Sub grv_noSerializados_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grv_noSerializados.RowDataBound
        Dim foranea As New doc_documento_alquiler(a_int_id_doc_alquiler, f_int_usuarioActual)
        If e.Row.RowType = DataControlRowType.DataRow Then
            Dim bus_bodega As busquedaAvanzada = CType(e.Row.FindControl("bus_bodega"), busquedaAvanzada)
            bus_bodega.a_bln_obligatorio = CType(e.Row.FindControl("chb_seleccionar"), CheckBox).Checked
            bus_bodega.a_str_tabla = "gen_bodega"
            ' Offers active warehouses assigned to the current user, whose branch is active,
            ' flagged for rental and belongs to a company-own third party.
            bus_bodega.a_str_filtros = "active=1 and  id in (select gen_bodega_usuario.id_bodega from gen_bodega_usuario where active=1 and  id_usuario=" & f_int_usuarioActual() & " ) and id_sucursal in(select ter_sucursal.id from ter_sucursal  inner join ter_tercero on ter_tercero.id =ter_sucursal.id_tercero where ter_sucursal.active=1 and( ter_tercero.esempresapropia=1 and ter_sucursal.paraalquiler=1) )"
            bus_bodega.s_enlazar()
        End If
    End Sub
    ''' <summary>
    ''' Finds the warehouse picker in the same grid row through the checkbox's NamingContainer and
    ''' makes it required exactly while the row is ticked.
    ''' </summary>
    Protected Sub chb_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim bus_bodega As busquedaAvanzada = CType(CType(sender, CheckBox).NamingContainer.FindControl("bus_bodega"), busquedaAvanzada)
        bus_bodega.a_bln_obligatorio = CType(sender, CheckBox).Checked
        bus_bodega.s_enlazar()

    End Sub
#End Region


#Region "PARAMETROS URL"

    ''' <summary>
    ''' An empty or missing alq parameter leaves the ViewState id unset, so it reads as 0. A
    ''' non-numeric value fails the Integer conversion.
    ''' </summary>
    Private Sub s_parametroURL()
        If Request.QueryString("alq") <> "" Then
            Me.a_int_id_doc_alquiler = Request.QueryString("alq")
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Creates the two tab links. Their command strings "equ" and "noser" are the values s_enlazar
    ''' switches on.
    ''' </summary>
    Private Sub s_inicializarControles()
        s_crearLnk(f_str_textoDesdeArchivoRecurso("res_etiquetas", "serializados"), "equ")

        s_crearLnk(f_str_textoDesdeArchivoRecurso("res_etiquetas", "noserializados"), "noser")

    End Sub

    ''' <summary>
    ''' Points the info control at this rental document and fills its HTML with the rental's
    ''' information table rendered as plain HTML.
    ''' </summary>
    Public Sub s_llenarInformacion()
        inf_alquiler.a_str_tabla = "doc_documento_alquiler"
        inf_alquiler.a_int_id = a_int_id_doc_alquiler

        inf_alquiler.s_eligeTabla()
        inf_alquiler.a_str_textoHtml = f_str_controlToHtmlPlano(afiliacion_alq.f_tbl_Informacion(a_int_id_doc_alquiler, True), False)


    End Sub

    ''' <summary>
    ''' "equ" loads the serialized grid into view 0, and "noser" loads the non-serialized grid into
    ''' view 1. Any other command leaves the page unchanged.
    ''' </summary>
    Private Sub s_enlazar(ByVal p_str_comando As String)
        Select Case p_str_comando
            Case "equ"
                s_cargarEquipos()
                mvw_modulos.ActiveViewIndex = 0
            Case "noser"
                s_cargarNoserializados()
                mvw_modulos.ActiveViewIndex = 1

        End Select

    End Sub


#Region "BOTONES TABS"
    ''' <summary>
    ''' Builds one tab link with ID "lnk_" plus the command, for example "lnk_equ". Validation is
    ''' skipped on click so switching tabs never blocks on the grid's required fields.
    ''' </summary>
    Private Sub s_crearLnk(ByVal p_str_texto As String, ByVal p_str_comando As String)
        Dim lnk_pestana As New LinkButton
        lnk_pestana.CausesValidation = False
        lnk_pestana.ID = "lnk_" & p_str_comando
        lnk_pestana.Text = p_str_texto
        lnk_pestana.CommandName = "Tab"
        lnk_pestana.CommandArgument = p_str_comando
        ' On the first load only a "gen" command would be disabled, so "equ" and "noser" are
        ' always enabled. On postbacks every link is enabled.
        If Not IsPostBack Then
            lnk_pestana.Enabled = p_str_comando <> "gen"
        Else
            lnk_pestana.Enabled = True

        End If
        ' The CSS class mirrors the enabled state.
        If lnk_pestana.Enabled Then
            lnk_pestana.CssClass = "lnk_tab"
        Else
            lnk_pestana.CssClass = "lnk_tab_inhabilitado"
        End If
        Me.tb_devolver.s_crearControlTab(lnk_pestana)
    End Sub
#End Region
#Region "LLenartabs "
    ''' <summary>
    ''' Loads the detail lines still in rented state, with a real equipment id, for this rental,
    ''' sorted by equipment name. Columns are aliased to the names the grid binds (despacho, equipo,
    ''' serial, sucursal, fechaDevolucion, id_modelo, horometro).
    ''' </summary>
    Private Sub s_cargarEquipos()
        'CREAMOS LA TABLA QUE VAMOS A DEVOLVER
        Dim dtt_detalle As DataTable = equ_detalleAlquiler.f_dttequ_detalleAlquileres(" estadoalquiler in(" & enu_estadoAlquiler.Alquilado & ") " & _
                                                                          " and  id_equipo>0  and [id_documento.alquiler]=" & a_int_id_doc_alquiler _
                                                                          , "equ_equipo_equipo asc ", _
                                                                          "id,id_equipo,fechaDespacho_ff as despacho,fechaUltimaFactura_fh,equ_equipo_equipo as equipo," &
                                                                          "equ_equipo_equipo_serial as serial," &
                                                                          "ter_sucursal_sucursal as sucursal," &
                                                                          "fechaDevolucion_ff as fechaDevolucion," &
                                                                          "[equ_equipo_id_catalogo.equipo] as id_modelo," &
                                                                          "equ_equipo_horometroactual as horometro", f_str_empresaActual("equ_detalleAlquiler"))
        Dim dtt_sucursal As DataTable = samm_datos.ter_sucursal.f_dttter_sucursales("paraAlquiler=1", "", "", f_str_empresaActual())

        If dtt_detalle.Rows.Count > 0 Then
            ' Stores the first row's id column in the ViewState property.
            a_int_idSucursalDevolucion = dtt_detalle.Rows(0).Item("id").ToString
        End If
        If dtt_detalle.Rows.Count > 0 Then

            ' mHorometro is filled per row from the row's catalog model, telling the grid whether
            ' that model uses an hour meter.
            dtt_detalle.Columns.Add("mHorometro", GetType(Boolean))
            Dim cat_catalogoequipo As cat_catalogo_equipo
            For Each dr_equipos As DataRow In dtt_detalle.Rows
                cat_catalogoequipo = New cat_catalogo_equipo(dr_equipos("id_modelo"), f_int_usuarioActual)
                dr_equipos("mHorometro") = cat_catalogoequipo.a_bol_manejaHorometro
                Dim dev = CDate(dr_equipos("fechaDevolucion"))
                ' A stored year of 1900 means no return date has been set yet, so the row shows
                ' the current time as its proposed date.
                If (dev.Year = 1900) Then
                    dr_equipos("fechaDevolucion") = Now()
                End If
            Next
            ' Header texts written as "file,key" are replaced with the resource text. Once
            ' replaced they contain no comma, so later loads leave them alone.
            For Each columna As DataControlField In grv_detalleAlquiler.Columns
                If (columna.HeaderText.Contains(",")) Then
                    columna.HeaderText = f_str_textoDesdeArchivoRecurso(columna.HeaderText.Split(",")(0), columna.HeaderText.Split(",")(1))
                End If
            Next

            ' The two options are added only once, since the items survive postbacks. Option 1 is
            ' selected by default.
            If rbl_crearOT.Items.Count = 0 Then
                Dim Li_rbl_crearOT As New ListItem(f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "crearOtporEquipo"), CStr(1))
                rbl_crearOT.Items.Add(Li_rbl_crearOT)
                Li_rbl_crearOT = New ListItem(f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "crearRS"), CStr(0))
                rbl_crearOT.Items.Add(Li_rbl_crearOT)
                rbl_crearOT.SelectedValue = CStr(1)
            End If
            lbl_equiposAlquiler.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "equipos_afiliados")
            ' Every reload with rows clears the execute box. On the first load Page_Load then
            ' reapplies the general parameter.
            chb_ejecutarAlquiler.Checked = False
            chb_ejecutarAlquiler.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "ejecutarDevolucion")
        End If

        grv_detalleAlquiler.DataSource = dtt_detalle
        grv_detalleAlquiler.DataBind()

        ' The header checkbox calls the client function s_checkTodoEquipo with the grid's client
        ' id and row count. HeaderRow is Nothing when the grid has no rows.
        If Not grv_detalleAlquiler.HeaderRow Is Nothing Then
            CType(grv_detalleAlquiler.HeaderRow.FindControl("chb_seleccionar"), CheckBox).Attributes("onclick") = "s_checkTodoEquipo(this," + grv_detalleAlquiler.ClientID + "," + grv_detalleAlquiler.Rows.Count.ToString + ");"
        End If

    End Sub
#End Region

#Region "CATUALIZAR EQUIPOS"
    ''' <summary>
    ''' Per ticked row, checks that the return date is not in the future, then compares it against
    ''' the rental end date and against the row's dispatch date. Any text the comparers return is
    ''' appended, including the equipment serial.
    ''' </summary>
    Private Function f_str_evaluarFechaDevolucion(ByRef p_alquiler As doc_documento_alquiler) As String
        Dim str_error As String = ""
        For Each gvr_equipo As GridViewRow In grv_detalleAlquiler.Rows
            If CType(gvr_equipo.FindControl("chb_seleccionar"), CheckBox).Checked Then
                Dim fec_fechaDevolucion As fechaAvanzada = CType(gvr_equipo.FindControl("fec_fechaDevolucion"), fechaAvanzada)
                Dim lbl_equipo As Label = CType(gvr_equipo.FindControl("lbl_idEquipo"), Label)
                Dim obj_equipo As New equ_equipo(CType(lbl_equipo.Text, Integer), f_int_usuarioActual)
                Dim dtt_equipo_ALQ As DataTable = equ_detalleAlquiler.f_dttequ_detalleAlquileres("id_equipo=" & obj_equipo.a_int_id _
                                                                 & "and [id_documento.alquiler]=" & p_alquiler.a_int_id _
                                                                 , "", "fechaDespacho_ff ", f_str_empresaActual("equ_detalleAlquiler"))
                If fec_fechaDevolucion.FechaSeleccionada > Now() Then
                    str_error = str_error & f_str_textoDesdeArchivoRecurso("res_mensajes", "fechaMayorActual")
                End If
                ' The date comparisons run only while str_error is still empty. After the first
                ' message, later rows are checked only for future dates.
                If str_error = "" Then
                    str_error = str_error & samm_logica.doc_Alquiler.f_compararFechasInicioFin(p_alquiler.a_dat_fechaFin_ff, fec_fechaDevolucion.FechaSeleccionada, f_str_textoDesdeArchivoRecurso("res_mensajes", "fechaInvalida") & ". " & f_str_textoDesdeArchivoRecurso("res_mensajes", "fechaMenorCompromisoAlquiler") & " - " & f_str_textoDesdeArchivoRecurso("res_campoGrilla", "equ_equipo_equipo_serial") & ": " & obj_equipo.a_str_equipo_serial & "<br>")
                    ' Only the first detail row found for this equipment and rental supplies the
                    ' dispatch date. If none is found, that comparison is skipped.
                    If dtt_equipo_ALQ.Rows.Count > 0 Then

                        str_error = str_error & samm_logica.Alquiler.f_compararFechasInicioFin(dtt_equipo_ALQ.Rows(0).Item("fechaDespacho_ff"), fec_fechaDevolucion.FechaSeleccionada, f_str_textoDesdeArchivoRecurso("res_mensajes", "fechaInvalida") & ". " & f_str_textoDesdeArchivoRecurso("res_mensajes", "fechaMenorDespacho") & " - " & f_str_textoDesdeArchivoRecurso("res_campoGrilla", "equ_equipo_equipo_serial") & ": " & obj_equipo.a_str_equipo_serial & "<br>")
                    End If

                End If

            End If
        Next
        Return str_error
    End Function
    ''' <summary>
    ''' Turns the ticked serialized rows into the "devolucion" table passed to the return logic. The
    ''' id_ciclo and ot columns are left empty here and filled later by f_str_devolverEquipos.
    ''' </summary>
    Private Function f_dtt_informacionEquipos() As DataTable
        Dim dtt_detalleAlquiler As New DataTable("devolucion")
        Dim lbl As Label
        Dim txt_horometro As TextBox
        Dim bus_sucursal As busquedaAvanzada
        Dim fec_fechaDevolucion As fechaAvanzada
        Dim dr_nuevaFila As DataRow

        dtt_detalleAlquiler.Columns.Add(New DataColumn("id", GetType(Integer)))
        dtt_detalleAlquiler.Columns.Add(New DataColumn("id_equipo", GetType(Integer)))
        dtt_detalleAlquiler.Columns.Add(New DataColumn("id_ciclo", GetType(Integer)))
        dtt_detalleAlquiler.Columns.Add(New DataColumn("id_sucursal", GetType(Integer)))
        dtt_detalleAlquiler.Columns.Add(New DataColumn("fechaDev", GetType(Date)))
        dtt_detalleAlquiler.Columns.Add(New DataColumn("horometro", GetType(Double)))
        dtt_detalleAlquiler.Columns.Add(New DataColumn("ultimaLectura", GetType(Date)))
        dtt_detalleAlquiler.Columns.Add(New DataColumn("ot", GetType(Integer)))
        dtt_detalleAlquiler.Columns.Add(New DataColumn("chkcomp", GetType(Boolean)))
        dtt_detalleAlquiler.Columns.Add(New DataColumn("id_equipoDes", GetType(Integer)))

        For Each gvr_equipo As GridViewRow In grv_detalleAlquiler.Rows
            If CType(gvr_equipo.FindControl("chb_seleccionar"), CheckBox).Checked Then

                dr_nuevaFila = dtt_detalleAlquiler.NewRow

                lbl = CType(gvr_equipo.FindControl("lbl_id"), Label)
                dr_nuevaFila.Item("id") = lbl.Text

                lbl = CType(gvr_equipo.FindControl("lbl_idEquipo"), Label)
                dr_nuevaFila.Item("id_equipo") = lbl.Text

                bus_sucursal = CType(gvr_equipo.FindControl("bus_sucursal"), busquedaAvanzada)
                dr_nuevaFila.Item("id_sucursal") = bus_sucursal.ValorSeleccionado

                fec_fechaDevolucion = CType(gvr_equipo.FindControl("fec_fechaDevolucion"), fechaAvanzada)
                ' An invalid date leaves fechaDev as DBNull.
                If IsDate(fec_fechaDevolucion.FechaSeleccionada) Then
                    dr_nuevaFila.Item("fechaDev") = fec_fechaDevolucion.FechaSeleccionada
                End If

                txt_horometro = CType(gvr_equipo.FindControl("txt_horometro"), TextBox)
                ' Non-numeric readings such as "" or "12a" become 0. Numeric text is converted by
                ' the Double column.
                If IsNumeric(txt_horometro.Text) Then
                    dr_nuevaFila.Item("horometro") = txt_horometro.Text
                Else
                    dr_nuevaFila.Item("horometro") = 0
                End If
                ' ultimaLectura takes the return date, or the 1900-01-01 value when no valid date
                ' was entered.
                If IsDate(fec_fechaDevolucion.FechaSeleccionada) Then
                    dr_nuevaFila.Item("ultimaLectura") = fec_fechaDevolucion.FechaSeleccionada
                Else
                    dr_nuevaFila.Item("ultimaLectura") = New Date(1900, 1, 1)
                End If

                dr_nuevaFila.Item("chkcomp") = CType(gvr_equipo.FindControl("chk_movercomponentes"), CheckBox).Checked
                ' Stays 0 when the parent picker was hidden in RowDataBound.
                dr_nuevaFila.Item("id_equipoDes") = CType(gvr_equipo.FindControl("bus_padreALQ"), busquedaAvanzada).ValorSeleccionado
                dtt_detalleAlquiler.Rows.Add(dr_nuevaFila)

            End If
        Next
        Return dtt_detalleAlquiler
    End Function
    ''' <summary>
    ''' With p_int_idOT 0, each row gets a document from doc_documento_ot, either reused or newly
    ''' created, plus its latest hour meter cycle. Rows already returned through that document are
    ''' reported. With any other value, every row gets ot 0. If nothing failed, the rows are either
    ''' executed as a return or reserved, depending on chb_ejecutarAlquiler.
    ''' </summary>
    Private Function f_str_devolverEquipos(ByVal p_dtt As DataTable, ByVal p_alquiler As doc_documento_alquiler, ByVal p_int_idOT As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String, ByVal p_int_idUsuario As Integer) As String
        Dim str_error As String = "" 'validar si es crear ot
        Dim str_idoperacion As String = ""
        Dim dtt_equipo As DataTable
        Dim lista_equipo As New ArrayList
        Dim ot As doc_documento_ot = Nothing
        lbl_mensaje.Text = ""
        If p_int_idOT = 0 Then

            For Each dtr_Dato As DataRow In p_dtt.Rows
                ' Looks for a document of the OT type linked to this rental and equipment, in a
                ' state other than CAN or CER, and not yet used in this rental's traceability for
                ' the equipment. With id desc, the newest match is taken.
                dtt_equipo = doc_documento_ot.f_dttdoc_documento_otes(" doc_documento_ot_id_estadotipodocumento   in (select id from doc_estadotipodocumento where estadotipodocumento_codigo not in ('CAN','CER') and id_tipodocumento=" & enu_tipoDocumento.OT & ") and [doc_documento_ot_id_documento]=" & p_alquiler.a_int_id & " and " & _
                                                       " id not in ( select id_documento from equ_trazabilidad where active=1 and [id_documento.alquiler]=" & p_alquiler.a_int_id & "  and id_equipo=" & dtr_Dato.Item("id_equipo") & ") and id_equipo=" & dtr_Dato.Item("id_equipo"), " id desc ", "", p_str_eid)
                If dtt_equipo.Rows.Count > 0 Then
                    dtr_Dato.Item("ot") = dtt_equipo.Rows(0).Item("id")
                Else

                    ot = New doc_documento_ot(p_int_idUsuario)
                    ' No reusable document exists, so a new one is created dated at the rental end
                    ' date with the "motivoDevolucion" text. Any message is appended, and the new
                    ' document's id is stored in the row's ot column.
                    str_error = str_error & samm_logica.doc_Alquiler.f_str_crearOT_alquiler(ot, p_alquiler, p_alquiler.a_dat_fechaFin_ff, f_str_textoDesdeArchivoRecurso("res_mensajes", "motivoDevolucion"), p_str_eid, p_str_uid, CType(dtr_Dato.Item("id_equipo"), Integer), CType(dtr_Dato.Item("id_sucursal"), Integer), chb_ejecutarAlquiler.Checked)

                    dtr_Dato.Item("ot") = ot.a_int_id
                End If
                dtt_equipo = Nothing
                ' The equipment's highest hour meter cycle id is used as the row's cycle.
                dtr_Dato.Item("id_ciclo") = equ_cicloHorometro.f_dttequ_cicloHorometros("id_equipo=" & dtr_Dato.Item("id_equipo"), "", "max(id) as id", p_str_eid).Rows(0).Item("id")
                ' An existing Devolucion traceability row for this document, rental and equipment
                ' means the equipment was already returned. The message names its serial.
                If equ_trazabilidad.f_dttequ_trazabilidades("[id_documento]=" & dtr_Dato.Item("ot") & " and  [id_documento.alquiler]=" & p_alquiler.a_int_id & "and id_tipotrazabilidad=" & enu_tipoMovimientoALQ.Devolucion & "  and id_equipo=" & dtr_Dato.Item("id_equipo"), " id desc ", "", p_str_eid).Rows.Count > 0 Then

                    str_error = str_error & f_str_textoDesdeArchivoRecurso("res_mensajes", "equipoAlqDevuelto") & " Equipo:" & New equ_equipo(dtr_Dato.Item("id_equipo"), -1).a_str_equipo_serial & "</br>"
                End If

            Next

        Else
            For Each dtr_Dato As DataRow In p_dtt.Rows
                dtr_Dato.Item("ot") = 0
            Next
            ' Reaches the reservation call as "0" through implicit conversion.
            str_idoperacion = 0

        End If

        If str_error = "" Then 'si aun no hay errores ejecutamos la devolucion
            ' Executes the return. After success, the rental moves to state DEV only if Documento
            ' reports that transition as valid from its current state.
            If chb_ejecutarAlquiler.Checked Then
                str_error = str_error & samm_logica.doc_Alquiler.f_str_devolverEquipos(p_dtt, p_alquiler, p_str_eid, p_str_uid, p_int_idUsuario, ConfigurationManager.ConnectionStrings(New samm_datos.conexion().f_str_cadenaConexion()).ConnectionString, f_str_empresaActual(), f_int_usuarioActual(), f_str_licencia(True))
                If str_error = "" AndAlso Documento.f_bln_estadoValido(p_alquiler.a_int_id, p_alquiler.a_int_id_estadoTipoDocumento, Documento.f_int_estadoDocumento("DEV", enu_tipoDocumento.Alquiler, f_str_empresaActual), f_str_empresaActual) Then
                    Dim ldoc_Documento As New Documento
                    Dim doc_documento As New doc_documento(p_alquiler.a_int_id, f_int_usuarioActual)
                    str_error = ldoc_Documento.f_str_cambiarEstadoDocumento(doc_documento, Documento.f_int_estadoDocumento("DEV", enu_tipoDocumento.Alquiler, f_str_empresaActual), f_str_empresaActual, f_str_licencia(True), f_int_usuarioActual, f_str_empresaActual, f_str_empresaActual, f_str_textoDesdeArchivoRecurso("res_mensajes", "equiposAlquilados"), Date.MinValue, True, Nothing, Nothing, Nothing, True)
                End If
            Else

                ' Without execution, the return is recorded through the reservation routine
                ' instead.
                str_error = str_error & samm_logica.doc_Alquiler.f_str_reservaDevolverEquipos(p_dtt, p_alquiler, p_str_eid, p_str_uid, p_int_idUsuario, str_idoperacion, f_str_empresaActual(), f_int_usuarioActual(), f_str_licencia(True))
            End If
        End If
        If str_error = "" Then
            ' A successful return reloads the grid, so returned rows disappear because they are no
            ' longer in rented state.
            s_cargarEquipos()
        End If
        Return str_error
    End Function

#End Region

#Region "NOSERIALIZADOS"
    ''' <summary>
    ''' Loads the non-serialized lines of this rental: rows with a catalog id and a rented quantity
    ''' above 0, sorted by detail name. It also translates "file,key" headers and wires the
    ''' select-all header checkbox in the same way as the serialized grid.
    ''' </summary>
    Private Sub s_cargarNoserializados()
        Dim dtt_detalle As DataTable = equ_detalleAlquiler.f_dttequ_detalleAlquileres(" cantidadalquilada>0 and id_catalogo<>0 and [id_documento.alquiler]=" & a_int_id_doc_alquiler, _
                                                                          "detalleAlquiler asc ", _
                                                                          "id,id_equipo,fechaDespacho_ff as despacho,fechaUltimaFactura_fh,equ_equipo_equipo as equipo," & _
                                                                          "equ_equipo_equipo_serial as serial," & _
                                                                          "ter_sucursal_sucursal as sucursal," & _
                                                                          "fechaDevolucion_ff as fechaDevolucion," & _
                                                                          "[equ_equipo_id_catalogo.equipo] as id_modelo," & _
                                                                          "cantidadSolicitada,cantidadAlquilada," & _
                                                                          "id_catalogo," & _
                                                                          "[id_documento.alquiler] as id_alquiler,detalleAlquiler", _
                                                                          f_str_empresaActual("equ_detalleAlquiler"))


        For Each columna As DataControlField In grv_noSerializados.Columns
            If (columna.HeaderText.Contains(",")) Then
                columna.HeaderText = f_str_textoDesdeArchivoRecurso(columna.HeaderText.Split(",")(0), columna.HeaderText.Split(",")(1))
            End If
        Next

        grv_noSerializados.DataSource = dtt_detalle
        grv_noSerializados.DataBind()
        If Not grv_noSerializados.HeaderRow Is Nothing Then
            CType(grv_noSerializados.HeaderRow.FindControl("chb_seleccionar"), CheckBox).Attributes("onclick") = "s_checkTodoEquipo(this," + grv_noSerializados.ClientID + "," + grv_noSerializados.Rows.Count.ToString + ");"
        End If
        chb_ejecutarMovimiento.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "ejecutarMovimiento")
        lbl_noSerializados.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "noSerializados")
    End Sub

    ''' <summary>
    ''' Turns the ticked non-serialized rows into a table of detail id, catalog, warehouse, return
    ''' date, quantity and rental id. fechaDev stays DBNull for an invalid date.
    ''' </summary>
    Private Function f_dtt_Noserializados() As DataTable
        Dim dtt_detalleAlquiler As New DataTable
        Dim lbl As Label
        Dim bus_bodega As busquedaAvanzada
        Dim fec_fechaDevolucion As fechaAvanzada
        Dim dr_nuevaFila As DataRow
        Dim txt_cantidad As TextBox
        dtt_detalleAlquiler.Columns.Add(New DataColumn("id", GetType(Integer)))
        dtt_detalleAlquiler.Columns.Add(New DataColumn("id_catalogo", GetType(Integer)))
        dtt_detalleAlquiler.Columns.Add(New DataColumn("id_bodega", GetType(Integer)))
        dtt_detalleAlquiler.Columns.Add(New DataColumn("fechaDev", GetType(Date)))
        dtt_detalleAlquiler.Columns.Add(New DataColumn("cantidadDev", GetType(Double)))
        dtt_detalleAlquiler.Columns.Add(New DataColumn("id_sucursal", GetType(Integer)))
        dtt_detalleAlquiler.Columns.Add(New DataColumn("id_alquiler", GetType(Integer)))
        For Each gvr_equipo As GridViewRow In grv_noSerializados.Rows
            If CType(gvr_equipo.FindControl("chb_seleccionar"), CheckBox).Checked Then

                dr_nuevaFila = dtt_detalleAlquiler.NewRow

                lbl = CType(gvr_equipo.FindControl("lbl_id"), Label)
                dr_nuevaFila.Item("id") = lbl.Text

                lbl = CType(gvr_equipo.FindControl("lbl_idcatalogo"), Label)
                dr_nuevaFila.Item("id_catalogo") = lbl.Text
                lbl = CType(gvr_equipo.FindControl("lbl_idAlquiler"), Label)
                dr_nuevaFila.Item("id_alquiler") = lbl.Text
                bus_bodega = CType(gvr_equipo.FindControl("bus_bodega"), busquedaAvanzada)
                dr_nuevaFila.Item("id_bodega") = bus_bodega.ValorSeleccionado

                fec_fechaDevolucion = CType(gvr_equipo.FindControl("fec_fechaDevolucion"), fechaAvanzada)
                If IsDate(fec_fechaDevolucion.FechaSeleccionada) Then
                    dr_nuevaFila.Item("fechaDev") = fec_fechaDevolucion.FechaSeleccionada
                End If

                txt_cantidad = CType(gvr_equipo.FindControl("txt_cantidad"), TextBox)
                ' An empty quantity becomes 0. Other text is converted by the Double column, so
                ' non-numeric text fails when the column converts it.
                dr_nuevaFila.Item("cantidadDev") = IIf(txt_cantidad.Text = "", 0, txt_cantidad.Text)


                dtt_detalleAlquiler.Rows.Add(dr_nuevaFila)

            End If
        Next
        Return dtt_detalleAlquiler
    End Function


    ''' <summary>
    ''' Creates one inventory entry document for the client, inserts one item per row with the
    ''' returned quantity as both planned and executed, and writes each row's return date back to
    ''' its rental detail. Optionally it then closes the entry. Item and detail inserts run only if
    ''' the entry insert returned no message.
    ''' </summary>
    Private Function f_str_devolverNoserializados(ByVal p_dtt As DataTable) As String
        Dim str_error As String = ""
        Dim entr As New doc_documento_entrada(f_int_usuarioActual)
        Dim obj_alquiler As New doc_documento_alquiler(a_int_id_doc_alquiler, f_int_usuarioActual)

        Dim dtt_etdconcerrado As DataTable
        Dim cat_repuesto_serie As cat_catalogo_repuesto
        ' Used only to check that a Cerrado state exists for entry documents before trying to
        ' close one.
        dtt_etdconcerrado = doc_estadoTipoDocumento.f_dttdoc_estadoTipoDocumentos("id_tipodocumento=" & enu_tipoDocumento.InventarioEntrada & " and estadoTipoDocumento_codigo='" & enu_estadoEmov.Cerrado & "'", "", "id", f_str_empresaActual)
        Dim dtt_prioridaddoc As DataTable
        dtt_prioridaddoc = doc_prioridadDocumento.f_dttdoc_prioridadDocumentos("id_tipodocumento=" & enu_tipoDocumento.InventarioEntrada & "and prioridadDocumento_codigo='BAJA'", "", "id", f_str_empresaActual)
        Dim dtt_sucursal_bodega As DataTable
        ' The entry's branch is the first branch of the rental's client. The client must have at
        ' least one branch, since Rows(0) is read without a count check.
        dtt_sucursal_bodega = samm_datos.ter_sucursal.f_dttter_sucursales("id_tercero=" & obj_alquiler.a_int_id_tercero_cliente, "", "top 1 id as id,sucursal", f_str_empresaActual)

        Dim dtt_flujoDocumento As New DataTable
        Dim id_subtipodoc As Integer
        ' The entry subtype comes from the document flow of the rental's subtype when one exists.
        ' Otherwise, or when the rental has no subtype, the fixed ALQ_Ent_por_devolucionAlquiler
        ' subtype is used.
        If obj_alquiler.a_int_id_subtipoDocumento > 0 Then
            dtt_flujoDocumento = doc_flujoDocumento.f_dttdoc_flujoDocumentos("id_subtipoDocumento_origen=" & obj_alquiler.a_int_id_subtipoDocumento & " and doc_subtipodocumento_destino_id_tipodocumento=" & enu_tipoDocumento.InventarioEntrada, "", "", f_str_empresaActual)
            If dtt_flujoDocumento.Rows.Count > 0 Then
                id_subtipodoc = dtt_flujoDocumento.Rows(0).Item("id_subtipoDocumento_destino")
            Else
                id_subtipodoc = enu_subTipoDocumento.ALQ_Ent_por_devolucionAlquiler
            End If


        Else
            id_subtipodoc = enu_subTipoDocumento.ALQ_Ent_por_devolucionAlquiler

        End If

        With entr
            .a_str_prefijo = New doc_subtipoDocumento(id_subtipodoc, -1).a_str_prefijo
            .a_dat_fecha_fh = Now()
            .a_dat_fechaLimite_fh = Now()
            .a_dat_fechaSugerida_fh = Now()
            .a_int_id_tercero_cliente = obj_alquiler.a_int_id_tercero_cliente ' le cambie el tercero cliente
            .a_int_id_subtipoDocumento = id_subtipodoc
            .a_int_id_estadoTipoDocumento = Documento.f_int_estadoInicial(entr.a_int_id_subtipoDocumento, f_str_empresaActual("doc_estadotipodocumento"))
            .a_bol_esPorAjuste = False
            .a_int_id_sucursal = dtt_sucursal_bodega.Rows(0).Item("id")
            ' The description carries the rental's prefix and number, for example "entrada de
            ' elementos alquiler:" followed by prefix-number.
            .a_str_documento_entrada = "entrada de elementos alquiler:" & obj_alquiler.a_str_prefijo & "-" & obj_alquiler.a_int_documento_numero
            .a_int_id_usuario_recibe = f_int_usuarioActual()
            .a_int_id_documento = a_int_id_doc_alquiler
            ' The priority is set only when a BAJA priority exists for entry documents.
            If dtt_prioridaddoc.Rows.Count > 0 Then
                .a_int_id_prioridadDocumento = dtt_prioridaddoc.Rows(0).Item("id")
            End If
            .a_int_id_estadoTipoDocumento = Documento.f_int_estadoInicial(entr.a_int_id_subtipoDocumento, f_str_empresaActual("doc_estadotipodocumento"))

            ' The insert fills entr.a_int_id, which every item below uses as its document.
            str_error = str_error & .f_strInsertar(f_str_licencia(True), f_str_empresaActual(), Nothing)
        End With
        If str_error = "" Then
            For Each dtr_Datos As DataRow In p_dtt.Rows
                Dim detalleAlquiler As New equ_detalleAlquiler(CInt(dtr_Datos.Item("id")), f_int_usuarioActual)

                Dim d_item_serie As New doc_itemDocumento(f_int_usuarioActual)

                cat_repuesto_serie = New cat_catalogo_repuesto(CInt(dtr_Datos.Item("id_catalogo")), f_int_usuarioActual)

                With d_item_serie
                    .a_int_id_bodega = CInt(dtr_Datos.Item("id_bodega"))
                    .a_int_id_catalogo = CInt(dtr_Datos.Item("id_catalogo"))
                    .a_dbl_cantidadEjecutado = CDbl(dtr_Datos.Item("cantidadDev"))
                    .a_int_id_documento = entr.a_int_id
                    .a_str_itemDocumento = cat_repuesto_serie.a_str_catalogo_repuesto
                    .a_dbl_cantidadPlaneado = CDbl(dtr_Datos.Item("cantidadDev"))
                    str_error = str_error & .f_strInsertar(f_str_licencia(True), f_str_empresaActual(), Nothing)
                End With
                detalleAlquiler.a_dat_fechaDevolucion_ff = CDate(dtr_Datos.Item("fechaDev"))
                ' Each row's return date is stored on its rental detail, and any update message is
                ' appended.
                str_error = str_error & detalleAlquiler.f_strActualizar(Nothing)
            Next
        End If

        Dim doc_entrada As doc_documento
        ' Closing requires no earlier message, the execute-movement box ticked, and a Cerrado
        ' state defined. The close date is the first row's return date.
        If str_error = "" AndAlso chb_ejecutarMovimiento.Checked AndAlso dtt_etdconcerrado.Rows.Count > 0 Then
            doc_entrada = New doc_documento(entr.a_int_id, f_int_usuarioActual)
            str_error = New Documento().f_str_cambiarEstadoDocumento(doc_entrada, Documento.f_int_estadoDocumento(enu_estadoEmov.Cerrado, enu_tipoDocumento.InventarioEntrada, f_str_empresaActual), f_str_empresaActual("doc_documento"), f_str_licencia(True), f_int_usuarioActual, f_str_empresaActual("gen_config"), f_str_empresaActual("doc_estadoTipoDocumento"), False, "", CDate(p_dtt.Rows(0).Item("fechaDev")), True, Nothing, Nothing, Nothing, True, "", True)
        End If
        Return str_error
    End Function
#End Region

#End Region


End Class

End Namespace
