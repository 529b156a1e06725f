' Web form for entering a week of hour-meter readings per equipment. On first load
' s_inicializarControles sets up the captions, the week calendar and the permissions. The user
' picks search criteria, and bti_filtro builds a filter string that s_enlazarPlantilla uses to
' bind matching equipment to grd_horometros. Its RowDataBound handler adds day numbers to the
' header and opens input only for past days. bti_guardar reads each row's seven day boxes into a
' DataTable, and f_str_actualizarHorometros saves each entered value dated Monday plus the day
' offset, at the hour and minute of fec_ultimaLectura_fh. The Monday of cal_calendario's selected
' date, from f_dat_encontrarLunes, anchors the headers, the editable days, the previous readings
' and the saved dates.
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_logica

Namespace samm_web
Public Class forms_equ_horometros
    Inherits FormularioASPX

    Protected WithEvents lbl_tituloPagina As System.Web.UI.WebControls.Label
    Protected WithEvents bocadillo1 As controles_general_bocadillo
    Protected WithEvents cal_calendario As controles_general_calendario
    Protected WithEvents lbl_id_tercero As System.Web.UI.WebControls.Label
    Protected WithEvents bus_tercero As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_id_estadoEquipo As System.Web.UI.WebControls.Label
    Protected WithEvents bus_estadoEquipo As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_id_sucursal As System.Web.UI.WebControls.Label
    Protected WithEvents bus_sucursal As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_id_catalogo_equipo As System.Web.UI.WebControls.Label
    Protected WithEvents bus_catalogo_equipo As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_id_zona As System.Web.UI.WebControls.Label
    Protected WithEvents bus_zona As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_id_familia As System.Web.UI.WebControls.Label
    Protected WithEvents bus_familia As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents bti_filtro As Global.controles.BotonImagen
    Protected WithEvents lbl_mensajeFiltro As System.Web.UI.WebControls.Label
    Protected WithEvents lbl_ultimaLectura_hh As System.Web.UI.WebControls.Label
    Protected WithEvents fec_ultimaLectura_fh As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents hyp_importarHorometro As System.Web.UI.WebControls.HyperLink
    Protected WithEvents grd_horometros As System.Web.UI.WebControls.GridView
    Protected WithEvents bti_guardar As Global.controles.BotonImagen
    Protected WithEvents lbl_mensaje As System.Web.UI.WebControls.Label
    Protected WithEvents popup1 As Global.website.samm_controles.controles_general_popup

    ''' <summary>
    ''' Runs on every request. Controls are initialized only on the first request, but popup1 is
    ''' handed to the base class every time because page fields are rebuilt on each request.
    ''' </summary>
    Protected Sub Page_Load1(sender As Object, e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            Call s_inicializarControles()
        End If
        'Inicializar la variable de la clase padre (FormularioASPX) para que pueda ingresar datos en el popup
        MyBase.popup = popup1
    End Sub
    Private Sub s_inicializarControles()
        lbl_tituloPagina.Text = web.f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_equ_horometro")

        lbl_id_catalogo_equipo.Text = Resources.res_metadata.equ_equipo_id_catalogo_equipo
        lbl_id_sucursal.Text = Resources.res_metadata.equ_equipo_id_sucursal
        lbl_id_zona.Text = Resources.res_metadata.equ_equipo_id_zona
        lbl_id_tercero.Text = Resources.res_metadata.equ_equipo_id_tercero

        lbl_id_estadoEquipo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_id_estadoequipo")
        lbl_id_familia.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_id_familia")
        lbl_ultimaLectura_hh.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_ultimalectura_fh")
        hyp_importarHorometro.NavigateUrl = "javascript:popup_ventanaNuevo('.','','','','&t=hor&tab=equ_equipo&id=1')"
        cal_calendario.a_bln_seleccionarSemana = True
        ' The calendar starts in week mode on today. Every date the page uses is derived from this
        ' selected date through f_dat_encontrarLunes or f_dat_encontrarDomingo.
        cal_calendario.a_dat_fechaSeleccionada = Now
        Dim sbl_seguridad As New Seguridad
        ' The current role comes as text and is converted to an integer to load its permissions.
        ' The save button shows only when that role has the "variables" permission on equ_equipo.
        sbl_seguridad.s_setPermisos(CInt(web.f_str_rolActual))
        bti_guardar.Visible = sbl_seguridad.f_bln_tienePermiso("equ_equipo", "variables")
        ' The catalog search offers only entries matching manejaHorometro=1.
        bus_catalogo_equipo.a_str_filtros = "manejaHorometro=1"
        bus_catalogo_equipo.s_enlazar()
        hyp_importarHorometro.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "importarExcel")
        bus_sucursal.a_bol_recursivoTodoelArbol = True
    End Sub
    ''' <summary>
    ''' When a tercero is picked, the sucursal search is narrowed to that tercero through a
    ''' temporary filter and rebound.
    ''' </summary>
    Protected Sub bus_tercero_seleccionar(sender As Object, e As System.EventArgs) Handles bus_tercero.seleccionar
        bus_sucursal.a_str_filtroTemporal = "id_tercero=" & bus_tercero.ValorSeleccionado
        bus_sucursal.s_enlazar()
    End Sub
    ''' <summary>
    ''' Clears any earlier "specify a search" message before rebinding with the current criteria.
    ''' </summary>
    Protected Sub bti_filtro_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_filtro.Click
        lbl_mensajeFiltro.Text = ""
        s_enlazarPlantilla(f_str_obtenerFiltro())
    End Sub
    ''' <summary>
    ''' Builds the SQL-style condition from the search controls. It always starts with the
    ''' hour-meter condition and appends " and ..." for each control whose selected value is above
    ''' 0. Example: sucursal 4 and zona 9 give "[cat_catalogo.equipo_manejaHorometro]=1 and
    ''' [id_sucursal] =4 and [id_zona] =9". Family is matched through a subquery on cat_catalogo.
    ''' </summary>
    Private Function f_str_obtenerFiltro() As String
        Dim lstr_res As String = "[cat_catalogo.equipo_manejaHorometro]=1"
        If bus_catalogo_equipo.ValorSeleccionado > 0 Then
            lstr_res &= " and [id_catalogo.equipo] =" & bus_catalogo_equipo.ValorSeleccionado
        End If
        If bus_sucursal.ValorSeleccionado > 0 Then
            lstr_res &= " and [id_sucursal] =" & bus_sucursal.ValorSeleccionado
        End If
        If bus_zona.ValorSeleccionado > 0 Then
            lstr_res &= " and [id_zona] =" & bus_zona.ValorSeleccionado
        End If
        If bus_tercero.ValorSeleccionado > 0 Then
            lstr_res &= " and [id_tercero] =" & bus_tercero.ValorSeleccionado
        End If
        If bus_estadoEquipo.ValorSeleccionado > 0 Then
            lstr_res &= " and [id_estadoEquipo] =" & bus_estadoEquipo.ValorSeleccionado
        End If
        If bus_familia.ValorSeleccionado > 0 Then
            lstr_res &= " and [id_catalogo.equipo] in (select id from [cat_catalogo] where id_familia=" & bus_familia.ValorSeleccionado & ")"
        End If
        Return lstr_res
    End Function
    ''' <summary>
    ''' Binds the grid only when at least one criterion was added. An empty filter, or the bare base
    ''' condition from f_str_obtenerFiltro, shows a message instead and leaves the grid untouched.
    ''' </summary>
    Private Sub s_enlazarPlantilla(ByVal p_str_filtro As String)
        Dim ldtt_data As DataTable
        If p_str_filtro = "" Or p_str_filtro = "[cat_catalogo.equipo_manejaHorometro]=1" Then
            lbl_mensajeFiltro.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "especificarBusqueda")
        Else
            ' Loads id and equipo of the matching equipment for the current company. Binding
            ' raises grd_horometros_RowDataBound for the header and for each row.
            ldtt_data = capadatos.samm_datos.equ_equipo.f_dttequ_equipos(p_str_filtro, "", "id,equipo", web.f_str_empresaActual("equ_equipo"))
            grd_horometros.DataSource = ldtt_data
            grd_horometros.DataBind()

        End If
    End Sub
    '-----------------------------------------------------------------------------------------
    '- DESCRIPCION: Detecta el tipo de celda (Cabecera o Detalle)
    '- y la inicializan con las propiedades indicadas.
    '------------------------------------------------------------------------------------------
    Protected Sub grd_horometros_RowDataBound(ByVal sender As Object, ByVal e As GridViewRowEventArgs) Handles grd_horometros.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then 'GridviewRow de tipo datarow: Celda de Detalle (Fila)
            s_propiedadesFila(e.Row)
        ElseIf e.Row.RowType = DataControlRowType.Header Then 'DataControlRowType.Header = 0 = cabecera
            ' Cells from index 2 onward are taken as the weekdays starting on Monday. Cell 2 gets
            ' Monday's day of the month, cell 3 gets Tuesday's, and so on, each inside a
            ' diaCalendario span.
            For i As Integer = 2 To e.Row.Cells.Count - 1
                With e.Row.Cells(i)
                    .Text &= " <span class='diaCalendario'>" & f_dat_encontrarLunes(cal_calendario.a_dat_fechaSeleccionada).AddDays(Fix(i) - 2).Day & "</span>"
                End With
            Next
        End If
    End Sub
    ''' <summary>
    ''' Prepares one equipment row: it shortens the name, opens input only for days already reached,
    ''' and wires the button that shows previous readings.
    ''' </summary>
    Private Sub s_propiedadesFila(ByVal p_fila As GridViewRow)
        Dim lhyp_equipo As HyperLink = p_fila.FindControl("hyp_equipo")
        ' Names longer than 30 characters are cut to 30, and the full text is kept in the tooltip.
        If lhyp_equipo.Text.Length > 30 Then
            lhyp_equipo.ToolTip = lhyp_equipo.Text
            lhyp_equipo.Text = lhyp_equipo.Text.Substring(0, 30)
        End If
        ' These names must match the txt_ and ftb_ control IDs in the row template. Their order
        ' gives the offset from Monday, from lunes 0 to domingo 6.
        Dim lstr_dias() As String = "lunes,martes,miercoles,jueves,viernes,sabado,domingo".Split(","c)
        Dim ltxt_dia As TextBox
        Dim li_dia As Integer = 0
        For Each dia As String In lstr_dias
            ltxt_dia = p_fila.FindControl("txt_" & dia)
            ' A day is editable only if Monday plus its offset lies before the present moment. The
            ' time of day of the selected date is carried into this comparison, so whether today's
            ' box is open depends on that time.
            If f_dat_encontrarLunes(cal_calendario.a_dat_fechaSeleccionada).AddDays(li_dia) < Now Then
                Dim lftxt_caracteres As AjaxControlToolkit.FilteredTextBoxExtender = p_fila.FindControl("ftb_" & dia)
                ' The filter extender lets the current culture's decimal separator through. When
                ' that separator is a comma, the box also gets the pulsaNumero key handler.
                lftxt_caracteres.ValidChars = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
                If lftxt_caracteres.ValidChars = "," Then
                    ltxt_dia.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
                End If
            Else
                ' Days still in the future are hidden, so no value can be typed for them.
                ltxt_dia.Visible = False
            End If
            li_dia += 1
        Next

        'Rellenar las lecturas anteriores
        Dim llbl_id As Label = p_fila.FindControl("lbl_id")
        Dim lbti_mostrarHorometros As controles.BotonImagen = p_fila.FindControl("bti_mostrarHorometros")
        ' The previous readings are rendered as HTML at binding time and embedded in a
        ' single-quoted JavaScript string that the bubble shows.
        lbti_mostrarHorometros.OnClientClick = "javascript:s_mostrarBocadillo(event,'" & f_str_horometrosAnteriores(CInt(llbl_id.Text)) & "');return false;"
        'Ocultar el bocadillo cuando sale el control del foco del usuario (BlurEvent)
        lbti_mostrarHorometros.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        lbti_mostrarHorometros.ToolTip = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "horometrosSemana")
    End Sub
    ''' <summary>
    ''' Returns the bubble's readings as HTML lines, ordered by horometro descending and excluding
    ''' id_tipoTrazabilidad 3. It tries three queries in order: first, readings after the selected
    ''' week's Monday and before both today and that week's Sunday; then the single highest reading
    ''' before the selected date; then the single highest reading at any date. It returns an empty
    ''' string when the equipment has no readings.
    ''' </summary>
    Private Function f_str_horometrosAnteriores(ByVal p_int_idEquipo As Integer) As String

        Dim ldtt As DataTable = equ_trazabilidad.f_dttequ_trazabilidades("id_tipoTrazabilidad<>" & 3 & " and fecha_ff>" & Quavavan.f_str_fechaBD(f_dat_encontrarLunes(cal_calendario.a_dat_fechaSeleccionada)) & " and fecha_ff<" & Quavavan.f_str_fechaBD(Now.Date) & " and fecha_ff<" & Quavavan.f_str_fechaBD(f_dat_encontrarDomingo(cal_calendario.a_dat_fechaSeleccionada)) & " and id_equipo=" & p_int_idEquipo, "horometro desc", "id,horometro,fecha_ff", web.f_str_empresaActual("equ_trazabilidad"))
        Dim lstr_res As String = ""
        If ldtt.Rows.Count = 0 Then
            ldtt = equ_trazabilidad.f_dttequ_trazabilidades("id_tipoTrazabilidad<>" & 3 & " and fecha_ff<" & Quavavan.f_str_fechaBD(cal_calendario.a_dat_fechaSeleccionada) & " and id_equipo=" & p_int_idEquipo, "horometro desc", "top 1 id,horometro,fecha_ff", web.f_str_empresaActual("equ_trazabilidad"))
        End If
        If ldtt.Rows.Count = 0 Then
            ldtt = equ_trazabilidad.f_dttequ_trazabilidades("id_tipoTrazabilidad<>" & 3 & " and id_equipo=" & p_int_idEquipo, "horometro desc", "top 1 id,horometro,fecha_ff", web.f_str_empresaActual("equ_trazabilidad"))
        End If
        For Each lrow_hor As DataRow In ldtt.Rows
            ' Each reading is one non-wrapping line showing its date and time and the value with
            ' two decimals. For example, 1234.5 shows as 1,234.50 in a culture that uses comma
            ' grouping.
            lstr_res &= "<span style=""white-space:nowrap;"">" & Format(lrow_hor("fecha_ff"), "dd/MM/yyyy HH:mm") & "  " & FormatNumber(lrow_hor("horometro"), 2) & "</span><br />"
        Next
        Return lstr_res
    End Function
    Protected Sub bti_guardar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_guardar.Click
        s_guardar()
    End Sub
    ''' <summary>
    ''' Collects every grid row's typed values into a table with one column per weekday plus id. It
    ''' then saves them and reports either success or the accumulated errors.
    ''' </summary>
    Private Sub s_guardar()
        Dim ldtt As New DataTable
        'Montar la tabla con todos los datos
        With ldtt.Columns
            ' Column order matters. f_str_actualizarHorometros turns each day column's position
            ' into the offset from Monday, so lunes must stay first and domingo last among the
            ' days.
            .Add("lunes")
            .Add("martes")
            .Add("miercoles")
            .Add("jueves")
            .Add("viernes")
            .Add("sabado")
            .Add("domingo")
            .Add("id")
        End With
        For Each rowGroup As GridViewRow In grd_horometros.Rows
            Dim lrow As DataRow = ldtt.NewRow
            Dim llbl_id As Label = rowGroup.FindControl("lbl_id")
            ' lbl_id holds the equipment id, which f_str_actualizarHorometros later converts with
            ' CInt.
            lrow("id") = llbl_id.Text
            For Each lcol_metadata As DataColumn In ldtt.Columns
                If lcol_metadata.ColumnName <> "id" Then
                    'No deja escribir dentro del rowgroup porque se pierden los datos leidos
                    Dim ltxt_dia As TextBox = rowGroup.FindControl("txt_" & lcol_metadata.ColumnName)
                    Dim ldbl_valor As Double
                    If ltxt_dia.Text <> "" AndAlso Double.TryParse(ltxt_dia.Text, Globalization.NumberStyles.Any, Globalization.CultureInfo.CurrentCulture, ldbl_valor) Then
                        ' The conversion uses the current culture, so the separator typed must match it.
                        lrow(lcol_metadata.ColumnName) = ldbl_valor
                    Else
                        ' -1 marks an empty or unreadable day. f_str_actualizarEquipo only saves values greater
                        ' than -1, so such days are skipped.
                        lrow(lcol_metadata.ColumnName) = -1
                    End If
                End If
            Next
            ldtt.Rows.Add(lrow)
        Next
        ' All readings are dated from the Monday of the selected week. Only the hour and minute of
        ' fec_ultimaLectura_fh are used.
        Dim lstr_res As String = f_str_actualizarHorometros(ldtt, f_dat_encontrarLunes(cal_calendario.a_dat_fechaSeleccionada), fec_ultimaLectura_fh.FechaSeleccionada, web.f_int_usuarioActual, web.f_str_empresaActual("equ_trazabilidad"), web.f_str_licencia(True))
        ' An empty result means no save call reported an error. This includes the case where
        ' nothing was entered at all.
        If lstr_res = "" Then
            lbl_mensaje.Text = Resources.res_mensajes.actualizacionSatisfactoria
        Else
            lbl_mensaje.Text = Resources.res_mensajes.errorGuardar & "<br />" & lstr_res
        End If
    End Sub
    ''' <summary>
    ''' Walks every row and every day column, passing each value with its day offset to
    ''' f_str_actualizarEquipo. It concatenates the error text each call returns.
    ''' </summary>
    Private Function f_str_actualizarHorometros(ByVal p_dtt As DataTable, ByVal p_dat_fechaLunes As DateTime, ByVal p_dat_hora As DateTime, ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String) As String
        Dim lstr_res As String = ""
        Dim li_dia As Integer = 0
        For Each lrow As DataRow In p_dtt.Rows
            Dim li_idEquipo As Integer = CInt(lrow("id"))
            ' The offset restarts at 0 for each equipment and advances only on day columns. So
            ' lunes is 0 and domingo 6, wherever the id column sits.
            li_dia = 0
            For Each lcol_metadata As DataColumn In p_dtt.Columns
                If lcol_metadata.ColumnName <> "id" Then
                    lstr_res &= f_str_actualizarEquipo(li_idEquipo, CDbl(lrow(lcol_metadata.ColumnName)), lcol_metadata.ColumnName, p_dat_fechaLunes, p_dat_hora, li_dia, p_int_idUsuario)
                    li_dia += 1
                End If
            Next
        Next
        Return lstr_res
    End Function
    ''' <summary>
    ''' Moves a date back to the Monday of its week, treating Sunday as the week's last day; the
    ''' time of day is kept. Example: a Wednesday has DayOfWeek 3, so 3 - 1 = 2 days are subtracted,
    ''' while a Sunday goes back 6 days.
    ''' </summary>
    Private Function f_dat_encontrarLunes(ByVal p_dat_fecha As DateTime) As DateTime
        If p_dat_fecha.DayOfWeek = DayOfWeek.Sunday Then
            p_dat_fecha = p_dat_fecha.AddDays(-6)
        ElseIf p_dat_fecha.DayOfWeek <> DayOfWeek.Monday Then
            Dim li_dia As Integer = p_dat_fecha.DayOfWeek
            li_dia -= 1 'Restarle 1, el número del dia del dia anterior
            p_dat_fecha = p_dat_fecha.AddDays(-li_dia)
        End If
        Return p_dat_fecha
    End Function
    ''' <summary>
    ''' Moves a date forward to the Sunday ending its week, keeping the time of day. Example: a
    ''' Thursday (DayOfWeek 4) gets 7 - 4 = 3 days added, while a Sunday stays as it is.
    ''' </summary>
    Private Function f_dat_encontrarDomingo(ByVal p_dat_fecha As DateTime) As DateTime
        If p_dat_fecha.DayOfWeek <> DayOfWeek.Sunday Then
            Dim li_dia As Integer = p_dat_fecha.DayOfWeek
            p_dat_fecha = p_dat_fecha.AddDays(7 - li_dia)
        End If
        Return p_dat_fecha
    End Function
    ''' <summary>
    ''' Saves one reading and returns an HTML error line. It returns an empty string on success, or
    ''' when the value is -1 or lower and nothing is saved.
    ''' </summary>
    Private Function f_str_actualizarEquipo(ByVal p_int_idEquipo As Integer, ByVal p_dbl_horometro As Double, ByVal p_str_dia As String, ByVal p_dat_fechaLunes As DateTime, ByVal p_dat_hora As DateTime, ByVal p_int_dia As Integer, ByVal p_int_idUsuario As Integer) As String
        Dim lstr_res As String = ""
        If p_dbl_horometro > -1 Then
            ' The timestamp is the week's Monday plus p_int_dia days, at p_dat_hora's hour and
            ' minute with zero seconds. For example, offset 2 with a 14:30 time gives Wednesday of
            ' that week at 14:30.
            Dim ldat_fecha As New DateTime(p_dat_fechaLunes.AddDays(p_int_dia).Year, p_dat_fechaLunes.AddDays(p_int_dia).Month, p_dat_fechaLunes.AddDays(p_int_dia).Day, p_dat_hora.Hour, p_dat_hora.Minute, 0)
            Dim lstr_error As String = Equipo.f_str_actualizarHorometro(p_int_idEquipo, p_dbl_horometro, ldat_fecha, p_int_idUsuario, enu_tipoTraza.horometroAction)
            If lstr_error <> "" Then
                ' On failure, the equipment is loaded only to put its name in the message, next to
                ' the rejected value and date.
                Dim obj_equipo As New equ_equipo(p_int_idEquipo, p_int_idUsuario)
                lstr_res &= lstr_error & ": " & obj_equipo.a_str_equipo & " " & p_dbl_horometro & " " & ldat_fecha & "<br />"
            End If
        End If

        Return lstr_res
    End Function
    ''' <summary>
    ''' After a date is picked, the calendar stays in week mode and its date moves to that week's
    ''' Monday. The grid is then rebound with the current criteria, so the headers, editable days
    ''' and bubbles follow the new week.
    ''' </summary>
    Protected Sub cal_calendario_seleccionarFecha(sender As Object, e As EventArgs) Handles cal_calendario.seleccionarFecha
        cal_calendario.a_bln_seleccionarSemana = True
        cal_calendario.a_dat_fechaSeleccionada = f_dat_encontrarLunes(cal_calendario.a_dat_fechaSeleccionada)
        s_enlazarPlantilla(f_str_obtenerFiltro)
    End Sub


End Class
End Namespace
