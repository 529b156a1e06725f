' Lists the comments attached to the current document in gri_motivos and adds client-side bubbles
' to each row for reminder dates, users to remind and contact details. Each row also gets a
' postponement-history button, and edit and delete buttons are enabled only for the comment's
' creator. s_enlazar and s_enlazarGrilla load rows through f_dtt_comentariosEnTab, and
' f_dtt_comentariosaplazados keeps only root comments while filling the shared t_dtt_recordados
' and t_dtt_aplazados tables that the DataBound handlers and s_motivospadre_enlazar then read. The
' same decoration is applied to nested grids in grd_padreComentario and grd_cotsHermanas, each
' outer row binding the comments of the document id held by its lnk_comentarioAbuelo link. Because
' the shared tables are filled as a side effect of building a data source, a grid's DataSource
' must be set before its rows are decorated.
Imports System.Data
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports website.samm_web
Namespace samm_componentes
Partial Class controles_doc_inc_comentariosAnt
    Inherits Componente
    ''' <summary>
    ''' Postponement rows collected by f_dtt_comentariosaplazados: the closed, non-reminder rows of
    ''' every thread that has more than one row. As an instance field it starts empty on each
    ''' request and keeps collecting across every call made in that request. f_dtt_nombreUsuarios
    ''' only adds user names to it, because the table is named "aplazados" at that point.
    ''' </summary>
    Dim t_dtt_aplazados As New DataTable
    ''' <summary>
    ''' Reminder rows collected by f_dtt_comentariosaplazados: the open replies of each root, plus
    ''' any root written by another user. f_dtt_nombreUsuarios replaces it with a copy holding one
    ''' row per user and thread. The DataBound code then removes each row whose reminder date it has
    ''' shown.
    ''' </summary>
    Dim t_dtt_recordados As New DataTable

    ''' <summary>
    ''' Stored in ViewState so it survives postbacks, and a missing entry reads as 0.
    ''' gri_motivos_DataBound decorates rows only while this is above 0, and otherwise just sets it
    ''' to 1. After any reset to 0, the first bind of gri_motivos is left undecorated and the next
    ''' one does the work.
    ''' </summary>
    Private Property m_int_ingresos() As Integer
        Get
            Return CType(Me.ViewState("m_int_ingresos"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me.ViewState("m_int_ingresos") = value
        End Set
    End Property
    ''' <summary>
    ''' Refresh rebuilds the control from the registered document id, which also resets the edit and
    ''' delete buttons and m_int_ingresos.
    ''' </summary>
    Protected Sub bti_actualizar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_actualizar.Click
        s_enlazar(a_int_idRegistro)
    End Sub

    Protected Sub lnk_comentarioPadre_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnk_comentarioPadre.Click
        ' Resetting the counter means the next gri_motivos DataBound only re-arms it instead of
        ' decorating rows.
        m_int_ingresos = 0
        grd_padreComentario.Visible = True
        ' Binding this grid fires grd_padreComentario_DataBound, which fills and decorates the
        ' nested grid of each row.
        grd_padreComentario.DataSource = samm_logica.Documento.f_dtt_comentariosPadres(a_int_idRegistro, web.f_str_empresaActual)
        grd_padreComentario.DataBind()

    End Sub

    ''' <summary>
    ''' Runs after gri_motivos binds and, for each data row, builds the HTML shown in the bubbles
    ''' and chooses which image buttons appear. Per row it first derives the reminder date text,
    ''' then the users-to-remind list and the postponement history from the shared tables. It then
    ''' wires imb_detalleComentario and imb_detallehistorico, shortens the comment label and wires
    ''' the contact button. It relies on f_dtt_comentariosaplazados having filled t_dtt_recordados
    ''' and t_dtt_aplazados during the same request.
    ''' </summary>
    Protected Sub gri_motivos_DataBound(ByVal sender As Object, ByVal e As System.EventArgs) Handles gri_motivos.DataBound
        Dim t_str_Comentario As String = ""
        Dim t_int_idActual As Integer = Nothing
        Dim t_str_usuariosARecordar As String = ""
        Dim t_str_usuariosAplazamiento As String = ""
        Dim t_str_informacionGeneralContacto As String = ""
        Dim t_ter_contacto As capadatos.samm_datos.ter_contacto = Nothing
        Dim t_doc_documentoComentario As capadatos.samm_datos.doc_documentoComentario = Nothing

        ' Both tables are re-derived with user names, and the recordados copy keeps one row per
        ' user and thread. An empty input comes back as a new table with no columns, which is why
        ' the checks below test Columns.Count.
        t_dtt_recordados = f_dtt_nombreUsuarios(t_dtt_recordados, a_int_idRegistro)
        t_dtt_aplazados = f_dtt_nombreUsuarios(t_dtt_aplazados, a_int_idRegistro)
        ' On the first bind after a reset nothing is decorated; see the Else branch.
        If m_int_ingresos > 0 Then
            For Each t_row As GridViewRow In Me.gri_motivos.Rows
                If t_row.RowType = DataControlRowType.DataRow Then
                    t_str_Comentario = ""
                    t_str_usuariosAplazamiento = ""
                    t_str_usuariosARecordar = ""
                    ' The bubble logic runs only for rows with a comment id in lbl_id; the contact
                    ' block further down runs for every data row.
                    If CType(t_row.FindControl("lbl_id"), Label).Text <> "" Then
                        ' The owner, closed flag, reminder date and contact id are taken from the
                        ' stored comment record, not from the grid cells.
                        t_doc_documentoComentario = New capadatos.samm_datos.doc_documentoComentario(CType(CType(t_row.FindControl("lbl_id"), Label).Text, Integer), -1)
                        t_ter_contacto = New capadatos.samm_datos.ter_contacto(t_doc_documentoComentario.a_int_id_contacto, -1)
                        If t_doc_documentoComentario.a_int_id_usuario = web.f_int_usuarioActual Then 'comentario anterior del usuario ACTUAL
                            ' An open comment of the current user shows its own reminder date from
                            ' the record, and t_dtt_recordados is not consulted.
                            If Not t_doc_documentoComentario.a_bol_cerrada Then
                                t_str_Comentario = "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "fechaaRecordar") & ":   </span><b>" & t_doc_documentoComentario.a_dat_fechaRecordar_fh & "</b> </p>"
                                If t_ter_contacto.a_int_id <> 0 Then
                                    t_str_Comentario &= "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_sucursal_contacto") & ":   </span><b>" & f_str_html(t_ter_contacto.a_str_contacto) & "</b> </p>"
                                End If
                            ElseIf t_dtt_recordados IsNot Nothing AndAlso t_dtt_recordados.Rows.Count > 0 Then
                                ' For a closed comment, this looks in recordados for a row of the
                                ' current user whose parent is this comment, i.e. a reminder that
                                ' user attached to it.
                                Dim t_dvi_fecha As DataView = t_dtt_recordados.DefaultView
                                t_dvi_fecha.RowStateFilter = DataViewRowState.CurrentRows
                                t_dvi_fecha.RowFilter = "id_usuario='" & web.f_int_usuarioActual & "' and id_documentoComentario='" & CType(t_row.FindControl("lbl_id"), Label).Text & "'"
                                If t_dvi_fecha.ToTable.Rows.Count > 0 Then
                                    t_str_Comentario = "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "fechaaRecordar") & ":   </span><b>" & f_str_html(t_dvi_fecha.ToTable.Rows(0)("fechaRecordar_fh")) & "</b> </p>"
                                    ' The shown row is then removed by filtering on its id and
                                    ' rebuilding t_dtt_recordados from the result, so the same
                                    ' reminder is not shown for a later grid row. Example: a match
                                    ' with id 20 leaves a table of every row whose id is not 20.
                                    t_dvi_fecha.RowFilter = "id<>'" & t_dvi_fecha.ToTable.Rows(0)("id") & "'  "
                                    t_dtt_recordados = t_dvi_fecha.ToTable
                                    If t_ter_contacto.a_int_id <> 0 Then
                                        t_str_Comentario &= "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_sucursal_contacto") & ":   </span><b>" & f_str_html(t_ter_contacto.a_str_contacto) & "</b> </p>"
                                    End If
                                End If
                                t_dvi_fecha = Nothing
                            End If

                        Else
                            ' For another user's comment only this recordados lookup applies, with
                            ' the same match and removal as the closed case above.
                            If t_dtt_recordados IsNot Nothing AndAlso t_dtt_recordados.Rows.Count > 0 Then
                                Dim t_dvi_fecha As DataView = t_dtt_recordados.DefaultView
                                t_dvi_fecha.RowStateFilter = DataViewRowState.CurrentRows
                                t_dvi_fecha.RowFilter = "id_usuario='" & web.f_int_usuarioActual & "' and id_documentoComentario='" & CType(t_row.FindControl("lbl_id"), Label).Text & "'"
                                If t_dvi_fecha.ToTable.Rows.Count > 0 Then
                                    t_str_Comentario = "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "fechaaRecordar") & ":   </span><b>" & f_str_html(t_dvi_fecha.ToTable.Rows(0)("fechaRecordar_fh")) & "</b> </p>"
                                    t_dvi_fecha.RowFilter = "id<>'" & t_dvi_fecha.ToTable.Rows(0)("id") & "'  "
                                    t_dtt_recordados = t_dvi_fecha.ToTable
                                    If t_ter_contacto.a_int_id <> 0 Then
                                        t_str_Comentario &= "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_sucursal_contacto") & ":   </span><b>" & f_str_html(t_ter_contacto.a_str_contacto) & "</b> </p>"
                                    End If
                                End If
                                t_dvi_fecha = Nothing
                            End If
                        End If
                        ' The loaded comment's own id is the thread key for the searches below
                        ' when lbl_idComentario is 0.
                        t_int_idActual = t_doc_documentoComentario.a_int_id

                        Dim lbl_id As Label = CType(t_row.FindControl("lbl_idComentario"), Label)
                        'Si es un comentario cerrado no tiene id_documentocomentario, y está en la columna Id
                        'Si es un comentario aplazado, el id_documentocomentario tiene el valor del Id del comentario ABUELO
                        If CInt(lbl_id.Text) = 0 Then
                            'Viene del comentario ABUELO y es CERRADO, ejemplo, inicialmente de comenta "vine por x motivo ue tengo que cerrar"
                            If t_dtt_recordados IsNot Nothing And t_dtt_recordados.Columns.Count > 0 Then
                                ' Looks in recordados for the comment itself or any reply to it.
                                ' Example: id 12 gives the filter id= 12 or id_documentoComentario
                                ' =12.
                                Dim t_dvi_filtroPadre As DataView = t_dtt_recordados.DefaultView
                                t_dvi_filtroPadre.RowStateFilter = DataViewRowState.CurrentRows
                                t_dvi_filtroPadre.Sort = "id desc"
                                t_dvi_filtroPadre.RowFilter = "id= " & t_int_idActual & " or id_documentoComentario =" & t_int_idActual
                                If t_dvi_filtroPadre.ToTable.Rows.Count > 0 Then 'comentario que estaba en recordados, es decir, hay un comentario padre 
                                    If t_dtt_aplazados IsNot Nothing And t_dtt_aplazados.Columns.Count > 0 Then
                                        Dim t_dvi_v As DataView = t_dtt_aplazados.DefaultView
                                        t_dvi_v.RowStateFilter = DataViewRowState.CurrentRows
                                        t_dvi_v.Sort = "id desc"
                                        t_dvi_v.RowFilter = "id= " & t_int_idActual & " or id_documentoComentario =" & t_int_idActual
                                        ' When both tables hold rows for the thread, both the
                                        ' reminder user list and the history are built; with
                                        ' recordados rows only, just the user list is built.
                                        If t_dvi_v.ToTable.Rows.Count > 0 Then
                                            t_str_usuariosARecordar = f_str_nombreUsuariosARecordar(t_int_idActual, t_dtt_recordados)
                                            t_str_usuariosAplazamiento = f_str_historico(t_int_idActual, t_dtt_aplazados)
                                        Else
                                            t_str_usuariosARecordar = f_str_nombreUsuariosARecordar(t_int_idActual, t_dtt_recordados)
                                        End If
                                    Else
                                        t_str_usuariosARecordar = f_str_nombreUsuariosARecordar(t_int_idActual, t_dtt_recordados)
                                    End If
                                Else 'si es null.
                                    ' No reminder rows for the thread: only the history is built,
                                    ' and only when aplazados has rows for it.
                                    If t_dtt_aplazados IsNot Nothing And t_dtt_aplazados.Columns.Count > 0 Then
                                        Dim t_dvi_v As DataView = t_dtt_aplazados.DefaultView
                                        t_dvi_v.RowStateFilter = DataViewRowState.CurrentRows
                                        t_dvi_v.Sort = "id desc"
                                        t_dvi_v.RowFilter = "id= " & t_int_idActual & " or id_documentoComentario =" & t_int_idActual
                                        If t_dvi_v.ToTable.Rows.Count > 0 Then
                                            t_str_usuariosAplazamiento = f_str_historico(t_int_idActual, t_dtt_aplazados)
                                        End If
                                    End If
                                End If


                            Else
                                ' A recordados table without columns was empty before
                                ' f_dtt_nombreUsuarios, so only the history can apply.
                                If t_dtt_aplazados IsNot Nothing And t_dtt_aplazados.Columns.Count > 0 Then
                                    Dim t_dvi_v As DataView = t_dtt_aplazados.DefaultView
                                    t_dvi_v.RowStateFilter = DataViewRowState.CurrentRows
                                    t_dvi_v.Sort = "id desc"
                                    t_dvi_v.RowFilter = "id= " & t_int_idActual & " or id_documentoComentario =" & t_int_idActual
                                    If t_dvi_v.ToTable.Rows.Count > 0 Then
                                        t_str_usuariosAplazamiento = f_str_historico(t_int_idActual, t_dtt_aplazados)
                                    End If
                                End If

                            End If


                        Else
                            'VIene del comentario aplazado
                            If t_dtt_recordados IsNot Nothing And t_dtt_recordados.Columns.Count > 0 Then
                                ' For a reply, the thread key is the root id from lbl_idComentario
                                ' instead of the comment's own id, so every row under the same
                                ' root is gathered. Example: lbl_idComentario 12 filters on id= 12
                                ' or id_documentoComentario =12.
                                Dim t_dvi_v As DataView = t_dtt_recordados.DefaultView
                                t_dvi_v.RowStateFilter = DataViewRowState.CurrentRows
                                t_dvi_v.Sort = "id desc"
                                t_dvi_v.RowFilter = "id= " & CInt(lbl_id.Text) & " or id_documentoComentario =" & CInt(lbl_id.Text)
                                If t_dvi_v.ToTable.Rows.Count > 0 Then ' busco el id o el padre en la lista de aplazados, es decir, es hijo directo.
                                    If t_dtt_aplazados IsNot Nothing And t_dtt_aplazados.Columns.Count > 0 Then
                                        Dim t_dvi_c As DataView = t_dtt_aplazados.DefaultView
                                        t_dvi_c.RowStateFilter = DataViewRowState.CurrentRows
                                        t_dvi_c.Sort = "id desc"
                                        t_dvi_c.RowFilter = "id= " & CInt(lbl_id.Text) & " or id_documentoComentario =" & CInt(lbl_id.Text)
                                        If t_dvi_c.ToTable.Rows.Count > 0 Then
                                            t_str_usuariosARecordar = f_str_nombreUsuariosARecordar(CInt(lbl_id.Text), t_dtt_recordados)
                                            t_str_usuariosAplazamiento = f_str_historico(CInt(lbl_id.Text), t_dtt_aplazados)
                                        Else
                                            t_str_usuariosARecordar = f_str_nombreUsuariosARecordar(CInt(lbl_id.Text), t_dtt_recordados)
                                        End If
                                    Else
                                        t_str_usuariosARecordar = f_str_nombreUsuariosARecordar(CInt(lbl_id.Text), t_dtt_recordados)
                                    End If

                                Else 'si es null.
                                    ' No reminder rows under this root: only the history is built,
                                    ' when aplazados has them.
                                    If t_dtt_aplazados IsNot Nothing And t_dtt_aplazados.Columns.Count > 0 Then
                                        Dim t_dvi_c As DataView = t_dtt_aplazados.DefaultView
                                        t_dvi_c.RowStateFilter = DataViewRowState.CurrentRows
                                        t_dvi_c.Sort = "id desc"
                                        t_dvi_c.RowFilter = "id= " & CInt(lbl_id.Text) & " or id_documentoComentario =" & CInt(lbl_id.Text)
                                        If t_dvi_c.ToTable.Rows.Count > 0 Then
                                            t_str_usuariosAplazamiento = f_str_historico(CType(lbl_id.Text, Integer), t_dtt_aplazados)
                                        End If
                                    End If
                                End If

                            Else
                                If t_dtt_aplazados IsNot Nothing And t_dtt_aplazados.Columns.Count > 0 Then
                                    Dim t_dvi_c As DataView = t_dtt_aplazados.DefaultView
                                    t_dvi_c.RowStateFilter = DataViewRowState.CurrentRows
                                    t_dvi_c.Sort = "id desc"
                                    t_dvi_c.RowFilter = "id= " & CInt(lbl_id.Text) & " or id_documentoComentario =" & CInt(lbl_id.Text)
                                    If t_dvi_c.ToTable.Rows.Count > 0 Then
                                        t_str_usuariosAplazamiento = f_str_historico(CType(lbl_id.Text, Integer), t_dtt_aplazados)
                                    End If
                                End If
                            End If

                        End If
                        lbl_id = Nothing

                        ' In this grid t_str_usuariosAplazamiento only decides whether
                        ' imb_detallehistorico is shown; its text is never placed in an onclick
                        ' script.
                        If t_str_usuariosARecordar <> "" And t_str_usuariosAplazamiento <> "" Then
                            t_str_usuariosARecordar = "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "RecordarPara") & ": </span>" & t_str_usuariosARecordar
                            Dim t_com As ImageButton = CType(t_row.FindControl("imb_detalleComentario"), ImageButton)
                            ' The script toggles the shared tbl_bocadillo element. If it is
                            ' hidden, s_mostrarBocadilloRecordatorio gets the click event, the
                            ' HTML and the number 30; otherwise ocultar_bocadillo hides it.
                            ' Returning false stops the image button from posting back. f_str_js
                            ' escapes the HTML so it fits inside the single-quoted literal.
                            t_com.Attributes("onclick") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & f_str_js(t_str_Comentario & t_str_usuariosARecordar) & "',30)}else {ocultar_bocadillo();};window.scrollTo(screen.height, screen.width); return false;"
                            t_com.Visible = True
                            Dim t_hist As ImageButton = CType(t_row.FindControl("imb_detallehistorico"), ImageButton)
                            t_hist.Visible = True
                        Else
                            ' Users only: the same bubble is offered, and imb_detallehistorico is
                            ' left untouched.
                            If t_str_usuariosARecordar <> "" Then
                                t_str_usuariosARecordar = "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "RecordarPara") & ": </span>" & t_str_usuariosARecordar
                                Dim t_com As ImageButton = CType(t_row.FindControl("imb_detalleComentario"), ImageButton)
                                t_com.Attributes("onclick") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & f_str_js(t_str_Comentario & t_str_usuariosARecordar) & "',30)}else {ocultar_bocadillo();};window.scrollTo(screen.height, screen.width); return false;"
                                t_com.Visible = True
                            ElseIf t_str_usuariosAplazamiento <> "" Then
                                Dim t_hist As ImageButton = CType(t_row.FindControl("imb_detallehistorico"), ImageButton)
                                t_hist.Visible = True
                                If t_str_Comentario <> "" Then
                                    Dim t_com As ImageButton = CType(t_row.FindControl("imb_detalleComentario"), ImageButton)
                                    t_com.Attributes("onclick") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & f_str_js(t_str_Comentario) & "',30)}else {ocultar_bocadillo();};window.scrollTo(screen.height, screen.width); return false;"
                                    t_com.Visible = True
                                Else
                                    Dim t_com As ImageButton = CType(t_row.FindControl("imb_detalleComentario"), ImageButton)
                                    t_com.Attributes("onclick") = ""
                                    t_com.Visible = False
                                End If

                            Else
                                ' Neither list: the reminder date text alone, when there is any,
                                ' decides whether the comment bubble is offered.
                                If t_str_Comentario <> "" Then
                                    Dim t_com As ImageButton = CType(t_row.FindControl("imb_detalleComentario"), ImageButton)
                                    t_com.Attributes("onclick") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & f_str_js(t_str_Comentario) & "',30)}else {ocultar_bocadillo();};window.scrollTo(screen.height, screen.width); return false;"
                                    t_com.Visible = True
                                Else
                                    Dim t_com As ImageButton = CType(t_row.FindControl("imb_detalleComentario"), ImageButton)
                                    t_com.Attributes("onclick") = ""
                                    t_com.Visible = False
                                End If
                            End If
                        End If


                        Dim lbl_com As Label = CType(t_row.FindControl("lbl_comentario"), Label)
                        ' The displayed comment text is passed through f_str_textoLargoCompleto
                        ' with 100 as its limit argument.
                        lbl_com.Text = samm_logica.Miscelanea.f_str_textoLargoCompleto(lbl_com.Text, 100)
                    End If

                    ' The contact bubble lists the name and then each non-empty phone, email,
                    ' address and position, each value HTML-encoded. It uses the number 40 instead
                    ' of 30. With no contact, or a contact id of 0 or below, the button is hidden
                    ' and its script cleared.
                    If t_ter_contacto IsNot Nothing AndAlso t_ter_contacto.a_int_id > 0 Then
                        t_str_informacionGeneralContacto = "<br><b>" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_contacto_documento_contacto") & ": </b>" & f_str_html(t_ter_contacto.a_str_contacto)

                        If t_ter_contacto.a_str_telefono <> "" Then
                            t_str_informacionGeneralContacto &= "   </br><br><b>" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_telefono") & ": </b>" & f_str_html(t_ter_contacto.a_str_telefono)
                        End If

                        If t_ter_contacto.a_str_Email <> "" Then
                            t_str_informacionGeneralContacto &= "   </br><br><b>" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_email") & ": </b>" & f_str_html(t_ter_contacto.a_str_Email)
                        End If

                        If t_ter_contacto.a_str_Direccion <> "" Then
                            t_str_informacionGeneralContacto &= "   </br><br><b>" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_direccion") & ": </b>" & f_str_html(t_ter_contacto.a_str_Direccion)
                        End If

                        If t_ter_contacto.a_str_cargo <> "" Then
                            t_str_informacionGeneralContacto &= "   </br><br><b>" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_cargo") & ": </b>" & f_str_html(t_ter_contacto.a_str_cargo)
                        End If
                        Dim t_imbContacto As ImageButton = CType(t_row.FindControl("imb_detalleContacto"), ImageButton)
                        t_imbContacto.Attributes("onclick") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & f_str_js(t_str_informacionGeneralContacto) & "',40)}else {ocultar_bocadillo();};window.scrollTo(screen.height, screen.width); return false;"
                        t_imbContacto.Visible = True
                    Else
                        Dim t_com As ImageButton = CType(t_row.FindControl("imb_detalleContacto"), ImageButton)
                        t_com.Attributes("onclick") = ""
                        t_com.Visible = False
                    End If


                End If
            Next
        Else
            ' s_enlazarGrilla binds twice for this reason: the first DataBound after a reset only
            ' sets the counter to 1, and the second one decorates.
            m_int_ingresos = 1
        End If

    End Sub

    ''' <summary>
    ''' Sets the requested page and rebinds, since a GridView bound in code does not fetch its data
    ''' again when paging. The rebind rebuilds the data source, which refills the shared tables for
    ''' this request.
    ''' </summary>
    Protected Sub gri_motivos_PageIndexChanging(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewPageEventArgs) Handles gri_motivos.PageIndexChanging
        If e.NewPageIndex < Me.gri_motivos.PageIndex Then
            Me.gri_motivos.PageIndex = e.NewPageIndex
        Else
            Me.gri_motivos.PageIndex = e.NewPageIndex
        End If
        s_enlazarGrilla()
    End Sub

    ''' <summary>
    ''' Handles the commands raised from gri_motivos rows. Page commands are left to
    ''' PageIndexChanging, and Select comes from the cell clicks wired in Render. Any other command
    ''' is assumed to come from an image button, and only the one showing the history icon does
    ''' anything.
    ''' </summary>
    Protected Sub gri_motivos_RowCommand(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewCommandEventArgs) Handles gri_motivos.RowCommand
        If e.CommandName <> "Page" And e.CommandName <> "Select" Then

            If CType(e.CommandSource, ImageButton).ImageUrl = "../../images/iconos/doc_verHistorial.jpg" Then


                ' The popup parameter is CommandName, a bar, then CommandArgument, or CommandName
                ' again when the argument is 0. Example: name 12 with argument 15 gives "12|15",
                ' and with argument 0 it gives "12|12".
                If e.CommandArgument = 0 Then
                    'El cambio de contacto, queda con el primer registro de historial, que es el que se creoO,
                    'Ese id, el del comentario "abuelo", está en la columna 1
                    s_verhistorico(e.CommandName & "|" & e.CommandName)
                Else
                    'Los registros aplazados, vienen de lblIdComentario
                    s_verhistorico(e.CommandName & "|" & e.CommandArgument)
                End If
            End If

            ' Returning here keeps custom commands out of the Select handling below.
            Return
        End If
        If e.CommandName = "Select" Then

            ' For Select, e.CommandArgument is the row index posted by Render's Select$i script,
            ' and that row's lbl_id is checked against the current user and company.
            If samm_logica.Documento.f_bol_creadoporusuarioActual(CType(Me.gri_motivos.Rows(e.CommandArgument).FindControl("lbl_id"), Label).Text, web.f_int_usuarioActual, web.f_str_empresaActual) Then
                ' Edit opens the comment form popup for the row's id and returns false, so it
                ' never posts back. Delete asks for confirmation and cancels its postback when
                ' declined, so bti_eliminar_Click runs only after a confirmed click.
                CType(Me.bti_editar, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('doc_documentoComentario','' ,'' ,'' ,'&id=" & CInt(CType(Me.gri_motivos.Rows(e.CommandArgument).FindControl("lbl_id"), Label).Text) & "');ocultar_bocadillo();return false;"
                CType(Me.bti_editar, ImageButton).Enabled = True
                CType(Me.bti_eliminar, ImageButton).OnClientClick = "javascript:if(!confirm('" + web.f_str_textoDesdeArchivoRecurso("res_mensajes", "confirmarEliminacion") + "')){return false};"
                CType(Me.bti_eliminar, ImageButton).Enabled = True
            Else
                ' A comment created by someone else leaves both buttons disabled.
                CType(Me.bti_eliminar, ImageButton).Enabled = False
                CType(Me.bti_editar, ImageButton).Enabled = False

            End If

        End If
    End Sub

    ''' <summary>
    ''' On the header row, grid columns are relabelled from the res_campogrilla resource, with the
    ''' data column names as keys. Column 0 and the last three are skipped. With the ten columns
    ''' selected by f_dtt_comentariosEnTab, i runs from 1 to 6, from
    ''' doc_documentocomentario_documentocomentario to id_usuario. DataSource is a DataTable only
    ''' during a DataBind call, which is when this event fires.
    ''' </summary>
    Protected Sub gri_motivos_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles gri_motivos.RowDataBound
        If e.Row.RowType = DataControlRowType.Header Then
            Dim t_dtt As DataTable
            t_dtt = Me.gri_motivos.DataSource
            For i As Integer = 0 To t_dtt.Columns.Count - 1
                If i > 0 And i < t_dtt.Columns.Count - 3 Then
                    Me.gri_motivos.Columns(i).HeaderText = web.f_str_textoDesdeArchivoRecurso("res_campogrilla", t_dtt.Columns(i).ColumnName)
                End If


            Next
            t_dtt = Nothing
        End If


    End Sub

    ''' <summary>
    ''' Pages one nested grid inside a grd_padreComentario row. The new page index is written to the
    ''' outer row's lbl_indexG, so later rebinds in grd_padreComentario_RowCommand and
    ''' gri_motivospadre_RowCommand use the same page. The data is the comment list of the document
    ''' whose id is the outer link's CommandArgument, and s_motivospadre_enlazar then decorates its
    ''' rows.
    ''' </summary>
    Sub s_gri_motivospadre_PageIndexChanging(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewPageEventArgs)

        ' The nested grid's NamingContainer is the outer grd_padreComentario row that hosts it and
        ' its lnk_comentarioAbuelo and lbl_indexG controls.
        Dim t_gri_comentariosHijo As GridViewRow = CType(CType(sender, GridView).NamingContainer, GridViewRow)
        Dim t_lnk_abuelo As LinkButton = CType(t_gri_comentariosHijo.FindControl("lnk_comentarioAbuelo"), LinkButton)
        Dim t_lbl_index As Label = CType(t_gri_comentariosHijo.FindControl("lbl_indexG"), Label)
        Dim t_gri_motivosPadre As GridView = CType(sender, GridView)
        t_lbl_index.Text = e.NewPageIndex
        If e.NewPageIndex < t_gri_motivosPadre.PageIndex Then
            t_gri_motivosPadre.PageIndex = e.NewPageIndex
        Else
            t_gri_motivosPadre.PageIndex = e.NewPageIndex
        End If
        t_gri_motivosPadre.DataSource = f_dtt_comentariosaplazados(f_dtt_comentariosEnTab(t_lnk_abuelo.CommandArgument, web.f_str_empresaActual))
        t_gri_motivosPadre.DataBind()
        s_motivospadre_enlazar(CType(t_gri_comentariosHijo.FindControl("gri_motivospadre"), GridView), CType(t_lnk_abuelo.CommandArgument, Integer))
        t_gri_motivosPadre = Nothing
    End Sub
    ''' <summary>
    ''' Nested-grid counterpart of gri_motivos_RowCommand, with ownership checked on lbl_idPadre.
    ''' After a custom command it rebinds the nested grid at the page stored in lbl_indexG. It hides
    ''' the outer row's link when the refreshed list is empty.
    ''' </summary>
    Sub gri_motivospadre_RowCommand(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewCommandEventArgs)
        If e.CommandName <> "Page" And e.CommandName <> "Select" Then
            Dim t_gri_motivosPadre As GridView = CType(sender, GridView)
            Dim t_gri_comentariosHijo As GridViewRow = CType(t_gri_motivosPadre.NamingContainer, GridViewRow)
            Dim t_lnk_abuelo As LinkButton = CType(t_gri_comentariosHijo.FindControl("lnk_comentarioAbuelo"), LinkButton)


            If CType(e.CommandSource, ImageButton).ImageUrl = "../../images/iconos/doc_verHistorial.jpg" Then
                If e.CommandArgument = 0 Then
                    'El cambio de contacto, queda con el primer registro de historial, que es el que se creoO,
                    'Ese id, el del comentario "abuelo", está en la columna 1, el PADRE directo
                    s_verhistorico(e.CommandName & "|" & e.CommandName)
                Else
                    'Los registros aplazados, vienen de lblIdPadre
                    s_verhistorico(e.CommandName & "|" & e.CommandArgument)
                End If
            End If

            Dim t_gri_motivos As GridView = t_gri_motivosPadre
            ' Rebinding happens only when a paging event has stored a page index for this outer
            ' row.
            If CType(t_gri_comentariosHijo.FindControl("lbl_indexG"), Label).Text <> "" Then

                t_gri_motivos.PageIndex = CType(CType(t_gri_comentariosHijo.FindControl("lbl_indexG"), Label).Text, Integer)
                t_gri_motivos.DataSource = f_dtt_comentariosaplazados(f_dtt_comentariosEnTab(CType(t_lnk_abuelo.CommandArgument, Integer), web.f_str_empresaActual))
                ' Rows are decorated only when the list is not empty; otherwise the link of this
                ' group is hidden.
                If CType(t_gri_motivos.DataSource, DataTable).Rows.Count > 0 Then
                    t_gri_motivos.DataBind()
                    s_motivospadre_enlazar(t_gri_motivosPadre, CType(t_lnk_abuelo.CommandArgument, Integer))
                    t_lnk_abuelo.Visible = True
                Else
                    t_lnk_abuelo.Visible = False
                End If

            End If
            t_gri_motivos = Nothing
            Return
        End If
        If e.CommandName = "Select" Then
            Dim t_gri_motivosPadre As GridView = CType(sender, GridView)

            ' Same ownership rule as the main grid, but read from the nested row's lbl_idPadre,
            ' which is also the id handed to the edit popup.
            If samm_logica.Documento.f_bol_creadoporusuarioActual(CType(t_gri_motivosPadre.Rows(e.CommandArgument).FindControl("lbl_idPadre"), Label).Text, web.f_int_usuarioActual, web.f_str_empresaActual) Then
                CType(Me.bti_editar, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('doc_documentoComentario','' ,'' ,'' ,'&id=" & CInt(CType(t_gri_motivosPadre.Rows(e.CommandArgument).FindControl("lbl_idPadre"), Label).Text) & "');ocultar_bocadillo();return false;"
                CType(Me.bti_editar, ImageButton).Enabled = True
                CType(Me.bti_eliminar, ImageButton).OnClientClick = "javascript:if(!confirm('" + web.f_str_textoDesdeArchivoRecurso("res_mensajes", "confirmarEliminacion") + "')){return false};"
                CType(Me.bti_eliminar, ImageButton).Enabled = True
            Else
                CType(Me.bti_eliminar, ImageButton).Enabled = False
                CType(Me.bti_editar, ImageButton).Enabled = False

            End If
        End If
    End Sub
    ''' <summary>
    ''' Hides the bubble on each load. Every registration in this control uses the page type and the
    ''' key "borrado", and ASP.NET emits only one script per type and key, so repeated calls during
    ''' a request add nothing.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ScriptManager.RegisterStartupScript(Page, Page.GetType(), "borrado", "javascript:ocultar_bocadillo();", True)
    End Sub

    ''' <summary>
    ''' Must run at render time, because GetPostBackClientHyperlink with event validation
    ''' registration is allowed only during rendering. Each cell except the last two in every
    ''' gri_motivos row and every nested gri_motivospadre row posts back "Select$i" when clicked.
    ''' The grids turn that into the Select command handled in their RowCommand handlers.
    ''' </summary>
    Protected Overrides Sub Render(ByVal writer As System.Web.UI.HtmlTextWriter)
        Dim gri_motivospadre As GridView = Nothing
        For i As Integer = 0 To gri_motivos.Rows.Count - 1
            For j As Integer = 0 To gri_motivos.Columns.Count - 3
                ' i is the row's position on the current page, the same index RowCommand reads
                ' from Rows. Example: clicking a cell of the fourth row posts Select$3, and
                ' e.CommandArgument becomes 3.
                gri_motivos.Rows(i).Cells(j).Attributes("onclick") = Page.ClientScript.GetPostBackClientHyperlink(gri_motivos, "Select$" & i, True)
            Next
        Next
        For Each t_gridrow As GridViewRow In grd_padreComentario.Rows
            gri_motivospadre = CType(t_gridrow.FindControl("gri_motivospadre"), GridView)
            With gri_motivospadre
                For i As Integer = 0 To .Rows.Count - 1
                    For j As Integer = 0 To .Columns.Count - 3
                        .Rows(i).Cells(j).Attributes("onclick") = Page.ClientScript.GetPostBackClientHyperlink(gri_motivospadre, "Select$" & i, True)
                    Next
                Next
            End With
        Next
        MyBase.Render(writer)
    End Sub
    ''' <summary>
    ''' The main grid's selection takes priority; without one, each nested grid that has a selection
    ''' has its selected comment deleted. f_str_eliminar checks ownership again. A non-empty error
    ''' text is raised as an exception, so the rebind at the end does not run after a failed
    ''' deletion.
    ''' </summary>
    Protected Sub bti_eliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_eliminar.Click
        Dim t_str_err As String = ""
        If gri_motivos.SelectedIndex > -1 Then
            If samm_logica.Documento.f_bol_creadoporusuarioActual(CType(Me.gri_motivos.Rows(Me.gri_motivos.SelectedIndex).FindControl("lbl_id"), Label).Text, web.f_int_usuarioActual, web.f_str_empresaActual) Then
                t_str_err = f_str_eliminar(CType(Me.gri_motivos.Rows(Me.gri_motivos.SelectedIndex).FindControl("lbl_id"), Label).Text)
            End If

        Else
            For Each t_row As GridViewRow In grd_padreComentario.Rows
                Dim t_gri_Hijo As GridView = CType(t_row.FindControl("gri_motivospadre"), GridView)
                If t_gri_Hijo.SelectedIndex > -1 Then
                    If samm_logica.Documento.f_bol_creadoporusuarioActual(CType(t_gri_Hijo.Rows(t_gri_Hijo.SelectedIndex).FindControl("lbl_idPadre"), Label).Text, web.f_int_usuarioActual, web.f_str_empresaActual) Then
                        t_str_err = f_str_eliminar(CType(t_gri_Hijo.Rows(t_gri_Hijo.SelectedIndex).FindControl("lbl_idPadre"), Label).Text)
                    End If
                End If
                t_gri_Hijo = Nothing
            Next
        End If
        If t_str_err <> "" Then
            Throw New Exception(t_str_err)
        End If
        s_enlazar(a_int_idRegistro)
    End Sub

    ''' <summary>
    ''' For each outer row, binds its nested gri_motivospadre to the comments of the document id in
    ''' lnk_comentarioAbuelo. The nested headers are relabelled the same way as in
    ''' gri_motivos_RowDataBound, and s_motivospadre_enlazar decorates the rows. The first group
    ''' starts expanded with a "-" prefix and the others collapsed with "+";
    ''' grd_padreComentario_RowCommand later swaps these signs.
    ''' </summary>
    Protected Sub grd_padreComentario_DataBound(ByVal sender As Object, ByVal e As System.EventArgs) Handles grd_padreComentario.DataBound
        Dim gri_motivospadre As GridView = Nothing
        Dim t_int_IDcomentario As Integer = 0
        Dim i As Integer = 0

        For Each t_row As GridViewRow In Me.grd_padreComentario.Rows
            Dim abuelo As LinkButton = CType(t_row.FindControl("lnk_comentarioAbuelo"), LinkButton)
            ' CommandArgument is text and is converted to Integer here; a non-numeric value
            ' throws.
            t_int_IDcomentario = abuelo.CommandArgument
            gri_motivospadre = CType(t_row.FindControl("gri_motivospadre"), GridView)
            'Para expandir el primer comentario padre
            If i = 0 Then
                abuelo.Text = "-" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documentocomentario_comentario") & " " & abuelo.Text
            Else
                abuelo.Text = "+" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documentocomentario_comentario") & " " & abuelo.Text
            End If
            With gri_motivospadre
                .DataSource = f_dtt_comentariosaplazados(f_dtt_comentariosEnTab(t_int_IDcomentario, web.f_str_empresaActual))

                If .DataSource IsNot Nothing Then
                    Dim t_dtt As DataTable
                    t_dtt = CType(.DataSource, DataTable)
                    For j As Integer = 0 To t_dtt.Columns.Count - 1
                        If j > 0 And j < t_dtt.Columns.Count - 3 Then
                            gri_motivospadre.Columns(j).HeaderText = web.f_str_textoDesdeArchivoRecurso("res_campogrilla", t_dtt.Columns(j).ColumnName)
                        End If
                    Next
                    t_dtt = Nothing
                    .DataBind()
                End If
                ' Only the first nested grid stays visible after binding.
                If i > 0 Then
                    .Visible = False
                End If
            End With 'el grid interno, para obtener las fechas y horas en la que se aplazó

            s_motivospadre_enlazar(CType(t_row.FindControl("gri_motivospadre"), GridView), CType(t_int_IDcomentario, Integer))
            ' An outer row is shown only when its nested grid has rows after binding.
            If CType(t_row.FindControl("gri_motivospadre"), GridView).Rows.Count > 0 Then
                t_row.Visible = True
            Else
                t_row.Visible = False
            End If


            abuelo = Nothing
            ' Rows from the third on are hidden whatever their content. Example: with five groups,
            ' rows 0 and 1 may show and rows 2 to 4 are hidden; grd_padreComentario_RowCommand
            ' reveals them one at a time.
            If i > 1 Then
                t_row.Visible = False
            End If
            i += 1
        Next

    End Sub

    ''' <summary>
    ''' Toggles the group whose link was clicked and adjusts the rows below it. cont stays 0 until
    ''' the clicked row, becomes 1 there and then grows by one per row. Collapsing hides every later
    ''' row with its grid and link. Expanding shows the next row (cont 2) with its link and hides
    ''' the rows after it. Example: five rows, click expands row 1: row 2 shows, rows 3 and 4 hide,
    ''' row 0 is unchanged.
    ''' </summary>
    Protected Sub grd_padreComentario_RowCommand(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewCommandEventArgs) Handles grd_padreComentario.RowCommand
        Dim cont As Integer = 0
        Dim t_bol_ocultaroCerrarTodos As Boolean = False
        Dim abuelo As LinkButton = Nothing
        ' The clicked link's NamingContainer is its outer row, which is matched against each row
        ' by ClientID.
        Dim t_gri_comentariosHijo As GridViewRow = CType(CType(e.CommandSource, LinkButton).NamingContainer, GridViewRow)
        For Each t_row As GridViewRow In grd_padreComentario.Rows
            abuelo = CType(t_row.FindControl("lnk_comentarioAbuelo"), LinkButton)
            Dim t_gri_motivosHijo As GridView = CType(t_row.FindControl("gri_motivospadre"), GridView)
            If t_row.ClientID = t_gri_comentariosHijo.ClientID Then
                If t_gri_motivosHijo.Visible Then
                    t_gri_motivosHijo.Visible = False
                    t_bol_ocultaroCerrarTodos = True
                    cont = cont + 1
                Else
                    t_gri_motivosHijo.Visible = True
                    t_bol_ocultaroCerrarTodos = False
                    cont = cont + 1
                End If
            End If

            If cont >= 1 Then
                If t_bol_ocultaroCerrarTodos Then

                    If cont > 1 Then
                        CType(t_row.FindControl("gri_motivospadre"), GridView).Visible = False
                        CType(t_row.FindControl("lnk_comentarioAbuelo"), LinkButton).Visible = False
                        t_row.Visible = False
                    End If
                Else
                    t_row.Visible = True
                    If cont = 2 Then
                        CType(t_row.FindControl("lnk_comentarioAbuelo"), LinkButton).Visible = True
                    End If
                    If cont > 2 Then
                        t_row.Visible = False
                    End If
                End If
                cont = cont + 1
            End If

            ' Every row whose nested grid was paged is rebound at its stored page, so its page is
            ' kept across the toggle postback.
            If CType(t_row.FindControl("lbl_indexG"), Label).Text <> "" Then
                Dim t_gri_motivos As GridView = t_gri_motivosHijo
                t_gri_motivos.PageIndex = CType(CType(t_row.FindControl("lbl_indexG"), Label).Text, Integer)
                t_gri_motivos.DataSource = f_dtt_comentariosaplazados(f_dtt_comentariosEnTab(CType(abuelo.CommandArgument, Integer), web.f_str_empresaActual))
                t_gri_motivos.DataBind()
                s_motivospadre_enlazar(CType(t_row.FindControl("gri_motivospadre"), GridView), CType(abuelo.CommandArgument, Integer))
            End If
            ' The prefix follows the nested grid's visibility: "-" when shown and "+" when hidden,
            ' matching the signs set in grd_padreComentario_DataBound.
            If t_gri_motivosHijo.Visible Then
                CType(t_row.FindControl("lnk_comentarioAbuelo"), LinkButton).Text = CType(t_row.FindControl("lnk_comentarioAbuelo"), LinkButton).Text.Replace("+", "-")
            Else
                CType(t_row.FindControl("lnk_comentarioAbuelo"), LinkButton).Text = CType(t_row.FindControl("lnk_comentarioAbuelo"), LinkButton).Text.Replace("-", "+")
            End If
            t_gri_motivosHijo = Nothing

        Next

    End Sub
    'grilla con datos de versiones anteriores - SOLO PARA COTIZACIONES
    Protected Sub lnk_cotsHermanas_Link(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnk_cotsHermanas.Click
        ' Follows the same steps as lnk_comentarioPadre_Click, but the list of earlier versions
        ' comes from f_dtt_comentariosVersionesAnteriores and is shown in grd_cotsHermanas.
        m_int_ingresos = 0
        grd_cotsHermanas.Visible = True
        grd_cotsHermanas.DataSource = samm_logica.Documento.f_dtt_comentariosVersionesAnteriores(a_int_idRegistro, web.f_str_empresaActual)
        grd_cotsHermanas.DataBind()
    End Sub

    ''' <summary>
    ''' Fills, relabels and decorates each nested gri_motivosCOT the same way as
    ''' grd_padreComentario_DataBound, but without expanding or collapsing. Every group with rows
    ''' stays visible, and no row is hidden by its position.
    ''' </summary>
    Protected Sub grd_cotsHermanas_DataBound(ByVal sender As Object, ByVal e As System.EventArgs) Handles grd_cotsHermanas.DataBound
        Dim gri_motivosCOT As GridView = Nothing
        Dim t_int_IDcomentario As Integer = 0
        For Each t_row As GridViewRow In Me.grd_cotsHermanas.Rows
            t_int_IDcomentario = CType(CType(t_row.FindControl("lnk_comentarioAbuelo"), LinkButton).CommandArgument, Integer)
            gri_motivosCOT = CType(t_row.FindControl("gri_motivosCOT"), GridView)
            With gri_motivosCOT
                .DataSource = f_dtt_comentariosaplazados(f_dtt_comentariosEnTab(t_int_IDcomentario, web.f_str_empresaActual))

                If .DataSource IsNot Nothing Then
                    Dim t_dtt As DataTable
                    t_dtt = CType(.DataSource, DataTable)
                    For j As Integer = 0 To t_dtt.Columns.Count - 1
                        If j > 0 And j < t_dtt.Columns.Count - 3 Then
                            gri_motivosCOT.Columns(j).HeaderText = web.f_str_textoDesdeArchivoRecurso("res_campogrilla", t_dtt.Columns(j).ColumnName)
                        End If
                    Next
                    t_dtt = Nothing
                    .DataBind()
                End If
            End With 'el grid interno, para obtener las fechas y horas en la que se aplazó

            s_motivospadre_enlazar(CType(t_row.FindControl("gri_motivosCOT"), GridView), CType(t_int_IDcomentario, Integer))
            If CType(t_row.FindControl("gri_motivosCOT"), GridView).Rows.Count > 0 Then
                t_row.Visible = True
            Else
                t_row.Visible = False
            End If

        Next

    End Sub
    ''' <summary>
    ''' Paging for a nested gri_motivosCOT grid, with the same steps as
    ''' s_gri_motivospadre_PageIndexChanging, including storing the page in the outer row's
    ''' lbl_indexG.
    ''' </summary>
    Public Sub s_gri_motivosCOT_PageIndexChanging(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewPageEventArgs)

        Dim t_gri_comentariosHijo As GridViewRow = CType(CType(sender, GridView).NamingContainer, GridViewRow)
        Dim t_lnk_abuelo As LinkButton = CType(t_gri_comentariosHijo.FindControl("lnk_comentarioAbuelo"), LinkButton)
        Dim t_lbl_index As Label = CType(t_gri_comentariosHijo.FindControl("lbl_indexG"), Label)
        Dim t_gri_motivosPadre As GridView = CType(sender, GridView)
        t_lbl_index.Text = e.NewPageIndex
        If e.NewPageIndex < t_gri_motivosPadre.PageIndex Then
            t_gri_motivosPadre.PageIndex = e.NewPageIndex
        Else
            t_gri_motivosPadre.PageIndex = e.NewPageIndex
        End If
        t_gri_motivosPadre.DataSource = f_dtt_comentariosaplazados(f_dtt_comentariosEnTab(t_lnk_abuelo.CommandArgument, web.f_str_empresaActual))
        t_gri_motivosPadre.DataBind()
        s_motivospadre_enlazar(t_gri_motivosPadre, CType(t_lnk_abuelo.CommandArgument, Integer))
        t_gri_motivosPadre = Nothing

    End Sub

    ''' <summary>
    ''' Decorates one nested comment grid the way gri_motivos_DataBound decorates the main grid, but
    ''' reads lbl_idPadre and lbl_idComentarioPadre and wires the ...Padre buttons. It has no
    ''' m_int_ingresos gate. Whenever it wires the comment bubble, the contact's phone and email are
    ''' added to the date text. It replaces the shared tables, so it must run after
    ''' f_dtt_comentariosaplazados has filled them for this grid's data.
    ''' </summary>
    Public Sub s_motivospadre_enlazar(ByVal p_gri_motivospadre As GridView, ByVal p_int_padre As Integer)
        Dim t_str_Comentario As String = ""
        Dim t_int_idActual As Integer = Nothing
        Dim t_str_usuariosARecordar As String = ""
        Dim t_str_usuariosAplazamiento As String = ""
        Dim t_doc_doc_comentario As capadatos.samm_datos.doc_documentoComentario = Nothing
        Dim t_ter_contacto As capadatos.samm_datos.ter_contacto = Nothing
        Dim t_str_informacionGeneralContacto As String = ""

        ' p_int_padre is used as the document id, so only users who commented on that document are
        ' looked up by name.
        t_dtt_recordados = f_dtt_nombreUsuarios(t_dtt_recordados, p_int_padre)
        t_dtt_aplazados = f_dtt_nombreUsuarios(t_dtt_aplazados, p_int_padre)
        For Each t_row As GridViewRow In p_gri_motivospadre.Rows
            If t_row.RowType = DataControlRowType.DataRow Then
                t_str_Comentario = ""
                t_str_usuariosARecordar = ""
                t_str_usuariosAplazamiento = ""

                If CType(t_row.FindControl("lbl_idPadre"), Label).Text <> "" Then
                    t_doc_doc_comentario = New capadatos.samm_datos.doc_documentoComentario(CType(CType(t_row.FindControl("lbl_idPadre"), Label).Text, Integer), -1)
                    t_ter_contacto = New capadatos.samm_datos.ter_contacto(t_doc_doc_comentario.a_int_id_contacto, -1)
                    If t_doc_doc_comentario.a_int_id_usuario = web.f_int_usuarioActual Then 'comentario anterior del usuario ACTUAL
                        ' An open comment of the current user shows its own reminder date and
                        ' contact name from the record.
                        If Not t_doc_doc_comentario.a_bol_cerrada Then
                            t_str_Comentario = "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "fechaaRecordar") & ":   </span><b>" & t_doc_doc_comentario.a_dat_fechaRecordar_fh & "</b> </p>"
                            If t_ter_contacto.a_int_id <> 0 Then
                                t_str_Comentario &= "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_sucursal_contacto") & ":   </span><b>" & f_str_html(t_ter_contacto.a_str_contacto) & "</b> </p>"
                            End If
                        ElseIf t_dtt_recordados IsNot Nothing AndAlso t_dtt_recordados.Rows.Count > 0 Then
                            ' For a closed comment of the current user, finds that user's reminder
                            ' row whose parent is this comment in recordados.
                            Dim t_dvi_fecha As DataView = t_dtt_recordados.DefaultView
                            t_dvi_fecha.RowStateFilter = DataViewRowState.CurrentRows
                            t_dvi_fecha.RowFilter = "id_usuario='" & web.f_int_usuarioActual & "' and id_documentoComentario='" & CType(t_row.FindControl("lbl_idPadre"), Label).Text & "'"
                            If t_dvi_fecha.ToTable.Rows.Count > 0 Then
                                t_str_Comentario = "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "fechaaRecordar") & ":   </span><b>" & f_str_html(t_dvi_fecha.ToTable.Rows(0)("fechaRecordar_fh")) & "</b> </p>"
                                ' The shown reminder row is removed from t_dtt_recordados, so a
                                ' later row of this grid cannot show it again.
                                t_dvi_fecha.RowFilter = "id<>'" & t_dvi_fecha.ToTable.Rows(0)("id") & "'  "
                                t_dtt_recordados = t_dvi_fecha.ToTable
                                If t_ter_contacto.a_int_id <> 0 Then
                                    t_str_Comentario &= "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_sucursal_contacto") & ":   </span><b>" & f_str_html(t_ter_contacto.a_str_contacto) & "</b> </p>"
                                End If
                            End If
                            t_dvi_fecha = Nothing
                        End If

                    Else
                    ' For another user's comment, the same recordados lookup and removal decide
                    ' the date text.
                    If t_dtt_recordados IsNot Nothing AndAlso t_dtt_recordados.Rows.Count > 0 Then

                        Dim t_dvi_fecha As DataView = t_dtt_recordados.DefaultView
                        t_dvi_fecha.RowStateFilter = DataViewRowState.CurrentRows
                        t_dvi_fecha.RowFilter = "id_usuario='" & web.f_int_usuarioActual & "' and id_documentoComentario='" & CType(t_row.FindControl("lbl_idPadre"), Label).Text & "'"

                        If t_dvi_fecha.ToTable.Rows.Count > 0 Then
                            t_str_Comentario = "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "fechaaRecordar") & ":   </span><b>" & f_str_html(t_dvi_fecha.ToTable.Rows(0)("fechaRecordar_fh")) & "</b> </p>"
                            t_dvi_fecha.RowFilter = "id<>'" & t_dvi_fecha.ToTable.Rows(0)("id") & "'  "
                            t_dtt_recordados = t_dvi_fecha.ToTable
                            If t_ter_contacto.a_int_id <> 0 Then
                                t_str_Comentario &= "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_sucursal_contacto") & ":   </span><b>" & f_str_html(t_ter_contacto.a_str_contacto) & "</b> </p>"
                            End If
                        End If
                        t_dvi_fecha = Nothing
                    End If
                End If
                t_int_idActual = t_doc_doc_comentario.a_int_id

                ' A 0 in lbl_idComentarioPadre means a root, keyed by its own id; otherwise the
                ' label holds the root id used as the thread key.
                Dim lbl_id As Label = CType(t_row.FindControl("lbl_idComentarioPadre"), Label)
                'Si es un comentario cerrado no tiene id_documentocomentario, y está en la columna Id
                'Si es un comentario aplazado, el id_documentocomentario tiene el valor del Id del comentario ABUELO
                If CInt(lbl_id.Text) = 0 Then
                    'Viene del comentario ABUELO y es CERRADO, ejemplo, inicialmente de comenta "vine por x motivo ue tengo que cerrar"
                    If t_dtt_recordados IsNot Nothing And t_dtt_recordados.Columns.Count > 0 Then
                        Dim t_dvi_filtroPadre As DataView = t_dtt_recordados.DefaultView
                        t_dvi_filtroPadre.RowStateFilter = DataViewRowState.CurrentRows
                        t_dvi_filtroPadre.Sort = "id desc"
                        t_dvi_filtroPadre.RowFilter = "id= " & t_int_idActual & " or id_documentoComentario =" & t_int_idActual
                        If t_dvi_filtroPadre.ToTable.Rows.Count > 0 Then 'comentario que estaba en recordados, es decir, hay un comentario padre 
                            If t_dtt_aplazados IsNot Nothing And t_dtt_aplazados.Columns.Count > 0 Then
                                ' A separate DataView is used here, so this filter leaves the
                                ' table's DefaultView unchanged.
                                Dim t_dvi_v As New DataView(t_dtt_aplazados)
                                t_dvi_v.RowStateFilter = DataViewRowState.CurrentRows
                                t_dvi_v.Sort = "id desc"
                                t_dvi_v.RowFilter = "id= " & t_int_idActual & " or id_documentoComentario =" & t_int_idActual
                                If t_dvi_v.ToTable.Rows.Count > 0 Then
                                    t_str_usuariosARecordar = f_str_nombreUsuariosARecordar(t_int_idActual, t_dtt_recordados)
                                    t_str_usuariosAplazamiento = f_str_historico(t_int_idActual, t_dtt_aplazados)
                                Else
                                    t_str_usuariosARecordar = f_str_nombreUsuariosARecordar(t_int_idActual, t_dtt_recordados)
                                End If

                            Else
                                t_str_usuariosARecordar = f_str_nombreUsuariosARecordar(t_int_idActual, t_dtt_recordados)
                            End If
                        Else 'si es null.
                            If t_dtt_aplazados IsNot Nothing And t_dtt_aplazados.Columns.Count > 0 Then
                                Dim t_dvi_v As DataView = t_dtt_aplazados.DefaultView
                                t_dvi_v.RowStateFilter = DataViewRowState.CurrentRows
                                t_dvi_v.Sort = "id desc"
                                t_dvi_v.RowFilter = "id= " & t_int_idActual & " or id_documentoComentario =" & t_int_idActual
                                If t_dvi_v.ToTable.Rows.Count > 0 Then
                                    t_str_usuariosAplazamiento = f_str_historico(t_int_idActual, t_dtt_aplazados)
                                End If
                            End If
                        End If


                    Else
                        If t_dtt_aplazados IsNot Nothing And t_dtt_aplazados.Columns.Count > 0 Then
                            Dim t_dvi_v As DataView = t_dtt_aplazados.DefaultView
                            t_dvi_v.RowStateFilter = DataViewRowState.CurrentRows
                            t_dvi_v.Sort = "id desc"
                            t_dvi_v.RowFilter = "id= " & t_int_idActual & " or id_documentoComentario =" & t_int_idActual
                            If t_dvi_v.ToTable.Rows.Count > 0 Then
                                t_str_usuariosAplazamiento = f_str_historico(t_int_idActual, t_dtt_aplazados)
                            End If
                        End If

                    End If


                Else
                    'VIene del comentario aplazado
                    If t_dtt_recordados IsNot Nothing And t_dtt_recordados.Columns.Count > 0 Then
                        Dim t_dvi_v As DataView = t_dtt_recordados.DefaultView
                        t_dvi_v.RowStateFilter = DataViewRowState.CurrentRows
                        t_dvi_v.Sort = "id desc"
                        t_dvi_v.RowFilter = "id= " & CInt(lbl_id.Text) & " or id_documentoComentario =" & CInt(lbl_id.Text)
                        ' Reminder rows exist under this root: the user list is built, plus the
                        ' history when aplazados also has rows for the root.
                        If t_dvi_v.ToTable.Rows.Count > 0 Then ' busco el id o el padre en la lista de aplazados, es decir, es hijo directo.
                            If t_dtt_aplazados IsNot Nothing And t_dtt_aplazados.Columns.Count > 0 Then
                                Dim t_dvi_c As DataView = t_dtt_aplazados.DefaultView
                                t_dvi_c.RowStateFilter = DataViewRowState.CurrentRows
                                t_dvi_c.Sort = "id desc"
                                t_dvi_c.RowFilter = "id= " & CInt(lbl_id.Text) & " or id_documentoComentario =" & CInt(lbl_id.Text)
                                If t_dvi_c.ToTable.Rows.Count > 0 Then
                                    t_str_usuariosARecordar = f_str_nombreUsuariosARecordar(CInt(lbl_id.Text), t_dtt_recordados)
                                    t_str_usuariosAplazamiento = f_str_historico(CInt(lbl_id.Text), t_dtt_aplazados)
                                Else
                                    t_str_usuariosARecordar = f_str_nombreUsuariosARecordar(CInt(lbl_id.Text), t_dtt_recordados)
                                End If

                            Else
                                t_str_usuariosARecordar = f_str_nombreUsuariosARecordar(CInt(lbl_id.Text), t_dtt_recordados)
                            End If

                        Else
                            If t_dtt_aplazados IsNot Nothing And t_dtt_aplazados.Columns.Count > 0 Then
                                Dim t_dvi_c As DataView = t_dtt_aplazados.DefaultView
                                t_dvi_c.RowStateFilter = DataViewRowState.CurrentRows
                                t_dvi_c.Sort = "id desc"
                                t_dvi_c.RowFilter = "id= " & CInt(lbl_id.Text) & " or id_documentoComentario =" & CInt(lbl_id.Text)
                                If t_dvi_c.ToTable.Rows.Count > 0 Then
                                    t_str_usuariosAplazamiento = f_str_historico(CType(lbl_id.Text, Integer), t_dtt_aplazados)
                                End If
                            End If
                        End If

                    Else
                        If t_dtt_aplazados IsNot Nothing And t_dtt_aplazados.Columns.Count > 0 Then
                            Dim t_dvi_c As DataView = t_dtt_aplazados.DefaultView
                            t_dvi_c.RowStateFilter = DataViewRowState.CurrentRows
                            t_dvi_c.Sort = "id desc"
                            t_dvi_c.RowFilter = "id= " & CInt(lbl_id.Text) & " or id_documentoComentario =" & CInt(lbl_id.Text)
                            If t_dvi_c.ToTable.Rows.Count > 0 Then
                                t_str_usuariosAplazamiento = f_str_historico(CType(lbl_id.Text, Integer), t_dtt_aplazados)
                            End If
                        End If
                    End If

                End If
                lbl_id = Nothing

                ' Both lists: the bubble shows the date text, phone and email, then the
                ' "RecordarPara" heading with the users, and the history button is shown.
                If t_str_usuariosARecordar <> "" And t_str_usuariosAplazamiento <> "" Then

                    t_str_usuariosARecordar = "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "RecordarPara") & ": </span>" & t_str_usuariosARecordar
                    If t_ter_contacto.a_str_telefono <> "" Then
                        t_str_Comentario &= "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_sucursal_telefono") & ":   </span><b>" & f_str_html(t_ter_contacto.a_str_telefono) & "</b> </p>"
                    End If

                    If t_ter_contacto.a_str_Email <> "" Then
                        t_str_Comentario &= "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_sucursal_email") & ":   </span><b>" & f_str_html(t_ter_contacto.a_str_Email) & "</b> </p>"
                    End If

                    Dim t_com As ImageButton = CType(t_row.FindControl("imb_detalleComentarioPadre"), ImageButton)
                    t_com.Attributes("onclick") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & f_str_js(t_str_Comentario & t_str_usuariosARecordar) & "',30)}else {ocultar_bocadillo();};window.scrollTo(screen.height, screen.width); return false;"
                    t_com.Visible = True
                    Dim t_hist As ImageButton = CType(t_row.FindControl("imb_detallehistoricoPadre"), ImageButton)
                    t_hist.Visible = True
                Else
                    If t_str_usuariosARecordar <> "" Then
                        t_str_usuariosARecordar = "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "RecordarPara") & ": </span>" & t_str_usuariosARecordar
                        If t_ter_contacto.a_str_telefono <> "" Then
                            t_str_Comentario &= "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_sucursal_telefono") & ":   </span><b>" & f_str_html(t_ter_contacto.a_str_telefono) & "</b> </p>"
                        End If
                        If t_ter_contacto.a_str_Email <> "" Then
                            t_str_Comentario &= "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_sucursal_email") & ":   </span><b>" & f_str_html(t_ter_contacto.a_str_Email) & "</b> </p>"
                        End If

                        Dim t_com As ImageButton = CType(t_row.FindControl("imb_detalleComentarioPadre"), ImageButton)
                        ' Users only: the same content as the case above, but the script passes 10
                        ' instead of 30.
                        t_com.Attributes("onclick") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & f_str_js(t_str_Comentario & t_str_usuariosARecordar) & "',10)}else {ocultar_bocadillo();};window.scrollTo(screen.height, screen.width); return false;"
                        t_com.Visible = True
                    ElseIf t_str_usuariosAplazamiento <> "" Then
                        Dim t_hist As ImageButton = CType(t_row.FindControl("imb_detallehistoricoPadre"), ImageButton)
                        t_hist.Visible = True
                        If t_str_Comentario <> "" Then
                            If t_ter_contacto.a_str_telefono <> "" Then
                                t_str_Comentario &= "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_sucursal_telefono") & ":   </span><b>" & f_str_html(t_ter_contacto.a_str_telefono) & "</b> </p>"
                            End If

                            If t_ter_contacto.a_str_Email <> "" Then
                                t_str_Comentario &= "<p> <span style=color:Red>" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_sucursal_email") & ":   </span><b>" & f_str_html(t_ter_contacto.a_str_Email) & "</b> </p>"
                            End If

                            Dim t_com As ImageButton = CType(t_row.FindControl("imb_detalleComentarioPadre"), ImageButton)
                            t_com.Attributes("onclick") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & f_str_js(t_str_Comentario & t_str_usuariosAplazamiento) & "',30)}else {ocultar_bocadillo();};window.scrollTo(screen.height, screen.width); return false;"
                            t_com.Visible = True
                        Else
                            Dim t_com As ImageButton = CType(t_row.FindControl("imb_detalleComentarioPadre"), ImageButton)
                            t_com.Attributes("onclick") = ""
                            t_com.Visible = False
                        End If

                    Else
                        If t_str_Comentario <> "" Then
                            Dim t_com As ImageButton = CType(t_row.FindControl("imb_detalleComentarioPadre"), ImageButton)
                            t_com.Attributes("onclick") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & f_str_js(t_str_Comentario) & "',30)}else {ocultar_bocadillo();};window.scrollTo(screen.height, screen.width); return false;"
                            t_com.Visible = True
                        Else
                            Dim t_com As ImageButton = CType(t_row.FindControl("imb_detalleComentarioPadre"), ImageButton)
                            t_com.Attributes("onclick") = ""
                            t_com.Visible = False
                        End If
                    End If
                End If
                Dim t_com2 As Label = CType(t_row.FindControl("lbl_comentarioPadre"), Label)
                ' The displayed parent comment text is passed through f_str_textoLargoCompleto
                ' with 100 as its limit argument.
                t_com2.Text = samm_logica.Miscelanea.f_str_textoLargoCompleto(t_com2.Text, 100)
                End If
                ' The contact bubble lists the name and each non-empty phone, email, address and
                ' position, HTML-encoded, with the number 40. With no contact, or a contact id of
                ' 0 or below, the button is hidden.
                If t_ter_contacto IsNot Nothing AndAlso t_ter_contacto.a_int_id > 0 Then
                    t_str_informacionGeneralContacto = "<br><b>" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_contacto_documento_contacto") & ": </b>" & f_str_html(t_ter_contacto.a_str_contacto)

                    If t_ter_contacto.a_str_telefono <> "" Then
                        t_str_informacionGeneralContacto &= "   </br><br><b>" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_telefono") & ": </b>" & f_str_html(t_ter_contacto.a_str_telefono)
                    End If

                    If t_ter_contacto.a_str_Email <> "" Then
                        t_str_informacionGeneralContacto &= "   </br><br><b>" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_email") & ": </b>" & f_str_html(t_ter_contacto.a_str_Email)
                    End If

                    If t_ter_contacto.a_str_Direccion <> "" Then
                        t_str_informacionGeneralContacto &= "   </br><br><b>" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_direccion") & ": </b>" & f_str_html(t_ter_contacto.a_str_Direccion)
                    End If

                    If t_ter_contacto.a_str_cargo <> "" Then
                        t_str_informacionGeneralContacto &= "   </br><br><b>" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_cargo") & ": </b>" & f_str_html(t_ter_contacto.a_str_cargo)
                    End If
                    Dim t_imbContacto As ImageButton = CType(t_row.FindControl("imb_detalleContactoPadre"), ImageButton)
                    t_imbContacto.Attributes("onclick") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & f_str_js(t_str_informacionGeneralContacto) & "',40)}else {ocultar_bocadillo();};window.scrollTo(screen.height, screen.width); return false;"
                    t_imbContacto.Visible = True
                Else
                    Dim t_com As ImageButton = CType(t_row.FindControl("imb_detalleContactoPadre"), ImageButton)
                    t_com.Attributes("onclick") = ""
                    t_com.Visible = False
                End If


            End If

        Next

    End Sub
    ''' <summary>
    ''' Opens the history popup on the hosting page, which must be a FormularioASPX for the cast to
    ''' work. p_str_id is passed unchanged as the parameter of doc/pop_historicoComentario.ascx:
    ''' either a "name|argument" pair from a row command or the idc query value from s_enlazar.
    ''' </summary>
    Private Sub s_verhistorico(ByVal p_str_id As String)
        Dim form As FormularioASPX = CType(Me.Page, FormularioASPX)

        form.popup.a_str_titulo = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "historialComentario")
        form.popup.a_str_control = "doc/pop_historicoComentario.ascx"
        form.popup.a_str_parametro = p_str_id
        form.popup.a_bol_mostrarSAMM = True
        form.popup.a_bol_visible = True
        form.Visible = True
    End Sub


    ''' <summary>
    ''' Rebuilds the control for document p_id. It resets the decoration counter and sets the new
    ''' button from the permission check. It shows the versions link only for a type id of 4 and
    ''' disables edit and delete until a row is selected. Then it binds gri_motivos.
    ''' </summary>
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)
        m_int_ingresos = 0
        ScriptManager.RegisterStartupScript(Page, Page.GetType(), "borrado", "javascript:ocultar_bocadillo();", True)
        ' The document and its subtype are loaded only to reach the type id used in the permission
        ' key and the link check. Example: a type id of 4 gives the key doc_documentoComentario_4.
        Dim t_doc_documento As New capadatos.samm_datos.doc_documento(p_id, web.f_int_usuarioActual)
        Dim t_doc_subtipoDocumento As New capadatos.samm_datos.doc_subtipoDocumento(t_doc_documento.a_int_id_subtipoDocumento, web.f_int_usuarioActual)
        CType(Me.bti_nuevo, ImageButton).Enabled = f_bln_validarPermiso("doc_documentoComentario_" & t_doc_subtipoDocumento.a_int_id_tipoDocumento, "crear", True)
        lnk_comentarioPadre.Text = " (+) " + website.Resources.res_etiquetas_doc.comentariosPadre
        If t_doc_subtipoDocumento.a_int_id_tipoDocumento = 4 Then 'para cotizaciones 
            lnk_cotsHermanas.Visible = True
            lnk_cotsHermanas.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "docHermanas") & "<br/><br/>"
        Else
            lnk_cotsHermanas.Visible = False
        End If
        CType(Me.bti_actualizar, WebControl).Attributes("onclick") = "javascript:ocultar_bocadillo();"
        ' Edit and delete stay disabled until a Select command on a row created by the current
        ' user enables them.
        CType(Me.bti_eliminar, ImageButton).Enabled = False
        CType(Me.bti_editar, ImageButton).Enabled = False
        ' Binding happens on every postback, or on a first load that carries idc. In that
        ' first-load case the history popup is then opened for the idc value.
        If (IsPostBack Or (Not IsPostBack And Request.QueryString("idc") <> "")) Then

            ' Binding needs a positive a_int_idRegistro; the grid is made visible below either
            ' way.
            If Me.a_int_idRegistro > 0 Then
                s_enlazarGrilla()
                grd_padreComentario.Visible = False
                grd_cotsHermanas.Visible = False
                ' The new-comment button opens the form popup with the document id in &d= and
                ' returns false, so it never posts back.
                CType(Me.bti_nuevo, ImageButton).OnClientClick = "popup_ventanaNuevo('doc_documentoComentario','' ,'' ,'' ,'&d=" & a_int_idRegistro & "');ocultar_bocadillo();return false;"
            End If
            Me.gri_motivos.Visible = True

            If Not IsPostBack And Request.QueryString("idc") <> "" Then s_verhistorico(Request.QueryString("idc"))

        End If

    End Sub
    ''' <summary>
    ''' Binds the main grid from the root comments of the registered document, ten rows per page.
    ''' </summary>
    Private Sub s_enlazarGrilla()
        Me.gri_motivos.PageSize = 10
        Me.gri_motivos.DataSource = f_dtt_comentariosaplazados(f_dtt_comentariosEnTab(Me.a_int_idRegistro, web.f_str_empresaActual))
        ' Binding twice: when m_int_ingresos is 0, the first DataBound only sets it to 1 and the
        ' second decorates the rows. The data source is built once, so the shared tables are
        ' filled only once.
        Me.gri_motivos.DataBind()
        Me.gri_motivos.DataBind()
        Me.gri_motivos.Visible = True
        ScriptManager.RegisterStartupScript(Page, Page.GetType(), "borrado", "javascript:ocultar_bocadillo();", True)
    End Sub
    ''' <summary>
    ''' lnk_comentarioPadre is shown only for a positive p_int_idPadre.
    ''' </summary>
    Private Sub s_enlazargrillaPadre(ByVal p_int_idPadre As Integer)
        Dim doc_documento As capadatos.samm_datos.doc_documento = New capadatos.samm_datos.doc_documento(p_int_idPadre, -1)
        Dim t_bol_comentariosPadres As Boolean = False
        Me.lnk_comentarioPadre.Visible = p_int_idPadre > 0
        t_bol_comentariosPadres = Me.lnk_comentarioPadre.Visible
        ScriptManager.RegisterStartupScript(Page, Page.GetType(), "borrado", "javascript:ocultar_bocadillo();", True)
    End Sub


    ''' <summary>
    ''' Loads every comment of a document under the aliases that all filters here and the
    ''' res_campogrilla header keys depend on. Sorting id_documentoComentario ascending puts rows
    ''' with 0 ahead of rows with larger values, and rows with the same value are ordered newest
    ''' first. f_dtt_comentariosaplazados relies on this order to stop at the first reply.
    ''' </summary>
    Private Function f_dtt_comentariosEnTab(ByVal p_int_idDocumento As Integer, ByVal p_str_eid As String) As DataTable
        Return capadatos.samm_datos.doc_documentoComentario.f_dttdoc_documentoComentarios("id_documento=" & p_int_idDocumento & " ", "  id_documentoComentario asc ,doc_documento_fecha_fh desc", "id,documentoComentario as doc_documentocomentario_documentocomentario,comentario as doc_documentocomentario_comentario,fechaCreacion as doc_documento_fecha_fh,seg_usuario_creo_nombre  as seg_usuario_nombre,id_documentoComentario,id_usuario,cerrada,recordar,fechaRecordar_fh", web.f_str_empresaActual)
    End Function

    ''' <summary>
    ''' Turns any value, including Nothing or DBNull, into text and HTML-encodes it, so stored text
    ''' cannot add markup to the bubble HTML.
    ''' </summary>
    Private Shared Function f_str_html(ByVal p_obj_valor As Object) As String
        Return HttpUtility.HtmlEncode(Convert.ToString(p_obj_valor))
    End Function

    ''' <summary>
    ''' Escapes quotes, backslashes and control characters, so the bubble HTML can sit inside a
    ''' single-quoted JavaScript literal in an onclick attribute.
    ''' </summary>
    Private Shared Function f_str_js(ByVal p_str_valor As String) As String
        Return HttpUtility.JavaScriptStringEncode(p_str_valor)
    End Function

    ''' <summary>
    ''' Builds one paragraph per thread row of p_dtt, each giving the date, the postponing user's
    ''' name and the documentocomentario text, highest id first. Example: p_int_id 12 with rows 12,
    ''' 15 and 20 gives lines in the order 20, 15, 12. It leaves its filter and sort on p_dtt's
    ''' DefaultView, which other code here also reuses, and it returns "" when nothing matches.
    ''' </summary>
    Private Function f_str_historico(ByVal p_int_id As Integer, ByVal p_dtt As DataTable) As String
        Dim t_str_historico As String = ""
        Dim t_dvi_cerrado As DataView = p_dtt.DefaultView
        t_dvi_cerrado.RowStateFilter = DataViewRowState.CurrentRows
        t_dvi_cerrado.Sort = "id desc"

        t_dvi_cerrado.RowFilter = " id_documentoComentario= " & p_int_id & " or id=" & p_int_id
        If t_dvi_cerrado.ToTable.Rows.Count > 0 Then
            For Each fila As DataRow In t_dvi_cerrado.ToTable.Rows
                t_str_historico &= "<p><span style=white-space:nowrap>" & f_str_html(fila("doc_documento_fecha_fh")) & " - " & f_str_html(fila("usuarioAplazo")) & " - " & f_str_html(fila("doc_documentocomentario_documentocomentario")) & " </span>  </p>"
            Next
        End If
        t_dvi_cerrado = Nothing
        Return t_str_historico
    End Function
    ''' <summary>
    ''' Lists every open thread row (cerrada false) with a positive user id as "name - reminder
    ''' date,". p_str_id is a String, but callers pass integers and both sides are compared after
    ''' CInt. It walks the table's rows directly, so no DataView filter applies.
    ''' </summary>
    Private Function f_str_nombreUsuariosARecordar(ByVal p_str_id As String, ByVal p_dtt_recordados As DataTable) As String
        Dim t_str_nombresUsuarios As String = ""
        If p_dtt_recordados IsNot Nothing Then

            For Each t_row As DataRow In p_dtt_recordados.Rows
                If (CInt(t_row("id_documentoComentario")) = CInt(p_str_id) And CInt(t_row("id_usuario")) > 0 And CBool(t_row("cerrada")) = False) Or (CInt(t_row("id")) = CInt(p_str_id) And CInt(t_row("id_usuario")) > 0 And CBool(t_row("cerrada")) = False) Then
                    t_str_nombresUsuarios &= "<p> <span style=white-space:nowrap> " & f_str_html(t_row("usuarioAplazo")) & " - " & f_str_html(t_row("fechaRecordar_fh")) & ", </span>  </p>"
                End If
            Next

        End If
        Return t_str_nombresUsuarios
    End Function

    ''' <summary>
    ''' Fills a usuarioAplazo column in p_dtt with each row's user name, taken from the users who
    ''' commented on document p_int_documento. A table named "aplazados" is returned after that
    ''' step. Any other table is condensed into a new table with one row per user and thread.
    ''' Nothing or an empty input yields a new table with no columns.
    ''' </summary>
    Private Function f_dtt_nombreUsuarios(ByVal p_dtt As DataTable, ByVal p_int_documento As Integer) As DataTable
        Dim t_dtt_usuarios As New DataTable
        Dim t_dtt_aplazadosRecordados As New DataTable
        If p_dtt IsNot Nothing Then
            If p_dtt IsNot Nothing AndAlso p_dtt.Rows.Count > 0 Then
                t_dtt_usuarios = capadatos.samm_datos.seg_usuario.f_dttseg_usuarios(" id in( select id_usuario from doc_documentoComentario where id_documento=" & p_int_documento & ") ", "id asc ", "id ,nombre", web.f_str_empresaActual)
                Dim t_dvi_fecha As DataView
                Dim t_str_usuariosRecordados As String = ""
                Dim cont As Integer = 0
                If p_dtt IsNot Nothing AndAlso p_dtt.Rows.Count > 0 Then
                    ' The column is added to the caller's own table, so the names are also visible
                    ' through it.
                    If p_dtt.Columns("usuarioAplazo") Is Nothing Then p_dtt.Columns.Add("usuarioAplazo")
                End If
                For Each t_dtc_Column As DataColumn In p_dtt.Columns
                    t_dtt_aplazadosRecordados.Columns.Add(t_dtc_Column.ColumnName, t_dtc_Column.DataType)
                Next

                For Each t_row As DataRow In p_dtt.Rows
                    For Each t_row2 As DataRow In t_dtt_usuarios.Rows
                        ' Rows with a user id of 0 or below keep no name.
                        If t_row("id_usuario") > 0 And t_row("id_usuario") = t_row2("id") Then
                            t_row("usuarioAplazo") = t_row2("nombre")
                        End If
                    Next
                Next
                If p_dtt.TableName <> "aplazados" Then
                    t_dvi_fecha = p_dtt.DefaultView
                    For Each t_row As DataRow In p_dtt.Rows 'se recorre con p_dtt ya que el t_dtt_aplazrecor no se está llenando

                        With t_dvi_fecha
                            .RowStateFilter = DataViewRowState.CurrentRows
                            .Sort = "id desc" 'para que el ultimo aplazado,en historial quede de primeras
                            ' The thread key is a reply's parent id, or a root's own id. The
                            ' filter takes this user's rows in that thread, sorted by id
                            ' descending.
                            If Not t_row("id_documentoComentario") = 0 Then
                                .RowFilter = "(id_usuario=" & t_row("id_usuario") & "  and id=" & t_row("id_documentoComentario") & " ) or (id_usuario=" & t_row("id_usuario") & "  and   id_documentoComentario = " & t_row("id_documentoComentario") & ")" 'aplazados
                            Else
                                .RowFilter = "(id_usuario=" & t_row("id_usuario") & " and id=" & t_row("id") & ")or (id_usuario=" & t_row("id_usuario") & "  and id_documentoComentario = " & t_row("id") & ")" 'cerrado
                            End If

                            If .ToTable.Rows.Count > 0 Then
                                For Each t_row2 As DataRow In .ToTable.Rows
                                    ' t_str_usuariosRecordados holds the "user|root," pairs
                                    ' already copied. Every row in the view shares the same pair,
                                    ' so only the first, highest-id row is copied. Example: user 7
                                    ' with rows 12 (the root), 15 and 20 under root 12 yields only
                                    ' row 20, and the entry "7|12," is added.
                                    Dim t_str_id_str_usuarios As String() = t_str_usuariosRecordados.Split(",")
                                    For Each t_str_item As String In t_str_id_str_usuarios
                                        If t_str_item <> "" Then
                                            If CInt(t_str_item.Split("|")(0)) = CInt(t_row2("id_usuario")) And CInt(t_str_item.Split("|")(1)) = If(CInt(t_row2("id_documentoComentario")) = 0, CInt(t_row2("id")), CInt(t_row2("id_documentoComentario"))) Then
                                                cont += 1 'si existe el id del usuario y el idDocumento en la cadena, ya se agregó!!
                                            End If
                                        End If
                                    Next
                                    If cont = 0 Then
                                        If .ToTable.Rows(0)("id_documentoComentario") = 0 Then
                                            t_str_usuariosRecordados &= .ToTable.Rows(0)("id_usuario") & "|" & .ToTable.Rows(0)("id") & ","
                                        Else
                                            t_str_usuariosRecordados &= .ToTable.Rows(0)("id_usuario") & "|" & .ToTable.Rows(0)("id_documentoComentario") & ","
                                        End If

                                        t_dtt_aplazadosRecordados.Rows.Add(t_dtt_aplazadosRecordados.NewRow)
                                        For Each t_dtc_Column As DataColumn In .ToTable.Columns
                                            t_dtt_aplazadosRecordados.Rows(t_dtt_aplazadosRecordados.Rows.Count - 1)(t_dtc_Column.ColumnName) = t_row2(t_dtc_Column.ColumnName)
                                        Next
                                    End If
                                    ' The counter is cleared for each candidate row.
                                    cont = 0
                                Next
                            End If
                        End With
                    Next
                Else
                    t_dtt_aplazadosRecordados = p_dtt
                End If

            End If

        End If
        Return t_dtt_aplazadosRecordados
    End Function

    ''' <summary>
    ''' Returns only the root comments (id_documentoComentario 0) of p_dtt_comentarios. As a side
    ''' effect it appends reminder rows to t_dtt_recordados and postponement rows to t_dtt_aplazados
    ''' for each root. Both tables are named so f_dtt_nombreUsuarios can tell them apart, and they
    ''' take the input's columns while they have none. Rows are appended, so calls for several
    ''' documents in one request accumulate rows from all of them.
    ''' </summary>
    Private Function f_dtt_comentariosaplazados(ByVal p_dtt_comentarios As DataTable) As DataTable
        Try
            Dim t_int_idUsuarioActual As Integer = web.f_int_usuarioActual
            Dim t_dtt_comentariosaplazados As DataTable = New DataTable
            Dim t_dvi_lista As DataView = p_dtt_comentarios.DefaultView
            Dim t_dvi_historico As DataView = p_dtt_comentarios.DefaultView

            t_dtt_aplazados.TableName = "aplazados"
            t_dtt_recordados.TableName = "recordados"
            If t_dtt_aplazados.Columns.Count = 0 Then
                For Each t_dtc_Column As DataColumn In p_dtt_comentarios.Columns
                    t_dtt_aplazados.Columns.Add(t_dtc_Column.ColumnName, t_dtc_Column.DataType)
                Next
            End If

            If t_dtt_comentariosaplazados.Columns.Count = 0 Then
                For Each t_dtc_Column As DataColumn In p_dtt_comentarios.Columns
                    t_dtt_comentariosaplazados.Columns.Add(t_dtc_Column.ColumnName, t_dtc_Column.DataType)
                Next
            End If


            If t_dtt_recordados.Columns.Count = 0 Then
                For Each t_dtc_Column As DataColumn In p_dtt_comentarios.Columns
                    t_dtt_recordados.Columns.Add(t_dtc_Column.ColumnName, t_dtc_Column.DataType)
                Next
            End If


            '--------cerrados
            For Each t_row As DataRow In p_dtt_comentarios.Rows
                ' Roots sort first in f_dtt_comentariosEnTab, so the first reply ends the loop
                ' through Exit For.
                If CInt(t_row("id_documentoComentario")) = 0 Then
                    t_dtt_comentariosaplazados.Rows.Add(t_dtt_comentariosaplazados.NewRow)
                    For Each t_dtc_Column As DataColumn In p_dtt_comentarios.Columns
                        t_dtt_comentariosaplazados.Rows(t_dtt_comentariosaplazados.Rows.Count - 1)(t_dtc_Column.ColumnName) = t_row(t_dtc_Column.ColumnName)

                    Next
                    t_dvi_historico = p_dtt_comentarios.DefaultView
                    t_dvi_historico.RowStateFilter = DataViewRowState.CurrentRows
                    'FILTROS DE LOS COMENTARIOS APLAZADOS EN FECHA RECORDAR
                    t_dvi_historico.RowFilter = "(id_documentoComentario='" & t_row("id") & "' and cerrada=0) or ( id='" & t_row("id") & "' and id_usuario<>'" & t_int_idUsuarioActual & "') "
                    ' Reminder rows for a root are its open replies, plus the root itself when
                    ' another user wrote it. Example: root 12 written by user 3 and viewed by user
                    ' 5, with open reply 15, adds rows 12 and 15.
                    If t_dvi_historico.ToTable.Rows.Count > 0 Then
                        For Each t_row2 As DataRow In t_dvi_historico.ToTable.Rows

                            t_dtt_recordados.Rows.Add(t_dtt_recordados.NewRow)
                            For Each t_dtc_Column As DataColumn In t_dvi_historico.ToTable.Columns
                                t_dtt_recordados.Rows(t_dtt_recordados.Rows.Count - 1)(t_dtc_Column.ColumnName) = t_row2(t_dtc_Column.ColumnName)
                            Next

                        Next 'SE MUESTRA EL COMENTARIO CERRADO PARA EL MISMO USUARIO QUE CERRÓ EL COMENTARIO, PARA QUE PUEDA AVISAR QUE YA NO ES ASÍ, QUE AHORA ES AL CONTRARIO
                    End If


                    'FILTROS DE LOS COMENTARIOS APLAZADOS 
                    t_dvi_historico.RowFilter = "(id_documentoComentario='" & t_row("id") & "' and cerrada=1 and recordar=0 ) or (id='" & t_row("id") & "' and cerrada=1 and recordar=0 ) " 'Cerrados antes de aplazados, y todos los aplazados
                    ' Postponement rows are taken only when the thread has a closed non-reminder
                    ' row and more than one row in total. Then every closed non-reminder row of
                    ' the thread is copied. Example: a lone closed root adds nothing; the same
                    ' root with one reply adds each of the two that has cerrada 1 and recordar 0.
                    If t_dvi_historico.ToTable.Rows.Count > 0 Then

                        t_dvi_historico.RowFilter = "(id_documentoComentario='" & t_row("id") & "' )or (id='" & t_row("id") & "')" 'Cerrados antes de aplazados, y todos los aplazados
                        If t_dvi_historico.ToTable.Rows.Count > 1 Then

                            t_dvi_historico.RowFilter = "(id_documentoComentario='" & t_row("id") & "' and cerrada=1 and recordar=0 ) or (id='" & t_row("id") & "' and cerrada=1 and recordar=0 ) " 'Aplazados

                            For Each t_row2 As DataRow In t_dvi_historico.ToTable.Rows

                                t_dtt_aplazados.Rows.Add(t_dtt_aplazados.NewRow)
                                For Each t_dtc_Column As DataColumn In t_dvi_historico.ToTable.Columns
                                    t_dtt_aplazados.Rows(t_dtt_aplazados.Rows.Count - 1)(t_dtc_Column.ColumnName) = t_row2(t_dtc_Column.ColumnName)
                                Next


                            Next
                        End If


                    End If
                    t_dvi_historico = Nothing

                Else
                    Exit For
                End If
            Next
            Return t_dtt_comentariosaplazados

        Catch ex As Exception
            ' Any error in the loop, such as CInt on a null id_documentoComentario, ends here and
            ' is passed on to the caller. grd_padreComentario_DataBound and
            ' grd_cotsHermanas_DataBound test for Nothing before binding.
            Throw
        End Try


    End Function

    ''' <summary>
    ''' Returns False when p_int_usuario appears in the comma-separated id list p_str_usuario, and
    ''' True otherwise, including for an empty list. Example: "3,7," with 7 gives False and with 5
    ''' gives True. A non-numeric item throws in CInt.
    ''' </summary>
    Private Function f_bol_usuarioNoRegistrado(ByVal p_str_usuario As String, ByVal p_int_usuario As Integer) As Boolean
        Dim t_bol_retorno As Boolean = True
        Dim t_int_id_usuario_historial As String()
        t_int_id_usuario_historial = p_str_usuario.Split(",")

        For Each t_historial As String In t_int_id_usuario_historial
            If t_historial <> "" Then
                If CInt(t_historial) = p_int_usuario Then
                    t_bol_retorno = False
                    Exit For
                End If

            End If

        Next
        Return t_bol_retorno
    End Function

    'eliminar un comentario padre
    Private Function f_str_eliminar(ByVal p_int_idComentario As Integer) As String
        ' Deletes by deactivation, and only when the current user created the comment. Each row
        ' whose id or parent id equals p_int_idComentario has a_bol_active set to False and
        ' f_strActivar called. The first non-empty text returned stops the loop and is returned to
        ' the caller; "" means every row was processed.
        Dim t_str_err As String = ""
        If samm_logica.Documento.f_bol_creadoporusuarioActual(p_int_idComentario, web.f_int_usuarioActual, web.f_str_empresaActual) Then
            'Aquí solo eliminan los comentarios propios
            Dim t_dtt_comentarios As DataTable = capadatos.samm_datos.doc_documentoComentario.f_dttdoc_documentoComentarios("id_documentoComentario=" & p_int_idComentario.ToString & " or id=" & p_int_idComentario.ToString, "id", "", web.f_str_empresaActual)
            For Each t_row As DataRow In t_dtt_comentarios.Rows
                Dim t_doc_comentario As New capadatos.samm_datos.doc_documentoComentario(t_row("id"), web.f_int_usuarioActual)
                t_doc_comentario.a_bol_active = False
                t_str_err = t_doc_comentario.f_strActivar(Nothing)
                If t_str_err <> "" Then
                    Exit For
                End If
            Next
            t_dtt_comentarios = Nothing
        End If
        Return t_str_err
    End Function

End Class
End Namespace
