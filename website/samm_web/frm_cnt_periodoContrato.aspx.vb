' Lists contract-period records in a grid and shows the selected one in a dynamically loaded form
' inside a tabbed MultiView, with image buttons for search, new, duplicate, delete, print, export,
' share, columns, help and layout rotation. PreInit picks the master page from the layout
' preference. Init derives the table name from the URL, builds one View per tab and loads the main
' form, hooking its grid-refresh event. Load applies permissions, and on the first request it
' reads URL parameters and binds the grid. The ViewState-held selected id is shared by the grid,
' tabs, information panel, toolbar and form, and s_estadoInicial resets it to zero.
Imports website.samm_controles
Imports System.Web
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports System.Reflection
Imports samm_logica
Namespace samm_web
''' <summary>
''' The base class supplies the popup member assigned in Page_Init and used by s_accionBarra.
''' </summary>
Public Class frm_cnt_periodoContrato
    Inherits FormularioASPX
    Protected WithEvents Tabs As Global.website.samm_controles.controles_generales_tabs
    Protected WithEvents imbNuevo As Global.controles.BotonImagen
    Protected WithEvents imbDuplicar As Global.controles.BotonImagen
    Protected WithEvents imbBuscar As Global.controles.BotonImagen
    Protected WithEvents imbEliminar As Global.controles.BotonImagen
    Protected WithEvents imbImprimir As Global.controles.BotonImagen
    Protected WithEvents imbColumnas As Global.controles.BotonImagen
    Protected WithEvents imbCompartir As Global.controles.BotonImagen
    Protected WithEvents imbExportar As Global.controles.BotonImagen
    Protected WithEvents imbGirar As Global.controles.BotonImagen
    Protected WithEvents imbAyuda As Global.controles.BotonImagen
    Protected WithEvents barraHerramientas As Global.website.samm_controles.controles_barraHerramientas
    Protected WithEvents popupInterno As Global.website.samm_controles.controles_general_popup
    Protected WithEvents lbl_tituloPagina As Global.System.Web.UI.WebControls.Label
    Protected WithEvents infPrincipal As Global.website.samm_controles.controles_general_informacion
    ''' <summary>
    ''' Built only in s_crearViews, and only when a tab functionality row exists for this table;
    ''' each View's ID is "svw_" plus the name of the control it holds.
    ''' </summary>
    Dim m_mvw As MultiView
    ''' <summary>
    ''' The main form control, loaded in s_crearViews for the row whose control name equals
    ''' m_str_tabla; it receives permission flags, the selected id and the form state from this
    ''' page.
    ''' </summary>
    Dim m_obj_formulario As formularioASCX
    ''' <summary>
    ''' Name of the requested page without ".aspx"; it names the table in links, popups,
    ''' functionality lookups and the main form control.
    ''' </summary>
    Dim m_str_tabla As String
    ''' <summary>
    ''' Kept in ViewState so it survives postbacks; an unset entry converts to 0, which this page
    ''' treats as no record selected.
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

#Region "Controles Generales"
#Region "Página"

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' Takes the last path segment and cuts it at ".aspx", e.g. "/a/b/cnt_periodoContrato.aspx"
        ' gives "cnt_periodoContrato".
        Me.m_str_tabla = Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0)
        ' Dynamic controls are created during Init so they exist before postback data and events
        ' are processed; the table name must already be set because s_crearViews uses it.
        s_inicializarControles()
        MyBase.popup = popupInterno
    End Sub
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs on every request because button states depend on permissions; it needs
        ' m_obj_formulario, which Page_Init has already loaded.
        s_inicializarBotones()
        If Me.IsPostBack = False Then
            ' URL parameters are read before binding so that an id or registered filter in the
            ' query string limits the first grid binding.
            Call s_parametrosURL()
            s_enlazarGrilla(sender, Nothing)
            If Not Request.QueryString("id") = "" Then
                Call s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
            End If
        End If
    End Sub
#End Region

#Region "Barra de herramientas"
    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As System.EventArgs) Handles barraHerramientas.AccionBarra
        ' The CommandArgument is a pipe-separated string whose second field names the action
        ' control and its label resource.
        Call s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
    End Sub
#End Region

#Region "Botones"

    Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click

        ' The button toggles: the first click puts the form in search mode, and a click while
        ' already in search mode runs the search with the filter the form builds.
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscar Then
            s_estadoInicial()
            ' Clearing the selection before binding matters because s_enlazarGrilla may
            ' auto-select the only row found; the "ActualizaGrilla" command makes it use the
            ' argument as the filter.
            Call s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro()))
            m_obj_formulario.Focus()
        Else
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscar
            a_int_idRegistroSeleccionado = 0
            Call s_llenarInformacion()
            s_estadoInicial()
        End If
    End Sub
    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        ' Resets the selection first, then switches the form to add mode, so the information panel
        ' is refreshed for id 0.
        s_estadoInicial()
        m_obj_formulario.Focus()
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Adicionar
        Call s_llenarInformacion()
    End Sub
    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        ' Pipe-separated parameter: action, confirmation text, table and selected id; the popup's
        ' accept handler acts when its CommandArgument is "eliminar".
        popupInterno.a_str_parametro = "eliminar|" & Resources.res_mensajes.confirmarEliminacion & "|" & Me.m_str_tabla & "|" & a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True
        ' Refreshes the toolbar update panel so the popup appears during a partial postback.
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        Dim ck As HttpCookie
        ' Writes the opposite of the current layout: "1" when the form is horizontal, "0"
        ' otherwise.
        If web.f_bol_formularioHorizontal() Then
            ck = New HttpCookie("samm_disposicionPantalla", "1")

        Else
            ck = New HttpCookie("samm_disposicionPantalla", "0")
        End If
        ck.Expires = Date.Now.AddYears(100)
        Response.Cookies.Add(ck)
        ' Reloading the same URL lets Page_PreInit choose the master page again with the new
        ' preference.
        Response.Redirect(Request.RawUrl)
    End Sub

#End Region
#End Region
#End Region

#Region "Pagina"
    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreInit
        ' Empty or "1" means vertical and any other value horizontal; the master page can only be
        ' changed here, before Init.
        If (Not web.f_str_leerPreferencia("samm_disposicionPantalla") = "" AndAlso Not web.f_str_leerPreferencia("samm_disposicionPantalla") = "1") Then
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub
#End Region

#Region "Grilla"
    Protected WithEvents griPrincipal As Global.website.samm_controles.controles_grilla
    ''' <summary>
    ''' Adapts an event signature to the string overload, using the CommandArgument as the control
    ''' name.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As System.EventArgs)
        Call s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument
        ' Builds the toolbar's file link parameters for this table and record, e.g. id 7 gives
        ' "...&id=7".
        Me.barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & Me.m_str_tabla & "&id=" & a_int_idRegistroSeleccionado
        Me.barraHerramientas.a_bln_inhabilitarTodos = False
        Me.barraHerramientas.s_enlazar(True)
        ' Rebinds whichever tab is active to the new record; View IDs are "svw_" plus the control
        ' name, so dropping four characters yields the name, e.g. "svw_abc" gives "abc".
        Call s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, (m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4)))
        s_llenarInformacion()
        m_obj_formulario.Focus()
        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)
        ' Delete needs the permission and a record that Aplicacion does not report as a default
        ' record; a missing uid is passed as an empty string.
        If m_bln_puedeEliminar Then
            CType(Me.imbEliminar, ImageButton).Enabled = Not Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
            CType(Me.imbEliminar, ImageButton).Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Sorting or paging changes which row sits at the selected index, so the selection is cleared.
    ''' </summary>
    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Ordenar
        s_estadoInicial()
    End Sub

    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()
    End Sub

#End Region

#Region "Configurar controles según permisos "
    Dim m_bln_puedeEliminar As Boolean
    Public Sub s_inicializarBotones()

        ' Permissions come from the current role; each check pairs an action name with the page
        ' name taken from the path, the same value as m_str_tabla.
        Dim ls_obj_seguridad As New Seguridad
        ls_obj_seguridad.s_setPermisos(web.f_str_rolActual)
        m_bln_puedeEliminar = ls_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "eliminar")
        CType(Me.imbImprimir, ImageButton).Enabled = ls_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "imprimir")
        CType(Me.imbExportar, ImageButton).Enabled = ls_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "exportar")
        CType(imbDuplicar, WebControls.WebControl).ToolTip = web.f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        CType(Me.imbBuscar, ImageButton).Enabled = ls_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "buscar")
        ' The form mirrors the search button's enabled state so both follow the same permission.
        m_obj_formulario.a_bln_puedeBuscar = CType(Me.imbBuscar, ImageButton).Enabled
        If IsPostBack = False Then
            CType(Me.imbImprimir, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" & Me.m_str_tabla & "','imp');return false;"
        End If
        ' For a leaf company creation, sharing and duplication follow permissions; otherwise a
        ' multi-company table blocks new and duplicate outright, leaving the share button
        ' untouched.
        If (web.f_bln_empresaActualEsHoja()) Then
            CType(Me.imbNuevo, ImageButton).Enabled = ls_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
            CType(Me.imbCompartir, ImageButton).Enabled = ls_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
            CType(Me.imbDuplicar, ImageButton).Enabled = ls_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")
        Else
            If Aplicacion.f_bol_tablaMultiempresa("cnt_periodoContrato") Then
                CType(Me.imbNuevo, ImageButton).Enabled = False
                CType(Me.imbDuplicar, ImageButton).Enabled = False
            Else
                CType(Me.imbNuevo, ImageButton).Enabled = ls_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
                CType(Me.imbCompartir, ImageButton).Enabled = ls_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
                CType(Me.imbDuplicar, ImageButton).Enabled = ls_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")
            End If

        End If
        ' Read after the branches above, so the form follows the final state of the new button.
        m_obj_formulario.a_bln_puedeCrear = CType(Me.imbNuevo, ImageButton).Enabled
        CType(Me.imbCompartir, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" & Me.m_str_tabla & "','com');return false;"
        m_obj_formulario.a_bln_puedeEditar = ls_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "editar")
        If (web.f_bol_formularioHorizontal()) Then
            CType(Me.imbGirar, WebControls.Image).ImageUrl = "~/images/botones/girarV.gif"
        Else
            CType(Me.imbGirar, WebControls.Image).ImageUrl = "~/images/botones/girarH.gif"
        End If

        ' Opens help for the page's file name with any query part removed.
        CType(Me.imbAyuda, ImageButton).OnClientClick = "window.open('" & web.f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & Request.Path.Split("/")(Request.Path.Split("/").Length - 1).Split("?")(0) & " ','_blank','');return false;"
        CType(Me.imbColumnas, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" & Me.m_str_tabla & "','col');return false;"

    End Sub
#End Region
#Region "Configurar Pagina"
#Region "Mostrar Información "
    ''' <summary>
    ''' Views and the main form must exist before the MultiView is added to the master's
    ''' "cph_general" placeholder and before the tabs and toolbar bind.
    ''' </summary>
    Public Sub s_inicializarControles()
        s_crearViews()
        s_llenarInformacion()
        Me.Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)
        Tabs.s_enlazar()
        barraHerramientas.s_enlazar(False)
        ' On postback the selection comes back from ViewState, so the reset runs only on the first
        ' request.
        If Not IsPostBack Then
            Call s_estadoInicial()
        End If
    End Sub

#Region "Información Principal"

    Public Sub s_llenarInformacion()
        ' The table from f_tbl_Informacion is rendered to plain HTML for the information panel,
        ' together with the table name and selected id.
        infPrincipal.a_str_textoHtml = web.f_str_controlToHtmlPlano(f_tbl_Informacion(), False)
        infPrincipal.a_str_tabla = Me.m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()
    End Sub

    ''' <summary>
    ''' Loads the record for the selected id and current user and builds a one-cell table with two
    ''' label and value pairs, period and code, separated by line breaks.
    ''' </summary>
    Function f_tbl_Informacion() As Table
        Dim larg_tbl_inf As New Table
        Dim larg_tr_inf As New TableRow
        Dim larg_tc_inf As New TableCell
        Dim ldb_periodoContrato As New capadatos.samm_datos.cnt_periodoContrato(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        larg_tc_inf.Controls.Add(New LiteralControl("<br/>"))
        Dim lbl_txt As New Label
        Dim lbl_eti As New Label
        lbl_txt.CssClass = "lbl_textoInformacion"
        lbl_eti.CssClass = "lbl_etiquetaInformacion"
        lbl_eti.Text = Resources.res_metadata.cnt_periodocontrato_periodocontrato & ": "
        lbl_txt.Text = ldb_periodoContrato.a_str_periodoContrato
        larg_tc_inf.Controls.Add(lbl_eti)
        larg_tc_inf.Controls.Add(New LiteralControl("<br/>")) : larg_tc_inf.Controls.Add(lbl_txt)
        larg_tc_inf.Controls.Add(New LiteralControl("<br/>"))
        lbl_txt = New Label
        lbl_eti = New Label
        lbl_txt.CssClass = "lbl_textoInformacion"
        lbl_eti.CssClass = "lbl_etiquetaInformacion"
        lbl_eti.Text = Resources.res_metadata.cnt_periodocontrato_periodocontrato_codigo & ": "
        lbl_txt.Text = ldb_periodoContrato.a_str_periodoContrato_codigo
        larg_tc_inf.Controls.Add(lbl_eti)
        larg_tc_inf.Controls.Add(New LiteralControl("<br/>")) : larg_tc_inf.Controls.Add(lbl_txt)
        larg_tr_inf.Controls.Add(larg_tc_inf)
        larg_tbl_inf.Controls.Add(larg_tr_inf)
        Return larg_tbl_inf
    End Function
#End Region

#Region "Información Secundaria"
#Region "Tabs"
    ''' <summary>
    ''' Activates the View "svw_" plus the name, finds the control of that name inside it and calls
    ''' its public s_enlazar by reflection with the selected id.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))
        Dim lcntr_control As Object = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        Dim metodo As MethodInfo = lcntr_control.GetType().GetMethod("s_enlazar")
        Try
            metodo.Invoke(lcntr_control, New Object() {a_int_idRegistroSeleccionado})
        Catch exc As Exception
            ' Reflection wraps errors thrown by the called method, so the inner exception, when
            ' present, supplies the message and becomes the inner exception.
            Throw New Exception("Error no controlado: " & If(exc.InnerException, exc).Message, If(exc.InnerException, exc))
        End Try
    End Sub
