Imports System.Web.UI.WebControls
Imports samm_logica
Imports capadatos.samm_datos
Imports website.samm_controles

Namespace samm_web
    Partial Public Class forms_equ_hojavida
        Inherits FormularioASPX

#Region "Documento"

        Protected Sub gri_resultados_documentos_SelectedIndexChanging(sender As Object, e As System.Web.UI.WebControls.GridViewSelectEventArgs) Handles gri_resultados_documentos.SelectedIndexChanging
            Dim str_id As String = CType(sender.Rows(e.NewSelectedIndex).FindControl("lbl_id"), Label).Text
            Dim str_idDocumento As String = str_id
            Dim str_tipoDoc As String
            Dim dtt_tipoDocumento, dtt_documento As DataTable
            lbl_infDet.Visible = False
            str_tipoDoc = "0"

            dtt_tipoDocumento = doc_tipoDocumento.f_dttdoc_tipoDocumentos("id= ( select id_tipodocumento from doc_subtipodocumento where id = (select id_subtipoDocumento from doc_documento where id= " + str_id + " ) )", "", "id", "")
            If dtt_tipoDocumento.Rows.Count > 0 Then
                If Not dtt_tipoDocumento.Rows(0)("id").ToString = "0" Then
                    str_tipoDoc = dtt_tipoDocumento.Rows(0)("id").ToString
                End If
            End If


            Select Case str_tipoDoc
                Case 1
                    Dim dtt_documentoSolicitud As DataTable
                    dtt_documentoSolicitud = doc_documento_solicitud.f_dttdoc_documento_solicitudes("id=" + str_idDocumento, "", "motivoServicio", "")
                    If dtt_documentoSolicitud.Rows.Count <> 0 Then
                        lbl_detalleSolicitud.Text = dtt_documentoSolicitud.Rows(0)("motivoServicio")
                    Else
                        lbl_detalleSolicitud.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "noResultados")
                    End If
                    dtt_documento = doc_documentoComentario.f_dttdoc_documentoComentarios("id_documento= " + str_idDocumento, "", "id,comentario", "")

                    gri_detalleDocumento.a_bln_paginacionNormal = True
                    gri_detalleDocumento.a_bln_tamanioMedio = True
                    gri_detalleDocumento.a_bln_noSeleccionable = True
                    gri_detalleDocumento.s_enlazar(dtt_documento, False)
                    gri_detalleDocumento.Visible = True
                    gri_detalleDocumento4.Visible = False
                    gri_detalleDocumento2.Visible = False
                    lbl_infDet.Visible = True
                    lbl_detalleSolicitud.Visible = True


                Case 2, 3, 7, 5, 6, 8

                    dtt_documento = doc_itemDocumento.f_dttdoc_itemDocumentos("cantidadEjecutado > 0 and id_documento= " + str_idDocumento, "", "id,itemdocumento, cat_catalogo_codigoinventario, valorunitarioejecutado,cantidadejecutado, totalejecutado", "")
                    gri_detalleDocumento2.a_str_columnasTextoCompleto = "cat_catalogo_codigoinventario, valorunitarioejecutado,cantidadejecutado, totalejecutado"
                    gri_detalleDocumento2.a_bln_paginacionNormal = True
                    gri_detalleDocumento2.a_bln_tamanioMedio = True
                    gri_detalleDocumento2.a_bln_noSeleccionable = True


                    gri_detalleDocumento2.s_enlazar(dtt_documento, False)
                    gri_detalleDocumento2.Visible = True
                    gri_detalleDocumento.Visible = False
                    gri_detalleDocumento4.Visible = False
                    lbl_detalleSolicitud.Visible = False

                Case 4

                    dtt_documento = doc_itemDocumento.f_dttdoc_itemDocumentos("cantidadEjecutado > 0 and id_documento= " + str_idDocumento, "", "id,itemdocumento, cat_catalogo_codigoinventario, valorunitarioplaneado,cantidadplaneado, totalplaneado", "")

                    gri_detalleDocumento4.a_bln_paginacionNormal = True
                    gri_detalleDocumento4.a_bln_tamanioMedio = True
                    gri_detalleDocumento4.a_bln_noSeleccionable = True


                    gri_detalleDocumento4.s_enlazar(dtt_documento, False)
                    gri_detalleDocumento2.Visible = False
                    gri_detalleDocumento.Visible = False
                    gri_detalleDocumento4.Visible = True
                    lbl_detalleSolicitud.Visible = False

                Case Else

                    dtt_documento = doc_itemDocumento.f_dttdoc_itemDocumentos("cantidadEjecutado > 0 and id_documento= " + str_idDocumento, "", "id,itemdocumento, cat_catalogo_codigoinventario,valorunitarioplaneado,cantidadplaneado, totalplaneado", "")

                    gri_detalleDocumento.Visible = False
                    gri_detalleDocumento4.Visible = False
                    gri_detalleDocumento2.Visible = False
                    lbl_detalleSolicitud.Visible = False

            End Select
            td_detalle_doc.Visible = True


        End Sub

