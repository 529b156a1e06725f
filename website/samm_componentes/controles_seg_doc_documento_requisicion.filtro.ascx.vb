' Builds the search filter for document requisitions as one SQL condition string, which it returns
' to whatever caller the formularioASCX base class provides. f_str_obtenerFiltro reads each text
' box, date picker and lookup on the control and appends one " and ..." clause for every criterion
' the user filled in. Free text becomes a LIKE clause whose quotes are doubled by
' f_str_escaparTextoFiltro. Numbers are normalised by f_str_numeroFiltro, and dates are formatted
' by Idae.f_str_fechaBD_hora. Both helpers are shared and keep no state, but the date branches
' entered without a time write an end-of-day value back into their picker.
Imports capadatos
Imports capadatos.samm_datos
Imports System.Globalization

Namespace samm_componentes
Partial Public Class controles_seg_doc_documento_requisicion
    Inherits Global.website.samm_web.formularioASCX

    ''' <summary>
    ''' Overrides the base form's filter hook. The result is only a condition with no WHERE keyword,
    ''' and it equals "1=1" when nothing on the form is filled in or selected.
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        ' The always-true seed lets every later clause start with " and " no matter which criteria
        ' come first or are skipped.
        Dim l_str_filtro As String = "1=1"

        '------------------------
        '---- Valor del Text

        'documento_requisicion
        If txt_documento_requisicion.Text <> "" Then
            ' Text criteria match anywhere in the column through surrounding % signs. Entering
            ' "REQ" matches "REQ-01" and "AREQ". Only quotes are escaped, so % or _ typed by the
            ' user still act as LIKE wildcards.
            l_str_filtro = l_str_filtro & " and [documento.requisicion] like '%" & f_str_escaparTextoFiltro(txt_documento_requisicion.Text) & "%'"
        End If

        'Telefono de entrega
        If txt_telefonoEntrega.Text <> "" Then
            l_str_filtro = l_str_filtro & " and [telefonoEntrega] like '%" & f_str_escaparTextoFiltro(txt_telefonoEntrega.Text) & "%'"
        End If

        'Direccion de entrega
        If txt_direccionEntrega.Texto <> "" Then
            l_str_filtro = l_str_filtro & " and [direccionEntrega] like '%" & f_str_escaparTextoFiltro(txt_direccionEntrega.Texto) & "%'"
        End If

        'Asunto
        If txt_asunto.Text <> "" Then
            l_str_filtro = l_str_filtro & " and [asunto] like '%" & f_str_escaparTextoFiltro(txt_asunto.Text) & "%'"
        End If

        'Observaciones
        If txt_observaciones.Texto <> "" Then
            l_str_filtro = l_str_filtro & " and [observaciones] like '%" & f_str_escaparTextoFiltro(txt_observaciones.Texto) & "%'"
        End If

        'Solicitante
        If txt_solicitante.Text <> "" Then
            l_str_filtro = l_str_filtro & " and [solicitante] like '%" & f_str_escaparTextoFiltro(txt_solicitante.Text) & "%'"
        End If

        '------------------------
        'Busqueda avanzadas

        'Busqueda de sucursal
        If bus_sucursal.ValorSeleccionado <> -1 Then
            ' Loads the selected branch to read its recursive code. The -1 passed as the second
            ' argument is kept as written.
            Dim l_ter_sucursal As New samm_datos.ter_sucursal(bus_sucursal.ValorSeleccionado, -1)

            ' A branch with an empty recursive code can only be filtered by its own id. Otherwise
            ' the code drives a prefix match in the else branch.
            If l_ter_sucursal.a_str_codigorecursiva.Equals("") Then
                l_str_filtro = l_str_filtro & " and [id_sucursal] =" & bus_sucursal.ValorSeleccionado
            Else
                ' There is no leading %, so this is a prefix match. A code C matches rows whose
                ' ter_sucursal_codigorecursiva is C itself or any longer value that begins with C.
                l_str_filtro = l_str_filtro & " and [ter_sucursal_codigorecursiva] like'" & f_str_escaparTextoFiltro(l_ter_sucursal.a_str_codigorecursiva) & "%'"
            End If
        End If

        '------------------------
        ' NEGOCIOS COMPLEMENTARIOS

        'documento_codigo
        If txt_documento_codigo.Text <> "" Then
            ' Searches the document code with the same contains-style LIKE used by the other text
            ' boxes.
            l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_documento_codigo] like '%" & f_str_escaparTextoFiltro(txt_documento_codigo.Text) & "%'"
        End If

        'Numero
        If txt_documento_numero.Text <> "" And txt_documento_numero_bus.Text <> "" Then
            If txt_documento_numero.Text <> "" Then
                l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_documento_numero] >= " & f_str_numeroFiltro(txt_documento_numero.Text)
            End If
            If txt_documento_numero_bus.Text <> "" Then
                l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_documento_numero] <= " & f_str_numeroFiltro(txt_documento_numero_bus.Text)
            End If
        Else
            ' If only one number box is filled, that value is used as both bounds, so the search
            ' becomes an exact match. Entering 15 in either box yields ">= 15 and <= 15".
            If txt_documento_numero.Text <> "" Then
                l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_documento_numero] >= " & f_str_numeroFiltro(txt_documento_numero.Text)
                l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_documento_numero] <= " & f_str_numeroFiltro(txt_documento_numero.Text)
            ElseIf txt_documento_numero_bus.Text <> "" Then
                l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_documento_numero] >= " & f_str_numeroFiltro(txt_documento_numero_bus.Text)
                l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_documento_numero] <= " & f_str_numeroFiltro(txt_documento_numero_bus.Text)
            End If
        End If

        'Fecha y hora
        If fec_fecha_fh.Texto <> "" And fec_fecha_fh_bus.Texto <> "" Then
            If fec_fecha_fh.Texto <> "" Then
                ' Whatever Idae.f_str_fechaBD_hora returns is concatenated unquoted after the
                ' operator, so it must already form a complete literal the database accepts.
                l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_fecha_fh] >= " & Idae.f_str_fechaBD_hora(fec_fecha_fh.FechaSeleccionada)
            End If
            If fec_fecha_fh_bus.Texto <> "" Then
                ' For the closing bound, an end picker with no time uses that day at 23:59.
                ' Picking day D without a time gives "<= D 23:59", which keeps records from that
                ' day up to 23:59:00. With a time entered, the exact value is used.
                l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_fecha_fh] <= " & Idae.f_str_fechaBD_hora(If(fec_fecha_fh_bus.Horavalor <> "", fec_fecha_fh_bus.FechaSeleccionada, fec_fecha_fh_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)))
            End If
        Else
            If fec_fecha_fh.Texto <> "" Then
                ' When only the start picker is filled and it carries a time, the search matches
                ' that exact instant, with equal lower and upper bounds.
                If fec_fecha_fh.Horavalor <> "" Then
                    l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_fecha_fh] >= " & Idae.f_str_fechaBD_hora(fec_fecha_fh.FechaSeleccionada)
                    l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_fecha_fh] <= " & Idae.f_str_fechaBD_hora(fec_fecha_fh.FechaSeleccionada)
                Else
                    l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_fecha_fh] >= " & Idae.f_str_fechaBD_hora(fec_fecha_fh.FechaSeleccionada)

                    ' With no time entered, the lower bound is the selected value as is. The upper
                    ' bound is the selected day at 23:59, taken from the value's Date part.
                    Dim newDate = fec_fecha_fh.FechaSeleccionada.ToString().Trim("0"c)
                    newDate = newDate.Trim(":"c)
                    newDate = newDate.Trim("0"c)
                    newDate = newDate & " 23:59"
                    ' Assigns the end-of-day value to the picker's FechaSeleccionada and reads it
                    ' back on the next line for the upper bound. From here on, later reads of this
                    ' picker see the 23:59 value instead of what the user chose.
                    fec_fecha_fh.FechaSeleccionada = fec_fecha_fh.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)

                    ' Together with the lower bound above, this limits the search to the selected
                    ' day when no time was entered.
                    l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_fecha_fh] <= " & Idae.f_str_fechaBD_hora(fec_fecha_fh.FechaSeleccionada)
                End If
            ElseIf fec_fecha_fh_bus.Texto <> "" Then
                ' This branch mirrors the start-picker-only case but reads the end picker, so a
                ' single date in either box produces the same kind of range.
                If fec_fecha_fh_bus.Horavalor <> "" Then
                    l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_fecha_fh] >= " & Idae.f_str_fechaBD_hora(fec_fecha_fh_bus.FechaSeleccionada)
                    l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_fecha_fh] <= " & Idae.f_str_fechaBD_hora(fec_fecha_fh_bus.FechaSeleccionada)
                Else
                    ' The lower bound uses the end picker's value as it stands, before the next
                    ' lines move that picker to 23:59 of the same day.
                    l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_fecha_fh] >= " & Idae.f_str_fechaBD_hora(fec_fecha_fh_bus.FechaSeleccionada)

                    Dim newDate = fec_fecha_fh_bus.FechaSeleccionada.ToString().Trim("0"c)
                    newDate = newDate.Trim(":"c)
                    newDate = newDate.Trim("0"c)
                    newDate = newDate & " 23:59"
                    ' As in the start-only branch, the end picker itself is left holding the 23:59
                    ' value after the call.
                    fec_fecha_fh_bus.FechaSeleccionada = fec_fecha_fh_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                    l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_fecha_fh] <= " & Idae.f_str_fechaBD_hora(fec_fecha_fh_bus.FechaSeleccionada)
                End If
            End If
        End If

        'Fecha Sugerida
        If fec_fechaSugerida_fh.Texto <> "" And fec_fechaSugerida_fh_bus.Texto <> "" Then
            ' The suggested date follows the same rules as the document date: a range when both
            ' pickers are filled, and a single instant or single day when only one is.
            If fec_fechaSugerida_fh.Texto <> "" Then
                l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_fechaSugerida_fh] >= " & Idae.f_str_fechaBD_hora(fec_fechaSugerida_fh.FechaSeleccionada)
            End If
            If fec_fechaSugerida_fh_bus.Texto <> "" Then
                l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_fechaSugerida_fh] <= " & Idae.f_str_fechaBD_hora(If(fec_fechaSugerida_fh_bus.Horavalor <> "", fec_fechaSugerida_fh_bus.FechaSeleccionada, fec_fechaSugerida_fh_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)))
            End If
        Else
            If fec_fechaSugerida_fh.Texto <> "" Then
                If fec_fechaSugerida_fh.Horavalor <> "" Then
                    l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_fechaSugerida_fh] >= " & Idae.f_str_fechaBD_hora(fec_fechaSugerida_fh.FechaSeleccionada)
                    l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_fechaSugerida_fh] <= " & Idae.f_str_fechaBD_hora(fec_fechaSugerida_fh.FechaSeleccionada)
                Else
                    l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_fechaSugerida_fh] >= " & Idae.f_str_fechaBD_hora(fec_fechaSugerida_fh.FechaSeleccionada)

                    Dim newDate = fec_fechaSugerida_fh.FechaSeleccionada.ToString().Trim("0"c)
                    newDate = newDate.Trim(":"c)
                    newDate = newDate.Trim("0"c)
                    newDate = newDate & " 23:59"
                    fec_fechaSugerida_fh.FechaSeleccionada = fec_fechaSugerida_fh.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                    l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_fechaSugerida_fh] <= " & Idae.f_str_fechaBD_hora(fec_fechaSugerida_fh.FechaSeleccionada)
                End If
            ElseIf fec_fechaSugerida_fh_bus.Texto <> "" Then
                If fec_fechaSugerida_fh_bus.Horavalor <> "" Then
                    l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_fechaSugerida_fh] >= " & Idae.f_str_fechaBD_hora(fec_fechaSugerida_fh_bus.FechaSeleccionada)
                    l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_fechaSugerida_fh] <= " & Idae.f_str_fechaBD_hora(fec_fechaSugerida_fh_bus.FechaSeleccionada)
                Else
                    l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_fechaSugerida_fh] >= " & Idae.f_str_fechaBD_hora(fec_fechaSugerida_fh_bus.FechaSeleccionada)

                    Dim newDate = fec_fechaSugerida_fh_bus.FechaSeleccionada.ToString().Trim("0"c)
                    newDate = newDate.Trim(":"c)
                    newDate = newDate.Trim("0"c)
                    newDate = newDate & " 23:59"
                    fec_fechaSugerida_fh_bus.FechaSeleccionada = fec_fechaSugerida_fh_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                    l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_fechaSugerida_fh] <= " & Idae.f_str_fechaBD_hora(fec_fechaSugerida_fh_bus.FechaSeleccionada)
                End If
            End If
        End If

        'Fecha Cierre
        If fec_fechaCierre_ff.Texto <> "" And fec_fechaCierre_ff_bus.Texto <> "" Then
            ' The closing date uses the same range logic and the same time formatter as the fields
            ' whose names end in _fh, despite its _ff suffix.
            If fec_fechaCierre_ff.Texto <> "" Then
                l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_fechaCierre_ff] >= " & Idae.f_str_fechaBD_hora(fec_fechaCierre_ff.FechaSeleccionada)
            End If
            If fec_fechaCierre_ff_bus.Texto <> "" Then
                l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_fechaCierre_ff] <= " & Idae.f_str_fechaBD_hora(If(fec_fechaCierre_ff_bus.Horavalor <> "", fec_fechaCierre_ff_bus.FechaSeleccionada, fec_fechaCierre_ff_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)))
            End If
        Else
            If fec_fechaCierre_ff.Texto <> "" Then
                If fec_fechaCierre_ff.Horavalor <> "" Then
                    l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_fechaCierre_ff] >= " & Idae.f_str_fechaBD_hora(fec_fechaCierre_ff.FechaSeleccionada)
                    l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_fechaCierre_ff] <= " & Idae.f_str_fechaBD_hora(fec_fechaCierre_ff.FechaSeleccionada)
                Else
                    l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_fechaCierre_ff] >= " & Idae.f_str_fechaBD_hora(fec_fechaCierre_ff.FechaSeleccionada)

                    Dim newDate = fec_fechaCierre_ff.FechaSeleccionada.ToString().Trim("0"c)
                    newDate = newDate.Trim(":"c)
                    newDate = newDate.Trim("0"c)
                    newDate = newDate & " 23:59"
                    fec_fechaCierre_ff.FechaSeleccionada = fec_fechaCierre_ff.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                    l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_fechaCierre_ff] <= " & Idae.f_str_fechaBD_hora(fec_fechaCierre_ff.FechaSeleccionada)
                End If
            ElseIf fec_fechaCierre_ff_bus.Texto <> "" Then
                If fec_fechaCierre_ff_bus.Horavalor <> "" Then
                    l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_fechaCierre_ff] >= " & Idae.f_str_fechaBD_hora(fec_fechaCierre_ff_bus.FechaSeleccionada)
                    l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_fechaCierre_ff] <= " & Idae.f_str_fechaBD_hora(fec_fechaCierre_ff_bus.FechaSeleccionada)
                Else
                    l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_fechaCierre_ff] >= " & Idae.f_str_fechaBD_hora(fec_fechaCierre_ff_bus.FechaSeleccionada)

                    Dim newDate = fec_fechaCierre_ff_bus.FechaSeleccionada.ToString().Trim("0"c)
                    newDate = newDate.Trim(":"c)
                    newDate = newDate.Trim("0"c)
                    newDate = newDate & " 23:59"
                    fec_fechaCierre_ff_bus.FechaSeleccionada = fec_fechaCierre_ff_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                    l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_fechaCierre_ff] <= " & Idae.f_str_fechaBD_hora(fec_fechaCierre_ff_bus.FechaSeleccionada)
                End If
            End If
        End If

        'Fecha Limite
        If fec_fechaLimite_fh.Texto <> "" And fec_fechaLimite_fh_bus.Texto <> "" Then
            If fec_fechaLimite_fh.Texto <> "" Then
                ' The limit date applies the same bound rules. The end picker is extended to 23:59
                ' only when it has no time value.
                l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_fechaLimite_fh] >= " & Idae.f_str_fechaBD_hora(fec_fechaLimite_fh.FechaSeleccionada)
            End If
            If fec_fechaLimite_fh_bus.Texto <> "" Then
                l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_fechaLimite_fh] <= " & Idae.f_str_fechaBD_hora(If(fec_fechaLimite_fh_bus.Horavalor <> "", fec_fechaLimite_fh_bus.FechaSeleccionada, fec_fechaLimite_fh_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)))
            End If
        Else
            If fec_fechaLimite_fh.Texto <> "" Then
                If fec_fechaLimite_fh.Horavalor <> "" Then
                    l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_fechaLimite_fh] >= " & Idae.f_str_fechaBD_hora(fec_fechaLimite_fh.FechaSeleccionada)
                    l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_fechaLimite_fh] <= " & Idae.f_str_fechaBD_hora(fec_fechaLimite_fh.FechaSeleccionada)
                Else
                    l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_fechaLimite_fh] >= " & Idae.f_str_fechaBD_hora(fec_fechaLimite_fh.FechaSeleccionada)

                    Dim newDate = fec_fechaLimite_fh.FechaSeleccionada.ToString().Trim("0"c)
                    newDate = newDate.Trim(":"c)
                    newDate = newDate.Trim("0"c)
                    newDate = newDate & " 23:59"
                    fec_fechaLimite_fh.FechaSeleccionada = fec_fechaLimite_fh.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                    l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_fechaLimite_fh] <= " & Idae.f_str_fechaBD_hora(fec_fechaLimite_fh.FechaSeleccionada)
                End If
            ElseIf fec_fechaLimite_fh_bus.Texto <> "" Then
                If fec_fechaLimite_fh_bus.Horavalor <> "" Then
                    l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_fechaLimite_fh] >= " & Idae.f_str_fechaBD_hora(fec_fechaLimite_fh_bus.FechaSeleccionada)
                    l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_fechaLimite_fh] <= " & Idae.f_str_fechaBD_hora(fec_fechaLimite_fh_bus.FechaSeleccionada)
                Else
                    l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_fechaLimite_fh] >= " & Idae.f_str_fechaBD_hora(fec_fechaLimite_fh_bus.FechaSeleccionada)

                    Dim newDate = fec_fechaLimite_fh_bus.FechaSeleccionada.ToString().Trim("0"c)
                    newDate = newDate.Trim(":"c)
                    newDate = newDate.Trim("0"c)
                    newDate = newDate & " 23:59"
                    fec_fechaLimite_fh_bus.FechaSeleccionada = fec_fechaLimite_fh_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                    l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_fechaLimite_fh] <= " & Idae.f_str_fechaBD_hora(fec_fechaLimite_fh_bus.FechaSeleccionada)
                End If
            End If
        End If

        'prefijo
        If txt_prefijo.Text <> "" Then
            ' The prefix is matched anywhere in the column, not only at its start, because the
            ' pattern has % on both sides.
            l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_prefijo] like '%" & f_str_escaparTextoFiltro(txt_prefijo.Text) & "%'"
        End If

        'Subtotal
        If txt_subtotal.Text <> "" Then
            ' Unlike the document number, amount bounds are independent. Filling only the lower
            ' box gives an open-ended range: 100 in the subtotal box alone yields ">= 100" with no
            ' upper limit.
            l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_subtotal] >= " & f_str_numeroFiltro(txt_subtotal.Text)
        End If
        ' Filling only the upper box gives "<= value" with no lower limit. The same two-sided
        ' pattern repeats for discount, VAT, total, cost, profitability and TRM.
        If txt_subtotal_bus.Text <> "" Then
            l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_subtotal] <= " & f_str_numeroFiltro(txt_subtotal_bus.Text)
        End If

        'Descuento
        If txt_descuento.Text <> "" Then
            l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_descuento] >= " & f_str_numeroFiltro(txt_descuento.Text)
        End If
        If txt_descuento_bus.Text <> "" Then
            l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_descuento] <= " & f_str_numeroFiltro(txt_descuento_bus.Text)
        End If

        'Iva
        If txt_iva.Text <> "" Then
            l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_iva] >= " & f_str_numeroFiltro(txt_iva.Text)
        End If
        If txt_iva_bus.Text <> "" Then
            l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_iva] <= " & f_str_numeroFiltro(txt_iva_bus.Text)
        End If

        'Total
        If txt_total.Text <> "" Then
            l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_total] >= " & f_str_numeroFiltro(txt_total.Text)
        End If
        If txt_total_bus.Text <> "" Then
            l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_total] <= " & f_str_numeroFiltro(txt_total_bus.Text)
        End If

        'Costo
        If txt_costo.Text <> "" Then
            l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_costo] >= " & f_str_numeroFiltro(txt_costo.Text)
        End If
        If txt_costo_bus.Text <> "" Then
            l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_costo] <= " & f_str_numeroFiltro(txt_costo_bus.Text)
        End If

        'Rentabilidad
        If txt_rentabilidad.Text <> "" Then
            l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_rentabilidad] >= " & f_str_numeroFiltro(txt_rentabilidad.Text)
        End If
        If txt_rentabilidad_bus.Text <> "" Then
            l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_rentabilidad] <= " & f_str_numeroFiltro(txt_rentabilidad_bus.Text)
        End If

        'TRM
        If txt_trm.Text <> "" Then
            l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_trm] >= " & f_str_numeroFiltro(txt_trm.Text)
        End If
        If txt_trm_bus.Text <> "" Then
            l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_trm] <= " & f_str_numeroFiltro(txt_trm_bus.Text)
        End If

        'Busqueda avanzadas
        If bus_subtipoDocumento.ValorSeleccionado <> -1 Then
            ' A value of -1 means nothing is selected in the lookup. Any other value is appended
            ' unquoted as an exact id match on the foreign key column.
            l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_id_subtipoDocumento] =" & bus_subtipoDocumento.ValorSeleccionado
        End If

        ' The client, document, supplier, priority, currency, state and reason lookups below all
        ' follow the same -1 rule and build an exact id match.
        If bus_tercero_cliente.ValorSeleccionado <> -1 Then
            l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_id_tercero_cliente] =" & bus_tercero_cliente.ValorSeleccionado
        End If

        If bus_documento.ValorSeleccionado <> -1 Then
            l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_id_documento] =" & bus_documento.ValorSeleccionado
        End If

        If bus_tercero_proveedor.ValorSeleccionado <> -1 Then
            l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_id_tercero_proveedor] =" & bus_tercero_proveedor.ValorSeleccionado
        End If

        If bus_prioridadDocumento.ValorSeleccionado <> -1 Then
            l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_id_prioridadDocumento] =" & bus_prioridadDocumento.ValorSeleccionado
        End If

        If bus_moneda.ValorSeleccionado <> -1 Then
            l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_id_moneda] =" & bus_moneda.ValorSeleccionado
        End If

        If bus_estadoTipoDocumento.ValorSeleccionado <> -1 Then
            l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_id_estadoTipoDocumento] =" & bus_estadoTipoDocumento.ValorSeleccionado
        End If

        If bus_motivoestado.ValorSeleccionado <> -1 Then
            l_str_filtro = l_str_filtro & " and [doc_documento_requisicion_id_motivoestado] =" & bus_motivoestado.ValorSeleccionado
        End If

        'Multiples
        If busContactos.ValorSeleccionado <> "" Then
            ' Keeps only digits, commas and hyphens from the selected contacts, so "12, 15"
            ' becomes "12,15". The subquery then keeps documents that have an active link in
            ' doc_documento_contacto to any of those contacts.
            l_str_filtro = l_str_filtro & " and id in (select id_documento from doc_documento_contacto where active=1 and id_contacto in ( " & System.Text.RegularExpressions.Regex.Replace(busContactos.ValorSeleccionado, "[^0-9,\-]", "") & "))"

        End If

        ' The clauses appear in the order of the sections above and are all joined with and, so a
        ' row must meet every criterion entered.
        Return l_str_filtro
    End Function

    'Duplica las comillas simples para que el texto no cierre la cadena del filtro
    Private Shared Function f_str_escaparTextoFiltro(ByVal t_str_texto As String) As String
        ' A missing text is treated as empty, so the caller's concatenation never receives
        ' Nothing.
        If t_str_texto Is Nothing Then
            Return ""
        End If
        ' Doubling each single quote keeps the value inside the quoted literal. O'Brien becomes
        ' O''Brien, which the database reads back as O'Brien.
        Return t_str_texto.Replace("'", "''")
    End Function

    'Devuelve el numero en formato invariante, o NULL si el texto no es un numero
    Private Shared Function f_str_numeroFiltro(ByVal t_str_numero As String) As String
        Dim l_dec_numero As Decimal
        ' Parsing uses the invariant culture, so the decimal separator must be a dot. Surrounding
        ' spaces and a leading sign are accepted, but thousands separators and exponents are not,
        ' so "1,5" or "1,000" fail to parse.
        If Decimal.TryParse(t_str_numero, NumberStyles.AllowLeadingWhite Or NumberStyles.AllowTrailingWhite Or NumberStyles.AllowLeadingSign Or NumberStyles.AllowDecimalPoint, CultureInfo.InvariantCulture, l_dec_numero) Then
            ' Writes the parsed number back with a dot separator whatever the server culture is. "
            ' -3.5 " becomes "-3.5", and "12.50" stays "12.50" because a Decimal keeps its scale.
            Return l_dec_numero.ToString(CultureInfo.InvariantCulture)
        End If
        ' Text that is not a number is replaced by the keyword NULL instead of being inserted raw.
        ' In SQL, a comparison against NULL is not true, so such a bound matches no rows.
        Return "NULL"
    End Function

End Class
End Namespace