#End Region

    Sub s_crearViews()
        Dim ldt_funcionalidades As DataTable
        ' First finds the tab functionality whose control name is this table, doubling single
        ' quotes for the SQL literal, then loads its tab group rows sorted by "orden".
        ldt_funcionalidades = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & samm_logica.enu_tipoFuncionalidad.Tabulador & " and nombreControl='" & Me.m_str_tabla.Replace("'", "''") & "'", "", "", "")
        Dim lint_id As Integer
        If ldt_funcionalidades.Rows.Count > 0 Then
            lint_id = ldt_funcionalidades.Rows(0)("id")
            ldt_funcionalidades = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & samm_logica.enu_tipoFuncionalidad.Grupo_de_tabuladores & " and id_funcionalidad=" & lint_id, "orden", "", "")
            Dim lsvw_vista As View
            m_mvw = New MultiView
            Dim lsvw_tabla As Table
            Dim lsvw_tr As TableRow
            Dim lsvw_tc As TableCell
            Dim napa As String
            Dim lobj_seccionASCX As Control
            Dim lint_numeroSecciones As Integer = 0
            For Each ldtr_fila As DataRow In ldt_funcionalidades.Rows
                lsvw_vista = New View()
                lsvw_vista.ID = "svw_" & ldtr_fila("nombreControl")
                lsvw_tabla = New Table
                lsvw_tabla.CellPadding = 0
                lsvw_tabla.CellSpacing = 0
                lsvw_tabla.Width = New Unit(100, UnitType.Percentage)
                lsvw_tr = New TableRow

                lsvw_tc = New TableCell
                lsvw_tc.ColumnSpan = 3
                lsvw_tc.CssClass = "tbl_marcoFormulario"
                ' Secondary tabs come from the "cnt" control folder; the row matching the table is
                ' the main form, taken from formsH or formsV by the same preference rule as
                ' Page_PreInit.
                If ldtr_fila("nombreControl") <> m_str_tabla Then
                    napa = ldtr_fila("nombreControl")
                    lobj_seccionASCX = LoadControl("~/controles/cnt/" & napa & ".ascx")
                Else 'formulario principal
                    napa = m_str_tabla
                    If (Not web.f_str_leerPreferencia("samm_disposicionPantalla") = "" AndAlso Not web.f_str_leerPreferencia("samm_disposicionPantalla") = "1") Then
                        lobj_seccionASCX = LoadControl("~/controles/formsH/" & napa & ".ascx")
                    Else
                        lobj_seccionASCX = LoadControl("~/controles/formsV/" & napa & ".ascx")
                    End If
                    m_obj_formulario = lobj_seccionASCX
                    ' When the form raises ActualizaGrilla, for example with "guardarregistro"
                    ' after a save, the grid is rebound through s_enlazarGrilla.
                    AddHandler CType(lobj_seccionASCX, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                End If
                ' The control ID equals its name so s_mostrarTab can find it with FindControl.
                lobj_seccionASCX.ID = napa
                lsvw_tc.Controls.Add(lobj_seccionASCX)
                lsvw_tr.Controls.Add(lsvw_tc)
                lsvw_tabla.Controls.Add(lsvw_tr)
                ' Second row is the footer: two 8-pixel image cells around a filler cell, which is
                ' why the content cell spans three columns.
                lsvw_tr = New TableRow

                lsvw_tc = New TableCell
                Dim limg_imagen As Image
                limg_imagen = New Image
                limg_imagen.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                lsvw_tc.Controls.Add(limg_imagen)
                lsvw_tc.HorizontalAlign = HorizontalAlign.Left
                lsvw_tc.Width = New Unit(8, UnitType.Pixel)
                lsvw_tr.Controls.Add(lsvw_tc)
                lsvw_tc = New TableCell
                lsvw_tc.CssClass = "td_pieFormulario"
                lsvw_tr.Controls.Add(lsvw_tc)
                lsvw_tc = New TableCell
                limg_imagen = New Image
                limg_imagen.ImageUrl = "../../images/interfaz/pieFormDer.png"
                lsvw_tc.Controls.Add(limg_imagen)
                lsvw_tc.HorizontalAlign = HorizontalAlign.Right
                lsvw_tc.Width = New Unit(8, UnitType.Pixel)
                lsvw_tr.Controls.Add(lsvw_tc)
                lsvw_tabla.Controls.Add(lsvw_tr)

                lsvw_vista.Controls.Add(lsvw_tabla)
                m_mvw.Views.Add(lsvw_vista)

                lint_numeroSecciones += 1
            Next
            ' The first View in "orden" order is active by default.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If
    End Sub
    ''' <summary>
    ''' Picks the filter by case: "ActualizaGrilla" uses the argument, "guardarregistro" reuses the
    ''' grid's filter and selects the saved record, and no arguments at all use the grid's stored
    ''' filter; any other command leaves the filter empty.
    ''' </summary>
    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim ldt_tabla As DataTable
        Dim lstr_filtro As String = ""
        If Not e Is Nothing AndAlso TypeOf e Is System.Web.UI.WebControls.CommandEventArgs Then
            If CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then 'Ejecutar búsqueda
                lstr_filtro = CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument
            ElseIf CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                lstr_filtro = griPrincipal.a_str_filtro
                ' After a save the newest record sorts first when ordering by modification date or
                ' by nothing, so index 0 is selected.
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If
                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
            End If
        Else 'Todos los registros
            lstr_filtro = griPrincipal.a_str_filtro
        End If
        If lstr_filtro Is Nothing Then lstr_filtro = ""
        ' Single quotes are swapped for placeholder tokens, with '% and %' handled before lone
        ' quotes, and the filter is registered; the export page receives the registered result as
        ' "f".
        CType(imbExportar, ImageButton).OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & Me.m_str_tabla & "&f=" & web.f_str_registrarFiltro(lstr_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"
        CType(Me.Page.Master.FindControl("upp_botones"), UpdatePanel).Update()
        ' The first query only counts matching rows for the grid's total; the second fetches the
        ' page of rows, newest first, limited by the top clause from Aplicacion.
        ldt_tabla = capadatos.samm_datos.cnt_periodoContrato.f_dttcnt_periodoContratos(lstr_filtro, "1", "count(*) as cuenta", web.f_str_empresaActual("cnt_periodoContrato"))
        griPrincipal.s_establecerCantidadTotalRegistros(ldt_tabla.Rows(0)("cuenta"))
        ldt_tabla = capadatos.samm_datos.cnt_periodoContrato.f_dttcnt_periodoContratos(lstr_filtro, " fechaModificacion DESC ", Aplicacion.f_str_topBusquedas(lstr_filtro, griPrincipal.s_obtenerNumeroRegistros()) & web.f_str_columnasGrilla("cnt_periodoContrato", False, True, False), IIf(Aplicacion.f_bol_tablaMultiempresa("cnt_periodoContrato"), web.f_str_empresaActual, ""))
        griPrincipal.a_str_filtro = lstr_filtro
        griPrincipal.s_enlazar(ldt_tabla, False)
        ' If exactly one row matches and the form is not adding, that row is selected; e.g. a
        ' search finding one record opens it, while zero or several only refresh the information
        ' panel.
        If ldt_tabla.Rows.Count = 1 And Not m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Adicionar Then 'Si solo encontro un registro, entonces automáticamente lo selecciona
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", ldt_tabla.Rows(0)("id")))
        Else
            s_llenarInformacion()
        End If
    End Sub

#End Region
#End Region
#End Region

#Region "Manejo de estados en la vista"
    ''' <summary>
    ''' Clears the selection in the page, grid (index -1, value 0) and form, then rebinds the main
    ''' tab with id 0 and disables the tab links, delete and toolbar.
    ''' </summary>
    Public Sub s_estadoInicial()
        a_int_idRegistroSeleccionado = 0
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0
        ' Search mode is forced only on the first request, so states set by new, search or
        ' duplicate just before this call survive on postbacks.
        If Not IsPostBack Then
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscar
        End If
        s_mostrarTab(Me.m_str_tabla)
        Tabs.s_inhabilitarLinks()
        CType(Me.imbEliminar, ImageButton).Enabled = False
        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)
        s_removerSeleccionGrilla(griPrincipal)
    End Sub
#End Region

#Region "SAMM's"

#Region "Barra"
    Private Sub s_accionBarra(ByVal p_str_comando As String)
        Dim ls_rsc_etiquetas As System.Resources.ResourceManager
        Dim ls_str_codigoSitio As String
        'cuando es acción:
        ls_str_codigoSitio = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        ls_rsc_etiquetas = New System.Resources.ResourceManager("Resources.res_etiquetas_" & ls_str_codigoSitio, Reflection.Assembly.Load("App_GlobalResources"))
        ' The command's second pipe field is both the label resource key and the control name,
        ' e.g. "a|b" opens "cnt/b.ascx" titled by resource "b".
        popup.a_str_titulo = ls_rsc_etiquetas.GetString(p_str_comando.Split("|")(1))
        popup.a_str_control = ls_str_codigoSitio & "/" & p_str_comando.Split("|")(1) & ".ascx"
        popup.a_bol_visible = True
    End Sub
#End Region

#Region "Popups"
    ''' <summary>
    ''' Only the "aceptarConfirmar" command with argument "eliminar" deletes; any non-null accept
    ''' still refreshes the detail panel.
    ''' </summary>
    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As System.EventArgs) Handles popupInterno.aceptar
        If Not e Is Nothing Then
            If CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandName = "aceptarConfirmar" Then
                If CType(e, CommandEventArgs).CommandArgument = "eliminar" Then
                    Dim ls_str_resultado As String = ""
                    Dim ldb_periodoContrato As capadatos.samm_datos.cnt_periodoContrato
                    ldb_periodoContrato = New capadatos.samm_datos.cnt_periodoContrato(web.f_int_usuarioActual)
                    ldb_periodoContrato.a_int_id = Me.a_int_idRegistroSeleccionado
                    ' The record is marked inactive through f_strActivar instead of being removed;
                    ' a non-empty result string is treated as an error and thrown.
                    ldb_periodoContrato.a_bol_active = False
                    ls_str_resultado = ldb_periodoContrato.f_strActivar(Nothing)
                    If Not ls_str_resultado = "" Then
                        Throw New Exception(ls_str_resultado)
                    End If
                    m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscar
                    ' After deletion the grid is rebound with its stored filter and the page
                    ' returns to its initial state with search mode.
                    s_enlazarGrilla(Nothing, Nothing)
                    s_estadoInicial()
                End If
            End If
            CType(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
        End If
    End Sub
#End Region
#Region "Parámetros URL"
    Private Sub s_parametrosURL()
        ' "nuevo=1" runs the new-button handler with no sender or arguments.
        If Request.QueryString("nuevo") = "1" Then
            imbNuevo_Click(Nothing, Nothing)
        End If
        If Not Request.QueryString("id") = "" Then
            Me.a_int_idRegistroSeleccionado = Request.QueryString("id")
            griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")
            ' A URL id restricts the grid to that record with index 0, e.g. "?id=7" gives the
            ' filter "id=7".
            griPrincipal.a_str_filtro = "id=" & Request.QueryString("id")
            griPrincipal.a_int_indiceSeleccionado = 0
            Call s_mostrarTab(Me.m_str_tabla)
        End If
        If Not web.f_str_filtroRegistrado(Request.QueryString("qry")) = "" Then
            ' A registered "qry" filter is appended with " and ", e.g. "id=7 and " plus the
            ' registered filter.
            If Not griPrincipal.a_str_filtro = "" Then griPrincipal.a_str_filtro &= " and "
            griPrincipal.a_str_filtro &= web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If

    End Sub

    Protected Sub imbDuplicar_Click(sender As Object, e As ImageClickEventArgs) Handles imbDuplicar.Click
        ' Duplicate mode is set before the reset; on a postback s_estadoInicial keeps it, so the
        ' form stays in duplicate mode with the selection cleared.
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Duplicar
        s_estadoInicial()
        m_obj_formulario.Focus()
        s_llenarInformacion()
    End Sub
#End Region
#End Region

End Class
End Namespace
