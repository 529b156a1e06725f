''' <summary>Nombre de la cadena de conexión de la aplicación (connectionStrings del web.config).</summary>
Public Class conexion
    Public Function f_str_cadenaConexion() As String
        Return "samm2008"
    End Function
End Class

Namespace samm_datos
    ''' <summary>La misma conexión, con el nombre que usan las páginas que importan capadatos.samm_datos.</summary>
    Public Class conexion
        Inherits Global.capadatos.conexion
    End Class
End Namespace
