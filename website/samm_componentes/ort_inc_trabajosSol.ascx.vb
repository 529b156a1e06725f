Imports capadatos
Imports samm_logica
Imports System.Security.Permissions
Imports Microsoft.VisualBasic
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports website.samm_web
Imports website.samm_controles


Namespace samm_componentes
''' <summary>
''' trabajos realizados en cada reporte técnico relacionados en las OTs.
''' </summary>
''' <remarks>trabajos realizados en cada reporte técnico relacionados en las OTs.</remarks>
Partial Class controles_ort_inc_trabajosSol
    Inherits Componente

#Region "Propiedades"


#End Region


#Region "Metodos Sobreecritos"

    ''' <summary>
    ''' Acciones a realizar al enlazar el componente con el registro que lo contiene
    ''' </summary>
    ''' <param name="p_id">Identificador del registro en el cual se invoca el control</param>

    Public Overrides Sub s_enlazar(ByVal p_id As Integer)


        ' The selectors are cleared first so a choice left over from a previous record does not
        ' narrow this one.
        bus_actividades.s_limpiar()

        bus_tecnicos.s_limpiar()


        Perfil.f_bool_esCliente(web.f_str_rolActual(), web.f_str_empresaUsuario())

        Perfil.f_bool_esProveedor(web.f_str_rolActual(), web.f_str_empresaUsuario())

        Perfil.f_int_terceroAutenticado(web.f_int_usuarioActual(), web.f_str_empresaActual())

        Dim dtt_documento = samm_datos.doc_documento.f_dttdoc_documentos("id_documento=" & p_id, "", "id", web.f_str_empresaActual("doc_documento"))
        ' Every query in this control reads a_int_idRegistro, so it must be set before the grid is
        ' bound.
        a_int_idRegistro = p_id

        MyBase.s_enlazar(p_id)


        ' Action buttons stay disabled until a row is selected; s_permiteEditar enables them.
        btn_informe.Enabled = False

        'Obtener el valor actual de la etiqueta tomado del archivo res_metadata.resx
        lbl_actividad.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_actividad_catalogo_actividad")

        lbl_tecnico.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "tecnico")
        lbl_fecha.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "fecha")
        lbl_hasta.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "fechaFinal")



        btn_eliminar.Enabled = False

        btnNuevo.Enabled = False

        btn_editar.Enabled = False


        s_enlazarGrilla()


    End Sub

    Private Function f_bln_mostrarColumnaNumReporte() As Boolean

        Dim vl_str_empresa As String = web.f_str_empresaActual()

        ' For a company that is not a leaf, the parameter is read from the company that owns the
        ' order, not from the current one.
        If Not web.f_bln_empresaActualEsHoja() Then

            Dim docOt As New samm_datos.doc_documento_ot(a_int_idRegistro)

            vl_str_empresa = docOt.f_str_getEid

        End If

        Dim vl_str_validarNumerop As String = Aplicacion.f_str_parametroGeneral(samm_logica.enu_config.numeroReporteTecnico.ToString(), "ots", vl_str_empresa)

        ' Any value other than "0" shows the report-number column, including an empty or missing
        ' parameter.
        Return Not vl_str_validarNumerop = "0"

    End Function

    Private Function f_str_filtro() As String
        Dim vl_str_coincidencias As String
        vl_str_coincidencias = " id_tipoprogramacion=6 and [id_documento.ot] in (select id from doc_documento where id_documento = " & a_int_idRegistro & ")"


        Dim vl_str_filtro As New String("")


        If bus_actividades.ValorSeleccionado <> "" Then
            ' Selector values are put into the SQL as they are, so they are expected to be
            ' comma-separated ids.
            vl_str_filtro &= " and [id_catalogo.actividad]in(" & bus_actividades.ValorSeleccionado & ")"
        End If

        If bus_tecnicos.ValorSeleccionado <> "" Then

            vl_str_filtro &= " and id_usuario in(" & bus_tecnicos.ValorSeleccionado & ")"


        End If


        ' A date at or before 1900-01-01 means no date was picked, so no bound is added.
        If Me.fec_reportes.FechaSeleccionada > #1/1/1900# Then

            vl_str_filtro &= " and desde_fh>=" & samm_datos.Idae.f_str_fechaBD(Me.fec_reportes.FechaSeleccionada)

        End If

        If Me.fec_reportes0.FechaSeleccionada > #1/1/1900# Then

            vl_str_filtro &= " and desde_fh<=" & samm_datos.Idae.f_str_fechaBD((Me.fec_reportes0.FechaSeleccionada))

        End If

        ' The whole-order duration would not match a filtered list, so it is hidden whenever any
        ' filter is active.
        If vl_str_filtro <> "" Then
            Me.lbl_duracionOt.Visible = False
            Me.lbl_duracionOtTexto.Visible = False
        Else
            Me.lbl_duracionOt.Visible = True
            Me.lbl_duracionOtTexto.Visible = True
        End If

        Return vl_str_coincidencias & vl_str_filtro

    End Function

    ''' <summary>
    ''' Enlaza la grilla con el origen de datos
    ''' </summary>
    Sub s_enlazarGrilla()

        Dim vl_str_compromisos As String = ""
        Dim vl_str_recomendKpertura As String = ""
        Dim vl_str_fallas As String = ""
        Dim vl_str_canalAtencion As String = ""
        Dim vl_bln_verBotonImprimir As Boolean = True


        '-INICIO- 21_03_17 
        'Se esta buscando para el componente los reportes técnico que se programaron con los que se relacionaron, es lo mismo que estaba haciendo en el componente controles_ort_programacion, se tiene que hacer de otra forma
        Dim vl_dtv_rep As New DataView(samm_datos.ort_programacion.f_dttort_programaciones("active=1 and ([id_documento.ot] in (select id from doc_documento where id_documento = " & Me.a_int_idRegistro & ") or ort_reporteTecnico_reporteTecnico_codigo='Reporte " & f_str_prefijoNumero().Replace("'", "''") & "') and id_reporteTecnico>0", "desde_fh", "id,id_reporteTecnico,id_usuario,seg_usuario_nombre as nombre,desde_fh,duracion,'' as geo", web.f_str_empresaActual("ort_programacion")))


        Dim vl_str_repUnicos As String = f_str_IdsUnicos(vl_dtv_rep.Table) ' ------ Viene de la función que saca los repotes unicos.

        ' An empty list becomes "-1" so every "in (...)" built from it stays valid SQL. The
        ' queries here only keep report ids above zero, so nothing is selected.
        vl_str_repUnicos = IIf(vl_str_repUnicos = "", "-1", vl_str_repUnicos)


        ' The activity and technician selectors only offer values that occur in the reports listed
        ' for this order.
        Me.bus_actividades.a_str_filtroTemporal = "id in (SELECT [id_catalogo.actividad] FROM view_ort_programacion where id_reporteTecnico in(" & vl_str_repUnicos & "))"

        bus_tecnicos.a_str_filtroTemporal = "seg_cargo_esTecnico=1 And id In (Select id_usuario FROM view_ort_programacion where id_reporteTecnico in(" & vl_str_repUnicos & "))"

        'Consulta si esta autorizado a ver el compromiso de la OT
        Dim vl_obj_seg As New Seguridad()
        Dim vl_bol_verCompromiso As Boolean


        vl_obj_seg.s_setPermisos(web.f_str_rolActual)
        vl_bol_verCompromiso = vl_obj_seg.f_bln_tienePermiso("inc_trabajosOt", "verCompromisos")
        If vl_bol_verCompromiso Then
            ' The "-1" placeholder does two jobs: it fills the column in the query, and the loop
            ' below hides any column whose fragment contains "-1".
            vl_str_compromisos = ",[ort_reporteTecnico_compromisos] As compromisos"
        Else
            'Si no es un perfil autorizado no puede ver la columna compromiso 
            vl_str_compromisos = ",'-1' as compromisos"
        End If

        Dim vl_bol_verRecomendacion As Boolean
        vl_bol_verRecomendacion = vl_obj_seg.f_bln_tienePermiso("inc_trabajosOt", "verRecomendacion")
        If vl_bol_verRecomendacion Then
            vl_str_recomendKpertura = ",[ort_reporteTecnico_recomendaciones] as recomendaciones"
        Else
            vl_str_recomendKpertura = ",'-1' as recomendaciones"

        End If

        Dim vl_bol_verFalla As Boolean
        vl_bol_verFalla = vl_obj_seg.f_bln_tienePermiso("inc_trabajosOt", "verFalla")
        If Not vl_bol_verFalla Then
            ' This value is only read by the column loop to hide the failure column. It is never
            ' added to a query.
            vl_str_fallas = ",'-1' as recomendaciones"

        End If

        Dim vl_bol_verCanalAtencion As Boolean
        vl_bol_verCanalAtencion = vl_obj_seg.f_bln_tienePermiso("inc_trabajosOt", "verCanalAtencion")

        If vl_bol_verCanalAtencion Then
            vl_str_canalAtencion = ",(select ort_canalAtencion_canalAtencion from view_ort_reporteTecnico where id = id_reporteTecnico) as canalAtencion"
        Else
            vl_str_canalAtencion = ",'-1' as canalAtencion"

        End If

        Dim vl_bol_verBotonImprimirReporte As Boolean
        vl_bol_verBotonImprimirReporte = vl_obj_seg.f_bln_tienePermiso("ort_reporteTecnico", "imprimir")

        If Not vl_bol_verBotonImprimirReporte Then
            vl_bln_verBotonImprimir = False
        End If


        Dim vl_dtt_geos As DataTable = samm_datos.geo_ubicacion.f_dttgeo_ubicaciones("tabla='ort_reportetecnico' and idobjeto in(" & vl_str_repUnicos & ")")

        Dim vl_str_validador As String = ""
        Dim vl_bln_validador As Boolean = False
        Dim vl_dtt_Informe As New DataTable()
        For Each vl_fdl_columna As DataControlField In grd_trabajos.Columns         'Recorre cada una de las columnas de la grilla en el ascx
            If vl_fdl_columna.HeaderText.Contains(",") Then    'En la columna del encabezardo del ascx digita una coma y el archivo en que esta el texto para traerlo del recurso
                If vl_fdl_columna.HeaderText.Split(",")(1).Contains("compromiso") Then
                    vl_fdl_columna.Visible = Not vl_str_compromisos.Contains("-1")
                End If
                If vl_fdl_columna.HeaderText.Split(",")(1).Contains("recomendacion") Then
                    vl_fdl_columna.Visible = Not vl_str_recomendKpertura.Contains("-1")
                End If

                If vl_fdl_columna.HeaderText.Split(",")(1).Equals("equ_falla_falla") Then
                    vl_fdl_columna.Visible = Not vl_str_fallas.Contains("-1")
                End If

                If vl_fdl_columna.HeaderText.Split(",")(1).Equals("ort_canalatencion") Then
                    vl_fdl_columna.Visible = Not vl_str_canalAtencion.Contains("-1")
                End If

                ' After this replacement the header no longer holds a comma, so a later call in
                ' the same request falls to the Else branch and matches on the displayed words
                ' instead.
                vl_fdl_columna.HeaderText = web.f_str_textoDesdeArchivoRecurso(vl_fdl_columna.HeaderText.Split(",")(0), vl_fdl_columna.HeaderText.Split(",")(1))
            Else    'Si el encabezado de la columna no digito una coma es porque el texto se encuentra directamente en el ascx
                'Reviso en que columna necesito poner el texto en el recurso
                If vl_fdl_columna.HeaderText.Contains("Compromiso") Then
                    vl_fdl_columna.Visible = Not vl_str_compromisos.Contains("-1")

                End If
                If vl_fdl_columna.HeaderText.Contains("Recomendacion") Then
                    vl_fdl_columna.Visible = Not vl_str_recomendKpertura.Contains("-1")

                End If
                If vl_fdl_columna.HeaderText.Contains("Falla") Then
                    vl_fdl_columna.Visible = Not vl_str_fallas.Contains("-1")
                End If

                If vl_fdl_columna.HeaderText.Contains("Canal Soporte") Then
                    vl_fdl_columna.Visible = Not vl_str_canalAtencion.Contains("-1")
                End If
            End If

            vl_fdl_columna = Nothing
        Next
        '------------------


        Dim vl_dtt_reporteTec As DataTable = samm_datos.ort_programacion.f_dttort_programaciones("id_reporteTecnico In(" & vl_str_repUnicos & ")", "fechaCreacion", "id_reporteTecnico As 'id','' as geo,[ort_reporteTecnico_reporteTecnico_codigo] as numero,[ort_reporteTecnico_trabajos] as trabajos" & vl_str_compromisos & vl_str_recomendKpertura & vl_str_canalAtencion & ",[doc_documento_ot_documento_codigo]as documento_codigo", web.f_str_empresaActual("ort_reporteTecnico"))
        For Each vl_str_colum As DataColumn In vl_dtt_reporteTec.Columns
            vl_dtt_Informe.Columns().Add(vl_str_colum.ColumnName, vl_str_colum.DataType)
        Next
        ' Builds the grid table with one row per report id. A repeated id, or an id of zero or
        ' less, is skipped. The flag is reset after every row so the next row starts unmarked.
        For Each vl_row_Rep As DataRow In vl_dtt_reporteTec.Rows
            If vl_str_validador = "" Then
                vl_str_validador &= vl_row_Rep("id") & ","
            Else
                Dim vl_str_datos As String() = vl_str_validador.Split(",")
                For Each vl_Str_iteracion As String In vl_str_datos
                    If vl_Str_iteracion <> "" Then
                        If CInt(vl_Str_iteracion) = CInt(vl_row_Rep("id")) Then
                            vl_bln_validador = True
                        End If
                    End If
                Next
                If vl_bln_validador = False Then
                    vl_str_validador &= vl_row_Rep("id") & ","
                End If
            End If
            If vl_bln_validador = False And CInt(vl_row_Rep("id")) > 0 Then
                vl_dtt_Informe.Rows().Add(vl_dtt_Informe.NewRow)
                For Each vl_Str_Columnas As DataColumn In vl_dtt_reporteTec.Columns
                    vl_dtt_Informe.Rows(vl_dtt_Informe.Rows.Count - 1)(vl_Str_Columnas.ColumnName) = vl_row_Rep(vl_Str_Columnas.ColumnName)
                Next
                vl_bln_validador = False
            Else
                vl_bln_validador = False
            End If
        Next

        vl_dtt_reporteTec = Nothing
        '------------------
        Dim vl_dtt_evento As DataTable
        vl_str_validador = ""
        vl_bln_validador = False

        '-FIN- 21_03_17
        vl_dtt_evento = samm_datos.equ_trazabilidad.f_dttequ_trazabilidades("[id_documento] in (select id from doc_documento where id_documento = " & Me.a_int_idRegistro & ") and [id_reporteTecnico]>0", "", "id_reportetecnico,  " & _
                                     "(select max(falla) from equ_falla where id in (select id_falla from view_dis_evento where id_evento in (id_evento) )  ) as  equ_falla_falla, " & _
                                      "(select max(id_falla) from view_dis_evento where id_evento in (id_evento) )  as id_falla", web.f_str_empresaActual("ort_reporteTecnico"))


        Dim vl_dbl_duracionOT As Double = 0

        vl_dtt_Informe.Columns().Add("duracion")
        vl_dtt_Informe.Columns().Add("horasHombre")
        vl_dtt_Informe.Columns().Add("fecha", GetType(DateTime))
        vl_dtt_Informe.Columns().Add("tecnicos")
        vl_dtt_Informe.Columns().Add("fallas")
        vl_dtt_Informe.Columns.Add("actividades")
        vl_dtt_Informe.Columns().Add("doc_ot")
        vl_dtt_Informe.Columns().Add("link_id_documento", GetType(String))
        vl_dtt_Informe.Columns().Add("link", GetType(String))
        vl_dtt_Informe.Columns().Add("link_fallas", GetType(String))
        vl_dtt_Informe.Columns().Add("link_actividades", GetType(String))      'aca agrego el campo que se va a utilizar 
        vl_dtt_Informe.Columns().Add("link_firma", GetType(String))
        vl_dtt_Informe.Columns().Add("link_imprimir", GetType(String))
        vl_dtt_Informe.Columns().Add("link_imprimirConFirma", GetType(String))

        s_calcularDuracionOT(Me.a_int_idRegistro)

        Dim vl_dttv_reportes As New DataView(samm_datos.ort_programacion.f_dttort_programaciones("id_reporteTecnico in (" & IIf(vl_str_repUnicos = "", "-1", vl_str_repUnicos) & " )  ", "[id_documento.ot] , [id_reporteTecnico],[doc_documento_ot_prefijo],[doc_documento_ot_documento_numero]", "  distinct [id_documento.ot] , [id_reporteTecnico],[doc_documento_ot_prefijo] as prefijo,[doc_documento_ot_documento_numero] as numero", web.f_str_empresaActual("ort_programacion")))



        Dim vl_dttv_fallas As New DataView(samm_datos.equ_trazabilidad.f_dttequ_trazabilidades("active=1 ", "", " id_reportetecnico, " & _
                                     "(select  falla from view_equ_falla where id = (select id_falla from view_dis_evento where id= id_evento) )as equ_falla_falla ," & _
                                      "(select id_falla from view_dis_evento where id= id_evento )as id_falla ", web.f_str_empresaActual("ort_reporteTecnico")))


        Dim vl_dttv_actividad As New DataView(samm_datos.ort_programacion.f_dttort_programaciones("id_reporteTecnico in (" & IIf(vl_str_repUnicos = "", "-1", vl_str_repUnicos) & " )", "desde_fh", "id,id_reporteTecnico,[id_catalogo.actividad] as id_actividad,[cat_catalogo.actividad_catalogo.actividad] as actividad", web.f_str_empresaActual("ort_programacion")))
        Dim vl_dttv_firmas As New DataView(samm_datos.gen_firma.f_dttgen_firmas("tabla='ort_reporteTecnico' and idObjeto in(" & IIf(vl_str_repUnicos = "", "-1", vl_str_repUnicos) & ")", "", "idObjeto as id_reporteTecnico", web.f_str_empresaActual("ort_programacion")))

        Dim vl_dtt_documentos As DataTable = samm_datos.doc_documento.f_dttdoc_documentos("id in (select id from doc_documento where id_documento = " & Me.a_int_idRegistro & ")", "", "id_documento,prefijo,documento_numero", web.f_str_empresaActual("doc_documento"))

        Dim vl_int_contReportes As Integer = 0
        ' The same duplicate check guards the per-report fill, so a report's dates, links and
        ' hours are set only on its first row.
        For Each vl_dtr_reportes As DataRow In vl_dtt_Informe.Rows

            If vl_str_validador = "" Then
                vl_str_validador &= vl_dtr_reportes("id") & ","
            Else
                Dim vl_str_datos As String() = vl_str_validador.Split(",")
                For Each vl_Str_iteracion As String In vl_str_datos
                    If vl_Str_iteracion <> "" Then
                        If CInt(vl_Str_iteracion) = CInt(vl_dtr_reportes("id")) Then
                            vl_bln_validador = True
                        End If
                    End If
                Next
                If vl_bln_validador = False Then
                    vl_str_validador &= vl_dtr_reportes("id") & ","
                End If
            End If
            If vl_bln_validador = False Then
                ' The source view is sorted by desde_fh and the filter keeps that order, so the
                ' date shown is the report's earliest start.
                vl_dtv_rep.RowFilter = "id_reporteTecnico=" & vl_dtr_reportes("id")
                If vl_dtv_rep.Count > 0 Then
                    Dim strdocumentos As String = ""
                    vl_dtr_reportes("fecha") = vl_dtv_rep.Item(0)("desde_fh")

                    vl_dtr_reportes("duracion") = FormatNumber(f_dbl_duracion(vl_dtv_rep.ToTable()), 2)
                    ' Man-hours are that duration times the number of distinct technicians. A
                    ' first technician with 1.5 and 2 hours, among three technicians, gives 3.50 ×
                    ' 3 = 10.50.
                    vl_dtr_reportes("horasHombre") = FormatNumber(vl_dtr_reportes("duracion") * f_int_numRegistros(vl_dtv_rep.ToTable(), "id_usuario"), 2)
                    vl_dtr_reportes("trabajos") = samm_logica.Miscelanea.f_str_textoLargoCompleto(vl_dtr_reportes("trabajos"), 100)

                    vl_dtr_reportes("link") = "~/forms/ort/ort_reporteTecnico.aspx?n=5&id=" & vl_dtr_reportes("id")
                    vl_dtr_reportes("tecnicos") = Miscelanea.f_str_campoToComas(Miscelanea.f_dtt_distinctxcampo(vl_dtv_rep.ToTable(), "id_usuario"), "nombre", "<br/>")
                    vl_dttv_fallas.RowFilter = "id_reporteTecnico=" & vl_dtr_reportes("id")
                    vl_dtr_reportes("link_id_documento") = ("../../forms/doc/doc_documento_ot.aspx?id=" & Me.a_int_idRegistro)
                    vl_dtr_reportes("fallas") = Miscelanea.f_str_campoToComas(vl_dttv_fallas.ToTable(), "equ_falla_falla", "<br/>")      'agrego al datarow  con la funcion 
                    vl_dtr_reportes("link_fallas") = "~/forms/ort/ort_reporteTecnico.aspx?n=2&id=" & vl_dtr_reportes("id")      'Ingreso el link al campo que se va a llenar
                    vl_dttv_actividad.RowFilter = "id_reporteTecnico=" & vl_dtr_reportes("id")

                    vl_dtr_reportes("actividades") = Miscelanea.f_str_campoToComas(Miscelanea.f_dtt_distinctxcampo(vl_dttv_actividad.ToTable(), "id_actividad"), "actividad", "<br/>")    'aca con la funcion se convierten las actividades en cadena
                    vl_dtr_reportes("link_actividades") = "~/forms/ort/ort_reporteTecnico.aspx?n=3&id=" & vl_dtr_reportes("id")     'aca esta el link con el que des puede acceder al componente 
                    vl_dttv_reportes.RowFilter = "id_reporteTecnico=" & vl_dtr_reportes("id")
                    If vl_dttv_reportes.Count > 0 Then
                        For i As Integer = 0 To vl_dttv_reportes.Count - 1
                            strdocumentos &= "<a style='color:inherit' target='_blank' href='../doc/doc_documento_ot.aspx?id=" & vl_dttv_reportes.Item(i)("id_documento.ot") & "'>" & vl_dttv_reportes.Item(i)("prefijo") & "-" & vl_dttv_reportes.Item(i)("numero") & "</a><br/>"
                        Next
                        vl_dtr_reportes("doc_ot") = strdocumentos

                    End If
                    ' link_firma is only set True for roles that cannot print, where it marks a
                    ' signed report.
                    vl_dtr_reportes("link_firma") = False

                    If vl_bln_verBotonImprimir Then

                        Dim vl_imprimirConFirma As String = ""

                        ' When the preference is "1" the link opens the PDF export directly;
                        ' otherwise it opens the print popup. Both use the signed format for the
                        ' report.
                        If web.f_str_leerPreferencia(samm_logica.enu_preferencias.pvImpresionConFirmasVirtuales.ToString()) = "1" Then
                            vl_imprimirConFirma = "javascript:window.open('../../forms/rep/exportarReporte.aspx?r=" & Reporte.f_int_idFormatoFirmado(vl_dtr_reportes("id"), web.f_str_empresaActual()) & "&acep=1&t=doc_documento_salida&key=rfi&id=" & vl_dtr_reportes("id") & "&exportPDF=1','_blank')"

                        Else
                            vl_imprimirConFirma = "javascript: popup_ventanaNuevo('ort_reporteTecnico','imp',null,null,'&qry=r=" & Reporte.f_int_idFormatoFirmado(vl_dtr_reportes("id"), web.f_str_empresaActual()) & "|id=" & vl_dtr_reportes("id") & "|acep=1');return false;"
                        End If

                        ' A signed report gets the print-with-signature link and an unsigned one
                        ' the plain print link. Only one of the two is ever filled.
                        vl_dttv_firmas.RowFilter = "id_reporteTecnico=" & vl_dtr_reportes("id")

                        If vl_dttv_firmas.Count > 0 Then        'Se pregunta si el reporte tecnico fue firmado, si el link no esta vacio significa que ya fue firmado, si es vacio se muestra el link del icono imprimir
                            vl_dtr_reportes("link_imprimirConFirma") = vl_imprimirConFirma       ' Se necesita que el perfil vea el icono imprimir con firma si ya se firmo el reporte
                            vl_dtr_reportes("link_imprimir") = ""
                        Else
                            vl_dtr_reportes("link_imprimir") = vl_imprimirConFirma
                            vl_dtr_reportes("link_imprimirConFirma") = ""
                        End If
                    Else
                        'si no puede ver imprimir reportes, debe ver un icono si el reporte está firmado
                        vl_dttv_firmas.RowFilter = "id_reporteTecnico=" & vl_dtr_reportes("id")
                        If vl_dttv_firmas.Count > 0 Then
                            vl_dtr_reportes("link_firma") = True
                        End If
                        vl_dtr_reportes("link_imprimir") = ""
                        vl_dtr_reportes("link_imprimirConFirma") = ""

                    End If

                    ' The order total adds the rounded, formatted man-hours of each report that is
                    ' shown, so it follows the two-decimal rounding above.
                    vl_dbl_duracionOT += CDbl(vl_dtr_reportes("horasHombre"))

                End If
            End If
            ' The map link and the counter below sit outside the duplicate check, so they run for
            ' every row in the table.
            If vl_dtt_geos.Select("idobjeto=" & vl_dtr_reportes("id")).Length > 0 Then

                vl_dtr_reportes("geo") = f_str_linkGEO(CInt(vl_dtt_geos.Select("idobjeto=" & vl_dtr_reportes("id"))(0)("id")))
            End If
            ' The number of reports shown in the label is the number of rows in the grid table.
            vl_int_contReportes += 1

        Next

        grd_trabajos.DataSource = New DataView(vl_dtt_Informe, "", "fecha desc", DataViewRowState.CurrentRows)

        grd_trabajos.DataBind()

        lbl_numeroReportes.Text = web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "ort_programacion_numeroReportes") & ":"
        lbl_numeroReportesTexto.Text = vl_int_contReportes

        ' Column positions are fixed by index. Reordering the grid columns in the ascx changes
        ' which columns these lines show or hide.
        grd_trabajos.Columns.Item(1).Visible = f_bln_mostrarColumnaNumReporte()


        If vl_bln_verBotonImprimir Then
            ' Column 14 is shown only to roles with the print permission on ort_reporteTecnico.
            grd_trabajos.Columns.Item(14).Visible = True
        Else
            grd_trabajos.Columns.Item(14).Visible = False
        End If

        s_estadoInicial()

        lbl_duracionHorasHombreTexto.Text = vl_dbl_duracionOT & "  " & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "horas")


    End Sub

    ''' <summary>
    ''' traer el prefijo- numero del documento
    ''' </summary>
    ''' <returns>Un string con el texto prefijo - numero del documento</returns>
    ''' <remarks></remarks>
    Private Function f_str_prefijoNumero() As String

        Dim vl_doc_documento As New samm_datos.doc_documento(Me.a_int_idRegistro)

        Return vl_doc_documento.a_str_prefijo & "-" & vl_doc_documento.a_int_documento_numero.ToString()


    End Function
    ''' <summary>
    ''' retornar link de la ubicacion 
    ''' </summary>
    ''' <param name="p_int_id">id del objeto geo</param>
    ''' <returns>link</returns>
    ''' <remarks></remarks>
    Private Function f_str_linkGEO(ByVal p_int_id As Integer) As String

        Dim vl_str_link As String
        Dim vl_geo_ubicacion As New samm_datos.geo_ubicacion(p_int_id)

        If vl_geo_ubicacion.a_str_ubicacion = "" Then
            ' With no address text, the coordinates are used instead. Decimal commas become dots
            ' for the query, for example "4,71" becomes "4.71", and "%20" separates latitude from
            ' longitude.
            vl_str_link = "http://maps.google.es/?q=" & vl_geo_ubicacion.a_dbl_latitud.ToString.Replace(",", ".") & "%20" & vl_geo_ubicacion.a_dbl_longitud.ToString.Replace(",", ".")


        Else
            vl_str_link = "http://maps.google.es/?q=" & vl_geo_ubicacion.a_str_ubicacion
        End If

        Return vl_str_link

    End Function

    ''' <summary>
    ''' Funcion que a algunas consultas se les devuelve la tabla del resultado 
    ''' y esta función recorre dicha tabla
    ''' que devuelve consultas y busca por la tabla los reportes que son únicos 
    ''' y arma una cadena con dichos ID únicos.
    ''' </summary>
    ''' <param name="p_dtvt_repUnicos">Tabla con los reportes</param>
    ''' <returns>cadena con los id únicos</returns>
    ''' <remarks></remarks>
    Private Function f_str_IdsUnicos(ByRef p_dtvt_repUnicos As DataTable) As String

        Dim vl_str_consulta As String = ""
        Dim vl_str_campo As String = ""
        Dim vl_int_limiteCaracteres As Integer = 7500

        For Each vl_dtr_Fila As DataRow In p_dtvt_repUnicos.Rows

            ' The leading comma makes the check match whole ids only: with "12," already in the
            ' list, id 2 tests ",12," for ",2," and is still added.
            If Not ("," & vl_str_consulta).Contains("," & vl_dtr_Fila("id_reporteTecnico") & ",") Then

                vl_str_consulta &= vl_dtr_Fila("id_reporteTecnico") & ","
            End If

        Next


        If vl_str_consulta = "" Then
            vl_str_campo = ""
        Else     ' -----Esta condición se hace en el caso de que que si son muchos id únicos en la cadena, entonces los corta para que no envie el sql demasiado cargado

            ' Above 7500 characters the id list is shortened, so reports past the cut are left out
            ' of every query built from it: grid, selectors, maps and signatures.
            If vl_str_consulta.Length > vl_int_limiteCaracteres Then

                'hallar el índice donde finaliza
                vl_str_consulta = vl_str_consulta.Substring(0, vl_int_limiteCaracteres + vl_str_consulta.Substring(vl_int_limiteCaracteres, vl_str_consulta.Length - vl_int_limiteCaracteres).IndexOf(",") + 1)

            End If

            ' Drops the trailing comma. Rows with ids 12, 5, 12 give "12,5," and then "12,5". A
            ' table with no rows returns an empty string.
            vl_str_campo = vl_str_consulta.Substring(0, vl_str_consulta.Length - 1)


        End If

        Return vl_str_campo

    End Function
    ''' <summary>
    ''' sumatoria de la duracion del tecnico de la OT gracias al reporte técnico 
    ''' </summary>
    ''' <returns></returns>
    Public Function f_dbl_duracion(ByVal p_dtt As DataTable) As Double
        ' Only rows of the first row's technician are summed, so the duration is one technician's
        ' time, not the sum over all of them. An empty table throws here; the caller only calls it
        ' when the view has rows.
        Dim p_dttv As New DataView(p_dtt, "id_usuario=" & p_dtt.Rows(0)("id_usuario"), "", DataViewRowState.CurrentRows)
        Dim vl_dbl_duracion = 0.0
        For Each vl_dtr As DataRow In p_dttv.ToTable().Rows
            vl_dbl_duracion += vl_dtr("duracion")
        Next
        Return vl_dbl_duracion
    End Function
    Public Function f_int_numRegistros(ByVal p_dtt As DataTable, ByVal p_str_campo As String) As Integer
        Dim vl_arr_validador As New ArrayList

        For Each vl_dtr As DataRow In p_dtt.Rows
            ' ArrayList.Contains compares by Equals, so boxed ids with the same value count once.
            ' A DBNull value also counts as one entry. Ids 7, 9, 7 return 2.
            If Not vl_arr_validador.Contains(vl_dtr(p_str_campo)) Then
                vl_arr_validador.Add(vl_dtr(p_str_campo))
            End If
        Next

        Return vl_arr_validador.Count
    End Function


    ''' <summary>
    ''' Establece el estado inicial para la grilla
    ''' </summary>
    Sub s_estadoInicial()
        ' Each rebind clears the selection. The client report button is enabled only when the grid
        ' has rows and the role has the "informe" permission.
        Me.grd_trabajos.SelectedIndex = -1
        Me.btn_editar.Enabled = False
        Me.btn_eliminar.Enabled = False

        If Me.grd_trabajos.Rows.Count > 0 Then  'Sólo si las filas son mayores a cero, verifica si el usuario puede generar el informe 
            Me.a_obj_seg.s_setPermisos(web.f_str_rolActual)
            'Verifica si el usuario puede generar informe
            Me.btn_informe.Enabled = a_obj_seg.f_bln_tienePermiso("inc_trabajosOt", "informe")
        End If

    End Sub


