    Public Class Repuestos
        Public Function f_str_calcularSupercedido(p_int_1 As Integer, p_str_2 As String) As String
            Throw New NotImplementedException("f_str_calcularSupercedido: no está implementada en esta versión de samm_logica.")
        End Function
        Public Function f_str_validarSupercedido(p_int_1 As Integer, p_int_2 As Integer, p_str_3 As String) As String
            Throw New NotImplementedException("f_str_validarSupercedido: no está implementada en esta versión de samm_logica.")
        End Function
        Public Function f_bol_actualizarDetalles(p_int_1 As Integer, p_int_2 As Integer, p_bol_3 As Boolean, p_str_4 As String) As Boolean
            Throw New NotImplementedException("f_bol_actualizarDetalles: no está implementada en esta versión de samm_logica.")
        End Function
        Public Function f_bol_crearNuevasReferencias(p_int_1 As Integer, p_int_2 As Integer, p_bol_3 As Boolean, p_int_4 As Integer, p_str_5 As String, p_str_6 As String) As Boolean
            Throw New NotImplementedException("f_bol_crearNuevasReferencias: no está implementada en esta versión de samm_logica.")
        End Function
        Public Function f_int_cantidadMaxima(p_int_1 As Integer, p_int_2 As Integer, p_str_3 As String, p_bol_4 As Boolean) As Integer
            Throw New NotImplementedException("f_int_cantidadMaxima: no está implementada en esta versión de samm_logica.")
        End Function
        Public Function f_bol_agrupar(p_int_1 As Integer, p_int_2 As Integer, p_int_3 As Integer, p_int_4 As Integer, p_str_5 As String) As Boolean
            Throw New NotImplementedException("f_bol_agrupar: no está implementada en esta versión de samm_logica.")
        End Function
        Public Function f_bol_desagrupar(p_int_1 As Integer, p_int_2 As Integer, p_int_3 As Integer, p_int_4 As Integer, p_str_5 As String) As Boolean
            Throw New NotImplementedException("f_bol_desagrupar: no está implementada en esta versión de samm_logica.")
        End Function
        ''' <summary>
        ''' Agrega a los repuestos encontrados la columna id_supercedidoPor: el repuesto que reemplaza a cada uno
        ''' (cat_reemplazo activo, de repuesto a repuesto_1), o vacío si no está reemplazado.
        ''' </summary>
        Public Shared Function f_dtt_repuestosConSupercedidos(ByVal p_dtt_repuestos As DataTable, ByVal p_str_eid As String) As DataTable
            If p_dtt_repuestos Is Nothing OrElse Not p_dtt_repuestos.Columns.Contains("id") Then Return p_dtt_repuestos
            If Not p_dtt_repuestos.Columns.Contains("id_supercedidoPor") Then p_dtt_repuestos.Columns.Add("id_supercedidoPor", GetType(Integer))
            Dim l_str_ids As String = Miscelanea.f_str_campoToComas(p_dtt_repuestos, "id", ",")
            If l_str_ids = "" Then Return p_dtt_repuestos
            Dim l_lst_ids As New List(Of String)
            For Each l_str As String In l_str_ids.Split(","c)
                If IsNumeric(l_str) Then l_lst_ids.Add(CInt(l_str).ToString())
            Next
            If l_lst_ids.Count = 0 Then Return p_dtt_repuestos
            Dim l_dtt As DataTable = f_dtt_consultar("select `id_catalogo.repuesto` as viejo, `id_catalogo.repuesto_1` as nuevo from cat_reemplazo where active = 1 and `id_catalogo.repuesto` in (" & String.Join(",", l_lst_ids) & ") order by id")
            For Each l_drw As DataRow In p_dtt_repuestos.Rows
                Dim l_drwV() As DataRow = l_dtt.Select("viejo = " & f_int_valor(l_drw("id")))
                If l_drwV.Length > 0 Then l_drw("id_supercedidoPor") = f_int_valor(l_drwV(l_drwV.Length - 1)("nuevo"))
            Next
            Return p_dtt_repuestos
        End Function
        Public Shared Function f_str_actualizarExistencias() As String
            Throw New NotImplementedException("f_str_actualizarExistencias: no está implementada en esta versión de samm_logica.")
        End Function
    End Class
