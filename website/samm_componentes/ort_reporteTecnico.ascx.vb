' Drives a web form for creating, viewing, editing and searching technician reports tied to work
' orders (OTs), their programaciones, activities, technicians and optional expenses. Page_Load
' recomputes the permission flags on every request, and on first load s_cargarPagina reads the
' query string (rt, id, ot, prog, n) to decide which report or OT to bind. The form state lives in
' a_enu_estadoFormulario, and s_cambiarEstadoControles restyles the controls for it, while flags
' that must survive postbacks are kept in ViewState. Saving runs from imbGuardar_Click into
' s_guardarGeneral or s_editarReporte, which hand the writes to the diary service in t_obj_reporte
' and the samm_logica.Reporte helpers and then rebind through s_enlazar.
Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Web.Services
Imports Newtonsoft.Json
Imports System.Resources
Imports System.Web
Imports sc = samcore
Imports System.Web.UI
Imports System.Web.UI.WebControls
Namespace samm_componentes
Partial Class controles_formsV_ort_reporteTecnico
    Inherits samm_web.formularioASCX

    ''' <summary>
    ''' Diary service created once per control instance, that is once per request, for the current
    ''' user, company and license. s_guardarGeneral sends every new report through its
    ''' f_str_crearReporteTecnicoConControlTiempos, while s_editarReporte builds its own instance to
    ''' move rich-text files.
    ''' </summary>
    Dim t_obj_reporte As sc.IDiarioTecnico = sc.FabricaDiarioTecnico.f_obj_obtenerDiario(samm_web.web.f_int_usuarioActual, samm_web.web.f_str_empresaActual, samm_web.web.f_str_licencia(True))
    Dim m_dbl_duracionTotal As Double
    ''' <summary>
    ''' Plain field, so it is reset on every postback; s_establecePermisosReporte recomputes it on
    ''' each Page_Load before anything reads it.
    ''' </summary>
    Dim m_bln_permisoGastos As Boolean
    ''' <summary>
    ''' Report loaded or saved in the current request only. The save paths assign it, and
    ''' s_guardarGeneral reads its id at the end to rebind the form.
    ''' </summary>
    Dim m_obj_reporte As capadatos.samm_datos.ort_reporteTecnico
    ''' <summary>
    ''' Set by s_enlazar from both the record-level editable check and the user's right to report on
    ''' that record; it decides between edit state and view-only state.
    ''' </summary>
    Dim m_bol_registroEditable As Boolean


    ''' <summary>
    ''' Time-of-day stamp taken on first load and kept in ViewState, so it stays fixed across
    ''' postbacks of this control instance.
    ''' </summary>
    Public Property m_str_identificador() As String
        Get
            Return ViewState("m_str_identificador")
        End Get
        Set(value As String)
            ViewState("m_str_identificador") = value
        End Set
    End Property

    ''' <summary>
    ''' API base URL from the site configuration, captured once on first load and kept in ViewState.
    ''' </summary>
    Public Property m_str_urlApi() As String
        Get
            Return ViewState("m_str_urlApi")
        End Get
        Set(value As String)
            ViewState("m_str_urlApi") = value
        End Set
    End Property

    ''' <summary>
    ''' True only while s_mostrarControlesEdicion shows the editing rows. imbGuardar_Click uses it
    ''' to choose between a full save through s_guardarGeneral and an edit of the selected report.
    ''' </summary>
    Public Property m_bol_editar() As Boolean
        Get
            Return ViewState("m_bol_editar")
        End Get
        Set(value As Boolean)
            ViewState("m_bol_editar") = value
        End Set
    End Property

    ''' <summary>
    ''' Result of the 'puedeReportar' permission. When true, the technician selectors are shown and
    ''' the expense section is hidden; when false, the technicians label shows only the current
    ''' user's name.
    ''' </summary>
    Private Property m_bln_puedeReportarOtrosTecnicos() As Boolean
        Get
            Return ViewState("m_bln_puedeReportarOtrosTecnicos")
        End Get
        Set(value As Boolean)
            ViewState("m_bln_puedeReportarOtrosTecnicos") = value
        End Set
    End Property


    ''' <summary>
    ''' Holds the last 'reporte_control_tiempo' config value read in s_guardarGeneral; a value of 0
    ''' there means overlap messages are discarded.
    ''' </summary>
    Private Property m_int_controlTiempo() As Integer
        Get
            Return ViewState("m_int_controlTiempo")
        End Get
        Set(value As Integer)
            ViewState("m_int_controlTiempo") = value
        End Set
    End Property

    ''' <summary>
    ''' Mirrors whether the ots_controlTextoEnriquecido general parameter is '1'. It controls
    ''' whether the four long-text fields render rich text and whether their stored rich value is
    ''' preferred when binding.
    ''' </summary>
    Private Property m_bol_textoEnriquecidoHabilitado() As Boolean
        Get
            Return ViewState("m_bol_textoEnriquecidoHabilitado")
        End Get
        Set(value As Boolean)
            ViewState("m_bol_textoEnriquecidoHabilitado") = value
        End Set
    End Property

    ''' <summary>
    ''' Permissions are recomputed on every request because m_bln_permisoGastos is not kept in
    ''' ViewState; setup from the query string happens only on the first load.
    ''' </summary>
    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load

        s_establecePermisosReporte()
        If Not IsPostBack Then
            s_cargarPagina()
        End If

    End Sub
    ''' <summary>
    ''' Builds the initial form from the query string. rt or id load an existing report read-only,
    ''' ot or prog start a new report for that OT or programación, and no parameters leave a blank
    ''' free-form report without the comment field. Afterwards the technician selectors and the
    ''' expense section are shown or hidden from the permission flags.
    ''' </summary>
    Private Sub s_cargarPagina()
        ' The format HHmmssfff gives nine digits; for example, 14:05:09.123 becomes 140509123.
        m_str_identificador = Date.Now.ToString("HHmmssfff")
        m_str_urlApi = samm_web.web.f_str_sitioApi()

        Dim p_int_tercero = samm_logica.Perfil.f_int_terceroAutenticado(samm_web.web.f_int_usuarioActual, samm_web.web.f_str_empresaActual)
        Dim p_bln_permisoGastos As Boolean = m_bln_permisoGastos
        ' With no query string, the filter radio list stays hidden even for users allowed to
        ' report for other technicians.
        Dim p_bln_sinParametros As Boolean = (Request.QueryString.Count = 0)

        s_inicializarControles()
        s_establecePermisosReporte()
        If IsPostBack = False Then

            '----------se pasa el dato id_usuario del control cbl_tecnicos al control hdd_tecnicos esto se hace en js y el método del js es seleccionar
            cbl_tecnicos.Attributes("onclick") = "s_establecerSeleccionados('" & cbl_tecnicos.ClientID & "','" & hdd_tecnicos.ClientID & "');"
            ' The slider is wired to the client ids of the date picker's hour and date boxes, so
            ' its duration and end time can be computed in the browser from the chosen start.
            slider3.f_obtenerClienid(fecFecha.ClientIDHora, fecFecha)
            ' Con el campo de los técnicos, el slider valida el horario propuesto (f_str_validarHorario) al cambiar la duración.
            slider3.a_str_clientIDHDDTec = hdd_tecnicos.ClientID
            slider3.s_MostrarHoraAmPm(fecFecha.ClientIDHora, fecFecha.ClientIDFecha, fecFecha)
            ' Parameter n raises the grid event "mostrartaburl" so the containing page can react
            ' to the URL.
            If Request.QueryString("n") <> "" Then
                OnActualizaGrilla(New CommandEventArgs("mostrartaburl", ""))
            End If
            '----------------------------------------------------

            '----------si vienen los parametros rt (reporteTecnico);  se carga el reporte para editarlo
            If Request.QueryString("rt") <> "" Then
                ' For rt, the report is loaded and shown read-only. An id that does not resolve to
                ' a report (a_int_id 0 or less) sends the user back to the bare page.
                m_obj_reporte = New capadatos.samm_datos.ort_reporteTecnico(Request.QueryString("rt"), samm_web.web.f_int_usuarioActual())
                If m_obj_reporte.a_int_id > 0 Then
                    s_cargarInfoReporte()
                    s_mostrarControlesEdicion(False)
                Else
                    Response.Redirect("ort_reporteTecnico.aspx")
                End If
                '----------cargar slider y t_str_tecnicos; estos se enlazan a partir de la OT asociada y luego se les cargan los valores------
                Dim dt As DataTable = capadatos.samm_datos.ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & m_obj_reporte.a_int_id, "", "[id_documento.ot]", samm_web.web.f_str_empresaActual)
                Dim ot As New capadatos.samm_datos.doc_documento_ot(dt.Rows(0)("id_documento.ot"), samm_web.web.f_int_usuarioActual)
                Dim equipo As New capadatos.samm_datos.equ_equipo(ot.a_int_id_equipo, samm_web.web.f_int_usuarioActual)

                ' Defaults to value 2, which shows the free technician search and hides the
                ' checkbox list.
                If rblFiltroTecnicos.SelectedValue Is Nothing Then
                    rblFiltroTecnicos.SelectedValue = 2
                    busTecnicos.Visible = True
                    cbl_tecnicos.Visible = False

                End If
                ' Providers may only pick technicians who are contacts of their own tercero; every
                ' other role sees every enabled technician.
                If samm_logica.Perfil.f_bool_esProveedor(samm_web.web.f_str_rolActual, samm_web.web.f_str_empresaActual) Then
                    busTecnicos.a_str_filtros = "habilitado=1 and seg_cargo_esTecnico=1 and id in (select id_usuario from view_ter_contacto where id_tercero=" & p_int_tercero & ")"
                Else
                    busTecnicos.a_str_filtros = "habilitado=1 and seg_cargo_esTecnico=1"
                End If
                ort_actividades.a_int_idEquipo = equipo.a_int_id
                ort_actividades.a_int_idReporte = m_obj_reporte.a_int_id
                ort_actividades.s_enlazar(ot.a_int_id)
                ' Expenses are not offered when an existing report is opened through rt.
                p_bln_permisoGastos = False
                '-----------------------------------------------------------------------------------------------------------------------------------
            ElseIf Request.QueryString("id") <> "" Then
                m_obj_reporte = New capadatos.samm_datos.ort_reporteTecnico(Request.QueryString("id"), samm_web.web.f_int_usuarioActual())
                If m_obj_reporte.a_int_id > 0 Then
                    s_cargarInfoReporte()
                    s_mostrarControlesEdicion(False)
                Else
                    Response.Redirect("ort_reporteTecnico.aspx")
                End If
                '----------------Si llega un enlace con una ordentrabajo o una programacion -------------------------
            ElseIf Request.QueryString("ot") <> "" Or Request.QueryString("prog") <> "" Then
                Me.a_enu_estadoFormulario = 0
                s_cambiarEstadoControles()
                bus_OT.Visible = False
                lbl_OT.Visible = False

                If Request.QueryString("ot") <> "" Then
                    enlazarOT(Request.QueryString("ot"))
                ElseIf Request.QueryString("prog") <> "" Then
                    ' A programación supplies its OT, its comment as the default works text, and
                    ' possibly the list of preventive OTs that share its report.
                    Dim p_obj_programacion As New capadatos.samm_datos.ort_programacion(Request.QueryString("prog"), samm_web.web.f_int_usuarioActual())
                    enlazarOT(p_obj_programacion.a_int_id_documento_ot)
                    txt_trabajos.Texto = p_obj_programacion.a_str_comentario
                    s_enlazarOtsPreventivo(p_obj_programacion)
                End If

            Else
                lbl_comentario.Visible = False
                txt_comentario.Visible = False
            End If
            busTecnicos.s_enlazar()
            ' Each visibility below is ANDed with the permission, so a control already hidden by
            ' the branches above stays hidden.
            rblFiltroTecnicos.Visible = m_bln_puedeReportarOtrosTecnicos And Not p_bln_sinParametros
            busTecnicos.Visible = m_bln_puedeReportarOtrosTecnicos And busTecnicos.Visible
            cbl_tecnicos.Visible = m_bln_puedeReportarOtrosTecnicos And cbl_tecnicos.Visible
            ' The expense section appears only for users who have the gasto permission and cannot
            ' report for other technicians; the duration label follows it.
            lbl_gasto.Visible = p_bln_permisoGastos And Not m_bln_puedeReportarOtrosTecnicos
            ort_gastos.Visible = p_bln_permisoGastos And Not m_bln_puedeReportarOtrosTecnicos
            lbl_duracion.Visible = ort_gastos.Visible

            If ort_gastos.Visible Then
                ort_gastos.s_enlazar(0)
            End If
            ' A user limited to their own reports sees their own name in place of the technicians
            ' caption.
            If m_bln_puedeReportarOtrosTecnicos = False Then
                lblTecnicos.Text = New capadatos.samm_datos.seg_usuario(samm_web.web.f_int_usuarioActual, samm_web.web.f_int_usuarioActual).a_str_nombre
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prepares the form for a new report on OT p_int_ot. It enables the reminder checkboxes when
    ''' the OT has an assigned user, presets date, duration and end time from a programación, picks
    ''' the technician source, and binds activities and expenses to the OT.
    ''' </summary>
    Private Sub enlazarOT(p_int_ot As Integer)
        Dim p_int_tercero = samm_logica.Perfil.f_int_terceroAutenticado(samm_web.web.f_int_usuarioActual, samm_web.web.f_str_empresaActual)
        Dim doc As New capadatos.samm_datos.doc_documento_ot(p_int_ot, samm_web.web.f_int_usuarioActual())
        ' Without an assigned user, the reminder boxes stay visible but are disabled and
        ' unchecked.
        If samm_logica.Tercero.f_bol_tieneUsuarioAsignado(p_int_ot, samm_web.web.f_str_empresaActual) = True Then
            chb_recordarCompromiso.Visible = True
            chb_recordarRecomendaciones.Visible = True
            chb_recordarCompromiso.Enabled = True
            chb_recordarRecomendaciones.Enabled = True
        Else
            chb_recordarCompromiso.Visible = True
            chb_recordarRecomendaciones.Visible = True
            chb_recordarCompromiso.Enabled = False
            chb_recordarRecomendaciones.Enabled = False
            chb_recordarCompromiso.Checked = False
            chb_recordarRecomendaciones.Checked = False
        End If
        Dim equipo = New capadatos.samm_datos.equ_equipo(doc.a_int_id_equipo, samm_web.web.f_int_usuarioActual)
        Dim dt As DataTable
        If Request.QueryString("prog") <> "" Then
            Dim p_obj_programacion As New capadatos.samm_datos.ort_programacion(Request.QueryString("prog"), -1)
            fecFecha.FechaSeleccionada = p_obj_programacion.a_dat_desde_fh
            'Se valida que la hora final de la programación no sea a futuro
            If p_obj_programacion.a_dat_desde_fh.AddHours(p_obj_programacion.a_dbl_duracion) > Now Then
                ' Commas become dots so the slider receives a dot decimal separator whatever the
                ' server culture.
                slider3.Slider2txt = (DateDiff(DateInterval.Minute, p_obj_programacion.a_dat_desde_fh, Now) / 60).ToString.Replace(",", ".")
                ' TimeOfDay.ToString begins with hh:mm, so the first five characters give an end
                ' time such as 10:30.
                slider3.txt_horaFintxt = Now.TimeOfDay.ToString.Substring(0, 5)
            Else
                slider3.Slider2txt = p_obj_programacion.a_dbl_duracion.ToString.Replace(",", ".")
                slider3.txt_horaFintxt = p_obj_programacion.a_dat_desde_fh.AddHours(p_obj_programacion.a_dbl_duracion).TimeOfDay.ToString.Substring(0, 5)
            End If
            ' Programmed technicians come from the OT's type 3 programaciones and are shown as a
            ' checklist with filter value 1.
            busTecnicos.Visible = False
            cbl_tecnicos.Visible = True
            s_cargarTecnicosProgramados(doc.a_int_id)
            rblFiltroTecnicos.SelectedValue = 1
        Else  'Que entre por las programadas
            ' Without a prog parameter, the most recent type 3 programación of this OT that has
            ' already started supplies date, duration and technicians. If there is none, the date
            ' is now and the free technician search is used.
            dt = capadatos.samm_datos.ort_programacion.f_dttort_programaciones("desde_fh<getdate() and id_tipoProgramacion=" & 3 & " and [id_documento.ot]=" & doc.a_int_id, "desde_fh desc", "top 1 id,desde_fh,duracion", samm_web.web.f_str_empresaActual("ort_programacion"))
            If dt.Rows.Count > 0 Then
                fecFecha.FechaSeleccionada = dt.Rows(0)("desde_fh")
                slider3.Slider2txt = dt.Rows(0)("duracion").ToString.Replace(",", ".")
                slider3.txt_horaFintxt = dt.Rows(0)("desde_fh").AddHours(dt.Rows(0)("duracion")).TimeOfDay.ToString.Substring(0, 5)
                busTecnicos.Visible = False
                cbl_tecnicos.Visible = True
                s_cargarTecnicosProgramados(doc.a_int_id)
                rblFiltroTecnicos.SelectedValue = 1
            Else
                fecFecha.FechaSeleccionada = Now
                rblFiltroTecnicos.SelectedValue = 2
                busTecnicos.Visible = True
                cbl_tecnicos.Visible = False
            End If
        End If

        ' Fallback in case no option was selected above.
        If rblFiltroTecnicos.SelectedValue Is Nothing Then
            rblFiltroTecnicos.SelectedValue = 2
            busTecnicos.Visible = True
            cbl_tecnicos.Visible = False
        End If
        If samm_logica.Perfil.f_bool_esProveedor(samm_web.web.f_str_rolActual, samm_web.web.f_str_empresaActual) Then
            busTecnicos.a_str_filtros = "habilitado=1 and seg_cargo_esTecnico=1 and id in (select id_usuario from view_ter_contacto where id_tercero=" & p_int_tercero & ")"
        Else
            busTecnicos.a_str_filtros = "habilitado=1 and seg_cargo_esTecnico=1"
        End If

        ' The third filter option is hidden when the OT has no assigned user.
        If doc.a_int_id_usuario_asignado = 0 Then
            rblFiltroTecnicos.Items(2).Attributes("style") = "display:none"
        End If
        ort_actividades.a_int_idEquipo = equipo.a_int_id
        ort_actividades.s_enlazar(doc.a_int_id)
        ' Activity radio buttons are shown when reporting against an OT; s_enlazar hides them on
        ' the blank new-report form.
        ort_actividades.a_bol_ocultarRadioButtons = False
        ' The expense control is tied to the same OT that the report is being created for.
        ort_gastos.a_int_idOT = p_int_ot

    End Sub


    ''' <summary>
    ''' Makes every field visible, loads captions from the resource files, and hides the reminder
    ''' checkboxes and the search-only number box. It then lets s_cambiarEstadoControles apply the
    ''' styles of the current state.
    ''' </summary>
    Private Sub s_inicializarControles()
        Dim p_int_tercero = samm_logica.Perfil.f_int_terceroAutenticado(samm_web.web.f_int_usuarioActual, samm_web.web.f_str_empresaActual)

        lbl_actividad.Visible = True
        lbl_comentario.Visible = True
        lbl_compromiso.Visible = True
        lbl_duracion.Visible = True
        lbl_recomendacion.Visible = True
        lbl_diagnostico.Visible = True
        lbl_reporteNumero.Visible = True
        lbl_trabajos.Visible = True
        lblFecha.Visible = True
        lblmensaje.Visible = True
        fecFecha.Visible = True
        tr_actividades.Visible = True
        ort_actividades.Visible = True
        slider3.Visible = True
        slider3.Attributes("CssClass") = "display:none"
        tr_tecnicos.Visible = True
        busTecnicos.Visible = True
        cbl_tecnicos.Visible = True
        txt_numero.Visible = True
        tr_comentario.Visible = True
        txt_comentario.Visible = True
        txt_compromisos.Visible = True
        txt_trabajos.Visible = True
        imbGuardar.Visible = True
        txt_recomendaciones.Visible = True
        txt_diagnostico.Visible = True
        chb_recordarCompromiso.Visible = False
        chb_recordarRecomendaciones.Visible = False
        lbl_bus_textNum.Visible = False
        txt_busNum.Visible = False

        lblTecnicos.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "tecnicos")
        rblFiltroTecnicos.Items(0).Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "opcionProgramados")
        rblFiltroTecnicos.Items(1).Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "opcionTodos")
        rblFiltroTecnicos.Items(2).Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "opcionAsigando")
        lbl_actividad.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "actividades")
        lblFecha.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "ort_programacion_desde_fh")
        lbl_duracion.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "ort_programacion_duracion")
        lbl_reporteNumero.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "ort_reportetecnico_numero")
        lbl_bus_textNum.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "ort_reportetecnico_numero")
        lbl_trabajos.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "ort_reportetecnico_trabajos")
        lbl_compromiso.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "ort_reportetecnico_compromisos")
        lbl_diagnostico.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "ort_reportetecnico_diagnostico")
        lbl_recomendacion.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "ort_reportetecnico_recomendaciones")
        lbl_comentario.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "ort_programacion_comentario")
        lbl_OT.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_documento_ot")
        lbl_gasto.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "gas_gasto_gasto")
        chb_recordarCompromiso.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "recordar")
        chb_recordarRecomendaciones.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "recordar")

        ' A provider tercero limits the technician search to its active contacts through a
        ' temporary filter; other terceros, and users with no tercero, keep the full list.
        If p_int_tercero > 0 Then
            Dim terc As New capadatos.samm_datos.ter_tercero(p_int_tercero, -1)
            If terc.a_bol_esProveedor Then
                Me.busTecnicos.a_str_filtroTemporal = "id in (select id_usuario from ter_contacto where active=1 and  id_tercero in (" & p_int_tercero & "))"
            End If
        End If

        ' The OT comes from the ot parameter; when it yields no assigned user, the third filter
        ' option is hidden.
        Dim ot = New capadatos.samm_datos.doc_documento_ot(Request.QueryString("ot"), samm_web.web.f_int_usuarioActual)


        If ot.a_int_id_usuario_asignado = 0 Then
            rblFiltroTecnicos.Items(2).Attributes("style") = "display:none"
        End If


        s_cambiarEstadoControles()
    End Sub

    ''' <summary>
    ''' Computes the permission-driven flags for this request. Rich text comes from a general
    ''' parameter, reporting for other technicians from role security, and expenses from the role's
    ''' tab permissions on this control.
    ''' </summary>
    Private Sub s_establecePermisosReporte()
        Dim p_obj_seg = New samm_logica.Seguridad
        Dim p_dtt_funcionalidades = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 3 & " and nombreControl='ort_reporteTecnico'", "", "id", "")
        Dim p_str_seTerceroPorPrograma = sc.Aplicacion.f_str_parametroGeneral(samm_logica.enu_config.ots_controlTextoEnriquecido.ToString, "ots", samm_web.web.f_str_empresaActual("gen_parametro"))
        m_bol_textoEnriquecidoHabilitado = (p_str_seTerceroPorPrograma.Trim = "1")

        p_obj_seg.s_setPermisos(CInt(samm_web.web.f_str_rolActual))  'importante ponerlo antes de preguntar por un permiso
        m_bln_puedeReportarOtrosTecnicos = p_obj_seg.f_bln_tienePermiso("ort_reporteTecnico", "puedeReportar")

        'Solo se cargan los permisos de gastos si tiene permiso para crear gastos
        m_bln_permisoGastos = False
        ' The functionality row for this control (type 3, nombreControl ort_reporteTecnico) is
        ' looked up first. Its id then selects the role's tab permissions, and a tab named gasto
        ' turns expenses on. No matching functionality row leaves expenses off.
        If p_dtt_funcionalidades.Rows.Count > 0 Then
            p_dtt_funcionalidades = p_obj_seg.f_dtt_permisosTAB(CInt(samm_web.web.f_str_rolActual), CInt(p_dtt_funcionalidades.Rows(0).Item(0)))
            If p_dtt_funcionalidades.Select("nombreControl='gasto'").Length > 0 Then
                m_bln_permisoGastos = True
            End If
        End If
        Dim ot = New capadatos.samm_datos.doc_documento_ot(Request.QueryString("ot"), samm_web.web.f_int_usuarioActual)


        ' Repeated here because this method runs on every request, including postbacks, and
        ' ListItem attributes are not kept in ViewState.
        If ot.a_int_id_usuario_asignado = 0 Then
            rblFiltroTecnicos.Items(2).Attributes("style") = "display:none"
        End If
    End Sub


    ''' <summary>
    ''' Fills the form from m_obj_reporte, which the caller must have loaded. It sets the long
    ''' texts, the code, the start date from the earliest programación, the duration and end time,
    ''' and the technician kept in hdd_tecnicos.
    ''' </summary>
    Public Sub s_cargarInfoReporte()
        s_enlazarTextoLargo(m_obj_reporte)
        txt_numero.Text = m_obj_reporte.a_str_reporteTecnico_codigo
        Dim reporte_rdl = sc.Aplicacion.f_str_parametroGeneral(samm_logica.enu_config.general_reporteOt.ToString, "general", samm_web.web.f_str_empresaActual("gen_archivo"))
        Dim id_reporte As Integer = reportes.samm_logica.RFI.f_int_idReporteXRDL("formatos/reporteTecnico", samm_web.web.f_str_empresaActual("rep_reporte"))

        'Se carga la fecha del reporte a partir de la fecha primera programación
        Dim dt = capadatos.samm_datos.ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & m_obj_reporte.a_int_id, "desde_fh", "top 1 desde_fh", samm_web.web.f_str_empresaActual("ort_programaciones"))
        If dt.Rows.Count > 0 Then
            fecFecha.FechaSeleccionada = dt.Rows(0)("desde_fh")
        End If

        ' Duration is the sum for a single technician: the highest user id with an active
        ' programación on the report. With several technicians it is therefore one technician's
        ' hours; for example, technicians 7 and 9 with 2 hours each give 2, not 4.
        dt = capadatos.samm_datos.ort_programacion.f_dttort_programaciones("id_usuario = (select max(id_usuario) from ort_programacion where id_reportetecnico=" & m_obj_reporte.a_int_id & " and active=1) and id_reporteTecnico=" & m_obj_reporte.a_int_id, "1", "sum(duracion) as a", samm_web.web.f_str_empresaActual("ort_programaciones"))
        If dt.Rows.Count > 0 Then
            ' A null sum is not numeric and leaves the slider at 0.
            If IsNumeric(dt.Rows(0)("a")) Then
                Dim hrs As Double = dt.Rows(0)("a")
                slider3.Slider2txt = hrs.ToString.Replace(",", ".")
                slider3.txt_horaFintxt = FormatDateTime(fecFecha.FechaSeleccionada.AddHours(hrs), DateFormat.ShortTime)
            Else
                slider3.Slider2txt = "0"
            End If
        End If

        ' Same technician filter without aggregation; that technician's id is stored in the hidden
        ' field the slider reads.
        dt = capadatos.samm_datos.ort_programacion.f_dttort_programaciones("id_usuario = (select max(id_usuario) from ort_programacion where id_reportetecnico=" & m_obj_reporte.a_int_id & " and active=1) and id_reporteTecnico=" & m_obj_reporte.a_int_id, "", "", samm_web.web.f_str_empresaActual("ort_programaciones"))
        If dt.Rows.Count > 0 _
            AndAlso IsNumeric(dt.Rows(0)("id_usuario")) Then
            hdd_tecnicos.Value = CStr(dt.Rows(0)("id_usuario"))
        End If
    End Sub

    ''' <summary>
    ''' Switches between the read-only detail layout (false) and the editing layout (true). The rows
    ''' for OT, activities, technicians, comment, reminders and expense follow the flag, while the
    ''' separator row does the opposite.
    ''' </summary>
    Private Sub s_mostrarControlesEdicion(ByVal p_bol_mostrar As Boolean)
        tr_ot.Visible = p_bol_mostrar
        tr_actividades.Visible = p_bol_mostrar
        If p_bol_mostrar Then
            tr_otsPreventiva.Visible = Not tr_actividades.Visible
        Else
            tr_otsPreventiva.Visible = False
        End If

        tr_tecnicos.Visible = p_bol_mostrar
        tr_comentario.Visible = p_bol_mostrar
        td_separador.Visible = p_bol_mostrar
        tr_separador.Visible = Not p_bol_mostrar
        chb_recordarCompromiso.Visible = p_bol_mostrar
        chb_recordarRecomendaciones.Visible = p_bol_mostrar
        tr_gasto.Visible = p_bol_mostrar
        ' m_bol_editar persists in ViewState and later tells imbGuardar_Click which save path to
        ' take.
        m_bol_editar = p_bol_mostrar
        rblFiltroTecnicos.Visible = p_bol_mostrar
    End Sub

    ''' <summary>
    ''' Fills the checkbox list with technicians who have an active type 3 programación on OT
    ''' p_int_idOt, restricted to a provider's active contacts when applicable, and ticks the
    ''' current user if present.
    ''' </summary>
    Sub s_cargarTecnicosProgramados(p_int_idOt As Integer)
        Dim dtt_tecnicosProgramados As DataTable = Nothing
        Dim p_obj_ot As New capadatos.samm_datos.doc_documento(p_int_idOt, -1)
        Dim p_str_filtro = ""

        Dim p_int_tercero = samm_logica.Perfil.f_int_terceroAutenticado(samm_web.web.f_int_usuarioActual(), samm_web.web.f_str_empresaActual())
        If p_int_tercero > 0 Then
            Dim terc As New capadatos.samm_datos.ter_tercero(p_int_tercero, -1)
            If terc.a_bol_esProveedor Then
                p_str_filtro = " id in (select id_usuario from ter_contacto where active=1 and id_tercero=" & p_int_tercero & ") " & " and  "
            End If
        End If
        dtt_tecnicosProgramados = capadatos.samm_datos.seg_usuario.f_dttseg_usuarios(p_str_filtro &
                                                                                     " id_cargo in (select id from seg_cargo where estecnico=1) and id in " &
                                                                                     "(select id_usuario from ort_programacion where active=1 and id_tipoprogramacion=" & 3 & " and [id_documento.ot]=" & p_int_idOt &
                                                                                     ")", "", "id,nombre", samm_web.web.f_str_empresaActual("seg_usuario"))

        cbl_tecnicos.DataSource = dtt_tecnicosProgramados
        cbl_tecnicos.DataTextField = "nombre"
        cbl_tecnicos.DataValueField = "id"
        cbl_tecnicos.DataBind()

        For Each t_obj_item As ListItem In cbl_tecnicos.Items
            ' dvalue carries the user id to client script. ListItem attributes are not kept in
            ' ViewState, which is why Page_PreRender adds them again on every request.
            t_obj_item.Attributes.Add("dvalue", t_obj_item.Value)
            ' The item value string is compared with the current user id, so that user is ticked
            ' only when programmed on this OT.
            If t_obj_item.Value = samm_web.web.f_int_usuarioActual Then
                t_obj_item.Selected = True
            End If
        Next
    End Sub


    ''' <summary>
    ''' Works like s_cargarTecnicosProgramados, but the list holds only the OT's assigned user,
    ''' accepted when that user's cargo is technician or coordinator. An OT without an assigned user
    ''' yields an empty list.
    ''' </summary>
    Sub s_cargarTecnicoAsignado(p_int_idOT As Integer)

        Dim dtt_tecnicosProgramados As DataTable = Nothing
        Dim p_obj_ot As New capadatos.samm_datos.doc_documento(p_int_idOT, -1)
        Dim p_str_filtro = ""
        Dim p_int_tercero = samm_logica.Perfil.f_int_terceroAutenticado(samm_web.web.f_int_usuarioActual(), samm_web.web.f_str_empresaActual())
        If p_int_tercero > 0 Then
            Dim terc As New capadatos.samm_datos.ter_tercero(p_int_tercero, -1)
            If terc.a_bol_esProveedor Then
                p_str_filtro = " id in (select id_usuario from ter_contacto where active=1 and id_tercero=" & p_int_tercero & ") " & " and  "
            End If
        End If
        dtt_tecnicosProgramados = capadatos.samm_datos.seg_usuario.f_dttseg_usuarios(p_str_filtro &
                                                                                     " id_cargo in (select id from seg_cargo where estecnico=1 or esCoordinador = 1) and id in " &
                                                                                     "(select id_usuario_asignado  from doc_documento  where active=1 and id = " & p_int_idOT &
                                                                                     ")", "", "id,nombre", samm_web.web.f_str_empresaActual("seg_usuario"))

        cbl_tecnicos.DataSource = dtt_tecnicosProgramados
        cbl_tecnicos.DataTextField = "nombre"
        cbl_tecnicos.DataValueField = "id"
        cbl_tecnicos.DataBind()

        For Each t_obj_item As ListItem In cbl_tecnicos.Items
            t_obj_item.Attributes.Add("dvalue", t_obj_item.Value)
            If t_obj_item.Value = samm_web.web.f_int_usuarioActual Then
                t_obj_item.Selected = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' Empties all inputs and the message; s_cambiarEstadoControles calls it on entering search
    ''' state so old values do not become filters.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        fecFecha.FechaSeleccionada = Date.MinValue
        ort_actividades.valorSeleccionado = ""
        slider3.txtDuraciontxt = ""
        slider3.txt_horaFintxt = ""
        txt_numero.Text = ""
        txt_comentario.Texto = ""
        txt_compromisos.Texto = ""
        txt_trabajos.Texto = ""
        txt_recomendaciones.Texto = ""
        txt_diagnostico.Texto = ""
        chb_recordarCompromiso.Checked = False
        chb_recordarRecomendaciones.Checked = False
        ort_actividades.valorSeleccionado = ""
        ort_gastos.valorSeleccionado = ""
        lblmensaje.Text = ""
        txt_busNum.Text = ""
    End Sub


    ''' <summary>
    ''' Binds a record for display. A positive id loads that report read-only with its texts, date,
    ''' duration, OT and technicians, and picks edit or view state. An id of 0 or less resets the
    ''' form for a new free-form report.
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        If p_int_idRegistro > 0 Then
            Dim p_obj_reporte As New capadatos.samm_datos.ort_reporteTecnico(p_int_idRegistro, samm_web.web.f_int_usuarioActual())
            Dim dtt_datosTemp = capadatos.samm_datos.ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & p_obj_reporte.a_int_id & " and id_tipoProgramacion = " & 6 & " and duracion > 0", "duracion", "distinct ([id_catalogo.actividad]), duracion, [id_documento.ot] as id_ot", samm_web.web.f_str_empresaActual)
            Dim dtt_programacionesXreporte = capadatos.samm_datos.ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & p_obj_reporte.a_int_id & " and id_tipoProgramacion = " & 6, "desde_fh", "", samm_web.web.f_str_empresaActual)
            ' Duration uses the same single-technician sum as s_cargarInfoReporte.
            Dim tiempo = capadatos.samm_datos.ort_programacion.f_dttort_programaciones("id_usuario = (select max(id_usuario) from ort_programacion where id_reportetecnico=" & p_int_idRegistro & " and active=1) and id_reporteTecnico=" & p_int_idRegistro, "1", "sum(duracion) as a", samm_web.web.f_str_empresaActual)
            Dim id_reporte As Integer = reportes.samm_logica.RFI.f_int_idReporteXRDL("formatos/reporteTecnico", samm_web.web.f_str_empresaActual("rep_reporte"))

            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = p_obj_reporte.f_str_getUid()
            ' A record is editable only if the generic record check on its uid passes and the user
            ' may report on it; otherwise auxiliary data is bound for display.
            m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(a_str_uid, "ort_reporteTecnico")
            m_bol_registroEditable = m_bol_registroEditable And samm_logica.Reporte.f_bol_puedereportar(p_int_idRegistro, samm_web.web.f_int_usuarioActual(), samm_web.web.f_str_empresaActual())
            If m_bol_registroEditable = False Then
                p_obj_reporte.f_str_enlazarAuxiliares()
            End If

            txt_numero.Text = p_obj_reporte.a_str_reporteTecnico_codigo
            s_enlazarTextoLargo(p_obj_reporte)

            'enlaza fecha por el tema de capacitaciones
            If dtt_programacionesXreporte.Rows.Count > 0 Then
                fecFecha.FechaSeleccionada = dtt_programacionesXreporte.Rows(0)("desde_fh")
                If tiempo.Rows.Count > 0 Then
                    If IsNumeric(tiempo.Rows(0)("a")) Then
                        Dim hrs As Double = tiempo.Rows(0)("a")
                        slider3.Slider2txt = hrs.ToString.Replace(",", ".")
                        slider3.txt_horaFintxt = FormatDateTime(fecFecha.FechaSeleccionada.AddHours(hrs), DateFormat.ShortTime)
                    Else
                        slider3.Slider2txt = "0"
                    End If
                End If
            End If


            s_mostrarControlesEdicion(False)

            'se habilitan los botones de edición y eliminar
            If m_bol_registroEditable Then
                ' Edit state 0 requires the create or edit right, matching whether a record is
                ' selected; anything else falls back to view state 2.
                If a_int_idRegistroSeleccionado = 0 And a_bln_puedeCrear Then
                    Me.a_enu_estadoFormulario = 0
                ElseIf a_int_idRegistroSeleccionado > 0 And a_bln_puedeEditar Then
                    Me.a_enu_estadoFormulario = 0
                Else
                    Me.a_enu_estadoFormulario = 2
                End If
            Else
                Me.a_enu_estadoFormulario = 2
            End If

            tr_gasto.Visible = False
            '***************************************************************************************
            Dim dtt_otsXreporte = capadatos.samm_datos.ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & p_obj_reporte.a_int_id & " and id_tipoProgramacion = " & 6 & " and duracion > 0", "[id_documento.ot]", "distinct ([id_documento.ot]) as id_ot", samm_web.web.f_str_empresaActual)
            If dtt_otsXreporte.Rows.Count = 1 Then
                bus_OT.ValorSeleccionado = dtt_otsXreporte.Rows(0)("id_ot")
            End If
            Dim dtt_tecnicosxReporte = capadatos.samm_datos.ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & p_obj_reporte.a_int_id & " and id_tipoProgramacion = " & 6 & " and duracion > 0", "[id_usuario]", "distinct ([id_usuario]) as id_usuario", samm_web.web.f_str_empresaActual)
            If dtt_tecnicosxReporte.Rows.Count > 0 Then
                ' The technicians become a comma list of distinct user ids, for example 4,9, for
                ' the multi-select search.
                busTecnicos.ValorSeleccionado = samm_logica.Miscelanea.f_str_campoToComas(dtt_tecnicosxReporte, "id_usuario", ",")
                busTecnicos.s_enlazar()
            End If
            '***************************************************************************************
        Else
            ' New-report branch: restores the editing layout and captions, reloads permissions,
            ' and forces the free technician search.
            s_mostrarControlesEdicion(True)
            s_inicializarControles()
            s_establecePermisosReporte()
            Dim p_int_tercero = samm_logica.Perfil.f_int_terceroAutenticado(samm_web.web.f_int_usuarioActual, samm_web.web.f_str_empresaActual)

            Dim p_bln_permisoGastos = m_bln_permisoGastos
            Dim p_bln_PuedeReportarOtrosTecnicos = Request.QueryString.Count <> 0

            bus_OT.Visible = True
            lbl_OT.Visible = True
            tr_ot.Visible = True
            rblFiltroTecnicos.SelectedValue = 2
            busTecnicos.Visible = m_bln_puedeReportarOtrosTecnicos And busTecnicos.Visible
            cbl_tecnicos.Visible = False

            If samm_logica.Perfil.f_bool_esProveedor(samm_web.web.f_str_rolActual, samm_web.web.f_str_empresaActual) Then
                busTecnicos.a_str_filtros = "habilitado=1 and seg_cargo_esTecnico=1 and id in (select id_usuario from view_ter_contacto where id_tercero=" & p_int_tercero & ")"
            Else
                busTecnicos.a_str_filtros = "habilitado=1 and seg_cargo_esTecnico=1"
            End If

            ort_actividades.s_enlazar(0) 'limpiar los controles
            ort_actividades.a_bol_ocultarRadioButtons = True

            lbl_comentario.Visible = False
            txt_comentario.Visible = False

            busTecnicos.s_enlazar()
            lbl_gasto.Visible = p_bln_permisoGastos And Not m_bln_puedeReportarOtrosTecnicos
            ort_gastos.Visible = p_bln_permisoGastos And Not m_bln_puedeReportarOtrosTecnicos
            lbl_duracion.Visible = ort_gastos.Visible
            If ort_gastos.Visible Then
                ort_gastos.s_enlazar(0)
            End If
            If m_bln_puedeReportarOtrosTecnicos = False Then
                lblTecnicos.Text = New capadatos.samm_datos.seg_usuario(samm_web.web.f_int_usuarioActual, samm_web.web.f_int_usuarioActual).a_str_nombre
            End If

            ' Outside state 3, the OT and technician selections are cleared. In state 3, a chosen
            ' OT only refreshes the reminder checkboxes according to whether it has an assigned
            ' user.
            If a_enu_estadoFormulario <> 3 Then
                bus_OT.ValorSeleccionado = -1
                bus_OT.s_enlazar()
                busTecnicos.ValorSeleccionado = ""
            Else
                If bus_OT.ValorSeleccionado <> 0 Then
                    If samm_logica.Tercero.f_bol_tieneUsuarioAsignado(bus_OT.ValorSeleccionado, samm_web.web.f_str_empresaActual) = True Then
                        chb_recordarCompromiso.Visible = True
                        chb_recordarRecomendaciones.Visible = True
                        chb_recordarCompromiso.Enabled = True
                        chb_recordarRecomendaciones.Enabled = True
                    Else
                        chb_recordarCompromiso.Visible = True
                        chb_recordarRecomendaciones.Visible = True
                        chb_recordarCompromiso.Enabled = False
                        chb_recordarRecomendaciones.Enabled = False
                        chb_recordarCompromiso.Checked = False
                        chb_recordarRecomendaciones.Checked = False
                    End If
                End If
            End If
        End If

        lblmensaje.Text = ""

    End Sub

    ''' <summary>
    ''' Returns the chosen technician ids as a comma list. With filter 1 or 3 it uses the checked
    ''' items; for example, items 4 and 9 give ',4,9', trimmed to '4,9'. Otherwise it uses the
    ''' search control's value when that control is visible, and otherwise the current user's id
    ''' alone. An empty string means nothing was checked.
    ''' </summary>
    Function f_str_tecnicosAsignados() As String
        If rblFiltroTecnicos.SelectedValue <> "" AndAlso (rblFiltroTecnicos.SelectedValue = 1 _
            Or rblFiltroTecnicos.SelectedValue = 3) Then
            Dim p_str_tecnicos As String = ""
            For Each tecnico As ListItem In cbl_tecnicos.Items
                If tecnico.Selected = True Then
                    p_str_tecnicos = p_str_tecnicos & "," & tecnico.Value
                End If
            Next
            If p_str_tecnicos <> "" Then
                p_str_tecnicos = p_str_tecnicos.Substring(1)
            End If
            Return p_str_tecnicos
        End If

        If busTecnicos.Visible Then
            Return busTecnicos.ValorSeleccionado
        End If

        Return samm_web.web.f_int_usuarioActual
    End Function

    ''' <summary>
    ''' Applies styles and visibility for the form state after the base class runs. View (2) locks
    ''' the fields, search (1) clears them and shows the search-only inputs, and edit (0) and
    ''' edit-existing (3) enable them and restrict the OT search.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()
        If Me.a_enu_estadoFormulario = 2 Then ' ver
            ' Clearing onclick removes the client handler from the works textbox in view and
            ' search states.
            CType(txt_trabajos.FindControl("txt_texto"), System.Web.UI.WebControls.TextBox).Attributes("onclick") = ""
            s_ocultarControlesBusqueda()
            txt_numero.CssClass = "txt_formulario_blo"
            txt_trabajos.CssClass = "txt_formulario_blo"
            txt_recomendaciones.CssClass = "txt_formulario_blo"
            txt_diagnostico.CssClass = "txt_formulario_blo"
            txt_compromisos.CssClass = "txt_formulario_blo"
            ' Rich text is kept in view and edit states but is always off in search, where the
            ' fields act as plain LIKE filters.
            txt_trabajos.a_bol_enriquecido = m_bol_textoEnriquecidoHabilitado
            txt_recomendaciones.a_bol_enriquecido = m_bol_textoEnriquecidoHabilitado
            txt_diagnostico.a_bol_enriquecido = m_bol_textoEnriquecidoHabilitado
            txt_compromisos.a_bol_enriquecido = m_bol_textoEnriquecidoHabilitado
            bus_OT.CssClass = "_blo"
            busTecnicos.CssClass = "_blo"
            CType(ort_actividades.FindControl("busActividades"), samm_controles.controles_general_busquedaAvanzadaMultiple).CssClass = "_blo"
            CType(fecFecha.FindControl("txt_hora"), System.Web.UI.WebControls.TextBox).CssClass = "txt_hora_blo"
            CType(fecFecha.FindControl("txt_fecha"), System.Web.UI.WebControls.TextBox).CssClass = "txt_fecha_blo"
            CType(slider3.FindControl("txtDuracion"), System.Web.UI.WebControls.TextBox).CssClass = "txt_hora_blo"
            CType(slider3.FindControl("txt_horaFin"), System.Web.UI.WebControls.TextBox).CssClass = "txt_hora_blo"
            txt_numero.Visible = True
            lbl_reporteNumero.Visible = True
            lbl_reporteNumero.CssClass = "lbl"
            rfv_reporteNumero.Visible = False
            lbl_bus_textNum.Visible = False
            txt_busNum.Visible = False
        End If

        If Me.a_enu_estadoFormulario = 1 Then ' buscar
            CType(txt_trabajos.FindControl("txt_texto"), System.Web.UI.WebControls.TextBox).Attributes("onclick") = ""
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            txt_numero.CssClass = "txt_formulario_bus"
            txt_trabajos.CssClass = "txt_formulario_bus"
            txt_recomendaciones.CssClass = "txt_formulario_bus"
            txt_diagnostico.CssClass = "txt_formulario_bus"
            txt_compromisos.CssClass = "txt_formulario_bus"
            txt_trabajos.a_bol_enriquecido = False
            txt_recomendaciones.a_bol_enriquecido = False
            txt_diagnostico.a_bol_enriquecido = False
            txt_compromisos.a_bol_enriquecido = False
            bus_OT.CssClass = "_bus"
            busTecnicos.CssClass = "_bus"
            CType(ort_actividades.FindControl("busActividades"), samm_controles.controles_general_busquedaAvanzadaMultiple).CssClass = "_bus"
            CType(fecFecha.FindControl("txt_hora"), System.Web.UI.WebControls.TextBox).CssClass = "txt_hora_bus"
            CType(fecFecha.FindControl("txt_fecha"), System.Web.UI.WebControls.TextBox).CssClass = "txt_fecha_bus"
            CType(slider3.FindControl("txtDuracion"), System.Web.UI.WebControls.TextBox).CssClass = "txt_hora_bus"
            CType(slider3.FindControl("txt_horaFin"), System.Web.UI.WebControls.TextBox).CssClass = "txt_hora_bus"
            txt_numero.Visible = True
            lbl_reporteNumero.Visible = True
            rfv_reporteNumero.Visible = False
            lbl_bus_textNum.Visible = True
            txt_busNum.Visible = True
            txt_busNum.CssClass = "txt_formulario_bus"
            bus_OT.a_str_filtros = ""
        End If
        If Me.a_enu_estadoFormulario = 0 Then 'editar
            If a_int_idRegistroSeleccionado = 0 Then
                ' Only for a new record: the client script fills hdd_oriY and hdd_oriX, which
                ' s_guardarGeneral sends with each report it creates.
                ScriptManager.RegisterStartupScript(Me.Page, GetType(Page), "coordenadas", "obtenerCoordenadas('" & hdd_oriY.ClientID & "','" & hdd_oriX.ClientID & "');", True)
            End If
            s_ocultarControlesBusqueda()
            txt_numero.CssClass = "txt_formulario"
            txt_trabajos.CssClass = "txt_formulario"
            txt_recomendaciones.CssClass = "txt_formulario"
            txt_diagnostico.CssClass = "txt_formulario"
            txt_compromisos.CssClass = "txt_formulario"
            txt_trabajos.a_bol_enriquecido = m_bol_textoEnriquecidoHabilitado
            txt_recomendaciones.a_bol_enriquecido = m_bol_textoEnriquecidoHabilitado
            txt_diagnostico.a_bol_enriquecido = m_bol_textoEnriquecidoHabilitado
            txt_compromisos.a_bol_enriquecido = m_bol_textoEnriquecidoHabilitado
            bus_OT.CssClass = ""
            busTecnicos.CssClass = ""
            CType(ort_actividades.FindControl("busActividades"), samm_controles.controles_general_busquedaAvanzadaMultiple).CssClass = ""
            CType(fecFecha.FindControl("txt_fecha"), System.Web.UI.WebControls.TextBox).CssClass = "txt_fecha"
            CType(fecFecha.FindControl("txt_hora"), System.Web.UI.WebControls.TextBox).CssClass = "txt_hora"
            CType(slider3.FindControl("txtDuracion"), System.Web.UI.WebControls.TextBox).CssClass = "txt_hora"
            CType(slider3.FindControl("txt_horaFin"), System.Web.UI.WebControls.TextBox).CssClass = "txt_hora"
            ' The reportes_numerados config decides whether the number field appears and whether
            ' it is required.
            Dim reportesNumerados As samm_logica.enu_reportesNumerados = f_enu_reportesNumerados()
            txt_numero.Visible = CBool(IIf(reportesNumerados = samm_logica.enu_reportesNumerados.deshabilitado, False, True))
            lbl_reporteNumero.Visible = txt_numero.Visible
            lbl_reporteNumero.CssClass = IIf(reportesNumerados = samm_logica.enu_reportesNumerados.obligatorio, "lblobligatorio", "lbl")
            rfv_reporteNumero.Visible = (reportesNumerados = samm_logica.enu_reportesNumerados.obligatorio)
            lbl_bus_textNum.Visible = False
            txt_busNum.Visible = False
            ' While editing, the OT search excludes OTs in the states with codes NUE, CER and CAN,
            ' each looked up by code for document type 2.
            bus_OT.a_str_filtros = "doc_documento_ot_id_estadoTipoDocumento<>" & samm_logica.Documento.f_int_estadoDocumento("NUE", 2, samm_web.web.f_str_empresaActual("doc_estadoTipoDocumento"))
            bus_OT.a_str_filtros &= " and doc_documento_ot_id_estadoTipoDocumento<>" & samm_logica.Documento.f_int_estadoDocumento("CER", 2, samm_web.web.f_str_empresaActual("doc_estadoTipoDocumento"))
            bus_OT.a_str_filtros &= " and doc_documento_ot_id_estadoTipoDocumento<>" & samm_logica.Documento.f_int_estadoDocumento("CAN", 2, samm_web.web.f_str_empresaActual("doc_estadoTipoDocumento"))
        End If
        If Me.a_enu_estadoFormulario = 3 Then  'editar reporte existente
            ScriptManager.RegisterStartupScript(Me.Page, GetType(Page), "coordenadas", "obtenerCoordenadas('" & hdd_oriY.ClientID & "','" & hdd_oriX.ClientID & "');", True)
            txt_numero.CssClass = "txt_formulario"
            txt_trabajos.CssClass = "txt_formulario"
            txt_recomendaciones.CssClass = "txt_formulario"
            txt_diagnostico.CssClass = "txt_formulario"
            txt_compromisos.CssClass = "txt_formulario"
            txt_trabajos.a_bol_enriquecido = m_bol_textoEnriquecidoHabilitado
            txt_recomendaciones.a_bol_enriquecido = m_bol_textoEnriquecidoHabilitado
            txt_diagnostico.a_bol_enriquecido = m_bol_textoEnriquecidoHabilitado
            txt_compromisos.a_bol_enriquecido = m_bol_textoEnriquecidoHabilitado
            'la fecha se inicializa para que el error pueda ser generado
            fecFecha.FechaSeleccionada = Now
            bus_OT.CssClass = ""
            busTecnicos.CssClass = ""
            CType(ort_actividades.FindControl("busActividades"), samm_controles.controles_general_busquedaAvanzadaMultiple).CssClass = ""
            CType(fecFecha.FindControl("txt_fecha"), System.Web.UI.WebControls.TextBox).CssClass = "txt_fecha"
            CType(fecFecha.FindControl("txt_hora"), System.Web.UI.WebControls.TextBox).CssClass = "txt_hora"
            CType(slider3.FindControl("txtDuracion"), System.Web.UI.WebControls.TextBox).CssClass = "txt_hora"
            CType(slider3.FindControl("txt_horaFin"), System.Web.UI.WebControls.TextBox).CssClass = "txt_hora"
            Dim reportesNumerados As samm_logica.enu_reportesNumerados = f_enu_reportesNumerados()
            txt_numero.Visible = CBool(IIf(reportesNumerados = samm_logica.enu_reportesNumerados.deshabilitado, False, True))
            lbl_reporteNumero.Visible = txt_numero.Visible
            lbl_reporteNumero.CssClass = IIf(reportesNumerados = samm_logica.enu_reportesNumerados.obligatorio, "lblobligatorio", "lbl")
            rfv_reporteNumero.Visible = (reportesNumerados = samm_logica.enu_reportesNumerados.obligatorio)
            lbl_bus_textNum.Visible = False
            txt_busNum.Visible = False
            bus_OT.a_str_filtros = "doc_documento_ot_id_estadoTipoDocumento<>" & samm_logica.Documento.f_int_estadoDocumento("NUE", 2, samm_web.web.f_str_empresaActual("doc_estadoTipoDocumento"))
            bus_OT.a_str_filtros &= " and doc_documento_ot_id_estadoTipoDocumento<>" & samm_logica.Documento.f_int_estadoDocumento("CER", 2, samm_web.web.f_str_empresaActual("doc_estadoTipoDocumento"))
            bus_OT.a_str_filtros &= " and doc_documento_ot_id_estadoTipoDocumento<>" & samm_logica.Documento.f_int_estadoDocumento("CAN", 2, samm_web.web.f_str_empresaActual("doc_estadoTipoDocumento"))
        End If
    End Sub

    ''' <summary>
    ''' Search layout: the duration row is visible, the free technician search replaces the
    ''' checklist, the OT search is shown and expenses are hidden.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()
        tr_duracion.Visible = True
        tr_duracion.Attributes("CssClass") = "display:"
        lblTecnicos.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "tecnicos")
        busTecnicos.Visible = True
        cbl_tecnicos.Visible = False
        tr_ot.Visible = True
        lbl_OT.Visible = True
        bus_OT.Visible = True
        tr_gasto.Visible = False
    End Sub

    ''' <summary>
    ''' The non-search layout styles the duration row hidden, hides the checklist and shows the
    ''' expense row; callers decide afterwards which technician control to show.
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()
        tr_duracion.Visible = True
        tr_duracion.Attributes("CssClass") = "display:none"
        cbl_tecnicos.Visible = False
        tr_gasto.Visible = True
    End Sub

    ''' <summary>
    ''' Reloads the technician source when the filter changes. The OT comes from the ot parameter
    ''' unless the OT search holds a value other than -1. Value 1 loads the programmed technicians,
    ''' 3 the assigned one, and any other value shows the free search.
    ''' </summary>
    Protected Sub rblFiltroTecnicos_SelectedIndexChanged(sender As Object, e As System.EventArgs)
        Dim p_int_tercero = samm_logica.Perfil.f_int_terceroAutenticado(samm_web.web.f_int_usuarioActual, samm_web.web.f_str_empresaActual)

        Dim p_int_ot As Integer = -1
        If Request.QueryString("ot") <> "" Then
            p_int_ot = CInt(Request.QueryString("ot"))
        End If
        If bus_OT.ValorSeleccionado <> -1 Then
            p_int_ot = bus_OT.ValorSeleccionado
        End If
        If rblFiltroTecnicos.SelectedValue = 1 Then
            ' With a prog parameter, the list is not rebound; only the programación's user is
            ' selected among the existing items.
            If Request.QueryString("prog") <> "" Then
                Dim p_obj_programacion As New capadatos.samm_datos.ort_programacion(Request.QueryString("prog"), samm_web.web.f_int_usuarioActual)
                p_int_ot = p_obj_programacion.a_int_id_documento_ot
                cbl_tecnicos.SelectedValue = p_obj_programacion.a_int_id_usuario
            Else
                s_cargarTecnicosProgramados(p_int_ot)
            End If
            busTecnicos.Visible = False
            cbl_tecnicos.Visible = True
        ElseIf rblFiltroTecnicos.SelectedValue = 3 Then
            s_cargarTecnicoAsignado(p_int_ot)
            busTecnicos.Visible = False
            cbl_tecnicos.Visible = True
        Else
            busTecnicos.Visible = True
            cbl_tecnicos.Visible = False
        End If

        Dim ot = New capadatos.samm_datos.doc_documento_ot(Request.QueryString("ot"), samm_web.web.f_int_usuarioActual)


        ' Repeated on postback because item attributes are lost between requests.
        If ot.a_int_id_usuario_asignado = 0 Then
            rblFiltroTecnicos.Items(2).Attributes("style") = "display:none"
        End If
        busTecnicos.s_enlazar()
    End Sub


    ''' <summary>
    ''' Checks the slider: the duration must lie in (0, 24] hours and the end time must be later
    ''' than the start hour. Returns the resource message for the first failing rule, or an empty
    ''' string.
    ''' </summary>
    Private Function f_str_validarSliders() As String
        ' Both '.' and ',' are mapped to the current culture's decimal separator before the
        ' implicit conversion, so '1.5' and '1,5' both become 1.5.
        Dim p_dbl_hora As Double = slider3.Slider2txt.Replace(".", ",").Replace(",", CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)

        If Not (p_dbl_hora > 0 And p_dbl_hora <= 24) Then 'validaciones para el slider 3
            Return samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "slider_horanovalida")
        ElseIf slider3.txt_horaFintxt <= fecFecha.Horavalor Then
            Return samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "slider_horanfinalovalida")
        End If

        Return ""
    End Function

    ''' <summary>
    ''' Moves OT p_idOT to the state with code p_str_codigoEstado only when that state's order is
    ''' higher than the current one. For example, a current order of 3 and a target of 2 leaves the
    ''' OT unchanged, so this method never moves a state backwards.
    ''' </summary>
    Public Sub s_cambiarEstado(p_idOT As Integer, ByVal p_str_codigoEstado As String)
        Dim doc = New capadatos.samm_datos.doc_documento_ot(p_idOT, samm_web.web.f_int_usuarioActual)
        Dim estactual = New capadatos.samm_datos.doc_estadoTipoDocumento(doc.a_int_id_estadoTipoDocumento, samm_web.web.f_int_usuarioActual)

        Dim esactualDocu As New samm_logica.Documento
        Dim estaSiguiente = New capadatos.samm_datos.doc_estadoTipoDocumento(samm_logica.Documento.f_int_estadoDocumento(p_str_codigoEstado, 2, samm_web.web.f_str_empresaActual("doc_estadoTipoDocumento")), samm_web.web.f_int_usuarioActual)


        If estactual.a_int_orden < estaSiguiente.a_int_orden Then

            esactualDocu.f_str_cambiarEstadoDocumento(doc, estaSiguiente.a_int_id, samm_web.web.f_str_empresaActual("doc_documento.ot"), samm_web.web.f_str_licencia(True), samm_web.web.f_int_usuarioActual(),
                                                                  samm_web.web.f_str_empresaActual("gen_config"), samm_web.web.f_str_empresaActual("doc_estadoTipoDocumento"), "", Date.MinValue, True, Nothing, Nothing, Nothing, True)
        End If
    End Sub

    ''' <summary>
    ''' samm_logica.Reporte.f_str_validarFecha returns a resource key, which is translated here; an
    ''' empty result means the date and duration passed.
    ''' </summary>
    Public Function f_str_validarFecha() As String
        Dim err = ""

        err = samm_logica.Reporte.f_str_validarFecha(fecFecha.FechaSeleccionada, CDbl(slider3.txtDuraciontxt.Replace(".", CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator)))

        Return IIf(err <> "", samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", err), "")
    End Function

    ''' <summary>
    ''' Updates an existing report: it sets the code per the numbering config and the four long
    ''' texts, then checks the date and duration. On success it moves the rich-text files, calls
    ''' f_str_editarReporte and persists the report. The result or error ends up in lblmensaje.
    ''' </summary>
    Public Sub s_editarReporte(p_int_idreporte As Integer)

        m_obj_reporte = New capadatos.samm_datos.ort_reporteTecnico(p_int_idreporte, samm_web.web.f_int_usuarioActual)
        Dim p_str_mensaje As String = ""
        With m_obj_reporte
            .a_str_reporteTecnico_codigo = txt_numero.Text
            Dim reportesNumerados As samm_logica.enu_reportesNumerados = f_enu_reportesNumerados()
            ' With automatic or mandatory numbering, an empty number gets the next consecutive
            ' value; with numbering disabled, the typed value is kept as is.
            If reportesNumerados = samm_logica.enu_reportesNumerados.automatico Or reportesNumerados = samm_logica.enu_reportesNumerados.obligatorio Then
                If txt_numero.Text <> "" Then
                    .a_str_reporteTecnico_codigo = txt_numero.Text
                Else
                    .a_str_reporteTecnico_codigo = samm_logica.Reporte.f_int_consecutivoReporte(samm_web.web.f_str_empresaActual)
                End If
            End If
        End With

        'Agregar texto enriquecido
        s_agregarTextoLargo(m_obj_reporte)

        p_str_mensaje = f_str_validarFecha()
        If p_str_mensaje = "" Then
            ' A non-numeric duration text counts as 0 hours.
            Dim p_dbl_duracion As Double = IIf(IsNumeric(slider3.txtDuraciontxt), slider3.txtDuraciontxt.Replace(".", CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator), 0)

            'Mover los archivos de texto enriquecido
            Dim ddt As sc.IDiarioTecnico = sc.FabricaDiarioTecnico.f_obj_obtenerDiario(samm_web.web.f_int_usuarioActual, samm_web.web.f_str_empresaActual("ort_reporteTecnico"), samm_web.web.f_str_licencia(True))
            ' The diary service moves the report's rich-text files before the edit and the update
            ' run.
            ddt.f_str_moverArchivosTextoEnriquecido(m_obj_reporte)

            p_str_mensaje = samm_logica.Reporte.f_str_editarReporte(m_obj_reporte, p_dbl_duracion, fecFecha.FechaSeleccionada, m_bln_puedeReportarOtrosTecnicos, samm_web.web.f_str_empresaActual("ort_programacion"), samm_web.web.f_str_licencia(True), samm_web.web.f_int_usuarioActual, False)

            ' The report row is updated only when f_str_editarReporte returns no error.
            If p_str_mensaje = "" Then
                p_str_mensaje &= m_obj_reporte.f_strActualizar(Nothing)
            End If

        End If

        ' A result containing '|' carries a programación id after the bar; for example, 'x|125'
        ' gives 125, which becomes the overlap message for that programación.
        If p_str_mensaje.Contains("|") Then
            p_str_mensaje = samm_web.web.f_str_MensajeCruceProgramacion(CInt(p_str_mensaje.Split("|"c)(1)))
        End If

        lblmensaje.Text = p_str_mensaje
    End Sub

    ''' <summary>
    ''' Copies each long-text field into the report twice, once as plain text and once as rich text,
    ''' so both columns are written together.
    ''' </summary>
    Private Sub s_agregarTextoLargo(ByRef p_obj_reporte As capadatos.samm_datos.ort_reporteTecnico)

        p_obj_reporte.a_str_trabajos = txt_trabajos.Texto
        p_obj_reporte.a_str_trabajos_enriquecido = txt_trabajos.TextoEnriquecido()

        p_obj_reporte.a_str_compromisos = txt_compromisos.Texto
        p_obj_reporte.a_str_compromisos_enriquecido = txt_compromisos.TextoEnriquecido()

        p_obj_reporte.a_str_recomendaciones = txt_recomendaciones.Texto
        p_obj_reporte.a_str_recomendaciones_enriquecido = txt_recomendaciones.TextoEnriquecido()

        p_obj_reporte.a_str_diagnostico = txt_diagnostico.Texto
        p_obj_reporte.a_str_diagnostico_enriquecido = txt_diagnostico.TextoEnriquecido()

    End Sub

    Private Sub s_enlazarTextoLargo(p_obj_reporte As capadatos.samm_datos.ort_reporteTecnico)
        txt_trabajos.Texto = f_str_obtenerTextoLargo(p_obj_reporte.a_str_trabajos, p_obj_reporte.a_str_trabajos_enriquecido)
        txt_compromisos.Texto = f_str_obtenerTextoLargo(p_obj_reporte.a_str_compromisos, p_obj_reporte.a_str_compromisos_enriquecido)
        txt_recomendaciones.Texto = f_str_obtenerTextoLargo(p_obj_reporte.a_str_recomendaciones, p_obj_reporte.a_str_recomendaciones_enriquecido)
        txt_diagnostico.Texto = f_str_obtenerTextoLargo(p_obj_reporte.a_str_diagnostico, p_obj_reporte.a_str_diagnostico_enriquecido)
    End Sub

    ''' <summary>
    ''' Returns the stored rich text only when rich text is enabled and that value is not blank;
    ''' otherwise it returns the plain text.
    ''' </summary>
    Private Function f_str_obtenerTextoLargo(p_str_texto As String, p_str_textoEnriquecido As String) As String
        'Se valida que se esté usando el texto enriquecido y que se allá persistido un valor
        If Not m_bol_textoEnriquecidoHabilitado OrElse String.IsNullOrWhiteSpace(p_str_textoEnriquecido) Then
            Return p_str_texto
        Else
            Return p_str_textoEnriquecido
        End If
    End Function

    ''' <summary>
    ''' Returns the hour meter of the report's latest traceability row, ignoring type 3; rows come
    ''' sorted by fecha_ff ascending, so the last row is the latest. No rows gives an empty string.
    ''' </summary>
    Public Function f_str_horometroReporte(p_int_idReporte As Integer) As String
        f_str_horometroReporte = ""
        Dim p_dtt_TrazasXReporte As DataTable = capadatos.samm_datos.equ_trazabilidad.f_dttequ_trazabilidades("id_tipoTrazabilidad<>" & 3 & " and id_reportetecnico=" & p_int_idReporte, "fecha_ff", "id,horometro", samm_web.web.f_str_empresaActual("equ_trazabilidad"))

        If p_dtt_TrazasXReporte.Rows.Count > 0 Then
            f_str_horometroReporte = p_dtt_TrazasXReporte.Rows(p_dtt_TrazasXReporte.Rows.Count - 1)("horometro")
        End If

    End Function


    ''' <summary>
    ''' Picking an OT while editing reloads the page with ?ot=, so s_cargarPagina takes the OT
    ''' branch. Response.Redirect ends the response, so the slider line below runs only when no
    ''' redirect happens.
    ''' </summary>
    Protected Sub bus_OT_seleccionar(sender As Object, e As EventArgs) Handles bus_OT.seleccionar
        If Me.a_enu_estadoFormulario = 0 Or Me.a_enu_estadoFormulario = 3 Then 'porque permite seleccionar una ot en edicion
            If bus_OT.ValorSeleccionado > -1 Then
                Response.Redirect("ort_reporteTecnico.aspx?ot=" & bus_OT.ValorSeleccionado)
            End If
        End If
        slider3.a_str_otSeleccionadas = bus_OT.ValorSeleccionado
    End Sub


    ''' <summary>
    ''' When activities with a positive total are selected, the slider duration and end time follow
    ''' their summed planned hours; for example, 1.5 + 2 = 3.5 hours from 08:00 ends at 11:30.
    ''' </summary>
    Protected Sub ort_actividades_Seleccionar(sender As Object, e As EventArgs) Handles ort_actividades.Seleccionar
        Dim p_dbl_duracion = f_dbl_duracionActividades()
        If ort_actividades.valorSeleccionado <> "" And p_dbl_duracion > 0 Then
            slider3.txtDuraciontxt = p_dbl_duracion.ToString.Replace(",", ".")
            slider3.Slider2txt = slider3.txtDuraciontxt
            slider3.txt_horaFintxt = FormatDateTime(fecFecha.FechaSeleccionada.AddHours(p_dbl_duracion), DateFormat.ShortTime)
        End If
    End Sub
    Public Function f_dbl_duracionActividades() As Double
        f_dbl_duracionActividades = 0
        If ort_actividades.valorSeleccionado <> "" And ort_actividades.valorSeleccionado IsNot Nothing Then
            For Each reg In ort_actividades.valorSeleccionado.Split("|")
                f_dbl_duracionActividades += reg.Split("@")(1)
            Next
        End If
    End Function

    ''' <summary>
    ''' Adds a comment to OT p_int_idOT for each ticked reminder whose text is not empty, titled
    ''' with the compromisos or recomendaciones caption. t_str receives the result of the last
    ''' insert.
    ''' </summary>
    Sub s_crearRecordatorio(p_int_idOT As Integer, ByRef t_str As String)
        If chb_recordarCompromiso.Checked = True AndAlso txt_compromisos.Texto <> "" Then
            Dim obj As New capadatos.samm_datos.doc_documentoComentario(0, samm_web.web.f_int_usuarioActual)
            obj.a_str_documentoComentario = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "ort_reportetecnico_compromisos")
            obj.a_int_id_documento = p_int_idOT
            obj.a_int_id_usuario = samm_web.web.f_int_usuarioActual
            obj.a_str_comentario = txt_compromisos.Texto
            t_str = obj.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual("doc_documentoComentario"), Nothing)
            obj = Nothing
        End If
        If chb_recordarRecomendaciones.Checked = True AndAlso txt_recomendaciones.Texto <> "" Then
            Dim obj As New capadatos.samm_datos.doc_documentoComentario(0, samm_web.web.f_int_usuarioActual)
            obj.a_str_documentoComentario = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "ort_reportetecnico_recomendaciones")
            obj.a_int_id_documento = p_int_idOT
            obj.a_str_comentario = txt_recomendaciones.Texto
            t_str = obj.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual("doc_documentoComentario"), Nothing)
            obj = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Keeps the hidden field in sync with the search control so client scripts, such as the
    ''' slider's horario check, see the chosen technicians.
    ''' </summary>
    Protected Sub busTecnicos_seleccionar(sender As Object, e As EventArgs) Handles busTecnicos.seleccionar
        hdd_tecnicos.Value = busTecnicos.ValorSeleccionado
    End Sub
    ''' <summary>
    ''' Web method that checks a proposed slot for each comma-separated technician id. It looks for
    ''' overlaps with other programaciones, checks that the slot fits within that day's
    ''' disponibilidad, and checks that the report date is not before the date of any listed OT. The
    ''' messages are joined, and every comma becomes an HTML line break.
    ''' </summary>
    <WebMethod>
    Public Shared Function f_str_validarHorario(p_str_ot As String, p_str_fecha As String, p_str_horaIni As String, p_str_duracion As String, p_str_tecnicos As String) As String
        Dim dt As New DataTable
        Dim p_obj_programacion As capadatos.samm_datos.ort_programacion
        Dim t_str_mensajeError As String = ""
        Dim p_int_err As Integer = 0
        Dim p_int_programacion As String
        Dim p_str_retorno As String


        ' Each id must parse as an integer; the proposed slot is tested as a type 6 programación
        ' for a cruce.
        For Each Usuario As String In p_str_tecnicos.Split(",")
            p_obj_programacion = New capadatos.samm_datos.ort_programacion(samm_web.web.f_int_usuarioActual)
            p_obj_programacion.a_dat_desde_fh = CDate(p_str_fecha & " " & p_str_horaIni)
            p_obj_programacion.a_dbl_duracion = Double.Parse(p_str_duracion.Replace(",", "."), CultureInfo.InvariantCulture)
            p_obj_programacion.a_int_id_usuario = CInt(Usuario)
            p_obj_programacion.a_int_id_tipoProgramacion = 6

            p_int_programacion = "" 'llamado a la función que valida el horario cruce con programacion
            p_int_programacion = samm_logica.Programacion.f_int_validarHorario(p_obj_programacion, samm_logica.enu_listaHorario.cruce, samm_web.web.f_str_empresaActual("ort_reporteTecnico"), False)
            ' A result other than '0' is loaded as the clashing programación and reported as 'user
            ' - programación'.
            If p_int_programacion <> "0" Then
                Dim p_nv_programacion = New capadatos.samm_datos.ort_programacion(p_int_programacion, samm_web.web.f_int_usuarioActual)
                t_str_mensajeError &= "," & New capadatos.samm_datos.seg_usuario(p_nv_programacion.a_int_id_usuario, samm_web.web.f_int_usuarioActual).a_str_nombre &
                    " - " & p_nv_programacion.a_str_programacion
            End If
        Next

        Dim p_str_mensajeErrorDisponibilidad As String = ""
        Dim fechaProgramacion As Date
        Dim fechaNProgramacion As Date
        ' The second pass tests the whole day, from 00:00 for 24 hours, against disponibilidad; a
        ' non-zero result is loaded as the availability programación to compare against.
        For Each Usuario As String In p_str_tecnicos.Split(",")
            p_obj_programacion = New capadatos.samm_datos.ort_programacion(samm_web.web.f_int_usuarioActual)
            p_obj_programacion.a_dat_desde_fh = CDate(p_str_fecha & " 00:00")
            p_obj_programacion.a_dbl_duracion = 24.0
            p_obj_programacion.a_int_id_usuario = CInt(Usuario)
            p_obj_programacion.a_int_id_tipoProgramacion = 6

            Dim p_int_idProgramacion As Integer = samm_logica.Programacion.f_int_validarHorario(p_obj_programacion, samm_logica.enu_listaHorario.disponibilidad, samm_web.web.f_str_empresaActual("ort_programacion"), False)
            If p_int_idProgramacion <> "0" Then
                p_obj_programacion = New capadatos.samm_datos.ort_programacion(p_int_idProgramacion, samm_web.web.f_int_usuarioActual)

                ' For example, a start of 08:00 for 2 hours ends at 10:00. A block from 07:00 for
                ' 4 hours (07:00 to 11:00) contains it, so nothing is reported; a block starting
                ' at 09:00 does not, so the user is listed.
                fechaProgramacion = CDate(p_str_fecha & " " & p_str_horaIni)
                fechaNProgramacion = fechaProgramacion.AddHours(Double.Parse(p_str_duracion.Replace(",", "."), CultureInfo.InvariantCulture))

                'Si el horario propuesto quedó dentro de un rango de la disponibilidad, es válido
                If fechaProgramacion >= p_obj_programacion.a_dat_desde_fh And
                   fechaNProgramacion <= p_obj_programacion.a_dat_desde_fh.AddHours(p_obj_programacion.a_dbl_duracion) Then
                    Continue For
                End If
                p_str_mensajeErrorDisponibilidad &= "," & New capadatos.samm_datos.seg_usuario(p_obj_programacion.a_int_id_usuario, samm_web.web.f_int_usuarioActual).a_str_nombre &
                    ": " & Format(p_obj_programacion.a_dat_desde_fh, "HH:mm") & " - " & Format(p_obj_programacion.a_dat_desde_fh.AddHours(p_obj_programacion.a_dbl_duracion), "HH:mm")
            End If
        Next

        ' Only integer entries of p_str_ot are kept, and '0' is used when none remain so the IN
        ' list is never empty; for example, '5, x' gives '5'.
        Dim p_str_otsValidas As String = ""
        For Each t_str_ot As String In If(p_str_ot, "").Split(","c)
            Dim t_int_ot As Integer
            If Integer.TryParse(t_str_ot.Trim, t_int_ot) Then
                p_str_otsValidas &= "," & t_int_ot
            End If
        Next
        p_str_otsValidas = If(p_str_otsValidas = "", "0", p_str_otsValidas.Substring(1))

        dt = capadatos.samm_datos.doc_documento.f_dttdoc_documentos("id in(" & p_str_otsValidas & ")", "id asc", "id,fecha_fh", samm_web.web.f_str_empresaActual)
        For Each Fila As DataRow In dt.Rows
            ' Each listed OT whose date is later than the report date counts as an error.
            If Not Fila("id") = 0 Then
                If CDate(p_str_fecha) < CDate(Fila("fecha_fh")).Date Then
                    p_int_err = p_int_err + 1
                End If
            End If
        Next

        ' The messages are concatenated in a fixed order: overlaps, then OT date, then
        ' availability.
        p_str_retorno = ""
        If t_str_mensajeError <> "" Then
            p_str_retorno = samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "cruceNoDisponibilidad") & ": <br />" & t_str_mensajeError.Substring(1)
        End If
        If p_int_err > 0 Then
            If p_str_retorno = "" Then
                p_str_retorno = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "fechaOtMayor") & " <br />"
            Else
                p_str_retorno &= samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "fechaOtMayor") & " <br />"
            End If
        End If

        If p_str_mensajeErrorDisponibilidad <> "" Then
            If p_str_retorno = "" Then
                p_str_retorno = samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "saleDeDisponibilidad") & ": <br />" & p_str_mensajeErrorDisponibilidad.Substring(1)
            Else
                p_str_retorno &= "<br />" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "saleDeDisponibilidad") & ": <br />" & p_str_mensajeErrorDisponibilidad.Substring(1)
            End If
        End If

        ' Replacing commas also splits any commas inside names or programación texts.
        Return p_str_retorno.Replace(",", "<br/>")

    End Function
    ''' <summary>
    ''' Reapplies dvalue on every render because ListItem attributes are not round-tripped through
    ''' ViewState.
    ''' </summary>
    Protected Sub Page_PreRender(sender As Object, e As System.EventArgs) Handles Me.PreRender
        For Each t_obj_item As ListItem In cbl_tecnicos.Items
            t_obj_item.Attributes.Add("dvalue", t_obj_item.Value)
        Next
    End Sub
    ''' <summary>
    ''' Save button. In edit or edit-existing state with valid validators, it either saves the form
    ''' (m_bol_editar true) or edits the selected report, refreshing the grid on success. In search
    ''' state, it sends the built filter to the grid.
    ''' </summary>
    Protected Sub imbGuardar_Click(sender As Object, e As ImageClickEventArgs) Handles imbGuardar.Click

        lblmensaje.Text = ""
        If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.editar Or Me.a_enu_estadoFormulario = 3 Then
            If Page.IsValid Then
                If m_bol_editar Then
                    s_guardarGeneral()
                    ' Success is either no message or the 'actualizacionSatisfactoria' text.
                    If lblmensaje.Text = "" Or lblmensaje.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "actualizacionSatisfactoria") Then
                        OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
                    End If
                Else 'para el caso en que se presiona el botón editar estando en la vista de detalle
                    Me.s_editarReporte(a_int_idRegistroSeleccionado)
                    If lblmensaje.Text = "" Then
                        OnActualizaGrilla(New CommandEventArgs("editarregistro", ""))
                    End If
                End If
                ' The master page's update panel upp_barra is refreshed after either save path.
                CType(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
            End If
        ElseIf Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.buscar Then
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
        End If

    End Sub

    ''' <summary>
    ''' Creates a report for OT p_int_idOT through samm_logica.Reporte.f_str_crearReporte, using
    ''' either all planned activities of the OT or the selected ones. On success it adds the comment
    ''' and reminders, appends the texts to the OT and moves the OT forward to CUR.
    ''' </summary>
    Sub s_crearReporte(p_int_idOT As Integer, p_dat_fechaInicial As Date, p_dbl_duracion As Double, Optional p_bol_agregarTodasPlaneadas As Boolean = False)
        'CREAR REPORTE POR WEB
        Dim p_str_mensaje As String = ""
        Dim p_obj_reporte = New capadatos.samm_datos.ort_reporteTecnico(samm_web.web.f_int_usuarioActual)
        With p_obj_reporte
            .a_str_compromisos = txt_compromisos.Texto
            .a_str_reporteTecnico_codigo = txt_numero.Text
            Dim reportesNumerados As samm_logica.enu_reportesNumerados = f_enu_reportesNumerados()
            ' The consecutive is always fetched and stored as a_str_numero, but it becomes the
            ' code only when numbering is active and no number was typed.
            Dim intNumero As Integer = samm_logica.Reporte.f_int_consecutivoReporte(samm_web.web.f_str_empresaActual)
            If reportesNumerados = samm_logica.enu_reportesNumerados.automatico Or reportesNumerados = samm_logica.enu_reportesNumerados.obligatorio Then
                If txt_numero.Text <> "" Then
                    .a_str_reporteTecnico_codigo = txt_numero.Text
                Else
                    .a_str_reporteTecnico_codigo = intNumero
                End If
            End If

            .a_str_recomendaciones = txt_recomendaciones.Texto
            .a_str_diagnostico = txt_diagnostico.Texto
            .a_str_trabajos = txt_trabajos.Texto
            .a_str_numero = intNumero
        End With
        'crear reporte
        m_obj_reporte = p_obj_reporte
        If p_bol_agregarTodasPlaneadas = True Then
            p_str_mensaje = samm_logica.Reporte.f_str_crearReporte(p_int_idOT, p_obj_reporte, f_str_actividadesXOT(p_int_idOT, samm_web.web.f_str_empresaActual("doc_documento")), False, f_str_tecnicosAsignados, p_dat_fechaInicial, p_dbl_duracion, txt_comentario.Texto, samm_web.web.f_int_usuarioActual(), samm_web.web.f_str_empresaActual("ort_programacion"), samm_web.web.f_str_licencia(True), False)
        Else
            p_str_mensaje = samm_logica.Reporte.f_str_crearReporte(p_int_idOT, p_obj_reporte, ort_actividades.valorSeleccionado, False, f_str_tecnicosAsignados, p_dat_fechaInicial, p_dbl_duracion, txt_comentario.Texto, samm_web.web.f_int_usuarioActual(), samm_web.web.f_str_empresaActual("ort_programacion"), samm_web.web.f_str_licencia(True), False)
        End If

        ' The OT side effects run only for an OT id above 0 and an empty creation message.
        If p_str_mensaje = "" AndAlso p_int_idOT > 0 Then
            If txt_comentario.Texto <> "" Then
                Dim doc_comentario As capadatos.samm_datos.doc_documentoComentario = New capadatos.samm_datos.doc_documentoComentario(0, samm_web.web.f_int_usuarioActual)
                doc_comentario.a_bol_recordar = False
                doc_comentario.a_int_id_documento = p_int_idOT
                doc_comentario.a_str_comentario = txt_comentario.Texto
                p_str_mensaje = doc_comentario.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual("doc_documentoComentario"), Nothing)
            End If
            s_crearRecordatorio(p_int_idOT, p_str_mensaje)
            If p_str_mensaje = "" Then
                Dim doc As New capadatos.samm_datos.doc_documento_ot(p_int_idOT, samm_web.web.f_int_usuarioActual)
                ' Each OT text gets the report text appended after a blank line, or just the
                ' report text when the OT text is empty.
                If doc.a_str_trabajos <> "" Then
                    doc.a_str_trabajos &= vbNewLine & vbNewLine & txt_trabajos.Texto
                Else
                    doc.a_str_trabajos &= txt_trabajos.Texto
                End If
                If doc.a_str_recomendaciones <> "" Then
                    doc.a_str_recomendaciones &= vbNewLine & vbNewLine & txt_recomendaciones.Texto
                Else
                    doc.a_str_recomendaciones &= txt_recomendaciones.Texto
                End If
                If doc.a_str_compromisos <> "" Then
                    doc.a_str_compromisos &= vbNewLine & vbNewLine & txt_compromisos.Texto
                Else
                    doc.a_str_compromisos &= txt_compromisos.Texto
                End If
                p_str_mensaje = doc.f_strActualizar(Nothing)
            End If
            'se cambia el estado de la OT
            s_cambiarEstado(p_int_idOT, "CUR")
        End If

        ' Messages are accumulated with &=; a message without '|' is treated as a resource key.
        If p_str_mensaje.Contains("|") Then
            lblmensaje.Text &= samm_web.web.f_str_MensajeCruceProgramacion(CInt(p_str_mensaje.Split("|"c)(1)))
        Else
            lblmensaje.Text &= samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", p_str_mensaje)
        End If
        m_obj_reporte = p_obj_reporte
    End Sub

    ''' <summary>
    ''' Main save path, chosen by the query string. rt edits that report; ot creates a report for
    ''' that OT; prog creates one for the programación's OT or, when preventive OTs are shown,
    ''' handles each ticked OT; otherwise a free report needs selected activities and technicians. A
    ''' 'multiple|id' result leads to editing report id, and on success the form is rebound to the
    ''' saved report.
    ''' </summary>
    Sub s_guardarGeneral()
        Dim datares As New ArrayList
        Dim t_str As String = ""
        Dim t_arr_actividadesXOT As ArrayList
        ' The technicians are resolved once, as login names, for every create call below.
        Dim t_arr_tecnicos As ArrayList = f_arr_tecnico()
        'valida sliders self
        lblmensaje.Text = f_str_validarSliders()

        If lblmensaje.Text = "" Then ' si no hay errores de slider
            If Request.QueryString("rt") <> "" Then
                s_editarReporte(Request.QueryString("rt"))
            ElseIf Request.QueryString("ot") <> "" Then
                t_arr_actividadesXOT = f_arr_actividadesXOT(Request.QueryString("ot"), samm_web.web.f_str_empresaActual, False)
                ' f_arr_ot turns the id into a one-element list, and each tuple argument carries
                ' one long text as plain and rich.
                t_str = t_obj_reporte.f_str_crearReporteTecnicoConControlTiempos(f_arr_ot(Request.QueryString("ot")),
                                                                                t_arr_actividadesXOT,
                                                                                t_arr_tecnicos,
                                                                                fecFecha.FechaSeleccionada,
                                                                                sc.Miscelanea.f_dbl_stringADouble(slider3.txtDuraciontxt),
                                                                                        (txt_trabajos.Texto, txt_trabajos.TextoEnriquecido()),
                                                                                        (txt_recomendaciones.Texto, txt_recomendaciones.TextoEnriquecido()),
                                                                                        (txt_compromisos.Texto, txt_compromisos.TextoEnriquecido()),
                                                                                chb_recordarRecomendaciones.Checked, chb_recordarCompromiso.Checked,
                                                                                "", txt_numero.Text, txt_comentario.Texto, hdd_oriY.Value, hdd_oriX.Value)
                lblmensaje.Text = t_str

            ElseIf Request.QueryString("prog") <> "" Then
                lblmensaje.Text = f_str_validarFecha()

                If lblmensaje.Text = "" Then
                    ' Visible only after s_enlazarOtsPreventivo found a type 3 programación linked
                    ' to a report.
                    If tr_otsPreventiva.Visible Then
                        Dim p_int_totalOts As Integer = 0
                        Dim t_arr_otsPrevent As New ArrayList
                        For Each t_lit As ListItem In chb_otsPreventivo.Items
                            If t_lit.Selected Then
                                p_int_totalOts += 1
                                t_arr_otsPrevent.Add(t_lit.Value)
                            End If
                        Next
                        Dim p_obj_progPreventivo As New capadatos.samm_datos.ort_programacion(Request.QueryString("prog"), samm_web.web.f_int_usuarioActual)
                        m_obj_reporte = New capadatos.samm_datos.ort_reporteTecnico(p_obj_progPreventivo.a_int_id_reporteTecnico, samm_web.web.f_int_usuarioActual)
                        ' Creation or assignment stops once any OT yields a message, because each
                        ' pass first checks lblmensaje.
                        For Each p_int_idOt As Integer In t_arr_otsPrevent

                            If lblmensaje.Text = "" Then
                                If m_obj_reporte Is Nothing Then
                                    t_arr_actividadesXOT = f_arr_actividadesXOT(p_int_idOt, samm_web.web.f_str_empresaActual, True)
                                    t_str = t_obj_reporte.f_str_crearReporteTecnicoConControlTiempos(f_arr_ot(p_int_idOt),
                                                                                                     t_arr_actividadesXOT,
                                                                                                     t_arr_tecnicos,
                                                                                                     fecFecha.FechaSeleccionada,
                                                                                                     sc.Miscelanea.f_dbl_stringADouble(slider3.txtDuraciontxt),
                                                                                        (txt_trabajos.Texto, txt_trabajos.TextoEnriquecido()),
                                                                                        (txt_recomendaciones.Texto, txt_recomendaciones.TextoEnriquecido()),
                                                                                        (txt_compromisos.Texto, txt_compromisos.TextoEnriquecido()),
                                                                                                         chb_recordarRecomendaciones.Checked, chb_recordarCompromiso.Checked,
                                                                                                         "", txt_numero.Text, txt_comentario.Texto, hdd_oriY.Value, hdd_oriX.Value)
                                    lblmensaje.Text = t_str
                                Else
                                    ' Each ticked OT is attached to the programación's report with
                                    ' an equal share of the duration, computed in
                                    ' f_str_asignarOtReporte.
                                    lblmensaje.Text = f_str_asignarOtReporte(m_obj_reporte.a_int_id, p_int_idOt, sc.Miscelanea.f_dbl_stringADouble(slider3.txtDuraciontxt), ort_actividades.valorSeleccionado, f_str_tecnicosAsignados, fecFecha.FechaSeleccionada, p_int_totalOts)
                                End If
                            End If
                        Next
                    Else
                        'Tomar la OT asociada a la programación
                        Dim p_obj_programacion As New capadatos.samm_datos.ort_programacion(Request.QueryString("prog"), samm_web.web.f_int_usuarioActual)
                        t_arr_actividadesXOT = f_arr_actividadesXOT(p_obj_programacion.a_int_id_documento_ot, samm_web.web.f_str_empresaActual, False)
                        t_str = t_obj_reporte.f_str_crearReporteTecnicoConControlTiempos(f_arr_ot(p_obj_programacion.a_int_id_documento_ot),
                                                                                        t_arr_actividadesXOT,
                                                                                        t_arr_tecnicos,
                                                                                        fecFecha.FechaSeleccionada,
                                                                                        sc.Miscelanea.f_dbl_stringADouble(slider3.txtDuraciontxt),
                                                                                        (txt_trabajos.Texto, txt_trabajos.TextoEnriquecido()),
                                                                                        (txt_recomendaciones.Texto, txt_recomendaciones.TextoEnriquecido()),
                                                                                        (txt_compromisos.Texto, txt_compromisos.TextoEnriquecido()),
                                                                                        chb_recordarRecomendaciones.Checked, chb_recordarCompromiso.Checked,
                                                                                        "", txt_numero.Text, txt_comentario.Texto, hdd_oriY.Value, hdd_oriX.Value)

                        lblmensaje.Text = t_str
                        ' A 'multiple|id' result loads that report so the expense below can be
                        ' linked to it.
                        If t_str.StartsWith(sc.respuesta.multiple.ToString & "|") Then m_obj_reporte = New capadatos.samm_datos.ort_reporteTecnico(t_str.Split("|")(1), samm_web.web.f_int_usuarioActual)
                    End If

                    ' An expense needs a report, because s_crearGasto writes the new gasto id into
                    ' m_obj_reporte.
                    If ort_gastos.valorSeleccionado <> "" AndAlso m_obj_reporte IsNot Nothing Then
                        s_crearGasto(ort_gastos.valorSeleccionado, New capadatos.samm_datos.ort_programacion(Request.QueryString("prog"), samm_web.web.f_int_usuarioActual).a_int_id_documento_ot)
                    End If
                End If
            Else
                lblmensaje.Text = f_str_validarFecha()

                If lblmensaje.Text = "" Then

                    If ort_actividades.valorSeleccionado <> "" Then
                        If f_str_tecnicosAsignados() <> "" Then
                            If bus_OT.ValorSeleccionado > -1 Then
                                '--------Tomar las actividades programadas o las actvidades asociadas a una Orden de trabajo
                                t_arr_actividadesXOT = f_arr_actividadesXOT(bus_OT.ValorSeleccionado, samm_web.web.f_str_empresaActual, False)
                                t_str = t_obj_reporte.f_str_crearReporteTecnicoConControlTiempos(f_arr_ot(bus_OT.ValorSeleccionado),
                                                                         t_arr_actividadesXOT,
                                                                         t_arr_tecnicos,
                                                                         fecFecha.FechaSeleccionada,
                                                                         sc.Miscelanea.f_dbl_stringADouble(slider3.txtDuraciontxt),
                                                                                        (txt_trabajos.Texto, txt_trabajos.TextoEnriquecido()),
                                                                                        (txt_recomendaciones.Texto, txt_recomendaciones.TextoEnriquecido()),
                                                                                        (txt_compromisos.Texto, txt_compromisos.TextoEnriquecido()),
                                                                         chb_recordarRecomendaciones.Checked, chb_recordarCompromiso.Checked,
                                                                         "", txt_numero.Text, txt_comentario.Texto, hdd_oriY.Value, hdd_oriX.Value)
                            Else
                                ' Without a selected OT, the activity lookup and the OT list both
                                ' use 0.
                                t_arr_actividadesXOT = f_arr_actividadesXOT(0, samm_web.web.f_str_empresaActual, False)
                                t_str = t_obj_reporte.f_str_crearReporteTecnicoConControlTiempos(f_arr_ot(0),
                                                                                                 t_arr_actividadesXOT,
                                                                                                 t_arr_tecnicos,
                                                                                                 fecFecha.FechaSeleccionada,
                                                                                                 sc.Miscelanea.f_dbl_stringADouble(slider3.txtDuraciontxt),
                                                                                        (txt_trabajos.Texto, txt_trabajos.TextoEnriquecido()),
                                                                                        (txt_recomendaciones.Texto, txt_recomendaciones.TextoEnriquecido()),
                                                                                        (txt_compromisos.Texto, txt_compromisos.TextoEnriquecido()),
                                                                                                 chb_recordarRecomendaciones.Checked, chb_recordarCompromiso.Checked,
                                                                                                 "", txt_numero.Text, txt_comentario.Texto, hdd_oriY.Value, hdd_oriX.Value)
                            End If
                            lblmensaje.Text = t_str
                            If lblmensaje.Text = "" Then
                                If ort_gastos.valorSeleccionado <> "" Then
                                    If bus_OT.ValorSeleccionado > -1 Then
                                        s_crearGasto(ort_gastos.valorSeleccionado, bus_OT.ValorSeleccionado)
                                    Else
                                        s_crearGasto(ort_gastos.valorSeleccionado, 0)
                                    End If
                                End If
                                ' Success leaves the form in edit state 0.
                                a_enu_estadoFormulario = 0
                            ElseIf t_str.Contains(sc.respuesta.multiple.ToString) Then
                                ' A 'multiple' response binds the form to the report id that
                                ' follows the bar.
                                s_enlazar(t_str.Split("|")(1))
                            End If
                        Else
                            lblmensaje.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "seleccioneTecnico")
                        End If
                    Else
                        lblmensaje.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "seleccioneActividad")
                    End If
                Else
                    ' A failed date check is prefixed with the fechaInvalida caption.
                    lblmensaje.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "fechaInvalida") & ": " & lblmensaje.Text
                End If
            End If
        End If

        ' A 'multiple|id' response is followed by updating report id with the form through
        ' s_editarReporte. Any other '|' response carries a resource key in its second part and,
        ' when it has three parts, extra text that is appended.
        If t_str.Contains("|") AndAlso t_str.Split("|")(0) = sc.respuesta.multiple.ToString Then
            m_obj_reporte = New capadatos.samm_datos.ort_reporteTecnico(t_str.Split("|")(1), samm_web.web.f_int_usuarioActual)
            s_editarReporte(m_obj_reporte.a_int_id)
        ElseIf t_str.Contains("|") Then
            If t_str.Split("|").Length = 3 Then
                lblmensaje.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", t_str.Split("|")(1)) & t_str.Split("|")(2)
            Else
                lblmensaje.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", t_str.Split("|")(1))
            End If

        End If

        ' Reads the reporte_control_tiempo config; if several rows match, the last one wins.
        Dim p_str_filtros = "modulo = 'ots' and config='" & samm_logica.enu_config.reporte_control_tiempo.ToString & "'"
        Dim dtt_control = capadatos.samm_datos.gen_config.f_dttgen_configes(p_str_filtros, "", "config, valor, descripcion", samm_web.web.f_str_empresaActual)
        Dim p_str_valor = ""

        For Each fila As DataRow In dtt_control.Rows
            p_str_valor = fila("valor")
            m_int_controlTiempo = CInt(p_str_valor)
        Next

        ' With time control at 0, an overlap message is dropped so the save counts as successful;
        ' the check matches the literal Spanish text.
        If lblmensaje.Text.Contains("Se cruza horario para el técnico") AndAlso m_int_controlTiempo = 0 Then
            lblmensaje.Text = ""
        End If
        ' On success, the controls take the current state's styles and the form is rebound to
        ' m_obj_reporte.
        If lblmensaje.Text = "" Or lblmensaje.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "actualizacionSatisfactoria") Then 'caso en que se presiona el botón editar estando en la vista de detalle
            s_cambiarEstadoControles()
            s_enlazar(m_obj_reporte.a_int_id)
        End If
    End Sub

    ''' <summary>
    ''' Creates a type 2 gasto in state NUE for OT p_int_ot, described by prefix, number and name
    ''' (for example, 'OT - 15  Bomba') and given the next free number. It then links the gasto to
    ''' m_obj_reporte and adds one detail per selected catalog item.
    ''' </summary>
    Private Sub s_crearGasto(p_str_gastos As String, p_int_ot As Integer)
        Dim p_obj_gasto As capadatos.samm_datos.gas_gasto
        p_obj_gasto = New capadatos.samm_datos.gas_gasto(samm_web.web.f_int_usuarioActual)
        Dim p_obj_ot As New capadatos.samm_datos.doc_documento_ot(p_int_ot, samm_web.web.f_int_usuarioActual)
        p_obj_gasto.a_str_gasto = p_obj_ot.a_str_prefijo & " - " & p_obj_ot.a_int_documento_numero & "  " & p_obj_ot.a_str_documento_ot
        p_obj_gasto.a_dat_fecha_ff = fecFecha.FechaSeleccionada
        p_obj_gasto.a_int_id_tipogasto = 2
        p_obj_gasto.a_int_id_estadoTipoDocumento = samm_logica.Documento.f_int_estadoDocumento("NUE", 0, samm_web.web.f_str_empresaActual("doc_estadoTipoDocumento"))
        p_obj_gasto.a_int_numero = f_int_siguenteGasto(samm_web.web.f_str_empresaActual("gas_gasto"))
        p_obj_gasto.a_str_concepto = txt_trabajos.Texto
        p_obj_gasto.a_bol_consignado = False
        Dim t = p_obj_gasto.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual("gas_gasto"), Nothing)
        ' The gasto id is read after the insert and stored on the report, which is saved again.
        m_obj_reporte.a_int_id_gasto = p_obj_gasto.a_int_id
        m_obj_reporte.f_strActualizar(Nothing)

        s_crearDetalleGasto(p_obj_gasto.a_int_id, p_str_gastos, p_int_ot)
    End Sub

    ''' <summary>
    ''' p_str_gastos is a comma list of catalog ids. A single id already present on this gasto is
    ''' not added again, while several ids are always inserted. Each detail has quantity 1 and a
    ''' value equal to the catalog cost for type 6 items or the sale price otherwise, and it is
    ''' linked to the OT with item 0.
    ''' </summary>
    Private Sub s_crearDetalleGasto(p_int_idGasto As Integer, p_str_gastos As String, p_int_ot As Integer)
        If p_str_gastos <> "" Then
            Dim p_bol_crear As Boolean = True
            Dim p_det_gasto As capadatos.samm_datos.gas_detalleGasto
            Dim t_int_catalogo As Integer
            If p_str_gastos.Split(",").Length = 1 AndAlso Integer.TryParse(p_str_gastos.Trim, t_int_catalogo) Then
                If capadatos.samm_datos.gas_detalleGasto.f_dttgas_detalleGastos("id_gasto=" & p_int_idGasto & " and id_catalogo=" & t_int_catalogo, "", "id", samm_web.web.f_str_empresaActual("gas_detalleGasto")).Rows.Count > 0 Then
                    p_bol_crear = False
                End If
            End If
            If p_bol_crear Then
                Dim p_obj_catalogo As capadatos.samm_datos.cat_catalogo
                For Each gasto As String In p_str_gastos.Split(",")
                    p_det_gasto = New capadatos.samm_datos.gas_detalleGasto(samm_web.web.f_int_usuarioActual)
                    p_obj_catalogo = New capadatos.samm_datos.cat_catalogo(gasto, samm_web.web.f_int_usuarioActual)
                    p_det_gasto.a_dat_fecha_ff = fecFecha.FechaSeleccionada
                    p_det_gasto.a_int_id_catalogo = gasto
                    p_det_gasto.a_int_id_gasto = p_int_idGasto
                    p_det_gasto.a_dbl_cantidad = 1
                    If p_obj_catalogo.a_int_id_tipoCatalogo = 6 Then
                        p_det_gasto.a_dbl_valor = New capadatos.samm_datos.cat_catalogo_otro(p_obj_catalogo.a_int_id, samm_web.web.f_int_usuarioActual).a_dbl_costo
                    Else
                        p_det_gasto.a_dbl_valor = p_obj_catalogo.a_dbl_precioVenta
                    End If
                    p_det_gasto.a_str_detalleGasto = p_obj_catalogo.a_str_catalogo
                    p_det_gasto.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual("gas_detalleGasto"), Nothing)
                    Dim p_obj_documento_Gasto As New capadatos.samm_datos.gas_documento_ot_detalleGasto(samm_web.web.f_int_usuarioActual)
                    p_obj_documento_Gasto.a_int_id_detalleGasto = p_det_gasto.a_int_id
                    p_obj_documento_Gasto.a_int_id_documento_ot = p_int_ot
                    p_obj_documento_Gasto.a_int_id_itemDocumento = 0
                    p_obj_documento_Gasto.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual("gas_detalleGasto"), Nothing)
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' The next gasto number is the highest existing one plus one (for example, 41 gives 42), or 1
    ''' when there are none.
    ''' </summary>
    Private Function f_int_siguenteGasto(p_str_eid As String) As Integer
        Dim p_dtt_gastos = capadatos.samm_datos.gas_gasto.f_dttgas_gastos("", "numero desc", "top 1 numero", p_str_eid)
        If p_dtt_gastos.Rows.Count > 0 Then
            Return p_dtt_gastos.Rows(0)("numero") + 1
        End If
        Return 1
    End Function


    ''' <summary>
    ''' Builds a SQL WHERE clause for the report grid, starting from '1=1' so every criterion can be
    ''' appended with 'and'. The OT, technician, activity, comment and date criteria match reports
    ''' through their active type 6 programaciones; the text fields use LIKE with single quotes
    ''' doubled.
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim p_str_filtro As String = "1=1"
        Dim p_str_actividades As String = ""


        If bus_OT.ValorSeleccionado <> -1 Then
            p_str_filtro &= " and id in (select id_reporteTecnico from ort_programacion where [id_documento.ot]=" & bus_OT.ValorSeleccionado & " and id_tipoProgramacion = " & 6 & " and active=1)"
        End If
        If busTecnicos.ValorSeleccionado <> "" Then
            ' Non-integer ids are dropped; if none remain, '0' keeps the IN list valid.
            Dim p_str_tecnicos As String = f_str_listaEnteros(busTecnicos.ValorSeleccionado)
            p_str_filtro &= " and id in (select id_reporteTecnico from ort_programacion where id_usuario in (" & If(p_str_tecnicos = "", "0", p_str_tecnicos) & ") and id_tipoProgramacion = " & 6 & " and active =1)"
        End If

        For Each reg In ort_actividades.valorSeleccionado.Split("|")
            Dim t_int_actividad As Integer
            If Integer.TryParse(reg.Split("@")(0).Trim, t_int_actividad) Then
                p_str_actividades &= "," & t_int_actividad
            End If
        Next

        If ort_actividades.valorSeleccionado <> "" Then
            p_str_filtro &= " and id in (select id_reporteTecnico from ort_programacion where [id_catalogo.actividad] in (" & If(p_str_actividades = "", "0", p_str_actividades.Substring(1)) & ") and id_tipoProgramacion = " & 6 & " and active =1)"
        End If
        If fecFecha.Texto <> "" Then
            ' The date is sent as dd/MM/yyyy and read by SQL Server convert style 103, so only
            ' reports with a programación starting on or after that day match.
            p_str_filtro &= " and id in (select id_reporteTecnico from ort_programacion where [desde_fh] >= convert(smalldatetime, '" _
                                        & Format(fecFecha.FechaSeleccionada, "dd/MM/yyyy") & "',103) and id_tipoProgramacion = " & 6 & " and active =1)"

        End If

        If txt_numero.Text <> "" Then
            p_str_filtro &= " and reporteTecnico_codigo like '%" & txt_numero.Text.Replace("'", "''") & "%'"
        End If
        If txt_busNum.Text <> "" Then
            p_str_filtro &= " and numero like '%" & txt_busNum.Text.Replace("'", "''") & "%'"
        End If
        If txt_trabajos.Texto <> "" Then
            p_str_filtro &= " and trabajos like '%" & txt_trabajos.Texto.Replace("'", "''") & "%'"
        End If
        If txt_recomendaciones.Texto <> "" Then
            p_str_filtro &= " and recomendaciones  like '%" & txt_recomendaciones.Texto.Replace("'", "''") & "%'"
        End If
        If txt_diagnostico.Texto <> "" Then
            p_str_filtro &= " and  diagnostico like '%" & txt_diagnostico.Texto.Replace("'", "''") & "%'"
        End If
        If txt_compromisos.Texto <> "" Then
            p_str_filtro &= " and compromisos like '%" & txt_compromisos.Texto.Replace("'", "''") & "%'"
        End If
        If txt_comentario.Texto <> "" Then
            p_str_filtro &= " and id in (select id_reporteTecnico from ort_programacion where comentario like '%" & txt_comentario.Texto.Replace("'", "''") & "%' and id_tipoProgramacion = " & 6 & " and active =1) "
        End If


        Return p_str_filtro
    End Function

    ''' <summary>
    ''' Maps the company's reportes_numerados config: '0' is disabled, '1' is mandatory, and any
    ''' other value is automatic; no row means disabled.
    ''' </summary>
    Private Function f_enu_reportesNumerados() As samm_logica.enu_reportesNumerados

        Dim dtt_config As DataTable = capadatos.samm_datos.gen_config.f_dttgen_configes("modulo = 'ots' and config='" & samm_logica.enu_config.reportes_numerados.ToString & "' and eid=" & samm_web.web.f_str_empresaActual & "", "eid", "config, valor, descripcion", samm_web.web.f_str_empresaActual)
        If dtt_config.Rows.Count > 0 Then
            Dim t_int_numerar As String = dtt_config.Rows(0)("valor")
            If t_int_numerar = "0" Then
                Return samm_logica.enu_reportesNumerados.deshabilitado
            ElseIf t_int_numerar = "1" Then
                Return samm_logica.enu_reportesNumerados.obligatorio
            Else
                Return samm_logica.enu_reportesNumerados.automatico
            End If
        End If
        Return samm_logica.enu_reportesNumerados.deshabilitado
    End Function
    ''' <summary>
    ''' For a type 3 programación linked to a report, replaces the activities row with a checklist
    ''' of every OT on that report, each labeled prefix-number plus equipment name and all ticked by
    ''' default; otherwise the preventive row is hidden.
    ''' </summary>
    Private Sub s_enlazarOtsPreventivo(p_obj_programacion As capadatos.samm_datos.ort_programacion)
        If p_obj_programacion.a_int_id_reporteTecnico > 0 And p_obj_programacion.a_int_id_tipoProgramacion = 3 Then
            tr_otsPreventiva.Visible = True
            tr_actividades.Visible = False
            lbl_preventivo.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "ots_preventivo")
            chb_selTodos.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_controles", "seleccionarTODO")
            chb_selTodos.Attributes("onclick") = "javascript:checkTodo('" & chb_selTodos.ClientID & "','" & chb_otsPreventivo.ClientID & "');"
            clp_otsPreventivo.ExpandedText = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "detalleOTsPreventivas")
            clp_otsPreventivo.CollapsedText = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "detalleOTsPreventivas")
            Dim dtt_otsPreventivas = capadatos.samm_datos.ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & p_obj_programacion.a_int_id_reporteTecnico,
                                                                                                     "[id_documento.ot], prefijo, id_equipo",
                                                                                                     "distinct [id_documento.ot] as id_ot," &
                                                                                                     " doc_documento_ot_prefijo + '-' + cast(doc_documento_ot_documento_numero as varchar) as prefijo," &
                                                                                                     "[doc_documento.ot_id_equipo] as id_equipo", samm_web.web.f_str_empresaActual("ort_programacion"))
            For Each row As DataRow In dtt_otsPreventivas.Rows
                ' Equipment names are looked up one row at a time and appended to the label.
                row("prefijo") = row("prefijo") & " " & New capadatos.samm_datos.equ_equipo(row("id_equipo"), 0).a_str_equipo
            Next
            chb_otsPreventivo.DataSource = dtt_otsPreventivas
            chb_otsPreventivo.DataTextField = "prefijo"
            chb_otsPreventivo.DataValueField = "id_ot"
            chb_otsPreventivo.DataBind()

            For Each chk As ListItem In chb_otsPreventivo.Items
                chk.Selected = True
            Next
        Else
            tr_otsPreventiva.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Adds OT p_int_ot to an existing report in four steps, stopping at the first message: expense
    ''' details, report update, creation of the OT's entries with its share of the duration, and
    ''' moving the OT to CUR.
    ''' </summary>
    Private Function f_str_asignarOtReporte(p_int_idreporte As Integer, p_int_ot As Integer, p_dbl_duracion As Double, p_str_actividade As String, p_str_tecnicos As String,
                                                p_dat_fechaInicial As Date, p_totalOts As Integer) As String
        Dim p_obj_reporte As New capadatos.samm_datos.ort_reporteTecnico(p_int_idreporte, samm_web.web.f_int_usuarioActual)
        Dim LastMessage As String = ""

        'Cambiar la fecha hasta inicial a partir de la duración de la OT asignada
        Dim p_int_duracion As Double = (p_dbl_duracion / p_totalOts)
        Dim fechaHasta = p_dat_fechaInicial.AddHours(p_int_duracion * p_totalOts)

        Dim ordentrabaXactive As String
        ordentrabaXactive = f_str_actividadesXOT(p_int_ot, samm_web.web.f_str_empresaActual("doc_documento"))


        If LastMessage = "" Then
            LastMessage = samm_logica.Reporte.f_str_asignarOtDetallegastoenReporte(p_int_idreporte, samm_web.web.f_int_clienteAutenticado, samm_web.web.f_str_empresaActual, samm_web.web.f_str_licencia(True))
        End If

        '2. Paso #2 actualiza(reportexdocumento)
        If LastMessage = "" Then
            LastMessage = samm_logica.Reporte.f_str_actualizaReporte(p_int_idreporte, p_int_duracion, ordentrabaXactive, samm_web.web.f_int_usuarioActual, p_dat_fechaInicial.AddHours(p_dbl_duracion), p_dat_fechaInicial, samm_web.web.f_str_empresaActual, samm_web.web.f_str_licencia(True), False, True)
        End If

        '3. crear reporte de reportes de la web 
        If LastMessage = "" Then
            LastMessage = samm_logica.Reporte.f_str_crearReporte(p_int_ot, p_obj_reporte, ordentrabaXactive, False, p_str_tecnicos, fechaHasta, p_int_duracion, "", samm_web.web.f_int_usuarioActual, samm_web.web.f_str_empresaActual, samm_web.web.f_str_licencia(True), False)
        End If

        If LastMessage = "" Then
            LastMessage = samm_logica.Reporte.f_str_cambiarEstado(p_int_ot, "CUR", samm_web.web.f_int_usuarioActual, samm_web.web.f_str_empresaActual, samm_web.web.f_str_licencia(True))
        End If

        Return LastMessage
    End Function

    Private Function f_str_actividadesXOT(p_int_idOT As Integer, p_str_eid As String) As String
        Dim dtt_actividades As DataTable
        dtt_actividades = capadatos.samm_datos.doc_itemDocumento.f_dttdoc_itemDocumentos("id_documento=" & p_int_idOT & " and cat_catalogo_id_subTipoCatalogo=" & 5, "", "id,id_catalogo,cantidadPlaneado", p_str_eid)
        Dim p_str_actividadesXOT As String = ""
        For Each act As DataRow In dtt_actividades.Rows
            p_str_actividadesXOT &= "|" & act("id_catalogo") & "@" & act("cantidadPlaneado")
        Next
        If p_str_actividadesXOT <> "" Then
            Return p_str_actividadesXOT.Substring(1)
        End If
        Return ""
    End Function
    ''' <summary>
    ''' Returns inventory codes of activities. When requested and the OT id is positive, it returns
    ''' all planned items of the OT; otherwise it returns the currently selected activities,
    ''' skipping entries without '@' or a numeric id.
    ''' </summary>
    Private Function f_arr_actividadesXOT(p_int_idOT As Integer, p_str_eid As String, Optional p_bol_agregarTodasPlaneadas As Boolean = False) As ArrayList
        Dim dtt_actividades As DataTable
        Dim t_arr_actividadesXproyectos As New ArrayList
        If p_bol_agregarTodasPlaneadas = True And p_int_idOT > 0 Then
            dtt_actividades = capadatos.samm_datos.doc_itemDocumento.f_dttdoc_itemDocumentos("id_documento=" & p_int_idOT & " and cat_catalogo_id_subTipoCatalogo=" & 5, "", "cat_catalogo_codigoinventario as codigoinventario", p_str_eid)
            For Each rowActividad As DataRow In dtt_actividades.Rows
                t_arr_actividadesXproyectos.Add(rowActividad("codigoinventario"))
            Next
        Else
            Dim t_str_actividadesXProyecto As String = ""
            For Each t_act In ort_actividades.valorSeleccionado.Split("|")
                Dim t_int_actividad As Integer
                If Not t_act.Equals("") AndAlso t_act.Contains("@") AndAlso Integer.TryParse(t_act.Split("@")(0).Trim, t_int_actividad) Then
                    ' Ids are prepended, so the list is built in reverse order; the leading comma
                    ' is removed afterwards.
                    t_str_actividadesXProyecto = "," & t_int_actividad & t_str_actividadesXProyecto
                End If
            Next
            If t_str_actividadesXProyecto <> "" Then
                t_str_actividadesXProyecto = t_str_actividadesXProyecto.Remove(0, 1)
                Dim p_obj_actividad = capadatos.samm_datos.cat_catalogo.f_dttcat_catalogos("id in(" & t_str_actividadesXProyecto & ")", "", "codigoinventario", p_str_eid)
                For Each rowActividad As DataRow In p_obj_actividad.Rows
                    t_arr_actividadesXproyectos.Add(rowActividad("codigoinventario"))
                Next
            End If
        End If
        Return t_arr_actividadesXproyectos
    End Function

    ''' <summary>
    ''' Turns the chosen technician ids into their usuario login values; the list is empty when no
    ''' id parses.
    ''' </summary>
    Private Function f_arr_tecnico() As ArrayList
        Dim t_arr_tecnico As New ArrayList
        Dim p_dtt_tecnico As DataTable
        Dim p_str_tecnicos As String = f_str_listaEnteros(f_str_tecnicosAsignados())
        If p_str_tecnicos <> "" Then
            p_dtt_tecnico = capadatos.samm_datos.seg_usuario.f_dttseg_usuarios("id in(" & p_str_tecnicos & ")", "", "usuario", samm_web.web.f_str_empresaActual)
            For Each rowTecnico As DataRow In p_dtt_tecnico.Rows
                t_arr_tecnico.Add(rowTecnico("usuario"))
            Next
        End If
        Return t_arr_tecnico
    End Function

    ''' <summary>
    ''' Keeps only the integer entries of a comma list; for example, '5, x,7' becomes '5,7'. A null
    ''' input or no valid entry gives an empty string.
    ''' </summary>
    Private Function f_str_listaEnteros(p_str_valores As String) As String
        Dim p_str_lista As String = ""
        For Each t_str_valor As String In If(p_str_valores, "").Split(","c)
            Dim t_int_valor As Integer
            If Integer.TryParse(t_str_valor.Trim, t_int_valor) Then
                p_str_lista &= "," & t_int_valor
            End If
        Next
        Return If(p_str_lista = "", "", p_str_lista.Substring(1))
    End Function

    ''' <summary>
    ''' Splits a comma list of OT ids into strings without checking them; a single id gives a
    ''' one-element list.
    ''' </summary>
    Private Function f_arr_ot(p_str_ots As String) As ArrayList
        Dim t_arr_ots As New ArrayList
        For Each reg In p_str_ots.Split(",")
            t_arr_ots.Add(reg)
        Next
        Return t_arr_ots
    End Function

End Class
End Namespace
