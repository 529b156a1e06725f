Imports Xunit
Imports capadatos.samm_datos

Namespace capadatos_pruebas

    ''' <summary>Registro, consulta y baja lógica a través de las clases de tabla, contra la base MariaDB de pruebas.</summary>
    Public Class PruebasEntidades

        Private Const c_str_eid As String = "01"
        Private Const c_str_uid As String = "prueba-capadatos"

        Private Shared Function f_str_unico(p_str_prefijo As String) As String
            Return p_str_prefijo & Guid.NewGuid().ToString("N").Substring(0, 10)
        End Function

        <Fact>
        Public Sub Insertar_y_cargar_guarda_columnas_y_auditoria()
            Dim l_str_codigo As String = f_str_unico("M")
            Dim l_obj_marca As New cat_marca(7)
            l_obj_marca.a_str_marca = "Marca de prueba"
            l_obj_marca.a_str_marca_codigo = l_str_codigo
            Assert.Equal("", l_obj_marca.f_strInsertar(c_str_uid, c_str_eid, Nothing))
            Assert.True(l_obj_marca.a_int_id > 0)

            Dim l_obj_leida As New cat_marca(l_obj_marca.a_int_id, -1)
            Assert.Equal(l_str_codigo, l_obj_leida.a_str_marca_codigo)
            Assert.True(l_obj_leida.a_bol_active)
            Assert.Equal(c_str_uid, l_obj_leida.f_str_getUid())
            Assert.Equal(c_str_eid, l_obj_leida.f_str_getEid())
            Dim l_dtt As DataTable = tablas.f_dtt_ejecutarcomando("select id_usuario_creo from cat_marca where id=" & l_obj_marca.a_int_id)
            Assert.Equal(7, CInt(l_dtt.Rows(0)(0)))
        End Sub

        <Fact>
        Public Sub Id_cero_o_inexistente_da_registro_en_blanco()
            Dim l_obj As New cat_marca(0, -1)
            Assert.Equal(0, l_obj.a_int_id)
            Dim l_obj_no As New cat_marca(987654321, -1)
            Assert.Equal(0, l_obj_no.a_int_id)
            Assert.NotEqual("", l_obj_no.f_strActualizar(Nothing))
        End Sub

        <Fact>
        Public Sub Consulta_filtra_por_empresa_where_y_orden()
            Dim l_str_modulo As String = f_str_unico("mod")
            For Each l_par As String() In {New String() {"b", "01"}, New String() {"a", "01"}, New String() {"c", "02"}}
                Dim l_obj As New gen_config(1)
                l_obj.a_str_modulo = l_str_modulo
                l_obj.a_str_config = l_par(0)
                l_obj.a_str_valor = "v" & l_par(0)
                Assert.Equal("", l_obj.f_strInsertar(c_str_uid, l_par(1), Nothing))
            Next
            Dim l_dtt As DataTable = gen_config.f_dttgen_configes("modulo = '" & l_str_modulo & "'", "config desc", "config, valor", c_str_eid)
            Assert.Equal(2, l_dtt.Rows.Count)
            Assert.Equal("b", l_dtt.Rows(0)("config"))
            Assert.Equal(2, l_dtt.Columns.Count)
            ' Sin empresa: las tres filas; "1=2" da solo la estructura.
            Assert.Equal(3, gen_config.f_dttgen_configes("modulo = '" & l_str_modulo & "'", "", "", "").Rows.Count)
            Assert.Equal(0, gen_config.f_dttgen_configes("1=2", "", "", "").Rows.Count)
            ' Los campos van tal cual tras SELECT: "top 1" limita las filas.
            Assert.Equal(1, gen_config.f_dttgen_configes("modulo = '" & l_str_modulo & "'", "config", "top 1 config", "").Rows.Count)
            ' El where queda entre paréntesis tras el filtro de empresa: se puede cerrar y agrupar.
            Dim l_dtt_grupo As DataTable = gen_config.f_dttgen_configes("modulo = '" & l_str_modulo & "') group by (modulo", "modulo", "modulo, count(*) as n", c_str_eid)
            Assert.Equal(1, l_dtt_grupo.Rows.Count)
            Assert.Equal(2, CInt(l_dtt_grupo.Rows(0)("n")))
            ' Un where que cierra el paréntesis y termina en "--" anula el resto de la línea (también el orden).
            Dim l_dtt_comentario As DataTable = gen_config.f_dttgen_configes("modulo = '" & l_str_modulo & "') group by modulo --", "no_existe", "modulo, count(*) as n", "")
            Assert.Equal(3, CInt(l_dtt_comentario.Rows(0)("n")))
        End Sub

        <Fact>
        Public Sub Actualizar_y_desactivar()
            Dim l_obj As New gen_moneda(3)
            l_obj.a_str_moneda = "Peso"
            l_obj.a_str_moneda_codigo = f_str_unico("P")
            l_obj.a_dbl_cambio = 1.5
            Assert.Equal("", l_obj.f_strInsertar(c_str_uid, c_str_eid))
            Dim l_obj_editar As New gen_moneda(l_obj.a_int_id, 4)
            l_obj_editar.a_dbl_cambio = 2.25
            Assert.Equal("", l_obj_editar.f_strActualizar(Nothing))
            Assert.Equal(2.25, New gen_moneda(l_obj.a_int_id, -1).a_dbl_cambio)

            Dim l_obj_baja As New gen_moneda(4)
            l_obj_baja.a_int_id = l_obj.a_int_id
            l_obj_baja.a_bol_active = False
            Assert.Equal("", l_obj_baja.f_strActivar(Nothing))
            Dim l_obj_leida As New gen_moneda(l_obj.a_int_id, -1)
            Assert.False(l_obj_leida.a_bol_active)
            Assert.Equal(2.25, l_obj_leida.a_dbl_cambio)
            Assert.Equal(0, gen_moneda.f_dttgen_monedas("id=" & l_obj.a_int_id & " and active=1", "", "", "").Rows.Count)

            ' Un registro en blanco con el id puesto solo escribe lo que se le asignó; no borra las demás columnas.
            Dim l_obj_parcial As New gen_moneda(5)
            l_obj_parcial.a_int_id = l_obj.a_int_id
            l_obj_parcial.a_str_abreviatura = "COP"
            Assert.Equal("", l_obj_parcial.f_strActualizar())
            Dim l_obj_final As New gen_moneda(l_obj.a_int_id, -1)
            Assert.Equal("COP", l_obj_final.a_str_abreviatura)
            Assert.Equal("Peso", l_obj_final.a_str_moneda)
            Assert.Equal(2.25, l_obj_final.a_dbl_cambio)
            Assert.False(l_obj_final.a_bol_active)
        End Sub

        <Fact>
        Public Sub Subtipo_comparte_id_con_el_padre_y_llena_auxiliares()
            Dim l_obj_tercero As New ter_tercero(1)
            l_obj_tercero.a_str_tercero = f_str_unico("Cliente ")
            Assert.Equal("", l_obj_tercero.f_strInsertar(c_str_uid, c_str_eid))

            Dim l_obj_ot As New doc_documento_ot(1)
            l_obj_ot.a_str_prefijo = "OT"
            l_obj_ot.a_int_documento_numero = 15
            l_obj_ot.a_int_id_tercero_cliente = l_obj_tercero.a_int_id
            l_obj_ot.a_str_motivoServicio = "Revisión"
            Assert.Equal("", l_obj_ot.f_strInsertar(c_str_uid, c_str_eid, Nothing))

            Dim l_obj_doc As New doc_documento(l_obj_ot.a_int_id, -1)
            Assert.Equal(15, l_obj_doc.a_int_documento_numero)
            Dim l_obj_leida As New doc_documento_ot(l_obj_ot.a_int_id, -1)
            Assert.Equal("Revisión", l_obj_leida.a_str_motivoServicio)
            Assert.Equal("OT", l_obj_leida.a_str_prefijo)
            Assert.Equal("", l_obj_leida.f_str_enlazarAuxiliares())
            Assert.Equal(l_obj_tercero.a_str_tercero, l_obj_leida.a_str_tercero_cliente_aux)
            ' La vista del subtipo muestra las columnas del padre con el prefijo del subtipo.
            Dim l_dtt As DataTable = doc_documento_ot.f_dttdoc_documento_otes("id=" & l_obj_ot.a_int_id, "", "doc_documento_ot_documento_numero, doc_documento_ot_ter_tercero_cliente_tercero", c_str_eid)
            Assert.Equal(15, CInt(l_dtt.Rows(0)(0)))
            Assert.Equal(l_obj_tercero.a_str_tercero, l_dtt.Rows(0)(1))
        End Sub

        <Fact>
        Public Sub Insercion_en_transaccion_del_llamador_se_deshace_con_ella()
            Dim l_int_id As Integer
            Using l_obj_con As System.Data.Common.DbConnection = EntidadBase.f_obj_baseDatos().CreateConnection()
                l_obj_con.Open()
                Dim l_trx As System.Data.Common.DbTransaction = l_obj_con.BeginTransaction()
                Dim l_obj_ot As New doc_documento_ot(1)
                l_obj_ot.a_str_motivoServicio = "En transacción"
                Assert.Equal("", l_obj_ot.f_strInsertar(c_str_uid, c_str_eid, l_trx))
                l_int_id = l_obj_ot.a_int_id
                Assert.True(l_int_id > 0)
                l_trx.Rollback()
            End Using
            Assert.Equal(0, CInt(tablas.f_dtt_ejecutarcomando("select count(*) from doc_documento where id=" & l_int_id).Rows(0)(0)))
            Assert.Equal(0, CInt(tablas.f_dtt_ejecutarcomando("select count(*) from [doc_documento.ot] where id=" & l_int_id).Rows(0)(0)))
        End Sub

        <Fact>
        Public Sub Reflexion_encuentra_clase_y_consulta_por_nombre_de_tabla()
            Dim l_typ As Type = Reflection.Assembly.GetAssembly(GetType(cat_atributo)).GetType("capadatos.samm_datos." & "doc_documento.ot".Replace(".", "_"))
            Assert.NotNull(l_typ)
            Dim l_met As Reflection.MethodInfo = l_typ.GetMethod("f_dttdoc_documento_otes")
            Dim l_dtt As DataTable = CType(l_met.Invoke(Nothing, New Object() {"1=2", "", "", ""}), DataTable)
            Assert.True(l_dtt.Columns.Contains("motivoServicio"))
        End Sub

    End Class

End Namespace
