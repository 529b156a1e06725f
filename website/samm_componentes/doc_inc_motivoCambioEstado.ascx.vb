' Lists the active state-change reasons for the document type whose id is held in
' a_int_idRegistro, and lets the user create, edit or delete them. s_enlazar resets the selection,
' reloads the grid, wires the new and edit buttons to a popup, and enables them by the current
' role's permissions. Selecting a row points the edit popup at that reason and enables delete, and
' deleting reloads the grid through s_enlazar again.
Imports capadatos.samm_datos
Imports samm_logica
Imports System.Data
Imports samm_logica.Reportes
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_doc_inc_motivoCambioEstado
    Inherits Componente

    Protected Sub bti_actualizar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_actualizar.Click
        'Recargar la grilla
        s_enlazar(a_int_idRegistro)

    End Sub

    Protected Sub gri_motivos_Seleccionar(sender As Object, e As EventArgs) Handles gri_motivos.Seleccionar
        ' The edit popup receives the selected reason's id as "&id=", replacing the "return
        ' false;" that s_enlazar leaves on the button until a row is chosen.
        bti_editar.OnClientClick = "popup_ventanaNuevo('doc_motivoestado','','','','&id=" & gri_motivos.a_int_valorSeleccionado & "');return false;"
        CType(bti_eliminar, Global.System.Web.UI.WebControls.ImageButton).Enabled = True
    End Sub

    Protected Sub bti_eliminar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_eliminar.Click
        Dim str_mensajeError As String = ""
        ' A value of -1 means no row is selected, so nothing is deleted, the message stays empty
        ' and only the grid reload runs.
        If gri_motivos.a_int_valorSeleccionado > -1 Then
            str_mensajeError = Documento.f_str_eliminarMotivoCambioEstado(gri_motivos.a_int_valorSeleccionado, web.f_int_usuarioActual)
        End If
        ' A non-empty message from the business layer is raised as an exception, so the grid is
        ' not reloaded after a failed delete.
        If str_mensajeError <> "" Then
            Throw New Exception(str_mensajeError)
        End If
        'Recargar la grilla
        s_enlazar(a_int_idRegistro)
    End Sub

    Public Overrides Sub s_enlazar(p_id As Integer)
        MyBase.s_enlazar(p_id)

        ' For an id of zero or below nothing is bound and the buttons keep whatever state they
        ' had.
        If a_int_idRegistro > 0 Then
            gri_motivos.a_int_indiceSeleccionado = -1
            s_enlazarGrilla()

            gri_motivos.a_int_indiceSeleccionado = -1
            ' The new popup receives the document type id as "&tid=", so the reason is created for
            ' this type.
            bti_nuevo.OnClientClick = "popup_ventanaNuevo('doc_motivoestado','' ,'' ,'' ,'&tid=" & a_int_idRegistro & "');return false;"
            bti_editar.OnClientClick = "return false;"

            Dim seg As New Seguridad
            seg.s_setPermisos(web.f_str_rolActual)
            bti_editar.Enabled = seg.f_bln_tienePermiso("doc_motivoEstado", "editar")
            bti_nuevo.Enabled = seg.f_bln_tienePermiso("doc_motivoEstado", "crear")
            lbl_mensaje.Text = ""
            ' Delete stays disabled until gri_motivos_Seleccionar enables it for a chosen row.
            CType(bti_eliminar, Global.System.Web.UI.WebControls.ImageButton).Enabled = False
        End If
    End Sub

    Private Sub s_enlazarGrilla()
        Dim dtt_motivos As DataTable
        ' Only active reasons for states of this document type in the current company are listed.
        dtt_motivos = doc_motivoestado.f_dttdoc_motivoestados("active=1 and doc_estadoTipoDocumento_id_tipoDocumento=" & a_int_idRegistro, , "id,motivoEstado,doc_estadoTipoDocumento_estadoTipoDocumento", web.f_str_empresaActual)
        gri_motivos.s_enlazar(dtt_motivos, False)
    End Sub

End Class
End Namespace
