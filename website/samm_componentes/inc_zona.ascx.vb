' Shows the zone hierarchy as a tree that fills on demand: a root with value 0 is created, and on
' TreeNodePopulate each node gets the zones whose id_zona equals its id. s_enlazar runs the normal
' mode, which parses a_str_filtro into the m_* filter fields, bolds matching nodes and keeps them
' expanded. A first load with a registered query-string filter runs search mode instead, marking
' matches with a CSS class. Clicking a node stores its id, depth, travel time and leaf flag in
' ViewState, locks that node and raises seleccionar.
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_gen_inc_zona
    Inherits Componente

    Private m_dtt_zona As DataTable
    Private m_dtt_zonasEncontradas As DataTable
    Private m_str_zonaFiltro As String = ""
    Private m_str_codigoFiltro As String = ""
    Private m_int_idZonaFiltro As Integer = 0
    Private m_int_nivelFiltro As Integer = 0
    Private m_dbl_tiempoDesplazamiento As Double = 0
    Private m_str_filtrados As New ArrayList
    ''' <summary>
    ''' Picks the node builder in s_enlazarNodo; only Page_Load's search branch sets it to True.
    ''' </summary>
    Private m_bol_arbolBusqueda As Boolean = False
    ''' <summary>
    ''' Backed by ViewState so the value survives postbacks; an empty entry reads back as 0.
    ''' </summary>
    Private Property a_int_idNivelSeleccionado As Integer
        Set(value As Integer)
            ViewState("a_int_idNivelSeleccionado") = value
        End Set
        Get
            Return ViewState("a_int_idNivelSeleccionado")
        End Get
    End Property
    Private Property a_dbl_tiempoDesplazamiento As Double
        Set(value As Double)
            ViewState("a_dbl_tiempoDesplazamiento") = value
        End Set
        Get
            Return ViewState("a_dbl_tiempoDesplazamiento")
        End Get
    End Property


    ''' <summary>
    ''' Nodes at tree depth a_int_nivelXDefecto + 1 get the trv_zona class in s_crearNodos.
    ''' </summary>
    Private Property a_int_nivelXDefecto As Integer
        Set(value As Integer)
            ViewState("a_int_nivelXDefecto") = value
        End Set
        Get
            Return ViewState("a_int_nivelXDefecto")
        End Get
    End Property

    Public Property a_str_filtro As String
        Set(value As String)
            ViewState("a_str_filtroGrillaPrincipal") = value
        End Set
        Get
            Return ViewState("a_str_filtroGrillaPrincipal")
        End Get
    End Property

    Public Property a_bol_nodoHoja As Boolean
        Set(value As Boolean)
            ViewState("a_bol_nodoHoja") = value
        End Set
        Get
            Return CBool(ViewState("a_bol_nodoHoja"))
        End Get
    End Property

    Public Event seleccionar As System.EventHandler

    Protected Overridable Sub OnSeleccionar(ByVal e As EventArgs)
        RaiseEvent seleccionar(Me, e)
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            ' A non-empty registered filter for query key f turns on search mode: all zones fill
            ' the tree and the filter picks the matches. The company is passed only when gen_zona
            ' is multi-company.
            If Not f_str_filtroRegistrado(Request.QueryString("f")) = "" Then
                m_dtt_zona = gen_zona.f_dttgen_zonas("", "", "id, zona, id_zona", IIf(Aplicacion.f_bol_tablaMultiempresa("gen_zona"), f_str_empresaActual, ""))
                m_dtt_zonasEncontradas = gen_zona.f_dttgen_zonas(f_str_filtroRegistrado(Request.QueryString("f")), "", "id, zona, id_zona", IIf(Aplicacion.f_bol_tablaMultiempresa("gen_zona"), f_str_empresaActual, ""))
                m_bol_arbolBusqueda = True
                Call s_crearArbol()
                ' A single match is selected at once by raising seleccionar with its id.
                If m_dtt_zonasEncontradas.Rows.Count = 1 Then
                    Call OnSeleccionar(New CommandEventArgs("seleccionar", m_dtt_zonasEncontradas.Rows(0)("id")))
                End If
            Else
                m_bol_arbolBusqueda = False
            End If
        End If
    End Sub
    Protected Sub trv_SelectedNodeChanged(ByVal sender As Object, e As EventArgs) Handles trv.SelectedNodeChanged
        Dim l_dtt_zona As DataTable
        ' Solo el clic en un nodo (Mono también lo lanza al agregar al árbol el nodo ya elegido en s_crearNodos).
        If Request.Form("__EVENTTARGET") <> trv.UniqueID Then Exit Sub
        a_int_idRegistro = trv.SelectedNode.Value
        ' The root has value 0, so clicking it skips the lookup, but the expansion is still reset
        ' below.
        If a_int_idRegistro > 0 Then

            l_dtt_zona = gen_zona.f_dttgen_zonas("id=" & trv.SelectedNode.Value, "", "tiempoDesplazamiento", IIf(Aplicacion.f_bol_tablaMultiempresa("gen_zona"), f_str_empresaActual, ""))
            a_int_idNivelSeleccionado = trv.SelectedNode.Depth
            If l_dtt_zona.Rows.Count > 0 Then
                ' Travel time is read again for the clicked id and falls back to 0 when no row
                ' returns.
                a_dbl_tiempoDesplazamiento = l_dtt_zona.Rows(0)("tiempoDesplazamiento")
            Else
                a_dbl_tiempoDesplazamiento = 0
            End If

            ' Leaf status counts only the children already in the tree at this moment.
            If CBool(trv.SelectedNode.ChildNodes.Count = 0) Then
                a_bol_nodoHoja = True
            Else
                a_bol_nodoHoja = False
            End If
            ' Every other node becomes clickable again while the clicked one gets no select
            ' action, so only one node is locked at a time.
            Call s_hablilitarNodos(trv.Nodes)
            trv.SelectedNode.SelectAction = TreeNodeSelectAction.None
            ' Handlers get a CommandEventArgs named seleccionar whose argument is the node value,
            ' the zone id as text.
            Call OnSeleccionar(New CommandEventArgs("seleccionar", trv.SelectedNode.Value))

        End If
        Call s_ocultarInnecesarios()

    End Sub

    Protected Sub s_enlazarNodo(ByVal sender As Object, ByVal e As TreeNodeEventArgs) Handles trv.TreeNodePopulate
        ' Un nodo que se abre después (llamada del cliente o envío) llega sin las zonas que cargó s_enlazar.
        If m_dtt_zona Is Nothing Then m_dtt_zona = gen_zona.f_dttgen_zonas("", "", "id, zona, id_zona", IIf(Aplicacion.f_bol_tablaMultiempresa("gen_zona"), f_str_empresaActual, ""))
        If m_bol_arbolBusqueda Then
            Call s_crearNodosBusqueda(e.Node.ChildNodes, e.Node.Value)
        Else
            Call s_crearNodos(e.Node.ChildNodes, e.Node.Value)
        End If
    End Sub

    Public Overrides Sub s_enlazar(p_int_id As Integer)
        MyBase.s_enlazar(p_int_id)
        'obtener data de todas las zona
        m_dtt_zona = gen_zona.f_dttgen_zonas("", "", "id, zona, id_zona", IIf(Aplicacion.f_bol_tablaMultiempresa("gen_zona"), f_str_empresaActual, ""))
        ' The filter fields and the configured level are set before the tree is built because
        ' s_crearNodos reads them while filling nodes.
        Call s_establecerVariablesFiltro()
        Call s_inicializarControles()
        Call s_crearArbol()
        Call s_ocultarInnecesarios()

        ' Opens the path to every bolded node on top of the selection path, so all filter matches
        ' stay visible.
        For Each l_str_path As String In m_str_filtrados
            Call s_ocultarInnecesariosFiltro(l_str_path)
        Next

    End Sub

    Private Sub s_crearArbol()
        Dim l_trn_nodo As TreeNode

        ' Mono deja elegido el nodo quitado al vaciar el árbol (.NET lo suelta) y s_ocultarInnecesarios no hallaba su ruta.
        If trv.SelectedNode IsNot Nothing Then trv.SelectedNode.Selected = False
        trv.Nodes.Clear()
        If trv.Nodes.Count = 0 Then

            ' The fixed root has value 0, so its children are the zones whose id_zona is 0.
            l_trn_nodo = New TreeNode("zona", "0")
            l_trn_nodo.SelectAction = TreeNodeSelectAction.Select
            l_trn_nodo.PopulateOnDemand = True
            l_trn_nodo.Expand()
            trv.Nodes.Add(l_trn_nodo)
        End If
    End Sub

    Private Sub s_establecerVariablesFiltro()
        Dim l_str_filtro() As String
        ' Terms are split on " and " and matched by substring, so id_zona and zona_codigo must be
        ' tested before plain zona. For "zona like '%nor%' and nivel=2" this sets m_str_zonaFiltro
        ' to "nor" and m_int_nivelFiltro to 2; terms matching no key are ignored.
        l_str_filtro = Split(a_str_filtro, " and ")
        For Each l_str As String In l_str_filtro
            If l_str.Contains("id_zona") Then
                m_int_idZonaFiltro = CInt(l_str.Split("=")(1))
            ElseIf l_str.Contains("zona_codigo") Then
                m_str_codigoFiltro = l_str.Split("%")(1)
            ElseIf l_str.Contains("tiempoDesplazamiento") Then
                ' Val takes the leading number after =, so "tiempoDesplazamiento=1.5" gives 1.5.
                m_dbl_tiempoDesplazamiento = Val(l_str.Split("=")(1))
            ElseIf l_str.Contains("nivel") Then
                m_int_nivelFiltro = CInt(l_str.Split("=")(1))
            ElseIf l_str.Contains("zona") Then
                m_str_zonaFiltro = l_str.Split("%")(1)
            End If
        Next
    End Sub

    Private Sub s_crearNodos(ByVal p_tnc_nodos As TreeNodeCollection, p_int_value As Integer)
        Dim i As Int16
        Dim l_dvw As DataView
        Dim l_gen_zona As gen_zona
        Dim l_trn_nodo As TreeNode
        Dim l_bol_filtro As Boolean
        Dim l_bol_campos As Boolean

        ' Children are the current rows whose id_zona equals the parent's value.
        l_dvw = New DataView(m_dtt_zona, "id_zona=" & p_int_value, "", DataViewRowState.CurrentRows)
        For i = 0 To l_dvw.Count - 1
            l_trn_nodo = New TreeNode(l_dvw(i)("zona"), l_dvw(i)("id"))
            l_trn_nodo.SelectAction = TreeNodeSelectAction.Select
            l_trn_nodo.PopulateOnDemand = True
            l_trn_nodo.Expand()
            ' Only the node of the current record is selected and stays expanded; its siblings are
            ' collapsed.
            If l_trn_nodo.Value = a_int_idRegistro Then
                l_trn_nodo.Select()
            Else
                l_trn_nodo.Collapse()
            End If
            l_gen_zona = New gen_zona(l_trn_nodo.Value, -1)
            'verificar si el registro es para negritillas

            l_bol_filtro = True
            ' l_bol_campos notes that some filter is set and l_bol_filtro that every set filter
            ' matches; a node is bolded only when both hold. With zona "nor" and nivel 2, a
            ' level-2 zone Norte is bolded but a level-3 one is not.
            l_bol_campos = False
            If Not m_str_zonaFiltro = "" Then
                l_bol_campos = True
                If Not l_gen_zona.a_str_zona.ToLower.Contains(m_str_zonaFiltro.ToLower) Then
                    l_bol_filtro = False
                End If
            End If
            If Not m_str_codigoFiltro = "" Then
                l_bol_campos = True
                If Not l_gen_zona.a_str_zona_codigo.ToLower.Contains(m_str_codigoFiltro.ToLower) Then
                    l_bol_filtro = False
                End If
            End If
            If Not CInt(m_int_idZonaFiltro) = 0 Then
                l_bol_campos = True
                ' The id_zona filter tests the parent's value, so it bolds the direct children of
                ' that zone.
                If Not p_int_value = m_int_idZonaFiltro Then
                    l_bol_filtro = False
                End If
            End If
            If Not CInt(m_int_nivelFiltro) = 0 Then
                l_bol_campos = True
                If Not l_gen_zona.a_int_nivel = m_int_nivelFiltro Then
                    l_bol_filtro = False
                End If
            End If
            If Not m_dbl_tiempoDesplazamiento = 0 Then
                l_bol_campos = True
                If Not l_gen_zona.a_dbl_tiempoDesplazamiento = m_dbl_tiempoDesplazamiento Then
                    l_bol_filtro = False
                End If
            End If
            If l_bol_filtro And l_bol_campos Then
                l_trn_nodo.Text = "<b>" & l_trn_nodo.Text & "</b>"
            End If
            p_tnc_nodos.Add(l_trn_nodo)
            'guardar en un arreglo cuales se deben ocultar inicialmente
            If l_trn_nodo.Text.Contains("<b>") Then
                m_str_filtrados.Add(l_trn_nodo.ValuePath)
            End If
            ' With the setting 1, nodes at depth 2 are restyled; the text is rebuilt from the raw
            ' zone name, dropping any bold markup, after the path was already recorded.
            If a_int_nivelXDefecto = l_trn_nodo.Depth - 1 Then
                l_trn_nodo.Text = "<span class='trv_zona'>" & l_dvw(i)("zona") & "</span>"
            End If
        Next
    End Sub

    Private Sub s_hablilitarNodos(ByVal p_nodes As TreeNodeCollection)
        For Each l_trn_nodo As TreeNode In p_nodes
            ' Walks the whole tree and restores the select action on every node except the current
            ' record's.
            If Not CDbl(l_trn_nodo.Value) = a_int_idRegistro Then
                l_trn_nodo.SelectAction = TreeNodeSelectAction.Select
            End If
            Call s_hablilitarNodos(l_trn_nodo.ChildNodes)
        Next
    End Sub

    Private Sub s_inicializarControles()
        Dim l_gen_config As DataTable
        ' Without a config row the level already in ViewState is kept.
        l_gen_config = gen_config.f_dttgen_configes("config = 'nivelXDefecto'", "", "valor", IIf(Aplicacion.f_bol_tablaMultiempresa("gen_zona"), f_str_empresaActual, ""))
        If l_gen_config.Rows.Count > 0 Then
            a_int_nivelXDefecto = CInt(l_gen_config.Rows(0)("valor"))
        End If
    End Sub

    Private Sub s_actualizarArbol()
        trv.Nodes().Clear()
        s_enlazar(0)
    End Sub

    Public Sub s_eliminarNodo()
        Dim l_obj_gen_zona As gen_zona

        l_obj_gen_zona = New gen_zona(a_int_idRegistro, f_int_usuarioActual())
        ' Deactivates the current zone instead of deleting it, then rebuilds the tree.
        l_obj_gen_zona.a_bol_active = False
        l_obj_gen_zona.f_strActivar(Nothing)
        s_actualizarArbol()
    End Sub

    Private Sub s_ocultarInnecesarios()
        Dim l_str_path, l_str_camino, l_str_nivel As String
        'oculto todos los nodos y los que se deben visualizar los abro
        If Not trv.SelectedNode Is Nothing Then
            ' Collapses everything, expands each prefix of the selected ValuePath and then
            ' collapses the selected node; for 0/3/12 it opens 0, 0/3 and 0/3/12, then closes
            ' 0/3/12, so the node shows with its children hidden.
            trv.CollapseAll()
            l_str_path = trv.SelectedNode.ValuePath
            l_str_camino = ""
            For Each l_str_nivel In l_str_path.Split("/")
                If l_str_camino = "" Then
                    l_str_camino = l_str_camino & l_str_nivel
                Else
                    l_str_camino = l_str_camino & "/" & l_str_nivel
                End If
                trv.FindNode(l_str_camino).Expand()
            Next
            trv.FindNode(l_str_camino).Collapse()
        End If
    End Sub

    Private Sub s_ocultarInnecesariosFiltro(ByVal p_str_path As String)
        Dim l_str_path, l_str_camino, l_str_nivel As String
        'oculto todos los nodos y los que se deben visualizar los abro

        l_str_path = p_str_path
        ' Same walk as s_ocultarInnecesarios but without collapsing first, so several paths can be
        ' opened in turn.
        l_str_camino = ""
        For Each l_str_nivel In l_str_path.Split("/")
            If l_str_camino = "" Then
                l_str_camino = l_str_camino & l_str_nivel
            Else
                l_str_camino = l_str_camino & "/" & l_str_nivel
            End If
            trv.FindNode(l_str_camino).Expand()
        Next
        trv.FindNode(l_str_camino).Collapse()

    End Sub

    Private Sub s_crearNodosBusqueda(ByVal p_tnc_nodos As TreeNodeCollection, p_int_value As Integer)
        Dim i As Int16
        Dim l_dvw As DataView
        Dim l_gen_zona As gen_zona
        Dim l_trn_nodo As TreeNode

        l_dvw = New DataView(m_dtt_zona, "id_zona=" & p_int_value, "", DataViewRowState.CurrentRows)
        For i = 0 To l_dvw.Count - 1
            l_trn_nodo = New TreeNode(l_dvw(i)("zona"), l_dvw(i)("id"))
            ' Search matches are wrapped in a trv_zona span; no node is selected or collapsed
            ' here.
            If f_bol_zonaBusqueda(l_trn_nodo.Value) Then
                l_trn_nodo.Text = "<span class='trv_zona'>" & l_trn_nodo.Text & "</span>"

            End If
            l_trn_nodo.Expand()
            l_trn_nodo.SelectAction = TreeNodeSelectAction.Select
            l_trn_nodo.PopulateOnDemand = True

            l_gen_zona = New gen_zona(l_trn_nodo.Value, -1)
            p_tnc_nodos.Add(l_trn_nodo)
        Next
    End Sub


    Private Function f_bol_zonaBusqueda(ByVal p_int_idZona As Integer) As Boolean
        ' Linear scan of the search results; the id counts as a match if any row has it.
        For Each l_dtr_zona As DataRow In m_dtt_zonasEncontradas.Rows
            If l_dtr_zona("id") = p_int_idZona Then
                Return True
            End If
        Next
        Return False
    End Function
End Class
End Namespace
