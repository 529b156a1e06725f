' Manages a company hierarchy in a TreeView, where each row's id_empresa points to its parent and
' 0 marks a root. s_enlazar loads the rows and builds the root nodes, and deeper levels are filled
' on demand through TreeNodePopulate. Selecting a node loads it into an edit form and raises
' seleccionar for the host page. One accept button adds, edits or deletes depending on
' a_int_estadoArbol, a mode kept in ViewState and set by the s_estado methods. Every successful
' change clears and rebinds the tree, and s_habilitaraccion recomputes button states from role
' permissions and the licence's company limit.
Imports System.Data
Imports capadatos.samm_datos
Imports website.samm_web
Imports website.Resources
Imports samm_logica

Namespace samm_componentes
Public Class controles_gen_inc_empresa
    Inherits Componente

    Protected WithEvents btn_agregar As Global.controles.BotonImagen
    Protected WithEvents btn_eliminar As Global.controles.BotonImagen
    Protected WithEvents lbl_numEmpresas As Global.System.Web.UI.WebControls.Label
    Protected WithEvents trv As Global.System.Web.UI.WebControls.TreeView
    Protected WithEvents pan_formulario As Global.System.Web.UI.WebControls.Panel
    Protected WithEvents lblEstado As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_empresa As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_empresa As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents rfv_empresa As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents btn_aceptar As Global.controles.BotonImagen
    Protected WithEvents lbl_empresa_codigo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_empresa_codigo As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents vls_empresa As Global.System.Web.UI.WebControls.ValidationSummary
    Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label
    Protected WithEvents tr_hermano_1 As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents lbl_seleccioneHermano As Global.System.Web.UI.WebControls.Label
    Protected WithEvents tr_hermano As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents bus_hermano As Global.website.samm_controles.controles_busquedaAvanzada

    ''' <summary>
    ''' Holds the id, empresa and id_empresa rows the tree is built from. It lives only for the
    ''' current request, so s_crearNodos and s_enlazarNodo rely on s_enlazar having filled it
    ''' earlier in that request. f_str_codigoCompleto replaces it with its own query result until
    ''' s_actualizarArbol reloads it.
    ''' </summary>
    Dim m_dtt_empresa As DataTable
    ''' <summary>
    ''' Accumulator for s_numEmpresasArbol; s_validarNumEmpresas resets it to 0 before each count so
    ''' totals do not add up across calls.
    ''' </summary>
    Dim m_int_numEmpresasTerminales As Int32 = 0
    ''' <summary>
    ''' Raised with a CommandEventArgs named "seleccionar" whose argument is the selected node's
    ''' value, or 0 after a deletion.
    ''' </summary>
    Public Event seleccionar As EventHandler


    ''' <summary>
    ''' Form mode read by btn_aceptarAgregar_Click: 0 add, 1 edit, 2 delete. It is kept in ViewState
    ''' so it survives the postback of the accept click; before it is first set, CInt(Nothing)
    ''' yields 0, so the default is add.
    ''' </summary>
    Public Property a_int_estadoArbol() As Int32
        Get
            Return CInt(ViewState("a_int_estadoArbol"))
        End Get
        Set(ByVal Value As Int32)
            ViewState("a_int_estadoArbol") = Value
        End Set
    End Property


    Protected Overridable Sub OnSeleccionar(ByVal e As System.EventArgs)
        RaiseEvent seleccionar(Me, e)
    End Sub


    ''' <summary>
    ''' Fires only for nodes whose SelectAction is Select; s_seleccionarEmpresa turns this off for
    ''' the node just chosen, so clicking it again does nothing.
    ''' </summary>
    Protected Sub trv_SelectedNodeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles trv.SelectedNodeChanged
        s_seleccionarEmpresa()
    End Sub


    ''' <summary>
    ''' Enlazan los nodos hijos del nodo dado
    ''' </summary>
    Protected Sub s_enlazarNodo(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.TreeNodeEventArgs) Handles trv.TreeNodePopulate
        ' A node's Value is the company id, so its children are the rows whose id_empresa equals
        ' that value.
        s_crearNodos(e.Node.ChildNodes, CType(e.Node.Value, Int32))
    End Sub


    ''' <summary>
    ''' Selecciona el nodo agregar para agregar un nodo
    ''' </summary>
    Protected Sub btn_agregar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_agregar.Click
        s_estadoAgregar()
    End Sub


    ''' <summary>
    ''' Selecciona el nodo a eliminar
    ''' </summary>
    Protected Sub btn_eliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_eliminar.Click
        ' a_int_idRegistro is set by s_seleccionarEmpresa; with nothing selected (0) the form is
        ' reset instead of entering delete mode.
        If Me.a_int_idRegistro > 0 Then
            s_estadoEliminar()
        Else
            s_inicializarControles()
        End If
    End Sub


    ''' <summary>
    ''' Acepta cualquier accion sobre el arbol cargado
    ''' </summary>
    Protected Sub btn_aceptarAgregar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_aceptar.Click
        ' Values outside 0 to 2 do nothing. In state 2 the sibling chosen in bus_hermano, which
        ' s_estadoEliminar bound, is passed on.
        Select Case a_int_estadoArbol
            Case 0
                s_agregarNodo()
            Case 1
                s_editarNodo()
            Case 2
                s_eliminarNodo(Me.bus_hermano.ValorSeleccionado)
        End Select
    End Sub


    ''' <summary>
    ''' Llena los datos del arbol
    ''' </summary>
    Public Overrides Sub s_enlazar(ByVal p_int_id As Int32)
        MyBase.s_enlazar(p_int_id)

        'setea los permisos de usuario
        Me.a_obj_seg.f_bln_tienePermiso("gen_empresa", "editar")

        ' Only id, empresa and id_empresa are loaded, which is why s_codigoEmpresa fetches the
        ' code with a separate query.
        m_dtt_empresa = gen_empresa.f_dttgen_empresas("", "codigo", "id, empresa, id_empresa", "")
        s_crearArbol()
        ' Resets the form to hidden add mode after every bind, including the rebind that follows a
        ' change.
        s_inicializarControles()
        s_habilitaraccion()
    End Sub


    ''' <summary>
    ''' Carga los datos de un nodo seleccionado
    ''' </summary>
    Private Sub s_seleccionarEmpresa()
        lbl_mensaje.Text = ""

        'Selecciona un registro
        Me.a_int_idRegistro = CInt(Me.trv.SelectedNode.Value)

        ' Only a positive id loads the form and raises seleccionar; the tree is still collapsed to
        ' the selected path either way.
        If Me.trv.SelectedNode.Value > 0 Then
            s_estadoEditar()
            ' Selection is re-enabled on every other node first, and the next line then disables
            ' it on this one, so the current node is the only one that cannot be clicked.
            s_hablilitarNodos(Me.trv.Nodes)
            Me.trv.SelectedNode.SelectAction = TreeNodeSelectAction.None

            s_nodoSeleccionadoenTexto()

            'Habilita o deshabilita el boton de agregar o eliminar segun los permisos
            'de agregar o eliminar
            s_habilitaraccion()

            OnSeleccionar(New System.Web.UI.WebControls.CommandEventArgs("seleccionar", trv.SelectedNode.Value))
        End If
        s_ocultarInnecesarios()
    End Sub


    ''' <summary>
    ''' Crea el arbol con lo nodos padres
    ''' </summary>
    Private Sub s_crearArbol()
        'crea el arbol
        If trv.Nodes.Count = 0 Then
            ' Only root rows (id_empresa = 0) are added here. An existing tree is left untouched,
            ' which is why s_actualizarArbol clears Nodes before rebinding.
            s_crearNodos(Me.trv.Nodes, 0)
        End If
    End Sub


    ''' <summary>
    ''' Crea los nodos 
    ''' </summary>
    ''' <param name="p_tnc_nodos">Nodos</param>
    Private Sub s_crearNodos(ByVal p_tnc_nodos As TreeNodeCollection, ByVal p_int_value As Int32)
        ' Example: p_int_value 3 keeps the rows whose parent is company 3. With an empty sort
        ' string the rows come in table order.
        Dim dtv_empresa As DataView = New DataView(m_dtt_empresa, "id_empresa=" & p_int_value, "", DataViewRowState.CurrentRows)

        For i As Int16 = 0 To dtv_empresa.Count - 1
            Dim nN_empresa As TreeNode = New TreeNode(CStr(dtv_empresa.Item(i).Item("empresa")), CStr(dtv_empresa.Item(i).Item("id")))
            nN_empresa.SelectAction = TreeNodeSelectAction.Select
            ' PopulateOnDemand defers each node's children to TreeNodePopulate (s_enlazarNodo)
            ' instead of loading the whole hierarchy here.
            nN_empresa.PopulateOnDemand = True
            nN_empresa.Expand()
            p_tnc_nodos.Add(nN_empresa)
        Next
    End Sub


    ''' <summary>
    ''' Deshabilta el nodo
    ''' </summary>
    ''' <param name="p_nodes">Nodos</param>
    Private Sub s_hablilitarNodos(ByVal p_nodes As TreeNodeCollection)
        For Each nN_empresa As TreeNode In p_nodes
            ' The walk recurses through every populated level. The current record is skipped, and
            ' the caller then sets its SelectAction to None.
            If nN_empresa.Value <> Me.a_int_idRegistro Then
                nN_empresa.SelectAction = TreeNodeSelectAction.Select
            End If
            s_hablilitarNodos(nN_empresa.ChildNodes)
        Next
    End Sub


    ''' <summary>
    ''' Estado en que se prepara para agregar los nodos
    ''' </summary>
    Private Sub s_estadoAgregar()
        ' Add mode hides the code fields because f_str_codigoCompleto derives the new code from
        ' the parent at save time.
        a_int_estadoArbol = 0
        s_habilitaraccion()
        Me.lblEstado.Text = res_mensajes.formularioCreacion
        Me.lblEstado.Visible = True

        Me.txt_empresa.Visible = True
        Me.txt_empresa.Enabled = True
        Me.txt_empresa.Text = ""
        Me.lbl_empresa.Visible = True
        Me.lbl_empresa.Text = res_metadata.gen_empresa_empresa

        Me.tr_hermano_1.Visible = False
        Me.tr_hermano.Visible = False

        Me.lbl_empresa_codigo.Visible = False
        Me.lbl_empresa_codigo.Text = res_metadata.gen_empresa_empresa_codigo
        Me.txt_empresa_codigo.Visible = False
        Me.txt_empresa_codigo.Enabled = False
        Me.txt_empresa_codigo.Text = ""
    End Sub


    ''' <summary>
    ''' Estado en que se prepara para editar los nodos
    ''' </summary>
    Private Sub s_estadoEditar()
        ' Edit mode exposes both the name and the code, and s_editarNodo writes both back.
        a_int_estadoArbol = 1
        s_habilitaraccion()
        Me.lblEstado.Text = res_mensajes.formularioEdicion
        Me.lblEstado.Visible = True

        Me.txt_empresa.Visible = True
        Me.txt_empresa.Enabled = True
        Me.lbl_empresa.Visible = True
        Me.lbl_mensaje.Visible = True
        Me.lbl_empresa.Text = res_metadata.gen_empresa_empresa

        Me.tr_hermano_1.Visible = False
        Me.tr_hermano.Visible = False

        Me.lbl_empresa_codigo.Visible = True
        Me.lbl_empresa_codigo.Text = res_metadata.gen_empresa_codigo
        Me.txt_empresa_codigo.Visible = True
        Me.txt_empresa_codigo.Enabled = True
    End Sub


    ''' <summary>
    ''' Estado en que se prepara para los nodos p eliminar
    ''' </summary>
    Private Sub s_estadoEliminar()
        ' Delete mode shows the record read-only and asks for a sibling in bus_hermano, which
        ' s_eliminarNodo hands to Empresa.f_str_actualizarEID.
        a_int_estadoArbol = 2
        Me.lblEstado.Text = res_mensajes.confirmarEliminacion
        Me.lblEstado.Visible = True
        s_habilitaraccion()

        Me.txt_empresa.Visible = True
        Me.txt_empresa.Enabled = False
        Me.lbl_empresa.Visible = True
        Me.lbl_empresa.Text = res_metadata.gen_empresa_empresa

        Me.lbl_empresa_codigo.Visible = True
        Me.lbl_empresa_codigo.Text = res_metadata.gen_empresa_codigo
        Me.txt_empresa_codigo.Visible = True
        Me.txt_empresa_codigo.Enabled = False

        s_enlazarBusHermano()
    End Sub


    ''' <summary>
    ''' Pone el valor seleccionado a la caja de texto
    ''' </summary>
    Private Sub s_nodoSeleccionadoenTexto()
        Me.txt_empresa.Text = Me.trv.SelectedNode.Text
        s_codigoEmpresa()
    End Sub


    ''' <summary>
    ''' Llena codigo de la empresa en el campo de codigo
    ''' </summary>
    Sub s_codigoEmpresa()

        ' Queried by id because m_dtt_empresa carries no codigo column. If no row comes back, the
        ' code box keeps its previous text.
        Dim dtt_empresa As DataTable = gen_empresa.f_dttgen_empresas("id=" & CInt(Me.trv.SelectedNode.Value), "", "codigo", "")
        If dtt_empresa.Rows.Count > 0 Then
            Me.txt_empresa_codigo.Text = dtt_empresa.Rows(0).Item("codigo").ToString
        End If

    End Sub


    ''' <summary>
    ''' Inicializa los controles 
    ''' </summary>
    Private Sub s_inicializarControles()
        ' Returns to add mode, hides every form field and the sibling picker, and recomputes the
        ' button states.
        a_int_estadoArbol = 0
        s_habilitaraccion()

        Me.txt_empresa.Visible = False
        Me.lbl_empresa.Visible = False
        Me.lblEstado.Visible = False
        Me.lbl_mensaje.Visible = False

        Me.tr_hermano_1.Visible = False
        Me.tr_hermano.Visible = False

        Me.lbl_empresa_codigo.Visible = False
        Me.txt_empresa_codigo.Visible = False
    End Sub


    ''' <summary>
    ''' Agrega el nodo
    ''' </summary>
    Private Sub s_agregarNodo()
        ' The selected record, a_int_idRegistro, becomes the parent of the new company.
        Dim gen_empresa_padre As New gen_empresa(Me.a_int_idRegistro, web.f_int_usuarioActual)
        Dim gen_empresa_hija As New gen_empresa(web.f_int_usuarioActual)

        gen_empresa_hija.a_int_id_empresa = Me.a_int_idRegistro
        gen_empresa_hija.a_str_empresa = txt_empresa.Text
        gen_empresa_hija.a_str_codigo = f_str_codigoCompleto()

        ' An empty string from f_strInsertar means success. Only then is f_str_actualizarEID
        ' called with the new id and the parent's code and id, and the tree rebuilt.
        If gen_empresa_hija.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("gen_empresa"), Nothing) = "" Then
            Empresa.f_str_actualizarEID(gen_empresa_hija.a_str_codigo, gen_empresa_padre.a_str_codigo, gen_empresa_hija.a_int_id, gen_empresa_padre.a_int_id, web.f_int_usuarioActual, False)
            s_actualizarArbol()
        Else
            Me.lbl_mensaje.Text = res_mensajes.errorGuardar
        End If
    End Sub


    ''' <summary>
    ''' Llena el codigo completo de la empresa
    ''' </summary>
    Private Function f_str_codigoCompleto() As String
        Dim gen_empresa As New gen_empresa(Me.a_int_idRegistro, web.f_int_usuarioActual)
        Dim str_codigo As String = gen_empresa.a_str_codigo
        ' Overwrites the tree table for the rest of the request; after an insert,
        ' s_actualizarArbol reloads it.
        m_dtt_empresa = gen_empresa.f_dtt_empresasTodas(str_codigo)
        Dim dtv_empresa As DataView = New DataView(m_dtt_empresa, "id_empresa=" & gen_empresa.a_int_id, "", DataViewRowState.CurrentRows)
        ' The code is the parent code plus the child's position, zero-padded to two digits. Parent
        ' "01" with 3 children gives "0104"; with 9 children it gives "0110". Because + binds
        ' tighter than &, Count + 1 is summed before concatenation.
        If dtv_empresa.ToTable.Rows.Count >= 9 Then
            str_codigo = str_codigo & dtv_empresa.ToTable.Rows.Count + 1
        Else
            str_codigo = str_codigo & "0" & dtv_empresa.ToTable.Rows.Count + 1
        End If
        Return str_codigo
    End Function


    ''' <summary>
    ''' Actualiza en el arbol los datos agregados y/o eliminados
    ''' </summary>
    Private Sub s_actualizarArbol()
        ' Clearing first is required because s_crearArbol skips building when nodes already exist.
        trv.Nodes.Clear()
        s_enlazar(0)
    End Sub


    ''' <summary>
    ''' Edita el nodo
    ''' </summary>
    Private Sub s_editarNodo()
        Dim gen_empresa As New gen_empresa(Me.a_int_idRegistro, web.f_int_usuarioActual)

        gen_empresa.a_str_empresa = Me.txt_empresa.Text
        gen_empresa.a_str_codigo = txt_empresa_codigo.Text
        ' f_strActualizar returns an empty string on success. Otherwise its text is shown to the
        ' user and the tree is left as it was.
        Dim errores As String = gen_empresa.f_strActualizar(Nothing)
        If errores = "" Then
            s_actualizarArbol()
        Else
            Me.lbl_mensaje.Text = errores
        End If

    End Sub


    ''' <summary>
    ''' elimina el nodo
    ''' </summary>
    Private Sub s_eliminarNodo(ByVal p_int_empresaInfo As Int32)
        Dim errores As String = ""
        Dim gen_empresa As New gen_empresa(Me.a_int_idRegistro, web.f_int_usuarioActual)

        ' Deletion proceeds only for a non-root company (id_empresa > 0) with no child rows in the
        ' current company scope. Both refusals show the same eliminarEmpresaHijos message.
        If gen_empresa.a_int_id_empresa > 0 Then
            If gen_empresa.f_dttgen_empresas("id_empresa=" & gen_empresa.a_int_id, "", "id", web.f_str_empresaActual("gen_empresa")).Rows.Count = 0 Then
                Dim gen_empresa_info As New gen_empresa(p_int_empresaInfo, web.f_int_usuarioActual)
                Me.tr_hermano_1.Visible = False
                Me.tr_hermano.Visible = False
                Me.lbl_seleccioneHermano.Text = ""


                ' The sibling's code, this record's code, the picker's id and this record's id go
                ' to f_str_actualizarEID with True. Only if that call returns empty is the record
                ' deactivated.
                errores = Empresa.f_str_actualizarEID(
                                        gen_empresa_info.a_str_codigo, gen_empresa.a_str_codigo, bus_hermano.ValorSeleccionado,
                                        gen_empresa.a_int_id, web.f_int_usuarioActual, True)

                If errores = "" Then
                    ' Removal is a deactivation through f_strActivar rather than a row delete.
                    gen_empresa.a_bol_active = False
                    errores = gen_empresa.f_strActivar(Nothing)
                    If errores = "" Then
                        s_actualizarArbol()
                    End If

                End If
                ' Reached whether or not the update succeeded: the picker is cleared and rebound,
                ' and hosts are told the selection is now 0.
                bus_hermano.ValorSeleccionado = 0
                bus_hermano.s_enlazar()
                OnSeleccionar(New System.Web.UI.WebControls.CommandEventArgs("seleccionar", 0))
            Else
                errores = res_mensajes.eliminarEmpresaHijos
            End If
        Else
            errores = res_mensajes.eliminarEmpresaHijos
        End If
        ' On success errores is empty, so this also clears any earlier message.
        Me.lbl_mensaje.Text = errores
    End Sub


    ''' <summary>
    ''' Valida el numero de empresas permitido en una licencia
    ''' </summary>
    Private Sub s_validarNumEmpresas()
        Dim str_empresas As String = New Seguridad().f_str_valorConfiguracion(enu_claveConfiguracion.num_empresas, web.f_str_licencia(True))
        m_int_numEmpresasTerminales = 0
        s_numEmpresasArbol(trv.Nodes)
        ' Counts leaf nodes and compares the total with the licence's num_empresas setting;
        ' Integer.Parse throws if that setting is not an integer. Example: with a limit of 5 and 5
        ' leaves, noEmpresasXLicencia is shown and btn_agregar is disabled.
        If m_int_numEmpresasTerminales >= Integer.Parse(str_empresas) Then
            Me.lbl_numEmpresas.Text = res_mensajes.noEmpresasXLicencia
        Else
            Me.lbl_numEmpresas.Text = ""
        End If

        ' Runs last in s_habilitaraccion, so it can disable btn_agregar even when the role has
        ' create permission.
        btn_agregar.Enabled = lbl_numEmpresas.Text = ""

    End Sub


    ''' <summary>
    ''' Cuenta el numero de empresas terminales
    ''' </summary>
    Private Sub s_numEmpresasArbol(ByVal p_nodos As TreeNodeCollection)
        For Each objNodo As TreeNode In p_nodos
            ' Any node with no loaded children counts as terminal. This includes an on-demand node
            ' whose children have not been populated yet.
            If objNodo.ChildNodes.Count = 0 Then
                m_int_numEmpresasTerminales += 1
            Else
                s_numEmpresasArbol(objNodo.ChildNodes)
            End If
        Next
    End Sub


    ''' <summary>
    ''' Oculta los nodos inecesarios
    ''' </summary>
    Private Sub s_ocultarInnecesarios()
        '' Ocultas los nodos que no son los padres de la empresa seleccionada

        '' Colapsa todos los nodos
        trv.CollapseAll()
        '' Toma la ruta de nodos seleccionados
        Dim str_valuePath As String = trv.SelectedNode.ValuePath
        ' Splitting on "/" and rebuilding prefixes matches the TreeView's default PathSeparator,
        ' which FindNode also uses.
        Dim str_nodo As String = ""
        '' Separa la ruta en nodos
        Dim arr_temp As String() = str_valuePath.Split(CChar("/"))
        '' Expande cada nodo padre hasta llegar a el nodo seleccionado
        For Each str_nodoTemp As String In arr_temp
            ' Example: ValuePath "3/7/12" expands "3", then "3/7", then "3/7/12". The last one is
            ' then collapsed, so only its ancestors stay open.
            If str_nodo = "" Then
                str_nodo += str_nodoTemp
            Else
                str_nodo += "/" & str_nodoTemp
            End If
            '' Expande el nodo encontrado
            trv.FindNode(str_nodo).Expand()
        Next
        '' Finalmente colapsa el ultimo nodo seleccionado
        trv.FindNode(str_nodo).Collapse()

    End Sub


    ''' <summary>
    ''' Selecccion el nodo hermano para mover los nodos hijos dentro de el
    ''' </summary>
    Sub s_seleccionarHermano()
        ' Loads the picker's choice and passes its id to s_eliminarNodo, the same path the accept
        ' button takes in delete mode.
        Dim gen_empresa As New gen_empresa(Me.bus_hermano.ValorSeleccionado, web.f_int_usuarioActual)
        Me.s_eliminarNodo(gen_empresa.a_int_id)
    End Sub


    ''' <summary>
    ''' Enlaza el busquedaAvanzada de los hermanos
    ''' </summary>
    Sub s_enlazarBusHermano()
        '--- Busca la empresa hermana si existe para enlazar los hijos
        Me.tr_hermano_1.Visible = True
        Me.tr_hermano.Visible = True
        Me.lbl_seleccioneHermano.Text = res_etiquetas_gen.escojerEmpresa
        Dim gen_empresa As New gen_empresa(Me.a_int_idRegistro, web.f_int_usuarioActual)

        ' Siblings are rows that share this record's parent, excluding the record itself, within
        ' the current company scope.
        Dim dtt_empresa As DataTable = capadatos.samm_datos.gen_empresa.f_dttgen_empresas("id<>" & gen_empresa.a_int_id & " and id_empresa=" & gen_empresa.a_int_id_empresa, "", "id", web.f_str_empresaActual("gen_empresa"))
        If dtt_empresa.Rows.Count > 0 Then
            ' Example: record 12 under parent 3 with siblings 13 and 14 gives "id in (13,14)".
            ' With no siblings the picker offers only the parent, "id=3".
            Me.bus_hermano.a_str_filtros = "id in (" & Miscelanea.f_str_campoToComas(dtt_empresa, "id", ",") & ")"
        Else
            Me.bus_hermano.a_str_filtros = "id=" & gen_empresa.a_int_id_empresa
        End If
        '' Se limita a mostrar su hermano anterior
        Me.bus_hermano.a_bol_omitirRecursividad = True
        ' Clearing the value stops a choice from an earlier delete from carrying over.
        Me.bus_hermano.ValorSeleccionado = 0
        Me.bus_hermano.s_enlazar()
    End Sub


    ''' <summary>
    ''' Habilita o deshabilita el boton de agregar y eliminar
    ''' </summary>
    Private Sub s_habilitaraccion()
        Dim mtd_seguridad As Seguridad = New Seguridad
        ' Permissions come from the current role. btn_aceptar needs crear when no record is
        ' selected and editar otherwise.
        mtd_seguridad.s_setPermisos(CInt(web.f_str_rolActual))
        Me.btn_agregar.Enabled = mtd_seguridad.f_bln_tienePermiso("gen_empresa", "crear")
        Me.btn_eliminar.Enabled = mtd_seguridad.f_bln_tienePermiso("gen_empresa", "eliminar")

        If a_int_idRegistro = 0 Then
            Me.btn_aceptar.Enabled = mtd_seguridad.f_bln_tienePermiso("gen_empresa", "crear")
        Else
            Me.btn_aceptar.Enabled = mtd_seguridad.f_bln_tienePermiso("gen_empresa", "editar")
        End If
        mtd_seguridad = Nothing

        s_validarNumEmpresas()

    End Sub


End Class
End Namespace
