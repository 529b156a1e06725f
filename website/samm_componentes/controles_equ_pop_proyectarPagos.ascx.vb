Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_controles
Imports website.samm_web
Imports controles

Namespace samm_componentes
''' <summary>
''' Componente que permite programar los pagos de un alquiler
''' </summary>
Partial Class controles_equ_pop_proyectarPagos
    Inherits Componente

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        ' CInt throws on a non-numeric parameter. A value of 0 or less leaves the grid and the
        ' lists empty.
        a_int_idRegistro = CInt(p_str)
        If a_int_idRegistro > 0 Then 'se consulta el alquiler
            'se consultan los equipos
            Dim dtt_equipos As DataTable
            Dim alq As equ_alquiler
            ' Lists only details whose return date still holds 1900-01-01, the same value this
            ' control writes for an unset invoice date. The select list starts every row with
            ' periodo 2 and its stored valorPeriodo.
            dtt_equipos = equ_detalleAlquiler.f_dttequ_detalleAlquileres("id_alquiler=" & a_int_idRegistro & " and fechaDevolucion_ff=" & Idae.f_str_fechaBD(New Date(1900, 1, 1)), "", "id,id_equipo,equ_equipo_equipo as equipo,fechadespacho_ff as despacho,fechaultimafactura_fh,valorperiodo,valorHora,valorMes,2 as periodo", f_str_empresaActual("equ_detalleAlquiler"))
            For Each row As DataRow In dtt_equipos.Rows
                ' The hourly check runs after the monthly one, so a row with both rates is charged
                ' by the hour. A row with neither keeps periodo 2.
                If row.Item("valorMes") > 0 Then
                    row.Item("valorPeriodo") = row.Item("valorMes")
                    row.Item("periodo") = enu_periodoAlquiler.mensual
                End If
                If row.Item("valorHora") > 0 Then
                    row.Item("valorPeriodo") = row.Item("valorHora")
                    row.Item("periodo") = enu_periodoAlquiler.horas
                End If
            Next
            grd_detalleAlquiler.DataSource = dtt_equipos
            grd_detalleAlquiler.DataBind()
            ' HeaderRow can be Nothing when no rows were bound, hence the guard. The client script
            ' receives the grid id and row count to toggle every row.
            If grd_detalleAlquiler.Rows.Count > 0 Then
                DirectCast(grd_detalleAlquiler.HeaderRow.FindControl("chb_seleccionar"), CheckBox).Attributes("onclick") = "s_checkTodoEquipo(this," & grd_detalleAlquiler.ClientID & "," & grd_detalleAlquiler.Rows.Count & ");"
                DirectCast(grd_detalleAlquiler.HeaderRow.FindControl("chb_seleccionar"), CheckBox).Checked = False
            End If
            alq = New equ_alquiler(a_int_idRegistro, f_int_usuarioActual())
            ' The plan starts by default on the rental's commitment date.
            fec_inicioVisitas.FechaSeleccionada = alq.a_dat_fechaCompromiso_ff
            s_inicializarControles()
        End If
    End Sub

    Private Sub s_inicializarControles()
        drp_frecuencia.Attributes("onchange") = "javascript:habilitarEstrategia(event,'" & drp_estrategia.ClientID & "','" & rfv_estrategia.ClientID & "','" & drp_dias_1.ClientID & "','" & rfv_dias_1.ClientID & "')"
        'estrategia
        drp_estrategia.Items.Add(New ListItem(Resources.res_controles.seleccione, ""))
        ' These values are what f_str_generarMensual branches on: 0 is a fixed day of the month, 1
        ' to 4 the nth weekday, 5 the last weekday.
        drp_estrategia.Items.Add(New ListItem("Dia Calendario", "0"))
        drp_estrategia.Items.Add(New ListItem("1ro", "1"))
        drp_estrategia.Items.Add(New ListItem("2do", "2"))
        drp_estrategia.Items.Add(New ListItem("3ro", "3"))
        drp_estrategia.Items.Add(New ListItem("4to", "4"))
        drp_estrategia.Items.Add(New ListItem("Ultimo", "5"))
        drp_estrategia.Attributes("onchange") = "javascript:habilitarDias(event,'" & drp_dias_1.ClientID & "','" & drp_dias_2.ClientID & "','" & rfv_dias_1.ClientID & "','" & rfv_dias_2.ClientID & "')"
        'dias del mes
        For i As Integer = 1 To 31
            ' Day 31 is allowed here. f_str_generarMensual clamps it to the length of the month.
            drp_dias_1.Items.Add(New ListItem(i, i))
        Next
        drp_dias_1.Items.Insert(0, New ListItem(Resources.res_controles.seleccione, ""))
        'dias de la semana
        drp_dias_2.Items.Add(New ListItem(Resources.res_controles.seleccione, ""))
        ' The 2008-03-31 base is a Monday, so values 1 to 7 run Monday to Sunday. Names come from
        ' the current culture through "dddd".
        drp_dias_2.Items.Add(New ListItem(Format(New Date(2008, 3, 31), "dddd"), "1"))
        drp_dias_2.Items.Add(New ListItem(Format(New Date(2008, 4, 1), "dddd"), "2"))
        drp_dias_2.Items.Add(New ListItem(Format(New Date(2008, 4, 2), "dddd"), "3"))
        drp_dias_2.Items.Add(New ListItem(Format(New Date(2008, 4, 3), "dddd"), "4"))
        drp_dias_2.Items.Add(New ListItem(Format(New Date(2008, 4, 4), "dddd"), "5"))
        drp_dias_2.Items.Add(New ListItem(Format(New Date(2008, 4, 5), "dddd"), "6"))
        drp_dias_2.Items.Add(New ListItem(Format(New Date(2008, 4, 6), "dddd"), "7"))
    End Sub

    Protected Sub grd_detalleAlquiler_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grd_detalleAlquiler.RowDataBound
        Dim ftb_valor As AjaxControlToolkit.FilteredTextBoxExtender
        Dim txt_valor As TextBox
        If e.Row.RowType = DataControlRowType.DataRow Then
            ftb_valor = e.Row.FindControl("ftb_valor")
            txt_valor = e.Row.FindControl("txt_valor")
            ' Only the current currency decimal separator is added as a valid character. The extra
            ' keypress script is attached only in cultures whose separator is a comma.
            ftb_valor.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
            If ftb_valor.ValidChars = "," Then
                txt_valor.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
            End If
        End If
    End Sub

    Protected Sub bti_guardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_guardar.Click
        Dim str_mensaje As String
        Dim int_dia As Integer
        'se verifica si es por dia calendario
        If drp_estrategia.SelectedValue = "0" Then
            If drp_dias_1.SelectedValue <> "" Then
                int_dia = drp_dias_1.SelectedValue
            End If
        Else
            If drp_dias_2.SelectedValue <> "" Then
                int_dia = drp_dias_2.SelectedValue
            End If
        End If
        ' The selected values and txt_cada.Text are converted implicitly to Integer, so they must
        ' hold numbers. An empty string throws on conversion; the strategy, which a weekly plan
        ' leaves empty (its list is hidden), goes as 0.
        str_mensaje = f_str_programarPagos(a_int_idRegistro, f_dtt_informacionEquipos(), fec_inicioVisitas.FechaSeleccionada, _
                                           drp_frecuencia.SelectedValue, Val(drp_estrategia.SelectedValue), txt_cada.Text, int_dia, _
                                           f_int_usuarioActual())
        ' An empty message means no insert returned an error text.
        If str_mensaje = "" Then
            MyBase.OnAceptar(New CommandEventArgs("pop_proyectar", True))
        Else
            lbl_mensaje.Text = str_mensaje
        End If
    End Sub

    Private Function f_dtt_informacionEquipos() As DataTable
        Dim dtt_informacion As New DataTable
        Dim lbl_temp As Label
        Dim txt_valor As TextBox
        Dim drw_temp As DataRow
        dtt_informacion.Columns.Add(New DataColumn("id", GetType(Integer)))
        dtt_informacion.Columns.Add(New DataColumn("periodo", GetType(Integer)))
        dtt_informacion.Columns.Add(New DataColumn("id_equipo", GetType(Integer)))
        dtt_informacion.Columns.Add(New DataColumn("valor", GetType(Double)))
        dtt_informacion.Columns.Add(New DataColumn("fechaUltimaFactura", GetType(Date)))
        ' Only checked rows are planned. Label texts must convert to the column types, Integer and
        ' Date.
        For Each drg_detalle As GridViewRow In grd_detalleAlquiler.Rows
            If DirectCast(drg_detalle.FindControl("chb_seleccionar"), CheckBox).Checked Then
                drw_temp = dtt_informacion.NewRow
                'id
                lbl_temp = drg_detalle.FindControl("lbl_id")
                drw_temp.Item("id") = lbl_temp.Text
                'periodo
                lbl_temp = drg_detalle.FindControl("lbl_periodo")
                drw_temp.Item("periodo") = lbl_temp.Text
                'id_equipo
                lbl_temp = drg_detalle.FindControl("lbl_idEquipo")
                drw_temp.Item("id_equipo") = lbl_temp.Text
                'valor
                txt_valor = drg_detalle.FindControl("txt_valor")
                ' IsNumeric follows the current culture. An empty or non-numeric value charges the
                ' machine 0.
                If IsNumeric(txt_valor.Text) Then
                    drw_temp.Item("valor") = txt_valor.Text
                Else
                    drw_temp.Item("valor") = 0
                End If
                'fechaUltimaFactura
                lbl_temp = drg_detalle.FindControl("lbl_fechaUltimaFactura")
                drw_temp.Item("fechaUltimaFactura") = lbl_temp.Text
                dtt_informacion.Rows.Add(drw_temp)
            End If
        Next
        Return dtt_informacion
    End Function

    ''' <summary>
    ''' Genera todos los registros del plan de pagos
    ''' </summary>
    Private Function f_str_programarPagos(ByVal p_int_idAlquiler As Integer, ByVal p_dtt_detalle As DataTable, ByVal p_dat_fechaInicio As Date, _
                                          ByVal p_int_frecuencia As Integer, ByVal p_int_estrategia As Integer, ByVal p_int_cadaN As Integer, _
                                          ByVal p_int_dia As Integer, ByVal p_int_idUsuario As Integer) As String
        Dim alquiler As equ_alquiler
        Dim str_mensaje As String = ""
        alquiler = New equ_alquiler(p_int_idAlquiler, p_int_idUsuario)
        ' Frequency 1 is weekly and 2 is monthly. Any other value creates nothing and returns "".
        If p_int_frecuencia = 1 Then 'semanal
            ' CByte throws OverflowException outside 0 to 255.
            str_mensaje &= f_str_generarSemanal(p_dtt_detalle, alquiler, p_dat_fechaInicio, p_int_dia, alquiler.a_dat_fechaFin_ff, CByte(p_int_cadaN), p_int_idUsuario)
        ElseIf p_int_frecuencia = 2 Then 'mensual
            str_mensaje &= f_str_generarMensual(p_dtt_detalle, alquiler, p_dat_fechaInicio, p_int_estrategia, p_int_dia, alquiler.a_dat_fechaFin_ff, p_int_cadaN, p_int_idUsuario)
        End If
        Return str_mensaje
    End Function

    ''' <summary>
    ''' Obtiene todos los pagos para un planeamiento semanal
    ''' </summary>
    Private Function f_str_generarSemanal(ByVal p_dtt_detalle As DataTable, ByVal p_alquiler As equ_alquiler, ByVal p_dat_fechaInicio As Date, ByVal p_int_dia As Integer, ByVal p_dat_fechaFin As Date, ByVal p_int_periodo As Byte, ByVal p_int_idUsuario As Integer) As String
        Dim dat_fechaTemp As Date
        Dim datV_fechas As New ArrayList
        Dim str_mensaje As String = ""
        dat_fechaTemp = p_dat_fechaInicio
        ' The weekday list uses 7 for Sunday, while DayOfWeek uses 0.
        If p_int_dia = 7 Then
            p_int_dia = 0
        End If
        'se itera hasta encontrar el primer dia igual al que se seleccionó
        For i As Integer = 1 To 7
            If dat_fechaTemp.DayOfWeek = p_int_dia Then
                Exit For
            Else
                dat_fechaTemp = dat_fechaTemp.AddDays(1)
            End If
        Next
        ' The end date is inclusive, and the loop only advances when p_int_periodo is at least 1.
        ' Example: first match on the 3rd with period 2 gives the 3rd, 17th, 31st, and so on.
        While dat_fechaTemp <= p_dat_fechaFin AndAlso p_int_periodo > 0
            datV_fechas.Add(dat_fechaTemp)
            'se pasa a la siguiente semana en la cual se hara el pago
            dat_fechaTemp = dat_fechaTemp.AddDays(7 * p_int_periodo)
        End While
        str_mensaje &= f_str_pagos(datV_fechas, p_alquiler, p_dtt_detalle, p_int_idUsuario)
        Return str_mensaje
    End Function

    ''' <summary>
    ''' Obtiene todos los pagos para un planeamiento mensual
    ''' </summary>
    Private Function f_str_generarMensual(ByVal p_dtt_detalle As DataTable, ByVal p_alquiler As equ_alquiler, ByVal p_dat_fechaInicio As Date, _
                                          ByVal p_int_estrategia As Integer, ByRef p_int_dia As Integer, ByVal p_dat_fechaFin As Date, ByVal p_int_periodo As Integer, _
                                          ByVal p_int_idUsuario As Integer) As String
        Dim dat_fechaTemp As Date
        Dim datV_fechas As New ArrayList
        Dim str_mensaje As String = ""
        dat_fechaTemp = p_dat_fechaInicio
        'se verifica si es por dia calendario
        If p_int_estrategia = 0 Then
            ' Clamps to the length of the first month. The clamped value is only used for the first
            ' month; later months use the requested day, limited to each month's length.
            Dim int_diaMes As Integer = p_int_dia
            If int_diaMes > Date.DaysInMonth(dat_fechaTemp.Year, dat_fechaTemp.Month) Then
                int_diaMes = Date.DaysInMonth(dat_fechaTemp.Year, dat_fechaTemp.Month)
            End If

            'caso donde el dia del primer mes ya se dio hay que esperar al mes siguiente
            If int_diaMes < dat_fechaTemp.Day Then
                dat_fechaTemp = dat_fechaTemp.AddMonths(1)
            End If

            'se itera hasta encontrar el primer dia igual al que se seleccionó, lo que esto significa que ese dia es el que hay que facturar
            dat_fechaTemp = New Date(dat_fechaTemp.Year, dat_fechaTemp.Month, Math.Min(p_int_dia, Date.DaysInMonth(dat_fechaTemp.Year, dat_fechaTemp.Month)))
            While dat_fechaTemp <= p_dat_fechaFin AndAlso p_int_periodo > 0
                datV_fechas.Add(dat_fechaTemp)
                'se pasa a la siguiente periodo en la cual se hara el pago hay que regular en dado caso que el día no exita en algún mes
                dat_fechaTemp = dat_fechaTemp.AddMonths(p_int_periodo)
                If p_int_dia > Date.DaysInMonth(dat_fechaTemp.Year, dat_fechaTemp.Month) Then
                    dat_fechaTemp = New Date(dat_fechaTemp.Year, dat_fechaTemp.Month, Date.DaysInMonth(dat_fechaTemp.Year, dat_fechaTemp.Month))
                Else
                    dat_fechaTemp = New Date(dat_fechaTemp.Year, dat_fechaTemp.Month, p_int_dia)
                End If
            End While
        Else 'el dia se va a definir de forma relativa
            Dim int_diff As Integer
            Dim dat_fechaOriginal As Date
            ' The weekday list uses 7 for Sunday, while DayOfWeek uses 0.
            If p_int_dia = 7 Then
                p_int_dia = 0
            End If
            If p_int_estrategia = 5 Then
                'ultimo
                dat_fechaOriginal = dat_fechaTemp
                While dat_fechaOriginal <= p_dat_fechaFin AndAlso p_int_periodo > 0
                    'se va hasta el ultimo día del mes
                    dat_fechaOriginal = New Date(dat_fechaOriginal.Year, dat_fechaOriginal.Month, Date.DaysInMonth(dat_fechaOriginal.Year, dat_fechaOriginal.Month))
                    ' int_diff ranges from -6 to 6. Example: the month ends on a Wednesday (3) and
                    ' Friday (5) is wanted, so diff is -2 and AddDays(-5) gives the previous
                    ' Friday.
                    int_diff = CInt(dat_fechaOriginal.DayOfWeek - p_int_dia)
                    If int_diff <> 0 Then
                        If int_diff > 0 Then
                            'se le resta esa cantidad de días
                            dat_fechaOriginal = dat_fechaOriginal.AddDays(-1 * int_diff)
                        Else
                            'quiere decir que hay buscar hacia atrás
                            dat_fechaOriginal = dat_fechaOriginal.AddDays(-7 + (-1 * int_diff))
                        End If
                    End If
                    'se verifica que este dentro del límite de este mes, si se salio, se adelante al siguiente mes
                    If dat_fechaOriginal < dat_fechaTemp Then
                        dat_fechaOriginal = dat_fechaOriginal.AddMonths(1)
                    ElseIf dat_fechaOriginal < p_dat_fechaFin Then
                        'es menor que la fecha final
                        datV_fechas.Add(dat_fechaOriginal)
                        dat_fechaOriginal = dat_fechaOriginal.AddMonths(p_int_periodo)
                    Else
                        'quiere decir que si dat_fechaOriginal = p_dat_fechaFin, esto es porque se hace el ultimo movimiento
                        'sin necesidad de agregar un mes porque al agregarlo ya se salió del loop
                        dat_fechaOriginal = dat_fechaOriginal.AddMonths(p_int_periodo)
                    End If
                End While
            Else
                'del 1 al 4
                dat_fechaOriginal = dat_fechaTemp
                While dat_fechaOriginal <= p_dat_fechaFin AndAlso p_int_periodo > 0
                    'se pasa al primer día del mes
                    dat_fechaOriginal = New Date(dat_fechaOriginal.Year, dat_fechaOriginal.Month, 1)
                    ' The result is 7 * (n - 1) days after the first matching weekday, so days 1
                    ' to 4 never leave the month; the latest possible day is the 28th.
                    int_diff = CInt(dat_fechaOriginal.DayOfWeek - p_int_dia)
                    If int_diff = 0 Then 'el primer día del mes es el mismo que se pidió facturar
                        dat_fechaOriginal = dat_fechaOriginal.AddDays(7 * (p_int_estrategia - 1))
                    Else
                        If int_diff > 0 Then
                            ' Example: the 1st is a Thursday (4) and the 2nd Monday (1) is wanted.
                            ' diff is 3, and AddDays(-3 + 14) lands on the 12th.
                            dat_fechaOriginal = dat_fechaOriginal.AddDays((-1 * int_diff) + (7 * p_int_estrategia))
                        Else
                            dat_fechaOriginal = dat_fechaOriginal.AddDays((-1 * int_diff) + (7 * (p_int_estrategia - 1)))
                        End If
                    End If
                    'se verifica que este dentro del límite de este mes, si se salio, se adelante al siguiente mes
                    If dat_fechaOriginal < dat_fechaTemp Then
                        'el dia vuelva al siguiente mes
                        dat_fechaOriginal = dat_fechaOriginal.AddMonths(1)
                    ElseIf dat_fechaOriginal < p_dat_fechaFin Then
                        'es menor que la fecha final
                        datV_fechas.Add(dat_fechaOriginal)
                        ' The next pass resets the date to day 1 of the month reached.
                        dat_fechaOriginal = dat_fechaOriginal.AddMonths(p_int_periodo)
                    Else
                        'quiere decir que si dat_fechaOriginal = p_dat_fechaFin, esto es porque se hace el ultimo movimiento
                        'sin necesidad de agregar un mes porque al agregarlo ya se salió del loop
                        dat_fechaOriginal = dat_fechaOriginal.AddMonths(p_int_periodo)
                    End If
                End While
            End If
        End If
        str_mensaje &= f_str_pagos(datV_fechas, p_alquiler, p_dtt_detalle, p_int_idUsuario)
        Return str_mensaje
    End Function

    ''' <summary>
    ''' Agrega todos los pagos de alquiler que se van a generar
    ''' </summary>
    Private Function f_str_pagos(ByVal p_datV_fechas As ArrayList, ByRef p_alquiler As equ_alquiler, ByVal p_dtt_detalle As DataTable, ByVal p_int_idUsuario As Integer) As String
        Dim str_mensaje As String = ""
        ' With no dates, no payment is created and "" is returned. With one date, the payment has
        ' equal start and end, so each detail starts from its last invoice date.
        If p_datV_fechas.Count = 1 Then
            'el alquiler inicia y acaba en el mismo mes
            str_mensaje &= f_str_agregarPago(p_alquiler, CDate(p_datV_fechas(0)), CDate(p_datV_fechas(0)), p_dtt_detalle, p_int_idUsuario)
        ElseIf p_alquiler.a_bol_mesVencido Then 'solo cuando es vencido se puede iterar por completo desde el principio
            For i As Integer = 0 To p_datV_fechas.Count - 1
                str_mensaje &= f_str_agregarPago(p_alquiler, p_datV_fechas(Math.Max(i - 1, 0)), p_datV_fechas(i), p_dtt_detalle, p_int_idUsuario)
            Next
        Else
            'cuando el alquiler es adelantado no se empieza con un facturación normal
            For i As Integer = 0 To p_datV_fechas.Count - 2
                str_mensaje &= f_str_agregarPago(p_alquiler, p_datV_fechas(i), p_datV_fechas(i + 1), p_dtt_detalle, p_int_idUsuario)
            Next
        End If
        Return str_mensaje
    End Function

    ''' <summary>
    ''' Agrega un pago y detallepago
    ''' </summary>
    ''' <param name="p_dat_fecha1">fecha de inicio del plan de pagos</param>
    ''' <param name="p_dat_fecha2">fecha de fin del plan de pagos</param>
    Private Function f_str_agregarPago(ByVal p_alquiler As equ_alquiler, ByVal p_dat_fecha1 As Date, ByVal p_dat_fecha2 As Date, _
                                       ByVal p_dtt_detalle As DataTable, ByVal p_int_idUsuario As Integer) As String
        Dim str_mensaje As String = ""
        Dim dtl_alquiler As equ_detallePagoAlquiler
        Dim pago As New equ_pagoAlquiler(p_int_idUsuario)
        Dim dbl_valorPago As Double

        str_mensaje = If(str_mensaje, "")

        With pago
            ' 1900-01-01 marks the payment as not yet invoiced.
            .a_dat_fecha_factura_ff = New Date(1900, 1, 1)

            'primero se inserta el pago principal
            If p_alquiler.a_bol_mesVencido Then
                .a_dat_fechaEsperadaPago_ff = p_dat_fecha2
                .a_str_pagoAlquiler = Resources.res_metadata.equ_pagoalquiler_pagoalquiler & " - " & Format(p_dat_fecha2, "dd/MM/yyyy")
            Else
                .a_dat_fechaEsperadaPago_ff = p_dat_fecha1
                .a_str_pagoAlquiler = Resources.res_metadata.equ_pagoalquiler_pagoalquiler & " - " & Format(p_dat_fecha1, "dd/MM/yyyy")
            End If
            .a_dbl_valorFacturado = 0
            .a_dbl_valorPorCobrar = 0
            .a_int_id_documento_alquiler = p_alquiler.a_int_id
            .a_str_numeroFactura = ""
            ' Inserted before the details because each detail stores pago.a_int_id. The amount due
            ' is filled in afterwards.
            str_mensaje = .f_strInsertar(p_alquiler.f_str_getUid, p_alquiler.f_str_getEid, Nothing)
        End With
        If str_mensaje <> "" Then
            Return str_mensaje
        End If

        'ahora los detalles
        For Each drw_temp As DataRow In p_dtt_detalle.Rows
            dtl_alquiler = New equ_detallePagoAlquiler(p_int_idUsuario)
            dtl_alquiler.a_bol_facturado = False
            ' Equal dates occur for single-date plans and for the first payment of an arrears
            ' plan.
            If p_dat_fecha1 = p_dat_fecha2 Then
                'solo es necesario conocer la última facturación del detalle
                dtl_alquiler.a_dat_fechaInicial_ff = drw_temp.Item("fechaUltimaFactura")
                dtl_alquiler.a_dat_fechaFin_ff = p_dat_fecha2
            Else
                'fechas individuales del detalle
                dtl_alquiler.a_dat_fechaFin_ff = p_dat_fecha2
                dtl_alquiler.a_dat_fechaInicial_ff = p_dat_fecha1
            End If
            'se calcula el valor a facturar para ese detalle
            Dim dbl_valorDetalle As Double = f_dbl_totalXPeriodo(CDbl(drw_temp.Item("valor")), _
                                                CType(drw_temp.Item("periodo"), enu_periodoAlquiler), _
                                                dtl_alquiler.a_dat_fechaInicial_ff, _
                                                dtl_alquiler.a_dat_fechaFin_ff, 0)
            dtl_alquiler.a_dbl_horometro = 0
            dtl_alquiler.a_dbl_valor = dbl_valorDetalle
            dbl_valorPago += dbl_valorDetalle
            dtl_alquiler.a_dbl_valorMulta = 0
            dtl_alquiler.a_int_id_documento = 0 'el detalle se factura
            dtl_alquiler.a_int_id_equipo = CInt(drw_temp.Item("id_equipo"))
            dtl_alquiler.a_int_id_pagoAlquiler = pago.a_int_id
            dtl_alquiler.a_str_detallePagoAlquiler = ""
            str_mensaje &= dtl_alquiler.f_strInsertar(p_alquiler.f_str_getUid, p_alquiler.f_str_getEid, Nothing)
        Next

        ' The sum of the detail amounts is written back with an update after all details exist.
        pago.a_dbl_valorPorCobrar = dbl_valorPago
        pago.f_strActualizar(Nothing)

        Return str_mensaje
    End Function

    ''' <summary>
    ''' Calcula el valor a cobrar de un detalle según su periodo de alquiler
    ''' </summary>
    Private Function f_dbl_totalXPeriodo(ByVal p_dbl_valor As Double, ByVal p_periodo As enu_periodoAlquiler, ByVal p_dat_fechaIni As Date, _
                                         ByVal p_dat_fechaFin As Date, ByVal p_dbl_standBy As Double) As Double
        ' A period that matches none of the branches returns 0.
        Dim dbl_total As Double
        If p_periodo = enu_periodoAlquiler.diario Then
            Dim int_dias As Integer = CInt(DateDiff(DateInterval.Day, p_dat_fechaIni, p_dat_fechaFin))
            int_dias = CInt(int_dias - p_dbl_standBy)
            dbl_total = p_dbl_valor * int_dias
        ElseIf p_periodo = enu_periodoAlquiler.mensual Then
            Dim int_dias As Integer = CInt(DateDiff(DateInterval.Day, p_dat_fechaIni, p_dat_fechaFin))
            int_dias = CInt(int_dias - p_dbl_standBy)
            ' The monthly rate is prorated over 30 days. Example: a rate of 3000 over 45 days
            ' charges 4500.
            dbl_total = p_dbl_valor * int_dias / 30
        ElseIf p_periodo = enu_periodoAlquiler.horas Then
            ' DateDiff counts hour boundaries, so dates at midnight give 24 per day. Example: 10
            ' per hour over 7 days is 168 hours, or 1680.
            Dim int_horas As Integer = CInt(DateDiff(DateInterval.Hour, p_dat_fechaIni, p_dat_fechaFin))
            int_horas = CInt(int_horas - p_dbl_standBy)
            dbl_total = p_dbl_valor * int_horas
        End If
        Return dbl_total
    End Function

End Class
End Namespace
