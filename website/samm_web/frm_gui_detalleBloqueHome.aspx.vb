' Drives a list-and-detail maintenance page for gui_detalleBloqueHome records: a grid
' (griPrincipal) lists records, and a MultiView of tabbed user controls shows and edits the record
' picked in the grid. PreInit picks the horizontal or vertical master page from a cookie, Init
' derives m_str_tabla from the page file name and builds the views, and Load applies toolbar
' permissions on every request but reads URL parameters and binds the grid only on the first. The
' selected record id lives in ViewState and links the grid, the tab controls, the toolbar, the
' info panel and the delete popup. s_estadoInicial returns all of them to the "nothing selected"
' state, and s_seleccionarItemGrilla moves them to the chosen record.
Imports capadatos.samm_datos
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_controles
Imports System.Reflection
Imports samm_logica
Imports System.Data
Imports Newtonsoft.Json
Imports System.Web.HttpContext
Imports controles

Namespace samm_web
Partial Class frm_gui_detalleBloqueHome
    Inherits FormularioASPX

    ''' <summary>
    ''' Built by s_crearViews during Init, with one View per tab named "svw_" plus the control name.
    ''' </summary>
    Private m_mvw As MultiView
    ''' <summary>
    ''' The tab control whose name equals m_str_tabla, loaded from formsH or formsV; s_crearViews
    ''' also wires its ActualizaGrilla event to s_enlazarGrilla.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    Private m_str_tabla As String
    ''' <summary>
    ''' Recomputed on every request in s_inicializarBotones and read in s_seleccionarItemGrilla to
    ''' decide whether delete can be enabled.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean

    ''' <summary>
    ''' almacena un id de registro seleccionado
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            ' On the first request the ViewState entry is Nothing, and CInt(Nothing) gives 0,
            ' which the code uses to mean no record is selected.
            Return CInt(ViewState("a_int_idRegistroSeleccionado"))
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property

#Region "Inicializar controles"

    ''' <summary>
    ''' crea el multiview, agrega la grilla y establece que botones de la barra estaran visibles
    ''' </summary>
    Protected Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Init
        ' Takes the last path segment and drops ".aspx", e.g. ".../gui_detalleBloqueHome.aspx"
        ' gives "gui_detalleBloqueHome"; this name picks the functionality row, the form control
        ' and the permission key.
        m_str_tabla = Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0)
        s_inicializarControles()
        ' Points the base class popup at popupInterno, so s_accionBarra and the delete
        ' confirmation use the same popup control.
        MyBase.popup = popupInterno
    End Sub

    ''' <summary>
    ''' inicializa multiview y creacion de grilla
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs on postbacks too, because the permission flags such as m_bln_puedeEliminar are not
        ' kept between requests.
        s_inicializarBotones()
        If Not IsPostBack() Then
            ' Must run before s_enlazarGrilla, which is called with no event args and so binds
            ' with the filter that s_parametrosURL put into griPrincipal.a_str_filtro.
            s_parametrosURL()
            s_enlazarGrilla(sender, Nothing)
        End If
    End Sub

