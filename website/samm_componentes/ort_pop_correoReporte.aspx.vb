' Pop-up control that lets a user send a signed document or a technical report by email. On every
' load it checks the role's attach permission, prepares the address box and rebuilds a list of
' candidate recipients from the mail-dispatch settings. Clicking a list entry calls the client
' function cambiarTexto with the address box and that entry's email. On accept, enviarCorreo reads
' the typed addresses and the query string, optionally attaches the generated report, and for
' documents may change the document's state before mailing. A record id passed through
' s_establecerParametro feeds that state change and causes the controls to be rebuilt.
Imports samm_logica
Imports capadatos
Imports capadatos.samm_datos
Imports samm_logica.samm_notificacion
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports controles
Imports website.samm_web

Namespace samm_componentes
    Partial Class controles_ort_pop_correoReporte
        Inherits Componente

        ''' <summary>
        ''' Kept in ViewState so the value survives postbacks; when never set, the stored Nothing
        ''' converts to False.
        ''' </summary>
        Property a_bol_adjuntos() As Boolean
            Get
                Return ViewState("a_bol_adjuntos")
            End Get
            Set(value As Boolean)
                ViewState("a_bol_adjuntos") = value
            End Set
        End Property

        Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
            ' Registered only on first load; the application version appended as a query string
            ' changes the script URL for each version, so browsers do not reuse a stale copy.
            If Not IsPostBack Then
                ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "Documentos", "../../js/Documento/Documentos.js?" + Aplicacion.f_str_version())
            End If



            ' Runs on every request, postbacks included, so the recipient list is rebound before
            ' postback click events are handled.
            s_inicializarControles()

        End Sub


        Protected Sub bti_aceptar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_aceptar.Click
            Dim l_str_mensaje As String = enviarCorreo()
            ' Any non-empty text from enviarCorreo counts as a failure: it is shown and the button
            ' stays enabled for another try.
            If l_str_mensaje <> "" Then
                lbl_mensaje.Text = l_str_mensaje
                Exit Sub
            End If

            lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "envioCorreoCorrecto")
            ' Disabling the button after success keeps the same mail from being sent twice from
            ' this pop-up.
            bti_aceptar.Enabled = False
        End Sub

        Public Overrides Sub s_establecerParametro(p_str As String)
            MyBase.s_establecerParametro(p_str)
            If p_str <> "" Then
                ' Only the first pipe-separated field is used, e.g. "42|x|y" gives record 42,
                ' which enviarCorreo later uses for the document state change.
                a_int_idRegistro = p_str.Split("|")(0)
                s_inicializarControles()
            End If

        End Sub

        Private Sub s_inicializarControles()
            Dim l_lgc_seguridad As New Seguridad()
            l_lgc_seguridad.s_setPermisos(web.f_str_rolActual)
            ' The attach checkbox is shown only when the current role has adjuntarArchivo on
            ' pop_archivos.
            Dim l_bol_establecer As Boolean = l_lgc_seguridad.f_bln_tienePermiso("pop_archivos", "adjuntarArchivo")

            rev_correosAlternativos.ValidationExpression = "((([\w-\.]+)@((?:[\w-\.]+)+)([a-zA-Z]{2,4})\s*\,\s*)*)([\w-\.]+)@((?:[\w-\.]+)+)([a-zA-Z]{2,4})"
            'valida el email y sus reciprocos separados por coma....
            rev_correosAlternativos.ErrorMessage = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "formatoCorreoIncorrecto")
            ' With the validator disabled, the pattern is not checked when the form posts back.
            rev_correosAlternativos.Enabled = False

            txt_correosAlternativos.TextMode = TextBoxMode.MultiLine
            txt_correosAlternativos.ReadOnly = False

            lbl_info.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "reglaCorreo")
            chk_adjuntar.Visible = l_bol_establecer
            chk_adjuntar.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "adjuntarReporte")

            ' The alert appears on every client click, before the postback that sends the mail.
            bti_aceptar.OnClientClick = "alert('aguarde un momento');"

            s_cargar()
        End Sub

        ''' <summary>
        ''' Builds rows of recipient type, name and email for the DataList. It takes the first
        ''' dispatch setting whose code matches the LIKE pattern '5_%' (a 5 followed by at least one
        ''' character) and goes on only if that setting has an active cargo. For every such setting
        ''' with estrategia above zero, it then appends the active users with an email whose cargo
        ''' is active for that setting. A user linked to several settings appears once per setting,
        ''' since rows are not deduplicated. If either lookup finds nothing, the table comes back
        ''' empty but keeps its three columns.
        ''' </summary>
        Private Function f_dtt_tablaEmails(p_int_idRegistro As Integer) As DataTable
            Dim l_dtt As New DataTable
            Dim NombreColumna1 As New DataColumn
            Dim NombreColumna2 As New DataColumn
            Dim NombreColumna3 As New DataColumn

            NombreColumna1.ColumnName = "tipodestinatario"
            NombreColumna1.DataType = Type.GetType("System.String")
            l_dtt.Columns.Add(NombreColumna1)

            NombreColumna2.ColumnName = "destinatario"
            NombreColumna2.DataType = Type.GetType("System.String")
            l_dtt.Columns.Add(NombreColumna2)

            NombreColumna3.ColumnName = "correo"
            NombreColumna3.DataType = Type.GetType("System.String")
            l_dtt.Columns.Add(NombreColumna3)

            'obtengo los correos que quiero enviar por el pop
            Dim l_dttEnvio As DataTable = gen_envioCorreo.f_dttgen_envioCorreos("envioCorreo_codigo like '" & 5 & "_%'", "", "id,envioCorreo,estrategia,envioCorreo_codigo,tabla,id_reporte,correoAdicional,plantillaAdjunto", web.f_str_empresaActual("gen_envioCorreos")) 'obtengo el envio de correo correspondiente
            ' Only the first matching row's id is used for the cargo check.
            If l_dttEnvio.Rows.Count > 0 Then
                Dim id_envioCorreo As Integer = l_dttEnvio.Rows(0)("id")

                Dim l_dtt_cargo_enviocorreo = seg_cargo_envioCorreo.f_dttseg_cargo_envioCorreos("active=1 and id_enviocorreo=" & id_envioCorreo, "", "id_cargo", web.f_str_empresaActual("seg_cargo_envioCorreos")) 'CARGO DEL ENVIOCORREO
                If l_dtt_cargo_enviocorreo.Rows.Count > 0 Then
                    Dim id_cargo As Integer = l_dtt_cargo_enviocorreo.Rows(0)("id_cargo")
                    Dim l_dtt_envioCorreoUsuarios As DataTable
                    l_dttEnvio = gen_envioCorreo.f_dttgen_envioCorreos("estrategia>0 and envioCorreo_codigo like '" & 5 & "_%'", "", "id,envioCorreo,estrategia,envioCorreo_codigo,tabla,id_reporte,correoAdicional,plantillaAdjunto", web.f_str_empresaActual("gen_envioCorreos")) 'PARA OBTENER EL TODO EL PROCESO DE ESE CARGO

                    'para los usuarios que tienen el cargo
                    Dim l_dtt_usuarioCargo = seg_usuario.f_dttseg_usuarios("id_cargo=" & id_cargo, "", "nombre,email", web.f_str_empresaActual("seg_usuario"))

                    'para enviar correo a los que se les asigno los contactos
                    For Each l_drw As DataRow In l_dttEnvio.Rows()

                        'obtengo los usuarios correspondientes al envcorreo que quieran desarrollar
                        l_dtt_envioCorreoUsuarios = seg_usuario.f_dttseg_usuarios("active=1 and email<>'' and id_cargo in(select id_cargo from seg_cargo_enviocorreo where active=1 and id_envioCorreo=" & l_drw("id") & ")", "", "nombre,email", web.f_str_empresaActual("seg_usuario")) 'USUARIOS CON QUE PUEDEN DESARROLLAR ENVIOCORREO
                        ' Each pass appends to the same table and labels every row with the
                        ' contactosDocumento resource text.
                        l_dtt = f_dtt_llenarTabla(l_dtt, l_dtt_envioCorreoUsuarios, web.f_str_textoDesdeArchivoRecurso("res_controles", "contactosDocumento"))

                    Next
                End If
            End If

            Return l_dtt
        End Function

        ''' <summary>
        ''' Appends one row per source row, mapping nombre to destinatario and email to correo. It
        ''' returns the same table object it was given, so the result can be reassigned or ignored.
        ''' An empty source leaves the table unchanged.
        ''' </summary>
        Private Function f_dtt_llenarTabla(p_dttTotal As DataTable, p_dttnueva As DataTable, p_str_tipodestinatario As String) As DataTable

            If p_dttnueva.Rows.Count > 0 Then
                For Each l_drw_envios As DataRow In p_dttnueva.Rows

                    Dim l_drw As DataRow = p_dttTotal.NewRow()
                    l_drw("tipodestinatario") = p_str_tipodestinatario
                    l_drw("destinatario") = l_drw_envios("nombre")
                    l_drw("correo") = l_drw_envios("email")
                    p_dttTotal.Rows.Add(l_drw)
                Next
            End If

            Return p_dttTotal
        End Function


        ''' <summary>
        ''' Returns the text produced by the Correo send call, or "" when no send happens;
        ''' bti_aceptar_Click treats "" as success.
        ''' </summary>
        Public Function enviarCorreo() As String
            Dim l_str_mensaje As String = ""

            'PERMISO PARA PODER ADJUNTAR ARCHIVOS
            Dim l_lgc_seguridad As New Seguridad()
            l_lgc_seguridad.s_setPermisos(web.f_str_rolActual)
            ' The page name is taken from the raw URL: "/a/ort_pop_correoReporte.aspx?id=3" drops
            ' the query, keeps the last segment and cuts at ".aspx", giving
            ' "ort_pop_correoReporte".
            l_lgc_seguridad.f_bol_tienePermisoArchivosDeBarraHerramientas(web.f_str_rolActual, Split(Request.RawUrl.Split("?")(0).Split("/")(Request.RawUrl.Split("?")(0).Split("/").Length - 1), ".aspx")(0), "adjuntarArchivo")
            'USUARIOS PARA EL CORREO
            Dim l_dttUsuarios As New DataTable()
            Dim l_dtcEmail As New DataColumn()
            l_dtcEmail.ColumnName = "email"
            l_dtcEmail.DataType = Type.GetType("System.String")
            l_dttUsuarios.Columns.Add(l_dtcEmail)


            'PARA LOS CORREO ALTERNATIVOS
            If txt_correosAlternativos.Text <> "" Then
                Dim l_str_correosAlternativos As String = txt_correosAlternativos.Text
                For Each l_str_correo As String In l_str_correosAlternativos.Split(",")
                    Dim l_drw As DataRow = l_dttUsuarios.NewRow()
                    l_drw("email") = l_str_correo.Trim()
                    l_dttUsuarios.Rows.Add(l_drw)
                Next
            End If

            'PARA LOS ARCHIVOS ADJUNTOS
            Dim l_str_pathReporte = ""
            If chk_adjuntar.Checked Then
                Dim a_str_r = Request.QueryString("r")
                l_str_pathReporte = web.f_str_pathReporte(Request.QueryString("id"), a_str_r, Nothing)
            End If
            ' The array always holds exactly one entry, which is "" when the checkbox is
            ' unchecked.
            Dim l_str_adjuntos(0) As String
            l_str_adjuntos(0) = l_str_pathReporte


            Dim l_lgc_correo As New Correo(Aplicacion.f_str_sitioWeb, web.f_str_empresaActual("ort_programacion"))

            ' The t query value decides between document mail and technical report mail; it must
            ' be present, since ToString is called on it directly.
            If Request.QueryString("t").ToString().Contains("doc_documento") Then
                Dim l_int_id As Integer = Request.QueryString("id")
                Dim l_doc_documento As New doc_documento(l_int_id, web.f_int_usuarioActual)

                ' The state change runs only when s_establecerParametro has supplied a positive
                ' record id, and it receives the same attachment array as the mail.
                If a_int_idRegistro > 0 Then
                    Dim l_lgc_doc As New Documento
                    l_lgc_doc.f_str_cambiarEstadoDocumento(l_doc_documento, a_int_idRegistro, web.f_str_empresaActual("doc_documento"), web.f_str_licencia(True),
                                                                web.f_int_usuarioActual, web.f_str_empresaActual("gen_config"), web.f_str_empresaActual("doc_estadoTipoDocumento"), False, "",
                                                                Nothing, True, Nothing, Nothing, l_str_adjuntos, True, "", True)
                End If


                l_str_mensaje = l_lgc_correo.f_str_envioCorreoDocumentoFirmado(l_int_id, web.f_str_empresaActual("ort_programacion"), web.f_str_licencia(True),
                                                                      web.f_int_usuarioActual, l_str_adjuntos, l_dttUsuarios, l_doc_documento.a_int_id_subtipoDocumento)
            Else
                Dim l_int_idReporte As Integer
                ' TryParse leaves 0 when the id is missing or not numeric.
                Integer.TryParse(Request.QueryString("id"), l_int_idReporte)
                Dim l_dtt_programacion As DataTable = ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & l_int_idReporte, "", "top 1 id", web.f_str_empresaActual("ort_programacion"))
                ' When no schedule references the report, no mail is sent and the message stays
                ' "", which the click handler reports as success.
                If l_dtt_programacion.Rows.Count > 0 Then
                    l_str_mensaje = l_lgc_correo.f_str_envioCorreoReporteTecnicoFirmado(l_dtt_programacion.Rows(0)("id"), web.f_str_empresaActual("ort_programacion"), web.f_str_licencia(True),
                                                                              web.f_int_usuarioActual, l_str_adjuntos, l_dttUsuarios)
                End If
            End If

            Return l_str_mensaje
        End Function
        ''' <summary>
        ''' Hides the email and type labels in every list item; the labels keep their text, which
        ''' s_agregarCorreoaLista then reads.
        ''' </summary>
        Public Sub s_mostrarNombre()
            For Each l_dli_item As DataListItem In dtl_correos.Items
                CType(l_dli_item.FindControl("lbl_correo"), Label).Attributes("style") = "display:none"
                CType(l_dli_item.FindControl("lbl_tipodestinatario"), Label).Attributes("style") = "display:none"
            Next
        End Sub
        Public Sub s_agregarCorreoaLista()
            For Each l_dli_item As DataListItem In dtl_correos.Items
                Dim l_lbl As Label = CType(l_dli_item.FindControl("lbl_correo"), Label)
                CType(l_dli_item.FindControl("tbl_correos"), HtmlTable).Attributes("onclick") = "javascript:cambiarTexto(document.getElementById('" & txt_correosAlternativos.ClientID & "'), '" & l_lbl.Text & "');"
            Next
        End Sub

        ''' <summary>
        ''' Order matters: DataBind must run before the two calls below, because they walk the
        ''' dtl_correos.Items that binding creates.
        ''' </summary>
        Public Sub s_cargar()
            '--------------------------PARA COMPLETAR LA FILA
            Dim l_dttdtl As DataTable = f_dtt_tablaEmails(a_int_idRegistro)

            With dtl_correos
                .DataSource = l_dttdtl
                .DataBind()
            End With
            s_mostrarNombre()
            s_agregarCorreoaLista()
        End Sub

    End Class
End Namespace
