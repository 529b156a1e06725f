' Shows the active price lists linked to a third party, adds a link when a list is picked in the
' selector, and deactivates a link from a grid row command. Each change reloads the grid through
' s_cargarlistas. Removal is a deactivation that sets active to false, not a delete.
Imports capadatos
Imports samcore

Namespace samm_componentes
Partial Class controles_ter_inc_listaprecio
    Inherits Componente

    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)
        a_int_idRegistro = p_id
        Me.s_cargarlistas()
    End Sub

    Private Sub s_cargarlistas()
        For Each l_obj_columna As System.Web.UI.WebControls.DataControlField In Me.grd_listaprecio.Columns
            If l_obj_columna.HeaderText.Contains(",") Then
                ' A header written as "file,key" is replaced with the resource text for that pair;
                ' headers without a comma stay as written.
                l_obj_columna.HeaderText = samcore.Aplicacion.f_str_textoRecurso(l_obj_columna.HeaderText.Split(","c)(0), l_obj_columna.HeaderText.Split(","c)(1))
            End If
        Next
        Me.bus_listaprecio.s_enlazar()
        Me.lbl_listaprecio.Text = samcore.Aplicacion.f_str_textoRecurso("res_metadata", "cat_listaprecio_listaprecio")
        ' With id 7 the filter is "active=1 and id_tercero in(7)", so deactivated links drop out
        ' of the grid.
        Me.grd_listaprecio.DataSource = samm_datos.ter_tercero_listaprecio.f_dttter_tercero_listaprecios("active=1 and id_tercero in(" & CStr(a_int_idRegistro) & ")", "", "", "")
        Me.grd_listaprecio.DataBind()
    End Sub

    Protected Sub grd_listaprecio_RowCommand(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewCommandEventArgs) Handles grd_listaprecio.RowCommand
        If e.CommandName = "eliminar" Then
            ' CommandArgument must hold the integer id of the link row, or CInt throws.
            Me.s_eliminar(CInt(e.CommandArgument))
        End If
    End Sub

    Private Sub s_eliminar(ByVal p_int_id As Int32)
        Dim ter_tercero_listaprecio As New samm_datos.ter_tercero_listaprecio(p_int_id, website.samm_web.web.f_int_usuarioActual())
        ter_tercero_listaprecio.a_bol_active = False
        ' Deactivation is saved through f_strActivar after a_bol_active is cleared, and the grid
        ' is then reloaded.
        ter_tercero_listaprecio.f_strActivar(Nothing)
        Me.s_cargarlistas()
    End Sub

    Private Sub s_agregarlista()
        Dim ter_tercero_listaprecio As New samm_datos.ter_tercero_listaprecio(website.samm_web.web.f_int_usuarioActual())
        ter_tercero_listaprecio.a_int_id_tercero = a_int_idRegistro
        ter_tercero_listaprecio.a_int_id_listaprecio = Me.bus_listaprecio.ValorSeleccionado
        ' Inserts with the license and current company, then reloads the grid so the new list
        ' appears at once.
        ter_tercero_listaprecio.f_strInsertar(website.samm_web.web.f_str_licencia(True), website.samm_web.web.f_str_empresaActual(), Nothing)
        Me.s_cargarlistas()
    End Sub

    Protected Sub bus_listaprecio_seleccionar(sender As Object, e As System.EventArgs) Handles bus_listaprecio.seleccionar
        Me.s_agregarlista()
    End Sub
End Class
End Namespace
