' Manages the equipment and equipment versions linked to a replacement record, shown as a tree of
' equipment nodes with version leaves. When a record is bound, its active link rows are loaded
' into m_dtt_equipos, sorted by equipment, and each equipment becomes a root node that fills its
' version leaves on demand. Leaves whose version id appears in those rows for that equipment are
' checked. Picking equipment in the multiple-search control inserts version-less links and rebinds
' the tree. The accept button sends every checked version/equipment pair to the data layer, which
' updates the record's links.
Imports capadatos
Imports samm_logica
Imports website.samm_web
Imports System.Web.UI.WebControls

Namespace samm_componentes
Public Class controles_cat_inc_modelosReemplazo
    Inherits Componente

#Region " Variables "
    ''' <summary>
    ''' Holds the link rows of the current replacement record. It can be Nothing when a node is
    ''' filled on a later request, so the populate handler reloads it on demand.
    ''' </summary>
    Private m_dtt_equipos As DataTable
#End Region

#Region " Propiedades "
    Protected WithEvents bus_multiple As website.samm_controles.controles_general_busquedaAvanzadaMultiple
    Protected WithEvents trv_equipos As System.Web.UI.WebControls.TreeView
    Protected WithEvents bti_aceptar As controles.BotonImagen


#End Region

#Region "Método eventos"

    Protected Sub bus_multiple_seleccionar(ByVal sender As Object, ByVal e As EventArgs) Handles bus_multiple.seleccionar
        s_agregarEquiposArbol(bus_multiple.ValorSeleccionado, True)
    End Sub
    Protected Sub trv_equipos_TreeNodePopulate(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.TreeNodeEventArgs) Handles trv_equipos.TreeNodePopulate
        ' The node's value has the form "equipmentId_e". The version leaves are built first so
        ' that s_enlazarVersiones has nodes to check.
        s_crearHojas(e.Node.ChildNodes, e.Node.Value)
        If m_dtt_equipos Is Nothing Then
            m_dtt_equipos = samm_datos.cat_reemplazo_catalogo_equipo.f_dttcat_reemplazo_catalogo_equipos("active=1 and id_reemplazo=" & a_int_idRegistro, "[id_equipo]", "id_versionequipo,cat_versionequipo_versionequipo,[id_catalogo.equipo] as id_equipo,[cat_catalogo.equipo_catalogo.equipo] as equipo", web.f_str_empresaActual("cat_reemplazo"))
        End If
        ' Split("_")(0) takes the equipment id from the node value, so "5_e" gives 5.
        s_enlazarVersiones(e.Node.Value.Split("_")(0), e.Node.ChildNodes)
    End Sub
    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        s_guardar()
    End Sub

