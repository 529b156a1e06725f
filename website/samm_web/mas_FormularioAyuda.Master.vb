' Master page that lets content pages read, set and locate its hidden popup field through
' base-class overrides, and on the first request wires the img_menuAnterior image to a client-side
' bubble.
Imports samm_logica
Namespace samm_web
Public Class master_master_mas_FormularioAyuda
    Inherits MasterPage

    Public Overrides Function s_clientHiddenPOPUP() As String
        s_clientHiddenPOPUP = Me.hdd_popup.ClientID
    End Function

    Public Overrides Function f_hdd_HiddenPOPUP() As String
        f_hdd_HiddenPOPUP = hdd_popup.Value
    End Function

    Public Overrides Sub s_establecerHiddenPOPUP(ByVal p_str_value As String)
        hdd_popup.Value = p_str_value
    End Sub

    Protected Sub Page_Load1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not Page.IsPostBack Then
            ' Click and focus both open the bubble with the cambioMenu label from res_etiquetas.
            img_menuAnterior.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & f_str_textoDesdeArchivoRecurso("res_etiquetas", "cambioMenu") & "')"
            img_menuAnterior.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & f_str_textoDesdeArchivoRecurso("res_etiquetas", "cambioMenu") & "')"
            ' Over the image, mousedown no longer runs ocultar_bocadillo, so the opening click
            ' does not hide the bubble; mouseout restores it.
            img_menuAnterior.Attributes("onmouseover") = "document.onmousedown = null;"
            img_menuAnterior.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        End If


    End Sub

End Class
End Namespace
