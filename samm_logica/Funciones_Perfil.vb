Namespace Perfil
    Public Module Funciones
        ''' <summary>Tercero (cliente o proveedor) del contacto del usuario, si su perfil es para clientes o proveedores; 0 si es interno.</summary>
        Public Function f_int_terceroAutenticado(ByVal p_obj_usuario As Object, ByVal p_str_eid As String) As Integer
            If Not (f_bool_esCliente(p_obj_usuario, p_str_eid) OrElse f_bool_esProveedor(p_obj_usuario, p_str_eid)) Then Return 0
            Return f_int_terceroDelPerfil(p_obj_usuario, "")
        End Function
        ''' <summary>El perfil del usuario es para proveedores (seg_perfil.paraProveedor).</summary>
        Public Function f_bool_esProveedor(ByVal p_obj_usuario As Object, ByVal p_str_eid As String) As Boolean
            Return f_bol_perfilPara(p_obj_usuario, "paraProveedor")
        End Function
        ''' <summary>El perfil del usuario es para clientes (seg_perfil.paraCliente).</summary>
        Public Function f_bool_esCliente(ByVal p_obj_usuario As Object, ByVal p_str_eid As String) As Boolean
            Return f_bol_perfilPara(p_obj_usuario, "paraCliente")
        End Function
        ''' <summary>
        ''' Filtro SQL de las sucursales asignadas al contacto del usuario (ter_contacto_sucursal):
        ''' "id_sucursal in (...)", o "id in (...)" para la tabla de sucursales; "" si no tiene sucursales asignadas.
        ''' </summary>
        Public Function f_str_sucursalAutenticado(ByVal p_obj_usuario As Object, ByVal p_str_eid As String, Optional ByVal p_bol_esSucursal As Boolean = False) As String
            If p_obj_usuario Is Nothing OrElse Not IsNumeric(p_obj_usuario) Then Return ""
            Dim l_dtt As DataTable = f_dtt_consultar("select distinct cs.id_sucursal from ter_contacto c inner join ter_contacto_sucursal cs on cs.id_contacto = c.id and cs.active = 1" &
                " where c.id_usuario = @usuario and c.active = 1 order by cs.id_sucursal", "@usuario", CInt(p_obj_usuario))
            If l_dtt.Rows.Count = 0 Then Return ""
            Return If(p_bol_esSucursal, "id", "id_sucursal") & " in (" & Miscelanea.f_str_campoToComas(l_dtt, "id_sucursal", ",") & ")"
        End Function
        ''' <summary>Cargo de los técnicos externos (gen_config seguridad/cargoTecnicoExterno).</summary>
        Public Function f_int_cargoTecnicoExterno(ByVal p_str_eid As String) As Integer
            Return f_int_valor(Aplicacion.f_str_parametroGeneral(enu_config.cargoTecnicoExterno.ToString, "seguridad", p_str_eid))
        End Function
        ''' <summary>Perfil de los técnicos externos (gen_config seguridad/perfilTecnicoExterno).</summary>
        Public Function f_int_perfilTecnicoExterno(ByVal p_str_eid As String) As Integer
            Return f_int_valor(Aplicacion.f_str_parametroGeneral(enu_config.perfilTecnicoExterno.ToString, "seguridad", p_str_eid))
        End Function
        ' El tercero del contacto asociado al usuario cuando su perfil tiene marcada la columna dada (paraCliente, paraProveedor).
        Private Function f_int_terceroDelPerfil(ByVal p_obj_usuario As Object, ByVal p_str_columnaPerfil As String) As Integer
            If p_obj_usuario Is Nothing OrElse Not IsNumeric(p_obj_usuario) Then Return 0
            Dim l_str_filtro As String = If(p_str_columnaPerfil = "", "", " and (p." & p_str_columnaPerfil & " = 1)")
            Dim l_dtt As DataTable = f_dtt_consultar("select c.id_tercero from seg_usuario u inner join seg_perfil p on p.id = u.id_perfil" &
                " inner join ter_contacto c on c.id_usuario = u.id and c.active = 1 where u.id = @usuario" & l_str_filtro & " order by c.id",
                "@usuario", CInt(p_obj_usuario))
            If l_dtt.Rows.Count = 0 Then Return 0
            Return f_int_valor(l_dtt.Rows(0)(0))
        End Function
        Private Function f_bol_perfilPara(ByVal p_obj_usuario As Object, ByVal p_str_columnaPerfil As String) As Boolean
            If p_obj_usuario Is Nothing OrElse Not IsNumeric(p_obj_usuario) Then Return False
            Dim l_dtt As DataTable = f_dtt_consultar("select p." & p_str_columnaPerfil & " from seg_usuario u inner join seg_perfil p on p.id = u.id_perfil where u.id = @usuario",
                "@usuario", CInt(p_obj_usuario))
            Return l_dtt.Rows.Count > 0 AndAlso f_bol_valor(l_dtt.Rows(0)(0))
        End Function
    End Module
End Namespace
