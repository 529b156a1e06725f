' On first load, attaches tooltip-bubble script to the previous-menu image of this master page.
Namespace samm_web
Public Class master_master_mas_fomularioSinGrillaNoAjax
    Inherits MasterPage

    Protected Sub Page_Load1(sender As Object, e As EventArgs) Handles Me.Load
        If Not IsPostBack Then
            ' Clicking or focusing the image shows the localized "cambioMenu" text in a bubble.
            Me.img_menuAnterior.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & f_str_textoDesdeArchivoRecurso("res_etiquetas", "cambioMenu") & "')"
            Me.img_menuAnterior.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & f_str_textoDesdeArchivoRecurso("res_etiquetas", "cambioMenu") & "')"
            ' While the pointer is over the image, document mouse-downs do nothing. After it
            ' leaves, they call ocultar_bocadillo.
            Me.img_menuAnterior.Attributes("onmouseover") = "document.onmousedown = null;"
            Me.img_menuAnterior.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        End If

    End Sub

End Class
End Namespace
