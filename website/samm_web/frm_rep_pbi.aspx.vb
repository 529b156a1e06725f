' Shows a report page that embeds a Power BI report when the embed service is configured and
' returns a valid config, and otherwise falls back to an iframe pointed at a generic URL read from
' general parameters. Page_Load must store the service in the field before calling s_enlazar. Both
' paths toggle the same iframe and panels so only one content area shows.
Imports samcore.Aplicacion
Imports samcore.Utilitario.PowerBI
Imports samm_logica

Namespace samm_web
Public Class frm_rep_pbi
    Inherits FormularioASPX

    ''' <summary>
    ''' Assigned in Page_Load; s_enlazar and s_cargarReporteEmbebido use it, so calling them earlier
    ''' hits a null reference.
    ''' </summary>
    Private a_powerBIService As PowerBIEmbedService

    Public Sub s_enlazar()

        lbl_tituloPagina.Text = web.f_str_textoDesdeArchivoRecurso("res_tituloPagina", "paginaPbi")

        If a_powerBIService.f_bol_estaConfigurado Then

            s_cargarReporteEmbebido()

        Else

            s_agregarUrl()

        End If

    End Sub

    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load

        a_powerBIService = web.f_obj_obtenerPowerBIEmbedService
        s_enlazar()

    End Sub

    Public Sub s_cargarReporteEmbebido()

        Dim l_embedConfig As EmbedConfig = a_powerBIService.f_obj_obtenerConfigEmbed

        ' An unsuccessful embed config falls back to the generic URL instead of showing an error.
        If l_embedConfig.IsSuccess Then

            ifr_general.Visible = False
            pnl_sinUrl.Visible = False
            pnl_embed.Visible = True

            ' The embed values travel to the browser only through these hidden fields.
            hdn_embedUrl.Value = l_embedConfig.EmbedUrl
            hdn_embedToken.Value = l_embedConfig.EmbedToken
            hdn_reportId.Value = l_embedConfig.ReportId

        Else

            s_agregarUrl()

        End If

    End Sub

    Public Sub s_agregarUrl()

        pnl_embed.Visible = False

        Dim l_url As String
        l_url = samm_logica.Aplicacion.f_str_parametroGeneral(enu_config.pbi_urlGenerica.ToString(), "general", web.f_str_empresaActual("gen_parametro"))
        ' Trimmed so surrounding spaces don't make an otherwise valid URL fail validation.
        l_url = l_url.Trim()

        If web.f_bol_esUrlValida(l_url) Then

            ifr_general.Src = l_url
            ifr_general.Disabled = False
            ifr_general.Visible = True
            pnl_sinUrl.Visible = False

            p_mensaje.InnerText = String.Empty
            h_mensaje.InnerText = String.Empty

        Else

            ' Separates an unset parameter from a set but invalid one, whose value is inserted
            ' into the message.
            If String.IsNullOrWhiteSpace(l_url) Then

                p_mensaje.InnerText = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "paginaNoConfigurada")

            Else

                p_mensaje.InnerText = String.Format(web.f_str_textoDesdeArchivoRecurso("res_mensajes", "urlNoValida"), l_url)

            End If

            h_mensaje.InnerText = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "contenidoNoDisponible")

            ifr_general.Disabled = True
            ifr_general.Visible = False
            pnl_sinUrl.Visible = True

        End If

    End Sub

End Class
End Namespace
