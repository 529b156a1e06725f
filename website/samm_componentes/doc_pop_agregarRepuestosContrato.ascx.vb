' Shows the catalog entries of the contract linked to a work-order document and adds the chosen
' ones to that document as items. s_establecerParametro takes the document id.
' s_crearArbolContrato then builds one contract root node, valued "c" plus the contract id, with
' one child per TEMPARIO catalog entry, valued with its catalog id. On accept,
' s_agregarItemsContrato saves a grouping item for the contract and one child item per checked
' entry. OnAceptar then reports the root value to the host.
Imports System.Web.UI.WebControls
Imports capadatos
Imports samm_logica.Documento
Imports samm_logica
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_doc_pop_agregarRepuestosContrato
    Inherits Componente

#Region "Propiedades"

    Private Property a_int_idDocumento() As Integer
        Get
            Return CInt(ViewState("a_int_idDocumento"))
        End Get
        Set(ByVal p_int_idDocumento As Integer)
            ViewState("a_int_idDocumento") = p_int_idDocumento
        End Set
    End Property

#End Region

#Region "Metodos"

    Public Overrides Sub s_establecerParametro(p_str As String)
        MyBase.s_establecerParametro(p_str)

        ' The whole parameter must be an integer document id, otherwise CInt throws.
        a_int_idDocumento = CInt(p_str)

        trv_contratos.Attributes("onclick") = "javascript:HandleCheckbox(event)"

        s_crearArbolContrato()

    End Sub

    Private Sub s_crearArbolContrato()
        trv_contratos.Nodes.Clear()
        ' The work-order document supplies the contract id that filters the catalog entries below.
        Dim l_doc_documento_ot As New samm_datos.doc_documento_ot(a_int_idDocumento, web.f_int_usuarioActual())
        Dim l_cnt_contrato As New samm_datos.cnt_contrato(l_doc_documento_ot.a_int_id_contrato, web.f_int_usuarioActual())

        Dim l_bdt_repuestos As DataTable = samm_datos.cnt_contrato_catalogo.f_dttcnt_contrato_catalogos("id_contrato=" & l_doc_documento_ot.a_int_id_contrato & " and cat_catalogo_id_subtipoCatalogo in (select id from cat_subtipoCatalogo where id_tipoCatalogo=" & CInt(enu_tipoCatalogo.TEMPARIO) & ")", "", "id,id_catalogo,cat_catalogo_catalogo as catalogo", web.f_str_empresaActual("cat_catalogo.tempario"))
        'aqui Se crea el arbol de contratos
        Dim l_tn_item As New TreeNode(l_cnt_contrato.a_str_contrato, "c" & l_cnt_contrato.a_int_id)
        l_tn_item.SelectAction = TreeNodeSelectAction.Expand
        l_tn_item.Expand()
        trv_contratos.Nodes.Add(l_tn_item)

        For Each ldr_repuesto As DataRow In l_bdt_repuestos.Rows
            l_tn_item = New TreeNode(CStr(ldr_repuesto("catalogo")), CStr(ldr_repuesto("id_catalogo")))
            l_tn_item.SelectAction = TreeNodeSelectAction.Select
            l_tn_item.PopulateOnDemand = True
            l_tn_item.Expand()
            trv_contratos.Nodes(0).ChildNodes.Add(l_tn_item)
        Next

    End Sub

    Protected Sub trv_contratos_TreeNodePopulate(sender As Object, e As TreeNodeEventArgs) Handles trv_contratos.TreeNodePopulate
        ' Only a node whose value contains "c" loads entries, and Substring(1) strips the prefix
        ' to get the contract id. Catalog children have numeric values, so expanding them adds
        ' nothing. New entries are always appended under the first root node, not under e.Node.
        If e.Node.Value.Contains("c") Then
            Dim l_bdt_repuestos As DataTable = samm_datos.cnt_contrato_catalogo.f_dttcnt_contrato_catalogos("id_contrato=" & Val(e.Node.Value.Substring(1)) & " and cat_catalogo_id_subtipoCatalogo in (select id from cat_subtipoCatalogo where id_tipoCatalogo=" & CInt(enu_tipoCatalogo.TEMPARIO) & ")", "", "id,id_catalogo,cat_catalogo_catalogo as catalogo", web.f_str_empresaActual("cat_catalogo.tempario"))

            Dim l_tn_item As TreeNode
            For Each ldr_contrato_repuesto As DataRow In l_bdt_repuestos.Rows
                l_tn_item = New TreeNode(CStr(ldr_contrato_repuesto("catalogo")), CStr(ldr_contrato_repuesto("id_catalogo")))
                l_tn_item.SelectAction = TreeNodeSelectAction.Select
                l_tn_item.PopulateOnDemand = True
                l_tn_item.Expand()
                trv_contratos.Nodes(0).ChildNodes.Add(l_tn_item)
            Next
        End If
    End Sub

    Protected Sub bti_agregarContrato_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_agregarContrato.Click
        s_agregarItemsContrato()
        ' Passes the root value, for example "c15", with command name "contrato".
        MyBase.OnAceptar(trv_contratos, New CommandEventArgs("contrato", trv_contratos.Nodes(0).Value))
    End Sub

    Private Sub s_agregarItemsContrato()
        Dim l_int_id_itemDocumento_contrato As Integer

        ' The grouping item is saved only when something is checked, and its new id becomes the
        ' parent of each entry item. If nothing is checked, the id stays 0 and the loop adds
        ' nothing.
        If trv_contratos.CheckedNodes.Count > 0 Then
            Dim l_doc_contrato As New samm_datos.doc_itemDocumento(web.f_int_usuarioActual())
            l_doc_contrato.a_int_id_documento = a_int_idDocumento
            ' The grouping item's name is the contract label resource, a dash and the root node
            ' text.
            l_doc_contrato.a_str_itemDocumento = website.Resources.res_metadata.cnt_contrato_contrato & "-" & trv_contratos.Nodes(0).Text
            samm_logica.Documento.f_str_guardarItemDocumento(l_doc_contrato, True, web.f_str_licencia(True), web.f_str_empresaActual("doc_itemDocumento"), web.f_int_usuarioActual(), True, 0, "")

            l_int_id_itemDocumento_contrato = l_doc_contrato.a_int_id
        End If

        For Each l_node As TreeNode In trv_contratos.CheckedNodes
            ' The root node is skipped. Each checked catalog node becomes an item with its catalog
            ' id and a planned quantity of 1 under the grouping item.
            If Not l_node.Value.Contains("c") Then
                Dim l_doc_itemDocumento As New samm_datos.doc_itemDocumento(web.f_int_usuarioActual())
                l_doc_itemDocumento.a_int_id_documento = a_int_idDocumento
                l_doc_itemDocumento.a_str_itemDocumento = l_node.Text
                l_doc_itemDocumento.a_int_id_catalogo = CInt(l_node.Value)
                l_doc_itemDocumento.a_int_id_itemDocumento_superior = l_int_id_itemDocumento_contrato
                'cantidadPlaneado
                l_doc_itemDocumento.a_dbl_cantidadPlaneado = 1
                samm_logica.Documento.f_str_guardarItemDocumento(l_doc_itemDocumento, True, web.f_str_licencia(True), web.f_str_empresaActual("doc_itemDocumento"), web.f_int_usuarioActual(), True, 0, "")
            End If
        Next

    End Sub

#End Region

End Class
End Namespace
