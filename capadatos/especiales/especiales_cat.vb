Imports System.Data.Common

' Miembros propios de catálogo, equipos, terceros y configuración (fuera del patrón de tabla).
Namespace samm_datos

    Partial Public Class cat_catalogo

        ' Un subtipo comparte la fila del padre: el padre lleva el nombre del subtipo y su tipo de catálogo (cat_tipoCatalogo).
        Protected Overrides Sub s_antesDeInsertar(p_trx As DbTransaction)
            s_nombreYTipoDelSubtipo()
        End Sub

        Protected Overrides Sub s_antesDeActualizar()
            s_nombreYTipoDelSubtipo()
        End Sub

        Private Sub s_nombreYTipoDelSubtipo()
            Dim l_str_nombre As String = Nothing, l_int_tipo As Integer = 0
            If TypeOf Me Is cat_catalogo_equipo Then l_str_nombre = CType(Me, cat_catalogo_equipo).a_str_catalogo_equipo : l_int_tipo = 1
            If TypeOf Me Is cat_catalogo_repuesto Then l_str_nombre = CType(Me, cat_catalogo_repuesto).a_str_catalogo_repuesto : l_int_tipo = 2
            If TypeOf Me Is cat_catalogo_actividad Then l_str_nombre = CType(Me, cat_catalogo_actividad).a_str_catalogo_actividad : l_int_tipo = 3
            If TypeOf Me Is cat_catalogo_tempario Then l_str_nombre = CType(Me, cat_catalogo_tempario).a_str_catalogo_tempario : l_int_tipo = 4
            If TypeOf Me Is cat_catalogo_producto Then l_str_nombre = CType(Me, cat_catalogo_producto).a_str_catalogo_producto : l_int_tipo = 5
            If TypeOf Me Is cat_catalogo_otro Then l_str_nombre = CType(Me, cat_catalogo_otro).a_str_catalogo_otro : l_int_tipo = 6
            If l_int_tipo = 0 Then Exit Sub
            If a_int_id_tipoCatalogo = 0 Then a_int_id_tipoCatalogo = l_int_tipo
            If Not String.IsNullOrEmpty(l_str_nombre) Then a_str_catalogo = l_str_nombre
        End Sub

        ''' <summary>Movimientos de inventario del elemento: ítems que afectan inventario, con su documento y bodega.</summary>
        Public Shared Function f_dtt_movimientosElemento(p_int_idCatalogo As Integer) As DataTable
            Return f_dtt_consultaParametros("SELECT i.id, d.fecha_fh AS fecha, CONCAT(COALESCE(d.prefijo,''), '-', COALESCE(d.documento_numero,0)) AS documento, t.tipoDocumento, b.bodega, " &
                                            "i.cantidadPlaneado, i.cantidadEjecutado, i.valorUnitarioEjecutado, t.esSalida FROM doc_itemDocumento i " &
                                            "INNER JOIN doc_documento d ON d.id=i.id_documento LEFT JOIN doc_subtipoDocumento s ON s.id=d.id_subtipoDocumento " &
                                            "LEFT JOIN doc_tipoDocumento t ON t.id=s.id_tipoDocumento LEFT JOIN gen_bodega b ON b.id=i.id_bodega " &
                                            "WHERE i.id_catalogo=@p_id AND i.active=1 AND d.active=1 AND i.afectoInventario=1 ORDER BY d.fecha_fh DESC, i.id DESC", "@p_id", p_int_idCatalogo)
        End Function

        ''' <summary>Existencias del elemento por bodega (Bodega, Cantidad).</summary>
        Public Shared Function f_dtt_obtenerInventario(p_int_idCatalogo As Integer) As DataTable
            Return f_dtt_consultaParametros("SELECT b.bodega AS Bodega, cb.existencia AS Cantidad, cb.disponible, cb.reservado, cb.id_bodega FROM cat_catalogo_bodega cb " &
                                            "INNER JOIN gen_bodega b ON b.id=cb.id_bodega WHERE cb.id_catalogo=@p_id AND cb.active=1 ORDER BY b.bodega", "@p_id", p_int_idCatalogo)
        End Function

        ''' <summary>Número de elementos de catálogo de la familia por tipo de catálogo.</summary>
        Public Shared Function f_dtt_resumenCatalogoXFamilia(p_int_idFamilia As Integer, p_obj_eid As Object) As DataTable
            Dim l_str_eid As String = If(p_obj_eid Is Nothing, "", CStr(p_obj_eid))
            Return f_dtt_consultaParametros("SELECT t.tipoCatalogo, COUNT(c.id) AS cantidad FROM cat_catalogo c INNER JOIN cat_tipoCatalogo t ON t.id=c.id_tipoCatalogo " &
                                            "WHERE c.active=1 AND c.id_familia=@p_id" & If(l_str_eid = "", "", " AND c.eid=@p_eid") & " GROUP BY t.tipoCatalogo ORDER BY t.tipoCatalogo",
                                            "@p_id", p_int_idFamilia, "@p_eid", l_str_eid)
        End Function

        ''' <summary>Inactiva las existencias por bodega del elemento (al unificarlo con otro).</summary>
        Public Function f_str_eliminarExistencias(p_int_idCatalogo As Integer) As String
            Try
                f_int_ejecutarParametros(Nothing, "UPDATE cat_catalogo_bodega SET active=0, fechaModificacion=NOW(), id_usuario_modifico=@p_u WHERE id_catalogo=@p_id",
                                         "@p_u", a_int_usuarioAuditoria, "@p_id", p_int_idCatalogo)
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function

        ''' <summary>Resumen de uso de un elemento de catálogo en documentos (descripcion, dato).</summary>
        Protected Shared Function f_dtt_resumenUsoCatalogo(p_int_id As Integer) As DataTable
            Dim l_dtt As DataTable = f_dtt_resumenVacio()
            s_agregarResumen(l_dtt, "catalogo", "documentos", f_obj_escalar("SELECT COUNT(DISTINCT id_documento) FROM doc_itemDocumento WHERE id_catalogo=@p_id AND active=1", p_int_id))
            s_agregarResumen(l_dtt, "catalogo", "cantidad", f_obj_escalar("SELECT COALESCE(SUM(cantidadEjecutado),0) FROM doc_itemDocumento WHERE id_catalogo=@p_id AND active=1", p_int_id))
            s_agregarResumen(l_dtt, "catalogo", "existencia", f_obj_escalar("SELECT COALESCE(SUM(existencia),0) FROM cat_catalogo_bodega WHERE id_catalogo=@p_id AND active=1", p_int_id))
            s_agregarResumen(l_dtt, "catalogo", "listasPrecio", f_obj_escalar("SELECT COUNT(*) FROM cat_catalogo_listaPrecio WHERE id_catalogo=@p_id AND active=1", p_int_id))
            Return l_dtt
        End Function

    End Class

    Partial Public Class cat_catalogo_repuesto
        Public Shared Function f_dtt_resumenRepuesto(p_int_id As Integer, p_str_eid As String) As DataTable
            Dim l_dtt As DataTable = f_dtt_resumenUsoCatalogo(p_int_id)
            s_agregarResumen(l_dtt, "catalogo", "Supercedidos",
                             f_obj_escalar("SELECT COUNT(*) FROM cat_reemplazo WHERE [id_catalogo.repuesto_1]=@p_id AND active=1", p_int_id).ToString() & " / " &
                             f_obj_escalar("SELECT COUNT(*) FROM cat_reemplazo WHERE [id_catalogo.repuesto]=@p_id AND active=1", p_int_id).ToString() & " / " &
                             f_obj_escalar("SELECT COUNT(*) FROM cat_detalleRepuesto WHERE [id_catalogo.repuesto]=@p_id AND active=1", p_int_id).ToString())
            Return l_dtt
        End Function
    End Class

    Partial Public Class cat_catalogo_otro
        Public Shared Function f_dtt_resumenOtros(p_int_id As Integer, p_str_eid As String) As DataTable
            Return f_dtt_resumenUsoCatalogo(p_int_id)
        End Function
    End Class

    Partial Public Class cat_catalogo_producto
        Public Shared Function f_dtt_resumenProductos(p_int_id As Integer, p_str_eid As String) As DataTable
            Return f_dtt_resumenUsoCatalogo(p_int_id)
        End Function
    End Class

    Partial Public Class cat_catalogo_tempario
        Public Shared Function f_dtt_resumenTempario(p_int_id As Integer, p_str_eid As String) As DataTable
            Dim l_dtt As DataTable = f_dtt_resumenUsoCatalogo(p_int_id)
            s_agregarResumen(l_dtt, "tempario", "actividades", f_obj_escalar("SELECT COUNT(*) FROM cat_detalleTempario WHERE [id_catalogo.tempario]=@p_id AND active=1", p_int_id))
            s_agregarResumen(l_dtt, "tempario", "modelos", f_obj_escalar("SELECT COUNT(*) FROM [cat_catalogo.equipo_catalogo.tempario] WHERE [id_catalogo.tempario]=@p_id AND active=1", p_int_id))
            Return l_dtt
        End Function
    End Class

    Partial Public Class cat_catalogo_actividad
        Public Shared Function f_dtt_resumenActividad(p_int_id As Integer, p_str_eid As String) As DataTable
            Dim l_dtt As DataTable = f_dtt_resumenUsoCatalogo(p_int_id)
            s_agregarResumen(l_dtt, "actividad", "programaciones", f_obj_escalar("SELECT COUNT(*) FROM ort_programacion WHERE [id_catalogo.actividad]=@p_id AND active=1", p_int_id))
            Return l_dtt
        End Function

        ''' <summary>Filas que da la rutina de actividades del reporte unificado (idOT, tipo, empresa, usuario); si falla, una tabla con la columna Exception.</summary>
        Public Shared Function f_dtt_ejecutar_actividadesReporteUnificado(p_str_idOT As String, p_int_tipo As Integer, p_str_eid As String, p_int_usuario As Integer, p_str_rutina As String) As DataTable
            Try
                Dim l_dtt As DataTable = f_dtt_ejecutarRutina(p_str_rutina, p_str_idOT, p_int_tipo, p_str_eid, p_int_usuario)
                If l_dtt Is Nothing Then Throw New Exception("No existe la rutina " & p_str_rutina)
                Return l_dtt
            Catch ex As Exception
                ' Un error se devuelve como tabla con la columna Exception y el mensaje en la primera celda.
                Dim l_dtt_error As New DataTable
                l_dtt_error.Columns.Add("Exception", GetType(String))
                l_dtt_error.Rows.Add(ex.Message)
                Return l_dtt_error
            End Try
        End Function
    End Class

    Partial Public Class cat_catalogo_equipo
        Public Shared Function f_dtt_resumenModeloEquipo(p_int_id As Integer, p_str_eid As String) As DataTable
            Dim l_dtt As DataTable = f_dtt_resumenVacio()
            s_agregarResumen(l_dtt, "modelo", "equipos", f_obj_escalar("SELECT COUNT(*) FROM equ_equipo WHERE [id_catalogo.equipo]=@p_id AND active=1", p_int_id))
            s_agregarResumen(l_dtt, "modelo", "versiones", f_obj_escalar("SELECT COUNT(*) FROM cat_versionEquipo WHERE [id_catalogo.equipo]=@p_id AND active=1", p_int_id))
            s_agregarResumen(l_dtt, "modelo", "temparios", f_obj_escalar("SELECT COUNT(*) FROM [cat_catalogo.equipo_catalogo.tempario] WHERE [id_catalogo.equipo]=@p_id AND active=1", p_int_id))
            s_agregarResumen(l_dtt, "modelo", "atributos", f_obj_escalar("SELECT COUNT(*) FROM [cat_catalogo.equipo_atributo] WHERE [id_catalogo.equipo]=@p_id AND active=1", p_int_id))
            Return l_dtt
        End Function

        ''' <summary>Versiones activas de este modelo.</summary>
        Public Function f_dtt_versionEquipos(p_str_eid As String) As DataTable
            Return f_dtt_consultar("view_cat_versionEquipo", "[id_catalogo.equipo]=" & a_int_id & " and active=1", "versionEquipo", "", p_str_eid)
        End Function
    End Class

    Partial Public Class cat_detalleTempario
        ''' <summary>Asigna la prueba de checklist a todas las actividades activas del tempario.</summary>
        Public Shared Function f_str_asignarPruebaChecklist(p_str_idTempario As String, p_int_idPrueba As Integer, p_str_eid As String, p_int_usuario As Integer) As String
            Try
                f_int_ejecutarParametros(Nothing, "UPDATE cat_detalleTempario SET id_pruebaCheckList=@p_prueba, fechaModificacion=NOW(), id_usuario_modifico=@p_u WHERE [id_catalogo.tempario]=@p_t AND active=1",
                                         "@p_prueba", p_int_idPrueba, "@p_u", p_int_usuario, "@p_t", CInt(p_str_idTempario))
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function

        ''' <summary>Texto que da la rutina de resumen del tempario; "" si no existe.</summary>
        Public Shared Function f_str_ejecutarResumenDetalleTempario(p_str_idTempario As String, p_str_rutina As String, p_str_parametros As String, p_int_usuario As Integer) As String
            Return f_str_ejecutarRutina(p_str_rutina, p_str_idTempario, p_int_usuario)
        End Function
    End Class

    Partial Public Class cat_pruebaCheckList
        ''' <summary>Listas de chequeo (id_lista) asignadas a la OT.</summary>
        Public Shared Function f_dtt_itemsListaALlenar(p_int_idOT As Integer) As DataTable
            Return f_dtt_consultaParametros("SELECT id_pruebaCheckList AS id_lista, id FROM [doc_documento.ot_pruebaCheckList] WHERE [id_documento.ot]=@p_id AND active=1 ORDER BY id", "@p_id", p_int_idOT)
        End Function
    End Class

    Partial Public Class cat_subTipoCatalogo
        Public Enum enu_subTipoCatalogo
            Motor = 1
            Repuesto = 2
            taxonomia = 3
            activoFijo = 4
        End Enum
    End Class

    Partial Public Class cat_catalogo_equipo_atributo
        ''' <summary>Asigna el atributo a cada modelo de la lista que no lo tenga activo.</summary>
        Public Shared Function f_str_actualizarXcatalogo_equipos(p_arl_modelos As ArrayList, p_int_idAtributo As Integer, p_int_usuario As Integer, p_str_eid As String, p_str_uid As String) As String
            Return f_str_asignarAtributo("cat_catalogo.equipo_atributo", "id_catalogo.equipo", p_arl_modelos, p_int_idAtributo, p_int_usuario, p_str_eid, p_str_uid)
        End Function
    End Class

    Partial Public Class doc_subtipoDocumento_atributo
        ''' <summary>Asigna el atributo a cada subtipo de documento de la lista que no lo tenga activo.</summary>
        Public Shared Function f_str_actualizarXsubtipo(p_arl_subtipos As ArrayList, p_int_idAtributo As Integer, p_int_usuario As Integer, p_str_eid As String, p_str_uid As String) As String
            Return f_str_asignarAtributo("doc_subtipoDocumento_atributo", "id_subtipodocumento", p_arl_subtipos, p_int_idAtributo, p_int_usuario, p_str_eid, p_str_uid)
        End Function
    End Class

    Partial Public Class cat_reemplazo_catalogo_equipo
        ''' <summary>Deja para el reemplazo una fila por cada par (modelo, versión) de la matriz.</summary>
        Public Function f_str_actualizarXVersionXReemplazo(p_intM_pares As Integer(,), p_int_idReemplazo As Integer, p_str_eid As String, p_str_uid As String) As String
            Return f_str_reemplazarRelacion("id_reemplazo", p_int_idReemplazo, New String() {"id_catalogo.equipo", "id_versionEquipo"}, f_lst_filas2(p_intM_pares), p_str_eid, p_str_uid)
        End Function
    End Class

    Partial Public Class cat_sistema_catalogo_equipo
        ''' <summary>Deja para el modelo una fila por cada par (sistema, versión; 0 = todas) de la matriz.</summary>
        Public Function f_str_actualizarXcatalogo_equipoXSistema(p_intM_pares As Integer(,), p_int_idModelo As Integer, p_str_eid As String, p_str_uid As String) As String
            Return f_str_reemplazarRelacion("id_catalogo.equipo", p_int_idModelo, New String() {"id_sistema", "id_versionequipo"}, f_lst_filas2(p_intM_pares), p_str_eid, p_str_uid)
        End Function
    End Class

    Partial Public Class cat_versionEquipo_detalleTempario
        ''' <summary>Para las actividades del tempario y las versiones del modelo, deja una fila por cada par (actividad, versión).</summary>
        Public Function f_str_actualizarXtemparioXversionEquipo(p_int_idModelo As Integer, p_int_idTempario As Integer, p_intM_pares As Integer(,), p_str_eid As String, p_str_uid As String) As String
            Return f_str_reemplazarRelacion("", 0, New String() {"id_detalleTempario", "id_versionEquipo"}, f_lst_filas2(p_intM_pares), p_str_eid, p_str_uid,
                " AND id_detalleTempario IN (SELECT id FROM cat_detalleTempario WHERE [id_catalogo.tempario]=@p_tempario) AND id_versionEquipo IN (SELECT id FROM cat_versionEquipo WHERE [id_catalogo.equipo]=@p_modelo)",
                New Object() {"@p_tempario", p_int_idTempario, "@p_modelo", p_int_idModelo})
        End Function
    End Class

    Partial Public Class equ_equipo

        ''' <summary>True si el equipo está en un contrato activo y vigente a la fecha (hoy si no se da).</summary>
        Public Shared Function f_bln_enContrato(p_obj_equipo As equ_equipo, p_obj_fecha As Object) As Boolean
            If p_obj_equipo Is Nothing OrElse p_obj_equipo.a_int_id = 0 Then Return False
            Dim l_dat_fecha As Date = If(p_obj_fecha Is Nothing OrElse IsDBNull(p_obj_fecha), Date.Today, CDate(p_obj_fecha))
            Dim l_dtt As DataTable = f_dtt_consultaParametros("SELECT COUNT(*) FROM cnt_contratoEquipo ce INNER JOIN cnt_contrato c ON c.id=ce.id_contrato WHERE ce.id_equipo=@p_id AND ce.active=1 AND c.active=1 " &
                                                          "AND (c.fechaInicio_ff IS NULL OR c.fechaInicio_ff<=@p_f) AND (c.fechaFin_ff IS NULL OR c.fechaFin_ff>=@p_f)", "@p_id", p_obj_equipo.a_int_id, "@p_f", l_dat_fecha)
            Return CInt(l_dtt.Rows(0)(0)) > 0
        End Function

        ''' <summary>Equipos (alias EQ, view_equ_equipo) con su modelo (alias CECAT, view_cat_catalogo_equipo).</summary>
        Public Shared Function f_dttequ_equipos_reporte(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Dim l_str_origen As String = "view_equ_equipo EQ INNER JOIN view_cat_catalogo_equipo CECAT ON CECAT.id=EQ.[id_catalogo.equipo]"
            Return f_dtt_consultar(l_str_origen, p_str_where, p_str_orden, If(p_str_campos = "", "EQ.*", p_str_campos), p_str_eid, "EQ.eid")
        End Function

        ''' <summary>Resumen del equipo (descripcion, dato).</summary>
        Public Shared Function f_dtt_resumenEquipo(p_int_id As Integer, p_str_eid As String) As DataTable
            Dim l_dtt As DataTable = f_dtt_resumenVacio()
            s_agregarResumen(l_dtt, "equipo", "horometroActual", f_obj_escalar("SELECT horometroActual FROM equ_equipo WHERE id=@p_id", p_int_id))
            s_agregarResumen(l_dtt, "equipo", "ots", f_obj_escalar("SELECT COUNT(*) FROM [doc_documento.ot] o INNER JOIN doc_documento d ON d.id=o.id WHERE o.id_equipo=@p_id AND d.active=1", p_int_id))
            s_agregarResumen(l_dtt, "equipo", "contratos", f_obj_escalar("SELECT COUNT(*) FROM cnt_contratoEquipo WHERE id_equipo=@p_id AND active=1", p_int_id))
            s_agregarResumen(l_dtt, "equipo", "eventos", f_obj_escalar("SELECT COUNT(*) FROM dis_evento WHERE id_equipo=@p_id AND active=1", p_int_id))
            s_agregarResumen(l_dtt, "equipo", "trazabilidad", f_obj_escalar("SELECT COUNT(*) FROM equ_trazabilidad WHERE id_equipo=@p_id AND active=1", p_int_id))
            Return l_dtt
        End Function

    End Class

    Partial Public Class equ_trazabilidad
        ''' <summary>Tipos de trazabilidad (id de equ_tipoTrazabilidad).</summary>
        Public Enum tipo
            cambioPuestaOperacion = 1
            Entrada = 2
            EquipoRelacion = 3
            horometro = 5
            instalacion = 7
            asignacionTempario = 11
        End Enum
        Public Enum enu_tipoTrazabilidades
            ActualizarHorometro = 5
        End Enum
    End Class

    Partial Public Class equ_opcionAtributo
        ''' <summary>Copia las opciones activas de un atributo a otro.</summary>
        Public Shared Function f_str_duplicarOpcionesAtributoXAtributo(p_int_idOrigen As Integer, p_int_idDestino As Integer, p_int_usuario As Integer, p_str_eid As String) As String
            Try
                f_int_ejecutarParametros(Nothing, "INSERT INTO equ_opcionAtributo (id_atributo, opcionAtributo, opcionAtributo_codigo, orden, eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico) " &
                                         "SELECT @p_destino, opcionAtributo, opcionAtributo_codigo, orden, @p_eid, uid, 1, NOW(), NOW(), @p_u, @p_u FROM equ_opcionAtributo WHERE id_atributo=@p_origen AND active=1",
                                         "@p_destino", p_int_idDestino, "@p_eid", If(p_str_eid, ""), "@p_u", p_int_usuario, "@p_origen", p_int_idOrigen)
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
    End Class

    Partial Public Class equ_falla
        ''' <summary>Familias asociadas a esta falla (id_familia, id_falla).</summary>
        Public Function f_dtt_familia_fallas(p_str_eid As String) As DataTable
            Return f_dtt_consultar("view_equ_familia_falla", "id_falla=" & a_int_id & " and active=1", "", "", p_str_eid)
        End Function
    End Class

    Partial Public Class ter_tercero

        Private Shared Function f_dtt_resumenTercero(p_int_id As Integer, p_str_rol As String) As DataTable
            Dim l_dtt As DataTable = f_dtt_resumenVacio()
            s_agregarResumen(l_dtt, p_str_rol, "sucursales", f_obj_escalar("SELECT COUNT(*) FROM ter_sucursal WHERE id_tercero=@p_id AND active=1", p_int_id))
            s_agregarResumen(l_dtt, p_str_rol, "contactos", f_obj_escalar("SELECT COUNT(*) FROM ter_contacto WHERE id_tercero=@p_id AND active=1", p_int_id))
            Return l_dtt
        End Function

        Private Shared Function f_str_abiertosTotal(p_str_tabla As String, p_int_id As Integer) As String
            Dim l_str_base As String = "FROM [" & p_str_tabla & "] x INNER JOIN doc_documento d ON d.id=x.id LEFT JOIN doc_estadoTipoDocumento e ON e.id=d.id_estadoTipoDocumento WHERE d.active=1 AND d.id_tercero_cliente=@p_id"
            Return f_obj_escalar("SELECT COUNT(*) " & l_str_base & " AND COALESCE(e.estadoTipoDocumento_codigo,'') NOT IN ('CER','CAN')", p_int_id).ToString() & "/" &
                   f_obj_escalar("SELECT COUNT(*) " & l_str_base, p_int_id).ToString()
        End Function

        ''' <summary>Resumen de cliente; filas en orden fijo: 0 sucursales, 1 contactos, 2 equipos, 3 contratos, 4 ventas de los últimos meses,
        ''' 5 solicitudes abiertas/total, 6 OT abiertas/total, 7 cotizaciones.</summary>
        Public Shared Function f_dtt_resumenCliente(p_int_id As Integer, p_int_meses As Integer, p_obj_eid As Object) As DataTable
            Dim l_dtt As DataTable = f_dtt_resumenTercero(p_int_id, "cliente")
            s_agregarResumen(l_dtt, "cliente", "equipos", f_obj_escalar("SELECT COUNT(*) FROM equ_equipo WHERE id_tercero=@p_id AND active=1", p_int_id))
            s_agregarResumen(l_dtt, "cliente", "contratos", f_obj_escalar("SELECT COUNT(*) FROM cnt_contrato WHERE id_tercero=@p_id AND active=1", p_int_id))
            s_agregarResumen(l_dtt, "cliente", "ventas", f_dtt_consultaParametros("SELECT COALESCE(SUM(total),0) FROM doc_documento WHERE id_tercero_cliente=@p_id AND active=1 AND fecha_fh>=@p_desde",
                                                                                    "@p_id", p_int_id, "@p_desde", Date.Today.AddMonths(-Math.Abs(p_int_meses))).Rows(0)(0))
            s_agregarResumen(l_dtt, "cliente", "solicitudes", f_str_abiertosTotal("doc_documento.solicitud", p_int_id))
            s_agregarResumen(l_dtt, "cliente", "ots", f_str_abiertosTotal("doc_documento.ot", p_int_id))
            s_agregarResumen(l_dtt, "cliente", "cotizaciones", f_obj_escalar("SELECT COUNT(*) FROM [doc_documento.cotizacion] x INNER JOIN doc_documento d ON d.id=x.id WHERE d.active=1 AND d.id_tercero_cliente=@p_id", p_int_id))
            Return l_dtt
        End Function

        ''' <summary>Resumen de proveedor: sucursales, contactos, órdenes de compra y entradas.</summary>
        Public Shared Function f_dtt_resumenProveedor(p_int_id As Integer, p_obj_eid As Object) As DataTable
            Dim l_dtt As DataTable = f_dtt_resumenTercero(p_int_id, "proveedor")
            s_agregarResumen(l_dtt, "proveedor", "ordenesCompra", f_obj_escalar("SELECT COUNT(*) FROM [doc_documento.ordenCompra] x INNER JOIN doc_documento d ON d.id=x.id WHERE d.active=1 AND d.id_tercero_proveedor=@p_id", p_int_id))
            s_agregarResumen(l_dtt, "proveedor", "entradas", f_obj_escalar("SELECT COUNT(*) FROM [doc_documento.entrada] x INNER JOIN doc_documento d ON d.id=x.id WHERE d.active=1 AND d.id_tercero_proveedor=@p_id", p_int_id))
            Return l_dtt
        End Function

        ''' <summary>Resumen de fabricante: sucursales, contactos, marcas y modelos.</summary>
        Public Shared Function f_dtt_resumenFabricante(p_int_id As Integer, p_obj_eid As Object) As DataTable
            Dim l_dtt As DataTable = f_dtt_resumenTercero(p_int_id, "fabricante")
            s_agregarResumen(l_dtt, "fabricante", "marcas", f_obj_escalar("SELECT COUNT(*) FROM cat_marca WHERE id_tercero_fabricante=@p_id AND active=1", p_int_id))
            s_agregarResumen(l_dtt, "fabricante", "modelos", f_obj_escalar("SELECT COUNT(*) FROM [cat_catalogo.equipo] c INNER JOIN cat_marca m ON m.id=c.id_marca WHERE m.id_tercero_fabricante=@p_id AND c.active=1", p_int_id))
            Return l_dtt
        End Function

        ''' <summary>Resumen de prospecto: sucursales, contactos y cotizaciones.</summary>
        Public Shared Function f_dtt_resumenProspecto(p_int_id As Integer, p_obj_eid As Object) As DataTable
            Dim l_dtt As DataTable = f_dtt_resumenTercero(p_int_id, "prospecto")
            s_agregarResumen(l_dtt, "prospecto", "cotizaciones", f_obj_escalar("SELECT COUNT(*) FROM [doc_documento.cotizacion] x INNER JOIN doc_documento d ON d.id=x.id WHERE d.active=1 AND d.id_tercero_cliente=@p_id", p_int_id))
            Return l_dtt
        End Function

    End Class

    Partial Public Class ter_sucursal
        ''' <summary>La sucursal y sus sucursales hijas (por id_sucursal, en todos los niveles), con los campos pedidos.</summary>
        Public Shared Function f_dtt_sucursaleshijas(p_obj_id As Object, p_str_campos As String) As DataTable
            Dim l_lst As New List(Of Integer)
            For Each l_str As String In CStr(p_obj_id).Split(","c)
                If IsNumeric(l_str.Trim()) Then l_lst.Add(CInt(l_str.Trim()))
            Next
            Dim l_int_i As Integer = 0
            While l_int_i < l_lst.Count AndAlso l_lst.Count < 10000
                For Each l_dtr As DataRow In f_dtt_consultaParametros("SELECT id FROM ter_sucursal WHERE id_sucursal=@p_id AND active=1", "@p_id", l_lst(l_int_i)).Rows
                    If Not l_lst.Contains(CInt(l_dtr("id"))) Then l_lst.Add(CInt(l_dtr("id")))
                Next
                l_int_i += 1
            End While
            If l_lst.Count = 0 Then l_lst.Add(0)
            Return f_dtt_consultar(str_vista, "id in (" & String.Join(",", l_lst) & ")", "", p_str_campos, "")
        End Function
    End Class

    Partial Public Class ter_contacto_sucursal
        ''' <summary>Contactos por sucursal (view_ter_contacto_sucursal) con filtro, orden y empresa.</summary>
        Public Shared Function f_dttter_contacto_sucursal(p_str_where As String, p_str_orden As String, p_str_eid As String) As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, "", p_str_eid)
        End Function
    End Class

    Partial Public Class gen_zona
        ''' <summary>Zonas con las columnas de su zona padre (gen_zona_zona ...), como f_dttgen_zonas.</summary>
        Public Shared Function f_dttgen_zona(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function
    End Class

    Partial Public Class gen_tipoServicio
        ''' <summary>Tipos de servicio activos (id y el nombre como gen_tiposervicio, la columna que leen las competencias).</summary>
        Public Shared Function f_dttListagen_tipoServicios(p_str_eid As String) As DataTable
            Return f_dtt_consultar(str_vista, "active=1", "tipoServicio", "id, tipoServicio AS gen_tiposervicio, tipoServicio_codigo", p_str_eid)
        End Function
    End Class

    Partial Public Class gen_empresa
        ''' <summary>Empresas cuyo código empieza por el dado (la empresa y sus hijas).</summary>
        Public Function f_dtt_empresasTodas(p_str_codigo As String) As DataTable
            Return f_dtt_consultaParametros("SELECT * FROM view_gen_empresa WHERE active=1 AND codigo LIKE CONCAT(@p_codigo, '%') ORDER BY codigo", "@p_codigo", If(p_str_codigo, ""))
        End Function
    End Class

    Partial Public Class gui_funcionalidad
        ''' <summary>Color del módulo al que pertenece la página (subiendo por id_funcionalidad hasta el que tenga color); "" si no hay.</summary>
        Public Shared Function f_str_colorModulo(p_str_url As String) As String
            Dim l_dtt As DataTable = f_dtt_consultaParametros("SELECT id, id_funcionalidad, colorModulo FROM gui_funcionalidad WHERE active=1 AND (url=@p_u OR urlFormulario=@p_u OR CONCAT('~', url)=@p_u)", "@p_u", If(p_str_url, ""))
            Dim l_int_n As Integer = 0
            While l_dtt.Rows.Count > 0 AndAlso l_int_n < 20
                Dim l_dtr As DataRow = l_dtt.Rows(0)
                If Not IsDBNull(l_dtr("colorModulo")) AndAlso CStr(l_dtr("colorModulo")) <> "" Then Return CStr(l_dtr("colorModulo"))
                If IsDBNull(l_dtr("id_funcionalidad")) OrElse CInt(l_dtr("id_funcionalidad")) = 0 Then Exit While
                l_dtt = f_dtt_consultaParametros("SELECT id, id_funcionalidad, colorModulo FROM gui_funcionalidad WHERE id=@p_id", "@p_id", l_dtr("id_funcionalidad"))
                l_int_n += 1
            End While
            Return ""
        End Function
    End Class

End Namespace
