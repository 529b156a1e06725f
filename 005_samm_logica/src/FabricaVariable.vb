    Public Class FabricaVariable
        Public Shared Function f_obj_obtenerVariable() As Object
            Throw New NotImplementedException("f_obj_obtenerVariable: no está implementada en esta versión de samm_logica.")
        End Function
    End Class
