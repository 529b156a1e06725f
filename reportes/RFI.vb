Imports Microsoft.Practices.EnterpriseLibrary.Data

Namespace samm_logica

    ''' <summary>
    ''' <para>Consultas sobre la definición de los reportes: reporte de un archivo RDL, plantilla y unidad de los
    ''' indicadores, y datos de los subreportes.</para>
    ''' </summary>
    Public NotInheritable Class RFI

        Private Sub New()
        End Sub

        ''' <summary>
        ''' <para>Id del reporte activo cuyo código es la ruta del RDL (p.ej. "formatos/reporteTecnico"), escrita con
        ''' / o con \. Si hay varios, el primero creado; 0 si no hay ninguno (quien llama no ofrece el reporte).</para>
        ''' </summary>
        Public Shared Function f_int_idReporteXRDL(ByVal p_str_rdl As String, ByVal p_str_eid As String) As Integer
            Dim l_str_rdl As String = If(p_str_rdl, "").Replace("\", "/")
            Dim l_obj_bd As Database = f_obj_baseDatos()
            Dim l_obj_id As Object = l_obj_bd.ExecuteScalar(f_obj_comando(l_obj_bd,
                "select id from rep_reporte where active=1 and (reporte_codigo=@rdl or reporte_codigo=@rdlInvertido)" & f_str_filtroEmpresa(p_str_eid) & " order by id",
                "@rdl", l_str_rdl, "@rdlInvertido", l_str_rdl.Replace("/", "\"), "@eid", p_str_eid))
            If l_obj_id Is Nothing OrElse IsDBNull(l_obj_id) Then Return 0
            Return CInt(l_obj_id)
        End Function

        ''' <summary>
        ''' <para>Tipo de plantilla del gráfico de un indicador: el número de campos serie activos del reporte. Con 1 o 2
        ''' series el filtro ofrece columnas, torta y líneas; con otro número, solo columnas.</para>
        ''' </summary>
        Public Shared Function f_int_tipoPlantilla(ByVal p_int_idReporte As Integer, ByVal p_str_eid As String) As Integer
            Dim l_obj_bd As Database = f_obj_baseDatos()
            Return CInt(l_obj_bd.ExecuteScalar(f_obj_comando(l_obj_bd,
                "select count(*) from rep_campoReporte where active=1 and esSerie=1 and id_reporte=@id" & f_str_filtroEmpresa(p_str_eid),
                "@id", p_int_idReporte, "@eid", p_str_eid)))
        End Function

        ''' <summary>
        ''' <para>Unidad del eje Y de un reporte de indicador: el título de su primer indicador activo ("" si el
        ''' reporte no tiene indicador).</para>
        ''' </summary>
        Public Shared Function f_str_unidadIndicador(ByVal p_int_idReporte As Integer, ByVal p_str_eid As String) As String
            Dim l_obj_bd As Database = f_obj_baseDatos()
            Dim l_obj_titulo As Object = l_obj_bd.ExecuteScalar(f_obj_comando(l_obj_bd,
                "select titulo from rep_indicador where active=1 and id_reporte=@id" & f_str_filtroEmpresa(p_str_eid) & " order by id",
                "@id", p_int_idReporte, "@eid", p_str_eid))
            If l_obj_titulo Is Nothing OrElse IsDBNull(l_obj_titulo) Then Return ""
            Return CStr(l_obj_titulo)
        End Function

        ''' <summary>
        ''' <para>Datos de un subreporte. El nombre de la tabla es el código del origen de datos del subreporte
        ''' (rep_origenDato.origenDato_codigo). Su procedimiento se ejecuta con @id igual a cada id distinto de las filas
        ''' recibidas (una vez sin parámetros si no tienen id) y las filas se juntan en una tabla con ese mismo nombre.
        ''' Si no hay origen con ese código (p.ej. "imagen.tabla"), el subreporte usa las filas recibidas.</para>
        ''' </summary>
        Public Shared Function f_dtt_obtenerSubDataSource(ByVal p_dtt_datos As DataTable) As DataTable
            Dim l_obj_bd As Database = f_obj_baseDatos()
            Dim l_obj_procedimiento As Object = l_obj_bd.ExecuteScalar(f_obj_comando(l_obj_bd,
                "select origenDato from rep_origenDato where active=1 and origenDato_codigo=@codigo order by id",
                "@codigo", p_dtt_datos.TableName))
            If l_obj_procedimiento Is Nothing OrElse IsDBNull(l_obj_procedimiento) Then Return p_dtt_datos

            Dim l_dtt_sub As New DataTable(p_dtt_datos.TableName)
            If p_dtt_datos.Columns.Contains("id") Then
                Dim l_lst_ids As New List(Of Object)
                For Each l_dtr As DataRow In p_dtt_datos.Rows
                    If Not IsDBNull(l_dtr("id")) AndAlso Not l_lst_ids.Contains(l_dtr("id")) Then l_lst_ids.Add(l_dtr("id"))
                Next
                For Each l_obj_id As Object In l_lst_ids
                    l_dtt_sub.Merge(f_dtt_ejecutarOrigen(l_obj_bd, CStr(l_obj_procedimiento), {New KeyValuePair(Of String, Object)("id", l_obj_id)}), False, MissingSchemaAction.Add)
                Next
            Else
                l_dtt_sub.Merge(f_dtt_ejecutarOrigen(l_obj_bd, CStr(l_obj_procedimiento), New KeyValuePair(Of String, Object)() {}), False, MissingSchemaAction.Add)
            End If
            l_dtt_sub.TableName = p_dtt_datos.TableName
            Return l_dtt_sub
        End Function
    End Class
End Namespace
