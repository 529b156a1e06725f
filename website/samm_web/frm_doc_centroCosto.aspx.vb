' Shows a grid of cost-center records beside tabbed detail forms, and handles search, create,
' duplicate, soft-delete, print, export, share and layout switching for them. PreInit picks a
' horizontal or vertical master page from a saved preference. Init takes the page's file name as
' the table key and builds one MultiView tab per configured functionality row, with the main
' capture form among them. Load sets button permissions on every request and, on the first request
' only, applies URL parameters and binds the grid. The selected record id lives in ViewState, and
' selecting a grid row spreads it to the toolbar, the tabs, the info panel and the delete button.
Imports samm_logica.Aplicacion
Imports capadatos.samm_datos
Imports samm_logica
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports system
Imports System.Web
Imports website.Resources
Imports System.Data
Imports System.Reflection
Imports controles
Imports System.Resources
Imports System.Security.Permissions
Namespace samm_web
Public Class frm_doc_centroCosto
    Inherits FormularioASPX
    ''' <summary>
    ''' Built by s_crearViews with one View per configured tab, and added to the master's content
    ''' placeholder on every Init.
    ''' </summary>
    Private m_mvw As MultiView
    ''' <summary>
    ''' The main capture form, which is the tab whose configured name equals m_str_tabla. Most
    ''' handlers read or set its mode and id, so s_crearViews must have assigned it before they run.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    ''' <summary>
    ''' The last URL segment without ".aspx", so a path ending in "/abc.aspx" yields "abc". It keys
    ''' the functionality lookup, the form's .ascx name, the popups and the export URL.
    ''' </summary>
    Private m_str_tabla As String
    ''' <summary>
    ''' Set from the "eliminar" permission on each Load, and read when a row is selected.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean

    ''' <summary>
    ''' Kept in ViewState so it survives postbacks. A missing entry makes CInt(Nothing) return 0,
    ''' and 0 means no record is selected.
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            Return CInt(Me.ViewState("a_int_idRegistroSeleccionado"))
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property
    ''' <summary>
    ''' The table key must be set before s_inicializarControles, because s_crearViews queries by it.
    ''' </summary>
    Protected Sub Page_Init(sender As Object, e As EventArgs) Handles Me.Init

        'Recupera el nombre de la tabla corresponde con la página
        m_str_tabla = Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0)

        'Inicializa los controles
        s_inicializarControles()
        ' Gives the base class's popup reference the page's own popup control, which s_accionBarra
        ' then configures.
        Me.popup = popupInterno
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        'Inicializa los botones
        s_inicializarBotones()

        ' URL parameters are applied before binding, so an "id" parameter's "id=<n>" filter and
        ' preselection reach the first grid query.
        If Not Me.IsPostBack Then

            'Verifica si se tiene que abrir un registro especifico
            s_parametrosURL()

            s_enlazarGrilla(sender, Nothing)

            ' The id is selected after binding, so the grid already holds that row when it is
            ' selected.
            If Request.QueryString("id") <> "" Then
                'Selecciona el item si se recibe el parámetro "id"
                s_seleccionarItemGrilla(Me, New System.Web.UI.WebControls.CommandEventArgs("", Request.QueryString("id")))
            End If
        End If
    End Sub

    ''' <summary>
    ''' The argument must have the form "x|key", because s_accionBarra reads only the part after the
    ''' first pipe.
    ''' </summary>
    Protected Sub barraHerramientas_AccionBarra(sender As Object, e As System.EventArgs) Handles barraHerramientas.AccionBarra
        'Construye popup deacuerdo con la acción del botón de la barra
        s_accionBarra(CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub imbBuscar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click

        ' The button toggles. In search mode a second click runs the search with the form's
        ' filter; otherwise it switches the form into search mode with no record loaded.
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.BUSCANDO Then
            s_estadoInicial()
            ' The command name "ActualizaGrilla" is matched without regard to case in
            ' s_enlazarGrilla, which then uses the argument as the filter.
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))
            m_obj_formulario.Focus()
        Else
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.BUSCANDO
            ' The id is cleared before refreshing the info panel, so the panel reflects no
            ' selected record.
            Me.a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
            s_estadoInicial()
        End If

    End Sub

    Protected Sub imbNuevo_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        ' On a postback s_estadoInicial leaves the form mode alone, so setting CREANDO afterwards
        ' is what takes effect.
        s_estadoInicial()
        m_obj_formulario.Focus()

        'Pone el formulario en modo nuevo
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.CREANDO

        'Quita la informacion del formulario
        s_llenarInformacion()
    End Sub

    Protected Sub imbEliminar_Click(sender As Object, e As ImageClickEventArgs) Handles imbEliminar.Click
        'Poner ventana popup en modo "confirmar"
        popupInterno.a_str_titulo = res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        ' Pipe-separated parameters: action, confirmation message, table key and record id. When
        ' the popup's accept command carries "eliminar", popup_aceptar performs the deletion.
        popupInterno.a_str_parametro = "eliminar" & "|" & res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & Me.a_int_idRegistroSeleccionado

        popupInterno.a_bol_visible = True

        ' Refreshes the master's toolbar UpdatePanel so the popup's new state reaches the browser
        ' during a partial postback.
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()

    End Sub

    Protected Sub imbGirar_Click(sender As Object, e As ImageClickEventArgs) Handles imbGirar.Click
        Dim l_ck_disposicionPantalla As HttpCookie

        ' Writes the opposite of the current layout. PreInit treats "1" as vertical, so while the
        ' page is horizontal the cookie flips it to vertical, and vice versa.
        If web.f_bol_formularioHorizontal() Then
            l_ck_disposicionPantalla = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            l_ck_disposicionPantalla = New HttpCookie("samm_disposicionPantalla", "0")
        End If

        ' A 100-year expiry keeps the choice across browser sessions.
        l_ck_disposicionPantalla.Expires = System.DateTime.Now.AddYears(100)
        Response.Cookies.Add(l_ck_disposicionPantalla)

        ' The master page can only be chosen in PreInit, so the page reloads itself for the new
        ' layout to apply.
        Response.Redirect(Request.RawUrl)

    End Sub

    ''' <summary>
    ''' Asigna la maestra deacuerdo con la configuracion del usuario
    ''' </summary>
    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreInit

        ' No stored value or "1" selects the vertical master, and any other value selects the
        ' horizontal one.
        If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
            'Disposición horizontal
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            'Disposición vertical
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub

    ''' <summary>
    ''' Hace visible el MultiView apuntando al formulario de detalle
    ''' </summary>
    ''' <param name="sender">Objeto que desencadeno el evento</param>
    ''' <param name="e">no utilizado, se ingresa el tab a cargar</param>
    Protected Sub s_mostrarTab(sender As Object, e As EventArgs)
        ' The EventArgs must be a CommandEventArgs whose argument is the tab's control name; any
        ' other type makes the cast throw.
        s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    ''' <summary>
    ''' Carga la información del registro seleccionado y actualiza la barra de 
    ''' herramientas
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Protected Sub s_seleccionarItemGrilla(sender As Object, e As EventArgs)

        ' The command argument is converted to Integer implicitly, so a non-numeric argument
        ' throws here.
        Me.a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument



        'Actualiza la barra de herramientas
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & CStr(Me.a_int_idRegistroSeleccionado)
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)

        'Carga los datos en los formularios
        s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
        s_llenarInformacion()

        m_obj_formulario.Focus()

        'Actualiza el menú de archivos
        Tabs.s_habilitarLinks(Me.a_int_idRegistroSeleccionado)

        ' Deleting needs the permission and also a record that f_bln_registroPorDefecto rejects. A
        ' Nothing uid is passed as "".
        If m_bln_puedeEliminar Then
            CType(imbEliminar, ImageButton).Enabled = Not f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
            CType(imbEliminar, ImageButton).Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Sorting changes which rows are visible, so the selection and detail form are reset.
    ''' </summary>
    Public Sub s_ordernarGrilla(sender As Object, e As EventArgs) Handles griPrincipal.Ordenar
        s_estadoInicial()
    End Sub

    ''' <summary>
    ''' Paging resets the selection for the same reason as sorting.
    ''' </summary>
    Public Sub s_paginarGrilla(sender As Object, e As EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()
    End Sub

    ''' <summary>
    ''' Runs on every Load, including postbacks, and recomputes the same file-name key as
    ''' m_str_tabla for each permission check.
    ''' </summary>
    Public Sub s_inicializarBotones()
        Dim l_seg_seguridad As Seguridad

        'Inicializa la seguridad
        l_seg_seguridad = New Seguridad
        l_seg_seguridad.s_setPermisos(web.f_str_rolActual())

        m_bln_puedeEliminar = l_seg_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "eliminar")

        'Si tiene permisos de imprimir, agrega el manejo javascript para imprimir de forma nativa
        CType(imbImprimir, ImageButton).Enabled = l_seg_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "imprimir")

        CType(imbExportar, ImageButton).Enabled = l_seg_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "exportar")

        CType(imbBuscar, ImageButton).Enabled = l_seg_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "buscar")
        ' The form's search ability mirrors the search button's permission.
        m_obj_formulario.a_bln_puedeBuscar = CType(imbBuscar, ImageButton).Enabled

        ' OnClientClick persists in ViewState, so it is set only on the first request. Returning
        ' false stops the postback and leaves printing to the client popup.
        If IsPostBack = False Then CType(imbImprimir, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"

        ' In the current leaf company, create and share follow the permissions. Elsewhere a
        ' multi-company table disables creation and leaves the share button's enabled state
        ' untouched here.
        If web.f_bln_empresaActualEsHoja() Then

            CType(imbNuevo, ImageButton).Enabled = l_seg_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "crear")
            CType(imbCompartir, ImageButton).Enabled = l_seg_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "compartir")

        Else

            If f_bol_tablaMultiempresa("doc_centroCosto") Then
                CType(imbNuevo, ImageButton).Enabled = False
            Else
                CType(imbNuevo, ImageButton).Enabled = l_seg_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "crear")
                CType(imbCompartir, ImageButton).Enabled = l_seg_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "compartir")
            End If

        End If

        CType(imbDuplicar, WebControl).ToolTip = web.f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        CType(imbDuplicar, ImageButton).Enabled = l_seg_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "duplicar")
        ' This must come after the branch above, which decides whether the new-record button is
        ' enabled.
        m_obj_formulario.a_bln_puedeCrear = CType(imbNuevo, ImageButton).Enabled

        CType(imbCompartir, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"

        m_obj_formulario.a_bln_puedeEditar = l_seg_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "editar")

        ' The icon shows the layout the toggle will switch to, not the current one.
        If web.f_bol_formularioHorizontal() Then
            CType(imbGirar, Image).ImageUrl = "~/images/botones/girarV.gif"
        Else
            CType(imbGirar, Image).ImageUrl = "~/images/botones/girarH.gif"
        End If

        ' The help link passes the page's file name with any query string cut off.
        CType(imbAyuda, ImageButton).OnClientClick = "window.open('" & web.f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1).Split("?"c)(0) & " ','_blank','');return false;"

        CType(imbColumnas, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"

    End Sub

    ''' <summary>
    ''' Called from Init, so the dynamic views are recreated on every request in time for ViewState
    ''' and postback events of the loaded controls.
    ''' </summary>
    Public Sub s_inicializarControles()

        'Carga los views con sus respectivos formularios de captura
        s_crearViews()

        s_llenarInformacion()

        'Carga el MultiView que contiene los formularios
        CType(Master.FindControl(FORM_NAME).FindControl("cph_general"), Control).Controls.Add(m_mvw)
        Tabs.s_enlazar()
        barraHerramientas.s_enlazar(False)

        If Not IsPostBack Then
            s_estadoInicial()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the info panel for whatever id is currently selected, so callers change the id
    ''' first and then call this.
    ''' </summary>
    Public Sub s_llenarInformacion()



        'Si solo es una tabla asigna la informacion a la etiqueta de informacion
        infPrincipal.a_str_textoHtml = web.f_str_controlToHtmlPlano(f_tbl_Informacion(), False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = Me.a_int_idRegistroSeleccionado
        'tbl_encabezado,tbl_detalle1,...,tbl_detallen,tbl_encabezado (tabla encabezado puede repetirse en caso de que se quiera dar el manejo directo)
        infPrincipal.s_eligeTabla() 'Crea el maestro-detalle

    End Sub

    ''' <summary>
    ''' Builds a one-cell table with two label/value pairs, the cost-center name and its code,
    ''' separated by line breaks.
    ''' </summary>
    Function f_tbl_Informacion() As Table
        Dim l_tbl_informacion As New Table
        Dim l_tbr_fila As New TableRow
        Dim l_tbc_columna As New TableCell
        Dim l_lbl_control As Label
        Dim l_lbl_etiqueta As Label
        ' Constructed with the selected id and the current user. Its name and code properties
        ' supply the displayed values.
        Dim l_doc_centroCosto As New capadatos.samm_datos.doc_centroCosto(Me.a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        l_tbc_columna.Controls.Add(New LiteralControl("<br/>"))
        l_lbl_control = New Label
        l_lbl_etiqueta = New Label
        l_lbl_control.CssClass = "lbl_textoInformacion"
        l_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
        l_lbl_etiqueta.Text = res_metadata.doc_centrocosto_centrocosto & ": "
        ' Values are HTML-encoded because the table is later turned into raw HTML text for the
        ' info panel.
        l_lbl_control.Text = HttpUtility.HtmlEncode(l_doc_centroCosto.a_str_centroCosto)
        l_tbc_columna.Controls.Add(l_lbl_etiqueta)
        l_tbc_columna.Controls.Add(New LiteralControl("<br/>"))
        l_tbc_columna.Controls.Add(l_lbl_control)
        l_tbc_columna.Controls.Add(New LiteralControl("<br/>"))
        l_lbl_control = New Label
        l_lbl_etiqueta = New Label
        l_lbl_control.CssClass = "lbl_textoInformacion"
        l_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
        l_lbl_etiqueta.Text = res_metadata.doc_centrocosto_centrocosto_codigo & ": "
        l_lbl_control.Text = HttpUtility.HtmlEncode(l_doc_centroCosto.a_str_centroCosto_codigo)
        l_tbc_columna.Controls.Add(l_lbl_etiqueta)
        l_tbc_columna.Controls.Add(New LiteralControl("<br/>"))
        l_tbc_columna.Controls.Add(l_lbl_control)
        l_tbr_fila.Controls.Add(l_tbc_columna)
        l_tbl_informacion.Controls.Add(l_tbr_fila)

        Return l_tbl_informacion

    End Function

    ''' <summary>
    ''' Activates the view "svw_" plus the name, finds the control whose ID is that name, and calls
    ''' its public s_enlazar by reflection with the selected id. s_crearViews gives controls exactly
    ''' these IDs.
    ''' </summary>
    Protected Sub s_mostrarTab(p_str_nombreControl As String)


        'Carga el multiview
        m_mvw.SetActiveView(CType(m_mvw.FindControl("svw_" & p_str_nombreControl), View))

        'Si quiere mostrar DETAILSVIEW
        Dim l_obj_loadedControl As Object
        Dim l_nfo_method As MethodInfo

        l_obj_loadedControl = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        l_nfo_method = l_obj_loadedControl.GetType().GetMethod("s_enlazar")
        Try
            l_nfo_method.Invoke(l_obj_loadedControl, New Object() {Me.a_int_idRegistroSeleccionado})
        Catch ex As Exception
            ' Reflection wraps errors thrown by the invoked method in an outer exception, so the
            ' inner exception is rethrown when present to keep the real message.
            Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try

    End Sub

    ''' <summary>
    ''' Finds the type-3 functionality row whose control name is this page. Its type-1 children,
    ''' ordered by "orden", each become a View holding a framed table with the control and a footer
    ''' row of corner images.
    ''' </summary>
    Public Sub s_crearViews()
        Dim l_msv_vista As View
        Dim l_str_idFuncionalidad As Integer
        'Busca la funcionalidad del formulario
        Dim l_dtt_informacion As DataTable = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 3 & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")
        Dim l_str_nombreControl As String
        Dim l_ctl_control As Control
        Dim l_tbl_tabla As Table
        Dim l_tbr_fila As TableRow
        Dim l_tbc_columna As TableCell
        Dim l_int_controles As Integer = 0
        Dim l_img_imagen As Image
        If l_dtt_informacion.Rows.Count > 0 Then
            l_str_idFuncionalidad = CInt(l_dtt_informacion.Rows(0)("id"))

            'Carga la informacion de los tabs(objetos contenidos)
            l_dtt_informacion = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 1 & " and id_funcionalidad=" & l_str_idFuncionalidad, "orden", "", "")
            m_mvw = New MultiView
            For Each l_drw_fila As DataRow In l_dtt_informacion.Rows
                l_msv_vista = New View
                l_msv_vista.ID = "svw_" & l_drw_fila("nombreControl")
                l_tbl_tabla = New Table
                l_tbl_tabla.CellPadding = 0
                l_tbl_tabla.CellSpacing = 0
                l_tbl_tabla.Width = New Unit(100, UnitType.Percentage)
                l_tbr_fila = New TableRow
                l_tbc_columna = New TableCell
                l_tbc_columna.ColumnSpan = 3
                l_tbc_columna.CssClass = "tbl_marcoFormulario"
                ' Other tabs load from controles/doc. The page's own tab loads the main form from
                ' formsH or formsV, using the same preference test as PreInit.
                If l_drw_fila("nombreControl") <> m_str_tabla Then
                    l_str_nombreControl = l_drw_fila("nombreControl")
                    l_ctl_control = LoadControl("~/controles/doc/" & l_str_nombreControl & ".ascx")
                Else
                    l_str_nombreControl = m_str_tabla
                    If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                        'Disposición horizontal
                        l_ctl_control = LoadControl("~/controles/formsH/" & l_str_nombreControl & ".ascx")
                    Else
                        'Disposición vertical
                        l_ctl_control = LoadControl("~/controles/formsV/" & l_str_nombreControl & ".ascx")
                    End If
                    m_obj_formulario = CType(l_ctl_control, formularioASCX)

                    ' The form raises ActualizaGrilla, for example with "guardarregistro" after a
                    ' save, and this page then rebinds and reselects.
                    AddHandler CType(l_ctl_control, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla

                End If
                ' The ID equals the configured name, which s_mostrarTab relies on to find the
                ' control.
                l_ctl_control.ID = l_str_nombreControl
                l_tbc_columna.Controls.Add(l_ctl_control)
                l_tbr_fila.Controls.Add(l_tbc_columna)
                l_tbl_tabla.Controls.Add(l_tbr_fila)

                l_tbr_fila = New TableRow
                l_tbc_columna = New TableCell
                l_img_imagen = New Image
                l_img_imagen.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                l_tbc_columna.Controls.Add(l_img_imagen)
                l_tbc_columna.HorizontalAlign = HorizontalAlign.Left
                l_tbc_columna.Width = New Unit(8, UnitType.Pixel)
                l_tbr_fila.Controls.Add(l_tbc_columna)

                l_tbc_columna = New TableCell
                l_tbc_columna.CssClass = "td_pieFormulario"
                l_tbr_fila.Controls.Add(l_tbc_columna)

                l_tbc_columna = New TableCell
                l_img_imagen = New Image
                l_img_imagen.ImageUrl = "../../images/interfaz/pieFormDer.png"
                l_tbc_columna.Controls.Add(l_img_imagen)
                l_tbc_columna.HorizontalAlign = HorizontalAlign.Right
                l_tbc_columna.Width = New Unit(8, UnitType.Pixel)
                l_tbr_fila.Controls.Add(l_tbc_columna)
                l_tbl_tabla.Controls.Add(l_tbr_fila)

                l_msv_vista.Controls.Add(l_tbl_tabla)
                m_mvw.Views.Add(l_msv_vista)
                l_int_controles += 1
            Next
            ' The first configured tab is active by default.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If


    End Sub

    ''' <summary>
    ''' Picks the filter in one of three ways: the command's argument for "actualizagrilla", the
    ''' grid's stored filter plus reselection of the saved record for "guardarregistro", or the
    ''' grid's stored filter for anything else. It then runs a count query followed by the paged
    ''' query.
    ''' </summary>
    Public Sub s_enlazarGrilla(sender As Object, e As EventArgs)
        Dim dtt_grilla As DataTable
        Dim l_str_filtro As String = ""
        If Not e Is Nothing AndAlso TypeOf (e) Is CommandEventArgs Then
            If CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                'Si viene del botón buscar, trae el filtro de la caja de búsqueda
                l_str_filtro = CType(e, CommandEventArgs).CommandArgument
            ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                l_str_filtro = Me.griPrincipal.a_str_filtro

                'Inicializa la selección de la fila de la grilla

                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    Me.griPrincipal.a_int_indiceSeleccionado = 0
                End If
                Me.griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                s_seleccionarItemGrilla(Me, New System.Web.UI.WebControls.CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
            End If
        Else
            'Trae el filtro construido
            l_str_filtro = Me.griPrincipal.a_str_filtro
        End If
        If l_str_filtro Is Nothing Then l_str_filtro = ""
        ' The replacement order matters. "'%" and "%'" are swapped first, then any remaining
        ' quote, so "n like '%a%'" becomes "n like alt_491aalt_492". The value returned by
        ' f_str_registrarFiltro goes into the export URL's f parameter.
        CType(imbExportar, ImageButton).OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(l_str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"
        CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()
        'Obtiene total para la paginación
        dtt_grilla = doc_centroCosto.f_dttdoc_centroCostos(l_str_filtro, "1", "count(*) as cuenta", web.f_str_empresaActual("doc_centroCosto"))
        'Enlaza número total de registros a la grilla
        Me.griPrincipal.s_establecerCantidadTotalRegistros(CInt(dtt_grilla.Rows(0)("cuenta")))
        'Trae la información ya paginada
        dtt_grilla = doc_centroCosto.f_dttdoc_centroCostos(l_str_filtro, " fechaModificacion DESC ", f_str_topBusquedas(l_str_filtro, Me.griPrincipal.s_obtenerNumeroRegistros) & web.f_str_columnasGrilla("doc_centroCosto", False, True, False), IIf(f_bol_tablaMultiempresa("doc_centroCosto") = True, web.f_str_empresaActual(), ""))
        'Enlaza la información del datasource a la grilla
        Me.griPrincipal.a_str_filtro = l_str_filtro
        Me.griPrincipal.s_enlazar(dtt_grilla, False)

        'Si solo debe haber un registro trae el id y muestra el registro
        If dtt_grilla.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> enu_estadoFormulario.CREANDO Then

            'Traer el id de un registro
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New System.Web.UI.WebControls.CommandEventArgs("seleccion", dtt_grilla.Rows(0)("id")))
        Else
            ' Otherwise the info panel is refreshed for the id that is still selected.
            s_llenarInformacion()
        End If
    End Sub

    ''' <summary>
    ''' Clears the selection in the page, the grid (index -1, value 0) and the form. The form mode
    ''' is forced to BUSCANDO only on the first request, so CREANDO or DUPLICANDO set by a postback
    ''' handler survives.
    ''' </summary>
    Public Sub s_estadoInicial()

        'Cambia el index de la pagina
        Me.a_int_idRegistroSeleccionado = 0
        Me.griPrincipal.a_int_indiceSeleccionado = -1
        Me.griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0

        If IsPostBack = False Then m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.BUSCANDO
        ' Shows and binds the main form tab with id 0.
        s_mostrarTab(m_str_tabla)
        Tabs.s_inhabilitarLinks()

        'Deshabilita Botones innecesarios
        CType(imbEliminar, ImageButton).Enabled = False

        'Deshabilita la barra de herramientas
        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)

        s_removerSeleccionGrilla(Me.griPrincipal)

    End Sub


    ''' <summary>
    ''' Expects a command like "x|key". The key becomes the popup title from
    ''' Resources.res_etiquetas_&lt;lang&gt; and the control path "&lt;lang&gt;/key.ascx". In
    ''' "/a/abc/p.aspx" the second-to-last segment "abc/" gives lang "abc", and a segment shorter
    ''' than three characters makes Substring throw.
    ''' </summary>
    Private Sub s_accionBarra(ByVal p_str_comando As String)
        '---DECLARACION DE VARIABLES
        Dim idioma As String
        Dim daoResources As ResourceManager

        idioma = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        daoResources = New ResourceManager("Resources.res_etiquetas_" & idioma, System.Reflection.Assembly.Load("App_GlobalResources"))


        Me.popup.a_str_titulo = daoResources.GetString(p_str_comando.Split("|"c)(1))
        Me.popup.a_str_control = idioma.ToString & "/" & p_str_comando.Split("|"c)(1) & ".ascx"
        Me.popup.a_bol_visible = True

    End Sub

    ''' <summary>
    ''' Handles only the "eliminar" confirmation, as a soft delete: the record is marked inactive
    ''' through f_strActivar, and any returned error text is thrown.
    ''' </summary>
    Protected Sub popup_aceptar(sender As Object, e As EventArgs) Handles popupInterno.aceptar
        '---DECLARACION DE VARIABLES
        Dim l_str_error As String
        Dim l_doc_centroCosto As capadatos.samm_datos.doc_centroCosto
        If Not e Is Nothing Then
            If CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" Then
                If CType(e, CommandEventArgs).CommandArgument = "eliminar" Then '---Eliminar registro seleccionado

                    l_str_error = ""
                    l_doc_centroCosto = New capadatos.samm_datos.doc_centroCosto(web.f_int_usuarioActual)

                    l_doc_centroCosto.a_int_id = Me.a_int_idRegistroSeleccionado
                    l_doc_centroCosto.a_bol_active = False 'Eliminado
                    l_str_error = l_doc_centroCosto.f_strActivar(Nothing)

                    If l_str_error <> "" Then
                        Throw New Exception(l_str_error)
                    End If

                    ' The form mode is set before rebinding, so the rebind is not treated as
                    ' create mode. s_estadoInicial then clears any auto-selected row.
                    m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.BUSCANDO
                    s_enlazarGrilla(Nothing, Nothing)

                    s_estadoInicial()

                End If
            End If
            ' The detail UpdatePanel refreshes for any accepted popup that carries event
            ' arguments.
            CType(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
        End If
    End Sub

    ''' <summary>
    ''' Handles the "nuevo", "id" and "qry" query parameters. "nuevo=1" opens create mode. "id"
    ''' preselects the record through the filter "id=&lt;n&gt;". "qry" appends a registered filter
    ''' with " and ", so id 7 with registered filter "k=1" gives "id=7 and k=1".
    ''' </summary>
    Private Sub s_parametrosURL()
        If Request.QueryString("nuevo") = "1" Then
            imbNuevo_Click(Nothing, Nothing)
        End If

        If Request.QueryString("id") <> "" Then
            ' A non-numeric "id" parameter makes CInt throw.
            Me.a_int_idRegistroSeleccionado = CInt(Request.QueryString("id"))
            griPrincipal.a_int_valorSeleccionado = CInt(Request.QueryString("id"))
            griPrincipal.a_str_filtro = "id=" & Request.QueryString("id")
            griPrincipal.a_int_indiceSeleccionado = 0
            s_mostrarTab(m_str_tabla)
        End If

        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
            If griPrincipal.a_str_filtro <> "" Then griPrincipal.a_str_filtro &= " and "

            griPrincipal.a_str_filtro &= web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If
    End Sub

    ''' <summary>
    ''' The mode is set before s_estadoInicial, which keeps it on postbacks while clearing the
    ''' selected id, so the form starts a copy rather than editing the original record.
    ''' </summary>
    Protected Sub imbDuplicar_Click(sender As Object, e As ImageClickEventArgs) Handles imbDuplicar.Click

        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.DUPLICANDO
        s_estadoInicial()


        'Vuelve a enfocar el objeto
        m_obj_formulario.Focus()

        'Quita la informacion del formulario
        s_llenarInformacion()
    End Sub
End Class
End Namespace
