' Runs the maintenance page for report records: a grid of records, a MultiView of tabbed forms, an
' information panel and a toolbar whose buttons follow the current role's permissions. PreInit
' picks the horizontal or vertical master page from the layout cookie. Init takes the table name
' from the URL, builds one View per configured control, wires the main form's ActualizaGrilla
' event back to the grid binder and adds the MultiView to the master's content placeholder. Load
' recomputes permissions on every request and, on the first request only, applies URL parameters,
' binds the grid and preselects an id. The selected id lives in ViewState, while the MultiView,
' the form and the table name are rebuilt during Init of each request.
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_controles
Imports website.Resources
Imports System.Reflection
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_web
''' <summary>
''' Control generico que permite  mostrar una grilla con acciones toolbox y detalle de información así como modificación
''' </summary>
Partial Public Class frm_rep_reporte
    Inherits FormularioASPX

#Region "Variables/propiedades/objetos static"

    ''' <summary>
    ''' One View per configured control, rebuilt by s_crearViews on every request; stays Nothing
    ''' when no functionality row matches the table.
    ''' </summary>
    Private m_mvw As MultiView

    ''' <summary>
    ''' Main form for this table, set in s_crearViews when a configured control name equals
    ''' m_str_tabla; most handlers use it without a null check.
    ''' </summary>
    Private m_obj_formulario As formularioASCX

    ''' <summary>
    ''' Page file name without ".aspx", set in Page_Init, and used as the table name in queries,
    ''' popups, links and control paths.
    ''' </summary>
    Private m_str_tabla As String
    ''' <summary>
    ''' Delete permission for the current role, recomputed on every Load; s_seleccionarItemGrilla
    ''' enables the delete button only when it is True.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean

#End Region

#Region "Eventos"

    ''' <summary>
    ''' Selected record id kept in ViewState so it survives postbacks; 0 means no selection, and an
    ''' unset key converts to 0.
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
    ''' Runs before Load so the dynamic views and the form exist in time for postback events. The
    ''' table name is computed first because the controls built next depend on it: the query string
    ''' is dropped, the last path segment is kept and everything from ".aspx" on is cut, so
    ''' "/a/b/rep_reporte.aspx?id=3" gives "rep_reporte".
    ''' </summary>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        'Obtiene el nombre de la tabla
        m_str_tabla = Split(Request.RawUrl.Split("?")(0).Split("/")(Request.RawUrl.Split("?")(0).Split("/").Length - 1), ".aspx")(0)

        'Inicialización de controles
        s_inicializarControles()

        'asigna el popup utilizado por este formulario 
        popup = popupInterno
    End Sub

    ''' <summary>
    ''' Button permissions are recomputed on every request; URL parameters, the first grid bind and
    ''' preselection happen only on the first request.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        s_inicializarBotones()

        If IsPostBack = False Then
            'procesa parametros 
            s_parametrosURL()
            ' Runs after s_parametrosURL so that, with no event arguments, s_enlazarGrilla uses
            ' the id or qry filter just stored on the grid.
            s_enlazarGrilla(sender, Nothing)

            'evalua si había un id preseleccionado para seleccionar el elemento
            If Request.QueryString.Item("id") <> "" Then s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString.Item("id")))
        End If
    End Sub

    ''' <summary>
    ''' Maneja el evento click sobre una accion de las barras principales 
    ''' </summary>
    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As System.EventArgs) Handles barraHerramientas.AccionBarra
        ' The toolbar sends a pipe-separated command in CommandArgument; s_accionBarra reads its
        ' second part.
        s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
    End Sub

#Region "Botones"

