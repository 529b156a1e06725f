' Shows the comment threads of one document inside a web user control: a main grid of its own
' comments, plus optional grids for the comments of parent documents and of earlier versions. Each
' bind follows one path: f_dtt_comentariosEnTab flattens roots and replies depth-first into
' a_dtt_conver, and f_dtt_comentariosaplazados copies that table while copying selected open and
' closed rows into t_dtt_recordados and t_dtt_aplazados. The DataBound handlers or
' s_motivospadre_enlazar then read those tables to set the reminder, history, contact and reply
' icons of the rows. ViewState carries the selection, the bind counter, the sort and two tables
' across postbacks. Paging, deleting and reordering rebind, while selecting a row only sets up
' edit and delete.
Imports capadatos.samm_datos
Imports samm_logica
Imports website.Resources
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports web = website.samm_web.web

Namespace samm_componentes
Partial Public Class controles_doc_inc_comentarios
    Inherits samm_componentes.Componente
    ''' <summary>
    ''' Closed rows copied by f_dtt_comentariosaplazados: closed, with recordar 0, in a thread of
    ''' more than one row. f_dtt_comentariosaplazados names the table "aplazados", so
    ''' f_dtt_nombreUsuarios only fills in user names and hands the same table back. It is an
    ''' ordinary field, so it starts empty on every request. Rows added by successive calls during
    ''' the request, including calls for nested grids, stay in it unless f_dtt_nombreUsuarios
    ''' replaces it with an empty table because it had no rows.
    ''' </summary>
    Dim t_dtt_aplazados As New DataTable
    ''' <summary>
    ''' Rows copied by f_dtt_comentariosaplazados: open direct replies of a comment, and comments
    ''' assigned to someone other than the current user. Each f_dtt_nombreUsuarios call replaces
    ''' this field with a new, reduced table. The DataBound handlers then consume it row by row: a
    ''' reminder shown for one grid row is filtered out of the table, so the next grid row of the
    ''' same thread sees the following one.
    ''' </summary>
    Dim t_dtt_recordados As New DataTable

    ''' <summary>
    ''' Id of a comment picked in one of the nested gri_motivospadre grids; 0 means that any
    ''' selection is in gri_motivos. It is kept in ViewState, so bti_eliminar_Click, on a later
    ''' postback, knows which grid to delete from, and both RowCommand handlers reset it to 0 first.
    ''' Reading it before any value was stored gives 0, because the missing ViewState entry converts
    ''' to 0 for an Integer.
    ''' </summary>
    Private Property m_int_seleccionado() As Integer
        Get
            Return ViewState("m_int_seleccionado")
        End Get
        Set(ByVal value As Integer)
            ViewState("m_int_seleccionado") = value
        End Set
    End Property

    ''' <summary>
    ''' Bind counter for gri_motivos_DataBound. While it is 0, the handler only sets it to 1 and
    ''' decorates nothing, so the first bind after s_enlazar, lnk_comentarioPadre_Click or
    ''' lnk_cotsHermanas_Link is a silent one. Because it is stored in ViewState, a later postback
    ''' such as a page change finds it already at 1, and every bind then decorates.
    ''' </summary>
    Private Property m_int_ingresos() As Integer
        Get
            Return ViewState("m_int_ingresos")
        End Get
        Set(ByVal value As Integer)
            ViewState("m_int_ingresos") = value
        End Set
    End Property

    Private Property m_int_comentarios() As Integer
        Get
            Return ViewState("m_int_comentarios")
        End Get
        Set(ByVal value As Integer)
            ViewState("m_int_comentarios") = value
        End Set
    End Property

    Private Property str_posicion() As String
        Get
            Return ViewState("str_posicion")
        End Get
        Set(ByVal value As String)
            ViewState("str_posicion") = value
        End Set
    End Property

    ''' <summary>
    ''' Flattened thread table filled by f_dtt_comentariosEnTab and f_dtt_comentarioHijos: roots
    ''' first, each followed by its replies depth-first. The getter returns the object held in
    ''' ViewState, so ImportRow calls on the returned table change the stored one directly, and the
    ''' whole table is serialized with the page state. Each f_dtt_comentariosEnTab call replaces it,
    ''' so after nested grids are bound it holds the last document read.
    ''' </summary>
    Protected Property a_dtt_conver() As Data.DataTable
        Get
            Return ViewState("a_dtt_conver")
        End Get
        Set(ByVal value As Data.DataTable)
            ViewState("a_dtt_conver") = value
        End Set
    End Property

    ''' <summary>
    ''' Table whose rows s_pintarCampanas scans to add bell icons to grid rows.
    ''' f_dtt_manejarComentarios sets it to an empty clone of the bound table's columns. A grid row
    ''' gets a bell only when its lbl_idComentario and its comment text match a row here. Because it
    ''' lives in ViewState, it is still available in gri_motivos_RowCommand, which repaints the
    ''' bells without rebinding.
    ''' </summary>
    Protected Property a_dtt_repetidos() As Data.DataTable
        Get
            Return ViewState("a_dtt_repetidos")
        End Get
        Set(ByVal value As Data.DataTable)
            ViewState("a_dtt_repetidos") = value
        End Set
    End Property

    ''' <summary>
    ''' Sort expression passed to every comment query in f_dtt_comentariosEnTab and
    ''' f_dtt_comentarioHijos: "fechaOriginal ASC" when chbordenGrupo is checked, descending
    ''' otherwise. s_inicializarControles sets it on each load, and chbordenGrupo_CheckedChanged
    ''' sets it again before it rebinds.
    ''' </summary>
    Private Property str_filtroPreferencia() As String
        Get
            Return ViewState("str_filtroPreferencia")
        End Get
        Set(ByVal value As String)
            ViewState("str_filtroPreferencia") = value
        End Set
    End Property


    ''' <summary>
    ''' Full refresh through s_enlazar: the bind counter, the new-comment permission and the edit
    ''' and delete states are reset, and gri_motivos is rebound for the current record. The onclick
    ''' set on this button in s_enlazar also hides any open bubble on the client before the
    ''' postback.
    ''' </summary>
    Protected Sub bti_actualizar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_actualizar.Click
        s_enlazar(a_int_idRegistro)
    End Sub

    ''' <summary>
    ''' Shows the grid of comments from parent documents. The counter is reset to 0, so the next
    ''' bind of gri_motivos only re-arms its decoration. grd_padreComentario_DataBound then fills
    ''' and decorates one nested grid for each row returned by Documento.f_dtt_comentariosPadres.
    ''' </summary>
    Protected Sub lnk_comentarioPadre_Click(sender As Object, e As EventArgs) Handles lnk_comentarioPadre.Click
        m_int_ingresos = 0
        grd_padreComentario.Visible = True
        grd_padreComentario.DataSource = Documento.f_dtt_comentariosPadres(a_int_idRegistro, web.f_str_empresaActual)
        grd_padreComentario.DataBind()
    End Sub

    ''' <summary>
    ''' Decorates gri_motivos rows after a bind. From t_dtt_recordados and t_dtt_aplazados it works
    ''' out whether a row's thread has pending reminders or closed history. It then picks one of
    ''' several reminder icons by who holds the reminder, who wrote the original and whether the
    ''' reminder date has passed, and wires the contact, reply, attachment, answered-reminder and
    ''' bell controls. Row labels such as lbl_relevante, lbl_respuesta, lbl_cerrada and
    ''' lbl_fechaRecordar must hold convertible text, since CDbl, CDate and CBool are applied to
    ''' them directly.
    ''' </summary>
    Protected Sub gri_motivos_DataBound(sender As Object, e As System.EventArgs) Handles gri_motivos.DataBound
        Dim str_contenido As String = ""
        Dim int_usuario As Integer = 0
        Dim str_usuario As String = ""
        Dim str_contenidoOriginal As String = ""
        Dim str_contenidoContacto As String = ""
        Dim x_seg_usuario As seg_usuario
        Dim x_ter_contacto As ter_contacto
        Dim x_doc_documentoComentarioPadre As doc_documentoComentario

        ' Both tables are rebuilt from what f_dtt_comentariosaplazados left in the fields during
        ' this request; f_dtt_nombreUsuarios adds the usuarioAplazo names and, for the recordados
        ' table, keeps a reduced copy. This also runs on the silent first bind, so the second bind
        ' of s_enlazarGrilla works on a t_dtt_recordados that has already been reduced once.
        t_dtt_recordados = f_dtt_nombreUsuarios(t_dtt_recordados, a_int_idRegistro)
        t_dtt_aplazados = f_dtt_nombreUsuarios(t_dtt_aplazados, a_int_idRegistro)


        If m_int_ingresos > 0 Then
            ' GridView.Rows contains only data rows, so every row of the current page passes the
            ' RowType check below.
            For Each t_gvr As GridViewRow In gri_motivos.Rows
                If t_gvr.RowType = DataControlRowType.DataRow Then
                    ' The text buffers are cleared for each row. x_ter_contacto and
                    ' x_doc_documentoComentarioPadre are declared outside the loop and are
                    ' reassigned only when lbl_id has text.
                    str_contenido = ""
                    str_contenidoOriginal = ""
                    str_usuario = ""
                    If DirectCast(t_gvr.FindControl("lbl_id"), Label).Text <> "" Then

                        ' The comment behind the row is loaded by the id in lbl_id, together with
                        ' its contact and the user it is assigned to (a_int_id_usuario). These
                        ' three objects feed every bubble text built below.
                        x_doc_documentoComentarioPadre = New doc_documentoComentario(DirectCast(t_gvr.FindControl("lbl_id"), Label).Text, -1)
                        x_ter_contacto = New ter_contacto(x_doc_documentoComentarioPadre.a_int_id_contacto, -1)
                        x_seg_usuario = New seg_usuario(CInt(x_doc_documentoComentarioPadre.a_int_id_usuario.ToString), -1)

                        ' Branches on whether the comment is assigned to the current user. If it
                        ' is and it is still open, the bubble shows the assignee, the comment's
                        ' own reminder date and the contact name. If it is closed, or assigned to
                        ' someone else, the text comes instead from the current user's pending row
                        ' in t_dtt_recordados for this comment id.
                        If x_doc_documentoComentarioPadre.a_int_id_usuario = web.f_int_usuarioActual Then
                            If x_doc_documentoComentarioPadre.a_bol_cerrada = False Then
                                ' Names go through f_str_textoBocadillo because the finished text
                                ' ends up inside a single-quoted JavaScript argument within an
                                ' onclick attribute.
                                str_contenido = "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "RecordarPara") & ":   </span><b>" & f_str_textoBocadillo(x_seg_usuario.a_str_nombre) & "</b> </p>"
                                str_contenido &= "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "fechaaRecordar") & ":   </span><b>" & x_doc_documentoComentarioPadre.a_dat_fechaRecordar_fh & "</b> </p>"
                                If x_ter_contacto.a_int_id <> 0 Then
                                    str_contenido &= "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_sucursal_contacto") & ":   </span><b>" & f_str_textoBocadillo(x_ter_contacto.a_str_contacto) & "</b> </p>"
                                End If

                            ElseIf t_dtt_recordados IsNot Nothing Then
                                If t_dtt_recordados.Rows.Count > 0 Then
                                    Dim t_dtv_recordados As DataView = t_dtt_recordados.DefaultView
                                    t_dtv_recordados.RowStateFilter = DataViewRowState.CurrentRows
                                    'si el recordatorio es para el usuario actual mostrar el ultimo recordatorio que le hicieron a este
                                    t_dtv_recordados.RowFilter = "id_usuario='" & web.f_int_usuarioActual & "' and id_documentoComentario='" & DirectCast(t_gvr.FindControl("lbl_id"), Label).Text & "'"
                                    ' ToTable materializes the filtered view: the current user's
                                    ' rows whose id_documentoComentario equals this grid row's id,
                                    ' in table order. The first of them supplies the reminder
                                    ' date.
                                    If t_dtv_recordados.ToTable.Rows.Count > 0 Then
                                        str_contenido = "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "RecordarPara") & ":   </span><b>" & f_str_textoBocadillo(x_seg_usuario.a_str_nombre) & "</b> </p>"
                                        str_contenido &= "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "fechaaRecordar") & ":   </span><b>" & t_dtv_recordados.ToTable.Rows(0).Item("fechaRecordar_fh") & "</b> </p>"
                                        ' The row just used is removed by rebuilding
                                        ' t_dtt_recordados from a filter on every other id. This
                                        ' new filter replaces the one above, so rows of other
                                        ' users and threads stay in the table. Example: matching
                                        ' rows 21 and 25, in that order. Row 21's date is shown
                                        ' here, and the next grid row of that thread finds only
                                        ' 25.
                                        t_dtv_recordados.RowFilter = "id<>'" & t_dtv_recordados.ToTable.Rows(0).Item("id") & "'  "
                                        t_dtt_recordados = t_dtv_recordados.ToTable
                                        If x_ter_contacto.a_int_id <> 0 Then
                                            str_contenido &= "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_sucursal_contacto") & ":   </span><b>" & f_str_textoBocadillo(x_ter_contacto.a_str_contacto) & "</b> </p>"
                                        End If

                                    End If
                                    t_dtv_recordados = Nothing
                                End If
                            End If

                        Else
                            ' Same lookup as the closed-comment branch above, for comments
                            ' assigned to another user. The current user sees the first of their
                            ' own pending rows for this comment, and that row is consumed.
                            If t_dtt_recordados IsNot Nothing Then
                                If t_dtt_recordados.Rows.Count > 0 Then
                                    Dim t_dtv_recordados As DataView = t_dtt_recordados.DefaultView
                                    t_dtv_recordados.RowStateFilter = DataViewRowState.CurrentRows
                                    'si el recordatorio es para el usuario actual mostrar el ultimo recordatorio que le hicieron a este
                                    t_dtv_recordados.RowFilter = "id_usuario='" & web.f_int_usuarioActual & "' and id_documentoComentario='" & DirectCast(t_gvr.FindControl("lbl_id"), Label).Text & "'"
                                    If t_dtv_recordados.ToTable.Rows.Count > 0 Then
                                        str_contenido = "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "RecordarPara") & ":   </span><b>" & f_str_textoBocadillo(x_seg_usuario.a_str_nombre) & "</b> </p>"
                                        str_contenido &= "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "fechaaRecordar") & ":   </span><b>" & t_dtv_recordados.ToTable.Rows(0).Item("fechaRecordar_fh") & "</b> </p>"
                                        t_dtv_recordados.RowFilter = "id<>'" & t_dtv_recordados.ToTable.Rows(0).Item("id") & "'  "
                                        t_dtt_recordados = t_dtv_recordados.ToTable
                                        If x_ter_contacto.a_int_id <> 0 Then
                                            str_contenido &= "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_sucursal_contacto") & ":   </span><b>" & f_str_textoBocadillo(x_ter_contacto.a_str_contacto) & "</b> </p>"
                                        End If

                                    End If
                                    t_dtv_recordados = Nothing
                                End If
                            End If
                        End If
                        ' int_usuario receives the loaded comment's id. That id is also what the
                        ' reply popup (&d=) and the attachment control receive further down.
                        int_usuario = x_doc_documentoComentarioPadre.a_int_id
                        Dim lbl_idComentario As Label = CType(t_gvr.FindControl("lbl_idComentario"), Label)
                        ' The thread key is the row's lbl_idComentario value, or the comment's own
                        ' id when that label holds 0. Both branches run the same checks with that
                        ' key: matching rows in t_dtt_recordados fill str_usuario with a name
                        ' list, and matching rows in t_dtt_aplazados fill str_contenidoOriginal
                        ' with history text. The column-count checks matter because
                        ' f_dtt_nombreUsuarios returns a table without columns when it had no
                        ' rows, and a RowFilter naming missing columns throws.
                        If CInt(lbl_idComentario.Text) = 0 Then
                            If t_dtt_recordados IsNot Nothing And t_dtt_recordados.Columns.Count > 0 Then
                                Dim t_dtv_aplazados As DataView = t_dtt_recordados.DefaultView
                                t_dtv_aplazados.RowStateFilter = DataViewRowState.CurrentRows
                                t_dtv_aplazados.Sort = "id desc"
                                ' Matches the thread's own row (id = key) and its direct replies
                                ' (id_documentoComentario = key). Example with key 40: rows 40, 41
                                ' and 52 match when 41 and 52 reply to 40, but a reply to 41 does
                                ' not.
                                t_dtv_aplazados.RowFilter = "id= " & int_usuario & " or id_documentoComentario =" & int_usuario
                                If t_dtv_aplazados.ToTable.Rows.Count > 0 Then
                                    If t_dtt_aplazados IsNot Nothing And t_dtt_aplazados.Columns.Count > 0 Then
                                        Dim t_dtv_recordados As DataView = t_dtt_aplazados.DefaultView
                                        t_dtv_recordados.RowStateFilter = DataViewRowState.CurrentRows
                                        t_dtv_recordados.Sort = "id desc"
                                        t_dtv_recordados.RowFilter = "id= " & int_usuario & " or id_documentoComentario =" & int_usuario
                                        If t_dtv_recordados.ToTable.Rows.Count > 0 Then
                                            ' Both kinds of rows exist: str_usuario gets the open
                                            ' reminders of the thread and str_contenidoOriginal
                                            ' gets its closed history.
                                            str_usuario = f_str_nombreUsuariosARecordar(int_usuario, t_dtt_recordados)
                                            str_contenidoOriginal = f_str_historico(int_usuario, t_dtt_aplazados)
                                        Else
                                            ' The thread has no closed history, so only the
                                            ' reminder list is filled.
                                            str_usuario = f_str_nombreUsuariosARecordar(int_usuario, t_dtt_recordados)
                                        End If
                                    Else
                                        str_usuario = f_str_nombreUsuariosARecordar(int_usuario, t_dtt_recordados)
                                    End If

                                Else
                                    ' There are no pending reminders for this key, so only the
                                    ' history text can be set.
                                    If t_dtt_aplazados IsNot Nothing And t_dtt_aplazados.Columns.Count > 0 Then
                                        Dim t_dtv_recordados As DataView = t_dtt_aplazados.DefaultView
                                        t_dtv_recordados.RowStateFilter = DataViewRowState.CurrentRows
                                        t_dtv_recordados.Sort = "id desc"
                                        t_dtv_recordados.RowFilter = "id= " & int_usuario & " or id_documentoComentario =" & int_usuario
                                        If t_dtv_recordados.ToTable.Rows.Count > 0 Then
                                            str_contenidoOriginal = f_str_historico(int_usuario, t_dtt_aplazados)
                                        End If
                                    End If
                                End If
                            Else
                                ' t_dtt_recordados has no columns because nothing was pending at
                                ' this bind, so only the history is looked up.
                                If t_dtt_aplazados IsNot Nothing And t_dtt_aplazados.Columns.Count > 0 Then
                                    Dim t_dtv_recordados As DataView = t_dtt_aplazados.DefaultView
                                    t_dtv_recordados.RowStateFilter = DataViewRowState.CurrentRows
                                    t_dtv_recordados.Sort = "id desc"
                                    t_dtv_recordados.RowFilter = "id= " & int_usuario & " or id_documentoComentario =" & int_usuario
                                    If t_dtv_recordados.ToTable.Rows.Count > 0 Then
                                        str_contenidoOriginal = f_str_historico(int_usuario, t_dtt_aplazados)
                                    End If
                                End If
                            End If
                        Else
                            ' Same selection as the branch above, keyed by the non-zero
                            ' lbl_idComentario value instead of the comment's own id.
                            If t_dtt_recordados IsNot Nothing And t_dtt_recordados.Columns.Count > 0 Then
                                Dim t_dtv_aplazados As DataView = t_dtt_recordados.DefaultView
                                t_dtv_aplazados.RowStateFilter = DataViewRowState.CurrentRows
                                t_dtv_aplazados.Sort = "id desc"
                                t_dtv_aplazados.RowFilter = "id= " & CInt(lbl_idComentario.Text) & " or id_documentoComentario =" & CInt(lbl_idComentario.Text)
                                If t_dtv_aplazados.ToTable.Rows.Count > 0 Then
                                    If t_dtt_aplazados IsNot Nothing And t_dtt_aplazados.Columns.Count > 0 Then
                                        Dim t_dtv_recordados As DataView = t_dtt_aplazados.DefaultView
                                        t_dtv_recordados.RowStateFilter = DataViewRowState.CurrentRows
                                        t_dtv_recordados.Sort = "id desc"
                                        t_dtv_recordados.RowFilter = "id= " & CInt(lbl_idComentario.Text) & " or id_documentoComentario =" & CInt(lbl_idComentario.Text)
                                        If t_dtv_recordados.ToTable.Rows.Count > 0 Then
                                            str_usuario = f_str_nombreUsuariosARecordar(CInt(lbl_idComentario.Text), t_dtt_recordados)
                                            str_contenidoOriginal = f_str_historico(CInt(lbl_idComentario.Text), t_dtt_aplazados)
                                        Else
                                            str_usuario = f_str_nombreUsuariosARecordar(CInt(lbl_idComentario.Text), t_dtt_recordados)
                                        End If
                                    Else
                                        str_usuario = f_str_nombreUsuariosARecordar(CInt(lbl_idComentario.Text), t_dtt_recordados)
                                    End If

                                Else
                                    If t_dtt_aplazados IsNot Nothing And t_dtt_aplazados.Columns.Count > 0 Then
                                        Dim t_dtv_recordados As DataView = t_dtt_aplazados.DefaultView
                                        t_dtv_recordados.RowStateFilter = DataViewRowState.CurrentRows
                                        t_dtv_recordados.Sort = "id desc"
                                        t_dtv_recordados.RowFilter = "id= " & CInt(lbl_idComentario.Text) & " or id_documentoComentario =" & CInt(lbl_idComentario.Text)
                                        If t_dtv_recordados.ToTable.Rows.Count > 0 Then
                                            str_contenidoOriginal = f_str_historico(CInt(lbl_idComentario.Text), t_dtt_aplazados)
                                        End If
                                    End If
                                End If
                            Else
                                If t_dtt_aplazados IsNot Nothing And t_dtt_aplazados.Columns.Count > 0 Then
                                    Dim t_dtv_recordados As DataView = t_dtt_aplazados.DefaultView
                                    t_dtv_recordados.RowStateFilter = DataViewRowState.CurrentRows
                                    t_dtv_recordados.Sort = "id desc"
                                    t_dtv_recordados.RowFilter = "id= " & CInt(lbl_idComentario.Text) & " or id_documentoComentario =" & CInt(lbl_idComentario.Text)
                                    If t_dtv_recordados.ToTable.Rows.Count > 0 Then
                                        str_contenidoOriginal = f_str_historico(CInt(lbl_idComentario.Text), t_dtt_aplazados)
                                    End If
                                End If
                            End If

                        End If
                        lbl_idComentario = Nothing


                        ' From here the two results mostly act as flags that choose one of four
                        ' layouts: both set, only reminders, only history, or neither. With both
                        ' set, the bubble is rebuilt from scratch, and the list in str_usuario is
                        ' replaced by a single line naming the assignee.
                        If str_usuario <> "" And str_contenidoOriginal <> "" Then
                            str_contenido = ""
                            str_usuario = "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "RecordarPara") & ":   </span><b>" & f_str_textoBocadillo(x_seg_usuario.a_str_nombre) & "</b> </p>"
                            ' The date shown is the comment's own a_dat_fechaRecordar_fh, not the
                            ' date of any row found in t_dtt_recordados.
                            str_contenido &= "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "fechaaRecordar") & ":   </span><b>" & x_doc_documentoComentarioPadre.a_dat_fechaRecordar_fh & "</b> </p>"
                            If x_ter_contacto.a_int_id <> 0 Then
                                str_contenido &= "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_sucursal_contacto") & ":   </span><b>" & f_str_textoBocadillo(x_ter_contacto.a_str_contacto) & "</b> </p>"
                            End If
                            ' Icons are set only while the row is unanswered (lbl_respuesta 0) or
                            ' not closed. Inside, the cascade makes at most one ImageButton
                            ' visible: a Vencido or NoVencido variant depending on whether
                            ' lbl_fechaRecordar is before Date.Now, and an OTRP variant when the
                            ' assignee differs from the original user. Example: the reminder user
                            ' is the current user, lbl_relevante is 1, the date is yesterday and
                            ' the assignee equals the original user, so only
                            ' imb_detalleComentarioVencido becomes visible.
                            If CDbl(DirectCast(t_gvr.FindControl("lbl_respuesta"), Label).Text) = 0 Or DirectCast(t_gvr.FindControl("lbl_cerrada"), Label).Text = False Then
                                ' When lbl_idUsuarioRecordatorio equals the current user, the
                                ' reminder is the current user's own, and only relevant rows
                                ' (lbl_relevante 1) get an icon.
                                If CDbl(DirectCast(t_gvr.FindControl("lbl_idUsuarioRecordatorio"), Label).Text) = web.f_int_usuarioActual Then
                                    If CDbl(DirectCast(t_gvr.FindControl("lbl_relevante"), Label).Text) = 1 Then
                                        If CDate(DirectCast(t_gvr.FindControl("lbl_fechaRecordar"), Label).Text) < Date.Now Then
                                            If x_doc_documentoComentarioPadre.a_int_id_usuario = x_doc_documentoComentarioPadre.a_int_id_usuarioOriginal Then
                                                Dim imb_detalleComentarioVencido As ImageButton = CType(t_gvr.FindControl("imb_detalleComentarioVencido"), ImageButton)
                                                ' Each icon toggles the shared bubble. If
                                                ' tbl_bocadillo is hidden, it calls
                                                ' s_mostrarBocadilloRecordatorio with the content
                                                ' followed by the user line and 10 as the last
                                                ' argument; otherwise it hides the bubble. The final
                                                ' return false stops the ImageButton from submitting
                                                ' the form.
                                                imb_detalleComentarioVencido.Attributes("onclick") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & str_contenido & str_usuario & "',10)}else {ocultar_bocadillo();};window.scrollTo(screen.height, screen.width); return false;"
                                                imb_detalleComentarioVencido.Visible = True
                                            Else
                                                Dim imb_detalleComentariosVenRecordatorioOTRP As ImageButton = CType(t_gvr.FindControl("imb_detalleComentariosVenRecordatorioOTRP"), ImageButton)
                                                imb_detalleComentariosVenRecordatorioOTRP.Attributes("onclick") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & str_contenido & str_usuario & "',10)}else {ocultar_bocadillo();};window.scrollTo(screen.height, screen.width); return false;"
                                                imb_detalleComentariosVenRecordatorioOTRP.Visible = True
                                            End If

                                        Else
                                            If x_doc_documentoComentarioPadre.a_int_id_usuario = x_doc_documentoComentarioPadre.a_int_id_usuarioOriginal Then
                                                Dim imb_detalleComentarioNoVencido As ImageButton = CType(t_gvr.FindControl("imb_detalleComentarioNoVencido"), ImageButton)
                                                imb_detalleComentarioNoVencido.Attributes("onclick") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & str_contenido & str_usuario & "',10)}else {ocultar_bocadillo();};window.scrollTo(screen.height, screen.width); return false;"
                                                imb_detalleComentarioNoVencido.Visible = True
                                            Else
                                                Dim imb_detalleComentariosNoVenRecordatorioOTRP As ImageButton = CType(t_gvr.FindControl("imb_detalleComentariosNoVenRecordatorioOTRP"), ImageButton)
                                                imb_detalleComentariosNoVenRecordatorioOTRP.Attributes("onclick") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & str_contenido & str_usuario & "',10)}else {ocultar_bocadillo();};window.scrollTo(screen.height, screen.width); return false;"
                                                imb_detalleComentariosNoVenRecordatorioOTRP.Visible = True
                                            End If

                                        End If


                                    End If

                                Else
                                    ' The reminder belongs to someone else. The Otro icons appear
                                    ' when the current user is the original author of an open,
                                    ' relevant row.
                                    If CDbl(DirectCast(t_gvr.FindControl("lbl_idUsuarioOriginal"), Label).Text) = web.f_int_usuarioActual And CDbl(DirectCast(t_gvr.FindControl("lbl_relevante"), Label).Text) = 1 And DirectCast(t_gvr.FindControl("lbl_cerrada"), Label).Text = False Then
                                        If CDate(DirectCast(t_gvr.FindControl("lbl_fechaRecordar"), Label).Text) < Date.Now Then
                                            Dim imb_detalleComentarioOtroVencido As ImageButton = CType(t_gvr.FindControl("imb_detalleComentarioOtroVencido"), ImageButton)
                                            imb_detalleComentarioOtroVencido.Attributes("onclick") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & str_contenido & str_usuario & "',10)}else {ocultar_bocadillo();};window.scrollTo(screen.height, screen.width); return false;"
                                            imb_detalleComentarioOtroVencido.Visible = True
                                        Else
                                            Dim imb_detalleComentarioOtroNoVencido As ImageButton = CType(t_gvr.FindControl("imb_detalleComentarioOtroNoVencido"), ImageButton)
                                            imb_detalleComentarioOtroNoVencido.Attributes("onclick") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & str_contenido & str_usuario & "',10)}else {ocultar_bocadillo();};window.scrollTo(screen.height, screen.width); return false;"
                                            imb_detalleComentarioOtroNoVencido.Visible = True
                                        End If


                                    Else
                                        'comentario fuera  del origen 
                                        If CDbl(DirectCast(t_gvr.FindControl("lbl_relevante"), Label).Text) = 1 Then
                                            ' Relevant rows where the current user is neither the
                                            ' reminder user nor the original author get the Dif
                                            ' icons, chosen by the same date test.
                                            If CDate(DirectCast(t_gvr.FindControl("lbl_fechaRecordar"), Label).Text) < Date.Now Then
                                                Dim imb_detalleComentarioDifVencido As ImageButton = CType(t_gvr.FindControl("imb_detalleComentarioDifVencido"), ImageButton)
                                                imb_detalleComentarioDifVencido.Attributes("onclick") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & str_contenido & str_usuario & "',10)}else {ocultar_bocadillo();};window.scrollTo(screen.height, screen.width); return false;"
                                                imb_detalleComentarioDifVencido.Visible = True
                                            Else
                                                Dim imb_detalleComentarioDifNoVencido As ImageButton = CType(t_gvr.FindControl("imb_detalleComentarioDifNoVencido"), ImageButton)
                                                imb_detalleComentarioDifNoVencido.Attributes("onclick") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & str_contenido & str_usuario & "',10)}else {ocultar_bocadillo();};window.scrollTo(screen.height, screen.width); return false;"
                                                imb_detalleComentarioDifNoVencido.Visible = True
                                            End If
                                        End If


                                    End If

                                End If
                            End If
                            ' The history icon appears only for rows whose
                            ' lbl_idDocumentoComentarios is 0, and only if the database holds at
                            ' least one active, non-relevant comment whose parent is this row's
                            ' id. Each such row runs a separate query.
                            If CDbl(DirectCast(t_gvr.FindControl("lbl_idDocumentoComentarios"), Label).Text) = 0 Then
                                If doc_documentoComentario.f_dttdoc_documentoComentarios("active = 1 and relevante = 0 and id_documentoComentario = " & CInt(DirectCast(t_gvr.FindControl("lbl_id"), Label).Text) & " ", "", "id,id_documentoComentario", web.f_str_empresaActual).Rows.Count > 0 Then
                                    Dim t_imagenHistorico As ImageButton = CType(t_gvr.FindControl("imb_detallehistorico"), ImageButton)
                                    t_imagenHistorico.Visible = True
                                End If
                            End If
                        ElseIf str_usuario <> "" Then
                            ' Only reminders were found. The bubble is built as in the case above,
                            ' but no history icon is considered.
                            str_contenido = ""
                            str_usuario = "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "RecordarPara") & ":   </span><b>" & f_str_textoBocadillo(x_seg_usuario.a_str_nombre) & "</b> </p>"
                            str_contenido &= "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "fechaaRecordar") & ":   </span><b>" & x_doc_documentoComentarioPadre.a_dat_fechaRecordar_fh & "</b> </p>"
                            If x_ter_contacto.a_int_id <> 0 Then
                                str_contenido &= "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_sucursal_contacto") & ":   </span><b>" & f_str_textoBocadillo(x_ter_contacto.a_str_contacto) & "</b> </p>"
                            End If
                            If CDbl(DirectCast(t_gvr.FindControl("lbl_respuesta"), Label).Text) = 0 Or DirectCast(t_gvr.FindControl("lbl_cerrada"), Label).Text = False Then
                                If CDbl(DirectCast(t_gvr.FindControl("lbl_idUsuarioRecordatorio"), Label).Text) = web.f_int_usuarioActual Then
                                    If CDbl(DirectCast(t_gvr.FindControl("lbl_relevante"), Label).Text) = 1 Then
                                        If CDate(DirectCast(t_gvr.FindControl("lbl_fechaRecordar"), Label).Text) < Date.Now Then
                                            If x_doc_documentoComentarioPadre.a_int_id_usuario = x_doc_documentoComentarioPadre.a_int_id_usuarioOriginal Then
                                                Dim imb_detalleComentarioVencido As ImageButton = CType(t_gvr.FindControl("imb_detalleComentarioVencido"), ImageButton)
                                                imb_detalleComentarioVencido.Attributes("onclick") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & str_contenido & str_usuario & "',10)}else {ocultar_bocadillo();};window.scrollTo(screen.height, screen.width); return false;"
                                                imb_detalleComentarioVencido.Visible = True
                                            Else
                                                Dim imb_detalleComentariosVenRecordatorioOTRP As ImageButton = CType(t_gvr.FindControl("imb_detalleComentariosVenRecordatorioOTRP"), ImageButton)
                                                imb_detalleComentariosVenRecordatorioOTRP.Attributes("onclick") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & str_contenido & str_usuario & "',10)}else {ocultar_bocadillo();};window.scrollTo(screen.height, screen.width); return false;"
                                                imb_detalleComentariosVenRecordatorioOTRP.Visible = True
                                            End If
                                        Else
                                            If x_doc_documentoComentarioPadre.a_int_id_usuario = x_doc_documentoComentarioPadre.a_int_id_usuarioOriginal Then
                                                Dim imb_detalleComentarioNoVencido As ImageButton = CType(t_gvr.FindControl("imb_detalleComentarioNoVencido"), ImageButton)
                                                imb_detalleComentarioNoVencido.Attributes("onclick") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & str_contenido & str_usuario & "',10)}else {ocultar_bocadillo();};window.scrollTo(screen.height, screen.width); return false;"
                                                imb_detalleComentarioNoVencido.Visible = True
                                            Else
                                                Dim imb_detalleComentariosNoVenRecordatorioOTRP As ImageButton = CType(t_gvr.FindControl("imb_detalleComentariosNoVenRecordatorioOTRP"), ImageButton)
                                                imb_detalleComentariosNoVenRecordatorioOTRP.Attributes("onclick") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & str_contenido & str_usuario & "',10)}else {ocultar_bocadillo();};window.scrollTo(screen.height, screen.width); return false;"
                                                imb_detalleComentariosNoVenRecordatorioOTRP.Visible = True
                                            End If


                                        End If
                                    End If
                                Else
                                    If CDbl(DirectCast(t_gvr.FindControl("lbl_idUsuarioOriginal"), Label).Text) = web.f_int_usuarioActual And CDbl(DirectCast(t_gvr.FindControl("lbl_relevante"), Label).Text) = 1 And DirectCast(t_gvr.FindControl("lbl_cerrada"), Label).Text = False Then
                                        If CDate(DirectCast(t_gvr.FindControl("lbl_fechaRecordar"), Label).Text) < Date.Now Then
                                            Dim imb_detalleComentarioOtroVencido As ImageButton = CType(t_gvr.FindControl("imb_detalleComentarioOtroVencido"), ImageButton)
                                            imb_detalleComentarioOtroVencido.Attributes("onclick") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & str_contenido & str_usuario & "',10)}else {ocultar_bocadillo();};window.scrollTo(screen.height, screen.width); return false;"
                                            imb_detalleComentarioOtroVencido.Visible = True
                                        Else
                                            Dim imb_detalleComentarioOtroNoVencido As ImageButton = CType(t_gvr.FindControl("imb_detalleComentarioOtroNoVencido"), ImageButton)
                                            imb_detalleComentarioOtroNoVencido.Attributes("onclick") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & str_contenido & str_usuario & "',10)}else {ocultar_bocadillo();};window.scrollTo(screen.height, screen.width); return false;"
                                            imb_detalleComentarioOtroNoVencido.Visible = True
                                        End If
                                    Else
                                        If CDbl(DirectCast(t_gvr.FindControl("lbl_relevante"), Label).Text) = 1 Then
                                            If CDate(DirectCast(t_gvr.FindControl("lbl_fechaRecordar"), Label).Text) < Date.Now Then
                                                Dim imb_detalleComentarioDifVencido As ImageButton = CType(t_gvr.FindControl("imb_detalleComentarioDifVencido"), ImageButton)
                                                imb_detalleComentarioDifVencido.Attributes("onclick") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & str_contenido & str_usuario & "',10)}else {ocultar_bocadillo();};window.scrollTo(screen.height, screen.width); return false;"
                                                imb_detalleComentarioDifVencido.Visible = True
                                            Else
                                                Dim imb_detalleComentarioDifNoVencido As ImageButton = CType(t_gvr.FindControl("imb_detalleComentarioDifNoVencido"), ImageButton)
                                                imb_detalleComentarioDifNoVencido.Attributes("onclick") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & str_contenido & str_usuario & "',10)}else {ocultar_bocadillo();};window.scrollTo(screen.height, screen.width); return false;"
                                                imb_detalleComentarioDifNoVencido.Visible = True
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        ElseIf str_contenidoOriginal <> "" Then
                            ' Only closed history was found. The history icon check runs first.
                            ' The reminder icons then use whatever str_contenido the assignee
                            ' lookup produced earlier; str_usuario is empty here, so the bubble
                            ' holds only that text.
                            If CDbl(DirectCast(t_gvr.FindControl("lbl_idDocumentoComentarios"), Label).Text) = 0 Then
                                If doc_documentoComentario.f_dttdoc_documentoComentarios("active = 1 and relevante = 0 and id_documentoComentario = " & CInt(DirectCast(t_gvr.FindControl("lbl_id"), Label).Text) & " ", "", "id,id_documentoComentario", web.f_str_empresaActual).Rows.Count > 0 Then
                                    Dim t_imagenHistorico As ImageButton = CType(t_gvr.FindControl("imb_detallehistorico"), ImageButton)
                                    t_imagenHistorico.Visible = True
                                End If
                            End If
                            If str_contenido <> "" Then
                                If CDbl(DirectCast(t_gvr.FindControl("lbl_respuesta"), Label).Text) = 0 Or DirectCast(t_gvr.FindControl("lbl_cerrada"), Label).Text = False Then
                                    If CDbl(DirectCast(t_gvr.FindControl("lbl_idUsuarioRecordatorio"), Label).Text) = web.f_int_usuarioActual Then
                                        If CDbl(DirectCast(t_gvr.FindControl("lbl_relevante"), Label).Text) = 1 Then
                                            If CDate(DirectCast(t_gvr.FindControl("lbl_fechaRecordar"), Label).Text) < Date.Now Then
                                                If x_doc_documentoComentarioPadre.a_int_id_usuario = x_doc_documentoComentarioPadre.a_int_id_usuarioOriginal Then
                                                    Dim imb_detalleComentarioVencido As ImageButton = CType(t_gvr.FindControl("imb_detalleComentarioVencido"), ImageButton)
                                                    imb_detalleComentarioVencido.Attributes("onclick") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & str_contenido & str_usuario & "',10)}else {ocultar_bocadillo();};window.scrollTo(screen.height, screen.width); return false;"
                                                    imb_detalleComentarioVencido.Visible = True
                                                Else
                                                    Dim imb_detalleComentariosVenRecordatorioOTRP As ImageButton = CType(t_gvr.FindControl("imb_detalleComentariosVenRecordatorioOTRP"), ImageButton)
                                                    imb_detalleComentariosVenRecordatorioOTRP.Attributes("onclick") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & str_contenido & str_usuario & "',10)}else {ocultar_bocadillo();};window.scrollTo(screen.height, screen.width); return false;"
                                                    imb_detalleComentariosVenRecordatorioOTRP.Visible = True
                                                End If
                                            Else
                                                If x_doc_documentoComentarioPadre.a_int_id_usuario = x_doc_documentoComentarioPadre.a_int_id_usuarioOriginal Then
                                                    Dim imb_detalleComentarioNoVencido As ImageButton = CType(t_gvr.FindControl("imb_detalleComentarioNoVencido"), ImageButton)
                                                    imb_detalleComentarioNoVencido.Attributes("onclick") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & str_contenido & str_usuario & "',10)}else {ocultar_bocadillo();};window.scrollTo(screen.height, screen.width); return false;"
                                                    imb_detalleComentarioNoVencido.Visible = True
                                                Else
                                                    Dim imb_detalleComentariosNoVenRecordatorioOTRP As ImageButton = CType(t_gvr.FindControl("imb_detalleComentariosNoVenRecordatorioOTRP"), ImageButton)
                                                    imb_detalleComentariosNoVenRecordatorioOTRP.Attributes("onclick") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & str_contenido & str_usuario & "',10)}else {ocultar_bocadillo();};window.scrollTo(screen.height, screen.width); return false;"
                                                    imb_detalleComentariosNoVenRecordatorioOTRP.Visible = True
                                                End If


                                            End If
                                        End If

                                    Else
                                        If CDbl(DirectCast(t_gvr.FindControl("lbl_idUsuarioOriginal"), Label).Text) = web.f_int_usuarioActual And CDbl(DirectCast(t_gvr.FindControl("lbl_relevante"), Label).Text) = 1 And DirectCast(t_gvr.FindControl("lbl_cerrada"), Label).Text = False Then
                                            If CDate(DirectCast(t_gvr.FindControl("lbl_fechaRecordar"), Label).Text) < Date.Now Then
                                                Dim imb_detalleComentarioOtroVencido As ImageButton = CType(t_gvr.FindControl("imb_detalleComentarioOtroVencido"), ImageButton)
                                                imb_detalleComentarioOtroVencido.Attributes("onclick") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & str_contenido & str_usuario & "',10)}else {ocultar_bocadillo();};window.scrollTo(screen.height, screen.width); return false;"
                                                imb_detalleComentarioOtroVencido.Visible = True
                                            Else
                                                Dim imb_detalleComentarioOtroNoVencido As ImageButton = CType(t_gvr.FindControl("imb_detalleComentarioOtroNoVencido"), ImageButton)
                                                imb_detalleComentarioOtroNoVencido.Attributes("onclick") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & str_contenido & str_usuario & "',10)}else {ocultar_bocadillo();};window.scrollTo(screen.height, screen.width); return false;"
                                                imb_detalleComentarioOtroNoVencido.Visible = True
                                            End If
                                        Else
                                            ' In this layout the Dif icons additionally require
                                            ' the row to be open.
                                            If CDbl(DirectCast(t_gvr.FindControl("lbl_relevante"), Label).Text) = 1 And DirectCast(t_gvr.FindControl("lbl_cerrada"), Label).Text = False Then
                                                If CDate(DirectCast(t_gvr.FindControl("lbl_fechaRecordar"), Label).Text) < Date.Now Then
                                                    Dim imb_detalleComentarioDifVencido As ImageButton = CType(t_gvr.FindControl("imb_detalleComentarioDifVencido"), ImageButton)
                                                    imb_detalleComentarioDifVencido.Attributes("onclick") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & str_contenido & str_usuario & "',10)}else {ocultar_bocadillo();};window.scrollTo(screen.height, screen.width); return false;"
                                                    imb_detalleComentarioDifVencido.Visible = True
                                                Else
                                                    Dim imb_detalleComentarioDifNoVencido As ImageButton = CType(t_gvr.FindControl("imb_detalleComentarioDifNoVencido"), ImageButton)
                                                    imb_detalleComentarioDifNoVencido.Attributes("onclick") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & str_contenido & str_usuario & "',10)}else {ocultar_bocadillo();};window.scrollTo(screen.height, screen.width); return false;"
                                                    imb_detalleComentarioDifNoVencido.Visible = True
                                                End If
                                            End If
                                        End If
                                    End If
                                End If


                            Else
                                ' Without bubble text, the icon the cascade would have chosen is
                                ' hidden and its onclick is cleared instead.
                                If CDbl(DirectCast(t_gvr.FindControl("lbl_respuesta"), Label).Text) = 0 Or DirectCast(t_gvr.FindControl("lbl_cerrada"), Label).Text = False Then
                                    If CDbl(DirectCast(t_gvr.FindControl("lbl_idUsuarioRecordatorio"), Label).Text) = web.f_int_usuarioActual Then
                                        If CDbl(DirectCast(t_gvr.FindControl("lbl_relevante"), Label).Text) = 1 Then
                                            If CDate(DirectCast(t_gvr.FindControl("lbl_fechaRecordar"), Label).Text) < Date.Now Then
                                                If x_doc_documentoComentarioPadre.a_int_id_usuario = x_doc_documentoComentarioPadre.a_int_id_usuarioOriginal Then
                                                    Dim imb_detalleComentarioVencido As ImageButton = CType(t_gvr.FindControl("imb_detalleComentarioVencido"), ImageButton)
                                                    imb_detalleComentarioVencido.Attributes("onclick") = ""
                                                    imb_detalleComentarioVencido.Visible = False
                                                Else
                                                    Dim imb_detalleComentariosVenRecordatorioOTRP As ImageButton = CType(t_gvr.FindControl("imb_detalleComentariosVenRecordatorioOTRP"), ImageButton)
                                                    imb_detalleComentariosVenRecordatorioOTRP.Attributes("onclick") = ""
                                                    imb_detalleComentariosVenRecordatorioOTRP.Visible = False
                                                End If
                                            Else
                                                If x_doc_documentoComentarioPadre.a_int_id_usuario = x_doc_documentoComentarioPadre.a_int_id_usuarioOriginal Then
                                                    Dim imb_detalleComentarioNoVencido As ImageButton = CType(t_gvr.FindControl("imb_detalleComentarioNoVencido"), ImageButton)
                                                    imb_detalleComentarioNoVencido.Attributes("onclick") = ""
                                                    imb_detalleComentarioNoVencido.Visible = False
                                                Else
                                                    Dim imb_detalleComentariosNoVenRecordatorioOTRP As ImageButton = CType(t_gvr.FindControl("imb_detalleComentariosNoVenRecordatorioOTRP"), ImageButton)
                                                    imb_detalleComentariosNoVenRecordatorioOTRP.Attributes("onclick") = ""
                                                    imb_detalleComentariosNoVenRecordatorioOTRP.Visible = False
                                                End If


                                            End If
                                        End If

                                    Else
                                        If CDbl(DirectCast(t_gvr.FindControl("lbl_idUsuarioOriginal"), Label).Text) = web.f_int_usuarioActual And CDbl(DirectCast(t_gvr.FindControl("lbl_relevante"), Label).Text) = 1 And DirectCast(t_gvr.FindControl("lbl_cerrada"), Label).Text = False Then
                                            If CDate(DirectCast(t_gvr.FindControl("lbl_fechaRecordar"), Label).Text) < Date.Now Then
                                                Dim imb_detalleComentarioOtroVencido As ImageButton = CType(t_gvr.FindControl("imb_detalleComentarioOtroVencido"), ImageButton)
                                                imb_detalleComentarioOtroVencido.Attributes("onclick") = ""
                                                imb_detalleComentarioOtroVencido.Visible = False
                                            Else
                                                Dim imb_detalleComentarioOtroNoVencido As ImageButton = CType(t_gvr.FindControl("imb_detalleComentarioOtroNoVencido"), ImageButton)
                                                imb_detalleComentarioOtroNoVencido.Attributes("onclick") = ""
                                                imb_detalleComentarioOtroNoVencido.Visible = False
                                            End If


                                        Else
                                            If CDbl(DirectCast(t_gvr.FindControl("lbl_relevante"), Label).Text) = 1 Then
                                                If CDate(DirectCast(t_gvr.FindControl("lbl_fechaRecordar"), Label).Text) < Date.Now Then
                                                    Dim imb_detalleComentarioDifVencido As ImageButton = CType(t_gvr.FindControl("imb_detalleComentarioDifVencido"), ImageButton)
                                                    imb_detalleComentarioDifVencido.Attributes("onclick") = ""
                                                    imb_detalleComentarioDifVencido.Visible = False
                                                Else
                                                    Dim imb_detalleComentarioDifNoVencido As ImageButton = CType(t_gvr.FindControl("imb_detalleComentarioDifNoVencido"), ImageButton)
                                                    imb_detalleComentarioDifNoVencido.Attributes("onclick") = ""
                                                    imb_detalleComentarioDifNoVencido.Visible = False
                                                End If

                                            End If
                                        End If
                                    End If
                                End If

                            End If

                        ElseIf str_contenido <> "" Then
                            ' Neither list was found. The icons show only the assignee text built
                            ' in the first block for this row, if there is any.
                            If CDbl(DirectCast(t_gvr.FindControl("lbl_respuesta"), Label).Text) = 0 Or DirectCast(t_gvr.FindControl("lbl_cerrada"), Label).Text = False Then
                                Dim imgDet As ImageButton = CType(t_gvr.FindControl("imb_detalleComentario"), ImageButton)
                                If CDbl(DirectCast(t_gvr.FindControl("lbl_idUsuarioRecordatorio"), Label).Text) = web.f_int_usuarioActual Then
                                    If CDbl(DirectCast(t_gvr.FindControl("lbl_relevante"), Label).Text) = 1 Then
                                        If CDate(DirectCast(t_gvr.FindControl("lbl_fechaRecordar"), Label).Text) < Date.Now Then
                                            If x_doc_documentoComentarioPadre.a_int_id_usuario = x_doc_documentoComentarioPadre.a_int_id_usuarioOriginal Then
                                                Dim imb_detalleComentarioVencido As ImageButton = CType(t_gvr.FindControl("imb_detalleComentarioVencido"), ImageButton)
                                                imb_detalleComentarioVencido.Attributes("onclick") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & str_contenido & str_usuario & "',10)}else {ocultar_bocadillo();};window.scrollTo(screen.height, screen.width); return false;"
                                                imb_detalleComentarioVencido.Visible = True
                                            Else
                                                Dim imb_detalleComentariosVenRecordatorioOTRP As ImageButton = CType(t_gvr.FindControl("imb_detalleComentariosVenRecordatorioOTRP"), ImageButton)
                                                imb_detalleComentariosVenRecordatorioOTRP.Attributes("onclick") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & str_contenido & str_usuario & "',10)}else {ocultar_bocadillo();};window.scrollTo(screen.height, screen.width); return false;"
                                                imb_detalleComentariosVenRecordatorioOTRP.Visible = True
                                            End If
                                        Else
                                            If x_doc_documentoComentarioPadre.a_int_id_usuario = x_doc_documentoComentarioPadre.a_int_id_usuarioOriginal Then
                                                Dim imb_detalleComentarioNoVencido As ImageButton = CType(t_gvr.FindControl("imb_detalleComentarioNoVencido"), ImageButton)
                                                imb_detalleComentarioNoVencido.Attributes("onclick") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & str_contenido & str_usuario & "',10)}else {ocultar_bocadillo();};window.scrollTo(screen.height, screen.width); return false;"
                                                imb_detalleComentarioNoVencido.Visible = True
                                            Else
                                                Dim imb_detalleComentariosNoVenRecordatorioOTRP As ImageButton = CType(t_gvr.FindControl("imb_detalleComentariosNoVenRecordatorioOTRP"), ImageButton)
                                                imb_detalleComentariosNoVenRecordatorioOTRP.Attributes("onclick") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & str_contenido & str_usuario & "',10)}else {ocultar_bocadillo();};window.scrollTo(screen.height, screen.width); return false;"
                                                imb_detalleComentariosNoVenRecordatorioOTRP.Visible = True
                                            End If


                                        End If
                                    End If

                                Else
                                    If CDbl(DirectCast(t_gvr.FindControl("lbl_idUsuarioOriginal"), Label).Text) = web.f_int_usuarioActual And CDbl(DirectCast(t_gvr.FindControl("lbl_relevante"), Label).Text) = 1 And DirectCast(t_gvr.FindControl("lbl_cerrada"), Label).Text = False Then
                                        If CDate(DirectCast(t_gvr.FindControl("lbl_fechaRecordar"), Label).Text) < Date.Now Then
                                            Dim imb_detalleComentarioOtroVencido As ImageButton = CType(t_gvr.FindControl("imb_detalleComentarioOtroVencido"), ImageButton)
                                            imb_detalleComentarioOtroVencido.Attributes("onclick") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & str_contenido & str_usuario & "',10)}else {ocultar_bocadillo();};window.scrollTo(screen.height, screen.width); return false;"
                                            imb_detalleComentarioOtroVencido.Visible = True
                                        Else
                                            Dim imb_detalleComentarioOtroNoVencido As ImageButton = CType(t_gvr.FindControl("imb_detalleComentarioOtroNoVencido"), ImageButton)
                                            imb_detalleComentarioOtroNoVencido.Attributes("onclick") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & str_contenido & str_usuario & "',10)}else {ocultar_bocadillo();};window.scrollTo(screen.height, screen.width); return false;"
                                            imb_detalleComentarioOtroNoVencido.Visible = True
                                        End If
                                    Else
                                        If CDbl(DirectCast(t_gvr.FindControl("lbl_relevante"), Label).Text) = 1 Then
                                            If CDate(DirectCast(t_gvr.FindControl("lbl_fechaRecordar"), Label).Text) < Date.Now Then
                                                Dim imb_detalleComentarioDifVencido As ImageButton = CType(t_gvr.FindControl("imb_detalleComentarioDifVencido"), ImageButton)
                                                imb_detalleComentarioDifVencido.Attributes("onclick") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & str_contenido & str_usuario & "',10)}else {ocultar_bocadillo();};window.scrollTo(screen.height, screen.width); return false;"
                                                imb_detalleComentarioDifVencido.Visible = True
                                            Else
                                                Dim imb_detalleComentarioDifNoVencido As ImageButton = CType(t_gvr.FindControl("imb_detalleComentarioDifNoVencido"), ImageButton)
                                                imb_detalleComentarioDifNoVencido.Attributes("onclick") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & str_contenido & str_usuario & "',10)}else {ocultar_bocadillo();};window.scrollTo(screen.height, screen.width); return false;"
                                                imb_detalleComentarioDifNoVencido.Visible = True
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Else
                            ' Nothing to show at all: the same cascade runs, hiding the icon it
                            ' selects.
                            If CDbl(DirectCast(t_gvr.FindControl("lbl_respuesta"), Label).Text) = 0 Or DirectCast(t_gvr.FindControl("lbl_cerrada"), Label).Text = False Then
                                If CDbl(DirectCast(t_gvr.FindControl("lbl_idUsuarioRecordatorio"), Label).Text) = web.f_int_usuarioActual Then
                                    If CDbl(DirectCast(t_gvr.FindControl("lbl_relevante"), Label).Text) = 1 Then
                                        If CDate(DirectCast(t_gvr.FindControl("lbl_fechaRecordar"), Label).Text) < Date.Now Then
                                            If x_doc_documentoComentarioPadre.a_int_id_usuario = x_doc_documentoComentarioPadre.a_int_id_usuarioOriginal Then
                                                Dim imb_detalleComentarioVencido As ImageButton = CType(t_gvr.FindControl("imb_detalleComentarioVencido"), ImageButton)
                                                imb_detalleComentarioVencido.Attributes("onclick") = ""
                                                imb_detalleComentarioVencido.Visible = False
                                            Else
                                                Dim imb_detalleComentariosVenRecordatorioOTRP As ImageButton = CType(t_gvr.FindControl("imb_detalleComentariosVenRecordatorioOTRP"), ImageButton)
                                                imb_detalleComentariosVenRecordatorioOTRP.Attributes("onclick") = ""
                                                imb_detalleComentariosVenRecordatorioOTRP.Visible = False
                                            End If
                                        Else
                                            If x_doc_documentoComentarioPadre.a_int_id_usuario = x_doc_documentoComentarioPadre.a_int_id_usuarioOriginal Then
                                                Dim imb_detalleComentarioNoVencido As ImageButton = CType(t_gvr.FindControl("imb_detalleComentarioNoVencido"), ImageButton)
                                                imb_detalleComentarioNoVencido.Attributes("onclick") = ""
                                                imb_detalleComentarioNoVencido.Visible = False
                                            Else
                                                Dim imb_detalleComentariosNoVenRecordatorioOTRP As ImageButton = CType(t_gvr.FindControl("imb_detalleComentariosNoVenRecordatorioOTRP"), ImageButton)
                                                imb_detalleComentariosNoVenRecordatorioOTRP.Attributes("onclick") = ""
                                                imb_detalleComentariosNoVenRecordatorioOTRP.Visible = False
                                            End If


                                        End If
                                    End If

                                Else
                                    If CDbl(DirectCast(t_gvr.FindControl("lbl_idUsuarioOriginal"), Label).Text) = web.f_int_usuarioActual And CDbl(DirectCast(t_gvr.FindControl("lbl_relevante"), Label).Text) = 1 And DirectCast(t_gvr.FindControl("lbl_cerrada"), Label).Text = False Then
                                        If CDate(DirectCast(t_gvr.FindControl("lbl_fechaRecordar"), Label).Text) < Date.Now Then
                                            Dim imb_detalleComentarioOtroVencido As ImageButton = CType(t_gvr.FindControl("imb_detalleComentarioOtroVencido"), ImageButton)
                                            imb_detalleComentarioOtroVencido.Attributes("onclick") = ""
                                            imb_detalleComentarioOtroVencido.Visible = False
                                        Else
                                            Dim imb_detalleComentarioOtroNoVencido As ImageButton = CType(t_gvr.FindControl("imb_detalleComentarioOtroNoVencido"), ImageButton)
                                            imb_detalleComentarioOtroNoVencido.Attributes("onclick") = ""
                                            imb_detalleComentarioOtroNoVencido.Visible = False
                                        End If
                                    Else
                                        If CDbl(DirectCast(t_gvr.FindControl("lbl_relevante"), Label).Text) = 1 Then
                                            If CDate(DirectCast(t_gvr.FindControl("lbl_fechaRecordar"), Label).Text) < Date.Now Then
                                                Dim imb_detalleComentarioDifVencido As ImageButton = CType(t_gvr.FindControl("imb_detalleComentarioDifVencido"), ImageButton)
                                                imb_detalleComentarioDifVencido.Attributes("onclick") = ""
                                                imb_detalleComentarioDifVencido.Visible = False
                                            Else
                                                Dim imb_detalleComentarioDifNoVencido As ImageButton = CType(t_gvr.FindControl("imb_detalleComentarioDifNoVencido"), ImageButton)
                                                imb_detalleComentarioDifNoVencido.Attributes("onclick") = ""
                                                imb_detalleComentarioDifNoVencido.Visible = False
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                        ' The comment label is passed through Miscelanea.f_str_textoLargoCompleto
                        ' with 100 after all icon work, so the text comparison in s_pintarCampanas
                        ' sees the processed text.
                        Dim t_lblComentario As Label = DirectCast(t_gvr.FindControl("lbl_comentario"), Label)
                        t_lblComentario.Text = Miscelanea.f_str_textoLargoCompleto(t_lblComentario.Text, 100)
                    End If

                    ' The contact bubble does not depend on the reminder logic. It lists the
                    ' contact name and, only when they are non-empty, the phone, email, address
                    ' and a_str_cargo, each encoded by f_str_textoBocadillo. It passes 40 as the
                    ' last argument, where the reminder bubbles pass 10.
                    If x_ter_contacto IsNot Nothing AndAlso x_ter_contacto.a_int_id > 0 Then
                        str_contenidoContacto = "<br><b>" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_contacto_documento_contacto") & ": </b>" & f_str_textoBocadillo(x_ter_contacto.a_str_contacto)
                        If x_ter_contacto.a_str_telefono <> "" Then
                            str_contenidoContacto &= "   </br><br><b>" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_telefono") & ": </b>" & f_str_textoBocadillo(x_ter_contacto.a_str_telefono)
                        End If
                        If x_ter_contacto.a_str_Email <> "" Then
                            str_contenidoContacto &= "   </br><br><b>" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_email") & ": </b>" & f_str_textoBocadillo(x_ter_contacto.a_str_Email)
                        End If
                        If x_ter_contacto.a_str_Direccion <> "" Then
                            str_contenidoContacto &= "   </br><br><b>" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_direccion") & ": </b>" & f_str_textoBocadillo(x_ter_contacto.a_str_Direccion)
                        End If
                        If x_ter_contacto.a_str_cargo <> "" Then
                            str_contenidoContacto &= "   </br><br><b>" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_cargo") & ": </b>" & f_str_textoBocadillo(x_ter_contacto.a_str_cargo)
                        End If
                        Dim imb_detalleContacto As ImageButton = CType(t_gvr.FindControl("imb_detalleContacto"), ImageButton)
                        imb_detalleContacto.Attributes("onclick") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & str_contenidoContacto & "',40)}else {ocultar_bocadillo();};window.scrollTo(screen.height, screen.width); return false;"
                        imb_detalleContacto.Visible = True
                    Else
                        Dim imb_detalleContacto As ImageButton = CType(t_gvr.FindControl("imb_detalleContacto"), ImageButton)
                        imb_detalleContacto.Attributes("onclick") = ""
                        imb_detalleContacto.Visible = False
                    End If
                    ' A user whose seg_usuario record is not a_bol_habilitado still sees the reply
                    ' icon, but it is disabled, has no script and shows a default cursor.
                    If Not New seg_usuario(web.f_int_usuarioActual, web.f_int_usuarioActual).a_bol_habilitado Then

                        Dim t_imageResponder As ImageButton = DirectCast(t_gvr.FindControl("imb_Responder"), ImageButton)
                        t_imageResponder.Visible = True

                        t_imageResponder.Enabled = False
                        t_imageResponder.Attributes("onclick") = ""
                        t_imageResponder.Attributes.Add("style", "cursor:default")
                    Else
                        ' Otherwise, replying is offered when the row has no answer yet, or when
                        ' it is still open and its reminder user is the current user. In both
                        ' cases the comment must not be finalized (a_int_finalizado 0). The popup
                        ' receives the comment id as d.
                        If CDbl(DirectCast(t_gvr.FindControl("lbl_respuesta"), Label).Text) = 0 And (x_doc_documentoComentarioPadre.a_int_finalizado = 0) Then

                            Dim t_imageResponder As ImageButton = CType(t_gvr.FindControl("imb_Responder"), ImageButton)
                            t_imageResponder.Attributes("onclick") = "popup_ventanaNuevo('doc_responderConversacion','' ,'' ,'' ,'&d=" & int_usuario & "');ocultar_bocadillo();return false;"
                            t_imageResponder.Visible = True


                        ElseIf Not CBool(DirectCast(t_gvr.FindControl("lbl_cerrada"), Label).Text) And (CDbl(DirectCast(t_gvr.FindControl("lbl_idUsuarioRecordatorio"), Label).Text) = web.f_int_usuarioActual) And (x_doc_documentoComentarioPadre.a_int_finalizado = 0) Then
                            Dim t_imageResponder As ImageButton = CType(t_gvr.FindControl("imb_Responder"), ImageButton)
                            t_imageResponder.Attributes("onclick") = "popup_ventanaNuevo('doc_responderConversacion','' ,'' ,'' ,'&d=" & int_usuario & "');ocultar_bocadillo();return false;"
                            t_imageResponder.Visible = True
                        End If
                    End If

                    ' The row's attachment control is pointed at this comment's id in the
                    ' doc_documentoComentario table and is bound with the current record id.
                    Dim ctlAdjunto As samm_controles.adjunto = DirectCast(t_gvr.FindControl("adjuntos"), samm_controles.adjunto)
                    ctlAdjunto.int_id_documento = int_usuario
                    ctlAdjunto.str_nombre_tabla = "doc_documentoComentario"
                    ctlAdjunto.str_tabla = "doc_documentoComentario"
                    ctlAdjunto.s_enlazar(a_int_idRegistro)
                End If

                ' Rows with lbl_relevante 0 are hidden after they have been decorated, so they
                ' still take a place among the 10 rows of a page.
                If t_gvr.RowType = DataControlRowType.DataRow Then
                    If CDbl(DirectCast(t_gvr.FindControl("lbl_relevante"), Label).Text) = 0 Then
                        t_gvr.Visible = False
                    End If
                End If
                ' Answered, closed rows that had a reminder user get the answered icon. Its bubble
                ' names the assignee and the reminder date of the comment reloaded by lbl_id. This
                ' check runs for every row, outside the lbl_id test above.
                If CDbl(DirectCast(t_gvr.FindControl("lbl_respuesta"), Label).Text) = 1 And DirectCast(t_gvr.FindControl("lbl_cerrada"), Label).Text = True And CDbl(DirectCast(t_gvr.FindControl("lbl_idUsuarioRecordatorio"), Label).Text) > 0 Then
                    Dim x_doc_documentoEventos As New doc_documentoComentario(DirectCast(t_gvr.FindControl("lbl_id"), Label).Text, -1)
                    Dim x_seg_usuarioRecordado As New seg_usuario(CInt(x_doc_documentoComentarioPadre.a_int_id_usuario.ToString), -1)
                    Dim str_contenidoRespondido As String = "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "recordadoPara") & ":   </span><b>" & f_str_textoBocadillo(x_seg_usuarioRecordado.a_str_nombre) & "</b> </p>"
                    str_contenidoRespondido &= "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "fechaRecordatorio") & ":   </span><b>" & x_doc_documentoEventos.a_dat_fechaRecordar_fh & "</b> </p>"
                    Dim imb_detalleComentarioRespondido As ImageButton = CType(t_gvr.FindControl("imb_detalleComentarioRespondido"), ImageButton)
                    imb_detalleComentarioRespondido.Attributes("onclick") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & str_contenidoRespondido & "',10)}else {ocultar_bocadillo();};window.scrollTo(screen.height, screen.width); return false;"
                    imb_detalleComentarioRespondido.Visible = True
                End If
                ' Bells are added as new controls on every call; see s_pintarCampanas.
                s_pintarCampanas(t_gvr)
            Next
        Else
            ' First bind after a reset: nothing is decorated and the counter is armed, so the
            ' second DataBind in s_enlazarGrilla does the work.
            m_int_ingresos = 1
        End If

    End Sub

    ''' <summary>
    ''' Both branches assign the same index. The grid is then rebuilt from the database through
    ''' s_enlazarGrilla, because a GridView does not keep its DataSource across postbacks.
    ''' </summary>
    Protected Sub gri_motivos_PageIndexChanging(sender As Object, e As GridViewPageEventArgs) Handles gri_motivos.PageIndexChanging
        If e.NewPageIndex < Me.gri_motivos.PageIndex Then
            Me.gri_motivos.PageIndex = e.NewPageIndex
        Else
            Me.gri_motivos.PageIndex = e.NewPageIndex
        End If
        s_enlazarGrilla()
    End Sub
    ''' <summary>
    ''' Handles commands from gri_motivos rows. Clearing m_int_seleccionado makes bti_eliminar_Click
    ''' use gri_motivos.SelectedIndex. Edit and delete become visible here, and their Enabled state
    ''' is decided only on a Select.
    ''' </summary>
    Protected Sub gri_motivos_RowCommand(sender As Object, e As GridViewCommandEventArgs) Handles gri_motivos.RowCommand
        m_int_seleccionado = 0
        Me.bti_eliminar.Visible = True
        Me.bti_editar.Visible = True
        ' Any command other than Page and Select is expected to come from an ImageButton, because
        ' CommandSource is cast to one.
        If e.CommandName <> "Page" And e.CommandName <> "Select" Then
            ' Such commands are treated as history requests only when the ImageButton shows
            ' doc_verHistorial.jpg. The popup parameter has the form "name|argument", and with
            ' argument 0 the command name fills both halves. Example: CommandName X with argument
            ' 0 gives "X|X", and with argument 63 gives "X|63".
            If DirectCast(e.CommandSource, ImageButton).ImageUrl = "../../images/iconos/doc_verHistorial.jpg" Then
                If e.CommandArgument = 0 Then
                    s_verhistorico(e.CommandName & "|" & e.CommandName)
                Else
                    s_verhistorico(e.CommandName & "|" & e.CommandArgument)
                End If
            End If
        ElseIf e.CommandName = "Select" Then
            ' CommandArgument is the row index sent by the Select$ postback built in Render. Only
            ' the comment's creator can get edit or delete enabled; for anyone else, both are
            ' disabled.
            If Documento.f_bol_creadoporusuarioActual(CType(gri_motivos.Rows(CInt(e.CommandArgument)).FindControl("lbl_id"), Label).Text, web.f_int_usuarioActual, web.f_str_empresaActual) Then
                Dim int_idComentario As Integer = CType(Me.gri_motivos.Rows(CInt(e.CommandArgument)).FindControl("lbl_id"), Label).Text
                Dim x_doc_documentoComentario As New doc_documentoComentario(int_idComentario, -1)
                Dim x_doc_documento As New doc_documento(x_doc_documentoComentario.a_int_id_documento, -1)
                Dim x_seguridad As New Seguridad
                x_seguridad.s_setPermisos(web.f_str_rolActual)
                ' Permissions are keyed by "doc_documentoComentario_" plus the document's
                ' a_int_id_tipodocumento. Editing also requires an enabled account and a comment
                ' that is not finalized; the button then opens the doc_documentoComentario popup
                ' for this id.
                If x_seguridad.f_bln_tienePermiso("doc_documentoComentario_" & x_doc_documento.a_int_id_tipodocumento, "editar") Then
                    If Not New seg_usuario(web.f_int_usuarioActual, web.f_int_usuarioActual).a_bol_habilitado Then
                        Me.bti_editar.Enabled = False
                    Else
                        If x_doc_documentoComentario.a_int_finalizado = 0 Then
                            Me.bti_editar.OnClientClick = "javascript: popup_ventanaNuevo('doc_documentoComentario','' ,'' ,'' ,'&id=" & CInt(CType(Me.gri_motivos.Rows(CInt(e.CommandArgument)).FindControl("lbl_id"), Label).Text) & "');ocultar_bocadillo();return false;"
                            Me.bti_editar.Enabled = True
                        Else
                            Me.bti_editar.Enabled = False
                        End If
                    End If
                Else
                    Me.bti_editar.Enabled = False
                End If

                ' Deleting needs the eliminar permission, a comment that is a root
                ' (a_int_id_documentoComentario 0) or has a_int_conRespuesta 1, and no
                ' finalization. The button then asks for confirmation with the
                ' confirmarEliminacion message. f_str_eliminar applies a similar root-or-answered
                ' and creator check on the server.
                If x_seguridad.f_bln_tienePermiso("doc_documentoComentario_" & x_doc_documento.a_int_id_tipodocumento, "eliminar") Then
                    If (x_doc_documentoComentario.a_int_conRespuesta = 1) Or (x_doc_documentoComentario.a_int_id_documentoComentario = 0) Then
                        If x_doc_documentoComentario.a_int_finalizado = 0 Then
                            Me.bti_eliminar.OnClientClick = "javascript:if(!confirm('" & web.f_str_textoDesdeArchivoRecurso("res_mensajes", "confirmarEliminacion") & "')){return false};"
                            Me.bti_eliminar.Enabled = True
                        Else
                            Me.bti_eliminar.Enabled = False
                        End If
                    Else
                        Me.bti_eliminar.Enabled = False
                    End If
                Else
                    Me.bti_eliminar.Enabled = False
                End If
            Else
                Me.bti_eliminar.Enabled = False
                Me.bti_editar.Enabled = False
            End If

        End If

        ' Bells are dynamic controls that are not recreated on postback, so they are added again
        ' to every row after each command.
        For Each t_gvr As GridViewRow In gri_motivos.Rows
            s_pintarCampanas(t_gvr)
        Next

    End Sub

    ''' <summary>
    ''' Column headers written as "file,key" are replaced by that resource text. Once replaced, a
    ''' header normally has no comma left, so later rows leave it alone.
    ''' </summary>
    Protected Sub gri_motivos_RowDataBound(sender As Object, e As GridViewRowEventArgs) Handles gri_motivos.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then
            For Each t_dcf_columna As DataControlField In gri_motivos.Columns
                'CAMBIAR EL NOMBRE DE LAS COLUMNAS
                If t_dcf_columna.HeaderText.Contains(",") Then
                    ' Example: a header "file,key" becomes
                    ' web.f_str_textoDesdeArchivoRecurso("file", "key").
                    t_dcf_columna.HeaderText = web.f_str_textoDesdeArchivoRecurso(t_dcf_columna.HeaderText.Split(",")(0), t_dcf_columna.HeaderText.Split(",")(1))
                End If
            Next

        End If

    End Sub

    ''' <summary>
    ''' Paging for a nested gri_motivospadre grid. The grid sits in a grd_padreComentario row whose
    ''' lnk_comentarioAbuelo carries the parent document id in CommandArgument. The new index is
    ''' also written to that row's lbl_indexG, which the RowCommand handlers read to restore the
    ''' page. The grid is then rebound from the database and decorated by s_motivospadre_enlazar.
    ''' </summary>
    Public Sub s_gri_motivospadre_PageIndexChanging(sender As Object, e As GridViewPageEventArgs)
        Dim gridViewPDCT As GridView = DirectCast(sender, GridView)
        Dim Row As GridViewRow = DirectCast(gridViewPDCT.NamingContainer, GridViewRow)
        Dim lnk_comentarioAbuelo As LinkButton = DirectCast(Row.FindControl("lnk_comentarioAbuelo"), LinkButton)
        Dim lbl_indexG As Label = DirectCast(Row.FindControl("lbl_indexG"), Label)
        Dim gri_motivospadre As GridView
        gri_motivospadre = DirectCast(sender, GridView)
        lbl_indexG.Text = e.NewPageIndex
        If e.NewPageIndex < gri_motivospadre.PageIndex Then
            gri_motivospadre.PageIndex = e.NewPageIndex
        Else
            gri_motivospadre.PageIndex = e.NewPageIndex
        End If

        ' Same pipeline as the main grid: the parent document's flattened threads pass through
        ' f_dtt_comentariosaplazados, which also adds rows to the shared reminder tables.
        gri_motivospadre.DataSource = f_dtt_comentariosaplazados(f_dtt_comentariosEnTab(lnk_comentarioAbuelo.CommandArgument, web.f_str_empresaActual))

        gri_motivospadre.DataBind()
        ' The rows are decorated with the same document id as the data, which f_dtt_nombreUsuarios
        ' uses to look up user names.
        s_motivospadre_enlazar(CType(Row.FindControl("gri_motivospadre"), GridView), CInt(lnk_comentarioAbuelo.CommandArgument))

        gri_motivospadre = Nothing

    End Sub
    ''' <summary>
    ''' Commands from a nested grid. Non-select commands may open the history popup; then, when
    ''' lbl_indexG is set, the grid is rebound at that page, and the row's link is hidden if the
    ''' parent document has no comments left. Select stores the picked comment id and sets edit and
    ''' delete as gri_motivos_RowCommand does, except that the enabled-account check is not applied
    ''' to editing.
    ''' </summary>
    Public Sub gri_motivospadre_RowCommand(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewCommandEventArgs)
        m_int_seleccionado = 0

        If e.CommandName <> "Page" And e.CommandName <> "Select" Then
            Dim Row As GridViewRow = DirectCast(DirectCast(sender, GridView).NamingContainer, GridViewRow)
            Dim lnk_comentarioAbuelo As LinkButton = DirectCast(Row.FindControl("lnk_comentarioAbuelo"), LinkButton)
            If DirectCast(e.CommandSource, ImageButton).ImageUrl = "../../images/iconos/doc_verHistorial.jpg" Then
                If e.CommandArgument = 0 Then
                    s_verhistorico(e.CommandName & "|" & e.CommandName)
                Else
                    s_verhistorico(e.CommandName & "|" & e.CommandArgument)
                End If
            End If
            Dim gri_motivospadre As GridView = DirectCast(sender, GridView)
            If CType(Row.FindControl("lbl_indexG"), Label).Text <> "" Then

                gri_motivospadre.PageIndex = CType(Row.FindControl("lbl_indexG"), Label).Text
                gri_motivospadre.DataSource = f_dtt_comentariosaplazados(f_dtt_comentariosEnTab(lnk_comentarioAbuelo.CommandArgument, web.f_str_empresaActual))
                ' DataSource is read back as a DataTable; f_dtt_comentariosaplazados returns one,
                ' so the cast holds.
                If DirectCast(gri_motivospadre.DataSource, DataTable).Rows.Count > 0 Then
                    gri_motivospadre.DataBind()
                    s_motivospadre_enlazar(CType(sender, GridView), CInt(lnk_comentarioAbuelo.CommandArgument))
                    lnk_comentarioAbuelo.Visible = True
                Else
                    lnk_comentarioAbuelo.Visible = False
                End If

            End If
            gri_motivospadre = Nothing
        ElseIf e.CommandName = "Select" Then
            Dim gri_motivosP As GridView = DirectCast(sender, GridView)
            ' lbl_idPadre of the selected nested row becomes the delete target for
            ' bti_eliminar_Click.
            m_int_seleccionado = CInt(CType(gri_motivosP.Rows(CInt(e.CommandArgument)).FindControl("lbl_idPadre"), Label).Text)

            If Documento.f_bol_creadoporusuarioActual(CType(gri_motivosP.Rows(CInt(e.CommandArgument)).FindControl("lbl_idPadre"), Label).Text, web.f_int_usuarioActual, web.f_str_empresaActual) Then
                Dim int_idComentario As Integer = CType(gri_motivosP.Rows(CInt(e.CommandArgument)).FindControl("lbl_idPadre"), Label).Text
                Dim x_doc_documentoComentario As New doc_documentoComentario(int_idComentario, -1)
                Dim x_doc_documento As New doc_documento(x_doc_documentoComentario.a_int_id_documento, -1)
                Dim x_seguridad As New Seguridad
                x_seguridad.s_setPermisos(web.f_str_rolActual)
                If x_seguridad.f_bln_tienePermiso("doc_documentoComentario_" & x_doc_documento.a_int_id_tipodocumento, "editar") Then
                    If x_doc_documentoComentario.a_int_finalizado = 0 Then
                        Me.bti_editar.OnClientClick = "javascript: popup_ventanaNuevo('doc_documentoComentario','' ,'' ,'' ,'&id=" & CInt(CType(gri_motivosP.Rows(CInt(e.CommandArgument)).FindControl("lbl_idPadre"), Label).Text) & "');ocultar_bocadillo();return false;"
                        Me.bti_editar.Enabled = True
                    Else
                        Me.bti_editar.Enabled = False
                    End If
                Else
                    Me.bti_editar.Enabled = False
                End If

                If x_seguridad.f_bln_tienePermiso("doc_documentoComentario_" & x_doc_documento.a_int_id_tipodocumento, "eliminar") Then
                    If (x_doc_documentoComentario.a_int_conRespuesta = 1) Or (x_doc_documentoComentario.a_int_id_documentoComentario = 0) Then
                        If x_doc_documentoComentario.a_int_finalizado = 0 Then
                            Me.bti_eliminar.OnClientClick = "javascript:if(!confirm('" & web.f_str_textoDesdeArchivoRecurso("res_mensajes", "confirmarEliminacion") & "')){return false};"
                            Me.bti_eliminar.Enabled = True
                        Else
                            Me.bti_eliminar.Enabled = False
                        End If
                    Else
                        Me.bti_eliminar.Enabled = False
                    End If
                Else
                    Me.bti_eliminar.Enabled = False
                End If
            Else
                Me.bti_eliminar.Enabled = False
                Me.bti_editar.Enabled = False
            End If


        End If
    End Sub


    ''' <summary>
    ''' Runs on every request before the change and click handlers, so the sort preference and
    ''' checkbox are restored before chbordenGrupo_CheckedChanged or any rebind reads them.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        s_inicializarControles()

        ' Every startup script in this control uses the key "borrado" with the page's type, so
        ' ASP.NET emits the ocultar_bocadillo call once per response however many methods register
        ' it.
        ScriptManager.RegisterStartupScript(Page, Page.GetType, "borrado", "javascript:ocultar_bocadillo();", True)

    End Sub

    ''' <summary>
    ''' Restores the order checkbox and the sort expression. A stored "samm_ordenComentarios"
    ''' preference overrides the posted checkbox state; when none is stored, the checkbox keeps its
    ''' current value. CBool reads the "True" or "False" text that chbordenGrupo_CheckedChanged
    ''' saves.
    ''' </summary>
    Public Sub s_inicializarControles()
        Me.bti_eliminar.Visible = True
        lbl_mensajeComentario.Text = ""
        chbordenGrupo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_orde_mensaje")
        Dim x_preferencia As String = web.f_str_leerPreferencia("samm_ordenComentarios")
        If x_preferencia <> "" Then
            chbordenGrupo.Checked = CBool(x_preferencia)
        End If
        If chbordenGrupo.Checked = True Then
            str_filtroPreferencia = "fechaOriginal ASC"
        Else
            str_filtroPreferencia = "fechaOriginal  desc"

        End If

    End Sub
    ''' <summary>
    ''' Makes rows clickable. In every row of gri_motivos and of each nested gri_motivospadre, each
    ''' cell except the last four gets an onclick that posts back Select$ plus the row index, which
    ''' the GridView turns into a Select command and a SelectedIndex. This happens in Render because
    ''' registering the postback for event validation (the True argument) is allowed only during
    ''' rendering. Example: with 9 columns, cells 0 to 4 are clickable.
    ''' </summary>
    Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
        Dim i As Integer = 0
        Dim gri_hija As GridView = Nothing
        For i = 0 To gri_motivos.Rows.Count - 1
            For j As Integer = 0 To gri_motivos.Columns.Count - 5
                gri_motivos.Rows(i).Cells(j).Attributes("onclick") = Page.ClientScript.GetPostBackClientHyperlink(gri_motivos, "Select$" & i, True)
            Next
        Next
        ' grd_padreComentario rows are walked even when that grid is hidden, and each row must
        ' contain a gri_motivospadre grid.
        For Each t_grd_padre As GridViewRow In grd_padreComentario.Rows
            gri_hija = DirectCast(t_grd_padre.FindControl("gri_motivospadre"), GridView)
            With gri_hija
                For h As Integer = 0 To .Rows.Count - 1
                    For j As Integer = 0 To gri_hija.Columns.Count - 5
                        .Rows(h).Cells(j).Attributes("onclick") = Page.ClientScript.GetPostBackClientHyperlink(gri_hija, "Select$" & h, True)
                    Next
                Next
            End With
        Next
        ' Base rendering runs after the attributes are set, so they are written out.
        MyBase.Render(writer)
    End Sub

    ''' <summary>
    ''' Deletes the selected comment and its direct replies. The target is the nested selection in
    ''' m_int_seleccionado when it is set, otherwise the selected gri_motivos row. With neither,
    ''' nothing is deleted, but the control is still rebound. Only comments created by the current
    ''' user reach f_str_eliminar.
    ''' </summary>
    Protected Sub bti_eliminar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_eliminar.Click
        lbl_mensajeComentario.Text = ""
        Dim str_mensaje As String = ""
        Dim a_arl_segundos As New ArrayList
        If m_int_seleccionado <> 0 Then
            If Documento.f_bol_creadoporusuarioActual(m_int_seleccionado, web.f_int_usuarioActual, web.f_str_empresaActual) Then
                str_mensaje = f_str_eliminar(m_int_seleccionado)
            End If

        ElseIf (gri_motivos.SelectedIndex > -1) Then
            ' SelectedIndex is set by the GridView when it handles a Select$ postback created in
            ' Render.
            If Documento.f_bol_creadoporusuarioActual(CType(gri_motivos.Rows(gri_motivos.SelectedIndex).FindControl("lbl_id"), Label).Text, web.f_int_usuarioActual, web.f_str_empresaActual) Then
                str_mensaje = f_str_eliminar(CType(gri_motivos.Rows(gri_motivos.SelectedIndex).FindControl("lbl_id"), Label).Text)
            End If

        End If
        ' A failure message from f_str_eliminar is raised as an exception, so the rebind below is
        ' skipped.
        If str_mensaje <> "" Then
            Throw New Exception(str_mensaje)
        End If
        s_enlazar(a_int_idRegistro)
    End Sub
    '-------------------------------------------------------------------------------------------------------------------------------
    Protected Sub grd_padreComentario_DataBound(sender As Object, e As EventArgs) Handles grd_padreComentario.DataBound
        ' Binds and decorates one nested grid per parent-document row. The first row starts
        ' expanded, with a "-" prefix and its nested grid visible; later rows start collapsed with
        ' "+". A row stays visible only if its nested grid has rows, and from the third row on
        ' every row is hidden, so at most two parent rows show. Example: four parent rows with
        ' comments show row 0 expanded and row 1 collapsed.
        Dim gri_motivospadre As GridView = Nothing
        Dim int_comentariosAbuelos As Integer = 0
        Dim int_contarAbuelos As Integer = 0
        For Each lngRegistro As GridViewRow In grd_padreComentario.Rows
            Dim lnk_comentarioAbuelo As LinkButton = DirectCast(lngRegistro.FindControl("lnk_comentarioAbuelo"), LinkButton)
            ' CommandArgument holds the parent document id. It is converted implicitly to Integer
            ' and becomes the document filter of f_dtt_comentariosEnTab.
            int_comentariosAbuelos = lnk_comentarioAbuelo.CommandArgument
            gri_motivospadre = DirectCast(lngRegistro.FindControl("gri_motivospadre"), GridView)
            If int_contarAbuelos = 0 Then
                lnk_comentarioAbuelo.Text = "-" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documentocomentario_comentario") & " " & lnk_comentarioAbuelo.Text
            Else
                lnk_comentarioAbuelo.Text = "+" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documentocomentario_comentario") & " " & lnk_comentarioAbuelo.Text
            End If


            With gri_motivospadre
                .DataSource = f_dtt_comentariosaplazados(f_dtt_comentariosEnTab(int_comentariosAbuelos, web.f_str_empresaActual))
                ' f_dtt_comentariosaplazados returns a table or throws, so this test passes
                ' whenever it is reached.
                If Not .DataSource Is Nothing Then
                    For Each t_dcf_columna As DataControlField In gri_motivospadre.Columns
                        'CAMBIAR EL NOMBRE DE LAS COLUMNAS
                        If t_dcf_columna.HeaderText.Contains(",") Then
                            t_dcf_columna.HeaderText = web.f_str_textoDesdeArchivoRecurso(t_dcf_columna.HeaderText.Split(",")(0), t_dcf_columna.HeaderText.Split(",")(1))
                        End If
                    Next
                    .DataBind()
                End If
                If int_contarAbuelos > 0 Then
                    .Visible = False
                End If
            End With

            ' The rows are decorated with the parent document id, which f_dtt_nombreUsuarios uses
            ' for the name lookup.
            s_motivospadre_enlazar(CType(lngRegistro.FindControl("gri_motivospadre"), GridView), int_comentariosAbuelos)
            If CType(lngRegistro.FindControl("gri_motivospadre"), GridView).Rows.Count > 0 Then
                lngRegistro.Visible = True
            Else
                lngRegistro.Visible = False
            End If
            lnk_comentarioAbuelo = Nothing
            If int_contarAbuelos > 1 Then
                lngRegistro.Visible = False
            End If
            int_contarAbuelos += 1
        Next
    End Sub
    ''' <summary>
    ''' Expands or collapses the clicked parent row and adjusts the rows after it; rows before it
    ''' are left as they are. Collapsing hides every later row together with its nested grid and
    ''' link. Expanding shows the next row with its link and hides all rows after that. Afterwards,
    ''' every row with a stored lbl_indexG is rebound at that page, and each link's sign becomes "-"
    ''' for a visible nested grid and "+" otherwise.
    ''' </summary>
    Protected Sub grd_padreComentario_RowCommand(sender As Object, e As GridViewCommandEventArgs) Handles grd_padreComentario.RowCommand
        Dim int_contarAbuelos As Integer = 0
        Dim bol_validar As Boolean = False
        Dim lnk_comentarioAbuelo As LinkButton = Nothing
        ' e.CommandSource must be the LinkButton of a grd_padreComentario row; its NamingContainer
        ' is the clicked row.
        Dim t_grd_filaClick As GridViewRow = DirectCast(CType(e.CommandSource, LinkButton).NamingContainer, GridViewRow)
        For Each lngRegistro As GridViewRow In grd_padreComentario.Rows
            lnk_comentarioAbuelo = DirectCast(lngRegistro.FindControl("lnk_comentarioAbuelo"), LinkButton)
            Dim t_gri_motivospadre As GridView = DirectCast(lngRegistro.FindControl("gri_motivospadre"), GridView)
            ' Rows are matched by ClientID against the clicked row.
            If lngRegistro.ClientID = t_grd_filaClick.ClientID Then
                ' bol_validar records whether this click collapsed the row (True) or expanded it
                ' (False).
                If t_gri_motivospadre.Visible Then
                    t_gri_motivospadre.Visible = False
                    bol_validar = True
                    int_contarAbuelos += 1

                Else
                    t_gri_motivospadre.Visible = True
                    bol_validar = False
                    int_contarAbuelos += 1

                End If
            End If
            ' Once the clicked row has been met, int_contarAbuelos acts as a position counter: 1
            ' at the clicked row, 2 at the next one, 3 and more after that.
            If int_contarAbuelos >= 1 Then
                If bol_validar Then
                    If int_contarAbuelos > 1 Then
                        t_gri_motivospadre.Visible = False
                        CType(lngRegistro.FindControl("lnk_comentarioAbuelo"), LinkButton).Visible = False
                        lngRegistro.Visible = False
                    End If
                Else
                    lngRegistro.Visible = True
                    If int_contarAbuelos = 2 Then
                        CType(lngRegistro.FindControl("lnk_comentarioAbuelo"), LinkButton).Visible = True

                    End If
                    If int_contarAbuelos > 2 Then
                        lngRegistro.Visible = False

                    End If
                End If
                int_contarAbuelos += 1
            End If

            ' Rows with a page stored earlier are rebound at that page and decorated again; the
            ' others keep what view state restored.
            If CType(lngRegistro.FindControl("lbl_indexG"), Label).Text <> "" Then

                t_gri_motivospadre.PageIndex = CType(lngRegistro.FindControl("lbl_indexG"), Label).Text
                t_gri_motivospadre.DataSource = f_dtt_comentariosaplazados(f_dtt_comentariosEnTab(lnk_comentarioAbuelo.CommandArgument, web.f_str_empresaActual))
                t_gri_motivospadre.DataBind()
                s_motivospadre_enlazar(CType(lngRegistro.FindControl("gri_motivospadre"), GridView), CInt(lnk_comentarioAbuelo.CommandArgument))
            End If

            ' Replace swaps every "+" or "-" in the text, including any inside the localized
            ' caption.
            If t_gri_motivospadre.Visible Then
                CType(lngRegistro.FindControl("lnk_comentarioAbuelo"), LinkButton).Text = CType(lngRegistro.FindControl("lnk_comentarioAbuelo"), LinkButton).Text.Replace("+", "-")
            Else
                CType(lngRegistro.FindControl("lnk_comentarioAbuelo"), LinkButton).Text = CType(lngRegistro.FindControl("lnk_comentarioAbuelo"), LinkButton).Text.Replace("-", "+")
            End If
            t_gri_motivospadre = Nothing

        Next
    End Sub
    '----------------------------------------Proceso de Comentarios Padre por Conversación-----------------------------------
    Protected Sub lnk_cotsHermanas_Link(sender As Object, e As EventArgs) Handles lnk_cotsHermanas.Click
        ' Shows the comments of earlier versions. Like lnk_comentarioPadre_Click, it resets the
        ' bind counter, and grd_cotsHermanas_DataBound fills the nested grids.
        m_int_ingresos = 0
        grd_cotsHermanas.Visible = True
        grd_cotsHermanas.DataSource = Documento.f_dtt_comentariosVersionesAnteriores(a_int_idRegistro, web.f_str_empresaActual)
        grd_cotsHermanas.DataBind()
    End Sub

    ''' <summary>
    ''' For each version row, gri_motivosCOT is bound to that version's flattened threads and its
    ''' headers are localized from res_campogrilla by data column name. The row is shown only if the
    ''' nested grid ends up with rows. Unlike the parent grid, there is no expand/collapse and no
    ''' limit on the number of rows.
    ''' </summary>
    Protected Sub grd_cotsHermanas_DataBound(sender As Object, e As EventArgs) Handles grd_cotsHermanas.DataBound
        Dim gri_motivosCOT As GridView = Nothing
        Dim int_comentariosAbuelos As Integer = 0
        For Each lngRegistro As GridViewRow In grd_cotsHermanas.Rows
            ' The row's lnk_comentarioAbuelo carries the version's document id in CommandArgument.
            int_comentariosAbuelos = CType(lngRegistro.FindControl("lnk_comentarioAbuelo"), LinkButton).CommandArgument
            gri_motivosCOT = CType(lngRegistro.FindControl("gri_motivosCOT"), GridView)
            With gri_motivosCOT
                .DataSource = f_dtt_comentariosaplazados(f_dtt_comentariosEnTab(int_comentariosAbuelos, web.f_str_empresaActual))
                If Not .DataSource Is Nothing Then
                    Dim t_dtt_comentarios As DataTable = CType(.DataSource, DataTable)
                    For int_contador As Integer = 0 To t_dtt_comentarios.Columns.Count() - 1
                        ' Grid column k takes the resource named after data column k, for k from 1
                        ' up to, but not including, the column count minus 3. Example: a table of
                        ' 20 columns relabels grid columns 1 to 16. The grid must have at least
                        ' that many columns, or the index throws.
                        If int_contador > 0 And int_contador < t_dtt_comentarios.Columns.Count() - 3 Then
                            gri_motivosCOT.Columns(int_contador).HeaderText = web.f_str_textoDesdeArchivoRecurso("res_campogrilla", t_dtt_comentarios.Columns(int_contador).ColumnName)
                        End If

                    Next
                    t_dtt_comentarios = Nothing
                    .DataBind()
                End If
            End With
            s_motivospadre_enlazar(CType(lngRegistro.FindControl("gri_motivosCOT"), GridView), int_comentariosAbuelos)
            If CType(lngRegistro.FindControl("gri_motivosCOT"), GridView).Rows.Count > 0 Then
                lngRegistro.Visible = True
            Else
                lngRegistro.Visible = False
            End If
        Next

    End Sub
    ''' <summary>
    ''' Paging for a nested gri_motivosCOT grid. It mirrors s_gri_motivospadre_PageIndexChanging,
    ''' including storing the page in the row's lbl_indexG.
    ''' </summary>
    Public Sub s_gri_motivosCOT_PageIndexChanging(sender As Object, e As GridViewPageEventArgs)
        Dim gridViewPDCT As GridView = DirectCast(sender, GridView)
        Dim Row As GridViewRow = DirectCast(gridViewPDCT.NamingContainer, GridViewRow)
        Dim lnk_comentarioAbuelo As LinkButton = DirectCast(Row.FindControl("lnk_comentarioAbuelo"), LinkButton)
        Dim lbl_indexG As Label = DirectCast(Row.FindControl("lbl_indexG"), Label)
        Dim gri_motivosCOT As GridView
        gri_motivosCOT = DirectCast(sender, GridView)
        lbl_indexG.Text = e.NewPageIndex
        If e.NewPageIndex < gri_motivosCOT.PageIndex Then
            gri_motivosCOT.PageIndex = e.NewPageIndex
        Else
            gri_motivosCOT.PageIndex = e.NewPageIndex
        End If

        gri_motivosCOT.DataSource = f_dtt_comentariosaplazados(f_dtt_comentariosEnTab(lnk_comentarioAbuelo.CommandArgument, web.f_str_empresaActual))
        gri_motivosCOT.DataBind()
        s_motivospadre_enlazar(gri_motivosCOT, CInt(lnk_comentarioAbuelo.CommandArgument))
        gri_motivosCOT = Nothing
    End Sub
    ''' <summary>
    ''' Decorates the rows of a nested grid (gri_motivospadre or gri_motivosCOT) in the way
    ''' gri_motivos_DataBound does. The differences are its own control ids with a Padre suffix,
    ''' lbl_idPadre and lbl_idComentarioPadre in place of lbl_id and lbl_idComentario, and bubbles
    ''' shown on mouse-over instead of on click. Only rows with lbl_relevante 1 are decorated, and
    ''' p_int_padre is the document whose users f_dtt_nombreUsuarios looks up.
    ''' </summary>
    Sub s_motivospadre_enlazar(ByVal p_gri_motivospadre As GridView, ByVal p_int_padre As Integer)
        Dim str_contenido As String = ""
        Dim int_usuario As Integer = 0
        Dim str_usuario As String = ""
        Dim str_contenidoOriginal As String = ""
        Dim str_contenidoContacto As String = ""
        Dim x_doc_documentoComentarioPadre As doc_documentoComentario = Nothing
        Dim x_doc_ter_contacto As ter_contacto = Nothing

        ' As in gri_motivos_DataBound, the tables are rebuilt from the fields. By now these may
        ' also hold rows added while binding this or another nested grid.
        t_dtt_recordados = f_dtt_nombreUsuarios(t_dtt_recordados, p_int_padre)
        t_dtt_aplazados = f_dtt_nombreUsuarios(t_dtt_aplazados, p_int_padre)

        For Each t_gvr As GridViewRow In p_gri_motivospadre.Rows
            If t_gvr.RowType = DataControlRowType.DataRow Then
                str_contenido = ""
                str_contenidoOriginal = ""
                str_usuario = ""
                ' Only relevant rows are decorated; the ElseIf at the end of the loop hides those
                ' with lbl_relevante 0.
                If CDbl(DirectCast(t_gvr.FindControl("lbl_relevante"), Label).Text) = 1 Then
                    If DirectCast(t_gvr.FindControl("lbl_idPadre"), Label).Text <> "" Then
                        ' lbl_idPadre identifies the nested row's comment and plays the role that
                        ' lbl_id has in the main grid.
                        x_doc_documentoComentarioPadre = New doc_documentoComentario(DirectCast(t_gvr.FindControl("lbl_idPadre"), Label).Text, -1)
                        x_doc_ter_contacto = New ter_contacto(x_doc_documentoComentarioPadre.a_int_id_contacto, -1)
                        ' Unlike the main grid, this first text has no assignee line; it starts
                        ' with the reminder date, followed by the contact name.
                        If x_doc_documentoComentarioPadre.a_int_id_usuario = web.f_int_usuarioActual Then
                            If x_doc_documentoComentarioPadre.a_bol_cerrada = False Then
                                str_contenido = "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "fechaaRecordar") & ":   </span><b>" & x_doc_documentoComentarioPadre.a_dat_fechaRecordar_fh & "</b> </p>"
                                If x_doc_ter_contacto.a_int_id <> 0 Then
                                    str_contenido &= "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_sucursal_contacto") & ":   </span><b>" & x_doc_ter_contacto.a_str_contacto & "</b> </p>"
                                End If
                            ElseIf t_dtt_recordados IsNot Nothing Then
                                If t_dtt_recordados.Rows.Count > 0 Then
                                    Dim t_dtv_recordados As DataView = t_dtt_recordados.DefaultView
                                    t_dtv_recordados.RowStateFilter = DataViewRowState.CurrentRows
                                    'si el recordatorio es para el usuario actual mostrar el ultimo recordatorio que le hicieron a este
                                    t_dtv_recordados.RowFilter = "id_usuario='" & web.f_int_usuarioActual & "' and id_documentoComentario='" & DirectCast(t_gvr.FindControl("lbl_idPadre"), Label).Text & "'"
                                    If t_dtv_recordados.ToTable.Rows.Count > 0 Then
                                        ' Only the reminder date of the current user's first
                                        ' pending row is shown, and that row is then removed from
                                        ' t_dtt_recordados as in the main grid.
                                        str_contenido = "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "fechaaRecordar") & ":   </span><b>" & t_dtv_recordados.ToTable.Rows(0).Item("fechaRecordar_fh") & "</b> </p>"
                                        t_dtv_recordados.RowFilter = "id<>'" & t_dtv_recordados.ToTable.Rows(0).Item("id") & "'  "
                                        t_dtt_recordados = t_dtv_recordados.ToTable
                                        If x_doc_ter_contacto.a_int_id <> 0 Then
                                            str_contenido &= "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_sucursal_contacto") & ":   </span><b>" & x_doc_ter_contacto.a_str_contacto & "</b> </p>"
                                        End If

                                    End If
                                    t_dtv_recordados = Nothing
                                End If
                            End If

                        ElseIf t_dtt_recordados IsNot Nothing Then
                        If t_dtt_recordados.Rows.Count > 0 Then
                            Dim t_dtv_recordados As DataView = t_dtt_recordados.DefaultView
                            t_dtv_recordados.RowStateFilter = DataViewRowState.CurrentRows
                            'si el recordatorio es para el usuario actual mostrar el ultimo recordatorio que le hicieron a este
                            t_dtv_recordados.RowFilter = "id_usuario='" & web.f_int_usuarioActual & "' and id_documentoComentario='" & DirectCast(t_gvr.FindControl("lbl_idPadre"), Label).Text & "'"
                            If t_dtv_recordados.ToTable.Rows.Count > 0 Then
                                str_contenido = "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "fechaaRecordar") & ":   </span><b>" & t_dtv_recordados.ToTable.Rows(0).Item("fechaRecordar_fh") & "</b> </p>"
                                t_dtv_recordados.RowFilter = "id<>'" & t_dtv_recordados.ToTable.Rows(0).Item("id") & "'  "
                                t_dtt_recordados = t_dtv_recordados.ToTable
                                If x_doc_ter_contacto.a_int_id <> 0 Then
                                    str_contenido &= "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_sucursal_contacto") & ":   </span><b>" & x_doc_ter_contacto.a_str_contacto & "</b> </p>"
                                End If

                            End If
                            t_dtv_recordados = Nothing
                        End If
                        End If
                    End If
                    ' As in the main grid, int_usuario takes the comment's id.
                    int_usuario = x_doc_documentoComentarioPadre.a_int_id
                    Dim lbl_idComentario As Label = CType(t_gvr.FindControl("lbl_idComentarioPadre"), Label)
                    ' Same thread-key choice as the main grid, using lbl_idComentarioPadre.
                    If CInt(lbl_idComentario.Text) = 0 Then
                        If t_dtt_recordados IsNot Nothing And t_dtt_recordados.Columns.Count > 0 Then
                            Dim t_dtv_aplazados As DataView = t_dtt_recordados.DefaultView
                            t_dtv_aplazados.RowStateFilter = DataViewRowState.CurrentRows
                            t_dtv_aplazados.Sort = "id desc"
                            t_dtv_aplazados.RowFilter = "id= " & int_usuario & " or id_documentoComentario =" & int_usuario
                            If t_dtv_aplazados.ToTable.Rows.Count > 0 Then
                                If t_dtt_aplazados IsNot Nothing And t_dtt_aplazados.Columns.Count > 0 Then
                                    ' This lookup uses a new DataView instead of DefaultView, so
                                    ' its filter and sort do not stay on t_dtt_aplazados' default
                                    ' view.
                                    Dim t_dtv_recordados As New DataView(t_dtt_aplazados)
                                    t_dtv_recordados.RowStateFilter = DataViewRowState.CurrentRows
                                    t_dtv_recordados.Sort = "id desc"
                                    t_dtv_recordados.RowFilter = "id= " & int_usuario & " or id_documentoComentario =" & int_usuario
                                    If t_dtv_recordados.ToTable.Rows.Count > 0 Then
                                        str_usuario = f_str_nombreUsuariosARecordar(int_usuario, t_dtt_recordados)
                                        str_contenidoOriginal = f_str_historico(int_usuario, t_dtt_aplazados)
                                    Else
                                        str_usuario = f_str_nombreUsuariosARecordar(int_usuario, t_dtt_recordados)

                                    End If
                                Else
                                    str_usuario = f_str_nombreUsuariosARecordar(int_usuario, t_dtt_recordados)

                                End If
                            Else
                                If t_dtt_aplazados IsNot Nothing And t_dtt_aplazados.Columns.Count > 0 Then
                                    Dim t_dtv_recordados As DataView = t_dtt_aplazados.DefaultView
                                    t_dtv_recordados.RowStateFilter = DataViewRowState.CurrentRows
                                    t_dtv_recordados.Sort = "id desc"
                                    t_dtv_recordados.RowFilter = "id= " & int_usuario & " or id_documentoComentario =" & int_usuario
                                    If t_dtv_recordados.ToTable.Rows.Count > 0 Then
                                        str_contenidoOriginal = f_str_historico(int_usuario, t_dtt_aplazados)
                                    End If
                                End If
                            End If
                        Else
                            If t_dtt_aplazados IsNot Nothing And t_dtt_aplazados.Columns.Count > 0 Then
                                Dim t_dtv_recordados As DataView = t_dtt_aplazados.DefaultView
                                t_dtv_recordados.RowStateFilter = DataViewRowState.CurrentRows
                                t_dtv_recordados.Sort = "id desc"
                                t_dtv_recordados.RowFilter = "id= " & int_usuario & " or id_documentoComentario =" & int_usuario
                                If t_dtv_recordados.ToTable.Rows.Count > 0 Then
                                    str_contenidoOriginal = f_str_historico(int_usuario, t_dtt_aplazados)
                                End If
                            End If
                        End If
                    Else
                        If t_dtt_recordados IsNot Nothing And t_dtt_recordados.Columns.Count > 0 Then
                            Dim t_dtv_aplazados As DataView = t_dtt_recordados.DefaultView
                            t_dtv_aplazados.RowStateFilter = DataViewRowState.CurrentRows
                            t_dtv_aplazados.Sort = "id desc"
                            t_dtv_aplazados.RowFilter = "id= " & CInt(lbl_idComentario.Text) & " or id_documentoComentario =" & CInt(lbl_idComentario.Text)
                            If t_dtv_aplazados.ToTable.Rows.Count > 0 Then
                                If t_dtt_aplazados IsNot Nothing And t_dtt_aplazados.Columns.Count > 0 Then
                                    Dim t_dtv_recordados As DataView = t_dtt_aplazados.DefaultView
                                    t_dtv_recordados.RowStateFilter = DataViewRowState.CurrentRows
                                    t_dtv_recordados.Sort = "id desc"
                                    t_dtv_recordados.RowFilter = "id= " & CInt(lbl_idComentario.Text) & " or id_documentoComentario =" & CInt(lbl_idComentario.Text)
                                    If t_dtv_recordados.ToTable.Rows.Count > 0 Then
                                        str_usuario = f_str_nombreUsuariosARecordar(CInt(lbl_idComentario.Text), t_dtt_recordados)
                                        str_contenidoOriginal = f_str_historico(CInt(lbl_idComentario.Text), t_dtt_aplazados)
                                    Else
                                        str_usuario = f_str_nombreUsuariosARecordar(CInt(lbl_idComentario.Text), t_dtt_recordados)
                                    End If

                                Else
                                    str_usuario = f_str_nombreUsuariosARecordar(CInt(lbl_idComentario.Text), t_dtt_recordados)

                                End If
                            Else
                                If t_dtt_aplazados IsNot Nothing And t_dtt_aplazados.Columns.Count > 0 Then
                                    Dim t_dtv_recordados As DataView = t_dtt_aplazados.DefaultView
                                    t_dtv_recordados.RowStateFilter = DataViewRowState.CurrentRows
                                    t_dtv_recordados.Sort = "id desc"
                                    t_dtv_recordados.RowFilter = "id= " & CInt(lbl_idComentario.Text) & " or id_documentoComentario =" & CInt(lbl_idComentario.Text)
                                    If t_dtv_recordados.ToTable.Rows.Count > 0 Then
                                        str_contenidoOriginal = f_str_historico(CInt(lbl_idComentario.Text), t_dtt_aplazados)
                                    End If
                                End If
                            End If
                        Else
                            If t_dtt_aplazados IsNot Nothing And t_dtt_aplazados.Columns.Count > 0 Then
                                Dim t_dtv_recordados As DataView = t_dtt_aplazados.DefaultView
                                t_dtv_recordados.RowStateFilter = DataViewRowState.CurrentRows
                                t_dtv_recordados.Sort = "id desc"
                                t_dtv_recordados.RowFilter = "id= " & CInt(lbl_idComentario.Text) & " or id_documentoComentario =" & CInt(lbl_idComentario.Text)
                                If t_dtv_recordados.ToTable.Rows.Count > 0 Then
                                    str_contenidoOriginal = f_str_historico(CInt(lbl_idComentario.Text), t_dtt_aplazados)
                                End If
                            End If
                        End If
                    End If
                    lbl_idComentario = Nothing

                    ' Here str_usuario keeps the name list and gets the recordarPara caption in
                    ' front, and phone and email lines are appended to str_contenido. The history
                    ' icon check matches the main grid's.
                    If str_usuario <> "" And str_contenidoOriginal <> "" Then

                        str_usuario = "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "recordarPara") & ": </span>" & str_usuario
                        If x_doc_ter_contacto.a_str_telefono <> "" Then
                            str_contenido &= "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_sucursal_telefono") & ":   </span><b>" & x_doc_ter_contacto.a_str_telefono & "</b> </p>"
                        End If
                        If x_doc_ter_contacto.a_str_Email <> "" Then
                            str_contenido &= "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_sucursal_email") & ":   </span><b>" & x_doc_ter_contacto.a_str_Email & "</b> </p>"
                        End If
                        If CDbl(DirectCast(t_gvr.FindControl("lbl_idDocumentoComentarios"), Label).Text) = 0 Then
                            If doc_documentoComentario.f_dttdoc_documentoComentarios("active = 1 and relevante = 0 and id_documentoComentario = " & CInt(DirectCast(t_gvr.FindControl("lbl_idPadre"), Label).Text) & " ", "", "id,id_documentoComentario", web.f_str_empresaActual).Rows.Count > 0 Then
                                Dim t_imagenHistorico As ImageButton = CType(t_gvr.FindControl("imb_detallehistoricoPadre"), ImageButton)
                                t_imagenHistorico.Visible = True
                            End If
                        End If
                    ElseIf str_usuario <> "" Then
                        str_usuario = "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "recordarPara") & ": </span>" & str_usuario
                        If x_doc_ter_contacto.a_str_telefono <> "" Then
                            str_contenido &= "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_sucursal_telefono") & ":   </span><b>" & x_doc_ter_contacto.a_str_telefono & "</b> </p>"
                        End If
                        If x_doc_ter_contacto.a_str_Email <> "" Then
                            str_contenido &= "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_sucursal_email") & ":   </span><b>" & x_doc_ter_contacto.a_str_Email & "</b> </p>"
                        End If
                    ElseIf str_contenidoOriginal <> "" Then
                        If CDbl(DirectCast(t_gvr.FindControl("lbl_idDocumentoComentarios"), Label).Text) = 0 Then
                            If doc_documentoComentario.f_dttdoc_documentoComentarios("active = 1 and relevante = 0 and id_documentoComentario = " & CInt(DirectCast(t_gvr.FindControl("lbl_idPadre"), Label).Text) & " ", "", "id,id_documentoComentario", web.f_str_empresaActual).Rows.Count > 0 Then
                                Dim t_imagenHistorico As ImageButton = CType(t_gvr.FindControl("imb_detallehistoricoPadre"), ImageButton)
                                t_imagenHistorico.Visible = True
                            End If
                        End If
                        ' With only history found, phone and email are appended only when an
                        ' earlier block already produced bubble text.
                        If str_contenido <> "" Then
                            If x_doc_ter_contacto.a_str_telefono <> "" Then
                                str_contenido &= "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_sucursal_telefono") & ":   </span><b>" & x_doc_ter_contacto.a_str_telefono & "</b> </p>"
                            End If
                            If x_doc_ter_contacto.a_str_Email <> "" Then
                                str_contenido &= "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_sucursal_email") & ":   </span><b>" & x_doc_ter_contacto.a_str_Email & "</b> </p>"
                            End If
                        End If


                    End If
                    Dim t_lblComentarioPadre As Label = CType(t_gvr.FindControl("lbl_comentarioPadre"), Label)
                    ' The label gets the same text processing as the main grid's lbl_comentario.
                    t_lblComentarioPadre.Text = Miscelanea.f_str_textoLargoCompleto(t_lblComentarioPadre.Text, 100)
                    ' The contact bubble mirrors the main grid's, on imb_detalleContactoPadre.
                    If x_doc_ter_contacto IsNot Nothing AndAlso x_doc_ter_contacto.a_int_id > 0 Then
                        str_contenidoContacto = "<br><b>" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_contacto_documento_contacto") & ": </b>" & f_str_textoBocadillo(x_doc_ter_contacto.a_str_contacto)
                        If x_doc_ter_contacto.a_str_telefono <> "" Then
                            str_contenidoContacto &= "   </br><br><b>" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_telefono") & ": </b>" & f_str_textoBocadillo(x_doc_ter_contacto.a_str_telefono)
                        End If
                        If x_doc_ter_contacto.a_str_Email <> "" Then
                            str_contenidoContacto &= "   </br><br><b>" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_email") & ": </b>" & f_str_textoBocadillo(x_doc_ter_contacto.a_str_Email)
                        End If
                        If x_doc_ter_contacto.a_str_Direccion <> "" Then
                            str_contenidoContacto &= "   </br><br><b>" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_direccion") & ": </b>" & f_str_textoBocadillo(x_doc_ter_contacto.a_str_Direccion)
                        End If
                        If x_doc_ter_contacto.a_str_cargo <> "" Then
                            str_contenidoContacto &= "   </br><br><b>" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_cargo") & ": </b>" & f_str_textoBocadillo(x_doc_ter_contacto.a_str_cargo)
                        End If

                        Dim imb_detalleContactoPadre As ImageButton = CType(t_gvr.FindControl("imb_detalleContactoPadre"), ImageButton)
                        imb_detalleContactoPadre.Attributes("onclick") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & str_contenidoContacto & "',40)}else {ocultar_bocadillo();};window.scrollTo(screen.height, screen.width); return false;"
                        imb_detalleContactoPadre.Visible = True
                    Else
                        Dim imb_detalleContactoPadre As ImageButton = CType(t_gvr.FindControl("imb_detalleContactoPadre"), ImageButton)
                        imb_detalleContactoPadre.Attributes("onclick") = ""
                        imb_detalleContactoPadre.Visible = False


                    End If
                    ' Same reply rules as the main grid, written as one If/ElseIf chain.
                    If Not New seg_usuario(web.f_int_usuarioActual, web.f_int_usuarioActual).a_bol_habilitado Then
                        Dim t_imageResponder As ImageButton = DirectCast(t_gvr.FindControl("imb_Responder"), ImageButton)
                        t_imageResponder.Visible = True
                        t_imageResponder.Enabled = False
                        t_imageResponder.Attributes("onclick") = ""
                        t_imageResponder.Attributes.Add("style", "cursor:default")

                    ElseIf CDbl(DirectCast(t_gvr.FindControl("lbl_respuesta"), Label).Text) = 0 And (x_doc_documentoComentarioPadre.a_int_finalizado = 0) Then

                        Dim t_imageResponder As ImageButton = CType(t_gvr.FindControl("imb_Responder"), ImageButton)
                        t_imageResponder.Attributes("onclick") = "popup_ventanaNuevo('doc_responderConversacion','' ,'' ,'' ,'&d=" & int_usuario & "');ocultar_bocadillo();return false;"
                        t_imageResponder.Visible = True


                    ElseIf Not CBool(DirectCast(t_gvr.FindControl("lbl_cerrada"), Label).Text) And (CDbl(DirectCast(t_gvr.FindControl("lbl_idUsuarioRecordatorio"), Label).Text) = web.f_int_usuarioActual) And (x_doc_documentoComentarioPadre.a_int_finalizado = 0) Then
                        Dim t_imageResponder As ImageButton = CType(t_gvr.FindControl("imb_Responder"), ImageButton)
                        t_imageResponder.Attributes("onclick") = "popup_ventanaNuevo('doc_responderConversacion','' ,'' ,'' ,'&d=" & int_usuario & "');ocultar_bocadillo();return false;"
                        t_imageResponder.Visible = True

                    End If

                    'colocar adjuntos
                    Dim ctlAdjunto As samm_controles.adjunto = DirectCast(t_gvr.FindControl("adjuntos"), samm_controles.adjunto)
                    ' Attachments are bound to the comment loaded by lbl_idPadre.
                    ctlAdjunto.int_id_documento = x_doc_documentoComentarioPadre.a_int_id
                    ctlAdjunto.str_nombre_tabla = "doc_documentoComentario"
                    ctlAdjunto.str_tabla = "doc_documentoComentario"
                    ctlAdjunto.s_enlazar(a_int_idRegistro)
                    ' For assigned comments, str_contenido is rebuilt here from the assignee's
                    ' name and the comment's reminder date, and the hover icons below show only
                    ' this text. With no assignee (a_int_id_usuario 0), no reminder icon is set.
                    If x_doc_documentoComentarioPadre.a_int_id_usuario <> 0 Then
                        Dim x_seg_usuario As New seg_usuario(x_doc_documentoComentarioPadre.a_int_id_usuario, web.f_int_usuarioActual)
                        str_contenido = "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "RecordarPara") & ":   </span><b>" & f_str_textoBocadillo(x_seg_usuario.a_str_nombre) & "</b> </p>"
                        str_contenido &= "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "fechaaRecordar") & ":   </span><b>" & x_doc_documentoComentarioPadre.a_dat_fechaRecordar_fh & "</b> </p>"
                        ' Unlike the main grid, the icons require the row to be open: unanswered
                        ' here, or answered in the ElseIf below.
                        If CDbl(DirectCast(t_gvr.FindControl("lbl_respuesta"), Label).Text) = 0 And CBool(DirectCast(t_gvr.FindControl("lbl_cerrada"), Label).Text) = False Then
                            If CDbl(DirectCast(t_gvr.FindControl("lbl_idUsuarioRecordatorio"), Label).Text) = web.f_int_usuarioActual Then
                                If CDbl(DirectCast(t_gvr.FindControl("lbl_relevante"), Label).Text) = 1 Then
                                    If CDate(DirectCast(t_gvr.FindControl("lbl_fechaRecordar"), Label).Text) < Date.Now Then
                                        If x_doc_documentoComentarioPadre.a_int_id_usuario = x_doc_documentoComentarioPadre.a_int_id_usuarioOriginal Then
                                            Dim imb_detalleComentarioVencido As ImageButton = CType(t_gvr.FindControl("imb_detalleComentarioVencidoPadre"), ImageButton)
                                            ' onmouseover shows the bubble at the pointer and
                                            ' onmouseout hides it. Unlike the click bubbles, the
                                            ' window is not scrolled.
                                            imb_detalleComentarioVencido.Attributes("onmouseover") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & str_contenido & "',10)}else {ocultar_bocadillo();}; return false;"
                                            imb_detalleComentarioVencido.Attributes("onmouseout") = "javascript:ocultar_bocadillo(); return false;"
                                            imb_detalleComentarioVencido.Visible = True
                                        Else
                                            Dim imb_detalleComentariosVenRecordatorioOTRP As ImageButton = CType(t_gvr.FindControl("imb_detalleComentariosVenRecordatorioOTRPadre"), ImageButton)
                                            imb_detalleComentariosVenRecordatorioOTRP.Attributes("onmouseover") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & str_contenido & "',10)}else {ocultar_bocadillo();}; return false;"
                                            imb_detalleComentariosVenRecordatorioOTRP.Attributes("onmouseout") = "javascript:ocultar_bocadillo(); return false;"
                                            imb_detalleComentariosVenRecordatorioOTRP.Visible = True
                                        End If


                                    Else
                                        If x_doc_documentoComentarioPadre.a_int_id_usuario = x_doc_documentoComentarioPadre.a_int_id_usuarioOriginal Then
                                            Dim imb_detalleComentarioNoVencido As ImageButton = CType(t_gvr.FindControl("imb_detalleComentarioNoVencidoPadre"), ImageButton)
                                            imb_detalleComentarioNoVencido.Attributes("onmouseover") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & str_contenido & "',10)}else {ocultar_bocadillo();}; return false;"
                                            imb_detalleComentarioNoVencido.Attributes("onmouseout") = "javascript:ocultar_bocadillo(); return false;"
                                            imb_detalleComentarioNoVencido.Visible = True
                                        Else
                                            Dim imb_detalleComentariosNoVenRecordatorioOTRP As ImageButton = CType(t_gvr.FindControl("imb_detalleComentariosNoVenRecordatorioOTRPadre"), ImageButton)
                                            imb_detalleComentariosNoVenRecordatorioOTRP.Attributes("onmouseover") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & str_contenido & "',10)}else {ocultar_bocadillo();}; return false;"
                                            imb_detalleComentariosNoVenRecordatorioOTRP.Attributes("onmouseout") = "javascript:ocultar_bocadillo(); return false;"
                                            imb_detalleComentariosNoVenRecordatorioOTRP.Visible = True
                                        End If


                                    End If


                                End If

                            Else
                                ' Otro hover icons go to rows where the current user is the
                                ' original author of a relevant, open row.
                                If CDbl(DirectCast(t_gvr.FindControl("lbl_idUsuarioOriginal"), Label).Text) = web.f_int_usuarioActual And CDbl(DirectCast(t_gvr.FindControl("lbl_relevante"), Label).Text) = 1 And DirectCast(t_gvr.FindControl("lbl_cerrada"), Label).Text = False Then
                                    If CDate(DirectCast(t_gvr.FindControl("lbl_fechaRecordar"), Label).Text) < Date.Now Then
                                        Dim imb_detalleComentarioOtroVencido As ImageButton = CType(t_gvr.FindControl("imb_detalleComentarioOtroVencidoPadre"), ImageButton)
                                        imb_detalleComentarioOtroVencido.Attributes("onmouseover") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & str_contenido & "',10)}else {ocultar_bocadillo();}; return false;"
                                        imb_detalleComentarioOtroVencido.Attributes("onmouseout") = "javascript:ocultar_bocadillo(); return false;"
                                        imb_detalleComentarioOtroVencido.Visible = True
                                    Else
                                        Dim imb_detalleComentarioOtroNoVencido As ImageButton = CType(t_gvr.FindControl("imb_detalleComentarioOtroNoVencidoPadre"), ImageButton)
                                        imb_detalleComentarioOtroNoVencido.Attributes("onmouseover") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & str_contenido & "',10)}else {ocultar_bocadillo();} return false;"
                                        imb_detalleComentarioOtroNoVencido.Attributes("onmouseout") = "javascript:ocultar_bocadillo(); return false;"
                                        imb_detalleComentarioOtroNoVencido.Visible = True
                                    End If


                                Else
                                    'comentario fuera  del origen 
                                    If CDbl(DirectCast(t_gvr.FindControl("lbl_relevante"), Label).Text) = 1 Then
                                        ' Dif hover icons go to the other relevant rows, split as
                                        ' overdue or not by lbl_fechaRecordar.
                                        If CDate(DirectCast(t_gvr.FindControl("lbl_fechaRecordar"), Label).Text) < Date.Now Then
                                            Dim imb_detalleComentarioDifVencido As ImageButton = CType(t_gvr.FindControl("imb_detalleComentarioDifVencidoPadre"), ImageButton)
                                            imb_detalleComentarioDifVencido.Attributes("onmouseover") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & str_contenido & "',10)}else {ocultar_bocadillo();};return false;"
                                            imb_detalleComentarioDifVencido.Attributes("onmouseout") = "javascript:ocultar_bocadillo(); return false;"
                                            imb_detalleComentarioDifVencido.Visible = True
                                        Else
                                            Dim imb_detalleComentarioDifNoVencido As ImageButton = CType(t_gvr.FindControl("imb_detalleComentarioDifNoVencidoPadre"), ImageButton)
                                            imb_detalleComentarioDifNoVencido.Attributes("onmouseover") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & str_contenido & "',10)}else {ocultar_bocadillo();}; return false;"
                                            imb_detalleComentarioDifNoVencido.Attributes("onmouseout") = "javascript:ocultar_bocadillo(); return false;"
                                            imb_detalleComentarioDifNoVencido.Visible = True
                                        End If
                                    End If


                                End If

                            End If
                        ElseIf CDbl(DirectCast(t_gvr.FindControl("lbl_respuesta"), Label).Text) = 1 And CBool(DirectCast(t_gvr.FindControl("lbl_cerrada"), Label).Text) = False Then
                            ' Answered but still open rows get the same icon choice as unanswered
                            ' ones.
                            If CDbl(DirectCast(t_gvr.FindControl("lbl_idUsuarioRecordatorio"), Label).Text) = web.f_int_usuarioActual Then
                                If CDbl(DirectCast(t_gvr.FindControl("lbl_relevante"), Label).Text) = 1 Then
                                    If CDate(DirectCast(t_gvr.FindControl("lbl_fechaRecordar"), Label).Text) < Date.Now Then
                                        If x_doc_documentoComentarioPadre.a_int_id_usuario = x_doc_documentoComentarioPadre.a_int_id_usuarioOriginal Then
                                            Dim imb_detalleComentarioVencido As ImageButton = CType(t_gvr.FindControl("imb_detalleComentarioVencidoPadre"), ImageButton)
                                            imb_detalleComentarioVencido.Attributes("onmouseover") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & str_contenido & "',10)}else {ocultar_bocadillo();}; return false;"
                                            imb_detalleComentarioVencido.Attributes("onmouseout") = "javascript:ocultar_bocadillo(); return false;"
                                            imb_detalleComentarioVencido.Visible = True
                                        Else
                                            Dim imb_detalleComentariosVenRecordatorioOTRP As ImageButton = CType(t_gvr.FindControl("imb_detalleComentariosVenRecordatorioOTRPadre"), ImageButton)
                                            imb_detalleComentariosVenRecordatorioOTRP.Attributes("onmouseover") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & str_contenido & "',10)}else {ocultar_bocadillo();}; return false;"
                                            imb_detalleComentariosVenRecordatorioOTRP.Attributes("onmouseout") = "javascript:ocultar_bocadillo(); return false;"
                                            imb_detalleComentariosVenRecordatorioOTRP.Visible = True
                                        End If
                                    Else
                                        If x_doc_documentoComentarioPadre.a_int_id_usuario = x_doc_documentoComentarioPadre.a_int_id_usuarioOriginal Then
                                            Dim imb_detalleComentarioNoVencido As ImageButton = CType(t_gvr.FindControl("imb_detalleComentarioNoVencidoPadre"), ImageButton)
                                            imb_detalleComentarioNoVencido.Attributes("onmouseover") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & str_contenido & "',10)}else {ocultar_bocadillo();}; return false;"
                                            imb_detalleComentarioNoVencido.Attributes("onmouseout") = "javascript:ocultar_bocadillo(); return false;"
                                            imb_detalleComentarioNoVencido.Visible = True
                                        Else
                                            Dim imb_detalleComentariosNoVenRecordatorioOTRP As ImageButton = CType(t_gvr.FindControl("imb_detalleComentariosNoVenRecordatorioOTRPadre"), ImageButton)
                                            imb_detalleComentariosNoVenRecordatorioOTRP.Attributes("onmouseover") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & str_contenido & "',10)}else {ocultar_bocadillo();}; return false;"
                                            imb_detalleComentariosNoVenRecordatorioOTRP.Attributes("onmouseout") = "javascript:ocultar_bocadillo(); return false;"
                                            imb_detalleComentariosNoVenRecordatorioOTRP.Visible = True
                                        End If
                                    End If
                                End If
                            Else
                                If CDbl(DirectCast(t_gvr.FindControl("lbl_idUsuarioOriginal"), Label).Text) = web.f_int_usuarioActual And CDbl(DirectCast(t_gvr.FindControl("lbl_relevante"), Label).Text) = 1 And DirectCast(t_gvr.FindControl("lbl_cerrada"), Label).Text = False Then
                                    If CDate(DirectCast(t_gvr.FindControl("lbl_fechaRecordar"), Label).Text) < Date.Now Then
                                        Dim imb_detalleComentarioOtroVencido As ImageButton = CType(t_gvr.FindControl("imb_detalleComentarioOtroVencidoPadre"), ImageButton)
                                        imb_detalleComentarioOtroVencido.Attributes("onmouseover") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & str_contenido & "',10)}else {ocultar_bocadillo();}; return false;"
                                        imb_detalleComentarioOtroVencido.Attributes("onmouseout") = "javascript:ocultar_bocadillo(); return false;"
                                        imb_detalleComentarioOtroVencido.Visible = True
                                    Else
                                        Dim imb_detalleComentarioOtroNoVencido As ImageButton = CType(t_gvr.FindControl("imb_detalleComentarioOtroNoVencidoPadre"), ImageButton)
                                        imb_detalleComentarioOtroNoVencido.Attributes("onmouseover") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & str_contenido & "',10)}else {ocultar_bocadillo();}; return false;"
                                        imb_detalleComentarioOtroNoVencido.Attributes("onmouseout") = "javascript:ocultar_bocadillo(); return false;"
                                        imb_detalleComentarioOtroNoVencido.Visible = True
                                    End If
                                Else
                                    If CDbl(DirectCast(t_gvr.FindControl("lbl_relevante"), Label).Text) = 1 Then
                                        If CDate(DirectCast(t_gvr.FindControl("lbl_fechaRecordar"), Label).Text) < Date.Now Then
                                            Dim imb_detalleComentarioDifVencido As ImageButton = CType(t_gvr.FindControl("imb_detalleComentarioDifVencidoPadre"), ImageButton)
                                            imb_detalleComentarioDifVencido.Attributes("onmouseover") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & str_contenido & "',10)}else {ocultar_bocadillo();};return false;"
                                            imb_detalleComentarioDifVencido.Attributes("onmouseout") = "javascript:ocultar_bocadillo(); return false;"
                                            imb_detalleComentarioDifVencido.Visible = True
                                        Else
                                            Dim imb_detalleComentarioDifNoVencido As ImageButton = CType(t_gvr.FindControl("imb_detalleComentarioDifNoVencidoPadre"), ImageButton)
                                            imb_detalleComentarioDifNoVencido.Attributes("onmouseover") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & str_contenido & "',10)}else {ocultar_bocadillo();}; return false;"
                                            imb_detalleComentarioDifNoVencido.Attributes("onmouseout") = "javascript:ocultar_bocadillo(); return false;"
                                            imb_detalleComentarioDifNoVencido.Visible = True
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                    ' Answered, closed rows with a reminder user get
                    ' imb_detalleComentarioRespondidoPadre. Its hover text names the assignee and
                    ' the comment's reminder date.
                    If CDbl(DirectCast(t_gvr.FindControl("lbl_respuesta"), Label).Text) = 1 And DirectCast(t_gvr.FindControl("lbl_cerrada"), Label).Text = True And CDbl(DirectCast(t_gvr.FindControl("lbl_idUsuarioRecordatorio"), Label).Text) > 0 Then
                        Dim x_seg_usuario As New seg_usuario(x_doc_documentoComentarioPadre.a_int_id_usuario, web.f_int_usuarioActual)
                        str_contenido = "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "recordadoPara") & ":   </span><b>" & f_str_textoBocadillo(x_seg_usuario.a_str_nombre) & "</b> </p>"
                        str_contenido &= "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "fechaRecordatorio") & ":   </span><b>" & x_doc_documentoComentarioPadre.a_dat_fechaRecordar_fh & "</b> </p>"
                        Dim imb_detalleComentarioRespondido As ImageButton = CType(t_gvr.FindControl("imb_detalleComentarioRespondidoPadre"), ImageButton)
                        imb_detalleComentarioRespondido.Attributes("onmouseover") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & str_contenido & "',10)}else {ocultar_bocadillo();}; return false;"
                        imb_detalleComentarioRespondido.Attributes("onmouseout") = "javascript:ocultar_bocadillo(); return false;"
                        imb_detalleComentarioRespondido.Visible = True
                    End If
                ElseIf t_gvr.RowType = DataControlRowType.DataRow Then
                    ' Rows whose lbl_relevante is not 1 are not decorated, and those with exactly
                    ' 0 are hidden.
                    If CDbl(DirectCast(t_gvr.FindControl("lbl_relevante"), Label).Text) = 0 Then
                        t_gvr.Visible = False
                    End If
                End If
            End If
        Next


    End Sub

    ''' <summary>
    ''' Opens the history popup through the host page's popup object. The title comes from
    ''' historialComentario, the control loaded is doc/pop_historicoComentario.ascx, and p_str_id is
    ''' passed unchanged as its parameter: either the "a|b" form built by the RowCommand handlers or
    ''' the raw idc query value.
    ''' </summary>
    Private Sub s_verhistorico(ByVal p_str_id As String)
        ' The host page must be a samm_web.FormularioASPX; on any other page type this conversion
        ' throws.
        Dim pagina As samm_web.FormularioASPX = Page
        pagina.popup.a_str_titulo = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "historialComentario")
        pagina.popup.a_str_control = "doc/pop_historicoComentario.ascx"
        pagina.popup.a_str_parametro = p_str_id
        pagina.popup.a_bol_mostrarSAMM = True
        pagina.popup.a_bol_visible = True
        pagina.Visible = True
    End Sub
    ''' <summary>
    ''' Main entry point for binding the control to record p_id. It resets the bind counter and
    ''' enables the new-comment button from the crear permission and the user's enabled flag. It
    ''' shows the sibling-versions link only when the subtype's document type is 4, and disables
    ''' edit and delete until a row is selected. gri_motivos is bound only on postbacks, or on a
    ''' first request carrying idc, which also opens that comment's history.
    ''' </summary>
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)
        m_int_ingresos = 0
        ScriptManager.RegisterStartupScript(Page, Page.GetType, "borrado", "javascript:ocultar_bocadillo();", True)

        Dim x_seguridad As New Seguridad
        Dim t_doc_documento As New doc_documento(p_id, web.f_int_usuarioActual)
        Dim x_doc_subtipoDocumento As New doc_subtipoDocumento(t_doc_documento.a_int_id_subtipoDocumento, web.f_int_usuarioActual)
        ' The permission key joins "doc_documentoComentario_" with the document type of the
        ' record's subtype, loaded through doc_subtipoDocumento.
        bti_nuevo.Enabled = f_bln_validarPermiso("doc_documentoComentario_" & x_doc_subtipoDocumento.a_int_id_tipoDocumento, "crear", True)

        If Me.bti_nuevo.Enabled = True Then
            If Not New seg_usuario(web.f_int_usuarioActual, web.f_int_usuarioActual).a_bol_habilitado Then
                Me.bti_nuevo.Enabled = False
            End If
        End If

        Me.lnk_comentarioPadre.Text = " (+) " & res_etiquetas_doc.comentariosPadre


        If x_doc_subtipoDocumento.a_int_id_tipoDocumento = 4 Then
            lnk_cotsHermanas.Visible = True
            Me.lnk_cotsHermanas.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "docHermanas") & "<br/><br/>"

        Else
            lnk_cotsHermanas.Visible = False
        End If

        bti_actualizar.Attributes("onclick") = "javascript:ocultar_bocadillo();"
        ' Edit and delete start disabled on every bind; gri_motivos_RowCommand or
        ' gri_motivospadre_RowCommand enables them for a selected comment the user created.
        Me.bti_eliminar.Enabled = False
        Me.bti_eliminar.Visible = True
        Me.bti_editar.Enabled = False
        ' On a first request without idc, the grids are left unbound. a_int_idRegistro must be
        ' positive for the main grid to be bound and for bti_nuevo to get its popup script;
        ' binding also hides the parent and version grids.
        If Page.IsPostBack = True Or (Page.IsPostBack = False And Request.QueryString("idc") <> "") Then
            If a_int_idRegistro > 0 Then
                s_enlazarGrilla()
                grd_padreComentario.Visible = False
                grd_cotsHermanas.Visible = False
                Me.bti_nuevo.OnClientClick = "popup_ventanaNuevo('doc_documentoComentario','' ,'' ,'' ,'&d=" & a_int_idRegistro & "');ocultar_bocadillo();return false;"
            End If
            Me.gri_motivos.Visible = True
            If Page.IsPostBack = False And Request.QueryString("idc") <> "" Then
                ' The idc query value goes to the history popup unchanged, and only on the first
                ' request.
                s_verhistorico(Request.QueryString("idc"))
            End If
        End If

    End Sub
    ''' <summary>
    ''' Returns p_int_Cantidad unchanged.
    ''' </summary>
    Public Function f_int_contarComentarios(ByVal p_int_Cantidad As Integer) As Integer
        Return p_int_Cantidad
    End Function
    ''' <summary>
    ''' Rebinds gri_motivos for a_int_idRegistro. Threads are flattened by f_dtt_comentariosEnTab,
    ''' copied and split into the reminder tables by f_dtt_comentariosaplazados, copied again by
    ''' f_dtt_manejarComentarios, and bound with 10 rows per page.
    ''' </summary>
    Private Sub s_enlazarGrilla()
        'Se aguegan las mensajes de padres en el tablero
        Dim dtt_comentariosAplazados As DataTable = Nothing
        dtt_comentariosAplazados = f_dtt_comentariosaplazados(f_dtt_comentariosEnTab(a_int_idRegistro, web.f_str_empresaActual))
        gri_motivos.PageSize = 10


        'Luego enlazar al control de grilla gri_motivos.
        gri_motivos.DataSource = f_dtt_manejarComentarios(dtt_comentariosAplazados)
        ' Two binds in a row: when m_int_ingresos is 0, the first only arms gri_motivos_DataBound
        ' and the second decorates the rows; if the counter is already set, both binds decorate.
        gri_motivos.DataBind()
        gri_motivos.DataBind()
        gri_motivos.Visible = True

        System.Web.UI.ScriptManager.RegisterStartupScript(Page, Page.GetType, "borrado", "javascript:ocultar_bocadillo();", True)

    End Sub

    ''' <summary>
    ''' Shows lnk_comentarioPadre only when p_int_idPadre is positive, and registers the
    ''' bubble-hiding script.
    ''' </summary>
    Private Sub s_enlazargrillaPadre(ByVal p_int_idPadre As Integer)

        Dim x_doc_documentoPadre As New doc_documento(p_int_idPadre, -1)

        lnk_comentarioPadre.Visible = p_int_idPadre > 0

        ScriptManager.RegisterStartupScript(Page, Page.GetType, "borrado", "javascript:ocultar_bocadillo();", True)

    End Sub

    ''' <summary>
    ''' Returns the active comments of document p_int_idDocumento as one flat table: root comments
    ''' (id_documentocomentario 0) in str_filtroPreferencia order, each followed by its descendants.
    ''' The select list renames columns for the grid bindings. In the result, id_documentocomentario
    ''' holds the row's own id for roots and the parent id for replies, while
    ''' id_documentosComentarios keeps the raw parent id, which is 0 for roots.
    ''' </summary>
    Private Function f_dtt_comentariosEnTab(ByVal p_int_idDocumento As Integer, ByVal p_str_eid As String) As DataTable

        'Colocar Columnas QUEMADAS PARA BINDEAR cst
        Dim t_dtt_comentarios As DataTable = doc_documentoComentario.f_dttdoc_documentoComentarios("active = 1 " & _
                                                                               " and id_documento=" & p_int_idDocumento & " and " & _
                                                                               " id_documentocomentario= 0 ", str_filtroPreferencia, _
                                                                               "id_usuario,id as id,documentoComentario as doc_documentocomentario_documentocomentario," & _
                                                                               "comentario as doc_documentocomentario_comentario,fechaOriginal as doc_documento_fecha_fh," & _
                                                                               "(select nombre  from seg_usuario where id = id_usuarioOriginal) as seg_usuario_nombre, " & _
                                                                                "Case when id_documentocomentario =0 then id else id_documentocomentario end as id_documentocomentario," & _
                                                                                "id_documentocomentario as id_documentosComentarios ,conRespuesta,id_usuario,cerrada,recordar,fechaRecordar_fh,fechaOrden," & _
                                                                                "fechaModificacion,id_usuarioOriginal,relevante", _
                                                                               web.f_str_empresaActual)
        ' Clone copies only the columns, so a_dtt_conver starts empty with the query's schema on
        ' every call.
        a_dtt_conver = t_dtt_comentarios.Clone
        ' Depth-first order: each root is imported before the recursion adds its replies. Example:
        ' roots 1 and 2, reply 3 to 1 and reply 5 to 3 give the order 1, 3, 5, 2.
        For Each t_dtr_comentario As DataRow In t_dtt_comentarios.Rows
            a_dtt_conver.ImportRow(t_dtr_comentario)
            ' Rows with a null id are kept but are not expanded into replies.
            If Not IsDBNull(t_dtr_comentario.Item("id")) Then
                f_dtt_comentarioHijos(t_dtr_comentario.Item("id"))
            End If
        Next
        Return a_dtt_conver

    End Function
    ''' <summary>
    ''' Appends the active replies of p_int_id_comentarioPadre to a_dtt_conver, each one followed
    ''' immediately by its own replies, in str_filtroPreferencia order. An id of 0 stops the
    ''' recursion. The result lives in a_dtt_conver, and the returned string stays empty. Each level
    ''' issues one query, so deep threads mean many round trips.
    ''' </summary>
    Private Function f_dtt_comentarioHijos(ByVal p_int_id_comentarioPadre As Integer) As String
        Dim t_str_retorno As String = ""
        If p_int_id_comentarioPadre <> 0 Then

            'Colocar Columnas QUEMADAS PARA BINDEAR cst
            Dim t_dtt_comentarios As DataTable = doc_documentoComentario.f_dttdoc_documentoComentarios("active = 1 " & _
                                                                                " and id_documentocomentario=" & p_int_id_comentarioPadre & " " & _
                                                                                " ", str_filtroPreferencia, _
                                                                                "id_usuario,id as id,documentoComentario as doc_documentocomentario_documentocomentario," & _
                                                                                "comentario as doc_documentocomentario_comentario,fechaOriginal as doc_documento_fecha_fh," & _
                                                                                "(select nombre  from seg_usuario where id = id_usuarioOriginal) as seg_usuario_nombre, " & _
                                                                                 "Case when id_documentocomentario =0 then id else id_documentocomentario end as id_documentocomentario," & _
                                                                                 "id_documentocomentario as id_documentosComentarios ,conRespuesta,id_usuario,cerrada,recordar,fechaRecordar_fh,fechaOrden," & _
                                                                                 "fechaModificacion,id_usuarioOriginal,relevante", _
                                                                                 web.f_str_empresaActual)

            ' Each reply is imported before its own replies are fetched, which keeps parents ahead
            ' of their children in a_dtt_conver.
            For Each t_dtr_comentario As DataRow In t_dtt_comentarios.Rows
                a_dtt_conver.ImportRow(t_dtr_comentario)
                If Not IsDBNull(t_dtr_comentario.Item("id")) Then
                    f_dtt_comentarioHijos(t_dtr_comentario.Item("id"))
                End If
            Next
        End If
        Return t_str_retorno
    End Function
    ''' <summary>
    ''' Prepares a value for bubble text. Convert.ToString turns Nothing into an empty string,
    ''' HtmlEncode escapes markup, and JavaScriptStringEncode escapes quotes and backslashes,
    ''' because the result is placed inside a single-quoted argument of
    ''' s_mostrarBocadilloRecordatorio within an HTML attribute.
    ''' </summary>
    Private Shared Function f_str_textoBocadillo(ByVal p_obj_valor As Object) As String
        Return HttpUtility.JavaScriptStringEncode(HttpUtility.HtmlEncode(Convert.ToString(p_obj_valor)))
    End Function
    ''' <summary>
    ''' Builds the history text for thread p_int_id from p_dtt: the root row (id = p_int_id) and its
    ''' direct replies, one nowrap paragraph each with the date, the usuarioAplazo name and the
    ''' documentoComentario text. It returns an empty string when nothing matches. The filter and
    ''' sort stay on p_dtt's DefaultView afterwards.
    ''' </summary>
    Private Function f_str_historico(ByVal p_int_id As Integer, ByVal p_dtt As DataTable) As String
        Dim str_retorno As String = ""
        Dim t_dtv_aplazados As DataView = p_dtt.DefaultView
        t_dtv_aplazados.RowStateFilter = DataViewRowState.CurrentRows
        ' Newest first: ToTable returns rows in the view's sort order, so rows 10 and 14 yield the
        ' paragraph for 14 before 10.
        t_dtv_aplazados.Sort = "id desc"
        'si el recordatorio es para el usuario actual mostrar el ultimo recordatorio que le hicieron a este
        t_dtv_aplazados.RowFilter = " id_documentoComentario= " & p_int_id & " or id=" & p_int_id
        If t_dtv_aplazados.ToTable.Rows.Count > 0 Then
            For Each t_dtr_aplazados As DataRow In t_dtv_aplazados.ToTable.Rows
                str_retorno &= "<p><span style=white-space:nowrap>" & t_dtr_aplazados.Item("doc_documento_fecha_fh") & " - " & t_dtr_aplazados.Item("usuarioAplazo") & " - " & t_dtr_aplazados.Item("doc_documentocomentario_documentocomentario") & " </span>  </p>"
            Next
        End If
        t_dtv_aplazados = Nothing
        Return str_retorno
    End Function
    ''' <summary>
    ''' Lists the reminder users of thread p_str_id. Each row of p_dtt_recordados that is the thread
    ''' root or a direct reply, has a positive id_usuario and is not closed adds "usuarioAplazo -
    ''' fechaRecordar_fh," in table order. With no such row the result is an empty string. Every row
    ''' needs a numeric id, id_documentoComentario and id_usuario and a convertible cerrada, or CInt
    ''' or CBool throws.
    ''' </summary>
    Private Function f_str_nombreUsuariosARecordar(ByVal p_str_id As String, ByVal p_dtt_recordados As DataTable) As String
        Dim str_retorno As String = ""
        If p_dtt_recordados IsNot Nothing Then
            For Each t_dtr_recordados As DataRow In p_dtt_recordados.Rows
                If (CInt(t_dtr_recordados.Item("id_documentoComentario")) = CInt(p_str_id) And CInt(t_dtr_recordados.Item("id_usuario")) > 0 And Not CBool(t_dtr_recordados.Item("cerrada"))) _
                    Or (CInt(t_dtr_recordados.Item("id")) = CInt(p_str_id) And CInt(t_dtr_recordados.Item("id_usuario")) > 0 And Not CBool(t_dtr_recordados.Item("cerrada"))) Then

                    str_retorno &= "<p> <span style=white-space:nowrap> " & t_dtr_recordados.Item("usuarioAplazo") & " - " & t_dtr_recordados.Item("fechaRecordar_fh") & ", </span>  </p>"

                End If
            Next
        End If

        Return str_retorno
    End Function
    ''' <summary>
    ''' Fills usuarioAplazo on p_dtt with user names. Unless the table is named "aplazados", it
    ''' returns a new table holding the rows kept by the per-user, per-thread reduction below; for
    ''' "aplazados", p_dtt itself comes back with the names added. A Nothing or empty input gives a
    ''' new table with no columns, which callers detect through Columns.Count.
    ''' </summary>
    Private Function f_dtt_nombreUsuarios(ByVal p_dtt As DataTable, ByVal p_int_documento As Integer) As DataTable
        Dim dtt_usuarios As New DataTable
        Dim dtt_usuariosNuevo As New DataTable
        Dim t_dtv As DataView
        Dim str_retorno As String = ""
        Dim int_contador As Integer = 0
        If p_dtt IsNot Nothing Then

            If p_dtt.Rows.Count > 0 Then
                ' One query per call fetches id and nombre for every user that appears as
                ' id_usuario on a comment of document p_int_documento.
                dtt_usuarios = seg_usuario.f_dttseg_usuarios(" id in( select id_usuario from doc_documentoComentario where id_documento=" & p_int_documento & ") ", "id asc ", "id ,nombre", web.f_str_empresaActual)
                If p_dtt IsNot Nothing Then
                    If p_dtt.Rows.Count > 0 Then
                        ' The column is added only once; later calls on the same table reuse it.
                        If p_dtt.Columns("usuarioAplazo") Is Nothing Then
                            p_dtt.Columns.Add("usuarioAplazo")
                        End If

                    End If
                End If
                ' The output copies p_dtt's columns after usuarioAplazo was added, so the names
                ' travel with the copied rows.
                For Each t_dtc_recordados As Data.DataColumn In p_dtt.Columns
                    dtt_usuariosNuevo.Columns.Add(t_dtc_recordados.ColumnName, t_dtc_recordados.DataType)
                Next
                ' Every row is compared with every user; rows whose id_usuario is 0 keep a null
                ' usuarioAplazo.
                For Each t_dtr_recordados As DataRow In p_dtt.Rows
                    For Each t_dtr_usuarios As DataRow In dtt_usuarios.Rows
                        If t_dtr_recordados.Item("id_usuario") > 0 And t_dtr_recordados.Item("id_usuario") = t_dtr_usuarios.Item("id") Then
                            t_dtr_recordados.Item("usuarioAplazo") = t_dtr_usuarios.Item("nombre")
                        End If
                    Next

                Next
                ' Reduction: for each row, the default view is filtered to rows of the same user
                ' in the same thread, newest id first. str_retorno collects "user|thread" keys
                ' separated by commas. A matching row is copied only while the key made from its
                ' own id_usuario and id_documentoComentario is not listed yet, and the key added
                ' is the one built from the view's first row.
                If p_dtt.TableName <> "aplazados" Then
                    t_dtv = p_dtt.DefaultView
                    For Each t_dtr_recordados As DataRow In p_dtt.Rows
                        With t_dtv
                            .RowStateFilter = DataViewRowState.CurrentRows
                            .Sort = "id desc"
                            ' A reply's thread is its parent id and a root's thread is its own id;
                            ' both filters also require the same id_usuario.
                            If Not t_dtr_recordados.Item("id_documentoComentario") = 0 Then
                                .RowFilter = "(id_usuario=" & t_dtr_recordados.Item("id_usuario") & "  and id=" & t_dtr_recordados.Item("id_documentoComentario") & " ) or (id_usuario=" & t_dtr_recordados.Item("id_usuario") & "  and   id_documentoComentario = " & t_dtr_recordados.Item("id_documentoComentario") & ")"
                            Else
                                .RowFilter = "(id_usuario=" & t_dtr_recordados.Item("id_usuario") & " and id=" & t_dtr_recordados.Item("id") & ")or (id_usuario=" & t_dtr_recordados.Item("id_usuario") & "  and id_documentoComentario = " & t_dtr_recordados.Item("id") & ")"
                            End If


                            If t_dtv.ToTable.Rows.Count > 0 Then
                                For Each t_dtr_aplazados As DataRow In t_dtv.ToTable.Rows
                                    Dim a_arl_segundos() As String
                                    ' Example: user 7 with root 10 and reply 12. The view holds
                                    ' 12, then 10. Row 12 checks "7|10", is copied and adds
                                    ' "7|10". Row 10 checks "7|0", which is never added, so it is
                                    ' copied too.
                                    a_arl_segundos = str_retorno.Split(",")
                                    Dim s As String
                                    For Each s In a_arl_segundos
                                        If s <> "" Then
                                            If CInt(s.Split("|")(0)) = CInt(t_dtr_aplazados.Item("id_usuario")) And CInt(s.Split("|")(1)) = CInt(t_dtr_aplazados.Item("id_documentoComentario")) Then
                                                int_contador += 1
                                            End If
                                        End If
                                    Next
                                    ' int_contador counts how many listed keys match this row; it
                                    ' is reset after each row.
                                    If int_contador = 0 Then

                                        ' The key added uses the view's first row (the highest
                                        ' id): its own id when it is a root, its parent id
                                        ' otherwise.
                                        If t_dtv.ToTable.Rows(0).Item("id_documentoComentario") = 0 Then
                                            str_retorno &= t_dtv.ToTable.Rows(0).Item("id_usuario") & "|" & t_dtv.ToTable.Rows(0).Item("id") & ","

                                        Else
                                            str_retorno &= t_dtv.ToTable.Rows(0).Item("id_usuario") & "|" & t_dtv.ToTable.Rows(0).Item("id_documentoComentario") & ","
                                        End If
                                        ' Rows are copied column by column by name, so the output
                                        ' keeps the input's column set.
                                        dtt_usuariosNuevo.Rows.Add(dtt_usuariosNuevo.NewRow)
                                        For Each t_dtc_recordados As Data.DataColumn In t_dtv.ToTable.Columns
                                            dtt_usuariosNuevo.Rows(dtt_usuariosNuevo.Rows.Count - 1).Item(t_dtc_recordados.ColumnName) = t_dtr_aplazados(t_dtc_recordados.ColumnName)
                                        Next
                                    End If
                                    int_contador = 0
                                Next
                            End If
                        End With
                    Next

                Else
                    ' The aplazados table is returned as it is, with usuarioAplazo filled.
                    dtt_usuariosNuevo = p_dtt
                End If
            End If

        End If
        Return dtt_usuariosNuevo
    End Function
    ''' <summary>
    ''' Copies p_dtt_comentarios into a new table and appends rows to t_dtt_recordados and
    ''' t_dtt_aplazados along the way. For each comment X, open direct replies of X, and X itself
    ''' when it is assigned to someone other than the current user, go to t_dtt_recordados. Closed
    ''' rows with recordar 0 among X and its replies go to t_dtt_aplazados, but only when X's thread
    ''' has more than one row. A row can be copied more than once when it matches for several X.
    ''' </summary>
    Private Function f_dtt_comentariosaplazados(ByVal p_dtt_comentarios As DataTable) As DataTable
        Try
            Dim t_int_usuario As Integer = 0
            Dim t_dtt_origen As New DataTable
            t_int_usuario = web.f_int_usuarioActual

            Dim t_dtv_comentarios As DataView = p_dtt_comentarios.DefaultView
            ' Both views are the table's DefaultView, the same object later used as t_dtv_usuOrig,
            ' so each RowFilter below replaces the previous one. Iterating p_dtt_comentarios.Rows
            ' is not affected by those filters.
            Dim t_dtv_comentarioHijos As DataView = p_dtt_comentarios.DefaultView

            ' These names steer f_dtt_nombreUsuarios: "aplazados" comes back untouched apart from
            ' the names, and any other name is reduced.
            t_dtt_aplazados.TableName = "aplazados"
            t_dtt_recordados.TableName = "recordados"
            ' A schema is created only when a table has no columns yet. A table emptied by
            ' f_dtt_nombreUsuarios gets its schema back, and a filled one keeps its own.
            If t_dtt_aplazados.Columns.Count = 0 Then
                For Each t_dtc_comentarios As DataColumn In p_dtt_comentarios.Columns
                    t_dtt_aplazados.Columns.Add(t_dtc_comentarios.ColumnName, t_dtc_comentarios.DataType)
                Next
            End If
            If t_dtt_origen.Columns.Count = 0 Then
                For Each t_dtc_comentarios As DataColumn In p_dtt_comentarios.Columns
                    t_dtt_origen.Columns.Add(t_dtc_comentarios.ColumnName, t_dtc_comentarios.DataType)
                Next
            End If
            If t_dtt_recordados.Columns.Count = 0 Then
                For Each t_dtc_comentarios As DataColumn In p_dtt_comentarios.Columns
                    t_dtt_recordados.Columns.Add(t_dtc_comentarios.ColumnName, t_dtc_comentarios.DataType)
                Next
            End If
            ' Every input row is copied into t_dtt_origen first, so the returned table holds all
            ' rows whatever the filters below select.
            For Each t_dtr_comentarios As DataRow In p_dtt_comentarios.Rows
                t_dtt_origen.Rows.Add(t_dtt_origen.NewRow)
                For Each t_dtc_comentarios As DataColumn In p_dtt_comentarios.Columns
                    t_dtt_origen.Rows(t_dtt_origen.Rows.Count - 1).Item(t_dtc_comentarios.ColumnName) = t_dtr_comentarios(t_dtc_comentarios.ColumnName)
                Next

                Dim t_dtv_usuOrig As DataView = p_dtt_comentarios.DefaultView
                With t_dtv_usuOrig
                    .RowStateFilter = DataViewRowState.CurrentRows
                    ' The filter values are quoted strings, which the expression converts when
                    ' comparing them with the columns. Example for X = 10 and current user 3: rows
                    ' with id_documentosComentarios 10 and cerrada 0, plus row 10 itself when its
                    ' id_usuario is not 3.
                    .RowFilter = "(id_documentosComentarios='" & t_dtr_comentarios("id") & "' and cerrada=0) or " & _
                                    "( id='" & t_dtr_comentarios("id") & "' and id_usuario<>'" & t_int_usuario & "') "
                End With
                If t_dtv_usuOrig.ToTable.Rows.Count > 0 Then
                    For Each t_dtr_RecordadosOriginal As DataRow In t_dtv_usuOrig.ToTable.Rows
                        t_dtt_recordados.Rows.Add(t_dtt_recordados.NewRow())

                        For Each t_dtc_RecordadosOriginal As DataColumn In t_dtv_usuOrig.ToTable.Columns
                            t_dtt_recordados.Rows(t_dtt_recordados.Rows.Count - 1).Item(t_dtc_RecordadosOriginal.ColumnName) = t_dtr_RecordadosOriginal(t_dtc_RecordadosOriginal.ColumnName)
                        Next
                    Next
                End If

                ' Second test for the same X: closed rows with recordar 0 among X and its replies.
                With t_dtv_usuOrig
                    .RowFilter = "(id_documentosComentarios='" & t_dtr_comentarios("id") & "' and cerrada=1 and recordar=0 ) or" & _
                                 " (id='" & t_dtr_comentarios("id") & "' and cerrada=1 and recordar=0 ) "
                End With
                If t_dtv_usuOrig.ToTable.Rows.Count > 0 Then
                    t_dtv_usuOrig.RowFilter = "(id_documentosComentarios='" & t_dtr_comentarios("id") & "' )or (id='" & t_dtr_comentarios("id") & "')"
                    ' The thread size is tested with the broader filter, and the closed filter is
                    ' set again before copying, so a closed root without replies never reaches
                    ' t_dtt_aplazados. Example: closed root 10 with recordar 0 and one reply 11:
                    ' the count is 2, so row 10 is copied.
                    If t_dtv_usuOrig.ToTable.Rows.Count > 1 Then
                        t_dtv_usuOrig.RowFilter = "(id_documentosComentarios='" & t_dtr_comentarios("id") & "' and cerrada=1 and recordar=0 ) or" & _
                                    " (id='" & t_dtr_comentarios("id") & "' and cerrada=1 and recordar=0 ) "
                        For Each t_dtr_recordadosCerrados As DataRow In t_dtv_usuOrig.ToTable.Rows
                            t_dtt_aplazados.Rows.Add(t_dtt_aplazados.NewRow())
                            For Each t_dtc_recordadosCerrados As DataColumn In t_dtv_usuOrig.ToTable.Columns
                                t_dtt_aplazados.Rows(t_dtt_aplazados.Rows.Count - 1).Item(t_dtc_recordadosCerrados.ColumnName) = t_dtr_recordadosCerrados(t_dtc_recordadosCerrados.ColumnName)
                            Next
                        Next

                    End If
                End If
                t_dtv_usuOrig = Nothing
            Next

            ' The returned copy keeps the input's row order.
            Return t_dtt_origen
        Catch ex As Exception

            ' The Catch only rethrows, which keeps the original stack trace.
            Throw
        End Try

    End Function

