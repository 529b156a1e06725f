' Shows the contacts of the currently loaded third party in a selectable grid and, for the
' selected contact, a checkbox tree of that party's branches. s_enlazar sets a_int_idRegistro,
' binds the grid and builds the branch tree, and it resets the selection. A row click posts back
' "Select$n", which stores the contact id in view state and ticks the branches assigned to that
' contact. Delete, user creation, access code and bulk contact updates are routed through the host
' page's shared popup. The Aceptar button saves the ticked branches for the selected contact.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports website.samm_web.web

Imports samm_logica
Imports System.Web
Imports capadatos

Namespace samm_componentes
Partial Class controles_ter_inc_contactosTercero
    Inherits Componente

#Region "propiedades"

#Region "seguridad"
    Private m_str_tabla As String
#End Region

#Region "almacen"
    ''' <summary>
    ''' Identificador de la fila seleccionada
    ''' </summary>
    Public Property a_int_idContacto As Integer
        Get
            ' CInt of a missing view-state entry yields 0, so before any selection this reads 0;
            ' s_estadoInicial later sets it to -1. The handlers only act when it is above 0.
            Return CInt(ViewState("a_int_idContacto"))
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idContacto") = value
        End Set
    End Property
#End Region

#End Region

#Region "Metodos Sobrecargados"
    ''' <summary>
    ''' Onclick para filas tipo SAMM_gridView y muestra el puntero
    ''' </summary>
    ''' <param name="writer"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub Render(ByVal writer As System.Web.UI.HtmlTextWriter)
        ' The client postback hyperlink is registered for event validation, and ASP.NET only
        ' allows that registration during Render. Each row's cells post back "Select$<row index>",
        ' which raises SelectedIndexChanged on the grid.
        For e = 0 To grv_contacto.Rows.Count - 1
            ' Starts at column 1, so cells in column 0 get no click handler.
            For i = 1 To grv_contacto.Columns.Count - 1
                grv_contacto.Rows(e).Cells(i).Attributes("onclick") = Page.ClientScript.GetPostBackClientHyperlink(grv_contacto, "Select$" & e, True)
            Next
        Next
        MyBase.Render(writer)
    End Sub
#End Region

#Region "metodos auxiliares"

    Protected Sub grv_contacto_SelectedIndexChanged(sender As Object, e As EventArgs) Handles grv_contacto.SelectedIndexChanged
        ' Reads the contact id from the row's hidden label rather than from DataKeys.
        Dim objeto = CType(grv_contacto.Rows(grv_contacto.SelectedIndex).FindControl("lbl_id"), Label)
        a_int_idContacto = CInt(objeto.Text)
        ' The selected id has to be stored first, because s_seleccionContacto builds the edit link
        ' and loads the branch ticks from it.
        s_seleccionContacto()

    End Sub

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        m_str_tabla = "ter_contacto.aspx"
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If IsPostBack = False Then
            s_enlazarGrilla()
        End If
        ' Event handlers are not kept between requests, so the popup's aceptar handler is attached
        ' again on every load, postbacks included.
        AddHandler CType(Page, samm_web.FormularioASPX).popup.aceptar, AddressOf bti_confirmar_Click
    End Sub


    Protected Sub bti_confirmar_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Reached through the popup's aceptar event. Any command name other than "crearUsuario" or
        ' "-" is treated as a confirmed delete.
        If Not DirectCast(e, System.Web.UI.WebControls.CommandEventArgs) Is Nothing Then
            If DirectCast(e, System.Web.UI.WebControls.CommandEventArgs).CommandName <> "crearUsuario" AndAlso DirectCast(e, System.Web.UI.WebControls.CommandEventArgs).CommandName <> "-" Then
                s_eliminar()
            End If
        End If

        ' Rebinds the whole control for the same third party, whether or not a delete ran.
        s_enlazar(a_int_idRegistro)

    End Sub

    Protected Sub btnEliminar_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btnEliminar.Click
        If a_int_idContacto > 0 Then
            With CType(Page, samm_web.FormularioASPX).popup
                .a_str_control = ""
                ' The popup receives "eliminarTAB|" followed by the localized confirmation text.
                ' Its aceptar later comes back through bti_confirmar_Click.
                .a_str_parametro = "eliminarTAB|" & website.Resources.res_mensajes.confirmarEliminacion
                .a_bol_mostrarSAMM = True
                .a_str_titulo = "Eliminar contacto"
                .a_bol_visible = True
            End With
        End If
    End Sub

    Protected Sub btn_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_aceptar.Click
        s_guardarArbol()
    End Sub

    Protected Sub btn_nuevoUsuario_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_nuevoUsuario.Click
        If a_int_idContacto > 0 Then
            s_mostrarpopup()
        End If
    End Sub

    Protected Sub btn_codigoAcceso_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_CodigoAcceso.Click
        If a_int_idContacto > 0 Then
            s_mostrarpopupcodigoAcceso()
        End If
    End Sub

    Protected Sub bti_actualizar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_actualizar.Click
        s_enlazar(a_int_idRegistro)
    End Sub

    Protected Sub btnNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btnNuevo.Click
        s_enlazar(a_int_idRegistro)
    End Sub

#Region "enlaces a datos"

    Public Sub s_enlazarGrilla()
        Dim dtt_contacto As DataTable
        For Each columna As System.Web.UI.WebControls.DataControlField In grv_contacto.Columns
            ' A header written as "resourceFile,key" is replaced with the localized text. Once it
            ' has been replaced it no longer contains a comma, so later rebinds leave it alone.
            If columna.HeaderText.Contains(",") Then
                columna.HeaderText = samm_web.web.f_str_textoDesdeArchivoRecurso(columna.HeaderText.Split(CChar(","))(0), columna.HeaderText.Split(CChar(","))(1))
            End If
        Next

        ' Lists contacts of the current third party whose user has a profile flagged for clients
        ' or suppliers, plus contacts with id_usuario 0. Position and cargo type are merged into
        ' one aliased column, and the query is scoped to the current company.
        dtt_contacto = samm_datos.ter_contacto.f_dttter_contactos("(seg_usuario_id_perfil in (select id from [seg_perfil] where paraCliente=1 or paraProveedor=1)or id_usuario=0) and id_tercero=" & a_int_idRegistro, "", "id,id_usuario,contacto,cargo +'('+ter_cargoContacto_cargoContacto +')' as 'ter_cargocontacto_cargocontacto' ,telefono,fax,email,direccion,telefonomovil,seg_usuario_usuario,accesoactivo as 'ter_contacto_accesoactivo'", f_str_empresaActual("ter_contacto"))
        grv_contacto.DataSource = dtt_contacto
        grv_contacto.DataBind()
        ' After any rebind the old grid row index is meaningless, so the selection and the
        ' contact-dependent buttons are reset.
        s_estadoInicial()

    End Sub

    Public Sub s_estadoInicial()
        ' Uses -1 so that every "> 0" guard treats the control as having no contact selected.
        a_int_idContacto = -1
        ' Unticks only the root node and its direct children; nodes deeper in the tree keep their
        ' state.
        s_limpiarArbol()

        btn_editar.OnClientClick = ""
        btn_nuevoUsuario.Enabled = False
        btn_CodigoAcceso.Enabled = False

    End Sub

    Public Overrides Sub s_enlazar(ByVal p_int_idTerceroSeleccionado As Integer)
        MyBase.s_enlazar(p_int_idTerceroSeleccionado)

        ' A third-party id of zero or less leaves the grid and buttons exactly as they were.
        If p_int_idTerceroSeleccionado > 0 Then

            grv_contacto.Visible = True
            'enlazar la grilla de contactos

            btn_editar.Enabled = False
            btnEliminar.Enabled = False
            btnNuevo.Enabled = a_obj_seg.f_bln_tienePermiso("ter_contacto", "crear")
            btn_aceptar.Enabled = a_obj_seg.f_bln_tienePermiso("ter_contacto", "editar")
            btn_actuaCont.Enabled = True
            btn_actuaCont.ToolTip = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ter", "actualizaContactos")

            ' Must be assigned before the lines below, because the new-contact link, the grid
            ' filter and the branch tree all read a_int_idRegistro.
            a_int_idRegistro = p_int_idTerceroSeleccionado
            btnNuevo.OnClientClick = "popup_ventanaNuevo('ter_contacto','' ,'' ,'' ,'" & "&ter=" & a_int_idRegistro & "');"

            s_enlazarGrilla()
            s_crearSucursales(a_int_idRegistro)
            ' The tree stays hidden until a contact is selected; s_seleccionContacto shows it.
            trv_sucursales.Visible = False
        End If
    End Sub

    Private Sub s_eliminar()
        If a_int_idContacto > 0 Then
            Dim strError As String = ""
            ' Removes the contact by setting it inactive through f_strActivar. A non-empty return
            ' value is an error message.
            strError = New samm_datos.ter_contacto(f_int_usuarioActual()) With {.a_int_id = Me.a_int_idContacto, .a_bol_active = False}.f_strActivar(Nothing)

            If strError <> "" Then
                ' The exception stops the handler, so the rebind in bti_confirmar_Click does not
                ' run.
                Throw New Exception(strError)
            End If
            s_estadoInicial()
        End If
    End Sub

    Private Sub s_seleccionContacto()
        Dim oTercero As New samm_datos.ter_tercero(a_int_idRegistro, f_int_usuarioActual)
        trv_sucursales.CollapseAll()
        trv_sucursales.Visible = True
        ' The edit link opens the contact form client-side and returns false, so the button does
        ' not post back.
        btn_editar.OnClientClick = "javascript: popup_ventanaNuevo('ter_contacto','' ,'' ,'' ,'" & "&id=" & a_int_idContacto & "');" & "ocultar_bocadillo();return false;"
        s_enlazarSucursales(a_int_idContacto)

        Dim oPermisos As New samm_logica.Seguridad
        oPermisos.s_setPermisos(CType(f_str_rolActual(), Integer))
        btnEliminar.Enabled = oPermisos.f_bln_tienePermiso("ter_contacto", "eliminar")
        btn_editar.Enabled = oPermisos.f_bln_tienePermiso("ter_contacto", "editar")
        ' All three branches for a client and/or supplier use the same toolbar permission for
        ' creating a user. The access-code button is enabled only when the party is a client but
        ' not a supplier, or neither. In the other two cases it keeps its previous state, which
        ' s_estadoInicial set to disabled.
        If oTercero.a_bol_esProveedor And oTercero.a_bol_esCliente Then
            btn_nuevoUsuario.Enabled = oPermisos.f_bol_tienePermisoEnBarraHerramientas(CType(f_str_rolActual(), Integer), "ter_contacto", "crearUsuario")
        ElseIf oTercero.a_bol_esProveedor Then
            btn_nuevoUsuario.Enabled = oPermisos.f_bol_tienePermisoEnBarraHerramientas(CType(f_str_rolActual(), Integer), "ter_contacto", "crearUsuario")
        ElseIf oTercero.a_bol_esCliente Then
            btn_nuevoUsuario.Enabled = oPermisos.f_bol_tienePermisoEnBarraHerramientas(CType(f_str_rolActual(), Integer), "ter_contacto", "crearUsuario")
            btn_CodigoAcceso.Enabled = True
        Else
            btn_nuevoUsuario.Enabled = False
            btn_CodigoAcceso.Enabled = True
        End If
    End Sub

    Private Sub s_enlazarSucursales(ByVal p_int_idContacto As Integer)
        Dim dtt_contacto_sucursales As DataTable
        ' Needs the root node that s_crearSucursales builds. The branch filter is scoped to the
        ' current company only when ter_sucursal is a multi-company table.
        dtt_contacto_sucursales = samm_datos.ter_contacto_sucursal.f_dttter_contacto_sucursales("id_contacto=" & p_int_idContacto, "id", "id_sucursal,active", CStr(IIf(Aplicacion.f_bol_tablaMultiempresa("ter_sucursal"), f_str_empresaActual(), "")))
        s_seleccionarSucursal(dtt_contacto_sucursales, trv_sucursales.Nodes(0))
    End Sub

    Private Sub s_seleccionarSucursal(ByVal p_dtt_sucursales As DataTable, ByVal p_trn_nodo As TreeNode)
        Dim dtw_filasEstado() As System.Data.DataRow
        For Each oItenm As TreeNode In p_trn_nodo.ChildNodes
            oItenm.Checked = False
            ' A node is ticked when some row has active = 1 and an id_sucursal equal to the node
            ' value. For example, node value 7 builds "active = 1 and id_sucursal=7". Recursion
            ' repeats this on every level of the tree.
            dtw_filasEstado = p_dtt_sucursales.Select("active = 1 and id_sucursal=" & oItenm.Value)
            If dtw_filasEstado.Length > 0 Then
                oItenm.Checked = True
            End If
            s_seleccionarSucursal(p_dtt_sucursales, oItenm)
        Next
    End Sub

    Public Sub s_crearSucursales(ByVal p_int_idTercero As Integer)
        Dim oTreeNode As TreeNode

        If p_int_idTercero > 0 Then
            If trv_sucursales.Nodes.Count = 0 Then
                ' The root node's value holds the third-party id, and that value drives the branch
                ' query below.
                oTreeNode = New TreeNode("sucursal", p_int_idTercero & "") With {.SelectAction = TreeNodeSelectAction.Expand, .PopulateOnDemand = True}
                oTreeNode.Expand()
                oTreeNode.Collapse()

                trv_sucursales.Nodes.Add(oTreeNode)
            Else
                ' On later binds the existing root is reused: its id is replaced and its children
                ' are rebuilt from scratch.
                trv_sucursales.Nodes(0).Value = p_int_idTercero & ""
                trv_sucursales.Nodes(0).ChildNodes.Clear()
            End If
            ' Passing 0 as the parent branch loads the top-level branches, and recursion fills in
            ' the rest.
            s_crearMasSucursales(trv_sucursales.Nodes(0), CInt(trv_sucursales.Nodes(0).Value), 0)
        End If

    End Sub

    Public Sub s_crearMasSucursales(ByVal p_tnc_nodos As TreeNode, ByVal p_int_idTercero As Integer, ByVal p_int_idsucursal As Integer)
        Dim oTreeNode As TreeNode
        Dim Drow As DataRow
        Dim dtt_sucursales As DataTable
        ' Fetches the branches of the third party whose parent id_sucursal equals
        ' p_int_idsucursal.
        dtt_sucursales = samm_datos.ter_sucursal.f_dttter_sucursales("id_tercero=" & p_int_idTercero & " and id_sucursal=" & p_int_idsucursal, "", "id, sucursal", CStr(IIf(Aplicacion.f_bol_tablaMultiempresa("ter_sucursal"), f_str_empresaActual(), "")))


        ' When one level returns more than 200 rows, only the last row becomes a node, and it is
        ' not expanded further.
        If dtt_sucursales.Rows.Count <> 0 And dtt_sucursales.Rows.Count > 200 Then

            Drow = dtt_sucursales.Rows(dtt_sucursales.Rows.Count - 1)
            oTreeNode = New TreeNode(CStr(Drow("sucursal")), CStr(Drow("id"))) With {.SelectAction = TreeNodeSelectAction.None}
            p_tnc_nodos.ChildNodes.Add(oTreeNode)
        Else

            For Each Drow In dtt_sucursales.Rows
                oTreeNode = New TreeNode(CStr(Drow("sucursal")), CStr(Drow("id"))) With {.SelectAction = TreeNodeSelectAction.None}
                p_tnc_nodos.ChildNodes.Add(oTreeNode)
                ' Recurses depth-first, using the new node's id as the parent of the next level.
                s_crearMasSucursales(oTreeNode, p_int_idTercero, CInt(oTreeNode.Value))
            Next

        End If
    End Sub

    Private Sub s_guardarArbol()
        Dim obj_guardar As samm_datos.ter_contacto_sucursal
        obj_guardar = New capadatos.samm_datos.ter_contacto_sucursal(f_int_usuarioActual)
        ' The id list is sent together with the selected contact, the current company and the
        ' licence value.
        obj_guardar.f_str_actualizarXcontacto(f_intV_crearLista, Me.a_int_idContacto, f_str_empresaActual(), f_str_licencia(True))
    End Sub


    Private Function f_intV_crearLista() As Integer()
        ' The array starts with a single element holding 0, so the result always begins with that
        ' 0. For example, ticking branches 5 and 9 returns {0, 5, 9}.
        Dim vec_sucursales(0) As Integer
        s_obtenerSucursal(vec_sucursales, trv_sucursales.Nodes(0))
        Return vec_sucursales
    End Function

    Private Sub s_obtenerSucursal(ByRef p_vin_sucursales As Integer(), ByVal p_trn_nodo As TreeNode)
        Dim conta As Integer
        For Each oItenm As TreeNode In p_trn_nodo.ChildNodes
            If oItenm.Checked = True Then
                conta = UBound(p_vin_sucursales) + 1
                ' Grows the array by one per ticked node while keeping the earlier entries.
                ' Passing it ByRef lets the recursive calls append to the same array.
                ReDim Preserve p_vin_sucursales(conta)
                p_vin_sucursales(UBound(p_vin_sucursales)) = CInt(oItenm.Value)
            End If
            s_obtenerSucursal(p_vin_sucursales, oItenm)
        Next
    End Sub

    Private Sub s_limpiarArbol()
        If trv_sucursales.Nodes.Count > 0 Then
            trv_sucursales.Nodes(0).Checked = False
            For Each oItenm As TreeNode In trv_sucursales.Nodes(0).ChildNodes
                oItenm.Checked = False
            Next
        End If
    End Sub

    Private Sub s_mostrarpopup()
        Dim oTercero As New samm_datos.ter_tercero(a_int_idRegistro, f_int_usuarioActual)
        ' The third party is loaded before this guard, so it is loaded even when nothing is
        ' selected.
        If grv_contacto.SelectedIndex < 0 Then
            Exit Sub
        End If
        With CType(Page, samm_web.FormularioASPX).popup
            .a_bol_mostrarSAMM = False
            .a_str_control = "ter/pop_crearUsuario.ascx"
            .a_str_titulo = website.Resources.res_etiquetas_ter.pop_crearUsuario

            ' The popup parameter is the contact id plus a role suffix. For contact 42 of a party
            ' that is both client and supplier, it is "42,c-p"; a client only gives ",c", a
            ' supplier only gives ",p", and neither gives just "42".
            If oTercero.a_bol_esCliente And oTercero.a_bol_esProveedor Then
                .a_str_parametro = CType(grv_contacto.Rows(grv_contacto.SelectedIndex).FindControl("lbl_id"), Label).Text & ",c-p"
            ElseIf oTercero.a_bol_esCliente And Not oTercero.a_bol_esProveedor Then
                .a_str_parametro = CType(grv_contacto.Rows(grv_contacto.SelectedIndex).FindControl("lbl_id"), Label).Text & ",c"
            ElseIf Not oTercero.a_bol_esCliente And oTercero.a_bol_esProveedor Then
                .a_str_parametro = CType(grv_contacto.Rows(grv_contacto.SelectedIndex).FindControl("lbl_id"), Label).Text & ",p"
            Else
                .a_str_parametro = CType(grv_contacto.Rows(grv_contacto.SelectedIndex).FindControl("lbl_id"), Label).Text
            End If
            .a_bol_visible = True
        End With
    End Sub

    Private Function f_bol_usuarioAsignado() As Boolean
        ' Loads the contact and reports whether it is linked to a user id above zero.
        If New samm_datos.ter_contacto(a_int_idContacto, f_int_usuarioActual()).a_int_id_usuario > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub s_mostrarpopupcodigoAcceso()
        Dim oTercero As New samm_datos.ter_tercero(a_int_idRegistro, f_int_usuarioActual)

        Dim valor As String = ""


        If grv_contacto.SelectedIndex > -1 Then

            ' A signature URL with the contact id is built only when the party is a client,
            ' whether or not it is also a supplier. Otherwise valor keeps its initial value and
            ' the window script is still registered with it.
            If oTercero.a_bol_esCliente And oTercero.a_bol_esProveedor Or oTercero.a_bol_esCliente And Not oTercero.a_bol_esProveedor Then
                valor = Aplicacion.f_str_sitioWeb & "/forms/general/firma.aspx?con=" & CType(grv_contacto.Rows(grv_contacto.SelectedIndex).FindControl("lbl_id"), Label).Text
            End If
            ' Registered as a startup script, so the window opens when the page returns to the
            ' browser.
            ScriptManager.RegisterStartupScript(Page, GetType(Page), "crearFirma", "javascript:window.open('" & valor & "','Firma','scrollbars=1,status=0,toolbar=0,resizable=1,menubar=0,left=0,top=0,width=800,height=600');", True)


        End If


    End Sub


    Protected Sub btn_actuaCont_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_actuaCont.Click
        Dim idcontactos As String = ""
        Dim vchk_actualizar As CheckBox
        Dim vchk_column As Label

        For Each row As GridViewRow In grv_contacto.Rows
            If row.RowType = DataControlRowType.DataRow Then

                vchk_actualizar = CType(row.FindControl("chk_actualizar"), CheckBox)
                vchk_column = CType(row.FindControl("lbl_id"), Label)

                If vchk_actualizar.Checked Then
                    ' Collects the ids of checked rows with a leading comma. For ids 3 and 8 this
                    ' gives ",3,8".
                    idcontactos += "," + vchk_column.Text
                End If

            End If
        Next

        If idcontactos <> "" Then
            ' Drops the leading comma, giving "3,8". With third party 15 the popup parameter
            ' becomes "3,8|15".
            idcontactos = idcontactos.Remove(0, 1)
            With CType(Page, samm_web.FormularioASPX).popup
                .a_bol_mostrarSAMM = False
                .a_str_control = "ter/pop_actualizarContactos.ascx"
                .a_str_titulo = f_str_textoDesdeArchivoRecurso("res_etiquetas_ter", "actualizaContactos")
                .a_str_parametro = idcontactos + "|" + a_int_idRegistro.ToString

                .a_bol_visible = True
            End With
        Else
            ' With no rows checked, the popup opens anyway and receives the literal "empty"
            ' without the third-party id.
            idcontactos = "empty"
            With CType(Page, samm_web.FormularioASPX).popup
                .a_bol_mostrarSAMM = False
                .a_str_control = "ter/pop_actualizarContactos.ascx"
                .a_str_titulo = f_str_textoDesdeArchivoRecurso("res_etiquetas_ter", "actualizaContactos")
                .a_str_parametro = idcontactos

                .a_bol_visible = True
            End With
        End If
    End Sub

#End Region
#End Region

End Class
End Namespace
