' Lists the current company's document types in a grid and opens a popup for the profiles of the
' selected type. Selecting a row in the grid decides whether the perfiles button can post back.
' Clicking the button then fills the page's shared popup with the control to load, a parameter and
' a localized title.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_seg_inc_estadosPerfil
    Inherits Componente

    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)
        Call s_cargarGrilla()

    End Sub

    Private Sub s_cargarGrilla()
        Dim dtt As DataTable
        dtt = doc_tipoDocumento.f_dttdoc_tipoDocumentos("", "", "id,tipoDocumento", f_str_empresaActual("doc_tipoDocumento"))
        gri_tipoDocumento.s_enlazar(dtt, False)
    End Sub

    Protected Sub gri_tipoDocumento_Seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles gri_tipoDocumento.Seleccionar
        Call s_seleccionarEnGrilla()
    End Sub

    Private Sub s_seleccionarEnGrilla()
        ' With no selected id (0 or less), the client script returns false, so the click never
        ' reaches the server. A positive id clears the script, which lets bti_perfiles_Click run.
        If Me.gri_tipoDocumento.a_int_valorSeleccionado > 0 Then
            DirectCast(bti_perfiles, ImageButton).OnClientClick = ""
        Else
            DirectCast(bti_perfiles, ImageButton).OnClientClick = "return false;"
        End If
    End Sub

    Protected Sub bti_perfiles_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_perfiles.Click
        Call s_propiedadesPopup()
    End Sub

    Private Sub s_propiedadesPopup()
        a_obj_pop = CType(Me.Page, FormularioASPX).popup

        With a_obj_pop
            .a_str_control = "doc/pop_estadoPerfiles.ascx"
            ' Pipe-separated record id and document type id. For example, record 12 with type 3
            ' gives "12|3".
            .a_str_parametro = a_int_idRegistro & "|" & Me.gri_tipoDocumento.a_int_valorSeleccionado
            .a_str_titulo = f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "pop_estadoPerfiles")
            .a_bol_visible = True
        End With
    End Sub
End Class
End Namespace
