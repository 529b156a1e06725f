    Public Class Repuestos
        ''' <summary>
        ''' El repuesto ya está supercedido (cat_reemplazo de tipo supercedido activo desde él): el mensaje existeSupercedido con
        ''' el repuesto que lo reemplaza; "" si no.
        ''' </summary>
        Public Function f_str_calcularSupercedido(ByVal p_int_idRepuesto As Integer, ByVal p_str_eid As String) As String
            If p_int_idRepuesto <= 0 Then Return ""
            Dim l_obj As Object = f_obj_escalar("select c.catalogo from cat_reemplazo r inner join cat_catalogo c on c.id = r.`id_catalogo.repuesto_1` where r.active = 1 and r.id_tipoReemplazo = @tipo and r.`id_catalogo.repuesto` = @id order by r.id desc",
                                                "@tipo", c_int_supercedido, "@id", p_int_idRepuesto)
            If l_obj Is Nothing OrElse IsDBNull(l_obj) Then Return ""
            Return samcore.Aplicacion.ModuloAplicacion.f_str_textoRecurso("res_mensajes", "existeSupercedido") & ": " & CStr(l_obj)
        End Function
        ''' <summary>Tipo de reemplazo de un repuesto supercedido (cat_reemplazo.id_tipoReemplazo; 1 es reemplazo).</summary>
        Private Const c_int_supercedido As Integer = 2
        ' Repuesto que reemplaza al dado siguiendo la cadena de supercedidos hasta el final (el mismo si no está supercedido).
        Private Shared Function f_int_finCadena(ByVal p_int_idRepuesto As Integer, ByRef p_lst_cadena As HashSet(Of Integer)) As Integer
            p_lst_cadena = New HashSet(Of Integer)
            Dim l_int_actual As Integer = p_int_idRepuesto
            While l_int_actual > 0 AndAlso p_lst_cadena.Add(l_int_actual)
                Dim l_int_siguiente As Integer = f_int_valor(f_obj_escalar("select `id_catalogo.repuesto_1` from cat_reemplazo where active = 1 and id_tipoReemplazo = @tipo and `id_catalogo.repuesto` = @id order by id desc",
                                                                           "@tipo", c_int_supercedido, "@id", l_int_actual))
                If l_int_siguiente <= 0 Then Return l_int_actual
                l_int_actual = l_int_siguiente
            End While
            Return l_int_actual
        End Function
        ''' <summary>
        ''' El repuesto nuevo puede superceder al viejo: no es el mismo (repuestosIguales) y la cadena de supercedidos del nuevo
        ''' no lleva al viejo (estructuraSupercedidos, sería un ciclo). Devuelve "" o el mensaje.
        ''' </summary>
        Public Function f_str_validarSupercedido(ByVal p_int_idViejo As Integer, ByVal p_int_idNuevo As Integer, ByVal p_str_eid As String) As String
            If p_int_idViejo <= 0 OrElse p_int_idNuevo <= 0 Then Return ""
            If p_int_idViejo = p_int_idNuevo Then Return samcore.Aplicacion.ModuloAplicacion.f_str_textoRecurso("res_mensajes", "repuestosIguales")
            Dim l_lst As HashSet(Of Integer) = Nothing
            f_int_finCadena(p_int_idNuevo, l_lst)
            If l_lst.Contains(p_int_idViejo) Then Return samcore.Aplicacion.ModuloAplicacion.f_str_textoRecurso("res_mensajes", "estructuraSupercedidos")
            Return ""
        End Function
        ''' <summary>
        ''' Con el supercedido principal, el repuesto nuevo toma el lugar del viejo en los temparios (cat_detalleTempario) y en
        ''' los repuestos agrupados (cat_detalleRepuesto). Devuelve False si no se pudo actualizar.
        ''' </summary>
        Public Function f_bol_actualizarDetalles(ByVal p_int_idViejo As Integer, ByVal p_int_idNuevo As Integer, ByVal p_bol_principal As Boolean, ByVal p_str_eid As String) As Boolean
            If Not p_bol_principal OrElse p_int_idViejo <= 0 OrElse p_int_idNuevo <= 0 Then Return True
            Try
                f_int_ejecutar("update cat_detalleTempario set id_catalogo = @n, fechaModificacion = @ahora where id_catalogo = @v and active = 1", "@n", p_int_idNuevo, "@ahora", Now, "@v", p_int_idViejo)
                f_int_ejecutar("update cat_detalleRepuesto set `id_catalogo.repuesto_hijo` = @n, fechaModificacion = @ahora where `id_catalogo.repuesto_hijo` = @v and active = 1", "@n", p_int_idNuevo, "@ahora", Now, "@v", p_int_idViejo)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function
        ''' <summary>
        ''' Registra que el repuesto nuevo supercede al viejo (cat_reemplazo de tipo supercedido) y que también supercede a los
        ''' repuestos que ya estaban supercedidos por el viejo, para que todos lleven al último. Devuelve False si falla.
        ''' </summary>
        Public Function f_bol_crearNuevasReferencias(ByVal p_int_idViejo As Integer, ByVal p_int_idNuevo As Integer, ByVal p_bol_principal As Boolean, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String) As Boolean
            If p_int_idViejo <= 0 OrElse p_int_idNuevo <= 0 OrElse p_int_idViejo = p_int_idNuevo Then Return False
            Try
                Dim l_lst_viejos As New List(Of Integer) From {p_int_idViejo}
                For Each l_drw As DataRow In f_dtt_consultar("select distinct `id_catalogo.repuesto` from cat_reemplazo where active = 1 and id_tipoReemplazo = @tipo and `id_catalogo.repuesto_1` = @v", "@tipo", c_int_supercedido, "@v", p_int_idViejo).Rows
                    If f_int_valor(l_drw(0)) <> p_int_idNuevo AndAlso Not l_lst_viejos.Contains(f_int_valor(l_drw(0))) Then l_lst_viejos.Add(f_int_valor(l_drw(0)))
                Next
                For Each l_int_viejo As Integer In l_lst_viejos
                    f_int_ejecutar("update cat_reemplazo set active = 0, fechaModificacion = @ahora, id_usuario_modifico = @u where active = 1 and id_tipoReemplazo = @tipo and `id_catalogo.repuesto` = @v",
                                   "@ahora", Now, "@u", p_int_usuario, "@tipo", c_int_supercedido, "@v", l_int_viejo)
                    f_int_ejecutar("insert into cat_reemplazo (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, `id_catalogo.repuesto`, `id_catalogo.repuesto_1`, id_tipoReemplazo)" &
                                   " values (@eid, @uid, 1, @ahora, @ahora, @u, @u, @v, @n, @tipo)",
                                   "@eid", p_str_eid, "@uid", p_str_uid, "@ahora", Now, "@u", p_int_usuario, "@v", l_int_viejo, "@n", p_int_idNuevo, "@tipo", c_int_supercedido)
                Next
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function
        ''' <summary>
        ''' Unidades del repuesto agrupado (kit) que se pueden conformar en la bodega: las que alcanzan las existencias de cada
        ''' repuesto hijo según su cantidad (cat_detalleRepuesto); para desagrupar, las existencias del kit.
        ''' </summary>
        Public Function f_int_cantidadMaxima(ByVal p_int_idBodega As Integer, ByVal p_int_idKit As Integer, ByVal p_str_eid As String, ByVal p_bol_desagrupar As Boolean) As Integer
            If p_bol_desagrupar Then Return CInt(Math.Floor(f_dbl_existencia(p_int_idKit, p_int_idBodega)))
            Dim l_dtt As DataTable = f_dtt_hijos(p_int_idKit)
            If l_dtt.Rows.Count = 0 Then Return 0
            Dim l_int_maximo As Integer = Integer.MaxValue
            For Each l_drw As DataRow In l_dtt.Rows
                Dim l_dbl_cantidad As Double = CDbl(l_drw("cantidad"))
                If l_dbl_cantidad <= 0 Then Continue For
                l_int_maximo = Math.Min(l_int_maximo, CInt(Math.Floor(f_dbl_existencia(f_int_valor(l_drw("hijo")), p_int_idBodega) / l_dbl_cantidad)))
            Next
            Return If(l_int_maximo = Integer.MaxValue, 0, Math.Max(0, l_int_maximo))
        End Function
        Private Shared Function f_dtt_hijos(ByVal p_int_idKit As Integer) As DataTable
            Return f_dtt_consultar("select `id_catalogo.repuesto_hijo` as hijo, coalesce(cantidad, 0) as cantidad from cat_detalleRepuesto where active = 1 and `id_catalogo.repuesto` = @k", "@k", p_int_idKit)
        End Function
        Private Shared Function f_dbl_existencia(ByVal p_int_idCatalogo As Integer, ByVal p_int_idBodega As Integer) As Double
            Dim l_obj As Object = f_obj_escalar("select sum(coalesce(existencia, 0)) from cat_catalogo_bodega where active = 1 and id_catalogo = @c and id_bodega = @b", "@c", p_int_idCatalogo, "@b", p_int_idBodega)
            Return If(l_obj Is Nothing OrElse IsDBNull(l_obj), 0, CDbl(l_obj))
        End Function
        ' Suma la cantidad (negativa para restar) a la existencia y lo disponible del catálogo en la bodega; crea la fila si no la hay.
        Private Shared Sub s_moverExistencia(ByVal p_int_idCatalogo As Integer, ByVal p_int_idBodega As Integer, ByVal p_dbl_cantidad As Double, ByVal p_int_usuario As Integer, ByVal p_str_eid As String)
            Dim l_int_id As Integer = f_int_valor(f_obj_escalar("select id from cat_catalogo_bodega where active = 1 and id_catalogo = @c and id_bodega = @b order by id", "@c", p_int_idCatalogo, "@b", p_int_idBodega))
            If l_int_id <= 0 Then
                f_int_ejecutar("insert into cat_catalogo_bodega (eid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, id_catalogo, id_bodega, existencia, disponible, reservado)" &
                               " values (@eid, 1, @ahora, @ahora, @u, @u, @c, @b, @q, @q, 0)", "@eid", p_str_eid, "@ahora", Now, "@u", p_int_usuario, "@c", p_int_idCatalogo, "@b", p_int_idBodega, "@q", p_dbl_cantidad)
            Else
                f_int_ejecutar("update cat_catalogo_bodega set existencia = coalesce(existencia, 0) + @q, disponible = coalesce(disponible, 0) + @q, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @id",
                               "@q", p_dbl_cantidad, "@ahora", Now, "@u", p_int_usuario, "@id", l_int_id)
            End If
        End Sub
        ''' <summary>
        ''' Conforma unidades del repuesto agrupado (kit) en la bodega: salen de las existencias sus repuestos hijos (cantidad
        ''' del hijo por unidad) y entran las del kit. No se hace si las existencias no alcanzan. Devuelve si se hizo.
        ''' </summary>
        Public Function f_bol_agrupar(ByVal p_int_cantidad As Integer, ByVal p_int_idBodega As Integer, ByVal p_int_idKit As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As Boolean
            If p_int_cantidad <= 0 OrElse p_int_cantidad > f_int_cantidadMaxima(p_int_idBodega, p_int_idKit, p_str_eid, False) Then Return False
            Try
                For Each l_drw As DataRow In f_dtt_hijos(p_int_idKit).Rows
                    s_moverExistencia(f_int_valor(l_drw("hijo")), p_int_idBodega, -p_int_cantidad * CDbl(l_drw("cantidad")), p_int_usuario, p_str_eid)
                Next
                s_moverExistencia(p_int_idKit, p_int_idBodega, p_int_cantidad, p_int_usuario, p_str_eid)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function
        ''' <summary>
        ''' Desarma unidades del repuesto agrupado (kit) en la bodega: salen de las existencias del kit y entran sus repuestos
        ''' hijos (cantidad del hijo por unidad). No se hace si no hay existencias del kit. Devuelve si se hizo.
        ''' </summary>
        Public Function f_bol_desagrupar(ByVal p_int_cantidad As Integer, ByVal p_int_idBodega As Integer, ByVal p_int_idKit As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As Boolean
            If p_int_cantidad <= 0 OrElse p_int_cantidad > f_int_cantidadMaxima(p_int_idBodega, p_int_idKit, p_str_eid, True) Then Return False
            Try
                s_moverExistencia(p_int_idKit, p_int_idBodega, -p_int_cantidad, p_int_usuario, p_str_eid)
                For Each l_drw As DataRow In f_dtt_hijos(p_int_idKit).Rows
                    s_moverExistencia(f_int_valor(l_drw("hijo")), p_int_idBodega, p_int_cantidad * CDbl(l_drw("cantidad")), p_int_usuario, p_str_eid)
                Next
                Return True
            Catch ex As Exception
                Return False
            End Try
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
        ''' <summary>Recalcula lo disponible de todas las existencias activas: existencia menos reservado. Devuelve "" o el error.</summary>
        Public Shared Function f_str_actualizarExistencias() As String
            Try
                f_int_ejecutar("update cat_catalogo_bodega set disponible = coalesce(existencia, 0) - coalesce(reservado, 0) where active = 1")
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
    End Class
