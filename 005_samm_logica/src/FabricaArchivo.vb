    Public Class FabricaArchivo
        Public Shared Function f_obj_obtenerArchivo() As Object
            Throw New NotImplementedException("f_obj_obtenerArchivo: no está implementada en esta versión de samm_logica.")
        End Function
    End Class
