Imports Xunit
Imports samm_logica

Namespace samm_logica_pruebas

    ''' <summary>Plantillas de checklist: plantilla, sección, atributo con opciones y duplicados (PlantillaCheckList).</summary>
    Public Class PruebasA_Plantilla

        Private Function f_int_id(ByVal p_str_respuesta As String) As Integer
            Assert.StartsWith("ok|", p_str_respuesta)
            Return CInt(p_str_respuesta.Split("|"c)(1))
        End Function

        <Fact>
        Public Sub Plantilla_AtributoConOpcionesYDuplicados()
            Dim l_int_plantilla As Integer = f_int_id(PlantillaCheckList.f_str_manipularChecklist("0", "true", "Revisión diaria", "RD", True, "", "01", 1))
            Dim l_int_seccion As Integer = f_int_id(PlantillaCheckList.f_str_manipularSeccion(0, True, "Motor", "MOT", 1, l_int_plantilla.ToString(), "", "01", 1))
            Dim l_dtt As New DataTable
            For Each l_str As String In {"id", "active", "nombre", "codigo", "esVariable", "valormin", "valormax", "obligatorio", "tipo", "orden", "id_seccionAtributo", "id_pruebaChecklist"}
                l_dtt.Columns.Add(l_str)
            Next
            Dim l_drw As DataRow = l_dtt.Rows.Add(0, True, "Nivel de aceite", "", False, 0, 0, True, 2, 1, l_int_seccion, l_int_plantilla)
            Dim l_dtt_opciones As New DataTable
            For Each l_str As String In {"numOpc", "id", "active", "nombre", "orden"}
                l_dtt_opciones.Columns.Add(l_str)
            Next
            l_dtt_opciones.Rows.Add("a", 0, True, "Bajo", 1)
            l_dtt_opciones.Rows.Add("b", 0, True, "Normal", 2)

            Dim l_int_atributo As Integer = f_int_id(PlantillaCheckList.f_str_manipularAtributo(l_drw, l_dtt_opciones, "", "01", 1))
            ' Las opciones quedan guardadas y la tabla lleva sus ids.
            Assert.True(CInt(l_dtt_opciones.Rows(1)("id")) > 0)
            Assert.Equal(2, CInt(f_obj_valor("select count(*) from equ_opcionAtributo where id_atributo = @a and active = 1", "@a", l_int_atributo)))
            Assert.Equal(1, CInt(f_obj_valor("select count(*) from cat_pruebaCheckList_atributo where id_pruebaCheckList = @c and id_atributo = @a and active = 1", "@c", l_int_plantilla, "@a", l_int_atributo)))

            ' Duplicar la sección: un atributo nuevo con sus dos opciones, en la plantilla.
            Dim l_int_seccion2 As Integer = f_int_id(PlantillaCheckList.f_str_duplicarSeccion(l_int_plantilla, l_int_seccion, "", "01", 1))
            Dim l_int_copia As Integer = CInt(f_obj_valor("select id from cat_atributo where id_seccionAtributo = @s and atributo = 'Nivel de aceite' and active = 1", "@s", l_int_seccion2))
            Assert.NotEqual(l_int_atributo, l_int_copia)
            Assert.Equal(2, CInt(f_obj_valor("select count(*) from equ_opcionAtributo where id_atributo = @a and active = 1", "@a", l_int_copia)))
            Assert.Equal(2, CInt(f_obj_valor("select count(*) from cat_pruebaCheckList_atributo where id_pruebaCheckList = @c and active = 1", "@c", l_int_plantilla)))

            ' Duplicar la plantilla: la nueva tiene los mismos dos atributos.
            Dim l_int_plantilla2 As Integer = f_int_id(PlantillaCheckList.f_str_duplicarChecklist(l_int_plantilla.ToString(), "Revisión semanal", "RS", "", "01", 1))
            Assert.Equal(2, CInt(f_obj_valor("select count(*) from cat_pruebaCheckList_atributo where id_pruebaCheckList = @c and active = 1", "@c", l_int_plantilla2)))

            ' Eliminar el atributo lo saca de la plantilla.
            l_drw("id") = l_int_atributo : l_drw("active") = False
            f_int_id(PlantillaCheckList.f_str_manipularAtributo(l_drw, Nothing, "", "01", 1))
            Assert.Equal(0, CInt(f_obj_valor("select count(*) from cat_pruebaCheckList_atributo where id_pruebaCheckList = @c and id_atributo = @a and active = 1", "@c", l_int_plantilla, "@a", l_int_atributo)))
        End Sub
    End Class

End Namespace
