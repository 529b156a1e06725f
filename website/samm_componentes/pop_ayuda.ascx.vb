' Offers help: a search box that opens the help index, and a form that creates a support request.
' The text passed in through s_establecerParametro fills both boxes. The request panel appears
' only when the urlSoporte app setting has a non-blank first entry separated by ';'. Saving sends
' the text with the user, company and licence. The JSON reply is then shown either as a link to
' the created request or as a message.
Imports System.Configuration
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_pop_ayuda
    Inherits Componente

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        Me.txt_descripcion.Visible = True
        Me.txt_descripcion.Text = p_str
        Me.txt_solicitud.Text = p_str

        ' The search term is read from the box when the button is clicked, so edits the user makes
        ' are included. It is URL-encoded on the client, and returning false prevents a postback.
        CType(Me.btn_help, ImageButton).OnClientClick = "window.open('" & f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?bus='+encodeURIComponent(document.getElementById('" & Me.txt_descripcion.ClientID & "').value)+'');return false;"

        Me.PanelBuscar.GroupingText = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "buscarSistema")
        Me.PanelSolicitud.GroupingText = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "crearSolicitud")
        Me.lbl_respuesta.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "consulta_solicitud")
        Me.lbl_respuesta.Visible = False
        Me.hyp_link.Visible = False
        Try
            ' AppSettingsReader throws when the key is missing, and the Catch below hides the
            ' request panel in that case.
            Dim a_str_urlSoporte As String = New AppSettingsReader().GetValue("urlSoporte", GetType(String)).ToString()
            Dim a_aar_url() As String = a_str_urlSoporte.Split(";")
            If a_aar_url.Length > 0 AndAlso a_aar_url(0).Trim() <> "" Then
                Me.PanelSolicitud.Visible = True
            Else
                Me.PanelSolicitud.Visible = False
            End If

        Catch ex As Exception
            Me.PanelSolicitud.Visible = False
        End Try

    End Sub


    Protected Sub btn_guardar_Click(sender As Object, e As ImageClickEventArgs) Handles btn_guardar.Click
        Dim a_str_texto As String = Me.txt_solicitud.Text
        Dim a_str_mensaje As String = ""

        If a_str_mensaje = "" Then
            ' The reply is expected to be JSON with "id" and "descripcion". An empty reply leaves
            ' the response controls hidden.
            Dim a_str_jsonSolicitud As String = samm_logica.Documento.f_str_CrearSolicitudAyuda(a_str_texto, f_int_usuarioActual(), f_str_empresaUsuario(), f_str_licencia(True))
            If a_str_jsonSolicitud <> "" Then
                Dim a_jso_solicitud As Newtonsoft.Json.Linq.JObject = Newtonsoft.Json.Linq.JObject.Parse(a_str_jsonSolicitud)
                If a_jso_solicitud.Count > 0 Then
                    ' A positive id links to that request on the first support URL. Otherwise the
                    ' descripcion is shown as the message. An empty JSON object is shown as the
                    ' raw text.
                    If a_jso_solicitud("id").ToString > 0 Then
                        Dim a_str_urlSoporte As String = New AppSettingsReader().GetValue("urlSoporte", GetType(String)).ToString
                        Dim a_aar_url() As String = a_str_urlSoporte.Split(";")
                        Me.hyp_link.Text = a_jso_solicitud("descripcion")
                        Me.hyp_link.NavigateUrl = a_aar_url(0) & "/forms/doc/doc_documento_solicitud.aspx?id=" & a_jso_solicitud("id").ToString
                        Me.hyp_link.Visible = True
                        Me.lbl_respuesta.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "consulta_solicitud")
                        Me.lbl_respuesta.Visible = True

                    Else
                        Me.lbl_respuesta.Text = a_jso_solicitud("descripcion")
                        Me.lbl_respuesta.Visible = True

                    End If
                Else
                    Me.lbl_respuesta.Text = a_str_jsonSolicitud
                    Me.lbl_respuesta.Visible = True
                End If
            End If
        End If
    End Sub
End Class
End Namespace