#End Region


#Region "Repuestos"

        Protected Sub bti_aceptarRep_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptarRep.Click
            Dim dtt_repuestosFiltrados As DataTable
            dtt_repuestosFiltrados = f_dtt_filtrarRepuestos()
            gri_resultados_rep.s_enlazar(dtt_repuestosFiltrados, False)
            gri_resultados_rep.Visible = True
            td_det_rep.Visible = True
            lbl_rep_res.Visible = True
        End Sub

        Public Function f_dtt_filtrarRepuestos(Optional ByVal p_str_columnaLista As String = "") As DataTable
            Dim str_sentenciaIds As String = ""
            Dim dtt_repuesto, dtt_itemsDocFiltrados As DataTable
            Dim str_idItemsFiltro As String

            Dim str_parametro As String
            str_parametro = a_str_tipo_parametro
            Select Case str_parametro
                Case "e"
                    str_sentenciaIds = "id_equipo=" + f_str_listaNumerica(a_str_id_parametro) + " "
                Case "t"
                    str_sentenciaIds = "doc_documento_ot_id_tercero_cliente=" + f_str_listaNumerica(a_str_id_parametro) + " "
                Case "s"
                    str_sentenciaIds = "id_sucursal=" + f_str_listaNumerica(a_str_id_parametro) + " "
            End Select
            str_sentenciaIds += " and active=1 "

            'filtro de fechas en el que se muestra los repuestos
            If Not fec_fechaInicioRep.FechaSeleccionada.ToString = "01/01/0001 00:00" Then
                str_sentenciaIds += "and doc_documento_ot_fecha_fh > " + Idae.f_str_fechaBD_hora(fec_fechaInicioRep.FechaSeleccionada) + " "
            End If

            If Not fec_fechaFinRep.FechaSeleccionada.ToString = "01/01/0001 00:00" Then
                str_sentenciaIds += "and doc_documento_ot_fecha_fh < " + Idae.f_str_fechaBD_hora(fec_fechaFinRep.FechaSeleccionada) + " "
            End If


            'sentencia que filtra el estado del documento
            If rdb_estadoTipoDocRep.SelectedItem.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "abierto") Then
                str_sentenciaIds += "and (doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento_codigo <> 'CER' "
                str_sentenciaIds += "and doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento_codigo <> 'CAN' ) "
            ElseIf rdb_estadoTipoDocRep.SelectedItem.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "cerrado") Then
                str_sentenciaIds += "and doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento_codigo = 'CER' "
            End If
            'filtro de tipo servicio
            If busm_tipoServicioRep.ValorSeleccionado <> Nothing Then
                str_sentenciaIds += "and id_tipoServicio in (" + f_str_listaNumerica(busm_tipoServicioRep.ValorSeleccionado) + ") "
            End If

            str_idItemsFiltro = Miscelanea.f_str_campoToComas(doc_documento_ot.f_dttdoc_documento_otes(str_sentenciaIds, "", "id", ""), "id", ",")

            If p_str_columnaLista = "lista" Then
                If str_idItemsFiltro <> "" Then
                    dtt_itemsDocFiltrados = doc_itemDocumento.f_dttdoc_itemDocumentos("active=1 and id_catalogo =" & gri_resultados_rep.a_int_valorSeleccionado & "and id_documento in ( " + str_idItemsFiltro + " )", "", "id,cantidadejecutado,cantidadPlaneado,id_catalogo,id_documento", "")
                End If
            Else
                If str_idItemsFiltro <> "" Then
                    dtt_itemsDocFiltrados = doc_itemDocumento.f_dttdoc_itemDocumentos("active = 1 and id_documento in(" + str_idItemsFiltro + ") and cat_catalogo_id_subtipoCatalogo in (select id from cat_subtipocatalogo where id_tipocatalogo=2)", "id_catalogo", " id_catalogo", "")

                    If dtt_itemsDocFiltrados.Rows.Count > 0 Then
                        dtt_repuesto = cat_catalogo.f_dttcat_catalogos("id in ( " + Miscelanea.f_str_campoToComas(dtt_itemsDocFiltrados, "id_catalogo", ",") + " )", "", "id, catalogo,catalogo_codigo,codigoInventario,descripcion", "")
                        dtt_repuesto.Columns.Add("doc_itemdocumento_cantidadplaneado")
                        dtt_repuesto.Columns.Add("doc_itemdocumento_cantidadejecutado")

                        Dim str_idRepuesto As String
                        str_idRepuesto = Miscelanea.f_str_campoToComas(dtt_repuesto, "id", ",")
                        Dim dtt_itemsdocumentosrepuesto As New DataTable
                        If str_idRepuesto <> "" Then
                            dtt_itemsdocumentosrepuesto = doc_itemDocumento.f_dttdoc_itemDocumentos("active=1 and id_catalogo in ( " + str_idRepuesto + ") and id_documento in ( " + str_idItemsFiltro + ")", "", "id_documento,id,cantidadejecutado,cantidadPlaneado,id_catalogo", "")
                        Else
                            dtt_itemsdocumentosrepuesto = doc_itemDocumento.f_dttdoc_itemDocumentos("active=1", "", "id,cantidadejecutado,cantidadPlaneado,id_catalogo,id_documento", "")
                        End If
                        'hallando la cantidad planeada y saldo para los repuestos 
                        Dim dtv_repuesto As New DataView(dtt_itemsdocumentosrepuesto)
                        For Each dtr_repuesto As DataRow In dtt_repuesto.Rows
                            dtv_repuesto.RowFilter = "id_catalogo = " & dtr_repuesto("id")
                            Dim num_cantidadEjecutado As Integer = 0
                            Dim num_cantidadPlaneado As Integer = 0
                            For Each dtr_itemRepuesto As DataRow In dtv_repuesto.ToTable.Rows
                                num_cantidadEjecutado += CInt(dtr_itemRepuesto("cantidadejecutado"))
                                num_cantidadPlaneado += CInt(dtr_itemRepuesto("cantidadPlaneado"))
                            Next
                            dtr_repuesto("doc_itemdocumento_cantidadplaneado") = num_cantidadPlaneado
                            dtr_repuesto("doc_itemdocumento_cantidadejecutado") = num_cantidadEjecutado
                        Next
                    Else
                        dtt_repuesto = New DataTable
                    End If
                    Return dtt_repuesto
                Else

                    dtt_itemsDocFiltrados = New DataTable
                End If
            End If

            Return dtt_itemsDocFiltrados

        End Function

        Protected Sub gri_resultados_rep_Seleccionar(sender As Object, e As System.EventArgs) Handles gri_resultados_rep.Seleccionar

            'trabajos efectuados
            Dim str_idDocumentos As String = Miscelanea.f_str_campoToComas(f_dtt_filtrarRepuestos("lista"), "id_documento", ",")
            Dim dtt_trabajos As New DataTable
            Dim dtt_docFiltrados As DataTable
            Dim dtv_itemsDocFiltrados As DataView
            Dim str_idDocumentoFiltro As String

            If str_idDocumentos <> "" Then
                dtt_docFiltrados = doc_documento_ot.f_dttdoc_documento_otes("id in (" + str_idDocumentos + ")", "", "id, doc_documento_ot_total,doc_documento_ot_prefijo, doc_documento_ot_documento_numero,doc_documento_ot_fecha_fh", "")
                str_idDocumentoFiltro = Miscelanea.f_str_campoToComas(dtt_docFiltrados, "id", ",")

                dtv_itemsDocFiltrados = New DataView(doc_itemDocumento.f_dttdoc_itemDocumentos("active=1 and id_catalogo =" & gri_resultados_rep.a_int_valorSeleccionado & " and id_documento in (" + str_idDocumentoFiltro + ") ) Group by id_documento --", "", "id_documento, sum (cantidadejecutado) as cantidadejecutado,sum (cantidadPlaneado) as cantidadPlaneado", ""))

                dtt_trabajos.Columns.Add("total")
                dtt_trabajos.Columns.Add("cantidadPlaneado")
                dtt_trabajos.Columns.Add("fecha")
                dtt_trabajos.Columns.Add("cantidadejecutado")
                dtt_trabajos.Columns.Add("link_name")
                dtt_trabajos.Columns.Add("link_ot", GetType(String))
                Dim numIndice As Integer = 0
                For Each dtr_docum As DataRow In dtt_docFiltrados.Rows

                    dtt_trabajos.Rows.Add()

                    dtt_trabajos.Rows(numIndice)("link_name") = dtr_docum("doc_documento_ot_prefijo") & " - " & dtr_docum("doc_documento_ot_documento_numero")
                    dtt_trabajos.Rows(numIndice)("fecha") = dtr_docum("doc_documento_ot_fecha_fh")
                    dtt_trabajos.Rows(numIndice)("total") = dtr_docum("doc_documento_ot_total")
                    dtt_trabajos.Rows(numIndice)("link_ot") = "~/forms/doc/doc_documento_ot.aspx?id=" & dtr_docum("id")

                    dtv_itemsDocFiltrados.RowFilter = "id_documento = " & dtr_docum("id")

                    dtt_trabajos.Rows(numIndice)("cantidadPlaneado") = dtv_itemsDocFiltrados.ToTable.Rows(0).Item("cantidadPlaneado")
                    dtt_trabajos.Rows(numIndice)("cantidadejecutado") = dtv_itemsDocFiltrados.ToTable.Rows(0).Item("cantidadejecutado")
                    numIndice += 1
                Next
            End If

            lbl_res_detRes.Visible = True
            grd_trabajos.DataSource = dtt_trabajos
            grd_trabajos.DataBind()

        End Sub

