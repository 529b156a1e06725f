' Lists the fields of one report in a grid and opens a popup to create, edit or delete them.
' s_enlazar loads the grid for a report id and keeps that id, and each load first resets the
' buttons from the role's permissions and translates the column headers. Clicking a cell posts
' back a Select command for its row, which stores the row's field id in view state and enables
' edit and delete as permissions allow. The buttons then send a "mode|fieldId|reportId" string to
' the popup, while refresh and paging reload with the stored report id.
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_web
Namespace samm_componentes
Partial Class controles_rep_inc_campoReporte
    Inherits Componente


    ''' <summary>
    ''' Kept in ViewState so the id chosen on the Select postback is still there on the later
    ''' postback from the edit or delete button; it is Nothing until a row is selected.
    ''' </summary>
    Public Property a_str_registroSeleccionado() As String
        Get
            Return CType(ViewState("a_str_registroSeleccionado"), String)
        End Get
        Set(ByVal value As String)
            ViewState("a_str_registroSeleccionado") = value
        End Set
    End Property


    Public Overrides Sub s_enlazar(p_id As Integer)
        s_cargarCampoReporte(p_id)
        a_int_idRegistro = p_id
    End Sub
    Private Sub s_cargarCampoReporte(p_id As Integer)
        Me.s_inicializarControles()
        s_cargarcampos(p_id)
    End Sub
    Private Sub s_cargarcampos(p_id As Integer)

        ' Clears any highlighted row, because a selection index from the previous data could point
        ' at a different field after rebinding.
        Me.gri_campos.SelectedIndex = -1
        Dim dtt_data As Data.DataTable
        ' Only fields of the given report and the current company are returned, and the selected
        ' columns are aliased to the names the grid binds to.
        dtt_data = rep_campoReporte.f_dttrep_campoReportes("id_reporte=" & p_id, "", "id,campoReporte,rep_tipoCampoReporte_tipoCampoReporte as tipoCampoReporte,tabla ,campoReporte_codigo,esParametro,esSerie,parametroTotal", web.f_str_empresaActual)
        Me.gri_campos.DataSource = dtt_data
        Me.gri_campos.DataBind()

    End Sub
    Private Sub s_inicializarControles()
        Dim obj_seguridad As New Seguridad
        obj_seguridad.s_setPermisos(web.f_str_rolActual)
        If Not obj_seguridad.f_bln_tienePermiso("inc_camporeporte", "Crear") Then
            Me.bti_nuevo.Enabled = False
        End If
        ' Edit and delete stay disabled until a row is selected again, since the stored selection
        ' no longer matches a highlighted row.
        Me.bti_eliminar.Enabled = False
        Me.bti_editar.Enabled = False
        Me.bti_editar.Visible = True
        Me.bti_eliminar.Visible = True
        Me.bti_nuevo.Visible = True
        Me.bti_actualizar.Visible = True
        Dim col As TemplateField
        ' A header of the form "file,key" is replaced by the text for that key in that resource
        ' file; the loop stops at the first non-empty header without a comma, so once headers are
        ' translated later loads exit at the first one. Each column must be a TemplateField or the
        ' loop variable cast fails.
        For Each col In gri_campos.Columns
            If col.HeaderText <> "" Then
                If col.HeaderText.Contains(",") Then
                    col.HeaderText = web.f_str_textoDesdeArchivoRecurso(col.HeaderText.Split(","c)(0), col.HeaderText.Split(","c)(1))
                Else
                    Exit For
                End If
            End If
        Next
    End Sub

    Private Sub s_mostrarPopup(p_str_registro As String)
        Dim form As FormularioASPX = Me.Page
        form.popup.a_str_control = "/rep/pop_campoReporte.ascx"
        form.popup.a_str_titulo = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "tituloCampo")
        form.popup.a_str_parametro = p_str_registro
        form.popup.a_bol_abreDesdeTab = True
        form.popup.a_bol_mostrarSAMM = True
        form.popup.a_bol_visible = True
    End Sub

    Protected Overrides Sub Render(writer As System.Web.UI.HtmlTextWriter)
        Dim filas, columnas As Integer
        For filas = 0 To Me.gri_campos.Rows.Count - 1
            For columnas = 0 To Me.gri_campos.Columns.Count - 1
                ' Done at render time so rows bound during this request are covered; "Select$n"
                ' raises RowCommand with CommandName Select and argument n, and passing True
                ' registers the postback for event validation.
                Me.gri_campos.Rows(filas).Cells(columnas).Attributes("onclick") = Me.Page.ClientScript.GetPostBackClientHyperlink(Me.gri_campos, "Select$" & filas, True)
            Next
        Next
        MyBase.Render(writer)
    End Sub

    Protected Sub gri_campos_RowCommand(sender As Object, e As System.Web.UI.WebControls.GridViewCommandEventArgs) Handles gri_campos.RowCommand
        Dim obj_seguridad As New Seguridad
        obj_seguridad.s_setPermisos(web.f_str_rolActual)
        If e.CommandName = "Select" Then
            ' CommandArgument is the row index within the current page, and the field id is read
            ' from that row's lbl_id label.
            Me.a_str_registroSeleccionado = CType(gri_campos.Rows(CInt(e.CommandArgument)).FindControl("lbl_id"), Label).Text

            If Not obj_seguridad.f_bln_tienePermiso("inc_camporeporte", "eliminar") Then
                Me.bti_eliminar.Enabled = False
            Else
                Me.bti_eliminar.Enabled = True
            End If
            If Not obj_seguridad.f_bln_tienePermiso("inc_camporeporte", "editar") Then
                Me.bti_editar.Enabled = False
            Else
                Me.bti_editar.Enabled = True
            End If
        End If

    End Sub
    Protected Sub bti_editar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_editar.Click
        ' Editing uses the same "n" mode as creating and is told apart only by the selected id in
        ' place of 0.
        s_mostrarPopup("n|" & Me.a_str_registroSeleccionado & "|" & Me.a_int_idRegistro)
    End Sub
    Protected Sub bti_eliminar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_eliminar.Click
        s_mostrarPopup("e|" & Me.a_str_registroSeleccionado & "|" & Me.a_int_idRegistro)
    End Sub

    Protected Sub bti_nuevo_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_nuevo.Click

        ' Id 0 tells the popup that no existing field is involved.
        s_mostrarPopup("n|0|" & Me.a_int_idRegistro)
    End Sub
    Protected Sub bti_actualizar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_actualizar.Click
        bti_editar.Enabled = False
        bti_eliminar.Enabled = False
        s_cargarCampoReporte(Me.a_int_idRegistro)
    End Sub

    Protected Sub gri_campos_PageIndexChanging(sender As Object, e As GridViewPageEventArgs) Handles gri_campos.PageIndexChanging
        bti_editar.Enabled = False
        bti_eliminar.Enabled = False
        ' The new page index must be set before reloading so DataBind shows that page.
        Me.gri_campos.PageIndex = e.NewPageIndex
        s_cargarCampoReporte(Me.a_int_idRegistro)
    End Sub

End Class
End Namespace
