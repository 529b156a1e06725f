' Lets a user move a batch of documents to one target state and shows which of them qualify. The
' host passes "ids|stateId" to s_establecerParametro, which cleans the id list, keeps both values
' in ViewState and loads the grid. Loading the grid and closing the documents both load the
' documents the same way and apply the same related-document state test. Paging and the refresh
' button reload through the same path. The back button raises atras with the stored id list.
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_web


Namespace samm_componentes
    Partial Class controles_doc_cerrarDocumentos
        Inherits Componente

#Region "PROPIEDADES"
        ''' <summary>
        ''' Target state id, kept in ViewState across postbacks; if it was never set, the Nothing
        ''' value converts to 0.
        ''' </summary>
        Public Property a_int_idEstado() As Int32
            Get
                Return ViewState("a_int_idEstado")
            End Get
            Set(ByVal value As Int32)
                ViewState("a_int_idEstado") = value
            End Set
        End Property
        ''' <summary>
        ''' Comma-separated list of integer ids left by f_str_idsValidos; it drives every query in
        ''' this control.
        ''' </summary>
        Private Property m_str_idDocumentos() As String
            Get
                Return ViewState("m_str_idDocumentos")
            End Get
            Set(ByVal value As String)
                ViewState("m_str_idDocumentos") = value
            End Set
        End Property
#End Region

#Region " ATRAS "
        ''' <summary>
        ''' Raised with a CommandEventArgs whose name is "atras" and whose argument is the current
        ''' id list, so the host can return to that selection.
        ''' </summary>
        Public Event atras As EventHandler

        Protected Sub grd_ot_PageIndexChanging(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewPageEventArgs) Handles grd_documentos.PageIndexChanging
            ' Rebinding after the page change also recounts valid documents, and that count covers
            ' only the rows on the new page.
            grd_documentos.PageIndex = e.NewPageIndex
            s_efectuarFiltroenTabla()
        End Sub

        Private Sub s_atrasTab()
            RaiseEvent atras(Me, New CommandEventArgs("atras", m_str_idDocumentos))
        End Sub

        Protected Sub bti_atras_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_atras.Click
            s_atrasTab()
        End Sub
#End Region

        Protected Sub bti_actualizar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_actualizar.Click
            ' Rebuilds the original "ids|state" parameter, so the labels are reset, the result
            ' message is hidden and the grid is reloaded from the database.
            s_establecerParametro(m_str_idDocumentos & "|" & a_int_idEstado)
        End Sub

