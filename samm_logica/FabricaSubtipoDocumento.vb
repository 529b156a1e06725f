    ''' <summary>Fábrica de las reglas de estado de un documento (samcore).</summary>
    Public Class FabricaSubtipoDocumento
        Public Shared Function f_obj_obtenerEstadoDocumento(ByVal p_int_idDocumento As Integer, ByVal p_str_eid As String) As samcore.Utilitario.Documento.IEstadoDocumento
            Return New samcore.Utilitario.Documento.EstadoDocumento(p_int_idDocumento, p_str_eid)
        End Function
    End Class
