' A user control that lists a third party's internal contacts, lets the user add an existing
' system user as a contact, and assigns the party's branches to a chosen contact. The host calls
' s_enlazar with the party id; that stores a_int_idRegistro, applies permissions, loads the grid
' and resets the selection through s_estadoInicial. Picking a grid row stores the contact id in
' ViewState, rebuilds the branch tree and ticks the branches already assigned; btn_aceptar saves
' the ticks. Deletion goes through the page popup: btnEliminar opens it, and its accept event runs
' s_eliminar and then rebinds everything.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports website.samm_web
Imports capadatos
Imports capadatos.samm_datos

Namespace samm_componentes
Partial Class controles_ter_inc_contactosInternos
    Inherits Componente

#Region "Propiedades"

    ''' <summary>
    ''' Set in Page_Init to the contact page name on every request, since plain fields do not
    ''' survive a postback.
    ''' </summary>
    Private m_str_tabla As String
    'tabla para los privilegios
#End Region

#Region "Eventos"
    ''' <summary>
    ''' Selected contact id, kept in ViewState across postbacks; -1 after s_estadoInicial means
    ''' none, and before any set the empty ViewState entry converts to 0, so every "&gt; 0" check
    ''' treats both as no selection.
    ''' </summary>
    Public Property a_int_idContacto() As Int32
        Get
            Return Me.ViewState("a_int_idContacto")
        End Get
        Set(ByVal value As Int32)
            Me.ViewState("a_int_idContacto") = value
        End Set
    End Property

#End Region

#Region "Metodos de la Página"

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Init
        m_str_tabla = "ter_contacto.aspx"
    End Sub

    ''' <summary>
    ''' The grid is loaded only on the first request and relies on its own state afterwards; the
    ''' popup handler is added on every load because handlers attached with AddHandler are not kept
    ''' between requests.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        If Not IsPostBack Then
            s_enlazarGrilla()
        End If
        AddHandler CType(Page, FormularioASPX).popup.aceptar, AddressOf bti_confirmar_Click
    End Sub


    ''' <summary>
    ''' Runs when the confirmation popup is accepted; rebinding with the current party reloads the
    ''' grid and the search exclusion list, so the removed user can be picked again.
    ''' </summary>
    Protected Sub bti_confirmar_Click(sender As Object, e As EventArgs)
        s_eliminar()
        s_enlazar(Me.a_int_idRegistro)
    End Sub

    Protected Sub btn_aceptar_Click(sender As Object, e As ImageClickEventArgs) Handles btn_aceptar.Click
        s_guardarArbol()
    End Sub

    ''' <summary>
    ''' Only opens the confirmation popup; nothing is deleted until its accept event reaches
    ''' bti_confirmar_Click.
    ''' </summary>
    Protected Sub btnEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btnEliminar.Click
        If a_int_idContacto > 0 Then
            With CType(Page, FormularioASPX)
                .popup.a_str_control = ""
                .popup.a_str_parametro = "eliminarTAB|" & Resources.res_mensajes.confirmarEliminacion
                .popup.a_bol_mostrarSAMM = True
                .popup.a_str_titulo = "Eliminar contacto"
                .popup.a_bol_visible = True
            End With
        End If
    End Sub

    ''' <summary>
    ''' Sorting or paging changes which row sits at each index, so the selection and the branch tree
    ''' are cleared rather than left pointing at another contact.
    ''' </summary>
    Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles grd_contacto.Ordenar
        Me.s_estadoInicial()
    End Sub

    Sub s_paginarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles grd_contacto.Paginar
        Me.s_estadoInicial()
    End Sub

    ''' <summary>
    ''' CommandArgument carries the contact id. The tree is built from the party's branches before
    ''' s_enlazarSucursales runs, since that method reads the first root node and its children.
    ''' </summary>
    Protected Sub grd_contacto_Seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles grd_contacto.Seleccionar
        trv_sucursales.ExpandAll()
        trv_sucursales.Visible = True
        a_int_idContacto = CInt(CType(e, CommandEventArgs).CommandArgument)

        s_crearSucursales(Me.a_int_idRegistro)

        s_enlazarSucursales(Me.a_int_idContacto)


        With New samm_logica.Seguridad
            .s_setPermisos(web.f_str_rolActual())
            btnEliminar.Enabled = .f_bln_tienePermiso("ter_contacto", "eliminar")
        End With

        CType(btn_editar, WebControls.ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" & "ter_contacto" & "','" & "" & "' ,'" & "" & "' ,'" & "" & "' ,'&id=" & a_int_idContacto & "');" & "ocultar_bocadillo();" & "return false;"

        ' Applies the edit permission after the delete permission set just above.
        s_seleccionContacto()
    End Sub

    Private Sub s_seleccionContacto()
        Dim a_obj_tercero As New ter_tercero(a_int_idRegistro, web.f_int_usuarioActual())
        ''Establecer el boton de editar
        CType(btn_editar, WebControls.ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" & "ter_contacto" & "','" & "" & "' ,'" & "" & "' ,'" & "" & "' ,'&id=" & a_int_idContacto & "');" & "ocultar_bocadillo();" & "return false;"


        With New samm_logica.Seguridad
            .s_setPermisos(web.f_str_rolActual())
            btn_editar.Enabled = .f_bln_tienePermiso("inc_contactosInternos", "guardar")
        End With
    End Sub


    ''' <summary>
    ''' Fills a node's children with the branches of the party whose id is stored in that node's
    ''' Value.
    ''' </summary>
    Protected Sub s_enlazarNodo(sender As Object, e As TreeNodeEventArgs) Handles trv_sucursales.TreeNodePopulate
        s_crearMasSucursales(e.Node.ChildNodes, e.Node.Value)
    End Sub

    Protected Sub bti_actualizar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_actualizar.Click
        s_enlazar(Me.a_int_idRegistro)
    End Sub

#End Region

#Region "Metodos"

    ''' <summary>
    ''' Button states come from the permission object of the base class, and the user search is
    ''' shown only when creating is allowed. Search filter precedence: an explicit list of allowed
    ''' users wins; otherwise clients and suppliers exclude users with their own profile; otherwise
    ''' no filter is set here.
    ''' </summary>
    Public Sub s_inicializarControles()

        Dim a_usuariosPermitidos As String = samm_logica.Tercero.f_str_usuariosPermitidosAsignar(web.f_int_usuarioActual(), web.f_str_empresaActual("gen_config"))

        Dim a_bol_esCliente As Boolean = samm_logica.Perfil.f_bool_esCliente(web.f_str_rolActual(), web.f_str_empresaActual)
        Dim a_bol_esProveedor As Boolean = samm_logica.Perfil.f_bool_esProveedor(web.f_str_rolActual(), web.f_str_empresaActual)

        btn_nuevo.Enabled = Me.a_obj_seg.f_bln_tienePermiso("inc_contactosInternos", "crear")
        btn_aceptar.Enabled = Me.a_obj_seg.f_bln_tienePermiso("inc_contactosInternos", "guardar")

        bus_usuario.Visible = btn_nuevo.Enabled

        If a_usuariosPermitidos <> "" Then
            bus_usuario.a_str_filtros = " id in(" & a_usuariosPermitidos & ")"
        ElseIf a_bol_esCliente Then 'Si no existe la parametrización de empresas permitidas se deben ver todos los usuario
            bus_usuario.a_str_filtros = "id_perfil <> " & web.f_str_rolActual()
        ElseIf a_bol_esProveedor Then
            bus_usuario.a_str_filtros = "id_perfil <> " & web.f_str_rolActual()
        End If

        Me.lbl_mensaje.Text = ""

        tblNuevoContacto.Visible = False

    End Sub

    ''' <summary>
    ''' Loads active contacts of the current party that are linked to a user, with the cargo flags
    ''' of each user's position, then tells the user search to hide users already linked.
    ''' </summary>
    Public Sub s_enlazarGrilla()
        'NO elimnar seg_usuario_id_perfil<>3 cliente porque se necesita para las evaluaciones

        Dim a_dtt_contactos As DataTable = ter_contacto.f_dttter_contactos("active=1 and (seg_usuario_id_perfil<>3 and id_usuario>0) and id_tercero=" & Me.a_int_idRegistro, "", "id,id_usuario,contacto,cargo,telefono,fax,email,direccion,telefonomovil,seg_usuario_usuario,(select estecnico from seg_cargo where active=1 and id=seg_usuario_id_cargo)" &
                " as seg_cargo_esTecnico,(select escomercial from seg_cargo where active=1 and id =seg_usuario_id_cargo) as seg_cargo_esComercial,(select escoordinador from seg_cargo where active=1 and id =seg_usuario_id_cargo) as seg_cargo_esCoordinador, (select esadministrativo from seg_cargo where active=1 and id =seg_usuario_id_cargo)  as seg_cargo_esAdministrativo",
                web.f_str_empresaActual("ter_contacto"))

        grd_contacto.s_enlazar(a_dtt_contactos, False)

        bus_usuario.s_limpiar()
        bus_usuario.a_str_filtroTemporal = f_srt_filtroBusquedaAvanzada(a_dtt_contactos)

    End Sub

    ''' <summary>
    ''' Resets the selection to -1 so delete and save-related checks see no contact, clears the grid
    ''' highlight and the search value, and unticks the tree without removing its nodes.
    ''' </summary>
    Sub s_estadoInicial()
        Me.a_int_idContacto = -1
        grd_contacto.a_int_indiceSeleccionado = -1
        grd_contacto.a_int_valorSeleccionado = -1
        bus_usuario.ValorSeleccionado = 0
        s_limpiarArbol()
        bus_usuario.s_enlazar()
    End Sub

    ''' <summary>
    ''' The base binding runs first. For a positive id the controls are shown and loaded, and the
    ''' tree is hidden again until a contact is picked; otherwise every editing control is hidden.
    ''' </summary>
    Public Overrides Sub s_enlazar(ByVal p_int_idTerceroSeleccionado As Integer)

        MyBase.s_enlazar(p_int_idTerceroSeleccionado)

        If p_int_idTerceroSeleccionado > 0 Then
            grd_contacto.Visible = True
            btnEliminar.Visible = True
            bus_usuario.Visible = True
            trv_sucursales.Visible = True

            btn_aceptar.Visible = True
            btn_nuevo.Visible = True
            lbl_nuevoContacto.Visible = True


            Me.a_int_idRegistro = p_int_idTerceroSeleccionado
            s_inicializarControles()
            s_enlazarGrilla()
            s_estadoInicial()

            Me.trv_sucursales.Visible = False
        Else
            btnEliminar.Visible = False
            bus_usuario.Visible = False
            grd_contacto.Visible = False
            trv_sucursales.Visible = False
            btn_aceptar.Visible = False
            btn_nuevo.Visible = False
            lbl_nuevoContacto.Visible = False
        End If

        lbl_mensaje.Text = ""

        ' This check runs after s_inicializarControles so it can override the permission-based
        ' enabling: when the hierarchy parameter is "1" and the role is not 1, a user without
        ' rights over this party gets delete, new and save disabled.
        Dim a_bol_parametroManejaUsuarios As String = samm_logica.Aplicacion.f_str_parametroGeneral("administrarContactosXJerarquia", "documentos", web.f_str_empresaActual("gen_config"))
        Dim a_obj_logTercero As New samm_logica.Tercero

        If a_bol_parametroManejaUsuarios = "1" And web.f_str_rolActual() <> 1 Then
            If a_obj_logTercero.f_bol_tienePermisos(p_int_idTerceroSeleccionado, web.f_int_usuarioActual(), web.f_str_empresaActual("ter_contacto")) = False Then
                btnEliminar.Enabled = False
                btn_nuevo.Enabled = False
                btn_aceptar.Enabled = False
            End If
        End If

    End Sub


    ''' <summary>
    ''' Builds an exclusion filter from the contacts' user ids; the leading 0 lets every id be
    ''' appended with a ", " prefix. Example: users 12 and 40 give "id not in(0, 12, 40) "; an empty
    ''' table gives "".
    ''' </summary>
    Private Function f_srt_filtroBusquedaAvanzada(ByVal p_dtt_contactos As DataTable) As String
        Dim a_str_ids As String = ""
        If p_dtt_contactos.Rows.Count > 0 Then
            a_str_ids = "id not in(0"
            For Each a_drw_contacto As DataRow In p_dtt_contactos.Rows
                a_str_ids = a_str_ids & ", " & a_drw_contacto.Item("id_usuario")
            Next
            a_str_ids = a_str_ids & ") "
        End If
        Return a_str_ids
    End Function

    ''' <summary>
    ''' Deletion is a soft delete that sets active to false; a non-empty error from f_strActivar is
    ''' raised as an exception and the selection is kept, otherwise the control is reset.
    ''' </summary>
    Private Sub s_eliminar()

        If Me.a_int_idContacto > 0 Then
            Dim a_str_error As String = ""
            Dim a_obj_contacto As New capadatos.samm_datos.ter_contacto(web.f_int_usuarioActual())
            a_obj_contacto.a_int_id = Me.a_int_idContacto

            a_obj_contacto.a_bol_active = False

            a_str_error = a_obj_contacto.f_strActivar()

            If a_str_error <> "" Then
                Throw New Exception(a_str_error)
            Else
                s_estadoInicial()
            End If
        End If

    End Sub
