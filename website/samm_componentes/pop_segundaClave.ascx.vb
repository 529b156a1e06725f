' Asks for a second password and raises Aceptar only when the typed text equals the
' second-password value read from the licence configuration.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_componentes
Partial Class controles_pop_segundaClave
    Inherits Componente

    Public Overrides Sub s_establecerParametro(p_str As String)
        MyBase.s_establecerParametro(p_str)
        ' The label text is read from the res_etiquetas resource under the segundaClave key each
        ' time the parameter is set.
        lbl_clave.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "segundaClave")
    End Sub

    Protected Sub bti_aceptar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_aceptar.Click
        s_validarSegundaClave()
    End Sub

    Private Sub s_validarSegundaClave()
        Dim str_segundaClave As String = ""
        str_segundaClave = samcore.FabricaLicencia.f_obj_obtenerLicencia.f_str_obtenerValorConfiguracion(samcore.enu_claveConfiguracion.segundaClave)
        Dim bol_esClaveCorrecta As Boolean = False

        ' With no configured value the flag stays False, so every entry is rejected.
        If str_segundaClave <> "" Then
            bol_esClaveCorrecta = txt_clave.Text = str_segundaClave
        End If

        ' Only a match raises Aceptar. A failure shows the incorrect-password text in the
        ' message label.
        If bol_esClaveCorrecta Then
            Me.OnAceptar(New CommandEventArgs("segundaClave", bol_esClaveCorrecta))
        Else
            lbl_mensaje.Text = Resources.res_mensajes.contraseñaIncorrecta
        End If

    End Sub

End Class
End Namespace
