    Public Class Contrato
        ''' <summary>El perfil puede ejecutar el comando sobre el control del cronograma (permisos de Seguridad).</summary>
        Public Shared Function f_bol_permisoCronograma(ByVal p_obj_perfil As Object, ByVal p_str_control As String, ByVal p_str_comando As String) As Boolean
            Dim l_obj_seguridad As New Seguridad()
            l_obj_seguridad.s_setPermisos(p_obj_perfil)
            Return l_obj_seguridad.f_bln_tienePermiso(p_str_control, p_str_comando)
        End Function
        Public Shared Function f_dtt_visitasCronograma(p_dat_1 As Date, p_dat_2 As Date, p_str_3 As String, p_str_4 As String) As DataTable
            Throw New NotImplementedException("f_dtt_visitasCronograma: no está implementada en esta versión de samm_logica.")
        End Function
        ''' <summary>Se puede crear la orden de trabajo de la visita: está activa y aún no tiene orden.</summary>
        Public Shared Function f_bol_validarCrear_OT(ByVal p_obj_visita As capadatos.samm_datos.cnt_visitaFija) As Boolean
            If p_obj_visita Is Nothing OrElse p_obj_visita.a_int_id <= 0 Then Return False
            Dim l_dtt As DataTable = f_dtt_consultar("select active, `id_documento.ot` from cnt_visitaFija where id = @id", "@id", p_obj_visita.a_int_id)
            Return l_dtt.Rows.Count > 0 AndAlso f_bol_valor(l_dtt.Rows(0)(0)) AndAlso f_int_valor(l_dtt.Rows(0)(1)) <= 0
        End Function
        Public Shared Function f_OT_nuevaOT(p_obj_1 As capadatos.samm_datos.cnt_visitaFija, p_int_2 As Integer, p_str_3 As String, p_str_4 As String, p_str_5 As String, p_str_6 As String) As capadatos.samm_datos.doc_documento_ot
            Throw New NotImplementedException("f_OT_nuevaOT: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Sub s_ajustarCronograma(p_obj_1 As Object, p_int_2 As Integer, p_obj_3 As Object, p_obj_4 As Object, p_str_5 As String, p_obj_6 As Object, p_str_7 As String, p_str_8 As String, Optional p_str_9 As String = Nothing, Optional p_str_10 As String = Nothing)
            Throw New NotImplementedException("s_ajustarCronograma: no está implementada en esta versión de samm_logica.")
        End Sub
        Public Shared Function f_SOL_nuevaSOL(p_obj_1 As capadatos.samm_datos.cnt_visitaFija, p_int_2 As Integer, p_obj_3 As Object, p_str_4 As String, p_str_5 As String, p_str_6 As String, p_str_7 As String) As capadatos.samm_datos.doc_documento
            Throw New NotImplementedException("f_SOL_nuevaSOL: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_ejecutarCorrimiento(p_bol_1 As Boolean, p_bol_2 As Boolean, p_obj_3 As Object, p_int_4 As Integer, p_dat_5 As Date, p_str_6 As String, p_str_7 As String) As String
            Throw New NotImplementedException("f_str_ejecutarCorrimiento: no está implementada en esta versión de samm_logica.")
        End Function
        ''' <summary>El contrato tiene visitas con orden de trabajo después de la fecha (no se puede acortar hasta ella).</summary>
        Public Function f_bol_otsContrato(ByVal p_int_idContrato As Integer, ByVal p_dat_fecha As Date, ByVal p_str_eid As String) As Boolean
            Return f_int_valor(f_obj_escalar("select count(*) from cnt_visitaFija v inner join cnt_contratoEquipo ce on ce.id = v.id_contratoEquipo" &
                                             " where ce.id_contrato = @c and v.active = 1 and coalesce(v.`id_documento.ot`, 0) > 0 and v.fecha_ff > @f", "@c", p_int_idContrato, "@f", p_dat_fecha)) > 0
        End Function
        Public Shared Function f_dbl_calcularPeriodo(p_obj_1 As Object, p_obj_2 As Object, p_obj_3 As Object, p_obj_4 As Object, p_str_5 As String) As Double
            Throw New NotImplementedException("f_dbl_calcularPeriodo: no está implementada en esta versión de samm_logica.")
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
        Public Sub s_planearOT(p_int_1 As Integer)
            Throw New NotImplementedException("s_planearOT: no está implementada en esta versión de samm_logica.")
        End Sub
        Public Sub s_setMotivoServicio(p_obj_1 As capadatos.samm_datos.doc_documento_ot)
            Throw New NotImplementedException("s_setMotivoServicio: no está implementada en esta versión de samm_logica.")
        End Sub
    End Class
