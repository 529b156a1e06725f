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
        ''' <summary>
        ''' Ajusta las fechas de las visitas por trabajo pendientes (sin OT) de la afiliación según el horómetro: cada visita con
        ''' horómetro objetivo queda en la fecha de la última lectura más (objetivo − lectura) / promedio de horas diarias (no
        ''' antes de la lectura). Formas: (afiliación, usuario, bool, -1, uid, eid...) con la lectura y el promedio del equipo, o
        ''' (id de visita, usuario, fecha de lectura, promedio, horómetro, bool, uid, eid...) con los valores dados.
        ''' </summary>
        Public Shared Sub s_ajustarCronograma(ByVal p_obj_afiliacion As Object, ByVal p_int_usuario As Integer, ByVal p_obj_3 As Object, ByVal p_obj_4 As Object, ByVal p_str_5 As String, ByVal p_obj_6 As Object, ByVal p_str_7 As String, ByVal p_str_8 As String, Optional ByVal p_str_9 As String = Nothing, Optional ByVal p_str_10 As String = Nothing)
            Dim l_int_afiliacion As Integer
            Dim l_dat_lectura As Date, l_dbl_promedio As Double, l_dbl_horometro As Double
            Dim l_bol_dados As Boolean = TypeOf p_obj_3 Is Date
            If TypeOf p_obj_afiliacion Is capadatos.samm_datos.cnt_contratoEquipo Then
                l_int_afiliacion = CType(p_obj_afiliacion, capadatos.samm_datos.cnt_contratoEquipo).a_int_id
            Else
                l_int_afiliacion = f_int_valor(f_obj_escalar("select id_contratoEquipo from cnt_visitaFija where id = @v", "@v", f_int_valor(p_obj_afiliacion)))
            End If
            Dim l_dtt As DataTable = f_dtt_consultar("select e.ultimaLectura_fh, coalesce(e.promedioHoras, 0) as promedio, coalesce(e.horometroActual, 0) as horometro from cnt_contratoEquipo ce inner join equ_equipo e on e.id = ce.id_equipo where ce.id = @ce", "@ce", l_int_afiliacion)
            If l_dtt.Rows.Count = 0 Then Exit Sub
            If l_bol_dados Then
                l_dat_lectura = CDate(p_obj_3) : l_dbl_promedio = f_dbl_numeroContrato(p_obj_4) : l_dbl_horometro = f_dbl_numeroContrato(p_str_5)
            Else
                l_dat_lectura = If(IsDBNull(l_dtt.Rows(0)("ultimaLectura_fh")), Today, CDate(l_dtt.Rows(0)("ultimaLectura_fh")))
                l_dbl_promedio = CDbl(l_dtt.Rows(0)("promedio")) : l_dbl_horometro = CDbl(l_dtt.Rows(0)("horometro"))
            End If
            s_ajustarVisitasPorHorometro(l_int_afiliacion, l_dat_lectura, l_dbl_promedio, l_dbl_horometro, p_int_usuario)
        End Sub
        ''' <summary>
        ''' Crea la solicitud de servicio de la visita con el subtipo dado: equipo, cliente, sucursal y zona, motivo el nombre
        ''' del tempario y fecha sugerida la de la visita. Devuelve el documento creado (id 0 si no se pudo).
        ''' </summary>
        Public Shared Function f_SOL_nuevaSOL(ByVal p_obj_visita As capadatos.samm_datos.cnt_visitaFija, ByVal p_int_usuario As Integer, ByVal p_obj_subtipo As Object, ByVal p_str_uid As String, ByVal p_str_eidEstado As String, ByVal p_str_eidPrioridad As String, ByVal p_str_eid As String) As capadatos.samm_datos.doc_documento
            Dim l_obj_sol As New capadatos.samm_datos.doc_documento_solicitud(0, p_int_usuario)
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
            If Documento.f_str_crearDocumentoNuevo(l_obj_sol, f_int_valor(p_obj_subtipo), 0, p_int_usuario, p_str_eid, p_str_uid) <> "" Then Return New capadatos.samm_datos.doc_documento(0, p_int_usuario)
            Equipo.f_str_actualizarTrazabilidadDocumento(l_obj_sol.a_int_id, l_obj_sol.a_int_id_equipo, l_obj_sol.a_int_id_sucursal, p_str_eid, p_str_uid, p_int_usuario)
            Return l_obj_sol
        End Function
        ''' <summary>
        ''' Corre la visita a la fecha dada; con p_bol_mismoDia también las otras visitas pendientes de la afiliación de ese mismo
        ''' día, y con p_bol_siguientes las visitas pendientes (sin OT) posteriores de la afiliación, los mismos días.
        ''' Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_ejecutarCorrimiento(ByVal p_bol_mismoDia As Boolean, ByVal p_bol_siguientes As Boolean, ByVal p_obj_idVisita As Object, ByVal p_int_usuario As Integer, ByVal p_dat_fecha As Date, ByVal p_str_uid As String, ByVal p_str_eid As String) As String
            Dim l_dtt As DataTable = f_dtt_consultar("select id_contratoEquipo, fecha_ff from cnt_visitaFija where id = @v", "@v", f_int_valor(p_obj_idVisita))
            If l_dtt.Rows.Count = 0 OrElse IsDBNull(l_dtt.Rows(0)("fecha_ff")) Then Return "Visita no válida"
            Dim l_dat_original As Date = CDate(l_dtt.Rows(0)("fecha_ff"))
            Dim l_int_dias As Integer = CInt((p_dat_fecha.Date - l_dat_original.Date).TotalDays)
            Dim l_int_afiliacion As Integer = f_int_valor(l_dtt.Rows(0)("id_contratoEquipo"))
            Try
                f_int_ejecutar("update cnt_visitaFija set fecha_ff = @f, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @v", "@f", p_dat_fecha.Date, "@ahora", Now, "@u", p_int_usuario, "@v", f_int_valor(p_obj_idVisita))
                If l_int_dias <> 0 AndAlso (p_bol_mismoDia OrElse p_bol_siguientes) Then
                    Dim l_str_filtro As String = If(p_bol_mismoDia AndAlso p_bol_siguientes, "fecha_ff >= @desde", If(p_bol_mismoDia, "fecha_ff >= @desde and fecha_ff < @hasta", "fecha_ff >= @hasta"))
                    f_int_ejecutar("update cnt_visitaFija set fecha_ff = date_add(fecha_ff, interval @d day), fechaModificacion = @ahora, id_usuario_modifico = @u where id_contratoEquipo = @ce and id <> @v and active = 1" &
                                   " and coalesce(`id_documento.ot`, 0) = 0 and " & l_str_filtro,
                                   "@d", l_int_dias, "@ahora", Now, "@u", p_int_usuario, "@ce", l_int_afiliacion, "@v", f_int_valor(p_obj_idVisita), "@desde", l_dat_original.Date, "@hasta", l_dat_original.Date.AddDays(1))
                End If
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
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
        ''' <summary>Ajusta por horómetro (s_ajustarCronograma) las visitas de las afiliaciones activas del equipo. Devuelve "" o el error.</summary>
        Public Function f_str_actualizarVisitasEquipo(ByVal p_obj_equipo As capadatos.samm_datos.equ_equipo, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String) As String
            If p_obj_equipo Is Nothing OrElse p_obj_equipo.a_int_id <= 0 Then Return ""
            Try
                Dim l_dat_lectura As Date = If(p_obj_equipo.a_dat_ultimaLectura_fh.Year > 1900, p_obj_equipo.a_dat_ultimaLectura_fh, Today)
                For Each l_drw As DataRow In f_dtt_consultar("select id from cnt_contratoEquipo where id_equipo = @e and active = 1", "@e", p_obj_equipo.a_int_id).Rows
                    s_ajustarVisitasPorHorometro(f_int_valor(l_drw("id")), l_dat_lectura, p_obj_equipo.a_dbl_promedioHoras, p_obj_equipo.a_dbl_horometroActual, p_int_usuario)
                Next
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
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
        ''' <summary>
        ''' Genera las visitas de la afiliación (cnt_contratoDetalleVisita) para cada equipo de la tabla de promedios (promedio,
        ''' id_equipo): afilia el equipo al contrato si no lo está (con su promedio de horas diarias) y, por cada tempario del
        ''' equipo en la tabla de temparios (id, id_equipo, periodoDias, periodoHoras; sin filas, el tempario dado), crea una
        ''' visita cada periodo (f_dbl_calcularPeriodo: días, o las horas al promedio del equipo; estas visitas son por trabajo y
        ''' llevan el horómetro esperado) desde la fecha de la afiliación o del contrato hasta el fin del contrato; en un plan por
        ''' período que no es por trabajo (frecuencia > 0), en cambio, una visita por tempario en cada fecha del plan
        ''' (f_lstDat_fechasPlan). Las visitas pendientes (sin OT) anteriores de esa afiliación y tempario desde esa fecha se
        ''' reemplazan. Devuelve "" o el error.
        ''' </summary>
        Public Function f_str_generarVisitas(ByVal p_obj_detalle As capadatos.samm_datos.cnt_contratoDetalleVisita, ByVal p_int_tempario As Integer, ByVal p_dtt_promedios As DataTable, ByVal p_dtt_temparios As DataTable, ByVal p_bol_5 As Boolean, ByVal p_int_6 As Integer, ByVal p_dat_7 As Date,
                                             ByVal p_str_eidTempario As String, ByVal p_str_eid As String, ByVal p_str_uid As String, ByVal p_bol_11 As Boolean, ByVal p_int_usuario As Integer, ByVal p_int_13 As Integer, ByVal p_bol_14 As Boolean) As String
            If p_obj_detalle Is Nothing OrElse p_obj_detalle.a_int_id <= 0 Then Return "Afiliación no válida"
            Dim l_dtt_detalle As DataTable = f_dtt_consultar("select d.id_contrato, d.fecha_ff, c.fechaInicio_ff, c.fechaFin_ff from cnt_contratoDetalleVisita d inner join cnt_contrato c on c.id = d.id_contrato where d.id = @d", "@d", p_obj_detalle.a_int_id)
            If l_dtt_detalle.Rows.Count = 0 Then Return "Afiliación no válida"
            Dim l_drw_detalle As DataRow = l_dtt_detalle.Rows(0)
            Dim l_int_contrato As Integer = f_int_valor(l_drw_detalle("id_contrato"))
            Dim l_dat_inicio As Date = Today
            For Each l_str As String In {"fecha_ff", "fechaInicio_ff"}
                If Not IsDBNull(l_drw_detalle(l_str)) AndAlso CDate(l_drw_detalle(l_str)).Year > 1900 Then l_dat_inicio = CDate(l_drw_detalle(l_str)).Date : Exit For
            Next
            Dim l_dat_fin As Date = If(Not IsDBNull(l_drw_detalle("fechaFin_ff")) AndAlso CDate(l_drw_detalle("fechaFin_ff")).Year > 1900, CDate(l_drw_detalle("fechaFin_ff")).Date, l_dat_inicio.AddYears(1))
            If l_dat_fin < l_dat_inicio Then Return "La fecha final del contrato es anterior al inicio de las visitas"
            Dim l_lstDat_plan As List(Of Date) = Nothing
            If p_obj_detalle.a_int_frecuencia > 0 AndAlso Not p_obj_detalle.a_bol_porTrabajo Then
                l_lstDat_plan = f_lstDat_fechasPlan(p_obj_detalle.a_int_frecuencia, CInt(p_obj_detalle.a_dbl_cadaN), p_obj_detalle.a_int_estrategia, p_obj_detalle.a_int_dia, l_dat_inicio, l_dat_fin)
            End If
            Try
                For Each l_drw_equipo As DataRow In If(p_dtt_promedios, New DataTable).Rows
                    Dim l_int_equipo As Integer = f_int_valor(l_drw_equipo("id_equipo"))
                    If l_int_equipo <= 0 Then Continue For
                    Dim l_dtt_equipo As DataTable = f_dtt_consultar("select coalesce(e.horometroActual, 0) as horometro, coalesce(e.promedioHoras, 0) as promedio, coalesce(m.manejaHorometro, 0) as maneja from equ_equipo e" &
                                                                    " left join `cat_catalogo.equipo` m on m.id = e.`id_catalogo.equipo` where e.id = @e", "@e", l_int_equipo)
                    If l_dtt_equipo.Rows.Count = 0 Then Continue For
                    Dim l_dbl_promedio As Double = If(f_dbl_numeroContrato(l_drw_equipo("promedio")) > 0, f_dbl_numeroContrato(l_drw_equipo("promedio")), CDbl(l_dtt_equipo.Rows(0)("promedio")))
                    Dim l_int_afiliacion As Integer = f_int_valor(f_obj_escalar("select id from cnt_contratoEquipo where id_contrato = @c and id_equipo = @e and active = 1 order by id", "@c", l_int_contrato, "@e", l_int_equipo))
                    If l_int_afiliacion <= 0 Then
                        Dim l_obj_afiliacion As New capadatos.samm_datos.cnt_contratoEquipo(p_int_usuario)
                        l_obj_afiliacion.a_int_id_contrato = l_int_contrato
                        l_obj_afiliacion.a_int_id_equipo = l_int_equipo
                        Dim l_str_error As String = l_obj_afiliacion.f_strInsertar(p_str_uid, p_str_eid, Nothing)
                        If l_str_error <> "" Then Return l_str_error
                        l_int_afiliacion = l_obj_afiliacion.a_int_id
                    End If
                    f_int_ejecutar("update cnt_contratoEquipo set promedio = @p, id_contratodetallevisita = @d, fechaAfiliacion = coalesce(fechaAfiliacion, @hoy) where id = @id",
                                   "@p", l_dbl_promedio, "@d", p_obj_detalle.a_int_id, "@hoy", Today, "@id", l_int_afiliacion)
                    ' Temparios del equipo (o el dado).
                    Dim l_lst As New List(Of Object())
                    If p_dtt_temparios IsNot Nothing Then
                        For Each l_drw As DataRow In p_dtt_temparios.Select("id_equipo = '" & l_int_equipo & "'")
                            l_lst.Add(New Object() {f_int_valor(l_drw("id")), l_drw("periodoDias"), l_drw("periodoHoras")})
                        Next
                    End If
                    If l_lst.Count = 0 AndAlso p_int_tempario > 0 Then
                        Dim l_dtt_t As DataTable = f_dtt_consultar("select periodoDias, periodoHoras from `cat_catalogo.tempario` where id = @t", "@t", p_int_tempario)
                        If l_dtt_t.Rows.Count > 0 Then l_lst.Add(New Object() {p_int_tempario, l_dtt_t.Rows(0)("periodoDias"), l_dtt_t.Rows(0)("periodoHoras")})
                    End If
                    For Each l_objV As Object() In l_lst
                        Dim l_str_tipo As String = ""
                        Dim l_dbl_dias As Double = f_dbl_calcularPeriodo(l_dtt_equipo.Rows(0)("maneja"), l_objV(1), l_objV(2), l_dbl_promedio, l_str_tipo)
                        If l_dbl_dias <= 0 AndAlso l_lstDat_plan Is Nothing Then Continue For
                        Dim l_bol_porHoras As Boolean = l_lstDat_plan Is Nothing AndAlso l_str_tipo = "periodohoras"
                        f_int_ejecutar("update cnt_visitaFija set active = 0, fechaModificacion = @ahora, id_usuario_modifico = @u where id_contratoEquipo = @ce and `id_catalogo.tempario` = @t and active = 1 and coalesce(`id_documento.ot`, 0) = 0 and fecha_ff >= @desde",
                                       "@ahora", Now, "@u", p_int_usuario, "@ce", l_int_afiliacion, "@t", CInt(l_objV(0)), "@desde", l_dat_inicio)
                        Dim l_int_k As Integer = 1
                        Dim l_dat_visita As Date = If(l_lstDat_plan Is Nothing, l_dat_inicio.AddDays(Math.Ceiling(l_dbl_dias)), If(l_lstDat_plan.Count > 0, l_lstDat_plan(0), Date.MaxValue))
                        While l_dat_visita <= l_dat_fin
                            f_int_ejecutar("insert into cnt_visitaFija (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, id_contratoEquipo, `id_catalogo.tempario`, fecha_ff, id_contratoDetalleVisita, esPorTrabajo, horometro, fechaCreada_ff, `id_documento.ot`)" &
                                           " values (@eid, @uid, 1, @ahora, @ahora, @u, @u, @ce, @t, @f, @d, @pt, @h, @hoy, 0)",
                                           "@eid", p_str_eid, "@uid", p_str_uid, "@ahora", Now, "@u", p_int_usuario, "@ce", l_int_afiliacion, "@t", CInt(l_objV(0)), "@f", l_dat_visita, "@d", p_obj_detalle.a_int_id,
                                           "@pt", l_bol_porHoras, "@h", If(l_bol_porHoras, CDbl(l_dtt_equipo.Rows(0)("horometro")) + l_int_k * f_dbl_numeroContrato(l_objV(2)), 0.0), "@hoy", Today)
                            l_int_k += 1
                            l_dat_visita = If(l_lstDat_plan Is Nothing, l_dat_inicio.AddDays(Math.Ceiling(l_dbl_dias * l_int_k)), If(l_lstDat_plan.Count >= l_int_k, l_lstDat_plan(l_int_k - 1), Date.MaxValue))
                        End While
                    Next
                Next
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Fechas de un plan de visitas por período entre el inicio y el fin (incluidos), como las fechas de pago del plan de
        ''' alquiler: frecuencia 1 (semanal), el primer día de la semana p_int_dia (1 a 7, lunes a domingo) y luego cada N
        ''' semanas; las demás (mensual), cada N meses el día del mes (estrategia 0; en los meses más cortos, su último día) o
        ''' el 1ro a 4to (estrategias 1 a 4) o el último (5) día de la semana p_int_dia del mes.
        ''' </summary>
        Private Shared Function f_lstDat_fechasPlan(ByVal p_int_frecuencia As Integer, ByVal p_int_cadaN As Integer, ByVal p_int_estrategia As Integer, ByVal p_int_dia As Integer, ByVal p_dat_inicio As Date, ByVal p_dat_fin As Date) As List(Of Date)
            Dim l_lstDat As New List(Of Date)
            If p_int_cadaN <= 0 Then Return l_lstDat
            ' primer día de la semana p_int_dia desde la fecha dada (DayOfWeek: domingo 0)
            Dim l_fun_primerDia As Func(Of Date, Date) = Function(p_dat As Date) p_dat.AddDays((p_int_dia Mod 7 - CInt(p_dat.DayOfWeek) + 7) Mod 7)
            If p_int_frecuencia = 1 Then
                Dim l_dat As Date = l_fun_primerDia(p_dat_inicio)
                While l_dat <= p_dat_fin
                    l_lstDat.Add(l_dat)
                    l_dat = l_dat.AddDays(7 * p_int_cadaN)
                End While
                Return l_lstDat
            End If
            ' fecha del plan en el mes que empieza en la fecha dada
            Dim l_fun_fechaMes As Func(Of Date, Date) = Function(p_dat_mes As Date)
                                                             Dim l_int_diasMes As Integer = Date.DaysInMonth(p_dat_mes.Year, p_dat_mes.Month)
                                                             If p_int_estrategia = 0 Then Return p_dat_mes.AddDays(Math.Min(Math.Max(p_int_dia, 1), l_int_diasMes) - 1)
                                                             Dim l_dat_primero As Date = l_fun_primerDia(p_dat_mes)
                                                             If p_int_estrategia = 5 Then Return l_dat_primero.AddDays(7 * ((l_int_diasMes - l_dat_primero.Day) \ 7))
                                                             Return l_dat_primero.AddDays(7 * (p_int_estrategia - 1))
                                                         End Function
            Dim l_dat_mes As New Date(p_dat_inicio.Year, p_dat_inicio.Month, 1)
            ' si la fecha del primer mes ya pasó, el plan empieza el mes siguiente
            If l_fun_fechaMes(l_dat_mes) < p_dat_inicio Then l_dat_mes = l_dat_mes.AddMonths(1)
            While l_fun_fechaMes(l_dat_mes) <= p_dat_fin
                l_lstDat.Add(l_fun_fechaMes(l_dat_mes))
                l_dat_mes = l_dat_mes.AddMonths(p_int_cadaN)
            End While
            Return l_lstDat
        End Function
        ''' <summary>Ajusta por horómetro (s_ajustarCronograma) las visitas de todas las afiliaciones activas del contrato.</summary>
        Public Shared Sub s_ajustarCronogramaXContrato(ByVal p_obj_contrato As capadatos.samm_datos.cnt_contrato, ByVal p_bol_ajustarManuales As Boolean, ByVal p_int_tipoFecha As Integer, ByVal p_str_eid As String, ByVal p_str_eidTempario As String, ByVal p_str_eidEquipo As String, ByVal p_str_uid As String, ByVal p_int_usuario As Integer)
            If p_obj_contrato Is Nothing OrElse p_obj_contrato.a_int_id <= 0 Then Exit Sub
            For Each l_drw As DataRow In f_dtt_consultar("select id from cnt_contratoEquipo where id_contrato = @c and active = 1", "@c", p_obj_contrato.a_int_id).Rows
                s_ajustarCronograma(New capadatos.samm_datos.cnt_contratoEquipo(f_int_valor(l_drw("id")), p_int_usuario), p_int_usuario, p_bol_ajustarManuales, -1, p_str_uid, p_str_eid, p_str_eidTempario, p_str_eidEquipo)
            Next
        End Sub
        ' Visitas por trabajo pendientes de la afiliación con horómetro objetivo: fecha de lectura + (objetivo − lectura) / promedio.
        Private Shared Sub s_ajustarVisitasPorHorometro(ByVal p_int_afiliacion As Integer, ByVal p_dat_lectura As Date, ByVal p_dbl_promedio As Double, ByVal p_dbl_horometro As Double, ByVal p_int_usuario As Integer)
            If p_dbl_promedio <= 0 Then Exit Sub
            For Each l_drw As DataRow In f_dtt_consultar("select id, horometro from cnt_visitaFija where id_contratoEquipo = @ce and active = 1 and coalesce(esPorTrabajo, 0) = 1 and coalesce(`id_documento.ot`, 0) = 0 and coalesce(horometro, 0) > 0",
                                                         "@ce", p_int_afiliacion).Rows
                Dim l_dbl_dias As Double = Math.Max((CDbl(l_drw("horometro")) - p_dbl_horometro) / p_dbl_promedio, 0)
                f_int_ejecutar("update cnt_visitaFija set fecha_ff = @f, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @id",
                               "@f", p_dat_lectura.Date.AddDays(Math.Ceiling(l_dbl_dias)), "@ahora", Now, "@u", p_int_usuario, "@id", f_int_valor(l_drw("id")))
            Next
        End Sub
        ''' <summary>
        ''' Avisa por correo (samm_notificacion.Correo, servidor de la empresa) las visitas de contrato pendientes: las visitas
        ''' activas de la empresa cuya fecha ya llegó (hasta hoy) y que aún no tienen OT, de contratos activos. Cada coordinador
        ''' del contrato recibe un correo con las suyas (fecha, contrato, equipo y serial); las de contratos sin coordinador con
        ''' correo van al usuario que pide el envío. Si algún envío falla lanza la excepción con los errores.
        ''' </summary>
        Public Shared Sub s_enviarcorreosVisitas(ByVal p_int_usuario As Integer, ByVal p_str_eid As String)
            Dim l_str_correoUsuario As String = f_str_valor(f_obj_escalar("select email from seg_usuario where id = @u", "@u", p_int_usuario)).Trim()
            Dim l_dtt As DataTable = f_dtt_consultar("select v.fecha_ff, c.contrato, c.contrato_codigo, e.equipo, e.equipo_serial, coalesce(u.email, '') as correo from cnt_visitaFija v" &
                " inner join cnt_contratoEquipo ce on ce.id = v.id_contratoEquipo inner join cnt_contrato c on c.id = ce.id_contrato and c.active = 1" &
                " left join equ_equipo e on e.id = ce.id_equipo left join seg_usuario u on u.id = c.id_usuario_coordinador" &
                " where v.active = 1 and v.eid = @eid and coalesce(v.`id_documento.ot`, 0) = 0 and v.fecha_ff < @manana order by v.fecha_ff, c.contrato, v.id",
                "@eid", If(p_str_eid, ""), "@manana", Today.AddDays(1))
            Dim l_dic As New Dictionary(Of String, Text.StringBuilder)(StringComparer.OrdinalIgnoreCase)
            For Each l_drw As DataRow In l_dtt.Rows
                Dim l_str_destino As String = f_str_valor(l_drw("correo")).Trim()
                If l_str_destino = "" Then l_str_destino = l_str_correoUsuario
                If l_str_destino = "" Then Continue For
                If Not l_dic.ContainsKey(l_str_destino) Then l_dic(l_str_destino) = New Text.StringBuilder()
                l_dic(l_str_destino).AppendLine(CDate(l_drw("fecha_ff")).ToString("yyyy-MM-dd") & " - " & f_str_valor(l_drw("contrato")) & " (" & f_str_valor(l_drw("contrato_codigo")) & ") - " &
                                                f_str_valor(l_drw("equipo")) & " " & f_str_valor(l_drw("equipo_serial")))
            Next
            Dim l_obj_correo As New samm_notificacion.Correo("", p_str_eid)
            Dim l_lst_errores As New List(Of String)
            For Each l_kvp As KeyValuePair(Of String, Text.StringBuilder) In l_dic
                Dim l_obj_modelo As New CorreoModel With {.m_msg_mail = New System.Net.Mail.MailMessage() With {.Subject = "Visitas pendientes sin OT", .Body = "Visitas de contrato pendientes sin OT:" & vbCrLf & l_kvp.Value.ToString()}}
                l_obj_modelo.m_strV_destinatarios.Add(l_kvp.Key)
                Dim l_str_error As String = l_obj_correo.f_str_enviarEMail(l_obj_modelo, Nothing, Nothing, p_int_usuario)
                If l_str_error <> "" Then l_lst_errores.Add(l_kvp.Key & ": " & l_str_error)
            Next
            If l_lst_errores.Count > 0 Then Throw New Exception(String.Join("; ", l_lst_errores))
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
