#Region "Imports"

Imports System.Configuration.ConfigurationManager
Imports System.Drawing
Imports samm_logica.Constante
Imports System.Data.OleDb
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports OfficeOpenXml
Imports samm_logica
Imports capadatos.samm_datos

#End Region
Namespace samm_web
Partial Public Class interfaces_servicio_reporte
    Inherits FormularioASPX

#Region "Gestion Estados del Equipo"

    ''' <summary>
    ''' Guardar los estados de equipo de una OT en el reporte técnico
    ''' </summary>
    ''' <param name="p_int_reporte">Reporte Técnico a Cargar</param>
    ''' <returns>Resultado - Cadena Vacia es Exitoso</returns>
    ''' <remarks></remarks>
    Private Function f_str_guardarEstadoEquipo(p_int_reporte As Integer, p_int_ot As Integer) As String
        f_str_guardarEstadoEquipo = ""
        Dim l_int_identificadorEquipo As Integer
        Dim l_int_nuevoEstado As Integer
        For Each l_rep_componente As RepeaterItem In rpt_componentes.Items
            l_int_identificadorEquipo = CInt(DirectCast(l_rep_componente.FindControl("hd_idEquipo"), HiddenField).Value)
            l_int_nuevoEstado = CInt(DirectCast(l_rep_componente.FindControl("drp_equipo_componente"), DropDownList).SelectedValue)
            If l_int_nuevoEstado > 0 Then
                Dim l_equ_equipo As New equ_equipo(l_int_identificadorEquipo, f_int_usuarioActual)
                Dim l_trz_equipo As New equ_trazabilidad(f_int_usuarioActual)
                l_equ_equipo.a_int_id_estadoEquipo = l_int_nuevoEstado
                l_trz_equipo.a_dat_fecha_ff = CDate(txt_fin.Text + " " + txt_horaFin.Text)
                l_trz_equipo.a_int_id_equipo = l_equ_equipo.a_int_id
                l_trz_equipo.a_int_id_estadoEquipo = l_int_nuevoEstado
                l_trz_equipo.a_int_id_reporteTecnico = p_int_reporte
                l_trz_equipo.a_int_id_documento = p_int_ot
                l_trz_equipo.a_int_id_tipoTrazabilidad = 0
                f_str_guardarEstadoEquipo &= Equipo.f_str_regMovimiento(l_trz_equipo, l_equ_equipo, f_str_licencia(True), f_str_empresaActual())
            End If
        Next
    End Function

#End Region

#Region "Gestion Horometro del Equipo"

    ''' <summary>
    ''' Guardar el horometro del equipo de una OT en el reporte técnico
    ''' </summary>
    ''' <param name="p_int_reporte">Identificador del reporte</param>
    ''' <returns>Cadena de resultado, vacia es exitoso</returns>
    ''' <remarks></remarks>
    Private Function f_str_guardarHorometro(p_int_reporte As Integer, p_int_ot As Integer) As String
        f_str_guardarHorometro = ""
        Dim l_doc_documento As New doc_documento_ot(CInt(Request.QueryString("idot")), -1)
        If l_doc_documento.a_int_id_equipo > 0 Then
            Dim l_equ_equipo As New equ_equipo(l_doc_documento.a_int_id_equipo, f_int_usuarioActual)
            If Equipo.f_bol_manejaHorometro(l_equ_equipo.a_int_id_catalogo_equipo) Then
                Dim l_equ_trazabilidad As New equ_trazabilidad(f_int_usuarioActual)
                l_equ_trazabilidad.a_int_id_documento = p_int_ot
                l_equ_trazabilidad.a_int_id_reporteTecnico = p_int_reporte
                l_equ_trazabilidad.a_dbl_horometro = txt_horometro.Text
                l_equ_trazabilidad.a_int_id_equipo = l_equ_equipo.a_int_id
                l_equ_trazabilidad.a_int_id_estadoEquipo = l_equ_equipo.a_int_id_estadoEquipo
                l_equ_trazabilidad.a_int_id_tipoTrazabilidad = 7
                l_equ_trazabilidad.a_int_id_tercero = l_equ_equipo.a_int_id_tercero
                l_equ_trazabilidad.a_int_id_sucursal = l_equ_equipo.a_int_id_sucursal
                l_equ_trazabilidad.a_dat_fecha_ff = CDate(txt_inicio.Text + " " + txt_horaInicio.Text)
                l_equ_equipo.a_dbl_horometroActual = txt_horometro.Text
                l_equ_equipo.a_dat_ultimaLectura_fh = CDate(txt_inicio.Text + " " + txt_horaInicio.Text)
                f_str_guardarHorometro = Equipo.f_str_regMovimiento(l_equ_trazabilidad, l_equ_equipo, f_int_usuarioActual, f_str_empresaActual)
            End If
        End If
    End Function

