' Builds a step that shows pending items for a document. The input is either a document id or a
' ready-made "type|client|" string. It lists reminder comments still flagged to be remembered. For
' an ot raised from a solicitud, it also lists other ot records on the same equipment that are
' still under warranty. s_establecerParametro drives the load and sets m_bol_hayPendientes through
' s_comentariosPendientes and s_otsGarantia; if neither finds anything, the accept event fires at
' once. On save, imbGuardar_Click calls s_guardarInfo to clear ticked reminders and link the
' chosen warranty ot, then runs sugeridos, which can stop the accept event.
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_logica
Imports Web = website.samm_web.web

Namespace samm_componentes
Partial Class controles_doc_pop_pendientes
    Inherits Componente

    ''' <summary>
    ''' True once s_comentariosPendientes or s_otsGarantia finds rows to show. Neither ever sets it
    ''' back to False, so s_establecerParametro resets it before calling them.
    ''' </summary>
    Private m_bol_hayPendientes As Boolean

    ''' <summary>
    ''' A parameter containing "|" is passed to sugeridos as is and leaves a_int_idRegistro
    ''' unchanged. Anything else is taken as the document id, and the string is built from that
    ''' document: type name "X" and client 15 give "X|15|".
    ''' </summary>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        Dim str_tipo As String = ""

        If p_str.Contains("|") Then
            str_tipo = p_str
        Else
            MyBase.s_establecerParametro(p_str)
            Me.a_int_idRegistro = p_str

            Dim doc_documento = New capadatos.samm_datos.doc_documento(Me.a_int_idRegistro, -1)
            str_tipo = New capadatos.samm_datos.doc_tipoDocumento(doc_documento.a_int_id_tipodocumento(), -1).a_str_tipoDocumento + "|" + CStr(doc_documento.a_int_id_tercero_cliente) + "|"
        End If

        ' Must be reset here, because both loaders below only ever set it to True.
        Me.m_bol_hayPendientes = False
        Call s_comentariosPendientes()
        Call Me.s_otsGarantia()
        ' With nothing to review, accept fires straight away with argument 0 instead of the record
        ' id, yet sugeridos below is still bound.
        If Not Me.m_bol_hayPendientes Then
            MyBase.OnAceptar(Me.imbGuardar, New CommandEventArgs("pendientes", 0))
        End If

        With Me.sugeridos
            .str_valores = str_tipo
            .s_enlazar(Me.a_int_idRegistro)
        End With
    End Sub

    ''' <summary>
    ''' Chooses the comment filter by document type. An ot or solicitud whose equipment id is above
    ''' zero matches reminders on any active ot, solicitud or cotizacion of that equipment; without
    ''' equipment it falls back to the document's client. Other types use the client when
    ''' a_bol_esSalida is set and the supplier otherwise. Only comments with recordar=1 are read.
    ''' </summary>
    Public Sub s_comentariosPendientes()
        Dim doc_documento As New capadatos.samm_datos.doc_documento(a_int_idRegistro, -1)
        Dim doc_tipoDocumento As samm_logica.enu_tipoDocumento = doc_documento.a_int_id_tipodocumento
        Dim dtt_comentarios As DataTable = Nothing
        Dim int_equipo As Integer = 0
        Dim int_idTercero As Integer = 0

        Dim str_descripcion As String = String.Empty
        If doc_tipoDocumento = enu_tipoDocumento.ot Then
            int_equipo = New capadatos.samm_datos.doc_documento_ot(a_int_idRegistro, -1).a_int_id_equipo
            If int_equipo > 0 Then
                dtt_comentarios = capadatos.samm_datos.doc_documentoComentario.f_dttdoc_documentoComentarios("recordar=1 and (id_documento in(select id from [doc_documento.ot] where active=1 and id_equipo=" & int_equipo.ToString & ") or id_documento in(select id from [doc_documento.solicitud] where active=1 and id_equipo=" & int_equipo.ToString & ") or id_documento in(select id from [doc_documento.cotizacion] where active=1 and id_equipo=" & int_equipo.ToString & ") )", "", "id,comentario,fechaCreacion,[doc_documento_prefijo]+'-'+cast([doc_documento_documento_numero]as varchar(200)) as documento", Web.f_str_empresaActual("doc_pendienteDocumento"))
            Else
                int_idTercero = doc_documento.a_int_id_tercero_cliente
                dtt_comentarios = capadatos.samm_datos.doc_documentoComentario.f_dttdoc_documentoComentarios("recordar=1 and doc_documento_id_tercero_cliente=" & int_idTercero.ToString, "", "id,comentario,fechaCreacion,[doc_documento_prefijo]+'-'+cast([doc_documento_documento_numero]as varchar(200)) as documento", Web.f_str_empresaActual("doc_pendienteDocumento"))
            End If
        ElseIf doc_tipoDocumento = enu_tipoDocumento.solicitud Then
            int_equipo = New capadatos.samm_datos.doc_documento_solicitud(a_int_idRegistro, -1).a_int_id_equipo
            If int_equipo > 0 Then
                dtt_comentarios = capadatos.samm_datos.doc_documentoComentario.f_dttdoc_documentoComentarios("recordar=1 and (id_documento in(select id from [doc_documento.ot] where active=1 and id_equipo=" & int_equipo.ToString & ") or id_documento in(select id from [doc_documento.solicitud] where active=1 and id_equipo=" & int_equipo.ToString & ") or id_documento in(select id from [doc_documento.cotizacion] where active=1 and id_equipo=" & int_equipo.ToString & ") )", "", "id,comentario,fechaCreacion,[doc_documento_prefijo]+'-'+cast([doc_documento_documento_numero]as varchar(200)) as documento", Web.f_str_empresaActual("doc_pendienteDocumento"))
            Else
                int_idTercero = doc_documento.a_int_id_tercero_cliente
                dtt_comentarios = capadatos.samm_datos.doc_documentoComentario.f_dttdoc_documentoComentarios("recordar=1 and doc_documento_id_tercero_cliente=" & int_idTercero.ToString, "", "id,comentario,fechaCreacion,[doc_documento_prefijo]+'-'+cast([doc_documento_documento_numero]as varchar(200)) as documento", Web.f_str_empresaActual("doc_pendienteDocumento"))
            End If
        Else
            If New capadatos.samm_datos.doc_tipoDocumento(doc_tipoDocumento, -1).a_bol_esSalida Then
                int_idTercero = doc_documento.a_int_id_tercero_cliente
                dtt_comentarios = capadatos.samm_datos.doc_documentoComentario.f_dttdoc_documentoComentarios("recordar=1 and doc_documento_id_tercero_cliente=" & int_idTercero.ToString, "", "id,comentario,fechaCreacion,[doc_documento_prefijo]+'-'+cast([doc_documento_documento_numero]as varchar(200)) as documento", Web.f_str_empresaActual("doc_pendienteDocumento"))
            Else
                int_idTercero = doc_documento.a_int_id_tercero_proveedor
                dtt_comentarios = capadatos.samm_datos.doc_documentoComentario.f_dttdoc_documentoComentarios("recordar=1 and doc_documento_id_tercero_proveedor=" & int_idTercero.ToString, "", "id,comentario,fechaCreacion,[doc_documento_prefijo]+'-'+cast([doc_documento_documento_numero]as varchar(200)) as documento", Web.f_str_empresaActual("doc_pendienteDocumento"))
            End If
        End If

        With Me.grvComentarios
            ' Headers written as "resourceFile,key" are replaced with resource text. Once replaced
            ' they hold no comma, so a later call leaves them alone.
            For Each col As DataControlField In .Columns
                If col.HeaderText <> "" Then
                    If col.HeaderText.Contains(",") Then
                        col.HeaderText = Web.f_str_textoDesdeArchivoRecurso(col.HeaderText.Split(","c)(0), col.HeaderText.Split(","c)(1))
                    End If
                End If
            Next

            .DataSource = dtt_comentarios
            .DataBind()
        End With

        ' HeaderRow is used only after rows are bound, hence this guard. The header checkbox gets
        ' a script call carrying the grid's client id and row count, and is unchecked on every
        ' load.
        If Me.grvComentarios.Rows.Count > 0 Then
            CType(Me.grvComentarios.HeaderRow.FindControl("chb_seleccionar"), CheckBox).Attributes("onclick") = "javascript:s_checkTodoEquipo(this," + Me.grvComentarios.ClientID + "," + Me.grvComentarios.Rows.Count.ToString + ");"
            CType(Me.grvComentarios.HeaderRow.FindControl("chb_seleccionar"), CheckBox).Checked = False
        End If

        ' The label's tooltip holds the full comment. Anything over 80 characters is cut to its
        ' first 79 for display: a 120-character comment shows 79, while one of exactly 80 is shown
        ' whole.
        For Each row As GridViewRow In Me.grvComentarios.Rows
            If CType(row.FindControl("lblcomentario"), Label).ToolTip.Length > 80 Then
                Dim lbl As Label = CType(row.FindControl("lblcomentario"), Label)
                str_descripcion = (CType(row.FindControl("lblcomentario"), Label)).ToolTip.Substring(0, 79)
                lbl.Text = str_descripcion
            Else
                Dim lblDescripcion As Label = CType(row.FindControl("lblcomentario"), Label)
                lblDescripcion.Text = lblDescripcion.ToolTip.ToString
            End If
        Next

        ' When no rows come back, the label, grid and discard checkbox are hidden, and the flag
        ' keeps whatever value it already had.
        If Not dtt_comentarios Is Nothing AndAlso dtt_comentarios.Rows.Count > 0 Then
            Me.m_bol_hayPendientes = True
            Me.lblComentarios.Text = Web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "comentariosPendientes")
            Me.lblComentarios.Visible = True
            Me.grvComentarios.Visible = True
            Me.chkDescartarComentarios.Text = Web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "descartarComentarios")
            Me.chkDescartarComentarios.Visible = True
        Else
            Me.lblComentarios.Visible = False
            Me.grvComentarios.Visible = False
            Me.chkDescartarComentarios.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Saves first, then lets sugeridos run. If sugeridos reports bln_cerrarPOP, the handler
    ''' returns without raising accept; otherwise accept carries the record id rather than the 0
    ''' sent when nothing was pending.
    ''' </summary>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        Call s_guardarInfo()

        Me.sugeridos.s_ejecutarSugeridos()
        If Me.sugeridos.bln_cerrarPOP Then Exit Sub

        MyBase.OnAceptar(sender, New CommandEventArgs("pendientes", Me.a_int_idRegistro))
    End Sub

    Public Sub s_guardarInfo()
        ' Reminders are cleared only when the discard checkbox is ticked. The warranty link is
        ' always attempted and returns on its own when it doesn't apply.
        If Me.chkDescartarComentarios.Checked Then Call s_descartarComentarios()

        Call s_establecerOTGarantia()
    End Sub

    ''' <summary>
    ''' Each ticked row's comment is loaded by the id in its lblId label and saved with recordar set
    ''' to False, so it no longer matches the recordar=1 filter used when loading.
    ''' </summary>
    Public Sub s_descartarComentarios()
        For Each row As GridViewRow In Me.grvComentarios.Rows
            If CType(row.FindControl("chb_seleccionar"), CheckBox).Checked Then
                Dim doc_documentoComentario As New capadatos.samm_datos.doc_documentoComentario(CType(CType(row.FindControl("lblId"), Label).Text, Integer), Web.f_int_usuarioActual)
                With doc_documentoComentario
                    .a_bol_recordar = False
                    Call .f_strActualizar(Nothing)
                End With
            End If
        Next
    End Sub

    ''' <summary>
    ''' Offers warranty orders only when the current document is an ot whose parent is a solicitud
    ''' that has no parent of its own. The list holds other ot records on the same equipment whose
    ''' fechaGarantia_ff is later than now, headed by a placeholder with value "0". In every other
    ''' case both table rows are hidden.
    ''' </summary>
    Private Sub s_otsGarantia()
        Dim doc_documento As New capadatos.samm_datos.doc_documento(Me.a_int_idRegistro, Web.f_int_usuarioActual)
        If doc_documento.a_int_id_tipodocumento = enu_tipoDocumento.ot And doc_documento.a_int_id_documento > 0 Then
            Dim doc_documentoOT As New capadatos.samm_datos.doc_documento(doc_documento.a_int_id_documento, Web.f_int_usuarioActual)
            If doc_documentoOT.a_int_id_tipodocumento = enu_tipoDocumento.solicitud And doc_documentoOT.a_int_id_documento = 0 Then
                ' Counts the documents that point at the solicitud. The list appears only when the
                ' count is exactly 1; any other count shows no list.
                Dim intCantOT As Integer = capadatos.samm_datos.doc_documento.f_dttdoc_documentos("id_documento=" & CStr(doc_documentoOT.a_int_id), "", "id", Web.f_str_empresaActual("doc_documento")).Rows.Count()
                If intCantOT = 1 Then
                    Dim doc_ot As New capadatos.samm_datos.doc_documento_ot(Me.a_int_idRegistro, Web.f_int_usuarioActual)
                    Dim dtt_ordenes As DataTable = capadatos.samm_datos.doc_documento_ot.f_dttdoc_documento_otes("id<>" & CStr(doc_ot.a_int_id) & " and id_equipo=" & CStr(doc_ot.a_int_id_equipo) & " and fechaGarantia_ff>" + Quavavan.f_str_fechaBD(Now), "", "id,[documento.ot] as ot", Web.f_str_empresaActual("doc_documento.ot"))
                    If dtt_ordenes.Rows.Count > 0 Then
                        Me.m_bol_hayPendientes = True
                        Me.drp_otsGarantia.DataSource = dtt_ordenes
                        Me.drp_otsGarantia.DataTextField = "ot"
                        Me.drp_otsGarantia.DataValueField = "id"
                        Me.drp_otsGarantia.DataBind()
                        Me.drp_otsGarantia.Items.Insert(0, New ListItem(Resources.res_controles.seleccione, "0"))
                        Me.lbl_otsGarantia.Text = Web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "otsGarantia")
                        Me.tr_lbl_otsGarantia.Visible = True
                        Me.tr_drp_otsGarantia.Visible = True
                        ' Leaving here keeps the rows visible, skipping the hiding at the end.
                        Exit Sub
                    End If
                End If
            End If
        End If

        Me.tr_lbl_otsGarantia.Visible = False
        Me.tr_drp_otsGarantia.Visible = False
    End Sub

    Private Sub s_establecerOTGarantia()
        ' Runs only when the list was shown and a real order is picked; the placeholder's "0"
        ' fails the greater-than-zero test.
        If Not Me.tr_drp_otsGarantia.Visible Or Me.drp_otsGarantia.SelectedValue = "" OrElse CDbl(Me.drp_otsGarantia.SelectedValue) <= 0 Then Exit Sub

        ' Marks the current ot as a repair and saves it. It then loads the doc_documento given by
        ' the ot's a_int_id_documento, sets that record's a_int_id_documento to the selected order
        ' and saves it separately.
        Dim doc_ot As New capadatos.samm_datos.doc_documento_ot(Me.a_int_idRegistro, Web.f_int_usuarioActual)
        With doc_ot
            .a_int_id_tipoServicio = enu_tipoServicioOrden.reparacion
            Call .f_strActualizar(Nothing)
        End With
        Dim doc As New capadatos.samm_datos.doc_documento(doc_ot.a_int_id_documento, Web.f_int_usuarioActual())
        With doc
            .a_int_id_documento = CInt(Me.drp_otsGarantia.SelectedValue) 'id de la ot de garantia
            Call .f_strActualizar(Nothing)
        End With
    End Sub

End Class
End Namespace
