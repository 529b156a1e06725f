' Shows a report's data origins in a grid and opens popups to create, edit or delete them.
' s_enlazar stores the report id, sets up buttons and headers, then binds the grid. Render makes
' each cell post back a Select command, and RowCommand saves the chosen row's id in ViewState and
' enables edit and delete by permission. The button handlers then pass that id and the report id
' to the page's popup as a pipe-separated parameter.
Imports System.Web.UI.WebControls
Imports website.samm_web

Namespace samm_componentes
Partial Public Class controles_rep_inc_origenDato

    Inherits Componente

    Public Property a_str_registroSeleccionado() As String
        Get
            ' Kept in ViewState so the selection survives the postback between clicking a row and
            ' clicking a button; it stays Nothing until a row is selected.
            Return ViewState("a_str_registroSeleccionado")
        End Get
        Set(ByVal value As String)
            ViewState("a_str_registroSeleccionado") = value
        End Set
    End Property

    Public Overrides Sub s_enlazar(p_id As Integer)

        MyBase.s_enlazar(p_id)

        'Clasifica/enmarca el id del registro a editar 
        a_int_idRegistro = p_id

        'Inicializa los controles (label, botome, etc)
        s_inicializarControles()
        'Enlaza los origenes del reporte
        s_enlazarOrigen(a_int_idRegistro.ToString)
    End Sub

    Public Sub s_enlazarOrigen(p_id As String)

        ' Clears any highlighted row before rebinding so a stale row index does not stay selected.
        gri_origen.SelectedIndex = -1
        Dim lint_id As Integer
        ' If parsing fails, lint_id stays 0 and the filter becomes "id_reporte=0".
        Integer.TryParse(p_id, lint_id)
        Dim ldt_origen As DataTable
        ldt_origen = capadatos.samm_datos.rep_origenDato.f_dttrep_origenDatos("id_reporte=" + lint_id.ToString, "", " id,origenDato,origenDato_codigo,duracion", web.f_str_empresaActual)

        gri_origen.DataSource = ldt_origen
        gri_origen.DataBind()

    End Sub

    Private Sub s_mostrarPopup(p_str_registro As String)
        With DirectCast(Page, FormularioASPX)
            .popup.a_str_control = "/rep/pop_origenDato.ascx"
            .popup.a_str_titulo = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "tituloOrigen")

            'Parametro
            .popup.a_str_parametro = p_str_registro

            .popup.a_bol_abreDesdeTab = True
            .popup.a_bol_mostrarSAMM = True
            .popup.a_bol_visible = True
        End With

    End Sub

    Private Sub s_mostrarPopupSP(p_str_registro As String)
        With DirectCast(Page, FormularioASPX)
            .popup.a_str_control = "/rep/pop_origenDatoSP.ascx"
            .popup.a_str_titulo = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "tituloOrigenSP")

            'Parametro
            .popup.a_str_parametro = p_str_registro

            .popup.a_bol_abreDesdeTab = True
            .popup.a_bol_mostrarSAMM = True
            .popup.a_bol_visible = True
        End With

    End Sub

    Protected Overrides Sub Render(writer As System.Web.UI.HtmlTextWriter)

        For fila As Integer = 0 To gri_origen.Rows.Count - 1
            For idCelda As Integer = 0 To gri_origen.Columns.Count - 1
                ' Row 2, for example, gets "Select$2", so clicking any of its cells raises
                ' RowCommand with CommandName "Select" and argument 2; the final True registers
                ' the postback for event validation.
                gri_origen.Rows(fila).Cells(idCelda).Attributes("onclick") = Page.ClientScript.GetPostBackClientHyperlink(gri_origen, "Select$" + CStr(fila), True)
            Next
        Next

        MyBase.Render(writer)
    End Sub

    Private Sub s_inicializarControles()

        Dim iseguridad As New samm_logica.Seguridad
        iseguridad.s_setPermisos(web.f_str_rolActual)
        If Not iseguridad.f_bln_tienePermiso("inc_origendato", "Crear") Then
            bti_nuevo.Enabled = False
        Else
            bti_nuevo.Enabled = True
        End If

        bti_EditarSP.Visible = True
        ' Edit, SP edit and delete stay disabled until RowCommand sees a selected row.
        bti_EditarSP.Enabled = False
        bti_eliminar.Enabled = False
        bti_editar.Enabled = False

        bti_editar.Visible = True
        bti_eliminar.Visible = True
        bti_nuevo.Visible = True

        'Garantiza siempre que el boton de editar SP este visible
        bti_EditarSP.Visible = True

        bti_actualizar.Visible = True

        ' Each column must be a TemplateField or the cast fails. A header written as "file,key" is
        ' replaced by that resource text. The loop stops at the first non-empty header without a
        ' comma.
        For Each campo As TemplateField In gri_origen.Columns
            If campo.HeaderText <> "" Then
                If campo.HeaderText.Contains(",") Then
                    campo.HeaderText = web.f_str_textoDesdeArchivoRecurso(campo.HeaderText.Split(",")(0), campo.HeaderText.Split(",")(1))
                Else
                    Exit For
                End If
            End If
        Next

    End Sub


    Protected Sub gri_origen_RowCommand(sender As Object, e As System.Web.UI.WebControls.GridViewCommandEventArgs) Handles gri_origen.RowCommand

        Dim iseguridad As New samm_logica.Seguridad
        iseguridad.s_setPermisos(web.f_str_rolActual)

        If e.CommandName = "Select" Then
            ' CommandArgument is the row index set in Render; the id comes from the row's lbl_id
            ' label, not from the grid's DataKeys.
            a_str_registroSeleccionado = DirectCast(gri_origen.Rows(e.CommandArgument).FindControl("lbl_id"), Label).Text

            If Not iseguridad.f_bln_tienePermiso("inc_origendato", "eliminar") Then
                bti_eliminar.Enabled = False
            Else
                bti_eliminar.Enabled = True
            End If

            ' One "editar" permission controls both the normal edit button and the SP edit button.
            If Not iseguridad.f_bln_tienePermiso("inc_origendato", "editar") Then
                bti_editar.Enabled = False
                bti_EditarSP.Enabled = False
            Else
                bti_editar.Enabled = True
                bti_EditarSP.Enabled = True
            End If
        End If

    End Sub

    Protected Sub bti_editar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_editar.Click
        ' Parameter is mode|origin id|report id; origin 7 of report 3 gives "n|7|3".
        s_mostrarPopup("n|" + a_str_registroSeleccionado + "|" + CStr(a_int_idRegistro))
    End Sub

    Protected Sub bti_eliminar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_eliminar.Click
        ' Delete sends the same layout with "e", for example "e|7|3".
        s_mostrarPopup("e|" + a_str_registroSeleccionado + "|" + CStr(a_int_idRegistro))
    End Sub

    Protected Sub bti_nuevo_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_nuevo.Click
        ' A new origin has no id yet, so 0 is sent: "n|0|3".
        s_mostrarPopup("n|0|" + CStr(a_int_idRegistro))
    End Sub

    Protected Sub bti_editarSP_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_EditarSP.Click
        ' The SP popup receives only the selected origin id, without the mode or report id.
        s_mostrarPopupSP(a_str_registroSeleccionado)
    End Sub

    Protected Sub bti_actualizar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_actualizar.Click

        bti_editar.Visible = True
        bti_eliminar.Visible = True

        ' Rebinding reloads the grid from the data layer, so changes saved from the popup show up
        ' here.
        s_enlazarOrigen(a_int_idRegistro.ToString)

    End Sub

End Class
End Namespace
