' Records, edits and deletes dis_evento rows for the equipment chosen in bus_equipo, one operating
' day at a time. Day boundaries are shifted by the gen_config value dis_horaCambioDia. Picking an
' equipment or a date runs s_enlazarFecha, which resets the selection, binds the day's event grid
' and marks the calendar with open events. Clicking a grid row runs s_enlazar, which loads that
' event into the form. The save button runs s_guardarFormulario and then s_actualizarCatalogo, in
' that order. All of these share a_int_idRegistroSeleccionado, kept in ViewState, where 0 means a
' new event is being entered. A separate panel closes events that are still open.
Imports capadatos.samm_datos.dis_evento
Imports samm_controles
Imports samm_logica
Imports website.samm_controles.controles_general_fechaAvanzada
Imports System.Globalization
Imports website.core.web
Imports System.Data
Imports website.samm_logica
Imports Idae = capadatos.samm_datos.Idae
Imports capadatos.samm_datos
Imports System.Web.UI
Imports System.Web.UI.WebControls
Namespace samm_web
Partial Class forms_dis_evento
    Inherits FormularioASPX

    ''' <summary>
    ''' Id of the event loaded in the form, kept in ViewState so it survives postbacks. Before
    ''' anything is stored the entry is Nothing, which VB converts to 0 for Integer. 0 is the "new
    ''' event" state tested by Page_Load, imbGuardar_Click, grd_catalogo_RowDataBound and
    ''' s_enlazarGrillaCatalogo. s_enlazarFecha and bti_nuevo_Click reset it to 0, while s_enlazar
    ''' and a successful save set it to a real id.
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            Return Me.ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal value As Integer)
            Me.ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property

    ''' <summary>
    ''' Hands the page's pop control to the inherited popup member during Init, so it is already
    ''' assigned before any Load handler runs.
    ''' </summary>
    Protected Sub Page_Init1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        Me.popup = pop
    End Sub

    ''' <summary>
    ''' On the first request this registers the client scripts, sets up labels and options, and
    ''' binds the date from the "fec" query value or the current time. On every request it then
    ''' re-applies the settings that depend on state: the start-hour client hook, the save and new
    ''' buttons, the focus script and the required flags.
    ''' </summary>
    Protected Sub Page_Load1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            ' The application version is appended as a query string, so browsers fetch the script
            ' again whenever that version string changes.
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "evento", "../../js/Disponible/evento.js?" & Aplicacion.f_str_version())
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "shortcut", "../../js/Interfaz/shortcut.js?" & Aplicacion.f_str_version())
            s_inicializarControles()

            ' "fec" goes through CDate, which parses with the current culture. Text that cannot be
            ' read as a date throws here.
            If Request.QueryString("fec") <> "" Then
                s_enlazarFecha(CDate(Request.QueryString("fec")))
            Else
                s_enlazarFecha(Now)
            End If

        End If
        ' When creating (id 0), a change of start hour calls the client function asignarHora,
        ' which is given the state-date, day and start-hour fields. The state-date picker is
        ' disabled because it is filled from there. When editing, the hook is removed and the
        ' state date can be typed.
        If Me.a_int_idRegistroSeleccionado = 0 Then
            Me.fec_fechaHoraInicio_ff.onTxtHoraChange = "asignarHora('" & Me.fec_estadoEvento.ClientIDFecha & "','" & Me.fec_estadoEvento.ClientIDHora & "','" &
                 Me.fec_fecha.ClientIDFecha & "','" & Me.fec_fechaHoraInicio_ff.ClientIDHora & "');"
            Me.fec_estadoEvento.a_bol_deshabilitar = True
        Else
            Me.fec_fechaHoraInicio_ff.onTxtHoraChange = ""
            Me.fec_estadoEvento.a_bol_deshabilitar = False
        End If
        ' A ValorSeleccionado above 0 means an equipment is chosen. With no equipment, both saving
        ' and starting a new event are disabled.
        CType(Me.imbGuardar, System.Web.UI.WebControls.ImageButton).Enabled = bus_equipo.ValorSeleccionado > 0
        Me.bti_nuevo.Enabled = bus_equipo.ValorSeleccionado > 0
        ' Registered on every postback so focus returns to the equipment search box, located
        ' through the txt_busqueda child of bus_equipo.
        ScriptManager.RegisterStartupScript(Page, GetType(Page), "", "javascript:buscarFoco(document.forms['aspnetForm'], '" & Me.bus_equipo.FindControl("txt_busqueda").ClientID & "');", True)

        ' Required flags live on child controls, so they are reset from chb_guardarEvento on each
        ' load. Otherwise a postback that does not come from the checkbox would keep stale flags.
        Me.s_habilitarValidadores(Me.chb_guardarEvento.Checked)
    End Sub

    ''' <summary>
    ''' Paging the calendar refreshes the tooltips and the red-marked days. Both use a four-month
    ''' window that starts at the newly shown month.
    ''' </summary>
    Protected Sub cal_calendario_cambiarMesVisible(ByVal sender As Object, ByVal e As System.EventArgs) Handles cal_calendario.cambiarMesVisible
        s_establecerToolTipEnCalendario()
        Me.cal_calendario.a_dtt_fechas = f_dtt_estiloGrilla(Produccion.f_dtt_eventosAbiertosEquipo(bus_equipo.ValorSeleccionado, cal_calendario.a_dat_fechaMostrada, cal_calendario.a_dat_fechaMostrada.AddMonths(4), f_str_empresaActual()))
    End Sub

    ''' <summary>
    ''' A calendar click rebinds the whole form for that day. This also drops any event being
    ''' edited, because s_enlazarFecha resets the selected id.
    ''' </summary>
    Protected Sub cal_calendario_seleccionarFecha(ByVal sender As Object, ByVal e As System.EventArgs) Handles cal_calendario.seleccionarFecha
        s_enlazarFecha(cal_calendario.a_dat_fechaSeleccionada)
        s_establecerToolTipEnCalendario()
    End Sub

    ''' <summary>
    ''' Saving flow. The turnos popup is saved first. Only if that succeeds and chb_guardarEvento is
    ''' checked is the event itself saved. An empty lbl_mensajeHorometro afterwards is the success
    ''' signal, and only then are the activity rows written and the grids rebound.
    ''' </summary>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        Dim bol_creacion As Boolean
        ' Captured before saving because s_guardarFormulario overwrites
        ' a_int_idRegistroSeleccionado with the new event's id. After that call, the creation case
        ' could no longer be told apart.
        bol_creacion = Me.a_int_idRegistroSeleccionado = 0
        ' pop_turnos1 is saved even when the event checkbox is unchecked. A non-empty result stops
        ' the whole handler before the event is touched.
        If pop_turnos1.f_str_guardar() = "" Then
            If Me.chb_guardarEvento.Checked Then
                Me.s_guardarFormulario()
                ' s_guardarFormulario writes every failure, from open events and duplicate code to
                ' horometro and save errors, into this label. Empty therefore means every stage
                ' passed.
                If Me.lbl_mensajeHorometro.Text = "" Then
                    ' Must run after the save: new activity rows are inserted with
                    ' a_int_idRegistroSeleccionado, which only holds the event id once the save
                    ' has stored it.
                    s_actualizarCatalogo()
                    s_enlazarGrilla(fec_fecha.FechaSeleccionada)


                    Me.s_enlazarGrillaEventosAbiertos()
                    Me.s_limpiarControles()
                    Me.s_enlazarSegunMotivo()
                    ' After a creation the form is put back in "new" mode (id 0, grid unselected).
                    ' After an edit the id stays on the edited event even though the inputs were
                    ' cleared.
                    If bol_creacion Then
                        Me.bti_nuevo_Click(Nothing, Nothing)
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Reacts to an equipment pick. The print button is enabled and wired to that equipment's print
    ''' popup, the calendar tooltips and open-events panel are refreshed, and the day and
    ''' motive-dependent fields are rebound. Finally the required flags are relaxed or restored
    ''' depending on whether the equipment has a current rental.
    ''' </summary>
    Protected Sub bus_equipo_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_equipo.seleccionar
        Dim int_idEquipo As Integer
        int_idEquipo = bus_equipo.ValorSeleccionado
        CType(Me.imbGuardar, System.Web.UI.WebControls.ImageButton).Enabled = int_idEquipo > 0
        Me.pop_turnos1.s_limpiarControles()
        Me.bti_nuevo.Enabled = int_idEquipo > 0
        CType(Me.bti_imprimir, System.Web.UI.WebControls.ImageButton).Enabled = int_idEquipo > 0
        If int_idEquipo > 0 Then
            ' Opens the equipment print window on the client. The trailing "return false" stops
            ' the image button from posting back.
            CType(Me.bti_imprimir, System.Web.UI.WebControls.ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('equ_equipo','imp',null,null,'&id=" & int_idEquipo & "');return false;"
            s_establecerToolTipEnCalendario()
            s_enlazarGrillaEventosAbiertos()
        Else
            CType(Me.bti_imprimir, System.Web.UI.WebControls.ImageButton).OnClientClick = "return false;"
            ' Without an equipment the turnos popup is hidden here. s_enlazarFecha only sets its
            ' visibility when an equipment is chosen.
            pop_turnos1.Visible = False
        End If
        ' Rebinding the current date also clears the form and resets a_int_idRegistroSeleccionado
        ' to 0, so changing equipment always leaves any event being edited.
        s_enlazarFecha(fec_fecha.FechaSeleccionada)
        s_enlazarSegunMotivo()
        Dim bol_alquiler As Boolean
        ' A non-zero rental id from f_int_obtenerAlquilerActualEquipo means the equipment has an
        ' active rental. s_inicializarControlesEventoparaAlquiler then makes motive, event state
        ' and sistema optional.
        bol_alquiler = New Global.samm_logica.doc_Alquiler().f_int_obtenerAlquilerActualEquipo(Me.bus_equipo.ValorSeleccionado) <> 0
        Me.s_inicializarControlesEventoparaAlquiler(bol_alquiler)
    End Sub

    ''' <summary>
    ''' Jumps to the date typed in fec_fecha, refreshing the day grid, calendar tooltips and the
    ''' open-events list.
    ''' </summary>
    Protected Sub bti_fecha_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_fecha.Click
        s_enlazarFecha(fec_fecha.FechaSeleccionada)
        s_establecerToolTipEnCalendario()
        s_enlazarGrillaEventosAbiertos()

    End Sub

    ''' <summary>
    ''' Leaves edit mode. The id is set to 0 and the grid selection removed before the controls are
    ''' cleared, and the activity grid is rebound from the equipment's obra activities. The button
    ''' hides itself, since it is shown only while an event is being edited.
    ''' </summary>
    Protected Sub bti_nuevo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bti_nuevo.Click
        Me.a_int_idRegistroSeleccionado = 0
        Me.grd_evento.SelectedIndex = -1
        s_limpiarControles()
        s_enlazarGrillaCatalogo(0)
        Pabnel1.GroupingText = f_str_textoDesdeArchivoRecurso("res_etiquetas_dis", "nuevoEvento")
        bti_nuevo.Visible = False
    End Sub


    ''' <summary>
    ''' Configures each activity row's quantity input. It adds a numeric keypress filter and, when
    ''' the matching dis_obra_catalogo record has a non-zero minimum or maximum, a Double range
    ''' validator. When editing, the obra catalog record is found indirectly through the equipment's
    ''' active obras and the row's catalog id. For a new event, lbl_idObra already holds that
    ''' record's id. Rows whose lbl_idObra is empty skip this setup.
    ''' </summary>
    Protected Sub grd_catalogo_RowDataBound(sender As Object, e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grd_catalogo.RowDataBound
        Dim txt_cantidad As TextBox
        If e.Row.RowType = DataControlRowType.DataRow Then
            Dim lbl_idObra As Label
            lbl_idObra = CType(e.Row.FindControl("lbl_idObra"), Label)

            If lbl_idObra.Text <> String.Empty Then
                ' In edit mode the grid shows dis_evento_catalogo rows, whose idObra column is the
                ' event-catalog id. The obra catalog record therefore has to be looked up instead
                ' of read from the label.
                If Me.a_int_idRegistroSeleccionado <> 0 Then
                    Dim lbl_idCatalogo As Label
                    lbl_idCatalogo = CType(e.Row.FindControl("lbl_idcatalogo"), Label)


                    Dim dtt As DataTable
                    Dim int_idcatalogo As Integer
                    Dim int_idObra As Integer
                    'Buscamos si la actividad pertenece al evento
                    dtt = dis_evento_catalogo.f_dttdis_evento_catalogos("active=1 and id_evento=" & Me.a_int_idRegistroSeleccionado & "  and id_catalogo=" & lbl_idCatalogo.Text, "cat_catalogo_id_subtipoCatalogo", "id,id as idObra,cantidad,cat_catalogo_catalogo as catalogo,cat_catalogo_id_subtipoCatalogo as subtipo,valorUnitario,total,equipoauxiliar,id_catalogo", f_str_empresaActual("dis_evento"))
                    ' When the event has no row for this catalog, or the equipment's obras do not
                    ' offer it, the quantity box gets neither the keypress filter nor range
                    ' settings.
                    If Not dtt Is Nothing AndAlso dtt.Rows.Count() <> 0 Then
                        int_idcatalogo = dtt.Rows(0)("id_catalogo")
                        Dim dttObra As DataTable
                        'buscamos el id Obra del equipo
                        dttObra = dis_obra_catalogo.f_dttdis_obra_catalogos("active=1 and id_obra in (select id_obra from dis_obra_equipo where active=1 and id_equipo=" & Me.bus_equipo.ValorSeleccionado & ") and id_catalogo=" & int_idcatalogo.ToString(), "cat_catalogo_id_subtipoCatalogo", "0 as id,id as idObra,'' as cantidad,'' as valorUnitario,'' as total,0 as equipoauxiliar,cat_catalogo_catalogo as catalogo,cat_catalogo_id_subtipoCatalogo as subtipo,id_catalogo", f_str_empresaActual("dis_obra"))

                        If Not dttObra Is Nothing AndAlso dttObra.Rows.Count() <> 0 Then
                            int_idObra = dttObra.Rows(0)("idObra")
                            Dim obj_obra_catalogo = New capadatos.samm_datos.dis_obra_catalogo(int_idObra, f_int_usuarioActual())
                            txt_cantidad = CType(e.Row.FindControl("txt_cantidad"), System.Web.UI.WebControls.TextBox)
                            ' The culture's currency decimal separator is passed to the client
                            ' function pulsaNumero, so the typed separator matches what the server
                            ' will parse.
                            txt_cantidad.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,true,false,'" & CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator() & "');"
                            ' Min and max both 0 means no range is configured, and the validator
                            ' is switched off. For example min 0 and max 50 give a Double
                            ' validator accepting 0 to 50. The Double values are converted to
                            ' strings with the current culture.
                            If (obj_obra_catalogo.a_dbl_valorMinimo <> 0 Or obj_obra_catalogo.a_dbl_valorMaximo <> 0) Then
                                Dim rnv_cantidad As System.Web.UI.WebControls.RangeValidator
                                rnv_cantidad = CType(e.Row.FindControl("rnv_cantidad"), System.Web.UI.WebControls.RangeValidator)
                                rnv_cantidad.MinimumValue() = obj_obra_catalogo.a_dbl_valorMinimo
                                rnv_cantidad.MaximumValue = obj_obra_catalogo.a_dbl_valorMaximo
                                rnv_cantidad.Type = ValidationDataType.Double
                            Else
                                CType(e.Row.FindControl("rnv_cantidad"), System.Web.UI.WebControls.RangeValidator).Enabled = False
                            End If
                        End If
                    End If
                Else
                    ' For a new event the grid comes from dis_obra_catalogo, so lbl_idObra holds
                    ' the obra catalog id directly.
                    Dim obj_obra_catalogo = New capadatos.samm_datos.dis_obra_catalogo(CInt(lbl_idObra.Text), f_int_usuarioActual())
                    txt_cantidad = CType(e.Row.FindControl("txt_cantidad"), System.Web.UI.WebControls.TextBox)
                    txt_cantidad.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,true,false,'" & CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator() & "');"
                    If (obj_obra_catalogo.a_dbl_valorMinimo <> 0 Or obj_obra_catalogo.a_dbl_valorMaximo <> 0) Then
                        Dim rnv_cantidad As System.Web.UI.WebControls.RangeValidator
                        rnv_cantidad = CType(e.Row.FindControl("rnv_cantidad"), System.Web.UI.WebControls.RangeValidator)
                        rnv_cantidad.MinimumValue() = obj_obra_catalogo.a_dbl_valorMinimo
                        rnv_cantidad.MaximumValue = obj_obra_catalogo.a_dbl_valorMaximo
                        rnv_cantidad.Type = ValidationDataType.Double
                    Else
                        CType(e.Row.FindControl("rnv_cantidad"), System.Web.UI.WebControls.RangeValidator).Enabled = False
                    End If
                End If
            End If
            ' The txt_cantidad variable is reused here for the unit-value box. The filtered-text
            ' extender accepts the decimal separator as a valid character. Only when that
            ' separator is a comma is the keypress handler added, with different flags from the
            ' quantity box.
            txt_cantidad = CType(e.Row.FindControl("txt_valorUnitario"), System.Web.UI.WebControls.TextBox)
            Dim feb_valorUnitario As AjaxControlToolkit.FilteredTextBoxExtender
            feb_valorUnitario = CType(e.Row.FindControl("ftb_valorUnitario"), AjaxControlToolkit.FilteredTextBoxExtender)
            feb_valorUnitario.ValidChars = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator()
            If feb_valorUnitario.ValidChars = "," Then
                txt_cantidad.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,true,'" & CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator() & "');"
            End If

        End If
        If e.Row.RowType = DataControlRowType.Header Then
            ' Cell 6 is the observations column. s_inicializarControles hides grid columns by the
            ' same fixed indexes (4, 5, 6), so reordering the grid columns affects both places.
            e.Row.Cells(6).Text = f_str_textoDesdeArchivoRecurso("res_campoGrilla", "dis_evento_catalogo_observaciones")
        End If

    End Sub

    ''' <summary>
    ''' Central reset for a day. It clears the selection, moves the date picker and calendar, and,
    ''' when an equipment is chosen, shows the form panel. It also fills the neighbouring horometro
    ''' readings and current equipment state, binds the day grid, clears the inputs and prepares the
    ''' turnos popup and horometro input for that equipment. Without an equipment it hides the panel
    ''' and blanks the readings.
    ''' </summary>
    Private Sub s_enlazarFecha(ByVal p_dat_fecha As Date)
        Me.a_int_idRegistroSeleccionado = 0
        Me.grd_evento.SelectedIndex = -1
        Me.grd_catalogo.SelectedIndex = -1
        fec_fecha.FechaSeleccionada = p_dat_fecha
        Me.cal_calendario.a_dat_fechaSeleccionada = p_dat_fecha

        If Me.bus_equipo.ValorSeleccionado > 0 Then
            Me.Pabnel1.Visible = True
            ' Open events from the shown month up to four months later are passed through
            ' f_dtt_estiloGrilla, which marks each one's day in red on the calendar.
            Me.cal_calendario.a_dtt_fechas = f_dtt_estiloGrilla(Produccion.f_dtt_eventosAbiertosEquipo(bus_equipo.ValorSeleccionado, cal_calendario.a_dat_fechaMostrada, cal_calendario.a_dat_fechaMostrada.AddMonths(4), f_str_empresaActual()))
            Me.lbl_horometroAnterior.Text = f_str_horometroXfechaAnterior(p_dat_fecha, bus_equipo.ValorSeleccionado)
            ' The previous reading is searched up to the selected date and the next one from the
            ' following day. Readings within the selected day are gathered separately by
            ' s_establecerHorometrosSugeridos.
            Me.lbl_horometroSiguiente.Text = f_str_horometroXfechaSiguiente(p_dat_fecha.AddDays(1), bus_equipo.ValorSeleccionado)
            Dim obj_equipo As New equ_equipo(Me.bus_equipo.ValorSeleccionado, -1)
            Dim obj_estadoEquipo As New equ_estadoEquipo(obj_equipo.a_int_id_estadoEquipo, -1)
            lbl_estadoActual.Text = obj_estadoEquipo.a_str_estadoEquipo

            s_enlazarGrilla(p_dat_fecha)
            s_limpiarControles()
            Pabnel1.GroupingText = f_str_textoDesdeArchivoRecurso("res_etiquetas_dis", "nuevoEvento")
            bti_nuevo.Visible = False
            ' The new event's equipment state defaults to the equipment's current state.
            bus_estadoEquipo.ValorSeleccionado = obj_estadoEquipo.a_int_id
            s_establecerHorometrosSugeridos(fec_fecha.FechaSeleccionada, obj_equipo.a_int_id)
            ' The turnos popup, the horometro box and its required validator appear only for
            ' equipment whose catalog entry handles horometro, according to
            ' Equipo.f_bol_manejaHorometro.
            Me.pop_turnos1.Visible = Equipo.f_bol_manejaHorometro(obj_equipo.a_int_id_catalogo_equipo)
            pop_turnos1.s_limpiarControles()
            pop_turnos1.s_establecerFecha(fec_fecha.FechaSeleccionada)
            pop_turnos1.s_establecerParametro(bus_equipo.ValorSeleccionado)

            If Equipo.f_bol_manejaHorometro(New equ_equipo(bus_equipo.ValorSeleccionado, f_int_usuarioActual()).a_int_id_catalogo_equipo) Then
                Me.lbl_horometro.Visible = True
                Me.txt_horometro.Visible = True
                ' Even for horometro equipment the reading is required only while
                ' chb_guardarEvento is checked.
                rfv_horometro.Enabled = Me.chb_guardarEvento.Checked
            Else
                Me.lbl_horometro.Visible = False
                Me.txt_horometro.Visible = False
                rfv_horometro.Enabled = False
            End If
        Else
            Me.Pabnel1.Visible = False
            Me.lbl_horometroAnterior.Text = ""
            Me.lbl_horometroSiguiente.Text = ""
        End If

        ' The "view equipment" link is built whenever ValorSeleccionado is not -1.
        If bus_equipo.ValorSeleccionado <> -1 Then
            hyp_verEquipo.NavigateUrl = f_str_sitioWeb() & "/forms/equ/equ_equipo.aspx?id=" & bus_equipo.ValorSeleccionado
        End If
    End Sub

    ''' <summary>
    ''' Binds the events of one operating day, which runs from the date plus the dis_horaCambioDia
    ''' time to the next day plus that time. For example, a value of "06:30" on day D selects starts
    ''' from D 06:30 up to, but excluding, D+1 06:30. Without a config row, "00:00" gives the plain
    ''' calendar day. The config value must contain a colon with integer hour and minute parts, or
    ''' the Split and CInt calls fail.
    ''' </summary>
    Private Sub s_enlazarGrilla(ByVal p_dat_fecha As Date)
        Dim dtt_config As DataTable
        Dim str_hora As String = "00:00"
        ' The failure-print button is disabled on every rebind. Only selecting a grid row enables
        ' it again.
        CType(Me.bti_impresionFalla, System.Web.UI.WebControls.ImageButton).Enabled = False
        If bus_equipo.ValorSeleccionado > 0 Then
            dtt_config = gen_config.f_dttgen_configes("config='" & enu_config.dis_horaCambioDia.ToString & "'", "", "valor", f_str_empresaActual("gen_config"))
            If dtt_config.Rows.Count > 0 Then
                str_hora = dtt_config.Rows(0)("valor")
            End If

            Dim dtt_eventos As DataTable
            ' duration_hh is aliased as fechaHoraFin_hh because it stores the end date and time
            ' rather than a length. The horometro comes from the first equ_trazabilidad row linked
            ' to each event.
            dtt_eventos = f_dttdis_eventos("id_equipo=" & bus_equipo.ValorSeleccionado & " and fechaHoraInicio_ff>=" & Idae.f_str_fechaBD_hora(p_dat_fecha.AddHours(CInt(str_hora.Split(":")(0))).AddMinutes(CInt(str_hora.Split(":")(1)))) & " and fechaHoraInicio_ff<" & Idae.f_str_fechaBD_hora(p_dat_fecha.AddDays(1).AddHours(CInt(str_hora.Split(":")(0))).AddMinutes(CInt(str_hora.Split(":")(1)))), "fechaHoraInicio_ff",
                                           "id,evento,notas,seg_usuario_nombre,dis_motivoEvento_motivoEvento,fechaHoraInicio_ff as fechaHoraInicio_hh,duracion_hh as fechaHoraFin_hh,(select top 1 horometro from equ_trazabilidad where id_evento=view_dis_evento.id) as equ_trazabilidad_horometro", f_str_empresaActual("dis_evento"))
            ' With no events the panel is hidden, but the grid is still bound to the empty table
            ' so no stale rows stay in ViewState.
            If dtt_eventos.Rows.Count > 0 Then
                pnl_eventos.GroupingText = f_str_textoDesdeArchivoRecurso("res_metadata", "dis_evento_evento")
                pnl_eventos.Visible = True
            Else
                pnl_eventos.Visible = False
            End If
            grd_evento.DataSource = dtt_eventos
            grd_evento.DataBind()
        Else
            pnl_eventos.Visible = False
            grd_evento.DataSource = New DataTable
            grd_evento.DataBind()
        End If

    End Sub


    ''' <summary>
    ''' First-request setup. It applies column hiding from the "ex" query value and the print
    ''' permission, loads resource texts, chooses between the OT search and the activity search, and
    ''' wires the client functions that keep duration, days and end time in step. It also fills the
    ''' option lists for event type and "afecta".
    ''' </summary>
    Private Sub s_inicializarControles()
        bti_historicoEstatus.ToolTip = f_str_textoDesdeArchivoRecurso("res_etiquetas_dis", "toolHistorico")
        ' Each letter in "ex" acts on its own, so for example "hv" hides both the history button
        ' and catalog column 4.
        If Request.QueryString("ex") <> "" Then
            If Request.QueryString("ex").Contains("h") Then
                Me.bti_historicoEstatus.Visible = False
            End If
            If Request.QueryString("ex").Contains("v") Then
                Me.grd_catalogo.Columns(4).Visible = False
            End If
            If Request.QueryString("ex").Contains("a") Then
                Me.grd_catalogo.Columns(5).Visible = False
            End If
            If Request.QueryString("ex").Contains("o") Then
                Me.grd_catalogo.Columns(6).Visible = False
            End If
        End If
        ' Printing stays disabled until an equipment is picked, and it is shown only if the role
        ' has the "imprimir" permission on equ_equipo.
        CType(Me.bti_imprimir, System.Web.UI.WebControls.ImageButton).Enabled = False
        Dim obj_seguridad = New Seguridad()
        obj_seguridad.s_setPermisos(f_str_rolActual())
        Me.bti_imprimir.Visible = obj_seguridad.f_bln_tienePermiso("equ_equipo", "imprimir")
        CType(Me.bti_impresionFalla, System.Web.UI.WebControls.ImageButton).Enabled = False
        lbl_horometroAnt.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_dis", "horometroAnterior")
        lbl_horometroSig.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_dis", "horometroSiguiente")
        Pabnel1.GroupingText = f_str_textoDesdeArchivoRecurso("res_etiquetas_dis", "nuevoEvento")
        bti_nuevo.Visible = False
        lbl_codigo.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "dis_evento_codigo")
        bti_nuevo.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_dis", "nuevoEvento")
        lbl_fechaHoraInicio_ff.Text = Resources.res_metadata.dis_evento_fechahorainicio_ff
        lbl_fechaHoraFin_ff.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_dis", "fechaHoraFin")
        rbl_tipoEvento.SelectedIndex = -1

        lbl_estadoEvento.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_dis", "estatusEvento")


        lbl_fechaHoraEstimada_fh.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_dis", "fechaHoraEstimada")

        lbl_afecta.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_dis", "afecta")


        lbl_tipoEvento.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_dis", "eventoTipo")
        lbl_diaHora.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_dis", "diaHora")
        txt_duracion_dia.Text = ""
        lbl_horometro.Text = Resources.res_metadata.equ_equipo_horometroactual
        ftb_horometro.ValidChars = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator()
        ' Only for comma-separator cultures does the horometro box get the pulsaNumero keypress
        ' handler, on top of the filtered-text extender.
        If ftb_horometro.ValidChars = "," Then
            txt_horometro.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If

        lbl_notas.Text = Resources.res_metadata.dis_evento_notas
        lbl_id_equipo.Text = Resources.res_metadata.dis_evento_id_equipo
        lbl_id_motivoEvento.Text = Resources.res_metadata.dis_evento_id_motivoevento
        lbl_id_usuario.Text = Resources.res_metadata.dis_evento_id_usuario
        lbl_duracion.Text = Resources.res_metadata.dis_evento_duracion_hh
        lbl_estadoEquipo.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "equ_estadoequipo_estadoequipo")
        lbl_estadoAct.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "equ_estadoequipo_estadoequipo")
        ' The "conOt" app setting chooses which search feeds the save. bus_ot gives the OT passed
        ' to f_str_crearTrazaEvento, and bus_actividades gives the activity list saved with the
        ' event.
        If f_bol_tieneOT() Then
            lbl_ot.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_documento_ot")
            bus_ot.Visible = True
            Me.bus_actividades.Visible = False
        Else
            lbl_ot.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_actividad_catalogo_actividad")
            bus_ot.Visible = False
            Me.bus_actividades.Visible = True
        End If

        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios

        ' Editing the duration time or the day count calls calcularFechaFinDesdeDuracion to
        ' recompute the end date and hour. Editing the end hour calls
        ' calcularDuracionDesdeFechaFin to recompute days and duration, so the three fields stay
        ' consistent on the client.
        Me.fec_duracion.onTxtHoraChange = "javascript:calcularFechaFinDesdeDuracion('" & fec_fecha.ClientIDFecha & "','" & fec_fechaHoraInicio_ff.ClientIDHora & "','" & txt_duracion_dia.ClientID & "',this.id, '" & fec_fechaHoraFin_ff.ClientIDFecha & "', '" & fec_fechaHoraFin_ff.ClientIDHora & "');"
        txt_duracion_dia.Attributes("onChange") = "javascript:calcularFechaFinDesdeDuracion('" & fec_fecha.ClientIDFecha & "','" & fec_fechaHoraInicio_ff.ClientIDHora & "',this.id , '" & fec_duracion.ClientIDHora & "', '" & fec_fechaHoraFin_ff.ClientIDFecha & "', '" & fec_fechaHoraFin_ff.ClientIDHora & "');"
        fec_fechaHoraFin_ff.onTxtHoraChange = "javascript:calcularDuracionDesdeFechaFin('" & fec_fecha.ClientIDFecha & "','" & fec_fechaHoraInicio_ff.ClientIDHora & "','" & txt_duracion_dia.ClientID & "', '" & fec_duracion.ClientIDHora & "', '" & fec_fechaHoraFin_ff.ClientIDFecha & "', this.id);"
        fec_fechaHoraFin_ff.a_str_prefijo = "fh"

        ' "e" is parsed with CInt, so non-numeric text throws. The same number is assigned both as
        ' the equipment and as the event-state selection.
        If Request.QueryString("e") <> "" Then
            bus_equipo.ValorSeleccionado = CInt(Request.QueryString("e"))
            bus_estadoEvento.ValorSeleccionado = CInt(Request.QueryString("e"))
        End If
        fec_fechaHoraInicio_ff.onTxtHoraChange = "sugerirHorometro(this.value,'" & txt_horometro.ClientID & "','" & hdd_horometro.ClientID & "')"
        chb_guardarEvento.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_dis", "registrarEvento")
        grd_evento.Columns(5).HeaderText = Resources.res_nombreColumna.fechaHoraInicio_hh
        grd_evento.Columns(6).HeaderText = Resources.res_nombreColumna.fechaHoraFin_hh

        lbl_falla.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "equ_falla_falla")
        lbl_causa.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "dis_evento_id_falla_causa")
        lbl_metodoDeteccion.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "dis_evento_id_metododeteccion")
        ' Restricts the failure search to entries of failure type and the cause search to entries
        ' of cause type.
        bus_falla.a_str_filtros = "id_tipofalla=" & enu_tipoFalla.falla
        bus_causaFalla.a_str_filtros = "id_tipofalla=" & enu_tipoFalla.causa
        bti_guardarEventosAbiertos.Visible = False
        bus_estadoEquipoEventosAbiertos.Visible = False
        ' These searches post back on selection, which raises bus_motivoEvento_seleccionar and
        ' bus_falla_seleccionar.
        Me.bus_motivoEvento.a_bol_postBack = True
        bus_falla.a_bol_postBack = True
        Dim item As ListItem
        ' One radio item per enu_eventoTipo member, with the numeric value as item value and the
        ' resource text keyed by the member name. A new enum member therefore needs a matching key
        ' in res_etiquetas_dis.
        For Each o As enu_eventoTipo In [Enum].GetValues(GetType(enu_eventoTipo))
            item = New ListItem
            item.Value = o
            item.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_dis", o.ToString)
            rbl_tipoEvento.Items.Add(item)
        Next
        ' Values 0 and 1 are what s_guardarFormulario converts to the Boolean afectaCliente and
        ' what s_enlazar selects from the stored flag.
        item = New ListItem()
        item.Value = 0
        item.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_dis", "representante")
        rbl_afectaCliente.Items.Add(item)

        item = New ListItem()
        item.Value = 1
        item.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_dis", "cliente")
        rbl_afectaCliente.Items.Add(item)


        lbl_sistema.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "cat_sistema_sistema")
        lbl_mensaje.Text = ""
    End Sub

    ''' <summary>
    ''' Returns True when the equipment has an open event other than p_int_idEvento.
    ''' s_guardarFormulario uses it to refuse a save while another event is still open.
    ''' </summary>
    Private Function validarEventosAbiertos(ByVal p_int_idEvento As Integer) As Boolean
        Dim dtt As DataTable
        dtt = Produccion.f_dtt_eventosAbiertosEquipoDistintoAActual(bus_equipo.ValorSeleccionado, f_str_empresaActual(), p_int_idEvento)
        If dtt.Rows.Count > 0 Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Saves the form into a dis_evento. It first rejects the save when another event is open or
    ''' the code is already used, then builds start, end and estimated times and copies the field
    ''' values. The horometro and overlap checks come next, then the event and its trace are saved,
    ''' followed by the equipment state and the event-state history. Each stage runs only while the
    ''' message string is still empty, and the final string goes into lbl_mensajeHorometro.
    ''' </summary>
    Public Sub s_guardarFormulario()
        Dim obj_evento As dis_evento
        Dim obj_estadoEquipo As equ_estadoEquipo
        Dim dat_fecha As DateTime
        Dim dtt_config As DataTable
        Dim int_estadoEventoAnterior As Integer
        Dim str_log As String = ""
        ' A hidden horometro box must not keep its required validator active, or the page could
        ' never validate.
        If Not txt_horometro.Visible Then
            Me.rfv_horometro.Visible = False
        End If
        Me.lbl_mensaje.Text = ""
        Me.lbl_mensajeHorometro.Text = ""
        ' Built from a_int_idRegistroSeleccionado, which is 0 when creating and an existing id
        ' when editing.
        obj_evento = New dis_evento(Me.a_int_idRegistroSeleccionado, f_int_usuarioActual())
        ' The stored state is read before the form values overwrite it. f_str_guardarEstatusEvento
        ' needs both the old and the new state.
        int_estadoEventoAnterior = obj_evento.a_int_id_estadoEvento
        If Me.validarEventosAbiertos(obj_evento.a_int_id) Then
            Me.lbl_mensajeHorometro.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "eventosAbiertos")
            Exit Sub
        End If
        If Produccion.f_bol_tieneEventoResgitradoCodigo(txt_codigo.Text, Me.a_int_idRegistroSeleccionado) Then
            Me.lbl_mensajeHorometro.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "codigoExiste")
            Exit Sub
        End If
        obj_evento.a_str_evento = txt_motivoEvento.Text
        dat_fecha = fec_fecha.FechaSeleccionada
        dtt_config = gen_config.f_dttgen_configes("config='" & enu_config.dis_horaCambioDia.ToString & "'", "", "valor", f_str_empresaActual("gen_config"))
        Dim str_horaCambio As String = "00:00"
        Dim str_validacionHora As String = ""
        If dtt_config.Rows.Count > 0 Then
            str_horaCambio = dtt_config.Rows(0)("valor")
        End If
        ' A start hour earlier than the day-change hour belongs to the next calendar day of the
        ' operating day. With a change at 06:00 and day D, a start of 02:15 is saved as D+1 02:15,
        ' while 14:00 stays D 14:00. Only the hour part of the change time is compared here.
        If fec_fechaHoraInicio_ff.FechaSeleccionada.Hour < str_horaCambio.Split(":")(0) Then
            dat_fecha = dat_fecha.AddDays(1)
        End If
        dat_fecha = dat_fecha.AddHours(fec_fechaHoraInicio_ff.FechaSeleccionada.Hour)
        dat_fecha = dat_fecha.AddMinutes(fec_fechaHoraInicio_ff.FechaSeleccionada.Minute)
        obj_evento.a_dat_fechaHoraInicio_ff = dat_fecha
        ' The year is clamped to at least 1900. A picker holding Date's default value (1 Jan 0001,
        ' 00:00) therefore becomes 1 Jan 1900 00:00, the value the code treats as "no end" for an
        ' open event.
        dat_fecha = New Date(IIf(fec_fechaHoraFin_ff.FechaSeleccionada.Year > 1900, fec_fechaHoraFin_ff.FechaSeleccionada.Year, 1900), fec_fechaHoraFin_ff.FechaSeleccionada.Month, fec_fechaHoraFin_ff.FechaSeleccionada.Day)
        dat_fecha = dat_fecha.AddHours(fec_fechaHoraFin_ff.FechaSeleccionada.Hour)
        dat_fecha = dat_fecha.AddMinutes(fec_fechaHoraFin_ff.FechaSeleccionada.Minute)
        ' The end is accepted when it is after the start, equals the 1900 "no end" value, or the
        ' end field is empty. Anything else leaves the end unset and records the fechaIncorrecta
        ' message, which blocks the later stages.
        If dat_fecha > obj_evento.a_dat_fechaHoraInicio_ff Or dat_fecha = New Date(1900, 1, 1, 0, 0, 0) Or fec_fechaHoraFin_ff.Texto = "" Then
            obj_evento.a_dat_duracion_hh = dat_fecha
        Else
            str_validacionHora = f_str_textoDesdeArchivoRecurso("res_etiquetas_dis", "fechaIncorrecta")
        End If
        ' The estimated time uses the same 1900 clamp, so an empty picker is stored as 1 Jan 1900.
        ' s_enlazar shows that value as empty.
        dat_fecha = New Date(IIf(fec_horaEstimada_fh.FechaSeleccionada.Year > 1900, fec_horaEstimada_fh.FechaSeleccionada.Year, 1900), fec_horaEstimada_fh.FechaSeleccionada.Month, fec_horaEstimada_fh.FechaSeleccionada.Day)
        dat_fecha = dat_fecha.AddHours(fec_horaEstimada_fh.FechaSeleccionada.Hour)
        dat_fecha = dat_fecha.AddMinutes(fec_horaEstimada_fh.FechaSeleccionada.Minute)
        obj_evento.a_dat_fechaHoraEstimada_fh = dat_fecha
        ' Empty radio selections fall back to 0 and False. IIf evaluates both branches and
        ' converts the string SelectedValue implicitly.
        obj_evento.a_int_eventoTipo = IIf(rbl_tipoEvento.SelectedValue <> "", rbl_tipoEvento.SelectedValue, 0)
        obj_evento.a_bol_afectaCliente = IIf(rbl_afectaCliente.SelectedValue <> "", rbl_afectaCliente.SelectedValue, False)
        obj_evento.a_int_id_estadoEvento = IIf(bus_estadoEvento.ValorSeleccionado > 0, bus_estadoEvento.ValorSeleccionado, 0)
        ' afectaProduccion is not read from any control. It mirrors afectaCliente as 1 or 0.
        obj_evento.a_bol_afectaProduccion = IIf(obj_evento.a_bol_afectaCliente, 1, 0)
        obj_evento.a_str_codigo = txt_codigo.Text
        obj_evento.a_str_notas = txt_notas.Text
        obj_evento.a_int_id_equipo = bus_equipo.ValorSeleccionado
        obj_evento.a_int_id_motivoEvento = bus_motivoEvento.ValorSeleccionado
        obj_evento.a_int_id_usuario = IIf(bus_usuario.ValorSeleccionado > 0, bus_usuario.ValorSeleccionado, 0)
        obj_evento.a_int_id_estadoEquipo = IIf(bus_estadoEquipo.ValorSeleccionado > 0, bus_estadoEquipo.ValorSeleccionado, 0)
        obj_evento.a_int_id_falla = IIf(bus_falla.ValorSeleccionado > 0, bus_falla.ValorSeleccionado, 0)
        obj_evento.a_int_id_falla_causa = IIf(bus_causaFalla.ValorSeleccionado > 0, bus_causaFalla.ValorSeleccionado, 0)
        obj_evento.a_int_id_metodoDeteccion = IIf(bus_metodoDeteccion.ValorSeleccionado > 0, bus_metodoDeteccion.ValorSeleccionado, 0)
        ' -1 marks "no reading entered". When the equipment handles horometro, that value makes
        ' bol_horometroValido False.
        Dim dbl_horometro As Double = -1
        Dim bol_horometroValido As Boolean = True
        If Equipo.f_bol_manejaHorometro(New equ_equipo(obj_evento.a_int_id_equipo, f_int_usuarioActual()).a_int_id_catalogo_equipo) Then
            ' IsNumeric and the implicit String-to-Double conversion both use the current
            ' culture's separators.
            If (txt_horometro.Visible AndAlso IsNumeric(txt_horometro.Text) AndAlso txt_horometro.Text <> "") Then
                dbl_horometro = txt_horometro.Text
            End If
            If dbl_horometro = -1 Then
                bol_horometroValido = False
            Else
                ' Only a numeric reading reaches Equipo.f_str_horometroValido, through
                ' f_bol_validarHorometro.
                bol_horometroValido = f_bol_validarHorometro(obj_evento)
            End If
        End If
        If str_validacionHora = "" Then
            If bol_horometroValido Then
                ' Failure motives skip the overlap check, so a failure event may overlap other
                ' events. f_str_CruceEvento returns the overlap description, which is later
                ' prefixed with the cruceEvento text.
                If Not Produccion.f_bln_motivoEsFalla(bus_motivoEvento.ValorSeleccionado) Then
                    str_validacionHora = Produccion.f_str_CruceEvento(obj_evento, f_str_empresaActual("dis_evento"))
                End If
                If str_validacionHora = "" Then
                    ' Creates or updates the event together with its trace entry, passing the
                    ' reading (-1 if none) and the OT (0 if none). A non-empty result is treated
                    ' as a resource key in res_mensajes and wrapped in the errorGuardar text.
                    str_validacionHora = Produccion.f_str_crearTrazaEvento(obj_evento, dbl_horometro, f_int_usuarioActual(), IIf(bus_ot.ValorSeleccionado > 0, bus_ot.ValorSeleccionado, 0), f_str_licencia(True), f_str_empresaActual("equ_trazabilidad"), 0, 0)
                    If str_validacionHora = "" Then
                        ' From here on the form points at the saved event. s_actualizarCatalogo
                        ' and the state-history call both depend on this id.
                        a_int_idRegistroSeleccionado = obj_evento.a_int_id
                        If bus_actividades.ValorSeleccionado <> "" And bus_actividades.ValorSeleccionado <> Nothing Then
                            ' bus_actividades holds a comma-joined list of catalog ids, the same
                            ' format s_enlazar builds with f_str_campoToComas.
                            str_validacionHora = Produccion.f_str_guardarEventoCatalogo(bus_actividades.ValorSeleccionado, a_int_idRegistroSeleccionado, 1, f_str_licencia(True), f_str_empresaActual("dis_evento_catalogo"), f_int_usuarioActual)
                        End If
                    Else
                        str_validacionHora = Resources.res_mensajes.errorGuardar & ": " & f_str_textoDesdeArchivoRecurso("res_mensajes", str_validacionHora)
                    End If
                Else
                    str_validacionHora = f_str_textoDesdeArchivoRecurso("res_etiquetas_dis", "cruceEvento") & str_validacionHora
                End If
            Else
                str_validacionHora = Resources.res_mensajes.horometroInvalido
            End If
        End If
        If str_validacionHora = "" Then
            ' The equipment state is updated only after the event saved cleanly. The state object
            ' is built again afterwards so the label shows the name for the id the event holds
            ' once the update is done.
            obj_estadoEquipo = New equ_estadoEquipo(obj_evento.a_int_id_estadoEquipo, -1)
            str_log = Produccion.f_str_actualizarEstadoEquipoSinTrazaEnEvento(obj_evento, obj_estadoEquipo, f_int_usuarioActual())
            str_validacionHora = str_validacionHora & str_log
            obj_estadoEquipo = New equ_estadoEquipo(obj_evento.a_int_id_estadoEquipo, -1)
            lbl_estadoActual.Text = obj_estadoEquipo.a_str_estadoEquipo
        End If

        If str_validacionHora = "" Then
            ' Records the event-state change with the earlier and new state, its date,
            ' observations, afectaCliente and sistema. The search's -1 for "none" is sent as 0,
            ' the inverse of the mapping in s_enlazar.
            str_validacionHora = Produccion.f_str_guardarEstatusEvento(obj_evento.a_int_id, int_estadoEventoAnterior, obj_evento.a_int_id_estadoEvento,
                                         fec_estadoEvento.FechaSeleccionada, txt_observacionesEstadoEvento.Text,
                                             IIf(rbl_afectaCliente.SelectedValue <> "", rbl_afectaCliente.SelectedValue, False), IIf(bus_sistema.ValorSeleccionado = -1, 0, bus_sistema.ValorSeleccionado), f_int_usuarioActual, f_str_empresaActual, f_str_licencia(True))
        End If
        Me.lbl_mensaje.Text = ""
        Me.lbl_mensajeHorometro.Text = str_validacionHora
    End Sub

    ''' <summary>
    ''' Sends the reading (0 when the box is hidden), the equipment and the event start to
    ''' Equipo.f_str_horometroValido. An empty message means valid. The message text is dropped, so
    ''' the caller shows only the generic horometroInvalido text.
    ''' </summary>
    Private Function f_bol_validarHorometro(ByRef p_obj_evento As dis_evento) As Boolean
        Dim str_mensaje As String
        str_mensaje = Equipo.f_str_horometroValido(IIf(txt_horometro.Visible, txt_horometro.Text, 0), p_obj_evento.a_int_id_equipo, p_obj_evento.a_dat_fechaHoraInicio_ff)
        If str_mensaje = "" Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Latest trace reading of the equipment on or before p_dat_fecha, ignoring cruceEventos-type
    ''' traces, formatted as "reading (date)". Returns "-" when none exists.
    ''' </summary>
    Private Function f_str_horometroXfechaAnterior(ByVal p_dat_fecha As Date, ByVal p_int_idEquipo As Integer) As String
        Dim dtt As DataTable
        dtt = equ_trazabilidad.f_dttequ_trazabilidades("id_tipoTrazabilidad<>" & enu_trazabilidadTipo.cruceEventos & " and id_equipo=" & p_int_idEquipo & " and fecha_ff<=" & Idae.f_str_fechaBD(p_dat_fecha), "fecha_ff desc", "top 1 id,fecha_ff,horometro", f_str_empresaActual("euq_trazabilidad"))
        If dtt.Rows.Count() > 0 Then
            Return dtt.Rows(0)("horometro") & " (" & dtt.Rows(0)("fecha_ff") & ")"
        End If
        Return "-"
    End Function

    ''' <summary>
    ''' Earliest trace reading on or after p_dat_fecha, ignoring cruceEventos traces, formatted as
    ''' "reading (dd/MM/yyyy HH:mm)", or "-". s_enlazarFecha passes the day after the selected date.
    ''' </summary>
    Private Function f_str_horometroXfechaSiguiente(ByVal p_dat_fecha As Date, ByVal p_int_idEquipo As Integer) As String
        Dim dtt As DataTable
        dtt = equ_trazabilidad.f_dttequ_trazabilidades("id_tipoTrazabilidad<>" & enu_trazabilidadTipo.cruceEventos & " and id_equipo=" & p_int_idEquipo & " and fecha_ff>=" & Idae.f_str_fechaBD(p_dat_fecha), "fecha_ff asc", "top 1 id,fecha_ff,horometro", f_str_empresaActual("euq_trazabilidad"))
        If dtt.Rows.Count() > 0 Then
            Return dtt.Rows(0)("horometro") & " (" & Format(dtt.Rows(0)("fecha_ff"), "dd/MM/yyyy HH:mm") & ")"
        End If
        Return "-"
    End Function

    ''' <summary>
    ''' Loads an event into the form and switches to edit mode. It fills the dates, the duration
    ''' split into days plus hours and minutes, the current-state data, the searches and the
    ''' activity grid. For an id of 0 or less only the messages are cleared.
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        If p_int_idRegistro > 0 Then

            Dim dtt_catalogos As DataTable
            Dim obj_evento As dis_evento
            obj_evento = New dis_evento(p_int_idRegistro, f_int_usuarioActual())
            dtt_catalogos = dis_evento_catalogo.f_dttdis_evento_catalogos("active=1 and id_evento=" & p_int_idRegistro, "", "id_catalogo", f_str_empresaActual("dis_evento_catalogo"))
            ' Event-state rows for the event's current state. The last row supplies afectaCliente
            ' and sistema, the first row supplies the state date and observations.
            Dim dtt_alquiler = dis_evento_estadoEvento.f_dttdis_evento_estadoEventos("id_evento=" & obj_evento.a_int_id & " and id_estadoEvento=" & obj_evento.a_int_id_estadoEvento, "", "fechaHoraRegistro_fh,evento_estadoEvento,afectaCliente,id_sistema", f_str_empresaActual("dis_evento_catalogo"))
            Dim str_catalogo As String = ""
            bti_historicoEstatus.Visible = True
            Me.a_int_idRegistroSeleccionado = p_int_idRegistro
            txt_motivoEvento.Text = obj_evento.a_str_evento
            fec_fechaHoraInicio_ff.FechaSeleccionada = obj_evento.a_dat_fechaHoraInicio_ff
            ' 1 Jan 1900 is the stored "no estimated time" value and is shown as an empty picker.
            If obj_evento.a_dat_fechaHoraEstimada_fh = New Date(1900, 1, 1) Then
                Me.fec_horaEstimada_fh.FechaSeleccionada = Nothing
            Else
                Me.fec_horaEstimada_fh.FechaSeleccionada = obj_evento.a_dat_fechaHoraEstimada_fh
            End If
            ' Assigning Text to the radio list selects the item whose value equals the stored
            ' event type.
            rbl_tipoEvento.Text = obj_evento.a_int_eventoTipo

            If dtt_alquiler.Rows.Count > 0 Then
                rbl_afectaCliente.SelectedValue = IIf(dtt_alquiler.Rows(dtt_alquiler.Rows.Count() - 1)("afectaCliente"), 1, 0)
                ' A stored sistema of 0 is shown as -1, the search's "none" value.
                bus_sistema.ValorSeleccionado = IIf(dtt_alquiler.Rows(dtt_alquiler.Rows.Count() - 1)("id_sistema") = 0, -1, dtt_alquiler.Rows(dtt_alquiler.Rows.Count() - 1)("id_sistema"))
            End If
            bus_estadoEvento.ValorSeleccionado = obj_evento.a_int_id_estadoEvento


            If dtt_alquiler.Rows.Count > 0 Then
                fec_estadoEvento.FechaSeleccionada = dtt_alquiler.Rows(0)("fechaHoraRegistro_fh")
                ' A closed event (end set) locks the state search and date. An open one, with end
                ' 1 Jan 1900, leaves them editable. The block after the duration calculation sets
                ' these flags again, adding the required flags.
                If obj_evento.a_dat_duracion_hh = New Date(1900, 1, 1) Then
                    bus_estadoEvento.a_bol_deshabilitar = False
                    fec_estadoEvento.a_bol_deshabilitar = False
                Else
                    bus_estadoEvento.a_bol_deshabilitar = True
                    fec_estadoEvento.a_bol_deshabilitar = True
                End If
                txt_observacionesEstadoEvento.Text = dtt_alquiler.Rows(0)("evento_estadoEvento")
            End If

            ' Duration when an end exists and is later than the start. For a start at 08:00 on day
            ' D and an end at 10:30 on D+1: days 1, hour boundaries 26, so hours 26-24=2, minutes
            ' 1590-1440-120=30. fec_duracion becomes D 00:00 + 1 day 2 h 30 min. The label gets 26
            ' hours plus 30/60=0.5, which in a comma culture is "0,5", trimmed to "5", giving
            ' "(26,5 Hrs)".
            If obj_evento.a_dat_duracion_hh > New Date(1900, 1, 1) And obj_evento.a_dat_duracion_hh > obj_evento.a_dat_fechaHoraInicio_ff Then
                fec_fechaHoraFin_ff.FechaSeleccionada = obj_evento.a_dat_duracion_hh
                Dim dat_fecha As DateTime
                dat_fecha = New Date(fec_fechaHoraInicio_ff.FechaSeleccionada.Year, fec_fechaHoraInicio_ff.FechaSeleccionada.Month, fec_fechaHoraInicio_ff.FechaSeleccionada.Day)
                Dim sng_Dias As Integer
                Dim sng_Horas As Integer
                Dim dbl_horas As Double
                Dim sng_minutos As Integer
                Dim sng_minutosTotales As Integer
                sng_Dias = DateDiff(DateInterval.Day, obj_evento.a_dat_fechaHoraInicio_ff, obj_evento.a_dat_duracion_hh)
                sng_Horas = DateDiff(DateInterval.Hour, obj_evento.a_dat_fechaHoraInicio_ff, obj_evento.a_dat_duracion_hh) - sng_Dias * 24
                dbl_horas = DateDiff(DateInterval.Hour, obj_evento.a_dat_fechaHoraInicio_ff, obj_evento.a_dat_duracion_hh)
                sng_minutos = DateDiff(DateInterval.Minute, obj_evento.a_dat_fechaHoraInicio_ff, obj_evento.a_dat_duracion_hh) - sng_Dias * 24 * 60 - sng_Horas * 60
                sng_minutosTotales = DateDiff(DateInterval.Minute, obj_evento.a_dat_fechaHoraInicio_ff, obj_evento.a_dat_duracion_hh) - dbl_horas * 60
                dat_fecha = dat_fecha.AddDays(sng_Dias)
                dat_fecha = dat_fecha.AddHours(sng_Horas)
                dat_fecha = dat_fecha.AddMinutes(sng_minutos)
                Me.fec_duracion.FechaSeleccionada = dat_fecha
                txt_duracion_dia.Text = sng_Dias
                lbl_totalHoras.Text = "(" & dbl_horas & IIf(sng_minutosTotales > 0, "," & Math.Round(Double.Parse(sng_minutosTotales / 60), 2).ToString().Replace("0,", ""), "") & " Hrs)"
            ElseIf obj_evento.a_dat_duracion_hh = New Date(1900, 1, 1) Then
                Dim dat_fecha As DateTime
                dat_fecha = New Date(fec_fechaHoraInicio_ff.FechaSeleccionada.Year, fec_fechaHoraInicio_ff.FechaSeleccionada.Month, fec_fechaHoraInicio_ff.FechaSeleccionada.Day)
                Dim sng_Dias As Integer
                Dim sng_Horas As Integer
                Dim dbl_horas As Double
                Dim sng_minutos As Integer
                Dim sng_minutosTotales As Integer
                sng_Dias = DateDiff(DateInterval.Day, obj_evento.a_dat_fechaHoraInicio_ff, Now)
                sng_Horas = DateDiff(DateInterval.Hour, obj_evento.a_dat_fechaHoraInicio_ff, Now) - sng_Dias * 24
                dbl_horas = DateDiff(DateInterval.Hour, obj_evento.a_dat_fechaHoraInicio_ff, Now)
                sng_minutos = DateDiff(DateInterval.Minute, obj_evento.a_dat_fechaHoraInicio_ff, Now) - sng_Dias * 24 * 60 - sng_Horas * 60
                sng_minutosTotales = DateDiff(DateInterval.Minute, obj_evento.a_dat_fechaHoraInicio_ff, Now) - dbl_horas * 60
                dat_fecha = dat_fecha.AddDays(sng_Dias)
                dat_fecha = dat_fecha.AddHours(sng_Horas)
                dat_fecha = dat_fecha.AddMinutes(sng_minutos)
                Me.fec_duracion.FechaSeleccionada = dat_fecha
                txt_duracion_dia.Text = sng_Dias
                fec_fechaHoraFin_ff.FechaSeleccionada = Nothing
                lbl_totalHoras.Text = "(" & dbl_horas & IIf(sng_minutosTotales > 0, "," & Math.Round(Double.Parse(sng_minutosTotales / 60), 2).ToString().Replace("0,", ""), "") & " Hrs)"
            End If
            ' Open events must have their state and state date filled before saving. Closed ones
            ' lock those inputs and the observations.
            If obj_evento.a_dat_duracion_hh = New Date(1900, 1, 1) Then
                bus_estadoEvento.a_bol_deshabilitar = False
                bus_estadoEvento.a_bln_obligatorio = True
                fec_estadoEvento.a_bol_deshabilitar = False
                fec_estadoEvento.a_bln_obligatorio = True
                txt_observacionesEstadoEvento.Enabled = True
            Else
                bus_estadoEvento.a_bol_deshabilitar = True
                bus_estadoEvento.a_bln_obligatorio = False
                fec_estadoEvento.a_bol_deshabilitar = True
                fec_estadoEvento.a_bln_obligatorio = False
                txt_observacionesEstadoEvento.Enabled = False
            End If
            If obj_evento.a_dat_fechaHoraEstimada_fh > New Date(1900, 1, 1) Then
                Me.fec_horaEstimada_fh.FechaSeleccionada = obj_evento.a_dat_fechaHoraEstimada_fh
            Else
                Me.fec_horaEstimada_fh.FechaSeleccionada = Nothing
            End If
            ' The event's horometro is read from its trace and shown with two fixed decimals ("F"
            ' format).
            Me.txt_horometro.Text = String.Format("{0:F}", Produccion.f_dbl_horometroEvento(obj_evento.a_int_id, f_str_empresaActual("equ_trazabilidad")))
            txt_notas.Text = obj_evento.a_str_notas
            bus_equipo.ValorSeleccionado = obj_evento.a_int_id_equipo
            bus_equipo.a_str_texto = ""
            bus_motivoEvento.ValorSeleccionado = obj_evento.a_int_id_motivoEvento
            bus_motivoEvento.a_str_texto = ""
            bus_usuario.ValorSeleccionado = obj_evento.a_int_id_usuario
            bus_usuario.a_str_texto = ""

            bus_estadoEquipo.ValorSeleccionado = obj_evento.a_int_id_estadoEquipo
            bus_falla.ValorSeleccionado = obj_evento.a_int_id_falla
            bus_causaFalla.ValorSeleccionado = obj_evento.a_int_id_falla_causa
            bus_metodoDeteccion.ValorSeleccionado = obj_evento.a_int_id_metodoDeteccion
            bus_ot.ValorSeleccionado = Produccion.f_int_otEvento(obj_evento.a_int_id, f_str_empresaActual("equ_trazabilidad"))
            Dim obj_equipo As New equ_equipo(obj_evento.a_int_id_equipo, -1)
            ' Assigned a second time from the equipment record, so the equipment's current state
            ' is what remains shown, not the state stored on the event.
            bus_estadoEquipo.ValorSeleccionado = obj_equipo.a_int_id_estadoEquipo

            ' The event's catalog ids, joined with commas, preselect the activity search before it
            ' is bound.
            If dtt_catalogos.Rows.Count > 0 Then
                str_catalogo = Miscelanea.f_str_campoToComas(dtt_catalogos, "id_catalogo", ",")
                bus_actividades.ValorSeleccionado = str_catalogo
                bus_actividades.s_enlazar()
            End If
            Me.s_enlazarGrillaCatalogo(p_int_idRegistro)
            Me.s_enlazarSegunMotivo()
            Pabnel1.GroupingText = f_str_textoDesdeArchivoRecurso("res_etiquetas_dis", "editaEvento")
            ' The "new event" button is visible only in edit mode, letting the user leave it.
            bti_nuevo.Visible = True
        End If
        lbl_mensajeHorometro.Text = ""
        lbl_mensaje.Text = ""
    End Sub

    ''' <summary>
    ''' Resets every input for a fresh event. The equipment-state search keeps the chosen
    ''' equipment's current state instead of being emptied. Dates get their "fh"/"hh" prefixes back,
    ''' the activity grid is rebound, the state-date picker is disabled and the state search
    ''' enabled.
    ''' </summary>
    Private Sub s_limpiarControles()
        lbl_totalHoras.Text = ""
        Me.fec_fechaHoraInicio_ff.FechaSeleccionada = Nothing
        Me.fec_fechaHoraFin_ff.FechaSeleccionada = Nothing
        fec_fechaHoraFin_ff.a_str_prefijo = "fh"
        Me.fec_duracion.FechaSeleccionada = Nothing
        Me.txt_horometro.Text = ""
        txt_notas.Text = ""
        txt_motivoEvento.Text = ""
        Me.txt_duracion_dia.Text = ""
        Me.bus_motivoEvento.s_limpiar()

        Me.bus_usuario.s_limpiar()
        If bus_equipo.ValorSeleccionado > 0 Then
            Dim obj_equipo As New equ_equipo(bus_equipo.ValorSeleccionado, f_int_usuarioActual)
            bus_estadoEquipo.ValorSeleccionado = obj_equipo.a_int_id_estadoEquipo
        Else
            Me.bus_estadoEquipo.s_limpiar()
        End If

        Me.bus_ot.s_limpiar()
        lbl_mensajeHorometro.Text = ""
        lbl_mensaje.Text = ""
        Me.bus_falla.s_limpiar()
        Me.bus_causaFalla.s_limpiar()
        Me.bus_metodoDeteccion.s_limpiar()

        Me.bus_actividades.s_limpiar()
        ' s_enlazarGrillaCatalogo branches on a_int_idRegistroSeleccionado. If an event is still
        ' selected, the query with event id 0 finds no rows and falls back to the equipment's obra
        ' activities.
        Me.s_enlazarGrillaCatalogo(0)
        Me.fec_horaEstimada_fh.FechaSeleccionada = Nothing
        Me.fec_horaEstimada_fh.a_str_prefijo = "fh"
        Me.fec_duracion.FechaSeleccionada = Nothing
        Me.fec_duracion.a_str_prefijo = "hh"
        Me.rbl_tipoEvento.SelectedIndex = -1
        Me.rbl_afectaCliente.SelectedIndex = -1
        Me.bus_estadoEvento.s_limpiar()
        Me.bus_sistema.s_limpiar()
        Me.fec_estadoEvento.FechaSeleccionada = Nothing
        Me.fec_estadoEvento.a_str_prefijo = "fh"
        Me.txt_observacionesEstadoEvento.Text = ""
        bus_estadoEvento.a_bol_deshabilitar = False
        fec_estadoEvento.a_bol_deshabilitar = True
        txt_observacionesEstadoEvento.Enabled = True
    End Sub


    ''' <summary>
    ''' Fills the activity grid. For an event in edit mode it shows the event's active activity
    ''' rows. If there are none, or when creating, it shows the activities of the equipment's active
    ''' obras with blank quantities and id 0. Both queries return the same column names, because the
    ''' row template and s_actualizarCatalogo read them. The edit branch is chosen by
    ''' a_int_idRegistroSeleccionado, not by p_idEvento.
    ''' </summary>
    Public Sub s_enlazarGrillaCatalogo(ByVal p_idEvento As Integer)
        Dim dtt_catalogos As DataTable
        'Buscamos las actividades del evento
        If Me.a_int_idRegistroSeleccionado > 0 Then
            dtt_catalogos = dis_evento_catalogo.f_dttdis_evento_catalogos("active=1 and id_evento=" & p_idEvento, "cat_catalogo_id_subtipoCatalogo", "id,id as idObra,cantidad,cat_catalogo_catalogo as catalogo,cat_catalogo_id_subtipoCatalogo as subtipo,valorUnitario,total,equipoauxiliar,id_catalogo,observaciones", f_str_empresaActual("dis_evento"))
            If dtt_catalogos.Rows.Count() = 0 Then
                'Buscamos las actividades de la obra
                dtt_catalogos = dis_obra_catalogo.f_dttdis_obra_catalogos("active=1 and id_obra in (select id_obra from dis_obra_equipo where active=1 and id_equipo=" & Me.bus_equipo.ValorSeleccionado & ")", "cat_catalogo_id_subtipoCatalogo", "0 as id,id as idObra,'' as cantidad,'' as valorUnitario,'' as total,0 as equipoauxiliar,cat_catalogo_catalogo as catalogo,cat_catalogo_id_subtipoCatalogo as subtipo,id_catalogo,'' as observaciones", f_str_empresaActual("dis_obra"))
            End If

        Else

            dtt_catalogos = dis_obra_catalogo.f_dttdis_obra_catalogos("active=1 and id_obra in (select id_obra from dis_obra_equipo where active=1 and id_equipo=" & Me.bus_equipo.ValorSeleccionado & ")", "cat_catalogo_id_subtipoCatalogo", "0 as id,id as idObra,'' as cantidad,'' as valorUnitario,'' as total,0 as equipoauxiliar,cat_catalogo_catalogo as catalogo,cat_catalogo_id_subtipoCatalogo as subtipo,id_catalogo,'' as observaciones", f_str_empresaActual("dis_obra"))
        End If
        ' Heading rows are inserted into dtt_catalogos itself, so the returned reference is not
        ' needed.
        Me.f_dtt_agruparXsubtipoCatalogo(dtt_catalogos)
        Me.grd_catalogo.DataSource = dtt_catalogos
        Me.grd_catalogo.DataBind()
    End Sub

    ''' <summary>
    ''' Writes the activity grid back. Rows with an id above 0 update their dis_evento_catalogo,
    ''' rows with id 0 (obra activities not yet on the event) are inserted for the current event,
    ''' and heading rows with id -1 are skipped. Quantities or unit values that do not parse are
    ''' stored as 0, and id-0 rows are inserted even when left blank.
    ''' </summary>
    Private Sub s_actualizarCatalogo()
        For Each dr As GridViewRow In Me.grd_catalogo.Rows
            Dim int_id As Integer = CType(dr.FindControl("lbl_id"), Label).Text
            Dim dblCantidad As Double
            Dim dblValorUnitario As Double
            Double.TryParse(CType(dr.FindControl("txt_cantidad"), System.Web.UI.WebControls.TextBox).Text, dblCantidad)
            Double.TryParse(CType(dr.FindControl("txt_valorUnitario"), System.Web.UI.WebControls.TextBox).Text, dblValorUnitario)
            If int_id > 0 Then
                Dim obj_evento_catalogo As dis_evento_catalogo
                obj_evento_catalogo = New dis_evento_catalogo(int_id, f_int_usuarioActual())
                obj_evento_catalogo.a_dbl_cantidad = dblCantidad
                obj_evento_catalogo.a_dbl_valorUnitario = dblValorUnitario
                obj_evento_catalogo.a_bol_equipoAuxiliar = CType(dr.FindControl("chb"), System.Web.UI.WebControls.CheckBox).Checked
                obj_evento_catalogo.a_str_observaciones = CType(dr.FindControl("txt_observaciones"), System.Web.UI.WebControls.TextBox).Text
                obj_evento_catalogo.f_strActualizar(Nothing)
            ElseIf int_id > -1 Then
                Dim obj_eventoCatalogo As dis_evento_catalogo
                obj_eventoCatalogo = New dis_evento_catalogo(f_int_usuarioActual())
                obj_eventoCatalogo.a_dbl_cantidad = dblCantidad
                obj_eventoCatalogo.a_dbl_valorUnitario = dblValorUnitario
                obj_eventoCatalogo.a_bol_equipoAuxiliar = CType(dr.FindControl("chb"), System.Web.UI.WebControls.CheckBox).Checked
                obj_eventoCatalogo.a_str_observaciones = CType(dr.FindControl("txt_observaciones"), System.Web.UI.WebControls.TextBox).Text

                Dim int_idCatalogo As Integer
                int_idCatalogo = CType(dr.FindControl("lbl_idcatalogo"), Label).Text
                obj_eventoCatalogo.a_int_id_catalogo = int_idCatalogo
                obj_eventoCatalogo.a_int_id_evento = Me.a_int_idRegistroSeleccionado
                'Creando registro
                obj_eventoCatalogo.f_strInsertar(f_str_licencia(True), f_str_empresaActual("dis_obra"), Nothing)
            End If

        Next
    End Sub

    ''' <summary>
    ''' Inserts a heading row whenever subtipo changes, so the input must already be sorted by
    ''' subtipo, as both queries are. For subtipos [3, 3, 5] the result is [H3, 3, 3, H5, 5]. After
    ''' an insert at t the loop moves to the original row, whose subtipo now matches, so no second
    ''' heading is added. Because intSubtipo starts at 0, rows with subtipo 0 get no heading. The
    ''' table passed in is modified in place.
    ''' </summary>
    Private Function f_dtt_agruparXsubtipoCatalogo(ByVal p_dtt As DataTable) As DataTable
        Dim intSubtipo As Integer = 0
        Dim dr As DataRow
        Dim t As Integer = 0
        While t < p_dtt.Rows.Count

            dr = p_dtt.Rows(t)
            If intSubtipo <> dr("subtipo") Then
                intSubtipo = dr("subtipo")
                dr = p_dtt.NewRow()
                ' Heading rows carry -1 in subtipo, id and the numeric columns.
                ' s_actualizarCatalogo skips them because their id is -1.
                dr("subtipo") = "-1"
                dr("catalogo") = New cat_subtipoCatalogo(intSubtipo, -1).a_str_subtipoCatalogo
                dr("id") = "-1"
                dr("cantidad") = "-1"
                dr("valorUnitario") = "-1"
                dr("total") = "-1"
                dr("equipoauxiliar") = False
                p_dtt.Rows.InsertAt(dr, t)
            End If
            t += 1
        End While
        Return p_dtt
    End Function


    ''' <summary>
    ''' Fills hdd_horometro with the previous reading followed by every reading within the selected
    ''' day, newest first, each ending in "-", for example "&lt;reading&gt;
    ''' (&lt;date&gt;)-&lt;reading&gt; (&lt;date&gt;)-". The client function sugerirHorometro is
    ''' given this field's id.
    ''' </summary>
    Private Sub s_establecerHorometrosSugeridos(ByVal p_dat_fecha As Date, ByVal p_int_idEquipo As Integer)
        Dim str_horometros As String = ""
        str_horometros = f_str_horometroXfechaAnterior(p_dat_fecha, p_int_idEquipo) & "-"
        Dim dtt_trazabilidad As DataTable
        dtt_trazabilidad = equ_trazabilidad.f_dttequ_trazabilidades("id_tipoTrazabilidad<>" & enu_trazabilidadTipo.cruceEventos & " and id_equipo=" & p_int_idEquipo & " and fecha_ff>=" & Idae.f_str_fechaBD(p_dat_fecha) & " and fecha_ff<" & Idae.f_str_fechaBD(p_dat_fecha.AddDays(1)), "fecha_ff desc", "id,fecha_ff,horometro", f_str_empresaActual("euq_trazabilidad"))
        For Each dr As DataRow In dtt_trazabilidad.Rows
            str_horometros = str_horometros & dr("horometro") & " (" & dr("fecha_ff") & ")" & "-"
        Next
        hdd_horometro.Value = str_horometros
    End Sub

    ''' <summary>
    ''' Builds the calendar tooltips for four months from the shown month. Each event is assigned to
    ''' its operating day, texts of the same day are joined with line breaks, and open events (end 1
    ''' Jan 1900 or Nothing) are shown in a red span. The event text is HTML-encoded before being
    ''' placed in that markup.
    ''' </summary>
    Private Sub s_establecerToolTipEnCalendario()
        Dim int_idEquipo As Integer
        int_idEquipo = bus_equipo.ValorSeleccionado
        If int_idEquipo > 0 Then
            Dim dat_desde As Date
            Dim dat_hasta As Date
            dat_desde = Me.cal_calendario.a_dat_fechaMostrada
            dat_hasta = dat_desde.AddMonths(4)
            Dim dtt_config As DataTable
            dtt_config = gen_config.f_dttgen_configes("config='" & enu_config.dis_horaCambioDia.ToString & "'", "", "valor", f_str_empresaActual("gen_config"))
            Dim str_horaCambio As String = "00:00"
            If dtt_config.Rows.Count > 0 Then
                str_horaCambio = dtt_config.Rows(0)("valor")
            End If
            Dim dtt_eventos As DataTable
            dtt_eventos = f_dttdis_eventos("fechaHoraInicio_ff>=" & Idae.f_str_fechaBD(dat_desde) & " and fechaHoraInicio_ff<=" &
                                           Idae.f_str_fechaBD(dat_hasta) & " and id_equipo=" & int_idEquipo, "fechaHoraInicio_ff",
                                           "id,evento,fechaHoraInicio_ff as fecha, duracion_hh as horaFin", f_str_empresaActual("dis_evento"))
            Dim alfechas As ArrayList
            Dim alToolTip As ArrayList
            alfechas = New ArrayList
            alToolTip = New ArrayList
            Dim dat_fecha As DateTime
            Dim str_evento As String
            For Each dr As DataRow In dtt_eventos.Rows
                dat_fecha = dr("fecha")
                str_evento = System.Web.HttpUtility.HtmlEncode(Convert.ToString(dr("evento")))
                'descuenta la hora para agrupar
                If dat_fecha.Hour = str_horaCambio.Split(":")(0) Then
                    If dat_fecha.Minute < str_horaCambio.Split(":")(1) Then
                        dat_fecha = dat_fecha.AddDays(-1)
                    End If
                ElseIf dat_fecha.Hour < str_horaCambio.Split(":")(0) Then
                    dat_fecha = dat_fecha.AddDays(-1)
                End If
                ' Formatting and assigning back to the DateTime drops the time, so events of the
                ' same day compare equal in alfechas. The round trip parses the dd/MM/yyyy text
                ' with the current culture.
                dat_fecha = Format(dat_fecha, "dd/MM/yyyy")
                If alfechas.Contains(dat_fecha) Then
                    Dim int_index As Integer
                    int_index = alfechas.IndexOf(dat_fecha)
                    If dr("horaFin") = New Date(1900, 1, 1, 0, 0, 0) Or dr("horaFin") = Nothing Then
                        'resalta el evento abierto
                        alToolTip(int_index) = alToolTip(int_index) & " <br /><span style='color:#FF8888'> " & str_evento & "</span>"
                    Else
                        alToolTip(int_index) = alToolTip(int_index) & " <br /> " & str_evento
                    End If
                Else
                    alfechas.Add(dat_fecha)
                    If dr("horaFin") = New Date(1900, 1, 1, 0, 0, 0) Or dr("horaFin") = Nothing Then
                        alToolTip.Add("<span style='color:#FF8888'> " & str_evento & "</span>")
                    Else
                        alToolTip.Add(str_evento)
                    End If
                End If
            Next
            ' alfechas and alToolTip are parallel lists: the tooltip at index i belongs to the
            ' date at index i.
            Me.cal_calendario.a_strV_ToolTipXDia = alToolTip
            Me.cal_calendario.a_datV_fechasToolTip = alfechas
            Me.cal_calendario.a_bol_mostrarToolTip = True
        End If
    End Sub


    ''' <summary>
    ''' Changing "register event" turns the required flags on or off immediately.
    ''' </summary>
    Protected Sub chb_guardarEvento_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_guardarEvento.CheckedChanged
        s_habilitarValidadores(Me.chb_guardarEvento.Checked)
    End Sub

    ''' <summary>
    ''' Makes the event inputs required only when the event will be saved. Duration, end and
    ''' estimated time are never required. The rental check runs last, so its values for motive,
    ''' event state, state date and sistema override the ones set here from the checkbox.
    ''' </summary>
    Private Sub s_habilitarValidadores(ByVal p_bol_habilitar As Boolean)

        Me.bus_motivoEvento.a_bln_obligatorio = p_bol_habilitar
        Me.bus_motivoEvento.s_enlazar()
        Me.fec_fechaHoraInicio_ff.a_bln_obligatorio = p_bol_habilitar
        Me.fec_duracion.a_bln_obligatorio = False
        Me.fec_fechaHoraFin_ff.a_bln_obligatorio = False
        Me.fec_horaEstimada_fh.a_bln_obligatorio = False
        Me.bus_usuario.a_bln_obligatorio = p_bol_habilitar
        Me.bus_usuario.s_enlazar()
        Me.bus_estadoEquipo.a_bln_obligatorio = p_bol_habilitar
        Me.bus_estadoEquipo.s_enlazar()
        rfv_horometro.Enabled = p_bol_habilitar


        Me.bus_estadoEvento.a_bln_obligatorio = p_bol_habilitar
        Me.fec_estadoEvento.a_bln_obligatorio = p_bol_habilitar

        Dim bol_alquiler As Boolean
        bol_alquiler = New Global.samm_logica.doc_Alquiler().f_int_obtenerAlquilerActualEquipo(Me.bus_equipo.ValorSeleccionado) <> 0
        s_inicializarControlesEventoparaAlquiler(bol_alquiler)
    End Sub

    ''' <summary>
    ''' Reloads the same URL with a GET, discarding ViewState and the selected event entirely.
    ''' </summary>
    Protected Sub bti_nuevo__Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_nuevo_.Click
        Response.Redirect(Request.RawUrl)
    End Sub

    Protected Sub bus_motivoEvento_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_motivoEvento.seleccionar
        s_enlazarSegunMotivo()
    End Sub

    ''' <summary>
    ''' For each event row it adds a delete confirmation and shortens notes longer than 40
    ''' characters, keeping the full text as a tooltip. Every cell click writes its column index to
    ''' hdd_numCol, and the row's click then selects the row unless that index is the column holding
    ''' the BotonImagen button. This way clicking delete does not also load the event. If several
    ''' columns held such a button, the last one found would be used.
    ''' </summary>
    Protected Sub grd_evento_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grd_evento.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then
            Dim bti_eliminar As controles.BotonImagen
            bti_eliminar = CType(e.Row.FindControl("bti_eliminar"), controles.BotonImagen)
            CType(bti_eliminar, System.Web.UI.WebControls.ImageButton).OnClientClick = "if(!confirm('" & Resources.res_mensajes.confirmarEliminacion() & "'))return false;"
            Dim lbl_notas As Label
            Dim int_numBoton As Integer = 0
            lbl_notas = e.Row.FindControl("lbl_notas")
            If lbl_notas.Text.Length > 40 Then
                lbl_notas.ToolTip = lbl_notas.Text
                lbl_notas.Text = Left(lbl_notas.Text, 40)
            End If
            For t As Integer = 0 To grd_evento.Columns.Count - 1
                e.Row.Cells(t).Attributes("onclick") = "document.getElementById('" & hdd_numCol.ClientID() & "').value='" & t & "';"
                If e.Row.Cells(t).Controls.Count > 1 Then
                    If e.Row.Cells(t).Controls(1).GetType() Is GetType(controles.BotonImagen) Then
                        int_numBoton = t
                    End If

                End If
            Next
            e.Row.Attributes("OnClick") = "if(document.getElementById('" & hdd_numCol.ClientID & "').value!='" & int_numBoton & "'){" & Page.ClientScript.GetPostBackClientHyperlink(grd_evento, "Select$" & e.Row.RowIndex) & "}"

        End If
    End Sub

    ''' <summary>
    ''' Deletes through Produccion.f_str_eliminarEvento. A non-empty result is shown and the grid is
    ''' left as is. Otherwise the whole day is rebound, which also clears any selection.
    ''' </summary>
    Protected Sub grd_evento_RowDeleting(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewDeleteEventArgs) Handles grd_evento.RowDeleting
        Dim str_validacionHora As String = ""
        Dim lbl_id As Label
        lbl_id = CType(Me.grd_evento.Rows(e.RowIndex).FindControl("lbl_id"), Label)
        str_validacionHora = Produccion.f_str_eliminarEvento(lbl_id.Text, f_str_empresaActual(), f_int_usuarioActual())
        If str_validacionHora <> "" Then
            Me.lbl_mensajeHorometro.Text = str_validacionHora
            Exit Sub
        End If
        s_enlazarFecha(fec_fecha.FechaSeleccionada)
    End Sub

    ''' <summary>
    ''' Loads the chosen event into the form and points the failure-print button at its id.
    ''' </summary>
    Protected Sub grd_evento_SelectedIndexChanging(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewSelectEventArgs) Handles grd_evento.SelectedIndexChanging

        Dim lbl_id As Label
        lbl_id = CType(Me.grd_evento.Rows(e.NewSelectedIndex).FindControl("lbl_id"), Label)

        s_enlazar(lbl_id.Text)
        CType(bti_impresionFalla, System.Web.UI.WebControls.ImageButton).Enabled = True
        CType(bti_impresionFalla, System.Web.UI.WebControls.ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('dis_evento','imp',null,null,'&id=" & lbl_id.Text & "');return false;"
    End Sub


    Protected Sub bus_falla_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_falla.seleccionar
        ' Picking a failure copies its text into the event description.
        Me.txt_motivoEvento.Text = Me.bus_falla.TextoSeleccionado

    End Sub

    ''' <summary>
    ''' Reads the "conOt" app setting as a Boolean. A missing key or a value that does not convert
    ''' throws inside the Try, and the page then defaults to True, the OT search.
    ''' </summary>
    Private Function f_bol_tieneOT() As Boolean
        Dim AppReader As New System.Configuration.AppSettingsReader()
        Dim bol_existeOT As Boolean
        Try
            bol_existeOT = AppReader.GetValue("conOt", GetType(String))
        Catch ex As Exception
            bol_existeOT = True
        End Try

        Return bol_existeOT
    End Function

    ''' <summary>
    ''' Adapts the form to the chosen motive. It fills the description with the motive name when the
    ''' description is empty or still equals an existing motive name, so typed text is kept. For
    ''' failure motives it shows and requires the failure fields and may default the user to the
    ''' branch technician. Otherwise the user is required instead. With no motive the failure fields
    ''' are hidden.
    ''' </summary>
    Private Sub s_enlazarSegunMotivo()
        Dim bol_esfalla As Boolean
        If bus_motivoEvento.ValorSeleccionado > 0 Then
            bol_esfalla = Produccion.f_bln_motivoEsFalla(bus_motivoEvento.ValorSeleccionado)
            If txt_motivoEvento.Text = "" Then
                txt_motivoEvento.Text = Me.bus_motivoEvento.TextoSeleccionado
            Else
                ' Single quotes are doubled so the description can sit inside the SQL text literal
                ' of the filter.
                If dis_motivoEvento.f_dttdis_motivoEventos("motivoEvento='" & txt_motivoEvento.Text.Replace("'", "''") & "'", "", "id,motivoEvento", f_str_empresaActual("dis_evento")).Rows.Count > 0 Then
                    txt_motivoEvento.Text = Me.bus_motivoEvento.TextoSeleccionado
                End If
            End If

            ' For a failure on equipment with a branch whose technician is set, that technician
            ' becomes the default user.
            If bus_equipo.ValorSeleccionado > 0 And bol_esfalla Then
                Dim obj_equipo As equ_equipo
                obj_equipo = New equ_equipo(bus_equipo.ValorSeleccionado, f_int_usuarioActual)
                If obj_equipo.a_int_id_sucursal > 0 Then
                    Dim obj_sucursal As ter_sucursal
                    obj_sucursal = New ter_sucursal(obj_equipo.a_int_id_sucursal, f_int_usuarioActual)
                    If obj_sucursal.a_int_id_usuario_tecnico > 0 Then
                        Me.bus_usuario.ValorSeleccionado = obj_sucursal.a_int_id_usuario_tecnico
                    End If
                End If
            End If

            Me.lbl_falla.Visible = bol_esfalla
            Me.lbl_causa.Visible = bol_esfalla
            Me.lbl_metodoDeteccion.Visible = bol_esfalla
            Me.bus_falla.Visible = bol_esfalla
            Me.bus_causaFalla.Visible = bol_esfalla
            Me.bus_metodoDeteccion.Visible = bol_esfalla
            Me.lbl_duracion.CssClass = "lbl"
            ' The CSS class "lblobligatorio" marks the label as mandatory. The user is mandatory
            ' only for motives that are not failures.
            Me.lbl_id_usuario.CssClass = "lbl" & IIf(Not bol_esfalla, "obligatorio", "")
            Me.lbl_fechaHoraFin_ff.CssClass = "lbl"
            Me.lbl_falla.CssClass = "lbl" & IIf(bol_esfalla, "obligatorio", "")

            Me.bus_falla.a_bln_obligatorio = bol_esfalla
            Me.bus_usuario.a_bln_obligatorio = Not bol_esfalla
            Me.fec_duracion.a_bln_obligatorio = False
            Me.fec_fechaHoraFin_ff.a_bln_obligatorio = False
            Me.bus_falla.s_enlazar()
            Me.bus_causaFalla.s_enlazar()
            Me.bus_usuario.s_enlazar()

        Else
            Me.lbl_falla.Visible = False
            Me.lbl_causa.Visible = False
            Me.lbl_metodoDeteccion.Visible = False
            Me.lbl_duracion.CssClass = "lbl"
            Me.lbl_id_usuario.CssClass = "lblobligatorio"
            Me.lbl_fechaHoraFin_ff.CssClass = "lbl"
            Me.bus_falla.Visible = False
            Me.bus_causaFalla.Visible = False
            Me.bus_metodoDeteccion.Visible = False

            Me.bus_falla.a_bln_obligatorio = False
            Me.bus_usuario.a_bln_obligatorio = True
            Me.fec_duracion.a_bln_obligatorio = False
            Me.fec_fechaHoraFin_ff.a_bln_obligatorio = False

            Me.bus_usuario.s_enlazar()
        End If

    End Sub

    ''' <summary>
    ''' Marks every row red and cuts fecha to its date part, so the calendar matches whole days. It
    ''' modifies and returns the same table. Because Columns.Add throws on a duplicate name, the
    ''' table must not already have an "estilo" column.
    ''' </summary>
    Private Function f_dtt_estiloGrilla(ByVal p_dtt_fechas As DataTable) As DataTable
        Dim dtt_temp As DataTable
        dtt_temp = p_dtt_fechas
        dtt_temp.Columns.Add("estilo", GetType(Integer))

        For Each dr As DataRow In dtt_temp.Rows
            dr("estilo") = enu_coloresCalendario.rojo
            dr("fecha") = CDate(dr("fecha")).Date
        Next

        Return dtt_temp
    End Function

    ''' <summary>
    ''' Lists every open event of the equipment from 1900 up to four months after the shown month.
    ''' When there are any, it shows the panel, the close button and a state search defaulted to the
    ''' equipment's current state. The header labels are set after DataBind because HeaderRow exists
    ''' only then.
    ''' </summary>
    Private Sub s_enlazarGrillaEventosAbiertos()

        Dim dtt_eventosAbiertos As DataTable
        Dim obj_equipo As equ_equipo
        obj_equipo = New equ_equipo(Me.bus_equipo.ValorSeleccionado, f_int_usuarioActual)
        dtt_eventosAbiertos = Produccion.f_dtt_eventosAbiertosEquipo(Me.bus_equipo.ValorSeleccionado, CDate("01/01/1900"), Me.cal_calendario.a_dat_fechaMostrada.AddMonths(4), f_str_empresaActual())
        If dtt_eventosAbiertos.Rows.Count > 0 Then
            Me.pnl_eventosAbiertos.Visible = True
            Me.pnl_eventosAbiertos.GroupingText = f_str_textoDesdeArchivoRecurso("res_etiquetas_dis", "eventosAbiertos")
            Me.grd_eventosAbiertos.DataSource = dtt_eventosAbiertos
            Me.grd_eventosAbiertos.DataBind()
            bti_guardarEventosAbiertos.Visible = True
            CType(grd_eventosAbiertos.HeaderRow.FindControl("lbl_cabeceraEventoAbierto"), Label).Text = f_str_textoDesdeArchivoRecurso("res_campoGrilla", "dis_evento_catalogo_id_evento")
            CType(grd_eventosAbiertos.HeaderRow.FindControl("lbl_horaEventoAbierto"), Label).Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_dis", "fechaHoraFin")
            CType(grd_eventosAbiertos.HeaderRow.FindControl("lbl_horaInicioEventoAbierto"), Label).Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_dis", "fechaInicio")
            Me.lbl_estadoEquipoEventosAbiertos.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "equ_estadoequipo_estadoequipo")
            Me.lbl_estadoEquipoEventosAbiertos.Visible = True
            Me.bus_estadoEquipoEventosAbiertos.Visible = True
            Me.bus_estadoEquipoEventosAbiertos.ValorSeleccionado = obj_equipo.a_int_id_estadoEquipo
            Me.bus_estadoEquipoEventosAbiertos.s_enlazar()


        Else
            Me.pnl_eventosAbiertos.Visible = False
            Me.bti_guardarEventosAbiertos.Visible = False
            Me.lbl_estadoEquipoEventosAbiertos.Visible = False
            Me.bus_estadoEquipoEventosAbiertos.Visible = False
            bus_estadoEquipoEventosAbiertos.a_bln_obligatorio = False

        End If
    End Sub


    ''' <summary>
    ''' Closes open events from the panel. For each row whose end picker is set, the end becomes the
    ''' selected day (fec_fecha) plus the picker's hour only, ignoring its minutes and its own date.
    ''' For example, a selected day D with 17:45 gives D 17:00. An event starting at D 18:00 is
    ''' rejected with fechaIncorrecta. Accepted events are saved, their first state row is
    ''' synchronised, and the equipment gets the state chosen in the panel.
    ''' </summary>
    Protected Sub bti_guardarEventosAbiertos_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_guardarEventosAbiertos.Click
        Dim lbl_idEventoAbierto As Label
        Dim lbl_fechaInicioEventoAbierto As Label
        Dim fec_fechaFin As website.samm_controles.fechaAvanzada
        Dim obj_equipo As equ_equipo
        Dim str_validacion As String
        obj_equipo = New equ_equipo(bus_equipo.ValorSeleccionado, f_int_usuarioActual())
        Dim obj_evento As dis_evento
        str_validacion = ""
        lbl_mensajeEventoAbierto.Text = ""
        For Each dr As GridViewRow In Me.grd_eventosAbiertos.Rows
            fec_fechaFin = dr.FindControl("fec_fechaHoraFinEventoAbierto")
            ' Rows left empty, or holding the 1 Jan 1900 value, are skipped, so only events given
            ' an end are closed.
            If fec_fechaFin.FechaSeleccionada <> Nothing And fec_fechaFin.FechaSeleccionada <> New Date(1900, 1, 1, 0, 0, 0) Then
                lbl_idEventoAbierto = dr.FindControl("lbl_idEventoAbierto")
                lbl_fechaInicioEventoAbierto = dr.FindControl("lbl_fechaInicioEventoAbierto")
                obj_evento = New dis_evento(lbl_idEventoAbierto.Text, f_int_usuarioActual)
                If obj_evento.a_dat_fechaHoraInicio_ff < fec_fecha.FechaSeleccionada.Date.AddHours(fec_fechaFin.FechaSeleccionada.Hour) Then
                    obj_evento.a_dat_duracion_hh = fec_fecha.FechaSeleccionada.Date.AddHours(fec_fechaFin.FechaSeleccionada.Hour)
                    str_validacion = obj_evento.f_strActualizar(Nothing)
                    Dim dtt_estadoEvento = dis_evento_estadoEvento.f_dttdis_evento_estadoEventos("id_evento=" & obj_evento.a_int_id, "", "id", f_str_empresaActual("dis_evento"))
                    ' Takes the event's first state row, so every open event closed here must have
                    ' at least one dis_evento_estadoEvento row, or this indexing throws.
                    Dim obj_estadoEvento = New dis_evento_estadoEvento(dtt_estadoEvento.Rows(0)("id"), f_int_usuarioActual())
                    Produccion.f_str_sincronizarFechasIniciales(obj_estadoEvento, obj_evento, False)
                    obj_equipo.a_int_id_estadoEquipo = bus_estadoEquipoEventosAbiertos.ValorSeleccionado
                    str_validacion = str_validacion & obj_equipo.f_strActualizar(Nothing)
                    Dim obj_estadoEquipo = New equ_estadoEquipo(obj_equipo.a_int_id_estadoEquipo, -1)
                    lbl_estadoActual.Text = obj_estadoEquipo.a_str_estadoEquipo
                Else
                    lbl_mensajeEventoAbierto.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_dis", "fechaIncorrecta") & ": " & lbl_fechaInicioEventoAbierto.Text

                End If
            End If
        Next
        ' Whatever remains in str_validacion after the loop is looked up as a resource key in
        ' res_mensajes. This replaces any fechaIncorrecta text set during the loop.
        If str_validacion <> "" Then
            lbl_mensajeEventoAbierto.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", str_validacion)
        End If
        s_enlazarGrillaEventosAbiertos()
        s_enlazarGrilla(fec_fecha.FechaSeleccionada)
    End Sub

    ''' <summary>
    ''' Opens the state-history control inside popInterno for the event currently held in ViewState.
    ''' </summary>
    Protected Sub bti_historicoEstatus_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs)
        With popInterno
            .a_str_control = "../controles/dis/pop_historicoEstatus.ascx"
            .a_str_titulo = f_str_textoDesdeArchivoRecurso("res_etiquetas_dis", "pop_historicoEstatus")
            .a_str_parametro = Me.ViewState("a_int_idRegistroSeleccionado")
            .a_bol_visible = True
        End With
    End Sub

    ''' <summary>
    ''' With an active rental, sistema, event state, motive and state date become optional and their
    ''' labels lose the "lblobligatorio" class. Without a rental they are required.
    ''' </summary>
    Private Sub s_inicializarControlesEventoparaAlquiler(ByVal p_bol As Boolean)
        'True: hay un alquiler activo en el equipo
        'False: no hay un alquiler actual en el equipo
        bus_sistema.a_bln_obligatorio = Not p_bol
        bus_estadoEvento.a_bln_obligatorio = Not p_bol
        bus_motivoEvento.a_bln_obligatorio = Not p_bol
        fec_estadoEvento.a_bln_obligatorio = Not p_bol
        If p_bol Then
            lbl_estadoEvento.CssClass = "lbl"
            lbl_id_motivoEvento.CssClass = "lbl"
            lbl_sistema.CssClass = "lbl"
        Else
            lbl_estadoEvento.CssClass = "lblobligatorio"
            lbl_id_motivoEvento.CssClass = "lblobligatorio"
            lbl_sistema.CssClass = "lblobligatorio"
        End If
    End Sub
End Class
End Namespace