#Region "Primera instancia"

    ''' <summary>
    ''' Comprueba si esta buscando
    ''' </summary>
    Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
        ' The search button toggles: if the form is already in search state the search runs with
        ' the form's filter, otherwise the page enters search state with no record selected.
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.busqueda Then
            s_estadoInicial()
            ' Resetting first clears any old selection; the "ActualizaGrilla" command makes
            ' s_enlazarGrilla use the argument as the filter.
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))
            m_obj_formulario.Focus()
        Else
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.busqueda
            ' Clearing the id before s_llenarInformacion makes the information panel load record 0
            ' instead of the previous one.
            a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
            s_estadoInicial()
        End If
    End Sub

    ''' <summary>
    ''' Crea un nuevo objeto de tipo Modelo 
    ''' </summary>
    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        ' Order matters: on the first request (reached through s_parametrosURL) s_estadoInicial
        ' forces search state, so the Nuevo state must be set after it.
        s_estadoInicial()
        m_obj_formulario.Focus()
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Nuevo
        s_llenarInformacion()
    End Sub

    ''' <summary>
    ''' Evento click del boton eliminar
    ''' </summary>
    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click

        popupInterno.a_str_titulo = res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        ' Pipe-separated parameter: action, message, table and id; popup_aceptar acts only when
        ' the CommandArgument it receives is "eliminar".
        popupInterno.a_str_parametro = "eliminar|" & res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True

        ' upp_barra lives in the master page, so it is refreshed explicitly to send this change in
        ' the partial postback.
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    ''' <summary>
    ''' Flips the layout preference: while horizontal it stores "1", which Page_PreInit maps to the
    ''' vertical master; otherwise "0", which maps to the horizontal one. The cookie lasts 100
    ''' years.
    ''' </summary>
    Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        Dim hc_preferencias As HttpCookie

        If f_bol_formularioHorizontal() Then
            hc_preferencias = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            hc_preferencias = New HttpCookie("samm_disposicionPantalla", "0")
        End If
        hc_preferencias.Expires = DateTime.Now.AddYears(100)
        Response.Cookies.Add(hc_preferencias)

        ' The master page can only change in PreInit, so a full redirect to the same URL is needed
        ' to apply the new cookie.
        Response.Redirect(Request.RawUrl)
    End Sub
    ''' <summary>
    ''' A missing cookie or "1" gives the vertical master; any other value, such as "0", gives the
    ''' horizontal one. s_crearViews runs the same test to choose formsH or formsV, so the two must
    ''' stay in step.
    ''' </summary>
    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As EventArgs) Handles Me.PreInit
        If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
            MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If

    End Sub

    ''' <summary>
    ''' Command-event overload: CommandArgument carries the control name, handed to the string
    ''' overload.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As EventArgs)
        s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    ''' <summary>
    ''' Selects a record: the new id is stored, the active tab is rebound with it, the information
    ''' panel is refreshed, tab links and toolbar links are enabled, and the master's panels are
    ''' updated.
    ''' </summary>
    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As EventArgs)
        ' CommandArgument is converted implicitly to Integer; a non-numeric value throws.
        a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument

        'Muestra el view que esta seleccionado
        s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))

        s_llenarInformacion()

        'Pone el focus en el formulario 
        m_obj_formulario.Focus()

        'Habilita los botones  
        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)

        'BARRA DE HERRAMIENTAS
        If m_bln_puedeEliminar Then
            ' Delete needs the permission and a record that Aplicacion does not report as a
            ' default record; a Nothing uid is passed as "".
            imbEliminar.Enabled = Not (Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid)))
        Else
            imbEliminar.Enabled = False
        End If

        ' Link entries are separated by "|", each "name,query"; for table rep_reporte and id 7
        ' this gives "archivos,t=arc&tab=rep_reporte&id=7|rdlReporte,t=rdlReporte&id=7".
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado & "|rdlReporte,t=rdlReporte&id=" & a_int_idRegistroSeleccionado
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)

        ' Both panels belong to the master page and are refreshed explicitly.
        CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

#End Region

#Region "Creados por evento ordenacion y paginacion de la grilla"

    ''' <summary>
    ''' Sorting changes the visible rows, so the selection is dropped and the page returns to its
    ''' initial state.
    ''' </summary>
    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As EventArgs) Handles griPrincipal.Ordenar
        s_estadoInicial()
    End Sub

    ''' <summary>
    ''' Paging changes the visible rows, so the selection is dropped in the same way as for sorting.
    ''' </summary>
    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()
    End Sub

