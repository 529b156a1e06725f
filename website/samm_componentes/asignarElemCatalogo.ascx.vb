' Shows the catalog elements linked to a parameter record in a grid, and links more elements when
' the user picks them in the search control. s_enlazar stores the record id through the base class
' and then binds the grid. The selection handler reads the current links, merges them with the
' picked elements, saves the merged list and rebinds through s_enlazar.
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_web

Namespace samm_componentes
Public Class controles_cat_inc_asignarElemCatalogo
    Inherits Componente

#Region "Metodos"

    Public Overrides Sub s_enlazar(ByVal p_idelementosCatalogo As Integer)
        MyBase.s_enlazar(p_idelementosCatalogo)

        ' A zero or negative id means no saved parameter yet, so the grid is hidden and nothing is
        ' queried.
        If p_idelementosCatalogo > 0 Then
            gri_catalogos.Visible = True
            s_enlazarGrilla()
        Else
            gri_catalogos.Visible = False
        End If
    End Sub

    Private Sub s_enlazarGrilla()

        Dim l_dttCatalogos As DataTable = lic_catalogo_parametro.f_dttlic_catalogo_parametros("id_parametro=" & Me.a_int_idRegistro, "", "id,cat_catalogo_catalogo,cat_catalogo_catalogo_codigo,cat_catalogo_codigoInventario", web.f_str_empresaActual("lic_catalogo_parametro"))
        gri_catalogos.s_enlazar(l_dttCatalogos, False)

    End Sub

#End Region

#Region "Eventos"

    Protected Sub bus_bumElmCata_seleccionar(ByVal sender As Object, ByVal e As EventArgs) Handles bus_bumElmCata.seleccionar
        If bus_bumElmCata.ValorSeleccionado <> "" Then
            Dim l_lic_catalogo_parametro As New lic_catalogo_parametro(Nothing, web.f_int_usuarioActual)
            ' f_str_actualizarXparametro leaves only the listed elements, so the list also takes the ones the parameter has.
            Dim l_dtt_actuales As DataTable = lic_catalogo_parametro.f_dttlic_catalogo_parametros("id_parametro=" & Me.a_int_idRegistro, "", "id_catalogo", web.f_str_empresaActual("lic_catalogo_parametro"))
            ' Union drops duplicates: picking 5 when 5 and 7 are already linked sends 5 and 7.
            l_lic_catalogo_parametro.f_str_actualizarXparametro(Miscelanea.f_intV_crearLista(bus_bumElmCata.ValorSeleccionado).Union(l_dtt_actuales.Rows.Cast(Of DataRow).Select(Function(r) CInt(r("id_catalogo")))).ToArray(), Me.a_int_idRegistro, web.f_str_empresaActual("cat_catalogo.tempario"), web.f_str_licencia(True))
            ' Rebinding reloads the grid from the database so it shows the saved links.
            Me.s_enlazar(Me.a_int_idRegistro)
        End If
    End Sub

#End Region

End Class
End Namespace
