' Holds the same hidden-field overrides as the horizontal master; on first load img_menuAnterior
' gets the cambioMenu bubble on focus only, not on click.
Namespace samm_web
Partial Class master_mas_grillaFormularioVertical
    Inherits MasterPage

    ''' <summary>
    ''' The client ID, value and setter for hdd_popup let the base class read and write the hidden
    ''' field without knowing this page's controls.
    ''' </summary>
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
        If Not IsPostBack Then
            img_menuAnterior.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "cambioMenu") + "')"
            img_menuAnterior.Attributes("onmouseover") = "document.onmousedown = null;"
            img_menuAnterior.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        End If

    End Sub

End Class
End Namespace
