' Lists the active priorities of one document type in a grid, opens create and edit popups, and
' deactivates the selected priority on delete. s_enlazar runs on bind, from the refresh button and
' after each deletion. It reloads the grid and rebuilds permissions from the current role. It also
' clears the selection and makes the edit and delete buttons inert. Selecting a row gives those
' buttons real scripts. Delete asks for confirmation first, and only a confirmed click posts back
' to bti_eliminar_Click, which deactivates the row and rebinds.
Imports System.Web.UI
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_web

Namespace samm_componentes
Public Class controles_doc_inc_prioridadTipoDocumento
    Inherits Componente

#Region "Eventos"

    Protected Sub gri_estados_Seleccionar(sender As Object, e As EventArgs) Handles gri_prioridad.Seleccionar
        bti_editar.OnClientClick = "popup_ventanaNuevo('doc_prioridadDocumento','','','','&id=" & gri_prioridad.a_int_valorSeleccionado & "');return false;"
        ' The confirm text comes from the resource file. If the user declines, return false
        ' cancels the postback, so the server click handler never runs.
        bti_eliminar.OnClientClick = "if(!confirm('" & web.f_str_textoDesdeArchivoRecurso("res_mensajes", "confirmarEliminacion") & "'))return false;"
    End Sub

    Protected Sub bti_actualizar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_actualizar.Click
        Me.s_enlazar(Me.a_int_idRegistro)
    End Sub

    Protected Sub bti_eliminar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_eliminar.Click
        s_eliminarPrioridad()
    End Sub

#End Region

#Region "Métodos"

    Public Overrides Sub s_enlazar(p_id As Integer)
        MyBase.s_enlazar(p_id)

        If Me.a_int_idRegistro > 0 Then
            Me.s_enlazarGrilla()

            Dim seg As New Seguridad
            ' Permissions are rebuilt from the current role on every bind. The role string must
            ' convert to Integer or CType throws.
            seg.s_setPermisos(CType(web.f_str_rolActual(), Integer))

            bti_nuevo.Enabled = seg.f_bln_tienePermiso("doc_prioridadDocumento", "crear")
            bti_editar.Enabled = seg.f_bln_tienePermiso("doc_prioridadDocumento", "editar")
            bti_eliminar.Enabled = seg.f_bln_tienePermiso("inc_prioridadTipoDocumento", "eliminar")

            bti_nuevo.OnClientClick = "popup_ventanaNuevo('doc_prioridadDocumento','' ,'' ,'' ,'&tid=" & Me.a_int_idRegistro & "');return false;"
            gri_prioridad.a_int_indiceSeleccionado = -1
            ' Until a row is selected, return false blocks both buttons on the client, so delete
            ' cannot post back without a selected value.
            bti_editar.OnClientClick = "return false;"
            bti_eliminar.OnClientClick = "return false;"

            ' The message is shown only for record id 9. Other ids clear the label so text from an
            ' earlier bind does not remain.
            If Me.a_int_idRegistro = 9 Then
                lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "camposTipoAlquiler")
            Else
                lbl_mensaje.Text = ""
            End If
        End If
    End Sub

#End Region

#Region "Métodos privados"

    Private Sub s_enlazarGrilla()
        Dim dtt_prioridad As DataTable
        ' Only rows with active=1 are listed, so a priority deactivated by s_eliminarPrioridad
        ' disappears on the next rebind.
        dtt_prioridad = doc_prioridadDocumento.f_dttdoc_prioridadDocumentos("active=1 and id_tipoDocumento=" & Me.a_int_idRegistro, "", "id,prioridaddocumento,tiempoRespuesta,doc_estrategiaPrioridad_estrategiaPrioridad", web.f_str_empresaActual("doc_prioridadDocumento"))
        gri_prioridad.s_enlazar(dtt_prioridad, False)
        gri_prioridad.a_int_indiceSeleccionado = -1
    End Sub

    Private Sub s_eliminarPrioridad()
        ' The row is deactivated rather than removed: "0" is passed as the activation value
        ' together with the current user. The rebind then drops it from the grid and resets the
        ' buttons.
        doc_prioridadDocumento.f_strActivarXID(CType(gri_prioridad.a_int_valorSeleccionado, String), "0", web.f_int_usuarioActual, Nothing)
        Me.s_enlazar(Me.a_int_idRegistro)
    End Sub

#End Region

End Class
End Namespace
