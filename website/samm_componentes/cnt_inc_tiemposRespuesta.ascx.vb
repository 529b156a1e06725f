' Shows the active response-time rows of the contract whose id the base Componente holds in
' a_int_idRegistro, and handles their upkeep. Refresh rebinds the grid. New and edit set up the
' page's shared popup to host the response-time editor. Delete deactivates the selected row and
' rebinds. Every load goes through s_enlazar, which binds nothing until an id above zero is set.
Imports capadatos
Imports website.samm_controles
Imports controles
Imports website.samm_web
Imports System.Web.UI

Namespace samm_componentes
Partial Class controles_cnt_inc_tiemposRespuesta
    Inherits Componente

#Region "eventos"
#Region "botones"
    'Metodo que actualiza la grilla
    Protected Sub bti_actualizar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_actualizar.Click
        ' Rebinding and then resetting the index leaves the grid with fresh data and no selected
        ' row, so edit and delete do nothing until the user picks again.
        Me.s_enlazar(Me.a_int_idRegistro)
        Me.gri_repuestos.a_int_indiceSeleccionado = -1
    End Sub

    Protected Sub bti_eliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_eliminar.Click
        ' A selected value of zero or less means no row is chosen, so the delete is skipped.
        If Me.gri_repuestos.a_int_valorSeleccionado > 0 Then
            Me.s_eliminar()
        End If
    End Sub
    'Metodo que envia las propiedades del pop
    Protected Sub bti_nuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_nuevo.Click
        Me.s_propiedadesPopoup(True)
    End Sub
    'Metodo que envia las propiedades del pop
    Protected Sub bti_editar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_editar.Click
        If Me.gri_repuestos.a_int_valorSeleccionado > 0 Then
            Me.s_propiedadesPopoup(False)
        End If
    End Sub
#End Region
#End Region

#Region "metodos"
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)
        ' The base call stores the id first; an id of zero or less leaves the grid unbound.
        If Me.a_int_idRegistro > 0 Then
            s_cargarGrilla()
        End If

    End Sub

    Private Sub s_cargarGrilla()
        Dim _dtt_datos As DataTable

        ' Only rows with active=1 for the current contract are fetched, so rows deactivated by
        ' s_eliminar drop out on the next bind.
        _dtt_datos = samm_datos.cnt_tiempoRespuesta.f_dttcnt_tiempoRespuestas("active=1 and id_contrato=" & Me.a_int_idRegistro, "", "id,doc_prioridadDocumento_prioridadDocumento,tiempolimite,doc_estrategiaPrioridad_estrategiaPrioridad", web.f_str_empresaActual("cnt_tiempoRespuesta"))
        gri_repuestos.s_enlazar(_dtt_datos, False)
    End Sub

    'Metodo que establece las propiedades del pop
    Private Sub s_propiedadesPopoup(ByVal p_bol_nuevo As Boolean)
        CType(Page, website.samm_web.FormularioASPX).popup.a_bol_mostrarSAMM = False
        CType(Page, website.samm_web.FormularioASPX).popup.a_str_control = "cnt/pop_tiempoRespuesta.ascx"
        CType(Page, website.samm_web.FormularioASPX).popup.a_str_titulo = Resources.res_etiquetas_cnt.pop_tiempoRespuesta


        If p_bol_nuevo Then

            ' A new row needs only the contract id, e.g. "12".
            CType(Page, website.samm_web.FormularioASPX).popup.a_str_parametro = CStr(Me.a_int_idRegistro)

        Else

            ' Editing sends the contract id and the row id joined by a pipe: contract 12 with row
            ' 7 selected gives "12|7".
            CType(Page, website.samm_web.FormularioASPX).popup.a_str_parametro = CStr(Me.a_int_idRegistro) & "|" & CStr(Me.gri_repuestos.a_int_valorSeleccionado)

        End If
        ' Visibility is set after the control, title and parameter, so the popup opens already
        ' configured.
        CType(Page, website.samm_web.FormularioASPX).popup.a_bol_visible = True

    End Sub

    'Metodo que elimina el registro
    Private Sub s_eliminar()

        Dim _cnt_tiempoRespuesta As New samm_datos.cnt_tiempoRespuesta(Me.gri_repuestos.a_int_valorSeleccionado, web.f_int_usuarioActual())
        ' The row is soft-deleted: active is cleared and saved through f_strActivar, so the record
        ' itself is kept.
        _cnt_tiempoRespuesta.a_bol_active = False
        _cnt_tiempoRespuesta.f_strActivar(Nothing)
        ' Rebinding removes the now inactive row from the grid.
        Me.s_enlazar(Me.a_int_idRegistro)

    End Sub


#End Region

End Class
End Namespace
