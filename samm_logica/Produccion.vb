    Public Class Produccion
        ''' <summary>Eventos activos del equipo que empiezan entre las fechas (fecha = inicio), en orden.</summary>
        Public Shared Function f_dtt_eventosAbiertosEquipo(ByVal p_int_idEquipo As Integer, ByVal p_dat_desde As Date, ByVal p_dat_hasta As Date, ByVal p_str_eid As String) As DataTable
            Return f_dtt_consultar("select id, evento, codigo, fechaHoraInicio_ff as fecha, fechaHoraInicio_ff, duracion_hh, id_estadoEvento, id_motivoEvento from dis_evento" &
                                   " where id_equipo = @e and active = 1 and fechaHoraInicio_ff >= @d and fechaHoraInicio_ff < @h order by fechaHoraInicio_ff",
                                   "@e", p_int_idEquipo, "@d", p_dat_desde.Date, "@h", p_dat_hasta.Date.AddDays(1))
        End Function
        ''' <summary>El motivo de evento es una falla (dis_motivoEvento.esFalla).</summary>
        Public Shared Function f_bln_motivoEsFalla(ByVal p_int_idMotivo As Integer) As Boolean
            Return f_bol_valor(f_obj_escalar("select esFalla from dis_motivoEvento where id = @id", "@id", p_int_idMotivo))
        End Function
        ''' <summary>Otro evento activo ya tiene el código.</summary>
        Public Shared Function f_bol_tieneEventoResgitradoCodigo(ByVal p_str_codigo As String, ByVal p_int_idEvento As Integer) As Boolean
            If String.IsNullOrWhiteSpace(p_str_codigo) Then Return False
            Return f_int_valor(f_obj_escalar("select count(*) from dis_evento where active = 1 and codigo = @c and id <> @id", "@c", p_str_codigo.Trim(), "@id", p_int_idEvento)) > 0
        End Function
        ''' <summary>Lectura de horómetro del evento: la de su traza o, si no tiene, la del evento.</summary>
        Public Shared Function f_dbl_horometroEvento(ByVal p_int_idEvento As Integer, ByVal p_str_eid As String) As Double
            Dim l_obj As Object = f_obj_escalar("select horometro from equ_trazabilidad where id_evento = @e and active = 1 and horometro is not null order by id desc", "@e", p_int_idEvento)
            If l_obj Is Nothing OrElse IsDBNull(l_obj) Then l_obj = f_obj_escalar("select horometro from dis_evento where id = @e", "@e", p_int_idEvento)
            Return If(l_obj Is Nothing OrElse IsDBNull(l_obj), 0, CDbl(l_obj))
        End Function
        ''' <summary>Eventos abiertos (sin duración registrada) del equipo, distintos del evento dado.</summary>
        Public Shared Function f_dtt_eventosAbiertosEquipoDistintoAActual(ByVal p_int_idEquipo As Integer, ByVal p_str_eid As String, ByVal p_int_idEvento As Integer) As DataTable
            Return f_dtt_consultar("select id, evento, codigo, fechaHoraInicio_ff from dis_evento where id_equipo = @e and active = 1 and id <> @id and coalesce(duracion_hh, 0) = 0",
                                   "@e", p_int_idEquipo, "@id", p_int_idEvento)
        End Function
        ''' <summary>Orden de trabajo de la traza del evento (equ_trazabilidad.id_documento); 0 si no tiene.</summary>
        Public Shared Function f_int_otEvento(ByVal p_int_idEvento As Integer, ByVal p_str_eid As String) As Integer
            Return f_int_valor(f_obj_escalar("select id_documento from equ_trazabilidad where id_evento = @e and active = 1 order by id desc", "@e", p_int_idEvento))
        End Function
        ''' <summary>
        ''' Guarda el evento (lo crea si no tiene id) y su traza en el equipo (equ_trazabilidad.id_evento): en la fecha de inicio
        ''' del evento, con la lectura dada, el estado del equipo del evento y la orden de trabajo; la traza anterior del evento
        ''' se reemplaza. Una lectura dada se valida y, si es la más reciente, queda como actual. Devuelve "" o la clave del
        ''' mensaje (res_mensajes) o el error.
        ''' </summary>
        Public Shared Function f_str_crearTrazaEvento(ByVal p_obj_evento As capadatos.samm_datos.dis_evento, ByVal p_obj_horometro As Object, ByVal p_int_usuario As Integer, ByVal p_obj_idOT As Object,
                                                      ByVal p_str_uid As String, ByVal p_str_eid As String, Optional ByVal p_int_7 As Integer = Nothing, Optional ByVal p_int_8 As Integer = Nothing) As String
            If p_obj_evento Is Nothing Then Return ""
            Dim l_str_resultado As String = If(p_obj_evento.a_int_id > 0, p_obj_evento.f_strActualizar(Nothing), p_obj_evento.f_strInsertar(p_str_uid, p_str_eid, Nothing))
            If l_str_resultado <> "" Then Return l_str_resultado
            If p_obj_evento.a_int_id_equipo <= 0 Then Return ""
            Dim l_dbl_horometro As Double = If(Miscelanea.EsNumero(p_obj_horometro), CDbl(p_obj_horometro), 0)
            Dim l_dat_fecha As Date = If(p_obj_evento.a_dat_fechaHoraInicio_ff.Year > 1900, p_obj_evento.a_dat_fechaHoraInicio_ff, Now)
            Try
                f_int_ejecutar("update equ_trazabilidad set active = 0, fechaModificacion = @ahora, id_usuario_modifico = @u where id_evento = @ev and active = 1", "@ahora", Now, "@u", p_int_usuario, "@ev", p_obj_evento.a_int_id)
                If l_dbl_horometro > 0 AndAlso Equipo.f_str_horometroValido(l_dbl_horometro, p_obj_evento.a_int_id_equipo, l_dat_fecha) <> "" Then Return "horometroInvalido"
                f_int_ejecutar("insert into equ_trazabilidad (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, id_equipo, horometro, fecha_ff, id_tipoTrazabilidad, trazabilidad," &
                               " id_documento, id_evento, id_sucursal, id_tercero, id_estadoEquipo)" &
                               " select @eid, @uid, 1, @ahora, @ahora, @u, @u, id, @h, @f, @tipo, @det, @ot, @ev, id_sucursal, id_tercero, case when @est > 0 then @est else id_estadoEquipo end from equ_equipo where id = @e",
                               "@eid", p_str_eid, "@uid", p_str_uid, "@ahora", Now, "@u", p_int_usuario, "@h", If(l_dbl_horometro > 0, CObj(l_dbl_horometro), DBNull.Value), "@f", l_dat_fecha,
                               "@tipo", CInt(enu_tipoTraza.evento), "@det", If(p_obj_evento.a_str_evento, ""), "@ot", f_int_valor(p_obj_idOT), "@ev", p_obj_evento.a_int_id,
                               "@est", p_obj_evento.a_int_id_estadoEquipo, "@e", p_obj_evento.a_int_id_equipo)
                If l_dbl_horometro > 0 Then
                    f_int_ejecutar("update equ_equipo set horometroActual = @h, ultimaLectura_fh = @f where id = @id and (ultimaLectura_fh is null or ultimaLectura_fh <= @f)",
                                   "@h", l_dbl_horometro, "@f", l_dat_fecha, "@id", p_obj_evento.a_int_id_equipo)
                End If
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Historial de estados del evento (dis_evento_estadoEvento): si el estado cambió, o el evento aún no tiene historial,
        ''' registra el estado nuevo con su fecha, observaciones, si afecta al cliente y el sistema. Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_guardarEstatusEvento(ByVal p_int_idEvento As Integer, ByVal p_int_estadoAnterior As Integer, ByVal p_int_estadoNuevo As Integer, ByVal p_dat_fecha As Date, ByVal p_str_observaciones As String,
                                                          ByVal p_obj_afectaCliente As Object, ByVal p_obj_idSistema As Object, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String) As String
            If p_int_idEvento <= 0 OrElse p_int_estadoNuevo <= 0 Then Return ""
            Try
                Dim l_bol_tieneHistorial As Boolean = f_int_valor(f_obj_escalar("select count(*) from dis_evento_estadoEvento where id_evento = @ev and active = 1", "@ev", p_int_idEvento)) > 0
                If l_bol_tieneHistorial AndAlso p_int_estadoAnterior = p_int_estadoNuevo Then Return ""
                f_int_ejecutar("insert into dis_evento_estadoEvento (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, id_evento, id_estadoEvento, fechaHoraRegistro_fh, evento_estadoEvento, afectaCliente, id_sistema)" &
                               " values (@eid, @uid, 1, @ahora, @ahora, @u, @u, @ev, @est, @f, @obs, @cli, @sis)",
                               "@eid", p_str_eid, "@uid", p_str_uid, "@ahora", Now, "@u", p_int_usuario, "@ev", p_int_idEvento, "@est", p_int_estadoNuevo, "@f", If(p_dat_fecha.Year > 1900, p_dat_fecha, Now),
                               "@obs", If(p_str_observaciones, ""), "@cli", If(f_bol_valor(p_obj_afectaCliente), 1, 0), "@sis", f_int_valor(p_obj_idSistema))
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Mantiene alineados el inicio del evento y su primer estado: con p_bol_desdeHistorial (se editó el historial) el
        ''' evento empieza en la fecha más temprana de su historial; si no, el primer estado del historial toma la fecha de
        ''' inicio del evento. Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_sincronizarFechasIniciales(ByVal p_obj_estadoEvento As capadatos.samm_datos.dis_evento_estadoEvento, ByVal p_obj_evento As capadatos.samm_datos.dis_evento, ByVal p_bol_desdeHistorial As Boolean) As String
            If p_obj_evento Is Nothing OrElse p_obj_evento.a_int_id <= 0 Then Return ""
            Try
                If p_bol_desdeHistorial Then
                    Dim l_obj As Object = f_obj_escalar("select min(fechaHoraRegistro_fh) from dis_evento_estadoEvento where id_evento = @ev and active = 1", "@ev", p_obj_evento.a_int_id)
                    If l_obj IsNot Nothing AndAlso Not IsDBNull(l_obj) Then
                        f_int_ejecutar("update dis_evento set fechaHoraInicio_ff = @f, fechaModificacion = @ahora where id = @ev", "@f", CDate(l_obj), "@ahora", Now, "@ev", p_obj_evento.a_int_id)
                        p_obj_evento.a_dat_fechaHoraInicio_ff = CDate(l_obj)
                    End If
                ElseIf p_obj_estadoEvento IsNot Nothing AndAlso p_obj_estadoEvento.a_int_id > 0 AndAlso p_obj_evento.a_dat_fechaHoraInicio_ff.Year > 1900 Then
                    f_int_ejecutar("update dis_evento_estadoEvento set fechaHoraRegistro_fh = @f, fechaModificacion = @ahora where id = @id", "@f", p_obj_evento.a_dat_fechaHoraInicio_ff, "@ahora", Now, "@id", p_obj_estadoEvento.a_int_id)
                    p_obj_estadoEvento.a_dat_fechaHoraRegistro_fh = p_obj_evento.a_dat_fechaHoraInicio_ff
                End If
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' El equipo del evento toma el estado dado (sin traza nueva) si el evento es su evento activo más reciente. Devuelve
        ''' "" o el error.
        ''' </summary>
        Public Shared Function f_str_actualizarEstadoEquipoSinTrazaEnEvento(ByVal p_obj_evento As capadatos.samm_datos.dis_evento, ByVal p_obj_estadoEquipo As capadatos.samm_datos.equ_estadoEquipo, ByVal p_int_usuario As Integer) As String
            If p_obj_evento Is Nothing OrElse p_obj_estadoEquipo Is Nothing OrElse p_obj_evento.a_int_id_equipo <= 0 OrElse p_obj_estadoEquipo.a_int_id <= 0 Then Return ""
            Try
                Dim l_int_ultimo As Integer = f_int_valor(f_obj_escalar("select id from dis_evento where id_equipo = @e and active = 1 order by fechaHoraInicio_ff desc, id desc", "@e", p_obj_evento.a_int_id_equipo))
                If l_int_ultimo <> p_obj_evento.a_int_id Then Return ""
                f_int_ejecutar("update equ_equipo set id_estadoEquipo = @est, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @e",
                               "@est", p_obj_estadoEquipo.a_int_id, "@ahora", Now, "@u", p_int_usuario, "@e", p_obj_evento.a_int_id_equipo)
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' El evento se cruza en el tiempo con otro evento activo del mismo equipo cuyo motivo no es una falla (un evento sin
        ''' fin sigue abierto): devuelve la clave cruceNoDisponibilidad; "" si no se cruza.
        ''' </summary>
        Public Shared Function f_str_CruceEvento(ByVal p_obj_evento As capadatos.samm_datos.dis_evento, ByVal p_str_eid As String) As String
            If p_obj_evento Is Nothing OrElse p_obj_evento.a_int_id_equipo <= 0 OrElse p_obj_evento.a_dat_fechaHoraInicio_ff.Year <= 1900 Then Return ""
            Dim l_dat_fin As Date = If(p_obj_evento.a_dat_duracion_hh.Year > 1900, p_obj_evento.a_dat_duracion_hh, Date.MaxValue.Date)
            Dim l_int As Integer = f_int_valor(f_obj_escalar("select count(*) from dis_evento ev left join dis_motivoEvento m on m.id = ev.id_motivoEvento" &
                " where ev.active = 1 and ev.id_equipo = @e and ev.id <> @id and coalesce(m.esFalla, 0) = 0 and ev.fechaHoraInicio_ff < @fin" &
                " and (ev.duracion_hh is null or year(ev.duracion_hh) <= 1900 or ev.duracion_hh > @ini)",
                "@e", p_obj_evento.a_int_id_equipo, "@id", p_obj_evento.a_int_id, "@fin", l_dat_fin, "@ini", p_obj_evento.a_dat_fechaHoraInicio_ff))
            Return If(l_int > 0, "cruceNoDisponibilidad", "")
        End Function
        ''' <summary>
        ''' Elimina (inactiva) el evento con su historial de estados, sus catálogos y sus trazas; el equipo queda con la lectura
        ''' de su traza más reciente con horómetro. Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_eliminarEvento(ByVal p_str_idEvento As String, ByVal p_str_eid As String, ByVal p_int_usuario As Integer) As String
            Dim l_int_evento As Integer = f_int_valor(p_str_idEvento)
            If l_int_evento <= 0 Then Return ""
            Try
                Dim l_int_equipo As Integer = f_int_valor(f_obj_escalar("select id_equipo from dis_evento where id = @ev", "@ev", l_int_evento))
                For Each l_str_tabla As String In {"dis_evento_estadoEvento", "dis_evento_catalogo", "equ_trazabilidad"}
                    f_int_ejecutar("update " & l_str_tabla & " set active = 0, fechaModificacion = @ahora, id_usuario_modifico = @u where id_evento = @ev and active = 1", "@ahora", Now, "@u", p_int_usuario, "@ev", l_int_evento)
                Next
                f_int_ejecutar("update dis_evento set active = 0, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @ev", "@ahora", Now, "@u", p_int_usuario, "@ev", l_int_evento)
                If l_int_equipo > 0 Then
                    Dim l_dtt As DataTable = f_dtt_consultar("select horometro, fecha_ff from equ_trazabilidad where id_equipo = @e and active = 1 and horometro is not null order by fecha_ff desc, id desc limit 1", "@e", l_int_equipo)
                    If l_dtt.Rows.Count > 0 Then
                        f_int_ejecutar("update equ_equipo set horometroActual = @h, ultimaLectura_fh = @f where id = @e", "@h", CDbl(l_dtt.Rows(0)(0)), "@f", l_dtt.Rows(0)(1), "@e", l_int_equipo)
                    End If
                End If
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Agrega al evento los catálogos (actividades) dados, ids separados por coma, con la cantidad dada; los que ya tiene no
        ''' se repiten. Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_guardarEventoCatalogo(ByVal p_str_idsCatalogo As String, ByVal p_int_idEvento As Integer, ByVal p_int_cantidad As Integer, ByVal p_str_uid As String, ByVal p_str_eid As String, ByVal p_int_usuario As Integer) As String
            If p_int_idEvento <= 0 Then Return ""
            Try
                For Each l_str As String In If(p_str_idsCatalogo, "").Split(","c)
                    Dim l_int_catalogo As Integer = f_int_valor(l_str.Trim())
                    If l_int_catalogo <= 0 Then Continue For
                    If f_int_valor(f_obj_escalar("select count(*) from dis_evento_catalogo where id_evento = @ev and id_catalogo = @c and active = 1", "@ev", p_int_idEvento, "@c", l_int_catalogo)) > 0 Then Continue For
                    f_int_ejecutar("insert into dis_evento_catalogo (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, id_evento, id_catalogo, cantidad, evento_catalogo)" &
                                   " select @eid, @uid, 1, @ahora, @ahora, @u, @u, @ev, id, @q, catalogo from cat_catalogo where id = @c",
                                   "@eid", p_str_eid, "@uid", p_str_uid, "@ahora", Now, "@u", p_int_usuario, "@ev", p_int_idEvento, "@q", CDbl(p_int_cantidad), "@c", l_int_catalogo)
                Next
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
    End Class
