Imports System.Reflection
Imports System.Resources
Imports System.Collections.Concurrent

Namespace Aplicacion

    ''' <summary>
    ''' Funciones generales de la aplicación: textos de recursos, parámetros generales, empresa por defecto,
    ''' registros de otra licencia, duplicado en tablas intermedias y restauración de registros.
    ''' </summary>
    Public Module ModuloAplicacion

        Private ReadOnly m_dic_recursos As New ConcurrentDictionary(Of String, ResourceManager)(StringComparer.OrdinalIgnoreCase)

        ''' <summary>
        ''' Texto de la llave en el archivo de recursos global (App_GlobalResources, clase Resources.&lt;archivo&gt;).
        ''' Si el texto no existe se devuelve la llave, para que el faltante se vea.
        ''' </summary>
        Public Function f_str_textoRecurso(ByVal p_str_archivo As String, ByVal p_str_key As String) As String
            If String.IsNullOrEmpty(p_str_archivo) OrElse String.IsNullOrEmpty(p_str_key) Then Return If(p_str_key, "")
            Dim l_str_texto As String = Nothing

            If HttpContext.Current IsNot Nothing Then
                Try
                    l_str_texto = TryCast(HttpContext.GetGlobalResourceObject(p_str_archivo, p_str_key), String)
                Catch ex As Exception
                    l_str_texto = Nothing
                End Try
            End If

            If l_str_texto Is Nothing Then
                Dim l_obj_manejador As ResourceManager = f_obj_manejadorRecursos(p_str_archivo)
                If l_obj_manejador IsNot Nothing Then
                    Try
                        l_str_texto = l_obj_manejador.GetString(p_str_key)
                    Catch ex As MissingManifestResourceException
                        l_str_texto = Nothing
                    End Try
                End If
            End If

            Return If(l_str_texto, p_str_key)
        End Function

        ' Busca el ensamblado que contiene Resources.<archivo>.resources: App_GlobalResources o cualquiera cargado.
        Private Function f_obj_manejadorRecursos(ByVal p_str_archivo As String) As ResourceManager
            Dim l_obj_manejador As ResourceManager = Nothing
            If m_dic_recursos.TryGetValue(p_str_archivo, l_obj_manejador) Then Return l_obj_manejador

            Dim l_str_nombre As String = "Resources." & p_str_archivo
            Dim l_lst_ensamblados As New List(Of Assembly)
            Try
                l_lst_ensamblados.Add(Assembly.Load("App_GlobalResources"))
            Catch ex As Exception
            End Try
            l_lst_ensamblados.AddRange(AppDomain.CurrentDomain.GetAssemblies())

            For Each l_obj_ensamblado As Assembly In l_lst_ensamblados
                If l_obj_ensamblado.IsDynamic Then Continue For
                Dim l_strV_recursos() As String
                Try
                    l_strV_recursos = l_obj_ensamblado.GetManifestResourceNames()
                Catch ex As Exception
                    Continue For
                End Try
                For Each l_str_recurso As String In l_strV_recursos
                    If String.Equals(l_str_recurso, l_str_nombre & ".resources", StringComparison.OrdinalIgnoreCase) Then
                        l_obj_manejador = New ResourceManager(l_str_recurso.Substring(0, l_str_recurso.Length - ".resources".Length), l_obj_ensamblado)
                        m_dic_recursos(p_str_archivo) = l_obj_manejador
                        Return l_obj_manejador
                    End If
                Next
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Valor de gen_config (config, módulo, empresa); "" si no existe. Una empresa que no tiene el parámetro toma el de
        ''' su empresa padre (gen_empresa.id_empresa: al agregar la primera hija, los datos quedan en el padre), subiendo por
        ''' el árbol, y si ninguna lo tiene, el de la empresa por defecto.
        ''' </summary>
        Public Function f_str_parametroGeneral(ByVal p_str_config As String, ByVal p_str_modulo As String, ByVal p_str_eid As String) As String
            Dim l_str_sql As String = "select valor from gen_config where config = @config and modulo = @modulo and active = 1"
            Dim l_dtt As DataTable
            If String.IsNullOrEmpty(p_str_eid) Then
                l_dtt = f_dtt_consultar(l_str_sql & " order by id", "@config", p_str_config, "@modulo", p_str_modulo)
                If l_dtt.Rows.Count = 0 Then Return ""
                Return f_str_valor(l_dtt.Rows(0)("valor"))
            End If
            Dim l_lst_empresas As New List(Of String) From {p_str_eid}
            Dim l_str_eid As String = p_str_eid
            Do
                l_dtt = f_dtt_consultar(l_str_sql & " and eid = @eid order by id", "@config", p_str_config, "@modulo", p_str_modulo, "@eid", l_str_eid)
                If l_dtt.Rows.Count > 0 Then Return f_str_valor(l_dtt.Rows(0)("valor"))
                l_dtt = f_dtt_consultar("select p.codigo from gen_empresa e inner join gen_empresa p on p.id = e.id_empresa where e.codigo = @eid and e.active = 1 and p.active = 1", "@eid", l_str_eid)
                l_str_eid = If(l_dtt.Rows.Count = 0, "", f_str_valor(l_dtt.Rows(0)(0)))
                If l_str_eid = "" OrElse l_lst_empresas.Contains(l_str_eid) Then l_str_eid = f_str_EmpresaPorDefecto()
                If l_lst_empresas.Contains(l_str_eid) Then Return ""
                l_lst_empresas.Add(l_str_eid)
            Loop
        End Function

        ''' <summary>Versión del ensamblado samcore (se usa para versionar scripts).</summary>
        Public Function f_str_version() As String
            Return GetType(ModuloAplicacion).Assembly.GetName().Version.ToString()
        End Function

        ''' <summary>La empresa de menor código activa en gen_empresa; "01" si no hay ninguna.</summary>
        Public Function f_str_EmpresaPorDefecto() As String
            Dim l_dtt As DataTable = f_dtt_consultar("select codigo from gen_empresa where active = 1 order by codigo")
            If l_dtt.Rows.Count = 0 OrElse f_str_valor(l_dtt.Rows(0)(0)) = "" Then Return "01"
            Return f_str_valor(l_dtt.Rows(0)(0))
        End Function

        ''' <summary>La tabla guarda registros por empresa (_tablas.esmultiempresa).</summary>
        Public Function f_bol_tablaMultiempresa(ByVal p_str_tabla As String) As Boolean
            Dim l_dtt As DataTable = f_dtt_consultar("select esmultiempresa from _tablas where tabla = @tabla", "@tabla", p_str_tabla)
            If l_dtt.Rows.Count = 0 Then Return False
            Return f_bol_valor(l_dtt.Rows(0)(0))
        End Function

        ''' <summary>
        ''' Un registro es editable si no tiene uid o si el uid es la licencia de esta instalación:
        ''' los registros creados bajo otra licencia son de solo lectura.
        ''' </summary>
        Public Function f_bol_registroEditable(ByVal p_str_uid As String, ByVal p_str_tabla As String) As Boolean
            If String.IsNullOrWhiteSpace(p_str_uid) Then Return True
            Return String.Equals(p_str_uid.Trim(), FabricaLicencia.f_obj_obtenerLicencia().f_str_obtenerLicencia(True), StringComparison.OrdinalIgnoreCase)
        End Function

        ''' <summary>El usuario depende de otro usuario (seg_usuario.id_usuario).</summary>
        Public Function f_bol_usuarioHijo(ByVal p_int_idUsuario As Integer) As Boolean
            Dim l_dtt As DataTable = f_dtt_consultar("select id_usuario from seg_usuario where id = @id", "@id", p_int_idUsuario)
            If l_dtt.Rows.Count = 0 Then Return False
            Return f_int_valor(l_dtt.Rows(0)(0)) > 0
        End Function

        ''' <summary>
        ''' Copia al registro nuevo las filas de las tablas intermedias del registro original
        ''' (tablas que llevan el nombre sin prefijo y la columna id_&lt;nombre sin prefijo&gt;). Devuelve "" o el error.
        ''' </summary>
        Public Function f_str_duplicarRegistroEnIntermedias(ByVal p_str_tabla As String, ByVal p_int_idOrigen As Integer, ByVal p_int_idNuevo As Integer,
                                                            ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String) As String
            Try
                Dim l_str_columna As String = "id_" & p_str_tabla.Substring(p_str_tabla.IndexOf("_"c) + 1)
                Dim l_dtt_tablas As DataTable = f_dtt_consultar("select c.table_name from information_schema.columns c join information_schema.tables t on t.table_schema = c.table_schema and t.table_name = c.table_name" &
                                                                " where c.table_schema = database() and c.column_name = @columna and c.table_name <> @tabla and t.table_type = 'BASE TABLE' and c.table_name like @intermedia",
                                                                "@columna", l_str_columna, "@tabla", p_str_tabla, "@intermedia", "%" & l_str_columna.Substring(3) & "%")
                For Each l_drw_tabla As DataRow In l_dtt_tablas.Rows
                    Dim l_str_intermedia As String = CStr(l_drw_tabla(0))
                    Dim l_dtt_columnas As DataTable = f_dtt_consultar("select column_name from information_schema.columns where table_schema = database() and table_name = @tabla order by ordinal_position",
                                                                      "@tabla", l_str_intermedia)
                    Dim l_lst_destino As New List(Of String)
                    Dim l_lst_origen As New List(Of String)
                    For Each l_drw_columna As DataRow In l_dtt_columnas.Rows
                        Dim l_str_col As String = CStr(l_drw_columna(0))
                        Select Case l_str_col.ToLowerInvariant()
                            Case "id"
                                Continue For
                            Case l_str_columna.ToLowerInvariant()
                                l_lst_origen.Add("@nuevo")
                            Case "uid"
                                l_lst_origen.Add("@uid")
                            Case "eid"
                                l_lst_origen.Add("@eid")
                            Case "id_usuario_creo", "id_usuario_modifico"
                                l_lst_origen.Add("@usuario")
                            Case "fechacreacion", "fechamodificacion"
                                l_lst_origen.Add("@fecha")
                            Case Else
                                l_lst_origen.Add("`" & l_str_col & "`")
                        End Select
                        l_lst_destino.Add("`" & l_str_col & "`")
                    Next
                    f_int_ejecutar("insert into `" & l_str_intermedia & "` (" & String.Join(",", l_lst_destino) & ") select " & String.Join(",", l_lst_origen) &
                                   " from `" & l_str_intermedia & "` where `" & l_str_columna & "` = @origen and active = 1",
                                   "@nuevo", p_int_idNuevo, "@uid", p_str_uid, "@eid", p_str_eid, "@usuario", p_int_usuario, "@fecha", Now, "@origen", p_int_idOrigen)
                Next
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function

        ''' <summary>Reactiva (active = 1) un registro inactivado, desde la auditoría. Devuelve "" o el error.</summary>
        Public Function f_str_restaurar(ByVal p_int_id As Integer, ByVal p_str_tabla As String, ByVal p_str_eid As String, ByVal p_str_uid As String, ByVal p_int_usuario As Integer) As String
            Try
                If Not f_bol_existeTabla(p_str_tabla) Then Return "Tabla no existe: " & p_str_tabla
                Dim l_int_filas As Integer = f_int_ejecutar("update `" & p_str_tabla & "` set active = 1, fechaModificacion = @fecha, id_usuario_modifico = @usuario where id = @id",
                                                            "@fecha", Now, "@usuario", p_int_usuario, "@id", p_int_id)
                If l_int_filas = 0 Then Return "Registro no existe: " & p_int_id
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function

        Friend Function f_bol_existeTabla(ByVal p_str_tabla As String) As Boolean
            If String.IsNullOrEmpty(p_str_tabla) Then Return False
            Return f_int_valor(f_obj_escalar("select count(*) from information_schema.tables where table_schema = database() and table_name = @tabla", "@tabla", p_str_tabla)) > 0
        End Function

        ''' <summary>
        ''' Migración de recursos desde un paquete: no se implementa en esta versión; se informa con una excepción.
        ''' </summary>
        Public Function f_obj_aplicarMigracionRecursos(ByVal p_bytV_archivo() As Byte, ByVal p_str_extension As String, ByVal p_str_nombreArchivo As String,
                                                       ByVal p_str_uid As String, ByVal p_int_usuario As Integer, ByVal p_str_rutaSitio As String) As Modelos.Utilitario.ResultadoMigracionRecursos
            Throw New NotSupportedException("La migración de recursos no está disponible en esta instalación.")
        End Function

    End Module

End Namespace
