' Turns the values entered in a search panel for document requests into one SQL boolean condition.
' f_str_obtenerFiltro starts from the always-true 1=1 and appends one or two " and ..." clauses
' for each widget that holds a value: exact id matches for pickers, contains-matches for text
' boxes, inclusive ranges for the document number and four date pairs, and subqueries for the zone
' and the contacts. f_str_listaIds is its helper; it reduces the contact picker's comma-separated
' value to a list of plain integers. The widgets are the only state involved. For a single date
' bound without a time, the method writes the end-of-day value back into that widget, so building
' the filter also changes what the form shows.
Imports samm = capadatos.samm_datos


Namespace samm_componentes
Partial Public Class controles_seg_doc_documento_solicitud
    Inherits samm_web.formularioASCX

    ''' <summary>
    ''' Overrides the base control's filter hook. Each test below is independent, so clauses appear
    ''' in source order, and an untouched form returns just 1=1, which matches every row. The
    ''' pickers use different no-selection values: some are skipped only at -1, so a value of 0
    ''' there still adds a clause, while others are skipped at 0 or below.
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String

        ' Seeding with 1=1 lets every later clause begin with " and " without tracking whether it
        ' is the first one.
        Dim a_str_filtro As String = "1=1"

        If Me.bus_departamentoSolicitud.ValorSeleccionado > 0 Then
            a_str_filtro += " and [id_departamentoSolicitud] =" & Me.bus_departamentoSolicitud.ValorSeleccionado
        End If

        If Me.bus_medioSolicitud.ValorSeleccionado > 0 Then
            a_str_filtro += " and [id_medioSolicitud] =" & Me.bus_medioSolicitud.ValorSeleccionado
        End If

        If Me.bus_equipo.ValorSeleccionado > 0 Then
            a_str_filtro += " and [id_equipo] =" & Me.bus_equipo.ValorSeleccionado
        End If

        ' -1 means no branch is chosen. The branch's recursive code decides between an exact id
        ' match and a prefix match that also takes in its descendant branches.
        If Me.bus_sucursal.ValorSeleccionado <> -1 Then

            Dim lo_sucursal As New samm.ter_sucursal(Me.bus_sucursal.ValorSeleccionado, -1)
            ' An empty recursive code falls back to comparing the id alone.
            If lo_sucursal.a_str_codigorecursiva.Equals("") Then
                a_str_filtro += " and [id_sucursal] =" & Me.bus_sucursal.ValorSeleccionado
            Else
                ' This is a prefix match, since the wildcard comes only at the end. With code 01
                ' the pattern is 01%, which keeps rows whose code is 01, 0103, 010305 and so on.
                a_str_filtro += " and [ter_sucursal_codigorecursiva] like'" & lo_sucursal.a_str_codigorecursiva & "%'"
            End If

        End If


        If Me.bus_zona.ValorSeleccionado > 0 Then
            ' Keeps the chosen zone plus every zone whose zona_codigo contains the chosen zone's
            ' code, because the pattern wraps that code in % on both sides. With the chosen zone
            ' coded 02, zones coded 0201 and 0202 also qualify. If no gen_zona row has the chosen
            ' id, the inner select yields null, the pattern is null, and only the direct id
            ' comparison can match.
            a_str_filtro += " and ( [id_zona] =" & Me.bus_zona.ValorSeleccionado & " or [id_zona] in ( select id from gen_zona where  zona_codigo like '%'+(select top 1 zona_codigo from gen_zona where id=" & Me.bus_zona.ValorSeleccionado & "  ) +'%' ))"
        End If

        ' Doubling each single quote keeps an entered apostrophe as a literal character inside the
        ' quoted pattern. The % on both sides makes this a contains-match, so entering 55 also
        ' finds 0155 and 5500; the boxes below follow the same rule.
        If Me.txt_email.Text <> "" Then
            a_str_filtro += " and [email] like '%" & Replace(Me.txt_email.Text, "'", "''") & "%'"
        End If

        If Me.txt_cargo.Text <> "" Then
            a_str_filtro += " and [cargo] like '%" & Replace(Me.txt_cargo.Text, "'", "''") & "%'"
        End If

        ' txt_direccion and txt_notas expose their content through Texto rather than Text; the
        ' empty test and the quote doubling are the same as for the other boxes.
        If Me.txt_direccion.Texto <> "" Then
            a_str_filtro += " and [direccion] like '%" & Replace(Me.txt_direccion.Texto, "'", "''") & "%'"
        End If

        If Me.txt_fax.Text <> "" Then
            a_str_filtro += " and [fax] like '%" & Replace(Me.txt_fax.Text, "'", "''") & "%'"
        End If

        If Me.txt_telefono.Text <> "" Then
            a_str_filtro += " and [telefono] like '%" & Replace(Me.txt_telefono.Text, "'", "''") & "%'"
        End If

        If Me.txt_solicitante.Text <> "" Then
            a_str_filtro += " and [solicitante] like '%" & Replace(Me.txt_solicitante.Text, "'", "''") & "%'"
        End If

        If Me.txt_notas.Texto <> "" Then
            a_str_filtro += " and [motivoservicio] like '%" & Replace(Me.txt_notas.Texto, "'", "''") & "%'"
        End If

        ' An empty SelectedValue means no option is picked. Otherwise the option's value is placed
        ' after = as it stands, without quotes, so it must be a literal the column can compare
        ' with.
        If Me.rbl_solucionTelefonica.SelectedValue <> "" Then
            a_str_filtro += " and [solucionTelefonica] = " & Me.rbl_solucionTelefonica.SelectedValue
        End If


        If Me.txt_documento_codigo.Text <> "" Then
            a_str_filtro += " and [doc_documento_solicitud_documento_codigo] like '%" & Replace(Me.txt_documento_codigo.Text, "'", "''") & "%'"
        End If

        ' This picker treats only -1 as no selection.
        If Me.bus_subtipoDocumento.ValorSeleccionado <> -1 Then
            a_str_filtro += " and [doc_documento_solicitud_id_subtipoDocumento] =" & Me.bus_subtipoDocumento.ValorSeleccionado
        End If

        If Me.bus_tercero_cliente.ValorSeleccionado <> -1 Then
            a_str_filtro += " and [doc_documento_solicitud_id_tercero_cliente] =" & Me.bus_tercero_cliente.ValorSeleccionado
        End If

        ' This builds the document number range. Val reads the leading number of the text and
        ' yields 0 when there is none, so 12abc filters as 12 and abc as 0. With both boxes
        ' filled, 100 and 150 give >= 100 and <= 150. With only one box filled, that value becomes
        ' both bounds, so 42 alone gives >= 42 and <= 42, an exact match.
        If Me.txt_documento_numero.Text <> "" And Me.txt_documento_numero_bus.Text <> "" Then

            If Me.txt_documento_numero.Text <> "" Then
                a_str_filtro += " and [doc_documento_solicitud_documento_numero] >= " & Val(Me.txt_documento_numero.Text)
            End If
            If Me.txt_documento_numero_bus.Text <> "" Then
                a_str_filtro += " and [doc_documento_solicitud_documento_numero] <= " & Val(Me.txt_documento_numero_bus.Text)
            End If

        ElseIf Me.txt_documento_numero.Text <> "" Then

            a_str_filtro += " and [doc_documento_solicitud_documento_numero] >= " & Val(Me.txt_documento_numero.Text)
            a_str_filtro += " and [doc_documento_solicitud_documento_numero] <= " & Val(Me.txt_documento_numero.Text)

        ElseIf Me.txt_documento_numero_bus.Text <> "" Then

            a_str_filtro += " and [doc_documento_solicitud_documento_numero] >= " & Val(Me.txt_documento_numero_bus.Text)
            a_str_filtro += " and [doc_documento_solicitud_documento_numero] <= " & Val(Me.txt_documento_numero_bus.Text)

        End If

        ' Date ranges follow this pattern. With both bounds, the range is inclusive and uses date
        ' and minute; a second bound without a time runs to 23:59 of its day. With one bound and
        ' a time (Horavalor), it matches that exact minute. With one bound and no time, it runs
        ' from that value to 23:59 of the same day.
        If Me.fec_fecha_fh.Texto <> "" And Me.fec_fecha_fh_bus.Texto <> "" Then

            If Me.fec_fecha_fh.Texto <> "" Then
                a_str_filtro += " and [doc_documento_solicitud_fecha_fh] >= convert(smalldatetime, '" & Format(Me.fec_fecha_fh.FechaSeleccionada, "dd/MM/yyyy HH:mm") & "',103)"
            End If

            If Me.fec_fecha_fh_bus.Texto <> "" Then
                ' In the two-bound case the 23:59 end of day is computed only for the SQL text,
                ' and the widget keeps its value, unlike the single-bound cases below. A second
                ' bound picked as a day with 10:00 as its time keeps 10:00.
                a_str_filtro += " and [doc_documento_solicitud_fecha_fh] <= convert(smalldatetime, '" & Format(If(Me.fec_fecha_fh_bus.Horavalor <> "", Me.fec_fecha_fh_bus.FechaSeleccionada, Me.fec_fecha_fh_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)), "dd/MM/yyyy HH:mm") & "',103)"
            End If

        ElseIf Me.fec_fecha_fh.Texto <> "" Then

            If Me.fec_fecha_fh.Horavalor <> "" Then
                a_str_filtro += " and [doc_documento_solicitud_fecha_fh] >= convert(smalldatetime, '" & Format(Me.fec_fecha_fh.FechaSeleccionada, "dd/MM/yyyy HH:mm") & "',103)"
                a_str_filtro += " and [doc_documento_solicitud_fecha_fh] <= convert(smalldatetime, '" & Format(Me.fec_fecha_fh.FechaSeleccionada, "dd/MM/yyyy HH:mm") & "',103)"
            Else
                a_str_filtro += " and [doc_documento_solicitud_fecha_fh] >= convert(smalldatetime, '" & Format(Me.fec_fecha_fh.FechaSeleccionada, "dd/MM/yyyy HH:mm") & "',103)"

                ' The day's end is 23:59 of the selected day's date. The result is written into
                ' the control, so after this call the control holds the new value, not what the
                ' user chose.
                Me.fec_fecha_fh.FechaSeleccionada = Me.fec_fecha_fh.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)

                a_str_filtro += " and [doc_documento_solicitud_fecha_fh] <= convert(smalldatetime, '" & Format(Me.fec_fecha_fh.FechaSeleccionada, "dd/MM/yyyy HH:mm") & "',103)"
            End If

        ElseIf Me.fec_fecha_fh_bus.Texto <> "" Then

            ' When only the second widget is filled, it serves as both bounds, with the same time
            ' and no-time handling as the first widget.
            If Me.fec_fecha_fh_bus.Horavalor <> "" Then
                a_str_filtro += " and [doc_documento_solicitud_fecha_fh] >= convert(smalldatetime, '" & Format(Me.fec_fecha_fh_bus.FechaSeleccionada, "dd/MM/yyyy HH:mm") & "',103)"
                a_str_filtro += " and [doc_documento_solicitud_fecha_fh] <= convert(smalldatetime, '" & Format(Me.fec_fecha_fh_bus.FechaSeleccionada, "dd/MM/yyyy HH:mm") & "',103)"
            Else
                a_str_filtro += " and [doc_documento_solicitud_fecha_fh] >= convert(smalldatetime, '" & Format(Me.fec_fecha_fh_bus.FechaSeleccionada, "dd/MM/yyyy HH:mm") & "',103)"

                ' This assignment must come after the lower bound has been appended, because the
                ' lower bound has to read the value before it is moved to 23:59.
                Me.fec_fecha_fh_bus.FechaSeleccionada = Me.fec_fecha_fh_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)

                a_str_filtro += " and [doc_documento_solicitud_fecha_fh] <= convert(smalldatetime, '" & Format(Me.fec_fecha_fh_bus.FechaSeleccionada, "dd/MM/yyyy HH:mm") & "',103)"
            End If

        End If

        ' Suggested-date range. The three cases mirror the block above, including the write-back
        ' into whichever single widget was used without a time.
        If Me.fec_fechasugerida_ff.Texto <> "" And Me.fec_fechasugerida_ff_bus.Texto <> "" Then

            If Me.fec_fechasugerida_ff.Texto <> "" Then
                a_str_filtro += " and [doc_documento_solicitud_fechasugerida_fh] >= convert(smalldatetime, '" & Format(Me.fec_fechasugerida_ff.FechaSeleccionada, "dd/MM/yyyy HH:mm") & "',103)"
            End If

            If Me.fec_fechasugerida_ff_bus.Texto <> "" Then
                a_str_filtro += " and [doc_documento_solicitud_fechasugerida_fh] <= convert(smalldatetime, '" & Format(If(Me.fec_fechasugerida_ff_bus.Horavalor <> "", Me.fec_fechasugerida_ff_bus.FechaSeleccionada, Me.fec_fechasugerida_ff_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)), "dd/MM/yyyy HH:mm") & "',103)"
            End If

        ElseIf Me.fec_fechasugerida_ff.Texto <> "" Then

            If Me.fec_fechasugerida_ff.Horavalor <> "" Then
                a_str_filtro += " and [doc_documento_solicitud_fechasugerida_fh] >= convert(smalldatetime, '" & Format(Me.fec_fechasugerida_ff.FechaSeleccionada, "dd/MM/yyyy HH:mm") & "',103)"
                a_str_filtro += " and [doc_documento_solicitud_fechasugerida_fh] <= convert(smalldatetime, '" & Format(Me.fec_fechasugerida_ff.FechaSeleccionada, "dd/MM/yyyy HH:mm") & "',103)"
            Else
                a_str_filtro += " and [doc_documento_solicitud_fechasugerida_fh] >= convert(smalldatetime, '" & Format(Me.fec_fechasugerida_ff.FechaSeleccionada, "dd/MM/yyyy HH:mm") & "',103)"

                ' Here too the lower bound above has already been formatted from the unmodified
                ' value before this overwrite.
                Me.fec_fechasugerida_ff.FechaSeleccionada = Me.fec_fechasugerida_ff.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)

                a_str_filtro += " and [doc_documento_solicitud_fechasugerida_fh] <= convert(smalldatetime, '" & Format(Me.fec_fechasugerida_ff.FechaSeleccionada, "dd/MM/yyyy HH:mm") & "',103)"
            End If

        ElseIf Me.fec_fechasugerida_ff_bus.Texto <> "" Then

            If Me.fec_fechasugerida_ff_bus.Horavalor <> "" Then
                a_str_filtro += " and [doc_documento_solicitud_fechasugerida_fh] >= convert(smalldatetime, '" & Format(Me.fec_fechasugerida_ff_bus.FechaSeleccionada, "dd/MM/yyyy HH:mm") & "',103)"
                a_str_filtro += " and [doc_documento_solicitud_fechasugerida_fh] <= convert(smalldatetime, '" & Format(Me.fec_fechasugerida_ff_bus.FechaSeleccionada, "dd/MM/yyyy HH:mm") & "',103)"
            Else
                a_str_filtro += " and [doc_documento_solicitud_fechasugerida_fh] >= convert(smalldatetime, '" & Format(Me.fec_fechasugerida_ff_bus.FechaSeleccionada, "dd/MM/yyyy HH:mm") & "',103)"

                Me.fec_fechasugerida_ff_bus.FechaSeleccionada = Me.fec_fechasugerida_ff_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)

                a_str_filtro += " and [doc_documento_solicitud_fechasugerida_fh] <= convert(smalldatetime, '" & Format(Me.fec_fechasugerida_ff_bus.FechaSeleccionada, "dd/MM/yyyy HH:mm") & "',103)"
            End If


        End If

        ' Deadline range, built the same three ways. In the two-bound case the end of day is again
        ' computed without touching the widget.
        If Me.fec_fechaLimite_fh.Texto <> "" And Me.fec_fechaLimite_fh_bus.Texto <> "" Then

            If Me.fec_fechaLimite_fh.Texto <> "" Then
                a_str_filtro += " and [doc_documento_solicitud_fechaLimite_fh] >= convert(smalldatetime, '" & Format(Me.fec_fechaLimite_fh.FechaSeleccionada, "dd/MM/yyyy HH:mm") & "',103)"
            End If

            If Me.fec_fechaLimite_fh_bus.Texto <> "" Then
                a_str_filtro += " and [doc_documento_solicitud_fechaLimite_fh] <= convert(smalldatetime, '" & Format(If(Me.fec_fechaLimite_fh_bus.Horavalor <> "", Me.fec_fechaLimite_fh_bus.FechaSeleccionada, Me.fec_fechaLimite_fh_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)), "dd/MM/yyyy HH:mm") & "',103)"
            End If

        ElseIf Me.fec_fechaLimite_fh.Texto <> "" Then

            If Me.fec_fechaLimite_fh.Horavalor <> "" Then
                a_str_filtro += " and [doc_documento_solicitud_fechaLimite_fh] >= convert(smalldatetime, '" & Format(Me.fec_fechaLimite_fh.FechaSeleccionada, "dd/MM/yyyy HH:mm") & "',103)"
                a_str_filtro += " and [doc_documento_solicitud_fechaLimite_fh] <= convert(smalldatetime, '" & Format(Me.fec_fechaLimite_fh.FechaSeleccionada, "dd/MM/yyyy HH:mm") & "',103)"
            Else
                a_str_filtro += " and [doc_documento_solicitud_fechaLimite_fh] >= convert(smalldatetime, '" & Format(Me.fec_fechaLimite_fh.FechaSeleccionada, "dd/MM/yyyy HH:mm") & "',103)"

                Me.fec_fechaLimite_fh.FechaSeleccionada = Me.fec_fechaLimite_fh.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)

                a_str_filtro += " and [doc_documento_solicitud_fechaLimite_fh] <= convert(smalldatetime, '" & Format(Me.fec_fechaLimite_fh.FechaSeleccionada, "dd/MM/yyyy HH:mm") & "',103)"
            End If

        ElseIf Me.fec_fechaLimite_fh_bus.Texto <> "" Then

            If Me.fec_fechaLimite_fh_bus.Horavalor <> "" Then
                a_str_filtro += " and [doc_documento_solicitud_fechaLimite_fh] >= convert(smalldatetime, '" & Format(Me.fec_fechaLimite_fh_bus.FechaSeleccionada, "dd/MM/yyyy HH:mm") & "',103)"
                a_str_filtro += " and [doc_documento_solicitud_fechaLimite_fh] <= convert(smalldatetime, '" & Format(Me.fec_fechaLimite_fh_bus.FechaSeleccionada, "dd/MM/yyyy HH:mm") & "',103)"
            Else
                a_str_filtro += " and [doc_documento_solicitud_fechaLimite_fh] >= convert(smalldatetime, '" & Format(Me.fec_fechaLimite_fh_bus.FechaSeleccionada, "dd/MM/yyyy HH:mm") & "',103)"

                Me.fec_fechaLimite_fh_bus.FechaSeleccionada = Me.fec_fechaLimite_fh_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)

                a_str_filtro += " and [doc_documento_solicitud_fechaLimite_fh] <= convert(smalldatetime, '" & Format(Me.fec_fechaLimite_fh_bus.FechaSeleccionada, "dd/MM/yyyy HH:mm") & "',103)"
            End If

        End If

        ' Closing-date range. Unlike the three ranges above, every bound here is formatted as
        ' dd/MM/yyyy with no hours or minutes, and the two-bound case applies no end-of-day
        ' adjustment to its second bound.
        If Me.fec_fechaCierre_ff.Texto <> "" And Me.fec_fechaCierre_ff_bus.Texto <> "" Then

            If Me.fec_fechaCierre_ff.Texto <> "" Then
                a_str_filtro += " and [doc_documento_solicitud_fechaCierre_ff] >= convert(smalldatetime, '" & Format(Me.fec_fechaCierre_ff.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
            End If

            If Me.fec_fechaCierre_ff_bus.Texto <> "" Then
                a_str_filtro += " and [doc_documento_solicitud_fechaCierre_ff] <= convert(smalldatetime, '" & Format(Me.fec_fechaCierre_ff_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
            End If

        ElseIf Me.fec_fechaCierre_ff.Texto <> "" Then

            If Me.fec_fechaCierre_ff.Horavalor <> "" Then
                a_str_filtro += " and [doc_documento_solicitud_fechaCierre_ff] >= convert(smalldatetime, '" & Format(Me.fec_fechaCierre_ff.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
                a_str_filtro += " and [doc_documento_solicitud_fechaCierre_ff] <= convert(smalldatetime, '" & Format(Me.fec_fechaCierre_ff.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
            Else
                a_str_filtro += " and [doc_documento_solicitud_fechaCierre_ff] >= convert(smalldatetime, '" & Format(Me.fec_fechaCierre_ff.FechaSeleccionada, "dd/MM/yyyy") & "',103)"

                Me.fec_fechaCierre_ff.FechaSeleccionada = Me.fec_fechaCierre_ff.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)

                a_str_filtro += " and [doc_documento_solicitud_fechaCierre_ff] <= convert(smalldatetime, '" & Format(Me.fec_fechaCierre_ff.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
            End If

        ElseIf Me.fec_fechaCierre_ff_bus.Texto <> "" Then

            If Me.fec_fechaCierre_ff_bus.Horavalor <> "" Then
                a_str_filtro += " and [doc_documento_solicitud_fechaCierre_ff] >= convert(smalldatetime, '" & Format(Me.fec_fechaCierre_ff_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
                a_str_filtro += " and [doc_documento_solicitud_fechaCierre_ff] <= convert(smalldatetime, '" & Format(Me.fec_fechaCierre_ff_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
            Else
                a_str_filtro += " and [doc_documento_solicitud_fechaCierre_ff] >= convert(smalldatetime, '" & Format(Me.fec_fechaCierre_ff_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103)"

                Me.fec_fechaCierre_ff_bus.FechaSeleccionada = Me.fec_fechaCierre_ff_bus.FechaSeleccionada.Date.AddHours(23).AddMinutes(59)

                a_str_filtro += " and [doc_documento_solicitud_fechaCierre_ff] <= convert(smalldatetime, '" & Format(Me.fec_fechaCierre_ff_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
            End If

        End If

        ' The supplier, priority and assigned-user pickers all use -1 as the no-selection value,
        ' so 0 would filter for id 0.
        If Me.bus_tercero_proveedor.ValorSeleccionado <> -1 Then
            a_str_filtro += " and [doc_documento_solicitud_id_tercero_proveedor] =" & Me.bus_tercero_proveedor.ValorSeleccionado
        End If

        If Me.bus_prioridadDocumento.ValorSeleccionado <> -1 Then
            a_str_filtro += " and [doc_documento_solicitud_id_prioridadDocumento] =" & Me.bus_prioridadDocumento.ValorSeleccionado
        End If

        ' The state picker is skipped at 0 or below, not only at -1.
        If Me.bus_estados.ValorSeleccionado > 0 Then
            a_str_filtro += " and [doc_documento_solicitud_id_estadoTipoDocumento] =" & Me.bus_estados.ValorSeleccionado
        End If

        If Me.txt_prefijo.Text <> "" Then
            a_str_filtro += " and [doc_documento_solicitud_prefijo] like '%" & Replace(Me.txt_prefijo.Text, "'", "''") & "%'"
        End If

        ' The contact picker's value is a string: empty when nothing is chosen, and otherwise
        ' split on commas by f_str_listaIds.
        If Me.busContactos.ValorSeleccionado <> "" Then
            ' Keeps documents that have at least one active link in doc_documento_contacto to any
            ' listed contact. If no entry parses, the list becomes in ( null ), which no row
            ' satisfies, so the whole filter then returns no documents.
            a_str_filtro += " and id in (select id_documento from doc_documento_contacto where active=1 and id_contacto in ( " & f_str_listaIds(Me.busContactos.ValorSeleccionado) & "))"
        End If

        If Me.bus_UsuarioAsignado.ValorSeleccionado <> -1 Then
            a_str_filtro += " and [doc_documento_solicitud_id_usuario_asignado] =" & Me.bus_UsuarioAsignado.ValorSeleccionado
        End If


        ' The string is a complete condition with no leading and. For example, it is 1=1 and
        ' [id_equipo] =3 when only the team picker is set to 3.
        Return a_str_filtro



    End Function

    ''' <summary>
    ''' Rebuilds a comma-separated id list, keeping only the entries that parse as a 64-bit integer.
    ''' The result therefore holds nothing but digits, minus signs and commas, or the word null.
    ''' </summary>
    Private Shared Function f_str_listaIds(ByVal p_str_valores As String) As String
        Dim lo_ids As New System.Collections.Generic.List(Of String)
        ' An empty input splits into a single empty entry, which fails to parse and is dropped.
        For Each l_str_valor As String In p_str_valores.Split(","c)
            Dim l_lng_id As Long
            ' Trim removes spaces around each entry, and the invariant culture fixes the digit
            ' rules regardless of the server's culture. Entries with letters, decimals or values
            ' beyond the Long range fail and are skipped, so 3, x, 7 becomes 3,7.
            If Long.TryParse(l_str_valor.Trim(), System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture, l_lng_id) Then
                lo_ids.Add(l_lng_id.ToString(System.Globalization.CultureInfo.InvariantCulture))
            End If
        Next
        ' When nothing is left, null is returned so the caller's in ( ... ) stays valid SQL
        ' instead of becoming in ( ).
        If lo_ids.Count = 0 Then Return "null"
        ' Duplicates and input order are kept, so 5,5,2 comes back as 5,5,2.
        Return String.Join(",", lo_ids)
    End Function

End Class
End Namespace
