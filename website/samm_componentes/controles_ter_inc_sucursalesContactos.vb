' Lets the user pick, in a tree, which branches of a third party a contact belongs to, and saves
' that choice. s_enlazar loads the contact, builds a root node for its third party and checks the
' branches already linked. The root's children are loaded either directly on rebind or through the
' TreeNodePopulate handler the first time the root is expanded. a_int_idRegistro keeps the contact
' id between binding, populating and saving, and the accept button sends the ids of all checked
' branches to the data layer.
Imports System.Web.UI
Imports samm_logica
Imports website.samm_web

Namespace samm_componentes
Public Class controles_ter_inc_sucursalesContactos
    Inherits Componente

#Region " CONTROLES EN PÁGINA "
    Protected WithEvents trv_sucursales As System.Web.UI.WebControls.TreeView
    Protected WithEvents btn_aceptar As controles.BotonImagen
#End Region

#Region " EVENTOS DE BOTONES "
    Protected Sub btn_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_aceptar.Click
        s_guardarArbol()
    End Sub
#End Region

#Region "EVENTOS DE RBA"
    ''' <summary>
    ''' Loads the branches of the third party whose id the root stores in Value, then re-applies the
    ''' contact's saved links, because freshly added nodes start unchecked.
    ''' </summary>
    Protected Sub s_enlazarNodo(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.TreeNodeEventArgs) Handles trv_sucursales.TreeNodePopulate
        s_crearMasSucursales(e.Node.ChildNodes, e.Node.Value, e.Node)
        s_enlazarSucursales(a_int_idRegistro)
    End Sub

#End Region

