' Handles the survey and task sections of a work order report page; the work order is the "idot"
' query string value, and most methods reload it from there. Planned tasks live in the shared
' table a_dtt_tareas. s_cargarTarea fills it, the add and delete handlers change only that table,
' and s_guardarTarea writes the changes. For the survey, s_enlazarGrilla binds the questions,
' which fires dtlDatos_ItemDataBound to load each question's options. That binding must happen
' before s_marcarGrilla or s_guardarEncuesta reads dtlDatos.Items. Each save method returns the
' concatenated result strings of its insert and update calls.
Option Explicit On
Imports capadatos.samm_datos
Imports samm_logica
Imports System.Drawing
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls


Namespace samm_web
Partial Public Class interfaces_servicio_reporte
    Inherits FormularioASPX

#Region "Controles"

#End Region

#Region "Variables privadas"


#End Region

#Region "Funciones y procedimientos privados"

    ''' <summary>
    ''' Sorts the activity catalog ids of the grid rows into two comma-separated lists, according to
    ''' whether the work order already has an active document item with that catalog. Both lists
    ''' start with "-1", so neither is ever empty. For example, catalog 5 with no item and catalog 8
    ''' with an item give validas "-1,5" and invalidas "-1,8".
    ''' </summary>
    Private Sub s_verificarReporte()
        Dim l_int_ordenTrabajo As Integer = Request.QueryString("idot")
        Dim validas = "-1"
        Dim invalidas = "-1"
        For Each l_row As DataRow In f_dtt_GrillaATabla().Rows
            ' Any returned row means this catalog is already registered on the document, so its id
            ' goes to the invalid list.
            Dim l_tabla = doc_itemDocumento.f_dttdoc_itemDocumentos("active = 1 and id_documento = " & l_int_ordenTrabajo & " and id_catalogo = " & l_row("id_catalogoActividad") & " ", "", "", f_str_empresaActual())
            If l_tabla.Rows.Count <= 0 Then
                validas = validas & "," & l_row("id_catalogoActividad")
            Else
                invalidas = invalidas & "," & l_row("id_catalogoActividad")
            End If

        Next
        ' The result is handed back through these two fields rather than a return value: the ids
        ' already registered go to a_str_valoresIngre and the free ones go to a_str_valores.
        a_str_valoresIngre = invalidas
        a_str_valores = validas
    End Sub

    ''' <summary>
    ''' Función que se encargar de identificar si las duraciones calculadas mediante las actividades encontradas en el grid
    ''' se equivale a la duración real calculada.
    ''' </summary>
    ''' <returns>Retorna una cadena de caracteres.</returns>
    Private Function f_str_ajustarTiempoGuardar() As String
        ' An empty result means the durations agree or the time panel is hidden. "Error" means a
        ' start or end time is missing. Any other text is the message shown to the user.
        Dim l_str_salida As String = ""
        Dim l_dbl_duracionCalculada As Double

        ' When div_tiempos is hidden, no check is made and the method returns an empty string.
        If div_tiempos.Visible = True Then


            If String.IsNullOrEmpty(txt_fin.Text) OrElse String.IsNullOrEmpty(txt_inicio.Text) Then
                l_str_salida = "Error"

                Return l_str_salida

            End If


            Dim l_dbl_duracionDigitada = f_dbl_duracionDigitada()


            'Hacer el cálculo de la duración de las actividades
            For Each l_row As DataRow In f_dtt_GrillaATabla().Rows
                ' Each grid row's "cantidad" cell is converted to Double and added up, giving the
                ' total hours across the activities.
                l_dbl_duracionCalculada += l_row("cantidad")
            Next

            ' Both totals are compared as text rounded to three decimals, so differences below
            ' 0.0005 are ignored. For example, 2.9999999 and 3 both give "3.000". With 4 typed and
            ' 3.5 summed, the message reports a difference of 0.5 hrs.
            If l_dbl_duracionCalculada.ToString("0.000") <> l_dbl_duracionDigitada.ToString("0.000") Then
                l_str_salida = "Las duraciones de las actividades no suman el tiempo total. Diferencia: " & l_dbl_duracionDigitada - l_dbl_duracionCalculada & " hrs."

                If l_str_salida = "" Then
                    If Not a_dtt_actividades Is Nothing Then
                        l_dbl_duracionDigitada = l_dbl_duracionDigitada / a_dtt_actividades.Rows.Count
                        For Each l_row As DataRow In a_dtt_actividades.Rows
                            l_row("duracion") = l_dbl_duracionDigitada.ToString.Replace(".", ",")
                        Next
                        grd_tiempos.DataSource = a_dtt_actividades
                        grd_tiempos.DataBind()
                    End If
                End If


            End If
        End If



        Return l_str_salida

    End Function


    ''' <summary>
    ''' Changes the table passed in and also returns it. Because it adds the columns esSeccion,
    ''' ultimo_valor and detalle, calling it twice on the same table throws a duplicate column
    ''' error.
    ''' </summary>
    Public Function f_dtt_AgruparSeccion(ByRef p_dtt As DataTable) As DataTable
        p_dtt.Columns.Add("esSeccion")
        p_dtt.Columns.Add("ultimo_valor")
        p_dtt.Columns.Add("detalle")
        For Each l_row As DataRow In p_dtt.Rows


            ' A row without an attribute id is treated as a section header. Its detail column
            ' stays null and its last value is blank.
            If l_row("id_atributo").ToString = "" Then
                l_row("ultimo_valor") = ""
                l_row("esSeccion") = True
            Else

                If l_row("cat_atributo_atributo").ToString.Contains(";") Then
                    ' Keeps only the text after the last semicolon. For example,
                    ' "Motor;Temperatura" becomes "Temperatura".
                    l_row("cat_atributo_atributo") = l_row("cat_atributo_atributo").ToString.Substring(l_row("cat_atributo_atributo").ToString.LastIndexOf(";") + 1, l_row("cat_atributo_atributo").ToString.Length - (l_row("cat_atributo_atributo").ToString.LastIndexOf(";") + 1))
                End If

                l_row("esSeccion") = False
                ' Copies the source column "ultimovalor" into the new "ultimo_valor" column,
                ' prefixed with two spaces.
                l_row("ultimo_valor") = "  " & l_row("ultimovalor").ToString
                ' Builds a small HTML table for the row. It has four labelled lines (maximum,
                ' minimum, last value and date), with the labels taken from the res_nombrecolumna
                ' resource file.
                l_row("detalle") = "<table><tr><td class='text-primary'><label>" & f_str_textoDesdeArchivoRecurso("res_nombrecolumna", "maximo") & ":</label></td><td>" & l_row("valormaximo") & " </td></tr>" & _
                                    "<tr> <td class='text-primary'><label>" & f_str_textoDesdeArchivoRecurso("res_nombrecolumna", "minimo") & ":</label></td><td>" & l_row("valorminimo") & "</td></tr>" & _
