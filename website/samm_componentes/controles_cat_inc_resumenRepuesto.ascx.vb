' Shows a summary grid for one spare-part catalog record: s_enlazar fetches the summary table for
' the id and binds it to grd. After binding, it adds a tooltip that explains the value in the
' "Supercedidos" row.
Imports System.Web.UI.WebControls

Namespace samm_componentes
    Public Class controles_cat_inc_resumenRepuesto
        Inherits Componente

        Public Overrides Sub s_enlazar(ByVal p_id As Integer)
            Dim dttTabla As New DataTable
            Dim lbl_descripcion As New System.Web.UI.WebControls.Label

            MyBase.s_enlazar(p_id)
            ' The id is stored after the base call so that the summary query uses the value passed
            ' in.
            a_int_idRegistro = p_id

            Dim objEquipo As New capadatos.samm_datos.equ_equipo(a_int_idRegistro, website.samm_web.web.f_int_usuarioActual())

            dttTabla = capadatos.samm_datos.cat_catalogo_repuesto.f_dtt_resumenRepuesto(a_int_idRegistro, "")

            grd.DataSource = dttTabla
            grd.DataBind()

            ' Runs after DataBind, because the grid rows only exist once binding is done. Each
            ' row's first-cell label is compared with "Supercedidos", and only that row gets the
            ' tooltip on its second cell.
            For Each row As GridViewRow In grd.Rows
                lbl_descripcion = CType(row.Cells(0).FindControl("lbl_descripcion"), Label)
                If lbl_descripcion.Text = "Supercedidos" Then
                    row.Cells(1).ToolTip = "(Número de supercedidos del repuesto /  Número de reemplazos / Cantidad de repuestos que supercede)"
                End If
            Next

        End Sub
    End Class
End Namespace