#Region "METODOS"
        ''' <summary>
        ''' Precondition: p_str must contain "|" and a numeric state after it; a missing part makes
        ''' index (1) out of range, and a non-numeric state fails the Int32 conversion. For example
        ''' "12, 7,abc|3" stores ids "12,7" and state 3.
        ''' </summary>
        Public Overrides Sub s_establecerParametro(ByVal p_str As String)
            ' The base class receives the raw id text, before invalid entries are dropped.
            MyBase.s_establecerParametro(p_str.Split("|")(0))
            m_str_idDocumentos = f_str_idsValidos(p_str.Split("|")(0))
            a_int_idEstado = p_str.Split("|")(1)
            s_inicializarControles()
            s_efectuarFiltroenTabla()
        End Sub

        ''' <summary>
        ''' Keeps only entries that parse as integers and writes them back in canonical form, so "
        ''' 0012 ,x,7" becomes "12,7"; an empty input gives "".
        ''' </summary>
        Private Function f_str_idsValidos(ByVal p_str_ids As String) As String
            Dim l_lst_ids As New List(Of String)
            Dim l_int_id As Integer
            For Each l_str_id As String In p_str_ids.Split(",")
                If Integer.TryParse(l_str_id.Trim(), l_int_id) Then
                    l_lst_ids.Add(CStr(l_int_id))
                End If
            Next
            Return String.Join(",", l_lst_ids)
        End Function

        Private Sub s_inicializarControles()
            lbl_notas.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_estadotipodocumento_notas")
            lbl_codigo.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_documento_codigo")
            chb_cambiarCodigo.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "cambiarEnTodos")
            lbl_mensaje.Visible = False
        End Sub

        ''' <summary>
        ''' Fills the grid with the selected documents and shows the total count; if no valid ids
        ''' are left, the grid is hidden instead.
        ''' </summary>
        Private Sub s_efectuarFiltroenTabla()
            Dim l_str_filtro As String = f_str_filtro()
            Dim l_dtt_documentos As DataTable = Nothing
            Dim i As Integer = 0
            If l_str_filtro <> "" Then
                grd_documentos.Visible = True
                ' Fewer than 50 ids use one "id in (...)" query. From 50 ids up, each id is
                ' queried alone and the results are merged into the first table.
                If m_str_idDocumentos.Split(",").Length < 50 Then
                    l_dtt_documentos = doc_documento.f_dttdoc_documentos(f_str_filtro, "", "id,prefijo,documento_numero,fecha_fh", f_str_empresaActual("doc_documento"))
                Else
                    While i < m_str_idDocumentos.Split(",").Length
                        If i = 0 Then
                            l_dtt_documentos = doc_documento.f_dttdoc_documentos("id in(" + m_str_idDocumentos.Split(",")(i) + ")", "", "id,prefijo,documento_numero,fecha_fh", f_str_empresaActual("doc_documento"))
                        Else
                            l_dtt_documentos.Merge(doc_documento.f_dttdoc_documentos("id in(" + m_str_idDocumentos.Split(",")(i) + ")", "", "id,prefijo,documento_numero,fecha_fh", f_str_empresaActual("doc_documento")))
                        End If
                        i = i + 1
                    End While
                End If
                Dim l_int_cantidad As Integer = 0
                If l_dtt_documentos.Rows.Count > 0 Then
                    ' Counts rows with a non-null id across the whole loaded table, not only the
                    ' visible page.
                    l_int_cantidad = l_dtt_documentos.Compute("count(id)", "1=1")
                End If
                lbl_numeroREG.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "numeroresultados") + ":" + CStr(l_int_cantidad)
                grd_documentos.DataSource = l_dtt_documentos
                grd_documentos.DataBind()
                ' Must run after DataBind because it reads the controls in the rows that were just
                ' created.
                s_propiedadesDocumentos()
            Else
                grd_documentos.Visible = False
            End If
            ' Set on every load, whether or not the grid is shown.
            lblMensajeNoCierra.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "documentoNoPuedeCerrar")
        End Sub
        ''' <summary>
        ''' For each visible row, loads the documents whose id_documento points to this row's
        ''' document and counts this document as valid when they pass the state test; the imbCerrar
        ''' image stays visible only on rows that are not counted.
        ''' </summary>
        Private Sub s_propiedadesDocumentos()
            Dim l_lbl_id As Label
            Dim l_img_cerrar As Image
            Dim i As Integer = 0
            Dim l_int_good As Integer = 0
            For Each item As GridViewRow In grd_documentos.Rows
                l_lbl_id = item.FindControl("lbl_id")
                Dim l_hyp_documento As HyperLink = item.FindControl("hyp_documento")
                l_img_cerrar = item.FindControl("imbCerrar")
                Dim l_preliquidacion As New doc_documento(l_lbl_id.Text, f_int_usuarioActual())
                Dim l_dtt_doc_documentos As DataTable = doc_documento.f_dttdoc_documentos("id_documento=" & l_preliquidacion.a_int_id, "", "id,doc_subtipoDocumento_id_tipoDocumento as id_tipoDocumento,isnull(doc_estadotipodocumento_estadotipoDocumento_codigo,'') as estado_codigo", f_str_empresaActual())
                If l_dtt_doc_documentos.Rows.Count > 0 Then
                    If l_dtt_doc_documentos.Rows.Count > 0 Then
                        Dim l_int_good2 As Integer = 0
                        Dim l_int_good3 As Integer = 0
                        For Each l_dr_docDocumento As DataRow In l_dtt_doc_documentos.Rows
                            ' good2 counts related rows in CER, or in APR when their type is
                            ' fac_factura_proveedor. good3 counts those rows as well as rows in
                            ' CAN, and fac_factura_proveedor rows in PER.
                            If l_dr_docDocumento("estado_codigo") = "CER" Then
                                l_int_good2 = l_int_good2 + 1
                                l_int_good3 = l_int_good3 + 1
                            ElseIf l_dr_docDocumento("id_tipoDocumento") = enu_tipoDocumento.fac_factura_proveedor And l_dr_docDocumento("estado_codigo") = "APR" Then
                                l_int_good2 = l_int_good2 + 1
                                l_int_good3 = l_int_good3 + 1
                            End If
                            If l_dr_docDocumento("estado_codigo") = "CAN" Then
                                l_int_good3 = l_int_good3 + 1
                            ElseIf l_dr_docDocumento("id_tipoDocumento") = enu_tipoDocumento.fac_factura_proveedor And (l_dr_docDocumento("estado_codigo") = "PER" Or l_dr_docDocumento("estado_codigo") = "CAN") Then
                                l_int_good3 = l_int_good3 + 1
                            End If
                        Next
                        ' Valid only when every related row falls in the good3 set and at least
                        ' one is in the good2 set. For example CER+CAN gives good2=1 and good3=2
                        ' of 2, so it is valid; CAN+CAN gives good2=0, so it is not; CER plus any
                        ' other code gives good3=1 of 2, so it is not.
                        If l_int_good3 = l_dtt_doc_documentos.Rows.Count And l_int_good2 > 0 Then
                            l_img_cerrar.Visible = False
                            i = i + 1
                        Else
                            l_int_good = l_int_good + 1
                        End If
                    End If
                Else
                    ' A document with no related rows is always counted as valid.
                    i = i + 1
                    l_img_cerrar.Visible = False
                End If
            Next
            ' Appends the valid count to the total set earlier. The valid count covers only this
            ' page's rows, so it can be lower than the total.
            lbl_numeroREG.Text = lbl_numeroREG.Text + " " + f_str_textoDesdeArchivoRecurso("res_etiquetas", "numdocumentosvalidos") + ":" + CStr(i)
            lbl_numeroREG2.Text = lbl_numeroREG.Text
        End Sub
        ''' <summary>
        ''' Returns "" when no ids remain, which callers treat as "nothing to show"; otherwise the
        ''' SQL condition, for example "id in (12,7)".
        ''' </summary>
        Private Function f_str_filtro() As String
            If m_str_idDocumentos = "" Then
                f_str_filtro = ""
            Else
                f_str_filtro = "id in (" + m_str_idDocumentos + ")"
            End If
        End Function
