' Fills a popup grid with the prices of a document item's catalog entry and wires client script so
' clicking a row copies its values into the item's fields. These values are the price, base value,
' discount and price list. s_enlazar runs the base binding, then s_cargarValores picks the price
' source, binds the grid and decides whether the price icon appears. The RowDataBound handler
' builds each row's hover and click scripts.
Imports samm_logica
Imports capadatos
Imports website.samm_web


Namespace samm_componentes
Public Class controles_doc_precioVentaItemDocumento
    Inherits precioVentaItemDocumento

    ''' <summary>
    ''' carga los precios
    ''' </summary>
    ''' <param name="p_id">identificador del concecpto de item de documento</param>
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)

        s_cargarValores()
    End Sub

    Private Sub s_cargarValores()
        'precios del catalogo

        Dim dtt_precio As DataTable
        ' Outgoing documents use price lists for the currency and third party. Others use purchase
        ' prices for the warehouse.
        If a_bol_esSalida Then
            dtt_precio = Catalogo.f_dtt_listasDePrecioXCatalogo(Me.a_int_idRegistro, a_obj_moneda.a_int_id, a_int_idtercero)
        Else
            dtt_precio = Catalogo.dtt_preciosCompraXCatalogo(Me.a_int_idRegistro, a_int_idBodega, web.f_str_empresaActual("cat_catalogo"))

        End If
        grvPrecioVentaItemDocumento.DataSource = dtt_precio
        grvPrecioVentaItemDocumento.DataBind()

        ' Visibility depends on the remission document's "MostrarValoresLista" permission. Without
        ' it, the icon stays hidden even when prices exist.
        Dim seg As New Seguridad(web.f_str_rolActual(), web.f_dtt_permisos)
        If seg.f_bol_tienePermisoItemDocumento(enu_tipoDocumento.doc_remision, "MostrarValoresLista") Then
            If Not dtt_precio Is Nothing AndAlso dtt_precio.Rows.Count > 0 Then ' si hay muestra el icono de precios
                img_textos.Visible = True
                ' Clicking the icon toggles the popup. On mouse-out, a document-level mousedown
                ' handler hides the popup on a click elsewhere. On mouse-over, that handler is
                ' cleared so clicks inside the popup keep it open.
                img_textos.Attributes("onclick") = "javascript:var x=document.getElementById('" & divPrecioVentaItemDocumento.ClientID & "');if(x.style.display=='none'){mostrartexdef(event,x.id);}else{x.style.display='none'}"
                img_textos.Attributes("onmouseout") = "document.onmousedown=function xdivprec(){MM_findObj('" & divPrecioVentaItemDocumento.ClientID & "').style.display='none'};"
                img_textos.Attributes("onmouseover") = "document.onmousedown = null;"
            Else ' si no  lo oculta
                img_textos.Visible = False
                img_textos.Attributes("onclick") = ""
            End If
        Else
            img_textos.Visible = False
        End If
    End Sub

    Protected Sub grvPrecioVentaItemDocumento_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grvPrecioVentaItemDocumento.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then
            Dim lbl_precio As Label = CType(e.Row.FindControl("lbl_precio"), Label)
            Dim hdd_item As HiddenField = e.Row.FindControl("hdd_item")
            Dim hdd_vlrBase As HiddenField = e.Row.FindControl("hdd_vlrbase")
            Dim lbl_porcenLista As Label = e.Row.FindControl("lbl_porcenLista")
            Dim hdd_porcenLista As HiddenField = e.Row.FindControl("hdd_porcenLista")

            'texto del link
            Dim hdd_id_listaprecio As HiddenField = CType(e.Row.NamingContainer.NamingContainer.NamingContainer.FindControl("hdd_idlistaprecio_ppal"), HiddenField)
            Dim link As String

            e.Row.Attributes("onmouseover") = "this.className='gri_itemSeleccionado';"

            ' Restores the even or odd row style after the hover highlight.
            If e.Row.RowIndex Mod 2 = 0 Then
                e.Row.Attributes("onmouseout") = "this.className='gri_item';"
            Else
                e.Row.Attributes("onmouseout") = "this.className='gri_itemAlterno';"
            End If

            ' Disabled items get no click script, but their prices still receive the currency
            ' prefix.
            If Not a_bol_inhabilitar Then
                'concepto
                link = "javascript:asignarPrecio('" & a_str_clientIDTXT & "','" & lbl_precio.Text & "','" & hdd_id_listaprecio.ClientID & "','" & DirectCast(e.Row.DataItem, DataRowView).Row("id_listaprecio") & "','" & a_str_clientIDTXTvlrBase & "','" & hdd_vlrBase.Value & "','" & a_str_clientIDTXTdescuento & "','" & hdd_porcenLista.Value & "','" & a_str_clientIDHDDvalor_listaprecio & "');"
                If hdd_item.Value <> "" Then
                    ' The description is filled only when the row has item text, which is
                    ' JavaScript-encoded.
                    link += "asignarPrecio('" & a_str_clientIDDescripcion & "','" & System.Web.HttpUtility.JavaScriptStringEncode(hdd_item.Value) & "','" & a_str_clientIDTXTvlrBase & "','" & hdd_vlrBase.Value & "','" & a_str_clientIDTXTdescuento & "','" & hdd_porcenLista.Value & "');"
                End If
                link += "var x=document.getElementById('" & divPrecioVentaItemDocumento.ClientID & "');x.style.display='none';"

                e.Row.Attributes("onmousedown") = link
            End If
            ' Applied last so the link above keeps the unprefixed price.
            lbl_precio.Text = a_obj_moneda.a_str_abreviatura & " " & lbl_precio.Text
        End If
    End Sub
End Class
End Namespace
