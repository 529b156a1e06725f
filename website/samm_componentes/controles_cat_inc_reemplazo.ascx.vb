' Lists the active type-1 replacement records in which the current spare part appears on either
' side. s_enlazar first sets the enabled state of the new, edit and delete buttons from
' permissions. For a positive id it then shows the controls, binds the grid and points the new
' button at a popup that carries the part id. Selecting a row points the edit button at that
' replacement. Delete deactivates the replacement, and refresh runs s_enlazar again.
Imports System.Web.UI

Namespace samm_componentes
    Public Class controles_cat_inc_reemplazo
        Inherits Componente


#Region "Eventos"
        Protected Sub bti_actualizar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_actualizar.Click
            s_enlazar(a_int_idRegistro)
        End Sub

        Protected Sub gri_opcionAtributo_Seleccionar(sender As Object, e As EventArgs) Handles gri_reemplazos.Seleccionar
            ' The selected grid value is the replacement id itself, so the link goes straight to
            ' that replacement record.
            bti_editar.OnClientClick = "window.open('" & website.samm_web.web.f_str_sitioWeb() & "/forms/cat/cat_reemplazo.aspx?t=r&id=" & gri_reemplazos.a_int_valorSeleccionado & "','_blank','');return false;"
        End Sub
#End Region

        Public Overrides Sub s_enlazar(p_idRepuesto As Integer)
            MyBase.s_enlazar(p_idRepuesto)

            bti_nuevo.Enabled = a_obj_seg.f_bln_tienePermiso("cat_reemplazo", "crear")
            bti_editar.Enabled = a_obj_seg.f_bln_tienePermiso("cat_reemplazo", "editar")
            bti_eliminar.Enabled = a_obj_seg.f_bln_tienePermiso("cat_reemplazo", "eliminar")

            If p_idRepuesto > 0 Then
                s_mostrarControles()
                s_enlazarGrilla()
                ' The current part id is passed as repO in the extra query text of the popup.
                bti_nuevo.OnClientClick = "popup_ventanaNuevo('cat_reemplazo','' ,'' ,'' ,'&t=r&repO=" & a_int_idRegistro & "');return false;"
            Else
                s_ocultarControles()
            End If
        End Sub

        Private Sub s_mostrarControles()
            gri_reemplazos.Visible = True
            bti_editar.Visible = True
            bti_nuevo.Visible = True
        End Sub

        Private Sub s_ocultarControles()
            gri_reemplazos.Visible = False
            bti_editar.Visible = False
            bti_nuevo.Visible = False
        End Sub

        Private Sub s_enlazarGrilla()
            Dim dttTab As DataTable
            ' The replacement type is fixed to 1. Matching on either part column lists the
            ' replacements in both directions, newest modification first. The aliases rename the
            ' columns for the grid.
            dttTab = capadatos.samm_datos.cat_reemplazo.f_dttcat_reemplazos("active=1 and id_tipoReemplazo=" & 1 & " and ([id_catalogo.repuesto]=" & a_int_idRegistro & " or [id_catalogo.repuesto_1]=" & a_int_idRegistro & " )", " fechamodificacion desc ", "id,[cat_catalogo.repuesto_catalogo.repuesto],[cat_catalogo_repuesto_codigoInventario] as cat_catalogo_codigoInventario,[cat_catalogo.repuesto_1_catalogo.repuesto] as cat_reemplazo_reemplazo,[cat_catalogo_repuesto_1_codigoInventario] as cat_reemplazo_reemplazo_codigo", website.samm_web.web.f_str_empresaActual("cat_catalogo.repuesto"))
            gri_reemplazos.s_enlazar(dttTab, False)
        End Sub

        Protected Sub bti_eliminar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_eliminar.Click
            ' Acts only when the grid reports a selected id greater than zero.
            If gri_reemplazos.a_int_valorSeleccionado > 0 Then
                Dim objReemplazo As New capadatos.samm_datos.cat_reemplazo(gri_reemplazos.a_int_valorSeleccionado, website.samm_web.web.f_int_usuarioActual())
                objReemplazo.a_bol_active = False
                ' An empty string from f_strActivar is treated as success, and only then is the
                ' grid rebound.
                If objReemplazo.f_strActivar(Nothing) = "" Then
                    s_enlazarGrilla()
                End If
            End If
        End Sub

    End Class
End Namespace