#Region "aplazados"
    ''' <summary>
    ''' Returns False when p_int_usuario appears in the comma-separated list p_str_usuario, and True
    ''' otherwise. Empty entries, such as the one after a trailing comma, are skipped. Example:
    ''' "3,7," gives False for 7 and True for 5. Entries must be numeric, since each one goes
    ''' through CInt.
    ''' </summary>
    Private Function f_bol_usuarioNoRegistrado(ByVal p_str_usuario As String, ByVal p_int_usuario As Integer) As Boolean
        Dim bol_retorno As Boolean = True
        Dim a_arl_segundos() As String
        a_arl_segundos = p_str_usuario.Split(",")
        Dim s As String
        For Each s In a_arl_segundos
            If s <> "" Then
                If CInt(s) = p_int_usuario Then
                    bol_retorno = False
                    Exit For
                End If
            End If
        Next
        Return bol_retorno
    End Function
#End Region
    ''' <summary>
    ''' Deactivates comment p_int_idComentario and its direct replies, and returns the first error
    ''' message from f_strActivar or an empty string. Nothing happens unless the comment has
    ''' a_int_conRespuesta other than 0 or is a root, and the current user created it.
    ''' </summary>
    Private Function f_str_eliminar(ByVal p_int_idComentario As Integer) As String
        Dim str_mensaje As String = ""
        Dim x_doc_documentoComentario As New doc_documentoComentario(p_int_idComentario, web.f_int_usuarioActual)
        If (x_doc_documentoComentario.a_int_conRespuesta <> 0 Or x_doc_documentoComentario.a_int_id_documentoComentario = 0) _
           AndAlso Documento.f_bol_creadoporusuarioActual(p_int_idComentario, web.f_int_usuarioActual, web.f_str_empresaActual) Then
            ' In the condition string AND binds tighter than OR, so it reads (active and a reply
            ' of the id) or (the id itself). The comment is therefore included even when it is
            ' already inactive, and replies of replies are not included. Rows are ordered by id.
            Dim dtt_comentarios As DataTable = doc_documentoComentario.f_dttdoc_documentoComentarios("active = 1 and id_documentoComentario=" & p_int_idComentario.ToString() & " or id=" & p_int_idComentario.ToString(), "id", "", web.f_str_empresaActual)
            For Each dtr_comentario As DataRow In dtt_comentarios.Rows
                Dim t_doc_documentoComentario As New doc_documentoComentario(CInt(dtr_comentario.Item("id")), web.f_int_usuarioActual)
                t_doc_documentoComentario.a_bol_active = False
                ' Each row is deactivated on its own. The loop stops at the first non-empty
                ' message, and rows already deactivated stay that way.
                str_mensaje = t_doc_documentoComentario.f_strActivar(Nothing)
                If str_mensaje <> "" Then
                    Exit For
                End If
            Next
            dtt_comentarios = Nothing
        End If
        Return str_mensaje
    End Function

    ''' <summary>
    ''' Refreshes fechaOrden for the comments of document t_int_id_documento: each root gets
    ''' Date.Now and each reply gets web.f_dta_fechaConfigurada, saved one at a time through
    ''' f_strActualizar. The first non-empty message is thrown as an exception, and earlier updates
    ''' remain saved.
    ''' </summary>
    Public Sub s_actualizarValores(ByVal t_int_id_documento As Integer)
        Dim bol_variable As Boolean
        bol_variable = Documento.f_bol_usarRecordatorios(web.f_str_empresaActual)
        Dim dtt_comentarios As New DataTable
        Dim x_doc_documentoComentario As New doc_documentoComentario(t_int_id_documento, CInt(web.f_str_empresaActual))
        'Obtener todos los comentarios padres asociados a este documento
        Dim x_dtt_recordadosAplazados As DataTable = doc_documentoComentario.f_dttdoc_documentoComentarios("active = 1 and id_documento=" & t_int_id_documento & " and id_documentoComentario = 0", "id_documentoComentario asc ,doc_documento_fecha_fh desc", "", web.f_str_empresaActual)

        For Each x_dtr_recordadosAplazados As DataRow In x_dtt_recordadosAplazados.Rows
            ' The condition string groups as (active, this document and id = root) or (any reply
            ' of the root), because AND binds tighter than OR.
            dtt_comentarios = doc_documentoComentario.f_dttdoc_documentoComentarios("active = 1 and id_documento=" & t_int_id_documento & " and id = " & x_dtr_recordadosAplazados.Item("id") & " or id_documentocomentario = " & x_dtr_recordadosAplazados.Item("id") & " ", "  id_documentoComentario asc ,doc_documento_fecha_fh desc", "id as id,documentoComentario as doc_documentocomentario_documentocomentario,comentario as doc_documentocomentario_comentario,fechaCreacion as doc_documento_fecha_fh,seg_usuario_creo_nombre  as seg_usuario_nombre, Case when id_documentocomentario =0 then id else id_documentocomentario end as id_documentocomentario,id_usuario,cerrada,recordar,fechaRecordar_fh,fechaOrden,id_documentoComentario as ids_documentocomentario", web.f_str_empresaActual)
            For Each t_dtr_comentarios As DataRow In dtt_comentarios.Rows
                ' ids_documentocomentario is the raw parent id: 0 for the root and positive for a
                ' reply.
                If t_dtr_comentarios("ids_documentocomentario") = 0 Then
                    Dim t_int_id As String = t_dtr_comentarios("id")
                    Dim t_mensaje As String = ""
                    Dim x_doc_documentoComentario1 As New doc_documentoComentario(CInt(t_int_id), web.f_int_usuarioActual)
                    x_doc_documentoComentario1.a_dat_fechaOrden = Date.Now
                    t_mensaje = x_doc_documentoComentario1.f_strActualizar(Nothing)
                    If t_mensaje <> "" Then
                        Throw New Exception(t_mensaje)
                    End If


                ElseIf t_dtr_comentarios("ids_documentocomentario") > 0 Then
                    Dim t_int_id As String = t_dtr_comentarios("id")
                    Dim t_mensaje As String = ""
                    Dim x_doc_documentoComentario1 As New doc_documentoComentario(CInt(t_int_id), web.f_int_usuarioActual)
                    x_doc_documentoComentario1.a_dat_fechaOrden = web.f_dta_fechaConfigurada
                    t_mensaje = x_doc_documentoComentario1.f_strActualizar(Nothing)
                    If t_mensaje <> "" Then
                        Throw New Exception(t_mensaje)
                    End If

                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Returns a copy of a_dtt_comentarios with the same columns and the same rows in the same
    ''' order, built through a DataView, ToTable and ImportRow; rows in the deleted state are left
    ''' out by the view's default row-state filter. As a side effect, a_dtt_repetidos becomes an
    ''' empty table with the same columns.
    ''' </summary>
    Public Function f_dtt_manejarComentarios(ByVal a_dtt_comentarios As DataTable) As DataTable
        '------------Clonar------------------------------
        Dim t_dtt_borrar As DataTable
        t_dtt_borrar = a_dtt_comentarios.Clone
        a_dtt_repetidos = a_dtt_comentarios.Clone
        Dim t_dtv As New DataView(a_dtt_comentarios)


        ' ToTable gives a detached copy, so changes made to the copies do not reach the caller's
        ' table.
        a_dtt_comentarios = t_dtv.ToTable
        For Each t_dtr_recordados As DataRow In a_dtt_comentarios.Rows
            t_dtt_borrar.ImportRow(t_dtr_recordados)
        Next
        Dim t_dtv_prueba As New DataView(t_dtt_borrar)

        Return t_dtv_prueba.ToTable

    End Function
    ''' <summary>
    ''' Adds a bell ImageButton to the row's pnl_campanas for each a_dtt_repetidos row in the same
    ''' thread (lbl_idComentario equal to its id_documentocomentario) that has the same comment
    ''' text. The bell's bubble shows the reminder date and the name of the user in id_usuario1, and
    ''' its image comes from f_seleccionaImagenCamapana. The buttons are created anew on each call
    ''' and carry only client script, with no server handler.
    ''' </summary>
    Private Sub s_pintarCampanas(ByVal t_gvr As GridViewRow)
        Dim t_imb_campana As ImageButton
        For Each t_dtr_recordadosAplazados As DataRow In a_dtt_repetidos.Rows
            Dim sin_espacio As String = CType(t_gvr.FindControl("lbl_comentario"), Label).Text.Replace("<br/>", " ").ToString
            Dim con_espacio As String = t_dtr_recordadosAplazados.Item("doc_documentocomentario_comentario").ToString
            ' Texts are compared after removing spaces, CR and LF on both sides; in the label,
            ' <br/> is first turned into a space. Example: a label "Hola<br/>mundo" and a row text
            ' "Hola mundo" both become "Holamundo" and match.
            If CType(t_gvr.FindControl("lbl_idComentario"), Label).Text = t_dtr_recordadosAplazados.Item("id_documentocomentario") AndAlso sin_espacio.Replace(vbLf, "").Replace(vbCr, "").Replace(" ", "") = con_espacio.Replace(" ", "").Replace(vbLf, "").Replace(vbCr, "").Replace(" ", "") Then
                t_imb_campana = New ImageButton
                ' One user query runs per bell, and Rows(0) expects the user to exist.
                Dim t_str_usuario As String = seg_usuario.f_dttseg_usuarios("id=" & t_dtr_recordadosAplazados.Item("id_usuario1"), "", "", web.f_str_empresaActual).Rows(0).Item("nombre")
                Dim str_contenidoCompleto As String = "<p><span style=color:Red>Fecha Recordar: </span><b>" & t_dtr_recordadosAplazados.Item("fechaRecordar_fh") & "</b></p><p>" & "<span style=color:Red>Recordar Para: </span><b>" & f_str_textoBocadillo(t_str_usuario) & "</b></p>"
                t_imb_campana.Attributes("onclick") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & str_contenidoCompleto & "',10)}else {ocultar_bocadillo();};window.scrollTo(screen.height, screen.width); return false;"
                str_contenidoCompleto = "<p><span style=color:Red>Fecha Recordar:   </span><b>" & t_dtr_recordadosAplazados.Item("fechaRecordar_fh") & "</b></p><p> " & "<span style=color:Red>Recordar Para:   </span><b>" & t_dtr_recordadosAplazados.Item("seg_usuario_nombre") & "</b> </p>"

                ' An empty path from f_seleccionaImagenCamapana still adds the button, just
                ' without an image.
                t_imb_campana.ImageUrl = f_seleccionaImagenCamapana(t_dtr_recordadosAplazados)
                t_imb_campana.Visible = True


                ' The row template must contain pnl_campanas; the button lives only until the end
                ' of this request.
                CType(t_gvr.FindControl("pnl_campanas"), Panel).Controls.Add(t_imb_campana)
            End If
        Next

    End Sub
    ''' <summary>
    ''' Picks the bell image for reminder row a_dtr. Closed rows get none. For open rows the choice
    ''' depends on whether id_usuario1 is the current user, whether the current user is the original
    ''' author, whether relevante is 1 and whether fechaRecordar_fh has passed. Example: an open
    ''' row, id_usuario1 the current user, relevante 1, date past, assignee equal to the original
    ''' user gives campanaRoja.gif.
    ''' </summary>
    Private Function f_seleccionaImagenCamapana(ByVal a_dtr As DataRow) As String
        Dim t_x_documentoEventos As doc_documentoComentario = Nothing
        ' The comment is reloaded by the row's id so its assignee can be compared with its
        ' original author.
        t_x_documentoEventos = New doc_documentoComentario(CInt(a_dtr.Item("id")), -1)

        Dim t_str_retorno As String = ""
        'aplazado
        If a_dtr.Item("cerrada") = False Then
            'relevante 
            'usuario actual  es el usuario por el q passa el comentario  
            'usuario original
            If a_dtr.Item("id_usuario1") = web.f_int_usuarioActual Then
                'original 
                If a_dtr.Item("relevante") = 1 Then
                    ' Dates are compared directly: fechaRecordar_fh before Date.Now picks the
                    ' overdue image. An assignee different from the original user selects the
                    ' Circle.gif images instead of the campana*.gif ones.
                    If a_dtr.Item("fechaRecordar_fh") < Date.Now Then
                        If t_x_documentoEventos.a_int_id_usuario = t_x_documentoEventos.a_int_id_usuarioOriginal Then
                            t_str_retorno = "../../images/iconos/campanaRoja.gif"
                        Else
                            t_str_retorno = "../../images/iconos/redCircle.gif"
                        End If

                    Else
                        If t_x_documentoEventos.a_int_id_usuario = t_x_documentoEventos.a_int_id_usuarioOriginal Then
                            t_str_retorno = "../../images/iconos/campanaNaranja.gif"
                        Else
                            t_str_retorno = "../../images/iconos/orangeCircle.gif"
                        End If

                    End If

                End If

            Else
                ' For reminders of other users, a current user who is the original author of a
                ' relevant, open row gets the Circulo.png bells, and any other relevant row gets
                ' campanaRoja.png or campanaNaranja.png by date. Rows with relevante other than 1
                ' get an empty path.
                If a_dtr.Item("id_usuarioOriginal") = web.f_int_usuarioActual And a_dtr.Item("relevante") = 1 And a_dtr.Item("cerrada") = False Then
                    If a_dtr.Item("fechaRecordar_fh") < Date.Now Then
                        t_str_retorno = "../../images/iconos/campanaRojaCirculo.png"
                    Else
                        t_str_retorno = "../../images/iconos/campanaNaranjaCirculo.png"
                    End If
                Else
                    If a_dtr.Item("relevante") = 1 Then
                        If a_dtr.Item("fechaRecordar_fh") < Date.Now Then
                            t_str_retorno = "../../images/iconos/campanaRoja.png"
                        Else
                            t_str_retorno = "../../images/iconos/campanaNaranja.png"
                        End If
                    End If
                End If
            End If

        End If

        Return t_str_retorno
    End Function
    ''' <summary>
    ''' Flips the stored order preference. Page_Load runs s_inicializarControles before this change
    ''' event, so when a preference is stored, Checked already holds the stored value here rather
    ''' than the posted one; when none is stored, it holds the posted value. The handler saves the
    ''' opposite value, clears the session's "preferencias" entry and shows the opposite state.
    ''' Example: with True stored, the user unchecks, Page_Load sets Checked back to True, and this
    ''' saves "False" and sorts descending.
    ''' </summary>
    Protected Sub chbordenGrupo_CheckedChanged(sender As Object, e As EventArgs) Handles chbordenGrupo.CheckedChanged
        Dim t_str_clave As String = "samm_ordenComentarios"


        If chbordenGrupo.Checked Then
            web.s_guardarPreferencia(t_str_clave, CBool(False).ToString())
            Page.Session("preferencias") = Nothing
            chbordenGrupo.Checked = False

        Else
            web.s_guardarPreferencia(t_str_clave, CBool(True).ToString())
            Page.Session("preferencias") = Nothing
            chbordenGrupo.Checked = True
        End If

        If chbordenGrupo.Checked = True Then
            str_filtroPreferencia = "fechaOriginal ASC"
        Else
            str_filtroPreferencia = "fechaOriginal desc"

        End If
        ' s_enlazar resets the bind counter and rebinds with the new sort.
        s_enlazar(a_int_idRegistro)

    End Sub

End Class
End Namespace
