' Builds the text of a SQL WHERE condition from the values a user entered in a filter form's
' controls. The method that overrides f_str_obtenerFiltro starts from an always-true seed and
' appends one " and ..." clause for each control that holds a value. Text goes through
' f_str_textoSQL, numbers through f_str_numeroSQL and contact lists through f_str_listaNumerosSQL
' before being joined into the string. Date pairs use Quavavan.f_str_fechaBD_hora for their
' bounds, and some branches write an adjusted time back into the date control. Because of that, a
' call can change what the form later shows.
Imports capadatos.samm_datos
Namespace samm_componentes
Partial Class controles_seg_doc_documento_entrada
    Inherits website.samm_web.formularioASCX

    ''' <summary>
    ''' Returns the finished condition, with the columns in brackets as written here. When every
    ''' control is empty or unselected, the result is just "1=1", which matches all rows. Calling it
    ''' can move a date control's selected time to 23:59 of the same day.
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        ' An always-true seed lets every later clause start with " and " without tracking whether
        ' it is the first one.
        Dim strfiltro As String = "1=1"

        ' Free-text fields are matched as "contains": the doubled-apostrophe value sits between
        ' two % signs. For example, typing ab gives like '%ab%'.
        If txt_documento_entrada.Text <> "" Then
            strfiltro &= " and [documento.entrada] like '%" & f_str_textoSQL(txt_documento_entrada.Text) & "%'"
        End If
        If txt_telefonoEntrega.Text <> "" Then
            strfiltro &= " and [telefonoEntrega] like '%" & f_str_textoSQL(txt_telefonoEntrega.Text) & "%'"
        End If
        ' These two controls expose their value through Texto rather than Text, unlike the other
        ' text boxes.
        If txt_direccionEntrega.Texto <> "" Then
            strfiltro &= " and [direccionEntrega] like '%" & f_str_textoSQL(txt_direccionEntrega.Texto) & "%'"
        End If
        If txt_asunto.Text <> "" Then
            strfiltro &= " and [asunto] like '%" & f_str_textoSQL(txt_asunto.Text) & "%'"
        End If
        If txt_observaciones.Texto <> "" Then
            strfiltro &= " and [observaciones] like '%" & f_str_textoSQL(txt_observaciones.Texto) & "%'"
        End If
        If txt_solicitante.Text <> "" Then
            strfiltro &= " and [solicitante] like '%" & f_str_textoSQL(txt_solicitante.Text) & "%'"
        End If
        ' A selector value of -1 means nothing is chosen. Any other value is appended unquoted as
        ' a number for an equality test.
        If bus_usuario_recibe.ValorSeleccionado <> -1 Then
            strfiltro &= " and [id_usuario_recibe] =" & bus_usuario_recibe.ValorSeleccionado
        End If
        If bus_tercero_transportador.ValorSeleccionado <> -1 Then
            strfiltro &= " and [id_tercero_transportador] =" & bus_tercero_transportador.ValorSeleccionado
        End If
        If bus_sucursal.ValorSeleccionado <> -1 Then
            ' Loads the chosen record by its id, with -1 as the second argument, to read its
            ' a_str_codigorecursiva value.
            Dim o_suc = New ter_sucursal(bus_sucursal.ValorSeleccionado, -1)
            ' An empty code falls back to an exact id match. Otherwise the filter becomes a prefix
            ' match on the code, so every row whose code starts with it is included.
            If o_suc.a_str_codigorecursiva.Equals("") Then
                strfiltro &= " and [id_sucursal] =" & bus_sucursal.ValorSeleccionado
            Else
                strfiltro &= " and [ter_sucursal_codigorecursiva] like'" & f_str_textoSQL(o_suc.a_str_codigorecursiva) & "%'"
            End If
        End If

        ' This code field is matched as "contains", like the other text fields.
        If txt_documento_codigo.Text <> "" Then
            strfiltro &= " and [doc_documento_entrada_documento_codigo] like '%" & f_str_textoSQL(txt_documento_codigo.Text) & "%'"
        End If
        ' With both number boxes filled, they give an inclusive range, lower box first. For
        ' example, 10 and 20 give >= 10 and <= 20. The clauses are combined with And, which
        ' evaluates both sides.
        If txt_documento_numero.Text <> "" And txt_documento_numero_bus.Text <> "" Then
            If txt_documento_numero.Text <> "" Then
                strfiltro &= " and [doc_documento_entrada_documento_numero] >= " & f_str_numeroSQL(txt_documento_numero.Text)
            End If
            If txt_documento_numero_bus.Text <> "" Then
                strfiltro &= " and [doc_documento_entrada_documento_numero] <= " & f_str_numeroSQL(txt_documento_numero_bus.Text)
            End If
        ElseIf txt_documento_numero.Text <> "" Then
            strfiltro &= " and [doc_documento_entrada_documento_numero] >= " & f_str_numeroSQL(txt_documento_numero.Text)
            strfiltro &= " and [doc_documento_entrada_documento_numero] <= " & f_str_numeroSQL(txt_documento_numero.Text)
        ElseIf txt_documento_numero_bus.Text <> "" Then
            strfiltro &= " and [doc_documento_entrada_documento_numero] >= " & f_str_numeroSQL(txt_documento_numero_bus.Text)
            strfiltro &= " and [doc_documento_entrada_documento_numero] <= " & f_str_numeroSQL(txt_documento_numero_bus.Text)
        End If

        ' With both date controls filled, the first gives the lower bound and the second the upper
        ' bound. Each bound uses the control's full selected date and time, and no end-of-day
        ' widening is applied here.
        If fec_fecha_fh.Texto <> "" And fec_fecha_fh_bus.Texto <> "" Then
            If fec_fecha_fh.Texto <> "" Then
                strfiltro &= " and [doc_documento_entrada_fecha_fh] >= " & Quavavan.f_str_fechaBD_hora(fec_fecha_fh.FechaSeleccionada)
            End If
            If fec_fecha_fh_bus.Texto <> "" Then
                strfiltro &= " and [doc_documento_entrada_fecha_fh] <= " & Quavavan.f_str_fechaBD_hora(fec_fecha_fh_bus.FechaSeleccionada)
            End If
        ElseIf fec_fecha_fh.Texto <> "" Then
            ' A non-empty Horavalor means a time was picked. Both bounds then use the same
            ' instant, so only that exact date and time matches.
            If fec_fecha_fh.Horavalor <> "" Then
                strfiltro &= " and [doc_documento_entrada_fecha_fh] >= " & Quavavan.f_str_fechaBD_hora(fec_fecha_fh.FechaSeleccionada)
                strfiltro &= " and [doc_documento_entrada_fecha_fh] <= " & Quavavan.f_str_fechaBD_hora(fec_fecha_fh.FechaSeleccionada)
            Else
                strfiltro &= " and [doc_documento_entrada_fecha_fh] >= " & Quavavan.f_str_fechaBD_hora(fec_fecha_fh.FechaSeleccionada)
                ' With no hour chosen, the selected value is taken to sit at midnight, and the upper
                ' bound is set to 23:59 of the same day's date. For example, a day
                ' picked with no hour gives a range from 00:00 to 23:59 of that day.
                ' This writes back into the control, so after the call the control holds 23:59
                ' instead of the picked time. The lower bound must be added before this line,
                ' because it reads the same property.
                fec_fecha_fh.FechaSeleccionada = fec_fecha_fh.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                strfiltro &= " and [doc_documento_entrada_fecha_fh] <= " & Quavavan.f_str_fechaBD_hora(fec_fecha_fh.FechaSeleccionada)

            End If
        ElseIf fec_fecha_fh_bus.Texto <> "" Then
            If fec_fecha_fh_bus.Horavalor <> "" Then
                strfiltro &= " and [doc_documento_entrada_fecha_fh] >= " & Quavavan.f_str_fechaBD_hora(fec_fecha_fh_bus.FechaSeleccionada)
                strfiltro &= " and [doc_documento_entrada_fecha_fh] <= " & Quavavan.f_str_fechaBD_hora(fec_fecha_fh_bus.FechaSeleccionada)
            Else
                strfiltro &= " and [doc_documento_entrada_fecha_fh] >= " & Quavavan.f_str_fechaBD_hora(fec_fecha_fh_bus.FechaSeleccionada)
                ' This runs after the lower bound has already been appended from the unchanged
                ' value. It leaves 23:59 in this control afterward.
                fec_fecha_fh_bus.FechaSeleccionada = fec_fecha_fh_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                strfiltro &= " and [doc_documento_entrada_fecha_fh] <= " & Quavavan.f_str_fechaBD_hora(fec_fecha_fh_bus.FechaSeleccionada)
            End If
        End If

        ' Uses the same four-way date logic for this column: a range, a single control with an
        ' hour, a single control without an hour, or nothing.
        If fec_fechaSugerida_fh.Texto <> "" And fec_fechaSugerida_fh_bus.Texto <> "" Then
            If fec_fechaSugerida_fh.Texto <> "" Then
                strfiltro &= " and [doc_documento_entrada_fechaSugerida_fh] >= " & Quavavan.f_str_fechaBD_hora(fec_fechaSugerida_fh.FechaSeleccionada)
            End If
            If fec_fechaSugerida_fh_bus.Texto <> "" Then
                strfiltro &= " and [doc_documento_entrada_fechaSugerida_fh] <= " & Quavavan.f_str_fechaBD_hora(fec_fechaSugerida_fh_bus.FechaSeleccionada)
            End If
        ElseIf fec_fechaSugerida_fh.Texto <> "" Then
            If fec_fechaSugerida_fh.Horavalor <> "" Then
                strfiltro &= " and [doc_documento_entrada_fechaSugerida_fh] >= " & Quavavan.f_str_fechaBD_hora(fec_fechaSugerida_fh.FechaSeleccionada)
                strfiltro &= " and [doc_documento_entrada_fechaSugerida_fh] <= " & Quavavan.f_str_fechaBD_hora(fec_fechaSugerida_fh.FechaSeleccionada)
            Else
                strfiltro &= " and [doc_documento_entrada_fechaSugerida_fh] >= " & Quavavan.f_str_fechaBD_hora(fec_fechaSugerida_fh.FechaSeleccionada)
                ' The value is moved to 23:59 only after the >= clause has read the original
                ' value. This control keeps 23:59 after the call.
                fec_fechaSugerida_fh.FechaSeleccionada = fec_fechaSugerida_fh.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                strfiltro &= " and [doc_documento_entrada_fechaSugerida_fh] <= " & Quavavan.f_str_fechaBD_hora(fec_fechaSugerida_fh.FechaSeleccionada)
            End If
        ElseIf fec_fechaSugerida_fh_bus.Texto <> "" Then
            If fec_fechaSugerida_fh_bus.Horavalor <> "" Then
                strfiltro &= " and [doc_documento_entrada_fechaSugerida_fh] >= " & Quavavan.f_str_fechaBD_hora(fec_fechaSugerida_fh_bus.FechaSeleccionada)
                strfiltro &= " and [doc_documento_entrada_fechaSugerida_fh] <= " & Quavavan.f_str_fechaBD_hora(fec_fechaSugerida_fh_bus.FechaSeleccionada)
            Else
                strfiltro &= " and [doc_documento_entrada_fechaSugerida_fh] >= " & Quavavan.f_str_fechaBD_hora(fec_fechaSugerida_fh_bus.FechaSeleccionada)
                ' This is the same end-of-day write-back, applied to the second control of this
                ' pair.
                fec_fechaSugerida_fh_bus.FechaSeleccionada = fec_fechaSugerida_fh_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                strfiltro &= " and [doc_documento_entrada_fechaSugerida_fh] <= " & Quavavan.f_str_fechaBD_hora(fec_fechaSugerida_fh_bus.FechaSeleccionada)
            End If
        End If

        ' Uses the same date logic for this column. Its upper-bound text has no space after <=,
        ' which makes no difference to the SQL.
        If fec_fechaCierre_ff.Texto <> "" And fec_fechaCierre_ff_bus.Texto <> "" Then
            If fec_fechaCierre_ff.Texto <> "" Then
                strfiltro &= " and [doc_documento_entrada_fechaCierre_ff] >= " & Quavavan.f_str_fechaBD_hora(fec_fechaCierre_ff.FechaSeleccionada)
            End If
            If fec_fechaCierre_ff_bus.Texto <> "" Then
                strfiltro &= " and [doc_documento_entrada_fechaCierre_ff] <=" & Quavavan.f_str_fechaBD_hora(fec_fechaCierre_ff_bus.FechaSeleccionada)
            End If
        ElseIf fec_fechaCierre_ff.Texto <> "" Then
            If fec_fechaCierre_ff.Horavalor <> "" Then
                strfiltro &= " and [doc_documento_entrada_fechaCierre_ff] >= " & Quavavan.f_str_fechaBD_hora(fec_fechaCierre_ff.FechaSeleccionada)
                strfiltro &= " and [doc_documento_entrada_fechaCierre_ff] <=" & Quavavan.f_str_fechaBD_hora(fec_fechaCierre_ff.FechaSeleccionada)
            Else
                strfiltro &= " and [doc_documento_entrada_fechaCierre_ff] >= " & Quavavan.f_str_fechaBD_hora(fec_fechaCierre_ff.FechaSeleccionada)
                ' With no hour picked, the upper bound becomes 23:59 of the chosen day. The
                ' control keeps that time afterward.
                fec_fechaCierre_ff.FechaSeleccionada = fec_fechaCierre_ff.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                strfiltro &= " and [doc_documento_entrada_fechaCierre_ff] <=" & Quavavan.f_str_fechaBD_hora(fec_fechaCierre_ff.FechaSeleccionada)
            End If
        ElseIf fec_fechaCierre_ff_bus.Texto <> "" Then
            If fec_fechaCierre_ff_bus.Horavalor <> "" Then
                strfiltro &= " and [doc_documento_entrada_fechaCierre_ff] >= " & Quavavan.f_str_fechaBD_hora(fec_fechaCierre_ff_bus.FechaSeleccionada)
                strfiltro &= " and [doc_documento_entrada_fechaCierre_ff] <=" & Quavavan.f_str_fechaBD_hora(fec_fechaCierre_ff_bus.FechaSeleccionada)
            Else
                strfiltro &= " and [doc_documento_entrada_fechaCierre_ff] >= " & Quavavan.f_str_fechaBD_hora(fec_fechaCierre_ff_bus.FechaSeleccionada)
                fec_fechaCierre_ff_bus.FechaSeleccionada = fec_fechaCierre_ff_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                strfiltro &= " and [doc_documento_entrada_fechaCierre_ff] <=" & Quavavan.f_str_fechaBD_hora(fec_fechaCierre_ff_bus.FechaSeleccionada)
            End If
        End If

        ' Uses the same date logic for this column.
        If fec_fechaLimite_fh.Texto <> "" And fec_fechaLimite_fh_bus.Texto <> "" Then
            If fec_fechaLimite_fh.Texto <> "" Then
                strfiltro &= " and [doc_documento_entrada_fechaLimite_fh] >= " & Quavavan.f_str_fechaBD_hora(fec_fechaLimite_fh.FechaSeleccionada)
            End If
            If fec_fechaLimite_fh_bus.Texto <> "" Then
                strfiltro &= " and [doc_documento_entrada_fechaLimite_fh] <= " & Quavavan.f_str_fechaBD_hora(fec_fechaLimite_fh_bus.FechaSeleccionada)
            End If
        ElseIf fec_fechaLimite_fh.Texto <> "" Then
            If fec_fechaLimite_fh.Horavalor <> "" Then
                strfiltro &= " and [doc_documento_entrada_fechaLimite_fh] >= " & Quavavan.f_str_fechaBD_hora(fec_fechaLimite_fh.FechaSeleccionada)
                strfiltro &= " and [doc_documento_entrada_fechaLimite_fh] <= " & Quavavan.f_str_fechaBD_hora(fec_fechaLimite_fh.FechaSeleccionada)
            Else
                strfiltro &= " and [doc_documento_entrada_fechaLimite_fh] >= " & Quavavan.f_str_fechaBD_hora(fec_fechaLimite_fh.FechaSeleccionada)
                ' This is the end-of-day write-back for this control when it is used alone without
                ' an hour.
                fec_fechaLimite_fh.FechaSeleccionada = fec_fechaLimite_fh.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                strfiltro &= " and [doc_documento_entrada_fechaLimite_fh] <= " & Quavavan.f_str_fechaBD_hora(fec_fechaLimite_fh.FechaSeleccionada)
            End If
        ElseIf fec_fechaLimite_fh_bus.Texto <> "" Then
            If fec_fechaLimite_fh_bus.Horavalor <> "" Then
                strfiltro &= " and [doc_documento_entrada_fechaLimite_fh] >= " & Quavavan.f_str_fechaBD_hora(fec_fechaLimite_fh_bus.FechaSeleccionada)
                strfiltro &= " and [doc_documento_entrada_fechaLimite_fh] <= " & Quavavan.f_str_fechaBD_hora(fec_fechaLimite_fh_bus.FechaSeleccionada)
            Else
                strfiltro &= " and [doc_documento_entrada_fechaLimite_fh] >= " & Quavavan.f_str_fechaBD_hora(fec_fechaLimite_fh_bus.FechaSeleccionada)
                fec_fechaLimite_fh_bus.FechaSeleccionada = fec_fechaLimite_fh_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)
                strfiltro &= " and [doc_documento_entrada_fechaLimite_fh] <= " & Quavavan.f_str_fechaBD_hora(fec_fechaLimite_fh_bus.FechaSeleccionada)
            End If
        End If

        ' The prefix field is also matched as "contains" despite its name, so it is not a
        ' starts-with test.
        If txt_prefijo.Text <> "" Then
            strfiltro &= " and [doc_documento_entrada_prefijo] like '%" & f_str_textoSQL(txt_prefijo.Text) & "%'"
        End If
        ' Amount bounds are independent, unlike the document-number pair. A lone lower value gives
        ' an open-ended range, so subtotal 100 alone gives only >= 100, with no upper limit.
        If txt_subtotal.Text <> "" Then
            strfiltro &= " and [doc_documento_entrada_subtotal] >= " & f_str_numeroSQL(txt_subtotal.Text)
        End If
        ' If this text does not parse as a number, f_str_numeroSQL returns NULL. A comparison with
        ' NULL is never true in SQL, so the condition then matches no rows.
        If txt_subtotal_bus.Text <> "" Then
            strfiltro &= " and [doc_documento_entrada_subtotal] <= " & f_str_numeroSQL(txt_subtotal_bus.Text)
        End If
        If txt_descuento.Text <> "" Then
            strfiltro &= " and [doc_documento_entrada_descuento] >= " & f_str_numeroSQL(txt_descuento.Text)
        End If
        If txt_descuento_bus.Text <> "" Then
            strfiltro &= " and [doc_documento_entrada_descuento] <= " & f_str_numeroSQL(txt_descuento_bus.Text)
        End If
        If txt_iva.Text <> "" Then
            strfiltro &= " and [doc_documento_entrada_iva] >= " & f_str_numeroSQL(txt_iva.Text)
        End If
        If txt_iva_bus.Text <> "" Then
            strfiltro &= " and [doc_documento_entrada_iva] <= " & f_str_numeroSQL(txt_iva_bus.Text)
        End If
        If txt_total.Text <> "" Then
            strfiltro &= " and [doc_documento_entrada_total] >= " & f_str_numeroSQL(txt_total.Text)
        End If
        If txt_total_bus.Text <> "" Then
            strfiltro &= " and [doc_documento_entrada_total] <= " & f_str_numeroSQL(txt_total_bus.Text)
        End If
        If txt_costo.Text <> "" Then
            strfiltro &= " and [doc_documento_entrada_costo] >= " & f_str_numeroSQL(txt_costo.Text)
        End If
        If txt_costo_bus.Text <> "" Then
            strfiltro &= " and [doc_documento_entrada_costo] <= " & f_str_numeroSQL(txt_costo_bus.Text)
        End If
        If txt_rentabilidad.Text <> "" Then
            strfiltro &= " and [doc_documento_entrada_rentabilidad] >= " & f_str_numeroSQL(txt_rentabilidad.Text)
        End If
        If txt_rentabilidad_bus.Text <> "" Then
            strfiltro &= " and [doc_documento_entrada_rentabilidad] <= " & f_str_numeroSQL(txt_rentabilidad_bus.Text)
        End If
        If txt_trm.Text <> "" Then
            strfiltro &= " and [doc_documento_entrada_trm] >= " & f_str_numeroSQL(txt_trm.Text)
        End If
        If txt_trm_bus.Text <> "" Then
            strfiltro &= " and [doc_documento_entrada_trm] <= " & f_str_numeroSQL(txt_trm_bus.Text)
        End If
        ' These selectors follow the same -1 rule: only a chosen value adds an equality clause on
        ' its id column.
        If bus_subtipoDocumento.ValorSeleccionado <> -1 Then
            strfiltro &= " and [doc_documento_entrada_id_subtipoDocumento] =" & bus_subtipoDocumento.ValorSeleccionado
        End If
        If bus_tercero_cliente.ValorSeleccionado <> -1 Then
            strfiltro &= " and [doc_documento_entrada_id_tercero_cliente] =" & bus_tercero_cliente.ValorSeleccionado
        End If
        If bus_documento.ValorSeleccionado <> -1 Then
            strfiltro &= " and [doc_documento_entrada_id_documento] =" & bus_documento.ValorSeleccionado
        End If
        If bus_tercero_proveedor.ValorSeleccionado <> -1 Then
            strfiltro &= " and [doc_documento_entrada_id_tercero_proveedor] =" & bus_tercero_proveedor.ValorSeleccionado
        End If
        If bus_prioridadDocumento.ValorSeleccionado <> -1 Then
            strfiltro &= " and [doc_documento_entrada_id_prioridadDocumento] =" & bus_prioridadDocumento.ValorSeleccionado
        End If

        If bus_moneda.ValorSeleccionado <> -1 Then
            strfiltro &= " and [doc_documento_entrada_id_moneda] =" & bus_moneda.ValorSeleccionado
        End If
        If bus_estadoTipoDocumento.ValorSeleccionado <> -1 Then
            strfiltro &= " and [doc_documento_entrada_id_estadoTipoDocumento] =" & bus_estadoTipoDocumento.ValorSeleccionado
        End If
        If bus_motivoestado.ValorSeleccionado <> -1 Then
            strfiltro &= " and [doc_documento_entrada_id_motivoestado] =" & bus_motivoestado.ValorSeleccionado
        End If
        ' The selector's value is a comma-separated list of contact ids. Document ids are kept
        ' when they have an active link row in doc_documento_contacto to any of the listed
        ' contacts.
        If busContactos.ValorSeleccionado <> "" Then
            strfiltro &= " and id in (select id_documento from doc_documento_contacto where active=1 and id_contacto in ( " & f_str_listaNumerosSQL(busContactos.ValorSeleccionado) & "))"
        End If

        ' An empty selection means the radio list puts no limit on the results. Otherwise the
        ' selected value is compared as a quoted text literal.
        If rbl_esPorAjuste.SelectedValue <> "" Then
            strfiltro &= " and [esPorAjuste] = '" & f_str_textoSQL(rbl_esPorAjuste.SelectedValue) & "'"
        End If
        Return strfiltro
    End Function

    ''' <summary>
    ''' Doubles each apostrophe so the value stays inside the surrounding single quotes. For
    ''' example, O'Neil becomes O''Neil.
    ''' </summary>
    Private Shared Function f_str_textoSQL(ByVal valor As String) As String
        Return valor.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Normalizes a typed number into invariant SQL text, or returns the literal NULL when it
    ''' cannot be parsed.
    ''' </summary>
    Private Shared Function f_str_numeroSQL(ByVal valor As String) As String
        Dim numero As Decimal
        ' Parses with invariant culture, so "." is the decimal point and "," a group separator.
        ' Exponents are also accepted: "1,250.5" gives 1250.5 and "2E3" gives a value of 2000.
        If Decimal.TryParse(valor, Globalization.NumberStyles.Number Or Globalization.NumberStyles.AllowExponent, Globalization.CultureInfo.InvariantCulture, numero) Then
            Return numero.ToString(Globalization.CultureInfo.InvariantCulture)
        End If
        ' Unparseable text yields NULL rather than an exception. Any comparison built from it then
        ' excludes every row.
        Return "NULL"
    End Function

    ''' <summary>
    ''' Turns a comma-separated string of ids into a clean list for an IN (...) clause.
    ''' </summary>
    Private Shared Function f_str_listaNumerosSQL(ByVal valor As String) As String
        Dim numeros As New Global.System.Collections.Generic.List(Of String)
        ' Each part is trimmed before parsing, so spaces around commas are ignored.
        For Each parte As String In valor.Split(","c)
            Dim numero As Long
            ' Parts that are not whole numbers are dropped silently. For example, "3, x,7" yields
            ' "3,7".
            If Long.TryParse(parte.Trim(), Globalization.NumberStyles.Integer, Globalization.CultureInfo.InvariantCulture, numero) Then
                numeros.Add(numero.ToString(Globalization.CultureInfo.InvariantCulture))
            End If
        Next
        ' When nothing parses, including on empty input, this returns NULL, so IN (NULL) matches
        ' no contact.
        If numeros.Count = 0 Then
            Return "NULL"
        End If
        Return String.Join(",", numeros)
    End Function

End Class
End Namespace
