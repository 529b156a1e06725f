' Tests kits and superseded parts in Repuestos against the database. f_int_repuesto creates a
' catalogue item, and f_dbl_existencia sums its active stock in one warehouse, which is how the
' kit test sees each assembly and disassembly move stock between the kit and its parts. The kit
' test uses a random warehouse id, so its sums only pick up rows it inserted. The supersede test
' builds a chain a to b to c, checking that self-links and loops are refused and that earlier
' parts resolve to the last one.
Imports Xunit
Imports samm_logica

Namespace samm_logica_pruebas

    ''' <summary>Repuestos agrupados (kits) y supercedidos (Repuestos).</summary>
    Public Class PruebasB_Repuestos

        Private Shared Function f_int_repuesto() As Integer
            Return f_int_nuevo("insert into cat_catalogo (eid, active, id_tipoCatalogo, catalogo) values ('01', 1, 2, @n)", "@n", f_str_nombre("r"))
        End Function

        ''' <summary>
        ''' coalesce gives 0 when the part has no stock row in the warehouse, as for the kit before
        ''' any assembly.
        ''' </summary>
        Private Shared Function f_dbl_existencia(ByVal p_int_catalogo As Integer, ByVal p_int_bodega As Integer) As Double
            Return CDbl(f_obj_valor("select coalesce(sum(existencia), 0) from cat_catalogo_bodega where active = 1 and id_catalogo = @c and id_bodega = @b", "@c", p_int_catalogo, "@b", p_int_bodega))
        End Function

        <Fact>
        Public Sub Kit_SeConformaConLasExistenciasDeSusHijosYSeDesarma()
            ' Random.Next(99999) returns 0 to 99998, so the warehouse id falls between 900000 and
            ' 999998.
            Dim l_int_bodega As Integer = 900000 + New Random().Next(99999)
            Dim l_int_kit As Integer = f_int_repuesto(), l_int_filtro As Integer = f_int_repuesto(), l_int_aceite As Integer = f_int_repuesto()
            ' The kit is made of 1 filter and 4 units of oil.
            f_int_nuevo("insert into cat_detalleRepuesto (eid, active, `id_catalogo.repuesto`, `id_catalogo.repuesto_hijo`, cantidad) values ('01', 1, @k, @h, 1)", "@k", l_int_kit, "@h", l_int_filtro)
            f_int_nuevo("insert into cat_detalleRepuesto (eid, active, `id_catalogo.repuesto`, `id_catalogo.repuesto_hijo`, cantidad) values ('01', 1, @k, @h, 4)", "@k", l_int_kit, "@h", l_int_aceite)
            f_int_nuevo("insert into cat_catalogo_bodega (eid, active, id_catalogo, id_bodega, existencia, disponible) values ('01', 1, @c, @b, 5, 5)", "@c", l_int_filtro, "@b", l_int_bodega)
            f_int_nuevo("insert into cat_catalogo_bodega (eid, active, id_catalogo, id_bodega, existencia, disponible) values ('01', 1, @c, @b, 10, 10)", "@c", l_int_aceite, "@b", l_int_bodega)
            Dim l_obj As New Repuestos()

            ' El aceite (10 / 4) limita a 2 kits.
            Assert.Equal(2, l_obj.f_int_cantidadMaxima(l_int_bodega, l_int_kit, "01", False))
            ' Three kits would need 3 × 4 = 12 oil with only 10 in stock, so the request is
            ' refused. Two kits use 2 filters and 8 oil: filter 5 − 2 = 3, oil 10 − 8 = 2, kit 0 +
            ' 2 = 2.
            Assert.False(l_obj.f_bol_agrupar(3, l_int_bodega, l_int_kit, 1, "01"))
            Assert.True(l_obj.f_bol_agrupar(2, l_int_bodega, l_int_kit, 1, "01"))
            Assert.Equal(2.0, f_dbl_existencia(l_int_kit, l_int_bodega))
            Assert.Equal(3.0, f_dbl_existencia(l_int_filtro, l_int_bodega))
            Assert.Equal(2.0, f_dbl_existencia(l_int_aceite, l_int_bodega))

            ' With the last argument True, the maximum equals the 2 kits now in stock. Taking one
            ' kit apart returns its parts: kit 2 − 1 = 1, oil 2 + 4 = 6.
            Assert.Equal(2, l_obj.f_int_cantidadMaxima(l_int_bodega, l_int_kit, "01", True))
            Assert.True(l_obj.f_bol_desagrupar(1, l_int_bodega, l_int_kit, 1, "01"))
            Assert.Equal(1.0, f_dbl_existencia(l_int_kit, l_int_bodega))
            Assert.Equal(6.0, f_dbl_existencia(l_int_aceite, l_int_bodega))
        End Sub

        <Fact>
        Public Sub Supercedido_NoAdmiteCiclosYLosAnterioresLlevanAlUltimo()
            Dim l_int_a As Integer = f_int_repuesto(), l_int_b As Integer = f_int_repuesto(), l_int_c As Integer = f_int_repuesto()
            Dim l_obj As New Repuestos()
            ' A part cannot supersede itself.
            Assert.NotEqual("", l_obj.f_str_validarSupercedido(l_int_a, l_int_a, "01"))
            ' Once a is superseded by b, f_str_calcularSupercedido(a) returns non-empty text.
            Assert.True(l_obj.f_bol_crearNuevasReferencias(l_int_a, l_int_b, False, 1, "01", "u"))
            Assert.NotEqual("", l_obj.f_str_calcularSupercedido(l_int_a, "01"))
            ' B no puede ser supercedido por A: A ya lleva a B.
            Assert.NotEqual("", l_obj.f_str_validarSupercedido(l_int_b, l_int_a, "01"))
            Assert.Equal("", l_obj.f_str_validarSupercedido(l_int_b, l_int_c, "01"))
            Assert.True(l_obj.f_bol_crearNuevasReferencias(l_int_b, l_int_c, False, 1, "01", "u"))

            Dim l_dtt As New DataTable
            l_dtt.Columns.Add("id", GetType(Integer))
            l_dtt.Rows.Add(l_int_a)
            ' The table is changed in place: the method fills id_supercedidoPor for a with the end
            ' of the chain a → b → c, which is c rather than the direct successor b.
            Repuestos.f_dtt_repuestosConSupercedidos(l_dtt, "01")
            Assert.Equal(l_int_c, CInt(l_dtt.Rows(0)("id_supercedidoPor")))
        End Sub
    End Class

End Namespace
