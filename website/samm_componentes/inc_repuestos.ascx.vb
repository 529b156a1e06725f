' Lists one contract's active spare-part rows in a grid and lets the user add, edit or deactivate
' them through the page's shared popup. s_enlazar calls the base class and reloads the grid only
' when a_int_idRegistro is positive. New and edit configure the FormularioASPX popup and show it.
' Delete reports any error text from the data layer as a browser alert before the grid is
' reloaded.
Imports capadatos.samm_datos
Imports System.Web
Imports System.Web.UI
Imports website.samm_web
Imports website.samm_web.web
Imports controles
Namespace samm_componentes
Partial Class controles_cnt_inc_repuestos
    Inherits Componente

    Protected Sub bti_actualizar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles bti_actualizar.Click
        s_enlazar(a_int_idRegistro)
        ' Resets the selection to -1 after the reload so an old row index is not kept.
        gri_repuestos.a_int_indiceSeleccionado = -1
    End Sub

    Protected Sub bti_eliminar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles bti_eliminar.Click
        If gri_repuestos.a_int_valorSeleccionado > 0 Then
            s_eliminar()
        End If
    End Sub

    Protected Sub bti_nuevo_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles bti_nuevo.Click
        s_propiedadesPopoup(True)
    End Sub

    Protected Sub bti_editar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles bti_editar.Click
        If gri_repuestos.a_int_valorSeleccionado > 0 Then
            s_propiedadesPopoup(False)
        End If
    End Sub
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)
        If a_int_idRegistro > 0 Then
            s_cargarGrilla()
        End If
    End Sub


    Private Sub s_cargarGrilla()
        ' No sort order is given, and the company key comes from "cnt_contrato" rather than from
        ' the catalogue class's own name.
        Dim l_dtt As DataTable = cnt_contrato_catalogo.f_dttcnt_contrato_catalogos("active = 'true' and  id_contrato=" & a_int_idRegistro, "", "id,cat_catalogo_catalogo,incluida,consumida,saldo,precioventa,notas", f_str_empresaActual("cnt_contrato"))
        gri_repuestos.s_enlazar(l_dtt, False)
    End Sub

    Private Sub s_propiedadesPopoup(ByVal p_bol_nuevo As Boolean)
        CType(Page, FormularioASPX).popup.a_bol_mostrarSAMM = False
        CType(Page, FormularioASPX).popup.a_str_control = "cnt/pop_contratoRepuesto.ascx"
        CType(Page, FormularioASPX).popup.a_str_titulo = Resources.res_etiquetas_cnt.pop_contratoRepuesto
        If p_bol_nuevo Then
            CType(Page, FormularioASPX).popup.a_str_parametro = a_int_idRegistro
        Else
            ' Editing sends "contractId|selectedId", e.g. "15|42", while a new entry sends only
            ' the contract id.
            CType(Page, FormularioASPX).popup.a_str_parametro = a_int_idRegistro & "|" & gri_repuestos.a_int_valorSeleccionado
        End If
        CType(Page, FormularioASPX).popup.a_bol_visible = True
    End Sub

    Private Sub s_eliminar()
        Dim l_str_error As String = cnt_contrato_catalogo.f_strActivarXID(gri_repuestos.a_int_valorSeleccionado, "0", f_int_usuarioActual, Nothing)
        ' A non-empty result is shown as an alert. JavaScriptStringEncode with True escapes the
        ' text and wraps it in quotes, so quotes or line breaks in the message stay inside the
        ' string literal.
        If Not String.IsNullOrEmpty(l_str_error) Then
            ScriptManager.RegisterStartupScript(Me, Me.GetType(), "errorEliminarRepuesto", "alert(" & HttpUtility.JavaScriptStringEncode(l_str_error, True) & ");", True)
        End If
        ' The grid is reloaded whether or not an error came back.
        s_enlazar(a_int_idRegistro)
    End Sub

End Class
End Namespace
