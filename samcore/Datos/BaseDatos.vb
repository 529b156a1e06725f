Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data

''' <summary>
''' Acceso a la base de datos samm2008 con SQL parametrizado (los valores van siempre como parámetros).
''' Los parámetros se pasan en pares: nombre, valor.
''' </summary>
Friend Module BaseDatos
    Friend Const c_str_conexion As String = "samm2008"

    Friend Function f_obj_baseDatos() As Database
        Return DatabaseFactory.CreateDatabase(c_str_conexion)
    End Function

    Friend Function f_obj_comando(ByVal p_obj_bd As Database, ByVal p_str_sql As String, ByVal p_objV_parametros() As Object) As DbCommand
        Dim l_obj_comando As DbCommand = p_obj_bd.GetSqlStringCommand(p_str_sql)
        If p_objV_parametros IsNot Nothing Then
            For l_int_i As Integer = 0 To p_objV_parametros.Length - 2 Step 2
                Dim l_obj_valor As Object = p_objV_parametros(l_int_i + 1)
                p_obj_bd.AddInParameter(l_obj_comando, CStr(p_objV_parametros(l_int_i)), f_obj_tipo(l_obj_valor), l_obj_valor)
            Next
        End If
        Return l_obj_comando
    End Function

    Private Function f_obj_tipo(ByVal p_obj_valor As Object) As DbType
        If p_obj_valor Is Nothing OrElse TypeOf p_obj_valor Is DBNull Then Return DbType.String
        If TypeOf p_obj_valor Is Byte() Then Return DbType.Binary
        Select Case Type.GetTypeCode(p_obj_valor.GetType())
            Case TypeCode.Int16, TypeCode.Int32, TypeCode.Byte : Return DbType.Int32
            Case TypeCode.Int64 : Return DbType.Int64
            Case TypeCode.Double, TypeCode.Single : Return DbType.Double
            Case TypeCode.Decimal : Return DbType.Decimal
            Case TypeCode.Boolean : Return DbType.Boolean
            Case TypeCode.DateTime : Return DbType.DateTime
            Case Else : Return DbType.String
        End Select
    End Function

    ''' <summary>Consulta y devuelve la primera tabla del resultado.</summary>
    Friend Function f_dtt_consultar(ByVal p_str_sql As String, ByVal ParamArray p_objV_parametros() As Object) As DataTable
        Dim l_obj_bd As Database = f_obj_baseDatos()
        Using l_obj_comando As DbCommand = f_obj_comando(l_obj_bd, p_str_sql, p_objV_parametros)
            Dim l_dts As DataSet = l_obj_bd.ExecuteDataSet(l_obj_comando)
            If l_dts.Tables.Count = 0 Then Return New DataTable
            Return l_dts.Tables(0)
        End Using
    End Function

    Friend Function f_obj_escalar(ByVal p_str_sql As String, ByVal ParamArray p_objV_parametros() As Object) As Object
        Dim l_obj_bd As Database = f_obj_baseDatos()
        Using l_obj_comando As DbCommand = f_obj_comando(l_obj_bd, p_str_sql, p_objV_parametros)
            Return l_obj_bd.ExecuteScalar(l_obj_comando)
        End Using
    End Function

    Friend Function f_int_ejecutar(ByVal p_str_sql As String, ByVal ParamArray p_objV_parametros() As Object) As Integer
        Dim l_obj_bd As Database = f_obj_baseDatos()
        Using l_obj_comando As DbCommand = f_obj_comando(l_obj_bd, p_str_sql, p_objV_parametros)
            Return l_obj_bd.ExecuteNonQuery(l_obj_comando)
        End Using
    End Function

    ''' <summary>Ejecuta un insert y devuelve el id generado (misma conexión).</summary>
    Friend Function f_int_insertar(ByVal p_str_sql As String, ByVal ParamArray p_objV_parametros() As Object) As Integer
        Dim l_obj_bd As Database = f_obj_baseDatos()
        Using l_obj_conexion As DbConnection = l_obj_bd.CreateConnection()
            l_obj_conexion.Open()
            Using l_obj_comando As DbCommand = f_obj_comando(l_obj_bd, p_str_sql, p_objV_parametros)
                l_obj_comando.Connection = l_obj_conexion
                l_obj_comando.ExecuteNonQuery()
            End Using
            Using l_obj_comando As DbCommand = l_obj_conexion.CreateCommand()
                l_obj_comando.CommandText = "select LAST_INSERT_ID()"
                Return CInt(l_obj_comando.ExecuteScalar())
            End Using
        End Using
    End Function

    ''' <summary>Texto de una celda, "" si es nula.</summary>
    Friend Function f_str_valor(ByVal p_obj As Object) As String
        If p_obj Is Nothing OrElse IsDBNull(p_obj) Then Return ""
        Return CStr(p_obj)
    End Function

    Friend Function f_int_valor(ByVal p_obj As Object) As Integer
        If p_obj Is Nothing OrElse IsDBNull(p_obj) OrElse Not IsNumeric(p_obj) Then Return 0
        Return CInt(p_obj)
    End Function

    Friend Function f_dbl_valor(ByVal p_obj As Object) As Double
        If p_obj Is Nothing OrElse IsDBNull(p_obj) OrElse Not IsNumeric(p_obj) Then Return 0
        Return CDbl(p_obj)
    End Function

    Friend Function f_bol_valor(ByVal p_obj As Object) As Boolean
        If p_obj Is Nothing OrElse IsDBNull(p_obj) Then Return False
        If TypeOf p_obj Is Boolean Then Return CBool(p_obj)
        If IsNumeric(p_obj) Then Return CDbl(p_obj) <> 0
        Return CStr(p_obj).Trim().ToLowerInvariant() = "true"
    End Function
End Module
