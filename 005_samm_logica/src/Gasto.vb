    Public Class Gasto
        ''' <summary>El gasto tiene líneas de detalle activas (gas_detalleGasto).</summary>
        Public Shared Function f_bol_tieneDetalleGasto(ByVal p_int_idGasto As Integer) As Boolean
            Return f_int_valor(f_obj_escalar("select count(*) from gas_detalleGasto where id_gasto = @g and active = 1", "@g", p_int_idGasto)) > 0
        End Function
        ''' <summary>Legaliza el gasto: el gasto y sus líneas de detalle quedan legalizados. Devuelve "" o el error.</summary>
        Public Shared Function f_str_legalizarGasto(ByVal p_obj_gasto As capadatos.samm_datos.gas_gasto, ByVal p_str_uid As String, ByVal p_str_eid As String, ByVal p_int_usuario As Integer) As String
            If p_obj_gasto Is Nothing OrElse p_obj_gasto.a_int_id <= 0 Then Return ""
            Try
                f_int_ejecutar("update gas_detalleGasto set legalizado = 1, fechaModificacion = @ahora, id_usuario_modifico = @u where id_gasto = @g and active = 1", "@ahora", Now, "@u", p_int_usuario, "@g", p_obj_gasto.a_int_id)
                f_int_ejecutar("update gas_gasto set legalizado = 1, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @g", "@ahora", Now, "@u", p_int_usuario, "@g", p_obj_gasto.a_int_id)
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>Siguiente número de gasto: el mayor número registrado más uno.</summary>
        Public Shared Function f_int_siguenteGasto(ByVal p_str_eid As String) As Integer
            Return f_int_valor(f_obj_escalar("select coalesce(max(numero), 0) + 1 from gas_gasto"))
        End Function
        Public Function f_str_ajustarGastosOtsReporte(p_int_1 As Integer, p_int_2 As Integer, p_int_3 As Integer, p_int_4 As Integer, p_str_5 As String, p_str_6 As String) As String
            Throw New NotImplementedException("f_str_ajustarGastosOtsReporte: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_aprobarAdelantoDeFondos(p_obj_1 As capadatos.samm_datos.gas_gasto, p_str_2 As String, p_str_3 As String, p_int_4 As Integer) As String
            Throw New NotImplementedException("f_str_aprobarAdelantoDeFondos: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Sub s_crearDetalleGasto(p_int_1 As Integer, p_dbl_2 As Double, p_dbl_3 As Double, p_int_4 As Integer, p_dat_5 As Date, p_str_6 As String, p_str_7 As String, p_int_8 As Integer, p_str_9 As String, p_str_10 As String)
            Throw New NotImplementedException("s_crearDetalleGasto: no está implementada en esta versión de samm_logica.")
        End Sub
        Public Shared Function s_crearGasto(p_dtt_1 As DataTable, p_str_2 As String, p_dat_3 As Date, p_str_4 As String, p_int_5 As Integer, p_str_6 As String, p_str_7 As String) As Integer
            Throw New NotImplementedException("s_crearGasto: no está implementada en esta versión de samm_logica.")
        End Function
    End Class
