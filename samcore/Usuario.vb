Imports Microsoft.Practices.EnterpriseLibrary.Security.Cryptography

''' <summary>Resultado de la validación de un usuario (login).</summary>
Public Class est_VariablesAutenticacion
    Public Property bln_autenticado As Boolean = False
    Public Property int_id_usuario As Integer = 0
    Public Property int_id_perfil As Integer = 0
    Public Property int_id_sesion As Integer = 0
    Public Property bln_cambiarClave As Boolean = False
    Public Property bln_maxUsuarios As Boolean = False
    Public Property bln_sesionActiva As Boolean = False
    Public Property bln_accesoActivo As Boolean = False
    ''' <summary>True mientras el servicio de licencias no haya rechazado la licencia.</summary>
    Public Property bln_licenciaActiva As Boolean = True
    Public Property str_mensaje As String = ""
End Class

Public Interface IUsuario
    Function f_est_validarUsuario(ByVal p_str_usuario As Object, ByVal p_str_clave As Object, ByVal p_str_eid As String, ByVal p_str_sesion As String, Optional ByVal p_str_token As String = "") As est_VariablesAutenticacion
    Function f_str_filtroSucursal(ByVal p_str_campo As String, ByVal p_bol_esCliente As Boolean, ByVal p_int_usuario As Integer, ByVal p_str_eid As Object, ByVal p_int_cliente As Integer) As String
    Function f_int_numerodeSuperAdministradores(ByVal p_str_eid As String) As Integer
    Function f_int_terceroClienteAutenticado(ByVal p_int_usuario As Object, ByVal p_str_eid As String) As Integer
    Function f_int_terceroProveedorAutenticado(ByVal p_int_usuario As Object, ByVal p_str_eid As String) As Integer
    Function f_str_tamanioDB(ByVal p_str_rutaArchivos As String) As Task(Of String)
    Sub s_cerrarSesionesHuerfanas(ByVal p_str_eid As String, ByVal p_int_minutosAdicionales As Integer)
End Interface

Public NotInheritable Class FabricaUsuario
    Private Sub New()
    End Sub
    Public Shared Function f_obtenerUsuario() As IUsuario
        Return New Usuario()
    End Function
End Class

