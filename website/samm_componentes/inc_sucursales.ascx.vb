' Shows the branches attached to one contract in an editable grid with visit price, service price
' and budget, and saves those edits. s_enlazarGrilla loads the branch rows and fills two added
' columns before binding: the third party's name, from a ter_tercero built per row, and the
' equipment count per branch. The accept button runs s_guardar, which writes each row's three text
' boxes back to its record and rebinds. RowDataBound makes three cells select their row on click
' and attaches the pulsaNumero key handler to both price boxes.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports website.samm_web
Imports capadatos.samm_datos
Imports capadatos
Imports website.samm_web.web
Namespace samm_componentes
Partial Class controles_cnt_inc_sucursales
    Inherits Componente

    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)
        If a_int_idRegistro > 0 Then
            s_enlazarGrilla()
        End If
    End Sub

    Private Sub s_enlazarGrilla()
        Dim l_dtt As DataTable = cnt_contrato_sucursal.f_dttcnt_contrato_sucursales("id_contrato=" & a_int_idRegistro & " and active=1", "", "id,precioVisita as visita,precioServicio as servicio,id_sucursal,ter_sucursal_sucursal as sucursal,ter_sucursal_sucursal_codigo as codigo,ter_sucursal_id_tercero as id_tercero,presupuesto ", f_str_empresaActual("cnt_contrato"))
        ' Only the first matching row's cantidad is read later, so this query is expected to
        ' return one row per id_sucursal, as the group by in the filter text asks for.
        Dim l_dttEquipos As DataTable = cnt_contratoEquipo.f_dttcnt_contratoEquipos("id_contrato=" & a_int_idRegistro & ") group by (equ_equipo_id_sucursal", "equ_equipo_id_sucursal", "count(id_equipo) as cantidad,equ_equipo_id_sucursal as id_sucursal", f_str_empresaActual("cnt_contrato"))

        Dim l_dtvEquipos As New DataView(l_dttEquipos, "", "", DataViewRowState.CurrentRows)

        l_dtt.Columns.Add("tercero", GetType(String))
        l_dtt.Columns.Add("numero", GetType(Integer))
        Dim l_ter_tercero As ter_tercero
        For Each r_fila As DataRow In l_dtt.Rows
            ' Builds one ter_tercero per row from id_tercero, only to copy its name into the
            ' tercero column.
            l_ter_tercero = New ter_tercero(CInt(r_fila("id_tercero")), f_int_usuarioActual)
            r_fila("tercero") = l_ter_tercero.a_str_tercero
            ' The view is refiltered for each branch, e.g. branch 7 gives "id_sucursal=7". When no
            ' equipment matches, numero is set to 0.
            l_dtvEquipos.RowFilter = "id_sucursal=" & r_fila("id_sucursal")
            If l_dtvEquipos.Count > 0 Then
                r_fila("numero") = l_dtvEquipos.ToTable.Rows(0)("cantidad")
            Else
                r_fila("numero") = 0
            End If
        Next

        grd_sucursal.DataSource = l_dtt
        grd_sucursal.DataBind()

        If grd_sucursal.Rows.Count > 0 Then
            ' The header text at index 8 comes from the res_campoGrilla resource. The row check
            ' keeps HeaderRow from being used on an empty grid.
            grd_sucursal.HeaderRow.Cells(8).Text = f_str_textoDesdeArchivoRecurso("res_campoGrilla", "cnt_contrato_sucursal_presupuesto")
        End If


    End Sub

    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles bti_aceptar.Click
        s_guardar()
    End Sub

    Private Sub s_guardar()


        Dim l_int_usuario As Integer = f_int_usuarioActual()

        For Each r_row As GridViewRow In grd_sucursal.Rows
            Dim l_lbl_id As Label = CType(r_row.FindControl("lbl_id"), Label)
            ' Each row reloads its record from the id in lbl_id, then overwrites both prices and
            ' the budget before saving.
            Dim l_cnt_contrato_sucursal As New cnt_contrato_sucursal(CInt(l_lbl_id.Text), l_int_usuario)
            Dim l_txt_visita As System.Web.UI.WebControls.TextBox = CType(r_row.FindControl("txt_visita"), System.Web.UI.WebControls.TextBox)
            ' CDbl parses with the current culture, the same one whose decimal separator
            ' RowDataBound passes to pulsaNumero. Empty or non-numeric text throws, which leaves
            ' earlier rows already updated and later ones untouched.
            l_cnt_contrato_sucursal.a_dbl_precioVisita = CDbl(l_txt_visita.Text)
            l_txt_visita = CType(r_row.FindControl("txt_servicio"), System.Web.UI.WebControls.TextBox)
            l_cnt_contrato_sucursal.a_dbl_precioServicio = CDbl(l_txt_visita.Text)
            l_txt_visita = CType(r_row.FindControl("txt_presupuesto"), System.Web.UI.WebControls.TextBox)
            ' The budget is stored as the raw text, without parsing.
            l_cnt_contrato_sucursal.a_str_presupuesto = l_txt_visita.Text
            l_cnt_contrato_sucursal.f_strActualizar(Nothing)
        Next

        ' Rebinding rebuilds the derived tercero and numero columns from the stored data.
        s_enlazar(a_int_idRegistro)
    End Sub

    Protected Sub grd_sucursal_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grd_sucursal.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then
            ' Clicking cells 2 to 4 posts back "Select$" with the row index, which the GridView
            ' handles as selecting that row.
            e.Row.Cells(2).Attributes("OnClick") = Page.ClientScript.GetPostBackClientHyperlink(grd_sucursal, "Select$" & e.Row.RowIndex)
            e.Row.Cells(3).Attributes("OnClick") = Page.ClientScript.GetPostBackClientHyperlink(grd_sucursal, "Select$" & e.Row.RowIndex)
            e.Row.Cells(4).Attributes("OnClick") = Page.ClientScript.GetPostBackClientHyperlink(grd_sucursal, "Select$" & e.Row.RowIndex)

            CType(e.Row.FindControl("txt_visita"), System.Web.UI.WebControls.TextBox).Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
            CType(e.Row.FindControl("txt_servicio"), System.Web.UI.WebControls.TextBox).Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
        End If
    End Sub

End Class
End Namespace
