' Links task-time catalog entries (temparios) to the equipment catalog record held in
' a_int_idRegistro and lists those links in a grid. s_enlazar shows or hides the grid for the
' given id and rebinds it. Rebinding also restricts the bumTemparios picker to entries that are
' not linked yet. Picking entries inserts the missing links, selecting a row sets up the edit and
' delete buttons, and deleting marks the selected link inactive. Each of these paths ends by
' calling s_enlazar again.
Imports samm_logica.Miscelanea
Imports System.Web.UI

Namespace samm_componentes
    Public Class controles_cat_inc_planMantenimiento
        Inherits Componente


#Region "Eventos"

        Protected Sub gri_opcionAtributo_Seleccionar(sender As Object, e As EventArgs) Handles gri_temparios.Seleccionar
            ' The link row is loaded from the selected grid id, but only its
            ' a_int_id_catalogo_tempario is used, so the edit window opens the tempario record
            ' itself rather than the link.
            Dim objRelacion As New capadatos.samm_datos.cat_catalogo_equipo_catalogo_tempario(gri_temparios.a_int_valorSeleccionado, -1)

            bti_editar.OnClientClick = "window.open('" & website.samm_web.web.f_str_sitioWeb() & "/forms/cat/cat_catalogo_tempario.aspx?id=" & objRelacion.a_int_id_catalogo_tempario & "','_blank','');return false;"
            ' Both buttons start disabled in s_enlazar and are only enabled here, after a row is
            ' selected, according to the permission checks.
            bti_editar.Enabled = f_bln_validarPermiso("cat_catalogo_tempario", "editar", False)

            bti_eliminar.Enabled = f_bln_validarPermiso("cat_catalogo.tempario", "eliminar", True)
        End Sub

        Protected Sub bti_eliminar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_eliminar.Click
            ' Acts only when the grid reports a selected value above -1.
            If gri_temparios.a_int_valorSeleccionado > -1 Then
                Dim objRel As New capadatos.samm_datos.cat_catalogo_equipo_catalogo_tempario(gri_temparios.a_int_valorSeleccionado, website.samm_web.web.f_int_usuarioActual())
                ' This is a soft delete: the row is kept with active set to false, and the rebind
                ' drops it because the grid query filters on active=1.
                objRel.a_bol_active = False
                objRel.f_strActivar(Nothing)
                s_enlazar(a_int_idRegistro)
            End If
        End Sub

        Protected Sub bumTemparios_seleccionar(sender As Object, e As EventArgs) Handles bumTemparios.seleccionar
            If bumTemparios.ValorSeleccionado <> "" Then
                ' ValorSeleccionado holds one or more picked tempario ids as a single string,
                ' which is split into integers here.
                Dim temparios() As Integer = f_intV_crearLista(bumTemparios.ValorSeleccionado)
                For Each temCau As Integer In temparios
                    ' Looks for an active link between this equipment record and the tempario so
                    ' that picking an entry twice adds no duplicate. For example, picking 3 and 7
                    ' when 7 is already linked inserts only 3.
                    Dim dttComprobar As DataTable = capadatos.samm_datos.cat_catalogo_equipo_catalogo_tempario.f_dttcat_catalogo_equipo_catalogo_temparios(" [active] = 1 and [id_catalogo.equipo]=" & a_int_idRegistro & "  and [id_catalogo.tempario] = " & temCau, "", "", "")

                    If dttComprobar.Rows.Count = 0 Then
                        Dim objRelacion As New capadatos.samm_datos.cat_catalogo_equipo_catalogo_tempario(CInt(website.samm_web.web.f_str_empresaActual()))
                        objRelacion.a_int_id_catalogo_equipo = a_int_idRegistro
                        objRelacion.a_int_id_catalogo_tempario = temCau
                        objRelacion.f_strInsertar(website.samm_web.web.f_str_licencia(True), website.samm_web.web.f_str_empresaActual(), Nothing)
                    End If
                Next
                ' The grid is rebound once, after all inserts have been done.
                s_enlazar(a_int_idRegistro)
            End If
        End Sub

        Public Overrides Sub s_enlazar(p_idModeloEquipo As Integer)
            MyBase.s_enlazar(p_idModeloEquipo)

            ' Ids of zero or below hide the grid. Otherwise the edit and delete buttons are reset
            ' to disabled until a new row is selected.
            If p_idModeloEquipo > 0 Then
                gri_temparios.Visible = True
                bti_editar.Enabled = False
                bti_eliminar.Enabled = False
                s_enlazarGrilla()
            Else
                gri_temparios.Visible = False
            End If
        End Sub

#End Region

        Private Sub s_enlazarGrilla()
            Dim dttTab As DataTable
            ' Loads the active links of this equipment record, together with the tempario columns
            ' that the grid displays.
            dttTab = capadatos.samm_datos.cat_catalogo_equipo_catalogo_tempario.f_dttcat_catalogo_equipo_catalogo_temparios("active=1 and [id_catalogo.equipo]=" & a_int_idRegistro, "", "id,[cat_catalogo.tempario_catalogo.tempario],[cat_catalogo.tempario_duracionEstimada],  [cat_catalogo.tempario_esCiclico],[cat_catalogo.tempario_detieneEquipos],[cat_catalogo.tempario_horasDetencion],[cat_catalogo.tempario_periodoHoras],[cat_catalogo.tempario_facturaTodo],[cat_catalogo.tempario_periodoDias],[cat_catalogo.tempario_porcGarantia],[cat_catalogo.tempario_porcTropicalizacion]", website.samm_web.web.f_str_empresaActual("cat_catalogo.tempario"))
            gri_temparios.s_enlazar(dttTab, False)

            bumTemparios.s_limpiar()
            ' The exclusion filter is set only when links exist, which avoids building "id not in
            ' ()" from an empty list. With no links, no filter is assigned after the picker is
            ' cleared.
            If dttTab.Rows.Count > 0 Then
                Dim dttTareas As DataTable = capadatos.samm_datos.cat_catalogo_equipo_catalogo_tempario.f_dttcat_catalogo_equipo_catalogo_temparios("active=1 and [id_catalogo.equipo]=" & a_int_idRegistro, "", "[id_catalogo.tempario]", website.samm_web.web.f_str_empresaActual("cat_catalogo.tempario"))
                ' The same comma-separated list of linked tempario ids feeds both the permanent
                ' filter and the temporary filter.
                bumTemparios.a_str_filtros = " id not in (" & samcore.Miscelanea.f_str_campoToComas(dttTareas, "id_catalogo.tempario") & ")"
                bumTemparios.a_str_filtroTemporal = " id not in (" & samcore.Miscelanea.f_str_campoToComas(dttTareas, "id_catalogo.tempario") & ")"
            End If
            bumTemparios.s_enlazar()
        End Sub

    End Class
End Namespace
