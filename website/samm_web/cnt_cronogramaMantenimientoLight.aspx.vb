' Drives a maintenance schedule page. Visits are queried into the ViewState table m_dtt_visitas
' and shown in one of two ways: a seven-day week grid, whose cells carry encoded visit ids that
' s_mostrarVisitas expands into small tables, or a day grid whose checkboxes feed the shift, OT,
' programación and technician actions. The filter clause built by s_ejecutarFiltro is kept in
' ViewState as m_str_filtro and reused by the visit list, the calendar colours and the calendar
' tooltips. Page_Load sets labels, permissions and URL parameters only on the first request, then
' loads the selected date through Calendario4meses1_seleccionarFecha. Button and popup handlers
' change data and reload through s_cargarVisitas, and Page_LoadComplete runs after them to rebuild
' the week tables, calendar colours and tooltips from the latest data.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica
Imports capadatos
Imports System.Configuration
Namespace samm_web
Partial Public Class forms_cnt_cronogramaMantenimientoLight
    Inherits FormularioASPX

    ''' <summary>
    ''' SQL condition fragment with no leading "and", built by s_ejecutarFiltro and extended by
    ''' s_cargarVisitas for an authenticated client. It is kept in ViewState so postbacks and the
    ''' LoadComplete queries reuse the last applied filter. An empty value means no extra condition.
    ''' </summary>
    Private Property m_str_filtro() As String
        Get
            ' When the key has never been set this returns Nothing, and VB string comparison
            ' treats Nothing as equal to "", so checks such as m_str_filtro = "" hold on the first
            ' request.
            Return ViewState("m_str_filtro")
        End Get
        Set(ByVal p_str_filtro As String)
            ViewState("m_str_filtro") = p_str_filtro
        End Set
    End Property


    ''' <summary>
    ''' Almacena los detalles del equipo que se puede visualizar cuando se carga cada visita.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Property a_str_Detalles() As String
        Get
            ' Holds the preference value read at every Page_Load. f_tbl_visita treats an empty
            ' value as showing every detail; otherwise it looks for each detail's enum value
            ' inside a pipe-separated list.
            Return ViewState("a_str_Detalles")
        End Get
        Set(ByVal p_str_detalles As String)
            ViewState("a_str_Detalles") = p_str_detalles
        End Set
    End Property

    ''' <summary>
    ''' The visits currently on screen, stored in ViewState. Postback handlers such as
    ''' s_ejecutarCorrimiento, f_bol_proyecTemp and s_ajustaCronograma, and the LoadComplete
    ''' rendering, work from the rows the user saw without a new query. s_cargarDia adds the estilo,
    ''' catalogo and id_documento_ot columns after each load.
    ''' </summary>
    Private Property m_dtt_visitas As DataTable
        Get
            Return ViewState("m_dtt_visitas")
        End Get
        Set(ByVal p_dat_fechaFechaFiltroDesde As DataTable)
            ViewState("m_dtt_visitas") = p_dat_fechaFechaFiltroDesde
        End Set
    End Property

    ''' <summary>
    ''' One-shot flag. imbGuardarFiltro_Click sets it to 1 so the next s_cargarDia copies the filter
    ''' date range into the OT date pickers, and s_cargarDia resets it to 0 straight after. With any
    ''' other value s_cargarDia derives the pickers from the calendar date.
    ''' </summary>
    Private Property t_int_fecha As Integer
        Get
            ' An unset key returns Nothing, which converts to 0, so the flag starts cleared.
            Return ViewState("t_int_fecha")
        End Get
        Set(ByVal p_int_fecha As Integer)
            ViewState("t_int_fecha") = p_int_fecha
        End Set
    End Property

    ''' <summary>
    ''' Acción que se ejecuta cuando se oprime el botón de aceptar crear programacion del panel programar.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub imb_AceptarPro_Click(sender As Object, e As ImageClickEventArgs) Handles imb_AceptarPro.Click
        ' The client-side confirm added in Page_Load cancels the postback when the user declines,
        ' so this runs only after confirmation.
        s_crearProgramaciones()
    End Sub

    Protected Sub bti_ajustarcronograma_Click(sender As Object, e As ImageClickEventArgs) Handles bti_ajustarcronograma.Click
        ' Also guarded by the confirm dialog from Page_Load. s_ajustaCronograma reloads the visits
        ' itself before the alert is queued.
        s_ajustaCronograma()
        ' The alert is registered only after s_ajustaCronograma returns, and its text comes from
        ' the res_mensajes resource.
        ScriptManager.RegisterStartupScript(Me.Page, GetType(Page), "", "alert('" & f_str_textoDesdeArchivoRecurso("res_mensajes", "actualizacionSatisfactoria") & "')", True)
    End Sub

    ''' <summary>
    ''' Handles a day click on the calendar, and Page_Load also calls it directly with Nothing
    ''' arguments. Setting both filter pickers to the same day makes day mode in s_cargarVisitas
    ''' query exactly that day, and the print button is pointed at the week that contains it.
    ''' </summary>
    Protected Sub Calendario4meses1_seleccionarFecha(ByVal sender As Object, ByVal e As System.EventArgs) Handles Calendario4meses1.seleccionarFecha
        ff_fechaFiltroDesde.FechaSeleccionada = Calendario4meses1.a_dat_fechaSeleccionada
        ff_fechaFiltroHasta.FechaSeleccionada = Calendario4meses1.a_dat_fechaSeleccionada
        s_cargarVisitas()
        s_establecerFiltroReporteSemana(Calendario4meses1.a_dat_fechaSeleccionada)
    End Sub

    Protected Sub lnkSeleccionarVisita_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnkSeleccionarVisita.Click
        ' hddIdVisita is filled on the client just before this postback. A week table writes the
        ' pipe-joined ids of all visits in its cell (for example 101|102), a day row writes its
        ' own hidden value, and s_parametroURL copies the v query value.
        s_mostarPOPUP("cnt/pop_detalleVisita.ascx", hddIdVisita.Value, f_str_textoDesdeArchivoRecurso("res_etiquetas_cnt", "pop_detalleVisita"))
    End Sub

    Protected Sub Page_Init1(sender As Object, e As EventArgs) Handles Me.Init
        ' Runs on every request, postbacks included, so the base form's popup reference and the
        ' client script variables exist before any event handler uses them.
        popup = popInterno
        s_cargarDataJS()
    End Sub

    Protected Sub Page_LoadComplete(sender As Object, e As EventArgs) Handles Me.LoadComplete
        ' LoadComplete fires after Page_Load and after the postback event handlers, so these three
        ' calls render from the data those handlers just reloaded. The tables s_mostrarVisitas
        ' adds to week cells are dynamic controls that ASP.NET does not recreate on postback, so
        ' they are rebuilt on every request.
        s_mostrarVisitas()
        s_crearFechasCalendario()
        s_establecerToolTipEnCalendario()

        ' Script includes and the URL visit popup are registered only on the first request. The
        ' application version is appended as a query string, so browsers fetch new script files
        ' when the version changes.
        If Not IsPostBack Then
            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "contrato", "../../js/Contrato/contrato.js?" & Aplicacion.f_str_version())
            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "formulario", "../../js/Interfaz/formularios.js?" & Aplicacion.f_str_version())
            s_parametroURL()
        End If

        lbl_tercero_equipo.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "ter_tercero_equipo")
    End Sub

    Protected Sub bti_aceptar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        s_ejecutarFiltro()
    End Sub

    Protected Sub bus_tercero_seleccionar(sender As Object, e As System.EventArgs) Handles bus_tercero.seleccionar
        ' The search control returns a comma list of selected third-party ids, and the branch
        ' search is narrowed to them.
        s_tercero(bus_tercero.ValorSeleccionado)
    End Sub
    Private Sub s_tercero(ByVal p_str_idTercero As String)
        ' An empty selection removes the temporary filter, so the branch search lists everything
        ' again.
        If p_str_idTercero <> "" Then
            ' f_str_listaIds keeps only integer entries, so a selection of "12, 7" becomes
            ' id_tercero in(12,7).
            bus_sucursal.a_str_filtroTemporal = "id_tercero in(" & f_str_listaIds(p_str_idTercero) & ")"
        Else
            bus_sucursal.a_str_filtroTemporal = ""
        End If
        ' Rebinds immediately so the branch list shows the new filter in the same response.
        bus_sucursal.s_enlazar()
    End Sub


    Protected Sub bti_corrimiento_Click(sender As Object, e As ImageClickEventArgs) Handles bti_corrimiento.Click
        ' Shifts the checked visits of the day grid to the date in fec_fechaOT. See
        ' s_ejecutarCorrimiento for the rule that stops the loop.
        s_ejecutarCorrimiento()
    End Sub

    Protected Sub grd_visitas_RowDataBound(sender As Object, e As GridViewRowEventArgs) Handles grd_visitas.RowDataBound
        If e.Row.RowType = DataControlRowType.Header Then
            For i As Integer = 0 To e.Row.Cells.Count - 1
                For Each ctl As Control In e.Row.Cells(i).Controls
                    ' Headers render as LinkButtons because s_cargarSemana enables sorting on the
                    ' week grid.
                    If TypeOf ctl Is LinkButton Then
                        Dim btn As LinkButton = CType(ctl, LinkButton)

                        ' Splits the column name on $. A column named Monday$3$5 becomes "Monday
                        ' 3", a line break, then the visits label and 5. A name with fewer than
                        ' two $ would make index 1 or 2 fail.
                        btn.Text = btn.Text.Split("$")(0) & " " & btn.Text.Split("$")(1) & "<br/>" & Resources.res_etiquetas_cnt.visitas & ": " & btn.Text.Split("$")(2)
                        ' Returning false in onclick cancels the sort postback, and the style
                        ' changes make the header look like a plain label.
                        btn.Attributes("onclick") = "return false;"
                        btn.Style("backgroundColor") = "#28679d"
                        btn.Style("cursor") = "default"
                        btn.CssClass = ""
                    End If
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Acción que se ejecuta cuando se oprime aceptar sobre el popup.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub popInterno_aceptar(sender As Object, e As EventArgs) Handles popInterno.aceptar
        ' Only the corrimiento and eliminar commands change visits, so only they trigger a reload.
        ' Any other command, or a Nothing argument, leaves the grid as it is. A non-Nothing
        ' argument must be a CommandEventArgs for the casts to succeed.
        If Not e Is Nothing AndAlso (CType(e, CommandEventArgs).CommandName = "corrimiento" Or CType(e, CommandEventArgs).CommandName = "eliminar") Then
            Me.s_cargarVisitas()
        End If
    End Sub

    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Read on every request, postbacks included, so f_tbl_visita at LoadComplete uses the
        ' current preference.
        a_str_Detalles = f_str_leerPreferencia(enu_preferencias.cnt_cronogramaDetalleVisita.ToString)
        ' Hidden on each request. In the shown code, only s_ejecutarCorrimiento makes it visible
        ' again.
        lbl_mensajeError.Visible = False
        'carga principal del formulario.
        If Not IsPostBack Then
            ' A tercero id greater than 0 identifies the authenticated third party. Combined with
            ' the client and provider role flags below, it locks the filters to that party.
            Dim t_int_tercero As Integer = Perfil.f_int_terceroAutenticado(f_int_usuarioActual, f_str_empresaActual)
            Dim t_bol_esCliente As Boolean = Perfil.f_bool_esCliente(f_str_rolActual, f_str_empresaActual)
            Dim t_bol_esProveedor As Boolean = Perfil.f_bool_esProveedor(f_str_rolActual, f_str_empresaActual)
            Dim t_obj_seguridad As New samm_logica.Seguridad
            ' Permissions for the current role are loaded once and then checked for the
            ' ajustarCronograma action.
            t_obj_seguridad.s_setPermisos(f_str_rolActual)

            ' The error label text is set here once; later requests only toggle its visibility.
            lbl_mensajeError.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "tipoProyeccion")
            lbl_fecha_filtroDesde.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "fechaInicial")
            lbl_fecha_filtroHasta.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "fechaFinal")

            pnl_programar.GroupingText = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "crearProgramacion")
            pnl_programarUsuario.GroupingText = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "crearTecnico")
            lbl_inicio.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "fechaInicial")
            lbl_final.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "fechaFinal")
            lbl_hinicio.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "horaInicial")
            lbl_hfin.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "horaFinal")
            lbl_dia.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "diasSemana")
            lbl_comentario.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "ort_programacion_comentario")
            lbl_tecnicos.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "tecnicos")
            lbl_tecnicosUsuarios.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "tecnicos")

            ' busTecnicos is bound before a_str_filtros is assigned, so the habilitado and
            ' technician-cargo filter applies to the later s_enlazar calls made from
            ' s_cargarVisitas and s_cargarDia.
            busTecnicos.s_enlazar()
            lbl_tecnicos.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "tecnicos")
            busTecnicos.a_str_filtros = " habilitado= 1 and id_cargo in (select id from seg_cargo where estecnico=1)"
            ' The confirm dialogs return false when the user cancels, which stops the image button
            ' postback.
            bti_ajustarcronograma.Attributes.Add("onclick", "javascript:if(!confirm('" + f_str_textoDesdeArchivoRecurso("res_mensajes", "deseaContinuar") + "')){return false;};")
            imb_AceptarPro.Attributes.Add("onclick", "javascript:if(!confirm('" + f_str_textoDesdeArchivoRecurso("res_mensajes", "deseaContinuar") + "')){return false;};")
            ' Without the ajustarCronograma permission the button is rendered disabled.
            bti_ajustarcronograma.Enabled = t_obj_seguridad.f_bln_tienePermiso("cnt_visitaFija", "ajustarCronograma")
            Dim t_bln_proceso As Boolean = False
            'Configuracion inicial del calendario
            Calendario4meses1.a_bln_seleccionarSemana = False
            ' Builds today's date with no time part, so the day comparisons in f_dtt_crearDia and
            ' the calendar selection start at midnight.
            Dim t_dat_fechaActual As New Date(Now.Year, Now.Month, Now.Day)
            Calendario4meses1.a_dat_fechaSeleccionada = t_dat_fechaActual
            ' Loads today's visits in day mode, since a_bln_seleccionarSemana was set to False
            ' just above.
            Calendario4meses1_seleccionarFecha(Nothing, Nothing)


            'Configuracion inicial de los filtros 
            lbl_terceroComprador.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "ter_tercero_tercero_comprador")
            lbl_terceroProveedor.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "ter_tercero_tercero_proveedor")
            chk_parciales.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "permitirProgramacionParcial")
            chk_otsParaTodos.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "otsParaTodos")
            ' Client or provider users with a linked third party get the customer, contract and
            ' equipment searches fixed to that party. The filter is then applied at the end
            ' through t_bln_proceso.
            If (t_bol_esCliente Or t_bol_esProveedor) AndAlso t_int_tercero > 0 Then
                bus_tercero.ValorSeleccionado = t_int_tercero
                s_tercero(bus_tercero.ValorSeleccionado)
                bus_contrato.a_str_filtros = "id_tercero=" & t_int_tercero
                bus_equipo.a_str_filtros = "id_tercero=" & t_int_tercero
                t_bln_proceso = True
            End If
            'Filtro para configurar el list de solicitantes.
            If t_int_tercero > 0 Then
                If t_bol_esCliente Or t_bol_esProveedor Then
                    busTecnicosUsuarios.a_str_filtros = "id in (select id_usuario from view_ter_contacto where id_tercero=" & t_int_tercero & ") and (seg_cargo_esCoordinador = 1 or seg_cargo_esTecnico = 1) and habilitado=1"
                End If
                busTecnicosUsuarios.s_enlazar()
            Else
                busTecnicosUsuarios.a_str_filtros = "(seg_cargo_esCoordinador=1 or seg_cargo_esTecnico=1) and habilitado=1"
                busTecnicosUsuarios.s_enlazar()
            End If
            'Verificar si el formulario debe cargar parametros por url
            If Request.QueryString("t") <> "" Then
                ' Only the part of t before the first & is used.
                bus_tercero.ValorSeleccionado = Request.QueryString("t").Split("&")(0)
                ' When f contains an &, the text after the first = in its second part is taken as
                ' the selected date.
                If Request.QueryString("f") IsNot Nothing AndAlso Request.QueryString("f").Split("&").Length > 1 Then
                    Calendario4meses1.a_dat_fechaSeleccionada = Request.QueryString("f").Split("&")(1).Split("=")(1)
                End If
                t_bln_proceso = True
            End If
            If Request.QueryString("z") <> "" Then
                bus_zona.ValorSeleccionado = Request.QueryString("z")
                t_bln_proceso = True
            End If

            If Request.QueryString("te") <> "" Then
                bus_tercero.ValorSeleccionado = Request.QueryString("te")
                t_bln_proceso = True
            End If
            If Request.QueryString("tc") <> "" Then
                bus_tipocontrato.ValorSeleccionado = Request.QueryString("tc")
                t_bln_proceso = True
            End If

            ' Any f value switches the calendar to week mode, so s_cargarVisitas later loads seven
            ' days.
            If Request.QueryString("f") <> "" Then
                Calendario4meses1.a_bln_seleccionarSemana = True
                ' A value with no slashes is treated as yyyyMMdd: Insert(4) and then Insert(7)
                ' turn it into yyyy/MM/dd before CDate parses it. A value with slashes goes to
                ' CDate unchanged.
                If (Request.QueryString("f").Split("/").Length = 1) Then
                    Calendario4meses1.a_dat_fechaSeleccionada = CDate(Request.QueryString("f").Insert(4, "/").Insert(7, "/"))
                    t_bln_proceso = True
                Else
                    Calendario4meses1.a_dat_fechaSeleccionada = CDate(Request.QueryString("f"))
                    t_bln_proceso = True
                End If
            End If
            ' Reloads with the final calendar date, then builds and applies the filter clause,
            ' which loads the visits a second time with the filter.
            If t_bln_proceso Then
                Calendario4meses1_seleccionarFecha(Nothing, Nothing)
                s_ejecutarFiltro()
            End If
            chb_corrimientoSiguientesVisitas.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_cnt", "corrimientoSiguientesVisitas")
            ' The print link is set from the final selected date, after any URL date has been
            ' applied.
            Me.s_establecerFiltroReporteSemana(Calendario4meses1.a_dat_fechaSeleccionada)
            'Ocultar los mensajes de error
            lbl_mensajeProgramacion.Text = ""
        End If
    End Sub
    Public Sub s_cargarVisitas()
        ' f_int_clienteAutenticado is used as a Boolean, so any nonzero id limits the visits to
        ' that client by appending a ter.id condition to the stored filter.
        If f_int_clienteAutenticado() Then
            If m_str_filtro = "" Then
                m_str_filtro = "ter.id =" & f_int_clienteAutenticado()
            Else
                m_str_filtro = m_str_filtro & " and ter.id=" & f_int_clienteAutenticado()
            End If

        End If

        ' Week mode queries from the selected date to seven days later. It hides the day grid and
        ' the programming panels, and s_cargarSemana lays the visits out by day.
        If Calendario4meses1.a_bln_seleccionarSemana Then
            m_dtt_visitas = Contrato.f_dtt_visitasCronograma(Calendario4meses1.a_dat_fechaSeleccionada, Calendario4meses1.a_dat_fechaSeleccionada.AddDays(7), m_str_filtro, f_str_empresaActual("cnt_visitaFija"))
            grd_visitas.Visible = True
            pnl_programar.Visible = False
            pnl_programarUsuario.Visible = False
            grd_visitas_dia.Visible = False
            s_cargarSemana()

        Else
            ' Day mode uses the filter pickers when both hold a date (Date.MinValue means empty).
            ' Otherwise it uses the single calendar date as both ends of the range.
            If ff_fechaFiltroDesde.FechaSeleccionada <> Date.MinValue And ff_fechaFiltroHasta.FechaSeleccionada <> Date.MinValue Then
                m_dtt_visitas = Contrato.f_dtt_visitasCronograma(ff_fechaFiltroDesde.FechaSeleccionada, ff_fechaFiltroHasta.FechaSeleccionada, m_str_filtro, f_str_empresaActual("cnt_visitaFija"))
            Else
                m_dtt_visitas = Contrato.f_dtt_visitasCronograma(Calendario4meses1.a_dat_fechaSeleccionada, Calendario4meses1.a_dat_fechaSeleccionada, m_str_filtro, f_str_empresaActual("cnt_visitaFija"))
            End If

            grd_visitas_dia.Visible = True
            ' The panel is cleared first so that s_cargarDia can set the date pickers afterwards.
            s_limpiarPanelProgramar()
            'Si se encuentra una visita con ot se debe permitir la programacion
            Dim dta_visitas As DataView = m_dtt_visitas.DefaultView
            ' The programming panels are shown only when at least one loaded visit already has an
            ' OT id above 0.
            dta_visitas.RowFilter = "id_documento.ot >0"
            If dta_visitas.ToTable().Rows.Count > 0 Then
                pnl_programarUsuario.Visible = True
                pnl_programar.Visible = True
                busTecnicos.s_enlazar()
            Else
                pnl_programarUsuario.Visible = False
                pnl_programar.Visible = False
            End If

            ' The filter sits on the table's DefaultView, which is the view the day grid binds to
            ' in s_cargarDia. Clearing it keeps visits without an OT in the grid.
            dta_visitas.RowFilter = ""
            grd_visitas.Visible = False
            s_cargarDia()
        End If

        If ff_fechaFiltroDesde.FechaSeleccionada <> Date.MinValue And ff_fechaFiltroHasta.FechaSeleccionada <> Date.MinValue Then
            tbl_fechaOT.Visible = grd_visitas_dia.Visible
        Else
            tbl_fechaOT.Visible = grd_visitas_dia.Visible

        End If

        ' The OT creation, OT date and date-filter tables follow the day grid, so they are hidden
        ' in week mode.
        tbl_nuevaOT.Visible = grd_visitas_dia.Visible
        tbl_filtroFechas.Visible = grd_visitas_dia.Visible
    End Sub

    Private Sub s_cargarDataJS()
        ' Builds a Basic authorization value by base64-encoding a fixed user part, a colon and the
        ' current session id.
        Dim t_authKey As String = "Basic " + System.Convert.ToBase64String(System.Text.ASCIIEncoding.Default.GetBytes("token@cronograma" & ":" & Session.SessionID))
        ' The API base URL comes from the urlAPI application setting. AppSettingsReader throws if
        ' that key is missing.
        Dim t_urlApi As String = New System.Configuration.AppSettingsReader().GetValue("urlAPI", GetType(String))
        ' Exposes both values to the page's client code as the global script variables uApi and
        ' auth.
        ScriptManager.RegisterStartupScript(Me.Page, Me.Page.GetType(), "dataJS", "var uApi = '" & t_urlApi & "';" & "var auth = '" & t_authKey & "';", True)
    End Sub

    Private Sub s_cargarSemana()
        ' Column-wise merge: each day from f_dtt_crearDia becomes one column, and row i of the
        ' result holds the i-th entry of every day.
        Dim t_dat_fecha As Date = Calendario4meses1.a_dat_fechaSeleccionada
        Dim t_dtt_visitaS As New DataTable
        Dim t_dtt_dia As DataTable
        Dim t_int_indice As Byte = 0
        Dim t_int_indiceFila As Integer = 0

        ' Seven iterations, one per day starting at the selected date. A Byte counter covers 0 to
        ' 7.
        While t_int_indice < 7
            t_dtt_dia = f_dtt_crearDia(t_dat_fecha.AddDays(t_int_indice))
            t_dtt_visitaS.Columns.Add(t_dtt_dia.Columns(0).ColumnName)
            t_int_indiceFila = 0
            While t_int_indiceFila < t_dtt_dia.Rows.Count
                ' Existing rows are reused, and a day with more entries than the rows so far adds
                ' new rows. For example, if Monday has 3 entries and Tuesday 5, Tuesday fills rows
                ' 1 to 3 and adds rows 4 and 5, whose Monday cells stay empty.
                If t_dtt_visitaS.Rows.Count > t_int_indiceFila Then
                    t_dtt_visitaS.Rows(t_int_indiceFila)(t_dtt_dia.Columns(0).ColumnName) = t_dtt_dia.Rows(t_int_indiceFila)(0)
                Else
                    Dim t_dtr_visita As DataRow = t_dtt_visitaS.NewRow
                    t_dtr_visita(t_dtt_dia.Columns(0).ColumnName) = t_dtt_dia.Rows(t_int_indiceFila)(0)
                    t_dtt_visitaS.Rows.Add(t_dtr_visita)
                End If
                t_int_indiceFila = t_int_indiceFila + 1

            End While
            t_int_indice = t_int_indice + 1

        End While
        grd_visitas.AllowSorting = True
        grd_visitas.AutoGenerateColumns = True
        grd_visitas.DataSource = t_dtt_visitaS
        grd_visitas.DataBind()
        ' The day heading is only used in day mode.
        lbl_fechaSel.Text = ""
    End Sub

    Private Sub s_cargarDia()
        Dim t_obs_programaciones As String = ""
        Dim t_dat_fecha As Date = Calendario4meses1.a_dat_fechaSeleccionada
        ' Catalog rows grouped by id_visitaFija. Below they are used only to flag which visits
        ' have at least one catalog entry.
        Dim t_dta_visita As New DataView(samm_datos.cnt_visitaFija_catalogo.f_dttcnt_visitaFija_catalogos("1=1) group by (id_visitaFija", "1", "id_visitaFija", f_str_empresaActual("cnt_visitaFija")), "", "", DataViewRowState.CurrentRows)
        ' Company parameters for the default OT start time and end time. Either may be empty.
        Dim t_string_ots_default As String = Aplicacion.f_str_parametroGeneral(enu_config.defaultHoraOT.ToString, "ots", f_str_empresaActual)
        Dim t_tring_ots_default As String = Aplicacion.f_str_parametroGeneral(enu_config.defaultTmpOT.ToString, "ots", f_str_empresaActual)
        ' The shift button is enabled only with edit permission on cnt_visitaFija.
        bti_corrimiento.Enabled = Contrato.f_bol_permisoCronograma(f_str_rolActual, "cnt_visitaFija", "editar")
        ' After imbGuardarFiltro_Click the OT pickers take the filter range once. The flag is then
        ' cleared, so later loads go back to the calendar date.
        If t_int_fecha = 1 Then
            fecFechaIni.FechaSeleccionada = ff_fechaFiltroDesde.FechaSeleccionada
            fecFechaFin.FechaSeleccionada = ff_fechaFiltroHasta.FechaSeleccionada
            t_int_fecha = 0
        Else

            ' With a default time such as 08:30, the start is the calendar date at hour 8, because
            ' only the part before the colon is used. Without one, the start is the calendar date
            ' at midnight. The end begins equal to the start.
            If t_string_ots_default <> "" Then
                fecFechaIni.FechaSeleccionada = New Date(t_dat_fecha.Year, t_dat_fecha.Month, t_dat_fecha.Day, t_string_ots_default.Split(":")(0), 0, 0)
            Else
                fecFechaIni.FechaSeleccionada = t_dat_fecha
            End If
            fecFechaFin.FechaSeleccionada = fecFechaIni.FechaSeleccionada
        End If
        If t_string_ots_default <> "" Then
            ' The time pickers get the default start and end times when these are configured.
            fecHoraIni.FechaSeleccionada = CDate(t_string_ots_default)
        End If
        If t_tring_ots_default <> "" Then
            fecHoraFin.FechaSeleccionada = CDate(t_tring_ots_default)
        End If
        ' Rebinds the technician list and the weekday checklist. s_enlazarDias reselects the
        ' values 1 to 5 on every day load.
        busTecnicos.s_enlazar()
        s_enlazarDias()

        ' The columns are added to the freshly queried table. s_cargarVisitas replaces
        ' m_dtt_visitas before each call, so Columns.Add does not meet a name that already exists.
        m_dtt_visitas.Columns.Add("estilo")
        m_dtt_visitas.Columns.Add("catalogo", GetType(Boolean))
        m_dtt_visitas.Columns.Add("id_documento_ot", GetType(Integer))
        For Each t_dtr_visita As DataRow In m_dtt_visitas.Rows
            ' A visit is flagged catalogo when any catalog row points to its id.
            t_dta_visita.RowFilter = "id_visitaFija=" & t_dtr_visita("id")
            If t_dta_visita.ToTable.Rows.Count > 0 Then
                t_dtr_visita("catalogo") = True
            Else
                t_dtr_visita("catalogo") = False
            End If
            ' estilo holds the f_str_estiloVisita state, and id_documento_ot repeats
            ' id_documento.ot under a name without a dot.
            t_dtr_visita("estilo") = f_str_estiloVisita(t_dtr_visita)
            t_dtr_visita("id_documento_ot") = t_dtr_visita("id_documento.ot")
        Next
        grd_visitas_dia.DataSource = m_dtt_visitas
        grd_visitas_dia.DataBind()
        ' The header checkbox script receives the row count and the grid client id so it can
        ' toggle every row.
        If grd_visitas_dia.Rows.Count > 0 Then
            CType(grd_visitas_dia.HeaderRow.FindControl("chb_seleccionar"), CheckBox).Attributes("onclick") = "s_guardarcheckTodo(this," & grd_visitas_dia.Rows.Count & "," & grd_visitas_dia.ClientID & ");"
            Dim t_str_visitas_todos As String = ""
            For Each t_dtr_visita As GridViewRow In grd_visitas_dia.Rows
                Dim t_lbl_id As Label = (CType(t_dtr_visita.FindControl("lbl_id"), Label))
                Dim t_hyp_ot As HyperLink = (CType(t_dtr_visita.FindControl("hyp_ot"), HyperLink))
                ' The OT id is read from the text after the first = in the link URL, so ...?id=57
                ' gives 57. Rows with an OT get the programming tooltip; rows without one are
                ' collected and wired to s_guardarCheck.
                If t_hyp_ot.NavigateUrl.Split("=")(1) > 0 Then
                    t_obs_programaciones = f_str_programaciones(t_hyp_ot.NavigateUrl.Split("=")(1), f_str_empresaActual())
                    If t_obs_programaciones <> "" Then
                        t_hyp_ot.Attributes("onmouseover") = "javascript:s_mostrarBocadillo(event, '" + t_obs_programaciones + "') ;"
                        t_hyp_ot.Attributes("onmouseout") = "javascript:ocultar_bocadillo();"
                    End If
                Else
                    ' Only visits without an OT enter the list passed to setAllVisitas.
                    t_str_visitas_todos = t_str_visitas_todos & t_lbl_id.Text & ","
                    CType(t_dtr_visita.FindControl("chb_seleccionar"), CheckBox).Attributes("onclick") = "s_guardarCheck(" & t_lbl_id.Text & ", this);"
                End If
                t_hyp_ot = Nothing
            Next
            If t_str_visitas_todos.Length > 0 Then
                ' Removes the trailing comma and adds brackets, so ids 15 and 22 become [15,22], a
                ' JavaScript array literal.
                t_str_visitas_todos = "[" & t_str_visitas_todos.Substring(0, t_str_visitas_todos.Length - 1) & "]"
                ' addScriptTags is False because the script string already carries its own script
                ' tags.
                ScriptManager.RegisterStartupScript(Me.Page, Me.Page.GetType(), "allVisits", "<script>setAllVisitas(" & t_str_visitas_todos & ");</script>", False)
            End If
        End If

        ' The heading shows the upper-cased weekday, day and month of the calendar date, plus the
        ' number of loaded visits.
        lbl_fechaSel.Text = Format(t_dat_fecha, "dddd dd MMMM").ToUpper + " - " & Resources.res_etiquetas_cnt.visitas & ": " & m_dtt_visitas.Rows.Count
    End Sub

    Public Function GetHeaderText() As String
        ' Header text for the contract provider column, read from res_campoGrilla.
        Return f_str_textoDesdeArchivoRecurso("res_campoGrilla", "cnt_contrato_proveedor")
    End Function

    ''' <summary>
    ''' Crea un objeto DataTable que representa la información y programaciones que tienen las visitas de un día. Ademas mantiene las relaciones con los ids 
    ''' originales de las visitas y sus otss.
    ''' </summary>
    ''' <param name="t_fecha">Fecha a crear</param>
    ''' <returns>DataTable con la información para una fecha</returns>
    ''' <remarks></remarks>
    Private Function f_dtt_crearDia(ByVal t_fecha As Date) As DataTable
        Dim t_dtt_dia As New DataTable
        Dim t_dtr_dia As DataRow
        ' The column name holds the weekday and day number separated by $, and the visit count is
        ' appended at the end. For example, Monday$3$ later becomes Monday$3$2.
        Dim t_int_columna As String = Format(t_fecha, "dddd") + "$" + t_fecha.Day.ToString + "$"
        t_dtt_dia.Columns.Add(New DataColumn(t_int_columna))
        Dim t_int_indice As Integer = 0
        Dim t_equ_filtrados As String = ""
        ' A visit belongs to this day when its fecha falls in the half-open range from this
        ' midnight to the next.
        For Each t_dtr_visita As DataRow In m_dtt_visitas.Rows
            If t_dtr_visita("fecha") >= t_fecha And t_dtr_visita("fecha") < t_fecha.AddDays(1) Then
                ' Finds the visits of the same equipment on the same day so they share one cell.
                Dim t_dtr_recoleccion As DataRow() = m_dtt_visitas.Select("IdEquipo=" & t_dtr_visita("IdEquipo"))
                Dim t_id_visitas As String = ""
                For Each Dtr_equRelacionado As DataRow In t_dtr_recoleccion
                    If Dtr_equRelacionado("fecha") >= t_fecha And Dtr_equRelacionado("fecha") < t_fecha.AddDays(1) Then
                        t_id_visitas = t_id_visitas & "," & Dtr_equRelacionado("id")
                    End If
                Next

                ' Substring(1) drops the leading comma. The list is never empty, because the
                ' current visit matches its own equipment and day.
                Dim t_visitasFiltro As DataRow() = m_dtt_visitas.Select("id in (" & t_id_visitas.Substring(1) & ")")

                t_dtr_dia = t_dtt_dia.NewRow
                For Each Dtr_equRelacionado As DataRow In t_visitasFiltro
                    ' t_equ_filtrados records each equipment already output as |id|. Later visits
                    ' of that equipment add nothing, and no row is added for them. For example,
                    ' visits 101 and 102 of equipment 10 and visit 103 of equipment 11 give the
                    ' cells 101$102 and 103.
                    If Not t_equ_filtrados.Contains("|" & Dtr_equRelacionado("IdEquipo") & "|") Then
                        If t_dtr_dia(t_int_columna) Is DBNull.Value Then
                            t_dtr_dia(t_int_columna) &= t_dtr_visita("id")
                        Else
                            t_dtr_dia(t_int_columna) &= "$" & Dtr_equRelacionado("id")
                        End If
                    End If
                Next
                ' The visit's fechaIngles is appended after a |. s_mostrarVisitas uses that | to
                ' recognise encoded cells and takes the ids before it.
                If Not t_dtr_dia(t_int_columna) Is DBNull.Value Then
                    t_dtr_dia(t_int_columna) &= "|" & t_dtr_visita("fechaIngles")
                    t_dtt_dia.Rows.Add(t_dtr_dia)
                End If

                'Registrar los equipos ya agregados
                t_equ_filtrados = t_equ_filtrados & "|" & t_dtr_visita("IdEquipo") & "|"
                ' Counts every visit of the day, not rows, so the header shows total visits. In
                ' the example above the column becomes Monday$3$3.
                t_int_indice = t_int_indice + 1
            End If
        Next

        t_dtt_dia.Columns(0).ColumnName += t_int_indice.ToString
        Return t_dtt_dia
    End Function

    ''' <summary>
    ''' Crea la vista grafica de una visita de un día basado en un rango de pasos.
    ''' </summary>
    ''' <param name="p_dtr_visita">Arreglo de DataRow con la información de la visita</param>
    ''' <returns>Tabla de la visita a mostrar</returns>
    ''' <remarks></remarks>
    Private Function f_tbl_visita(ByVal p_dtr_visita As DataRow()) As Table
        ' Renders one week-grid cell as a single-cell table. It holds an optional rental link, an
        ' optional OT link, the detail lines of the first visit, and one tempario line per visit.
        Dim t_tbl_visita As New Table
        Dim t_tblRw_visita As New TableRow
        Dim t_tblCel_visita As New TableCell
        Dim t_str_programaciones As String = ""
        ' An empty preference shows every detail.
        Dim t_bol_verDetalles As Boolean = IIf(a_str_Detalles = "", True, False)
        'Obtener la información general de la visita
        Dim t_dtr_visita As DataRow = p_dtr_visita(0)
        'Obtener la información del alquiler
        Dim t_hyp_alquiler As New HyperLink
        Dim t_str_visitas As String = ""
        ' The rental detail comes back as id|html. The id builds the link and the html feeds the
        ' hover bubble.
        Dim t_str_detalleAlquiler As String = f_str_obtenerDetalleAlquiler(p_dtr_visita(0)("idequipo"))
        Dim t_lbl_separador_alquiler As New Label
        If t_str_detalleAlquiler <> "" Then
            t_hyp_alquiler.ImageUrl = "~/images/iconos/prestamo.gif"
            t_hyp_alquiler.Text = "-"
            t_hyp_alquiler.NavigateUrl = "../../forms/doc/doc_documento_alquiler.aspx?id=" + t_str_detalleAlquiler.Split("|")(0)
            t_hyp_alquiler.Attributes("onmouseover") = "javascript:s_mostrarBocadillo(event, '" + t_str_detalleAlquiler.Split("|")(1) + "') ;"
            t_hyp_alquiler.Attributes("onmouseout") = "javascript:ocultar_bocadillo();"
            t_hyp_alquiler.Attributes("style") = "align:right;"

            'Agregar
            t_tblCel_visita.Controls.Add(t_hyp_alquiler)
            t_lbl_separador_alquiler.Text = "</br>"
            t_tblCel_visita.Controls.Add(t_lbl_separador_alquiler)
        End If

        t_tbl_visita.ID = "tbl_vis_" & t_dtr_visita("id")
        Dim t_lbl_contenido As New Label
        'Generar información de OT
        If p_dtr_visita(0)("id_documento.ot") > 0 Then

            Dim t_hyp_ot As New HyperLink
            t_hyp_ot.Target = "_blank"
            t_hyp_ot.CssClass = "lnk"
            t_hyp_ot.NavigateUrl = "../../forms/doc/doc_documento_ot.aspx?id=" & p_dtr_visita(0)("id_documento.ot")
            ' Prefix and number are HTML-encoded before being shown as link text.
            t_hyp_ot.Text = System.Web.HttpUtility.HtmlEncode(p_dtr_visita(0)("prefijo") & "-" & p_dtr_visita(0)("numero"))
            t_str_programaciones = f_str_programaciones(p_dtr_visita(0)("id_documento.ot"), f_str_empresaActual)
            If t_str_programaciones <> "" Then
                t_hyp_ot.Attributes("onmouseover") = "javascript:s_mostrarBocadillo(event, '" + t_str_programaciones + "') ;"
                t_hyp_ot.Attributes("onmouseout") = "javascript:ocultar_bocadillo();"
            End If
            'Agregar
            t_tblCel_visita.Controls.Add(t_hyp_ot)
            t_lbl_contenido.Text += "</br>"

        End If
        t_tblCel_visita.Style("white-space") = "normal"
        t_lbl_contenido.CssClass = "lbl_textoCronograma"
        ' When an OT link was added, the label text was </br> and becomes <br/>; otherwise it
        ' becomes empty. The detail lines are appended after this.
        t_lbl_contenido.Text = IIf(t_lbl_contenido.Text = "", "", "<br/>")
        ' Passed ByRef to f_str_ajusteEstilofila, which flips it after each field, so the shown
        ' fields alternate between black and the default colour.
        Dim t_bol_estilo As Boolean = True

        ' Each detail block matches the enum value in four ways: as the whole preference, or as
        ' the first, last or a middle item of a pipe list. With a preference A|B|C, A matches by
        ' StartsWith, B by Contains and C by EndsWith.
        If t_bol_verDetalles OrElse a_str_Detalles = enu_detalleVisitaCronogramaLight.contrato & "" OrElse a_str_Detalles.StartsWith(enu_detalleVisitaCronogramaLight.contrato & "|") OrElse a_str_Detalles.EndsWith("|" & enu_detalleVisitaCronogramaLight.contrato) OrElse a_str_Detalles.Contains("|" & enu_detalleVisitaCronogramaLight.contrato & "|") Then
            t_lbl_contenido.Text += f_str_ajusteEstilofila(t_dtr_visita("contrato") & " - " & t_dtr_visita("numero_contrato"), t_bol_estilo)
        End If

        If t_bol_verDetalles OrElse a_str_Detalles = enu_detalleVisitaCronogramaLight.equipo & "" OrElse a_str_Detalles.StartsWith(enu_detalleVisitaCronogramaLight.equipo & "|") OrElse a_str_Detalles.EndsWith("|" & enu_detalleVisitaCronogramaLight.equipo) OrElse a_str_Detalles.Contains("|" & enu_detalleVisitaCronogramaLight.equipo & "|") Then
            t_lbl_contenido.Text += f_str_ajusteEstilofila(t_dtr_visita("equipo"), t_bol_estilo)
        End If

        If t_bol_verDetalles OrElse a_str_Detalles = enu_detalleVisitaCronogramaLight.categoria_equipo & "" OrElse a_str_Detalles.StartsWith(enu_detalleVisitaCronogramaLight.categoria_equipo & "|") OrElse a_str_Detalles.EndsWith("|" & enu_detalleVisitaCronogramaLight.categoria_equipo) OrElse a_str_Detalles.Contains("|" & enu_detalleVisitaCronogramaLight.categoria_equipo & "|") Then
            t_lbl_contenido.Text += f_str_ajusteEstilofila(t_dtr_visita("cat_equ"), t_bol_estilo)
        End If

        If t_bol_verDetalles OrElse a_str_Detalles = enu_detalleVisitaCronogramaLight.equipo_serial & "" OrElse a_str_Detalles.StartsWith(enu_detalleVisitaCronogramaLight.equipo_serial & "|") OrElse a_str_Detalles.EndsWith("|" & enu_detalleVisitaCronogramaLight.equipo_serial) OrElse a_str_Detalles.Contains("|" & enu_detalleVisitaCronogramaLight.equipo_serial & "|") Then
            ' Not t_bol_estilo is an expression, so VB passes a temporary copy ByRef. The serial
            ' line uses the opposite colour, and the alternation for the following fields is not
            ' changed.
            t_lbl_contenido.Text += f_str_ajusteEstilofila(t_dtr_visita("equipo_serial"), Not t_bol_estilo)
        End If

        If t_bol_verDetalles OrElse a_str_Detalles = enu_detalleVisitaCronogramaLight.equipo_direccion & "" OrElse a_str_Detalles.StartsWith(enu_detalleVisitaCronogramaLight.equipo_direccion & "|") OrElse a_str_Detalles.EndsWith("|" & enu_detalleVisitaCronogramaLight.equipo_direccion) OrElse a_str_Detalles.Contains("|" & enu_detalleVisitaCronogramaLight.equipo_direccion & "|") Then
            t_lbl_contenido.Text += f_str_ajusteEstilofila(t_dtr_visita("equipo_direccion"), t_bol_estilo)
        End If

        If t_bol_verDetalles OrElse a_str_Detalles = enu_detalleVisitaCronogramaLight.equipo_telefono & "" OrElse a_str_Detalles.StartsWith(enu_detalleVisitaCronogramaLight.equipo_telefono & "|") OrElse a_str_Detalles.EndsWith("|" & enu_detalleVisitaCronogramaLight.equipo_telefono) OrElse a_str_Detalles.Contains("|" & enu_detalleVisitaCronogramaLight.equipo_telefono & "|") Then
            t_lbl_contenido.Text += f_str_ajusteEstilofila(t_dtr_visita("equipo_telefono"), t_bol_estilo)
        End If

        If t_bol_verDetalles OrElse a_str_Detalles = enu_detalleVisitaCronogramaLight.horometro & "" OrElse a_str_Detalles.StartsWith(enu_detalleVisitaCronogramaLight.horometro & "|") OrElse a_str_Detalles.EndsWith("|" & enu_detalleVisitaCronogramaLight.horometro) OrElse a_str_Detalles.Contains("|" & enu_detalleVisitaCronogramaLight.horometro & "|") Then
            t_lbl_contenido.Text += f_str_ajusteEstilofila(t_dtr_visita("horometro"), t_bol_estilo)
        End If

        If t_bol_verDetalles OrElse a_str_Detalles = enu_detalleVisitaCronogramaLight.tercero_nombrecorto & "" OrElse a_str_Detalles.StartsWith(enu_detalleVisitaCronogramaLight.tercero_nombrecorto & "|") OrElse a_str_Detalles.EndsWith("|" & enu_detalleVisitaCronogramaLight.tercero_nombrecorto) OrElse a_str_Detalles.Contains("|" & enu_detalleVisitaCronogramaLight.tercero_nombrecorto & "|") Then
            t_lbl_contenido.Text += f_str_ajusteEstilofila(t_dtr_visita("tercero_nombrecorto"), t_bol_estilo)
        End If

        If t_bol_verDetalles OrElse a_str_Detalles = enu_detalleVisitaCronogramaLight.sucursal & "" OrElse a_str_Detalles.StartsWith(enu_detalleVisitaCronogramaLight.sucursal & "|") OrElse a_str_Detalles.EndsWith("|" & enu_detalleVisitaCronogramaLight.sucursal) OrElse a_str_Detalles.Contains("|" & enu_detalleVisitaCronogramaLight.sucursal & "|") Then
            t_lbl_contenido.Text += f_str_ajusteEstilofila(t_dtr_visita("sucursal"), t_bol_estilo)
        End If

        If t_bol_verDetalles OrElse a_str_Detalles = enu_detalleVisitaCronogramaLight.zona & "" OrElse a_str_Detalles.StartsWith(enu_detalleVisitaCronogramaLight.zona & "|") OrElse a_str_Detalles.EndsWith("|" & enu_detalleVisitaCronogramaLight.zona) OrElse a_str_Detalles.Contains("|" & enu_detalleVisitaCronogramaLight.zona & "|") Then
            t_lbl_contenido.Text += f_str_ajusteEstilofila(t_dtr_visita("zona"), t_bol_estilo)
        End If

        If t_bol_verDetalles OrElse a_str_Detalles = enu_detalleVisitaCronogramaLight.horometroEsperado & "" OrElse a_str_Detalles.StartsWith(enu_detalleVisitaCronogramaLight.horometroEsperado & "|") OrElse a_str_Detalles.EndsWith("|" & enu_detalleVisitaCronogramaLight.horometroEsperado) OrElse a_str_Detalles.Contains("|" & enu_detalleVisitaCronogramaLight.horometroEsperado & "|") Then
            t_lbl_contenido.Text += f_str_ajusteEstilofila(t_dtr_visita("horometroEsperado"), t_bol_estilo)
        End If

        t_lbl_contenido.Text += "</br>"

        t_lbl_contenido.Style("cursor") = "pointer"
        t_tblCel_visita.Controls.Add(t_lbl_contenido)
        t_tblCel_visita.Style("padding") = "5px"
        t_tblCel_visita.HorizontalAlign = HorizontalAlign.Right
        t_tbl_visita.BorderStyle = BorderStyle.Solid
        t_tblRw_visita.Controls.Add(t_tblCel_visita)
        t_tbl_visita.Controls.Add(t_tblRw_visita)
        t_tbl_visita.CellPadding = 0
        t_tbl_visita.CellSpacing = 0
        ' Set from the first visit here, then reassigned for each visit in the loop below, so the
        ' last visit in the array decides the final CSS class.
        t_tbl_visita.CssClass = "cronograma_" & f_str_estiloVisita(t_dtr_visita)

        ' Adds one tempario line per visit when that detail is enabled. It also collects the visit
        ' ids joined by |, such as 101|102, for the click handler set after the loop.
        For Each dtr_visita As DataRow In p_dtr_visita
            Dim t_lbl_contenidoTempario As New Label
            t_tblCel_visita.Style("white-space") = "normal"
            t_lbl_contenidoTempario.CssClass = "lbl_textoCronograma"
            t_lbl_contenidoTempario.Text = IIf(t_lbl_contenidoTempario.Text = "", "", "<br/>")
            If t_bol_verDetalles OrElse a_str_Detalles = enu_detalleVisitaCronogramaLight.tempario & "" OrElse a_str_Detalles.StartsWith(enu_detalleVisitaCronogramaLight.tempario & "|") OrElse a_str_Detalles.EndsWith("|" & enu_detalleVisitaCronogramaLight.tempario) OrElse a_str_Detalles.Contains("|" & enu_detalleVisitaCronogramaLight.tempario & "|") Then
                t_lbl_contenidoTempario.Text &= "<span style=""color:black"" ><b>" & System.Web.HttpUtility.HtmlEncode(Convert.ToString(dtr_visita("tempario"))) & "</b></span><br/>"
            End If
            'Reescribir estilos del label
            t_lbl_contenidoTempario.Style("cursor") = "pointer"
            'Agregar
            t_tblCel_visita.Controls.Add(t_lbl_contenidoTempario)
            t_tblCel_visita.Style("padding") = "5px"
            t_tblCel_visita.HorizontalAlign = HorizontalAlign.Right
            t_tbl_visita.BorderStyle = BorderStyle.Solid
            t_tblRw_visita.Controls.Add(t_tblCel_visita)
            t_tbl_visita.Controls.Add(t_tblRw_visita)
            t_tbl_visita.CellPadding = 0
            t_tbl_visita.CellSpacing = 0
            t_tbl_visita.CssClass = "cronograma_" & f_str_estiloVisita(dtr_visita)
            If t_str_visitas = "" Then
                t_str_visitas = dtr_visita("id")
            Else
                t_str_visitas += "|" & dtr_visita("id")
            End If

        Next

        'Generar evento de carga
        t_tbl_visita.Attributes("onclick") = "MM_findObj('" & hddIdVisita.ClientID & "').value='" & t_str_visitas & "'; " & _
      Page.ClientScript.GetPostBackClientHyperlink(lnkSeleccionarVisita, "")

        ' The onclick set above writes the collected ids into hddIdVisita and fires the
        ' lnkSeleccionarVisita postback, which opens the visit detail popup.
        Return t_tbl_visita
    End Function

    ''' <summary>
    ''' Función utilizada para retornar la estructura para mostrar las etiquetas: tipo valor. Esta función toma un valor para saber si se debe aplicar color
    ''' y modifica la variable del parametro para que se alterne el valor.
    ''' </summary>
    ''' <param name="p_str_valor">Valor a mostrar</param>
    ''' <param name="p_bol_aplica">Determina se verifica si se debe aplicar color</param>
    ''' <returns>Cadena con la plantilla de mostrado de información</returns>
    ''' <remarks>Esta función modifica la variable del parámetro que indica si se usa color para que al acabar se indique la alternacion, esta ultima variable debe tener el parámetro con ref</remarks>
    Private Function f_str_ajusteEstilofila(ByVal p_str_valor As String, ByRef p_bol_aplica As Boolean) As String
        Dim t_str_texto As String = ""
        ' Encoded first, so markup characters in the value are shown as text.
        Dim t_str_valor As String = System.Web.HttpUtility.HtmlEncode(p_str_valor)
        If p_bol_aplica Then
            t_str_texto = "<span style=""color:black"" >" & t_str_valor & "</span><br/>"
        Else
            t_str_texto = t_str_valor & "<br/>"
        End If
        ' Flipping the ByRef flag makes the caller's next field use the other style. True yields a
        ' black span and sets the flag to false; the next call yields plain text and sets it to
        ' true.
        p_bol_aplica = Not p_bol_aplica
        Return t_str_texto
    End Function

    ''' <summary>
    ''' Función utilizada para determinar el estilo a aplicar para un dataRow de la tabla cnt_visitaFija y cnt_visitaFija_catalogo
    ''' </summary>
    ''' <param name="p_dtr_visita">DataRow de la visita a la que se le va a determinar el estilo.</param>
    ''' <returns>Estilo a aplicar.</returns>
    ''' <remarks></remarks>
    Private Function f_str_estiloVisita(ByVal p_dtr_visita As DataRow) As String
        Dim t_str_estilo As String = ""
        ' A visit with an OT is documentoCerrado when the OT state code is CER, and
        ' documentoAbierto otherwise.
        If p_dtr_visita("id_documento.ot") > 0 Then
            If p_dtr_visita("codigoEstadoOT") = "CER" Then
                t_str_estilo &= enu_estadosCronogramaEstatico.documentoCerrado
            Else
                t_str_estilo &= enu_estadosCronogramaEstatico.documentoAbierto
            End If
        Else
            ' Without an OT, a visit later than the current time is proyectada, and one at or
            ' before it is retraso.
            If p_dtr_visita("fecha") > Now Then
                t_str_estilo &= enu_estadosCronogramaEstatico.proyectada
            Else
                t_str_estilo &= enu_estadosCronogramaEstatico.retraso
            End If
        End If
        Return t_str_estilo
    End Function

    Private Sub s_mostrarVisitas()
        ' Week mode expands the encoded cells, and day mode wires the row images. Both run at
        ' LoadComplete, after the handlers have reloaded the grids.
        If Calendario4meses1.a_bln_seleccionarSemana Then
            For Each grw_visita As GridViewRow In grd_visitas.Rows
                For i As Byte = 0 To grw_visita.Cells.Count - 1
                    ' Only cells written by f_dtt_crearDia contain a |, so empty cells are
                    ' skipped.
                    If grw_visita.Cells(i).Text.Contains("|") Then
                        ' The ids before the | are separated by $, so 101$102|... becomes the
                        ' select Id in (101,102) on m_dtt_visitas.
                        grw_visita.Cells(i).Controls.Add(f_tbl_visita(m_dtt_visitas.Select("Id in (" & grw_visita.Cells(i).Text.Split("|")(0).Replace("$", ",") & ")")))
                    End If
                Next
            Next
        Else
            For Each grd_visitaDia As GridViewRow In grd_visitas_dia.Rows
                Dim t_img_estilo As Image = grd_visitaDia.FindControl("img_estilo")
                Dim t_hddIdVisita As HiddenField = grd_visitaDia.FindControl("hddIdVisita")
                ' Clicking a row image puts the row's hidden visit id into the page-level
                ' hddIdVisita and posts back through lnkSeleccionarVisita.
                t_img_estilo.Attributes("onclick") = "MM_findObj('" & hddIdVisita.ClientID & "').value='" & t_hddIdVisita.Value & "'; " & _
                Page.ClientScript.GetPostBackClientHyperlink(lnkSeleccionarVisita, "")
            Next
        End If
    End Sub

    Private Sub s_crearFechasCalendario()
        ' Colours the calendar over five months from the displayed month, using the same stored
        ' filter as the visit list.
        Dim t_dat_fechaActual As Date = Calendario4meses1.a_dat_fechaMostrada
        Dim t_dtt_visitas As DataTable = Contrato.f_dtt_visitasCronograma(t_dat_fechaActual, t_dat_fechaActual.AddMonths(5), m_str_filtro, f_str_empresaActual("cnt_visitaFija"))
        Dim t_dtt_fechas As New DataTable
        Dim t_dtr_fecha As DataRow
        Dim enu_estiloCalendario As enu_coloresCalendario = enu_coloresCalendario.t_str_blanco
        ' Nothing for a Date is Date.MinValue, which marks that no day has been started yet.
        Dim t_dat_fechaEvaluada As Date = Nothing
        Dim t_int_cerrada As Integer = 0
        Dim t_int_abierta As Integer = 0
        Dim t_int_ot As Integer = 0

        t_dtt_fechas.Columns.Add("fecha", GetType(Date))
        t_dtt_fechas.Columns.Add("estilo", GetType(Integer))

        ' Rows are grouped into days by comparing each date with the previous row's, so only
        ' consecutive rows of the same day merge. The query result must therefore be ordered by
        ' fecha.
        For Each t_dtr_visita As DataRow In t_dtt_visitas.Rows
            If t_dat_fechaEvaluada <> CDate(t_dtr_visita("fecha")).Date Then
                ' When the day changes, the finished day is classified and stored before the
                ' counters reset.
                If t_dat_fechaEvaluada <> Nothing Then

                    ' The rules per day are as follows. If every OT is closed and no visit lacks
                    ' an OT, the day is verde. For a future day: no visit without an OT gives
                    ' amaVerde, no OT at all gives naranja, and a mix gives amarillo. For today or
                    ' earlier: any visit without an OT gives rojo, and otherwise open OTs give
                    ' naranja. For example, a past day with three OTs, two of them closed, ends
                    ' naranja.
                    If t_int_ot = t_int_cerrada And t_int_abierta = 0 Then
                        enu_estiloCalendario = enu_coloresCalendario.t_str_verde
                    ElseIf t_dat_fechaEvaluada > Now Then
                        If t_int_abierta = 0 Then
                            enu_estiloCalendario = enu_coloresCalendario.t_str_amaVerde
                        ElseIf t_int_ot = 0 Then
                            enu_estiloCalendario = enu_coloresCalendario.t_str_naranja
                        Else
                            enu_estiloCalendario = enu_coloresCalendario.t_str_amarillo
                        End If
                    Else
                        If t_int_abierta > 0 Then
                            enu_estiloCalendario = enu_coloresCalendario.t_str_rojo
                        ElseIf t_int_ot > t_int_cerrada Then
                            enu_estiloCalendario = enu_coloresCalendario.t_str_naranja
                        End If
                    End If

                    t_dtr_fecha = t_dtt_fechas.NewRow
                    t_dtr_fecha("fecha") = t_dat_fechaEvaluada
                    t_dtr_fecha("estilo") = enu_estiloCalendario
                    t_dtt_fechas.Rows.Add(t_dtr_fecha)
                End If
                ' Starts the next day with white and zeroed counters.
                t_dat_fechaEvaluada = CDate(t_dtr_visita("fecha")).Date
                enu_estiloCalendario = enu_coloresCalendario.t_str_blanco
                t_int_cerrada = 0
                t_int_abierta = 0
                t_int_ot = 0

            End If
            ' Counts, for the current day, the OTs, the closed OTs (state code CER) and the visits
            ' without an OT.
            If t_dtr_visita("id_documento.ot") > 0 Then
                t_int_ot = t_int_ot + 1
                If t_dtr_visita("codigoestadoot") = "CER" Then
                    t_int_cerrada = t_int_cerrada + 1
                End If
            Else
                t_int_abierta = t_int_abierta + 1
            End If
        Next

        ' The last day has no following row to trigger it, so it is classified here with the same
        ' rules.
        If t_dat_fechaEvaluada <> Nothing Then

            If t_int_ot = t_int_cerrada And t_int_abierta = 0 Then
                enu_estiloCalendario = enu_coloresCalendario.t_str_verde
            ElseIf t_dat_fechaEvaluada > Now Then
                If t_int_abierta = 0 Then
                    enu_estiloCalendario = enu_coloresCalendario.t_str_amaVerde
                ElseIf t_int_ot = 0 Then
                    enu_estiloCalendario = enu_coloresCalendario.t_str_naranja
                Else
                    enu_estiloCalendario = enu_coloresCalendario.t_str_amarillo
                End If
            Else
                If t_int_abierta > 0 Then
                    enu_estiloCalendario = enu_coloresCalendario.t_str_rojo
                ElseIf t_int_ot > t_int_cerrada Then
                    enu_estiloCalendario = enu_coloresCalendario.t_str_naranja
                End If
            End If

            t_dtr_fecha = t_dtt_fechas.NewRow
            t_dtr_fecha("fecha") = t_dat_fechaEvaluada
            t_dtr_fecha("estilo") = enu_estiloCalendario
            t_dtt_fechas.Rows.Add(t_dtr_fecha)
        End If

        ' Hands the date and colour table to the calendar control. estilo holds the enum's integer
        ' value.
        Calendario4meses1.a_dtt_fechas = t_dtt_fechas

    End Sub

    ''' <summary>
    ''' Obtiene la cantidad de los componentes de un fecha extraida de la base de datos. Estos componentes estan delimitados por la coma (,).
    ''' </summary>
    ''' <param name="p_str_fechas"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function f_int_tamanioVector(ByVal p_str_fechas As String) As Integer
        Dim t_arr_grupoFechas As String()
        Dim t_int_tamanio As Integer = 0

        ' Returns the largest number of comma-separated parts among the groups separated by
        ' periods. For example, a,b.c,d,e gives 3, and an empty string gives 1.
        t_arr_grupoFechas = p_str_fechas.Split(".")

        For Each str_pasos As String In t_arr_grupoFechas
            If str_pasos.Split(",").Length > t_int_tamanio Then
                t_int_tamanio = str_pasos.Split(",").Length
            End If
        Next

        Return t_int_tamanio
    End Function

    Private Sub s_ejecutarFiltro()
        ' Each selected search appends a fragment that starts with "and"; the first four
        ' characters are cut off at the end.
        Dim t_str_condicion As String = ""

        ' Contract type is compared numerically, so no selection must read as 0.
        If bus_tipocontrato.ValorSeleccionado > 0 Then
            t_str_condicion += "and (con.id_tipocontrato=" & bus_tipocontrato.ValorSeleccionado & ")"
        End If
        If bus_contrato.ValorSeleccionado <> "" Then
            t_str_condicion = t_str_condicion & "and CE.id_contrato in(" & f_str_listaIds(bus_contrato.ValorSeleccionado) & ")"
        End If
        If bus_tempario.ValorSeleccionado <> "" Then
            t_str_condicion = t_str_condicion & "and vis.[id_catalogo.tempario] in(" & f_str_listaIds(bus_tempario.ValorSeleccionado) & ")"
        End If
        If bus_terceroProveedor.ValorSeleccionado <> "" Then
            ' The provider condition has two alternatives. Either the visit has id_configContrato
            ' 0 and its contract service party is selected, or its contract configuration provider
            ' is selected. Both alternatives sit inside one parenthesis.
            t_str_condicion = t_str_condicion + "and (vis.id_configContrato=0 and (con.id_tercero_servicio in(" & f_str_listaIds(bus_terceroProveedor.ValorSeleccionado) & ")) or cfc.id_tercero_proveedor in(" & f_str_listaIds(bus_terceroProveedor.ValorSeleccionado) & "))"
        End If
        If bus_equipo.ValorSeleccionado <> "" Then
            t_str_condicion = t_str_condicion & "and CE.id_equipo in(" & f_str_listaIds(bus_equipo.ValorSeleccionado) & ")"
        End If
        If bus_tercero.ValorSeleccionado <> "" Then
            t_str_condicion = t_str_condicion & "and con.id_tercero in(" & f_str_listaIds(bus_tercero.ValorSeleccionado) & ")"
        End If
        If bus_terceroComprador.ValorSeleccionado <> "" Then
            t_str_condicion = t_str_condicion & "and equ.id_tercero_comprador in(" & f_str_listaIds(bus_terceroComprador.ValorSeleccionado) & ")"
        End If
        If bus_sucursal.ValorSeleccionado <> "" Then
            ' Branches are expanded through f_str_sucursalesSeleccionadas before they go into the
            ' clause.
            t_str_condicion = t_str_condicion & "and equ.id_sucursal in(" & f_str_sucursalesSeleccionadas(bus_sucursal.ValorSeleccionado) & ")"
        End If
        If bus_zona.ValorSeleccionado <> "" Then
            t_str_condicion = t_str_condicion & "and equ.id_zona in(" & f_str_listaIds(bus_zona.ValorSeleccionado) & ")"
        End If
        If bus_familia.ValorSeleccionado <> "" Then
            ' Families are resolved to equipment catalog ids with a subquery.
            t_str_condicion = t_str_condicion & " and equ.[id_catalogo.equipo] in (select id  from [view_cat_catalogo_equipo] where  cat_catalogo_equipo_id_familia in (" & f_str_listaIds(bus_familia.ValorSeleccionado) & "))"
        End If
        If bus_tercero_equipo.ValorSeleccionado <> "" Then
            t_str_condicion = t_str_condicion & " and equ.id_tercero in (" & f_str_listaIds(bus_tercero_equipo.ValorSeleccionado) & ")"
        End If
        If bus_modelo.ValorSeleccionado <> "" Then
            t_str_condicion = t_str_condicion & " and equ.[id_catalogo.equipo] in (" & f_str_listaIds(bus_modelo.ValorSeleccionado) & ")"
        End If

        If t_str_condicion = "" Then
            m_str_filtro = ""
        Else
            ' Substring(4) removes "and" plus the space after it, or a leading space plus "and"
            ' for fragments such as the family one. For example, a lone zone 3 gives "and
            ' equ.id_zona in(3)", stored as "equ.id_zona in(3)".
            m_str_filtro = t_str_condicion.Substring(4)
        End If
        ' Reloads with the new filter. m_str_filtro persists for later postbacks and for the
        ' LoadComplete queries.
        s_cargarVisitas()
    End Sub

    ''' <summary>
    ''' Deja en una lista de ids separados por coma solo los valores enteros.
    ''' </summary>
    ''' <param name="p_str_ids">Lista de ids separados por coma</param>
    ''' <returns>Lista de ids enteros separados por coma</returns>
    ''' <remarks></remarks>
    Private Function f_str_listaIds(ByVal p_str_ids As String) As String
        Dim t_str_ids As String = ""
        Dim t_int_id As Integer
        ' A Nothing input yields no ids.
        If p_str_ids IsNot Nothing Then
            For Each t_str_id As String In p_str_ids.Split(","c)
                ' Entries are trimmed and kept only if they parse as Integer, so " 4, x,9" gives
                ' 4,9.
                If Integer.TryParse(t_str_id.Trim, t_int_id) Then
                    If t_str_ids <> "" Then
                        t_str_ids &= ","
                    End If
                    t_str_ids &= t_int_id.ToString
                End If
            Next
        End If
        ' An empty result becomes 0, so the generated in(...) clauses stay syntactically valid.
        If t_str_ids = "" Then
            t_str_ids = "0"
        End If
        Return t_str_ids
    End Function

    Private Function f_str_sucursalesSeleccionadas(ByVal p_str_idsSeleccionados As String) As String
        ' An empty selection returns "". s_ejecutarFiltro checks for a selection before calling,
        ' so it does not pass an empty one.
        If p_str_idsSeleccionados <> "" Then
            Dim t_dtt_sucursales As New DataTable
            t_dtt_sucursales.Columns.Add("id", GetType(Integer))
            For Each t_str_id As String In p_str_idsSeleccionados.Split(",")
                ' Rows from f_dtt_sucursaleshijas for each selected id are merged into a single id
                ' column.
                t_dtt_sucursales.Merge(samm_datos.ter_sucursal.f_dtt_sucursaleshijas(t_str_id, "id"))
            Next

            ' Joined with commas for the in(...) clause.
            Return Miscelanea.f_str_campoToComas(t_dtt_sucursales, "id", ",")
        End If
        Return ""
    End Function

    Private Sub s_ejecutarCorrimiento()
        Dim t_int_idVisita As Integer
        Dim t_lbl_id As Label
        ' Processes the checked day rows in grid order.
        For Each t_dtr_visita As GridViewRow In grd_visitas_dia.Rows
            If CType(t_dtr_visita.FindControl("chb_seleccionar"), CheckBox).Checked Then
                t_lbl_id = CType(t_dtr_visita.FindControl("lbl_id"), Label)
                t_int_idVisita = t_lbl_id.Text
                ' A checked visit that f_bol_proyecTemp flags stops the loop and shows the error
                ' label. Visits earlier in the grid have already been shifted by then.
                If Not f_bol_proyecTemp(t_int_idVisita) Then
                    ' The visit is loaded before the shift, so a_dat_fecha_ff still holds the
                    ' original date recorded in the corrimiento row.
                    Dim t_obj_visita As New samm_datos.cnt_visitaFija(CInt(t_lbl_id.Text), f_int_usuarioActual)
                    Dim t_obj_corrimientoVisita As New samm_datos.cnt_corrimientoVisitaFija(f_int_usuarioActual)
                    t_obj_corrimientoVisita.a_int_id_visitaFija = t_obj_visita.a_int_id
                    t_obj_corrimientoVisita.a_dat_fechaOriginal_ff = t_obj_visita.a_dat_fecha_ff
                    ' Moves the visit to the date in fec_fechaOT. The checkbox decides whether the
                    ' following visits move too.
                    Contrato.f_str_ejecutarCorrimiento(False, chb_corrimientoSiguientesVisitas.Checked, CInt(t_lbl_id.Text), f_int_usuarioActual, fec_fechaOT.FechaSeleccionada, f_str_licencia(True), f_str_empresaActual)
                    ' The corrimiento record is inserted only after the shift call returns.
                    t_obj_corrimientoVisita.f_strInsertar(f_str_licencia(True), f_str_empresaActual("cnt_visitaFija"), Nothing)
                Else
                    lbl_mensajeError.Visible = True
                    Exit Sub
                End If
            End If
        Next
    End Sub

    Private Sub s_crearOT()
        lbl_mensajeCrearOT.Text = ""
        Dim t_cnt_vis As samm_datos.cnt_visitaFija
        Dim t_Eq As samm_datos.cnt_contratoEquipo
        Dim t_ot As samm_datos.doc_documento_ot

        Dim t_list_equipos As New ArrayList
        Dim t_cnt_vis_list As New ArrayList
        Dim t_lbl_id As Label
        Dim t_obj_Documento As New samm_logica.Documento
        ' Records each OT created or reused in this run, with its equipment, contract and visit,
        ' so later visits can find it. Its untyped columns hold strings, which is why RowFilter
        ' uses quoted values.
        Dim t_dtt_contratoEquipos As New DataTable
        t_dtt_contratoEquipos.Columns.Add("fecha")
        t_dtt_contratoEquipos.Columns.Add("id_equipo")
        t_dtt_contratoEquipos.Columns.Add("id_ot")
        t_dtt_contratoEquipos.Columns.Add("id_contrato")
        t_dtt_contratoEquipos.Columns.Add("id_visita")
        Dim t_bol_aplicaOT As Boolean
        Dim t_int_idOT As Integer = 0
        ' A VB array declared with upper bounds (Rows.Count, 1) has Rows.Count + 1 rows of two
        ' columns. Column 0 holds a solicitud id and column 1 its contract id.
        Dim t_int_ids(grd_visitas_dia.Rows.Count, 1) As Integer
        Dim t_int_indice As Integer = 0

        ' Only checked visits whose own record has no OT are processed.
        For Each t_dtr_visita As GridViewRow In grd_visitas_dia.Rows
            If CType(t_dtr_visita.FindControl("chb_seleccionar"), CheckBox).Checked Then
                t_lbl_id = CType(t_dtr_visita.FindControl("lbl_id"), Label)
                t_cnt_vis = New samm_datos.cnt_visitaFija(CInt(t_lbl_id.Text), f_int_usuarioActual)
                If t_cnt_vis.a_int_id_documento_ot = 0 Then
                    t_Eq = New samm_datos.cnt_contratoEquipo(t_cnt_vis.a_int_id_contratoEquipo, f_int_usuarioActual)
                    ' With chb_otrosEquipos checked, visits of the same equipment and contract
                    ' share one OT within this run.
                    If chb_otrosEquipos.Checked Then
                        ' A contract already seen in this run sets t_bol_aplicaOT and takes that
                        ' contract's solicitud id from t_int_ids, so no second solicitud is
                        ' created for it.
                        t_dtt_contratoEquipos.DefaultView.RowFilter = " id_contrato='" & t_Eq.a_int_id_contrato & "'"
                        If t_dtt_contratoEquipos.DefaultView.ToTable.Rows.Count > 0 Then
                            t_bol_aplicaOT = True

                            For i As Integer = 0 To grd_visitas_dia.Rows.Count - 1
                                If t_int_ids(i, 1) = t_Eq.a_int_id_contrato Then
                                    t_int_idOT = t_int_ids(i, 0)
                                    Exit For
                                End If
                            Next
                        Else
                            t_bol_aplicaOT = False
                        End If
                        ' A match on both equipment and contract reuses that OT: the visit is
                        ' linked to it and updated, and no new OT is created.
                        t_dtt_contratoEquipos.DefaultView.RowFilter = " id_equipo='" & t_Eq.a_int_id_equipo & "'  and id_contrato='" & t_Eq.a_int_id_contrato & "'"
                        If t_dtt_contratoEquipos.DefaultView.ToTable.Rows.Count > 0 Then
                            t_cnt_vis.a_int_id_documento_ot = t_dtt_contratoEquipos.DefaultView.ToTable().Rows(0)("id_ot")
                            t_cnt_vis.f_strActualizar(Nothing)
                            t_cnt_vis_list.Add(t_cnt_vis)

                        Else
                            t_list_equipos.Add(t_Eq.a_int_id_equipo)
                            ' Otherwise a new OT is created for the visit and linked to it.
                            t_ot = Contrato.f_OT_nuevaOT(t_cnt_vis, f_int_usuarioActual, f_str_licencia(True), f_str_empresaActual("doc_estadoTipoDocumento"), f_str_empresaActual("doc_prioridadDocumento"), f_str_empresaActual("doc_documento.ot"))
                            t_cnt_vis.a_int_id_documento_ot = t_ot.a_int_id
                            t_cnt_vis.f_strActualizar(Nothing)
                            If Not t_ot Is Nothing Then
                                Dim t_resultadoCambioEstado As New samm_datos.doc_documento(t_ot.a_int_id, f_int_usuarioActual)
                                ' Moves the new OT to its a_int_id_estadoTipoDocumento state
                                ' through the documents API. An empty message means success, and
                                ' the OT is then reloaded to pick up the changed fields.
                                Dim t_str_mensaje As String = New Documento().f_str_cambiarEstadoDocumentoAPI(t_resultadoCambioEstado, t_ot.a_int_id_estadoTipoDocumento, f_str_empresaActual("doc_documento.ot"), f_str_licencia(True), f_int_usuarioActual, f_str_empresaActual("doc_documento.ot"), f_str_empresaActual("doc_documento.ot"), False, "", Date.MinValue, True, Nothing, Nothing, Nothing, True, "", System.Web.HttpContext.Current.Session.SessionID, True, False)
                                If t_str_mensaje = "" Then
                                    t_ot = New samm_datos.doc_documento_ot(t_ot.a_int_id, f_int_usuarioActual)
                                End If
                            End If
                            If Not t_ot Is Nothing AndAlso t_ot.a_int_id > 0 Then
                                ' Reads the contract's id_subtipoDocumento_solicitud through the
                                ' visit's contract equipment.
                                Dim t_dta_contrato As DataTable = samm_datos.cnt_contrato.f_dttcnt_contratos("id = (select id_contrato from cnt_contratoEquipo where id = " & t_cnt_vis.a_int_id_contratoEquipo & ")", "", "id_subtipoDocumento_solicitud", "")
                                ' The first OT for a contract with a solicitud subtype creates a
                                ' solicitud and stores its id against the contract. A contract
                                ' without a subtype leaves the linked document id at 0.
                                If t_dta_contrato.Rows(0)(0) > 0 AndAlso Not t_bol_aplicaOT Then
                                    Dim t_sol As samm_datos.doc_documento = Contrato.f_SOL_nuevaSOL(t_cnt_vis, f_int_usuarioActual, t_dta_contrato.Rows(0)(0), f_str_licencia(True), f_str_empresaActual("doc_estadoTipoDocumento"), f_str_empresaActual("doc_prioridadDocumento"), f_str_empresaActual("doc_documento.solicitud"))
                                    t_int_idOT = t_sol.a_int_id
                                    t_int_ids(t_int_indice, 0) = t_int_idOT
                                    t_int_ids(t_int_indice, 1) = t_Eq.a_int_id_contrato
                                    t_int_indice = t_int_indice + 1
                                Else
                                    If t_dta_contrato.Rows(0)(0) = 0 Then
                                        t_int_idOT = 0
                                    End If
                                End If
                            End If
                            ' Links the OT to the solicitud id found or created above, then
                            ' records the OT in the tracking table.
                            t_ot.a_int_id_documento = t_int_idOT
                            t_ot.f_strActualizar(Nothing)
                            t_dtt_contratoEquipos.Rows.Add(t_dtt_contratoEquipos.NewRow)
                            t_dtt_contratoEquipos.Rows(t_dtt_contratoEquipos.Rows.Count - 1)("id_equipo") = t_Eq.a_int_id_equipo
                            t_dtt_contratoEquipos.Rows(t_dtt_contratoEquipos.Rows.Count - 1)("id_ot") = t_cnt_vis.a_int_id_documento_ot
                            t_dtt_contratoEquipos.Rows(t_dtt_contratoEquipos.Rows.Count - 1)("id_contrato") = t_Eq.a_int_id_contrato
                            t_dtt_contratoEquipos.Rows(t_dtt_contratoEquipos.Rows.Count - 1)("id_visita") = t_cnt_vis.a_int_id
                            t_cnt_vis_list.Add(t_cnt_vis)

                        End If
                    Else
                        ' Without chb_otrosEquipos each valid visit gets its own OT, but
                        ' solicitudes are still shared per contract through t_int_ids.
                        t_dtt_contratoEquipos.DefaultView.RowFilter = " id_contrato='" & t_Eq.a_int_id_contrato & "'"
                        If t_dtt_contratoEquipos.DefaultView.ToTable.Rows.Count > 0 Then
                            t_bol_aplicaOT = True
                            For i As Integer = 0 To grd_visitas_dia.Rows.Count - 1
                                If t_int_ids(i, 1) = t_Eq.a_int_id_contrato Then
                                    t_int_idOT = t_int_ids(i, 0)
                                    Exit For
                                End If
                            Next
                        Else
                            t_bol_aplicaOT = False
                        End If
                        ' f_bol_validarCrear_OT decides whether the visit can get an OT. When it
                        ' cannot, the noSubtipo message is shown and the visit gets no OT.
                        If Contrato.f_bol_validarCrear_OT(t_cnt_vis) Then
                            t_ot = Contrato.f_OT_nuevaOT(t_cnt_vis, f_int_usuarioActual, f_str_licencia(True), f_str_empresaActual("doc_estadoTipoDocumento"), f_str_empresaActual("doc_prioridadDocumento"), f_str_empresaActual("doc_documento.ot"))
                            t_cnt_vis.a_int_id_documento_ot = t_ot.a_int_id
                            t_cnt_vis.f_strActualizar(Nothing)
                            t_cnt_vis_list.Add(t_cnt_vis)
                            If Not t_ot Is Nothing Then
                                Dim t_resultadoCambioEstado As New samm_datos.doc_documento(t_ot.a_int_id, f_int_usuarioActual)
                                Dim t_str_mensaje As String = New Documento().f_str_cambiarEstadoDocumentoAPI(t_resultadoCambioEstado, t_ot.a_int_id_estadoTipoDocumento, f_str_empresaActual("doc_documento.ot"), f_str_licencia(True), f_int_usuarioActual, f_str_empresaActual("doc_documento.ot"), f_str_empresaActual("doc_documento.ot"), False, "", Date.MinValue, True, Nothing, Nothing, Nothing, True, "", System.Web.HttpContext.Current.Session.SessionID, True, False)
                                If t_str_mensaje = "" Then
                                    t_ot = New samm_datos.doc_documento_ot(t_ot.a_int_id, f_int_usuarioActual)
                                End If
                            End If
                            If Not t_ot Is Nothing AndAlso t_ot.a_int_id > 0 Then
                                Dim t_dta_contrato As DataTable = samm_datos.cnt_contrato.f_dttcnt_contratos("id = (select id_contrato from cnt_contratoEquipo where id = " & t_cnt_vis.a_int_id_contratoEquipo & ")", "", "id_subtipoDocumento_solicitud", "")
                                If t_dta_contrato.Rows(0)(0) > 0 AndAlso Not t_bol_aplicaOT Then
                                    t_int_idOT = Contrato.f_SOL_nuevaSOL(t_cnt_vis, f_int_usuarioActual, t_dta_contrato.Rows(0)(0), f_str_licencia(True), f_str_empresaActual("doc_estadoTipoDocumento"), f_str_empresaActual("doc_prioridadDocumento"), f_str_empresaActual("doc_documento.solicitud")).a_int_id
                                    t_int_ids(t_int_indice, 0) = t_int_idOT
                                    t_int_ids(t_int_indice, 1) = t_Eq.a_int_id_contrato
                                    t_int_indice = t_int_indice + 1
                                Else
                                    If t_dta_contrato.Rows(0)(0) = 0 Then
                                        t_int_idOT = 0
                                    End If
                                End If
                            End If
                            t_ot.a_int_id_documento = t_int_idOT
                            t_ot.f_strActualizar(Nothing)
                            t_dtt_contratoEquipos.Rows.Add(t_dtt_contratoEquipos.NewRow)
                            t_dtt_contratoEquipos.Rows(t_dtt_contratoEquipos.Rows.Count - 1)("id_equipo") = t_Eq.a_int_id_equipo
                            t_dtt_contratoEquipos.Rows(t_dtt_contratoEquipos.Rows.Count - 1)("id_ot") = t_cnt_vis.a_int_id_documento_ot
                            t_dtt_contratoEquipos.Rows(t_dtt_contratoEquipos.Rows.Count - 1)("id_contrato") = t_Eq.a_int_id_contrato
                            t_dtt_contratoEquipos.Rows(t_dtt_contratoEquipos.Rows.Count - 1)("id_visita") = t_cnt_vis.a_int_id
                        Else
                            lbl_mensajeCrearOT.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_cnt", "noSubtipo")
                        End If

                    End If
                End If
            End If
        Next

        ' When parameter planearOTpreventivaConSP is 1, costing is done by s_planearOT per OT. Any
        ' other value inserts contract items for each processed visit.
        Dim t_bol_calcularCosto As Boolean = Aplicacion.f_str_parametroGeneral("planearOTpreventivaConSP", "cnt", f_str_empresaActual("gen_config")) = "1"
        Dim t_doc_ot As samm_datos.doc_documento_ot = Nothing
        'recorrer todos los documento y calcular el costo
        If t_bol_calcularCosto = False Then
            ' Each visit in t_cnt_vis_list adds its contract items to its OT.
            For Each t_cnt_vis In t_cnt_vis_list
                t_doc_ot = New samm_datos.doc_documento_ot(t_cnt_vis.a_int_id_documento_ot, f_int_usuarioActual)
                t_obj_Documento.f_str_insertarItemContrato(t_cnt_vis, t_doc_ot, f_str_licencia(True), f_str_empresaActual("doc_itemDocumento"), f_int_usuarioActual)
            Next
        End If
        Dim t_obj_contrato As New samm_logica.Contrato
        Dim t_int_idDocumentoOT As Integer
        ' ToTable(True, "id_ot") yields the distinct OT ids, so an OT shared by several visits is
        ' planned, saved and totalled only once.
        For Each t_dtr_ot As DataRow In t_dtt_contratoEquipos.DefaultView.ToTable(True, "id_ot").Rows
            t_int_idDocumentoOT = t_dtr_ot("id_ot")
            t_doc_ot = New samm_datos.doc_documento_ot(t_int_idDocumentoOT, f_int_usuarioActual)
            If t_bol_calcularCosto Then

                t_obj_contrato.s_planearOT(t_int_idDocumentoOT)
            End If
            t_obj_contrato.s_setMotivoServicio(t_doc_ot)
            ' The messages from saving details and totalling are appended to the label.
            lbl_mensajeCrearOT.Text += Documento.f_str_guardarDetalleDocumento(t_int_idDocumentoOT, f_str_licencia(True), f_str_empresaActual("doc_documento"), f_int_usuarioActual, enu_tipoDocumento.ot)
            lbl_mensajeCrearOT.Text += Documento.f_str_totalizarDocumento(t_int_idDocumentoOT, True, f_str_empresaActual("doc_documento"), f_int_usuarioActual)
        Next
        ' Reloads so the grid shows the new OT links.
        s_cargarVisitas()

    End Sub

    Private Sub s_parametroURL()
        ' A v query value opens the detail popup for that visit on the first request.
        If Request.QueryString("v") <> "" Then
            hddIdVisita.Value = Request.QueryString("v")
            lnkSeleccionarVisita_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub s_establecerFiltroReporteSemana(ByVal p_dat_fecha As DateTime)
        Dim t_dat_fechaLunes As DateTime = p_dat_fecha

        ' Finds the Monday of the week. Sunday goes back six days, and any other day goes back
        ' DayOfWeek minus 1 days, so a Thursday (4) goes back 3 days.
        If p_dat_fecha.DayOfWeek = DayOfWeek.Sunday Then
            t_dat_fechaLunes = p_dat_fecha.AddDays(-6)
        ElseIf p_dat_fecha.DayOfWeek <> DayOfWeek.Monday Then
            Dim t_int_dia As Integer = p_dat_fecha.DayOfWeek
            t_int_dia = t_int_dia - 1
            t_dat_fechaLunes = p_dat_fecha.AddDays(-t_int_dia)
        End If

        ' The print popup receives the Monday-to-Sunday range, formatted dd/MM/yyyy, inside its
        ' qry parameter.
        bti_imprimir.OnClientClick = "javascript: popup_ventanaNuevo('cnt_visitafija','imp',null,null,'&qry=fecha_ff=" + Format(t_dat_fechaLunes, "dd/MM/yyyy") + " |fecha_ff_b=" + Format(t_dat_fechaLunes.AddDays(6), "dd/MM/yyyy") + "|acep=1');return false;"
    End Sub

    ''' <summary>
    ''' Establecer el tooltip en el calendario
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_establecerToolTipEnCalendario()
        Dim t_dat_desde As Date = Calendario4meses1.a_dat_fechaMostrada
        ' Tooltips cover four months from the displayed month.
        Dim t_dat_hasta As Date = t_dat_desde.AddMonths(4)
        Dim t_dta_visitas As DataTable = Contrato.f_dtt_visitasCronograma(t_dat_desde, t_dat_hasta, m_str_filtro, f_str_empresaActual("cnt_visitaFija"))
        Dim t_arlist_fechas As New ArrayList
        Dim t_arlist_tooltips As New ArrayList
        Dim t_dat_fechaEvaluada As Date

        For Each t_dtr_visita As DataRow In t_dta_visitas.Rows
            t_dat_fechaEvaluada = t_dtr_visita("fecha")
            ' Formatting and parsing back drops the time, so visits at different hours of one day
            ' share a tooltip.
            t_dat_fechaEvaluada = CDate(Format(t_dat_fechaEvaluada, "dd/MM/yyyy"))
            ' t_arlist_fechas and t_arlist_tooltips are parallel lists: the tooltip at index i
            ' belongs to the date at index i, so new entries are added to both together.
            If t_arlist_fechas.Contains(t_dat_fechaEvaluada) Then
                Dim t_int_indice As Integer = t_arlist_fechas.IndexOf(t_dat_fechaEvaluada)
                ' Each later visit of the same day adds a line with its equipo and tempario, both
                ' HTML-encoded.
                t_arlist_tooltips(t_int_indice) &= "<br/>" & System.Web.HttpUtility.HtmlEncode(Convert.ToString(t_dtr_visita("equipo"))) & " - " & System.Web.HttpUtility.HtmlEncode(Convert.ToString(t_dtr_visita("tempario")))
            Else
                t_arlist_fechas.Add(t_dat_fechaEvaluada)
                t_arlist_tooltips.Add(System.Web.HttpUtility.HtmlEncode(Convert.ToString(t_dtr_visita("equipo"))) & "-" & System.Web.HttpUtility.HtmlEncode(Convert.ToString(t_dtr_visita("tempario"))))
            End If
        Next
        ' Both lists are handed to the calendar, and tooltips are switched on.
        Calendario4meses1.a_strV_ToolTipXDia = t_arlist_tooltips
        Calendario4meses1.a_datV_fechasToolTip = t_arlist_fechas
        Calendario4meses1.a_bol_mostrarToolTip = True
    End Sub


    ''' <summary>
    ''' Ajusta el cronograma de las visitas por trabajo
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_ajustaCronograma()
        Dim t_arr_idEquipo As New ArrayList
        ' Adjusts once per equipment: the first loaded row of each equipment with esPorTrabajo
        ' true triggers the adjustment through its contract equipment.
        For Each row As DataRow In m_dtt_visitas.Rows
            ' VB And does not short-circuit, so esPorTrabajo is read for every row, even when that
            ' equipment was already handled.
            If Not t_arr_idEquipo.Contains(row("idEquipo")) And row("esPorTrabajo") Then
                Contrato.s_ajustarCronograma(New samm_datos.cnt_contratoEquipo(row("idContratoEquipo"), -1), f_int_usuarioActual, True, -1, f_str_licencia(True), f_str_empresaActual, f_str_empresaActual, f_str_empresaActual)
                t_arr_idEquipo.Add(row("idEquipo"))
            End If
        Next
        ' Reloads so the adjusted dates appear.
        s_cargarVisitas()
    End Sub

    ''' <summary>
    ''' Verifica si una visita es proyeccion temporal
    ''' </summary>
    ''' <param name="p_int_id">id de la visita</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function f_bol_proyecTemp(ByVal p_int_id As Integer) As Boolean
        Dim t_bol_existe As Boolean = False
        ' Looks only at the visits loaded in m_dtt_visitas. An id that is not in the table returns
        ' False.
        For Each row As DataRow In m_dtt_visitas.Rows
            If row("esPorTrabajo") And row("id") = p_int_id Then
                t_bol_existe = True : Exit For
            End If
        Next
        Return t_bol_existe
    End Function

    ''' <summary>
    ''' Verificar si la visita tiene programaciones asociadas
    ''' </summary>
    ''' <param name="p_int_ot">Id de la OT</param>
    ''' <param name="p_str_eid">Empresa a la cual este asociado la consulta</param>
    ''' <returns> Cadena con el mensaje de los usuarios encargados de tareas en la visita en cuestion y los intervalos de tiempo que estan asociados con dicha programación. Si no tiene programaciones retorna una cadena vacia.</returns>
    ''' <remarks></remarks>
    Private Function f_str_programaciones(ByVal p_int_ot As Integer, ByVal p_str_eid As String) As String
        Dim t_str_programaciones As String = ""
        Dim t_arr_list_fechasIncluidas As New ArrayList
        Dim t_str_tooltipHora As String = ""
        ' Selects the active programaciones of the OT programming type for the given OT and
        ' company, which Programacion then groups.
        Dim t_dta_programaciones As DataTable = samm_datos.ort_programacion.f_dttort_programaciones("active=1 and id_tipoprogramacion in (" & enu_tareasProgramacion.programacionOT & ") and [id_documento.ot]=" & p_int_ot, "", "", p_str_eid)
        t_dta_programaciones = New Programacion().f_dtt_agrupadaProgramaciones(t_dta_programaciones)
        For Each t_dtr_programacion As DataRow In t_dta_programaciones.Rows
            ' Each distinct desde_fh produces one bold start time, followed by the names of the
            ' users on rows with that same start.
            If Not t_arr_list_fechasIncluidas.Contains(t_dtr_programacion("desde_fh")) Then
                Dim t_dta_programacionesView As DataView = t_dta_programaciones.DefaultView
                ' The view filter below uses a #MM/dd/yyyy HH:mm:ss# literal, the fixed date
                ' format that DataView expressions read regardless of the current culture.
                t_str_tooltipHora = ""
                'Aplicar filtro para la fecha de programacion
                t_dta_programacionesView.RowFilter = "desde_fh= #" & CDate(t_dtr_programacion("desde_fh")).ToString("MM/dd/yyyy HH:mm:ss") & "#"
                'Verificar si tiene usuarios
                If t_dta_programacionesView.ToTable().Rows.Count > 0 Then
                    For Each t_dtr_progDetalle As DataRow In t_dta_programacionesView.ToTable().Rows
                        t_str_tooltipHora &= "<p>" & "<span style=white-space:nowrap>" & System.Web.HttpUtility.HtmlEncode(Convert.ToString(t_dtr_progDetalle("seg_usuario_nombre"))) & " </span>" & "  </p>"
                    Next
                End If
                t_dta_programacionesView = Nothing

                ' The start time is written with its default string conversion and then recorded,
                ' so repeated start times are skipped.
                t_str_programaciones &= "<p>" & "<span style=white-space:nowrap><b>" & t_dtr_programacion("desde_fh") & " </b></span>" & "  </p>" & t_str_tooltipHora & "</br>"
                t_arr_list_fechasIncluidas.Add(t_dtr_programacion("desde_fh"))
            End If
        Next

        ' A heading is added only when something was found, so callers can test for "" and skip
        ' the tooltip.
        If t_str_programaciones <> "" Then
            t_str_programaciones = "<p>" + "<span style=white-space:nowrap><b>" + f_str_textoDesdeArchivoRecurso("res_etiquetas", "programaciones") + " </b></span>" + "  </p>" + t_str_programaciones
        End If
        Return t_str_programaciones
    End Function

    Private Sub s_limpiarPanelProgramar()
        ' Clears both technician searches and the messages, and puts the pickers on the calendar
        ' date. s_cargarDia runs after this and may set the pickers again.
        busTecnicos.s_limpiar()
        fecFechaIni.FechaSeleccionada = Calendario4meses1.a_dat_fechaSeleccionada
        fecFechaFin.FechaSeleccionada = fecFechaIni.FechaSeleccionada
        lbl_mensajeProgramacion.Text = ""
        lbl_mensajeProgramacionUsuario.Text = ""
        busTecnicosUsuarios.s_limpiar()
    End Sub

    ''' <summary>
    ''' Crea las programaciones de los mantenimientos seleccionados en el cronograma
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_crearProgramaciones()
        Dim ds_programaciones As New DataSet
        Dim t_str_xmlDsprogramaciones As String = ""
        'Obtener los datos necesarios para enviar a generar la programacion masiva delos contratistas
        Dim t_dat_fechaCicloInicio As Date
        ' The cycle boundaries are the picker dates plus only the hour of the start and end time
        ' pickers; minutes are dropped here.
        Dim t_dat_fechaCicloProgramacion As Date = fecFechaIni.FechaSeleccionada 'Desde y hasta
        Dim t_dat_fechaCicloFin As Date = fecFechaFin.FechaSeleccionada 'Desde y hasta
        Dim t_arrlist_diasPermitidos As List(Of DayOfWeek) = f_intV_diasSeleccionados() 'dias de la semana donde se permite la trabajo de los tecnicos
        Dim t_arlist_otProgramaciones As New ArrayList
        ' Hours per day from the time pickers. This must be above 0, or the horaNoSeleccionada
        ' message is shown.
        Dim t_int_cantidadHoras As Double = (fecHoraFin.FechaSeleccionada - fecHoraIni.FechaSeleccionada).TotalHours
        t_dat_fechaCicloProgramacion = t_dat_fechaCicloProgramacion.AddHours(fecHoraIni.FechaSeleccionada.Hour)
        t_dat_fechaCicloFin = t_dat_fechaCicloFin.AddHours(fecHoraFin.FechaSeleccionada.Hour)
        t_dat_fechaCicloInicio = t_dat_fechaCicloProgramacion
        If t_str_xmlDsprogramaciones = "" Then
            ' The checks run in this order: a technician selection, then at least one checked
            ' visit with an OT, then a positive time span.
            If busTecnicos.ValorSeleccionado <> "" Then
                'Recolectar las ots disponibles a programar 
                Dim t_list_OTs As New ArrayList
                For Each t_dtr_visita As GridViewRow In grd_visitas_dia.Rows
                    If CType(t_dtr_visita.FindControl("chb_seleccionar"), CheckBox).Checked Then
                        ' The OT id comes from the visit record loaded by its id. Each OT is
                        ' paired with the text of cell 9 of its row as ot|text.
                        Dim t_cnt_visita As New samm_datos.cnt_visitaFija(CType(t_dtr_visita.FindControl("lbl_id"), Label).Text, -1)
                        If t_cnt_visita.a_int_id_documento_ot > 0 Then
                            t_list_OTs.Add(t_cnt_visita.a_int_id_documento_ot.ToString & "|" & t_dtr_visita.Cells(9).Text)
                        End If
                        t_cnt_visita = Nothing
                    End If
                Next

                While t_dat_fechaCicloProgramacion <= t_dat_fechaCicloFin
                    If t_arrlist_diasPermitidos.Contains(t_dat_fechaCicloProgramacion.DayOfWeek) Then
                        t_arlist_otProgramaciones.Add(New Date(t_dat_fechaCicloProgramacion.Year, t_dat_fechaCicloProgramacion.Month, t_dat_fechaCicloProgramacion.Day, fecHoraIni.FechaSeleccionada.Hour, fecHoraIni.FechaSeleccionada.Minute, 0))
                    End If
                    t_dat_fechaCicloProgramacion = t_dat_fechaCicloProgramacion.AddDays(1)
                End While
                If t_list_OTs.Count > 0 Then
                    If t_int_cantidadHoras > 0 Then
                        ' When the result contains ok, it carries the XML payload after a |.
                        ' Otherwise it is a message shown as it is.
                        t_str_xmlDsprogramaciones = Programacion.f_str_generarProgramacionMasivaContrato(t_list_OTs, busTecnicos.ValorSeleccionado, t_dat_fechaCicloInicio, t_dat_fechaCicloFin, txt_comentario.Text, f_int_usuarioActual, t_arrlist_diasPermitidos, chk_parciales.Checked, chk_otsParaTodos.Checked, f_str_empresaActual, f_str_licencia(True))
                        If t_str_xmlDsprogramaciones.Contains("ok") Then
                            ' Rows whose motivo is ok are the complete programaciones.
                            ds_programaciones = Miscelanea.ConvertXMLToDataSet(t_str_xmlDsprogramaciones.Split("|")(1))
                            ds_programaciones.Tables(0).DefaultView.RowFilter = "motivo= 'ok'"
                            s_cargarVisitas()
                            lbl_mensajeProgramacion.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "actualizacionSatisfactoria")
                            'Si se encontraron Programaciones incompletas. Se abre el popup para verificar los detalles de las incompletas.
                            If ds_programaciones.Tables(0).DefaultView.ToTable().Rows.Count <> ds_programaciones.Tables(0).Rows.Count Then
                                ' If not every row is ok, the popup receives the full result
                                ' string to show the incomplete ones.
                                s_mostarPOPUP("cnt/pop_detalleProgramacion.ascx", t_str_xmlDsprogramaciones, f_str_textoDesdeArchivoRecurso("res_metadata", "ort_programacion_programacion"))
                            End If
                        Else
                            lbl_mensajeProgramacion.Text = t_str_xmlDsprogramaciones
                        End If
                    Else
                        lbl_mensajeProgramacion.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "horaNoSeleccionada")
                    End If
                Else
                    lbl_mensajeProgramacion.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "seleccioneotProgramar")
                End If
            Else
                lbl_mensajeProgramacion.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "seleccioneTecnico")
            End If
        End If
    End Sub

    Private Function f_intV_diasSeleccionados() As List(Of DayOfWeek)
        ' Each checked item value is cast to DayOfWeek, where 0 is Sunday and 6 is Saturday.
        Dim arrlist_dia As New List(Of DayOfWeek)
        For Each t_lstItem As ListItem In cblDiasSemana.Items
            If t_lstItem.Selected Then
                arrlist_dia.Add(CInt(t_lstItem.Value))
            End If
        Next
        Return arrlist_dia
    End Function

    ''' <summary>
    ''' Pasos para el llenado de la lista de Dias
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub s_enlazarDias()
        With cblDiasSemana
            .DataSource = Miscelanea.f_dtt_diasSemana(0)
            .DataValueField = "dia"
            .DataTextField = "textoDia"
            .DataBind()

            For Each t_lst_item As ListItem In .Items
                Select Case t_lst_item.Value
                    ' Values 1 to 5, read back as DayOfWeek, preselect Monday to Friday.
                    Case "1", "2", "3", "4", "5"
                        t_lst_item.Selected = True
                End Select
            Next

        End With
    End Sub

    ''' <summary>
    ''' Configura y lanza el popup cogiendo las preferencias guardadas en la base
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_mostarPOPUP(ByVal p_str_control As String, ByVal p_str_parametro As String, ByVal p_str_titulo As String)
        With popInterno
            ' Sets the popup's user control path, title and parameter, and makes it visible.
            ' Depending on the caller, the parameter is visit ids or the programming result
            ' string.
            .a_str_control = p_str_control
            .a_str_titulo = p_str_titulo
            .a_str_parametro = p_str_parametro
            .a_bol_visible = True
        End With
    End Sub

    ''' <summary>
    ''' Obtener el detalle del Alquiler
    ''' </summary>
    ''' <param name="p_int_equipo">Id Equipo</param>
    ''' <returns>Id del Documento | detalle alquiler</returns>
    ''' <remarks></remarks>
    Private Function f_str_obtenerDetalleAlquiler(ByVal p_int_equipo As Integer) As String
        Dim t_opAlquiler As New samm_logica.doc_Alquiler
        Dim t_str_detalle As String = ""
        ' Loads the equipment's current rental. An id of 0 or less means there is none, and the
        ' function returns "".
        Dim t_doc_alquiler As New samm_datos.doc_documento_alquiler(t_opAlquiler.f_int_obtenerAlquilerActualEquipo(p_int_equipo), -1)
        If t_doc_alquiler.a_int_id > 0 Then
            ' Returned as id|html, where the html holds an encoded label and the rental document
            ' name.
            t_str_detalle = t_doc_alquiler.a_int_id & "|<b>" & f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "equipoEnAlquiler") & ":</b></br> " & System.Web.HttpUtility.HtmlEncode(Convert.ToString(t_doc_alquiler.a_str_documento_alquiler))
        End If
        Return t_str_detalle
    End Function

    ''' <summary>
    ''' Asigna un técnico a las ots de la programación 
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_asignarTecnico()
        ' A technician must be selected. ValorSeleccionado is compared with 0 numerically.
        If busTecnicosUsuarios.ValorSeleccionado <> 0 Then
            lbl_mensajeProgramacion.Text = ""
            Dim t_str_mensajeProg As String = ""
            Dim t_cnt_vis As samm_datos.cnt_visitaFija
            'Recolectar las ots disponibles a programar 
            Dim t_list_OTs As New ArrayList
            For Each t_dtr_visita As GridViewRow In grd_visitas_dia.Rows
                If CType(t_dtr_visita.FindControl("chb_seleccionar"), CheckBox).Checked Then
                    t_cnt_vis = New samm_datos.cnt_visitaFija(CType(t_dtr_visita.FindControl("lbl_id"), Label).Text, -1)
                    ' Only checked visits that already have an OT are sent.
                    If t_cnt_vis.a_int_id_documento_ot > 0 Then
                        t_list_OTs.Add(t_cnt_vis.a_int_id_documento_ot)
                    End If
                    t_cnt_vis = Nothing
                End If
            Next
            If t_list_OTs.Count > 0 Then
                'Asignar el técnico a las ots seleccionadas
                t_str_mensajeProg = Programacion.f_str_asignarTecnicoOts(t_list_OTs, busTecnicosUsuarios.ValorSeleccionado, f_int_usuarioActual, f_str_empresaActual, f_str_licencia(True))
                ' An empty message from f_str_asignarTecnicoOts means success.
                If t_str_mensajeProg <> "" Then
                    lbl_mensajeProgramacionUsuario.Text = t_str_mensajeProg
                Else
                    lbl_mensajeProgramacionUsuario.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "actualizacionSatisfactoria")
                End If
            Else
                lbl_mensajeProgramacionUsuario.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "seleccioneotProgramarTecnico")
            End If
        Else
            lbl_mensajeProgramacionUsuario.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "seleccioneTecnico")
        End If
    End Sub

    ''' <summary>
    ''' Verifica si son suficientes los tecnicos seleccionados para atender un tiempo determinado
    ''' </summary>
    ''' <param name="p_int_cantidadOts"> cantidad de tecnicos seleccionados</param>
    ''' <param name="p_dbl_totalTemparios"> Total del tiempo que demora cada una de las OT</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function f_bol_tiemposProgramacioDisponible(ByVal p_int_cantidadOts As Integer, ByVal p_dbl_totalTemparios As Double) As Boolean
        Dim t_bol_permitido As Boolean = False
        ' The available amount is the count multiplied by itself: 3 gives 9, which allows a total
        ' of up to 9.
        Dim t_int_cantidadHorasDisponibles As Integer = p_int_cantidadOts * p_int_cantidadOts

        If t_int_cantidadHorasDisponibles >= p_dbl_totalTemparios Then
            t_bol_permitido = True
        End If

        Return t_bol_permitido
    End Function

    Protected Sub imbGuardarFiltro_Click(sender As Object, e As ImageClickEventArgs) Handles imbGuardarFiltro.Click
        ' Tells s_cargarDia to copy the filter range into the OT pickers. In week mode s_cargarDia
        ' is not reached, so the flag stays set until the next day load.
        t_int_fecha = 1
        s_cargarVisitas()
    End Sub

    Protected Sub imb_AceptarUsua_Click(sender As Object, e As ImageClickEventArgs) Handles imb_AceptarUsua.Click
        ' Assigns the selected technician to the OTs of the checked visits.
        s_asignarTecnico()
    End Sub

    ''' <summary>
    ''' The values are positional, from blanco at 0 to rojo at 6. s_crearFechasCalendario stores
    ''' them as integers in the calendar's estilo column, so reordering the members changes the
    ''' colours the calendar receives.
    ''' </summary>
    Private Enum enu_coloresCalendario
        t_str_blanco
        t_str_gris
        t_str_naranja
        t_str_amaVerde
        t_str_amarillo
        t_str_verde
        t_str_rojo
    End Enum



End Class
End Namespace
