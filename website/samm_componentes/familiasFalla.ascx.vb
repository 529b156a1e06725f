' Shows the gen_familia hierarchy as a checkbox tree and saves which families are linked to one
' failure (falla). s_enlazar stores the failure id and loads the family table into a_dtt_familia.
' On the first bind it builds the root nodes; on later binds it rechecks the existing nodes from
' the stored links. Child levels are built lazily through TreeNodePopulate, which reads
' a_dtt_familia, so Page_Init reloads that table on postbacks. btn_aceptar sends the ids of all
' checked nodes for the failure and then rebinds.
Imports samm_logica
Imports capadatos
Imports capadatos.samm_datos
Imports System.Web.UI
Imports website.samm_web
Imports System.Web.UI.WebControls

Namespace samm_componentes
Partial Class controles_equ_inc_familiasFalla
    Inherits Componente

    '************************************************************************************************
    'Strcutura utilizada por la tabla para extender el arbol y problema de rendimiento del control
    '************************************************************************************************
    Private a_dtt_familia As DataTable

    ''' <summary>
    ''' Fields are not kept between requests, so without this reload a node expanded on a postback
    ''' would be built from a Nothing table. This reload passes an empty company argument, unlike
    ''' s_enlazar.
    ''' </summary>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        If IsPostBack Then
            a_dtt_familia = samm_datos.gen_familia.f_dttgen_familias("", "", "", "")
        End If
    End Sub

    Protected Sub btn_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_aceptar.Click
        Dim ludt_ot As New equ_familia_falla(0, web.f_int_usuarioActual)
        ' The checked ids come from f_intV_crearLista; the rebind below then redraws the checks
        ' from what was stored.
        ludt_ot.f_str_actualizarXfalla(f_intV_crearLista, a_int_idRegistro, web.f_str_empresaActual("gen_familia"), web.f_str_licencia(True))

        Me.s_enlazar(a_int_idRegistro)
    End Sub

    Protected Sub s_enlazarNodo(sender As Object, e As TreeNodeEventArgs) Handles trv_familia.TreeNodePopulate
        Dim llng_cont As Short
        ' Builds the expanded node's children from the rows whose id_familia equals the node's id.
        llng_cont = s_crearfamilia(e.Node.ChildNodes, e.Node.Value, a_dtt_familia)

        ' Only nodes that turn out to have children get expand-on-click; leaves keep SelectAction
        ' None.
        If llng_cont > 0 Then
            e.Node.SelectAction = System.Web.UI.WebControls.TreeNodeSelectAction.Expand
        End If
    End Sub

    Public Overrides Sub s_enlazar(ByVal p_int_idfalla As Integer)
        '*****************************************************************************
        'Genera una lista de componentes y marca los que se asociaron con la falla
        '*****************************************************************************
        a_int_idRegistro = p_int_idfalla
        a_dtt_familia = samm_datos.gen_familia.f_dttgen_familias("", "", "", web.f_str_empresaActual("gen_familia"))

        Dim lseg_seguridad As Seguridad
        lseg_seguridad = New Seguridad
        lseg_seguridad.s_setPermisos(CType(web.f_str_rolActual, Integer))

        ' The import button is shown only if the current role has the "compartir" permission on
        ' gen_familia.
        btn_importar.Visible = lseg_seguridad.f_bln_tienePermiso("gen_familia", "compartir")
        CType(btn_importar, Global.System.Web.UI.WebControls.ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('equ_familia_falla','com');return false;"

        Dim ldtt_datos As DataTable
        ' An empty tree means this is the first bind, so the roots (id_familia=0) are built with
        ' their checks. Otherwise the tree already exists and only its checks are refreshed.
        If trv_familia.Nodes.Count = 0 Then
            s_crearfamilia(trv_familia.Nodes, 0, a_dtt_familia)
        Else
            Dim ltec_equipofallas As equ_falla
            ltec_equipofallas = New equ_falla(a_int_idRegistro, web.f_int_usuarioActual)
            ldtt_datos = ltec_equipofallas.f_dtt_familia_fallas(web.f_str_empresaActual("gen_familia"))

            s_actualizarfamilia(trv_familia.Nodes, ldtt_datos)
        End If

    End Sub

    ''' <summary>
    ''' Returns the number of nodes added, because the For loop leaves llng_elem at Count: 3 child
    ''' rows give 3, and no rows give 0.
    ''' </summary>
    Private Function s_crearfamilia(ByVal p_tnc_nodos As TreeNodeCollection, ByVal p_int_value As Integer, ByVal p_dtt_menu As DataTable) As Short
        '***************************************************************************************
        'Se llena el componente con los nodos que vuelve
        '***************************************************************************************
        Dim p_dtw_menu As New DataView(p_dtt_menu, "id_familia=" & p_int_value, "", DataViewRowState.CurrentRows)
        Dim lnd_Node As TreeNode
        Dim llng_elem, llng_padre As Short

        Dim ldtt_familiaFalla As DataTable
        Dim ltec_equipofallas As New equ_falla(a_int_idRegistro, web.f_int_usuarioActual)
        ' The failure's links are fetched with an empty company argument, once per call, and
        ' compared against every new node.
        ldtt_familiaFalla = ltec_equipofallas.f_dtt_familia_fallas("")

        For llng_elem = 0 To p_dtw_menu.Count - 1
            '***********************************************
            'Creando Nodo actual
            '***********************************************
            lnd_Node = New TreeNode(p_dtw_menu.Item(llng_elem).Item("familia"), p_dtw_menu.Item(llng_elem).Item("id"))

            '***********************************************
            'No se ejecuta Postback en el nodo
            '***********************************************
            lnd_Node.SelectAction = TreeNodeSelectAction.None

            '***********************************************
            'Carga dinámica de nodos
            '***********************************************
            lnd_Node.PopulateOnDemand = True
            lnd_Node.Expand()
            ' The node ends collapsed, so its children are built only when the user expands it.
            lnd_Node.Collapse()

            '******************************************************************
            'Se identifica si el nodo actual hace parte de las areas asignadas 
            '******************************************************************
            For llng_padre = 0 To ldtt_familiaFalla.Rows.Count - 1
                ' A node is checked when any active link row carries its id.
                If lnd_Node.Value = ldtt_familiaFalla.Rows(llng_padre).Item("id_familia") And ldtt_familiaFalla.Rows(llng_padre).Item("active") Then
                    lnd_Node.Checked = True
                End If
            Next

            p_tnc_nodos.Add(lnd_Node)
        Next

        Return llng_elem
    End Function

    Private Function f_intV_crearLista() As Integer()
        '****************************************************************
        'Función encargada de obtener los nodos que se habian seleccionado 
        '****************************************************************
        Dim lintV_elem As Integer()

        ' ReDim to (0) followed by shrinking to UBound-1 leaves an empty array with upper bound
        ' -1. Each checked node then grows it by one, so two checked nodes give a length-2 array.
        ReDim lintV_elem(0)
        ReDim Preserve lintV_elem(UBound(lintV_elem) - 1)

        Dim lnd_nodo As TreeNode
        For Each lnd_nodo In trv_familia.CheckedNodes
            ReDim Preserve lintV_elem(UBound(lintV_elem) + 1)
            ' Node values are strings and are converted implicitly to Integer here.
            lintV_elem(UBound(lintV_elem)) = lnd_nodo.Value
        Next

        Return lintV_elem
    End Function

    ''' <summary>
    ''' Walks the tree depth-first. Only children that have already been populated are visited,
    ''' since unexpanded nodes have no ChildNodes yet.
    ''' </summary>
    Public Sub s_actualizarfamilia(ByVal p_tnc_nodos As TreeNodeCollection, ByVal p_dtt_familia As DataTable)
        Dim n As TreeNode
        Dim anode As DataRow

        ''se descendiende en los menus para seleccionar los que habia seleccionado, si ano existe en la bd, pues se marcan
        For Each n In p_tnc_nodos
            ' Unchecking first clears links removed from the database; the first active match
            ' checks the node and stops the row scan.
            n.Checked = False
            For Each anode In p_dtt_familia.Rows
                If n.Value = anode.Item("id_familia") And anode.Item("active") Then
                    n.Checked = True
                    Exit For
                End If
            Next
            s_actualizarfamilia(n.ChildNodes, p_dtt_familia)
        Next n
    End Sub

End Class
End Namespace
