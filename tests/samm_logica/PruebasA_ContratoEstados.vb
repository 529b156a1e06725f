Imports Xunit
Imports samm_logica

Namespace samm_logica_pruebas

    ''' <summary>OT de visitas de contrato planeadas con su tempario (Contrato) y orden de los estados de documento (Documento).</summary>
    Public Class PruebasA_ContratoEstados

        <Fact>
        Public Sub VisitaDeContrato_CreaLaOTDelContratoYLaPlaneaConElTempario()
            Dim l_int_subtipoOT As Integer = f_int_nuevo("insert into doc_subtipoDocumento (eid, active, id_tipoDocumento, subtipoDocumento, prefijo, consecutivo) values ('01', 1, 2, @n, 'OTC', 0)", "@n", f_str_nombre("st"))
            Dim l_int_cliente As Integer = f_int_nuevo("insert into ter_tercero (eid, active, tercero) values ('01', 1, @n)", "@n", f_str_nombre("t"))
            Dim l_int_sucursal As Integer = f_int_nuevo("insert into ter_sucursal (eid, active, sucursal, id_tercero) values ('01', 1, 'principal', @t)", "@t", l_int_cliente)
            Dim l_int_equipo As Integer = f_int_nuevo("insert into equ_equipo (eid, active, equipo, id_sucursal) values ('01', 1, @n, @s)", "@n", f_str_nombre("eq"), "@s", l_int_sucursal)
            Dim l_int_contrato As Integer = f_int_nuevo("insert into cnt_contrato (eid, active, contrato, id_tercero, id_subtipoDocumento) values ('01', 1, @n, @t, @s)", "@n", f_str_nombre("c"), "@t", l_int_cliente, "@s", l_int_subtipoOT)
            Dim l_int_afiliacion As Integer = f_int_nuevo("insert into cnt_contratoEquipo (eid, active, id_contrato, id_equipo) values ('01', 1, @c, @e)", "@c", l_int_contrato, "@e", l_int_equipo)
            Dim l_int_tempario As Integer = f_int_nuevo("insert into cat_catalogo (eid, active, catalogo, id_tipoCatalogo, precioVenta) values ('01', 1, 'mantenimiento 250 h', 4, 100)")
            f_int_nuevo("insert into `cat_catalogo.tempario` (id, eid, active) values (@id, '01', 1)", "@id", l_int_tempario)
            Dim l_int_filtro As Integer = f_int_nuevo("insert into cat_catalogo (eid, active, catalogo, id_tipoCatalogo, precioVenta) values ('01', 1, 'filtro', 2, 15)")
            f_int_nuevo("insert into cat_detalleTempario (eid, active, `id_catalogo.tempario`, id_catalogo, cantidadEstandar) values ('01', 1, @t, @c, 2)", "@t", l_int_tempario, "@c", l_int_filtro)
            Dim l_int_visita As Integer = f_int_nuevo("insert into cnt_visitaFija (eid, active, id_contratoEquipo, `id_catalogo.tempario`, fecha_ff) values ('01', 1, @ce, @t, @f)", "@ce", l_int_afiliacion, "@t", l_int_tempario, "@f", New Date(2026, 7, 1))
            Dim l_obj_visita As New capadatos.samm_datos.cnt_visitaFija(l_int_visita, 1)

            Assert.True(Contrato.f_bol_validarCrear_OT(l_obj_visita))
            Dim l_obj_ot As capadatos.samm_datos.doc_documento_ot = Contrato.f_OT_nuevaOT(l_obj_visita, 1, "", "01", "01", "01")
            Assert.NotNull(l_obj_ot)
            Assert.Equal(l_int_subtipoOT, l_obj_ot.a_int_id_subtipoDocumento)
            Assert.Equal(l_int_equipo, l_obj_ot.a_int_id_equipo)
            Assert.Equal(l_int_cliente, l_obj_ot.a_int_id_tercero_cliente)
            Assert.Equal(l_int_sucursal, l_obj_ot.a_int_id_sucursal)
            Assert.Equal(l_int_contrato, l_obj_ot.a_int_id_contrato)
            Assert.Equal("mantenimiento 250 h", l_obj_ot.a_str_motivoServicio)
            Assert.Equal(1, l_obj_ot.a_int_documento_numero)

            f_int_nuevo("update cnt_visitaFija set `id_documento.ot` = @ot where id = @v", "@ot", l_obj_ot.a_int_id, "@v", l_int_visita)
            Dim l_obj_contrato As New Contrato()
            l_obj_contrato.s_planearOT(l_obj_ot.a_int_id)
            l_obj_contrato.s_planearOT(l_obj_ot.a_int_id)
            ' El tempario y, bajo él, su detalle; planear otra vez no lo repite. 100 + 2 x 15.
            Assert.Equal(2, CInt(f_obj_valor("select count(*) from doc_itemDocumento where id_documento = @d and active = 1", "@d", l_obj_ot.a_int_id)))
            Assert.Equal(130.0, CDbl(f_obj_valor("select subtotalPlaneado from doc_documento where id = @d", "@d", l_obj_ot.a_int_id)), 6)
            Assert.False(Contrato.f_bol_validarCrear_OT(New capadatos.samm_datos.cnt_visitaFija(l_int_visita, 1)))
        End Sub

        <Fact>
        Public Sub OrdenDeEstados_NoSeRepiteAlCrearNiAlMover()
            Dim l_int_tipo As Integer = f_int_tipoDocumento()
            Dim l_intV(3) As Integer
            For l_int_i As Integer = 1 To 3
                l_intV(l_int_i) = f_int_nuevo("insert into doc_estadoTipoDocumento (eid, active, id_tipoDocumento, estadoTipoDocumento_codigo, orden) values ('01', 1, @t, @c, @o)", "@t", l_int_tipo, "@c", "E" & l_int_i, "@o", l_int_i)
            Next
            ' Un estado nuevo en el lugar 2: los de orden 2 y 3 bajan.
            Dim l_obj_nuevo As New capadatos.samm_datos.doc_estadoTipoDocumento(1)
            l_obj_nuevo.a_int_id_tipoDocumento = l_int_tipo
            l_obj_nuevo.a_int_orden = 2
            Assert.Equal("", Documento.f_str_establecerOrdenIns(l_obj_nuevo, "01", 1))
            Assert.Equal("", l_obj_nuevo.f_strInsertar("", "01", Nothing))
            Dim l_fun As Func(Of Integer, Integer) = Function(p_int_id) CInt(f_obj_valor("select orden from doc_estadoTipoDocumento where id = @id", "@id", p_int_id))
            Assert.Equal({1, 2, 3, 4}, {l_fun(l_intV(1)), l_fun(l_obj_nuevo.a_int_id), l_fun(l_intV(2)), l_fun(l_intV(3))})

            ' El estado de orden 1 pasa al 3: los de 2 y 3 suben.
            Dim l_obj_primero As New capadatos.samm_datos.doc_estadoTipoDocumento(l_intV(1), 1)
            l_obj_primero.a_int_orden = 3
            Assert.Equal("", Documento.f_str_establecerOrdenUpd(l_obj_primero, 1, "01", 1))
            Assert.Equal("", l_obj_primero.f_strActualizar(Nothing))
            Assert.Equal({1, 2, 3, 4}, {l_fun(l_obj_nuevo.a_int_id), l_fun(l_intV(2)), l_fun(l_intV(1)), l_fun(l_intV(3))})
        End Sub
    End Class

End Namespace
