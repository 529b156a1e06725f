' Lets a user move a batch of documents, given as a comma-separated id list, to a new state chosen
' from a dropdown. s_establecerParametro receives "ids|estado", keeps only the numeric ids in
' ViewState and then loads the documents into the grid. It counts how many of them qualify and
' fills the state list from the first document's available states. The accept button then sends
' each document through the state-change call and gathers any messages. The back button raises
' atras with the id list, so the host can return to where it came from.
Imports controles
Imports samm_logica.Aplicacion
Imports samm_logica
Imports System.Data
Imports System.Web.UI.WebControls
Imports capadatos
Imports website.samm_web
Namespace samm_componentes
Partial Class controles_doc_cambiarEstadoDocumentos
    Inherits Componente

    ''' <summary>
    ''' Kept in ViewState so it survives postbacks. It is overwritten from the dropdown before each
    ''' change is applied.
    ''' </summary>
    Public Property a_int_idEstado() As Integer
        Get
            Return ViewState("a_int_idEstado")
        End Get
        Set(ByVal p_int_idEstado As Integer)
            ViewState("a_int_idEstado") = p_int_idEstado
        End Set
    End Property

    ''' <summary>
    ''' Cleaned comma-separated document ids, kept in ViewState. The filter, the per-id queries and
    ''' the atras event all read it.
    ''' </summary>
    Private Property m_str_idDocumentos() As String
        Get
            Return ViewState("m_str_idDocumentos")
        End Get
        Set(p_str_idDocumentos As String)
            ViewState("m_str_idDocumentos") = p_str_idDocumentos
        End Set
    End Property

    ''' <summary>
    ''' Raised with a CommandEventArgs whose name is "atras" and whose argument is the current id
    ''' list, so the host can restore its own view.
    ''' </summary>
    Public Event atras As EventHandler

    ''' <summary>
    ''' The grid is rebound from the database rather than from a cached table, so every page change
    ''' runs the queries again.
    ''' </summary>
    Protected Sub grd_ot_PageIndexChanging(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewPageEventArgs) Handles grd_documentos.PageIndexChanging
        grd_documentos.PageIndex = e.NewPageIndex
        s_efectuarFiltroenTabla()
    End Sub

    Private Sub s_atrasTab()
        RaiseEvent atras(Me, New CommandEventArgs("atras", m_str_idDocumentos))
    End Sub

    Protected Sub bti_atras_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_atras.Click
        s_atrasTab()
    End Sub

    ''' <summary>
    ''' Rebuilds the "ids|estado" string from ViewState and reruns the full setup, refreshing the
    ''' grid, the counts and the states.
    ''' </summary>
    Protected Sub bti_actualizar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_actualizar.Click
        s_establecerParametro(m_str_idDocumentos & "|" & a_int_idEstado)
    End Sub

    ''' <summary>
    ''' The base receives the raw id part, before cleaning. For "12, x,7|3" the ids become "12,7"
    ''' and the state becomes 3. Input with no "|" makes index 1 fail.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(p_str As String)
        MyBase.s_establecerParametro(p_str.Split("|"c)(0))
        m_str_idDocumentos = f_str_idsValidos(p_str.Split("|"c)(0))
        a_int_idEstado = CInt(p_str.Split("|"c)(1))
        s_inicializarControles()
        s_efectuarFiltroenTabla()
    End Sub

    ''' <summary>
    ''' Drops every entry that is not an integer after trimming and writes each one in canonical
    ''' form. For example, " 5,abc,07" gives "5,7", and an all-invalid input gives "".
    ''' </summary>
    Private Function f_str_idsValidos(p_str_ids As String) As String
        Dim l_lst_ids As New List(Of String)
        For Each l_str_id As String In p_str_ids.Split(","c)
            Dim l_int_id As Integer = 0
            If Integer.TryParse(l_str_id.Trim(), l_int_id) Then
                l_lst_ids.Add(l_int_id.ToString())
            End If
        Next
        Return String.Join(",", l_lst_ids)
    End Function

    ''' <summary>
    ''' Resets the message label, so a result from an earlier accept is hidden after a refresh.
    ''' </summary>
    Private Sub s_inicializarControles()
        chk_comentario.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "guardarComentario")
        lbl_notas.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_estadotipodocumento_notas")
        lbl_mensaje.Visible = False
    End Sub

    Private Sub s_efectuarFiltroenTabla()
        Dim dttdocumentos As New DataTable
        Dim dtt_estados As New DataTable
        Dim l_int_rows As Integer = 0
        Dim l_str_filtro As String = f_str_filtro()
        If l_str_filtro <> "" Then
            grd_documentos.Visible = True
            ' Fewer than 50 ids go into one IN query. From 50 up, each id is fetched on its own
            ' and merged into the first table, so 60 ids mean 60 queries.
            If m_str_idDocumentos.Split(",").Length < 50 Then
                dttdocumentos = samm_datos.doc_documento.f_dttdoc_documentos(f_str_filtro(), "", "id,prefijo,documento_numero,fecha_fh,doc_subtipoDocumento_id_tipoDocumento as id_tipoDocumento", web.f_str_empresaActual("doc_documento"))
            Else
                While l_int_rows < m_str_idDocumentos.Split(",").Length
                    If l_int_rows = 0 Then
                        dttdocumentos = samm_datos.doc_documento.f_dttdoc_documentos("id in(" & m_str_idDocumentos.Split(",")(l_int_rows) & ")", "", "id,prefijo,documento_numero,fecha_fh,doc_subtipoDocumento_id_tipoDocumento as id_tipoDocumento", web.f_str_empresaActual("doc_documento"))
                    Else
                        dttdocumentos.Merge(samm_datos.doc_documento.f_dttdoc_documentos("id in(" & m_str_idDocumentos.Split(",")(l_int_rows) & ")", "", "id,prefijo,documento_numero,fecha_fh,doc_subtipoDocumento_id_tipoDocumento as id_tipoDocumento", web.f_str_empresaActual("doc_documento")))
                    End If
                    l_int_rows += 1
                End While
            End If
            Dim l_int_recordCount As Integer = 0
            If dttdocumentos.Rows.Count > 0 Then
                ' Compute returns an Object that is narrowed to Integer here. The guard skips it
                ' on an empty table.
                l_int_recordCount = dttdocumentos.Compute("count(id)", "1=1")
            End If
            ' Set before s_propiedadesDocumentos, which appends the valid-document count to this
            ' same text.
            lbl_numeroREG.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "numeroresultados") & ":" & l_int_recordCount
            grd_documentos.DataSource = dttdocumentos
            grd_documentos.DataBind()
            s_propiedadesDocumentos()
        Else
            grd_documentos.Visible = False
        End If
        ' The state list comes only from the first returned row's document. All selected documents
        ' are offered that document's allowed states for the current user, company and role.
        Dim l_str_tipodocumento As String = ""
        If Not dttdocumentos Is Nothing Then
            If dttdocumentos.Rows.Count > 0 Then
                l_str_tipodocumento = dttdocumentos.Rows(0)("id_tipoDocumento").ToString
                dtt_estados = Documento.f_dtt_estadosDocumentoActual(CInt(dttdocumentos.Rows(0)("id").ToString), web.f_int_usuarioActual(), web.f_str_empresaActual("doc_estadoTipoDocumento_subtipodocumento"), web.f_str_rolActual())
            End If
        End If
        Dim dtt_estadosExterno As New DataTable
        dtt_estadosExterno.Columns.Add("estado")
        dtt_estadosExterno.Columns.Add("id")
        ' Leaves out any state whose name contains "cerr" or "cierr", ignoring case, so these
        ' states cannot be picked here.
        For Each l_row As DataRow In dtt_estados.Rows
            If l_row("estado").ToString().IndexOf("cerr", 0, StringComparison.CurrentCultureIgnoreCase) > -1 Or l_row("estado").ToString().IndexOf("cierr", 0, StringComparison.CurrentCultureIgnoreCase) > -1 Then
            Else
                Dim l_row_new As DataRow = dtt_estadosExterno.NewRow
                l_row_new("estado") = l_row("estado")
                l_row_new("id") = l_row("id")
                dtt_estadosExterno.Rows.Add(l_row_new)
            End If
        Next
        drp_estados.DataSource = dtt_estadosExterno
        drp_estados.DataTextField = "estado"
        ' DataTable column lookup ignores case, so "ID" binds to the "id" column added above.
        drp_estados.DataValueField = "ID"
        drp_estados.DataBind()
        lblMensajeNoCierra.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "documentoNoPuedeCerrar")

    End Sub
    ''' <summary>
    ''' For each document in the rows currently bound to the grid, it reads the documents whose
    ''' id_documento points to it and decides whether that document counts as modifiable. The total
    ''' is appended to both count labels.
    ''' </summary>
    Private Sub s_propiedadesDocumentos()
        Dim l_lbl_id As Label
        Dim l_int_documentosModificar As Integer = 0
        Dim l_int_documentosNoModificar As Integer = 0
        For Each row As GridViewRow In grd_documentos.Rows
            l_lbl_id = DirectCast(row.FindControl("lbl_id"), Label)
            Dim l_hyp_documento As HyperLink = DirectCast(row.FindControl("hyp_documento"), HyperLink)
            Dim l_o_doc As New samm_datos.doc_documento(CInt(l_lbl_id.Text), web.f_int_usuarioActual())
            Dim l_dtt_historial As DataTable = samm_datos.doc_documento.f_dttdoc_documentos("id_documento=" & l_o_doc.a_int_id, "", "id,doc_subtipoDocumento_id_tipoDocumento as id_tipoDocumento,isnull(doc_estadotipodocumento_estadotipoDocumento_codigo,'') as estado_codigo", web.f_str_empresaActual())
            If l_dtt_historial.Rows.Count > 0 Then
                If l_dtt_historial.Rows.Count > 0 Then
                    ' A CER row, or an APR row on a sales invoice, adds to both counters. A CAN
                    ' row, or a PER row on a sales invoice, adds only to the cancelled counter.
                    ' Rows [CER, CAN] give closed 1 and cancelled 2, which equals the row count,
                    ' so the document qualifies. Rows [CAN, CAN] give closed 0, so it does not.
                    Dim l_int_documentos_cerrado As Integer = 0
                    Dim l_int_documentos_cancelado As Integer = 0
                    For Each l_doc As DataRow In l_dtt_historial.Rows
                        If l_doc("estado_codigo") = "CER" Then
                            l_int_documentos_cerrado += 1
                            l_int_documentos_cancelado += 1
                        ElseIf l_doc("id_tipoDocumento") = enu_tipoDocumento.FacturaVenta And l_doc("estado_codigo") = "APR" Then
                            l_int_documentos_cerrado += 1
                            l_int_documentos_cancelado += 1

                        End If
                        If l_doc("estado_codigo") = "CAN" Then
                            l_int_documentos_cancelado += 1
                        ElseIf l_doc("id_tipoDocumento") = enu_tipoDocumento.FacturaVenta And (l_doc("estado_codigo") = "PER" Or l_doc("estado_codigo") = "CAN") Then
                            l_int_documentos_cancelado += 1
                        End If
                    Next
                    If l_int_documentos_cancelado = l_dtt_historial.Rows.Count And l_int_documentos_cerrado > 0 Then
                        l_int_documentosModificar += 1
                    Else
                        l_int_documentosNoModificar += 1
                    End If

                End If
            Else
                ' A document with no linked rows counts as modifiable.
                l_int_documentosModificar += 1
            End If
        Next
        lbl_numeroREG.Text &= " " & web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "numdocumentosvalidos") & ":" & l_int_documentosModificar
        lbl_numeroREG2.Text = lbl_numeroREG.Text
    End Sub

    ''' <summary>
    ''' Returns "" when there are no ids, and s_efectuarFiltroenTabla then hides the grid.
    ''' </summary>
    Private Function f_str_filtro() As String

        If m_str_idDocumentos = "" Then
            Return ""
        Else
            Dim l_str_filtro As String
            l_str_filtro = "id in (" & m_str_idDocumentos & ")"
            Return l_str_filtro
        End If
    End Function


    Protected Sub bti_aceptar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        s_cambiarEstadoDocumentos()

    End Sub

    Private Sub s_cambiarEstadoDocumentos()
        Dim l_dttDocumentos As DataTable = Nothing
        Dim l_int_rows As Integer = 0
        Dim l_str_text As String = ""
        ' Reloads the documents with the same 50-id split used for display, so the change covers
        ' every selected id and not just the visible page.
        If m_str_idDocumentos.Split(",").Length < 50 Then
            l_dttDocumentos = samm_datos.doc_documento.f_dttdoc_documentos(f_str_filtro(), "", "id,prefijo,documento_numero,fecha_fh,doc_subtipoDocumento_id_tipoDocumento as id_tipoDocumento", web.f_str_empresaActual("doc_documento"))
        Else
            While l_int_rows < m_str_idDocumentos.Split(",").Length
                If l_int_rows = 0 Then
                    l_dttDocumentos = samm_datos.doc_documento.f_dttdoc_documentos("id in(" & m_str_idDocumentos.Split(",")(l_int_rows) & ")", "", "id,prefijo,documento_numero,fecha_fh,doc_subtipoDocumento_id_tipoDocumento as id_tipoDocumento", web.f_str_empresaActual("doc_documento"))
                Else
                    l_dttDocumentos.Merge(samm_datos.doc_documento.f_dttdoc_documentos("id in(" & m_str_idDocumentos.Split(",")(l_int_rows) & ")", "", "id,prefijo,documento_numero,fecha_fh,doc_subtipoDocumento_id_tipoDocumento as id_tipoDocumento", web.f_str_empresaActual("doc_documento")))
                End If
                l_int_rows += 1
            End While
        End If
        ' Stops before any change when nothing is selected, for example when every state was
        ' filtered out of the list.
        If drp_estados.SelectedValue = "" Then
            lbl_mensaje.Visible = True
            lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "errorProceso")
            Return
        End If
        a_int_idEstado = CInt(drp_estados.SelectedValue)
        If l_dttDocumentos.Rows.Count > 0 Then
            For Each l_doc As DataRow In l_dttDocumentos.Rows
                ' An empty result means success. Any other text is one document's message, and
                ' messages are joined line by line into the final report.
                Dim l_str_resultado As String = f_str_cambiarDeEstado(CInt(l_doc("id")))
                If l_str_resultado <> "" Then
                    l_str_text &= If(l_str_text = "", "", vbNewLine) & l_str_resultado
                End If
            Next
        End If
        lbl_mensaje.Visible = True
        If l_str_text = "" Then
            lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "actualizacionSatisfactoria")
            ' After a fully successful run the button is disabled, so the same batch cannot be
            ' applied again from this view.
            bti_aceptar.Enabled = False
        Else
            lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "errorProceso") & vbNewLine & l_str_text
        End If
    End Sub
    ''' <summary>
    ''' If the target state has mail-sending rows, no change is made and the "flujoCorreo" message
    ''' is returned for this document instead. Otherwise the document is loaded and passed to the
    ''' state-change API with the notes text and the save-comment checkbox. The API's returned text
    ''' is passed back unchanged.
    ''' </summary>
    Private Function f_str_cambiarDeEstado(p_int_idDocumento As Integer) As String
        Dim l_o_seguridad As New Seguridad
        a_int_idEstado = CInt(drp_estados.SelectedValue)
        l_o_seguridad.s_setPermisos(web.f_str_rolActual())
        Dim l_dtt_correos As DataTable = New samm_datos.doc_estadoTipoDocumento(web.f_int_usuarioActual()) With {.a_int_id = a_int_idEstado}.f_dtt_envioCorreos("")
        Dim l_str_resultado As String
        If l_dtt_correos.Rows.Count > 0 Then
            l_str_resultado = f_str_textoRecurso("res_mensajes", "flujoCorreo")
        Else
            Dim l_o_documento As samm_datos.doc_documento = New samm_datos.doc_documento(p_int_idDocumento, web.f_int_usuarioActual())
            Dim l_str_comentario = txt_notas.Text
            l_str_resultado = New Documento().f_str_cambiarEstadoDocumentoAPI(l_o_documento, a_int_idEstado, web.f_str_empresaActual("doc_documento"), web.f_str_licencia(True), web.f_int_usuarioActual(), web.f_str_empresaActual("doc_documento"), web.f_str_empresaActual("doc_documento"), chk_comentario.Checked, l_str_comentario, Date.MinValue, True, Nothing, Nothing, Nothing, True, "", System.Web.HttpContext.Current.Session.SessionID, True, False)
        End If
        Return l_str_resultado
    End Function
    Protected Sub grd_documentos_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grd_documentos.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then
            Dim l_hdn_enlace As HyperLink = CType(e.Row.FindControl("hyp_documento"), HyperLink)
            ' Builds the link from the site root, the name of the document's type enum and its id.
            ' For example, a sales invoice with id 15 points to
            ' "/forms/doc/doc_documento_FacturaVenta.aspx?id=15". A type value with no enum name
            ' would show up as its number instead.
            l_hdn_enlace.NavigateUrl = web.f_str_sitioWeb() & "/forms/doc/doc_documento_" & CType(New samm_datos.doc_documento(CInt(CType(e.Row.FindControl("lbl_id"), Label).Text), -1).a_int_id_tipodocumento, samm_logica.enu_tipoDocumento).ToString & ".aspx?id=" & CType(e.Row.FindControl("lbl_id"), Label).Text
        End If
    End Sub
End Class
End Namespace
