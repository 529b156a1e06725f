' These tests drive the document workflows in Documento against the database: delivering
' requisitions into exit documents, receiving purchase orders into entry documents, replicating
' items from a parent to a child by flow, and approving a quotation into a work order with a
' requisition. The private helpers insert states, subtypes, flows, documents, catalogs and items,
' and build the one-row line table that delivery and receipt take. Each test seeds these rows,
' calls a Documento method, then reads rows back with f_obj_valor to check stock, cost, executed
' quantities, child documents and state changes. Order inside a test matters: flows and stock rows
' must exist before the calls that use them, and later asserts build on earlier calls' writes.
Imports Xunit
Imports samm_logica

Namespace samm_logica_pruebas

    ''' <summary>Entrega de requisiciones, recepción de órdenes de compra, réplica por flujo y aprobación de cotizaciones (Documento).</summary>
    Public Class PruebasA_FlujosDocumento

        ''' <summary>
        ''' Inserts an editable state for type p_int_tipo, with the code also used as its label. The
        ''' tests use the returned value as the state id.
        ''' </summary>
        Private Function f_int_estado(ByVal p_int_tipo As Integer, ByVal p_str_codigo As String, ByVal p_int_orden As Integer) As Integer
            Return f_int_nuevo("insert into doc_estadoTipoDocumento (eid, active, id_tipoDocumento, estadoTipoDocumento_codigo, estadoTipoDocumento, orden, editaDocumento) values ('01', 1, @t, @c, @c, @o, 1)",
                               "@t", p_int_tipo, "@c", p_str_codigo, "@o", p_int_orden)
        End Function

        ''' <summary>
        ''' The consecutivo counter starts at 0, and the first test expects the first exit document
        ''' under this subtype to carry number 1.
        ''' </summary>
        Private Function f_int_subtipo(ByVal p_int_tipo As Integer) As Integer
            Return f_int_nuevo("insert into doc_subtipoDocumento (eid, active, id_tipoDocumento, subtipoDocumento, prefijo, consecutivo) values ('01', 1, @t, @n, 'PA', 0)", "@t", p_int_tipo, "@n", f_str_nombre("st"))
        End Function

        ''' <summary>
        ''' The origin state is written as 0, not as a state id. p_int_resultado is the state the
        ''' tests expect the origin document to reach (closed or approved), or 0 for none.
        ''' p_int_replicar picks the item replication mode: 0 in the delivery and receipt tests, an
        ''' enu_replicarItems value in the replication test.
        ''' </summary>
        Private Function f_int_flujo(ByVal p_int_origen As Integer, ByVal p_int_destino As Integer, ByVal p_int_resultado As Integer, ByVal p_int_replicar As Integer) As Integer
            Return f_int_nuevo("insert into doc_flujoDocumento (eid, active, id_subtipoDocumento_origen, id_estadoTipoDocumento_origen, id_subtipoDocumento_destino, id_estadoTipoDocumento_resultado, replicarItems) values ('01', 1, @o, 0, @d, @r, @i)",
                               "@o", p_int_origen, "@d", p_int_destino, "@r", p_int_resultado, "@i", p_int_replicar)
        End Function

        ''' <summary>
        ''' The document has no parent link; child documents that need id_documento are inserted
        ''' inline instead.
        ''' </summary>
        Private Function f_int_documento(ByVal p_int_tipo As Integer, ByVal p_int_subtipo As Integer, ByVal p_int_estado As Integer) As Integer
            Return f_int_nuevo("insert into doc_documento (eid, active, id_tipoDocumento, id_subtipoDocumento, id_estadoTipoDocumento) values ('01', 1, @t, @s, @e)", "@t", p_int_tipo, "@s", p_int_subtipo, "@e", p_int_estado)
        End Function

        ' Catálogo de un tipo de catálogo que afecta inventario.
        Private Function f_int_catalogo(ByVal p_int_tipoCatalogo As Integer) As Integer
            Return f_int_nuevo("insert into cat_catalogo (eid, active, catalogo, id_tipoCatalogo) values ('01', 1, @n, @t)", "@n", f_str_nombre("cat"), "@t", p_int_tipoCatalogo)
        End Function

        ''' <summary>
        ''' afectaInventario = 1 marks the catalogs that the delivery and receipt tests track in
        ''' cat_catalogo_bodega stock.
        ''' </summary>
        Private Function f_int_tipoCatalogoInventario() As Integer
            Return f_int_nuevo("insert into cat_tipoCatalogo (eid, active, tipoCatalogo, afectaInventario) values ('01', 1, @n, 1)", "@n", f_str_nombre("tc"))
        End Function

        Private Function f_int_item(ByVal p_int_documento As Integer, ByVal p_int_catalogo As Integer, ByVal p_dbl_planeado As Double, ByVal p_dbl_ejecutado As Double, ByVal p_dbl_valor As Double) As Integer
            ' subtotalPlaneado is stored as planned times unit value, for example 4 × 7 = 28, so
            ' document subtotals can be checked against these rows.
            Return f_int_nuevo("insert into doc_itemDocumento (eid, active, id_documento, id_catalogo, itemDocumento, cantidadPlaneado, cantidadEjecutado, valorUnitarioPlaneado, subtotalPlaneado) values ('01', 1, @d, @c, 'ítem', @p, @e, @v, @s)",
                               "@d", p_int_documento, "@c", p_int_catalogo, "@p", p_dbl_planeado, "@e", p_dbl_ejecutado, "@v", p_dbl_valor, "@s", p_dbl_planeado * p_dbl_valor)
        End Function

        ''' <summary>
        ''' The id column carries the item id, and the quantity column is named by the caller
        ''' ("entregar" or "recibir") as a Decimal. Location is fixed to "A-1", which the receipt
        ''' test reads back from the stock row.
        ''' </summary>
        Private Function f_dtt_lineas(ByVal p_str_columna As String, ByVal p_int_item As Integer, ByVal p_dbl_cantidad As Double) As DataTable
            Dim l_dtt As New DataTable
            l_dtt.Columns.Add("id", GetType(Integer))
            l_dtt.Columns.Add(p_str_columna, GetType(Decimal))
            l_dtt.Columns.Add("localizacion", GetType(String))
            l_dtt.Rows.Add(p_int_item, CDec(p_dbl_cantidad), "A-1")
            Return l_dtt
        End Function

        ''' <summary>
        ''' CDbl fails on DBNull, so callers must query a row that exists and has a value.
        ''' </summary>
        Private Function f_dbl_valor(ByVal p_str_sql As String, ByVal ParamArray p_objV() As Object) As Double
            Return CDbl(f_obj_valor(p_str_sql, p_objV))
        End Function

        <Fact>
        Public Sub EntregarRQ_CreaSalidaDescuentaExistenciaYCierraAlCompletar()
            Dim l_int_tipo As Integer = f_int_tipoDocumento()
            Dim l_int_nuevo As Integer = f_int_estado(l_int_tipo, "NUE", 1)
            Dim l_int_cerrado As Integer = f_int_estado(l_int_tipo, "CER", 2)
            Dim l_int_subtipoRQ As Integer = f_int_subtipo(l_int_tipo)
            Dim l_int_subtipoSalida As Integer = f_int_subtipo(CInt(enu_tipoDocumento.salida))
            ' Flow from the requisition subtype to the exit subtype, with closed as the result
            ' state. Without it, delivery returns errorFlujoDocumento, as the next test shows.
            f_int_flujo(l_int_subtipoRQ, l_int_subtipoSalida, l_int_cerrado, 0)
            Dim l_int_catalogo As Integer = f_int_catalogo(f_int_tipoCatalogoInventario())
            ' salidasEnRojo = 0 makes the delivery check stock in this warehouse.
            Dim l_int_bodega As Integer = f_int_nuevo("insert into gen_bodega (eid, active, bodega, salidasEnRojo) values ('01', 1, @n, 0)", "@n", f_str_nombre("b"))
            ' Starts with 5 units in stock at cost 10.
            f_int_nuevo("insert into cat_catalogo_bodega (eid, active, id_catalogo, id_bodega, existencia, costo) values ('01', 1, @c, @b, 5, 10)", "@c", l_int_catalogo, "@b", l_int_bodega)
            Dim l_int_rq As Integer = f_int_documento(l_int_tipo, l_int_subtipoRQ, l_int_nuevo)
            ' Planned 4 and executed 0 gives 4 pending to deliver; the unit value 7 does not drive
            ' the exit cost.
            Dim l_int_item As Integer = f_int_item(l_int_rq, l_int_catalogo, 4, 0, 7)

            ' Forma de la pantalla: (rq, subtipo, tabla, bodega, observaciones, código, usuario, eid, uid, usuario que recibe).
            Assert.Equal("", Documento.f_str_entregarRQ(l_int_rq, l_int_subtipoSalida, f_dtt_lineas("entregar", l_int_item, 3), l_int_bodega, "parcial", "", 1, "01", "", 1))
            ' 5 − 3 delivered leaves 2 in stock.
            Assert.Equal(2.0, f_dbl_valor("select existencia from cat_catalogo_bodega where id_catalogo = @c and id_bodega = @b", "@c", l_int_catalogo, "@b", l_int_bodega), 6)
            Assert.Equal(3.0, f_dbl_valor("select cantidadEjecutado from doc_itemDocumento where id = @id", "@id", l_int_item), 6)
            ' The exit is found as a child of the requisition through id_documento under the exit
            ' subtype.
            Dim l_int_salida As Integer = CInt(f_obj_valor("select id from doc_documento where id_documento = @rq and id_subtipoDocumento = @s", "@rq", l_int_rq, "@s", l_int_subtipoSalida))
            Assert.Equal(1, CInt(f_obj_valor("select documento_numero from doc_documento where id = @id", "@id", l_int_salida)))
            Assert.Equal("parcial", CStr(f_obj_valor("select observaciones from `doc_documento.salida` where id = @id", "@id", l_int_salida)))
            ' Exit cost 30 is 3 delivered × stock cost 10, not the item's unit value 7.
            Assert.Equal(30.0, f_dbl_valor("select costo from doc_documento where id = @id", "@id", l_int_salida), 6)
            ' Entrega parcial: la requisición sigue abierta.
            Assert.Equal(l_int_nuevo, CInt(f_obj_valor("select id_estadoTipoDocumento from doc_documento where id = @id", "@id", l_int_rq)))

            ' Forma de los servicios: (rq, subtipo, tabla, bodega, usuario, eid, uid). Completa la entrega.
            Assert.Equal("", Documento.f_str_entregarRQ(l_int_rq, l_int_subtipoSalida, f_dtt_lineas("entregar", l_int_item, 1), l_int_bodega, 1, "01", ""))
            ' 2 − 1 leaves 1 in stock, and executed reaches 3 + 1 = 4, the planned amount.
            Assert.Equal(1.0, f_dbl_valor("select existencia from cat_catalogo_bodega where id_catalogo = @c and id_bodega = @b", "@c", l_int_catalogo, "@b", l_int_bodega), 6)
            ' Each delivery creates its own exit, so two calls give two children.
            Assert.Equal(2, CInt(f_obj_valor("select count(*) from doc_documento where id_documento = @rq", "@rq", l_int_rq)))
            ' With nothing pending, the requisition moves to the flow's result state.
            Assert.Equal(l_int_cerrado, CInt(f_obj_valor("select id_estadoTipoDocumento from doc_documento where id = @id", "@id", l_int_rq)))
        End Sub

        <Fact>
        Public Sub EntregarRQ_RechazaExcesoFaltaDeExistenciaYFaltaDeFlujo()
            Dim l_int_tipo As Integer = f_int_tipoDocumento()
            Dim l_int_nuevo As Integer = f_int_estado(l_int_tipo, "NUE", 1)
            Dim l_int_subtipoRQ As Integer = f_int_subtipo(l_int_tipo)
            Dim l_int_subtipoSalida As Integer = f_int_subtipo(CInt(enu_tipoDocumento.salida))
            Dim l_int_catalogo As Integer = f_int_catalogo(f_int_tipoCatalogoInventario())
            Dim l_int_bodega As Integer = f_int_nuevo("insert into gen_bodega (eid, active, bodega, salidasEnRojo) values ('01', 1, @n, 0)", "@n", f_str_nombre("b"))
            ' Only 2 units in stock, so a delivery of 3 fits what is pending but not what is in
            ' stock.
            f_int_nuevo("insert into cat_catalogo_bodega (eid, active, id_catalogo, id_bodega, existencia, costo) values ('01', 1, @c, @b, 2, 10)", "@c", l_int_catalogo, "@b", l_int_bodega)
            Dim l_int_rq As Integer = f_int_documento(l_int_tipo, l_int_subtipoRQ, l_int_nuevo)
            Dim l_int_item As Integer = f_int_item(l_int_rq, l_int_catalogo, 4, 0, 7)

            ' Sin flujo de la requisición hacia el subtipo de salida.
            Assert.StartsWith("errorFlujoDocumento=", Documento.f_str_entregarRQ(l_int_rq, l_int_subtipoSalida, f_dtt_lineas("entregar", l_int_item, 1), l_int_bodega, "", "", 1, "01", "", 0))
            ' The flow's result state is 0; these calls only check validation.
            f_int_flujo(l_int_subtipoRQ, l_int_subtipoSalida, 0, 0)
            ' Más de lo pendiente (4) y más de lo que hay en la bodega (2).
            Assert.Contains("supera la pendiente", Documento.f_str_entregarRQ(l_int_rq, l_int_subtipoSalida, f_dtt_lineas("entregar", l_int_item, 5), l_int_bodega, "", "", 1, "01", "", 0))
            ' 3 is within the 4 pending but more than the 2 in stock.
            Assert.Contains("existencia", Documento.f_str_entregarRQ(l_int_rq, l_int_subtipoSalida, f_dtt_lineas("entregar", l_int_item, 3), l_int_bodega, "", "", 1, "01", "", 0))
            ' Nada se escribió.
            Assert.Equal(0, CInt(f_obj_valor("select count(*) from doc_documento where id_documento = @rq", "@rq", l_int_rq)))
            ' The rejected calls created no exit and left stock at 2.
            Assert.Equal(2.0, f_dbl_valor("select existencia from cat_catalogo_bodega where id_catalogo = @c and id_bodega = @b", "@c", l_int_catalogo, "@b", l_int_bodega), 6)
            ' Una bodega que permite salidas en rojo sí entrega sin existencia.
            f_int_nuevo("update gen_bodega set salidasEnRojo = 1 where id = @b", "@b", l_int_bodega)
            ' With salidasEnRojo set, delivery skips the stock check: 2 − 3 = −1.
            Assert.Equal("", Documento.f_str_entregarRQ(l_int_rq, l_int_subtipoSalida, f_dtt_lineas("entregar", l_int_item, 3), l_int_bodega, "", "", 1, "01", "", 0))
            Assert.Equal(-1.0, f_dbl_valor("select existencia from cat_catalogo_bodega where id_catalogo = @c and id_bodega = @b", "@c", l_int_catalogo, "@b", l_int_bodega), 6)
        End Sub

        <Fact>
        Public Sub RecibirOC_SumaExistenciaConCostoPromedioPonderado()
            Dim l_int_tipo As Integer = f_int_tipoDocumento()
            Dim l_int_nuevo As Integer = f_int_estado(l_int_tipo, "NUE", 1)
            Dim l_int_cerrado As Integer = f_int_estado(l_int_tipo, "CER", 2)
            Dim l_int_subtipoOC As Integer = f_int_subtipo(l_int_tipo)
            Dim l_int_subtipoEntrada As Integer = f_int_subtipo(CInt(enu_tipoDocumento.entrada))
            f_int_flujo(l_int_subtipoOC, l_int_subtipoEntrada, l_int_cerrado, 0)
            Dim l_int_catalogo As Integer = f_int_catalogo(f_int_tipoCatalogoInventario())
            ' The warehouse is inserted without setting salidasEnRojo; receipt adds stock and does
            ' not check it.
            Dim l_int_bodega As Integer = f_int_nuevo("insert into gen_bodega (eid, active, bodega) values ('01', 1, @n)", "@n", f_str_nombre("b"))
            ' Existing stock of 2 at cost 10, which the weighted average uses.
            f_int_nuevo("insert into cat_catalogo_bodega (eid, active, id_catalogo, id_bodega, existencia, costo) values ('01', 1, @c, @b, 2, 10)", "@c", l_int_catalogo, "@b", l_int_bodega)
            Dim l_int_oc As Integer = f_int_documento(l_int_tipo, l_int_subtipoOC, l_int_nuevo)
            ' Planned 2 at unit value 16; the received unit value enters the average.
            Dim l_int_item As Integer = f_int_item(l_int_oc, l_int_catalogo, 2, 0, 16)

            ' Receiving all 2 planned units completes the order.
            Assert.Equal("", Documento.f_str_recibirOC(l_int_oc, l_int_subtipoEntrada, f_dtt_lineas("recibir", l_int_item, 2), l_int_bodega, "recibido", "", 1, "01", ""))
            ' (2 x 10 + 2 x 16) / 4 = 13
            Assert.Equal(4.0, f_dbl_valor("select existencia from cat_catalogo_bodega where id_catalogo = @c and id_bodega = @b", "@c", l_int_catalogo, "@b", l_int_bodega), 6)
            Assert.Equal(13.0, f_dbl_valor("select costo from cat_catalogo_bodega where id_catalogo = @c and id_bodega = @b", "@c", l_int_catalogo, "@b", l_int_bodega), 6)
            ' The line table's location is written onto the stock row.
            Assert.Equal("A-1", CStr(f_obj_valor("select localizacion from cat_catalogo_bodega where id_catalogo = @c and id_bodega = @b", "@c", l_int_catalogo, "@b", l_int_bodega)))
            ' A full receipt moves the purchase order to the flow's result state.
            Assert.Equal(l_int_cerrado, CInt(f_obj_valor("select id_estadoTipoDocumento from doc_documento where id = @id", "@id", l_int_oc)))
            ' Una bodega nueva para el catálogo: la fila se crea con el costo de la recepción.
            Dim l_int_oc2 As Integer = f_int_documento(l_int_tipo, l_int_subtipoOC, l_int_nuevo)
            ' One unit at 20 into a warehouse that has no stock row for this catalog yet.
            Dim l_int_item2 As Integer = f_int_item(l_int_oc2, l_int_catalogo, 1, 0, 20)
            Dim l_int_bodega2 As Integer = f_int_nuevo("insert into gen_bodega (eid, active, bodega) values ('01', 1, @n)", "@n", f_str_nombre("b"))
            Assert.Equal("", Documento.f_str_recibirOC(l_int_oc2, l_int_subtipoEntrada, f_dtt_lineas("recibir", l_int_item2, 1), l_int_bodega2, "", "", 1, "01", ""))
            ' With no prior stock row, there is nothing to average, so the cost is the received
            ' 20.
            Assert.Equal(20.0, f_dbl_valor("select costo from cat_catalogo_bodega where id_catalogo = @c and id_bodega = @b", "@c", l_int_catalogo, "@b", l_int_bodega2), 6)
        End Sub

        <Fact>
        Public Sub DocumentoHijo_ReplicaItemsSegunFlujoYCambiaEstadoDelPadre()
            Dim l_int_tipo As Integer = f_int_tipoDocumento()
            Dim l_int_nuevo As Integer = f_int_estado(l_int_tipo, "NUE", 1)
            Dim l_int_aprobado As Integer = f_int_estado(l_int_tipo, "APR", 2)
            Dim l_int_subtipoPadre As Integer = f_int_subtipo(l_int_tipo)
            ' Parent and child subtypes belong to the same fresh type, so the flow between them
            ' applies only to this test.
            Dim l_int_subtipoHijo As Integer = f_int_subtipo(l_int_tipo)
            ' Actividades con lo ejecutado, demás ítems con lo planeado.
            f_int_flujo(l_int_subtipoPadre, l_int_subtipoHijo, l_int_aprobado, CInt(enu_replicarItems.xActividadesEjecucionPlanItems))
            ' The parent starts in the NUE state so the later move to APR can be seen.
            Dim l_int_padre As Integer = f_int_documento(l_int_tipo, l_int_subtipoPadre, l_int_nuevo)
            ' Activity: planned 2, executed 1, value 50. The repuesto on the next line: planned 5,
            ' executed 3, value 10.
            Dim l_int_actividad As Integer = f_int_item(l_int_padre, f_int_catalogo(CInt(enu_tipoCatalogo.actividad)), 2, 1, 50)
            Dim l_int_repuesto As Integer = f_int_item(l_int_padre, f_int_catalogo(CInt(enu_tipoCatalogo.repuesto)), 5, 3, 10)
            ' The child points to the parent through id_documento, which is how the flow from
            ' parent subtype to child subtype is reached.
            Dim l_int_hijo As Integer = f_int_nuevo("insert into doc_documento (eid, active, id_tipoDocumento, id_subtipoDocumento, id_estadoTipoDocumento, id_documento) values ('01', 1, @t, @s, @e, @p)",
                                                    "@t", l_int_tipo, "@s", l_int_subtipoHijo, "@e", l_int_nuevo, "@p", l_int_padre)
            ' Loads the child as a data object, which the replication call takes in place of an
            ' id.
            Dim l_obj_hijo As New capadatos.samm_datos.doc_documento(l_int_hijo, 1)

            Assert.Equal("", Documento.f_str_cambiarEstadoDocumentoyReplicarItems(l_obj_hijo, "01", "01", "01", "", 1))
            ' Replicated items point back to their source through id_itemDocumento_superior. The
            ' activity takes its executed 1 as planned.
            Assert.Equal(1.0, f_dbl_valor("select cantidadPlaneado from doc_itemDocumento where id_documento = @h and id_itemDocumento_superior = @i", "@h", l_int_hijo, "@i", l_int_actividad), 6)
            ' The repuesto keeps its planned 5, not its executed 3.
            Assert.Equal(5.0, f_dbl_valor("select cantidadPlaneado from doc_itemDocumento where id_documento = @h and id_itemDocumento_superior = @i", "@h", l_int_hijo, "@i", l_int_repuesto), 6)
            ' 1 × 50 + 5 × 10 = 100, so the child's subtotal is recomputed from the replicated
            ' items.
            Assert.Equal(100.0, f_dbl_valor("select subtotalPlaneado from doc_documento where id = @id", "@id", l_int_hijo), 6)
            ' Replication also moves the parent to the flow's result state.
            Assert.Equal(l_int_aprobado, CInt(f_obj_valor("select id_estadoTipoDocumento from doc_documento where id = @id", "@id", l_int_padre)))
            ' Otra vez: no duplica los ítems ya replicados.
            Assert.Equal("", Documento.f_str_cambiarEstadoDocumentoyReplicarItems(l_obj_hijo, "01", "01", "01", "", 1))
            ' Still two items after the second call, so items already linked by
            ' id_itemDocumento_superior are not copied again.
            Assert.Equal(2, CInt(f_obj_valor("select count(*) from doc_itemDocumento where id_documento = @h", "@h", l_int_hijo)))
        End Sub

        <Fact>
        Public Sub AprobarCotizacion_CreaOTConItemsYRequisicionDeRepuestos()
            ' A fresh type for the quotation; the OT and requisition subtypes below use the
            ' enu_tipoDocumento types.
            Dim l_int_tipoCot As Integer = f_int_tipoDocumento()
            Dim l_int_nuevo As Integer = f_int_estado(l_int_tipoCot, "NUE", 1)
            Dim l_int_aprobado As Integer = f_int_estado(l_int_tipoCot, "APR", 2)
            Dim l_int_subtipoCot As Integer = f_int_subtipo(l_int_tipoCot)
            Dim l_int_subtipoOT As Integer = f_int_subtipo(CInt(enu_tipoDocumento.ot))
            Dim l_int_subtipoRQ As Integer = f_int_subtipo(CInt(enu_tipoDocumento.requisicion))
            Dim l_int_cot As Integer = f_int_documento(l_int_tipoCot, l_int_subtipoCot, l_int_nuevo)
            ' Adds the quotation's extension row alongside its doc_documento row.
            f_int_nuevo("insert into `doc_documento.cotizacion` (id, eid, active) values (@id, '01', 1)", "@id", l_int_cot)

            ' Sin ítems no se aprueba.
            Assert.NotEqual("", Documento.s_verificarAprobarCotizacion(l_int_cot, "0", "", 1, "01", ""))
            ' Activity 2 at 50, and on the next line a repuesto 3 at 10; the requisition should
            ' take only the repuesto.
            f_int_item(l_int_cot, f_int_catalogo(CInt(enu_tipoCatalogo.actividad)), 2, 0, 50)
            f_int_item(l_int_cot, f_int_catalogo(CInt(enu_tipoCatalogo.repuesto)), 3, 0, 10)
            ' With items present, verification passes with an empty message.
            Assert.Equal("", Documento.s_verificarAprobarCotizacion(l_int_cot, "0", "", 1, "01", ""))

            Dim l_str_nota As String = ""
            ' l_str_nota is passed by reference and receives any note from the approval. Empty
            ' means the OT and requisition were created without a problem.
            Documento.s_aprobarCotizacionOT(l_int_subtipoRQ.ToString(), False, False, l_int_cot, l_int_subtipoOT.ToString(), True, 0, 0, True, l_int_subtipoOT.ToString(), "", "aprobada", 1, "01", "", False, l_str_nota)
            Assert.Equal("", l_str_nota)
            ' The OT is a child of the quotation under the OT subtype passed in.
            Dim l_int_ot As Integer = CInt(f_obj_valor("select id from doc_documento where id_documento = @c and id_subtipoDocumento = @s", "@c", l_int_cot, "@s", l_int_subtipoOT))
            ' Both quotation items, the activity and the repuesto, are copied to the OT.
            Assert.Equal(2, CInt(f_obj_valor("select count(*) from doc_itemDocumento where id_documento = @d and active = 1", "@d", l_int_ot)))
            Assert.True(CBool(f_obj_valor("select enTaller from `doc_documento.ot` where id = @d", "@d", l_int_ot)))
            ' The requisition hangs off the OT, not the quotation, under the requisition subtype.
            Dim l_int_rq As Integer = CInt(f_obj_valor("select id from doc_documento where id_documento = @o and id_subtipoDocumento = @s", "@o", l_int_ot, "@s", l_int_subtipoRQ))
            ' La requisición lleva solo los repuestos.
            Assert.Equal(3.0, f_dbl_valor("select sum(cantidadPlaneado) from doc_itemDocumento where id_documento = @d and active = 1", "@d", l_int_rq), 6)

            ' Moves the quotation to its approved state.
            Assert.Equal("", Documento.s_soloaprobarCotizacion(l_int_cot, l_int_subtipoOT.ToString(), "aprobada", 1, "01", "", False, l_str_nota, Nothing))
            Assert.Equal(l_int_aprobado, CInt(f_obj_valor("select id_estadoTipoDocumento from doc_documento where id = @id", "@id", l_int_cot)))
            ' Once approved, the quotation no longer passes verification.
            Assert.NotEqual("", Documento.s_verificarAprobarCotizacion(l_int_cot, "0", "", 1, "01", ""))
        End Sub
    End Class

End Namespace