"<tr><td class='text-primary'><label>" & f_str_textoDesdeArchivoRecurso("res_nombrecolumna", "ultimo") & ":</label></td><td>" & l_row("ultimo_valor") & " </td></tr>" & _
"<tr><td class='text-primary'><label>" & f_str_textoDesdeArchivoRecurso("res_nombrecolumna", "fecha") & ":</label></td><td>" & l_row("fecha_ff") & "</td></tr>" & _
"</table>"

            End If

        Next
        Return p_dtt
    End Function

    Private Sub s_cargarEquipos()
        ' Loads the work order from the query string, then the equipment it points to.
        Dim l_ot = New doc_documento_ot(Request.QueryString("idot"), -1)
        Dim l_equ As New equ_equipo(l_ot.a_int_id_equipo, -1)
        Dim equipocomponente As DataTable = samm_logica.Equipo.f_dtt_variablesAgrupadas(l_ot.a_int_id_equipo, f_str_empresaActual("cat_atributo"), f_int_usuarioActual(), 0, 0)
        ' The table is changed in place through ByRef, so the returned reference is not needed
        ' here.
        f_dtt_AgruparSeccion(equipocomponente)

        ' The hour meter label is shown only when the equipment's catalog handles an hour meter.
        lbl_horometro.Visible = (samm_logica.Equipo.f_bol_manejaHorometro(l_equ.a_int_id_catalogo_equipo))


        'Se cargan los componentes en el grid respectivo
        rpt_componentes.DataSource = f_dtt_ObtenerComponentes()
        rpt_componentes.DataBind()

    End Sub

    ''' <summary>
    ''' Función que se encarga de cargar las tareas planeadas de una ot
    ''' </summary>
    Private Sub s_cargarTarea()
        Dim l_sec = New Seguridad()
        l_sec.s_setPermisos(f_str_rolActual())
        ' Only users with the crearTarea permission see the creation panel. For them the catalog
        ' drop-down and its labels are loaded as well.
        If l_sec.f_bln_tienePermiso("doc_documento_ot", "crearTarea") Then
            crearTarea_div.Visible = True
            s_cargarCatalogosDropDownlist()
            lbl_catalogosPlaneados.InnerText = f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "lbl_tareaCatalogosPlaneados")
            lbl_tareaNombre.InnerText = f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "lbl_tareaNombre")
            lbl_tareaPorcentajeAvance.InnerText = f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "lbl_tareaPorcentajeAvance")
            lbl_agregarTarea.InnerText = f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "lbl_tareaAgregar")
        Else
            crearTarea_div.Visible = False
        End If

        Dim l_ot = New doc_documento_ot(Request.QueryString("idot"), -1)
        ' Only tasks of this work order below 100 percent progress are loaded. Finished tasks
        ' never reach the grid, so they cannot be edited or deleted here.
        a_dtt_tareas = doc_tarea.f_dttdoc_tareas("id_documento=" & l_ot.a_int_id & " and porcentajeAvance < 100", "", "", f_str_empresaActual("doc_documento"))
        ' "index" stores each row's position in the table. s_cargarGrillaTareas uses it as the
        ' GridView row number when hiding inactive tasks, so the two orders must match.
        a_dtt_tareas.Columns.Add("index")
        If a_dtt_tareas.Rows.Count > 0 Then
            For index As Integer = 0 To a_dtt_tareas.Rows.Count - 1
                a_dtt_tareas.Rows(index)("index") = index
            Next
            ' With no pending tasks, the grid is not bound at all.
            s_cargarGrillaTareas()
        End If
    End Sub

    ''' <summary>
    ''' Función que se encarga de cargar las tareas que se pueden elegir para crear una nueva tarea
    ''' </summary>
    Private Sub s_cargarCatalogosDropDownlist()
        drp_catalogosPlaneados.DataSource = f_dtt_obtenerActividadesReporteUnificado()
        drp_catalogosPlaneados.DataTextField = "textoDescripcion"
        drp_catalogosPlaneados.DataValueField = "idCatalogo"
        drp_catalogosPlaneados.DataBind()
        ' The placeholder has value "0". btn_agregarTarea_ServerClick checks for this value and
        ' ignores the click.
        drp_catalogosPlaneados.Items.Insert(0, New ListItem("-Seleccione-", "0"))
    End Sub

    ''' <summary>
    ''' Función que se encarga de guardar las modificaciones realizadas con las tareas asociadas a una orden de trabajo
    ''' </summary>
    ''' <param name="p_int_reporte"></param>
    ''' <param name="p_int_ot"></param>
    ''' <returns></returns>
    Private Function s_guardarTarea(ByVal p_int_reporte As Integer, ByVal p_int_ot As Integer) As String
        Dim l_ot = New doc_documento_ot(Request.QueryString("idot"), -1)
        Dim l_tarea As doc_tarea
        Dim l_int_tarea_id As Integer
        Dim l_bln_active As Boolean
        Dim l_str_salida As String = ""
        Dim l_sec = New Seguridad()
        l_sec.s_setPermisos(f_str_rolActual())
        Dim l_txt_tareaNombre As TextBox
        Dim l_txt_tareaPorcentajeAvance As TextBox
        Dim l_hdf_tarea_id As HiddenField
        Dim l_hdf_id_catalogo As HiddenField
        ' The three permissions are read once, before the loop.
        Dim l_bln_editarTareas = l_sec.f_bln_tienePermiso("doc_documento_ot", "editarTarea")
        Dim l_bln_crearTareas = l_sec.f_bln_tienePermiso("doc_documento_ot", "crearTarea")
        Dim l_bln_eliminarTareas = l_sec.f_bln_tienePermiso("doc_documento_ot", "eliminarTarea")
        For Each l_row As GridViewRow In grd_tareas.Rows
            l_hdf_tarea_id = l_row.FindControl("tarea_id")
            l_txt_tareaNombre = l_row.FindControl("txt_tareaNombre")
            Dim l_hdf_tarea_active As HiddenField = l_row.FindControl("tarea_active")

            l_hdf_id_catalogo = l_row.FindControl("id_catalogo")

            ' The hidden id and active values are converted directly. Non-numeric or non-boolean
            ' text would throw here.
            l_int_tarea_id = CType(l_hdf_tarea_id.Value, Integer)
            l_bln_active = CType(l_hdf_tarea_active.Value, Boolean)


            'Se verifica que si el id del registro es negativo y active = 0, no se guarda el registro
            'Esto debido a que las tareas ingresadas y eliminadas no creó registro en la base de datos
            If Not (l_int_tarea_id < 0 And l_bln_active = False) Then

                If l_int_tarea_id < 0 Then
                    ' Temporary negative ids come from btn_agregarTarea_ServerClick. Turning them
                    ' into 0 sends the row down the insert branch below.
                    l_int_tarea_id = 0
                End If

                l_txt_tareaPorcentajeAvance = l_row.FindControl("txt_tareaPorcentajeAvance")

                l_tarea = New doc_tarea(l_int_tarea_id, f_int_usuarioActual())
                With l_tarea
                    .a_str_tarea = l_txt_tareaNombre.Text
                    ' An empty progress box is saved as 0.
                    .a_int_porcentajeAvance = If(String.IsNullOrEmpty(l_txt_tareaPorcentajeAvance.Text), 0, CType(l_txt_tareaPorcentajeAvance.Text, Integer))
                    .a_int_id_catalogo = CType(l_hdf_id_catalogo.Value, Integer)
                    .a_int_id_documento = l_ot.a_int_id
                    .a_bol_active = l_bln_active
                End With

                If Not l_bln_active Then
                    ' Deactivation runs only with the eliminarTarea permission. Without it the row
                    ' keeps its stored state.
                    If l_bln_eliminarTareas Then
                        l_str_salida &= l_tarea.f_strActivar(Nothing)
                    Else
                        Continue For
                    End If
                Else
                    ' An id of 0 here means the task is new and has no database record yet.
                    If l_int_tarea_id = 0 Then
                        If l_bln_crearTareas Then
                            l_str_salida &= l_tarea.f_strInsertar(f_str_licencia(True), f_str_empresaActual(), Nothing)
                        Else
                            Continue For
                        End If
                    Else
                        If l_bln_editarTareas Then
                            l_str_salida &= l_tarea.f_strActualizar(Nothing)
                        Else
                            Continue For
                        End If
                    End If
                End If
            End If
        Next
        Return l_str_salida
    End Function

    ''' <summary>
    ''' Función que remueve, mediante desactivación, a aquella tarea que el evento Click del elemento 'Eliminar' del grid de tareas
    ''' </summary>
    ''' <param name="sender">Representa al elemento/control que dispara el evento</param>
    ''' <param name="e"></param>
    Private Sub grd_tareas_RowCommand(sender As Object, e As GridViewCommandEventArgs) Handles grd_tareas.RowCommand
        If e.CommandName = "eliminar" Then
            ' CommandArgument is expected to hold the task id. The row is only marked inactive,
            ' not removed, so s_guardarTarea can later deactivate it. If no row matches, lote(0)
            ' throws.
            Dim lote As DataRow() = a_dtt_tareas.Select("id='" & e.CommandArgument & "'")
            lote(0)("active") = 0
            s_cargarGrillaTareas()
        End If

    End Sub

    ''' <summary>
    ''' Función que se encarga de agregar una tarea, desde el formulario asociado (reportes o ventana modal) al grid de tareas.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub btn_agregarTarea_ServerClick(sender As Object, e As EventArgs) Handles btn_agregarTarea.ServerClick

        ' Value 0 is the "-Seleccione-" placeholder, so nothing is added.
        If CType(drp_catalogosPlaneados.SelectedValue, Double) = 0 Then
            Exit Sub
        End If

        Dim l_lote As DataRow
        Dim l_int_id As Integer

        ' Temporary ids count downward from -1 so they never clash with each other or with saved
        ' positive ids. For example, existing -1 and -2 give -3, and no negatives give -1.
        If a_dtt_tareas.Select("id < 0").Length > 0 Then
            l_int_id = CType(a_dtt_tareas.Select("id < 0", "id ASC").First()("id"), Integer) - 1
        Else
            l_int_id = -1
        End If

        l_lote = a_dtt_tareas.NewRow
        l_lote("id") = l_int_id
        l_lote("tarea") = txt_tareaNombre.Text
        l_lote("porcentajeAvance") = If(String.IsNullOrEmpty(txt_tareaPorcentajeAvance.Text), 0, CType((txt_tareaPorcentajeAvance.Text), Integer))
        l_lote("id_catalogo") = drp_catalogosPlaneados.SelectedValue
        l_lote("active") = True
        ' The row count before Add equals the new row's position, which keeps "index" consistent
        ' with the grid order.
        l_lote("index") = a_dtt_tareas.Rows.Count
        a_dtt_tareas.Rows.Add(l_lote)

        ' The entry form is cleared, and the drop-down is set back to the placeholder.
        txt_tareaNombre.Text = String.Empty
        txt_tareaPorcentajeAvance.Text = String.Empty
        drp_catalogosPlaneados.SelectedIndex = 0

        s_cargarGrillaTareas()

    End Sub

    ''' <summary>
    ''' Función que se encarga de cargar las tareas al grid respectivo.
    ''' </summary>
    Private Sub s_cargarGrillaTareas()
        ' All rows are bound, including inactive ones. The inactive rows are hidden afterwards so
        ' that row positions still line up with "index".
        grd_tareas.DataSource = a_dtt_tareas
        grd_tareas.DataBind()

        Dim l_sec = New Seguridad()
        l_sec.s_setPermisos(f_str_rolActual())

        'Las columnas que identifican la actividad son: Seleccion (0) y Actividad (1).
        If Not l_sec.f_bln_tienePermiso("doc_documento_ot", "editarTarea") Then
            ' Without editarTarea, the selection and activity columns get a CSS class that marks
            ' them as disabled.
            grd_tareas.Columns(0).ItemStyle.CssClass += " samm-column-disabled "
            grd_tareas.Columns(1).ItemStyle.CssClass += " samm-column-disabled "
        End If

        'La columna que corresponde el elemento para eliminar una actividad es la 2.
        grd_tareas.Columns(2).Visible = l_sec.f_bln_tienePermiso("doc_documento_ot", "eliminarTarea")

        For Each l_row As DataRow In a_dtt_tareas.Select("active = 0")
            ' Each inactive task's stored position picks the GridView row to hide.
            grd_tareas.Rows(l_row("index")).Visible = False
        Next
    End Sub

    Private Sub s_cargarEncuesta()
        Dim l_ot = New doc_documento_ot(Request.QueryString("idot"), -1)
        ' Offers only the evaluations defined for the document subtype of this work order.
        Dim l_dtt = doc_evaluacion.f_dttdoc_evaluaciones("id_subTipodocumento=" & (New doc_documento(l_ot.a_int_id, -1)).a_int_id_subtipoDocumento, "", "", f_str_empresaActual("doc_documento"))
        drp_evaluacion.DataSource = l_dtt
        drp_evaluacion.DataTextField = "evaluacion"
        drp_evaluacion.DataValueField = "id"
        drp_evaluacion.DataBind()

        ' The placeholder "0" means no evaluation is selected. The observations controls stay
        ' hidden until a real one is chosen.
        drp_evaluacion.Items.Insert(0, New ListItem("-Seleccione-", "0"))
        lbl_observaciones.Visible = False
        tbox_observaciones.Visible = False

    End Sub

    Protected Sub drp_evaluacion_SelectedIndexChanged(sender As Object, e As EventArgs) Handles drp_evaluacion.SelectedIndexChanged
        Dim l_ot = New doc_documento_ot(Request.QueryString("idot"), -1)
        Dim filtro As String = ""
        ' The questions are rebound for any selection, even the placeholder, before s_marcarGrilla
        ' reads the DataList items.
        s_enlazarGrilla(drp_evaluacion.SelectedValue)

        If drp_evaluacion.SelectedValue <> "0" Then
            Dim l_int_id = CType(drp_evaluacion.SelectedValue, Integer)
            filtro = "id_documento=" & l_ot.a_int_id & " and id_evaluacion=" & l_int_id
            ' The observations box is cleared first. If a saved survey exists, s_marcarGrilla
            ' fills it again.
            tbox_observaciones.Text = ""
            s_marcarGrilla(filtro)
            lbl_observaciones.Visible = True
            tbox_observaciones.Visible = True
        Else
            lbl_observaciones.Visible = False
            tbox_observaciones.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Reloads a saved survey for the given filter. When a header exists, it restores the
    ''' respondent and observations. It then selects, in each question's radio list, the option
    ''' saved for this work order.
    ''' </summary>
    Sub s_marcarGrilla(Optional p_filtro As String = "")
        Dim l_int_contadorNulos As Integer = 0

        Dim l_ot = New doc_documento_ot(Request.QueryString("idot"), -1)

        'Encuesta. Esta es una solución parche que se tomó para generar la encuesta en una OT.
        Dim l_dtt_encuesta = doc_documento_evaluacion.f_dttdoc_documento_evaluaciones(p_filtro, "", "", f_str_empresaActual("doc_documento"))
        Dim rbl As RadioButtonList
        If l_dtt_encuesta.Rows.Count > 0 Then
            txt_encuestado.Text = l_dtt_encuesta.Rows(0)("personaEncuestada")
            tbox_observaciones.Text = l_dtt_encuesta.Rows(0)("observaciones")
            Dim l_int_idEvaluacion As Integer
            ' A non-numeric selection leaves the evaluation id at 0.
            Integer.TryParse(drp_evaluacion.SelectedValue, l_int_idEvaluacion)
            l_dtt_encuesta = doc_documento_opcionRespuesta.f_dttdoc_documento_opcionRespuestas("id_documento=" & l_ot.a_int_id & " and id_pregunta in(select id from doc_pregunta where id_evaluacion=" & l_int_idEvaluacion & ")", "", "", f_str_empresaActual("doc_documento"))

            ' One view is reused, and its RowFilter is switched for each question.
            Dim l_dta As New DataView(l_dtt_encuesta, "", "", DataViewRowState.CurrentRows)

            For Each l_dti As DataListItem In dtlDatos.Items
                rbl = CType(l_dti.FindControl("rblOpciones"), RadioButtonList)
                ' The question id comes from each item's lbl_id label, which was bound by
                ' s_enlazarGrilla.
                l_dta.RowFilter = "id_pregunta=" & CType(l_dti.FindControl("lbl_id"), Label).Text
                If l_dta.Count > 0 Then
                    ' The saved option is selected only if it is still among the active options
                    ' bound to the list. Setting SelectedValue to a value not in the list would
                    ' throw.
                    If Not (rbl.Items.FindByValue(l_dta.Item(0)("id_opcionrespuesta")) Is Nothing) Then
                        rbl.SelectedValue = l_dta.Item(0)("id_opcionrespuesta")
                        If rbl.SelectedValue = Nothing Then
                            l_int_contadorNulos += 1
                        End If
                    End If

                End If
            Next

        End If

        If l_int_contadorNulos = l_dtt_encuesta.Rows.Count Then
            For Each l_dti As DataListItem In dtlDatos.Items
                rbl = CType(l_dti.FindControl("rblOpciones"), RadioButtonList)
            Next
        End If


    End Sub

    Sub s_enlazarGrilla(ByVal bus_evalu_val As String)

        Dim l_int_evaluacion As Integer
        ' An unparsable value gives 0.
        Integer.TryParse(bus_evalu_val, l_int_evaluacion)
        ' Loads only active questions, ordered by "orden", with just the id and pregunta columns.
        Dim l_dta_preguntas = doc_pregunta.f_dttdoc_preguntas("activa=1 and id_evaluacion=" & l_int_evaluacion, "orden", "id,pregunta", f_str_empresaActual("doc_pregunta"))
        Dim i As Integer = 1
        For Each row As DataRow In l_dta_preguntas.Rows
            ' Numbers the questions in display order, so the text becomes "1. …", "2. …" and so
            ' on.
            row("pregunta") = i & ". " & row("pregunta")
            i += 1
        Next

        With dtlDatos

            .DataSource = l_dta_preguntas
            ' Binding fires dtlDatos_ItemDataBound once for each question.
            .DataBind()

        End With
    End Sub

    Protected Sub dtlDatos_ItemDataBound(sender As Object, e As DataListItemEventArgs) Handles dtlDatos.ItemDataBound
        ' Uses the question id already bound into the item's lbl_id label to load that question's
        ' active options, ordered by "orden".
        Dim dt As DataTable = doc_opcionRespuesta.f_dttdoc_opcionRespuestas("activa = 1 and id_pregunta=" & CType(e.Item.FindControl("lbl_id"), Label).Text, "orden", "id,opcionRespuesta", f_str_empresaActual("doc_opcionRespuesta"))
        Dim l_rbl As RadioButtonList = CType(e.Item.FindControl("rblOpciones"), RadioButtonList)

        'Se enlaza control de lista a la datatable respectiva.
        l_rbl.DataSource = dt
        l_rbl.DataTextField = "opcionRespuesta"
        l_rbl.DataValueField = "id"
        l_rbl.DataBind()

    End Sub

    ''' <summary>
    ''' Saves the survey in two steps. First it inserts or updates the evaluation header for this
    ''' work order and evaluation. Then it does the same for each answered question, appending every
    ''' result string.
    ''' </summary>
    Private Function s_guardarEncuesta(ByVal p_int_reporte As Integer, ByVal p_int_ot As Integer) As String
        Dim l_cls_ot = New doc_documento_ot(Request.QueryString("idot"), -1)
        Dim l_str_salida As String = ""
        Dim l_int_idEvaluacion As Integer
        Integer.TryParse(drp_evaluacion.SelectedValue, l_int_idEvaluacion)

        'proceso para la encuesta
        Dim l_dta_evaluacion = doc_documento_evaluacion.f_dttdoc_documento_evaluaciones("id_documento=" & l_cls_ot.a_int_id & " and id_evaluacion=" & l_int_idEvaluacion, "", "", f_str_empresaActual("doc_documento"))
        ' A user id of zero or below is stored as 0.
        Dim l_int_idUsuario As Integer = IIf(f_int_usuarioActual() > 0, f_int_usuarioActual(), 0)
        'actualizo o inserto en doc_documento_evaluacion
        If l_dta_evaluacion.Rows.Count > 0 Then
            ' Updates an existing header's respondent, date and observations. The date comes from
            ' txt_inicio through CDate, which throws on empty or unparsable text.
            l_str_salida = (New doc_documento_evaluacion(l_dta_evaluacion.Rows(0)("id"), l_int_idUsuario) With {.a_str_personaEncuestada = txt_encuestado.Text, .a_dat_fechaEncuesta_ff = CDate(txt_inicio.Text), .a_str_observaciones = tbox_observaciones.Text}).f_strActualizar(Nothing)
        Else
            ' With no stored header, a new one is inserted, tied to this document and the selected
            ' evaluation.
            l_str_salida = (New doc_documento_evaluacion(0, l_int_idUsuario) With {.a_int_id_documento = l_cls_ot.a_int_id, .a_int_id_evaluacion = CInt(drp_evaluacion.SelectedValue), .a_dat_fechaEncuesta_ff = CDate(txt_inicio.Text), .a_str_personaEncuestada = txt_encuestado.Text, .a_str_observaciones = tbox_observaciones.Text}).f_strInsertar(f_str_licencia(True), f_str_empresaActual("doc_documento_evaluacion"), Nothing)
        End If

        'Busco lo guardado en la doc_documento_opcionRespuesta y lo actualizo o inserto, de acuerdo a lo que esté en base de datos
        l_dta_evaluacion = doc_documento_opcionRespuesta.f_dttdoc_documento_opcionRespuestas("id_documento=" & l_cls_ot.a_int_id & " and id_pregunta in(select id from doc_pregunta where id_evaluacion=" & l_int_idEvaluacion & ")", "", "", f_str_empresaActual("doc_documento"))
        Dim l_dta As New DataView(l_dta_evaluacion, "", "", DataViewRowState.CurrentRows)
        Dim l_rbl As RadioButtonList
        Dim l_int_idPreg As Integer

        For Each l_dti As DataListItem In dtlDatos.Items
            l_rbl = CType(l_dti.FindControl("rblOpciones"), RadioButtonList)
            ' Questions with no selected option are skipped, so any answer stored earlier for them
            ' is left as it is.
            If l_rbl IsNot Nothing AndAlso l_rbl.SelectedItem IsNot Nothing Then
                l_int_idPreg = CType(CType(l_dti.FindControl("lbl_id"), Label).Text, Integer)
                l_dta.RowFilter = "id_pregunta=" & l_int_idPreg
                ' If an answer for this question is already stored, it is updated. Otherwise a new
                ' one is inserted.
                If l_dta.Count > 0 Then
                    'se atualiza la opcion respuesta a lo que se acaba de seleccionar
                    With New doc_documento_opcionRespuesta(l_dta.Item(0)("id"), l_int_idUsuario)
                        .a_int_id_documento = l_cls_ot.a_int_id
                        .a_int_id_opcionRespuesta = CType(l_rbl.SelectedItem.Value, Integer)
                        .a_int_id_pregunta = l_int_idPreg
                        l_str_salida = l_str_salida & .f_strActualizar(Nothing)
                    End With
                Else
                    'en este caso no ha respondido
                    With New doc_documento_opcionRespuesta(0, l_int_idUsuario)
                        .a_int_id_documento = l_cls_ot.a_int_id
                        .a_int_id_opcionRespuesta = CType(l_rbl.SelectedItem.Value, Integer)
                        .a_int_id_pregunta = l_int_idPreg
                        l_str_salida = l_str_salida & .f_strInsertar(f_str_licencia(True), f_str_empresaActual("doc_documento_opcionRespuesta"), Nothing)
                    End With
                End If

            End If
        Next

        ' An empty string means every call returned an empty result.
        Return l_str_salida

    End Function
#End Region

End Class
End Namespace
