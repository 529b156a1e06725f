' Shows technical reports whose ids arrive as a comma-separated string, captures a drawn
' signature, and signs each report with it. s_establecerParametro must run first: it registers the
' signature script, makes the accept button copy the drawing into hdd_image on the client, and
' keeps the ids in ViewState so paging and signing postbacks still have them.
' s_efectuarFiltroenTabla loads the reports, adds the name of an assigned user, and binds the
' grid. On accept, s_Guardar decodes the image and signs the reports in order, stopping at the
' first failure. The atras event hands the same id list back to the host.
Imports System.Web
Imports System.Web.UI
Imports System.IO
Imports System.Web.UI.WebControls
Imports samcore

Imports samm_logica
Imports Microsoft.Web.Preview.UI
Imports capadatos.samm_datos
Imports website.samm_web.web

Namespace samm_componentes
Partial Class controles_doc_firmarReportes
    Inherits Componente

    Public Event atras As EventHandler

    ''' <summary>
    ''' ViewState holds the comma-separated report ids across postbacks and returns Nothing until
    ''' the value is set.
    ''' </summary>
    Private Property m_str_idReportes() As String
        Get
            Return ViewState("m_str_idReportes")
        End Get
        Set(ByVal value As String)
            ViewState.Add("m_str_idReportes", value)
        End Set
    End Property


    Protected Sub grd_reportes_PageIndexChanging(ByVal sender As Object,
                                                  ByVal e As System.Web.UI.WebControls.GridViewPageEventArgs) _
                                                            Handles grd_reportes.PageIndexChanging
        ' Changing the page reloads the data from the stored ids rather than from a cached table.
        grd_reportes.PageIndex = e.NewPageIndex
        s_efectuarFiltroenTabla()
    End Sub

    Private Sub s_atrasTab()
        ' The command name is "atras" and the argument is the current id list, so the host can go
        ' back with the same selection.
        RaiseEvent atras(Me, New CommandEventArgs("atras", m_str_idReportes))
    End Sub

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        Dim urlScriptFirma As String = ResolveClientUrl("~/js/Interfaz/firma.js")
        ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "firma", urlScriptFirma)
        ScriptManager.RegisterStartupScript(Page, Page.GetType, "firmarReportes", "firmarReportes();", True)
        ' The client save call writes the signature into hdd_image before the postback, and
        ' f_by_obtenerFirma reads it from there.
        bti_aceptar.OnClientClick = "save('" & hdd_image.ClientID & "');"

        MyBase.s_establecerParametro(p_str)

        m_str_idReportes = p_str
        ' These lines re-show the workspace and re-enable accept, which s_Guardar hides and
        ' disables after a signing attempt.
        tr_worpace.Visible = True
        bti_aceptar.Enabled = True
        s_inicializarControles()
        s_efectuarFiltroenTabla()

    End Sub

    Private Sub s_inicializarControles()
        lbl_mensaje.Visible = False

    End Sub

    Protected Sub bti_atras_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_atras.Click
        s_atrasTab()
    End Sub

    Private Sub s_efectuarFiltroenTabla()

        Dim str_filtro As String = f_str_filtro()
        Dim dtt_reporte As DataTable = Nothing
        Dim int_valor As Integer = 0
        If str_filtro <> "" Then
            grd_reportes.Visible = True
            ' Fewer than 50 ids use one "id in" query. Fifty or more use one query per id, and the
            ' later results are merged into the table from the first id.
            If m_str_idReportes.Split(",").Length < 50 Then
                dtt_reporte = ort_reporteTecnico.f_dttort_reporteTecnicos(f_str_filtro(), "", "", f_str_empresaActual("ort_reporteTecnico"))
            Else
                While int_valor < m_str_idReportes.Split(",").Length
                    If int_valor = 0 Then
                        dtt_reporte = ort_reporteTecnico.f_dttort_reporteTecnicos("id in(" & f_str_idNumerico(m_str_idReportes.Split(",")(int_valor)) & ")", "", "", f_str_empresaActual("ort_reporteTecnico"))
                    Else
                        dtt_reporte.Merge(ort_reporteTecnico.f_dttort_reporteTecnicos("id in(" & f_str_idNumerico(m_str_idReportes.Split(",")(int_valor)) & ")", "", "", f_str_empresaActual("ort_reporteTecnico")))
                    End If

                    int_valor += 1
                End While

            End If
            If dtt_reporte.Rows.Count > 0 Then
                ' The added column is filled from the first row of the report's distinct
                ' programmed users and stays null when the report has none.
                dtt_reporte.Columns.Add(New DataColumn("seg_usuario_nombre", GetType(String)))
                For Each dtr_valor As DataRow In dtt_reporte.Rows
                    Dim dtt_usuarios As DataTable = ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & dtr_valor("id"), "", "distinct id_usuario as id,seg_usuario_usuario,seg_usuario_nombre", f_str_empresaActual("ort_programacion"))
                    If dtt_usuarios.Rows.Count > 0 Then
                        dtr_valor("seg_usuario_nombre") = dtt_usuarios.Rows(0)("seg_usuario_nombre")
                    End If
                Next
            End If

            Dim int_numeroReg As Integer = 0
            If dtt_reporte.Rows.Count > 0 Then
                ' count(id) over all rows gives the number of loaded reports, which is shown next
                ' to the results label.
                int_numeroReg = CInt(dtt_reporte.Compute("count(id)", "1=1"))
            End If
            lbl_numeroREG.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "numeroresultados") & ":" & int_numeroReg

            grd_reportes.DataSource = dtt_reporte
            grd_reportes.DataBind()
        Else

            grd_reportes.Visible = False
        End If


    End Sub


    ''' <summary>
    ''' An empty id list gives an empty filter, and s_efectuarFiltroenTabla then hides the grid.
    ''' </summary>
    Private Function f_str_filtro() As String
        Dim str_filtro As String
        If m_str_idReportes = "" Then
            str_filtro = ""
        Else
            str_filtro = "id in (" & String.Join(",", Array.ConvertAll(Of String, String)(m_str_idReportes.Split(","c), AddressOf f_str_idNumerico)) & ")"
        End If
        Return str_filtro
    End Function

    Private Function f_str_idNumerico(ByVal p_str_id As String) As String
        Dim lng_id As Long
        ' Each entry is trimmed and parsed, so " 12" becomes "12" and a non-numeric entry becomes
        ' "0", which keeps the "id in" list numeric.
        If Long.TryParse(Trim(p_str_id), lng_id) Then
            Return lng_id.ToString
        End If
        Return "0"
    End Function

    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bti_aceptar.Click
        s_Guardar()
    End Sub

    Private Sub s_Guardar()
        Dim by_img As Byte() = f_by_obtenerFirma()
        Dim str_resultado As String = ""
        Dim int_reporte As Integer = 0
        ' The signing implementation is chosen by the current company and the authenticated
        ' client.
        Dim firmas As IFirmas = FabricaFirmas.f_obj_obtenerFirma(f_str_empresaActual, f_int_clienteAutenticado)
        ' Signs reports in list order. The loop stops at the first response whose part before "|"
        ' is not exito (the success answer of f_str_firmarObjeto), by pushing the index past the end.
        While int_reporte < m_str_idReportes.Split(",").Length
            ' With no captured image str_resultado stays empty, so the loop ends after its first
            ' pass and an empty message is shown.
            If Not by_img Is Nothing Then
                str_resultado = firmas.f_str_firmarObjeto(m_str_idReportes.Split(",")(int_reporte), "ort_reporteTecnico", "", by_img)
            End If
            If str_resultado.Contains("|") Then
                If str_resultado.Split("|")(0).Equals(samcore.respuesta.exito.ToString) Then
                    int_reporte = int_reporte + 1
                Else
                    int_reporte = m_str_idReportes.Split(",").Length + 1
                End If
            Else
                int_reporte = m_str_idReportes.Split(",").Length + 1
            End If

        End While

        ' Only the last response decides the message: success shows the confirmation text, and
        ' anything else shows the raw response. In every branch the workspace is hidden and accept
        ' is disabled.
        If str_resultado.Contains("|") Then
            If str_resultado.Split("|")(0).Equals(samcore.respuesta.exito.ToString) Then
                tr_worpace.Visible = False
                bti_aceptar.Enabled = False
                lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "confirmarFirmar")
                lbl_mensaje.Visible = True
            Else
                tr_worpace.Visible = False
                bti_aceptar.Enabled = False
                lbl_mensaje.Text = str_resultado
                lbl_mensaje.Visible = True
            End If
        Else
            tr_worpace.Visible = False
            bti_aceptar.Enabled = False
            lbl_mensaje.Text = str_resultado
            lbl_mensaje.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' hdd_image holds an image data URL, and the text after the case-insensitive "base64," marker
    ''' is decoded into the signature bytes. An empty field returns Nothing.
    ''' </summary>
    Private Function f_by_obtenerFirma() As Byte()
        Dim str_valorCampo As String
        str_valorCampo = hdd_image.Value

        Dim encoding As New System.Text.UTF8Encoding()
        Dim by_img As Byte() = Nothing
        If str_valorCampo <> "" Then
            If (Split(str_valorCampo, "base64,", -1, CompareMethod.Text).Length > 0) Then
                str_valorCampo = Split(str_valorCampo, "base64,", -1, CompareMethod.Text)(1)
                Dim bits As Byte() = encoding.GetBytes(str_valorCampo)

                Dim str_rutaArchivo As String = HttpContext.Current.Server.MapPath("../../archivos/temp/firma.jpg")
                ' This creates the temp folder under archivos if it does not exist yet.
                If Not Directory.Exists(Server.MapPath("../../archivos/temp")) Then
                    Directory.CreateDirectory(Server.MapPath("../../archivos/temp"))
                End If

                by_img = Convert.FromBase64String(str_valorCampo)
            End If
        End If
        Return by_img
    End Function

    Protected Sub grd_reportes_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grd_reportes.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then
            Dim hyp_reporte As HyperLink = DirectCast(e.Row.FindControl("hyp_reporte"), HyperLink)
            ' Each row links to its report form in a new window, using the id from the row's
            ' lbl_id label.
            hyp_reporte.NavigateUrl = f_str_sitioWeb() & "/forms/ort/ort_reporteTecnico.aspx?id=" & DirectCast(e.Row.FindControl("lbl_id"), Label).Text
            hyp_reporte.Target = "_blank"
        End If

    End Sub
End Class
End Namespace
