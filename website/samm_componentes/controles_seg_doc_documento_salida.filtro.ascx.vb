' Builds the WHERE-style filter text for searching outgoing documents from the values typed or
' picked in this search control. The filter starts from a condition that is always true and
' appends one " and " clause per filled field. Free text becomes a quoted "like" match, and picker
' ids become equality tests. Numeric and date pairs become >= / <= bounds. Numbers go through
' f_str_numeroBD and contact ids through f_str_listaIdentificadores, so only invariant-culture
' numerals are concatenated into the text.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Imports website.samm_controles
Imports capadatos.samm_datos
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Collections.Generic
Imports System.Globalization
Namespace samm_componentes
Partial Class controles_seg_doc_documento_salida
    Inherits website.samm_web.formularioASCX

    '''<summary>Método que se utiliza para obtener el filtro de búsqueda de los documentos.</summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim str_filtro As String
        ' Seeding with "1=1" lets every later clause start with " and " without tracking whether
        ' it is the first one; with no field filled the method returns just "1=1", which matches
        ' every row.
        str_filtro = "1=1"
        ' Each text field becomes a contains-match; doubling single quotes keeps the typed text
        ' inside the SQL literal, e.g. O'Neil becomes like '%O''Neil%'.
        If (txt_documento_salida.Text <> "") Then
            str_filtro = str_filtro + " and [documento.salida] like '%" + Me.txt_documento_salida.Text.Replace("'", "''") + "%'"
        End If
        If (txt_telefonoEntrega.Text <> "") Then
            str_filtro = str_filtro + " and [telefonoEntrega] like '%" + Me.txt_telefonoEntrega.Text.Replace("'", "''") + "%'"
        End If
        If (txt_direccionEntrega.Texto <> "") Then
            str_filtro = str_filtro + " and [direccionEntrega] like '%" + Me.txt_direccionEntrega.Texto.Replace("'", "''") + "%'"
        End If
        If (txt_asunto.Text <> "") Then
            str_filtro = str_filtro + " and [asunto] like '%" + Me.txt_asunto.Text.Replace("'", "''") + "%'"
        End If
        If (txt_observaciones.Texto <> "") Then
            str_filtro = str_filtro + " and [observaciones] like '%" + Me.txt_observaciones.Texto.Replace("'", "''") + "%'"
        End If
        If (txt_solicitante.Text <> "") Then
            str_filtro = str_filtro + " and [solicitante] like '%" + Me.txt_solicitante.Text.Replace("'", "''") + "%'"
        End If
        ' A selector value of -1 means nothing was picked, so no clause is added; any other value
        ' is appended as an integer equality on the matching id column.
        If (Me.bus_usuario_recibe.ValorSeleccionado <> -1) Then
            str_filtro = str_filtro + " and [id_usuario_recibe] =" + CStr(bus_usuario_recibe.ValorSeleccionado)
        End If
        If (Me.bus_tercero_transportador.ValorSeleccionado <> -1) Then
            str_filtro = str_filtro + " and [id_tercero_transportador] =" + CStr(bus_tercero_transportador.ValorSeleccionado)
        End If
        If (Me.bus_sucursal.ValorSeleccionado <> -1) Then
            ' The selected branch is loaded only to read its recursive code, which decides between
            ' an exact id match and a prefix match.
            Dim obj_sucursal As New ter_sucursal(bus_sucursal.ValorSeleccionado, -1)
            ' With no recursive code the filter falls back to the branch id alone.
            If (obj_sucursal.a_str_codigorecursiva.Equals("")) Then
                str_filtro = str_filtro + " and [id_sucursal] =" + CStr(bus_sucursal.ValorSeleccionado)
            Else
                ' Prefix match on the recursive code: a code "A1" keeps rows whose code is "A1" or
                ' begins with it, such as "A1B".
                str_filtro = str_filtro + " and [ter_sucursal_codigorecursiva] like'" + obj_sucursal.a_str_codigorecursiva + "%'"
            End If
        End If
        If (txt_documento_codigo.Text <> "") Then
            str_filtro = str_filtro + " and [doc_documento_salida_documento_codigo] like '%" + Me.txt_documento_codigo.Text.Replace("'", "''") + "%'"
        End If
        ' Document number rules: with both boxes filled, each numeric box gives its own bound, so
        ' "10" and "abc" yield only >= 10. With one box filled, that value is matched exactly. A
        ' non-numeric box is ignored.
        If (txt_documento_numero.Text <> "" And txt_documento_numero_bus.Text <> "") Then
            If (txt_documento_numero.Text <> "" And IsNumeric(txt_documento_numero.Text)) Then
                str_filtro = str_filtro + " and [doc_documento_salida_documento_numero] >= " + f_str_numeroBD(Me.txt_documento_numero.Text)
            End If
            If (txt_documento_numero_bus.Text <> "" And IsNumeric(txt_documento_numero_bus.Text)) Then
                str_filtro = str_filtro + " and [doc_documento_salida_documento_numero] <= " + f_str_numeroBD(Me.txt_documento_numero_bus.Text)
            End If
        ElseIf (txt_documento_numero.Text <> "" And IsNumeric(txt_documento_numero.Text)) Then
            str_filtro = str_filtro + " and [doc_documento_salida_documento_numero] >= " + f_str_numeroBD(Me.txt_documento_numero.Text)
            str_filtro = str_filtro + " and [doc_documento_salida_documento_numero] <= " + f_str_numeroBD(Me.txt_documento_numero.Text)
        ElseIf (txt_documento_numero_bus.Text <> "" And IsNumeric(txt_documento_numero_bus.Text)) Then
            ' Only the second box filled: treated like the first, as an exact match on that
            ' number.
            str_filtro = str_filtro + " and [doc_documento_salida_documento_numero] >= " + f_str_numeroBD(Me.txt_documento_numero_bus.Text)
            str_filtro = str_filtro + " and [doc_documento_salida_documento_numero] <= " + f_str_numeroBD(Me.txt_documento_numero_bus.Text)
        End If
        ' When both date fields are filled, they form a range; a second field without a time runs
        ' to 23:59 of its day.
        If (fec_fecha_fh.Texto <> "" And fec_fecha_fh_bus.Texto <> "") Then
            ' The lower bound uses the first picker's value as it stands, whether or not a time
            ' was entered.
            If (fec_fecha_fh.Texto <> "") Then
                str_filtro = str_filtro + " and [doc_documento_salida_fecha_fh] >= " + Quavavan.f_str_fechaBD_hora(fec_fecha_fh.FechaSeleccionada)
            End If
            If (fec_fecha_fh_bus.Texto <> "") Then
                str_filtro = str_filtro + " and [doc_documento_salida_fecha_fh] <= " + Quavavan.f_str_fechaBD_hora(If(fec_fecha_fh_bus.Horavalor <> "", fec_fecha_fh_bus.FechaSeleccionada, fec_fecha_fh_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)))
            End If
        ElseIf (fec_fecha_fh.Texto <> "") Then
            If (fec_fecha_fh.Horavalor <> "") Then
                ' Both bounds are the same instant, so only rows stamped exactly at the chosen
                ' date and time match.
                str_filtro = str_filtro + " and [doc_documento_salida_fecha_fh] >= " + Quavavan.f_str_fechaBD_hora(fec_fecha_fh.FechaSeleccionada)
                str_filtro = str_filtro + " and [doc_documento_salida_fecha_fh] <= " + Quavavan.f_str_fechaBD_hora(fec_fecha_fh.FechaSeleccionada)
            Else
                ' Lower bound is the picker value unchanged; the upper bound is built next.
                str_filtro = str_filtro + " and [doc_documento_salida_fecha_fh] >= " + Quavavan.f_str_fechaBD_hora(fec_fecha_fh.FechaSeleccionada)
                Dim str_fecha As String
                ' The end of the day is the selected day at 23:59, taken from the value's Date part.
                str_fecha = fec_fecha_fh.FechaSeleccionada.ToString().Trim("0")
                str_fecha = str_fecha.Trim(":")
                str_fecha = str_fecha.Trim("0")
                str_fecha = str_fecha + " " + "23:59"
                ' The picker's own selected value is overwritten with 23:59 of its day, so the
                ' control keeps that time after the filter is built, not only the filter text.
                fec_fecha_fh.FechaSeleccionada = fec_fecha_fh.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                str_filtro = str_filtro + " and [doc_documento_salida_fecha_fh] <= " + Quavavan.f_str_fechaBD_hora(fec_fecha_fh.FechaSeleccionada)
            End If
        ElseIf (fec_fecha_fh_bus.Texto <> "") Then
            If (fec_fecha_fh_bus.Horavalor <> "") Then
                str_filtro = str_filtro + " and [doc_documento_salida_fecha_fh] >= " + Quavavan.f_str_fechaBD_hora(fec_fecha_fh_bus.FechaSeleccionada)
                str_filtro = str_filtro + " and [doc_documento_salida_fecha_fh] <= " + Quavavan.f_str_fechaBD_hora(fec_fecha_fh_bus.FechaSeleccionada)
            Else
                str_filtro = str_filtro + " and [doc_documento_salida_fecha_fh] >= " + Quavavan.f_str_fechaBD_hora(fec_fecha_fh_bus.FechaSeleccionada)
                Dim str_fecha As String
                str_fecha = fec_fecha_fh_bus.FechaSeleccionada.ToString().Trim("0")
                str_fecha = str_fecha.Trim(":")
                str_fecha = str_fecha.Trim("0")
                str_fecha = str_fecha + " " + "23:59"
                ' As with the start picker, the end picker's stored value is replaced with 23:59
                ' of its day before it is formatted.
                fec_fecha_fh_bus.FechaSeleccionada = fec_fecha_fh_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                str_filtro = str_filtro + " and [doc_documento_salida_fecha_fh] <= " + Quavavan.f_str_fechaBD_hora(fec_fecha_fh_bus.FechaSeleccionada)
            End If
        End If
        ' Suggested date follows the same four cases as the document date: both pickers form a
        ' range, and a single picker gives an exact instant or a whole day.
        If (fec_fechaSugerida_fh.Texto <> "" And fec_fechaSugerida_fh_bus.Texto <> "") Then
            If (fec_fechaSugerida_fh.Texto <> "") Then
                str_filtro = str_filtro + " and [doc_documento_salida_fechaSugerida_fh] >= " + Quavavan.f_str_fechaBD_hora(fec_fechaSugerida_fh.FechaSeleccionada)
            End If
            If (fec_fechaSugerida_fh_bus.Texto <> "") Then
                ' An end picker without a time closes the range at 23:59 of its day; with a time,
                ' its exact value is the upper bound.
                str_filtro = str_filtro + " and [doc_documento_salida_fechaSugerida_fh] <= " + Quavavan.f_str_fechaBD_hora(If(fec_fechaSugerida_fh_bus.Horavalor <> "", fec_fechaSugerida_fh_bus.FechaSeleccionada, fec_fechaSugerida_fh_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)))
            End If
        ElseIf (fec_fechaSugerida_fh.Texto <> "") Then
            If (fec_fechaSugerida_fh.Horavalor <> "") Then
                str_filtro = str_filtro + " and [doc_documento_salida_fechaSugerida_fh] >= " + Quavavan.f_str_fechaBD_hora(fec_fechaSugerida_fh.FechaSeleccionada)
                str_filtro = str_filtro + " and [doc_documento_salida_fechaSugerida_fh] <= " + Quavavan.f_str_fechaBD_hora(fec_fechaSugerida_fh.FechaSeleccionada)
            Else
                str_filtro = str_filtro + " and [doc_documento_salida_fechaSugerida_fh] >= " + Quavavan.f_str_fechaBD_hora(fec_fechaSugerida_fh.FechaSeleccionada)
                Dim str_fecha As String
                str_fecha = fec_fechaSugerida_fh.FechaSeleccionada.ToString().Trim("0")
                str_fecha = str_fecha.Trim(":")
                str_fecha = str_fecha.Trim("0")
                str_fecha = str_fecha + " " + "23:59"
                ' The start picker's stored value is overwritten with 23:59 of its day here too.
                fec_fechaSugerida_fh.FechaSeleccionada = fec_fechaSugerida_fh.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                str_filtro = str_filtro + " and [doc_documento_salida_fechaSugerida_fh] <= " + Quavavan.f_str_fechaBD_hora(fec_fechaSugerida_fh.FechaSeleccionada)
            End If
        ElseIf (fec_fechaSugerida_fh_bus.Texto <> "") Then
            If (fec_fechaSugerida_fh_bus.Horavalor <> "") Then
                str_filtro = str_filtro + " and [doc_documento_salida_fechaSugerida_fh] >= " + Quavavan.f_str_fechaBD_hora(fec_fechaSugerida_fh_bus.FechaSeleccionada)
                str_filtro = str_filtro + " and [doc_documento_salida_fechaSugerida_fh] <= " + Quavavan.f_str_fechaBD_hora(fec_fechaSugerida_fh_bus.FechaSeleccionada)
            Else
                str_filtro = str_filtro + " and [doc_documento_salida_fechaSugerida_fh] >= " + Quavavan.f_str_fechaBD_hora(fec_fechaSugerida_fh_bus.FechaSeleccionada)
                Dim str_fecha As String
                str_fecha = fec_fechaSugerida_fh_bus.FechaSeleccionada.ToString().Trim("0")
                str_fecha = str_fecha.Trim(":")
                str_fecha = str_fecha.Trim("0")
                str_fecha = str_fecha + " " + "23:59"
                fec_fechaSugerida_fh_bus.FechaSeleccionada = fec_fechaSugerida_fh_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                str_filtro = str_filtro + " and [doc_documento_salida_fechaSugerida_fh] <= " + Quavavan.f_str_fechaBD_hora(fec_fechaSugerida_fh_bus.FechaSeleccionada)
            End If
        End If
        ' Closing date uses the same scheme against its own column, including the 23:59 end of day
        ' for pickers without a time.
        If (fec_fechaCierre_ff.Texto <> "" And fec_fechaCierre_ff_bus.Texto <> "") Then
            If (fec_fechaCierre_ff.Texto <> "") Then
                str_filtro = str_filtro + " and [doc_documento_salida_fechaCierre_ff] >= " + Quavavan.f_str_fechaBD_hora(fec_fechaCierre_ff.FechaSeleccionada)
            End If
            If (fec_fechaCierre_ff_bus.Texto <> "") Then
                str_filtro = str_filtro + " and [doc_documento_salida_fechaCierre_ff] <= " + Quavavan.f_str_fechaBD_hora(If(fec_fechaCierre_ff_bus.Horavalor <> "", fec_fechaCierre_ff_bus.FechaSeleccionada, fec_fechaCierre_ff_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)))
            End If
        ElseIf (fec_fechaCierre_ff.Texto <> "") Then
            If (fec_fechaCierre_ff.Horavalor <> "") Then
                str_filtro = str_filtro + " and [doc_documento_salida_fechaCierre_ff] >= " + Quavavan.f_str_fechaBD_hora(fec_fechaCierre_ff.FechaSeleccionada)
                str_filtro = str_filtro + " and [doc_documento_salida_fechaCierre_ff] <= " + Quavavan.f_str_fechaBD_hora(fec_fechaCierre_ff.FechaSeleccionada)
            Else
                str_filtro = str_filtro + " and [doc_documento_salida_fechaCierre_ff] >= " + Quavavan.f_str_fechaBD_hora(fec_fechaCierre_ff.FechaSeleccionada)
                Dim str_fecha As String
                str_fecha = fec_fechaCierre_ff.FechaSeleccionada.ToString().Trim("0")
                str_fecha = str_fecha.Trim(":")
                str_fecha = str_fecha.Trim("0")
                str_fecha = str_fecha + " " + "23:59"
                ' The closing-date start picker is left holding 23:59 of its day after this call.
                fec_fechaCierre_ff.FechaSeleccionada = fec_fechaCierre_ff.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                str_filtro = str_filtro + " and [doc_documento_salida_fechaCierre_ff] <= " + Quavavan.f_str_fechaBD_hora(fec_fechaCierre_ff.FechaSeleccionada)
            End If
        ElseIf (fec_fechaCierre_ff_bus.Texto <> "") Then
            If (fec_fechaCierre_ff_bus.Horavalor <> "") Then
                str_filtro = str_filtro + " and [doc_documento_salida_fechaCierre_ff] >= " + Quavavan.f_str_fechaBD_hora(fec_fechaCierre_ff_bus.FechaSeleccionada)
                str_filtro = str_filtro + " and [doc_documento_salida_fechaCierre_ff] <= " + Quavavan.f_str_fechaBD_hora(fec_fechaCierre_ff_bus.FechaSeleccionada)
            Else
                str_filtro = str_filtro + " and [doc_documento_salida_fechaCierre_ff] >= " + Quavavan.f_str_fechaBD_hora(fec_fechaCierre_ff_bus.FechaSeleccionada)
                Dim str_fecha As String
                str_fecha = fec_fechaCierre_ff_bus.FechaSeleccionada.ToString().Trim("0")
                str_fecha = str_fecha.Trim(":")
                str_fecha = str_fecha.Trim("0")
                str_fecha = str_fecha + " " + "23:59"
                ' The closing-date end picker is left holding 23:59 of its day after this call.
                fec_fechaCierre_ff_bus.FechaSeleccionada = fec_fechaCierre_ff_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                str_filtro = str_filtro + " and [doc_documento_salida_fechaCierre_ff] <= " + Quavavan.f_str_fechaBD_hora(fec_fechaCierre_ff_bus.FechaSeleccionada)
            End If
        End If
        ' Deadline date follows the same four-case scheme as the other date pairs, against its own
        ' column.
        If (fec_fechaLimite_fh.Texto <> "" And fec_fechaLimite_fh_bus.Texto <> "") Then
            If (fec_fechaLimite_fh.Texto <> "") Then
                str_filtro = str_filtro + " and [doc_documento_salida_fechaLimite_fh] >= " + Quavavan.f_str_fechaBD_hora(fec_fechaLimite_fh.FechaSeleccionada)
            End If
            If (fec_fechaLimite_fh_bus.Texto <> "") Then
                str_filtro = str_filtro + " and [doc_documento_salida_fechaLimite_fh] <= " + Quavavan.f_str_fechaBD_hora(If(fec_fechaLimite_fh_bus.Horavalor <> "", fec_fechaLimite_fh_bus.FechaSeleccionada, fec_fechaLimite_fh_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)))
            End If
        ElseIf (fec_fechaLimite_fh.Texto <> "") Then
            If (fec_fechaLimite_fh.Horavalor <> "") Then
                str_filtro = str_filtro + " and [doc_documento_salida_fechaLimite_fh] >= " + Quavavan.f_str_fechaBD_hora(fec_fechaLimite_fh.FechaSeleccionada)
                str_filtro = str_filtro + " and [doc_documento_salida_fechaLimite_fh] <= " + Quavavan.f_str_fechaBD_hora(fec_fechaLimite_fh.FechaSeleccionada)
            Else
                str_filtro = str_filtro + " and [doc_documento_salida_fechaLimite_fh] >= " + Quavavan.f_str_fechaBD_hora(fec_fechaLimite_fh.FechaSeleccionada)
                Dim str_fecha As String
                str_fecha = fec_fechaLimite_fh.FechaSeleccionada.ToString().Trim("0")
                str_fecha = str_fecha.Trim(":")
                str_fecha = str_fecha.Trim("0")
                str_fecha = str_fecha + " " + "23:59"
                ' The deadline start picker's value is moved to 23:59 of its day and kept that way
                ' on the control.
                fec_fechaLimite_fh.FechaSeleccionada = fec_fechaLimite_fh.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                str_filtro = str_filtro + " and [doc_documento_salida_fechaLimite_fh] <= " + Quavavan.f_str_fechaBD_hora(fec_fechaLimite_fh.FechaSeleccionada)
            End If
        ElseIf (fec_fechaLimite_fh_bus.Texto <> "") Then
            If (fec_fechaLimite_fh_bus.Horavalor <> "") Then
                str_filtro = str_filtro + " and [doc_documento_salida_fechaLimite_fh] >= " + Quavavan.f_str_fechaBD_hora(fec_fechaLimite_fh_bus.FechaSeleccionada)
                str_filtro = str_filtro + " and [doc_documento_salida_fechaLimite_fh] <= " + Quavavan.f_str_fechaBD_hora(fec_fechaLimite_fh_bus.FechaSeleccionada)
            Else
                str_filtro = str_filtro + " and [doc_documento_salida_fechaLimite_fh] >= " + Quavavan.f_str_fechaBD_hora(fec_fechaLimite_fh_bus.FechaSeleccionada)
                Dim str_fecha As String
                str_fecha = fec_fechaLimite_fh_bus.FechaSeleccionada.ToString().Trim("0")
                str_fecha = str_fecha.Trim(":")
                str_fecha = str_fecha.Trim("0")
                str_fecha = str_fecha + " " + "23:59"
                fec_fechaLimite_fh_bus.FechaSeleccionada = fec_fechaLimite_fh_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                str_filtro = str_filtro + " and [doc_documento_salida_fechaLimite_fh] <= " + Quavavan.f_str_fechaBD_hora(fec_fechaLimite_fh_bus.FechaSeleccionada)
            End If
        End If
        ' Prefix text is matched anywhere in the column, not only at the start, with quotes
        ' doubled like the other text fields.
        If (txt_prefijo.Text <> "") Then
            str_filtro = str_filtro + " and [doc_documento_salida_prefijo] like '%" + Me.txt_prefijo.Text.Replace("'", "''") + "%'"
        End If
        ' Amount pairs are independent open bounds, unlike the document number: "100" in the first
        ' box and nothing in the second yields only >= 100. A non-numeric box adds nothing.
        If (txt_subtotal.Text <> "" And IsNumeric(txt_subtotal.Text)) Then
            str_filtro = str_filtro + " and [doc_documento_salida_subtotal] >= " + f_str_numeroBD(Me.txt_subtotal.Text)
        End If
        ' Second box of a pair gives the upper bound; if it is below the first, the clauses
        ' contradict and no row matches.
        If (txt_subtotal_bus.Text <> "" And IsNumeric(txt_subtotal_bus.Text)) Then
            str_filtro = str_filtro + " and [doc_documento_salida_subtotal] <= " + f_str_numeroBD(Me.txt_subtotal_bus.Text)
        End If
        If (txt_descuento.Text <> "" And IsNumeric(txt_descuento.Text)) Then
            str_filtro = str_filtro + " and [doc_documento_salida_descuento] >= " + f_str_numeroBD(Me.txt_descuento.Text)
        End If
        If (txt_descuento_bus.Text <> "" And IsNumeric(txt_descuento_bus.Text)) Then
            str_filtro = str_filtro + " and [doc_documento_salida_descuento] <= " + f_str_numeroBD(Me.txt_descuento_bus.Text)
        End If
        ' Tax, total, cost, profitability and exchange rate repeat the same >= / <= pattern on
        ' their own columns.
        If (txt_iva.Text <> "" And IsNumeric(txt_iva.Text)) Then
            str_filtro = str_filtro + " and [doc_documento_salida_iva] >= " + f_str_numeroBD(Me.txt_iva.Text)
        End If
        If (txt_iva_bus.Text <> "" And IsNumeric(txt_iva_bus.Text)) Then
            str_filtro = str_filtro + " and [doc_documento_salida_iva] <= " + f_str_numeroBD(Me.txt_iva_bus.Text)
        End If
        If (txt_total.Text <> "" And IsNumeric(txt_total.Text)) Then
            str_filtro = str_filtro + " and [doc_documento_salida_total] >= " + f_str_numeroBD(Me.txt_total.Text)
        End If
        If (txt_total_bus.Text <> "" And IsNumeric(txt_total_bus.Text)) Then
            str_filtro = str_filtro + " and [doc_documento_salida_total] <= " + f_str_numeroBD(Me.txt_total_bus.Text)
        End If
        If (txt_costo.Text <> "" And IsNumeric(txt_costo.Text)) Then
            str_filtro = str_filtro + " and [doc_documento_salida_costo] >= " + f_str_numeroBD(Me.txt_costo.Text)
        End If
        If (txt_costo_bus.Text <> "" And IsNumeric(txt_costo_bus.Text)) Then
            str_filtro = str_filtro + " and [doc_documento_salida_costo] <= " + f_str_numeroBD(Me.txt_costo_bus.Text)
        End If
        If (txt_rentabilidad.Text <> "" And IsNumeric(txt_rentabilidad.Text)) Then
            str_filtro = str_filtro + " and [doc_documento_salida_rentabilidad] >= " + f_str_numeroBD(Me.txt_rentabilidad.Text)
        End If
        If (txt_rentabilidad_bus.Text <> "" And IsNumeric(txt_rentabilidad_bus.Text)) Then
            str_filtro = str_filtro + " and [doc_documento_salida_rentabilidad] <= " + f_str_numeroBD(Me.txt_rentabilidad_bus.Text)
        End If
        ' The IsNumeric check runs before each f_str_numeroBD call, so only text the current
        ' culture reads as a number reaches the conversion.
        If (txt_trm.Text <> "" And IsNumeric(txt_trm.Text)) Then
            str_filtro = str_filtro + " and [doc_documento_salida_trm] >= " + f_str_numeroBD(Me.txt_trm.Text)
        End If
        If (txt_trm_bus.Text <> "" And IsNumeric(txt_trm_bus.Text)) Then
            str_filtro = str_filtro + " and [doc_documento_salida_trm] <= " + f_str_numeroBD(Me.txt_trm_bus.Text)
        End If
        ' The remaining selectors add plain id equalities; -1 again means no choice.
        If (Me.bus_subtipoDocumento.ValorSeleccionado <> -1) Then
            str_filtro = str_filtro + " and [doc_documento_salida_id_subtipoDocumento] =" + CStr(bus_subtipoDocumento.ValorSeleccionado)
        End If
        If (Me.bus_tercero_cliente.ValorSeleccionado <> -1) Then
            str_filtro = str_filtro + " and [doc_documento_salida_id_tercero_cliente] =" + CStr(bus_tercero_cliente.ValorSeleccionado)
        End If
        If (Me.bus_documento.ValorSeleccionado <> -1) Then
            str_filtro = str_filtro + " and [doc_documento_salida_id_documento] =" + CStr(bus_documento.ValorSeleccionado)
        End If
        If (Me.bus_tercero_proveedor.ValorSeleccionado <> -1) Then
            str_filtro = str_filtro + " and [doc_documento_salida_id_tercero_proveedor] =" + CStr(bus_tercero_proveedor.ValorSeleccionado)
        End If
        If (Me.bus_prioridadDocumento.ValorSeleccionado <> -1) Then
            str_filtro = str_filtro + " and [doc_documento_salida_id_prioridadDocumento] =" + CStr(bus_prioridadDocumento.ValorSeleccionado)
        End If
        If (Me.bus_moneda.ValorSeleccionado <> -1) Then
            str_filtro = str_filtro + " and [doc_documento_salida_id_moneda] =" + CStr(bus_moneda.ValorSeleccionado)
        End If
        If (Me.bus_estadoTipoDocumento.ValorSeleccionado <> -1) Then
            str_filtro = str_filtro + " and [doc_documento_salida_id_estadoTipoDocumento] =" + CStr(bus_estadoTipoDocumento.ValorSeleccionado)
        End If
        If (Me.bus_motivoestado.ValorSeleccionado <> -1) Then
            str_filtro = str_filtro + " and [doc_documento_salida_id_motivoestado] =" + CStr(bus_motivoestado.ValorSeleccionado)
        End If
        ' The contact selector returns its choice as text, possibly several ids separated by
        ' commas, so it is checked against the empty string rather than -1.
        If (Me.busContactos.ValorSeleccionado <> "") Then
            ' Only parts that parse as whole numbers survive, e.g. "4, x,12" becomes "4,12", so
            ' nothing but digits and commas reaches the subquery.
            Dim str_contactos As String = f_str_listaIdentificadores(busContactos.ValorSeleccionado)
            ' If no part parsed, the clause is skipped, since an empty "in ()" list is not valid
            ' SQL.
            If (str_contactos <> "") Then
                ' Keeps documents that have at least one active link row to any of the listed
                ' contacts; several contacts therefore widen the match (OR), not narrow it.
                str_filtro = str_filtro + " and id in (select id_documento from doc_documento_contacto where active=1 and id_contacto in ( " + str_contactos + "))"
            End If
        End If
        ' The result is a bare condition with no leading "where"; the caller decides where to
        ' place it.
        Return str_filtro
    End Function

    ''' <summary>
    ''' Turns a comma-separated list into a clean list of integer ids, dropping anything that does
    ''' not parse. Empty input, blank parts, text and values beyond the Long range all drop out. An
    ''' empty or fully invalid input gives "". Duplicates are kept, and a leading sign is accepted,
    ''' so "-3" passes as -3.
    ''' </summary>
    Private Shared Function f_str_listaIdentificadores(ByVal str_valores As String) As String
        Dim lst_ids As New List(Of String)
        ' Splitting "" yields one empty part, which fails to parse, so the loop adds nothing.
        For Each str_parte As String In str_valores.Split(","c)
            Dim lng_id As Long
            ' Parsing with the invariant culture and NumberStyles.Integer allows surrounding
            ' spaces and a sign, but rejects decimals and thousands separators, e.g. "1,000"
            ' splits into "1" and "000", which become 1 and 0.
            If (Long.TryParse(str_parte.Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, lng_id)) Then
                ' Rewriting the parsed value, instead of keeping the raw part, drops spaces and
                ' leading zeros: " 007" becomes "7".
                lst_ids.Add(lng_id.ToString(CultureInfo.InvariantCulture))
            End If
        Next
        ' Joining with commas and no spaces produces the list used inside the "in (...)" clause.
        Return String.Join(",", lst_ids)
    End Function

    ''' <summary>
    ''' Reads a number typed in the current culture and writes it with the invariant culture,
    ''' so it can go into the filter as a numeric literal.
    ''' </summary>
    Private Shared Function f_str_numeroBD(ByVal str_valor As String) As String
        ' CDbl reads the text with the current culture, and "R" writes it back with a dot decimal
        ' and no grouping. So "1.234,5" typed under a comma-decimal culture becomes 1234.5, and
        ' "0,1" becomes 0.1 instead of a rounded value.
        Return CDbl(str_valor).ToString("R", CultureInfo.InvariantCulture)
    End Function

End Class
End Namespace