#End Region

        Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
            s_cerrarDocumentos()
        End Sub
        ''' <summary>
        ''' Reloads every selected document rather than reading the grid, so documents on other
        ''' pages are processed too. It then applies the same test as s_propiedadesDocumentos and
        ''' changes the state of each document that qualifies.
        ''' </summary>
        Private Sub s_cerrarDocumentos()
            Dim l_dtt_documentos As DataTable = Nothing
            Dim i As Integer = 0
            Dim l_str_muestra As String = ""
            If m_str_idDocumentos = "" Then
                ' An empty table skips the loop, so an empty selection reports success.
                l_dtt_documentos = New DataTable
            ElseIf m_str_idDocumentos.Split(",").Length < 50 Then
                l_dtt_documentos = doc_documento.f_dttdoc_documentos(f_str_filtro, "", "id,prefijo,documento_numero,fecha_fh", f_str_empresaActual("doc_documento"))
            Else
                While i < m_str_idDocumentos.Split(",").Length
                    If i = 0 Then
                        l_dtt_documentos = doc_documento.f_dttdoc_documentos("id in(" + m_str_idDocumentos.Split(",")(i) + ")", "", "id,prefijo,documento_numero,fecha_fh", f_str_empresaActual("doc_documento"))
                    Else
                        l_dtt_documentos.Merge(doc_documento.f_dttdoc_documentos("id in(" + m_str_idDocumentos.Split(",")(i) + ")", "", "id,prefijo,documento_numero,fecha_fh", f_str_empresaActual("doc_documento")))
                    End If
                    i = i + 1
                End While
            End If
            If l_dtt_documentos.Rows.Count > 0 Then
                For Each registro As DataRow In l_dtt_documentos.Rows
                    Dim l_preliquidacion As New doc_documento(registro("id"), f_int_usuarioActual())
                    Dim l_dtt_doc_documentos As DataTable = doc_documento.f_dttdoc_documentos("id_documento=" & l_preliquidacion.a_int_id, "", "id,doc_subtipoDocumento_id_tipoDocumento as id_tipoDocumento,isnull(doc_estadotipodocumento_estadotipoDocumento_codigo,'') as estado_codigo", f_str_empresaActual())
                    If l_dtt_doc_documentos.Rows.Count > 0 Then
                        Dim l_int_good2 As Integer = 0
                        Dim l_int_good3 As Integer = 0
                        For Each l_dr_docDocumento As DataRow In l_dtt_doc_documentos.Rows
                            If l_dr_docDocumento("estado_codigo") = "CER" Then
                                l_int_good2 = l_int_good2 + 1
                                l_int_good3 = l_int_good3 + 1
                            ElseIf l_dr_docDocumento("id_tipoDocumento") = enu_tipoDocumento.fac_factura_proveedor And l_dr_docDocumento("estado_codigo") = "APR" Then
                                l_int_good2 = l_int_good2 + 1
                                l_int_good3 = l_int_good3 + 1
                            End If
                            If l_dr_docDocumento("estado_codigo") = "CAN" Then
                                l_int_good3 = l_int_good3 + 1
                            ElseIf l_dr_docDocumento("id_tipoDocumento") = enu_tipoDocumento.fac_factura_proveedor And (l_dr_docDocumento("estado_codigo") = "PER" Or l_dr_docDocumento("estado_codigo") = "CAN") Then
                                l_int_good3 = l_int_good3 + 1
                            End If
                        Next
                        If l_int_good3 = l_dtt_doc_documentos.Rows.Count And l_int_good2 > 0 Then
                            ' Each state change returns a text; non-empty texts are appended and
                            ' turn the final message into an error.
                            l_str_muestra = l_str_muestra & f_str_cambiarDeEstado(registro("id"))
                        End If
                    Else
                        ' As in the grid, a document with no related rows qualifies without
                        ' further checks.
                        l_str_muestra = l_str_muestra & f_str_cambiarDeEstado(registro("id"))
                    End If
                Next
            End If
            lbl_mensaje.Visible = True
            ' Success is shown only when every call returned "", including when no document
            ' qualified.
            If l_str_muestra = "" Then
                lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "actualizacionSatisfactoria")
            Else
                lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "errorProceso") + vbNewLine + l_str_muestra
            End If
        End Sub
        ''' <summary>
        ''' Applies the form's notes and code to one document and asks the Documento logic to move
        ''' it to a_int_idEstado; the returned text is "" when the caller should count it as
        ''' success.
        ''' </summary>
        Private Function f_str_cambiarDeEstado(ByVal p_int_idDocumento As Integer) As String
            f_str_cambiarDeEstado = ""
            Dim l_seg As New Seguridad
            l_seg.s_setPermisos(f_str_rolActual())
            Dim l_doc As New doc_documento(p_int_idDocumento, f_int_usuarioActual)
            Dim l_str_estadoNotas As String = txt_notas.Text
            ' With the checkbox ticked, the typed code overwrites the existing code on every
            ' document. Otherwise it only fills documents whose code is empty.
            If chb_cambiarCodigo.Checked Then
                l_doc.a_str_documento_codigo = txt_codigo.Text
            Else
                If l_doc.a_str_documento_codigo = "" Then
                    l_doc.a_str_documento_codigo = txt_codigo.Text
                End If
            End If
            Dim l_doc_logica As New Documento
            f_str_cambiarDeEstado = l_doc_logica.f_str_cambiarEstadoDocumento(l_doc, a_int_idEstado, f_str_empresaActual("doc_documento"), f_str_licencia(True), f_int_usuarioActual, f_str_empresaActual("gen_config"), f_str_empresaActual("doc_estadoTipoDocumento"), l_str_estadoNotas, DateTime.MinValue, True, Nothing, Nothing, Nothing, True)
        End Function
        Private Function f_str_notaCambioEstado(ByVal p_preliquidacion As doc_documento) As String
            ' Builds text of the form "<label> <prefix> - <number> <notes>".
            f_str_notaCambioEstado = f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "cierreMasivoPreliquidacion") + " " + p_preliquidacion.a_str_prefijo + " - " + CStr(p_preliquidacion.a_int_documento_numero) + " " + txt_notas.Text
        End Function

        Protected Sub grd_documentos_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grd_documentos.RowDataBound
            If e.Row.RowType = DataControlRowType.DataRow Then
                Dim l_hyp_documento As HyperLink = e.Row.FindControl("hyp_documento")
                ' The page name comes from the enum name of the document's type, for example
                ' ".../forms/doc/doc_documento_fac_factura_proveedor.aspx?id=15". A type value
                ' with no enum member would give its number in the name instead.
                l_hyp_documento.NavigateUrl = f_str_sitioWeb() + "/forms/doc/doc_documento_" + CStr(CType(New doc_documento(CType(CType(e.Row.FindControl("lbl_id"), Label).Text, Int32), -1).a_int_id_tipodocumento(), samm_logica.enu_tipoDocumento).ToString()) + ".aspx?id=" + CType(e.Row.FindControl("lbl_id"), Label).Text
            End If
        End Sub
    End Class
End Namespace