#End Region

#Region "Gestion de Control"

    ''' <summary>
    ''' Carga los datos enlazados desde la programación al reporte técnico
    ''' </summary>
    ''' <param name="p_int_idProgramacion">Identificador de la programación</param>
    ''' <remarks></remarks>
    Public Sub s_enlazarDesdeProgramacion(p_int_idProgramacion As Integer)
        Dim l_dtt_datosProgramaciones As DataTable
        l_dtt_datosProgramaciones = ort_programacion.f_dttort_programaciones("active = 1 and id = " &
            p_int_idProgramacion & " ", "", "desde_fh,hasta_fh,comentario" &
            ",id_usuario id,seg_usuario_usuario usuario,seg_usuario_nombre nombre", f_str_empresaActual)
        If l_dtt_datosProgramaciones.Rows.Count > 0 Then
            Dim l_row_programacion As DataRow
            l_row_programacion = l_dtt_datosProgramaciones.Rows(0)
            txt_inicio.Text = Format(l_row_programacion("desde_fh"), "dd/MM/yyyy")
            txt_horaInicio.Text = Format(l_row_programacion("desde_fh"), "HH:mm")
            txt_fin.Text = Format(l_row_programacion("hasta_fh"), "dd/MM/yyyy")
            txt_horaFin.Text = Format(l_row_programacion("hasta_fh"), "HH:mm")
            txt_trabajos.Text = l_row_programacion("comentario")
            If IsNothing(a_dtt_tecnicos) Then
                a_dtt_tecnicos = New DataTable
                a_dtt_tecnicos.Columns.Add("tecnico")
                a_dtt_tecnicos.Columns.Add("id")
            End If
            'Guardar la programación en la grilla de los tecnicos
            a_dtt_tecnicos.Rows.Add(a_dtt_tecnicos.NewRow)
            a_dtt_tecnicos.Rows(a_dtt_tecnicos.Rows.Count - 1)("tecnico") = l_row_programacion("nombre")
            a_dtt_tecnicos.Rows(a_dtt_tecnicos.Rows.Count - 1)("id") = l_row_programacion("usuario") & "|" & l_row_programacion("id")
            s_cargargrillatecnicos()
            cargarDrptecnicos()
            f_dtt_obtenerProgramadas(True)
        End If
    End Sub

    ''' <summary>
    ''' Mostrará los valores de los temparios asociados a la ot
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub s_mostrarValoresdeTemparios()
        Dim l_int_idDocumento As Integer = CInt(Request.QueryString("idot"))
        Dim l_dtt_temparios As DataTable = doc_documento_catalogo_tempario.f_dttdoc_documento_catalogo_temparios("active=1 and id_documento=" & l_int_idDocumento,
                                                                                                                 "id", "[cat_catalogo.tempario_catalogo.tempario] as tempario", f_str_empresaActual("doc_itemdocumento"))
        Dim l_int_cont As Integer = 0
        For Each l_row As DataRow In l_dtt_temparios.Rows
            Dim l_str_tempario As String = CStr(l_row("tempario"))
            div_menu.InnerHtml += "<label id=""lbl_tempario_ot_" & CStr(l_int_cont) & """ runat=""server"" visible=""true"" style=""color:chocolate;"" class=""bloque text-primary"">" & l_str_tempario & "</label>"
            l_int_cont = l_int_cont + 1
        Next

    End Sub

#End Region

#Region "Carga de información"

    ''' <summary>
    ''' Método de inicializacion de controles Asp.net y propiedades de controles
    ''' </summary>
    ''' <date>
    ''' 29-01-2014
    ''' </date>
    ''' <remarks></remarks>
    Private Sub s_inicializarcontroles()

        Dim l_int_txtporDefecto As Integer = enu_config.txtPorDefecto
        If samcore.Aplicacion.f_str_parametroGeneral(l_int_txtporDefecto.ToString(), modulos.ots.ToString(), f_str_empresaActual("gen_parametro")).Trim() = "1" Then
            txt_trabajos.ValidateRequestMode = System.Web.UI.ValidateRequestMode.Disabled
            txt_recomendaciones.ValidateRequestMode = System.Web.UI.ValidateRequestMode.Disabled
            txt_compromisos.ValidateRequestMode = System.Web.UI.ValidateRequestMode.Disabled
            txt_diagnostico.ValidateRequestMode = System.Web.UI.ValidateRequestMode.Disabled
            ' Se usan en el JScript para poder asignar el control del ckeditor
            txt_trabajos.CssClass &= " texto-enriquecido "
            txt_recomendaciones.CssClass &= " texto-enriquecido "
            txt_compromisos.CssClass &= " texto-enriquecido "
            txt_diagnostico.CssClass &= " texto-enriquecido "
        Else
            txt_trabajos.ValidateRequestMode = System.Web.UI.ValidateRequestMode.Enabled
            txt_recomendaciones.ValidateRequestMode = System.Web.UI.ValidateRequestMode.Enabled
            txt_compromisos.ValidateRequestMode = System.Web.UI.ValidateRequestMode.Enabled
            txt_diagnostico.ValidateRequestMode = System.Web.UI.ValidateRequestMode.Enabled
        End If

        lbl_inicio.InnerText = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "inicio")
        lbl_fin.InnerText = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "fin")
        lbl_chequeo.InnerText = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "listaschequeo")
        lbl_horometro.InnerText = f_str_textoDesdeArchivoRecurso("res_metadata", "equ_trazabilidad_horometro")
        lbl_actividad.InnerText = f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_actividad_catalogo_actividad")
        lbl_trabajos.InnerText = f_str_textoDesdeArchivoRecurso("res_metadata", "ort_reportetecnico_trabajos")
        lbl_tecnico.InnerText = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "tecnico")
        lbl_falla.InnerText = f_str_textoDesdeArchivoRecurso("res_metadata", "equ_falla_falla")
        lbl_gastos.InnerText = f_str_textoDesdeArchivoRecurso("res_metadata", "gas_gasto_gasto")
        lbl_subCat.InnerText = f_str_textoDesdeArchivoRecurso("res_metadata", "cat_subtipocatalogo_subtipocatalogo")
        lbl_secchequeo.InnerText = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "chequeo")
        lbl_secinfo.InnerText = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "infobasica")
        lbl_sectecnicos.InnerText = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "tecnico")
        lbl_sectiempos.InnerText = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "tiempos")
        lbl_secvariables.InnerText = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "variables")
        lbl_estado.InnerText = f_str_textoDesdeArchivoRecurso("res_metadata", "equ_estadoequipo_estadoequipo")
        lbl_name_horometro.InnerText = ""
        lbl_evaluacion.InnerText = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_pregunta_id_evaluacion")
        lbl_encuestado.InnerText = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_evaluacion_personaencuestada")
        lbl_tareas.InnerText = f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "tareas")
        lbl_porcentajes.InnerText = f_str_textoDesdeArchivoRecurso("res_metadata", "lbl_porcentaje")
        lbl_tipoevaluacion.InnerText = f_str_textoDesdeArchivoRecurso("res_metadata", "lbl_tipoevaluacion")
        lbl_secfalla.InnerText = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "fallas")
        lbl_secgastos.InnerText = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "gastos")
        lbl_compromisos.InnerText = f_str_textoDesdeArchivoRecurso("res_metadata", "ort_reportetecnico_compromisos")
        lbl_recomendaciones.InnerText = f_str_textoDesdeArchivoRecurso("res_metadata", "ort_reportetecnico_recomendaciones")
        lbl_diagnostico.InnerText = f_str_textoDesdeArchivoRecurso("res_metadata", "ort_reportetecnico_diagnostico")
        lbl_sugeridos.InnerText = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "ort_reportetecnico_sugeridos")
        lbl_canalServicio.InnerText = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "ort_reportetecnico_canalServicio")
        lbl_codigo.InnerText = f_str_textoDesdeArchivoRecurso("res_metadata", "ort_reportetecnico_codigo")
        lbl_comentario.InnerText = f_str_textoDesdeArchivoRecurso("res_metadata", "ort_programacion_comentario")
        lbl_sinFallas.Visible = False
        lbl_sinFallas.InnerText = f_str_textoDesdeArchivoRecurso("res_metadata", "lbl_sinFallas")
        txt_actividades.Attributes.Add("placeholder", f_str_textoDesdeArchivoRecurso("res_metadata", "hdl_actividades"))
        cbl_mostrarTodo.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "cbl_mostrarTodo")
        cbl_selecTodo.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "cbl_actividadesTodas")
        chb_recordarCompromiso.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "recordar")
        chb_recordarRecomendaciones.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "recordar")
        chb_grupo.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_reporte_tecnico_grupo")

        lbl_sinEquipos.Visible = False
        lbl_sinVariables.Visible = False
        lbl_modelos.Visible = False
        drp_modelos.Visible = False
        lbl_catalogo.Visible = False
        img_sammLogo.ResolveUrl("/")
        loaderG.Attributes.Add("style", "display:none")
        signIcon.Attributes.Add("style", "display:none")

        lnk_guardar.Attributes.Add("onClick", "$('.saveIcon').css('display','none'); $('.loaderG').css('display','inline-block'); setTimeout(function(){$('.saveIcon').css('display','inline-block');$('.loaderG').css('display','none');}, 2000);")
        lnk_firmar.Attributes.Add("onClick", "$('.signIconI').css('display','none'); $('.signIcon').css('display','inline-block');setTimeout(function(){$('.signIconI').css('display','inline-block');$('.signIcon').css('display','none');}, 2000);")

        If Not Request.QueryString("idot") Is Nothing Then
            Dim l_int_idot As Integer
            Integer.TryParse(Request.QueryString("idot"), l_int_idot)
            Dim dtt_OTs As DataTable = doc_documento.f_dttdoc_documentos("active = 1 and id=" & l_int_idot, "", "", f_str_empresaActual)
            If dtt_OTs.Rows.Count > 0 Then
                lbl_infoOT.InnerHtml = "<div><a style='text-decoration:none;' href='" & f_str_sitioWeb() & "/forms/doc/doc_documento_ot.aspx?id=" & CStr(l_int_idot) & "' target='_blank'>" & dtt_OTs.Rows(0)("prefijo") & "-" & dtt_OTs.Rows(0)("documento_numero") & "</a></div>"
                txt_descripcionOT.InnerHtml = "<p style='text-align:justify; margin-left:5px;'>" & Server.HtmlEncode(Convert.ToString(dtt_OTs.Rows(0)("documento"))) & "</p>"
                hyp_link.NavigateUrl = f_str_sitioWeb() & "/forms/doc/doc_documento_ot.aspx?id=" & CStr(l_int_idot)
                lnk_guardar.Enabled = True
                lnk_firmar.Enabled = True
                s_inicializarBotonArchivo()
            Else
                lnk_guardar.Enabled = False
                lnk_firmar.Enabled = False
            End If
        Else
            hyp_link.NavigateUrl = f_str_sitioWeb()
            sec_infoOT.Visible = False
        End If

        msg_Error.Visible = False
        msg_Info.Visible = False

        msg_errorSug.Visible = False
        msg_infoSug.Visible = False

        txt_sugeridos.Visible = False

        msg_Error.Attributes.Add("style", "padding-left:30px;")
        msg_Info.Attributes.Add("style", "padding-left:30px;")

        lnk_cancela.Attributes.Add("onclick", "javascript:if(!confirm('" + f_str_textoDesdeArchivoRecurso("res_mensajes", "deseaCancelar") + "')){return false;};")

        txt_horaInicio.Attributes.Add("placeholder", f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "ph_horaInicio"))
        txt_horaFin.Attributes.Add("placeholder", f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "ph_horaFin"))
        txt_inicio.Attributes.Add("placeholder", f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "ph_inicio"))
        txt_fin.Attributes.Add("placeholder", f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "ph_fin"))

        'Configuración necesaria para evaluaciones
        a_int_cantidadReg = CInt(gen_config.f_dttgen_configes("modulo = 'ots' and config='registrosEnCheckList'", "eid", "valor", f_str_empresaActual).Rows(0)("valor"))

        'Carga de textos Suguesridos
        Dim dtt_Sugeridosxcampo As DataTable = gui_textoDefecto.f_dttgui_textoDefectos("gui_campotexto_campotexto_codigo='txt_trabajos' and gui_campotexto_id_funcionalidad=" & FuncionalidadCodigo, , "id,textodefecto,texto", idioma)

        If dtt_Sugeridosxcampo.Rows.Count > 0 Then

            div_txtDefecto.Visible = True

            Dim contador As Integer = 0
            Dim str_textos As String()
            ReDim str_textos(dtt_Sugeridosxcampo.Rows.Count - 1)

            For Each l_row As DataRow In dtt_Sugeridosxcampo.Rows

                Dim l_li_textos As New ListItem

                str_textos(contador) = CStr(l_row("texto"))
                l_li_textos.Text = l_row("textoDefecto")

                l_li_textos.Attributes.Add("style", "color:#337ab7; margin:5px;padding:5px;")
                rbl_defecto.Items.Add(l_li_textos)

                contador = contador + 1
            Next

            a_arr_txtDefecto = str_textos

        Else
            div_txtDefecto.InnerHtml = "No hay textos sugeridos"
        End If

        Dim dtt_Sugeridosxcomcampo As DataTable = gui_textoDefecto.f_dttgui_textoDefectos("gui_campotexto_campotexto_codigo='txt_compromisos' and gui_campotexto_id_funcionalidad=" & FuncionalidadCodigo, , "id,textodefecto,texto", idioma)
        If dtt_Sugeridosxcomcampo.Rows.Count > 0 Then

            div_txtDefecto.Visible = True

            Dim cont As Integer = 0
            Dim comtextos As String()
            ReDim comtextos(dtt_Sugeridosxcomcampo.Rows.Count - 1)

            For Each l_row As DataRow In dtt_Sugeridosxcomcampo.Rows

                Dim l_lic_textos As New ListItem

                comtextos(cont) = CStr(l_row("texto"))
                l_lic_textos.Text = l_row("textoDefecto")

                l_lic_textos.Attributes.Add("style", "color:#337ab7; margin:5px;padding:5px;")
                rbl_defectoCom.Items.Add(l_lic_textos)

                cont = cont + 1

            Next

            a_arr_txtDefectoCom = comtextos

        Else
            div_comDefecto.InnerHtml = "No hay textos sugeridos"
        End If

        Dim dtt_Sugeridosxreccampo As DataTable = gui_textoDefecto.f_dttgui_textoDefectos("gui_campotexto_campotexto_codigo='txt_recomendaciones' and gui_campotexto_id_funcionalidad=" & FuncionalidadCodigo, , "id,textodefecto,texto", idioma)

        If dtt_Sugeridosxreccampo.Rows.Count > 0 Then

            div_txtDefecto.Visible = True
            Dim contador As Integer = 0
            Dim rectextos As String()
            ReDim rectextos(dtt_Sugeridosxreccampo.Rows.Count - 1)

            For Each l_row As DataRow In dtt_Sugeridosxreccampo.Rows

                Dim l_rec_textos As New ListItem

                rectextos(contador) = CStr(l_row("texto"))
                l_rec_textos.Text = l_row("textoDefecto")

                l_rec_textos.Attributes.Add("style", "color:#337ab7; margin:5px; padding:5px;")
                rbl_defectoRec.Items.Add(l_rec_textos)

                contador = contador + 1

            Next

            a_arr_txtDefectoRec = rectextos

        Else
            div_recDefecto.InnerHtml = "No hay textos sugeridos"
        End If

        If Not txt_compromisos.Visible Then
            ScriptManager.RegisterStartupScript(Me.Page, Me.Page.GetType, "Texto descripción compromisos", "$('#div_defectoCom').css('display','none');", True)
        End If

        If Not txt_recomendaciones.Visible Then
            ScriptManager.RegisterStartupScript(Me.Page, Me.Page.GetType, "Texto descripción recomencaciones", "$('#div_defectoRec').css('display','none');", True)
        End If

        cargarDrptecnicos()

        txt_inicio.Text = Format(Now.AddMinutes(-Now.Minute).AddHours(-2), "dd/MM/yyyy")
        txt_horaInicio.Text = Format(Now.AddMinutes(-Now.Minute).AddHours(-2), "HH:mm")
        txt_fin.Text = Format(Now.AddMinutes(-Now.Minute), "dd/MM/yyyy")
        txt_horaFin.Text = Format(Now.AddMinutes(-Now.Minute), "HH:mm")

    End Sub

