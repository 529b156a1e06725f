' Maintains cancellation-reason records (ort_motivoCancelacion) on one page that pairs a paged
' grid with a tabbed form, a read-only information panel and a permission-driven button bar.
' Page_PreInit picks the horizontal or vertical master from a stored preference. Page_Init derives
' the table key from the file name, rebuilds the tab views and main form control, and fills the
' information panel. Page_Load applies role permissions on every request and, on the first one
' only, reads URL parameters and binds the grid. The selected record id is kept in view state and
' shared by the grid, the form control, the tabs and the panel, while the form control's state
' value (search, new, duplicate) decides how searches and grid results are handled.
Imports System.Resources
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.Configuration
Imports samm_logica
Imports capadatos.samm_datos
Imports website.Resources

Namespace samm_web
''' <remarks>Creado 11 Junio de 2014</remarks>
Partial Public Class frm_ort_motivoCancelacion
    Inherits FormularioASPX

#Region " Atributos "

    ''' <summary>
    ''' Built in s_crearViews with one View per tab row, each View with ID "svw_" plus the tab's
    ''' control name; it stays Nothing when no form row matches the page.
    ''' </summary>
    Private m_mvw As MultiView
    ''' <summary>
    ''' The tab control whose name equals m_str_tabla; it is cast to formularioASCX and carries the
    ''' form state, filter and permission flags.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    ''' <summary>
    ''' Page file name without ".aspx", used as the key for permissions, tab lookup, popups, export
    ''' and attachment links.
    ''' </summary>
    Private m_str_tabla As String
    ''' <summary>
    ''' Recomputed on every request in s_inicializarBotones and read when a grid row is selected.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean

#End Region

