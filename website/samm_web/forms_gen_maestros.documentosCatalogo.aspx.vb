' Loads and saves two groups of per-company settings, the "documentos" group and the "catalogo"
' group, on this maestros page. Each group has an initializer that sets localized label texts and
' list items, and a binder that runs that initializer first and then reads rows of config, valor
' and descripcion for the current company. The binder routes each row by its config key into one
' control's value and usually the label's tooltip. Each save handler reads the group's rows with
' id and config, copies control values into one reused gen_config object and updates it per row;
' when the group has no rows at all it inserts a fixed list of keys instead.
Imports system.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_logica
Imports System.Web
Imports Microsoft.VisualBasic

Namespace samm_web
    Partial Public Class forms_gen_maestros
        Inherits FormularioASPX


#Region "documentos"


        ''' <summary>
        ''' Adds the three options only while the list is empty, so calling it again on a postback
        ''' does not duplicate them; the stored values are "0", "1" and "2", with texts from the
        ''' "no", "reportesNumeradosSIobligatorio" and "reportesNumeradosSInoobligatorio" resource
        ''' keys.
        ''' </summary>
        Private Sub s_llenarCBLReporteNumerado()
            If rbl_reportesNumerados.Items.Count = 0 Then
                rbl_reportesNumerados.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "no"), "0"))
                rbl_reportesNumerados.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "reportesNumeradosSIobligatorio"), "1"))
                rbl_reportesNumerados.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "reportesNumeradosSInoobligatorio"), "2"))
            End If
        End Sub


        ''' <summary>
        ''' Unlike the guarded fillers, this clears and rebuilds the check list on every call, so
        ''' any checked state already in it is lost.
        ''' </summary>
        Private Sub s_llenarCBLseccionesReporte()
            Dim arrDatos As Array = [Enum].GetValues(GetType(enu_seccionesReporte))
            Dim item As String
            cbl_seccionesreporte.Items.Clear()

            ' item is a String, so each enum value arrives as its numeric text; CType turns it
            ' back into the enum so ToString yields the member name used as the resource key. A
            ' member with value 2 becomes an item whose value is "2" and whose text comes from the
            ' key named after that member.
            For Each item In arrDatos
                cbl_seccionesreporte.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", CType(item, enu_seccionesReporte).ToString()), item))
            Next
        End Sub

        ''' <summary>
        ''' Same enum-to-items pattern as s_llenarCBLseccionesReporte, for the variable section
        ''' check list; it also clears and rebuilds on each call.
        ''' </summary>
        Private Sub s_llenarCBLseccionVariable()
            Dim arrDatos As Array = [Enum].GetValues(GetType(enu_seccionVariable))
            Dim item As String
            cbl_campoVariables.Items.Clear()

            For Each item In arrDatos
                cbl_campoVariables.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", CType(item, enu_seccionVariable).ToString()), item))
            Next
        End Sub

        ''' <summary>
        ''' Fills the document type check list once, with nine fixed types in the order written.
        ''' Each text comes from res_etiquetas_gen under the type's member name, and each value is
        ''' the type's numeric value converted to text by the ListItem constructor.
        ''' </summary>
        Private Sub s_llenarCBLpreferenciaDocumento()
            If cbl_preferenciaDocumento.Items.Count = 0 Then
                cbl_preferenciaDocumento.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen",
                                     CType(enu_tipoDocumento.ORD_SERV, enu_tipoDocumento).ToString()), enu_tipoDocumento.ORD_SERV))
                cbl_preferenciaDocumento.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen",
                                     CType(enu_tipoDocumento.ORD_TRA, enu_tipoDocumento).ToString()), enu_tipoDocumento.ORD_TRA))
                cbl_preferenciaDocumento.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen",
                                     CType(enu_tipoDocumento.VEN_DIR, enu_tipoDocumento).ToString()), enu_tipoDocumento.VEN_DIR))
                cbl_preferenciaDocumento.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen",
                                     CType(enu_tipoDocumento.SOLDEV, enu_tipoDocumento).ToString()), enu_tipoDocumento.SOLDEV))
                cbl_preferenciaDocumento.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen",
                                     CType(enu_tipoDocumento.COT_VENT, enu_tipoDocumento).ToString()), enu_tipoDocumento.COT_VENT))
                cbl_preferenciaDocumento.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen",
                                     CType(enu_tipoDocumento.COT_COMP, enu_tipoDocumento).ToString()), enu_tipoDocumento.COT_COMP))
                cbl_preferenciaDocumento.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen",
                                     CType(enu_tipoDocumento.ORD_CONTT, enu_tipoDocumento).ToString()), enu_tipoDocumento.ORD_CONTT))
                cbl_preferenciaDocumento.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen",
                                     CType(enu_tipoDocumento.SOLPROD, enu_tipoDocumento).ToString()), enu_tipoDocumento.SOLPROD))
                cbl_preferenciaDocumento.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen",
                                     CType(enu_tipoDocumento.ORD_COMP, enu_tipoDocumento).ToString()), enu_tipoDocumento.ORD_COMP))

            End If
        End Sub


        ''' <summary>
        ''' Sets the localized texts for the documentos tab; the si/no lists are addressed by index,
        ''' so each must already hold at least two items, with index 0 as "si" and index 1 as "no",
        ''' or the indexer throws.
        ''' </summary>
        Private Sub s_inicializarControlesDocumentos()
            lbl_validezCOT.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_cotizacion_validez")
            lbl_diasAlarmaCotizaciones.Text = website.Resources.res_etiquetas_gen.diasAlarmaCotizaciones
            lbl_porcentajeAdministracion.Text = website.Resources.res_etiquetas_gen.porcentajeAdministracion
            lbl_porcentajeImprevistos.Text = website.Resources.res_etiquetas_gen.porcentajeImprevistos
            lbl_porcentajeUtilidad.Text = website.Resources.res_etiquetas_gen.porcentajeUtilidad
            lbl_porcentaje4.Text = "%"
            lbl_porcentaje5.Text = "%"
            lbl_porcentaje6.Text = "%"
            lbl_costearValorIngreso.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "costearValorIngreso")
            lbl_encabezadoPreliquidacion.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "encabezadoPreliquidacion")
            ' The save button shows only when web.f_bln_empresaActualEsHoja returns True for the
            ' current company; otherwise it is hidden.
            btn_guardarDocumentos.Visible = web.f_bln_empresaActualEsHoja()
            lbl_crearDocAtributoObligatorio.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "crearDocAtributoObligatorio")
            ' s_enlazarDocumentos may later overwrite this text with the stored row description
            ' when a prf_usar_soporte_item row exists.
            lbl_usarSoporteItem.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "usarSoporteItem")
            lbl_administrarContactosXJerarquia.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "administrarContactosXJerarquia")
            lbl_CotClientesAsociados.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "CotClientesAsociados")
            rbl_CotClientesAsociados.Items(0).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "si")
            rbl_CotClientesAsociados.Items(1).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "no")
            rbl_administrarContactosXJerarquia.Items(0).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "si")
            rbl_administrarContactosXJerarquia.Items(1).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "no")
            rdb_crearDocAtributoObligatorio.Items(0).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "si")
            rdb_crearDocAtributoObligatorio.Items(1).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "no")
            rdb_devolverElemento.Items(0).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "si")
            rdb_devolverElemento.Items(1).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "no")
            lbl_recordatorio.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "usarRecordatorios")
            rdb_recordatorio.Items(0).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "si")
            rdb_recordatorio.Items(1).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "no")
            lbl_archivositemsCotizados.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "itemscotizados")
            rbl_usarSoporteItem.Items(0).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "si")
            rbl_usarSoporteItem.Items(1).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "no")
            rbl_archivositemsCotizados.Items(0).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "si")
            rbl_archivositemsCotizados.Items(1).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "no")
            lbl_archivositemsCotizados.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "archivositemscotizacion")
            lbl_servicioProspecto.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "servicioProspecto")
            rbl_servicioProspecto.Items(0).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "si")
            rbl_servicioProspecto.Items(1).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "no")
            lbl_hilosConversacion.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "hilosConversacion")
            rbl_hilosConversacion.Items(0).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "si")
            rbl_hilosConversacion.Items(1).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "no")

            lbl_calcularMargen.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "calcularMargen")
            ' Only the visible texts of the three margin options are set here; their values are
            ' whatever the items already carry, and those values are what gets stored under
            ' calcular_margen_doc.
            drp_calcularMargen.Items(0).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "margenNoCalcular")
            drp_calcularMargen.Items(1).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "margenCostoPlaneado")
            drp_calcularMargen.Items(2).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "margenValorUnitario")

        End Sub

        ''' <summary>
        ''' Must run the initializer before the loop, because some rows replace label texts the
        ''' initializer has just set, and setting SelectedValue needs the list items already in
        ''' place.
        ''' </summary>
        Private Sub s_enlazarDocumentos()
            s_inicializarControlesDocumentos()

            ' The filter limits rows to module 'documentos' for the current company; the call also
            ' passes "eid", the three column names the loop reads and the company id.
            Dim dttConfiguracionSistema As DataTable = gen_config.f_dttgen_configes("modulo = 'documentos' and eid=" & web.f_str_empresaActual() & "", "eid", "config, valor, descripcion", web.f_str_empresaActual())

            Dim str_valor, str_descripcion As String
            ' Rows whose config key matches no Case are ignored, and a key with no row leaves its
            ' control at its markup or initializer default.
            For Each drConfiguracion As DataRow In dttConfiguracionSistema.Rows

                ' Both values are read as plain strings, and they are reused for every Case below.
                str_valor = drConfiguracion("valor")
                str_descripcion = drConfiguracion("descripcion")
                Select Case drConfiguracion("config").ToString
                    Case enu_config.prf_cot_dias_alrm_fech_lim.ToString
                        txt_diasAlarmaCotizaciones.Text = str_valor
                        lbl_diasAlarmaCotizaciones.ToolTip = str_descripcion
                    Case enu_config.prf_cot_por_adm.ToString
                        txt_porcentajeAdministracion.Text = str_valor
                        lbl_porcentajeAdministracion.ToolTip = str_descripcion
                    Case enu_config.prf_cot_por_impre.ToString
                        txt_porcentajeImprevistos.Text = str_valor
                        lbl_porcentajeImprevistos.ToolTip = str_descripcion
                    Case enu_config.prf_cot_por_util.ToString
                        txt_porcentajeUtilidad.Text = str_valor
                        lbl_porcentajeUtilidad.ToolTip = str_descripcion
                    Case enu_config.prf_cot_costear_valor_ingreso.ToString
                        ' For list controls the stored valor must equal one of the item values,
                        ' because ASP.NET throws ArgumentOutOfRangeException when SelectedValue is
                        ' set to a value not in the list.
                        rbl_costearValorIngreso.SelectedValue = str_valor
                        lbl_costearValorIngreso.ToolTip = str_descripcion
                    Case enu_config.CotClientesAsociados.ToString
                        rbl_CotClientesAsociados.SelectedValue = str_valor
                        lbl_CotClientesAsociados.ToolTip = str_descripcion
                    Case enu_config.administrarContactosXJerarquia.ToString
                        rbl_administrarContactosXJerarquia.SelectedValue = str_valor
                        lbl_administrarContactosXJerarquia.ToolTip = str_descripcion
                    Case enu_config.prf_crear_doc_attr_obligatorio.ToString
                        rdb_crearDocAtributoObligatorio.SelectedValue = str_valor
                        ' Here the description goes onto the radio list's own tooltip, not onto
                        ' its label.
                        rdb_crearDocAtributoObligatorio.ToolTip = str_descripcion
                    Case enu_config.prf_doc_prl_detalle_pre_encabezado.ToString
                        ' The preliquidation header control exposes its content through Texto
                        ' rather than Text, and the save handler reads it the same way.
                        txt_encabezadoPreliquidacion.Texto = str_valor
                        lbl_encabezadoPreliquidacion.ToolTip = str_descripcion
                    Case enu_config.prf_usar_devolucion_x_elemento.ToString
                        rdb_devolverElemento.SelectedValue = str_valor
                        ' The row description becomes the visible label text, not a tooltip; the
                        ' initializer sets no text for lbl_devolverElemento.
                        lbl_devolverElemento.Text = str_descripcion
                    Case enu_config.prf_usar_soporte_item.ToString
                        rbl_usarSoporteItem.SelectedValue = str_valor
                        ' This replaces the resource text set by the initializer with the stored
                        ' description.
                        lbl_usarSoporteItem.Text = str_descripcion
                    Case enu_config.prf_cot_validez.ToString
                        lbl_validezCOT.ToolTip = str_descripcion
                        txt_validezCOT.Text = str_valor
                    ' These last four settings set only the control value; no label tooltip or
                    ' text is taken from the row.
                    Case enu_config.doc_usar_recordatorios.ToString
                        rdb_recordatorio.SelectedValue = str_valor
                    Case enu_config.prf_archivos_items_cotizacion.ToString
                        rbl_archivositemsCotizados.SelectedValue = str_valor
                    Case enu_config.PermitirServicioProspecto.ToString
                        rbl_servicioProspecto.SelectedValue = str_valor
                    Case enu_config.UsarHilosConversacion.ToString
                        rbl_hilosConversacion.SelectedValue = str_valor
                    Case enu_config.calcular_margen_doc.ToString
                        drp_calcularMargen.SelectedValue = str_valor
                End Select
            Next

        End Sub

        ''' <summary>
        ''' Saves the documentos tab. When rows exist, each one is updated by id with the value of
        ''' its matching control; when none exist, the keys are created from the current control
        ''' values.
        ''' </summary>
        Protected Sub btn_guardarDocumentos_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles btn_guardarDocumentos.Click
            ' One gen_config instance is built for the current user and reused for every row. Its
            ' id and value are overwritten on each pass before the update runs.
            Dim dtConfig As New gen_config(web.f_int_usuarioActual())
            ' Only id and config are requested, since the values come from the controls and not
            ' from the database.
            Dim dttConfiguracionSistema As DataTable = gen_config.f_dttgen_configes("modulo = 'documentos'", "eid", "id, config", web.f_str_empresaActual())

            If dttConfiguracionSistema.Rows.Count > 0 Then
                For Each drConfiguracion As DataRow In dttConfiguracionSistema.Rows

                    ' The id is set before the value and before f_strActualizar, so each update is
                    ' written to the row that was just read.
                    dtConfig.a_int_id = drConfiguracion("id")

                    Select Case drConfiguracion("config").ToString
                        Case enu_config.prf_cot_dias_alrm_fech_lim.ToString
                            dtConfig.a_str_valor = txt_diasAlarmaCotizaciones.Text
                        Case enu_config.prf_cot_por_adm.ToString
                            dtConfig.a_str_valor = txt_porcentajeAdministracion.Text
                        Case enu_config.prf_cot_por_impre.ToString
                            dtConfig.a_str_valor = txt_porcentajeImprevistos.Text
                        Case enu_config.prf_cot_por_util.ToString
                            dtConfig.a_str_valor = txt_porcentajeUtilidad.Text
                        Case enu_config.prf_cot_costear_valor_ingreso.ToString
                            dtConfig.a_str_valor = rbl_costearValorIngreso.SelectedValue
                        Case enu_config.CotClientesAsociados.ToString
                            dtConfig.a_str_valor = rbl_CotClientesAsociados.SelectedValue
                        Case enu_config.administrarContactosXJerarquia.ToString
                            dtConfig.a_str_valor = rbl_administrarContactosXJerarquia.SelectedValue
                        Case enu_config.prf_crear_doc_attr_obligatorio.ToString
                            dtConfig.a_str_valor = rdb_crearDocAtributoObligatorio.SelectedValue
                        Case enu_config.prf_doc_prl_detalle_pre_encabezado.ToString
                            ' Reads Texto to mirror how s_enlazarDocumentos writes this control.
                            dtConfig.a_str_valor = txt_encabezadoPreliquidacion.Texto
                        Case enu_config.prf_usar_devolucion_x_elemento.ToString
                            dtConfig.a_str_valor = rdb_devolverElemento.SelectedValue
                        Case enu_config.doc_usar_recordatorios.ToString
                            dtConfig.a_str_valor = rdb_recordatorio.SelectedValue
                        Case enu_config.prf_usar_soporte_item.ToString
                            dtConfig.a_str_valor = rbl_usarSoporteItem.SelectedValue
                        Case enu_config.prf_cot_validez.ToString
                            dtConfig.a_str_valor = txt_validezCOT.Text
                        Case enu_config.prf_archivos_items_cotizacion.ToString
                            dtConfig.a_str_valor = rbl_archivositemsCotizados.SelectedValue
                        Case enu_config.PermitirServicioProspecto.ToString
                            dtConfig.a_str_valor = rbl_servicioProspecto.SelectedValue
                        Case enu_config.UsarHilosConversacion.ToString
                            dtConfig.a_str_valor = rbl_hilosConversacion.SelectedValue
                        Case enu_config.calcular_margen_doc.ToString
                            dtConfig.a_str_valor = drp_calcularMargen.SelectedValue

                    End Select
                    ' Writes the current id and value through the data layer; its return value is
                    ' not used.
                    dtConfig.f_strActualizar(Nothing)
                Next
            Else
                ' Reached only when the module has no rows yet. It creates one row per key listed
                ' below, in the order written, each holding the control's current value.
                s_insertarConfig("documentos", enu_config.prf_cot_dias_alrm_fech_lim.ToString, txt_diasAlarmaCotizaciones.Text)
                s_insertarConfig("documentos", enu_config.prf_cot_por_adm.ToString, txt_porcentajeAdministracion.Text)
                s_insertarConfig("documentos", enu_config.prf_cot_por_impre.ToString, txt_porcentajeImprevistos.Text)
                s_insertarConfig("documentos", enu_config.prf_cot_por_util.ToString, txt_porcentajeUtilidad.Text)
                s_insertarConfig("documentos", enu_config.prf_cot_costear_valor_ingreso.ToString, rbl_costearValorIngreso.SelectedValue)
                s_insertarConfig("documentos", enu_config.administrarContactosXJerarquia.ToString, rbl_administrarContactosXJerarquia.SelectedValue)
                s_insertarConfig("documentos", enu_config.CotClientesAsociados.ToString, rbl_CotClientesAsociados.SelectedValue)
                s_insertarConfig("documentos", enu_config.prf_crear_doc_attr_obligatorio.ToString, rdb_crearDocAtributoObligatorio.SelectedValue)
                s_insertarConfig("documentos", enu_config.prf_doc_prl_detalle_pre_encabezado.ToString, txt_encabezadoPreliquidacion.Texto)
                s_insertarConfig("documentos", enu_config.prf_usar_devolucion_x_elemento.ToString, rdb_devolverElemento.SelectedValue)
                s_insertarConfig("documentos", enu_config.doc_usar_recordatorios.ToString, rdb_recordatorio.SelectedValue)
                s_insertarConfig("documentos", enu_config.prf_usar_soporte_item.ToString, rbl_usarSoporteItem.SelectedValue)
                s_insertarConfig("documentos", enu_config.prf_cot_validez.ToString, txt_validezCOT.Text)
                s_insertarConfig("documentos", enu_config.prf_archivos_items_cotizacion.ToString, rbl_archivositemsCotizados.SelectedValue)
                s_insertarConfig("documentos", enu_config.PermitirServicioProspecto.ToString, rbl_servicioProspecto.SelectedValue)

            End If
        End Sub

