' Automatically schedules one or more work orders onto one technician within a date range.
' Choosing orders in busOts, or passing an id to s_establecerParametro, runs busOts_seleccionar.
' That handler preloads the duration, the date range and a technician filter through the
' s_valoresPrecargados overloads, then rebinds busTecnico. On accept, imbAceptar_Click first
' checks the proposed slot against existing schedules, and s_programarOtes runs only when nothing
' overlaps. Results and errors for the whole flow collect in lbl_mensaje.
Imports capadatos.samm_datos
Imports samm_logica
Imports System.Web
Imports System.Web.UI.WebControls
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_ort_pop_progAuto
    Inherits Componente

#Region "Peticiones de interfaz"

    Protected Sub imbAceptar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs)
        ' CDbl throws on non-numeric text; a zero or negative duration shows the duracionNoValida
        ' message instead.
        If CDbl(txtDuracion.Text) > 0 Then
            ' This record only describes the proposed slot (technician, start, duration) for the
            ' overlap check and is not saved here.
            Dim ojpr As New ort_programacion(0, web.f_int_usuarioActual)
            With ojpr
                .a_int_id_usuario = Me.busTecnico.ValorSeleccionado
                .a_dat_desde_fh = Me.fecDesde.FechaSeleccionada
                .a_dbl_duracion = CDbl(txtDuracion.Text)
            End With
            ' The two states are passed as one comma-separated list. A result of 0 means no
            ' overlap; any other value is handed to f_dtt_programacionesCruzadasMsg to build the
            ' conflict rows.
            Dim int_info As Integer = Programacion.f_int_validarHorario(ojpr, CStr(ausEstados.enProgramacion) & "," & CStr(ausEstados.programadoAusencia), web.f_str_empresaActual("ort_programacion"), False)
            If int_info = 0 Then  'Si es 0, no se cruza con nada y se debe proceder con la programacion automatica y satisfactoria de OT
                s_programarOtes()
            Else
                'Si es diferente de 0, entonces se cruza con algo.
                lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "tiemposCruzados")

                ' The table needs these three columns before it is filled. The grid headers are
                ' then replaced by position with localized labels, so column order matters.
                Dim dtt As New DataTable
                dtt.Columns.Add("Nombre")
                dtt.Columns.Add("Hora de Cruce")
                dtt.Columns.Add("Motivo")

                grd_cruces.DataSource = Programacion.f_dtt_programacionesCruzadasMsg(int_info, dtt)
                grd_cruces.Columns(0).HeaderText = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "tecnico")
                grd_cruces.Columns(1).HeaderText = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cnt_contratoequipo_fecha_ff")
                grd_cruces.Columns(2).HeaderText = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ort_motivocancelacion_motivocancelacion")
                grd_cruces.DataBind()

                'Si se encontraron items se mostrar un mensaje predeterminado
                If CType(grd_cruces.DataSource, DataTable).Rows.Count > 0 Then
                    lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "tiemposCruzados")
                End If
            End If

        Else
            lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "duracionNoValida")
        End If

    End Sub
