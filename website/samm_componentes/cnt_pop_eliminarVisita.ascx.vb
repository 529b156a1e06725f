' Confirmation popup that deactivates a fixed visit. The host passes the record id through
' s_establecerParametro, which keeps it in a_int_idRegistro. The delete button then uses that id
' to deactivate the visit and reports the outcome to the host through OnAceptar.
Imports System.Data.Common
Imports capadatos.samm_datos
Imports Newtonsoft.Json
Imports samm_logica
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports website.samm_web
Namespace samm_componentes
Partial Class controles_cnt_pop_eliminarVisita
    Inherits Componente
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        ' CInt throws on non-numeric text; an id of zero or less leaves the confirmation text
        ' unset.
        a_int_idRegistro = CInt(p_str)
        If a_int_idRegistro > 0 Then
            lbl_confirmar.Text = Resources.res_mensajes.confirmarEliminacion
        End If
    End Sub
    Protected Sub bti_eliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_eliminar.Click
        Dim o_visita As New cnt_visitaFija(a_int_idRegistro, web.f_int_usuarioActual)
        ' The visit is not removed: it is flagged inactive, and f_strActivar applies that flag.
        o_visita.a_bol_active = False
        o_visita.f_strActivar()
        OnAceptar(Me, New CommandEventArgs("eliminar", a_int_idRegistro))
    End Sub

End Class
End Namespace