''' <summary>
''' Usuarios y sesiones sobre seg_usuario y seg_sesion. La validación pide además la licencia al servicio
''' de licencias (appSetting urlLicencia): si la rechaza, no hay autenticación.
''' </summary>
Public Class Usuario
    Implements IUsuario

    ''' <summary>Valores de seg_sesion.sesion que marcan una sesión cerrada.</summary>
    Friend Shared ReadOnly m_strV_sesionCerrada() As String = {"Fallido", "sesion_ok"}

    Public Function f_est_validarUsuario(ByVal p_str_usuario As Object, ByVal p_str_clave As Object, ByVal p_str_eid As String, ByVal p_str_sesion As String, Optional ByVal p_str_token As String = "") As est_VariablesAutenticacion Implements IUsuario.f_est_validarUsuario
        Dim l_est As New est_VariablesAutenticacion
        Dim l_str_usuario As String = If(p_str_usuario Is Nothing, "", CStr(p_str_usuario)).Trim()
        Dim l_str_clave As String = If(p_str_clave Is Nothing, "", CStr(p_str_clave))

        If l_str_usuario = "" Then
            l_est.str_mensaje = Aplicacion.f_str_textoRecurso("res_mensajes", "usuarioVacio")
            Return l_est
        End If

        Dim l_dtt As DataTable = f_dtt_consultar("select id, clave, id_perfil, habilitado, active, accesoActivo, cambiarClave, intentosfallidos from seg_usuario where usuario = @usuario order by active desc, id",
                                                 "@usuario", l_str_usuario)
        If l_dtt.Rows.Count = 0 Then
            l_est.str_mensaje = Aplicacion.f_str_textoRecurso("res_mensajes", "noLogin")
            Return l_est
        End If
        Dim l_drw As DataRow = l_dtt.Rows(0)
        Dim l_int_id As Integer = f_int_valor(l_drw("id"))

        ' La clave se compara con su hash; la entrada por código (sie_accede) entrega el hash guardado.
        Dim l_str_guardada As String = f_str_valor(l_drw("clave"))
        Dim l_bol_claveValida As Boolean = l_str_guardada <> "" AndAlso
            (String.Equals(Cryptographer.CreateHash("SHA1Managed", l_str_clave), l_str_guardada, StringComparison.OrdinalIgnoreCase) OrElse
             String.Equals(l_str_clave, l_str_guardada, StringComparison.Ordinal))

        If Not l_bol_claveValida Then
            f_int_ejecutar("update seg_usuario set intentosfallidos = coalesce(intentosfallidos, 0) + 1, fechaintentofallido_fh = @fecha where id = @id",
                           "@fecha", Now, "@id", l_int_id)
            l_est.str_mensaje = Aplicacion.f_str_textoRecurso("res_mensajes", "noLogin")
            Return l_est
        End If

        If Not f_bol_valor(l_drw("active")) OrElse Not f_bol_valor(l_drw("habilitado")) Then
            l_est.str_mensaje = Aplicacion.f_str_textoRecurso("res_mensajes", "usuarioNOactivo")
            Return l_est
        End If

        ' Licencia: la responde el servicio de licencias; sin respuesta favorable no hay autenticación.
        Dim l_obj_licencia As New Licencia
        Dim l_str_respuesta As String = l_obj_licencia.f_str_consultarServicioLicencia()
        If l_str_respuesta <> "" Then
            l_est.bln_licenciaActiva = False
            l_est.str_mensaje = l_str_respuesta
            Return l_est
        End If

        l_est.int_id_usuario = l_int_id
        l_est.int_id_perfil = f_int_valor(l_drw("id_perfil"))
        l_est.bln_cambiarClave = f_bol_valor(l_drw("cambiarClave"))
        l_est.bln_accesoActivo = f_bol_valor(l_drw("accesoActivo"))

        ' Tope de usuarios concurrentes de la licencia.
        Dim l_str_maximo As String = l_obj_licencia.f_str_obtenerValorConfiguracion("res_MaximoNumeroUsuarios")
        If IsNumeric(l_str_maximo) Then
            l_est.bln_maxUsuarios = f_int_sesionesAbiertas(l_int_id) >= CInt(l_str_maximo)
        Else
            l_est.bln_maxUsuarios = True
        End If

        l_est.int_id_sesion = f_int_abrirSesion(l_int_id, p_str_eid, p_str_sesion, p_str_token, l_est.bln_sesionActiva)
        f_int_ejecutar("update seg_usuario set intentosfallidos = 0, numeroingresos = coalesce(numeroingresos, 0) + 1, fechaultimoingreso_fh = @fecha where id = @id",
                       "@fecha", Now, "@id", l_int_id)
        l_est.bln_autenticado = True
        Return l_est
    End Function

    ' Sesiones abiertas de otros usuarios (las del mismo usuario se cierran al entrar).
    Private Function f_int_sesionesAbiertas(ByVal p_int_usuario As Integer) As Integer
        Return f_int_valor(f_obj_escalar("select count(distinct id_usuario_creo) from seg_sesion where active = 1 and sesion <> @cerrada1 and sesion <> @cerrada2 and id_usuario_creo <> @usuario",
                                         "@cerrada1", m_strV_sesionCerrada(0), "@cerrada2", m_strV_sesionCerrada(1), "@usuario", p_int_usuario))
    End Function

    ''' <summary>Abre (o reutiliza, si ya está abierta para el usuario) la fila de seg_sesion de la sesión ASP.NET.</summary>
    Private Function f_int_abrirSesion(ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_sesion As String, ByVal p_str_token As String, ByRef p_bol_sesionActiva As Boolean) As Integer
        Dim l_dtt As DataTable = f_dtt_consultar("select id from seg_sesion where sesion = @sesion and id_usuario_creo = @usuario and active = 1 order by id desc",
                                                 "@sesion", p_str_sesion, "@usuario", p_int_usuario)
        If l_dtt.Rows.Count > 0 Then
            p_bol_sesionActiva = True
            Dim l_int_id As Integer = f_int_valor(l_dtt.Rows(0)("id"))
            f_int_ejecutar("update seg_sesion set fechaModificacion = @fecha, id_usuario_modifico = @usuario where id = @id", "@fecha", Now, "@usuario", p_int_usuario, "@id", l_int_id)
            Return l_int_id
        End If
        p_bol_sesionActiva = True
        Dim l_str_codigo As String = If(String.IsNullOrEmpty(p_str_token), f_str_ipCliente(), p_str_token)
        Return f_int_insertar("insert into seg_sesion (sesion, sesion_codigo, eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico) " &
                              "values (@sesion, @codigo, @eid, @uid, 1, @fecha, @fecha, @usuario, @usuario)",
                              "@sesion", p_str_sesion, "@codigo", l_str_codigo, "@eid", If(p_str_eid, ""), "@uid", New Licencia().f_str_obtenerLicencia(True),
                              "@fecha", Now, "@usuario", p_int_usuario)
    End Function

    Private Shared Function f_str_ipCliente() As String
        Try
            If HttpContext.Current IsNot Nothing Then Return HttpContext.Current.Request.UserHostAddress
        Catch ex As HttpException
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Filtro SQL de sucursales visibles: un cliente ve las de su tercero, o solo las asignadas a su contacto
    ''' (ter_contacto_sucursal) si tiene; con empresa, solo las de la empresa.
    ''' </summary>
    Public Function f_str_filtroSucursal(ByVal p_str_campo As String, ByVal p_bol_esCliente As Boolean, ByVal p_int_usuario As Integer, ByVal p_str_eid As Object, ByVal p_int_cliente As Integer) As String Implements IUsuario.f_str_filtroSucursal
        Dim l_str_filtro As String = ""
        Dim l_str_eid As String = If(p_str_eid Is Nothing OrElse IsDBNull(p_str_eid), "", CStr(p_str_eid))
        If p_bol_esCliente Then
            Dim l_int_tercero As Integer = p_int_cliente
            If l_int_tercero <= 0 Then l_int_tercero = f_int_terceroClienteAutenticado(p_int_usuario, l_str_eid)
            If l_int_tercero > 0 Then
                l_str_filtro = p_str_campo & " in (select id from ter_sucursal where active = 1 and id_tercero = " & l_int_tercero & ")"
                If f_int_valor(f_obj_escalar("select count(*) from ter_contacto_sucursal cs inner join ter_contacto c on c.id = cs.id_contacto where cs.active = 1 and c.active = 1 and c.id_usuario = @usuario",
                                             "@usuario", p_int_usuario)) > 0 Then
                    l_str_filtro &= " and " & p_str_campo & " in (select cs.id_sucursal from ter_contacto_sucursal cs inner join ter_contacto c on c.id = cs.id_contacto " &
                                    "where cs.active = 1 and c.active = 1 and c.id_usuario = " & p_int_usuario & ")"
                End If
            End If
        End If
        If l_str_eid <> "" Then
            l_str_filtro &= If(l_str_filtro = "", "", " and ") & p_str_campo & " in (select id from ter_sucursal where eid = '" & l_str_eid.Replace("'", "''") & "')"
        End If
        Return If(l_str_filtro = "", "1=1", l_str_filtro)
    End Function

    Public Function f_int_numerodeSuperAdministradores(ByVal p_str_eid As String) As Integer Implements IUsuario.f_int_numerodeSuperAdministradores
        If String.IsNullOrEmpty(p_str_eid) Then
            Return f_int_valor(f_obj_escalar("select count(*) from seg_usuario where id_perfil = 1 and active = 1"))
        End If
        Return f_int_valor(f_obj_escalar("select count(*) from seg_usuario where id_perfil = 1 and active = 1 and eid = @eid", "@eid", p_str_eid))
    End Function

    Public Function f_int_terceroClienteAutenticado(ByVal p_int_usuario As Object, ByVal p_str_eid As String) As Integer Implements IUsuario.f_int_terceroClienteAutenticado
        Return f_int_terceroDelPerfil(p_int_usuario, "paraCliente")
    End Function

    Public Function f_int_terceroProveedorAutenticado(ByVal p_int_usuario As Object, ByVal p_str_eid As String) As Integer Implements IUsuario.f_int_terceroProveedorAutenticado
        Return f_int_terceroDelPerfil(p_int_usuario, "paraProveedor")
    End Function

    ' El tercero del contacto asociado al usuario, si su perfil es para clientes / proveedores; 0 si no.
    Private Function f_int_terceroDelPerfil(ByVal p_int_usuario As Object, ByVal p_str_columnaPerfil As String) As Integer
        If p_int_usuario Is Nothing OrElse Not IsNumeric(p_int_usuario) Then Return 0
        Dim l_dtt As DataTable = f_dtt_consultar("select c.id_tercero from seg_usuario u inner join seg_perfil p on p.id = u.id_perfil " &
                                                 "inner join ter_contacto c on c.id_usuario = u.id and c.active = 1 " &
                                                 "where u.id = @usuario and p." & p_str_columnaPerfil & " = 1 order by c.id", "@usuario", CInt(p_int_usuario))
        If l_dtt.Rows.Count = 0 Then Return 0
        Return f_int_valor(l_dtt.Rows(0)(0))
    End Function

    ''' <summary>Tamaño ocupado en MB: base de datos más la carpeta de archivos.</summary>
    Public Function f_str_tamanioDB(ByVal p_str_rutaArchivos As String) As Task(Of String) Implements IUsuario.f_str_tamanioDB
        Return Task.Run(Function()
                            Dim l_dbl_bytes As Double = f_dbl_valor(f_obj_escalar("select sum(data_length + index_length) from information_schema.tables where table_schema = database()"))
                            If Not String.IsNullOrEmpty(p_str_rutaArchivos) AndAlso IO.Directory.Exists(p_str_rutaArchivos) Then
                                For Each l_str_archivo As String In IO.Directory.EnumerateFiles(p_str_rutaArchivos, "*", IO.SearchOption.AllDirectories)
                                    l_dbl_bytes += New IO.FileInfo(l_str_archivo).Length
                                Next
                            End If
                            Return Math.Round(l_dbl_bytes / 1048576.0, 2).ToString(Globalization.CultureInfo.CurrentCulture)
                        End Function)
    End Function

    ''' <summary>
    ''' Cierra (sesion = 'Fallido') las sesiones sin actividad durante el tiempo de vencimiento
    ''' (gen_config seguridad p_sesionVencida) más los minutos adicionales.
    ''' </summary>
    Public Sub s_cerrarSesionesHuerfanas(ByVal p_str_eid As String, ByVal p_int_minutosAdicionales As Integer) Implements IUsuario.s_cerrarSesionesHuerfanas
        Dim l_str_minutos As String = Aplicacion.f_str_parametroGeneral("p_sesionVencida", "seguridad", p_str_eid)
        Dim l_int_minutos As Integer = If(IsNumeric(l_str_minutos), CInt(l_str_minutos), 20) + p_int_minutosAdicionales
        f_int_ejecutar("update seg_sesion set sesion = @cerrada, fechaModificacion = @ahora where active = 1 and sesion <> @cerrada and sesion <> @cerrada2 and fechaModificacion < @limite",
                       "@cerrada", m_strV_sesionCerrada(0), "@ahora", Now, "@cerrada2", m_strV_sesionCerrada(1), "@limite", Now.AddMinutes(-l_int_minutos))
    End Sub
End Class

Public Interface ISesionUsuario
    Function f_int_obtenerCantidadRegistros() As Integer
    Sub s_depurarSesiones()
End Interface

''' <summary>Mantenimiento de seg_sesion desde la auditoría.</summary>
Public Class SesionUsuario
    Implements ISesionUsuario

    Private ReadOnly m_str_eid As String

    Public Sub New(ByVal p_str_eid As String)
        m_str_eid = If(p_str_eid, "")
    End Sub

    ''' <summary>Filas de seg_sesion (de la empresa, si se indicó).</summary>
    Public Function f_int_obtenerCantidadRegistros() As Integer Implements ISesionUsuario.f_int_obtenerCantidadRegistros
        If m_str_eid = "" Then Return f_int_valor(f_obj_escalar("select count(*) from seg_sesion"))
        Return f_int_valor(f_obj_escalar("select count(*) from seg_sesion where eid = @eid", "@eid", m_str_eid))
    End Function

    ''' <summary>Borra las sesiones cerradas.</summary>
    Public Sub s_depurarSesiones() Implements ISesionUsuario.s_depurarSesiones
        Dim l_str_sql As String = "delete from seg_sesion where (sesion = @cerrada1 or sesion = @cerrada2 or active = 0)"
        If m_str_eid = "" Then
            f_int_ejecutar(l_str_sql, "@cerrada1", Usuario.m_strV_sesionCerrada(0), "@cerrada2", Usuario.m_strV_sesionCerrada(1))
        Else
            f_int_ejecutar(l_str_sql & " and eid = @eid", "@cerrada1", Usuario.m_strV_sesionCerrada(0), "@cerrada2", Usuario.m_strV_sesionCerrada(1), "@eid", m_str_eid)
        End If
    End Sub
End Class
