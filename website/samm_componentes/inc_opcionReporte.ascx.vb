' Shows the options of one report in a paged grid and opens a popup to create, edit or delete one,
' gating the buttons on the current role's permissions. s_enlazar stores the report id, sets the
' buttons from permissions and binds the grid. Clicking any cell posts back Select, and RowCommand
' then records that row's id in view state and enables edit or delete only where the role allows.
' The button handlers send a mode, that id and the report id to the page popup. Paging and refresh
' both rebind from a_int_idRegistro.
Imports System.Web.UI.WebControls
Imports samm_logica
Imports System.Web.UI
Imports capadatos
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_rep_inc_opcionReporte
    Inherits Componente

    ''' <summary>
    ''' The selection is kept in ViewState so it is still available when the edit or delete button
    ''' posts back later.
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
    ''' The report id is stored before binding because the filter, paging, refresh and popup
    ''' parameters all read a_int_idRegistro.
    ''' </summary>
    Public Overrides Sub s_enlazar(p_id As Integer)
        MyBase.s_enlazar(p_id)
        a_int_idRegistro = p_id
        s_inicializarControles()

        s_enlazarOrigen(a_int_idRegistro.ToString)


    End Sub

    Public Sub s_enlazarOrigen(p_id As String)
        gri_opcion.SelectedIndex = -1
        Dim origen As DataTable
        ' With p_id "7" the filter becomes "id_reporte=7". The third argument lists the columns
        ' returned, and the current company is passed along.
        origen = samm_datos.rep_opcionReporte.f_dttrep_opcionReportes("id_reporte=" & p_id, "", " id,opcionReporte,opcionReporte_codigo,defecto", web.f_str_empresaActual)
        gri_opcion.DataSource = origen
        gri_opcion.DataBind()
    End Sub
   
    ''' <summary>
    ''' The parameter is mode|selected id|report id, for example "n|0|7" for a new option.
    ''' </summary>
    Private Sub s_mostrarPopup(ByVal p_str_registro As String)
        With CType(Page, FormularioASPX)
            .popup.a_str_control = "/rep/pop_opcionReporte.ascx"
            .popup.a_str_titulo = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "tituloOpcion")
            .popup.a_str_parametro = p_str_registro
            .popup.a_bol_abreDesdeTab = True
            .popup.a_bol_mostrarSAMM = True
            .popup.a_bol_visible = True
        End With
    End Sub
   

    ''' <summary>
    ''' Every cell posts back "Select$r", which the GridView turns into RowCommand with CommandName
    ''' Select and CommandArgument r, registered for event validation.
    ''' </summary>
    Protected Overrides Sub Render(ByVal writer As System.Web.UI.HtmlTextWriter)
        For r As Integer = 0 To gri_opcion.Rows.Count - 1
            For c As Integer = 0 To gri_opcion.Columns.Count - 1
                gri_opcion.Rows(r).Cells(c).Attributes("onclick") = Page.ClientScript.GetPostBackClientHyperlink(gri_opcion, "Select$" & r, True)
            Next
        Next


        MyBase.Render(writer)
    End Sub

    Private Sub s_inicializarControles()
        ' Permissions are loaded for the current role before f_bln_tienePermiso is asked.
        Dim a_obj_seguridad As New Seguridad
        a_obj_seguridad.s_setPermisos(web.f_str_rolActual)

        '-----NUEVO----
        If a_obj_seguridad.f_bln_tienePermiso("inc_opcionreporte", "Crear") Then
            ' Without the Crear permission the button is not set to False here; it keeps whatever
            ' Enabled state it already had.
            bti_nuevo.Enabled = True
        End If

        '----EDITAR------
        bti_editar.Enabled = False

        '---ELIMINAR----
        bti_eliminar.Enabled = False

        ' Edit and delete, disabled above, become enabled only once a row is selected in
        ' RowCommand.
        bti_editar.Visible = True
        bti_eliminar.Visible = True
        bti_nuevo.Visible = True
        bti_actualizar.Visible = True

        ' A "resourceFile,key" header is swapped for its resource text. The first non-empty header
        ' without a comma ends the loop, so any later columns keep their text.
        Dim col As TemplateField
        For Each col In gri_opcion.Columns
            If col.HeaderText <> "" Then
                If col.HeaderText.Contains(",") = False Then Exit For
                col.HeaderText = web.f_str_textoDesdeArchivoRecurso(col.HeaderText.Split(",")(0), col.HeaderText.Split(",")(1))
            End If
        Next
    End Sub

    Protected Sub bti_editar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_editar.Click
        s_mostrarPopup("n|" & a_str_registroSeleccionado & "|" & a_int_idRegistro)
    End Sub

    Protected Sub bti_eliminar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_eliminar.Click
        s_mostrarPopup("e|" & a_str_registroSeleccionado & "|" & a_int_idRegistro)
        
    End Sub

    Protected Sub bti_nuevo_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_nuevo.Click
        ' Id 0 in the middle field is sent in place of a selected record.
        s_mostrarPopup("n|0|" & a_int_idRegistro)
        

    End Sub

    Protected Sub gri_opcion_PageIndexChanging(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewPageEventArgs) Handles gri_opcion.PageIndexChanging
        ' Setting PageIndex alone shows no new rows; the rebind below is what loads the page.
        gri_opcion.PageIndex = e.NewPageIndex
        s_enlazarOrigen(a_int_idRegistro.ToString)
    End Sub

    Protected Sub gri_opcion_RowCommand(sender As Object, e As GridViewCommandEventArgs) Handles gri_opcion.RowCommand
        Dim a_Seguridad As New Seguridad
        ' Permissions for the current role are loaded so the edit and delete checks below can be
        ' answered.
        a_Seguridad.s_setPermisos(web.f_str_rolActual)


        If e.CommandName = "Select" Then
            ' The row index from the postback locates the row, and its lbl_id label supplies the
            ' record id.
            a_str_registroSeleccionado = CType(Me.gri_opcion.Rows(e.CommandArgument()).FindControl("lbl_id"), Label).Text


            '--------- ELIMINAR ---------
            If Not a_Seguridad.f_bln_tienePermiso("inc_opcionreporte", "eliminar") Then
                ' Each button follows its own permission under the "inc_opcionreporte" name, so a
                ' role may be allowed to edit but not delete.
                bti_eliminar.Enabled = False
            Else
                bti_eliminar.Enabled = True
            End If


            '---------- EDITAR ----------
            If Not a_Seguridad.f_bln_tienePermiso("inc_opcionreporte", "editar") Then
                bti_editar.Enabled = False
            Else
                bti_editar.Enabled = True
            End If

        End If
    End Sub

    Protected Sub bti_actualizar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_actualizar.Click
        ' Rebinding clears the grid selection, so edit and delete are disabled until a new row is
        ' chosen.
        bti_editar.Enabled = False
        bti_eliminar.Enabled = False
        ' a_int_idRegistro is converted implicitly to the String parameter.
        Me.s_enlazarOrigen(a_int_idRegistro)
    End Sub
End Class
End Namespace
