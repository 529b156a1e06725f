' A user control that lets a user start, follow and cancel a bulk report run from the browser.
' s_establecerParametro takes an "id|filter" parameter, turns the filter into an id list kept in
' ViewState, then sets labels, buttons and the download link from the saved report state that
' FormularioASPX returns. The run and cancel handlers register startup scripts that fill
' client-side variables and call s_iniciarReporteMasivo or s_cancelarReporteMasivo. The client can
' press btn_cargarGrilla to refresh the log text and progress.
Option Explicit On
Imports website.samm_web
Imports website.samm_web.web
Imports capadatos.samm_datos
Imports samm_logica
Imports System.IO
Imports System.Web
Imports System.Web.UI
Imports Microsoft.AspNet.FriendlyUrls 

Namespace samm_componentes
Partial Class controles_doc_pop_reporteMasivo
    Inherits Componente



    ''' <summary>
    ''' Keeps the filter across postbacks, from s_establecerParametro to the run click that hands it
    ''' to the client script.
    ''' </summary>
    Private Property m_str_filtro() As String
        Get
            Return ViewState("m_str_filtro")
        End Get
        Set(ByVal value As String)
            ViewState("m_str_filtro") = value
        End Set
    End Property

#Region "Inicializaciones"

    ''' <summary>
    ''' p_str must look like "id|filter"; without a "|" the index 1 lookups throw. For example,
    ''' "15|estado=3" gives record 15 and filter estado=3.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        a_int_idRegistro = p_str.Split("|")(0)
        Dim dt_filtrosAplicados As DataTable
        dt_filtrosAplicados = capadatos.samm_datos.doc_documento_ot.f_dttdoc_documento_otes(p_str.Split("|")(1), "", "",
                                                                                                 f_str_empresaActual())
        Dim l_str_filtro As String = ""
        ' A filter that matches documents becomes an explicit id list, so rows with ids 4 and 9
        ' give "id in (4,9)"; with no match the raw filter text is kept.
        If dt_filtrosAplicados.Rows.Count > 0 Then
            l_str_filtro = "id in (" & Miscelanea.f_str_campoToComas(dt_filtrosAplicados, "id", ",") & ")"
        Else
            l_str_filtro = p_str.Split("|")(1)
        End If

        m_str_filtro = l_str_filtro

        s_inicializarControles()
    End Sub

    ''' <summary>
    ''' If a saved report state exists, a run is treated as in progress and the run button is
    ''' disabled; otherwise it checks whether another user has a run open.
    ''' </summary>
    Private Sub s_inicializarControles()
        lbl_tavance.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "avance")
        lbl_tusuario.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "nombreUsuario")
        btn_cancelar.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "cancelar")
        lbl_resultado.Text = String.Empty

        Dim l_ds_estado = f_ds_obtenerDataset()
        btn_cancelar.Enabled = True
        btn_cancelar.OnClientClick = "s_cancelarReporteMasivo();"
        If l_ds_estado IsNot Nothing Then
            s_cargarGrilla()
            ' Reads the user name from the "configuracion" row whose parametro is nombreUsuario;
            ' this throws if that row is absent.
            lbl_usuario.Text = l_ds_estado.Tables("configuracion").Select("parametro='nombreUsuario'")(0)("valor")
            ' CR LF pairs become HTML breaks so the multi-line progress text shows as lines in the
            ' label.
            lbl_avance.Text = FormularioASPX.f_str_obtenerAvanceReporte().Replace(Chr(13) & Chr(10), "</br>")
            bti_ejecutarReporte.Enabled = False
            btn_cancelar.Enabled = True
        Else
            s_validarReporteMasivoOtrosUsuario()

        End If

        hyp_descargaZip.Text = f_str_textoDesdeArchivoRecurso("res_controles", "descargar")
        ' Gives the client script the API URL and the client ids of the progress label and the
        ' download link on every initialisation.
        ScriptManager.RegisterStartupScript(Page, Page.GetType(), "lbliniciarReporte", "urlAPI='" & HttpUtility.JavaScriptStringEncode(System.Configuration.ConfigurationManager.AppSettings("urlAPI")) & "';lblAvance='" & lbl_avance.ClientID & "';lnkDescarga='" & hyp_descargaZip.ClientID & "';", True)

        ' The session link wins; otherwise the link from the user's latest successful run is used.
        If HttpContext.Current.Session("linkReporteZIP") IsNot Nothing Then
            hyp_descargaZip.NavigateUrl = HttpContext.Current.Session("linkReporteZIP").ToString
        Else
            hyp_descargaZip.NavigateUrl = f_str_obtenerUltimoLink()
        End If

    End Sub

    Private Function f_ds_obtenerDataset() As DataSet
        Return FormularioASPX.f_ds_recuperarEstadoReporteMasivo()
    End Function
#End Region

    Protected Sub bti_ejecutarReporte_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_ejecutarReporte.Click
        Dim l_str_usuaroioReporte As String = String.Empty
        Dim l_str_token As String = String.Empty
        Dim l_str_nombreUsuario As String = String.Empty
        Dim l_str_UrlApi As String = String.Empty

        Dim l_str_urlTabla As String = String.Empty
        Dim l_str_urlReporte As String = String.Empty


        ' Takes the page name from the URL by dropping the query string, keeping the last path
        ' segment and cutting at ".aspx", so "/app/doc_documento.aspx?x=1" gives "doc_documento".
        l_str_urlTabla = Split(Request.RawUrl.Split("?")(0).Split("/")(Request.RawUrl.Split("?")(0).Split("/").Length - 1), ".aspx")(0)

        ' Token, API URL, user name and report URL come back through ByRef arguments.
        FormularioASPX.s_obtenerConfiguracionReporteMasivo(l_str_urlTabla, l_str_token, l_str_UrlApi, l_str_nombreUsuario, l_str_urlReporte)

        lbl_usuario.Text = l_str_nombreUsuario
        hyp_descargaZip.NavigateUrl = String.Empty
        bti_ejecutarReporte.Enabled = False
        btn_cancelar.Enabled = True
        ' The filter is wrapped in double quotes and encoded with f_str_codificarHTML, while the
        ' other values are JavaScript-encoded in single quotes; the script ends by starting the
        ' run.
        ScriptManager.RegisterStartupScript(Page, Page.GetType(), "iniciarReporte", "urlToken='" & HttpUtility.JavaScriptStringEncode(l_str_token) & "';lblAvance='" & lbl_avance.ClientID &
                                            "';urlAPI='" & HttpUtility.JavaScriptStringEncode(l_str_UrlApi) & "';urlTabla='" & HttpUtility.JavaScriptStringEncode(l_str_urlTabla) & "';urlFiltro=""" & f_str_codificarHTML(m_str_filtro) & """;urlReporte='" & HttpUtility.JavaScriptStringEncode(l_str_urlReporte) & "';urlUsuario='" & HttpUtility.JavaScriptStringEncode(lbl_usuario.Text) & "';lnkDescarga='" & hyp_descargaZip.ClientID & "';lblResultado='" & lbl_resultado.ClientID & "';btnGrillaErrores='" & btn_cargarGrilla.ClientID & "';s_iniciarReporteMasivo();", True)

    End Sub

    ''' <summary>
    ''' The host page must be a FormularioASPX, or the DirectCast below throws.
    ''' </summary>
    Protected Sub btn_cancelar_Click(sender As Object, e As EventArgs) Handles btn_cancelar.Click
        Dim l_str_UrlApi As String = System.Configuration.ConfigurationManager.AppSettings("urlAPI")
        Dim l_str_token As String = System.Web.HttpContext.Current.Session("token")
        lbl_usuario.Text = String.Empty
        hyp_descargaZip.NavigateUrl = String.Empty
        lbl_avance.Text = String.Empty
        DirectCast(Page, FormularioASPX).s_cancelarRegistroReporteMasivo()
        s_cargarGrilla()
        bti_ejecutarReporte.Enabled = True
        btn_cancelar.Enabled = True
        ' The server-side record is cancelled above, and the client then calls the API cancel with
        ' the session token.
        ScriptManager.RegisterStartupScript(Page, Page.GetType(), "cancelarReporte", "urlToken='" & HttpUtility.JavaScriptStringEncode(l_str_token) & "';lblAvance='" & lbl_avance.ClientID & "';urlAPI='" & HttpUtility.JavaScriptStringEncode(l_str_UrlApi) & "';s_cancelarReporteMasivo();", True)



    End Sub

    ''' <summary>
    ''' The client script is told this button's id as btnGrillaErrores, so it can ask for a refresh
    ''' of the log, the progress and the other-user check.
    ''' </summary>
    Protected Sub btn_cargarGrilla_Click(sender As Object, e As EventArgs) Handles btn_cargarGrilla.Click
        s_cargarGrilla()
        lbl_avance.Text = FormularioASPX.f_str_obtenerAvanceReporte().Replace(Chr(13) & Chr(10), "</br>")
        s_validarReporteMasivoOtrosUsuario()
    End Sub
    ''' <summary>
    ''' Shows log.txt from the rutaCompresion folder of the saved state; with no state or no file
    ''' the label keeps its previous text.
    ''' </summary>
    Private Sub s_cargarGrilla()

        Dim l_ds_estadoReporte = f_ds_obtenerDataset()

        If l_ds_estadoReporte IsNot Nothing Then
            Dim l_str_ruta As String = FormularioASPX.f_str_obtenerValorParametroReporteMasivo(l_ds_estadoReporte, "rutaCompresion")
            l_str_ruta = l_str_ruta & "\log.txt"
            If IO.File.Exists(l_str_ruta) Then
                lbl_grilla.Text = IO.File.ReadAllText(l_str_ruta)
            End If
        End If
    End Sub

    Private Sub s_validarReporteMasivoOtrosUsuario()
        ' Looks for an active, not yet successful reporteMasivo request by any other user in the
        ' current company.
        Dim l_dtt_info As DataTable = seg_registroPeticion.f_dttseg_registroPeticiones(String.Format("registroPeticion_codigo ='reporteMasivo' and active=1 and esexitosa=0 and id_usuario not in ({0})", f_int_usuarioActual()), "", "", f_str_empresaActual())
        If l_dtt_info.Rows.Count > 0 Then
            ' Names the first such user and blocks a new run while that request stays open.
            lbl_resultado.Text = String.Format(Aplicacion.f_str_textoRecurso("res_mensajes", "usuarioconReporte"), l_dtt_info.Rows(0).Item("seg_usuario_nombre"))
            bti_ejecutarReporte.Enabled = False
            btn_cancelar.Enabled = True
        End If

    End Sub

    Private Function f_str_obtenerUltimoLink() As String
        Dim l_str_resultado As String = String.Empty
        ' Takes the current user's successful reporteMasivo requests, newest first, and leaves out
        ' responses containing NewDataSet.
        Dim l_dtt_info As DataTable = seg_registroPeticion.f_dttseg_registroPeticiones(" mensajeRespuesta not like '%NewDataSet%' and registroPeticion_codigo ='reporteMasivo'  and esexitosa=1 and id_usuario  in (" & f_int_usuarioActual() & ")", " fechacreacion desc", "", f_str_empresaActual())


        If l_dtt_info.Rows.Count > 0 Then

            ' The newest row's mensajeRespuesta becomes the download URL; an empty string is
            ' returned when there is none.
            l_str_resultado = l_dtt_info.Rows(0).Item("mensajeRespuesta")

        End If

        Return l_str_resultado
    End Function



End Class
End Namespace
