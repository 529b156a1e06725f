' A list-and-detail page for gui_bloqueHome records, with a grid on one side and a tabbed detail
' area that is built at run time. PreInit picks a horizontal or vertical master page from a stored
' preference. Init takes the table name from the page's file name, builds one view per tab from
' gui_funcionalidad rows, and wires the main form's ActualizaGrilla event to s_enlazarGrilla. Load
' applies the role's permissions to the buttons on every request, and on the first request it
' applies URL parameters and binds the grid. The selected record id lives in ViewState and is
' pushed from there to the grid, form, tabs, toolbar and info panel. Deletion goes through a
' confirmation popup, and its accept handler deactivates the record.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports website.samm_controles
Imports capadatos
Imports capadatos.samm_datos
Imports samm_logica
Namespace samm_web
Partial Class frm_gui_bloqueHome
    Inherits FormularioASPX
    ''' <summary>
    ''' Detail container holding one View per tab; s_crearViews rebuilds it on every request because
    ''' dynamic controls must exist before view state and postback events are bound.
    ''' </summary>
    Dim m_mvw As WebControls.MultiView
    ''' <summary>
    ''' Form control for the page's own table, assigned in s_crearViews when a tab's nombreControl
    ''' equals m_str_tabla; most handlers below dereference it.
    ''' </summary>
    Dim m_obj_formulario As formularioASCX
    ''' <summary>
    ''' Page file name used as the table name in permission checks, queries, popup parameters and
    ''' links.
    ''' </summary>
    Dim m_str_tabla As String
    ''' <summary>
    ''' Delete permission, computed again on every request in s_inicializarBotones and checked when
    ''' a grid row is selected.
    ''' </summary>
    Dim m_bln_puedeEliminar As Boolean
