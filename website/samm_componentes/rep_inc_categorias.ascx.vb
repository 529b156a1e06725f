' Shows the category hierarchy as a checkbox tree, checks the categories assigned to the current
' report, and saves changes to those assignments. One category table holds all levels, with
' id_categoria giving the parent id and 0 marking a top-level category. Loading builds the tree,
' then checks each node that has an active report-category row, then writes the full path of every
' checked node into a label. On accept, checked categories missing an active row are inserted, the
' report's other active rows are deactivated, and the checks and paths are refreshed from the
' data. Selecting a checked node opens a popup with its assignment id.
Imports capadatos.samm_datos
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_rep_inc_categorias
    Inherits Componente

    Public Overrides Sub s_enlazar(p_id As Integer)
        a_int_idRegistro = p_id
        Me.s_cargarCategorias(p_id)
    End Sub

    Private Sub s_llenarArbolCategorias()
        Dim ndo_nodo As TreeNode = Nothing
        Me.trv_categorias.Visible = True
        Me.trv_categorias.Nodes.Clear()
        ' The same view is refiltered many times; loops walk a ToTable snapshot, so changing
        ' RowFilter inside a loop does not disturb the iteration.
        Dim dtv_categorias As New DataView(rep_categoria.f_dttrep_categorias("", "id_categoria asc", "", web.f_str_empresaActual))
        dtv_categorias.RowStateFilter = DataViewRowState.CurrentRows
        dtv_categorias.RowFilter = "id_categoria=0"
        Dim dtr_fila As DataRow
        For Each dtr_fila In dtv_categorias.ToTable.Rows
            ndo_nodo = New TreeNode(dtr_fila.Item("categoria"), CInt(dtr_fila.Item("id")))
            ndo_nodo.SelectAction = TreeNodeSelectAction.Expand
            ndo_nodo.ShowCheckBox = True
            ' Filtering on this row's id tests whether the node has children; s_cargarItemsNodo
            ' sets the filter again itself.
            dtv_categorias.RowFilter = "id_categoria=" & dtr_fila.Item("id")
            ndo_nodo.SelectAction = TreeNodeSelectAction.Select
            If dtv_categorias.ToTable.Rows.Count > 0 Then
                Me.s_cargarItemsNodo(ndo_nodo, dtv_categorias, CType(dtr_fila.Item("id"), Integer))
            Else
                ndo_nodo.PopulateOnDemand = False
            End If
            ndo_nodo.Expand()
            Me.trv_categorias.Nodes.Add(ndo_nodo)
        Next
    End Sub
    Private Sub s_enlazarArbol()

        Dim dtv_reporteCategorias As New DataView(rep_reporte_categoria.f_dttrep_reporte_categorias(" active =1 and id_reporte= " & Me.a_int_idRegistro, "", "", web.f_str_empresaActual))

        dtv_reporteCategorias.RowStateFilter = DataViewRowState.CurrentRows
        ' Checks come only from the database, so this call also discards check marks the user
        ' changed but did not save.
        s_buscar(Me.trv_categorias.Nodes, dtv_reporteCategorias)
    End Sub
    Private Sub s_buscar(ByVal p_trc As TreeNodeCollection, ByVal p_dtv As DataView)
        For Each nde_nodo As TreeNode In p_trc
            p_dtv.RowFilter = "id_categoria=" & nde_nodo.Value
            ' Assigned is set both ways, so nodes without an active assignment are unchecked, at
            ' every depth.
            nde_nodo.Checked = (p_dtv.ToTable.Rows.Count > 0)
            If nde_nodo.ChildNodes.Count > 0 Then
                s_buscar(nde_nodo.ChildNodes, p_dtv)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Recurses one level per call and expects the parent links to form a tree, since a cycle of
    ''' parent ids would never reach a row without children.
    ''' </summary>
    Private Sub s_cargarItemsNodo(ByRef p_obj_nodo As TreeNode, ByVal p_dtv As DataView, ByVal p_int_id As Integer)
        Dim ndo_nodo As TreeNode = Nothing
        p_dtv.RowFilter = "id_categoria=" & p_int_id
        Dim dtr_fila As DataRow
        For Each dtr_fila In p_dtv.ToTable.Rows
            ndo_nodo = New TreeNode(dtr_fila.Item("categoria"), CInt(dtr_fila.Item("id")))
            ndo_nodo.SelectAction = TreeNodeSelectAction.Select
            ndo_nodo.ShowCheckBox = True
            p_dtv.RowFilter = "id_categoria=" & dtr_fila.Item("id")
            If p_dtv.ToTable.Rows.Count > 0 Then
                Me.s_cargarItemsNodo(ndo_nodo, p_dtv, CType(dtr_fila.Item("id"), Integer))
            End If
            p_obj_nodo.ChildNodes.Add(ndo_nodo)
        Next
    End Sub

    Private Sub s_cargarCategorias(ByVal p_int_reporte As Integer)
        Me.s_llenarArbolCategorias()
        s_enlazarArbol()
        Me.s_cargarRutas()
    End Sub
    Private Sub s_cargarRutas()
        Dim rutas As String = ""
        Dim dtv_categorias As New DataView(rep_categoria.f_dttrep_categorias("", "id_categoria asc", "", web.f_str_empresaActual))

        Dim nde_nodo As TreeNode
        ' Each path is followed by a line-break tag so the label shows one path per line.
        For Each nde_nodo In Me.trv_categorias.CheckedNodes
            rutas &= f_str_establecesRuta(CInt(nde_nodo.Value), dtv_categorias) & "</br>"
        Next
        Me.lbl_ruta.Text = rutas
    End Sub
    ''' <summary>
    ''' Climbs parent links to build the path; for example, category 7 with parent 3 whose parent is
    ''' 0 yields "A/B", where A names 3 and B names 7. An id not in the table gives an empty string.
    ''' </summary>
    Private Function f_str_establecesRuta(ByVal p_int_categoria As Integer, p_dtv As DataView) As String
        p_dtv.RowStateFilter = DataViewRowState.CurrentRows
        Dim ruta As String = ""
        p_dtv.RowFilter = "id=" & p_int_categoria
        If p_dtv.ToTable.Rows.Count > 0 Then
            If CType(p_dtv.ToTable.Rows(0).Item("id_categoria"), Integer) > 0 Then
                ruta = f_str_establecesRuta(CType(p_dtv.ToTable.Rows(0).Item("id_categoria"), Integer), p_dtv)
                ' The recursive call changed the shared filter, so it is reset to this category
                ' before its name is read.
                p_dtv.RowFilter = "id=" & p_int_categoria
            End If
            If ruta <> "" Then
                ruta &= "/" & p_dtv.ToTable.Rows(0).Item("categoria")
            Else
                ruta = p_dtv.ToTable.Rows(0).Item("categoria")
            End If
        End If
        Return ruta
    End Function

    Private Function f_str_registrarReporteCategorias(p_arr_categorias As ArrayList, p_int_usuario As Integer, p_str_eid As String, p_str_uid As String) As String
        Dim mensaje As String = ""
        Dim bitacora As String = ""
        ' Active rows for every report of the company are loaded once, and each lookup below adds
        ' the report id to the filter.
        Dim dtv_reporteCategorias As New DataView(rep_reporte_categoria.f_dttrep_reporte_categorias(" active =1 ", "", "", p_str_eid))
        dtv_reporteCategorias.RowStateFilter = DataViewRowState.CurrentRows
        ' The list holds node values as strings, and each is converted to Integer by the loop
        ' variable.
        For Each int_categoria As Integer In p_arr_categorias
            dtv_reporteCategorias.RowFilter = "id_categoria=" & int_categoria & " and id_reporte=" & Me.a_int_idRegistro
            If dtv_reporteCategorias.ToTable.Rows.Count = 0 Then
                Dim obj_reporteCategoria As New rep_reporte_categoria(p_int_usuario)
                obj_reporteCategoria.a_int_id_categoria = int_categoria
                obj_reporteCategoria.a_int_id_reporte = Me.a_int_idRegistro
                obj_reporteCategoria.a_str_reporte_categoria = ""
                obj_reporteCategoria.a_bol_active = True
                ' Only the last call's message is kept.
                mensaje = obj_reporteCategoria.f_strInsertar(p_str_uid, p_str_eid, Nothing)
            End If
            ' Collects a leading-comma list such as ",3,7", which becomes "3,7" once the first
            ' character is removed.
            bitacora &= "," & int_categoria
        Next
        ' With nothing checked the list is empty, so every active assignment of the report is deactivated.
        If bitacora.Contains(",") Then
            bitacora = bitacora.Remove(0, 1)
            ' With categories 3 and 7 checked on report 5 the filter is "id_categoria not in(3,7)
            ' and id_reporte=5"; rows inserted above are absent because the view was filled before
            ' the inserts.
            dtv_reporteCategorias.RowFilter = "id_categoria not in(" & bitacora & ")  and id_reporte=" & Me.a_int_idRegistro
        Else
            dtv_reporteCategorias.RowFilter = "id_reporte=" & Me.a_int_idRegistro
        End If
        Dim dtr_fila As DataRow
        For Each dtr_fila In dtv_reporteCategorias.ToTable.Rows
            ' Each remaining row is loaded by its id and saved as inactive, not removed.
            Dim obj_reporteCategoria As New rep_reporte_categoria(CType(dtr_fila.Item("id"), Integer), p_int_usuario)
            obj_reporteCategoria.a_bol_active = False
            mensaje = obj_reporteCategoria.f_strActivar(Nothing)
        Next
        ' Returns the message from the last insert or deactivation, or an empty string when
        ' neither ran.
        Return mensaje
    End Function
    Private Function f_arr_categorias() As ArrayList
        Dim arl_categorias As New ArrayList
        For Each nde_nodo As TreeNode In Me.trv_categorias.CheckedNodes
            arl_categorias.Add(nde_nodo.Value)
        Next
        Return arl_categorias
    End Function
    Private Sub s_mostrarPopup(p_str_registro As String)
        Dim form As FormularioASPX = Me.Page
        form.popup.a_str_control = "/rep/pop_categoria.ascx"
        form.popup.a_str_titulo = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "tituloCampo")
        form.popup.a_str_parametro = p_str_registro
        form.popup.a_bol_abreDesdeTab = True
        form.popup.a_bol_mostrarSAMM = True
        form.popup.a_bol_visible = True
    End Sub

    Protected Sub btn_aceptar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles btn_aceptar.Click

        ' Saves first, then rereads the assignments so the checks and paths match what was stored.
        Me.lbl_mensaje.Text = f_str_registrarReporteCategorias(f_arr_categorias, web.f_int_usuarioActual, web.f_str_empresaActual, web.f_str_licencia(True))
        Me.s_enlazarArbol()
        Me.s_cargarRutas()
    End Sub

    Protected Sub trv_categorias_SelectedNodeChanged(sender As Object, e As EventArgs) Handles trv_categorias.SelectedNodeChanged
        Dim dtv_reporteCategorias As New DataView(rep_reporte_categoria.f_dttrep_reporte_categorias(" active =1 and id_reporte= " & Me.a_int_idRegistro, "", "", web.f_str_empresaActual))
        dtv_reporteCategorias.RowStateFilter = DataViewRowState.CurrentRows
        Dim nde_nodo As TreeNode = Me.trv_categorias.SelectedNode
        ' A node checked on screen but not yet saved has no active row, so it opens no popup.
        If nde_nodo.Checked Then
            dtv_reporteCategorias.RowFilter = "id_categoria=" & nde_nodo.Value
            If dtv_reporteCategorias.ToTable.Rows.Count > 0 Then
                Me.s_mostrarPopup(dtv_reporteCategorias.ToTable.Rows(0).Item("id"))
            End If
        End If
        nde_nodo = Nothing

    End Sub

End Class
End Namespace
