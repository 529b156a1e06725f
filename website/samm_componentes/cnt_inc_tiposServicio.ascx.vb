' Lists the service types attached to the contract whose id the base Componente keeps in
' a_int_idRegistro, with warranty and price-list columns, and lets the user maintain them. Every
' button works on that id. Refresh reloads the grid and clears the selection. New and edit open
' the page's shared popup on the contract-service editor. Delete deactivates the selected link and
' reloads. The grid is only filled once s_enlazar has received an id above zero.
Imports capadatos
Imports website.samm_controles
Imports controles
Imports website.samm_web
Imports System.Web.UI

Namespace samm_componentes
Public Class controles_cnt_inc_tiposServicio
    Inherits Componente

    ''' <summary>
    ''' The buttons and grid are declared here with WithEvents so that the Handles clauses below can
    ''' attach the click handlers.
    ''' </summary>
    Protected WithEvents bti_nuevo As Global.controles.BotonImagen
    Protected WithEvents bti_editar As Global.controles.BotonImagen
    Protected WithEvents bti_eliminar As Global.controles.BotonImagen
    Protected WithEvents bti_actualizar As Global.controles.BotonImagen
    ''' <summary>
    ''' The grid's selected value is the id of a contract–service-type row, and it is read by edit
    ''' and delete.
    ''' </summary>
    Protected WithEvents gri_repuestos As Global.website.samm_controles.controles_grilla

#Region "eventos"
#Region "botones"
    'Metodo que actualiza la grilla
    Protected Sub bti_actualizar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_actualizar.Click
        Me.s_enlazar(Me.a_int_idRegistro)
        ' The selection is cleared after rebinding, so a stale index cannot point at a different
        ' row in the new data.
        Me.gri_repuestos.a_int_indiceSeleccionado = -1
    End Sub

    Protected Sub bti_eliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_eliminar.Click
        ' The handler acts only when a row is selected, that is, when the value is above zero.
        If Me.gri_repuestos.a_int_valorSeleccionado > 0 Then
            Me.s_eliminar()
        End If
    End Sub
    'Metodo que envia las propiedades del pop
    Protected Sub bti_nuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_nuevo.Click
        Me.s_propiedadesPopoup(True)
    End Sub
    'Metodo que envia las propiedades del pop
    Protected Sub bti_editar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_editar.Click
        If Me.gri_repuestos.a_int_valorSeleccionado > 0 Then
            Me.s_propiedadesPopoup(False)
        End If
    End Sub
#End Region
#End Region

#Region "metodos"
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)
        ' The id is kept by the base class even when it is zero, but no query is run for it.
        If Me.a_int_idRegistro > 0 Then
            s_cargarGrilla()
        End If

    End Sub

    Private Sub s_cargarGrilla()
        Dim _dtt_datos As DataTable

        ' The query returns only active links of this contract, including warranty flag, warranty
        ' days, price list and discount percentage. The company is resolved with the
        ' "cnt_contrato" key.
        _dtt_datos = samm_datos.cnt_contrato_tipoServicio.f_dttcnt_contrato_tipoServicios("active=1 and id_contrato=" & Me.a_int_idRegistro, "", "id,gen_tiposervicio_tiposervicio,gen_tiposervicio_tienegarantia,gen_tiposervicio_diasgarantia,cat_listaprecio_listaprecio,cat_listaprecio_porcentajedescuento", web.f_str_empresaActual("cnt_contrato"))
        gri_repuestos.s_enlazar(_dtt_datos, False)
    End Sub

    'Metodo que establece las propiedades del pop
    Private Sub s_propiedadesPopoup(ByVal p_bol_nuevo As Boolean)
        CType(Page, website.samm_web.FormularioASPX).popup.a_bol_mostrarSAMM = False
        CType(Page, website.samm_web.FormularioASPX).popup.a_str_control = "cnt/pop_contratoServicio.ascx"
        CType(Page, website.samm_web.FormularioASPX).popup.a_str_titulo = Resources.res_etiquetas_cnt.pop_contratoServicio


        If p_bol_nuevo Then

            ' For a new link the popup receives just the contract id, e.g. "12".
            CType(Page, website.samm_web.FormularioASPX).popup.a_str_parametro = CStr(Me.a_int_idRegistro)

        Else

            ' For an edit the selected row id is appended after a pipe: contract 12 and row 30
            ' give "12|30".
            CType(Page, website.samm_web.FormularioASPX).popup.a_str_parametro = CStr(Me.a_int_idRegistro) & "|" & CStr(Me.gri_repuestos.a_int_valorSeleccionado)

        End If
        ' The popup is made visible only after all of its properties are set.
        CType(Page, website.samm_web.FormularioASPX).popup.a_bol_visible = True

    End Sub

    'Metodo que elimina el registro
    Private Sub s_eliminar()

        Dim _cnt_contrato_tipoServicio As New samm_datos.cnt_contrato_tipoServicio(Me.gri_repuestos.a_int_valorSeleccionado, web.f_int_usuarioActual())
        _cnt_contrato_tipoServicio.a_bol_active = False
        ' The link is deactivated and saved through f_strActivar. It stays stored, but the
        ' active=1 filter in s_cargarGrilla no longer returns it.
        _cnt_contrato_tipoServicio.f_strActivar(Nothing)
        ' Rebinding reruns that filtered query, so the deactivated link disappears from the grid.
        Me.s_enlazar(Me.a_int_idRegistro)

    End Sub


#End Region

End Class
End Namespace
