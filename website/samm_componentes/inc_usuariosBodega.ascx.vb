' Lists the users linked to one bodega record in a grid and lets them be added or removed. The
' host calls s_enlazar with the bodega id, which is kept in a_int_idRegistro for the later
' handlers. Picking a user in bus_usuario inserts a link, and a grid row command deactivates one;
' each successful change reloads the grid.
Imports System.Data.Common
Imports capadatos.samm_datos
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_gen_inc_usuariosBodega
    Inherits Componente

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            Call s_inicializarcontroles()
        End If
    End Sub

    Private Sub s_inicializarcontroles()
        lbl_usuarios.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_id_usuario")
        bus_usuario.s_enlazar()
    End Sub

    Public Overrides Sub s_enlazar(p_id As Integer)
        a_int_idRegistro = p_id
        Call s_cargarUsuariosBodega(p_id)


    End Sub

    Private Sub s_cargarUsuariosBodega(ByVal p_id As Integer)
        Dim l_dtt_tablaUsuarios As DataTable
        For Each l_dtf_campo As DataControlField In grd_usuarioBodega.Columns
            ' Type names are compared as strings, so only columns of exactly BoundField get their
            ' header swapped for the resource text keyed by the current header.
            If l_dtf_campo.GetType().ToString() = GetType(BoundField).ToString() Then
                l_dtf_campo.HeaderText = f_str_textoDesdeArchivoRecurso("res_metadata", l_dtf_campo.HeaderText)
            End If
        Next
        ' Loads only the active links of this bodega, newest id first, for the current company;
        ' for p_id 7 the condition is " active=1 and id_bodega=7".
        l_dtt_tablaUsuarios = gen_bodega_usuario.f_dttgen_bodega_usuarios(" active=1 and id_bodega=" & p_id, "id desc", "id,id_usuario,seg_usuario_nombre,sugerir", f_str_empresaActual())
        grd_usuarioBodega.DataSource = l_dtt_tablaUsuarios
        grd_usuarioBodega.DataBind()
    End Sub

    Protected Sub bus_usuario_seleccionar(ByVal sender As Object, ByVal e As EventArgs) Handles bus_usuario.seleccionar
        Dim l_str_respuesta As String
        l_str_respuesta = f_str_registrarUsuarioBodega(bus_usuario.ValorSeleccionado, a_int_idRegistro)
        ' An empty reply means the insert succeeded; any other reply leaves the grid and the
        ' selection unchanged.
        If l_str_respuesta = "" Then
            s_cargarUsuariosBodega(a_int_idRegistro)
            bus_usuario.ValorSeleccionado = 0
        End If
    End Sub

    Private Function f_str_registrarUsuarioBodega(ByVal p_int_usuario As Integer, ByVal p_int_bodega As Integer) As String
        Dim l_gen_bodega_usuario As New gen_bodega_usuario(0, f_int_usuarioActual)
        l_gen_bodega_usuario.a_int_id_bodega = p_int_bodega
        l_gen_bodega_usuario.a_int_id_usuario = p_int_usuario
        f_str_registrarUsuarioBodega = l_gen_bodega_usuario.f_strInsertar(f_str_licencia(True), f_str_empresaActual(), Nothing)
    End Function

    Protected Sub grd_usuarioBodega_RowCommand(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewCommandEventArgs) Handles grd_usuarioBodega.RowCommand
        If e.CommandArgument.ToString.Contains("|") Then
            ' The argument is read as id|..., with the record id before the first bar, so "15|x"
            ' removes record 15; arguments without a bar are ignored.
            If f_str_eliminarUsuarioBodega(CInt(e.CommandArgument.ToString.Split("|")(0))) = "" Then
                s_cargarUsuariosBodega(a_int_idRegistro)
            End If
        End If
    End Sub

    Private Function f_str_eliminarUsuarioBodega(ByVal p_int_id As Integer) As String
        Dim l_obj_gen_bodega_usuario As gen_bodega_usuario

        l_obj_gen_bodega_usuario = New gen_bodega_usuario(p_int_id, f_int_usuarioActual())
        ' The link is deactivated, not deleted, and drops out on reload because the grid only
        ' loads active=1 rows.
        l_obj_gen_bodega_usuario.a_bol_active = False

        f_str_eliminarUsuarioBodega = l_obj_gen_bodega_usuario.f_strActivar(Nothing)
    End Function

End Class
End Namespace
