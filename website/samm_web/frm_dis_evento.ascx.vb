' Drives a list-and-detail page for event records. On every request it rebuilds one MultiView
' section per configured functionality, takes the table name from the page file name, and hooks
' the main form control's ActualizaGrilla event to the grid binder. On the first request it
' applies URL parameters and binds the grid. After that, grid selection, toolbar buttons and popup
' confirmations all work through the selected id, which is kept in ViewState, and through the
' shared state the form control exposes. Button availability is recomputed from the current role's
' permissions on every load.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_logica
Imports website.Resources

Namespace samm_web
Partial Public Class frm_dis_evento
    Inherits FormularioASPX

#Region "Propiedades"
    ''' <summary>
    ''' The id lives in ViewState so it survives postbacks. An unset entry converts to 0, and 0
    ''' means no record is selected throughout the page.
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            Return Me.ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal value As Integer)
            Me.ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property
#End Region

#Region "Eventos"

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        If Not IsPostBack Then
            ' The application version is appended as a query string so that a new version produces
            ' new script URLs. Scripts are registered only on the first request.
            System.Web.UI.ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "evento", "../../js/Disponible/evento.js?" & Aplicacion.f_str_version())
            System.Web.UI.ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "catalogo", "../../js/catalogo/catalogoEquipo.js?" & Aplicacion.f_str_version())
        End If

        ' Takes the last path segment before ".aspx" as the table name, e.g. ".../dis_evento.aspx"
        ' gives "dis_evento". This must run before s_inicializarControles, because s_crearViews
        ' queries and compares control names with it.
        m_str_tabla = Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0)

        ' Runs on postbacks too, because dynamically created controls must be rebuilt on each
        ' request for their state and events to work.
        Call s_inicializarControles()

        ' Exposes the inner popup through the base-class popup member that s_accionBarra fills.
        Me.popup = popupInterno
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Permissions are applied before s_parametrosURL, which may call imbNuevo_Click and so
        ' depends on m_obj_formulario flags already set.
        Call s_inicializarBotones()

        If Not IsPostBack Then
            Call s_parametrosURL()
            ' With a Nothing argument, s_enlazarGrilla uses the filter that s_parametrosURL stored
            ' in the grid.
            Call s_enlazarGrilla(sender, Nothing)

            If Request.QueryString("id") <> "" Then
                ' Explicitly selects the record named in the URL, refreshing toolbar, tabs, info
                ' panel and delete button for it.
                Call s_seleccionarItemGrilla(Me, New WebControls.CommandEventArgs("", Request.QueryString("id")))
            End If
        End If
    End Sub

    ''' <summary>Ejecutar acciones de la barra según el comando recibido</summary>
    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As System.EventArgs) Handles barraHerramientas.AccionBarra
        ' The argument is a pipe-delimited command whose second field names the popup control; see
        ' s_accionBarra.
        Call s_accionBarra(CType(e, WebControls.CommandEventArgs).CommandArgument)
    End Sub

    ''' <summary>
    ''' Buscar elementos en la grilla
    ''' </summary>
    Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
        ' The button toggles. In search mode a click runs the search with the form's filter;
        ' otherwise it switches the form into search mode and clears the selection.
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscar Then
            Call s_estadoInicial()
            ' The command name matches the "actualizagrilla" branch of s_enlazarGrilla, which uses
            ' the argument as the filter.
            Call s_enlazarGrilla(sender, New WebControls.CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro()))

            m_obj_formulario.Focus()
        Else
            ' Set here because s_estadoInicial only puts the form in search mode on the first
            ' request, and this click is always a postback.
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscar

            a_int_idRegistroSeleccionado = 0

            Call s_llenarInformacion()
            Call s_estadoInicial()
        End If

    End Sub

    ''' <summary>
    ''' Crea un nuevo registro cuando se seleccione la opción en la barra de herramientas
    ''' </summary>
    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        Call s_estadoInicial()
        m_obj_formulario.Focus()

        ' The state is set after s_estadoInicial so that this click's Crear_Nuevo state is what
        ' the form ends up with.
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Crear_Nuevo
        Call s_llenarInformacion()
    End Sub

    ''' <summary>
    ''' Nothing is deleted yet. A confirmation popup is opened, and popup_aceptar performs the
    ''' deletion when it receives CommandName "aceptarConfirmar" with argument "eliminar".
    ''' </summary>
    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
        popupInterno.a_str_titulo = res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        ' Pipe-delimited parameter: action, message, table and selected id.
        popupInterno.a_str_parametro = "eliminar|" & res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True

        ' Refreshes the toolbar panel so the popup appears on a partial postback.
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        Dim miCookie As HttpCookie

        ' Writes the opposite layout: horizontal now stores "1", which Page_PreInit maps to
        ' vertical; vertical stores "0", which maps to horizontal.
        If web.f_bol_formularioHorizontal() Then
            miCookie = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            miCookie = New HttpCookie("samm_disposicionPantalla", "0")
        End If
        ' A 100-year expiry keeps the preference effectively permanent.
        miCookie.Expires = DateTime.Now.AddYears(100)
        Response.Cookies.Add(miCookie)
        ' Reloads the same URL because the master page can only change in PreInit on a new
        ' request.
        Response.Redirect(Request.RawUrl)
    End Sub