#Region "Propiedades"
    ''' <summary>
    ''' Stored in ViewState so the selection survives postbacks; 0 means no record is selected, and
    ''' an unset key converts to 0.
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            Return ViewState.Item("a_int_idRegistroSeleccionado")
        End Get
        Set(value As Integer)
            ViewState.Item("a_int_idRegistroSeleccionado") = value
        End Set
    End Property
#End Region
#Region "Eventos"
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' Takes the last path segment and keeps the text before ".aspx", e.g.
        ' "/samm_web/gui_bloquehome.aspx" gives "gui_bloquehome".
        m_str_tabla = Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0)
        ' Controls are built in Init so the dynamically added views and form exist before view
        ' state is restored.
        s_inicializarControles()
        ' Points the base page's popup at this page's popupInterno, which s_accionBarra then uses.
        popup = popupInterno
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs on postbacks too, since enabled states are recomputed each request from the role's
        ' permissions.
        s_inicializarBotones()
        If Not IsPostBack Then
            ' URL parameters are applied before the first grid binding, so that binding uses the
            ' filter and selection they set.
            s_parametrosURL()
            s_enlazarGrilla(sender, Nothing)
        End If

    End Sub

    Protected Sub barraHerramientas_AccionBarra(sender As Object, e As EventArgs) Handles barraHerramientas.AccionBarra
        ' The command argument is expected to contain a pipe, because s_accionBarra reads the part
        ' after the first "|".
        s_accionBarra(DirectCast(e, CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub imbBuscar_Click(sender As Object, e As ImageClickEventArgs) Handles imbBuscar.Click
        ' When the form's state value is 1, the button runs the search; otherwise it first
        ' switches the form into search mode with an empty selection.
        If m_obj_formulario.a_enu_estadoFormulario = 1 Then
            s_estadoInicial()
            ' s_enlazarGrilla matches "ActualizaGrilla" case-insensitively and uses the argument
            ' as the grid filter.
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))
            m_obj_formulario.Focus()
        Else
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.busquedaEnFormulario
            ' The selection is cleared before refreshing the info panel so the panel shows no
            ' record.
            a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
            s_estadoInicial()
        End If
    End Sub

    Protected Sub imbNuevo_Click(sender As Object, e As ImageClickEventArgs) Handles imbNuevo.Click
        ' The reset comes first and the Nuevo state is set afterwards; on a first request
        ' s_estadoInicial would otherwise put the form back into search mode.
        s_estadoInicial()
        m_obj_formulario.Focus()
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Nuevo
        s_llenarInformacion()
    End Sub

    Protected Sub imbEliminar_Click(sender As Object, e As ImageClickEventArgs) Handles imbEliminar.Click

        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        ' Pipe-separated popup parameter: action, confirmation text, table and record id;
        ' popup_aceptar acts only when the confirmation returns the command argument "eliminar".
        popupInterno.a_str_parametro = "eliminar|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True
        ' Refreshes the master page's upp_barra UpdatePanel so the popup appears during a partial
        ' postback.
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()

    End Sub

    Protected Sub imbGirar_Click(sender As Object, e As ImageClickEventArgs) Handles imbGirar.Click
        Dim cok_disPantalla As HttpCookie

        ' Toggles the layout: PreInit treats "1" as vertical and "0" as horizontal, so a
        ' horizontal form stores "1" and a vertical one stores "0".
        If web.f_bol_formularioHorizontal() Then
            cok_disPantalla = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            cok_disPantalla = New HttpCookie("samm_disposicionPantalla", "0")
        End If
        ' The cookie lasts 100 years, and the redirect reloads the page so PreInit applies the new
        ' master page.
        cok_disPantalla.Expires = DateTime.Now.AddYears(100)
        Response.Cookies.Add(cok_disPantalla)
        Response.Redirect(Request.RawUrl)
    End Sub

    Protected Sub Page_PreInit(sender As Object, e As EventArgs) Handles Me.PreInit
        ' An empty preference or "1" selects the vertical master and any other value the
        ' horizontal one; this has to happen in PreInit, the only stage where MasterPageFile can
        ' still be set.
        If Not web.f_str_leerPreferencia("samm_disposicionPantalla") = "" AndAlso Not web.f_str_leerPreferencia("samm_disposicionPantalla") = "1" Then
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub

#End Region

#Region "Métodos propios"
    ''' <summary>
    ''' Muestra el tab activo segun el comando
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e">Redefinición del arguntamente del evento</param>
    ''' <remarks></remarks>
    Protected Sub s_mostrarTab(sender As Object, e As EventArgs)
        ' The command argument is the control name of the tab to show.
        s_mostrarTab(DirectCast(e, CommandEventArgs).CommandArgument)
    End Sub
    Protected Sub s_seleccionarItemGrilla(sender As Object, e As EventArgs)

        ' The command argument carries the record id, implicitly converted to Integer.
        a_int_idRegistroSeleccionado = DirectCast(e, CommandEventArgs).CommandArgument
        ' The files link on the toolbar receives the table and the selected id as query
        ' parameters.
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)
        ' Re-shows the currently active tab for the new record: view IDs are "svw_" plus the
        ' control name, so dropping the first 4 characters turns "svw_gui_x" into "gui_x", and
        ' s_mostrarTab rebinds that tab with the new id.
        s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
        s_llenarInformacion()
        m_obj_formulario.Focus()
        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)
        ' Delete is enabled only with permission and when Aplicacion.f_bln_registroPorDefecto says
        ' the form's uid is not a default record; a missing uid is passed as "".
        If m_bln_puedeEliminar Then
            CType(imbEliminar, ImageButton).Enabled = Not Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
            CType(imbEliminar, ImageButton).Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Oculta el detalle cuando se ordena la grilla
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub s_ordernarGrilla(sender As Object, e As EventArgs) Handles griPrincipal.Ordenar
        ' Sorting makes the selected row meaningless, so selection, tabs and buttons are reset.
        s_estadoInicial()
    End Sub
    ''' <summary>
    ''' Oculta el detalle cuando se pagina la grilla
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub s_paginarGrilla(sender As Object, e As EventArgs) Handles griPrincipal.Paginar
        ' Paging moves the selected row off screen, so the same reset applies.
        s_estadoInicial()
    End Sub
    ''' <summary>
    ''' Inicializar estado de los botones enc funciona a los permisos del usuario
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub s_inicializarBotones()
        Dim obj_Seguridad As New samm_logica.Seguridad
        ' Permissions are loaded for the current role before any f_bln_tienePermiso check; each
        ' check recomputes the same page-name key as m_str_tabla.
        obj_Seguridad.s_setPermisos(web.f_str_rolActual)
        m_bln_puedeEliminar = obj_Seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "eliminar")
        ' Provisional value; it is overwritten later in this method once the Nuevo button's
        ' enabled state has been decided.
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Visible
        CType(imbImprimir, ImageButton).Enabled = obj_Seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "imprimir")
        CType(imbExportar, ImageButton).Enabled = obj_Seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "exportar")
        CType(imbBuscar, ImageButton).Enabled = obj_Seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "buscar")
        m_obj_formulario.a_bln_puedeBuscar = CType(imbBuscar, ImageButton).Enabled
        If Not IsPostBack Then
            ' Set only on the first request; on later requests the button keeps the script through
            ' its view state.
            CType(imbImprimir, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','" & "imp" & "');return false;"
        End If
        ' In a leaf company, create and share follow the permissions; elsewhere a multi-company
        ' table disables creation and leaves share unchanged.
        If web.f_bln_empresaActualEsHoja() Then
            CType(imbNuevo, ImageButton).Enabled = obj_Seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
            CType(imbCompartir, ImageButton).Enabled = obj_Seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
        Else
            If Aplicacion.f_bol_tablaMultiempresa("gui_bloqueHome") Then
                CType(imbNuevo, ImageButton).Enabled = False
            Else
                CType(imbNuevo, ImageButton).Enabled = obj_Seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
                CType(imbCompartir, ImageButton).Enabled = obj_Seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
            End If
        End If
        imbDuplicar.ToolTip = web.f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        CType(imbDuplicar, ImageButton).Enabled = obj_Seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")

        m_obj_formulario.a_bln_puedeCrear = CType(imbNuevo, ImageButton).Enabled
        CType(imbCompartir, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','" & "com" & "');return false;"

        m_obj_formulario.a_bln_puedeEditar = obj_Seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "editar")


        If web.f_bol_formularioHorizontal() Then
            CType(imbGirar, Image).ImageUrl = "~/images/botones/girarV.gif"
        Else
            CType(imbGirar, Image).ImageUrl = "~/images/botones/girarH.gif"
        End If
        ' The help URL carries the page file name with any query part dropped.
        CType(imbAyuda, ImageButton).OnClientClick = "window.open('" & web.f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & Request.Path.Split("/")(Request.Path.Split("/").Length - 1).Split("?")(0) & " ','_blank','');return false;"

        CType(imbColumnas, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','" & "col" & "');return false;"
    End Sub
    ''' <summary>
    ''' Inicializar controles
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub s_inicializarControles()
        ' Views must be built first because they create m_obj_formulario, which s_estadoInicial
        ' uses.
        s_crearViews()
        s_llenarInformacion()
        ' The MultiView goes into the master's cph_general placeholder inside the form.
        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)
        Tabs.s_enlazar()
        barraHerramientas.s_enlazar(False)
        If Not IsPostBack Then
            ' On postbacks the controls restore their own state, so the reset is done only on the
            ' first request.
            s_estadoInicial()
        End If
    End Sub
    ''' <summary>
    ''' Llena el panel de información del registro seleccionado
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub s_llenarInformacion()
        ' The info panel receives the information table rendered to plain HTML, together with the
        ' table name and the selected id.
        infPrincipal.a_str_textoHtml = web.f_str_controlToHtmlPlano(f_tbl_Informacion, False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()
    End Sub
    ''' <summary>
    ''' Crea la tabla que genera el codigo HTML que sera mostrado al presionar el botón correspondiente
    ''' </summary>
    ''' <returns>Table que contiene la información del formulario</returns>
    ''' <remarks></remarks>
    Function f_tbl_Informacion() As WebControls.Table
        Dim tbl As New WebControls.Table
        Dim tbr_registro As WebControls.TableRow
        Dim tbc_celda As WebControls.TableCell
        Dim lbl_texto As WebControls.Label
        Dim lbl_etiqueta As WebControls.Label
        ' Loads the record for the currently selected id on behalf of the current user.
        Dim controlador As New capadatos.samm_datos.gui_bloqueHome(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)

        tbr_registro = New WebControls.TableRow
        tbc_celda = New WebControls.TableCell

        ' A single cell holds label/value pairs for bloqueHome and its code, separated by line
        ' breaks.
        tbc_celda.Controls.Add(New LiteralControl("<br/>"))
        lbl_texto = New WebControls.Label
        lbl_etiqueta = New WebControls.Label
        lbl_texto.CssClass = "lbl_textoInformacion"
        lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
        lbl_etiqueta.Text = Resources.res_metadata.gui_bloquehome_bloquehome + ": "
        lbl_texto.Text = controlador.a_str_bloqueHome
        tbc_celda.Controls.Add(lbl_etiqueta)
        tbc_celda.Controls.Add(New LiteralControl("<br/>"))
        tbc_celda.Controls.Add(lbl_texto)
        tbc_celda.Controls.Add(New LiteralControl("<br/>"))
        lbl_texto = New WebControls.Label
        lbl_etiqueta = New WebControls.Label
        lbl_texto.CssClass = "lbl_textoInformacion"
        lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
        lbl_etiqueta.Text = Resources.res_metadata.gui_bloquehome_bloquehome_codigo + ": "
        lbl_texto.Text = controlador.a_str_bloqueHome_codigo
        tbc_celda.Controls.Add(lbl_etiqueta)
        tbc_celda.Controls.Add(New LiteralControl("<br/>"))
        tbc_celda.Controls.Add(lbl_texto)
        tbr_registro.Controls.Add(tbc_celda)
        tbl.Controls.Add(tbr_registro)

        Return tbl
    End Function
    ''' <summary>
    ''' Muestra una pestaña en el detalle del registro seleccionado
    ''' </summary>
    ''' <param name="p_str_nombreControl">Nombre del tabla del formulario que se desea mostrar</param>
    ''' <remarks></remarks>
    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
        Dim dlg_metodoEnlazar As Reflection.MethodInfo
        Dim obj_control As Object

        ' Views are found as "svw_" plus the name, and the control inside has ID equal to the
        ' name, as set in s_crearViews.
        m_mvw.SetActiveView(DirectCast(m_mvw.FindControl("svw_" & p_str_nombreControl), WebControls.View))
        obj_control = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        ' Uses reflection so any tab control with a public s_enlazar method can be bound with the
        ' selected id without a shared type.
        dlg_metodoEnlazar = obj_control.GetType.GetMethod("s_enlazar")
        Try
            dlg_metodoEnlazar.Invoke(obj_control, New Object() {(Me.a_int_idRegistroSeleccionado)})
        Catch ex As Exception
            ' Invoke wraps errors from the target method, so the inner exception's message is
            ' surfaced when there is one.
            Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try
    End Sub
    ''' <summary>
    ''' Crea un view por cada tab en la tabla gui_funcionalidad
    ''' </summary>
    ''' <remarks></remarks>
    Sub s_crearViews()
        Dim svw_vista As WebControls.View
        Dim cntr As Control
        Dim dtt_Tabla As DataTable
        Dim int_idTablaFuncionalidad As Integer
        Dim str_archivoForm As String
        Dim p As Integer = 0
        ' Finds the functionality row of type 3 whose nombreControl is this table, doubling single
        ' quotes for the SQL literal; its id is the parent of the type 1 tab rows, which are read
        ' in "orden" order.
        dtt_Tabla = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & (3).ToString & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")
        If dtt_Tabla.Rows.Count > 0 Then
            int_idTablaFuncionalidad = dtt_Tabla.Rows(0)("id")
            dtt_Tabla = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 1 & " and id_funcionalidad=" & int_idTablaFuncionalidad, "orden", "", "")
            m_mvw = New WebControls.MultiView()
            ' Each tab row becomes one View containing a three-column table: the tab control
            ' spanning all three columns, then a footer row.
            For Each row As DataRow In dtt_Tabla.Rows

                svw_vista = New WebControls.View()
                svw_vista.ID = "svw_" & row("nombreControl")

                Dim tbl As WebControls.Table
                Dim tbr_fila As WebControls.TableRow
                Dim tbc_celda As WebControls.TableCell
                tbl = New WebControls.Table
                tbl.CellPadding = 0
                tbl.CellSpacing = 0
                tbl.Width = New WebControls.Unit(100, WebControls.UnitType.Percentage)
                tbr_fila = New WebControls.TableRow
                tbc_celda = New WebControls.TableCell
                tbc_celda.ColumnSpan = 3
                tbc_celda.CssClass = "tbl_marcoFormulario"
                ' Tabs other than the page's own load from controles/gui; the page's own form
                ' loads from formsH or formsV by the same preference rule used in PreInit.
                If Not row("nombreControl") = m_str_tabla Then
                    str_archivoForm = row("nombreControl")
                    cntr = LoadControl("~/controles/gui/" & str_archivoForm & ".ascx")
                Else
                    str_archivoForm = m_str_tabla
                    If Not web.f_str_leerPreferencia("samm_disposicionPantalla") = "" AndAlso Not web.f_str_leerPreferencia("samm_disposicionPantalla") = "1" Then
                        cntr = LoadControl("~/controles/formsH/" & str_archivoForm & ".ascx")
                    Else
                        cntr = LoadControl("~/controles/formsV/" & str_archivoForm & ".ascx")
                    End If
                    m_obj_formulario = cntr
                    ' Saves in the form raise ActualizaGrilla, so the "guardarregistro" branch of
                    ' s_enlazarGrilla is reached from here.
                    AddHandler CType(cntr, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                End If
                ' The control ID equals the file name so that s_mostrarTab can find it by name.
                cntr.ID = str_archivoForm
                tbc_celda.Controls.Add(cntr)
                tbr_fila.Controls.Add(tbc_celda)
                tbl.Controls.Add(tbr_fila)

                ' Footer row of three cells: an 8-pixel left image, a styled middle cell and an
                ' 8-pixel right image, matching the ColumnSpan of 3 above.
                tbr_fila = New WebControls.TableRow
                tbc_celda = New WebControls.TableCell
                Dim img As New WebControls.Image
                img.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                tbc_celda.Controls.Add(img)
                tbc_celda.HorizontalAlign = WebControls.HorizontalAlign.Left
                tbc_celda.Width = New WebControls.Unit(8D, WebControls.UnitType.Pixel)
                tbr_fila.Controls.Add(tbc_celda)
                tbc_celda = New WebControls.TableCell
                tbc_celda.CssClass = "td_pieFormulario"
                tbr_fila.Controls.Add(tbc_celda)
                tbc_celda = New WebControls.TableCell
                img = New WebControls.Image
                img.ImageUrl = "../../images/interfaz/pieFormDer.png"
                tbc_celda.Controls.Add(img)
                tbc_celda.HorizontalAlign = WebControls.HorizontalAlign.Right
                tbc_celda.Width = New WebControls.Unit(8D, WebControls.UnitType.Pixel)
                tbr_fila.Controls.Add(tbc_celda)
                tbl.Controls.Add(tbr_fila)

                svw_vista.Controls.Add(tbl)
                m_mvw.Views.Add(svw_vista)
                p += 1
            Next
            ' The first tab, in "orden" order, is active by default.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If
    End Sub
    ''' <summary>
    ''' Actualiza la grilla dependiendo del filtro de búsqueda aplicado
    ''' </summary>
    ''' <param name="sender">Control que genera el evento</param>
    ''' <param name="e">Parametros del evento</param>
    ''' <remarks></remarks>
    Sub s_enlazarGrilla(sender As Object, e As EventArgs)
        Dim dtt_registros As DataTable
        Dim str_filtro As String = ""

        ' "actualizagrilla" uses its argument as the filter; "guardarregistro" keeps the grid's
        ' filter and moves the selection to the saved record; no command arguments means the
        ' grid's stored filter; any other command name leaves the filter empty.
        If Not e Is Nothing AndAlso TypeOf e Is CommandEventArgs Then
            If DirectCast(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                str_filtro = DirectCast(e, CommandEventArgs).CommandArgument
            ElseIf DirectCast(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                str_filtro = griPrincipal.a_str_filtro
                ' When the sort is fechaModificacion or none, the record just saved is the newest
                ' and appears first, so index 0 is selected.
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If
                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                a_int_idRegistroSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
            End If
        Else
            str_filtro = griPrincipal.a_str_filtro
        End If
        If str_filtro Is Nothing Then
            str_filtro = ""
        End If
        ' Export link: "'%" and "%'" are replaced before the lone quote, otherwise the quote
        ' replacement would split those pairs; the result is registered and passed as f.
        CType(imbExportar, ImageButton).OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"
        CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

        ' The first query counts the matching rows for the pager; the second fetches the rows to
        ' display, newest modification first, with the grid's columns.
        dtt_registros = gui_bloqueHome.f_dttgui_bloqueHomes(str_filtro, "1", "count(*) as cuenta", web.f_str_empresaActual("gui_bloqueHome"))
        griPrincipal.s_establecerCantidadTotalRegistros(dtt_registros.Rows(0)("cuenta"))
        dtt_registros = gui_bloqueHome.f_dttgui_bloqueHomes(str_filtro, " fechaModificacion DESC ", Aplicacion.f_str_topBusquedas(str_filtro, griPrincipal.s_obtenerNumeroRegistros()) & web.f_str_columnasGrilla("gui_bloqueHome", False, True, False), IIf(Aplicacion.f_bol_tablaMultiempresa("gui_bloqueHome"), web.f_str_empresaActual(), ""))

        griPrincipal.a_str_filtro = str_filtro
        griPrincipal.s_enlazar(dtt_registros, False)

        ' A single result is selected automatically unless the form is creating a new record.
        If dtt_registros.Rows.Count = 1 And Not m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Nuevo Then
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", dtt_registros.Rows(0)("id")))
        Else
            s_llenarInformacion()
        End If
    End Sub
    ''' <summary>
    ''' Establece el estado inicial de las pestañas y de los botones
    ''' </summary>
    ''' <remarks></remarks>
    Sub s_estadoInicial()
        ' Clears the selection in the page, the grid and the form, so no record is shown.
        a_int_idRegistroSeleccionado = 0
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0
        ' The form is put into search mode only on the first request; postback handlers set their
        ' own state.
        If Not IsPostBack Then
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.busquedaEnFormulario
        End If
        ' Returns to the page's own form tab, disables tab links, delete and toolbar, and clears
        ' the grid highlight.
        s_mostrarTab(m_str_tabla)
        Tabs.s_inhabilitarLinks()

        CType(imbEliminar, WebControls.ImageButton).Enabled = False
        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)

        s_removerSeleccionGrilla(griPrincipal)
    End Sub

    Private Sub s_accionBarra(p_str_comando As String)
        Dim str_idioma As String
        Dim resmanager As System.Resources.ResourceManager
        ' The language code is the first three characters of the second-to-last URL segment, e.g.
        ' ".../xyz/page.aspx" gives "xyz".
        str_idioma = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        ' Labels come from the resource class "Resources.res_etiquetas_" plus that code in
        ' App_GlobalResources; the popup title and the control path "code/name.ascx" both use the
        ' command's second part.
        resmanager = New System.Resources.ResourceManager("Resources.res_etiquetas_" & str_idioma, System.Reflection.Assembly.Load("App_GlobalResources"))

        popup.a_str_titulo = resmanager.GetString(p_str_comando.Split("|")(1))
        popup.a_str_control = str_idioma & "/" & p_str_comando.Split("|")(1) & ".ascx"
        popup.a_bol_visible = True
    End Sub

    Protected Sub popup_aceptar(sender As Object, e As EventArgs) Handles popupInterno.aceptar
        Dim str_mensaje As String
        If Not e Is Nothing Then
            If DirectCast(e, CommandEventArgs).CommandName = "aceptarConfirmar" AndAlso DirectCast(e, CommandEventArgs).CommandArgument = "eliminar" Then

                str_mensaje = ""
                ' Delete is a deactivation: the record is saved with a_bol_active False through
                ' f_strActivar, and a non-empty message is raised as an exception.
                str_mensaje = (New gui_bloqueHome(web.f_int_usuarioActual) With {.a_int_id = a_int_idRegistroSeleccionado, .a_bol_active = False}).f_strActivar(Nothing)
                If Not str_mensaje = "" Then
                    Throw New Exception(str_mensaje)
                End If

                m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.busquedaEnFormulario
                ' The grid is rebound with its stored filter before the reset, so any automatic
                ' selection of a single remaining row is cleared afterwards.
                s_enlazarGrilla(Nothing, Nothing)
                s_estadoInicial()
            End If
            ' The detail UpdatePanel is refreshed for any accepted popup, not only for deletions.
            CType(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
        End If
    End Sub

    Private Sub s_parametrosURL()
        ' "nuevo=1" opens the form in new-record mode.
        If Request.QueryString("nuevo") = "1" Then
            imbNuevo_Click(Nothing, Nothing)
        End If
        ' An "id" parameter preselects that record and restricts the grid filter to it, with the
        ' first row selected.
        If Request.QueryString("id") <> "" Then
            Me.a_int_idRegistroSeleccionado = Request.QueryString("id")
            Me.griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")
            Me.griPrincipal.a_str_filtro = "id=" & Request.QueryString("id")
            Me.griPrincipal.a_int_indiceSeleccionado = 0
            s_mostrarTab(m_str_tabla)
        End If
        ' "qry" is the key of a filter registered earlier; it is appended to any id filter with "
        ' and ".
        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
            If Not Me.griPrincipal.a_str_filtro = "" Then
                griPrincipal.a_str_filtro &= " and "
            End If
            Me.griPrincipal.a_str_filtro &= web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If
    End Sub

    Protected Sub imbDuplicar_Click(sender As Object, e As ImageClickEventArgs) Handles imbDuplicar.Click
        ' The Duplicar state is set before the reset; on this postback s_estadoInicial leaves the
        ' form state unchanged.
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Duplicar
        s_estadoInicial()
        m_obj_formulario.Focus()
        s_llenarInformacion()

    End Sub
#End Region
End Class
End Namespace
