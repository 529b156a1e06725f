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
        Public Shared Function f_str_manipularAtributoOpcionesAtributo(p_bol_1 As Boolean, p_int_2 As Integer, p_int_3 As Integer, p_obj_4 As Object, p_obj_5 As Object, p_obj_6 As Object) As String
            Throw New NotImplementedException("f_str_manipularAtributoOpcionesAtributo: no está implementada en esta versión de samm_logica.")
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
        Public Shared Function f_str_replicarDependientes(p_int_1 As Integer, p_str_2 As String, p_int_3 As Integer, p_int_4 As Integer, p_obj_5 As Object, p_obj_6 As Object, p_obj_7 As Object) As String
            Throw New NotImplementedException("f_str_replicarDependientes: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_cargarReporteInventario(ByVal p_dts_reporte As DataSet, ByVal p_obj_ordenado As Object, ByVal p_int_idSucursal As Integer, ByVal p_str_uid As String, ByVal p_str_eid As String, ByVal p_int_usuario As Integer) As String
            Throw New NotImplementedException("f_str_cargarReporteInventario: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_cargarImagenEquipo(ByVal p_dts_reporte As DataSet, ByVal p_str_sitioWeb As String, ByVal p_str_eid As String, ByVal p_str_uid As String, ByVal p_int_usuario As Integer) As String
            Throw New NotImplementedException("f_str_cargarImagenEquipo: no está implementada en esta versión de samm_logica.")
        End Function
    End Class
