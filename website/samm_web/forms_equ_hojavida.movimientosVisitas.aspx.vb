Imports samm_new.s_clases
Imports samm_logica
Imports capadatos
Imports capadatos.samm_datos
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Globalization

Namespace samm_web
    Partial Public Class forms_equ_hojavida
        Inherits FormularioASPX


#Region "filtro movimientos"
        Public Function f_dtt_filtrarMovimientos() As DataTable
            tr_mov_terSuc.Visible = False
            tr_mov_soporte.Visible = False
            tr_mov_prest.Visible = False
            tr_mov_alquiler.Visible = False
            tr_mov_evento.Visible = False
            tr_mov_padre.Visible = False
            gri_resultado_mov_padre.a_bln_noSeleccionable = True
            gri_resultado_mov_terSec.a_bln_noSeleccionable = True
            gri_resultados_mov_soporte.a_bln_noSeleccionable = True
            equ_trazabilidad.f_dttequ_trazabilidades("id_tipoTrazabilidad<>3 and id_equipo = " & Me.f_str_idParametro(), , "[id_documento.alquiler] as id_alquiler,id_prestamo,id_evento")

            Dim dtt_resultado As DataTable
            Dim tieneHorometro As Boolean = Me.f_bol_tieneHorometro
            Dim dtt_resultado_org As DataTable
            Dim dtt_temp As New DataTable
            Dim str_filtro As String = " and active = 1 "

            If Not Me.fec_fechaFin_mov.FechaSeleccionada.ToString = "01/01/0001 00:00" Then
                str_filtro = str_filtro & "and fecha_ff < " & samm_datos.Quavavan.f_str_fechaBD_hora(Me.fec_fechaFin_mov.FechaSeleccionada) & " "
            End If
            If Not Me.fec_fechaIni_mov.FechaSeleccionada.ToString = "01/01/0001 00:00" Then
                str_filtro = str_filtro & "and fecha_ff > " & samm_datos.Quavavan.f_str_fechaBD_hora(Me.fec_fechaIni_mov.FechaSeleccionada) & " "
            End If
            If tieneHorometro Then 'hay dos formas de presentar los movimientos principales, con o sin horomoetro

                If f_bol_cambioEstadoTraza("horometro") Then
                    dtt_resultado_org = equ_trazabilidad.f_dttequ_trazabilidades("id_tipoTrazabilidad<>3 and id_equipo = " & Me.f_str_idParametro() & str_filtro, "", "fecha_ff as Fecha ,trazabilidad,horometro,ter_tercero_tercero as Tercero,ter_sucursal_sucursal as Sucrsal,equ_equipo_padre_equipo as EquipoPadre,equ_equipo_padre_equipo_serial as EquipoSerial,equ_equipo_padre_nombreContacto as NombreContacto,equ_equipo_padre_ubicacion Ubicacion,equ_equipo_padre_fechaPuestaMarcha_fh as PuestaMarcha")
                    dtt_temp = f_dtt_EliminarRepetidas(dtt_resultado_org, "horometro")
                    grid_resultado_mov_horometro.DataSource = dtt_temp
                    grid_resultado_mov_horometro.DataBind()
                    grid_resultado_mov_horometro.Visible = True
                    tr_mov_horometro.Visible = True
                End If

                If f_bol_cambioEstadoTraza("id_equipo_padre") Then
                    dtt_resultado_org = equ_trazabilidad.f_dttequ_trazabilidades("id_tipoTrazabilidad<>3 and id_equipo_padre> 0 and id_equipo = " & Me.f_str_idParametro() & str_filtro, "", "fecha_ff as Fecha, horometro ,trazabilidad,ter_tercero_tercero as Tercero,ter_sucursal_sucursal as Sucursal,equ_equipo_padre_equipo as EquipoPadre,equ_equipo_padre_equipo_serial as EquipoSerial,equ_equipo_padre_nombreContacto as NombreContacto,equ_equipo_padre_ubicacion Ubicacion,equ_equipo_padre_fechaPuestaMarcha_fh as PuestaMarcha ")
                    dtt_temp = f_dtt_EliminarRepetidas(dtt_resultado_org, "EquipoPadre")
                    grid_resultado_mov_padre.DataSource = dtt_temp
                    grid_resultado_mov_padre.DataBind()
                    grid_resultado_mov_padre.Visible = True
                    tr_mov_padre.Visible = True
                End If
                If f_bol_cambioEstadoTraza("id_sucursal,id_tercero") Then
                    dtt_resultado_org = equ_trazabilidad.f_dttequ_trazabilidades("id_tipoTrazabilidad<>3 and id_equipo = " & Me.f_str_idParametro() & str_filtro, "", "fecha_ff as Fecha ,horometro,trazabilidad,ter_tercero_tercero as Tercero,ter_tercero_tercero_nit as Nit,ter_tercero_direccion as Direccion,ter_tercero_contacto as Contacto,ter_tercero_telefono as Telefono,ter_tercero_tercero_nombreCorto as NombreCorto,ter_sucursal_sucursal as Sucursal,ter_sucursal_contacto as Contacto,ter_sucursal_telefono as TelefonoSuc,ter_sucursal_direccion DireccionSuc")
                    dtt_temp = f_dtt_EliminarRepetidas(dtt_resultado_org, "Tercero")
                    grid_resultado_mov_terSec.DataSource = dtt_temp
                    grid_resultado_mov_terSec.DataBind()
                    grid_resultado_mov_terSec.Visible = True
                    tr_mov_terSuc.Visible = True
                End If
                If f_bol_cambioEstadoTraza("esSoporte") Then
                    dtt_resultado_org = equ_trazabilidad.f_dttequ_trazabilidades("id_tipoTrazabilidad<>3 and id_equipo = " & Me.f_str_idParametro() & str_filtro, "", "fecha_ff as Fecha ,horometro,trazabilidad,esSoporte,ter_tercero_tercero as Tercero,ter_tercero_tercero_nit Nit,ter_tercero_direccion as Direccion,ter_tercero_telefono as Telefono,ter_sucursal_sucursal as Sucursal,ter_sucursal_contacto as ContactoSuc,ter_sucursal_telefono as Telefono,ter_sucursal_direccion as Direccion,doc_documento_documento as Documento,doc_documento_documento_numero as NumeroDocumento")
                    dtt_temp = f_dtt_EliminarRepetidas(dtt_resultado_org, "esSoporte")
                    grid_resultados_mov_soporte.DataSource = dtt_temp
                    grid_resultados_mov_soporte.DataBind()
                    grid_resultados_mov_soporte.Visible = True
                    tr_mov_soporte.Visible = True
                End If
            Else 'no hay horometro
                If f_bol_cambioEstadoTraza("id_equipo_padre") Then
                    dtt_resultado_org = equ_trazabilidad.f_dttequ_trazabilidades("id_tipoTrazabilidad<>3 and id_equipo = " & Me.f_str_idParametro() & str_filtro, "", "fecha_ff as Fecha ,,trazabilidad,ter_tercero_tercero as Tercero,ter_sucursal_sucursal as Sucursal,equ_equipo_padre_equipo as EquipoPadre,equ_equipo_padre_equipo_serial as EquipoSerial,equ_equipo_padre_nombreContacto as NombreContacto,equ_equipo_padre_ubicacion Ubicacion,equ_equipo_padre_fechaPuestaMarcha_fh as PuestaMarcha ")
                    dtt_temp = f_dtt_EliminarRepetidas(dtt_resultado_org, "equ_equipo_padre_equipo")
                    grid_resultado_mov_padre.DataSource = dtt_temp
                    grid_resultado_mov_padre.DataBind()
                    grid_resultado_mov_padre.Visible = True
                    tr_mov_padre.Visible = True
                End If
                If f_bol_cambioEstadoTraza("id_sucursal,id_tercero") Then
                    dtt_resultado_org = equ_trazabilidad.f_dttequ_trazabilidades("id_tipoTrazabilidad<>3 and id_equipo = " & Me.f_str_idParametro() & str_filtro, "", "fecha_ff as Fecha ,trazabilidad,ter_tercero_tercero as Tercero,ter_tercero_tercero_nit as Nit,ter_tercero_direccion as Direccion,ter_tercero_contacto as Contacto,ter_tercero_telefono as Telefono,ter_tercero_tercero_nombreCorto as NombreCorto,ter_sucursal_sucursal as Sucursal,ter_sucursal_contacto as Contacto,ter_sucursal_telefono as TelefonoSuc,ter_sucursal_direccion DireccionSuc")
                    dtt_temp = f_dtt_EliminarRepetidas(dtt_resultado_org, "ter_tercero_tercero")
                    grid_resultado_mov_terSec.DataSource = dtt_temp
                    grid_resultado_mov_terSec.DataBind()
                    grid_resultado_mov_terSec.Visible = True
                    tr_mov_terSuc.Visible = True
                End If
                If f_bol_cambioEstadoTraza("esSoporte") Then
                    dtt_resultado_org = equ_trazabilidad.f_dttequ_trazabilidades("id_tipoTrazabilidad<>3 and id_equipo = " & Me.f_str_idParametro() & str_filtro, "", "fecha_ff as Fecha ,trazabilidad,esSoporte,ter_tercero_tercero as Tercero,ter_tercero_tercero_nit Nit,ter_tercero_direccion as Direccion,ter_tercero_telefono as Telefono,ter_sucursal_sucursal as Sucursal,ter_sucursal_contacto as ContactoSuc,ter_sucursal_telefono as Telefono,ter_sucursal_direccion as Direccion,doc_documento_documento as Documento,doc_documento_documento_numero as NumeroDocumento")
                    dtt_temp = f_dtt_EliminarRepetidas(dtt_resultado_org, "esSoporte")
                    grid_resultados_mov_soporte.DataSource = dtt_temp
                    grid_resultados_mov_soporte.DataBind()
                    grid_resultados_mov_soporte.Visible = True
                    tr_mov_soporte.Visible = True
                End If
            End If

            If f_bol_cambioEstadoTraza("id_evento") Then
                dtt_resultado_org = dis_evento.f_dttdis_eventos("id_equipo = " & Me.f_str_idParametro() & str_filtro.Replace("fecha_ff", "fechaHoraInicio_ff"), "", "id,evento,fechaHoraInicio_ff,duracion_hh,dis_motivoEvento_motivoEvento,seg_usuario_usuario")
                dtt_resultado_org.Columns.Add("link")
                For Each row As DataRow In dtt_resultado_org.Rows
                    row("link") = "~/forms/dis/dis_evento.aspx?id=" & row("id")
                Next
                gri_resultado_mov_evento.DataSource = dtt_resultado_org
                gri_resultado_mov_evento.DataBind()
                gri_resultado_mov_evento.Visible = True
                tr_mov_evento.Visible = True
            End If

            If f_bol_cambioEstadoTraza("id_prestamo") Then
                Dim cadena As String = f_str_campoToComas(equ_prestamo_equipo.f_dttequ_prestamo_equipos("id_equipo = " & Me.f_str_idParametro(), , "id_prestamo"), "id_prestamo", ",")
                If cadena <> "" Then
                    dtt_resultado_org = equ_prestamo.f_dttequ_prestamos("id in ( " & cadena & " )" & str_filtro.Replace("fecha_ff", "fechaPrestamo_ff"), , "id,prestamo,fechaPrestamo_ff,fechaCompromiso_ff, equ_estadoPrestamo_estadoPrestamo")
                    dtt_resultado_org.Columns.Add("link")
                    For Each row As DataRow In dtt_resultado_org.Rows
                        row("link") = "~/forms/equ/equ_prestamo.aspx?id=" & row("id")
                    Next
                    gri_resultados_mov_prest.DataSource = dtt_resultado_org
                    gri_resultados_mov_prest.DataBind()
                    gri_resultados_mov_prest.Visible = True
                    tr_mov_prest.Visible = True
                End If
            End If

            If f_bol_cambioEstadoTraza("[id_documento.alquiler]") Then
                Dim cadena As String = f_str_campoToComas(equ_detalleAlquiler.f_dttequ_detalleAlquileres("id_equipo = " & Me.f_str_idParametro(), , " [id_documento.alquiler] as id_alquiler"), "id_alquiler", ",")
                If cadena <> "" Then
                    dtt_resultado_org = doc_documento_alquiler.f_dttdoc_documento_alquileres("id in ( " & cadena & " )" & str_filtro.Replace("fecha_ff", "doc_documento_alquiler_fecha_fh"), , "id,[documento.alquiler] as alquiler,doc_documento_alquiler_fecha_fh as fechaCompromiso_ff, doc_documento_alquiler_ter_tercero_cliente_tercero as ter_tercero_tercero,doc_documento_alquiler_ter_tercero_cliente_tercero_nit as ter_tercero_tercero_nit,''ter_sucursal_sucursal, doc_documento_alquiler_ter_tercero_cliente_contacto as ter_sucursal_contacto")
                    dtt_resultado_org.Columns.Add("link")
                    For Each row As DataRow In dtt_resultado_org.Rows
                        row("link") = "~/forms/doc/doc_documento_alquiler.aspx?id=" & row("id")
                    Next
                    gri_resultados_mov_alquiler.DataSource = dtt_resultado_org
                    gri_resultados_mov_alquiler.DataBind()
                    gri_resultados_mov_alquiler.Visible = True
                    tr_mov_alquiler.Visible = True
                End If
            End If

            Return New DataTable
        End Function

        Public Function f_dtt_EliminarRepetidas(ByVal p_dtt_trazabilidad As DataTable, ByVal p_str_campocomparacion As String) As DataTable
            Dim dtt_final As New DataTable
            Dim indice As Integer

            For Each columna As DataColumn In p_dtt_trazabilidad.Columns
                dtt_final.Columns.Add(columna.ColumnName)
            Next
            indice = 0
            For Each row As DataRow In p_dtt_trazabilidad.Rows
                If dtt_final.Rows.Count > 0 Then
                    If row(p_str_campocomparacion).ToString() = dtt_final.Rows(indice).Item(p_str_campocomparacion).ToString() Then
                    Else
                        dtt_final.Rows.Add(row.ItemArray)
                        indice = indice + 1
                    End If
                Else
                    dtt_final.Rows.Add(row.ItemArray)
                End If
            Next
            Return dtt_final
        End Function


        Public Function f_bol_tieneHorometro() As Boolean
            'Tenga o no registre horometro de igual formar en el libro de vida presentar la información, 
            'en caso de tener horometro se debe filtrar los parametros como en el libro de vida.
            Dim dtt_equipo As DataTable = equ_equipo.f_dttequ_equipos("id = " & Me.f_str_idParametro(), , "id,[cat_catalogo.equipo_manejaHorometro]")
            If dtt_equipo.Rows.Count <> 0 AndAlso dtt_equipo.Rows(0).Item("cat_catalogo.equipo_manejaHorometro").ToString <> Nothing Then
                If dtt_equipo.Rows(0).Item("cat_catalogo.equipo_manejaHorometro") = True Then

                    Return True
                Else
                    Return True
                End If
            Else : Return True
            End If

        End Function


        Private Function f_str_idParametro() As String
            Dim lng_id As Long
            If Long.TryParse(Me.a_str_id_parametro, NumberStyles.Integer, CultureInfo.InvariantCulture, lng_id) Then
                Return lng_id.ToString(CultureInfo.InvariantCulture)
            End If
            Return "-1"
        End Function


        Public Function f_bol_cambioEstadoTraza(ByVal p_str_campo As String) As Boolean
            If equ_trazabilidad.f_dttequ_trazabilidades(" id_tipoTrazabilidad<>3 " & " and " & " id_equipo = " & Me.f_str_idParametro() & " ) Group by  " & p_str_campo & "--", p_str_campo, p_str_campo, f_str_empresaActual("equ_equipo")).Rows.Count > 1 Then
                Return True
            Else
                Return False
            End If
        End Function


        Protected Sub bti_aceptar_vis_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar_vis.Click
            Dim dtt_contratos As DataTable = Nothing

            Select Case Me.a_str_tipo_parametro
                Case "e"
                    dtt_contratos = cnt_contratoEquipo.f_dttcnt_contratoEquipos("id_equipo=" & Me.f_str_idParametro(), , "id_contrato")
                Case "t"
                    dtt_contratos = cnt_contrato.f_dttcnt_contratos("id_tercero= " & Me.f_str_idParametro(), , "id as id_contrato")
                Case "s"
                    equ_equipo.f_dttequ_equipos("id_sucursal=" & Me.f_str_idParametro(), "", "id")
                    Dim lista_equipos_sucursal As String = samm_logica.Miscelanea.f_str_campoToComas(equ_equipo.f_dttequ_equipos("id_sucursal=" & Me.f_str_idParametro(), , "id"), "id", ",")
                    If lista_equipos_sucursal <> "" Then
                        dtt_contratos = cnt_contratoEquipo.f_dttcnt_contratoEquipos("id_equipo in ( " & lista_equipos_sucursal & " )", , "id_contrato")
                    Else
                        dtt_contratos = New DataTable
                        dtt_contratos.Columns.Add("id")
                    End If
            End Select
            If Not dtt_contratos Is Nothing Then
                If dtt_contratos.Rows.Count > 0 Then
                    Dim lista_contratos_sucursal As String = samm_logica.Miscelanea.f_str_campoToComas(dtt_contratos, "id_contrato", ",")

                    Dim dtt_contratos_sucursal As DataTable = cnt_contrato.f_dttcnt_contratos("id in (" & lista_contratos_sucursal & " )",
                        , "id,contrato as cnt_contrato_contrato")
                    dtt_contratos_sucursal.Columns.Add("link_contrato")
                    For Each row As DataRow In dtt_contratos_sucursal.Rows
                        row("link_contrato") = "~/forms/cnt/cnt_contrato.aspx?id=" & row("id")
                    Next
                    dtl_contr.DataSource = dtt_contratos_sucursal
                    dtl_contr.DataBind()
                End If
            End If

            Me.Label32.Visible = True
            Me.tr_detalles_vis.Visible = False
        End Sub


        Public Function f_dtt_filtrarVisitas() As DataTable

            Dim dtt_resultado As DataTable
            Dim lista_contratosEquipo As String
            Select Case Me.a_str_tipo_parametro
                Case "e"
                    dtt_resultado = cnt_contratoEquipo.f_dttcnt_contratoEquipos("id_equipo=" & Me.f_str_idParametro(), , "id")
                Case "t"
                    Dim lista_contratos_tercero As String = samm_logica.Miscelanea.f_str_campoToComas(cnt_contrato.f_dttcnt_contratos("id_tercero= " & Me.f_str_idParametro(), , "id"), "id", ",")
                    If lista_contratos_tercero <> "" Then
                        dtt_resultado = cnt_contratoEquipo.f_dttcnt_contratoEquipos("id_contrato in ( " & lista_contratos_tercero & " )", , "id")
                    Else
                        dtt_resultado = New DataTable
                        dtt_resultado.Columns.Add("id")
                    End If
                Case "s"
                    equ_equipo.f_dttequ_equipos("id_sucursal=" & Me.m_obj_sucursal.a_int_id, "", "id")
                    Dim lista_equipos_sucursal As String = samm_logica.Miscelanea.f_str_campoToComas(equ_equipo.f_dttequ_equipos("id_sucursal=" & Me.f_str_idParametro(), , "id"), "id", ",")
                    If lista_equipos_sucursal <> "" Then
                        dtt_resultado = cnt_contratoEquipo.f_dttcnt_contratoEquipos("id_equipo in ( " & lista_equipos_sucursal & " )", , "id")
                    Else
                        dtt_resultado = New DataTable
                        dtt_resultado.Columns.Add("id")
                    End If
            End Select

            lista_contratosEquipo = samm_logica.Miscelanea.f_str_campoToComas(dtt_resultado, "id", ",")
            Dim str_filtro As String = "active=1 "
            Dim str_resultados_campos As String = "id,cnt_contrato_contrato,fecha_ff,[doc_documento.ot_documento.ot],[cat_catalogo.tempario_catalogo.tempario],(select tercero from ter_tercero where id = [doc_documento_ot_id_tercero_cliente] ) as ter_tercero_tercero ,(select sucursal from ter_sucursal where id =  [doc_documento.ot_id_sucursal]) as ter_sucursal_sucursal"

            If lista_contratosEquipo <> "" Then
                str_filtro = str_filtro & " and id_contratoequipo in ( " & lista_contratosEquipo & " ) "
            End If

            If Not Me.fec_fechaIni_Vis.FechaSeleccionada.ToString = "01/01/0001 00:00" Then
                str_filtro = str_filtro & "and fecha_ff > " & samm_datos.Quavavan.f_str_fechaBD_hora(Me.fec_fechaIni_Vis.FechaSeleccionada) & " "
            End If
            If Not Me.fec_fechaFin_Vis.FechaSeleccionada.ToString = "01/01/0001 00:00" Then
                str_filtro = str_filtro & "and fecha_ff < " & samm_datos.Quavavan.f_str_fechaBD_hora(Me.fec_fechaFin_Vis.FechaSeleccionada) & " "
            End If

            dtt_resultado = cnt_visitaFija.f_dttcnt_visitaFijas(str_filtro, "fecha_ff", str_resultados_campos)

            Return dtt_resultado

        End Function

        Protected Sub dtl_contr_ItemCreated(sender As Object, e As System.Web.UI.WebControls.DataListItemEventArgs) Handles dtl_contr.ItemDataBound
            If e.Item.ItemIndex <> -1 AndAlso e.Item.DataItem IsNot Nothing Then

                Dim dtt_detalle As DataTable
                Dim lista_contratos As String
                dtt_detalle = cnt_contrato.f_dttcnt_contratos("id=" & Convert.ToString(DataBinder.Eval(e.Item.DataItem, "id")), , "id as id_contrato")
                lista_contratos = samm_logica.Miscelanea.f_str_campoToComas(dtt_detalle, "id_contrato", ",")
                If lista_contratos <> "" Then
                    Dim gri_resultados_pdf As samm_controles.Grilla
                    gri_resultados_pdf = e.Item.FindControl("gri_resultados_vis")

                    Dim lista_doc_ot_doc_ot As String = samm_logica.Miscelanea.f_str_campoToComas(cnt_contrato.f_dttcnt_contratos("id in (" & lista_contratos & " )", , "contrato"), "contrato", ",")
                    Dim arr_doc_ot_doc_ot As String() = Split(lista_doc_ot_doc_ot, ",")

                    Dim dtt_resultarchi As DataTable = Me.f_dtt_filtrarVisitas

                    If arr_doc_ot_doc_ot.Length > 0 Then
                        Dim Dataview As New DataView
                        Dataview = New DataView(dtt_resultarchi, "cnt_contrato_contrato = '" & Convert.ToString(DataBinder.Eval(e.Item.DataItem, "cnt_contrato_contrato")).Replace("'", "''") & "'", "", DataViewRowState.CurrentRows)
                        gri_resultados_pdf.s_enlazar(Dataview.ToTable, False)
                    End If


                End If

            End If

        End Sub
        Protected Sub gri_detalles_vis_seleccionar(ByVal [source] As Object, ByVal e As System.EventArgs)

            Dim gri_origen As samm_controles.Grilla
            gri_origen = [source]

            Dim dtt_detalles_ot As DataTable
            dtt_detalles_ot = cnt_visitaFija.f_dttcnt_visitaFijas("id=" & gri_origen.a_int_valorSeleccionado, , "id,[doc_documento.ot_trabajos],[doc_documento.ot_compromisos],[doc_documento.ot_recomendaciones]")

            If dtt_detalles_ot.Rows(0).Item("doc_documento.ot_trabajos").ToString <> Nothing Then

                Me.lbl_det_vis_trabajo.Text = dtt_detalles_ot.Rows(0).Item("doc_documento.ot_trabajos").ToString
            Else
                Me.lbl_det_vis_trabajo.Text = f_str_textoDesdeArchivoRecurso("res_controles", "noResultados")
            End If

            If dtt_detalles_ot.Rows(0).Item("doc_documento.ot_recomendaciones").ToString <> Nothing Then

                Me.lbl_det_vis_recomendacion.Text = dtt_detalles_ot.Rows(0).Item("doc_documento.ot_recomendaciones").ToString
            Else
                Me.lbl_det_vis_recomendacion.Text = f_str_textoDesdeArchivoRecurso("res_controles", "noResultados")
            End If

            If dtt_detalles_ot.Rows(0).Item("doc_documento.ot_compromisos").ToString <> Nothing Then

                Me.lbl_det_vis_compromiso.Text = dtt_detalles_ot.Rows(0).Item("doc_documento.ot_compromisos").ToString
            Else
                Me.lbl_det_vis_compromiso.Text = f_str_textoDesdeArchivoRecurso("res_controles", "noResultados")
            End If

            Me.tr_detalles_vis.Visible = True

        End Sub

