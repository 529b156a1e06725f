' Builds a technician scheduling grid, either for a whole week or for a single day, and fills each
' cell with the programacion that occupies it, rendered as an HTML block with report links and
' icons. Page_Init reads the work order from the query string and, on the first request only, sets
' up controls. Page_LoadComplete then rebinds the selector controls and redraws the holiday and
' colour information of the four-month calendar on every request; it rebuilds the grid itself only
' on the first request or when the session flag set by EditarProgramacion asks for it. Nearly
' every event handler ends in s_cargarCalendario, which picks s_cargarSemana or s_cargarDia from
' Calendario4meses1.a_bln_seleccionarSemana. The selected date is shared through
' Session("samm_fechaProgramacion") and technician names through ViewState.
' m_dtt_infoProgramaciones must be loaded before any cell is rendered through s_tdTablaAsignacion.
Imports capadatos
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports samm_logica
Imports System.Web.UI
Imports System.IO


Namespace samm_web
Partial Class forms_seg_asignarTurnos
    Inherits FormularioASPX

    ''' <summary>
    ''' Monday of the displayed week. s_cargarSemana sets it before DataBind, and
    ''' grvSemana_RowDataBound reads it during that bind to print each day number in the header.
    ''' </summary>
    Dim t_dat_fechase As Date
    ''' <summary>
    ''' Read together with m_intV_ColumnaProgramaciones as parallel lists: entry n of one pairs with
    ''' entry n of the other, as f_bol_agregarTabla and f_intV_programacionesXColumna assume.
    ''' </summary>
    Dim m_intV_programaciones As New ArrayList
    Dim m_intV_ColumnaProgramaciones As New ArrayList
    ''' <summary>
    ''' Loaded in Page_Init only when the query string carries "ot". s_inicializarControles uses it
    ''' to preselect the work order and enable automatic scheduling.
    ''' </summary>
    Dim m_obj_ot As samm_datos.doc_documento_ot = Nothing
    ''' <summary>
    ''' Programaciones of the unavailable, scheduled and reported types for the seven days from the
    ''' selected date. s_pintarRowSpan loads it, and f_bln_hayEspacioLibre loads it on demand if it
    ''' is still Nothing.
    ''' </summary>
    Dim m_dtt_programacionCompleta As DataTable
    ''' <summary>
    ''' Detail rows for the programaciones in view, loaded by s_cargarDia or s_cargarSemana before
    ''' the grid is bound. s_tdTablaAsignacion and f_TD_OT look rows up here by id, so it must be
    ''' filled before any block is rendered.
    ''' </summary>
    Dim m_dtt_infoProgramaciones As DataTable
    ''' <summary>
    ''' Permissions of the current role. Page_Load builds it on each request, but Page_Init runs
    ''' earlier, so s_inicializarControles and s_cargarDia create it themselves when it is still
    ''' Nothing.
    ''' </summary>
    Dim m_seg As Seguridad

#Region "propiedades"

    ''' <summary>
    ''' Session-backed flag. EditarProgramacion, a shared web method with no page instance, sets it
    ''' to True; the next Page_LoadComplete reloads the grid once and clears it. An unset session
    ''' entry reads as False.
    ''' </summary>
    Private Property m_bol_cargoCalendario() As Boolean
        Get
            Return Session("m_bol_cargoCalendario")
        End Get
        Set(ByVal value As Boolean)
            Session("m_bol_cargoCalendario") = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Opens the automatic-scheduling popup, passing the work order currently chosen in
    ''' Inc_seleccionarOT1 as its parameter.
    ''' </summary>
    Protected Sub btiProgramacionAutomatica_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs)
        With popInterno
            .a_str_control = "ort/pop_progAuto.ascx"
            .a_str_titulo = Resources.res_etiquetas_ort.programacionAutomatica
            .a_str_parametro = Inc_seleccionarOT1.a_int_idOt
            .a_bol_mostrarSAMM = False
            .a_bol_ocultarScroll = True
            .a_bol_visible = True
        End With


    End Sub

    ''' <summary>
    ''' Opens the popup that removes programaciones; its title comes from the res_metadata resource
    ''' file.
    ''' </summary>
    Protected Sub btiCerrarEliminarProgramacion_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs)
        With popInterno
            .a_str_control = "ort/pop_eliminarProgramacion.ascx"
            .a_str_titulo = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ort_programcionEliminarProgramacion")
            .a_bol_visible = True
        End With


    End Sub
    ''' <summary>
    ''' Rebuilds the grid so that f_str_tiposSeleccionados, which reads the type checkboxes at load
    ''' time, takes effect.
    ''' </summary>
    Protected Sub s_seleccionarTipoProgramacion(ByVal sender As Object, ByVal e As System.EventArgs)
        s_cargarCalendario()
    End Sub

    ''' <summary>
    ''' Filtering or selecting technicians only changes what f_str_filtroUsuarios and
    ''' f_dtt_agregaTecnicos read, so a full rebuild is enough.
    ''' </summary>
    Protected Sub Inc_seleccionarTecnico1_filtrar(ByVal sender As Object, ByVal e As System.EventArgs) Handles Inc_seleccionarTecnico1.filtrar
        s_cargarCalendario()
    End Sub
    Protected Sub Inc_seleccionarTecnico1_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles Inc_seleccionarTecnico1.seleccionar
        s_cargarCalendario()
    End Sub

    ''' <summary>
    ''' Client script puts a programacion id into hddIdProgramacion and then posts back through this
    ''' link, from s_postBackSeleccionarProgramacion or from a block's onclick. The id is passed on
    ''' to the detail popup.
    ''' </summary>
    Protected Sub lnkSeleccionarProgramacion_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lnkSeleccionarProgramacion.Click
        With popInterno
            .a_str_control = "ort/pop_detalleProgramacion.ascx"
            .a_str_titulo = Resources.res_etiquetas_ort.editarProgramacion
            .a_str_parametro = hddIdProgramacion.Value
            .a_bol_ocultarScroll = True
            .a_bol_mostrarSAMM = False
            .a_bol_visible = True
        End With
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Registered on every request, partial postbacks included, so the horizontal-scroll script
        ' stays available after asynchronous updates.
        ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "Calendario", "../../js/Interfaz/MoverHorizontal.js?" & Aplicacion.f_str_version)

        If Not IsPostBack Then
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "Programacion", "../../js/reporte/programacion.js?" & Aplicacion.f_str_version)
            ' The extra reagendamiento=2 parameter is passed through unchanged to dragDrop.js.
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "DragDrop", "../../js/calendario/dragDrop.js?" & Aplicacion.f_str_version & "&reagendamiento=2")
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "ComponenteDrag", "../../js/calendario/drag.js?" & Aplicacion.f_str_version)

            ' Defines the client pageLoad callback, which restores the vertical scroll through
            ' setScroll after each load.
            ScriptManager.RegisterStartupScript(Page, Page.GetType, "Calendario", "javascript:function pageLoad(sender, arg){setScroll(arg,'y'); }", True)
        End If
        ' Emits the client id of hddIdProgramacion and a function wrapping the postback of
        ' lnkSeleccionarProgramacion. It is re-registered on every request so the function still
        ' exists after asynchronous postbacks.
        ScriptManager.RegisterStartupScript(Page, Page.GetType, "DragDropProgramacion", "var idHddIdProgramacion='" & hddIdProgramacion.ClientID & "'; function s_postBackSeleccionarProgramacion(){" & Me.Page.ClientScript.GetPostBackEventReference(lnkSeleccionarProgramacion, "") & "}", True)

        ' Rebuilt on every request because m_seg is a page field and does not survive between
        ' requests.
        m_seg = New samm_logica.Seguridad
        m_seg.s_setPermisos(CInt(web.f_str_rolActual))
    End Sub

    ''' <summary>
    ''' Runs after every control event handler, so a rebuild done in a handler has already happened.
    ''' Here the grid is rebuilt only on the first request or on the session flag.
    ''' </summary>
    Protected Sub Page_LoadComplete(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LoadComplete

        ' Rebinds the three selector controls on every request, before the grid is possibly
        ' rebuilt.
        Inc_seleccionarOT1.s_enlazar(0)
        Inc_seleccionarTecnico1.s_enlazar(0)
        busquedaOtProgramacion1.s_enlazar(0)

        ' The flag is cleared right after the rebuild so that a single edit from
        ' EditarProgramacion causes exactly one reload.
        If Not IsPostBack Or m_bol_cargoCalendario Then
            s_cargarCalendario()
            m_bol_cargoCalendario = False


        End If

        ' The print filter, the holiday colours and the month calendar's day colours are refreshed
        ' on every request, whether or not the grid was rebuilt.
        s_establecerFiltroReporteSemana(f_dat_fechaSeleccionada)
        s_cargarfestivos()
        s_programacionesCalendario()
        ' Re-runs the client drag initialisation because the grid markup may have been replaced
        ' during this request.
        ScriptManager.RegisterStartupScript(Page, Page.GetType, "Inicializar", "javascript:REDIPS.drag.init();", True)

    End Sub

    ''' <summary>
    ''' Moves the date back to the Monday of its week. Sunday goes back 6 days; any other day goes
    ''' back DayOfWeek minus 1, so a Wednesday (3) goes back 2 days. The print button then covers
    ''' Monday to Sunday.
    ''' </summary>
    Private Sub s_establecerFiltroReporteSemana(ByVal p_dat_fecha As Date)
        If p_dat_fecha.DayOfWeek = DayOfWeek.Sunday Then
            p_dat_fecha = p_dat_fecha.AddDays(-6)
        ElseIf p_dat_fecha.DayOfWeek <> DayOfWeek.Monday Then
            p_dat_fecha = p_dat_fecha.AddDays(0 - CInt(p_dat_fecha.DayOfWeek) + 1)
        End If

        ' The print popup receives the week as desde_fh (Monday) and desde_fh_b (Monday plus 6
        ' days), both as dd/MM/yyyy text.
        DirectCast(btiImprimir, System.Web.UI.WebControls.ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('ort_programacion','imp',null,null,'&qry=desde_fh=" & Format(p_dat_fecha, "dd/MM/yyyy") & " |desde_fh_b=" & Format(p_dat_fecha.AddDays(6), "dd/MM/yyyy") & "|acep=1');return false;"
    End Sub

    ''' <summary>
    ''' Posted by the onclick of an empty slot after that onclick has written the slot data into
    ''' hddDatosHueco. s_cargarnodisponibilidades forwards that value to the availability popup.
    ''' </summary>
    Protected Sub lnk_seleccionarBlanco_Click(ByVal sender As Object, ByVal e As EventArgs)
        s_cargarnodisponibilidades()
    End Sub

    Protected Sub Calendario4meses1_seleccionarFecha(ByVal sender As Object, ByVal e As System.EventArgs) Handles Calendario4meses1.seleccionarFecha
        ' The session value takes precedence in f_dat_fechaSeleccionada, so storing it here makes
        ' the new date stick across later postbacks.
        Session("samm_fechaProgramacion") = Calendario4meses1.a_dat_fechaSeleccionada
        s_cargarCalendario()
        ScriptManager.RegisterStartupScript(Page, Page.GetType, "Inicializar", "javascript:REDIPS.drag.init();", True)
    End Sub

    Protected Sub Inc_seleccionarOT1_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles Inc_seleccionarOT1.seleccionar

        ' Drops the current query string and reloads with only ?ot=, so Page_Init loads the chosen
        ' work order afresh on a non-postback request.
        Response.Redirect(Request.RawUrl.Split("?")(0) & "?ot=" & Inc_seleccionarOT1.a_int_idOt)


    End Sub

    Protected Sub Page_Init(sender As Object, e As EventArgs) Handles Me.Init
        ' Hands the internal popup to the inherited popup member before any handler uses it.
        popup = popInterno

        If Request.QueryString("ot") <> "" Then
            ' Any non-empty "ot" value must be numeric; otherwise CInt throws during Page_Init.
            m_obj_ot = New samm_datos.doc_documento_ot(CInt(Request.QueryString("ot")), web.f_int_usuarioActual)
        End If

        ' Control defaults and preference-driven checkboxes are set only on the first request;
        ' postbacks keep the user's changes.
        If Not IsPostBack Then
            s_inicializarControles()

            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "programacion", "../../js/reporte/programacion.js?" & Aplicacion.f_str_version)
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "controlslider", "../../js/slider/controlslider.js?" & Aplicacion.f_str_version)
        End If

    End Sub

    Protected Sub imbAceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbAceptar.Click
        s_cargarCalendario()
    End Sub


