' Registers technician reports on work orders from the page's form fields. A report is made either
' for an existing order, taken from the "idot" query value, or for a new order with id 0 started
' from a schedule. The creating routines share one sequence. They may first record the equipment
' hour meter, then read the work-order flow setting to build the technician and activity lists,
' and snapshot the previously registered item values into a_dtt_valoresAnte. They then get an
' IDiarioTecnico from the diary factory and call its report method; a response containing
' "exitoso" gives the report id used to save the sections. Durations come from the start and end
' fields, and checklist rows are saved per grid row before a checklist is linked to the order.
Imports capadatos.samm_datos
Imports samm_logica
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Imports samcore
Imports samcore.FabricaDiarioTecnico

Namespace samm_web
Partial Class interfaces_servicio_reporte
    Inherits FormularioASPX

#Region "declaraciones"
#End Region


#Region "Variables y recomendaciones"

    ''' <summary>
    ''' Fills the variables repeater for the order's equipment, then decides row by row whether the
    ''' required-value validator is active. Each validator is first disabled and is enabled again
    ''' only when the row's attribute id matches a variable attribute flagged as mandatory, so
    ''' optional variables can be left blank.
    ''' </summary>
    Private Sub s_cargarVariables()

        'inicialmente comprueba si el equipo tiene ingresadas variables:
        Dim p_doc_documento_ot As New doc_documento_ot(Request.QueryString("idot"), -1)
        ' Grouped variable values for the order's equipment and the current user; this table goes
        ' to f_dtt_AgruparSeccion before the components are read, so that call must come first.
        Dim p_dtt_valoresVariables As DataTable = samm_logica.Equipo.f_dtt_variablesAgrupadas(p_doc_documento_ot.a_int_id_equipo, web.f_str_empresaActual("cat_atributo"), web.f_int_usuarioActual(), 0, 0)
        f_dtt_AgruparSeccion(p_dtt_valoresVariables)
        Dim p_dtt_atributos As DataTable
        p_dtt_atributos = f_dtt_ObtenerComponentes()
        ' The "seccionVariable" setting picks the rows shown: "1" keeps only top-level rows
        ' (id_padre=0), "2" only child rows (id_padre>0), and any other value binds the whole
        ' table.
        Dim valor = samm_logica.Aplicacion.f_str_parametroGeneral("seccionVariable", "ots", web.f_str_empresaActual)
        If Not p_dtt_atributos Is Nothing Then 'hay resultados
            Select Case valor
                Case Is = "1"
                    rpt_variables.DataSource = New DataView(p_dtt_atributos, "id_padre=0", "", DataViewRowState.CurrentRows).ToTable
                Case Is = "2"
                    rpt_variables.DataSource = New DataView(p_dtt_atributos, "id_padre>0", "", DataViewRowState.CurrentRows).ToTable
                Case Else
                    rpt_variables.DataSource = p_dtt_atributos 'esto tiene sentido porque en el datatable ya estan todos los datos agrupados
            End Select
        End If
        ' DataBind runs even when no table came back; the repeater then binds whatever DataSource
        ' it already had.
        rpt_variables.DataBind()
        For Each elemento As RepeaterItem In rpt_variables.Items
            Dim grd_atributosVariables As GridView = elemento.FindControl("grd_atributosVariables")
            For Each elmento_grilla As GridViewRow In grd_atributosVariables.Rows

                Dim txt_valorVariables As TextBox = elmento_grilla.FindControl("txt_valorVariables")
                Dim hdd_id As HiddenField = elmento_grilla.FindControl("hdd_id")
                Dim rfv_textoVariables As RequiredFieldValidator = elmento_grilla.FindControl("rfv_textoVariables")
                ' Reset to disabled on every row so that only the rows confirmed below end up
                ' requiring a value.
                rfv_textoVariables.SetFocusOnError = False
                rfv_textoVariables.Enabled = False

                Dim p_int_idAtributo As Integer
                ' A missing or non-numeric hidden id leaves the validator disabled.
                If Not String.IsNullOrEmpty(hdd_id.Value) AndAlso Integer.TryParse(hdd_id.Value, p_int_idAtributo) Then
                    Dim p_dtt_atributos_variables As DataTable = cat_atributo.f_dttcat_atributos("id=" & p_int_idAtributo & "and esVariable=1 and esObligatorio=1", "cat_seccionAtributo_orden", "", "01")
                    ' One matching row is enough to enable the validator; the loop body never
                    ' reads the row itself.
                    For Each elemento_atributo As DataRow In p_dtt_atributos_variables.Rows
                        rfv_textoVariables.SetFocusOnError = True
                        rfv_textoVariables.Enabled = True
                    Next
                End If

            Next
        Next

    End Sub

