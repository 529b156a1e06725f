' Popup for creating or editing a group of technician schedule entries (ort_programacion rows),
' where a group is the root row plus every row whose id_programacion points to it.
' s_establecerParametro fills the form once, either from an existing group (numeric parameter) or
' from configuration defaults, an optional "ot" query string and an underscore-separated
' parameter; Page_Load triggers it only while the ViewState flag is unset. On accept, the existing
' group is deactivated and a new one is generated from the form by
' Programacion.f_dtt_generarGrupoProgramacion. Conflicts come back as rows in grd_cruces, and the
' popup closes only when lblMensaje is still empty.
Imports capadatos.samm_datos
Imports samm_logica
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports website.samm_web.web

Namespace samm_componentes
Partial Public Class controles_ort_pop_generaDisponibilidad
    Inherits Componente

    ''' <summary>
    ''' Kept in ViewState so it survives postbacks; Nothing means the form has not been filled yet,
    ''' which is how Page_Load decides whether to call s_establecerParametro.
    ''' </summary>
    Public Property m_str_iniciado As String
        Get
            Return ViewState("m_str_iniciado")
        End Get
        Set(value As String)
            ViewState("m_str_iniciado") = value
        End Set
    End Property

    ''' <summary>
    ''' A numeric parameter means edit the group with that id; anything else means create, with
    ''' defaults taken from configuration, the "ot" query string and, if present, the
    ''' underscore-separated parameter.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        m_str_iniciado = "inicio"
        Dim dbl_horasServicio As Double = 0
        a_obj_pop.a_str_parametro = p_str

        If IsNumeric(p_str) Then
            Dim obj_prog As New ort_programacion(CInt(p_str), f_int_usuarioActual)

            ' When the loaded row is a child (a_int_id_programacion > 0), the registro becomes its
            ' root so the whole group is edited and later removed; the root is then reloaded
            ' below.
            If obj_prog.a_int_id_programacion > 0 Then
                a_int_idRegistro = obj_prog.a_int_id_programacion
            Else
                a_int_idRegistro = CInt(p_str)
            End If

            If a_int_idRegistro <> CInt(p_str) Then
                obj_prog = New ort_programacion(a_int_idRegistro, f_int_usuarioActual)
            End If

            fecFechaIni.FechaSeleccionada = obj_prog.a_dat_desde_fh
            fecHoraIni.FechaSeleccionada = obj_prog.a_dat_desde_fh
            ' The end date is the latest desde_fh in the group, and the end hour is the start plus
            ' the duration in hours, e.g. 09:00 with 2.5 gives 11:30.
            fecFechaFin.FechaSeleccionada = f_dat_encontrarFechaFin(obj_prog)
            fecHoraFin.FechaSeleccionada = obj_prog.a_dat_desde_fh.AddHours(obj_prog.a_dbl_duracion)

            busTecnicos.a_str_filtros = " habilitado=1 and id_cargo in (select id from seg_cargo where estecnico=1)"
            ' Preselects the distinct técnicos of the group as a comma-separated id list.
            busTecnicos.ValorSeleccionado = f_str_tecnicosEnGrupo(obj_prog)
            txt_motivo.Text = obj_prog.a_str_programacion
            btiQuitar.Visible = True
            ' The third option (programming an OT) is only offered when creating from an "ot"
            ' query string, so it is disabled here; options 0 and 1 follow tipoProgramacion 1 and
            ' 2.
            rblTipo.Items(2).Enabled = False
            rblTipo.Items(2).Selected = False
            rblTipo.Items(0).Selected = obj_prog.a_int_id_tipoProgramacion = 1
            rblTipo.Items(1).Selected = obj_prog.a_int_id_tipoProgramacion = 2

            s_cargarActividades(obj_prog.a_int_id_documento_ot)

            ' Saving an existing group requires the "editar" permission for the current role.
            imbAceptar.Enabled = f_programacionEditable("editar")

        Else
            Dim horaInicio As DateTime
            Dim horaFin As DateTime
            btiQuitar.Visible = False
            txt_comentario.Text = ""
            txt_motivo.Text = ""
            ' One query fetches the three configuration keys for start hour, end hour and default
            ' service hours; each is then picked out with DataTable.Select.
            Dim dtt_boton As DataTable = gen_config.f_dttgen_configes("config='" + enu_config.disponibilidadHoraInicio.ToString() + "' or config='" + enu_config.disponibilidadHoraFin.ToString() + "' or config='" + enu_config.configuracionHorasPorDefecto.ToString() + "' ", "", "config,valor", f_str_empresaActual("gen_config"))

            If dtt_boton.Rows.Count > 0 Then
                If dtt_boton.Select("config='" + enu_config.disponibilidadHoraInicio.ToString() + "'").Length > 0 Then
                    horaInicio = dtt_boton.Select("config='" + enu_config.disponibilidadHoraInicio.ToString() + "'")(0)("valor")
                End If

                If dtt_boton.Select("config='" + enu_config.disponibilidadHoraFin.ToString() + "'").Length > 0 Then
                    horaFin = dtt_boton.Select("config='" + enu_config.disponibilidadHoraFin.ToString() + "'")(0)("valor")
                End If
                If dtt_boton.Select("config='" + enu_config.configuracionHorasPorDefecto.ToString() + "'").Length > 0 Then
                    ' The default service hours override the configured end hour, e.g. start 08:00
                    ' with 4 hours gives 12:00; if the start key is absent, horaInicio keeps the
                    ' DateTime default of midnight.
                    dbl_horasServicio = dtt_boton.Select("config='" + enu_config.configuracionHorasPorDefecto.ToString() + "'")(0)("valor")
                    horaFin = horaInicio.AddHours(dbl_horasServicio)
                End If
                fecHoraIni.FechaSeleccionada = horaInicio
                fecHoraFin.FechaSeleccionada = horaFin
            Else
                ' Without any of these configuration rows, the form defaults to now until two
                ' hours later.
                fecHoraIni.FechaSeleccionada = Now()
                fecHoraFin.FechaSeleccionada = Now().AddHours(2)
            End If

            busTecnicos.a_str_filtros = "habilitado=1 and id_cargo in (select id from seg_cargo where estecnico=1)"

            ' With an OT in the query string, the third option is selected and labelled with the
            ' OT prefix and number, the comment is prefilled with its service reason, and a client
            ' click handler toggles the tr_motivo row.
            If Request.QueryString("ot") <> "" Then
                rblTipo.Items(2).Enabled = True
                rblTipo.Items(2).Selected = True
                Dim obj_ot As New doc_documento_ot(CInt(Request.QueryString("ot")), f_int_usuarioActual)
                rblTipo.Items(2).Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "programarOT") + obj_ot.a_str_prefijo + " - " + obj_ot.a_int_documento_numero.ToString()
                txt_comentario.Text = obj_ot.a_str_motivoServicio
                rblTipo.Attributes("onclick") = "javascript:mostrarMotivoRBL('" + rblTipo.ClientID + "','" + tr_motivo.ClientID + "');"
                tr_motivo.Style("display") = "none"

                s_cargarActividades(obj_ot.a_int_id)

                ' Date range choice: a suggested date earlier than the limit gives
                ' suggested..limit, the placeholder date gives today..tomorrow, otherwise both
                ' ends take the suggested date.
                If obj_ot.a_dat_fechaSugerida_fh < obj_ot.a_dat_fechaLimite_fh AndAlso obj_ot.a_dat_fechaSugerida_fh.Date <> #1/1/1900# Then
                    fecFechaIni.FechaSeleccionada = obj_ot.a_dat_fechaSugerida_fh
                    fecFechaFin.FechaSeleccionada = obj_ot.a_dat_fechaLimite_fh
                ElseIf obj_ot.a_dat_fechaSugerida_fh.Date = #1/1/1900# Then
                    fecFechaIni.FechaSeleccionada = Now()
                    fecFechaFin.FechaSeleccionada = Now().AddDays(1)
                Else
                    fecFechaIni.FechaSeleccionada = obj_ot.a_dat_fechaSugerida_fh
                    fecFechaFin.FechaSeleccionada = obj_ot.a_dat_fechaSugerida_fh
                End If
            Else
                ' Without an OT the second option is preselected and the activity selector is
                ' hidden.
                fecFechaIni.FechaSeleccionada = Now()
                fecFechaFin.FechaSeleccionada = Now().AddDays(1)
                rblTipo.Items(2).Enabled = False
                rblTipo.Items(2).Text = ""
                rblTipo.Items(2).Selected = False
                rblTipo.Items(1).Selected = True
                ort_activida.Visible = False
            End If

            ' Two layouts are handled. When part 3 holds the date, part 0 is a day offset, parts 1
            ' and 2 are hour and minute, and part 4 the técnicos. Otherwise part 2 is the date,
            ' parts 0 and 1 give the hour, part 3 the técnicos, and part 0 is also used as the day
            ' offset.
            If p_str.Contains("_") And p_str.Contains("/") Then
                If p_str.Split("_")(3).Contains("/") Then
                    fecFechaIni.FechaSeleccionada = p_str.Split("_")(3)
                Else
                    fecFechaIni.FechaSeleccionada = p_str.Split("_")(2)
                End If
                fecFechaIni.FechaSeleccionada = fecFechaIni.FechaSeleccionada.AddDays(p_str.Split("_")(0))
                fecFechaFin.FechaSeleccionada = fecFechaIni.FechaSeleccionada

                ' Hour and minute both "0" clear the start hour; otherwise the end hour is the
                ' start plus the configured service hours, which stay 0 when that key was not
                ' found.
                If p_str.Split("_")(1) = "0" And p_str.Split("_")(2) = "0" Then
                    fecHoraIni.FechaSeleccionada = Nothing
                Else
                    If p_str.Split("_")(3).Contains("/") Then
                        fecHoraIni.FechaSeleccionada = p_str.Split("_")(1) & ":" & p_str.Split("_")(2)
                        fecHoraFin.FechaSeleccionada = fecHoraIni.FechaSeleccionada.AddHours(dbl_horasServicio)
                    Else
                        fecHoraIni.FechaSeleccionada = p_str.Split("_")(0) & ":" & p_str.Split("_")(1)
                        fecHoraFin.FechaSeleccionada = fecHoraIni.FechaSeleccionada.AddHours(dbl_horasServicio)
                    End If
                End If
                If p_str.Split("_")(3).Contains("/") Then
                    busTecnicos.ValorSeleccionado = p_str.Split("_")(4)
                Else
                    busTecnicos.ValorSeleccionado = p_str.Split("_")(3)
                End If
            End If

            ' Creating requires the "crear" permission.
            imbAceptar.Enabled = f_programacionEditable("crear")

        End If


        lbl_motivoReagendamiento.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "ort_motivocancelacion_motivocancelacion")

        ' Shared tail for both modes: rebinds the reschedule-reason selector and the weekday list
        ' (all days preselected), and restricts txtPeriodo keystrokes to numbers using the
        ' culture's decimal separator.
        s_enlazarMotivo()

        s_enlazarDias()

        txtPeriodo.Attributes("onkeypress") = "javascript: return pulsaNumero(event,this.id,false,true,'" + System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator + "')"

        ' The validator message shows its own allowed range, e.g. "(1-24)" for bounds 1 and 24.
        RangeValidator1.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "duracionNoValida") + " (" + RangeValidator1.MinimumValue + "-" + RangeValidator1.MaximumValue + ")"

        btiQuitar.Enabled = f_programacionEditable("eliminar")

    End Sub

    ''' <summary>
    ''' The reschedule reason applies only when the second type option is selected alone; every
    ''' other choice hides and unrequires the selector.
    ''' </summary>
    Public Sub s_enlazarMotivo()
        If rblTipo.Items(1).Selected And Not (rblTipo.Items(2).Selected Or rblTipo.Items(0).Selected) Then
            s_enlazarMotivoReagendamiento()
        Else
            busMotivoReagendamiento.a_bol_deshabilitar = True
            busMotivoReagendamiento.a_bln_obligatorio = False
            busMotivoReagendamiento.Visible = False
            tr_motivoReagenda.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Deactivates the root and all its children. One object is reused, and only its id and active
    ''' flag are changed per row before f_strActivar.
    ''' </summary>
    Public Sub s_quitarProgramacionesAsociadas()
        Dim dtt_prog As DataTable = ort_programacion.f_dttort_programaciones("id=" & a_int_idRegistro & " or id_programacion=" & a_int_idRegistro, "", "id", f_str_empresaActual("ort_programacion"))
        Dim obj_prog As New ort_programacion(f_int_usuarioActual)


        For Each rowProg As DataRow In dtt_prog.Rows
            obj_prog.a_int_id = rowProg("id")
            obj_prog.a_bol_active = False
            obj_prog.f_strActivar(Nothing)
        Next

    End Sub

    Public Sub s_crearNuevoGrupoProgramaciones()
        lblMensaje.Text = ""

        Dim duracion As Double = 0

        ' Requires start date <= end date; otherwise only the rangoInvalido message is shown and
        ' nothing is generated.
        If fecFechaIni.FechaSeleccionada.CompareTo(fecFechaFin.FechaSeleccionada) <= 0 Then
            ' An end hour earlier than the start is taken as crossing midnight, so a day is added:
            ' 22:00 to 02:00 gives 4 hours instead of -20.
            If fecHoraFin.FechaSeleccionada < fecHoraIni.FechaSeleccionada Then
                duracion = (fecHoraFin.FechaSeleccionada.AddDays(1) - fecHoraIni.FechaSeleccionada).TotalHours
            Else
                duracion = (fecHoraFin.FechaSeleccionada - fecHoraIni.FechaSeleccionada).TotalHours
            End If

            ' A negative selector value (nothing chosen) is passed as 0.
            Dim max_participantes As Integer = IIf(busMotivoReagendamiento.ValorSeleccionado < 0, 0, busMotivoReagendamiento.ValorSeleccionado)
            ' Activities are passed only when the activity selector is visible and the OT type
            ' (value 3) is chosen; otherwise an empty string is sent.
            grd_cruces.DataSource = Programacion.f_dtt_generarGrupoProgramacion(fecFechaIni.FechaSeleccionada, fecFechaFin.FechaSeleccionada, fecHoraIni.FechaSeleccionada, fecHoraFin.FechaSeleccionada, txtPeriodo.Text, busTecnicos.ValorSeleccionado, f_intV_diasSeleccionados, rblTipo.SelectedValue, txt_comentario.Text, txt_motivo.Text, Request.QueryString("ot"), System.Web.HttpContext.Current.Server.MapPath("../../archivos/temp/"), f_int_usuarioActual, f_str_licencia(True), f_str_empresaActual("ort_programacion"), IIf(ort_activida.Visible And rblTipo.SelectedValue = 3, ort_activida.valorSeleccionado, ""), max_participantes, duracion)
            grd_cruces.Columns(0).HeaderText = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "tecnico")
            grd_cruces.DataBind()
            ' Any returned row is a scheduling conflict; setting lblMensaje here keeps the popup
            ' open, because imbAceptar_Click closes only on an empty message.
            If CType(grd_cruces.DataSource, DataTable).Rows.Count > 0 Then
                lblMensaje.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "tiemposCruzados")
            End If
        Else
            lblMensaje.Text = Resources.res_mensajes.rangoInvalido
        End If

    End Sub

    ''' <summary>
    ''' Allowed reasons are those linked to the Reagendado type. The field is shown if any exist or
    ''' if configuration makes the reason mandatory; with none linked, the filter "1=0" matches
    ''' nothing.
    ''' </summary>
    Public Sub s_enlazarMotivoReagendamiento()
        Dim dtt_motivos As DataTable = ort_tipoProgramacion_motivoCancelacion.f_dtt_obtenerXTipoProgramacion(enu_tipoProgramacion.Reagendado, f_str_empresaActual())
        Dim mostrarMotivoReagendamiento As Boolean = f_bol_motivoCancelacionObligatorio(enu_tipoProgramacion.Reagendado, f_str_empresaActual("gen_config"))

        If dtt_motivos.Rows.Count > 0 OrElse mostrarMotivoReagendamiento Then
            busMotivoReagendamiento.a_str_filtros = If(dtt_motivos.Rows.Count > 0, " id in (" + Miscelanea.f_str_campoToComas(dtt_motivos, "id_motivoCancelacion", ",") + ")", "1=0")
            busMotivoReagendamiento.a_bol_deshabilitar = False
            busMotivoReagendamiento.a_str_grupoValidacion = "form"
            busMotivoReagendamiento.a_bln_obligatorio = mostrarMotivoReagendamiento
            busMotivoReagendamiento.Visible = True
            tr_motivoReagenda.Visible = True
            ' The label style marks the field as required only when it is mandatory.
            lbl_motivoReagendamiento.CssClass = IIf(busMotivoReagendamiento.a_bln_obligatorio, "lblobligatorio", "lbl")
            busMotivoReagendamiento.s_enlazar()
        Else
            busMotivoReagendamiento.a_bol_deshabilitar = True
            busMotivoReagendamiento.a_bln_obligatorio = False
            busMotivoReagendamiento.Visible = False
            tr_motivoReagenda.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Selected weekday values are cast to DayOfWeek and passed to the group generator to limit
    ''' which days receive entries.
    ''' </summary>
    Private Function f_intV_diasSeleccionados() As Array
        Dim alsSeleccionados As New ArrayList
        For Each item As ListItem In cblDiasSemana.Items
            If item.Selected Then
                alsSeleccionados.Add(CType(item.Value, DayOfWeek))
            End If
        Next
        Return alsSeleccionados.ToArray
    End Function

    ''' <summary>
    ''' Every bind reselects all seven days, so earlier choices are lost when this runs again.
    ''' </summary>
    Public Sub s_enlazarDias()
        With cblDiasSemana
            .DataSource = Miscelanea.f_dtt_diasSemana(0)
            .DataValueField = "dia"
            .DataTextField = "textoDia"
            .DataBind()
            For Each elm As ListItem In .Items
                elm.Selected = True
            Next
        End With
    End Sub

    ''' <summary>
    ''' Only an existing group can be removed. After deactivation, the popup is closed through the
    ''' base accept event, which carries the registro id.
    ''' </summary>
    Protected Sub btiQuitar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles btiQuitar.Click

        If a_int_idRegistro > 0 Then
            s_quitarProgramacionesAsociadas()
            m_bln_cerrarAlAceptar = True
            MyBase.OnAceptar(Me, New System.Web.UI.WebControls.CommandEventArgs("disponobilidades", a_int_idRegistro))
        End If
    End Sub

    ''' <summary>
    ''' Checks run in order: a mandatory reason left at -1, identical start and end hour texts, then
    ''' an empty técnico selection; the first failure sets the message and stops.
    ''' </summary>
    Protected Sub imbAceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbAceptar.Click
        If busMotivoReagendamiento.a_bln_obligatorio AndAlso busMotivoReagendamiento.ValorSeleccionado = -1 Then
            lblMensaje.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "motivoReprogramacionNoValido")
        ElseIf fecHoraFin.Texto = fecHoraIni.Texto Then
            lblMensaje.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "slider_horanovalida")
        Else
            If busTecnicos.ValorSeleccionado <> "" Then
                ' The old group is deactivated before the new one is generated, and only when
                ' editing with a valid date range.
                If a_int_idRegistro > 0 AndAlso fecFechaIni.FechaSeleccionada.CompareTo(fecFechaFin.FechaSeleccionada) <= 0 Then
                    s_quitarProgramacionesAsociadas()
                End If
                s_crearNuevoGrupoProgramaciones()
                If lblMensaje.Text = "" Then
                    m_bln_cerrarAlAceptar = True
                    MyBase.OnAceptar(Me, New System.Web.UI.WebControls.CommandEventArgs("disponobilidades", a_int_idRegistro))
                End If

            Else
                lblMensaje.Text = Resources.res_etiquetas_ort.seleccioneTecnico
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds an HTML conflict description for one entry: technician, time range, parent reason if
    ''' it is a child, work text, and OT number when linked.
    ''' </summary>
    Private Function f_str_MensajeCruceProgramacion(ByVal p_int_idProg As Integer) As String
        Dim str_msj As String = ""
        Dim obj_prog As New ort_programacion(p_int_idProg, 0)
        Dim obj_usuario As New seg_usuario(obj_prog.a_int_id_usuario, 0)
        Dim obj_reporte As New ort_reporteTecnico(obj_prog.a_int_id_reporteTecnico, 0)
        Dim obj_ot As New doc_documento(obj_prog.a_int_id_documento_ot, 0)

        str_msj = str_msj + Resources.res_mensajes.cruzaHorarioTecnico + "<br/>"
        str_msj = str_msj + Resources.res_metadata.seg_usuario_nombre + ": " + obj_usuario.a_str_nombre + "<br/>"
        str_msj = str_msj + Resources.res_metadata.ort_programacion_desde_fh + ": " + CStr(obj_prog.a_dat_desde_fh) + " - " + CStr(obj_prog.a_dat_desde_fh.AddHours(obj_prog.a_dbl_duracion)) + "<br/>"
        If obj_prog.a_int_id_programacion > 0 Then
            Dim obj_progReferida As New ort_programacion(obj_prog.a_int_id_programacion, 0)
            str_msj = str_msj + f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "motivoDisponibilidad") + obj_progReferida.a_str_programacion + "<br/>"
        End If
        ' On-site work takes its text from the technical report; other types use the entry's own
        ' text.
        If obj_prog.a_int_id_tipoProgramacion = enu_tipoProgramacion.trabajoEnSitio Then
            str_msj = str_msj + Resources.res_metadata.ort_reportetecnico_trabajos + ": " + obj_reporte.a_str_trabajos + "<br/>"
        Else
            str_msj = str_msj + Resources.res_metadata.ort_reportetecnico_trabajos + ": " + obj_prog.a_str_programacion + "<br/>"
        End If
        If obj_prog.a_int_id_documento_ot > 0 Then
            str_msj = str_msj + Resources.res_metadata.doc_documento_documento + ": " + obj_ot.a_str_prefijo + " - " + obj_ot.a_int_documento_numero.ToString + "<br/>"
        End If
        Return str_msj
    End Function

    ''' <summary>
    ''' Latest desde_fh among the root and its children; now when the group has no rows.
    ''' </summary>
    Private Function f_dat_encontrarFechaFin(ByRef p_obj As ort_programacion) As DateTime
        Dim dtt_fechaFin As DataTable = ort_programacion.f_dttort_programaciones("id=" & p_obj.a_int_id & " or id_programacion=" & p_obj.a_int_id, "desde_fh desc", "top 1 desde_fh", f_str_empresaActual("ort_programacion"))
        If dtt_fechaFin.Rows.Count > 0 Then
            Return dtt_fechaFin.Rows(0)("desde_fh")
        End If
        Return Now()
    End Function

    ''' <summary>
    ''' Comma-joined distinct id_usuario values of the group, the format the técnico selector
    ''' accepts.
    ''' </summary>
    Private Function f_str_tecnicosEnGrupo(ByRef p_obj As ort_programacion) As String
        Return Miscelanea.f_str_campoToComas(ort_programacion.f_dttort_programaciones("id=" & p_obj.a_int_id & " or id_programacion=" & p_obj.a_int_id, "id_usuario", "distinct id_usuario", f_str_empresaActual("ort_programacion")), "id_usuario", ",")
    End Function

    ''' <summary>
    ''' The first load fills the form. Later postbacks only rebind the weekday list if its items
    ''' were lost, so user edits are not overwritten.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If m_str_iniciado Is Nothing Then
            s_establecerParametro(a_obj_pop.a_str_parametro)
        ElseIf cblDiasSemana.Items.Count = 0 Then
            s_enlazarDias()
        End If
    End Sub
    Protected Sub ort_activida_Seleccionar(sender As Object, e As EventArgs) Handles ort_activida.Seleccionar
        Dim dbl_tiempoTotal As Double
        For Each item As String In ort_activida.valorSeleccionado.Split("|")
            dbl_tiempoTotal = dbl_tiempoTotal + item.Split("@")(1)
        Next
        If dbl_tiempoTotal = 0 Then
            Dim dtt_sugerida As DataTable = gen_config.f_dttgen_configes("config='duracionSugeridaProgramacion'", "", "valor", f_str_empresaActual())
            If dtt_sugerida.Rows.Count > 0 Then
                dbl_tiempoTotal = dtt_sugerida.Rows(0)("valor")
            End If
            dtt_sugerida = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Activities are shown only when the OT's document subtype allows programming planned ones; in
    ''' that case the whole control is also made visible.
    ''' </summary>
    Private Sub s_cargarActividades(ByVal p_int_ot As Integer)

        Dim obj_subtipoDoc As New doc_subtipoDocumento(New doc_documento(p_int_ot, -1).a_int_id_subtipoDocumento, -1)

        Dim habilitadas As Boolean = obj_subtipoDoc.a_bol_programarPlaneadas

        If habilitadas Then Me.Visible = True
        ort_activida.Visible = habilitadas
        ort_activida.a_int_idOt = p_int_ot
        ort_activida.s_enlazar(p_int_ot)

    End Sub

    ''' <summary>
    ''' Checks the named command on ort_programacion against the permissions of the current role.
    ''' </summary>
    Private Function f_programacionEditable(ByVal p_str_comando As String) As Boolean
        Dim obj_seguridad As Seguridad = New Seguridad()
        obj_seguridad.s_setPermisos(CInt(f_str_rolActual()))
        Return obj_seguridad.f_bln_tienePermiso("ort_programacion", p_str_comando)
    End Function

    ''' <summary>
    ''' Changing the type re-evaluates whether the reschedule reason is shown and clears any
    ''' previous message.
    ''' </summary>
    Private Sub rblTipo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rblTipo.SelectedIndexChanged
        s_enlazarMotivo()
        lblMensaje.Text = String.Empty
    End Sub

End Class
End Namespace
