    Public Class Programacion
        ''' <summary>
        ''' Busca una programación activa del mismo técnico, de uno de los tipos dados (lista de ids separados por coma),
        ''' que se cruce con el horario de la programación (desde_fh más su duración en horas). Devuelve el id de la primera
        ''' que se cruza o 0 si no hay cruce.
        ''' </summary>
        Public Shared Function f_int_validarHorario(ByVal p_obj_programacion As capadatos.samm_datos.ort_programacion, ByVal p_obj_tipos As Object, ByVal p_str_eid As String, ByVal p_bol_mismaOT As Boolean) As Integer
            If p_obj_programacion Is Nothing OrElse p_obj_programacion.a_int_id_usuario <= 0 Then Return 0
            Dim l_lst_tipos As New List(Of String)
            For Each l_str As String In f_str_valor(p_obj_tipos).Split(","c)
                If IsNumeric(l_str) Then l_lst_tipos.Add(CInt(l_str).ToString())
            Next
            If l_lst_tipos.Count = 0 Then Return 0
            Dim l_dat_desde As Date = p_obj_programacion.a_dat_desde_fh
            Dim l_dat_hasta As Date = l_dat_desde.AddHours(Math.Max(p_obj_programacion.a_dbl_duracion, 0))
            Dim l_str_sql As String = "select id from ort_programacion where active = 1 and id <> @id and id_usuario = @usuario and id_tipoProgramacion in (" & String.Join(",", l_lst_tipos) & ")" &
                " and desde_fh < @hasta and date_add(desde_fh, interval cast(coalesce(duracion, 0) * 60 as signed) minute) > @desde"
            Return f_int_valor(f_obj_escalar(l_str_sql & " order by desde_fh", "@id", p_obj_programacion.a_int_id, "@usuario", p_obj_programacion.a_int_id_usuario,
                                             "@hasta", l_dat_hasta, "@desde", l_dat_desde))
        End Function
        ''' <summary>
        ''' Cancela la programación con el motivo dado (queda inactiva); con p_bol_grupo, también las de su grupo
        ''' (la programación padre y las que dependen de ella). Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_cancelarProgramacion(ByVal p_obj_idProgramacion As Object, ByVal p_int_motivo As Integer, ByVal p_bol_grupo As Boolean, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As String
            Try
                Dim l_int_id As Integer = f_int_valor(p_obj_idProgramacion)
                Dim l_str_filtro As String = "id = @id"
                Dim l_int_grupo As Integer = 0
                If p_bol_grupo Then
                    l_int_grupo = Miscelanea.f_int_perteneceAGrupo(New capadatos.samm_datos.ort_programacion(l_int_id, p_int_usuario), p_str_eid)
                    If l_int_grupo > 0 Then l_str_filtro = "(id = @id or id = @grupo or id_programacion = @grupo)"
                End If
                f_int_ejecutar("update ort_programacion set active = 0, id_motivoCancelacion = @motivo, fechaModificacion = @ahora, id_usuario_modifico = @u where " & l_str_filtro,
                               "@motivo", p_int_motivo, "@ahora", Now, "@u", p_int_usuario, "@id", l_int_id, "@grupo", l_int_grupo)
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Genera un grupo de programaciones: para cada técnico (ids separados por coma), cada día entre las fechas cuyo día de
        ''' la semana está en la lista, una semana sí y (periodo − 1) no, a la hora de inicio, con la duración dada (o la de las
        ''' horas de inicio y fin), del tipo, con el comentario y el texto, en la OT si se da; la primera de cada técnico es la
        ''' padre y las demás quedan como hijas (id_programacion). Las que se cruzan con otra programación del técnico no se
        ''' crean: se devuelven como filas (Nombre, Hora de Cruce, Motivo).
        ''' </summary>
        Public Shared Function f_dtt_generarGrupoProgramacion(ByVal p_dat_fechaInicio As Date, ByVal p_dat_fechaFin As Date, ByVal p_dat_horaInicio As Date, ByVal p_dat_horaFin As Date, ByVal p_obj_periodo As Object, ByVal p_str_tecnicos As String, ByVal p_objV_dias As System.Array, ByVal p_obj_tipo As Object,
                                                              ByVal p_str_comentario As String, ByVal p_str_texto As String, ByVal p_str_ot As String, ByVal p_str_carpetaTemporal As String, ByVal p_int_usuario As Integer, ByVal p_str_uid As String, ByVal p_str_eid As String,
                                                              ByVal p_obj_actividades As Object, ByVal p_int_motivo As Integer, ByVal p_dbl_duracion As Double) As DataTable
            Dim l_dtt_cruces As New DataTable("cruces")
            l_dtt_cruces.Columns.Add("Nombre") : l_dtt_cruces.Columns.Add("Hora de Cruce") : l_dtt_cruces.Columns.Add("Motivo")
            Dim l_dbl_horas As Double = If(p_dbl_duracion > 0, p_dbl_duracion, (p_dat_horaFin - p_dat_horaInicio).TotalHours)
            If l_dbl_horas <= 0 Then l_dbl_horas += 24
            Dim l_int_periodo As Integer = Math.Max(f_int_valor(p_obj_periodo), 1)
            Dim l_lst_dias As New HashSet(Of Integer)
            If p_objV_dias IsNot Nothing Then
                For Each l_obj As Object In p_objV_dias
                    l_lst_dias.Add(CInt(l_obj))
                Next
            End If
            Dim l_int_tipo As Integer = If(f_int_valor(p_obj_tipo) > 0, f_int_valor(p_obj_tipo), CInt(enu_tipoProgramacion.programado))
            Dim l_int_ot As Integer = f_int_valor(p_str_ot)
            Dim l_dat_primerLunes As Date = p_dat_fechaInicio.Date.AddDays(-((CInt(p_dat_fechaInicio.DayOfWeek) + 6) Mod 7))
            For Each l_int_tecnico As Integer In Miscelanea.f_intV_crearLista(p_str_tecnicos)
                Dim l_int_padre As Integer = 0
                Dim l_dat_dia As Date = p_dat_fechaInicio.Date
                While l_dat_dia <= p_dat_fechaFin.Date
                    Dim l_int_semana As Integer = CInt(Math.Floor((l_dat_dia - l_dat_primerLunes).TotalDays / 7))
                    If l_lst_dias.Contains(CInt(l_dat_dia.DayOfWeek)) AndAlso l_int_semana Mod l_int_periodo = 0 Then
                        Dim l_dat_desde As Date = l_dat_dia.AddHours(p_dat_horaInicio.Hour).AddMinutes(p_dat_horaInicio.Minute)
                        Dim l_int_cruce As Integer = f_int_cruce(l_int_tecnico, l_dat_desde, l_dbl_horas, {0})
                        If l_int_cruce > 0 Then
                            f_dtt_programacionesCruzadasMsg(l_int_cruce, l_dtt_cruces)
                        Else
                            Dim l_obj_prog As New capadatos.samm_datos.ort_programacion(p_int_usuario)
                            With l_obj_prog
                                .a_int_id_usuario = l_int_tecnico
                                .a_dat_desde_fh = l_dat_desde
                                .a_dbl_duracion = l_dbl_horas
                                .a_int_id_documento_ot = l_int_ot
                                .a_int_id_tipoProgramacion = l_int_tipo
                                .a_str_comentario = p_str_comentario
                                .a_str_programacion = p_str_texto
                                .a_int_id_programacion = l_int_padre
                            End With
                            Dim l_str_error As String = l_obj_prog.f_strInsertar(p_str_uid, p_str_eid, Nothing)
                            If l_str_error <> "" Then Throw New ApplicationException(l_str_error)
                            If l_int_padre = 0 Then l_int_padre = l_obj_prog.a_int_id
                        End If
                    End If
                    l_dat_dia = l_dat_dia.AddDays(1)
                End While
            Next
            Return l_dtt_cruces
        End Function
        ''' <summary>
        ''' Programaciones del día (p_bol_dia) o de la semana (lunes a domingo) de la fecha, de los tipos dados (ids separados por
        ''' coma), de las OT del filtro (consulta "select id ..." o vacío) y con el filtro de usuarios de la pantalla (columnas
        ''' T0.id_usuario, seg_usuario_habilitado): datos de la programación (con su fin, hasta_fh), la OT, su equipo, cliente, sucursal,
        ''' zona y estado; sin OT, reporte o fechas de garantía, 0 y 1900-01-01 como los compara la grilla de turnos.
        ''' </summary>
        Public Function f_dtt_infoProgramaciones(ByVal p_dat_fecha As Date, ByVal p_str_eid As String, ByVal p_bol_dia As Boolean, ByVal p_str_tipos As String, ByVal p_str_filtroOTs As String, ByVal p_str_filtroUsuarios As String) As DataTable
            Dim l_dat_desde As Date = f_dat_inicioRango(p_dat_fecha, p_bol_dia)
            Dim l_str_sql As String = "select T0.* from (select p.id, p.id_usuario, p.desde_fh, coalesce(p.duracion, 0) as duracion, p.id_tipoProgramacion, coalesce(p.id_reporteTecnico, 0) as id_reporteTecnico, coalesce(p.comentario, '') as comentario," &
                " coalesce(p.id_programacion, 0) as id_programacion, coalesce(p.programacion, '') as programacion, date_add(p.desde_fh, interval cast(coalesce(p.duracion, 0) * 60 as signed) minute) as hasta_fh," &
                " coalesce(p.`id_documento.ot`, 0) as `id_documento.ot`, coalesce(p.`id_documento.ot`, 0) as id_ot, coalesce(u.habilitado, 1) as seg_usuario_habilitado," &
                " d.prefijo, d.documento_numero, d.documento_codigo, coalesce(est.estadoTipoDocumento, '') as estadoTipoDocumento, coalesce(pr.prioridadDocumento_codigo, '') as prioridadDocumento_codigo," &
                " coalesce(o.motivoServicio, '') as motivoServicio, coalesce(o.enTaller, 0) as enTaller, coalesce(o.direccionUbicacion, '') as direccionUbicacion, coalesce(o.contacto, '') as contacto," &
                " coalesce(ts.tipoServicio, '') as tipoServicio, coalesce(e.equipo, '') as equipo, coalesce(e.equipo_serial, '') as equipo_serial, coalesce(e.garantiaCancelada, '') as garantiaCancelada," &
                " coalesce(e.vencimientoGarantiaDistribuidor_ff, cast('1900-01-01' as datetime)) as vencimientoGarantiaDistribuidor_ff, coalesce(e.vencimientoGarantiaFabrica_ff, cast('1900-01-01' as datetime)) as vencimientoGarantiaFabrica_ff, coalesce(t.tercero_nombreCorto, t.tercero, '') as tercero_nombreCorto, coalesce(s.sucursal, '') as sucursal," &
                " coalesce(z.zona, '') as zona, coalesce(z.tiempoDesplazamiento, 0) as tiempoDesplazamiento," &
                " case when exists (select 1 from gen_firma f where f.tabla = 'ort_reporteTecnico' and f.idobjeto = p.id_reporteTecnico and f.active = 1 and coalesce(p.id_reporteTecnico, 0) > 0) then 1 else 0 end as firmado" &
                " from ort_programacion p left join seg_usuario u on u.id = p.id_usuario left join doc_documento d on d.id = p.`id_documento.ot` left join `doc_documento.ot` o on o.id = d.id" &
                " left join doc_estadoTipoDocumento est on est.id = d.id_estadoTipoDocumento left join doc_prioridadDocumento pr on pr.id = d.id_prioridadDocumento left join gen_tipoServicio ts on ts.id = o.id_tipoServicio" &
                " left join equ_equipo e on e.id = o.id_equipo left join ter_tercero t on t.id = d.id_tercero_cliente left join ter_sucursal s on s.id = o.id_sucursal left join gen_zona z on z.id = o.id_zona" &
                " where p.active = 1 and p.desde_fh < @hasta and date_add(p.desde_fh, interval cast(coalesce(p.duracion, 0) * 60 as signed) minute) > @desde" & f_str_filtroTipos(p_str_tipos, "p.") &
                If(String.IsNullOrWhiteSpace(p_str_filtroOTs), "", " and p.`id_documento.ot` in (" & p_str_filtroOTs & ")") & ") T0 where 1 = 1 " & If(p_str_filtroUsuarios, "") & " order by T0.desde_fh, T0.id_usuario"
            Return f_dtt_consultar(l_str_sql, "@desde", l_dat_desde, "@hasta", l_dat_desde.AddDays(If(p_bol_dia, 1, 7)))
        End Function
        ''' <summary>
        ''' Técnicos con sus programaciones del día o de la semana de los tipos y OT del filtro, con el filtro de usuarios de la
        ''' pantalla (id_usuario, seg_usuario_habilitado). Del día: una fila por programación (los usuarios de cargo técnico sin
        ''' ninguna, una fila sin ella) con id_tecnico, nombre, usuario, cargo, item e id (id de la programación), desde_fh,
        ''' duracion, id_tipoProgramacion, id_ot. De la semana: la grilla que pinta la pantalla (f_dtt_grillaSemana).
        ''' </summary>
        Public Function f_dtt_tecnicosPorSemana(ByVal p_dat_fecha As Date, ByVal p_str_eid As String, ByVal p_bol_dia As Boolean, ByVal p_str_tipos As String, ByVal p_str_filtroOTs As String, ByVal p_str_filtroUsuarios As String) As DataTable
            Dim l_dat_desde As Date = f_dat_inicioRango(p_dat_fecha, p_bol_dia)
            Dim l_str_programaciones As String = "select p.id, p.id_usuario, p.desde_fh, coalesce(p.duracion, 0) as duracion, p.id_tipoProgramacion, p.`id_documento.ot` as id_ot from ort_programacion p" &
                " where p.active = 1 and p.desde_fh < @hasta and date_add(p.desde_fh, interval cast(coalesce(p.duracion, 0) * 60 as signed) minute) > @desde" & f_str_filtroTipos(p_str_tipos, "p.") &
                If(String.IsNullOrWhiteSpace(p_str_filtroOTs), "", " and p.`id_documento.ot` in (" & p_str_filtroOTs & ")")
            Dim l_str_sql As String = "select T0.* from (select u.id as id_tecnico, u.id as id_usuario, coalesce(u.nombre, '') as nombre, coalesce(u.usuario, '') as usuario, coalesce(c.cargo, '') as cargo," &
                " coalesce(u.habilitado, 1) as seg_usuario_habilitado, q.id as item, q.id, q.desde_fh, q.duracion, q.id_tipoProgramacion, q.id_ot" &
                " from seg_usuario u left join seg_cargo c on c.id = u.id_cargo left join (" & l_str_programaciones & ") q on q.id_usuario = u.id" &
                " where u.active = 1 and (coalesce(c.esTecnico, 0) = 1 or q.id is not null)) T0 where 1 = 1 " & If(p_str_filtroUsuarios, "") & " order by T0.nombre, T0.id_tecnico, T0.desde_fh"
            Dim l_dtt As DataTable = f_dtt_consultar(l_str_sql, "@desde", l_dat_desde, "@hasta", l_dat_desde.AddDays(If(p_bol_dia, 1, 7)))
            If p_bol_dia Then Return l_dtt
            Return f_dtt_grillaSemana(l_dtt, l_dat_desde)
        End Function
        ''' <summary>
        ''' Grilla de la semana desde el lunes dado: por cada técnico con programaciones, una fila por hora del día con id_tecnico,
        ''' item (la hora, "HH-mm") y, de lunes a domingo, dos columnas: la del hueco (vacía) y la del día (con el nombre del día)
        ''' con el id de la primera programación que ocupa esa hora; al final nombre, usuario y cargo del técnico. Los técnicos
        ''' sin programaciones los agrega la pantalla.
        ''' </summary>
        Private Shared Function f_dtt_grillaSemana(ByVal p_dtt_programaciones As DataTable, ByVal p_dat_lunes As Date) As DataTable
            Dim l_dtt As New DataTable("semana")
            l_dtt.Columns.Add("id_tecnico", GetType(Integer))
            l_dtt.Columns.Add("item", GetType(String))
            For l_int_dia As Integer = 0 To 6
                Dim l_str_dia As String = p_dat_lunes.AddDays(l_int_dia).ToString("dddd")
                l_dtt.Columns.Add("hueco_" & l_str_dia, GetType(String))
                l_dtt.Columns.Add(l_str_dia, GetType(String))
            Next
            l_dtt.Columns.Add("nombre") : l_dtt.Columns.Add("usuario") : l_dtt.Columns.Add("cargo")
            For Each l_grp As IGrouping(Of Integer, DataRow) In p_dtt_programaciones.Rows.Cast(Of DataRow)().Where(Function(r) Not IsDBNull(r("id"))).GroupBy(Function(r) CInt(r("id_tecnico")))
                For l_int_hora As Integer = 0 To 23
                    Dim l_drw As DataRow = l_dtt.Rows.Add(l_grp.Key, l_int_hora.ToString("00") & "-00")
                    l_drw("nombre") = l_grp.First()("nombre") : l_drw("usuario") = l_grp.First()("usuario") : l_drw("cargo") = l_grp.First()("cargo")
                    For l_int_dia As Integer = 0 To 6
                        Dim l_dat_hora As Date = p_dat_lunes.AddDays(l_int_dia).AddHours(l_int_hora)
                        Dim l_drw_prog As DataRow = l_grp.FirstOrDefault(Function(r) CDate(r("desde_fh")) < l_dat_hora.AddHours(1) AndAlso CDate(r("desde_fh")).AddHours(CDbl(r("duracion"))) > l_dat_hora)
                        If l_drw_prog IsNot Nothing Then l_drw(3 + 2 * l_int_dia) = CStr(l_drw_prog("id"))
                    Next
                Next
            Next
            Return l_dtt
        End Function
        ' Inicio del rango: el día de la fecha o el lunes de su semana.
        Private Shared Function f_dat_inicioRango(ByVal p_dat_fecha As Date, ByVal p_bol_dia As Boolean) As Date
            If p_bol_dia Then Return p_dat_fecha.Date
            Return p_dat_fecha.Date.AddDays(-((CInt(p_dat_fecha.DayOfWeek) + 6) Mod 7))
        End Function
        ' Filtro de tipos de programación (ids separados por coma); sin ids válidos, ninguno.
        Private Shared Function f_str_filtroTipos(ByVal p_str_tipos As String, ByVal p_str_alias As String) As String
            Dim l_intV As Integer() = Miscelanea.f_intV_crearLista(p_str_tipos)
            Return " and " & p_str_alias & "id_tipoProgramacion in (" & String.Join(",", l_intV.Concat({-1})) & ")"
        End Function
        ''' <summary>
        ''' Da a cada técnico de la tabla (columna id) un peso (columna peso) para la OT: una vez por cada programación activa
        ''' suya en la OT, más una si es el usuario asignado a la OT.
        ''' </summary>
        Public Shared Sub s_priorizarTecnicos(ByVal p_dtt_tecnicos As DataTable, ByVal p_obj_ot As capadatos.samm_datos.doc_documento_ot, ByVal p_str_eid As String)
            If p_dtt_tecnicos Is Nothing Then Exit Sub
            If Not p_dtt_tecnicos.Columns.Contains("peso") Then p_dtt_tecnicos.Columns.Add("peso", GetType(Integer))
            Dim l_int_ot As Integer = If(p_obj_ot Is Nothing, 0, p_obj_ot.a_int_id)
            Dim l_int_asignado As Integer = If(p_obj_ot Is Nothing, 0, p_obj_ot.a_int_id_usuario_asignado)
            Dim l_dtt As DataTable = f_dtt_consultar("select id_usuario, count(*) as cuenta from ort_programacion where `id_documento.ot` = @ot and active = 1 group by id_usuario", "@ot", l_int_ot)
            For Each l_drw As DataRow In p_dtt_tecnicos.Rows
                Dim l_int_id As Integer = f_int_valor(l_drw("id"))
                Dim l_drwV As DataRow() = l_dtt.Select("id_usuario = " & l_int_id)
                l_drw("peso") = If(l_drwV.Length > 0, f_int_valor(l_drwV(0)("cuenta")), 0) + If(l_int_id > 0 AndAlso l_int_id = l_int_asignado, 1, 0)
            Next
        End Sub
        ''' <summary>
        ''' Una fila por grupo de programaciones (la programación padre, o la que no depende de otra de la tabla), sin repetir
        ''' técnico y hora de inicio. Devuelve una tabla con las mismas columnas.
        ''' </summary>
        Public Function f_dtt_agrupadaProgramaciones(ByVal p_dtt_programaciones As DataTable) As DataTable
            If p_dtt_programaciones Is Nothing Then Return Nothing
            Dim l_dtt As DataTable = p_dtt_programaciones.Clone()
            Dim l_lst_ids As New HashSet(Of Integer)
            If p_dtt_programaciones.Columns.Contains("id") Then
                For Each l_drw As DataRow In p_dtt_programaciones.Rows
                    l_lst_ids.Add(f_int_valor(l_drw("id")))
                Next
            End If
            Dim l_lst_vistos As New HashSet(Of String)
            For Each l_drw As DataRow In p_dtt_programaciones.Rows
                Dim l_int_padre As Integer = If(p_dtt_programaciones.Columns.Contains("id_programacion"), f_int_valor(l_drw("id_programacion")), 0)
                If l_int_padre > 0 AndAlso l_lst_ids.Contains(l_int_padre) Then Continue For
                Dim l_str_llave As String = If(p_dtt_programaciones.Columns.Contains("id_usuario"), f_str_valor(l_drw("id_usuario")), "") & "|" &
                                            If(p_dtt_programaciones.Columns.Contains("desde_fh"), f_str_valor(l_drw("desde_fh")), "")
                If l_lst_vistos.Add(l_str_llave) Then l_dtt.ImportRow(l_drw)
            Next
            Return l_dtt
        End Function
        ''' <summary>
        ''' Registra una programación (desde el texto de inicio, con la duración en horas) del técnico en la OT, del tipo y, si
        ''' se da, en el reporte técnico. Si el técnico ya tiene otra programación en ese horario devuelve su id (texto).
        ''' Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_dtt_generarProgramacion(ByVal p_str_inicio As String, ByVal p_int_duracion As Integer, ByVal p_int_ot As Integer, ByVal p_int_tecnico As Integer, ByVal p_int_tipo As Integer, ByVal p_int_reporte As Integer, ByVal p_str_uid As String) As String
            Dim l_dat_inicio As Date
            If Not Date.TryParse(p_str_inicio, l_dat_inicio) Then Return "Fecha de inicio no válida"
            Dim l_obj_programacion As New capadatos.samm_datos.ort_programacion(p_int_tecnico)
            With l_obj_programacion
                .a_dat_desde_fh = l_dat_inicio
                .a_dbl_duracion = p_int_duracion
                .a_int_id_documento_ot = p_int_ot
                .a_int_id_usuario = p_int_tecnico
                .a_int_id_tipoProgramacion = p_int_tipo
                .a_int_id_reporteTecnico = p_int_reporte
            End With
            Dim l_int_cruce As Integer = f_int_cruce(p_int_tecnico, l_dat_inicio, p_int_duracion, {0})
            If l_int_cruce > 0 Then Return l_int_cruce.ToString()
            Dim l_str_eid As String = f_str_valor(f_obj_escalar("select eid from doc_documento where id = @ot", "@ot", p_int_ot))
            Return l_obj_programacion.f_strInsertar(p_str_uid, l_str_eid, Nothing)
        End Function
        ''' <summary>
        ''' Agrega a la tabla de cruces (columnas Nombre, Hora de Cruce, Motivo) la programación con la que se cruza: el
        ''' técnico, su hora de inicio y su tipo de programación. Devuelve la tabla.
        ''' </summary>
        Public Shared Function f_dtt_programacionesCruzadasMsg(ByVal p_int_idProgramacion As Integer, ByVal p_dtt_cruces As DataTable) As DataTable
            Dim l_dtt As DataTable = f_dtt_consultar("select coalesce(u.nombre, u.usuario, '') as nombre, p.desde_fh, coalesce(t.tipoprogramacion, '') as tipo, coalesce(p.comentario, '') as comentario from ort_programacion p" &
                                                     " left join seg_usuario u on u.id = p.id_usuario left join ort_tipoProgramacion t on t.id = p.id_tipoProgramacion where p.id = @id", "@id", p_int_idProgramacion)
            For Each l_drw As DataRow In l_dtt.Rows
                Dim l_drw_cruce As DataRow = p_dtt_cruces.NewRow()
                l_drw_cruce(0) = l_drw("nombre")
                If p_dtt_cruces.Columns.Count > 1 Then l_drw_cruce(1) = If(IsDBNull(l_drw("desde_fh")), "", CDate(l_drw("desde_fh")).ToString("g"))
                If p_dtt_cruces.Columns.Count > 2 Then l_drw_cruce(2) = If(f_str_valor(l_drw("tipo")) <> "", l_drw("tipo"), l_drw("comentario"))
                p_dtt_cruces.Rows.Add(l_drw_cruce)
            Next
            Return p_dtt_cruces
        End Function
        ''' <summary>
        ''' Asigna el técnico a las OT de la lista: queda como usuario asignado de cada OT y de sus programaciones activas sin
        ''' técnico. Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_asignarTecnicoOts(ByVal p_lst_ots As System.Collections.ArrayList, ByVal p_int_tecnico As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String) As String
            If p_int_tecnico <= 0 Then Return "Seleccione el técnico"
            Try
                For Each l_obj As Object In p_lst_ots
                    Dim l_int_ot As Integer = f_int_valor(l_obj)
                    If l_int_ot <= 0 Then Continue For
                    f_int_ejecutar("update doc_documento set id_usuario_asignado = @t, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @ot", "@t", p_int_tecnico, "@ahora", Now, "@u", p_int_usuario, "@ot", l_int_ot)
                    f_int_ejecutar("update ort_programacion set id_usuario = @t, fechaModificacion = @ahora, id_usuario_modifico = @u where `id_documento.ot` = @ot and active = 1 and coalesce(id_usuario, 0) = 0",
                                   "@t", p_int_tecnico, "@ahora", Now, "@u", p_int_usuario, "@ot", l_int_ot)
                Next
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Edita la programación (y, con p_bol_otrosDias, las de su grupo: la padre y sus hijas, movidas en el mismo tiempo):
        ''' fecha, OT, duración, técnico, tipo, comentario y texto; las actividades ("id@horas|...") quedan como hijas del grupo.
        ''' Si el técnico tiene otras programaciones en el nuevo horario no guarda y devuelve sus ids separados por coma.
        ''' Devuelve "" si guardó o el error.
        ''' </summary>
        Public Shared Function f_str_editarProgramacion(ByVal p_int_id As Integer, ByVal p_dat_desde As Date, ByVal p_obj_ot As Object, ByVal p_dbl_duracion As Double, ByVal p_str_tecnico As String, ByVal p_str_actividades As String, ByVal p_obj_tipo As Object,
                                                        ByVal p_str_comentario As String, ByVal p_str_programacion As String, ByVal p_str_uid As String, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_bol_otrosDias As Boolean, ByVal p_int_motivo As Integer, ByVal p_int_otOriginal As Integer) As String
            Dim l_obj_prog As New capadatos.samm_datos.ort_programacion(p_int_id, p_int_usuario)
            If l_obj_prog.a_int_id <= 0 Then Return "Programación no válida"
            Dim l_int_tecnico As Integer = If(IsNumeric(p_str_tecnico) AndAlso CInt(p_str_tecnico) > 0, CInt(p_str_tecnico), l_obj_prog.a_int_id_usuario)
            Dim l_int_padre As Integer = If(l_obj_prog.a_int_id_programacion > 0, l_obj_prog.a_int_id_programacion, l_obj_prog.a_int_id)
            Dim l_lst_grupo As New List(Of Integer)
            For Each l_drw As DataRow In f_dtt_consultar("select id from ort_programacion where active = 1 and (id = @p or id_programacion = @p or id = @id)", "@p", l_int_padre, "@id", p_int_id).Rows
                l_lst_grupo.Add(f_int_valor(l_drw("id")))
            Next
            Dim l_lst_cruces As New List(Of String)
            Dim l_int_cruce As Integer = f_int_cruce(l_int_tecnico, p_dat_desde, p_dbl_duracion, l_lst_grupo.ToArray())
            If l_int_cruce > 0 Then l_lst_cruces.Add(l_int_cruce.ToString())
            If l_lst_cruces.Count > 0 Then Return String.Join(",", l_lst_cruces)
            Try
                Dim l_dbl_corrimiento As Double = (p_dat_desde - l_obj_prog.a_dat_desde_fh).TotalMinutes
                Dim l_int_ot As Integer = f_int_valor(p_obj_ot)
                Dim l_int_tipo As Integer = If(f_int_valor(p_obj_tipo) > 0, f_int_valor(p_obj_tipo), l_obj_prog.a_int_id_tipoProgramacion)
                If p_bol_otrosDias Then
                    f_int_ejecutar("update ort_programacion set desde_fh = date_add(desde_fh, interval @m minute), id_usuario = @t, `id_documento.ot` = @ot, id_tipoProgramacion = @tipo," &
                                   " fechaModificacion = @ahora, id_usuario_modifico = @u where active = 1 and (id = @p or id_programacion = @p) and id <> @id",
                                   "@m", CInt(Math.Round(l_dbl_corrimiento)), "@t", l_int_tecnico, "@ot", l_int_ot, "@tipo", l_int_tipo, "@ahora", Now, "@u", p_int_usuario, "@p", l_int_padre, "@id", p_int_id)
                End If
                With l_obj_prog
                    .a_dat_desde_fh = p_dat_desde
                    .a_dbl_duracion = p_dbl_duracion
                    .a_int_id_usuario = l_int_tecnico
                    .a_int_id_documento_ot = l_int_ot
                    .a_int_id_tipoProgramacion = l_int_tipo
                    .a_str_comentario = p_str_comentario
                    .a_str_programacion = p_str_programacion
                End With
                Dim l_str_error As String = l_obj_prog.f_strActualizar(Nothing)
                If l_str_error <> "" Then Return l_str_error
                ' Actividades del grupo: las que no están en la lista se quitan; las nuevas quedan como hijas de la padre.
                Dim l_dic As New Dictionary(Of Integer, Double)
                For Each l_str As String In If(p_str_actividades, "").Split({"|"c, ","c}, StringSplitOptions.RemoveEmptyEntries)
                    Dim l_strV As String() = l_str.Split("@"c)
                    If IsNumeric(l_strV(0)) AndAlso CInt(l_strV(0)) > 0 Then l_dic(CInt(l_strV(0))) = If(l_strV.Length > 1 AndAlso IsNumeric(l_strV(1)), CDbl(l_strV(1)), 0)
                Next
                If l_dic.Count > 0 Then
                    f_int_ejecutar("update ort_programacion set active = 0, fechaModificacion = @ahora, id_usuario_modifico = @u where active = 1 and id_programacion = @p and coalesce(`id_catalogo.actividad`, 0) not in (" &
                                   String.Join(",", l_dic.Keys) & ")", "@ahora", Now, "@u", p_int_usuario, "@p", l_int_padre)
                    For Each l_int_actividad As Integer In l_dic.Keys
                        If f_int_valor(f_obj_escalar("select count(*) from ort_programacion where active = 1 and (id = @p or id_programacion = @p) and `id_catalogo.actividad` = @a", "@p", l_int_padre, "@a", l_int_actividad)) > 0 Then Continue For
                        f_int_ejecutar("insert into ort_programacion (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, id_programacion, id_usuario, `id_documento.ot`, id_tipoProgramacion, `id_catalogo.actividad`, desde_fh, duracion)" &
                                       " values (@eid, @uid, 1, @ahora, @ahora, @u, @u, @p, @t, @ot, @tipo, @a, @d, @h)",
                                       "@eid", p_str_eid, "@uid", p_str_uid, "@ahora", Now, "@u", p_int_usuario, "@p", l_int_padre, "@t", l_int_tecnico, "@ot", l_int_ot, "@tipo", l_int_tipo, "@a", l_int_actividad, "@d", p_dat_desde, "@h", l_dic(l_int_actividad))
                    Next
                End If
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ' Programación activa (no cancelada) del técnico que se cruza con [desde, desde + horas), fuera de las excluidas; 0 si no hay.
        Private Shared Function f_int_cruce(ByVal p_int_tecnico As Integer, ByVal p_dat_desde As Date, ByVal p_dbl_horas As Double, ByVal p_intV_excluir As Integer()) As Integer
            If p_int_tecnico <= 0 OrElse p_dbl_horas <= 0 Then Return 0
            Dim l_str_excluir As String = String.Join(",", p_intV_excluir.Concat({0}).Select(Function(i) i.ToString()))
            Return f_int_valor(f_obj_escalar("select id from ort_programacion where active = 1 and id_usuario = @t and coalesce(id_motivoCancelacion, 0) = 0 and id not in (" & l_str_excluir & ")" &
                                             " and desde_fh < @hasta and date_add(desde_fh, interval cast(coalesce(duracion, 0) * 60 as signed) minute) > @desde order by desde_fh",
                                             "@t", p_int_tecnico, "@hasta", p_dat_desde.AddHours(p_dbl_horas), "@desde", p_dat_desde))
        End Function
        ''' <summary>
        ''' Programa masivamente las OT de las visitas del cronograma ("id de la OT|texto" cada una) para los técnicos (ids
        ''' separados por coma): cada OT va a un técnico, repartidas en turno, o a todos con p_bol_paraTodos. Cada día entre las
        ''' fechas cuyo día de la semana está permitido tiene la franja de la hora de inicio a la hora de fin de las fechas; la OT
        ''' ocupa su duración estimada (o la franja entera si no tiene) en el primer hueco libre del técnico (sin cruzar sus
        ''' programaciones activas). Con p_bol_parciales la OT se puede partir en varios huecos (las partes quedan como hijas de
        ''' la primera). Devuelve "ok|" y el XML de un DataSet con una fila por OT y técnico (ot, documento, tecnico, desde,
        ''' duracion, motivo: "ok", o el motivo por el que no quedó toda programada), o el error.
        ''' </summary>
        Public Shared Function f_str_generarProgramacionMasivaContrato(ByVal p_lst_ots As System.Collections.ArrayList, ByVal p_str_tecnicos As String, ByVal p_dat_inicio As Date, ByVal p_dat_fin As Date, ByVal p_str_comentario As String, ByVal p_int_usuario As Integer,
                                                                       ByVal p_lst_dias As List(Of System.DayOfWeek), ByVal p_bol_parciales As Boolean, ByVal p_bol_paraTodos As Boolean, ByVal p_str_eid As String, ByVal p_str_uid As String) As String
            Dim l_lst_tecnicos As New List(Of Integer)
            For Each l_str As String In If(p_str_tecnicos, "").Split(","c)
                If IsNumeric(l_str) AndAlso CInt(l_str) > 0 AndAlso Not l_lst_tecnicos.Contains(CInt(l_str)) Then l_lst_tecnicos.Add(CInt(l_str))
            Next
            If l_lst_tecnicos.Count = 0 Then Return "Seleccione los técnicos"
            Dim l_tsp_desde As TimeSpan = p_dat_inicio.TimeOfDay, l_tsp_hasta As TimeSpan = p_dat_fin.TimeOfDay
            If l_tsp_hasta <= l_tsp_desde Then Return "La hora final debe ser mayor que la inicial"
            Dim l_lst_dias As New List(Of Date)
            Dim l_dat_dia As Date = p_dat_inicio.Date
            While l_dat_dia <= p_dat_fin.Date
                If p_lst_dias Is Nothing OrElse p_lst_dias.Contains(l_dat_dia.DayOfWeek) Then l_lst_dias.Add(l_dat_dia)
                l_dat_dia = l_dat_dia.AddDays(1)
            End While
            Dim l_dtt As New DataTable("programacion")
            For Each l_str As String In {"ot", "documento", "tecnico", "desde", "duracion", "motivo"}
                l_dtt.Columns.Add(l_str)
            Next
            Try
                Dim l_int_turno As Integer = 0
                For Each l_obj As Object In p_lst_ots
                    Dim l_int_ot As Integer = f_int_valor(f_str_valor(l_obj).Split("|"c)(0))
                    Dim l_dtt_ot As DataTable = f_dtt_consultar("select d.prefijo, d.documento_numero, o.duracionEstimada from doc_documento d inner join `doc_documento.ot` o on o.id = d.id where d.id = @ot", "@ot", l_int_ot)
                    If l_dtt_ot.Rows.Count = 0 Then Continue For
                    Dim l_dbl_horas As Double = f_dbl_horas(l_dtt_ot.Rows(0)("duracionEstimada"))
                    If l_dbl_horas <= 0 Then l_dbl_horas = (l_tsp_hasta - l_tsp_desde).TotalHours
                    Dim l_str_documento As String = f_str_valor(l_dtt_ot.Rows(0)("prefijo")) & "-" & f_str_valor(l_dtt_ot.Rows(0)("documento_numero"))
                    Dim l_lst_para As List(Of Integer) = If(p_bol_paraTodos, l_lst_tecnicos, New List(Of Integer) From {l_lst_tecnicos(l_int_turno Mod l_lst_tecnicos.Count)})
                    l_int_turno += 1
                    For Each l_int_tecnico As Integer In l_lst_para
                        Dim l_dat_primera As Date = Nothing
                        Dim l_dbl_programadas As Double = f_dbl_programarEnHuecos(l_int_ot, l_int_tecnico, l_dbl_horas, l_lst_dias, l_tsp_desde, l_tsp_hasta, p_bol_parciales, p_str_comentario, p_int_usuario, p_str_eid, p_str_uid, l_dat_primera)
                        Dim l_str_motivo As String = If(l_dbl_programadas >= l_dbl_horas, "ok", If(l_dbl_programadas > 0, "Programada en parte: " & l_dbl_programadas & " de " & l_dbl_horas & " horas", "El técnico no tiene espacio libre para la OT en las fechas"))
                        l_dtt.Rows.Add(l_int_ot, l_str_documento, f_str_valor(f_obj_escalar("select coalesce(nombre, usuario) from seg_usuario where id = @t", "@t", l_int_tecnico)),
                                       If(l_dbl_programadas > 0, l_dat_primera.ToString("yyyy-MM-dd HH:mm"), ""), l_dbl_programadas, l_str_motivo)
                    Next
                Next
            Catch ex As Exception
                Return ex.Message
            End Try
            Dim l_dts As New DataSet("programaciones")
            l_dts.Tables.Add(l_dtt)
            Return "ok|" & l_dts.GetXml()
        End Function
        ' Programa la OT para el técnico en los huecos libres de las franjas de los días (todo en uno, o en partes si se
        ' permite); devuelve las horas programadas y deja en p_dat_primera el inicio de la primera parte.
        Private Shared Function f_dbl_programarEnHuecos(ByVal p_int_ot As Integer, ByVal p_int_tecnico As Integer, ByVal p_dbl_horas As Double, ByVal p_lst_dias As List(Of Date), ByVal p_tsp_desde As TimeSpan, ByVal p_tsp_hasta As TimeSpan,
                                                    ByVal p_bol_parciales As Boolean, ByVal p_str_comentario As String, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String, ByRef p_dat_primera As Date) As Double
            Dim l_dbl_falta As Double = p_dbl_horas
            Dim l_int_padre As Integer = 0
            For Each l_dat_dia As Date In p_lst_dias
                Dim l_dat_cursor As Date = l_dat_dia.Add(p_tsp_desde), l_dat_cierre As Date = l_dat_dia.Add(p_tsp_hasta)
                Dim l_dtt_ocupado As DataTable = f_dtt_consultar("select desde_fh, date_add(desde_fh, interval cast(coalesce(duracion, 0) * 60 as signed) minute) as hasta from ort_programacion" &
                                                                 " where active = 1 and id_usuario = @t and coalesce(id_motivoCancelacion, 0) = 0 and desde_fh < @cierre" &
                                                                 " and date_add(desde_fh, interval cast(coalesce(duracion, 0) * 60 as signed) minute) > @inicio order by desde_fh",
                                                                 "@t", p_int_tecnico, "@cierre", l_dat_cierre, "@inicio", l_dat_cursor)
                Dim l_lst_huecos As New List(Of Tuple(Of Date, Date))
                For Each l_drw As DataRow In l_dtt_ocupado.Rows
                    If CDate(l_drw("desde_fh")) > l_dat_cursor Then l_lst_huecos.Add(Tuple.Create(l_dat_cursor, CDate(l_drw("desde_fh"))))
                    If CDate(l_drw("hasta")) > l_dat_cursor Then l_dat_cursor = CDate(l_drw("hasta"))
                Next
                If l_dat_cierre > l_dat_cursor Then l_lst_huecos.Add(Tuple.Create(l_dat_cursor, l_dat_cierre))
                For Each l_tup As Tuple(Of Date, Date) In l_lst_huecos
                    Dim l_dbl_hueco As Double = (l_tup.Item2 - l_tup.Item1).TotalHours
                    If l_dbl_hueco <= 0 OrElse (Not p_bol_parciales AndAlso l_dbl_hueco < l_dbl_falta) Then Continue For
                    Dim l_dbl_parte As Double = Math.Min(l_dbl_hueco, l_dbl_falta)
                    Dim l_obj_prog As New capadatos.samm_datos.ort_programacion(p_int_usuario)
                    With l_obj_prog
                        .a_int_id_usuario = p_int_tecnico
                        .a_int_id_documento_ot = p_int_ot
                        .a_dat_desde_fh = l_tup.Item1
                        .a_dbl_duracion = l_dbl_parte
                        .a_int_id_tipoProgramacion = enu_tipoProgramacion.ot
                        .a_int_id_programacion = l_int_padre
                        .a_str_comentario = If(p_str_comentario, "")
                    End With
                    Dim l_str_error As String = l_obj_prog.f_strInsertar(p_str_uid, p_str_eid, Nothing)
                    If l_str_error <> "" Then Throw New Exception(l_str_error)
                    If l_int_padre = 0 Then l_int_padre = l_obj_prog.a_int_id : p_dat_primera = l_tup.Item1
                    l_dbl_falta -= l_dbl_parte
                    If l_dbl_falta <= 0 Then Return p_dbl_horas
                Next
            Next
            Return p_dbl_horas - l_dbl_falta
        End Function
        Private Shared Function f_dbl_horas(ByVal p_obj As Object) As Double
            If p_obj Is Nothing OrElse IsDBNull(p_obj) OrElse Not IsNumeric(p_obj) Then Return 0
            Return CDbl(p_obj)
        End Function
        ''' <summary>
        ''' Programa la OT para el técnico en el primer hueco libre de la duración dada (en horas, o la duración estimada de la OT
        ''' si se pide por OT) entre las fechas dadas (hasta la fecha límite de la OT si se pide y es anterior), saltando sus
        ''' programaciones activas. Devuelve "" si la programó o la llave de res_mensajes cruzaHorarioTecnico si no hay hueco.
        ''' </summary>
        Public Shared Function f_str_programacionAutomatica(ByVal p_int_tecnico As Integer, ByVal p_int_ot As Integer, ByVal p_dbl_duracion As Double, ByVal p_dat_desde As Date, ByVal p_dat_hasta As Date, ByVal p_bol_6 As Boolean, ByVal p_bol_duracionPorOT As Boolean, ByVal p_bol_fechaLimitePorOT As Boolean,
                                                            ByVal p_str_eid As String, ByVal p_str_uid As String, ByVal p_int_usuario As Integer) As String
            Dim l_obj_ot As New capadatos.samm_datos.doc_documento_ot(p_int_ot, p_int_usuario)
            Dim l_dbl_horas As Double = If(p_bol_duracionPorOT AndAlso l_obj_ot.a_dbl_duracionEstimada > 0, l_obj_ot.a_dbl_duracionEstimada, p_dbl_duracion)
            If p_int_tecnico <= 0 OrElse l_dbl_horas <= 0 Then Return "cruzaHorarioTecnico"
            Dim l_dat_hasta As Date = p_dat_hasta
            If p_bol_fechaLimitePorOT AndAlso l_obj_ot.a_dat_fechaLimite_fh.Year > 1900 AndAlso l_obj_ot.a_dat_fechaLimite_fh < l_dat_hasta Then l_dat_hasta = l_obj_ot.a_dat_fechaLimite_fh
            Dim l_dat_inicio As Date = p_dat_desde
            For Each l_drw As DataRow In f_dtt_consultar("select desde_fh, date_add(desde_fh, interval cast(coalesce(duracion, 0) * 60 as signed) minute) as hasta from ort_programacion" &
                                                         " where active = 1 and id_usuario = @t and coalesce(id_motivoCancelacion, 0) = 0 and date_add(desde_fh, interval cast(coalesce(duracion, 0) * 60 as signed) minute) > @desde order by desde_fh",
                                                         "@t", p_int_tecnico, "@desde", p_dat_desde).Rows
                If CDate(l_drw("desde_fh")) >= l_dat_inicio.AddHours(l_dbl_horas) Then Exit For
                If CDate(l_drw("hasta")) > l_dat_inicio Then l_dat_inicio = CDate(l_drw("hasta"))
            Next
            If l_dat_inicio.AddHours(l_dbl_horas) > l_dat_hasta Then Return "cruzaHorarioTecnico"
            Dim l_obj_prog As New capadatos.samm_datos.ort_programacion(p_int_usuario)
            With l_obj_prog
                .a_int_id_usuario = p_int_tecnico
                .a_int_id_documento_ot = p_int_ot
                .a_dat_desde_fh = l_dat_inicio
                .a_dbl_duracion = l_dbl_horas
                .a_int_id_tipoProgramacion = enu_tipoProgramacion.ot
            End With
            Return l_obj_prog.f_strInsertar(p_str_uid, p_str_eid, Nothing)
        End Function
    End Class
