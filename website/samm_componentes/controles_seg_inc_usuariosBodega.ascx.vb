' Shows every active warehouse in a grid, marking whether the user is assigned to it and whether
' it is the suggested one, and saves changes back as assignment rows. s_enlazar stores the user
' id, and s_cargarbodegas builds and binds the grid. The accept button and the suggest buttons
' both write through f_str_agregarBodegausuario and then reload the grid. Each suggest button's
' CommandArgument is read as "assignment id|warehouse id", with 0 as the assignment id when none
' exists yet.
Imports System.Linq
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Imports capadatos.samm_datos
Imports controles
Imports website.samm_web

Namespace samm_componentes
Partial Public Class controles_seg_inc_usuariosBodega
    Inherits Componente


    Public Overrides Sub s_enlazar(p_id As Integer)
        a_int_idRegistro = p_id
        s_cargarbodegas()
    End Sub
    ''' <summary>
    ''' Adds three columns to the warehouse table and fills them from the user's active assignments,
    ''' filtered per warehouse by id_bodega. The columns are asignada, the assignment row id (0 when
    ''' none) and sugerida, taken from its sugerir flag. Example: warehouse 5 with assignment row 12
    ''' and sugerir true gives True, 12, True.
    ''' </summary>
    Private Sub s_cargarbodegas()
        Dim l_dtt_bodegas As DataTable = gen_bodega.f_dttgen_bodegas("active=1", "", " id as id_bodega,bodega", web.f_str_empresaActual)
        Dim l_dtt_bodegasUsuario As DataTable = Nothing
        ' When no active warehouses come back, nothing is rebound, so the grid keeps what it
        ' showed before.
        If l_dtt_bodegas IsNot Nothing AndAlso l_dtt_bodegas.Rows.Count > 0 Then
            l_dtt_bodegasUsuario = gen_bodega_usuario.f_dttgen_bodega_usuarios("active=1 and id_usuario=" & Me.a_int_idRegistro, "", "id,id_bodega,sugerir", web.f_str_empresaActual)
            l_dtt_bodegas.Columns.Add("asignada", GetType(Boolean))
            l_dtt_bodegas.Columns.Add("sugerida", GetType(Boolean))
            l_dtt_bodegas.Columns.Add("id_bodegaUsuario", GetType(Integer))

            l_dtt_bodegasUsuario.DefaultView.RowStateFilter = DataViewRowState.CurrentRows

            For Each l_row_bodega As DataRow In l_dtt_bodegas.Rows
                l_dtt_bodegasUsuario.DefaultView.RowFilter = "id_bodega='" & l_row_bodega("id_bodega") & "'"
                If l_dtt_bodegasUsuario.DefaultView.ToTable().Rows.Count > 0 Then
                    l_row_bodega("asignada") = True
                    l_row_bodega("id_bodegaUsuario") = l_dtt_bodegasUsuario.DefaultView.ToTable().Rows(0)("id")
                    If CBool(l_dtt_bodegasUsuario.DefaultView.ToTable().Rows(0)("sugerir")) Then
                        l_row_bodega("sugerida") = True
                    Else
                        l_row_bodega("sugerida") = False
                    End If
                Else
                    l_row_bodega("asignada") = False
                    l_row_bodega("id_bodegaUsuario") = 0
                    l_row_bodega("sugerida") = False
                End If
            Next

            ' A header that contains a comma is split there, and both parts are passed to the
            ' resource lookup to get the shown text.
            For Each l_col As DataControlField In Me.grd_bodegas.Columns
                If l_col.HeaderText.Contains(",") Then
                    l_col.HeaderText = web.f_str_textoDesdeArchivoRecurso(l_col.HeaderText.Split(",")(0), l_col.HeaderText.Split(",")(1))
                End If
            Next
            Me.grd_bodegas.DataSource = l_dtt_bodegas
            Me.grd_bodegas.DataBind()
        End If
    End Sub

    ''' <summary>
    ''' Clears sugerir on all of the user's active assignments before saving the clicked one with
    ''' sugerir True, which leaves that warehouse as the only suggested one. An assignment id of 0
    ''' inserts a new row. The grid reloads only when the save returned empty text.
    ''' </summary>
    Protected Sub grd_bodegas_RowCommand(sender As Object, e As GridViewCommandEventArgs) Handles grd_bodegas.RowCommand
        If e.CommandArgument.ToString.Contains("|") Then
            s_deshabilitarSugerir()
            If Me.f_str_agregarBodegausuario(e.CommandArgument.ToString.Split("|")(0), e.CommandArgument.ToString.Split("|")(1), True) = "" Then
                s_cargarbodegas()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Deactivates the assignment row with this id rather than changing sugerir; it is used when a
    ''' warehouse is unchecked.
    ''' </summary>
    Public Sub s_deshabilitarSugerir(p_int_id As Integer)
        Dim l_bus_usuariobodega As New capadatos.samm_datos.gen_bodega_usuario(p_int_id, web.f_int_usuarioActual)
        l_bus_usuariobodega.a_bol_active = False
        l_bus_usuariobodega.f_strActivar()
    End Sub
    Public Sub s_deshabilitarSugerir()

        Dim l_dtt_bodegasUsuario As DataTable = gen_bodega_usuario.f_dttgen_bodega_usuarios("active=1 and id_usuario=" & Me.a_int_idRegistro, "", "id,id_bodega,sugerir", web.f_str_empresaActual)
        For Each l_row_usuario As DataRow In l_dtt_bodegasUsuario.Rows
            Dim l_bus_usuariobodega As New capadatos.samm_datos.gen_bodega_usuario(CType(l_row_usuario("id"), Integer), web.f_int_usuarioActual)
            l_bus_usuariobodega.a_bol_sugerir = False
            l_bus_usuariobodega.f_strActualizar()
        Next
    End Sub
    Protected Sub btn_aceptar_Click(sender As Object, e As ImageClickEventArgs) Handles btn_aceptar.Click
        s_actualizarBodegasUsuarios()
        s_cargarbodegas()
    End Sub
    ''' <summary>
    ''' Handles each row this way: a checked row with no assignment gets one inserted, unsuggested;
    ''' an existing assignment that is unchecked is deactivated; a checked one is updated with the
    ''' sugerir checkbox. That checkbox is read as the first control of cell 3, so this depends on
    ''' the grid's column order. Unchecked rows without an assignment are skipped.
    ''' </summary>
    Public Sub s_actualizarBodegasUsuarios()
        Dim l_chk_asignada As CheckBox = Nothing
        Dim l_chk_sugerir As CheckBox = Nothing
        Dim l_btn_sugerir As BotonImagen
        For Each l_row_bodega As GridViewRow In grd_bodegas.Rows
            l_chk_asignada = CType(l_row_bodega.FindControl("chk_asignada"), CheckBox)
            l_btn_sugerir = CType(l_row_bodega.FindControl("imb_sugerir"), BotonImagen)
            If CInt(l_btn_sugerir.CommandArgument.ToString.Split("|")(0)) = 0 Then
                If l_chk_asignada.Checked Then
                    Me.f_str_agregarBodegausuario(l_btn_sugerir.CommandArgument.ToString.Split("|")(0), l_btn_sugerir.CommandArgument.ToString.Split("|")(1), False)
                End If
            Else
                If Not l_chk_asignada.Checked Then
                    Me.s_deshabilitarSugerir(l_btn_sugerir.CommandArgument.ToString.Split("|")(0))
                Else
                    l_chk_sugerir = CType(l_row_bodega.Cells.Item(3).Controls(0), CheckBox)
                    Me.f_str_agregarBodegausuario(l_btn_sugerir.CommandArgument.ToString.Split("|")(0), l_btn_sugerir.CommandArgument.ToString.Split("|")(1), l_chk_sugerir.Checked)
                End If
            End If
            l_btn_sugerir = Nothing
        Next
    End Sub
    ''' <summary>
    ''' Returns the text of the insert or update. The Integer parameters receive the split
    ''' CommandArgument strings through implicit conversion. An id of 0 inserts with the licence and
    ''' company; any other id updates that row.
    ''' </summary>
    Private Function f_str_agregarBodegausuario(p_int_id As Integer, p_int_idBodega As Integer, p_bol_sugerir As Boolean) As String
        f_str_agregarBodegausuario = ""
        Dim l_bus_usuariobodega As New capadatos.samm_datos.gen_bodega_usuario(p_int_id, web.f_int_usuarioActual)
        l_bus_usuariobodega.a_int_id_usuario = Me.a_int_idRegistro
        l_bus_usuariobodega.a_int_id_bodega = p_int_idBodega
        l_bus_usuariobodega.a_bol_sugerir = p_bol_sugerir
        If p_int_id = 0 Then
            f_str_agregarBodegausuario = l_bus_usuariobodega.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual)
        Else
            f_str_agregarBodegausuario = l_bus_usuariobodega.f_strActualizar()
        End If
    End Function

End Class
End Namespace