#End Region


#Region "Métodos"

#End Region


#Region "Eventos"

    ''' <summary>
    ''' Establece los permisos y eventos en la grilla y botones al seleccionar la grilla
    ''' </summary>    
    Protected Sub grdTrabajos_Seleccionar(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewSelectEventArgs) Handles grd_trabajos.SelectedIndexChanging
        Me.btn_editar.OnClientClick = "window.open('../ort/ort_reporteTecnico.aspx?id=" & Me.a_int_idRegistro & "','_self');return false;"
        ' The delete confirmation is only asked after the "duracion" validation group passes on
        ' the client.
        DirectCast(Me.btn_eliminar, WebControl).Attributes("onclick") = "javascript:if (Page_ClientValidate('duracion')){return confirm('" & web.f_str_textoDesdeArchivoRecurso("res_mensajes", "confirmarEliminar") & "')};"
        s_permiteEditar()
    End Sub

    Protected Sub grd_trabajos_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grd_trabajos.RowDataBound

        'BEGIN 25/10/2012:  Se permite Seleccionar las Filas del GridView al Darles Clic
        If (e.Row.RowType = DataControlRowType.DataRow) Then
            ' Clicking anywhere on a data row posts back "Select$index", which raises
            ' SelectedIndexChanging and so enables the buttons.
            e.Row.Attributes("OnClick") = Page.ClientScript.GetPostBackClientHyperlink(CType(Me.grd_trabajos, Control), "Select$" & e.Row.RowIndex)
        End If
        'END 25/10/2012:  Se permite Seleccionar las Filas del GridView al Darles Clic

    End Sub


    ''' <summary>
    ''' Botón para eliminar el reporte de gasto
    ''' </summary>
    Protected Sub btn_eliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_eliminar.Click

        If grd_trabajos.SelectedIndex > -1 Then
            ' The id is read from the lbl_id label of the selected row, so the row template must
            ' keep that control.
            Dim vl_int_idReporte As Integer = CType(grd_trabajos.Rows.Item(grd_trabajos.SelectedIndex).FindControl("lbl_id"), Label).Text
            Dim oReporte As New Reporte
            ' The technical report is deleted only when f_bol_eliminarReporteGasto returns True.
            ' Otherwise a message is shown and the grid is left as it is.
            If CType(oReporte.f_bol_eliminarReporteGasto(vl_int_idReporte, web.f_int_usuarioActual(), web.f_str_empresaActual()), Boolean) = True Then


                lbl_mensaje.Text = Reporte.f_str_eliminarReporteTecnico(vl_int_idReporte, web.f_int_usuarioActual(), web.f_str_empresaActual("doc_itemDocumento"))

                'Se actualiza la grilla
                s_enlazarGrilla()
            Else
                lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "noEliminaGastoLegalizado")

            End If


        End If
    End Sub

    ''' <summary>
    ''' Imprime el Reporte Técnico
    ''' </summary>
    Protected Sub btn_informe_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_informe.Click

        ' This cast requires the host page to be a FormularioASPX exposing a popup control.
        Dim vl_pop As popup = CType(CType(Page, FormularioASPX).popup, popup)

        vl_pop.a_bol_mostrarSAMM = True
        vl_pop.a_str_control = "doc/pop_informeCliente.ascx"
        vl_pop.a_str_titulo = Resources.res_etiquetas_ort.informeCliente
        vl_pop.a_str_parametro = Me.a_int_idRegistro
        vl_pop.a_bol_visible = True

    End Sub


    Protected Sub btn_actualizar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_actualizar.Click
        Me.s_enlazarGrilla()

    End Sub

    Protected Sub btn_buscarFecha_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_buscarFecha.Click
        Me.s_enlazarGrilla()

    End Sub

    Protected Sub bus_actividades_seleccionar(sender As Object, e As System.EventArgs) Handles bus_actividades.seleccionar
        Me.s_enlazarGrilla()
    End Sub

    Protected Sub bus_tecnicos_seleccionar(sender As Object, e As System.EventArgs) Handles bus_tecnicos.seleccionar
        Me.s_enlazarGrilla()
    End Sub

#End Region


#Region "Permisos"

    ''' <summary>
    ''' muestra la imagen de editar solo si cumple con las condiciones
    ''' </summary>
    Protected Sub s_permiteEditar()

        'permite editar si el documento es editable o si el documento está bloqueado y el usuario es el usuario que bloqueó el documento
        Dim vl_bol_permiso As Boolean = Documento.f_bln_puedeEditar(Me.a_int_idRegistro)

        Dim vl_obj_seg As New Seguridad
        vl_obj_seg.s_setPermisos(web.f_str_rolActual)

        ' Edit and delete need both an editable document and the role permission. The report
        ' button only needs the document to be editable.
        Me.btn_editar.Enabled = vl_bol_permiso And vl_obj_seg.f_bln_tienePermiso("ort_reporteTecnico", "editar")
        Me.btn_eliminar.Enabled = vl_bol_permiso And vl_obj_seg.f_bln_tienePermiso("ort_reporteTecnico", "eliminar")
        Me.btn_informe.Enabled = vl_bol_permiso

    End Sub

#End Region

    Private Sub s_calcularDuracionOT(ByVal p_id As Integer)

        'generar sumatoria de la duración (diferencias entre fechas de inicio y final de cada reporte) 
        'de todos los reportes que pertenecen a esta OT

        lbl_duracionOt.Text = web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "ort_programacion_duracion") & ":"
        ' The order duration comes from the document itself, so it ignores the filters and the
        ' man-hours of the grid.
        lbl_duracionOtTexto.Text = samm_datos.doc_documento_ot.f_str_duracionOT(p_id) & "  " & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "horas")
        lbl_duracionHorasHombre.Text = web.f_str_textoDesdeArchivoRecurso("res_nombreColumna", "horasHombre") & ":"


    End Sub


End Class
End Namespace
