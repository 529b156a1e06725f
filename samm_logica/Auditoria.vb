    Public Class Auditoria
        ''' <summary>
        ''' Registros de una tabla para la auditoría, según la operación: 0 creados (fechac = fechaCreacion, idusuario = quien
        ''' creó), 1 modificados, 2 eliminados (inactivos; fecha y usuario de la modificación). El filtro usa fechac, idusuario
        ''' o columnas de la tabla (con su nombre entre corchetes); la descripción busca en el campo principal.
        ''' Trae las columnas que llena la página: tabla, tipoOperacion, tablaconsulta.
        ''' </summary>
        Public Shared Function f_dtt_obtenerResultados(ByVal p_str_filtro As String, ByVal p_str_tabla As String, Optional ByVal p_int_operacion As Integer = 0, Optional ByVal p_str_descripcion As String = "") As DataTable
            Dim l_str_tabla As String = f_str_identificador(p_str_tabla)
            Dim l_str_campo As String = f_str_campoPrincipal(l_str_tabla)
            Dim l_str_fecha As String = If(p_int_operacion = 0, "t.fechaCreacion", "t.fechaModificacion")
            Dim l_str_usuario As String = If(p_int_operacion = 0, "t.id_usuario_creo", "t.id_usuario_modifico")
            Dim l_str_condicion As String = If(p_int_operacion = 0, "t.fechaCreacion is not null", If(p_int_operacion = 1, "t.active = 1 and t.fechaModificacion is not null", "t.active = 0"))
            ' Columnas de la tabla sin id: la página agrega su propia columna id desde id_tabla
            Dim l_str_columnas As String = ""
            For Each l_drw As DataRow In f_dtt_consultar("select column_name from information_schema.columns where table_schema = database() and table_name = @tabla and column_name <> 'id' order by ordinal_position", "@tabla", l_str_tabla).Rows
                l_str_columnas &= "t.`" & f_str_valor(l_drw(0)) & "`, "
            Next
            Dim l_str_sql As String = "select * from (select " & l_str_columnas & "t.id as id_tabla, " & If(l_str_campo = "", "cast(t.id as char)", "t.`" & l_str_campo & "`") & " as campoPrincipal," &
                " uc.usuario as usuarioCreo, um.usuario as usuarioModifico, " & l_str_fecha & " as fechac, " & l_str_usuario & " as idusuario," &
                " cast('' as char(250)) as tipoOperacion, cast('' as char(250)) as tablaconsulta" & If(f_bol_tieneColumna(l_str_tabla, "tabla"), "", ", cast('' as char(250)) as tabla") &
                " from `" & l_str_tabla & "` t left join seg_usuario uc on uc.id = t.id_usuario_creo left join seg_usuario um on um.id = t.id_usuario_modifico" &
                " where " & l_str_condicion & ") as `" & l_str_tabla & "` where (" & If(String.IsNullOrWhiteSpace(p_str_filtro), "1=1", p_str_filtro) & ")"
            If Not String.IsNullOrWhiteSpace(p_str_descripcion) Then
                l_str_sql &= " and campoPrincipal like @descripcion"
            End If
            Return f_dtt_consultar(l_str_sql & " order by fechac desc", "@descripcion", "%" & p_str_descripcion & "%")
        End Function
        ''' <summary>Sesiones abiertas (seg_sesion activas) con su usuario.</summary>
        Public Shared Function f_dttsesionesActivas() As DataTable
            Return f_dtt_consultar("select s.id, s.sesion, u.usuario, u.nombre, s.fechaCreacion, s.fechaModificacion from seg_sesion s left join seg_usuario u on u.id = s.id_usuario_creo" &
                                   " where s.active = 1 order by s.fechaModificacion desc")
        End Function
        ' Campo que nombra los registros de la tabla: el nombre de la tabla sin el prefijo del módulo (gen_moneda → moneda).
        Private Shared Function f_str_campoPrincipal(ByVal p_str_tabla As String) As String
            Dim l_str_nombre As String = p_str_tabla.Substring(p_str_tabla.IndexOf("_"c) + 1)
            For Each l_str_candidato As String In {l_str_nombre, l_str_nombre.Split("."c)(0)}
                If f_bol_tieneColumna(p_str_tabla, l_str_candidato) Then Return l_str_candidato
            Next
            Return ""
        End Function
        Private Shared Function f_bol_tieneColumna(ByVal p_str_tabla As String, ByVal p_str_columna As String) As Boolean
            Return f_int_valor(f_obj_escalar("select count(*) from information_schema.columns where table_schema = database() and table_name = @tabla and column_name = @columna",
                                             "@tabla", p_str_tabla, "@columna", p_str_columna)) > 0
        End Function
    End Class
