' Runs a maintenance page for catalog equipment records. It pairs a paged grid, a tabbed set of
' user controls and an information panel. PreInit picks the vertical or horizontal master page
' from a stored preference. Init takes the page file name from the request path and uses it to
' look up the tab sections, load them into a MultiView and register scripts. Load applies the
' button permissions, reads query-string parameters and binds the grid. The selected record id
' lives in ViewState and drives the tab rebinding, toolbar links, info panel and delete
' confirmation, while s_estadoInicial zeroes it and puts the form back to its base state.
Imports System.Resources
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports controles
Imports capadatos.samm_datos
Imports samm_logica
Imports capadatos

Namespace samm_web
Partial Class frm_cat_catalogo_equipo
    Inherits FormularioASPX

    ''' <summary>
    ''' Built by s_crearViews with one View per tab section, and rebuilt on every request because
    ''' dynamically created controls are not recreated by the framework. It is only created when the
    ''' tab lookup returns a row.
    ''' </summary>
    Private m_mvw As MultiView
    ''' <summary>
    ''' The section control whose name equals m_str_tabla. The page reads its form state, filter,
    ''' selected id and uid, sets its permission flags, and listens to its ActualizaGrilla event.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    ''' <summary>
    ''' The page file name without ".aspx", for example "frm_cat_catalogo_equipo" for a request
    ''' ending in "frm_cat_catalogo_equipo.aspx". It serves as the tab lookup key, the form control
    ''' id, the view suffix and the table parameter in popups and links.
    ''' </summary>
    Private m_str_tabla As String
    ''' <summary>
    ''' Set on every request by s_inicializarBotones from the "eliminar" permission, since a plain
    ''' field does not survive postbacks. s_seleccionarItemGrilla reads it.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean

    ''' <summary>
    ''' Kept in ViewState so the selection survives postbacks; 0 means no record is selected. Before
    ''' anything is stored, the getter returns Nothing, which the implicit conversion to Integer
    ''' turns into 0.
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado As Integer
        Get
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property

    ''' <summary>
    ''' Runs before ViewState is loaded, so the dynamic views created here can take part in
    ''' ViewState and postback events. m_str_tabla must be computed before s_inicializarControles,
    ''' which reads it.
    ''' </summary>
    Protected Sub Page_Init(sender As Object, e As EventArgs) Handles Me.Init
        'Registra el archivo de JavaScript
        If IsPostBack = False Then
            'Registra el archivo de JavaScript        
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "catalogoEquipo", "../../js/catalogo/catalogoEquipo.js?" & Aplicacion.f_str_version())
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "local", "../../js/Bodega/Localizacion.js?" & Aplicacion.f_str_version())
        End If
        Dim arr_dirListaSegmentos() As String
        ' The last element after splitting on "/" is the page file name.
        arr_dirListaSegmentos = Request.Path.Split("/")
        'Usado para crear los tabs dinámicamente.
        m_str_tabla = Split(arr_dirListaSegmentos(arr_dirListaSegmentos.Length - 1), ".aspx")(0)
        s_inicializarControles()
        ' Lets the toolbar handler s_accionBarra, which uses Me.popup, show its content in the
        ' same popup control used for delete confirmation.
        Me.popup = popupInterno
    End Sub

    ''' <summary>
    ''' Button permissions are applied on every request. On the first request only, URL parameters
    ''' set the grid filter and selection before the first bind.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Must run on postbacks too, because it sets m_bln_puedeEliminar and the form's permission
        ' flags, which are not persisted.
        s_inicializarBotones()
        If IsPostBack = False Then
            s_parametrosURL()
            ' e is Nothing, so s_enlazarGrilla uses griPrincipal.a_str_filtro, which
            ' s_parametrosURL may have just set.
            s_enlazarGrilla(sender, Nothing)
            If Request.QueryString("id") <> "" Then
                ' The id arrives as a string in CommandArgument, and s_seleccionarItemGrilla
                ' converts it with CInt.
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
            End If
        End If
    End Sub

    ''' <summary>
    ''' The toolbar sends a CommandEventArgs whose argument is a "|"-separated command string;
    ''' s_accionBarra reads its second element.
    ''' </summary>
    Protected Sub barraHerramientas_AccionBarra(sender As Object, e As EventArgs) Handles barraHerramientas.AccionBarra
        Dim arg As CommandEventArgs = CType(e, CommandEventArgs)
        s_accionBarra(CStr(arg.CommandArgument))
    End Sub

    ''' <summary>
    ''' Acts as a toggle. In search mode a click runs the search with the form's filter; otherwise
    ''' the click switches the form into search mode and clears the selection.
    ''' </summary>
    Protected Sub imbBuscar_Click(sender As Object, e As ImageClickEventArgs) Handles imbBuscar.Click
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then
            s_estadoInicial()
            ' The selection is reset before rebinding, and the "ActualizaGrilla" command name
            ' makes s_enlazarGrilla use the argument as the new filter.
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro()))
            m_obj_formulario.Focus()
        Else
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda
            ' Zeroed before s_llenarInformacion so the info panel is built for no record.
            a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
            s_estadoInicial()
        End If
    End Sub

    Protected Sub imbNuevo_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        '<s_estadoInicial> Remueve las selecciones de la grilla
        's_mostrarTab hace visible el primer tab
        s_estadoInicial()
        m_obj_formulario.Focus()
        ' Set after s_estadoInicial on purpose. On a first request, such as ?nuevo=1 arriving
        ' through s_parametrosURL, s_estadoInicial forces Busqueda, and only this later assignment
        ' leaves the form in Nuevo.
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Nuevo
        s_llenarInformacion()
    End Sub

    ''' <summary>
    ''' Does not delete anything itself. It opens a confirmation popup with the parameter
    ''' "eliminar|message|table|id"; the deletion happens in popup_aceptar when the popup reports
    ''' aceptarConfirmar with the argument "eliminar".
    ''' </summary>
    Protected Sub imbEliminar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        popupInterno.a_str_parametro = "eliminar|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True
        ' Refreshes the master's upp_barra UpdatePanel so the popup change is re-rendered during a
        ' partial postback.
        CType(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    ''' <summary>
    ''' Writes the opposite of the current layout. If the layout is horizontal now, it stores "1",
    ''' which PreInit maps to the vertical master; otherwise it stores "0", which maps to
    ''' horizontal.
    ''' </summary>
    Protected Sub imbGirar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        Dim cook As HttpCookie
        If web.f_bol_formularioHorizontal() Then
            cook = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            cook = New HttpCookie("samm_disposicionPantalla", "0")
        End If
        cook.Expires = DateTime.Now.AddYears(100)
        Me.Response.Cookies.Add(cook)
        ' The master page can only be changed in PreInit, so the page redirects to its own URL and
        ' PreInit applies the new preference on a fresh request.
        Me.Response.Redirect(Me.Request.RawUrl)
    End Sub

    'NOTA - El método <Page_PreInit> se llama antes de <Page_Init> y evita que se rompan 
    'los eventos. 'Ver:          
    'Error al cambiar de vertical a horizontal: 
    'http://stackoverflow.com/questions/11618098/book-article-to-learn-asp-net-life-cycle
    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As EventArgs) Handles Me.PreInit
        ' An empty preference or "1" selects the vertical master, and any other non-empty value
        ' selects the horizontal one.
        If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" Then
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
    ''' Event-handler overload that unwraps CommandArgument, the section name without the "svw_"
    ''' prefix, and calls the string overload.
    ''' </summary>
    Protected Sub s_mostrarTab(sender As Object, e As System.EventArgs)
        Dim arg As CommandEventArgs = CType(e, CommandEventArgs)
        s_mostrarTab(CStr(arg.CommandArgument))
    End Sub

    ''' <summary>
    ''' Central selection routine used by grid clicks, the ?id= parameter, saves and single-result
    ''' searches. It stores the id, then rebuilds everything that depends on it: toolbar links, the
    ''' active tab, the info panel, tab links, and the delete and print buttons.
    ''' </summary>
    Protected Sub s_seleccionarItemGrilla(sender As Object, e As EventArgs)
        Dim arg As CommandEventArgs = CType(e, CommandEventArgs)
        a_int_idRegistroSeleccionado = CInt(arg.CommandArgument)
        ' Builds "|"-separated entries of "name,querystring". For id 42 it begins
        ' "verEquipos,ce=42|serializar,bod=42|archivos,t=arc&tab=...&id=42", and the whole string
        ' ends with a trailing "|".
        barraHerramientas.a_str_parametrosLink = "verEquipos,ce=" & a_int_idRegistroSeleccionado & "|serializar,bod=" & a_int_idRegistroSeleccionado & "|archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado & "|precios,t=pre&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado & "|comodin,id=" & a_int_idRegistroSeleccionado & "|"
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)
        'Se quita el prefijo <svw_> que contiene el nombre de las vistas
        s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
        s_llenarInformacion()
        m_obj_formulario.Focus()
        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)
        If m_bln_puedeEliminar Then
            ' Delete is enabled only with the permission and when
            ' Aplicacion.f_bln_registroPorDefecto is false for the form's uid. A Nothing uid is
            ' passed as an empty string.
            CType(imbEliminar, System.Web.UI.WebControls.ImageButton).Enabled = Not Aplicacion.f_bln_registroPorDefecto((IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid)))
        Else
            CType(imbEliminar, System.Web.UI.WebControls.ImageButton).Enabled = False
        End If
        ' Replaces the first-request print script with one that adds &id= for the selected record.
        CType(imbImprimir, System.Web.UI.WebControls.ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp',null,null,'&id=" & a_int_idRegistroSeleccionado & "');return false;"
        'Actualiza el panel de botones
        CType(Me.Page.Master.FindControl("upp_botones"), UpdatePanel).Update()
        'Actualiza el panel de barra
        CType(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    ''' <summary>
    ''' Sorting clears the selection, so no row index from the previous order stays highlighted.
    ''' </summary>
    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As EventArgs) Handles griPrincipal.Ordenar
        s_estadoInicial()
    End Sub

    ''' <summary>
    ''' Paging clears the selection for the same reason as sorting.
    ''' </summary>
    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()
    End Sub

    ''' <summary>
    ''' Each permission is checked against the page file name, computed from the path the same way
    ''' as m_str_tabla, for the role returned by web.f_str_rolActual.
    ''' </summary>
    Public Sub s_inicializarBotones()
        Dim perm As New Seguridad
        perm.s_setPermisos(web.f_str_rolActual())
        m_bln_puedeEliminar = perm.f_bln_tienePermiso(Split(Me.Request.Path.Split("/")(Me.Request.Path.Split("/").Length - 1), ".aspx")(0), "eliminar")
        CType(imbImprimir, System.Web.UI.WebControls.ImageButton).Enabled = perm.f_bln_tienePermiso(Split(Me.Request.Path.Split("/")(Me.Request.Path.Split("/").Length - 1), ".aspx")(0), "imprimir")
        CType(imbExportar, System.Web.UI.WebControls.ImageButton).Enabled = perm.f_bln_tienePermiso(Split(Me.Request.Path.Split("/")(Me.Request.Path.Split("/").Length - 1), ".aspx")(0), "exportar")
        CType(imbDuplicar, System.Web.UI.WebControls.WebControl).ToolTip = web.f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        CType(imbBuscar, System.Web.UI.WebControls.ImageButton).Enabled = perm.f_bln_tienePermiso(Split(Me.Request.Path.Split("/")(Me.Request.Path.Split("/").Length - 1), ".aspx")(0), "buscar")
        'Si el usuario puede Buscar, crear o editar en una página, los controles <ormulario> 
        'deben tener la posibilidad de buscar, crear o editar
        m_obj_formulario.a_bln_puedeBuscar = CType(imbBuscar, System.Web.UI.WebControls.ImageButton).Enabled
        ' The generic print script is set only on the first request. On postbacks the existing
        ' OnClientClick, possibly the per-record version from s_seleccionarItemGrilla, is kept.
        If IsPostBack = False Then
            CType(imbImprimir, System.Web.UI.WebControls.ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"
        End If
        ' Three cases decide the create buttons. In a leaf company the permissions apply. For a
        ' multi-company table outside a leaf company, New and Duplicate are disabled. In any other
        ' case the permissions apply again.
        If web.f_bln_empresaActualEsHoja() Then
            'Si la empresa se puede editar y el usuario tiene permiso 
            CType(imbNuevo, System.Web.UI.WebControls.ImageButton).Enabled = perm.f_bln_tienePermiso(Split(Me.Request.Path.Split("/")(Me.Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
            CType(imbCompartir, System.Web.UI.WebControls.ImageButton).Enabled = perm.f_bln_tienePermiso(Split(Me.Request.Path.Split("/")(Me.Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
            CType(imbDuplicar, System.Web.UI.WebControls.ImageButton).Enabled = perm.f_bln_tienePermiso(Split(Me.Request.Path.Split("/")(Me.Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")
        ElseIf Aplicacion.f_bol_tablaMultiempresa("cat_catalogo.equipo") Then
            'Si es multiempresa, no se puede crear en otra empresa diferente a la cual se está trabajando.
            CType(imbNuevo, System.Web.UI.WebControls.ImageButton).Enabled = False
            ' imbCompartir is left untouched in this branch.
            CType(imbDuplicar, System.Web.UI.WebControls.ImageButton).Enabled = False
        Else
            'Si es parametrizable, se puede crear en cualquier empresa.        
            CType(imbNuevo, System.Web.UI.WebControls.ImageButton).Enabled = perm.f_bln_tienePermiso(Split(Me.Request.Path.Split("/")(Me.Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
            CType(imbCompartir, System.Web.UI.WebControls.ImageButton).Enabled = perm.f_bln_tienePermiso(Split(Me.Request.Path.Split("/")(Me.Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
            CType(imbDuplicar, System.Web.UI.WebControls.ImageButton).Enabled = perm.f_bln_tienePermiso(Split(Me.Request.Path.Split("/")(Me.Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")
        End If
        'Si puede crear, entonces el formulario de la página puede crear
        m_obj_formulario.a_bln_puedeCrear = CType(imbNuevo, System.Web.UI.WebControls.ImageButton).Enabled
        CType(imbCompartir, System.Web.UI.WebControls.ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"
        'Si puede editar, entonces el formulario puede editar
        m_obj_formulario.a_bln_puedeEditar = perm.f_bln_tienePermiso(Split(Me.Request.Path.Split("/")(Me.Request.Path.Split("/").Length - 1), ".aspx")(0), "editar")
        'Cambia la imagen del botón para que muestre el otro formato.
        If web.f_bol_formularioHorizontal() Then
            ' The image shows the layout the button switches to, not the current one.
            CType(imbGirar, Image).ImageUrl = "~/images/botones/girarV.gif"
        Else
            CType(imbGirar, Image).ImageUrl = "~/images/botones/girarH.gif"
        End If
        ' asigna la página de ayuda al botón 
        CType(imbAyuda, System.Web.UI.WebControls.ImageButton).OnClientClick = "window.open('" & web.f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & Me.Request.Path.Split("/")(Me.Request.Path.Split("/").Length - 1).Split("?")(0) & " ','_blank','');return false;"
        CType(imbColumnas, System.Web.UI.WebControls.ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"
    End Sub

    ''' <summary>
    ''' Order matters here. s_crearViews sets m_mvw and m_obj_formulario, which every later step
    ''' uses, and the MultiView must be in the control tree during Init.
    ''' </summary>
    Public Sub s_inicializarControles()
        s_crearViews()
        'Se llena información antes de que inicialice el valor de <a_int_idRegistroSeleccionado>
        s_llenarInformacion()
        ' The MultiView is placed inside the cph_general placeholder of the master's form.
        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)
        'Los tabs se habilitan al seleccionar un item de la grilla
        Tabs.s_enlazar()
        barraHerramientas.s_enlazar(False)
        ' On postbacks the selection and form state come from ViewState, so the reset runs only on
        ' the first request.
        If IsPostBack = False Then
            s_estadoInicial()
        End If

    End Sub

    ''' <summary>
    ''' Renders two tables to plain HTML and hands each one, with the table name and selected id, to
    ''' an info control. infPrincipal receives the desktop table, and InformacionMovil receives the
    ''' mobile table only when a record is selected.
    ''' </summary>
    Public Sub s_llenarInformacion()
        infPrincipal.a_str_textoHtml = web.f_str_controlToHtmlPlano(f_tbl_Informacion(), False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()
        If a_int_idRegistroSeleccionado > 0 Then
            InformacionMovil.a_str_textoHtml = web.f_str_controlToHtmlPlano(f_tbl_InformacionMovil(), False)
            InformacionMovil.a_str_tabla = m_str_tabla
            InformacionMovil.a_int_id = a_int_idRegistroSeleccionado
            InformacionMovil.s_eligeTabla()
        Else
            InformacionMovil.a_str_textoHtml = ""
            InformacionMovil.a_str_tabla = m_str_tabla
            InformacionMovil.a_int_id = a_int_idRegistroSeleccionado
            InformacionMovil.s_eligeTabla()
        End If
    End Sub

    ''' <summary>
    ''' Builds the mobile summary. The first row holds the name and code cells; in the vertical
    ''' layout it also holds the equipment count and is closed by s_infoTEquiposMovil, which starts
    ''' a second row with the version count. The inventory cell, when present, goes into whichever
    ''' row is current.
    ''' </summary>
    Public Function f_tbl_InformacionMovil() As System.Web.UI.WebControls.Table
        Dim tbl As New System.Web.UI.WebControls.Table
        Dim tr As New System.Web.UI.WebControls.TableRow
        Dim td As System.Web.UI.WebControls.TableCell
        Dim lbl_dato, lbl_etiqueta As System.Web.UI.WebControls.Label
        ' Loads the data for the selected id for the current user, so the name and code shown
        ' match a_int_idRegistroSeleccionado.
        Dim obj_Data As New samm_datos.cat_catalogo_equipo(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)

        td = New System.Web.UI.WebControls.TableCell
        lbl_dato = New System.Web.UI.WebControls.Label
        lbl_etiqueta = New System.Web.UI.WebControls.Label

        lbl_dato.CssClass = "lbl_textoInformacion"
        lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
        lbl_etiqueta.Text = Resources.res_metadata.cat_catalogo_equipo_catalogo_equipo & ": "
        lbl_dato.Text = obj_Data.a_str_catalogo_equipo
        td.Controls.Add(lbl_etiqueta)
        td.Controls.Add(New System.Web.UI.LiteralControl("<br/>"))
        td.Controls.Add(lbl_dato)
        tr.Controls.Add(td)

        td = New System.Web.UI.WebControls.TableCell
        lbl_dato = New System.Web.UI.WebControls.Label
        lbl_etiqueta = New System.Web.UI.WebControls.Label

        lbl_dato.CssClass = "lbl_textoInformacion"
        lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
        lbl_etiqueta.Text = Resources.res_metadata.cat_catalogo_catalogo_codigo & ": "
        lbl_dato.Text = obj_Data.a_str_catalogo_codigo
        td.Controls.Add(lbl_etiqueta)
        td.Controls.Add(New System.Web.UI.LiteralControl("<br/>"))
        td.Controls.Add(lbl_dato)
        tr.Controls.Add(td)

        td = New System.Web.UI.WebControls.TableCell

        If Not web.f_bol_formularioHorizontal() Then
            ' Passed ByRef, so after the call tr and td refer to the new second row and its
            ' version cell, and the first row is already in tbl.
            s_infoTEquiposMovil(tbl, tr, td, obj_Data)
            tr.Controls.Add(td)

        End If

        ' Only a saved record can have inventory. An empty result from f_str_obtenerInventario
        ' means no cell is added.
        If a_int_idRegistroSeleccionado > 0 Then
            'Optimización: Si no existe en la tabla de <cat_catalogo_equipo> no cuenta la información del inventario porque no existe.
            'Búsqueda rápida que no aumenta los registros que se procesan en el método <f_str_obtenerInventario>
            td = New System.Web.UI.WebControls.TableCell
            td.Controls.Add(New System.Web.UI.LiteralControl("<br/>"))
            lbl_dato = New System.Web.UI.WebControls.Label
            lbl_dato.Text = (f_str_obtenerInventario(a_int_idRegistroSeleccionado))
            If lbl_dato.Text <> String.Empty Then
                lbl_etiqueta = New System.Web.UI.WebControls.Label
                lbl_dato.CssClass = "lbl_textoInformacion"
                lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
                lbl_etiqueta.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cat", "infoInventario") & ": "
                td.Controls.Add(lbl_etiqueta)
                td.Controls.Add(New System.Web.UI.LiteralControl("<br/>"))
                td.Controls.Add(lbl_dato)
                tr.Controls.Add(td)

            End If
        End If

        ' Adds the row that is current now: the only row in the horizontal layout, or the second
        ' row in the vertical layout.
        tbl.Controls.Add(tr)
        Return tbl

    End Function

    ''' <summary>
    ''' Finishes the first row with the equipment count, appends it to the table, then starts a new
    ''' row and cell for the version count. It returns them through the ByRef parameters so the
    ''' caller keeps filling that second row.
    ''' </summary>
    Public Sub s_infoTEquiposMovil(ByRef table As System.Web.UI.WebControls.Table, ByRef tr As System.Web.UI.WebControls.TableRow, ByRef td As System.Web.UI.WebControls.TableCell, t_obj As samm_datos.cat_catalogo_equipo)

        Dim lbl_datotbl, lbl_etiquetatbl As System.Web.UI.WebControls.Label
        ''** Tabla de Equipos (equ_equipo)
        Dim dt_tbl As DataTable

        ' tabla de informacion
        lbl_datotbl = New System.Web.UI.WebControls.Label
        lbl_etiquetatbl = New System.Web.UI.WebControls.Label
        lbl_datotbl.CssClass = "lbl_textoInformacion"
        lbl_etiquetatbl.CssClass = "lbl_etiquetaInformacion"
        lbl_etiquetatbl.Text = Resources.res_metadata.equ_equipo_equipo & "s: "
        ' f_int_numeroEquipos returns 0 for an id of 0 or less, for no rows and for a null count;
        ' the integer is converted to text implicitly.
        lbl_datotbl.Text = f_int_numeroEquipos(t_obj.a_int_id)
        td.Controls.Add(lbl_etiquetatbl)
        td.Controls.Add(New System.Web.UI.LiteralControl("<br/>"))
        td.Controls.Add(lbl_datotbl)
        tr.Controls.Add(td)
        table.Controls.Add(tr)
        tr = New System.Web.UI.WebControls.TableRow
        td = New System.Web.UI.WebControls.TableCell
        lbl_datotbl = New System.Web.UI.WebControls.Label
        lbl_etiquetatbl = New System.Web.UI.WebControls.Label
        lbl_datotbl.CssClass = "lbl_textoInformacion"
        lbl_etiquetatbl.CssClass = "lbl_etiquetaInformacion"
        lbl_etiquetatbl.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cat", "numeroVersiones") & ": "
        ' The version count is the number of rows returned for a_int_idRegistroSeleccionado, not
        ' for t_obj.a_int_id.
        dt_tbl = cat_versionEquipo.f_dttcat_versionEquipos("[id_catalogo.equipo]=" & a_int_idRegistroSeleccionado, "", "id", "")
        lbl_datotbl.Text = dt_tbl.Rows.Count
        td.Controls.Add(lbl_etiquetatbl)
        td.Controls.Add(New System.Web.UI.LiteralControl("<br/>"))
        td.Controls.Add(lbl_datotbl)
        tr.Controls.Add(td)
    End Sub

    ''' <summary>
    ''' Builds the desktop summary. In the vertical layout a single cell stacks the name, code,
    ''' equipment and version counts and the inventory. In the horizontal layout the counts move to
    ''' a second cell in the same row, so they appear exactly once in either layout.
    ''' </summary>
    Public Function f_tbl_Informacion() As System.Web.UI.WebControls.Table
        Dim tbl As New System.Web.UI.WebControls.Table
        Dim tr As New System.Web.UI.WebControls.TableRow
        Dim td As System.Web.UI.WebControls.TableCell
        Dim lbl_dato, lbl_etiqueta As System.Web.UI.WebControls.Label
        Dim obj_Data As New samm_datos.cat_catalogo_equipo(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)

        td = New System.Web.UI.WebControls.TableCell

        td.Controls.Add(New System.Web.UI.LiteralControl("<br/>"))

        lbl_dato = New System.Web.UI.WebControls.Label
        lbl_etiqueta = New System.Web.UI.WebControls.Label
        lbl_dato.CssClass = "lbl_textoInformacion"
        lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
        lbl_etiqueta.Text = Resources.res_metadata.cat_catalogo_equipo_catalogo_equipo & ": "
        lbl_dato.Text = obj_Data.a_str_catalogo_equipo
        td.Controls.Add(lbl_etiqueta)
        td.Controls.Add(New System.Web.UI.LiteralControl("<br/>"))
        td.Controls.Add(lbl_dato)
        td.Controls.Add(New System.Web.UI.LiteralControl("<br/>"))

        lbl_dato = New System.Web.UI.WebControls.Label
        lbl_etiqueta = New System.Web.UI.WebControls.Label
        lbl_dato.CssClass = "lbl_textoInformacion"
        lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
        lbl_etiqueta.Text = Resources.res_metadata.cat_catalogo_catalogo_codigo & ": "
        lbl_dato.Text = obj_Data.a_str_catalogo_codigo
        td.Controls.Add(lbl_etiqueta)
        td.Controls.Add(New System.Web.UI.LiteralControl("<br/>"))
        td.Controls.Add(lbl_dato)

        If Not web.f_bol_formularioHorizontal() Then
            s_infoTEquipos(td, obj_Data)
        End If

        ' Inventory is looked up only for a saved record, and the label is added only when the
        ' lookup returns text.
        If a_int_idRegistroSeleccionado > 0 Then
            'Optimización: Si no existe en la tabla de <cat_catalogo_equipo> no cuenta la información del inventario porque no existe.
            'Búsqueda rápida que no aumenta los registros que se procesan en el método <f_str_obtenerInventario>
            td.Controls.Add(New System.Web.UI.LiteralControl("<br/>"))
            lbl_dato = New System.Web.UI.WebControls.Label
            lbl_dato.Text = (f_str_obtenerInventario(a_int_idRegistroSeleccionado))
            If lbl_dato.Text <> String.Empty Then
                lbl_etiqueta = New System.Web.UI.WebControls.Label
                lbl_dato.CssClass = "lbl_textoInformacion"
                lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
                lbl_etiqueta.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cat", "infoInventario") & ": "
                td.Controls.Add(lbl_etiqueta)
                td.Controls.Add(New System.Web.UI.LiteralControl("<br/>"))
                td.Controls.Add(lbl_dato)
            End If
        End If

        tr.Controls.Add(td)

        ' Mirrors the vertical-layout branch above, so the counts are never added twice.
        If web.f_bol_formularioHorizontal() Then
            td = New System.Web.UI.WebControls.TableCell
            s_infoTEquipos(td, obj_Data)
            tr.Controls.Add(td)
        End If

        tbl.Controls.Add(tr)

        Return tbl
    End Function

    ''' <summary>
    ''' Appends the equipment count and the version count to an existing cell, with line breaks
    ''' between the label and value pairs.
    ''' </summary>
    Public Sub s_infoTEquipos(ByRef td As System.Web.UI.WebControls.TableCell, t_obj As samm_datos.cat_catalogo_equipo)

        td.Controls.Add(New System.Web.UI.LiteralControl("<br/>"))

        Dim lbl_dato, lbl_etiqueta As System.Web.UI.WebControls.Label
        '*************************************************
        '** Tabla de Equipos (equ_equipo)
        '*************************************************
        Dim dt_tbl As DataTable

        lbl_dato = New System.Web.UI.WebControls.Label
        lbl_etiqueta = New System.Web.UI.WebControls.Label
        lbl_dato.CssClass = "lbl_textoInformacion"
        lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
        lbl_etiqueta.Text = Resources.res_metadata.equ_equipo_equipo & "s: "
        lbl_dato.Text = f_int_numeroEquipos(t_obj.a_int_id)
        td.Controls.Add(lbl_etiqueta)
        td.Controls.Add(New System.Web.UI.LiteralControl("<br/>"))
        td.Controls.Add(lbl_dato)
        td.Controls.Add(New System.Web.UI.LiteralControl("<br/>"))

        lbl_dato = New System.Web.UI.WebControls.Label
        lbl_etiqueta = New System.Web.UI.WebControls.Label
        lbl_dato.CssClass = "lbl_textoInformacion"
        lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
        lbl_etiqueta.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cat", "numeroVersiones") & ": "
        ' Counts the version rows whose catalog reference equals the selected id.
        dt_tbl = cat_versionEquipo.f_dttcat_versionEquipos("[id_catalogo.equipo]=" & a_int_idRegistroSeleccionado, "", "id", "")
        lbl_dato.Text = dt_tbl.Rows.Count
        td.Controls.Add(lbl_etiqueta)
        td.Controls.Add(New System.Web.UI.LiteralControl("<br/>"))
        td.Controls.Add(lbl_dato)
    End Sub

    ''' <summary>
    ''' Activates the view "svw_" + name, finds the control with that same id inside it, and calls
    ''' its public s_enlazar by reflection with the selected id. Every section control must expose
    ''' that method.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
        Dim m_mth As Reflection.MethodInfo
        m_mvw.SetActiveView(CType(m_mvw.FindControl("svw_" & p_str_nombreControl), View))
        ' Determina el control del MultiView que debe mostrarse
        Dim m_obj_control As Object = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        m_mth = m_obj_control.GetType.GetMethod("s_enlazar")
        Try
            m_mth.Invoke(m_obj_control, New Object() {a_int_idRegistroSeleccionado})
        Catch ex As Exception
            ' MethodInfo.Invoke wraps exceptions from the called method in a
            ' TargetInvocationException, so the inner exception's message and object are surfaced
            ' when present.
            Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try

    End Sub

    ''' <summary>
    ''' Reads the tab definition from gui_funcionalidad. The type-3 row named after the page gives a
    ''' menu id, and the type-1 rows under it, ordered by "orden", become one View each. The section
    ''' named like the page is the editable form; every other section loads from ~/controles/cat/.
    ''' </summary>
    Public Sub s_crearViews()
        Dim m_tbl_tabs As DataTable
        Dim m_int_idSubmenu As Integer
        Dim m_tbl_seccionesTabs As DataTable
        Dim m_mvw_seccion As View
        Dim m_int_indice As Integer
        Dim m_str_nombreControl As String
        Dim m_ctl_control As Control
        Dim m_tbl_tab As Table
        Dim m_tr_tabs As TableRow
        Dim m_td_tabs As TableCell
        Dim m_img_pieReja As Image

        ' Single quotes are doubled so the page name stays one SQL literal; for example, O'x
        ' becomes 'O''x'.
        m_tbl_tabs = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=3 and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")
        'La consulta <m_tbl_tabs> debe retornar un único valor. El id del menú
        If m_tbl_tabs.Rows.Count > 0 Then
            '** Recorrer cada menú 
            'Optimizado con m_dtr.Rows(0)("id")
            m_int_idSubmenu = CInt(m_tbl_tabs.Rows(0)("id"))
            ' The "orden" ordering fixes the view indexes, so index 0 is the first section.
            m_tbl_seccionesTabs = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=1 and id_funcionalidad=" & m_int_idSubmenu,
                         "orden", "", "")
            ' La instrucción Imports system.web.ui
            ' permite al IntelliSense reconocer las propiedades y métodos de los controles
            ' dinámicamente creados en memoria.

            ' Crea un elemento MultiView en memoria y le establece el identificador
            m_mvw = New MultiView

            ' Para cada registro (sección de tabs)
            'm_int_indice = orden de la sección
            m_int_indice = 0
            For Each m_dtr As DataRow In m_tbl_seccionesTabs.Rows
                ' Crea una vista (View) en memoria y le establece el identificador
                m_mvw_seccion = New View
                ' The view id is "svw_" plus the section name, which s_mostrarTab and
                ' s_seleccionarItemGrilla rely on.
                m_mvw_seccion.ID = "svw_" & m_dtr("nombreControl")
                ' Crea una tabla y le establece algunas propiedades
                m_tbl_tab = New Table
                m_tbl_tab.CellPadding = 0
                m_tbl_tab.CellSpacing = 0
                m_tbl_tab.Width = New Unit(100, UnitType.Percentage)
                ' Crea una instancia más en el control heredado del tipo "formularioCabeceraFijaASCX"
                m_tr_tabs = New TableRow

                ' Crea una celda de la tabla 
                ' que contiene la instancia del control de usuario heredado del tipo "formularioCabeceraFijaASCX"
                ' y la agrega a la fila creada en los pasos anteriores
                m_td_tabs = New TableCell
                ' Spans the three cells of the footer row built below.
                m_td_tabs.ColumnSpan = 3
                m_td_tabs.CssClass = "tbl_marcoFormulario"

                If m_dtr("nombreControl") <> m_str_tabla Then
                    ' Carga un control de usuario (hereda de <formularioCabeceraFijaASCX>)
                    m_str_nombreControl = CStr(m_dtr("nombreControl"))
                    m_ctl_control = LoadControl("~/controles/cat/" & m_str_nombreControl & ".ascx")
                Else
                    m_str_nombreControl = m_str_tabla
                    ' Determina donde se encuentra el formulario, basado en el nombre del control con el que se creó la tabla en la base de datos
                    If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" Then
                        If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                            ' Carga un control de usuario (hereda de <formularioCabeceraFijaASCX>)
                            m_ctl_control = LoadControl("~/controles/formsH/" & m_str_nombreControl & ".ascx")
                        Else
                            ' Carga un control de usuario (hereda de <formularioCabeceraFijaASCX>)
                            m_ctl_control = LoadControl("~/controles/formsV/" & m_str_nombreControl & ".ascx")
                        End If
                    Else
                        ' Carga un control de usuario (hereda de <formularioCabeceraFijaASCX>)
                        m_ctl_control = LoadControl("~/controles/formsV/" & m_str_nombreControl & ".ascx")
                    End If

                    m_obj_formulario = m_ctl_control
                    ' Wired on every request, because event handlers on dynamic controls are not
                    ' persisted. Saves and searches in the form reach s_enlazarGrilla through this
                    ' handler.
                    AddHandler CType(m_ctl_control, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla


                End If

                ' Determina el identificador del control heredado del tipo "formularioCabeceraFijaASCX"
                ' Asigna el identificador que tiene guardado la tabla
                m_ctl_control.ID = m_str_nombreControl

                m_td_tabs.Controls.Add(m_ctl_control)
                m_tr_tabs.Controls.Add(m_td_tabs)
                m_tbl_tab.Controls.Add(m_tr_tabs)

                'Dibuja la reja del borde
                'Crea una instancia más en el control heredado del tabla
                m_tr_tabs = New TableRow
                ' Crea una celda de la tabla que contiene la imagen del borde izquierdo superior de la tabla
                ' la agrega a la fila creada en los pasos anteriores
                m_td_tabs = New TableCell
                m_img_pieReja = New Image
                m_img_pieReja.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                m_td_tabs.Controls.Add(m_img_pieReja)
                m_td_tabs.HorizontalAlign = HorizontalAlign.Left
                m_td_tabs.Width = New Unit(8, UnitType.Pixel)
                m_tr_tabs.Controls.Add(m_td_tabs)

                ' Crea una celda de la tabla que no contiene nada)
                ' la agrega a la fila creada en los pasos anteriores
                m_td_tabs = New TableCell
                m_td_tabs.CssClass = "td_pieFormulario"
                m_tr_tabs.Controls.Add(m_td_tabs)

                ' Crea una celda de la tabla que contiene la imagen del borde derecho superior de la tabla
                ' la agrega a la fila creada en los pasos anteriores
                m_td_tabs = New TableCell
                m_img_pieReja = New Image
                m_img_pieReja.ImageUrl = "../../images/interfaz/pieFormDer.png"
                m_td_tabs.Controls.Add(m_img_pieReja)
                m_td_tabs.HorizontalAlign = HorizontalAlign.Right
                m_td_tabs.Width = New Unit(8, UnitType.Pixel)
                m_tr_tabs.Controls.Add(m_td_tabs)
                m_tbl_tab.Controls.Add(m_tr_tabs)

                ' Agrega el elemento Table (con la reja incluida) a la vista (View)
                m_mvw_seccion.Controls.Add(m_tbl_tab)
                ' Agrega el elemento View al multiview
                m_mvw.Views.Add(m_mvw_seccion)
                m_int_indice = m_int_indice + 1

            Next

            ' Starts on the first section. The fixed MultiView id keeps the generated child ids
            ' the same across postbacks.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"

        End If
    End Sub


    ''' <summary>
    ''' Takes the filter from one of three sources: the argument of "ActualizaGrilla", the grid's
    ''' current filter after "guardarregistro" (which also selects the saved record), or the grid's
    ''' filter in every other case. It then updates the export link, sets the total count, binds the
    ''' rows and auto-selects a single result.
    ''' </summary>
    Sub s_enlazarGrilla(sender As Object, e As System.EventArgs)
        Dim m_dtt_datosGrilla As DataTable
        Dim m_str_filtro As String = ""


        If e IsNot Nothing AndAlso TypeOf (e) Is CommandEventArgs Then
            If CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                m_str_filtro = CStr(CType(e, CommandEventArgs).CommandArgument)

            ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                m_str_filtro = griPrincipal.a_str_filtro

                ' Rows are ordered by fechaModificacion DESC, so when that is the sort column, or
                ' no sort is stored, the record just saved is the first row.
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If


                'Actualiza el valor seleccionado (id) recuperándolo del formulario
                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                ' Selects the saved record using the id the form now holds after saving.
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))


            End If
        Else
            m_str_filtro = griPrincipal.a_str_filtro
        End If


        If m_str_filtro Is Nothing Then
            m_str_filtro = ""
        End If
        ' "'%" and "%'" are replaced before the lone "'", otherwise the single-quote replacement
        ' would break those pairs. For example, '%ab%' becomes alt_491abalt_492. The result is
        ' registered and its key is passed as f.
        CType(imbExportar, System.Web.UI.WebControls.ImageButton).OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(m_str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"
        CType(Me.Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

        Dim dt_tbl_In As DataTable
        ' Counts all matching rows for the pager, independent of the row limit applied to the data
        ' query below.
        dt_tbl_In = samm_datos.cat_catalogo_equipo.f_dttcat_catalogo_equipos(m_str_filtro, "1",
                                                                             "count(*) as cuenta",
                                                                             web.f_str_empresaActual("cat_catalogo.equipo"))
        griPrincipal.s_establecerCantidadTotalRegistros(dt_tbl_In.Rows(0)("cuenta"))

        ' Fetches the newest-modified rows first, with a top clause from f_str_topBusquedas
        ' followed by the grid's columns. A company filter is applied only when the table is
        ' multi-company.
        m_dtt_datosGrilla = samm_datos.cat_catalogo_equipo.f_dttcat_catalogo_equipos(m_str_filtro,
                                                    " fechaModificacion DESC ",
                                                    Aplicacion.f_str_topBusquedas(m_str_filtro, griPrincipal.s_obtenerNumeroRegistros()) & web.f_str_columnasGrilla("cat_catalogo.equipo", False, True, False),
                                                    IIf(Aplicacion.f_bol_tablaMultiempresa("cat_catalogo.equipo"), web.f_str_empresaActual(), ""))
        griPrincipal.a_str_filtro = m_str_filtro
        griPrincipal.s_enlazar(m_dtt_datosGrilla, False)
        'Si solo hay un registro y muestra la información
        If m_dtt_datosGrilla.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> enu_estadoFormulario.Nuevo Then
            griPrincipal.a_int_indiceSeleccionado = 0
            'Todo lo que requiera la página de acuerdo al registro seleccionado
            ' que se tiene que programar en el método <s_seleccionarItemGrilla>
            s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", m_dtt_datosGrilla.Rows(0)("id")))
        Else
            s_llenarInformacion()
        End If

    End Sub

    ''' <summary>
    ''' Zeroes the selection in the page, the grid and the form, then shows the form tab, disables
    ''' the record-dependent controls and clears the grid highlight.
    ''' </summary>
    Public Sub s_estadoInicial()
        a_int_idRegistroSeleccionado = 0
        griPrincipal.a_int_valorSeleccionado = 0
        griPrincipal.a_int_indiceSeleccionado = -1
        m_obj_formulario.a_int_idRegistroSeleccionado = 0

        If IsPostBack = False Then
            ' Only the first request forces Busqueda. On postbacks a state set by the caller, such
            ' as Duplicar set just before this call, is kept.
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda
        End If
        ' Shows the form tab, which rebinds it with id 0 through s_enlazar.
        s_mostrarTab(m_str_tabla)
        Tabs.s_inhabilitarLinks()
        CType(imbEliminar, System.Web.UI.WebControls.ImageButton).Enabled = False
        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)
        'Quita la selección de la grilla
        s_removerSeleccionGrilla(griPrincipal)

    End Sub

    ''' <summary>
    ''' The command's second "|" element is both the resource key for the title and the control file
    ''' name. The folder is the first three characters of the URL's parent segment; for example,
    ''' ".../cat/frm_x.aspx" gives "cat", the resource "Resources.res_etiquetas_cat" and the control
    ''' "cat/name.ascx".
    ''' </summary>
    Private Sub s_accionBarra(p_str_comando As String)
        '** aunque no entren parámetros a "mostrar pop-up automático"
        Dim m_str_carpetaImagenEtiqueta As String
        Dim m_res_etiquetas As ResourceManager

        m_str_carpetaImagenEtiqueta = Me.Request.Url.Segments((Request.Url.Segments.Length - 2)).Substring(0, 3)
        m_res_etiquetas = New ResourceManager("Resources.res_etiquetas_" & m_str_carpetaImagenEtiqueta, System.Reflection.Assembly.Load("App_GlobalResources"))
        popup.a_str_titulo = m_res_etiquetas.GetString(p_str_comando.Split("|")(1))
        popup.a_str_control = m_str_carpetaImagenEtiqueta & "/" & p_str_comando.Split("|")(1) & ".ascx"

        ' The title and control are set in any case, but the popup opens only when a record is
        ' selected, with its id as the parameter.
        If a_int_idRegistroSeleccionado > 0 Then
            popup.a_str_parametro = CStr(a_int_idRegistroSeleccionado)
            popup.a_bol_visible = True
        End If

    End Sub


    Protected Sub popup_aceptar(sender As Object, e As System.EventArgs) Handles popupInterno.aceptar
        '** Hay parámetros en <e>
        If Not e Is Nothing AndAlso CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" AndAlso CType(e, CommandEventArgs).CommandArgument = "eliminar" Then
            Dim p_tbl_datos As cat_catalogo_equipo
            Dim p_str_mensaje As String = ""

            ' creo el objeto con los datos correspondientes
            p_tbl_datos = New samm_datos.cat_catalogo_equipo(web.f_int_usuarioActual)
            p_tbl_datos.a_int_id = a_int_idRegistroSeleccionado

            ' modificar en la parte de activar por el desactivar 
            p_tbl_datos.a_bol_active = 0
            'Establecer el valor de active con el valor del parámetro
            p_str_mensaje = p_tbl_datos.f_strActivar(Nothing)
            If p_str_mensaje <> "" Then
                Throw New Exception(p_str_mensaje)
            End If
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda
            ' The grid is rebound with its current filter before s_estadoInicial, so a single
            ' remaining row that gets auto-selected is cleared again right after.
            s_enlazarGrilla(Nothing, Nothing)
            s_estadoInicial()
        End If

    End Sub

    ''' <summary>
    ''' Applies the first-request URL options. nuevo=1 opens a new form, id preselects that record
    ''' and filters to it, t replaces the filter with a subtype filter, and qry appends a registered
    ''' filter with " and ".
    ''' </summary>
    Private Sub s_parametrosURL()
        If Request.QueryString("nuevo") = "1" Then
            imbNuevo_Click(Nothing, Nothing)
        End If
        If Request.QueryString("id") <> "" Then
            a_int_idRegistroSeleccionado = CInt(Request.QueryString("id"))
            griPrincipal.a_int_valorSeleccionado = CInt(Request.QueryString("id"))
            griPrincipal.a_str_filtro = "id=" & CInt(Request.QueryString("id"))
            griPrincipal.a_int_indiceSeleccionado = 0

            s_mostrarTab(m_str_tabla)
        End If
        If (Request.QueryString("t")) <> "" Then
            ' Replaces any id filter set above; for example, ?id=5&t=2 leaves only the subtype
            ' filter for 2. Val turns non-numeric text into 0.
            griPrincipal.a_str_filtro = "[cat_catalogo_equipo_id_subtipoCatalogo]=" & Val(Request.QueryString("t"))
        End If

        If (web.f_str_filtroRegistrado(Request.QueryString("qry"))) <> "" Then
            ' For example, ?id=5&qry=k gives "id=5 and " followed by the filter registered under
            ' k.
            If griPrincipal.a_str_filtro <> "" Then
                griPrincipal.a_str_filtro &= " and "
            End If
            griPrincipal.a_str_filtro &= web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If

    End Sub

    ''' <summary>
    ''' Counts the equipment rows that reference the catalog id within the current company. It
    ''' returns 0 for an id of 0 or less, for an empty result or for a null count.
    ''' </summary>
    Private Function f_int_numeroEquipos(p_int_id As Integer) As Integer

        If p_int_id > 0 Then
            Dim dt_tbl As DataTable = equ_equipo.f_dttequ_equipos("[id_catalogo.equipo]=" & p_int_id, "1", "count(id) as cantidad", web.f_str_empresaActual("equ_equipo"))

            If dt_tbl.Rows.Count > 0 AndAlso dt_tbl.Rows(0)("cantidad").GetType.ToString <> "System.DBNull" Then
                Return dt_tbl.Rows(0)("cantidad")
            End If
        End If
        Return 0
    End Function

    Protected Sub imbDuplicar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbDuplicar.Click
        ' The state is set before s_estadoInicial, which keeps it on a postback, so the form stays
        ' in Duplicar while the page selection is cleared.
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Duplicar
        s_estadoInicial()
        m_obj_formulario.Focus()
        'Lleva la información del registro duplicado
        s_llenarInformacion()

    End Sub

End Class
End Namespace
