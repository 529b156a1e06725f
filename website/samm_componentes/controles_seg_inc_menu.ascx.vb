' Shows a checkbox tree of GUI functionalities and saves which ones a profile is granted. The tree
' is built level by level from one functionality table, filtered by the esMvc radio list, and each
' node is checked when the profile has an active row for it. Child levels load on demand through
' TreeNodePopulate, so Page_Init reloads the table on postbacks before that event runs. Saving
' merges the checked nodes with the profile's active assignments that are not shown in the tree.
' The merged list goes to seg_perfil_funcionalidad, and the tree is rebound when the returned
' message is empty.
Imports System
Imports System.Collections
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica
Imports website.samm_web


Namespace samm_componentes
Partial Class controles_seg_inc_menu
    Inherits Componente
    ''' <summary>
    ''' Functionality rows (id, parent id_funcionalidad, name, type) that every tree level is built
    ''' from. It is reloaded on each request because its value does not survive a postback.
    ''' </summary>
    Dim a_dtt_funcionalidad As DataTable = Nothing
    ''' <summary>
    ''' Values of every loaded node that is unchecked, filled by f_intV_crearLista for a single
    ''' save. The values are node Value strings, compared numerically against integer ids.
    ''' </summary>
    Dim nocheckeados As ArrayList = New ArrayList


    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' On a postback the table is loaded with an empty clause, so it holds rows of both esMvc
        ' values. Lazy node population then finds children whichever option is selected.
        If IsPostBack Then
            a_dtt_funcionalidad = _
                capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("",
                                                                                "",
                                                                                "id," +
                                                                                    "funcionalidad," +
                                                                                    "id_funcionalidad," +
                                                                                    "nombreComando," +
                                                                                    "gui_tipoFuncionalidad_tipofuncionalidad," +
                                                                                    "id_tipoFuncionalidad",
                                                                                web.f_str_empresaActual("gui_funcionalidad"))
        End If
    End Sub

    Protected Sub btn_aceptar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles btn_aceptar.Click
        ' Keeps the current option so it can be put back after the save and rebind.
        Dim id_funcionalidad As Integer = rbl_esMvc.SelectedValue
        ' The updater receives the merged id list, the profile id, the company and the licence. An
        ' empty returned text is taken as success, and any other text is shown to the user.
        lbl_mensaje.Text = New capadatos.samm_datos.seg_perfil_funcionalidad(0, web.f_int_usuarioActual()).f_str_actualizarXperfil(Me.f_intV_crearLista, Me.a_int_idRegistro, web.f_str_empresaActual("seg_perfil"), web.f_str_licencia)
        If lbl_mensaje.Text = "" Then
            Me.s_enlazar(Me.a_int_idRegistro)
        End If
        rbl_esMvc.SelectedValue = id_funcionalidad
    End Sub

    Protected Sub s_enlazarNodo(ByVal sender As Object, ByVal e As TreeNodeEventArgs) Handles trv_funcionalidad.TreeNodePopulate
        ' f_int_crearFuncionalidad returns the number of rows whose parent is this node, so nodes
        ' with children expand on click and nodes without children do nothing.
        If Me.f_int_crearFuncionalidad(e.Node.ChildNodes, e.Node.Value, Me.a_dtt_funcionalidad) > 0 Then
            e.Node.SelectAction = TreeNodeSelectAction.Expand
        Else
            e.Node.SelectAction = TreeNodeSelectAction.None
        End If
    End Sub

    Public Overloads Overrides Sub s_enlazar(ByVal p_int_idPerfil As Integer)
        ' Stores the profile id that later loads, node checks and saves use.
        Me.a_int_idRegistro = p_int_idPerfil
        Dim clausula As String = ""
        lbl_esMvc.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "gui_funcionalidad_esmvc")
        ' With no option chosen, the list defaults to 0 and the tree is cleared so that it is
        ' rebuilt for that option.
        If rbl_esMvc.SelectedValue.ToString = "" Then
            rbl_esMvc.SelectedValue = 0
            trv_funcionalidad.Nodes.Clear()
        End If
        ' A filter clause is built only when the tree is empty. Otherwise the clause stays empty
        ' and the table is loaded unfiltered.
        If trv_funcionalidad.Nodes.Count() = 0 Then
            If (rbl_esMvc.SelectedValue.ToString = 0) Then
                clausula = ("esMvc = " + rbl_esMvc.SelectedValue)
            Else
                clausula = ("esMvc =" + rbl_esMvc.SelectedValue)
            End If
        End If
        ' Both branches run the same query, so the table is replaced whether or not it was already
        ' loaded.
        If a_dtt_funcionalidad Is Nothing Then
            a_dtt_funcionalidad = _
                capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades(clausula, "",
                                                                                "id," +
                                                                                    "funcionalidad," +
                                                                                    "id_funcionalidad," +
                                                                                    "nombreComando," +
                                                                                    "gui_tipoFuncionalidad_tipofuncionalidad," +
                                                                                    "id_tipoFuncionalidad",
                                                                                web.f_str_empresaActual("gui_funcionalidad"))
        Else
            a_dtt_funcionalidad = _
                capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades(clausula, "",
                                                                                "id," +
                                                                                    "funcionalidad," +
                                                                                    "id_funcionalidad," +
                                                                                    "nombreComando," +
                                                                                    "gui_tipoFuncionalidad_tipofuncionalidad," +
                                                                                    "id_tipoFuncionalidad",
                                                                                web.f_str_empresaActual("gui_funcionalidad"))
        End If

        ' An empty tree gets its root level (parent id 0). An existing tree keeps its nodes and
        ' only has its checks refreshed from the profile's current assignments.
        If trv_funcionalidad.Nodes.Count = 0 Then
            Me.f_int_crearFuncionalidad(trv_funcionalidad.Nodes, 0, Me.a_dtt_funcionalidad)
        Else
            Dim a_dtt_perfilFuncionalidades = New capadatos.samm_datos.seg_perfil(Me.a_int_idRegistro, web.f_int_usuarioActual).f_dtt_perfil_funcionalidades()
            Me.s_actualizarFuncionalidad(trv_funcionalidad.Nodes, a_dtt_perfilFuncionalidades)
        End If

    End Sub

    Private Function f_int_crearFuncionalidad(ByVal p_tnc_nodos As TreeNodeCollection, ByVal p_int_value As Integer, ByVal p_dtt_menu As DataTable) As Short
        ' Rows that are children of p_int_value, ordered by functionality type. This view is
        ' separate from the table's DefaultView, which is changed inside the loop.
        Dim dtv_menu As New DataView(p_dtt_menu, "id_funcionalidad=" & p_int_value, "id_tipofuncionalidad asc", DataViewRowState.CurrentRows)
        ' The profile's assignments are read again on every call, including each on-demand
        ' expansion.
        Dim a_dtt_perfilFuncionalidades = New capadatos.samm_datos.seg_perfil(Me.a_int_idRegistro, web.f_int_usuarioActual).f_dtt_perfil_funcionalidades()
        Dim str_modulos As String = ""
        ' The licence's module configuration is read only for the root level, and "-1" stands in
        ' when it is blank. f_bol_validarModulos returns True for every row, so every row still
        ' becomes a node.
        If p_int_value = 0 Then
            str_modulos = New Seguridad().f_str_valorConfiguracion(enu_claveConfiguracion.modulos, web.f_str_licencia)
            If str_modulos = "" Then str_modulos = "-1"
        End If

        Dim i As Short

        For i = 0 To dtv_menu.Count - 1
            If Me.f_bol_validarModulos(str_modulos, i) Then

                ' Node text is "name ( type ) " and its value is the functionality id.
                Dim a_nod_funcionalidad As TreeNode = _
                        New TreeNode(dtv_menu(i).Item("funcionalidad") & " ( " & dtv_menu(i).Item("gui_tipoFuncionalidad_tipofuncionalidad") & " ) ", dtv_menu(i).Item("id"))
                a_nod_funcionalidad.SelectAction = TreeNodeSelectAction.None
                ' Checks whether this row has children by filtering the table's shared DefaultView
                ' on parent id. If it does, the node is marked PopulateOnDemand so its children
                ' load when it expands. The filter stays set on the DefaultView afterwards.
                Dim dtv_rowFilter As DataView = p_dtt_menu.DefaultView
                dtv_rowFilter.RowStateFilter = DataViewRowState.CurrentRows
                dtv_rowFilter.RowFilter = ("id_funcionalidad='" & dtv_menu(i).Item("id") & "'")
                If dtv_rowFilter.ToTable().Rows.Count > 0 Then
                    a_nod_funcionalidad.PopulateOnDemand = True
                Else
                    a_nod_funcionalidad.PopulateOnDemand = False
                End If
                Dim j As Short
                ' The node is checked if any active assignment of the profile matches its id.
                For j = 0 To a_dtt_perfilFuncionalidades.Rows.Count - 1
                    If a_nod_funcionalidad.Value = a_dtt_perfilFuncionalidades.Rows(j).Item("id_funcionalidad") And a_dtt_perfilFuncionalidades.Rows(j).Item("active") Then
                        a_nod_funcionalidad.Checked = True
                    End If
                Next

                p_tnc_nodos.Add(a_nod_funcionalidad)
            End If
        Next
        ' After the For loop, i equals dtv_menu.Count, or 0 when the view is empty. The Short
        ' result limits this to 32767.
        Return i
    End Function

    Private Function f_bol_validarModulos(ByVal p_str_modulos As String, p_int_posicion As Integer) As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Builds the ids to save. First, every unchecked loaded node is collected. Next come the
    ''' active assignments not in that collection, which keeps grants whose nodes were never loaded.
    ''' Last come checked nodes not yet listed. Example: active {5,7}, node 5 unchecked, node 9
    ''' checked, node 7 not loaded, giving [7, 9].
    ''' </summary>
    Private Function f_intV_crearLista() As Integer()
        Dim al_lista As ArrayList = New ArrayList
        Dim intVector_lista(0) As Integer

        Dim intVector_listaTotal As ArrayList = New ArrayList
        Dim a_dtt_perfilFuncionalidades = New capadatos.samm_datos.seg_perfil(Me.a_int_idRegistro, web.f_int_usuarioActual).f_dtt_perfil_funcionalidades()


        Dim acu As Integer = 0

        Dim i As TreeNode
        ' Root nodes are tested here, and the recursive call adds their unchecked descendants.
        For Each i In trv_funcionalidad.Nodes
            If Not i.Checked Then
                nocheckeados.Add(i.Value)
            End If
            Me.f_bln_nochequeadoslRecursive(i)
        Next


        Dim dr As DataRow
        For Each dr In a_dtt_perfilFuncionalidades.Rows
            ' acu tracks the position of dr, so each row is read by index.
            If a_dtt_perfilFuncionalidades.Rows(acu).Item("active") Then
                If Me.f_bln_encuentraDeshabilitadoPorUsuario(a_dtt_perfilFuncionalidades.Rows(acu).Item("id_funcionalidad")) Then
                    intVector_listaTotal.Add(a_dtt_perfilFuncionalidades.Rows(acu).Item("id_funcionalidad"))
                End If
            End If
            acu = acu + 1
        Next
        ' CheckedNodes holds only nodes that are loaded. The duplicate test keeps ids already
        ' taken from the assignments from being added twice.
        For Each i In trv_funcionalidad.CheckedNodes
            If Me.f_bln_estaDeshabilitadoEnDisco(i.Value, intVector_listaTotal) Then
                intVector_listaTotal.Add(CInt(i.Value))
            End If
        Next
        Return intVector_listaTotal.ToArray(GetType(Integer))
    End Function

    ''' <summary>
    ''' Walks every loaded node depth-first. Each node is reset to unchecked and then checked only
    ''' when an active row has its id, so revoked grants appear unchecked.
    ''' </summary>
    Sub s_actualizarFuncionalidad(ByVal p_tnc_nodos As TreeNodeCollection, ByVal p_dtt_funcionalidad As DataTable)
        For Each i As TreeNode In p_tnc_nodos
            i.Checked = False
            For Each dr As DataRow In p_dtt_funcionalidad.Rows
                If i.Value = dr.Item("id_funcionalidad") And dr.Item("active") Then
                    i.Checked = True
                    Exit For
                End If
            Next
            Me.s_actualizarFuncionalidad(i.ChildNodes, p_dtt_funcionalidad)
        Next
    End Sub

    ''' <summary>
    ''' Returns False when the id is among the unchecked nodes, and True otherwise, including when
    ''' the list is empty.
    ''' </summary>
    Private Function f_bln_encuentraDeshabilitadoPorUsuario(ByVal id_funcionalidad As Integer) As Boolean
        Dim i As Integer = 0
        For i = 0 To nocheckeados.Count - 1
            If (id_funcionalidad = nocheckeados(i)) Then
                Return False
            End If
        Next
        Return True
    End Function


    ''' <summary>
    ''' Returns True only when the id is not in final, which acts as a duplicate filter before
    ''' adding.
    ''' </summary>
    Private Function f_bln_estaDeshabilitadoEnDisco(ByVal id_funcionalidad As Integer, ByVal final As ArrayList) As Boolean
        Dim i As Integer = 0
        For i = 0 To final.Count - 1
            If (id_funcionalidad = final(i)) Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Adds the values of all unchecked descendants of n, visiting children before testing each
    ''' node.
    ''' </summary>
    Private Sub f_bln_nochequeadoslRecursive(ByVal n As TreeNode)
        Dim nn As TreeNode
        For Each nn In (n.ChildNodes)
            f_bln_nochequeadoslRecursive(nn)
            If Not nn.Checked Then
                nocheckeados.Add(nn.Value)
            End If
        Next

    End Sub

    Protected Sub rbl_esMvc_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbl_esMvc.SelectedIndexChanged
        Dim clausula As String = ""
        ' The clause is "esMvc = 0" or "esMvc =" plus the value, so it is never empty and the tree
        ' is always cleared and reloaded for the chosen option.
        If rbl_esMvc.SelectedValue = 0 Then
            clausula = ("esMvc = " + rbl_esMvc.SelectedValue)
        Else
            clausula = ("esMvc =" + rbl_esMvc.SelectedValue)
        End If
        If clausula <> "" Then
            trv_funcionalidad.Nodes.Clear()
            a_dtt_funcionalidad = _
                capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades(clausula, "",
                                                                                "id," +
                                                                                    "funcionalidad," +
                                                                                    "id_funcionalidad," +
                                                                                    "nombreComando," +
                                                                                    "gui_tipoFuncionalidad_tipofuncionalidad," +
                                                                                    "id_tipoFuncionalidad",
                                                                                web.f_str_empresaActual("gui_funcionalidad"))
        End If
        ' The root level is built only when the filtered query returned rows, so the tree stays
        ' empty otherwise.
        If a_dtt_funcionalidad.Rows.Count > 0 Then
            Me.f_int_crearFuncionalidad(trv_funcionalidad.Nodes, 0, Me.a_dtt_funcionalidad)
        End If
    End Sub
End Class
End Namespace
