    Public Class Contrato
        ''' <summary>El perfil puede ejecutar el comando sobre el control del cronograma (permisos de Seguridad).</summary>
        Public Shared Function f_bol_permisoCronograma(ByVal p_obj_perfil As Object, ByVal p_str_control As String, ByVal p_str_comando As String) As Boolean
            Dim l_obj_seguridad As New Seguridad()
            l_obj_seguridad.s_setPermisos(p_obj_perfil)
            Return l_obj_seguridad.f_bln_tienePermiso(p_str_control, p_str_comando)
        End Function
        ''' <summary>
        ''' Visitas de contrato (activas, de afiliaciones y contratos activos) con fecha entre las dadas (días completos), con
        ''' el filtro de la pantalla (alias vis, CE, con, equ, ter), ordenadas por fecha: datos de la visita, equipo, contrato,
        ''' cliente, sucursal, zona, tempario y la OT con su estado.
        ''' </summary>
        Public Shared Function f_dtt_visitasCronograma(ByVal p_dat_desde As Date, ByVal p_dat_hasta As Date, ByVal p_str_filtro As String, ByVal p_str_eid As String) As DataTable
            Dim l_str_sql As String = "select vis.id, vis.fecha_ff as fecha, date_format(vis.fecha_ff, '%m/%d/%Y') as fechaIngles, vis.`id_documento.ot`, coalesce(vis.horometro, 0) as horometro, coalesce(vis.esPorTrabajo, 0) as esPorTrabajo," &
                " vis.`id_catalogo.tempario`, coalesce(tem.catalogo, '') as tempario, CE.id_equipo as IdEquipo, CE.id_equipo, CE.id_contrato, con.contrato, con.numero as numero_contrato," &
                " equ.equipo, equ.equipo_serial, coalesce(ce2.`catalogo.equipo`, '') as cat_equ, coalesce(suc.Direccion, '') as equipo_direccion, coalesce(suc.telefono, '') as equipo_telefono," &
                " coalesce(ter.tercero_nombreCorto, ter.tercero) as tercero_nombrecorto, coalesce(suc.sucursal, '') as sucursal, coalesce(zon.zona, '') as zona," &
                " coalesce(equ.horometroActual, 0) + coalesce(equ.promedioHoras, 0) * greatest(datediff(vis.fecha_ff, coalesce(equ.ultimaLectura_fh, vis.fecha_ff)), 0) as horometroEsperado," &
                " coalesce(est.estadoTipoDocumento_codigo, '') as codigoEstadoOT, coalesce(est.estadoTipoDocumento_codigo, '') as codigoestadoot, ot.prefijo, ot.documento_numero as numero" &
                " from cnt_visitaFija vis inner join cnt_contratoEquipo CE on CE.id = vis.id_contratoEquipo and CE.active = 1 inner join cnt_contrato con on con.id = CE.id_contrato and con.active = 1" &
                " inner join equ_equipo equ on equ.id = CE.id_equipo left join ter_tercero ter on ter.id = con.id_tercero left join ter_sucursal suc on suc.id = equ.id_sucursal" &
                " left join gen_zona zon on zon.id = equ.id_zona left join `cat_catalogo.equipo` ce2 on ce2.id = equ.`id_catalogo.equipo` left join cat_catalogo tem on tem.id = vis.`id_catalogo.tempario`" &
                " left join doc_documento ot on ot.id = vis.`id_documento.ot` left join doc_estadoTipoDocumento est on est.id = ot.id_estadoTipoDocumento" &
                " where vis.active = 1 and vis.fecha_ff >= @desde and vis.fecha_ff < @hasta"
            If Not String.IsNullOrEmpty(p_str_eid) Then l_str_sql &= " and vis.eid = @eid"
            If Not String.IsNullOrWhiteSpace(p_str_filtro) Then l_str_sql &= " and (" & p_str_filtro & ")"
            Return f_dtt_consultar(l_str_sql & " order by vis.fecha_ff, vis.id", "@desde", p_dat_desde.Date, "@hasta", p_dat_hasta.Date.AddDays(1), "@eid", p_str_eid)
        End Function
        ''' <summary>Se puede crear la orden de trabajo de la visita: está activa y aún no tiene orden.</summary>
        Public Shared Function f_bol_validarCrear_OT(ByVal p_obj_visita As capadatos.samm_datos.cnt_visitaFija) As Boolean
            If p_obj_visita Is Nothing OrElse p_obj_visita.a_int_id <= 0 Then Return False
            Dim l_dtt As DataTable = f_dtt_consultar("select active, `id_documento.ot` from cnt_visitaFija where id = @id", "@id", p_obj_visita.a_int_id)
            Return l_dtt.Rows.Count > 0 AndAlso f_bol_valor(l_dtt.Rows(0)(0)) AndAlso f_int_valor(l_dtt.Rows(0)(1)) <= 0
        End Function
        ''' <summary>
        ''' Crea la orden de trabajo de la visita con el subtipo de OT del contrato: equipo, cliente y coordinador del contrato,
        ''' sucursal y zona del equipo, tipo de servicio del tempario (o del contrato), motivo el nombre del tempario y fecha
        ''' sugerida la de la visita. Devuelve la OT creada o Nothing si no se pudo.
        ''' </summary>
        Public Shared Function f_OT_nuevaOT(ByVal p_obj_visita As capadatos.samm_datos.cnt_visitaFija, ByVal p_int_usuario As Integer, ByVal p_str_uid As String, ByVal p_str_eidEstado As String, ByVal p_str_eidPrioridad As String, ByVal p_str_eid As String) As capadatos.samm_datos.doc_documento_ot
            Dim l_drw As DataRow = f_drw_datosVisita(p_obj_visita)
            If l_drw Is Nothing OrElse f_int_valor(l_drw("id_subtipoDocumento")) <= 0 Then Return Nothing
            Dim l_obj_ot As New capadatos.samm_datos.doc_documento_ot(p_int_usuario)
            With l_obj_ot
                .a_int_id_equipo = f_int_valor(l_drw("id_equipo"))
                .a_int_id_contrato = f_int_valor(l_drw("id_contrato"))
                .a_int_id_tercero_cliente = f_int_valor(l_drw("id_tercero"))
                .a_int_id_usuario_coordinador = f_int_valor(l_drw("id_usuario_coordinador"))
                .a_int_id_departamentoSolicitud = f_int_valor(l_drw("id_departamentoSolicitud"))
                .a_int_id_sucursal = f_int_valor(l_drw("id_sucursal"))
                .a_int_id_zona = f_int_valor(l_drw("id_zona"))
                .a_int_id_tipoServicio = If(f_int_valor(l_drw("servicioTempario")) > 0, f_int_valor(l_drw("servicioTempario")), f_int_valor(l_drw("servicioContrato")))
                .a_str_motivoServicio = f_str_valor(l_drw("tempario"))
                .a_dat_fechaSugerida_fh = p_obj_visita.a_dat_fecha_ff
            End With
            Dim l_str_error As String = Documento.f_str_crearDocumentoNuevo(l_obj_ot, f_int_valor(l_drw("id_subtipoDocumento")), f_int_valor(l_drw("id_estadoTipoDocumento_inicial")), p_int_usuario, p_str_eid, p_str_uid)
            If l_str_error <> "" Then Return Nothing
            Equipo.f_str_actualizarTrazabilidadDocumento(l_obj_ot.a_int_id, l_obj_ot.a_int_id_equipo, l_obj_ot.a_int_id_sucursal, p_str_eid, p_str_uid, p_int_usuario)
            Return New capadatos.samm_datos.doc_documento_ot(l_obj_ot.a_int_id, p_int_usuario)
        End Function
        Public Shared Sub s_ajustarCronograma(p_obj_1 As Object, p_int_2 As Integer, p_obj_3 As Object, p_obj_4 As Object, p_str_5 As String, p_obj_6 As Object, p_str_7 As String, p_str_8 As String, Optional p_str_9 As String = Nothing, Optional p_str_10 As String = Nothing)
            Throw New NotImplementedException("s_ajustarCronograma: no está implementada en esta versión de samm_logica.")
        End Sub
        ''' <summary>
        ''' Crea la solicitud de servicio de la visita con el subtipo dado: equipo, cliente, sucursal y zona, motivo el nombre
        ''' del tempario y fecha sugerida la de la visita. Devuelve el documento creado (id 0 si no se pudo).
        ''' </summary>
        Public Shared Function f_SOL_nuevaSOL(ByVal p_obj_visita As capadatos.samm_datos.cnt_visitaFija, ByVal p_int_usuario As Integer, ByVal p_obj_subtipo As Object, ByVal p_str_uid As String, ByVal p_str_eidEstado As String, ByVal p_str_eidPrioridad As String, ByVal p_str_eid As String) As capadatos.samm_datos.doc_documento
            Dim l_obj_sol As New capadatos.samm_datos.doc_documento_solicitud(p_int_usuario)
            Dim l_drw As DataRow = f_drw_datosVisita(p_obj_visita)
            If l_drw Is Nothing OrElse f_int_valor(p_obj_subtipo) <= 0 Then Return l_obj_sol
            With l_obj_sol
                .a_int_id_equipo = f_int_valor(l_drw("id_equipo"))
                .a_int_id_tercero_cliente = f_int_valor(l_drw("id_tercero"))
                .a_int_id_sucursal = f_int_valor(l_drw("id_sucursal"))
                .a_int_id_zona = f_int_valor(l_drw("id_zona"))
                .a_int_id_departamentoSolicitud = f_int_valor(l_drw("id_departamentoSolicitud"))
                .a_str_motivoServicio = f_str_valor(l_drw("tempario"))
                .a_dat_fechaSugerida_fh = p_obj_visita.a_dat_fecha_ff
            End With
            If Documento.f_str_crearDocumentoNuevo(l_obj_sol, f_int_valor(p_obj_subtipo), 0, p_int_usuario, p_str_eid, p_str_uid) <> "" Then Return New capadatos.samm_datos.doc_documento(p_int_usuario)
            Equipo.f_str_actualizarTrazabilidadDocumento(l_obj_sol.a_int_id, l_obj_sol.a_int_id_equipo, l_obj_sol.a_int_id_sucursal, p_str_eid, p_str_uid, p_int_usuario)
            Return l_obj_sol
        End Function
        Public Shared Function f_str_ejecutarCorrimiento(p_bol_1 As Boolean, p_bol_2 As Boolean, p_obj_3 As Object, p_int_4 As Integer, p_dat_5 As Date, p_str_6 As String, p_str_7 As String) As String
            Throw New NotImplementedException("f_str_ejecutarCorrimiento: no está implementada en esta versión de samm_logica.")
        End Function
        ''' <summary>El contrato tiene visitas con orden de trabajo después de la fecha (no se puede acortar hasta ella).</summary>
        Public Function f_bol_otsContrato(ByVal p_int_idContrato As Integer, ByVal p_dat_fecha As Date, ByVal p_str_eid As String) As Boolean
            Return f_int_valor(f_obj_escalar("select count(*) from cnt_visitaFija v inner join cnt_contratoEquipo ce on ce.id = v.id_contratoEquipo" &
                                             " where ce.id_contrato = @c and v.active = 1 and coalesce(v.`id_documento.ot`, 0) > 0 and v.fecha_ff > @f", "@c", p_int_idContrato, "@f", p_dat_fecha)) > 0
        End Function
        ''' <summary>
        ''' Periodo en días de un tempario para el equipo: el menor entre sus días y los días en que el equipo llega a sus horas
        ''' (horas / promedio de horas diarias, si maneja horómetro y tiene promedio). Deja en p_str_tipoPeriodo cuál manda
        ''' ("periodohoras" o "periodoDias").
        ''' </summary>
        Public Shared Function f_dbl_calcularPeriodo(ByVal p_obj_manejaHorometro As Object, ByVal p_obj_periodoDias As Object, ByVal p_obj_periodoHoras As Object, ByVal p_obj_promedioHoras As Object, ByRef p_str_tipoPeriodo As String) As Double
            Dim l_dbl_dias As Double = f_dbl_numeroContrato(p_obj_periodoDias)
            Dim l_dbl_horas As Double = f_dbl_numeroContrato(p_obj_periodoHoras)
            Dim l_dbl_promedio As Double = f_dbl_numeroContrato(p_obj_promedioHoras)
            p_str_tipoPeriodo = "periodoDias"
            If f_bol_valor(p_obj_manejaHorometro) AndAlso l_dbl_horas > 0 AndAlso l_dbl_promedio > 0 Then
                Dim l_dbl_diasPorHoras As Double = l_dbl_horas / l_dbl_promedio
                If l_dbl_dias <= 0 OrElse l_dbl_diasPorHoras < l_dbl_dias Then
                    p_str_tipoPeriodo = "periodohoras"
                    Return l_dbl_diasPorHoras
                End If
            End If
            Return l_dbl_dias
        End Function
        Public Function f_str_actualizarVisitasEquipo(p_obj_1 As capadatos.samm_datos.equ_equipo, p_int_2 As Integer, p_str_3 As String, p_str_4 As String) As String
            Throw New NotImplementedException("f_str_actualizarVisitasEquipo: no está implementada en esta versión de samm_logica.")
        End Function
        ''' <summary>Desasocia la orden de trabajo de sus visitas de contrato (cancelada la orden, la visita vuelve a quedar sin orden).</summary>
        Public Shared Function f_str_desasociarOTVisitas(ByVal p_int_idOT As Integer, ByVal p_str_eid As String, ByVal p_int_usuario As Integer) As String
            Try
                f_int_ejecutar("update cnt_visitaFija set `id_documento.ot` = 0, fechaModificacion = @ahora, id_usuario_modifico = @u where `id_documento.ot` = @ot", "@ahora", Now, "@u", p_int_usuario, "@ot", p_int_idOT)
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>Elimina (inactiva) el contrato, sus equipos afiliados y sus visitas sin orden de trabajo. Devuelve "" o el error.</summary>
        Public Shared Function f_str_eliminarContrato(ByVal p_int_idContrato As Integer, ByVal p_int_usuario As Integer) As String
            Try
                f_int_ejecutar("update cnt_visitaFija set active = 0, fechaModificacion = @ahora, id_usuario_modifico = @u where active = 1 and coalesce(`id_documento.ot`, 0) = 0" &
                               " and id_contratoEquipo in (select id from cnt_contratoEquipo where id_contrato = @c)", "@ahora", Now, "@u", p_int_usuario, "@c", p_int_idContrato)
                f_int_ejecutar("update cnt_contratoEquipo set active = 0, fechaModificacion = @ahora, id_usuario_modifico = @u where id_contrato = @c and active = 1", "@ahora", Now, "@u", p_int_usuario, "@c", p_int_idContrato)
                f_int_ejecutar("update cnt_contrato set active = 0, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @c", "@ahora", Now, "@u", p_int_usuario, "@c", p_int_idContrato)
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>Quita el equipo del contrato (inactiva la afiliación y sus visitas sin orden de trabajo). Devuelve "" o el error.</summary>
        Public Shared Function f_str_eliminarEquipoContrato(ByVal p_int_idContratoEquipo As Integer, ByVal p_str_eid As String, ByVal p_int_usuario As Integer) As String
            Try
                f_int_ejecutar("update cnt_visitaFija set active = 0, fechaModificacion = @ahora, id_usuario_modifico = @u where id_contratoEquipo = @ce and active = 1 and coalesce(`id_documento.ot`, 0) = 0",
                               "@ahora", Now, "@u", p_int_usuario, "@ce", p_int_idContratoEquipo)
                f_int_ejecutar("update cnt_contratoEquipo set active = 0, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @ce", "@ahora", Now, "@u", p_int_usuario, "@ce", p_int_idContratoEquipo)
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        Public Function f_str_generarVisitas(p_obj_1 As capadatos.samm_datos.cnt_contratoDetalleVisita, p_int_2 As Integer, p_dtt_3 As DataTable, p_dtt_4 As DataTable, p_bol_5 As Boolean, p_int_6 As Integer, p_dat_7 As Date, p_str_8 As String, p_str_9 As String, p_str_10 As String, p_bol_11 As Boolean, p_int_12 As Integer, p_int_13 As Integer, p_bol_14 As Boolean) As String
            Throw New NotImplementedException("f_str_generarVisitas: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Sub s_ajustarCronogramaXContrato(p_obj_1 As capadatos.samm_datos.cnt_contrato, p_bol_2 As Boolean, p_int_3 As Integer, p_str_4 As String, p_str_5 As String, p_str_6 As String, p_str_7 As String, p_int_8 As Integer)
            Throw New NotImplementedException("s_ajustarCronogramaXContrato: no está implementada en esta versión de samm_logica.")
        End Sub
        Public Shared Sub s_enviarcorreosVisitas(p_int_1 As Integer, p_str_2 As String)
            Throw New NotImplementedException("s_enviarcorreosVisitas: no está implementada en esta versión de samm_logica.")
        End Sub
        ''' <summary>Planea la OT con los temparios de sus visitas: agrega a la OT cada tempario con su detalle (Documento.f_str_insertarItemContrato).</summary>
        Public Sub s_planearOT(ByVal p_int_idOT As Integer)
            Dim l_obj_ot As New capadatos.samm_datos.doc_documento_ot(p_int_idOT, 0)
            If l_obj_ot.a_int_id <= 0 Then Exit Sub
            Dim l_obj_documento As New Documento()
            For Each l_drw As DataRow In f_dtt_consultar("select id from cnt_visitaFija where `id_documento.ot` = @ot and active = 1 order by fecha_ff, id", "@ot", p_int_idOT).Rows
                l_obj_documento.f_str_insertarItemContrato(New capadatos.samm_datos.cnt_visitaFija(f_int_valor(l_drw("id")), 0), l_obj_ot, "", l_obj_ot.f_str_getEid(), 0)
            Next
        End Sub
        ''' <summary>El motivo de servicio de la OT: los nombres de los temparios de sus visitas, separados por coma.</summary>
        Public Sub s_setMotivoServicio(ByVal p_obj_ot As capadatos.samm_datos.doc_documento_ot)
            If p_obj_ot Is Nothing OrElse p_obj_ot.a_int_id <= 0 Then Exit Sub
            Dim l_dtt As DataTable = f_dtt_consultar("select distinct c.catalogo from cnt_visitaFija v inner join cat_catalogo c on c.id = v.`id_catalogo.tempario` where v.`id_documento.ot` = @ot and v.active = 1 order by c.catalogo", "@ot", p_obj_ot.a_int_id)
            If l_dtt.Rows.Count = 0 Then Exit Sub
            p_obj_ot.a_str_motivoServicio = Miscelanea.f_str_campoToComas(l_dtt, "catalogo", ", ")
            p_obj_ot.f_strActualizar(Nothing)
        End Sub
        ' Datos de la visita para crear sus documentos: equipo, contrato y su configuración, tempario.
        Private Shared Function f_drw_datosVisita(ByVal p_obj_visita As capadatos.samm_datos.cnt_visitaFija) As DataRow
            If p_obj_visita Is Nothing OrElse p_obj_visita.a_int_id <= 0 Then Return Nothing
            Dim l_dtt As DataTable = f_dtt_consultar("select ce.id_equipo, ce.id_contrato, con.id_tercero, con.id_usuario_coordinador, con.id_departamentoSolicitud, con.id_subtipoDocumento, con.id_estadoTipoDocumento_inicial," &
                " con.id_tipoServicio as servicioContrato, e.id_sucursal, e.id_zona, t.id_tipoServicio as servicioTempario, coalesce(c.catalogo, '') as tempario" &
                " from cnt_visitaFija v inner join cnt_contratoEquipo ce on ce.id = v.id_contratoEquipo inner join cnt_contrato con on con.id = ce.id_contrato left join equ_equipo e on e.id = ce.id_equipo" &
                " left join `cat_catalogo.tempario` t on t.id = v.`id_catalogo.tempario` left join cat_catalogo c on c.id = v.`id_catalogo.tempario` where v.id = @id", "@id", p_obj_visita.a_int_id)
            If l_dtt.Rows.Count = 0 Then Return Nothing
            Return l_dtt.Rows(0)
        End Function
        Private Shared Function f_dbl_numeroContrato(ByVal p_obj As Object) As Double
            If p_obj Is Nothing OrElse IsDBNull(p_obj) OrElse Not IsNumeric(p_obj) Then Return 0
            Return CDbl(p_obj)
        End Function
    End Class
