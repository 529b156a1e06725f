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
        Public Shared Function f_dtt_generarGrupoProgramacion(p_dat_1 As Date, p_dat_2 As Date, p_dat_3 As Date, p_dat_4 As Date, p_obj_5 As Object, p_str_6 As String, p_obj_7 As System.Array, p_obj_8 As Object, p_str_9 As String, p_str_10 As String, p_str_11 As String, p_str_12 As String, p_int_13 As Integer, p_str_14 As String, p_str_15 As String, p_obj_16 As Object, p_int_17 As Integer, p_dbl_18 As Double) As DataTable
            Throw New NotImplementedException("f_dtt_generarGrupoProgramacion: no está implementada en esta versión de samm_logica.")
        End Function
        Public Function f_dtt_infoProgramaciones(p_dat_1 As Date, p_str_2 As String, p_bol_3 As Boolean, p_str_4 As String, p_str_5 As String, p_str_6 As String) As DataTable
            Throw New NotImplementedException("f_dtt_infoProgramaciones: no está implementada en esta versión de samm_logica.")
        End Function
        Public Function f_dtt_tecnicosPorSemana(p_dat_1 As Date, p_str_2 As String, p_bol_3 As Boolean, p_str_4 As String, p_str_5 As String, p_str_6 As String) As DataTable
            Throw New NotImplementedException("f_dtt_tecnicosPorSemana: no está implementada en esta versión de samm_logica.")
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
        Public Function f_dtt_agrupadaProgramaciones(p_dtt_1 As DataTable) As DataTable
            Throw New NotImplementedException("f_dtt_agrupadaProgramaciones: no está implementada en esta versión de samm_logica.")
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
        Public Shared Function f_str_generarProgramacionMasivaContrato(p_obj_1 As System.Collections.ArrayList, p_str_2 As String, p_dat_3 As Date, p_dat_4 As Date, p_str_5 As String, p_int_6 As Integer, p_obj_7 As List(Of System.DayOfWeek), p_bol_8 As Boolean, p_bol_9 As Boolean, p_str_10 As String, p_str_11 As String) As String
            Throw New NotImplementedException("f_str_generarProgramacionMasivaContrato: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_programacionAutomatica(p_int_1 As Integer, p_int_2 As Integer, p_dbl_3 As Double, p_dat_4 As Date, p_dat_5 As Date, p_bol_6 As Boolean, p_bol_7 As Boolean, p_bol_8 As Boolean, p_str_9 As String, p_str_10 As String, p_int_11 As Integer) As String
            Throw New NotImplementedException("f_str_programacionAutomatica: no está implementada en esta versión de samm_logica.")
        End Function
    End Class
