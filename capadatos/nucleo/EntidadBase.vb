Imports System.Data.Common
Imports System.Reflection
Imports Microsoft.Practices.EnterpriseLibrary.Data

Namespace samm_datos

    ''' <summary>Nombre de la columna de la tabla cuando no sale del nombre de la propiedad (columnas con punto).</summary>
    <AttributeUsage(AttributeTargets.Property)>
    Public Class ColumnaAttribute
        Inherits Attribute
        Public ReadOnly Property a_str_columna As String
        Public Sub New(p_str_columna As String)
            a_str_columna = p_str_columna
        End Sub
    End Class

    ''' <summary>Columna de la vista de la que se llena un texto auxiliar (nombre de una llave foránea).</summary>
    <AttributeUsage(AttributeTargets.Property)>
    Public Class AuxiliarAttribute
        Inherits Attribute
        Public ReadOnly Property a_str_columnaVista As String
        Public Sub New(p_str_columnaVista As String)
            a_str_columnaVista = p_str_columnaVista
        End Sub
    End Class

    ''' <summary>
    ''' Base de todas las clases de tabla: carga por id, inserta, actualiza, activa/inactiva y consulta la vista view_tabla.
    ''' Cada clase derivada declara Const str_tabla / str_vista y sus propiedades a_tipo_columna.
    ''' Un subtipo (doc_documento.ot, cat_catalogo.equipo) hereda de su padre y comparte el id con la fila del padre.
    ''' </summary>
    <Serializable>
    Public MustInherit Class EntidadBase

        Private m_int_usuario As Integer
        Private m_str_uid As String = ""
        Private m_str_eid As String = ""
        Private m_int_idUsuarioModifico As Integer
        Private m_dat_fechaModificacion As Date
        ' Valores leídos de la base (o guardados) por propiedad: f_strActualizar solo escribe lo que cambió desde entonces.
        Private ReadOnly m_dic_originales As New Dictionary(Of String, Object)
        ' Fila que el objeto escribió por última vez (f_strInsertar / f_strActualizar): m_dic_originales son sus valores.
        Private m_int_idEscrito As Integer

        Public Property a_int_id As Integer
        Public Property a_bol_active As Boolean = True

        Protected Sub New(p_int_usuario As Integer)
            m_int_usuario = p_int_usuario
        End Sub

        ' Valores que cargó s_cargarConUnArgumento (Nothing si no cargó nada).
        Private m_dic_cargados As Dictionary(Of String, Object)

        ''' <summary>
        ''' Constructor de un argumento: unos lo llaman con el id del registro que leen (New ter_sucursal(id)), otros con el
        ''' usuario de un registro nuevo (New doc_itemDocumento(usuario) y f_strInsertar). En una página (usuario en la sesión)
        ''' carga el registro salvo que el valor sea ese usuario (en seg_usuario, ese usuario es su registro); el usuario de
        ''' auditoría es entonces el de la sesión. Fuera de una página (servicios, reglas) el valor es el usuario.
        ''' p_bol_soloRegistro: las clases que el código solo construye así con un id (o con el usuario solo para activar un id
        ''' que le pone después) cargan también ese id. Los subtipos llaman al constructor de dos argumentos del padre con id 0.
        ''' </summary>
        Protected Sub s_cargarConUnArgumento(p_int_valor As Integer, Optional p_bol_soloRegistro As Boolean = False)
            Dim l_obj_ctx As System.Web.HttpContext = System.Web.HttpContext.Current
            Dim l_str_sesion As String = ""
            If l_obj_ctx IsNot Nothing AndAlso l_obj_ctx.User IsNot Nothing AndAlso l_obj_ctx.User.Identity.IsAuthenticated Then l_str_sesion = l_obj_ctx.User.Identity.Name
            If l_str_sesion = "" OrElse p_int_valor <= 0 OrElse (Not p_bol_soloRegistro AndAlso CStr(p_int_valor) = l_str_sesion AndAlso Not TypeOf Me Is seg_usuario) Then Exit Sub
            s_cargar(p_int_valor)
            If a_int_id = 0 Then Exit Sub
            m_int_usuario = CInt(Val(l_str_sesion))
            m_dic_cargados = New Dictionary(Of String, Object)(m_dic_originales)
        End Sub

        ''' <summary>Usuario que hace los cambios (columnas id_usuario_creo / id_usuario_modifico).</summary>
        Protected ReadOnly Property a_int_usuarioAuditoria As Integer
            Get
                Return m_int_usuario
            End Get
        End Property

        Protected ReadOnly Property a_int_idUsuarioModificoRegistro As Integer
            Get
                Return m_int_idUsuarioModifico
            End Get
        End Property

        Public Function f_str_getUid() As String
            Return m_str_uid
        End Function

        Public Function f_str_getEid() As String
            Return m_str_eid
        End Function

        '------------------------------------------------------------------ acceso a la base
        Private Shared m_obj_baseDatos As Database
        Private Shared ReadOnly m_obj_bloqueo As New Object

        ''' <summary>La base de la aplicación (cadena de conexión que da conexion); se crea una vez.</summary>
        Public Shared Function f_obj_baseDatos() As Database
            SyncLock m_obj_bloqueo
                If m_obj_baseDatos Is Nothing Then m_obj_baseDatos = DatabaseFactory.CreateDatabase(New conexion().f_str_cadenaConexion())
                Return m_obj_baseDatos
            End SyncLock
        End Function

        ''' <summary>SELECT campos FROM vista WHERE [eid AND ](where)[ ORDER BY orden], en una sola línea.</summary>
        Public Shared Function f_dtt_consultar(p_str_vista As String, p_str_where As String, p_str_orden As String, p_str_campos As String, p_str_eid As String, Optional p_str_columnaEid As String = "eid") As DataTable
            Dim l_obj_bd As Database = f_obj_baseDatos()
            Dim l_str_sql As String = "SELECT " & If(String.IsNullOrWhiteSpace(p_str_campos), "*", p_str_campos) & " FROM " & p_str_vista & " WHERE "
            If Not String.IsNullOrEmpty(p_str_eid) Then l_str_sql &= p_str_columnaEid & "=@p_eid AND "
            l_str_sql &= "(" & If(String.IsNullOrWhiteSpace(p_str_where), "1=1", p_str_where) & " )"
            If Not String.IsNullOrWhiteSpace(p_str_orden) Then l_str_sql &= " ORDER BY " & p_str_orden
            Using l_obj_cmd As DbCommand = l_obj_bd.GetSqlStringCommand(l_str_sql)
                If Not String.IsNullOrEmpty(p_str_eid) Then l_obj_bd.AddInParameter(l_obj_cmd, "@p_eid", DbType.String, p_str_eid)
                Dim l_dtt As DataTable = l_obj_bd.ExecuteDataSet(l_obj_cmd).Tables(0)
                ' la tabla lleva el nombre de la tabla de la vista (cat_marca, doc_documento.ot): la grilla saca de él los títulos
                If m_dic_tablaDeVista.ContainsKey(p_str_vista) Then l_dtt.TableName = m_dic_tablaDeVista(p_str_vista)
                Return l_dtt
            End Using
        End Function

        Private Shared ReadOnly m_dic_tablaDeVista As Dictionary(Of String, String) = f_dic_tablaDeVista()

        Private Shared Function f_dic_tablaDeVista() As Dictionary(Of String, String)
            Dim l_dic As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            For Each l_typ As Type In GetType(EntidadBase).Assembly.GetTypes()
                If l_typ.GetField("str_vista", BindingFlags.Public Or BindingFlags.Static Or BindingFlags.DeclaredOnly) IsNot Nothing AndAlso l_typ.GetField("str_tabla", BindingFlags.Public Or BindingFlags.Static Or BindingFlags.DeclaredOnly) IsNot Nothing Then l_dic(f_str_vistaDe(l_typ)) = f_str_tablaDe(l_typ)
            Next
            Return l_dic
        End Function

        ''' <summary>Ejecuta una consulta con parámetros (nombre, valor) y devuelve la primera tabla.</summary>
        Public Shared Function f_dtt_consultaParametros(p_str_sql As String, ParamArray p_objV_parametros() As Object) As DataTable
            Dim l_obj_bd As Database = f_obj_baseDatos()
            Using l_obj_cmd As DbCommand = l_obj_bd.GetSqlStringCommand(p_str_sql)
                s_agregarParametros(l_obj_bd, l_obj_cmd, p_objV_parametros)
                Return l_obj_bd.ExecuteDataSet(l_obj_cmd).Tables(0)
            End Using
        End Function

        ''' <summary>Ejecuta una instrucción con parámetros (nombre, valor); usa la transacción si la hay.</summary>
        Public Shared Function f_int_ejecutarParametros(p_trx As DbTransaction, p_str_sql As String, ParamArray p_objV_parametros() As Object) As Integer
            Dim l_obj_bd As Database = f_obj_baseDatos()
            Using l_obj_cmd As DbCommand = l_obj_bd.GetSqlStringCommand(p_str_sql)
                s_agregarParametros(l_obj_bd, l_obj_cmd, p_objV_parametros)
                If p_trx Is Nothing Then Return l_obj_bd.ExecuteNonQuery(l_obj_cmd)
                Return l_obj_bd.ExecuteNonQuery(l_obj_cmd, p_trx)
            End Using
        End Function

        Private Shared Sub s_agregarParametros(p_obj_bd As Database, p_obj_cmd As DbCommand, p_objV_parametros() As Object)
            For l_int_i As Integer = 0 To p_objV_parametros.Length - 2 Step 2
                Dim l_obj_valor As Object = f_obj_valorBD(p_objV_parametros(l_int_i + 1))
                p_obj_bd.AddInParameter(p_obj_cmd, CStr(p_objV_parametros(l_int_i)), f_obj_tipoBD(l_obj_valor), l_obj_valor)
            Next
        End Sub

        Private Shared Function f_obj_tipoBD(p_obj_valor As Object) As DbType
            If p_obj_valor Is Nothing OrElse TypeOf p_obj_valor Is DBNull Then Return DbType.String
            Select Case Type.GetTypeCode(p_obj_valor.GetType())
                Case TypeCode.Int16, TypeCode.Int32, TypeCode.Byte : Return DbType.Int32
                Case TypeCode.Int64 : Return DbType.Int64
                Case TypeCode.Double, TypeCode.Single : Return DbType.Double
                Case TypeCode.Decimal : Return DbType.Decimal
                Case TypeCode.Boolean : Return DbType.Boolean
                Case TypeCode.DateTime : Return DbType.DateTime
            End Select
            If TypeOf p_obj_valor Is Byte() Then Return DbType.Binary
            Return DbType.String
        End Function

        ''' <summary>Valor para la base: fechas sin valor (antes de 1753) y Nothing van como NULL.</summary>
        Private Shared Function f_obj_valorBD(p_obj_valor As Object) As Object
            If p_obj_valor Is Nothing Then Return DBNull.Value
            If TypeOf p_obj_valor Is Date AndAlso CDate(p_obj_valor).Year < 1753 Then Return DBNull.Value
            Return p_obj_valor
        End Function

        '------------------------------------------------------------------ descripción de la jerarquía
        ''' <summary>Niveles de tabla del objeto, del padre al subtipo: los tipos que declaran str_tabla.</summary>
        Private Function f_lst_niveles() As List(Of Type)
            Dim l_lst As New List(Of Type)
            Dim l_typ As Type = Me.GetType()
            While l_typ IsNot Nothing AndAlso l_typ IsNot GetType(EntidadBase)
                If l_typ.GetField("str_tabla", BindingFlags.Public Or BindingFlags.Static Or BindingFlags.DeclaredOnly) IsNot Nothing Then l_lst.Insert(0, l_typ)
                l_typ = l_typ.BaseType
            End While
            Return l_lst
        End Function

        Private Shared Function f_str_tablaDe(p_typ As Type) As String
            Return CStr(p_typ.GetField("str_tabla", BindingFlags.Public Or BindingFlags.Static Or BindingFlags.DeclaredOnly).GetValue(Nothing))
        End Function

        Private Shared Function f_str_vistaDe(p_typ As Type) As String
            Return CStr(p_typ.GetField("str_vista", BindingFlags.Public Or BindingFlags.Static Or BindingFlags.DeclaredOnly).GetValue(Nothing))
        End Function

        ''' <summary>Propiedades de datos declaradas en un nivel: (propiedad, columna).</summary>
        Private Shared Function f_lst_columnas(p_typ As Type) As List(Of KeyValuePair(Of PropertyInfo, String))
            Dim l_lst As New List(Of KeyValuePair(Of PropertyInfo, String))
            For Each l_pro As PropertyInfo In p_typ.GetProperties(BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.DeclaredOnly)
                If Not l_pro.Name.StartsWith("a_") OrElse Not l_pro.CanWrite Then Continue For
                If l_pro.GetCustomAttributes(GetType(AuxiliarAttribute), False).Length > 0 Then Continue For
                Dim l_strV() As String = l_pro.Name.Split(New Char() {"_"c}, 3)
                If l_strV.Length < 3 Then Continue For
                Dim l_str_columna As String = l_strV(2)
                Dim l_objV() As Object = l_pro.GetCustomAttributes(GetType(ColumnaAttribute), False)
                If l_objV.Length > 0 Then l_str_columna = CType(l_objV(0), ColumnaAttribute).a_str_columna
                l_lst.Add(New KeyValuePair(Of PropertyInfo, String)(l_pro, l_str_columna))
            Next
            Return l_lst
        End Function

        Private Shared Function f_obj_convertir(p_obj_valor As Object, p_typ As Type) As Object
            If p_typ Is GetType(Byte()) Then Return p_obj_valor
            If p_typ Is GetType(Boolean) Then
                If TypeOf p_obj_valor Is String Then Return CBool(p_obj_valor)
                Return Convert.ToBoolean(p_obj_valor)
            End If
            If p_typ Is GetType(String) AndAlso TypeOf p_obj_valor Is Byte() Then Return System.Text.Encoding.UTF8.GetString(CType(p_obj_valor, Byte()))
            Return Convert.ChangeType(p_obj_valor, p_typ)
        End Function

        '------------------------------------------------------------------ carga
        ''' <summary>Carga la fila id en todos los niveles (0 = registro en blanco).</summary>
        Protected Sub s_cargar(p_int_id As Integer)
            If p_int_id = 0 Then Exit Sub
            Dim l_bol_encontrado As Boolean = False
            For Each l_typ As Type In f_lst_niveles()
                Dim l_dtt As DataTable = f_dtt_consultaParametros("SELECT * FROM [" & f_str_tablaDe(l_typ) & "] WHERE id=@p_id", "@p_id", p_int_id)
                If l_dtt.Rows.Count = 0 Then Continue For
                Dim l_dtr As DataRow = l_dtt.Rows(0)
                If Not l_bol_encontrado Then
                    l_bol_encontrado = True
                    a_int_id = p_int_id
                    a_bol_active = Not IsDBNull(l_dtr("active")) AndAlso Convert.ToBoolean(l_dtr("active"))
                    m_dic_originales("a_bol_active") = a_bol_active
                    m_str_uid = If(IsDBNull(l_dtr("uid")), "", CStr(l_dtr("uid")))
                    m_str_eid = If(IsDBNull(l_dtr("eid")), "", CStr(l_dtr("eid")))
                End If
                If Not IsDBNull(l_dtr("id_usuario_modifico")) Then m_int_idUsuarioModifico = CInt(l_dtr("id_usuario_modifico"))
                If Not IsDBNull(l_dtr("fechaModificacion")) Then m_dat_fechaModificacion = CDate(l_dtr("fechaModificacion"))
                For Each l_par As KeyValuePair(Of PropertyInfo, String) In f_lst_columnas(l_typ)
                    If Not l_dtt.Columns.Contains(l_par.Value) Then Continue For
                    Dim l_obj_valor As Object = l_dtr(l_par.Value)
                    If IsDBNull(l_obj_valor) Then Continue For
                    l_par.Key.SetValue(Me, f_obj_convertir(l_obj_valor, l_par.Key.PropertyType), Nothing)
                    m_dic_originales(l_par.Key.Name) = l_par.Key.GetValue(Me, Nothing)
                Next
            Next
        End Sub

        '------------------------------------------------------------------ escritura
        Private Delegate Function d_str_operacion(p_trx As DbTransaction) As String

        ''' <summary>Corre la operación en la transacción dada o en una propia que confirma al terminar.</summary>
        Private Function f_str_enTransaccion(p_trx As DbTransaction, p_fun As d_str_operacion) As String
            If p_trx IsNot Nothing Then
                Try
                    Return p_fun(p_trx)
                Catch ex As Exception
                    Return ex.Message
                End Try
            End If
            Using l_obj_con As DbConnection = f_obj_baseDatos().CreateConnection()
                l_obj_con.Open()
                Dim l_trx As DbTransaction = l_obj_con.BeginTransaction()
                Try
                    Dim l_str_resultado As String = p_fun(l_trx)
                    If l_str_resultado = "" Then l_trx.Commit() Else l_trx.Rollback()
                    Return l_str_resultado
                Catch ex As Exception
                    Try
                        l_trx.Rollback()
                    Catch
                    End Try
                    Return ex.Message
                End Try
            End Using
        End Function

        Private Function f_lst_valoresNivel(p_typ As Type, ByRef p_str_columnas As String, ByRef p_str_valores As String, ByRef p_str_asignaciones As String, Optional p_bol_soloCambios As Boolean = False) As List(Of Object)
            Dim l_lst As New List(Of Object)
            Dim l_int_i As Integer = 0
            For Each l_par As KeyValuePair(Of PropertyInfo, String) In f_lst_columnas(p_typ)
                Dim l_str_par As String = "@p" & l_int_i
                Dim l_obj_valor As Object = l_par.Key.GetValue(Me, Nothing)
                If p_bol_soloCambios AndAlso Not f_bol_cambio(l_par.Key.Name, l_obj_valor, l_par.Key.PropertyType) Then Continue For
                If l_obj_valor Is Nothing AndAlso l_par.Key.PropertyType Is GetType(String) Then l_obj_valor = ""
                p_str_columnas &= "[" & l_par.Value & "], "
                p_str_valores &= l_str_par & ", "
                p_str_asignaciones &= "[" & l_par.Value & "]=" & l_str_par & ", "
                l_lst.Add(l_str_par) : l_lst.Add(l_obj_valor)
                l_int_i += 1
            Next
            Return l_lst
        End Function

        ''' <summary>True si la propiedad cambió desde que se leyó (o desde su valor inicial, en un registro en blanco).</summary>
        Private Function f_bol_cambio(p_str_propiedad As String, p_obj_valor As Object, p_typ As Type) As Boolean
            Dim l_obj_original As Object = Nothing
            If Not m_dic_originales.TryGetValue(p_str_propiedad, l_obj_original) Then
                If p_str_propiedad = "a_bol_active" Then
                    l_obj_original = True
                ElseIf p_typ.IsValueType Then
                    l_obj_original = Activator.CreateInstance(p_typ)
                End If
            End If
            If p_typ Is GetType(String) Then Return If(CStr(p_obj_valor), "") <> If(CStr(l_obj_original), "")
            If TypeOf p_obj_valor Is Byte() OrElse TypeOf l_obj_original Is Byte() Then Return Not Object.ReferenceEquals(p_obj_valor, l_obj_original)
            Return Not Object.Equals(p_obj_valor, l_obj_original)
        End Function

        ''' <summary>Toma los valores actuales como los guardados en la base.</summary>
        Private Sub s_fijarOriginales()
            For Each l_typ As Type In f_lst_niveles()
                For Each l_par As KeyValuePair(Of PropertyInfo, String) In f_lst_columnas(l_typ)
                    m_dic_originales(l_par.Key.Name) = l_par.Key.GetValue(Me, Nothing)
                Next
            Next
            m_dic_originales("a_bol_active") = a_bol_active
            m_int_idEscrito = a_int_id
        End Sub

        ''' <summary>Inserta el registro (todos los niveles); deja el id nuevo en a_int_id. Devuelve "" o el error.</summary>
        Public Function f_strInsertar(p_str_uid As String, p_str_eid As String, Optional p_trx As DbTransaction = Nothing) As String
            Return f_str_enTransaccion(p_trx,
                Function(l_trx As DbTransaction) As String
                    Dim l_int_id As Integer = 0
                    ' Registro nuevo sobre uno que cargó el constructor de un argumento: no se lleva los textos que no se cambiaron.
                    If m_dic_cargados IsNot Nothing Then
                        For Each l_typ As Type In f_lst_niveles()
                            For Each l_par As KeyValuePair(Of PropertyInfo, String) In f_lst_columnas(l_typ)
                                Dim l_obj_cargado As Object = Nothing
                                If m_dic_cargados.TryGetValue(l_par.Key.Name, l_obj_cargado) AndAlso TypeOf l_obj_cargado Is String AndAlso
                                    Object.ReferenceEquals(l_par.Key.GetValue(Me, Nothing), l_obj_cargado) Then l_par.Key.SetValue(Me, Nothing, Nothing)
                            Next
                        Next
                        m_dic_cargados = Nothing
                    End If
                    s_antesDeInsertar(l_trx)
                    For Each l_typ As Type In f_lst_niveles()
                        Dim l_str_cols As String = "", l_str_vals As String = "", l_str_asig As String = ""
                        Dim l_lst As List(Of Object) = f_lst_valoresNivel(l_typ, l_str_cols, l_str_vals, l_str_asig)
                        l_lst.AddRange(New Object() {"@p_eid", If(p_str_eid, ""), "@p_uid", If(p_str_uid, ""), "@p_active", a_bol_active, "@p_usuario", m_int_usuario})
                        Dim l_str_sql As String = "INSERT INTO [" & f_str_tablaDe(l_typ) & "] (" & If(l_int_id > 0, "id, ", "") & l_str_cols &
                            "eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico) VALUES (" & If(l_int_id > 0, "@p_id, ", "") & l_str_vals &
                            "@p_eid, @p_uid, @p_active, NOW(), NOW(), @p_usuario, @p_usuario)"
                        If l_int_id > 0 Then
                            l_lst.AddRange(New Object() {"@p_id", l_int_id})
                            f_int_ejecutarParametros(l_trx, l_str_sql, l_lst.ToArray())
                        Else
                            f_int_ejecutarParametros(l_trx, l_str_sql, l_lst.ToArray())
                            Dim l_obj_bd As Database = f_obj_baseDatos()
                            Using l_obj_cmd As DbCommand = l_obj_bd.GetSqlStringCommand("SELECT LAST_INSERT_ID()")
                                l_int_id = CInt(l_obj_bd.ExecuteScalar(l_obj_cmd, l_trx))
                            End Using
                        End If
                    Next
                    a_int_id = l_int_id
                    s_fijarOriginales()
                    m_str_uid = If(p_str_uid, "")
                    m_str_eid = If(p_str_eid, "")
                    Return ""
                End Function)
        End Function

        ''' <summary>Lo que la clase completa en el registro antes de insertarlo (en la transacción del insert).</summary>
        Protected Overridable Sub s_antesDeInsertar(p_trx As DbTransaction)
        End Sub

        ''' <summary>Lo que la clase completa en el registro antes de actualizarlo.</summary>
        Protected Overridable Sub s_antesDeActualizar()
        End Sub

        ''' <summary>Guarda los valores del objeto en su fila (todos los niveles). Devuelve "" o el error.</summary>
        Public Function f_strActualizar(Optional p_trx As DbTransaction = Nothing) As String
            If a_int_id = 0 Then Return "No existe el registro que se quiere actualizar"
            s_antesDeActualizar()
            ' Un objeto que se guarda y luego se reutiliza para otra fila (otro id) no compara con los valores de la anterior:
            ' escribe, como un registro en blanco, lo que no está en su valor inicial.
            If m_int_idEscrito <> 0 AndAlso m_int_idEscrito <> a_int_id Then m_dic_originales.Clear()
            Return f_str_enTransaccion(p_trx,
                Function(l_trx As DbTransaction) As String
                    For Each l_typ As Type In f_lst_niveles()
                        Dim l_str_cols As String = "", l_str_vals As String = "", l_str_asig As String = ""
                        Dim l_lst As List(Of Object) = f_lst_valoresNivel(l_typ, l_str_cols, l_str_vals, l_str_asig, True)
                        If f_bol_cambio("a_bol_active", a_bol_active, GetType(Boolean)) Then l_str_asig &= "active=@p_active, "
                        l_lst.AddRange(New Object() {"@p_active", a_bol_active, "@p_usuario", m_int_usuario, "@p_id", a_int_id})
                        f_int_ejecutarParametros(l_trx, "UPDATE [" & f_str_tablaDe(l_typ) & "] SET " & l_str_asig &
                            "fechaModificacion=NOW(), id_usuario_modifico=@p_usuario WHERE id=@p_id", l_lst.ToArray())
                    Next
                    s_fijarOriginales()
                    Return ""
                End Function)
        End Function

        ''' <summary>Escribe a_bol_active (activar / inactivar: el borrado lógico). Devuelve "" o el error.</summary>
        Public Function f_strActivar(Optional p_trx As DbTransaction = Nothing) As String
            If a_int_id = 0 Then Return "No existe el registro que se quiere activar o inactivar"
            Return f_str_enTransaccion(p_trx,
                Function(l_trx As DbTransaction) As String
                    For Each l_typ As Type In f_lst_niveles()
                        f_int_ejecutarParametros(l_trx, "UPDATE [" & f_str_tablaDe(l_typ) & "] SET active=@p_active, fechaModificacion=NOW(), id_usuario_modifico=@p_usuario WHERE id=@p_id",
                                                 "@p_active", a_bol_active, "@p_usuario", m_int_usuario, "@p_id", a_int_id)
                    Next
                    m_dic_originales("a_bol_active") = a_bol_active
                    Return ""
                End Function)
        End Function

        ''' <summary>Activa o inactiva la fila id de una tabla sin cargarla. Devuelve "" o el error.</summary>
        Protected Shared Function f_str_activarTablaXID(p_str_tabla As String, p_obj_id As Object, p_obj_activo As Object, p_int_usuario As Integer, p_trx As DbTransaction) As String
            Try
                Dim l_bol_activo As Boolean
                If TypeOf p_obj_activo Is String Then l_bol_activo = CBool(CStr(p_obj_activo).Trim()) Else l_bol_activo = Convert.ToBoolean(p_obj_activo)
                f_int_ejecutarParametros(p_trx, "UPDATE [" & p_str_tabla & "] SET active=@p_active, fechaModificacion=NOW(), id_usuario_modifico=@p_usuario WHERE id=@p_id",
                                         "@p_active", l_bol_activo, "@p_usuario", p_int_usuario, "@p_id", CInt(p_obj_id))
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function

        ''' <summary>Llena los textos a_str_*_aux con las columnas de las vistas de cada nivel. Devuelve "" o el error.</summary>
        Public Function f_str_enlazarAuxiliares() As String
            If a_int_id = 0 Then Return ""
            Try
                For Each l_typ As Type In f_lst_niveles()
                    Dim l_dtt As DataTable = Nothing
                    For Each l_pro As PropertyInfo In l_typ.GetProperties(BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.DeclaredOnly)
                        Dim l_objV() As Object = l_pro.GetCustomAttributes(GetType(AuxiliarAttribute), False)
                        If l_objV.Length = 0 Then Continue For
                        Dim l_str_col As String = CType(l_objV(0), AuxiliarAttribute).a_str_columnaVista
                        If l_str_col = "" Then Continue For
                        If l_dtt Is Nothing Then l_dtt = f_dtt_consultaParametros("SELECT * FROM " & f_str_vistaDe(l_typ) & " WHERE id=@p_id", "@p_id", a_int_id)
                        If l_dtt.Rows.Count = 0 Then Exit For
                        If l_dtt.Columns.Contains(l_str_col) AndAlso Not IsDBNull(l_dtt.Rows(0)(l_str_col)) Then
                            l_pro.SetValue(Me, CStr(l_dtt.Rows(0)(l_str_col)), Nothing)
                        Else
                            l_pro.SetValue(Me, "", Nothing)
                        End If
                    Next
                Next
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function

        ''' <summary>
        ''' Reemplaza las filas de una tabla intermedia que tienen p_str_colFijo = p_int_idFijo por una fila por cada valor
        ''' de la lista (columnas p_strV_colLista). Devuelve "" o el error.
        ''' </summary>
        Protected Function f_str_reemplazarRelacion(p_str_colFijo As String, p_int_idFijo As Integer, p_strV_colLista() As String, p_lst_valores As List(Of Object()), p_str_eid As String, p_str_uid As String, Optional p_str_filtroExtra As String = "", Optional p_objV_extra() As Object = Nothing) As String
            Dim l_lst_niveles As List(Of Type) = f_lst_niveles()
            Dim l_str_tabla As String = f_str_tablaDe(l_lst_niveles(l_lst_niveles.Count - 1))
            Return f_str_enTransaccion(Nothing,
                Function(l_trx As DbTransaction) As String
                    Dim l_lst_par As New List(Of Object) From {"@p_fijo", p_int_idFijo}
                    If p_objV_extra IsNot Nothing Then l_lst_par.AddRange(p_objV_extra)
                    f_int_ejecutarParametros(l_trx, "DELETE FROM [" & l_str_tabla & "] WHERE " & If(p_str_colFijo = "", "1=1", "[" & p_str_colFijo & "]=@p_fijo") & p_str_filtroExtra, l_lst_par.ToArray())
                    For Each l_objV() As Object In p_lst_valores
                        Dim l_str_cols As String = If(p_str_colFijo = "", "", "[" & p_str_colFijo & "], "), l_str_vals As String = If(p_str_colFijo = "", "", "@p_fijo, ")
                        Dim l_lst As New List(Of Object) From {"@p_fijo", p_int_idFijo, "@p_eid", If(p_str_eid, ""), "@p_uid", If(p_str_uid, ""), "@p_usuario", m_int_usuario}
                        For l_int_i As Integer = 0 To p_strV_colLista.Length - 1
                            l_str_cols &= "[" & p_strV_colLista(l_int_i) & "], "
                            l_str_vals &= "@p" & l_int_i & ", "
                            l_lst.Add("@p" & l_int_i) : l_lst.Add(l_objV(l_int_i))
                        Next
                        f_int_ejecutarParametros(l_trx, "INSERT INTO [" & l_str_tabla & "] (" & l_str_cols & "eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico) VALUES (" &
                                                 l_str_vals & "@p_eid, @p_uid, 1, NOW(), NOW(), @p_usuario, @p_usuario)", l_lst.ToArray())
                    Next
                    Return ""
                End Function)
        End Function

        ''' <summary>Lista de filas de un solo valor para f_str_reemplazarRelacion.</summary>
        Protected Shared Function f_lst_filas(p_intV_ids As IEnumerable) As List(Of Object())
            Dim l_lst As New List(Of Object())
            If p_intV_ids Is Nothing Then Return l_lst
            For Each l_obj As Object In p_intV_ids
                l_lst.Add(New Object() {CInt(l_obj)})
            Next
            Return l_lst
        End Function

        ''' <summary>Filas de dos valores desde una matriz Integer(,) de dos filas: columna i = (0,i), (1,i). Se omite la columna (0, 0) vacía.</summary>
        Protected Shared Function f_lst_filas2(p_intM_ids As Integer(,)) As List(Of Object())
            Dim l_lst As New List(Of Object())
            If p_intM_ids Is Nothing OrElse p_intM_ids.GetLength(0) < 2 Then Return l_lst
            For l_int_i As Integer = 0 To p_intM_ids.GetLength(1) - 1
                If p_intM_ids(0, l_int_i) = 0 AndAlso p_intM_ids(1, l_int_i) = 0 Then Continue For
                l_lst.Add(New Object() {p_intM_ids(0, l_int_i), p_intM_ids(1, l_int_i)})
            Next
            Return l_lst
        End Function

        ''' <summary>Si existe la rutina p_str_rutina, la llama con los argumentos y devuelve su primera tabla; si no, Nothing.</summary>
        Public Shared Function f_dtt_ejecutarRutina(p_str_rutina As String, ParamArray p_objV_argumentos() As Object) As DataTable
            Dim l_dtt As DataTable = f_dtt_consultaParametros("SELECT ROUTINE_TYPE FROM information_schema.ROUTINES WHERE ROUTINE_SCHEMA=DATABASE() AND ROUTINE_NAME=@p_nombre", "@p_nombre", p_str_rutina)
            If l_dtt.Rows.Count = 0 Then Return Nothing
            Dim l_lst As New List(Of Object)
            Dim l_str_args As String = ""
            For l_int_i As Integer = 0 To p_objV_argumentos.Length - 1
                l_str_args &= If(l_int_i > 0, ", ", "") & "@p" & l_int_i
                l_lst.Add("@p" & l_int_i) : l_lst.Add(p_objV_argumentos(l_int_i))
            Next
            Return f_dtt_consultaParametros("CALL " & p_str_rutina & "(" & l_str_args & ")", l_lst.ToArray())
        End Function

        ''' <summary>Texto que devuelve la rutina (primera celda), o "" si no existe o no devuelve nada; el error si falla.</summary>
        Public Shared Function f_str_ejecutarRutina(p_str_rutina As String, ParamArray p_objV_argumentos() As Object) As String
            Try
                Dim l_dtt As DataTable = f_dtt_ejecutarRutina(p_str_rutina, p_objV_argumentos)
                If l_dtt Is Nothing OrElse l_dtt.Rows.Count = 0 OrElse l_dtt.Columns.Count = 0 OrElse IsDBNull(l_dtt.Rows(0)(0)) Then Return ""
                Return CStr(l_dtt.Rows(0)(0))
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function

        ''' <summary>Primera celda de una consulta con el parámetro @p_id (Nothing si no hay filas).</summary>
        Public Shared Function f_obj_escalar(p_str_sql As String, p_obj_id As Object) As Object
            Dim l_dtt As DataTable = f_dtt_consultaParametros(p_str_sql, "@p_id", p_obj_id)
            If l_dtt.Rows.Count = 0 Then Return Nothing
            Return l_dtt.Rows(0)(0)
        End Function

        ''' <summary>Tabla de resumen: ventana (sección), titulo / descripcion (clave del texto) y dato.</summary>
        Protected Shared Function f_dtt_resumenVacio() As DataTable
            Dim l_dtt As New DataTable
            l_dtt.Columns.Add("ventana", GetType(String))
            l_dtt.Columns.Add("titulo", GetType(String))
            l_dtt.Columns.Add("descripcion", GetType(String))
            l_dtt.Columns.Add("dato", GetType(String))
            Return l_dtt
        End Function

        Protected Shared Sub s_agregarResumen(p_dtt As DataTable, p_str_ventana As String, p_str_titulo As String, p_obj_dato As Object)
            Dim l_str_dato As String = ""
            If p_obj_dato IsNot Nothing AndAlso Not IsDBNull(p_obj_dato) Then l_str_dato = If(TypeOf p_obj_dato Is Date, CDate(p_obj_dato).ToString("yyyy-MM-dd HH:mm"), p_obj_dato.ToString())
            p_dtt.Rows.Add(p_str_ventana, p_str_titulo, p_str_titulo, l_str_dato)
        End Sub

        ''' <summary>Para cada elemento "id,orden" de la lista (las páginas lo arman así), deja en la tabla la fila activa (columna = id,
        ''' id_atributo) con ese orden: la actualiza si está activa y si no la crea. Devuelve "" o el error.</summary>
        Protected Shared Function f_str_asignarAtributo(p_str_tabla As String, p_str_columna As String, p_arl_ids As ArrayList, p_int_idAtributo As Integer, p_int_usuario As Integer, p_str_eid As String, p_str_uid As String) As String
            Try
                For Each l_obj As Object In p_arl_ids
                    Dim l_strV() As String = CStr(l_obj).Split(","c)
                    Dim l_int_orden As Integer = If(l_strV.Length > 1, CInt(l_strV(1)), 0)
                    If f_int_ejecutarParametros(Nothing, "UPDATE [" & p_str_tabla & "] SET orden=@p_o, fechaModificacion=NOW(), id_usuario_modifico=@p_u WHERE [" & p_str_columna & "]=@p_id AND id_atributo=@p_a AND active=1",
                                                "@p_o", l_int_orden, "@p_u", p_int_usuario, "@p_id", CInt(l_strV(0)), "@p_a", p_int_idAtributo) > 0 Then Continue For
                    f_int_ejecutarParametros(Nothing, "INSERT INTO [" & p_str_tabla & "] ([" & p_str_columna & "], id_atributo, orden, eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico) " &
                                             "VALUES (@p_id, @p_a, @p_o, @p_eid, @p_uid, 1, NOW(), NOW(), @p_u, @p_u)",
                                             "@p_id", CInt(l_strV(0)), "@p_a", p_int_idAtributo, "@p_o", l_int_orden, "@p_eid", If(p_str_eid, ""), "@p_uid", If(p_str_uid, ""), "@p_u", p_int_usuario)
                Next
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function

        Protected ReadOnly Property a_dat_fechaModificacionRegistro As Date
            Get
                Return m_dat_fechaModificacion
            End Get
        End Property

    End Class

End Namespace
