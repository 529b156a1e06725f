' Manages which contacts are linked to one piece of equipment. The equipment id and the selected
' contact id live in ViewState, so they survive postbacks. s_enlazar prepares the tercero and
' sucursal selectors and then calls s_enlazarGrilla. That method deactivates links whose contact
' is inactive, shows the remaining contacts and ticks the actively linked ones. Choosing a tercero
' or sucursal swaps in grv_contacto with candidate contacts that are not yet actively linked.
' btn_aceptar2 writes each row's checkbox back as an activation, deactivation or new link, and
' then rebinds.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_componentes
Partial Public Class controles_inc_contactoEquipo
    Inherits Componente

#Region "campos"
    ''' <summary>
    ''' Kept in ViewState so the equipment id survives postbacks; before it is set, the stored
    ''' Nothing converts to 0, which every "&gt; 0" check treats as no equipment.
    ''' </summary>
    Property a_int_equipo() As Integer
        Set(ByVal value As Integer)
            ViewState("a_int_equipo") = value
        End Set
        Get
            Return ViewState("a_int_equipo")
        End Get
    End Property

    ''' <summary>
    ''' Set when a row of grd_contactos_equipo is selected and reset to -1 after a deletion;
    ''' btnNuevo and s_eliminar depend on it.
    ''' </summary>
    Property a_int_idContacto() As Integer
        Set(ByVal value As Integer)
            ViewState("a_int_idContacto") = value
        End Set
        Get
            Return ViewState("a_int_idContacto")
        End Get
    End Property
    Private m_str_tabla As String

#End Region

