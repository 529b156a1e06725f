' Lists doc_tipoPendiente records in a grid and shows the selected one in a tabbed form, an
' information panel, tab links and a toolbar. Page_Init takes the table name from the requested
' file name and builds one MultiView View per configured tab, including the layout-specific main
' form. Page_Load applies role permissions on every request and, on the first request only, reads
' URL parameters and binds the grid. The selected record id lives in ViewState and is pushed to
' the form, panel, tabs and toolbar. s_estadoInicial clears all of them, and the form's
' ActualizaGrilla event routes searches and saves back into s_enlazarGrilla.
Imports System.Data.Common
Imports System.Reflection
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_logica

Namespace samm_web
Partial Public Class frm_doc_tipoPendiente
    Inherits FormularioASPX
    ''' <summary>
    ''' Holds one View per tab; its view IDs are "svw_" plus the tab control's ID.
    ''' </summary>
    Private m_mvw As MultiView
    ''' <summary>
    ''' The tab control whose name equals the table; set in s_crearViews and used by almost every
    ''' handler afterward.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    ''' <summary>
    ''' Table name derived from the page file name; it must be set before s_crearViews and the
    ''' permission checks, which key on it.
    ''' </summary>
    Private m_str_tabla As String
    ''' <summary>
    ''' Delete permission, cached so s_seleccionarItemGrilla can combine it with the default-record
    ''' check.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean

    ''' <summary>
    ''' Kept in ViewState so it survives postbacks; an empty entry converts to 0, which the page
    ''' treats as no selection.
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            Return CType(ViewState("a_int_idRegistroSeleccionado"), Integer)
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property

    Protected Sub Page_PreInit(sender As Object, e As EventArgs) Handles Me.PreInit
        ' An empty preference or "1" gives the vertical master; any other value, such as "0",
        ' gives the horizontal one.
        If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
            MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub

    Protected Sub Page_Init(sender As Object, e As EventArgs) Handles Me.Init
        ' For ".../doc_tipoPendiente.aspx" the last path segment is split on ".aspx", which leaves
        ' "doc_tipoPendiente".
        m_str_tabla = Split(Request.CurrentExecutionFilePath.Split("/")(Request.CurrentExecutionFilePath.Split("/").Length - 1), ".aspx")(0)

        ' Dynamic tab controls are created during Init so they exist before postback data and
        ' events are processed.
        s_inicializarControles()

        ' Lets the base class and s_accionBarra use this page's popup instance through
        ' MyBase.popup.
        MyBase.popup = popupInterno

    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs on every request because the permission fields and button states are not persisted.
        s_inicializarBotones()
        If Not IsPostBack Then
            s_parametrosURL()
            s_enlazarGrilla(sender, Nothing)
            If Request.QueryString("id") <> "" Then
                ' s_parametrosURL has already filtered the grid to this id, so this selects the
                ' one bound record.
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
            End If
        End If

    End Sub

    Protected Sub barraHerramientas_AccionBarra(sender As Object, e As EventArgs) Handles barraHerramientas.AccionBarra
        s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub imbBuscar_Click(sender As Object, e As ImageClickEventArgs) Handles imbBuscar.Click
        ' The first click switches the form into search mode and clears the selection. A click
        ' while already searching applies the form's filter to the grid.
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then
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

    Protected Sub imbNuevo_Click(sender As Object, e As ImageClickEventArgs) Handles imbNuevo.Click
        s_estadoInicial()
        m_obj_formulario.Focus()
        ' The zero state also blocks the single-result auto-selection in s_enlazarGrilla, so a new
        ' entry is not replaced.
        m_obj_formulario.a_enu_estadoFormulario = 0
        s_llenarInformacion()
    End Sub


    Protected Sub imbEliminar_Click(sender As Object, e As ImageClickEventArgs) Handles imbEliminar.Click
        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        ' Pipe-delimited parameter of action, message, table and id. A confirmation comes back to
        ' popup_aceptar with argument "eliminar".
        popupInterno.a_str_parametro = "eliminar|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True

        ' Refreshes the toolbar's update panel so the popup appears during a partial postback.
        Dim m_dt As UpdatePanel = Page.Master.FindControl("upp_barra")
        m_dt.Update()
    End Sub

    Protected Sub imbGirar_Click(sender As Object, e As ImageClickEventArgs) Handles imbGirar.Click
        'Escribe la cookie
        Dim m_cok_informacion As HttpCookie
        ' Writes the value that PreInit maps to the other layout. The redirect starts a new
        ' request so PreInit can pick the other master page.
        If web.f_bol_formularioHorizontal() Then
            m_cok_informacion = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            m_cok_informacion = New HttpCookie("samm_disposicionPantalla", "0")
        End If
        m_cok_informacion.Expires = DateTime.Now.AddYears(100)
        Response.Cookies.Add(m_cok_informacion)
        Response.Redirect(Request.RawUrl)
    End Sub

    ''' <summary>
    ''' Event-handler adapter: the command argument is the name of the tab control to show.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal sender As Object, e As EventArgs)
        s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub s_seleccionarItemGrilla(sender As Object, e As EventArgs)
        ' The command argument is converted to Integer; the grid, the form's save path and the
        ' query string all pass ids this way.
        a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)
        ' Strips the four-character "svw_" prefix, e.g. "svw_doc_tipoPendiente" gives
        ' "doc_tipoPendiente". Showing the current tab again makes it bind to the new id.
        s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
        s_llenarInformacion()
        m_obj_formulario.Focus()
        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)

        If m_bln_puedeEliminar Then
            ' Deletion needs permission and a record that is not a default one according to its
            ' uid; a missing uid is checked as "".
            imbEliminar.Enabled = Not Aplicacion.f_bln_registroPorDefecto(CType(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid), String))
        Else
            imbEliminar.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Sorting or paging can move the selected row off the page, so the selection is reset.
    ''' </summary>
    Public Sub s_ordernarGrilla(sender As Object, e As EventArgs) Handles griPrincipal.Ordenar
        s_estadoInicial()
    End Sub

    Public Sub s_paginarGrilla(sender As Object, e As EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()
    End Sub

    Public Sub s_inicializarBotones()

        Dim m_obj_seguridad As New Seguridad
        ' Permissions are loaded for the current role on each request.
        m_obj_seguridad.s_setPermisos(CInt(web.f_str_rolActual()))

        m_bln_puedeEliminar = m_obj_seguridad.f_bln_tienePermiso(m_str_tabla, "eliminar")
        imbImprimir.Enabled = m_obj_seguridad.f_bln_tienePermiso(m_str_tabla, "imprimir")
        imbExportar.Enabled = m_obj_seguridad.f_bln_tienePermiso(m_str_tabla, "exportar")
        imbBuscar.Enabled = m_obj_seguridad.f_bln_tienePermiso(m_str_tabla, "buscar")
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled

        ' The print script is assigned only on the first request.
        If Not IsPostBack Then imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & Me.m_str_tabla & "','imp');return false;"

        ' Where the current company is a leaf, create and share follow permissions. Otherwise a
        ' multi-company table disables create and leaves imbCompartir unchanged.
        If web.f_bln_empresaActualEsHoja Then
            imbNuevo.Enabled = m_obj_seguridad.f_bln_tienePermiso(m_str_tabla, "crear")
            imbCompartir.Enabled = m_obj_seguridad.f_bln_tienePermiso(m_str_tabla, "compartir")
        Else
            If Aplicacion.f_bol_tablaMultiempresa("doc_tipoPendiente") Then
                imbNuevo.Enabled = False
            Else
                imbNuevo.Enabled = m_obj_seguridad.f_bln_tienePermiso(m_str_tabla, "crear")
                imbCompartir.Enabled = m_obj_seguridad.f_bln_tienePermiso(m_str_tabla, "compartir")
            End If
        End If
        imbDuplicar.ToolTip = web.f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        imbDuplicar.Enabled = m_obj_seguridad.f_bln_tienePermiso(m_str_tabla, "duplicar")
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled
        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & Me.m_str_tabla & "','com');return false;"
        m_obj_formulario.a_bln_puedeEditar = m_obj_seguridad.f_bln_tienePermiso(m_str_tabla, "editar")
        imbGirar.ImageUrl = IIf(web.f_bol_formularioHorizontal, "~/images/botones/girarV.gif", "~/images/botones/girarH.gif")
        ' The help link passes the page file name, including ".aspx".
        imbAyuda.OnClientClick = "window.open('" & web.f_str_sitioWeb & "/ayuda/indice/ayuda.aspx?frm=" & Request.CurrentExecutionFilePath.Split("/")(Request.CurrentExecutionFilePath.Split("/").Length - 1) & " ','_blank','');return false;"
        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & Me.m_str_tabla & "','col');return false;"
    End Sub

    ''' <summary>
    ''' Order matters: views must exist before s_llenarInformacion and s_estadoInicial use the form,
    ''' and the MultiView is added to the master's cph_general placeholder.
    ''' </summary>
    Public Sub s_inicializarControles()
        s_crearViews()
        s_llenarInformacion()
        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)
        Tabs.s_enlazar()
        barraHerramientas.s_enlazar(False)

        If Not IsPostBack Then s_estadoInicial()
    End Sub

    ''' <summary>
    ''' Called after each selection or state change. It renders the info table to HTML and passes
    ''' the panel the table and id so it can choose its own display.
    ''' </summary>
    Public Sub s_llenarInformacion()

        infPrincipal.a_str_textoHtml = web.f_str_controlToHtmlPlano(f_tbl_Informacion, False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado

        infPrincipal.s_eligeTabla()
    End Sub

    Public Function f_tbl_Informacion() As Table
        Dim m_tbl_informacion As New Table
        Dim m_trw_fila As New TableRow
        Dim m_tcl_columna As New TableCell

        Dim m_obj_tabla = New capadatos.samm_datos.doc_tipoPendiente(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)

        m_tcl_columna.Controls.Add(New LiteralControl("<br/>"))
        m_tcl_columna.Controls.Add(New LiteralControl("<span class='lbl_etiquetaInformacion'>" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_tipopendiente_tipopendiente") & ": </span><br/>"))
        ' Record values are HTML-encoded; the labels come from resource files.
        m_tcl_columna.Controls.Add(New LiteralControl("<span class='lbl_textoInformacion'>" & HttpUtility.HtmlEncode(m_obj_tabla.a_str_tipoPendiente) & "</span><br/>"))
        m_tcl_columna.Controls.Add(New LiteralControl("<span class='lbl_etiquetaInformacion'>" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_tipopendiente_tipopendiente_codigo") & ": </span><br/>"))
        m_tcl_columna.Controls.Add(New LiteralControl("<span class='lbl_textoInformacion'>" & HttpUtility.HtmlEncode(m_obj_tabla.a_str_tipoPendiente_codigo) & "</span>"))


        m_trw_fila.Controls.Add(m_tcl_columna)
        m_tbl_informacion.Controls.Add(m_trw_fila)

        Return m_tbl_informacion
    End Function

    ''' <summary>
    ''' Finds the view "svw_" plus name, then the control with that ID inside it, and calls its
    ''' s_enlazar(Integer) by reflection. Any tab control therefore only needs that public method.
    ''' </summary>
    Protected Sub s_mostrarTab(p_str_nombreControl As String)
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))

        Dim m_ctt_control As Object = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)

        Dim m_mtd_metodo As MethodInfo = m_ctt_control.GetType.GetMethod("s_enlazar")
        Try
            m_mtd_metodo.Invoke(m_ctt_control, New Object() {a_int_idRegistroSeleccionado})
        Catch ex As Exception
            ' Invoke wraps the called method's exceptions, so the inner exception is unwrapped for
            ' the message and kept as the cause.
            Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try

    End Sub

    Public Sub s_crearViews()
        ' Finds the form functionality row whose nombreControl equals the table; only the first
        ' match is used. Its id then selects the tab rows, ordered by "orden".
        Dim m_dtb_tablas As DataTable = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & cint(TipoFuncionalidad.Formulario).ToString & " and nombreControl='" & m_str_tabla & "'", "", "", "")
        Dim m_int_id As Integer
        If m_dtb_tablas.Rows.Count > 0 Then
            m_int_id = CInt(m_dtb_tablas.Rows(0)("id"))
            m_dtb_tablas = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & cint(TipoFuncionalidad.Tabs).ToString & " and id_funcionalidad=" & m_int_id.ToString, "orden", "", "")
            m_mvw = New MultiView
            Dim m_svw_seccion As View
            Dim m_obj_control As Control

            For Each m_drw_fila As DataRow In m_dtb_tablas.Rows
                m_svw_seccion = New View
                m_svw_seccion.ID = "svw_" & m_drw_fila("nombreControl")
                ' Other tabs load from controles/doc. The tab named after the table loads the
                ' horizontal or vertical form, using the same preference rule as PreInit.
                If m_drw_fila("nombreControl") <> m_str_tabla Then
                    m_obj_control = LoadControl("~/controles/doc/" & m_drw_fila("nombreControl") & ".ascx")
                Else
                    If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                        m_obj_control = LoadControl("~/controles/formsH/" & m_str_tabla & ".ascx")
                    Else
                        m_obj_control = LoadControl("~/controles/formsV/" & m_str_tabla & ".ascx")
                    End If
                    m_obj_formulario = m_obj_control
                    ' Searches and saves in the form raise ActualizaGrilla, which re-enters
                    ' s_enlazarGrilla.
                    AddHandler CType(m_obj_control, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                End If

                ' The ID must equal nombreControl so s_mostrarTab can find the control inside its
                ' view.
                m_obj_control.ID = m_drw_fila("nombreControl")
                m_svw_seccion.Controls.Add(m_obj_control)
                m_mvw.Views.Add(m_svw_seccion)
            Next m_drw_fila

            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If
    End Sub

    Public Sub s_enlazarGrilla(sender As Object, e As EventArgs)
        ' The grid's stored filter is used by default. "actualizagrilla" replaces it with the
        ' command argument, and "guardarregistro" selects the record the form just saved.
        Dim m_str_filtro As String = griPrincipal.a_str_filtro
        If e IsNot Nothing AndAlso TypeOf e Is CommandEventArgs Then
            If CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                m_str_filtro = CType(e, CommandEventArgs).CommandArgument
            ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                griPrincipal.a_int_indiceSeleccionado = 0
                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
            End If
        End If

        If m_str_filtro Is Nothing Then m_str_filtro = ""
        ' Before the filter is registered for the export page, quote-percent pairs and remaining
        ' quotes are replaced with fixed tokens.
        imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & Me.m_str_tabla & "&f=" & web.f_str_registrarFiltro(m_str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"

        ' The first query only counts matching rows so the grid can page. The second fetches the
        ' top rows for display, newest modification first.
        Dim m_dtt_registros As DataTable = doc_tipoPendiente.f_dttdoc_tipoPendientes(m_str_filtro, "1", "count(*) as cuenta", web.f_str_empresaActual("doc_tipoPendiente"))
        griPrincipal.s_establecerCantidadTotalRegistros(CInt(m_dtt_registros.Rows(0)("cuenta")))

        m_dtt_registros = doc_tipoPendiente.f_dttdoc_tipoPendientes(m_str_filtro, "fechaModificacion DESC", Aplicacion.f_str_topBusquedas(m_str_filtro, griPrincipal.s_obtenerNumeroRegistros) & web.f_str_columnasGrilla("doc_tipoPendiente", False, True, False), IIf(Aplicacion.f_bol_tablaMultiempresa("doc_tipoPendiente"), web.f_str_empresaActual(), ""))
        griPrincipal.a_str_filtro = m_str_filtro

        griPrincipal.s_enlazar(m_dtt_registros, False)

        ' A single result is selected automatically unless the form is in its zero state.
        If m_dtt_registros.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> 0 Then
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", m_dtt_registros.Rows(0)("id")))
        Else
            s_llenarInformacion()
        End If
    End Sub

    ''' <summary>
    ''' Resets the selection everywhere: page id 0, grid index -1 and form id 0. The form is put in
    ''' search mode only on the first request, so callers that set a state on a postback keep it.
    ''' </summary>
    Public Sub s_estadoInicial()
        a_int_idRegistroSeleccionado = 0
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0
        If Not IsPostBack Then m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda

        s_mostrarTab(m_str_tabla)
        Tabs.s_inhabilitarLinks()
        imbEliminar.Enabled = False
        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)
        s_removerSeleccionGrilla(griPrincipal)
    End Sub

    Private Sub s_accionBarra(ByVal p_str_comando As String)
        ' Culture code is the first three characters of the second-to-last URL segment; for
        ' "/site/xyz/page.aspx" the segment "xyz/" gives "xyz".
        Dim m_str_cultura As String = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        Dim m_rst_idioma = New System.Resources.ResourceManager("Resources.res_etiquetas_" & m_str_cultura, System.Reflection.Assembly.Load("App_GlobalResources"))

        ' The command's second pipe field serves as both the resource key for the title and the
        ' popup control's file name.
        popup.a_str_titulo = m_rst_idioma.GetString(p_str_comando.Split("|")(1))
        popup.a_str_control = m_str_cultura & "/" & p_str_comando.Split("|")(1) & ".ascx"
        popup.a_bol_visible = True
    End Sub
    ''' <summary>
    ''' Deletion is a soft delete: the record is set inactive through f_strActivar, and any
    ''' non-empty error text is thrown.
    ''' </summary>
    Protected Sub popup_aceptar(sender As Object, e As EventArgs) Handles popupInterno.aceptar
        If e IsNot Nothing AndAlso CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" Then
            If CType(e, CommandEventArgs).CommandArgument = "eliminar" Then
                Dim m_obj_tabla = New capadatos.samm_datos.doc_tipoPendiente(web.f_int_usuarioActual)


                m_obj_tabla.a_int_id = a_int_idRegistroSeleccionado
                m_obj_tabla.a_bol_active = False
                Dim m_str_error As String = m_obj_tabla.f_strActivar(Nothing)
                If m_str_error <> "" Then Throw New Exception(m_str_error)

                m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda
                ' Passing no event arguments rebinds with the grid's stored filter.
                s_enlazarGrilla(Nothing, Nothing)
                s_estadoInicial()
            End If
        End If
        ' The detail panel is refreshed for every popup acceptance, not only deletions.
        Dim m_upp_detalles As UpdatePanel = Page.Master.FindControl("upp_detalle")
        m_upp_detalles.Update()
    End Sub

    Private Sub s_parametrosURL()
        'para cuando se tiene que crear nuevo por parámetro
        If Request.QueryString("nuevo") = "1" Then
            imbNuevo_Click(Nothing, Nothing)
        End If


        'para cuando viene de forms/sistema/tabs, por id
        If Request.QueryString("id") <> "" Then
            a_int_idRegistroSeleccionado = Request.QueryString("id")
            griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")
            griPrincipal.a_str_filtro = "id=" & Request.QueryString("id")
            griPrincipal.a_int_indiceSeleccionado = 0
            s_mostrarTab(m_str_tabla)
        End If

        'para cuando viene de forms/sistema/tabs, por query
        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
            If griPrincipal.a_str_filtro <> "" Then griPrincipal.a_str_filtro &= " and "
            griPrincipal.a_str_filtro &= CStr(web.f_str_filtroRegistrado(Request.QueryString("qry")))
        End If
    End Sub

    Protected Sub imbDuplicar_Click(sender As Object, e As ImageClickEventArgs) Handles imbDuplicar.Click
        ' The Duplicando state set here survives s_estadoInicial because this runs on a postback.
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Duplicando
        s_estadoInicial()
        m_obj_formulario.Focus()
        s_llenarInformacion()
    End Sub

End Class
End Namespace
