' Validates and saves a technician's service report for the work order named by the "idot" query
' value. The validation and save routines each read the same comma-separated section list from the
' "ots" general parameter for the current company and branch on every entry, so one setting
' decides both what is checked and what is written. Validation returns HTML list items, and
' f_str_validacioninfobasica runs first to check the work text, dates and schedule clashes for
' each technician. Saving calls the per-section writers, joins their messages, and then changes
' the order's state through the technician diary. f_str_guardarDato and
' f_str_guardarMultipleSeleccion store checklist row values as equipment attribute records.
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_logica
Imports samm_logica.Miscelanea
Imports samm_logica.Oportunidad
Imports samm_logica.Aplicacion
Imports samm_logica.ReporteTecnico
Imports samm_logica.Equipo
Imports samm_logica.Programacion
Imports samm_herramientas
Imports samm_logica.TareaProgramada
Imports System.Data.Common
Imports capadatos
Imports samm_logica.EstadoEquipo
Imports samm_logica.Usuario
Imports samcore

Namespace samm_web
Partial Public Class interfaces_servicio_reporte
    Inherits FormularioASPX

    ''' <summary>
    ''' Valida la información que se ingresa en el informe de servicio por parte del tecnico. 
    ''' </summary>
    Private Function f_str_validaciones() As String
        ' The result collects HTML list items and stays empty when no check adds a message.
        f_str_validaciones = ""

        ' The order and its equipment are loaded up front because the horometro section needs the
        ' equipment's catalog id and the order's equipment id.
        Dim oDocumentoOT As New doc_documento_ot(Request.QueryString("idot"), -1)
        Dim oEquipo As New equ_equipo(oDocumentoOT.a_int_id_equipo, -1)

        Dim conf As enu_config = enu_config.ordenesTrabajo
        ' The loop variable converts each comma-separated piece of this text to
        ' enu_seccionesReporte, so every piece has to be a section value the enum accepts.
        Dim mensaje As String = f_str_parametroGeneral(conf.ToString(), "ots", f_str_empresaActual())

        ' This assignment replaces the empty start with the basic-info messages, so it has to come
        ' before the section checks that append to it.
        f_str_validaciones = f_str_validacioninfobasica()

        lbl_chequeo.Visible = False

        For Each seccion As enu_seccionesReporte In mensaje.Split(",")
            Select Case seccion

                Case enu_seccionesReporte.informacionBasica

                    ' Same start and end date text, non-blank, with equal start and end times,
                    ' means the report spans no time at all.
                    If txt_inicio.Text = txt_fin.Text AndAlso txt_inicio.Text <> "" AndAlso txt_horaFin.Text = txt_horaInicio.Text Then
                        f_str_validaciones = f_str_validaciones & " <br/>" & "<li>" & f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "fechasIguales") & "</li>"

                    End If

                    ' A blank start date or a blank end time adds the empty-dates message.
                    If txt_inicio.Text = "" Or txt_horaFin.Text = "" Then
                        f_str_validaciones = f_str_validaciones & " <br/>" & "<li>" & f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "fechaVacias") & "</li>"

                    End If

                Case enu_seccionesReporte.taller_chequeo
                    'Validaciones de campos requeridos obligados
                    For Each gvr_fila As GridViewRow In grd_chequeo.Rows
                        Dim txt_valor As TextBox = gvr_fila.FindControl("txt_valor")
                        Dim txt_listaDinamico As TextBox = gvr_fila.FindControl("txtDescList")
                        Dim txt_hod As TextBox = gvr_fila.FindControl("txt_hora")
                        Dim drp_valor As DropDownList = gvr_fila.FindControl("drp_valor")
                        Dim chb_valor As CheckBoxList = gvr_fila.FindControl("chb_valor")
                        Dim hdd_idatributo As HiddenField = gvr_fila.FindControl("hdd_idatributo")
                        Dim hdd_id As HiddenField = gvr_fila.FindControl("hdd_id")
                        Dim rfv_l As RequiredFieldValidator = gvr_fila.FindControl("rfv_lista")
                        Dim rfv_t As RequiredFieldValidator = gvr_fila.FindControl("rfv_texto")


                        ' Rows without an attribute id carry no checklist item and are skipped.
                        If Not String.IsNullOrEmpty(hdd_idatributo.Value) Then

                            ' All four checks use the row's rfv_texto Enabled state as the
                            ' required flag and apply it only to whichever input the row shows. On
                            ' a gap, the signIcon element is hidden and signIconI is shown
                            ' instead.
                            If txt_valor.Visible AndAlso rfv_t.Enabled AndAlso txt_valor.Text = "" Then
                                f_str_validaciones = f_str_validaciones & " <br/>" & "<li>" & f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "chequeo") & "</li>"
                                signIcon.Attributes.Add("style", "display:none")
                                signIconI.Attributes.Add("style", "display:inline-block")
                                Exit For
                            End If

                            If txt_hod.Visible AndAlso rfv_t.Enabled AndAlso txt_hod.Text = "" Then
                                f_str_validaciones = f_str_validaciones & " <br/>" & "<li>" & f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "chequeo") & "</li>"
                                signIcon.Attributes.Add("style", "display:none")
                                signIconI.Attributes.Add("style", "display:inline-block")
                                Exit For
                            End If

                            ' A selected value of 0 counts as no option chosen.
                            If drp_valor.Visible AndAlso rfv_t.Enabled AndAlso drp_valor.SelectedValue = 0 Then
                                f_str_validaciones = f_str_validaciones & " <br/>" & "<li>" & f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "chequeo") & "</li>"
                                signIcon.Attributes.Add("style", "display:none")
                                signIconI.Attributes.Add("style", "display:inline-block")
                                Exit For
                            End If

                            ' A CheckBoxList reports an empty SelectedValue when no box is ticked.
                            If chb_valor.Visible AndAlso rfv_t.Enabled AndAlso chb_valor.SelectedValue = "" Then
                                f_str_validaciones = f_str_validaciones & " <br/>" & "<li>" & f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "chequeo") & "</li>"
                                signIcon.Attributes.Add("style", "display:none")
                                signIconI.Attributes.Add("style", "display:inline-block")
                                Exit For
                            End If
                        End If

                    Next

                Case enu_seccionesReporte.encabezado
                    ' a_dtt_tecnicos has already been loaded by f_str_validacioninfobasica if it
                    ' was Nothing, so the count reflects the technicians added to the report.
                    If a_dtt_tecnicos.Rows.Count = 0 Then
                        f_str_validaciones = f_str_validaciones & " <br/>" & "<li>" & f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "seleccioneTecnico") & "</li>"

                    End If
                Case enu_seccionesReporte.taller_tiempos
                    ' A missing activity table gets the same message as an empty one.
                    If a_dtt_actividades IsNot Nothing Then
                        If a_dtt_actividades.Rows.Count = 0 Then
                            f_str_validaciones = f_str_validaciones & " <br/>" & "<li>" & f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "seleccioneActividad") & "</li>"

                        End If
                    Else
                        f_str_validaciones = f_str_validaciones & " <br/>" & "<li>" & f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "seleccioneActividad") & "</li>"
                    End If
                Case enu_seccionesReporte.horometro

                    If (String.IsNullOrEmpty(txt_horometro.Text) Or String.IsNullOrEmpty(txt_inicio.Text & " " & txt_horaInicio.Text)) _
                        And (f_bol_manejaHorometro(oEquipo.a_int_id_catalogo_equipo)) Then
                        f_str_validaciones = f_str_validaciones & " <br/>" & "<li>" & f_str_textoDesdeArchivoRecurso("res_mensajes", "horometrofechavacio") & "</li>"

                    Else

                        ' In this branch, an equipment item that tracks hours has a reading. The
                        ' reading goes through CDbl and the start through CDate, and both throw on
                        ' text they cannot parse. The check runs a second time to build the
                        ' message text.
                        If f_bol_manejaHorometro(oEquipo.a_int_id_catalogo_equipo) Then
                            If f_str_horometroValido(CDbl(txt_horometro.Text), oDocumentoOT.a_int_id_equipo, CDate(txt_inicio.Text & " " & txt_horaInicio.Text)) <> "" Then
                                f_str_validaciones = f_str_validaciones & "<li>" & f_str_horometroValido(CDbl(txt_horometro.Text), oDocumentoOT.a_int_id_equipo, CDate(txt_inicio.Text & " " & txt_horaInicio.Text)) & "</li>"
                            Else
                                f_str_validaciones &= f_str_horometroValido(CDbl(txt_horometro.Text), oDocumentoOT.a_int_id_equipo, CDate(txt_inicio.Text & " " & txt_horaInicio.Text))
                            End If
                        End If
                    End If
                Case enu_seccionesReporte.MedioSolicitud
                    ' The first channel entry counts as no channel chosen.
                    If drp_canalServicio.SelectedIndex = 0 Then

                        f_str_validaciones = f_str_validaciones & "<br />" & "<li>" & f_str_textoDesdeArchivoRecurso("res_mensajes", "seleccioneCanalServicio") & "</li>"
                    End If
                Case enu_seccionesReporte.Diagnostico
                    ' The diagnosis is required only when the column metadata for
                    ' ort_reporteTecnico has a "diagnostico" row with requerido set.
                    Dim dtv_columnas As New DataView(columnas.f_dtt_columnas("ort_reporteTecnico"), "columna = 'diagnostico'", "", DataViewRowState.CurrentRows)
                    If dtv_columnas.ToTable().Rows.Count > 0 Then
                        ' Both branches give the same message: the first catches a null or empty
                        ' diagnosis, and the second catches one made only of spaces.
                        If dtv_columnas.ToTable().Rows(0)("requerido") = True AndAlso String.IsNullOrEmpty(dpl_diagnostico.Item1) Then
                            f_str_validaciones = f_str_validaciones & "<br />" & "<li>" & f_str_textoDesdeArchivoRecurso("res_mensajes", "diagnosticoVacio") & "</li>"
                        ElseIf dtv_columnas.ToTable().Rows(0)("requerido") = True AndAlso dpl_diagnostico.Item1.Trim({" "c}) = "" Then
                            f_str_validaciones = f_str_validaciones & "<br />" & "<li>" & f_str_textoDesdeArchivoRecurso("res_mensajes", "diagnosticoVacio") & "</li>"
                        End If
                    End If
            End Select
        Next

        ' When the times panel is hidden, saving needs at least one catalog activity with code
        ' SAMMVF for the current company. Without one, the sinVisitasFija message is added.
        If div_tiempos.Visible Then
        Else

            If Not (cat_catalogo_actividad.f_dttcat_catalogo_actividades("cat_catalogo_actividad_catalogo_codigo ='SAMMVF'", "", "id,[catalogo.actividad] as actividad,duracionEstimada as duracion", f_str_empresaActual("cat_catalogo.actividad")).Rows.Count > 0) Then
                f_str_validaciones = f_str_validaciones & " <br/>" & "<li>" & f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "sinVisitasFija") & "</li>"
            End If

        End If


    End Function
    ''' <summary>
    ''' Realiza el guardado de cada una de las secciones, basado en las configuraciones
    ''' </summary>
    Private Function f_str_guardarSecciones(p_int_reporte As Integer, p_int_ot As Integer) As String
        ' The result joins the messages returned by each section writer, in the order the sections
        ' are listed.
        f_str_guardarSecciones = ""
        ''llamado a las funciones que guardan secciones
        Dim conf As enu_config = enu_config.ordenesTrabajo
        Dim mensaje As String = f_str_parametroGeneral(conf.ToString(), "ots", f_str_empresaActual())

        ' The same parameter drives validation, so a section can be checked there and saved here,
        ' or only one of the two, depending on its case in each loop.
        For Each seccion As enu_seccionesReporte In mensaje.Split(",")
            Select Case seccion

                ' Documentation, survey, basic information and Encuesta360 have no save step here.
                Case enu_seccionesReporte.documentacion

                Case enu_seccionesReporte.encuesta
                Case enu_seccionesReporte.informacionBasica
                Case enu_seccionesReporte.taller_chequeo

                    ' The checklist is registered only when a_bol_noexisteChequeo is set.
                    If a_bol_noexisteChequeo Then

                        f_str_guardarSecciones &= f_str_registrarchequeo(p_int_reporte, p_int_ot)

                    End If
                Case enu_seccionesReporte.fallas

                    f_str_guardarSecciones &= f_str_guardarfallas(p_int_reporte, p_int_ot)

                Case enu_seccionesReporte.taller_tiempos

                    f_str_guardarSecciones &= f_str_guardartiempos(p_int_reporte, p_int_ot)

                Case enu_seccionesReporte.horometro

                    f_str_guardarSecciones &= f_str_guardarHorometro(p_int_reporte, p_int_ot)

                Case enu_seccionesReporte.VariablesAdicionales

                    f_str_guardarSecciones &= f_str_guardarvariables(p_int_reporte, p_int_ot)

                Case enu_seccionesReporte.respuestasEncuesta
                    f_str_guardarSecciones &= s_guardarEncuesta(p_int_reporte, p_int_ot)

                Case enu_seccionesReporte.AdiconarTarea
                    f_str_guardarSecciones &= s_guardarTarea(p_int_reporte, p_int_ot)
                Case enu_seccionesReporte.gastosTaller
                    ' Expenses are written only when the expense grid has rows.
                    If grd_gastos.Rows.Count > 0 Then
                        f_str_guardarSecciones &= f_str_crearGasto(p_int_reporte, p_int_ot)

                    End If

                Case enu_seccionesReporte.productoSugeridos
                    ' Suggested products are saved only when their panel is shown, and equipment
                    ' state only when its panel is shown.
                    If div_sugeridos.Visible Then
                        f_str_guardarSecciones = s_agregarSugeridos(p_int_reporte)
                    End If

                Case enu_seccionesReporte.EstadoEquipo
                    If div_Estado.Visible Then
                        f_str_guardarSecciones = f_str_guardarEstadoEquipo(p_int_reporte, p_int_ot)
                    End If

                Case enu_seccionesReporte.Encuesta360

            End Select

        Next
        ' After every section has run, and whatever messages they returned, the diary for the
        ' current user, company and license changes the state of the order.
        Dim p_obj_diarioTecnico As IDiarioTecnico = FabricaDiarioTecnico.f_obj_obtenerDiario(f_int_usuarioActual(), f_str_empresaActual(), f_str_licencia(True))

        p_obj_diarioTecnico.f_cambiarEstado(p_int_ot)

    End Function
    ''' <summary>
    ''' Realiza las validaciones basicas (campos requeridos) del informe de servicio, para evitar que 
    ''' estos queden vacios 
    ''' </summary>
    Private Function f_str_validacioninfobasica() As String
        ' The technician table is loaded on demand because the schedule check below and the
        ' encabezado check in f_str_validaciones both read it.
        If a_dtt_tecnicos Is Nothing Then
            s_cargartecnicos(False)
        End If


        ' Without a work description, only that message is returned and the dates are not
        ' examined.
        If String.IsNullOrEmpty(dpl_trabajos.Item1) Then
            f_str_validacioninfobasica = "<li>" & f_str_textoDesdeArchivoRecurso("res_mensajes", "faltatrabajos") & "</li>"
        Else
            Dim inicio As String = txt_inicio.Text & " " & txt_horaInicio.Text
            Dim fin As String = txt_fin.Text & " " & txt_horaFin.Text

            ' Each concatenated pair always contains the joining space, so the Trim test is what
            ' detects a blank date and time.
            If String.IsNullOrEmpty(inicio) Or String.IsNullOrEmpty(fin) Or inicio.Trim({" "c}) = "" Or fin.Trim({" "c}) = "" Then
                f_str_validacioninfobasica = "<li>" & f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "seleccioneFecha") & "</li>"
            Else
                ' CDate parses the date and time text and throws if it cannot. A future start or
                ' end is reported before the start-after-end case, and each case returns a single
                ' message.
                If CDate(txt_inicio.Text & " " & txt_horaInicio.Text) > Now() Or CDate(txt_fin.Text & " " & txt_horaFin.Text) > Now() Then
                    f_str_validacioninfobasica = "<li>" & f_str_textoDesdeArchivoRecurso("res_mensajes", "fechasfuturas") & "</li>"


                ElseIf CDate(txt_inicio.Text & " " & txt_horaInicio.Text) > CDate(txt_fin.Text & " " & txt_horaFin.Text) Then
                    f_str_validacioninfobasica = "<li>" & f_str_textoDesdeArchivoRecurso("res_mensajes", "fechasfinmenor") & "</li>"

                Else
                    Dim mensaje As String = ""
                    Dim flag As Integer = 0 'Flag para validar que no exista una clase injustificada generada por la tarea programada
                    ' A temporary programming record with the report's start and typed duration is
                    ' tested against each technician's schedule.
                    Dim tpr_pro As New ort_programacion(0, -1)
                    tpr_pro.a_dat_desde_fh = CDate(txt_inicio.Text & " " & txt_horaInicio.Text)
                    tpr_pro.a_dbl_duracion = f_dbl_duracionDigitada()
                    For Each drw_fila As DataRow In a_dtt_tecnicos.Rows

                        ' A technician id may hold two parts split by "|", and then the second
                        ' part is the user id. For example, "3|17" gives user 17, while "17" alone
                        ' gives 17.
                        If drw_fila("id").ToString.Split("|").Length > 1 Then
                            tpr_pro.a_int_id_usuario = CInt(drw_fila("id").ToString.Split("|")(1))
                        Else
                            tpr_pro.a_int_id_usuario = CInt(drw_fila("id").ToString.Split("|")(0))
                        End If
                        ' The validarProgramacion setting is read for every technician. If several
                        ' rows match, the last row's valor decides.
                        Dim dtt_configGeneral As DataTable = gen_config.f_dttgen_configes("modulo = 'ots' and config='" & enu_config.validarProgramacion.ToString & "'", "", "config, valor, descripcion", f_str_empresaActual())
                        Dim val_configHorario As Integer = 0
                        For Each drw_datos As DataRow In dtt_configGeneral.Rows
                            val_configHorario = CInt(CStr(drw_datos("valor")))
                        Next
                        ' The schedule check runs only when that setting is 1, and otherwise the
                        ' technician is treated as clear.
                        If val_configHorario = 1 Then
                            flag = f_int_validarHorario(tpr_pro, 6, f_str_empresaActual(), False)
                        Else
                            flag = 0
                        End If


                        ' A positive flag adds one clash message per technician. With no
                        ' technicians the result is empty.
                        If flag > 0 Then
                            mensaje += f_str_MensajeCruceProgramacion(flag)
                        End If
                    Next
                    f_str_validacioninfobasica = mensaje
                End If
            End If
        End If
    End Function


    ''' <summary>
    ''' Keeps the checkbox options of one attribute in step with the active attribute records for
    ''' this order and the selected checklist. The template object supplies the text value for every
    ''' record touched.
    ''' </summary>
    Private Function f_str_guardarMultipleSeleccion(p_chb As CheckBoxList, p_int_idAtributo As Integer, p_int_equipo As Integer, p_int_ot As Integer, p_int_reporte As Integer, p_obj_equipo As equ_equipoAtributo) As String
        Dim p_colAtributos As New ArrayList
        Dim msg As String = ""

        Dim obj As equ_equipoAtributo
        ' Only active records are matched, so an option that was unticked and deactivated before
        ' gets a new record when ticked again.
        Dim dtt_equipoAtributoMultiple As DataTable = equ_equipoAtributo.f_dttequ_equipoAtributos("active= 1 and id_atributo=" & p_int_idAtributo & " and [id_documento.ot]=" & p_int_ot & " and id_pruebachecklist=" & Val(drp_chequeo.SelectedValue), "", "", "")
        For Each itm As ListItem In p_chb.Items
            ' An option with an existing record has its text refreshed, and if it is now unticked
            ' it is deactivated by saving it with active False.
            If dtt_equipoAtributoMultiple.Select(" id_opcionatributo='" & itm.Value & "' ").Length > 0 Then
                obj = New equ_equipoAtributo(dtt_equipoAtributoMultiple.Select(" id_opcionatributo='" & itm.Value & "' ")(0).Item("id"), f_int_usuarioActual())
                obj.a_str_equipoAtributo = p_obj_equipo.a_str_equipoAtributo
                obj.f_strActualizar(Nothing)
                If Not itm.Selected Then
                    obj.a_bol_active = False
                    msg &= obj.f_strActivar(Nothing)
                End If
            Else
                ' A ticked option with no record gets a new record tied to this equipment, order,
                ' report, checklist and start date.
                If itm.Selected Then
                    obj = New equ_equipoAtributo(f_int_usuarioActual())
                    obj = New equ_equipoAtributo(f_int_usuarioActual())
                    obj.a_int_id_atributo = p_int_idAtributo
                    obj.a_int_id_equipo = p_int_equipo
                    obj.a_int_id_opcionAtributo = CInt(itm.Value)
                    obj.a_dat_fecha_ff = CDate(txt_inicio.Text & " " & txt_horaInicio.Text)
                    obj.a_int_id_documento_ot = p_int_ot
                    obj.a_int_id_reporteTecnico = p_int_reporte
                    obj.a_str_equipoAtributo = p_obj_equipo.a_str_equipoAtributo
                    obj.a_int_id_pruebaCheckList = drp_chequeo.SelectedValue
                    msg &= obj.f_strInsertar(f_str_licencia(True), f_str_empresaActual("equ_equipo"), Nothing)
                End If


            End If


        Next


        Return msg
    End Function

    ''' <summary>
    ''' guarda los valores ingresados para cada atributo
    ''' </summary>
    ''' <param name="p_int_ot">Orden de trabajo que genera el registro</param>
    ''' <param name="p_int_reporte">Informe de servicio en el cual se registró el dato</param>
    ''' <param name="p_int_equipo">Equipo a cual se guarda el dato registrado</param>
    Function f_str_guardarDato(ByVal p_fila As GridViewRow, p_int_ot As Integer, p_int_reporte As Integer, p_int_equipo As Integer) As String
        Dim txt_valor As TextBox = CType(p_fila.FindControl("txt_valor"), TextBox)
        Dim txt_listaDinamico As TextBox = CType(p_fila.FindControl("txtDescList"), TextBox)
        Dim txt_hora As TextBox = CType(p_fila.FindControl("txt_hora"), TextBox)
        Dim drp_valor As DropDownList = CType(p_fila.FindControl("drp_valor"), DropDownList)
        Dim chb_valor As CheckBoxList = CType(p_fila.FindControl("chb_valor"), CheckBoxList)
        Dim hdd_idatributo As HiddenField = CType(p_fila.FindControl("hdd_idatributo"), HiddenField)
        Dim hdd_id As HiddenField = CType(p_fila.FindControl("hdd_id"), HiddenField)

        Dim msg As String = ""

        Dim obj As equ_equipoAtributo
        If Not String.IsNullOrEmpty(hdd_idatributo.Value) Then
            obj = New equ_equipoAtributo(f_int_usuarioActual())
            ' An hdd_id other than empty or "0" means the value was saved before, so that record
            ' is loaded and later updated instead of inserted.
            If Not String.IsNullOrEmpty(hdd_id.Value) AndAlso hdd_id.Value <> "0" Then
                obj = New equ_equipoAtributo(hdd_id.Value, f_int_usuarioActual())


            End If
            obj.a_int_id_atributo = hdd_idatributo.Value
            obj.a_int_id_equipo = p_int_equipo
            obj.a_int_id_documento_ot = p_int_ot
            ' The report id is set only when the record has no text, option or report yet, so a
            ' record loaded from an earlier report keeps its first report.
            If obj.a_str_equipoAtributo = "" And obj.a_int_id_opcionAtributo = 0 AndAlso obj.a_int_id_reporteTecnico = 0 Then
                obj.a_int_id_reporteTecnico = p_int_reporte
            End If
            obj.a_int_id_pruebaCheckList = drp_chequeo.SelectedValue
            obj.a_dat_fecha_ff = CDate(txt_inicio.Text & " " & txt_horaInicio.Text)
            ' Text sources are applied in order, and a later one replaces an earlier one. The
            ' value box wins over the dynamic list text, with the time appended when it is shown
            ' and filled, so a value of "abc" and a time of "10:30" give "abc 10:30". The time box
            ' alone is used only when the value box is hidden.
            If txt_listaDinamico.Visible Then
                obj.a_str_equipoAtributo = txt_listaDinamico.Text
            End If
            If txt_valor.Visible Then
                If txt_hora.Visible AndAlso txt_hora.Text <> "" Then
                    obj.a_str_equipoAtributo = txt_valor.Text & " " & txt_hora.Text
                Else
                    obj.a_str_equipoAtributo = txt_valor.Text
                End If

            ElseIf txt_hora.Visible Then
                obj.a_str_equipoAtributo = txt_hora.Text
            End If
            If drp_valor.Visible Then
                ' A non-numeric selected value is stored as option 0.
                obj.a_int_id_opcionAtributo = IIf(IsNumeric(drp_valor.SelectedValue), drp_valor.SelectedValue, 0)

            End If
            ' For a checkbox list, this object only carries the shared fields and text into
            ' f_str_guardarMultipleSeleccion and is not saved itself.
            If chb_valor.Visible Then


                msg &= f_str_guardarMultipleSeleccion(chb_valor, hdd_idatributo.Value, p_int_equipo, p_int_ot, p_int_reporte, obj)

            Else

                ' An id of 0 means no record was loaded, so the value is inserted. Otherwise the
                ' existing record is updated.
                If obj.a_int_id = 0 Then
                    msg &= obj.f_strInsertar(f_str_licencia(True), f_str_empresaActual("equ_equipoAtributo"), Nothing)
                Else
                    msg &= obj.f_strActualizar(Nothing)
                End If

            End If
        End If


        Return msg
    End Function
    ''' <summary>
    ''' Guarda las variables antiguas definidas por los clientes, 
    ''' a partir de la configuración en la tabla parametroGeneral
    ''' </summary>
    Private Function f_str_guardarvariables(p_int_reporte As Integer, p_int_ot As Integer) As String
        f_str_guardarvariables = ""
        Dim oDocumento As New doc_documento_ot(Request.QueryString("idot"), -1)
        Dim txt_Variable As TextBox
        Dim Atributo As equ_equipoAtributo
        Dim hdd_idatributo As HiddenField
        Dim oequipo As equ_equipo
        ' Variables are saved only when the order is tied to an equipment item.
        If oDocumento.a_int_id_equipo > 0 Then
            oequipo = New equ_equipo(oDocumento.a_int_id_equipo, f_int_usuarioActual())
            ' The filter reads as (active=1 and id_equipo=X) or id=X, so it returns the order's
            ' equipment together with the active items whose id_equipo points to it.
            Dim dtt_equipos As DataTable = equ_equipo.f_dttequ_equipos("active=1 and id_equipo=" & oequipo.a_int_id & " or id=" & oequipo.a_int_id, "", "", "")
            Dim ind As Integer = 0
            Dim idequipo As Integer = 0
            For Each ritm As RepeaterItem In rpt_variables.Items

                ' Repeater items are paired with equipment rows by position, so the table needs at
                ' least as many rows as there are repeater items.
                idequipo = dtt_equipos.Rows(ind)("id")
                ind = ind + 1
                For Each grow As GridViewRow In CType(ritm.FindControl("grd_atributosVariables"), GridView).Rows

                    txt_Variable = grow.FindControl("txt_valorVariables")
                    hdd_idatributo = grow.FindControl("hdd_id")
                    ' Blank values are skipped, so no record is written for them.
                    If txt_Variable.Text <> "" Then
                        Atributo = New equ_equipoAtributo(idequipo, f_int_usuarioActual())
                        Atributo.a_dat_fecha_ff = CDate(txt_inicio.Text & " " & txt_horaInicio.Text)
                        Atributo.a_int_id_atributo = hdd_idatributo.Value
                        Atributo.a_int_id_equipo = oDocumento.a_int_id_equipo
                        Atributo.a_int_id_reporteTecnico = p_int_reporte
                        Atributo.a_int_id_documento_ot = p_int_ot
                        ' A comma is turned into a dot before conversion, so "3,5" becomes 3.5 and
                        ' is stored as text.
                        Atributo.a_str_equipoAtributo = f_dbl_stringADouble(txt_Variable.Text.Replace(",", "."))

                        ' A new attribute is inserted only when its id is 0.
                        If Atributo.a_int_id = 0 Then
                            f_str_guardarvariables &= Atributo.f_strInsertar(f_str_licencia(True), f_str_empresaActual("equ_equipo"), Nothing)
                        End If
                        'equipo padre
                        If ind > 0 Then
                            ' Since ind is incremented before the row loop, this branch runs for
                            ' every non-blank value and writes a second record for idequipo, the
                            ' equipment row paired with this repeater item. Its insert result is
                            ' not added to the returned messages.
                            Atributo = New equ_equipoAtributo(0, f_int_usuarioActual())

                            Atributo.a_dat_fecha_ff = CDate(txt_inicio.Text & " " & txt_horaInicio.Text)
                            Atributo.a_int_id_atributo = hdd_idatributo.Value

                            Atributo.a_int_id_equipo = idequipo
                            Atributo.a_str_equipoAtributo = f_dbl_stringADouble(txt_Variable.Text.Replace(",", "."))

                            Atributo.a_int_id_documento_ot = p_int_ot
                            Atributo.a_int_id_reporteTecnico = p_int_reporte
                            Atributo.f_strInsertar(f_str_licencia(True), f_str_empresaActual("equ_equipo"), Nothing)
                        End If
                    End If
                Next
            Next

        End If


    End Function


End Class
End Namespace
