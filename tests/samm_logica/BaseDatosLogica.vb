' Test helper module that runs parameterized SQL against the "samm2008" database so the tests can
' seed and read their own rows. Each public helper builds its command through f_obj_comando.
' f_obj_valor returns a single scalar. f_int_nuevo runs a statement and then reads the id it
' generated. f_str_nombre makes unique names, so repeated runs do not collide.
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data

Namespace samm_logica_pruebas

    ''' <summary>Filas propias de las pruebas de samm_logica, con SQL parametrizado sobre samm2008.</summary>
    Friend Module BaseDatosLogica

        Private Function f_obj_comando(ByVal p_obj_bd As Database, ByVal p_str_sql As String, ByVal p_objV() As Object) As DbCommand
            Dim l_obj_comando As DbCommand = p_obj_bd.GetSqlStringCommand(p_str_sql)
            ' Steps two at a time up to Length - 2, so an empty array adds no parameters and an
            ' odd trailing name with no value is ignored.
            For l_int_i As Integer = 0 To p_objV.Length - 2 Step 2
                Dim l_obj_valor As Object = p_objV(l_int_i + 1)
                ' Only Integer, Date and Double get their own DbType. Any other value, including
                ' Nothing, is bound as String.
                Dim l_obj_tipo As DbType = If(TypeOf l_obj_valor Is Integer, DbType.Int32, If(TypeOf l_obj_valor Is Date, DbType.DateTime, If(TypeOf l_obj_valor Is Double, DbType.Double, DbType.String)))
                p_obj_bd.AddInParameter(l_obj_comando, CStr(p_objV(l_int_i)), l_obj_tipo, l_obj_valor)
            Next
            Return l_obj_comando
        End Function

        Friend Function f_obj_valor(ByVal p_str_sql As String, ByVal ParamArray p_objV() As Object) As Object
            Dim l_obj_bd As Database = DatabaseFactory.CreateDatabase("samm2008")
            Return l_obj_bd.ExecuteScalar(f_obj_comando(l_obj_bd, p_str_sql, p_objV))
        End Function

        ''' <summary>Inserta y devuelve el id nuevo.</summary>
        Friend Function f_int_nuevo(ByVal p_str_sql As String, ByVal ParamArray p_objV() As Object) As Integer
            Dim l_obj_bd As Database = DatabaseFactory.CreateDatabase("samm2008")
            ' Opens an explicit connection because the MySQL LAST_INSERT_ID function is per
            ' connection. The follow-up select must run on the same connection as the insert to
            ' see its id.
            Using l_obj_conexion As DbConnection = l_obj_bd.CreateConnection()
                l_obj_conexion.Open()
                Dim l_obj_comando As DbCommand = f_obj_comando(l_obj_bd, p_str_sql, p_objV)
                l_obj_comando.Connection = l_obj_conexion
                l_obj_comando.ExecuteNonQuery()
                ' For an update rather than an insert, the returned id is not meaningful, and
                ' callers that use it that way ignore it.
                Dim l_obj_id As DbCommand = l_obj_conexion.CreateCommand()
                l_obj_id.CommandText = "select LAST_INSERT_ID()"
                Return CInt(l_obj_id.ExecuteScalar())
            End Using
        End Function

        Friend Function f_str_nombre(ByVal p_str_prefijo As String) As String
            ' Appends the first 10 hex digits of a dashless GUID, so "td" gives a 12-character
            ' name.
            Return p_str_prefijo & Guid.NewGuid().ToString("N").Substring(0, 10)
        End Function

        ''' <summary>Un tipo de documento propio de la prueba (id alto, para no chocar con la semilla).</summary>
        Friend Function f_int_tipoDocumento() As Integer
            ' The single @n parameter fills both the name and the code column.
            Return f_int_nuevo("insert into doc_tipoDocumento (eid, active, tipoDocumento, tipoDocumento_codigo) values ('01', 1, @n, @n)", "@n", f_str_nombre("td"))
        End Function
    End Module

End Namespace
