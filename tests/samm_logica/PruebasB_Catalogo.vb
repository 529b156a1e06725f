' Checks tempario pricing and tropicalization. The price sum depends on the facturaTodo flag and
' on the types of the detail items. A percentage raises each activity time, which then rolls up
' into the tempario's estimated duration. The calls run in order because the later ones read the
' percentage applied earlier.
Imports Xunit
Imports samm_logica

Namespace samm_logica_pruebas

    ''' <summary>Precio y tropicalización de temparios (Catalogo).</summary>
    Public Class PruebasB_Catalogo

        <Fact>
        Public Sub Tempario_SumaSuPrecioYTropicalizaSusTiempos()
            ' Two catalog types that differ only in afectaInventario.
            Dim l_int_tipoInventario As Integer = f_int_nuevo("insert into cat_tipoCatalogo (eid, active, tipoCatalogo, afectaInventario) values ('01', 1, @n, 1)", "@n", f_str_nombre("ti"))
            Dim l_int_tipoOtro As Integer = f_int_nuevo("insert into cat_tipoCatalogo (eid, active, tipoCatalogo, afectaInventario) values ('01', 1, @n, 0)", "@n", f_str_nombre("to"))
            ' Type 5 is the tempario, priced at 100, with facturaTodo on and 0% tropicalization.
            Dim l_int_tempario As Integer = f_int_nuevo("insert into cat_catalogo (eid, active, id_tipoCatalogo, catalogo, precioVenta) values ('01', 1, 5, @n, 100)", "@n", f_str_nombre("tp"))
            f_int_nuevo("insert into `cat_catalogo.tempario` (id, eid, active, facturaTodo, porcTropicalizacion) values (@id, '01', 1, 1, 0)", "@id", l_int_tempario)
            Dim l_int_repuesto As Integer = f_int_nuevo("insert into cat_catalogo (eid, active, id_tipoCatalogo, catalogo, precioVenta) values ('01', 1, @t, 'filtro', 10)", "@t", l_int_tipoInventario)
            Dim l_int_actividad As Integer = f_int_nuevo("insert into cat_catalogo (eid, active, id_tipoCatalogo, catalogo, precioVenta) values ('01', 1, 3, 'cambio', 50)")
            Dim l_int_otro As Integer = f_int_nuevo("insert into cat_catalogo (eid, active, id_tipoCatalogo, catalogo, precioVenta) values ('01', 1, @t, 'grasa', 5)", "@t", l_int_tipoOtro)
            ' Detail lines: the inventory part ×2, the activity ×1 and the non-inventory item ×3.
            For Each l_objV As Object() In {New Object() {l_int_repuesto, 2.0}, New Object() {l_int_actividad, 1.0}, New Object() {l_int_otro, 3.0}}
                f_int_nuevo("insert into cat_detalleTempario (eid, active, `id_catalogo.tempario`, id_catalogo, cantidadEstandar) values ('01', 1, @t, @c, @q)", "@t", l_int_tempario, "@c", l_objV(0), "@q", l_objV(1))
            Next
            Dim l_obj_tempario As New capadatos.samm_datos.cat_catalogo_tempario(l_int_tempario, 1)

            ' Factura todo: entran el repuesto (10 x 2) y el otro (5 x 3); la actividad no.
            Assert.Equal(35.0, Catalogo.dbl_sumatoriaTempario(l_obj_tempario, "01"))
            f_obj_valor("update `cat_catalogo.tempario` set facturaTodo = 0 where id = @id", "@id", l_int_tempario)
            ' With facturaTodo turned off in the database, the same call now gives 65.
            Assert.Equal(65.0, Catalogo.dbl_sumatoriaTempario(l_obj_tempario, "01"))

            ' An activity that belongs to no tempario gives -1.
            Assert.Equal(-1.0, Catalogo.f_dbl_tiempoTropicalizado(f_int_nuevo("insert into cat_catalogo (eid, active, id_tipoCatalogo, catalogo) values ('01', 1, 3, 'suelta')"), "01"))
            Assert.Equal("", Catalogo.f_str_tropicalizarPorPorcentaje(l_int_tempario, 1, 10, "01"))
            ' The activity's 1 hour raised by 10% gives 1.1.
            Assert.Equal(1.1, Catalogo.f_dbl_tiempoTropicalizado(l_int_actividad, "01"), 6)
            Assert.Equal("", Catalogo.f_str_tropicalizarActividades(l_int_tempario.ToString(), "01", 1))
            ' The only activity's 1.1 becomes the tempario's estimated duration.
            Assert.Equal(1.1, CDbl(f_obj_valor("select duracionEstimada from `cat_catalogo.tempario` where id = @id", "@id", l_int_tempario)), 6)
        End Sub
    End Class

End Namespace