#End Region

    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As System.EventArgs) Handles barraHerramientas.AccionBarra
        ' The toolbar sends a pipe-delimited command whose second field names the popup resource
        ' and control; see s_accionBarra.
        s_accionBarra(DirectCast(e, CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
        ' Acts as a two-step toggle: in any state other than Enlazado the first click only resets
        ' the form to Enlazado, and a later click runs the search with the filter the form builds.
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Enlazado Then
            s_estadoInicial()
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro()))
            m_obj_formulario.Focus()
        Else
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Enlazado
            a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
            s_estadoInicial()
        End If
    End Sub

    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        ' On the first request s_estadoInicial forces the form state to Enlazado, so Insertar has
        ' to be set after that call or it would be overwritten.
        s_estadoInicial()
        m_obj_formulario.Focus()
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Insertar
        s_llenarInformacion()
    End Sub

    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        ' Builds the pipe-delimited parameter "eliminar|message|table|id", e.g.
        ' "eliminar|...|gui_detalleBloqueHome|42"; confirming it raises popupInterno.aceptar,
        ' which is handled in popup_aceptar.
        popupInterno.a_str_parametro = "eliminar|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True
        ' The popup sits inside the master's upp_barra UpdatePanel, so that panel must be
        ' refreshed for the popup to appear on a partial postback.
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        Dim l_coo_preferenciaPantalla As HttpCookie
        ' Stores the opposite of the current layout: a horizontal form writes "1", which
        ' Page_PreInit maps to the vertical master, and any other state writes "0", which maps to
        ' the horizontal one.
        If f_bol_formularioHorizontal() = True Then
            l_coo_preferenciaPantalla = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            l_coo_preferenciaPantalla = New HttpCookie("samm_disposicionPantalla", "0")
        End If
        l_coo_preferenciaPantalla.Expires = Date.Now.AddYears(100)
        Response.Cookies.Add(l_coo_preferenciaPantalla)
        ' The master page can only be changed in PreInit, so the page redirects to itself to apply
        ' the new cookie on a fresh request.
        Response.Redirect(Request.RawUrl)
    End Sub

    ''' <summary>
    ''' Se establece la vista por defecto para la pagina dependiendo de las posibilidades de acceso del usuario al contenido
    ''' </summary>
    ''' <param name="sender">Elemento padre</param>
    ''' <param name="e">Informacion sobre el evento</param>
    ''' <remarks>Fecha:10/09/2013</remarks>
    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreInit
        ' An empty cookie or a value of "1" gives the vertical layout, and any other value (e.g.
        ' "0") gives the horizontal layout; s_crearViews applies the same rule when it picks the
        ' form control folder.
        If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub

    ''' <summary>
    ''' cambia el formulario que se está mostrando
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As EventArgs)
        ' The command argument is the bare control name, without the "svw_" prefix.
        s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    ''' <summary>
    ''' seleccion de item en la grilla
    ''' </summary>
    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As EventArgs)
        ' The command argument is turned into an Integer by implicit conversion, so it must hold a
        ' numeric record id.
        a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument
        ' Points the toolbar's file link at this table and record, e.g.
        ' "archivos,t=arc&tab=gui_detalleBloqueHome&id=42".
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla + "&id=" + a_int_idRegistroSeleccionado.ToString
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)
        ' Rebinds the tab that is already open to the new record: the view ID without its
        ' 4-character "svw_" prefix is the control name, e.g. "svw_gui_x" gives "gui_x".
        s_mostrarTab(Right(m_mvw.Views.Item(m_mvw.ActiveViewIndex).ID, m_mvw.Views.Item(m_mvw.ActiveViewIndex).ID.Length - 4))
        s_llenarInformacion()
        m_obj_formulario.Focus()
        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)
        If m_bln_puedeEliminar Then
            ' Delete is enabled only when the role allows it and
            ' Aplicacion.f_bln_registroPorDefecto returns False for the form's uid; a Nothing uid
            ' is passed as an empty string.
            imbEliminar.Enabled = Not Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
            imbEliminar.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' ordena grilla
    ''' </summary>
    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Ordenar
        ' Sorting changes the rows shown, so the selection and the tabs are reset.
        s_estadoInicial()
    End Sub

    ''' <summary>
    ''' cambio de pagina
    ''' </summary>
    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Paginar
        ' Paging changes the rows shown, so the selection and the tabs are reset.
        s_estadoInicial()
    End Sub

    ''' <summary>
    ''' setea permisos para cada boton segun usuario
    ''' Setea el estado del formulario importante para tema tabs
    ''' </summary>
    ''' <remarks>evita historial de pagina,inactividad,javascript,pantalla inicio,acceso directo,boton menu,seguridad de botones, tabs,imagenes,permisos,traza</remarks>
    Public Sub s_inicializarBotones()
        Dim objSeguridad As New Seguridad
        objSeguridad.s_setPermisos(CInt(f_str_rolActual))
        ' Every permission check below uses the page file name as the key, derived the same way as
        ' m_str_tabla in Page_Init.
        m_bln_puedeEliminar = objSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "eliminar")

        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Visible

        imbImprimir.Enabled = objSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "imprimir")
        imbExportar.Enabled = objSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "exportar")
        imbBuscar.Enabled = objSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "buscar")
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled

        If Not IsPostBack Then
            ' Set only on the first request; on later postbacks the OnClientClick value is
            ' restored from view state.
            imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"
        End If

        ' When the current company is a leaf, create and share follow the role's permissions;
        ' otherwise a multi-company table blocks creation, and a table that is not multi-company
        ' falls back to the permissions.
        If f_bln_empresaActualEsHoja() = True Then
            imbNuevo.Enabled = objSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
            imbCompartir.Enabled = objSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
        Else
            If Aplicacion.f_bol_tablaMultiempresa("gui_detalleBloqueHome") Then
                imbNuevo.Enabled = False
            Else
                imbNuevo.Enabled = objSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
                imbCompartir.Enabled = objSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
            End If
        End If

        imbDuplicar.ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        imbDuplicar.Enabled = objSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")

        ' Tells the form control whether it may create records, using the final enabled state of
        ' the new button worked out above.
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled
        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"
        m_obj_formulario.a_bln_puedeEditar = objSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "editar")
        If f_bol_formularioHorizontal() = True Then
            imbGirar.ImageUrl = "~/images/botones/girarV.gif"
        Else
            imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        End If
        ' Opens help for the current page file name, with any query string removed.
        imbAyuda.OnClientClick = "window.open('" & f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & Request.Path.Split("/")(Request.Path.Split("/").Length - 1).Split("?")(0) & " ','_blank','');return false;"
        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"
    End Sub

    ''' <summary>
    ''' se agrega multiview y grilla. setea estado inicial
    ''' </summary>
    ''' <remarks>tabs,evita historial de pagina,javascript</remarks>
    Public Sub s_inicializarControles()
        ' Views must exist before s_estadoInicial, which uses m_obj_formulario and m_mvw;
        ' s_crearViews builds nothing when no functionality row matches m_str_tabla.
        s_crearViews()
        s_llenarInformacion()
        ' The MultiView is added in Init on every request so its dynamic controls are recreated in
        ' time for postback events and view state.
        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)
        Tabs.s_enlazar()
        barraHerramientas.s_enlazar(False)

        If Not IsPostBack Then
            s_estadoInicial()
        End If
    End Sub

    ''' <summary>
    ''' carga el informe con la información
    ''' </summary>
    Public Sub s_llenarInformacion()
        ' Renders the table from f_tbl_Informacion to plain HTML and hands it, with the table name
        ' and the selected id, to the info panel.
        infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion, False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()
    End Sub

    ''' <summary>
    ''' crea tabla con los datos de la información
    ''' </summary>
    Public Function f_tbl_Informacion() As Table
        ' Builds a single-row, single-cell table with two label and value pairs, the detail text
        ' and its code, separated by line breaks.
        f_tbl_Informacion = New Table
        Dim l_tbr_fila As New TableRow
        Dim l_tbc_columna As New TableCell
        Dim l_lbl_control, l_lbl_etiqueta As Label

        ' Loads the record for the selected id as seen by the current user; the values shown come
        ' from this object.
        Dim lDtosDetallebloquehome As New capadatos.samm_datos.gui_detalleBloqueHome(a_int_idRegistroSeleccionado, f_int_usuarioActual())

        l_tbc_columna.Controls.Add(New LiteralControl("<br/>"))

        l_lbl_control = New Label
        l_lbl_etiqueta = New Label

        l_lbl_control.CssClass = "lbl_textoInformacion"
        l_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
        l_lbl_etiqueta.Text = Resources.res_metadata.gui_detallebloquehome_detallebloquehome + ": "
        l_lbl_control.Text = lDtosDetallebloquehome.a_str_detalleBloqueHome

        l_tbc_columna.Controls.Add(l_lbl_etiqueta)
        l_tbc_columna.Controls.Add(New LiteralControl("<br/>"))
        l_tbc_columna.Controls.Add(l_lbl_control)
        l_tbc_columna.Controls.Add(New LiteralControl("<br/>"))
        l_lbl_control = New Label
        l_lbl_etiqueta = New Label

        l_lbl_control.CssClass = "lbl_textoInformacion"
        l_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
        l_lbl_etiqueta.Text = Resources.res_metadata.gui_detallebloquehome_detallebloquehome_codigo + ": "
        l_lbl_control.Text = lDtosDetallebloquehome.a_str_detalleBloqueHome_codigo

        l_tbc_columna.Controls.Add(l_lbl_etiqueta)
        l_tbc_columna.Controls.Add(New LiteralControl("<br/>"))
        l_tbc_columna.Controls.Add(l_lbl_control)

        l_tbr_fila.Controls.Add(l_tbc_columna)

        f_tbl_Informacion.Controls.Add(l_tbr_fila)
    End Function

    ''' <summary>
    ''' muestra el formulario de acuerdo al tab
    ''' llama el metodo enlazar del control correspondiente
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
        Dim l_obj_formulario As Object
        Dim l_obj_method As MethodInfo
        ' Looks up the view and the control by name; s_crearViews gives them the IDs "svw_" plus
        ' the name and the plain name.
        m_mvw.SetActiveView(CType(m_mvw.FindControl("svw_" & p_str_nombreControl), View))
        l_obj_formulario = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        ' Each tab control must expose a public method named s_enlazar that takes the record id as
        ' an Integer.
        l_obj_method = l_obj_formulario.GetType.GetMethod("s_enlazar")
        Try
            l_obj_method.Invoke(l_obj_formulario, {CType(a_int_idRegistroSeleccionado, Integer)})
        Catch ex As Exception
            ' Errors thrown inside the invoked method arrive wrapped by reflection, so the inner
            ' exception's message and object are passed on when there is one.
            Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try
    End Sub

    ''' <summary>crea un multiview con views a partir de la configuracion de las secciones formularios</summary>
    Public Sub s_crearViews()
        Dim l_svw_vista As View
        Dim l_int_id_funcionalidad, l_int_indice As Integer

        ' Finds the type-3 functionality whose control name is this page's table name, with single
        ' quotes doubled for the filter text; only the first match is used.
        Dim l_dtt_datos As DataTable = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 3 & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")

        If l_dtt_datos.Rows.Count > 0 Then
            l_int_id_funcionalidad = l_dtt_datos.Rows(0).Item("id")

            ' Fetches the type-1 rows that belong to that functionality, ordered by "orden"; each
            ' row becomes one tab view in that order.
            l_dtt_datos = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 1 & " and id_funcionalidad=" & l_int_id_funcionalidad, "orden", "", "")

            m_mvw = New MultiView
            For Each l_drw_fila As DataRow In l_dtt_datos.Rows
                l_svw_vista = New View
                l_svw_vista.ID = "svw_" & l_drw_fila.Item("nombreControl")
                Dim tabla As New Table
                tabla.CellPadding = 0
                tabla.CellSpacing = 0
                tabla.Width = New Unit(100, UnitType.Percentage)
                Dim fila As New TableRow

                Dim celda As New TableCell
                celda.ColumnSpan = 3
                celda.CssClass = "tbl_marcoFormulario"
                Dim l_obj_formulario As Control
                Dim l_str_nombreControl As String
                ' Rows naming another control load a shared control from controles/gui; only the
                ' row matching m_str_tabla loads the layout-specific form, which becomes
                ' m_obj_formulario.
                If l_drw_fila.Item("nombreControl") <> m_str_tabla Then
                    l_str_nombreControl = CStr(l_drw_fila.Item("nombreControl"))
                    l_obj_formulario = LoadControl("~/controles/gui/" & l_str_nombreControl & ".ascx")
                Else
                    l_str_nombreControl = m_str_tabla
                    If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                        l_obj_formulario = LoadControl("~/controles/formsH/" & l_str_nombreControl & ".ascx")
                    Else
                        l_obj_formulario = LoadControl("~/controles/formsV/" & l_str_nombreControl & ".ascx")
                    End If
                    m_obj_formulario = l_obj_formulario
                    ' Lets the form ask the page to rebind the grid, e.g. after a save, which
                    ' reaches s_enlazarGrilla as a "guardarregistro" command.
                    AddHandler CType(l_obj_formulario, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                End If
                ' s_mostrarTab later finds the control by this ID.
                l_obj_formulario.ID = l_str_nombreControl
                celda.Controls.Add(l_obj_formulario)
                fila.Controls.Add(celda)
                tabla.Controls.Add(fila)

                ' Footer row: left and right 8-pixel images around a styled middle cell, under the
                ' form cell that spans these three columns.
                fila = New TableRow
                celda = New TableCell
                Dim l_img_imagen As New Image
                l_img_imagen.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                celda.Controls.Add(l_img_imagen)
                celda.HorizontalAlign = HorizontalAlign.Left
                celda.Width = New Unit(8, UnitType.Pixel)
                fila.Controls.Add(celda)

                celda = New TableCell
                celda.CssClass = "td_pieFormulario"
                fila.Controls.Add(celda)

                celda = New TableCell
                l_img_imagen = New Image
                l_img_imagen.ImageUrl = "../../images/interfaz/pieFormDer.png"
                celda.Controls.Add(l_img_imagen)
                celda.HorizontalAlign = HorizontalAlign.Right
                celda.Width = New Unit(8, UnitType.Pixel)
                fila.Controls.Add(celda)

                tabla.Controls.Add(fila)

                l_svw_vista.Controls.Add(tabla)
                m_mvw.Views.Add(l_svw_vista)
                l_int_indice += 1
            Next
            ' The first view, by "orden", is shown by default.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If
    End Sub

    ''' <summary>enlaza la grilla con la informacion</summary>
    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim l_str_filtro As String = ""
        ' "actualizagrilla" brings a new search filter, "guardarregistro" keeps the grid's filter
        ' and selects the saved record, and no args reuse the grid's filter; a command with any
        ' other name binds with an empty filter.
        If Not e Is Nothing AndAlso TypeOf e Is CommandEventArgs Then
            If DirectCast(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                l_str_filtro = DirectCast(e, CommandEventArgs).CommandArgument
            ElseIf DirectCast(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                l_str_filtro = griPrincipal.a_str_filtro
                ' Selecting index 0 assumes the saved record is at the top, which holds for the
                ' default fechaModificacion DESC order.
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    'si no se cliqueo en una columna para ordenar o se acaba de insertar se selecciona el primer item de la grilla
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If
                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                a_int_idRegistroSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
            End If
        Else
            l_str_filtro = griPrincipal.a_str_filtro
        End If

        If l_str_filtro Is Nothing Then l_str_filtro = ""
        ' Quote and percent-quote sequences in the filter are replaced with placeholder tokens,
        ' and the result of web.f_str_registrarFiltro goes into the export URL's f parameter.
        imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(l_str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"

        ' Refreshes the buttons panel so the new export link reaches the browser on a partial
        ' postback.
        CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

        ' The first query only counts the matching rows, which the grid needs for paging.
        Dim l_dtt_datos As DataTable = gui_detalleBloqueHome.f_dttgui_detalleBloqueHomes(l_str_filtro, "1", "count(*) as cuenta", f_str_empresaActual("gui_detalleBloqueHome"))
        griPrincipal.s_establecerCantidadTotalRegistros(l_dtt_datos.Rows(0)("cuenta"))
        ' The second query returns the rows, newest first, limited by f_str_topBusquedas and the
        ' grid's page size, with the company filter applied only for multi-company tables.
        l_dtt_datos = gui_detalleBloqueHome.f_dttgui_detalleBloqueHomes(l_str_filtro, " fechaModificacion DESC ", Aplicacion.f_str_topBusquedas(l_str_filtro, griPrincipal.s_obtenerNumeroRegistros) & f_str_columnasGrilla("gui_detalleBloqueHome", False, True, False), IIf(Aplicacion.f_bol_tablaMultiempresa("gui_detalleBloqueHome"), f_str_empresaActual, ""))
        griPrincipal.a_str_filtro = l_str_filtro
        griPrincipal.s_enlazar(l_dtt_datos, False)
        ' A single matching row is selected automatically, e.g. a URL with id=7 opens that record,
        ' unless the form is inserting a new one.
        If l_dtt_datos.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> enu_estadoFormulario.Insertar Then
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", l_dtt_datos.Rows(0)("id")))
        Else
            s_llenarInformacion()
        End If
    End Sub

    ''' <summary>
    ''' establece el estado inicial de larelación
    ''' </summary>
    Public Sub s_estadoInicial()
        ' Clears the selection in the page, the grid and the form together, so none of them keeps
        ' a stale id.
        a_int_idRegistroSeleccionado = 0
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0
        ' On postbacks the state set by the caller is kept, e.g. Duplicado set in
        ' imbDuplicar_Click before this call.
        If Not IsPostBack Then
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Enlazado
        End If
        ' Shows the main form tab and binds it with id 0.
        s_mostrarTab(m_str_tabla)
        Tabs.s_inhabilitarLinks()
        imbEliminar.Enabled = False
        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)
        s_removerSeleccionGrilla(griPrincipal)
    End Sub


