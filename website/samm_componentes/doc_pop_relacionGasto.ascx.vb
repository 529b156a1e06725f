' Lists the items of a document that are tied to expense records, giving each one HTML links to
' those expenses. The document id comes in as the component parameter. One expense query runs per
' item, and the links are stored in an added "link" column. Items without links are then filtered
' out before binding the grid.
Imports System.Data.Odbc
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.atencion
Imports capadatos.consulta
Imports website.samm_web.web

Namespace samm_componentes
Partial Public Class controles_doc_pop_relacionGasto
    Inherits Componente
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        Dim l_int_idDocumento As Integer = 0
        ' If the parameter does not parse, the id stays 0 and the item query filters on
        ' id_documento=0.
        Integer.TryParse(p_str, l_int_idDocumento)
        Dim l_dtt As DataTable = capadatos.samm_datos.doc_itemDocumento.f_dttdoc_itemDocumentos("id_documento=" & l_int_idDocumento, "", "id,id_documento,cat_catalogo_codigoInventario as cat_catalogo_catalogo,itemdocumento as item", f_str_empresaActual("doc_documento_catalogo.tempario"))
        ' Extra column, filled below, that holds the HTML links for each item row.
        l_dtt.Columns.Add("link", GetType(String))
        For Each lr As DataRow In l_dtt.Rows
            'sacamos las mo, mp y ot que firmo el l_dtt
            Dim l_dtt_det As DataTable = capadatos.samm_datos.gas_gasto.f_dttgas_gastos("id in(select id_gasto from gas_detalleGasto where id in(select id_detalleGasto from [gas_documento.ot_detalleGasto] where id_itemDocumento=" & lr("id") & ") )", "", "id,gas_tipoGasto_tipoGasto_codigo,numero", "")
            Dim l_str_link As String = ""
            For Each lr_det As DataRow In l_dtt_det.Rows
                ' Each link opens the expense form in a new tab, labelled as type code and number
                ' (for example "OT-15"), and ends with a line break so several expenses stack in
                ' one cell.
                l_str_link &= "<a pathname=" & f_str_sitioWeb() & "/forms/gas/gas_gasto.aspx?id=" & lr_det("id").ToString & """ href=" & f_str_sitioWeb() & "/forms/gas/gas_gasto.aspx?id=" & lr_det("id").ToString & " target=""_blank"">" & lr_det("gas_tipoGasto_tipoGasto_codigo").ToString & "-" & lr_det("numero") & "</a> <br />"
            Next
            lr("link") = l_str_link
            l_str_link = ""
        Next
        Dim l_dtv As New DataView(l_dtt)
        ' Drops items whose link text stayed empty, meaning no expense was found for them.
        l_dtv.RowFilter = "link <> '' "
        grd_detalle.DataSource = l_dtv.ToTable
        grd_detalle.DataBind()
    End Sub

End Class
End Namespace