#Region "eventos"
    ''' <summary>
    ''' Decorates the header row of grvSemana. In week mode columns come in pairs: 0 is id_tecnico,
    ''' 1 is the time, each odd column from 3 to 15 is a day, and the even column before it is that
    ''' day's empty-slot companion. In day mode the header columns are technician ids.
    ''' </summary>
    Protected Sub grvSemana_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grvSemana.RowDataBound
        Dim row As GridViewRow = e.Row
        Dim dttFestivos As DataTable
        ' Week mode and day mode bind tables of different shapes, so each needs its own header
        ' handling.
        If Calendario4meses1.a_bln_seleccionarSemana Then
            If row.RowType = DataControlRowType.Header Then

                ' Hides the id_tecnico column header; data rows are hidden further down.
                If row.Cells(0).Text = "id_tecnico" Then
                    row.Cells(0).CssClass = "invisible"
                End If
                dttFestivos = f_dtt_cargarFestivos()
                ' Even columns and column 1 get blank headers. Odd columns get the day name,
                ' capitalised, followed by the day number.
                For i As Integer = 1 To row.Cells.Count - 1 Step 1
                    If i Mod 2 = 0 Or i = 1 Then
                        row.Cells(i).Text = ""

                    Else
                        ' Fix(i / 2) - 1 gives the offset from Monday. For i = 7, Fix(3.5) - 1 =
                        ' 2, so the cell shows Wednesday's number taken from t_dat_fechase.
                        row.Cells(i).Text = row.Cells(i).Text.Substring(0, 1).ToUpper & row.Cells(i).Text.Substring(1).ToLower & " <span class='diaCalendario'>" & t_dat_fechase.AddDays(Fix(i / 2) - 1).Day & "</span>"

                        row.Cells(i).Style("cursor") = "pointer"

                        Dim t_dat_fechaPost As String
                        ' Text date of the column, based on f_dat_fechaSeleccionada. It is stored
                        ' in FechaProg and copied into hddFecha when the header is clicked.
                        t_dat_fechaPost = Format(f_dat_fechaSeleccionada.AddDays(Fix(i / 2) - 1), "dd/MM/yyyy")
                        Dim t_dat_fechaAtras As Date
                        t_dat_fechaAtras = CDate(IIf(t_dat_fechaPost.Substring(0, 1) = "0", "," & t_dat_fechaPost.Substring(1, t_dat_fechaPost.Length - 1), t_dat_fechaPost).ToString)


                        ' DataTable filter expressions need #MM/dd/yyyy# literals whatever the
                        ' page culture. Any holiday match paints the header red.
                        If dttFestivos.Select("fecha=#" & Format(t_dat_fechaAtras, "MM/dd/yyyy") & "#").Length > 0 Then
                            row.Cells(i).Style("background") = "red"
                        End If
                        ' Clicking a day header writes the date into hddFecha and posts back
                        ' lnk_fecha, which switches the grid to day view for that date.
                        row.Cells(i).Attributes("onclick") = "MM_findObj('" & hddFecha.ClientID & "').value='" & t_dat_fechaPost & "'; " & Me.Page.ClientScript.GetPostBackClientHyperlink(lnk_fecha, "")
                        ' s_pintarRowSpan joins FechaProg with each row's time to build the
                        ' FechaDisponible attribute of the cells below.
                        row.Cells(i).Attributes("FechaProg") = t_dat_fechaPost
                        row.Cells(i).Attributes("id_usuario") = row.Cells(0).Text
                    End If

                Next

            Else
                ' Week rows carry times such as "8-30". Turning them into "8:30" lets
                ' s_pintarRowSpan parse Cells(1) with CDate. The DataKeys keep the original dash
                ' form.
                For i As Integer = 1 To row.Cells.Count - 1 Step 1
                    row.Cells(i).Text = row.Cells(i).Text.Replace("-", ":")
                Next
            End If

            ' Hides the id_tecnico cell in data rows; its text is still read for the id_usuario
            ' attributes.
            If row.RowType = DataControlRowType.DataRow Then
                row.Cells(0).CssClass = "invisible"
            End If
        Else
            ' In day mode, numeric header texts are technician column names. They are replaced
            ' with the technician's display text and tagged with the date in invariant dd/MM/yyyy.
            If row.RowType = DataControlRowType.Header Then
                For Each celda As TableCell In row.Cells
                    If samm_logica.Miscelanea.EsNumero(celda.Text) Then
                        celda.Text = f_str_textoTecnico(CInt(celda.Text))
                        celda.Attributes("FechaProg") = f_dat_fechaSeleccionada.ToString("dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture)
                    End If

                Next
            End If
        End If


    End Sub

#End Region

    ''' <summary>
    ''' Opens the availability popup with whatever slot data hddDatosHueco currently holds.
    ''' </summary>
    Protected Sub btiDisponibilidades_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs)
        s_cargarnodisponibilidades()
    End Sub

    ''' <summary>
    ''' Any accepted popup (creating, editing, deleting or automatic scheduling) may have changed
    ''' programaciones, so the grid is rebuilt.
    ''' </summary>
    Protected Sub popInterno_aceptar(ByVal sender As Object, ByVal e As System.EventArgs) Handles popInterno.aceptar
        s_cargarCalendario()
    End Sub

    ''' <summary>
    ''' The checkbox only changes the hour range that s_cargarDia builds.
    ''' </summary>
    Protected Sub chb_calendarioCompleto_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_calendarioCompleto.CheckedChanged
        s_cargarCalendario()
    End Sub

    ''' <summary>
    ''' Posted by a week-header click, after the date has been written into hddFecha.
    ''' </summary>
    Protected Sub lnk_fecha_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lnk_fecha.Click
        s_establecerFechaGrilla()
    End Sub

    ''' <summary>
    ''' Single entry point for every rebuild. The calendar control's week flag decides between the
    ''' week layout and the day layout.
    ''' </summary>
    Public Sub s_cargarCalendario()


        If Calendario4meses1.a_bln_seleccionarSemana Then
            s_cargarSemana()
        Else
            s_cargarDia()
        End If


    End Sub
    ''' <summary>
    ''' Builds the day view: one row per 15-minute slot and one column per technician id. Each cell
    ''' holds the id of the programacion covering that slot; runs of equal ids are then merged
    ''' vertically into one rendered block.
    ''' </summary>
    Public Sub s_cargarDia()
        ' The full-day checkbox applies only to the day view; s_cargarSemana hides it again.
        chb_calendarioCompleto.Visible = True
        Dim m_dtt_programacion As DataTable
        Dim m_pro As New Programacion
        ' The True argument asks for the single selected day rather than a week, with the same
        ' type, work-order and technician filters the week view uses.
        m_dtt_programacion = m_pro.f_dtt_tecnicosPorSemana(f_dat_fechaSeleccionada, web.f_str_empresaActual, True, f_str_tiposSeleccionados, f_str_filtroOTs, f_str_filtroUsuarios)

        ' The augmented table adds technicians with no programaciones. Here it is used only to
        ' collect the technician ids that become columns.
        Dim m_dtt_programacion1 As DataTable = f_dtt_agregaTecnicos(m_dtt_programacion)

        Dim dttCalendarioDia As New DataTable
        Dim dtr As DataRow
        ' f_str_filtroUsuarios(True) prefixes id_usuario with T0., which is the form this query
        ' needs.
        m_dtt_infoProgramaciones = m_pro.f_dtt_infoProgramaciones(f_dat_fechaSeleccionada, web.f_str_empresaActual, True, f_str_tiposSeleccionados, f_str_filtroOTs, f_str_filtroUsuarios(True))

        ' Column "item" holds each slot's time label; technician columns are added after it.
        dttCalendarioDia.Columns.Add("item")
        Dim idTecnicos As ArrayList = New ArrayList

        If m_seg Is Nothing Then
            m_seg = New samm_logica.Seguridad
            m_seg.s_setPermisos(CInt(web.f_str_rolActual))
        End If

        ' Keeps the first occurrence of each id, in table order, so column order follows the order
        ' chosen by f_dtt_ordenarTabla.
        For Each row As DataRow In m_dtt_programacion1.Rows
            If Not idTecnicos.Contains(row("id_tecnico")) Then
                idTecnicos.Add(row("id_tecnico"))
            End If
        Next

        Dim t_str_filtroUsuarios As String = ""

        ' Each column is named by the technician id as text; later steps find a technician's
        ' column with ToString of id_tecnico.
        For Each idTecnico As Integer In idTecnicos
            dttCalendarioDia.Columns.Add(idTecnico)

            ' Builds ",id1,id2"; the leading comma is removed further down.
            t_str_filtroUsuarios &= "," & idTecnico
        Next

        Dim fechaInicial As DateTime
        Dim fechaFinal As DateTime
        ' In full-day mode only the time of day matters, because slots are later compared through
        ' TimeOfDay, so a fixed 1900 date is used.
        If chb_calendarioCompleto.Checked Then
            fechaInicial = New DateTime(1900, 1, 1, 0, 0, 0)
            fechaFinal = New DateTime(1900, 1, 1, 23, 59, 59)
        Else
            ' Both work-hour settings come back ordered by valor, so the smaller value is taken as
            ' the start.
            Dim dttHorarioLaboral As DataTable = samm_datos.gen_config.f_dttgen_configes("config='" & samm_logica.enu_config.horaInicioLaboro.ToString & "' or config='" & samm_logica.enu_config.horaFinLaboro.ToString & "'", "", "valor", web.f_str_empresaActual("gen_config"))
            ' With fewer than two settings, both bounds keep their default value and the loop
            ' below yields a single 00:00 slot.
            If dttHorarioLaboral.Rows.Count >= 2 Then
                fechaInicial = dttHorarioLaboral.Rows(0)(0)
                fechaFinal = dttHorarioLaboral.Rows(1)(0)
            End If
        End If

        ' Example: from 08:00 to 17:00 in steps of 15 minutes gives 37 slots, 08:00 through 17:00
        ' inclusive.
        Dim intervalo As Integer = f_int_calcularIntervaloDia()
        While fechaInicial <= fechaFinal
            dtr = dttCalendarioDia.NewRow
            ' Stored as text in a named VB time format; the overlap tests parse it back with
            ' CDate.
            dtr("item") = Format(fechaInicial, "Medium Time")
            fechaInicial = fechaInicial.AddMinutes(intervalo)
            dttCalendarioDia.Rows.Add(dtr)
        End While

        ' Example: ",4,9" becomes " and id_tecnico in(4,9)", restricting the programaciones below
        ' to technicians that have a column.
        If t_str_filtroUsuarios <> "" Then
            t_str_filtroUsuarios = " and id_tecnico in(" & t_str_filtroUsuarios.Substring(1) & ")"
        End If


        ' The view is over the unaugmented table, so the header rows added by f_dtt_agregaTecnicos
        ' never reach the slot-filling passes.
        Dim dtvProgramacion As New DataView(m_dtt_programacion, "", "", DataViewRowState.CurrentRows)
        ' Four passes run in a fixed order: unavailable, available, scheduled, reported. A later
        ' pass overwrites a slot filled by an earlier one, so a reported block hides a scheduled
        ' one in the same slot.
        dtvProgramacion.RowFilter = "id_tipoProgramacion=" & CInt(samm_logica.enu_tipoProgramacion.no_disponible) & t_str_filtroUsuarios
        m_dtt_programacion1 = dtvProgramacion.ToTable

        Dim dat_fechaFinal As DateTime
        Dim dat_fechainicial As DateTime
        Dim txtHtml As String
        Dim dat_MedioDia As DateTime

        ' Each programacion runs from desde_fh for duracion hours.
        For Each pro As DataRow In m_dtt_programacion1.Rows
            fechaInicial = CDate(pro("desde_fh"))
            fechaFinal = CDate(pro("desde_fh"))
            fechaFinal = fechaFinal.AddHours(pro("duracion"))


            ' When the block starts on the selected day and ends on a later day, it is clipped at
            ' 23:59 of its start day.
            If fechaInicial.Date <> fechaFinal.Date And f_dat_fechaSeleccionada = fechaInicial.Date Then

                txtHtml = fechaInicial.Day.ToString & "/" & fechaInicial.Month.ToString & "/" & fechaInicial.Year.ToString & " 23:59"
                dat_fechaFinal = CDate(txtHtml)
            End If

            ' When the block started on an earlier day and ends on the selected day, it is drawn
            ' from 00:00.
            If fechaInicial.Date <> fechaFinal.Date And f_dat_fechaSeleccionada = fechaFinal.Date Then
                txtHtml = fechaFinal.Day.ToString & "/" & fechaFinal.Month.ToString & "/" & fechaFinal.Year.ToString & " 00:00"
                dat_MedioDia = CDate(txtHtml)
            End If

            ' A slot spans from its label to label + 14 minutes. It is marked when that span
            ' overlaps the block. Example: a block from 09:10 to 10:10 marks the 09:00, 09:15,
            ' 09:30, 09:45 and 10:00 slots.
            For Each row As DataRow In dttCalendarioDia.Rows

                ' A programacion for a technician outside the columns is skipped.
                If row.Table.Columns.Contains(pro("id_tecnico").ToString) Then

                    ' Same-day block on the selected day: it is compared with its own start and
                    ' end times.
                    If fechaInicial.Date = fechaFinal.Date And f_dat_fechaSeleccionada = fechaInicial.Date Then


                        If CDate(row("item")).AddMinutes(intervalo - 1).TimeOfDay >= fechaInicial.TimeOfDay _
                         And CDate(row("item")).TimeOfDay <= fechaFinal.TimeOfDay And fechaInicial.Date <> fechaFinal Then
                            row(pro("id_tecnico").ToString) = pro("id")
                        End If
                    ElseIf f_dat_fechaSeleccionada = fechaInicial.Date Then
                        If CDate(row("item")).AddMinutes(intervalo - 1).TimeOfDay >= fechaInicial.TimeOfDay _
                        And CDate(row("item")).TimeOfDay <= dat_fechaFinal.TimeOfDay And fechaInicial.Date <> fechaFinal Then
                            row(pro("id_tecnico").ToString) = pro("id")
                        End If
                    End If

                    ' The block is tested again from the end-date side, so a block crossing
                    ' midnight is placed on whichever of its two days is being shown.
                    If fechaInicial.Date = fechaFinal.Date And f_dat_fechaSeleccionada = fechaFinal.Date Then

                        If CDate(row("item")).AddMinutes(intervalo - 1).TimeOfDay >= fechaInicial.TimeOfDay _
                         And CDate(row("item")).TimeOfDay <= fechaFinal.TimeOfDay And fechaInicial.Date <> fechaFinal Then
                            row(pro("id_tecnico").ToString) = pro("id")
                        End If
                    ElseIf f_dat_fechaSeleccionada = fechaFinal.Date Then
                        If CDate(row("item")).AddMinutes(intervalo - 1).TimeOfDay >= dat_MedioDia.TimeOfDay _
                        And CDate(row("item")).TimeOfDay <= fechaFinal.TimeOfDay And fechaInicial.Date <> fechaFinal Then
                            row(pro("id_tecnico").ToString) = pro("id")
                        End If
                    End If
                End If
            Next
        Next

        ' Second pass: available time, which overwrites unavailable slots.
        dtvProgramacion.RowFilter = "id_tipoProgramacion=" & CInt(samm_logica.enu_tipoProgramacion.disponible) & t_str_filtroUsuarios
        m_dtt_programacion1 = dtvProgramacion.ToTable
        For Each pro As DataRow In m_dtt_programacion1.Rows

            fechaInicial = CDate(pro("desde_fh"))
            fechaFinal = CDate(pro("desde_fh"))
            fechaFinal = fechaFinal.AddHours(pro("duracion"))

            If fechaInicial.Date <> fechaFinal.Date And f_dat_fechaSeleccionada = fechaInicial.Date Then

                txtHtml = fechaInicial.Day.ToString & "/" & fechaInicial.Month.ToString & "/" & fechaInicial.Year.ToString & " 23:59"
                dat_fechaFinal = CDate(txtHtml)
            End If

            If fechaInicial.Date <> fechaFinal.Date And f_dat_fechaSeleccionada = fechaFinal.Date Then
                txtHtml = fechaFinal.Day.ToString & "/" & fechaFinal.Month.ToString & "/" & fechaFinal.Year.ToString & " 00:00"
                dat_MedioDia = CDate(txtHtml)
            End If


            For Each row As DataRow In dttCalendarioDia.Rows

                If row.Table.Columns.Contains(pro("id_tecnico").ToString) Then

                    If fechaInicial.Date = fechaFinal.Date And f_dat_fechaSeleccionada = fechaInicial.Date Then


                        If CDate(row("item")).AddMinutes(intervalo - 1).TimeOfDay >= fechaInicial.TimeOfDay _
                         And CDate(row("item")).TimeOfDay <= fechaFinal.TimeOfDay And fechaInicial.Date <> fechaFinal Then
                            row(pro("id_tecnico").ToString) = pro("id")
                        End If
                    ElseIf f_dat_fechaSeleccionada = fechaInicial.Date Then
                        If CDate(row("item")).AddMinutes(intervalo - 1).TimeOfDay >= fechaInicial.TimeOfDay _
                        And CDate(row("item")).TimeOfDay <= dat_fechaFinal.TimeOfDay And fechaInicial.Date <> fechaFinal Then
                            row(pro("id_tecnico").ToString) = pro("id")
                        End If
                    End If

                    If fechaInicial.Date = fechaFinal.Date And f_dat_fechaSeleccionada = fechaFinal.Date Then

                        If CDate(row("item")).AddMinutes(intervalo - 1).TimeOfDay >= fechaInicial.TimeOfDay _
                         And CDate(row("item")).TimeOfDay <= fechaFinal.TimeOfDay And fechaInicial.Date <> fechaFinal Then
                            row(pro("id_tecnico").ToString) = pro("id")
                        End If
                    ElseIf f_dat_fechaSeleccionada = fechaFinal.Date Then
                        If CDate(row("item")).AddMinutes(intervalo - 1).TimeOfDay >= dat_MedioDia.TimeOfDay _
                        And CDate(row("item")).TimeOfDay <= fechaFinal.TimeOfDay And fechaInicial.Date <> fechaFinal Then
                            row(pro("id_tecnico").ToString) = pro("id")
                        End If
                    End If
                End If
            Next
        Next

        ' Third pass: scheduled work, which overwrites both availability kinds.
        dtvProgramacion.RowFilter = "id_tipoProgramacion=" & CInt(samm_logica.enu_tipoProgramacion.programado) & t_str_filtroUsuarios
        m_dtt_programacion1 = dtvProgramacion.ToTable

        For Each pro As DataRow In m_dtt_programacion1.Rows

            fechaInicial = CDate(pro("desde_fh"))
            fechaFinal = CDate(pro("desde_fh"))
            fechaFinal = fechaFinal.AddHours(pro("duracion"))

            If fechaInicial.Date <> fechaFinal.Date And f_dat_fechaSeleccionada = fechaInicial.Date Then

                txtHtml = fechaInicial.Day.ToString & "/" & fechaInicial.Month.ToString & "/" & fechaInicial.Year.ToString & " 23:59"
                dat_fechaFinal = CDate(txtHtml)
            End If

            If fechaInicial.Date <> fechaFinal.Date And f_dat_fechaSeleccionada = fechaFinal.Date Then
                txtHtml = fechaFinal.Day.ToString & "/" & fechaFinal.Month.ToString & "/" & fechaFinal.Year.ToString & " 00:00"
                dat_MedioDia = CDate(txtHtml)
            End If


            For Each row As DataRow In dttCalendarioDia.Rows

                If row.Table.Columns.Contains(pro("id_tecnico").ToString) Then

                    If fechaInicial.Date = fechaFinal.Date And f_dat_fechaSeleccionada = fechaInicial.Date Then


                        If CDate(row("item")).AddMinutes(intervalo - 1).TimeOfDay >= fechaInicial.TimeOfDay _
                         And CDate(row("item")).TimeOfDay <= fechaFinal.TimeOfDay And fechaInicial.Date <> fechaFinal Then
                            row(pro("id_tecnico").ToString) = pro("id")
                        End If
                    ElseIf f_dat_fechaSeleccionada = fechaInicial.Date Then
                        If CDate(row("item")).AddMinutes(intervalo - 1).TimeOfDay >= fechaInicial.TimeOfDay _
                        And CDate(row("item")).TimeOfDay <= dat_fechaFinal.TimeOfDay And fechaInicial.Date <> fechaFinal Then
                            row(pro("id_tecnico").ToString) = pro("id")
                        End If
                    End If

                    If fechaInicial.Date = fechaFinal.Date And f_dat_fechaSeleccionada = fechaFinal.Date Then

                        If CDate(row("item")).AddMinutes(intervalo - 1).TimeOfDay >= fechaInicial.TimeOfDay _
                         And CDate(row("item")).TimeOfDay <= fechaFinal.TimeOfDay And fechaInicial.Date <> fechaFinal Then
                            row(pro("id_tecnico").ToString) = pro("id")
                        End If
                    ElseIf f_dat_fechaSeleccionada = fechaFinal.Date Then
                        If CDate(row("item")).AddMinutes(intervalo - 1).TimeOfDay >= dat_MedioDia.TimeOfDay _
                        And CDate(row("item")).TimeOfDay <= fechaFinal.TimeOfDay And fechaInicial.Date <> fechaFinal Then
                            row(pro("id_tecnico").ToString) = pro("id")
                        End If
                    End If
                End If
            Next

        Next

        'REPORTADAS
        dtvProgramacion.RowFilter = "id_tipoProgramacion=" & CInt(samm_logica.enu_tipoProgramacion.reportadas) & t_str_filtroUsuarios
        ' Last pass: reported work, which therefore wins over every other type in a shared slot.
        m_dtt_programacion1 = dtvProgramacion.ToTable
        For Each pro As DataRow In m_dtt_programacion1.Rows

            fechaInicial = CDate(pro("desde_fh"))
            fechaFinal = CDate(pro("desde_fh"))
            fechaFinal = fechaFinal.AddHours(pro("duracion"))

            If fechaInicial.Date <> fechaFinal.Date And f_dat_fechaSeleccionada = fechaInicial.Date Then

                txtHtml = fechaInicial.Day.ToString & "/" & fechaInicial.Month.ToString & "/" & fechaInicial.Year.ToString & " 23:59"
                dat_fechaFinal = CDate(txtHtml)
            End If

            If fechaInicial.Date <> fechaFinal.Date And f_dat_fechaSeleccionada = fechaFinal.Date Then
                txtHtml = fechaFinal.Day.ToString & "/" & fechaFinal.Month.ToString & "/" & fechaFinal.Year.ToString & " 00:00"
                dat_MedioDia = CDate(txtHtml)
            End If


            For Each row As DataRow In dttCalendarioDia.Rows

                If row.Table.Columns.Contains(pro("id_tecnico").ToString) Then

                    If fechaInicial.Date = fechaFinal.Date And f_dat_fechaSeleccionada = fechaInicial.Date Then


                        If CDate(row("item")).AddMinutes(intervalo - 1).TimeOfDay >= fechaInicial.TimeOfDay _
                         And CDate(row("item")).TimeOfDay <= fechaFinal.TimeOfDay And fechaInicial.Date <> fechaFinal Then
                            row(pro("id_tecnico").ToString) = pro("id")
                        End If
                    ElseIf f_dat_fechaSeleccionada = fechaInicial.Date Then
                        If CDate(row("item")).AddMinutes(intervalo - 1).TimeOfDay >= fechaInicial.TimeOfDay _
                        And CDate(row("item")).TimeOfDay <= dat_fechaFinal.TimeOfDay And fechaInicial.Date <> fechaFinal Then
                            row(pro("id_tecnico").ToString) = pro("id")
                        End If
                    End If

                    If fechaInicial.Date = fechaFinal.Date And f_dat_fechaSeleccionada = fechaFinal.Date Then

                        If CDate(row("item")).AddMinutes(intervalo - 1).TimeOfDay >= fechaInicial.TimeOfDay _
                         And CDate(row("item")).TimeOfDay <= fechaFinal.TimeOfDay And fechaInicial.Date <> fechaFinal Then
                            row(pro("id_tecnico").ToString) = pro("id")
                        End If
                    ElseIf f_dat_fechaSeleccionada = fechaFinal.Date Then
                        If CDate(row("item")).AddMinutes(intervalo - 1).TimeOfDay >= dat_MedioDia.TimeOfDay _
                        And CDate(row("item")).TimeOfDay <= fechaFinal.TimeOfDay And fechaInicial.Date <> fechaFinal Then
                            row(pro("id_tecnico").ToString) = pro("id")
                        End If
                    End If
                End If
            Next

        Next

        ' The day table has no item or id_tecnico key columns, so data keys are cleared; only the
        ' week view reads DataKeys.
        With grvSemana
            .DataKeyNames = Nothing
            .DataSource = dttCalendarioDia
            .DataBind()
        End With
        Dim t_int_rowSpan As Integer = 1
        Dim t_int_id As Integer = -1
        Dim t_int_programacionActual As Integer = 0
        Dim t_tdc As TableCell

        ' Walks each technician column top to bottom and merges runs of the same programacion id.
        ' The first cell of a run gets the RowSpan and the rendered block; the following cells are
        ' hidden.
        For columnaTecnico As Integer = 1 To dttCalendarioDia.Columns.Count - 1 Step 1
            t_int_rowSpan = 1
            t_int_id = -1
            t_int_programacionActual = 0
            ' t_int_id holds the row where the current run started, or -1 when no run is open.
            For Each fil As GridViewRow In grvSemana.Rows
                t_tdc = fil.Cells(columnaTecnico)
                ' Numeric text means the slot holds a programacion id.
                If samm_logica.Miscelanea.EsNumero(t_tdc.Text) Then
                    ' A different id closes the previous run: its start row gets the counted
                    ' RowSpan, and a new run starts on this row.
                    If t_int_programacionActual <> CDbl(t_tdc.Text) Then
                        grvSemana.Rows(IIf(t_int_id = -1, fil.RowIndex, t_int_id)).Cells(columnaTecnico).RowSpan = t_int_rowSpan
                        t_int_programacionActual = CInt(t_tdc.Text)
                        t_int_id = fil.RowIndex
                        t_int_rowSpan = 1

                        t_tdc = grvSemana.Rows(IIf(t_int_id = -1, fil.RowIndex, t_int_id)).Cells(columnaTecnico)

                        ' Replaces the id text with the rendered block. m_dtt_infoProgramaciones
                        ' must contain that id, or s_tdTablaAsignacion throws.
                        s_tdTablaAsignacion(CInt(t_tdc.Text), t_tdc)

                    Else
                        ' A repeated id extends the run. The cell is hidden, but it keeps its
                        ' date-time and technician attributes for client script.
                        t_int_rowSpan = t_int_rowSpan + 1
                        t_tdc.Style("display") = "none"

                        ' FechaDisponible joins the selected date with the slot label and is
                        ' written in yyyy-MM-dd HH:mm, independent of culture.
                        t_tdc.Attributes("FechaDisponible") = CDate(f_dat_fechaSeleccionada & " " & fil.Cells(0).Text).ToString("yyyy-MM-dd HH:mm")
                        t_tdc.Attributes("id_usuario") = dttCalendarioDia.Columns(columnaTecnico).ColumnName

                    End If

                Else
                    ' An empty slot closes any open run and resets the tracking state.
                    grvSemana.Rows(IIf(t_int_id = -1, fil.RowIndex, t_int_id)).Cells(columnaTecnico).RowSpan = t_int_rowSpan
                    t_int_programacionActual = 0
                    t_int_id = -1
                    t_int_rowSpan = 1

                    t_tdc = grvSemana.Rows(IIf(t_int_id = -1, fil.RowIndex, t_int_id)).Cells(columnaTecnico)
                    t_tdc.Attributes("FechaDisponible") = CDate(f_dat_fechaSeleccionada & " " & fil.Cells(0).Text).ToString("yyyy-MM-dd HH:mm")
                    t_tdc.Attributes("id_usuario") = dttCalendarioDia.Columns(columnaTecnico).ColumnName

                    If samm_logica.Miscelanea.EsNumero(t_tdc.Text) Then
                        s_tdTablaAsignacion(CInt(t_tdc.Text), t_tdc)
                    Else
                        ' Empty slots become clickable only when automatic scheduling is visible,
                        ' a work order is in the query string and the role may create
                        ' programaciones.
                        If btiProgramacionAutomatica.Visible And Request.QueryString("ot") <> "" And m_seg.f_bln_tienePermiso("ort_programacion", "crear") Then
                            ' Writes "0_hour_minute_date_technician" into hddDatosHueco, for
                            ' example "0_9_15_<date>_42" for the 09:15 slot of technician 42, then
                            ' posts back lnk_seleccionarBlanco, which opens the availability popup
                            ' with that value.
                            fil.Cells(columnaTecnico).Attributes("onclick") = "MM_findObj('" & hddDatosHueco.ClientID & "').value='" & "0_" & CDate(fil.Cells(0).Text).Hour & "_" & CDate(fil.Cells(0).Text).Minute & "_" & Format(f_dat_fechaSeleccionada, "dd/MM/yyyy") & "_" & dttCalendarioDia.Columns(columnaTecnico).ColumnName & "'; " & Me.Page.ClientScript.GetPostBackClientHyperlink(lnk_seleccionarBlanco, "")
                            fil.Cells(columnaTecnico).CssClass = "espacioLibre_programacion"
                        End If
                    End If

                End If
            Next

            ' A run still open at the bottom of the column is closed here. The cell itself also
            ' gets an onclick that selects the programacion for the detail popup.
            If t_int_programacionActual > 0 Then

                t_tdc = grvSemana.Rows(t_int_id).Cells(columnaTecnico)
                t_tdc.RowSpan = t_int_rowSpan
                If samm_logica.Miscelanea.EsNumero(t_tdc.Text) Then
                    t_tdc.Attributes("onclick") = "MM_findObj('" & hddIdProgramacion.ClientID & "').value='" & t_tdc.Text & "'; " & Me.Page.ClientScript.GetPostBackClientHyperlink(lnkSeleccionarProgramacion, "")
                End If

            End If
        Next

    End Sub

    ''' <summary>
    ''' Slot length in minutes. It sets the day-view row step, and the overlap test uses intervalo -
    ''' 1 as each slot's last minute.
    ''' </summary>
    Private Function f_int_calcularIntervaloDia() As Integer
        Return 15
    End Function
    ''' <summary>
    ''' First-request setup: week mode, the initial date, button permissions, and the type
    ''' checkboxes taken from the user's calendar preference.
    ''' </summary>
    Public Sub s_inicializarControles()
        '*****************************************************
        '****************** CARGAR PREFERENCE ****************
        '*****************************************************
        Dim t_preferencia As String = web.f_str_leerPreferencia(enu_preferencias.calendario.ToString)

        lbl_titulo.Text = Resources.res_tituloPagina.forms_ort_calendario
        ' The grid always opens in week view; a day header click switches to day view later.
        Calendario4meses1.a_bln_seleccionarSemana = True
        ' Passing True seeds the session with the Monday of the current week when no date has been
        ' chosen yet.
        Calendario4meses1.a_dat_fechaSeleccionada = f_dat_fechaSeleccionada(True)

        If m_seg Is Nothing Then
            m_seg = New samm_logica.Seguridad
            m_seg.s_setPermisos(CInt(web.f_str_rolActual))
        End If

        ' With a work order in the query string, it is preselected, and the technician selector is
        ' narrowed to users suited to it.
        If m_obj_ot IsNot Nothing Then

            Inc_seleccionarOT1.a_int_idOt = m_obj_ot.a_int_id
            ' Automatic scheduling needs both a work order and the create permission.
            btiProgramacionAutomatica.Enabled = m_seg.f_bln_tienePermiso("ort_programacion", "crear")
            s_cargarfiltroporOT(m_obj_ot.a_int_id)
        Else
            btiProgramacionAutomatica.Enabled = False

        End If
        ' Creating availability needs only the create permission, with or without a work order.
        btiDisponibilidades.Enabled = m_seg.f_bln_tienePermiso("ort_programacion", "crear")

        ' When web.f_bln_empresaActualEsHoja returns False, both creation buttons are hidden
        ' altogether, not just disabled.
        If Not web.f_bln_empresaActualEsHoja() Then
            btiDisponibilidades.Visible = False
            btiProgramacionAutomatica.Visible = False
        End If

        ' Printing has a permission of its own.
        btiImprimir.Enabled = m_seg.f_bln_tienePermiso("ort_programacion", "imprimir")

        chkDisponibles.Checked = False
        chkNoDisponibles.Checked = False
        chkProgramadas.Checked = False
        chkReportadas.Checked = False

        ' The preference is a comma list of type codes. Blank entries are skipped, codes other
        ' than the four below are ignored, and a non-numeric entry makes CInt throw.
        If t_preferencia <> "" Then

            Dim t_str_array() As String = t_preferencia.Split(",")
            Dim t_elemento As String

            For t_int_i As Integer = 0 To t_str_array.Length - 1 Step 1
                t_elemento = t_str_array(t_int_i)

                If t_elemento <> "" Then
                    Select Case CInt(t_elemento)

                        Case 1 'DISPONIBLES
                            chkDisponibles.Checked = True
                        Case 2 ' NO DISPONIBLES
                            chkNoDisponibles.Checked = True
                        Case 3 ' PROGRAMADO
                            chkProgramadas.Checked = True
                        Case 6 ' REPORTADO
                            chkReportadas.Checked = True
                    End Select
                End If
            Next

        Else
            ' With no saved preference, only unavailable and scheduled programaciones are shown.
            chkNoDisponibles.Checked = True
            chkProgramadas.Checked = True

        End If


    End Sub

    ''' <summary>
    ''' Builds the comma list of programacion types to load from the checked boxes.
    ''' </summary>
    Function f_str_tiposSeleccionados() As String
        ' Starting with "0" keeps the list non-empty when nothing is checked; each checked type
        ' appends "," and its enum code.
        Dim t_str_filtro As String = "0"

        If chkDisponibles.Checked Then

            t_str_filtro &= "," & CInt(samm_logica.enu_tipoProgramacion.disponible)

        End If

        If chkNoDisponibles.Checked Then

            t_str_filtro &= "," & CInt(samm_logica.enu_tipoProgramacion.no_disponible)

        End If
        If chkProgramadas.Checked Then
            t_str_filtro &= "," & CInt(samm_logica.enu_tipoProgramacion.programado)

        End If
        If chkReportadas.Checked Then

            t_str_filtro &= "," & CInt(samm_logica.enu_tipoProgramacion.reportadas)
        End If

        Return t_str_filtro
    End Function

    ''' <summary>
    ''' Builds the week view for the Monday of the selected date. It orders technicians by the
    ''' user's preference, keeps their names in ViewState, drops the name columns, binds the grid,
    ''' and then merges columns and rows.
    ''' </summary>
    Public Sub s_cargarSemana()

        Dim m_pro As New Programacion
        Dim m_dtt_programacion As DataTable
        ' t_dat_fechase is read by grvSemana_RowDataBound during the DataBind below, so it must be
        ' set first.
        t_dat_fechase = f_dat_fechaSeleccionada

        ' Steps back one day at a time until Monday, at most six steps; a Monday stays unchanged.
        While Not t_dat_fechase.DayOfWeek.ToString = DayOfWeek.Monday.ToString
            t_dat_fechase = t_dat_fechase.AddDays(-1)
        End While

        ' False asks for the whole week. f_dtt_agregaTecnicos adds one header row (item -1) per
        ' technician, including technicians with nothing scheduled.
        m_dtt_programacion = f_dtt_agregaTecnicos(m_pro.f_dtt_tecnicosPorSemana(t_dat_fechase, web.f_str_empresaActual, False, f_str_tiposSeleccionados, f_str_filtroOTs, f_str_filtroUsuarios))
        ' Must be loaded before binding, because the span painting renders blocks through
        ' s_tdTablaAsignacion.
        m_dtt_infoProgramaciones = m_pro.f_dtt_infoProgramaciones(t_dat_fechase, web.f_str_empresaActual, False, f_str_tiposSeleccionados, f_str_filtroOTs, f_str_filtroUsuarios(True))

        ' User preferences are stored as bytes and decoded with the system default encoding.
        Dim usuario As New capadatos.samm_datos.seg_usuario(web.f_int_usuarioActual, 1)
        Dim str_preferencias As String = ""

        If usuario.a_str_preferencias IsNot Nothing Then

            str_preferencias = System.Text.Encoding.Default.GetString(usuario.a_str_preferencias)

        End If
        Dim separadorPreferencia As String() = {":preferencia:"}
        Dim separadorValores As String() = {"=valor="}
        ' Entries are separated by ":preferencia:", and each entry holds a name and a value
        ' separated by "=valor=". The ordering mode is the third underscore-separated part of that
        ' value.
        Dim preferencias As String() = str_preferencias.Split(separadorPreferencia, StringSplitOptions.RemoveEmptyEntries)
        For Each preferencia As String In preferencias
            ' Any entry whose text contains the ordering preference's name is processed.
            If preferencia.Contains(enu_preferencias.ordenarCalendario.ToString) Then
                If preferencia.Split(separadorValores, StringSplitOptions.RemoveEmptyEntries).Length > 1 Then
                    preferencia = preferencia.Split(separadorValores, StringSplitOptions.RemoveEmptyEntries)(1)
                    If preferencia.Split("_").Length > 2 Then
                        ' Example: the value "x_y_alfabetico" yields "alfabetico", matched against
                        ' the enum member names.
                        Dim valor As String = preferencia.Split("_")(2)
                        Select Case valor
                            Case enu_ordenamiento.alfabetico.ToString
                                ' Alphabetical order applies only to rows with orden below 10000.
                                ' Technicians added only because they exist (orden 10000) are
                                ' appended after them unchanged.
                                With m_dtt_programacion
                                    Dim doble As DataTable
                                    Dim tercero_doble As DataTable
                                    ' Setting RowFilter on DefaultView changes the shared default
                                    ' view of m_dtt_programacion, which the steps below reuse.
                                    .DefaultView.RowFilter = "orden<10000"
                                    doble = .DefaultView.ToTable()
                                    doble.DefaultView.Sort = "nombre asc"
                                    tercero_doble = doble.DefaultView.ToTable()
                                    ' doble now points at the same table as m_dtt_programacion, so
                                    ' the next RowFilter replaces the earlier one on the same
                                    ' default view.
                                    doble = m_dtt_programacion
                                    doble.DefaultView.RowFilter = "orden=10000"
                                    doble = doble.DefaultView.ToTable()
                                    ' Merge appends the orden 10000 rows after the sorted ones,
                                    ' because neither table has a primary key to match rows on.
                                    m_dtt_programacion = tercero_doble
                                    m_dtt_programacion.Merge(doble)
                                End With

                            ' Scheduling order keeps the order already returned.
                            Case enu_ordenamiento.porAgendamiento.ToString


                            ' Position order sorts both groups by cargo, and the orden 10000 group
                            ' still follows the others.
                            Case enu_ordenamiento.cargo.ToString
                                With m_dtt_programacion
                                    Dim doble As DataTable
                                    Dim tercero_doble As DataTable
                                    .DefaultView.RowFilter = "orden<10000"
                                    doble = .DefaultView.ToTable()
                                    doble.DefaultView.Sort = "cargo asc"
                                    tercero_doble = doble.DefaultView.ToTable()
                                    doble = m_dtt_programacion
                                    doble.DefaultView.RowFilter = "orden=10000"
                                    doble.DefaultView.Sort = "cargo asc"
                                    doble = doble.DefaultView.ToTable()
                                    m_dtt_programacion = tercero_doble
                                    m_dtt_programacion.Merge(doble)
                                End With

                        End Select
                    End If

                End If

            End If
        Next
        ' The copy keeps nombre, usuario and cargo in ViewState so f_str_textoTecnico can find
        ' them on later postbacks. The bound table drops them, leaving id_tecnico, the time and
        ' the day columns.
        If m_dtt_programacion IsNot Nothing Then
            m_dtt_infoTecnicos = m_dtt_programacion.Copy
            If m_dtt_programacion.Columns.Contains("nombre") Then
                m_dtt_programacion.Columns.Remove("nombre")
            End If
            If m_dtt_programacion.Columns.Contains("usuario") Then
                m_dtt_programacion.Columns.Remove("usuario")
            End If
            If m_dtt_programacion.Columns.Contains("cargo") Then
                m_dtt_programacion.Columns.Remove("cargo")
            End If
            If m_dtt_programacion.Columns.Contains("orden") Then
                m_dtt_programacion.Columns.Remove("orden")
            End If

        End If
        With grvSemana
            ' The item and id_tecnico keys are what s_pintarColSpan and s_pintarRowSpan use to
            ' recognise technician header rows (item -1) and slot times.
            .DataKeyNames = New String() {"item", "id_tecnico"}
            .DataSource = m_dtt_programacion
            .DataBind()
        End With

        ' Column merging runs first, so that technician header rows become one wide cell before
        ' the row spans are worked out.
        s_pintarColSpan(True)
        s_pintarRowSpan()

        ' Only the week view shows the normal working-hours label.
        s_diaLaboralNormal()
        chb_calendarioCompleto.Visible = False

    End Sub
    ''' <summary>
    ''' Survives postbacks in the page's view state, unlike the other DataTable fields, which are
    ''' rebuilt on every request.
    ''' </summary>
    Private Property m_dtt_infoTecnicos() As DataTable
        Get
            Return CType(Me.ViewState("m_dtt_infoTecnicos"), DataTable)
        End Get
        Set(ByVal value As DataTable)

            Me.ViewState("m_dtt_infoTecnicos") = value
        End Set
    End Property
    ''' <summary>
    ''' Shows the configured working hours as "HH:mm - HH:mm" after the resource label, or clears
    ''' the label when fewer than two settings exist.
    ''' </summary>
    Public Sub s_diaLaboralNormal()
        Dim t_dtt_config As DataTable = samm_datos.gen_config.f_dttgen_configes("config='" & samm_logica.enu_config.horaInicioLaboro.ToString & "' or config='" & samm_logica.enu_config.horaFinLaboro.ToString & "'", "", "valor", web.f_str_empresaActual("gen_config"))
        ' The rows come back ordered by valor, so Rows(0) is taken as the start and Rows(1) as the
        ' end.
        If t_dtt_config.Rows.Count > 1 Then
            Dim t_dat_horaInicial As Date = t_dtt_config.Rows(0)(0)
            Dim t_dat_horaFinal As Date = t_dtt_config.Rows(1)(0)

            lbl_horarioLaboralNormal.Text = Resources.res_etiquetas_ort.horarioLaboral & Format(t_dat_horaInicial, "HH:mm") & " - " & Format(t_dat_horaFinal, "HH:mm")
        Else
            lbl_horarioLaboralNormal.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Turns each technician header row (data key item -1) into one cell spanning the day columns
    ''' and showing the technician's text; the other cells of that row are hidden.
    ''' </summary>
    Public Sub s_pintarColSpan(ByVal p_bol_semana As Boolean)
        Dim t_int_cantidadCeldas As Integer = 0
        Dim seg As New Seguridad
        seg.s_setPermisos(CInt(web.f_str_rolActual))
        If p_bol_semana Then
            ' Week: 8 * 2 - 1 = 15 spanned cells, columns 1 to 15. Day: 2 * 2 - 1 = 3.
            t_int_cantidadCeldas = 8
        Else
            t_int_cantidadCeldas = 2
        End If

        Dim t_dtk As DataKey
        Dim t_int_idUsuario As Integer = 0


        For Each t_fil As GridViewRow In grvSemana.Rows
            t_dtk = grvSemana.DataKeys(t_fil.RowIndex)

            ' Only rows added by f_dtt_agregaTecnicos carry item -1.
            If t_dtk.Item("item") = "-1" Then

                t_int_idUsuario = CInt(t_dtk.Item("id_tecnico"))

                ' Cell 1 spans across all remaining columns, so cells 2 onward are hidden by the
                ' loop below.
                t_fil.Cells(1).ColumnSpan = (t_int_cantidadCeldas * 2) - 1
                t_fil.Cells(1).Text = f_str_textoTecnico(t_int_idUsuario)

                ' With a work order in the query string and the create permission, clicking the
                ' technician's name proposes a slot for that technician.
                If btiProgramacionAutomatica.Visible And Request.QueryString("ot") <> "" And seg.f_bln_tienePermiso("ort_programacion", "crear") Then
                    ' The value has the form "0_8_0_date_technician"; it is the same hidden field
                    ' used by empty slots and is read by the availability popup.
                    t_fil.Cells(1).Attributes("onclick") = "MM_findObj('" & hddDatosHueco.ClientID & "').value='" & "0_8_0_" & Format(f_dat_fechaSeleccionada, "dd/MM/yyyy") & "_" & t_int_idUsuario & "'; " & Me.Page.ClientScript.GetPostBackClientHyperlink(lnk_seleccionarBlanco, "")
                    t_fil.Cells(1).CssClass = "espacioLibre_programacion"
                End If
                ' Cells 2 to 15 in week mode are hidden rather than removed, so the cell indexes
                ' used later stay valid.
                For t_int_i As Integer = 2 To (t_int_cantidadCeldas * 2) - 1 Step 1

                    t_fil.Cells(t_int_i).Style("display") = "none"
                Next


            End If
        Next

    End Sub

    ''' <summary>
    ''' Returns False when the pair (programacion, column) is already recorded in the two parallel
    ''' lists, and True otherwise, including when the lists are empty.
    ''' </summary>
    Private Function f_bol_agregarTabla(ByVal p_int_idProg As Integer, ByVal p_intColumna As Integer, ByRef p_intV_programaciones As ArrayList, ByRef p_intV_columnasProgramaciones As ArrayList) As Boolean
        Dim t_int_contador As Integer = 0
        For Each t_int_programacion As Integer In p_intV_programaciones
            If t_int_programacion = p_int_idProg Then
                ' Only a match on both the id and the column at the same index counts as already
                ' added.
                If p_intV_columnasProgramaciones(t_int_contador) = p_intColumna Then
                    Return False
                End If
            End If
            t_int_contador += 1
        Next
        Return True


    End Function

    ''' <summary>
    ''' Collects every programacion recorded for the given column, in insertion order.
    ''' </summary>
    Private Function f_intV_programacionesXColumna(ByVal p_int_columna As Integer) As ArrayList
        Dim t_int_contador As Integer = 0
        Dim t_intV_programacionesXColumna As New ArrayList
        For Each t_int_columna As Integer In m_intV_ColumnaProgramaciones
            If t_int_columna = p_int_columna Then
                t_intV_programacionesXColumna.Add(m_intV_programaciones(t_int_contador))
            End If
            t_int_contador += 1
        Next
        Return t_intV_programacionesXColumna
    End Function
    ''' <summary>
    ''' Week-view counterpart of the day merge. Odd columns from 3 to 15 hold programacion ids and
    ''' are merged vertically into rendered blocks. Even columns from 2 to 14 are the empty-slot
    ''' companions of the following day and are given free, occupied or click behaviour.
    ''' </summary>
    Public Sub s_pintarRowSpan()
        Dim v_programaciones As Integer
        Dim t_int_contadorColumna As Integer
        Dim t_int_programacionActual As Integer = 0
        Dim t_int_id As Integer = -1
        Dim t_int_rowSpan As Integer = 1
        Dim t_td As TableCell = Nothing
        Dim t_dat_fechaProgramacion As DateTime

        ' Loaded once per rebuild. It is used to find where the programacion just above an empty
        ' slot ends.
        m_dtt_programacionCompleta = samm_datos.ort_programacion.f_dttort_programaciones("id_tipoProgramacion in(" & CInt(samm_logica.enu_tipoProgramacion.no_disponible) & _
                                                                              "," & CInt(samm_logica.enu_tipoProgramacion.programado) & _
                                                                              "," & CInt(samm_logica.enu_tipoProgramacion.reportadas) & _
                                                                             ") and desde_fh>=" & samm_datos.Idae.f_str_fechaBD(Me.f_dat_fechaSeleccionada) & " and desde_fh<" & samm_datos.Idae.f_str_fechaBD(f_dat_fechaSeleccionada.AddDays(7)), "desde_fh asc", "id_usuario,desde_fh,hasta_fh,duracion,id,id_programacion", web.f_str_empresaActual("ort_programacion"))
        Dim t_str_idProgramacionTD As String

        ' Column 1 holds the time and is skipped by the v_programaciones > 1 checks; column 0 is
        ' never visited.
        For t_int_i As Integer = 1 To 15 Step 1
            v_programaciones = t_int_i
            For Each ftr As GridViewRow In grvSemana.Rows
                t_td = ftr.Cells(t_int_i)
                ' Numeric cells are processed only in odd columns; non-numeric cells close any
                ' open run in every column.
                If v_programaciones > 1 Then

                    If samm_logica.Miscelanea.EsNumero(t_td.Text) Then

                        ' Only odd columns carry programacion ids to merge.
                        If (v_programaciones Mod 2) = 1 And v_programaciones > 1 Then

                            ' A new id closes the previous run by writing its RowSpan on the run's
                            ' first row, then renders the new block on this row.
                            If t_int_programacionActual <> CDbl(t_td.Text) Then
                                t_int_contadorColumna = (IIf(t_int_id = -1, ftr.RowIndex, t_int_id))

                                grvSemana.Rows(t_int_contadorColumna).Cells(v_programaciones).RowSpan = t_int_rowSpan
                                t_int_programacionActual = CInt(t_td.Text)
                                t_int_id = ftr.RowIndex
                                t_int_rowSpan = 1

                                ' t_int_id was just set to this row, so the block cell is the
                                ' current one.
                                t_td = grvSemana.Rows(IIf(t_int_id = -1, ftr.RowIndex, t_int_id)).Cells(v_programaciones)
                                s_tdTablaAsignacion(CInt(t_td.Text), t_td)
                                ' FechaDisponible joins the column's FechaProg with the row time
                                ' in Cells(1), which RowDataBound turned into H:mm text.
                                t_td.Attributes("FechaDisponible") = CDate(CStr(grvSemana.HeaderRow.Cells(t_int_i).Attributes("FechaProg")) & " " & ftr.Cells(1).Text).ToString("yyyy-MM-dd HH:mm")
                                t_td.Attributes("id_usuario") = ftr.Cells(0).Text
                            Else
                                ' Same id as the cell above: the run grows and this cell is
                                ' hidden, but it keeps its date-time and technician attributes.
                                t_int_rowSpan = t_int_rowSpan + 1
                                t_td.Style("display") = "none"
                                t_td.Attributes("FechaDisponible") = CDate(CStr(grvSemana.HeaderRow.Cells(t_int_i).Attributes("FechaProg")) & " " & ftr.Cells(1).Text).ToString("yyyy-MM-dd HH:mm")
                                t_td.Attributes("id_usuario") = ftr.Cells(0).Text
                            End If
                        End If
                    Else
                        ' An empty cell ends the current run, so the next id starts a new one.
                        t_int_programacionActual = 0
                        t_int_id = -1
                        t_int_rowSpan = 1

                        t_td = grvSemana.Rows(IIf(t_int_id = -1, ftr.RowIndex, t_int_id)).Cells(v_programaciones)

                        ' Even columns are the companions of the following odd day column.
                        If (v_programaciones Mod 2) = 0 And v_programaciones > 1 Then

                            ' Technician header rows (item -1) are skipped, and slots are handled
                            ' only when automatic scheduling is visible.
                            If btiProgramacionAutomatica.Visible And grvSemana.DataKeys(ftr.RowIndex).Item("item") <> "-1" Then
                                t_dat_fechaProgramacion = New Date(f_dat_fechaSeleccionada.Year, f_dat_fechaSeleccionada.Month, f_dat_fechaSeleccionada.Day)
                                t_dat_fechaProgramacion = t_dat_fechaProgramacion.AddDays(Int(v_programaciones - 2) / 2)
                                t_dat_fechaProgramacion.AddHours(CDbl(grvSemana.DataKeys(ftr.RowIndex).Item("item").ToString.Split("-")(0)) + (CDbl(grvSemana.DataKeys(ftr.RowIndex).Item("item").ToString.Split("-")(1)) / 60))
                                Dim t_int_minutes As Double = (CDbl(grvSemana.DataKeys(ftr.RowIndex).Item("item").ToString.Split("-")(1)) / 60)

                                t_str_idProgramacionTD = grvSemana.DataKeys(ftr.RowIndex).Item("item").ToString
                                If ftr.RowIndex < grvSemana.Rows.Count - 1 Then
                                    Dim t_str_idprogramacionSiguiente As String
                                    t_str_idprogramacionSiguiente = grvSemana.DataKeys(ftr.RowIndex + 1).Item("item").ToString
                                    If t_str_idprogramacionSiguiente <> "-1" Then

                                    End If
                                End If
                                ' Slot marking happens only when scheduling for a work order;
                                ' otherwise the companion is just marked occupied.
                                If Request.QueryString("ot") <> "" Then
                                    t_td.CssClass = "espacioLibre_programacion"
                                    ' The day column next to this companion already has a block in
                                    ' this row, so this slot is occupied.
                                    If samm_logica.Miscelanea.EsNumero(ftr.Cells(v_programaciones + 1).Text) Then
                                        t_td.CssClass = "espacioOcupado_programacion"
                                    ElseIf ftr.RowIndex > 0 AndAlso samm_logica.Miscelanea.EsNumero(grvSemana.Rows(ftr.RowIndex - 1).Cells(v_programaciones + 1).Text) Then
                                        If m_dtt_programacionCompleta IsNot Nothing Then
                                            Dim dtvProgramacionCompleta As DataView = m_dtt_programacionCompleta.DefaultView
                                            ' The id above can be either a programacion id or its
                                            ' parent id_programacion, so both columns are matched.
                                            dtvProgramacionCompleta.RowFilter = "id='" & grvSemana.Rows(ftr.RowIndex - 1).Cells(v_programaciones + 1).Text & "' or id_programacion='" & grvSemana.Rows(ftr.RowIndex - 1).Cells(v_programaciones + 1).Text & "'"
                                            dtvProgramacionCompleta.RowStateFilter = DataViewRowState.CurrentRows
                                            ' Sorting by start, latest first, makes row 0 the last
                                            ' part of that programacion.
                                            dtvProgramacionCompleta.Sort = "desde_fh desc"
                                            If dtvProgramacionCompleta.Count > 0 Then
                                                ' End time = start + duracion hours. Written as
                                                ' "HH_mm", it becomes the hour and minute parts of
                                                ' the slot value.
                                                t_dat_fechaProgramacion = CDate(dtvProgramacionCompleta.ToTable.Rows(0)("desde_fh"))
                                                t_dat_fechaProgramacion = t_dat_fechaProgramacion.AddHours(dtvProgramacionCompleta.ToTable.Rows(0)("duracion"))
                                                t_str_idProgramacionTD = t_dat_fechaProgramacion.ToString("HH_mm")
                                            End If
                                            dtvProgramacionCompleta = Nothing
                                        End If

                                        ' The first part is the day index, (v - 2) / 2: 0 for
                                        ' column 2 and 6 for column 14. Then come the time, the
                                        ' selected date and the technician from the data keys.
                                        t_td.Attributes("onclick") = "MM_findObj('" & hddDatosHueco.ClientID & "').value='" & (v_programaciones - 2 - (Int(v_programaciones - 2) / 2)) & "_" & t_str_idProgramacionTD.Split("-")(0) & "_" & Format(f_dat_fechaSeleccionada, "dd/MM/yyyy") & "_" & grvSemana.DataKeys(ftr.RowIndex).Item("id_tecnico") & "'; " & Me.Page.ClientScript.GetPostBackClientHyperlink(lnk_seleccionarBlanco, "")

                                    Else
                                        ' Without a block above, the hour is taken from the row's
                                        ' "H-mm" key and the minute is sent as 0. For example,
                                        ' column 6 on row "10-15" gives
                                        ' "2_10_0_<date>_<technician>".
                                        t_td.Attributes("onclick") = "MM_findObj('" & hddDatosHueco.ClientID & "').value='" & (v_programaciones - 2 - (Int(v_programaciones - 2) / 2)) & "_" & t_str_idProgramacionTD.Split("-")(0) & "_" & "0_" & Format(f_dat_fechaSeleccionada, "dd/MM/yyyy") & "_" & grvSemana.DataKeys(ftr.RowIndex).Item("id_tecnico") & "'; " & Me.Page.ClientScript.GetPostBackClientHyperlink(lnk_seleccionarBlanco, "")

                                    End If

                                Else
                                    ' Without a work order there is nothing to schedule, so every
                                    ' companion slot is shown as occupied.
                                    t_td.CssClass = "espacioOcupado_programacion"
                                End If
                            End If
                        End If


                    End If

                End If

                ' Runs after every cell, so the open run's first cell always carries the latest
                ' RowSpan and a click handler that opens the programacion.
                If t_int_programacionActual > 0 Then

                    t_td = grvSemana.Rows(t_int_id).Cells(v_programaciones)
                    t_td.RowSpan = t_int_rowSpan

                    If samm_logica.Miscelanea.EsNumero(t_td.Text) Then
                        t_td.Attributes("onclick") = "MM_findObj('" & hddIdProgramacion.ClientID & "').value='" & t_td.Text & "'; " & Me.Page.ClientScript.GetPostBackClientHyperlink(lnkSeleccionarProgramacion, "")

                    End If


                End If
                ' Cells that nothing above has touched become "nodefinido" cells. They get a drop_
                ' id built from date and time and the same FechaDisponible and id_usuario
                ' attributes as the other cells.
                If t_td.CssClass = "" And t_td.Text = "&nbsp;" And t_td.Attributes("style") = "" And t_td.CssClass <> "espacioOcupado_programacion" Then
                    t_td.CssClass = IIf(t_td.CssClass = "", "nodefinido", t_td.CssClass)
                    If IsDate(ftr.Cells(1).Text) Then
                        ' IsDate guards against technician header rows, whose Cells(1) holds a
                        ' name rather than a time.
                        t_td.Attributes("id") = "drop_" & CDate(grvSemana.HeaderRow.Cells(t_int_i).Attributes("FechaProg") & " " & ftr.Cells(1).Text).ToString("yyyyMMddhhmm")
                        t_td.Attributes("FechaDisponible") = CDate(CStr(grvSemana.HeaderRow.Cells(t_int_i).Attributes("FechaProg")) & " " & ftr.Cells(1).Text).ToString("yyyy-MM-dd HH:mm")
                    End If
                    t_td.Attributes("id_usuario") = ftr.Cells(0).Text

                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Reports whether the technician is free at p_dat_fecha, judged against that day's
    ''' programaciones of the unavailable, scheduled and reported types.
    ''' </summary>
    Public Function f_bln_hayEspacioLibre(p_dat_fecha As Date, p_int_idTecnico As Integer, p_int_horas As Double, Optional ByVal p_bol_ultima As Boolean = False) As Boolean

        If p_int_horas = 0 Then
            p_int_horas = 0.99
        End If

        Dim dat_fechaTemp As Date
        If m_dtt_programacionCompleta Is Nothing Then
            m_dtt_programacionCompleta = samm_datos.ort_programacion.f_dttort_programaciones("id_tipoProgramacion in(" & CInt(samm_logica.enu_tipoProgramacion.no_disponible) & _
                                                                                  "," & CInt(samm_logica.enu_tipoProgramacion.programado) & _
                                                                                  "," & CInt(samm_logica.enu_tipoProgramacion.reportadas) & _
                                                                                 ") and desde_fh>=" & samm_datos.Idae.f_str_fechaBD(Me.f_dat_fechaSeleccionada) & " and desde_fh<" & samm_datos.Idae.f_str_fechaBD(f_dat_fechaSeleccionada.AddDays(7)), "desde_fh asc", "id_usuario,desde_fh,hasta_fh,duracion,id,id_programacion", web.f_str_empresaActual("ort_programacion"))
        End If

        ' Keeps the technician's rows that start or end on the same calendar day as p_dat_fecha,
        ' oldest first.
        Dim dtvProgramacionCompletaTecnico As New DataView(m_dtt_programacionCompleta, "id_usuario=" & p_int_idTecnico & " and " & "((desde_fh>=#" & p_dat_fecha.ToString("MM/dd/yyyy 00:00:00") & "# and desde_fh<=#" & p_dat_fecha.ToString("MM/dd/yyyy 23:59:59") & "#)" & "or(hasta_fh>=#" & p_dat_fecha.ToString("MM/dd/yyyy 00:00:00") & "# and hasta_fh<=#" & p_dat_fecha.ToString("MM/dd/yyyy 23:59:59") & "# ))", "desde_fh asc", DataViewRowState.CurrentRows)

        For Each row As DataRow In dtvProgramacionCompletaTecnico.ToTable.Rows

            dat_fechaTemp = CDate(row("desde_fh"))
            ' Normally a block is busy when it starts at or before p_dat_fecha and ends after it.
            ' Example: 09:00 for 2 hours is busy at 10:00 but free at 11:00. With p_bol_ultima,
            ' the block is busy if it runs past 23:59:59 of that day.
            If (dat_fechaTemp <= p_dat_fecha And Not dat_fechaTemp.AddHours(row("duracion")) <= p_dat_fecha And Not p_bol_ultima) Or (dat_fechaTemp <= p_dat_fecha And Not dat_fechaTemp.AddHours(row("duracion")) <= CDate(p_dat_fecha.ToString("dd/MM/yyyy 23:59:59")) And p_bol_ultima) Then
                Return False
            End If
        Next
        Return True

    End Function

    ''' <summary>
    ''' Replaces a cell's id text with the rendered block of that programacion. The HTML is produced
    ''' server-side and stored as the cell's Text, so the inner controls are plain markup, not live
    ''' controls.
    ''' </summary>
    Public Sub s_tdTablaAsignacion(p_id_programacion As Integer, ByRef p_td As TableCell)

        Dim dtr() As DataRow = m_dtt_infoProgramaciones.Select("id=" & p_id_programacion)
        ' Exactly one matching row is required; zero or duplicate rows go to the exception below.
        If dtr.Length = 1 Then

            Dim tw As New StringWriter
            Dim tht As New HtmlTextWriter(tw)
            Dim div As New HtmlControls.HtmlGenericControl
            div.TagName = "div"
            div.ID = "div_" & dtr(0)("id")
            ' The drag class is added only for roles that may edit, so other roles get blocks
            ' without it.
            If m_seg.f_bln_tienePermiso("ort_programacion", "editar") Then
                div.Attributes.Add("class", "drag")
            End If
            ' These attributes expose the type, id and duration of the programacion on the div for
            ' client script.
            div.Attributes.Add("TipoProgramacion", dtr(0)("id_tipoProgramacion"))
            div.Attributes.Add("id_pro", dtr(0)("id"))
            div.Attributes.Add("duracion", dtr(0)("duracion"))

            Dim tblAsignar As Table = f_tbl_asigna(dtr(0))

            ' The click opens the detail popup only when the client flag bolEnDrag is false, so a
            ' drag does not also count as a selection.
            div.Attributes("onclick") = "if(!bolEnDrag){MM_findObj('" & hddIdProgramacion.ClientID & "').value='" & p_id_programacion & "'; " & Me.Page.ClientScript.GetPostBackClientHyperlink(lnkSeleccionarProgramacion, "") & "}"

            div.Controls.Add(tblAsignar)

            ' Renders the div and its table into the StringWriter, whose text becomes the cell
            ' content.
            div.RenderControl(tht)

            ' The cell takes the block's type-based CSS class so that the whole merged cell is
            ' coloured.
            p_td.CssClass = tblAsignar.CssClass
            p_td.Text = tw.ToString
            p_td.ToolTip = CStr(p_id_programacion)
            p_td.ID = "td_" & p_id_programacion
        Else
            ' The message is user-facing Spanish text naming the missing id.
            Throw New Exception("El ID " & p_id_programacion & " no se encuentra en m_dtt_infoProgramaciones")
        End If
    End Sub

    ''' <summary>
    ''' Builds the block table: an empty first row, then a second row whose bloqueProgramacion cell
    ''' holds the type-specific content.
    ''' </summary>
    Public Function f_tbl_asigna(p_dtr_infoProgramacion As DataRow) As Table
        Dim t_tbl_P As New Table
        Dim t_trw_prog As New TableRow
        Dim t_tdc_prog As New TableCell
        t_tbl_P.ID = "tbl_prg" & p_dtr_infoProgramacion("id")

        ' The first row's cell is empty and only sets right alignment.
        t_tdc_prog.HorizontalAlign = HorizontalAlign.Right

        t_trw_prog.Controls.Add(t_tdc_prog)
        t_tbl_P.Controls.Add(t_trw_prog)


        t_trw_prog = New TableRow
        t_tdc_prog = New TableCell

        t_tdc_prog.CssClass = "bloqueProgramacion"


        ' Scheduled and reported programaciones get the work-order layout; all other types get the
        ' availability layout.
        If p_dtr_infoProgramacion("id_tipoProgramacion") = samm_logica.enu_tipoProgramacion.programado Or _
           p_dtr_infoProgramacion("id_tipoProgramacion") = samm_logica.enu_tipoProgramacion.reportadas Then

            f_TD_OT(t_tdc_prog, p_dtr_infoProgramacion)
        Else

            f_TD_DISP(t_tdc_prog, p_dtr_infoProgramacion)

        End If
        t_trw_prog.Controls.Add(t_tdc_prog)
        ' Both builders add their inner Table first, and its first row's first cell carries the
        ' itemProgamacion_ class, which is copied to the outer table.
        t_tbl_P.CssClass = DirectCast(t_tdc_prog.Controls(0), Table).Rows(0).Cells(0).CssClass
        t_tbl_P.Controls.Add(t_trw_prog)
        t_tbl_P.CellPadding = 0
        t_tbl_P.CellSpacing = 0

        t_tbl_P.Style("width") = "100%"
        t_tbl_P.Style("height") = "100%"

        Return t_tbl_P


    End Function
    ''' <summary>
    ''' Switches to day view for the date in hddFecha, which a week-header click wrote as
    ''' dd/MM/yyyy. The text is converted to a Date by the current culture when assigned.
    ''' </summary>
    Public Sub s_establecerFechaGrilla()

        Calendario4meses1.a_bln_seleccionarSemana = False
        ' The session keeps the text form; f_dat_fechaSeleccionada converts it back to a Date when
        ' read.
        Calendario4meses1.a_dat_fechaSeleccionada = hddFecha.Value
        Session("samm_fechaProgramacion") = hddFecha.Value

        s_cargarCalendario()
    End Sub
    ''' <summary>
    ''' Rebuilds with the new work-order filter, then passes the command argument on so
    ''' Inc_seleccionarOT1 applies the same filter.
    ''' </summary>
    Protected Sub busquedaOtProgramacion1_filtrar(ByVal sender As Object, ByVal e As System.EventArgs) Handles busquedaOtProgramacion1.filtrar
        s_cargarCalendario()
        Inc_seleccionarOT1.s_ejecutarFiltroOT(CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument)
    End Sub

