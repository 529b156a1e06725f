    Public Class Aplicacion
        ''' <summary>La tabla guarda registros por empresa (_tablas.esmultiempresa).</summary>
        Public Shared Function f_bol_tablaMultiempresa(ByVal p_str_tabla As String) As Boolean
            Return samcore.Aplicacion.ModuloAplicacion.f_bol_tablaMultiempresa(p_str_tabla)
        End Function
        ''' <summary>
        ''' Texto de una columna para mostrar: res_campoGrilla (grilla) o res_metadata (formulario), por la llave
        ''' columna, columna sin el prefijo de la tabla o tabla_columna. Si no hay texto se devuelve la columna.
        ''' </summary>
        Public Shared Function f_str_textoRecurso(ByVal p_str_columna As String, ByVal p_str_tabla As String, Optional ByVal p_bol_textoGrilla As Boolean = True) As String
            If String.IsNullOrEmpty(p_str_columna) Then Return ""
            ' (archivo de recursos, llave): f_str_textoRecurso("res_mensajes", "existeArchivo")
            If p_str_columna.StartsWith("res_") AndAlso Not String.IsNullOrEmpty(p_str_tabla) Then Return samcore.Aplicacion.ModuloAplicacion.f_str_textoRecurso(p_str_columna, p_str_tabla)
            Dim l_str_archivo As String = If(p_bol_textoGrilla, "res_campoGrilla", "res_metadata")
            Dim l_str_tabla As String = If(p_str_tabla, "").Replace(".", "_").ToLower()
            Dim l_str_columna As String = p_str_columna.Replace(".", "_").ToLower()
            Dim l_lst_llaves As New List(Of String) From {l_str_columna}
            If l_str_tabla <> "" AndAlso l_str_columna.StartsWith(l_str_tabla & "_") Then l_lst_llaves.Add(l_str_columna.Substring(l_str_tabla.Length + 1))
            If l_str_tabla <> "" Then l_lst_llaves.Add(l_str_tabla & "_" & l_str_columna)
            For Each l_str_llave As String In l_lst_llaves
                Dim l_str_texto As String = samcore.Aplicacion.ModuloAplicacion.f_str_textoRecurso(l_str_archivo, l_str_llave)
                If l_str_texto <> "" AndAlso l_str_texto <> l_str_llave Then Return l_str_texto
            Next
            Return p_str_columna
        End Function
        ''' <summary>Los registros creados bajo otra licencia (uid) son de solo lectura.</summary>
        Public Shared Function f_bol_registroEditable(ByVal p_str_uid As String, ByVal p_str_tabla As String) As Boolean
            Return samcore.Aplicacion.ModuloAplicacion.f_bol_registroEditable(p_str_uid, p_str_tabla)
        End Function
        ''' <summary>Versión del ensamblado samm_logica (versiona los scripts que cargan las páginas).</summary>
        Public Shared Function f_str_version() As String
            Return GetType(Aplicacion).Assembly.GetName().Version.ToString()
        End Function
        ''' <summary>Valor de gen_config (config, módulo, empresa); "" si no existe.</summary>
        Public Shared Function f_str_parametroGeneral(ByVal p_str_config As String, ByVal p_str_modulo As String, Optional ByVal p_str_eid As String = Nothing) As String
            Return samcore.Aplicacion.ModuloAplicacion.f_str_parametroGeneral(p_str_config, p_str_modulo, p_str_eid)
        End Function
        ''' <summary>Copia al registro nuevo las filas de las tablas intermedias del registro duplicado.</summary>
        Public Shared Function f_str_duplicarRegistroEnIntermedias(ByVal p_str_tabla As String, ByVal p_int_idOrigen As Integer, ByVal p_int_idNuevo As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String) As String
            Return samcore.Aplicacion.ModuloAplicacion.f_str_duplicarRegistroEnIntermedias(p_str_tabla, p_int_idOrigen, p_int_idNuevo, p_int_usuario, p_str_eid, p_str_uid)
        End Function
        ''' <summary>
        ''' Prefijo de campos de la consulta de una grilla: sin filtro se traen solo los registros que muestra
        ''' la grilla ("top N "); con filtro se busca sobre todos los registros ("").
        ''' </summary>
        Public Shared Function f_str_topBusquedas(ByVal p_str_filtro As String, ByVal p_int_numRegistros As Integer) As String
            If Not String.IsNullOrWhiteSpace(p_str_filtro) OrElse p_int_numRegistros <= 0 Then Return ""
            Return "top " & p_int_numRegistros & " "
        End Function
        ''' <summary>El registro viene con la instalación (su uid no es la licencia actual): no se puede eliminar.</summary>
        Public Shared Function f_bln_registroPorDefecto(ByVal p_obj_uid As Object) As Boolean
            Dim l_str_uid As String = f_str_valor(p_obj_uid)
            If l_str_uid.Trim() = "" Then Return False
            Return Not samcore.Aplicacion.ModuloAplicacion.f_bol_registroEditable(l_str_uid, "")
        End Function
        ''' <summary>Caracteres válidos en un valor numérico además de los dígitos: separadores decimal y de miles.</summary>
        Public Shared Function f_str_validarCaracteres() As String
            Dim l_obj_formato As Globalization.NumberFormatInfo = Globalization.CultureInfo.CurrentCulture.NumberFormat
            Return l_obj_formato.NumberDecimalSeparator & l_obj_formato.NumberGroupSeparator
        End Function
        ''' <summary>
        ''' Dirección raíz del sitio (esquema, servidor, puerto y aplicación) de la petición actual, o la que se haya asignado.
        ''' </summary>
        Public Shared Property f_str_sitioWeb As String
            Get
                If Not String.IsNullOrEmpty(m_str_sitioWeb) Then Return m_str_sitioWeb
                If HttpContext.Current Is Nothing Then Return ""
                Dim l_obj_peticion As HttpRequest = HttpContext.Current.Request
                Return If(l_obj_peticion.IsSecureConnection, "https://", "http://") & l_obj_peticion.Url.Host & ":" & l_obj_peticion.Url.Port &
                       If(l_obj_peticion.ApplicationPath = "/", "", l_obj_peticion.ApplicationPath)
            End Get
            Set(ByVal value As String)
                m_str_sitioWeb = value
            End Set
        End Property
        ''' <summary>
        ''' Datos de la vista de una tabla (view_&lt;tabla&gt;): campos, filtro y empresa como en las clases de capadatos.
        ''' El filtro se encierra entre paréntesis; la empresa se filtra antes del filtro.
        ''' </summary>
        Public Shared Function f_dtt_datosXtabla(ByVal p_obj_tabla As Object, ByVal p_obj_filtro As Object, ByVal p_obj_campos As Object, ByVal p_str_eid As String) As DataTable
            Return f_dtt_datosXtabla(p_obj_tabla, p_obj_filtro, p_obj_campos, Nothing, p_str_eid)
        End Function
        ''' <summary>Igual, ordenado por p_str_orden (FormularioASPX.f_bol_actualizarHome: tabla, filtro, campos, campo agrupado, empresa).</summary>
        Public Shared Function f_dtt_datosXtabla(ByVal p_obj_tabla As Object, ByVal p_obj_filtro As Object, ByVal p_obj_campos As Object, ByVal p_str_orden As String, ByVal p_str_eid As String) As DataTable
            ' sin tabla no hay datos (la grilla, al traducir un filtro cuya columna no nombra tabla, mira si vuelve Nothing)
            If f_str_valor(p_obj_tabla) = "" Then Return Nothing
            Dim l_str_vista As String = "view_" & f_str_identificador(CStr(p_obj_tabla).Replace(".", "_"))
            Dim l_str_campos As String = f_str_valor(p_obj_campos)
            If l_str_campos.Trim() = "" Then l_str_campos = "*"
            Dim l_str_filtro As String = f_str_valor(p_obj_filtro)
            If l_str_filtro.Trim() = "" Then l_str_filtro = "1=1"
            Dim l_str_sql As String = "select " & l_str_campos & " from " & l_str_vista & " where "
            If Not String.IsNullOrEmpty(p_str_eid) Then l_str_sql &= "eid = @eid and "
            l_str_sql &= "(" & l_str_filtro & ")"
            If Not String.IsNullOrEmpty(p_str_orden) Then l_str_sql &= " order by " & p_str_orden
            Dim l_dtt As DataTable = f_dtt_consultar(l_str_sql, "@eid", p_str_eid)
            ' la tabla lleva el nombre de la tabla consultada (cat_catalogo.otro): las búsquedas sacan de él los títulos de sus columnas
            l_dtt.TableName = CStr(p_obj_tabla)
            Return l_dtt
        End Function
        ''' <summary>Nombre de tabla de una referencia: id de _tablas, nombre de columna de vista (gen_zona_zona) o tabla.</summary>
        Public Shared Function f_str_nombreTabla(ByVal p_str_referencia As String) As String
            If String.IsNullOrEmpty(p_str_referencia) Then Return ""
            Dim l_dtt As DataTable
            If IsNumeric(p_str_referencia) Then
                l_dtt = f_dtt_consultar("select tabla from _tablas where id = @id", "@id", CInt(p_str_referencia))
                If l_dtt.Rows.Count > 0 Then Return f_str_valor(l_dtt.Rows(0)(0))
                Return ""
            End If
            l_dtt = f_dtt_consultar("select tabla from _tablas order by length(tabla) desc")
            Dim l_str_ref As String = p_str_referencia.Replace(".", "_").ToLower()
            For Each l_drw As DataRow In l_dtt.Rows
                Dim l_str_tabla As String = f_str_valor(l_drw(0))
                Dim l_str_t As String = l_str_tabla.Replace(".", "_").ToLower()
                If l_str_ref = l_str_t OrElse l_str_ref.StartsWith(l_str_t & "_") Then Return l_str_tabla
            Next
            ' Nombre sin el prefijo del módulo (id_sucursal -> sucursal -> ter_sucursal)
            For Each l_drw As DataRow In l_dtt.Rows
                Dim l_str_t As String = f_str_valor(l_drw(0)).Replace(".", "_").ToLower()
                If l_str_t.Length > 4 AndAlso l_str_t.Substring(4) = l_str_ref Then Return f_str_valor(l_drw(0))
            Next
            Return p_str_referencia
        End Function
        ''' <summary>El usuario depende de otro usuario (seg_usuario.id_usuario).</summary>
        Public Shared Function f_bol_usuarioHijo(ByVal p_int_idUsuario As Integer) As Boolean
            Return samcore.Aplicacion.ModuloAplicacion.f_bol_usuarioHijo(p_int_idUsuario)
        End Function
        ''' <summary>Como f_dtt_datosXtabla, para consultas agrupadas (el filtro puede cerrar con ") group by (...").</summary>
        Public Shared Function f_dtt_datosXtablaAgrupados(ByVal p_str_tabla As String, ByVal p_str_filtro As String, ByVal p_str_campos As String, ByVal p_str_eid As String) As DataTable
            Return f_dtt_datosXtabla(p_str_tabla, p_str_filtro, p_str_campos, p_str_eid)
        End Function
        ''' <summary>La empresa de menor código activa en gen_empresa.</summary>
        Public Shared Function f_str_EmpresaPorDefecto() As String
            Return samcore.Aplicacion.ModuloAplicacion.f_str_EmpresaPorDefecto()
        End Function
        ''' <summary>La empresa no tiene empresas que dependan de ella.</summary>
        Public Shared Function f_bol_esEmpresaHoja(ByVal p_str_eid As String) As Boolean
            Return f_int_valor(f_obj_escalar("select count(*) from gen_empresa h inner join gen_empresa p on p.id = h.id_empresa where p.codigo = @eid and h.active = 1", "@eid", p_str_eid)) = 0
        End Function
        ''' <summary>
        ''' El registro se puede editar: un documento, si su estado lo permite; cualquier otro registro, si es de esta licencia (uid).
        ''' </summary>
        Public Shared Function f_bol_ObjetoEditable(ByVal p_int_id As Integer, ByVal p_str_tabla As String, ByVal p_bol_archivos As Boolean, ByVal p_str_rol As String) As Boolean
            If p_int_id <= 0 OrElse String.IsNullOrEmpty(p_str_tabla) Then Return True
            If p_str_tabla.StartsWith("doc_documento", StringComparison.OrdinalIgnoreCase) Then Return Documento.f_bln_puedeEditar(p_int_id)
            Dim l_str_tabla As String = f_str_identificador(p_str_tabla)
            Dim l_obj_uid As Object = f_obj_escalar("select uid from `" & l_str_tabla & "` where id = @id", "@id", p_int_id)
            Return f_bol_registroEditable(f_str_valor(l_obj_uid), p_str_tabla)
        End Function
        ''' <summary>Columnas registradas de la tabla (_columnas), en el orden de la grilla.</summary>
        Public Shared Function f_dtt_columnas(ByVal p_str_tabla As String) As DataTable
            Return f_dtt_consultar("select * from _columnas where tabla = @tabla and active = 1 order by ordenGrilla, id", "@tabla", p_str_tabla)
        End Function
        ''' <summary>
        ''' Nombre con el que la vista de la tabla muestra un campo: el campo mismo si la vista lo tiene, si no el campo
        ''' con el prefijo de la tabla (las vistas de subtipos prefijan las columnas del padre, p. ej. doc_documento_id_sucursal).
        ''' </summary>
        Public Shared Function f_str_nombreColumnaVista(ByVal p_str_campo As String, ByVal p_str_tabla As String) As String
            Dim l_str_vista As String = "view_" & p_str_tabla.Replace(".", "_")
            Dim l_dtt As DataTable = f_dtt_consultar("select column_name from information_schema.columns where table_schema = database() and table_name = @vista", "@vista", l_str_vista)
            Dim l_lst As New List(Of String)
            For Each l_drw As DataRow In l_dtt.Rows
                l_lst.Add(f_str_valor(l_drw(0)).ToLower())
            Next
            If l_lst.Count = 0 OrElse l_lst.Contains(p_str_campo.ToLower()) Then Return p_str_campo
            Dim l_str_partes() As String = p_str_tabla.Split("."c)
            For Each l_str_prefijo As String In {p_str_tabla.Replace(".", "_"), l_str_partes(0)}
                If l_lst.Contains((l_str_prefijo & "_" & p_str_campo).ToLower()) Then Return l_str_prefijo & "_" & p_str_campo
            Next
            Return p_str_campo
        End Function
        ''' <summary>Empresas activas (codigo, empresa); con una empresa dada, ella y las que dependen de ella (gen_empresa.id_empresa).</summary>
        Public Function f_dtt_listadoEmpresas(ByVal p_str_eid As String) As DataTable
            Dim l_dtt As DataTable = f_dtt_consultar("select id, codigo, empresa, id_empresa from gen_empresa where active = 1 order by codigo")
            If String.IsNullOrEmpty(p_str_eid) Then Return l_dtt
            Dim l_lst_ids As New HashSet(Of Integer)
            For Each l_drw As DataRow In l_dtt.Rows
                If f_str_valor(l_drw("codigo")) = p_str_eid Then l_lst_ids.Add(f_int_valor(l_drw("id")))
            Next
            Dim l_bol_cambio As Boolean = True
            While l_bol_cambio
                l_bol_cambio = False
                For Each l_drw As DataRow In l_dtt.Rows
                    If l_lst_ids.Contains(f_int_valor(l_drw("id_empresa"))) AndAlso l_lst_ids.Add(f_int_valor(l_drw("id"))) Then l_bol_cambio = True
                Next
            End While
            Dim l_dtt_resultado As DataTable = l_dtt.Clone()
            For Each l_drw As DataRow In l_dtt.Rows
                If l_lst_ids.Contains(f_int_valor(l_drw("id"))) Then l_dtt_resultado.ImportRow(l_drw)
            Next
            Return l_dtt_resultado
        End Function
        ''' <summary>Perfil del administrador de la instalación.</summary>
        Public Shared Function f_int_idPerfilSuperAdministrador() As Integer
            Return enu_useType.Administrador
        End Function
        ''' <summary>Correo de soporte (gen_config general/emailSamm).</summary>
        Public Shared Function f_str_correoSoporte() As String
            Return f_str_parametroGeneral(enu_config.emailSamm.ToString, "general", "")
        End Function
        Public Shared Property MasterPageFile As String
        ''' <summary>
        ''' Valor del campo (columna de la vista) del registro aunque esté inactivo; p_bol_existe dice si el registro sigue activo.
        ''' </summary>
        Public Shared Function f_str_campoxRegistro(ByVal p_obj_id As Object, ByVal p_str_tabla As String, ByVal p_str_campo As String, ByRef p_bol_existe As Boolean) As String
            Dim l_str_vista As String = "view_" & f_str_identificador(p_str_tabla.Replace(".", "_"))
            Dim l_dtt As DataTable = f_dtt_consultar("select active, `" & f_str_identificador(p_str_campo) & "` from " & l_str_vista & " where id = @id", "@id", f_int_valor(p_obj_id))
            p_bol_existe = l_dtt.Rows.Count > 0 AndAlso f_bol_valor(l_dtt.Rows(0)(0))
            If l_dtt.Rows.Count = 0 Then Return ""
            Return f_str_valor(l_dtt.Rows(0)(1))
        End Function
        ''' <summary>Valor con los decimales que fija el parámetro general dado (config, módulo, empresa).</summary>
        Public Shared Function f_str_parametroGeneralDecimal(ByVal p_str_config As String, ByVal p_str_modulo As String, ByVal p_str_eid As String, ByVal p_obj_valor As Object) As String
            Dim l_str_decimales As String = f_str_parametroGeneral(p_str_config, p_str_modulo, p_str_eid)
            Dim l_int_decimales As Integer = If(IsNumeric(l_str_decimales), CInt(l_str_decimales), 2)
            If p_obj_valor Is Nothing OrElse IsDBNull(p_obj_valor) OrElse Not IsNumeric(p_obj_valor) Then Return ""
            Return FormatNumber(CDbl(p_obj_valor), l_int_decimales)
        End Function
        ''' <summary>
        ''' Campos de la grilla de una tabla ("id, col1, col2", el formato de la preferencia samm_orden): las columnas de
        ''' _columnas en su orden de grilla, solo las que se muestran en la grilla si p_bol_soloGrilla. "*" si no hay columnas.
        ''' </summary>
        Public Shared Function f_str_todasColumnas(ByVal p_str_tabla As String, ByVal p_bol_soloPrincipalesForaneas As Boolean, ByVal p_bol_soloGrilla As Boolean) As String
            Dim l_lst As New List(Of String) From {"id"}
            For Each l_drw As DataRow In f_dtt_columnas(p_str_tabla).Rows
                Dim l_str_columna As String = f_str_valor(l_drw("columna"))
                If l_str_columna = "" OrElse l_str_columna.ToLower() = "id" Then Continue For
                If p_bol_soloGrilla AndAlso Not f_bol_valor(l_drw("mostrarEnGrilla")) Then Continue For
                If p_bol_soloPrincipalesForaneas AndAlso l_str_columna.StartsWith("id_") AndAlso f_str_valor(l_drw("campoForanea")) = "" Then Continue For
                l_lst.Add(f_str_campoSQL(l_str_columna))
            Next
            If l_lst.Count = 1 Then Return "*"
            Return String.Join(", ", l_lst)
        End Function
        ''' <summary>
        ''' Unifica dos registros: las filas activas de las otras tablas que referencian el origen (columna id_&lt;nombre&gt;) pasan
        ''' a referenciar el destino; con p_bol_eliminarOrigen el origen queda inactivo.
        ''' </summary>
        Public Shared Function f_bol_unificarRegistros(ByVal p_str_tabla As String, ByVal p_int_idOrigen As Integer, ByVal p_int_idDestino As Integer, ByVal p_bol_eliminarOrigen As Boolean) As Boolean
            If p_int_idOrigen <= 0 OrElse p_int_idDestino <= 0 OrElse p_int_idOrigen = p_int_idDestino Then Return False
            Try
                Dim l_str_tabla As String = f_str_identificador(p_str_tabla)
                Dim l_str_columna As String = "id_" & l_str_tabla.Substring(l_str_tabla.IndexOf("_"c) + 1)
                For Each l_drw As DataRow In f_dtt_tablasQueReferencian(l_str_tabla).Rows
                    Dim l_str_otra As String = f_str_identificador(f_str_valor(l_drw(0)))
                    f_int_ejecutar("update `" & l_str_otra & "` set `" & l_str_columna & "` = @destino where `" & l_str_columna & "` = @origen", "@destino", p_int_idDestino, "@origen", p_int_idOrigen)
                Next
                If p_bol_eliminarOrigen Then f_int_ejecutar("update `" & l_str_tabla & "` set active = 0, fechaModificacion = @ahora where id = @id", "@ahora", Now, "@id", p_int_idOrigen)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function
        ''' <summary>Columnas registradas de la tabla (_columnas) para configurar la grilla.</summary>
        Public Shared Function f_dtt_columnasGrilla(ByVal p_str_tabla As String, ByVal p_bol_soloGrilla As Boolean, ByVal p_bol_incluirId As Boolean) As DataTable
            Dim l_dtt As DataTable = f_dtt_columnas(p_str_tabla)
            For Each l_drw As DataRow In l_dtt.Select()
                If (p_bol_soloGrilla AndAlso Not f_bol_valor(l_drw("mostrarEnGrilla"))) OrElse (Not p_bol_incluirId AndAlso f_str_valor(l_drw("columna")).ToLower() = "id") Then l_drw.Delete()
            Next
            l_dtt.AcceptChanges()
            Return l_dtt
        End Function
        ''' <summary>Ningún registro activo de otra tabla referencia el registro (por la columna id_&lt;nombre&gt;).</summary>
        Public Shared Function f_bln_puedeEliminarse(ByVal p_str_tabla As String, ByVal p_int_id As Integer) As Boolean
            Dim l_str_columna As String = "id_" & p_str_tabla.Substring(p_str_tabla.IndexOf("_"c) + 1)
            For Each l_drw As DataRow In f_dtt_tablasQueReferencian(p_str_tabla).Rows
                Dim l_str_otra As String = f_str_identificador(f_str_valor(l_drw(0)))
                If f_int_valor(f_obj_escalar("select count(*) from `" & l_str_otra & "` where `" & l_str_columna & "` = @id and active = 1", "@id", p_int_id)) > 0 Then Return False
            Next
            Return True
        End Function
        ''' <summary>La instalación tiene más de una empresa activa.</summary>
        Public Function f_bol_instalacionMultiempresa() As Boolean
            Return f_int_valor(f_obj_escalar("select count(*) from gen_empresa where active = 1")) > 1
        End Function
        ''' <summary>La tabla de equipos trae las columnas con que se calcula la garantía.</summary>
        Public Shared Function f_bol_tablaEquipoColumnasOk(ByVal p_dtt_tabla As DataTable) As Boolean
            For Each l_str_columna As String In Equipo.c_strV_columnasGarantia
                If Not p_dtt_tabla.Columns.Contains(l_str_columna) Then Return False
            Next
            Return True
        End Function
        ''' <summary>Imagen a partir de su contenido en Base64 (admite el prefijo data:image/...;base64,).</summary>
        Public Shared Function f_img_Base64ToImage(ByVal p_str_base64 As String) As System.Drawing.Image
            Dim l_str_datos As String = p_str_base64
            If l_str_datos.Contains(",") Then l_str_datos = l_str_datos.Substring(l_str_datos.IndexOf(","c) + 1)
            Dim l_bytV As Byte() = Convert.FromBase64String(l_str_datos)
            Return System.Drawing.Image.FromStream(New IO.MemoryStream(l_bytV))
        End Function
        ''' <summary>Archivos de recursos de textos del sitio (App_GlobalResources): los .resx de la cultura por defecto, sin extensión, por nombre.</summary>
        Public Shared Function f_lst_obtenerArchivosRecursos() As System.Collections.IEnumerable
            Dim l_lst As New List(Of String)
            Dim l_str_carpeta As String = f_str_carpetaRecursos()
            If Not IO.Directory.Exists(l_str_carpeta) Then Return l_lst
            For Each l_str_ruta As String In IO.Directory.GetFiles(l_str_carpeta, "*.resx")
                Dim l_str_nombre As String = IO.Path.GetFileNameWithoutExtension(l_str_ruta)
                If Not l_str_nombre.Contains(".") Then l_lst.Add(l_str_nombre)
            Next
            l_lst.Sort(StringComparer.OrdinalIgnoreCase)
            Return l_lst
        End Function
        ''' <summary>
        ''' Todos los textos (archivo, llave, valor) de los archivos de recursos del sitio; los archivos que no se pueden leer
        ''' como resx quedan en la lista de ignorados.
        ''' </summary>
        Public Shared Function f_obj_obtenerTodosLosTextosRecursos() As samcore.Modelos.Utilitario.ResultadoRecursosArchivo
            Dim l_obj As New samcore.Modelos.Utilitario.ResultadoRecursosArchivo()
            For Each l_str_archivo As String In f_lst_obtenerArchivosRecursos()
                l_obj.m_int_cantidadArchivos += 1
                Try
                    Dim l_xml As XDocument = XDocument.Load(IO.Path.Combine(f_str_carpetaRecursos(), l_str_archivo & ".resx"))
                    For Each l_xel As XElement In l_xml.Root.Elements("data")
                        If l_xel.Attribute("type") IsNot Nothing Then Continue For
                        l_obj.m_lst_recursos.Add(New samcore.Modelos.Utilitario.RecursoArchivo With {.m_str_archivo = l_str_archivo, .m_str_key = CStr(l_xel.Attribute("name")), .m_str_valor = If(CStr(l_xel.Element("value")), "")})
                    Next
                Catch ex As Exception
                    l_obj.m_lst_archivosIgnorados.Add(l_str_archivo)
                End Try
            Next
            Return l_obj
        End Function
        ''' <summary>
        ''' Registros cuyos archivos se muestran con los del registro, como "tabla@id@editable@título@listar": el registro mismo
        ''' y, para un documento, su documento padre y su equipo.
        ''' </summary>
        Public Shared Function f_strV_propiedadesArchivos(ByVal p_str_tabla As String, ByVal p_str_id As String, ByVal p_str_eid As String) As String()
            Dim l_int_id As Integer = f_int_valor(p_str_id)
            Dim l_str_tabla As String = If(p_str_tabla, "")
            Dim l_lst As New List(Of String)
            Dim l_str_titulo As String = ""
            Dim l_str_columna As String = l_str_tabla.Substring(l_str_tabla.IndexOf("_"c) + 1).Split("."c)(0)
            Try
                If l_int_id > 0 AndAlso l_str_tabla <> "" Then l_str_titulo = f_str_valor(f_obj_escalar("select `" & f_str_identificador(l_str_columna) & "` from `view_" & f_str_identificador(l_str_tabla.Replace(".", "_")) & "` where id = @id", "@id", l_int_id))
            Catch ex As Exception
                l_str_titulo = ""
            End Try
            l_lst.Add(l_str_tabla & "@" & l_int_id & "@1@" & l_str_titulo & "@1")
            If l_int_id > 0 AndAlso l_str_tabla.StartsWith("doc_documento", StringComparison.OrdinalIgnoreCase) Then
                Dim l_dtt As DataTable = f_dtt_consultar("select p.id, concat(coalesce(p.prefijo, ''), '-', coalesce(p.documento_numero, '')) as numero from doc_documento d inner join doc_documento p on p.id = d.id_documento where d.id = @id", "@id", l_int_id)
                If l_dtt.Rows.Count > 0 Then l_lst.Add("doc_documento@" & f_int_valor(l_dtt.Rows(0)(0)) & "@0@" & f_str_valor(l_dtt.Rows(0)(1)) & "@1")
                l_dtt = f_dtt_consultar("select e.id, e.equipo from equ_trazabilidad t inner join equ_equipo e on e.id = t.id_equipo where t.id_documento = @id and t.active = 1 and t.id_tipoTrazabilidad = @rel",
                                        "@id", l_int_id, "@rel", CInt(enu_tipoTrazabilidad.EquipoRelacion))
                If l_dtt.Rows.Count > 0 Then l_lst.Add("equ_equipo@" & f_int_valor(l_dtt.Rows(0)(0)) & "@0@" & f_str_valor(l_dtt.Rows(0)(1)) & "@1")
            End If
            Return l_lst.ToArray()
        End Function
        ''' <summary>Credenciales del API de la aplicación en Base64 ("usuario:clave"), como las pide la autenticación básica.</summary>
        Public Shared Function f_str_ApiCredenciales(ByVal p_str_usuario As String, ByVal p_str_clave As String) As String
            Return Convert.ToBase64String(Text.Encoding.UTF8.GetBytes(p_str_usuario & ":" & p_str_clave))
        End Function
        ''' <summary>Reactiva un registro inactivado, desde la auditoría. Devuelve "" o el error.</summary>
        Public Shared Function f_str_restaurar(ByVal p_int_id As Integer, ByVal p_str_tabla As String, ByVal p_str_eid As String, ByVal p_str_uid As String, ByVal p_int_usuario As Integer) As String
            Return samcore.Aplicacion.ModuloAplicacion.f_str_restaurar(p_int_id, p_str_tabla, p_str_eid, p_str_uid, p_int_usuario)
        End Function
        ''' <summary>Inactiva las filas de las tablas intermedias que referencian el registro eliminado.</summary>
        Public Shared Sub s_eliminarDatosDeIntermedias(ByVal p_obj_tabla As Object, ByVal p_int_id As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String)
            Dim l_str_tabla As String = f_str_identificador(f_str_valor(p_obj_tabla))
            Dim l_str_columna As String = "id_" & l_str_tabla.Substring(l_str_tabla.IndexOf("_"c) + 1)
            For Each l_drw As DataRow In f_dtt_tablasQueReferencian(l_str_tabla).Rows
                Dim l_str_otra As String = f_str_identificador(f_str_valor(l_drw(0)))
                f_int_ejecutar("update `" & l_str_otra & "` set active = 0, fechaModificacion = @ahora, id_usuario_modifico = @u where `" & l_str_columna & "` = @id and active = 1",
                               "@ahora", Now, "@u", p_int_usuario, "@id", p_int_id)
            Next
        End Sub
        ''' <summary>
        ''' Guarda el texto de la llave en el archivo de recursos del sitio (lo agrega si la llave no existe). El archivo debe
        ''' ser uno de los de f_lst_obtenerArchivosRecursos y la llave un identificador (letras, números, _ y .); si no, lanza
        ''' ArgumentException.
        ''' </summary>
        Public Shared Sub s_guardarTextoRecurso(ByVal p_str_archivo As String, ByVal p_str_clave As String, ByVal p_str_valor As String, ByVal p_str_uid As String, ByVal p_int_usuario As Integer)
            Dim l_bol_existe As Boolean = False
            For Each l_str As String In f_lst_obtenerArchivosRecursos()
                If String.Equals(l_str, p_str_archivo, StringComparison.OrdinalIgnoreCase) Then l_bol_existe = True : p_str_archivo = l_str
            Next
            If Not l_bol_existe Then Throw New ArgumentException("El archivo de recursos no existe: " & p_str_archivo)
            If String.IsNullOrEmpty(p_str_clave) OrElse Not Text.RegularExpressions.Regex.IsMatch(p_str_clave, "^[A-Za-z_][A-Za-z0-9_.]*$") Then Throw New ArgumentException("La llave no es válida: " & p_str_clave)
            Dim l_str_ruta As String = IO.Path.Combine(f_str_carpetaRecursos(), p_str_archivo & ".resx")
            Dim l_xml As XDocument = XDocument.Load(l_str_ruta, LoadOptions.PreserveWhitespace)
            Dim l_xel As XElement = l_xml.Root.Elements("data").FirstOrDefault(Function(p_xel) String.Equals(CStr(p_xel.Attribute("name")), p_str_clave, StringComparison.OrdinalIgnoreCase))
            If l_xel Is Nothing Then
                l_xel = New XElement("data", New XAttribute("name", p_str_clave), New XAttribute(XNamespace.Xml + "space", "preserve"), New XElement("value", ""))
                l_xml.Root.Add(l_xel)
            End If
            If l_xel.Element("value") Is Nothing Then l_xel.Add(New XElement("value", ""))
            l_xel.Element("value").Value = If(p_str_valor, "")
            l_xml.Save(l_str_ruta)
        End Sub
        ' Carpeta App_GlobalResources del sitio (la aplicación web o, fuera de ella, la carpeta de la aplicación).
        Private Shared Function f_str_carpetaRecursos() As String
            Dim l_str_raiz As String = System.Web.Hosting.HostingEnvironment.ApplicationPhysicalPath
            If String.IsNullOrEmpty(l_str_raiz) Then l_str_raiz = AppDomain.CurrentDomain.BaseDirectory
            Return IO.Path.Combine(l_str_raiz, "App_GlobalResources")
        End Function
        ' Nombre de columna para una lista de campos (entre corchetes si tiene un punto).
        Private Shared Function f_str_campoSQL(ByVal p_str_columna As String) As String
            If p_str_columna.Contains(".") Then Return "[" & p_str_columna & "]"
            Return p_str_columna
        End Function
        ' Tablas (distintas de la dada) con la columna id_<nombre de la tabla sin prefijo> que la referencia.
        Private Shared Function f_dtt_tablasQueReferencian(ByVal p_str_tabla As String) As DataTable
            Dim l_str_columna As String = "id_" & p_str_tabla.Substring(p_str_tabla.IndexOf("_"c) + 1)
            Return f_dtt_consultar("select c.table_name from information_schema.columns c inner join information_schema.tables t on t.table_schema = c.table_schema and t.table_name = c.table_name" &
                                   " where c.table_schema = database() and t.table_type = 'BASE TABLE' and c.column_name = @columna and c.table_name <> @tabla", "@columna", l_str_columna, "@tabla", p_str_tabla)
        End Function
        Private Shared m_str_sitioWeb As String
    End Class