#Region "Popups"

    ''' <summary>
    ''' hace una llamada al control popupInterno para mostrar el popup.
    ''' </summary>
    ''' <param name="p_str_comando">traer el nombre del control a cargar en el popup y la accion que se va a tomar</param>
    ''' <remarks>evita javascript,tabs</remarks>
    Private Sub s_accionBarra(ByVal p_str_comando As String)
        ' Takes the first three characters of the next-to-last URL segment as a resource code,
        ' e.g. a segment "xyz/" gives "xyz", used for both the resource set name and the control
        ' folder.
        Dim l_str_codiom As String = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        Dim l_rsm_recursos As New System.Resources.ResourceManager("Resources.res_etiquetas_" & l_str_codiom, Assembly.Load("App_GlobalResources"))

        ' The second pipe field of the command is both the resource key for the title and the file
        ' name of the control, e.g. "a|b" loads "xyz/b.ascx".
        popup.a_str_titulo = l_rsm_recursos.GetString(p_str_comando.Split("|")(1))
        popup.a_str_control = l_str_codiom & "/" & p_str_comando.Split("|")(1) & ".ascx"
        popup.a_bol_visible = True
    End Sub

    ''' <summary>
    ''' se eligen los comandos para determinar que accion se toma en el popup
    ''' </summary>
    ''' <remarks>evita javascript,tabs</remarks>
    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As System.EventArgs) Handles popupInterno.aceptar
        If Not e Is Nothing Then
            ' Only a confirmed "eliminar" triggers deletion; other popup results only refresh the
            ' detail panel.
            If DirectCast(e, CommandEventArgs).CommandName = "aceptarConfirmar" AndAlso DirectCast(e, CommandEventArgs).CommandArgument = "eliminar" Then
                Dim l_str_resultado As String = ""
                Dim gui_detalleBloqueHomes As New gui_detalleBloqueHome(web.f_int_usuarioActual)
                gui_detalleBloqueHomes.a_int_id = a_int_idRegistroSeleccionado
                ' Deletion is done by deactivating the record, and any non-empty text returned by
                ' f_strActivar is treated as an error and thrown.
                gui_detalleBloqueHomes.a_bol_active = False
                l_str_resultado = gui_detalleBloqueHomes.f_strActivar(Nothing)
                If l_str_resultado <> "" Then
                    Throw New Exception(l_str_resultado)
                Else
                    m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Enlazado
                    ' Rebinds with the grid's current filter first, then resets the selection,
                    ' because the deleted record was the selected one.
                    s_enlazarGrilla(Nothing, Nothing)
                    s_estadoInicial()
                End If
            End If
            CType(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
        End If
    End Sub

#End Region

    Private Sub s_parametrosURL()
        ' Opens the page straight into new-record mode; imbNuevo_Click does not use its arguments,
        ' so Nothing is passed.
        If Request.QueryString("nuevo") = "1" Then
            imbNuevo_Click(Nothing, Nothing)
        End If

        If Request.QueryString("id") <> "" Then
            ' A non-numeric id makes CInt throw; a valid id preselects the record and limits the
            ' grid filter to it, e.g. "id=7".
            a_int_idRegistroSeleccionado = CInt(Request.QueryString("id"))
            griPrincipal.a_int_valorSeleccionado = CInt(Request.QueryString("id"))
            griPrincipal.a_str_filtro = "id=" & Request.QueryString("id")
            griPrincipal.a_int_indiceSeleccionado = 0
            s_mostrarTab(m_str_tabla)
        End If

        ' A registered filter from the qry parameter is joined with " and ", e.g. "id=7 and
        ' <registered filter>", or used alone when no id was given.
        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
            If griPrincipal.a_str_filtro <> "" Then
                griPrincipal.a_str_filtro += " and "
            End If
            griPrincipal.a_str_filtro += web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If

    End Sub
    Protected Sub imbDuplicar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbDuplicar.Click
        ' Set before s_estadoInicial, which keeps it on a postback.
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Duplicado
        s_estadoInicial()
        m_obj_formulario.Focus()
        s_llenarInformacion()
    End Sub
End Class
End Namespace
