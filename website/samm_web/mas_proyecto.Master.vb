' Works the same way as the interfazNueva master. Its overrides read the ClientID and Value of
' hdd_popup and write its Value. On the first request it wires img_menuAnterior so that click or
' focus pops up the cambioMenu text from res_etiquetas in a bubble.
Namespace samm_web
Partial Public Class master_mas_grillaFormularioVerticalNoAjax
    Inherits MasterPage

    ''' <summary>
    ''' Retorna el id de cliente del hdd_popup
    ''' </summary>
    Public Overrides Function s_clientHiddenPOPUP() As String
        ' ClientID is the id the control renders with, which is the one client script must use to
        ' find the field.
        Return hdd_popup.ClientID
    End Function
    ''' <summary>
    ''' Retorna el valor del HiddenField hdd_popup
    ''' </summary>
    Public Overrides Function f_hdd_HiddenPOPUP() As String
        Return hdd_popup.Value
    End Function
    ''' <summary>
    ''' Establece el valor del HiddenField hdd_popup
    ''' </summary>
    Public Overrides Sub s_establecerHiddenPOPUP(ByVal p_str_value As String)
        Me.hdd_popup.Value = p_str_value
    End Sub


    Protected Sub Page_Load1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If Me.IsPostBack = False Then

            img_menuAnterior.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & f_str_textoDesdeArchivoRecurso("res_etiquetas", "cambioMenu") & "')"
            img_menuAnterior.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & f_str_textoDesdeArchivoRecurso("res_etiquetas", "cambioMenu") & "')"

            ' Mouseover removes the document mousedown handler so pressing on the image leaves the
            ' bubble open. Mouseout puts ocultar_bocadillo back as that handler.
            img_menuAnterior.Attributes("onmouseover") = "document.onmousedown = null;"
            img_menuAnterior.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        End If

    End Sub

End Class
End Namespace