#End Region

#Region "Metodos"
    Protected Sub Page_PreInit(sender As Object, e As System.EventArgs) Handles Me.PreInit
        ' An empty preference or "1" selects the vertical master; any other value, e.g. "0",
        ' selects the horizontal one. s_crearViews repeats this test to pick the form folder, so
        ' the two must stay in sync.
        If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
            Page.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            Page.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub

    ''' <summary>
    ''' Event-handler overload that passes the command argument on as the section name.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As System.EventArgs)
        Call s_mostrarTab(CType(e, WebControls.CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The command argument is converted implicitly to the Integer id.
        a_int_idRegistroSeleccionado = CType(e, WebControls.CommandEventArgs).CommandArgument

        ' Gives the toolbar link the table and id of the new selection.
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc" & "&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)

        ' Rebinds the currently visible section to the new record. View IDs are "svw_" plus the
        ' control name, so dropping the first 4 characters, e.g. "svw_dis_evento" → "dis_evento",
        ' recovers the name s_mostrarTab expects.
        Call s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))

        Call s_llenarInformacion()
        m_obj_formulario.Focus()
        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)

        If m_bln_puedeEliminar Then
            ' Delete needs the permission and also that the form's uid is not a default record; a
            ' Nothing uid is passed as an empty string.
            imbEliminar.Enabled = Not Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
            imbEliminar.Enabled = False
        End If

        CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    ''' <summary>
    ''' Sorting or paging returns the page to its initial, unselected state.
    ''' </summary>
    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Ordenar
        Call s_estadoInicial()
    End Sub

    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Paginar
        Call s_estadoInicial()
    End Sub

    Public Sub s_inicializarBotones()
        ' Each permission check uses the page file name, derived the same way as m_str_tabla, as
        ' the resource key.
        Dim l_obj_seguridad As New Seguridad

        l_obj_seguridad.s_setPermisos(web.f_str_rolActual())

        ' Stored rather than applied, because the delete button is enabled only once a record is
        ' selected, in s_seleccionarItemGrilla.
        m_bln_puedeEliminar = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "eliminar")

        imbImprimir.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "imprimir")
        imbExportar.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "exportar")

        imbDuplicar.ToolTip = web.f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")

        imbBuscar.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "buscar")
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled

        ' Set only on the first request; the control's view state keeps it afterwards.
        If Not IsPostBack Then imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"

        ' In a leaf company, create/share/duplicate follow permissions. Otherwise a multi-company
        ' table disables create and duplicate outright and leaves share untouched.
        If web.f_bln_empresaActualEsHoja() Then
            imbNuevo.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
            imbCompartir.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
            imbDuplicar.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")
        Else
            If Aplicacion.f_bol_tablaMultiempresa("dis_evento") Then
                imbNuevo.Enabled = False
                imbDuplicar.Enabled = False
            Else
                imbNuevo.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
                imbCompartir.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
                imbDuplicar.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")
            End If
        End If
        ' Copied after the branch so the form reflects whichever rule enabled or disabled the
        ' button.
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled

        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"

        m_obj_formulario.a_bln_puedeEditar = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "editar")

        ' The icon shows the layout a click will switch to.
        If web.f_bol_formularioHorizontal() Then
            imbGirar.ImageUrl = "~/images/botones/girarV.gif"
        Else
            imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        End If

        ' The help page gets the page file name with any query string cut off.
        imbAyuda.OnClientClick = "window.open('" & web.f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & Request.Path.Split("/")(Request.Path.Split("/").Length - 1).Split("?")(0) & " ','_blank','');return false;"

        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"
    End Sub

    Public Sub s_inicializarControles()
        ' Views must exist before s_estadoInicial, which uses m_obj_formulario and shows the main
        ' section.
        Call s_crearViews()
        Call s_llenarInformacion()

        ' Places the section MultiView in the master's cph_general area.
        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)

        Tabs.s_enlazar()

        barraHerramientas.s_enlazar(False)

        If Not IsPostBack Then
            Call s_estadoInicial()
        End If
    End Sub

    Public Sub s_llenarInformacion()
        ' The info panel receives the table rendered as plain HTML plus the table and id;
        ' s_eligeTabla is called after those properties are set.
        infPrincipal.a_str_textoHtml = web.f_str_controlToHtmlPlano(f_tbl_Informacion(), False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()
    End Sub

    Public Function f_tbl_Informacion() As Table
        Dim l_tbl_tabla As New Table
        Dim l_tbr_fila As New TableRow
        Dim l_tbc_celda As TableCell
        Dim l_lbl_dato As Label
        Dim l_lbl_etiqueta As Label
        ' Loads the selected record with the current user; the table shows its evento and
        ' evento_codigo values as label/value pairs in a single cell.
        Dim l_dis_evento As New capadatos.samm_datos.dis_evento(a_int_idRegistroSeleccionado, web.f_int_usuarioActual())

        l_tbc_celda = New TableCell
        l_tbc_celda.Controls.Add(New LiteralControl("<br/>"))

        l_lbl_dato = New Label
        l_lbl_etiqueta = New Label
        l_lbl_dato.CssClass = "lbl_textoInformacion"
        l_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
        l_lbl_etiqueta.Text = res_metadata.dis_evento_evento & ": "
        l_lbl_dato.Text = l_dis_evento.a_str_evento
        l_tbc_celda.Controls.Add(l_lbl_etiqueta)
        l_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
        l_tbc_celda.Controls.Add(l_lbl_dato)
        l_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
        ' Fresh label instances are needed so the first pair keeps its own text.
        l_lbl_dato = New Label
        l_lbl_etiqueta = New Label
        l_lbl_dato.CssClass = "lbl_textoInformacion"
        l_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
        l_lbl_etiqueta.Text = res_metadata.dis_evento_evento_codigo & ": "
        l_lbl_dato.Text = l_dis_evento.a_str_evento_codigo
        l_tbc_celda.Controls.Add(l_lbl_etiqueta)
        l_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
        l_tbc_celda.Controls.Add(l_lbl_dato)

        l_tbr_fila.Controls.Add(l_tbc_celda)

        l_tbl_tabla.Controls.Add(l_tbr_fila)

        Return l_tbl_tabla
    End Function

    ''' <summary>Mostrar las secciones según tab seleccionado</summary>
    ''' <param name="p_str_nombreControl">Nombre del control de la sección</param>
    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
        ' Sections are found by the "svw_" view prefix; inside each view the control's ID equals
        ' the bare name, as set in s_crearViews.
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))

        Dim l_obj_instance As Object
        l_obj_instance = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)

        ' Every section control must expose a public s_enlazar method taking the record id; it is
        ' called by reflection because the controls share no type here.
        Dim l_mtd_methodBar = l_obj_instance.GetType().GetMethod("s_enlazar")

        Try
            l_mtd_methodBar.Invoke(l_obj_instance, New Object() {a_int_idRegistroSeleccionado})

        Catch ex As Exception
            ' Reflection wraps errors from the invoked method, so the inner exception's message
            ' and the exception itself are rethrown when present.
            Throw New System.Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try
    End Sub

    ''' <summary>
    ''' The main form control. s_crearViews assigns it, and most handlers dereference it.
    ''' </summary>
    Dim m_obj_formulario As formularioASCX
    Public Sub s_crearViews()
        Dim l_mvw_Vistas As System.Web.UI.WebControls.View
        Dim l_dtt_Funcionalidad As DataTable

        Dim l_int_funcionalidad As Integer

        Dim l_str_control As String
        Dim l_obj_ctr_control As Control
        Dim l_tbl_contenedor As Table
        Dim l_tbr_fila As TableRow
        Dim l_tbc_celda As TableCell
        Dim l_int_Contador As Integer
        Dim l_imt_imagen As System.Web.UI.WebControls.Image

        ' Finds the type-3 functionality whose nombreControl is this page's table, with single
        ' quotes doubled inside the literal. If none matches, no MultiView is built.
        l_dtt_Funcionalidad = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 3 & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")

        If l_dtt_Funcionalidad.Rows.Count > 0 Then
            l_int_funcionalidad = l_dtt_Funcionalidad.Rows(0)("id")

            ' Its type-1 child functionalities, sorted by orden, each become one view.
            l_dtt_Funcionalidad = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 1 & " and id_funcionalidad=" & l_int_funcionalidad, "orden", "", "")

            m_mvw = New MultiView

            l_int_Contador = 0
            For Each filafun As DataRow In l_dtt_Funcionalidad.Rows
                l_mvw_Vistas = New View

                ' This prefix is what s_mostrarTab and s_seleccionarItemGrilla add and strip.
                l_mvw_Vistas.ID = "svw_" & filafun("nombreControl")

                l_tbl_contenedor = New Table
                l_tbl_contenedor.CellPadding = 0
                l_tbl_contenedor.CellSpacing = 0
                l_tbl_contenedor.Width = New Unit(100, UnitType.Percentage)
                l_tbr_fila = New TableRow
                l_tbc_celda = New TableCell
                l_tbc_celda.ColumnSpan = 3
                l_tbc_celda.CssClass = "tbl_marcoFormulario"

                ' Sections load from ~/controles/dis/. The row named after the table loads the
                ' main form from formsH or formsV, using the same preference test as Page_PreInit.
                If filafun("nombreControl") <> m_str_tabla Then
                    l_str_control = filafun("nombreControl")
                    l_obj_ctr_control = LoadControl("~/controles/dis/" & l_str_control & ".ascx")
                Else
                    l_str_control = m_str_tabla
                    If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                        l_obj_ctr_control = LoadControl("~/controles/formsH/" & l_str_control & ".ascx")
                    Else
                        l_obj_ctr_control = LoadControl("~/controles/formsV/" & l_str_control & ".ascx")
                    End If
                    m_obj_formulario = l_obj_ctr_control
                    ' Re-attached on every request since the control is recreated; saves and
                    ' searches in the form reach s_enlazarGrilla this way.
                    AddHandler CType(l_obj_ctr_control, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                End If

                ' The ID equals the name so s_mostrarTab can locate the control by name.
                l_obj_ctr_control.ID = l_str_control
                l_tbc_celda.Controls.Add(l_obj_ctr_control)
                l_tbr_fila.Controls.Add(l_tbc_celda)
                l_tbl_contenedor.Controls.Add(l_tbr_fila)

                ' Footer row: a left corner image, a styled middle cell and a right corner image,
                ' 8 px each side. The content cell above spans these 3 columns.
                l_tbr_fila = New TableRow
                l_tbc_celda = New TableCell
                l_imt_imagen = New System.Web.UI.WebControls.Image
                l_imt_imagen.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                l_tbc_celda.Controls.Add(l_imt_imagen)
                l_tbc_celda.HorizontalAlign = HorizontalAlign.Left
                l_tbc_celda.Width = New Unit(8, UnitType.Pixel)
                l_tbr_fila.Controls.Add(l_tbc_celda)

                l_tbc_celda = New TableCell
                l_tbc_celda.CssClass = "td_pieFormulario"
                l_tbr_fila.Controls.Add(l_tbc_celda)

                l_tbc_celda = New TableCell
                l_imt_imagen = New System.Web.UI.WebControls.Image
                l_imt_imagen.ImageUrl = "../../images/interfaz/pieFormDer.png"
                l_tbc_celda.Controls.Add(l_imt_imagen)
                l_tbc_celda.HorizontalAlign = HorizontalAlign.Right
                l_tbc_celda.Width = New Unit(8, UnitType.Pixel)
                l_tbr_fila.Controls.Add(l_tbc_celda)
                l_tbl_contenedor.Controls.Add(l_tbr_fila)
                l_mvw_Vistas.Controls.Add(l_tbl_contenedor)

                m_mvw.Views.Add(l_mvw_Vistas)
                l_int_Contador += 1
            Next

            ' The first section by orden is shown by default.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If
    End Sub

    Dim m_mvw As MultiView
    Dim m_str_tabla As String
    Dim m_bln_puedeEliminar As Boolean

    ''' <summary>
    ''' Chooses the filter from the event. "actualizagrilla" uses its argument; "guardarregistro"
    ''' keeps the grid's filter and selects the saved record; any other command name yields an empty
    ''' filter; Nothing or other event types keep the grid's filter.
    ''' </summary>
    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim l_dtt_datos As DataTable
        Dim l_str_filtro As String = ""

        If Not e Is Nothing AndAlso TypeOf e Is WebControls.CommandEventArgs Then
            If CType(e, WebControls.CommandEventArgs).CommandName.ToLower() = "actualizagrilla" Then
                l_str_filtro = CType(e, WebControls.CommandEventArgs).CommandArgument
            ElseIf CType(e, WebControls.CommandEventArgs).CommandName.ToLower() = "guardarregistro" Then
                l_str_filtro = griPrincipal.a_str_filtro

                ' With no sort column or a sort by modification date, the just-saved record is the
                ' newest and is taken to be row 0.
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If

                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                s_seleccionarItemGrilla(Me, New WebControls.CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
            End If
        Else
            l_str_filtro = griPrincipal.a_str_filtro
        End If

        If l_str_filtro Is Nothing Then
            l_str_filtro = ""
        End If

        ' Quote and percent sequences in the filter are swapped for the export page's token
        ' strings before the filter is registered for the URL.
        imbExportar.OnClientClick = "javascript: window.open('" & "../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(l_str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"
        CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

        ' The first query only counts matching rows, scoped to the current company, to size the
        ' grid's pager.
        l_dtt_datos = dis_evento.f_dttdis_eventos(l_str_filtro, "1", "count(*) as cuenta", web.f_str_empresaActual("dis_evento"))

        griPrincipal.s_establecerCantidadTotalRegistros(l_dtt_datos.Rows(0)("cuenta"))

        ' The second query fetches the visible page, newest modifications first. It is limited by
        ' the top clause and the configured grid columns, and scoped by company only for
        ' multi-company tables.
        l_dtt_datos = dis_evento.f_dttdis_eventos(l_str_filtro, " fechaModificacion DESC ", Aplicacion.f_str_topBusquedas(l_str_filtro, griPrincipal.s_obtenerNumeroRegistros()) & web.f_str_columnasGrilla("dis_evento", False, True, False), IIf(Aplicacion.f_bol_tablaMultiempresa("dis_evento"), web.f_str_empresaActual(), ""))

        griPrincipal.a_str_filtro = l_str_filtro
        griPrincipal.s_enlazar(l_dtt_datos, False)

        ' A single result, such as filter "id=5", is selected automatically unless the form is
        ' creating a new record; otherwise the info panel is rebuilt for the current id.
        If l_dtt_datos.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> enu_estadoFormulario.Crear_Nuevo Then
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New WebControls.CommandEventArgs("seleccion", l_dtt_datos.Rows(0)("id")))

        Else
            Call s_llenarInformacion()
        End If
    End Sub

    Public Sub s_estadoInicial()
        ' Clears the selection everywhere it is held: page, grid (index -1, value 0) and form.
        a_int_idRegistroSeleccionado = 0
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0

        If Not IsPostBack() Then
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscar
        End If

        ' Returns to the main form section and rebinds it with id 0.
        s_mostrarTab(m_str_tabla)

        Tabs.s_inhabilitarLinks()

        imbEliminar.Enabled = False

        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)
        Call s_removerSeleccionGrilla(griPrincipal)
    End Sub

    Private Sub s_accionBarra(ByVal p_str_comando As String)
        Dim l_str_idioma As String

        ' The language is the first 3 characters of the second-to-last URL segment, e.g. "esp/" in
        ' ".../esp/page.aspx" gives "esp"; that segment must have at least 3 characters.
        l_str_idioma = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        Dim l_rsm_recursor = New System.Resources.ResourceManager("Resources.res_etiquetas_" & l_str_idioma, System.Reflection.Assembly.Load("App_GlobalResources"))

        ' The second pipe field is both the resource key for the title and the control file name
        ' under the language folder.
        popup.a_str_titulo = l_rsm_recursor.GetString(p_str_comando.Split("|")(1))
        popup.a_str_control = l_str_idioma & "/" & p_str_comando.Split("|")(1) & ".ascx"

        ' Only the status-history popup (case-insensitive) receives the selected id.
        If p_str_comando.Split("|")(1).ToLower() = "pop_historicoestatus" Then
            popup.a_str_parametro = a_int_idRegistroSeleccionado
        End If

        popup.a_bol_visible = True
    End Sub

    ''' <summary>
    ''' Deletion is a soft deactivation. The event is marked inactive, then every traceability row
    ''' with this id_evento is deactivated, and all error texts are concatenated.
    ''' </summary>
    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As EventArgs) Handles popupInterno.aceptar
        Dim l_str_error As String
        Dim l_dtr_fila As DataRow
        Dim l_dis_evento As capadatos.samm_datos.dis_evento

        If Not e Is Nothing Then
            If CType(e, WebControls.CommandEventArgs).CommandName = "aceptarConfirmar" Then
                If CType(e, WebControls.CommandEventArgs).CommandArgument = "eliminar" Then
                    l_str_error = ""
                    l_dis_evento = New capadatos.samm_datos.dis_evento(web.f_int_usuarioActual())
                    l_dis_evento.a_int_id = a_int_idRegistroSeleccionado
                    l_dis_evento.a_bol_active = False
                    l_str_error = l_dis_evento.f_strActivar(Nothing)

                    For Each l_dtr_fila In capadatos.samm_datos.equ_trazabilidad.f_dttequ_trazabilidades("id_evento=" & a_int_idRegistroSeleccionado, "", "id", web.f_str_empresaActual("equ_trazabilidad")).Rows
                        l_str_error &= capadatos.samm_datos.equ_trazabilidad.f_strActivarXID(l_dtr_fila("id"), "0", web.f_int_usuarioActual(), Nothing)
                    Next

                    If l_str_error <> "" Then
                        ' Any accumulated error aborts with an exception, leaving the page state
                        ' unchanged.
                        Throw New System.Exception(l_str_error)
                    Else
                        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscar
                        ' Rebinding with Nothing reuses the grid's stored filter, then the
                        ' selection is cleared.
                        s_enlazarGrilla(Nothing, Nothing)
                        s_estadoInicial()
                    End If
                End If
            End If

            ' Refreshes the detail panel for every confirmation with arguments, not only
            ' deletions.
            CType(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
        End If
    End Sub

    Private Sub s_parametrosURL()
        If Request.QueryString("nuevo") = "1" Then
            ' The handler does not use its arguments, so Nothing is passed.
            imbNuevo_Click(Nothing, Nothing)
        End If

        If Request.QueryString("id") <> "" Then
            a_int_idRegistroSeleccionado = Request.QueryString("id")
            griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")
            ' Restricts the grid to the requested record and marks row 0 as selected.
            griPrincipal.a_str_filtro = "id=" & Request.QueryString("id")
            griPrincipal.a_int_indiceSeleccionado = 0

            s_mostrarTab(m_str_tabla)
        End If

        ' A registered query filter is combined with any id filter using " and ", e.g. "id=7 and "
        ' followed by the registered text.
        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
            If griPrincipal.a_str_filtro <> "" Then
                griPrincipal.a_str_filtro &= " and "
            End If
            griPrincipal.a_str_filtro &= web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If
    End Sub

    Protected Sub imbDuplicar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles imbDuplicar.Click
        ' Set before s_estadoInicial, which leaves the state alone on postbacks, so Duplicar
        ' survives while the selection and info panel are cleared.
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Duplicar
        s_estadoInicial()

        m_obj_formulario.Focus()
        Call s_llenarInformacion()
    End Sub

#End Region
End Class
End Namespace
