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
        ''' <summary>
        ''' Crea la cotización del prospecto nuevo: documento del subtipo de cotización dado con el tercero como cliente, en su
        ''' primera sucursal activa. Devuelve el id del documento; 0 si no se pudo crear.
        ''' </summary>
        Public Shared Function f_str_crearDocumento(ByVal p_obj_tercero As capadatos.samm_datos.ter_tercero, ByVal p_int_idSubtipo As Integer, ByVal p_int_usuario As Integer, ByVal p_str_uid As String, ByVal p_str_eid As String) As Integer
            If p_obj_tercero Is Nothing OrElse p_obj_tercero.a_int_id <= 0 OrElse p_int_idSubtipo <= 0 Then Return 0
            Try
                Dim l_int_id As Integer = doc_Alquiler.f_int_crearDocumento(p_int_idSubtipo, 0, p_obj_tercero.a_int_id, Now, Nothing, 0, "", "doc_documento.cotizacion", p_int_usuario, p_str_eid, p_str_uid)
                If l_int_id > 0 Then
                    f_int_ejecutar("update `doc_documento.cotizacion` set id_sucursal = (select min(id) from ter_sucursal where id_tercero = @t and active = 1), contacto = @c where id = @id",
                                   "@t", p_obj_tercero.a_int_id, "@c", If(p_obj_tercero.a_str_contacto, ""), "@id", l_int_id)
                End If
                Return l_int_id
            Catch ex As Exception
                Return 0
            End Try
        End Function
        ''' <summary>
        ''' El tercero de servicio del equipo queda como contacto de sí mismo: si no tiene contactos activos se crea uno con su
        ''' nombre, teléfono, correo y dirección. Devuelve el nombre del contacto creado, o "" si ya tenía.
        ''' </summary>
        Public Shared Function f_str_validarContacto(ByVal p_int_idTercero As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String, ByVal p_int_usuario As Integer) As String
            If p_int_idTercero <= 0 Then Return ""
            If f_int_valor(f_obj_escalar("select count(*) from ter_contacto where id_tercero = @t and active = 1", "@t", p_int_idTercero)) > 0 Then Return ""
            Dim l_dtt As DataTable = f_dtt_consultar("select tercero, telefono, email, direccion from ter_tercero where id = @t", "@t", p_int_idTercero)
            If l_dtt.Rows.Count = 0 Then Return ""
            f_int_ejecutar("insert into ter_contacto (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, id_tercero, contacto, telefono, Email, Direccion)" &
                           " values (@eid, @uid, 1, @ahora, @ahora, @u, @u, @t, @c, @tel, @mail, @dir)",
                           "@eid", p_str_eid, "@uid", p_str_uid, "@ahora", Now, "@u", p_int_usuario, "@t", p_int_idTercero, "@c", f_str_valor(l_dtt.Rows(0)("tercero")),
                           "@tel", f_str_valor(l_dtt.Rows(0)("telefono")), "@mail", f_str_valor(l_dtt.Rows(0)("email")), "@dir", f_str_valor(l_dtt.Rows(0)("direccion")))
            Return f_str_valor(l_dtt.Rows(0)("tercero"))
        End Function
        ''' <summary>
        ''' Al cambiar el jefe del usuario, el jefe nuevo queda asociado (ter_tercero_usuario) a los clientes del usuario, y el
        ''' anterior deja de estarlo en los que tenía solo por él (los que no son suyos por otro subordinado ni propios).
        ''' </summary>
        Public Shared Sub s_editarContactosDelJefe(ByVal p_int_idUsuario As Integer, ByVal p_int_idJefeNuevo As Integer, ByVal p_int_idJefeAnterior As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String, ByVal p_int_usuario As Integer)
            Dim l_dtt As DataTable = f_dtt_consultar("select distinct id_tercero from ter_tercero_usuario where id_usuario = @u and active = 1", "@u", p_int_idUsuario)
            For Each l_drw As DataRow In l_dtt.Rows
                Dim l_int_tercero As Integer = f_int_valor(l_drw(0))
                If p_int_idJefeNuevo > 0 AndAlso Not f_bln_usuarioAsignado(p_int_idJefeNuevo, l_int_tercero, p_str_eid) Then
                    f_int_ejecutar("insert into ter_tercero_usuario (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, id_tercero, id_usuario) values (@eid, @uid, 1, @ahora, @ahora, @m, @m, @t, @j)",
                                   "@eid", p_str_eid, "@uid", p_str_uid, "@ahora", Now, "@m", p_int_usuario, "@t", l_int_tercero, "@j", p_int_idJefeNuevo)
                End If
                If p_int_idJefeAnterior > 0 AndAlso p_int_idJefeAnterior <> p_int_idJefeNuevo AndAlso
                   f_int_valor(f_obj_escalar("select count(*) from ter_tercero_usuario tu inner join seg_usuario s on s.id = tu.id_usuario where tu.id_tercero = @t and tu.active = 1 and s.id_usuario = @j and s.id <> @u",
                                             "@t", l_int_tercero, "@j", p_int_idJefeAnterior, "@u", p_int_idUsuario)) = 0 Then
                    f_int_ejecutar("update ter_tercero_usuario set active = 0, fechaModificacion = @ahora, id_usuario_modifico = @m where id_tercero = @t and id_usuario = @j and active = 1 and id_usuario_creo <> @j",
                                   "@ahora", Now, "@m", p_int_usuario, "@t", l_int_tercero, "@j", p_int_idJefeAnterior)
                End If
            Next
        End Sub
        ''' <summary>El usuario tiene usuarios a cargo (seg_usuario.id_usuario): sus clientes cuentan con los de ellos.</summary>
        Public Shared Function f_bol_validarActualizacionJefes(ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As Boolean
            Return f_int_valor(f_obj_escalar("select count(*) from seg_usuario where id_usuario = @u and active = 1 and id <> @u", "@u", p_int_usuario)) > 0
        End Function
        ''' <summary>
        ''' Copia en los contactos dados (ids separados por coma) la dirección y/o el teléfono del tercero o sucursal: la
        ''' asignación que arma el llamador. Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_actualizardatosContacto(ByVal p_str_idsContacto As String, ByVal p_str_asignacion As String, ByVal p_str_eid As String) As String
            Dim l_lst_ids As New List(Of String)
            For Each l_str As String In If(p_str_idsContacto, "").Split(","c)
                If IsNumeric(l_str.Trim()) Then l_lst_ids.Add(CInt(l_str.Trim()).ToString())
            Next
            If l_lst_ids.Count = 0 OrElse String.IsNullOrWhiteSpace(p_str_asignacion) Then Return ""
            Try
                f_int_ejecutar("update ter_contacto set " & p_str_asignacion & ", fechaModificacion = @ahora where id in (" & String.Join(",", l_lst_ids) & ")", "@ahora", Now)
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Crea el contacto del tercero nuevo con el nombre de contacto, teléfono, correo y dirección del tercero. Devuelve
        ''' "ok_insert|id del contacto" o el error.
        ''' </summary>
        Public Function f_str_asignarcontactoAtercero(ByVal p_obj_tercero As capadatos.samm_datos.ter_tercero, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String) As String
            If p_obj_tercero Is Nothing OrElse p_obj_tercero.a_int_id <= 0 Then Return ""
            Try
                Dim l_int_id As Integer = Equipo.f_int_insertar("insert into ter_contacto (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, id_tercero, contacto, telefono, Email, Direccion)" &
                                                                " select @eid, @uid, 1, @ahora, @ahora, @u, @u, id, contacto, telefono, email, direccion from ter_tercero where id = @t",
                                                                "@eid", p_str_eid, "@uid", p_str_uid, "@ahora", Now, "@u", p_int_usuario, "@t", p_obj_tercero.a_int_id)
                Return samcore.respuesta.ok_insert.ToString() & "|" & l_int_id
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Usuarios que el usuario puede asignar como contactos internos: él y los que dependen de él, si es comercial; "" (sin
        ''' restricción) si no.
        ''' </summary>
        Public Shared Function f_str_usuariosPermitidosAsignar(ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As String
            If Not f_bol_escomercial(p_int_usuario, p_str_eid) Then Return ""
            Dim l_str_hijos As String = f_str_filtroUsuariosHijos(p_int_usuario, p_str_eid, "")
            Return p_int_usuario.ToString() & If(l_str_hijos = "", "", "," & l_str_hijos)
        End Function
        ' El cargo del usuario (seg_usuario.id_cargo) tiene marcada la columna dada de seg_cargo.
        Friend Shared Function f_bol_cargoMarcado(ByVal p_int_usuario As Integer, ByVal p_str_columna As String) As Boolean
            Return f_bol_valor(f_obj_escalar("select c." & p_str_columna & " from seg_usuario u inner join seg_cargo c on c.id = u.id_cargo where u.id = @id", "@id", p_int_usuario))
        End Function
    End Class
