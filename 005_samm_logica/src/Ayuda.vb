    Public Class Ayuda
        Public Shared Function f_str_buscar(p_strV_1 As String(), p_strV_2 As String(), p_str_3 As String, p_str_4 As String) As DataTable
            Throw New NotImplementedException("f_str_buscar: no está implementada en esta versión de samm_logica.")
        End Function
    End Class
