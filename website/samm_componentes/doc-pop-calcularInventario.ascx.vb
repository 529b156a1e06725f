' Lists the items of one document with the stock of their catalog entry in each item's warehouse,
' lets the user type a counted quantity, shows the difference in the browser, and saves each
' changed count. s_establecerParametro keeps the document id in ViewState so it survives
' postbacks, then s_funcionCargarGrilla binds the grid and fills stock labels and scripts.
' bti_aceptar_Click reads the same row controls back, stores counted minus existence on each
' changed item, and raises OnAceptar with "s_cargarPagina".
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls
Imports capadatos

Namespace samm_componentes
Partial Class controles_doc_pop_calcularInventario
    Inherits Componente
#Region " PROPIEDADES "
    ''' <summary>
    ''' Before the id is set, ViewState returns Nothing, which reads as 0 for an Integer.
    ''' </summary>
    Public Property m_int_idDocumento() As Integer
        Get
            Return ViewState("m_int_idDocumento")
        End Get
        Set(ByVal v_int As Integer)
            ViewState("m_int_idDocumento") = v_int
        End Set
    End Property
#End Region

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        ' The string is converted to Integer implicitly; non-numeric text raises an
        ' InvalidCastException.
        m_int_idDocumento = p_str
        MyBase.s_establecerParametro(p_str)
        Me.a_obj_pop.a_str_parametro = p_str
        Call s_funcionCargarGrilla()
    End Sub
    Public Sub s_funcionCargarGrilla()
        Dim dttitemDocumentos As DataTable = samm_datos.doc_itemDocumento.f_dttdoc_itemDocumentos("id_documento=" & m_int_idDocumento, "", "id,itemdocumento,gen_bodega_bodega,id_catalogo,id_bodega,detalle", website.samm_web.web.f_str_empresaActual)
        ' cantidad_ajuste is added after the query, with a default of 0, and before binding so the
        ' grid can show it.
        dttitemDocumentos.Columns.Add(New DataColumn("cantidad_ajuste", GetType(Integer)))
        dttitemDocumentos.Columns("cantidad_ajuste").DefaultValue = 0
        grv_programacion.DataSource = dttitemDocumentos
        grv_programacion.DataBind()

        ' Stock rows are limited to catalog entries whose subtype affects inventory and which
        ' appear among this document's items.
        Dim dvw_existencias = New DataView(samm_datos.cat_catalogo_bodega.f_dttcat_catalogo_bodegas("cat_catalogo_id_subtipocatalogo in (select id from view_cat_subtipoCatalogo where cat_tipocatalogo_afectaInventario=1) and id_catalogo in (select id_catalogo from view_doc_itemdocumento where id_documento=" & m_int_idDocumento & ")", "1", "id_catalogo,id_bodega,gen_bodega_bodega as bodega, existencia, disponible, reservado, enOrdenes,localizacion,active", website.samm_web.web.f_str_empresaActual("cat_catalogo_bodega")))

        Dim txt_can As TextBox
        Dim lbl_can As Label
        Dim lbl_cantidadAjuste As Label
        Dim lbl_existencia As Label
        Dim lbl_bodega As Label
        Dim lbl_id As Label
        For Each itemGrilla As GridViewRow In grv_programacion.Rows
            txt_can = itemGrilla.FindControl("txt_cantidadPlaneado")
            lbl_can = itemGrilla.FindControl("lbl_cantidadPlaneada")
            lbl_cantidadAjuste = itemGrilla.FindControl("lbl_cantidadAjuste")
            lbl_existencia = itemGrilla.FindControl("lbl_existencia")
            lbl_bodega = itemGrilla.FindControl("lbl_bodega")
            lbl_id = itemGrilla.FindControl("lbl_id")

            ' Each row looks for an active stock row with the same catalog and warehouse; the
            ' first match is used.
            dvw_existencias.RowFilter = "id_catalogo=" & CType(itemGrilla.FindControl("lbl_id_catalogo"), Label).Text & " and id_bodega=" & CType(itemGrilla.FindControl("lbl_id_bodega"), Label).Text & " and active = 1"
            If dvw_existencias.Count > 0 Then

                ' Warehouse id 0 is shown as not assigned, and input is disabled.
                If dvw_existencias.Item(0).Item("id_bodega") = 0 Then
                    lbl_bodega.Visible = True
                    lbl_bodega.Text = "No asignada"
                    lbl_bodega.CssClass = "lbl_mensaje"
                    txt_can.Enabled = False
                Else
                    txt_can.Enabled = True
                    lbl_bodega.Visible = True
                    lbl_bodega.Text = dvw_existencias(0).Item("bodega") & " " & dvw_existencias(0).Item("localizacion")
                    lbl_bodega.CssClass = "lbl"
                    ' Commas become dots so the value can be put into the script below as a
                    ' JavaScript number.
                    lbl_existencia.Text = dvw_existencias(0).Item("existencia").ToString.Replace(",", ".")
                End If

            Else
                lbl_bodega.Visible = True
                lbl_bodega.Text = "No tiene bodega el catalogo"
                txt_can.Enabled = False

            End If

            ' On each key, the typed value and the existence are rounded to 2 decimals and their
            ' difference is written into lbl_cantidadAjuste; typing 12 against 10.5 shows 1.50.
            txt_can.Attributes.Item("onkeyup") = "(function(e,o){var cf=Number.parseFloat(o.value).toFixed(2);var ex=Number.parseFloat(" & lbl_existencia.Text.Replace(",", ".") & ").toFixed(2);document.getElementById('" & lbl_cantidadAjuste.ClientID & "').innerHTML=Number.parseFloat(cf-ex).toFixed(2);return false;})(arguments[0],this);return false;"
        Next
    End Sub

    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        Dim strPunto As String = ","
        For Each itemGrilla As GridViewRow In grv_programacion.Rows
            Dim txt_can As TextBox = itemGrilla.FindControl("txt_cantidadPlaneado")
            Dim lbl_conteoprevio As Label = itemGrilla.FindControl("lbl_conteoPrevio")
            ' Only rows whose entered text differs from lbl_conteoPrevio are written back.
            If txt_can.Text <> lbl_conteoprevio.Text Then
                Dim lbl_id As Label = itemGrilla.FindControl("lbl_id")
                Dim lbl_existencia As Label = itemGrilla.FindControl("lbl_existencia")
                Dim itm = New samm_datos.doc_itemDocumento(lbl_id.Text, website.samm_web.web.f_str_empresaActual)
                itm.a_str_detalle = txt_can.Text
                itm.a_dbl_cantidadPlaneado = Convert.ToDouble(txt_can.Text.Replace(".", strPunto)) - Convert.ToDouble(lbl_existencia.Text.Replace(".", strPunto))
                itm.f_strActualizar(Nothing)
            End If
        Next
        ' The base class is notified once, after all rows are saved.
        Dim args = New CommandEventArgs("s_cargarPagina", True)
        MyBase.OnAceptar(Me, args)
    End Sub
End Class
End Namespace
