' Funciones de la capa de datos que la web llama sin calificar (módulo en la raíz capadatos).
Public Module especiales_faltantes

    ''' <summary>
    ''' Número de lecturas de documentos habilitadas (doc_subtipoLectura activas) para el subtipo del documento:
    ''' distinto de cero cuando el documento puede traer el histórico de los documentos origen.
    ''' </summary>
    Public Function f_dbl_DocHabilitados(p_int_idDocumento As Integer, p_str_uid As String, p_str_eid As String, p_int_usuario As Integer) As Double
        Dim l_dtt As DataTable = samm_datos.EntidadBase.f_dtt_consultaParametros("SELECT COUNT(*) FROM doc_subtipoLectura l INNER JOIN doc_documento d ON d.id_subtipoDocumento=l.id_subtipoDocumento " &
                                                                              "WHERE d.id=@p_id AND l.active=1" & If(String.IsNullOrEmpty(p_str_eid), "", " AND (l.eid=@p_eid OR l.eid IS NULL)"),
                                                                              "@p_id", p_int_idDocumento, "@p_eid", p_str_eid)
        Return CDbl(l_dtt.Rows(0)(0))
    End Function

End Module
