    Public Class FabricaGeolocalizacion
        Public Shared Function f_str_obtenerGeolocalizacion(p_str_1 As String, p_int_2 As Integer) As Object
            Throw New NotImplementedException("f_str_obtenerGeolocalizacion: no está implementada en esta versión de samm_logica.")
        End Function
    End Class
