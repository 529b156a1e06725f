    Public Class Taxonomia
        ''' <summary>
        ''' Guarda la clasificación (ruta "nivel,id|nivel,id...") del objeto: una fila de tax_objetoTax por objeto, con
        ''' objetoTax = "tabla:id" y la ruta en objetoTax_codigo. Una ruta vacía o la raíz ("0,0") la quita. Devuelve "" o el error.
        ''' </summary>
        Public Function f_str_guardarTaxonomia(ByVal p_str_ruta As String, ByVal p_str_tabla As String, ByVal p_int_idObjeto As Integer, ByVal p_int_usuario As Integer, ByVal p_str_uid As String, ByVal p_str_eid As String) As String
            If p_int_idObjeto <= 0 Then Return ""
            Dim l_str_objeto As String = f_str_objeto(p_str_tabla, p_int_idObjeto)
            Dim l_str_ruta As String = If(p_str_ruta, "").Trim()
            Try
                f_int_ejecutar("update tax_objetoTax set active = 0, fechaModificacion = @ahora, id_usuario_modifico = @u where objetoTax = @o and active = 1", "@ahora", Now, "@u", p_int_usuario, "@o", l_str_objeto)
                If l_str_ruta = "" OrElse l_str_ruta = c_str_raiz Then Return ""
                f_int_ejecutar("insert into tax_objetoTax (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, objetoTax, objetoTax_codigo) values (@eid, @uid, 1, @ahora, @ahora, @u, @u, @o, @r)",
                               "@eid", p_str_eid, "@uid", p_str_uid, "@ahora", Now, "@u", p_int_usuario, "@o", l_str_objeto, "@r", l_str_ruta)
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>Nodo raíz del árbol de la taxonomía.</summary>
        Private Const c_str_raiz As String = "0,0"
        Private Shared Function f_str_objeto(ByVal p_str_tabla As String, ByVal p_int_idObjeto As Integer) As String
            Return If(p_str_tabla, "").Replace("_", ".").ToLowerInvariant() & ":" & p_int_idObjeto
        End Function
        ' Nivel (tax_nivelTax) con su tabla, columna principal y filtro; Nothing si no existe o su tabla o columna no son válidas.
        Private Shared Function f_drw_nivel(ByVal p_int_idNivel As Integer) As DataRow
            Dim l_dtt As DataTable = f_dtt_consultar("select id, nivelTax, id_nivelTax, tabla, columnaPrincipal, filtro, esEquipo from tax_nivelTax where id = @id and active = 1", "@id", p_int_idNivel)
            If l_dtt.Rows.Count = 0 Then Return Nothing
            Try
                f_str_identificador(f_str_valor(l_dtt.Rows(0)("tabla")))
                f_str_identificador(f_str_valor(l_dtt.Rows(0)("columnaPrincipal")))
            Catch ex As ArgumentException
                Return Nothing
            End Try
            Return l_dtt.Rows(0)
        End Function
        ' Columna con que los registros de la tabla hija apuntan a la del nivel padre (id_ más el nombre de la tabla padre sin su
        ' prefijo, p. ej. gen_familia -> id_familia); "" si la tabla hija no la tiene.
        Private Shared Function f_str_columnaPadre(ByVal p_str_tablaHija As String, ByVal p_str_tablaPadre As String) As String
            Dim l_str_columna As String = "id_" & p_str_tablaPadre.Substring(p_str_tablaPadre.IndexOf("_"c) + 1)
            Dim l_int As Integer = f_int_valor(f_obj_escalar("select count(*) from information_schema.columns where table_schema = database() and table_name = @t and column_name = @c",
                                                             "@t", p_str_tablaHija.Replace("`", ""), "@c", l_str_columna))
            Return If(l_int > 0, l_str_columna, "")
        End Function
        ''' <summary>Texto de la ruta de la taxonomía: los nombres de sus nodos (sin la raíz) separados por " / ".</summary>
        Public Function f_str_retornarEtiquetaNivel(ByVal p_str_ruta As String, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As String
            Dim l_lst As New List(Of String)
            For Each l_str_nodo As String In If(p_str_ruta, "").Split("|"c)
                Dim l_strV() As String = l_str_nodo.Split(","c)
                If l_strV.Length < 2 OrElse f_int_valor(l_strV(0)) <= 0 Then Continue For
                Dim l_drw_nivel As DataRow = f_drw_nivel(f_int_valor(l_strV(0)))
                If l_drw_nivel Is Nothing Then Continue For
                l_lst.Add(f_str_valor(f_obj_escalar("select " & f_str_valor(l_drw_nivel("columnaPrincipal")) & " from `" & f_str_valor(l_drw_nivel("tabla")) & "` where id = @id", "@id", f_int_valor(l_strV(1)))))
            Next
            Return String.Join(" / ", l_lst)
        End Function
        ''' <summary>
        ''' Nodos hijos del último nodo de la ruta: los registros activos de la tabla de cada nivel hijo (tax_nivelTax.id_nivelTax;
        ''' los de primer nivel bajo la raíz), con su filtro y, si la tabla apunta a la del nivel padre, solo los del registro
        ''' padre. Columnas id, nombre (columna principal) y nivelTaxonomia.
        ''' </summary>
        Public Function f_dtt_retornarDatosNivel(ByVal p_str_ruta As String, ByVal p_str_eid As String) As DataTable
            Dim l_dtt As New DataTable
            l_dtt.Columns.Add("id", GetType(Integer)) : l_dtt.Columns.Add("nombre") : l_dtt.Columns.Add("nivelTaxonomia", GetType(Integer))
            Dim l_strV() As String = If(p_str_ruta, c_str_raiz).Split("|"c)
            Dim l_strV_ultimo() As String = l_strV(l_strV.Length - 1).Split(","c)
            Dim l_int_nivel As Integer = f_int_valor(l_strV_ultimo(0))
            Dim l_int_registro As Integer = If(l_strV_ultimo.Length > 1, f_int_valor(l_strV_ultimo(1)), 0)
            Dim l_drw_padre As DataRow = If(l_int_nivel > 0, f_drw_nivel(l_int_nivel), Nothing)
            For Each l_drw As DataRow In f_dtt_consultar("select id from tax_nivelTax where active = 1 and coalesce(id_nivelTax, 0) = @n order by id", "@n", l_int_nivel).Rows
                Dim l_drw_nivel As DataRow = f_drw_nivel(f_int_valor(l_drw("id")))
                If l_drw_nivel Is Nothing Then Continue For
                Dim l_str_tabla As String = f_str_valor(l_drw_nivel("tabla"))
                Dim l_str_sql As String = "select id, " & f_str_valor(l_drw_nivel("columnaPrincipal")) & " as nombre from `" & l_str_tabla & "` where active = 1"
                If f_str_valor(l_drw_nivel("filtro")).Trim() <> "" Then l_str_sql &= " and (" & f_str_valor(l_drw_nivel("filtro")) & ")"
                Dim l_str_columna As String = If(l_drw_padre Is Nothing, "", f_str_columnaPadre(l_str_tabla, f_str_valor(l_drw_padre("tabla"))))
                If l_str_columna <> "" Then l_str_sql &= " and " & l_str_columna & " = @padre"
                For Each l_drw_registro As DataRow In f_dtt_consultar(l_str_sql & " order by 2", "@padre", l_int_registro).Rows
                    l_dtt.Rows.Add(f_int_valor(l_drw_registro("id")), f_str_valor(l_drw_registro("nombre")), f_int_valor(l_drw_nivel("id")))
                Next
            Next
            Return l_dtt
        End Function
        ''' <summary>Ruta de la taxonomía guardada para el objeto (tax_objetoTax); "" si no tiene.</summary>
        Public Function f_str_devolverTaxonomia(ByVal p_str_tabla As String, ByVal p_int_idObjeto As Integer, ByVal p_str_eid As String) As String
            Return f_str_valor(f_obj_escalar("select objetoTax_codigo from tax_objetoTax where objetoTax = @o and active = 1 order by id desc", "@o", f_str_objeto(p_str_tabla, p_int_idObjeto)))
        End Function
        ''' <summary>
        ''' Ruta sugerida para el equipo: el nivel de equipos (tax_nivelTax.esEquipo) con el equipo y, hacia arriba, cada nivel
        ''' padre con el registro al que apunta el de su nivel hijo (columna id_ de la tabla padre). "" si no hay nivel de
        ''' equipos o la cadena no se puede seguir.
        ''' </summary>
        Public Function f_str_retornarTaxonomiaSugerida(ByVal p_int_idEquipo As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As String
            If p_int_idEquipo <= 0 Then Return ""
            Dim l_drw_nivel As DataRow = f_drw_nivel(f_int_valor(f_obj_escalar("select id from tax_nivelTax where active = 1 and esEquipo = 1 order by id")))
            If l_drw_nivel Is Nothing Then Return ""
            Dim l_lst As New List(Of String) From {f_int_valor(l_drw_nivel("id")) & "," & p_int_idEquipo}
            Dim l_int_registro As Integer = p_int_idEquipo
            Dim l_lst_vistos As New HashSet(Of Integer) From {f_int_valor(l_drw_nivel("id"))}
            While f_int_valor(l_drw_nivel("id_nivelTax")) > 0
                Dim l_drw_padre As DataRow = f_drw_nivel(f_int_valor(l_drw_nivel("id_nivelTax")))
                If l_drw_padre Is Nothing OrElse Not l_lst_vistos.Add(f_int_valor(l_drw_padre("id"))) Then Return ""
                Dim l_str_columna As String = f_str_columnaPadre(f_str_valor(l_drw_nivel("tabla")), f_str_valor(l_drw_padre("tabla")))
                If l_str_columna = "" Then Return ""
                l_int_registro = f_int_valor(f_obj_escalar("select " & l_str_columna & " from `" & f_str_valor(l_drw_nivel("tabla")) & "` where id = @id", "@id", l_int_registro))
                If l_int_registro <= 0 Then Return ""
                l_lst.Insert(0, f_int_valor(l_drw_padre("id")) & "," & l_int_registro)
                l_drw_nivel = l_drw_padre
            End While
            l_lst.Insert(0, c_str_raiz)
            Return String.Join("|", l_lst)
        End Function
    End Class
