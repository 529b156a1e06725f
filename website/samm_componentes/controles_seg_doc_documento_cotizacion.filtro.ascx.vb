' Turns the values typed or picked in this filter control into one SQL condition string over
' doc_documento_cotizacion columns, which the overriding f_str_obtenerFiltro returns. Each filled
' text box, radio list, picker and date control appends an ' and ...' clause to a running string
' that starts at 1=1. Free text passes through f_str_escaparTexto and is matched with LIKE.
' Numbers are written back by f_str_numero in invariant culture, and contact id lists are rebuilt
' by f_str_listaNumeros before they are spliced in. Fields whose names end in _bus usually supply
' the <= side of a range whose >= side is the plain field. Date filters format each bound with
' samm_datos.Idae.f_str_fechaBD_hora and may overwrite the date controls' selected values as a
' side effect.
Imports capadatos
Imports Newtonsoft.Json
Imports System.Globalization

Namespace samm_componentes
Partial Class controles_seg_doc_documento_cotizacion
    Inherits samm_web.formularioASCX

    ''' <summary>
    ''' Clauses are appended in a fixed order and joined only by AND, so every filled field narrows
    ''' the result. When nothing is filled, the result is just 1=1, which places no restriction. A
    ''' value that fails to parse makes f_str_numero or f_str_listaNumeros throw, and the exception
    ''' leaves this method without returning a filter.
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        ' Starting from 1=1 lets every later clause begin with ' and ' without tracking whether it
        ' is the first one.
        Dim filtro As String = "1=1"


        ' This is a substring search: abc becomes like '%abc%', so it matches the text anywhere in
        ' the column.
        If Not txt_documento_cotizacion.Text = "" Then
            filtro = filtro & " and [documento.cotizacion] like '%" & f_str_escaparTexto(txt_documento_cotizacion.Text) & "%'"
        End If

        ' This is the lower bound of an inclusive range. For example, 2 in txt_version and 5 in
        ' txt_version_bus give [version] >= 2 and [version] <= 5. Either side may be given alone,
        ' which leaves the range open on the other side.
        If Not txt_version.Text = "" Then
            filtro = filtro & " and [version] >= " & f_str_numero(txt_version.Text)
        End If

        If Not txt_version_bus.Text = "" Then
            filtro = filtro & " and [version] <= " & f_str_numero(txt_version_bus.Text)
        End If

        If Not txt_validez.Text = "" Then
            filtro = filtro & " and [validez] >= " & f_str_numero(txt_validez.Text)
        End If

        If Not txt_validez_bus.Text = "" Then
            filtro = filtro & " and [validez] <= " & f_str_numero(txt_validez_bus.Text)
        End If

        If Not txt_contacto.Text = "" Then
            filtro = filtro & " and [contacto] like '%" & f_str_escaparTexto(txt_contacto.Text) & "%'"
        End If

        If Not txt_cargo.Text = "" Then
            filtro = filtro & " and [cargo] like '%" & f_str_escaparTexto(txt_cargo.Text) & "%'"
        End If

        If Not txt_email.Text = "" Then
            filtro = filtro & " and [email] like '%" & f_str_escaparTexto(txt_email.Text) & "%'"
        End If

        If Not txt_telefono.Text = "" Then
            filtro = filtro & "and [telefono] like '%" & f_str_escaparTexto(txt_telefono.Text) & "%'"
        End If

        ' These three controls expose their text through Texto rather than Text, but the match is
        ' the same substring LIKE.
        If Not txt_encabezado.Texto = "" Then
            filtro = filtro & " and [encabezado] like '%" & f_str_escaparTexto(txt_encabezado.Texto) & "%'"
        End If

        If Not txt_condiciones.Texto = "" Then
            filtro = filtro & " and [condiciones] like '%" & f_str_escaparTexto(txt_condiciones.Texto) & "%'"
        End If

        If Not txt_notas.Texto = "" Then
            filtro = filtro & " and [notas] like '%" & f_str_escaparTexto(txt_notas.Texto) & "%'"
        End If

        ' The selected value is appended as it stands, with no numeric conversion, and an empty
        ' selection adds nothing.
        If Not rbl_esAIU.SelectedValue = "" Then
            filtro = filtro & " and [esAIU] = " & rbl_esAIU.SelectedValue
        End If

        If Not txt_procentajeA.Text = "" Then
            filtro = filtro & " and [procentajeA] >= " & f_str_numero(txt_procentajeA.Text)
        End If

        If Not txt_procentajeA_bus.Text = "" Then
            filtro = filtro & " and [procentajeA] <= " & f_str_numero(txt_procentajeA_bus.Text)
        End If

        If Not txt_procentajeI.Text = "" Then
            filtro = filtro & " and [procentajeI] >= " & f_str_numero(txt_procentajeI.Text)
        End If

        If Not txt_procentajeI_bus.Text = "" Then
            filtro = filtro & " and [procentajeI] <= " & f_str_numero(txt_procentajeI_bus.Text)
        End If

        If Not txt_procentajeU.Text = "" Then
            filtro = filtro & " and [procentajeU] >= " & f_str_numero(txt_procentajeU.Text)
        End If

        If Not txt_procentajeU_bus.Text = "" Then
            filtro = filtro & " and [procentajeU] <= " & f_str_numero(txt_procentajeU_bus.Text)
        End If

        If Not txt_valorA.Text = "" Then
            filtro = filtro & " and [valorA] >= " & f_str_numero(txt_valorA.Text)
        End If

        If Not txt_valorA_bus.Text = "" Then
            filtro = filtro & " and [valorA] <= " & f_str_numero(txt_valorA_bus.Text)
        End If

        If Not txt_valorI.Text = "" Then
            filtro = filtro & " and [valorI] >= " & f_str_numero(txt_valorI.Text)
        End If

        If Not txt_valorI_bus.Text = "" Then
            filtro = filtro & " and [valorI] <= " & f_str_numero(txt_valorI_bus.Text)
        End If

        If Not txt_valorU.Text = "" Then
            filtro = filtro & " and [valorU] >= " & f_str_numero(txt_valorU.Text)
        End If

        If Not txt_valorU_bus.Text = "" Then
            filtro = filtro & " and [valorU] <= " & f_str_numero(txt_valorU_bus.Text)
        End If

        ' -1 is the picker's value for no selection. The other bus_ pickers below use the same
        ' test.
        If Not bus_sucursal.ValorSeleccionado = -1 Then
            ' Loads the selected ter_sucursal record so that its a_str_codigorecursiva can decide
            ' between an exact id match and a prefix match.
            Dim ter_sucursal As New samm_datos.ter_sucursal(bus_sucursal.ValorSeleccionado, -1)
            ' When the record has no code, only the selected id itself is matched.
            If ter_sucursal.a_str_codigorecursiva.Equals("") Then
                filtro &= " and [id_sucursal] =" & bus_sucursal.ValorSeleccionado
            Else
                ' The match has a trailing % only. Rows whose [ter_sucursal_codigorecursiva]
                ' begins with the selected record's code are therefore included, not just the
                ' record itself.
                filtro &= " and [ter_sucursal_codigorecursiva] like'" & f_str_escaparTexto(ter_sucursal.a_str_codigorecursiva) & "%'"
            End If
        End If

        If Not bus_equipo.ValorSeleccionado = -1 Then
            filtro = filtro & " and [id_equipo] =" & bus_equipo.ValorSeleccionado
        End If

        If Not bus_usuario_asesor.ValorSeleccionado = -1 Then
            filtro = filtro & " and [id_usuario_asesor] =" & bus_usuario_asesor.ValorSeleccionado
        End If

        If Not txt_documento_codigo.Text = "" Then
            filtro = filtro & " and [doc_documento_cotizacion_documento_codigo] like '%" & f_str_escaparTexto(txt_documento_codigo.Text) & "%'"
        End If

        ' When both number fields are filled, they form an inclusive range. When only one is
        ' filled, that value is used as both bounds, which amounts to an exact match. For example,
        ' txt_documento_numero_bus = 20 on its own yields >= 20 and <= 20.
        If Not txt_documento_numero.Text = "" And Not txt_documento_numero_bus.Text = "" Then
            If Not txt_documento_numero.Text = "" Then
                filtro = filtro & " and [doc_documento_cotizacion_documento_numero] >= " & f_str_numero(txt_documento_numero.Text)
            End If

            If Not txt_documento_numero_bus.Text = "" Then
                filtro = filtro & " and [doc_documento_cotizacion_documento_numero] <= " & f_str_numero(txt_documento_numero_bus.Text)
            End If
        ElseIf Not txt_documento_numero.Text = "" Then
            ' Only the lower field is set, so both bounds use it and the number must equal it.
            filtro = filtro & " and [doc_documento_cotizacion_documento_numero] >= " & f_str_numero(txt_documento_numero.Text)
            filtro = filtro & " and [doc_documento_cotizacion_documento_numero] <= " & f_str_numero(txt_documento_numero.Text)
        ElseIf Not txt_documento_numero_bus.Text = "" Then
            filtro = filtro & " and [doc_documento_cotizacion_documento_numero] >= " & f_str_numero(txt_documento_numero_bus.Text)
            filtro = filtro & " and [doc_documento_cotizacion_documento_numero] <= " & f_str_numero(txt_documento_numero_bus.Text)
        End If

        If Not txt_prefijo.Text = "" Then
            filtro = filtro & " and [doc_documento_cotizacion_prefijo] like '%" & f_str_escaparTexto(txt_prefijo.Text) & "%'"
        End If

        If Not txt_subtotal.Text = "" Then
            filtro = filtro & " and [doc_documento_cotizacion_subtotal] >= " & f_str_numero(txt_subtotal.Text)
        End If

        If Not txt_subtotal_bus.Text = "" Then
            filtro = filtro & " and [doc_documento_cotizacion_subtotal] <= " & f_str_numero(txt_subtotal_bus.Text)
        End If

        If Not txt_descuento.Text = "" Then
            filtro = filtro & " and [doc_documento_cotizacion_descuento] >= " & f_str_numero(txt_descuento.Text)
        End If

        If Not txt_descuento_bus.Text = "" Then
            filtro = filtro & " and [doc_documento_cotizacion_descuento] <= " & f_str_numero(txt_descuento_bus.Text)
        End If

        If Not txt_iva.Text = "" Then
            filtro = filtro & " and [doc_documento_cotizacion_iva] >= " & f_str_numero(txt_iva.Text)
        End If

        If Not txt_iva_bus.Text = "" Then
            filtro = filtro & " and [doc_documento_cotizacion_iva] <= " & f_str_numero(txt_iva_bus.Text)
        End If

        If Not txt_total.Text = "" Then
            filtro = filtro & " and [doc_documento_cotizacion_total] >= " & f_str_numero(txt_total.Text)
        End If

        If Not txt_total_bus.Text = "" Then
            filtro = filtro & " and [doc_documento_cotizacion_total] <= " & f_str_numero(txt_total_bus.Text)
        End If

        If Not txt_costo.Text = "" Then
            filtro = filtro & " and [doc_documento_cotizacion_costo] >= " & f_str_numero(txt_costo.Text)
        End If

        If Not txt_costo_bus.Text = "" Then
            filtro = filtro & " and [doc_documento_cotizacion_costo] <= " & f_str_numero(txt_costo_bus.Text)
        End If

        If Not txt_rentabilidad.Text = "" Then
            filtro = filtro & " and [doc_documento_cotizacion_rentabilidad] >= " & f_str_numero(txt_rentabilidad.Text)
        End If

        If Not txt_rentabilidad_bus.Text = "" Then
            filtro = filtro & " and [doc_documento_cotizacion_rentabilidad] <= " & f_str_numero(txt_rentabilidad_bus.Text)
        End If

        ' The TRM lower bound comes from txt_cot_trm and its upper bound from txt_trm_bus, a pair
        ' whose names do not follow the field/_bus pattern.
        If Not txt_cot_trm.Text = "" Then
            filtro = filtro & " and [doc_documento_cotizacion_trm] >= " & f_str_numero(txt_cot_trm.Text)
        End If

        If Not txt_trm_bus.Text = "" Then
            filtro = filtro & " and [doc_documento_cotizacion_trm] <= " & f_str_numero(txt_trm_bus.Text)
        End If

        'fecha_fh
        If Not fec_fecha_fh.Texto = "" And Not fec_fecha_fh_bus.Texto = "" Then
            ' With both dates set, each bound is formatted from its full selected value. No
            ' end-of-day widening is applied to the upper date in this case.
            If Not fec_fecha_fh.Texto = "" Then
                filtro = filtro & " and [doc_documento_cotizacion_fecha_fh] >= " & samm_datos.Idae.f_str_fechaBD_hora(fec_fecha_fh.FechaSeleccionada)

            End If

            If Not fec_fecha_fh_bus.Texto = "" Then
                filtro = filtro & " and [doc_documento_cotizacion_fecha_fh] <= " & samm_datos.Idae.f_str_fechaBD_hora(fec_fecha_fh_bus.FechaSeleccionada)
            End If
        ElseIf Not fec_fecha_fh.Texto = "" Then
            ' A single date that carries a time (Horavalor not empty) is matched at that exact
            ' instant, because the lower and upper bounds are the same formatted value.
            If Not fec_fecha_fh.Horavalor = "" Then
                filtro &= " and [doc_documento_cotizacion_fecha_fh] >= " & samm_datos.Idae.f_str_fechaBD_hora(fec_fecha_fh.FechaSeleccionada)
                filtro &= " and [doc_documento_cotizacion_fecha_fh] <= " & samm_datos.Idae.f_str_fechaBD_hora(fec_fecha_fh.FechaSeleccionada)
            Else
                ' A date with no time is widened to cover from the selected value up to 23:59 of
                ' that day. The end-of-day value is taken from the selected day's date with 23
                ' hours and 59 minutes added.
                filtro &= " and [doc_documento_cotizacion_fecha_fh] >= " & samm_datos.Idae.f_str_fechaBD_hora(fec_fecha_fh.FechaSeleccionada)
                ' The control's own FechaSeleccionada is overwritten here, so after this call it
                ' holds 23:59 of the chosen day rather than the value that was picked. For
                ' example, a selection whose value is a day at 00:00 gives bounds of 00:00 and
                ' 23:59 on that same day.
                fec_fecha_fh.FechaSeleccionada = fec_fecha_fh.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                filtro &= " and [doc_documento_cotizacion_fecha_fh] <= " & samm_datos.Idae.f_str_fechaBD_hora(fec_fecha_fh.FechaSeleccionada)
            End If
        ElseIf Not fec_fecha_fh_bus.Texto = "" Then
            ' Only the upper date field is set. It is treated exactly like a lone lower date: an
            ' exact instant when it has a time, or the whole day without one.
            If Not fec_fecha_fh_bus.Horavalor = "" Then
                filtro &= " and [doc_documento_cotizacion_fecha_fh] >= " & samm_datos.Idae.f_str_fechaBD_hora(fec_fecha_fh_bus.FechaSeleccionada)
                filtro &= " and [doc_documento_cotizacion_fecha_fh] <= " & samm_datos.Idae.f_str_fechaBD_hora(fec_fecha_fh_bus.FechaSeleccionada)
            Else
                filtro &= " and [doc_documento_cotizacion_fecha_fh] >= " & samm_datos.Idae.f_str_fechaBD_hora(fec_fecha_fh_bus.FechaSeleccionada)
                ' This also replaces the _bus control's selected value with the end-of-day value.
                fec_fecha_fh_bus.FechaSeleccionada = fec_fecha_fh_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                filtro &= " and [doc_documento_cotizacion_fecha_fh] <= " & samm_datos.Idae.f_str_fechaBD_hora(fec_fecha_fh_bus.FechaSeleccionada)
            End If
        End If

        'fechaSugerida_fh
        If Not fec_fechaSugerida_fh.Texto = "" And Not fec_fechaSugerida_fh_bus.Texto = "" Then
            ' fechaSugerida_fh follows the same three cases as fecha_fh: both dates form an
            ' inclusive range, and a single date is either an exact instant or a whole day.
            If Not fec_fechaSugerida_fh.Texto = "" Then
                filtro = filtro & " and [doc_documento_cotizacion_fechaSugerida_fh] >= " & samm_datos.Idae.f_str_fechaBD_hora(fec_fechaSugerida_fh.FechaSeleccionada)

            End If

            If Not fec_fechaSugerida_fh_bus.Texto = "" Then
                filtro = filtro & " and [doc_documento_cotizacion_fechaSugerida_fh] <=" & samm_datos.Idae.f_str_fechaBD_hora(fec_fechaSugerida_fh_bus.FechaSeleccionada)
            End If
        ElseIf Not fec_fechaSugerida_fh.Texto = "" Then
            If Not fec_fechaSugerida_fh.Horavalor = "" Then
                filtro &= " and [doc_documento_cotizacion_fechaSugerida_fh] >= " & samm_datos.Idae.f_str_fechaBD_hora(fec_fechaSugerida_fh.FechaSeleccionada)
                filtro &= " and [doc_documento_cotizacion_fechaSugerida_fh] <=" & samm_datos.Idae.f_str_fechaBD_hora(fec_fechaSugerida_fh.FechaSeleccionada)
            Else
                filtro &= " and [doc_documento_cotizacion_fechaSugerida_fh] >= " & samm_datos.Idae.f_str_fechaBD_hora(fec_fechaSugerida_fh.FechaSeleccionada)
                ' The widened end-of-day value is written back into fec_fechaSugerida_fh, so any
                ' later read of that control sees 23:59.
                fec_fechaSugerida_fh.FechaSeleccionada = fec_fechaSugerida_fh.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                filtro &= " and [doc_documento_cotizacion_fechaSugerida_fh] <=" & samm_datos.Idae.f_str_fechaBD_hora(fec_fechaSugerida_fh.FechaSeleccionada)
            End If
        ElseIf Not fec_fechaSugerida_fh_bus.Texto = "" Then
            If Not fec_fechaSugerida_fh_bus.Horavalor = "" Then
                filtro &= " and [doc_documento_cotizacion_fechaSugerida_fh] >= " & samm_datos.Idae.f_str_fechaBD_hora(fec_fechaSugerida_fh_bus.FechaSeleccionada)
                filtro &= " and [doc_documento_cotizacion_fechaSugerida_fh] <=" & samm_datos.Idae.f_str_fechaBD_hora(fec_fechaSugerida_fh_bus.FechaSeleccionada)
            Else
                filtro &= " and [doc_documento_cotizacion_fechaSugerida_fh] >= " & samm_datos.Idae.f_str_fechaBD_hora(fec_fechaSugerida_fh_bus.FechaSeleccionada)
                ' fec_fechaSugerida_fh_bus is mutated in the same way when it is the only date
                ' given without a time.
                fec_fechaSugerida_fh_bus.FechaSeleccionada = fec_fechaSugerida_fh_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                filtro &= " and [doc_documento_cotizacion_fechaSugerida_fh] <=" & samm_datos.Idae.f_str_fechaBD_hora(fec_fechaSugerida_fh_bus.FechaSeleccionada)
            End If
        End If

        'fechaCierre_ff
        If Not fec_fechaCierre_ff.Texto = "" And Not fec_fechaCierre_ff_bus.Texto = "" Then
            If Not fec_fechaCierre_ff.Texto = "" Then
                ' The same range rules as the dates above apply to
                ' [doc_documento_cotizacion_fechaCierre_ff], using the same formatter.
                filtro = filtro & " and [doc_documento_cotizacion_fechaCierre_ff] >= " & samm_datos.Idae.f_str_fechaBD_hora(fec_fechaCierre_ff.FechaSeleccionada)

            End If

            If Not fec_fechaCierre_ff_bus.Texto = "" Then
                filtro = filtro & " and [doc_documento_cotizacion_fechaCierre_ff] <=" & samm_datos.Idae.f_str_fechaBD_hora(fec_fechaCierre_ff_bus.FechaSeleccionada)
            End If
        ElseIf Not fec_fechaCierre_ff.Texto = "" Then
            If Not fec_fechaCierre_ff.Horavalor = "" Then
                filtro &= " and [doc_documento_cotizacion_fechaCierre_ff] >= " & samm_datos.Idae.f_str_fechaBD_hora(fec_fechaCierre_ff.FechaSeleccionada)
                filtro &= " and [doc_documento_cotizacion_fechaCierre_ff] <=" & samm_datos.Idae.f_str_fechaBD_hora(fec_fechaCierre_ff.FechaSeleccionada)
            Else
                filtro &= " and [doc_documento_cotizacion_fechaCierre_ff] >= " & samm_datos.Idae.f_str_fechaBD_hora(fec_fechaCierre_ff.FechaSeleccionada)
                ' The selected value of fec_fechaCierre_ff is replaced by 23:59 of its day before
                ' the upper bound is formatted. The order matters, because the lower bound must be
                ' formatted before the overwrite.
                fec_fechaCierre_ff.FechaSeleccionada = fec_fechaCierre_ff.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                filtro &= " and [doc_documento_cotizacion_fechaCierre_ff] <=" & samm_datos.Idae.f_str_fechaBD_hora(fec_fechaCierre_ff.FechaSeleccionada)
            End If
        ElseIf Not fec_fechaCierre_ff_bus.Texto = "" Then
            If Not fec_fechaCierre_ff_bus.Horavalor = "" Then
                filtro &= " and [doc_documento_cotizacion_fechaCierre_ff] >= " & samm_datos.Idae.f_str_fechaBD_hora(fec_fechaCierre_ff_bus.FechaSeleccionada)
                filtro &= " and [doc_documento_cotizacion_fechaCierre_ff] <=" & samm_datos.Idae.f_str_fechaBD_hora(fec_fechaCierre_ff_bus.FechaSeleccionada)
            Else
                filtro &= " and [doc_documento_cotizacion_fechaCierre_ff] >= " & samm_datos.Idae.f_str_fechaBD_hora(fec_fechaCierre_ff_bus.FechaSeleccionada)
                ' The same write-back happens here on the _bus control.
                fec_fechaCierre_ff_bus.FechaSeleccionada = fec_fechaCierre_ff_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                filtro &= " and [doc_documento_cotizacion_fechaCierre_ff] <=" & samm_datos.Idae.f_str_fechaBD_hora(fec_fechaCierre_ff_bus.FechaSeleccionada)
            End If
        End If

        'fechaLimite_fh
        If Not fec_fechaLimite_fh.Texto = "" And Not fec_fechaLimite_fh_bus.Texto = "" Then
            If Not fec_fechaLimite_fh.Texto = "" Then
                ' The fechaLimite_fh pair repeats the range, exact-instant and whole-day handling
                ' shown for fecha_fh.
                filtro = filtro & " and [doc_documento_cotizacion_fechaLimite_fh] >= " & samm_datos.Idae.f_str_fechaBD_hora(fec_fechaLimite_fh.FechaSeleccionada)

            End If

            If Not fec_fechaLimite_fh_bus.Texto = "" Then
                filtro = filtro & " and [doc_documento_cotizacion_fechaLimite_fh] <= " & samm_datos.Idae.f_str_fechaBD_hora(fec_fechaLimite_fh_bus.FechaSeleccionada)
            End If
        ElseIf Not fec_fechaLimite_fh.Texto = "" Then
            If Not fec_fechaLimite_fh.Horavalor = "" Then
                filtro &= " and [doc_documento_cotizacion_fechaLimite_fh] >= " & samm_datos.Idae.f_str_fechaBD_hora(fec_fechaLimite_fh.FechaSeleccionada)
                filtro &= " and [doc_documento_cotizacion_fechaLimite_fh] <= " & samm_datos.Idae.f_str_fechaBD_hora(fec_fechaLimite_fh.FechaSeleccionada)
            Else
                filtro &= " and [doc_documento_cotizacion_fechaLimite_fh] >= " & samm_datos.Idae.f_str_fechaBD_hora(fec_fechaLimite_fh.FechaSeleccionada)
                ' As in the other date blocks, the lower bound is taken first, and the overwrite
                ' then supplies the 23:59 upper bound.
                fec_fechaLimite_fh.FechaSeleccionada = fec_fechaLimite_fh.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                filtro &= " and [doc_documento_cotizacion_fechaLimite_fh] <= " & samm_datos.Idae.f_str_fechaBD_hora(fec_fechaLimite_fh.FechaSeleccionada)
            End If
        ElseIf Not fec_fechaLimite_fh_bus.Texto = "" Then
            If Not fec_fechaLimite_fh_bus.Horavalor = "" Then
                filtro &= " and [doc_documento_cotizacion_fechaLimite_fh] >= " & samm_datos.Idae.f_str_fechaBD_hora(fec_fechaLimite_fh_bus.FechaSeleccionada)
                filtro &= " and [doc_documento_cotizacion_fechaLimite_fh] <= " & samm_datos.Idae.f_str_fechaBD_hora(fec_fechaLimite_fh_bus.FechaSeleccionada)
            Else
                filtro &= " and [doc_documento_cotizacion_fechaLimite_fh] >= " & samm_datos.Idae.f_str_fechaBD_hora(fec_fechaLimite_fh_bus.FechaSeleccionada)
                fec_fechaLimite_fh_bus.FechaSeleccionada = fec_fechaLimite_fh_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                filtro &= " and [doc_documento_cotizacion_fechaLimite_fh] <= " & samm_datos.Idae.f_str_fechaBD_hora(fec_fechaLimite_fh_bus.FechaSeleccionada)
            End If
        End If

        ' Each lookup below adds an equality on its id column only when something is picked, with
        ' -1 meaning no selection.
        If Not bus_subtipoDocumento.ValorSeleccionado = -1 Then
            filtro = filtro & " and [doc_documento_cotizacion_id_subtipoDocumento] =" & bus_subtipoDocumento.ValorSeleccionado
        End If

        If Not bus_tercero_cliente.ValorSeleccionado = -1 Then
            filtro = filtro & " and [doc_documento_cotizacion_id_tercero_cliente] =" & bus_tercero_cliente.ValorSeleccionado
        End If

        If Not bus_documento.ValorSeleccionado = -1 Then
            filtro = filtro & " and [doc_documento_cotizacion_id_documento] =" & bus_documento.ValorSeleccionado
        End If

        If Not bus_tercero_proveedor.ValorSeleccionado = -1 Then
            filtro = filtro & " and [doc_documento_cotizacion_id_tercero_proveedor] =" & bus_tercero_proveedor.ValorSeleccionado
        End If

        If Not bus_prioridadDocumento.ValorSeleccionado = -1 Then
            filtro = filtro & " and [doc_documento_cotizacion_id_prioridadDocumento] =" & bus_prioridadDocumento.ValorSeleccionado
        End If

        If Not bus_moneda.ValorSeleccionado = -1 Then
            filtro = filtro & " and [doc_documento_cotizacion_id_moneda] =" & bus_moneda.ValorSeleccionado
        End If

        If Not bus_estadoTipoDocumento.ValorSeleccionado = -1 Then
            filtro = filtro & " and [doc_documento_cotizacion_id_estadoTipoDocumento] =" & bus_estadoTipoDocumento.ValorSeleccionado
        End If

        If Not bus_motivoestado.ValorSeleccionado = -1 Then
            filtro = filtro & " and [doc_documento_cotizacion_id_motivoestado] =" & bus_motivoestado.ValorSeleccionado
        End If

        ' busContactos yields a comma-separated id list as text. f_str_listaNumeros rebuilds it
        ' number by number, and the subquery keeps documents linked to any of those contacts
        ' through a doc_documento_contacto row with active=1. For example, '4, 9' becomes
        ' id_contacto in ( 4,9).
        If Not busContactos.ValorSeleccionado = "" Then
            filtro &= " and id in (select id_documento from doc_documento_contacto where active=1 and id_contacto in ( " & f_str_listaNumeros(busContactos.ValorSeleccionado) & "))"
        End If

        ' Unlike the pickers above, this one is tested with > 0, so both 0 and -1 leave the
        ' assigned user unfiltered.
        If bus_usuarioAsignado.ValorSeleccionado > 0 Then
            filtro &= " and [doc_documento_cotizacion_id_usuario_asignado] =" & bus_usuarioAsignado.ValorSeleccionado
        End If
        ' The returned text is a bare condition with no leading WHERE keyword.
        Return filtro
    End Function

    ''' <summary>
    ''' FormatCurrency applies the current culture's symbol, grouping and digit count, and the
    ''' method returns everything after the first character of that text. For example, under a
    ''' culture that prints $1,234.50 for 1234.5 with 2 digits, the result is 1,234.50. The ByRef
    ''' argument is read but not modified.
    ''' </summary>
    Private Function f_str_AgregarformatoMoneda(ByRef a_str_valor As String, p_int_numero_digitos As Integer) As String
        'para insertar formato de moneda 
        Dim valMoneda As String = FormatCurrency(a_str_valor, p_int_numero_digitos)
        'para quitar simbolo de moneda
        Return valMoneda.Substring(1)

    End Function

    ''' <summary>
    ''' Doubling single quotes keeps user text inside the quoted SQL literal it is spliced into, so
    ''' O'Neil becomes O''Neil. Characters such as % and _ pass through unchanged and keep their
    ''' LIKE meaning.
    ''' </summary>
    Private Function f_str_escaparTexto(ByVal p_str_valor As String) As String
        ' Nothing yields an empty string instead of reaching Replace.
        If p_str_valor Is Nothing Then
            Return ""
        End If
        Return p_str_valor.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Parsing uses NumberStyles.Float under the invariant culture, and the number is written back
    ''' in that same culture. Only a sign, digits, a '.' decimal point and an exponent are accepted,
    ''' and any decimal separator in the SQL is '.'. For example, ' 12.50 ' gives 12.50 and 2e3
    ''' gives 2000. The values 1,5 and a whitespace-only string both throw FormatException, because
    ''' thousands separators are not allowed and trimming leaves nothing to parse.
    ''' </summary>
    Private Function f_str_numero(ByVal p_str_valor As String) As String
        Return Decimal.Parse(p_str_valor.Trim(), NumberStyles.Float, CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Splits on commas and reparses each piece as a Long in invariant culture, so the joined
    ''' result holds only integers. For example, ' 3, 7 ,12' gives 3,7,12. An empty piece, such as
    ''' one from a trailing comma, throws FormatException, and a value beyond the Long range throws
    ''' OverflowException.
    ''' </summary>
    Private Function f_str_listaNumeros(ByVal p_str_valor As String) As String
        Dim partes As String() = p_str_valor.Split(","c)
        For i As Integer = 0 To partes.Length - 1
            partes(i) = Long.Parse(partes(i).Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture)
        Next
        Return String.Join(",", partes)
    End Function

End Class
End Namespace