#End Region

    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)
        If p_id > 0 Then
            ' Clearing the tree first means rebinding after new equipment is added never
            ' duplicates root nodes.
            trv_equipos.Nodes.Clear()
            ' Rows are sorted by id_equipo, and s_crearRaiz depends on that order.
            m_dtt_equipos = samm_datos.cat_reemplazo_catalogo_equipo.f_dttcat_reemplazo_catalogo_equipos("active=1 and id_reemplazo=" & a_int_idRegistro, "[id_equipo]", "id_versionequipo,cat_versionequipo_versionequipo,[id_catalogo.equipo] as id_equipo,[cat_catalogo.equipo_catalogo.equipo] as equipo", web.f_str_empresaActual("cat_reemplazo"))
            s_crearArbol()
        End If
    End Sub

    Private Sub s_crearArbol()
        s_crearRaiz(m_dtt_equipos)
        s_enlazarArbol()
    End Sub
    Private Sub s_crearRaiz(ByVal p_dtt As DataTable)
        Dim l_int_idEquipo As Integer = -1

        For Each l_dtr_registro As DataRow In p_dtt.Rows
            ' Only the first row of each run of the same equipment creates a node. For example,
            ' rows with equipment 3, 3, 7 give two nodes, 3_e and 7_e. This works only because the
            ' rows are sorted.
            If l_dtr_registro("id_equipo") <> l_int_idEquipo Then
                Dim l_nod_equipo As New TreeNode(l_dtr_registro("equipo"), l_dtr_registro("id_equipo") & "_e")
                l_nod_equipo.SelectAction = TreeNodeSelectAction.Expand
                l_nod_equipo.PopulateOnDemand = True
                l_nod_equipo.Expand()
                trv_equipos.Nodes.Add(l_nod_equipo)
                l_int_idEquipo = l_dtr_registro("id_equipo")
            End If
        Next
    End Sub
    Private Sub s_crearHojasDos(ByVal p_tnc_nodos As TreeNodeCollection, ByVal p_int_idEquipo As String)
        Dim l_int_equipo As Integer
        l_int_equipo = CInt(p_int_idEquipo.Split("_")(0))
        Dim l_dtr As New DataView(m_dtt_equipos, "id_equipo=" & l_int_equipo, "", DataViewRowState.CurrentRows)
        Dim l_dtt_equipo As DataTable = l_dtr.ToTable()
        For Each l_dtr_registro As DataRow In l_dtt_equipo.Rows
            ' Rows with version "0" are version-less links and produce no leaf here.
            If l_dtr_registro("id_versionequipo") <> "0" Then
                Dim l_nod_nodo As New TreeNode(l_dtr_registro("cat_versionequipo_versionequipo"), l_dtr_registro("id_versionequipo") & "_v")
                l_nod_nodo.SelectAction = TreeNodeSelectAction.None
                p_tnc_nodos.Add(l_nod_nodo)
            End If
        Next
    End Sub
    Private Sub s_crearHojas(ByVal p_tnc_nodos As TreeNodeCollection, ByVal p_str_idEquipo As String)
        Dim l_int_equipo As Integer
        l_int_equipo = CInt(p_str_idEquipo.Split("_")(0))
        ' Lists every version of the equipment from the catalog, not just the linked ones, so the
        ' user can check any of them.
        Dim l_dtt_equipos As DataTable = samm_datos.cat_versionEquipo.f_dttcat_versionEquipos("[id_catalogo.equipo]=" & l_int_equipo, "", "id,versionequipo", web.f_str_empresaActual("cat_reemplazo"))
        For Each l_dtr_registro As DataRow In l_dtt_equipos.Rows
            ' Leaf values have the form "versionId_v_equipmentId", for example "12_v_5". This
            ' three-part form is what f_intV_version looks for.
            Dim l_nod_nodo As New TreeNode(l_dtr_registro("versionequipo"), l_dtr_registro("id") & "_v_" & l_int_equipo)
            l_nod_nodo.SelectAction = TreeNodeSelectAction.None
            p_tnc_nodos.Add(l_nod_nodo)
        Next
    End Sub

    Private Sub s_agregarEquiposArbol(ByVal p_str_seleccionados As String, Optional p_bol_enlazar As Boolean = True)
        Dim l_obj_reemplazoEquipo As New samm_datos.cat_reemplazo_catalogo_equipo(web.f_int_usuarioActual)
        ' The selection is a comma-separated list of equipment ids. Each id becomes one active
        ' link row.
        Dim l_str_equipos() As String = p_str_seleccionados.Split(",")
        For Each l_equipo In l_str_equipos
            l_obj_reemplazoEquipo.a_bol_active = True
            l_obj_reemplazoEquipo.a_int_id_catalogo_equipo = l_equipo
            l_obj_reemplazoEquipo.a_int_id_reemplazo = a_int_idRegistro
            ' Version "0" marks a link to the equipment as a whole, without a specific version.
            l_obj_reemplazoEquipo.a_int_id_versionEquipo = "0"
            l_obj_reemplazoEquipo.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("cat_reemplazo"), Nothing)
        Next
        If p_bol_enlazar Then
            ' Rebinding reloads the link rows, so newly added equipment shows up as root nodes.
            s_enlazar(a_int_idRegistro)
        End If
    End Sub
    Private Sub s_agregarVersionArbol(ByVal p_int_version As Integer, ByVal p_int_equipo As Integer)
        Dim l_obj_reemplazoEquipo As New samm_datos.cat_reemplazo_catalogo_equipo(web.f_int_usuarioActual)
        l_obj_reemplazoEquipo.a_bol_active = True
        l_obj_reemplazoEquipo.a_int_id_catalogo_equipo = p_int_equipo
        l_obj_reemplazoEquipo.a_int_id_reemplazo = a_int_idRegistro
        l_obj_reemplazoEquipo.a_int_id_versionEquipo = p_int_version
        l_obj_reemplazoEquipo.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("cat_reemplazo"), Nothing)
    End Sub

    Private Sub s_guardar()
        Dim l_obj_reemplazos As New samm_datos.cat_reemplazo_catalogo_equipo(web.f_int_usuarioActual)
        l_obj_reemplazos.f_str_actualizarXVersionXReemplazo(f_intV_version(), a_int_idRegistro, web.f_str_empresaActual("cat_reemplazo"), web.f_str_licencia(True))
    End Sub
    Private Function f_intV_version() As Integer(,)
        ' Row 0 holds version ids and row 1 holds equipment ids, one column per pair. Only the
        ' last dimension can grow with ReDim Preserve, which is why pairs are stored as columns.
        ' With nothing checked, the array keeps its single column of zeros.
        Dim l_intV_versiones(1, 0) As Integer
        Dim i As Integer = 0

        For Each n As TreeNode In trv_equipos.CheckedNodes
            Dim l_str_nodo As String
            l_str_nodo = n.Value
            ' Only values with three parts are collected. For example, "12_v_5" stores 12 in row 0
            ' and 5 in row 1 of column i.
            If l_str_nodo.Split("_").Length = 3 Then
                ReDim Preserve l_intV_versiones(1, i)
                l_intV_versiones(0, i) = CInt(l_str_nodo.Split("_")(0))
                l_intV_versiones(1, i) = CInt(l_str_nodo.Split("_")(2))
                i += 1
            End If
        Next
        Return l_intV_versiones
    End Function
    Private Sub s_enlazarArbol()
        For Each l_equipo As TreeNode In trv_equipos.Nodes
            ' Each root value such as "7_e" gives equipment 7, whose existing child leaves are
            ' then checked against the saved rows.
            s_enlazarVersiones(l_equipo.Value.Split("_")(0), l_equipo.ChildNodes)
        Next
    End Sub
    Private Sub s_enlazarVersiones(ByVal p_int_id As Integer, ByVal p_tnc As TreeNodeCollection)
        ' Narrows the cached link rows to the given equipment before matching versions.
        Dim l_dtr As New DataView(m_dtt_equipos, "id_equipo=" & p_int_id, "", DataViewRowState.CurrentRows)
        Dim l_dtt_version As DataTable = l_dtr.ToTable()
        For Each nodo As TreeNode In p_tnc
            ' The first part of a leaf value is its version id. A leaf is checked when any row for
            ' that equipment has the same id_versionequipo, and it is never unchecked here.
            Dim l_int_id_version As Integer = nodo.Value.Split("_")(0)
            For Each l_dtr_registro As DataRow In l_dtt_version.Rows
                If (l_int_id_version = l_dtr_registro("id_versionequipo")) Then
                    nodo.Checked = True
                End If
            Next
        Next
    End Sub

End Class

End Namespace
