' Shows the third parties linked to one price list, whose id is a_int_idRegistro, and lets the
' user add or remove them. Picking a third party in bus_tercero inserts a link, and the grid's
' eliminar command deactivates one. Both end in s_cargarlistas, which also rebinds the picker and
' translates the headers.
Imports System.Web.UI.WebControls
Imports capadatos
Imports website.samm_web

Namespace samm_componentes
Public Class controles_cat_inc_terceros
    Inherits Componente

    #Region "Métodos Públicos"

    Public Overrides Sub s_enlazar(p_id As Integer)
        MyBase.s_enlazar(p_id)
        ' The id is stored again here, and s_cargarlistas and s_agregarlista read it back from
        ' a_int_idRegistro.
        Me.a_int_idRegistro = p_id
        s_cargarlistas()
    End Sub

    #End Region

    #Region "Procedimientos"

    Private Sub s_cargarlistas()
        ' Aplicar recurso a title de las columnas
        For Each columna As DataControlField In grd_tercero.Columns
            If columna.HeaderText.Contains(",") Then
                columna.HeaderText = samcore.Aplicacion.f_str_textoRecurso(columna.HeaderText.Split(","c)(0), columna.HeaderText.Split(","c)(1))
            End If
        Next
        bus_tercero.s_enlazar()
        lbl_tercero.Text = samcore.Aplicacion.f_str_textoRecurso("res_metadata", "ter_tercero_tercero")
        ' Only active links of this price list are shown; the id is concatenated into an in(...)
        ' condition.
        grd_tercero.DataSource = samm_datos.ter_tercero_listaprecio.f_dttter_tercero_listaprecios("active=1 and id_listaprecio in(" & Me.a_int_idRegistro & ")", "", "", "")
        grd_tercero.DataBind()
    End Sub

    Protected Sub grd_listaprecio_RowCommand(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewCommandEventArgs) Handles grd_tercero.RowCommand
        If e.CommandName = "eliminar" Then
            Me.s_eliminar(CInt(e.CommandArgument))
        End If
    End Sub

    Private Sub s_eliminar(p_int_id As Integer)
        ' Removal marks the link inactive, and the reload then hides it because the grid filters
        ' on active=1.
        With New samm_datos.ter_tercero_listaprecio(p_int_id, web.f_int_usuarioActual())

            .a_bol_active = False
            .f_strActivar(Nothing)
        End With

        s_cargarlistas()


    End Sub

    Private Sub s_agregarlista()
        With New samm_datos.ter_tercero_listaprecio(web.f_int_usuarioActual())
            .a_int_id_listaprecio = Me.a_int_idRegistro
            ' The picker's current value is used as is, and the list is reloaded afterwards.
            .a_int_id_tercero = bus_tercero.ValorSeleccionado
            .f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual(), Nothing)
        End With
        s_cargarlistas()
    End Sub

    #End Region

    #Region "Eventos"

    Protected Sub bus_tercero_seleccionar(ByVal sender As Object, ByVal e As EventArgs) Handles bus_tercero.seleccionar
        s_agregarlista()
    End Sub


    #End Region


End Class
End Namespace
