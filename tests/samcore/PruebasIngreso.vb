' Tests login through IUsuario.f_est_validarUsuario, along with related session and user queries
' on samm2008. The login tests read the result structure and compare its message with texts from
' res_mensajes. The session tests insert rows directly into seg_sesion and check what the cleanup
' methods leave.
Imports Xunit
Imports samcore

Namespace samcore_pruebas

    ''' <summary>Ingreso (IUsuario.f_est_validarUsuario) con la licencia siempre rechazada por su servicio.</summary>
    Public Class PruebasIngreso

        <Fact>
        Public Sub ClaveCorrecta_LaLicenciaRechazadaImpideElIngreso()
            Dim l_str_sesion As String = f_str_unico("ses")
            ' Uses the existing admin account with a fresh session name, so the count below sees
            ' only this call.
            Dim l_est As est_VariablesAutenticacion = FabricaUsuario.f_obtenerUsuario().f_est_validarUsuario("admin", "admin", "01", l_str_sesion)

            Assert.False(l_est.bln_autenticado)
            Assert.False(l_est.bln_licenciaActiva)
            Assert.False(String.IsNullOrEmpty(l_est.str_mensaje))
            ' A rejected licence leaves no session: the id stays 0 and no seg_sesion row holds
            ' this session name.
            Assert.Equal(0, l_est.int_id_sesion)
            Assert.Equal(0, CInt(f_obj_escalar("select count(*) from seg_sesion where sesion = @sesion", "@sesion", l_str_sesion)))
        End Sub

        <Fact>
        Public Sub ClaveIncorrecta_NoAutenticaYCuentaElIntento()
            Dim l_str_usuario As String = f_str_unico("u")
            Dim l_int_id As Integer = f_int_crearUsuario(l_str_usuario, "correcta", 1)

            Dim l_est As est_VariablesAutenticacion = FabricaUsuario.f_obtenerUsuario().f_est_validarUsuario(l_str_usuario, "otra", "01", f_str_unico("ses"))

            Assert.False(l_est.bln_autenticado)
            ' The licence flag is true here but false with the right password. A wrong password
            ' therefore ends the check before the licence is consulted.
            Assert.True(l_est.bln_licenciaActiva)
            Assert.Equal(samcore.Aplicacion.f_str_textoRecurso("res_mensajes", "noLogin"), l_est.str_mensaje)
            ' A newly created user has no failures, so one wrong attempt leaves the counter at 1.
            Assert.Equal(1, CInt(f_obj_escalar("select intentosfallidos from seg_usuario where id = @id", "@id", l_int_id)))
        End Sub

        <Fact>
        Public Sub UsuarioInactivo_NoAutentica()
            Dim l_str_usuario As String = f_str_unico("u")
            ' The last argument, 0, disables the user, which gives its own message rather than
            ' noLogin.
            f_int_crearUsuario(l_str_usuario, "clave1", 0)

            Dim l_est As est_VariablesAutenticacion = FabricaUsuario.f_obtenerUsuario().f_est_validarUsuario(l_str_usuario, "clave1", "01", f_str_unico("ses"))

            Assert.False(l_est.bln_autenticado)
            Assert.Equal(samcore.Aplicacion.f_str_textoRecurso("res_mensajes", "usuarioNOactivo"), l_est.str_mensaje)
        End Sub

        <Fact>
        Public Sub UsuarioInexistente_NoAutentica()
            Dim l_est As est_VariablesAutenticacion = FabricaUsuario.f_obtenerUsuario().f_est_validarUsuario(f_str_unico("nadie"), "x", "01", f_str_unico("ses"))
            Assert.False(l_est.bln_autenticado)
            ' An unknown user gets the same noLogin text as a wrong password.
            Assert.Equal(samcore.Aplicacion.f_str_textoRecurso("res_mensajes", "noLogin"), l_est.str_mensaje)
        End Sub

        <Fact>
        Public Sub SesionesHuerfanas_SeCierranLasVencidas()
            Dim l_str_vieja As String = f_str_unico("vieja")
            Dim l_str_reciente As String = f_str_unico("reciente")
            s_ejecutar("insert into seg_sesion (sesion, eid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico) values (@s, '01', 1, @f, @f, 1, 1)", "@s", l_str_vieja, "@f", Now.AddDays(-2))
            s_ejecutar("insert into seg_sesion (sesion, eid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico) values (@s, '01', 1, @f, @f, 1, 1)", "@s", l_str_reciente, "@f", Now)

            FabricaUsuario.f_obtenerUsuario().s_cerrarSesionesHuerfanas("01", 0)

            ' The rows differ only in their dates, two days back versus now. The older one is
            ' removed and the recent one is kept.
            Assert.Equal(0, CInt(f_obj_escalar("select count(*) from seg_sesion where sesion = @s", "@s", l_str_vieja)))
            Assert.Equal(1, CInt(f_obj_escalar("select count(*) from seg_sesion where sesion = @s", "@s", l_str_reciente)))
        End Sub

        <Fact>
        Public Sub Auditoria_DepurarBorraSoloLasSesionesCerradas()
            ' An eight-character company code cut from a unique name, so the counts see only the
            ' three rows inserted here.
            Dim l_str_eid As String = f_str_unico("e").Substring(0, 8)
            s_ejecutar("insert into seg_sesion (sesion, eid, active, fechaModificacion, id_usuario_creo) values ('Fallido', @e, 1, @f, 1)", "@e", l_str_eid, "@f", Now)
            s_ejecutar("insert into seg_sesion (sesion, eid, active, fechaModificacion, id_usuario_creo) values ('sesion_ok', @e, 1, @f, 1)", "@e", l_str_eid, "@f", Now)
            s_ejecutar("insert into seg_sesion (sesion, eid, active, fechaModificacion, id_usuario_creo) values (@s, @e, 1, @f, 1)", "@s", f_str_unico("abierta"), "@e", l_str_eid, "@f", Now)

            Dim l_obj As New SesionUsuario(l_str_eid)
            Assert.Equal(3, l_obj.f_int_obtenerCantidadRegistros())
            l_obj.s_depurarSesiones()
            ' Of the Fallido row, the sesion_ok row and a uniquely named open one, purging leaves
            ' a single row.
            Assert.Equal(1, l_obj.f_int_obtenerCantidadRegistros())
        End Sub

        <Fact>
        Public Sub TerceroCliente_DelContactoDelUsuarioConPerfilParaClientes()
            ' A profile marked for clients and not for suppliers is given to a new user whose
            ' contact points to third party 77.
            Dim l_int_perfil As Integer = f_int_insertar("insert into seg_perfil (eid, active, perfil, paraCliente, paraProveedor) values ('01', 1, @p, 1, 0)", "@p", f_str_unico("perfil"))
            Dim l_int_usuario As Integer = f_int_crearUsuario(f_str_unico("cli"), "c", 1)
            s_ejecutar("update seg_usuario set id_perfil = @perfil where id = @id", "@perfil", l_int_perfil, "@id", l_int_usuario)
            s_ejecutar("insert into ter_contacto (eid, active, contacto, id_usuario, id_tercero) values ('01', 1, 'contacto', @usuario, 77)", "@usuario", l_int_usuario)

            Dim l_obj_usuario As IUsuario = FabricaUsuario.f_obtenerUsuario()
            Assert.Equal(77, l_obj_usuario.f_int_terceroClienteAutenticado(l_int_usuario, "01"))
            Assert.Equal(0, l_obj_usuario.f_int_terceroProveedorAutenticado(l_int_usuario, "01"))
            ' The branch filter comes back as SQL text that limits the given column to the active
            ' branches of that third party.
            Assert.Equal("id in (select id from ter_sucursal where active = 1 and id_tercero = 77)", l_obj_usuario.f_str_filtroSucursal("id", True, l_int_usuario, "", 0))
        End Sub

    End Class

End Namespace
