Imports samm_logica

Namespace samm_componentes
Partial Public Class controles_seg_doc_documento_ot

#Region "Eventos"

    ' Primera carga del formulario de la OT: prioridades para el script y controles (etiquetas, buscadores y campos
    ' obligatorios según la configuración), como los demás formularios de documentos.
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            s_estrategiaDocumento()
            s_inicializarControles()
        End If
    End Sub

    ' Botón guardar del formulario de la OT: en edición guarda (s_guardarFormulario, que arma a_str_argumento) y, sin
    ' mensaje, actualiza la grilla; en búsqueda envía el filtro a la grilla. Como los demás formularios de documentos.
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        If a_enu_estadoFormulario = enu_estadoFormulario.Edicion Then
            s_guardarFormulario()
            If lbl_mensaje.Text = "" Then
                OnActualizaGrilla(New CommandEventArgs("guardarRegistro", a_str_argumento))
                DirectCast(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
            End If
        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
        End If
    End Sub

#End Region

End Class
End Namespace
