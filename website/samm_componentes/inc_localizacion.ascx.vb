' Lists the locations recorded for one warehouse record in an editable grid. s_enlazar stores the
' record id, enables the new button from that warehouse's a_bol_usaLocalizacion flag, and binds
' the rows; paging and refresh reuse the stored a_int_idRegistro, so s_enlazar must run first.
' Render makes each row's cells post back a Select command. Select and Render together style only
' the selected row's text box as "txt". The accept button writes back every row whose edited text
' differs from the stored value.
Imports System.Data.Common
Imports System.Web.UI.WebControls
Imports capadatos
Imports website.samm_web
Namespace samm_componentes
Public Class controles_gen_inc_localizacion
    Inherits Componente

    Protected WithEvents bti_nuevo As Global.controles.BotonImagen

    Protected WithEvents bti_actualizar As Global.controles.BotonImagen

    Protected WithEvents gri_localizacion As Global.System.Web.UI.WebControls.GridView

    Protected WithEvents btnAceptar As Global.controles.BotonImagen

    Protected Overrides Sub Render(ByVal writer As System.Web.UI.HtmlTextWriter)
        Dim gvr As GridViewRow

        For Each gvr In gri_localizacion.Rows
            For int_i As Integer = 0 To gri_localizacion.Columns.Count - 1
                ' Every visible cell of a non-selected row gets an onclick that posts back
                ' "Select$" plus its row index, so clicking anywhere on a row selects it.
                If gvr.Cells(int_i).Visible = True And gvr.RowIndex <> gri_localizacion.SelectedIndex Then
                    gvr.Cells(int_i).Attributes("onclick") = Page.ClientScript.GetPostBackClientHyperlink(gri_localizacion, "Select$" & gvr.RowIndex, True)
                End If
            Next
        Next
        ' The bounds check skips styling when nothing is selected (-1) or the index is beyond the
        ' rows now bound.
        If gri_localizacion.SelectedIndex > -1 And gri_localizacion.SelectedIndex < gri_localizacion.Rows.Count Then
            CType(gri_localizacion.Rows(gri_localizacion.SelectedIndex).FindControl("txt_localizacion"), TextBox).CssClass = "txt"
        End If
        MyBase.Render(writer)
    End Sub

    Public Overrides Sub s_enlazar(p_id As Integer)
        a_int_idRegistro = p_id
        bti_nuevo.Enabled = New capadatos.samm_datos.gen_bodega(p_id, -1).a_bol_usaLocalizacion
        s_cargarLocalizaciones(a_int_idRegistro)
    End Sub
    Private Sub s_cargarLocalizaciones(ByVal p_int_id As Integer)
        ' The filter keeps catalog entries of this warehouse, then groups by location and catalog
        ' entry, so each location per entry appears once with max(id) as its id, plus catalog and
        ' inventory code from subqueries.
        Dim dt As Data.DataTable = samm_datos.gen_localizacion.f_dttgen_localizaciones(" id_catalogo_bodega in(select cat.id from view_cat_catalogo_bodega cat where cat.id_bodega=" & p_int_id & "))group by ( localizacion),(id_catalogo_bodega ", "localizacion", " localizacion,max(id)as id,(select cat_catalogo_catalogo from view_cat_catalogo_bodega where id = id_catalogo_bodega)as 'catalogo',(select cat_catalogo_codigoinventario from view_cat_catalogo_bodega where id = id_catalogo_bodega)as 'codigoInventario' ", f_str_empresaActual())
        If dt IsNot Nothing Then
            For Each dcf As DataControlField In gri_localizacion.Columns
                If dcf.HeaderText.Contains(",") = True Then
                    ' A header written "file,key" is replaced by that resource text, e.g.
                    ' "res_etiquetas_gen,localizacion" becomes the localized label.
                    dcf.HeaderText = f_str_textoDesdeArchivoRecurso(dcf.HeaderText.Split(","c)(0), dcf.HeaderText.Split(","c)(1))
                End If
            Next
            gri_localizacion.DataSource = dt
            gri_localizacion.DataBind()
        End If
    End Sub
    Private Sub s_verlocalizacion(ByVal p_str_id As String)
        Dim lo_pagina As FormularioASPX = Page
        lo_pagina.popup.a_str_titulo = f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "localizacion")
        lo_pagina.popup.a_str_control = "gen/pop_localizacion.ascx"
        lo_pagina.popup.a_str_parametro = p_str_id
        lo_pagina.popup.a_bol_mostrarSAMM = True
        lo_pagina.popup.a_bol_visible = True
        lo_pagina.Visible = True
    End Sub
    Private Sub s_actualizarLocal()
        Dim la_txtlocal As TextBox = Nothing
        Dim la_lblId As Label = Nothing
        For Each gvr As GridViewRow In gri_localizacion.Rows
            la_lblId = gvr.FindControl("lbl_id")
            la_txtlocal = gvr.FindControl("txt_localizacion")
            ' Each row's record is reloaded by the id in its hidden label; CInt fails if that
            ' label is empty or not numeric.
            Dim la_local = New samm_datos.gen_localizacion(CInt(la_lblId.Text), f_int_usuarioActual())
            ' Only rows whose text changed are saved, so unchanged rows cost no update call.
            If la_local.a_str_localizacion <> la_txtlocal.Text Then
                la_local.a_str_localizacion = la_txtlocal.Text
                la_local.f_strActualizar(Nothing)
            End If
            la_local = Nothing
        Next

    End Sub
    Protected Sub bti_nuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_nuevo.Click
        ' A zero second part in the parameter, e.g. "5|0" for record 5, is passed to the popup for
        ' a new location.
        s_verlocalizacion(a_int_idRegistro & "|" & 0)
    End Sub
    Protected Sub bti_actualizar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_actualizar.Click
        s_cargarLocalizaciones(a_int_idRegistro)
    End Sub
    Protected Sub gri_localizacion_PageIndexChanging(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewPageEventArgs) Handles gri_localizacion.PageIndexChanging
        ' The new page index is set before rebinding so the reload shows that page.
        gri_localizacion.PageIndex = e.NewPageIndex
        s_cargarLocalizaciones(a_int_idRegistro)
    End Sub

    Protected Sub gri_localizacion_RowCommand(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewCommandEventArgs) Handles gri_localizacion.RowCommand
        Dim la_txtLoc As TextBox
        If e.CommandName = "Select" Then
            For Each gvr As GridViewRow In gri_localizacion.Rows
                la_txtLoc = gvr.FindControl("txt_localizacion")
                ' Row indexes restart on each page, so they match the "Select$" index that Render
                ' wrote.
                If Not gvr.RowIndex = e.CommandArgument Then
                    la_txtLoc.CssClass = "lbl"
                End If
                la_txtLoc = Nothing

            Next
        End If
    End Sub

    Protected Sub btnAceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btnAceptar.Click
        ' Clearing the selection first means Render adds no "txt" style to any row after the save.
        gri_localizacion.SelectedIndex = -1
        s_actualizarLocal()
    End Sub


End Class
End Namespace
