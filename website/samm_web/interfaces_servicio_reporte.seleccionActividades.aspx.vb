' Handles the activity, catalogue and document selections of a service report page for the work
' order given by the idot query value. The three selection handlers keep one shared table,
' a_dtt_actividades, in step with a grid of activity check boxes, a select-all box and a check-box
' list. Each creates the table on first use and calls s_ajustarTiempos after every row it adds or
' removes. ActualizaCheckItems copies that table back onto the controls. When idot is positive,
' each handler ends in s_ejecutaScriptCheck, which sends a_dtt_tiempos to a client autocomplete
' script and then adds category header rows; the loaders fill dropdowns from catalogue, equipment
' and configuration queries.
Imports System.Data
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos
Imports capadatos.samm_datos
Imports samm_logica


Namespace samm_web
Partial Public Class interfaces_servicio_reporte
    Inherits FormularioASPX


    ''' <summary>
    ''' Brings a_dtt_actividades into line with the checked state of every grid row. A checked row
    ''' is added once, keyed on its lbl_valor text, and an unchecked row loses its table row and
    ''' clears the select-all box. Every add or remove triggers s_ajustarTiempos("actualizar").
    ''' </summary>
    Protected Sub cbl_actividades_SelectedIndexChanged(sender As Object, e As System.EventArgs)
        ' Creates the shared table the first time any handler needs it; the other two handlers
        ' build the same six columns.
        If a_dtt_actividades Is Nothing Then
            a_dtt_actividades = New DataTable
            a_dtt_actividades.Columns.Add("actividad")
            a_dtt_actividades.Columns.Add("id")
            a_dtt_actividades.Columns.Add("idactividad")
            a_dtt_actividades.Columns.Add("duracion", Type.GetType("System.Double"))
            a_dtt_actividades.Columns.Add("inicio", Type.GetType("System.DateTime"))
            a_dtt_actividades.Columns.Add("tiempo", Type.GetType("System.Double"))
        End If
        For Each fila As GridViewRow In grd_actividadesReportes.Rows
            Dim actividad As CheckBox = CType(fila.FindControl("chb_actividad"), CheckBox)
            Dim nombre As Label = CType(fila.FindControl("lbl_id"), Label)
            Dim valor As Label = CType(fila.FindControl("lbl_valor"), Label)
            Dim txt As TextBox = CType(fila.FindControl("txt_tiempo"), TextBox)
            ' Ids are appended only when str_selectedItem already exists. Contains is a substring
            ' test, so with "12||" already present, id "1" counts as present and is not appended.
            If str_selectedItem IsNot Nothing Then
                If Not str_selectedItem.Contains(valor.Text) Then
                    str_selectedItem = str_selectedItem & valor.Text & "||"
                End If
            End If
            If actividad.Checked = True Then
                ' Skips rows whose id is already in the table, so repeated postbacks do not
                ' duplicate activities.
                If Not a_dtt_actividades.Select("id='" & valor.Text & "'").Length > 0 Then
                    a_dtt_actividades.Rows.Add(a_dtt_actividades.NewRow)
                    a_dtt_actividades.Rows(a_dtt_actividades.Rows.Count - 1)("actividad") = actividad.Text
                    a_dtt_actividades.Rows(a_dtt_actividades.Rows.Count - 1)("id") = valor.Text
                    ' New activities start with duration 1 and the fixed 1/1/1900 start value;
                    ' s_ajustarTiempos then recalculates.
                    a_dtt_actividades.Rows(a_dtt_actividades.Rows.Count - 1)("duracion") = 1
                    a_dtt_actividades.Rows(a_dtt_actividades.Rows.Count - 1)("inicio") = #1/1/1900#
                    ' An empty time box leaves tiempo as DBNull. Any other text is converted into
                    ' the Double column, and non-numeric text fails that conversion.
                    If txt.Text <> "" Then
                        a_dtt_actividades.Rows(a_dtt_actividades.Rows.Count - 1)("tiempo") = txt.Text
                    End If
                    s_ajustarTiempos("actualizar")
                End If
            Else
                Dim rws_actividad() As DataRow = a_dtt_actividades.Select("id='" & valor.Text & "'")
                ' Unchecking any single row clears select-all, even when this row had no table
                ' entry.
                cbl_selecTodo.Checked = False
                If rws_actividad.Length > 0 Then
                    a_dtt_actividades.Rows.Remove(a_dtt_actividades.Select("id='" & valor.Text & "'")(0))
                    s_ajustarTiempos("actualizar")
                End If
            End If
        Next

        'Agregando script de ajuste de controles
        If CInt(Request.QueryString("idot")) > 0 Then
            s_ejecutaScriptCheck(a_dtt_tiempos)
        End If
    End Sub

    ''' <summary>
    ''' With select-all checked, it checks every grid row and adds each missing id, using the same
    ''' defaults as the per-row handler. When unchecked, it clears every row and removes each
    ''' matching table entry. Each change calls s_ajustarTiempos.
    ''' </summary>
    Protected Sub cbl_seleccionTodo_Click(sender As Object, e As System.EventArgs) Handles cbl_selecTodo.CheckedChanged
        If a_dtt_actividades Is Nothing Then
            a_dtt_actividades = New DataTable
            a_dtt_actividades.Columns.Add("actividad")
            a_dtt_actividades.Columns.Add("id")
            a_dtt_actividades.Columns.Add("idactividad")
            a_dtt_actividades.Columns.Add("duracion", Type.GetType("System.Double"))
            a_dtt_actividades.Columns.Add("inicio", Type.GetType("System.DateTime"))
            a_dtt_actividades.Columns.Add("tiempo", Type.GetType("System.Double"))
        End If
        If cbl_selecTodo.Checked = True Then
            For Each fila As GridViewRow In grd_actividadesReportes.Rows
                Dim actividad As CheckBox = CType(fila.FindControl("chb_actividad"), CheckBox)
                Dim nombre As Label = CType(fila.FindControl("lbl_id"), Label)
                Dim valor As Label = CType(fila.FindControl("lbl_valor"), Label)
                Dim txt As TextBox = CType(fila.FindControl("txt_tiempo"), TextBox)
                If str_selectedItem IsNot Nothing Then
                    If Not str_selectedItem.Contains(valor.Text) Then
                        str_selectedItem = str_selectedItem & valor.Text & "||"
                    End If
                End If
                ' The box is checked server-side before the table is updated, so the grid shows
                ' the new state on the returned page.
                actividad.Checked = True
                If Not a_dtt_actividades.Select("id='" & valor.Text & "'").Length > 0 Then
                    a_dtt_actividades.Rows.Add(a_dtt_actividades.NewRow)
                    a_dtt_actividades.Rows(a_dtt_actividades.Rows.Count - 1)("actividad") = actividad.Text
                    a_dtt_actividades.Rows(a_dtt_actividades.Rows.Count - 1)("id") = valor.Text
                    a_dtt_actividades.Rows(a_dtt_actividades.Rows.Count - 1)("duracion") = 1
                    a_dtt_actividades.Rows(a_dtt_actividades.Rows.Count - 1)("inicio") = #1/1/1900#
                    If txt.Text <> "" Then
                        a_dtt_actividades.Rows(a_dtt_actividades.Rows.Count - 1)("tiempo") = txt.Text
                    End If
                    s_ajustarTiempos("actualizar")
                End If
            Next
        Else
            For Each fila As GridViewRow In grd_actividadesReportes.Rows
                Dim actividad As CheckBox
                Dim valor As Label = CType(fila.FindControl("lbl_valor"), Label)
                ' The lookup runs before the box is cleared; only rows that exist in the table are
                ' removed and recalculated.
                Dim rws_actividad() As DataRow = a_dtt_actividades.Select("id='" & valor.Text & "'")
                actividad = CType(fila.FindControl("chb_actividad"), CheckBox)
                actividad.Checked = False
                If rws_actividad.Length > 0 Then
                    a_dtt_actividades.Rows.Remove(a_dtt_actividades.Select("id='" & valor.Text & "'")(0))
                    s_ajustarTiempos("actualizar")
                End If
            Next

        End If
        'Agregando script de ajuste de controles
        If CInt(Request.QueryString("idot")) > 0 Then
            s_ejecutaScriptCheck(a_dtt_tiempos)
        End If
    End Sub

    ''' <summary>
    ''' Same synchronisation as the grid handler, but driven by the cbl_actividadesTodas list items:
    ''' Value is the id and Text the activity name. No time is read here.
    ''' </summary>
    Protected Sub cbl_actividadesTodas_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cbl_actividadesTodas.SelectedIndexChanged
        If a_dtt_actividades Is Nothing Then
            a_dtt_actividades = New DataTable
            a_dtt_actividades.Columns.Add("actividad")
            a_dtt_actividades.Columns.Add("id")
            a_dtt_actividades.Columns.Add("idactividad")
            a_dtt_actividades.Columns.Add("duracion", Type.GetType("System.Double"))
            a_dtt_actividades.Columns.Add("inicio", Type.GetType("System.DateTime"))
            ' Unlike the other two handlers, tiempo gets no type here. If this handler creates the
            ' table first, the column holds strings.
            a_dtt_actividades.Columns.Add("tiempo")
        End If

        For Each list As ListItem In cbl_actividadesTodas.Items
            If list.Selected Then
                If str_selectedItem IsNot Nothing Then
                    ' The test is made against str_selectedAllItem, while the append goes to
                    ' str_selectedItem.
                    If Not str_selectedAllItem.Contains(list.Value) Then
                        str_selectedItem = str_selectedItem & list.Value & "||"
                    End If
                End If
                If Not a_dtt_actividades.Select("id='" & list.Value & "'").Length > 0 Then
                    a_dtt_actividades.Rows.Add(a_dtt_actividades.NewRow)
                    a_dtt_actividades.Rows(a_dtt_actividades.Rows.Count - 1)("actividad") = list.Text
                    a_dtt_actividades.Rows(a_dtt_actividades.Rows.Count - 1)("id") = list.Value
                    a_dtt_actividades.Rows(a_dtt_actividades.Rows.Count - 1)("duracion") = 1
                    a_dtt_actividades.Rows(a_dtt_actividades.Rows.Count - 1)("inicio") = #1/1/1900#
                    s_ajustarTiempos("actualizar")
                End If
            Else
                If a_dtt_actividades.Select("id='" & list.Value & "'").Length > 0 Then
                    a_dtt_actividades.Rows.Remove(a_dtt_actividades.Select("id='" & list.Value & "'")(0))
                    s_ajustarTiempos("actualizar")
                End If
            End If
        Next

        'Agregando script de ajuste de controles
        If CInt(Request.QueryString("idot")) > 0 Then
            s_ejecutaScriptCheck(a_dtt_tiempos)
        End If
    End Sub

    ''' <summary>
    ''' Marks controls as selected for every id held in a_dtt_actividades, but only for controls
    ''' that are visible. It only sets checks and never clears them, so a control's earlier
    ''' selection stays. Grid rows are matched on their lbl_id label, and list items on Value.
    ''' </summary>
    Public Sub ActualizaCheckItems()
        If Not a_dtt_actividades Is Nothing Then
            If grd_actividadesReportes.Visible Then
                If a_dtt_actividades.Rows.Count > 0 Then
                    For Each fila As DataRow In a_dtt_actividades.Rows
                        For Each row As GridViewRow In grd_actividadesReportes.Rows
                            Dim actividad As CheckBox = CType(row.FindControl("chb_actividad"), CheckBox)
                            Dim idActividad As Label = CType(row.FindControl("lbl_id"), Label)
                            If fila.Item("id") = idActividad.Text Then
                                actividad.Checked = True
                            End If
                        Next
                    Next
                End If
            End If
            If cbl_actividadesTodas.Visible Then
                If a_dtt_actividades.Rows.Count > 0 Then
                    For Each fila As DataRow In a_dtt_actividades.Rows
                        For Each list As ListItem In cbl_actividadesTodas.Items
                            If fila.Item("id") = list.Value Then
                                list.Selected = True
                            End If
                        Next
                    Next
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Binds active catalogue types for the current company, with a placeholder at index 0. An
    ''' empty result leaves the dropdown unbound and without the placeholder.
    ''' </summary>
    Public Sub s_cargar_tipo_catalogo()
        Dim dtt_catalogos As DataTable
        dtt_catalogos = cat_tipoCatalogo.f_dttcat_tipoCatalogos("active = 1", "", "id,tipoCatalogo", web.f_str_empresaActual)
        If dtt_catalogos.Rows.Count > 0 Then
            drp_tipoCatalogo.DataSource = dtt_catalogos
            drp_tipoCatalogo.DataTextField = "tipoCatalogo"
            drp_tipoCatalogo.DataValueField = "id"
            drp_tipoCatalogo.DataBind()
            drp_tipoCatalogo.Items.Insert(0, "-- Seleccione --")
        End If
    End Sub

    ''' <summary>
    ''' Fills drp_modelos from the component tree of the order's equipment, with names indented by
    ''' level. If the order has equipment, the dropdown is hidden and preset to that equipment's
    ''' catalogue id.
    ''' </summary>
    Public Sub s_cargar_datos_modelo()
        drp_modelos.Items.Clear()

        ' The work order is loaded from the idot query value; its equipment id drives both the
        ' component query and the visibility choice below.
        Dim doc_ot As New doc_documento_ot(CInt(Request.QueryString("idot")), 1)
        Dim query As DataTable
        query = Equipo.f_dtt_componentesEquipos(doc_ot.a_int_id_equipo, 0, "id,equipo,[cat_catalogo.equipo_catalogo.equipo] as catalogo,[id_catalogo.equipo] as id_catalogo")

        'Ajuste de visualizacion
        For Each fila As DataRow In query.Rows
            Dim nivel As Integer = CInt(fila.Item("nivel"))
            ' Adds one ".." prefix per level above zero. Level 2 runs i = 0, 1, 2 and prefixes
            ' twice, giving "....name"; level 0 stays unchanged.
            For i = 0 To nivel
                If i > 0 Then
                    fila.Item("catalogo") = ".." & fila.Item("catalogo")
                End If
            Next
        Next

        'Agregando datos a la lista
        Dim cnt As Integer = 0
        For Each fila As DataRow In query.Rows
            ' For the first row, the item goes in at 0 and then the placeholder goes in at 0,
            ' pushing the item to index 1. cnt then becomes 2, so later rows are appended in query
            ' order.
            If cnt = 0 Then
                drp_modelos.Items.Insert(cnt, New ListItem(fila.Item("catalogo"), fila.Item("id_catalogo")))
                drp_modelos.Items.Insert(cnt, New ListItem("-- Seleccione --", cnt))
                cnt = cnt + 1
            Else
                drp_modelos.Items.Insert(cnt, New ListItem(fila.Item("catalogo"), fila.Item("id_catalogo")))
            End If
            cnt = cnt + 1
        Next

        If doc_ot.a_int_id_equipo > 0 Then
            lbl_modelos.Visible = False
            drp_modelos.Visible = False

            'Forzando la seleccion del modelo

            Dim dt = equ_equipo.f_dttequ_equipos("id=" & CType(doc_ot.a_int_id_equipo, String), "", "[id_catalogo.equipo]", web.f_str_empresaActual)
            ' Reads the first row of the lookup, so the equipment must exist in the current
            ' company or indexing the empty result fails.
            Dim idEquipo As Integer = CInt(dt.Rows(0).Item(0))

            ' The hidden dropdown still carries the equipment's catalogue id, so code that reads
            ' drp_modelos sees the forced model.
            drp_modelos.SelectedValue = idEquipo

        Else
            lbl_modelos.Visible = True
            drp_modelos.Visible = True
        End If

    End Sub
    Public Sub s_cargar_datos_documentos()
        ' The first configuration row's valor is pasted into an IN (...) list, so it must hold
        ' comma-separated document type ids. With no configuration row, Rows(0) fails.
        Dim dtt_configs As DataTable = gen_config.f_dttgen_configes("config = 'sugeridoReporteDinamico' AND modulo = 'ots' ", "", "valor", web.f_str_empresaActual)
        Dim dtt_documentos As DataTable
        dtt_documentos = doc_tipoDocumento.f_dttdoc_tipoDocumentos("active = 1 AND id in (" & dtt_configs.Rows(0)("valor") & ") ", "", "id,tipoDocumento", web.f_str_empresaActual)
        If dtt_documentos.Rows.Count > 0 Then
            drp_documento.DataSource = dtt_documentos
            drp_documento.DataTextField = "tipoDocumento"
            drp_documento.DataValueField = "id"
            drp_documento.DataBind()
            drp_documento.Items.Insert(0, "-- Seleccione --")
        End If
    End Sub

    ''' <summary>
    ''' Inserts one pending-document row for each suggested catalogue, linked to the work order and
    ''' to p_idReporte. It returns the texts the inserts give back, joined with "&lt;br /&gt;".
    ''' </summary>
    Public Function s_agregarSugeridos(p_idReporte As Integer) As String
        s_agregarSugeridos = ""
        If grd_catalogosSug.Rows.Count > 0 Then

            Dim doc_pendienteDocumento As New doc_pendienteDocumento(web.f_int_usuarioActual)
            Dim int_cantidad As Integer
            Dim int_contador As Integer
            int_contador = 0
            ' Table rows and grid rows are paired by position through int_contador, so
            ' a_dtt_catalogoSug must match the grid's row order and count.
            For Each fila As DataRow In a_dtt_catalogoSug.Rows
                ' The quantity text must convert to an Integer; an empty or non-numeric box raises
                ' a conversion error.
                int_cantidad = CType(CType(grd_catalogosSug.Rows(int_contador).FindControl("txt_cantidad"), TextBox).Text, Integer)
                doc_pendienteDocumento.a_int_id_documento = CType(Request.QueryString("idot"), Integer)
                doc_pendienteDocumento.a_int_id_tipoDocumento = CType(fila("tipoDocumento"), Integer)
                doc_pendienteDocumento.a_int_id_catalogo = CType(fila("id"), Integer)
                doc_pendienteDocumento.a_int_id_reporteTecnico = p_idReporte
                doc_pendienteDocumento.a_dbl_cantidad = int_cantidad
                s_agregarSugeridos = s_agregarSugeridos & doc_pendienteDocumento.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("doc_pendienteDocumento"), Nothing)
                ' This test uses the running string. Once any insert has returned text, a break
                ' tag follows every later result as well.
                If s_agregarSugeridos <> "" Then
                    s_agregarSugeridos = s_agregarSugeridos & "<br />"
                End If

                int_contador = int_contador + 1
            Next

            doc_pendienteDocumento = Nothing
        End If
        Return s_agregarSugeridos
    End Function

    ''' <summary>
    ''' Replaces the works text with the default text stored at the selected option's index; the two
    ''' handlers below do the same for commitments and recommendations.
    ''' </summary>
    Protected Sub rbl_defecto_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rbl_defecto.SelectedIndexChanged
        txt_trabajos.Text = ""
        txt_trabajos.Text = a_arr_txtDefecto(rbl_defecto.SelectedIndex)
    End Sub

    Protected Sub rbl_defectoCom_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rbl_defectoCom.SelectedIndexChanged
        txt_compromisos.Text = ""
        txt_compromisos.Text = a_arr_txtDefectoCom(rbl_defectoCom.SelectedIndex)
    End Sub

    Protected Sub rbl_defectoRec_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rbl_defectoRec.SelectedIndexChanged
        txt_recomendaciones.Text = ""
        txt_recomendaciones.Text = a_arr_txtDefectoRec(rbl_defectoRec.SelectedIndex)
    End Sub

    ''' <summary>
    ''' Collects the order's items whose catalogue subtype belongs to catalogue type 3. Each such
    ''' item is followed by its chain of parent items, so the table carries the hierarchy those
    ''' activities sit in.
    ''' </summary>
    Private Function f_dtt_crearDatatableEstructuraActividadesenItem() As DataTable
        Dim dtt_temp As New DataTable
        ' Subtype ids come back as one comma-joined string and are split again, so the matching
        ' below compares strings.
        Dim arr_actividades() As String = Miscelanea.f_str_campoToComas(cat_subtipoCatalogo.f_dttcat_subtipoCatalogos("id_tipoCatalogo=" & 3, "", "id", web.f_str_empresaActual("cat_subtipoCatalogo")), "id", ",").Split(",")
        Dim arr_items As New ArrayList
        Dim item_courrente As doc_itemDocumento
        Dim dtt_tiemposTodos As DataTable = doc_itemDocumento.f_dttdoc_itemDocumentos("id>0 and id_documento=" & Val(Request.QueryString("idot")), "", "id,itemdocumento as item,id_itemDocumento_superior as id_superior,id_catalogo,cantidadEjecutado,cantidadPlaneado,cat_catalogo_id_subtipocatalogo as id_subtipoCatalogo,esUrgente", web.f_str_empresaActual("doc_itemdocumento"))
        Dim ractividades As DataRow

        dtt_temp.Columns.Add("item", Type.GetType("System.String"))
        dtt_temp.Columns.Add("id", Type.GetType("System.Int32"))
        dtt_temp.Columns.Add("id_superior", Type.GetType("System.Int32"))
        dtt_temp.Columns.Add("id_catalogo", Type.GetType("System.Int32"))
        dtt_temp.Columns.Add("cantidadEjecutado", Type.GetType("System.Double"))
        dtt_temp.Columns.Add("cantidadPlaneado", Type.GetType("System.Double"))
        dtt_temp.Columns.Add("esUrgente", Type.GetType("System.Double"))

        For Each drw_tiempos As DataRow In dtt_tiemposTodos.Rows
            ' Items with no catalogue, or with a subtype outside the list, are skipped along with
            ' their parents.
            If CType(drw_tiempos("id_catalogo") > 0, Boolean) And Array.IndexOf(arr_actividades, drw_tiempos("id_subtipocatalogo").ToString()) <> -1 Then
                ractividades = dtt_temp.NewRow()
                ractividades("item") = drw_tiempos("item")
                ractividades("id") = drw_tiempos("id")
                ractividades("id_superior") = drw_tiempos("id_superior")
                ractividades("id_catalogo") = drw_tiempos("id_catalogo")
                ractividades("cantidadEjecutado") = drw_tiempos("cantidadEjecutado")
                ractividades("cantidadPlaneado") = drw_tiempos("cantidadPlaneado")
                ractividades("esUrgente") = drw_tiempos("esUrgente")

                dtt_temp.Rows.Add(ractividades)
                arr_items.Add(drw_tiempos("id"))
                ' Walks up the parents, loading each one by id, until a parent is already recorded
                ' or the parent id is 0 or less. With item 10 under 5 and 5 under 2 (parent 0),
                ' rows 10, 5 and 2 are added; a later item under 5 stops at once.
                While Not arr_items.Contains(drw_tiempos("id_superior")) And drw_tiempos("id_superior") > 0
                    item_courrente = New doc_itemDocumento(CInt(drw_tiempos("id_superior")), -1)
                    ractividades = dtt_temp.NewRow()
                    ractividades("item") = item_courrente.a_str_itemDocumento
                    ractividades("id") = item_courrente.a_int_id
                    ractividades("id_superior") = item_courrente.a_int_id_itemDocumento_superior
                    ractividades("id_catalogo") = item_courrente.a_int_id_catalogo
                    ractividades("cantidadEjecutado") = item_courrente.a_dbl_cantidadEjecutado
                    ractividades("cantidadPlaneado") = item_courrente.a_dbl_cantidadPlaneado
                    ractividades("esUrgente") = item_courrente.a_bol_esUrgente
                    dtt_temp.Rows.Add(ractividades)
                    arr_items.Add(item_courrente.a_int_id)
                    ' Overwrites the source row's parent id so the next loop test looks at the
                    ' grandparent; dtt_tiemposTodos is changed by this.
                    drw_tiempos("id_superior") = item_courrente.a_int_id_itemDocumento_superior
                End While
            End If
        Next
        Return dtt_temp
    End Function

    ''' <summary>
    ''' A real catalogue type, index above 0, shows the catalogue inputs and calls
    ''' s_ejecutaCatalogos(False). The placeholder hides them again.
    ''' </summary>
    Protected Sub drp_tipoCatalogo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles drp_tipoCatalogo.SelectedIndexChanged
        If drp_tipoCatalogo.SelectedIndex > 0 Then
            lbl_catalogo.Visible = True
            txt_sugeridos.Visible = True
            txt_listaCatalogos.Visible = True
            s_ejecutaCatalogos(False)
        Else
            lbl_cantidadCatalogo.Visible = False
            lbl_catalogo.Visible = False
            txt_sugeridos.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Sends the times table to the client autocomplete for txt_actividades. It then adds one
    ''' header row per distinct category to a_dtt_tiempos, re-sorts it, and turns the grid rows
    ''' named after a category into bold, disabled headings without a time box.
    ''' </summary>
    Private Sub s_ejecutaScriptCheck(Optional ByVal a_dtt_tiemposCheck As DataTable = Nothing)
        ' The table is serialized inside this call, so the client script receives the data before
        ' the header rows below are added.
        s_ejecutaScriptControl("txt_actividades", a_dtt_tiemposCheck, "actividadesReporteUnificado", "hActividad", "codigoInventario", "textoDescripcion")

        'Reestableciendo ordenamiento uno a uno
        txt_actividades.Text = ""

        If a_dtt_tiempos.Columns.Contains("categoria") Then
            ' Any non-zero row count counts as True.
            If a_dtt_tiempos.Rows.Count Then
                Dim ordenar As DataView = New DataView(a_dtt_tiemposCheck, "", "", DataViewRowState.CurrentRows)
                'Insertando encabezados
                For Each drw_cat As DataRow In ordenar.ToTable(True, "categoria").Rows
                    Dim rwa_items As DataRow = a_dtt_tiempos.NewRow
                    rwa_items("categoria") = drw_cat("categoria")
                    rwa_items("textoDescripcion") = drw_cat("categoria")
                    rwa_items("codigoInventario") = drw_cat("categoria")
                    a_dtt_tiempos.Rows.Add(rwa_items)
                Next
                ' Sorting by category and then catalogue id keeps each header row together with
                ' its category's items; the field is given a new, sorted table.
                a_dtt_tiempos = New DataView(a_dtt_tiempos, "", "categoria, idCatalogo", DataViewRowState.CurrentRows).ToTable()

                For Each categoria As DataRow In ordenar.ToTable(True, "categoria").Rows
                    'Deshabilitando elementos en la grilla que son categorias (Sin Id)
                    For Each fila As GridViewRow In grd_actividadesReportes.Rows
                        Dim actividad As CheckBox = CType(fila.FindControl("chb_actividad"), CheckBox)
                        Dim nombre As Label = CType(fila.FindControl("lbl_id"), Label)
                        Dim valor As Label = CType(fila.FindControl("lbl_valor"), Label)
                        Dim txt As TextBox = CType(fila.FindControl("txt_tiempo"), TextBox)

                        ' A grid row is treated as a heading when its lbl_valor text equals a
                        ' category name.
                        If categoria.Item("categoria") = valor.Text Then
                            actividad.Enabled = False
                            actividad.Attributes.Add("style", "font-weight: bold; color:#28679d; font-size:12px;")
                            txt.Visible = False
                        End If
                    Next
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Serializes the table and registers a startup script that calls the client function
    ''' autocompletarControl. Its arguments are the control, data, table, hidden field, value column
    ''' and description column, each JavaScript-string-encoded. Both callers use the key
    ''' "autocompletar control", and ASP.NET emits only the first script registered under one type
    ''' and key per request.
    ''' </summary>
    Private Sub s_ejecutaScriptControl(ByVal a_str_control As String, ByVal a_dtt_tiemposCheck As DataTable, ByVal a_str_tabla As String, ByVal a_str_hControl As String, ByVal a_str_valor As String, ByVal a_str_descripcion As String)
        Dim str_actividades As String = New Serializar().Serialize(a_dtt_tiemposCheck)
        ScriptManager.RegisterStartupScript(Page, Page.GetType(), "autocompletar control", "autocompletarControl('" + HttpUtility.JavaScriptStringEncode(a_str_control) + "','" + HttpUtility.JavaScriptStringEncode(str_actividades) + "','" + HttpUtility.JavaScriptStringEncode(a_str_tabla) + "','" + HttpUtility.JavaScriptStringEncode(a_str_hControl) + "','" + HttpUtility.JavaScriptStringEncode(a_str_valor) + "','" + HttpUtility.JavaScriptStringEncode(a_str_descripcion) + "');", True)
    End Sub

    ''' <summary>
    ''' When a catalogue type is chosen, loads the active catalogues of that type and sends them to
    ''' the txt_listaCatalogos autocomplete. Each name has single and double quotes removed in SQL
    ''' and the inventory code appended after " - ".
    ''' </summary>
    Public Sub s_ejecutaPost()
        If drp_tipoCatalogo.SelectedIndex > 0 Then
            Dim dtt_catalogos As DataTable
            ' The type filter uses the dropdown's SelectedIndex, not its SelectedValue.
            dtt_catalogos = cat_catalogo.f_dttcat_catalogos("id_subtipoCatalogo in (select id from cat_subtipoCatalogo where id_tipoCatalogo = " & drp_tipoCatalogo.SelectedIndex & " and active = 1)", "", "id,replace(replace([catalogo],'""',''),'''','') +  ' - ' + codigoInventario as catalogo", web.f_str_empresaActual)
            dtt_catalogos.TableName = "cat_catalogo"
            s_ejecutaScriptControl("txt_listaCatalogos", dtt_catalogos, "cat_catalogo", "hCatalogo", "id", "catalogo")
        End If
    End Sub

    ''' <summary>
    ''' Binds the given catalogues, which need catalogo and id columns, to the check-box list and
    ''' shows it. It also hides the times message and the suggested-items box.
    ''' </summary>
    Public Sub inicializarCatalogo(ByVal a_dtt_catalogos As DataTable)
        cbl_catalogos.Visible = True
        lbl_tiemposMsg.Visible = False
        cbl_catalogos.DataSource = a_dtt_catalogos
        cbl_catalogos.DataTextField = "catalogo"
        cbl_catalogos.DataValueField = "id"
        cbl_catalogos.DataBind()
        txt_sugeridos.Visible = False
    End Sub

End Class
End Namespace
