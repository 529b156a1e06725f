    ''' <summary>Fábrica de contactos de terceros (samcore).</summary>
    Public Class FabricaContacto
        Public Shared Function f_obj_obtenerContacto(ByVal p_int_idContacto As Integer, ByVal p_str_eid As String) As samcore.IContacto
            Return New samcore.Contacto(p_int_idContacto, p_str_eid)
        End Function
    End Class
