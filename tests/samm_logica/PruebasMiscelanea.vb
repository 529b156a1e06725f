' Exercises text and number helpers of Miscelanea and Aplicacion: pluralizing table names, numeric
' checks on strings and collections, joining a column into a delimited list and splitting it back,
' the TOP clause for searches, and per-company reads of a table. Only the last test touches the
' database. It inserts two gen_config rows that share one unique key under different companies.
Imports Xunit
Imports samm_logica

Namespace samm_logica_pruebas

    ''' <summary>Reglas de texto y números de Miscelanea y Aplicacion.</summary>
    Public Class PruebasMiscelanea

        <Fact>
        Public Sub Plural_SAlFinalDeVocalYEsDeConsonante_NombraElMetodoDeLaClase()
            ' Worked examples of the plural rule: a name ending in a consonant gets "es"
            ' (gen_config becomes gen_configes, doc_documento_ot becomes doc_documento_otes). A
            ' name ending in a vowel gets "s" (cat_marca becomes cat_marcas).
            Assert.Equal("gen_configes", Miscelanea.f_str_plural("gen_config"))
            Assert.Equal("doc_documento_otes", Miscelanea.f_str_plural("doc_documento_ot"))
            Assert.Equal("cat_marcas", Miscelanea.f_str_plural("cat_marca"))
            ' La reflexión de las páginas busca f_dtt<plural> en la clase de la tabla.
            Assert.NotNull(GetType(capadatos.samm_datos.gen_config).GetMethod("f_dtt" & Miscelanea.f_str_plural("gen_config")))
        End Sub

        <Fact>
        Public Sub EsNumero_AceptaEnterosYDecimalesConSigno()
            ' A sign, a decimal point and surrounding spaces are accepted. Letters mixed into the
            ' digits, empty text and Nothing are rejected.
            Assert.True(Miscelanea.EsNumero("12"))
            Assert.True(Miscelanea.EsNumero("-3.5"))
            Assert.True(Miscelanea.EsNumero(" 7 "))
            Assert.False(Miscelanea.EsNumero("12a"))
            Assert.False(Miscelanea.EsNumero(""))
            Assert.False(Miscelanea.EsNumero(Nothing))
            ' With a NameValueCollection every value must be numeric. The single "x" makes the
            ' whole collection fail, and replacing it with "2" makes it pass.
            Dim l_col As New Specialized.NameValueCollection From {{"a", "1"}, {"b", "x"}}
            Assert.False(Miscelanea.EsNumero(l_col))
            l_col("b") = "2"
            Assert.True(Miscelanea.EsNumero(l_col))
        End Sub

        <Fact>
        Public Sub CampoAComas_YListaDeEnteros()
            Dim l_dtt As New DataTable
            l_dtt.Columns.Add("id", GetType(Integer))
            For Each l_int As Integer In {3, 7, 12}
                l_dtt.Rows.Add(l_int)
            Next
            ' The values 3, 7 and 12 are joined with the given separator into "3,7,12".
            ' f_intV_crearLista turns that text back into the same integers in the same order.
            Dim l_str_lista As String = Miscelanea.f_str_campoToComas(l_dtt, "id", ",")
            Assert.Equal("3,7,12", l_str_lista)
            Assert.Equal(New Integer() {3, 7, 12}, Miscelanea.f_intV_crearLista(l_str_lista))
            ' A table with no rows, here without even the column, gives an empty string. This call
            ' also leaves out the separator argument, so that argument has a default.
            Assert.Equal("", Miscelanea.f_str_campoToComas(New DataTable, "id"))
        End Sub

        <Fact>
        Public Sub TopBusquedas_SoloSinFiltro()
            ' With no filter the search gets a TOP clause of the given size, ending in a space so
            ' it can be concatenated. Any filter text suppresses the clause entirely.
            Assert.Equal("top 50 ", Aplicacion.f_str_topBusquedas("", 50))
            Assert.Equal("", Aplicacion.f_str_topBusquedas("id=3", 50))
        End Sub

        <Fact>
        Public Sub DatosPorTabla_FiltraPorEmpresaYFiltro()
            Dim l_str_config As String = f_str_nombre("cfg")
            ' The same config key is stored under companies 01 and 02 with different values, so
            ' the reads below can show whether the company filter applies.
            f_int_nuevo("insert into gen_config (eid, active, modulo, config, valor) values ('01', 1, 'general', @c, 'a')", "@c", l_str_config)
            f_int_nuevo("insert into gen_config (eid, active, modulo, config, valor) values ('02', 1, 'general', @c, 'b')", "@c", l_str_config)

            ' Asking for company 01 with the key filter returns a single row, the one whose valor
            ' is "a".
            Dim l_dtt As DataTable = Aplicacion.f_dtt_datosXtabla("gen_config", "config='" & l_str_config & "'", "valor", "01")
            Assert.Equal(1, l_dtt.Rows.Count)
            Assert.Equal("a", CStr(l_dtt.Rows(0)("valor")))
            ' An empty company argument drops the company condition, so both rows come back.
            Assert.Equal(2, Aplicacion.f_dtt_datosXtabla("gen_config", "config='" & l_str_config & "'", "", "").Rows.Count)
            ' The general-parameter lookup reads the same key in module "general" for company 01
            ' and returns that row's valor.
            Assert.Equal("a", Aplicacion.f_str_parametroGeneral(l_str_config, "general", "01"))
        End Sub
    End Class

End Namespace
