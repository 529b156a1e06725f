    Public Class chaneme
        ''' <summary>
        ''' Consulta de inventario local para un sistema externo: por cada código de inventario dado, el catálogo activo con ese
        ''' código y sus existencias (existencia, reservado, disponible) sumadas en las bodegas; con p_str_bodegas (ids separados
        ''' por coma) solo en esas bodegas. Los códigos que no existen vienen con existencia 0 y sin catálogo.
        ''' </summary>
        Public Function f_dtt_datos(ByVal p_str_bodegas As String, ByVal p_strV_codigos As String()) As DataTable
            Dim l_dtt As New DataTable("inventario")
            l_dtt.Columns.Add("codigoInventario") : l_dtt.Columns.Add("id_catalogo", GetType(Integer)) : l_dtt.Columns.Add("catalogo")
            l_dtt.Columns.Add("existencia", GetType(Double)) : l_dtt.Columns.Add("reservado", GetType(Double)) : l_dtt.Columns.Add("disponible", GetType(Double))
            Dim l_lst_bodegas As New List(Of String)
            For Each l_str As String In If(p_str_bodegas, "").Split(","c)
                If IsNumeric(l_str.Trim()) Then l_lst_bodegas.Add(CInt(l_str.Trim()).ToString())
            Next
            If p_strV_codigos Is Nothing Then Return l_dtt
            For Each l_str_codigo As String In p_strV_codigos
                Dim l_dtt_catalogo As DataTable = f_dtt_consultar("select c.id, c.catalogo, coalesce(sum(b.existencia), 0) as existencia, coalesce(sum(b.reservado), 0) as reservado, coalesce(sum(b.disponible), 0) as disponible" &
                    " from cat_catalogo c left join cat_catalogo_bodega b on b.id_catalogo = c.id and b.active = 1" & If(l_lst_bodegas.Count > 0, " and b.id_bodega in (" & String.Join(",", l_lst_bodegas) & ")", "") &
                    " where c.active = 1 and c.codigoInventario = @c group by c.id, c.catalogo order by c.id", "@c", If(l_str_codigo, "").Trim())
                If l_dtt_catalogo.Rows.Count = 0 Then
                    l_dtt.Rows.Add(l_str_codigo, 0, "", 0, 0, 0)
                Else
                    With l_dtt_catalogo.Rows(0)
                        l_dtt.Rows.Add(l_str_codigo, f_int_valor(.Item("id")), f_str_valor(.Item("catalogo")), CDbl(.Item("existencia")), CDbl(.Item("reservado")), CDbl(.Item("disponible")))
                    End With
                End If
            Next
            Return l_dtt
        End Function
    End Class