#End Region


#Region "Trabajos Realizados"

        Protected Sub bti_aceptar_Trab_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar_Trab.Click

            td_detalle_trab.Visible = False
            Dim dtt_trabajosFiltrados As DataTable
            dtt_trabajosFiltrados = f_dtt_filtrarTrabajos()
            gri_resultados_trab.a_bln_paginacionNormal = True
            gri_resultados_trab.s_enlazar(dtt_trabajosFiltrados, False)
            Label30.Visible = True
            gri_resultados_trab.Visible = True
        End Sub

        Public Function f_dtt_filtrarTrabajos() As DataTable
            Dim dtt_trabajo As DataTable
            Dim str_parametro As String
            str_parametro = a_str_tipo_parametro
            Dim str_idComaceadosReporteT As String
            Dim str_sentenciaOts As String = ""
            Select Case str_parametro
                Case "e"
                    str_sentenciaOts = "id_equipo=" + f_str_listaNumerica(a_str_id_parametro) + " "
                Case "t"
                    str_sentenciaOts = "doc_documento_ot_id_tercero_cliente=" + f_str_listaNumerica(a_str_id_parametro) + " "
                Case "s"
                    str_sentenciaOts = "id_sucursal=" + f_str_listaNumerica(a_str_id_parametro) + " "
            End Select
            str_sentenciaOts += " and active=1 "
            'filtro de fechas en el que se muestra los trabajos
            If Not fec_fechaIni_Trab.FechaSeleccionada.ToString = "01/01/0001 00:00" Then
                str_sentenciaOts += "and doc_documento_ot_fecha_fh > " + Idae.f_str_fechaBD_hora(fec_fechaIni_Trab.FechaSeleccionada) + " "
            End If

            If Not fec_fechaFin_Trab.FechaSeleccionada.ToString = "01/01/0001 00:00" Then
                str_sentenciaOts += "and doc_documento_ot_fecha_fh < " + Idae.f_str_fechaBD_hora(fec_fechaFin_Trab.FechaSeleccionada) + " "
            End If


            If rdb_estadoTipo_trab.SelectedItem.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "abierto") Then
                str_sentenciaOts += "and (doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento_codigo <> 'CER' "
                str_sentenciaOts += "and doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento_codigo <> 'CAN' ) "
            ElseIf rdb_estadoTipo_trab.SelectedItem.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "cerrado") Then
                str_sentenciaOts += "and doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento_codigo = 'CER' "
            End If
            'filtro de tipo servicio
            If busm_tipoServicio_trab.ValorSeleccionado <> Nothing Then
                str_sentenciaOts += "and id_tipoServicio in (" + f_str_listaNumerica(busm_tipoServicio_trab.ValorSeleccionado) + ") "
            End If
            'filtro de palabra clave 
            If txb_palabraclave.Text <> "" Then
                str_sentenciaOts += "and trabajos like '%" + txb_palabraclave.Text.Replace("'", "''") + "%'"
            End If
            Dim dtt_ots As DataTable = doc_documento_ot.f_dttdoc_documento_otes(str_sentenciaOts, "", "id", "")
            str_idComaceadosReporteT = Miscelanea.f_str_campoToComas(dtt_ots, "id", ",")

            'filtro de actividades
            If dtt_ots.Rows.Count > 0 Then
                dtt_trabajo = ort_programacion.f_dttort_programaciones("active = 1 and id_tipoProgramacion=" & 6 & " and [id_documento.ot] in (" + str_idComaceadosReporteT + ") ", "doc_documento_ot_fecha_fh", "distinct id_reporteTecnico as id, id_reporteTecnico as 'reporteTecnico ',doc_documento_ot_fecha_fh,(doc_documento_ot_prefijo + ' - ' + CONVERT(varchar(10), doc_documento_ot_documento_numero)) as doc_documento_documento_numero", "")
                If dtt_trabajo.Rows.Count > 0 Then
                    dtt_trabajo.Columns.Add("ort_programacion_duracion")
                    s_duracion(dtt_trabajo)
                    dtt_trabajo.Columns.Add("seg_usuario_nombre")
                    Dim num_numRegistros As Integer = 0
                    dtt_trabajo.Columns.Add("horasHombre")
                    dtt_trabajo.Columns.Add("fecha")
                    Dim dtt_usuario As DataTable = ort_programacion.f_dttort_programaciones("id_reporteTecnico in ( " + Miscelanea.f_str_campoToComas(dtt_trabajo, "reporteTecnico ", ",") + " ) ", "", "seg_usuario_nombre,desde_fh,id_reportetecnico", "")
                    Dim dtv_usuario As New DataView(dtt_usuario)
                    For Each dtr_dtt_trabajo As DataRow In dtt_trabajo.Rows
                        dtv_usuario.RowFilter = "id_reporteTecnico =  " & dtr_dtt_trabajo("reporteTecnico ")
                        If dtv_usuario.ToTable.Rows.Count > 0 Then
                            num_numRegistros = f_int_numRegistros(dtv_usuario.ToTable, "seg_usuario_nombre")
                            dtr_dtt_trabajo("fecha") = dtv_usuario.ToTable.Rows(0).Item("desde_fh")
                        Else
                            num_numRegistros = 0
                        End If
                        If num_numRegistros > 1 And Not num_numRegistros = 0 Then
                            dtr_dtt_trabajo("seg_usuario_nombre") = num_numRegistros
                            dtr_dtt_trabajo("horasHombre") = dtr_dtt_trabajo("ort_programacion_duracion") * num_numRegistros
                        Else
                            If Not num_numRegistros = 0 Then
                                dtr_dtt_trabajo("seg_usuario_nombre") = dtv_usuario.ToTable.Rows(0).Item("seg_usuario_nombre").ToString
                                dtr_dtt_trabajo("horasHombre") = dtr_dtt_trabajo("ort_programacion_duracion") * num_numRegistros
                            End If
                        End If
                    Next
                End If
            Else
                dtt_trabajo = ort_programacion.f_dttort_programaciones(" [id_documento.ot] =-5 ", "desde_fh", "id,id_reporteTecnico,[doc_documento.ot_documento.ot],id_usuario,seg_usuario_nombre ,desde_fh,duracion", "")
            End If
            Return dtt_trabajo
        End Function

        Public Sub s_duracion(ByRef p_dtt_reporte As DataTable)
            Dim dtt_dur As DataTable
            For Each dtr_trab As DataRow In p_dtt_reporte.Rows
                dtt_dur = ort_programacion.f_dttort_programaciones("id_tipoProgramacion=" & 6 & " and id_reporteTecnico =  " & dtr_trab("reporteTecnico ") & ") group by id_reporteTecnico --", "", "sum (duracion) as duracion", "")
                If dtt_dur.Rows.Count > 0 Then
                    dtr_trab("ort_programacion_duracion") = dtt_dur.Rows(0).Item("duracion").ToString
                Else
                    dtr_trab("ort_programacion_duracion") = "0"
                End If
            Next
        End Sub
        Public Function f_int_numRegistros(ByVal p_dtt As DataTable, ByVal p_str_campo As String) As Integer 'para verificar cuantos tecnicos repetidos hay
            Dim arr_numeroRepetido As New ArrayList
            For Each dtr_row As DataRow In p_dtt.Rows
                If Not arr_numeroRepetido.Contains(dtr_row(p_str_campo)) Then
                    arr_numeroRepetido.Add(dtr_row(p_str_campo))
                End If
            Next
            Return arr_numeroRepetido.Count
        End Function

        Protected Sub gri_resultados_trab_Seleccionar(sender As Object, e As System.EventArgs) Handles gri_resultados_trab.Seleccionar
            Dim dtt_detalle As DataTable = ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & gri_resultados_trab.a_int_valorSeleccionado, "", "id_reporteTecnico as id,ort_reporteTecnico_trabajos as trabajos,ort_reporteTecnico_recomendaciones as recomendaciones,ort_reporteTecnico_compromisos as compromisos", "")

            If Not dtt_detalle Is Nothing Then
                If dtt_detalle.Rows.Count > 0 Then

                    If Not dtt_detalle.Rows(0)("trabajos").ToString = Nothing Then
                        lbl_det_tra_trabajo.Text = dtt_detalle.Rows(0)("trabajos").ToString
                    Else
                        lbl_det_tra_trabajo.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "noResultados")
                    End If

                    If Not dtt_detalle.Rows(0)("recomendaciones").ToString = Nothing Then
                        lbl_det_tra_recomendacion.Text = dtt_detalle.Rows(0)("recomendaciones").ToString
                    Else
                        lbl_det_tra_recomendacion.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "noResultados")
                    End If

                    If Not dtt_detalle.Rows(0)("compromisos").ToString = Nothing Then
                        lbl_det_tra_compromiso.Text = dtt_detalle.Rows(0)("compromisos").ToString
                    Else
                        lbl_det_tra_compromiso.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "noResultados")
                    End If
                    td_detalle_trab.Visible = True
                End If
            End If

        End Sub
#End Region

#Region "actividades"

        Protected Sub bti_aceptar_mov_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar_mov.Click
            f_dtt_filtrarMovimientos()
        End Sub

#End Region

    End Class
End Namespace
