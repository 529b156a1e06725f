''' Servicios de alquiler de equipos: configuración del alquiler, despacho, liquidación, devolución, tarifas.

Public Interface IConfiguracion
    Function f_dtt_consultaRepuestosXalquiler(ByVal p_int_idAlquiler As Integer, ByVal p_str_campos As String) As DataTable
    Function f_dtt_equiposEnReservas(ByVal p_int_idEquipo As Object, ByVal p_int_idAlquiler As Integer) As DataTable
    Function f_dtt_tarifasNoasignadas(ByVal p_int_idAlquiler As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String) As DataTable
    Function f_str_reservarModeloEquipo(ByVal p_str_idAlquiler As Object, ByVal p_str_idModelos As Object, ByVal p_int_idSucursal As Integer, ByVal p_str_fechaDespacho As Object, ByVal p_str_fechaDevolucion As Object, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As String
    Function f_str_reservarRepuestos(ByVal p_int_idAlquiler As Object, ByVal p_int_idCatalogo As Object, ByVal p_dat_fechaDespacho As Object, ByVal p_dat_fechaDevolucion As Object, ByVal p_int_idSucursal As Integer, ByVal p_obj_cantidad As Object, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As String
    Function f_dtt_consultaEquiposXalquiler(ByVal p_int_idAlquiler As Integer, ByVal p_str_campos As String) As DataTable
    Function f_dtt_consultarAdicionales(ByVal p_int_idAlquiler As Integer, ByVal p_str_campos As String) As DataTable
    Function f_dtt_consultartarifas(ByVal p_int_idDetalle As Integer, ByVal p_str_campos As String) As DataTable
    Function f_dtt_obtenerValorLiquidado(ByVal p_int_idAlquiler As Integer) As DataTable
    Function f_str_agregarAdicional(ByVal p_int_idAlquiler As Integer, ByVal p_int_idCatalogo As Integer, ByVal p_dbl_cantidad As Double, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As String
    Function f_str_configuracionCOTALQ(ByVal p_int_idAlquiler As Integer, ByVal p_str_origen As String, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String) As String
    Function f_str_crearElementos(ByVal p_int_idAlquiler As Object, ByVal p_int_idCatalogo As Object, ByVal p_int_usuario As Object, ByVal p_obj_cliente As Object, ByVal p_obj_sucursal As Object, ByVal p_obj_cantidad As Object, ByVal p_str_eid As Object, ByVal p_str_uid As Object, ByVal p_obj_equipo As Object) As String
    Function f_str_editarAdicional(ByVal p_int_idItem As Integer, ByVal p_str_item As String, ByVal p_str_detalle As String, ByVal p_dbl_valor As Double, ByVal p_dbl_cantidad As Double, ByVal p_dbl_descuento As Double, ByVal p_dbl_iva As Double, ByVal p_int_usuario As Integer) As String
    Function f_str_eliminarAdicional(ByVal p_int_idItem As Integer, ByVal p_int_usuario As Integer) As String
    Function f_str_eliminarDetalle(ByVal p_int_idDetalle As Integer, ByVal p_int_usuario As Integer) As String
    Function f_str_reservarEquipo(ByVal p_int_idAlquiler As Integer, ByVal p_int_idEquipo As Integer, ByVal p_int_idSucursal As Integer, ByVal p_dat_fechaDespacho As Date, ByVal p_dat_fechaDevolucion As Date, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As String
End Interface

Public Interface ILiquidacionAlquiler
    Function f_dbl_TotalEquipos(ByVal p_dtt_dias As DataTable, ByRef p_dtt_equipos As DataTable, ByVal p_int_idAlquiler As Integer) As Double
    Function f_dbl_totalRepuestos(ByVal p_dtt_dias As DataTable, ByRef p_dtt_repuestos As DataTable, ByVal p_int_idAlquiler As Integer) As Double
    Function f_ds_obtenerdatosAlquiler(ByVal p_int_idAlquiler As Integer) As DataSet
    Function f_dtt_asignarEquiposDespachados(ByVal p_dtt_equipos As DataTable) As DataTable
    Function f_dtt_obtenerAdicional(ByVal p_int_idAlquiler As Integer, ByVal p_int_idCatalogo As Integer, ByVal p_dat_inicio As Date, ByVal p_dat_fin As Date) As DataTable
    Function f_dtt_obtenerEventosAlquiler(ByVal p_int_idAlquiler As Integer, ByVal p_dtt_eventos As DataTable, ByVal p_dtt_repuestos As DataTable, ByVal p_dtt_tarifas As DataTable) As DataTable
    Function f_dtt_obtenerLiquidacionMasiva(ByVal p_str_filtro As String, ByVal p_dat_corte As Date) As DataTable
    Function f_str_cancelarLiquidacion(ByVal p_int_idDocumento As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As String
    Function f_str_registrarLiquidacion(ByVal p_dts_detalles As DataSet, ByVal p_int_idAlquiler As Integer, ByVal p_int_idSubtipo As Integer, ByVal p_str_numFactura As String, ByVal p_dat_fechaFactura As Date, ByRef p_int_preliquidada As Integer, ByVal p_int_usuario As Integer, ByVal p_int_idSucursal As Integer, ByVal p_str_eid As String) As String
    Function f_str_registrarLiquidacionAnticipada(ByVal p_int_idAlquiler As Integer, ByVal p_dtt_detalle As DataTable, ByVal p_dts_datos As DataSet, ByVal p_dat_fecha As Date, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As String
    Function f_str_registrarLiquidacionMasiva(ByVal p_dtt_alquileres As DataTable, ByVal p_int_idSubtipo As Integer, ByVal p_dat_fechaFactura As Date, ByVal p_str_numFactura As String, ByVal p_dat_corte As Date, ByVal p_str_generacion As String, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As String
End Interface

Public Interface IDespacho
    Function f_dtt_equipoAlquiladoOtroAlquiler(ByVal p_int_idEquipo As Object, ByVal p_int_idAlquiler As Integer, Optional ByVal p_dat_fecha As Date = Nothing) As DataTable
    Function f_str_afiliarDocumentoSalida(ByVal p_int_idAlquiler As Integer, ByVal p_str_idSalida As String, ByVal p_obj_ajusteHorometro As Object, ByVal p_int_usuario As Integer, ByVal p_dat_fecha As Date, ByVal p_obj_bodega As Object, ByVal p_dtt_equipos As DataTable, ByVal p_dtt_repuestos As DataTable, ByVal p_dtt_adicionales As DataTable) As String
    Function f_str_realizarDespacho(ByVal p_dtt_equipos As DataTable, ByVal p_dtt_repuestos As DataTable, ByVal p_dtt_adicionales As DataTable, ByVal p_obj_sucursal As Object, ByVal p_dat_fecha As Date, ByVal p_int_idAlquiler As Integer, ByVal p_str_observaciones As String, ByVal p_obj_subtipo As Object, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As String
    Function f_bol_equipoalquilado(ByVal p_int_idEquipo As Integer, ByVal p_int_idAlquiler As Integer) As Boolean
    Function f_str_equipoAlquiladoOtroAlquiler(ByVal p_int_idEquipo As Integer, ByVal p_int_idAlquiler As Integer, ByVal p_dat_fecha As Date) As String
    Function f_str_ajustefechasInicio(ByVal p_dtt_equipos As DataTable, ByVal p_dtt_repuestos As DataTable, ByVal p_obj_sucursal As Object, ByVal p_dat_fecha As Date, ByVal p_int_idAlquiler As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As String
    Function f_str_registrarProduccion(ByVal p_int_idDetalle As Integer, ByVal p_str_codigo As String, ByVal p_dat_inicio As Date, ByVal p_dat_fin As Date, ByVal p_str_horometroInicial As String, ByVal p_str_horometroFinal As String, ByVal p_dtt_detalle As DataTable, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As String
End Interface

Public Interface IDevolucion
    Function f_str_devolverElementos(ByVal p_dtt_equipos As DataTable, ByVal p_dtt_repuestos As DataTable, ByVal p_dtt_adicionales As DataTable, ByVal p_int_idAlquiler As Integer, ByVal p_obj_subtipo As Object, ByVal p_obj_bodega As Object,
                                     ByVal p_obj_sucursal As Object, ByVal p_obj_sucursalCliente As Object, ByVal p_dat_fecha As Date, ByVal p_str_observaciones As String, ByVal p_bol_crearOt As Boolean,
                                     ByVal p_int_otRepuesto As Integer, ByVal p_str_tipoDevolucion As String, ByVal p_int_documento As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As String
    Function f_str_devolverElementos(ByVal p_int_idDocumento As Integer, ByVal p_int_idAlquiler As Integer, ByVal p_dat_fecha As Date, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String) As String
End Interface

Public Interface ITarifa
    Function f_str_crearTarifas(ByVal p_dtt_tarifas As DataTable, ByVal p_int_idAlquiler As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As String
    Function f_str_crearTarifasXDefecto(ByVal p_dtt_valores As DataTable, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As String
    Function f_str_eliminarTarifa(ByVal p_int_idTarifa As Integer, ByVal p_int_usuario As Integer) As String
    Function f_int_crearItemTarifa(ByVal p_int_idAlquiler As Integer, ByVal p_int_idCatalogo As Integer, ByVal p_dbl_valor As Double, ByVal p_dbl_descuento As Double, ByVal p_dbl_iva As Double, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As Integer
    Sub s_calcularValorTarifa(ByVal p_int_idAlquiler As Integer, ByVal p_int_idCatalogo As Integer, ByVal p_int_idTipoCatalogo As Integer, ByVal p_int_idDetalle As Integer, ByRef p_dbl_valor As Double, ByRef p_dbl_descuento As Double)
End Interface

Public Interface IEquipo
    Function f_dtt_InactivarEquipo(ByVal p_int_idEquipo As Integer) As DataTable
    Function f_str_ValidarHorometro(ByVal p_dbl_horometro As Double, ByVal p_int_idEquipo As Integer, ByVal p_dat_fecha As Date) As String
End Interface

Public NotInheritable Class FabricaConfiguracion
    Private Sub New()
    End Sub
    Public Shared Function f_obj_obtenerconfiguracion() As IConfiguracion
        Return New ConfiguracionAlquiler()
    End Function
End Class

Public NotInheritable Class FabricaLiquidacionAlquiler
    Private Sub New()
    End Sub
    Public Shared Function f_obj_liquidacionAlquiler() As ILiquidacionAlquiler
        Return New LiquidacionAlquiler()
    End Function
End Class

Public NotInheritable Class FabricaDespacho
    Private Sub New()
    End Sub
    Public Shared Function f_obj_despacho() As IDespacho
        Return New Despacho()
    End Function
End Class

Public NotInheritable Class FabricaTarifa
    Private Sub New()
    End Sub
    Public Shared Function f_obj_obtenerTarifas() As ITarifa
        Return New Tarifa()
    End Function
End Class

Public NotInheritable Class FabricaEquipo
    Private Sub New()
    End Sub
    Public Shared Function f_str_CrearEquipo(ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As IEquipo
        Return New Equipo(p_int_usuario, p_str_eid)
    End Function
End Class

''' <summary>
''' Estados de equ_detalleAlquiler.estadoalquiler que usan estos servicios, los que leen las pantallas: el despacho ofrece
''' las líneas reservadas (1); las devoluciones, las despachadas (2, código 'Alquilado'); la devolución las deja en 4.
''' </summary>
Friend Enum enu_estadoDetalleAlquiler
    reservado = 1
    despachado = 2
    alquilado = 2
    devuelto = 4
End Enum

Friend Module ModuloAlquiler
    ''' <summary>Códigos de la línea (detalleAlquiler_codigo) reservada, despachada y devuelta: la configuración compara la reservada, las devoluciones filtran las otras.</summary>
    Friend Const c_str_codigoAlquilado As String = "Alquilado", c_str_codigoDevuelto As String = "Devuelto", c_str_codigoDisponible As String = "disponible"
    ''' <summary>
    ''' Documento nuevo del subtipo (siguiente consecutivo del subtipo, primer estado de su tipo, cliente del documento de
    ''' origen) con su fila en la tabla del subtipo (p. ej. doc_documento.salida). Devuelve el id, 0 si no hay subtipo.
    ''' </summary>
    Friend Function f_int_crearDocumento(ByVal p_int_subtipo As Integer, ByVal p_int_origen As Integer, ByVal p_dat_fecha As Date, ByVal p_str_observaciones As String,
                                         ByVal p_str_tablaSubtipo As String, ByVal p_int_sucursal As Integer, ByVal p_objV_comun() As Object) As Integer
        Dim l_dtt_subtipo As DataTable = f_dtt_consultar("select id_tipoDocumento, prefijo from doc_subtipoDocumento where id = @id and active = 1", "@id", p_int_subtipo)
        If l_dtt_subtipo.Rows.Count = 0 Then Return 0
        Dim l_int_tipo As Integer = f_int_valor(l_dtt_subtipo.Rows(0)("id_tipoDocumento"))
        Dim l_int_numero As Integer = capadatos.samm_datos.doc_documento.f_int_siguienteNumero(p_int_subtipo)
        Dim l_int_estado As Integer = f_int_valor(f_obj_escalar("select id from doc_estadoTipoDocumento where active = 1 and id_tipoDocumento = @tipo order by orden, id", "@tipo", l_int_tipo))
        Dim l_int_cliente As Integer = f_int_valor(f_obj_escalar("select id_tercero_cliente from doc_documento where id = @id", "@id", p_int_origen))
        Dim l_int_id As Integer = f_int_insertar("insert into doc_documento (id_tipoDocumento, id_subtipoDocumento, id_estadoTipoDocumento, id_tercero_cliente, prefijo, documento_numero, fecha_fh, documento, id_documento, id_moneda, " &
                                                 "eid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico) " &
                                                 "values (@tipo, @subtipo, @estado, @cliente, @prefijo, @numero, @fecha, @observaciones, @origen, 1, @eid, 1, @ahora, @ahora, @usuario, @usuario)",
                                                 p_objV_comun.Concat({"@tipo", l_int_tipo, "@subtipo", p_int_subtipo, "@estado", l_int_estado, "@cliente", l_int_cliente, "@prefijo", f_str_valor(l_dtt_subtipo.Rows(0)("prefijo")),
                                                                      "@numero", l_int_numero, "@fecha", p_dat_fecha, "@observaciones", If(p_str_observaciones, ""), "@origen", p_int_origen}).ToArray())
        f_int_ejecutar("insert into `" & p_str_tablaSubtipo & "` (id, id_sucursal, observaciones, eid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico) " &
                       "values (@id, @sucursal, @observaciones, @eid, 1, @ahora, @ahora, @usuario, @usuario)",
                       p_objV_comun.Concat({"@id", l_int_id, "@sucursal", p_int_sucursal, "@observaciones", If(p_str_observaciones, "")}).ToArray())
        Return l_int_id
    End Function

    Friend Function f_int_crearItem(ByVal p_int_documento As Integer, ByVal p_int_catalogo As Integer, ByVal p_str_item As String, ByVal p_dbl_cantidad As Double, ByVal p_int_superior As Integer, ByVal p_objV_comun() As Object) As Integer
        Return f_int_insertar("insert into doc_itemDocumento (id_documento, id_catalogo, itemDocumento, cantidadPlaneado, cantidadEjecutado, id_itemDocumento_superior, eid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, " &
                              "valorUnitarioPlaneado, valorUnitarioEjecutado, ivaPlaneado, ivaEjecutado, dtoPlaneado, dtoEjecutado, subtotalPlaneado, subtotalEjecutado, totalPlaneado, totalEjecutado, " &
                              "costoPlaneado, costoEjecutado, esUrgente, id_bodega, id_centroCosto, id_incoterm) " &
                              "values (@documento, @catalogo, @item, @cantidad, @cantidad, @superior, @eid, 1, @ahora, @ahora, @usuario, @usuario, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0)",
                              p_objV_comun.Concat({"@documento", p_int_documento, "@catalogo", p_int_catalogo, "@item", p_str_item, "@cantidad", p_dbl_cantidad, "@superior", p_int_superior}).ToArray())
    End Function

    Friend Sub s_ligarDetalle(ByVal p_int_detalle As Integer, ByVal p_int_item As Integer, ByVal p_objV_comun() As Object)
        If p_int_detalle <= 0 Then Return
        f_int_ejecutar("insert into alq_detallealquiler_itemdocumento (id_detallealquiler, id_itemdocumento, eid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico) " &
                       "values (@detalle, @item, @eid, 1, @ahora, @ahora, @usuario, @usuario)",
                       p_objV_comun.Concat({"@detalle", p_int_detalle, "@item", p_int_item}).ToArray())
    End Sub

    ''' <summary>Tipo de trazabilidad de los movimientos de alquiler (despacho y devolución).</summary>
    Friend Const c_int_trazabilidadAlquiler As Integer = 4

    ''' <summary>Columnas pedidas por el llamador ("*" si no pidió ninguna).</summary>
    Friend Function f_str_campos(ByVal p_str_campos As String) As String
        Return If(String.IsNullOrWhiteSpace(p_str_campos), "*", p_str_campos)
    End Function
End Module

''' <summary>Consulta y reserva de los elementos de un alquiler (equ_detalleAlquiler, doc_itemDocumento, alq_tarifa).</summary>
Public Class ConfiguracionAlquiler
    Implements IConfiguracion

    ''' <summary>Equipos del alquiler (líneas con equipo o reservas de un modelo de equipo, serializadas).</summary>
    Public Function f_dtt_consultaEquiposXalquiler(ByVal p_int_idAlquiler As Integer, ByVal p_str_campos As String) As DataTable Implements IConfiguracion.f_dtt_consultaEquiposXalquiler
        Return f_dtt_consultar("select " & f_str_campos(p_str_campos) & " from view_equ_detalleAlquiler where active = 1 and `id_documento.alquiler` = @alquiler and (id_equipo > 0 or esSerializado = 1)", "@alquiler", p_int_idAlquiler)
    End Function

    ''' <summary>Repuestos del alquiler (líneas por cantidad de un catálogo, sin equipo ni serial).</summary>
    Public Function f_dtt_consultaRepuestosXalquiler(ByVal p_int_idAlquiler As Integer, ByVal p_str_campos As String) As DataTable Implements IConfiguracion.f_dtt_consultaRepuestosXalquiler
        Return f_dtt_consultar("select " & f_str_campos(p_str_campos) & " from view_equ_detalleAlquiler where active = 1 and `id_documento.alquiler` = @alquiler and coalesce(id_equipo, 0) = 0 and coalesce(esSerializado, 0) = 0", "@alquiler", p_int_idAlquiler)
    End Function

    ''' <summary>Ítems adicionales del documento de alquiler (ni de una línea de alquiler ni de una tarifa).</summary>
    Public Function f_dtt_consultarAdicionales(ByVal p_int_idAlquiler As Integer, ByVal p_str_campos As String) As DataTable Implements IConfiguracion.f_dtt_consultarAdicionales
        Return f_dtt_consultar("select " & f_str_campos(p_str_campos) & " from view_doc_itemDocumento where active = 1 and id_documento = @alquiler " &
                               "and not exists (select 1 from alq_detallealquiler_itemdocumento x where x.active = 1 and x.id_itemdocumento = view_doc_itemDocumento.id) " &
                               "and not exists (select 1 from alq_tarifa t where t.active = 1 and t.id_itemdocumento = view_doc_itemDocumento.id)", "@alquiler", p_int_idAlquiler)
    End Function

    Public Function f_dtt_consultartarifas(ByVal p_int_idDetalle As Integer, ByVal p_str_campos As String) As DataTable Implements IConfiguracion.f_dtt_consultartarifas
        Return f_dtt_consultar("select " & f_str_campos(p_str_campos) & " from view_alq_tarifa where active = 1 and id_detallealquiler = @detalle", "@detalle", p_int_idDetalle)
    End Function

    ''' <summary>Líneas del equipo reservadas o alquiladas en otros alquileres.</summary>
    Public Function f_dtt_equiposEnReservas(ByVal p_int_idEquipo As Object, ByVal p_int_idAlquiler As Integer) As DataTable Implements IConfiguracion.f_dtt_equiposEnReservas
        Return f_dtt_consultar("select * from view_equ_detalleAlquiler where active = 1 and id_equipo = @equipo and `id_documento.alquiler` <> @alquiler and estadoalquiler in (@reservado, @despachado, @alquilado)",
                               "@equipo", f_int_valor(p_int_idEquipo), "@alquiler", p_int_idAlquiler, "@reservado", CInt(enu_estadoDetalleAlquiler.reservado),
                               "@despachado", CInt(enu_estadoDetalleAlquiler.despachado), "@alquilado", CInt(enu_estadoDetalleAlquiler.alquilado))
    End Function

    ''' <summary>
    ''' Liquidaciones registradas de las líneas del alquiler, con el equipo y el catálogo de la línea y el valor liquidado
    ''' (total del ítem de la liquidación), que la configuración suma por equipo y por repuesto.
    ''' </summary>
    Public Function f_dtt_obtenerValorLiquidado(ByVal p_int_idAlquiler As Integer) As DataTable Implements IConfiguracion.f_dtt_obtenerValorLiquidado
        Return f_dtt_consultar("select l.*, d.id_equipo, d.id_catalogo, coalesce(i.totalPlaneado, 0) valor from alq_detalleLiquidacion l inner join equ_detalleAlquiler d on d.id = l.id_detalleAlquiler " &
                               "left join doc_itemDocumento i on i.id = l.id_itemDocumento where l.active = 1 and d.`id_documento.alquiler` = @alquiler order by l.fechaInicio_fh", "@alquiler", p_int_idAlquiler)
    End Function

    ''' <summary>Líneas del alquiler que no tienen tarifa, con su equipo o elemento (itemdocumento) que el despacho lista.</summary>
    Public Function f_dtt_tarifasNoasignadas(ByVal p_int_idAlquiler As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String) As DataTable Implements IConfiguracion.f_dtt_tarifasNoasignadas
        Return f_dtt_consultar("select d.*, coalesce(d.equ_equipo_equipo, d.cat_catalogo_catalogo) as itemdocumento from view_equ_detalleAlquiler d where d.active = 1 and d.`id_documento.alquiler` = @alquiler " &
                               "and not exists (select 1 from alq_tarifa t where t.active = 1 and t.id_detallealquiler = d.id)", "@alquiler", p_int_idAlquiler)
    End Function

    ''' <summary>Reserva un equipo en el alquiler; devuelve "correcto|" o "incorrecto|motivo".</summary>
    Public Function f_str_reservarEquipo(ByVal p_int_idAlquiler As Integer, ByVal p_int_idEquipo As Integer, ByVal p_int_idSucursal As Integer, ByVal p_dat_fechaDespacho As Date, ByVal p_dat_fechaDevolucion As Date, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As String Implements IConfiguracion.f_str_reservarEquipo
        If p_dat_fechaDevolucion < p_dat_fechaDespacho Then
            Return respuesta.incorrecto.ToString() & "|" & Aplicacion.f_str_textoRecurso("res_mensajes", "fechadevmenorades")
        End If
        Dim l_str_otro As String = New Despacho().f_str_equipoAlquiladoOtroAlquiler(p_int_idEquipo, p_int_idAlquiler, p_dat_fechaDespacho)
        If l_str_otro <> "" Then
            Return respuesta.incorrecto.ToString() & "|" & Aplicacion.f_str_textoRecurso("res_mensajes", "equipoenalquiler") & ": " & l_str_otro
        End If
        Dim l_int_catalogo As Integer = f_int_valor(f_obj_escalar("select `id_catalogo.equipo` from equ_equipo where id = @id", "@id", p_int_idEquipo))
        Try
            f_int_insertar("insert into equ_detalleAlquiler (`id_documento.alquiler`, id_equipo, id_catalogo, id_sucursal, cantidadSolicitada, esSerializado, estadoalquiler, detalleAlquiler_codigo, detalleAlquiler, fechaDespacho_ff, fechaDevolucion_ff, eid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico) " &
                           "values (@alquiler, @equipo, @catalogo, @sucursal, 1, 1, @estado, @codigo, (select catalogo from cat_catalogo where id = @catalogo), @despacho, @devolucion, @eid, 1, @fecha, @fecha, @usuario, @usuario)",
                           "@alquiler", p_int_idAlquiler, "@equipo", p_int_idEquipo, "@catalogo", l_int_catalogo, "@sucursal", p_int_idSucursal, "@estado", CInt(enu_estadoDetalleAlquiler.reservado), "@codigo", c_str_codigoDisponible,
                           "@despacho", p_dat_fechaDespacho, "@devolucion", p_dat_fechaDevolucion, "@eid", p_str_eid, "@fecha", Now, "@usuario", p_int_usuario)
            Return respuesta.correcto.ToString() & "|"
        Catch ex As Exception
            Return respuesta.incorrecto.ToString() & "|" & ex.Message
        End Try
    End Function

    ''' <summary>Reserva una cantidad de un repuesto (catálogo) en el alquiler; devuelve "correcto|" o "incorrecto|motivo".</summary>
    Public Function f_str_reservarRepuestos(ByVal p_int_idAlquiler As Object, ByVal p_int_idCatalogo As Object, ByVal p_dat_fechaDespacho As Object, ByVal p_dat_fechaDevolucion As Object, ByVal p_int_idSucursal As Integer, ByVal p_obj_cantidad As Object, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As String Implements IConfiguracion.f_str_reservarRepuestos
        Dim l_dbl_cantidad As Double = Miscelanea.f_dbl_stringADouble(CStr(If(p_obj_cantidad, "0")))
        If l_dbl_cantidad <= 0 Then Return respuesta.incorrecto.ToString() & "|" & Aplicacion.f_str_textoRecurso("res_mensajes", "cantidadInvalida")
        If Not IsDate(p_dat_fechaDespacho) OrElse Not IsDate(p_dat_fechaDevolucion) OrElse CDate(p_dat_fechaDevolucion) < CDate(p_dat_fechaDespacho) Then
            Return respuesta.incorrecto.ToString() & "|" & Aplicacion.f_str_textoRecurso("res_mensajes", "fechadevmenorades")
        End If
        Try
            f_int_insertar("insert into equ_detalleAlquiler (`id_documento.alquiler`, id_equipo, id_catalogo, id_sucursal, cantidadSolicitada, esSerializado, cantidadalquilada, estadoalquiler, detalleAlquiler_codigo, detalleAlquiler, fechaDespacho_ff, fechaDevolucion_ff, eid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico) " &
                           "values (@alquiler, 0, @catalogo, @sucursal, @cantidad, 0, 0, @estado, @codigo, (select catalogo from cat_catalogo where id = @catalogo), @despacho, @devolucion, @eid, 1, @fecha, @fecha, @usuario, @usuario)",
                           "@alquiler", f_int_valor(p_int_idAlquiler), "@catalogo", f_int_valor(p_int_idCatalogo), "@sucursal", p_int_idSucursal, "@cantidad", CInt(Math.Round(l_dbl_cantidad)),
                           "@estado", CInt(enu_estadoDetalleAlquiler.reservado), "@codigo", c_str_codigoDisponible, "@despacho", CDate(p_dat_fechaDespacho), "@devolucion", CDate(p_dat_fechaDevolucion), "@eid", p_str_eid, "@fecha", Now, "@usuario", p_int_usuario)
            Return respuesta.correcto.ToString() & "|"
        Catch ex As Exception
            Return respuesta.incorrecto.ToString() & "|" & ex.Message
        End Try
    End Function

    ''' <summary>Agrega un ítem adicional (catálogo y cantidad) al documento de alquiler. Devuelve "" o el error.</summary>
    Public Function f_str_agregarAdicional(ByVal p_int_idAlquiler As Integer, ByVal p_int_idCatalogo As Integer, ByVal p_dbl_cantidad As Double, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As String Implements IConfiguracion.f_str_agregarAdicional
        Try
            Dim l_dtt As DataTable = f_dtt_consultar("select catalogo, coalesce(precioVenta, 0) precioVenta from cat_catalogo where id = @id", "@id", p_int_idCatalogo)
            If l_dtt.Rows.Count = 0 Then Return "Catálogo no existe: " & p_int_idCatalogo
            f_int_insertar("insert into doc_itemDocumento (id_documento, id_catalogo, itemDocumento, cantidadPlaneado, valorUnitarioPlaneado, eid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico) " &
                           "values (@documento, @catalogo, @item, @cantidad, @valor, @eid, 1, @fecha, @fecha, @usuario, @usuario)",
                           "@documento", p_int_idAlquiler, "@catalogo", p_int_idCatalogo, "@item", f_str_valor(l_dtt.Rows(0)("catalogo")), "@cantidad", p_dbl_cantidad,
                           "@valor", f_dbl_valor(l_dtt.Rows(0)("precioVenta")), "@eid", p_str_eid, "@fecha", Now, "@usuario", p_int_usuario)
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>Cambia texto, valor, cantidad, descuento e IVA de un ítem adicional. Devuelve "" o el error.</summary>
    Public Function f_str_editarAdicional(ByVal p_int_idItem As Integer, ByVal p_str_item As String, ByVal p_str_detalle As String, ByVal p_dbl_valor As Double, ByVal p_dbl_cantidad As Double, ByVal p_dbl_descuento As Double, ByVal p_dbl_iva As Double, ByVal p_int_usuario As Integer) As String Implements IConfiguracion.f_str_editarAdicional
        Try
            f_int_ejecutar("update doc_itemDocumento set itemDocumento = @item, detalle = @detalle, valorUnitarioPlaneado = @valor, cantidadPlaneado = @cantidad, porcdto = @descuento, porciva = @iva, " &
                           "fechaModificacion = @fecha, id_usuario_modifico = @usuario where id = @id",
                           "@item", p_str_item, "@detalle", p_str_detalle, "@valor", p_dbl_valor, "@cantidad", p_dbl_cantidad, "@descuento", p_dbl_descuento, "@iva", p_dbl_iva,
                           "@fecha", Now, "@usuario", p_int_usuario, "@id", p_int_idItem)
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    Public Function f_str_eliminarAdicional(ByVal p_int_idItem As Integer, ByVal p_int_usuario As Integer) As String Implements IConfiguracion.f_str_eliminarAdicional
        Return f_str_inactivar("doc_itemDocumento", p_int_idItem, p_int_usuario)
    End Function

    ''' <summary>Inactiva una línea del alquiler que no se ha despachado; devuelve "" o el motivo.</summary>
    Public Function f_str_eliminarDetalle(ByVal p_int_idDetalle As Integer, ByVal p_int_usuario As Integer) As String Implements IConfiguracion.f_str_eliminarDetalle
        Dim l_int_estado As Integer = f_int_valor(f_obj_escalar("select estadoalquiler from equ_detalleAlquiler where id = @id", "@id", p_int_idDetalle))
        If l_int_estado <> enu_estadoDetalleAlquiler.reservado Then Return Aplicacion.f_str_textoRecurso("res_mensajes", "detalleDespachado")
        Return f_str_inactivar("equ_detalleAlquiler", p_int_idDetalle, p_int_usuario)
    End Function

    Friend Shared Function f_str_inactivar(ByVal p_str_tabla As String, ByVal p_int_id As Integer, ByVal p_int_usuario As Integer) As String
        Try
            f_int_ejecutar("update " & p_str_tabla & " set active = 0, fechaModificacion = @fecha, id_usuario_modifico = @usuario where id = @id", "@fecha", Now, "@usuario", p_int_usuario, "@id", p_int_id)
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Reserva una unidad del modelo de equipo (catálogo) en el alquiler, sin serial: el equipo se elige al despachar.
    ''' Devuelve "correcto|" o "incorrecto|motivo".
    ''' </summary>
    Public Function f_str_reservarModeloEquipo(ByVal p_str_idAlquiler As Object, ByVal p_str_idModelos As Object, ByVal p_int_idSucursal As Integer, ByVal p_str_fechaDespacho As Object, ByVal p_str_fechaDevolucion As Object, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As String Implements IConfiguracion.f_str_reservarModeloEquipo
        If Not IsDate(p_str_fechaDespacho) OrElse Not IsDate(p_str_fechaDevolucion) OrElse CDate(p_str_fechaDevolucion) < CDate(p_str_fechaDespacho) Then
            Return respuesta.incorrecto.ToString() & "|" & Aplicacion.f_str_textoRecurso("res_mensajes", "fechadevmenorades")
        End If
        Try
            f_int_insertar("insert into equ_detalleAlquiler (`id_documento.alquiler`, id_equipo, id_catalogo, id_sucursal, cantidadSolicitada, esSerializado, estadoalquiler, detalleAlquiler, fechaDespacho_ff, fechaDevolucion_ff, eid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico) " &
                           "values (@alquiler, 0, @catalogo, @sucursal, 1, 1, @estado, (select catalogo from cat_catalogo where id = @catalogo), @despacho, @devolucion, @eid, 1, @fecha, @fecha, @usuario, @usuario)",
                           "@alquiler", f_int_valor(p_str_idAlquiler), "@catalogo", f_int_valor(p_str_idModelos), "@sucursal", p_int_idSucursal, "@estado", CInt(enu_estadoDetalleAlquiler.reservado),
                           "@despacho", CDate(p_str_fechaDespacho), "@devolucion", CDate(p_str_fechaDevolucion), "@eid", p_str_eid, "@fecha", Now, "@usuario", p_int_usuario)
            Return respuesta.correcto.ToString() & "|"
        Catch ex As Exception
            Return respuesta.incorrecto.ToString() & "|" & ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Configura el alquiler nuevo desde la cotización de origen: por cada catálogo cotizado que es tarifa
    ''' (cat_tarifaCatalogo) reserva sus elementos, los repuestos por la cantidad cotizada y los modelos de equipo una
    ''' unidad por cada unidad cotizada, entre la fecha sugerida y la de cierre del alquiler. Devuelve "" o los errores.
    ''' </summary>
    Public Function f_str_configuracionCOTALQ(ByVal p_int_idAlquiler As Integer, ByVal p_str_origen As String, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String) As String Implements IConfiguracion.f_str_configuracionCOTALQ
        Dim l_int_cotizacion As Integer = f_int_valor(p_str_origen)
        Dim l_dtt_alquiler As DataTable = f_dtt_consultar("select coalesce(fechaSugerida_fh, fecha_fh, fechaCreacion) desde, fechaCierre_ff hasta from doc_documento where id = @id", "@id", p_int_idAlquiler)
        If l_dtt_alquiler.Rows.Count = 0 OrElse IsDBNull(l_dtt_alquiler.Rows(0)("desde")) Then Return Aplicacion.f_str_textoRecurso("res_mensajes", "noSeleccionRegistro")
        Dim l_dat_desde As Date = CDate(l_dtt_alquiler.Rows(0)("desde"))
        Dim l_dat_hasta As Date = If(IsDBNull(l_dtt_alquiler.Rows(0)("hasta")), l_dat_desde, CDate(l_dtt_alquiler.Rows(0)("hasta")))
        Dim l_int_sucursal As Integer = f_int_valor(f_obj_escalar("select id_sucursal from `doc_documento.cotizacion` where id = @id", "@id", l_int_cotizacion))
        Dim l_str_errores As String = ""
        For Each l_drw_item As DataRow In f_dtt_consultar("select id_catalogo, sum(cantidadPlaneado) cantidad from doc_itemDocumento where active = 1 and id_documento = @cotizacion and id_catalogo > 0 " &
                                                          "and id_catalogo in (select id_catalogo_tarifa from cat_tarifaCatalogo where active = 1) group by id_catalogo", "@cotizacion", l_int_cotizacion).Rows
            Dim l_dbl_cantidad As Double = f_dbl_valor(l_drw_item("cantidad"))
            For Each l_drw_elemento As DataRow In f_dtt_consultar("select t.id_catalogo_elemento, case when e.id is null then 0 else 1 end esEquipo from cat_tarifaCatalogo t " &
                                                                  "left join `cat_catalogo.equipo` e on e.id = t.id_catalogo_elemento left join `cat_catalogo.repuesto` r on r.id = t.id_catalogo_elemento " &
                                                                  "where t.active = 1 and t.id_catalogo_tarifa = @tarifa and (e.id is not null or r.id is not null)", "@tarifa", f_int_valor(l_drw_item("id_catalogo"))).Rows
                Dim l_int_elemento As Integer = f_int_valor(l_drw_elemento("id_catalogo_elemento"))
                Dim l_lst_respuestas As New List(Of String)
                If f_int_valor(l_drw_elemento("esEquipo")) = 1 Then
                    For l_int_i As Integer = 1 To Math.Max(1, CInt(Math.Floor(l_dbl_cantidad)))
                        l_lst_respuestas.Add(f_str_reservarModeloEquipo(p_int_idAlquiler, l_int_elemento, l_int_sucursal, l_dat_desde, l_dat_hasta, p_int_usuario, p_str_eid))
                    Next
                Else
                    l_lst_respuestas.Add(f_str_reservarRepuestos(p_int_idAlquiler, l_int_elemento, l_dat_desde, l_dat_hasta, l_int_sucursal, l_dbl_cantidad.ToString(Globalization.CultureInfo.InvariantCulture), p_int_usuario, p_str_eid))
                End If
                For Each l_str As String In l_lst_respuestas
                    If Not l_str.StartsWith(respuesta.correcto.ToString()) Then l_str_errores &= l_str.Substring(l_str.IndexOf("|"c) + 1) & " "
                Next
            Next
        Next
        Return l_str_errores.Trim()
    End Function

    ''' <summary>
    ''' Crea las líneas del alquiler de un ítem (catálogo y cantidad) en la sucursal del cliente, entre la fecha sugerida y
    ''' la de cierre del alquiler: el equipo indicado, o una reserva por unidad si el catálogo es un modelo de equipo, o una
    ''' línea por cantidad si es un repuesto u otro elemento. Devuelve "" o los errores.
    ''' </summary>
    Public Function f_str_crearElementos(ByVal p_int_idAlquiler As Object, ByVal p_int_idCatalogo As Object, ByVal p_int_usuario As Object, ByVal p_obj_cliente As Object, ByVal p_obj_sucursal As Object,
                                         ByVal p_obj_cantidad As Object, ByVal p_str_eid As Object, ByVal p_str_uid As Object, ByVal p_obj_equipo As Object) As String Implements IConfiguracion.f_str_crearElementos
        Dim l_int_alquiler As Integer = f_int_valor(p_int_idAlquiler)
        Dim l_int_catalogo As Integer = f_int_valor(p_int_idCatalogo)
        Dim l_int_usuario As Integer = f_int_valor(p_int_usuario)
        Dim l_int_sucursal As Integer = f_int_valor(p_obj_sucursal)
        Dim l_dbl_cantidad As Double = f_dbl_valor(p_obj_cantidad)
        Dim l_str_eid As String = f_str_valor(p_str_eid)
        Dim l_dtt_alquiler As DataTable = f_dtt_consultar("select coalesce(fechaSugerida_fh, fecha_fh, fechaCreacion) desde, fechaCierre_ff hasta from doc_documento where id = @id", "@id", l_int_alquiler)
        If l_dtt_alquiler.Rows.Count = 0 OrElse IsDBNull(l_dtt_alquiler.Rows(0)("desde")) Then Return Aplicacion.f_str_textoRecurso("res_mensajes", "noSeleccionRegistro")
        Dim l_dat_desde As Date = CDate(l_dtt_alquiler.Rows(0)("desde"))
        Dim l_dat_hasta As Date = If(IsDBNull(l_dtt_alquiler.Rows(0)("hasta")), l_dat_desde, CDate(l_dtt_alquiler.Rows(0)("hasta")))
        Dim l_lst_respuestas As New List(Of String)
        If f_int_valor(p_obj_equipo) > 0 Then
            l_lst_respuestas.Add(f_str_reservarEquipo(l_int_alquiler, f_int_valor(p_obj_equipo), l_int_sucursal, l_dat_desde, l_dat_hasta, l_int_usuario, l_str_eid))
        ElseIf f_int_valor(f_obj_escalar("select count(*) from `cat_catalogo.equipo` where id = @id", "@id", l_int_catalogo)) > 0 Then
            For l_int_i As Integer = 1 To Math.Max(1, CInt(Math.Floor(l_dbl_cantidad)))
                l_lst_respuestas.Add(f_str_reservarModeloEquipo(l_int_alquiler, l_int_catalogo, l_int_sucursal, l_dat_desde, l_dat_hasta, l_int_usuario, l_str_eid))
            Next
        Else
            l_lst_respuestas.Add(f_str_reservarRepuestos(l_int_alquiler, l_int_catalogo, l_dat_desde, l_dat_hasta, l_int_sucursal, l_dbl_cantidad.ToString(Globalization.CultureInfo.InvariantCulture), l_int_usuario, l_str_eid))
        End If
        Dim l_str_errores As String = ""
        For Each l_str As String In l_lst_respuestas
            If Not l_str.StartsWith(respuesta.correcto.ToString()) Then l_str_errores &= l_str.Substring(l_str.IndexOf("|"c) + 1) & " "
        Next
        Return l_str_errores.Trim()
    End Function
End Class

''' <summary>
''' Liquidación de alquileres. Cada línea (equ_detalleAlquiler) se cobra desde el día siguiente a su última liquidación
''' (o desde el inicio de la facturación o el despacho) hasta el corte, y si ya se devolvió, hasta la devolución.
''' Unidades según el periodo del catálogo de la tarifa (cat_catalogo.otro.periodoAlquiler): hora = horas del horómetro
''' desde la última lectura, día = días, mes = días / 30. Total = valor x unidades x cantidad, menos el descuento (%),
''' más la multa. En los equipos los días de stand-by no se cobran; en los repuestos la cantidad de cada tramo sale de
''' los despachos (suman desde su fecha) y devoluciones (restan desde el día siguiente) ligados a la línea.
''' Lo liquidado queda en un documento (preliquidación) con un ítem por línea y una fila de alq_detalleLiquidacion.
''' </summary>
Public Class LiquidacionAlquiler
    Implements ILiquidacionAlquiler

    Private Shared ReadOnly m_dat_vacia As New Date(1900, 1, 1)
    Private m_dtt_equiposDespachados As DataTable

    ''' <summary>Tipo de tarifa por eventos (alq_tarifa.id_tipotarifa 9, el que lee la producción); los demás tipos que escriben las tarifas (samm_logica.enu_tipoTarifa) se liquidan por días.</summary>
    Friend Enum enu_tipoTarifa
        eventos = 9
    End Enum

    ''' <summary>Periodo de cobro del catálogo de la tarifa (cat_catalogo.otro.periodoAlquiler).</summary>
    Friend Enum enu_periodo
        hora = 1
        dia = 2
        mes = 3
    End Enum

#Region "Cálculo"

    ''' <summary>Tabla de tramos cobrados (movequipos / movrepuestos).</summary>
    Friend Shared Function f_dtt_tramos(ByVal p_str_nombre As String) As DataTable
        Dim l_dtt As New DataTable(p_str_nombre)
        l_dtt.Columns.Add("id_detallealquiler", GetType(Integer))
        l_dtt.Columns.Add("id_equipo", GetType(Integer))
        l_dtt.Columns.Add("equipo", GetType(String))
        l_dtt.Columns.Add("serial", GetType(String))
        l_dtt.Columns.Add("fechainicio", GetType(Date))
        l_dtt.Columns.Add("fechafin", GetType(Date))
        l_dtt.Columns.Add("dias", GetType(Double))
        l_dtt.Columns.Add("unidades", GetType(Double))
        l_dtt.Columns.Add("cantidad", GetType(Double))
        l_dtt.Columns.Add("valor", GetType(Double))
        l_dtt.Columns.Add("total", GetType(Double))
        Return l_dtt
    End Function

    ''' <summary>Unidades a cobrar de un tramo según el periodo.</summary>
    Friend Shared Function f_dbl_unidades(ByVal p_int_periodo As Integer, ByVal p_dbl_dias As Double, ByVal p_dbl_horas As Double) As Double
        Select Case p_int_periodo
            Case enu_periodo.hora : Return Math.Max(p_dbl_horas, 0)
            Case enu_periodo.mes : Return p_dbl_dias / 30
            Case Else : Return p_dbl_dias
        End Select
    End Function

    ''' <summary>Periodo del catálogo del ítem de la tarifa (día si no tiene).</summary>
    Friend Shared Function f_int_periodo(ByVal p_int_itemTarifa As Integer) As Integer
        If p_int_itemTarifa <= 0 Then Return enu_periodo.dia
        Dim l_int As Integer = f_int_valor(f_obj_escalar("select o.periodoAlquiler from doc_itemDocumento i inner join `cat_catalogo.otro` o on o.id = i.id_catalogo where i.id = @id", "@id", p_int_itemTarifa))
        Return If(l_int <= 0, CInt(enu_periodo.dia), l_int)
    End Function

    ''' <summary>Valor unitario del ítem de la tarifa; si no hay ítem, el dado.</summary>
    Private Shared Function f_dbl_valorTarifa(ByVal p_int_itemTarifa As Integer, ByVal p_dbl_valor As Double) As Double
        If p_int_itemTarifa <= 0 Then Return p_dbl_valor
        Dim l_obj As Object = f_obj_escalar("select valorUnitarioPlaneado from doc_itemDocumento where id = @id", "@id", p_int_itemTarifa)
        If l_obj Is Nothing OrElse IsDBNull(l_obj) Then Return p_dbl_valor
        Return f_dbl_valor(l_obj)
    End Function

    ''' <summary>Fin del periodo: el corte, o la devolución si ya se devolvió antes del corte.</summary>
    Private Shared Function f_dat_fin(ByVal p_dat_corte As Date, ByVal p_dat_devolucion As Date) As Date
        If p_dat_devolucion > m_dat_vacia AndAlso p_dat_devolucion < p_dat_corte Then Return p_dat_devolucion
        Return p_dat_corte
    End Function

    Private Shared Function f_dat_celda(ByVal p_drw As DataRow, ByVal p_str_columna As String) As Date
        If Not p_drw.Table.Columns.Contains(p_str_columna) OrElse Not IsDate(p_drw(p_str_columna)) Then Return m_dat_vacia
        Return CDate(p_drw(p_str_columna))
    End Function

    Private Shared Function f_dbl_celda(ByVal p_drw As DataRow, ByVal p_str_columna As String) As Double
        If Not p_drw.Table.Columns.Contains(p_str_columna) Then Return 0
        If TypeOf p_drw(p_str_columna) Is String Then Return Miscelanea.f_dbl_stringADouble(CStr(p_drw(p_str_columna)))
        Return f_dbl_valor(p_drw(p_str_columna))
    End Function

    ''' <summary>
    ''' Total de un equipo entre el inicio y el fin (días enteros, ambos incluidos), sin los días de stand-by; con
    ''' tarifa por hora cobra las horas del horómetro sobre la lectura anterior. Agrega el tramo a p_dtt_tramos.
    ''' </summary>
    Friend Shared Function f_dbl_calcularEquipo(ByVal p_int_detalle As Integer, ByVal p_dat_inicio As Date, ByVal p_dat_fin As Date, ByVal p_dbl_valor As Double, ByVal p_dbl_descuento As Double,
                                                ByVal p_dbl_multa As Double, ByVal p_dbl_standby As Double, ByVal p_int_periodo As Integer, ByVal p_dbl_horometro As Double,
                                                ByVal p_dtt_tramos As DataTable, ByRef p_dbl_dias As Double) As Double
        p_dbl_dias = Math.Max((p_dat_fin.Date - p_dat_inicio.Date).TotalDays + 1, 0)
        Dim l_dbl_cobrables As Double = Math.Max(p_dbl_dias - Math.Max(p_dbl_standby, 0), 0)
        Dim l_dtt_linea As DataTable = f_dtt_consultar("select d.id_equipo, e.equipo, e.equipo_serial, d.horometro from equ_detalleAlquiler d left join equ_equipo e on e.id = d.id_equipo where d.id = @id", "@id", p_int_detalle)
        Dim l_dbl_horas As Double = 0
        If l_dtt_linea.Rows.Count > 0 AndAlso p_dbl_horometro >= 0 Then
            l_dbl_horas = p_dbl_horometro - Miscelanea.f_dbl_stringADouble(f_str_valor(l_dtt_linea.Rows(0)("horometro")))
        End If
        Dim l_dbl_unidades As Double = If(p_dbl_dias > 0, f_dbl_unidades(p_int_periodo, l_dbl_cobrables, l_dbl_horas), 0)
        Dim l_dbl_total As Double = p_dbl_valor * l_dbl_unidades * (1 - p_dbl_descuento / 100)
        If p_dtt_tramos IsNot Nothing AndAlso p_dbl_dias > 0 AndAlso l_dtt_linea.Rows.Count > 0 Then
            p_dtt_tramos.Rows.Add(p_int_detalle, f_int_valor(l_dtt_linea.Rows(0)("id_equipo")), f_str_valor(l_dtt_linea.Rows(0)("equipo")), f_str_valor(l_dtt_linea.Rows(0)("equipo_serial")),
                                  p_dat_inicio.Date, p_dat_fin.Date, l_dbl_cobrables, l_dbl_unidades, 1, p_dbl_valor, Math.Round(l_dbl_total, 2))
        End If
        Return Math.Round(l_dbl_total + If(p_dbl_dias > 0, p_dbl_multa, 0), 2)
    End Function

    ''' <summary>
    ''' Cantidad de la línea de repuestos vigente en cada fecha: despachos (salidas ligadas a la línea) desde su fecha,
    ''' devoluciones (entradas ligadas) desde el día siguiente. Si no hay movimientos ligados, lo alquilado menos lo
    ''' devuelto desde el despacho.
    ''' </summary>
    Private Shared Function f_lst_movimientos(ByVal p_int_detalle As Integer) As List(Of KeyValuePair(Of Date, Double))
        Dim l_lst As New List(Of KeyValuePair(Of Date, Double))
        For Each l_drw As DataRow In f_dtt_consultar("select doc.fecha_fh, i.cantidadPlaneado, case when exists (select 1 from `doc_documento.entrada` en where en.id = doc.id) then -1 else 1 end signo " &
                                                     "from alq_detallealquiler_itemdocumento x inner join doc_itemDocumento i on i.id = x.id_itemdocumento and i.active = 1 " &
                                                     "inner join doc_documento doc on doc.id = i.id_documento and doc.active = 1 " &
                                                     "where x.active = 1 and x.id_detallealquiler = @detalle and (exists (select 1 from `doc_documento.entrada` en where en.id = doc.id) or exists (select 1 from `doc_documento.salida` sa where sa.id = doc.id))",
                                                     "@detalle", p_int_detalle).Rows
            If Not IsDate(l_drw("fecha_fh")) Then Continue For
            Dim l_int_signo As Integer = f_int_valor(l_drw("signo"))
            Dim l_dat As Date = CDate(l_drw("fecha_fh")).Date
            l_lst.Add(New KeyValuePair(Of Date, Double)(If(l_int_signo < 0, l_dat.AddDays(1), l_dat), l_int_signo * f_dbl_valor(l_drw("cantidadPlaneado"))))
        Next
        If l_lst.Count = 0 Then
            Dim l_dtt As DataTable = f_dtt_consultar("select fechaDespacho_ff, cantidadalquilada, cantidaddevuelta from equ_detalleAlquiler where id = @id", "@id", p_int_detalle)
            If l_dtt.Rows.Count > 0 AndAlso IsDate(l_dtt.Rows(0)("fechaDespacho_ff")) Then
                l_lst.Add(New KeyValuePair(Of Date, Double)(CDate(l_dtt.Rows(0)("fechaDespacho_ff")).Date,
                                                             Miscelanea.f_dbl_stringADouble(f_str_valor(l_dtt.Rows(0)("cantidadalquilada"))) - Miscelanea.f_dbl_stringADouble(f_str_valor(l_dtt.Rows(0)("cantidaddevuelta")))))
            End If
        End If
        Return l_lst
    End Function

    ''' <summary>
    ''' Total de una línea de repuestos entre el inicio y el fin: un tramo por cada cambio de cantidad, cada uno
    ''' valor x unidades x cantidad; luego el descuento y la multa. Agrega los tramos a p_dtt_tramos.
    ''' </summary>
    Friend Shared Function f_dbl_calcularRepuesto(ByVal p_int_detalle As Integer, ByVal p_dat_inicio As Date, ByVal p_dat_fin As Date, ByVal p_dbl_valor As Double, ByVal p_dbl_descuento As Double,
                                                  ByVal p_dbl_multa As Double, ByVal p_int_periodo As Integer, ByVal p_dtt_tramos As DataTable, ByRef p_dbl_dias As Double) As Double
        Dim l_dat_inicio As Date = p_dat_inicio.Date
        Dim l_dat_limite As Date = p_dat_fin.Date.AddDays(1)
        p_dbl_dias = Math.Max((l_dat_limite - l_dat_inicio).TotalDays, 0)
        If p_dbl_dias <= 0 Then Return 0
        Dim l_lst_mov As List(Of KeyValuePair(Of Date, Double)) = f_lst_movimientos(p_int_detalle)
        Dim l_lst_cortes As New List(Of Date) From {l_dat_inicio, l_dat_limite}
        For Each l_kvp In l_lst_mov
            If l_kvp.Key > l_dat_inicio AndAlso l_kvp.Key < l_dat_limite AndAlso Not l_lst_cortes.Contains(l_kvp.Key) Then l_lst_cortes.Add(l_kvp.Key)
        Next
        l_lst_cortes.Sort()
        Dim l_str_catalogo As String = f_str_valor(f_obj_escalar("select c.catalogo from equ_detalleAlquiler d left join cat_catalogo c on c.id = d.id_catalogo where d.id = @id", "@id", p_int_detalle))
        Dim l_dbl_subtotal As Double = 0
        For l_int_i As Integer = 0 To l_lst_cortes.Count - 2
            Dim l_dat_desde As Date = l_lst_cortes(l_int_i)
            Dim l_dbl_cantidad As Double = l_lst_mov.Where(Function(m) m.Key <= l_dat_desde).Sum(Function(m) m.Value)
            If l_dbl_cantidad <= 0 Then Continue For
            Dim l_dbl_diasTramo As Double = (l_lst_cortes(l_int_i + 1) - l_dat_desde).TotalDays
            Dim l_dbl_unidades As Double = f_dbl_unidades(p_int_periodo, l_dbl_diasTramo, 0)
            Dim l_dbl_tramo As Double = p_dbl_valor * l_dbl_unidades * l_dbl_cantidad
            l_dbl_subtotal += l_dbl_tramo
            If p_dtt_tramos IsNot Nothing Then
                p_dtt_tramos.Rows.Add(p_int_detalle, 0, l_str_catalogo, "", l_dat_desde, l_lst_cortes(l_int_i + 1).AddDays(-1), l_dbl_diasTramo, l_dbl_unidades, l_dbl_cantidad, p_dbl_valor, Math.Round(l_dbl_tramo, 2))
            End If
        Next
        Return Math.Round(l_dbl_subtotal * (1 - p_dbl_descuento / 100) + p_dbl_multa, 2)
    End Function

    ''' <summary>
    ''' Total de las líneas de equipos de p_dtt_dias (id_detalle, id_itemtarifa, valor, porcdto, valormulta, standby,
    ''' horometro, fechaUltimaFactura_fh = inicio, fechaAFacturar = corte, devolucion). Deja en cada fila el corte
    ''' efectivo (fechaAFacturar, no después de la devolución) y los días (diascalculo); p_dtt_equipos recibe los tramos.
    ''' </summary>
    Public Function f_dbl_TotalEquipos(ByVal p_dtt_dias As DataTable, ByRef p_dtt_equipos As DataTable, ByVal p_int_idAlquiler As Integer) As Double Implements ILiquidacionAlquiler.f_dbl_TotalEquipos
        p_dtt_equipos = f_dtt_tramos("movequipos")
        Dim l_dbl_total As Double = 0
        If p_dtt_dias Is Nothing Then Return 0
        For Each l_drw As DataRow In p_dtt_dias.Rows
            Dim l_int_detalle As Integer = f_int_valor(l_drw("id_detalle"))
            Dim l_int_item As Integer = CInt(f_dbl_celda(l_drw, "id_itemtarifa"))
            Dim l_dat_fin As Date = f_dat_fin(f_dat_celda(l_drw, "fechaAFacturar"), f_dat_celda(l_drw, "devolucion"))
            Dim l_dbl_dias As Double
            Dim l_dbl_linea As Double = f_dbl_calcularEquipo(l_int_detalle, f_dat_celda(l_drw, "fechaUltimaFactura_fh"), l_dat_fin, f_dbl_valorTarifa(l_int_item, f_dbl_celda(l_drw, "valor")),
                                                             f_dbl_celda(l_drw, "porcdto"), f_dbl_celda(l_drw, "valormulta"), f_dbl_celda(l_drw, "standby"), f_int_periodo(l_int_item),
                                                             If(l_drw.Table.Columns.Contains("horometro") AndAlso Not IsDBNull(l_drw("horometro")), f_dbl_celda(l_drw, "horometro"), -1), p_dtt_equipos, l_dbl_dias)
            If l_drw.Table.Columns.Contains("fechaAFacturar") Then l_drw("fechaAFacturar") = l_dat_fin
            If l_drw.Table.Columns.Contains("diascalculo") Then l_drw("diascalculo") = l_dbl_dias
            If l_drw.Table.Columns.Contains("total") Then l_drw("total") = l_dbl_linea
            l_dbl_total += l_dbl_linea
        Next
        Return Math.Round(l_dbl_total, 2)
    End Function

    ''' <summary>Como f_dbl_TotalEquipos, para líneas de repuestos (cantidad por tramos); p_dtt_repuestos recibe los tramos.</summary>
    Public Function f_dbl_totalRepuestos(ByVal p_dtt_dias As DataTable, ByRef p_dtt_repuestos As DataTable, ByVal p_int_idAlquiler As Integer) As Double Implements ILiquidacionAlquiler.f_dbl_totalRepuestos
        p_dtt_repuestos = f_dtt_tramos("movrepuestos")
        Dim l_dbl_total As Double = 0
        If p_dtt_dias Is Nothing Then Return 0
        For Each l_drw As DataRow In p_dtt_dias.Rows
            Dim l_int_item As Integer = CInt(f_dbl_celda(l_drw, "id_itemtarifa"))
            Dim l_dat_fin As Date = f_dat_fin(f_dat_celda(l_drw, "fechaAFacturar"), f_dat_celda(l_drw, "devolucion"))
            Dim l_dbl_dias As Double
            Dim l_dbl_linea As Double = f_dbl_calcularRepuesto(f_int_valor(l_drw("id_detalle")), f_dat_celda(l_drw, "fechaUltimaFactura_fh"), l_dat_fin, f_dbl_valorTarifa(l_int_item, f_dbl_celda(l_drw, "valor")),
                                                               f_dbl_celda(l_drw, "porcdto"), f_dbl_celda(l_drw, "valormulta"), f_int_periodo(l_int_item), p_dtt_repuestos, l_dbl_dias)
            If l_drw.Table.Columns.Contains("fechaAFacturar") Then l_drw("fechaAFacturar") = l_dat_fin
            If l_drw.Table.Columns.Contains("diascalculo") Then l_drw("diascalculo") = l_dbl_dias
            If l_drw.Table.Columns.Contains("total") Then l_drw("total") = l_dbl_linea
            l_dbl_total += l_dbl_linea
        Next
        Return Math.Round(l_dbl_total, 2)
    End Function

#End Region

#Region "Datos del alquiler"

    ''' <summary>Primer inicio de cobro de una línea: el día siguiente a su última liquidación, o el inicio de la facturación, o el despacho.</summary>
    Private Shared Function f_dat_inicioCobro(ByVal p_drw As DataRow) As Date
        If IsDate(p_drw("fechaUltimaFactura_fh")) AndAlso CDate(p_drw("fechaUltimaFactura_fh")) > m_dat_vacia Then Return CDate(p_drw("fechaUltimaFactura_fh")).Date.AddDays(1)
        If IsDate(p_drw("fechaInicioFactura_fh")) AndAlso CDate(p_drw("fechaInicioFactura_fh")) > m_dat_vacia Then Return CDate(p_drw("fechaInicioFactura_fh")).Date
        If IsDate(p_drw("fechaDespacho_ff")) Then Return CDate(p_drw("fechaDespacho_ff")).Date
        Return m_dat_vacia
    End Function

    ''' <summary>Líneas por liquidar del alquiler (equipos o repuestos) con su tarifa y su periodo por liquidar.</summary>
    Private Shared Function f_dtt_lineas(ByVal p_int_idAlquiler As Integer, ByVal p_bol_equipos As Boolean, ByVal p_bol_mesVencido As Boolean) As DataTable
        Dim l_dtt As DataTable = f_dtt_consultar("select d.id id_detalle, coalesce(d.id_equipo, 0) id_equipo, d.id_catalogo, coalesce(e.equipo, c.catalogo) detalle, coalesce(e.equipo_serial, c.codigoInventario) serial, c.catalogo, " &
                                                 "d.fechaDespacho_ff, d.fechaDevolucion_ff, d.fechaUltimaFactura_fh, d.fechaInicioFactura_fh, d.estadoalquiler, d.valorMulta, d.horometro, d.cantidadalquilada, d.cantidaddevuelta, s.sucursal ubicacion, " &
                                                 "(select concat(coalesce(doc.prefijo, ''), '-', coalesce(doc.documento_numero, '')) from alq_detallealquiler_itemdocumento x inner join doc_itemDocumento i on i.id = x.id_itemdocumento " &
                                                 " inner join doc_documento doc on doc.id = i.id_documento inner join `doc_documento.entrada` en on en.id = doc.id where x.active = 1 and x.id_detallealquiler = d.id order by doc.id desc limit 1) docentrada, " &
                                                 "(select t.id_itemdocumento from alq_tarifa t where t.active = 1 and t.id_detallealquiler = d.id order by t.id limit 1) id_itemtarifa, " &
                                                 "(select t.id_tipotarifa from alq_tarifa t where t.active = 1 and t.id_detallealquiler = d.id order by t.id limit 1) tipotarifa " &
                                                 "from equ_detalleAlquiler d left join equ_equipo e on e.id = d.id_equipo left join cat_catalogo c on c.id = d.id_catalogo left join ter_sucursal s on s.id = d.id_sucursal " &
                                                 "where d.active = 1 and d.`id_documento.alquiler` = @alquiler and d.estadoalquiler in (@despachado, @alquilado, @devuelto) and " &
                                                 If(p_bol_equipos, "coalesce(d.id_equipo, 0) > 0", "coalesce(d.id_equipo, 0) = 0") & " order by d.id",
                                                 "@alquiler", p_int_idAlquiler, "@despachado", CInt(enu_estadoDetalleAlquiler.despachado), "@alquilado", CInt(enu_estadoDetalleAlquiler.alquilado), "@devuelto", CInt(enu_estadoDetalleAlquiler.devuelto))
        Dim l_dtt_lineas As New DataTable(If(p_bol_equipos, "equipo", "repuesto"))
        For Each l_str As String In {"id_detalle", "id_equipo", "id_catalogo", "id_itemtarifa", "tipotarifa", "periodoalquiler"}
            l_dtt_lineas.Columns.Add(l_str, GetType(Integer))
        Next
        For Each l_str As String In {"detalle", "serial", "catalogo", "ubicacion", "horometrodespacho", "horometrodevolucion"}
            l_dtt_lineas.Columns.Add(l_str, GetType(String))
        Next
        ' Documento de la devolución (texto); nulo mientras la línea no se ha devuelto.
        l_dtt_lineas.Columns.Add("docdevolucion", GetType(String))
        For Each l_str As String In {"despacho", "devolucion", "fechaUltimaFactura_fh", "ultimafac", "fechaAFacturar", "ultimaLectura"}
            l_dtt_lineas.Columns.Add(l_str, GetType(Date))
        Next
        For Each l_str As String In {"cantidad", "valor", "porcdto", "valormulta", "standby", "horometro", "diascalculo", "total"}
            l_dtt_lineas.Columns.Add(l_str, GetType(Double))
        Next
        l_dtt_lineas.Columns.Add("checked", GetType(Boolean))
        For Each l_drw As DataRow In l_dtt.Rows
            Dim l_dat_inicio As Date = f_dat_inicioCobro(l_drw)
            Dim l_bol_devuelto As Boolean = f_int_valor(l_drw("estadoalquiler")) = enu_estadoDetalleAlquiler.devuelto AndAlso IsDate(l_drw("fechaDevolucion_ff"))
            Dim l_dat_devolucion As Date = If(l_bol_devuelto, CDate(l_drw("fechaDevolucion_ff")).Date, m_dat_vacia)
            ' Una línea devuelta y liquidada hasta su devolución ya no tiene nada por liquidar.
            If l_bol_devuelto AndAlso l_dat_inicio > l_dat_devolucion Then Continue For
            Dim l_drw_linea As DataRow = l_dtt_lineas.NewRow()
            For Each l_str As String In {"id_detalle", "id_equipo", "id_catalogo", "detalle", "serial", "catalogo", "ubicacion"}
                l_drw_linea(l_str) = If(IsDBNull(l_drw(l_str)), If(l_dtt_lineas.Columns(l_str).DataType Is GetType(Integer), CObj(0), CObj("")), l_drw(l_str))
            Next
            Dim l_int_item As Integer = f_int_valor(l_drw("id_itemtarifa"))
            l_drw_linea("id_itemtarifa") = l_int_item
            l_drw_linea("tipotarifa") = f_int_valor(l_drw("tipotarifa"))
            l_drw_linea("periodoalquiler") = f_int_periodo(l_int_item)
            l_drw_linea("valor") = f_dbl_valorTarifa(l_int_item, 0)
            l_drw_linea("porcdto") = f_dbl_valor(f_obj_escalar("select porcdto from doc_itemDocumento where id = @id", "@id", l_int_item))
            l_drw_linea("horometrodespacho") = f_str_valor(l_drw("horometro"))
            l_drw_linea("horometrodevolucion") = ""
            l_drw_linea("docdevolucion") = If(l_bol_devuelto, CObj(f_str_valor(l_drw("docentrada"))), DBNull.Value)
            l_drw_linea("despacho") = If(IsDate(l_drw("fechaDespacho_ff")), CDate(l_drw("fechaDespacho_ff")), m_dat_vacia)
            l_drw_linea("devolucion") = l_dat_devolucion
            l_drw_linea("fechaUltimaFactura_fh") = l_dat_inicio
            l_drw_linea("ultimafac") = l_dat_inicio
            ' Mes vencido: se liquida hasta hoy; mes anticipado: el mes que empieza.
            l_drw_linea("fechaAFacturar") = If(p_bol_mesVencido, Today, l_dat_inicio.AddMonths(1).AddDays(-1))
            l_drw_linea("ultimaLectura") = Today
            l_drw_linea("cantidad") = If(p_bol_equipos, 1, Miscelanea.f_dbl_stringADouble(f_str_valor(l_drw("cantidadalquilada"))) - Miscelanea.f_dbl_stringADouble(f_str_valor(l_drw("cantidaddevuelta"))))
            l_drw_linea("valormulta") = f_dbl_valor(l_drw("valorMulta"))
            l_drw_linea("standby") = 0
            l_drw_linea("horometro") = -1
            l_drw_linea("checked") = False
            l_dtt_lineas.Rows.Add(l_drw_linea)
        Next
        Return l_dtt_lineas
    End Function

    ''' <summary>
    ''' Ítems adicionales del alquiler (ni de una línea ni de una tarifa) con lo que falta por liquidar: cantidad
    ''' planeada menos la ya liquidada; opcionalmente de un catálogo y creados en un periodo.
    ''' </summary>
    Private Shared Function f_dtt_adicionales(ByVal p_int_idAlquiler As Integer, ByVal p_int_idCatalogo As Integer, ByVal p_dat_inicio As Date, ByVal p_dat_fin As Date) As DataTable
        Dim l_dtt As DataTable = f_dtt_consultar("select i.id id_item, i.id_catalogo, i.itemDocumento item, i.detalle, coalesce(i.valorUnitarioPlaneado, 0) valor, coalesce(i.porcdto, 0) porcdto, coalesce(i.porciva, 0) porciva, " &
                                                 "coalesce(i.cantidadPlaneado, 0) cantidadplaneado, coalesce(i.cantidadEjecutado, 0) cantidadejecutado, " &
                                                 "coalesce((select sum(l.cantidad) from alq_detalleLiquidacion l where l.active = 1 and l.id_itemDocumento_origen = i.id), 0) cantidadfacturado, " &
                                                 "i.fechaCreacion fechainicio from doc_itemDocumento i where i.active = 1 and i.id_documento = @alquiler " &
                                                 "and not exists (select 1 from alq_detallealquiler_itemdocumento x where x.active = 1 and x.id_itemdocumento = i.id) " &
                                                 "and not exists (select 1 from alq_tarifa t where t.active = 1 and t.id_itemdocumento = i.id) " &
                                                 "and (@catalogo = 0 or (i.id_catalogo = @catalogo and i.fechaCreacion >= @inicio and i.fechaCreacion <= @fin)) order by i.id",
                                                 "@alquiler", p_int_idAlquiler, "@catalogo", p_int_idCatalogo, "@inicio", p_dat_inicio, "@fin", p_dat_fin).Copy()
        l_dtt.TableName = "adicional"
        For Each l_str As String In {"cantidad", "cantidadfac", "totaleje", "total"}
            l_dtt.Columns.Add(l_str, GetType(Double))
        Next
        l_dtt.Columns.Add("fechafin", GetType(Date))
        l_dtt.Columns.Add("checked", GetType(Boolean))
        For Each l_drw As DataRow In l_dtt.Rows
            Dim l_dbl_pendiente As Double = Math.Max(f_dbl_valor(l_drw("cantidadplaneado")) - f_dbl_valor(l_drw("cantidadfacturado")), 0)
            l_drw("cantidad") = l_dbl_pendiente
            l_drw("cantidadfac") = f_dbl_valor(l_drw("cantidadfacturado"))
            l_drw("totaleje") = Math.Round(f_dbl_valor(l_drw("valor")) * f_dbl_valor(l_drw("cantidadfacturado")) * (1 - f_dbl_valor(l_drw("porcdto")) / 100), 2)
            l_drw("total") = Math.Round(f_dbl_valor(l_drw("valor")) * l_dbl_pendiente * (1 - f_dbl_valor(l_drw("porcdto")) / 100), 2)
            l_drw("fechafin") = If(p_int_idCatalogo > 0, p_dat_fin, Today)
            l_drw("checked") = False
        Next
        Return l_dtt
    End Function

    ''' <summary>
    ''' Datos para liquidar el alquiler: tablas equipo y repuesto (líneas con tarifa, periodo y total a la fecha de
    ''' corte propuesta), tarifas (view_alq_tarifa de sus líneas), cobro (liquidaciones ya registradas), adicional,
    ''' evento (eventos de producción por liquidar de los equipos con tarifa por eventos), movequipos y movrepuestos
    ''' (tramos cobrados).
    ''' </summary>
    Public Function f_ds_obtenerdatosAlquiler(ByVal p_int_idAlquiler As Integer) As DataSet Implements ILiquidacionAlquiler.f_ds_obtenerdatosAlquiler
        Dim l_dts As New DataSet
        Dim l_bol_mesVencido As Boolean = f_bol_valor(f_obj_escalar("select mesVencido from `doc_documento.alquiler` where id = @id", "@id", p_int_idAlquiler))
        Dim l_dtt_equipos As DataTable = f_dtt_lineas(p_int_idAlquiler, True, l_bol_mesVencido)
        Dim l_dtt_repuestos As DataTable = f_dtt_lineas(p_int_idAlquiler, False, l_bol_mesVencido)
        Dim l_dtt_movEquipos As DataTable = Nothing
        Dim l_dtt_movRepuestos As DataTable = Nothing
        Dim l_dtt_calculo As DataTable = l_dtt_equipos.Clone()
        For Each l_drw As DataRow In l_dtt_equipos.Select("tipotarifa <> " & CInt(enu_tipoTarifa.eventos))
            l_dtt_calculo.ImportRow(l_drw)
        Next
        f_dbl_TotalEquipos(l_dtt_calculo, l_dtt_movEquipos, p_int_idAlquiler)
        For Each l_drw As DataRow In l_dtt_calculo.Rows
            Dim l_drw_linea As DataRow = l_dtt_equipos.Select("id_detalle = " & CInt(l_drw("id_detalle")))(0)
            l_drw_linea("fechaAFacturar") = l_drw("fechaAFacturar")
            l_drw_linea("diascalculo") = l_drw("diascalculo")
            l_drw_linea("total") = l_drw("total")
        Next
        For Each l_drw As DataRow In l_dtt_equipos.Select("tipotarifa = " & CInt(enu_tipoTarifa.eventos))
            l_drw("total") = 0
            l_drw("diascalculo") = 0
        Next
        f_dbl_totalRepuestos(l_dtt_repuestos, l_dtt_movRepuestos, p_int_idAlquiler)
        Dim l_dtt_tarifas As DataTable = f_dtt_consultar("select * from view_alq_tarifa where active = 1 and `equ_detalleAlquiler_id_documento.alquiler` = @alquiler order by id", "@alquiler", p_int_idAlquiler).Copy()
        l_dtt_tarifas.TableName = "tarifas"
        Dim l_dtt_cobro As DataTable = f_dtt_consultar("select l.id_detalleAlquiler id_detallealquiler, doc.id id_documento, concat(coalesce(doc.prefijo, ''), '-', coalesce(doc.documento_numero, '')) documento, " &
                                                       "l.fechaInicio_fh fechaInicio, l.fechaFin_fh fechaFin, l.cantidad cantidadEjecutado, i.valorUnitarioPlaneado valor, l.dias, l.saldo, i.totalPlaneado total, doc.fecha_fh fechacierre " &
                                                       "from alq_detalleLiquidacion l inner join doc_itemDocumento i on i.id = l.id_itemDocumento inner join doc_documento doc on doc.id = i.id_documento " &
                                                       "inner join equ_detalleAlquiler d on d.id = l.id_detalleAlquiler where l.active = 1 and d.`id_documento.alquiler` = @alquiler order by l.fechaInicio_fh",
                                                       "@alquiler", p_int_idAlquiler).Copy()
        l_dtt_cobro.TableName = "cobro"
        Dim l_dtt_eventos As New DataTable
        For Each l_str As String In {"id_equipo", "id_detalle", "tipotarifa"}
            l_dtt_eventos.Columns.Add(l_str, GetType(Integer))
        Next
        l_dtt_eventos.Columns.Add("detalle", GetType(String))
        l_dtt_eventos.Columns.Add("fechaafacturar", GetType(Date))
        l_dtt_eventos.Columns.Add("fechaUltimaFactura_fh", GetType(Date))
        For Each l_drw As DataRow In l_dtt_equipos.Select("tipotarifa = " & CInt(enu_tipoTarifa.eventos))
            l_dtt_eventos.Rows.Add(l_drw("id_equipo"), l_drw("id_detalle"), l_drw("tipotarifa"), l_drw("detalle"), f_dat_fin(If(l_bol_mesVencido, Today, CDate(l_drw("fechaAFacturar"))), CDate(l_drw("devolucion"))), l_drw("fechaUltimaFactura_fh"))
        Next
        l_dts.Tables.Add(l_dtt_equipos)
        l_dts.Tables.Add(l_dtt_repuestos)
        l_dts.Tables.Add(l_dtt_tarifas)
        l_dts.Tables.Add(l_dtt_cobro)
        l_dts.Tables.Add(f_dtt_adicionales(p_int_idAlquiler, 0, Date.MinValue, Date.MaxValue))
        l_dts.Tables.Add(f_dtt_obtenerEventosAlquiler(p_int_idAlquiler, l_dtt_eventos, l_dtt_repuestos, l_dtt_tarifas))
        l_dts.Tables.Add(l_dtt_movEquipos)
        l_dts.Tables.Add(l_dtt_movRepuestos)
        Return l_dts
    End Function

    ''' <summary>Guarda los equipos recién despachados para la liquidación anticipada que sigue; devuelve la misma tabla.</summary>
    Public Function f_dtt_asignarEquiposDespachados(ByVal p_dtt_equipos As DataTable) As DataTable Implements ILiquidacionAlquiler.f_dtt_asignarEquiposDespachados
        m_dtt_equiposDespachados = p_dtt_equipos
        Return m_dtt_equiposDespachados
    End Function

    ''' <summary>Ítems adicionales del catálogo en el documento de alquiler creados en el periodo, con lo que falta por liquidar (columnas de la tabla adicional).</summary>
    Public Function f_dtt_obtenerAdicional(ByVal p_int_idAlquiler As Integer, ByVal p_int_idCatalogo As Integer, ByVal p_dat_inicio As Date, ByVal p_dat_fin As Date) As DataTable Implements ILiquidacionAlquiler.f_dtt_obtenerAdicional
        Return f_dtt_adicionales(p_int_idAlquiler, p_int_idCatalogo, p_dat_inicio, p_dat_fin)
    End Function

    ''' <summary>
    ''' Eventos de producción por liquidar de los equipos de p_dtt_eventos (id_equipo, id_detalle, detalle,
    ''' fechaUltimaFactura_fh, fechaafacturar): cada elemento (dis_evento_catalogo) de los eventos del equipo en el
    ''' alquiler, iniciados en el periodo y no liquidados, a su precio por la cantidad, con el descuento y el IVA de la
    ''' tarifa de ese catálogo en la línea (p_dtt_tarifas).
    ''' </summary>
    Public Function f_dtt_obtenerEventosAlquiler(ByVal p_int_idAlquiler As Integer, ByVal p_dtt_eventos As DataTable, ByVal p_dtt_repuestos As DataTable, ByVal p_dtt_tarifas As DataTable) As DataTable Implements ILiquidacionAlquiler.f_dtt_obtenerEventosAlquiler
        Dim l_dtt As New DataTable("evento")
        For Each l_str As String In {"id_detalle", "id_equipo", "id_itemfactura", "id_catalogo", "id_itemALQ", "id_evento", "id_documentoFALTA", "tipotarifa"}
            l_dtt.Columns.Add(l_str, GetType(Integer))
        Next
        l_dtt.Columns.Add("detalle", GetType(String))
        l_dtt.Columns.Add("catalogo", GetType(String))
        l_dtt.Columns.Add("codigo", GetType(String))
        For Each l_str As String In {"fechaevento", "fechaeventofin", "fechaUltimaFactura_fh", "fechaafacturar"}
            l_dtt.Columns.Add(l_str, GetType(Date))
        Next
        For Each l_str As String In {"precio", "cantidad", "descuento", "porciva", "total"}
            l_dtt.Columns.Add(l_str, GetType(Double))
        Next
        l_dtt.Columns.Add("checked", GetType(Boolean))
        If p_dtt_eventos Is Nothing Then Return l_dtt
        For Each l_drw_equipo As DataRow In p_dtt_eventos.Rows
            Dim l_int_detalle As Integer = f_int_valor(l_drw_equipo("id_detalle"))
            Dim l_dat_desde As Date = f_dat_celda(l_drw_equipo, "fechaUltimaFactura_fh").Date
            Dim l_dat_hasta As Date = f_dat_celda(l_drw_equipo, "fechaafacturar").Date.AddDays(1)
            For Each l_drw As DataRow In f_dtt_consultar("select distinct ec.id, ec.id_evento, ec.id_catalogo, c.catalogo, ev.codigo, ev.fechaHoraInicio_ff, ev.fechaHoraEstimada_fh, coalesce(ec.cantidad, 0) cantidad, coalesce(ec.valorUnitario, 0) valorUnitario " &
                                                         "from dis_evento_catalogo ec inner join dis_evento ev on ev.id = ec.id_evento and ev.active = 1 left join cat_catalogo c on c.id = ec.id_catalogo " &
                                                         "inner join equ_trazabilidad tz on tz.id_evento = ev.id and tz.active = 1 and tz.`id_documento.alquiler` = @alquiler " &
                                                         "where ec.active = 1 and ev.id_equipo = @equipo and ev.fechaHoraInicio_ff >= @desde and ev.fechaHoraInicio_ff < @hasta " &
                                                         "and not exists (select 1 from alq_detalleLiquidacion l where l.active = 1 and l.id_evento_catalogo = ec.id) order by ev.fechaHoraInicio_ff, ec.id",
                                                         "@alquiler", p_int_idAlquiler, "@equipo", f_int_valor(l_drw_equipo("id_equipo")), "@desde", l_dat_desde, "@hasta", l_dat_hasta).Rows
                Dim l_dbl_descuento As Double = 0
                Dim l_dbl_iva As Double = 0
                If p_dtt_tarifas IsNot Nothing AndAlso p_dtt_tarifas.Columns.Contains("doc_itemDocumento_id_catalogo") Then
                    Dim l_drwV_tarifa() As DataRow = p_dtt_tarifas.Select("id_detallealquiler = " & l_int_detalle & " and doc_itemDocumento_id_catalogo = " & f_int_valor(l_drw("id_catalogo")))
                    If l_drwV_tarifa.Length > 0 Then
                        l_dbl_descuento = f_dbl_valor(l_drwV_tarifa(0)("doc_itemDocumento_porcdto"))
                        l_dbl_iva = f_dbl_valor(l_drwV_tarifa(0)("doc_itemDocumento_porciva"))
                    End If
                End If
                Dim l_dbl_precio As Double = f_dbl_valor(l_drw("valorUnitario"))
                Dim l_dbl_cantidad As Double = f_dbl_valor(l_drw("cantidad"))
                l_dtt.Rows.Add(l_int_detalle, l_drw_equipo("id_equipo"), l_drw("id_catalogo"), l_drw("id_catalogo"), l_drw("id"), l_drw("id_evento"), 0, CInt(enu_tipoTarifa.eventos),
                               f_str_valor(l_drw_equipo("detalle")), f_str_valor(l_drw("catalogo")), f_str_valor(l_drw("codigo")),
                               l_drw("fechaHoraInicio_ff"), If(IsDate(l_drw("fechaHoraEstimada_fh")), l_drw("fechaHoraEstimada_fh"), l_drw("fechaHoraInicio_ff")), l_dat_desde, l_dat_hasta.AddDays(-1),
                               l_dbl_precio, l_dbl_cantidad, l_dbl_descuento, l_dbl_iva, Math.Round(l_dbl_precio * l_dbl_cantidad * (1 - l_dbl_descuento / 100), 2), False)
            Next
        Next
        Return l_dtt
    End Function

    ''' <summary>
    ''' Alquileres que cumplen el filtro del llamador (que ya limita a los de última factura anterior al corte), con la
    ''' columna checked (sin marcar) para elegirlos.
    ''' </summary>
    Public Function f_dtt_obtenerLiquidacionMasiva(ByVal p_str_filtro As String, ByVal p_dat_corte As Date) As DataTable Implements ILiquidacionAlquiler.f_dtt_obtenerLiquidacionMasiva
        Dim l_dtt As DataTable = f_dtt_consultar("select * from view_doc_documento_alquiler where active = 1 and (" & If(String.IsNullOrWhiteSpace(p_str_filtro), "1=0", p_str_filtro) & ") order by id")
        l_dtt.Columns.Add("checked", GetType(Boolean)).DefaultValue = False
        For Each l_drw As DataRow In l_dtt.Rows
            l_drw("checked") = False
        Next
        Return l_dtt
    End Function

#End Region

#Region "Registro"

    ''' <summary>Anula las líneas de liquidación del documento (factura) y devuelve "" o el error.</summary>
    Public Function f_str_cancelarLiquidacion(ByVal p_int_idDocumento As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As String Implements ILiquidacionAlquiler.f_str_cancelarLiquidacion
        Try
            f_int_ejecutar("update alq_detalleLiquidacion set active = 0, fechaModificacion = @fecha, id_usuario_modifico = @usuario " &
                           "where id_itemDocumento in (select id from doc_itemDocumento where id_documento = @documento)",
                           "@fecha", Now, "@usuario", p_int_usuario, "@documento", p_int_idDocumento)
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Documento de liquidación nuevo del subtipo: siguiente consecutivo, primer estado de su tipo, cliente del
    ''' alquiler, número y fecha de la factura; con su fila en doc_documento.cotizacion (sucursal del cliente).
    ''' </summary>
    Private Shared Function f_int_crearLiquidacion(ByVal p_int_idAlquiler As Integer, ByVal p_int_idSubtipo As Integer, ByVal p_str_numFactura As String, ByVal p_dat_fechaFactura As Date,
                                                   ByVal p_int_idSucursal As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As Integer
        Dim l_dtt_subtipo As DataTable = f_dtt_consultar("select id_tipoDocumento, prefijo from doc_subtipoDocumento where id = @id and active = 1", "@id", p_int_idSubtipo)
        If l_dtt_subtipo.Rows.Count = 0 Then Return 0
        Dim l_int_tipo As Integer = f_int_valor(l_dtt_subtipo.Rows(0)("id_tipoDocumento"))
        Dim l_int_numero As Integer = capadatos.samm_datos.doc_documento.f_int_siguienteNumero(p_int_idSubtipo)
        Dim l_int_estado As Integer = f_int_valor(f_obj_escalar("select id from doc_estadoTipoDocumento where active = 1 and id_tipoDocumento = @tipo order by orden, id", "@tipo", l_int_tipo))
        Dim l_int_cliente As Integer = f_int_valor(f_obj_escalar("select id_tercero_cliente from doc_documento where id = @id", "@id", p_int_idAlquiler))
        Dim l_int_id As Integer = f_int_insertar("insert into doc_documento (id_tipoDocumento, id_subtipoDocumento, id_estadoTipoDocumento, id_tercero_cliente, prefijo, documento_numero, documento_codigo, fecha_fh, id_documento, " &
                                                 "eid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico) " &
                                                 "values (@tipo, @subtipo, @estado, @cliente, @prefijo, @numero, @factura, @fecha, @alquiler, @eid, 1, @ahora, @ahora, @usuario, @usuario)",
                                                 "@tipo", l_int_tipo, "@subtipo", p_int_idSubtipo, "@estado", l_int_estado, "@cliente", l_int_cliente, "@prefijo", f_str_valor(l_dtt_subtipo.Rows(0)("prefijo")),
                                                 "@numero", l_int_numero, "@factura", If(p_str_numFactura, ""), "@fecha", p_dat_fechaFactura, "@alquiler", p_int_idAlquiler,
                                                 "@eid", p_str_eid, "@ahora", Now, "@usuario", p_int_usuario)
        f_int_ejecutar("insert into `doc_documento.cotizacion` (id, id_sucursal, eid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico) " &
                       "values (@id, @sucursal, @eid, 1, @ahora, @ahora, @usuario, @usuario)",
                       "@id", l_int_id, "@sucursal", p_int_idSucursal, "@eid", p_str_eid, "@ahora", Now, "@usuario", p_int_usuario)
        Return l_int_id
    End Function

    ''' <summary>Ítem de la liquidación y su fila de alq_detalleLiquidacion.</summary>
    Private Shared Sub s_registrarItem(ByVal p_int_documento As Integer, ByVal p_int_catalogo As Integer, ByVal p_str_detalle As String, ByVal p_dbl_cantidad As Double, ByVal p_dbl_valor As Double,
                                       ByVal p_dbl_descuento As Double, ByVal p_dbl_iva As Double, ByVal p_dbl_total As Double, ByVal p_int_detalle As Integer, ByVal p_dat_inicio As Date, ByVal p_dat_fin As Date,
                                       ByVal p_dbl_dias As Double, ByVal p_int_origen As Integer, ByVal p_int_eventoCatalogo As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String)
        Dim l_str_item As String = f_str_valor(f_obj_escalar("select catalogo from cat_catalogo where id = @id", "@id", p_int_catalogo))
        Dim l_objV_comun() As Object = {"@eid", p_str_eid, "@ahora", Now, "@usuario", p_int_usuario}
        Dim l_int_item As Integer = f_int_insertar("insert into doc_itemDocumento (id_documento, id_catalogo, itemDocumento, detalle, cantidadPlaneado, cantidadEjecutado, valorUnitarioPlaneado, porcdto, porciva, subtotalPlaneado, totalPlaneado, " &
                                                   "eid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico) " &
                                                   "values (@documento, @catalogo, @item, @detalle, @cantidad, @cantidad, @valor, @descuento, @iva, @total, @total, @eid, 1, @ahora, @ahora, @usuario, @usuario)",
                                                   l_objV_comun.Concat({"@documento", p_int_documento, "@catalogo", p_int_catalogo, "@item", l_str_item, "@detalle", p_str_detalle, "@cantidad", p_dbl_cantidad,
                                                                        "@valor", p_dbl_valor, "@descuento", p_dbl_descuento, "@iva", p_dbl_iva, "@total", p_dbl_total}).ToArray())
        f_int_ejecutar("insert into alq_detalleLiquidacion (id_detalleAlquiler, id_itemDocumento, fechaInicio_fh, fechaFin_fh, dias, cantidad, saldo, id_itemDocumento_origen, id_evento_catalogo, " &
                       "eid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico) " &
                       "values (@detalle, @item, @inicio, @fin, @dias, @cantidad, 0, @origen, @evento, @eid, 1, @ahora, @ahora, @usuario, @usuario)",
                       l_objV_comun.Concat({"@detalle", p_int_detalle, "@item", l_int_item, "@inicio", p_dat_inicio, "@fin", p_dat_fin, "@dias", CInt(Math.Round(p_dbl_dias)),
                                            "@cantidad", CInt(Math.Round(p_dbl_cantidad)), "@origen", p_int_origen, "@evento", p_int_eventoCatalogo}).ToArray())
    End Sub

    ''' <summary>Catálogo con que se factura una línea: el del ítem de la tarifa, o el de la línea.</summary>
    Private Shared Function f_int_catalogoFactura(ByVal p_int_itemTarifa As Integer, ByVal p_int_detalle As Integer) As Integer
        Dim l_int As Integer = f_int_valor(f_obj_escalar("select id_catalogo from doc_itemDocumento where id = @id", "@id", p_int_itemTarifa))
        If l_int > 0 Then Return l_int
        Return f_int_valor(f_obj_escalar("select id_catalogo from equ_detalleAlquiler where id = @id", "@id", p_int_detalle))
    End Function

    Private Shared Function f_tbl(ByVal p_dts As DataSet, ByVal p_str_nombre As String) As DataTable
        If p_dts Is Nothing OrElse Not p_dts.Tables.Contains(p_str_nombre) Then Return New DataTable
        Return p_dts.Tables(p_str_nombre)
    End Function

    ''' <summary>
    ''' Registra en el documento (p_int_documento) las filas elegidas de las tablas equipo, repuesto, adicional y evento
    ''' (columnas de la página de liquidación). Las líneas de equipos y repuestos quedan liquidadas hasta su corte final.
    ''' Devuelve cuántos ítems creó.
    ''' </summary>
    Private Shared Function f_int_registrarDetalles(ByVal p_dts_detalles As DataSet, ByVal p_int_documento As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As Integer
        Dim l_int_items As Integer = 0
        For Each l_drw As DataRow In f_tbl(p_dts_detalles, "equipo").Rows
            Dim l_int_detalle As Integer = f_int_valor(l_drw("id_detalle"))
            Dim l_dat_inicio As Date = f_dat_celda(l_drw, "corteinicial")
            Dim l_dat_fin As Date = f_dat_fin(f_dat_celda(l_drw, "cortefinal"), f_dat_celda(l_drw, "devolucion"))
            If l_int_detalle <= 0 OrElse l_dat_fin < l_dat_inicio Then Continue For
            Dim l_dbl_total As Double = f_dbl_celda(l_drw, "total")
            s_registrarItem(p_int_documento, f_int_catalogoFactura(CInt(f_dbl_celda(l_drw, "id_itemfactura")), l_int_detalle),
                            l_dat_inicio.ToString("yyyy-MM-dd") & " / " & l_dat_fin.ToString("yyyy-MM-dd"), 1, l_dbl_total, 0, 0, l_dbl_total, l_int_detalle, l_dat_inicio, l_dat_fin,
                            f_dbl_celda(l_drw, "dias"), 0, 0, p_int_usuario, p_str_eid)
            f_int_ejecutar("update equ_detalleAlquiler set fechaUltimaFactura_fh = @fin, fechaModificacion = @ahora, id_usuario_modifico = @usuario where id = @id",
                           "@fin", l_dat_fin, "@ahora", Now, "@usuario", p_int_usuario, "@id", l_int_detalle)
            Dim l_dbl_horometro As Double = If(l_drw.Table.Columns.Contains("horometro") AndAlso f_str_valor(l_drw("horometro")) <> "", f_dbl_celda(l_drw, "horometro"), -1)
            If l_dbl_horometro >= 0 Then
                ' La lectura del corte es la base de las horas de la siguiente liquidación.
                f_int_ejecutar("update equ_detalleAlquiler set horometro = @horometro where id = @id", "@horometro", l_dbl_horometro.ToString(Globalization.CultureInfo.InvariantCulture), "@id", l_int_detalle)
            End If
            l_int_items += 1
        Next
        For Each l_drw As DataRow In f_tbl(p_dts_detalles, "repuesto").Rows
            Dim l_int_detalle As Integer = f_int_valor(l_drw("id_detalle"))
            Dim l_dat_inicio As Date = f_dat_celda(l_drw, "corteinicial").AddDays(f_dbl_celda(l_drw, "standby"))
            Dim l_dat_fin As Date = f_dat_fin(f_dat_celda(l_drw, "cortefinal"), f_dat_celda(l_drw, "devolucion"))
            If l_int_detalle <= 0 OrElse l_dat_fin < l_dat_inicio Then Continue For
            Dim l_int_item As Integer = CInt(f_dbl_celda(l_drw, "id_itemfactura"))
            Dim l_dbl_dias As Double
            Dim l_int_periodo As Integer = If(f_dbl_celda(l_drw, "periodoalquiler") > 0, CInt(f_dbl_celda(l_drw, "periodoalquiler")), f_int_periodo(l_int_item))
            Dim l_dbl_total As Double = If(l_drw.Table.Columns.Contains("total") AndAlso f_str_valor(l_drw("total")) <> "", f_dbl_celda(l_drw, "total"),
                                          f_dbl_calcularRepuesto(l_int_detalle, l_dat_inicio, l_dat_fin, f_dbl_celda(l_drw, "valor"), f_dbl_celda(l_drw, "descuento"), f_dbl_celda(l_drw, "multa"), l_int_periodo, Nothing, l_dbl_dias))
            s_registrarItem(p_int_documento, f_int_catalogoFactura(l_int_item, l_int_detalle), l_dat_inicio.ToString("yyyy-MM-dd") & " / " & l_dat_fin.ToString("yyyy-MM-dd"),
                            1, l_dbl_total, 0, 0, l_dbl_total, l_int_detalle, l_dat_inicio, l_dat_fin, (l_dat_fin.Date - l_dat_inicio.Date).TotalDays + 1, 0, 0, p_int_usuario, p_str_eid)
            f_int_ejecutar("update equ_detalleAlquiler set fechaUltimaFactura_fh = @fin, fechaModificacion = @ahora, id_usuario_modifico = @usuario where id = @id",
                           "@fin", l_dat_fin, "@ahora", Now, "@usuario", p_int_usuario, "@id", l_int_detalle)
            l_int_items += 1
        Next
        For Each l_drw As DataRow In f_tbl(p_dts_detalles, "adicional").Rows
            Dim l_int_origen As Integer = CInt(f_dbl_celda(l_drw, "id_itemfactura"))
            Dim l_dbl_cantidad As Double = f_dbl_celda(l_drw, "cantidad")
            If l_int_origen <= 0 OrElse l_dbl_cantidad <= 0 Then Continue For
            Dim l_dbl_precio As Double = f_dbl_celda(l_drw, "precio")
            Dim l_dbl_descuento As Double = f_dbl_celda(l_drw, "descuento")
            Dim l_int_catalogo As Integer = f_int_valor(f_obj_escalar("select id_catalogo from doc_itemDocumento where id = @id", "@id", l_int_origen))
            s_registrarItem(p_int_documento, l_int_catalogo, "", l_dbl_cantidad, l_dbl_precio, l_dbl_descuento, 0, Math.Round(l_dbl_precio * l_dbl_cantidad * (1 - l_dbl_descuento / 100), 2),
                            0, f_dat_celda(l_drw, "fechainicio"), f_dat_celda(l_drw, "fechafin"), 0, l_int_origen, 0, p_int_usuario, p_str_eid)
            l_int_items += 1
        Next
        For Each l_drw As DataRow In f_tbl(p_dts_detalles, "evento").Rows
            Dim l_int_eventoCatalogo As Integer = CInt(f_dbl_celda(l_drw, "id_itemALQ"))
            If l_int_eventoCatalogo <= 0 Then Continue For
            Dim l_dbl_precio As Double = f_dbl_celda(l_drw, "precio")
            Dim l_dbl_cantidad As Double = f_dbl_celda(l_drw, "cantidad")
            Dim l_dbl_descuento As Double = f_dbl_celda(l_drw, "descuento")
            s_registrarItem(p_int_documento, CInt(f_dbl_celda(l_drw, "id_itemfactura")), f_str_valor(l_drw("fechaevento")), l_dbl_cantidad, l_dbl_precio, l_dbl_descuento, f_dbl_celda(l_drw, "porciva"),
                            Math.Round(l_dbl_precio * l_dbl_cantidad * (1 - l_dbl_descuento / 100), 2), CInt(f_dbl_celda(l_drw, "id_detalle")),
                            f_dat_celda(l_drw, "fechaevento"), f_dat_celda(l_drw, "fechaeventofin"), 0, 0, l_int_eventoCatalogo, p_int_usuario, p_str_eid)
            l_int_items += 1
        Next
        If l_int_items > 0 Then
            f_int_ejecutar("update doc_documento set totalPlaneado = (select coalesce(sum(totalPlaneado), 0) from doc_itemDocumento where active = 1 and id_documento = @id), " &
                           "subtotalPlaneado = (select coalesce(sum(subtotalPlaneado), 0) from doc_itemDocumento where active = 1 and id_documento = @id), fechaModificacion = @ahora, id_usuario_modifico = @usuario where id = @id",
                           "@id", p_int_documento, "@ahora", Now, "@usuario", p_int_usuario)
        End If
        Return l_int_items
    End Function

    ''' <summary>
    ''' Registra la liquidación elegida en la página: en la preliquidación dada (p_int_preliquidada) o en un documento
    ''' nuevo del subtipo con el número y la fecha de la factura; p_int_preliquidada queda con el documento registrado
    ''' (la página enlaza la liquidación creada). Devuelve "" o el motivo por el que no se registró.
    ''' </summary>
    Public Function f_str_registrarLiquidacion(ByVal p_dts_detalles As DataSet, ByVal p_int_idAlquiler As Integer, ByVal p_int_idSubtipo As Integer, ByVal p_str_numFactura As String, ByVal p_dat_fechaFactura As Date, ByRef p_int_preliquidada As Integer, ByVal p_int_usuario As Integer, ByVal p_int_idSucursal As Integer, ByVal p_str_eid As String) As String Implements ILiquidacionAlquiler.f_str_registrarLiquidacion
        Return f_str_registrar(p_dts_detalles, p_int_idAlquiler, p_int_idSubtipo, p_str_numFactura, p_dat_fechaFactura, p_int_preliquidada, p_int_usuario, p_int_idSucursal, p_str_eid, p_int_preliquidada)
    End Function

    Private Shared Function f_str_registrar(ByVal p_dts_detalles As DataSet, ByVal p_int_idAlquiler As Integer, ByVal p_int_idSubtipo As Integer, ByVal p_str_numFactura As String, ByVal p_dat_fechaFactura As Date,
                                            ByVal p_int_preliquidada As Integer, ByVal p_int_usuario As Integer, ByVal p_int_idSucursal As Integer, ByVal p_str_eid As String, ByRef p_int_documento As Integer) As String
        Dim l_int_filas As Integer = 0
        For Each l_str As String In {"equipo", "repuesto", "adicional", "evento"}
            l_int_filas += f_tbl(p_dts_detalles, l_str).Rows.Count
        Next
        If l_int_filas = 0 Then Return Aplicacion.f_str_textoRecurso("res_mensajes", "elementosCantidadcero")
        Try
            p_int_documento = p_int_preliquidada
            If p_int_documento > 0 AndAlso f_int_valor(f_obj_escalar("select count(*) from doc_documento where id = @id and active = 1", "@id", p_int_documento)) = 0 Then
                Return Aplicacion.f_str_textoRecurso("res_mensajes", "seleccioneDocumento")
            End If
            If p_int_documento <= 0 Then
                p_int_documento = f_int_crearLiquidacion(p_int_idAlquiler, p_int_idSubtipo, p_str_numFactura, p_dat_fechaFactura, p_int_idSucursal, p_int_usuario, p_str_eid)
                If p_int_documento = 0 Then Return Aplicacion.f_str_textoRecurso("res_mensajes", "seleccionarSubtipo")
            End If
            f_int_registrarDetalles(p_dts_detalles, p_int_documento, p_int_usuario, p_str_eid)
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Liquidación anticipada al despachar en un alquiler de mes anticipado: si las líneas que ya tenía el alquiler
    ''' (p_dtt_detalle, antes del despacho) están liquidadas más allá de la fecha del despacho, los equipos recién
    ''' despachados (f_dtt_asignarEquiposDespachados) se liquidan desde el despacho hasta ese mismo corte, en la última
    ''' liquidación del alquiler. p_dts_datos recibe la tabla equipo registrada. Devuelve "" o el error.
    ''' </summary>
    Public Function f_str_registrarLiquidacionAnticipada(ByVal p_int_idAlquiler As Integer, ByVal p_dtt_detalle As DataTable, ByVal p_dts_datos As DataSet, ByVal p_dat_fecha As Date, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As String Implements ILiquidacionAlquiler.f_str_registrarLiquidacionAnticipada
        If m_dtt_equiposDespachados Is Nothing OrElse m_dtt_equiposDespachados.Rows.Count = 0 OrElse p_dtt_detalle Is Nothing Then Return ""
        Dim l_dat_corte As Date = m_dat_vacia
        For Each l_drw As DataRow In p_dtt_detalle.Rows
            If p_dtt_detalle.Columns.Contains("active") AndAlso Not f_bol_valor(l_drw("active")) Then Continue For
            Dim l_dat As Date = f_dat_celda(l_drw, "fechaUltimaFactura_fh")
            If l_dat > l_dat_corte Then l_dat_corte = l_dat
        Next
        If l_dat_corte < p_dat_fecha.Date Then Return ""
        Try
            Dim l_int_documento As Integer = f_int_valor(f_obj_escalar("select max(i.id_documento) from alq_detalleLiquidacion l inner join doc_itemDocumento i on i.id = l.id_itemDocumento " &
                                                                       "inner join equ_detalleAlquiler d on d.id = l.id_detalleAlquiler where l.active = 1 and d.`id_documento.alquiler` = @alquiler", "@alquiler", p_int_idAlquiler))
            If l_int_documento = 0 Then Return ""
            Dim l_dtt_registro As New DataTable("equipo")
            For Each l_str As String In {"id_detalle", "id_equipo", "id_itemfactura", "corteinicial", "cortefinal", "devolucion", "dias", "total"}
                l_dtt_registro.Columns.Add(l_str)
            Next
            For Each l_drw As DataRow In m_dtt_equiposDespachados.Rows
                Dim l_int_detalle As Integer = f_int_valor(l_drw("id_detalleAlquiler"))
                Dim l_dat_inicio As Date = If(m_dtt_equiposDespachados.Columns.Contains("fechaDespachoEqu") AndAlso IsDate(l_drw("fechaDespachoEqu")), CDate(l_drw("fechaDespachoEqu")), p_dat_fecha).Date
                If l_int_detalle <= 0 OrElse l_dat_inicio > l_dat_corte Then Continue For
                Dim l_int_item As Integer = f_int_valor(f_obj_escalar("select id_itemdocumento from alq_tarifa where active = 1 and id_detallealquiler = @id order by id", "@id", l_int_detalle))
                Dim l_dbl_dias As Double
                Dim l_dbl_total As Double = f_dbl_calcularEquipo(l_int_detalle, l_dat_inicio, l_dat_corte, f_dbl_valorTarifa(l_int_item, 0),
                                                                 f_dbl_valor(f_obj_escalar("select porcdto from doc_itemDocumento where id = @id", "@id", l_int_item)), 0, 0, f_int_periodo(l_int_item), -1, Nothing, l_dbl_dias)
                l_dtt_registro.Rows.Add(l_int_detalle, f_int_valor(l_drw("id_equipo")), l_int_item, l_dat_inicio, l_dat_corte, m_dat_vacia, l_dbl_dias, l_dbl_total)
            Next
            If l_dtt_registro.Rows.Count = 0 Then Return ""
            If p_dts_datos IsNot Nothing Then p_dts_datos.Tables.Add(l_dtt_registro)
            Dim l_dts As New DataSet
            l_dts.Tables.Add(l_dtt_registro.Copy())
            f_int_registrarDetalles(l_dts, l_int_documento, p_int_usuario, p_str_eid)
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Liquida los alquileres elegidos (columna id) hasta el corte: todas sus líneas de equipos (con tarifa que no
    ''' es por eventos) y repuestos, sus adicionales pendientes y sus eventos. p_str_generacion (enu_tipoAgrupacionPRE):
    ''' 0 = un documento por alquiler, 1 = uno por cliente, 2 = uno por sucursal. Devuelve el texto con los documentos
    ''' creados y, por alquiler, lo que no se pudo liquidar.
    ''' </summary>
    Public Function f_str_registrarLiquidacionMasiva(ByVal p_dtt_alquileres As DataTable, ByVal p_int_idSubtipo As Integer, ByVal p_dat_fechaFactura As Date, ByVal p_str_numFactura As String, ByVal p_dat_corte As Date, ByVal p_str_generacion As String, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As String Implements ILiquidacionAlquiler.f_str_registrarLiquidacionMasiva
        If p_dtt_alquileres Is Nothing OrElse p_dtt_alquileres.Rows.Count = 0 Then Return Aplicacion.f_str_textoRecurso("res_mensajes", "elementosCantidadcero")
        If p_int_idSubtipo <= 0 Then Return Aplicacion.f_str_textoRecurso("res_mensajes", "seleccionarSubtipo")
        Dim l_int_agrupacion As Integer = f_int_valor(p_str_generacion)
        Dim l_dic_documentos As New Dictionary(Of String, Integer)
        Dim l_lst_documentos As New List(Of String)
        Dim l_lst_errores As New List(Of String)
        For Each l_drw_alquiler As DataRow In p_dtt_alquileres.Rows
            Dim l_int_alquiler As Integer = f_int_valor(l_drw_alquiler("id"))
            Dim l_dtt_cabecera As DataTable = f_dtt_consultar("select doc.id_tercero_cliente, concat(coalesce(doc.prefijo, ''), '-', coalesce(doc.documento_numero, '')) documento, " &
                                                              "(select d.id_sucursal from equ_detalleAlquiler d where d.active = 1 and d.`id_documento.alquiler` = doc.id and d.id_sucursal > 0 order by d.id limit 1) id_sucursal " &
                                                              "from doc_documento doc where doc.id = @id", "@id", l_int_alquiler)
            If l_dtt_cabecera.Rows.Count = 0 Then Continue For
            Dim l_int_sucursal As Integer = f_int_valor(l_dtt_cabecera.Rows(0)("id_sucursal"))
            Dim l_str_grupo As String
            Select Case l_int_agrupacion
                Case 1 : l_str_grupo = "c" & f_int_valor(l_dtt_cabecera.Rows(0)("id_tercero_cliente"))
                Case 2 : l_str_grupo = "s" & l_int_sucursal
                Case Else : l_str_grupo = "a" & l_int_alquiler
            End Select
            Dim l_dts As DataSet = f_dts_liquidacionAlCorte(l_int_alquiler, p_dat_corte)
            Dim l_int_filas As Integer = 0
            For Each l_dtt As DataTable In l_dts.Tables
                l_int_filas += l_dtt.Rows.Count
            Next
            If l_int_filas = 0 Then
                l_lst_errores.Add(f_str_valor(l_dtt_cabecera.Rows(0)("documento")) & ": " & Aplicacion.f_str_textoRecurso("res_etiquetas_alq", "preliquidacionNoCreada"))
                Continue For
            End If
            Dim l_int_documento As Integer = If(l_dic_documentos.ContainsKey(l_str_grupo), l_dic_documentos(l_str_grupo), 0)
            Dim l_bol_nuevo As Boolean = l_int_documento = 0
            Dim l_str_error As String = f_str_registrar(l_dts, l_int_alquiler, p_int_idSubtipo, p_str_numFactura, p_dat_fechaFactura, l_int_documento, p_int_usuario, l_int_sucursal, p_str_eid, l_int_documento)
            If l_str_error <> "" Then
                l_lst_errores.Add(f_str_valor(l_dtt_cabecera.Rows(0)("documento")) & ": " & l_str_error)
                Continue For
            End If
            If l_bol_nuevo Then
                l_dic_documentos(l_str_grupo) = l_int_documento
                Dim l_dtt_doc As DataTable = f_dtt_consultar("select prefijo, documento_numero from doc_documento where id = @id", "@id", l_int_documento)
                l_lst_documentos.Add(f_str_valor(l_dtt_doc.Rows(0)("prefijo")) & "-" & f_str_valor(l_dtt_doc.Rows(0)("documento_numero")))
            End If
        Next
        Dim l_str_respuesta As String = ""
        If l_lst_documentos.Count > 0 Then l_str_respuesta = Aplicacion.f_str_textoRecurso("res_etiquetas_alq", "liquidacioncreada") & ": " & String.Join(", ", l_lst_documentos)
        If l_lst_errores.Count > 0 Then l_str_respuesta &= If(l_str_respuesta = "", "", "<br/>") & String.Join("<br/>", l_lst_errores)
        Return l_str_respuesta
    End Function

    ''' <summary>
    ''' Lo que se liquida de un alquiler hasta el corte, en las tablas que recibe el registro: equipos con una tarifa que
    ''' no es por eventos y repuestos con total mayor que cero, adicionales pendientes y eventos del periodo.
    ''' </summary>
    Private Function f_dts_liquidacionAlCorte(ByVal p_int_idAlquiler As Integer, ByVal p_dat_corte As Date) As DataSet
        Dim l_dts_datos As DataSet = f_ds_obtenerdatosAlquiler(p_int_idAlquiler)
        Dim l_dts As New DataSet
        Dim l_dtt_tramos As DataTable = Nothing
        For Each l_str_tabla As String In {"equipo", "repuesto"}
            Dim l_dtt_lineas As DataTable = l_dts_datos.Tables(l_str_tabla)
            Dim l_dtt_registro As New DataTable(l_str_tabla)
            For Each l_str As String In {"id_detalle", "id_itemfactura", "corteinicial", "cortefinal", "devolucion", "dias", "total", "horometro", "periodoalquiler"}
                l_dtt_registro.Columns.Add(l_str)
            Next
            For Each l_drw As DataRow In l_dtt_lineas.Rows
                If l_str_tabla = "equipo" AndAlso (f_int_valor(l_drw("tipotarifa")) = 0 OrElse f_int_valor(l_drw("tipotarifa")) = enu_tipoTarifa.eventos) Then Continue For
                l_drw("fechaAFacturar") = p_dat_corte
                Dim l_dtt_linea As DataTable = l_dtt_lineas.Clone()
                l_dtt_linea.ImportRow(l_drw)
                Dim l_dbl_total As Double = If(l_str_tabla = "equipo", f_dbl_TotalEquipos(l_dtt_linea, l_dtt_tramos, p_int_idAlquiler), f_dbl_totalRepuestos(l_dtt_linea, l_dtt_tramos, p_int_idAlquiler))
                If f_dbl_valor(l_dtt_linea.Rows(0)("diascalculo")) <= 0 OrElse l_dbl_total <= 0 Then Continue For
                l_dtt_registro.Rows.Add(l_drw("id_detalle"), l_drw("id_itemtarifa"), l_drw("fechaUltimaFactura_fh"), l_dtt_linea.Rows(0)("fechaAFacturar"), l_drw("devolucion"),
                                        l_dtt_linea.Rows(0)("diascalculo"), l_dbl_total, "", l_drw("periodoalquiler"))
            Next
            l_dts.Tables.Add(l_dtt_registro)
        Next
        Dim l_dtt_adicional As New DataTable("adicional")
        For Each l_str As String In {"id_itemfactura", "precio", "descuento", "cantidad", "fechainicio", "fechafin"}
            l_dtt_adicional.Columns.Add(l_str)
        Next
        For Each l_drw As DataRow In l_dts_datos.Tables("adicional").Select("cantidad > 0")
            l_dtt_adicional.Rows.Add(l_drw("id_item"), l_drw("valor"), l_drw("porcdto"), l_drw("cantidad"), l_drw("fechainicio"), p_dat_corte)
        Next
        l_dts.Tables.Add(l_dtt_adicional)
        Dim l_dtt_eventos As New DataTable
        For Each l_str As String In {"id_equipo", "id_detalle"}
            l_dtt_eventos.Columns.Add(l_str, GetType(Integer))
        Next
        l_dtt_eventos.Columns.Add("detalle", GetType(String))
        l_dtt_eventos.Columns.Add("fechaafacturar", GetType(Date))
        l_dtt_eventos.Columns.Add("fechaUltimaFactura_fh", GetType(Date))
        For Each l_drw As DataRow In l_dts_datos.Tables("equipo").Select("tipotarifa = " & CInt(enu_tipoTarifa.eventos))
            l_dtt_eventos.Rows.Add(l_drw("id_equipo"), l_drw("id_detalle"), l_drw("detalle"), f_dat_fin(p_dat_corte, CDate(l_drw("devolucion"))), l_drw("fechaUltimaFactura_fh"))
        Next
        l_dts.Tables.Add(f_dtt_obtenerEventosAlquiler(p_int_idAlquiler, l_dtt_eventos, l_dts_datos.Tables("repuesto"), l_dts_datos.Tables("tarifas")))
        Return l_dts
    End Function

#End Region
End Class

''' <summary>Despacho de los elementos de un alquiler.</summary>
Public Class Despacho
    Implements IDespacho

    ''' <summary>
    ''' Líneas del equipo en otros alquileres que chocan con un despacho en la fecha: reservadas, despachadas o alquiladas,
    ''' y las devueltas (histórico) cuya devolución es posterior a la fecha. Incluye la columna documento (prefijo-número).
    ''' </summary>
    Public Function f_dtt_equipoAlquiladoOtroAlquiler(ByVal p_int_idEquipo As Object, ByVal p_int_idAlquiler As Integer, Optional ByVal p_dat_fecha As Date = Nothing) As DataTable Implements IDespacho.f_dtt_equipoAlquiladoOtroAlquiler
        Dim l_dat_fecha As Date = If(p_dat_fecha = Nothing, New Date(1900, 1, 1), p_dat_fecha)
        Return f_dtt_consultar("select d.*, concat(coalesce(doc.prefijo, ''), '-', coalesce(doc.documento_numero, '')) documento from equ_detalleAlquiler d " &
                               "inner join doc_documento doc on doc.id = d.`id_documento.alquiler` and doc.active = 1 " &
                               "where d.active = 1 and d.id_equipo = @equipo and d.`id_documento.alquiler` <> @alquiler " &
                               "and (d.estadoalquiler in (@reservado, @despachado, @alquilado) or (d.estadoalquiler = @devuelto and d.fechaDevolucion_ff > @fecha))",
                               "@equipo", f_int_valor(p_int_idEquipo), "@alquiler", p_int_idAlquiler, "@reservado", CInt(enu_estadoDetalleAlquiler.reservado),
                               "@despachado", CInt(enu_estadoDetalleAlquiler.despachado), "@alquilado", CInt(enu_estadoDetalleAlquiler.alquilado),
                               "@devuelto", CInt(enu_estadoDetalleAlquiler.devuelto), "@fecha", l_dat_fecha)
    End Function

    ''' <summary>Documentos (prefijo-número) de los otros alquileres que chocan con el equipo en la fecha; "" si ninguno.</summary>
    Public Function f_str_equipoAlquiladoOtroAlquiler(ByVal p_int_idEquipo As Integer, ByVal p_int_idAlquiler As Integer, ByVal p_dat_fecha As Date) As String Implements IDespacho.f_str_equipoAlquiladoOtroAlquiler
        Dim l_lst As New List(Of String)
        For Each l_drw As DataRow In f_dtt_equipoAlquiladoOtroAlquiler(p_int_idEquipo, p_int_idAlquiler, p_dat_fecha).Rows
            Dim l_str As String = f_str_valor(l_drw("documento"))
            If Not l_lst.Contains(l_str) Then l_lst.Add(l_str)
        Next
        Return String.Join(", ", l_lst)
    End Function

    ''' <summary>El equipo está despachado o alquilado en este alquiler.</summary>
    Public Function f_bol_equipoalquilado(ByVal p_int_idEquipo As Integer, ByVal p_int_idAlquiler As Integer) As Boolean Implements IDespacho.f_bol_equipoalquilado
        Return f_int_valor(f_obj_escalar("select count(*) from equ_detalleAlquiler where active = 1 and id_equipo = @equipo and `id_documento.alquiler` = @alquiler and estadoalquiler in (@despachado, @alquilado)",
                                         "@equipo", p_int_idEquipo, "@alquiler", p_int_idAlquiler, "@despachado", CInt(enu_estadoDetalleAlquiler.despachado),
                                         "@alquilado", CInt(enu_estadoDetalleAlquiler.alquilado))) > 0
    End Function

    ''' <summary>
    ''' Completa el despacho del documento de salida: los equipos pasan al cliente y a la sucursal del despacho con su
    ''' horómetro (trazabilidad de alquiler) y los repuestos y adicionales salen de la bodega. Devuelve "" o "fallo|motivo".
    ''' </summary>
    Public Function f_str_afiliarDocumentoSalida(ByVal p_int_idAlquiler As Integer, ByVal p_str_idSalida As String, ByVal p_obj_ajusteHorometro As Object, ByVal p_int_usuario As Integer, ByVal p_dat_fecha As Date, ByVal p_obj_bodega As Object, ByVal p_dtt_equipos As DataTable, ByVal p_dtt_repuestos As DataTable, ByVal p_dtt_adicionales As DataTable) As String Implements IDespacho.f_str_afiliarDocumentoSalida
        Dim l_int_salida As Integer = f_int_valor(p_str_idSalida)
        Dim l_dbl_ajuste As Double = f_dbl_valor(p_obj_ajusteHorometro)
        Dim l_int_bodega As Integer = f_int_valor(p_obj_bodega)
        If l_int_salida <= 0 Then Return respuesta.fallo.ToString() & "|" & Aplicacion.f_str_textoRecurso("res_mensajes", "noSeleccionRegistro")
        Try
            Dim l_int_cliente As Integer = f_int_valor(f_obj_escalar("select id_tercero_cliente from doc_documento where id = @id", "@id", p_int_idAlquiler))
            If p_dtt_equipos IsNot Nothing Then
                For Each l_drw As DataRow In p_dtt_equipos.Rows
                    Dim l_int_equipo As Integer = f_int_valor(l_drw("id_equipo"))
                    If l_int_equipo <= 0 Then Continue For
                    Dim l_int_sucursal As Integer = f_int_valor(l_drw("sucursal"))
                    Dim l_dbl_horometro As Double = f_dbl_valor(l_drw("horometroActual")) + l_dbl_ajuste
                    f_int_ejecutar("update equ_equipo set id_tercero = @cliente, id_sucursal = @sucursal, horometroActual = case when @horometro > coalesce(horometroActual, 0) then @horometro else horometroActual end, " &
                                   "ultimaLectura_fh = @fecha, fechaModificacion = @ahora, id_usuario_modifico = @usuario where id = @id",
                                   "@cliente", l_int_cliente, "@sucursal", l_int_sucursal, "@horometro", l_dbl_horometro, "@fecha", p_dat_fecha, "@ahora", Now, "@usuario", p_int_usuario, "@id", l_int_equipo)
                    f_int_ejecutar("insert into equ_trazabilidad (fecha_ff, id_equipo, horometro, id_sucursal, id_tercero, id_tipoTrazabilidad, trazabilidad, id_documento, id_alquiler, `id_documento.alquiler`, eid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico) " &
                                   "values (@fecha, @equipo, @horometro, @sucursal, @cliente, @tipo, @texto, @salida, @alquiler, @alquiler, @eid, 1, @ahora, @ahora, @usuario, @usuario)",
                                   "@fecha", p_dat_fecha, "@equipo", l_int_equipo, "@horometro", l_dbl_horometro, "@sucursal", l_int_sucursal, "@cliente", l_int_cliente,
                                   "@tipo", c_int_trazabilidadAlquiler, "@texto", Aplicacion.f_str_textoRecurso("res_mensajes", "despachoAlquiler"), "@salida", l_int_salida,
                                   "@alquiler", p_int_idAlquiler, "@eid", f_str_valor(f_obj_escalar("select eid from doc_documento where id = @id", "@id", l_int_salida)), "@ahora", Now, "@usuario", p_int_usuario)
                Next
            End If
            If l_int_bodega > 0 Then
                ' Los ítems de catálogo del despacho (repuestos y adicionales) salen de la bodega.
                Dim l_str_noEquipo As String = "not exists (select 1 from alq_detallealquiler_itemdocumento x inner join equ_detalleAlquiler d on d.id = x.id_detallealquiler " &
                                               "where x.id_itemdocumento = i.id and x.active = 1 and d.id_equipo > 0)"
                For Each l_drw As DataRow In f_dtt_consultar("select i.id_catalogo, sum(i.cantidadEjecutado) cantidad from doc_itemDocumento i where i.active = 1 and i.id_documento = @salida and i.id_catalogo > 0 and " &
                                                             l_str_noEquipo & " group by i.id_catalogo", "@salida", l_int_salida).Rows
                    f_int_ejecutar("update cat_catalogo_bodega set existencia = coalesce(existencia, 0) - @cantidad, fechaModificacion = @ahora, id_usuario_modifico = @usuario where id_catalogo = @catalogo and id_bodega = @bodega and active = 1",
                                   "@cantidad", f_dbl_valor(l_drw("cantidad")), "@ahora", Now, "@usuario", p_int_usuario, "@catalogo", f_int_valor(l_drw("id_catalogo")), "@bodega", l_int_bodega)
                Next
                f_int_ejecutar("update doc_itemDocumento i set i.id_bodega = @bodega, i.afectoInventario = 1 where i.id_documento = @salida and i.active = 1 and " & l_str_noEquipo,
                               "@bodega", l_int_bodega, "@salida", l_int_salida)
            End If
            Return ""
        Catch ex As Exception
            Return respuesta.fallo.ToString() & "|" & ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Despacha los elementos del alquiler en un documento de salida nuevo del subtipo dado (consecutivo del subtipo,
    ''' primer estado del tipo): un ítem por equipo, por repuesto (cantidad a despachar) y por adicional, ligados a
    ''' la línea del alquiler, que queda despachada en la fecha. Devuelve "ok|id|prefijo-número|OK" o "fallo|motivo".
    ''' </summary>
    Public Function f_str_realizarDespacho(ByVal p_dtt_equipos As DataTable, ByVal p_dtt_repuestos As DataTable, ByVal p_dtt_adicionales As DataTable, ByVal p_obj_sucursal As Object, ByVal p_dat_fecha As Date, ByVal p_int_idAlquiler As Integer, ByVal p_str_observaciones As String, ByVal p_obj_subtipo As Object, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As String Implements IDespacho.f_str_realizarDespacho
        Dim l_dtt_equipos As DataTable = If(p_dtt_equipos, New DataTable)
        Dim l_dtt_repuestos As DataTable = If(p_dtt_repuestos, New DataTable)
        Dim l_dtt_adicionales As DataTable = If(p_dtt_adicionales, New DataTable)
        Dim l_int_alquiler As Integer = p_int_idAlquiler
        Dim l_int_usuario As Integer = p_int_usuario
        If l_dtt_equipos.Rows.Count + l_dtt_repuestos.Rows.Count + l_dtt_adicionales.Rows.Count = 0 Then
            Return respuesta.fallo.ToString() & "|" & Aplicacion.f_str_textoRecurso("res_mensajes", "seleccionarelementodespachar")
        End If
        Try
            Dim l_objV_comun() As Object = {"@eid", p_str_eid, "@ahora", Now, "@usuario", l_int_usuario}
            Dim l_int_salida As Integer = f_int_crearDocumento(f_int_valor(p_obj_subtipo), l_int_alquiler, p_dat_fecha, p_str_observaciones, "doc_documento.salida", f_int_valor(p_obj_sucursal), l_objV_comun)
            If l_int_salida = 0 Then Return respuesta.fallo.ToString() & "|" & Aplicacion.f_str_textoRecurso("res_mensajes", "seleccionarSubtipo")
            Dim l_int_cliente As Integer = f_int_valor(f_obj_escalar("select id_tercero_cliente from doc_documento where id = @id", "@id", l_int_alquiler))

            For Each l_drw As DataRow In l_dtt_equipos.Rows
                Dim l_int_equipo As Integer = f_int_valor(l_drw("id_equipo"))
                Dim l_dtt_equipo As DataTable = f_dtt_consultar("select `id_catalogo.equipo` catalogo, equipo, equipo_serial from equ_equipo where id = @id", "@id", l_int_equipo)
                If l_dtt_equipo.Rows.Count = 0 Then Throw New InvalidOperationException(Aplicacion.f_str_textoRecurso("res_mensajes", "equipoNoExiste") & ": " & f_str_valor(l_drw("serial")))
                Dim l_dat_despacho As Date = If(IsDate(l_drw("fechaDespachoEqu")), CDate(l_drw("fechaDespachoEqu")), p_dat_fecha)
                Dim l_int_item As Integer = f_int_crearItem(l_int_salida, f_int_valor(l_dtt_equipo.Rows(0)("catalogo")),
                                                            (f_str_valor(l_dtt_equipo.Rows(0)("equipo")) & " " & f_str_valor(l_dtt_equipo.Rows(0)("equipo_serial"))).Trim(), 1, 0, l_objV_comun)
                s_ligarDetalle(f_int_valor(l_drw("id_detalleAlquiler")), l_int_item, l_objV_comun)
                f_int_ejecutar("update equ_detalleAlquiler set id_equipo = @equipo, estadoalquiler = @estado, detalleAlquiler_codigo = @codigo, fechaDespacho_ff = @despacho, id_sucursal = @sucursal, id_tercero = @cliente, horometro = @horometro, " &
                               "fechaModificacion = @ahora, id_usuario_modifico = @usuario where id = @id",
                               l_objV_comun.Concat({"@equipo", l_int_equipo, "@estado", CInt(enu_estadoDetalleAlquiler.despachado), "@codigo", c_str_codigoAlquilado, "@despacho", l_dat_despacho, "@sucursal", f_int_valor(l_drw("sucursal")),
                                                    "@cliente", l_int_cliente, "@horometro", f_str_valor(l_drw("horometroActual")), "@id", f_int_valor(l_drw("id_detalleAlquiler"))}).ToArray())
            Next
            For Each l_drw As DataRow In l_dtt_repuestos.Rows
                Dim l_dbl_cantidad As Double = Miscelanea.f_dbl_stringADouble(f_str_valor(l_drw("cantidadDespacho")))
                If l_dbl_cantidad <= 0 Then Continue For
                Dim l_int_item As Integer = f_int_crearItem(l_int_salida, f_int_valor(l_drw("id_catalogo")), f_str_valor(l_drw("repuesto")), l_dbl_cantidad, 0, l_objV_comun)
                s_ligarDetalle(f_int_valor(l_drw("id_detalleAlquiler")), l_int_item, l_objV_comun)
                ' La línea reservada toma la fecha del despacho (la de la reserva era la planeada); un despacho parcial posterior la deja.
                f_int_ejecutar("update equ_detalleAlquiler set fechaDespacho_ff = case when coalesce(cantidadalquilada, 0) = 0 then @despacho else fechaDespacho_ff end, cantidadalquilada = coalesce(cantidadalquilada, 0) + @cantidad, estadoalquiler = @estado, detalleAlquiler_codigo = @codigo, " &
                               "fechaModificacion = @ahora, id_usuario_modifico = @usuario where id = @id",
                               l_objV_comun.Concat({"@cantidad", l_dbl_cantidad, "@estado", CInt(enu_estadoDetalleAlquiler.despachado), "@codigo", c_str_codigoAlquilado, "@despacho", p_dat_fecha, "@id", f_int_valor(l_drw("id_detalleAlquiler"))}).ToArray())
            Next
            For Each l_drw As DataRow In l_dtt_adicionales.Rows
                Dim l_int_catalogo As Integer = f_int_valor(l_drw("id_catalogo"))
                f_int_crearItem(l_int_salida, l_int_catalogo, f_str_valor(f_obj_escalar("select catalogo from cat_catalogo where id = @id", "@id", l_int_catalogo)),
                                f_dbl_valor(l_drw("cantidad")), f_int_valor(l_drw("id_itempadre")), l_objV_comun)
            Next
            Dim l_dtt_salida As DataTable = f_dtt_consultar("select prefijo, documento_numero from doc_documento where id = @id", "@id", l_int_salida)
            Return "ok|" & l_int_salida & "|" & f_str_valor(l_dtt_salida.Rows(0)("prefijo")) & "-" & f_str_valor(l_dtt_salida.Rows(0)("documento_numero")) & "|" & respuesta.OK.ToString()
        Catch ex As Exception
            Return respuesta.fallo.ToString() & "|" & ex.Message
        End Try
    End Function


    ''' <summary>
    ''' La facturación de las líneas despachadas (equipos y repuestos de las tablas) empieza en la fecha del despacho,
    ''' salvo en las que ya empezó antes. Devuelve "" o el error.
    ''' </summary>
    Public Function f_str_ajustefechasInicio(ByVal p_dtt_equipos As DataTable, ByVal p_dtt_repuestos As DataTable, ByVal p_obj_sucursal As Object, ByVal p_dat_fecha As Date, ByVal p_int_idAlquiler As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As String Implements IDespacho.f_str_ajustefechasInicio
        Try
            For Each l_dtt As DataTable In {p_dtt_equipos, p_dtt_repuestos}
                If l_dtt Is Nothing OrElse Not l_dtt.Columns.Contains("id_detalleAlquiler") Then Continue For
                For Each l_drw As DataRow In l_dtt.Rows
                    f_int_ejecutar("update equ_detalleAlquiler set fechaInicioFactura_fh = @fecha, fechaModificacion = @ahora, id_usuario_modifico = @usuario " &
                                   "where id = @id and `id_documento.alquiler` = @alquiler and (fechaInicioFactura_fh is null or fechaInicioFactura_fh > @fecha)",
                                   "@fecha", p_dat_fecha, "@ahora", Now, "@usuario", p_int_usuario, "@id", f_int_valor(l_drw("id_detalleAlquiler")), "@alquiler", p_int_idAlquiler)
                Next
            Next
            Return ""
        Catch ex As Exception
            Return respuesta.fallo.ToString() & "|" & ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Registra un evento de producción del equipo de la línea de alquiler: un dis_evento (código, inicio, fin y
    ''' horómetro final) con un elemento por fila de p_dtt_detalle (id_catalogo, precio, cantidad; las cantidades
    ''' vacías o en cero no cuentan) y la trazabilidad del equipo en el alquiler con el horómetro final, que también
    ''' pasa a ser el actual del equipo si es mayor. Devuelve "" o el motivo por el que no se registró.
    ''' </summary>
    Public Function f_str_registrarProduccion(ByVal p_int_idDetalle As Integer, ByVal p_str_codigo As String, ByVal p_dat_inicio As Date, ByVal p_dat_fin As Date, ByVal p_str_horometroInicial As String, ByVal p_str_horometroFinal As String, ByVal p_dtt_detalle As DataTable, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As String Implements IDespacho.f_str_registrarProduccion
        If String.IsNullOrWhiteSpace(p_str_codigo) Then Return Aplicacion.f_str_textoRecurso("res_mensajes", "Codigo_vacio")
        If p_dat_fin < p_dat_inicio Then Return Aplicacion.f_str_textoRecurso("res_mensajes", "fechasfinmenor")
        Dim l_dbl_horometroInicial As Double = Miscelanea.f_dbl_stringADouble(p_str_horometroInicial)
        Dim l_dbl_horometroFinal As Double = Miscelanea.f_dbl_stringADouble(p_str_horometroFinal)
        If l_dbl_horometroFinal < l_dbl_horometroInicial Then Return Aplicacion.f_str_textoRecurso("res_mensajes", "horometroMayor")
        Dim l_lst_elementos As New List(Of Tuple(Of Integer, Double, Double))
        If p_dtt_detalle IsNot Nothing Then
            For Each l_drw As DataRow In p_dtt_detalle.Rows
                Dim l_dbl_cantidad As Double = Miscelanea.f_dbl_stringADouble(f_str_valor(l_drw("cantidad")))
                If l_dbl_cantidad <= 0 OrElse f_int_valor(l_drw("id_catalogo")) <= 0 Then Continue For
                l_lst_elementos.Add(Tuple.Create(f_int_valor(l_drw("id_catalogo")), Miscelanea.f_dbl_stringADouble(f_str_valor(l_drw("precio"))), l_dbl_cantidad))
            Next
        End If
        If l_lst_elementos.Count = 0 Then Return Aplicacion.f_str_textoRecurso("res_mensajes", "elementosCantidadcero")
        Dim l_dtt_linea As DataTable = f_dtt_consultar("select d.id_equipo, d.`id_documento.alquiler` alquiler, d.id_sucursal, doc.id_tercero_cliente from equ_detalleAlquiler d " &
                                                       "inner join doc_documento doc on doc.id = d.`id_documento.alquiler` where d.id = @id and d.active = 1", "@id", p_int_idDetalle)
        If l_dtt_linea.Rows.Count = 0 OrElse f_int_valor(l_dtt_linea.Rows(0)("id_equipo")) <= 0 Then Return Aplicacion.f_str_textoRecurso("res_mensajes", "que_equipoElemento")
        Dim l_int_equipo As Integer = f_int_valor(l_dtt_linea.Rows(0)("id_equipo"))
        Dim l_int_alquiler As Integer = f_int_valor(l_dtt_linea.Rows(0)("alquiler"))
        Dim l_objV_comun() As Object = {"@eid", p_str_eid, "@ahora", Now, "@usuario", p_int_usuario}
        Try
            Dim l_int_evento As Integer = f_int_insertar("insert into dis_evento (evento, codigo, evento_codigo, fechaHoraInicio_ff, fechaHoraEstimada_fh, id_equipo, id_usuario, horometro, afectaProduccion, afectaCliente, " &
                                                         "eid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico) " &
                                                         "values (@codigo, @codigo, @codigo, @inicio, @fin, @equipo, @usuario, @horometro, 1, 1, @eid, 1, @ahora, @ahora, @usuario, @usuario)",
                                                         l_objV_comun.Concat({"@codigo", p_str_codigo.Trim(), "@inicio", p_dat_inicio, "@fin", p_dat_fin, "@equipo", l_int_equipo,
                                                                              "@horometro", l_dbl_horometroFinal.ToString(Globalization.CultureInfo.InvariantCulture)}).ToArray())
            For Each l_tup In l_lst_elementos
                f_int_ejecutar("insert into dis_evento_catalogo (id_evento, id_catalogo, cantidad, valorUnitario, total, eid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico) " &
                               "values (@evento, @catalogo, @cantidad, @precio, @total, @eid, 1, @ahora, @ahora, @usuario, @usuario)",
                               l_objV_comun.Concat({"@evento", l_int_evento, "@catalogo", l_tup.Item1, "@cantidad", l_tup.Item3, "@precio", l_tup.Item2,
                                                    "@total", (l_tup.Item2 * l_tup.Item3).ToString(Globalization.CultureInfo.InvariantCulture)}).ToArray())
            Next
            f_int_ejecutar("insert into equ_trazabilidad (fecha_ff, id_equipo, horometro, id_sucursal, id_tercero, id_tipoTrazabilidad, trazabilidad, id_documento, id_alquiler, `id_documento.alquiler`, id_evento, " &
                           "eid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico) " &
                           "values (@fin, @equipo, @horometro, @sucursal, @cliente, @tipo, @codigo, @alquiler, @alquiler, @alquiler, @evento, @eid, 1, @ahora, @ahora, @usuario, @usuario)",
                           l_objV_comun.Concat({"@fin", p_dat_fin, "@equipo", l_int_equipo, "@horometro", l_dbl_horometroFinal, "@sucursal", f_int_valor(l_dtt_linea.Rows(0)("id_sucursal")),
                                                "@cliente", f_int_valor(l_dtt_linea.Rows(0)("id_tercero_cliente")), "@tipo", c_int_trazabilidadAlquiler, "@codigo", p_str_codigo.Trim(),
                                                "@alquiler", l_int_alquiler, "@evento", l_int_evento}).ToArray())
            f_int_ejecutar("update equ_equipo set horometroActual = @horometro, ultimaLectura_fh = @fin, fechaModificacion = @ahora, id_usuario_modifico = @usuario " &
                           "where id = @equipo and coalesce(horometroActual, 0) < @horometro",
                           l_objV_comun.Concat({"@horometro", l_dbl_horometroFinal, "@fin", p_dat_fin, "@equipo", l_int_equipo}).ToArray())
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
End Class

''' <summary>Devolución de elementos alquilados.</summary>
Public Class Devolucion
    Implements IDevolucion

    ''' <summary>
    ''' Devuelve elementos del alquiler en un documento de entrada nuevo del subtipo dado: un ítem por equipo (que vuelve a
    ''' la sucursal indicada con su horómetro y queda devuelto en su fecha), por repuesto (la cantidad devuelta entra a su
    ''' bodega o a la del despacho; la línea queda devuelta cuando ya volvió todo lo alquilado) y por adicional.
    ''' Devuelve "exito|id del documento" o "fallo|motivo".
    ''' </summary>
    Public Function f_str_devolverElementos(ByVal p_dtt_equipos As DataTable, ByVal p_dtt_repuestos As DataTable, ByVal p_dtt_adicionales As DataTable, ByVal p_int_idAlquiler As Integer, ByVal p_obj_subtipo As Object, ByVal p_obj_bodega As Object,
                                            ByVal p_obj_sucursal As Object, ByVal p_obj_sucursalCliente As Object, ByVal p_dat_fecha As Date, ByVal p_str_observaciones As String, ByVal p_bol_crearOt As Boolean,
                                            ByVal p_int_otRepuesto As Integer, ByVal p_str_tipoDevolucion As String, ByVal p_int_documento As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As String Implements IDevolucion.f_str_devolverElementos
        Dim l_dtt_equipos As DataTable = If(p_dtt_equipos, New DataTable)
        Dim l_dtt_repuestos As DataTable = If(p_dtt_repuestos, New DataTable)
        Dim l_dtt_adicionales As DataTable = If(p_dtt_adicionales, New DataTable)
        If l_dtt_equipos.Rows.Count + l_dtt_repuestos.Rows.Count + l_dtt_adicionales.Rows.Count = 0 Then
            Return respuesta.fallo.ToString() & "|" & Aplicacion.f_str_textoRecurso("res_mensajes", "seleccionarelementodev")
        End If
        Dim l_objV_comun() As Object = {"@eid", p_str_eid, "@ahora", Now, "@usuario", p_int_usuario}
        Try
            Dim l_int_entrada As Integer = f_int_crearDocumento(f_int_valor(p_obj_subtipo), p_int_idAlquiler, p_dat_fecha, p_str_observaciones, "doc_documento.entrada", f_int_valor(p_obj_sucursal), l_objV_comun)
            If l_int_entrada = 0 Then Return respuesta.fallo.ToString() & "|" & Aplicacion.f_str_textoRecurso("res_mensajes", "seleccionarSubtipo")
            Dim l_int_bodegaDespacho As Integer = f_int_valor(p_obj_bodega)
            For Each l_drw As DataRow In l_dtt_equipos.Rows
                Dim l_int_detalle As Integer = f_int_valor(l_drw("id"))
                Dim l_int_equipo As Integer = f_int_valor(l_drw("id_equipo"))
                Dim l_dat_devolucion As Date = If(IsDate(l_drw("fechaDev")), CDate(l_drw("fechaDev")), p_dat_fecha)
                Dim l_dtt_equipo As DataTable = f_dtt_consultar("select `id_catalogo.equipo` catalogo, equipo, equipo_serial from equ_equipo where id = @id", "@id", l_int_equipo)
                If l_dtt_equipo.Rows.Count = 0 Then Throw New InvalidOperationException(Aplicacion.f_str_textoRecurso("res_mensajes", "equipoNoExiste") & ": " & l_int_equipo)
                Dim l_int_item As Integer = f_int_crearItem(l_int_entrada, f_int_valor(l_dtt_equipo.Rows(0)("catalogo")),
                                                            (f_str_valor(l_dtt_equipo.Rows(0)("equipo")) & " " & f_str_valor(l_dtt_equipo.Rows(0)("equipo_serial"))).Trim(), 1, 0, l_objV_comun)
                s_ligarDetalle(l_int_detalle, l_int_item, l_objV_comun)
                f_int_ejecutar("update equ_detalleAlquiler set estadoalquiler = @estado, detalleAlquiler_codigo = @codigo, fechaDevolucion_ff = @devolucion, fechaModificacion = @ahora, id_usuario_modifico = @usuario where id = @id",
                               l_objV_comun.Concat({"@estado", CInt(enu_estadoDetalleAlquiler.devuelto), "@codigo", c_str_codigoDevuelto, "@devolucion", l_dat_devolucion, "@id", l_int_detalle}).ToArray())
                Dim l_int_sucursal As Integer = f_int_valor(l_drw("id_sucursal"))
                Dim l_dbl_horometro As Double = f_dbl_valor(l_drw("horometro"))
                f_int_ejecutar("update equ_equipo set id_sucursal = case when @sucursal > 0 then @sucursal else id_sucursal end, " &
                               "horometroActual = case when @horometro > coalesce(horometroActual, 0) then @horometro else horometroActual end, " &
                               "ultimaLectura_fh = case when @horometro > 0 then @devolucion else ultimaLectura_fh end, fechaModificacion = @ahora, id_usuario_modifico = @usuario where id = @id",
                               l_objV_comun.Concat({"@sucursal", l_int_sucursal, "@horometro", l_dbl_horometro, "@devolucion", l_dat_devolucion, "@id", l_int_equipo}).ToArray())
                f_int_ejecutar("insert into equ_trazabilidad (fecha_ff, id_equipo, horometro, id_sucursal, id_tipoTrazabilidad, trazabilidad, id_documento, id_alquiler, `id_documento.alquiler`, eid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico) " &
                               "values (@devolucion, @equipo, @horometro, @sucursal, @tipo, @texto, @entrada, @alquiler, @alquiler, @eid, 1, @ahora, @ahora, @usuario, @usuario)",
                               l_objV_comun.Concat({"@devolucion", l_dat_devolucion, "@equipo", l_int_equipo, "@horometro", l_dbl_horometro, "@sucursal", l_int_sucursal, "@tipo", c_int_trazabilidadAlquiler,
                                                    "@texto", Aplicacion.f_str_textoRecurso("res_mensajes", "devolucionAlquiler"), "@entrada", l_int_entrada, "@alquiler", p_int_idAlquiler}).ToArray())
            Next
            For Each l_drw As DataRow In l_dtt_repuestos.Rows
                Dim l_int_detalle As Integer = f_int_valor(l_drw("id"))
                Dim l_dbl_cantidad As Double = f_dbl_valor(l_drw("cantidad"))
                Dim l_dbl_falta As Double = If(l_dtt_repuestos.Columns.Contains("cantidadfalta"), f_dbl_valor(l_drw("cantidadfalta")), 0)
                If l_dbl_cantidad <= 0 AndAlso l_dbl_falta <= 0 Then Continue For
                Dim l_int_catalogo As Integer = f_int_valor(l_drw("id_repuesto"))
                If l_dbl_cantidad > 0 Then
                    Dim l_int_item As Integer = f_int_crearItem(l_int_entrada, l_int_catalogo, f_str_valor(f_obj_escalar("select catalogo from cat_catalogo where id = @id", "@id", l_int_catalogo)), l_dbl_cantidad, 0, l_objV_comun)
                    s_ligarDetalle(l_int_detalle, l_int_item, l_objV_comun)
                    Dim l_int_bodega As Integer = If(l_dtt_repuestos.Columns.Contains("id_bodega") AndAlso f_int_valor(l_drw("id_bodega")) > 0, f_int_valor(l_drw("id_bodega")), l_int_bodegaDespacho)
                    If l_int_bodega > 0 Then
                        f_int_ejecutar("update cat_catalogo_bodega set existencia = coalesce(existencia, 0) + @cantidad, fechaModificacion = @ahora, id_usuario_modifico = @usuario where id_catalogo = @catalogo and id_bodega = @bodega and active = 1",
                                       l_objV_comun.Concat({"@cantidad", l_dbl_cantidad, "@catalogo", l_int_catalogo, "@bodega", l_int_bodega}).ToArray())
                        f_int_ejecutar("update doc_itemDocumento set id_bodega = @bodega, afectoInventario = 1 where id = @id", "@bodega", l_int_bodega, "@id", l_int_item)
                    End If
                End If
                ' Lo faltante también cierra la cantidad alquilada (no vuelve a bodega).
                ' MariaDB asigna de izquierda a derecha: lo devuelto se suma al final, tras compararlo con lo alquilado.
                f_int_ejecutar("update equ_detalleAlquiler set " &
                               "estadoalquiler = case when coalesce(cantidaddevuelta, 0) + @devuelto >= coalesce(cantidadalquilada, 0) then @estado else estadoalquiler end, " &
                               "detalleAlquiler_codigo = case when coalesce(cantidaddevuelta, 0) + @devuelto >= coalesce(cantidadalquilada, 0) then @codigo else detalleAlquiler_codigo end, " &
                               "fechaDevolucion_ff = case when coalesce(cantidaddevuelta, 0) + @devuelto >= coalesce(cantidadalquilada, 0) then @fecha else fechaDevolucion_ff end, " &
                               "cantidaddevuelta = coalesce(cantidaddevuelta, 0) + @devuelto, fechaModificacion = @ahora, id_usuario_modifico = @usuario where id = @id",
                               l_objV_comun.Concat({"@devuelto", l_dbl_cantidad + l_dbl_falta, "@estado", CInt(enu_estadoDetalleAlquiler.devuelto), "@codigo", c_str_codigoDevuelto, "@fecha", p_dat_fecha, "@id", l_int_detalle}).ToArray())
            Next
            For Each l_drw As DataRow In l_dtt_adicionales.Rows
                Dim l_int_catalogo As Integer = f_int_valor(l_drw("id_catalogo"))
                f_int_crearItem(l_int_entrada, l_int_catalogo, f_str_valor(f_obj_escalar("select catalogo from cat_catalogo where id = @id", "@id", l_int_catalogo)),
                                f_dbl_valor(l_drw("cantidad")), f_int_valor(l_drw("id_itempadre")), l_objV_comun)
            Next
            Return respuesta.exito.ToString() & "|" & l_int_entrada
        Catch ex As Exception
            Return respuesta.fallo.ToString() & "|" & ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Devolución al aprobar el documento de entrada: las líneas del alquiler ligadas a ítems del documento
    ''' quedan devueltas en la fecha. Devuelve "" o el error.
    ''' </summary>
    Public Function f_str_devolverElementos(ByVal p_int_idDocumento As Integer, ByVal p_int_idAlquiler As Integer, ByVal p_dat_fecha As Date, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String) As String Implements IDevolucion.f_str_devolverElementos
        Try
            f_int_ejecutar("update equ_detalleAlquiler set estadoalquiler = @devuelto, detalleAlquiler_codigo = @codigo, fechaDevolucion_ff = @fecha, fechaModificacion = @ahora, id_usuario_modifico = @usuario " &
                           "where active = 1 and `id_documento.alquiler` = @alquiler and id in (select x.id_detallealquiler from alq_detallealquiler_itemdocumento x " &
                           "inner join doc_itemDocumento i on i.id = x.id_itemdocumento where x.active = 1 and i.id_documento = @documento)",
                           "@devuelto", CInt(enu_estadoDetalleAlquiler.devuelto), "@codigo", c_str_codigoDevuelto, "@fecha", p_dat_fecha, "@ahora", Now, "@usuario", p_int_usuario,
                           "@alquiler", p_int_idAlquiler, "@documento", p_int_idDocumento)
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
End Class

''' <summary>Tarifas de las líneas de alquiler (alq_tarifa).</summary>
Public Class Tarifa
    Implements ITarifa

    ''' <summary>
    ''' Guarda las tarifas de las líneas del alquiler. Cada fila (id_tarifa, id_detalle, id_catalogo, id_tipotarifa, valor,
    ''' descuento, iva, cincluida, hincluida, id_itemdocumento) es un ítem del documento de alquiler con el catálogo de la
    ''' tarifa y una fila de alq_tarifa que lo liga a la línea. id_tarifa 0 crea; otro valor actualiza.
    ''' Devuelve "_exitoso|" o "fallo|motivo".
    ''' </summary>
    Public Function f_str_crearTarifas(ByVal p_dtt_tarifas As DataTable, ByVal p_int_idAlquiler As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As String Implements ITarifa.f_str_crearTarifas
        Try
            For Each l_drw As DataRow In p_dtt_tarifas.Rows
                Dim l_int_tarifa As Integer = f_int_valor(l_drw("id_tarifa"))
                Dim l_int_item As Integer = f_int_valor(l_drw("id_itemdocumento"))
                Dim l_int_catalogo As Integer = f_int_valor(l_drw("id_catalogo"))
                Dim l_objV_item() As Object = {"@documento", p_int_idAlquiler, "@catalogo", l_int_catalogo, "@valor", f_dbl_valor(l_drw("valor")), "@descuento", f_dbl_valor(l_drw("descuento")),
                                               "@iva", f_dbl_valor(l_drw("iva")), "@eid", p_str_eid, "@fecha", Now, "@usuario", p_int_usuario, "@id", l_int_item}
                If l_int_item = 0 Then
                    l_int_item = f_int_crearItemTarifa(p_int_idAlquiler, l_int_catalogo, f_dbl_valor(l_drw("valor")), f_dbl_valor(l_drw("descuento")), f_dbl_valor(l_drw("iva")), p_int_usuario, p_str_eid)
                Else
                    f_int_ejecutar("update doc_itemDocumento set valorUnitarioPlaneado = @valor, porcdto = @descuento, porciva = @iva, fechaModificacion = @fecha, id_usuario_modifico = @usuario where id = @id", l_objV_item)
                End If
                Dim l_objV_tarifa() As Object = {"@detalle", f_int_valor(l_drw("id_detalle")), "@item", l_int_item, "@tipo", f_int_valor(l_drw("id_tipotarifa")),
                                                 "@horas", f_str_valor(l_drw("hincluida")), "@cantidad", f_str_valor(l_drw("cincluida")), "@eid", p_str_eid, "@fecha", Now, "@usuario", p_int_usuario, "@id", l_int_tarifa}
                If l_int_tarifa = 0 Then
                    f_int_insertar("insert into alq_tarifa (id_detallealquiler, id_itemdocumento, id_tipotarifa, horasincluidas, cantidadincluida, eid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico) " &
                                   "values (@detalle, @item, @tipo, @horas, @cantidad, @eid, 1, @fecha, @fecha, @usuario, @usuario)", l_objV_tarifa)
                Else
                    f_int_ejecutar("update alq_tarifa set id_tipotarifa = @tipo, horasincluidas = @horas, cantidadincluida = @cantidad, fechaModificacion = @fecha, id_usuario_modifico = @usuario where id = @id", l_objV_tarifa)
                End If
            Next
            Return respuesta._exitoso.ToString() & "|"
        Catch ex As Exception
            Return respuesta.fallo.ToString() & "|" & ex.Message
        End Try
    End Function

    ''' <summary>Ítem del documento de alquiler con el catálogo de la tarifa (su nombre, cantidad 1, valor, descuento e iva). Devuelve su id.</summary>
    Public Function f_int_crearItemTarifa(ByVal p_int_idAlquiler As Integer, ByVal p_int_idCatalogo As Integer, ByVal p_dbl_valor As Double, ByVal p_dbl_descuento As Double, ByVal p_dbl_iva As Double, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As Integer Implements ITarifa.f_int_crearItemTarifa
        Return f_int_insertar("insert into doc_itemDocumento (id_documento, id_catalogo, itemDocumento, cantidadPlaneado, valorUnitarioPlaneado, porcdto, porciva, eid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico) " &
                              "values (@documento, @catalogo, @item, 1, @valor, @descuento, @iva, @eid, 1, @fecha, @fecha, @usuario, @usuario)",
                              "@documento", p_int_idAlquiler, "@catalogo", p_int_idCatalogo, "@item", f_str_valor(f_obj_escalar("select catalogo from cat_catalogo where id = @id", "@id", p_int_idCatalogo)),
                              "@valor", p_dbl_valor, "@descuento", p_dbl_descuento, "@iva", p_dbl_iva, "@eid", p_str_eid, "@fecha", Now, "@usuario", p_int_usuario)
    End Function

    ''' <summary>
    ''' Tarifas por defecto de cada línea (id_detalle, id_catalogo o id_equipo, id_alquiler): las de cat_tarifaCatalogo del
    ''' catálogo del elemento, con el precio de venta y el IVA del catálogo de la tarifa, salvo las que la línea ya tiene.
    ''' </summary>
    Public Function f_str_crearTarifasXDefecto(ByVal p_dtt_valores As DataTable, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As String Implements ITarifa.f_str_crearTarifasXDefecto
        Dim l_dtt_tarifas As New DataTable
        For Each l_str_columna As String In {"id_tarifa", "id_detalle", "id_catalogo", "id_tipotarifa", "valor", "descuento", "iva", "cincluida", "hincluida", "id_itemdocumento"}
            l_dtt_tarifas.Columns.Add(l_str_columna)
        Next
        Dim l_str_respuesta As String = respuesta._exitoso.ToString() & "|"
        For Each l_drw As DataRow In p_dtt_valores.Rows
            Dim l_int_detalle As Integer = f_int_valor(l_drw("id_detalle"))
            Dim l_int_elemento As Integer = f_int_valor(l_drw("id_catalogo"))
            If l_int_elemento <= 0 Then l_int_elemento = f_int_valor(f_obj_escalar("select `id_catalogo.equipo` from equ_equipo where id = @id", "@id", f_int_valor(l_drw("id_equipo"))))
            l_dtt_tarifas.Rows.Clear()
            For Each l_drw_tarifa As DataRow In f_dtt_consultar("select t.id_catalogo_tarifa, t.id_tipotarifa, coalesce(c.precioVenta, 0) precioVenta, coalesce(i.valor, 0) iva " &
                                                                 "from cat_tarifaCatalogo t inner join cat_catalogo c on c.id = t.id_catalogo_tarifa left join gen_impuesto i on i.id = c.id_impuesto " &
                                                                 "where t.active = 1 and t.id_catalogo_elemento = @elemento and not exists (select 1 from alq_tarifa a inner join doc_itemDocumento d on d.id = a.id_itemdocumento " &
                                                                 "where a.active = 1 and a.id_detallealquiler = @detalle and d.id_catalogo = t.id_catalogo_tarifa)",
                                                                 "@elemento", l_int_elemento, "@detalle", l_int_detalle).Rows
                l_dtt_tarifas.Rows.Add(0, l_int_detalle, l_drw_tarifa("id_catalogo_tarifa"), l_drw_tarifa("id_tipotarifa"), l_drw_tarifa("precioVenta"), 0, l_drw_tarifa("iva"), 0, 0, 0)
            Next
            If l_dtt_tarifas.Rows.Count > 0 Then
                l_str_respuesta = f_str_crearTarifas(l_dtt_tarifas, f_int_valor(l_drw("id_alquiler")), p_int_usuario, p_str_eid)
                If Not l_str_respuesta.StartsWith(respuesta._exitoso.ToString()) Then Return l_str_respuesta
            End If
        Next
        Return l_str_respuesta
    End Function

    ''' <summary>Inactiva la tarifa. Devuelve "" o el error.</summary>
    Public Function f_str_eliminarTarifa(ByVal p_int_idTarifa As Integer, ByVal p_int_usuario As Integer) As String Implements ITarifa.f_str_eliminarTarifa
        Return ConfiguracionAlquiler.f_str_inactivar("alq_tarifa", p_int_idTarifa, p_int_usuario)
    End Function

    ''' <summary>
    ''' Valor y descuento de la tarifa: los cotizados para ese catálogo en el documento de origen del alquiler (la
    ''' cotización); si no se cotizó, quedan los que trae el llamador (precio de venta del catálogo).
    ''' </summary>
    Public Sub s_calcularValorTarifa(ByVal p_int_idAlquiler As Integer, ByVal p_int_idCatalogo As Integer, ByVal p_int_idTipoCatalogo As Integer, ByVal p_int_idDetalle As Integer, ByRef p_dbl_valor As Double, ByRef p_dbl_descuento As Double) Implements ITarifa.s_calcularValorTarifa
        Dim l_dtt As DataTable = f_dtt_consultar("select i.valorUnitarioPlaneado, i.porcdto from doc_itemDocumento i inner join doc_documento a on a.id_documento = i.id_documento " &
                                                 "where a.id = @alquiler and i.active = 1 and i.id_catalogo = @catalogo order by i.id", "@alquiler", p_int_idAlquiler, "@catalogo", p_int_idCatalogo)
        If l_dtt.Rows.Count = 0 Then Return
        p_dbl_valor = f_dbl_valor(l_dtt.Rows(0)("valorUnitarioPlaneado"))
        p_dbl_descuento = f_dbl_valor(l_dtt.Rows(0)("porcdto"))
    End Sub
End Class

''' <summary>Reglas de equipos usadas en el alquiler.</summary>
Public Class Equipo
    Implements IEquipo

    Private ReadOnly m_int_usuario As Integer
    Private ReadOnly m_str_eid As String

    Public Sub New(ByVal p_int_usuario As Integer, ByVal p_str_eid As String)
        m_int_usuario = p_int_usuario
        m_str_eid = p_str_eid
    End Sub

    ''' <summary>
    ''' El horómetro no puede ser menor que el actual del equipo si la fecha no es anterior a su última lectura.
    ''' Devuelve "" si es válido; si no, el mensaje con el equipo.
    ''' </summary>
    Public Function f_str_ValidarHorometro(ByVal p_dbl_horometro As Double, ByVal p_int_idEquipo As Integer, ByVal p_dat_fecha As Date) As String Implements IEquipo.f_str_ValidarHorometro
        Dim l_dtt As DataTable = f_dtt_consultar("select equipo, horometroActual, ultimaLectura_fh from equ_equipo where id = @id", "@id", p_int_idEquipo)
        If l_dtt.Rows.Count = 0 Then Return Aplicacion.f_str_textoRecurso("res_mensajes", "horometroInvalido") & " (" & p_int_idEquipo & ")"
        Dim l_drw As DataRow = l_dtt.Rows(0)
        If p_dbl_horometro < 0 Then Return Aplicacion.f_str_textoRecurso("res_mensajes", "horometroInvalido") & ": " & f_str_valor(l_drw("equipo"))
        Dim l_bol_lecturaPosterior As Boolean = IsDBNull(l_drw("ultimaLectura_fh")) OrElse p_dat_fecha >= CDate(l_drw("ultimaLectura_fh"))
        If l_bol_lecturaPosterior AndAlso p_dbl_horometro < f_dbl_valor(l_drw("horometroActual")) Then
            Return Aplicacion.f_str_textoRecurso("res_mensajes", "horometroInvalido") & ": " & f_str_valor(l_drw("equipo"))
        End If
        Return ""
    End Function

    ''' <summary>Inactiva el equipo y sus subequipos; una fila con "ok" o el error.</summary>
    Public Function f_dtt_InactivarEquipo(ByVal p_int_idEquipo As Integer) As DataTable Implements IEquipo.f_dtt_InactivarEquipo
        Dim l_dtt As New DataTable
        l_dtt.Columns.Add("mensaje", GetType(String))
        Try
            f_int_ejecutar("update equ_equipo set active = 0, fechaModificacion = @fecha, id_usuario_modifico = @usuario where id = @id or id_equipo = @id",
                           "@fecha", Now, "@usuario", m_int_usuario, "@id", p_int_idEquipo)
            l_dtt.Rows.Add("ok")
        Catch ex As Exception
            l_dtt.Rows.Add(ex.Message)
        End Try
        Return l_dtt
    End Function
End Class
