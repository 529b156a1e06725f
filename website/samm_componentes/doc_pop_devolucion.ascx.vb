' Popup that builds a return document from the items of an existing document. The parameter fixes
' the source document id (a_int_idRegistro), and a tree of that document's items is then loaded
' level by level as nodes expand. Each node carries "id|id_catalogo|cantidadEjecutado" in its
' value, which the add button copies into the grid along with a quantity box and a warehouse list.
' Accept creates and closes the new document and moves each returned quantity from the source item
' to a new item. s_establecerParametro must run first, since the tree query and the new document's
' link both read a_int_idRegistro.
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports website.samm_web
Imports samm_logica
Imports controles
Namespace samm_componentes
Partial Class controles_doc_pop_devolucion
    Inherits Componente

#Region "Eventos"
    ''' <summary>
    ''' Evento de nodos creados dinamicamente
    ''' </summary>
    Protected Sub trv_items_TreeNodePopulate(sender As Object, e As System.Web.UI.WebControls.TreeNodeEventArgs) Handles trv_items.TreeNodePopulate
        ' Loads the children of the node being expanded, using the item id in the first segment of
        ' its value.
        s_crearItemsArbol(e.Node)
    End Sub
    ''' <summary>
    ''' Evento de click en el boton de agregar items
    ''' </summary>
    Protected Sub bti_agegarItems_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_agegarItems.Click
        s_agregarItemsGrilla()
        ' Accept stays hidden for a positive id until items have been placed in the grid.
        bti_aceptar.Visible = True
    End Sub


    Protected Sub bti_aceptar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        s_crearDocumentoDevolucion()
    End Sub

    Protected Sub grd_items_RowDataBound(sender As Object, e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grd_items.RowDataBound

        ' Only data rows hold txt_cantidad; header and footer rows would make FindControl return
        ' Nothing.
        If e.Row.RowType = DataControlRowType.DataRow Then

            ' The client-side filter receives the current culture's currency decimal separator, so
            ' typed decimals follow the same culture as the Double conversion on save.
            DirectCast(e.Row.FindControl("txt_cantidad"), TextBox).Attributes("onkeypress") = _
                                   "javascript:return pulsaNumero(event,this.id,false,true,'" & _
                                   System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"

        End If

    End Sub
#End Region

#Region "Metodos"
    ''' <summary>
    ''' Establece el parametro que que se necesita para el formulario
    ''' </summary>
    ''' <param name="p_str">Parametro que se enviara</param>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        ' The string parameter converts implicitly to the integer id, so "57" loads the tree for
        ' document 57; zero or a negative id hides the add button instead.
        a_int_idRegistro = p_str
        If a_int_idRegistro > 0 Then
            s_cargarArbolItems()
            bti_aceptar.Visible = False
        Else
            bti_agegarItems.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Metodo decargar las gerarquias de items de un documento
    ''' </summary>
    Private Sub s_cargarArbolItems()
        Dim doc As New doc_documento(a_int_idRegistro, web.f_int_usuarioActual())
        ' The root's value is "0", so the first populate asks for items whose parent is 0, and the
        ' add step skips the root because its id is not greater than 0.
        Dim l_nodo As New TreeNode(doc.a_str_prefijo & "-" & doc.a_int_documento_numero, "0")
        l_nodo.SelectAction = TreeNodeSelectAction.Expand
        ' PopulateOnDemand raises TreeNodePopulate when a node is expanded, so each level is
        ' queried only when it is opened.
        l_nodo.PopulateOnDemand = True
        l_nodo.Expand()
        trv_items.Nodes.Add(l_nodo)
    End Sub
    ''' <summary>
    ''' Metodo para cargar cada nodo del arbol
    ''' </summary>
    Private Sub s_crearItemsArbol(ByVal p_node As TreeNode)
        ' Selects this document's children of the given parent that have no catalog or whose
        ' catalog subtype is active and belongs to a type that affects inventory, returning id,
        ' itemDocumento, id_catalogo and cantidadEjecutado.
        Dim dtt_items As DataTable = doc_itemDocumento.f_dttdoc_itemDocumentos("id_documento=" & a_int_idRegistro & " and id_itemDocumento_superior=" & CInt(p_node.Value.Split("|")(0)) & " and (id_catalogo=0 or cat_catalogo_id_subtipoCatalogo in (select cat_subtipoCatalogo.id from cat_subtipoCatalogo inner join cat_tipoCatalogo on cat_tipocatalogo.id=cat_subtipoCatalogo.id_tipocatalogo where cat_subtipoCatalogo.active=1 and cat_tipoCatalogo.afectaInventario=1))", "", "id,itemDocumento,id_catalogo,cantidadEjecutado", web.f_str_empresaActual("doc_itemdocumento"))
        Dim l_nodo As TreeNode
        For Each dtr_item As DataRow In dtt_items.Rows
            ' For example, id 15, catalog 8 and executed 3.5 give the value "15|8|3.5", which the
            ' grid later splits by position.
            l_nodo = New TreeNode(dtr_item("itemDocumento"), dtr_item("id") & "|" & dtr_item("id_catalogo") & "|" & dtr_item("cantidadEjecutado"))
            l_nodo.SelectAction = TreeNodeSelectAction.Expand
            l_nodo.PopulateOnDemand = True
            l_nodo.Expand()
            ' The node ends collapsed, so its own children are fetched only when the user opens
            ' it.
            l_nodo.Collapse()
            p_node.ChildNodes.Add(l_nodo)
        Next
    End Sub
    ''' <summary>
    ''' Metodo para cargar la grilla despues de seleccionar los items 
    ''' </summary>
    Private Sub s_agregarItemsGrilla()
        Dim dtt_items As New DataTable
        dtt_items.Columns.Add("id")
        dtt_items.Columns.Add("id_catalogo")
        dtt_items.Columns.Add("item")
        dtt_items.Columns.Add("cantidad")
        ' Each checked node is taken on its own, whether or not its parent is checked; nodes whose
        ' id is 0 are skipped.
        For Each nodo As TreeNode In trv_items.CheckedNodes
            If CType(nodo.Value.Split("|")(0), Double) > 0 Then
                Dim fila As DataRow = dtt_items.NewRow()
                fila("id") = nodo.Value.Split("|")(0)
                fila("id_catalogo") = nodo.Value.Split("|")(1)
                fila("item") = nodo.Text
                ' The quantity starts at the executed quantity, the most that saving will accept.
                fila("cantidad") = nodo.Value.Split("|")(2)
                dtt_items.Rows.Add(fila)
            End If
        Next
        grd_items.DataSource = dtt_items
        grd_items.DataBind()
        ' Warehouses are read once and bound to each row's list.
        Dim dtt_bodegas As DataTable = gen_bodega.f_dttgen_bodegas("", "", "id,bodega", web.f_str_empresaActual("gen_bodega"))
        For Each dtr_fila As GridViewRow In grd_items.Rows
            Dim drp_bodega As DropDownList = DirectCast(dtr_fila.FindControl("drp_bodega"), DropDownList)
            drp_bodega.DataSource = dtt_bodegas
            drp_bodega.DataTextField = "bodega"
            drp_bodega.DataValueField = "id"
            drp_bodega.DataBind()
            ' Inserted after DataBind so the binding does not remove it; its value is empty.
            drp_bodega.Items.Insert(0, New ListItem(Resources.res_controles.seleccione, ""))
        Next
    End Sub
    ''' <summary>
    ''' Metodo para crear el documento relacionado de devolucion
    ''' </summary>
    Private Sub s_crearDocumentoDevolucion()
        Dim doc_entrada As New doc_documento_entrada(web.f_int_usuarioActual)
        ' Subtype 12 also supplies the prefix below, so the two must change together.
        doc_entrada.a_int_id_subtipoDocumento = 12
        doc_entrada.a_dat_fechaCierre_ff = Now()
        doc_entrada.a_int_id_estadoTipoDocumento = Documento.f_int_estadoDocumento("NUE", 5, web.f_str_empresaActual("doc_documento"))
        ' Links the new document to the source document.
        doc_entrada.a_int_id_documento = a_int_idRegistro
        Dim sub_tipodoc As New doc_subtipoDocumento(12, web.f_int_usuarioActual())
        doc_entrada.a_str_prefijo = sub_tipodoc.a_str_prefijo
        ' An empty result from f_strInsertar means success. Items are then saved, the document is
        ' moved to the "CER" state and the parent is notified with the command "devolucion". Any
        ' other result only shows the save error.
        If doc_entrada.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("doc_documento"), Nothing) = "" Then
            ' Runs even when rows are rejected, so the document is still closed and the parent
            ' still notified with whatever items were saved.
            s_agregarItemsNuevodocumento(doc_entrada.a_int_id)
            Dim doc_negocio As New Documento
            doc_negocio.f_str_cambiarEstadoDocumento(doc_entrada, Documento.f_int_estadoDocumento("CER", 5, web.f_str_empresaActual("doc_documento")), web.f_str_empresaActual("doc_documento"), web.f_str_licencia(True), web.f_int_usuarioActual(), web.f_str_empresaActual("gen_config"), web.f_str_empresaActual("doc_estadoTipoDocumento"), "", Date.MinValue, True, Nothing, Nothing, Nothing, True)
            MyBase.OnAceptar(Me, New CommandEventArgs("devolucion", True))
        Else
            lbl_mensaje.Text = Resources.res_mensajes.errorGuardar
        End If
    End Sub
    ''' <summary>
    ''' Metodo para Agregar los items selecionados y las cantidades al documento de devolucion
    ''' </summary>
    ''' <param name="p_int_idNuevodocumento">Id del documento de devolucion que se esta creando</param>
    Private Sub s_agregarItemsNuevodocumento(ByVal p_int_idNuevodocumento As Integer)
        ' Fetched once before the loop, so the values are not looked up again for each row.
        Dim l_int_usuarioActual As Integer = web.f_int_usuarioActual()
        Dim l_str_licencia As String = web.f_str_licencia(True)
        Dim l_str_empresa As String = web.f_str_empresaActual("doc_itemDocumento")
        Dim l_str_error As String = ""
        For Each dtr_item As GridViewRow In grd_items.Rows
            Dim lbl_id As Label = dtr_item.FindControl("lbl_id")
            Dim itemdocumento_op As New doc_itemDocumento(lbl_id.Text, l_int_usuarioActual)
            Dim txt_cantidad As TextBox = dtr_item.FindControl("txt_cantidad")
            ' An empty or non-numeric quantity makes this conversion throw.
            Dim l_dbl_cantidad As Double = CType(txt_cantidad.Text, Double)
            ' A row is accepted only when 0 ≤ quantity ≤ executed. With 5 executed and 3 entered,
            ' the source item is saved with 2 and a new item with 3. An entry of 6 is rejected and
            ' the item's name is listed.
            If l_dbl_cantidad >= 0 AndAlso itemdocumento_op.a_dbl_cantidadEjecutado >= l_dbl_cantidad Then
                itemdocumento_op.a_dbl_cantidadEjecutado -= txt_cantidad.Text
                Documento.f_str_guardarItemDocumento(itemdocumento_op, False, l_str_licencia, l_str_empresa, l_int_usuarioActual, True, 0, "")
                ' The loaded object is reused: its id is cleared and it is pointed at the new
                ' document. It keeps a reference to the source item, sits at the top level and
                ' takes the returned quantity as both executed and planned.
                itemdocumento_op.a_int_id = 0
                itemdocumento_op.a_int_id_documento = p_int_idNuevodocumento
                itemdocumento_op.a_int_id_itemDocumento = lbl_id.Text
                itemdocumento_op.a_int_id_itemDocumento_superior = 0
                itemdocumento_op.a_dbl_cantidadEjecutado = txt_cantidad.Text
                itemdocumento_op.a_dbl_cantidadPlaneado = txt_cantidad.Text
                Dim l_bodega As DropDownList = dtr_item.FindControl("drp_bodega")
                itemdocumento_op.a_int_id_bodega = l_bodega.SelectedValue
                Documento.f_str_guardarItemDocumento(itemdocumento_op, False, l_str_licencia, l_str_empresa, l_int_usuarioActual, True, 0, "")
            Else
                ' The heading is added only once, before the first rejected item.
                If l_str_error = "" Then
                    l_str_error &= Resources.res_mensajes.verificarInformacion & ":<br/>" &
                        web.f_str_textoDesdeArchivoRecurso("res_mensajes", "cantidadInvalidaDevolucion")
                End If
                l_str_error &= "<br/>" & itemdocumento_op.a_str_itemDocumento
            End If
        Next
        ' Empty when every row was accepted, which clears any earlier message.
        lbl_mensaje.Text = l_str_error
    End Sub
#End Region

End Class
End Namespace
