' Runs a grid-plus-form page for sector records, with tabs and a toolbar. Init reads the page name
' from the request path and builds a MultiView with one tab per control row that gui_funcionalidad
' lists for that name. It wires the main form control's ActualizaGrilla event to the grid
' rebinding. Load sets the toolbar permissions for the current role on every request, and on the
' first request it also applies the query-string parameters and binds the grid. The selected
' record id is kept in ViewState and is shared by grid selection, tab binding, the information
' panel and the delete confirmation. PreInit picks the master page from a layout cookie that the
' rotate button flips.
Imports System.Data.Common
Imports System.Web
Imports System.Web.Optimization
Imports Microsoft.VisualBasic
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica.Aplicacion
Imports samm_logica
Imports website.samm_controles

Namespace samm_web
Partial Class frm_ter_sector
    Inherits FormularioASPX

    #Region "definiciones"
        ''' <summary>
        ''' Assigned only in s_crearViews, and only when the lookup finds a row for this page; it
        ''' holds one View per tab.
        ''' </summary>
        Private m_mvw As MultiView
        ''' <summary>
        ''' The tab control whose name equals m_str_tabla, cast to formularioASCX; most handlers
        ''' read or set its state, selected id and permissions.
        ''' </summary>
        Private m_obj_formulario As formularioASCX
        ''' <summary>
        ''' The page file name without ".aspx", for example "frm_ter_sector" for
        ''' "/x/frm_ter_sector.aspx". It is used for permission checks, the main tab's name and
        ''' popup parameters.
        ''' </summary>
        Private m_str_tabla As String
        ''' <summary>
        ''' Not persisted; s_inicializarBotones sets it again on every Load.
        ''' </summary>
        Private m_bln_puedeEliminar As Boolean
    #End Region

    #Region "propiedades"
        ''' <summary>
        ''' ViewState keeps the id across postbacks; before any assignment CInt(Nothing) reads as 0.
        ''' </summary>
        Public Property a_int_idRegistroSeleccionado() As Integer
            Get
                Return CInt(ViewState("a_int_idRegistroSeleccionado"))
            End Get
            Set(ByVal Value As Integer)
                ViewState("a_int_idRegistroSeleccionado") = Value
            End Set
        End Property
    #End Region

    #Region "eventos"

        #Region "pagina"
            Protected Sub Page_Init(sender As Object, e As EventArgs) Handles Me.Init
                ' Takes the last "/" segment, then the text before ".aspx":
                ' "/a/b/frm_ter_sector.aspx" gives "frm_ter_sector".
                m_str_tabla = Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0)
                ' The dynamic tabs are built in Init so they exist before postback data and events
                ' are processed; a later build would lose them.
                s_inicializarControles()
                ' s_accionBarra opens its dialogs through popup, so it must point at the page's
                ' own popup control.
                popup = popupInterno
            End Sub

            Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
                ' Runs on postbacks too, because the permission flags and button states are not
                ' persisted.
                s_inicializarBotones()
                If Not IsPostBack Then
                    ' Must run before the grid binds: it sets the grid filter to "id=<id>" and
                    ' appends any registered qry filter, so the first binding already shows only
                    ' that record.
                    s_parametrosURL()
                    Call s_enlazarGrilla(sender, Nothing)
                    If Request.QueryString("id") <> "" Then
                        s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
                    End If
                End If
            End Sub

            Protected Sub barraHerramientas_AccionBarra(sender As Object, e As EventArgs) Handles barraHerramientas.AccionBarra
                s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
            End Sub

            Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
                ' The search button toggles. In search mode it applies the form's filter and
                ' rebinds; otherwise it switches the form to search mode with no record selected.
                If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.buscando Then
                    s_estadoInicial()
                    ' s_estadoInicial clears the selection first, so the rebound grid starts with
                    ' no highlighted row.
                    Call s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))
                    m_obj_formulario.Focus()
                Else
                    m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.buscando
                    a_int_idRegistroSeleccionado = 0
                    Call s_llenarInformacion()
                    s_estadoInicial()
                End If
            End Sub

            Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
                ' The Crear state is set after s_estadoInicial because on a first request
                ' s_estadoInicial forces search mode and would overwrite it; s_parametrosURL calls
                ' this handler on that first request.
                s_estadoInicial()
                m_obj_formulario.Focus()
                m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Crear
                Call s_llenarInformacion()
            End Sub

            Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
                popupInterno.a_str_titulo = web.f_str_textoDesdeArchivoRecurso("res_controles", "eliminar")
                popupInterno.a_str_control = ""
                popupInterno.a_bol_mostrarSAMM = True
                ' A pipe-delimited parameter, for example "eliminar|<message>|frm_ter_sector|42".
                ' popup_aceptar checks for "eliminar" as the command argument when the user
                ' confirms.
                popupInterno.a_str_parametro = "eliminar|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
                popupInterno.a_bol_visible = True
            End Sub

            Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
                ' When the layout is horizontal the cookie is set to "1", which PreInit maps to
                ' the vertical master, and the reverse; so each click flips the layout.
                If f_bol_formularioHorizontal() Then
                    Dim cook As New HttpCookie("samm_disposicionPantalla", "1")
                    ' A 100-year expiry keeps the layout choice across browser sessions.
                    cook.Expires = DateTime.Now.AddYears(100)
                    Response.Cookies.Add(cook)
                Else
                    Dim Cook As New HttpCookie("samm_disposicionPantalla", "0")
                    Cook.Expires = DateTime.Now.AddYears(100)
                    Response.Cookies.Add(Cook)
                End If
                ' The redirect is needed because the master page can only change in PreInit of a
                ' new request.
                Response.Redirect(Request.RawUrl)
            End Sub

            Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As EventArgs) Handles Me.PreInit
                ' With no cookie, or a value of "1", the vertical master is used; any other value
                ' gives the horizontal one.
                If Not Request.Cookies("samm_disposicionPantalla") Is Nothing Then
                    If Request.Cookies("samm_disposicionPantalla").Value <> "1" Then
                        Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
                    Else
                        Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
                    End If
                Else
                    Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
                End If
            End Sub

            ''' <summary>
            ''' Adapter that lets a command event carry the tab name in CommandArgument to the
            ''' string overload.
            ''' </summary>
            Protected Sub s_mostrarTab(sender As Object, e As EventArgs)
                s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
            End Sub
        #End Region

        #Region "grilla"
            Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As EventArgs)
                ' CommandArgument arrives as a string such as "42" and is converted implicitly to
                ' the integer id.
                a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument
                ' View IDs are "svw_" plus the control name; removing the first four characters
                ' ("svw_frm_ter_sector" becomes "frm_ter_sector") re-binds the active tab to the
                ' newly selected id.
                Call s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
                Call s_llenarInformacion()
                m_obj_formulario.Focus()
                If m_bln_puedeEliminar Then
                    ' Delete stays disabled for records that f_bln_registroPorDefecto flags
                    ' through the form's uid; a Nothing uid is passed as "".
                    imbEliminar.Enabled = (Not f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid)))
                Else
                    imbEliminar.Enabled = False
                End If
            End Sub

            ''' <summary>
            ''' Sorting and paging change which row sits at each index, so the selection and form
            ''' are reset.
            ''' </summary>
            Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As EventArgs) Handles griPrincipal.Ordenar
                Call s_estadoInicial()
            End Sub

            Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As EventArgs) Handles griPrincipal.Paginar
                Call s_estadoInicial()
            End Sub
        #End Region

    #End Region

    #Region "metodos"

    Public Sub s_inicializarBotones()
        ' The permissions are loaded for the current role; each check uses the page name, worked
        ' out the same way as m_str_tabla.
        Dim com_obj_comandos As New samm_logica.Seguridad()
        com_obj_comandos.s_setPermisos(f_str_rolActual())
        m_bln_puedeEliminar = com_obj_comandos.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "eliminar")
        imbImprimir.Enabled = com_obj_comandos.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "imprimir")
        imbExportar.Enabled = com_obj_comandos.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "exportar")
        imbBuscar.Enabled = com_obj_comandos.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "buscar")
        ' The form control gets the same search permission as the toolbar button.
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled
        If IsPostBack = False Then
            imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"
        End If
        ' Three cases. A leaf company takes create and share from permissions. A multi-company
        ' table at a non-leaf company disables New and leaves Share unchanged. Anything else takes
        ' both from permissions.
        If f_bln_empresaActualEsHoja() Then
            imbNuevo.Enabled = com_obj_comandos.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
            imbCompartir.Enabled = com_obj_comandos.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
        ElseIf f_bol_tablaMultiempresa("ter_sector") Then
            imbNuevo.Enabled = False
        Else
            imbNuevo.Enabled = com_obj_comandos.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
            imbCompartir.Enabled = com_obj_comandos.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
        End If
        imbDuplicar.ToolTip = web.f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        imbDuplicar.Enabled = com_obj_comandos.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")
        ' Read after the branches so the form's create permission matches the final state of the
        ' New button.
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled
        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"
        m_obj_formulario.a_bln_puedeEditar = com_obj_comandos.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "editar")
        ' The icon shows the layout a click would switch to.
        If f_bol_formularioHorizontal() Then
            imbGirar.ImageUrl = "~/images/botones/girarV.gif"
        Else
            imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        End If
        ' The help link passes the page file name with any query text after "?" removed.
        imbAyuda.OnClientClick = "window.open('" & f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & Request.Path.Split("/")(Request.Path.Split("/").Length - 1).Split("?")(0) & " ','_blank','');return false;"
        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"
    End Sub

    Public Sub s_inicializarControles()
        ' The views must exist first so that m_obj_formulario is set before the information panel
        ' and initial state use it. The MultiView then goes into the master's cph_general
        ' placeholder.
        Call s_crearViews()
        Call s_llenarInformacion()
        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)
        Tabs.s_enlazar()
        ' On the first request the toolbar starts with every action disabled; on postbacks the
        ' actions stay enabled.
        s_estadoInicial(Not IsPostBack)
    End Sub

    Public Sub s_llenarInformacion()
        ' The information table is rendered to plain HTML and shown in the information panel,
        ' without the table itself being added to the page.
        infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion(), False)
    End Sub

    Public Function f_tbl_Informacion() As Table
        Dim p_tbl_info As New Table
        Dim p_tbr_info As New TableRow
        Dim p_tbc_info As New TableCell
        Dim p_obj_dato As Label
        Dim p_obj_etiqueta As Label
        ' Loaded from the currently selected id and the current user; this panel follows whatever
        ' record is selected.
        Dim obj_sector As New capadatos.samm_datos.ter_sector(a_int_idRegistroSeleccionado, f_int_usuarioActual)
        ' Each field is written as label, line break, value, with a line break between the two
        ' fields.
        p_tbc_info.Controls.Add(New LiteralControl("<br/>"))
        p_obj_dato = New Label
        p_obj_etiqueta = New Label
        p_obj_dato.CssClass = "lbl_textoInformacion"
        p_obj_etiqueta.CssClass = "lbl_etiquetaInformacion"
        p_obj_etiqueta.Text = Resources.res_metadata.ter_sector_sector & ": "
        p_obj_dato.Text = obj_sector.a_str_sector
        p_tbc_info.Controls.Add(p_obj_etiqueta)
        p_tbc_info.Controls.Add(New LiteralControl("<br/>"))
        p_tbc_info.Controls.Add(p_obj_dato)
        p_tbc_info.Controls.Add(New LiteralControl("<br/>"))
        p_obj_dato = New Label
        p_obj_etiqueta = New Label
        p_obj_dato.CssClass = "lbl_textoInformacion"
        p_obj_etiqueta.CssClass = "lbl_etiquetaInformacion"
        p_obj_etiqueta.Text = Resources.res_metadata.ter_sector_sector_codigo & ": "
        p_obj_dato.Text = obj_sector.a_str_sector_codigo
        p_tbc_info.Controls.Add(p_obj_etiqueta)
        p_tbc_info.Controls.Add(New LiteralControl("<br/>"))
        p_tbc_info.Controls.Add(p_obj_dato)
        p_tbr_info.Controls.Add(p_tbc_info)
        p_tbl_info.Controls.Add(p_tbr_info)
        f_tbl_Informacion = p_tbl_info
    End Function

    Protected Sub s_mostrarTab(p_str_nombreControl As String)
        Dim p_obj_putilo As Object
        Dim p_mtd_metodo As System.Reflection.MethodInfo
        ' Activates the view "svw_" plus the name, then finds the control inside it by the same
        ' name, which matches the ID set in s_crearViews.
        m_mvw.SetActiveView(CType(m_mvw.FindControl("svw_" & p_str_nombreControl), View))
        p_obj_putilo = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        ' Each tab control is expected to expose a public s_enlazar that takes the record id; the
        ' method is found by reflection, so the tab types need no shared interface.
        p_mtd_metodo = p_obj_putilo.GetType.GetMethod("s_enlazar")
        Try
            p_mtd_metodo.Invoke(p_obj_putilo, New Object() {CType(a_int_idRegistroSeleccionado, Integer)})
        Catch ex As Exception
            ' Reflection wraps errors raised by the target in an outer exception, so the inner
            ' one, when present, supplies the message and becomes the cause.
            Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try
    End Sub

    Public Sub s_crearViews()
        Dim p_dtt_tablas As DataTable
        Dim p_dtr_fila As DataRow
        Dim p_vie_vista As View
        ' Two lookups. The type-3 row whose nombreControl matches the page gives the form id, with
        ' quotes doubled inside the literal. Then the type-1 rows under that id, ordered by
        ' "orden", become the tabs in that order.
        p_dtt_tablas = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 3 & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")
        If p_dtt_tablas.Rows.Count > 0 Then
            Dim p_int_idFrm As Integer = CInt(p_dtt_tablas.Rows(0)("id"))
            p_dtt_tablas = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 1 & " and id_funcionalidad=" & p_int_idFrm, "orden", "", "")
            m_mvw = New MultiView
            Dim p_int_ind As Integer = 0
            Dim p_str_nombreControl As String
            For Each p_dtr_fila In p_dtt_tablas.Rows
                p_vie_vista = New View
                p_vie_vista.ID = "svw_" & p_dtr_fila("nombreControl")
                Dim p_obj_control As Control
                Dim p_tbl_tabla As New Table
                p_tbl_tabla.CellPadding = 0
                p_tbl_tabla.CellSpacing = 0
                p_tbl_tabla.Width = New Unit(100, UnitType.Percentage)
                Dim p_tbr_fila As New TableRow
                Dim p_tbc_celda As New TableCell
                ' The span of 3 matches the three footer cells added below: the left corner, the
                ' stretching middle and the right corner.
                p_tbc_celda.ColumnSpan = 3
                p_tbc_celda.CssClass = "tbl_marcoFormulario"
                ' Secondary tabs load from controles/ter. The page's own form loads from
                ' controles/formsV, becomes m_obj_formulario, and has its ActualizaGrilla event
                ' routed to s_enlazarGrilla.
                If p_dtr_fila("nombreControl") <> m_str_tabla Then
                    p_str_nombreControl = CType(p_dtr_fila("nombreControl"), String)
                    p_obj_control = LoadControl("../../controles/ter/" + p_str_nombreControl + ".ascx")
                Else
                    p_str_nombreControl = m_str_tabla
                    If Not Request.Cookies("samm_disposicionPantalla") Is Nothing Then
                        If Request.Cookies("samm_disposicionPantalla").Value <> "1" Then
                            p_obj_control = LoadControl("../../controles/formsV/" + p_str_nombreControl + ".ascx")
                        Else
                            p_obj_control = LoadControl("../../controles/formsV/" + p_str_nombreControl + ".ascx")
                        End If
                    Else
                        p_obj_control = LoadControl("../../controles/formsV/" + p_str_nombreControl + ".ascx")
                    End If
                    m_obj_formulario = CType(p_obj_control, formularioASCX)
                    AddHandler CType(p_obj_control, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                End If
                ' Giving the control its own name as ID is what lets s_mostrarTab find it with
                ' FindControl.
                p_obj_control.ID = p_str_nombreControl
                p_tbc_celda.Controls.Add(p_obj_control)
                p_tbr_fila.Controls.Add(p_tbc_celda)
                p_tbl_tabla.Controls.Add(p_tbr_fila)
                p_tbr_fila = New TableRow
                p_tbc_celda = New TableCell
                Dim p_img_esquinas As Image
                p_img_esquinas = New Image
                p_img_esquinas.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                p_tbc_celda.Controls.Add(p_img_esquinas)
                p_tbc_celda.HorizontalAlign = HorizontalAlign.Left
                p_tbr_fila.Controls.Add(p_tbc_celda)
                p_tbc_celda = New TableCell
                p_tbc_celda.CssClass = "td_pieFormulario"
                p_tbc_celda.Width = New Unit(100, UnitType.Percentage)
                p_tbr_fila.Controls.Add(p_tbc_celda)
                p_tbc_celda = New TableCell
                p_img_esquinas = New Image
                p_img_esquinas.ImageUrl = "../../images/interfaz/pieFormDer.png"
                p_tbc_celda.Controls.Add(p_img_esquinas)
                p_tbc_celda.HorizontalAlign = HorizontalAlign.Right
                p_tbr_fila.Controls.Add(p_tbc_celda)
                p_tbl_tabla.Controls.Add(p_tbr_fila)
                p_vie_vista.Controls.Add(p_tbl_tabla)
                m_mvw.Views.Add(p_vie_vista)
                p_int_ind += 1
            Next
            ' The first tab in "orden" is active until a selection or s_estadoInicial changes it.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If
    End Sub

    Public Sub s_enlazarGrilla(sender As Object, e As EventArgs)
        Dim p_dtt_sectores As DataTable
        Dim p_str_filtro As String = ""
        ' The filter comes from the event. "actualizagrilla" uses the argument. "guardarregistro"
        ' keeps the grid's filter and selects the saved record at row 0. A Nothing or non-command
        ' event reuses the grid's filter, and any other command name leaves it empty.
        If Not e Is Nothing AndAlso TypeOf e Is CommandEventArgs Then
            If CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                p_str_filtro = CType(e, CommandEventArgs).CommandArgument
            ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                p_str_filtro = griPrincipal.a_str_filtro
                griPrincipal.a_int_indiceSeleccionado = 0
                griPrincipal.a_int_valorSeleccionado = CType(m_obj_formulario, formularioASCX).a_int_idRegistroSeleccionado
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", CType(m_obj_formulario, formularioASCX).a_int_idRegistroSeleccionado))
            End If
        Else
            p_str_filtro = griPrincipal.a_str_filtro
        End If
        If p_str_filtro Is Nothing Then p_str_filtro = ""
        ' The export link carries the current filter, registered under a key, with single quotes
        ' replaced by "alt_39".
        imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(p_str_filtro.Replace("'", "alt_39")) & "','_blank');return false;"
        ' The first query only counts the matching rows ("count(*) as cuenta") so the grid knows
        ' the total for paging.
        p_dtt_sectores = capadatos.samm_datos.ter_sector.f_dttter_sectores(p_str_filtro, "1", "count(*) as cuenta", f_str_empresaActual("ter_sector"))
        griPrincipal.s_establecerCantidadTotalRegistros(p_dtt_sectores.Rows(0)("cuenta"))
        'filtro, orden, campos
        p_dtt_sectores = capadatos.samm_datos.ter_sector.f_dttter_sectores(p_str_filtro, " fechaModificacion DESC ", f_str_topBusquedas(p_str_filtro, griPrincipal.s_obtenerNumeroRegistros) & f_str_columnasGrilla("ter_sector", False, True, False), IIf(f_bol_tablaMultiempresa("ter_sector"), f_str_empresaActual(), ""))
        ' The filter is stored on the grid so that later rebinds with no explicit filter, such as
        ' after a delete, reuse it.
        griPrincipal.a_str_filtro = p_str_filtro
        griPrincipal.s_enlazar(p_dtt_sectores, False)
        s_llenarInformacion()
    End Sub

    Public Sub s_estadoInicial(Optional ByVal p_bln_inhabilitar As Boolean = True)
        a_int_idRegistroSeleccionado = 0
        ' -1 means no highlighted row, and a value of 0 means no selected record.
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0
        ' The form is forced into search mode only on the first request; on postbacks the caller's
        ' state, such as Duplicar, is kept.
        If Not IsPostBack Then
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.buscando
        End If
        ' Shows the main tab and binds it with id 0 (cleared above), leaving the form empty.
        s_mostrarTab(m_str_tabla)
        Tabs.s_inhabilitarLinks()
        imbEliminar.Enabled = False
        barraHerramientas.a_bln_inhabilitarTodos = p_bln_inhabilitar
        Call barraHerramientas.s_enlazar(False)
        s_removerSeleccionGrilla(griPrincipal)
    End Sub

    #End Region

    #Region "funciones"

        #Region "barra, tabs y popup"

        Private Sub s_accionBarra(ByVal p_str_comando As String)
            ' The language comes from the first three characters of the second-to-last URL
            ' segment; "/app/xyz/page.aspx" gives "xyz".
            Dim p_str_idioma As String = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
            Dim p_rm_resources As New System.Resources.ResourceManager("Resources.res_etiquetas_" & p_str_idioma, System.Reflection.Assembly.Load("App_GlobalResources"))
            ' The command is "<x>|<name>": the name picks both the title resource and the control
            ' "<language>/<name>.ascx" that the popup shows.
            popup.a_str_titulo = p_rm_resources.GetString(p_str_comando.Split("|")(1))
            popup.a_str_control = p_str_idioma & "/" & p_str_comando.Split("|")(1) & ".ascx"
            popup.a_bol_visible = True
        End Sub

        Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As System.EventArgs) Handles popupInterno.aceptar
            If Not e Is Nothing Then
                ' Acts only on a confirmed delete. The record is not removed: a_bol_active is set
                ' to False and saved through f_strActivar.
                If CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" AndAlso CType(e, CommandEventArgs).CommandArgument = "eliminar" Then
                    Dim p_str_retorno As String = ""
                    Dim obj_sector As New capadatos.samm_datos.ter_sector(f_int_usuarioActual)
                    obj_sector.a_int_id = a_int_idRegistroSeleccionado
                    obj_sector.a_bol_active = False
                    p_str_retorno = obj_sector.f_strActivar(Nothing)
                    ' A non-empty return is the error text and is raised as an exception; an empty
                    ' return means success.
                    If p_str_retorno <> "" Then
                        Throw New Exception(p_str_retorno)
                    Else
                        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.buscando
                        ' Passing Nothing rebinds with the grid's stored filter.
                        s_enlazarGrilla(Nothing, Nothing)
                        s_estadoInicial()
                    End If
                End If
            End If
        End Sub

        Private Sub s_parametrosURL()
            ' "nuevo=1" opens the form in create mode on the first request.
            If Request.QueryString("nuevo") = "1" Then
                imbNuevo_Click(Nothing, Nothing)
            End If
            If Request.QueryString("id") <> "" Then
                ' A non-numeric id makes CInt throw. A valid one, such as 42, sets the filter
                ' "id=42" and selects row 0.
                a_int_idRegistroSeleccionado = CInt(Request.QueryString("id"))
                griPrincipal.a_int_valorSeleccionado = CInt(Request.QueryString("id"))
                griPrincipal.a_str_filtro = "id=" & Request.QueryString("id")
                griPrincipal.a_int_indiceSeleccionado = 0
                s_mostrarTab(m_str_tabla)
            End If
            ' The qry key is looked up with f_str_filtroRegistrado and joined with " and ", for
            ' example "id=42 and <registered filter>".
            If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
                If griPrincipal.a_str_filtro <> "" Then
                    griPrincipal.a_str_filtro += " and "
                End If
                griPrincipal.a_str_filtro += web.f_str_filtroRegistrado(Request.QueryString("qry"))
            End If
        End Sub

        Protected Sub imbDuplicar_Click(sender As Object, e As ImageClickEventArgs) Handles imbDuplicar.Click
            ' Duplicar is set before s_estadoInicial; that is safe on a click postback because
            ' s_estadoInicial only forces search mode on first requests.
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Duplicar
            s_estadoInicial()
            m_obj_formulario.Focus()
            Call s_llenarInformacion()
        End Sub

        #End Region

    #End Region

End Class
End Namespace