#Region " ENLAZAR "
    Public Overrides Sub s_enlazar(ByVal p_int_idContacto As Integer)
        MyBase.s_enlazar(p_int_idContacto)
        a_int_idRegistro = p_int_idContacto

        ' An id of zero or less hides the tree and the button and unchecks every node, leaving the
        ' existing nodes in place.
        If p_int_idContacto > 0 Then
            s_mostrarControles()
            Dim oCont As New capadatos.samm_datos.ter_contacto(p_int_idContacto, f_int_usuarioActual())

            s_crearSucursales(oCont.a_int_id_tercero)
            s_enlazarSucursales(p_int_idContacto)

        Else
            s_ocultarControles()
            s_limpiarArbol()
        End If

        ' Runs after s_crearSucursales, so this handler replaces the HandleCheckbox one set there.
        trv_sucursales.Attributes.Item("onclick") = "javascript:HandleCheckboxContacto(event ," & trv_sucursales.ClientID & ")"

    End Sub

    Private Sub s_mostrarControles()
        trv_sucursales.Visible = True
        btn_aceptar.Visible = True
    End Sub

    Private Sub s_ocultarControles()
        trv_sucursales.Visible = False
        btn_aceptar.Visible = False
    End Sub

    ''' <summary>
    ''' Only the root's direct children are visited. A branch is checked when its value matches the
    ''' id_sucursal of a row whose active is true, and unchecked otherwise.
    ''' </summary>
    Private Sub s_enlazarSucursales(ByVal p_int_idContacto As Integer)
        Dim rst As DataTable

        rst = capadatos.samm_datos.ter_contacto_sucursal.f_dttter_contacto_sucursales("id_contacto=" & p_int_idContacto, "id", "id_sucursal,active", IIf(aplicacion.f_bol_tablaMultiempresa("ter_sucursal"), f_str_empresaActual, ""))

        For Each l_tree As WebControls.TreeNode In trv_sucursales.Nodes(0).ChildNodes
            l_tree.Checked = False
            For Each l_mit As DataRow In rst.Rows
                If l_tree.Value = l_mit("id_sucursal") And l_mit("active") Then
                    l_tree.Checked = True
                    Exit For
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Ids of zero or less leave the tree as it is. On first use it adds a root that loads on
    ''' demand. Later calls retarget the root to the new third party and reload its children at once
    ''' instead of waiting for an expand event.
    ''' </summary>
    Public Sub s_crearSucursales(ByVal p_int_idTercero As Integer)
        If p_int_idTercero > 0 Then
            trv_sucursales.Attributes.Item("onclick") = "javascript:HandleCheckbox(event)"
            If trv_sucursales.Nodes.Count = 0 Then
                Dim node As New WebControls.TreeNode("sucursal", p_int_idTercero)
                node.SelectAction = WebControls.TreeNodeSelectAction.Expand
                node.PopulateOnDemand = True
                ' Leaves the root collapsed when it is added, so its branches are not shown until
                ' it is opened.
                node.Expand()
                node.Collapse()
                trv_sucursales.Nodes.Add(node)
            Else
                trv_sucursales.Nodes(0).Value = p_int_idTercero
                trv_sucursales.Nodes(0).ChildNodes.Clear()
                s_crearMasSucursales(trv_sucursales.Nodes(0).ChildNodes, trv_sucursales.Nodes(0).Value, trv_sucursales.Nodes(0))
            End If
        End If
    End Sub

    Private Sub s_crearMasSucursales(ByVal p_tnc_nodos As WebControls.TreeNodeCollection, ByVal p_int_idTercero As Integer, ByVal p_node As WebControls.TreeNode)
        Dim rst As DataTable = capadatos.samm_datos.ter_sucursal.f_dttter_sucursales("id_tercero=" & p_int_idTercero, "", "id, sucursal,sucursal_codigo as codigo", IIf(aplicacion.f_bol_tablaMultiempresa("ter_sucursal"), f_str_empresaActual, ""))
        For Each l_dtr As DataRow In rst.Rows
            ' The text is the branch name plus "-" and the code when a code exists. For example,
            ' "Centro" with code "01" shows "Centro-01", and with a null code just "Centro". The
            ' node's value is the branch id.
            Dim tn As New WebControls.TreeNode(l_dtr("sucursal") & IIf(l_dtr("codigo").GetType().ToString = "System.DBNull", "", "-" & l_dtr("codigo")), l_dtr("id"))
            tn.SelectAction = WebControls.TreeNodeSelectAction.None
            p_tnc_nodos.Add(tn)
        Next
        ' Expands the parent so the newly added branches are visible.
        p_node.Expand()
    End Sub

    Private Sub s_guardarArbol()
        Dim oCont As New capadatos.samm_datos.ter_contacto_sucursal(f_int_usuarioActual())

        ' Sends the checked branch ids to the data layer for the contact in a_int_idRegistro,
        ' together with the current company and license.
        oCont.f_str_actualizarXcontacto(f_intV_crearLista(), a_int_idRegistro, f_str_empresaActual, f_str_licencia)
    End Sub

    ''' <summary>
    ''' arr starts with one slot and is shrunk to zero length, then grows by one slot per checked
    ''' child. Two checked nodes with values 7 and 9 yield {7, 9}, and none yields an empty array.
    ''' </summary>
    Private Function f_intV_crearLista() As Integer()
        Dim arr(0) As Integer

        ReDim Preserve arr(UBound(arr) - 1)

        For Each l_tree As WebControls.TreeNode In trv_sucursales.Nodes(0).ChildNodes
            If l_tree.Checked Then
                ReDim Preserve arr(UBound(arr) + 1)
                arr(UBound(arr)) = l_tree.Value
            End If
        Next

        Return arr
    End Function

    ''' <summary>
    ''' Unchecks the root and its direct children, but only when a root exists.
    ''' </summary>
    Private Sub s_limpiarArbol()
        If trv_sucursales.Nodes.Count > 0 Then
            trv_sucursales.Nodes(0).Checked = False
            For Each l_tnd As WebControls.TreeNode In trv_sucursales.Nodes(0).ChildNodes
                l_tnd.Checked = False
            Next
        End If
    End Sub

#End Region


End Class
End Namespace
