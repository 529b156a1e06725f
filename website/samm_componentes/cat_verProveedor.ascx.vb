' Builds a supplier grid for one catalog item: for each supplier it shows the newest
' purchase-order unit price quoted and the newest one actually bought, each with its document
' label. s_establecerParametro loads the suppliers, keeps the catalog id, adds four columns and
' passes every row to the two lookups, which write into that row before the table is bound.
Imports samm_logica
Imports capadatos
Imports capadatos.samm_datos
Imports website.samm_web


Namespace samm_componentes
Public Class controles_cat_cat_verProveedor
    Inherits Componente

    Protected WithEvents grd_proveedores As Global.System.Web.UI.WebControls.GridView

    Public Overrides Sub s_establecerParametro(p_str As String)
        MyBase.s_establecerParametro(p_str)
        Dim _dtt As DataTable = ter_tercero.f_dttter_terceros("esProveedor=1", "", "id,tercero", web.f_str_empresaActual("ter_tercero"))
        ' Set before the loop, since both lookups build their filter from this id.
        a_int_idRegistro = p_str
        _dtt.Columns.Add("valorCompra")
        _dtt.Columns.Add("valorCompra_doc")
        _dtt.Columns.Add("valorCotizacion")
        _dtt.Columns.Add("valorCotizacion_doc")
        For Each _dtr As DataRow In _dtt.Rows
            Me.f_dbl_valorPlaneado(_dtr)
            Me.f_dbl_valorEjecutado(_dtr)
        Next
        grd_proveedores.DataSource = _dtt
        grd_proveedores.DataBind()
    End Sub

    Private Function f_dbl_valorPlaneado(ByRef t_dtr As DataRow) As Double
        ' Matches items of this catalog id and supplier with a positive planned price in any
        ' purchase-order state; sorting by id_documento descending puts the newest first, so with
        ' matches on documents 40 and 55 the price and prefix - number of 55 are used.
        Dim _dttPlaneado As DataTable = doc_itemDocumento.f_dttdoc_itemDocumentos("id_catalogo=" & a_int_idRegistro & " and doc_documento_id_tercero_proveedor=" & t_dtr("id") & " and valorunitarioPlaneado>0 and doc_documento_id_estadoTipoDocumento in (select id from doc_estadoTipodocumento where id_tipodocumento=" & enu_tipoDocumento.orden_compra & ")", "id_documento desc", "id,valorunitarioPlaneado,valorunitarioEjecutado,id_documento,doc_documento_id_subtipoDocumento,doc_documento_fechaCierre_ff,doc_documento_prefijo as prefijo, doc_documento_documento_numero as numero", web.f_str_empresaActual("doc_itemdocumento"))
        If _dttPlaneado.Rows.Count > 0 Then

            t_dtr("valorCotizacion") = FormatCurrency(_dttPlaneado.Rows(0)("valorunitarioPlaneado"), 2)
            t_dtr("valorCotizacion_doc") = _dttPlaneado.Rows(0)("prefijo") & " - " & _dttPlaneado.Rows(0)("numero")
        Else
            ' No match leaves 0 and an empty label in place of a currency string.
            t_dtr("valorCotizacion") = 0
            t_dtr("valorCotizacion_doc") = ""
        End If
        Return 0
    End Function

    Private Function f_dbl_valorEjecutado(ByRef t_dtr As DataRow) As Double
        ' Same lookup, but needs a positive executed price and a document state coded APR or CER.
        Dim _dttPlaneado As DataTable = doc_itemDocumento.f_dttdoc_itemDocumentos("id_catalogo=" & a_int_idRegistro & " and doc_documento_id_tercero_proveedor=" & t_dtr("id") & " and valorunitarioEjecutado>0 and doc_documento_id_estadoTipoDocumento in (select id from doc_estadoTipodocumento where id_tipodocumento=" & enu_tipoDocumento.orden_compra & " and estadoTipoDocumento_codigo in ('APR','CER'))", "id_documento desc", "id,valorunitarioPlaneado,valorunitarioEjecutado,id_documento,doc_documento_id_subtipoDocumento,doc_documento_fechaCierre_ff,doc_documento_prefijo as prefijo, doc_documento_documento_numero as numero", web.f_str_empresaActual("doc_itemdocumento"))

        If _dttPlaneado.Rows.Count > 0 Then
            t_dtr("valorCompra") = FormatCurrency(_dttPlaneado.Rows(0)("valorunitarioEjecutado"), 2)
            t_dtr("valorCompra_doc") = _dttPlaneado.Rows(0)("prefijo") & " - " & _dttPlaneado.Rows(0)("numero")
        Else
            t_dtr("valorCompra") = 0
            t_dtr("valorCompra_doc") = ""
        End If
        Return 0
    End Function

End Class
End Namespace
