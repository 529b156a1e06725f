' Shows the history of a comment in a grid and lets a row be moved out of that history. The
' parameter is "id" or "a|b". The part after the bar sets a_int_idRegistro, which drives the
' title. The part before the bar drives the grid and the name lookup. The whole string is kept in
' a_obj_pop.a_str_parametro so the row command and f_dtt_nombreUsuarios can read the first part
' again. Rows come from f_dtt_obtenerHistorico, get author names from f_dtt_nombreUsuarios, and
' are rebound after each "relevante" command.
Imports capadatos.samm_datos
Imports System
Imports System.Collections.Generic
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Data.Common
Imports samm_logica
Imports website.samm_web

Namespace samm_componentes
Partial Public Class controles_doc_pop_historicoComentario
    Inherits Componente

    Public Overrides Sub s_establecerParametro(ByVal p_str_id As String)
        ' Example: "15|40" gives a_int_idRegistro 40 while the grid shows history for 15. Plain
        ' "15" uses 15 for both.
        If p_str_id.Contains("|") Then
            a_int_idRegistro = CInt(p_str_id.Split("|")(1))
        Else
            a_int_idRegistro = CInt(p_str_id)
        End If

        a_obj_pop.a_str_parametro = p_str_id

        ' A non-numeric first part leaves the title and grid untouched.
        If IsNumeric(p_str_id.Split("|")(0)) Then
            s_establecerTitulo()
            s_enlazarGrilla(CInt(p_str_id.Split("|")(0)))
        End If
    End Sub

    Private Sub s_enlazarGrilla(ByVal p_int_id As Integer)
        Dim obj_bfield As DataControlField
        For Each obj_bfield In grd_historico.Columns
            With obj_bfield
                ' A header of the form "resourceFile,key" is replaced by that resource text.
                If .HeaderText.Contains(",") Then
                    obj_bfield.HeaderText = web.f_str_textoDesdeArchivoRecurso(.HeaderText.Split(CChar(","))(0), .HeaderText.Split(CChar(","))(1))
                End If
            End With
        Next

        grd_historico.DataSource = f_dtt_nombreUsuarios(f_dtt_obtenerHistorico(p_int_id))
        grd_historico.DataBind()

        ' Runs after DataBind, because grid rows exist only then. Each comment label is passed
        ' through f_str_textoLargoCompleto with 100.
        For Each obj_dataitem As GridViewRow In grd_historico.Rows
            Dim lbl_comentario As Label = DirectCast(obj_dataitem.FindControl("lbl_comentario"), Label)
            lbl_comentario.Text = Miscelanea.f_str_textoLargoCompleto(lbl_comentario.Text, 100)
        Next
    End Sub

    Public Function f_dtt_obtenerHistorico(ByVal p_int_id As Integer) As DataTable
        Dim str_filter As String
        ' Returns the comment itself when cerrada and relevante are both 1, plus its children
        ' whose relevante is 0. Example for id 15: row 15 if it is closed and relevant, and every
        ' child with id_documentocomentario 15 and relevante 0. Rows come newest id first, with
        ' aliases matching the grid's fields.
        str_filter = " (id=" + CStr(p_int_id) + " and cerrada = 1 and relevante = 1)or "
        str_filter += "((id_documentocomentario=" + CStr(p_int_id) + " and relevante = 0) and "
        str_filter += "( fechacreacion > (select fechacreacion from view_doc_documentoComentario where id =" + CStr(p_int_id) + " and relevante = 1))) or"

        str_filter += "((id_documentocomentario=" + CStr(p_int_id) + ")  and (relevante = 0)) or"

        str_filter += "((id_documentocomentario=" + CStr(p_int_id) + " and relevante = 0) and "
        str_filter += "( fechacreacion >= (select fechacreacion from view_doc_documentoComentario where id =" + CStr(p_int_id) + " and relevante = 1))"
        str_filter += "and cerrada=1  )"

        Return doc_documentoComentario.f_dttdoc_documentoComentarios(str_filter, "  id desc", " id,documentoComentario as doc_documentocomentario_documentocomentario,comentario,fechaCreacion as doc_documento_fecha_fh,seg_usuario_creo_nombre  as seg_usuario_nombre,id_documentoComentario,id_usuario,cerrada,fechaRecordar_fh as doc_documentocomentario_fechaRecordar_fh ", web.f_str_empresaActual)
    End Function

    Public Function f_dtt_nombreUsuarios(ByVal p_dtt As DataTable) As DataTable
        Dim dtt_nombreUsuarios As New DataTable

        If p_dtt IsNot Nothing AndAlso p_dtt.Rows.Count > 0 Then
            ' Names are read for authors of children of the id the history was read with,
            ' the part before the bar.
            dtt_nombreUsuarios = seg_usuario.f_dttseg_usuarios(" id in( select id_usuario from doc_documentoComentario where id_documentoComentario=" + CStr(CInt(a_obj_pop.a_str_parametro.Split("|")(0))) + ") ", "id asc ", "id ,nombre", web.f_str_empresaActual())

            ' The name column is added only if missing. A row gets a name only when its id_usuario
            ' is above 0 and matches a user id. Otherwise the column stays empty.
            If p_dtt IsNot Nothing AndAlso p_dtt.Rows.Count > 0 AndAlso p_dtt.Columns("doc_documentocomentario_id_usuario") Is Nothing Then
                p_dtt.Columns.Add("doc_documentocomentario_id_usuario")
            End If

            For Each dr As DataRow In p_dtt.Rows
                For Each dr_usuario As DataRow In dtt_nombreUsuarios.Rows
                    If dr("id_usuario") > 0 And dr("id_usuario") = dr_usuario("id") Then
                        dr("doc_documentocomentario_id_usuario") = dr_usuario("nombre")
                    End If
                Next
            Next
        End If

        ' These columns were selected only for the name lookup and are dropped before the table
        ' goes to the grid.
        p_dtt.Columns.Remove("id_usuario")
        p_dtt.Columns.Remove("cerrada")
        p_dtt.Columns.Remove("id_documentoComentario")

        Return p_dtt
    End Function


    Private Sub s_pasaRelevante(p_int_id As Integer)
        Dim doc_comentario As New doc_documentoComentario(p_int_id, web.f_int_usuarioActual)
        ' Setting the parent to 0 detaches the comment. It then no longer matches the child
        ' conditions of the history filter, so it leaves the grid on rebind. The returned message
        ' is ignored.
        doc_comentario.a_int_id_documentoComentario = 0
        doc_comentario.f_strActualizar()
    End Sub

    Protected Sub grd_historico_RowCommand(sender As Object, e As GridViewCommandEventArgs) Handles grd_historico.RowCommand
        If e.CommandName = "relevante" Then
            s_pasaRelevante(CInt(e.CommandArgument))
            ' Rebinds with the first part of the stored parameter, as s_establecerParametro did.
            s_enlazarGrilla(CInt(a_obj_pop.a_str_parametro.Split("|")(0)))
        End If
    End Sub

    Private Sub s_establecerTitulo()
        ' Loaded with user 0. The text is HTML-encoded so the comment shows as literal text in the
        ' title.
        Dim objDocComentario As New doc_documentoComentario(a_int_idRegistro, 0)
        lbl_titulo.Text = System.Web.HttpUtility.HtmlEncode(objDocComentario.a_str_comentario)
    End Sub
End Class
End Namespace