#Region "Funciones y Subrutinas que renderizan los html"
    ''' <summary>
    ''' Builds the inner table for availability-type blocks: a time row, a text row and, for
    ''' unavailable time only, a report link.
    ''' </summary>
    Private Sub f_TD_DISP(ByRef p_td_P As TableCell, ByRef p_str_filaProgramacion As DataRow)
        Dim t_tbl_P As New Table
        Dim t_trw_prog_2 As New TableRow
        Dim t_trw_prog_3 As New TableRow
        Dim t_tdc_prog_2 As New TableCell
        Dim t_tdc_prog_3 As New TableCell
        Dim t_hpe_reportar As HyperLink
        Dim t_trw_prog_4 As New TableRow
        Dim t_tbl_reportar As New Table
        Dim t_tdc_prog_1 As New TableCell
        ' The report target is chosen once per block: the external technical report when the
        ' urlTechnicalReport app setting is present, otherwise the user's reportarProgramacion
        ' preference, or 0 when that is empty.
        Dim reportePre As Integer = 0

        'Validar si existe la aplicación Technical Report Migration:
        If Not String.IsNullOrWhiteSpace(System.Configuration.ConfigurationManager.AppSettings("urlTechnicalReport")) Then
            reportePre = enu_reportes_nativos.repTecnico
        Else
            If web.f_str_leerPreferencia(enu_preferencias.reportarProgramacion.ToString) <> "" Then
                reportePre = CInt(web.f_str_leerPreferencia(enu_preferencias.reportarProgramacion.ToString))
            End If
        End If


        ' Only unavailable and available types are styled here; any other type leaves the time
        ' cell without a class.
        Select Case p_str_filaProgramacion("id_tipoProgramacion")

            ' Unavailable time can be reported, so it gets a report icon whose image swaps on
            ' hover.
            Case samm_logica.enu_tipoProgramacion.no_disponible
                t_hpe_reportar = New HyperLink
                t_hpe_reportar.Visible = True
                t_hpe_reportar.ImageUrl = "../../images/botones/ort_reportarProgramacion_1.png"
                t_hpe_reportar.Attributes.Add("onmouseover", "this.childNodes[0].src='../../images/botones_rol/ort_reportarProgramacion_1.png'")
                t_hpe_reportar.Attributes.Add("onmouseout", "this.childNodes[0].src='../../images/botones/ort_reportarProgramacion_1.png'")

                ' The external report receives the programacion id with idot=0; the local page
                ' receives only idProgramacion.
                If reportePre = enu_reportes_nativos.repTecnico Then
                    t_hpe_reportar.NavigateUrl = web.f_str_redirectTechnicalReport("prog=" & p_str_filaProgramacion("id") & "&idot=0")
                Else
                    t_hpe_reportar.NavigateUrl = "../../interfaces/servicio/reporte.aspx?idProgramacion=" & p_str_filaProgramacion("id")
                End If

                ' Stops the click from bubbling to the block's onclick, so following the link does
                ' not also open the detail popup.
                t_hpe_reportar.Attributes.Add("onclick", "event.cancelBubble=true;")
                t_hpe_reportar.ToolTip = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "editarEstaProgramacion")
                ' The link opens in a window named _new.
                t_hpe_reportar.Target = "_new"

                t_tdc_prog_3.Controls.Add(t_hpe_reportar)
                t_trw_prog_3.Controls.Add(t_tdc_prog_3)
                t_tbl_reportar.Controls.Add(t_trw_prog_3)
                t_tdc_prog_2.CssClass = "itemProgamacion_no_disponible"

            ' Available time only gets its own CSS class.
            Case samm_logica.enu_tipoProgramacion.disponible
                t_tdc_prog_2.CssClass = "itemProgamacion_ot_disponible"
        End Select

        t_tdc_prog_2.ID = "lbl_hora_" & p_str_filaProgramacion("id")
        ' Start and end times from desde_fh and hasta_fh, in short time format.
        t_tdc_prog_2.Text = FormatDateTime(CDate(p_str_filaProgramacion("desde_fh")), DateFormat.ShortTime) & " - " & FormatDateTime(CDate(p_str_filaProgramacion("hasta_fh")), DateFormat.ShortTime)

        ' The programacion text is shortened by f_str_truncarAncho to the configured width.
        t_tdc_prog_1.Text = p_str_filaProgramacion("programacion")
        Dim t_str_ancho As String = web.f_str_anchoProgramacion

        If t_tdc_prog_2.Text.Contains("<br/>") Then
            t_tdc_prog_2.ToolTip = CStr(Split(t_tdc_prog_2.Text, "<br/>")(1))
            If t_tdc_prog_2.ToolTip.Length < t_str_ancho And CInt(p_str_filaProgramacion("id_tipoProgramacion")) <> 2 Then
                t_tdc_prog_2.ToolTip = p_str_filaProgramacion("comentario")
            Else
                t_tdc_prog_2.ToolTip = p_str_filaProgramacion("comentario")
            End If
        End If

        t_tdc_prog_1.Text = f_str_truncarAncho(t_str_ancho, t_tdc_prog_1.Text)

        t_trw_prog_2.Controls.Add(t_tdc_prog_2)
        t_trw_prog_4.Controls.Add(t_tdc_prog_1)

        t_tbl_P.Controls.Add(t_trw_prog_2)
        t_tbl_P.Controls.Add(t_trw_prog_4)

        ' The report table is appended even when empty, after the main table.
        p_td_P.Controls.Add(t_tbl_P)
        p_td_P.Controls.Add(t_tbl_reportar)

    End Sub
    ''' <summary>
    ''' Builds the inner table for scheduled or reported blocks. The top row holds icons, the report
    ''' link and a description; the bottom row holds the time span and the configured work-order
    ''' fields.
    ''' </summary>
    Private Sub f_TD_OT(ByRef p_td_P As TableCell, ByRef p_dtr_infoProgramacion As DataRow)
        Dim t_tbl_P As New Table
        Dim t_trw_prog_2 As New TableRow
        Dim t_tdc_prog_2 As New TableCell
        Dim t_tdc_prog_3 As New TableCell
        Dim t_img As Image
        Dim t_img1 As Image = New Image
        Dim t_img3 As Image = New Image
        Dim t_hpe_reportar As New HyperLink
        Dim t_lbl_horarioOt As New Label
        Dim t_lbl_horarioTrabajo As New Label
        Dim t_lbl_descripcion As New Label
        Dim t_trw_prog_4 As New TableRow
        Dim t_tdc_prog_1 As New TableCell
        Dim reportePre As Integer = 0

        ' Character width used to wrap or cut the texts; it comes from
        ' web.f_str_anchoProgramacion.
        Dim t_str_ancho As String = web.f_str_anchoProgramacion
        Dim t_str_hora_hasta As String
        If m_dtt_infoProgramaciones.Select("id_programacion=" & p_dtr_infoProgramacion("id") & " and id_usuario=" & p_dtr_infoProgramacion("id_usuario")).Length > 0 Then
            t_str_hora_hasta = FormatDateTime(CDate(p_dtr_infoProgramacion("desde_fh").AddHours(p_dtr_infoProgramacion("duracion"))), DateFormat.ShortTime)
        Else
            t_str_hora_hasta = FormatDateTime(CDate(p_dtr_infoProgramacion("desde_fh").AddHours(p_dtr_infoProgramacion("duracion"))), DateFormat.ShortTime)
        End If

        'Validar si existe la aplicación Technical Report Migration
        If Not String.IsNullOrWhiteSpace(System.Configuration.ConfigurationManager.AppSettings("urlTechnicalReport")) Then
            reportePre = enu_reportes_nativos.repTecnico
        Else
            If web.f_str_leerPreferencia(enu_preferencias.reportarProgramacion.ToString) <> "" Then
                reportePre = CInt(web.f_str_leerPreferencia(enu_preferencias.reportarProgramacion.ToString))
            End If
        End If


        t_tbl_P.CellPadding = 0
        t_tbl_P.CellSpacing = 0
        ' The tooltip shows the programacion id when the comment merely repeats the service
        ' reason, and the comment otherwise.
        If p_dtr_infoProgramacion("motivoServicio") = p_dtr_infoProgramacion("comentario") Then
            t_lbl_horarioOt.ToolTip = p_dtr_infoProgramacion("id")
        Else
            t_lbl_horarioOt.ToolTip = p_dtr_infoProgramacion("comentario")
        End If

        ' A report can span several programacion rows. The end time shown is the hasta_fh of the
        ' latest row sharing the same id_reporteTecnico.
        If p_dtr_infoProgramacion("id_tipoProgramacion") = samm_logica.enu_tipoProgramacion.reportadas Then
            Dim t_hasta_fh As String
            ' Sorted by desde_fh, so the last element is the latest part.
            Dim reportadas() As DataRow = m_dtt_infoProgramaciones.Select("id_reporteTecnico=" & p_dtr_infoProgramacion("id_reporteTecnico"), "desde_fh")
            If reportadas.Length > 0 Then
                ' Example: the current row starts at 08:00 and the last part of the report ends at
                ' 12:00, so the label reads "08:00 - 12:00".
                t_hasta_fh = FormatDateTime(CDate(reportadas(reportadas.Length - 1)("hasta_fh")), DateFormat.ShortTime)
            Else

                t_hasta_fh = FormatDateTime(CDate(p_dtr_infoProgramacion("desde_fh").AddHours(p_dtr_infoProgramacion("duracion"))), DateFormat.ShortTime)

            End If
            ' For reported blocks the configured work-order fields follow the time in the same
            ' label.
            t_lbl_horarioOt.Text = FormatDateTime(CDate(p_dtr_infoProgramacion("desde_fh")), DateFormat.ShortTime) & " - " & t_hasta_fh & f_str_infoCookie(p_dtr_infoProgramacion)
        Else
            t_lbl_horarioOt.ID = "lbl_hora_" & p_dtr_infoProgramacion("id")
            t_lbl_horarioOt.Text = FormatDateTime(CDate(p_dtr_infoProgramacion("desde_fh")), DateFormat.ShortTime) & " - " & t_str_hora_hasta
            ' For scheduled blocks those fields go in a separate label below the time.
            t_lbl_horarioTrabajo.Text = f_str_infoCookie(p_dtr_infoProgramacion)

        End If

        ' Both labels are cut and broken into lines by f_str_truncarAncho at the configured width.
        t_lbl_horarioOt.Text = f_str_truncarAncho(t_str_ancho, t_lbl_horarioOt.Text)

        t_lbl_horarioTrabajo.Text = f_str_truncarAncho(t_str_ancho, t_lbl_horarioTrabajo.Text)


        ' Blocks tied to a work order get its priority icon, distance icon, report link, warranty
        ' icon and document number.
        If p_dtr_infoProgramacion("id_Ot") > 0 Then

            t_img = New Image
            ' The priority icon file is named after prioridadDocumento_codigo.
            t_img.ImageUrl = "../../images/iconos/" & p_dtr_infoProgramacion("prioridadDocumento_codigo") & ".gif"
            t_img.Style.Add("vertical-align", "top")
            t_tdc_prog_2.Controls.Add(t_img)


            t_img1 = New Image

            ' Travel time picks the icon: under 1 is cerca, under 3 is medio, otherwise lejos. A
            ' value of 2.5 shows medio.
            If p_dtr_infoProgramacion("tiempoDesplazamiento") < 1 Then
                t_img1.ImageUrl = "../../images/iconos/cerca.gif"
            ElseIf p_dtr_infoProgramacion("tiempoDesplazamiento") < 3 Then
                t_img1.ImageUrl = "../../images/iconos/medio.gif"
            Else
                t_img1.ImageUrl = "../../images/iconos/lejos.gif"
            End If

            t_img1.Style.Add("vertical-align", "top")
            t_img1.ToolTip = p_dtr_infoProgramacion("direccionUbicacion")
            ' The distance icon's tooltip adds a yes or no line, from the resource files, telling
            ' whether the equipment is in the workshop.
            t_img1.ToolTip &= vbCrLf & web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_documento_ot_entaller") & ": " & IIf(p_dtr_infoProgramacion("enTaller") <> 0, web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "si"), web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "no"))

            t_tdc_prog_2.Controls.Add(t_img1)


            'Validar Si la Programación es Actual o Reportada:
            If p_dtr_infoProgramacion("desde_fh") < CDate(Today.Year & "/" & Today.Month & "/" & Today.Day).AddDays(1) Then

                '***Creación del Hipervinculo de Reportada:
                t_hpe_reportar = New HyperLink
                ' A report link is built only for programaciones starting before tomorrow's
                ' midnight; later ones get a hidden link.
                t_hpe_reportar.Visible = True

                '***Intercambiar Iconos de Imagen de Hipervinculo 
                Select Case p_dtr_infoProgramacion("firmado")

                    ' The icon depends on firmado: positive and zero values set an icon only for
                    ' one type code, and any other value uses icon 0.
                    Case Is > 0
                        If p_dtr_infoProgramacion("id_tipoProgramacion") = 6 Then
                            t_hpe_reportar.ImageUrl = "../../images/botones/ort_reportarProgramacion_2.png"
                            t_hpe_reportar.Attributes.Add("onmouseover", "this.childNodes[0].src='../../images/botones_rol/ort_reportarProgramacion_2.png'")
                            t_hpe_reportar.Attributes.Add("onmouseout", "this.childNodes[0].src='../../images/botones/ort_reportarProgramacion_2.png'")
                        End If

                    Case 0
                        If p_dtr_infoProgramacion("id_tipoProgramacion") = 6 Then
                            t_hpe_reportar.ImageUrl = "../../images/botones/ort_reportarProgramacion_1.png"
                            t_hpe_reportar.Attributes.Add("onmouseover", "this.childNodes[0].src='../../images/botones_rol/ort_reportarProgramacion_1.png'")
                            t_hpe_reportar.Attributes.Add("onmouseout", "this.childNodes[0].src='../../images/botones/ort_reportarProgramacion_1.png'")
                        End If

                    Case Else
                        t_hpe_reportar.ImageUrl = "../../images/botones/ort_reportarProgramacion_0.png"
                        t_hpe_reportar.Attributes.Add("onmouseover", "this.childNodes[0].src='../../images/botones_rol/ort_reportarProgramacion_0.png'")
                        t_hpe_reportar.Attributes.Add("onmouseout", "this.childNodes[0].src='../../images/botones/ort_reportarProgramacion_0.png'")
                End Select

                t_hpe_reportar.ToolTip = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "editarEstaProgramacion")

                ' Stops the click from bubbling to the block's onclick, so the detail popup does
                ' not open as well.
                t_hpe_reportar.Attributes.Add("onclick", "event.cancelBubble=true;")
                'Validar si la programacion no es de cancelacion de garantia o  reporte Tecnico para crear el Hipervinculo
                If p_dtr_infoProgramacion("id_reporteTecnico") > 0 AndAlso p_dtr_infoProgramacion("id_tipoProgramacion") = samm_logica.enu_tipoProgramacion.programado Then
                    ' The date is checked again here; the target then depends on reportePre:
                    ' external report, cookie-based report page, or direct report page.
                    If p_dtr_infoProgramacion("desde_fh") < CDate(Today.Year & "/" & Today.Month & "/" & Today.Day).AddDays(1) Then
                        If reportePre = enu_reportes_nativos.repTecnico Then
                            t_hpe_reportar.NavigateUrl = web.f_str_redirectTechnicalReport("prog=" & p_dtr_infoProgramacion("id") & "&idot=" & p_dtr_infoProgramacion("id_ot"))
                        Else
                            If reportePre = enu_reportes_nativos.reporte_generacion_cookie Then
                                t_hpe_reportar.NavigateUrl = "ort_reporteTecnico.aspx?prog=" & p_dtr_infoProgramacion("id")
                            ElseIf reportePre = enu_reportes_nativos.reporte_directo Then
                                t_hpe_reportar.NavigateUrl = "../../interfaces/servicio/reporte.aspx?prog=" & p_dtr_infoProgramacion("id") & "&idot=" & p_dtr_infoProgramacion("id_ot")
                            End If
                        End If
                    End If
                Else
                    ' When the condition above fails, the link goes to the existing technical
                    ' report by its id.
                    t_hpe_reportar.NavigateUrl = "ort_reporteTecnico.aspx?id=" & p_dtr_infoProgramacion("id_reporteTecnico")

                End If
                'Adicionar el control de Reporte al TD
                t_tdc_prog_2.Controls.Add(t_hpe_reportar)
            Else
                ' Future programaciones keep an invisible link that is never added to the cell.
                t_hpe_reportar.Visible = False
            End If
            ' The warranty icon appears when either warranty expiry is still in the future,
            ' garantiaCancelada passes samm_logica.Miscelanea.f_bol_esDBNULL on its type, and its
            ' value is empty.
            If (p_dtr_infoProgramacion("vencimientoGarantiaDistribuidor_ff") > Now Or p_dtr_infoProgramacion("vencimientoGarantiaFabrica_ff") > Now) AndAlso Not samm_logica.Miscelanea.f_bol_esDBNULL(p_dtr_infoProgramacion("garantiaCancelada").GetType) AndAlso p_dtr_infoProgramacion("garantiaCancelada") = "" Then
                t_img3.ImageUrl = "../../images/iconos/garantia.gif"

                t_img3.Style.Add("vertical-align", "top")
                t_tdc_prog_2.Controls.Add(t_img3)
            End If

            ' Scheduled blocks due today or earlier are turned into a "report this" link with icon
            ' 0. Its target follows the same reportePre choice, with the direct report page as
            ' fallback.
            If p_dtr_infoProgramacion("desde_fh") < CDate(Today.Year & "/" & Today.Month & "/" & Today.Day).AddDays(1) AndAlso p_dtr_infoProgramacion("id_tipoProgramacion") = samm_logica.enu_tipoProgramacion.programado Then
                t_hpe_reportar.ImageUrl = "../../images/botones/ort_reportarProgramacion_0.png"
                t_hpe_reportar.Attributes.Add("onmouseover", "this.childNodes[0].src='../../images/botones_rol/ort_reportarProgramacion_0.png'")
                t_hpe_reportar.Attributes.Add("onmouseout", "this.childNodes[0].src='../../images/botones/ort_reportarProgramacion_0.png'")
                t_hpe_reportar.ToolTip = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "reportarEstaProgramacion")
                t_hpe_reportar.Attributes.Add("onclick", "event.cancelBubble=true;")
                If reportePre = enu_reportes_nativos.repTecnico Then
                    t_hpe_reportar.NavigateUrl = web.f_str_redirectTechnicalReport("prog=" & p_dtr_infoProgramacion("id") & "&idot=" & p_dtr_infoProgramacion("id_ot"))
                Else
                    If reportePre = enu_reportes_nativos.reporte_generacion_cookie Then
                        t_hpe_reportar.NavigateUrl = "ort_reporteTecnico.aspx?prog=" & p_dtr_infoProgramacion("id")
                    Else
                        t_hpe_reportar.NavigateUrl = "../../interfaces/servicio/reporte.aspx?prog=" & p_dtr_infoProgramacion("id") & "&idot=" & p_dtr_infoProgramacion("id_ot")
                    End If
                End If
                t_tdc_prog_2.Controls.Add(t_hpe_reportar)
            ElseIf p_dtr_infoProgramacion("id_tipoProgramacion") = samm_logica.enu_tipoProgramacion.programado Then
                ' Scheduled blocks in the future get no report link.
                t_hpe_reportar.Visible = False
            End If

            t_lbl_descripcion.Font.Bold = True
            ' The description shows the document prefix and number on two lines; the service
            ' reason is its tooltip.
            t_lbl_descripcion.Text = p_dtr_infoProgramacion("prefijo") & " <br/> " & p_dtr_infoProgramacion("documento_numero")
            t_lbl_descripcion.ToolTip = p_dtr_infoProgramacion("motivoServicio")
        Else

            ' Without a work order, a block tied to a technical report with no order ids gets the
            ' same icons and link as above, except the priority icon.
            If p_dtr_infoProgramacion("id_reporteTecnico") > 0 AndAlso p_dtr_infoProgramacion("id_ot") = 0 AndAlso p_dtr_infoProgramacion("id_documento.ot") = 0 Then

                If p_dtr_infoProgramacion("tiempoDesplazamiento") < 1 Then
                    t_img1.ImageUrl = "../../images/iconos/cerca.gif"
                ElseIf p_dtr_infoProgramacion("tiempoDesplazamiento") < 3 Then
                    t_img1.ImageUrl = "../../images/iconos/medio.gif"
                Else
                    t_img1.ImageUrl = "../../images/iconos/lejos.gif"
                End If

                t_img1.Style.Add("vertical-align", "top")
                t_img1.ToolTip = p_dtr_infoProgramacion("direccionUbicacion")
                t_img1.ToolTip &= vbCrLf & web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_documento_ot_entaller") & ": " & IIf(p_dtr_infoProgramacion("enTaller") <> 0, web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "si"), web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "no"))

                t_tdc_prog_2.Controls.Add(t_img1)

                'Validar Si la Programación es Actual o Reportada:

                If p_dtr_infoProgramacion("desde_fh") < CDate(Today.Year & "/" & Today.Month & "/" & Today.Day).AddDays(1) Then

                    '***Creación del Hipervinculo de Reportada:
                    t_hpe_reportar = New HyperLink
                    ' Reached only when the programacion starts before tomorrow's midnight.
                    t_hpe_reportar.Visible = True

                    '***Intercambiar Iconos de Imagen de Hipervinculo
                    Select Case p_dtr_infoProgramacion("firmado")

                        Case Is > 0
                            If p_dtr_infoProgramacion("id_tipoProgramacion") = 6 Then
                                t_hpe_reportar.ImageUrl = "../../images/botones/ort_reportarProgramacion_2.png"
                                t_hpe_reportar.Attributes.Add("onmouseover", "this.childNodes[0].src='../../images/botones_rol/ort_reportarProgramacion_2.png'")
                                t_hpe_reportar.Attributes.Add("onmouseout", "this.childNodes[0].src='../../images/botones/ort_reportarProgramacion_2.png'")
                            End If

                        Case 0
                            If p_dtr_infoProgramacion("id_tipoProgramacion") = 6 Then
                                t_hpe_reportar.ImageUrl = "../../images/botones/ort_reportarProgramacion_1.png"
                                t_hpe_reportar.Attributes.Add("onmouseover", "this.childNodes[0].src='../../images/botones_rol/ort_reportarProgramacion_1.png'")
                                t_hpe_reportar.Attributes.Add("onmouseout", "this.childNodes[0].src='../../images/botones/ort_reportarProgramacion_1.png'")
                            End If

                        Case Else
                            t_hpe_reportar.ImageUrl = "../../images/botones/ort_reportarProgramacion_0.png"
                            t_hpe_reportar.Attributes.Add("onmouseover", "this.childNodes[0].src='../../images/botones_rol/ort_reportarProgramacion_0.png'")
                            t_hpe_reportar.Attributes.Add("onmouseout", "this.childNodes[0].src='../../images/botones/ort_reportarProgramacion_0.png'")
                    End Select
                    t_hpe_reportar.ToolTip = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "editarEstaProgramacion")
                    t_hpe_reportar.Attributes.Add("onclick", "event.cancelBubble=true;")

                    'Validar si la programacion no es de cancelacion de garantia o  reporte Tecnico para crear el Hipervinculo
                    If p_dtr_infoProgramacion("id_reporteTecnico") > 0 AndAlso p_dtr_infoProgramacion("id_tipoProgramacion") = samm_logica.enu_tipoProgramacion.programado Then
                        If p_dtr_infoProgramacion("desde_fh") < CDate(Today.Year & "/" & Today.Month & "/" & Today.Day).AddDays(1) Then
                            If reportePre = enu_reportes_nativos.repTecnico Then
                                t_hpe_reportar.NavigateUrl = web.f_str_redirectTechnicalReport("prog=" & p_dtr_infoProgramacion("id") & "&idot=" & p_dtr_infoProgramacion("id_ot"))
                            Else
                                If reportePre = enu_reportes_nativos.reporte_generacion_cookie Then
                                    t_hpe_reportar.NavigateUrl = "ort_reporteTecnico.aspx?prog=" & p_dtr_infoProgramacion("id")
                                ElseIf reportePre = enu_reportes_nativos.reporte_directo Then
                                    t_hpe_reportar.NavigateUrl = "../../interfaces/servicio/reporte.aspx?prog=" & p_dtr_infoProgramacion("id") & "&idot=" & p_dtr_infoProgramacion("id_ot")
                                End If
                            End If
                        End If
                    Else
                        t_hpe_reportar.NavigateUrl = "ort_reporteTecnico.aspx?id=" & p_dtr_infoProgramacion("id_reporteTecnico")
                    End If

                    'Adicionar el control de Reporte al TD
                    t_tdc_prog_2.Controls.Add(t_hpe_reportar)
                Else

                    t_hpe_reportar.Visible = False
                End If
                ' Same warranty rule as for work-order blocks.
                If (p_dtr_infoProgramacion("vencimientoGarantiaDistribuidor_ff") > Now Or p_dtr_infoProgramacion("vencimientoGarantiaFabrica_ff") > Now) AndAlso Not samm_logica.Miscelanea.f_bol_esDBNULL(p_dtr_infoProgramacion("garantiaCancelada").GetType) AndAlso p_dtr_infoProgramacion("garantiaCancelada") = "" Then
                    t_img3.ImageUrl = "../../images/iconos/garantia.gif"
                    t_img3.Style.Add("vertical-align", "top")
                    t_tdc_prog_2.Controls.Add(t_img3)
                End If

                ' Same "report this" rewrite for scheduled blocks due today or earlier.
                If p_dtr_infoProgramacion("desde_fh") < CDate(Today.Year & "/" & Today.Month & "/" & Today.Day).AddDays(1) AndAlso p_dtr_infoProgramacion("id_tipoProgramacion") = samm_logica.enu_tipoProgramacion.programado Then
                    t_hpe_reportar.ImageUrl = "../../images/botones/ort_reportarProgramacion_0.png"
                    t_hpe_reportar.Attributes.Add("onmouseover", "this.childNodes[0].src='../../images/botones_rol/ort_reportarProgramacion_0.png'")
                    t_hpe_reportar.Attributes.Add("onmouseout", "this.childNodes[0].src='../../images/botones/ort_reportarProgramacion_0.png'")
                    t_hpe_reportar.ToolTip = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "reportarEstaProgramacion")
                    t_hpe_reportar.Attributes.Add("onclick", "event.cancelBubble=true;")
                    If reportePre = enu_reportes_nativos.repTecnico Then
                        t_hpe_reportar.NavigateUrl = web.f_str_redirectTechnicalReport("prog=" & p_dtr_infoProgramacion("id") & "&idot=" & p_dtr_infoProgramacion("id_ot"))
                    Else
                        If reportePre = enu_reportes_nativos.reporte_generacion_cookie Then
                            t_hpe_reportar.NavigateUrl = "ort_reporteTecnico.aspx?prog=" & p_dtr_infoProgramacion("id")
                        Else
                            t_hpe_reportar.NavigateUrl = "../../interfaces/servicio/reporte.aspx?prog=" & p_dtr_infoProgramacion("id") & "&idot=" & p_dtr_infoProgramacion("id_ot")
                        End If
                    End If


                    t_tdc_prog_2.Controls.Add(t_hpe_reportar)
                ElseIf p_dtr_infoProgramacion("id_tipoProgramacion") = samm_logica.enu_tipoProgramacion.programado Then
                    t_hpe_reportar.Visible = False
                End If
                ' The prefix and document number are used as the description here too.
                t_lbl_descripcion.Font.Bold = True
                t_lbl_descripcion.Text = p_dtr_infoProgramacion("prefijo") & " <br/> " & p_dtr_infoProgramacion("documento_numero")
                t_lbl_descripcion.ToolTip = p_dtr_infoProgramacion("motivoServicio")
            Else

                ' Any other block shows its comment: comments of 100 characters or more are cut to
                ' their first 100 characters, and the full text stays in the tooltip.
                If p_dtr_infoProgramacion("comentario").Length > 99 Then
                    t_lbl_descripcion.Text = p_dtr_infoProgramacion("comentario").Substring(0, 100)
                Else
                    t_lbl_descripcion.Text = p_dtr_infoProgramacion("comentario")
                End If
                t_lbl_descripcion.ToolTip = p_dtr_infoProgramacion("comentario")
                ' The cut comment is then wrapped into lines of the configured width.
                t_lbl_descripcion.Text = f_str_truncarAnchoTexto(t_str_ancho, t_lbl_descripcion.Text)

            End If
        End If

        ' Top row: icons and links cell, then description cell. Bottom row: the time labels.
        t_tdc_prog_3.Controls.Add(t_lbl_descripcion)
        t_trw_prog_2.Controls.Add(t_tdc_prog_2)
        t_trw_prog_2.Controls.Add(t_tdc_prog_3)
        t_tbl_P.Controls.Add(t_trw_prog_2)

        t_tdc_prog_1.Controls.Add(t_lbl_horarioOt)
        t_tdc_prog_1.Controls.Add(t_lbl_horarioTrabajo)
        t_trw_prog_4.Controls.Add(t_tdc_prog_1)
        t_tbl_P.Controls.Add(t_trw_prog_4)

        t_tdc_prog_2.HorizontalAlign = HorizontalAlign.Left
        t_tdc_prog_2.VerticalAlign = VerticalAlign.Top

        ' The class name is itemProgamacion_ followed by the enum member name; f_tbl_asigna copies
        ' it to the whole block.
        t_tdc_prog_2.CssClass = "itemProgamacion_" & CType(p_dtr_infoProgramacion("id_tipoProgramacion"), samm_logica.enu_tipoProgramacion).ToString
        t_tdc_prog_1.CssClass = "itemProgamacion_" & CType(p_dtr_infoProgramacion("id_tipoProgramacion"), samm_logica.enu_tipoProgramacion).ToString
        ' The time row spans both columns of the top row.
        t_tdc_prog_1.ColumnSpan = 2
        p_td_P.Controls.Add(t_tbl_P)


    End Sub
#End Region


#Region "funciones lógicas"
    ''' <summary>
    ''' Gives the month calendar the holidays alone. s_programacionesCalendario later replaces its
    ''' dates with the day colours merged with the holidays.
    ''' </summary>
    Private Sub s_cargarfestivos()
        s_cargarDTTcalendario(f_dtt_cargarFestivos)
    End Sub
    ''' <summary>
    ''' Opens the availability popup, passing the slot or technician string that the clicked cell
    ''' wrote into hddDatosHueco.
    ''' </summary>
    Private Sub s_cargarnodisponibilidades()

        With popInterno
            .a_str_control = "ort/pop_generaDisponibilidad.ascx"
            .a_str_titulo = Resources.res_etiquetas_ort.crearDisponibilidad
            .a_str_parametro = hddDatosHueco.Value
            .a_bol_ocultarScroll = True
            .a_bol_mostrarSAMM = False
            .a_bol_visible = True
        End With


    End Sub


    ''' <summary>
    ''' Per-request cache; it is a page field, so each request queries the holidays again.
    ''' </summary>
    Private m_dtt_festivos As DataTable
    Private Function f_dtt_cargarFestivos() As DataTable
        If m_dtt_festivos Is Nothing Then
            ' The range covers the four visible months, from the first day of cld_1's month to one
            ' month after cld_4's visible date.
            Dim t_dtt_festivo As DataTable = samm_datos.gen_diaFestivo.f_dttgen_diaFestivos("fecha_ff>=" & f_str_obtenerFechaInicial() & " and fecha_ff <" & f_str_obtenerFechafinal, "", " diaFestivo, fecha_ff as 'fecha'", web.f_str_empresaActual)
            With t_dtt_festivo

                ' Each holiday gets the red calendar style so the month calendar can colour it.
                .Columns.Add("estilo", GetType(Integer))

                For Each row As DataRow In t_dtt_festivo.Rows
                    row("estilo") = web.enu_coloresCalendario.rojo
                Next
            End With
            m_dtt_festivos = t_dtt_festivo

        End If
        Return m_dtt_festivos
    End Function

    ''' <summary>
    ''' Returns the HTML name line of a technician: one line in week view, three lines in day view.
    ''' </summary>
    Public Function f_str_textoTecnico(ByVal p_int_idTecnico As Integer) As String
        Dim t_str_TextoRetorno As String = ""
        Try
            ' Uses the technician header rows kept in ViewState. A missing row, or a missing
            ' table, raises an exception and sends the lookup to the fallback.
            Dim t_dtr_tecnico As DataRow = m_dtt_infoTecnicos.Select("item = '-1' and id_tecnico=" & p_int_idTecnico)(0)

            If Calendario4meses1.a_bln_seleccionarSemana Then
                t_str_TextoRetorno = t_dtr_tecnico("nombre") & " - <b>" & t_dtr_tecnico("usuario") & "</b> (" & t_dtr_tecnico("cargo") & ")"
            Else
                t_str_TextoRetorno = t_dtr_tecnico("nombre") & " <br/> <b>" & t_dtr_tecnico("usuario") & "</b> <br/> (" & t_dtr_tecnico("cargo") & ")"
            End If

        Catch ex As Exception
            ' The fallback queries the user directly and always uses the three-line form; it
            ' returns an empty string when no user matches.
            Dim t_dtt As DataTable = samm_datos.seg_usuario.f_dttseg_usuarios(" id = " & p_int_idTecnico, "", "nombre , usuario,  seg_cargo_cargo as cargo", "")
            If t_dtt.Rows.Count > 0 Then
                Dim t_dtr As DataRow = t_dtt.Rows(0)

                t_str_TextoRetorno = t_dtr("nombre") & " <br/> <b>" & t_dtr("usuario") & "</b> <br/> (" & t_dtr("cargo") & ")"
            End If


        End Try
        Return t_str_TextoRetorno
    End Function

    ''' <summary>
    ''' Adds a header row (item -1) before the first row of each technician, appends header rows for
    ''' technicians with nothing scheduled, and applies the technician filter.
    ''' </summary>
    Public Function f_dtt_agregaTecnicos(ByVal p_dtt As DataTable) As DataTable
        ' The rows are ordered by the user's preference before the header rows are inserted.
        Dim t_dtt As DataTable = f_dtt_ordenarTabla(p_dtt)
        Dim t_dtr As DataRow
        Dim dtt_retorno As DataTable
        ' orden separates inserted header rows (0) from technicians with nothing scheduled
        ' (10000); s_cargarSemana sorts by this split.
        If Not t_dtt.Columns.Contains("orden") Then
            t_dtt.Columns.Add("orden", GetType(Integer))
        End If
        Dim t_int_idUltimoTecnico As Integer = 0
        Dim t_int_ultimaCelda As Integer = 0
        Dim t_int_idTecnico As Integer = 0

        ' The loop runs over a copy because rows are inserted into t_dtt during it.
        For Each dtr As DataRow In t_dtt.Copy.Rows
            ' A null item is set to 0 on the copy, so the comparison with "-1" below does not fail
            ' on DBNull.
            If TypeOf dtr("item") Is DBNull Then
                dtr("item") = 0
            End If

            t_int_idTecnico = dtr("id_tecnico")

            ' The first row of each new technician gets a header inserted at its position. The
            ' rows of one technician must already be next to each other.
            If t_int_idUltimoTecnico <> t_int_idTecnico And dtr("item") <> "-1" Then
                t_dtr = t_dtt.NewRow()

                t_dtr("id_tecnico") = t_int_idTecnico
                t_dtr("item") = -1
                t_dtr("nombre") = dtr("nombre")
                t_dtr("usuario") = dtr("usuario")
                t_dtr("cargo") = dtr("cargo")
                t_dtr("orden") = 0
                ' t_int_ultimaCelda follows positions in the growing table. For rows A, A, B the
                ' headers go to indexes 0 and 3, giving hA, A, A, hB, B.
                t_dtt.Rows.InsertAt(t_dtr, t_int_ultimaCelda)
                t_int_ultimaCelda = t_int_ultimaCelda + 1
            End If
            t_int_ultimaCelda = t_int_ultimaCelda + 1
            t_int_idUltimoTecnico = t_int_idTecnico
        Next


        ' The local names are crossed over: a non-empty a_str_tecnicos is used first, and
        ' a_str_tecnicosFiltrados only when a_str_tecnicos is empty.
        Dim t_str_tecnicosFiltrados As String = Inc_seleccionarTecnico1.a_str_tecnicos
        Dim t_str_tecnicos As String = Inc_seleccionarTecnico1.a_str_tecnicosFiltrados
        Dim t_str_filtroTecnicos As String = ""
        ' Either list is reduced to validated integers by f_str_listaIds before it is put into
        ' SQL.
        If t_str_tecnicosFiltrados <> "" Or t_str_tecnicos <> "" Then

            If t_str_tecnicosFiltrados = "" Then
                t_str_filtroTecnicos = t_str_tecnicos
            Else
                t_str_filtroTecnicos = t_str_tecnicosFiltrados
            End If
            t_str_filtroTecnicos = f_str_listaIds(t_str_filtroTecnicos)
        End If

        ' The technicians shown are the filtered ids, or nobody when a filter is active without
        ' ids, or every enabled user whose active position is marked as technician.
        Dim dttTodosTecnicos As DataTable
        If t_str_filtroTecnicos <> "" Then
            dttTodosTecnicos = samm_datos.seg_usuario.f_dttseg_usuarios("id in (" & t_str_filtroTecnicos & ")", "", "id,usuario,seg_cargo_Cargo cargo,nombre", web.f_str_empresaActual("seg_usuario"))
        Else
            If Inc_seleccionarTecnico1.a_bol_hayFiltro Then
                dttTodosTecnicos = New DataTable
                dttTodosTecnicos.Columns.Add("id")
                dttTodosTecnicos.Columns.Add("nombre")
            Else
                ' Without any filter, enabled users in active technician positions are listed.
                dttTodosTecnicos = samm_datos.seg_usuario.f_dttseg_usuarios("habilitado=1 and id_cargo in (select id from seg_cargo where esTecnico=1 and active=1)", "", "id,usuario,seg_cargo_Cargo cargo,nombre", web.f_str_empresaActual("seg_usuario"))
            End If
        End If
        t_int_ultimaCelda = 0
        ' orden is needed because f_dtt_ordenarTabla may sort these rows too.
        If Not dttTodosTecnicos.Columns.Contains("orden") Then
            dttTodosTecnicos.Columns.Add("orden", GetType(Integer))
        End If
        For Each t_dtr_seg_usuario As DataRow In f_dtt_ordenarTabla(dttTodosTecnicos).Rows
            t_int_idTecnico = t_dtr_seg_usuario("id")
            ' The id is quoted when id_tecnico is not an Int32 column, so the Select expression
            ' matches that column's type.
            If t_dtt.Select("id_tecnico=" & IIf(t_dtt.Columns("id_tecnico").DataType.Equals(GetType(System.Int32)), t_int_idTecnico, "'" & t_int_idTecnico & "'")).Length = 0 Then

                t_dtr = t_dtt.NewRow()

                t_dtr("id_tecnico") = t_int_idTecnico
                t_dtr("item") = -1
                t_dtr("nombre") = t_dtr_seg_usuario("nombre")
                t_dtr("usuario") = t_dtr_seg_usuario("usuario")
                t_dtr("cargo") = t_dtr_seg_usuario("cargo")
                ' orden 10000 marks technicians with nothing scheduled; s_cargarSemana keeps them
                ' after the others.
                t_dtr("orden") = 10000
                t_dtt.Rows.Add(t_dtr)
                t_int_ultimaCelda = t_int_ultimaCelda + 1
            End If

        Next

        ' With a technician list, only those technicians' rows are returned.
        If t_str_filtroTecnicos <> "" Then
            dtt_retorno = New DataView(t_dtt, "id_tecnico in (" & t_str_filtroTecnicos & ")", "", DataViewRowState.CurrentRows).ToTable
        Else
            ' An active filter with no ids returns the technician table itself, which has no
            ' id_tecnico column, so the grid shows no technicians.
            If Inc_seleccionarTecnico1.a_bol_hayFiltro Then
                dtt_retorno = dttTodosTecnicos
            Else
                dtt_retorno = New DataView(t_dtt, "", "", DataViewRowState.CurrentRows).ToTable
            End If
        End If


        Return dtt_retorno
    End Function

    ''' <summary>
    ''' Builds a two-row date array with the holidays of the four months starting at the first of
    ''' the selected month; only row 0 is filled.
    ''' </summary>
    Private Function f_strV_festivos() As DateTime(,)
        Dim t_dtt_festivos As DataTable
        ' SQL Server style 103 reads the built 1/month/year text as day/month/year.
        t_dtt_festivos = samm_datos.gen_diaFestivo.f_dttgen_diaFestivos("fecha_ff>=convert(smalldatetime,'1/" & f_dat_fechaSeleccionada.Month & "/" & f_dat_fechaSeleccionada.Year & "',103) " & _
                                                                        "and fecha_ff<convert(smalldatetime,'1/" & f_dat_fechaSeleccionada.AddMonths(4).Month & "/" & f_dat_fechaSeleccionada.AddMonths(4).Year & "',103)", _
                                                                        "", " diaFestivo,fecha_ff", web.f_str_empresaActual)

        Dim t_strV_festivos As New ArrayList

        For Each row As DataRow In t_dtt_festivos.Rows
            t_strV_festivos.Add(CDate(row("fecha_ff")).Date)

        Next

        ' With no holidays the upper bound is -1, which yields an empty second dimension instead
        ' of an error.
        Dim strFestivos(1, t_strV_festivos.Count - 1) As Date

        For i As Integer = 0 To t_strV_festivos.Count - 1 Step 1

            strFestivos(0, i) = CDate(t_strV_festivos(i))


        Next
        Return strFestivos

    End Function

    ''' <summary>
    ''' Returns the work-order fields chosen in configuration, each preceded by "&lt;br/&gt;", for
    ''' appending below the block's time.
    ''' </summary>
    Private Function f_str_infoCookie(p_dtr_infoProgramacion As DataRow) As String

        Dim t_str_TipoServicio As String = ""
        Dim t_str_Tercero As String = ""
        Dim t_str_Sucursal As String = ""
        Dim t_str_Equipo As String = ""
        Dim t_str_Serial As String = ""
        Dim t_str_Zona As String = ""
        Dim t_str_EstadoTipoDoc As String = ""
        Dim t_str_contacto As String = ""
        Dim t_str_OT_Codigo As String = ""
        Dim t_str_Direccion As String = ""

        ' Blocks without a work order get an empty string.
        If p_dtr_infoProgramacion("id_ot") > 0 Then
            ' The configuration is a pipe-separated list of field codes; codes that match no field
            ' are ignored, and a repeated code just rewrites the same part.
            For Each campoOt As String In web.f_str_camposProgramacion.Split("|")
                If campoOt = CStr(CInt(samm_datos.enu_camposprogramacion.tipoServicio)) Then

                    t_str_TipoServicio = "<br/>" & p_dtr_infoProgramacion("tipoServicio")

                ElseIf campoOt = CStr(CInt(samm_datos.enu_camposprogramacion.tercero_nombreCorto)) Then
                    t_str_Tercero = "<br/>" & p_dtr_infoProgramacion("tercero_nombreCorto")
                ElseIf campoOt = CStr(CInt(samm_datos.enu_camposprogramacion.sucursal_nombre)) Then

                    t_str_Sucursal = "<br/>" & p_dtr_infoProgramacion("sucursal")
                ElseIf campoOt = CStr(CInt(samm_datos.enu_camposprogramacion.equipo_nombre)) Then

                    t_str_Equipo = "<br/>" & p_dtr_infoProgramacion("equipo")

                ElseIf campoOt = CStr(CInt(samm_datos.enu_camposprogramacion.equipo_serial)) Then

                    t_str_Serial = "<br/>" & p_dtr_infoProgramacion("equipo_serial")

                ElseIf campoOt = CStr(CInt(samm_datos.enu_camposprogramacion.zona)) Then

                    t_str_Zona = "<br/>" & p_dtr_infoProgramacion("zona")

                ElseIf campoOt = CStr(CInt(samm_datos.enu_camposprogramacion.estado_tipoDocumento)) Then

                    t_str_EstadoTipoDoc = "<br/>" & p_dtr_infoProgramacion("estadoTipoDocumento")
                ElseIf campoOt = CStr(CInt(samm_datos.enu_camposprogramacion.contacto)) Then

                    t_str_contacto = "<br/>" & p_dtr_infoProgramacion("contacto")
                ElseIf campoOt = CStr(CInt(samm_datos.enu_camposprogramacion.direccionUbicacion)) Then

                    t_str_Direccion = "<br/>" & p_dtr_infoProgramacion("direccionUbicacion")
                ElseIf campoOt = CStr(CInt(samm_datos.enu_camposprogramacion.documento_codigo)) Then

                    t_str_OT_Codigo = "<br/>" & p_dtr_infoProgramacion("documento_codigo")
                End If

            Next
        End If
        ' The output order is fixed here, whatever the order of the configured codes.
        Return t_str_EstadoTipoDoc + t_str_contacto + t_str_TipoServicio + t_str_Tercero + t_str_Sucursal + t_str_Equipo + t_str_Serial + t_str_Zona + t_str_Direccion + t_str_OT_Codigo

    End Function


    ''' <summary>
    ''' Turns the search control's filter into a subquery over work-order ids, or an empty string
    ''' when the filter is the no-op "1=1".
    ''' </summary>
    Private Function f_str_filtroOTs() As String
        Dim t_sql As String = busquedaOtProgramacion1.f_str_obtenerFiltro
        If t_sql = "1=1" Then
            t_sql = ""
        Else
            t_sql = "select id from view_doc_documento_ot where " & t_sql
        End If
        Return t_sql
    End Function

    ''' <summary>
    ''' Builds the technician condition appended to programacion queries; p_bln_fromInfo prefixes
    ''' id_usuario with "T0.", as the info query expects.
    ''' </summary>
    Private Function f_str_filtroUsuarios(Optional p_bln_fromInfo As Boolean = False) As String
        Dim t_str_filtro As String = ""
        Dim t_numero As String = IIf(p_bln_fromInfo, "T0.", "")
        If Inc_seleccionarOT1.a_int_idOt > 0 Then
            Dim doc_orden As New samm_datos.doc_documento_ot(Inc_seleccionarOT1.a_int_idOt, -1)

        End If

        ' Roles without search permission cannot change the technician selector.
        If Not m_seg.f_bln_tienePermiso("ort_programacion", "buscar") Then
            Inc_seleccionarTecnico1.f_bus_tecnicos_deshabilitar()
        End If

        ' With ?p=1 the view is limited to the current user, and the selector is set to that user
        ' as well.
        If Request.QueryString("p") = "1" Then
            Inc_seleccionarTecnico1.a_str_tecnicosFiltrados = web.f_int_usuarioActual
            t_str_filtro &= "and " & t_numero & "id_usuario=" & web.f_int_usuarioActual
        Else
            ' With no technician selected, only the selector's enabled-state condition is applied;
            ' otherwise the ids go through f_str_listaIds before use.
            Select Case Inc_seleccionarTecnico1.a_str_tecnicosFiltrados
                Case ""
                    t_str_filtro &= " and seg_usuario_habilitado=" & Inc_seleccionarTecnico1.f_str_filtroHabilitado
                Case Else
                    t_str_filtro &= " and " & t_numero & "id_usuario in (" & f_str_listaIds(Inc_seleccionarTecnico1.a_str_tecnicosFiltrados) & ")"
            End Select
        End If

        Return t_str_filtro
    End Function

    ''' <summary>
    ''' Normalises a comma list of ids. Blank entries are dropped, and each other entry must parse
    ''' as an Integer or a FormatException is thrown. Example: " 5, ,12" becomes "5,12".
    ''' </summary>
    Private Function f_str_listaIds(ByVal p_str_ids As String) As String
        Dim t_lst_ids As New System.Collections.Generic.List(Of String)
        For Each t_str_id As String In p_str_ids.Split(","c)
            If t_str_id.Trim <> "" Then
                t_lst_ids.Add(Integer.Parse(t_str_id.Trim, Globalization.CultureInfo.InvariantCulture).ToString(Globalization.CultureInfo.InvariantCulture))
            End If
        Next
        Return String.Join(",", t_lst_ids)
    End Function

    ''' <summary>
    ''' Breaks text into lines of a fixed width joined by "&lt;br/&gt;", or returns it unchanged
    ''' when the width is not numeric.
    ''' </summary>
    Private Function f_str_truncarAnchoTexto(p_str_ancho As String, p_str_texto As String) As String

        If samm_logica.Miscelanea.EsNumero(p_str_ancho) Then
            Dim t_int_ancho As Integer = Integer.Parse(p_str_ancho)
            Dim t_str_retorno As String = ""

            Dim t_int_i As Integer = 0
            ' Example with width 4: "abcdefghij" becomes "abcd<br/>efgh<br/>ij", and "abcdefgh"
            ' becomes "abcd<br/>efgh" with no trailing break.
            Do Until t_int_i + t_int_ancho >= p_str_texto.Length
                t_str_retorno &= p_str_texto.Substring(t_int_i, t_int_ancho) & "<br/>"
                t_int_i = t_int_i + t_int_ancho
            Loop
            t_str_retorno &= p_str_texto.Substring(t_int_i)

            Return t_str_retorno
        Else
            Return p_str_texto

        End If

    End Function
    ''' <summary>
    ''' Splits the text at "&lt;", strips the tag remainder, cuts each piece to the width and ends
    ''' every piece with "&lt;br/&gt;". An empty width returns the text unchanged.
    ''' </summary>
    Private Function f_str_truncarAncho(p_str_ancho As String, p_str_texto As String) As String
        If p_str_ancho <> "" Then

            Dim t_str_retorno As String = ""

            ' Example with width 5: "08:00 - 10:00<br/>abc" gives the pieces "08:00 - 10:00" and
            ' "br/>abc", and yields "08:00<br/>abc<br/>".
            Dim t_str_cachos() As String = p_str_texto.Split("<")
            Dim t_str_cacho As String

            For Each t_str_cacho In t_str_cachos
                If t_str_cacho.Contains(">") Then
                    ' Pieces holding ">" lose their first four characters, which removes "br/>"
                    ' left behind by a "<br/>" tag.
                    t_str_cacho = t_str_cacho.Substring(4)
                    If t_str_cacho.StartsWith(">") Then
                        t_str_cacho = t_str_cacho.Substring(1)
                    End If
                End If

                ' The width string is parsed here, so a non-empty value must be numeric.
                If t_str_cacho.Length > Integer.Parse(p_str_ancho) Then
                    t_str_retorno &= t_str_cacho.Substring(0, p_str_ancho) & "<br/>"
                Else
                    t_str_retorno &= t_str_cacho & "<br/>"
                End If

            Next

            Return t_str_retorno
        Else
            Return p_str_texto
        End If

    End Function
    ''' <summary>
    ''' Returns the selected date: the session value when present, otherwise the Monday of the
    ''' current week on first load or the calendar control's date.
    ''' </summary>
    Private Function f_dat_fechaSeleccionada(Optional p_bol_iniciarControles As Boolean = False) As Date
        Dim t_dat_fecha As Date

        ' The session value wins, and it is also pushed back into the calendar so both agree.
        If Session("samm_fechaProgramacion") Is Nothing Then
            If p_bol_iniciarControles Then
                ' (DayOfWeek + 6) Mod 7 is the number of days since Monday: 2 on a Wednesday and 6
                ' on a Sunday.
                t_dat_fecha = Now.Date.AddDays(-((Now.DayOfWeek + 6) Mod 7))
                Session("samm_fechaProgramacion") = Now.Date.AddDays(-((Now.DayOfWeek + 6) Mod 7))
            Else
                t_dat_fecha = Calendario4meses1.a_dat_fechaSeleccionada
            End If
        Else
            ' The session may hold a Date or the dd/MM/yyyy text written by
            ' s_establecerFechaGrilla; both are converted on assignment.
            t_dat_fecha = Session("samm_fechaProgramacion")
            Calendario4meses1.a_dat_fechaSeleccionada = Session("samm_fechaProgramacion")
        End If

        Return t_dat_fecha
    End Function

    ''' <summary>
    ''' Sorts a table by the user's ordering preference, parsed the same way as in s_cargarSemana;
    ''' with no matching preference the table is returned unchanged.
    ''' </summary>
    Private Function f_dtt_ordenarTabla(ByVal p_dtt As DataTable) As DataTable
        ' Preferences are read from the current user's stored bytes on each call.
        Dim usuario As New capadatos.samm_datos.seg_usuario(web.f_int_usuarioActual, 1)

        Dim str_preferencias As String = ""

        If usuario.a_str_preferencias IsNot Nothing Then

            str_preferencias = System.Text.Encoding.Default.GetString(usuario.a_str_preferencias)

        End If
        Dim separadorPreferencia As String() = {":preferencia:"}
        Dim separadorValores As String() = {"=valor="}
        ' Entries whose third value part is none of the three known modes are passed over, and the
        ' search continues with the next entry.
        Dim preferencias As String() = str_preferencias.Split(separadorPreferencia, StringSplitOptions.RemoveEmptyEntries)
        For Each preferencia As String In preferencias
            If preferencia.Contains(enu_preferencias.ordenarCalendario.ToString) Then
                If preferencia.Split(separadorValores, StringSplitOptions.RemoveEmptyEntries).Length > 1 Then
                    preferencia = preferencia.Split(separadorValores, StringSplitOptions.RemoveEmptyEntries)(1)
                    If preferencia.Split("_").Length > 2 Then
                        ' The first entry with a known mode decides the result.
                        Select Case preferencia.Split("_")(2)

                            Case enu_ordenamiento.alfabetico.ToString
                                ' Alphabetical sort on nombre, returned as a new table.
                                Dim dtv As New DataView(p_dtt, "", "nombre ASC", DataViewRowState.CurrentRows)
                                p_dtt = dtv.ToTable
                                Return p_dtt
                            Case enu_ordenamiento.porAgendamiento.ToString

                                Return p_dtt
                            ' Sorting by cargo happens only when the table has rows and an
                            ' id_tecnico column; otherwise the table is returned as it is.
                            Case enu_ordenamiento.cargo.ToString
                                If p_dtt.Rows.Count > 0 Then
                                    If p_dtt.Columns.Contains("id_tecnico") Then
                                        Dim dtv As New DataView(p_dtt, "", "cargo ASC", DataViewRowState.CurrentRows)
                                        p_dtt = dtv.ToTable
                                    End If

                                End If

                                Return p_dtt
                            Case Else


                        End Select
                    End If

                End If

            End If

        Next

        Return p_dtt

    End Function
    ''' <summary>
    ''' Hands the coloured dates to the month calendar and turns holiday display on.
    ''' </summary>
    Private Sub s_cargarDTTcalendario(ByVal p_dtt_fechas As DataTable)
        Calendario4meses1.a_dtt_fechas = p_dtt_fechas
        Calendario4meses1.a_bol_mostrarFestivos = True
    End Sub
    ''' <summary>
    ''' First day of the month visible in the first calendar (cld_1), formatted for the database.
    ''' </summary>
    Function f_str_obtenerFechaInicial() As String
        Dim t_dat_fechaVisibleCalendario As DateTime = CType(Calendario4meses1.FindControl("cld_1"), System.Web.UI.WebControls.Calendar).VisibleDate

        ' Subtracting Day - 1 days moves any visible date back to the 1st of its month.
        t_dat_fechaVisibleCalendario = t_dat_fechaVisibleCalendario.AddDays(-(t_dat_fechaVisibleCalendario.Day - 1))
        Return capadatos.samm_datos.Idae.f_str_fechaBD_hora(t_dat_fechaVisibleCalendario)
    End Function
    ''' <summary>
    ''' Upper bound of the calendar range: one month after cld_4's visible date, formatted for the
    ''' database.
    ''' </summary>
    Function f_str_obtenerFechafinal() As String
        Dim t_dat_fechaVisibleCalendario As DateTime = CType(Calendario4meses1.FindControl("cld_4"), System.Web.UI.WebControls.Calendar).VisibleDate

        t_dat_fechaVisibleCalendario = t_dat_fechaVisibleCalendario.AddMonths(1)


        Return capadatos.samm_datos.Idae.f_str_fechaBD_hora(t_dat_fechaVisibleCalendario)
    End Function

    ''' <summary>
    ''' Colours each day of the four visible months according to its programaciones and adds hour
    ''' tooltips to past days. Holidays are merged in before everything goes to the calendar.
    ''' </summary>
    Public Sub s_programacionesCalendario()

        Dim t_dtt_programacion As New DataTable
        Dim t_datV_fechas As New ArrayList
        Dim t_strV_ToolTipXDia As New ArrayList
        Dim t_bol_ordenarProgramaciones As Boolean = True
        Dim user As String = web.f_str_leerPreferencia(enu_preferencias.ordenarCalendario.ToString)
        ' The fourth underscore part of the ordering preference is read as a Boolean that switches
        ' day colouring on or off; without that part colouring stays on.
        If user.Split("_").Length > 3 Then
            t_bol_ordenarProgramaciones = user.Split("_")(3)
        End If
        With t_dtt_programacion

            Dim dtt_cargaProgramacion As DataTable

            ' With colouring off, only the holidays reach the calendar.
            If t_bol_ordenarProgramaciones Then

                ' Loads programaciones in the visible range for the listed type codes, applying
                ' the same work-order and technician filters as the grid.
                dtt_cargaProgramacion = samm_datos.ort_programacion.f_dttort_programaciones("desde_fh>=" & f_str_obtenerFechaInicial() & _
                                                                                            " and desde_fh<=" & f_str_obtenerFechafinal() & _
                                                                                            " and id_tipoProgramacion in(1,2,3,6) " & _
                                                                                            IIf(f_str_filtroOTs() = "", "", " and [id_documento.ot] in (" & f_str_filtroOTs() & ")") & _
                                                                                            f_str_filtroUsuarios() & _
                                                                                            "", "desde_fh asc", "id,id_usuario,seg_usuario_nombre as 'nombre',doc_documento_ot_prefijo as 'prefijo',[id_documento.ot] as 'ot',doc_documento_ot_documento_numero as 'numero' ,desde_fh as 'fecha',id_tipoProgramacion,duracion ", _
                                                                                                 web.f_str_empresaActual)
                ' One view over the loaded rows, refiltered to a single day for each date
                ' processed.
                Dim dtv_programacion As DataView = New DataView(dtt_cargaProgramacion, "", "id", DataViewRowState.CurrentRows)

                .Columns.Add("diaFestivo")
                .Columns.Add("fecha", GetType(DateTime))
                .Columns.Add("estilo", GetType(Integer))

                ' Rows arrive ordered by desde_fh, which the query aliases as fecha.
                For Each dtr1 As DataRow In dtt_cargaProgramacion.Rows

                    ' Days before the current moment are coloured by the reported share and get an
                    ' hours tooltip.
                    If CDate(dtr1("fecha")) < Now Then

                        ' A past date recorded in t_datV_fechas is not processed again.
                        If t_datV_fechas.Count = 0 Or t_datV_fechas.IndexOf(CDate(CDate(dtr1("fecha")).ToString("dd/MM/yyyy"))) = -1 Then


                            ' Filters to the whole day of this row, using invariant #MM/dd/yyyy#
                            ' literals.
                            dtv_programacion.RowFilter = "fecha>=#" & CDate(dtr1("fecha")).ToString("MM/dd/yyyy 00:00:00") & "# and fecha<=#" & CDate(dtr1("fecha")).ToString("MM/dd/yyyy 23:59:59") & "#"

                            t_datV_fechas.Add(CDate(CDate(dtr1("fecha")).ToString("dd/MM/yyyy")))
                            ' Tooltips are added in the same order as dates, so index n of both
                            ' lists describes the same day.
                            t_strV_ToolTipXDia.Add(f_str_horasReportadas(dtv_programacion.ToTable))
                            .Rows.Add(.NewRow)
                            .Rows(.Rows.Count - 1)("diaFestivo") = ""
                            .Rows(.Rows.Count - 1)("fecha") = CDate(CDate(dtr1("fecha")).ToString("dd/MM/yyyy"))
                            ' True selects the past-day rule in f_int_estiloCalendario.
                            .Rows(.Rows.Count - 1)("estilo") = f_int_estiloCalendario(dtv_programacion.ToTable, True)

                        End If

                    Else

                        ' Future days are coloured by which types they contain; they get no
                        ' tooltip.
                        If t_datV_fechas.Count = 0 Or t_datV_fechas.IndexOf(CDate(CDate(dtr1("fecha")).ToString("dd/MM/yyyy"))) = -1 Then

                            dtv_programacion.RowFilter = "fecha>=#" & CDate(dtr1("fecha")).ToString("MM/dd/yyyy 00:00:00") & "# and fecha<=#" & CDate(dtr1("fecha")).ToString("MM/dd/yyyy 23:59:59") & "#"

                            .Rows.Add(.NewRow)
                            .Rows(.Rows.Count - 1)("diaFestivo") = ""
                            .Rows(.Rows.Count - 1)("fecha") = CDate(CDate(dtr1("fecha")).ToString("dd/MM/yyyy"))
                            .Rows(.Rows.Count - 1)("estilo") = f_int_estiloCalendario(dtv_programacion.ToTable, False)

                        End If

                    End If

                Next
            End If

            ' Adds the holidays, which carry the red style, to the coloured days.
            .Merge(f_dtt_cargarFestivos)

            s_cargarDTTcalendario(t_dtt_programacion)

            ' The calendar pairs a_datV_fechasToolTip and a_strV_ToolTipXDia by index.
            Calendario4meses1.a_datV_fechasToolTip = t_datV_fechas
            Calendario4meses1.a_strV_ToolTipXDia = t_strV_ToolTipXDia
            Calendario4meses1.a_bol_mostrarToolTip = True
        End With

    End Sub

    ''' <summary>
    ''' Chooses a day's colour. Past days are coloured by reported hours as a share of scheduled
    ''' hours; future days by the first type present: scheduled, then unavailable, then available.
    ''' </summary>
    Public Function f_int_estiloCalendario(ByVal p_dtt_programacion As DataTable, ByVal p_bol_ant As Boolean) As Integer
        ' Days that match no rule below keep this default style.
        Dim t_int_estilo As Integer = enu_coloresCalendario.reportada
        Dim t_int_porcentaje As Double = 0
        Dim t_int_porcentajeProgramado As Double = 0
        Dim t_int_disponibilidad As Double = 0
        Dim t_int_programado As Double = 0
        Dim dtv_programacion As DataView = p_dtt_programacion.DefaultView
        Dim dtt_programacion As DataTable

        dtv_programacion.RowStateFilter = DataViewRowState.CurrentRows

        ' The filters below change the default view of the table passed in; callers pass a fresh
        ' ToTable copy.
        If p_bol_ant Then
            dtv_programacion.RowFilter = "id_tipoProgramacion='" & samm_logica.enu_tipoProgramacion.programado & "' "
            For Each dtr As DataRow In dtv_programacion.ToTable.Rows
                t_int_disponibilidad += dtr("duracion")
            Next

            t_int_porcentaje = 100 / t_int_disponibilidad

            dtv_programacion.RowFilter = "id_tipoProgramacion='" & samm_logica.enu_tipoProgramacion.reportadas & "' "

            For Each dtr As DataRow In dtv_programacion.ToTable.Rows

                t_int_programado += dtr("duracion")

            Next

            ' Reported share in percent. Example: 8 scheduled hours and 6 reported hours give 75.
            t_int_porcentajeProgramado = t_int_porcentaje * t_int_programado


            ' 100 or more is red, from 50 up to 100 is yellow, and 50 or less is green; so 75
            ' shows yellow.
            If t_int_porcentajeProgramado >= 100 Then
                t_int_estilo = enu_coloresCalendario.rojo
            End If
            If t_int_porcentajeProgramado < 100 And t_int_porcentajeProgramado > 50 Then
                t_int_estilo = enu_coloresCalendario.amarillo
            End If

            If t_int_porcentajeProgramado <= 50 And t_int_porcentajeProgramado >= 0 Then
                t_int_estilo = enu_coloresCalendario.verde
            End If
        Else
            ' Any scheduled programacion on a future day makes it yellow.
            dtv_programacion.RowFilter = "id_tipoProgramacion='" & samm_logica.enu_tipoProgramacion.programado & "'"
            dtt_programacion = dtv_programacion.ToTable
            If dtt_programacion.Rows.Count > 0 Then
                Return enu_coloresCalendario.amarillo

            Else
                ' Failing that, unavailable time gives the reportada style, and available time
                ' gives the disponible style.
                dtv_programacion.RowFilter = "id_tipoProgramacion='" & samm_logica.enu_tipoProgramacion.no_disponible & "'"
                dtt_programacion = dtv_programacion.ToTable
                If dtt_programacion.Rows.Count > 0 Then
                    Return enu_coloresCalendario.reportada
                Else
                    dtv_programacion.RowFilter = "id_tipoProgramacion='" & samm_logica.enu_tipoProgramacion.disponible & "'"
                    dtt_programacion = dtv_programacion.ToTable
                    If dtt_programacion.Rows.Count > 0 Then
                        Return enu_coloresCalendario.disponible
                    End If
                End If


            End If

        End If

        dtv_programacion = Nothing
        Return t_int_estilo
    End Function

    ''' <summary>
    ''' Builds the hours tooltip: the reported-hours label and total, then the scheduled-hours label
    ''' and total, each followed by "&lt;br/&gt;".
    ''' </summary>
    Public Function f_str_horasReportadas(ByVal p_dtt_programacion As DataTable) As String
        Dim t_str_mensaje As String = ""
        Dim t_int_programadas As Double = 0
        Dim dtv_programacion As DataView = p_dtt_programacion.DefaultView
        dtv_programacion.RowStateFilter = DataViewRowState.CurrentRows
        ' Example: reported parts of 2 and 1.5 hours give 3.5 in the first total.
        dtv_programacion.RowFilter = "id_tipoProgramacion='" & samm_logica.enu_tipoProgramacion.reportadas & "'"
        t_str_mensaje &= web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "horasReportadas") & "<br/>"
        For Each dtr As DataRow In dtv_programacion.ToTable.Rows
            t_int_programadas += dtr("duracion")
        Next
        ' The total is appended with the current culture's number format.
        t_str_mensaje &= t_int_programadas & "<br/>"
        dtv_programacion.RowFilter = "id_tipoProgramacion='" & samm_logica.enu_tipoProgramacion.programado & "'"
        t_int_programadas = 0
        t_str_mensaje &= web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "horasProgramadas") & "<br/>"
        For Each dtr As DataRow In dtv_programacion.ToTable.Rows
            t_int_programadas += dtr("duracion")
        Next
        t_str_mensaje &= t_int_programadas & "<br/>"
        dtv_programacion = Nothing
        Return t_str_mensaje

    End Function


    ''' <summary>
    ''' Limits the technician selector to users with an active assignment for the work order's
    ''' service type and equipment catalogue.
    ''' </summary>
    Private Sub s_cargarfiltroporOT(p_int_ot As Integer)
        Dim t_filtro As String = ""
        Dim doc_documento As New capadatos.samm_datos.doc_documento_ot(p_int_ot, -1)
        ' The same condition is checked first, so the filter is applied only when at least one
        ' such assignment exists.
        Dim dttCatEquipos As DataTable = capadatos.samm_datos.seg_usuario_catalogo_equipo.f_dttseg_usuario_catalogo_equipos("active=1 and id_tiposervicio in (" & doc_documento.a_int_id_tipoServicio & ") and [id_catalogo.equipo] in (select [id_catalogo.equipo] from equ_equipo where id in (" & doc_documento.a_int_id_equipo & ") and id>0 and active=1)", "", "", "")
        If dttCatEquipos.Rows.Count > 0 Then
            ' With no matching assignment the filter stays empty, and the selector is not
            ' narrowed.
            t_filtro = " and id in (  select id_usuario  from  [seg_usuario_catalogo.equipo] where active=1 and id_tiposervicio in (" & doc_documento.a_int_id_tipoServicio & ")and [id_catalogo.equipo] in (select [id_catalogo.equipo] from equ_equipo where id in (" & doc_documento.a_int_id_equipo & ") and id>0 and active=1) )"
        End If

        ' The selector is rebound right away so its list reflects the new filter.
        Inc_seleccionarTecnico1.a_str_filtroOt = t_filtro
        Inc_seleccionarTecnico1.s_enlazar(0)
    End Sub

    ''' <summary>
    ''' Page method called from client script when a block is dropped on a new time or technician.
    ''' It returns "requiereMotivoReagendamiento", "ok" or a message to show.
    ''' </summary>
    <System.Web.Services.WebMethod(EnableSession:=True)> _
    Public Shared Function EditarProgramacion(ByVal p_int_idProgramacion As Integer, ByVal p_str_Fecha As String, ByVal p_int_tecnico As Integer) As String


        Dim seg As New samm_logica.Seguridad
        seg.s_setPermisos(CInt(web.f_str_rolActual))
        Dim t_str_msg As String = ""
        ' Only roles with edit permission may move a programacion.
        If seg.f_bln_tienePermiso("ort_programacion", "editar") Then

            Dim ort As New samm_datos.ort_programacion(p_int_idProgramacion, web.f_int_usuarioActual)


            ' The original start is kept for the later-move check and for the history record.
            Dim fechaMini As Date = ort.a_dat_desde_fh

            Dim newFecha As Date = CDate(p_str_Fecha)

            ' A reason check applies only when the programacion moves to a later time; moving it
            ' earlier is not checked.
            If newFecha > fechaMini Then
                ' When a reason is required, nothing is saved; the caller receives the marker
                ' string instead.
                If f_bol_requiereMotivoReagendamiento(ort) Then
                    Return "requiereMotivoReagendamiento"
                End If
            End If

            ' Start and technician are changed in memory first, so the clash check below sees the
            ' new placement.
            ort.a_dat_desde_fh = newFecha

            ort.a_int_id_usuario = p_int_tecnico


            ' Clashes are checked only against unavailable and scheduled programaciones; a
            ' positive result names the clash.
            Dim t_chequear As Integer = samm_logica.Programacion.f_int_validarHorario(ort, CInt(samm_logica.enu_tipoProgramacion.no_disponible) & "," & CInt(samm_logica.enu_tipoProgramacion.programado), web.f_str_empresaActual, False)

            ' A clash turns into the message from web.f_str_MensajeCruceProgramacion, and nothing
            ' is saved.
            If t_chequear > 0 Then
                t_str_msg = web.f_str_MensajeCruceProgramacion(t_chequear)
            Else
                ' The programacion is saved before its history record is written.
                ort.f_strActualizar(Nothing)
                ' History records the old start, the new start, the duration, the assigned
                ' technician, the acting user and reason 0.
                Dim ort_hist As New samm_datos.ort_programacionHistorico(web.f_int_usuarioActual)
                ort_hist.a_str_programacionHistorico_codigo = ort.a_dbl_duracion.ToString
                ort_hist.a_int_id_programacion = p_int_idProgramacion
                ort_hist.a_dat_fecha_programacion = fechaMini
                ort_hist.a_dbl_duracion = ort.a_dbl_duracion
                ort_hist.a_dat_fecha_nueva_programacion = Convert.ToDateTime(p_str_Fecha)
                ort_hist.a_int_id_usuario_programado = p_int_tecnico
                ort_hist.a_int_id_usuario_actual = web.f_int_usuarioActual
                ort_hist.a_int_id_motivo = 0
                ort_hist.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
                t_str_msg = "ok"

                ' Asks the next page request to rebuild the grid, since this shared method cannot
                ' touch the page's controls.
                System.Web.HttpContext.Current.Session("m_bol_cargoCalendario") = True
            End If
        Else
            ' When the permission is missing, the flag is set too, so the next request redraws the
            ' grid.
            t_str_msg = web.f_str_textoDesdeArchivoRecurso("res_mensaje", "ValidarPermisoProgramacion")
            System.Web.HttpContext.Current.Session("m_bol_cargoCalendario") = True
        End If


        Return t_str_msg
    End Function

    ''' <summary>
    ''' Asks web.f_bol_motivoCancelacionObligatorio, using the programacion's type and the company's
    ''' gen_config, whether a reason is required.
    ''' </summary>
    Private Shared Function f_bol_requiereMotivoReagendamiento(p_obj_programacion As samm_datos.ort_programacion) As Boolean
        Return web.f_bol_motivoCancelacionObligatorio(p_obj_programacion.a_int_id_tipoProgramacion, web.f_str_empresaActual("gen_config"))
    End Function
#End Region

End Class
End Namespace
