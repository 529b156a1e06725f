' Gives callers access to the hidden field hdd_popup through three MasterPage overrides: its
' rendered client id, reading its value and writing it. On the first request only, it attaches
' script to img_menuAnterior that shows a bubble with a localized menu-change message.
Namespace samm_web
Partial Public Class master_mas_interfazNueva
    Inherits MasterPage

    ''' <summary>
    ''' Retorna el id de cliente del hdd_popup
    ''' </summary>
    Public Overrides Function s_clientHiddenPOPUP() As String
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

            ' Click and focus both show the bubble, using the text under key cambioMenu of
            ' res_etiquetas, placed inside a single-quoted script argument.
            img_menuAnterior.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & f_str_textoDesdeArchivoRecurso("res_etiquetas", "cambioMenu") & "')"
            img_menuAnterior.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & f_str_textoDesdeArchivoRecurso("res_etiquetas", "cambioMenu") & "')"

            ' While the pointer is over the image, document mousedown is cleared so
            ' ocultar_bocadillo cannot run. Leaving the image restores it.
            img_menuAnterior.Attributes("onmouseover") = "document.onmousedown = null;"
            img_menuAnterior.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        End If

    End Sub

End Class
End Namespace
