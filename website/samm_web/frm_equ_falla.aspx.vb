' Lists equ_falla records in the griPrincipal grid and shows the selected record in a tabbed
' detail area that is built at run time from gui_funcionalidad rows. The page lifecycle sets up
' the screen in stages. PreInit picks the horizontal or vertical master page from the
' samm_disposicionPantalla cookie. Init derives the table name from the URL and creates the
' section views and user controls. Load sets up the buttons from the current role's permissions
' and, on the first request only, applies query-string options and binds the grid. The selected
' record id lives in ViewState, so it is shared across postbacks: s_estadoInicial clears it to 0,
' and s_seleccionarItemGrilla sets it and rebinds the active tab, the info panel and the toolbar.
Imports samm_logica
Imports samm_logica.Aplicacion
Imports System.Reflection
Imports System.Web
Imports System.Web.UI.WebControls
Imports System.Data
Imports System.Web.UI
Imports System.Web.HttpContext
Imports capadatos.samm_datos
Imports System.Resources
Imports System.Web.UI.HtmlControls
Imports controles
Imports website.samm_controles

Namespace samm_web
Partial Public Class frm_equ_falla
    Inherits FormularioASPX

    ''' <summary>
    ''' Rebuilt on every request by s_crearViews, with one View per section whose ID is "svw_" plus
    ''' the section's control name; stays Nothing when no functionality row matches the table name.
    ''' </summary>
    Private m_mvw As MultiView
    ''' <summary>
    ''' The main form user control, whose name equals m_str_tabla; it is assigned in s_crearViews
    ''' and used by most handlers without a null check.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    ''' <summary>
    ''' Page file name without extension, e.g. path "/x/forms/equ/frm_equ_falla.aspx" gives
    ''' "frm_equ_falla"; it names the main control, the popup target and the print/export table.
    ''' </summary>
    Private m_str_tabla As String
    ''' <summary>
    ''' Recomputed on every request in s_inicializarBotones, so it does not depend on view state.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean
    ''' <summary>
    ''' Kept in ViewState so the selection survives postbacks; 0 means no record is selected.
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property

#Region "Eventos"
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        Dim l_str_url() As String = Split(Request.Path, "/")
        m_str_tabla = Split(l_str_url(l_str_url.Length - 1), ".aspx")(0)
        ' Dynamic views and controls are created during Init so they are rebuilt before postback
        ' data and their events (such as ActualizaGrilla) are processed.
        s_inicializarControles()
        ' s_accionBarra shows its dialogs through popup, so popup must point at the page's popup
        ' control before any toolbar event runs.
        popup = popupInterno
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs on postbacks too, because button enablement and client scripts are not rebuilt from
        ' view state here.
        s_inicializarBotones()
        If IsPostBack = False Then
            ' Query parameters go first because they set griPrincipal.a_str_filtro, which
            ' s_enlazarGrilla reads when it gets no event.
            s_parametrosURL()
            s_enlazarGrilla(sender, Nothing)
            If Request.QueryString("id") <> "" Then
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
            End If
        End If
    End Sub

    ''' <summary>
    ''' The toolbar's CommandArgument is expected to carry a pipe-separated command whose second
    ''' part names the dialog control.
    ''' </summary>
    Protected Sub barraHerramientas_AccionBarra(sender As Object, e As EventArgs) Handles barraHerramientas.AccionBarra
        s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub imbBuscar_Click(sender As Object, e As ImageClickEventArgs) Handles imbBuscar.Click
        ' Acts as a toggle: the first click puts the form into search mode, and a second click
        ' while searching applies the form's filter to the grid and clears the selection.
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.BUSCANDO Then
            s_estadoInicial()
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))
            m_obj_formulario.Focus()
        Else
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.BUSCANDO
            a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
            s_estadoInicial()
        End If
    End Sub

    ''' <summary>
    ''' s_estadoInicial resets the id to 0 first, so the info panel is filled for an empty record in
    ''' create mode.
    ''' </summary>
    Protected Sub imbNuevo_Click(sender As Object, e As ImageClickEventArgs) Handles imbNuevo.Click
        s_estadoInicial()
        m_obj_formulario.Focus()
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.CREANDO
        s_llenarInformacion()
    End Sub

    Protected Sub imbEliminar_Click(sender As Object, e As ImageClickEventArgs) Handles imbEliminar.Click
        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        ' Pipe-separated parameter "eliminar|message|table|id"; popup_aceptar acts only when the
        ' confirmation's argument is "eliminar".
        popupInterno.a_str_parametro = "eliminar|" + Resources.res_mensajes.confirmarEliminacion + "|" + m_str_tabla + "|" & a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True
        ' The toolbar update panel is refreshed so the popup appears during a partial postback.
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    Protected Sub imbGirar_Click(sender As Object, e As ImageClickEventArgs) Handles imbGirar.Click
        Dim l_cke_disposicion As HttpCookie
        ' Toggles the layout: Page_PreInit maps "1" (or no cookie) to the vertical master and any
        ' other value to the horizontal one, so a horizontal page writes "1" and a vertical page
        ' writes "0".
        If f_bol_formularioHorizontal() Then
            l_cke_disposicion = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            l_cke_disposicion = New HttpCookie("samm_disposicionPantalla", "0")
        End If
        ' A 100-year expiry keeps the layout preference across browser sessions.
        l_cke_disposicion.Expires = DateTime.Now.AddYears(100)
        Response.Cookies.Add(l_cke_disposicion)
        ' The master page can only change in PreInit, so the page reloads itself to apply the new
        ' cookie.
        Response.Redirect(Request.RawUrl)
    End Sub

    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreInit
        ' MasterPageFile may only be assigned in PreInit; a missing cookie or the value "1"
        ' selects the vertical layout.
        If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub

    Protected Sub s_mostrarTab(sender As Object, e As EventArgs)
        s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub s_seleccionarItemGrilla(sender As Object, e As EventArgs)
        ' CommandArgument holds the record id; on a grid click it comes from the grid, and from
        ' Page_Load it comes from the query string.
        a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument
        ' Removes the 4-character "svw_" prefix from the active view's ID to get the control name,
        ' e.g. "svw_frm_equ_falla" gives "frm_equ_falla", and rebinds that tab with the new id.
        s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
        s_llenarInformacion()
        m_obj_formulario.Focus()
        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)
        ' Appends a pipe-terminated "archivos" link entry that carries the table and the selected
        ' id.
        barraHerramientas.a_str_parametrosLink += "archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado & "|"
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)
        If m_bln_puedeEliminar Then
            ' Delete needs both the role permission and a record that is not a default one; a
            ' Nothing uid is passed as an empty string.
            imbEliminar.Enabled = Not f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
            imbEliminar.Enabled = False
        End If
        ' Once a record is selected, the print popup receives the record id as an extra parameter.
        imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','imp',null,null,'&id=" & a_int_idRegistroSeleccionado & "');return false;"
        CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    ''' <summary>
    ''' Sorting or paging the grid clears the current selection.
    ''' </summary>
    Public Sub s_ordernarGrilla(sender As Object, e As EventArgs) Handles griPrincipal.Ordenar
        s_estadoInicial()
    End Sub

    Public Sub s_paginarGrilla(sender As Object, e As EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()
    End Sub
#End Region

#Region "Métodos locales"
    Public Sub s_inicializarBotones()
        Dim l_obj_seguridad As New samm_logica.Seguridad
        Dim l_bol_puedeEditar As Boolean
        l_obj_seguridad.s_setPermisos(f_str_rolActual)
        ' The permission key is the same file name derived in Page_Init, e.g. "frm_equ_falla",
        ' checked against the current role.
        m_bln_puedeEliminar = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "eliminar")
        imbImprimir.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "imprimir")
        imbExportar.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "exportar")
        imbBuscar.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "buscar")
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled
        ' The generic print script is set only on the first request, so on later requests the
        ' id-specific script from s_seleccionarItemGrilla is kept.
        If IsPostBack = False Then imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','imp');return false;"
        ' For a leaf company, create and share follow permissions. Otherwise a multi-company table
        ' disables create and leaves imbCompartir as it was, while other tables still follow
        ' permissions.
        If f_bln_empresaActualEsHoja() Then
            imbNuevo.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
            imbCompartir.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
        Else
            If f_bol_tablaMultiempresa("equ_falla") Then
                imbNuevo.Enabled = False
            Else
                imbNuevo.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
                imbCompartir.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
            End If
        End If
        imbDuplicar.ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        imbDuplicar.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")
        ' Set after imbNuevo is decided so the form gets the final create flag.
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled
        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','com');return false;"
        l_bol_puedeEditar = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "editar")
        m_obj_formulario.a_bln_puedeEditar = l_bol_puedeEditar
        If f_bol_formularioHorizontal() Then imbGirar.ImageUrl = "~/images/botones/girarV.gif" Else imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        ' The help page receives the page file name with any "?" part removed.
        imbAyuda.OnClientClick = "window.open('" + f_str_sitioWeb() + "/ayuda/indice/ayuda.aspx?frm=" + Request.Path.Split("/")(Request.Path.Split("/").Length - 1).Split("?")(0) & " ','_blank','');return false;"
        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','col');return false;"
    End Sub

    Public Sub s_inicializarControles()
        ' Views must exist before the MultiView is added to cph_general and before
        ' s_estadoInicial, which reads m_mvw and m_obj_formulario.
        s_crearViews()
        s_llenarInformacion()
        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)
        Tabs.s_enlazar()
        barraHerramientas.s_enlazar(False)
        If Not (IsPostBack) Then
            s_estadoInicial()
        End If
    End Sub

    Public Sub s_llenarInformacion()
        ' Renders the label table to plain HTML for the info panel, together with the table name
        ' and the current id.
        infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion(), False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()
    End Sub

    Public Function f_tbl_Informacion() As Table
        Dim l_tbl_informacion As New Table
        Dim l_tbr_fila As New TableRow
        Dim l_tbc_celda As New TableCell
        Dim l_lbl_valor As Label
        Dim l_lbl_etiqueta As Label
        Dim l_obj_tabla As New equ_falla(a_int_idRegistroSeleccionado, f_int_usuarioActual)

        ' Builds a single cell that stacks a label and a value for falla, then for falla_codigo,
        ' separated by line breaks.
        l_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
        l_lbl_valor = New Label
        l_lbl_etiqueta = New Label
        l_lbl_valor.CssClass = "lbl_textoInformacion"
        l_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
        l_lbl_etiqueta.Text = Resources.res_metadata.equ_falla_falla & ": "
        l_lbl_valor.Text = l_obj_tabla.a_str_falla
        l_tbc_celda.Controls.Add(l_lbl_etiqueta)
        l_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
        l_tbc_celda.Controls.Add(l_lbl_valor)
        l_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
        l_lbl_valor = New Label
        l_lbl_etiqueta = New Label
        l_lbl_valor.CssClass = "lbl_textoInformacion"
        l_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
        l_lbl_etiqueta.Text = Resources.res_metadata.equ_falla_falla_codigo & ": "
        l_lbl_valor.Text = l_obj_tabla.a_str_falla_codigo
        l_tbc_celda.Controls.Add(l_lbl_etiqueta)
        l_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
        l_tbc_celda.Controls.Add(l_lbl_valor)
        l_tbr_fila.Controls.Add(l_tbc_celda)
        l_tbl_informacion.Controls.Add(l_tbr_fila)
        Return l_tbl_informacion
    End Function

    Protected Sub s_mostrarTab(p_str_nombreControl As String)
        ' Each section control sits in view "svw_" plus its name and has that name as its ID. A
        ' public s_enlazar method is found by reflection and called with the selected id. If the
        ' method is missing, Invoke is called on Nothing and the resulting exception is rewrapped
        ' below.
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))
        Dim l_ctr_control As Object
        Dim l_obj_tipo As System.Type
        Dim l_met_metodo As MethodInfo
        l_ctr_control = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        l_obj_tipo = l_ctr_control.GetType()
        l_met_metodo = l_obj_tipo.GetMethod("s_enlazar")

        Try
            l_met_metodo.Invoke(l_ctr_control, New Object() {a_int_idRegistroSeleccionado})
        Catch ex As Exception
            ' Invoke wraps errors thrown inside the target in an outer exception, so the inner
            ' exception's message is surfaced when there is one.
            Throw New Exception("Error no controlado: " + If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try
    End Sub

    Public Sub s_crearViews()
        Dim l_tbl_funcionalidades As DataTable
        Dim l_vw_view As View
        ' Type 3 rows locate this page's functionality by control name, with single quotes
        ' doubled. Its type 1 children, ordered by "orden", become the sections.
        l_tbl_funcionalidades = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 3 & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")
        Dim l_str_nombre As String
        Dim l_ctr_control As Control
        If l_tbl_funcionalidades.Rows.Count > 0 Then
            Dim l_int_id As Integer = l_tbl_funcionalidades.Rows(0).Item("id")
            l_tbl_funcionalidades = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 1 & " and id_funcionalidad=" & l_int_id, "orden", "", "")
            m_mvw = New MultiView
            For Each l_drw_seccion As DataRow In l_tbl_funcionalidades.Rows
                l_vw_view = New View
                l_vw_view.ID = "svw_" & l_drw_seccion.Item("nombreControl")
                Dim l_tbl_tabla As New Table
                l_tbl_tabla.CellPadding = 0
                l_tbl_tabla.CellSpacing = 0
                l_tbl_tabla.Width = New Unit(100, UnitType.Percentage)
                Dim l_tbw_fila As New TableRow
                Dim l_tbc_columna As New TableCell
                l_tbc_columna.ColumnSpan = 3
                l_tbc_columna.CssClass = "tbl_marcoFormulario"
                ' The section named like the table is the main form, loaded from formsH or formsV
                ' by the same cookie rule as Page_PreInit; other sections load from
                ' ~/controles/equ/.
                If l_drw_seccion.Item("nombreControl") <> m_str_tabla Then
                    l_str_nombre = l_drw_seccion.Item("nombreControl")
                    l_ctr_control = LoadControl("~/controles/equ/" + l_str_nombre + ".ascx")
                Else
                    l_str_nombre = m_str_tabla
                    If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                        l_ctr_control = LoadControl("~/controles/formsH/" + l_str_nombre + ".ascx")
                    Else
                        l_ctr_control = LoadControl("~/controles/formsV/" + l_str_nombre + ".ascx")
                    End If
                    m_obj_formulario = l_ctr_control
                    ' A save or search raised by the form rebinds the grid through
                    ' s_enlazarGrilla.
                    AddHandler CType(l_ctr_control, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                End If
                ' The ID equals the name so that s_mostrarTab's FindControl(name) finds the
                ' control.
                l_ctr_control.ID = l_str_nombre
                l_tbc_columna.Controls.Add(l_ctr_control)
                l_tbw_fila.Controls.Add(l_tbc_columna)
                l_tbl_tabla.Controls.Add(l_tbw_fila)
                l_tbw_fila = New TableRow
                l_tbc_columna = New TableCell

                ' Footer row of three cells (8px left image, styled middle, 8px right image); the
                ' content cell above spans 3 columns to match.
                Dim l_img_img As New Image
                l_img_img.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                l_tbc_columna.Controls.Add(l_img_img)
                l_tbc_columna.HorizontalAlign = HorizontalAlign.Left
                l_tbc_columna.Width = New Unit(8, UnitType.Pixel)
                l_tbw_fila.Controls.Add(l_tbc_columna)
                l_tbc_columna = New TableCell
                l_tbc_columna.CssClass = "td_pieFormulario"
                l_tbw_fila.Controls.Add(l_tbc_columna)
                l_tbc_columna = New TableCell
                l_img_img = New Image
                l_img_img.ImageUrl = "../../images/interfaz/pieFormDer.png"
                l_tbc_columna.Controls.Add(l_img_img)
                l_tbc_columna.HorizontalAlign = HorizontalAlign.Right
                l_tbc_columna.Width = New Unit(8, UnitType.Pixel)
                l_tbw_fila.Controls.Add(l_tbc_columna)
                l_tbl_tabla.Controls.Add(l_tbw_fila)

                l_vw_view.Controls.Add(l_tbl_tabla)
                m_mvw.Views.Add(l_vw_view)
            Next
            ' The first section by "orden" is active until s_mostrarTab switches it.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If
    End Sub

    Public Sub s_enlazarGrilla(sender As Object, e As EventArgs)
        Dim l_tbl_datos As DataTable
        Dim l_str_filtro As String = ""
        ' Case-insensitive dispatch. "actualizagrilla" carries a new filter. "guardarregistro"
        ' keeps the grid filter and reselects the saved record. Any other command leaves the
        ' filter empty, and no event reuses the grid filter.
        If Not e Is Nothing AndAlso TypeOf e Is CommandEventArgs Then
            If CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                l_str_filtro = CType(e, CommandEventArgs).CommandArgument
            ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                l_str_filtro = griPrincipal.a_str_filtro
                ' When ordering by modification date or no ordering is stored, the saved record is
                ' expected at the top, so index 0 is selected.
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If
                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
            End If
        Else
            l_str_filtro = griPrincipal.a_str_filtro
        End If
        l_str_filtro = IIf(l_str_filtro Is Nothing, "", l_str_filtro)
        ' Quotes are replaced with tokens before the filter is registered for export, e.g. "name
        ' like '%x%'" becomes "name like alt_491xalt_492".
        imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" + web.f_str_registrarFiltro(l_str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) + "','_blank');return false;"
        CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()
        ' First query returns only count(*) as cuenta, which gives the grid its total for paging.
        l_tbl_datos = equ_falla.f_dttequ_fallas(l_str_filtro, "1", "count(*) as cuenta", f_str_empresaActual("equ_falla"))
        griPrincipal.s_establecerCantidadTotalRegistros(l_tbl_datos.Rows(0).Item("cuenta"))
        ' Second query fetches rows newest first, limited by the filter and page size, with the
        ' grid's columns; the company restriction applies only to multi-company tables.
        l_tbl_datos = equ_falla.f_dttequ_fallas(l_str_filtro, " fechaModificacion DESC ", f_str_topBusquedas(l_str_filtro, griPrincipal.s_obtenerNumeroRegistros) & f_str_columnasGrilla("equ_falla", False, True, False), IIf(f_bol_tablaMultiempresa("equ_falla"), f_str_empresaActual(), ""))
        griPrincipal.a_str_filtro = l_str_filtro
        griPrincipal.s_enlazar(l_tbl_datos, False)
        ' When exactly one row comes back and the form state's integer value is not 0, that row is
        ' selected automatically.
        If l_tbl_datos.Rows.Count = 1 And CType(m_obj_formulario.a_enu_estadoFormulario, Integer) <> 0 Then
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", l_tbl_datos.Rows(0).Item("id")))
        Else
            s_llenarInformacion()
        End If
    End Sub

    Public Sub s_estadoInicial()
        ' Clears the selection in the page, the grid (index -1, value 0) and the form.
        a_int_idRegistroSeleccionado = 0
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0
        ' Search mode is forced only on the first request; on postbacks the state set by the
        ' caller (create, duplicate) is kept.
        If Not (IsPostBack) Then
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.BUSCANDO
        End If
        ' Returns to the main form tab, disables the tab links and delete, and greys out the
        ' toolbar.
        s_mostrarTab(m_str_tabla)
        Tabs.s_inhabilitarLinks()
        imbEliminar.Enabled = False
        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)
        s_removerSeleccionGrilla(griPrincipal)
    End Sub

    Private Sub s_accionBarra(p_str_comando As String)
        ' The language comes from the first three characters of the second-to-last URL segment,
        ' e.g. "/site/esp/frm.aspx" gives "esp", which selects resource set
        ' "Resources.res_etiquetas_esp".
        Dim l_str_idioma As String = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        Dim l_rsm_gestor As New ResourceManager("Resources.res_etiquetas_" & l_str_idioma, Assembly.Load("App_GlobalResources"))
        ' The second pipe part of the command is both the title resource key and the control file,
        ' e.g. "esp/nombre.ascx".
        popup.a_str_titulo = l_rsm_gestor.GetString(p_str_comando.Split("|")(1))
        popup.a_str_control = l_str_idioma & "/" & p_str_comando.Split("|")(1) & ".ascx"
        popup.a_bol_visible = True
    End Sub

    Protected Sub popup_aceptar(sender As Object, e As EventArgs) Handles popupInterno.aceptar
        If Not e Is Nothing Then
            ' Deletion is a soft delete: the record is marked inactive through f_strActivar, and a
            ' non-empty response is raised as an error.
            If CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" AndAlso CType(e, CommandEventArgs).CommandArgument = "eliminar" Then
                Dim l_obj_tabla As New equ_falla(f_int_usuarioActual)
                Dim l_str_respuesta As String = ""
                l_obj_tabla.a_int_id = a_int_idRegistroSeleccionado
                l_obj_tabla.a_bol_active = False
                l_str_respuesta = l_obj_tabla.f_strActivar(Nothing)
                If l_str_respuesta <> "" Then
                    Throw New Exception(l_str_respuesta)
                End If
                ' After deleting, the form returns to search and the grid is rebound with its
                ' current filter before the selection is reset.
                m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.BUSCANDO
                s_enlazarGrilla(Nothing, Nothing)
                s_estadoInicial()
            End If
            ' The detail panel is refreshed on any accept that carries event arguments, not only
            ' on deletion.
            CType(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
        End If
    End Sub

    Private Sub s_parametrosURL()
        ' nuevo=1 opens the page directly in create mode.
        If Request.QueryString("nuevo") = "1" Then
            imbNuevo_Click(Nothing, Nothing)
        End If
        ' An id parameter filters the grid to that record and preselects its first row.
        If Request.QueryString("id") <> "" Then
            a_int_idRegistroSeleccionado = Request.QueryString("id")
            griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")
            griPrincipal.a_str_filtro = "id=" & Request.QueryString("id")
            griPrincipal.a_int_indiceSeleccionado = 0
            s_mostrarTab(m_str_tabla)
        End If
        ' f=f and f=c filter by fault type 1 or 2 and set the matching title; these assignments
        ' replace any id filter set above.
        If Request.QueryString("f") = "f" Then
            griPrincipal.a_str_filtro = "id_tipoFalla=" & 1
            lbl_tituloPagina.Text = f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_equ_falla")
        ElseIf Request.QueryString("f") = "c" Then
            griPrincipal.a_str_filtro = "id_tipoFalla=" & 2
            lbl_tituloPagina.Text = f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_equ_falla_causa")
        End If
        ' A registered filter from "qry" is joined to the existing filter with " and ".
        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
            If griPrincipal.a_str_filtro <> "" Then
                griPrincipal.a_str_filtro += " and "
            End If
            griPrincipal.a_str_filtro += web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If
    End Sub

    Protected Sub imbDuplicar_Click(sender As Object, e As ImageClickEventArgs) Handles imbDuplicar.Click
        ' DUPLICANDO is set before s_estadoInicial; on postbacks s_estadoInicial does not
        ' overwrite it, though it still resets the selected id to 0.
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.DUPLICANDO
        s_estadoInicial()
        m_obj_formulario.Focus()
        s_llenarInformacion()
    End Sub
#End Region
End Class
End Namespace