#End Region

#Region "catalogo"


        ''' <summary>
        ''' Sets the catalog labels, ties save visibility to the same leaf-company check as the
        ''' documentos tab, and fills the two check lists before binding selects anything in them.
        ''' </summary>
        Private Sub s_inicializarControlesCatalogo()
            lbl_estrategiaCosto.Text = website.Resources.res_etiquetas_gen.estrategiaCosto
            lbl_manejaAlmacen.Text = website.Resources.res_etiquetas_gen.manejaAlmacen
            btn_guardarCatalogo.Visible = web.f_bln_empresaActualEsHoja()
            lbl_facturaTodo.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "facturaTodo")
            lbl_camposActividades.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "CamposActividad")
            s_llenarCBLconTipoCatalogo(cbl_facturaTodo)
            s_llenarCamposActividad(cbl_campoActividades)
        End Sub
        ''' <summary>
        ''' Fills only an empty list. Each item's text comes from res_metadata under the member
        ''' name, and its value is the member's numeric value as text, so a member with value 3
        ''' stores "3".
        ''' </summary>
        Private Sub s_llenarCamposActividad(ByRef cbl As CheckBoxList)
            If cbl.Items.Count = 0 Then
                For Each campo_actividad As web.campoActividades In [Enum].GetValues(GetType(web.campoActividades))
                    cbl.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_metadata", [Enum].GetName(GetType(web.campoActividades), campo_actividad)) _
                                            , campo_actividad))
                Next
            End If
        End Sub
        ''' <summary>
        ''' Same bind pattern as s_enlazarDocumentos for module 'catalogo'; the initializer runs
        ''' first so both check lists have items before s_enlazarCBL applies stored values.
        ''' </summary>
        Private Sub s_enlazarCatalogo()
            Dim str_valor, str_descripcion As String

            s_inicializarControlesCatalogo()
            Dim dttConfiguracionSistema As DataTable = gen_config.f_dttgen_configes("modulo = 'catalogo' and eid=" & web.f_str_empresaActual() & "", "eid", "config, valor, descripcion", web.f_str_empresaActual())

            For Each drConfiguracion As DataRow In dttConfiguracionSistema.Rows

                str_valor = drConfiguracion("valor")
                str_descripcion = drConfiguracion("descripcion")
                Select Case drConfiguracion("config").ToString
                    Case enu_config.prf_estrategia_costo.ToString
                        ' drp_estrategiaCosto must already contain an item equal to the stored
                        ' valor, or the assignment throws.
                        drp_estrategiaCosto.SelectedValue = str_valor
                        lbl_estrategiaCosto.ToolTip = str_descripcion


                    Case enu_config.prf_maneja_almacen.ToString
                        rbl_manejaAlmacen.SelectedValue = str_valor
                        lbl_manejaAlmacen.ToolTip = str_descripcion
                    Case enu_config.prf_facturar_todo_elemento.ToString
                        ' The whole stored string for a check list is handed to s_enlazarCBL along
                        ' with the list, for both check-list settings.
                        s_enlazarCBL(cbl_facturaTodo, str_valor)
                        lbl_facturaTodo.ToolTip = str_descripcion
                    Case enu_config.campos_actividad.ToString
                        s_enlazarCBL(cbl_campoActividades, str_valor)
                        lbl_camposActividades.ToolTip = str_descripcion

                End Select
            Next
        End Sub

        ''' <summary>
        ''' Saves the catalog tab by updating existing rows by id, or by inserting the four keys
        ''' when the module has none.
        ''' </summary>
        Protected Sub btn_guardarCatalogo_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles btn_guardarCatalogo.Click
            Dim dtConfig As New gen_config(web.f_int_usuarioActual())
            Dim dttConfiguracionSistema As DataTable = gen_config.f_dttgen_configes("modulo = 'catalogo'", "eid", "id, config", web.f_str_empresaActual())

            If dttConfiguracionSistema.Rows.Count > 0 Then
                For Each drConfiguracion As DataRow In dttConfiguracionSistema.Rows

                    dtConfig.a_int_id = drConfiguracion("id")

                    Select Case drConfiguracion("config").ToString
                        Case enu_config.prf_estrategia_costo.ToString
                            dtConfig.a_str_valor = drp_estrategiaCosto.SelectedValue

                        Case enu_config.prf_maneja_almacen.ToString
                            dtConfig.a_str_valor = rbl_manejaAlmacen.SelectedValue

                        Case enu_config.prf_facturar_todo_elemento.ToString
                            ' cbl_facturaTodo is serialized with f_str_CBL2String while
                            ' cbl_campoActividades uses f_str_CBL2StringCatalogo, yet binding
                            ' reads both back through s_enlazarCBL.
                            dtConfig.a_str_valor = f_str_CBL2String(cbl_facturaTodo)
                        Case enu_config.campos_actividad.ToString
                            dtConfig.a_str_valor = f_str_CBL2StringCatalogo(cbl_campoActividades)
                    End Select
                    ' Runs once per row, whether or not its key matched a Case.
                    dtConfig.f_strActualizar(Nothing)
                Next
            Else
                ' Creates the four catalog keys with the current control values when the module
                ' has no rows for this lookup.
                s_insertarConfig("catalogo", enu_config.prf_estrategia_costo.ToString, drp_estrategiaCosto.SelectedValue)
                s_insertarConfig("catalogo", enu_config.prf_maneja_almacen.ToString, rbl_manejaAlmacen.SelectedValue)
                s_insertarConfig("catalogo", enu_config.prf_facturar_todo_elemento.ToString, f_str_CBL2String(cbl_facturaTodo))
                s_insertarConfig("catalogo", enu_config.campos_actividad.ToString, f_str_CBL2StringCatalogo(cbl_campoActividades))
            End If
        End Sub

#End Region

    End Class
End Namespace