#End Region


    ''' <summary>
    ''' Creates a report for a new order (document id 0) reached from a schedule, with the same
    ''' steps as s_crearreporte but no hour-meter update and no fixed redirect. It goes to the
    ''' calendar only when the "idProgramacion" query value is greater than zero.
    ''' </summary>
    Private Sub s_crearreporteProgramacion()
        Dim p_str_flujoOt As String = samm_logica.Aplicacion.f_str_parametroGeneral(enu_config.ots_tipoFlujo.ToString, "ots", web.f_str_empresaActual)
        Dim p_arr_idOt As New ArrayList 'objeto con los datos del documento, en este caso seria la ot
        ' Index 0 of this list is later passed to f_str_guardarSecciones as the order id.
        p_arr_idOt.Add(0) ' se agrega el documento al arraylist con id 0 porque es nuevo

        'agrega el tecnico a la lista de tecnicos
        Dim p_arr_tecnicos As New ArrayList
        ' Contains is a substring test on the flow setting, while the activity check below splits
        ' on commas and needs an exact element match.
        If p_str_flujoOt.Contains(enu_flujo.rep) Then
            For Each elemento_fila As DataRow In a_dtt_tecnicos.Rows 'lista de tecnicos
                ' Only the part of each technician row id before the first "|" is sent, e.g.
                ' "tec1|3" gives "tec1".
                p_arr_tecnicos.Add(elemento_fila("id").ToString.Split("|")(0))
            Next
        Else
            p_arr_tecnicos.Add(New seg_usuario(web.f_int_usuarioActual, -1).a_str_usuario)
        End If


        'verifica que actividades se van a registrar
        Dim p_arr_actividades As New ArrayList
        ' When the flow includes activities but a_dtt_actividades is Nothing, the list stays empty
        ' instead of falling back to the fixed code.
        If Array.IndexOf(p_str_flujoOt.Split(","), enu_flujo.act.ToString) >= 0 Then
            If Not a_dtt_actividades Is Nothing Then 'lista de actividades
                For Each elemento_fila As DataRow In a_dtt_actividades.Rows
                    p_arr_actividades.Add(elemento_fila("id").ToString)
                Next
            End If
        Else
            p_arr_actividades.Add("SAMMVF") 'codigo de actividad, no usada
        End If

        'rango de valores ingresados
        If a_str_valoresIngre = "" Then
            ' An empty value list becomes "0"; f_str_listaIds would also produce "0", so the
            ' filter always has at least one id.
            a_str_valoresIngre = "0"
        End If


        Dim p_int_idot As Integer = 0


        'traer los valores antes de ejecutar la ot (registrados)
        Dim p_dtt_valoresAntes As DataTable = doc_itemDocumento.f_dttdoc_itemDocumentos("active = 1 and id_documento = " & p_int_idot & " and id_catalogo in (" & f_str_listaIds(a_str_valoresIngre) & ") ", "", "", web.f_str_empresaActual)
        ' Stored in the page-level a_dtt_valoresAnte field, replacing any earlier snapshot.
        a_dtt_valoresAnte = p_dtt_valoresAntes

        'crear reporte
        Dim p_diarioTecnico As IDiarioTecnico = samcore.FabricaDiarioTecnico.f_obj_obtenerDiario(web.f_int_usuarioActual, web.f_str_empresaActual, web.f_str_licencia(True))
        Dim p_str_respuesta_diario As String = ""

        'si tiene el canal de servicio visible entonces es servicio
        If div_canalServicio.Visible Then
            ' A visible service-channel panel selects the service variant, which also takes the
            ' chosen channel; its last argument is False here, while s_crearreporte passes True.
            p_str_respuesta_diario += p_diarioTecnico.f_str_crearReporteTecnicoServ(p_arr_idOt, p_arr_actividades, p_arr_tecnicos, CDate(txt_inicio.Text & " " & txt_horaInicio.Text), f_dbl_duracionDigitada, dpl_trabajos, dpl_recomendaciones, dpl_diagnostico, dpl_compromisos,
                                                              False, False, txt_codigo.Text, "", txt_comentario.Text, hdd_oriY.Value, hdd_oriX.Value, drp_canalServicio.SelectedValue, False)
        Else
            ' The non-service call applies CInt to the "Prog" query value, so this path needs that
            ' value present and numeric.
            p_str_respuesta_diario += p_diarioTecnico.f_str_crearReporteTecnico(p_arr_idOt, p_arr_actividades, p_arr_tecnicos, CDate(txt_inicio.Text & " " & txt_horaInicio.Text), f_dbl_duracionDigitada, dpl_trabajos, dpl_recomendaciones, dpl_diagnostico, dpl_compromisos,
                                                              False, False, txt_codigo.Text, CInt(Request.QueryString("Prog")), txt_comentario.Text, hdd_oriY.Value, hdd_oriX.Value, True)
        End If


        Dim p_int_id_reporte As Integer = 0
        'tomar el id del reporte y guardar informe escenario
        If p_str_respuesta_diario.Contains(samcore.respuesta.exitoso.ToString) Then
            ' The diary response is pipe-separated with the new report id in the second field,
            ' e.g. "exitoso|57" yields 57; the id is also kept in a_int_id_reporte.
            p_int_id_reporte = p_str_respuesta_diario.Split("|")(1)
            a_int_id_reporte = p_str_respuesta_diario.Split("|")(1)
            ' The section-saving result replaces the diary response, so the diary text is no
            ' longer available after this point.
            p_str_respuesta_diario = f_str_guardarSecciones(p_int_id_reporte, p_arr_idOt(0))
        End If

        ' Without a positive idProgramacion the method simply returns without redirecting.
        If (Request.QueryString("idProgramacion") > 0) Then
            Response.Redirect(web.f_str_sitioWeb & "/forms/ort/calendario.aspx")
        End If
    End Sub


#Region "nuevo"
    ''' <summary>
    ''' Creates the report for the existing order named by the "idot" query value. It always ends by
    ''' redirecting to that order's page, the mobile one when "type" is "mob".
    ''' </summary>
    Private Sub s_crearreporte()
        ' revisamos si hay que guardar horómetro, de ser así lo guardamos y posteriormente la ot tomará el último
        If Not a_equ_equipo Is Nothing Then
            ' The hour meter is saved before the report only when the variables panel is shown,
            ' the equipment has an id and its catalog entry has manejaHorometro = 1. The first
            ' catalog row is read, so the equipment's catalog id must resolve.
            If div_variables.Visible AndAlso a_equ_equipo.a_int_id > 0 AndAlso CInt(cat_catalogo_equipo.f_dttcat_catalogo_equipos("id=" & a_equ_equipo.a_int_id_catalogo_equipo, "", "", web.f_str_empresaActual).Rows(0)("manejaHorometro")) = 1 Then
                ' The reading is dated with the start date and time fields and carries the order
                ' id from the query.
                samm_logica.Equipo.f_str_actualizarHorometro(a_equ_equipo.a_int_id, 0, CDbl(txt_horometro.Text), CDate(txt_inicio.Text & " " & txt_horaInicio.Text), web.f_int_usuarioActual, enu_tipoTraza.OT_Modificado_reporte, "", Request.QueryString("idot"), 0, a_equ_equipo.a_int_id_estadoEquipo)
            End If
        End If


        Dim p_str_flujoOt As String = samm_logica.Aplicacion.f_str_parametroGeneral(enu_config.ots_tipoFlujo.ToString, "ots", web.f_str_empresaActual)
        Dim p_arr_idOt As New ArrayList 'objeto con los datos del documento, en este caso seria la ot
        p_arr_idOt.Add(CInt(Request.QueryString("idot"))) ' se agrega el documento al arraylist

        'agrega el tecnico a la lista de tecnicos
        Dim p_arr_tecnicos As New ArrayList
        If p_str_flujoOt.Contains(enu_flujo.rep) Then
            For Each elemento_fila As DataRow In a_dtt_tecnicos.Rows 'lista de tecnicos
                p_arr_tecnicos.Add(elemento_fila("id").ToString.Split("|")(0))
            Next
        Else
            p_arr_tecnicos.Add(New seg_usuario(web.f_int_usuarioActual, -1).a_str_usuario)
        End If

        'verifica que actividades se van a registrar
        Dim p_arr_actividades As New ArrayList
        If Array.IndexOf(p_str_flujoOt.Split(","), enu_flujo.act.ToString) >= 0 Then
            If Not a_dtt_actividades Is Nothing Then 'lista de actividades
                For Each elemento_fila As DataRow In a_dtt_actividades.Rows
                    p_arr_actividades.Add(elemento_fila("id").ToString)
                Next
            End If
        Else
            p_arr_actividades.Add("SAMMVF") 'codigo de actividad, no usada
        End If

        ' Implicit conversion of the query value; a non-numeric idot fails here.
        Dim p_int_idot As Integer = Request.QueryString("idot")
        ' Prog is optional on this path and passed as text, unlike the other creators, which apply
        ' CInt to it.
        Dim p_str_Prog As String = IIf((Request.QueryString("Prog") Is Nothing), String.Empty, Request.QueryString("Prog"))

        'traer los valores antes de ejecutar la ot (registrados)
        Dim p_dtt_valoresAntes As DataTable = doc_itemDocumento.f_dttdoc_itemDocumentos("active = 1 and id_documento = " & p_int_idot & " and id_catalogo in (" & f_str_listaIds(a_str_valoresIngre) & ") ", "", "", web.f_str_empresaActual)
        a_dtt_valoresAnte = p_dtt_valoresAntes

        'crear reporte
        Dim p_diarioTecnico As IDiarioTecnico = samcore.FabricaDiarioTecnico.f_obj_obtenerDiario(web.f_int_usuarioActual, web.f_str_empresaActual, web.f_str_licencia(True))
        Dim p_str_respuesta_diario As String = ""

        'si tiene el canal de servicio visible entonces es servicio
        If div_canalServicio.Visible Then
            ' Same service call as for schedules, but with True as the last argument.
            p_str_respuesta_diario += p_diarioTecnico.f_str_crearReporteTecnicoServ(p_arr_idOt, p_arr_actividades, p_arr_tecnicos, CDate(txt_inicio.Text & " " & txt_horaInicio.Text), f_dbl_duracionDigitada, dpl_trabajos, dpl_recomendaciones, dpl_diagnostico, dpl_compromisos,
                                                              False, False, txt_codigo.Text, "", txt_comentario.Text, hdd_oriY.Value, hdd_oriX.Value, drp_canalServicio.SelectedValue, True)
        Else
            p_str_respuesta_diario += p_diarioTecnico.f_str_crearReporteTecnico(p_arr_idOt, p_arr_actividades, p_arr_tecnicos, CDate(txt_inicio.Text & " " & txt_horaInicio.Text), f_dbl_duracionDigitada, dpl_trabajos, dpl_recomendaciones, dpl_diagnostico, dpl_compromisos,
                                                              False, False, txt_codigo.Text, p_str_Prog, txt_comentario.Text, hdd_oriY.Value, hdd_oriX.Value, True)
        End If


        Dim p_int_id_reporte As Integer = 0
        'tomar el id del reporte y guardar informe escenario
        If p_str_respuesta_diario.Contains(samcore.respuesta.exitoso.ToString) Then
            p_int_id_reporte = p_str_respuesta_diario.Split("|")(1)
            a_int_id_reporte = p_str_respuesta_diario.Split("|")(1)
            p_str_respuesta_diario = f_str_guardarSecciones(p_int_id_reporte, p_arr_idOt(0))
        End If

        'quitar id_siguienteactividad
        s_colocarTiempoCantidadAuxiliar()
        'redireccionar
        If Request.QueryString("type") = "mob" Then
            Response.Redirect(web.f_str_sitioWeb & "/mob/srv/OT.aspx" & "?id=" & Request.QueryString("idot"))
        Else
            Response.Redirect(web.f_str_sitioWeb & "/forms/doc/doc_documento_ot.aspx" & "?id=" & Request.QueryString("idot"))
        End If
    End Sub

    ''' <summary>
    ''' Hours between two date-time strings for a single activity. Both must be non-empty; otherwise
    ''' the "duracionNoCalculada" resource message is shown and 0 returned. A negative span is
    ''' clamped to 0, e.g. 08:00 to 10:30 gives 2.5, while 10:30 to 08:00 gives 0.
    ''' </summary>
    Private Function f_dbl_duracionactividadesDigitada(h_inicioActividad As String, h_finActividad As String) As Double
        Dim p_dbl_duracion As Double
        ' And evaluates both comparisons, which have no side effects, so the outcome matches
        ' AndAlso.
        If h_inicioActividad <> "" And h_finActividad <> "" Then
            Dim p_dte_inicio As DateTime = CDate(h_inicioActividad)
            p_dbl_duracion = (CDate(h_finActividad) - p_dte_inicio).TotalHours
            lbl_tiemposMsg.Visible = False
        Else
            lbl_tiemposMsg.Visible = True
            lbl_tiemposMsg.InnerHtml = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "duracionNoCalculada")
            p_dbl_duracion = 0
        End If
        If p_dbl_duracion < 0 Then
            p_dbl_duracion = 0
        End If
        Return p_dbl_duracion
    End Function


    ''' <summary>
    ''' Hours between start date plus start time and end date plus end time. Only the text of
    ''' txt_fin before the first space is used as the date, so a value that already carries a time
    ''' is cut to its date. For example, 08:00 to 17:30 on the same day gives 9.5. Unlike the
    ''' activity version, a negative result is returned unchanged.
    ''' </summary>
    Private Function f_dbl_duracionDigitada() As Double
        Dim p_dbl_duracion As Double
        ' With Or, the calculation runs when either date box has text, and both CDate calls then
        ' need parseable values.
        If txt_fin.Text <> "" Or txt_inicio.Text <> "" Then
            Dim p_dte_inicio As DateTime = CDate(txt_inicio.Text & " " & txt_horaInicio.Text)
            p_dbl_duracion = (CDate(txt_fin.Text.Split(" ")(0) & " " & txt_horaFin.Text) - p_dte_inicio).TotalHours
            lbl_tiemposMsg.Visible = False
        Else
            lbl_tiemposMsg.Visible = True
            lbl_tiemposMsg.InnerHtml = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "duracionNoCalculada")
            p_dbl_duracion = 0
        End If
        Return p_dbl_duracion
    End Function


    ''' <summary>
    ''' Summarises the schedules linked to a report as "documents||earliest start|total duration",
    ''' e.g. "OT-1,OT-2||&lt;start&gt;|3.5". The document list keeps only rows with ot&gt;0. The
    ''' minimum start and duration sum cover all active rows, because Compute works on the table,
    ''' not the filtered view.
    ''' </summary>
    Private Function f_str_detalleReporteTecnico(p_int_id As Integer) As String
        Dim p_dtt_ot As DataTable = ort_programacion.f_dttort_programaciones("active=1 and id_reportetecnico=" & p_int_id, "desde_fh asc ", "ort_reportetecnico_trabajos as trabajos,[id_documento.ot] as ot,doc_documento_ot_prefijo+'-'+cast(doc_documento_ot_documento_numero as varchar(50)) as documento , desde_fh as inicio,  duracion", "")
        p_dtt_ot.DefaultView.RowFilter = "ot>0"
        Return Miscelanea.f_str_campoToComas(p_dtt_ot.DefaultView.ToTable, "documento", ",") & "|" & "|" & p_dtt_ot.Compute("min(inicio)", "1=1") & "|" & p_dtt_ot.Compute("sum(duracion)", "1=1")
    End Function

    'lista de ids numericos separados por coma para el filtro
    Private Function f_str_listaIds(p_str_lista As String) As String
        ' Keeps only the trimmed pieces that parse as integers and rejoins them with commas, e.g.
        ' " 3, x,7" gives "3,7"; Nothing is treated as empty. When nothing parses the result is
        ' "0", so the "in (...)" clause is never empty.
        Dim p_str_resultado As String = ""
        For Each p_str_parte As String In If(p_str_lista, "").Split(","c)
            Dim p_int_id As Integer
            If Integer.TryParse(p_str_parte.Trim, p_int_id) Then
                p_str_resultado &= If(p_str_resultado = "", "", ",") & p_int_id.ToString
            End If
        Next
        If p_str_resultado = "" Then
            p_str_resultado = "0"
        End If
        Return p_str_resultado
    End Function

    'crear reporte con firma
    Private Function s_crearreporte_firma() As ArrayList
        ' Runs the page validations first and creates the report only when their text is empty
        ' apart from "<br/>" separators and whitespace. Returns an empty list when validation
        ' fails, the order id alone when the diary call does not succeed, or the order id followed
        ' by the new report id.
        Dim p_str_validaciones As String = f_str_validaciones()
        Dim resultado As New ArrayList 'objeto con los datos del documento, en este caso seria la ot


        If String.IsNullOrEmpty(p_str_validaciones.Replace("<br/>", "").Trim) Then

            ' revisamos si hay que guardar horómetro, de ser así lo guardamos y posteriormente la ot tomará el último
            If Not a_equ_equipo Is Nothing AndAlso a_equ_equipo.a_int_id > 0 Then
                ' An empty hour meter is written back as 0 so CDbl succeeds; unlike
                ' s_crearreporte, the reading is saved for any equipment with an id, without
                ' checking the catalog flag.
                If txt_horometro.Text = "" Then
                    txt_horometro.Text = 0
                End If

                samm_logica.Equipo.f_str_actualizarHorometro(a_equ_equipo.a_int_id, 0, CDbl(txt_horometro.Text), CDate(txt_inicio.Text & " " & txt_horaInicio.Text), web.f_int_usuarioActual, enu_tipoTraza.OT_Modificado_reporte, "", Request.QueryString("idot"), 0, a_equ_equipo.a_int_id_estadoEquipo)
            End If


            Dim p_str_flujoOt As String = samm_logica.Aplicacion.f_str_parametroGeneral(enu_config.ots_tipoFlujo.ToString, "ots", web.f_str_empresaActual)
            resultado.Add(CInt(Request.QueryString("idot"))) ' se agrega el documento al arraylist

            'agrega el tecnico a la lista de tecnicos
            Dim p_arr_tecnicos As New ArrayList
            If p_str_flujoOt.Contains(enu_flujo.rep) Then
                For Each elemento_fila As DataRow In a_dtt_tecnicos.Rows 'lista de tecnicos
                    p_arr_tecnicos.Add(elemento_fila("id").ToString.Split("|")(0))
                Next
            Else
                p_arr_tecnicos.Add(New seg_usuario(web.f_int_usuarioActual, -1).a_str_usuario)
            End If

            'verifica que actividades se van a registrar
            Dim p_arr_actividades As New ArrayList
            ' Without the activity flow, the activities are the inventory codes of catalog
            ' activities with code SAMMVF, not the literal code used by the other creators; with
            ' it, a_dtt_actividades must not be Nothing.
            If p_str_flujoOt.Contains(enu_flujo.act) Then
                For Each elemento_fila As DataRow In a_dtt_actividades.Rows 'lista de actividades
                    p_arr_actividades.Add(elemento_fila("id").ToString)
                Next
            Else
                For Each elemento_fila As DataRow In cat_catalogo_actividad.f_dttcat_catalogo_actividades("cat_catalogo_actividad_catalogo_codigo ='SAMMVF'", "", "id,cat_catalogo_actividad_codigoinventario as codigoinventario", web.f_str_empresaActual("cat_catalogo.actividad")).Rows
                    p_arr_actividades.Add(elemento_fila("codigoinventario"))
                Next
            End If

            Dim p_int_idot As Integer = Request.QueryString("idot")

            Dim p_dtt_valoresAntes As DataTable = doc_itemDocumento.f_dttdoc_itemDocumentos("active = 1 and id_documento = " & p_int_idot & " and id_catalogo in (" & f_str_listaIds(a_str_valoresIngre) & ") ", "", "", web.f_str_empresaActual)
            a_dtt_valoresAnte = p_dtt_valoresAntes

            'crear reporte
            Dim p_diarioTecnico As IDiarioTecnico = samcore.FabricaDiarioTecnico.f_obj_obtenerDiario(web.f_int_usuarioActual, web.f_str_empresaActual, web.f_str_licencia(True))

            ' The diary response is appended to the validation text, so any leftover "<br/>"
            ' precedes it, and Contains still finds the success marker. Code and comment are sent
            ' empty on this path.
            p_str_validaciones += p_diarioTecnico.f_str_crearReporteTecnico(resultado, p_arr_actividades, p_arr_tecnicos, CDate(txt_inicio.Text & " " & txt_horaInicio.Text), f_dbl_duracionDigitada, dpl_trabajos, dpl_recomendaciones, dpl_diagnostico, dpl_compromisos,
                                                                        False, False, "", CInt(Request.QueryString("Prog")), "", hdd_oriY.Value, hdd_oriX.Value, True)


            Dim p_int_id_reporte As Integer = 0
            'tomar el id del reporte y guardar informe escenario
            If p_str_validaciones.Contains(samcore.respuesta.exitoso.ToString) Then
                p_int_id_reporte = p_str_validaciones.Split("|")(1)
                ' The report id becomes index 1 of the returned list.
                resultado.Add(p_int_id_reporte)
                p_str_validaciones = f_str_guardarSecciones(p_int_id_reporte, resultado(0))
            End If
        End If

        ' Whatever text remains is shown in msg_Error: validation output, a diary message or the
        ' section-saving result.
        If Not String.IsNullOrEmpty(p_str_validaciones) Then
            msg_Error.InnerText = p_str_validaciones
        End If
        Return resultado
    End Function


    'crear reporte con firma desde programacion
    Private Function s_crearreporte_firmaDedesProgramacion() As ArrayList
        ' Same steps as s_crearreporte_firma but for a new order: index 0 of the returned list is
        ' 0, and the hour meter reading is saved with 0 in place of an order id.
        Dim p_str_validaciones As String = f_str_validaciones()
        Dim resultado As New ArrayList 'objeto con los datos del documento, en este caso seria la ot


        If String.IsNullOrEmpty(p_str_validaciones.Replace("<br/>", "").Trim) Then

            ' revisamos si hay que guardar horómetro, de ser así lo guardamos y posteriormente la ot tomará el último
            If Not a_equ_equipo Is Nothing AndAlso a_equ_equipo.a_int_id > 0 Then
                If txt_horometro.Text = "" Then
                    txt_horometro.Text = 0
                End If
                samm_logica.Equipo.f_str_actualizarHorometro(a_equ_equipo.a_int_id, 0, CDbl(txt_horometro.Text), CDate(txt_inicio.Text & " " & txt_horaInicio.Text), web.f_int_usuarioActual, enu_tipoTraza.OT_Modificado_reporte, "", 0, 0, a_equ_equipo.a_int_id_estadoEquipo)
            End If

            Dim p_str_flujoOt As String = samm_logica.Aplicacion.f_str_parametroGeneral(enu_config.ots_tipoFlujo.ToString, "ots", web.f_str_empresaActual)
            resultado.Add(0) ' se agrega el documento al arraylist

            'agrega el tecnico a la lista de tecnicos
            Dim p_arr_tecnicos As New ArrayList
            If p_str_flujoOt.Contains(enu_flujo.rep) Then
                For Each elemento_fila As DataRow In a_dtt_tecnicos.Rows 'lista de tecnicos
                    p_arr_tecnicos.Add(elemento_fila("id").ToString.Split("|")(0))
                Next
            Else
                p_arr_tecnicos.Add(New seg_usuario(web.f_int_usuarioActual, -1).a_str_usuario)
            End If


            'verifica que actividades se van a registrar
            Dim p_arr_actividades As New ArrayList
            If p_str_flujoOt.Contains(enu_flujo.act) Then
                For Each elemento_fila As DataRow In a_dtt_actividades.Rows 'lista de actividades
                    p_arr_actividades.Add(elemento_fila("id").ToString)
                Next
            Else
                For Each elemento_fila As DataRow In cat_catalogo_actividad.f_dttcat_catalogo_actividades("cat_catalogo_actividad_catalogo_codigo ='SAMMVF'", "", "id,cat_catalogo_actividad_codigoinventario as codigoinventario", web.f_str_empresaActual("cat_catalogo.actividad")).Rows
                    p_arr_actividades.Add(elemento_fila("codigoinventario"))
                Next
            End If


            Dim p_int_idot As Integer = 0

            'rango de valores ingresados
            If a_str_valoresIngre = "" Then
                a_str_valoresIngre = "0"
            End If

            Dim p_dtt_valoresAntes As DataTable = doc_itemDocumento.f_dttdoc_itemDocumentos("active = 1 and id_documento = " & p_int_idot & " and id_catalogo in (" & f_str_listaIds(a_str_valoresIngre) & ") ", "", "", web.f_str_empresaActual)
            ' The queried snapshot is discarded, so a_dtt_valoresAnte becomes Nothing for a new
            ' order.
            p_dtt_valoresAntes = Nothing
            a_dtt_valoresAnte = p_dtt_valoresAntes

            'crear reporte
            Dim p_diarioTecnico As IDiarioTecnico = samcore.FabricaDiarioTecnico.f_obj_obtenerDiario(web.f_int_usuarioActual, web.f_str_empresaActual, web.f_str_licencia(True))
            ' CInt on "Prog" requires that query value to be present and numeric.
            p_str_validaciones += p_diarioTecnico.f_str_crearReporteTecnico(resultado, p_arr_actividades, p_arr_tecnicos, CDate(txt_inicio.Text & " " & txt_horaInicio.Text), f_dbl_duracionDigitada, dpl_trabajos, dpl_recomendaciones, dpl_diagnostico, dpl_compromisos,
                                                                False, False, "", CInt(Request.QueryString("Prog")), "", hdd_oriY.Value, hdd_oriX.Value, True)


            Dim p_int_id_reporte As Integer = 0
            'tomar el id del reporte y guardar informe escenario
            If p_str_validaciones.Contains(samcore.respuesta.exitoso.ToString) Then
                p_int_id_reporte = p_str_validaciones.Split("|")(1)
                resultado.Add(p_int_id_reporte)
                p_str_validaciones = f_str_guardarSecciones(p_int_id_reporte, resultado(0))
            End If
        End If

        If Not String.IsNullOrEmpty(p_str_validaciones) Then
            msg_Error.InnerText = p_str_validaciones
        End If
        Return resultado
    End Function

    'reporte de chequeo
    Private Function f_str_registrarchequeo(p_int_rep As Integer, p_int_ot As Integer) As String
        ' Saves each checklist grid row through f_str_guardarDato and concatenates their messages.
        ' Only when every row returns an empty message does it make sure the order has a
        ' checklist. If no link is active, the one chosen in drp_chequeo is inserted; an empty or
        ' "0" choice adds the "listaCheckeoVacia" message as a list item. Returns the gathered
        ' messages, empty on success.
        Dim p_str_return As String = ""
        Dim p_doc_ot As New doc_documento_ot(p_int_ot, -1)

        For Each elemento_fila As GridViewRow In grd_chequeo.Rows
            p_str_return += f_str_guardarDato(elemento_fila, p_int_ot, p_int_rep, p_doc_ot.a_int_id_equipo)
        Next

        'verifica que exista prueba checklist seleccionada 
        If p_str_return = "" Then
            ' An existing active link is kept as is, so the dropdown choice is ignored once the
            ' order already has one.
            If doc_documento_ot_pruebaCheckList.f_dttdoc_documento_ot_pruebaCheckListes("active=1 and [id_documento.ot] = " & p_doc_ot.a_int_id & " ", "", "id,id_pruebaCheckList,cat_pruebaCheckList_pruebaCheckList", web.f_str_empresaActual).Rows.Count <= 0 Then
                If Not drp_chequeo.SelectedValue = "" And Not drp_chequeo.SelectedValue = "0" Then
                    Dim p_doc_pruebachequeo As New doc_documento_ot_pruebaCheckList(web.f_int_usuarioActual)
                    p_doc_pruebachequeo.a_int_id_documento_ot = p_int_ot
                    p_doc_pruebachequeo.a_int_id_pruebaCheckList = drp_chequeo.SelectedValue
                    p_doc_pruebachequeo.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
                Else
                    p_str_return += "<li>" & web.f_str_textoDesdeArchivoRecurso("res_mensajes", "listaCheckeoVacia") & "</li>"
                End If
            End If
        End If
        Return p_str_return
    End Function
#End Region

End Class
End Namespace
