    Public Class Taxonomia
        Public Function f_str_guardarTaxonomia(p_str_1 As String, p_str_2 As String, p_int_3 As Integer, p_int_4 As Integer, p_str_5 As String, p_str_6 As String) As String
            Throw New NotImplementedException("f_str_guardarTaxonomia: no está implementada en esta versión de samm_logica.")
        End Function
        Public Function f_str_retornarEtiquetaNivel(p_str_1 As String, p_int_2 As Integer, p_str_3 As String) As String
            Throw New NotImplementedException("f_str_retornarEtiquetaNivel: no está implementada en esta versión de samm_logica.")
        End Function
        Public Function f_dtt_retornarDatosNivel(p_str_1 As String, p_str_2 As String) As DataTable
            Throw New NotImplementedException("f_dtt_retornarDatosNivel: no está implementada en esta versión de samm_logica.")
        End Function
        Public Function f_str_devolverTaxonomia(p_str_1 As String, p_int_2 As Integer, p_str_3 As String) As String
            Throw New NotImplementedException("f_str_devolverTaxonomia: no está implementada en esta versión de samm_logica.")
        End Function
        Public Function f_str_retornarTaxonomiaSugerida(p_int_1 As Integer, p_int_2 As Integer, p_str_3 As String) As String
            Throw New NotImplementedException("f_str_retornarTaxonomiaSugerida: no está implementada en esta versión de samm_logica.")
        End Function
    End Class
