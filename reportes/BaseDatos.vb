Imports Microsoft.Practices.EnterpriseLibrary.Data

''' <summary>Acceso a la base de datos de los reportes: consultas nuevas, siempre con parámetros.</summary>
Friend Module BaseDatos

    Friend Function f_obj_baseDatos() As Database
        Return DatabaseFactory.CreateDatabase(New Global.capadatos.conexion().f_str_cadenaConexion())
    End Function

    ''' <summary>Comando de texto con sus parámetros (nombre, valor, nombre, valor...).</summary>
    Friend Function f_obj_comando(ByVal p_obj_bd As Database, ByVal p_str_sql As String, ByVal ParamArray p_objV_parametros() As Object) As DbCommand
        Dim l_obj_comando As DbCommand = p_obj_bd.GetSqlStringCommand(p_str_sql)
        For l_int_i As Integer = 0 To p_objV_parametros.Length - 2 Step 2
            p_obj_bd.AddInParameter(l_obj_comando, CStr(p_objV_parametros(l_int_i)), f_obj_tipo(p_objV_parametros(l_int_i + 1)), p_objV_parametros(l_int_i + 1))
        Next
        Return l_obj_comando
    End Function

    ''' <summary>Filtro de empresa para añadir a un WHERE (vacío si no se pide empresa).</summary>
    Friend Function f_str_filtroEmpresa(ByVal p_str_eid As String) As String
        Return If(String.IsNullOrEmpty(p_str_eid), "", " and eid=@eid")
    End Function

    ''' <summary>Tipo de parámetro según el valor.</summary>
    Friend Function f_obj_tipo(ByVal p_obj_valor As Object) As DbType
        If TypeOf p_obj_valor Is Integer Then Return DbType.Int32
        If TypeOf p_obj_valor Is Long Then Return DbType.Int64
        If TypeOf p_obj_valor Is Double OrElse TypeOf p_obj_valor Is Decimal Then Return DbType.Decimal
        If TypeOf p_obj_valor Is Date Then Return DbType.DateTime
        If TypeOf p_obj_valor Is Boolean Then Return DbType.Boolean
        Return DbType.String
    End Function

    ''' <summary>Ejecuta el procedimiento de un origen de datos con sus parámetros (nombre sin @, valor).</summary>
    Friend Function f_dtt_ejecutarOrigen(ByVal p_obj_bd As Database, ByVal p_str_procedimiento As String, ByVal p_objV_parametros As IEnumerable(Of KeyValuePair(Of String, Object))) As DataTable
        Dim l_obj_comando As DbCommand = p_obj_bd.GetStoredProcCommand(p_str_procedimiento)
        For Each l_obj_parametro As KeyValuePair(Of String, Object) In p_objV_parametros
            p_obj_bd.AddInParameter(l_obj_comando, "@" & l_obj_parametro.Key, f_obj_tipo(l_obj_parametro.Value), l_obj_parametro.Value)
        Next
        Dim l_dts As DataSet = p_obj_bd.ExecuteDataSet(l_obj_comando)
        If l_dts.Tables.Count = 0 Then Return New DataTable()
        Return l_dts.Tables(0)
    End Function
End Module
