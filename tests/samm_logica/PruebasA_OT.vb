' These tests check how work orders are closed: the rule list from OT.f_str_permitirCierreOT,
' closing through OT.f_str_cerrarOT with a preliquidation built from executed activities, and
' Documento's mass closing of several orders into one preliquidation. States under the fixed type
' id 2 are shared with other tests, so f_int_estadoOT reuses a state by code before inserting one,
' and results are compared by code through f_str_codigoEstado. Each test seeds its documents,
' items and blockers, calls the closing logic, then reads state, child documents and subtotals
' back with f_obj_valor.
Imports Xunit
Imports samm_logica

Namespace samm_logica_pruebas

    ''' <summary>Reglas de cierre y cierre de órdenes de trabajo con preliquidación (OT).</summary>
    Public Class PruebasA_OT

        ''' <summary>
        ''' Reuses the first active state with this code, ordered by orden then id, and inserts one
        ''' only when none exists. The IsDBNull check also covers an empty lookup result.
        ''' </summary>
        Private Function f_int_estadoOT(ByVal p_str_codigo As String, ByVal p_int_orden As Integer) As Integer
            Dim l_obj As Object = f_obj_valor("select id from doc_estadoTipoDocumento where id_tipoDocumento = 2 and estadoTipoDocumento_codigo = @c and active = 1 order by orden, id", "@c", p_str_codigo)
            If l_obj IsNot Nothing AndAlso Not IsDBNull(l_obj) Then Return CInt(l_obj)
            Return f_int_nuevo("insert into doc_estadoTipoDocumento (eid, active, id_tipoDocumento, estadoTipoDocumento_codigo, estadoTipoDocumento, orden, editaDocumento) values ('01', 1, 2, @c, @c, @o, 1)", "@c", p_str_codigo, "@o", p_int_orden)
        End Function

        ' Código del estado del documento (los estados de las OT son compartidos con otras pruebas: se comparan por código).
        Private Function f_str_codigoEstado(ByVal p_int_id As Integer) As String
            Return CStr(f_obj_valor("select e.estadoTipoDocumento_codigo from doc_documento d inner join doc_estadoTipoDocumento e on e.id = d.id_estadoTipoDocumento where d.id = @id", "@id", p_int_id))
        End Function

        <Fact>
        Public Sub CerrarOT_ValidaReglasCierraYCreaPreliquidacion()
            ' NUE has orden 1 and CER has orden 9.
            Dim l_int_abierta As Integer = f_int_estadoOT("NUE", 1)
            Dim l_int_cerrada As Integer = f_int_estadoOT("CER", 9)
            ' The subtype is created under type 2 with its counter at 0.
            Dim l_int_subtipoOT As Integer = f_int_nuevo("insert into doc_subtipoDocumento (eid, active, id_tipoDocumento, subtipoDocumento, prefijo, consecutivo) values ('01', 1, 2, @n, 'OT', 0)", "@n", f_str_nombre("st"))
            Dim l_int_subtipoPre As Integer = f_int_nuevo("insert into doc_subtipoDocumento (eid, active, id_tipoDocumento, subtipoDocumento, prefijo, consecutivo) values ('01', 1, 18, @n, 'PRE', 0)", "@n", f_str_nombre("st"))
            ' Flow from the OT subtype in the open state to the preliquidation subtype, with
            ' closed as the result. It replicates activities by their execution.
            f_int_nuevo("insert into doc_flujoDocumento (eid, active, id_subtipoDocumento_origen, id_estadoTipoDocumento_origen, id_subtipoDocumento_destino, id_estadoTipoDocumento_resultado, replicarItems) values ('01', 1, @o, @e, @d, @r, @i)",
                        "@o", l_int_subtipoOT, "@e", l_int_abierta, "@d", l_int_subtipoPre, "@r", l_int_cerrada, "@i", CInt(enu_replicarItems.xActividadesEjecucion))
            ' The client is checked later on the preliquidation.
            Dim l_int_cliente As Integer = f_int_nuevo("insert into ter_tercero (eid, active, tercero) values ('01', 1, @n)", "@n", f_str_nombre("t"))
            Dim l_int_ot As Integer = f_int_nuevo("insert into doc_documento (eid, active, id_tipoDocumento, id_subtipoDocumento, id_estadoTipoDocumento, id_tercero_cliente) values ('01', 1, 2, @s, @e, @c)", "@s", l_int_subtipoOT, "@e", l_int_abierta, "@c", l_int_cliente)
            f_int_nuevo("insert into `doc_documento.ot` (id, eid, active) values (@id, '01', 1)", "@id", l_int_ot)
            Dim l_int_actividad As Integer = f_int_nuevo("insert into cat_catalogo (eid, active, catalogo, id_tipoCatalogo) values ('01', 1, 'mano de obra', 3)")
            ' Planned 3, executed 2, value 40: the activity is not fully executed, which gives the
            ' informative itemsNoValidos.
            f_int_nuevo("insert into doc_itemDocumento (eid, active, id_documento, id_catalogo, itemDocumento, cantidadPlaneado, cantidadEjecutado, valorUnitarioPlaneado) values ('01', 1, @d, @c, 'mano de obra', 3, 2, 40)", "@d", l_int_ot, "@c", l_int_actividad)
            ' Un hijo abierto y una programación sin reporte impiden cerrar.
            Dim l_int_hijo As Integer = f_int_nuevo("insert into doc_documento (eid, active, id_tipoDocumento, id_documento) values ('01', 1, 3, @p)", "@p", l_int_ot)
            ' A schedule with no cancellation motive counts as pending.
            Dim l_int_programacion As Integer = f_int_nuevo("insert into ort_programacion (eid, active, `id_documento.ot`, desde_fh) values ('01', 1, @o, @f)", "@o", l_int_ot, "@f", Now)
            Dim l_obj_ot As New capadatos.samm_datos.doc_documento_ot(l_int_ot, 1)

            ' With the last argument True, the blocking rules are returned. Each failed rule code
            ' ends with a pipe.
            Assert.Equal("documentosHijosAbiertos|programacionesPendientes|", OT.f_str_permitirCierreOT(l_obj_ot, "01", "01", "01", True))
            ' Informativas: la actividad no está ejecutada completa.
            Assert.Equal("itemsNoValidos|", OT.f_str_permitirCierreOT(l_obj_ot, "01", "01", "01", False))
            ' Closing fails while the blockers exist, and the next line shows the state did not
            ' change.
            Assert.NotEqual("", OT.f_str_cerrarOT(l_obj_ot, 0, False, 0, 0, 1, "01", "01", "01", "01", "", True, Nothing, l_int_subtipoPre))
            Assert.Equal(l_int_abierta, CInt(f_obj_valor("select id_estadoTipoDocumento from doc_documento where id = @id", "@id", l_int_ot)))

            ' Deactivating the child and then giving the schedule a cancellation motive clears
            ' both blockers.
            f_int_nuevo("update doc_documento set active = 0 where id = @id", "@id", l_int_hijo)
            f_int_nuevo("update ort_programacion set id_motivoCancelacion = 1 where id = @id", "@id", l_int_programacion)
            ' The close now succeeds even with the activity not fully executed, so itemsNoValidos
            ' does not stop it.
            Assert.Equal("", OT.f_str_cerrarOT(l_obj_ot, 0, False, 0, 0, 1, "01", "01", "01", "01", "", True, Nothing, l_int_subtipoPre))
            Assert.Equal("CER", f_str_codigoEstado(l_int_ot))
            ' La preliquidación: hija de la OT, del cliente de la OT, con la actividad por lo ejecutado (2 x 40).
            Dim l_int_pre As Integer = CInt(f_obj_valor("select id from doc_documento where id_documento = @o and id_subtipoDocumento = @s and active = 1", "@o", l_int_ot, "@s", l_int_subtipoPre))
            Assert.Equal(l_int_cliente, CInt(f_obj_valor("select id_tercero_cliente from doc_documento where id = @id", "@id", l_int_pre)))
            Assert.Equal(80.0, CDbl(f_obj_valor("select subtotalPlaneado from doc_documento where id = @id", "@id", l_int_pre)), 6)
            ' Once closed, the rule list starts with documentocerrado.
            Assert.StartsWith("documentocerrado|", OT.f_str_permitirCierreOT(l_obj_ot, "01", "01", "01", True))
        End Sub
        <Fact>
        Public Sub CierreMasivo_LlevaLoEjecutadoDeCadaOTALaPreliquidacionYLasCierra()
            Dim l_int_abierta As Integer = f_int_estadoOT("NUE", 1)
            ' Makes sure the CER state exists, since the mass close moves each order into it.
            f_int_estadoOT("CER", 9)
            ' The target preliquidation, with no subtype.
            Dim l_int_pre As Integer = f_int_nuevo("insert into doc_documento (eid, active, id_tipoDocumento) values ('01', 1, 18)")
            Dim l_int_repuesto As Integer = f_int_nuevo("insert into cat_catalogo (eid, active, catalogo, id_tipoCatalogo) values ('01', 1, 'correa', 2)")
            Dim l_lst As New List(Of Integer)
            ' Two orders with (planned, executed) of (3, 2) and (1, 0).
            For Each l_dblV As Double() In {New Double() {3, 2}, New Double() {1, 0}}
                Dim l_int_ot As Integer = f_int_nuevo("insert into doc_documento (eid, active, id_tipoDocumento, id_estadoTipoDocumento) values ('01', 1, 2, @e)", "@e", l_int_abierta)
                f_int_nuevo("insert into doc_itemDocumento (eid, active, id_documento, id_catalogo, itemDocumento, cantidadPlaneado, cantidadEjecutado, valorUnitarioPlaneado) values ('01', 1, @d, @c, 'correa', @p, @x, 20)",
                            "@d", l_int_ot, "@c", l_int_repuesto, "@p", l_dblV(0), "@x", l_dblV(1))
                l_lst.Add(l_int_ot)
            Next

            ' The order ids are passed as one comma-separated string.
            Assert.Equal("", Documento.f_str_replicarItemsCierreMasivoOTS(l_int_pre, String.Join(",", l_lst), "cierre masivo", 1, "01", "01", "01", "", Nothing))
            ' Solo lo ejecutado: 2 correas de la primera OT (la segunda no ejecutó nada).
            Assert.Equal(1, CInt(f_obj_valor("select count(*) from doc_itemDocumento where id_documento = @d and active = 1", "@d", l_int_pre)))
            ' 2 executed × 20 = 40.
            Assert.Equal(40.0, CDbl(f_obj_valor("select subtotalPlaneado from doc_documento where id = @d", "@d", l_int_pre)), 6)
            For Each l_int_ot As Integer In l_lst
                Assert.Equal("CER", f_str_codigoEstado(l_int_ot))
            Next
            ' The newest state-history row of the first order holds the note passed to the mass
            ' close.
            Assert.Equal("cierre masivo", CStr(f_obj_valor("select notas from doc_documento_estadoTipoDocumento where id_documento = @d order by id desc", "@d", l_lst(0))))
        End Sub
    End Class

End Namespace
