' Shows the families as a tree that loads its nodes on demand, and reports which family the user
' picks. s_enlazar loads m_dtt_familia from a_str_filtro, adding every descendant of the matching
' families through the recursive hijas. s_crearArbol then adds a single root with value 0; its
' children, like those of any node opened later, come from s_crearNodos. s_crearNodos bolds the
' families that match the filter and stores their value paths, which s_enlazar then expands. A
' click stores the id in a_int_idRegistro, records in ViewState whether the node is a leaf, and
' raises seleccionar.
Imports samm_logica
Imports capadatos
Imports samcore
Imports website.samm_web
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Linq
Imports System.Collections.Generic
Namespace samm_componentes
Partial Class controles_gen_inc_familia
    Inherits Componente

#Region "Atributos"
    ''' <summary>
    ''' Holds the rows that s_crearNodos turns into nodes. It is Nothing at the start of each
    ''' request until s_enlazar or s_enlazarNodo loads it.
    ''' </summary>
    Dim m_dtt_familia As DataTable
    ''' <summary>
    ''' These three values are parsed from a_str_filtro by s_establecerVariablesFiltro. An empty
    ''' string or 0 means that condition is absent, so nothing is bolded for it.
    ''' </summary>
    Dim m_str_familiaFiltro As String = ""
    Dim m_str_codigoFiltro As String = ""
    Dim m_int_idFamiliaFiltro As Integer = 0
    ''' <summary>
    ''' Holds the value paths of the bolded nodes, which are expanded at the end of s_enlazar so
    ''' every match stays visible.
    ''' </summary>
    Dim m_str_filtrados As New ArrayList
#End Region

#Region "Propiedades"
    ''' <summary>
    ''' Kept in ViewState so the filter survives postbacks. "1=1" means no filter, and a leading
    ''' "and " is allowed because the queries pass the filter through LimpiarAndInicio.
    ''' </summary>
    Property a_str_filtro() As String
        Get
            Return CType(Me.ViewState("a_str_filtroGrillaPrincipal"), String)
        End Get
        Set(ByVal value As String)
            Me.ViewState("a_str_filtroGrillaPrincipal") = value
        End Set
    End Property

    Property a_bol_nodoHoja() As Boolean
        Get
            Return ViewState("a_bol_nodoHoja")
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bol_nodoHoja") = value
        End Set
    End Property

#End Region

#Region "Eventos"
    Public Event seleccionar As EventHandler

    Protected Overridable Sub OnSeleccionar(ByVal e As EventArgs)
        RaiseEvent seleccionar(Me, e)
    End Sub

    Protected Sub trv_SelectedNodeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles trv.SelectedNodeChanged
        ' Solo el clic en un nodo (Mono también lo lanza al agregar al árbol el nodo ya elegido en s_crearNodos).
        If Request.Form("__EVENTTARGET") <> trv.UniqueID Then Exit Sub
        ' The node value is the family id. The root's "0" fails the next test, so clicking the
        ' root raises no event.
        a_int_idRegistro = trv.SelectedNode.Value

        If a_int_idRegistro > 0 Then

            ' Makes every other node clickable again and then disables the current one, so
            ' clicking the family that is already selected does not post back.
            s_hablilitarNodos(trv.Nodes)

            trv.SelectedNode.SelectAction = TreeNodeSelectAction.None

            If trv.SelectedNode.ChildNodes.Count = 0 Then
                a_bol_nodoHoja = True
            Else
                a_bol_nodoHoja = False
            End If
            OnSeleccionar(New CommandEventArgs("seleccionar", trv.SelectedNode.Value))

        End If

        s_ocultarInnecesarios()

    End Sub

    Protected Sub s_enlazarNodo(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.TreeNodeEventArgs) Handles trv.TreeNodePopulate
        ' Un nodo que se abre después (en un envío) llega sin las familias que cargó s_enlazar: se leen todas, pues lista todas sus hijas sea cual sea el filtro.
        If m_dtt_familia Is Nothing Then m_dtt_familia = capadatos.samm_datos.gen_familia.f_dttgen_familias("", "", "id, familia, familia_codigo, id_familia,gen_familia_padre_familia_codigo", IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("gen_familia"), web.f_str_empresaActual, ""))
        s_crearNodos(e.Node.ChildNodes, e.Node.Value)
    End Sub
#End Region

