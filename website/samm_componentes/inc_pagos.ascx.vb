' Lists one contract's active payments in a grid and lets the user add, edit or deactivate them
' through the page's shared popup. s_enlazar calls the base class, then loads the grid only when
' a_int_idRegistro is positive. New and edit fill in the FormularioASPX popup and show it. When
' that popup raises aceptar, pop_aceptar reloads the grid.
Imports capadatos.samm_datos
Imports System.Web.UI
Imports website.samm_web
Imports website.samm_web.web
Imports controles
Namespace samm_componentes
Partial Class controles_cnt_inc_pagos
    Inherits Componente

    Protected Sub bti_actualizar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles bti_actualizar.Click
        s_enlazar(a_int_idRegistro)
        ' Resets the selection to -1 so a row index from before the reload is not kept.
        gri_pagos.a_int_indiceSeleccionado = -1
    End Sub

    Protected Sub bti_eliminar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles bti_eliminar.Click
        If gri_pagos.a_int_valorSeleccionado > 0 Then
            s_eliminar()
        End If
    End Sub

    Protected Sub bti_nuevo_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles bti_nuevo.Click
        s_propiedadesPopoup(True)
    End Sub

    Protected Sub bti_editar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles bti_editar.Click
        If gri_pagos.a_int_valorSeleccionado > 0 Then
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
        ' Concatenating the integer id gives a filter such as "active = 'true' and
        ' id_contrato=15", and rows come sorted by fecha_ff.
        Dim l_dtt As DataTable = cnt_pagosContrato.f_dttcnt_pagosContratos("active = 'true' and id_contrato=" & a_int_idRegistro, "fecha_ff", "id,pagoscontrato,valor,fecha_ff", f_str_empresaActual("cnt_pagosContrato"))
        gri_pagos.s_enlazar(l_dtt, False)
    End Sub

    Private Sub s_propiedadesPopoup(ByVal p_bol_nuevo As Boolean)
        ' The page must be a FormularioASPX, or each CType here throws an InvalidCastException.
        CType(Page, FormularioASPX).popup.a_bol_mostrarSAMM = False
        CType(Page, FormularioASPX).popup.a_str_control = "cnt/pop_contratoPagos.ascx"
        CType(Page, FormularioASPX).popup.a_str_titulo = Resources.res_etiquetas_cnt.pop_contratoPagos
        If p_bol_nuevo Then
            CType(Page, FormularioASPX).popup.a_str_parametro = a_int_idRegistro
        Else
            ' Edit sends the contract and payment ids joined by a pipe, e.g. "15|42", while new
            ' sends the contract id alone.
            CType(Page, FormularioASPX).popup.a_str_parametro = a_int_idRegistro & "|" & gri_pagos.a_int_valorSeleccionado
        End If
        CType(Page, FormularioASPX).popup.a_bol_visible = True
    End Sub

    Private Sub s_eliminar()
        ' After f_strActivarXID is called with "0", the reload shows only rows still marked active
        ' = 'true'.
        cnt_pagosContrato.f_strActivarXID(gri_pagos.a_int_valorSeleccionado, "0", f_int_usuarioActual, Nothing)
        s_enlazar(a_int_idRegistro)
    End Sub

    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Handlers added with AddHandler do not survive postbacks, so the subscription is repeated
        ' on every load.
        AddHandler CType(Page, FormularioASPX).popup.aceptar, AddressOf pop_aceptar
    End Sub

    Protected Sub pop_aceptar(ByVal sender As Object, ByVal e As EventArgs)
        s_enlazar(a_int_idRegistro)
    End Sub
End Class
End Namespace
