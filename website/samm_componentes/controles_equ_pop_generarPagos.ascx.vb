' Runs a popup that bills rented equipment. It lists dispatched equipment that is still out, or
' was returned after its last invoice, for one rental or for the rental's customer. The user can
' tick rows, total them into an invoice value, or spread a typed value back over the rates.
' s_establecerParametro is the entry point: it parses the parameter, binds the grid through
' s_enlazarGrilla or s_enlazarGrillaDesdePago, and keeps rental, customer, payment and parameter
' in ViewState so postbacks can rebuild the popup. On accept, f_str_evaluarFechasGrilla checks
' dates, then f_str_pagarAlquiler inserts a new payment or f_str_pagarAlquilerDesdePago updates an
' existing one. Every write appends its message, and only an empty result closes the popup.
Imports samm_logica
Imports capadatos.samm_datos
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports website.samm_web.web
Imports website.samm_controles

Namespace samm_componentes
Partial Public Class controles_equ_pop_generarPagos
    Inherits Componente
    ''' <summary>
    ''' Id of the existing payment being edited, set only from the '#' form of the parameter. It is
    ''' kept in ViewState so that bti_aceptar_Click, on a later postback, can choose between
    ''' updating this payment and inserting a new one. An unset ViewState entry reads as 0, which
    ''' selects the insert path.
    ''' </summary>
    Private Property a_int_pagoAlquiler() As Integer
        Get
            Return Me.ViewState("a_int_pagoAlquiler")
        End Get
        Set(value As Integer)
            Me.ViewState("a_int_pagoAlquiler") = value
        End Set
    End Property
    ''' <summary>
    ''' Customer of the current rental, copied from equ_alquiler when the grid is bound. It feeds
    ''' the customer-mode equipment query, the caption of the second radio option and the branch
    ''' lookup filter, so it has to survive postbacks in ViewState.
    ''' </summary>
    Private Property a_int_tercero() As Integer
        Get
            Return Me.ViewState("a_int_tercero")
        End Get
        Set(value As Integer)
            Me.ViewState("a_int_tercero") = value
        End Set
    End Property
    ''' <summary>
    ''' Raw parameter string last given to s_establecerPOP. bti_buscar_Click replays it to rebind
    ''' the grid with the zone and branch the user has just chosen.
    ''' </summary>
    Private Property a_str_filtro() As String
        Get
            Return Me.ViewState("a_str_filtro")
        End Get
        Set(value As String)
            Me.ViewState("a_str_filtro") = value
        End Set
    End Property
    ''' <summary>
    ''' This value is not kept in ViewState. It starts at 0 on every request and is set by
    ''' Page_Load on postback and by s_establecerPOP.
    ''' </summary>
    Private m_int_decimales As Integer = 0
    ''' <summary>
    ''' Validates the ticked rows' dates and then writes the payment. Any non-empty text from either
    ''' step is shown in lbl_mensaje, and the popup stays open.
    ''' </summary>
    Protected Sub bti_aceptar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_aceptar.Click


        Dim l_str_mensaje As String = ""
        ' Dates are checked before anything is written, so a single bad row blocks every insert
        ' and update.
        l_str_mensaje = f_str_evaluarFechasGrilla()
        If l_str_mensaje = "" Then
            ' A stored payment id means the popup was opened from an existing payment, so that
            ' payment and its details are updated instead of a new payment being inserted.
            If a_int_pagoAlquiler <> 0 Then
                l_str_mensaje = f_str_pagarAlquilerDesdePago(a_int_pagoAlquiler, grd_detalleAlquiler,
                                                    f_str_empresaActual("equ_alquiler"),
                                                             f_str_licencia(True), f_int_usuarioActual)
            Else
                ' New-payment path. Inside it, rbl_alquiler chooses between billing one rental
                ' under one payment and billing the customer's equipment row by row.
                l_str_mensaje = f_str_pagarAlquiler(grd_detalleAlquiler,
                                                    f_str_empresaActual("equ_alquiler"),
                                                             f_str_licencia(True), f_int_usuarioActual)
            End If

        End If
        ' An empty string is the only success signal. Validation and every insert or update append
        ' their own text, so one failing write keeps the popup open and shows the combined
        ' messages.
        If l_str_mensaje = "" Then
            MyBase.OnAceptar(Me, New CommandEventArgs("Pagos", True))
        Else
            lbl_mensaje.Text = l_str_mensaje
        End If


    End Sub
    ''' <summary>
    ''' Entry point the host uses to open the popup. It stores the parameter on a_obj_pop so that
    ''' Page_Load can replay it on a postback where a_int_idRegistro is empty, then parses the
    ''' parameter and binds the grid.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(p_str As String)
        MyBase.s_establecerParametro(p_str)
        a_obj_pop.a_str_parametro = p_str
        s_establecerPOP(p_str)
    End Sub
    Private Sub s_establecerPOP(p_str As String)
        ' Loads the decimal-place count that every Math.Round in this class uses. It has to run
        ' before either grid binding, because both bindings round fines and rates with it.
        m_int_decimales = Aplicacion.f_str_parametroGeneral(enu_config.decimales.ToString, "general", f_str_empresaActual("gen_config"))
        ' Defaults the mode to 0, the by-rental option. The later
        ' CType(rbl_alquiler.SelectedValue, Double) calls would throw on an empty value.
        If rbl_alquiler.SelectedValue = "" Then rbl_alquiler.SelectedValue = 0
        a_str_filtro = p_str
        ' The parameter has three forms: 'id$...' and a bare 'id' bind the rental's pending
        ' equipment, while 'id#payment' binds an existing payment's equipment and stores the
        ' payment id. For example, '15#42' gives a_int_idRegistro 15 and a_int_pagoAlquiler 42,
        ' while '15$abc' and '15' both give 15. The '$' test runs first, so a string holding both
        ' signs is read as the '$' form.
        If p_str.Contains("$") Then
            a_int_idRegistro = p_str.Split("$")(0)
            s_enlazarGrilla()
        ElseIf p_str.Contains("#") Then
            a_int_idRegistro = p_str.Split("#")(0)
            a_int_pagoAlquiler = p_str.Split("#")(1)
            s_enlazarGrillaDesdePago(a_int_pagoAlquiler)
        Else
            a_int_idRegistro = p_str
            s_enlazarGrilla()
        End If
        ' Captions and the invoice date are filled only when a rental id was parsed, whereas
        ' s_inicializarControles at the end runs in every case. The binding above has already set
        ' a_int_tercero, so the customer option can show the customer's name.
        If a_int_idRegistro > 0 Then
            ' Keeps a date already in the box, such as the one s_enlazarGrillaDesdePago copies
            ' from the payment, and defaults only an empty box to now.
            If fec_fechaFactura.Texto = "" Then fec_fechaFactura.FechaSeleccionada = Now
            lbl_calcularP.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "calcularParciales")
            lbl_calcularT.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "calcularTotales")
            lbl_numFactura.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "numFactura")
            lbl_fechaFactura.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "fechaFactura")
            lbl_valorFactura.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "valorFactura")
            rbl_alquiler.Items(0).Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "equiposAlquiler")
            rbl_alquiler.Items(1).Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "equiposCliente") & " " & New ter_tercero(a_int_tercero).a_str_tercero
            ' The filter lets through the culture's currency decimal separator. In comma cultures
            ' the keypress script is also attached and given that separator.
            ' grd_detalleAlquiler_RowDataBound applies the same pattern to each grid row.
            ftb_valorF.ValidChars = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
            If ftb_valorF.ValidChars = "," Then
                txt_valorFactura.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
            End If
        End If

        s_inicializarControles()
    End Sub

    ''' <summary>
    ''' Binds the grid for a new payment. It loads the pending equipment for the current mode, fills
    ''' each row's billing end date, pre-ticks some rows, derives each row's rate and period type,
    ''' wires the header check-all box, and enables accept only when rows exist.
    ''' </summary>
    Private Sub s_enlazarGrilla()
        Dim l_dtt_fuente As DataTable = f_dtt_equiposXfacturar(a_int_idRegistro, f_str_empresaActual("equ_alquiler"))
        Dim l_equ_alquiler As New equ_alquiler(a_int_idRegistro, f_int_usuarioActual)
        ' a_int_tercero is set only after the query above has run. In customer mode that query
        ' therefore reads the value ViewState held from before this call.
        a_int_tercero = l_equ_alquiler.a_int_id_tercero
        ' Adds two columns the query does not return. mHorometro comes from the model's catalog,
        ' and periodoAlquiler holds the enu_periodoAlquiler chosen below. periodoAlquiler stays
        ' DBNull when all three rates are zero.
        l_dtt_fuente.Columns.Add("mHorometro", GetType(Boolean))
        l_dtt_fuente.Columns.Add("periodoAlquiler", GetType(Integer))
        For Each l_fila As DataRow In l_dtt_fuente.Rows
            ' fechaAFacturar is the return date (the query aliases fechaDevolucion_ff), and
            ' 1900-01-01 marks equipment not yet returned. Such rows are billed up to now when the
            ' rental's a_bol_mesVencido is set, otherwise up to one month ahead, and they are not
            ' pre-ticked.
            If CType(l_fila("fechaAFacturar"), Date) = New Date(1900, 1, 1) Then
                If l_equ_alquiler.a_bol_mesVencido Then
                    l_fila("fechaAFacturar") = Now
                Else
                    l_fila("fechaAFacturar") = Now.AddMonths(1)
                End If
            ElseIf CType(l_fila("fechaUltimaFactura_fh"), Date) < CType(l_fila("fechaAFacturar"), Date) Then
                l_fila("checked") = True
            End If
            l_fila("valorMulta") = Math.Round(l_fila("valorMulta"), m_int_decimales)
            ' The three rate checks run in order, and a later positive rate overwrites an earlier
            ' one, so valorHora beats valorMes, which beats valorPeriodo. For example,
            ' valorPeriodo 0, valorMes 300 and valorHora 0 give valorPeriodo 300 with period
            ' bimestre; adding valorHora 12 gives valorPeriodo 12 with period hora.
            If CType(l_fila("valorPeriodo"), Double) > 0 Then
                l_fila("periodoAlquiler") = enu_periodoAlquiler.mes
                l_fila("valorPeriodo") = Math.Round(l_fila("valorPeriodo"), m_int_decimales)
            End If
            If CType(l_fila("valorMes"), Double) > 0 Then
                l_fila("valorPeriodo") = Math.Round(l_fila("valorMes"), m_int_decimales)
                l_fila("periodoAlquiler") = enu_periodoAlquiler.bimestre
            End If
            If CType(l_fila("valorHora"), Double) > 0 Then
                l_fila("valorPeriodo") = Math.Round(l_fila("valorHora"), m_int_decimales)
                l_fila("periodoAlquiler") = enu_periodoAlquiler.hora
            End If
            ' One catalog lookup per row. mHorometro tells the grid whether the model takes
            ' hour-meter readings.
            Dim l_cat As New cat_catalogo_equipo(l_fila("id_modelo"), f_int_usuarioActual)
            l_fila("mHorometro") = l_cat.a_bol_manejaHorometro
        Next
        grd_detalleAlquiler.DataSource = l_dtt_fuente
        grd_detalleAlquiler.DataBind()
        ' HeaderRow exists only once at least one row is bound. The script gets the grid's client
        ' id and row count so it can toggle every row's box, and the header box itself starts
        ' unticked.
        If grd_detalleAlquiler.Rows.Count > 0 Then
            CType(grd_detalleAlquiler.HeaderRow.FindControl("chb_seleccionar"), CheckBox).Attributes("onclick") = "s_checkTodoEquipo(this," & grd_detalleAlquiler.ClientID & "," & grd_detalleAlquiler.Rows.Count & ");"
            CType(grd_detalleAlquiler.HeaderRow.FindControl("chb_seleccionar"), CheckBox).Checked = False
        End If

        ' With nothing pending, accept is disabled, so an empty grid cannot be submitted.
        bti_aceptar.Enabled = (l_dtt_fuente.Rows.Count > 0)
    End Sub
    ''' <summary>
    ''' Binds the grid for editing an existing payment. It shows the rental's equipment still
    ''' unbilled in that payment's details, copies the payment's pending amount to the invoice
    ''' value, and copies its expected payment date to the invoice date and to every row. Unlike
    ''' s_enlazarGrilla, no row is pre-ticked.
    ''' </summary>
    Private Sub s_enlazarGrillaDesdePago(p_int_idPago As Integer)
        Dim l_ale_pago As New equ_pagoAlquiler(p_int_idPago, f_int_usuarioActual)

        Dim l_equ_alquiler As New equ_alquiler(a_int_idRegistro, f_int_usuarioActual)
        ' The three-argument overload is called directly, so the payment's equipment is always
        ' read by rental, even when the customer option is selected.
        Dim l_dtt_fuente As DataTable = f_dtt_equiposXfacturar(a_int_idRegistro, p_int_idPago, f_str_empresaActual("equ_alquiler"))
        a_int_tercero = l_equ_alquiler.a_int_id_tercero
        txt_valorFactura.Text = l_ale_pago.a_dbl_valorPorCobrar
        fec_fechaFactura.FechaSeleccionada = l_ale_pago.a_dat_fechaEsperadaPago_ff
        l_dtt_fuente.Columns.Add("mHorometro", GetType(Boolean))
        l_dtt_fuente.Columns.Add("periodoAlquiler", GetType(Integer))
        For Each l_fila As DataRow In l_dtt_fuente.Rows


            ' Every row is billed up to the payment's expected payment date, which overwrites the
            ' return date the query placed in fechaAFacturar.
            l_fila("fechaAFacturar") = l_ale_pago.a_dat_fechaEsperadaPago_ff
            l_fila("valorMulta") = Math.Round(l_fila("valorMulta"), m_int_decimales)
            ' Same rate precedence as in s_enlazarGrilla: valorHora over valorMes over
            ' valorPeriodo, with each positive value rounded to the configured decimals.
            If CType(l_fila("valorPeriodo"), Double) > 0 Then
                l_fila("periodoAlquiler") = enu_periodoAlquiler.mes
                l_fila("valorPeriodo") = Math.Round(l_fila("valorPeriodo"), m_int_decimales)
            End If
            If CType(l_fila("valorMes"), Double) > 0 Then
                l_fila("valorPeriodo") = Math.Round(l_fila("valorMes"), m_int_decimales)
                l_fila("periodoAlquiler") = enu_periodoAlquiler.bimestre
            End If
            If CType(l_fila("valorHora"), Double) > 0 Then
                l_fila("valorPeriodo") = Math.Round(l_fila("valorHora"), m_int_decimales)
                l_fila("periodoAlquiler") = enu_periodoAlquiler.hora
            End If
            Dim l_cat As New cat_catalogo_equipo(l_fila("id_modelo"), f_int_usuarioActual)
            l_fila("mHorometro") = l_cat.a_bol_manejaHorometro
        Next
        grd_detalleAlquiler.DataSource = l_dtt_fuente
        grd_detalleAlquiler.DataBind()

        ' Header check-all wiring and the accept switch follow the same rules as in
        ' s_enlazarGrilla.
        If grd_detalleAlquiler.Rows.Count > 0 Then
            CType(grd_detalleAlquiler.HeaderRow.FindControl("chb_seleccionar"), CheckBox).Attributes("onclick") = "s_checkTodoEquipo(this," & grd_detalleAlquiler.ClientID & "," & grd_detalleAlquiler.Rows.Count & ");"
            CType(grd_detalleAlquiler.HeaderRow.FindControl("chb_seleccionar"), CheckBox).Checked = False
        End If
        bti_aceptar.Enabled = (l_dtt_fuente.Rows.Count > 0)

    End Sub

    ''' <summary>
    ''' Puts the ticked rows' total into the invoice value box, where the user can review or edit it
    ''' before splitting it with the partials button.
    ''' </summary>
    Protected Sub bti_calcularFactura_Click(sender As Object, e As ImageClickEventArgs) Handles bti_calcularFactura.Click
        txt_valorFactura.Text = f_dbl_calcularValorFactura(grd_detalleAlquiler)
    End Sub
    ''' <summary>
    ''' For each ticked row, sums the period charge from f_dbl_totalXPeriodo, the stand-by units
    ''' times the row's stand-by rate, and the fine, then rounds to the configured decimals.
    ''' Example: a mes row at rate 10 over 30 days, with 2 stand-by units at 5 and a fine of 20,
    ''' gives 10*(30-2) + 2*5 + 20 = 310. No ticked rows give 0. The result is returned as String.
    ''' </summary>
    Private Function f_dbl_calcularValorFactura(p_grid As GridView) As String
        Dim l_dbl_total = 0.0
        Dim l_dat_fechaFacturada As Date
        Dim l_dat_fechaIni As Date
        Dim l_txt_valor As TextBox
        Dim l_lbl_valorStandBy, l_lbl_valorPeriodo As Label
        Dim l_fec_fechaIni As fechaAvanzada
        For Each l_fila As GridViewRow In p_grid.Rows
            If CType(l_fila.FindControl("chb_seleccionar"), CheckBox).Checked Then
                l_txt_valor = l_fila.FindControl("txt_valor")
                ' Each ticked row's boxes must hold numbers in the current culture, because CType
                ' throws on blank or non-numeric text.
                Dim l_dbl_valor = CType(l_txt_valor.Text, Double)
                ' l_txt_valor is reused. From here it holds the stand-by box, which both additions
                ' below read as the stand-by unit count.
                l_txt_valor = l_fila.FindControl("txt_standBy")
                l_fec_fechaIni = l_fila.FindControl("fec_fechaFacturar")
                ' The last-invoice label, read through l_lbl_valorPeriodo and converted implicitly
                ' to Date, is the start of the billed span. The row's fec_fechaFacturar date is
                ' its end.
                l_lbl_valorPeriodo = l_fila.FindControl("lbl_fechaUltimaFactura")
                l_dat_fechaFacturada = l_lbl_valorPeriodo.Text
                l_lbl_valorStandBy = l_fila.FindControl("lbl_valorStandBy")
                Dim l_dbl_valorStandBy As Double = CType(l_lbl_valorStandBy.Text, Double)
                l_lbl_valorPeriodo = l_fila.FindControl("lbl_periodoAlquiler")
                l_dbl_total += f_dbl_totalXPeriodo(l_dbl_valor, CType(l_lbl_valorPeriodo.Text, enu_periodoAlquiler), l_dat_fechaFacturada, l_fec_fechaIni.FechaSeleccionada, CType(l_txt_valor.Text, Double))
                ' Stand-by units are removed from the period count in the call above and charged
                ' here at the row's stand-by rate instead.
                l_dbl_total += CType(l_txt_valor.Text, Double) * l_dbl_valorStandBy
                l_txt_valor = l_fila.FindControl("txt_multa")
                l_dbl_total += CType(l_txt_valor.Text, Double)
            End If

        Next
        ' Rounding happens once on the grand total, not per row.
        Return Math.Round(l_dbl_total, m_int_decimales)
    End Function
    ''' <summary>
    ''' Charges one row for the span from its last invoice to its billing date, less the stand-by
    ''' units. mes multiplies the rate by whole days, bimestre multiplies it by days and divides by
    ''' 30, and hora multiplies it by hours. For example, rate 300 bimestre over 45 days with no
    ''' stand-by gives 300*45/30 = 450. Any other period value returns the Double default of 0.
    ''' </summary>
    Private Function f_dbl_totalXPeriodo(p_dbl_valor As Double, p_periodo As enu_periodoAlquiler, p_dat_fechaIni As Date, p_dat_fechaFin As Date, p_dbl_standBy As Double) As Double
        If p_periodo = enu_periodoAlquiler.mes Then
            Dim l_int_dias As Integer = DateDiff(DateInterval.Day, p_dat_fechaIni, p_dat_fechaFin)
            ' Subtracting a Double from the Integer count converts the result back to Integer with
            ' banker's rounding, so 30 - 2.5 = 27.5 becomes 28. A stand-by count larger than the
            ' span gives a negative charge.
            l_int_dias = l_int_dias - p_dbl_standBy
            Return p_dbl_valor * l_int_dias
        ElseIf p_periodo = enu_periodoAlquiler.bimestre Then
            Dim l_int_dias As Integer = DateDiff(DateInterval.Day, p_dat_fechaIni, p_dat_fechaFin)
            l_int_dias = l_int_dias - p_dbl_standBy
            Return p_dbl_valor * l_int_dias / 30
        ElseIf p_periodo = enu_periodoAlquiler.hora Then
            ' DateDiff with Hour counts hour boundaries crossed, so here the stand-by value is
            ' taken off in hours. Rate 10 over 2 days with 4 stand-by gives 10*(48-4) = 440.
            Dim l_int_dias As Integer = DateDiff(DateInterval.Hour, p_dat_fechaIni, p_dat_fechaFin)
            l_int_dias = l_int_dias - p_dbl_standBy
            Return p_dbl_valor * l_int_dias
        End If

    End Function

    ''' <summary>
    ''' Spreads a typed invoice value over the ticked rows' rates. Non-numeric input only shows the
    ''' invalid-value text and changes no rate.
    ''' </summary>
    Protected Sub bti_calcularParciales_Click(sender As Object, e As ImageClickEventArgs) Handles bti_calcularParciales.Click
        If IsNumeric(txt_valorFactura.Text) Then
            s_calcularParciales(CType(txt_valorFactura.Text, Double), grd_detalleAlquiler)
        Else
            lbl_mensaje.Text = Resources.res_etiquetas_equ.valorInvalido
        End If
    End Sub
    ''' <summary>
    ''' Rewrites the rate boxes so that the ticked rows' period charges add up to the typed invoice
    ''' minus their stand-by charges and fines. The first pass totals the period charges and,
    ''' separately, the stand-by charges plus fines. The second pass scales each rate by remainder /
    ''' period total. Example: two mes rows at 10 and 20 over 30 days, with no stand-by or fines,
    ''' total 900; an invoice of 1800 turns the rates into 20 and 40.
    ''' </summary>
    Private Sub s_calcularParciales(p_dbl_valorFatura As Double, p_grid As GridView)
        Dim l_dbl_totalStandBy = 0.0
        Dim l_dbl_total = 0.0
        Dim l_dat_fechaFacturada As Date
        Dim l_dat_fechaIni As Date
        Dim l_txt_valor As TextBox
        Dim l_lbl_valorStandBy, l_lbl_valorPeriodo As Label
        Dim l_fec_fechaIni As fechaAvanzada
        For Each l_fila As GridViewRow In p_grid.Rows
            If CType(l_fila.FindControl("chb_seleccionar"), CheckBox).Checked Then
                l_txt_valor = l_fila.FindControl("txt_valor")
                Dim l_dbl_valor = CType(l_txt_valor.Text, Double)
                l_txt_valor = l_fila.FindControl("txt_standBy")

                l_fec_fechaIni = l_fila.FindControl("fec_fechaFacturar")
                l_lbl_valorPeriodo = l_fila.FindControl("lbl_fechaUltimaFactura")
                l_dat_fechaFacturada = l_lbl_valorPeriodo.Text
                l_lbl_valorStandBy = l_fila.FindControl("lbl_valorStandBy")
                Dim l_dbl_valorStandBy As Double = CType(l_lbl_valorStandBy.Text, Double)
                l_lbl_valorPeriodo = l_fila.FindControl("lbl_periodoAlquiler")
                l_dbl_total += f_dbl_totalXPeriodo(l_dbl_valor, CType(l_lbl_valorPeriodo.Text, enu_periodoAlquiler), l_dat_fechaFacturada, l_fec_fechaIni.FechaSeleccionada, CType(l_txt_valor.Text, Double))
                ' Unlike in f_dbl_calcularValorFactura, stand-by charges and fines are kept out of
                ' l_dbl_total, because only the rate-based part is rescaled. Fines and stand-by
                ' amounts stay as typed.
                l_dbl_totalStandBy += CType(l_txt_valor.Text, Double) * l_dbl_valorStandBy
                l_txt_valor = l_fila.FindControl("txt_multa")
                l_dbl_totalStandBy += CType(l_txt_valor.Text, Double)
            End If

        Next
        ' An invoice below the stand-by-plus-fine total leaves a negative remainder and therefore
        ' negative rates.
        Dim l_dbl_restante = p_dbl_valorFatura - l_dbl_totalStandBy
        For Each l_fila As GridViewRow In p_grid.Rows
            If CType(l_fila.FindControl("chb_seleccionar"), CheckBox).Checked Then
                l_txt_valor = l_fila.FindControl("txt_valor")
                Dim l_dbl_valor = CType(l_txt_valor.Text, Double)
                ' When l_dbl_total is zero and rows are ticked, the division is by zero in Double
                ' arithmetic and yields Infinity or NaN rather than an exception. Rounding each
                ' rate can leave the re-derived total slightly off the typed value.
                l_txt_valor.Text = Math.Round(l_dbl_valor * l_dbl_restante / l_dbl_total, m_int_decimales)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Inserts a new payment for the ticked rows. This covers one equ_pagoAlquiler and one
    ''' document, created on the first ticked row. Each ticked row then adds a payment detail, an
    ''' update of the rental detail's fine and last-invoice date, a document item and an hour-meter
    ''' update. Returns every write's message concatenated.
    ''' </summary>
    Private Function f_str_pagarAlquiler(p_grid As GridView, p_str_eid As String, p_str_uid As String, p_int_idUsuario As Integer) As String
        Dim l_br_cantidadEquipos As Integer = 0
        Dim l_str_mensaje As String = ""
        Dim l_equ_Alquiler As New equ_alquiler(a_int_idRegistro, p_int_idUsuario)
        Dim l_dbl_valorFacturado = 0.0
        Dim l_dbl_valorPorCobrar = 0.0
        Dim l_txt_campo As TextBox
        Dim l_lbl_fechaIni As Label
        Dim l_lbl_id As Label
        Dim l_fec_fechaFin As fechaAvanzada
        Dim l_aleDet As equ_detallePagoAlquiler
        Dim l_alqdet As equ_detalleAlquiler
        Dim l_equ As equ_equipo
        Dim l_int_idDocumento As Integer = 0
        ' The document is prepared before the loop but inserted only when a row is ticked, so an
        ' accept with nothing ticked writes no document.
        Dim l_doc As New doc_documento_cotizacion(p_int_idUsuario)
        l_doc.a_int_id_subtipoDocumento = 5
        l_doc.a_str_prefijo = New doc_subtipoDocumento(l_doc.a_int_id_subtipoDocumento, p_int_idUsuario).a_str_prefijo
        ' Looks up the 'ALTA' priority of document type 4. When it is found, its id becomes the
        ' document's priority and drives the limit date; otherwise the limit date falls back to
        ' now.
        Dim l_dtt_doc As DataTable = doc_prioridadDocumento.f_dttdoc_prioridadDocumentos("id_tipoDocumento=" & 4 & " and " & "prioridadDocumento_codigo='ALTA'", "", "id", p_str_eid)
        If l_dtt_doc.Rows.Count > 0 Then
            l_doc.a_int_id_prioridadDocumento = l_dtt_doc.Rows(0).Item("id")
            l_doc.a_dat_fechaLimite_fh = Documento.f_dat_fechaLimite(l_doc.a_int_id_prioridadDocumento, l_doc.a_dat_fecha_fh, New equ_equipo(-1))
        End If
        l_doc.a_int_id_sucursal = l_equ_Alquiler.a_int_id_sucursal
        l_doc.a_int_id_tercero_cliente = l_equ_Alquiler.a_int_id_tercero
        l_doc.a_int_id_moneda = 1
        l_doc.a_int_id_estadoTipoDocumento = Documento.f_int_estadoInicial(enu_subTipoDocumento.CXC, p_str_eid)
        l_doc.a_dat_fecha_fh = Now
        ' The limit date is computed again here, after a_dat_fecha_fh has been set to now, and
        ' this later value is the one stored.
        If l_dtt_doc.Rows.Count > 0 Then
            l_doc.a_dat_fechaLimite_fh = Documento.f_dat_fechaLimite(l_doc.a_int_id_prioridadDocumento, l_doc.a_dat_fecha_fh, New equ_equipo(-1))
        Else
            l_doc.a_dat_fechaLimite_fh = Now
        End If
        l_doc.a_dat_fechaSugerida_fh = Now
        l_doc.a_str_documento = l_equ_Alquiler.a_str_alquiler
        Dim l_pagAlq As New equ_pagoAlquiler(p_int_idUsuario)
        ' The date chosen in the popup serves as both the invoice date and the expected payment
        ' date.
        l_pagAlq.a_dat_fecha_factura_ff = fec_fechaFactura.FechaSeleccionada
        l_pagAlq.a_dat_fechaEsperadaPago_ff = fec_fechaFactura.FechaSeleccionada
        ' Option 0 bills one rental's equipment under a single payment inserted before the loop.
        ' Any other option bills the customer's equipment row by row.
        If CType(rbl_alquiler.SelectedValue, Double) = 0 Then
            l_pagAlq.a_int_id_documento_alquiler = a_int_idRegistro
            l_pagAlq.a_str_numeroFactura = txt_numFactura.Text
            l_pagAlq.a_str_pagoAlquiler = txt_numFactura.Text
            ' The payment is written before the loop so that its a_int_id can be copied into each
            ' detail.
            l_str_mensaje &= l_pagAlq.f_strInsertar(p_str_uid, p_str_eid)
            ' A fresh copy of the pending equipment for the current mode, read before any detail
            ' is updated. It is used only to find each equipment's rental-detail id by id_equipo.
            Dim l_dtt_equXfactura As New DataView(f_dtt_equiposXfacturar(a_int_idRegistro, p_str_eid))
            For Each l_fila As GridViewRow In p_grid.Rows
                If CType(l_fila.FindControl("chb_seleccionar"), CheckBox).Checked Then
                    ' l_br_cantidadEquipos counts ticked rows. Only the first one inserts the
                    ' document, and its id is then shared by every detail and item.
                    l_br_cantidadEquipos = l_br_cantidadEquipos + 1
                    'crear el documento 
                    If l_br_cantidadEquipos = 1 Then
                        l_str_mensaje &= l_doc.f_strInsertar(p_str_uid, p_str_eid)
                        l_int_idDocumento = l_doc.a_int_id
                    End If

                    l_aleDet = New equ_detallePagoAlquiler(p_int_idUsuario)
                    l_txt_campo = l_fila.FindControl("txt_valor")
                    Dim l_dbl_valor As Double = CType(l_txt_campo.Text, Double)
                    l_txt_campo = l_fila.FindControl("txt_standBy")
                    l_fec_fechaFin = l_fila.FindControl("fec_fechaFacturar")
                    l_lbl_fechaIni = l_fila.FindControl("lbl_fechaUltimaFactura")
                    Dim l_dat_fechaFacturada As Date = l_lbl_fechaIni.Text
                    l_lbl_fechaIni = l_fila.FindControl("lbl_valorStandBy")
                    Dim l_dbl_valorStandBy As Double = CType(l_lbl_fechaIni.Text, Double)
                    l_lbl_id = l_fila.FindControl("lbl_idEquipo")
                    l_lbl_fechaIni = l_fila.FindControl("lbl_periodoAlquiler")
                    ' The period charge accumulates in l_dbl_valorPorCobrar, while stand-by
                    ' charges and fines accumulate in l_dbl_valorFacturado. The detail's
                    ' a_dbl_valor holds period plus stand-by, and the fine is stored separately in
                    ' a_dbl_valorMulta.
                    Dim l_dbl_valorPeriodo = f_dbl_totalXPeriodo(l_dbl_valor, CType(l_lbl_fechaIni.Text, enu_periodoAlquiler), l_dat_fechaFacturada, l_fec_fechaFin.FechaSeleccionada, CType(l_txt_campo.Text, Double))
                    l_dbl_valorPorCobrar += l_dbl_valorPeriodo
                    Dim l_dbl_valorStandBy_ As Double = CType(l_txt_campo.Text, Double) * l_dbl_valorStandBy
                    l_dbl_valorFacturado += l_dbl_valorStandBy_
                    l_txt_campo = l_fila.FindControl("txt_multa")
                    l_dbl_valorFacturado += CType(l_txt_campo.Text, Double)
                    l_aleDet.a_bol_facturado = True
                    l_aleDet.a_dat_fechaFin_ff = l_fec_fechaFin.FechaSeleccionada
                    l_aleDet.a_dat_fechaInicial_ff = l_dat_fechaFacturada
                    l_aleDet.a_dbl_valor = l_dbl_valorPeriodo + l_dbl_valorStandBy_
                    l_aleDet.a_dbl_valorMulta = CType(l_txt_campo.Text, Double)
                    l_aleDet.a_int_id_documento = l_int_idDocumento
                    l_aleDet.a_int_id_equipo = CType(l_lbl_id.Text, Integer)
                    l_equ = New equ_equipo(l_aleDet.a_int_id_equipo, p_int_idUsuario)
                    l_txt_campo = l_fila.FindControl("txt_horometro")
                    l_aleDet.a_int_id_pagoAlquiler = l_pagAlq.a_int_id
                    l_aleDet.a_str_detallePagoAlquiler = ""
                    l_str_mensaje &= l_aleDet.f_strInsertar(p_str_uid, p_str_eid)
                    ' A ticked equipment missing from the re-queried list appends the literal
                    ' 'noActualizaDetalleAlquiler', which on its own is enough to keep the popup
                    ' open.
                    l_dtt_equXfactura.RowFilter = "id_equipo=" & l_aleDet.a_int_id_equipo
                    If l_dtt_equXfactura.Count >= 1 Then
                        l_alqdet = New equ_detalleAlquiler(l_dtt_equXfactura.ToTable.Rows(0).Item("id"), p_int_idUsuario)
                        ' A positive outstanding fine is reduced by the fine billed now, while a
                        ' zero or negative fine is left as it is. The last-invoice date then moves
                        ' to this row's end date, so the next billing starts there.
                        If l_alqdet.a_dbl_valorMulta > 0 Then
                            l_alqdet.a_dbl_valorMulta -= l_aleDet.a_dbl_valorMulta
                        End If
                        l_alqdet.a_dat_fechaUltimaFactura_fh = l_aleDet.a_dat_fechaFin_ff
                        l_str_mensaje &= l_alqdet.f_strActualizar()
                        ' The document item is priced at the detail value plus the fine, that is,
                        ' period charge + stand-by + fine for this equipment.
                        l_str_mensaje &= f_str_insertarSerialADocumento(New equ_equipo(l_alqdet.a_int_id_equipo, p_int_idUsuario), l_int_idDocumento,
                                                        l_aleDet.a_dbl_valor + l_aleDet.a_dbl_valorMulta, p_int_idUsuario, p_str_eid, p_str_uid)
                    Else
                        'manejar el mensaje
                        l_str_mensaje &= "noActualizaDetalleAlquiler"
                    End If
                    ' A typed reading is recorded only with a last-reading date after 1900-01-01.
                    ' Without a reading, the equipment's loaded meter value is sent again with the
                    ' 1900-01-01 date.
                    If IsNumeric(l_txt_campo.Text) And l_txt_campo.Text <> "" Then
                        l_aleDet.a_dbl_horometro = l_txt_campo.Text
                        l_fec_fechaFin = l_fila.FindControl("fec_ultimaLectura")
                        If l_fec_fechaFin.FechaSeleccionada > New Date(1900, 1, 1) Then
                            l_equ.a_dbl_horometroActual = l_aleDet.a_dbl_horometro
                            l_equ.a_dat_ultimaLectura_fh = l_fec_fechaFin.FechaSeleccionada
                            l_str_mensaje &= Equipo.f_str_actualizarHorometro(l_equ.a_int_id, 0, l_equ.a_dbl_horometroActual, l_equ.a_dat_ultimaLectura_fh, p_int_idUsuario, enu_tipoTraza.Facturacion, , l_int_idDocumento, a_int_idRegistro)
                        Else
                            ' This assignment replaces the messages gathered so far instead of
                            ' appending to them, so earlier texts are lost, but the result is
                            ' still non-empty.
                            l_str_mensaje = "fechaInvalidaParaHorometro"
                        End If
                    Else
                        l_str_mensaje &= Equipo.f_str_actualizarHorometro(l_equ.a_int_id, 0, l_equ.a_dbl_horometroActual, #1/1/1900#, p_int_idUsuario, enu_tipoTraza.Facturacion, , l_int_idDocumento, a_int_idRegistro)
                        l_aleDet.a_dbl_horometro = 0
                    End If


                End If

            Next
            ' The totalizing and payment update run only when a document was created, which means
            ' at least one row was ticked. a_dbl_valorFacturado gets everything billed, and a
            ' positive pending amount is lowered by the period charges only.
            If l_int_idDocumento > 0 Then
                l_str_mensaje &= Documento.f_str_totalizarDocumento(l_int_idDocumento, True, p_str_eid, p_int_idUsuario)
                l_pagAlq.a_dbl_valorFacturado = l_dbl_valorFacturado + l_dbl_valorPorCobrar
                If l_pagAlq.a_dbl_valorPorCobrar > 0 Then
                    l_pagAlq.a_dbl_valorPorCobrar -= l_dbl_valorPorCobrar
                End If
                l_str_mensaje &= l_pagAlq.f_strActualizar()
            End If

        Else
            ' By customer: every grid row sets the payment's rental to that row's rental, and each
            ' ticked row runs an insert.
            For Each l_fila As GridViewRow In p_grid.Rows
                Dim l_lbl_idAlq As Label = l_fila.FindControl("lbl_idAlquiler")
                l_pagAlq.a_int_id_documento_alquiler = CType(l_lbl_idAlq.Text, Integer)
                l_pagAlq.a_str_numeroFactura = txt_numFactura.Text
                l_pagAlq.a_str_pagoAlquiler = txt_numFactura.Text
                ' Each row's rental gets its own pending-equipment view, which is read for every
                ' grid row, ticked or not.
                Dim l_dtt_equXfactura As New DataView(f_dtt_equiposXfacturar(CType(l_lbl_idAlq.Text, Integer), p_str_eid))
                If CType(l_fila.FindControl("chb_seleccionar"), CheckBox).Checked Then
                    ' In this mode the insert runs once per ticked row on the same payment object,
                    ' and each detail copies whatever a_int_id that object holds after the latest
                    ' insert.
                    l_str_mensaje &= l_pagAlq.f_strInsertar(p_str_uid, p_str_eid)
                    l_br_cantidadEquipos = l_br_cantidadEquipos + 1
                    'crear el documento 
                    If l_br_cantidadEquipos = 1 Then
                        l_str_mensaje &= l_doc.f_strInsertar(p_str_uid, p_str_eid)
                        l_int_idDocumento = l_doc.a_int_id
                    End If
                    l_aleDet = New equ_detallePagoAlquiler(p_int_idUsuario)
                    l_txt_campo = l_fila.FindControl("txt_valor")
                    Dim l_dbl_valor As Double = CType(l_txt_campo.Text, Double)
                    l_txt_campo = l_fila.FindControl("txt_standBy")
                    l_fec_fechaFin = l_fila.FindControl("fec_fechaFacturar")
                    l_lbl_fechaIni = l_fila.FindControl("lbl_fechaUltimaFactura")
                    Dim l_dat_fechaFacturada As Date = l_lbl_fechaIni.Text
                    l_lbl_fechaIni = l_fila.FindControl("lbl_valorStandBy")
                    Dim l_dbl_valorStandBy As Double = CType(l_lbl_fechaIni.Text, Double)
                    l_lbl_id = l_fila.FindControl("lbl_idEquipo")
                    l_lbl_fechaIni = l_fila.FindControl("lbl_periodoAlquiler")
                    Dim l_dbl_valorPeriodo = f_dbl_totalXPeriodo(l_dbl_valor, CType(l_lbl_fechaIni.Text, enu_periodoAlquiler), l_dat_fechaFacturada, l_fec_fechaFin.FechaSeleccionada, CType(l_txt_campo.Text, Double))
                    l_dbl_valorPorCobrar += l_dbl_valorPeriodo
                    Dim l_dbl_valorStandBy_ As Double = CType(l_txt_campo.Text, Double) * l_dbl_valorStandBy
                    l_dbl_valorFacturado += l_dbl_valorStandBy_
                    l_txt_campo = l_fila.FindControl("txt_multa")
                    l_dbl_valorFacturado += CType(l_txt_campo.Text, Double)
                    l_aleDet.a_bol_facturado = True
                    l_aleDet.a_dat_fechaFin_ff = l_fec_fechaFin.FechaSeleccionada
                    l_aleDet.a_dat_fechaInicial_ff = l_dat_fechaFacturada
                    l_aleDet.a_dbl_valor = l_dbl_valorPeriodo + l_dbl_valorStandBy_
                    l_aleDet.a_dbl_valorMulta = CType(l_txt_campo.Text, Double)
                    l_aleDet.a_int_id_documento = l_int_idDocumento
                    l_aleDet.a_int_id_equipo = CType(l_lbl_id.Text, Integer)
                    l_equ = New equ_equipo(l_aleDet.a_int_id_equipo, p_int_idUsuario)
                    l_txt_campo = l_fila.FindControl("txt_horometro")
                    l_aleDet.a_int_id_pagoAlquiler = l_pagAlq.a_int_id
                    l_aleDet.a_str_detallePagoAlquiler = ""
                    l_str_mensaje &= l_aleDet.f_strInsertar(p_str_uid, p_str_eid)
                    l_dtt_equXfactura.RowFilter = "id_equipo=" & l_aleDet.a_int_id_equipo
                    If l_dtt_equXfactura.Count >= 1 Then
                        l_alqdet = New equ_detalleAlquiler(l_dtt_equXfactura.ToTable.Rows(0).Item("id"), p_int_idUsuario)
                        If l_alqdet.a_dbl_valorMulta > 0 Then
                            l_alqdet.a_dbl_valorMulta -= l_aleDet.a_dbl_valorMulta
                        End If
                        l_alqdet.a_dat_fechaUltimaFactura_fh = l_aleDet.a_dat_fechaFin_ff
                        l_str_mensaje &= l_alqdet.f_strActualizar()
                        l_str_mensaje &= f_str_insertarSerialADocumento(New equ_equipo(l_alqdet.a_int_id_equipo, p_int_idUsuario), l_int_idDocumento,
                                                        l_aleDet.a_dbl_valor + l_aleDet.a_dbl_valorMulta, p_int_idUsuario, p_str_eid, p_str_uid)
                    Else
                        'manejar el mensaje
                        l_str_mensaje &= "noActualizaDetalleAlquiler"
                    End If
                    If IsNumeric(l_txt_campo.Text) And l_txt_campo.Text <> "" Then
                        l_aleDet.a_dbl_horometro = l_txt_campo.Text
                        l_fec_fechaFin = l_fila.FindControl("fec_ultimaLectura")
                        If l_fec_fechaFin.FechaSeleccionada > New Date(1900, 1, 1) Then
                            l_equ.a_dbl_horometroActual = l_aleDet.a_dbl_horometro
                            l_equ.a_dat_ultimaLectura_fh = l_fec_fechaFin.FechaSeleccionada
                            l_str_mensaje &= Equipo.f_str_actualizarHorometro(l_equ.a_int_id, 0, l_equ.a_dbl_horometroActual, l_equ.a_dat_ultimaLectura_fh, p_int_idUsuario, enu_tipoTraza.Facturacion, , l_int_idDocumento, a_int_idRegistro)
                        Else
                            l_str_mensaje = "fechaInvalidaParaHorometro"
                        End If
                    Else
                        l_str_mensaje &= Equipo.f_str_actualizarHorometro(l_equ.a_int_id, 0, l_equ.a_dbl_horometroActual, #1/1/1900#, p_int_idUsuario, enu_tipoTraza.Facturacion, , l_int_idDocumento, a_int_idRegistro)
                        l_aleDet.a_dbl_horometro = 0
                    End If

                    ' The sums are running totals across ticked rows, so each update writes the
                    ' sums so far. A positive pending amount is lowered by the running period
                    ' total on every ticked row.
                    l_pagAlq.a_dbl_valorFacturado = l_dbl_valorFacturado + l_dbl_valorPorCobrar
                    If l_pagAlq.a_dbl_valorPorCobrar > 0 Then
                        l_pagAlq.a_dbl_valorPorCobrar -= l_dbl_valorPorCobrar
                    End If
                    l_str_mensaje &= l_pagAlq.f_strActualizar()
                End If
            Next
            ' Totalizes only when a ticked row created the document.
            If l_int_idDocumento > 0 Then
                l_str_mensaje &= Documento.f_str_totalizarDocumento(l_int_idDocumento, True, p_str_eid, p_int_idUsuario)
            End If

        End If
        Return l_str_mensaje
    End Function
    ''' <summary>
    ''' Adds one document line for one equipment. With quantity 1 and unit price p_dbl_valor, both
    ''' subtotal and total equal p_dbl_valor, so 450 gives 450, 450 and 450. The line takes the
    ''' equipment's catalog id and its name as text, is flagged as inventory-affecting and costed,
    ''' and returns the save call's message.
    ''' </summary>
    Private Function f_str_insertarSerialADocumento(p_equipo As equ_equipo, p_int_idDocumento As Integer,
                                       p_dbl_valor As Double, p_int_idUsuario As Integer,
                                       p_str_eid As String, p_str_uid As String) As String
        Dim l_itmDoc As New doc_itemDocumento(p_int_idUsuario)
        With l_itmDoc
            .a_bol_afectoInventario = True
            .a_bol_costear = True
            .a_dbl_cantidadPlaneado = 1
            .a_dbl_valorUnitarioPlaneado = p_dbl_valor
            .a_dbl_subtotalPlaneado = .a_dbl_valorUnitarioPlaneado * .a_dbl_cantidadPlaneado
            .a_dbl_totalPlaneado = .a_dbl_subtotalPlaneado
            .a_int_id_catalogo = p_equipo.a_int_id_catalogo_equipo
            .a_int_id_documento = p_int_idDocumento
            .a_str_itemDocumento = p_equipo.a_str_equipo
        End With
        Return Documento.f_str_guardarItemDocumento(l_itmDoc, True, p_str_uid, p_str_eid, p_int_idUsuario)
    End Function

    ''' <summary>
    ''' Handles data rows only. For each one, the value, fine and stand-by boxes accept the
    ''' culture's decimal separator, and in comma cultures the keypress script is attached with that
    ''' separator, matching the invoice-value box in s_establecerPOP.
    ''' </summary>
    Protected Sub grd_detalleAlquiler_RowDataBound(sender As Object, e As GridViewRowEventArgs) Handles grd_detalleAlquiler.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then

            Dim l_ftb_valor As AjaxControlToolkit.FilteredTextBoxExtender = e.Row.FindControl("ftb_valor")
            Dim l_txt_valor As TextBox = e.Row.FindControl("txt_valor")
            l_ftb_valor.ValidChars = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
            If l_ftb_valor.ValidChars = "," Then
                l_txt_valor.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
            End If
            Dim l_ftb_multa As AjaxControlToolkit.FilteredTextBoxExtender = e.Row.FindControl("ftb_multa")
            l_txt_valor = e.Row.FindControl("txt_multa")
            l_ftb_multa.ValidChars = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
            If l_ftb_multa.ValidChars = "," Then
                l_txt_valor.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
            End If
            Dim l_ftb_standBy As AjaxControlToolkit.FilteredTextBoxExtender = e.Row.FindControl("ftb_standBy")
            l_txt_valor = e.Row.FindControl("txt_standBy")
            l_ftb_standBy.ValidChars = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
            If l_ftb_standBy.ValidChars = "," Then
                l_txt_valor.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Updates an existing payment from the ticked rows. The payment is loaded by id and updated
    ''' rather than inserted, and each equipment's existing detail in that payment is reused when
    ''' found. As in f_str_pagarAlquiler, the first ticked row inserts the document, each ticked row
    ''' updates its rental detail and adds an item, and all messages are concatenated.
    ''' </summary>
    Private Function f_str_pagarAlquilerDesdePago(p_int_idPago As Integer, p_grid As GridView, p_str_eid As String, p_str_uid As String, p_int_idUsuario As Integer) As String
        Dim l_br_cantidadEquipos As Integer = 0
        Dim l_str_mensaje As String = ""
        Dim l_equ_Alquiler As New equ_alquiler(a_int_idRegistro, p_int_idUsuario)
        Dim l_txt_campo As TextBox
        Dim l_lbl_fechaIni As Label
        Dim l_lbl_id As Label
        Dim l_fec_fechaFin As fechaAvanzada
        Dim l_aleDet As equ_detallePagoAlquiler
        Dim l_alqdet As equ_detalleAlquiler
        Dim l_equ As equ_equipo
        Dim l_dbl_valorFacturado = 0.0
        Dim l_dbl_valorPorCobrar = 0.0
        Dim l_int_idDocumento As Integer = 0
        Dim l_doc As New doc_documento_cotizacion(p_int_idUsuario)
        l_doc.a_int_id_subtipoDocumento = 5
        l_doc.a_str_prefijo = New doc_subtipoDocumento(l_doc.a_int_id_subtipoDocumento, p_int_idUsuario).a_str_prefijo
        Dim l_dtt_doc As DataTable = doc_prioridadDocumento.f_dttdoc_prioridadDocumentos("id_tipoDocumento=" & 4 & " and " & "prioridadDocumento_codigo='ALTA'", "", "id", p_str_eid)
        If l_dtt_doc.Rows.Count > 0 Then
            l_doc.a_int_id_prioridadDocumento = l_dtt_doc.Rows(0).Item("id")
            l_doc.a_dat_fechaLimite_fh = Documento.f_dat_fechaLimite(l_doc.a_int_id_prioridadDocumento, l_doc.a_dat_fecha_fh, New equ_equipo(-1))
        End If
        l_doc.a_int_id_sucursal = l_equ_Alquiler.a_int_id_sucursal
        l_doc.a_int_id_tercero_cliente = l_equ_Alquiler.a_int_id_tercero
        l_doc.a_int_id_moneda = 1
        l_doc.a_int_id_estadoTipoDocumento = Documento.f_int_estadoInicial(enu_subTipoDocumento.CXC, p_str_eid)
        l_doc.a_dat_fecha_fh = Now
        If l_dtt_doc.Rows.Count > 0 Then
            l_doc.a_dat_fechaLimite_fh = Documento.f_dat_fechaLimite(l_doc.a_int_id_prioridadDocumento, l_doc.a_dat_fecha_fh, New equ_equipo(-1))
        Else
            l_doc.a_dat_fechaLimite_fh = Now
        End If
        l_doc.a_dat_fechaSugerida_fh = Now
        l_doc.a_str_documento = l_equ_Alquiler.a_str_alquiler
        ' Loaded by id, so its stored a_dbl_valorPorCobrar is the amount the ticked rows' period
        ' charges are taken from.
        Dim l_pagAlq As New equ_pagoAlquiler(p_int_idPago, p_int_idUsuario)
        l_pagAlq.a_dat_fecha_factura_ff = fec_fechaFactura.FechaSeleccionada
        l_pagAlq.a_dat_fechaEsperadaPago_ff = fec_fechaFactura.FechaSeleccionada
        If CType(rbl_alquiler.SelectedValue, Double) = 0 Then
            l_pagAlq.a_int_id_documento_alquiler = a_int_idRegistro
            l_pagAlq.a_str_numeroFactura = txt_numFactura.Text
            l_pagAlq.a_str_pagoAlquiler = txt_numFactura.Text
            l_str_mensaje &= l_pagAlq.f_strActualizar()
            Dim l_dtt_equXfacturar As New DataView(f_dtt_equiposXfacturar(a_int_idRegistro, p_int_idPago, p_str_eid))
            ' The payment's existing details, with only id and id_equipo, used to find the detail
            ' record of each ticked equipment.
            Dim l_dtt_equXfacturarPago As New DataView(equ_detallePagoAlquiler.f_dttequ_detallePagoAlquileres("id_pagoalquiler=" & p_int_idPago, , "id,id_equipo", p_str_eid))
            For Each l_fila As GridViewRow In p_grid.Rows
                If CType(l_fila.FindControl("chb_seleccionar"), CheckBox).Checked Then
                    l_br_cantidadEquipos = l_br_cantidadEquipos + 1
                    'crear el documento 
                    If l_br_cantidadEquipos = 1 Then
                        l_str_mensaje &= l_doc.f_strInsertar(p_str_uid, p_str_eid)
                        l_int_idDocumento = l_doc.a_int_id
                    End If
                    l_lbl_id = l_fila.FindControl("lbl_idEquipo")
                    l_dtt_equXfacturarPago.RowFilter = "id_equipo=" & l_lbl_id.Text
                    ' An equipment that already has a detail in this payment reuses that record.
                    ' Otherwise a new detail object is created.
                    If l_dtt_equXfacturarPago.Count > 0 Then
                        l_aleDet = New equ_detallePagoAlquiler(CType(l_dtt_equXfacturarPago(0).Item("id"), Integer), p_int_idUsuario)
                    Else
                        l_aleDet = New equ_detallePagoAlquiler(p_int_idUsuario)
                    End If

                    l_txt_campo = l_fila.FindControl("txt_valor")
                    Dim l_dbl_valor As Double = CType(l_txt_campo.Text, Double)
                    l_txt_campo = l_fila.FindControl("txt_standBy")
                    l_fec_fechaFin = l_fila.FindControl("fec_fechaFacturar")
                    l_lbl_fechaIni = l_fila.FindControl("lbl_fechaUltimaFactura")
                    Dim l_dat_fechaFacturada As Date = l_lbl_fechaIni.Text
                    l_lbl_fechaIni = l_fila.FindControl("lbl_valorStandBy")
                    Dim l_dbl_valorStandBy As Double = CType(l_lbl_fechaIni.Text, Double)
                    l_lbl_id = l_fila.FindControl("lbl_idEquipo")
                    l_lbl_fechaIni = l_fila.FindControl("lbl_periodoAlquiler")
                    Dim l_dbl_valorPeriodo = f_dbl_totalXPeriodo(l_dbl_valor, CType(l_lbl_fechaIni.Text, enu_periodoAlquiler), l_dat_fechaFacturada, l_fec_fechaFin.FechaSeleccionada, CType(l_txt_campo.Text, Double))
                    l_dbl_valorPorCobrar += l_dbl_valorPeriodo
                    Dim l_dbl_valorStandBy_ As Double = CType(l_txt_campo.Text, Double) * l_dbl_valorStandBy
                    l_dbl_valorFacturado += l_dbl_valorStandBy_
                    l_txt_campo = l_fila.FindControl("txt_multa")
                    l_dbl_valorFacturado += CType(l_txt_campo.Text, Double)
                    l_aleDet.a_bol_facturado = True
                    l_aleDet.a_dat_fechaFin_ff = l_fec_fechaFin.FechaSeleccionada
                    l_aleDet.a_dat_fechaInicial_ff = l_dat_fechaFacturada
                    l_aleDet.a_dbl_valor = l_dbl_valorPeriodo + l_dbl_valorStandBy_
                    l_aleDet.a_dbl_valorMulta = CType(l_txt_campo.Text, Double)
                    l_aleDet.a_int_id_documento = l_int_idDocumento
                    l_aleDet.a_int_id_equipo = CType(l_lbl_id.Text, Integer)
                    l_equ = New equ_equipo(l_aleDet.a_int_id_equipo, p_int_idUsuario)
                    l_txt_campo = l_fila.FindControl("txt_horometro")
                    ' Here the hour meter is always sent. A numeric reading replaces the
                    ' equipment's current value; otherwise the equipment's loaded value is kept
                    ' and the detail's reading becomes 0. Unlike f_str_pagarAlquiler, there is no
                    ' 1900-01-01 check on the reading date.
                    If IsNumeric(l_txt_campo.Text) Then
                        l_aleDet.a_dbl_horometro = CType(l_txt_campo.Text, Double)
                        l_equ.a_dbl_horometroActual = l_aleDet.a_dbl_horometro
                    Else
                        l_aleDet.a_dbl_horometro = 0
                    End If
                    l_fec_fechaFin = l_fila.FindControl("fec_ultimaLectura")
                    If IsDate(l_fec_fechaFin.FechaSeleccionada) Then

                        l_equ.a_dat_ultimaLectura_fh = l_fec_fechaFin.FechaSeleccionada
                    End If
                    ' The result of this call is added to the message, so a failure keeps the
                    ' popup open.
                    l_str_mensaje &= Equipo.f_str_actualizarHorometro(l_equ.a_int_id, 0, l_equ.a_dbl_horometroActual, l_equ.a_dat_ultimaLectura_fh, p_int_idUsuario, enu_tipoTraza.Facturacion, , l_int_idDocumento, a_int_idRegistro)
                    l_aleDet.a_int_id_pagoAlquiler = l_pagAlq.a_int_id
                    l_aleDet.a_str_detallePagoAlquiler = ""
                    l_str_mensaje &= l_aleDet.f_strActualizar()
                    l_dtt_equXfacturar.RowFilter = "id_equipo=" & l_aleDet.a_int_id_equipo
                    ' The rental detail's fine, its last-invoice date and the document item follow
                    ' the same rules as in f_str_pagarAlquiler.
                    If l_dtt_equXfacturar.Count >= 1 Then
                        l_alqdet = New equ_detalleAlquiler(l_dtt_equXfacturar.ToTable.Rows(0).Item("id"), p_int_idUsuario)
                        If l_alqdet.a_dbl_valorMulta > 0 Then
                            l_alqdet.a_dbl_valorMulta = l_alqdet.a_dbl_valorMulta - l_aleDet.a_dbl_valorMulta
                        End If
                        l_alqdet.a_dat_fechaUltimaFactura_fh = l_aleDet.a_dat_fechaFin_ff
                        l_str_mensaje &= l_alqdet.f_strActualizar()
                        l_str_mensaje &= f_str_insertarSerialADocumento(New equ_equipo(l_alqdet.a_int_id_equipo, p_int_idUsuario), l_int_idDocumento,
                                                        l_aleDet.a_dbl_valor + l_aleDet.a_dbl_valorMulta, p_int_idUsuario, p_str_eid, p_str_uid)
                    Else
                        'manejar el mensaje
                        l_str_mensaje &= "noActualizaDetalleAlquiler"
                    End If


                End If

            Next
            l_str_mensaje &= Documento.f_str_totalizarDocumento(l_int_idDocumento, True, p_str_eid, p_int_idUsuario)
            l_pagAlq.a_dbl_valorFacturado = l_dbl_valorFacturado + l_dbl_valorPorCobrar
            ' The pending amount is lowered by the period charges and clamped at 0. Pending 1000
            ' with 300 billed leaves 700, and with 1200 billed it leaves 0.
            If l_pagAlq.a_dbl_valorPorCobrar > 0 Then
                l_pagAlq.a_dbl_valorPorCobrar -= l_dbl_valorPorCobrar
                If l_pagAlq.a_dbl_valorPorCobrar < 0 Then
                    l_pagAlq.a_dbl_valorPorCobrar = 0
                End If
            End If
            l_str_mensaje &= l_pagAlq.f_strActualizar()

        Else
            ' Tracks how much of the running period total has already been taken off the pending
            ' amount, because the payment is updated once per grid row.
            Dim l_dbl_valorPorCobrarDescontado = 0.0
            For Each l_fila As GridViewRow In p_grid.Rows
                ' Every grid row, ticked or not, points the payment at its own rental and writes
                ' it, so after the loop the payment holds the last row's rental.
                Dim l_lbl_idAlq As Label = l_fila.FindControl("lbl_idAlquiler")
                l_pagAlq.a_int_id_documento_alquiler = CType(l_lbl_idAlq.Text, Integer)
                l_pagAlq.a_str_numeroFactura = txt_numFactura.Text
                l_pagAlq.a_str_pagoAlquiler = txt_numFactura.Text
                l_str_mensaje &= l_pagAlq.f_strActualizar()
                Dim l_dtt_equXfacturar As New DataView(f_dtt_equiposXfacturar(CType(l_lbl_idAlq.Text, Integer), p_int_idPago, p_str_eid))
                ' The payment's details are re-read for every row, and each ticked equipment's
                ' detail is then found by id_equipo alone.
                Dim l_dtt_equXfacturarPago As New DataView(equ_detallePagoAlquiler.f_dttequ_detallePagoAlquileres("id_pagoalquiler=" & p_int_idPago, , "id,id_equipo", p_str_eid))
                If CType(l_fila.FindControl("chb_seleccionar"), CheckBox).Checked Then
                    l_br_cantidadEquipos = l_br_cantidadEquipos + 1
                    'crear el documento 
                    If l_br_cantidadEquipos = 1 Then
                        l_str_mensaje &= l_doc.f_strInsertar(p_str_uid, p_str_eid)
                        l_int_idDocumento = l_doc.a_int_id
                    End If
                    l_lbl_id = l_fila.FindControl("lbl_idEquipo")
                    l_dtt_equXfacturarPago.RowFilter = "id_equipo=" & l_lbl_id.Text
                    If l_dtt_equXfacturarPago.Count > 0 Then
                        l_aleDet = New equ_detallePagoAlquiler(CType(l_dtt_equXfacturarPago(0).Item("id"), Integer), p_int_idUsuario)
                    Else
                        l_aleDet = New equ_detallePagoAlquiler(p_int_idUsuario)
                    End If

                    l_txt_campo = l_fila.FindControl("txt_valor")
                    Dim l_dbl_valor As Double = CType(l_txt_campo.Text, Double)
                    l_txt_campo = l_fila.FindControl("txt_standBy")
                    l_fec_fechaFin = l_fila.FindControl("fec_fechaFacturar")
                    l_lbl_fechaIni = l_fila.FindControl("lbl_fechaUltimaFactura")
                    Dim l_dat_fechaFacturada As Date = l_lbl_fechaIni.Text
                    l_lbl_fechaIni = l_fila.FindControl("lbl_valorStandBy")
                    Dim l_dbl_valorStandBy As Double = CType(l_lbl_fechaIni.Text, Double)
                    l_lbl_id = l_fila.FindControl("lbl_idEquipo")
                    l_lbl_fechaIni = l_fila.FindControl("lbl_periodoAlquiler")
                    Dim l_dbl_valorPeriodo = f_dbl_totalXPeriodo(l_dbl_valor, CType(l_lbl_fechaIni.Text, enu_periodoAlquiler), l_dat_fechaFacturada, l_fec_fechaFin.FechaSeleccionada, CType(l_txt_campo.Text, Double))

                    l_dbl_valorPorCobrar += l_dbl_valorPeriodo
                    Dim l_dbl_valorStandBy_ As Double = CType(l_txt_campo.Text, Double) * l_dbl_valorStandBy
                    l_dbl_valorFacturado += l_dbl_valorStandBy_
                    l_txt_campo = l_fila.FindControl("txt_multa")
                    l_dbl_valorFacturado += CType(l_txt_campo.Text, Double)
                    l_aleDet.a_bol_facturado = True
                    l_aleDet.a_dat_fechaFin_ff = l_fec_fechaFin.FechaSeleccionada
                    l_aleDet.a_dat_fechaInicial_ff = l_dat_fechaFacturada
                    l_aleDet.a_dbl_valor = l_dbl_valorPeriodo + l_dbl_valorStandBy_
                    l_aleDet.a_dbl_valorMulta = CType(l_txt_campo.Text, Double)
                    l_aleDet.a_int_id_documento = l_int_idDocumento
                    l_aleDet.a_int_id_equipo = CType(l_lbl_id.Text, Integer)
                    l_equ = New equ_equipo(l_aleDet.a_int_id_equipo, p_int_idUsuario)
                    l_txt_campo = l_fila.FindControl("txt_horometro")
                    If IsNumeric(l_txt_campo.Text) Then
                        l_aleDet.a_dbl_horometro = CType(l_txt_campo.Text, Double)
                        l_equ.a_dbl_horometroActual = l_aleDet.a_dbl_horometro
                    Else
                        l_aleDet.a_dbl_horometro = 0
                    End If
                    l_fec_fechaFin = l_fila.FindControl("fec_ultimaLectura")
                    If IsDate(l_fec_fechaFin.FechaSeleccionada) Then

                        l_equ.a_dat_ultimaLectura_fh = l_fec_fechaFin.FechaSeleccionada
                    End If
                    l_str_mensaje &= Equipo.f_str_actualizarHorometro(l_equ.a_int_id, 0, l_equ.a_dbl_horometroActual, l_equ.a_dat_ultimaLectura_fh, p_int_idUsuario, enu_tipoTraza.Facturacion, , l_int_idDocumento, a_int_idRegistro)
                    l_aleDet.a_int_id_pagoAlquiler = l_pagAlq.a_int_id
                    l_aleDet.a_str_detallePagoAlquiler = ""
                    l_str_mensaje &= l_aleDet.f_strActualizar()
                    l_dtt_equXfacturar.RowFilter = "id_equipo=" & l_aleDet.a_int_id_equipo
                    If l_dtt_equXfacturar.Count >= 1 Then
                        l_alqdet = New equ_detalleAlquiler(l_dtt_equXfacturar.ToTable.Rows(0).Item("id"), p_int_idUsuario)
                        If l_alqdet.a_dbl_valorMulta > 0 Then
                            l_alqdet.a_dbl_valorMulta -= l_aleDet.a_dbl_valorMulta
                        End If
                        l_alqdet.a_dat_fechaUltimaFactura_fh = l_aleDet.a_dat_fechaFin_ff
                        l_str_mensaje &= l_alqdet.f_strActualizar()
                        l_str_mensaje &= f_str_insertarSerialADocumento(New equ_equipo(l_alqdet.a_int_id_equipo, p_int_idUsuario), l_int_idDocumento,
                                                        l_aleDet.a_dbl_valor + l_aleDet.a_dbl_valorMulta, p_int_idUsuario, p_str_eid, p_str_uid)
                    Else
                        'manejar el mensaje
                        l_str_mensaje &= "noActualizaDetalleAlquiler"
                    End If
                End If
                ' a_dbl_valorFacturado is rewritten with the running totals on every row, so the
                ' final update carries the full sum.
                l_pagAlq.a_dbl_valorFacturado = l_dbl_valorFacturado + l_dbl_valorPorCobrar
                If l_pagAlq.a_dbl_valorPorCobrar > 0 Then
                    ' Subtracts only the growth of the running period total since the previous
                    ' row, so each charge comes off once. Example: pending 1000 and rows with 300
                    ' and 200 leave 700 and then 500, and an unticked row subtracts 0. The amount
                    ' never goes below 0.
                    l_pagAlq.a_dbl_valorPorCobrar -= l_dbl_valorPorCobrar - l_dbl_valorPorCobrarDescontado
                    If l_pagAlq.a_dbl_valorPorCobrar < 0 Then
                        l_pagAlq.a_dbl_valorPorCobrar = 0
                    End If
                End If
                l_dbl_valorPorCobrarDescontado = l_dbl_valorPorCobrar
                l_str_mensaje &= l_pagAlq.f_strActualizar()
            Next
            l_str_mensaje &= Documento.f_str_totalizarDocumento(l_int_idDocumento, True, p_str_eid, p_int_idUsuario)
        End If


        Return l_str_mensaje
    End Function
    ''' <summary>
    ''' Compares each ticked, visible row's billing date with its last-invoice date through
    ''' doc_Alquiler.f_compararFechasInicioFin and collects the returned texts, each carrying the
    ''' invalid-date message and the equipment serial. Rows whose box has CssClass 'invisible' and
    ''' rows with no billing date (MinValue or 1900-01-01) are skipped. An empty result lets
    ''' bti_aceptar_Click go on to write.
    ''' </summary>
    Private Function f_str_evaluarFechasGrilla() As String
        Dim l_str_mensaje As String = ""
        For Each l_fila As GridViewRow In grd_detalleAlquiler.Rows
            Dim l_chb_seleccionar As CheckBox = l_fila.FindControl("chb_seleccionar")
            If l_chb_seleccionar.Checked And Not l_chb_seleccionar.CssClass = "invisible" Then
                Dim l_lbl_idEquipo As Label = l_fila.FindControl("lbl_idEquipo")
                Dim l_lbl_fechaUltimaFactura As Label = l_fila.FindControl("lbl_fechaUltimaFactura")
                Dim l_fec_fechaFacturar As fechaAvanzada = l_fila.FindControl("fec_fechaFacturar")
                Dim l_equ_equipo As New equ_equipo(l_lbl_idEquipo.Text, f_int_usuarioActual)
                ' '01/01/1900' reads the same in day-first and month-first cultures, so this
                ' conversion does not depend on the culture.
                If l_fec_fechaFacturar.FechaSeleccionada <> Date.MinValue And l_fec_fechaFacturar.FechaSeleccionada <> CType("01/01/1900", Date) Then
                    l_str_mensaje &= doc_Alquiler.f_compararFechasInicioFin(CType(l_lbl_fechaUltimaFactura.Text, Date), l_fec_fechaFacturar.FechaSeleccionada, f_str_textoDesdeArchivoRecurso("res_mensajes", "fechaInvalida") & " - " & f_str_textoDesdeArchivoRecurso("res_campoGrilla", "equ_equipo_equipo_serial") & ": " & l_equ_equipo.a_str_equipo_serial & "<br>")
                End If
            End If
        Next
        Return l_str_mensaje
    End Function
    ''' <summary>
    ''' Builds the filter for one rental's billable equipment: dispatched after 1900-01-01 and
    ''' either not returned (return date 1900-01-01) or last invoiced before the return. A payment
    ''' id above 0 limits it to that payment's details still marked facturado=0, and a zone or
    ''' branch above 0 narrows it further. The selected aliases fechaAFacturar, valorStandBy and '0
    ''' as checked' are the columns the grid binding edits.
    ''' </summary>
    Private Function f_dtt_equiposXfacturar(p_int_idAlquiler As Integer, p_int_idPago As Integer, p_str_eid As String) As DataTable
        Dim l_str_filtro As String = "fechadespacho_ff> " & Quavavan.f_str_fechaBD(New Date(1900, 1, 1, 0, 0, 0)) & " and id_alquiler=" & p_int_idAlquiler & " and ((fechaDevolucion_ff=" & Quavavan.f_str_fechaBD(New Date(1900, 1, 1)) & ") or (fechaUltimaFactura_fh<fechaDevolucion_ff))"
        If p_int_idPago > 0 Then
            If bus_zona.ValorSeleccionado > 0 Then l_str_filtro &= " and id_equipo in (select id_equipo from view_equ_detallePagoAlquiler where id_pagoAlquiler=" & p_int_idPago & " and facturado=0 ) and [equ_equipo_id_zona] in(" & bus_zona.ValorSeleccionado & ")"
            ' Without a zone, the payment subquery goes in front of the filter instead of after
            ' it. Both orders join with 'and' and give the same condition.
            If bus_zona.ValorSeleccionado <= 0 Then l_str_filtro = "id_equipo in (select id_equipo from view_equ_detallePagoAlquiler where id_pagoAlquiler=" & p_int_idPago & " and facturado=0 ) and " & l_str_filtro
        Else
            If bus_zona.ValorSeleccionado > 0 Then l_str_filtro &= "and  [equ_equipo_id_zona] in(" & bus_zona.ValorSeleccionado & ") "
        End If

        If bus_sucursal.ValorSeleccionado > 0 Then l_str_filtro &= " and  id_sucursal in(" & bus_sucursal.ValorSeleccionado.ToString & ")"

        Return equ_detalleAlquiler.f_dttequ_detalleAlquileres(l_str_filtro, , "id,id_alquiler,id_equipo,equ_equipo_equipo as equipo,equ_equipo_equipo_serial as serial,[equ_equipo_id_catalogo.equipo] as id_modelo,valorPeriodo,valorHora,valorMes,fechaDespacho_ff as despacho,fechaDevolucion_ff,fechaUltimaFactura_fh,fechaDevolucion_ff as fechaAFacturar,valorMulta,valorHoraStandBy as valorStandBy,0 as checked", p_str_eid)
    End Function
    ''' <summary>
    ''' Mode switch for a new payment. Option 0 reads the given rental's equipment; any other option
    ''' reads all billable equipment of a_int_tercero and ignores p_int_idAlquiler. Both pass
    ''' payment id 0.
    ''' </summary>
    Private Function f_dtt_equiposXfacturar(p_int_idAlquiler As Integer, p_str_eid As String) As DataTable
        Dim l_dtt_return As New DataTable
        If CType(rbl_alquiler.SelectedValue, Double) = 0 Then
            l_dtt_return = f_dtt_equiposXfacturar(p_int_idAlquiler, 0, p_str_eid)
        Else
            l_dtt_return = f_dtt_equiposXfacturarcliente(0, p_str_eid)
        End If

        Return l_dtt_return
    End Function
    ''' <summary>
    ''' Customer version of the rental query, with the same dispatch and return conditions and the
    ''' same zone and branch filters, keyed by id_tercero = a_int_tercero. In this class it is
    ''' called only with payment id 0, so only the zone-only branch applies.
    ''' </summary>
    Private Function f_dtt_equiposXfacturarcliente(p_int_idPago As Integer, p_str_eid As String) As DataTable
        Dim l_str_filtro As String = "fechadespacho_ff>" & Quavavan.f_str_fechaBD(New Date(1900, 1, 1, 0, 0, 0)) & " and  id_tercero=" & a_int_tercero & " and ((fechaDevolucion_ff=" & Quavavan.f_str_fechaBD(New Date(1900, 1, 1)) & ") or (fechaUltimaFactura_fh<fechaDevolucion_ff))"
        If p_int_idPago > 0 Then
            If bus_zona.ValorSeleccionado > 0 Then l_str_filtro &= " and id_equipo in (select id_equipo from view_equ_detallePagoAlquiler where id_pagoAlquiler=" & p_int_idPago & " and facturado=0 )and [equ_equipo_id_zona] in(" & bus_zona.ValorSeleccionado & ") "
            If bus_zona.ValorSeleccionado <= 0 Then l_str_filtro = " and id_equipo in (select id_equipo from view_equ_detallePagoAlquiler where id_pagoAlquiler=" & p_int_idPago & " and facturado=0 )" & l_str_filtro
        Else
            If bus_zona.ValorSeleccionado > 0 Then l_str_filtro &= "and  [equ_equipo_id_zona] in(" & bus_zona.ValorSeleccionado & ")"
        End If
        If bus_sucursal.ValorSeleccionado > 0 Then l_str_filtro &= " and  id_sucursal in(" & bus_sucursal.ValorSeleccionado.ToString & ")"
        Return equ_detalleAlquiler.f_dttequ_detalleAlquileres(l_str_filtro, , "id,id_alquiler,id_equipo,equ_equipo_equipo as equipo,equ_equipo_equipo_serial as serial,[equ_equipo_id_catalogo.equipo] as id_modelo,valorPeriodo,valorHora,valorMes,fechaDespacho_ff as despacho,fechaDevolucion_ff,fechaUltimaFactura_fh,fechaDevolucion_ff as fechaAFacturar,valorMulta,valorHoraStandBy as valorStandBy,0 as checked", p_str_eid)
    End Function


    ''' <summary>
    ''' Replays the stored parameter so the grid is rebound with the zone and branch now selected.
    ''' Because it goes through s_establecerParametro, the parameter on a_obj_pop is written again
    ''' as well.
    ''' </summary>
    Protected Sub bti_buscar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_buscar.Click
        s_establecerParametro(a_str_filtro)
    End Sub

    ''' <summary>
    ''' Sets the panel captions and rebinds the branch and zone lookups. It runs at the end of every
    ''' s_establecerPOP, after the grid binding has set a_int_tercero.
    ''' </summary>
    Private Sub s_inicializarControles()

        pnl_buscarEquipos.GroupingText = f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "buscarEquipos")
        pnl_detalleFactura.GroupingText = f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "datosFactura")
        lbl_sucursal.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "ter_sucursal_sucursal")
        lbl_zona.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_id_zona")
        ' The branch lookup lists only branches whose id_tercero is the current customer.
        bus_sucursal.a_str_filtros = "[id_tercero]in(" & a_int_tercero & ")"
        bus_sucursal.CssClass = "_bus"
        bus_zona.CssClass = "bus"
        bus_sucursal.s_enlazar()
        bus_sucursal.a_bol_omitirRecursividad = True
        bus_zona.a_bol_omitirRecursividad = True
        bus_zona.s_enlazar()
    End Sub

    ''' <summary>
    ''' m_int_decimales is reloaded on every postback because it is not in ViewState, and the click
    ''' handlers that round with it run after Load. When a_int_idRegistro has no value, the popup is
    ''' rebuilt from the parameter saved on a_obj_pop.
    ''' </summary>
    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        If Page.IsPostBack Then
            m_int_decimales = Aplicacion.f_str_parametroGeneral(enu_config.decimales.ToString, "general", f_str_empresaActual("gen_config"))
            If Me.a_int_idRegistro = Nothing Then
                s_establecerPOP(Me.a_obj_pop.a_str_parametro)
            End If
        End If
    End Sub

End Class
End Namespace
