' Lets the user pick items from several source documents and copy them into a target document
' while keeping their nesting. s_establecerParametro unpacks a pipe-separated parameter into
' ViewState and builds one root node per source document. Item nodes are then loaded lazily
' through TreeNodePopulate, one level per expansion. The accept button walks the checked nodes and
' creates each copy, remembering which source id became which new id so children land under their
' copied parents. Toggling the help checkbox rebuilds the tree so quantity labels appear or
' disappear, and Page_Load replays the setup when ViewState has no document id yet.
Imports System.Web.UI.WebControls
Imports capadatos
Imports samm_logica.Documento
Imports samm_logica
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_doc_pop_agregarItemsdeDocumento
    Inherits Componente

#Region "Propiedades"

    ''' <summary>
    ''' Item of the target document that copies may be placed under. A value of 0 or less means
    ''' none. It is kept in ViewState so it survives postbacks.
    ''' </summary>
    Private Property a_int_idItem() As Integer
        Get
            Return CInt(ViewState("a_int_idItem"))
        End Get
        Set(ByVal p_int_idItem As Integer)
            ViewState("a_int_idItem") = p_int_idItem
        End Set
    End Property

    Private Property a_int_idDocumento() As Integer
        Get
            Return CInt(ViewState("a_int_idDocumento"))
        End Get
        Set(ByVal p_int_idDocumento As Integer)
            ViewState("a_int_idDocumento") = p_int_idDocumento
        End Set
    End Property

    ''' <summary>
    ''' True when the fourth parameter field equals 3. It narrows the item queries through
    ''' f_str_filtroSoloRepuestos.
    ''' </summary>
    Private Property a_bol_esRequisicion() As Boolean
        Get
            Return CBool(ViewState("a_bol_esRequisicion"))
        End Get
        Set(ByVal p_bol_esRequisicion As Boolean)
            ViewState("a_bol_esRequisicion") = p_bol_esRequisicion
        End Set
    End Property

    ''' <summary>
    ''' Comma-separated source document ids, kept so the tree can be rebuilt when the help checkbox
    ''' changes.
    ''' </summary>
    Private Property a_str_documentos() As String
        Get
            Return CStr(ViewState("a_str_documentos"))
        End Get
        Set(ByVal p_str_documentos As String)
            ViewState("a_str_documentos") = p_str_documentos
        End Set
    End Property

#End Region

