    Public Class PlantillaCheckList
        ''' <summary>
        ''' Crea, actualiza o elimina (id 0: crear; active False: inactivar) un atributo de la plantilla con sus opciones: el
        ''' atributo (cat_atributo) en su sección, su lugar en la plantilla (cat_pruebaCheckList_atributo, con el orden) y cada
        ''' opción de la tabla (numOpc, id, active, nombre, orden) en equ_opcionAtributo; deja en la tabla el id de cada opción.
        ''' Devuelve "ok|id del atributo" o el error.
        ''' </summary>
        Public Shared Function f_str_manipularAtributo(ByVal p_dtr_atributo As DataRow, ByVal p_dtt_opciones As DataTable, ByVal p_obj_uid As Object, ByVal p_obj_eid As Object, ByVal p_obj_usuario As Object) As String
            Dim l_str_uid As String = f_str_valor(p_obj_uid), l_str_eid As String = f_str_valor(p_obj_eid)
            Dim l_int_usuario As Integer = f_int_valor(p_obj_usuario)
            Try
                Dim l_int_id As Integer = f_int_valor(p_dtr_atributo("id"))
                Dim l_int_checklist As Integer = f_int_valor(p_dtr_atributo("id_pruebaChecklist"))
                Dim l_obj_atributo As New capadatos.samm_datos.cat_atributo(l_int_id, l_int_usuario)
                If l_int_id > 0 AndAlso Not f_bol_valor(p_dtr_atributo("active")) Then
                    f_int_ejecutar("update cat_pruebaCheckList_atributo set active = 0, fechaModificacion = @ahora, id_usuario_modifico = @u where id_atributo = @a and id_pruebaCheckList = @c",
                                   "@ahora", Now, "@u", l_int_usuario, "@a", l_int_id, "@c", l_int_checklist)
                    l_obj_atributo.a_bol_active = False
                    Dim l_str_error As String = l_obj_atributo.f_strActivar(Nothing)
                    Return If(l_str_error = "", "ok|" & l_int_id, l_str_error)
                End If
                With l_obj_atributo
                    .a_str_atributo = f_str_valor(p_dtr_atributo("nombre"))
                    If f_str_valor(p_dtr_atributo("codigo")) <> "" Then .a_str_atributo_codigo = f_str_valor(p_dtr_atributo("codigo"))
                    .a_bol_esVariable = f_bol_valor(p_dtr_atributo("esVariable"))
                    .a_bol_esObligatorio = f_bol_valor(p_dtr_atributo("obligatorio"))
                    .a_dbl_valorMinimo = f_dbl_numeroPlantilla(p_dtr_atributo("valormin"))
                    .a_dbl_ValorMaximo = f_dbl_numeroPlantilla(p_dtr_atributo("valormax"))
                    .a_int_id_tipoAtributo = f_int_valor(p_dtr_atributo("tipo"))
                    .a_int_id_seccionAtributo = f_int_valor(p_dtr_atributo("id_seccionAtributo"))
                End With
                Dim l_str_resultado As String = If(l_int_id > 0, l_obj_atributo.f_strActualizar(Nothing), l_obj_atributo.f_strInsertar(l_str_uid, l_str_eid, Nothing))
                If l_str_resultado <> "" Then Return l_str_resultado
                l_int_id = l_obj_atributo.a_int_id
                If l_int_checklist > 0 Then
                    Dim l_int_enlace As Integer = f_int_valor(f_obj_escalar("select id from cat_pruebaCheckList_atributo where id_atributo = @a and id_pruebaCheckList = @c and active = 1 order by id", "@a", l_int_id, "@c", l_int_checklist))
                    If l_int_enlace > 0 Then
                        f_int_ejecutar("update cat_pruebaCheckList_atributo set orden = @o, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @id", "@o", f_int_valor(p_dtr_atributo("orden")), "@ahora", Now, "@u", l_int_usuario, "@id", l_int_enlace)
                    Else
                        f_int_ejecutar("insert into cat_pruebaCheckList_atributo (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, id_atributo, id_pruebaCheckList, orden) values (@eid, @uid, 1, @ahora, @ahora, @u, @u, @a, @c, @o)",
                                       "@eid", l_str_eid, "@uid", l_str_uid, "@ahora", Now, "@u", l_int_usuario, "@a", l_int_id, "@c", l_int_checklist, "@o", f_int_valor(p_dtr_atributo("orden")))
                    End If
                End If
                If p_dtt_opciones IsNot Nothing Then
                    For Each l_drw As DataRow In p_dtt_opciones.Rows
                        Dim l_str As String = f_str_manipularOpcionesAtributo(f_str_valor(l_drw("id")), f_str_valor(l_drw("active")), f_str_valor(l_drw("nombre")), f_int_valor(l_drw("orden")), l_int_id, l_str_uid, l_str_eid, l_int_usuario)
                        If Not l_str.StartsWith("ok|") Then Return l_str
                        l_drw("id") = l_str.Split("|"c)(1)
                    Next
                End If
                Return "ok|" & l_int_id
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Duplica la plantilla (checklist) con el nombre y código dados: la plantilla nueva lleva los mismos atributos en el
        ''' mismo orden. Devuelve "ok|id de la plantilla nueva" o el error.
        ''' </summary>
        Public Shared Function f_str_duplicarChecklist(ByVal p_str_id As String, ByVal p_str_nombre As String, ByVal p_str_codigo As String, ByVal p_obj_uid As Object, ByVal p_obj_eid As Object, ByVal p_obj_usuario As Object) As String
            Dim l_int_origen As Integer = f_int_valor(p_str_id)
            If l_int_origen <= 0 Then Return "Plantilla no válida"
            Dim l_str_resultado As String = f_str_manipularChecklist("0", "true", p_str_nombre, p_str_codigo, True, p_obj_uid, p_obj_eid, p_obj_usuario)
            If Not l_str_resultado.StartsWith("ok|") Then Return l_str_resultado
            Try
                f_int_ejecutar("insert into cat_pruebaCheckList_atributo (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, id_atributo, id_pruebaCheckList, orden, valorDefecto)" &
                               " select @eid, @uid, 1, @ahora, @ahora, @u, @u, id_atributo, @nueva, orden, valorDefecto from cat_pruebaCheckList_atributo where id_pruebaCheckList = @origen and active = 1 order by orden, id",
                               "@eid", f_str_valor(p_obj_eid), "@uid", f_str_valor(p_obj_uid), "@ahora", Now, "@u", f_int_valor(p_obj_usuario), "@nueva", CInt(l_str_resultado.Split("|"c)(1)), "@origen", l_int_origen)
                Return l_str_resultado
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Duplica la sección en la plantilla: una sección nueva con el mismo nombre, código y orden siguiente, y una copia de cada
        ''' atributo de la sección que está en la plantilla (con sus opciones), en la plantilla con el mismo orden.
        ''' Devuelve "ok|id de la sección nueva" o el error.
        ''' </summary>
        Public Shared Function f_str_duplicarSeccion(ByVal p_int_checklist As Integer, ByVal p_int_seccion As Integer, ByVal p_obj_uid As Object, ByVal p_obj_eid As Object, ByVal p_obj_usuario As Object) As String
            Dim l_str_uid As String = f_str_valor(p_obj_uid), l_str_eid As String = f_str_valor(p_obj_eid)
            Dim l_int_usuario As Integer = f_int_valor(p_obj_usuario)
            Dim l_obj_origen As New capadatos.samm_datos.cat_seccionAtributo(p_int_seccion, l_int_usuario)
            If l_obj_origen.a_int_id <= 0 OrElse p_int_checklist <= 0 Then Return "Sección no válida"
            Try
                Dim l_obj_nueva As New capadatos.samm_datos.cat_seccionAtributo(l_int_usuario)
                l_obj_nueva.a_str_seccionAtributo = l_obj_origen.a_str_seccionAtributo
                l_obj_nueva.a_str_seccionAtributo_codigo = l_obj_origen.a_str_seccionAtributo_codigo
                l_obj_nueva.a_int_id_usoSeccionAtributo = l_obj_origen.a_int_id_usoSeccionAtributo
                l_obj_nueva.a_int_orden = l_obj_origen.a_int_orden + 1
                Dim l_str_error As String = l_obj_nueva.f_strInsertar(l_str_uid, l_str_eid, Nothing)
                If l_str_error <> "" Then Return l_str_error
                For Each l_drw As DataRow In f_dtt_consultar("select a.id, pa.orden from cat_pruebaCheckList_atributo pa inner join cat_atributo a on a.id = pa.id_atributo where pa.id_pruebaCheckList = @c and pa.active = 1 and a.active = 1 and a.id_seccionAtributo = @s order by pa.orden, pa.id",
                                                             "@c", p_int_checklist, "@s", p_int_seccion).Rows
                    Dim l_obj_atributo As New capadatos.samm_datos.cat_atributo(f_int_valor(l_drw("id")), l_int_usuario)
                    l_obj_atributo.a_int_id = 0
                    l_obj_atributo.a_int_id_seccionAtributo = l_obj_nueva.a_int_id
                    l_str_error = l_obj_atributo.f_strInsertar(l_str_uid, l_str_eid, Nothing)
                    If l_str_error <> "" Then Return l_str_error
                    f_int_ejecutar("insert into equ_opcionAtributo (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, opcionAtributo, orden, id_atributo, opcionAtributo_codigo)" &
                                   " select @eid, @uid, 1, @ahora, @ahora, @u, @u, opcionAtributo, orden, @nuevo, opcionAtributo_codigo from equ_opcionAtributo where id_atributo = @a and active = 1 order by orden, id",
                                   "@eid", l_str_eid, "@uid", l_str_uid, "@ahora", Now, "@u", l_int_usuario, "@nuevo", l_obj_atributo.a_int_id, "@a", f_int_valor(l_drw("id")))
                    f_int_ejecutar("insert into cat_pruebaCheckList_atributo (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, id_atributo, id_pruebaCheckList, orden) values (@eid, @uid, 1, @ahora, @ahora, @u, @u, @a, @c, @o)",
                                   "@eid", l_str_eid, "@uid", l_str_uid, "@ahora", Now, "@u", l_int_usuario, "@a", l_obj_atributo.a_int_id, "@c", p_int_checklist, "@o", f_int_valor(l_drw("orden")))
                Next
                Return "ok|" & l_obj_nueva.a_int_id
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Marca (active True) o desmarca la opción como valor por defecto del atributo en las plantillas que lo tienen: el
        ''' valorDefecto de cat_pruebaCheckList_atributo es la lista de ids de opciones marcadas separados por coma, la que lee
        ''' la consulta de opciones marcadas (ServiciosPlantillas.obtenerAtributoOpcionAtributo_checked). La opción debe ser del
        ''' atributo. Devuelve "ok|id de la opción" o el error.
        ''' </summary>
        Public Shared Function f_str_manipularAtributoOpcionesAtributo(ByVal p_bol_active As Boolean, ByVal p_int_atributo As Integer, ByVal p_int_opcion As Integer, ByVal p_obj_uid As Object, ByVal p_obj_eid As Object, ByVal p_obj_usuario As Object) As String
            If f_int_valor(f_obj_escalar("select count(*) from equ_opcionAtributo where id = @o and id_atributo = @a", "@o", p_int_opcion, "@a", p_int_atributo)) = 0 Then Return "noIdentificaAtributo"
            Try
                For Each l_drw As DataRow In f_dtt_consultar("select id, valorDefecto from cat_pruebaCheckList_atributo where id_atributo = @a and active = 1", "@a", p_int_atributo).Rows
                    Dim l_lst As List(Of String) = f_str_valor(l_drw("valorDefecto")).Split(","c).Select(Function(p_str) p_str.Trim()).Where(Function(p_str) p_str <> "").ToList()
                    l_lst.Remove(p_int_opcion.ToString())
                    If p_bol_active Then l_lst.Add(p_int_opcion.ToString())
                    f_int_ejecutar("update cat_pruebaCheckList_atributo set valorDefecto = @v, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @id",
                                   "@v", String.Join(",", l_lst), "@ahora", Now, "@u", f_int_valor(p_obj_usuario), "@id", f_int_valor(l_drw("id")))
                Next
                Return "ok|" & p_int_opcion
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Crea (id 0), actualiza o inactiva (active "false") la plantilla de checklist (cat_pruebaCheckList) con su nombre,
        ''' código y si está activa. Devuelve "ok|id" o el error.
        ''' </summary>
        Public Shared Function f_str_manipularChecklist(ByVal p_str_id As String, ByVal p_str_active As String, ByVal p_str_nombre As String, ByVal p_str_codigo As String, ByVal p_bol_activo As Boolean, ByVal p_obj_uid As Object, ByVal p_obj_eid As Object, ByVal p_obj_usuario As Object) As String
            Try
                Dim l_obj As New capadatos.samm_datos.cat_pruebaCheckList(f_int_valor(p_str_id), f_int_valor(p_obj_usuario))
                If l_obj.a_int_id > 0 AndAlso Not f_bol_valor(p_str_active) Then
                    l_obj.a_bol_active = False
                    Dim l_str_error As String = l_obj.f_strActivar(Nothing)
                    Return If(l_str_error = "", "ok|" & l_obj.a_int_id, l_str_error)
                End If
                If String.IsNullOrWhiteSpace(p_str_nombre) Then Return "El nombre de la plantilla es obligatorio"
                l_obj.a_str_pruebaCheckList = p_str_nombre
                l_obj.a_str_pruebaCheckList_codigo = p_str_codigo
                l_obj.a_bol_activo = p_bol_activo
                Dim l_str_resultado As String = If(l_obj.a_int_id > 0, l_obj.f_strActualizar(Nothing), l_obj.f_strInsertar(f_str_valor(p_obj_uid), f_str_valor(p_obj_eid), Nothing))
                Return If(l_str_resultado = "", "ok|" & l_obj.a_int_id, l_str_resultado)
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Crea (id 0), actualiza o inactiva una opción (equ_opcionAtributo) del atributo con su nombre y orden.
        ''' Devuelve "ok|id" o el error.
        ''' </summary>
        Public Shared Function f_str_manipularOpcionesAtributo(ByVal p_str_id As String, ByVal p_str_active As String, ByVal p_str_nombre As String, ByVal p_int_orden As Integer, ByVal p_int_atributo As Integer, ByVal p_obj_uid As Object, ByVal p_obj_eid As Object, ByVal p_obj_usuario As Object) As String
            Try
                Dim l_obj As New capadatos.samm_datos.equ_opcionAtributo(f_int_valor(p_str_id), f_int_valor(p_obj_usuario))
                If l_obj.a_int_id > 0 AndAlso Not f_bol_valor(p_str_active) Then
                    l_obj.a_bol_active = False
                    Dim l_str_error As String = l_obj.f_strActivar(Nothing)
                    Return If(l_str_error = "", "ok|" & l_obj.a_int_id, l_str_error)
                End If
                l_obj.a_str_opcionAtributo = p_str_nombre
                l_obj.a_int_orden = p_int_orden
                l_obj.a_int_id_atributo = p_int_atributo
                Dim l_str_resultado As String = If(l_obj.a_int_id > 0, l_obj.f_strActualizar(Nothing), l_obj.f_strInsertar(f_str_valor(p_obj_uid), f_str_valor(p_obj_eid), Nothing))
                Return If(l_str_resultado = "", "ok|" & l_obj.a_int_id, l_str_resultado)
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Crea (id 0), actualiza o inactiva (con sus atributos en la plantilla) una sección (cat_seccionAtributo) con su
        ''' nombre, código y orden. Devuelve "ok|id" o el error.
        ''' </summary>
        Public Shared Function f_str_manipularSeccion(ByVal p_int_id As Integer, ByVal p_bol_active As Boolean, ByVal p_str_nombre As String, ByVal p_str_codigo As String, ByVal p_int_orden As Integer, ByVal p_str_checklist As String, ByVal p_obj_uid As Object, ByVal p_obj_eid As Object, ByVal p_obj_usuario As Object) As String
            Try
                Dim l_int_usuario As Integer = f_int_valor(p_obj_usuario)
                Dim l_obj As New capadatos.samm_datos.cat_seccionAtributo(p_int_id, l_int_usuario)
                If l_obj.a_int_id > 0 AndAlso Not p_bol_active Then
                    f_int_ejecutar("update cat_pruebaCheckList_atributo set active = 0, fechaModificacion = @ahora, id_usuario_modifico = @u where id_pruebaCheckList = @c and id_atributo in (select id from cat_atributo where id_seccionAtributo = @s)",
                                   "@ahora", Now, "@u", l_int_usuario, "@c", f_int_valor(p_str_checklist), "@s", l_obj.a_int_id)
                    l_obj.a_bol_active = False
                    Dim l_str_error As String = l_obj.f_strActivar(Nothing)
                    Return If(l_str_error = "", "ok|" & l_obj.a_int_id, l_str_error)
                End If
                l_obj.a_str_seccionAtributo = p_str_nombre
                l_obj.a_str_seccionAtributo_codigo = p_str_codigo
                l_obj.a_int_orden = p_int_orden
                Dim l_str_resultado As String = If(l_obj.a_int_id > 0, l_obj.f_strActualizar(Nothing), l_obj.f_strInsertar(f_str_valor(p_obj_uid), f_str_valor(p_obj_eid), Nothing))
                Return If(l_str_resultado = "", "ok|" & l_obj.a_int_id, l_str_resultado)
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        Private Shared Function f_dbl_numeroPlantilla(ByVal p_obj As Object) As Double
            If p_obj Is Nothing OrElse IsDBNull(p_obj) OrElse Not IsNumeric(p_obj) Then Return 0
            Return CDbl(p_obj)
        End Function
        ''' <summary>
        ''' Replica en la plantilla, la cantidad de veces dada, los atributos (ids separados por coma) que dependen de la lista
        ''' condicional: cada réplica n es una copia de cada atributo (misma sección, tipo y límites, nombre "atributo n", con sus
        ''' opciones) que se agrega a la plantilla al final, en el orden de los atributos. La lista condicional, si se da, debe
        ''' ser un atributo de la plantilla. Devuelve "ok|ids de los atributos creados separados por coma" o el error.
        ''' </summary>
        Public Shared Function f_str_replicarDependientes(ByVal p_int_checklist As Integer, ByVal p_str_atributos As String, ByVal p_int_cantidad As Integer, ByVal p_int_listaCondicional As Integer, ByVal p_obj_uid As Object, ByVal p_obj_eid As Object, ByVal p_obj_usuario As Object) As String
            Dim l_str_uid As String = f_str_valor(p_obj_uid), l_str_eid As String = f_str_valor(p_obj_eid)
            Dim l_int_usuario As Integer = f_int_valor(p_obj_usuario)
            If p_int_checklist <= 0 OrElse p_int_cantidad <= 0 Then Return "Plantilla o cantidad no válida"
            Dim l_lst_atributos As New List(Of Integer)
            For Each l_str As String In If(p_str_atributos, "").Split(","c)
                If IsNumeric(l_str) AndAlso CInt(l_str) > 0 AndAlso Not l_lst_atributos.Contains(CInt(l_str)) Then l_lst_atributos.Add(CInt(l_str))
            Next
            If l_lst_atributos.Count = 0 Then Return "Seleccione los atributos a replicar"
            If p_int_listaCondicional > 0 AndAlso f_int_valor(f_obj_escalar("select count(*) from cat_pruebaCheckList_atributo where id_pruebaCheckList = @c and id_atributo = @a and active = 1", "@c", p_int_checklist, "@a", p_int_listaCondicional)) = 0 Then
                Return "La lista condicional no está en la plantilla"
            End If
            Try
                Dim l_int_orden As Integer = f_int_valor(f_obj_escalar("select coalesce(max(orden), 0) from cat_pruebaCheckList_atributo where id_pruebaCheckList = @c and active = 1", "@c", p_int_checklist))
                Dim l_lst_nuevos As New List(Of String)
                For l_int_n As Integer = 1 To p_int_cantidad
                    For Each l_int_atributo As Integer In l_lst_atributos
                        Dim l_obj_atributo As New capadatos.samm_datos.cat_atributo(l_int_atributo, l_int_usuario)
                        If l_obj_atributo.a_int_id <= 0 Then Return "Atributo no válido: " & l_int_atributo
                        l_obj_atributo.a_int_id = 0
                        l_obj_atributo.a_str_atributo = l_obj_atributo.a_str_atributo & " " & l_int_n
                        If f_str_valor(l_obj_atributo.a_str_atributo_codigo) <> "" Then l_obj_atributo.a_str_atributo_codigo = l_obj_atributo.a_str_atributo_codigo & "_" & l_int_n
                        Dim l_str_error As String = l_obj_atributo.f_strInsertar(l_str_uid, l_str_eid, Nothing)
                        If l_str_error <> "" Then Return l_str_error
                        f_int_ejecutar("insert into equ_opcionAtributo (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, opcionAtributo, orden, id_atributo, opcionAtributo_codigo)" &
                                       " select @eid, @uid, 1, @ahora, @ahora, @u, @u, opcionAtributo, orden, @nuevo, opcionAtributo_codigo from equ_opcionAtributo where id_atributo = @a and active = 1 order by orden, id",
                                       "@eid", l_str_eid, "@uid", l_str_uid, "@ahora", Now, "@u", l_int_usuario, "@nuevo", l_obj_atributo.a_int_id, "@a", l_int_atributo)
                        l_int_orden += 1
                        f_int_ejecutar("insert into cat_pruebaCheckList_atributo (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, id_atributo, id_pruebaCheckList, orden) values (@eid, @uid, 1, @ahora, @ahora, @u, @u, @a, @c, @o)",
                                       "@eid", l_str_eid, "@uid", l_str_uid, "@ahora", Now, "@u", l_int_usuario, "@a", l_obj_atributo.a_int_id, "@c", p_int_checklist, "@o", l_int_orden)
                        l_lst_nuevos.Add(l_obj_atributo.a_int_id.ToString())
                    Next
                Next
                Return "ok|" & String.Join(",", l_lst_nuevos)
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Guarda el reporte de inventario que el móvil hace en la sucursal con una plantilla de inventario (samm_checkdest): una
        ''' tabla por sección respondida, llamada "código de la sección-consecutivo" y recorrida en el orden dado (sección y
        ''' consecutivo), con una fila por respuesta (id_seccion, id_atributo, valor y, si los hay, id_opcionAtributo e
        ''' id_equipo). La sección SUC (la automática de la sucursal, atributos "dfl-campo") actualiza los datos de la sucursal;
        ''' la sección EQU deja cada respuesta como valor del atributo del equipo (equ_equipoAtributo) en la fecha.
        ''' Devuelve "ok|respuestas guardadas" o el error.
        ''' </summary>
        Public Shared Function f_str_cargarReporteInventario(ByVal p_dts_reporte As DataSet, ByVal p_obj_ordenado As Object, ByVal p_int_idSucursal As Integer, ByVal p_str_uid As String, ByVal p_str_eid As String, ByVal p_int_usuario As Integer) As String
            Dim l_dic_camposSucursal As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
                {"sucursal", "sucursal"}, {"codigo", "sucursal_codigo"}, {"telefono", "telefono"}, {"contacto", "contacto"}, {"direccion", "direccion"}, {"fax", "fax"}, {"email", "email"}}
            Dim l_int_guardadas As Integer = 0
            Try
                For Each l_str_tabla As String In CType(p_obj_ordenado, String())
                    Dim l_dtt As DataTable = p_dts_reporte.Tables(l_str_tabla)
                    If l_dtt Is Nothing OrElse Not l_str_tabla.Contains("-") OrElse Not l_dtt.Columns.Contains("id_atributo") Then Continue For
                    Dim l_str_seccion As String = f_str_valor(f_obj_escalar("select seccionAtributo_codigo from cat_seccionAtributo where id = @s", "@s", f_int_valor(l_dtt.Rows(0)("id_seccion")))).Split("-"c)(0).ToUpper()
                    For Each l_drw As DataRow In l_dtt.Rows
                        Dim l_int_atributo As Integer = f_int_valor(l_drw("id_atributo"))
                        Dim l_str_valor As String = If(l_dtt.Columns.Contains("valor"), f_str_valor(l_drw("valor")), "")
                        If l_str_seccion = "SUC" Then
                            Dim l_str_codigo As String = f_str_valor(f_obj_escalar("select atributo_codigo from cat_atributo where id = @a", "@a", l_int_atributo))
                            If Not l_str_codigo.StartsWith("dfl-") OrElse Not l_dic_camposSucursal.ContainsKey(l_str_codigo.Substring(4)) Then Continue For
                            f_int_ejecutar("update ter_sucursal set " & l_dic_camposSucursal(l_str_codigo.Substring(4)) & " = @v, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @s",
                                           "@v", l_str_valor, "@ahora", Now, "@u", p_int_usuario, "@s", p_int_idSucursal)
                        ElseIf l_str_seccion = "EQU" AndAlso l_dtt.Columns.Contains("id_equipo") AndAlso f_int_valor(l_drw("id_equipo")) > 0 Then
                            f_int_ejecutar("insert into equ_equipoAtributo (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, id_equipo, id_atributo, equipoAtributo, id_opcionAtributo, fecha_ff)" &
                                           " values (@eid, @uid, 1, @ahora, @ahora, @u, @u, @e, @a, @v, @o, @ahora)", "@eid", p_str_eid, "@uid", p_str_uid, "@ahora", Now, "@u", p_int_usuario,
                                           "@e", f_int_valor(l_drw("id_equipo")), "@a", l_int_atributo, "@v", l_str_valor, "@o", If(l_dtt.Columns.Contains("id_opcionAtributo"), f_int_valor(l_drw("id_opcionAtributo")), 0))
                        Else
                            Continue For
                        End If
                        l_int_guardadas += 1
                    Next
                Next
                Return "ok|" & l_int_guardadas
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Guarda la foto que el móvil toma de un equipo en el inventario, como la imagen del reporte técnico
        ''' (ws_sammAndroid.f_str_imagen): la segunda tabla trae el id del equipo (y en "consecutivo" la ruta del archivo en el
        ''' móvil, de la que se toma el nombre), la tercera el contenido en base64. Queda como archivo del equipo (gen_archivo),
        ''' su imagen principal si aún no tiene. Devuelve "OK|id del archivo|dirección de la imagen" o el error.
        ''' </summary>
        Public Shared Function f_str_cargarImagenEquipo(ByVal p_dts_reporte As DataSet, ByVal p_str_sitioWeb As String, ByVal p_str_eid As String, ByVal p_str_uid As String, ByVal p_int_usuario As Integer) As String
            Try
                Dim l_int_equipo As Integer = f_int_valor(p_dts_reporte.Tables(1).Rows(0)(0))
                If f_int_valor(f_obj_escalar("select count(*) from equ_equipo where id = @e", "@e", l_int_equipo)) = 0 Then Return "Equipo no válido: " & l_int_equipo
                Dim l_str_archivo As String = "mob" & Now.ToString("yyyyMMddHHmmssfff") & ".png"
                If p_dts_reporte.Tables(1).Columns.Contains("consecutivo") Then l_str_archivo = IO.Path.GetFileName(f_str_valor(p_dts_reporte.Tables(1).Rows(0)("consecutivo")))
                Dim l_bytV_contenido As Byte() = Convert.FromBase64String(f_str_valor(p_dts_reporte.Tables(2).Rows(0)(0)))
                Dim l_bol_principal As Boolean = f_int_valor(f_obj_escalar("select count(*) from gen_archivo where active = 1 and tabla = 'equ_equipo' and idObjeto = @e and esPrincipal = 1", "@e", l_int_equipo)) = 0
                Dim l_int_id As Integer = Equipo.f_int_insertar("insert into gen_archivo (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, archivo, archivoBinario, tabla, idObjeto, esPrincipal, descripcion)" &
                                                                " values (@eid, @uid, 1, @ahora, @ahora, @u, @u, @archivo, @contenido, 'equ_equipo', @e, @principal, 'mob')", "@eid", p_str_eid, "@uid", p_str_uid,
                                                                "@ahora", Now, "@u", p_int_usuario, "@archivo", l_str_archivo, "@contenido", l_bytV_contenido, "@e", l_int_equipo, "@principal", l_bol_principal)
                Return "OK|" & l_int_id & "|" & p_str_sitioWeb & "/archivos/temp/" & l_int_id & "_" & l_str_archivo
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
    End Class
