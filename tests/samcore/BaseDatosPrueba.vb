' Helpers that let the samcore tests seed and read rows on the samm2008 database using
' parameterised SQL. Every helper builds its command through f_obj_comando, which turns a flat
' list of alternating names and values into typed input parameters. f_str_unico supplies names
' that differ between runs.
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data

Namespace samcore_pruebas

    ''' <summary>Filas propias de las pruebas de samcore, con SQL parametrizado sobre samm2008.</summary>
    Friend Module BaseDatosPrueba

        Friend Function f_obj_comando(ByVal p_obj_bd As Database, ByVal p_str_sql As String, ByVal p_objV() As Object) As DbCommand
            Dim l_obj_comando As DbCommand = p_obj_bd.GetSqlStringCommand(p_str_sql)
            ' Items are read as a name followed by its value, so "@c", code, "@f", date adds two
            ' parameters. A trailing name with no value is ignored because the loop stops at
            ' Length - 2.
            For l_int_i As Integer = 0 To p_objV.Length - 2 Step 2
                Dim l_obj_valor As Object = p_objV(l_int_i + 1)
                ' The DbType follows the runtime type of the value. Integer, Date and Double map
                ' to their own types; anything else, Nothing included, is sent as String.
                Dim l_obj_tipo As DbType = If(TypeOf l_obj_valor Is Integer, DbType.Int32, If(TypeOf l_obj_valor Is Date, DbType.DateTime, If(TypeOf l_obj_valor Is Double, DbType.Double, DbType.String)))
                p_obj_bd.AddInParameter(l_obj_comando, CStr(p_objV(l_int_i)), l_obj_tipo, l_obj_valor)
            Next
            Return l_obj_comando
        End Function

        Friend Function f_obj_escalar(ByVal p_str_sql As String, ByVal ParamArray p_objV() As Object) As Object
            Dim l_obj_bd As Database = DatabaseFactory.CreateDatabase("samm2008")
            Return l_obj_bd.ExecuteScalar(f_obj_comando(l_obj_bd, p_str_sql, p_objV))
        End Function

        Friend Sub s_ejecutar(ByVal p_str_sql As String, ByVal ParamArray p_objV() As Object)
            Dim l_obj_bd As Database = DatabaseFactory.CreateDatabase("samm2008")
            l_obj_bd.ExecuteNonQuery(f_obj_comando(l_obj_bd, p_str_sql, p_objV))
        End Sub

        ''' <summary>Inserta y devuelve el id nuevo.</summary>
        Friend Function f_int_insertar(ByVal p_str_sql As String, ByVal ParamArray p_objV() As Object) As Integer
            Dim l_obj_bd As Database = DatabaseFactory.CreateDatabase("samm2008")
            ' The insert and the LAST_INSERT_ID query share one connection opened here, because
            ' MySQL keeps that value per connection. A fresh connection would not see the new id.
            Using l_obj_conexion As DbConnection = l_obj_bd.CreateConnection()
                l_obj_conexion.Open()
                Dim l_obj_comando As DbCommand = f_obj_comando(l_obj_bd, p_str_sql, p_objV)
                l_obj_comando.Connection = l_obj_conexion
                l_obj_comando.ExecuteNonQuery()
                Dim l_obj_id As DbCommand = l_obj_conexion.CreateCommand()
                l_obj_id.CommandText = "select LAST_INSERT_ID()"
                Return CInt(l_obj_id.ExecuteScalar())
            End Using
        End Function

        ''' <summary>Usuario de prueba con la clave dada (hash SHA1 como el del ingreso).</summary>
        Friend Function f_int_crearUsuario(ByVal p_str_usuario As String, ByVal p_str_clave As String, ByVal p_int_habilitado As Integer) As Integer
            ' The user is always in company 01, on profile 2, with access active and no forced
            ' password change. The password is stored as the Enterprise Library hash from the
            ' provider named SHA1Managed, so a login can compare against it.
            Return f_int_insertar("insert into seg_usuario (eid, active, usuario, nombre, id_perfil, clave, habilitado, accesoActivo, cambiarClave) values ('01', 1, @usuario, @usuario, 2, @clave, @habilitado, 1, 0)",
                                  "@usuario", p_str_usuario, "@clave", Microsoft.Practices.EnterpriseLibrary.Security.Cryptography.Cryptographer.CreateHash("SHA1Managed", p_str_clave),
                                  "@habilitado", p_int_habilitado)
        End Function

        Friend Function f_str_unico(ByVal p_str_prefijo As String) As String
            Return p_str_prefijo & Guid.NewGuid().ToString("N").Substring(0, 10)
        End Function
    End Module

End Namespace
