' Code-behind for a list-and-detail page over dimension records. It builds a grid, a set of
' section views and a main form. Init derives the table name from the page URL and builds the
' section views, with the main form control, from configuration rows. Load applies toolbar
' permissions and, on the first request, URL parameters before the first grid bind. Selecting a
' grid row stores the id in ViewState, rebinds the active section and refreshes the info panel.
' Saves raised by the form and deletions confirmed in the popup both rebind the grid through
' s_enlazarGrilla.
Imports website.samm_controles
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_web
Partial Public Class frm_cat_dimension
    Inherits FormularioASPX

#Region "Campos"
    ''' <summary>
    ''' MultiView with one View per configured section; stays Nothing when no CONTROL configuration
    ''' row matches m_str_tabla.
    ''' </summary>
    Dim m_mvw As MultiView
    ''' <summary>
    ''' Main form control created in s_crearViews; its state (CONSULTA, NUEVO, DUPLICAR) decides
    ''' what the search, new and bind paths do.
    ''' </summary>
    Dim m_obj_formulario As formularioASCX
    ''' <summary>
    ''' Page name without extension, set first in Page_Init; it is used to look up sections, load
    ''' the form control and build popup and export parameters.
    ''' </summary>
    Dim m_str_tabla As String
    ''' <summary>
    ''' Delete permission, recomputed on every Load and checked again each time a row is selected.
    ''' </summary>
    Dim m_bln_puedeEliminar As Boolean
#End Region

#Region "Eventos"
    ''' <summary>
    ''' Selected record id kept in ViewState so it survives postbacks; 0 means no selection, and an
    ''' unset key reads as 0.
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal Value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = Value
        End Set
    End Property

    ''' <summary>
    ''' Dynamic views and the form control are rebuilt here on every request, so their view state
    ''' and events exist before Load and postback event handling.
    ''' </summary>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' Takes the last path segment and cuts at ".aspx", e.g. a path ending
        ' ".../cat_dimension.aspx" yields "cat_dimension"; this must run before
        ' s_inicializarControles, which queries sections by this name.
        m_str_tabla = Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0)

        s_inicializarControles()
        MyBase.popup = popupInterno
    End Sub

    ''' <summary>
    ''' Buttons are set up on every request because the permission flags are not stored between
    ''' postbacks.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        s_inicializarBotones()

        If Not IsPostBack Then
            ' URL parameters go in before the first bind, so an "id=" or registered filter already
            ' applies to the grid query.
            s_parametrosURL()
            s_enlazarGrilla(sender, Nothing)
            ' Selects the record named in the URL after binding, so the toolbar, active tab and
            ' info panel point to that id.
            If Request.QueryString("id") <> "" Then
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
            End If
        End If
    End Sub

    Protected Sub barraHerramientas_AccionBarra(sender As Object, e As System.EventArgs) Handles barraHerramientas.AccionBarra
        ' The command argument is a pipe-separated string whose second part names the resource and
        ' the control shown in the popup.
        s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
        ' A click in query mode runs the search with the filter built by the form; any other mode
        ' first switches the form into query mode and clears the selection, so a second click then
        ' searches.
        If m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.CONSULTA Then
            s_estadoInicial()
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))
            m_obj_formulario.Focus()
        Else
            m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.CONSULTA
            a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
            s_estadoInicial()
        End If
    End Sub

    ''' <summary>
    ''' s_estadoInicial runs before NUEVO is set, so the reset cannot overwrite the new state; the
    ''' info panel is then refilled with id 0.
    ''' </summary>
    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        s_estadoInicial()
        m_obj_formulario.Focus()
        m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.NUEVO
        s_llenarInformacion()
    End Sub

    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
        Me.popupInterno.a_str_titulo = Resources.res_controles.eliminar
        Me.popupInterno.a_str_control = ""
        Me.popupInterno.a_bol_mostrarSAMM = True
        ' The popup parameter is "eliminar|message|table|id", joined with pipes; popup_aceptar
        ' later gets "eliminar" back as the command argument.
        Me.popupInterno.a_str_parametro = "eliminar" & "|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
        Me.popupInterno.a_bol_visible = True
        ' Refreshes the master's toolbar update panel so the popup shows during a partial
        ' postback.
        DirectCast(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    ''' <summary>
    ''' Writes the opposite layout to a long-lived cookie and reloads the same URL, so Page_PreInit
    ''' picks the other master page on the next request.
    ''' </summary>
    Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        Dim l_htt_cookie As HttpCookie

        If web.f_bol_formularioHorizontal Then
            l_htt_cookie = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            l_htt_cookie = New HttpCookie("samm_disposicionPantalla", "0")
        End If
        l_htt_cookie.Expires = DateTime.Now.AddYears(100)
        Response.Cookies.Add(l_htt_cookie)
        Response.Redirect(Request.RawUrl)
    End Sub

    ''' <summary>
    ''' The master page can only be changed in PreInit; a preference of "1" or no preference gives
    ''' the vertical master, any other value the horizontal one.
    ''' </summary>
    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreInit
        If Not web.f_str_leerPreferencia("samm_disposicionPantalla") = "" Then
            If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
            Else
                Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
            End If
        Else
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub

    ''' <summary>
    ''' Event-handler overload that forwards the CommandArgument, a section name, to the string
    ''' overload.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As System.EventArgs)
        s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The CommandArgument must be a whole-number record id; CInt fails on anything else.
        a_int_idRegistroSeleccionado = CInt(CType(e, CommandEventArgs).CommandArgument)

        barraHerramientas.a_str_parametrosLink = "archivos,t=arc" & "&tab=" & m_str_tabla & "&id=" & CStr(a_int_idRegistroSeleccionado)
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)
        ' Shows the active view again so its control rebinds to the new id; the "svw_" prefix is
        ' cut off, e.g. "svw_cat_dimension" (17 chars) keeps the right 13, "cat_dimension".
        s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length() - 4))
        s_llenarInformacion()
        m_obj_formulario.Focus()

        ' Delete stays enabled only with permission and when the record's uid is not a default
        ' record; a Nothing uid is passed as an empty string.
        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)
        If m_bln_puedeEliminar Then
            imbEliminar.Enabled = Not samm_logica.Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
            imbEliminar.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Sorting or paging clears the current selection, since the selected row may no longer be on
    ''' the page.
    ''' </summary>
    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Ordenar
        s_estadoInicial()
    End Sub

    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()
    End Sub

