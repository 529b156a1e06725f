    Public Class chaneme
        Public Function f_dtt_datos(p_str_1 As String, p_strV_2 As String()) As DataTable
            Throw New NotImplementedException("f_dtt_datos: no está implementada en esta versión de samm_logica.")
        End Function
    End Class