#Region "filtrar Componentes"

        Protected Sub bti_acpetar_comp_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_acpetar_comp.Click
            Dim dtt_resultados_comp As DataTable
            dtt_resultados_comp = Me.f_dtt_filtrarComponentes()

            gri_resultados_comp.DataSource = dtt_resultados_comp
            gri_resultados_comp.DataBind()
            gri_resultados_comp.Visible = True
            Me.Label34.Visible = True

        End Sub

        Function f_dtt_filtrarComponentes(Optional ByVal p_str_columnaLista As String = "") As DataTable

            'buscamos en trazabilidades y buscamos equipo padre como este y miramos que componentes tiene

            Dim str_filtro As String = "id_tipoTrazabilidad<>3 and id_equipo_padre=" & Me.f_str_idParametro()
            Dim str_filtro_evento As String = ""
            Dim str_filtro_motivo As String = ""

            str_filtro = str_filtro & " and active=1 "

            If Not Me.fec_fechaIni_comp.FechaSeleccionada.ToString = "01/01/0001 00:00" Then
                str_filtro = str_filtro & "and fecha_ff > " & samm_datos.Quavavan.f_str_fechaBD_hora(Me.fec_fechaIni_comp.FechaSeleccionada) & " "
            End If
            If Not Me.fec_fechaFin_comp.FechaSeleccionada.ToString = "01/01/0001 00:00" Then
                str_filtro = str_filtro & "and fecha_ff < " & samm_datos.Quavavan.f_str_fechaBD_hora(Me.fec_fechaFin_comp.FechaSeleccionada) & " "
            End If

            Dim lista_ids_trazabilidades As String
            lista_ids_trazabilidades = f_str_campoToComas(equ_trazabilidad.f_dttequ_trazabilidades(str_filtro, , " id_equipo"), "id_equipo", ",")

            str_filtro = "active=1 "

            If lista_ids_trazabilidades <> "" Then
                str_filtro = str_filtro & " and id in ( " & lista_ids_trazabilidades & " ) "
            Else
                str_filtro = str_filtro & " and id in ( -1 ) " 'sacarlos de lo seleccionado
            End If

            If busm_catalogo.ValorSeleccionado <> Nothing Then
                str_filtro = str_filtro & " and [id_catalogo.equipo] in ( " & busm_catalogo.ValorSeleccionado & " )"
                str_filtro = str_filtro & " and cat_catalogo_equipo_id_subtipocatalogo in (select id from cat_subtipocatalogo where id_tipocatalogo=2)" 'Cambio realizado para resolver caso 1909 (Se debe filtrar por de acuerdo al tipo de catalogo)
            End If

            If bus_sistema.ValorSeleccionado <> "-1" Then
                str_filtro = str_filtro & " and id_sistema = " & bus_sistema.ValorSeleccionado
            End If

            Dim Campos_resultado As String = "id, equipo, equipo_serial, fechaPuestaMarcha_fh, id_equipo "

            '------- ---------VAMOS A USAR LA TABLA DE EQUIPO PARA SACAR LOS COMPONENTES PARA PODER USAR LOS FILTROS DE EQUIPO------

            Dim dtt_componentes As DataTable
            dtt_componentes = equ_equipo.f_dttequ_equipos(str_filtro, , Campos_resultado)
            dtt_componentes.Columns.Add("link_equipo")
            dtt_componentes.Columns.Add("link_hoja")
            For Each row As DataRow In dtt_componentes.Rows
                row("link_equipo") = "~/forms/equ/equ_equipo.aspx?t=1&id=" & row("id")
                row("link_hoja") = "~/forms/equ/hojavida.aspx?t=e&id=" & row("id")
            Next
            Return (dtt_componentes)
        End Function

#End Region


#Region "filtrar fallas"

        Protected Sub bti_aceptar_falla_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar_falla.Click
            Dim dtt_resultado_falla As DataTable
            dtt_resultado_falla = Me.f_filtrarFallas()
            td_detalle_falla.Visible = False
            Me.Label35.Visible = True
            gri_resultados_falla.DataSource = dtt_resultado_falla
            gri_resultados_falla.DataBind()
            gri_resultados_falla.Visible = True

        End Sub
#End Region

#End Region

    End Class
End Namespace
