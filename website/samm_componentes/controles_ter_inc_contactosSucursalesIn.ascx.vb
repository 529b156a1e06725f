' A branch contacts panel: it lists the contacts actively linked to a branch, offers a search box
' of contacts that can still be linked, and inserts a link for the one the user picks. s_enlazar
' drives everything from the branch id held in a_int_idRegistro. It shows and fills the grid and
' search box when the id is positive, and hides them otherwise. The search filter depends on a
' general setting and the user's role. With that setting on, it comes from the users below the
' current user in the hierarchy; otherwise it comes from the branch's third party. Both button
' handlers rebind afterwards, so the grid and search list reflect the latest links.
Imports System.Web.UI
Imports samm_logica
Imports capadatos

Namespace samm_componentes
Partial Class controles_ter_inc_contactosSucursalesIn
    Inherits Componente

#Region "Eventos"

    Protected Sub bti_actualizar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_actualizar.Click
        Me.s_enlazar(Me.a_int_idRegistro)
    End Sub

    Protected Sub bti_agregar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_agregar.Click
        ' The contact is inserted before rebinding, so the new link shows in the grid and drops
        ' out of the search list.
        s_asignarContacto()
        Me.s_enlazar(Me.a_int_idRegistro)
    End Sub
#End Region

#Region "Métodos"


    Public Sub s_inicializarControles()
        Dim strUsuarios As String = ""
        ' Takes the user ids under the current user as a list ready for an SQL in clause.
        strUsuarios = samm_logica.Tercero.f_str_filtroUsuariosHijos(samm_web.web.f_int_usuarioActual(), samm_web.web.f_str_empresaActual("seg_usuario"), "Hijos")
        If strUsuarios <> "" Then
            Me.bus_contactos.a_str_filtros = " id_usuario in(" & strUsuarios & ")"
        Else
            ' With no child users, the filter still needs a valid id_usuario condition so the
            ' exclusion appended below stays well formed.
            Me.bus_contactos.a_str_filtros = "id_usuario= -1"
        End If
        ' Contacts already actively linked to this branch are left out, so the same contact cannot
        ' be offered twice.
        Me.bus_contactos.a_str_filtros &= " and id not in (select id_contacto from ter_contacto_sucursal where active=1 and id_sucursal=" & Me.a_int_idRegistro & ")"
        ' Clearing the selection to -1 keeps s_asignarContacto from inserting a stale choice,
        ' since it only acts on values above zero.
        Me.bus_contactos.ValorSeleccionado = -1
        Me.bus_contactos.s_enlazar()
    End Sub

    Public Overrides Sub s_enlazar(ByVal p_int_idSucursal As Integer)
        MyBase.s_enlazar(p_int_idSucursal)
        ' Re-enabled on every bind, so only the permission check further down can switch it off.
        CType(Me.bti_agregar, WebControls.ImageButton).Enabled = True
        If p_int_idSucursal > 0 Then
            ' Loads the branch record only to read the id of the third party it belongs to.
            Dim int_idTercero As Integer = (New capadatos.samm_datos.ter_sucursal(p_int_idSucursal, -1)).a_int_id_tercero
            s_mostrarControles(int_idTercero)

            s_enlazarGrillaContactos()
            ' s_mostrarControles has just made this button visible, so for a loaded branch it ends
            ' up hidden again.
            Me.bti_nuevo.Visible = False

            'ajuste para garantizar que busqueda avanza da solo muestre contactos del tercero,
            'activa los contratos con usuaarios que no sean suarios de la sucursal
            Dim str_contactosXjerarquia As String = Aplicacion.f_str_parametroGeneral("administrarContactosXJerarquia", "documentos", samm_web.web.f_str_empresaActual("gen_config"))
            Dim objTercero As New Tercero

            ' The hierarchy filter applies only when the setting is "1" and the role is not 1; in
            ' every other case the search is limited to the branch's own third party.
            If str_contactosXjerarquia = "1" And samm_web.web.f_str_rolActual <> 1 Then
                'valida que el tercero tenga permisos para crear contactos
                If Not objTercero.f_bol_tienePermisos(int_idTercero, samm_web.web.f_int_usuarioActual(), samm_web.web.f_str_empresaActual("ter_contacto")) Then CType(Me.bti_agregar, WebControls.ImageButton).Enabled = False
                'obtiene los usuarios de la jerarquia actual
                s_inicializarControles()

            Else
                ' Offers only contacts of this third party that are tied to a user whose profile
                ' is not 3.
                s_enlazarBusContactos(int_idTercero)
            End If

        Else
            ' An id of zero or less means no branch is loaded, so the whole panel is hidden.
            s_ocultarControles()
        End If
    End Sub

    Private Sub s_enlazarGrillaContactos()
        Dim dtt_fuente As DataTable
        ' The grid shows only active links whose contact is tied to an active user with a profile
        ' other than 3. The company filter is passed only when ter_sucursal is a multi-company
        ' table.
        dtt_fuente = samm_datos.ter_contacto_sucursal.f_dttter_contacto_sucursales("id_sucursal=" & Me.a_int_idRegistro & "and active=1 and (ter_contacto_id_usuario<>0 and ter_contacto_id_usuario in (select id from seg_usuario where id_perfil<>3 and active=1))", "", _
         "id,ter_contacto_contacto as contacto,ter_contacto_telefono as telefono," & _
         "ter_contacto_fax as fax,ter_contacto_telefonomovil as telefonomovil," & _
         "ter_contacto_direccion as direccion,ter_contacto_email as email", _
         IIf(Aplicacion.f_bol_tablaMultiempresa("ter_sucursal"), samm_web.web.f_str_empresaActual, ""))

        'contacto validado para tercero actual y usuario actual

        dtt_fuente.TableName = "ter_contacto"
        ' The grid takes the prepared table with the aliased column names.
        Me.gri_contactos.s_enlazar(dtt_fuente, False)
    End Sub

    ''' <summary>
    ''' Consulta los contactos disponibles para administrar en la sucursal.
    ''' </summary>
    ''' <param name="p_int_idTercero">Identificador del tercero</param>
    ''' <remarks></remarks>
    Private Sub s_enlazarBusContactos(ByVal p_int_idTercero As Integer)
        ' usuario como contacto para compartir gestores
        Me.bus_contactos.a_str_filtros = "id_tercero=" & p_int_idTercero & " and (id_usuario>0 and seg_usuario_id_perfil<>3) and id not in (select id_contacto from ter_contacto_sucursal where active=1 and id_sucursal=" & Me.a_int_idRegistro & ")"
        Me.bus_contactos.ValorSeleccionado = -1
        Me.bus_contactos.s_enlazar()
    End Sub

    ''' <summary>
    ''' Interpreta el datatable de contactos asociados a la sucursal y devuelve
    ''' una cadena con los id de los contactos
    ''' para usar  en filtro de not in (contactosAsociados)
    ''' </summary>
    ''' <param name="p_contacto_sucursal">Datattable de contactos</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function f_str_contactosSinAsignar(ByVal p_contacto_sucursal As DataTable) As String
        ' Returns an empty string when there are no rows, so callers must cope with a missing
        ' clause.
        Dim t_str_contactos As String = ""
        If p_contacto_sucursal.Rows.Count > 0 Then
            ' The leading 0 keeps the list valid; rows with id_contacto 5 and 9 give " id not in
            ' (0,5,9)".
            t_str_contactos &= " id not in (0"
            For Each dtw_File As DataRow In p_contacto_sucursal.Rows
                t_str_contactos &= "," & dtw_File.Item("id_contacto")
            Next
            t_str_contactos &= ")"
        End If

        Return t_str_contactos
    End Function
    ''' <summary>
    ''' Convierte a string los id de los contactos
    ''' </summary>
    ''' <param name="t_dtt_contactos"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function f_str_contactosXtercero(ByVal t_dtt_contactos As DataTable) As String
        Dim t_str_contactos As String = ""
        If t_dtt_contactos.Rows.Count > 0 Then
            ' Same pattern, but reading the "id" column; ids 4 and 8 give " and id_contacto
            ' in(0,4,8) ".
            t_str_contactos &= " and id_contacto in(0"
            For Each dtw_File As DataRow In t_dtt_contactos.Rows
                t_str_contactos &= "," & dtw_File.Item("id")
            Next
            t_str_contactos &= ") "
        End If

        Return t_str_contactos
    End Function

    ''' <summary>
    ''' Asigna contacto
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_asignarContacto()
        ' A value of zero or less means nothing has been chosen in the search box.
        If Me.bus_contactos.ValorSeleccionado > 0 Then
            Dim tercero As New capadatos.samm_datos.ter_contacto_sucursal(samm_web.web.f_int_usuarioActual)
            tercero.a_int_id_contacto = Me.bus_contactos.ValorSeleccionado
            tercero.a_int_id_sucursal = Me.a_int_idRegistro
            tercero.a_bol_active = True
            ' The new link row is created as active, for the current user, licence and company.
            tercero.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual(), Nothing)
        End If
    End Sub
    Private Sub s_mostrarControles(ByVal p_int_idTercero As Integer)
        Me.bti_actualizar.Visible = True
        Me.gri_contactos.Visible = True
        Me.bti_agregar.Visible = True
        Me.bti_nuevo.Visible = True
        Me.bus_contactos.Visible = True
        ' The popup receives the third party and branch as a query fragment; third party 12 and
        ' branch 7 give "&ter=12&suc=7". The trailing return false stops the postback.
        CType(Me.bti_nuevo, WebControls.ImageButton).OnClientClick = "popup_ventanaNuevo('ter_contacto','" & "" & "' ,'" & "" & "' ,'" & "" & "' ,'" & "&ter=" & p_int_idTercero & "&suc=" & Me.a_int_idRegistro & "');return false;"

    End Sub
    Private Sub s_ocultarControles()
        Me.bti_actualizar.Visible = False
        Me.gri_contactos.Visible = False
        Me.bti_agregar.Visible = False
        Me.bti_nuevo.Visible = False
        Me.bus_contactos.Visible = False
        ' The client script is cleared so a hidden button keeps no stale third party or branch
        ' ids.
        CType(Me.bti_nuevo, WebControls.ImageButton).OnClientClick = ""
    End Sub
#End Region

End Class
End Namespace
