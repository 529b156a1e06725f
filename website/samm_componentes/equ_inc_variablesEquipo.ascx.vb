' Shows the variables grouped for the current equipment record in a grid and opens an edit popup
' on the host FormularioASPX page when a row's edit image is clicked. s_enlazar stores the id and
' reloads the grid.
Imports System.Web.UI.WebControls
Imports samm_logica
Imports website.samm_web
Namespace samm_componentes
Partial Class controles_equ_inc_variablesEquipo
    Inherits Componente

    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)
        s_cargarAtributos()
    End Sub

    Sub s_cargarAtributos()
        With grd_datos
            ' The grid is filled for the current record, company table and user, with both
            ' trailing arguments fixed at 0.
            .DataSource = Equipo.f_dtt_variablesAgrupadas(a_int_idRegistro, web.f_str_empresaActual("cat_atributo"), web.f_int_usuarioActual, 0, 0)
            .DataBind()
        End With
    End Sub

    Protected Sub grd_datos_DataBound(ByVal sender As Object, ByVal e As EventArgs) Handles grd_datos.DataBound

        Dim tmp_permisos As String = CStr(4914)

        For Each tmp_fila As GridViewRow In grd_datos.Rows
            If DirectCast(tmp_fila.FindControl("lbl_id"), Label).Text <> "" Then
                If DirectCast(tmp_fila.FindControl("lbl_id"), Label).Text <> "" Then
                    Dim img As ImageButton = DirectCast(tmp_fila.FindControl("imb_editarVariable"), ImageButton)
                End If
            End If
        Next

    End Sub

    Protected Sub grd_datos_RowCommand(ByVal sender As Object, ByVal e As GridViewCommandEventArgs) Handles grd_datos.RowCommand
        ' Paging and selection commands pass through untouched. Only a click on the edit image
        ' leads to the popup.
        If e.CommandName <> "Page" And e.CommandName <> "Select" Then
            If DirectCast(e.CommandSource, System.Web.UI.WebControls.ImageButton).ImageUrl = "../../images/botones/editaDrop.png" Then
                ' A zero argument sends CommandName twice ("x|x"). Otherwise the parameter is
                ' "recordId|argument", for example "42|7".
                If e.CommandArgument = 0 Then
                    s_editar(e.CommandName & "|" & e.CommandName)
                Else
                    s_editar(a_int_idRegistro & "|" & e.CommandArgument)
                End If
            End If
        End If
    End Sub

    Private Sub s_editar(ByVal p_str_id As String)
        Dim pag = CType(Me.Page, samm_web.FormularioASPX)
        pag.popup.a_str_titulo = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "editarVariables")
        pag.popup.a_str_control = "doc/pop_editarVariables.ascx"
        pag.popup.a_str_parametro = p_str_id
        pag.popup.a_bol_mostrarSAMM = True
        pag.popup.a_bol_visible = True
        ' Makes the host page itself visible as well as the popup.
        pag.Visible = True
    End Sub

End Class
End Namespace
