' Lists the indicators that belong to one report in a grid and opens a popup to create, edit or
' delete one of them. s_enlazar stores the report id, resets the buttons and binds the grid.
' Render makes every cell post back a Select command. RowCommand then saves the clicked row's id
' in view state and enables edit and delete. Each button handler sends a mode, that id and the
' report id to the page's shared popup.
Imports System.Web.UI.WebControls
Imports samm_logica
Imports System.Web.UI
Imports capadatos
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_rep_inc_indicador
    Inherits Componente
   
    ''' <summary>
    ''' The selection is kept in ViewState so it survives the later postback raised by the edit or
    ''' delete button.
    ''' </summary>
    Public Property a_str_registroSeleccionado() As String
        Get
            Return ViewState("a_str_registroSeleccionado")
        End Get
        Set(ByVal value As String)
            ViewState("a_str_registroSeleccionado") = value
        End Set
    End Property


    ''' <summary>
    ''' a_int_idRegistro must be set before binding, because both the grid filter and the popup
    ''' parameters read it.
    ''' </summary>
    Public Overrides Sub s_enlazar(p_id As Integer)
        MyBase.s_enlazar(p_id)
        a_int_idRegistro = p_id
        Me.s_inicializarControles()

        s_enlazarOrigen(a_int_idRegistro.ToString)
    End Sub

    Public Sub s_enlazarOrigen(p_id As String)
        ' Clears any row selection so the rebound grid starts with no row selected.
        gri_origen.SelectedIndex = -1
        Dim origen As DataTable
        ' The filter is built by concatenation: for example, p_id "7" gives "id_reporte=7". The
        ' third argument names the columns returned, and the current company is passed along.
        origen = samm_datos.rep_indicador.f_dttrep_indicadores("id_reporte=" & p_id, "", " id,indicador,indicador_codigo,titulo,descripcion,cabecera", web.f_str_empresaActual)
        gri_origen.DataSource = origen
        gri_origen.DataBind()
    End Sub


    ''' <summary>
    ''' p_str_registro has the form mode|selected id|report id, for example "e|15|7", and is handed
    ''' to the popup as its parameter.
    ''' </summary>
    Private Sub s_mostrarPopup(ByVal p_str_registro As String)
        With CType(Page, FormularioASPX)
            .popup.a_str_control = "/rep/pop_indicador.ascx"
            .popup.a_str_titulo = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "TituloIndicador")
            .popup.a_str_parametro = p_str_registro
            .popup.a_bol_abreDesdeTab = True
            .popup.a_bol_mostrarSAMM = True
            .popup.a_bol_visible = True
        End With
    End Sub

    ''' <summary>
    ''' Any cell click posts back "Select$r", which the GridView raises as RowCommand with
    ''' CommandName Select and CommandArgument r. The True flag registers the postback for event
    ''' validation.
    ''' </summary>
    Protected Overrides Sub Render(ByVal writer As System.Web.UI.HtmlTextWriter)
        For r As Integer = 0 To gri_origen.Rows.Count - 1
            For c As Integer = 0 To gri_origen.Columns.Count - 1
                gri_origen.Rows(r).Cells(c).Attributes("onclick") = Page.ClientScript.GetPostBackClientHyperlink(gri_origen, "Select$" & r, True)
            Next
        Next


        MyBase.Render(writer)
    End Sub

    Private Sub s_inicializarControles()
        bti_nuevo.Enabled = True
        bti_EditarSP.Visible = False
        bti_EditarSP.Enabled = False
        bti_eliminar.Enabled = False
        bti_editar.Enabled = False

        bti_editar.Visible = True
        bti_eliminar.Visible = True
        bti_nuevo.Visible = True
        bti_EditarSP.Visible = False
        bti_actualizar.Visible = True


        ' Header texts of the form "resourceFile,key" are replaced by the resource text. The loop
        ' stops at the first non-empty header without a comma, so any later columns keep their
        ' markup text.
        Dim col As TemplateField
        For Each col In gri_origen.Columns
            If col.HeaderText <> "" Then
                If col.HeaderText.Contains(",") = False Then Exit For
                col.HeaderText = web.f_str_textoDesdeArchivoRecurso(col.HeaderText.Split(",")(0), col.HeaderText.Split(",")(1))
            End If
        Next

    End Sub

    Protected Sub gri_origen_RowCommand(sender As Object, e As GridViewCommandEventArgs) Handles gri_origen.RowCommand
        Dim a_Seguridad As New Seguridad


        If e.CommandName = "Select" Then
            ' CommandArgument is the row index from the Select postback, and the record id is read
            ' from that row's lbl_id label.
            a_str_registroSeleccionado = CType(Me.gri_origen.Rows(e.CommandArgument()).FindControl("lbl_id"), Label).Text

            bti_eliminar.Enabled = True
            bti_editar.Enabled = True
            bti_EditarSP.Enabled = False

        End If
    End Sub

    Protected Sub bti_editar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_editar.Click
        ' Edit sends mode n with the selected id; delete sends mode e with the same id.
        s_mostrarPopup("n|" & a_str_registroSeleccionado & "|" & a_int_idRegistro)
    End Sub

    Protected Sub bti_eliminar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_eliminar.Click
        s_mostrarPopup("e|" & a_str_registroSeleccionado & "|" & a_int_idRegistro)
    End Sub

    Protected Sub bti_nuevo_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_nuevo.Click
        ' Id 0 in the middle field is sent in place of a selected record.
        s_mostrarPopup("n|0|" & a_int_idRegistro)

    End Sub

    Protected Sub bti_actualizar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_actualizar.Click
        Me.bti_editar.Visible = True
        Me.bti_eliminar.Visible = True
        ' Reloads the grid for the current report, which also clears the row selection.
        Me.s_enlazarOrigen(Me.a_int_idRegistro.ToString)
    End Sub
End Class
End Namespace