#Region "Metodos de enlace y seleccion"

    Overrides Sub s_enlazar(ByVal p_int_id As Integer)
        MyBase.s_enlazar(p_int_id)

        ' With a real filter, the matches and all their descendants are read, so opening a match
        ' shows its children even when they do not match. For example, matches 5 and 9, where 5
        ' has children 12 and 13, give "5,9,12,13" and one final query by id.
        If a_str_filtro <> "1=1" Then
            Dim dt_filtro As Data.DataTable = capadatos.samm_datos.gen_familia.f_dttgen_familias(LimpiarAndInicio(a_str_filtro), "", "id, familia, familia_codigo, id_familia,gen_familia_padre_familia_codigo", IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("gen_familia"), web.f_str_empresaActual, ""))
            Dim ids As String = Miscelanea.f_str_campoToComas(dt_filtro, "id")

            Dim str_idsHijas As String = ""
            For Each familia As DataRow In dt_filtro.Rows
                Dim ag = hijas(familia("id"))
                If ag <> "" Then
                    str_idsHijas &= "," & ag
                End If
            Next

            If str_idsHijas <> "" Then
                ids = ids & str_idsHijas
            End If
            ' When nothing matches, ids is empty, and the empty first result is used instead of
            ' building "id in ()".
            If ids <> "" Then
                m_dtt_familia = capadatos.samm_datos.gen_familia.f_dttgen_familias("id in (" & ids & ")", "", "id, familia, familia_codigo, id_familia,gen_familia_padre_familia_codigo", IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("gen_familia"), web.f_str_empresaActual, ""))

            Else
                m_dtt_familia = dt_filtro
            End If
        Else
            m_dtt_familia = capadatos.samm_datos.gen_familia.f_dttgen_familias(LimpiarAndInicio(a_str_filtro), "", "id, familia, familia_codigo, id_familia,gen_familia_padre_familia_codigo", IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("gen_familia"), web.f_str_empresaActual, ""))
        End If

        s_crearArbol()

        s_ocultarInnecesarios()

        ' Runs after s_ocultarInnecesarios, so the match paths are expanded on top of the collapse
        ' done for the selection.
        For Each str_path As String In m_str_filtrados
            s_ocultarInnecesariosFiltro(str_path)
        Next
    End Sub

    ''' <summary>
    ''' Walks down id_familia depth first and returns the comma-joined ids of every descendant of
    ''' filtro, with duplicates dropped by Distinct. A family with no children yields "". Each
    ''' family visited costs one query.
    ''' </summary>
    Public Function hijas(ByVal filtro As String) As String
        Dim lista As New List(Of String)

        Dim dt_filtro As Data.DataTable = capadatos.samm_datos.gen_familia.f_dttgen_familias("id_familia = " & filtro, "", "id, familia, familia_codigo, id_familia, gen_familia_padre_familia_codigo", IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("gen_familia"), web.f_str_empresaActual, ""))

        For Each familia As Data.DataRow In dt_filtro.Rows
            Dim str_id As String = familia("id").ToString()
            lista.Add(str_id)
            Dim hijos As String = hijas(str_id)
            If hijos <> "" Then
                lista.AddRange(hijos.Split(","))
            End If
            upArbol.Update()
        Next

        Dim res As String = String.Join(",", lista.Distinct().ToArray)

        Return res
    End Function

    Public Sub LimpiarArbol()
        trv.Nodes.Clear()
        trv.DataSource = Nothing
        trv.DataBind()
        trv.ExpandAll()
    End Sub
    ''' <summary>
    ''' Trims the filter and strips one leading "and " in any letter case, so " AND id=3 " becomes
    ''' "id=3" and a filter built by appending conditions works as a whole expression.
    ''' </summary>
    Public Function LimpiarAndInicio(ByVal filtro As String) As String
        filtro = filtro.Trim
        If filtro.ToLower.StartsWith("and ") Then
            filtro = filtro.Substring(4)
        End If

        Return filtro
    End Function
    Private Sub s_crearArbol()
        ' Mono deja elegido el nodo quitado al vaciar el árbol (.NET lo suelta) y s_ocultarInnecesarios no hallaba su ruta.
        If trv.SelectedNode IsNot Nothing Then trv.SelectedNode.Selected = False
        ' Clearing first makes the following Count test always true, so the root is rebuilt on
        ' every bind.
        Me.trv.Nodes.Clear()

        If Me.trv.Nodes.Count = 0 Then

            ' The parsed values must be set before any node is created, because s_crearNodos bolds
            ' nodes against them.
            s_establecerVariablesFiltro()

            Dim nodoRaiz As New TreeNode("familia", "0")
            nodoRaiz.SelectAction = TreeNodeSelectAction.Select
            nodoRaiz.PopulateOnDemand = True
            nodoRaiz.Expand()

            trv.Nodes.Add(nodoRaiz)

            upArbol.Update()
        End If

    End Sub

    Private Sub s_establecerVariablesFiltro()
        ' Splits on lowercase "and" into at most three pieces. The id_familia test comes first,
        ' and familia_codigo before familia, because the shorter names appear inside the longer
        ' ones. For example, "and familia like '%bomb%'" gives "bomb", the text between the first
        ' two % signs.
        Dim ary_arrFiltros As String() = Split(a_str_filtro, "and", 3)
        For Each str_filtro As String In ary_arrFiltros
            If str_filtro.Contains("id_familia") Then
                m_int_idFamiliaFiltro = CInt(str_filtro.Split("=")(1))
            ElseIf str_filtro.Contains("familia_codigo") Then
                m_str_codigoFiltro = str_filtro.Split("%")(1)
            ElseIf str_filtro.Contains("familia") Then
                m_str_familiaFiltro = str_filtro.Split("%")(1)
            End If
        Next

    End Sub


    Private Sub s_crearNodos(ByVal p_tnc_nodos As TreeNodeCollection, ByVal p_int_value As Integer)

        Dim l_dvi_nodos As New DataView
        Dim l_bol_tieneIdFamilia As Boolean = False
        Dim ary_arrFiltros As String() = Split(a_str_filtro, "and", 3)
        ' Any piece that mentions "id" counts, so the second test already covers id_familia.
        For Each str_filtro As String In ary_arrFiltros
            If str_filtro.Contains("id_familia") Then
                l_bol_tieneIdFamilia = True
            ElseIf str_filtro.Contains("id") Then
                l_bol_tieneIdFamilia = True
            End If
        Next
        ' At the root, an id condition lets the filter itself choose the top nodes. Otherwise a
        ' node's children are the rows whose id_familia equals its value.
        If p_int_value = 0 And l_bol_tieneIdFamilia Then
            l_dvi_nodos = New DataView(m_dtt_familia, LimpiarAndInicio(a_str_filtro), "", DataViewRowState.CurrentRows)
        Else

            l_dvi_nodos = New DataView(m_dtt_familia, "id_familia=" & p_int_value, "", DataViewRowState.CurrentRows)

        End If
        ' At the root with a real filter, unless the id_familia view already holds the whole
        ' table, the filter replaces that view, so the matches appear directly under the root.
        If l_dvi_nodos.Count <> m_dtt_familia.Rows.Count And a_str_filtro <> "1=1" And a_str_filtro <> "" And p_int_value = 0 Then
            l_dvi_nodos = New DataView(m_dtt_familia, LimpiarAndInicio(a_str_filtro), "", DataViewRowState.CurrentRows)
        End If


        Dim str_vl_etiqueta As String

        For i As Int16 = 0 To l_dvi_nodos.Count - 1
            If l_dvi_nodos(i)("gen_familia_padre_familia_codigo").ToString <> "" And l_dvi_nodos(i)("gen_familia_padre_familia_codigo").ToString.Length < l_dvi_nodos(i)("familia_codigo").ToString.Length Then
                str_vl_etiqueta = l_dvi_nodos(i)("familia_codigo").ToString.Substring(l_dvi_nodos(i)("gen_familia_padre_familia_codigo").ToString.Length + 1)
            Else
                str_vl_etiqueta = l_dvi_nodos(i)("familia_codigo")
            End If

            ' The text is the HTML-encoded name followed by the code without hyphens: "Bombas"
            ' with code "01-02" shows "Bombas(0102)". The value is the family id.
            Dim tn As New TreeNode(HttpUtility.HtmlEncode(l_dvi_nodos(i)("familia").ToString) & "(" & HttpUtility.HtmlEncode(l_dvi_nodos(i)("familia_codigo").ToString.Replace("-", "")) & ")", l_dvi_nodos(i)("id"))
            tn.SelectAction = TreeNodeSelectAction.Select

            tn.PopulateOnDemand = True
            tn.Expand()

            ' Only the node matching a_int_idRegistro is selected. Every other node starts
            ' collapsed, and its children are loaded through s_enlazarNodo when it is opened.
            If (CDbl(tn.Value) = a_int_idRegistro) Then
                tn.Select()
            Else
                tn.Collapse()
            End If

            '## Marcamos los resultados del autocompletar (nombre de la familia ó código)
            If m_str_familiaFiltro <> "" Then
                If l_dvi_nodos(i)("familia").ToString.ToLower.Contains(m_str_familiaFiltro.ToLower) Then
                    tn.Text = "<b>" & tn.Text & "</b>"
                End If
            End If

            If m_str_codigoFiltro <> "" Then
                If l_dvi_nodos(i)("familia_codigo").ToString.ToLower.Contains(m_str_codigoFiltro.ToLower) Then
                    tn.Text = "<b>" & tn.Text & "</b>"
                End If
            End If

            ' Bolds every child of the filtered parent, whatever that child's own data.
            If m_int_idFamiliaFiltro <> 0 Then
                If p_int_value = m_int_idFamiliaFiltro Then
                    tn.Text = "<b>" & tn.Text & "</b>"
                End If
            End If

            p_tnc_nodos.Add(tn)

            '## Para los filtrados, los añadimos a un arraylist para que su ruta quede expandida
            If tn.Text.Contains("<b>") Then
                m_str_filtrados.Add(tn.ValuePath)
            End If

            upArbol.Update()
        Next
    End Sub

    ''' <summary>
    ''' Walks the whole tree. Only the node whose value equals a_int_idRegistro keeps its current
    ''' select action.
    ''' </summary>
    Private Sub s_hablilitarNodos(ByVal p_nodes As TreeNodeCollection)
        For Each nodo As TreeNode In p_nodes
            If CStr(nodo.Value) <> a_int_idRegistro Then
                nodo.SelectAction = TreeNodeSelectAction.Select
            End If
            s_hablilitarNodos(nodo.ChildNodes)
        Next

    End Sub

    ''' <summary>
    ''' Inserts a new family whose parent is the selected one, and rebuilds the tree only when the
    ''' insert returns an empty string.
    ''' </summary>
    Private Sub s_agregarNodo()
        Dim obj_samm_datosAux As New capadatos.samm_datos.gen_familia(Me.a_int_idRegistro, web.f_int_usuarioActual)

        Dim familia As New capadatos.samm_datos.gen_familia(web.f_int_usuarioActual) With {
            .a_int_id_familia = a_int_idRegistro
        }
        Dim vl_str_res As String = familia.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)

        If vl_str_res = "" Then
            s_actualizarArbol()
        End If
    End Sub

    Private Sub s_actualizarArbol()
        trv.Nodes.Clear()
        ' Rebinding with 0 re-reads the families through a_str_filtro, so the current filter still
        ' applies.
        s_enlazar(0)
    End Sub

    ''' <summary>
    ''' Reloads the selected family, saves it back, and rebuilds the tree whatever the result.
    ''' </summary>
    Private Sub s_editarNodo()
        Dim obj_samm_datos As New capadatos.samm_datos.gen_familia(Me.a_int_idRegistro, web.f_int_usuarioActual)
        obj_samm_datos.f_strActualizar(Nothing)

        s_actualizarArbol()
    End Sub

    ''' <summary>
    ''' Deactivates the selected family rather than deleting the row, then rebuilds the tree
    ''' whatever the result.
    ''' </summary>
    Private Sub s_eliminarNodo()
        Dim obj_samm_datos As New capadatos.samm_datos.gen_familia(Me.a_int_idRegistro, web.f_int_usuarioActual) With {
            .a_bol_active = False
        }
        obj_samm_datos.f_strActivar(Nothing)

        s_actualizarArbol()
    End Sub

    ''' <summary>
    ''' Collapses everything and then expands each prefix of the selected node's value path. For
    ''' example, "0/5/12" expands "0", "0/5" and "0/5/12". The last step collapses the selected node
    ''' itself, so only the path to it is open.
    ''' </summary>
    Private Sub s_ocultarInnecesarios()
        If trv.SelectedNode IsNot Nothing Then

            trv.CollapseAll()

            Dim path As String = trv.SelectedNode.ValuePath
            Dim strAux As String = ""

            For Each nom As String In path.Split("/")
                If strAux = "" Then
                    strAux &= nom
                Else
                    strAux &= "/" & nom
                End If
                trv.FindNode(strAux).Expand()
            Next

            trv.FindNode(strAux).Collapse()
        End If
    End Sub

    ''' <summary>
    ''' Does the same prefix expansion for one match path but without CollapseAll, so the paths of
    ''' earlier matches stay open.
    ''' </summary>
    Private Sub s_ocultarInnecesariosFiltro(ByVal p_str_path As String)

        Dim path As String = p_str_path
        Dim strAux As String = ""

        For Each nom As String In path.Split("/")
            If strAux = "" Then
                strAux &= nom
            Else
                strAux &= "/" & nom
            End If
            trv.FindNode(strAux).Expand()
        Next

        trv.FindNode(strAux).Collapse()
    End Sub

#End Region

End Class
End Namespace
