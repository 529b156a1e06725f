    ''' <summary>Reglas del árbol de empresas (gen_empresa).</summary>
    Public Class Empresa

        ''' <summary>
        ''' Pasa los registros de las tablas multiempresa (_tablas.esmultiempresa = 1) de la empresa origen a la empresa destino (columna eid = código).
        ''' Al agregar una hija (p_bol_eliminar = False) solo se pasan si la hija es la única hija activa del origen, es decir,
        ''' si el origen era una hoja que tenía los datos; al eliminar una empresa (p_bol_eliminar = True) sus datos pasan siempre al destino.
        ''' Devuelve "" si todo quedó bien o el texto del error.
        ''' </summary>
        Public Shared Function f_str_actualizarEID(ByVal p_str_eidDestino As String, ByVal p_str_eidOrigen As String, ByVal p_int_idDestino As Integer, ByVal p_int_idOrigen As Integer, ByVal p_int_usuario As Integer, ByVal p_bol_eliminar As Boolean) As String
            If String.IsNullOrEmpty(p_str_eidDestino) OrElse String.IsNullOrEmpty(p_str_eidOrigen) OrElse p_str_eidDestino = p_str_eidOrigen Then Return ""
            Try
                If Not p_bol_eliminar Then
                    Dim l_int_hijas As Integer = f_int_valor(f_obj_escalar("select count(*) from gen_empresa where id_empresa = @padre and active = 1 and id <> @hija", "@padre", p_int_idOrigen, "@hija", p_int_idDestino))
                    If l_int_hijas > 0 Then Return ""
                End If
                Dim l_dtt_tablas As DataTable = f_dtt_consultar("select t.tabla from _tablas t inner join _columnas c on c.tabla = t.tabla and c.columna = 'eid' where t.esmultiempresa = 1 order by t.tabla")
                For Each l_dtr As DataRow In l_dtt_tablas.Rows
                    f_int_ejecutar("update [" & f_str_identificador(f_str_valor(l_dtr("tabla"))) & "] set eid = @destino, id_usuario_modifico = @usuario, fechaModificacion = @fecha where eid = @origen",
                                   "@destino", p_str_eidDestino, "@usuario", p_int_usuario, "@fecha", Now, "@origen", p_str_eidOrigen)
                Next
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function

    End Class
