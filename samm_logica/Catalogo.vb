    Public Class Catalogo
        ''' <summary>Otros catálogos activos con el mismo código de inventario: "" si no hay; si no, sus nombres (el llamador antepone codigoNoValido).</summary>
        Public Shared Function f_str_validarCodigo(ByVal p_str_codigo As String, ByVal p_int_idActual As Integer, ByVal p_str_eid As String) As String
            If String.IsNullOrWhiteSpace(p_str_codigo) Then Return ""
            Dim l_str_sql As String = "select catalogo from cat_catalogo where active = 1 and codigoInventario = @codigo and id <> @id"
            If Not String.IsNullOrEmpty(p_str_eid) Then l_str_sql &= " and eid = @eid"
            Return Miscelanea.f_str_campoToComas(f_dtt_consultar(l_str_sql, "@codigo", p_str_codigo.Trim(), "@id", p_int_idActual, "@eid", p_str_eid), "catalogo", ", ")
        End Function
        ''' <summary>El catálogo es una actividad (tipo de catálogo 3).</summary>
        Public Shared Function f_bol_esActividad(ByVal p_obj_idCatalogo As Object) As Boolean
            Return f_int_valor(f_obj_escalar("select id_tipoCatalogo from cat_catalogo where id = @id", "@id", f_int_valor(p_obj_idCatalogo))) = enu_tipoCatalogo.Actividades
        End Function
        ''' <summary>
        ''' El catálogo entra en el reparto del precio de un tempario que se factura todo junto: es un elemento con precio
        ''' (repuesto, otro, producto...), no una actividad ni otro tempario.
        ''' </summary>
        Public Shared Function f_bln_incluidoEnFacturaTodo(ByVal p_obj_catalogo As capadatos.samm_datos.cat_catalogo) As Boolean
            If p_obj_catalogo Is Nothing OrElse p_obj_catalogo.a_int_id <= 0 Then Return False
            Dim l_int_tipo As Integer = f_int_valor(f_obj_escalar("select id_tipoCatalogo from cat_catalogo where id = @id", "@id", p_obj_catalogo.a_int_id))
            If l_int_tipo = enu_tipoCatalogo.Actividades Then Return False
            Return f_int_valor(f_obj_escalar("select count(*) from `cat_catalogo.tempario` where id = @id", "@id", p_obj_catalogo.a_int_id)) = 0
        End Function
        ''' <summary>
        ''' Precios del catálogo en las listas de precios activas (cat_catalogo_listaPrecio): de la moneda dada (0: todas) y,
        ''' de las listas privadas, solo la del tercero dado. La lista del tercero va primero.
        ''' </summary>
        Public Shared Function f_dtt_listasDePrecioXCatalogo(ByVal p_int_idCatalogo As Integer, ByVal p_int_idMoneda As Integer, ByVal p_int_idTercero As Integer) As DataTable
            Dim l_int_listaTercero As Integer = 0
            If p_int_idTercero > 0 Then l_int_listaTercero = f_int_valor(f_obj_escalar("select id_listaprecio from ter_tercero where id = @t", "@t", p_int_idTercero))
            Return f_dtt_consultar("select cl.id, cl.id_listaPrecio, l.listaPrecio, l.listaPrecio_codigo, l.id_moneda, cl.PrecioVenta, cl.porcDto" &
                " from cat_catalogo_listaPrecio cl inner join cat_listaPrecio l on l.id = cl.id_listaPrecio" &
                " where cl.id_catalogo = @c and cl.active = 1 and l.active = 1 and (@m = 0 or l.id_moneda = @m) and (coalesce(l.esPrivado, 0) = 0 or l.id = @lt)" &
                " order by case when l.id = @lt then 0 else 1 end, l.listaPrecio", "@c", p_int_idCatalogo, "@m", p_int_idMoneda, "@lt", l_int_listaTercero)
        End Function
        ''' <summary>
        ''' Suma de los precios de venta de los detalles activos del tempario (precio × cantidad estándar, 1 si no tiene). Si el
        ''' tempario se factura todo junto, solo cuentan los elementos incluidos en el reparto (f_bln_incluidoEnFacturaTodo), y
        ''' los que no afectan inventario cuentan una vez cuando la empresa no usa temparios para OTs
        ''' (gen_config ots/tempariosParaOts = "0").
        ''' </summary>
        Public Shared Function dbl_sumatoriaTempario(ByVal p_obj_tempario As capadatos.samm_datos.cat_catalogo_tempario, ByVal p_str_eid As String) As Double
            If p_obj_tempario Is Nothing OrElse p_obj_tempario.a_int_id <= 0 Then Return 0
            Dim l_bol_facturaTodo As Boolean = f_bol_valor(f_obj_escalar("select facturaTodo from `cat_catalogo.tempario` where id = @id", "@id", p_obj_tempario.a_int_id))
            Dim l_bol_unaVez As Boolean = l_bol_facturaTodo AndAlso Aplicacion.f_str_parametroGeneral(enu_config.tempariosParaOts.ToString(), "ots", p_str_eid) = "0"
            Dim l_dtt As DataTable = f_dtt_consultar("select d.id_catalogo, c.precioVenta, d.cantidadEstandar, coalesce(t.afectaInventario, 0) as afectaInventario from cat_detalleTempario d" &
                                                     " inner join cat_catalogo c on c.id = d.id_catalogo left join cat_tipoCatalogo t on t.id = c.id_tipoCatalogo" &
                                                     " where d.active = 1 and d.`id_catalogo.tempario` = @t", "@t", p_obj_tempario.a_int_id)
            Dim l_dbl_total As Double = 0
            For Each l_drw As DataRow In l_dtt.Rows
                If IsDBNull(l_drw("precioVenta")) Then Continue For
                Dim l_dbl_precio As Double = CDbl(l_drw("precioVenta"))
                Dim l_dbl_cantidad As Double = If(IsDBNull(l_drw("cantidadEstandar")), 1, CDbl(l_drw("cantidadEstandar")))
                If l_bol_facturaTodo Then
                    If Not f_bln_incluidoEnFacturaTodo(New capadatos.samm_datos.cat_catalogo(f_int_valor(l_drw("id_catalogo")), 0)) Then Continue For
                    If l_bol_unaVez AndAlso Not f_bol_valor(l_drw("afectaInventario")) Then l_dbl_cantidad = 1
                    l_dbl_total += l_dbl_precio * l_dbl_cantidad
                Else
                    l_dbl_total += l_dbl_precio
                End If
            Next
            Return l_dbl_total
        End Function
        ''' <summary>Existencias del catálogo por bodega (cat_catalogo_bodega activas).</summary>
        Public Shared Function f_dtt_cargarDatosCatalogos(ByVal p_int_idCatalogo As Integer, ByVal p_str_eid As String) As DataTable
            Return f_dtt_consultar("select id, id_bodega, coalesce(existencia, 0) as existencia, coalesce(reservado, 0) as reservado, coalesce(disponible, 0) as disponible" &
                                   " from cat_catalogo_bodega where id_catalogo = @c and active = 1 order by id_bodega", "@c", p_int_idCatalogo)
        End Function
        ''' <summary>
        ''' La versión nueva del modelo de equipo arranca con el detalle de tempario de la versión anterior del mismo modelo
        ''' (cat_versionEquipo_detalleTempario activos de la versión activa más reciente). Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_copiarDetalleANuevaVersion(ByVal p_obj_version As capadatos.samm_datos.cat_versionEquipo, ByVal p_str_eid As String, ByVal p_str_uid As String, ByVal p_int_usuario As Integer) As String
            If p_obj_version Is Nothing OrElse p_obj_version.a_int_id <= 0 Then Return ""
            Try
                Dim l_int_anterior As Integer = f_int_valor(f_obj_escalar("select id from cat_versionEquipo where active = 1 and `id_catalogo.equipo` = (select `id_catalogo.equipo` from cat_versionEquipo where id = @v) and id < @v order by id desc",
                                                                          "@v", p_obj_version.a_int_id))
                If l_int_anterior <= 0 Then Return ""
                f_int_ejecutar("insert into cat_versionEquipo_detalleTempario (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, id_detalleTempario, id_versionEquipo, versionequipo_detalletempario)" &
                               " select @eid, @uid, 1, @ahora, @ahora, @u, @u, id_detalleTempario, @v, versionequipo_detalletempario from cat_versionEquipo_detalleTempario where id_versionEquipo = @ant and active = 1",
                               "@eid", p_str_eid, "@uid", p_str_uid, "@ahora", Now, "@u", p_int_usuario, "@v", p_obj_version.a_int_id, "@ant", l_int_anterior)
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Precios de compra del catálogo: el costo en la bodega (id_listaprecio 0) y sus precios en las listas de compra
        ''' activas (cat_listaPrecio.paraCompra). Columnas id_listaprecio, listaPrecio, precio, porcDto, id_moneda.
        ''' </summary>
        Public Shared Function dtt_preciosCompraXCatalogo(ByVal p_int_idCatalogo As Integer, ByVal p_int_idBodega As Integer, ByVal p_str_eid As String) As DataTable
            Return f_dtt_consultar("select 0 as id_listaprecio, b.bodega as listaPrecio, cb.costo as precio, 0 as porcDto, 0 as id_moneda from cat_catalogo_bodega cb left join gen_bodega b on b.id = cb.id_bodega" &
                                   " where cb.active = 1 and cb.id_catalogo = @c and cb.id_bodega = @b and cb.costo is not null" &
                                   " union all select l.id, l.listaPrecio, cl.PrecioVenta, coalesce(cl.porcDto, 0), l.id_moneda from cat_catalogo_listaPrecio cl inner join cat_listaPrecio l on l.id = cl.id_listaPrecio" &
                                   " where cl.active = 1 and l.active = 1 and l.paraCompra = 1 and cl.id_catalogo = @c", "@c", p_int_idCatalogo, "@b", p_int_idBodega)
        End Function
        ''' <summary>
        ''' Descuento de compra del catálogo para el documento: el primer porcentaje de descuento mayor que cero en las listas de
        ''' compra, de la moneda dada, asociadas al proveedor del documento (ter_tercero_listaprecio); "" si no hay.
        ''' </summary>
        Public Shared Function dtt_preciosCompraXCatalogoDTO(ByVal p_int_idDocumento As Integer, ByVal p_int_idCatalogo As Integer, ByVal p_int_idMoneda As Integer) As String
            Dim l_obj As Object = f_obj_escalar("select cl.porcDto from doc_documento d inner join ter_tercero_listaprecio tl on tl.id_tercero = d.id_tercero_proveedor and tl.active = 1" &
                                                " inner join cat_listaPrecio l on l.id = tl.id_listaprecio and l.active = 1 and l.paraCompra = 1 and l.id_moneda = @m" &
                                                " inner join cat_catalogo_listaPrecio cl on cl.id_listaPrecio = l.id and cl.active = 1 and cl.id_catalogo = @c" &
                                                " where d.id = @d and cl.porcDto > 0 order by tl.id, cl.id", "@m", p_int_idMoneda, "@c", p_int_idCatalogo, "@d", p_int_idDocumento)
            If l_obj Is Nothing OrElse IsDBNull(l_obj) Then Return ""
            Return CDbl(l_obj).ToString()
        End Function
        ''' <summary>El elemento ya está en el tempario para el sistema dado (cat_detalleTempario activo).</summary>
        Public Shared Function f_bln_elementoEnCatalogo(ByVal p_obj_idCatalogo As Object, ByVal p_int_idSistema As Integer, ByVal p_str_idTempario As String) As Boolean
            Return f_int_valor(f_obj_escalar("select count(*) from cat_detalleTempario where active = 1 and id_catalogo = @c and id_Sistema = @s and `id_catalogo.tempario` = @t",
                                             "@c", f_int_valor(p_obj_idCatalogo), "@s", p_int_idSistema, "@t", f_int_valor(p_str_idTempario))) > 0
        End Function
        ''' <summary>
        ''' Tiempo de la actividad según el tempario: la cantidad tropicalizada de su detalle de tempario activo (la estándar si
        ''' no está tropicalizada); -1 si la actividad no está en ningún tempario.
        ''' </summary>
        Public Shared Function f_dbl_tiempoTropicalizado(ByVal p_int_idActividad As Integer, ByVal p_str_eid As String) As Double
            Dim l_dtt As DataTable = f_dtt_consultar("select cantidadTropicalizada, cantidadEstandar from cat_detalleTempario where active = 1 and id_catalogo = @c order by id desc limit 1", "@c", p_int_idActividad)
            If l_dtt.Rows.Count = 0 Then Return -1
            If Not IsDBNull(l_dtt.Rows(0)(0)) AndAlso CDbl(l_dtt.Rows(0)(0)) > 0 Then Return CDbl(l_dtt.Rows(0)(0))
            Return If(IsDBNull(l_dtt.Rows(0)(1)), 0, CDbl(l_dtt.Rows(0)(1)))
        End Function
        ''' <summary>Reporte de los temparios: el de la categoría cat_catalogo_tempario; 0 si no hay.</summary>
        Public Shared Function f_int_obtener_idReporte(ByVal p_str_eid As String, ByVal p_int_usuario As Integer) As Integer
            Return f_int_reporteXCategoria("cat_catalogo_tempario")
        End Function
        ''' <summary>Deja en la fila de existencias destino las cantidades sumadas de la unificación. Devuelve "" o el error.</summary>
        Public Shared Function f_str_actualizarExistencia(ByVal p_obj_idDestino As Object, ByVal p_obj_idOrigen As Object, ByVal p_obj_existencia As Object, ByVal p_obj_reservado As Object, ByVal p_obj_disponible As Object, ByVal p_int_usuario As Integer) As String
            Try
                f_int_ejecutar("update cat_catalogo_bodega set existencia = @e, reservado = @r, disponible = @d, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @id",
                               "@e", CDbl(p_obj_existencia), "@r", CDbl(p_obj_reservado), "@d", CDbl(p_obj_disponible), "@ahora", Now, "@u", p_int_usuario, "@id", f_int_valor(p_obj_idDestino))
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>Copia la fila de existencias origen (bodega y cantidades) al catálogo destino. Devuelve "" o el error.</summary>
        Public Shared Function f_str_insertarExistencia(ByVal p_obj_idOrigen As Object, ByVal p_int_usuario As Integer, ByVal p_int_idCatalogoDestino As Integer, ByVal p_str_uid As String, ByVal p_str_eid As String) As String
            Try
                f_int_ejecutar("insert into cat_catalogo_bodega (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, id_catalogo, id_bodega, existencia, reservado, disponible, enOrdenes, existenciaMinima, existenciaMaxima, localizacion, costo)" &
                               " select @eid, @uid, 1, @ahora, @ahora, @u, @u, @destino, id_bodega, existencia, reservado, disponible, enOrdenes, existenciaMinima, existenciaMaxima, localizacion, costo from cat_catalogo_bodega where id = @origen",
                               "@eid", p_str_eid, "@uid", p_str_uid, "@ahora", Now, "@u", p_int_usuario, "@destino", p_int_idCatalogoDestino, "@origen", f_int_valor(p_obj_idOrigen))
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Completa la tropicalización del tempario: los detalles sin cantidad tropicalizada la toman de la estándar con el
        ''' porcentaje de tropicalización del tempario, y la duración estimada del tempario queda como la suma de las cantidades
        ''' tropicalizadas de sus actividades. Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_tropicalizarActividades(ByVal p_str_idTempario As String, ByVal p_str_eid As String, ByVal p_int_usuario As Integer) As String
            Dim l_int_tempario As Integer = f_int_valor(p_str_idTempario)
            If l_int_tempario <= 0 Then Return ""
            Try
                Dim l_obj As Object = f_obj_escalar("select porcTropicalizacion from `cat_catalogo.tempario` where id = @t", "@t", l_int_tempario)
                Dim l_dbl_porcentaje As Double = If(l_obj Is Nothing OrElse IsDBNull(l_obj), 0, CDbl(l_obj))
                f_int_ejecutar("update cat_detalleTempario set cantidadTropicalizada = coalesce(cantidadEstandar, 0) * (1 + @p / 100), fechaModificacion = @ahora, id_usuario_modifico = @u" &
                               " where `id_catalogo.tempario` = @t and active = 1 and coalesce(cantidadTropicalizada, 0) = 0", "@p", l_dbl_porcentaje, "@ahora", Now, "@u", p_int_usuario, "@t", l_int_tempario)
                f_int_ejecutar("update `cat_catalogo.tempario` set duracionEstimada = (select coalesce(sum(d.cantidadTropicalizada), 0) from cat_detalleTempario d inner join cat_catalogo c on c.id = d.id_catalogo" &
                               " where d.`id_catalogo.tempario` = @t and d.active = 1 and c.id_tipoCatalogo = @act), fechaModificacion = @ahora, id_usuario_modifico = @u where id = @t",
                               "@t", l_int_tempario, "@act", CInt(enu_tipoCatalogo.Actividades), "@ahora", Now, "@u", p_int_usuario)
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Tropicaliza el tempario por histórico: la cantidad tropicalizada de cada detalle activo es el promedio de lo ejecutado
        ''' de su catálogo en los ítems de documentos entre las fechas que cuelgan de un ítem de este tempario; los detalles sin
        ''' histórico no cambian. Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_tropicalizarPorHistorico(ByVal p_int_idTempario As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eidItem As String, ByVal p_str_eidEstado As String, ByVal p_str_eidDetalle As String,
                                                              ByVal p_dat_desde As Date, ByVal p_dat_hasta As Date) As String
            If p_int_idTempario <= 0 Then Return ""
            Try
                For Each l_drw As DataRow In f_dtt_consultar("select id, id_catalogo from cat_detalleTempario where `id_catalogo.tempario` = @t and active = 1", "@t", p_int_idTempario).Rows
                    Dim l_obj As Object = f_obj_escalar("select avg(i.cantidadEjecutado) from doc_itemDocumento i inner join doc_itemDocumento s on s.id = i.id_itemDocumento_superior and s.id_catalogo = @t" &
                                                        " inner join doc_documento d on d.id = i.id_documento and d.active = 1" &
                                                        " where i.active = 1 and i.id_catalogo = @c and coalesce(i.cantidadEjecutado, 0) > 0 and d.fecha_fh >= @d and d.fecha_fh < @h",
                                                        "@t", p_int_idTempario, "@c", f_int_valor(l_drw("id_catalogo")), "@d", p_dat_desde.Date, "@h", p_dat_hasta.Date.AddDays(1))
                    If l_obj Is Nothing OrElse IsDBNull(l_obj) Then Continue For
                    f_int_ejecutar("update cat_detalleTempario set cantidadTropicalizada = @q, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @id",
                                   "@q", Math.Round(CDbl(l_obj), 4), "@ahora", Now, "@u", p_int_usuario, "@id", f_int_valor(l_drw("id")))
                Next
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Tropicaliza el tempario por porcentaje: la cantidad tropicalizada de cada detalle activo es la estándar aumentada en
        ''' el porcentaje dado. Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_tropicalizarPorPorcentaje(ByVal p_int_idTempario As Integer, ByVal p_int_usuario As Integer, ByVal p_dbl_porcentaje As Double, ByVal p_str_eid As String) As String
            If p_int_idTempario <= 0 Then Return ""
            Try
                f_int_ejecutar("update cat_detalleTempario set cantidadTropicalizada = coalesce(cantidadEstandar, 0) * (1 + @p / 100), fechaModificacion = @ahora, id_usuario_modifico = @u where `id_catalogo.tempario` = @t and active = 1",
                               "@p", p_dbl_porcentaje, "@ahora", Now, "@u", p_int_usuario, "@t", p_int_idTempario)
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>Inactiva los archivos adjuntos (gen_archivo) del registro origen de una unificación.</summary>
        Public Shared Sub s_eliminarOrigen(ByVal p_str_tabla As String, ByVal p_int_idOrigen As Integer, ByVal p_int_usuario As Integer)
            f_int_ejecutar("update gen_archivo set active = 0, fechaModificacion = @ahora, id_usuario_modifico = @u where (tabla = @t or tabla = @t2) and idObjeto = @id and active = 1",
                           "@ahora", Now, "@u", p_int_usuario, "@t", p_str_tabla, "@t2", p_str_tabla.Replace("_", "."), "@id", p_int_idOrigen)
        End Sub
    End Class