#Region " Propiedades "

    ''' <summary>
    ''' Backed by view state so the selection survives postbacks; an unset entry converts to 0,
    ''' which the rest of the page treats as no record selected.
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado As Integer
        Get
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(p_int_id As Integer)
            ViewState("a_int_idRegistroSeleccionado") = p_int_id
        End Set
    End Property

#End Region

#Region " Eventos "

    ''' <summary>
    ''' Must run before anything else, because s_crearViews, called from s_inicializarControles,
    ''' looks up tabs by m_str_tabla, and dynamic controls created here exist before view state and
    ''' events are processed.
    ''' </summary>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' For example, a FilePath ending in "/frm_x.aspx" gives the last segment "frm_x.aspx", and
        ' splitting on ".aspx" leaves "frm_x".
        m_str_tabla = Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0)
        s_inicializarControles()
        ' s_accionBarra works through popup, so it must point at this page's popup control.
        popup = popupInterno
    End Sub

    ''' <summary>
    ''' Permissions are applied on each request, before any grid binding on the first request.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        s_inicializarBotones()

        If Not IsPostBack Then
            ' URL parameters set the grid filter and selected id first, so the first binding below
            ' already uses them.
            Call s_parametrosURL()
            'Llenar Grilla
            s_enlazarGrilla(sender, Nothing)

            ' Selecting again after binding fills the toolbar, tab links and information panel for
            ' the requested record.
            If Request.QueryString("id") <> "" Then
                 s_seleccionarItemGrilla(Me, New System.Web.UI.WebControls.CommandEventArgs("", Request.QueryString("id")))
            End If
        End If
    End Sub

    ''' <summary>
    ''' The command argument is a pipe-separated string, and s_accionBarra reads its second field.
    ''' </summary>
    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As System.EventArgs) Handles barraHerramientas.AccionBarra
        s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    ''' <summary>
    ''' Works as a toggle: in search mode the click runs the search with the form's filter;
    ''' otherwise it switches the form into search mode and clears the selection.
    ''' </summary>
    Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.bus Then

            Call s_estadoInicial()
            ' The command name "ActualizaGrilla" matches the lower-case check in s_enlazarGrilla,
            ' so the grid uses the form's filter.
            Call s_enlazarGrilla(sender, New System.Web.UI.WebControls.CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))
            m_obj_formulario.Focus()
        Else
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.bus
            a_int_idRegistroSeleccionado = 0

            Call s_llenarInformacion()
            Call s_estadoInicial()
        End If

    End Sub

    ''' <summary>
    ''' The state is set after s_estadoInicial, so "new" is not overwritten when s_estadoInicial
    ''' puts the form in search mode on a first request, such as when s_parametrosURL calls this
    ''' with nuevo=1.
    ''' </summary>
    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click

        Call s_estadoInicial()
        m_obj_formulario.Focus()
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.nue

        Call s_llenarInformacion()
    End Sub

    ''' <summary>
    ''' Only opens a confirmation popup; the record is deactivated in popup_aceptar once the user
    ''' confirms. The parameter has the form "eliminar|message|table|id".
    ''' </summary>
    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
        popupInterno.a_str_titulo = res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        popupInterno.a_str_parametro = "eliminar|" & res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True

        ' Re-renders the master's upp_barra update panel so the popup change is sent in a partial
        ' postback.
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    ''' <summary>
    ''' When web.f_bol_formularioHorizontal is true, "1" is stored, which Page_PreInit maps to the
    ''' vertical master; otherwise "0" selects the horizontal one.
    ''' </summary>
    Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        Dim l_value_cookie As HttpCookie
        If web.f_bol_formularioHorizontal() Then
            l_value_cookie = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            l_value_cookie = New HttpCookie("samm_disposicionPantalla", "0")
        End If

        l_value_cookie.Expires = DateTime.Now.AddYears(100)
        Response.Cookies.Add(l_value_cookie)

        ' The master page can only change in PreInit, so the page is reloaded at the same URL to
        ' apply the new preference.
        Response.Redirect(Request.RawUrl)
    End Sub

    ''' <summary>
    ''' An empty or "1" preference gives the vertical master; any other value gives the horizontal
    ''' one. s_crearViews uses the same rule to choose the form folder.
    ''' </summary>
    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreInit
        If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub

    ''' <summary>
    ''' Adapts an event-style call to the string overload, using the command argument as the control
    ''' name.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As System.EventArgs)
        Call s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    ''' <summary>
    ''' Stores the id, updates the attachment link and toolbar, rebinds the active tab with the new
    ''' id, refreshes the panel and enables the tab links.
    ''' </summary>
    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)
        ' View IDs are "svw_" plus the control name, so dropping the first four characters turns
        ' "svw_frm_x" into "frm_x" and rebinds the tab the user is on.
        Call s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
        Call s_llenarInformacion()

        m_obj_formulario.Focus()

        'Habilitar Links de Navegacion Tabs en estadoActual
        Call Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)

        ' Delete stays disabled without the permission or when the form's uid is a default record;
        ' a Nothing uid is checked as "".
        If m_bln_puedeEliminar Then
            imbEliminar.Enabled = Not Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
            imbEliminar.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Sorting returns the form, tabs and toolbar to their initial state and clears the selection.
    ''' </summary>
    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Ordenar
        'Cambio Default a estado inicial
        Call s_estadoInicial()
    End Sub

    ''' <summary>
    ''' Paging does the same reset as sorting.
    ''' </summary>
    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Paginar
        'Cambio Default a estado inicial
        Call s_estadoInicial()
    End Sub

#End Region

#Region " Métodos "

    ''' <summary>
    ''' Each permission is checked against the page name for the current role, and the results drive
    ''' both the buttons and the form control's flags.
    ''' </summary>
    Public Sub s_inicializarBotones()
        Dim l_obj_seguridad As New Seguridad

        'Llenar Permisos
        l_obj_seguridad.s_setPermisos(web.f_str_rolActual)

        m_bln_puedeEliminar = l_obj_seguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "eliminar")

        imbImprimir.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "imprimir")
        imbExportar.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "exportar")
        imbBuscar.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "buscar")
        ' Needs m_obj_formulario, which s_crearViews sets during Init.
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled

        ' Set only on the first request; later requests rely on view state to keep it.
        If IsPostBack = False Then imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & HttpUtility.JavaScriptStringEncode(m_str_tabla) & "','imp');return false;"

        ' In a leaf company, create and share follow permissions; in other companies a
        ' multi-company table cannot be created here and imbCompartir is left as it is.
        If web.f_bln_empresaActualEsHoja() Then
            imbNuevo.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "crear")
            imbCompartir.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "compartir")
        ElseIf Aplicacion.f_bol_tablaMultiempresa("ort_motivoCancelacion") Then
            imbNuevo.Enabled = False
        Else
            imbNuevo.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "crear")
            imbCompartir.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "compartir")
        End If

        imbDuplicar.ToolTip = web.f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        imbDuplicar.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "duplicar")
        ' Copied after the branches, so the form follows whichever rule enabled or disabled
        ' imbNuevo.
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled

        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & HttpUtility.JavaScriptStringEncode(m_str_tabla) & "','com');return false;"

        m_obj_formulario.a_bln_puedeEditar = l_obj_seguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "editar")

        ' The icon shows the layout the button will switch to.
        If web.f_bol_formularioHorizontal() Then
            imbGirar.ImageUrl = "~/images/botones/girarV.gif"
        Else
            imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        End If

        ' The help page receives the full file name, including ".aspx".
        imbAyuda.OnClientClick = "window.open('" & web.f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & HttpUtility.JavaScriptStringEncode(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1)) & " ','_blank','');return false;"
        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & HttpUtility.JavaScriptStringEncode(m_str_tabla) & "','col');return false;"
    End Sub

    ''' <summary>
    ''' Dynamic views are rebuilt and placed in cph_general on every request, so their state and the
    ''' ActualizaGrilla handler are available for postback events.
    ''' </summary>
    Public Sub s_inicializarControles()
        'crear todos los views
        s_crearViews()

        'Llenar Forma
        s_llenarInformacion()

        'Agregar multiview a contenedor
        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)

        'ToolBar para los Tabs
        Call Tabs.s_enlazar()

        'Llenar Barra de Herramientas
        barraHerramientas.s_enlazar(False)

        ' Later requests keep the selection and state restored from view state.
        If Not IsPostBack Then
            Call s_estadoInicial()
        End If

    End Sub

    ''' <summary>
    ''' The panel gets the information table as plain HTML, plus the table key and the selected id.
    ''' </summary>
    Public Sub s_llenarInformacion()
        infPrincipal.a_str_textoHtml = web.f_str_controlToHtmlPlano(f_tbl_Informacion, False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()
    End Sub

    ''' <summary>
    ''' Loads the selected record for the current user and lays out one cell with caption and value
    ''' pairs for the reason and its code.
    ''' </summary>
    Public Function f_tbl_Informacion() As Table
        Dim l_tbl_tabla As New Table
        Dim l_tbl_fila As TableRow
        Dim l_tbl_celda As TableCell
        Dim l_lbl_label As Label
        Dim l_lbl_texto As Label
        Dim l_obj_datos As New ort_motivoCancelacion(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)

        l_tbl_fila = New TableRow
        l_tbl_celda = New TableCell

        l_tbl_celda.Controls.Add(New LiteralControl("<br/>"))

        l_lbl_label = New Label
        l_lbl_texto = New Label
        l_lbl_label.CssClass = "lbl_textoInformacion"
        l_lbl_texto.CssClass = "lbl_etiquetaInformacion"
        l_lbl_texto.Text = res_metadata.ort_motivocancelacion_motivocancelacion & ": "
        l_lbl_label.Text = l_obj_datos.a_str_motivoCancelacion
        l_tbl_celda.Controls.Add(l_lbl_texto)
        l_tbl_celda.Controls.Add(New LiteralControl("<br/>"))
        l_tbl_celda.Controls.Add(l_lbl_label)
        l_tbl_celda.Controls.Add(New LiteralControl("<br/>"))


        l_lbl_label = New Label
        l_lbl_texto = New Label
        l_lbl_label.CssClass = "lbl_textoInformacion"
        l_lbl_texto.CssClass = "lbl_etiquetaInformacion"
        l_lbl_texto.Text = res_metadata.ort_motivocancelacion_motivocancelacion_codigo & ": "
        l_lbl_label.Text = l_obj_datos.a_str_motivoCancelacion_codigo
        l_tbl_celda.Controls.Add(l_lbl_texto)
        l_tbl_celda.Controls.Add(New LiteralControl("<br/>"))
        l_tbl_celda.Controls.Add(l_lbl_label)

        l_tbl_fila.Controls.Add(l_tbl_celda)
        l_tbl_tabla.Controls.Add(l_tbl_fila)


        Return l_tbl_tabla
    End Function

    ''' <summary>
    ''' Shows the view "svw_" plus the name, finds the control with that ID inside it, and calls its
    ''' public s_enlazar through reflection with the selected id.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))
        Dim l_metodo_enlazar As System.Reflection.MethodInfo
        Dim l_obj_control As Object = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)

        l_metodo_enlazar = l_obj_control.GetType.GetMethod("s_enlazar")
        Try
            l_metodo_enlazar.Invoke(l_obj_control, New Object() {a_int_idRegistroSeleccionado})
            Exit Sub
        Catch ex As Exception
            ' Reflection wraps exceptions from the called method, so the inner exception's message
            ' and object are passed on when there is one.
            Throw New System.Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try
    End Sub

    ''' <summary>
    ''' Builds one View per tab configured for this form. Each View holds a full-width table: a
    ''' framed row with the control and a footer row with two 8-pixel corner images around a middle
    ''' cell.
    ''' </summary>
    Public Sub s_crearViews()
        Dim l_dtt_funcionalidad As DataTable
        Dim l_view_tab As View
        Dim l_itn_menuPadre As Integer
        Dim l_itn_iteraciones As Integer = 0

        'Buscar Funcionalidad Padre de la misma que estoy llamando desde otro punto
        l_dtt_funcionalidad = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & enu_tiposFuncionalidad.frm & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")

        If l_dtt_funcionalidad.Rows.Count > 0 Then
            l_itn_menuPadre = l_dtt_funcionalidad.Rows(0).Item("id")

            ' Tabs are the children of the form row, in their "orden" order.
            l_dtt_funcionalidad = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & enu_tiposFuncionalidad.tab & " and id_funcionalidad=" & l_itn_menuPadre, "orden", "", "")
            m_mvw = New MultiView

            For Each DR As DataRow In l_dtt_funcionalidad.Rows
                Dim l_obj_control As Control
                Dim l_str_tabla As String

                Dim l_tbl_tabla As Table
                Dim l_tbl_fila As TableRow
                Dim l_tbl_celda As TableCell
                Dim l_img_imagen As Image

                l_view_tab = New View
                l_view_tab.ID = "svw_" & DR("nombreControl")
                l_tbl_tabla = New Table
                l_tbl_tabla.CellPadding = 0
                l_tbl_tabla.CellSpacing = 0
                l_tbl_tabla.Width = New Unit(100, UnitType.Percentage)

                l_tbl_fila = New TableRow
                l_tbl_celda = New TableCell
                l_tbl_celda.ColumnSpan = 3
                l_tbl_celda.CssClass = "tbl_marcoFormulario"

                ' Ordinary tabs load from ~/controles/ort/; the tab named like the page is the
                ' main form, loaded from formsH or formsV by the same preference rule as
                ' Page_PreInit.
                If DR("nombreControl") <> m_str_tabla Then
                    l_str_tabla = DR("nombreControl")
                    l_obj_control = LoadControl("~/controles/ort/" & l_str_tabla & ".ascx")
                Else
                    l_str_tabla = m_str_tabla

                    If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                        l_obj_control = LoadControl("~/controles/formsH/" & l_str_tabla & ".ascx")
                    Else
                        l_obj_control = LoadControl("~/controles/formsV/" & l_str_tabla & ".ascx")
                    End If

                    ' The main control must derive from formularioASCX, or DirectCast throws.
                    m_obj_formulario = DirectCast(l_obj_control, formularioASCX)

                    'Asignar EventHandlers
                    AddHandler DirectCast(l_obj_control, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                End If

                ' The ID must equal the control name, because s_mostrarTab finds the control by
                ' it.
                l_obj_control.ID = l_str_tabla
                l_tbl_celda.Controls.Add(l_obj_control)
                l_tbl_fila.Controls.Add(l_tbl_celda)

                l_tbl_tabla.Controls.Add(l_tbl_fila)

                l_tbl_fila = New TableRow
                l_tbl_celda = New TableCell
                l_img_imagen = New Image
                l_img_imagen.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                l_tbl_celda.Controls.Add(l_img_imagen)
                l_tbl_celda.HorizontalAlign = HorizontalAlign.Left
                l_tbl_celda.Width = New Unit(8, UnitType.Pixel)
                l_tbl_fila.Controls.Add(l_tbl_celda)

                l_tbl_celda = New TableCell
                l_tbl_celda.CssClass = "td_pieFormulario"

                l_tbl_fila.Controls.Add(l_tbl_celda)
                l_tbl_celda = New TableCell
                l_img_imagen = New Image
                l_img_imagen.ImageUrl = "../../images/interfaz/pieFormDer.png"
                l_tbl_celda.Controls.Add(l_img_imagen)
                l_tbl_celda.HorizontalAlign = HorizontalAlign.Right
                l_tbl_celda.Width = New Unit(8, UnitType.Pixel)
                l_tbl_fila.Controls.Add(l_tbl_celda)

                l_tbl_tabla.Controls.Add(l_tbl_fila)
                l_view_tab.Controls.Add(l_tbl_tabla)

                m_mvw.Views.Add(l_view_tab)
                l_itn_iteraciones += 1
            Next

            ' The first tab in "orden" is shown by default.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If
    End Sub

    ''' <summary>
    ''' Chooses the filter: ActualizaGrilla uses the command argument; GuardarRegistro keeps the
    ''' grid's filter and selects the saved record; any other case uses the grid's stored filter. It
    ''' then refreshes the export link, total count and rows.
    ''' </summary>
    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim l_dtt_datos As DataTable
        Dim l_str_filtro As String = ""

        If e IsNot Nothing AndAlso TypeOf e Is CommandEventArgs Then
            If CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                l_str_filtro = CType(e, CommandEventArgs).CommandArgument
            ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                l_str_filtro = griPrincipal.a_str_filtro

                ' The saved record is placed at index 0 when the session sort column is
                ' fechaModificacion or unset, matching the data query's default order.
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If
                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                s_seleccionarItemGrilla(Me, New System.Web.UI.WebControls.CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
            End If
        Else
            l_str_filtro = griPrincipal.a_str_filtro
        End If

        If l_str_filtro Is Nothing Then l_str_filtro = ""

        ' Quote patterns are replaced before the filter is registered, so "nombre like '%ab%'"
        ' becomes "nombre like alt_491abalt_492".
        imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(l_str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"

        ' The export link changed, so the button panel must re-render in partial postbacks.
        CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

        'MULTIEMPRESA 
        l_dtt_datos = ort_motivoCancelacion.f_dttort_motivoCancelaciones(l_str_filtro,
                                                                         "1",
                                                                         "count(*) as cuenta",
                                                                         web.f_str_empresaActual("ort_motivoCancelacion"))
        ' The count query returns one row with the "cuenta" column, which the grid uses for
        ' paging.
        griPrincipal.s_establecerCantidadTotalRegistros(l_dtt_datos.Rows(0).Item("cuenta"))

        ' The company filter is passed only when the table is multi-company.
        l_dtt_datos = ort_motivoCancelacion.f_dttort_motivoCancelaciones(l_str_filtro,
                                                                         " fechaModificacion DESC ",
                                                                         Aplicacion.f_str_topBusquedas(l_str_filtro,
                                                                                                       griPrincipal.s_obtenerNumeroRegistros) & web.f_str_columnasGrilla("ort_motivoCancelacion", False, True, False),
                                                                         IIf(Aplicacion.f_bol_tablaMultiempresa("ort_motivoCancelacion"), web.f_str_empresaActual(), ""))


        griPrincipal.a_str_filtro = l_str_filtro
        griPrincipal.s_enlazar(l_dtt_datos, False)

        ' A single result is selected automatically unless the form is creating a new record.
        If l_dtt_datos.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> enu_estadoFormulario.nue Then
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New System.Web.UI.WebControls.CommandEventArgs("seleccion", l_dtt_datos.Rows(0).Item("id")))
        Else
            s_llenarInformacion()
        End If
    End Sub

    ''' <summary>
    ''' Clears the selection in the page, grid and form, shows the main tab bound with id 0, and
    ''' disables the tab links, delete button and toolbar.
    ''' </summary>
    Public Sub s_estadoInicial()
        'Limpiar Item Seleccionado
        a_int_idRegistroSeleccionado = 0
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0

        ' On postbacks the state set by the caller (new, duplicate, search) is kept.
        If IsPostBack = False Then m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.bus
        ' Needs a tab whose control name equals the page name, or no view matches.
        s_mostrarTab(m_str_tabla)

        'Inhabilitar Links Tab
        Tabs.s_inhabilitarLinks()
        imbEliminar.Enabled = False

        'Llenar Barra de Herramientas
        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)

        'Remover seleccion de grilla si es que hay.
        s_removerSeleccionGrilla(griPrincipal)
    End Sub

    ''' <summary>
    ''' The folder is the first three characters of the second-to-last URL segment, so
    ''' ".../ort/frm_x.aspx" gives "ort". Resources come from res_etiquetas_ort, and a command "a|b"
    ''' shows title key "b" with control "ort/b.ascx".
    ''' </summary>
    Private Sub s_accionBarra(ByVal p_str_comando As String)
        Dim l_str_carpetaControl As String = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        Dim l_rm_cadenaRecursos As ResourceManager = New ResourceManager("Resources.res_etiquetas_" & l_str_carpetaControl, System.Reflection.Assembly.Load("App_GlobalResources"))

        popup.a_str_titulo = l_rm_cadenaRecursos.GetString(p_str_comando.Split("|"c)(1))
        popup.a_str_control = l_str_carpetaControl & "/" & p_str_comando.Split("|"c)(1) & ".ascx"
        popup.a_bol_visible = True
    End Sub

    ''' <summary>
    ''' Only a confirmed "eliminar" changes data: the record is marked inactive for the current
    ''' user, and any non-empty error text is thrown.
    ''' </summary>
    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As EventArgs) Handles popupInterno.aceptar
        Dim l_obj_cancelacion As ort_motivoCancelacion
        Dim l_str_error As String

        If e IsNot Nothing Then
            If CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandName = "aceptarConfirmar" Then
                If CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument = "eliminar" Then
                    l_obj_cancelacion = New ort_motivoCancelacion(web.f_int_usuarioActual)
                    l_obj_cancelacion.a_int_id = a_int_idRegistroSeleccionado
                    l_obj_cancelacion.a_bol_active = False
                    l_str_error = l_obj_cancelacion.f_strActivar(Nothing)

                    If l_str_error <> "" Then Throw New Exception(l_str_error)

                    m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.bus

                    ' Rebinding first can auto-select a single remaining row; s_estadoInicial
                    ' afterwards clears that selection.
                    Call s_enlazarGrilla(Nothing, Nothing)
                    Call s_estadoInicial()
                End If
            End If

            ' The detail panel re-renders for any popup result with event data.
            CType(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
        End If
    End Sub

    ''' <summary>
    ''' Reads nuevo=1 for new mode, id to load one record, and qry for a registered filter. For
    ''' example, id=5 with a qry filter "x=1" gives the grid filter "id=5 and x=1".
    ''' </summary>
    Private Sub s_parametrosURL()
        'Inicio del Formulario en Modo Nuevo
        If Request.QueryString("nuevo") = "1" Then Call imbNuevo_Click(Nothing, Nothing)
        'Inicio del Formulario con cargando el registro
        If Request.QueryString("id") <> "" Then
            ' CInt throws when the id is not numeric.
            a_int_idRegistroSeleccionado = CInt(Request.QueryString("id"))

            'Destacar fila de grilla
            griPrincipal.a_int_valorSeleccionado = CInt(Request.QueryString("id"))

            'Para que cargue solo el registro al iniciar el formulario
            griPrincipal.a_str_filtro = "id=" & Request.QueryString("id")
            ' Index 0 highlights the first row, which is the only row the id filter should return.
            griPrincipal.a_int_indiceSeleccionado = 0

            Call s_mostrarTab(m_str_tabla)
        End If

        ' A registered filter is appended with " and " when a filter already exists.
        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
            If griPrincipal.a_str_filtro <> "" Then griPrincipal.a_str_filtro &= " and "
            griPrincipal.a_str_filtro &= web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If
    End Sub

    ''' <summary>
    ''' The duplicate state is set before s_estadoInicial, which does not reset it on postbacks; the
    ''' id is then cleared, so the form starts with no record selected.
    ''' </summary>
    Protected Sub imbDuplicar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbDuplicar.Click
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.dup
        Call s_estadoInicial()
        m_obj_formulario.Focus()
        Call s_llenarInformacion()
    End Sub

#End Region

End Class
End Namespace
