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
        Public Shared Function f_bln_incluidoEnFacturaTodo(p_obj_1 As capadatos.samm_datos.cat_catalogo) As Boolean
            Throw New NotImplementedException("f_bln_incluidoEnFacturaTodo: no está implementada en esta versión de samm_logica.")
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
        Public Shared Function dbl_sumatoriaTempario(p_obj_1 As capadatos.samm_datos.cat_catalogo_tempario, p_str_2 As String) As Double
            Throw New NotImplementedException("dbl_sumatoriaTempario: no está implementada en esta versión de samm_logica.")
        End Function
        ''' <summary>Existencias del catálogo por bodega (cat_catalogo_bodega activas).</summary>
        Public Shared Function f_dtt_cargarDatosCatalogos(ByVal p_int_idCatalogo As Integer, ByVal p_str_eid As String) As DataTable
            Return f_dtt_consultar("select id, id_bodega, coalesce(existencia, 0) as existencia, coalesce(reservado, 0) as reservado, coalesce(disponible, 0) as disponible" &
                                   " from cat_catalogo_bodega where id_catalogo = @c and active = 1 order by id_bodega", "@c", p_int_idCatalogo)
        End Function
        Public Shared Function f_str_copiarDetalleANuevaVersion(p_obj_1 As capadatos.samm_datos.cat_versionEquipo, p_str_2 As String, p_str_3 As String, p_int_4 As Integer) As String
            Throw New NotImplementedException("f_str_copiarDetalleANuevaVersion: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function dtt_preciosCompraXCatalogo(p_int_1 As Integer, p_int_2 As Integer, p_str_3 As String) As DataTable
            Throw New NotImplementedException("dtt_preciosCompraXCatalogo: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function dtt_preciosCompraXCatalogoDTO(p_int_1 As Integer, p_int_2 As Integer, p_int_3 As Integer) As String
            Throw New NotImplementedException("dtt_preciosCompraXCatalogoDTO: no está implementada en esta versión de samm_logica.")
        End Function
        ''' <summary>El elemento ya está en el tempario para el sistema dado (cat_detalleTempario activo).</summary>
        Public Shared Function f_bln_elementoEnCatalogo(ByVal p_obj_idCatalogo As Object, ByVal p_int_idSistema As Integer, ByVal p_str_idTempario As String) As Boolean
            Return f_int_valor(f_obj_escalar("select count(*) from cat_detalleTempario where active = 1 and id_catalogo = @c and id_Sistema = @s and `id_catalogo.tempario` = @t",
                                             "@c", f_int_valor(p_obj_idCatalogo), "@s", p_int_idSistema, "@t", f_int_valor(p_str_idTempario))) > 0
        End Function
        Public Shared Function f_dbl_tiempoTropicalizado(p_int_1 As Integer, p_str_2 As String) As Double
            Throw New NotImplementedException("f_dbl_tiempoTropicalizado: no está implementada en esta versión de samm_logica.")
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
        Public Shared Function f_str_tropicalizarActividades(p_str_1 As String, p_str_2 As String, p_int_3 As Integer) As String
            Throw New NotImplementedException("f_str_tropicalizarActividades: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_tropicalizarPorHistorico(p_int_1 As Integer, p_int_2 As Integer, p_str_3 As String, p_str_4 As String, p_str_5 As String, p_dat_6 As Date, p_dat_7 As Date) As String
            Throw New NotImplementedException("f_str_tropicalizarPorHistorico: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_tropicalizarPorPorcentaje(p_int_1 As Integer, p_int_2 As Integer, p_dbl_3 As Double, p_str_4 As String) As String
            Throw New NotImplementedException("f_str_tropicalizarPorPorcentaje: no está implementada en esta versión de samm_logica.")
        End Function
        ''' <summary>Inactiva los archivos adjuntos (gen_archivo) del registro origen de una unificación.</summary>
        Public Shared Sub s_eliminarOrigen(ByVal p_str_tabla As String, ByVal p_int_idOrigen As Integer, ByVal p_int_usuario As Integer)
            f_int_ejecutar("update gen_archivo set active = 0, fechaModificacion = @ahora, id_usuario_modifico = @u where (tabla = @t or tabla = @t2) and idObjeto = @id and active = 1",
                           "@ahora", Now, "@u", p_int_usuario, "@t", p_str_tabla, "@t2", p_str_tabla.Replace("_", "."), "@id", p_int_idOrigen)
        End Sub
    End Class
