' Shows a tree of active branches rooted at one branch and lets the user edit, add or deactivate
' them. s_enlazar builds the root node and s_cargarSucursales fills it recursively, treating rows
' whose id_sucursal equals a node's id as that node's children. Selecting a node stores its id and
' sets the edit and delete buttons from the current role's permissions. Deletion goes through the
' host page's popup: btnEliminar_Click opens it, and the popup's aceptar event reaches
' bti_confirmar_Click, which calls s_eliminar and then rebinds. The root id lives in
' a_int_idRegistro and the selected node in a_int_idSucursal, both in ViewState.
Imports samm_logica
Imports website.samm_web
Imports capadatos
Imports System
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.Services
Namespace samm_componentes
Partial Class controles_ter_inc_sucursalSucursales
    Inherits Componente
    Private m_str_tabla As String


    ''' <summary>
    ''' Holds the selected node's id, or -1 after s_estadoInicial. Before it is first set, the
    ''' ViewState entry is Nothing and reads as 0.
    ''' </summary>
    Public Property a_int_idSucursal As Integer
        Get
            Return Me.ViewState("a_int_idSucursal")
        End Get
        Set(ByVal value As Integer)
            Me.ViewState("a_int_idSucursal") = value
        End Set
    End Property

    Public Property a_int_idSucursalPadre As Integer
        Get
            Return Me.ViewState("a_int_idSucursalPadre")
        End Get
        Set(ByVal value As Integer)
            Me.ViewState("a_int_idSucursalPadre") = value
        End Set
    End Property

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Init
        m_str_tabla = "ter_sucursal.aspx"
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        If Not IsPostBack Then
        End If
        ' Event subscriptions do not survive postbacks, so the handler is attached on every load.
        ' The page must be a FormularioASPX or the cast throws.
        AddHandler CType(Me.Page, FormularioASPX).popup.aceptar, AddressOf bti_confirmar_Click
    End Sub

    Protected Sub bti_confirmar_Click(ByVal sender As Object, ByVal e As EventArgs)

        ' A null argument only rebinds the tree. A "crearUsuario" command also only rebinds, and
        ' any other command deactivates the selected branch first.
        If Not e Is Nothing Then

            Dim p_obj_args As CommandEventArgs = DirectCast(e, CommandEventArgs)
            If p_obj_args.CommandName <> "crearUsuario" Then
                s_eliminar()
            End If
        End If
        s_enlazar(a_int_idRegistro)
    End Sub

    Protected Sub btnEliminar_Click(sender As Object, e As ImageClickEventArgs) Handles btnEliminar.Click
        ' The popup opens only when a node is selected. Its "eliminarTAB|" parameter carries the
        ' confirmation text.
        If a_int_idSucursal > 0 Then
            Dim l_frm_formulario As FormularioASPX = Me.Page
            With l_frm_formulario
                .popup.a_str_control = ""
                .popup.a_str_parametro = "eliminarTAB|" + Resources.res_mensajes.confirmarEliminacion
                .popup.a_bol_mostrarSAMM = True
                .popup.a_str_titulo = "Eliminar Sucursal"
                .popup.a_bol_visible = True
            End With
        End If
    End Sub
    Private Sub s_seleccionarSucursal(p_int_sucursal As Integer)
        a_int_idSucursal = p_int_sucursal

        ' The edit button opens the branch form in a client-side window with the selected id,
        ' without a postback.
        CType(btn_editar, ImageButton).OnClientClick = "popup_ventanaNuevo('ter_sucursal','' ,'' ,'' ,'&id=" & a_int_idSucursal & "');return false;"
        ' A fresh Seguridad object loaded for the current role decides whether delete and edit are
        ' enabled for this node.
        Dim l_obj_seg As New Seguridad
        l_obj_seg.s_setPermisos(web.f_str_rolActual)
        CType(btnEliminar, ImageButton).Enabled = l_obj_seg.f_bln_tienePermiso("ter_sucursal", "eliminar")
        CType(btn_editar, ImageButton).Enabled = l_obj_seg.f_bln_tienePermiso("ter_sucursal", "editar")

    End Sub
    Protected Sub bti_actualizar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_actualizar.Click
        s_enlazar(Me.a_int_idRegistro)
    End Sub


    Protected Sub btnNuevo_Click(sender As Object, e As ImageClickEventArgs) Handles btnNuevo.Click
        s_enlazar(Me.a_int_idRegistro)
    End Sub

    Public Sub s_estadoInicial()
        a_int_idSucursal = -1
        trv_sucursales.Nodes.Clear()
        CType(btn_editar, ImageButton).OnClientClick = ""

    End Sub
    ''' <summary>
    ''' The base class binds first. Ids of 0 or less leave the tree and buttons untouched.
    ''' </summary>
    Public Overrides Sub s_enlazar(p_int_idSucursalSeleccionado As Integer)
        MyBase.s_enlazar(p_int_idSucursalSeleccionado)
        Dim l_obj_sucursal As New samm_datos.ter_sucursal(p_int_idSucursalSeleccionado, web.f_str_empresaActual("ter_sucursal"))
        If p_int_idSucursalSeleccionado > 0 Then
            CType(btnNuevo, ImageButton).Enabled = a_obj_seg.f_bln_tienePermiso("ter_sucursal", "crear")
            a_int_idRegistro = p_int_idSucursalSeleccionado
            ' The new button passes the root branch as suc and its tercero as ter. For root 12
            ' whose tercero is 4, the query becomes &suc=12&ter=4.
            CType(Me.btnNuevo, ImageButton).OnClientClick = "popup_ventanaNuevo('ter_sucursal','' ,'' ,'' ,'&suc=" & a_int_idRegistro & "&ter=" & l_obj_sucursal.a_int_id_tercero & "');return false;"

            ' The root is rebuilt from scratch on each bind, so the tree always mirrors current
            ' data.
            Dim l_trv_sucursal As New TreeNode
            l_trv_sucursal.Text = l_obj_sucursal.a_str_sucursal
            l_trv_sucursal.Value = l_obj_sucursal.a_int_id
            trv_sucursales.Nodes.Clear()
            trv_sucursales.Nodes.Add(l_trv_sucursal)

            s_cargarSucursales(a_int_idRegistro, l_trv_sucursal)
            ' Abierto desde el servidor: la pestaña llega en una petición parcial y su árbol no se abre con el clic en +.
            trv_sucursales.ExpandAll()
        End If
    End Sub
    ''' <summary>
    ''' Direct children of the selected branch are deactivated first, then the branch itself if a
    ''' root record is set. The first non-empty message from f_strActivar is thrown, which stops the
    ''' remaining steps.
    ''' </summary>
    Private Sub s_eliminar()
        If a_int_idSucursal > 0 Then
            Dim l_dtt_sucursales As DataTable = samm_datos.ter_sucursal.f_dttter_sucursales("id_sucursal=" & a_int_idSucursal, "", "", "")
            If l_dtt_sucursales.Rows.Count > 0 Then
                For Each l_row As DataRow In l_dtt_sucursales.Rows
                    Dim l_str_mensaje As String = ""
                    Dim l_obj_datos As New samm_datos.ter_sucursal(web.f_int_usuarioActual)
                    With l_obj_datos
                        .a_int_id = l_row("id")
                        .a_bol_active = False
                        l_str_mensaje = .f_strActivar(Nothing)
                    End With
                    If l_str_mensaje <> "" Then
                        Throw New Exception(l_str_mensaje)
                    End If
                Next

                ' After its children, the selected branch itself is deactivated, and the control
                ' then resets to its initial state.
                If Me.a_int_idRegistro > 0 Then
                    Dim l_str_mensaje As String = ""
                    Dim l_obj_datos As New samm_datos.ter_sucursal(web.f_int_usuarioActual)
                    With l_obj_datos
                        .a_int_id = a_int_idSucursal
                        .a_bol_active = False
                        l_str_mensaje = .f_strActivar(Nothing)
                    End With
                    If l_str_mensaje <> "" Then
                        Throw New Exception(l_str_mensaje)
                    End If
                    s_estadoInicial()
                End If
            Else
                ' With no children found, only the selected branch is deactivated.
                If Me.a_int_idRegistro > 0 Then
                    Dim l_str_mensaje As String = ""
                    Dim l_obj_datos As New samm_datos.ter_sucursal(web.f_int_usuarioActual)
                    With l_obj_datos
                        .a_int_id = a_int_idSucursal
                        .a_bol_active = False
                        l_str_mensaje = .f_strActivar(Nothing)
                    End With
                    If l_str_mensaje <> "" Then
                        Throw New Exception(l_str_mensaje)
                    End If
                    s_estadoInicial()
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Builds the tree depth-first from active rows only. For example, if branch 20 has id_sucursal
    ''' 12 and branch 31 has id_sucursal 20, the tree nests 12, then 20, then 31.
    ''' </summary>
    Private Sub s_cargarSucursales(p_int_sucursal As Integer, p_obj_node As TreeNode)
        Dim l_dtt_sucursales As DataTable = samm_datos.ter_sucursal.f_dttter_sucursales("active=1 and id_sucursal=" & p_int_sucursal, "", "", "")


        For Each l_row As DataRow In l_dtt_sucursales.Rows
            Dim l_trv_sucursal As New TreeNode
            l_trv_sucursal.Text = l_row("sucursal")
            l_trv_sucursal.Value = l_row("id")
            p_obj_node.ChildNodes.Add(l_trv_sucursal)
            s_cargarSucursales(l_row("id"), l_trv_sucursal)
        Next
        ' A value of 0 means no node was ever selected, so delete stays disabled.
        If a_int_idSucursal = 0 Then
            CType(btnEliminar, ImageButton).Enabled = False
        End If
    End Sub
    Protected Sub trv_sucursales_SelectedNodeChanged(sender As Object, e As EventArgs) Handles trv_sucursales.SelectedNodeChanged
        ' The node value is a string and is converted implicitly to the Integer id.
        s_seleccionarSucursal(trv_sucursales.SelectedValue)
    End Sub
End Class
End Namespace
