    Public Class Tercero
        ''' <summary>
        ''' Filtro de los clientes asociados al usuario (ter_tercero_usuario) sobre el campo dado, cuando la empresa usa clientes
        ''' asociados en documentos (gen_config documentos/prf_usar_clientes_asociados_documentos = 1) y el usuario es comercial;
        ''' si no, "1=1" (sin restricción).
        ''' </summary>
        Public Shared Function f_str_filtroXClientesAsociados1(ByVal p_int_usuario As Integer, ByVal p_str_campo As String) As String
            If Not Sucursal.f_bol_esComercial_esCotClientesAsociados(p_int_usuario, "") Then Return "1=1"
            Dim l_dtt As DataTable = f_dtt_consultar("select distinct id_tercero from ter_tercero_usuario where id_usuario = @u and active = 1", "@u", p_int_usuario)
            Dim l_str_ids As String = Miscelanea.f_str_campoToComas(l_dtt, "id_tercero", ",")
            Return f_str_identificador(p_str_campo) & " in (" & If(l_str_ids = "", "0", l_str_ids) & ")"
        End Function
        ''' <summary>El usuario está asociado al tercero (ter_tercero_usuario).</summary>
        Public Shared Function f_bln_usuarioAsignado(ByVal p_int_usuario As Integer, ByVal p_int_tercero As Integer, ByVal p_str_eid As String) As Boolean
            Return f_int_valor(f_obj_escalar("select count(*) from ter_tercero_usuario where id_usuario = @u and id_tercero = @t and active = 1", "@u", p_int_usuario, "@t", p_int_tercero)) > 0
        End Function
        ''' <summary>Asigna la lista de precios al tercero (ter_tercero.id_listaprecio). Devuelve "" o el error.</summary>
        Public Function f_str_asignarListasTercero(ByVal p_obj_idTercero As Object, ByVal p_obj_idLista As Object, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String) As String
            Try
                f_int_ejecutar("update ter_tercero set id_listaprecio = @lista, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @id",
                               "@lista", f_int_valor(p_obj_idLista), "@ahora", Now, "@u", p_int_usuario, "@id", f_int_valor(p_obj_idTercero))
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>Crea la sucursal principal del tercero nuevo con sus datos (nombre, dirección, teléfono, correo, zona). Devuelve "" o el error.</summary>
        Public Shared Function f_str_crearSucursalParaCliente(ByVal p_obj_tercero As capadatos.samm_datos.ter_tercero, ByVal p_int_usuario As Integer) As String
            If p_obj_tercero Is Nothing OrElse p_obj_tercero.a_int_id <= 0 Then Return ""
            Try
                If f_int_valor(f_obj_escalar("select count(*) from ter_sucursal where id_tercero = @t and active = 1", "@t", p_obj_tercero.a_int_id)) > 0 Then Return ""
                f_int_ejecutar("insert into ter_sucursal (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, id_tercero, sucursal, sucursal_codigo, Direccion, telefono, Email, Fax, contacto, id_zona, id_estadoTercero, paraVenta, paraSoporte, paraAlquiler)" &
                               " select eid, uid, 1, @ahora, @ahora, @u, @u, id, tercero, tercero_codigo, direccion, telefono, email, fax, contacto, id_zona, id_estadoTercero, 1, 1, 1 from ter_tercero where id = @t",
                               "@ahora", Now, "@u", p_int_usuario, "@t", p_obj_tercero.a_int_id)
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>El cargo del usuario es comercial (seg_cargo.esComercial).</summary>
        Public Shared Function f_bol_escomercial(ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As Boolean
            Return f_bol_cargoMarcado(p_int_usuario, "esComercial")
        End Function
        ''' <summary>El usuario puede administrar los contactos del tercero: está asociado a él (ter_tercero_usuario).</summary>
        Public Function f_bol_tienePermisos(ByVal p_int_idTercero As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As Boolean
            Return f_bln_usuarioAsignado(p_int_usuario, p_int_idTercero, p_str_eid)
        End Function
        ''' <summary>
        ''' Usuarios que dependen del usuario (seg_usuario.id_usuario, a cualquier nivel), ids separados por coma; con
        ''' "HijosComerciales" solo los de cargo comercial. "" si no tiene.
        ''' </summary>
        Public Shared Function f_str_filtroUsuariosHijos(ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_tipo As String) As String
            Dim l_lst_ids As New List(Of Integer)
            Dim l_lst_pendientes As New Queue(Of Integer)
            l_lst_pendientes.Enqueue(p_int_usuario)
            While l_lst_pendientes.Count > 0
                For Each l_drw As DataRow In f_dtt_consultar("select id from seg_usuario where id_usuario = @u and active = 1", "@u", l_lst_pendientes.Dequeue()).Rows
                    Dim l_int_id As Integer = f_int_valor(l_drw(0))
                    If l_int_id <> p_int_usuario AndAlso Not l_lst_ids.Contains(l_int_id) Then
                        l_lst_ids.Add(l_int_id)
                        l_lst_pendientes.Enqueue(l_int_id)
                    End If
                Next
            End While
            If String.Equals(p_str_tipo, "HijosComerciales", StringComparison.OrdinalIgnoreCase) Then l_lst_ids.RemoveAll(Function(p_int) Not f_bol_cargoMarcado(p_int, "esComercial"))
            Return String.Join(",", l_lst_ids)
        End Function
        ''' <summary>Otros terceros activos con el mismo NIT: "" si no hay; si no, sus nombres (el llamador antepone nitInvalido).</summary>
        Public Shared Function f_str_nitExistente(ByVal p_int_idTercero As Integer, ByVal p_str_nit As String, ByVal p_str_eid As String, Optional ByVal p_bol_4 As Boolean = False) As String
            If String.IsNullOrWhiteSpace(p_str_nit) Then Return ""
            Dim l_dtt As DataTable = f_dtt_consultar("select tercero from ter_tercero where active = 1 and tercero_nit = @nit and id <> @id", "@nit", p_str_nit.Trim(), "@id", p_int_idTercero)
            If l_dtt.Rows.Count = 0 Then Return ""
            Return Miscelanea.f_str_campoToComas(l_dtt, "tercero", ", ")
        End Function
        ''' <summary>El cargo del usuario es administrativo (seg_cargo.esAdministrativo).</summary>
        Public Shared Function f_bol_esAdministrativo(ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As Boolean
            Return f_bol_cargoMarcado(p_int_usuario, "esAdministrativo")
        End Function
        ''' <summary>El documento tiene usuario asignado (doc_documento.id_usuario_asignado).</summary>
        Public Shared Function f_bol_tieneUsuarioAsignado(ByVal p_int_idDocumento As Integer, ByVal p_str_eid As String) As Boolean
            Return f_int_valor(f_obj_escalar("select id_usuario_asignado from doc_documento where id = @d", "@d", p_int_idDocumento)) > 0
        End Function
        ''' <summary>Asocia el usuario (comercial) al cliente (ter_tercero_usuario), si no lo está. Devuelve "" o el error.</summary>
        Public Shared Function f_str_crearContactoParaCliente(ByVal p_obj_tercero As capadatos.samm_datos.ter_tercero, ByVal p_obj_usuario As capadatos.samm_datos.seg_usuario, ByVal p_obj_3 As Object) As String
            If p_obj_tercero Is Nothing OrElse p_obj_usuario Is Nothing OrElse p_obj_tercero.a_int_id <= 0 OrElse p_obj_usuario.a_int_id <= 0 Then Return ""
            If f_bln_usuarioAsignado(p_obj_usuario.a_int_id, p_obj_tercero.a_int_id, "") Then Return ""
            Try
                f_int_ejecutar("insert into ter_tercero_usuario (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, id_tercero, id_usuario)" &
                               " values (@eid, @uid, 1, @ahora, @ahora, @u, @u, @t, @u)",
                               "@eid", p_obj_tercero.f_str_getEid(), "@uid", p_obj_tercero.f_str_getUid(), "@ahora", Now, "@u", p_obj_usuario.a_int_id, "@t", p_obj_tercero.a_int_id)
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        Public Shared Function f_str_crearDocumento(p_obj_1 As capadatos.samm_datos.ter_tercero, p_int_2 As Integer, p_int_3 As Integer, p_str_4 As String, p_str_5 As String) As Integer
            Throw New NotImplementedException("f_str_crearDocumento: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_validarContacto(p_int_1 As Integer, p_str_2 As String, p_str_3 As String, p_int_4 As Integer) As String
            Throw New NotImplementedException("f_str_validarContacto: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Sub s_editarContactosDelJefe(p_int_1 As Integer, p_int_2 As Integer, p_int_3 As Integer, p_str_4 As String, p_str_5 As String, p_int_6 As Integer)
            Throw New NotImplementedException("s_editarContactosDelJefe: no está implementada en esta versión de samm_logica.")
        End Sub
        Public Shared Function f_bol_validarActualizacionJefes(p_int_1 As Integer, p_str_2 As String) As Boolean
            Throw New NotImplementedException("f_bol_validarActualizacionJefes: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_actualizardatosContacto(p_str_1 As String, p_str_2 As String, p_str_3 As String) As String
            Throw New NotImplementedException("f_str_actualizardatosContacto: no está implementada en esta versión de samm_logica.")
        End Function
        Public Function f_str_asignarcontactoAtercero(p_obj_1 As capadatos.samm_datos.ter_tercero, p_int_2 As Integer, p_str_3 As String, p_str_4 As String) As String
            Throw New NotImplementedException("f_str_asignarcontactoAtercero: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_usuariosPermitidosAsignar(p_int_1 As Integer, p_str_2 As String) As String
            Throw New NotImplementedException("f_str_usuariosPermitidosAsignar: no está implementada en esta versión de samm_logica.")
        End Function
        ' El cargo del usuario (seg_usuario.id_cargo) tiene marcada la columna dada de seg_cargo.
        Friend Shared Function f_bol_cargoMarcado(ByVal p_int_usuario As Integer, ByVal p_str_columna As String) As Boolean
            Return f_bol_valor(f_obj_escalar("select c." & p_str_columna & " from seg_usuario u inner join seg_cargo c on c.id = u.id_cargo where u.id = @id", "@id", p_int_usuario))
        End Function
    End Class
