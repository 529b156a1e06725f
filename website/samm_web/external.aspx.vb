' Shows an externally configured web page inside an iframe, or a message panel when no usable URL
' is configured. On every load the title comes from a resource file, then the URL is read from the
' current company's general parameters, trimmed and validated. A valid URL fills and shows the
' iframe and hides the panel; otherwise the iframe is hidden and the panel explains why.
Imports samm_logica
Imports samcore


Namespace samm_web
Public Class external
    Inherits FormularioASPX

    Protected WithEvents lbl_tituloPagina As Global.System.Web.UI.WebControls.Label
    Protected WithEvents ifr_general As Global.System.Web.UI.HtmlControls.HtmlIframe
    Protected WithEvents pnl_sinUrl As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents h_mensaje As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents p_mensaje As Global.System.Web.UI.HtmlControls.HtmlGenericControl


    ''' <summary>
    ''' There is no IsPostBack check, so the title and URL are re-read on postbacks too.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        s_enlazar()
    End Sub

    Public Sub s_enlazar()
        lbl_tituloPagina.Text = web.f_str_textoDesdeArchivoRecurso("res_tituloPagina", "paginaExterna")
        s_agregarUrl()
    End Sub

    Public Sub s_agregarUrl()
        ' The parameter key is the enum member's name as text, looked up in the "general" group
        ' for the current company.
        Dim str_url As String = samcore.Aplicacion.f_str_parametroGeneral(enu_config.Urls_systemExternal.ToString, "general", web.f_str_empresaActual("gen_parametro"))
        str_url = str_url.Trim()
        If web.f_bol_esUrlValida(str_url) Then
            ifr_general.Src = str_url
            ifr_general.Disabled = False
            ifr_general.Visible = True
            pnl_sinUrl.Visible = False
            p_mensaje.InnerText = String.Empty
            h_mensaje.InnerText = String.Empty
        Else
            ' A blank value means nothing is configured. Any other value failed validation, so its
            ' message inserts the URL into the resource text's first format placeholder.
            If String.IsNullOrWhiteSpace(str_url) Then
                p_mensaje.InnerText = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "paginaNoConfigurada")
            Else
                p_mensaje.InnerText = String.Format(web.f_str_textoDesdeArchivoRecurso("res_mensajes", "urlNoValida"), str_url)
            End If
            h_mensaje.InnerText = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "contenidoNoDisponible")
            ifr_general.Disabled = True
            ifr_general.Visible = False
            pnl_sinUrl.Visible = True
        End If
    End Sub

End Class
End Namespace
