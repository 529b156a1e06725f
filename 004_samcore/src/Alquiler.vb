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
    Function f_dbl_TotalEquipos(ByVal p_dtt_dias As DataTable, ByVal p_dtt_equipos As DataTable, ByVal p_int_idAlquiler As Integer) As Double
    Function f_dbl_totalRepuestos(ByVal p_dtt_dias As DataTable, ByVal p_dtt_repuestos As DataTable, ByVal p_int_idAlquiler As Integer) As Double
    Function f_ds_obtenerdatosAlquiler(ByVal p_int_idAlquiler As Integer) As DataSet
    Function f_dtt_asignarEquiposDespachados(ByVal p_dtt_equipos As DataTable) As DataTable
    Function f_dtt_obtenerAdicional(ByVal p_int_idAlquiler As Integer, ByVal p_int_idCatalogo As Integer, ByVal p_dat_inicio As Date, ByVal p_dat_fin As Date) As DataTable
    Function f_dtt_obtenerEventosAlquiler(ByVal p_int_idAlquiler As Integer, ByVal p_dtt_eventos As DataTable, ByVal p_dtt_repuestos As DataTable, ByVal p_dtt_tarifas As DataTable) As DataTable
    Function f_dtt_obtenerLiquidacionMasiva(ByVal p_str_filtro As String, ByVal p_dat_corte As Date) As DataTable
    Function f_str_cancelarLiquidacion(ByVal p_int_idDocumento As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As String
    Function f_str_registrarLiquidacion(ByVal p_dts_detalles As DataSet, ByVal p_int_idAlquiler As Integer, ByVal p_int_idSubtipo As Integer, ByVal p_str_numFactura As String, ByVal p_dat_fechaFactura As Date, ByVal p_int_preliquidada As Integer, ByVal p_int_usuario As Integer, ByVal p_int_idSucursal As Integer, ByVal p_str_eid As String) As String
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
    Function f_str_registrarProduccion(ByVal p_int_idDetalle As Integer, ByVal p_str_codigo As String, ByVal p_dat_inicio As Date, ByVal p_dat_fin As Date, ByVal p_str_5 As String, ByVal p_str_6 As String, ByVal p_dtt_7 As DataTable, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As String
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

''' <summary>Estados de equ_detalleAlquiler.estadoalquiler que usan estos servicios.</summary>
Friend Enum enu_estadoDetalleAlquiler
    reservado = 0
    despachado = 1
    alquilado = 2
    devuelto = 4
End Enum

Friend Module ModuloAlquiler
    ''' <summary>
    ''' Documento nuevo del subtipo (siguiente consecutivo del subtipo, primer estado de su tipo, cliente del documento de
    ''' origen) con su fila en la tabla del subtipo (p. ej. doc_documento.salida). Devuelve el id, 0 si no hay subtipo.
    ''' </summary>
    Friend Function f_int_crearDocumento(ByVal p_int_subtipo As Integer, ByVal p_int_origen As Integer, ByVal p_dat_fecha As Date, ByVal p_str_observaciones As String,
                                         ByVal p_str_tablaSubtipo As String, ByVal p_int_sucursal As Integer, ByVal p_objV_comun() As Object) As Integer
        Dim l_dtt_subtipo As DataTable = f_dtt_consultar("select id_tipoDocumento, prefijo, coalesce(consecutivo, 0) consecutivo from doc_subtipoDocumento where id = @id and active = 1", "@id", p_int_subtipo)
        If l_dtt_subtipo.Rows.Count = 0 Then Return 0
        Dim l_int_tipo As Integer = f_int_valor(l_dtt_subtipo.Rows(0)("id_tipoDocumento"))
        Dim l_int_numero As Integer = f_int_valor(l_dtt_subtipo.Rows(0)("consecutivo")) + 1
        f_int_ejecutar("update doc_subtipoDocumento set consecutivo = @numero where id = @id", "@numero", l_int_numero, "@id", p_int_subtipo)
        Dim l_int_estado As Integer = f_int_valor(f_obj_escalar("select id from doc_estadoTipoDocumento where active = 1 and id_tipoDocumento = @tipo order by orden, id", "@tipo", l_int_tipo))
        Dim l_int_cliente As Integer = f_int_valor(f_obj_escalar("select id_tercero_cliente from doc_documento where id = @id", "@id", p_int_origen))
        Dim l_int_id As Integer = f_int_insertar("insert into doc_documento (id_tipoDocumento, id_subtipoDocumento, id_estadoTipoDocumento, id_tercero_cliente, prefijo, documento_numero, fecha_fh, documento, id_documento, " &
                                                 "eid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico) " &
                                                 "values (@tipo, @subtipo, @estado, @cliente, @prefijo, @numero, @fecha, @observaciones, @origen, @eid, 1, @ahora, @ahora, @usuario, @usuario)",
                                                 p_objV_comun.Concat({"@tipo", l_int_tipo, "@subtipo", p_int_subtipo, "@estado", l_int_estado, "@cliente", l_int_cliente, "@prefijo", f_str_valor(l_dtt_subtipo.Rows(0)("prefijo")),
                                                                      "@numero", l_int_numero, "@fecha", p_dat_fecha, "@observaciones", If(p_str_observaciones, ""), "@origen", p_int_origen}).ToArray())
        f_int_ejecutar("insert into `" & p_str_tablaSubtipo & "` (id, id_sucursal, observaciones, eid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico) " &
                       "values (@id, @sucursal, @observaciones, @eid, 1, @ahora, @ahora, @usuario, @usuario)",
                       p_objV_comun.Concat({"@id", l_int_id, "@sucursal", p_int_sucursal, "@observaciones", If(p_str_observaciones, "")}).ToArray())
        Return l_int_id
    End Function

    Friend Function f_int_crearItem(ByVal p_int_documento As Integer, ByVal p_int_catalogo As Integer, ByVal p_str_item As String, ByVal p_dbl_cantidad As Double, ByVal p_int_superior As Integer, ByVal p_objV_comun() As Object) As Integer
        Return f_int_insertar("insert into doc_itemDocumento (id_documento, id_catalogo, itemDocumento, cantidadPlaneado, cantidadEjecutado, id_itemDocumento_superior, eid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico) " &
                              "values (@documento, @catalogo, @item, @cantidad, @cantidad, @superior, @eid, 1, @ahora, @ahora, @usuario, @usuario)",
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

    Friend Function f_exc_noDisponible(ByVal p_str_funcion As String) As NotImplementedException
        Return New NotImplementedException(p_str_funcion & ": no está disponible en esta versión de samcore.")
    End Function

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

    ''' <summary>Liquidaciones registradas de las líneas del alquiler.</summary>
    Public Function f_dtt_obtenerValorLiquidado(ByVal p_int_idAlquiler As Integer) As DataTable Implements IConfiguracion.f_dtt_obtenerValorLiquidado
        Return f_dtt_consultar("select l.* from alq_detalleLiquidacion l inner join equ_detalleAlquiler d on d.id = l.id_detalleAlquiler " &
                               "where l.active = 1 and d.`id_documento.alquiler` = @alquiler order by l.fechaInicio_fh", "@alquiler", p_int_idAlquiler)
    End Function

    ''' <summary>Líneas del alquiler que no tienen tarifa.</summary>
    Public Function f_dtt_tarifasNoasignadas(ByVal p_int_idAlquiler As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String) As DataTable Implements IConfiguracion.f_dtt_tarifasNoasignadas
        Return f_dtt_consultar("select * from view_equ_detalleAlquiler d where d.active = 1 and d.`id_documento.alquiler` = @alquiler " &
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
            f_int_insertar("insert into equ_detalleAlquiler (`id_documento.alquiler`, id_equipo, id_catalogo, id_sucursal, cantidadSolicitada, esSerializado, estadoalquiler, fechaDespacho_ff, fechaDevolucion_ff, eid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico) " &
                           "values (@alquiler, @equipo, @catalogo, @sucursal, 1, 1, @estado, @despacho, @devolucion, @eid, 1, @fecha, @fecha, @usuario, @usuario)",
                           "@alquiler", p_int_idAlquiler, "@equipo", p_int_idEquipo, "@catalogo", l_int_catalogo, "@sucursal", p_int_idSucursal, "@estado", CInt(enu_estadoDetalleAlquiler.reservado),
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
            f_int_insertar("insert into equ_detalleAlquiler (`id_documento.alquiler`, id_equipo, id_catalogo, id_sucursal, cantidadSolicitada, estadoalquiler, fechaDespacho_ff, fechaDevolucion_ff, eid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico) " &
                           "values (@alquiler, 0, @catalogo, @sucursal, @cantidad, @estado, @despacho, @devolucion, @eid, 1, @fecha, @fecha, @usuario, @usuario)",
                           "@alquiler", f_int_valor(p_int_idAlquiler), "@catalogo", f_int_valor(p_int_idCatalogo), "@sucursal", p_int_idSucursal, "@cantidad", CInt(Math.Round(l_dbl_cantidad)),
                           "@estado", CInt(enu_estadoDetalleAlquiler.reservado), "@despacho", CDate(p_dat_fechaDespacho), "@devolucion", CDate(p_dat_fechaDevolucion), "@eid", p_str_eid, "@fecha", Now, "@usuario", p_int_usuario)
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
            f_int_insertar("insert into equ_detalleAlquiler (`id_documento.alquiler`, id_equipo, id_catalogo, id_sucursal, cantidadSolicitada, esSerializado, estadoalquiler, fechaDespacho_ff, fechaDevolucion_ff, eid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico) " &
                           "values (@alquiler, 0, @catalogo, @sucursal, 1, 1, @estado, @despacho, @devolucion, @eid, 1, @fecha, @fecha, @usuario, @usuario)",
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

''' <summary>Liquidación de alquileres.</summary>
Public Class LiquidacionAlquiler
    Implements ILiquidacionAlquiler

    ''' <summary>Suma de la columna "total" (o días x valor) de los equipos.</summary>
    Public Function f_dbl_TotalEquipos(ByVal p_dtt_dias As DataTable, ByVal p_dtt_equipos As DataTable, ByVal p_int_idAlquiler As Integer) As Double Implements ILiquidacionAlquiler.f_dbl_TotalEquipos
        Throw f_exc_noDisponible("f_dbl_TotalEquipos")
    End Function

    Public Function f_dbl_totalRepuestos(ByVal p_dtt_dias As DataTable, ByVal p_dtt_repuestos As DataTable, ByVal p_int_idAlquiler As Integer) As Double Implements ILiquidacionAlquiler.f_dbl_totalRepuestos
        Throw f_exc_noDisponible("f_dbl_totalRepuestos")
    End Function

    Public Function f_ds_obtenerdatosAlquiler(ByVal p_int_idAlquiler As Integer) As DataSet Implements ILiquidacionAlquiler.f_ds_obtenerdatosAlquiler
        Throw f_exc_noDisponible("f_ds_obtenerdatosAlquiler")
    End Function

    Private m_dtt_equiposDespachados As DataTable

    ''' <summary>Guarda los equipos recién despachados para la liquidación que sigue; devuelve la misma tabla.</summary>
    Public Function f_dtt_asignarEquiposDespachados(ByVal p_dtt_equipos As DataTable) As DataTable Implements ILiquidacionAlquiler.f_dtt_asignarEquiposDespachados
        m_dtt_equiposDespachados = p_dtt_equipos
        Return m_dtt_equiposDespachados
    End Function

    ''' <summary>Ítems adicionales del catálogo en el documento de alquiler creados en el periodo.</summary>
    Public Function f_dtt_obtenerAdicional(ByVal p_int_idAlquiler As Integer, ByVal p_int_idCatalogo As Integer, ByVal p_dat_inicio As Date, ByVal p_dat_fin As Date) As DataTable Implements ILiquidacionAlquiler.f_dtt_obtenerAdicional
        Return f_dtt_consultar("select * from view_doc_itemDocumento where active = 1 and id_documento = @alquiler and id_catalogo = @catalogo and fechaCreacion >= @inicio and fechaCreacion <= @fin",
                               "@alquiler", p_int_idAlquiler, "@catalogo", p_int_idCatalogo, "@inicio", p_dat_inicio, "@fin", p_dat_fin)
    End Function

    Public Function f_dtt_obtenerEventosAlquiler(ByVal p_int_idAlquiler As Integer, ByVal p_dtt_eventos As DataTable, ByVal p_dtt_repuestos As DataTable, ByVal p_dtt_tarifas As DataTable) As DataTable Implements ILiquidacionAlquiler.f_dtt_obtenerEventosAlquiler
        Throw f_exc_noDisponible("f_dtt_obtenerEventosAlquiler")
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

    Public Function f_str_registrarLiquidacion(ByVal p_dts_detalles As DataSet, ByVal p_int_idAlquiler As Integer, ByVal p_int_idSubtipo As Integer, ByVal p_str_numFactura As String, ByVal p_dat_fechaFactura As Date, ByVal p_int_preliquidada As Integer, ByVal p_int_usuario As Integer, ByVal p_int_idSucursal As Integer, ByVal p_str_eid As String) As String Implements ILiquidacionAlquiler.f_str_registrarLiquidacion
        Throw f_exc_noDisponible("f_str_registrarLiquidacion")
    End Function

    Public Function f_str_registrarLiquidacionAnticipada(ByVal p_int_idAlquiler As Integer, ByVal p_dtt_detalle As DataTable, ByVal p_dts_datos As DataSet, ByVal p_dat_fecha As Date, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As String Implements ILiquidacionAlquiler.f_str_registrarLiquidacionAnticipada
        Throw f_exc_noDisponible("f_str_registrarLiquidacionAnticipada")
    End Function

    Public Function f_str_registrarLiquidacionMasiva(ByVal p_dtt_alquileres As DataTable, ByVal p_int_idSubtipo As Integer, ByVal p_dat_fechaFactura As Date, ByVal p_str_numFactura As String, ByVal p_dat_corte As Date, ByVal p_str_generacion As String, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As String Implements ILiquidacionAlquiler.f_str_registrarLiquidacionMasiva
        Throw f_exc_noDisponible("f_str_registrarLiquidacionMasiva")
    End Function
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
                    f_int_ejecutar("insert into equ_trazabilidad (fecha_ff, id_equipo, horometro, id_sucursal, id_tercero, id_tipoTrazabilidad, trazabilidad, id_documento, id_alquiler, eid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico) " &
                                   "values (@fecha, @equipo, @horometro, @sucursal, @cliente, @tipo, @texto, @salida, @alquiler, @eid, 1, @ahora, @ahora, @usuario, @usuario)",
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
                f_int_ejecutar("update equ_detalleAlquiler set id_equipo = @equipo, estadoalquiler = @estado, fechaDespacho_ff = @despacho, id_sucursal = @sucursal, id_tercero = @cliente, horometro = @horometro, " &
                               "fechaModificacion = @ahora, id_usuario_modifico = @usuario where id = @id",
                               l_objV_comun.Concat({"@equipo", l_int_equipo, "@estado", CInt(enu_estadoDetalleAlquiler.despachado), "@despacho", l_dat_despacho, "@sucursal", f_int_valor(l_drw("sucursal")),
                                                    "@cliente", l_int_cliente, "@horometro", f_str_valor(l_drw("horometroActual")), "@id", f_int_valor(l_drw("id_detalleAlquiler"))}).ToArray())
            Next
            For Each l_drw As DataRow In l_dtt_repuestos.Rows
                Dim l_dbl_cantidad As Double = Miscelanea.f_dbl_stringADouble(f_str_valor(l_drw("cantidadDespacho")))
                If l_dbl_cantidad <= 0 Then Continue For
                Dim l_int_item As Integer = f_int_crearItem(l_int_salida, f_int_valor(l_drw("id_catalogo")), f_str_valor(l_drw("repuesto")), l_dbl_cantidad, 0, l_objV_comun)
                s_ligarDetalle(f_int_valor(l_drw("id_detalleAlquiler")), l_int_item, l_objV_comun)
                f_int_ejecutar("update equ_detalleAlquiler set cantidadalquilada = coalesce(cantidadalquilada, 0) + @cantidad, estadoalquiler = @estado, fechaDespacho_ff = coalesce(fechaDespacho_ff, @despacho), " &
                               "fechaModificacion = @ahora, id_usuario_modifico = @usuario where id = @id",
                               l_objV_comun.Concat({"@cantidad", l_dbl_cantidad, "@estado", CInt(enu_estadoDetalleAlquiler.despachado), "@despacho", p_dat_fecha, "@id", f_int_valor(l_drw("id_detalleAlquiler"))}).ToArray())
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

    Public Function f_str_registrarProduccion(ByVal p_int_idDetalle As Integer, ByVal p_str_codigo As String, ByVal p_dat_inicio As Date, ByVal p_dat_fin As Date, ByVal p_str_5 As String, ByVal p_str_6 As String, ByVal p_dtt_7 As DataTable, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As String Implements IDespacho.f_str_registrarProduccion
        Throw f_exc_noDisponible("f_str_registrarProduccion")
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
                f_int_ejecutar("update equ_detalleAlquiler set estadoalquiler = @estado, fechaDevolucion_ff = @devolucion, fechaModificacion = @ahora, id_usuario_modifico = @usuario where id = @id",
                               l_objV_comun.Concat({"@estado", CInt(enu_estadoDetalleAlquiler.devuelto), "@devolucion", l_dat_devolucion, "@id", l_int_detalle}).ToArray())
                Dim l_int_sucursal As Integer = f_int_valor(l_drw("id_sucursal"))
                Dim l_dbl_horometro As Double = f_dbl_valor(l_drw("horometro"))
                f_int_ejecutar("update equ_equipo set id_sucursal = case when @sucursal > 0 then @sucursal else id_sucursal end, " &
                               "horometroActual = case when @horometro > coalesce(horometroActual, 0) then @horometro else horometroActual end, " &
                               "ultimaLectura_fh = case when @horometro > 0 then @devolucion else ultimaLectura_fh end, fechaModificacion = @ahora, id_usuario_modifico = @usuario where id = @id",
                               l_objV_comun.Concat({"@sucursal", l_int_sucursal, "@horometro", l_dbl_horometro, "@devolucion", l_dat_devolucion, "@id", l_int_equipo}).ToArray())
                f_int_ejecutar("insert into equ_trazabilidad (fecha_ff, id_equipo, horometro, id_sucursal, id_tipoTrazabilidad, trazabilidad, id_documento, id_alquiler, eid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico) " &
                               "values (@devolucion, @equipo, @horometro, @sucursal, @tipo, @texto, @entrada, @alquiler, @eid, 1, @ahora, @ahora, @usuario, @usuario)",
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
                f_int_ejecutar("update equ_detalleAlquiler set cantidaddevuelta = coalesce(cantidaddevuelta, 0) + @devuelto, " &
                               "estadoalquiler = case when coalesce(cantidaddevuelta, 0) + @devuelto >= coalesce(cantidadalquilada, 0) then @estado else estadoalquiler end, " &
                               "fechaDevolucion_ff = case when coalesce(cantidaddevuelta, 0) + @devuelto >= coalesce(cantidadalquilada, 0) then @fecha else fechaDevolucion_ff end, " &
                               "fechaModificacion = @ahora, id_usuario_modifico = @usuario where id = @id",
                               l_objV_comun.Concat({"@devuelto", l_dbl_cantidad + l_dbl_falta, "@estado", CInt(enu_estadoDetalleAlquiler.devuelto), "@fecha", p_dat_fecha, "@id", l_int_detalle}).ToArray())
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
            f_int_ejecutar("update equ_detalleAlquiler set estadoalquiler = @devuelto, fechaDevolucion_ff = @fecha, fechaModificacion = @ahora, id_usuario_modifico = @usuario " &
                           "where active = 1 and `id_documento.alquiler` = @alquiler and id in (select x.id_detallealquiler from alq_detallealquiler_itemdocumento x " &
                           "inner join doc_itemDocumento i on i.id = x.id_itemdocumento where x.active = 1 and i.id_documento = @documento)",
                           "@devuelto", CInt(enu_estadoDetalleAlquiler.devuelto), "@fecha", p_dat_fecha, "@ahora", Now, "@usuario", p_int_usuario,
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
                                               "@iva", f_dbl_valor(l_drw("iva")), "@eid", p_str_eid, "@fecha", Now, "@usuario", p_int_usuario, "@id", l_int_item,
                                               "@item", f_str_valor(f_obj_escalar("select catalogo from cat_catalogo where id = @id", "@id", l_int_catalogo))}
                If l_int_item = 0 Then
                    l_int_item = f_int_insertar("insert into doc_itemDocumento (id_documento, id_catalogo, itemDocumento, cantidadPlaneado, valorUnitarioPlaneado, porcdto, porciva, eid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico) " &
                                                "values (@documento, @catalogo, @item, 1, @valor, @descuento, @iva, @eid, 1, @fecha, @fecha, @usuario, @usuario)", l_objV_item)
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
