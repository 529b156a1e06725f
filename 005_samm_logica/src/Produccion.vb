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
        Public Shared Function f_str_crearTrazaEvento(p_obj_1 As capadatos.samm_datos.dis_evento, p_obj_2 As Object, p_int_3 As Integer, p_obj_4 As Object, p_str_5 As String, p_str_6 As String, Optional p_int_7 As Integer = Nothing, Optional p_int_8 As Integer = Nothing) As String
            Throw New NotImplementedException("f_str_crearTrazaEvento: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_guardarEstatusEvento(p_int_1 As Integer, p_int_2 As Integer, p_int_3 As Integer, p_dat_4 As Date, p_str_5 As String, p_obj_6 As Object, p_obj_7 As Object, p_int_8 As Integer, p_str_9 As String, p_str_10 As String) As String
            Throw New NotImplementedException("f_str_guardarEstatusEvento: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_sincronizarFechasIniciales(p_obj_1 As capadatos.samm_datos.dis_evento_estadoEvento, p_obj_2 As capadatos.samm_datos.dis_evento, p_bol_3 As Boolean) As String
            Throw New NotImplementedException("f_str_sincronizarFechasIniciales: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_actualizarEstadoEquipoSinTrazaEnEvento(p_obj_1 As capadatos.samm_datos.dis_evento, p_obj_2 As capadatos.samm_datos.equ_estadoEquipo, p_int_3 As Integer) As String
            Throw New NotImplementedException("f_str_actualizarEstadoEquipoSinTrazaEnEvento: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_CruceEvento(p_obj_1 As capadatos.samm_datos.dis_evento, p_str_2 As String) As String
            Throw New NotImplementedException("f_str_CruceEvento: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_eliminarEvento(p_str_1 As String, p_str_2 As String, p_int_3 As Integer) As String
            Throw New NotImplementedException("f_str_eliminarEvento: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_guardarEventoCatalogo(p_str_1 As String, p_int_2 As Integer, p_int_3 As Integer, p_str_4 As String, p_str_5 As String, p_int_6 As Integer) As String
            Throw New NotImplementedException("f_str_guardarEventoCatalogo: no está implementada en esta versión de samm_logica.")
        End Function
    End Class
