' Equipment sub-component tab: lists the sub-equipment mounted on the current record in a
' GridView, grouped under one header row per system, and drives mount, dismount and edit actions.
' s_enlazar reloads the grid and resets selection and toolbar permissions. Clicking a data row
' posts back a Select, which enables the buttons and prepares the edit link. Mount and dismount
' open a popup on the host FormularioASPX page, and that popup's aceptar event, wired on every
' load, rebinds the tab.
Imports System.Web.UI.WebControls
Imports samm_logica
Imports website.samm_web
Namespace samm_componentes
Partial Class controles_equ_inc_subequipos
    Inherits Componente


    ''' <summary>
    ''' Toolbar state depends on role and company. Providers get each button from their
    ''' "Componentes" permissions. Others have dismount and edit disabled until a row is selected,
    ''' and bti_montar is left unchanged.
    ''' </summary>
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        Dim seguridad As New Seguridad
        seguridad.s_setPermisos(web.f_str_rolActual)

        MyBase.s_enlazar(p_id)
        ' With no saved record (id 0 or less), the grid is not rebound.
        If p_id > 0 Then
            s_bindGrilla()
        End If

        ' Clears any previous selection, so dismount has no row until the user clicks one again.
        grdEquipos.SelectedIndex = -1
        If Perfil.f_bool_esProveedor(web.f_str_rolActual, web.f_str_empresaActual) Then
            btiDesmontar.Enabled = seguridad.f_bol_tienePermisoArchivosDeBarraHerramientas(web.f_str_rolActual, "Componentes", "crear")
            btiEditar.Enabled = seguridad.f_bol_tienePermisoArchivosDeBarraHerramientas(web.f_str_rolActual, "Componentes", "editar")
            bti_montar.Enabled = seguridad.f_bol_tienePermisoArchivosDeBarraHerramientas(web.f_str_rolActual, "Componentes", "crear")

        Else
            btiDesmontar.Enabled = False
            btiEditar.Enabled = False
        End If

    End Sub

    Sub s_bindGrilla()
        With grdEquipos
            ' The result is grouped by f_dtt_agruparEquipos before binding.
            Dim dtt = Equipo.f_dtt_subEquipos(a_int_idRegistro, web.f_str_empresaActual("equ_equipo"))
            Dim int_posicion As Integer
            int_posicion = f_int_posicionColumaHorometro()
            If int_posicion >= 0 Then
                ' Shows the hour-meter column only when the catalog entry of the current equipment
                ' handles an hour meter, read from a fresh equ_equipo load.
                grdEquipos.Columns(int_posicion).Visible = Equipo.f_bol_manejaHorometro((New capadatos.samm_datos.equ_equipo(a_int_idRegistro, web.f_str_empresaActual("equ_equipo"))).a_int_id_catalogo_equipo)
            End If
            .DataSource = f_dtt_agruparEquipos(dtt)
            .DataBind()
        End With
    End Sub

    Private Function f_int_posicionColumaHorometro() As Integer

        Dim i As Integer = 0

        For Each tmp_columna As DataControlField In grdEquipos.Columns
            ' The exact type-name match means subclasses of BoundField are skipped.
            If tmp_columna.GetType().ToString() = "System.Web.UI.WebControls.BoundField" Then
                If CType(tmp_columna, BoundField).DataField = "horometro" Then
                    ' Sets the localized header as a side effect of finding the column.
                    tmp_columna.HeaderText = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "equipo_horasInstalacion")
                    Return i
                End If
            End If
            i += 1
        Next
    End Function

    Protected Sub s_aceptarPopup(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Only accepted montar or desmontar popups trigger a rebind; other popup commands are
        ' ignored.
        If Not e Is Nothing AndAlso (CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandName = "desmontar" Or CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandName = "montar") Then
            s_enlazar(a_int_idRegistro)
        End If
    End Sub

    Private Sub s_propiedadesPopup(ByVal p_str_pop As String, ByVal p_str_parametro As String, ByVal p_str_titulo As String)
        CType(Me.Page, samm_web.FormularioASPX).popup.a_str_control = p_str_pop
        CType(Me.Page, samm_web.FormularioASPX).popup.a_str_titulo = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", p_str_titulo)
        CType(Me.Page, samm_web.FormularioASPX).popup.a_str_parametro = p_str_parametro
        ' Each popup opened from this tab is flagged as opened from a tab.
        CType(Me.Page, samm_web.FormularioASPX).popup.a_bol_abreDesdeTab = True
        CType(Me.Page, samm_web.FormularioASPX).popup.a_bol_visible = True
    End Sub

    Protected Sub grdEquipos_RowDataBound(ByVal sender As Object, ByVal e As GridViewRowEventArgs) Handles grdEquipos.RowDataBound

        If e.Row.RowType = DataControlRowType.DataRow Then
            ' Rows whose lbl_equipo label carries a CssClass get no click handler, so they cannot
            ' be selected by clicking.
            If DirectCast(e.Row.FindControl("lbl_equipo"), Label).CssClass = "" Then
                e.Row.Attributes("OnClick") = Page.ClientScript.GetPostBackClientHyperlink(grdEquipos, "Select$" & e.Row.RowIndex)
            End If
        End If
    End Sub
    Protected Sub btiDesmontar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btiDesmontar.Click
        If grdEquipos.SelectedIndex > -1 Then
            ' Dismount acts on the selected row's id from its lbl_id label, whereas mount uses the
            ' parent record's id.
            s_propiedadesPopup("equ/pop_desmontarEquipo.ascx", DirectCast(grdEquipos.Rows(grdEquipos.SelectedIndex).FindControl("lbl_id"), System.Web.UI.WebControls.Label).Text, "pop_desmontarEquipo")
        End If
    End Sub


    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Dynamic handlers are not kept across postbacks, so the subscription is repeated on each
        ' load so the popup's accept still reaches this control.
        AddHandler CType(Me.Page, samm_web.FormularioASPX).popup.aceptar, AddressOf s_aceptarPopup
    End Sub


    Protected Sub grdEquipos_SelectedIndexChanging(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewSelectEventArgs) Handles grdEquipos.SelectedIndexChanging
        Dim seguridad As New Seguridad
        seguridad.s_setPermisos(web.f_str_rolActual)

        ' Sets the selection by hand so the buttons and edit link below reflect the clicked row.
        grdEquipos.SelectedIndex = e.NewSelectedIndex
        ' The edit button opens the equipment form for the clicked row in a new window, and return
        ' false stops the postback.
        btiEditar.OnClientClick = "window.open('../../forms/equ/equ_equipo.aspx?t=" & 11 & "&id=" & DirectCast(grdEquipos.Rows(e.NewSelectedIndex).FindControl("lbl_id"), System.Web.UI.WebControls.Label).Text & "','_blank');return false;"

        If grdEquipos.SelectedIndex > -1 Then
            If Perfil.f_bool_esProveedor(web.f_str_rolActual, web.f_str_empresaActual) Then
                btiDesmontar.Enabled = seguridad.f_bol_tienePermisoArchivosDeBarraHerramientas(web.f_str_rolActual, "Componentes", "crear")
                btiEditar.Enabled = seguridad.f_bol_tienePermisoArchivosDeBarraHerramientas(web.f_str_rolActual, "Componentes", "editar")
                bti_montar.Enabled = seguridad.f_bol_tienePermisoArchivosDeBarraHerramientas(web.f_str_rolActual, "Componentes", "crear")
            Else
                btiDesmontar.Enabled = True
                btiEditar.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Inserts a header row (equipo = system name, id_sistema = -1) before each run of equal
    ''' "sistema" values, and empty names become the no-system label. Example: systems A,A,B give
    ''' hA,A,A,hB,B. Only consecutive rows are merged, so an unsorted A,B,A would get three headers.
    ''' An empty table comes back unchanged.
    ''' </summary>
    Private Function f_dtt_agruparEquipos(ByVal p_dtt As DataTable) As DataTable
        Dim i As Integer = 0
        Dim tmp_grupo As String = ""
        While i < p_dtt.Rows.Count
            If p_dtt.Rows(i).Item("sistema") = "" Then
                p_dtt.Rows(i).Item("sistema") = Resources.res_etiquetas_cat.noSistema
            End If
            If tmp_grupo <> p_dtt.Rows(i).Item("sistema") Then
                Dim dr = p_dtt.NewRow
                dr.Item("equipo") = p_dtt.Rows(i).Item("sistema")
                dr.Item("id_sistema") = -1
                tmp_grupo = p_dtt.Rows(i).Item("sistema")
                p_dtt.Rows.InsertAt(dr, i)
                ' Skips over the inserted header so the same data row is not examined twice.
                i += 1
            End If
            i += 1
        End While
        Return p_dtt
    End Function

    Protected Sub bti_montar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_montar.Click
        ' The parent record's id is passed, so the mount popup adds equipment under this record.
        s_propiedadesPopup("equ/pop_montarEquipo.ascx", a_int_idRegistro, "pop_montarEquipo")
    End Sub


    Protected Sub btiActualizar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btiActualizar.Click
        s_enlazar(a_int_idRegistro)
    End Sub
End Class
End Namespace
