' Turns the values typed or picked in a purchase-order search form into one SQL condition string
' that callers can use as a WHERE clause. Conditions are built in order: text searches, payment
' dates, lookups, branch, document number, date-time ranges, amount ranges, more lookups and
' linked contacts. Each is appended only when its control holds a value. Two shared helpers
' rewrite user input into invariant, parseable text before it is concatenated. Building the filter
' also changes some date controls, whose selected value is moved to 23:59 when a single date
' without time is searched.
Imports capadatos.samm_datos

Namespace samm_componentes
Partial Public Class controles_seg_doc_documento_ordenCompra
    Inherits website.samm_web.formularioASCX

    ''' <summary>
    ''' Returns a fragment of ANDed conditions over columns of the purchase-order view; when every
    ''' control is empty or unselected the result is just "1=1", which matches all rows.
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        ' The tautology seed lets every later condition begin with " and " without tracking
        ' whether it is the first one.
        Dim v_str_filtro As String = "1=1"

        ' Free-text fields give substring matches; doubling single quotes keeps the input inside
        ' the SQL literal, so O'Neil is sent as '%O''Neil%'.
        If Not txt_documento_ordenCompra.Text = "" Then v_str_filtro += " and [documento.ordenCompra] like '%" & txt_documento_ordenCompra.Text.Replace("'", "''") & "%'"
        If Not txt_telefonoEntrega.Text = "" Then v_str_filtro += " and [telefonoEntrega] like '%" & txt_telefonoEntrega.Text.Replace("'", "''") & "%'"
        If Not txt_direccionEntrega.Texto = "" Then v_str_filtro += " and [direccionEntrega] like '%" & txt_direccionEntrega.Texto.Replace("'", "''") & "%'"
        If Not txt_asunto.Texto = "" Then v_str_filtro += " and [asunto] like '%" & txt_asunto.Texto.Replace("'", "''") & "%'"
        If Not txt_observaciones.Texto = "" Then v_str_filtro += " and [observaciones] like '%" & txt_observaciones.Texto.Replace("'", "''") & "%'"
        ' Payment date bounds are independent: either, both or neither may be set. The date is
        ' written day-first and converted with style 103, so the seventh day of the second month
        ' is sent as '07/02/yyyy' and read as that day, not the second of July.
        If Not fec_fechaPago_ff.Texto = "" Then v_str_filtro += " and [fechaPago_ff] >= convert(smalldatetime, '" & Format(fec_fechaPago_ff.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        If Not fec_fechaPago_ff_bus.Texto = "" Then v_str_filtro += " and [fechaPago_ff] <= convert(smalldatetime, '" & Format(fec_fechaPago_ff_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        If Not txt_solicitante.Text = "" Then v_str_filtro += " and [solicitante] like '%" & txt_solicitante.Text.Replace("'", "''") & "%'"
        ' A selected value of -1 means nothing was chosen; any other value is appended unquoted as
        ' the id to match.
        If Not bus_formaPago.ValorSeleccionado = -1 Then v_str_filtro += " and [id_formaPago] =" & bus_formaPago.ValorSeleccionado
        If Not bus_sucursal.ValorSeleccionado = -1 Then
            ' The branch is loaded by its id, with -1 as the second argument, only to read its
            ' recursive code.
            Dim objSucursal As New ter_sucursal(bus_sucursal.ValorSeleccionado, -1)
            ' With no recursive code only the chosen branch id is matched. Otherwise every row
            ' whose branch code starts with that code matches, so a code "01" also brings rows
            ' under "0101" and "0102".
            If objSucursal.a_str_codigorecursiva.Equals("") Then
                v_str_filtro += " and [id_sucursal] =" & bus_sucursal.ValorSeleccionado
            Else
                v_str_filtro += " and [ter_sucursal_codigorecursiva] like'" & objSucursal.a_str_codigorecursiva & "%'"
            End If
        End If
        If Not txt_documento_codigo.Text = "" Then v_str_filtro += " and [doc_documento_ordenCompra_documento_codigo] like '%" & txt_documento_codigo.Text.Replace("'", "''") & "%'"
        ' Document number: with both bounds numeric the search is a range. With only one numeric,
        ' the >= and <= pair collapses to an exact match, e.g. "150" in either box alone yields >=
        ' 150 and <= 150. Non-numeric text in a box is ignored as if empty.
        If IsNumeric(txt_documento_numero.Text) And IsNumeric(txt_documento_numero_bus.Text) Then
            If IsNumeric(txt_documento_numero.Text) Then v_str_filtro += " and [doc_documento_ordenCompra_documento_numero] >= " & txt_documento_numero.Text
            If IsNumeric(txt_documento_numero_bus.Text) Then v_str_filtro += " and [doc_documento_ordenCompra_documento_numero] <= " & txt_documento_numero_bus.Text
        ElseIf IsNumeric(txt_documento_numero.Text) Then
            v_str_filtro += " and [doc_documento_ordenCompra_documento_numero] >= " & txt_documento_numero.Text
            v_str_filtro += " and [doc_documento_ordenCompra_documento_numero] <= " & txt_documento_numero.Text
        ElseIf IsNumeric(txt_documento_numero_bus.Text) Then
            v_str_filtro += " and [doc_documento_ordenCompra_documento_numero] >= " & txt_documento_numero_bus.Text
            v_str_filtro += " and [doc_documento_ordenCompra_documento_numero] <= " & txt_documento_numero_bus.Text
        End If
        If Not fec_fecha_fh.Texto = "" And Not fec_fecha_fh_bus.Texto = "" Then
            ' Both date-time boxes filled: inclusive range between the two selected values,
            ' formatted by Idae.f_str_fechaBD_hora.
            If Not fec_fecha_fh.Texto = "" Then v_str_filtro += " and [doc_documento_ordenCompra_fecha_fh] >= " & Idae.f_str_fechaBD_hora(fec_fecha_fh.FechaSeleccionada)
            If Not fec_fecha_fh_bus.Texto = "" Then v_str_filtro += " and [doc_documento_ordenCompra_fecha_fh] <= " & Idae.f_str_fechaBD_hora(fec_fecha_fh_bus.FechaSeleccionada)
        ElseIf Not fec_fecha_fh.Texto = "" Then
            ' Only the lower box filled: if a time was entered, the search is for that exact
            ' instant; if not, it covers the whole selected day.
            If Not fec_fecha_fh.Horavalor = "" Then
                v_str_filtro += " and [doc_documento_ordenCompra_fecha_fh] >= " & Idae.f_str_fechaBD_hora(fec_fecha_fh.FechaSeleccionada)
                v_str_filtro += " and [doc_documento_ordenCompra_fecha_fh] <= " & Idae.f_str_fechaBD_hora(fec_fecha_fh.FechaSeleccionada)
            Else
                v_str_filtro += " and [doc_documento_ordenCompra_fecha_fh] >= " & Idae.f_str_fechaBD_hora(fec_fecha_fh.FechaSeleccionada)
                ' The upper bound is the same day at 23:59, so a day chosen without time runs from
                ' the selected value up to 23:59 of that date. The control itself is overwritten,
                ' so anything reading it later in the request sees 23:59.
                fec_fecha_fh.FechaSeleccionada = fec_fecha_fh.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                v_str_filtro += " and [doc_documento_ordenCompra_fecha_fh] <= " & Idae.f_str_fechaBD_hora(fec_fecha_fh.FechaSeleccionada)
            End If
        ElseIf Not fec_fecha_fh_bus.Texto = "" Then
            ' Only the upper box filled: it is treated the same way as a lone lower box, with the
            ' exact instant or the whole day.
            If Not fec_fecha_fh_bus.Horavalor = "" Then
                v_str_filtro += " and [doc_documento_ordenCompra_fecha_fh] >= " & Idae.f_str_fechaBD_hora(fec_fecha_fh_bus.FechaSeleccionada)
                v_str_filtro += " and [doc_documento_ordenCompra_fecha_fh] <= " & Idae.f_str_fechaBD_hora(fec_fecha_fh_bus.FechaSeleccionada)
            Else
                v_str_filtro += " and [doc_documento_ordenCompra_fecha_fh] >= " & Idae.f_str_fechaBD_hora(fec_fecha_fh_bus.FechaSeleccionada)
                fec_fecha_fh_bus.FechaSeleccionada = fec_fecha_fh_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                v_str_filtro += " and [doc_documento_ordenCompra_fecha_fh] <= " & Idae.f_str_fechaBD_hora(fec_fecha_fh_bus.FechaSeleccionada)
            End If
        End If
        ' Suggested date uses the same rules as the document date: both boxes give a range; one
        ' box gives an exact instant when a time is set, otherwise that day through 23:59.
        If Not fec_fechaSugerida_fh.Texto = "" And Not fec_fechaSugerida_fh_bus.Texto = "" Then
            If Not fec_fechaSugerida_fh.Texto = "" Then v_str_filtro += " and [doc_documento_ordenCompra_fechaSugerida_fh] >= " & Idae.f_str_fechaBD_hora(fec_fechaSugerida_fh.FechaSeleccionada)
            If Not fec_fechaSugerida_fh_bus.Texto = "" Then v_str_filtro += " and [doc_documento_ordenCompra_fechaSugerida_fh] <= " & Idae.f_str_fechaBD_hora(fec_fechaSugerida_fh_bus.FechaSeleccionada)
        ElseIf Not fec_fechaSugerida_fh.Texto = "" Then
            If Not fec_fechaSugerida_fh.Horavalor = "" Then
                v_str_filtro += " and [doc_documento_ordenCompra_fechaSugerida_fh] >= " & Idae.f_str_fechaBD_hora(fec_fechaSugerida_fh.FechaSeleccionada)
                v_str_filtro += " and [doc_documento_ordenCompra_fechaSugerida_fh] <= " & Idae.f_str_fechaBD_hora(fec_fechaSugerida_fh.FechaSeleccionada)
            Else
                v_str_filtro += " and [doc_documento_ordenCompra_fechaSugerida_fh] >= " & Idae.f_str_fechaBD_hora(fec_fechaSugerida_fh.FechaSeleccionada)
                ' Writes 23:59 back into the control, the same side effect as for the document
                ' date.
                fec_fechaSugerida_fh.FechaSeleccionada = fec_fechaSugerida_fh.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                v_str_filtro += " and [doc_documento_ordenCompra_fechaSugerida_fh] <= " & Idae.f_str_fechaBD_hora(fec_fechaSugerida_fh.FechaSeleccionada)
            End If
        ElseIf Not fec_fechaSugerida_fh_bus.Texto = "" Then
            If Not fec_fechaSugerida_fh_bus.Horavalor = "" Then
                v_str_filtro += " and [doc_documento_ordenCompra_fechaSugerida_fh] >= " & Idae.f_str_fechaBD_hora(fec_fechaSugerida_fh_bus.FechaSeleccionada)
                v_str_filtro += " and [doc_documento_ordenCompra_fechaSugerida_fh] <= " & Idae.f_str_fechaBD_hora(fec_fechaSugerida_fh_bus.FechaSeleccionada)
            Else
                v_str_filtro += " and [doc_documento_ordenCompra_fechaSugerida_fh] >= " & Idae.f_str_fechaBD_hora(fec_fechaSugerida_fh_bus.FechaSeleccionada)
                fec_fechaSugerida_fh_bus.FechaSeleccionada = fec_fechaSugerida_fh_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                v_str_filtro += " and [doc_documento_ordenCompra_fechaSugerida_fh] <= " & Idae.f_str_fechaBD_hora(fec_fechaSugerida_fh_bus.FechaSeleccionada)
            End If
        End If
        ' Closing date follows the same pattern, but unlike the payment date it is formatted with
        ' Idae.f_str_fechaBD_hora rather than a style-103 conversion.
        If Not fec_fechaCierre_ff.Texto = "" And Not fec_fechaCierre_ff_bus.Texto = "" Then
            If Not fec_fechaCierre_ff.Texto = "" Then v_str_filtro += " and [doc_documento_ordenCompra_fechaCierre_ff] >= " & Idae.f_str_fechaBD_hora(fec_fechaCierre_ff.FechaSeleccionada)
            If Not fec_fechaCierre_ff_bus.Texto = "" Then v_str_filtro += " and [doc_documento_ordenCompra_fechaCierre_ff] <= " & Idae.f_str_fechaBD_hora(fec_fechaCierre_ff_bus.FechaSeleccionada)
        ElseIf Not fec_fechaCierre_ff.Texto = "" Then
            If Not fec_fechaCierre_ff.Horavalor = "" Then
                v_str_filtro += " and [doc_documento_ordenCompra_fechaCierre_ff] >= " & Idae.f_str_fechaBD_hora(fec_fechaCierre_ff.FechaSeleccionada)
                v_str_filtro += " and [doc_documento_ordenCompra_fechaCierre_ff] <= " & Idae.f_str_fechaBD_hora(fec_fechaCierre_ff.FechaSeleccionada)
            Else
                v_str_filtro += " and [doc_documento_ordenCompra_fechaCierre_ff] >= " & Idae.f_str_fechaBD_hora(fec_fechaCierre_ff.FechaSeleccionada)
                ' Same end-of-day write-back into the closing-date control.
                fec_fechaCierre_ff.FechaSeleccionada = fec_fechaCierre_ff.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                v_str_filtro += " and [doc_documento_ordenCompra_fechaCierre_ff] <= " & Idae.f_str_fechaBD_hora(fec_fechaCierre_ff.FechaSeleccionada)
            End If
        ElseIf Not fec_fechaCierre_ff_bus.Texto = "" Then
            If Not fec_fechaCierre_ff_bus.Horavalor = "" Then
                v_str_filtro += " and [doc_documento_ordenCompra_fechaCierre_ff] >= " & Idae.f_str_fechaBD_hora(fec_fechaCierre_ff_bus.FechaSeleccionada)
                v_str_filtro += " and [doc_documento_ordenCompra_fechaCierre_ff] <= " & Idae.f_str_fechaBD_hora(fec_fechaCierre_ff_bus.FechaSeleccionada)
            Else
                v_str_filtro += " and [doc_documento_ordenCompra_fechaCierre_ff] >= " & Idae.f_str_fechaBD_hora(fec_fechaCierre_ff_bus.FechaSeleccionada)
                fec_fechaCierre_ff_bus.FechaSeleccionada = fec_fechaCierre_ff_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                v_str_filtro += " and [doc_documento_ordenCompra_fechaCierre_ff] <= " & Idae.f_str_fechaBD_hora(fec_fechaCierre_ff_bus.FechaSeleccionada)
            End If
        End If
        ' Limit date: the same one-or-two-box logic as the other date-time filters.
        If Not fec_fechaLimite_fh.Texto = "" And Not fec_fechaLimite_fh_bus.Texto = "" Then
            If Not fec_fechaLimite_fh.Texto = "" Then v_str_filtro += " and [doc_documento_ordenCompra_fechaLimite_fh] >= " & Idae.f_str_fechaBD_hora(fec_fechaLimite_fh.FechaSeleccionada)
            If Not fec_fechaLimite_fh_bus.Texto = "" Then v_str_filtro += " and [doc_documento_ordenCompra_fechaLimite_fh] <= " & Idae.f_str_fechaBD_hora(fec_fechaLimite_fh_bus.FechaSeleccionada)
        ElseIf Not fec_fechaLimite_fh.Texto = "" Then
            If Not fec_fechaLimite_fh.Horavalor = "" Then
                v_str_filtro += " and [doc_documento_ordenCompra_fechaLimite_fh] >= " & Idae.f_str_fechaBD_hora(fec_fechaLimite_fh.FechaSeleccionada)
                v_str_filtro += " and [doc_documento_ordenCompra_fechaLimite_fh] <= " & Idae.f_str_fechaBD_hora(fec_fechaLimite_fh.FechaSeleccionada)
            Else
                v_str_filtro += " and [doc_documento_ordenCompra_fechaLimite_fh] >= " & Idae.f_str_fechaBD_hora(fec_fechaLimite_fh.FechaSeleccionada)
                ' Same end-of-day write-back into the limit-date control.
                fec_fechaLimite_fh.FechaSeleccionada = fec_fechaLimite_fh.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                v_str_filtro += " and [doc_documento_ordenCompra_fechaLimite_fh] <= " & Idae.f_str_fechaBD_hora(fec_fechaLimite_fh.FechaSeleccionada)
            End If
        ElseIf Not fec_fechaLimite_fh_bus.Texto = "" Then
            If Not fec_fechaLimite_fh_bus.Horavalor = "" Then
                v_str_filtro += " and [doc_documento_ordenCompra_fechaLimite_fh] >= " & Idae.f_str_fechaBD_hora(fec_fechaLimite_fh_bus.FechaSeleccionada)
                v_str_filtro += " and [doc_documento_ordenCompra_fechaLimite_fh] <= " & Idae.f_str_fechaBD_hora(fec_fechaLimite_fh_bus.FechaSeleccionada)
            Else
                v_str_filtro += " and [doc_documento_ordenCompra_fechaLimite_fh] >= " & Idae.f_str_fechaBD_hora(fec_fechaLimite_fh_bus.FechaSeleccionada)
                fec_fechaLimite_fh_bus.FechaSeleccionada = fec_fechaLimite_fh_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                v_str_filtro += " and [doc_documento_ordenCompra_fechaLimite_fh] <= " & Idae.f_str_fechaBD_hora(fec_fechaLimite_fh_bus.FechaSeleccionada)
            End If
        End If
        ' Prefix text is matched as a substring, with quotes doubled like the other text fields.
        If Not txt_prefijo.Text = "" Then v_str_filtro += " and [doc_documento_ordenCompra_prefijo] like '%" & txt_prefijo.Text.Replace("'", "''") & "%'"
        ' Amount bounds (subtotal, discount, VAT, total, cost, profitability, exchange rate) are
        ' each independent. Only text that IsNumeric accepts is used, and it is rewritten by
        ' f_str_numeroBD, so a culture whose decimal separator is a comma sends "2,5" as 2.5.
        If IsNumeric(txt_subtotal.Text) Then v_str_filtro += " and [doc_documento_ordenCompra_subtotal] >= " & f_str_numeroBD(txt_subtotal.Text)
        If IsNumeric(txt_subtotal_bus.Text) Then v_str_filtro += " and [doc_documento_ordenCompra_subtotal] <= " & f_str_numeroBD(txt_subtotal_bus.Text)
        If IsNumeric(txt_descuento.Text) Then v_str_filtro += " and [doc_documento_ordenCompra_descuento] >= " & f_str_numeroBD(txt_descuento.Text)
        If IsNumeric(txt_descuento_bus.Text) Then v_str_filtro += " and [doc_documento_ordenCompra_descuento] <= " & f_str_numeroBD(txt_descuento_bus.Text)
        If IsNumeric(txt_iva.Text) Then v_str_filtro += " and [doc_documento_ordenCompra_iva] >= " & f_str_numeroBD(txt_iva.Text)
        If IsNumeric(txt_iva_bus.Text) Then v_str_filtro += " and [doc_documento_ordenCompra_iva] <= " & f_str_numeroBD(txt_iva_bus.Text)
        If IsNumeric(txt_total.Text) Then v_str_filtro += " and [doc_documento_ordenCompra_total] >= " & f_str_numeroBD(txt_total.Text)
        If IsNumeric(txt_total_bus.Text) Then v_str_filtro += " and [doc_documento_ordenCompra_total] <= " & f_str_numeroBD(txt_total_bus.Text)
        If IsNumeric(txt_costo.Text) Then v_str_filtro += " and [doc_documento_ordenCompra_costo] >= " & f_str_numeroBD(txt_costo.Text)
        If IsNumeric(txt_costo_bus.Text) Then v_str_filtro += " and [doc_documento_ordenCompra_costo] <= " & f_str_numeroBD(txt_costo_bus.Text)
        If IsNumeric(txt_rentabilidad.Text) Then v_str_filtro += " and [doc_documento_ordenCompra_rentabilidad] >= " & f_str_numeroBD(txt_rentabilidad.Text)
        If IsNumeric(txt_rentabilidad_bus.Text) Then v_str_filtro += " and [doc_documento_ordenCompra_rentabilidad] <= " & f_str_numeroBD(txt_rentabilidad_bus.Text)
        If IsNumeric(txt_trm.Text) Then v_str_filtro += " and [doc_documento_ordenCompra_trm] >= " & f_str_numeroBD(txt_trm.Text)
        If IsNumeric(txt_trm_bus.Text) Then v_str_filtro += " and [doc_documento_ordenCompra_trm] <= " & f_str_numeroBD(txt_trm_bus.Text)
        ' Remaining lookups apply the same -1 convention, each compared by equality against its id
        ' column.
        If Not bus_subtipoDocumento.ValorSeleccionado = -1 Then v_str_filtro += " and [doc_documento_ordenCompra_id_subtipoDocumento] =" & bus_subtipoDocumento.ValorSeleccionado
        If Not bus_tercero_cliente.ValorSeleccionado = -1 Then v_str_filtro += " and [doc_documento_ordenCompra_id_tercero_cliente] =" & bus_tercero_cliente.ValorSeleccionado
        If Not bus_documento.ValorSeleccionado = -1 Then v_str_filtro += " and [doc_documento_ordenCompra_id_documento] =" & bus_documento.ValorSeleccionado
        If Not bus_tercero_proveedor.ValorSeleccionado = -1 Then v_str_filtro += " and [doc_documento_ordenCompra_id_tercero_proveedor] =" & bus_tercero_proveedor.ValorSeleccionado
        If Not bus_prioridadDocumento.ValorSeleccionado = -1 Then v_str_filtro += " and [doc_documento_ordenCompra_id_prioridadDocumento] =" & bus_prioridadDocumento.ValorSeleccionado
        If Not bus_moneda.ValorSeleccionado = -1 Then v_str_filtro += " and [doc_documento_ordenCompra_id_moneda] =" & bus_moneda.ValorSeleccionado
        If Not bus_estadoTipoDocumento.ValorSeleccionado = -1 Then v_str_filtro += " and [doc_documento_ordenCompra_id_estadoTipoDocumento] =" & bus_estadoTipoDocumento.ValorSeleccionado
        If Not bus_motivoestado.ValorSeleccionado = -1 Then v_str_filtro += " and [doc_documento_ordenCompra_id_motivoestado] =" & bus_motivoestado.ValorSeleccionado

        ' The contact picker yields a comma-separated list of ids. It is reduced to valid integers
        ' first, and when nothing valid remains no contact condition is added.
        If busContactos.ValorSeleccionado <> "" Then
            Dim v_str_contactos As String = f_str_listaIds(busContactos.ValorSeleccionado)
            ' Keeps purchase orders that have at least one active contact link (active=1) to any
            ' listed contact.
            If v_str_contactos <> "" Then v_str_filtro += "and id in (select id_documento from doc_documento_contacto where active=1 and id_contacto in ( " & v_str_contactos & "))"
        End If

        Return v_str_filtro
    End Function

    ''' <summary>
    ''' Splits on commas, trims each piece and keeps only pieces that parse as a Long under
    ''' invariant integer rules. Kept values are rewritten in canonical form, so " 12, x,007"
    ''' becomes "12,7". Duplicates are kept. Empty input gives an empty string, because the single
    ''' empty piece fails to parse.
    ''' </summary>
    Private Shared Function f_str_listaIds(ByVal p_str_valores As String) As String
        Dim v_lst_ids As New System.Collections.Generic.List(Of String)
        For Each v_str_valor As String In p_str_valores.Split(","c)
            Dim v_lng_id As Long
            ' NumberStyles.Integer allows only surrounding white space and a leading sign, so
            ' decimals, thousands separators and other characters make a piece be dropped.
            If Long.TryParse(v_str_valor.Trim(), System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture, v_lng_id) Then
                v_lst_ids.Add(v_lng_id.ToString(System.Globalization.CultureInfo.InvariantCulture))
            End If
        Next
        Return String.Join(",", v_lst_ids)
    End Function

    ''' <summary>
    ''' Converts the text with CDbl under the current culture, then emits the round-trip "R" form in
    ''' invariant culture. The decimal point is always '.', no group separators appear, and very
    ''' large values use exponent form (1E+20). CDbl throws on text it cannot read, so callers check
    ''' IsNumeric first.
    ''' </summary>
    Private Shared Function f_str_numeroBD(ByVal p_str_valor As String) As String
        Return CDbl(p_str_valor).ToString("R", System.Globalization.CultureInfo.InvariantCulture)
    End Function
End Class
End Namespace
