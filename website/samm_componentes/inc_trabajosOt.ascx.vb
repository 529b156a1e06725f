' Shows the technical reports linked to one work order in a grid, with filters by activity,
' technician and date range, and buttons to create, edit, delete, preview and request a client
' report. s_enlazar runs first: it clears the filters, sets button states and the new-report
' script, then calls s_enlazarGrilla. s_enlazarGrilla copies the order's programming rows into a
' DataTable without repeated report ids. It fills each row from DataViews that are queried once
' and then re-filtered per report. Row selection, the filter controls and the refresh button all
' rebind through s_enlazarGrilla, and selection enables editing through s_permiteEditar; every
' query keys on a_int_idRegistro.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica.samm_notificacion

Namespace samm_componentes
Public Class controles_ort_inc_trabajosOt
    Inherits Componente

    Protected WithEvents btnNuevo As Global.controles.BotonImagen
    Protected WithEvents btn_editar As Global.controles.BotonImagen
    Protected WithEvents btn_eliminar As Global.controles.BotonImagen
    Protected WithEvents btn_informe As Global.controles.BotonImagen
    Protected WithEvents btn_previsualizar As Global.controles.BotonImagen
    Protected WithEvents btn_actualizar As Global.controles.BotonImagen
    Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_fecha As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' Lower bound of the desde_fh filter in f_str_filtro; fec_reportes0 is the upper bound, and a
    ''' date not after 1900-01-01 counts as unset for either.
    ''' </summary>
    Protected WithEvents fec_reportes As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents lbl_hasta As Global.System.Web.UI.WebControls.Label
    Protected WithEvents fec_reportes0 As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents btn_buscarFecha As Global.controles.BotonImagen
    Protected WithEvents lbl_tecnico As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' Its ValorSeleccionado is read as a comma list and sanitised by f_str_listaEnteros;
    ''' a_str_filtroTemporal, set in s_enlazarGrilla, limits which technicians can be picked.
    ''' </summary>
    Protected WithEvents bus_tecnicos As Global.website.samm_controles.controles_general_busquedaAvanzadaMultiple
    Protected WithEvents lbl_actividad As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_actividades As Global.website.samm_controles.controles_general_busquedaAvanzadaMultiple
    Protected WithEvents lbl_duracionHorasHombre As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_duracionHorasHombreTexto As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_duracionOt As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_duracionOtTexto As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_numeroReportes As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_numeroReportesTexto As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' Columns are also addressed by position: index 1 is toggled by f_bln_mostrarColumnaNumReporte
    ''' and index 14 by the print rule, so reordering the markup columns changes what those lines
    ''' hide.
    ''' </summary>
    Protected WithEvents grd_trabajos As Global.System.Web.UI.WebControls.GridView

    Public Overrides Sub s_enlazar(p_id As Integer)

        ' Clearing both searches first means a newly bound order never inherits an activity or
        ' technician filter left from an earlier bind.
        bus_actividades.s_limpiar()
        bus_tecnicos.s_limpiar()
        Dim esCliente As Boolean = samm_logica.Perfil.f_bool_esCliente(samm_web.web.f_str_rolActual(), samm_web.web.f_str_empresaUsuario)
        Dim esProveedor = samm_logica.Perfil.f_bool_esProveedor(samm_web.web.f_str_rolActual(), samm_web.web.f_str_empresaUsuario)
        Dim terceroAuth = samm_logica.Perfil.f_int_terceroAutenticado(samm_web.web.f_int_usuarioActual(), samm_web.web.f_str_empresaActual())

        MyBase.s_enlazar(p_id)
        ' Stays disabled unless s_estadoInicial later finds grid rows and the informe permission.
        btn_informe.Enabled = False

        lbl_actividad.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_actividad_catalogo_actividad")
        lbl_tecnico.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "tecnico")
        lbl_fecha.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "fecha")
        lbl_hasta.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "fechaFinal")

        ' AndAlso keeps f_bln_puedeEditar from being called for an id of zero or less; that case,
        ' and a non-editable order, fall to the Else branch.
        If p_id > 0 AndAlso samm_logica.Documento.f_bln_puedeEditar(p_id) = True Then
            Dim seg As New samm_logica.Seguridad
            seg.s_setPermisos(CInt(samm_web.web.f_str_rolActual))
            'Obtener lista de tablas multiempresa
            Dim lista_multiempresa As Boolean = samm_logica.Aplicacion.f_bol_tablaMultiempresa("ort_reporteTecnico")


            If lista_multiempresa Then
                ' For a multi-company table, creating also needs the current company to be a leaf;
                ' And evaluates both operands even when the first is False.
                btnNuevo.Enabled = samm_web.web.f_bln_empresaActualEsHoja And seg.f_bln_tienePermiso("ort_reporteTecnico", "crear")
            Else
                btnNuevo.Enabled = seg.f_bln_tienePermiso("ort_reporteTecnico", "crear")
            End If
            ' Edit and delete wait for a row selection, which enables them again through
            ' s_permiteEditar.
            btn_editar.Enabled = False
            btn_eliminar.Enabled = False


            'si es cliente o proveedor y tiene un tecnico autenticado no puede realizar acciones sobre el reporte
            If (esCliente Or esProveedor) AndAlso terceroAuth > 0 Then
                ' These lines come after the permission checks, so they override whatever the
                ' permissions granted.
                btn_eliminar.Enabled = False
                btnNuevo.Enabled = False
                btn_editar.Enabled = False
            End If

            ' Returning false blocks the postback until grdTrabajos_Seleccionar replaces this
            ' script with one that opens the selected report.
            btn_editar.OnClientClick = "return false;"


            'evaluar url de formulario de reporte tecnico
            Dim str_redirect As String = samm_web.web.f_str_redirectTechnicalReport("ot=" & p_id)

            ' Three-way choice for the new-report button: a configured redirect URL wins;
            ' otherwise the preference value "1" opens interfaces/servicio/reporte.aspx with idot,
            ' and any other value opens ort_reporteTecnico.aspx with ot. Each script opens a new
            ' tab and returns false so no postback occurs.
            If (Not String.IsNullOrEmpty(str_redirect)) Then
                btnNuevo.OnClientClick = "window.open('" & str_redirect & "','_blank');return false;"
            Else
                Dim str_usarReporteLegalizado As String = samm_web.web.f_str_leerPreferencia(samm_logica.enu_preferencias.ort_usarAppReporteLegalizadoTecnico.ToString)
                If (Not String.IsNullOrWhiteSpace(str_usarReporteLegalizado)) AndAlso (str_usarReporteLegalizado = "1") Then
                    btnNuevo.OnClientClick = "window.open('../../interfaces/servicio/reporte.aspx?idot=" & p_id & "','_blank');return false;"
                Else
                    btnNuevo.OnClientClick = "window.open('../ort/ort_reporteTecnico.aspx?ot=" & p_id & "','_blank');return false;"
                End If

            End If

        Else
            ' Without a positive, editable order all three buttons stay off, but the grid is still
            ' bound below.
            btn_eliminar.Enabled = False
            btnNuevo.Enabled = False
            btn_editar.Enabled = False
        End If

        s_enlazarGrilla()
    End Sub

    ''' <summary>
    ''' Decides whether grid column 1 is shown from the general parameter
    ''' ort_calcularNumReporteTecnico for "ots"; any value other than "0" shows it.
    ''' </summary>
    Private Function f_bln_mostrarColumnaNumReporte() As Boolean
        Dim str_eid = samm_web.web.f_str_empresaActual()

        ' When the current company is not a leaf, the parameter is read for the company stored on
        ' the order itself rather than the current one.
        If samm_web.web.f_bln_empresaActualEsHoja() = False Then
            Dim doc As capadatos.samm_datos.doc_documento_ot
            doc = New capadatos.samm_datos.doc_documento_ot(a_int_idRegistro, -1)
            str_eid = doc.f_str_getEid
        End If
        str_eid = samm_logica.Aplicacion.f_str_parametroGeneral(samm_logica.enu_config.ort_calcularNumReporteTecnico.ToString, "ots", str_eid)

        Return (str_eid <> "0")
    End Function

    ''' <summary>
    ''' Builds the row filter for the main grid query. Example: order 10, activities "3, 5", no
    ''' technician and only a start date give " active=1 and id_tipoprogramacion=6 and
    ''' [id_documento.ot]=10 and [id_catalogo.actividad]in(3,5) and desde_fh&gt;=" plus the
    ''' formatted date.
    ''' </summary>
    Private Function f_str_filtro() As String
        Dim str_filtro As String
        Dim str_consulta As String

        str_filtro = " active=1 and id_tipoprogramacion=6 and [id_documento.ot]=" & a_int_idRegistro
        str_consulta = ""

        If (bus_actividades.ValorSeleccionado <> "") Then
            str_consulta = str_consulta & " and [id_catalogo.actividad]in(" & f_str_listaEnteros(bus_actividades.ValorSeleccionado) & ")"
        End If

        If (bus_tecnicos.ValorSeleccionado <> "") Then
            str_consulta = str_consulta & " and id_usuario in(" & f_str_listaEnteros(bus_tecnicos.ValorSeleccionado) & ")"
        End If

        If (fec_reportes.FechaSeleccionada > #01/01/1900#) Then
            str_consulta = str_consulta & " and desde_fh>=" & capadatos.samm_datos.Idae.f_str_fechaBD(fec_reportes.FechaSeleccionada)
        End If
        If (fec_reportes0.FechaSeleccionada > #01/01/1900#) Then
            str_consulta = str_consulta & " and desde_fh<=" & capadatos.samm_datos.Idae.f_str_fechaBD(fec_reportes0.FechaSeleccionada)
        End If

        ' The order duration labels show a total for the whole order (s_calcularDuracionOT), so
        ' they are hidden whenever any extra filter narrows the rows.
        If (str_consulta <> "") Then
            lbl_duracionOt.Visible = False
            lbl_duracionOtTexto.Visible = False
        Else
            lbl_duracionOt.Visible = True
            lbl_duracionOtTexto.Visible = True
        End If

        Return str_filtro & str_consulta
    End Function

    ''' <summary>
    ''' Keeps only the comma-separated entries that parse as Integer after trimming, rebuilt from
    ''' the parsed value; "4, x,7" becomes "4,7".
    ''' </summary>
    Private Function f_str_listaEnteros(ByVal p_str_valores As String) As String
        Dim lst_ids As New List(Of String)
        Dim int_valor As Integer

        For Each str_valor As String In p_str_valores.Split(","c)
            If Integer.TryParse(str_valor.Trim(), int_valor) Then
                lst_ids.Add(int_valor.ToString())
            End If
        Next

        ' With no valid entry the function returns "-1", so the IN list built by the caller is
        ' never empty.
        If lst_ids.Count = 0 Then
            Return "-1"
        End If
        Return String.Join(",", lst_ids)
    End Function


    Sub s_enlazarGrilla()

        Dim str_columnas_compromisos As String = ""
        Dim str_columnas_falla As String = ""
        Dim str_columnas_recomendaciones As String = ""
        Dim str_columnas_canalAtencion As String = ""
        Dim bln_imprimir As Boolean = True
        Dim dtt_grid As DataTable
        Dim dbl_duracionOT As Double

        ' Limits each search to activities or technicians that appear in this order's active
        ' programming rows of type 6, the same rows f_str_filtro selects.
        bus_actividades.a_str_filtroTemporal = "active = 1 and id in (SELECT [id_catalogo.actividad] FROM ort_programacion where active = 1 and id_tipoProgramacion = 6 and [id_documento.ot] = " & a_int_idRegistro & ")"
        bus_tecnicos.a_str_filtroTemporal = "active = 1 and id_cargo in (select id from seg_cargo where esTecnico=1) and id in (SELECT id_usuario FROM ort_programacion where active = 1 and id_tipoProgramacion = 6 and [id_documento.ot] = " & a_int_idRegistro & ")"

        ' Each optional column is either the real field or the literal '-1' under the same alias;
        ' the column loop below hides a grid column when its string contains "-1".
        Dim seg As New samm_logica.Seguridad
        seg.s_setPermisos(CInt(samm_web.web.f_str_rolActual))
        If seg.f_bln_tienePermiso("inc_trabajosOt", "verCompromisos") = True Then
            str_columnas_compromisos = ",[ort_reporteTecnico_compromisos] as compromisos"
        Else
            str_columnas_compromisos = ",'-1' as compromisos"
        End If

        If seg.f_bln_tienePermiso("inc_trabajosOt", "verRecomendacion") = True Then
            str_columnas_recomendaciones = ",[ort_reporteTecnico_recomendaciones] as recomendaciones"
        Else
            str_columnas_recomendaciones = ",'-1' as recomendaciones"
        End If

        ' str_columnas_falla only drives column visibility and is never added to the select list;
        ' when the permission is granted it stays empty, which keeps the column visible.
        If seg.f_bln_tienePermiso("inc_trabajosOt", "verFalla") = False Then
            str_columnas_falla = ",'-1' as recomendaciones"
        End If

        If seg.f_bln_tienePermiso("inc_trabajosOt", "verCanalAtencion") = True Then
            str_columnas_canalAtencion = ",(select ort_canalAtencion_canalAtencion from view_ort_reporteTecnico where id = id_reporteTecnico) as canalAtencion"
        Else
            str_columnas_canalAtencion = ",'-1' as canalAtencion"
        End If


        If seg.f_bln_tienePermiso("ort_reporteTecnico", "imprimir") = False Then
            bln_imprimir = False
        End If

        Dim dtt_geo As DataTable
        ' Locations of this order's reports, fetched once and searched per grid row with Select on
        ' idobjeto.
        dtt_geo = capadatos.samm_datos.geo_ubicacion.f_dttgeo_ubicaciones("active=1 and tabla='ort_reportetecnico' and idobjeto in( select distinct id_reportetecnico from ort_programacion where active=1 and [id_documento.ot]=" & a_int_idRegistro & ")", "", "", "")

        Dim str_resultados_programacion As String = ""
        Dim reporte_repetido As Boolean = False
        dtt_grid = New DataTable

        ' Headers written as "resourceFile,key" are matched by key and then replaced by the
        ' localised text; headers without a comma are matched by literal words instead.
        For Each col As DataControlField In grd_trabajos.Columns
            If col.HeaderText.Contains(",") Then
                If col.HeaderText.Split(",")(1).Contains("compromiso") Then
                    col.Visible = Not str_columnas_compromisos.Contains("-1")
                End If
                If col.HeaderText.Split(",")(1).Contains("recomendacion") Then
                    col.Visible = Not str_columnas_recomendaciones.Contains("-1")
                End If
                If col.HeaderText.Split(",")(1).Equals("equ_falla_falla") Then
                    col.Visible = Not str_columnas_falla.Contains("-1")
                End If
                If col.HeaderText.Split(",")(1).Equals("ort_canalatencion") Then
                    col.Visible = Not str_columnas_canalAtencion.Contains("-1")
                End If

                col.HeaderText = samm_web.web.f_str_textoDesdeArchivoRecurso(col.HeaderText.Split(",")(0), col.HeaderText.Split(",")(1))
            Else
                If col.HeaderText.Contains("Compromiso") Then
                    col.Visible = Not str_columnas_compromisos.Contains("-1")
                End If
                If col.HeaderText.Contains("Recomendacion") Then
                    col.Visible = Not str_columnas_recomendaciones.Contains("-1")
                End If
                If col.HeaderText.Contains("Falla") Then
                    col.Visible = Not str_columnas_falla.Contains("-1")
                End If
                If col.HeaderText.Contains("Canal Soporte") Then
                    col.Visible = Not str_columnas_canalAtencion.Contains("-1")
                End If


            End If

        Next


        Dim dtt As DataTable
        ' Main query: rows chosen by f_str_filtro, ordered by fechaCreacion, with the report id
        ' exposed as id, an empty geo placeholder, and the permission-dependent columns spliced
        ' in.
        dtt = capadatos.samm_datos.ort_programacion.f_dttort_programaciones(f_str_filtro, "fechaCreacion", "id_reporteTecnico as 'id','' as geo,[ort_reporteTecnico_reporteTecnico_codigo] as numero,[ort_reporteTecnico_trabajos] as trabajos" & str_columnas_compromisos & str_columnas_recomendaciones & str_columnas_canalAtencion & ",[doc_documento_ot_documento_codigo]as documento_codigo", samm_web.web.f_str_empresaActual("ort_reporteTecnico"))

        ' dtt_grid takes the query's schema so matching rows can be copied column by column.
        For Each col As DataColumn In dtt.Columns
            dtt_grid.Columns.Add(col.ColumnName, col.DataType)
        Next

        ' Drops repeated report ids. str_resultados_programacion collects seen ids, each followed
        ' by a comma. For ids 5, 5, 8, the first 5 is kept, the second is flagged and skipped, and
        ' 8 is kept. Rows with id 0 or less are never copied.
        For Each fil As DataRow In dtt.Rows
            If str_resultados_programacion = "" Then
                str_resultados_programacion = str_resultados_programacion & fil.Item("id") & ","
            Else
                Dim array As String() = str_resultados_programacion.Split(",")
                For Each reporte In array
                    If reporte <> "" Then
                        If CInt(reporte) = CInt(fil.Item("id")) Then
                            reporte_repetido = True
                        End If
                    End If
                Next
                If reporte_repetido = False Then
                    str_resultados_programacion = str_resultados_programacion & fil.Item("id") & ","
                End If
            End If

            If reporte_repetido = False And CInt(fil.Item("id")) > 0 Then
                dtt_grid.Rows.Add(dtt_grid.NewRow)
                For Each col As DataColumn In dtt.Columns
                    dtt_grid.Rows(dtt_grid.Rows.Count - 1).Item(col.ColumnName) = fil.Item(col.ColumnName)
                Next
            Else
                ' Resets the flag so a skipped duplicate does not also skip the next row.
                reporte_repetido = False
            End If
        Next


        'SACAR REPORTES DOS VECES
        dtt = Nothing

        ' The seen-id list and flag are reset so the second pass over dtt_grid starts clean.
        str_resultados_programacion = ""

        reporte_repetido = False

        'consulta los reportes de OT que estan en equ_trazabilidad
        capadatos.samm_datos.equ_trazabilidad.f_dttequ_trazabilidades("active=1 and [id_reporteTecnico]>0 and [id_documento]=" & a_int_idRegistro & "", "", _
                                                                            "id_reportetecnico,  (select max(falla) from equ_falla where id in (select id_falla from view_dis_evento where id_evento in (id_evento) )  ) as  equ_falla_falla, (select max(id_falla) from view_dis_evento where id_evento in (id_evento) )  as id_falla", _
                                                                            samm_web.web.f_str_empresaActual("ort_reporteTecnico"))
        ' Running man-hour total for the footer label, summed from each row's horasHombre.
        dbl_duracionOT = 0

        'Reporte figure
        dtt_grid.Columns.Add("duracion")
        ' The computed columns are added after the copy, so they are empty until the second pass
        ' fills them.
        dtt_grid.Columns.Add("horasHombre")
        dtt_grid.Columns.Add("fecha", GetType(DateTime))
        dtt_grid.Columns.Add("tecnicos")
        dtt_grid.Columns.Add("fallas")
        dtt_grid.Columns.Add("actividades")
        dtt_grid.Columns.Add("doc_ot")
        dtt_grid.Columns.Add("link", GetType(String))
        dtt_grid.Columns.Add("link_fallas", GetType(String))
        dtt_grid.Columns.Add("link_actividades", GetType(String))
        dtt_grid.Columns.Add("link_firma", GetType(String))
        dtt_grid.Columns.Add("link_imprimir", GetType(String))
        dtt_grid.Columns.Add("link_imprimirConFirma", GetType(String))

        ' Sets the order-wide duration labels now; the man-hour value label is filled only at the
        ' end of this method.
        s_calcularDuracionOT(a_int_idRegistro)

        'Programación de reportes
        Dim dtvt_repUnicos As New DataView(capadatos.samm_datos.ort_programacion.f_dttort_programaciones("id_reporteTecnico>0 and [id_documento.ot]=" & a_int_idRegistro, "desde_fh", "id,id_reporteTecnico,id_usuario,seg_usuario_nombre as nombre,desde_fh,duracion,'' as geo", samm_web.web.f_str_empresaActual("ort_programacion")), "", "", DataViewRowState.CurrentRows)
        ' All programming rows of this order that have a report, in desde_fh order;
        ' f_str_IdsUnicos turns their distinct report ids into the IN list used by the next
        ' queries, with "-1" when there are none.
        Dim str_ids_unicos As String = f_str_IdsUnicos(dtvt_repUnicos.Table)


        ' Other orders that share these reports; each distinct row becomes a link in doc_ot.
        Dim dtvt_programaciones As New DataView(capadatos.samm_datos.ort_programacion.f_dttort_programaciones("[id_documento.ot]<> " & a_int_idRegistro & " and id_reporteTecnico in (" & IIf(str_ids_unicos = "", "-1", str_ids_unicos) & " )  ", "[id_documento.ot] , [id_reporteTecnico],[doc_documento_ot_prefijo],[doc_documento_ot_documento_numero]", "  distinct [id_documento.ot] , [id_reporteTecnico],[doc_documento_ot_prefijo] as prefijo,[doc_documento_ot_documento_numero] as numero", samm_web.web.f_str_empresaActual("ort_programacion")), "", "", DataViewRowState.CurrentRows)
        ' Faults per report from traceability, joined later into the fallas column.
        Dim dtvt_trazabilidad_fallas As New DataView(capadatos.samm_datos.equ_trazabilidad.f_dttequ_trazabilidades("[id_documento]=" & a_int_idRegistro & " and [id_reporteTecnico]>0", "", " id_reportetecnico,  (select falla from view_equ_falla where id = dis_evento_id_falla )as equ_falla_falla,dis_evento_id_falla as id_falla", samm_web.web.f_str_empresaActual("ort_reporteTecnico")))
        ' Activities per report, made distinct by id_actividad before they are joined.
        Dim dtvt_trazabilidad_actividades As New DataView(capadatos.samm_datos.ort_programacion.f_dttort_programaciones("id_reporteTecnico>0 and [id_documento.ot]=" & a_int_idRegistro, "desde_fh", "id,id_reporteTecnico,[id_catalogo.actividad] as id_actividad,[cat_catalogo.actividad_catalogo.actividad] as actividad", samm_web.web.f_str_empresaActual("ort_programacion")), "", "", DataViewRowState.CurrentRows)
        ' A report counts as signed when any firma row for ort_reporteTecnico has its id as
        ' idObjeto.
        Dim dtvt_firmas As New DataView(capadatos.samm_datos.gen_firma.f_dttgen_firmas("tabla='ort_reporteTecnico' and idObjeto in(" & IIf(str_ids_unicos = "", "-1", str_ids_unicos) & ")", "", "idObjeto as id_reporteTecnico", samm_web.web.f_str_empresaActual("ort_programacion")), "", "", DataViewRowState.CurrentRows)
        Dim bol_firma As Boolean = False
        Dim cont_tec As Integer = 0

        ' The same seen-id check as the first pass. Only rows that are not flagged get the
        ' computed columns, while the geo link and the row counter run for every row.
        For Each repTec As DataRow In dtt_grid.Rows
            If str_resultados_programacion = "" Then
                str_resultados_programacion = str_resultados_programacion & repTec.Item("id") & ","
            Else
                Dim array As String() = str_resultados_programacion.Split(",")
                For Each reporte In array
                    If reporte <> "" Then
                        If CInt(reporte) = CInt(repTec.Item("id")) Then
                            reporte_repetido = True
                        End If
                    End If
                Next
                If reporte_repetido = False Then
                    str_resultados_programacion = str_resultados_programacion & repTec.Item("id") & ","
                End If
            End If

            If reporte_repetido = False Then
                'Reporte figure
                dtvt_repUnicos.RowFilter = "id_reporteTecnico=" & repTec.Item("id")


                ' A report with no programming rows left in the view keeps its computed columns
                ' empty and adds nothing to the total.
                If dtvt_repUnicos.Count > 0 Then
                    Dim link As String = ""
                    ' Item(0) is the earliest start, because the source table was queried ordered
                    ' by desde_fh.
                    repTec.Item("fecha") = dtvt_repUnicos.Item(0).Item("desde_fh")
                    ' f_dbl_duracion sums only the first user's durations, and man-hours multiply
                    ' that by the distinct user count. Example: user A with 1.5 and 0.5 and user B
                    ' with 2 give duracion 2.00 and horasHombre 4.00.
                    repTec.Item("duracion") = FormatNumber(f_dbl_duracion(dtvt_repUnicos.ToTable), 2)
                    repTec.Item("horasHombre") = FormatNumber(repTec.Item("duracion") * f_int_numRegistros(dtvt_repUnicos.ToTable, "id_usuario"), 2)
                    ' Work text is passed through f_str_textoLargoCompleto with 100.
                    repTec.Item("trabajos") = samm_logica.Miscelanea.f_str_textoLargoCompleto(repTec.Item("trabajos"), 100)
                    repTec.Item("link") = "~/forms/ort/ort_reporteTecnico.aspx?n=5&id=" & repTec.Item("id")
                    ' Technician names are made distinct by id_usuario, then joined with <br/> for
                    ' HTML display.
                    repTec.Item("tecnicos") = samm_logica.Miscelanea.f_str_campoToComas(samm_logica.Miscelanea.f_dtt_distinctxcampo(dtvt_repUnicos.ToTable, "id_usuario"), "nombre", "<br/>")
                    'Reporte figure

                    'CONFIGURACION DE LA INFORMACION DE FALLAS

                    dtvt_trazabilidad_fallas.RowFilter = "id_reporteTecnico=" & repTec.Item("id")
                    ' Faults are joined as they come, without a distinct step, unlike technicians
                    ' and activities.
                    repTec.Item("fallas") = samm_logica.Miscelanea.f_str_campoToComas(dtvt_trazabilidad_fallas.ToTable, "equ_falla_falla", "<br/>")
                    repTec.Item("link_fallas") = "~/forms/ort/ort_reporteTecnico.aspx?n=2&id=" & repTec.Item("id")

                    'Genero link de Actividades Realizadas
                    dtvt_trazabilidad_actividades.RowFilter = "id_reporteTecnico=" & repTec.Item("id")
                    repTec.Item("actividades") = samm_logica.Miscelanea.f_str_campoToComas(samm_logica.Miscelanea.f_dtt_distinctxcampo(dtvt_trazabilidad_actividades.ToTable, "id_actividad"), "actividad", "<br/>")
                    repTec.Item("link_actividades") = "~/forms/ort/ort_reporteTecnico.aspx?n=3&id=" & repTec.Item("id")

                    'Genero link de Documentos de OT
                    dtvt_programaciones.RowFilter = "id_reporteTecnico=" & repTec.Item("id")
                    ' Each other order sharing the report becomes an anchor showing
                    ' "prefijo-numero", followed by <br/>; with none, doc_ot stays empty.
                    If dtvt_programaciones.Count > 0 Then
                        For i As Integer = 0 To dtvt_programaciones.Count - 1
                            link = link & "<a style='color:inherit' target='_blank' href='../doc/doc_documento_ot.aspx?id=" & dtvt_programaciones.Item(i)("id_documento.ot") & "'>" & dtvt_programaciones.Item(i)("prefijo") & "-" & dtvt_programaciones.Item(i)("numero") & "</a><br/>"
                        Next
                        repTec.Item("doc_ot") = link
                    End If
                    ' Defaults to False; it becomes True only when printing is not allowed and the
                    ' report is signed.
                    repTec.Item("link_firma") = False
                    'Validar si es necesario lanzar el reporte legalizable o el reporte legalizado
                    If (bln_imprimir) Then
                        Dim firma As String = ""
                        ' Preference value "1" opens exportarReporte.aspx as a PDF in a new
                        ' window; otherwise the popup_ventanaNuevo script is used. Both pass the
                        ' format id from f_int_idFormatoFirmado.
                        If samm_web.web.f_str_leerPreferencia(samm_logica.enu_preferencias.ort_usarReporteLegalizadoTecnico.ToString) = "1" Then
                            firma = "javascript:window.open('../../forms/rep/exportarReporte.aspx?r=" & samm_logica.Reporte.f_int_idFormatoFirmado(repTec.Item("id"), samm_web.web.f_str_empresaActual()) & "&acep=1&t=doc_documento_salida&key=rfi&id=" & repTec.Item("id") & "&exportPDF=1','_blank')"
                        Else
                            firma = "javascript: popup_ventanaNuevo('ort_reporteTecnico','imp',null,null,'&qry=r=" & samm_logica.Reporte.f_int_idFormatoFirmado(repTec.Item("id"), samm_web.web.f_str_empresaActual()) & "|id=" & repTec.Item("id") & "|acep=1');return false;"
                        End If

                        ' Signed reports get the script in link_imprimirConFirma and unsigned ones
                        ' in link_imprimir, so at most one of the two is non-empty.
                        dtvt_firmas.RowFilter = "id_reporteTecnico=" & repTec.Item("id")
                        If dtvt_firmas.Count > 0 Then
                            repTec.Item("link_imprimirConFirma") = firma
                            repTec.Item("link_imprimir") = ""
                        Else
                            repTec.Item("link_imprimir") = firma
                            repTec.Item("link_imprimirConFirma") = ""
                        End If
                    Else
                        ' Without print permission both links stay empty, but a signed report sets
                        ' bol_firma, which keeps column 14 visible.
                        dtvt_firmas.RowFilter = "id_reporteTecnico=" & repTec.Item("id")
                        If (dtvt_firmas.Count > 0) Then
                            bol_firma = True
                            repTec.Item("link_firma") = True
                        End If
                        repTec.Item("link_imprimir") = ""
                        repTec.Item("link_imprimirConFirma") = ""
                    End If

                    ' horasHombre holds formatted text, so CDbl converts it back before summing;
                    ' rows of 4.00 and 1.50 give 5.5.
                    dbl_duracionOT += CDbl(repTec.Item("horasHombre"))
                End If
            End If
            ' Uses the first location found for the report id.
            If dtt_geo.Select("idobjeto=" & repTec.Item("id")).Length > 0 Then
                repTec.Item("geo") = f_str_linkGEO(dtt_geo.Select("idobjeto=" & repTec.Item("id"))(0).Item("id"))
            End If
            ' Counts every row of dtt_grid, which after the first pass holds one row per distinct
            ' positive report id.
            cont_tec += 1
        Next

        ' Bound newest first by the start date taken from the programming rows.
        grd_trabajos.DataSource = New DataView(dtt_grid, "", "fecha desc", DataViewRowState.CurrentRows)
        grd_trabajos.DataBind()

        lbl_numeroReportes.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "ort_programacion_numeroReportes") & ":"
        lbl_numeroReportesTexto.Text = cont_tec


        grd_trabajos.Columns(1).Visible = f_bln_mostrarColumnaNumReporte()
        ' Column 14 is shown when printing is allowed or when at least one report is signed.
        If bln_imprimir = True Or bol_firma = True Then
            grd_trabajos.Columns(14).Visible = True
        Else
            grd_trabajos.Columns(14).Visible = False
        End If

        ' Must follow DataBind, because s_estadoInicial reads grd_trabajos.Rows.Count.
        s_estadoInicial()

        lbl_duracionHorasHombreTexto.Text = dbl_duracionOT & "  " & samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "horas")
    End Sub

    ''' <summary>
    ''' Builds a map query from the stored location text, or from latitude and longitude when the
    ''' text is empty; commas in the numbers become dots, so a locale with decimal commas still
    ''' yields "4.6%20-74.1" style pairs.
    ''' </summary>
    Private Function f_str_linkGEO(ByVal p_int_id As Integer) As String
        Dim link As String
        Dim obj_geo As New capadatos.samm_datos.geo_ubicacion(p_int_id, -1)

        If obj_geo.a_str_ubicacion = "" Then
            link = "http://maps.google.es/?q=" & obj_geo.a_dbl_latitud.ToString.Replace(",", ".") & "%20" & obj_geo.a_dbl_longitud.ToString.Replace(",", ".")
        Else
            link = "http://maps.google.es/?q=" & obj_geo.a_str_ubicacion
        End If

        Return link
    End Function

    ''' <summary>
    ''' Returns the distinct report ids as "5,8,12". An id is skipped when its text followed by a
    ''' comma already appears, and "" is returned when there are none. The final Substring drops the
    ''' trailing comma.
    ''' </summary>
    Private Function f_str_IdsUnicos(ByRef p_dtvt_repUnicos As DataTable) As String
        Dim str_ids_unicos As String = ""
        Dim int_restriccion As Integer = 7500

        For Each fil As DataRow In p_dtvt_repUnicos.Rows
            If str_ids_unicos.Contains(fil.Item("id_reporteTecnico") & ",") = False Then
                str_ids_unicos = str_ids_unicos & fil.Item("id_reporteTecnico") & ","
            End If
        Next


        If str_ids_unicos = "" Then
            Return ""
        End If

        ' Caps the list near 7500 characters by cutting after the first comma at or past that
        ' position, so no id is cut in half. The list always ends with a comma, so IndexOf always
        ' finds one. Example: at length 7510 with that comma at offset 3, 7504 characters are kept
        ' and then trimmed to 7503.
        If str_ids_unicos.Length > int_restriccion Then
            str_ids_unicos = str_ids_unicos.Substring(0, int_restriccion + str_ids_unicos.Substring(int_restriccion, str_ids_unicos.Length - int_restriccion).IndexOf(",") + 1) 'BORRAR ULTIMO ID REPETIDO INCOMPLETO
        End If
        Return str_ids_unicos.Substring(0, str_ids_unicos.Length - 1)
    End Function

    ''' <summary>
    ''' Sums duracion over the rows of the user in the first row only. The table must have at least
    ''' one row, or Rows(0) throws; the caller checks Count &gt; 0 first.
    ''' </summary>
    Function f_dbl_duracion(p_dtt As DataTable) As Double


        Dim dtvt As New DataView(p_dtt, "id_usuario=" & p_dtt.Rows(0).Item("id_usuario"), "", DataViewRowState.CurrentRows)

        Dim resultado As Double = 0

        For Each fil As DataRow In dtvt.ToTable.Rows
            resultado += fil.Item("duracion")
        Next
        Return resultado
    End Function

    ''' <summary>
    ''' Counts distinct values of a field using ArrayList.Contains on the boxed values; ids 4, 4, 9
    ''' give 2.
    ''' </summary>
    Function f_int_numRegistros(p_dtt As DataTable, ByVal p_str_campo As String) As Integer
        Dim array As New ArrayList

        For Each fil As DataRow In p_dtt.Rows
            If array.Contains(fil.Item(p_str_campo)) = False Then
                array.Add(fil.Item(p_str_campo))
            End If
        Next

        Return array.Count

    End Function


    ''' <summary>
    ''' Returns the toolbar to its no-selection state after each bind. informe is enabled by
    ''' permission only when the grid has rows; otherwise it keeps its earlier state, which
    ''' s_enlazar sets to disabled.
    ''' </summary>
    Sub s_estadoInicial()

        grd_trabajos.SelectedIndex = -1
        btn_editar.Enabled = False
        btn_eliminar.Enabled = False
        If grd_trabajos.Rows.Count > 0 Then
            a_obj_seg.s_setPermisos(CInt(samm_web.web.f_str_rolActual))
            btn_informe.Enabled = a_obj_seg.f_bln_tienePermiso("inc_trabajosOt", "informe")
        End If

    End Sub


    ''' <summary>
    ''' Reads the report id from the lbl_id label in the newly selected row. Edit becomes a
    ''' client-side navigation to that report in the same window, and delete asks for confirmation
    ''' after the 'duracion' validation group passes.
    ''' </summary>
    Protected Sub grdTrabajos_Seleccionar(sender As Object, e As GridViewSelectEventArgs) Handles grd_trabajos.SelectedIndexChanging


        Dim lbl_id As Label
        Dim id As Integer
        lbl_id = CType(grd_trabajos.Rows(e.NewSelectedIndex).FindControl("lbl_id"), Label)
        id = CInt(lbl_id.Text)

        btn_editar.OnClientClick = "window.open('../ort/ort_reporteTecnico.aspx?id=" & id & "','_self');return false;"
        btn_eliminar.Attributes("onclick") = "javascript:if (Page_ClientValidate('duracion')){return confirm('" + samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "confirmarEliminar") + "')};"

        s_permiteEditar()

    End Sub

    ''' <summary>
    ''' Clicking anywhere on a data row posts back "Select$index", which raises
    ''' SelectedIndexChanging and so runs grdTrabajos_Seleccionar.
    ''' </summary>
    Protected Sub grd_trabajos_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grd_trabajos.RowDataBound

        If e.Row.RowType = DataControlRowType.DataRow Then

            e.Row.Attributes("OnClick") = Page.ClientScript.GetPostBackClientHyperlink(grd_trabajos, "Select$" & e.Row.RowIndex)

        End If

    End Sub


    ''' <summary>
    ''' Deletes the selected report in two steps: f_bol_eliminarReporteGasto must return true before
    ''' f_str_eliminarReporteTecnico runs, and its returned text is shown. Rebinding then clears the
    ''' selection through s_estadoInicial.
    ''' </summary>
    Protected Sub btn_eliminar_Click(sender As Object, e As ImageClickEventArgs) Handles btn_eliminar.Click
        Dim id As Integer
        Dim lbl_id As Label

        If (grd_trabajos.SelectedIndex > -1) Then
            lbl_id = CType(grd_trabajos.Rows(grd_trabajos.SelectedIndex).FindControl("lbl_id"), Label)
            id = CInt(lbl_id.Text)

            Dim obj_rep = New samm_logica.Reporte


            If (CBool(obj_rep.f_bol_eliminarReporteGasto(id, samm_web.web.f_int_usuarioActual(), samm_web.web.f_str_empresaActual()))) Then

                lbl_mensaje.Text = samm_logica.Reporte.f_str_eliminarReporteTecnico(id, samm_web.web.f_int_usuarioActual, samm_web.web.f_str_empresaActual("doc_itemDocumento"))

                s_enlazarGrilla()
            Else
                lbl_mensaje.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "noEliminaGastoLegalizado")
            End If
        End If

    End Sub


    ''' <summary>
    ''' Opens the client report popup, passing this order's id as its parameter.
    ''' </summary>
    Protected Sub btn_informe_Click(sender As Object, e As ImageClickEventArgs) Handles btn_informe.Click

        With DirectCast(Page, samm_web.FormularioASPX).popup
            .a_bol_mostrarSAMM = True
            .a_str_control = "doc/pop_informeCliente.ascx"
            .a_str_titulo = Resources.res_etiquetas_ort.informeCliente
            .a_str_parametro = CStr(a_int_idRegistro)
            .a_bol_visible = True
        End With

    End Sub

    ''' <summary>
    ''' Rebinds with the current filter values; nothing else is reset.
    ''' </summary>
    Protected Sub btn_actualizar_Click(sender As Object, e As ImageClickEventArgs) Handles btn_actualizar.Click
        s_enlazarGrilla()

    End Sub



    ''' <summary>
    ''' Requests the autosaved report data for this order from the service API with a GET call. The
    ''' Basic authorization header is built from a fixed user name and the session ID, encoded with
    ''' Encoding.Default and then Base64. On success the response body goes to the preview popup; on
    ''' failure it is placed in the errorMostrarBorradores message, which is shown as an alert and
    ''' logged to the console.
    ''' </summary>
    Protected Sub btn_previsualizar_Click(sender As Object, e As ImageClickEventArgs) Handles btn_previsualizar.Click
        Dim str_authorization As String
        Dim obj_webServices As WebServices
        Dim str_requestUri As String
        Dim str_response As String
        Dim str_message As String

        str_requestUri = "/api/servicio/autoguardado/ot/" & a_int_idRegistro
        str_authorization = "Basic " & Convert.ToBase64String(System.Text.Encoding.Default.GetBytes("token@previsualizacion:" & System.Web.HttpContext.Current.Session.SessionID()))

        obj_webServices = New WebServices()
        str_response = obj_webServices.f_str_consumirSAMMAPI("GET", str_requestUri, String.Empty, True, str_authorization)

        If obj_webServices.m_bol_exitoso Then
            'Mostrar modal con previsualización
            s_mostrarPopupPrevisualizacionReporte(str_response)
        Else
            str_message = String.Format(samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "errorMostrarBorradores"), str_response)
            System.Web.UI.ScriptManager.RegisterStartupScript(Page, GetType(System.Web.UI.Page), "", "alert('" + str_message + "');console.log('" + str_message + "');", True)
        End If

    End Sub

    ''' <summary>
    ''' The date, activity and technician filters are read by f_str_filtro, so each change only
    ''' needs a rebind.
    ''' </summary>
    Protected Sub btn_buscarFecha_Click(sender As Object, e As ImageClickEventArgs) Handles btn_buscarFecha.Click
        s_enlazarGrilla()
    End Sub

    Protected Sub bus_actividades_seleccionar(sender As Object, e As System.EventArgs) Handles bus_actividades.seleccionar
        s_enlazarGrilla()
    End Sub


    Protected Sub bus_tecnicos_seleccionar(sender As Object, e As System.EventArgs) Handles bus_tecnicos.seleccionar
        s_enlazarGrilla()
    End Sub


    ''' <summary>
    ''' Edit and delete need both an editable order and the permission. Report access here needs
    ''' an editable order and the informe permission.
    ''' </summary>
    Protected Sub s_permiteEditar()
        ' Called after a row is selected. Unlike s_estadoInicial, informe here also requires an
        ' editable order, and And evaluates every permission even when puedeEditar is False.
        Dim puedeEditar As Boolean = samm_logica.Documento.f_bln_puedeEditar(a_int_idRegistro)

        Dim obj_seg As New samm_logica.Seguridad
        obj_seg.s_setPermisos(CInt(samm_web.web.f_str_rolActual))
        btn_editar.Enabled = (puedeEditar And obj_seg.f_bln_tienePermiso("ort_reporteTecnico", "editar"))
        btn_eliminar.Enabled = (puedeEditar And obj_seg.f_bln_tienePermiso("ort_reporteTecnico", "eliminar"))

        btn_informe.Enabled = (puedeEditar And obj_seg.f_bln_tienePermiso("inc_trabajosOt", "informe"))
    End Sub

    ''' <summary>
    ''' The duration value is for the whole order p_id, which is why f_str_filtro hides these labels
    ''' when filters apply; only the caption of the man-hour label is set here.
    ''' </summary>
    Private Sub s_calcularDuracionOT(ByVal p_id As Integer)

        lbl_duracionOt.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "ort_programacion_duracion") & ":"
        lbl_duracionOtTexto.Text = capadatos.samm_datos.doc_documento_ot.f_str_duracionOT(p_id) & "  " & samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "horas")
        lbl_duracionHorasHombre.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_nombreColumna", "horasHombre") & ":"

    End Sub

    ''' <summary>
    ''' Passes the autosave response text as the popup parameter; unlike the client report popup,
    ''' this one sets a_bol_abreDesdeTab.
    ''' </summary>
    Private Sub s_mostrarPopupPrevisualizacionReporte(ByVal p_str_autoguardado As String)
        Dim fwForm As samm_web.FormularioASPX = DirectCast(Page, samm_web.FormularioASPX)

        fwForm.popup.a_str_control = "/doc/pop_previsualizacionReporte.ascx"
        fwForm.popup.a_str_titulo = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "tituloPrevisualizacionReporte")
        fwForm.popup.a_str_parametro = p_str_autoguardado
        fwForm.popup.a_bol_abreDesdeTab = True
        fwForm.popup.a_bol_mostrarSAMM = True
        fwForm.popup.a_bol_visible = True
    End Sub
End Class
End Namespace
