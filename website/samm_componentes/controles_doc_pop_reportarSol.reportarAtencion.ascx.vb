Imports System.Web.UI.WebControls
Imports samm_logica
Imports capadatos.samm_datos
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_doc_pop_reportarSol

    ''' <summary>
    ''' Reporta la atención de la solicitud: valida fecha y duración, toma la OT según rdl_ot (1 la crea desde la
    ''' solicitud por su flujo, 2 usa la elegida, 3 sin OT), registra el reporte técnico (diario técnico) con las
    ''' actividades elegidas, guarda la lista de chequeo, cambia el estado de la OT (si lo cierra, con las reglas de
    ''' cierre) y el de la solicitud, y deja en la solicitud un comentario con el detalle del reporte.
    ''' Los errores que impiden reportar quedan en lbl_mensaje; los avisos posteriores al reporte en m_str_MensajeError.
    ''' p_int_ot devuelve la OT creada o usada (0 sin OT).
    ''' </summary>
    Private Sub s_reportarAtencion(ByRef p_int_ot As Integer)
        m_str_MensajeError = Nothing
        ' control de tiempos del reporte, como en el reporte técnico (ort_reporteTecnico)
        For Each dtr_config As DataRow In gen_config.f_dttgen_configes("modulo = 'ots' and config='" & enu_config.reporte_control_tiempo.ToString & "'", "", "valor", web.f_str_empresaActual).Rows
            If IsNumeric(dtr_config("valor")) Then m_int_controlTiempo = CInt(dtr_config("valor"))
        Next

        'validaciones
        lbl_mensaje.Text = f_str_validarFecha()
        If lbl_mensaje.Text = "" AndAlso rdl_ot.SelectedValue = "1" AndAlso bus_subtipoOt.ValorSeleccionado <= 0 Then
            lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "seleccionarSubtipo")
        ElseIf lbl_mensaje.Text = "" AndAlso rdl_ot.SelectedValue = "2" AndAlso bus_ots.ValorSeleccionado <= 0 Then
            lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "otSinSeleccionar")
        ElseIf lbl_mensaje.Text = "" AndAlso lbl_estadosSol.CssClass = "lblobligatorio" AndAlso bus_estadosSOL.ValorSeleccionado <= 0 Then
            ' estadosReportarAtencionObligatorios: el estado de la solicitud es obligatorio
            lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "camposObligatorios") & ": " & lbl_estadosSol.Text
        End If
        If lbl_mensaje.Text <> "" Then Exit Sub

        'OT: se crea desde la solicitud (acciones al crear: flujo de la solicitud), se usa la elegida o ninguna
        Dim str_resultado As String = ""
        Select Case rdl_ot.SelectedValue
            Case "1"
                ' sin tipo de servicio elegido la búsqueda da -1: la OT queda sin él
                p_int_ot = Documento.f_int_crearOT(New doc_documento_ot(a_int_idRegistro, web.f_int_usuarioActual), bus_subtipoOt.ValorSeleccionado, m_obj_SOL.a_int_id_equipo, Math.Max(bus_tipoServicio.ValorSeleccionado, 0), web.f_int_usuarioActual, web.f_str_empresaActual("doc_documento"), web.f_str_licencia(True), str_resultado)
                If str_resultado = "" Then
                    Dim int_numero As Integer
                    str_resultado = FormularioDocumento.f_str_accionesAlCrearDocumento(0, p_int_ot, int_numero)
                End If
            Case "2"
                p_int_ot = bus_ots.ValorSeleccionado
            Case Else
                p_int_ot = 0
        End Select
        If str_resultado <> "" Then
            lbl_mensaje.Text = str_resultado
            Exit Sub
        End If

        'reporte técnico: una programación por OT, técnico (el usuario actual) y actividad
        Dim arr_ots As New ArrayList
        If p_int_ot > 0 Then arr_ots.Add(p_int_ot)
        Dim arr_actividades As New ArrayList
        For Each itm_actividad As ListItem In chb_actividades.Items
            If itm_actividad.Selected Then arr_actividades.Add(itm_actividad.Value)
        Next
        If bus_actividad.ValorSeleccionado <> "" Then arr_actividades.AddRange(bus_actividad.ValorSeleccionado.Split(","))
        Dim arr_tecnicos As New ArrayList
        arr_tecnicos.Add(web.f_int_usuarioActual)
        str_resultado = samcore.FabricaDiarioTecnico.f_obj_obtenerDiario(web.f_int_usuarioActual, web.f_str_empresaActual("ort_programacion"), web.f_str_licencia(True)).f_str_crearReporteTecnico(
            arr_ots, arr_actividades, arr_tecnicos, fec_inicio.FechaSeleccionada, (fec_fechaFin.FechaSeleccionada - fec_inicio.FechaSeleccionada).TotalHours, txt_trabajos.Texto, "", "", False, False, "", "", "", "", "")
        ' respuesta "ok|id del reporte" o el error
        If Not str_resultado.StartsWith("ok|") Then
            lbl_mensaje.Text = str_resultado
            Exit Sub
        End If
        Dim int_idReporte As Integer = CInt(str_resultado.Split("|")(1))

        'lista de chequeo de la OT
        If p_int_ot > 0 AndAlso grd_datos.Visible Then
            s_guardarchecklist(p_int_ot)
        End If

        'estado de la OT: si la cierra, primero las reglas de cierre
        If p_int_ot > 0 AndAlso bus_estadosOT.ValorSeleccionado > 0 Then
            Dim obj_ot As New doc_documento_ot(p_int_ot, web.f_int_usuarioActual)
            Dim str_cierre As String = ""
            If New doc_estadoTipoDocumento(bus_estadosOT.ValorSeleccionado, -1).a_str_estadoTipoDocumento_codigo = "CER" Then
                str_cierre = f_str_mensajesValidacionesCierreOT(obj_ot)
            End If
            If str_cierre <> "" Then
                m_str_MensajeError &= web.f_str_textoDesdeArchivoRecurso("res_mensajes", "nocerrarOT") & ": " & str_cierre
            Else
                m_str_MensajeError &= New Documento().f_str_cambiarEstadoDocumento(obj_ot, bus_estadosOT.ValorSeleccionado, web.f_str_empresaActual("doc_documento"), web.f_str_licencia(True), web.f_int_usuarioActual, web.f_str_empresaActual("gen_config"), web.f_str_empresaActual("doc_estadoTipoDocumento"), txt_trabajos.Texto, fec_fechaFin.FechaSeleccionada)
            End If
        End If

        'estado de la solicitud
        If bus_estadosSOL.ValorSeleccionado > 0 Then
            m_str_MensajeError &= New Documento().f_str_cambiarEstadoDocumento(New doc_documento(a_int_idRegistro, web.f_int_usuarioActual), bus_estadosSOL.ValorSeleccionado, web.f_str_empresaActual("doc_documento"), web.f_str_licencia(True), web.f_int_usuarioActual, web.f_str_empresaActual("gen_config"), web.f_str_empresaActual("doc_estadoTipoDocumento"), txt_trabajos.Texto)
        End If

        'comentario en la solicitud con el detalle del reporte: "documentos|trabajos|inicio|duración"
        Dim str_detalle() As String = f_str_detalleReporteTecnico(int_idReporte).Split("|")
        Dim obj_comentario As New doc_documentoComentario(web.f_int_usuarioActual)
        obj_comentario.a_int_id_documento = a_int_idRegistro
        obj_comentario.a_str_documentoComentario = lbl_reporte.Text
        obj_comentario.a_str_comentario = lbl_documento_ot.Text & ": " & str_detalle(0) & "<br/>" & lbl_trabajos.Text & ": " & str_detalle(1) & "<br/>" &
            lbl_inicio.Text & ": " & str_detalle(2) & "<br/>" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "horasReportadas") & ": " & str_detalle(3)
        obj_comentario.a_int_id_usuario = web.f_int_usuarioActual
        obj_comentario.a_int_id_usuarioOriginal = web.f_int_usuarioActual
        obj_comentario.a_dat_fechaOriginal = Date.Now
        m_str_MensajeError &= obj_comentario.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("doc_documentoComentario"), Nothing)
    End Sub

End Class
End Namespace