#End Region

    Public Overrides Sub s_establecerParametro(p_str As String)
        'Cargar valores de los controles
        MyBase.s_establecerParametro(p_str)

        ' An empty caption marks labels not yet loaded, so the resource lookups are skipped once a
        ' caption is set.
        If Me.chkFechaLimitePorOt.Text = "" Then
            Me.chkFechaLimitePorOt.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "fechaLimiteIndependiente")
            Me.chkDuracionPorOT.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "duracionIndependiente")
        End If

        ' busOts is bound before its value is assigned. busTecnico is bound last so it picks up
        ' any filter the preload set.
        busOts.s_enlazar()
        If p_str <> "" Then 'Si se envió un id, entonces debe estar precargado el valor con ese id
            Me.a_int_idRegistro = CInt(p_str)
            busOts.ValorSeleccionado = p_str
            s_valoresPrecargados(Me.a_int_idRegistro)
            ' Raising the selection handler by hand repeats the preload, sets checkbox visibility
            ' and rebinds busTecnico.
            busOts_seleccionar(Nothing, Nothing)  'Se lanza evento de selección manualmente, para cargar los controles
        End If
        busTecnico.s_enlazar()

    End Sub

    ''' <summary>
    ''' Handles a single order. Its estimate fills the duration, and its suggested and limit dates
    ''' fill the range. Each date falls back to Now unless it is later than 1900-01-01.
    ''' </summary>
    Public Sub s_valoresPrecargados(ByVal p_int_idOT As Integer)  'Para cuando hay una sola OT
        If p_int_idOT > 0 Then
            Dim dot As New doc_documento_ot(p_int_idOT, web.f_int_usuarioActual)
            Me.txtDuracion.Text = dot.a_dbl_duracionEstimada

            'Estas fechas marcan el rango a utilizar en la programación automática, pero la pagina por si sola lo controla para
            '    entrar al rango de la programación automática. 
            If dot.a_dat_fechaSugerida_fh > CDate("01/01/1900") Then
                Me.fecDesde.FechaSeleccionada = dot.a_dat_fechaSugerida_fh
            Else
                Me.fecDesde.FechaSeleccionada = Now
            End If

            If dot.a_dat_fechaLimite_fh > CDate("01/01/1900") Then
                Me.fecHasta.FechaSeleccionada = dot.a_dat_fechaLimite_fh
            Else
                Me.fecHasta.FechaSeleccionada = Now
            End If

            'Para filtrar los tecnicos que realmente trabajan en esta OT
            Dim dtt As DataTable = seg_usuario.f_dttseg_usuarios("id_cargo in (select id from seg_cargo where estecnico=1)", , , web.f_str_empresaActual("seg_usuario"))
            Programacion.s_priorizarTecnicos(dtt, dot, web.f_str_empresaActual("ort_programacion"))
            Dim dtv As New DataView(dtt)
            dtv.RowFilter = "peso > 0"
            ' When no technician has positive weight, no filter is set here, so busTecnico keeps
            ' whatever filter it already had.
            If dtv.Count > 0 Then
                ' For example, ids 4 and 9 with positive peso produce the filter "id in (4,9)".
                busTecnico.a_str_filtroTemporal = "id in (" & Miscelanea.f_str_campoToComas(dtv.ToTable, "id", ",") & ")"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles several comma-separated ids. The range widens to the earliest suggested date and the
    ''' latest limit date, and txtDuracion ends with the last processed order's estimate.
    ''' </summary>
    Public Sub s_valoresPrecargados(ByVal p_str_ots As String)   'Para cuando hay varias OTs

        Dim dtt As DataTable = Nothing
        Dim dtt_todo As New DataTable

        ' CDate(Nothing) is DateTime.MinValue. It marks a bound as not set yet, so the first order
        ' with a valid date sets it directly.
        fecDesde.FechaSeleccionada = CDate(Nothing)
        fecHasta.FechaSeleccionada = CDate(Nothing)

        For Each str_id As String In p_str_ots.Split(",")

            ' Empty entries, such as those from a trailing comma, are skipped; AndAlso stops CInt
            ' from running on them.
            If str_id <> "" AndAlso CInt(str_id) > 0 Then
                Dim dot As New doc_documento_ot(CInt(str_id), web.f_int_usuarioActual)
                txtDuracion.Text = dot.a_dbl_duracionEstimada

                ' For suggested dates on the 5th and then the 3rd, fecDesde ends on the 3rd. An
                ' order with no suggested date sets fecDesde to Now.
                If dot.a_dat_fechaSugerida_fh > CDate("01/01/1900") Then
                    If fecDesde.FechaSeleccionada <> CDate(Nothing) Then
                        If fecDesde.FechaSeleccionada > dot.a_dat_fechaSugerida_fh Then
                            fecDesde.FechaSeleccionada = dot.a_dat_fechaSugerida_fh
                        End If
                    Else
                        fecDesde.FechaSeleccionada = dot.a_dat_fechaSugerida_fh
                    End If
                Else
                    fecDesde.FechaSeleccionada = Now
                End If
                If dot.a_dat_fechaLimite_fh > CDate("01/01/1900") Then
                    If fecHasta.FechaSeleccionada <> CDate(Nothing) Then
                        If fecHasta.FechaSeleccionada < dot.a_dat_fechaLimite_fh Then
                            fecHasta.FechaSeleccionada = dot.a_dat_fechaLimite_fh
                        End If
                    Else
                        fecHasta.FechaSeleccionada = dot.a_dat_fechaLimite_fh
                    End If
                Else
                    fecHasta.FechaSeleccionada = Now
                End If

                'Para filtrar los tecnicos que realmente trabajan en esta OT
                dtt = seg_usuario.f_dttseg_usuarios("id_cargo in (select id from seg_cargo where estecnico=1)", , , web.f_str_empresaActual("seg_usuario"))
                Programacion.s_priorizarTecnicos(dtt, dot, web.f_str_empresaActual("ort_programacion"))
                ' The weighted technician rows from every order gather in one table, so the filter
                ' is built once after the loop.
                dtt_todo.Merge(dtt)

                dot = Nothing
            End If
        Next

        Dim dtv As New DataView(dtt_todo)
        dtv.RowFilter = "peso > 0"
        If dtv.Count > 0 Then
            busTecnico.a_str_filtroTemporal = "id in (" & Miscelanea.f_str_campoToComas(dtv.ToTable, "id", ",") & ")"
        End If

    End Sub

    Protected Sub busOts_seleccionar(sender As Object, e As EventArgs) Handles busOts.seleccionar
        ' UBound above zero means more than one id, and only then are the per-order duration and
        ' limit options shown.
        Me.chkDuracionPorOT.Visible = UBound(busOts.ValorSeleccionado.Split(",")) > 0
        Me.chkFechaLimitePorOt.Visible = Me.chkDuracionPorOT.Visible

        ' Preloading runs only when the first entry is numeric, and for a single id only when that
        ' id is positive.
        If IsNumeric(busOts.ValorSeleccionado.Split(",")(0)) Then
            If UBound(busOts.ValorSeleccionado.Split(",")) > 0 Then
                s_valoresPrecargados(busOts.ValorSeleccionado)
            ElseIf CDbl(busOts.ValorSeleccionado.Split(",")(0)) > 0 Then
                s_valoresPrecargados(CInt(busOts.ValorSeleccionado.Split(",")(0)))
            End If
        End If
        busTecnico.s_enlazar()
    End Sub

    ''' <summary>
    ''' Schedules each selected order in turn. An order whose estimate is 0 uses the duration typed
    ''' in txtDuracion instead. The per-order checkboxes count only while visible, that is, when
    ''' several orders are selected.
    ''' </summary>
    Public Sub s_programarOtes()
        Dim int_idTecnico As Integer = CInt(busTecnico.ValorSeleccionado)
        Me.lbl_mensaje.Text = ""
        Dim int_id_documento As Integer
        Dim str_info As String
        Dim dbl_dur As Double = 0.0

        For Each str_id As String In busOts.ValorSeleccionado.Split(",")
            int_id_documento = CInt(str_id)
            Dim dot As New doc_documento_ot(int_id_documento, -1)
            If dot.a_dbl_duracionEstimada = 0 Then
                dbl_dur = CDbl(Me.txtDuracion.Text)
            Else
                dbl_dur = dot.a_dbl_duracionEstimada
            End If
            dot = Nothing

            ' An empty result means the scheduling succeeded. Otherwise the result is used as a
            ' resource key for the message shown.
            str_info = Programacion.f_str_programacionAutomatica(int_idTecnico, int_id_documento, dbl_dur, Me.fecDesde.FechaSeleccionada, Me.fecHasta.FechaSeleccionada, False, Me.chkDuracionPorOT.Checked And Me.chkDuracionPorOT.Visible, Me.chkFechaLimitePorOt.Checked And Me.chkFechaLimitePorOt.Visible, web.f_str_empresaActual("ort_programacion"), web.f_str_licencia(), web.f_int_usuarioActual)
            If str_info = "" Then
                Dim dot2 As New doc_documento_ot(int_id_documento, web.f_int_usuarioActual)
                'La OT debe estar en estado APROBADO para poder programarla. 
                Dim doe As New doc_estadoTipoDocumento(dot2.a_int_id_estadoTipoDocumento, -1)
                Dim dott As New doc_estadoTipoDocumento(Documento.f_int_estadoDocumento(pre_tipodocumento.PROGRAMACION, pre_estadoDocumento.aprobado, web.f_str_empresaActual("doc_documento")), -1)

                ' States are compared by a_int_orden. The order moves to the approved programming
                ' state only when its current state comes earlier, so orders at or past that state
                ' are left alone.
                If doe.a_int_orden < dott.a_int_orden Then
                    str_info = (New Documento).f_str_cambiarEstadoDocumento(dot2, dott.a_int_id, web.f_str_empresaActual("doc_documento"), web.f_str_licencia(), web.f_int_usuarioActual, web.f_str_empresaActual("gen_config"),
                                                                  web.f_str_empresaActual("doc_estadoTipoDocumento"), , , True)
                    ' The state change result is used as a resource key, and the order id is
                    ' appended so each line can be told apart.
                    Me.lbl_mensaje.Text &= web.f_str_textoDesdeArchivoRecurso("res_mensajes", str_info) & " - " & int_id_documento
                End If
            Else
                Me.lbl_mensaje.Text &= web.f_str_textoDesdeArchivoRecurso("res_mensajes", str_info)
            End If
        Next

        ' An empty label after the loop means no step produced any message, so the generic success
        ' text is shown.
        If Me.lbl_mensaje.Text = "" Then
            Me.lbl_mensaje.Text = Resources.res_mensajes.actualizacionSatisfactoria
        End If

    End Sub

End Class
End Namespace