#End Region

#End Region

#Region "Procedimientos generales"

    ''' <summary>
    ''' Verifica la visibilidad de botones 
    ''' </summary>
    Public Sub s_inicializarBotones()
        ' Every check here uses the page name taken from Request.Path, e.g. "/x/rep_reporte.aspx"
        ' gives "rep_reporte", against the permissions of f_str_rolActual.
        Dim l_objSeguridad As New Seguridad

        l_objSeguridad.s_setPermisos(f_str_rolActual)
        m_bln_puedeEliminar = l_objSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "eliminar")
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled
        imbImprimir.Enabled = l_objSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "imprimir")
        imbExportar.Enabled = l_objSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "exportar")
        imbBuscar.Enabled = l_objSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "buscar")

        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled
        ' Print script is set only on the first request.
        If IsPostBack = False Then imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"

        ' In a leaf company, create and share follow permissions; elsewhere a multi-company table
        ' disables create and leaves share unchanged, while other tables follow permissions.
        If f_bln_empresaActualEsHoja() Then
            imbNuevo.Enabled = l_objSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
            imbCompartir.Enabled = l_objSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
        Else
            If Aplicacion.f_bol_tablaMultiempresa("rep_reporte") Then
                imbNuevo.Enabled = False
            Else
                imbNuevo.Enabled = l_objSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
                imbCompartir.Enabled = l_objSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
            End If
        End If

        imbDuplicar.ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        imbDuplicar.Enabled = l_objSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")
        ' Assigned again once imbNuevo's final state is known, so the form gets the create
        ' permission decided above.
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled

        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"

        m_obj_formulario.a_bln_puedeEditar = l_objSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "editar")

        ' Shows the "V" image while horizontal and the "H" image otherwise.
        If f_bol_formularioHorizontal() Then
            imbGirar.ImageUrl = "~/images/botones/girarV.gif"
        Else
            imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        End If

        ' Help opens in a new window for the last path segment with any query removed.
        imbAyuda.OnClientClick = "window.open('" & f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & Request.Path.Split("/")(Request.Path.Split("/").Length - 1).Split("?")(0) & " ','_blank','');return false;"
        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"
    End Sub

    ''' <summary>
    ''' Inicializa los securityControls y los controles que se usan en esta página
    ''' </summary>
    Public Sub s_inicializarControles()
        ' Views come first because the form they create is used by s_llenarInformacion and
        ' s_estadoInicial.
        s_crearViews()
        s_llenarInformacion()  
        ' The MultiView joins the control tree during Init so its dynamic controls take part in
        ' the postback lifecycle.
        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)
        Tabs.s_enlazar()
        barraHerramientas.s_enlazar(False)
        ' Only the first request starts from the initial state.
        If IsPostBack = False Then s_estadoInicial()
    End Sub

    ''' <summary>
    ''' Renders the name and code of the selected record (id 0 when nothing is selected) as plain
    ''' HTML for the information panel, which then picks its table.
    ''' </summary>
    Public Sub s_llenarInformacion()
        'carga la informacion adicional con los datos de todo el registro 
        infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion(), False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()
    End Sub

    ''' <summary>
    ''' Builds a one-row, one-cell table holding two label pairs (label, break, value) for the
    ''' report name and code, separated by line breaks.
    ''' </summary>
    Public Function f_tbl_Informacion() As Table
        Dim l_tbl_info As New Table
        Dim l_tr_fila As New TableRow
        Dim l_ltc_campo As Label
        Dim l_ltc_etiqueta As Label
        Dim l_tc_fila As New TableCell

        ' Loads the record for the selected id on behalf of the current user.
        Dim lo_rep_reporte As New capadatos.samm_datos.rep_reporte(a_int_idRegistroSeleccionado, f_int_usuarioActual)

        l_tc_fila.Controls.Add(New LiteralControl("<br/>"))

        l_ltc_campo = New Label
        l_ltc_etiqueta = New Label

        l_ltc_campo.CssClass = "lbl_textoInformacion" 'css para campo de textoinformacion
        l_ltc_etiqueta.CssClass = "lbl_etiquetaInformacion" 'css para campo de etiquetainfromacion

        l_ltc_etiqueta.Text = res_metadata.rep_reporte_reporte & ": " 'nombre de de la variable en el metadata
        l_ltc_campo.Text = lo_rep_reporte.a_str_reporte
        l_tc_fila.Controls.Add(l_ltc_etiqueta)
        l_tc_fila.Controls.Add(New LiteralControl("<br/>"))
        l_tc_fila.Controls.Add(l_ltc_campo)
        l_tc_fila.Controls.Add(New LiteralControl("<br/>"))

        l_ltc_campo = New Label
        l_ltc_etiqueta = New Label

        l_ltc_campo.CssClass = "lbl_textoInformacion" 'css para campo de textoinformacion
        l_ltc_etiqueta.CssClass = "lbl_etiquetaInformacion" 'css para campo de etiquetainfromacion

        l_ltc_etiqueta.Text = res_metadata.rep_reporte_reporte_codigo & ": " 'nombre de de la variable en el metadata
        l_ltc_campo.Text = lo_rep_reporte.a_str_reporte_codigo
        l_tc_fila.Controls.Add(l_ltc_etiqueta)
        l_tc_fila.Controls.Add(New LiteralControl("<br/>"))
        l_tc_fila.Controls.Add(l_ltc_campo)

        l_tr_fila.Controls.Add(l_tc_fila)
        l_tbl_info.Controls.Add(l_tr_fila)

        Return l_tbl_info
    End Function

    ''' <summary>
    ''' Muestra un determinado Tab y llena el control correspondiente
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
        ' Activates the View "svw_" plus the name, finds the control of the same ID inside it and
        ' calls its public s_enlazar method through reflection with the selected id, so any
        ' control type works if it exposes that method. Names must match those given in
        ' s_crearViews.
        Dim l_met_metodo As MethodInfo
        Dim l_obj_control As Object
        'Selecciona el View que va a estar activo
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))

        'Enlaza los datos del registro en el Formulario (control representacion de una Celda)
        l_obj_control = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)

        'Llena los datos de la celda
        l_met_metodo = l_obj_control.GetType.GetMethod("s_enlazar")
        ' Reflection wraps errors thrown inside s_enlazar; the rethrow shows the inner message and
        ' keeps the inner exception as cause.
        Try
            l_met_metodo.Invoke(l_obj_control, New Object() {a_int_idRegistroSeleccionado})
        Catch ex As Exception
            Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try
    End Sub

    ''' <summary>
    ''' Crea las vistas en el Multivew para los controles asociados a la tabla 
    ''' </summary>
    Public Sub s_crearViews()
        ' Reads configuration in two steps: the first Forms-type functionality whose nombreControl
        ' equals the table gives an id, and every control-type row linked to that id, ordered by
        ' "orden", becomes a View. The row matching the table loads the main form from formsH or
        ' formsV; the others load from ~/controles/rep/. Each View holds a table with the control
        ' in a three-column cell and a footer row.
        Dim l_dtrControl As Data.DataRow
        Dim l_vew_view As View
        Dim l_dtbFuncionalidad As DataTable
        Dim l_int_codigo As Integer
        Dim l_ctr_control As Control
        Dim l_str_control As String
        Dim l_row_fila As TableRow
        Dim l_ctc_celda As TableCell
        Dim l_tbl_tabla As Table
        Dim l_img_imagen As Image
        Dim l_int_contadorTabs As Integer


        'Obtenemos el id de la funcionalidad asociada al nombre del control
        l_dtbFuncionalidad = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & enu_guiTipoFuncionalidad.Forms & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")

        ' With no matching row, m_mvw is left Nothing.
        If l_dtbFuncionalidad.Rows.Count > 0 Then

            ' Only the first matching row is used.
            l_int_codigo = l_dtbFuncionalidad.Rows(0).Item("id")

            'Cargamos los mantenimientos asociados a este formulario
            l_dtbFuncionalidad = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & enu_guiTipoFuncionalidad.facaControles & " and id_funcionalidad=" & l_int_codigo, "orden", "", "")
            m_mvw = New MultiView

            'Por cada tabla asociada al formulario un control
            For Each l_dtrControl In l_dtbFuncionalidad.Rows

                'Creo el <asp:view>
                l_vew_view = New View
                ' The "svw_" prefix is what s_mostrarTab looks up and what s_seleccionarItemGrilla
                ' strips.
                l_vew_view.ID = "svw_" & l_dtrControl.Item("nombreControl")

                'Crea un Table con las características de formulario que tiene las ventanas modales
                l_tbl_tabla = New Table
                l_tbl_tabla.CellPadding = 0
                l_tbl_tabla.CellSpacing = 0
                l_tbl_tabla.Width = New Unit(100, UnitType.Percentage)


                'el control lo cargo con el nombre del control que se encuentra en la base de datos
                l_row_fila = New TableRow
                l_ctc_celda = New TableCell
                ' Spans the three footer cells below it.
                l_ctc_celda.ColumnSpan = 3
                l_ctc_celda.CssClass = "tbl_marcoFormulario"

                If l_dtrControl.Item("nombreControl") <> m_str_tabla Then
                    l_str_control = (l_dtrControl.Item("nombreControl"))
                    l_ctr_control = LoadControl("~/controles/rep/" & l_str_control & ".ascx")
                Else
                    l_str_control = m_str_tabla
                    ' Same cookie test as Page_PreInit, so the form layout matches the master
                    ' page.
                    If (f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1") Then
                        l_ctr_control = LoadControl("~/controles/formsH/" & l_str_control & ".ascx")
                    Else
                        l_ctr_control = LoadControl("~/controles/formsV/" & l_str_control & ".ascx")
                    End If
                    ' Implicit cast: the main form control must derive from formularioASCX.
                    m_obj_formulario = l_ctr_control
                    ' Saving in the form raises ActualizaGrilla, which reaches the
                    ' "guardarregistro" branch of s_enlazarGrilla.
                    AddHandler m_obj_formulario.ActualizaGrilla, AddressOf s_enlazarGrilla
                End If

                ' The ID equals the configured name so s_mostrarTab's FindControl can locate it.
                l_ctr_control.ID = l_str_control
                l_ctc_celda.Controls.Add(l_ctr_control)
                l_row_fila.Controls.Add(l_ctc_celda)
                l_tbl_tabla.Controls.Add(l_row_fila)

                'Genera el pie del formulario
                l_row_fila = New TableRow

                'Pie izquierdo
                l_ctc_celda = New TableCell
                l_img_imagen = New Image
                l_img_imagen.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                l_ctc_celda.Controls.Add(l_img_imagen)
                l_ctc_celda.HorizontalAlign = HorizontalAlign.Left
                l_ctc_celda.Width = New Unit(8, UnitType.Pixel)
                l_row_fila.Controls.Add(l_ctc_celda)

                'Pie centro
                l_ctc_celda = New TableCell
                l_ctc_celda.CssClass = "td_pieFormulario"

                l_row_fila.Controls.Add(l_ctc_celda)

                'Pie derecho
                l_ctc_celda = New TableCell
                l_img_imagen = New Image
                l_img_imagen.ImageUrl = "../../images/interfaz/pieFormDer.png"
                l_ctc_celda.Controls.Add(l_img_imagen)
                l_ctc_celda.HorizontalAlign = HorizontalAlign.Right
                l_ctc_celda.Width = New Unit(8, UnitType.Pixel)
                l_row_fila.Controls.Add(l_ctc_celda)

                'Adiciona la fila del pie al table (tabla que representa al Formulario).
                l_tbl_tabla.Controls.Add(l_row_fila)

                'Adiciona la tabla (Formulario) al view
                l_vew_view.Controls.Add(l_tbl_tabla)

                'Adiciona el view al multivew
                m_mvw.Views.Add(l_vew_view)
                l_int_contadorTabs += 1
            Next
            ' The first View, with the lowest orden, is active by default.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If
    End Sub

#End Region

#Region "Accion Barra"

    ''' <summary>
    ''' Chooses the filter: "actualizagrilla" uses the argument, "guardarregistro" reuses the grid
    ''' filter and selects the saved record, any other command leaves "", and no command arguments
    ''' reuse the grid filter. Names are compared in lower case. It then counts rows for paging,
    ''' loads the page and selects a single result automatically.
    ''' </summary>
    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As EventArgs)
        Dim l_dttReportes As DataTable
        Dim l_str_filtro As String = ""

        If Not e Is Nothing AndAlso TypeOf (e) Is System.Web.UI.WebControls.CommandEventArgs Then
            If CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                l_str_filtro = CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument
            ElseIf CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                l_str_filtro = griPrincipal.a_str_filtro
                griPrincipal.a_int_indiceSeleccionado = 0
                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
            End If
        Else
            l_str_filtro = griPrincipal.a_str_filtro
        End If
        ' A Nothing filter becomes "" so the Replace calls below do not fail.
        If l_str_filtro Is Nothing Then l_str_filtro = ""

        ' Quote characters in the filter are replaced with fixed tokens before it is registered;
        ' the export page receives the registered value in "f".
        imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(l_str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"

        'actualiza botones si fuere necesario 
        CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

        'Llena la grilla y controla el numero de elementos que devuelve 
        l_dttReportes = capadatos.samm_datos.rep_reporte.f_dttrep_reportes(l_str_filtro, "1", "count(*) as cuenta", f_str_empresaActual("rep_reporte"))
        ' The count query returns one row whose "cuenta" column is the total used for paging.
        griPrincipal.s_establecerCantidadTotalRegistros(l_dttReportes.Rows(0).Item("cuenta"))
        ' Rows are newest first by modification date; the column list starts with Aplicacion's top
        ' clause, and the company filter applies only to a multi-company table.
        l_dttReportes = capadatos.samm_datos.rep_reporte.f_dttrep_reportes(l_str_filtro, " fechaModificacion DESC ", Aplicacion.f_str_topBusquedas(l_str_filtro, griPrincipal.s_obtenerNumeroRegistros) & f_str_columnasGrilla("rep_reporte", False, True, False), IIf(Aplicacion.f_bol_tablaMultiempresa("rep_reporte"), f_str_empresaActual(), ""))
        ' Stored so later binds without arguments, such as after deletion, reuse it.
        griPrincipal.a_str_filtro = l_str_filtro
        griPrincipal.s_enlazar(l_dttReportes, False)
        'Selecciona la primera fila si la grilla tiene un solo elemento
        If (l_dttReportes.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> 0) Then
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", l_dttReportes.Rows(0).Item("id")))
        Else
            'Busca la información adicional asociada al reporte 
            s_llenarInformacion()
        End If
    End Sub

    ''' <summary>
    ''' Configura el estado inicial del formulario para luego consultar 
    ''' </summary>
    Public Sub s_estadoInicial()
        ' Clears the selection in the page, the grid (index -1 means no row) and the form before
        ' the main tab is bound, so it binds with id 0; then it disables tab links, toolbar links
        ' and delete. On postbacks the form state is left unchanged.
        a_int_idRegistroSeleccionado = 0

        'Establece el índice de la fila seleccionada
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0

        'Si no es Postback habilita la opción de consultar
        If IsPostBack = False Then m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.busqueda

        'Muestra el mantenimiento principal
        s_mostrarTab(m_str_tabla)

        'Inhabilita los botones del toolbox
        Tabs.s_inhabilitarLinks()

        'Botones
        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)

        'Botón  eliminar
        imbEliminar.Enabled = False

        'Quita la selección de la grilla
        s_removerSeleccionGrilla(griPrincipal)

    End Sub

    ''' <summary>
    ''' The language code is the first three characters of the second-to-last URL segment; a segment
    ''' "esp/" gives "esp", and a shorter segment throws. The second part of the command is both the
    ''' resource key for the title and the control file, e.g. "x|permisos" loads
    ''' "esp/permisos.ascx".
    ''' </summary>
    Private Sub s_accionBarra(ByVal p_str_comando As String)
        Dim l_str_idioma As String
        Dim l_art_recursos As System.Resources.ResourceManager
        l_str_idioma = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        l_art_recursos = New System.Resources.ResourceManager("Resources.res_etiquetas_" & l_str_idioma, System.Reflection.Assembly.Load("App_GlobalResources"))
        popup.a_str_titulo = l_art_recursos.GetString(p_str_comando.Split("|")(1))
        popup.a_str_control = l_str_idioma & "/" & p_str_comando.Split("|")(1) & ".ascx"
        ' The popup receives the selected id as its parameter.
        popup.a_str_parametro = a_int_idRegistroSeleccionado
        popup.a_bol_visible = True
    End Sub

    ''' <summary>
    ''' Acción del popup que confirma la eliminación/activación/inactivación registros
    ''' </summary>
    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As EventArgs) Handles popupInterno.aceptar
        ' On a confirmed "eliminar", the record is marked inactive through f_strActivar rather
        ' than removed; a non-empty error string is thrown. The page then returns to search,
        ' rebinds with the stored grid filter and resets its state.
        Dim l_obj_rep_reportes As capadatos.samm_datos.rep_reporte
        Dim l_str_error As String = ""

        ' upp_detalle is refreshed for any non-null arguments, confirmed or not.
        If e IsNot Nothing Then
            If CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" Then
                If CType(e, CommandEventArgs).CommandArgument = "eliminar" Then
                    l_obj_rep_reportes = New capadatos.samm_datos.rep_reporte(f_int_usuarioActual)
                    l_obj_rep_reportes.a_int_id = a_int_idRegistroSeleccionado
                    l_obj_rep_reportes.a_bol_active = False

                    l_str_error = l_obj_rep_reportes.f_strActivar(Nothing)
                    If l_str_error <> "" Then Throw New Exception(l_str_error)
                    m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.busqueda
                    s_enlazarGrilla(Nothing, Nothing)
                    s_estadoInicial()
                End If
            End If
            'Activa el update panel después de eliminar debido a que se encuentra fuera de el (en el master)
            CType(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Lee los parámetros que llegan en el URL y los procesa 
    ''' </summary>
    Private Sub s_parametrosURL()
        ' Handles "nuevo=1" first, then "id", which selects that record and sets the grid filter
        ' to "id=N", then "qry", whose registered filter is joined with " and "; "?id=12&qry=k"
        ' gives "id=12 and " plus the filter registered as k. A non-numeric id throws in CInt.
        If Request.QueryString.Item("nuevo") = "1" Then imbNuevo_Click(Nothing, Nothing)

        If Request.QueryString.Item("id") <> "" Then
            a_int_idRegistroSeleccionado = CInt(Request.QueryString.Item("id"))

            griPrincipal.a_int_valorSeleccionado = CInt(Request.QueryString.Item("id"))
            griPrincipal.a_str_filtro = "id=" & Request.QueryString.Item("id")
            griPrincipal.a_int_indiceSeleccionado = 0
            s_mostrarTab(m_str_tabla)
        End If

        If web.f_str_filtroRegistrado(Request.QueryString.Item("qry")) <> "" Then
            If griPrincipal.a_str_filtro <> "" Then griPrincipal.a_str_filtro &= " and "
            griPrincipal.a_str_filtro &= web.f_str_filtroRegistrado(Request.QueryString.Item("qry"))
        End If
    End Sub

    Protected Sub imbDuplicar_Click(sender As Object, e As ImageClickEventArgs) Handles imbDuplicar.Click
        ' Set before s_estadoInicial, which changes the form state only on the first request, so
        ' Duplicar survives on this postback.
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Duplicar
        s_estadoInicial()
        m_obj_formulario.Focus()
        s_llenarInformacion()
    End Sub

#End Region

End Class
End Namespace
