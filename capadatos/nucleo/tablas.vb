Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data

Namespace samm_datos

    ''' <summary>SQL armado por quien llama (sentencias completas, columnas y valores en texto) y tabla de tablas _tablas.</summary>
    Public Module tablas

        ''' <summary>Ejecuta una sentencia completa y devuelve su primera tabla (vacía si no devuelve filas).</summary>
        Public Function f_dtt_ejecutarcomando(p_str_sql As String) As DataTable
            Dim l_obj_bd As Database = EntidadBase.f_obj_baseDatos()
            Using l_obj_cmd As DbCommand = l_obj_bd.GetSqlStringCommand(p_str_sql)
                Dim l_dts As DataSet = l_obj_bd.ExecuteDataSet(l_obj_cmd)
                If l_dts.Tables.Count = 0 Then Return New DataTable
                Return l_dts.Tables(0)
            End Using
        End Function

        ''' <summary>SELECT campos FROM origen WHERE filtro (origen puede llevar joins).</summary>
        Public Function f_dtt_tablasQUAVAVAN(p_str_origen As String, p_str_campos As String, p_str_filtro As String) As DataTable
            Dim l_dtt As DataTable = f_dtt_ejecutarcomando("SELECT " & If(String.IsNullOrWhiteSpace(p_str_campos), "*", p_str_campos) & " FROM " & p_str_origen &
                                         If(String.IsNullOrWhiteSpace(p_str_filtro), "", " WHERE " & p_str_filtro))
            ' La tabla lleva el nombre de su origen: ws_sammAndroid junta varias en un DataSet ([cat_catalogo.otro] -> cat_catalogo.otro)
            If l_dtt.DataSet IsNot Nothing Then l_dtt.DataSet.Tables.Remove(l_dtt)
            l_dtt.TableName = p_str_origen.Trim().Trim("["c, "]"c)
            Return l_dtt
        End Function

        ''' <summary>SELECT campos FROM tabla WHERE filtro, para tablas o vistas nombradas en datos.</summary>
        Public Function f_dtt_tablasIDAE(p_str_tabla As String, p_str_campos As String, p_str_filtro As String) As DataTable
            Return f_dtt_tablasQUAVAVAN("[" & p_str_tabla & "]", p_str_campos, p_str_filtro)
        End Function

        ''' <summary>Inserta una fila con columnas y valores en texto SQL. Devuelve el id nuevo como texto, o el texto del error.</summary>
        Public Function f_str_insertar(p_str_tabla As String, p_str_columnas As String, p_str_valores As String) As String
            Try
                Dim l_obj_bd As Database = EntidadBase.f_obj_baseDatos()
                Using l_obj_con As DbConnection = l_obj_bd.CreateConnection()
                    l_obj_con.Open()
                    Dim l_trx As DbTransaction = l_obj_con.BeginTransaction()
                    Using l_obj_cmd As DbCommand = l_obj_bd.GetSqlStringCommand("INSERT INTO [" & p_str_tabla & "] (" & p_str_columnas & ") VALUES (" & p_str_valores & ")")
                        l_obj_bd.ExecuteNonQuery(l_obj_cmd, l_trx)
                    End Using
                    Dim l_str_id As String
                    Using l_obj_cmd As DbCommand = l_obj_bd.GetSqlStringCommand("SELECT LAST_INSERT_ID()")
                        l_str_id = CStr(l_obj_bd.ExecuteScalar(l_obj_cmd, l_trx))
                    End Using
                    l_trx.Commit()
                    ' Tabla de subtipo: el id lo pone quien llama (primera columna)
                    If l_str_id = "0" AndAlso p_str_columnas.Trim().ToLower().StartsWith("id,") Then l_str_id = p_str_valores.Split(","c)(0).Trim()
                    Return l_str_id
                End Using
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function

        ''' <summary>UPDATE tabla SET asignaciones WHERE id. Devuelve "" o el texto del error.</summary>
        Public Function f_str_actualizar(p_str_tabla As String, p_str_asignaciones As String, p_int_id As Integer) As String
            Try
                EntidadBase.f_int_ejecutarParametros(Nothing, "UPDATE [" & p_str_tabla & "] SET " & p_str_asignaciones & " WHERE id=@p_id", "@p_id", p_int_id)
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function

        ''' <summary>Filas de _tablas (tabla, esMultiempresa, eliminarIntermedias). True: solo multiempresa; False: solo las otras.</summary>
        Public Function f_dtt_tablas(Optional p_tri_multiempresa As TriState = TriState.UseDefault) As DataTable
            Dim l_str_sql As String = "SELECT * FROM _tablas WHERE active=1"
            If p_tri_multiempresa = TriState.True Then l_str_sql &= " AND esMultiempresa=1"
            If p_tri_multiempresa = TriState.False Then l_str_sql &= " AND esMultiempresa=0"
            Return EntidadBase.f_dtt_consultaParametros(l_str_sql & " ORDER BY tabla")
        End Function

        ''' <summary>True si el valor leído de una fila es DBNull (se pasa su tipo).</summary>
        Public Function f_bol_esDBNULL(p_typ As System.Type) As Boolean
            Return p_typ Is GetType(DBNull)
        End Function

    End Module

    ''' <summary>Descripción de columnas (_columnas).</summary>
    Public Class columnas

        Public Shared Function f_dtt_columnas(p_str_tabla As String) As DataTable
            Return EntidadBase.f_dtt_consultaParametros("SELECT * FROM _columnas WHERE tabla=@p_tabla ORDER BY ordenGrilla, id", "@p_tabla", p_str_tabla)
        End Function

        Public Shared Function f_int_tamanoColumna(p_str_tabla As String, p_str_columna As String) As Integer
            Dim l_dtt As DataTable = EntidadBase.f_dtt_consultaParametros("SELECT tamano FROM _columnas WHERE tabla=@p_tabla AND columna=@p_columna", "@p_tabla", p_str_tabla, "@p_columna", p_str_columna)
            If l_dtt.Rows.Count = 0 OrElse IsDBNull(l_dtt.Rows(0)(0)) Then Return 0
            Return CInt(l_dtt.Rows(0)(0))
        End Function

        ''' <summary>Columnas que identifican un registro por código (las *_codigo), una fila por nombre.</summary>
        Public Shared Function f_dtt_columnasClave() As DataTable
            Return EntidadBase.f_dtt_consultaParametros("SELECT DISTINCT columna FROM _columnas WHERE columna LIKE '%\_codigo'")
        End Function

    End Class

    ''' <summary>Funciones de la base para la aplicación (fechas en literal SQL, comandos, conteos, claves).</summary>
    Public Class Idae

        ''' <summary>Fecha como literal SQL completo (con comillas), sin hora.</summary>
        Public Shared Function f_str_fechaBD(p_dat_fecha As Date) As String
            Return "'" & p_dat_fecha.ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture) & "'"
        End Function

        ''' <summary>Fecha y hora como literal SQL completo (con comillas).</summary>
        Public Shared Function f_str_fechaBD_hora(p_dat_fecha As Date) As String
            Return "'" & p_dat_fecha.ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "'"
        End Function

        ''' <summary>Ejecuta un texto SQL. Devuelve "" o el texto del error.</summary>
        Public Shared Function f_str_ejecutarComandoSQL(p_str_sql As String) As String
            Try
                Dim l_obj_bd As Database = EntidadBase.f_obj_baseDatos()
                Using l_obj_cmd As DbCommand = l_obj_bd.GetSqlStringCommand(p_str_sql)
                    l_obj_bd.ExecuteNonQuery(l_obj_cmd)
                End Using
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function

        ''' <summary>Número de filas de view_tabla que cumplen el filtro (y la empresa si se da).</summary>
        Public Shared Function f_int_numRegistrosXtabla(p_str_tabla As String, p_str_filtro As String, p_str_eid As String) As Integer
            Dim l_dtt As DataTable = EntidadBase.f_dtt_consultar("view_" & p_str_tabla.Replace(".", "_"), p_str_filtro, "", "COUNT(*)", p_str_eid)
            Return CInt(l_dtt.Rows(0)(0))
        End Function

        ''' <summary>Pares de _idae en dos filas: (0, i) = clave k, (1, i) = valor v.</summary>
        Public Shared Function f_strV_getKeys() As String(,)
            Dim l_dtt As DataTable = EntidadBase.f_dtt_consultaParametros("SELECT k, v FROM _idae ORDER BY k")
            Dim l_strM(1, l_dtt.Rows.Count - 1) As String
            For l_int_i As Integer = 0 To l_dtt.Rows.Count - 1
                l_strM(0, l_int_i) = l_dtt.Rows(l_int_i)("k").ToString()
                l_strM(1, l_int_i) = l_dtt.Rows(l_int_i)("v").ToString()
            Next
            Return l_strM
        End Function

    End Class

    ''' <summary>Las mismas funciones que Idae, con el nombre que usa el servicio móvil.</summary>
    Public Class Quavavan
        Inherits Idae
    End Class

    ''' <summary>Registro de errores que reportan los clientes del servicio web (_errores).</summary>
    Public Class errores
        Public Function f_str_insertarError(p_str_error As String, p_str_codigo As String, p_str_seguimiento As String, p_str_version As String, p_str_cliente As String, p_str_usuario As String) As String
            Try
                EntidadBase.f_int_ejecutarParametros(Nothing, "INSERT INTO _errores (error, codigo, seguimiento, version, cliente, usuario, fecha) VALUES (@p_error, @p_codigo, @p_seguimiento, @p_version, @p_cliente, @p_usuario, NOW())",
                    "@p_error", p_str_error, "@p_codigo", p_str_codigo, "@p_seguimiento", p_str_seguimiento, "@p_version", p_str_version, "@p_cliente", p_str_cliente, "@p_usuario", p_str_usuario)
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
    End Class

End Namespace
