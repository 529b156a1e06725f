' Gives the MasterPage base access to the hdd_popup hidden field through three overrides, and on
' first load attaches script to img_menuAnterior that shows the localized cambioMenu text via
' s_mostrarBocadillo.
Imports System.Web.Compilation

Namespace samm_web
Partial Class mas_grillaFormularioHorizontalNoAjax
    Inherits MasterPage

    Public Overrides Function s_clientHiddenPOPUP() As String
        Return hdd_popup.ClientID
    End Function

    Public Overrides Function f_hdd_HiddenPOPUP() As String
        Return hdd_popup.Value
    End Function

    Public Overrides Sub s_establecerHiddenPOPUP(p_str_value As String)
        Me.hdd_popup.Value = p_str_value
    End Sub

    Protected Sub Page_Load1(sender As Object, e As System.EventArgs) Handles Me.Load
        ' Attributes are set only on the first request; postbacks skip this block.
        If Not IsPostBack Then
            img_menuAnterior.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "cambioMenu") + "')"
            img_menuAnterior.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "cambioMenu") + "')"
            ' Pointer over the image detaches the document mousedown handler, so a press there
            ' won't run ocultar_bocadillo; leaving reattaches it.
            img_menuAnterior.Attributes("onmouseover") = "document.onmousedown = null;"
            img_menuAnterior.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        End If

    End Sub

End Class
End Namespace
