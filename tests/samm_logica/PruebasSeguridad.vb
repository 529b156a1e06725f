Imports Xunit
Imports samm_logica

Namespace samm_logica_pruebas

    ''' <summary>Permisos de un perfil (Seguridad) sobre las funcionalidades de gui_funcionalidad.</summary>
    Public Class PruebasSeguridad

        ' Perfil nuevo con un formulario (tipo 3) cuyo comando "crear" (tipo 5) tiene asignado.
        Private Function f_int_perfilConPermiso(ByVal p_str_formulario As String) As Integer
            Dim l_int_perfil As Integer = f_int_nuevo("insert into seg_perfil (eid, active, perfil, perfil_codigo) values ('01', 1, @n, @n)", "@n", f_str_nombre("p"))
            Dim l_int_formulario As Integer = f_int_nuevo("insert into gui_funcionalidad (eid, active, funcionalidad, id_tipoFuncionalidad, id_funcionalidad, nombreControl, nombreComando, url, orden)" &
                " values ('01', 1, @n, 3, 0, @n, @n, @url, 1)", "@n", p_str_formulario, "@url", "/forms/prueba/" & p_str_formulario & ".aspx")
            Dim l_int_crear As Integer = f_int_nuevo("insert into gui_funcionalidad (eid, active, funcionalidad, id_tipoFuncionalidad, id_funcionalidad, nombreControl, nombreComando, orden)" &
                " values ('01', 1, 'crear', 5, @padre, 'crear', 'crear', 1)", "@padre", l_int_formulario)
            f_int_nuevo("insert into gui_funcionalidad (eid, active, funcionalidad, id_tipoFuncionalidad, id_funcionalidad, nombreControl, nombreComando, orden)" &
                " values ('01', 1, 'eliminar', 5, @padre, 'eliminar', 'eliminar', 2)", "@padre", l_int_formulario)
            f_int_nuevo("insert into seg_perfil_funcionalidad (eid, active, id_perfil, id_funcionalidad) values ('01', 1, @perfil, @f)", "@perfil", l_int_perfil, "@f", l_int_crear)
            Return l_int_perfil
        End Function

        <Fact>
        Public Sub PerfilConComandoAsignado_SoloTieneEseComando()
            Dim l_str_formulario As String = f_str_nombre("frm")
            Dim l_int_perfil As Integer = f_int_perfilConPermiso(l_str_formulario)

            Dim l_obj_seguridad As New Seguridad()
            l_obj_seguridad.s_setPermisos(l_int_perfil)

            Assert.True(l_obj_seguridad.f_bln_tienePermiso(l_str_formulario, "Crear"))
            Assert.False(l_obj_seguridad.f_bln_tienePermiso(l_str_formulario, "eliminar"))
            Assert.False(l_obj_seguridad.f_bln_tienePermiso("otro_formulario", "crear"))
            ' Con los permisos guardados (los de la sesión) la respuesta es la misma.
            Dim l_obj_sesion As New Seguridad(l_int_perfil, l_obj_seguridad.GetPermisos)
            Assert.True(l_obj_sesion.f_bln_tienePermiso(l_str_formulario, "crear"))
            Assert.False(l_obj_sesion.f_bln_tienePermiso(l_str_formulario, "eliminar"))
        End Sub

        <Fact>
        Public Sub PerfilAdministrador_TieneTodosLosPermisos()
            Dim l_obj_seguridad As New Seguridad()
            l_obj_seguridad.s_setPermisos(CInt(enu_useType.Administrador))
            Assert.True(l_obj_seguridad.f_bln_tienePermiso(f_str_nombre("frm"), "eliminar"))
        End Sub

        <Fact>
        Public Sub PaginaRegistrada_ExigeQueElPerfilTengaElFormulario()
            Dim l_str_formulario As String = f_str_nombre("frm")
            Dim l_int_perfil As Integer = f_int_perfilConPermiso(l_str_formulario)
            Dim l_obj_seguridad As New Seguridad()
            l_obj_seguridad.s_setPermisos(l_int_perfil)

            ' El perfil tiene un comando del formulario pero no el formulario.
            Assert.False(l_obj_seguridad.f_bol_permisosASPX(l_str_formulario, "01"))
            ' Una página que no es un formulario registrado es libre.
            Assert.True(l_obj_seguridad.f_bol_permisosASPX(f_str_nombre("libre"), "01"))

            Dim l_int_idFormulario As Integer = CInt(f_obj_valor("select id from gui_funcionalidad where nombreControl = @n and id_tipoFuncionalidad = 3", "@n", l_str_formulario))
            f_int_nuevo("insert into seg_perfil_funcionalidad (eid, active, id_perfil, id_funcionalidad) values ('01', 1, @perfil, @f)", "@perfil", l_int_perfil, "@f", l_int_idFormulario)
            l_obj_seguridad.s_setPermisos(l_int_perfil)
            Assert.True(l_obj_seguridad.f_bol_permisosASPX(l_str_formulario, "01"))
        End Sub

        <Fact>
        Public Sub PestanasDelFormulario_SoloLasAsignadas()
            Dim l_str_formulario As String = f_str_nombre("frm")
            Dim l_int_perfil As Integer = f_int_perfilConPermiso(l_str_formulario)
            Dim l_int_idFormulario As Integer = CInt(f_obj_valor("select id from gui_funcionalidad where nombreControl = @n and id_tipoFuncionalidad = 3", "@n", l_str_formulario))

            ' dos pestañas (tipo 1) del formulario, una asignada al perfil; el comando asignado "crear" (tipo 5) no es pestaña
            Dim l_int_pestana As Integer = f_int_nuevo("insert into gui_funcionalidad (eid, active, funcionalidad, id_tipoFuncionalidad, id_funcionalidad, nombreControl, nombreComando, orden)" &
                " values ('01', 1, 'datos', 1, @padre, 'inc_datos', '', 3)", "@padre", l_int_idFormulario)
            f_int_nuevo("insert into gui_funcionalidad (eid, active, funcionalidad, id_tipoFuncionalidad, id_funcionalidad, nombreControl, nombreComando, orden)" &
                " values ('01', 1, 'otros', 1, @padre, 'inc_otros', '', 4)", "@padre", l_int_idFormulario)
            f_int_nuevo("insert into seg_perfil_funcionalidad (eid, active, id_perfil, id_funcionalidad) values ('01', 1, @perfil, @f)", "@perfil", l_int_perfil, "@f", l_int_pestana)

            Dim l_dtt As DataTable = New Seguridad().f_dtt_permisosTAB(l_int_perfil, l_int_idFormulario)

            Assert.Equal(1, l_dtt.Rows.Count)
            Assert.Equal("inc_datos", CStr(l_dtt.Rows(0)("nombreControl")))
        End Sub

        <Fact>
        Public Sub ClaveGenerada_CumpleLaExpresionDeClaveSegura()
            Dim l_str_clave As String = Seguridad.f_str_GenerarClave(8)
            Assert.Equal(8, l_str_clave.Length)
            Assert.Matches("^(?=.*[A-Z])(?=.*[a-z])(?=.*[0-9])(?=.*[^A-Za-z0-9]).{8}$", l_str_clave)
            ' Con la semilla (longitud mínima 5, sin exigencias) la expresión pide solo la longitud.
            Assert.Equal("^.{5,}$", Seguridad.f_str_expresionRegularClaveSegura("01"))
        End Sub

        <Fact>
        Public Sub TextoParaSQL_DoblaComillasYEscapaComodines()
            Assert.Equal("O''Brien", Seguridad.f_str_AsegurarSQL("O'Brien", False, enu_tipoConsulta.filtro))
            Assert.Equal("10[%] [_]x", Seguridad.f_str_AsegurarSQL("10% _x", True, enu_tipoConsulta.select))
            Assert.Equal("O'Brien", Seguridad.f_str_AsegurarSQL("O'Brien", False, enu_tipoConsulta.NO_Reemplazar_Comillas_Simples))
        End Sub

        <Fact>
        Public Sub PestanasDelEquipoDelReporteTecnico_ElAdministradorLasTiene()
            ' las pestañas del equipo del reporte técnico (hijas de su sección inc_equipo) que arma ort_inc_equipo
            Dim l_int_equipo As Integer = CInt(capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=1 and nombreControl='inc_equipo'", , "id").Rows(0)("id"))
            Dim l_dtt_pestanas As DataTable = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=1 and id_funcionalidad=" & l_int_equipo, "orden", "id,nombreControl")
            Assert.Equal({"ort_variables", "inc_fallas", "inc_tiempos", "inc_pendientes", "inc_observaciones"}, l_dtt_pestanas.AsEnumerable().Select(Function(r) CStr(r("nombreControl"))).ToArray())
            Dim l_obj_seguridad As New Seguridad()
            For Each l_drw As DataRow In l_dtt_pestanas.Rows
                Dim l_dtt As DataTable = l_obj_seguridad.f_dtt_permisoTabEquipos(1, CInt(l_drw("id")))
                Assert.Equal(1, New DataView(l_dtt, "nombreControl = '" & CStr(l_drw("nombreControl")) & "'", "", DataViewRowState.CurrentRows).Count)
            Next
            ' un perfil sin la pestaña asignada no la tiene
            Assert.Equal(0, l_obj_seguridad.f_dtt_permisoTabEquipos(f_int_nuevo("insert into seg_perfil (eid, active, perfil) values ('01', 1, @n)", "@n", f_str_nombre("p")), CInt(l_dtt_pestanas.Rows(0)("id"))).Rows.Count)
        End Sub
    End Class

End Namespace
