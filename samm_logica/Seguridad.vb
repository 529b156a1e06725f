    Public Class Seguridad
        ''' <summary>
        ''' El perfil puede ejecutar el comando (nombreComando) del control o formulario (nombreControl de la
        ''' funcionalidad padre). El perfil administrador puede todo.
        ''' </summary>
        Public Function f_bln_tienePermiso(ByVal p_str_control As String, ByVal p_str_comando As String) As Boolean
            If f_bol_esAdministrador(m_int_idPerfil) Then Return True
            Return f_bol_buscarPermiso(GetPermisos, p_str_control, p_str_comando)
        End Function
        ''' <summary>Lee las funcionalidades activas asignadas al perfil (seg_perfil_funcionalidad).</summary>
        Public Sub s_setPermisos(ByVal p_obj_idPerfil As Object)
            m_int_idPerfil = f_int_valor(p_obj_idPerfil)
            m_dtt_permisos = f_dtt_permisosPerfil(m_int_idPerfil)
        End Sub
        ''' <summary>Permiso sobre un comando de los ítems de un tipo de documento (control itemDocumento_&lt;id del tipo&gt;).</summary>
        Public Function f_bol_tienePermisoItemDocumento(ByVal p_int_tipoDocumento As Integer, ByVal p_str_comando As String) As Boolean
            Return f_bln_tienePermiso("itemDocumento_" & p_int_tipoDocumento, p_str_comando)
        End Function
        ''' <summary>Permiso sobre el comando (crear, eliminar) de los archivos de la tabla: exige el comando "archivos" de la tabla.</summary>
        Public Function f_bol_tienePermisoArchivosDeBarraHerramientas(ByVal p_obj_idPerfil As Object, ByVal p_str_tabla As String, ByVal p_str_comando As String) As Boolean
            Return f_bol_tienePermisoEnBarraHerramientas(p_obj_idPerfil, p_str_tabla, "archivos") AndAlso
                   f_bol_tienePermisoEnBarraHerramientas(p_obj_idPerfil, "archivos", p_str_comando)
        End Function
        ''' <summary>Funcionalidades hijas (pestañas) de la funcionalidad dada que el perfil tiene asignadas.</summary>
        Public Function f_dtt_permisosTAB(ByVal p_obj_idPerfil As Object, ByVal p_int_idFuncionalidad As Integer) As DataTable
            ' solo las pestañas (tipo 1): los comandos de la barra (tipo 2 y 5) cuelgan de la misma funcionalidad
            Return New DataView(f_dtt_permisosPerfil(f_int_valor(p_obj_idPerfil), p_int_idFuncionalidad), "id_tipoFuncionalidad = " & CInt(enu_tipoFuncionalidad.SECCION), "", DataViewRowState.CurrentRows).ToTable()
        End Function
        ''' <summary>Permiso de un perfil dado sobre un comando de la barra de herramientas de un control.</summary>
        Public Function f_bol_tienePermisoEnBarraHerramientas(ByVal p_obj_idPerfil As Object, ByVal p_str_control As String, ByVal p_str_comando As String) As Boolean
            Dim l_int_idPerfil As Integer = f_int_valor(p_obj_idPerfil)
            If f_bol_esAdministrador(l_int_idPerfil) Then Return True
            If l_int_idPerfil = m_int_idPerfil AndAlso m_dtt_permisos IsNot Nothing Then Return f_bol_buscarPermiso(m_dtt_permisos, p_str_control, p_str_comando)
            Return f_bol_buscarPermiso(f_dtt_permisosPerfil(l_int_idPerfil), p_str_control, p_str_comando)
        End Function
        ''' <summary>
        ''' Limpia un texto que se pega en SQL: dobla las comillas simples (salvo NO_Reemplazar_Comillas_Simples)
        ''' y, para búsquedas con like, escapa los comodines % _ [.
        ''' </summary>
        Public Shared Function f_str_AsegurarSQL(ByVal p_obj_texto As Object, Optional ByVal p_bol_busqueda As Boolean = False, Optional ByVal p_enu_tipo As samm_logica.enu_tipoConsulta = enu_tipoConsulta.filtro) As String
            Dim l_str_texto As String = f_str_valor(p_obj_texto)
            If p_enu_tipo <> enu_tipoConsulta.NO_Reemplazar_Comillas_Simples Then l_str_texto = l_str_texto.Replace("'", "''")
            If p_bol_busqueda Then
                l_str_texto = l_str_texto.Replace("[", "[[]").Replace("%", "[%]").Replace("_", "[_]")
            End If
            Return l_str_texto
        End Function
        ''' <summary>Clave aleatoria de la longitud pedida con mayúscula, minúscula, número y símbolo.</summary>
        Public Shared Function f_str_GenerarClave(ByVal p_int_longitud As Integer) As String
            Dim l_strV_grupos() As String = {"ABCDEFGHJKLMNPQRSTUVWXYZ", "abcdefghijkmnpqrstuvwxyz", "23456789", "!#$%&*+-?@"}
            Dim l_int_longitud As Integer = Math.Max(p_int_longitud, l_strV_grupos.Length)
            Dim l_lst_caracteres As New List(Of Char)
            For l_int_i As Integer = 0 To l_int_longitud - 1
                Dim l_str_grupo As String = l_strV_grupos(If(l_int_i < l_strV_grupos.Length, l_int_i, f_int_azar(l_strV_grupos.Length)))
                l_lst_caracteres.Insert(f_int_azar(l_lst_caracteres.Count + 1), l_str_grupo(f_int_azar(l_str_grupo.Length)))
            Next
            Return New String(l_lst_caracteres.ToArray())
        End Function
        ''' <summary>Valor de configuración de la licencia (se guarda en _idae).</summary>
        Public Function f_str_valorConfiguracion(ByVal p_enu_clave As samm_logica.enu_claveConfiguracion, ByVal p_str_licencia As String) As String
            Return samcore.FabricaLicencia.f_obj_obtenerLicencia().f_str_obtenerValorConfiguracion(p_enu_clave.ToString)
        End Function
        ''' <summary>Perfil cuyos permisos se consultan.</summary>
        Public ReadOnly Property a_int_idPerfil As Integer
            Get
                Return m_int_idPerfil
            End Get
        End Property
        ''' <summary>Permiso sobre una página especial para un tipo de documento (comando tipoDocumento_&lt;id&gt; de la página).</summary>
        Public Function f_bol_permisoPaginaEspecial(ByVal p_obj_tipoDocumento As Object, ByVal p_str_pagina As String) As Boolean
            Return f_bln_tienePermiso(p_str_pagina, "tipoDocumento_" & f_int_valor(p_obj_tipoDocumento))
        End Function
        ''' <summary>
        ''' La página se puede abrir: si es un formulario registrado en gui_funcionalidad (por nombreControl o por url),
        ''' el perfil debe tenerlo asignado; las páginas no registradas son libres.
        ''' </summary>
        Public Function f_bol_permisosASPX(ByVal p_str_pagina As String, ByVal p_str_eid As String) As Boolean
            Dim l_dtt_formularios As DataTable = f_dtt_consultar("select id from gui_funcionalidad where active = 1 and id_tipoFuncionalidad = @tipo" &
                " and (nombreControl = @pagina or url like @url)", "@tipo", CInt(enu_tipoFuncionalidad.Formulario), "@pagina", p_str_pagina, "@url", "%/" & p_str_pagina & ".aspx%")
            If l_dtt_formularios.Rows.Count = 0 OrElse f_bol_esAdministrador(m_int_idPerfil) Then Return True
            For Each l_drw As DataRow In GetPermisos.Rows
                For Each l_drw_formulario As DataRow In l_dtt_formularios.Rows
                    If f_int_valor(l_drw("id_funcionalidad")) = f_int_valor(l_drw_formulario("id")) Then Return True
                Next
            Next
            Return False
        End Function
        ''' <summary>Permiso de un perfil sobre un comando de un catálogo (o control).</summary>
        Public Function f_bol_tienePermisoCatalogo(ByVal p_int_idPerfil As Integer, ByVal p_str_control As String, ByVal p_str_comando As String) As Boolean
            Return f_bol_tienePermisoEnBarraHerramientas(p_int_idPerfil, p_str_control, p_str_comando)
        End Function
        ''' <summary>
        ''' Expresión regular que debe cumplir una clave según gen_config (módulo seguridad): LongitudMinima,
        ''' exigeMayusculas, exigeNumeros, exigeSimbolos.
        ''' </summary>
        Public Shared Function f_str_expresionRegularClaveSegura(ByVal p_str_eid As String) As String
            Dim l_str_longitud As String = Aplicacion.f_str_parametroGeneral(enu_config.LongitudMinima.ToString, "seguridad", p_str_eid)
            Dim l_int_longitud As Integer = If(IsNumeric(l_str_longitud), CInt(l_str_longitud), 1)
            Dim l_str_expresion As String = "^"
            If Aplicacion.f_str_parametroGeneral(enu_config.exigeMayusculas.ToString, "seguridad", p_str_eid) = "1" Then l_str_expresion &= "(?=.*[A-Z])"
            If Aplicacion.f_str_parametroGeneral(enu_config.exigeNumeros.ToString, "seguridad", p_str_eid) = "1" Then l_str_expresion &= "(?=.*[0-9])"
            If Aplicacion.f_str_parametroGeneral(enu_config.exigeSimbolos.ToString, "seguridad", p_str_eid) = "1" Then l_str_expresion &= "(?=.*[^A-Za-z0-9])"
            Return l_str_expresion & ".{" & Math.Max(l_int_longitud, 1) & ",}$"
        End Function
        ''' <summary>Permiso del perfil sobre la pestaña de equipos dada (la fila de la pestaña, si la tiene asignada).</summary>
        Public Function f_dtt_permisoTabEquipos(ByVal p_int_idPerfil As Integer, ByVal p_int_idFuncionalidad As Integer) As DataTable
            Return New DataView(f_dtt_permisosPerfil(p_int_idPerfil), "id_funcionalidad = " & p_int_idFuncionalidad, "", DataViewRowState.CurrentRows).ToTable()
        End Function
        ''' <summary>Cifra un texto con la clave dada (AES de samcore).</summary>
        Public Function f_str_encriptar(ByVal p_str_texto As String, ByVal p_str_clave As String) As String
            Return samcore.FabricaCriptografia.f_obj_obtenerCriptografia().f_str_encriptar(p_str_texto, p_str_clave)
        End Function
        ''' <summary>Licencia básica de la instalación.</summary>
        Public ReadOnly Property a_str_licenciaBasica As String
            Get
                Return samcore.FabricaLicencia.f_obj_obtenerLicencia().f_str_obtenerLicencia(True)
            End Get
        End Property
        ''' <summary>El perfil puede ver los archivos relacionados de la tabla (comando archivosRelacionados).</summary>
        Public Function f_bol_tienePermisoVerArchivosRelacionados(ByVal p_str_tabla As String, ByVal p_str_tipoArchivo As String, ByVal p_str_eid As String) As Boolean
            Return f_bln_tienePermiso(p_str_tabla, "archivosRelacionados")
        End Function
        ''' <summary>Funcionalidades de la barra de herramientas (hijas del formulario) asignadas al perfil.</summary>
        Public Function f_dtt_permisosBarraHerramientas(ByVal p_int_idPerfil As Integer, ByVal p_int_idFuncionalidad As Integer) As DataTable
            Return f_dtt_permisosPerfil(p_int_idPerfil, p_int_idFuncionalidad)
        End Function
        ''' <summary>Permisos del perfil (funcionalidades asignadas, con el control padre de cada una).</summary>
        Public ReadOnly Property GetPermisos As DataTable
            Get
                If m_dtt_permisos Is Nothing Then s_setPermisos(m_int_idPerfil)
                Return m_dtt_permisos
            End Get
        End Property
        Private m_int_idPerfil As Integer
        Private m_dtt_permisos As DataTable
        Public Sub New()
        End Sub
        ''' <summary>Seguridad de un perfil con sus permisos ya leídos (los de GetPermisos, guardados en la sesión).</summary>
        Public Sub New(ByVal p_int_idPerfil As Integer, ByVal p_dtt_permisos As DataTable)
            m_int_idPerfil = p_int_idPerfil
            m_dtt_permisos = p_dtt_permisos
        End Sub
        Private Shared Function f_dtt_permisosPerfil(ByVal p_int_idPerfil As Integer, Optional ByVal p_int_idPadre As Integer = 0) As DataTable
            Dim l_str_sql As String = "select f.id as id_funcionalidad, f.id_funcionalidad as id_funcionalidadPadre, f.id_tipoFuncionalidad, f.funcionalidad," &
                " f.nombreComando, f.nombreControl, f.url, f.urlImagen, f.toolTip, f.orden, p.nombreControl as controlPadre" &
                " from seg_perfil_funcionalidad pf inner join gui_funcionalidad f on f.id = pf.id_funcionalidad" &
                " left join gui_funcionalidad p on p.id = f.id_funcionalidad" &
                " where pf.id_perfil = @perfil and pf.active = 1 and f.active = 1"
            If p_int_idPadre > 0 Then
                Return f_dtt_consultar(l_str_sql & " and f.id_funcionalidad = @padre order by f.orden", "@perfil", p_int_idPerfil, "@padre", p_int_idPadre)
            End If
            Return f_dtt_consultar(l_str_sql & " order by f.orden", "@perfil", p_int_idPerfil)
        End Function
        Private Shared Function f_bol_esAdministrador(ByVal p_int_idPerfil As Integer) As Boolean
            Return p_int_idPerfil = enu_useType.Administrador
        End Function
        Private Shared Function f_bol_buscarPermiso(ByVal p_dtt_permisos As DataTable, ByVal p_str_control As String, ByVal p_str_comando As String) As Boolean
            If p_dtt_permisos Is Nothing Then Return False
            For Each l_drw As DataRow In p_dtt_permisos.Rows
                If String.Equals(f_str_valor(l_drw("nombreComando")), p_str_comando, StringComparison.OrdinalIgnoreCase) AndAlso
                   (String.Equals(f_str_valor(l_drw("controlPadre")), p_str_control, StringComparison.OrdinalIgnoreCase) OrElse
                    String.Equals(f_str_valor(l_drw("nombreControl")), p_str_control, StringComparison.OrdinalIgnoreCase)) Then
                    Return True
                End If
            Next
            Return False
        End Function
        Private Shared Function f_int_azar(ByVal p_int_maximo As Integer) As Integer
            Dim l_bytV(3) As Byte
            Using l_obj_azar As New Security.Cryptography.RNGCryptoServiceProvider()
                l_obj_azar.GetBytes(l_bytV)
            End Using
            Return CInt(BitConverter.ToUInt32(l_bytV, 0) Mod CUInt(p_int_maximo))
        End Function
    End Class
