' Turns the filled-in fields of a search control into one SQL condition string, starting from 1=1
' and appending an "and" clause for each field that has a value, so an untouched form yields just
' 1=1. Free text becomes a contains LIKE after f_str_textoSQL doubles its quotes, typed numbers go
' through f_str_numeroSQL, the contact id list goes through f_str_listaNumerosSQL, and lookup ids
' are appended as they are. A plain control and its _bus twin give the lower and upper bound of a
' range. For the document number and the dates, a single filled bound becomes an exact match, or a
' whole-day span for a date with no time. The whole-day case writes 23:59 back into the date
' control, so each call also changes that control's state.
Imports capadatos.samm_datos
Namespace samm_componentes
Partial Public Class controles_seg_doc_documento_ot
    Inherits samm_web.formularioASCX

    ''' <summary>
    ''' Builds the condition one field at a time; every clause starts with " and ", so the 1=1 seed
    ''' lets any subset of fields be appended with no check for a first clause. The result is a bare
    ''' boolean expression with no WHERE keyword.
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        ' With no field filled, 1=1 is returned unchanged and matches every row.
        Dim filtro As String = "1=1"
        ' The brackets make documento.ot a single column name rather than a table-and-column pair.
        ' The value is wrapped as %text%, so a match anywhere in the column counts. Any % or _ the
        ' user types is left as is and still acts as a LIKE wildcard.
        If txt_documento_ot.Text <> "" Then filtro = filtro & " and [documento.ot] like '%" & f_str_textoSQL(txt_documento_ot.Text) & "%'"
        If txt_motivoServicio.Texto <> "" Then filtro = filtro & " and [motivoServicio] like '%" & f_str_textoSQL(txt_motivoServicio.Texto) & "%'"
        ' The selected item value is placed unquoted after "=", so each item value of this list
        ' has to be a valid SQL literal for the column. An empty value means no choice and adds
        ' nothing.
        If rbl_enTaller.SelectedValue <> "" Then filtro = filtro & " and [enTaller] = " & rbl_enTaller.SelectedValue
        If txt_diagnosticoInicial.Texto <> "" Then filtro = filtro & " and [diagnosticoInicial] like '%" & f_str_textoSQL(txt_diagnosticoInicial.Texto) & "%'"
        ' A value of a single space is treated the same as empty here, which the other text fields
        ' do not do. Two spaces would still produce a clause.
        If txt_contacto.Text <> "" And txt_contacto.Text <> " " Then filtro = filtro & " and [contacto] like '%" & f_str_textoSQL(txt_contacto.Text) & "%'"
        If txt_cargo.Text <> "" Then filtro = filtro & " and [cargo] like '%" & f_str_textoSQL(txt_cargo.Text) & "%'"
        If txt_telefono.Text <> "" And txt_telefono.Text <> " " Then filtro = filtro & " and [telefono] like '%" & f_str_textoSQL(txt_telefono.Text) & "%'"
        If txt_fax.Text <> "" Then filtro = filtro & " and [fax] like '%" & f_str_textoSQL(txt_fax.Text) & "%'"
        If txt_email.Text <> "" Then filtro = filtro & " and [email] like '%" & f_str_textoSQL(txt_email.Text) & "%'"
        If txt_direccionUbicacion.Texto <> "" And txt_direccionUbicacion.Texto <> " " Then filtro = filtro & " and [direccionUbicacion] like '%" & f_str_textoSQL(txt_direccionUbicacion.Texto) & "%'"
        ' The duration bounds are independent: only the lower one "10" gives [duracionEstimada] >=
        ' 10, and only the upper one gives a <= clause. Text that is not numeric turns into NULL,
        ' and a comparison with NULL is never true, so such input returns no rows.
        If txt_duracionEstimada.Text <> "" Then filtro = filtro & " and [duracionEstimada] >= " & f_str_numeroSQL(txt_duracionEstimada.Text)
        If txt_duracionEstimada_bus.Text <> "" Then filtro = filtro & " and [duracionEstimada] <= " & f_str_numeroSQL(txt_duracionEstimada_bus.Text)
        ' For the zone, only a value above zero counts as a selection. Several lookups further
        ' down treat only -1 as empty, so a 0 there would still add "= 0".
        If bus_zona.ValorSeleccionado > 0 Then
            ' Matches the selected zone itself or any zone whose zona_codigo contains the selected
            ' zone's code anywhere. For example, if zone 5 has code AB, zones coded AB01 or XAB
            ' also match. The inner top 1 query reads that code by id.
            filtro = filtro & " and ( [id_zona] =" & bus_zona.ValorSeleccionado & " or [id_zona] in ( select id from gen_zona where  zona_codigo like '%'+(select top 1 zona_codigo from gen_zona where id=" & bus_zona.ValorSeleccionado & "  ) +'%' ))"
        End If
        If txt_ComentarioCancelada.Texto <> "" Then filtro = filtro & " and [ComentarioCancelada] like '%" & f_str_textoSQL(txt_ComentarioCancelada.Texto) & "%'"
        If txt_Comentarios.Texto <> "" Then filtro = filtro & " and [Comentarios] like '%" & f_str_textoSQL(txt_Comentarios.Texto) & "%'"
        If txt_trabajos.Texto <> "" Then filtro = filtro & " and [trabajos] like '%" & f_str_textoSQL(txt_trabajos.Texto) & "%'"
        If txt_recomendaciones.Texto <> "" Then filtro = filtro & " and [recomendaciones] like '%" & f_str_textoSQL(txt_recomendaciones.Texto) & "%'"
        If txt_compromisos.Texto <> "" Then filtro = filtro & " and [compromisos] like '%" & f_str_textoSQL(txt_compromisos.Texto) & "%'"
        If txt_reclamacionFabrica.Text <> "" Then filtro = filtro & " and [reclamacionFabrica] like '%" & f_str_textoSQL(txt_reclamacionFabrica.Text) & "%'"
        If txt_porcentajeCliente.Text <> "" Then filtro = filtro & " and [porcentajeCliente] >= " & f_str_numeroSQL(txt_porcentajeCliente.Text)
        If txt_porcentajeCliente_bus.Text <> "" Then filtro = filtro & " and [porcentajeCliente] <= " & f_str_numeroSQL(txt_porcentajeCliente_bus.Text)
        If txt_porcentajeDistribuidor.Text <> "" Then filtro = filtro & " and [porcentajeDistribuidor] >= " & f_str_numeroSQL(txt_porcentajeDistribuidor.Text)
        If txt_porcentajeDistribuidor_bus.Text <> "" Then filtro = filtro & " and [porcentajeDistribuidor] <= " & f_str_numeroSQL(txt_porcentajeDistribuidor_bus.Text)
        If txt_porcentajeFabricante.Text <> "" Then filtro = filtro & " and [porcentajeFabricante] >= " & f_str_numeroSQL(txt_porcentajeFabricante.Text)
        If txt_porcentajeFabricante_bus.Text <> "" Then filtro = filtro & " and [porcentajeFabricante] <= " & f_str_numeroSQL(txt_porcentajeFabricante_bus.Text)
        If rbl_segunTempario.SelectedValue <> "" Then filtro = filtro & " and [segunTempario] = " & rbl_segunTempario.SelectedValue
        If rbl_distribuyeCentros.SelectedValue <> "" Then filtro = filtro & " and [distribuyeCentros] = " & rbl_distribuyeCentros.SelectedValue
        ' For these lookups, -1 is the only value that means no selection, and any other value,
        ' including 0, becomes an equality clause.
        If bus_tipoServicio.ValorSeleccionado <> -1 Then filtro = filtro & " and [id_tipoServicio] =" & bus_tipoServicio.ValorSeleccionado
        If bus_equipo.ValorSeleccionado <> -1 Then filtro = filtro & " and [id_equipo] =" & bus_equipo.ValorSeleccionado
        If bus_usuario_coordinador.ValorSeleccionado <> -1 Then filtro = filtro & " and [id_usuario_coordinador] =" & bus_usuario_coordinador.ValorSeleccionado
        If bus_motivoCancelacion.ValorSeleccionado <> -1 Then filtro = filtro & " and [id_motivoCancelacion] =" & bus_motivoCancelacion.ValorSeleccionado

        ' The tercero and assigned-user lookups use the "above zero" rule instead of the -1 rule.
        If bus_tercero.ValorSeleccionado > 0 Then filtro = filtro & " and [id_tercero] =" & bus_tercero.ValorSeleccionado
        If busUsuarioAsignado.ValorSeleccionado > 0 Then filtro = filtro & " and [doc_documento_ot_id_usuario_asignado] =" & busUsuarioAsignado.ValorSeleccionado

        ' A branch selection is resolved through its ter_sucursal record so that the filter can
        ' follow its code rather than only its id.
        If bus_sucursal.ValorSeleccionado <> -1 Then
            ' Builds the record from the selected id before its a_str_codigorecursiva is read.
            Dim suc As New ter_sucursal(bus_sucursal.ValorSeleccionado, -1) ' busco la sucursal seleccionada y agarro su codigo recursivo
            ' With no code on the record, the filter falls back to plain id equality.
            If suc.a_str_codigorecursiva.Equals("") Then
                filtro = filtro & " and [id_sucursal] =" & bus_sucursal.ValorSeleccionado
            Else
                ' Prefix match: a code of 01 matches rows whose code is 01 or starts with it, such
                ' as 0102.
                filtro = filtro & " and [ter_sucursal_codigorecursiva] like'" & suc.a_str_codigorecursiva & "%'"
            End If
        End If
        If bus_sistema.ValorSeleccionado > 0 Then filtro = filtro & " and [id_sistema] =" & bus_sistema.ValorSeleccionado

        If bus_departamentoSolicitud.ValorSeleccionado <> -1 Then filtro = filtro & " and [id_departamentoSolicitud] =" & bus_departamentoSolicitud.ValorSeleccionado
        ' The state lookup also uses the "above zero" rule.
        If bus_estados.ValorSeleccionado > 0 Then filtro = filtro & " and [doc_documento_ot_id_estadoTipoDocumento] =" & bus_estados.ValorSeleccionado

        ' The document code uses the same contains match as the other text fields.
        If txt_documento_codigo.Text <> "" Then filtro = filtro & " and [doc_documento_ot_documento_codigo] like '%" & f_str_textoSQL(txt_documento_codigo.Text) & "%'"

        ' With both document number bounds filled, the filter is an inclusive range: 100 and 200
        ' give >= 100 and <= 200.
        If txt_documento_numero.Text <> "" And txt_documento_numero_bus.Text <> "" Then
            If txt_documento_numero.Text <> "" Then filtro = filtro & " and [doc_documento_ot_documento_numero] >= " & f_str_numeroSQL(txt_documento_numero.Text)
            If txt_documento_numero_bus.Text <> "" Then filtro = filtro & " and [doc_documento_ot_documento_numero] <= " & f_str_numeroSQL(txt_documento_numero_bus.Text)
        Else
            ' A single filled bound, whichever one it is, becomes an exact match by using the same
            ' value as both the lower and upper limit: only 150 gives >= 150 and <= 150.
            If txt_documento_numero.Text <> "" Then
                filtro = filtro & " and [doc_documento_ot_documento_numero] >= " & f_str_numeroSQL(txt_documento_numero.Text)
                filtro = filtro & " and [doc_documento_ot_documento_numero] <= " & f_str_numeroSQL(txt_documento_numero.Text)
            ElseIf txt_documento_numero_bus.Text <> "" Then
                ' Only the upper box is filled, so its value serves as both limits, the same as
                ' the lower-only case.
                filtro = filtro & " and [doc_documento_ot_documento_numero] >= " & f_str_numeroSQL(txt_documento_numero_bus.Text)
                filtro = filtro & " and [doc_documento_ot_documento_numero] <= " & f_str_numeroSQL(txt_documento_numero_bus.Text)
            End If
        End If

        ' The guarantee date is formatted as day/month/year hours:minutes and read back by SQL
        ' Server with convert style 103, which expects that same dd/mm/yyyy order. A different
        ' format string would swap day and month.
        If fec_fechaGarantia_ff.Texto <> "" And fec_fechaGarantia_ff_bus.Texto <> "" Then
            ' When both bounds are set, Horavalor is not checked, so each bound uses whatever time
            ' its FechaSeleccionada carries.
            If fec_fechaGarantia_ff.Texto <> "" Then filtro = filtro & " and [fechaGarantia_ff] >= convert(smalldatetime, '" & Format(fec_fechaGarantia_ff.FechaSeleccionada, "dd/MM/yyyy HH:mm") & "',103)"
            If fec_fechaGarantia_ff_bus.Texto <> "" Then filtro = filtro & " and [fechaGarantia_ff] <= convert(smalldatetime, '" & Format(fec_fechaGarantia_ff_bus.FechaSeleccionada, "dd/MM/yyyy HH:mm") & "',103)"
        Else
            ' With one bound filled, the date alone or the date with a time decides between an
            ' exact-minute match and a whole-day span.
            If fec_fechaGarantia_ff.Texto <> "" Then
                ' A non-empty Horavalor means a time was given, so rows must equal that exact
                ' minute: both limits use the same formatted value.
                If fec_fechaGarantia_ff.Horavalor <> "" Then
                    filtro = filtro & " and [fechaGarantia_ff] >= convert(smalldatetime, '" & Format(fec_fechaGarantia_ff.FechaSeleccionada, "dd/MM/yyyy HH:mm") & "',103)"
                    filtro = filtro & " and [fechaGarantia_ff] <= convert(smalldatetime, '" & Format(fec_fechaGarantia_ff.FechaSeleccionada, "dd/MM/yyyy HH:mm") & "',103)"
                Else
                    ' The lower limit is appended from the original selection before the control
                    ' is changed two lines below, so this order has to stay.
                    filtro = filtro & " and [fechaGarantia_ff] >= convert(smalldatetime, '" & Format(fec_fechaGarantia_ff.FechaSeleccionada, "dd/MM/yyyy HH:mm") & "',103)"
                    ' The 23:59 value is built from the date part of the selection, so no text is
                    ' read back in any culture format.
                    Dim cadena As String = fec_fechaGarantia_ff.FechaSeleccionada.ToString
                    cadena = cadena.Trim("0")
                    cadena = cadena.Trim(":")
                    cadena = cadena.Trim("0")
                    cadena = cadena & " 23:59"
                    ' Moves the selection to 23:59 of its own day, so a selection at 00:00 on some
                    ' day filters that day from 00:00 to 23:59. This assignment overwrites the
                    ' control's FechaSeleccionada, and the control keeps the new value after the
                    ' method returns.
                    fec_fechaGarantia_ff.FechaSeleccionada = fec_fechaGarantia_ff.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                    ' The upper limit now reads the 23:59 value that was just written back.
                    filtro = filtro & " and [fechaGarantia_ff] <= convert(smalldatetime, '" & Format(fec_fechaGarantia_ff.FechaSeleccionada, "dd/MM/yyyy HH:mm") & "',103)"
                End If
            ElseIf fec_fechaGarantia_ff_bus.Texto <> "" Then
                ' The same single-bound logic applies when only the _bus box is filled; that
                ' control then supplies both the day and the time check.
                If fec_fechaGarantia_ff_bus.Horavalor <> "" Then
                    filtro = filtro & " and [fechaGarantia_ff] >= convert(smalldatetime, '" & Format(fec_fechaGarantia_ff_bus.FechaSeleccionada, "dd/MM/yyyy HH:mm") & "',103)"
                    filtro = filtro & " and [fechaGarantia_ff] <= convert(smalldatetime, '" & Format(fec_fechaGarantia_ff_bus.FechaSeleccionada, "dd/MM/yyyy HH:mm") & "',103)"
                Else
                    filtro = filtro & " and [fechaGarantia_ff] >= convert(smalldatetime, '" & Format(fec_fechaGarantia_ff_bus.FechaSeleccionada, "dd/MM/yyyy HH:mm") & "',103)"
                    Dim cadena As String = fec_fechaGarantia_ff_bus.FechaSeleccionada.ToString
                    cadena = cadena.Trim("0")
                    cadena = cadena.Trim(":")
                    cadena = cadena.Trim("0")
                    cadena = cadena & " 23:59"
                    ' Writes 23:59 back into the _bus control, so that control also keeps its
                    ' changed value after the call.
                    fec_fechaGarantia_ff_bus.FechaSeleccionada = fec_fechaGarantia_ff_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                    filtro = filtro & " and [fechaGarantia_ff] <= convert(smalldatetime, '" & Format(fec_fechaGarantia_ff_bus.FechaSeleccionada, "dd/MM/yyyy HH:mm") & "',103)"
                End If
            End If
        End If

        ' The commitment date repeats the guarantee date logic exactly, including the style 103
        ' conversion and the 23:59 write-back into whichever control was used.
        If fec_fechaCompromiso_fh.Texto <> "" And fec_fechaCompromiso_fh_bus.Texto <> "" Then
            If fec_fechaCompromiso_fh.Texto <> "" Then filtro = filtro & " and [fechaCompromiso_fh] >= convert(smalldatetime, '" & Format(fec_fechaCompromiso_fh.FechaSeleccionada, "dd/MM/yyyy HH:mm") & "',103)"
            If fec_fechaCompromiso_fh_bus.Texto <> "" Then filtro = filtro & " and [fechaCompromiso_fh] <= convert(smalldatetime, '" & Format(fec_fechaCompromiso_fh_bus.FechaSeleccionada, "dd/MM/yyyy HH:mm") & "',103)"
        Else
            If fec_fechaCompromiso_fh.Texto <> "" Then
                If fec_fechaCompromiso_fh.Horavalor <> "" Then
                    filtro = filtro & " and [fechaCompromiso_fh] >= convert(smalldatetime, '" & Format(fec_fechaCompromiso_fh.FechaSeleccionada, "dd/MM/yyyy HH:mm") & "',103)"
                    filtro = filtro & " and [fechaCompromiso_fh] <= convert(smalldatetime, '" & Format(fec_fechaCompromiso_fh.FechaSeleccionada, "dd/MM/yyyy HH:mm") & "',103)"
                Else
                    filtro = filtro & " and [fechaCompromiso_fh] >= convert(smalldatetime, '" & Format(fec_fechaCompromiso_fh.FechaSeleccionada, "dd/MM/yyyy HH:mm") & "',103)"
                    Dim cadena As String = fec_fechaCompromiso_fh.FechaSeleccionada.ToString
                    cadena = cadena.Trim("0")
                    cadena = cadena.Trim(":")
                    cadena = cadena.Trim("0")
                    cadena = cadena & " 23:59"
                    ' Here the commitment date control takes the end-of-day value, after its lower
                    ' limit has already been appended.
                    fec_fechaCompromiso_fh.FechaSeleccionada = fec_fechaCompromiso_fh.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                    filtro = filtro & " and [fechaCompromiso_fh] <= convert(smalldatetime, '" & Format(fec_fechaCompromiso_fh.FechaSeleccionada, "dd/MM/yyyy HH:mm") & "',103)"
                End If
            ElseIf fec_fechaCompromiso_fh_bus.Texto <> "" Then
                If fec_fechaCompromiso_fh_bus.Horavalor <> "" Then
                    filtro = filtro & " and [fechaCompromiso_fh] >= convert(smalldatetime, '" & Format(fec_fechaCompromiso_fh_bus.FechaSeleccionada, "dd/MM/yyyy HH:mm") & "',103)"
                    filtro = filtro & " and [fechaCompromiso_fh] <= convert(smalldatetime, '" & Format(fec_fechaCompromiso_fh_bus.FechaSeleccionada, "dd/MM/yyyy HH:mm") & "',103)"
                Else
                    filtro = filtro & " and [fechaCompromiso_fh] >= convert(smalldatetime, '" & Format(fec_fechaCompromiso_fh_bus.FechaSeleccionada, "dd/MM/yyyy HH:mm") & "',103)"
                    Dim cadena As String = fec_fechaCompromiso_fh_bus.FechaSeleccionada.ToString
                    cadena = cadena.Trim("0")
                    cadena = cadena.Trim(":")
                    cadena = cadena.Trim("0")
                    cadena = cadena & " 23:59"
                    fec_fechaCompromiso_fh_bus.FechaSeleccionada = fec_fechaCompromiso_fh_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                    filtro = filtro & " and [fechaCompromiso_fh] <= convert(smalldatetime, '" & Format(fec_fechaCompromiso_fh_bus.FechaSeleccionada, "dd/MM/yyyy HH:mm") & "',103)"
                End If
            End If
        End If

        ' The remaining dates follow the same range, exact-minute and whole-day rules, but the SQL
        ' date text comes from Idae.f_str_fechaBD_hora. Its result follows the operator directly,
        ' so it has to yield a complete SQL date expression, quotes included.
        If fec_fecha_fh.Texto <> "" And fec_fecha_fh_bus.Texto <> "" Then
            If fec_fecha_fh.Texto <> "" Then filtro = filtro & " and [doc_documento_ot_fecha_fh] >= " & Idae.f_str_fechaBD_hora(fec_fecha_fh.FechaSeleccionada)
            If fec_fecha_fh_bus.Texto <> "" Then filtro = filtro & " and [doc_documento_ot_fecha_fh] <= " & Idae.f_str_fechaBD_hora(fec_fecha_fh_bus.FechaSeleccionada)
        Else
            If fec_fecha_fh.Texto <> "" Then
                If fec_fecha_fh.Horavalor <> "" Then
                    filtro = filtro & " and [doc_documento_ot_fecha_fh] >= " & Idae.f_str_fechaBD_hora(fec_fecha_fh.FechaSeleccionada)
                    filtro = filtro & " and [doc_documento_ot_fecha_fh] <= " & Idae.f_str_fechaBD_hora(fec_fecha_fh.FechaSeleccionada)
                Else
                    filtro = filtro & " and [doc_documento_ot_fecha_fh] >= " & Idae.f_str_fechaBD_hora(fec_fecha_fh.FechaSeleccionada)
                    Dim cadena As String = fec_fecha_fh.FechaSeleccionada.ToString
                    cadena = cadena.Trim("0")
                    cadena = cadena.Trim(":")
                    cadena = cadena.Trim("0")
                    cadena = cadena & " 23:59"
                    ' The end-of-day value is stored in the control before it is formatted, the
                    ' same as with the earlier dates.
                    fec_fecha_fh.FechaSeleccionada = fec_fecha_fh.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                    filtro = filtro & " and [doc_documento_ot_fecha_fh] <= " & Idae.f_str_fechaBD_hora(fec_fecha_fh.FechaSeleccionada)
                End If
            ElseIf fec_fecha_fh_bus.Texto <> "" Then
                If fec_fecha_fh_bus.Horavalor <> "" Then
                    filtro = filtro & " and [doc_documento_ot_fecha_fh] >= " & Idae.f_str_fechaBD_hora(fec_fecha_fh_bus.FechaSeleccionada)
                    filtro = filtro & " and [doc_documento_ot_fecha_fh] <= " & Idae.f_str_fechaBD_hora(fec_fecha_fh_bus.FechaSeleccionada)
                Else
                    filtro = filtro & " and [doc_documento_ot_fecha_fh] >= " & Idae.f_str_fechaBD_hora(fec_fecha_fh_bus.FechaSeleccionada)
                    Dim cadena As String = fec_fecha_fh_bus.FechaSeleccionada.ToString
                    cadena = cadena.Trim("0")
                    cadena = cadena.Trim(":")
                    cadena = cadena.Trim("0")
                    cadena = cadena & " 23:59"
                    fec_fecha_fh_bus.FechaSeleccionada = fec_fecha_fh_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                    filtro = filtro & " and [doc_documento_ot_fecha_fh] <= " & Idae.f_str_fechaBD_hora(fec_fecha_fh_bus.FechaSeleccionada)
                End If
            End If
        End If

        ' The suggested date applies the same rules to its own column.
        If fec_fechaSugerida_fh.Texto <> "" And fec_fechaSugerida_fh_bus.Texto <> "" Then
            If fec_fechaSugerida_fh.Texto <> "" Then filtro = filtro & " and [doc_documento_ot_fechaSugerida_fh] >= " & Idae.f_str_fechaBD_hora(fec_fechaSugerida_fh.FechaSeleccionada)
            If fec_fechaSugerida_fh_bus.Texto <> "" Then filtro = filtro & " and [doc_documento_ot_fechaSugerida_fh] <= " & Idae.f_str_fechaBD_hora(fec_fechaSugerida_fh_bus.FechaSeleccionada)
        Else
            If fec_fechaSugerida_fh.Texto <> "" Then
                If fec_fechaSugerida_fh.Horavalor <> "" Then
                    filtro = filtro & " and [doc_documento_ot_fechaSugerida_fh] >= " & Idae.f_str_fechaBD_hora(fec_fechaSugerida_fh.FechaSeleccionada)
                    filtro = filtro & " and [doc_documento_ot_fechaSugerida_fh] <= " & Idae.f_str_fechaBD_hora(fec_fechaSugerida_fh.FechaSeleccionada)
                Else
                    filtro = filtro & " and [doc_documento_ot_fechaSugerida_fh] >= " & Idae.f_str_fechaBD_hora(fec_fechaSugerida_fh.FechaSeleccionada)
                    Dim cadena As String = fec_fechaSugerida_fh.FechaSeleccionada.ToString
                    cadena = cadena.Trim("0")
                    cadena = cadena.Trim(":")
                    cadena = cadena.Trim("0")
                    cadena = cadena & " 23:59"
                    fec_fechaSugerida_fh.FechaSeleccionada = fec_fechaSugerida_fh.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                    filtro = filtro & " and [doc_documento_ot_fechaSugerida_fh] <= " & Idae.f_str_fechaBD_hora(fec_fechaSugerida_fh.FechaSeleccionada)
                End If
            ElseIf fec_fechaSugerida_fh_bus.Texto <> "" Then
                If fec_fechaSugerida_fh_bus.Horavalor <> "" Then
                    filtro = filtro & " and [doc_documento_ot_fechaSugerida_fh] >= " & Idae.f_str_fechaBD_hora(fec_fechaSugerida_fh_bus.FechaSeleccionada)
                    filtro = filtro & " and [doc_documento_ot_fechaSugerida_fh] <= " & Idae.f_str_fechaBD_hora(fec_fechaSugerida_fh_bus.FechaSeleccionada)
                Else
                    filtro = filtro & " and [doc_documento_ot_fechaSugerida_fh] >= " & Idae.f_str_fechaBD_hora(fec_fechaSugerida_fh_bus.FechaSeleccionada)
                    Dim cadena As String = fec_fechaSugerida_fh_bus.FechaSeleccionada.ToString
                    cadena = cadena.Trim("0")
                    cadena = cadena.Trim(":")
                    cadena = cadena.Trim("0")
                    cadena = cadena & " 23:59"
                    fec_fechaSugerida_fh_bus.FechaSeleccionada = fec_fechaSugerida_fh_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                    filtro = filtro & " and [doc_documento_ot_fechaSugerida_fh] <= " & Idae.f_str_fechaBD_hora(fec_fechaSugerida_fh_bus.FechaSeleccionada)
                End If
            End If
        End If

        ' The closing date uses the same pattern, even though its column name ends in _ff like the
        ' guarantee date, which uses the other formatter.
        If fec_fechaCierre_ff.Texto <> "" And fec_fechaCierre_ff_bus.Texto <> "" Then
            If fec_fechaCierre_ff.Texto <> "" Then filtro = filtro & " and [doc_documento_ot_fechaCierre_ff] >= " & Idae.f_str_fechaBD_hora(fec_fechaCierre_ff.FechaSeleccionada)
            If fec_fechaCierre_ff_bus.Texto <> "" Then filtro = filtro & " and [doc_documento_ot_fechaCierre_ff] <= " & Idae.f_str_fechaBD_hora(fec_fechaCierre_ff_bus.FechaSeleccionada)
        Else
            If fec_fechaCierre_ff.Texto <> "" Then
                If fec_fechaCierre_ff.Horavalor <> "" Then
                    filtro = filtro & " and [doc_documento_ot_fechaCierre_ff] >= " & Idae.f_str_fechaBD_hora(fec_fechaCierre_ff.FechaSeleccionada)
                    filtro = filtro & " and [doc_documento_ot_fechaCierre_ff] <= " & Idae.f_str_fechaBD_hora(fec_fechaCierre_ff.FechaSeleccionada)
                Else
                    filtro = filtro & " and [doc_documento_ot_fechaCierre_ff] >= " & Idae.f_str_fechaBD_hora(fec_fechaCierre_ff.FechaSeleccionada)
                    Dim cadena As String = fec_fechaCierre_ff.FechaSeleccionada.ToString
                    cadena = cadena.Trim("0")
                    cadena = cadena.Trim(":")
                    cadena = cadena.Trim("0")
                    cadena = cadena & " 23:59"
                    fec_fechaCierre_ff.FechaSeleccionada = fec_fechaCierre_ff.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                    filtro = filtro & " and [doc_documento_ot_fechaCierre_ff] <= " & Idae.f_str_fechaBD_hora(fec_fechaCierre_ff.FechaSeleccionada)
                End If
            ElseIf fec_fechaCierre_ff_bus.Texto <> "" Then
                If fec_fechaCierre_ff_bus.Horavalor <> "" Then
                    filtro = filtro & " and [doc_documento_ot_fechaCierre_ff] >= " & Idae.f_str_fechaBD_hora(fec_fechaCierre_ff_bus.FechaSeleccionada)
                    filtro = filtro & " and [doc_documento_ot_fechaCierre_ff] <= " & Idae.f_str_fechaBD_hora(fec_fechaCierre_ff_bus.FechaSeleccionada)
                Else
                    filtro = filtro & " and [doc_documento_ot_fechaCierre_ff] >= " & Idae.f_str_fechaBD_hora(fec_fechaCierre_ff_bus.FechaSeleccionada)
                    Dim cadena As String = fec_fechaCierre_ff_bus.FechaSeleccionada.ToString
                    cadena = cadena.Trim("0")
                    cadena = cadena.Trim(":")
                    cadena = cadena.Trim("0")
                    cadena = cadena & " 23:59"
                    fec_fechaCierre_ff_bus.FechaSeleccionada = fec_fechaCierre_ff_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                    filtro = filtro & " and [doc_documento_ot_fechaCierre_ff] <= " & Idae.f_str_fechaBD_hora(fec_fechaCierre_ff_bus.FechaSeleccionada)
                End If
            End If
        End If

        ' The deadline date is the last of the six date pairs, and each one adds at most two
        ' clauses.
        If fec_fechaLimite_fh.Texto <> "" And fec_fechaLimite_fh_bus.Texto <> "" Then
            If fec_fechaLimite_fh.Texto <> "" Then filtro = filtro & " and [doc_documento_ot_fechaLimite_fh] >= " & Idae.f_str_fechaBD_hora(fec_fechaLimite_fh.FechaSeleccionada)
            If fec_fechaLimite_fh_bus.Texto <> "" Then filtro = filtro & " and [doc_documento_ot_fechaLimite_fh] <= " & Idae.f_str_fechaBD_hora(fec_fechaLimite_fh_bus.FechaSeleccionada)
        Else
            If fec_fechaLimite_fh.Texto <> "" Then
                If fec_fechaLimite_fh.Horavalor <> "" Then
                    filtro = filtro & " and [doc_documento_ot_fechaLimite_fh] >= " & Idae.f_str_fechaBD_hora(fec_fechaLimite_fh.FechaSeleccionada)
                    filtro = filtro & " and [doc_documento_ot_fechaLimite_fh] <= " & Idae.f_str_fechaBD_hora(fec_fechaLimite_fh.FechaSeleccionada)
                Else
                    filtro = filtro & " and [doc_documento_ot_fechaLimite_fh] >= " & Idae.f_str_fechaBD_hora(fec_fechaLimite_fh.FechaSeleccionada)
                    Dim cadena As String = fec_fechaLimite_fh.FechaSeleccionada.ToString
                    cadena = cadena.Trim("0")
                    cadena = cadena.Trim(":")
                    cadena = cadena.Trim("0")
                    cadena = cadena & " 23:59"
                    fec_fechaLimite_fh.FechaSeleccionada = fec_fechaLimite_fh.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                    filtro = filtro & " and [doc_documento_ot_fechaLimite_fh] <= " & Idae.f_str_fechaBD_hora(fec_fechaLimite_fh.FechaSeleccionada)
                End If
            ElseIf fec_fechaLimite_fh_bus.Texto <> "" Then
                If fec_fechaLimite_fh_bus.Horavalor <> "" Then
                    filtro = filtro & " and [doc_documento_ot_fechaLimite_fh] >= " & Idae.f_str_fechaBD_hora(fec_fechaLimite_fh_bus.FechaSeleccionada)
                    filtro = filtro & " and [doc_documento_ot_fechaLimite_fh] <= " & Idae.f_str_fechaBD_hora(fec_fechaLimite_fh_bus.FechaSeleccionada)
                Else
                    filtro = filtro & " and [doc_documento_ot_fechaLimite_fh] >= " & Idae.f_str_fechaBD_hora(fec_fechaLimite_fh_bus.FechaSeleccionada)
                    Dim cadena As String = fec_fechaLimite_fh_bus.FechaSeleccionada.ToString
                    cadena = cadena.Trim("0")
                    cadena = cadena.Trim(":")
                    cadena = cadena.Trim("0")
                    cadena = cadena & " 23:59"
                    fec_fechaLimite_fh_bus.FechaSeleccionada = fec_fechaLimite_fh_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                    filtro = filtro & " and [doc_documento_ot_fechaLimite_fh] <= " & Idae.f_str_fechaBD_hora(fec_fechaLimite_fh_bus.FechaSeleccionada)
                End If
            End If
        End If

        ' The prefix is matched anywhere in the column, not only at its start.
        If txt_prefijo.Text <> "" Then filtro = filtro & " and [doc_documento_ot_prefijo] like '%" & f_str_textoSQL(txt_prefijo.Text) & "%'"

        ' These four lookups add a clause for any value other than -1.
        If bus_subtipoDocumento.ValorSeleccionado <> -1 Then filtro = filtro & " and [doc_documento_ot_id_subtipoDocumento] =" & bus_subtipoDocumento.ValorSeleccionado
        If bus_tercero_cliente.ValorSeleccionado <> -1 Then filtro = filtro & " and [doc_documento_ot_id_tercero_cliente] =" & bus_tercero_cliente.ValorSeleccionado
        If bus_tercero_proveedor.ValorSeleccionado <> -1 Then filtro = filtro & " and [doc_documento_ot_id_tercero_proveedor] =" & bus_tercero_proveedor.ValorSeleccionado
        If bus_prioridadDocumento.ValorSeleccionado <> -1 Then filtro = filtro & " and [doc_documento_ot_id_prioridadDocumento] =" & bus_prioridadDocumento.ValorSeleccionado
        ' Keeps documents that have at least one active link (active=1) in doc_documento_contacto
        ' to any chosen contact. The helper keeps only the numeric ids in the list. If none is
        ' left, the condition becomes "in (NULL)", which matches no rows.
        If busContactos.ValorSeleccionado <> "" Then filtro = filtro & " and id in (select id_documento from doc_documento_contacto where active=1 and id_contacto in ( " & f_str_listaNumerosSQL(busContactos.ValorSeleccionado) & "))"
        ' Every clause was added with "and", so a row has to satisfy all of the filled fields.
        Return filtro
    End Function

    ' duplica las comillas simples de un texto que va entre comillas en la condicion
    Private Shared Function f_str_textoSQL(ByVal valor As String) As String
        ' A Nothing input is returned as Nothing, and concatenating it with & adds nothing, so the
        ' pattern becomes '%%', which matches any non-null value.
        If valor Is Nothing Then Return valor
        ' Doubling each single quote keeps it as a literal character inside the quoted SQL text:
        ' it's becomes it''s.
        Return valor.Replace("'", "''")
    End Function

    ' deja pasar solo valores numericos a la condicion
    Private Shared Function f_str_numeroSQL(ByVal valor As String) As String
        ' IsNumeric and CDbl read the text in the current culture, and the result is written with
        ' the invariant culture, so the decimal separator reaching SQL is always a point. For
        ' example, 12,5 in a culture that uses a decimal comma becomes 12.5.
        If IsNumeric(valor) Then Return CDbl(valor).ToString(System.Globalization.CultureInfo.InvariantCulture)
        ' Anything that is not numeric, Nothing included, becomes the literal NULL, so a
        ' comparison against it never matches.
        Return "NULL"
    End Function

    ' deja pasar solo los identificadores numericos de una lista separada por comas
    Private Shared Function f_str_listaNumerosSQL(ByVal valor As String) As String
        ' Collects the accepted ids before they are joined again.
        Dim partes As New List(Of String)
        If valor IsNot Nothing Then
            ' The list is split on commas only, and each piece is checked on its own.
            For Each parte As String In valor.Split(","c)
                ' Pieces that are not numbers are dropped, and the rest are trimmed: "3, x, 7"
                ' gives 3 and 7.
                If IsNumeric(parte) Then partes.Add(parte.Trim())
            Next
        End If
        ' An empty, Nothing or all-invalid list returns NULL, so the caller's IN list is never
        ' left empty.
        If partes.Count = 0 Then Return "NULL"
        ' The kept ids are joined with commas for the IN clause, so "3, x, 7" comes back as 3,7.
        Return String.Join(",", partes)
    End Function

End Class

End Namespace