#End Region

#Region "Metodos"
    ''' <summary>
    ''' Every permission is checked against the page name taken from the URL, the same name
    ''' Page_Init stores in m_str_tabla.
    ''' </summary>
    Public Sub s_inicializarBotones()
        Dim l_obj_permisos = New samm_logica.Seguridad
        l_obj_permisos.s_setPermisos(web.f_str_rolActual)
        m_bln_puedeEliminar = l_obj_permisos.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "eliminar")

        imbImprimir.Enabled = l_obj_permisos.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "imprimir")
        imbExportar.Enabled = l_obj_permisos.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "exportar")
        imbDuplicar.ToolTip = web.f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")

        imbBuscar.Enabled = l_obj_permisos.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "buscar")
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled
        ' The print script only needs to be set on the first request; the control keeps it in its
        ' own state on postbacks.
        If IsPostBack = False Then
            imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"
        End If

        ' For a non-leaf company, a multi-company table disables creating and duplicating, and the
        ' share button keeps whatever state it already has; otherwise the same permissions as for
        ' a leaf company apply.
        If web.f_bln_empresaActualEsHoja Then
            imbNuevo.Enabled = l_obj_permisos.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
            imbCompartir.Enabled = l_obj_permisos.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
            imbDuplicar.Enabled = l_obj_permisos.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")
        Else
            If samm_logica.Aplicacion.f_bol_tablaMultiempresa("cat_dimension") Then
                imbNuevo.Enabled = False
                imbDuplicar.Enabled = False
            Else
                imbNuevo.Enabled = l_obj_permisos.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
                imbCompartir.Enabled = l_obj_permisos.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
                imbDuplicar.Enabled = l_obj_permisos.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")
            End If
        End If
        ' The form mirrors the button states, so it cannot offer create or edit actions the
        ' toolbar denies.
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled
        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"
        m_obj_formulario.a_bln_puedeEditar = l_obj_permisos.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "editar")

        ' The icon shows the layout the rotate button will switch to, the opposite of the current
        ' one.
        If web.f_bol_formularioHorizontal Then
            imbGirar.ImageUrl = "~/images/botones/girarV.gif"
        Else
            imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        End If

        ' The help link passes the last path segment without any query string as the form name.
        imbAyuda.OnClientClick = "window.open('" & web.f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & Request.Path.Split("/")(Request.Path.Split("/").Length - 1).Split("?")(0) & " ','_blank','');return false;"
        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"
    End Sub

    ''' <summary>
    ''' Order matters: views must exist before the MultiView is added to the content placeholder,
    ''' and s_estadoInicial needs m_mvw and m_obj_formulario.
    ''' </summary>
    Public Sub s_inicializarControles()
        s_crearViews()
        s_llenarInformacion()

        ' Assumes s_crearViews found configuration; with m_mvw still Nothing this Add fails.
        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)
        Tabs.s_enlazar()
        barraHerramientas.s_enlazar(False)

        If Not Me.IsPostBack Then
            s_estadoInicial()
        End If
    End Sub

    ''' <summary>
    ''' Renders the record summary to plain HTML for the info panel and passes the table and id it
    ''' belongs to.
    ''' </summary>
    Public Sub s_llenarInformacion()
        infPrincipal.a_str_textoHtml = web.f_str_controlToHtmlPlano(f_tbl_Informacion, False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()
    End Sub

    ''' <summary>
    ''' Loads the selected record for the current user and builds a single-cell table with two label
    ''' pairs, dimension and dimension code, with captions from the res_metadata resources.
    ''' </summary>
    Public Function f_tbl_Informacion() As Table
        Dim l_tbl_tabla As New Table
        Dim l_tbr_fila As New TableRow
        Dim l_tbc_celda As New TableCell
        Dim l_obj_tablaDatos As New capadatos.samm_datos.cat_dimension(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        Dim l_lbl_valor As Label
        Dim l_lbl_etiqueta As Label

        l_tbc_celda.Controls.Add(New LiteralControl("<br/>"))

        l_lbl_valor = New Label
        l_lbl_etiqueta = New Label
        l_lbl_valor.CssClass = "lbl_textoInformacion"
        l_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
        l_lbl_etiqueta.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_dimension_dimension")
        l_lbl_valor.Text = l_obj_tablaDatos.a_str_dimension
        l_tbc_celda.Controls.Add(l_lbl_etiqueta)
        l_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
        l_tbc_celda.Controls.Add(l_lbl_valor)
        l_tbc_celda.Controls.Add(New LiteralControl("<br/>"))

        l_lbl_valor = New Label
        l_lbl_etiqueta = New Label
        l_lbl_valor.CssClass = "lbl_textoInformacion"
        l_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
        l_lbl_etiqueta.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_dimension_dimension_codigo")
        l_lbl_valor.Text = l_obj_tablaDatos.a_str_dimension_codigo
        l_tbc_celda.Controls.Add(l_lbl_etiqueta)
        l_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
        l_tbc_celda.Controls.Add(l_lbl_valor)

        l_tbr_fila.Controls.Add(l_tbc_celda)
        l_tbl_tabla.Controls.Add(l_tbr_fila)

        Return l_tbl_tabla
    End Function

    ''' <summary>
    ''' The view ID must be "svw_" plus the name, and the control inside it must carry the name as
    ''' its ID; its public s_enlazar(Integer) is found and invoked by reflection with the selected
    ''' id.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
        Dim l_obj_control As Object
        Dim l_obj_metodo As Reflection.MethodInfo

        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))
        l_obj_control = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        l_obj_metodo = l_obj_control.GetType().GetMethod("s_enlazar")
        Try
            l_obj_metodo.Invoke(l_obj_control, New Object() {a_int_idRegistroSeleccionado})
        Catch ex As Exception
            ' Reflection wraps the called method's exception, so the inner one, when present,
            ' supplies the message and becomes the inner exception.
            Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try
    End Sub

    ''' <summary>
    ''' Finds the CONTROL configuration row for this page, then its SECCION rows sorted by "orden",
    ''' and builds one View per section.
    ''' </summary>
    Public Sub s_crearViews()
        Dim l_dtt_datos As DataTable
        Dim l_svw_seccion As View
        Dim l_int_id As Integer
        Dim l_str_control As String
        Dim l_obj_control As Control

        Dim l_tbl_tabla As Table
        Dim l_tbr_fila As TableRow
        Dim l_tbc_celda As TableCell
        Dim l_int_contadorcc As Integer = 0
        Dim l_img_cerrar As Image

        ' Single quotes in the page name are doubled before it goes inside the quoted filter
        ' literal.
        l_dtt_datos = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & CInt(samm_logica.enu_tipoFuncionalidad.CONTROL).ToString & " and nombreControl=" & "'" & m_str_tabla.Replace("'", "''") & "'", "", "", "")

        If l_dtt_datos.Rows.Count > 0 Then
            ' Only the first matching CONTROL row is used when several match.
            l_int_id = l_dtt_datos.Rows(0).Item("id")
            l_dtt_datos = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & CInt(samm_logica.enu_tipoFuncionalidad.SECCION).ToString & " and id_funcionalidad=" & l_int_id.ToString, "orden", "", "")
            m_mvw = New MultiView

            For Each l_row_dato As DataRow In l_dtt_datos.Rows
                l_svw_seccion = New View
                l_svw_seccion.ID = "svw_" & l_row_dato.Item("nombreControl")

                l_tbl_tabla = New Table
                l_tbl_tabla.CellPadding = 0
                l_tbl_tabla.CellSpacing = 0
                l_tbl_tabla.Width = New Unit(100, UnitType.Percentage)

                l_tbr_fila = New TableRow
                l_tbc_celda = New TableCell
                l_tbc_celda.ColumnSpan = 3
                l_tbc_celda.CssClass = "tbl_marcoFormulario"

                ' The section named like the page is the main form; every other section loads a
                ' control from controles/dis by its own name.
                If l_row_dato.Item("nombreControl") <> m_str_tabla Then
                    l_str_control = l_row_dato.Item("nombreControl")
                    l_obj_control = LoadControl("~/controles/dis/" & l_str_control & ".ascx")
                Else
                    l_str_control = m_str_tabla

                    ' Same preference rule as Page_PreInit, so the form control matches the chosen
                    ' master: "1" or no preference loads formsV, any other value formsH.
                    If Not web.f_str_leerPreferencia("samm_disposicionPantalla") = "" Then
                        If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                            l_obj_control = LoadControl("~/controles/formsH/" & l_str_control & ".ascx")
                        Else
                            l_obj_control = LoadControl("~/controles/formsV/" & l_str_control & ".ascx")
                        End If
                    Else
                        l_obj_control = LoadControl("~/controles/formsV/" & l_str_control & ".ascx")
                    End If

                    ' The form's ActualizaGrilla event is wired to s_enlazarGrilla, so searches
                    ' and saves raised by the form rebind the grid.
                    m_obj_formulario = l_obj_control
                    AddHandler CType(l_obj_control, formularioASCX).ActualizaGrilla, AddressOf Me.s_enlazarGrilla
                End If
                ' The control ID equals the section name, which s_mostrarTab relies on to find it
                ' again.
                l_obj_control.ID = l_str_control
                l_tbc_celda.Controls.Add(l_obj_control)
                l_tbr_fila.Controls.Add(l_tbc_celda)
                l_tbl_tabla.Controls.Add(l_tbr_fila)

                ' Footer row: left image cell, stretching middle cell, right image cell, matching
                ' the three-column span of the content cell above.
                l_tbr_fila = New TableRow

                l_tbc_celda = New TableCell
                l_img_cerrar = New Image
                l_img_cerrar.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                l_tbc_celda.Controls.Add(l_img_cerrar)
                l_tbc_celda.HorizontalAlign = HorizontalAlign.Left
                l_tbc_celda.Width = New Unit(8, UnitType.Pixel)
                l_tbr_fila.Controls.Add(l_tbc_celda)

                l_tbc_celda = New TableCell
                l_tbc_celda.CssClass = "td_pieFormulario"
                l_tbr_fila.Controls.Add(l_tbc_celda)

                l_tbc_celda = New TableCell
                l_img_cerrar = New Image
                l_img_cerrar.ImageUrl = "../../images/interfaz/pieFormDer.png"
                l_tbc_celda.Controls.Add(l_img_cerrar)
                l_tbc_celda.HorizontalAlign = HorizontalAlign.Right
                l_tbc_celda.Width = New Unit(8, UnitType.Pixel)
                l_tbr_fila.Controls.Add(l_tbc_celda)
                l_tbl_tabla.Controls.Add(l_tbr_fila)
                l_svw_seccion.Controls.Add(l_tbl_tabla)
                m_mvw.Views.Add(l_svw_seccion)
                l_int_contadorcc += 1
            Next l_row_dato
            ' The first section in "orden" order is shown by default.
            m_mvw.ActiveViewIndex = 0

            m_mvw.ID = "mvw_secciones"
        End If
    End Sub

    ''' <summary>
    ''' The filter comes from the event: "actualizagrilla" supplies a new filter, "guardarregistro"
    ''' keeps the grid filter and reselects the saved record, and a null or other event type reuses
    ''' the grid's stored filter.
    ''' </summary>
    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim l_str_filtro As String
        Dim l_dtt_datos As DataTable

        l_str_filtro = ""
        If Not e Is Nothing AndAlso TypeOf e Is CommandEventArgs Then
            If CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                l_str_filtro = CType(e, CommandEventArgs).CommandArgument
            ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                l_str_filtro = griPrincipal.a_str_filtro
                ' The list is ordered by fechaModificacion descending, so when sorting is by that
                ' column or unset the saved record is on the first row.
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If
                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
            End If
        Else
            l_str_filtro = griPrincipal.a_str_filtro
        End If
        If l_str_filtro Is Nothing Then l_str_filtro = ""
        ' Quote and wildcard sequences are replaced by placeholder tokens before the filter is
        ' registered for the export page.
        imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & (web.f_str_registrarFiltro(l_str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39"))) & "','_blank');return false;"
        DirectCast(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()
        ' First query only counts matching rows ("cuenta") so the pager knows the total; the
        ' second fetches the page rows, newest modification first.
        l_dtt_datos = capadatos.samm_datos.cat_dimension.f_dttcat_dimensiones(l_str_filtro, "1", "count(*) as cuenta", web.f_str_empresaActual("cat_dimension"))
        griPrincipal.s_establecerCantidadTotalRegistros(CInt(l_dtt_datos.Rows(0).Item("cuenta")))
        l_dtt_datos = capadatos.samm_datos.cat_dimension.f_dttcat_dimensiones(l_str_filtro, " fechaModificacion DESC ", samm_logica.Aplicacion.f_str_topBusquedas(l_str_filtro, griPrincipal.s_obtenerNumeroRegistros()) + web.f_str_columnasGrilla("cat_dimension", False, True, False), IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("cat_dimension"), web.f_str_empresaActual, ""))
        griPrincipal.a_str_filtro = l_str_filtro
        griPrincipal.s_enlazar(l_dtt_datos, False)
        ' A result of exactly one row is selected automatically unless the form is creating a new
        ' record; otherwise the info panel is refreshed for the current id.
        If l_dtt_datos.Rows.Count = 1 And Not m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.NUEVO Then
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", l_dtt_datos.Rows(0).Item("id")))
        Else
            s_llenarInformacion()
        End If
    End Sub

    ''' <summary>
    ''' Clears the selection in the page, grid and form, shows the main form section, disables tab
    ''' links, delete and the toolbar, and unselects the grid row.
    ''' </summary>
    Public Sub s_estadoInicial()
        a_int_idRegistroSeleccionado = 0
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0
        ' The form is only forced into CONSULTA on the first request; on postbacks the caller's
        ' mode, such as DUPLICAR, is kept.
        If Not Me.IsPostBack Then
            m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.CONSULTA
        End If

        s_mostrarTab(m_str_tabla)
        Tabs.s_inhabilitarLinks()

        imbEliminar.Enabled = False

        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)

        s_removerSeleccionGrilla(griPrincipal)
    End Sub

    Private Sub s_accionBarra(ByVal p_str_comando As String)
        Dim l_str_idioma As String
        Dim l_obj_manejadorRecurso As System.Resources.ResourceManager
        Dim l_obj_assembly As System.Reflection.Assembly = System.Reflection.Assembly.Load("App_GlobalResources")

        ' Takes the first three characters of the second-to-last URL segment as the language, e.g.
        ' segments "/", "a/", "xyz/", "p.aspx" give "xyz".
        l_str_idioma = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        l_obj_manejadorRecurso = New System.Resources.ResourceManager("Resources.res_etiquetas_" & l_str_idioma, l_obj_assembly)

        ' Command "a|b" gives a title from resource key "b" and loads control "xyz/b.ascx"; a
        ' command without a pipe fails here.
        popup.a_str_titulo = l_obj_manejadorRecurso.GetString(p_str_comando.Split("|")(1))
        popup.a_str_control = l_str_idioma & "/" & p_str_comando.Split("|")(1) & ".ascx"
        popup.a_bol_visible = True
    End Sub

    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As EventArgs) Handles popupInterno.aceptar
        Dim p_obj_dim As capadatos.samm_datos.cat_dimension

        ' Acts only on a confirmation whose argument is "eliminar", the first field of the
        ' parameter set in imbEliminar_Click.
        If Not e Is Nothing AndAlso CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" Then
            If CType(e, CommandEventArgs).CommandArgument = "eliminar" Then
                Dim l_str_mensaje As String = ""

                p_obj_dim = New capadatos.samm_datos.cat_dimension(web.f_int_usuarioActual)
                p_obj_dim.a_int_id = a_int_idRegistroSeleccionado
                ' Deletion is done by marking the record inactive through f_strActivar; a
                ' non-empty message is raised as an exception and the page state stays as it was.
                p_obj_dim.a_bol_active = False
                l_str_mensaje = p_obj_dim.f_strActivar(Nothing)

                If l_str_mensaje <> "" Then
                    Throw New Exception(l_str_mensaje)
                End If
                m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.CONSULTA
                ' Rebinding with no event reuses the grid's stored filter; the reset afterwards
                ' clears the selection left on the removed record.
                s_enlazarGrilla(Nothing, Nothing)
                s_estadoInicial()
            End If
        End If
    End Sub

    Private Sub s_parametrosURL()
        ' "nuevo=1" opens the form in new mode, as if the new button were clicked.
        If Request.QueryString("nuevo") = "1" Then
            imbNuevo_Click(Nothing, Nothing)
        End If
        If Request.QueryString("id") <> "" Then
            a_int_idRegistroSeleccionado = CInt(Request.QueryString("id"))
            griPrincipal.a_int_valorSeleccionado = CInt(Request.QueryString("id"))
            ' An "id" parameter limits the grid to that record and preselects its first row; the
            ' value must be a whole number or CInt fails.
            griPrincipal.a_str_filtro = "id=" & Request.QueryString("id")
            griPrincipal.a_int_indiceSeleccionado = 0
            s_mostrarTab(m_str_tabla)
        End If

        ' A registered filter named by "qry" is joined with " and " to any filter already set.
        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
            If griPrincipal.a_str_filtro <> "" Then
                griPrincipal.a_str_filtro &= " and "
            End If
            griPrincipal.a_str_filtro &= web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If

    End Sub

    ''' <summary>
    ''' DUPLICAR is set before s_estadoInicial; this click is a postback, so the reset leaves the
    ''' mode alone.
    ''' </summary>
    Protected Sub imbDuplicar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbDuplicar.Click
        m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.DUPLICAR
        s_estadoInicial()
        m_obj_formulario.Focus()
        s_llenarInformacion()
    End Sub
#End Region

End Class
End Namespace