#End Region

    Private Sub s_inicializarBotonArchivo()
        Dim l_seguridad As New Seguridad
        l_seguridad.s_setPermisos(CInt(f_str_rolActual))
        If l_seguridad.f_bol_tienePermisoEnBarraHerramientas(CInt(f_str_rolActual), "doc_documento_ot", "archivos") Then
            div_Archivo.Visible = True
            Dim l_int_idot As Integer
            Integer.TryParse(Request.QueryString("idot"), l_int_idot)
            lnk_Archivo.Attributes("onclick") = "javascript:popup_ventanaNuevo('-','' ,'' ,'' ,'&t=arc&tab=doc_documento_ot&id=" & CStr(l_int_idot) & "');return false;"
            lnk_Archivo.Text = "<i class=""fa fa-files-o fa-2x"" aria-hidden=""true""></i> Archivos"
        Else
            div_Archivo.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Carga las Sub categorías
    ''' </summary>
    ''' <remarks>Tipo de catalogo (6) son actividades</remarks>
    Private Sub s_cargarSubCat()

        Dim l_dtt_subCategoría As DataTable = cat_subtipoCatalogo.f_dttcat_subtipoCatalogos("active = 1 and id_tipoCatalogo=" & 6, "", "", "")

        drp_subCat.DataSource = l_dtt_subCategoría
        drp_subCat.DataTextField = "subtipoCatalogo"
        drp_subCat.DataValueField = "id"
        drp_subCat.DataBind()
        drp_subCat.Items.Insert(0, New ListItem("-Seleccione-", "0"))

    End Sub

    ''' <summary>
    ''' Carga la información de gastos
    ''' </summary>
    Private Sub s_cargarGastos(Optional p_filtro As String = "")
        'Trae la información de gastos
        Dim l_dtt_gastos As DataTable = cat_catalogo_otro.f_dttcat_catalogo_otros("active=1 and (periodoalquiler=0 or periodoalquiler is null)" & p_filtro, "", "cast(id  as varchar(MAX)) +'-'+cat_catalogo_otro_codigoinventario  as id ," &
                                                                                  "[catalogo.otro] as otro,cat_catalogo_otro_codigoinventario as codigoinventario  ", "")
        drp_gastos.DataSource = l_dtt_gastos
        drp_gastos.DataTextField = "otro"
        drp_gastos.DataValueField = "id"
        drp_gastos.DataBind()
        drp_gastos.Items.Insert(0, New ListItem("-Seleccione-", "0"))

        If a_str_conVal = vbNullString Then
            a_str_conVal = "convalor"
            'Preparar la tabla a_dtt_gastos
            a_dtt_gastos = New DataTable

            If a_dtt_gastos.Columns.Count = 0 Then
                a_dtt_gastos.Columns.Add("id")
                a_dtt_gastos.Columns.Add("gasto")
                a_dtt_gastos.Columns.Add("codigoinventario")
                a_dtt_gastos.Columns.Add("cantidad", GetType(Integer))
                a_dtt_gastos.Columns.Add("valor", GetType(Double))
            End If
        End If
    End Sub

#Region "Guardar Información Gastos"

    ''' <summary>
    ''' Creación del Gasto
    ''' </summary>
    ''' <param name="p_int_reporte">Identificador del Reporte</param>
    ''' <param name="p_int_ot">Identificador de la OT</param>
    ''' <returns>Cadena vacía si fue exitoso o una cadena con los errores</returns>
    ''' <remarks>
    ''' Se crea un gasto por cada reporte técnico que gasto tenga información de tareas
    ''' </remarks>
    Private Function f_str_crearGasto(p_int_reporte As Integer, p_int_ot As Integer) As String
        Dim l_gas_gasto As New capadatos.samm_datos.gas_gasto(f_int_usuarioActual)
        Dim l_ort_reporte As New capadatos.samm_datos.ort_reporteTecnico(p_int_reporte, f_int_usuarioActual)
        f_str_crearGasto = ""

        l_gas_gasto.a_dat_fecha_ff = Now
        l_gas_gasto.a_int_id_tipogasto = 2 'Tipo P Personal
        l_gas_gasto.a_int_id_estadoTipoDocumento = samm_logica.Documento.f_int_estadoDocumento("NUE", 0, f_str_empresaActual("doc_estadoTipoDocumento"))
        l_gas_gasto.a_int_id_usuario_solicitante = f_int_usuarioActual()
        l_gas_gasto.a_int_numero = f_int_siguenteGasto(f_str_empresaActual("gas_gasto"))
        l_gas_gasto.a_str_concepto = dpl_trabajos.Item1

        Dim l_int_idot As Integer
        Integer.TryParse(Request.QueryString("idot"), l_int_idot)
        Dim l_dtt_OT As DataTable
        l_dtt_OT = doc_documento.f_dttdoc_documentos("active = 1 and id=" & l_int_idot,
                                                     "", "", f_str_empresaActual())
        l_gas_gasto.a_str_gasto = l_dtt_OT.Rows(0)("prefijo") & "-" & l_dtt_OT.Rows(0)("documento_numero")
        f_str_crearGasto &= l_gas_gasto.f_strInsertar(f_str_licencia(True), f_str_empresaActual("gas_gasto"), Nothing)

        l_ort_reporte.a_int_id_gasto = l_gas_gasto.a_int_id
        l_ort_reporte.f_strActualizar(Nothing)

        f_str_crearGasto &= f_str_guardarDetalleGasto(l_gas_gasto.a_int_id, p_int_ot)

    End Function

    ''' <summary>
    ''' Devuelve el numero siguiente de un gasto
    ''' </summary>
    ''' <param name="p_str_eid">Identificador de empresa</param>
    ''' <remarks></remarks>
    Private Function f_int_siguenteGasto(p_str_eid As String) As Integer
        Dim l_int_numero As Integer
        Dim l_dtt_datos As DataTable
        l_dtt_datos = gas_gasto.f_dttgas_gastos("", "numero desc", "top 1 numero", p_str_eid)
        If l_dtt_datos.Rows.Count > 0 Then
            l_int_numero = l_dtt_datos.Rows(0)("numero") + 1
        Else
            l_int_numero = 1
        End If
        Return l_int_numero
    End Function

#End Region

End Class
End Namespace
