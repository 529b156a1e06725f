' Code-behind for a user control that lists the contacts linked to one branch (the
' `a_int_idRegistro` record) and lets the user link, unlink, edit, create and bulk-update them.
' `s_enlazar` is the entry point: it stores the branch id, sets toolbar permissions and either
' shows the controls and binds the grid and search box, or hides everything when the id is not
' positive. Grid events then flow back through `s_enlazarGrillaContactos` to rebind, and selecting
' a row stores the contact id in ViewState so that `s_eleccionarcaontacto` can enable buttons and
' the popups can receive it on later postbacks.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_ter_inc_contactosSucursal
    Inherits Componente

#Region "propiedades"
    ''' <summary>
    ''' Selected contact id, kept in ViewState so it survives postbacks; before anything is stored
    ''' the cast of the missing item yields 0, which the checks for `&gt; 0` treat as no selection.
    ''' </summary>
    Public Property a_int_idContacto() As Integer
        Get
            Return CType(ViewState.Item("a_int_idContacto"), Integer)
        End Get
        Set(ByVal value As Integer)
            ViewState.Item("a_int_idContacto") = value
        End Set
    End Property
#End Region

#Region "METODOS"
    ''' <summary>
    ''' Makes each data cell clickable by giving it the same postback a Select command would send,
    ''' for example `Select$2` for the third row. Column 0 is left without the handler.
    ''' </summary>
    Protected Overrides Sub Render(ByVal writer As System.Web.UI.HtmlTextWriter)
        'hacer que la grilla sea seleccionable
        For cont_filas As Integer = 0 To grv_contacto.Rows.Count - 1
            For cont_col As Integer = 1 To grv_contacto.Columns.Count - 1
                ' Passing True registers the postback for event validation, which ASP.NET only
                ' allows during Render, so this cannot move to an earlier stage.
                grv_contacto.Rows.Item(cont_filas).Cells.Item(cont_col).Attributes("onclick") = Page.ClientScript.GetPostBackClientHyperlink(grv_contacto, "Select$" + cont_filas.ToString, True)
            Next
        Next
        ' Cell attributes must be set before the base render writes the HTML.
        MyBase.Render(writer)
    End Sub

    Protected Sub bti_actualizar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_actualizar.Click
        s_enlazar(a_int_idRegistro)
    End Sub

    Protected Sub bti_agregar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_agregar.Click
        ' The link is inserted first so that the rebind below already shows it.
        s_asignarContacto()
        s_enlazar(a_int_idRegistro)
    End Sub

    Protected Sub bti_Eliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_eliminar.Click
        s_eliminar()
    End Sub

    Protected Sub btn_nuevoUsuario_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_nuevoUsuario.Click
        ' A popup is opened only once a contact has been selected; `s_mostrarpopup` additionally
        ' requires a selected grid row.
        If a_int_idContacto > 0 Then
            s_mostrarpopup()
        End If
    End Sub

    ''' <summary>
    ''' Collects the ids of rows whose `chk_actualizar` box is ticked and opens the bulk-update
    ''' popup with them.
    ''' </summary>
    Protected Sub btn_actuaCont_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_actuaCont.Click
        Dim contactos As String = ""
        Dim lbl_contacto As WebControls.Label
        For Each fila As GridViewRow In grv_contacto.Rows
            If fila.RowType = DataControlRowType.DataRow Then 'Si no es fila vacía de datos
                Dim chk_seleccion As WebControls.CheckBox = CType(fila.FindControl("chk_actualizar"), WebControls.CheckBox)
                ' capturar el id del contacto
                lbl_contacto = CType(fila.FindControl("lbl_idcontacto"), WebControls.Label)
                If chk_seleccion.Checked Then
                    ' Each id is prefixed with a comma: ticking contacts 5 and 9 gives `,5,9`, and
                    ' the leading comma is removed below.
                    contactos += "," & lbl_contacto.Text
                End If
            End If
        Next
        ' With ids the popup parameter is `ids|branch`, for example `5,9|12`; with none ticked it
        ' is the literal `empty`.
        If contactos <> "" Then
            contactos = contactos.Remove(0, 1)
            CType(Me.Page, FormularioASPX).popup.a_bol_mostrarSAMM = False
            CType(Me.Page, FormularioASPX).popup.a_str_control = "ter/pop_actualizarContactos.ascx"
            CType(Me.Page, FormularioASPX).popup.a_str_titulo = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ter", "actualizaContactos")
            CType(Me.Page, FormularioASPX).popup.a_str_parametro = contactos & "|" & CStr(a_int_idRegistro)
            CType(Me.Page, FormularioASPX).popup.a_bol_visible = True
        Else
            contactos = "empty"
            CType(Me.Page, FormularioASPX).popup.a_bol_mostrarSAMM = False
            CType(Me.Page, FormularioASPX).popup.a_str_control = "ter/pop_actualizarContactos.ascx"
            CType(Me.Page, FormularioASPX).popup.a_str_titulo = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ter", "actualizaContactos")
            CType(Me.Page, FormularioASPX).popup.a_str_parametro = contactos
            CType(Me.Page, FormularioASPX).popup.a_bol_visible = True
        End If

    End Sub

    Protected Sub grv_contacto_RowCommand(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewCommandEventArgs) Handles grv_contacto.RowCommand
        ' The command argument is the row index. This does not open anything now; it rewrites the
        ' client click of `btn_editar` so the next click opens the contact window for that id
        ' without posting back.
        If e.CommandName = "Editar" Then
            Dim id_contacto As Integer = CInt(CType(grv_contacto.Rows.Item(CInt(e.CommandArgument)).FindControl("lbl_idcontacto"), WebControls.Label).Text)
            CType(Me.btn_editar, WebControls.ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('ter_contacto','" & "" & "' ,'" & "" & "' ,'" & "" & "' ,'" & "&id=" & id_contacto & "');ocultar_bocadillo();return false;"
        End If
    End Sub


    Private Sub grv_contacto_PageIndexChanging(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewPageEventArgs) Handles grv_contacto.PageIndexChanging
        ' The grid keeps no data source across postbacks, so it must be rebound after the page
        ' changes.
        grv_contacto.PageIndex = e.NewPageIndex
        s_enlazarGrillaContactos()
    End Sub

    Protected Sub grv_contacto_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grv_contacto.SelectedIndexChanged
        ' The grid is rebound before the selected row's label is read, so the id comes from the
        ' freshly bound row at `SelectedIndex`.
        s_enlazarGrillaContactos()
        a_int_idContacto = CInt(CType(grv_contacto.Rows(grv_contacto.SelectedIndex).FindControl("lbl_idcontacto"), WebControls.Label).Text)
        s_eleccionarcaontacto()
    End Sub

    ''' <summary>
    ''' Sets button states for the selected contact. Delete depends only on the `eliminar`
    ''' permission. When a contact is selected, the new-user button is enabled only if the third
    ''' party is a supplier or a client and the current role has the `crearUsuario` toolbar
    ''' permission; otherwise it is disabled.
    ''' </summary>
    Private Sub s_eleccionarcaontacto()
        Dim l_seg_seguridad As New samm_logica.Seguridad
        l_seg_seguridad.s_setPermisos(CInt(web.f_str_rolActual))
        Dim l_tercero As New capadatos.samm_datos.ter_tercero(a_int_idRegistro, web.f_int_usuarioActual)
        CType(bti_eliminar, WebControls.ImageButton).Enabled = f_bln_validarPermiso("ter_contacto", "eliminar", True)
        If a_int_idContacto > 0 Then
            If l_tercero.a_bol_esProveedor And l_tercero.a_bol_esCliente Then
                CType(btn_nuevoUsuario, WebControls.ImageButton).Enabled = l_seg_seguridad.f_bol_tienePermisoEnBarraHerramientas(CInt(web.f_str_rolActual), "ter_contacto", "crearUsuario")

            ElseIf l_tercero.a_bol_esProveedor Then
                CType(btn_nuevoUsuario, WebControls.ImageButton).Enabled = l_seg_seguridad.f_bol_tienePermisoEnBarraHerramientas(CInt(web.f_str_rolActual), "ter_contacto", "crearUsuario")
            ElseIf l_tercero.a_bol_esCliente Then
                CType(btn_nuevoUsuario, WebControls.ImageButton).Enabled = l_seg_seguridad.f_bol_tienePermisoEnBarraHerramientas(CInt(web.f_str_rolActual), "ter_contacto", "crearUsuario")
            Else
                CType(btn_nuevoUsuario, WebControls.ImageButton).Enabled = False
            End If
        End If
    End Sub

#End Region


#Region "METODOS PUBLICOS"

    ''' <summary>
    ''' The base binding runs first, then the branch id is stored for every later query.
    ''' </summary>
    Public Overloads Overrides Sub s_enlazar(ByVal p_int_idSucursal As Integer)
        MyBase.s_enlazar(p_int_idSucursal)
        a_int_idRegistro = p_int_idSucursal
        CType(Me.bti_agregar, WebControls.WebControl).ToolTip = "Agregar"
        lbl_contactos.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_contacto")
        ' Delete and new-user start disabled each time and are enabled only by
        ' `s_eleccionarcaontacto` once a contact is chosen.
        CType(bti_eliminar, WebControls.ImageButton).Enabled = False
        CType(btn_nuevoUsuario, WebControls.ImageButton).Enabled = False
        CType(bti_nuevo, WebControls.ImageButton).Enabled = f_bln_validarPermiso("ter_contacto", "crear", True)
        CType(btn_actuaCont, WebControls.ImageButton).Enabled = f_bln_validarPermiso("ter_contacto", "ter_actMasiva", True)
        CType(btn_actuaCont, WebControls.WebControl).ToolTip = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ter", "actualizaContactos")
        If p_int_idSucursal > 0 Then
            ' The third party that owns the branch is loaded, because the search filter and the
            ' new-contact window both need its id.
            Dim l_int_idTercero As Integer = (New capadatos.samm_datos.ter_sucursal(p_int_idSucursal, -1)).a_int_id_tercero
            s_mostrarControles(l_int_idTercero)
            s_enlazarGrillaContactos()
            s_enlazarBusContactos(l_int_idTercero)
        Else
            s_ocultarControles()
        End If
    End Sub
    ''' <summary>
    ''' Loads the branch's contacts into the grid using one of two filters, depending on the current
    ''' user and company.
    ''' </summary>
    Private Sub s_enlazarGrillaContactos()
        Dim l_dtt_contacto As DataTable = Nothing

        ' On this path, active links for the branch are read first; if there are none, the
        ' fallback query reads the contacts of the branch's whole third party.
        If samm_logica.Sucursal.f_bol_esComercial_esCotClientesAsociados(web.f_int_usuarioActual, web.f_str_empresaActual) Then
            ' The last argument passes the current company only when `ter_sucursal` is a
            ' multi-company table, and an empty string otherwise.
            l_dtt_contacto = capadatos.samm_datos.ter_contacto_sucursal.f_dttter_contacto_sucursales("id_sucursal=" & CStr(Me.a_int_idRegistro) & " and active = 1", "", "id,id_contacto," &
                                                                                                                    "ter_contacto_contacto as contacto," &
                                                                                                                    "ter_contacto_telefono as telefono," &
                                                                                                                    "ter_contacto_fax as fax," &
                                                                                                                    "ter_contacto_telefonomovil as telefonomovil," &
                                                                                                                    "ter_contacto_direccion as direccion," &
                                                                                                                    "ter_contacto_email as email," &
                                                                                                                    "(select top 1 seg_usuario.usuario from seg_usuario where ter_contacto_id_usuario=seg_usuario.id)as seg_usuario_usuario, (select accesoactivo from ter_contacto where ter_contacto.id=id_contacto  )as 'ter_contacto_accesoactivo'",
                                                                                                         IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("ter_sucursal"), web.f_str_empresaActual, ""))
            If l_dtt_contacto.Rows.Count <= 0 Then
                l_dtt_contacto = capadatos.samm_datos.ter_contacto_sucursal.f_dttter_contacto_sucursales("ter_contacto_id_tercero = " & New capadatos.samm_datos.ter_sucursal(a_int_idRegistro, -1).a_int_id_tercero, "", "id,id_contacto," &
                                                                                                                     "ter_contacto_contacto as contacto," &
                                                                                                                     "ter_contacto_telefono as telefono," &
                                                                                                                     "ter_contacto_fax as fax," &
                                                                                                                     "ter_contacto_telefonomovil as telefonomovil," &
                                                                                                                    "ter_contacto_direccion as direccion," &
                                                                                                                     "ter_contacto_email as email," &
                                                                                                                     "(select top 1 seg_usuario.usuario from seg_usuario where ter_contacto_id_usuario=seg_usuario.id)as seg_usuario_usuario, (select accesoactivo from ter_contacto where ter_contacto.id=id_contacto  )as 'ter_contacto_accesoactivo'",
                                                                                                         IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("ter_sucursal"), web.f_str_empresaActual, ""))
            End If
        Else
            ' Otherwise only active links are shown whose contact has no user (id 0) or whose user
            ' is active with `id_perfil=3`.
            l_dtt_contacto = capadatos.samm_datos.ter_contacto_sucursal.f_dttter_contacto_sucursales("id_sucursal=" & CStr(Me.a_int_idRegistro) & " and active=1 and (ter_contacto_id_usuario=0 or ter_contacto_id_usuario in (select id from seg_usuario where id_perfil=3 and active=1))", "", "id,id_contacto," &
                                                                                                                    "ter_contacto_contacto as contacto," &
                                                                                                                    "ter_contacto_telefono as telefono," &
                                                                                                                    "ter_contacto_fax as fax," &
                                                                                                                    "ter_contacto_telefonomovil as telefonomovil," &
                                                                                                                    "ter_contacto_direccion as direccion," &
                                                                                                                    "ter_contacto_email as email," &
                                                                                                                    "(select top 1 seg_usuario.usuario from seg_usuario where ter_contacto_id_usuario=seg_usuario.id)as seg_usuario_usuario, (select accesoactivo from ter_contacto where ter_contacto.id=id_contacto  )as 'ter_contacto_accesoactivo'",
                                                                                                         IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("ter_sucursal"), web.f_str_empresaActual, ""))
        End If
        l_dtt_contacto.TableName = "ter_contacto"
        For Each columna As DataControlField In grv_contacto.Columns
            ' A header written as `resourceFile,key` is replaced by the text from that resource.
            ' After replacement the header no longer contains a comma, so later rebinds leave it
            ' alone.
            If columna.HeaderText.Contains(",") Then
                columna.HeaderText = web.f_str_textoDesdeArchivoRecurso(columna.HeaderText.Split(","c)(0), columna.HeaderText.Split(","c)(1))
            End If
        Next
        grv_contacto.DataSource = l_dtt_contacto
        grv_contacto.DataBind()
        ' With exactly one contact, it is selected automatically and the button states are set as
        ' if the user had clicked it.
        If l_dtt_contacto.Rows.Count = 1 Then
            grv_contacto.SelectedIndex = 0
            a_int_idContacto = CInt(l_dtt_contacto.Rows(0)("id_contacto"))
            s_eleccionarcaontacto()
        End If
    End Sub

    Private Sub s_enlazarBusContactos(ByVal p_int_idTercero As Integer)
        ' The search box offers contacts of the same third party that have no user or a user with
        ' profile 3, excluding any contact already actively linked to this branch.
        bus_contactos.a_str_filtros = "id_tercero=" & CStr(p_int_idTercero) & " and (id_usuario=0 or seg_usuario_id_perfil=3) and id not in (select id_contacto from ter_contacto_sucursal where active=1 and id_sucursal=" & Me.a_int_idRegistro.ToString & ")"
        ' The previous pick is cleared so that `s_asignarContacto` cannot re-add it.
        bus_contactos.ValorSeleccionado = -1
        bus_contactos.s_enlazar()
    End Sub

    ''' <summary>
    ''' Builds a fragment such as ` id not in (0,5,9)` from the `id_contacto` column. The leading 0
    ''' keeps the list valid, and an empty table gives an empty string.
    ''' </summary>
    Private Function f_str_contactosSinAsignar(ByVal p_contacto_sucursal As DataTable) As String
        Dim l_str_cadena As String = ""
        If p_contacto_sucursal.Rows.Count > 0 Then
            l_str_cadena = " id not in (0"
            For Each fila As DataRow In p_contacto_sucursal.Rows
                l_str_cadena &= "," & fila("id_contacto")
            Next
            l_str_cadena &= ")"
        End If
        Return l_str_cadena
    End Function

    ''' <summary>
    ''' Builds ` and id_contacto in(0,3,4) ` from the `id` column, returning an empty string for an
    ''' empty table.
    ''' </summary>
    Private Function f_str_contactosXtercero(ByVal t_dtt_contactos As DataTable) As String
        Dim l_str_cadena As String = ""
        If t_dtt_contactos.Rows.Count > 0 Then
            l_str_cadena = " and id_contacto in(0"
            For Each fila As DataRow In t_dtt_contactos.Rows
                l_str_cadena &= "," & fila("id")
            Next
            l_str_cadena &= ") "
        End If
        Return l_str_cadena
    End Function
    Private Sub s_asignarContacto()
        ' Does nothing unless a contact was picked in the search box, which holds -1 after each
        ' bind.
        If bus_contactos.ValorSeleccionado > 0 Then
            Dim l_ter_contacto_sucursal As New capadatos.samm_datos.ter_contacto_sucursal(web.f_int_usuarioActual)
            l_ter_contacto_sucursal.a_int_id_contacto = bus_contactos.ValorSeleccionado
            l_ter_contacto_sucursal.a_int_id_sucursal = a_int_idRegistro
            l_ter_contacto_sucursal.a_bol_active = True
            ' The new link is created already active, so it passes the `active = 1` grid filters.
            l_ter_contacto_sucursal.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
        End If
    End Sub
    Private Sub s_mostrarControles(ByVal p_int_idTercero As Integer)
        Me.bti_actualizar.Visible = True
        Me.grv_contacto.Visible = True
        Me.bti_agregar.Visible = True
        Me.bti_nuevo.Visible = True
        Me.bus_contactos.Visible = True
        'hay que mostrar siempre la opcion de nuevo porque si permite crear nuevas sucursales por lo tanto debe poder crear nuevos contactos, esto último no, interno- comercial contactos se da en el maestro de sucusal
        CType(Me.bti_nuevo, WebControls.ImageButton).OnClientClick = "popup_ventanaNuevo('ter_contacto','" & "" & "' ,'" & "" & "' ,'" & "" & "' ,'" & "&ter=" & p_int_idTercero & "&suc=" & Me.a_int_idRegistro & "');return false;"
    End Sub
    Private Sub s_ocultarControles()
        CType(btn_nuevoUsuario, WebControls.ImageButton).Enabled = False
        Me.bti_actualizar.Visible = False
        Me.grv_contacto.Visible = False
        Me.bti_agregar.Visible = False
        Me.bti_nuevo.Visible = False
        Me.bus_contactos.Visible = False
        ' The client script is cleared so the hidden button carries no stale third-party or branch
        ' ids.
        CType(Me.bti_nuevo, WebControls.ImageButton).OnClientClick = ""
    End Sub

    Public Sub s_eliminar()
        If grv_contacto.SelectedIndex > -1 Then
            ' Reads the `lbl_id` label of the selected row, not `lbl_idcontacto`, and loads the
            ' branch–contact record with that id.
            Dim l_int_idContacto As Integer = CInt(CType(grv_contacto.Rows(grv_contacto.SelectedIndex).FindControl("lbl_id"), WebControls.Label).Text)
            Dim l_tercerocontactosucursal As New capadatos.samm_datos.ter_contacto_sucursal(l_int_idContacto, web.f_int_usuarioActual)
            ' The link is deactivated instead of deleted; the branch-filtered grid queries only
            ' show active links, so it drops out on the rebind below.
            l_tercerocontactosucursal.a_bol_active = False
            l_tercerocontactosucursal.f_strActivar(Nothing)
            s_enlazarGrillaContactos()
        End If
    End Sub

    Private Sub s_mostrarpopup()
        If grv_contacto.SelectedIndex > -1 Then
            CType(Me.Page, FormularioASPX).popup.a_bol_mostrarSAMM = False
            CType(Me.Page, FormularioASPX).popup.a_str_control = "ter/pop_crearUsuario.ascx"
            CType(Me.Page, FormularioASPX).popup.a_str_titulo = Resources.res_etiquetas_ter.pop_crearUsuario
            ' The create-user popup receives the stored contact id as its only parameter.
            CType(Me.Page, FormularioASPX).popup.a_str_parametro = CStr(a_int_idContacto)
            CType(Me.Page, FormularioASPX).popup.a_bol_visible = True
        End If

    End Sub

    ''' <summary>
    ''' True when the selected contact already has a user id greater than 0.
    ''' </summary>
    Private Function f_bol_usuarioAsignado() As Boolean
        Dim l_ter_contacto As New capadatos.samm_datos.ter_contacto(Me.a_int_idContacto, web.f_int_usuarioActual)
        If l_ter_contacto.a_int_id_usuario > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

#End Region

End Class
End Namespace
