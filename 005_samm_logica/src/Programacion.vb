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
        Public Shared Sub s_priorizarTecnicos(p_dtt_1 As DataTable, p_obj_2 As capadatos.samm_datos.doc_documento_ot, p_str_3 As String)
            Throw New NotImplementedException("s_priorizarTecnicos: no está implementada en esta versión de samm_logica.")
        End Sub
        Public Function f_dtt_agrupadaProgramaciones(p_dtt_1 As DataTable) As DataTable
            Throw New NotImplementedException("f_dtt_agrupadaProgramaciones: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_dtt_generarProgramacion(p_str_1 As String, p_int_2 As Integer, p_int_3 As Integer, p_int_4 As Integer, p_int_5 As Integer, p_int_6 As Integer, p_str_7 As String) As String
            Throw New NotImplementedException("f_dtt_generarProgramacion: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_dtt_programacionesCruzadasMsg(p_int_1 As Integer, p_dtt_2 As DataTable) As DataTable
            Throw New NotImplementedException("f_dtt_programacionesCruzadasMsg: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_asignarTecnicoOts(p_obj_1 As System.Collections.ArrayList, p_int_2 As Integer, p_int_3 As Integer, p_str_4 As String, p_str_5 As String) As String
            Throw New NotImplementedException("f_str_asignarTecnicoOts: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_editarProgramacion(p_int_1 As Integer, p_dat_2 As Date, p_obj_3 As Object, p_dbl_4 As Double, p_str_5 As String, p_str_6 As String, p_obj_7 As Object, p_str_8 As String, p_str_9 As String, p_str_10 As String, p_int_11 As Integer, p_str_12 As String, p_bol_13 As Boolean, p_obj_14 As Object, p_int_15 As Integer) As String
            Throw New NotImplementedException("f_str_editarProgramacion: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_generarProgramacionMasivaContrato(p_obj_1 As System.Collections.ArrayList, p_str_2 As String, p_dat_3 As Date, p_dat_4 As Date, p_str_5 As String, p_int_6 As Integer, p_obj_7 As List(Of System.DayOfWeek), p_bol_8 As Boolean, p_bol_9 As Boolean, p_str_10 As String, p_str_11 As String) As String
            Throw New NotImplementedException("f_str_generarProgramacionMasivaContrato: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_programacionAutomatica(p_int_1 As Integer, p_int_2 As Integer, p_dbl_3 As Double, p_dat_4 As Date, p_dat_5 As Date, p_bol_6 As Boolean, p_bol_7 As Boolean, p_bol_8 As Boolean, p_str_9 As String, p_str_10 As String, p_int_11 As Integer) As String
            Throw New NotImplementedException("f_str_programacionAutomatica: no está implementada en esta versión de samm_logica.")
        End Function
    End Class
