' Lists the catalog items linked to one work record (dis_obra_catalogo rows) and lets the user add
' items, edit their quantities and limits, and deactivate a selected one. Every action handler
' first changes the data and then calls s_enlazar, which reloads the grid and refilters the
' catalog lookup so it only offers items not already active on the work. Row selection is kept in
' ViewState between postbacks, because the grid is rebound on each action. With no positive work
' id, all editing controls are hidden.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports website.samm_web
Imports samm_logica
Imports controles

Namespace samm_componentes
    Partial Class controles_dis_inc_cantidades
        Inherits Componente

#Region "Propiedades"

        Public Property a_int_indiceSeleccionado As Integer
            Get
                ' A missing ViewState entry reads as -1, so no row counts as selected. s_eleminar
                ' sets -1 after each removal.
                If ViewState("a_int_indiceSeleccionado") Is Nothing Then
                    Return -1
                End If
                Return CType(ViewState("a_int_indiceSeleccionado"), Integer)
            End Get
            Set(value As Integer)
                ViewState("a_int_indiceSeleccionado") = value
            End Set
        End Property

#End Region

#Region "Eventos"

        ''' <summary>
        ''' Each data row gets client-side keypress filtering. Quantity, unit price and daily
        ''' average share one flag pair, and maximum and minimum share another.
        ''' </summary>
        Protected Sub grd_catalogo_RowDataBound(sender As Object, e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grd_catalogo.RowDataBound
            If e.Row.RowType = DataControlRowType.DataRow Then
                CType(e.Row.FindControl("txt_cantidad"), TextBox).Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,true,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
                CType(e.Row.FindControl("txt_valorUnitario"), TextBox).Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,true,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
                CType(e.Row.FindControl("txt_promediodia"), TextBox).Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,true,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"

                CType(e.Row.FindControl("txt_valorMinimo"), TextBox).Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,true,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
                CType(e.Row.FindControl("txt_valorMaximo"), TextBox).Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,true,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"

                ' Clicking the third cell posts back a "Select$<row>" command, which raises
                ' SelectedIndexChanging and records the row for removal.
                e.Row.Cells(2).Attributes("OnClick") = Page.ClientScript.GetPostBackClientHyperlink(grd_catalogo, "Select$" & e.Row.RowIndex)

                CType(e.Row.FindControl("ftb_valorUnitario"), AjaxControlToolkit.FilteredTextBoxExtender).ValidChars = Aplicacion.f_str_validarCaracteres()
            End If
        End Sub
        ''' <summary>
        ''' After a catalog item is picked it is added or reactivated, then the rebind shows it in
        ''' the grid and drops it from the lookup.
        ''' </summary>
        Protected Sub bus_catalogo_seleccionar(sender As Object, e As System.EventArgs) Handles bus_catalogo.seleccionar
            s_agregarCatalogo()
            s_enlazar(a_int_idRegistro)

        End Sub

        Protected Sub bti_aceptar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
            s_actualizar()
            s_enlazar(a_int_idRegistro)
        End Sub

        ''' <summary>
        ''' The lookup is cleared after removal so no stale choice remains, and the rebind makes the
        ''' removed item selectable again.
        ''' </summary>
        Protected Sub bti_eliminar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_eliminar.Click
            s_eleminar()
            bus_catalogo.s_limpiar()
            s_enlazar(a_int_idRegistro)
        End Sub

        ''' <summary>
        ''' Only the index is stored here. bti_eliminar reads it on a later postback.
        ''' </summary>
        Protected Sub grd_catalogo_SelectedIndexChanging(sender As Object, e As System.Web.UI.WebControls.GridViewSelectEventArgs) Handles grd_catalogo.SelectedIndexChanging
            a_int_indiceSeleccionado = e.NewSelectedIndex
        End Sub

#End Region

#Region "Funciones y procedimientos"

        Public Overrides Sub s_enlazar(p_id As Integer)
            MyBase.s_enlazar(p_id)
            If a_int_idRegistro > 0 Then
                s_mostrarControles()
                s_cargarGrilla()
                ' Only active links are excluded, so an item removed earlier can be chosen again
                ' and s_agregarCatalogo reactivates its existing row.
                bus_catalogo.a_str_filtros = "id not in (select id_catalogo from dis_obra_catalogo where id_obra=" & a_int_idRegistro & " and active=1 )"
                bus_catalogo.s_enlazar()
            Else
                s_ocultarControles()
            End If
        End Sub

        Private Sub s_mostrarControles()
            bus_catalogo.Visible = True
            bti_aceptar.Visible = True
            bti_eliminar.Visible = True
            grd_catalogo.Visible = True
        End Sub

        Private Sub s_ocultarControles()
            bus_catalogo.Visible = False
            bti_aceptar.Visible = False
            bti_eliminar.Visible = False
            grd_catalogo.Visible = False
        End Sub

        Private Sub s_cargarGrilla()
            Dim l_dtt_catalogos As DataTable
            For Each l_campo As DataControlField In grd_catalogo.Columns
                Dim l_str_titulo = l_campo.HeaderText

                ' Template columns whose header is the placeholder "valormaximo" or "valorminimo"
                ' get the localized label from the resource file. Once replaced, the header no
                ' longer matches the placeholder.
                If l_campo.GetType.ToString = "System.Web.UI.WebControls.TemplateField" Then
                    If DirectCast(l_campo, System.Web.UI.WebControls.TemplateField).HeaderText = "valormaximo" Then
                        DirectCast(l_campo, System.Web.UI.WebControls.TemplateField).HeaderText = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_dis", "valorMaximo")
                    End If
                    If DirectCast(l_campo, System.Web.UI.WebControls.TemplateField).HeaderText = "valorminimo" Then
                        DirectCast(l_campo, System.Web.UI.WebControls.TemplateField).HeaderText = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_dis", "valorMinimo")
                    End If
                End If
            Next

            ' Only active links of this work are loaded, with the catalog name, maximum and
            ' minimum exposed under the aliases catalogo, maximo and minimo.
            l_dtt_catalogos = dis_obra_catalogo.f_dttdis_obra_catalogos("active=1 and id_obra=" & a_int_idRegistro, "", "id,cantidad,valorUnitario,total,promedioDia,cat_catalogo_catalogo as catalogo,valorMaximo as maximo,valorMinimo as minimo", web.f_str_empresaActual("dis_obra"))
            grd_catalogo.DataSource = l_dtt_catalogos
            grd_catalogo.DataBind()
        End Sub

        Private Sub s_agregarCatalogo()
            ' The search ignores the active flag, so an item deactivated earlier is found and
            ' reactivated with its previous values instead of being inserted twice.
            Dim l_dtt_infoAdic As DataTable = dis_obra_catalogo.f_dttdis_obra_catalogos("id_catalogo=" & bus_catalogo.ValorSeleccionado & " and id_obra=" & a_int_idRegistro, "", "id", web.f_str_empresaActual("dis_obra"))
            If l_dtt_infoAdic.Rows.Count > 0 Then

                Dim l_dis_inca As New dis_obra_catalogo(web.f_int_usuarioActual)
                l_dis_inca.a_int_id = CInt(l_dtt_infoAdic.Rows(0).Item("id"))
                l_dis_inca.a_bol_active = True
                l_dis_inca.f_strActivar()

            Else
                ' A new link starts with quantity 1 and the catalog item's sale price as the unit
                ' price.
                Dim l_dis_obra_catalogo As New dis_obra_catalogo(web.f_int_usuarioActual)
                l_dis_obra_catalogo.a_dbl_cantidad = 1D
                l_dis_obra_catalogo.a_dbl_valorUnitario = New cat_catalogo(bus_catalogo.ValorSeleccionado, web.f_int_usuarioActual).a_dbl_precioVenta
                l_dis_obra_catalogo.a_int_id_obra = a_int_idRegistro
                l_dis_obra_catalogo.a_int_id_catalogo = bus_catalogo.ValorSeleccionado
                l_dis_obra_catalogo.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("dis_obra"))
            End If
        End Sub

        ''' <summary>
        ''' Rewrites every grid row. Each row is reloaded from the id in lbl_id and gets only the
        ''' non-empty inputs, so a blank field keeps its stored value.
        ''' </summary>
        Private Sub s_actualizar()
            Dim l_lbl_id As Label
            Dim l_txt_valor As TextBox
            For Each l_row_catalogo As GridViewRow In grd_catalogo.Rows
                l_lbl_id = CType(l_row_catalogo.FindControl("lbl_id"), Label)
                Dim l_dis_obra_catalogo As New dis_obra_catalogo(CInt(l_lbl_id.Text), web.f_int_usuarioActual)
                ' An empty quantity, unit price or daily average keeps the stored value.
                l_txt_valor = CType(l_row_catalogo.FindControl("txt_cantidad"), TextBox)
                If l_txt_valor.Text <> String.Empty Then
                    l_dis_obra_catalogo.a_dbl_cantidad = CDbl(l_txt_valor.Text)
                End If
                l_txt_valor = CType(l_row_catalogo.FindControl("txt_valorUnitario"), TextBox)
                If l_txt_valor.Text <> String.Empty Then
                    l_dis_obra_catalogo.a_dbl_valorUnitario = CDbl(l_txt_valor.Text)
                End If
                l_txt_valor = CType(l_row_catalogo.FindControl("txt_promediodia"), TextBox)
                If l_txt_valor.Text <> String.Empty Then
                    l_dis_obra_catalogo.a_dbl_promedioDia = CDbl(l_txt_valor.Text)
                End If

                l_txt_valor = CType(l_row_catalogo.FindControl("txt_valorMaximo"), TextBox)
                If l_txt_valor.Text <> String.Empty Then
                    l_dis_obra_catalogo.a_dbl_valorMaximo = CDbl(l_txt_valor.Text)
                End If
                l_txt_valor = CType(l_row_catalogo.FindControl("txt_valorMinimo"), TextBox)
                If l_txt_valor.Text <> String.Empty Then
                    l_dis_obra_catalogo.a_dbl_valorMinimo = CDbl(l_txt_valor.Text)
                End If

                ' A row is saved when its maximum exceeds its minimum or both are equal, including
                ' both zero. For example, max 10 and min 5 saves, max 0 and min 0 saves, but max 5
                ' and min 10 or max 0 and min 5 is skipped without any message.
                If l_dis_obra_catalogo.a_dbl_valorMaximo > l_dis_obra_catalogo.a_dbl_valorMinimo Then
                    l_dis_obra_catalogo.f_strActualizar()
                Else
                    If l_dis_obra_catalogo.a_dbl_valorMaximo = 0.0 And l_dis_obra_catalogo.a_dbl_valorMinimo = 0.0 Then
                        l_dis_obra_catalogo.f_strActualizar()
                    Else
                        If l_dis_obra_catalogo.a_dbl_valorMaximo = l_dis_obra_catalogo.a_dbl_valorMinimo Then
                            l_dis_obra_catalogo.f_strActualizar()
                        End If
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' The stored index is checked against the current row count before use. Removal is a soft
        ''' delete that clears the active flag through f_strActivar, and the index is reset to -1 so
        ''' a second click removes nothing.
        ''' </summary>
        Private Sub s_eleminar()
            If a_int_indiceSeleccionado > -1 AndAlso a_int_indiceSeleccionado < grd_catalogo.Rows.Count Then
                dim l_int_id=cType(cType(grd_catalogo.Rows(a_int_indiceSeleccionado).FindControl("lbl_id") ,Label).Text,Integer)
                Dim l_dis_obra_catalogo As New dis_obra_catalogo(l_int_id, web.f_int_usuarioActual)
                l_dis_obra_catalogo.a_bol_active = False
                l_dis_obra_catalogo.f_strActivar()
                a_int_indiceSeleccionado = -1
            End If
        End Sub

#End Region

    End Class
End Namespace