#Region "Metodos"

    ''' <summary>
    ''' Expects at least four pipe-separated fields: target document id, target item id, source id
    ''' list and a type code. For example, "80|12|5,7|3" gives document 80, item 12, sources "5,7"
    ''' and requisition mode. With fewer fields the Split index fails, and non-numeric first, second
    ''' or fourth fields make CInt throw.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(p_str As String)
        MyBase.s_establecerParametro(p_str)

        ' Stored on the popup so Page_Load can replay this setup on a later postback.
        a_obj_pop.a_str_parametro = p_str

        trv_documentos.Attributes("onclick") = "javascript:HandleCheckbox(event)"

        a_int_idDocumento = CInt((p_str.Split("|"c)(0)))
        a_int_idItem = CInt((p_str.Split("|"c)(1)))
        a_bol_esRequisicion = CInt((p_str.Split("|"c)(3))) = 3
        a_str_documentos = p_str.Split("|"c)(2)

        s_crearArbolItemDocumento(a_str_documentos)

        ' With client script off, expanding a populate-on-demand node posts back, so
        ' TreeNodePopulate runs on the server.
        trv_documentos.EnableClientScript = False
    End Sub

    ''' <summary>
    ''' Clears and rebuilds the root level with one node per source document, valued "id|". The
    ''' trailing pipe is how later code tells document nodes from item nodes.
    ''' </summary>
    Private Sub s_crearArbolItemDocumento(p_str_documentos As String)

        trv_documentos.Nodes.Clear()

        ' The id list goes through f_str_listaIdentificadores before being spliced into the
        ' filter, so only integers reach the IN clause.
        Dim ldt_documentos As DataTable = samm_datos.doc_documento.f_dttdoc_documentos("id in (" & f_str_listaIdentificadores(p_str_documentos) & ")", "", "id,documento,prefijo,documento_numero", web.f_str_empresaActual("doc_documento"))

        For Each ldr_documento As DataRow In ldt_documentos.Rows
            Dim ltn_node As New TreeNode("(" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_doc_documento_padre") & ") " & System.Web.HttpUtility.HtmlEncode(ldr_documento("prefijo") & "-" & ldr_documento("documento_numero") & ldr_documento("documento")), ldr_documento("id") & "|")
            ltn_node.SelectAction = TreeNodeSelectAction.None
            ' Document nodes cannot be selected. PopulateOnDemand together with Expand makes the
            ' tree request their top-level items.
            ltn_node.PopulateOnDemand = True
            ltn_node.Expand()
            trv_documentos.Nodes.Add(ltn_node)
        Next
    End Sub

    ''' <summary>
    ''' Keeps only entries that parse as integers, trimmed and rewritten in invariant form; for
    ''' example " 5, x,7" yields "5,7". When nothing survives, or the input is Nothing, it returns
    ''' "0" so the IN clause is never empty.
    ''' </summary>
    Private Function f_str_listaIdentificadores(p_str_lista As String) As String
        Dim l_lst_ids As New System.Collections.Generic.List(Of String)
        If p_str_lista IsNot Nothing Then
            For Each l_str_id As String In p_str_lista.Split(","c)
                Dim l_int_id As Integer
                If Integer.TryParse(l_str_id.Trim(), l_int_id) Then
                    l_lst_ids.Add(l_int_id.ToString(System.Globalization.CultureInfo.InvariantCulture))
                End If
            Next
        End If
        If l_lst_ids.Count = 0 Then
            Return "0"
        End If
        Return String.Join(",", l_lst_ids)
    End Function

    ''' <summary>
    ''' Copies each checked item node into the target document and skips document nodes, whose
    ''' values contain a pipe. l_arr_nodes records "sourceId@newId" pairs, so a later node whose
    ''' ancestor was already copied is created under that copy instead of under the default parent.
    ''' </summary>
    Private Sub s_agregarItemsDocumento()
        Dim l_str_empresa As String = web.f_str_empresaActual("doc_itemdocumento")
        Dim l_str_licencia As String = web.f_str_licencia(True)

        'es imnportante tener en cuenta el orden de estas tres instrucciones
        Dim l_int_itemSuperior As Integer = f_int_itemSuperior()

        'se crea el arreglo
        Dim l_arr_nodes As New ArrayList

        For Each l_node As TreeNode In trv_documentos.CheckedNodes
            If Not l_node.Value.Contains("|") Then
                ' A result of -1 means no node on this path has been copied yet, so the default
                ' parent from f_int_itemSuperior is used.
                Dim l_int_superior As Integer = f_int_superior(l_node, l_arr_nodes)
                If l_int_superior = -1 Then
                    l_int_superior = f_int_crearItemDocumento(CInt(l_node.Value), l_int_itemSuperior, a_int_idDocumento, l_str_licencia, l_str_empresa, web.f_int_usuarioActual())
                Else
                    l_int_superior = f_int_crearItemDocumento(CInt(l_node.Value), l_int_superior, a_int_idDocumento, l_str_licencia, l_str_empresa, web.f_int_usuarioActual())
                End If


                ' Recording the new id lets descendants of this node find it as their parent.
                l_arr_nodes.Add(l_node.Value & "@" & CStr(l_int_superior))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Walks the node's ValuePath from its own value back to the root and returns the new id of the
    ''' nearest entry already copied. For example, path "5|/40/41" with "40@97" recorded returns 97.
    ''' Document segments end in a pipe and recorded values never do, so they never match. Returns
    ''' -1 when nothing matches.
    ''' </summary>
    Private Function f_int_superior(p_node As TreeNode, p_nodes As ArrayList) As Integer
        'Aqui se encontrara el primer sitio del nodo instanciado en el array de nodos
        For i As Integer = p_node.ValuePath.Split("/"c).Length - 1 To 0 Step -1
            Dim l_str_item As String = p_node.ValuePath.Split("/"c)(i)
            For Each l_str_nodo As String In p_nodes
                If l_str_nodo.Split("@"c)(0) = l_str_item Then
                    Return CInt(l_str_nodo.Split("@"c)(1))
                End If
            Next
        Next

        Return -1
    End Function

    ''' <summary>
    ''' The target item is the default parent only when it has no catalog entry (id_catalogo = 0).
    ''' Otherwise, or when no item was given, copies go to the top level with 0.
    ''' </summary>
    Private Function f_int_itemSuperior() As Integer
        Dim l_int_itemSuperior As Integer = 0

        If a_int_idItem > 0 Then
            Dim l_doc_itemDocumento As New samm_datos.doc_itemDocumento(a_int_idItem, web.f_int_usuarioActual())
            If l_doc_itemDocumento.a_int_id_catalogo = 0 Then
                l_int_itemSuperior = a_int_idItem
            End If

        End If

        Return l_int_itemSuperior

    End Function

    Protected Sub bti_agregarDocumento_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_agregarDocumento.Click
        s_agregarItemsDocumento()
        ' Raised after the copies are saved, with command name "documento", so the host can react.
        MyBase.OnAceptar(Me, New CommandEventArgs("documento", True))
    End Sub

#End Region

#Region "Eventos"

    Protected Sub trv_documentos_TreeNodePopulate(sender As Object, e As TreeNodeEventArgs) Handles trv_documentos.TreeNodePopulate
        s_crearItemsArbol(e.Node)
    End Sub

    Private Sub s_crearItemsArbol(p_node As TreeNode)
        'aqui se crean los items del arbol de un documento de acuerdo a la cantidad planeada y los items que tiene el mismo.

        Dim l_str_empresa As String = web.f_str_empresaActual("doc_itemdocumento")

        Dim l_trn_item As TreeNode
        Dim l_bdt_items As DataTable
        Dim l_dbl_cantidad As Double = 0

        ' A document node loads that document's top-level items (superior 0); an item node loads
        ' its direct children.
        If p_node.Value.Contains("|") Then
            l_bdt_items = samm_datos.doc_itemDocumento.f_dttdoc_itemDocumentos("id_Documento=" & Val(p_node.Value.Split("|"c)(0)) & " and id_itemDocumento_superior=0" & f_str_filtroSoloRepuestos(), "", "id,itemDocumento,id_catalogo,cantidadPlaneado,cantidadEjecutado,cat_catalogo_codigoInventario as codigo", web.f_str_empresaActual("doc_itemdocumento"))
        Else
            l_bdt_items = samm_datos.doc_itemDocumento.f_dttdoc_itemDocumentos("id_itemDocumento_superior=" & Val(p_node.Value) & f_str_filtroSoloRepuestos(), "", "id,itemDocumento,id_catalogo,cantidadPlaneado,cantidadEjecutado,cat_catalogo_codigoInventario as codigo", web.f_str_empresaActual("doc_itemdocumento"))
        End If

        Dim l_bdr_item As DataRow
        Dim l_str_cantidadDisponible As String
        For Each l_bdr_item In l_bdt_items.Rows

            ' With help on, the label shows the executed quantity, then the amount requested by
            ' sibling items over the planned quantity, with the calculated requested amount in
            ' brackets.
            If chb_ayudaCampo.Checked Then
                l_dbl_cantidad = f_dbl_cantidadSolicitadaItemsHermanos(a_int_idDocumento, CInt(l_bdr_item("id")), web.f_int_usuarioActual(), l_str_empresa)
                l_str_cantidadDisponible = "<b>" & l_bdr_item("cantidadEjecutado") & " " & l_dbl_cantidad & "/" & l_bdr_item("cantidadPlaneado") & " (" & f_str_calcularCantidadSolicitada(a_int_idDocumento, CInt(l_bdr_item("id")), l_str_empresa) & ")</b> "
            Else
                l_str_cantidadDisponible = ""
            End If

            ' Catalog-backed items show code, name and quantities; items without a catalog show
            ' only their name.
            If l_bdr_item("id_catalogo") > 0 Then
                l_trn_item = New TreeNode(l_str_cantidadDisponible & System.Web.HttpUtility.HtmlEncode(Convert.ToString(l_bdr_item("codigo"))) & " - " & System.Web.HttpUtility.HtmlEncode(Convert.ToString(l_bdr_item("itemDocumento"))), CStr(l_bdr_item("id")))
            Else
                l_trn_item = New TreeNode(System.Web.HttpUtility.HtmlEncode(CStr(l_bdr_item("itemDocumento"))), CStr(l_bdr_item("id")))
            End If

            ' Labels over 90 characters are cut. The full text, without bold tags and with
            ' entities decoded, goes to the tooltip.
            If l_trn_item.Text.Length > 90 Then
                l_trn_item.ToolTip = System.Web.HttpUtility.HtmlDecode(Replace(Replace(l_trn_item.Text, "<b>", ""), "</b>", ""))
                l_trn_item.Text = Left(l_trn_item.Text, 90)
            End If

            l_trn_item.SelectAction = TreeNodeSelectAction.Expand
            l_trn_item.PopulateOnDemand = True

            ' Items whose sibling-requested amount is below the planned amount start checked; for
            ' example, planned 4 and requested 4 leaves the item unchecked. With help off,
            ' l_dbl_cantidad stays 0, so any item with a positive planned quantity is checked.
            If l_dbl_cantidad < CDbl(l_bdr_item("cantidadPlaneado")) Then
                l_trn_item.Checked = True
            End If

            l_trn_item.Expand()

            p_node.ChildNodes.Add(l_trn_item)
        Next

    End Sub

    ''' <summary>
    ''' In requisition mode this keeps only items whose catalog subtype belongs to a type with
    ''' afectaInventario=1, or items without a catalog. It also drops items named after the
    ''' SERVICIOS value. Otherwise it adds no filter.
    ''' </summary>
    Private Function f_str_filtroSoloRepuestos() As String
        If a_bol_esRequisicion Then
            Return " and (cat_catalogo_id_subtipocatalogo in (select id from cat_subtipocatalogo where id_tipocatalogo in (select id from cat_tipocatalogo where id>0 and afectaInventario=1)) or id_catalogo=0) and itemdocumento not like '" & enu_tipoCatalogo.SERVICIOS.ToString() & "'"
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Rebuilding the roots discards the loaded children, so item labels are regenerated with or
    ''' without quantities on the next population.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        s_crearArbolItemDocumento(a_str_documentos)

        If chb_ayudaCampo.Checked Then
            lbl_explica.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "descripcionAgregarItem")
        Else
            lbl_explica.Text = ""
        End If

    End Sub

#End Region

    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Reapplies the stored parameter when a postback arrives with no document id in ViewState,
        ' restoring the tree and fields before the control's postback events run.
        If IsPostBack And a_obj_pop.a_str_parametro <> "" And a_int_idDocumento = 0 Then
            s_establecerParametro(a_obj_pop.a_str_parametro)
        End If
    End Sub
End Class
End Namespace
