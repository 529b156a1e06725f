' Lists gen_accesosSamm records in a grid, shows the selected one in a tabbed detail form and an
' info panel, and handles searching, creating, duplicating, deactivating and switching between
' horizontal and vertical layouts. PreInit picks the master page from the stored layout
' preference. Init builds one MultiView view per tab row read from gui_funcionalidad; the tab
' whose name equals the page's file name holds the main form, whose ActualizaGrilla event rebinds
' the grid. The selected id lives in ViewState and is pushed into the grid, form, toolbar and tabs
' by s_seleccionarItemGrilla, then cleared from all of them by s_estadoInicial. Load then applies
' permissions and, on the first request only, URL parameters and the first grid binding.
Imports samm_logica
Imports capadatos.samm_datos
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Data.Common

Namespace samm_web
Partial Class frm_gen_accesosSamm
    Inherits FormularioASPX

    ''' <summary>
    ''' Tab container built by s_crearViews; each view's ID is "svw_" followed by the name of the
    ''' user control it hosts.
    ''' </summary>
    Private m_mvw As System.Web.UI.WebControls.MultiView
    ''' <summary>
    ''' Main form control, the tab whose name equals m_str_tabla; its mode and selected id drive
    ''' most button handlers.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    ''' <summary>
    ''' Page file name without ".aspx", for example "frm_gen_accesosSamm" for a path ending in
    ''' "/frm_gen_accesosSamm.aspx"; used as tab name, control name and popup table key.
    ''' </summary>
    Private m_str_tabla As String
    ''' <summary>
    ''' Delete permission for the current role, set on every request by s_inicializarBotones and
    ''' read when a record is selected.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean

#Region "propiedades"
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            ' When the key was never stored, Nothing converts to 0, which the page treats as "no
            ' record selected".
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property
#End Region

#Region "eventosWeb"

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        m_str_tabla = Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0)
        ' Dynamic controls are built during Init so they exist before view state and postback
        ' events are processed.
        s_inicializarControles()
        ' s_accionBarra shows toolbar actions through the shared popup reference, so it is pointed
        ' at this page's popup.
        popup = popupInterno
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs on every request because button states depend on the current role and company.
        s_inicializarBotones()

        If Not IsPostBack Then
            ' URL parameters are applied before the first binding so their filter and selection
            ' are in place when the grid loads.
            s_parametrosURL()
            s_enlazarGrilla(sender, Nothing)
            ' With an id in the query string, the record is selected again after binding; a single
            ' matching row may already have been selected inside s_enlazarGrilla.
            If Not Request.QueryString("id") = "" Then
                s_seleccionarItemGrilla(Me, New System.Web.UI.WebControls.CommandEventArgs("", Request.QueryString("id")))
            End If
        End If
    End Sub

    Protected Sub barraHerramientas_AccionBarra(sender As Object, e As System.EventArgs) Handles barraHerramientas.AccionBarra
        ' The argument is a pipe-separated command whose second field names the action; see
        ' s_accionBarra.
        s_accionBarra(CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub imbBuscar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
        ' Acts as a toggle: the first click puts the form into search mode with no record, and a
        ' click while already searching applies the form's filter to the grid.
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscando Then
            s_estadoInicial()
            s_enlazarGrilla(sender, New System.Web.UI.WebControls.CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))
            m_obj_formulario.Focus()
        Else
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscando
            a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
            s_estadoInicial()
        End If
    End Sub

    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        s_estadoInicial()
        m_obj_formulario.Focus()
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Nuevo
        s_llenarInformacion()
    End Sub

    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
        Me.popupInterno.a_str_titulo = Resources.res_controles.eliminar
        Me.popupInterno.a_str_control = ""
        Me.popupInterno.a_bol_mostrarSAMM = True
        ' Pipe-separated request: action, confirmation text, table key and record id.
        ' popup_aceptar acts when the popup raises aceptar with CommandName "aceptarConfirmar" and
        ' argument "eliminar".
        Me.popupInterno.a_str_parametro = "eliminar" & "|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
        Me.popupInterno.a_bol_visible = True
        ' The click is a partial postback, so the panel holding the popup is refreshed explicitly
        ' to show it.
        CType(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        Dim l_cok_disposicionPantalla As HttpCookie
        ' Stores the layout to switch to: from horizontal it writes "1", which PreInit maps to
        ' vertical; otherwise "0", which maps to horizontal.
        If web.f_bol_formularioHorizontal Then
            l_cok_disposicionPantalla = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            l_cok_disposicionPantalla = New HttpCookie("samm_disposicionPantalla", "0")
        End If
        l_cok_disposicionPantalla.Expires = DateTime.Now.AddYears(100)
        Response.Cookies.Add(l_cok_disposicionPantalla)
        ' Redirects so a new request runs PreInit with the new preference, since the master page
        ' cannot change later in the life cycle.
        Response.Redirect(Request.RawUrl)
    End Sub

    Protected Sub Page_PreInit(sender As Object, e As System.EventArgs) Handles Me.PreInit
        ' An empty value or "1" gives the vertical master; any other value, such as "0", gives the
        ' horizontal one. ASP.NET accepts MasterPageFile changes only up to PreInit.
        If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub

    ''' <summary>
    ''' Adapter that lets tab controls raise an event carrying the tab name in CommandArgument.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As System.EventArgs)
        s_mostrarTab(CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument)
    End Sub

    ''' <summary>
    ''' Central selection routine: stores the id, enables the toolbar and tab links, rebinds the
    ''' active tab and the info panel with the new id.
    ''' </summary>
    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        a_int_idRegistroSeleccionado = CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc" & "&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)
        ' Strips the "svw_" prefix from the active view ID, e.g. "svw_frm_gen_accesosSamm" becomes
        ' "frm_gen_accesosSamm", so the active tab is rebound for the new record.
        s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, Me.m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
        s_llenarInformacion()
        m_obj_formulario.Focus()
        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)

        If m_bln_puedeEliminar Then
            ' Delete needs the permission and a record that f_bln_registroPorDefecto does not
            ' report as a default record; a missing uid is passed as an empty string.
            Me.imbEliminar.Enabled = Not Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
            Me.imbEliminar.Enabled = False
        End If
    End Sub

