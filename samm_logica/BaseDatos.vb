Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data

''' <summary>
''' Acceso a la base de datos de la conexión de capadatos con SQL parametrizado.
''' Los parámetros se pasan en pares: nombre, valor.
''' </summary>
Friend Module BaseDatos

    Friend Function f_obj_baseDatos() As Database
        Return DatabaseFactory.CreateDatabase(New capadatos.conexion().f_str_cadenaConexion())
    End Function

    Private Function f_obj_comando(ByVal p_obj_bd As Database, ByVal p_str_sql As String, ByVal p_objV_parametros() As Object) As DbCommand
        Dim l_obj_comando As DbCommand = p_obj_bd.GetSqlStringCommand(p_str_sql)
        If p_objV_parametros IsNot Nothing Then
            For l_int_i As Integer = 0 To p_objV_parametros.Length - 2 Step 2
                Dim l_obj_valor As Object = p_objV_parametros(l_int_i + 1)
                If l_obj_valor IsNot Nothing AndAlso l_obj_valor.GetType().IsEnum Then l_obj_valor = CInt(l_obj_valor)
                p_obj_bd.AddInParameter(l_obj_comando, CStr(p_objV_parametros(l_int_i)), f_obj_tipo(l_obj_valor), If(l_obj_valor, DBNull.Value))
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

    ''' <summary>Nombre de tabla o columna seguro para pegar en SQL (letras, números, _ y .).</summary>
    Friend Function f_str_identificador(ByVal p_str_nombre As String) As String
        If String.IsNullOrEmpty(p_str_nombre) OrElse Not Text.RegularExpressions.Regex.IsMatch(p_str_nombre, "^[A-Za-z0-9_.]+$") Then
            Throw New ArgumentException("Nombre no válido: " & p_str_nombre)
        End If
        Return p_str_nombre
    End Function

    Friend Function f_str_valor(ByVal p_obj_valor As Object) As String
        If p_obj_valor Is Nothing OrElse IsDBNull(p_obj_valor) Then Return ""
        Return CStr(p_obj_valor)
    End Function

    Friend Function f_int_valor(ByVal p_obj_valor As Object) As Integer
        If p_obj_valor Is Nothing OrElse IsDBNull(p_obj_valor) OrElse Not IsNumeric(p_obj_valor) Then Return 0
        Return CInt(p_obj_valor)
    End Function

    Friend Function f_bol_valor(ByVal p_obj_valor As Object) As Boolean
        If p_obj_valor Is Nothing OrElse IsDBNull(p_obj_valor) Then Return False
        If IsNumeric(p_obj_valor) Then Return CDbl(p_obj_valor) <> 0
        Return CStr(p_obj_valor).Trim().ToLowerInvariant() = "true"
    End Function

End Module

''' <summary>Reportes de la aplicación por categoría.</summary>
Public Module Reportes

    ''' <summary>Reporte (rep_reporte) asignado a la categoría de reporte con ese nombre (rep_reporte_categoria.reporte_categoria); 0 si no hay.</summary>
    Friend Function f_int_reporteXCategoria(ByVal p_str_categoria As String) As Integer
        Return f_int_valor(f_obj_escalar("select rc.id_reporte from rep_reporte_categoria rc inner join rep_reporte r on r.id = rc.id_reporte" &
                                         " where rc.reporte_categoria = @c and rc.active = 1 and r.active = 1 order by rc.id", "@c", p_str_categoria))
    End Function

End Module
