Imports Xunit
Imports capadatos.samm_datos

Namespace capadatos_pruebas

    ''' <summary>Reglas de los miembros propios de algunas clases en las que se apoyan trabajos del sitio.</summary>
    Public Class PruebasEspeciales

        Private Shared Function f_int_nuevoId() As Integer
            Return CInt(tablas.f_dtt_ejecutarcomando("select coalesce(max(id),0) + 1000 + floor(rand()*100000) from seg_perfil").Rows(0)(0))
        End Function

        <Fact>
        Public Sub Actualizar_por_perfil_deja_exactamente_la_lista_dada()
            Dim l_int_perfil As Integer = f_int_nuevoId()
            Dim l_obj As New seg_perfil_funcionalidad(0, 1)
            Assert.Equal("", l_obj.f_str_actualizarXperfil(New Integer() {11, 12, 13}, l_int_perfil, "01", "uid"))
            Assert.Equal("", l_obj.f_str_actualizarXperfil(New Integer() {12, 14}, l_int_perfil, "01", "uid"))
            Dim l_dtt As DataTable = seg_perfil_funcionalidad.f_dttseg_perfil_funcionalidades("id_perfil=" & l_int_perfil, "id_funcionalidad", "id_funcionalidad", "")
            Assert.Equal(New Object() {12, 14}, l_dtt.AsEnumerable().Select(Function(r) CObj(CInt(r(0)))).ToArray())
        End Sub

        <Fact>
        Public Sub Activar_por_id_con_cero_inactiva_la_fila()
            Dim l_obj As New cnt_pagosContrato(1)
            l_obj.a_dbl_valor = 10
            Assert.Equal("", l_obj.f_strInsertar("uid", "01"))
            Assert.Equal("", cnt_pagosContrato.f_strActivarXID(l_obj.a_int_id, "0", 1, Nothing))
            Assert.False(New cnt_pagosContrato(l_obj.a_int_id, -1).a_bol_active)
            Assert.Equal("", cnt_pagosContrato.f_strActivarXID(l_obj.a_int_id, True, 1, Nothing))
            Assert.True(New cnt_pagosContrato(l_obj.a_int_id, -1).a_bol_active)
        End Sub

        <Fact>
        Public Sub Genealogia_sube_y_baja_por_el_item_de_origen()
            Dim l_intV(2) As Integer
            For l_int_i As Integer = 0 To 2
                Dim l_obj_doc As New doc_documento(1)
                l_obj_doc.a_str_prefijo = "G" & l_int_i
                l_obj_doc.a_int_documento_numero = l_int_i + 1
                Assert.Equal("", l_obj_doc.f_strInsertar("uid", "01"))
                Dim l_obj_item As New doc_itemDocumento(1)
                l_obj_item.a_int_id_documento = l_obj_doc.a_int_id
                l_obj_item.a_int_id_itemDocumento = If(l_int_i = 0, 0, l_intV(l_int_i - 1))
                Assert.Equal("", l_obj_item.f_strInsertar("uid", "01"))
                l_intV(l_int_i) = l_obj_item.a_int_id
            Next
            Dim l_dtt_asc As DataTable = doc_itemDocumento.f_dtt_obtenerGenealogiaItemDocumento_asc(l_intV(2), "01", 1)
            Assert.Equal(3, l_dtt_asc.Rows.Count)
            Assert.Equal(1, l_dtt_asc.Select("documento = 'G0-1'").Length)
            Dim l_dtt_desc As DataTable = doc_itemDocumento.f_dtt_obtenerGenealogiaItemDocumento_desc(l_intV(0), "01", 1)
            Assert.Equal(3, l_dtt_desc.Rows.Count)
            Assert.Equal(2, doc_itemDocumento.f_dtt_obtenerGenealogiaItemDocumento_desc(l_intV(1), "01", 1).Rows.Count)
            ' El histórico de un ítem con origen trae una fila con el resumen de los documentos anteriores.
            Assert.Contains("G1-2", CStr(doc_itemDocumento.f_dtt_HistoricoDocumento(l_intV(2)).Rows(0)("Resumen")))
            Assert.Equal(0, doc_itemDocumento.f_dtt_HistoricoDocumento(l_intV(0)).Rows.Count)
        End Sub

        <Fact>
        Public Sub Rutina_que_no_existe_se_informa_como_tabla_con_columna_Exception()
            Dim l_dtt As DataTable = cat_catalogo_actividad.f_dtt_ejecutar_actividadesReporteUnificado("1", 0, "01", 1, "_rutinaQueNoExiste")
            Assert.True(l_dtt.Columns.Contains("Exception"))
            Assert.Contains("_rutinaQueNoExiste", CStr(l_dtt.Rows(0)(0)))
            Dim l_dtt_ok As DataTable = cat_catalogo_actividad.f_dtt_ejecutar_actividadesReporteUnificado("0", 0, "01", 1, "_actividadesReporteUnificado")
            Assert.False(l_dtt_ok.Columns.Contains("Exception"))
            Assert.True(l_dtt_ok.Columns.Contains("textoDescripcion"))
        End Sub

        <Fact>
        Public Sub Insertar_en_texto_devuelve_el_id_o_el_error()
            Dim l_str_id As String = tablas.f_str_insertar("cat_catalogo", "catalogo, eid, active", "'Importado', '01', 1")
            Assert.True(IsNumeric(l_str_id), l_str_id)
            ' Subtipo: el id lo da quien llama y es lo que se devuelve.
            Assert.Equal(l_str_id, tablas.f_str_insertar("cat_catalogo.equipo", "id,[catalogo.equipo]", l_str_id & ",'Importado'"))
            Assert.Equal("Importado", New cat_catalogo_equipo(CInt(l_str_id), -1).a_str_catalogo_equipo)
            Assert.False(IsNumeric(tablas.f_str_insertar("cat_catalogo", "columnaQueNoExiste", "1")))
            Assert.Equal("", tablas.f_str_actualizar("cat_catalogo", "active=0", CInt(l_str_id)))
            Assert.False(New cat_catalogo(CInt(l_str_id), -1).a_bol_active)
            ' La vista del subtipo toma empresa y estado de la fila del padre.
            Assert.Equal(0, cat_catalogo_equipo.f_dttcat_catalogo_equipos("id=" & l_str_id & " and active=1", "", "", "").Rows.Count)
            Assert.Equal(1, cat_catalogo_equipo.f_dttcat_catalogo_equipos("id=" & l_str_id, "", "", "01").Rows.Count)
        End Sub

        <Fact>
        Public Sub Reporte_de_equipos_une_el_equipo_EQ_con_su_modelo_CECAT()
            Dim l_obj_modelo As New cat_catalogo_equipo(1)
            l_obj_modelo.a_str_catalogo_equipo = "Modelo R" & Guid.NewGuid().ToString("N").Substring(0, 6)
            Assert.Equal("", l_obj_modelo.f_strInsertar("uid", "01"))
            Dim l_obj_equipo As New equ_equipo(1)
            l_obj_equipo.a_str_equipo = "Equipo R"
            l_obj_equipo.a_int_id_catalogo_equipo = l_obj_modelo.a_int_id
            Assert.Equal("", l_obj_equipo.f_strInsertar("uid", "01"))
            Dim l_str_where As String = "EQ.id=" & l_obj_equipo.a_int_id & " and CECAT.active != 0"
            Dim l_dtt As DataTable = equ_equipo.f_dttequ_equipos_reporte(l_str_where, "", "distinct EQ.id, EQ.[cat_catalogo.equipo_catalogo.equipo] as modelo", "01")
            Assert.Equal(l_obj_modelo.a_str_catalogo_equipo, l_dtt.Rows(0)("modelo"))
            Assert.Equal(0, equ_equipo.f_dttequ_equipos_reporte(l_str_where, "", "EQ.id", "02").Rows.Count)
            ' Con el modelo inactivo el equipo sale del reporte.
            l_obj_modelo.a_bol_active = False
            Assert.Equal("", l_obj_modelo.f_strActivar())
            Assert.Equal(0, equ_equipo.f_dttequ_equipos_reporte(l_str_where, "", "EQ.id", "01").Rows.Count)
        End Sub

        <Fact>
        Public Sub Fecha_en_literal_sql_sirve_en_filtros()
            Dim l_obj As New gen_diaFestivo(1)
            l_obj.a_str_diaFestivo = "Festivo de prueba"
            l_obj.a_dat_fecha_ff = New Date(2031, 7, 20)
            Assert.Equal("", l_obj.f_strInsertar("uid", "01"))
            Assert.Equal("'2031-07-20'", Idae.f_str_fechaBD(New Date(2031, 7, 20, 15, 0, 0)))
            Assert.Equal(1, gen_diaFestivo.f_dttgen_diaFestivos("id=" & l_obj.a_int_id & " and fecha_ff=" & Idae.f_str_fechaBD(New Date(2031, 7, 20)), "", "", "").Rows.Count)
            Assert.Equal(1, gen_diaFestivo.f_dttgen_diaFestivos("id=" & l_obj.a_int_id & " and fecha_ff<" & Quavavan.f_str_fechaBD_hora(New Date(2031, 7, 20, 0, 0, 1)), "", "", "").Rows.Count)
        End Sub

        <Fact>
        Public Sub Recordatorios_del_menu_salen_en_cuatro_filas_vencidos_totales_sin_y_con_respuesta()
            Dim l_int_usuario As Integer = f_int_nuevoId()
            ' (usuario que recuerda, usuario que preguntó, cerrada, días hasta la fecha de recordar)
            For Each l_objV As Object() In New Object()() {
                    New Object() {l_int_usuario, 0, False, -1}, New Object() {l_int_usuario, 0, False, 2}, New Object() {l_int_usuario, 0, True, -1},
                    New Object() {l_int_usuario + 1, l_int_usuario, False, -1}, New Object() {l_int_usuario + 1, l_int_usuario, False, 2},
                    New Object() {l_int_usuario + 1, l_int_usuario, True, -1}}
                Dim l_obj As New doc_documentoComentario(1)
                l_obj.a_int_id_usuario = CInt(l_objV(0))
                l_obj.a_int_id_usuarioOriginal = CInt(l_objV(1))
                l_obj.a_bol_cerrada = CBool(l_objV(2))
                l_obj.a_dat_fechaRecordar_fh = Now.AddDays(CInt(l_objV(3)))
                Assert.Equal("", l_obj.f_strInsertar("uid", "01"))
            Next
            Dim l_dtt As DataTable = doc_documentoComentario.f_dtt_totalComentarios(l_int_usuario)
            Assert.Equal(New Object() {1, 2, 1, 2}, l_dtt.AsEnumerable().Select(Function(r) CObj(CInt(r("cantidad")))).ToArray())
        End Sub

        <Fact>
        Public Sub Vistas_de_funcionalidades_dan_el_control_de_la_funcionalidad_padre()
            Dim l_obj_padre As New gui_funcionalidad(1)
            l_obj_padre.a_str_nombreControl = "doc_documento_ot"
            Assert.Equal("", l_obj_padre.f_strInsertar("uid", "01"))
            Dim l_obj_hijo As New gui_funcionalidad(1)
            l_obj_hijo.a_str_nombreComando = "atributosDocumento"
            l_obj_hijo.a_int_id_funcionalidad = l_obj_padre.a_int_id
            Assert.Equal("", l_obj_hijo.f_strInsertar("uid", "01"))
            Dim l_int_perfil As Integer = f_int_nuevoId()
            Assert.Equal("", New seg_perfil_funcionalidad(0, 1).f_str_actualizarXperfil(New Integer() {l_obj_padre.a_int_id, l_obj_hijo.a_int_id}, l_int_perfil, "01", "uid"))
            Dim l_dtt As DataTable = seg_perfil_funcionalidad.f_dttseg_perfil_funcionalidades("id_perfil=" & l_int_perfil, "id_funcionalidad", "id_funcionalidad, controlPadre", "")
            Assert.True(IsDBNull(l_dtt.Rows(0)("controlPadre")))
            Assert.Equal("doc_documento_ot", l_dtt.Rows(1)("controlPadre"))
            Assert.Equal(1, gui_funcionalidad.f_dttgui_funcionalidades("id=" & l_obj_hijo.a_int_id & " and gui_funcionalidad_padre_nombreControl='doc_documento_ot'", "", "id", "").Rows.Count)
        End Sub


        <Fact>
        Public Sub Informacion_de_la_programacion_trae_su_hora_final()
            ' el reporte del técnico arma inicio y fin de la programación con f_dtt_infoProgramaciones
            Dim l_int_id As Integer = CInt(tablas.f_dtt_ejecutarcomando("insert into ort_programacion (eid, active, id_usuario, desde_fh, duracion) values ('01', 1, 1, '2026-05-04 08:00:00', 2.5); select last_insert_id()").Rows(0)(0))
            Dim l_dtt As DataTable = ort_programacion.f_dtt_infoProgramaciones("id =" & l_int_id, "01")
            Assert.Equal(New Date(2026, 5, 4, 10, 30, 0), CDate(l_dtt.Rows(0)("hasta_fh")))
        End Sub

        <Fact>
        Public Sub Actividades_del_reporte_sin_familia_van_en_una_categoria_vacia()
            ' el reporte del técnico agrupa las actividades de la OT por categoría (la familia del catálogo)
            Dim l_int_ot As Integer = CInt(tablas.f_dtt_ejecutarcomando("insert into doc_documento (eid, active, id_tipoDocumento) values ('01', 1, 2); select last_insert_id()").Rows(0)(0))
            Dim l_int_actividad As Integer = CInt(tablas.f_dtt_ejecutarcomando("insert into cat_catalogo (eid, active, catalogo, codigoInventario, id_familia) values ('01', 1, 'Ajuste', 'AJ-" & l_int_ot & "', 0); select last_insert_id()").Rows(0)(0))
            tablas.f_dtt_ejecutarcomando("insert into `cat_catalogo.actividad` (id, eid, active) values (" & l_int_actividad & ", '01', 1); insert into doc_itemDocumento (eid, active, id_documento, id_catalogo, cantidadPlaneado) values ('01', 1, " & l_int_ot & ", " & l_int_actividad & ", 1); select 1")
            Dim l_dtt As DataTable = cat_catalogo_actividad.f_dtt_ejecutar_actividadesReporteUnificado(CStr(l_int_ot), 0, "01", 1, "_actividadesReporteUnificado")
            Assert.Equal(1, l_dtt.Rows.Count)
            Assert.Equal("AJ-" & l_int_ot, CStr(l_dtt.Rows(0)("codigoInventario")))
            Assert.Equal("", l_dtt.Rows(0)("categoria"))
        End Sub
    End Class

End Namespace
