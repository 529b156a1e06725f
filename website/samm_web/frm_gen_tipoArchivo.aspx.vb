' Drives a list-and-detail maintenance page for file-type records: a grid of records, a main
' data-entry form and any extra section controls, each placed in its own view of a MultiView built
' at run time. PreInit picks the horizontal or vertical master page from a layout cookie. Init
' builds the views and loads the form, and Load applies permissions and, on first load only, URL
' parameters and the first grid binding. The selected id is kept in ViewState and pushed into the
' grid, form, tab links, toolbar and information panel by s_seleccionarItemGrilla; s_estadoInicial
' clears all of them.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_controles
Namespace samm_web
Partial Public Class frm_gen_tipoArchivo
    Inherits FormularioASPX
    ''' <summary>
    ''' MultiView holding one View per configured section, with IDs "svw_" plus the section's
    ''' control name. It is rebuilt on every request in Page_Init and is only assigned when
    ''' s_crearViews finds configuration rows.
    ''' </summary>
    Dim m_mvw As MultiView
    ''' <summary>
    ''' Main form user control, loaded by s_crearViews for the section whose control name equals the
    ''' page name. Most handlers read or set its state and selected id.
    ''' </summary>
    Dim m_obj_formulario As formularioASCX
    ''' <summary>
    ''' Page file name without ".aspx", used as permission key, table name for popups and export,
    ''' and control name of the main form.
    ''' </summary>
    Dim m_str_tabla As String
    ''' <summary>
    ''' Set in s_inicializarBotones on every request. s_seleccionarItemGrilla reads it to decide
    ''' whether the delete button may be enabled.
    ''' </summary>
    Dim m_bln_puedeEliminar As Boolean
    ''' <summary>
    ''' Kept in ViewState so the selection survives postbacks. An unset entry returns Nothing, which
    ''' converts to 0, so 0 means "no record selected".
    ''' </summary>
    Property a_int_idRegistroSeleccionado() As Integer
        Get
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property

    ''' <summary>
    ''' Controls are created here rather than in Load so that the dynamically loaded views and form
    ''' exist before ViewState and postback events are restored for them.
    ''' </summary>
    Protected Sub Page_Init(sender As Object, e As EventArgs) Handles Me.Init
        ' Takes the last path segment and cuts it at ".aspx", e.g.
        ' "/forms/gen/frm_gen_tipoArchivo.aspx" gives "frm_gen_tipoArchivo".
        m_str_tabla = Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0)
        s_inicializarControles()
        popup = popupInterno
    End Sub

    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' Runs on every request because button enabled states and client scripts depend on the
        ' current role and company, not on ViewState.
        s_inicializarBotones()
        If Not IsPostBack Then
            ' URL parameters may preset the grid filter and selection, so they must be read before
            ' the first grid binding.
            Call s_parametrosURL()

            Call s_enlazarGrilla(sender, Nothing)
            ' After binding with the "id=N" filter, the record is selected explicitly even if the
            ' one-row rule in s_enlazarGrilla already selected it.
            If Request.QueryString("id") <> "" Then
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
            End If
        End If

    End Sub
    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As System.EventArgs) Handles barraHerramientas.AccionBarra
        ' The toolbar passes its command as "prefix|name"; only the part after the bar is used by
        ' s_accionBarra.
        s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
    End Sub
    Protected Sub imbBuscar_Click(sender As Object, e As ImageClickEventArgs) Handles imbBuscar.Click
        ' The search button toggles. When the form is already in search state, a second click runs
        ' the search with the form's filter; otherwise it only switches the form into search state
        ' with an empty selection.
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.buscar Then
            s_estadoInicial()
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))
            m_obj_formulario.Focus()
        Else
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.buscar
            ' Cleared before s_llenarInformacion so the information panel shows no record while
            ' searching.
            a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
            s_estadoInicial()
        End If

    End Sub


    Protected Sub imbNuevo_Click(sender As Object, e As ImageClickEventArgs) Handles imbNuevo.Click
        s_estadoInicial()
        m_obj_formulario.Focus()
        ' Set after s_estadoInicial because, on a first load (this handler is also called from
        ' s_parametrosURL), s_estadoInicial would put the form back into search state.
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.crear
        s_llenarInformacion()
    End Sub


    Protected Sub imbEliminar_Click(sender As Object, e As ImageClickEventArgs) Handles imbEliminar.Click
        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        ' Popup parameter is pipe-separated: command, confirmation text, table name, record id.
        ' The "eliminar" command comes back through popup_aceptar.
        popupInterno.a_str_parametro = "eliminar|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True
        ' The popup lives in the master's toolbar update panel, so that panel must be refreshed
        ' for it to appear during a partial postback.
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    Protected Sub imbGirar_Click(sender As Object, e As ImageClickEventArgs) Handles imbGirar.Click
        Dim cookie As HttpCookie
        ' Writes the opposite of the current layout. PreInit treats "1" as vertical and any other
        ' non-empty value as horizontal, so a horizontal page stores "1" and a vertical one stores
        ' "0".
        If f_bol_formularioHorizontal() = True Then
            cookie = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            cookie = New HttpCookie("samm_disposicionPantalla", "0")
        End If
        cookie.Expires = DateTime.Now.AddYears(100)
        Response.Cookies.Add(cookie)
        ' A redirect is needed because the master page can only be changed in PreInit, so the new
        ' cookie takes effect on the next request.
        Response.Redirect(Request.RawUrl)
    End Sub
    Protected Sub Page_PreInit(sender As Object, e As EventArgs) Handles Me.PreInit
        ' A missing or empty preference, or "1", gives the vertical master; any other value gives
        ' the horizontal one. s_crearViews applies the same test to choose the matching form
        ' folder.
        If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub
    ''' <summary>
    ''' Event-handler overload for tab commands whose argument is the section's control name.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As EventArgs)
        s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub s_seleccionarItemGrilla(sender As Object, e As EventArgs)
        a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument
        ' Toolbar link parameters carry this page's table name and the new id, so toolbar actions
        ' refer to the selected record.
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)
        ' Re-binds whichever section is currently visible by stripping the 4-character "svw_"
        ' prefix from its View ID, e.g. "svw_frm_gen_tipoArchivo" gives "frm_gen_tipoArchivo".
        s_mostrarTab(Microsoft.VisualBasic.Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))

        s_llenarInformacion()
        m_obj_formulario.Focus()
        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)

        ' Delete needs both the permission and a record that Aplicacion does not mark as a default
        ' record by its uid. A missing uid is passed as an empty string.
        If m_bln_puedeEliminar Then
            imbEliminar.Enabled = Not Aplicacion.f_bln_registroPorDefecto(If(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
            imbEliminar.Enabled = False
        End If
    End Sub


    ''' <summary>
    ''' Sorting or paging clears the selection, since the selected row may no longer be on the
    ''' visible page.
    ''' </summary>
    Public Sub s_ordernarGrilla(sender As Object, e As EventArgs) Handles griPrincipal.Ordenar
        s_estadoInicial()
    End Sub

    Public Sub s_paginarGrilla(sender As Object, e As EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()
    End Sub

    Public Sub s_inicializarBotones()
        Dim l_obj_seguridad = New Seguridad
        ' Permissions are loaded for the current role, and each check below uses the page file
        ' name as the permission key.
        l_obj_seguridad.s_setPermisos(f_str_rolActual())

        m_bln_puedeEliminar = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "eliminar")

        imbImprimir.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "imprimir")
        imbExportar.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "exportar")
        imbBuscar.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "buscar")
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled
        If Not IsPostBack Then imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"
        ' Creating and sharing follow their permissions when f_bln_empresaActualEsHoja is true.
        ' Otherwise, for a multi-company table, creation is disabled and the share button keeps
        ' its markup state.
        If f_bln_empresaActualEsHoja() Then
            imbNuevo.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
            imbCompartir.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
        Else
            If Aplicacion.f_bol_tablaMultiempresa("gen_tipoArchivo") Then
                imbNuevo.Enabled = False
            Else
                imbNuevo.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
                imbCompartir.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")


            End If
        End If


        imbDuplicar.ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        imbDuplicar.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")
        ' The form receives the resulting create and edit rights, so its own buttons match the
        ' toolbar.
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled
        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"
        m_obj_formulario.a_bln_puedeEditar = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "editar")
        If f_bol_formularioHorizontal() Then
            imbGirar.ImageUrl = "~/images/botones/girarV.gif"
        Else
            imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        End If

        ' The help link passes the page file name with any query string removed.
        imbAyuda.OnClientClick = "window.open('" & f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & Request.Path.Split("/")(Request.Path.Split("/").Length - 1).Split("?")(0) & " ','_blank','');return false;"
        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"

    End Sub

    Public Sub s_inicializarControles()
        s_crearViews()
        s_llenarInformacion()
        ' Places the views in the master's "cph_general" placeholder inside the form named by
        ' FORM_NAME.
        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)
        Tabs.s_enlazar()
        barraHerramientas.s_enlazar(False)

        If Not IsPostBack Then
            ' Only on first load; on postbacks the selection and form state come back from
            ' ViewState.
            s_estadoInicial()
        End If
    End Sub
    Public Sub s_llenarInformacion()
        ' Builds the information table for the selected record, renders it to HTML and hands it to
        ' the info control together with the table name and id.
        infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion(), False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()
    End Sub

    Public Function f_tbl_Informacion() As Table
        Dim l_tbl As New Table
        Dim l_tbr As New TableRow
        Dim l_tbc As New TableCell
        Dim lbl_informacion As Label
        Dim lbl_Etiqueta As Label
        ' Loads the selected record for the current user; the two label/value pairs below read its
        ' file type and code.
        Dim o_tipoArchivo As New gen_tipoArchivo(a_int_idRegistroSeleccionado, f_int_usuarioActual)
        l_tbc.Controls.Add(New LiteralControl("<br/>"))
        lbl_informacion = New Label
        lbl_Etiqueta = New Label
        lbl_informacion.CssClass = "lbl_textoInformacion"
        lbl_Etiqueta.CssClass = "lbl_etiquetaInformacion"
        lbl_Etiqueta.Text = Resources.res_metadata.gen_tipoarchivo_tipoarchivo & ": "
        lbl_informacion.Text = o_tipoArchivo.a_str_tipoArchivo
        l_tbc.Controls.Add(lbl_Etiqueta)
        l_tbc.Controls.Add(New LiteralControl("<br/>"))
        l_tbc.Controls.Add(lbl_informacion)
        l_tbc.Controls.Add(New LiteralControl("<br/>"))
        lbl_informacion = New Label
        lbl_Etiqueta = New Label
        lbl_informacion.CssClass = "lbl_textoInformacion"
        lbl_Etiqueta.CssClass = "lbl_etiquetaInformacion"
        lbl_Etiqueta.Text = Resources.res_metadata.gen_tipoarchivo_tipoarchivo_codigo & ": "
        lbl_informacion.Text = o_tipoArchivo.a_str_tipoArchivo_codigo
        l_tbc.Controls.Add(lbl_Etiqueta)
        l_tbc.Controls.Add(New LiteralControl("<br/>"))
        l_tbc.Controls.Add(lbl_informacion)
        l_tbr.Controls.Add(l_tbc)
        l_tbl.Controls.Add(l_tbr)
        Return l_tbl
    End Function

    ''' <summary>
    ''' Activates the View "svw_" plus the name, then calls that section control's public
    ''' s_enlazar(Integer) through reflection with the selected id. Any section control therefore
    ''' must expose that method.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))
        Dim l_obj_formulario As Object = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        Dim l_obj_method As Reflection.MethodInfo = l_obj_formulario.GetType().GetMethod("s_enlazar")
        Try
            l_obj_method.Invoke(l_obj_formulario, New Object() {a_int_idRegistroSeleccionado})
        Catch ex As Exception
            ' Reflection wraps the control's own exception, so the inner exception is preferred
            ' for the message and as the cause.
            Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try
    End Sub

    Public Sub s_crearViews()
        Dim l_dtt_secciones As DataTable
        ' First looks up the page's own configuration row (type 3, matched by page name, quotes
        ' doubled). Its id then selects the section rows (type 1), ordered by "orden", which
        ' become the views in that order.
        l_dtt_secciones = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=3 and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")
        If l_dtt_secciones.Rows.Count > 0 Then

            Dim l_int_id As Integer = l_dtt_secciones.Rows(0).Item("id")
            l_dtt_secciones = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=1 and id_funcionalidad=" & l_int_id, "orden", "", "")
            Dim l_svw_seccion As View


            m_mvw = New MultiView

            Dim ii As Integer = 0
            For Each rowSeccion As DataRow In l_dtt_secciones.Rows
                Dim l_str_ControlUsuario As String
                l_svw_seccion = New View
                l_svw_seccion.ID = "svw_" & rowSeccion.Item("nombreControl")

                Dim l_tbl As New Table
                l_tbl.CellPadding = 0
                l_tbl.CellSpacing = 0
                l_tbl.Width = New Unit(100, UnitType.Percentage)

                Dim l_tbr As New TableRow
                Dim l_tbc As New TableCell

                l_tbc.ColumnSpan = 3
                l_tbc.CssClass = "tbl_marcoFormulario"
                Dim l_ctl As System.Web.UI.Control
                ' Sections other than the page itself load from the "doc" control folder. The
                ' page's own section loads the main form from formsH or formsV and subscribes its
                ' ActualizaGrilla event to s_enlazarGrilla.
                If rowSeccion.Item("nombreControl") <> m_str_tabla Then
                    l_str_ControlUsuario = rowSeccion.Item("nombreControl")
                    l_ctl = LoadControl("~/controles/doc/" & l_str_ControlUsuario & ".ascx")
                Else
                    l_str_ControlUsuario = m_str_tabla
                    If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                        l_ctl = LoadControl("~/controles/formsH/" & l_str_ControlUsuario & ".ascx")
                    Else
                        l_ctl = LoadControl("~/controles/formsV/" & l_str_ControlUsuario & ".ascx")
                    End If
                    m_obj_formulario = l_ctl
                    AddHandler CType(l_ctl, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla

                End If
                ' The control ID equals the section name so s_mostrarTab can find it inside its
                ' View.
                l_ctl.ID = l_str_ControlUsuario

                l_tbc.Controls.Add(l_ctl)
                l_tbr.Controls.Add(l_tbc)
                l_tbl.Controls.Add(l_tbr)

                ' Footer row of three cells: fixed 8-pixel image cells at each end and a styled
                ' filler between them.
                l_tbr = New TableRow
                l_tbc = New TableCell


                Dim l_img As Image
                l_img = New Image
                l_img.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                l_tbc.Controls.Add(l_img)
                l_tbc.HorizontalAlign = HorizontalAlign.Left
                l_tbc.Width = New Unit(8, UnitType.Pixel)
                l_tbr.Controls.Add(l_tbc)
                l_tbc = New TableCell
                l_tbc.CssClass = "td_pieFormulario"
                l_tbr.Controls.Add(l_tbc)
                l_tbc = New TableCell
                l_img = New Image
                l_img.ImageUrl = "../../images/interfaz/pieFormDer.png"
                l_tbc.Controls.Add(l_img)
                l_tbc.HorizontalAlign = HorizontalAlign.Right
                l_tbc.Width = New Unit(8, UnitType.Pixel)
                l_tbr.Controls.Add(l_tbc)
                l_tbl.Controls.Add(l_tbr)
                l_svw_seccion.Controls.Add(l_tbl)
                m_mvw.Views.Add(l_svw_seccion)
                ii = ii + 1
            Next
            ' The first section by "orden" is shown until s_mostrarTab changes it.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If

    End Sub

    Public Sub s_enlazarGrilla(sender As Object, e As EventArgs)
        Dim l_dtt_datos As DataTable
        Dim l_str_filtro As String = ""
        ' Filter source depends on the event. An "actualizagrilla" command supplies a new filter,
        ' "guardarregistro" keeps the grid's current filter and selects the saved record, any
        ' other command leaves it empty, and a null or non-command event reuses the grid's filter.
        If Not e Is Nothing AndAlso TypeOf (e) Is CommandEventArgs Then
            If CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                l_str_filtro = CType(e, CommandEventArgs).CommandArgument()
            ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                l_str_filtro = griPrincipal.a_str_filtro

                ' With the default order or "fechaModificacion" order, the most recently saved
                ' record is expected in the first row, so that row index is selected.
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If
                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
            End If

        Else
            l_str_filtro = griPrincipal.a_str_filtro
        End If
        If l_str_filtro Is Nothing Then
            l_str_filtro = ""
        End If
        ' Quotes are replaced before the filter is registered for the export URL. The "'%" and
        ' "%'" pairs are replaced first, so the final single-quote replacement does not consume
        ' them.
        imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(l_str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"
        CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()
        ' A count query sets the grid's total for paging. The data query then fetches only the top
        ' rows and grid columns, newest modification first.
        l_dtt_datos = gen_tipoArchivo.f_dttgen_tipoArchivos(l_str_filtro, "1", "count(*) as cuenta", f_str_empresaActual("gen_tipoArchivo"))
        griPrincipal.s_establecerCantidadTotalRegistros(l_dtt_datos.Rows(0).Item("cuenta"))

        l_dtt_datos = gen_tipoArchivo.f_dttgen_tipoArchivos(l_str_filtro, " fechaModificacion DESC ", Aplicacion.f_str_topBusquedas(l_str_filtro, griPrincipal.s_obtenerNumeroRegistros) & f_str_columnasGrilla("gen_tipoArchivo", False, True, False), IIf(Aplicacion.f_bol_tablaMultiempresa("gen_tipoArchivo"), f_str_empresaActual, ""))

        griPrincipal.a_str_filtro = l_str_filtro
        griPrincipal.s_enlazar(l_dtt_datos, False)

        ' A result of exactly one row is selected automatically, unless the form is creating a new
        ' record. Otherwise only the information panel is refreshed.
        If l_dtt_datos.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> enu_estadoFormulario.crear Then
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", l_dtt_datos.Rows(0).Item("id")))
        Else
            s_llenarInformacion()
        End If
    End Sub

    Public Sub s_estadoInicial()
        ' Clears the selection in the page, grid (index -1, value 0) and form, then shows the main
        ' form tab with tab links, delete and toolbar disabled.
        a_int_idRegistroSeleccionado = 0
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0
        ' On postbacks the form keeps the state set by the calling handler, e.g. crear or
        ' crearDuplicado.
        If Not IsPostBack Then
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.buscar
        End If

        s_mostrarTab(m_str_tabla)
        Tabs.s_inhabilitarLinks()
        imbEliminar.Enabled = False
        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)
        s_removerSeleccionGrilla(griPrincipal)
    End Sub

    Private Sub s_accionBarra(ByVal p_str_comando As String)
        ' Takes the first three characters of the folder that contains the page. For
        ' ".../forms/gen/frm_gen_tipoArchivo.aspx" the segment is "gen/", giving "gen", which
        ' selects the resource file "res_etiquetas_gen" and the popup control folder.
        Dim l_str_ruta As String = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        Dim rm As System.Resources.ResourceManager
        rm = New System.Resources.ResourceManager("Resources.res_etiquetas_" & l_str_ruta, System.Reflection.Assembly.Load("App_GlobalResources"))
        popup.a_str_titulo = rm.GetString(p_str_comando.Split("|")(1))
        popup.a_str_control = l_str_ruta & "/" & p_str_comando.Split("|")(1) & ".ascx"
        popup.a_bol_visible = True
    End Sub

    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As System.EventArgs) Handles popupInterno.aceptar
        If Not e Is Nothing Then
            ' Only a confirmed "eliminar" changes data: the record is set inactive through
            ' f_strActivar, and a non-empty returned error string is raised as an exception.
            If CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" AndAlso CType(e, CommandEventArgs).CommandArgument = "eliminar" Then
                Dim l_str_error = ""
                Dim l_obj = New gen_tipoArchivo(f_int_usuarioActual)
                l_obj.a_int_id = a_int_idRegistroSeleccionado
                l_obj.a_bol_active = False
                l_str_error = l_obj.f_strActivar(Nothing)
                If l_str_error <> "" Then
                    Throw New Exception(l_str_error)
                Else
                    m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.buscar
                    ' Rebinding with no event reuses the grid's current filter, then the selection
                    ' is cleared.
                    s_enlazarGrilla(Nothing, Nothing)
                    s_estadoInicial()
                End If


            End If
            ' Refreshed for any popup result so the detail area reflects the outcome.
            CType(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
        End If
    End Sub

    Private Sub s_parametrosURL()
        ' "nuevo=1" opens the form in create mode as if the new button were clicked.
        If Request.QueryString("nuevo") = "1" Then
            imbNuevo_Click(Nothing, Nothing)
        End If
        If Request.QueryString("id") <> "" Then
            ' The query value converts implicitly to Integer. The grid is filtered to that single
            ' id, so the first binding returns just this record.
            a_int_idRegistroSeleccionado = Request.QueryString("id")
            griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")
            griPrincipal.a_str_filtro = "id=" & a_int_idRegistroSeleccionado
            griPrincipal.a_int_indiceSeleccionado = 0
            s_mostrarTab(m_str_tabla)
        End If
        ' A registered filter named by "qry" is appended with " and " to any id filter already
        ' set.
        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
            If griPrincipal.a_str_filtro <> "" Then
                griPrincipal.a_str_filtro &= " and "
            End If
            griPrincipal.a_str_filtro &= web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If

    End Sub

    Protected Sub imbDuplicar_Click(sender As Object, e As ImageClickEventArgs) Handles imbDuplicar.Click
        ' The duplicate state is set before s_estadoInicial, which keeps it on postbacks while
        ' clearing the selected id.
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.crearDuplicado
        s_estadoInicial()
        m_obj_formulario.Focus()
        s_llenarInformacion()
    End Sub
End Class
End Namespace
