' Lets the user link an attribute, held in a_int_idRegistro, either to equipment models of a
' chosen family or to document subtypes, depending on the attribute's section use. s_enlazar sets
' the attribute and shows one of the two panels. The model grid is bound from a_dtt_modelos, a
' ViewState table whose checked and orden columns are merged from the attribute's active links;
' paging and saving first copy the grid's checkboxes and order boxes back into that table. Saving
' collects checked items as "id,orden" strings, deactivates unchecked ones through the comma list
' in a_strV_elementosDeseleccionados, passes the selection to the data layer, then rebinds.
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_componentes
Imports website.samm_controles
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_cat_inc_modelosEquipo
    Inherits Componente

    ''' <summary>
    ''' Comma-separated ids of rows left unchecked in the current save, kept in ViewState.
    ''' f_arr_elementosSeleccionados resets it, the collectors append "id," per unchecked row, and
    ''' the trailing comma is trimmed before s_eliminarDeseleccionados splits it; e.g. unchecked 4
    ''' and 9 give "4,9," trimmed to "4,9".
    ''' </summary>
    Public Property a_strV_elementosDeseleccionados() As String
        Get
            Return ViewState("a_strV_elementosDeseleccionados")
        End Get
        Set(value As String)
            ViewState("a_strV_elementosDeseleccionados") = value
        End Set
    End Property

    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        ' On every load the apply-to-whole-family button takes the enabled state of the
        ' save-models button, so both are available or unavailable together.
        btn_aplicarTodaFamilia.Enabled = bti_guardarModelos.Enabled
    End Sub

    Protected Sub bti_elimiar_subtipodocumentoAtributo_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_elimiar_subtipodocumentoAtributo.Click
        ' Loads the attribute's active subtype links once; the loop below narrows this view per
        ' checked row instead of querying again.
        Dim l_dtv_dataview As DataView = doc_subtipoDocumento_atributo.f_dttdoc_subtipoDocumento_atributos("active=1 and id_atributo=" & a_int_idRegistro, "", "id,doc_subtipoDocumento_subtipoDocumento,doc_subtipoDocumento_subtipoDocumento_codigo,doc_subtipoDocumento_prefijo,id_subtipoDocumento", web.f_str_empresaActual("cat_subtipoDocumento_atributo")).DefaultView
        l_dtv_dataview.RowStateFilter = DataViewRowState.CurrentRows
        For Each row As GridViewRow In grd_subtipos.Rows
            If DirectCast(row.FindControl("chb_seleccionar"), CheckBox).Checked Then
                Dim l_int_idSubtipo As Label = CType(row.FindControl("lbl_idSubtipo"), Label)
                ' Narrows to this subtype's link; Rows(0) on the next line takes the first match,
                ' so the subtype must be among the active links loaded above.
                l_dtv_dataview.RowFilter = "id_subtipodocumento=" & l_int_idSubtipo.Text
                ' Order is reset to 0 and saved before active is set to False and stored, so the
                ' link row is kept with order 0 and deactivated, not deleted.
                Dim l_doc_subtipoDocumento_atributo As New doc_subtipoDocumento_atributo(l_dtv_dataview.ToTable.Rows(0).Item("id"), web.f_int_usuarioActual) With {.a_int_orden = 0}
                l_doc_subtipoDocumento_atributo.f_strActualizar(Nothing)
                l_doc_subtipoDocumento_atributo.a_bol_active = False
                l_doc_subtipoDocumento_atributo.f_strActivar(Nothing)
            End If
        Next
        ' The grid reloads only active links, so the deactivated subtypes drop out of it.
        s_enlazarGrillaDocumento()

    End Sub
    Protected Sub bus_familia_seleccionar(sender As Object, e As System.EventArgs) Handles bus_familia.seleccionar
        s_enlazarfamilia()
    End Sub

    Private Sub s_enlazarfamilia()
        ' A ValorSeleccionado of 0 or less means no family is chosen; that path binds models with
        ' family id 0.
        If bus_familia.ValorSeleccionado > 0 Then
            ' This query only tests whether the family has any models; s_enlazarModelos runs the
            ' same query again to build the grid table.
            Dim l_dtt_modelosxfamilia As DataTable = cat_catalogo_equipo.f_dttcat_catalogo_equipos("cat_catalogo_equipo_id_familia=" & bus_familia.ValorSeleccionado, "", "id as id_modelo,[catalogo.equipo] as modelo", web.f_str_empresaActual("cat_catalogo"))
            If l_dtt_modelosxfamilia.Rows.Count > 0 Then
                s_enlazarModelos(bus_familia.ValorSeleccionado)
                lbl_mensaje.Text = ""
            Else
                ' A family with no models clears the grid and shows the empty-grid resource
                ' message instead.
                grv_modelos.DataSource = Nothing
                grv_modelos.DataBind()
                lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "grillaVacia")
            End If
        Else
            s_enlazarModelos(0)
            lbl_mensaje.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Backing table of the model grid, kept in ViewState so check marks and order survive
    ''' postbacks and paging across grid pages.
    ''' </summary>
    Private Property a_dtt_modelos() As DataTable
        Get
            Return ViewState("a_dtt_modelos")
        End Get
        Set(value As DataTable)
            ViewState("a_dtt_modelos") = value
        End Set
    End Property
    Private Sub s_enlazarModelos(p_int_idFamilia As Integer)
        Dim l_dtt_modelosxfamilia As DataTable = cat_catalogo_equipo.f_dttcat_catalogo_equipos("cat_catalogo_equipo_id_familia=" & p_int_idFamilia, "", "id as id_modelo,[catalogo.equipo] as modelo", web.f_str_empresaActual("cat_catalogo"))
        a_dtt_modelos = l_dtt_modelosxfamilia
        ' Adds string columns checked and orden, both defaulting to "0", so every model starts
        ' unchecked with order 0 before stored links are applied.
        Dim l_dtc_columnasModelo As New DataColumn("checked")
        l_dtc_columnasModelo.DataType = Type.GetType("System.String")
        l_dtc_columnasModelo.DefaultValue = "0"
        a_dtt_modelos.Columns.Add(l_dtc_columnasModelo)
        l_dtc_columnasModelo = New DataColumn("orden")
        l_dtc_columnasModelo.DataType = Type.GetType("System.String")
        l_dtc_columnasModelo.DefaultValue = "0"
        a_dtt_modelos.Columns.Add(l_dtc_columnasModelo)

        ' Active links of this attribute to models of the same family. Each link marks its model
        ' row checked and copies the stored order; e.g. a link with id_modelo 12 and orden 3 sets
        ' model 12 to checked "1", orden 3. Links whose model is not in the table are ignored.
        Dim l_dtt_modelos As DataTable = cat_catalogo_equipo_atributo.f_dttcat_catalogo_equipo_atributos("active=1 and id_atributo=" & a_int_idRegistro & " and cat_catalogo_equipo_id_familia=" & p_int_idFamilia, "", "id,[id_catalogo.equipo] as id_modelo,orden", web.f_str_empresaActual("cat_catalogo"))
        For Each rowSeleccionado As DataRow In l_dtt_modelos.Rows
            Dim l_arr_row() As DataRow
            l_arr_row = a_dtt_modelos.Select("id_modelo=" & rowSeleccionado.Item("id_modelo"))
            If l_arr_row.Length > 0 Then
                l_arr_row(0).Item("checked") = "1"
                l_arr_row(0).Item("orden") = rowSeleccionado.Item("orden")
            End If
        Next
        grv_modelos.DataSource = a_dtt_modelos
        grv_modelos.DataBind()
        ' The header checkbox is wired to the client script s_checkTodoEquipo with the grid's
        ' client id and the row count of the current page, then reset to unchecked and labelled
        ' from resources.
        Dim chb_seleccionar As CheckBox = DirectCast(grv_modelos.HeaderRow.FindControl("chb_seleccionar"), CheckBox)
        chb_seleccionar.Attributes("onclick") = "s_checkTodoEquipo(this," & grv_modelos.ClientID & "," & grv_modelos.Rows.Count & ");"
        chb_seleccionar.Checked = False
        chb_seleccionar.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "seleccionarTODO")
    End Sub
    Protected Sub s_agregarModelos(p_arr_modelosSeleccionados As ArrayList)
        ' A Nothing or empty list makes no data-layer call; otherwise the "id_modelo,orden"
        ' strings are sent with attribute, user, company and license.
        If (p_arr_modelosSeleccionados IsNot Nothing AndAlso p_arr_modelosSeleccionados.Count > 0) Then
            cat_catalogo_equipo_atributo.f_str_actualizarXcatalogo_equipos(p_arr_modelosSeleccionados, a_int_idRegistro, web.f_int_usuarioActual, web.f_str_empresaActual("cat_catalogo"), web.f_str_licencia(True))
        End If
    End Sub

    Protected Sub bum_tipoDocumento_seleccionar(sender As Object, e As System.EventArgs) Handles bum_tipoDocumento.seleccionar
        Dim l_str_idsTipo As String = ""
        ' The chosen type ids are cleaned by f_str_listaIds; when none are valid the subtype
        ' filter is cleared, so the subtype picker lists every subtype.
        If Not bum_tipoDocumento.ValorSeleccionado = "" Then
            l_str_idsTipo = f_str_listaIds(bum_tipoDocumento.ValorSeleccionado)
        End If
        If Not l_str_idsTipo = "" Then
            bum_subtipoDocumento.a_str_filtros = "id_tipoDocumento in (" & l_str_idsTipo & ")"
        Else
            bum_subtipoDocumento.a_str_filtros = ""
        End If
        bum_subtipoDocumento.s_enlazar()
    End Sub
    Protected Sub bum_subtipoDocumento_seleccionar(sender As Object, e As System.EventArgs) Handles bum_subtipoDocumento.seleccionar
        If (bum_subtipoDocumento.ValorSeleccionado IsNot Nothing And Not bum_subtipoDocumento.ValorSeleccionado = "") Then

            ' Loads every link of the attribute, active or inactive, so each selected subtype can
            ' be matched against an existing row.
            Dim l_dtt_subtipos As DataTable = doc_subtipoDocumento_atributo.f_dttdoc_subtipoDocumento_atributos("id_atributo=" & a_int_idRegistro, "", "id,id_subtipoDocumento,active", web.f_str_empresaActual("doc_subtipoDocumento_atributo"))
            ' Each cleaned subtype id gets a new active link with order 0 when no row exists, a
            ' reactivation when its row is inactive, and nothing when it is already active.
            For Each m_int_id_subtipodocumento As String In f_str_listaIds(bum_subtipoDocumento.ValorSeleccionado).Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
                Dim l_arr_row = l_dtt_subtipos.Select("[id_subtipoDocumento]=" & m_int_id_subtipodocumento)
                If (l_arr_row.Length = 0) Then
                    'Insertar Nuevo registro
                    Dim l_doc_subtipoDocumento_atributo As New doc_subtipoDocumento_atributo(0, web.f_int_usuarioActual) With _
                    {
                        .a_int_id_atributo = a_int_idRegistro,
                        .a_int_id_subtipoDocumento = m_int_id_subtipodocumento,
                        .a_int_orden = 0,
                        .a_bol_active = True
                    }
                    l_doc_subtipoDocumento_atributo.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("doc_documentoAtributo"), Nothing)
                ElseIf l_arr_row(0).Item("active") = False Then
                    'Reactivar Registro
                    doc_subtipoDocumento_atributo.f_strActivarXID(l_arr_row(0).Item("id"), True, web.f_int_usuarioActual, Nothing)
                End If
            Next
        End If
        s_enlazarGrillaDocumento()
    End Sub

    ''' <summary>
    ''' Keeps only the comma-separated parts that parse as integers after trimming and joins them
    ''' with commas; e.g. " 3, x,7," gives "3,7", and input with no valid numbers gives an empty
    ''' string, so only numbers reach the filter expressions built from it.
    ''' </summary>
    Private Function f_str_listaIds(p_str_valores As String) As String
        Dim l_lst_ids As New Global.System.Collections.Generic.List(Of String)
        For Each l_str_valor As String In p_str_valores.Split(","c)
            Dim l_int_id As Integer
            If Integer.TryParse(l_str_valor.Trim(), l_int_id) Then
                l_lst_ids.Add(l_int_id.ToString())
            End If
        Next
        Return String.Join(",", l_lst_ids)
    End Function

    Protected Sub btn_aplicarTodos(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles btn_aplicarTodaFamilia.Click
        s_aplicarTodos()
    End Sub

    Public Sub s_enlazarGrillaDocumento()
        ' Only active links, with the subtype name, code, prefix and order columns the grid binds.
        Dim l_dtt_subtiposxtipos As DataTable = doc_subtipoDocumento_atributo.f_dttdoc_subtipoDocumento_atributos("active=1 and id_atributo=" & a_int_idRegistro, "", "id,doc_subtipoDocumento_subtipoDocumento,doc_subtipoDocumento_subtipoDocumento_codigo,doc_subtipoDocumento_prefijo,id_subtipoDocumento,orden", web.f_str_empresaActual("cat_subtipoDocumento_atributo"))
        grd_subtipos.DataSource = l_dtt_subtiposxtipos
        grd_subtipos.DataBind()
        ' The header row and its checkbox are only looked up when rows were bound.
        If l_dtt_subtiposxtipos.Rows.Count > 0 Then
            Dim chb_seleccionar As CheckBox = DirectCast(grd_subtipos.HeaderRow.FindControl("chb_seleccionar"), CheckBox)
            chb_seleccionar.Attributes("onclick") = "s_checkTodoEquipo(this," & grd_subtipos.ClientID & "," & grd_subtipos.Rows.Count & ");"
            chb_seleccionar.Checked = False
            chb_seleccionar.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "seleccionarTODO")
        End If

    End Sub

    Public Overrides Sub s_enlazar(p_idAtributo As Integer)
        ' Base binding runs first, then the family picker is cleared before the attribute's lists
        ' are rebuilt.
        MyBase.s_enlazar(p_idAtributo)
        bus_familia.s_limpiar()
        s_enlazarModelosAtributo(p_idAtributo)
    End Sub

    Private Sub s_enlazarModelosAtributo(p_idAtributo As Integer)
        ' Stored first, because every query in this control filters on a_int_idRegistro.
        a_int_idRegistro = p_idAtributo
        ' Clears the model grid so a new attribute never shows the previous attribute's models.
        grv_modelos.DataSource = Nothing
        grv_modelos.DataBind()
        If (p_idAtributo > 0) Then
            s_inicializarControles()
            Dim l_atributoCatalogo As New cat_atributo(a_int_idRegistro, web.f_int_usuarioActual)
            Dim l_seccionAtributo As New cat_seccionAtributo(l_atributoCatalogo.a_int_id_seccionAtributo, web.f_int_usuarioActual)
            ' Section use 1 shows the equipment panel, whose grid stays empty until a family is
            ' chosen; any other value shows the documents panel and binds the subtype grid at
            ' once.
            If l_seccionAtributo.a_int_id_usoSeccionAtributo = 1 Then
                tbl_Equipo.Visible = True
                tbl_Documentos.Visible = False
            Else
                tbl_Equipo.Visible = False
                tbl_Documentos.Visible = True
                s_enlazarGrillaDocumento()
            End If
        End If

        ' Also reached after a save: if a family is still selected, its models are rebound so the
        ' stored check marks show.
        If (bus_familia.ValorSeleccionado > 0) Then
            s_enlazarfamilia()
        End If
    End Sub

    Private Sub s_inicializarControles()
        lbl_tipo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_tipodocumento_tipodocumento")
        lbl_subtipo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_subtipodocumento_subtipodocumento")
        bum_subtipoDocumento.TextoSeleccionado = ""
        bum_tipoDocumento.TextoSeleccionado = ""
        bus_familia.s_enlazar()
        lbl_mensaje.Text = ""
    End Sub

    Private Sub s_aplicarTodos()
        ' The page is cast to FormularioASPX, so this control only works on such pages; the shared
        ' popup is set to load cat/pop_aplicarTodos.ascx with the attribute id as a string
        ' parameter, and is made visible last.
        DirectCast(Page, FormularioASPX).popup.a_bol_mostrarSAMM = False
        DirectCast(Page, FormularioASPX).popup.a_str_control = "cat/pop_aplicarTodos.ascx"
        DirectCast(Page, FormularioASPX).popup.a_str_titulo = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cat", "pop_aplicarTodos")
        DirectCast(Page, FormularioASPX).popup.a_str_parametro = CStr(a_int_idRegistro)
        DirectCast(Page, FormularioASPX).popup.a_bol_visible = True
    End Sub
    ''' <summary>
    ''' Two passes: first each visible row's checkbox is copied into a_dtt_modelos and unchecked ids
    ''' are recorded; then every checked row of the whole table, including rows on other grid pages,
    ''' becomes "id_modelo,orden", e.g. "12,3". Order is not read here; it comes from
    ''' s_cargarModelos, which the save handler calls first.
    ''' </summary>
    Private Function f_arr_ListaModelosSeleccionados() As ArrayList
        Dim l_arr_Resultado As New ArrayList
        Dim l_lbl_idModelo As Label
        Dim l_chb_seleccionar As CheckBox
        For Each row As GridViewRow In grv_modelos.Rows
            l_chb_seleccionar = DirectCast(row.FindControl("chb_seleccionar"), CheckBox)
            l_lbl_idModelo = DirectCast(row.FindControl("lbl_idModelo"), Label)
            'Actualiza o asigna 0 si no esta seleccionado
            If l_chb_seleccionar.Checked Then
                ' Select(...)(0) requires the row's model id to be in a_dtt_modelos.
                a_dtt_modelos.Select("id_modelo=" & l_lbl_idModelo.Text)(0).Item("checked") = "1"
            Else
                a_dtt_modelos.Select("id_modelo=" & l_lbl_idModelo.Text)(0).Item("checked") = "0"
                a_strV_elementosDeseleccionados &= l_lbl_idModelo.Text & ","
            End If

        Next
        For Each l_row As DataRow In a_dtt_modelos.Rows
            If l_row.Item("checked") <> Nothing And l_row.Item("checked") <> "0" AndAlso Not l_arr_Resultado.Contains(l_row.Item("id_modelo")) Then
                l_arr_Resultado.Add(l_row.Item("id_modelo") & "," & l_row.Item("orden"))
            End If
        Next

        Return l_arr_Resultado

    End Function
    Private Function f_arr_elementosSeleccionados(p_bol_Modelo As Boolean) As ArrayList
        ' Cleared first so ids from an earlier save are not deactivated again.
        a_strV_elementosDeseleccionados = ""
        Dim m_arr_result As ArrayList
        If p_bol_Modelo = False Then
            m_arr_result = f_arr_subtiposSeleccionados()
        Else
            m_arr_result = f_arr_ListaModelosSeleccionados()
        End If

        ' Deactivation happens here, before the caller saves the checked list; the True branch
        ' collects models and the False branch subtypes.
        If Not a_strV_elementosDeseleccionados = "" Then
            a_strV_elementosDeseleccionados = a_strV_elementosDeseleccionados.Substring(0, a_strV_elementosDeseleccionados.Length - 1)
            s_eliminarDeseleccionados(p_bol_Modelo)
        End If
        Return m_arr_result
    End Function

    ''' <summary>
    ''' For each deselected id, every link of the attribute to that model or subtype, active or
    ''' inactive, is deactivated through f_strActivarXID with 0. Returned error strings are
    ''' concatenated and thrown as one Exception only after all ids are processed.
    ''' </summary>
    Private Sub s_eliminarDeseleccionados(p_bol_modelo As Boolean)
        Dim l_str_error As String = ""
        Dim l_dtv_Datos As DataView
        If p_bol_modelo = True Then
            l_dtv_Datos = New DataView(cat_catalogo_equipo_atributo.f_dttcat_catalogo_equipo_atributos("id_atributo=" & a_int_idRegistro, "", "id,[id_catalogo.equipo]", ""))
            For Each m_str_idmodelo As String In a_strV_elementosDeseleccionados.Split(","c)
                l_dtv_Datos.RowFilter = "[id_catalogo.equipo]=" & m_str_idmodelo
                For i As Integer = 0 To l_dtv_Datos.Count - 1
                    l_str_error &= cat_catalogo_equipo_atributo.f_strActivarXID(l_dtv_Datos.Item(i).Item("id"), 0, web.f_int_usuarioActual, Nothing)
                Next
            Next
        Else
            l_dtv_Datos = New DataView(doc_subtipoDocumento_atributo.f_dttdoc_subtipoDocumento_atributos("id_atributo=" & a_int_idRegistro, "", "id,id_subtipodocumento", ""))
            For Each m_str_idSubtipo As String In a_strV_elementosDeseleccionados.Split(","c)
                l_dtv_Datos.RowFilter = "id_subtipodocumento=" & m_str_idSubtipo
                For i As Integer = 0 To l_dtv_Datos.Count - 1
                    l_str_error &= doc_subtipoDocumento_atributo.f_strActivarXID(l_dtv_Datos.Item(i).Item("id"), 0, web.f_int_usuarioActual, Nothing)
                Next
            Next
        End If

        If Not l_str_error = "" Then
            Throw New Exception(l_str_error)
        End If
    End Sub

    ''' <summary>
    ''' Checked rows become "id_subtipoDocumento,orden", with a blank order stored as 0, and are
    ''' only included when that subtype has an active link for the attribute; e.g. subtype 5 checked
    ''' with an empty order gives "5,0". Unchecked rows are appended to the deselected list.
    ''' </summary>
    Private Function f_arr_subtiposSeleccionados() As ArrayList
        Dim l_arr_Resultado As New ArrayList
        Dim l_dtt_subtiposxregistro As DataTable = doc_subtipoDocumento_atributo.f_dttdoc_subtipoDocumento_atributos("active=1 and id_atributo=" & a_int_idRegistro, "", "id,doc_subtipoDocumento_subtipoDocumento,doc_subtipoDocumento_subtipoDocumento_codigo,doc_subtipoDocumento_prefijo,id_subtipoDocumento,orden", web.f_str_empresaActual("cat_subtipoDocumento_atributo"))

        Dim l_chb_seleccionar As CheckBox
        Dim l_txt_orden As TextBox
        Dim l_lbl_idSubtipo As Label
        For Each row As GridViewRow In grd_subtipos.Rows
            l_chb_seleccionar = DirectCast(row.FindControl("chb_seleccionar"), CheckBox)
            l_txt_orden = DirectCast(row.FindControl("txt_orden"), TextBox)
            l_lbl_idSubtipo = CType(row.FindControl("lbl_idSubtipo"), Label)
            If l_chb_seleccionar.Checked Then
                l_dtt_subtiposxregistro.DefaultView.RowFilter = "id_subtipodocumento=" & l_lbl_idSubtipo.Text
                If Not l_arr_Resultado.Contains(l_lbl_idSubtipo.Text) And l_dtt_subtiposxregistro.DefaultView.ToTable.Rows.Count > 0 Then
                    l_arr_Resultado.Add(l_lbl_idSubtipo.Text & "," & IIf(l_txt_orden.Text = "", 0, l_txt_orden.Text))
                End If
            Else
                a_strV_elementosDeseleccionados &= l_lbl_idSubtipo.Text & ","
            End If
        Next

        Return l_arr_Resultado
    End Function

    Protected Sub s_agregarSubtipos(p_arr_modelosSeleccionados As ArrayList)
        ' Same pattern as s_agregarModelos, sending the subtype list to f_str_actualizarXsubtipo.
        If (p_arr_modelosSeleccionados IsNot Nothing AndAlso p_arr_modelosSeleccionados.Count > 0) Then
            doc_subtipoDocumento_atributo.f_str_actualizarXsubtipo(p_arr_modelosSeleccionados, a_int_idRegistro, web.f_int_usuarioActual, web.f_str_empresaActual("cat_catalogo"), web.f_str_licencia(True))
        End If
    End Sub
    Protected Sub bti_guardarModelos_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_guardarModelos.Click
        lbl_mensaje.Text = ""
        If lbl_mensaje.Text = "" Then
            ' The order matters: grid checks and orders are copied into the table, the selection
            ' is collected and unchecked links deactivated, the selection is saved, and the rebind
            ' rereads the stored links.
            s_cargarModelos()
            s_agregarModelos(f_arr_elementosSeleccionados(True))
            s_enlazarModelosAtributo(a_int_idRegistro)
            lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "actualizacionSatisfactoria")
        Else
            lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "verificarInformacion") & " - " & web.f_str_textoDesdeArchivoRecurso("res_mensajes", "grillaVacia")
        End If
    End Sub

    Protected Sub bti_guardarSubtipos_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_guardarSubtipos.Click
        lbl_mensaje.Text = ""
        If lbl_mensaje.Text = "" Then
            ' Unlike the model save there is no s_cargarModelos step, because subtype order is
            ' read straight from the grid's text boxes.
            s_agregarSubtipos(f_arr_elementosSeleccionados(False))
            s_enlazarModelosAtributo(a_int_idRegistro)
            lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "actualizacionSatisfactoria")
            lbl_subtipo.Visible = True
        End If
    End Sub
    Protected Sub grv_modelos_PageIndexChanging(sender As Object, e As GridViewPageEventArgs) Handles grv_modelos.PageIndexChanging
        ' The current page's checks and orders are saved into a_dtt_modelos before switching page,
        ' and the new page binds from that same table, so selections on other pages are kept.
        s_cargarModelos()
        grv_modelos.PageIndex = e.NewPageIndex
        grv_modelos.DataSource = a_dtt_modelos
        grv_modelos.DataBind()
        Dim chb_seleccionar As CheckBox = DirectCast(grv_modelos.HeaderRow.FindControl("chb_seleccionar"), CheckBox)
        chb_seleccionar.Attributes("onclick") = "s_checkTodoEquipo(this," & grv_modelos.ClientID & "," & grv_modelos.Rows.Count & ");"
        chb_seleccionar.Checked = False
        chb_seleccionar.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "seleccionarTODO")
    End Sub

    ''' <summary>
    ''' Copies every visible row's checkbox and order text into a_dtt_modelos, storing a blank order
    ''' as "0" whether or not the row is checked, and rewires the header checkbox.
    ''' </summary>
    Private Sub s_cargarModelos()
        Dim chb_seleccionar As CheckBox = DirectCast(grv_modelos.HeaderRow.FindControl("chb_seleccionar"), CheckBox)
        chb_seleccionar.Attributes("onclick") = "s_checkTodoEquipo(this," & grv_modelos.ClientID & "," & grv_modelos.Rows.Count & ");"
        chb_seleccionar.Checked = False
        chb_seleccionar.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "seleccionarTODO")
        Dim l_chb_seleccionar As CheckBox
        Dim l_lbl_idModelo As Label
        Dim l_txt_orden As TextBox
        For Each row As GridViewRow In grv_modelos.Rows
            l_chb_seleccionar = DirectCast(row.FindControl("chb_seleccionar"), CheckBox)
            l_lbl_idModelo = DirectCast(row.FindControl("lbl_idModelo"), Label)
            l_txt_orden = DirectCast(row.FindControl("txt_orden"), TextBox)
            If l_chb_seleccionar.Checked Then
                a_dtt_modelos.Select("id_modelo=" & l_lbl_idModelo.Text)(0).Item("checked") = "1"
                a_dtt_modelos.Select("id_modelo=" & l_lbl_idModelo.Text)(0).Item("orden") = IIf(l_txt_orden.Text <> "", l_txt_orden.Text, "0")
            Else
                a_dtt_modelos.Select("id_modelo=" & l_lbl_idModelo.Text)(0).Item("checked") = "0"
                a_dtt_modelos.Select("id_modelo=" & l_lbl_idModelo.Text)(0).Item("orden") = IIf(l_txt_orden.Text <> "", l_txt_orden.Text, "0")
            End If
        Next

    End Sub

    Protected Sub grv_modelos_RowDataBound(sender As Object, e As GridViewRowEventArgs) Handles grv_modelos.RowDataBound

        ' Rows whose lbl_seleccionar label reads "1" are shown with their checkbox ticked; rows
        ' without that label are skipped.
        If DirectCast(e.Row.FindControl("lbl_seleccionar"), Label) IsNot Nothing Then
            If DirectCast(e.Row.FindControl("lbl_seleccionar"), Label).Text <> "" And DirectCast(e.Row.FindControl("lbl_seleccionar"), Label).Text = "1" Then
                DirectCast(e.Row.FindControl("chb_seleccionar"), CheckBox).Checked = True
            End If
        End If

    End Sub

End Class
End Namespace
