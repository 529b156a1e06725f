' Master page that exposes the same hidden popup accessors and, on first load, wires
' img_menuAnterior's client events to show a localized message bubble and toggle the document's
' mouse-down handler.
Imports System.Web.UI.HtmlControls
Imports samm_logica
Imports System.Web.UI

Namespace samm_web
Partial Class mas_grillaFormularioHorizontal
    Inherits MasterPage

    Public Overrides Function s_clientHiddenPOPUP() As String
        Return hdd_popup.ClientID
    End Function

    Public Overrides Function f_hdd_HiddenPOPUP() As String
        Return hdd_popup.Value
    End Function

    Public Overrides Sub s_establecerHiddenPOPUP(ByVal p_str_value As String)
        hdd_popup.Value = p_str_value
    End Sub
    Protected Sub Page_Load1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            ' The cambioMenu label from res_etiquetas is placed inside single quotes in the script
            ' call.
            img_menuAnterior.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "cambioMenu") & "')"
            img_menuAnterior.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "cambioMenu") & "')"
            ' Clearing document.onmousedown while over the image, then restoring ocultar_bocadillo
            ' on leaving, stops a click on the image from hiding the bubble it opens.
            img_menuAnterior.Attributes("onmouseover") = "document.onmousedown = null;"
            img_menuAnterior.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        End If
    End Sub


End Class
End Namespace
