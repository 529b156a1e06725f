''' <summary>
''' Consultas genéricas por tabla que usa la aplicación de técnicos (AppSamm): leen la vista view_&lt;tabla&gt;
''' (o la tabla si no hay vista) con el filtro, orden y campos del llamador.
''' </summary>
Public Module ModuloConsultas

    Private Function f_dtt_consultaTabla(ByVal p_str_tabla As String, ByVal p_str_filtro As String, ByVal p_str_orden As String, ByVal p_str_campos As String, ByVal p_str_eid As String) As DataTable
        Dim l_str_origen As String = If(Aplicacion.f_bol_existeTabla("view_" & p_str_tabla), "view_" & p_str_tabla, p_str_tabla)
        Dim l_str_sql As String = "select " & f_str_campos(p_str_campos) & " from " & l_str_origen & " where 1 = 1"
        If Not String.IsNullOrWhiteSpace(p_str_filtro) Then l_str_sql &= " and (" & p_str_filtro & ")"
        If Not String.IsNullOrEmpty(p_str_eid) AndAlso Aplicacion.f_bol_tablaMultiempresa(p_str_tabla) Then
            Return f_dtt_consultar(l_str_sql & " and eid = @eid" & If(String.IsNullOrWhiteSpace(p_str_orden), "", " order by " & p_str_orden), "@eid", p_str_eid)
        End If
        Return f_dtt_consultar(l_str_sql & If(String.IsNullOrWhiteSpace(p_str_orden), "", " order by " & p_str_orden))
    End Function

    Public Function f_dttseg_sesiones(ByVal p_str_filtro As String, Optional ByVal p_str_orden As String = "", Optional ByVal p_str_campos As String = "", Optional ByVal p_str_eid As String = "") As DataTable
        Return f_dtt_consultaTabla("seg_sesion", p_str_filtro, p_str_orden, p_str_campos, p_str_eid)
    End Function

    Public Function f_dttgui_textoDefectos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_campos As String = "", Optional ByVal p_str_eid As String = "") As DataTable
        Return f_dtt_consultaTabla("gui_textoDefecto", p_str_filtro, p_str_orden, p_str_campos, p_str_eid)
    End Function

    Public Function f_dttgen_bodega_usuarios(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_campos As String = "", Optional ByVal p_str_eid As String = "") As DataTable
        Return f_dtt_consultaTabla("gen_bodega_usuario", p_str_filtro, p_str_orden, p_str_campos, p_str_eid)
    End Function

    Public Function f_dttdoc_centroCostos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_campos As String = "", Optional ByVal p_str_eid As String = "") As DataTable
        Return f_dtt_consultaTabla("doc_centroCosto", p_str_filtro, p_str_orden, p_str_campos, p_str_eid)
    End Function

    Public Function f_dttdoc_tipoDocumentos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_campos As String = "", Optional ByVal p_str_eid As String = "") As DataTable
        Return f_dtt_consultaTabla("doc_tipoDocumento", p_str_filtro, p_str_orden, p_str_campos, p_str_eid)
    End Function

    ''' <summary>Texto seguro para SQL (dobla comillas y quita separadores y comentarios).</summary>
    Public Function f_str_AsegurarSQL(ByVal p_str_texto As String) As String
        Return MiscelaneaBD.f_str_AsegurarSQL(p_str_texto, False)
    End Function

    ''' <summary>Fecha y hora como literal SQL 'yyyy-MM-dd HH:mm:ss'.</summary>
    Public Function f_str_fechaBD_hora(ByVal p_dat_fecha As Date) As String
        Return "'" & p_dat_fecha.ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "'"
    End Function

    ''' <summary>
    ''' Repuestos vigentes para la aplicación: creados después de p_dat_creacion y modificados después de p_dat_modificacion.
    ''' Columnas id, elemento, codigo, activo, edita.
    ''' </summary>
    Public Function f_dtt_repuestosApp(ByVal p_dat_creacion As Date, ByVal p_dat_modificacion As Date) As DataTable
        Return f_dtt_consultar("select c.id, c.catalogo elemento, c.codigoInventario codigo, 1 activo, 1 edita from cat_catalogo c " &
                               "inner join `cat_catalogo.repuesto` r on r.id = c.id where c.active = 1 and r.vigente = 1 " &
                               "and c.fechaCreacion > @creacion and c.fechaModificacion > @modificacion order by c.id",
                               "@creacion", p_dat_creacion, "@modificacion", p_dat_modificacion)
    End Function
End Module