#Region "Sucursales"

    ''' <summary>
    ''' Requires the root node created by s_crearSucursales. Each branch node is first unticked,
    ''' then ticked if a row with the same id_sucursal is active, so inactive assignments show as
    ''' unticked.
    ''' </summary>
    Private Sub s_enlazarSucursales(ByVal p_int_idContacto As Integer)


        'COMENTARIO
        'ter_tercero_sucursal_id_tercero son los terceros a los cuales se le asignaron las sucursales
        'ter_sucursal_id_tercero es el tercero que posee las sucursales


        Dim a_dtt_sucursales As DataTable = ter_contacto_sucursal.f_dttter_contacto_sucursales("id_contacto=" & p_int_idContacto, "id", "id_sucursal,active",
                                                                                IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("ter_sucursal"), web.f_str_empresaActual, ""))

        For Each a_trn_contactos As TreeNode In Me.trv_sucursales.Nodes(0).ChildNodes
            a_trn_contactos.Checked = False
            For Each a_drw_contacto As DataRow In a_dtt_sucursales.Rows
                If a_trn_contactos.Value = a_drw_contacto("id_sucursal") And a_drw_contacto("active") Then
                    a_trn_contactos.Checked = True
                    Exit For
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' A single root node holds the party id. When it already exists, it is reused with the new id
    ''' and its children are rebuilt, so ticks from a previous contact do not carry over.
    ''' </summary>
    Sub s_crearSucursales(ByVal p_int_idTercero As Int32)

        If p_int_idTercero > 0 Then
            If Me.trv_sucursales.Nodes.Count = 0 Then
                Dim a_tnd_nodoPrincipal As New TreeNode("sucursal", p_int_idTercero)
                a_tnd_nodoPrincipal.SelectAction = System.Web.UI.WebControls.TreeNodeSelectAction.Expand
                ' The branches of a new root are loaded here and shown open, as for a reused root
                ' below (opened by ExpandAll), so s_enlazarSucursales ticks them on the first selection.
                a_tnd_nodoPrincipal.PopulateOnDemand = False
                a_tnd_nodoPrincipal.Expand()
                Me.trv_sucursales.Nodes.Add(a_tnd_nodoPrincipal)
                s_crearMasSucursales(a_tnd_nodoPrincipal.ChildNodes, p_int_idTercero)
            Else
                Me.trv_sucursales.Nodes(0).Value = p_int_idTercero
                'problema "Inhabilitado"
                Me.trv_sucursales.Nodes(0).ChildNodes.Clear()
                s_crearMasSucursales(Me.trv_sucursales.Nodes(0).ChildNodes, trv_sucursales.Nodes(0).Value)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Branches are filtered by company only when the branch table is multi-company; each child
    ''' node has the branch name as text and the branch id as value.
    ''' </summary>
    Private Sub s_crearMasSucursales(ByVal p_tnc_nodos As TreeNodeCollection, ByVal p_int_idTercero As Integer)

        Dim a_dtt_sucursales As DataTable = ter_sucursal.f_dttter_sucursales("id_tercero=" & p_int_idTercero, "", "id, sucursal", IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("ter_sucursal"), web.f_str_empresaActual, ""))

        For Each a_drw_sucursales As DataRow In a_dtt_sucursales.Rows

            Dim a_tnd_hijo As New TreeNode(a_drw_sucursales("sucursal"), a_drw_sucursales("id"))
            ' SelectAction None keeps a click on the branch name from posting back, leaving only
            ' the checkbox active.
            a_tnd_hijo.SelectAction = System.Web.UI.WebControls.TreeNodeSelectAction.None
            p_tnc_nodos.Add(a_tnd_hijo)
        Next


    End Sub

    ''' <summary>
    ''' Replaces the current contact's branch assignments with the ids of the ticked nodes.
    ''' </summary>
    Private Sub s_guardarArbol()

        Dim a_obj_contactoSucursal As New capadatos.samm_datos.ter_contacto_sucursal(web.f_int_usuarioActual())

        a_obj_contactoSucursal.f_str_actualizarXcontacto(f_intV_crearLista(), Me.a_int_idContacto, web.f_str_empresaActual, web.f_str_licencia)

    End Sub
    ''' <summary>
    ''' Starts from a one-element array and shrinks it to zero elements, then grows it by one for
    ''' each ticked child. Example: ticked branches 5 and 9 give {5, 9}; no tree or no ticks give an
    ''' empty array.
    ''' </summary>
    Private Function f_intV_crearLista() As Integer()
        Dim a_intV_integers(0) As Integer
        ReDim Preserve a_intV_integers(UBound(a_intV_integers) - 1)

        If trv_sucursales.Nodes.Count > 0 Then
            For Each a_tnd_hijos As TreeNode In trv_sucursales.Nodes(0).ChildNodes
                If a_tnd_hijos.Checked Then
                    ReDim Preserve a_intV_integers(UBound(a_intV_integers) + 1)
                    a_intV_integers(UBound(a_intV_integers)) = CType(a_tnd_hijos.Value, Integer)
                End If
            Next
        End If

        Return a_intV_integers
    End Function

    ''' <summary>
    ''' Only the root and its direct children are unticked, which matches the one-level tree built
    ''' by s_crearMasSucursales.
    ''' </summary>
    Private Sub s_limpiarArbol()

        If trv_sucursales.Nodes.Count > 0 Then
            trv_sucursales.Nodes(0).Checked = False
            For Each a_tnd_hijos As TreeNode In trv_sucursales.Nodes(0).ChildNodes
                a_tnd_hijos.Checked = False
            Next
        End If


    End Sub

#End Region

#End Region

    ''' <summary>
    ''' Both a party and a chosen user are needed; otherwise a message is shown. The contact is
    ''' created only when the translator-contacts parameter is set and converts to True; then fax
    ''' comes from the party and the other fields from the user.
    ''' </summary>
    Protected Sub bus_usuario_seleccionar(sender As Object, e As EventArgs) Handles bus_usuario.seleccionar
        If Me.a_int_idRegistro > 0 And bus_usuario.ValorSeleccionado > 0 Then
            'creación de contacto
            Dim a_str_valor As String = samm_logica.Aplicacion.f_str_parametroGeneral(samm_logica.enu_config.ter_activarTraductoresContactos.ToString(), "suc", web.f_str_empresaActual)
            If a_str_valor <> "" AndAlso CType(a_str_valor, Boolean) Then
                Dim a_obj_tercero As New ter_tercero(a_int_idRegistro)
                Dim a_obj_usuario As New seg_usuario(bus_usuario.ValorSeleccionado)
                Dim a_obj_contacto As New capadatos.samm_datos.ter_contacto(web.f_int_usuarioActual())
                a_obj_contacto.a_int_id_tercero = a_int_idRegistro
                a_obj_contacto.a_int_id_usuario = a_obj_usuario.a_int_id
                a_obj_contacto.a_str_Direccion = a_obj_usuario.a_str_direccion
                a_obj_contacto.a_str_Fax = a_obj_tercero.a_str_fax
                a_obj_contacto.a_str_telefono = a_obj_usuario.a_str_telefono
                a_obj_contacto.a_str_contacto = a_obj_usuario.a_str_nombre
                a_obj_contacto.a_str_Email = a_obj_usuario.a_str_email
                a_obj_contacto.f_strInsertar(web.f_str_licencia(), web.f_str_empresaActual("ter_contacto"))
                Me.lbl_mensaje.Text = Resources.res_mensajes.contactoCreado

                'final
                Me.bus_usuario.ValorSeleccionado = 0
                Me.bus_usuario.s_enlazar()
                ' Refreshing through s_enlazar reloads the grid and rebuilds the exclusion filter,
                ' so the newly added user no longer appears in the search.
                Me.bti_actualizar_Click(Nothing, Nothing)
            End If
        Else
            Me.lbl_mensaje.Text = Resources.res_mensajes.noSeleccionUsuario
        End If
    End Sub


    ''' <summary>
    ''' Each click shows or hides the new-contact panel; s_inicializarControles hides it again on
    ''' every rebind.
    ''' </summary>
    Protected Sub btn_nuevo_Click(sender As Object, e As ImageClickEventArgs) Handles btn_nuevo.Click
        tblNuevoContacto.Visible = Not tblNuevoContacto.Visible
    End Sub


End Class

End Namespace
