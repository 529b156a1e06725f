    ''' <summary>Fábrica de las sesiones de usuario de la empresa (samcore).</summary>
    Public Class FabricaSesionUsuario
        Public Shared Function obtenerSesion(ByVal p_str_eid As String) As samcore.ISesionUsuario
            Return New samcore.SesionUsuario(p_str_eid)
        End Function
    End Class