#Region "eventos"
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Init
        m_str_tabla = "ter_contacto_equipo.aspx"
    End Sub
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' Binds only on the first request; on postbacks the grid is rebuilt from its view state or
        ' rebound explicitly by the handlers.
        If Not IsPostBack Then
            s_enlazarGrilla()
        End If

    End Sub
    ''' <summary>
    ''' boton que muestra el popup para ingresar el usuario
    ''' </summary>
    Protected Sub btn_nuevoUsuario_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btnNuevo.Click
        ' A positive id exists only after a row was selected, so the click does nothing otherwise
        ' or after a deletion reset it to -1.
        If a_int_idContacto > 0 Then
            s_mostrarpopup()
        End If
    End Sub
#End Region

#Region "Procedimientos"
    Private Sub s_mostrarpopup()
    End Sub
    ''' <summary>
    ''' Gives every cell except column 0 an onclick that posts back "Select$i" for its row, e.g. row
    ''' 2 posts "Select$2", which raises SelectedIndexChanged. This runs at render time so it covers
    ''' rows bound during the request, and passing True registers each argument for event
    ''' validation, which is only allowed during rendering.
    ''' </summary>
    Protected Overrides Sub Render(ByVal writer As System.Web.UI.HtmlTextWriter)
        For i As Integer = 0 To grd_contactos_equipo.Rows.Count - 1

            For j As Integer = 1 To grd_contactos_equipo.Columns.Count - 1
                grd_contactos_equipo.Rows(i).Cells(j).Attributes("onclick") = Page.ClientScript.GetPostBackClientHyperlink(grd_contactos_equipo, "Select$" & i, True)
            Next

        Next
        MyBase.Render(writer)
    End Sub
    ''' <summary>
    ''' Resetting the id to -1 afterwards makes btnNuevo ignore clicks until another row is
    ''' selected.
    ''' </summary>
    Protected Sub bti_confirmar_Click(ByVal sender As Object, ByVal e As EventArgs)

        s_eliminar()
        a_int_idContacto = -1
    End Sub
    Private Sub s_eliminar()
        ' Nothing is deleted without an equipment id; the link is only marked inactive, and a
        ' non-empty message from f_strActivar is raised as an exception before the grid is
        ' rebound.
        If a_int_equipo > 0 Then
            Dim str_resultado As String = ""
            Dim equ_asociado As New capadatos.samm_datos.ter_contacto_equipo(a_int_idContacto, website.samm_web.web.f_int_usuarioActual())

            equ_asociado.a_bol_active = False
            str_resultado = equ_asociado.f_strActivar(Nothing)
            If str_resultado <> "" Then
                Throw New Exception(str_resultado)
            End If
            s_enlazar(a_int_equipo)
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the linked-contacts grid in three steps: clean up links to inactive contacts, bind
    ''' the rows of active contacts, then tick the checkbox of each row whose link is active.
    ''' </summary>
    Public Sub s_enlazarGrilla()
        Dim equ_equipo As New capadatos.samm_datos.equ_equipo(a_int_equipo, website.samm_web.web.f_str_empresaActual())
        ' Reads every link of the equipment, active or not, with its active flag; this table is
        ' used both for the cleanup loop and for choosing which rows get ticked.
        Dim dtt_contactosEquipo As DataTable = capadatos.samm_datos.ter_contacto_equipo.f_dttter_contacto_equipos("  id_equipo = " & a_int_equipo, "", "id_contacto,id,ter_contacto_contacto,ter_contacto_telefono,ter_contacto_Fax,ter_contacto_Email,ter_contacto_Direccion,equ_equipo_nombreContacto,active", website.samm_web.web.f_str_empresaActual("ter_contacto"))
        For Each fil_filas As DataRow In dtt_contactosEquipo.Rows
            Dim ter_con As New capadatos.samm_datos.ter_contacto(fil_filas("id_contacto"), website.samm_web.web.f_str_empresaActual())
            ' Links whose contact is no longer active are set inactive; the message returned by
            ' f_strActivar is not checked here.
            If ter_con.a_bol_active = True Then

            Else
                Dim ter_eq As New capadatos.samm_datos.ter_contacto_equipo(fil_filas("id"), website.samm_web.web.f_str_empresaActual())
                ter_eq.a_bol_active = False
                ter_eq.f_strActivar(Nothing)
            End If
        Next
        ' Joins links to contacts and keeps only active contacts, so a link that is itself
        ' inactive still appears, just unticked.
        Dim dtt_contactosConEquipo As DataTable = capadatos.samm_datos.tablas.f_dtt_ejecutarcomando("select id_contacto,ter.id, con.contacto as  ter_contacto_contacto, con.telefono as ter_contacto_telefono,con.Fax as ter_contacto_Fax, con.Email as ter_contacto_Email, con.Direccion as ter_contacto_Direccion, con.active as active  from ter_contacto_equipo as ter inner join ter_contacto as con on con.id = ter.id_contacto where id_equipo = " & a_int_equipo & " and con.active = 1")
        grd_contactos_equipo.DataSource = dtt_contactosConEquipo
        grd_contactos_equipo.DataBind()
        ' Collects the ids of active links as a comma list, e.g. "12,15,"; splitting it yields
        ' "12", "15" and a trailing "", which the dato <> "" check skips.
        Dim existeMarcados As String = ""
        For Each fil_filas As DataRow In dtt_contactosEquipo.Rows

            If fil_filas("active") = True Then
                existeMarcados = existeMarcados & (fil_filas("id") & ",")
            End If
        Next
        For Each fila_filas As GridViewRow In grd_contactos_equipo.Rows
            If existeMarcados <> Nothing And existeMarcados <> "" Then
                For Each dato In existeMarcados.Split(",")
                    ' Matching uses lbl_id, the link id, not the contact id shown in
                    ' lbl_id_contacto.
                    Dim var_id As Integer = DirectCast(fila_filas.FindControl("lbl_id"), Label).Text
                    If dato <> "" Then
                        If CInt(dato) = var_id Then
                            DirectCast(fila_filas.FindControl("chk_actualizar"), CheckBox).Checked = True
                        End If
                    End If
                Next
            End If
        Next
    End Sub
    ''' <summary>
    ''' metodo que enlaza la informacion del contacto cuando entra por parametros un equipo
    ''' </summary>
    Public Overrides Sub s_enlazar(o_int_equipo As Integer)
        ' The equipment id is stored first because the grid and popup code below read
        ' a_int_equipo. The sucursal is reset to -1, the equipment's tercero is preselected, and
        ' sucursales are filtered by that tercero. Editing stays disabled until a row is selected.
        a_int_equipo = o_int_equipo
        Dim equ_equipo As New capadatos.samm_datos.equ_equipo(o_int_equipo, website.samm_web.web.f_str_empresaActual())
        Dim ter_tercero As New capadatos.samm_datos.ter_tercero(equ_equipo.a_int_id_tercero, -1)
        bus_sucursal.ValorSeleccionado = -1
        bus_tercero.ValorSeleccionado = equ_equipo.a_int_id_tercero
        bus_tercero.s_enlazar()
        bus_sucursal.a_str_filtros = " id_tercero = " & equ_equipo.a_int_id_tercero
        bus_sucursal.s_enlazar()
        tr_contacto.Visible = False
        grd_contactos_equipo.Visible = True
        btn_editar.Enabled = False
        ' The new-contact popup receives the equipment id, e.g. equipment 7 gives "&equ=7".
        btnNuevo.OnClientClick = "popup_ventanaNuevo('ter_contacto','' ,'' ,'' ,'&equ=" & a_int_equipo & "');"
        lbl_tercero.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_campana_id_tercero")
        lbl_sucursal.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_detallealquiler_id_sucursal")
        MyBase.s_enlazar(a_int_equipo)
        ' With no positive equipment id the grid is hidden and not bound at all.
        If a_int_equipo > 0 Then
            grd_contactos_equipo.Visible = True
            s_inicializarControles()
            Call s_enlazarGrilla()
        Else
            grd_contactos_equipo.Visible = False
        End If
        lbl_mensaje.Text = ""
    End Sub
    Sub s_inicializarControles()

        lbl_mensaje.Text = ""
    End Sub
    Protected Sub grd_contactos_equipo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles grd_contactos_equipo.SelectedIndexChanged

        ' Reads the contact id from the selected row and embeds it in the edit button's script;
        ' "return false" keeps the button from posting back.
        a_int_idContacto = CInt(DirectCast(grd_contactos_equipo.Rows(grd_contactos_equipo.SelectedIndex).FindControl("lbl_id_contacto"), Label).Text)
        btn_editar.Enabled = True
        btn_editar.OnClientClick = "javascript: popup_ventanaNuevo('ter_contacto','' ,'' ,'' ,'&id=" & a_int_idContacto & "');ocultar_bocadillo();return false;"
    End Sub

    ''' <summary>
    ''' Refilters sucursales by the chosen tercero and lists that tercero's contacts whose user
    ''' profile is for clients or providers, or that have no user. Contacts already actively linked
    ''' are excluded, and the view switches from the linked grid to the candidate grid.
    ''' </summary>
    Protected Sub bus_tercero_seleccionar(sender As Object, e As EventArgs) Handles bus_tercero.seleccionar
        bus_sucursal.a_str_filtros = " id_tercero = " & bus_tercero.ValorSeleccionado
        bus_sucursal.s_enlazar()
        Dim dtt_contactosEquipo As DataTable = capadatos.samm_datos.ter_contacto_equipo.f_dttter_contacto_equipos(" active = 1 and id_equipo = " & a_int_equipo, "", "id_contacto,id,ter_contacto_contacto,ter_contacto_telefono,ter_contacto_Fax,ter_contacto_Email,ter_contacto_Direccion,equ_equipo_nombreContacto", website.samm_web.web.f_str_empresaActual("ter_contacto"))
        Dim str_resultado1 As String = f_srt_filtroBusquedaAvanzada(dtt_contactosEquipo)
        If str_resultado1 <> "" Then
            ' The exclusion clause is appended only when there is one, so the query needs no
            ' trailing "and".
            str_resultado1 = " and " & str_resultado1
        End If
        Dim dtt_solicitado As DataTable = capadatos.samm_datos.ter_contacto.f_dttter_contactos("(seg_usuario_id_perfil in (select id from [seg_perfil] where paraCliente=1 or paraProveedor=1)or id_usuario=0) and id_tercero=" & bus_tercero.ValorSeleccionado & str_resultado1, "", "id as id_contacto,id,id_usuario,contacto,telefono,fax,email,direccion,telefonomovil", website.samm_web.web.f_str_empresaActual("ter_contacto"))
        grv_contacto.DataSource = dtt_solicitado
        grv_contacto.DataBind()
        tr_contacto.Visible = True
        grd_contactos_equipo.Visible = False
    End Sub

    ''' <summary>
    ''' Refreshes by rerunning the full binding for the stored equipment, which also restores the
    ''' linked-contacts view.
    ''' </summary>
    Protected Sub bti_actualizar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_actualizar.Click
        s_enlazar(a_int_equipo)
    End Sub

    Protected Sub btn_editar_Click(sender As Object, e As ImageClickEventArgs) Handles btn_editar.Click
    End Sub
    ''' <summary>
    ''' Same as the tercero handler, but contacts of both the tercero and the chosen sucursal are
    ''' listed, e.g. tercero 4 and sucursal 9 give "id_tercero in (4,9)".
    ''' </summary>
    Protected Sub bus_sucursal_seleccionar(sender As Object, e As EventArgs) Handles bus_sucursal.seleccionar
        Dim dtt_contactosEquipo As DataTable = capadatos.samm_datos.ter_contacto_equipo.f_dttter_contacto_equipos(" active = 1 and id_equipo = " & a_int_equipo, "", "id_contacto,id,ter_contacto_contacto,ter_contacto_telefono,ter_contacto_Fax,ter_contacto_Email,ter_contacto_Direccion,equ_equipo_nombreContacto", website.samm_web.web.f_str_empresaActual("ter_contacto"))
        Dim str_resultado1 As String = f_srt_filtroBusquedaAvanzada(dtt_contactosEquipo)
        If str_resultado1 <> "" Then
            str_resultado1 = " and " & str_resultado1
        End If
        Dim dtt_solicitado As DataTable = capadatos.samm_datos.ter_contacto.f_dttter_contactos("(seg_usuario_id_perfil in (select id from [seg_perfil] where paraCliente=1 or paraProveedor=1)or id_usuario=0) and id_tercero in (" & bus_tercero.ValorSeleccionado & "," & bus_sucursal.ValorSeleccionado & ")" & str_resultado1, "", "id as id_contacto,id,id_usuario,contacto,telefono,fax,email,direccion,telefonomovil", website.samm_web.web.f_str_empresaActual("ter_contacto"))
        grv_contacto.DataSource = dtt_solicitado
        grv_contacto.DataBind()
        tr_contacto.Visible = True
        grd_contactos_equipo.Visible = False
    End Sub
    ''' <summary>
    ''' Builds an exclusion clause from the id_contacto column, e.g. contacts 3 and 8 give "id not
    ''' in(0,3,8) ". The leading 0 lets every id be prefixed with a comma, and an empty table
    ''' returns "" so callers add no condition.
    ''' </summary>
    Public Function f_srt_filtroBusquedaAvanzada(p_dtt_contactos As DataTable) As String
        Dim str_resultado As String = ""
        If p_dtt_contactos.Rows.Count > 0 Then

            str_resultado = "id not in(0"
            For Each fila As DataRow In p_dtt_contactos.Rows
                str_resultado &= "," & fila("id_contacto")
            Next
            str_resultado &= ") "
        End If
        Return str_resultado
    End Function

    Protected Sub btn_aceptar2_Click(sender As Object, e As ImageClickEventArgs) Handles btn_aceptar2.Click
        Dim str_mensaje As String = ""
        ' Which grid is visible decides whether the linked contacts or the candidate contacts are
        ' saved.
        If grd_contactos_equipo.Visible Then
            For Each fila As GridViewRow In grd_contactos_equipo.Rows
                Dim lbl_control As Label = DirectCast(fila.FindControl("lbl_id_contacto"), Label)
                Dim dtt_contactosEquipo As DataTable = capadatos.samm_datos.ter_contacto_equipo.f_dttter_contacto_equipos("id_equipo = " & a_int_equipo & " and id_contacto=" & lbl_control.Text, "", "id,ter_contacto_contacto,ter_contacto_telefono,ter_contacto_Fax,ter_contacto_Email,ter_contacto_Direccion,equ_equipo_nombreContacto", website.samm_web.web.f_str_empresaActual("ter_contacto"))
                ' An existing link, active or not, is reused and its active flag set from the
                ' checkbox; a new link is inserted only for a ticked row that has none.
                If dtt_contactosEquipo.Rows.Count > 0 Then
                    Dim eqc_contacto_equipo As New capadatos.samm_datos.ter_contacto_equipo(dtt_contactosEquipo.Rows(0)("id"), website.samm_web.web.f_str_empresaActual())
                    If DirectCast(fila.FindControl("chk_actualizar"), CheckBox).Checked Then
                        eqc_contacto_equipo.a_bol_active = True
                        str_mensaje = eqc_contacto_equipo.f_strActivar(Nothing)
                    Else
                        eqc_contacto_equipo.a_bol_active = False
                        str_mensaje = eqc_contacto_equipo.f_strActivar(Nothing)
                    End If
                ElseIf DirectCast(fila.FindControl("chk_actualizar"), CheckBox).Checked Then
                    Dim eqc_contactoequipo As New capadatos.samm_datos.ter_contacto_equipo(website.samm_web.web.f_str_empresaActual())
                    eqc_contactoequipo.a_int_id_contacto = CInt(lbl_control.Text)
                    eqc_contactoequipo.a_int_id_equipo = a_int_equipo
                    str_mensaje = eqc_contactoequipo.f_strInsertar(website.samm_web.web.f_str_licencia(True), website.samm_web.web.f_str_empresaActual(), Nothing)
                    If str_mensaje = "" Then
                        s_enlazar(a_int_equipo)
                    End If
                End If
            Next
            ' str_mensaje is overwritten per row, so only the last processed row's result is
            ' shown.
            lbl_mensaje.Visible = True
            lbl_mensaje.Text = str_mensaje
        Else
            ' In the candidate view, unticked rows without a link are skipped.
            For Each fila As GridViewRow In grv_contacto.Rows
                Dim lbl_control As Label = DirectCast(fila.FindControl("lbl_id_contacto"), Label)
                Dim dtt_contactosEquipo As DataTable = capadatos.samm_datos.ter_contacto_equipo.f_dttter_contacto_equipos("  id_equipo = " & a_int_equipo & " and id_contacto=" & lbl_control.Text, "", "id,ter_contacto_contacto,ter_contacto_telefono,ter_contacto_Fax,ter_contacto_Email,ter_contacto_Direccion,equ_equipo_nombreContacto", website.samm_web.web.f_str_empresaActual("ter_contacto"))
                If dtt_contactosEquipo.Rows.Count > 0 Then
                    Dim eqc_contacto_equipo As New capadatos.samm_datos.ter_contacto_equipo(dtt_contactosEquipo.Rows(0)("id"), website.samm_web.web.f_str_empresaActual())
                    If DirectCast(fila.FindControl("chk_actualizar"), CheckBox).Checked Then
                        eqc_contacto_equipo.a_bol_active = True
                        str_mensaje = eqc_contacto_equipo.f_strActivar(Nothing)
                    Else
                        eqc_contacto_equipo.a_bol_active = False
                        str_mensaje = eqc_contacto_equipo.f_strActivar(Nothing)
                    End If
                ElseIf DirectCast(fila.FindControl("chk_actualizar"), CheckBox).Checked Then
                    Dim eqc_contactoequipo As New capadatos.samm_datos.ter_contacto_equipo(website.samm_web.web.f_str_empresaActual())
                    eqc_contactoequipo.a_int_id_contacto = CInt(lbl_control.Text)
                    eqc_contactoequipo.a_int_id_equipo = a_int_equipo
                    str_mensaje = eqc_contactoequipo.f_strInsertar(website.samm_web.web.f_str_licencia(True), website.samm_web.web.f_str_empresaActual(), Nothing)
                End If
            Next
            ' Returning to the linked view via s_enlazar happens only when the last row's call
            ' returned no message; otherwise the candidate grid stays visible with the error.
            If str_mensaje = "" Then
                s_enlazar(a_int_equipo)
            Else
                lbl_mensaje.Visible = True
                lbl_mensaje.Text = str_mensaje
            End If
        End If
    End Sub

#End Region

End Class
End Namespace