#End Region

#Region "Metodos Generales"

    ''' <summary>
    ''' Sorting or paging changes the row positions, so the current selection is cleared.
    ''' </summary>
    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Ordenar
        s_estadoInicial()
    End Sub

    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()
    End Sub

    ''' <summary>
    ''' Each permission is checked against the page file name and an action name; the form receives
    ''' the search, create and edit results so its own buttons match.
    ''' </summary>
    Public Sub s_inicializarBotones()
        Dim l_obj_seguridad As Seguridad
        l_obj_seguridad = New Seguridad
        l_obj_seguridad.s_setPermisos(web.f_str_rolActual)
        m_bln_puedeEliminar = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "eliminar")
        Me.imbImprimir.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "imprimir")
        Me.imbExportar.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "exportar")
        Me.imbBuscar.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "buscar")
        m_obj_formulario.a_bln_puedeBuscar = Me.imbBuscar.Enabled
        If Not IsPostBack Then
            Me.imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"
        End If
        ' For a leaf company, create and share follow the permissions. Otherwise a multi-company
        ' table disables creation and leaves share unchanged; other tables still follow the
        ' permissions.
        If web.f_bln_empresaActualEsHoja Then
            Me.imbNuevo.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
            Me.imbCompartir.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
        Else
            If Aplicacion.f_bol_tablaMultiempresa("gen_accesosSamm") Then
                Me.imbNuevo.Enabled = False
            Else
                Me.imbNuevo.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
                Me.imbCompartir.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
            End If
        End If

        Me.imbDuplicar.ToolTip = web.f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        Me.imbDuplicar.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")
        m_obj_formulario.a_bln_puedeCrear = Me.imbNuevo.Enabled
        Me.imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"
        m_obj_formulario.a_bln_puedeEditar = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "editar")

        ' The icon shows the orientation the button switches to, not the current one.
        If web.f_bol_formularioHorizontal Then
            Me.imbGirar.ImageUrl = "~/images/botones/girarV.gif"
        Else
            Me.imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        End If

        ' Help is opened for the page file name with any query string removed.
        Me.imbAyuda.OnClientClick = "window.open('" & web.f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & Request.Path.Split("/")(Request.Path.Split("/").Length - 1).Split("?")(0) & " ','_blank','');return false;"

        Me.imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"
    End Sub

    ''' <summary>
    ''' Views must be built first because s_estadoInicial and the tab calls need m_mvw and
    ''' m_obj_formulario.
    ''' </summary>
    Public Sub s_inicializarControles()
        s_crearViews()
        s_llenarInformacion()
        ' The MultiView goes into the master's cph_general placeholder at Init, on every request,
        ' so it takes part in postback processing.
        Me.Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)
        Tabs.s_enlazar()
        barraHerramientas.s_enlazar(False)
        If Not IsPostBack Then
            s_estadoInicial()
        End If
    End Sub

    ''' <summary>
    ''' Renders the info table to an HTML string and hands it to the info panel with the table key
    ''' and selected id.
    ''' </summary>
    Public Sub s_llenarInformacion()
        infPrincipal.a_str_textoHtml = web.f_str_controlToHtmlPlano(f_tbl_Informacion(), False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()
    End Sub

    ''' <summary>
    ''' Loads the selected record for the current user and builds a one-cell table of label/value
    ''' pairs separated by line breaks.
    ''' </summary>
    Public Function f_tbl_Informacion() As System.Web.UI.WebControls.Table
        Dim l_tbl_retorno As New System.Web.UI.WebControls.Table
        Dim l_tbr_fila As New System.Web.UI.WebControls.TableRow
        Dim l_tbc_celda As New System.Web.UI.WebControls.TableCell
        Dim l_lbl_valor, l_lbl_etiqueta As Label

        Dim l_obj_gen_accesosSamm_01 As capadatos.samm_datos.gen_accesosSamm = New capadatos.samm_datos.gen_accesosSamm(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)

        l_tbc_celda.Controls.Add(New System.Web.UI.LiteralControl("<br/>"))

        l_lbl_valor = New Label
        l_lbl_etiqueta = New Label
        l_lbl_valor.CssClass = "lbl_textoInformacion"
        l_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
        l_lbl_etiqueta.Text = Resources.res_metadata.gen_accesossamm_accesossamm & ": "
        l_lbl_valor.Text = l_obj_gen_accesosSamm_01.a_str_accesosSamm
        l_tbc_celda.Controls.Add(l_lbl_etiqueta)
        l_tbc_celda.Controls.Add(New System.Web.UI.LiteralControl("<br/>"))
        l_tbc_celda.Controls.Add(l_lbl_valor)
        l_tbc_celda.Controls.Add(New System.Web.UI.LiteralControl("<br/>"))

        l_lbl_valor = New Label
        l_lbl_etiqueta = New Label
        l_lbl_valor.CssClass = "lbl_textoInformacion"
        l_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
        l_lbl_etiqueta.Text = Resources.res_metadata.gen_accesossamm_accesossamm_codigo & ": "
        l_lbl_valor.Text = l_obj_gen_accesosSamm_01.a_str_accesosSamm_codigo
        l_tbc_celda.Controls.Add(l_lbl_etiqueta)
        l_tbc_celda.Controls.Add(New System.Web.UI.LiteralControl("<br/>"))
        l_tbc_celda.Controls.Add(l_lbl_valor)

        l_tbr_fila.Controls.Add(l_tbc_celda)
        l_tbl_retorno.Controls.Add(l_tbr_fila)

        Return l_tbl_retorno
    End Function

    ''' <summary>
    ''' Activates view "svw_" + name, finds the control with that ID (set in s_crearViews) and calls
    ''' its public s_enlazar through reflection, passing the selected id, so every tab control must
    ''' expose s_enlazar taking that id.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))
        Dim l_met_metodo As System.Reflection.MethodInfo
        Dim l_obj_formulario As Object

        l_obj_formulario = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        l_met_metodo = l_obj_formulario.GetType.GetMethod("s_enlazar")
        Try
            l_met_metodo.Invoke(l_obj_formulario, New Object() {a_int_idRegistroSeleccionado})
        Catch ex As Exception
            ' Reflection wraps errors from the called method in an outer exception, so the inner
            ' one's message and exception are rethrown when present.
            Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try
    End Sub

    Public Sub s_crearViews()
        Dim l_dtt_gui_funcionalidades As DataTable
        Dim l_int_funcionalidadPadre As Integer
        Dim lvw_vista As View
        ' Finds the type-3 row for this page; doubling single quotes keeps the name a valid
        ' literal inside the filter text.
        l_dtt_gui_funcionalidades = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 3 & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")
        If l_dtt_gui_funcionalidades.Rows.Count > 0 Then
            l_int_funcionalidadPadre = l_dtt_gui_funcionalidades.Rows(0).Item("id")

            ' The type-1 rows under that parent, ordered by "orden", become the tabs in that
            ' order. When no parent row matches, no views are built.
            l_dtt_gui_funcionalidades = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 1 & " and id_funcionalidad=" & l_int_funcionalidadPadre, "orden", "", "")

            m_mvw = New System.Web.UI.WebControls.MultiView
            Dim l_str_NombreControl As String
            Dim l_ctl_control As System.Web.UI.Control
            Dim l_tbl_tablaPadre As Table
            Dim l_tbr_fila As TableRow
            Dim l_tbc_celda As TableCell
            Dim l_int_cont As Integer = 0
            Dim l_img_imagen As Image
            For Each l_rowFila As DataRow In l_dtt_gui_funcionalidades.Rows
                lvw_vista = New View
                lvw_vista.ID = "svw_" & l_rowFila.Item("nombreControl")
                l_tbl_tablaPadre = New Table
                l_tbl_tablaPadre.CellPadding = 0
                l_tbl_tablaPadre.CellSpacing = 0
                l_tbl_tablaPadre.Width = New Unit(100, UnitType.Percentage)

                l_tbr_fila = New TableRow
                l_tbc_celda = New TableCell
                l_tbc_celda.ColumnSpan = 3
                l_tbc_celda.CssClass = "tbl_marcoFormulario"

                ' Tabs other than the page's own load shared controls from controles/gen; the
                ' page's own form loads from formsH or formsV, using the same preference test as
                ' PreInit.
                If l_rowFila.Item("nombreControl") <> m_str_tabla Then
                    l_str_NombreControl = l_rowFila.Item("nombreControl")
                    l_ctl_control = LoadControl("~/controles/gen/" & l_str_NombreControl & ".ascx")
                Else
                    l_str_NombreControl = m_str_tabla
                    If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                        l_ctl_control = LoadControl("~/controles/formsH/" & l_str_NombreControl & ".ascx")
                    Else
                        l_ctl_control = LoadControl("~/controles/formsV/" & l_str_NombreControl & ".ascx")
                    End If

                    m_obj_formulario = l_ctl_control
                    ' Saves and searches inside the form raise ActualizaGrilla, which rebinds the
                    ' grid through s_enlazarGrilla.
                    AddHandler CType(l_ctl_control, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                End If

                ' The ID equals the tab name so s_mostrarTab can find the control inside its view.
                l_ctl_control.ID = l_str_NombreControl
                l_tbc_celda.Controls.Add(l_ctl_control)
                l_tbr_fila.Controls.Add(l_tbc_celda)
                l_tbl_tablaPadre.Controls.Add(l_tbr_fila)

                ' Footer row: left and right 8-pixel cells hold corner images, and the middle cell
                ' takes its look from td_pieFormulario.
                l_tbr_fila = New TableRow
                '--------------------- H
                l_tbc_celda = New TableCell
                l_img_imagen = New Image
                l_img_imagen.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                l_tbc_celda.Controls.Add(l_img_imagen)
                l_tbc_celda.HorizontalAlign = HorizontalAlign.Left
                l_tbc_celda.Width = New Unit(8, UnitType.Pixel)
                l_tbr_fila.Controls.Add(l_tbc_celda)

                '--------------------- C
                l_tbc_celda = New TableCell
                l_tbc_celda.CssClass = "td_pieFormulario"
                l_tbr_fila.Controls.Add(l_tbc_celda)

                '--------------------- H
                l_tbc_celda = New TableCell
                l_img_imagen = New Image
                l_img_imagen.ImageUrl = "../../images/interfaz/pieFormDer.png"
                l_tbc_celda.Controls.Add(l_img_imagen)
                l_tbc_celda.HorizontalAlign = HorizontalAlign.Right
                l_tbc_celda.Width = New Unit(8, UnitType.Pixel)
                l_tbr_fila.Controls.Add(l_tbc_celda)

                l_tbl_tablaPadre.Controls.Add(l_tbr_fila)
                lvw_vista.Controls.Add(l_tbl_tablaPadre)
                m_mvw.Views.Add(lvw_vista)
                l_int_cont = l_int_cont + 1
            Next


            ' The first tab in "orden" order is shown by default.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If
    End Sub

    ''' <summary>
    ''' The filter comes from the event: "ActualizaGrilla" uses its argument, "GuardarRegistro"
    ''' keeps the grid's filter and selects the saved record, Nothing or other event types use the
    ''' grid's filter, and any other command name leaves the filter empty.
    ''' </summary>
    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim l_dtt_gen_accesosSammes As DataTable
        Dim l_str_filtro As String = ""
        If Not IsNothing(e) AndAlso TypeOf e Is System.Web.UI.WebControls.CommandEventArgs Then
            If CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                l_str_filtro = CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument
            ElseIf CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                l_str_filtro = griPrincipal.a_str_filtro
                ' With no sort or a fechaModificacion sort, the record just saved is expected at
                ' the top of the rows, so index 0 is selected.
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If
                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                s_seleccionarItemGrilla(Me, New System.Web.UI.WebControls.CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
            End If
        Else
            l_str_filtro = griPrincipal.a_str_filtro
        End If

        If l_str_filtro Is Nothing Then
            l_str_filtro = ""
        End If
        ' "'%" and "%'" are replaced before lone quotes so they keep distinct markers: "'%ab%'"
        ' becomes "alt_491abalt_492". The filter is then registered and passed to the export page.
        Me.imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(l_str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"
        CType(Me.Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

        ' First query only counts matching rows ("1" as order, count(*) as the column list) to
        ' give the grid its total for paging.
        l_dtt_gen_accesosSammes = gen_accesosSamm.f_dttgen_accesosSammes(l_str_filtro, "1", "count(*) as cuenta", web.f_str_empresaActual("gen_accesosSamm"))
        griPrincipal.s_establecerCantidadTotalRegistros(l_dtt_gen_accesosSammes.Rows(0).Item("cuenta"))

        ' Second query fetches the rows newest first, using the top clause and the configured grid
        ' columns; the company is passed only for multi-company tables.
        l_dtt_gen_accesosSammes = gen_accesosSamm.f_dttgen_accesosSammes(l_str_filtro, " fechaModificacion DESC ", Aplicacion.f_str_topBusquedas(l_str_filtro, griPrincipal.s_obtenerNumeroRegistros) & web.f_str_columnasGrilla("gen_accesosSamm", False, True, False), IIf(Aplicacion.f_bol_tablaMultiempresa("gen_accesosSamm"), web.f_str_empresaActual(), ""))
        griPrincipal.a_str_filtro = l_str_filtro
        griPrincipal.s_enlazar(l_dtt_gen_accesosSammes, False)

        ' A single result is selected automatically unless the form is creating a new record.
        If l_dtt_gen_accesosSammes.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> enu_estadoFormulario.Nuevo Then
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New System.Web.UI.WebControls.CommandEventArgs("seleccion", l_dtt_gen_accesosSammes.Rows(0).Item("id")))
        Else
            s_llenarInformacion()
        End If
    End Sub

    ''' <summary>
    ''' Clears the selection in the page, grid and form, shows the main tab with id 0, and disables
    ''' tab links, delete and the toolbar. Search mode is forced only on the first request, so a
    ''' mode set just before a postback call is kept.
    ''' </summary>
    Public Sub s_estadoInicial()
        a_int_idRegistroSeleccionado = 0
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0
        If Not IsPostBack Then
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscando
        End If
        s_mostrarTab(m_str_tabla)
        Me.Tabs.s_inhabilitarLinks()
        Me.imbEliminar.Enabled = False
        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)
        s_removerSeleccionGrilla(griPrincipal)
    End Sub

    Private Sub s_accionBarra(ByVal p_str_comando As String)
        ' Language comes from the first three characters of the URL's second-to-last segment; for
        ' segments "/", "a/", "esp_x/", "p.aspx" it is "esp".
        Dim l_str_idioma As String = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        Dim l_rem_recurso As System.Resources.ResourceManager = New System.Resources.ResourceManager("Resources.res_etiquetas_" & l_str_idioma, System.Reflection.Assembly.Load("App_GlobalResources"))

        ' The command's second pipe field is both the resource key for the title and the control
        ' name: "x|ayuda" gives control "esp/ayuda.ascx". A command with no pipe fails here.
        popup.a_str_titulo = l_rem_recurso.GetString(p_str_comando.Split("|")(1))
        popup.a_str_control = l_str_idioma & "/" & p_str_comando.Split("|")(1) & ".ascx"
        popup.a_bol_visible = True
    End Sub

    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As System.EventArgs) Handles popupInterno.aceptar
        If Not e Is Nothing Then
            If CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandName = "aceptarConfirmar" Then
                If CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument = "eliminar" Then
                    Dim l_str_resultado As String = ""
                    Dim l_obj_gen_accesosSamm As capadatos.samm_datos.gen_accesosSamm
                    l_obj_gen_accesosSamm = New capadatos.samm_datos.gen_accesosSamm(web.f_int_usuarioActual)
                    l_obj_gen_accesosSamm.a_int_id = a_int_idRegistroSeleccionado
                    ' Removal is done by setting the record's active flag to false and calling
                    ' f_strActivar.
                    l_obj_gen_accesosSamm.a_bol_active = False
                    l_str_resultado = l_obj_gen_accesosSamm.f_strActivar(Nothing)
                    ' A non-empty result is an error message and stops the flow before the grid
                    ' changes.
                    If l_str_resultado <> "" Then
                        Throw New Exception(l_str_resultado)
                    End If
                    m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscando
                    ' Rebinds with the grid's stored filter, then clears the selection because the
                    ' record is no longer active.
                    s_enlazarGrilla(Nothing, Nothing)
                    s_estadoInicial()
                End If
            End If
            ' The detail panel is refreshed after any popup accept, not only after a removal.
            CType(Me.Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
        End If
    End Sub

    Private Sub s_parametrosURL()
        ' "nuevo=1" behaves like clicking New.
        If Request.QueryString("nuevo") = "1" Then
            imbNuevo_Click(Nothing, Nothing)
        End If

        ' An id limits the grid to that record and preselects it; combined with a registered qry
        ' filter "x=1" the filter becomes "id=5 and x=1".
        If Request.QueryString("id") <> "" Then
            a_int_idRegistroSeleccionado = Request.QueryString("id")
            griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")
            griPrincipal.a_str_filtro = "id=" & a_int_idRegistroSeleccionado
            griPrincipal.a_int_indiceSeleccionado = 0
            s_mostrarTab(m_str_tabla)
        End If

        ' "qry" is a key for a filter registered earlier, like the one built for export in
        ' s_enlazarGrilla.
        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
            If griPrincipal.a_str_filtro <> "" Then
                griPrincipal.a_str_filtro += " and "
            End If
            griPrincipal.a_str_filtro += web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If

    End Sub

    Protected Sub imbDuplicar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbDuplicar.Click
        ' The mode is set before s_estadoInicial; on a postback that routine does not reset the
        ' mode, so the form stays in Duplicando with no record selected.
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Duplicando
        s_estadoInicial()
        m_obj_formulario.Focus()
        s_llenarInformacion()
    End Sub

#End Region

End Class
End Namespace
