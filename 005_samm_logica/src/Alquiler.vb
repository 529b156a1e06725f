    Public Class Alquiler
        Public Shared Function f_str_insertarSerialADocumento(p_obj_1 As capadatos.samm_datos.equ_equipo, p_int_2 As Integer, p_dbl_3 As Double, p_obj_4 As capadatos.samm_datos.equ_detallePagoAlquiler, p_str_5 As String, p_dbl_6 As Double, p_int_7 As Integer, p_dbl_8 As Double, p_dbl_9 As Double, p_dbl_10 As Double, p_dat_11 As Date, p_int_12 As Integer, p_str_13 As String, p_str_14 As String) As String
            Throw New NotImplementedException("f_str_insertarSerialADocumento: no está implementada en esta versión de samm_logica.")
        End Function
        ''' <summary>El mensaje dado (con salto de línea) si la fecha final es anterior a la inicial; "" si el rango es válido.</summary>
        Public Shared Function f_compararFechasInicioFin(ByVal p_obj_inicio As Object, ByVal p_dat_fin As Date, ByVal p_str_mensaje As String) As String
            If p_obj_inicio Is Nothing OrElse IsDBNull(p_obj_inicio) OrElse Not IsDate(p_obj_inicio) Then Return ""
            If p_dat_fin < CDate(p_obj_inicio) Then Return p_str_mensaje & "<br />"
            Return ""
        End Function
        Public Shared Function f_str_insertarElementoADocumento(p_obj_1 As capadatos.samm_datos.doc_itemDocumento, p_int_2 As Integer, p_int_3 As Integer, p_str_4 As String, p_str_5 As String) As String
            Throw New NotImplementedException("f_str_insertarElementoADocumento: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_int_diasStandByXEquipo(p_obj_1 As Object, p_obj_2 As Object, p_obj_3 As Object, p_str_4 As String) As Integer
            Throw New NotImplementedException("f_int_diasStandByXEquipo: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_crearAlquiler(p_str_1 As String, p_str_2 As String, p_int_3 As Integer, p_dat_4 As Date, p_int_5 As Integer, p_int_6 As Integer, p_int_7 As Integer, p_int_8 As Integer, p_str_9 As String, p_str_10 As String, p_obj_11 As capadatos.samm_datos.doc_documento_cotizacion, p_int_12 As Integer, p_bol_13 As Boolean, p_bol_14 As Boolean, p_str_15 As String) As String
            Throw New NotImplementedException("f_str_crearAlquiler: no está implementada en esta versión de samm_logica.")
        End Function
    End Class
