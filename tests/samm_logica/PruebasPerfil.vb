' Checks two things. A customer user's profile resolves to a third party and to the branches that
' user may see. A user's boss cannot be one of that user's subordinates. The first test builds the
' chain profile, user, contact, third party and branch, linking contact and branch through
' ter_contacto_sucursal. The second builds a two-level boss chain in seg_usuario.id_usuario.
Imports Xunit
Imports samm_logica

Namespace samm_logica_pruebas

    ''' <summary>Usuarios de clientes: tercero y sucursales que ven (Perfil) y jefe válido (Tecnico).</summary>
    Public Class PruebasPerfil

        <Fact>
        Public Sub UsuarioDeCliente_VeSuTerceroYSusSucursales()
            ' paraCliente = 1 and paraProveedor = 0 are the flags the customer and supplier checks
            ' below are expected to read.
            Dim l_int_perfil As Integer = f_int_nuevo("insert into seg_perfil (eid, active, perfil, paraCliente, paraProveedor) values ('01', 1, @n, 1, 0)", "@n", f_str_nombre("pc"))
            Dim l_int_usuario As Integer = f_int_nuevo("insert into seg_usuario (eid, active, usuario, id_perfil) values ('01', 1, @n, @p)", "@n", f_str_nombre("cli"), "@p", l_int_perfil)
            Dim l_int_tercero As Integer = f_int_nuevo("insert into ter_tercero (eid, active, tercero) values ('01', 1, @n)", "@n", f_str_nombre("t"))
            ' The contact ties the user to the third party; it is the path the
            ' authenticated-third-party lookup follows from user to customer.
            Dim l_int_contacto As Integer = f_int_nuevo("insert into ter_contacto (eid, active, contacto, id_tercero, id_usuario) values ('01', 1, 'c', @t, @u)", "@t", l_int_tercero, "@u", l_int_usuario)
            Dim l_int_sucursal As Integer = f_int_nuevo("insert into ter_sucursal (eid, active, sucursal, id_tercero) values ('01', 1, @n, @t)", "@n", f_str_nombre("s"), "@t", l_int_tercero)
            ' Linking the contact to the branch is what puts that branch into the user's branch
            ' filter.
            f_int_nuevo("insert into ter_contacto_sucursal (eid, active, id_contacto, id_sucursal) values ('01', 1, @c, @s)", "@c", l_int_contacto, "@s", l_int_sucursal)

            Assert.True(Perfil.f_bool_esCliente(l_int_usuario, "01"))
            Assert.False(Perfil.f_bool_esProveedor(l_int_usuario, "01"))
            Assert.Equal(l_int_tercero, Perfil.f_int_terceroAutenticado(l_int_usuario, "01"))
            ' The filter comes back as a ready SQL condition. With one linked branch it reads
            ' id_sucursal in (<that id>).
            Assert.Equal("id_sucursal in (" & l_int_sucursal & ")", Perfil.f_str_sucursalAutenticado(l_int_usuario, "01"))
            ' El administrador (interno) no tiene tercero ni filtro de sucursales.
            Assert.Equal(0, Perfil.f_int_terceroAutenticado(1, "01"))
            ' An empty string means callers add no branch condition at all for that user.
            Assert.Equal("", Perfil.f_str_sucursalAutenticado(1, "01"))
        End Sub

        <Fact>
        Public Sub JefeDeUnUsuario_NoPuedeSerSuSubordinado()
            ' id_usuario holds the user's boss; 0 marks the top user as having none.
            Dim l_int_jefe As Integer = f_int_nuevo("insert into seg_usuario (eid, active, usuario, id_usuario) values ('01', 1, @n, 0)", "@n", f_str_nombre("j"))
            Dim l_int_empleado As Integer = f_int_nuevo("insert into seg_usuario (eid, active, usuario, id_usuario) values ('01', 1, @n, @j)", "@n", f_str_nombre("e"), "@j", l_int_jefe)

            ' Worked cases: the employee under the boss is valid. Making the boss report to the
            ' employee would close a cycle and is refused, and so is a user named as their own
            ' boss.
            Assert.True(Tecnico.f_bol_jefeValido(l_int_empleado, l_int_jefe))
            Assert.False(Tecnico.f_bol_jefeValido(l_int_jefe, l_int_empleado))
            Assert.False(Tecnico.f_bol_jefeValido(l_int_jefe, l_int_jefe))
        End Sub
    End Class

End Namespace
