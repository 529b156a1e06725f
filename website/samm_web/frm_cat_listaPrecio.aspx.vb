' Code-behind for the price-list catalogue page, which pairs a results grid with a tabbed detail
' area. On every request, Init builds the tab views from configuration rows and loads the main
' form control into one of them, and Load applies the role's permissions to the buttons. The first
' request then reads URL parameters and binds the grid. Choosing a grid row stores the record id
' in ViewState and pushes it to the active tab, the info panel, the tab links and the toolbar.
' Search, new, duplicate and delete drive the form's state and rebind the grid through
' s_enlazarGrilla and s_estadoInicial.
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_controles
Imports System.Reflection
Imports System.Web
Imports website.controles

Namespace samm_web
    Public Class frm_cat_listaPrecio
        Inherits FormularioASPX

#Region "Variables"

        ''' <summary>
        ''' Id of the record chosen in the grid, kept in ViewState so it survives postbacks; when
        ''' the key has never been set, the Nothing value converts to 0, which the page treats as
        ''' "no selection".
        ''' </summary>
        Public Property a_int_idRegistroSeleccionado() As Integer
            Get
                Return ViewState("a_int_idRegistroSeleccionado")
            End Get
            Set(ByVal value As Integer)
                ViewState("a_int_idRegistroSeleccionado") = value
            End Set
        End Property

        ''' <summary>
        ''' Holds one View per configured tab and is rebuilt by s_crearViews on every request; it
        ''' stays Nothing if no configuration row matches m_str_tabla.
        ''' </summary>
        Dim m_mvw As MultiView
        ''' <summary>
        ''' The main form control loaded for the tab whose name equals m_str_tabla; its state
        ''' (search, insert, duplicate) and selected id steer most handlers here.
        ''' </summary>
        Dim m_obj_formulario As formularioASCX
        ''' <summary>
        ''' Page file name without extension, used as the form key in the configuration query, the
        ''' popups, the export link and the info panel.
        ''' </summary>
        Private m_str_tabla As String
        ''' <summary>
        ''' Set by s_inicializarBotones on every load and read by s_seleccionarItemGrilla to decide
        ''' whether delete can be enabled.
        ''' </summary>
        Dim m_bln_puedeEliminar As Boolean

#End Region

#Region "Page_Init, Page_Load y PreInit"

        Protected Sub Page_Init(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Init
            ' Takes the last path segment and cuts it at ".aspx", so a path such as
            ' "/forms/cat/page.aspx" yields "page"; s_inicializarControles needs this value, so it
            ' must be set first.
            m_str_tabla = Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0)
            ' The views and the main form are created dynamically, so they must be rebuilt on
            ' every request, including postbacks, before their events and state can be handled.
            s_inicializarControles()
            popup = popupInterno
        End Sub

        Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
            ' Runs on every request because button state and the form's permission flags are not
            ' kept between requests by this code.
            s_inicializarBotones()
            If Not IsPostBack Then
                ' URL parameters may set the grid filter and selection, which the grid binding
                ' right after relies on; the Nothing event makes s_enlazarGrilla use the grid's
                ' stored filter.
                s_parametrosURL()
                s_enlazarGrilla(sender, Nothing)
                If (Request.QueryString("id") <> "") Then
                    s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
                End If
            End If
        End Sub

        ''' <summary>
        ''' The command argument is passed as "something|name"; s_accionBarra uses the part after
        ''' the pipe.
        ''' </summary>
        Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As EventArgs) Handles barraHerramientas.AccionBarra
            s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
        End Sub

        ''' <summary>
        ''' Acts as a toggle: the first click switches the form into search mode with no selection,
        ''' and a second click, made while already searching, runs the search with the form's filter
        ''' and rebinds the grid.
        ''' </summary>
        Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles imbBuscar.Click
            If (m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda) Then
                s_estadoInicial()
                s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))
                m_obj_formulario.Focus()
            Else
                m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda
                a_int_idRegistroSeleccionado = 0
                s_llenarInformacion()
                s_estadoInicial()
            End If
        End Sub

        Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles imbNuevo.Click
            s_estadoInicial()
            m_obj_formulario.Focus()
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Insercion ' Si esto se coloca primero no responde el evento focus
            s_llenarInformacion()
        End Sub

        ''' <summary>
        ''' Only opens a confirmation popup; the actual delete happens in popup_aceptar. The
        ''' parameter is pipe-joined, e.g. "eliminar|&lt;message&gt;|page|5" for record 5.
        ''' </summary>
        Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles imbEliminar.Click
            popupInterno.a_str_titulo = Resources.res_controles.eliminar
            popupInterno.a_str_control = ""
            popupInterno.a_bol_mostrarSAMM = True
            popupInterno.a_str_parametro = "eliminar|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
            popupInterno.a_bol_visible = True
            ' The popup sits in the master's toolbar update panel, so that panel must be refreshed
            ' for it to appear on a partial postback.
            CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
        End Sub

        ''' <summary>
        ''' Flips the layout by storing a long-lived cookie and reloading the same URL. When
        ''' f_bol_formularioHorizontal is true it writes "1", which Page_PreInit maps to the
        ''' vertical master, and otherwise "0", which maps to the horizontal one.
        ''' </summary>
        Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles imbGirar.Click
            Dim l_ckke_actual As HttpCookie

            If (web.f_bol_formularioHorizontal) Then
                l_ckke_actual = New HttpCookie("samm_disposicionPantalla", "1")
            Else
                l_ckke_actual = New HttpCookie("samm_disposicionPantalla", "0")
            End If
            l_ckke_actual.Expires = DateTime.Now.AddYears(100)
            Response.Cookies.Add(l_ckke_actual)
            Response.Redirect(Request.RawUrl)
        End Sub

        ''' <summary>
        ''' The master page may only be chosen in PreInit. An empty preference or "1" gives the
        ''' vertical layout, and any other value gives the horizontal one; s_crearViews applies the
        ''' same test to pick the matching form control.
        ''' </summary>
        Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreInit
            If (web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1") Then
                Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
            Else
                Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
            End If
        End Sub

        ''' <summary>
        ''' Event adapter for tab clicks: the command argument is the control name of the tab to
        ''' show.
        ''' </summary>
        Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As EventArgs)
            s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
        End Sub

        ''' <summary>
        ''' Central selection path used by grid clicks, the URL id, saved records and single-result
        ''' searches. It stores the id, re-binds the active tab with it, refreshes the info panel,
        ''' enables the tab links and the toolbar links, and decides whether delete is allowed.
        ''' </summary>
        Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As EventArgs)
            a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument
            ' View ids are "svw_" plus the control name, so dropping the first four characters
            ' recovers the name, e.g. "svw_cat_precio" gives "cat_precio".
            s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
            s_llenarInformacion()
            m_obj_formulario.Focus()

            Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)

            ' Builds the toolbar links as "name,query" pairs joined by "|". For id 5 the first
            ' link becomes "consultaPrecio,id=5" and the others carry the table name plus the same
            ' id.
            barraHerramientas.a_str_parametrosLink = "consultaPrecio,id=" & a_int_idRegistroSeleccionado & "|" &
                                                     "precios,t=pre&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado & "|" &
                                                     "archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado
            barraHerramientas.a_bln_inhabilitarTodos = False
            barraHerramientas.s_enlazar(True)
            If (m_bln_puedeEliminar) Then
                ' Even with delete permission, a record flagged as a default by its uid cannot be
                ' deleted; a missing uid is checked as an empty string.
                imbEliminar.Enabled = Not Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
            Else
                imbEliminar.Enabled = False
            End If
        End Sub

        ''' <summary>
        ''' Sorting or paging changes which rows are shown, so any selection and the enabled tabs
        ''' and buttons are reset.
        ''' </summary>
        Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As EventArgs) Handles griPrincipal.Ordenar
            s_estadoInicial()
        End Sub

        Sub s_paginarGrilla(ByVal sender As Object, ByVal e As EventArgs) Handles griPrincipal.Paginar
            s_estadoInicial()
        End Sub

#End Region

#Region "Métodos"

        ''' <summary>
        ''' Each permission check uses the page file name as the form key plus an action word
        ''' ("eliminar", "imprimir", "exportar", "buscar", "crear", "compartir", "duplicar",
        ''' "editar") for the current role. The form control receives copies of the search, create
        ''' and edit flags so its own buttons follow the same rules.
        ''' </summary>
        Sub s_inicializarBotones()
            Dim l_seg_seguridad As New Seguridad
            l_seg_seguridad.s_setPermisos(web.f_str_rolActual)
            m_bln_puedeEliminar = l_seg_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "eliminar")

            imbImprimir.Enabled = l_seg_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "imprimir")
            imbExportar.Enabled = l_seg_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "exportar")
            imbDuplicar.ToolTip = web.f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")

            imbBuscar.Enabled = l_seg_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "buscar")
            m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled
            ' The print script is set only on the first request.
            If Not IsPostBack Then imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"

            ' Outside a leaf company, a multi-company table may not get new or duplicated records,
            ' so those buttons are forced off; share is left unchanged in that branch. Other
            ' tables keep the normal permission checks.
            If (web.f_bln_empresaActualEsHoja()) Then
                imbNuevo.Enabled = l_seg_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
                imbCompartir.Enabled = l_seg_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
                imbDuplicar.Enabled = l_seg_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")
            Else
                If (Aplicacion.f_bol_tablaMultiempresa("cat_listaPrecio")) Then
                    imbNuevo.Enabled = False
                    imbDuplicar.Enabled = False
                Else 'Permisos normales
                    imbNuevo.Enabled = l_seg_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
                    imbCompartir.Enabled = l_seg_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
                    imbDuplicar.Enabled = l_seg_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")
                End If
            End If

            m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled
            imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"
            m_obj_formulario.a_bln_puedeEditar = l_seg_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "editar")

            If (web.f_bol_formularioHorizontal) Then
                imbGirar.ImageUrl = "~/images/botones/girarV.gif"
            Else
                imbGirar.ImageUrl = "~/images/botones/girarH.gif"
            End If
            ' The help page receives the last path segment with any query part removed.
            imbAyuda.OnClientClick = "window.open('" & web.f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & Request.Path.Split("/")(Request.Path.Split("/").Length - 1).Split("?")(0) & " ','_blank','');return false;"
            imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"
        End Sub

        ''' <summary>
        ''' Order matters: the views and the main form must exist before the info panel, the
        ''' placeholder insertion and the tab and toolbar binding use them. The reset runs only on
        ''' the first request.
        ''' </summary>
        Sub s_inicializarControles()
            s_crearViews()
            s_llenarInformacion()

            ' The MultiView is added to the master page's "cph_general" placeholder inside the
            ' form named by FORM_NAME, so it becomes part of the page's control tree.
            Me.Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)
            Tabs.s_enlazar()
            barraHerramientas.s_enlazar(False)

            If (Not IsPostBack) Then
                s_estadoInicial()
            End If
        End Sub

        ''' <summary>
        ''' Renders the record summary from f_tbl_Informacion to plain HTML and hands it, along with
        ''' the table name and the current id, to the info panel.
        ''' </summary>
        Sub s_llenarInformacion()
            infPrincipal.a_str_textoHtml = web.f_str_controlToHtmlPlano(f_tbl_Informacion, False)
            infPrincipal.a_str_tabla = m_str_tabla
            infPrincipal.a_int_id = a_int_idRegistroSeleccionado
            infPrincipal.s_eligeTabla()
        End Sub

        ''' <summary>
        ''' Loads the selected record for the current user and builds a one-cell table with two
        ''' label/value pairs, the list name and its code, separated by line breaks.
        ''' </summary>
        Public Function f_tbl_Informacion() As Table
            Dim l_tbl_informacion As New Table
            Dim l_tbr_informacion As New TableRow
            Dim l_tbc_informacion As New TableCell
            Dim l_lbl_texto As Label
            Dim l_lbl_etiqueta As Label

            Dim l_cat_listaPrecio As New capadatos.samm_datos.cat_listaPrecio(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)

            l_tbc_informacion.Controls.Add(New LiteralControl("<br/>"))

            l_lbl_texto = New Label
            l_lbl_etiqueta = New Label
            l_lbl_texto.CssClass = "lbl_textoInformacion"
            l_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
            l_lbl_etiqueta.Text = Resources.res_metadata.cat_listaprecio_listaprecio & ": "
            l_lbl_texto.Text = l_cat_listaPrecio.a_str_listaPrecio
            l_tbc_informacion.Controls.Add(l_lbl_etiqueta)
            l_tbc_informacion.Controls.Add(New LiteralControl("<br/>"))
            l_tbc_informacion.Controls.Add(l_lbl_texto)
            l_tbc_informacion.Controls.Add(New LiteralControl("<br/>"))

            l_lbl_texto = New Label
            l_lbl_etiqueta = New Label
            l_lbl_texto.CssClass = "lbl_textoInformacion"
            l_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
            l_lbl_etiqueta.Text = Resources.res_metadata.cat_listaprecio_listaprecio_codigo & ": "
            l_lbl_texto.Text = l_cat_listaPrecio.a_str_listaPrecio_codigo

            l_tbc_informacion.Controls.Add(l_lbl_etiqueta)
            l_tbc_informacion.Controls.Add(New LiteralControl("<br/>"))
            l_tbc_informacion.Controls.Add(l_lbl_texto)

            l_tbr_informacion.Controls.Add(l_tbc_informacion)
            l_tbl_informacion.Controls.Add(l_tbr_informacion)

            Return l_tbl_informacion
        End Function

        ''' <summary>
        ''' Activates view "svw_" plus the given name, finds the control with that exact ID inside
        ''' it, and calls its public s_enlazar method by reflection with the selected id. This works
        ''' only because s_crearViews gives each loaded control an ID equal to its name.
        ''' </summary>
        Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
            Dim l_obj_metodoInicial As MethodInfo
            Dim l_obj_control As Object

            m_mvw.SetActiveView(CType(m_mvw.FindControl("svw_" & p_str_nombreControl), View))
            l_obj_control = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
            l_obj_metodoInicial = l_obj_control.GetType().GetMethod("s_enlazar")

            Try
                l_obj_metodoInicial.Invoke(l_obj_control, New Object() {a_int_idRegistroSeleccionado})
            Catch ex As Exception
                ' Reflection wraps errors thrown by the invoked method, so the inner exception's
                ' message is used when there is one.
                Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
            End Try


        End Sub

        ''' <summary>
        ''' Configuration lookup runs in two steps: first the type-3 row whose nombreControl equals
        ''' the page name gives a functionality id, then the type-1 rows for that id, ordered by
        ''' "orden", each become one tab.
        ''' </summary>
        Sub s_crearViews()
            Dim l_mvw_control As View
            Dim l_int_id_funcionalidad As Integer
            ' Quotes in the name are doubled because it is placed inside a quoted filter string.
            Dim l_dtt_gui_tipoFuncionalidad As DataTable = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 3 & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")
            Dim l_str_nombreControl As String
            Dim l_obj_controlPlantilla As Control
            Dim l_tbl_controlPlantilla As Table
            Dim l_tbr_controlPlantilla As TableRow
            Dim l_tbc_controlPlantilla As TableCell
            Dim l_int_indiceView As Integer = 0

            If (l_dtt_gui_tipoFuncionalidad.Rows.Count > 0) Then
                l_int_id_funcionalidad = l_dtt_gui_tipoFuncionalidad.Rows(0).Item("id")
                l_dtt_gui_tipoFuncionalidad = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 1 & " and id_funcionalidad=" & l_int_id_funcionalidad, "orden", "", "")

                m_mvw = New MultiView
                ' Each tab is a full-width table: a first row with one cell spanning three columns
                ' holds the control, and a footer row holds an 8-pixel left image, a styled middle
                ' cell and an 8-pixel right image.
                For Each l_dtr_tipoFuncionalidad As DataRow In l_dtt_gui_tipoFuncionalidad.Rows
                    l_mvw_control = New View

                    l_mvw_control.ID = "svw_" & l_dtr_tipoFuncionalidad.Item("nombreControl")

                    l_tbl_controlPlantilla = New Table
                    l_tbl_controlPlantilla.CellPadding = 0
                    l_tbl_controlPlantilla.CellSpacing = 0
                    l_tbl_controlPlantilla.Width = New Unit(100, UnitType.Percentage)

                    l_tbr_controlPlantilla = New TableRow
                    l_tbc_controlPlantilla = New TableCell
                    l_tbc_controlPlantilla.ColumnSpan = 3
                    l_tbc_controlPlantilla.CssClass = "tbl_marcoFormulario"
                    ' Rows other than the page's own name load a secondary control from the cat
                    ' folder. The row matching the page name loads the main form from the
                    ' horizontal or vertical folder, chosen by the same preference test as
                    ' Page_PreInit.
                    If (l_dtr_tipoFuncionalidad.Item("nombreControl") <> m_str_tabla) Then ' Se cargan los otros controles
                        l_str_nombreControl = l_dtr_tipoFuncionalidad.Item("nombreControl")
                        l_obj_controlPlantilla = Me.LoadControl("~/controles/cat/" & l_str_nombreControl & ".ascx")
                    Else ' Se carga el control padre (Formulario principal)
                        l_str_nombreControl = m_str_tabla
                        If (web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1") Then
                            l_obj_controlPlantilla = Me.LoadControl("~/controles/formsH/" & l_str_nombreControl & ".ascx")
                        Else
                            l_obj_controlPlantilla = Me.LoadControl("~/controles/formsV/" & l_str_nombreControl & ".ascx")
                        End If
                        m_obj_formulario = l_obj_controlPlantilla
                        ' When the form raises ActualizaGrilla, for example after saving, the grid
                        ' is rebound through s_enlazarGrilla.
                        AddHandler CType(l_obj_controlPlantilla, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla

                    End If
                    ' The ID must equal the control name so that s_mostrarTab can find it.
                    l_obj_controlPlantilla.ID = l_str_nombreControl
                    l_tbc_controlPlantilla.Controls.Add(l_obj_controlPlantilla)
                    l_tbr_controlPlantilla.Controls.Add(l_tbc_controlPlantilla)
                    l_tbl_controlPlantilla.Controls.Add(l_tbr_controlPlantilla)

                    l_tbr_controlPlantilla = New TableRow
                    l_tbc_controlPlantilla = New TableCell
                    Dim l_img_imagen As New Image
                    l_img_imagen.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                    l_tbc_controlPlantilla.Controls.Add(l_img_imagen)
                    l_tbc_controlPlantilla.HorizontalAlign = HorizontalAlign.Left
                    l_tbc_controlPlantilla.Width = New Unit(8, UnitType.Pixel)
                    l_tbr_controlPlantilla.Controls.Add(l_tbc_controlPlantilla)
                    l_tbc_controlPlantilla = New TableCell
                    l_tbc_controlPlantilla.CssClass = "td_pieFormulario"
                    l_tbr_controlPlantilla.Controls.Add(l_tbc_controlPlantilla)
                    l_tbc_controlPlantilla = New TableCell
                    l_img_imagen = New Image
                    l_img_imagen.ImageUrl = "../../images/interfaz/pieFormDer.png"
                    l_tbc_controlPlantilla.Controls.Add(l_img_imagen)
                    l_tbc_controlPlantilla.HorizontalAlign = HorizontalAlign.Right
                    l_tbc_controlPlantilla.Width = New Unit(8, UnitType.Pixel)
                    l_tbr_controlPlantilla.Controls.Add(l_tbc_controlPlantilla)

                    l_tbl_controlPlantilla.Controls.Add(l_tbr_controlPlantilla)

                    l_mvw_control.Controls.Add(l_tbl_controlPlantilla)
                    m_mvw.Views.Add(l_mvw_control)

                    l_int_indiceView += 1
                Next
                ' The first configured tab, by "orden", is shown by default.
                m_mvw.ActiveViewIndex = 0
                m_mvw.ID = "mvw_secciones"

            End If
        End Sub

        ''' <summary>
        ''' Chooses the filter from the event. With "actualizagrilla" (any case) the command
        ''' argument is the filter. With "guardarregistro" the grid keeps its current filter and the
        ''' saved record is selected. With no event, or one that is not a CommandEventArgs, the
        ''' grid's stored filter is used. Other command names leave the filter empty.
        ''' </summary>
        Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As EventArgs)
            Dim ldtt_grid As DataTable
            Dim l_str_filtro = ""

            If (Not e Is Nothing AndAlso TypeOf (e) Is CommandEventArgs) Then
                If (CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla") Then
                    l_str_filtro = CType(e, CommandEventArgs).CommandArgument
                ElseIf (CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro") Then
                    l_str_filtro = griPrincipal.a_str_filtro
                    ' When the grid is sorted by modification date, or not sorted at all, the
                    ' just-saved record is first, so index 0 is selected.
                    If (Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing) Then
                        griPrincipal.a_int_indiceSeleccionado = 0
                    End If
                    griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado ' Se coloca porque cuando se duplica el formulario el que genera el evento es el PRINCIPAL y en el permite configurar el id despues de la inserción
                    s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
                End If
            Else
                l_str_filtro = griPrincipal.a_str_filtro
            End If
            If (l_str_filtro Is Nothing) Then
                l_str_filtro = ""
            End If
            ' Quotes are replaced before the filter is registered for the export page; the paired
            ' forms go first. For example, "nombre like '%ab%'" becomes "nombre like
            ' alt_491abalt_492". If the single-quote replacement ran first, those pairs could
            ' never be matched.
            imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(l_str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"
            CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

            ' A separate count query fills the grid's total so that paging can show the full size
            ' while the data query is limited.
            ldtt_grid = cat_listaPrecio.f_dttcat_listaPrecios(l_str_filtro, "1", "count(*) as cuenta", web.f_str_empresaActual("cat_listaPrecio"))
            griPrincipal.s_establecerCantidadTotalRegistros(ldtt_grid.Rows(0).Item("cuenta"))

            ' Rows come newest-modified first. The column list starts with a limit from
            ' f_str_topBusquedas based on the filter and the grid's page size, and the company
            ' argument is passed only for multi-company tables.
            ldtt_grid = cat_listaPrecio.f_dttcat_listaPrecios(l_str_filtro,
                                                    " fechaModificacion DESC ",
                                                    Aplicacion.f_str_topBusquedas(l_str_filtro, griPrincipal.s_obtenerNumeroRegistros) & web.f_str_columnasGrilla("cat_listaPrecio", False, True, False),
                                                    IIf(Aplicacion.f_bol_tablaMultiempresa("cat_listaPrecio"), web.f_str_empresaActual, ""))

            griPrincipal.a_str_filtro = l_str_filtro
            griPrincipal.s_enlazar(ldtt_grid, False)

            ' A single result is selected automatically, except while inserting, so the user lands
            ' on it directly.
            If ((ldtt_grid.Rows.Count = 1) And (m_obj_formulario.a_enu_estadoFormulario <> enu_estadoFormulario.Insercion)) Then
                griPrincipal.a_int_indiceSeleccionado = 0
                s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", ldtt_grid.Rows(0).Item("id")))
            Else
                s_llenarInformacion()
            End If
            CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()
            CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
        End Sub

        ''' <summary>
        ''' Clears the selection in the page, the grid and the form, shows the main tab, and
        ''' disables tab links, delete and the toolbar. The form is put into search mode only on the
        ''' first request, so a state set by a click handler before this call stays in place.
        ''' </summary>
        Public Sub s_estadoInicial()
            a_int_idRegistroSeleccionado = 0
            griPrincipal.a_int_indiceSeleccionado = (-1)
            griPrincipal.a_int_valorSeleccionado = 0
            m_obj_formulario.a_int_idRegistroSeleccionado = 0
            If (Not IsPostBack) Then
                m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda
            End If
            s_mostrarTab(m_str_tabla)
            Tabs.s_inhabilitarLinks()
            imbEliminar.Enabled = False
            barraHerramientas.a_bln_inhabilitarTodos = True
            barraHerramientas.s_enlazar(False)
            s_removerSeleccionGrilla(griPrincipal)
        End Sub

        Private Sub s_accionBarra(ByVal p_str_comando As String)

            ' The group is the first three characters of the second-to-last URL segment, e.g.
            ' "cat/" gives "cat", so that segment must have at least three characters.
            Dim l_str_grupo As String = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
            ' Labels come from the global resource set "res_etiquetas_" plus the group. The popup
            ' title is the entry named by the command's second part, and the loaded control is
            ' "<group>/<name>.ascx".
            Dim l_mgr As New System.Resources.ResourceManager("Resources.res_etiquetas_" & l_str_grupo, Reflection.Assembly.Load("App_GlobalResources"))
            popup.a_str_titulo = l_mgr.GetString(p_str_comando.Split("|")(1))
            popup.a_str_control = l_str_grupo & "/" & p_str_comando.Split("|")(1) & ".ascx"
            popup.a_bol_visible = True

        End Sub

        ''' <summary>
        ''' Acts only on a confirmation whose command name is "aceptarConfirmar" and whose argument
        ''' is "eliminar".
        ''' </summary>
        Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As EventArgs) Handles popupInterno.aceptar
            Dim l_str_resultado As String = ""
            If (Not e Is Nothing AndAlso CType(e, CommandEventArgs).CommandName = "aceptarConfirmar") Then
                If (CType(e, CommandEventArgs).CommandArgument = "eliminar") Then
                    ' Delete is done by marking the record inactive and calling f_strActivar; a
                    ' non-empty returned string is treated as an error and thrown.
                    Dim l_cat_listaPrecio As New capadatos.samm_datos.cat_listaPrecio(web.f_int_usuarioActual) With {.a_int_id = a_int_idRegistroSeleccionado, .a_bol_active = False}
                    l_str_resultado = l_cat_listaPrecio.f_strActivar(Nothing)
                    If (l_str_resultado <> "") Then
                        Throw New Exception(l_str_resultado)
                    End If
                    ' After deleting, the form returns to search mode, the grid is rebound with
                    ' its stored filter, and the selection is cleared.
                    m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda
                    s_enlazarGrilla(Nothing, Nothing)
                    s_estadoInicial()
                    CType(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
                End If
            End If
        End Sub

        ''' <summary>
        ''' Handles the URL parameters on the first request: "nuevo=1" opens an empty form, "id"
        ''' preselects that record and filters the grid to it, and "qry" names a registered filter.
        ''' </summary>
        Private Sub s_parametrosURL()
            If (Request.QueryString("nuevo") = "1") Then
                ' On the first request s_estadoInicial sets search mode, but imbNuevo_Click sets
                ' insert mode after that call, so the form still ends up inserting.
                imbNuevo_Click(Nothing, Nothing)
            End If
            If (Request.QueryString("id") <> "") Then
                a_int_idRegistroSeleccionado = Request.QueryString("id")
                griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")
                griPrincipal.a_str_filtro = "id=" & Request.QueryString("id")
                griPrincipal.a_int_indiceSeleccionado = 0
                s_mostrarTab(m_str_tabla)
            End If
            If (web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "") Then
                If (griPrincipal.a_str_filtro <> "") Then
                    griPrincipal.a_str_filtro &= " and "
                End If
                ' A registered filter is combined with any id filter using " and ", so both limit
                ' the grid.
                griPrincipal.a_str_filtro &= web.f_str_filtroRegistrado(Request.QueryString("qry"))
            End If
        End Sub

        ''' <summary>
        ''' The state is set before the reset. This is a postback, so s_estadoInicial does not
        ''' overwrite it, and the form stays in duplicate mode.
        ''' </summary>
        Protected Sub imbDuplicar_Click(sender As Object, e As ImageClickEventArgs) Handles imbDuplicar.Click
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Duplicar
            s_estadoInicial()
            m_obj_formulario.Focus()
            s_llenarInformacion()
        End Sub

#End Region

    End Class
End Namespace
