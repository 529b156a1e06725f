' Lets the checkbox list set which users belong to the group in a_int_idRegistro. s_enlazar
' queries users filtered by the cargo search and the rbl_activo choice, binds them, then ticks the
' active ones already in this group. Picking a cargo or changing rbl_activo rebinds with the same
' group id. The save button walks the checkboxes and writes each user's group back.
Imports capadatos
Imports capadatos.samm_datos
Imports System.Data.OleDb
Imports samm_logica.excel
Imports website.samm_web
Imports samm_logica
Imports website.samm_request
Namespace samm_componentes
Partial Class controles_seguridad_inc_usuariosGrupo
    Inherits Componente

    Protected Sub rbl_activo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbl_activo.SelectedIndexChanged
        s_enlazar(a_int_idRegistro)
    End Sub

    Protected Sub btn_guardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_guardar.Click
        s_guardar()
    End Sub

    Protected Sub bus_cargo_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_cargo.seleccionar
        s_enlazar(a_int_idRegistro)
    End Sub


    Overrides Sub s_enlazar(ByVal p_int_idGrupo As Integer)
        MyBase.s_enlazar(p_int_idGrupo)
        ' Ids of zero or less skip the query, so the checkbox list keeps whatever it last held.
        If p_int_idGrupo > 0 Then
            ' With cargo 7 chosen and rbl_activo at "1", the filter is "id_cargo in(7) and
            ' accesoactivo=1". With no cargo chosen, the in-list becomes a subquery of active
            ' cargos flagged estecnico=1.
            Dim lt_dtt_usuarios As DataTable = _
                    seg_usuario.f_dttseg_usuarios("id_cargo in(" & IIf(bus_cargo.ValorSeleccionado > 0, bus_cargo.ValorSeleccionado, "select id from seg_cargo where active=1 and estecnico=1") & ") and accesoactivo=" & CInt(rbl_activo.SelectedValue), _
                                    "nombre", "id,nombre+' - '+seg_cargo_cargo as nombrecargo,id_grupo,active", _
                                    web.f_str_empresaActual)
            f_actualizarCBL(lt_dtt_usuarios)
            ' Ticking must follow the bind, because it looks items up by the "id" values the bind
            ' just created.
            f_selecionarPertenecientesGrupo(lt_dtt_usuarios)
        End If
    End Sub

    Private Sub s_guardar()
        For Each lt_itm_usuario As ListItem In cbl_usuarios.Items
            Dim lt_seg_usuario As New seg_usuario(lt_itm_usuario.Value, web.f_int_usuarioActual)
            If lt_itm_usuario.Selected Then
                lt_seg_usuario.a_int_id_grupo = a_int_idRegistro
                lt_seg_usuario.f_strActualizar()
            Else
                ' An unticked user is written only if it is currently in this group, so members of
                ' other groups are left alone.
                If lt_seg_usuario.a_int_id_grupo = a_int_idRegistro Then
                    lt_seg_usuario.a_int_id_grupo = 0
                    lt_seg_usuario.f_strActualizar()
                End If
            End If
        Next
    End Sub
    Private Sub f_actualizarCBL(ByVal t_dtt_usuarios As DataTable)
        cbl_usuarios.DataSource = t_dtt_usuarios
        cbl_usuarios.DataTextField = "nombreCargo"
        cbl_usuarios.DataValueField = "id"
        cbl_usuarios.DataBind()
    End Sub
    Private Sub f_selecionarPertenecientesGrupo(ByVal p_dtt_usuarios As DataTable)
        For Each lt_row_usuario As DataRow In p_dtt_usuarios.Rows
            If lt_row_usuario.Item("id_grupo") = a_int_idRegistro AndAlso CBool(lt_row_usuario.Item("active")) Then
                cbl_usuarios.Items.FindByValue(lt_row_usuario.Item("id")).Selected = True
            End If
        Next
    End Sub

End Class
End Namespace
