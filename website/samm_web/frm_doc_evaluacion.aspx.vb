' Drives a page that lists doc_evaluacion records in a grid beside a tabbed form. The page's file
' name, taken from the URL, decides which tabs are built, which permissions are checked and which
' main form control is loaded. During Init the tabs are built as a MultiView of user controls, and
' the main form's ActualizaGrilla event is wired to rebind the grid. On the first request, URL
' parameters seed the grid filter and selection before the grid is bound. The selected record id
' lives in ViewState, and each toolbar action sets it or resets it to 0 before the info panel,
' tabs and toolbar are refreshed.
Imports samm_logica
Imports capadatos
Imports capadatos.samm_datos
Imports System.Reflection
Imports System.Resources
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_web
Partial Public Class frm_doc_evaluacion
    Inherits FormularioASPX
    ''' <summary>
    ''' Rebuilt by s_crearViews on every request, with one View per functionality row; it stays
    ''' Nothing when no functionality row matches the page name.
    ''' </summary>
    Dim m_mvw As WebControls.MultiView
    ''' <summary>
    ''' The main form of the page, assigned in s_crearViews to the row whose control name equals
    ''' m_str_tabla; most handlers read or set its mode and selected id.
    ''' </summary>
    Dim m_obj_formulario As formularioASCX
    ''' <summary>
    ''' Page file name without ".aspx", used as the table name, the main tab's control name and the
    ''' popup parameter.
    ''' </summary>
    Dim m_str_tabla As String
    ''' <summary>
    ''' Recomputed from the role's permissions on every load and read when a record is selected.
    ''' </summary>
    Dim m_bln_puedeEliminar As Boolean

    ''' <summary>
    ''' Kept in ViewState so it survives postbacks; when the key is missing the Nothing converts to
    ''' 0, which every method treats as "no record selected".
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado As Integer
        Get
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' Takes the last path segment and cuts at ".aspx", e.g. "/forms/doc/doc_evaluacion.aspx"
        ' gives "doc_evaluacion"; this must run before s_inicializarControles, which uses it to
        ' find the tabs.
        m_str_tabla = Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0)
        s_inicializarControles()
        ' s_accionBarra shows its panels through the base-class popup, which here is the page's
        ' own popup control.
        Me.popup = popupInterno
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Button states are not kept between requests, so permissions are applied again on every
        ' load, postbacks included.
        s_inicializarBotones()
        If Not IsPostBack Then
            ' URL parameters are read before binding so that an id or registered filter from the
            ' URL is already on the grid when it is queried.
            s_parametrosURL()
            s_enlazarGrilla(sender, Nothing)
            If Request.QueryString("id") <> "" Then
                ' Binding alone only auto-selects when exactly one row comes back, so an id from
                ' the URL is selected explicitly to fill the info panel and enable the tabs.
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
            End If
        End If
    End Sub
    Protected Sub barraHerramientas_AccionBarra(sender As Object, e As EventArgs) Handles barraHerramientas.AccionBarra
        ' The command argument is expected in "something|name" form; s_accionBarra uses the part
        ' after the first pipe.
        s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
    End Sub
    Protected Sub imbBuscar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
        ' The button toggles: in search mode it runs the search with the form's filter; otherwise
        ' it switches the form into search mode and clears the selection.
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.buscar Then
            s_estadoInicial()
            ' The selection is cleared before rebinding, so a search returning exactly one row can
            ' still auto-select it inside s_enlazarGrilla.
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))
            m_obj_formulario.Focus()
        Else
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.buscar
            a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
            s_estadoInicial()
        End If
    End Sub

    Protected Sub imbNuevo_Click(sender As Object, e As ImageClickEventArgs) Handles imbNuevo.Click
        s_estadoInicial()
        m_obj_formulario.Focus()
        ' The create mode is set after s_estadoInicial because, on the first request,
        ' s_estadoInicial would overwrite the mode with buscar.
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.crear
        s_llenarInformacion()
    End Sub
    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
        ' Only opens a confirmation; the deletion itself happens in popup_aceptar when the user
        ' confirms.
        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        ' Pipe-joined parameter: command, confirmation message, table and id, e.g.
        ' "eliminar|<message>|doc_evaluacion|42".
        popupInterno.a_str_parametro = "eliminar|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True
        ' Refreshes the master's toolbar panel so the popup appears during an asynchronous
        ' postback.
        CType(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub
    Protected Sub imbGirar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        Dim cok_cookie As HttpCookie

        ' Writes the opposite of the current layout: horizontal writes "1", which Page_PreInit
        ' reads as vertical, and vertical writes "0", which it reads as horizontal.
        If web.f_bol_formularioHorizontal() Then
            cok_cookie = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            cok_cookie = New HttpCookie("samm_disposicionPantalla", "0")
        End If
        cok_cookie.Expires = DateTime.Now.AddYears(100)
        Response.Cookies.Add(cok_cookie)

        ' Redirects to the same URL so the next request picks the new master page in PreInit, the
        ' last stage where it can be changed.
        Response.Redirect(Request.RawUrl)
    End Sub

    Protected Sub Page_PreInit(sender As Object, e As EventArgs) Handles Me.PreInit
        ' A missing preference or "1" selects the vertical master; any other value selects the
        ' horizontal one. s_crearViews applies the same test to choose between formsV and formsH.
        If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub
    ''' <summary>
    ''' Event-handler form of the overload below; the command argument is the tab's control name.
    ''' </summary>
    Protected Sub s_mostrarTab(sender As Object, e As EventArgs)
        s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub
    Protected Sub s_seleccionarItemGrilla(sender As Object, e As EventArgs)
        ' The command argument carries the record id; conversion to Integer throws if it is not
        ' numeric.
        a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument()
        ' With table doc_evaluacion and id 42 this gives
        ' "archivos,t=arc&tab=doc_evaluacion&id=42".
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)
        ' Removes the 4-character "svw_" prefix from the active view ID, e.g. "svw_doc_evaluacion"
        ' becomes "doc_evaluacion", so the tab already on screen is rebound with the new id.
        s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
        s_llenarInformacion()
        m_obj_formulario.Focus()
        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)

        If m_bln_puedeEliminar Then
            ' Deletion needs the permission, and the record must not be a default record by its
            ' uid; a Nothing uid is checked as "".
            imbEliminar.Enabled = Not (aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid)))
        Else
            imbEliminar.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Sorting or paging the grid clears the selection and returns the page to its initial state.
    ''' </summary>
    Public Sub s_ordernarGrilla(sender As Object, e As EventArgs) Handles griPrincipal.Ordenar
        s_estadoInicial()
    End Sub
    Public Sub s_paginarGrilla(sender As Object, e As EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()
    End Sub
    Public Sub s_inicializarBotones()
        Dim obj_seguridad As New Seguridad
        ' Every permission check below is keyed by the page file name plus an action name.
        obj_seguridad.s_setPermisos(web.f_str_rolActual)

        'tiene permiso para eliminar
        m_bln_puedeEliminar = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "eliminar")
        imbImprimir.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "imprimir")
        imbExportar.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "exportar")
        imbBuscar.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "buscar")
        ' The form learns whether searching is allowed, so it follows the same permission as the
        ' button.
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled

        ' Set only on the first request and kept afterwards by view state; "return false" stops
        ' the button from posting back.
        If Not IsPostBack Then imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"

        ' For a leaf company, create and share follow permissions; otherwise a multi-company table
        ' disables creation and leaves share as it was set in markup.
        If web.f_bln_empresaActualEsHoja() Then
            imbNuevo.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
            imbCompartir.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
        Else
            If Aplicacion.f_bol_tablaMultiempresa("doc_evaluacion") Then
                imbNuevo.Enabled = False
            Else
                imbNuevo.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
                imbCompartir.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
            End If
        End If

        imbDuplicar.ToolTip = web.f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        imbDuplicar.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")
        ' Read after imbNuevo has been decided so the form and the button agree.
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled
        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"

        m_obj_formulario.a_bln_puedeEditar = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "editar")

        ' The icon shows the orientation the toggle button will switch to.
        If web.f_bol_formularioHorizontal() Then
            imbGirar.ImageUrl = "~/images/botones/girarV.gif"
        Else
            imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        End If
        ' The page file name, with any query part dropped, is URL-encoded and then escaped for use
        ' inside the single-quoted JavaScript string.
        imbAyuda.OnClientClick = "window.open('" & web.f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & HttpUtility.JavaScriptStringEncode(HttpUtility.UrlEncode(Request.Path.Split("/")(Request.Path.Split("/").Length - 1).Split("?")(0))) & " ','_blank','');return false;"
        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"
    End Sub
    Public Sub s_inicializarControles()
        ' s_crearViews must run first because it creates m_mvw and m_obj_formulario, which every
        ' later step uses.
        s_crearViews()
        s_llenarInformacion()
        ' Dynamically loaded controls must be added to the page tree on every request during Init
        ' so their view state and postback events are restored.
        Me.Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)
        Tabs.s_enlazar()
        barraHerramientas.s_enlazar(False)
        ' On postbacks the initial state is not reapplied; selection and mode come back from view
        ' state.
        If Not IsPostBack Then
            s_estadoInicial()
        End If
    End Sub
    Public Sub s_llenarInformacion()
        ' The info table is rendered to plain HTML and passed with the table name and selected id.
        infPrincipal.a_str_textoHtml = web.f_str_controlToHtmlPlano(f_tbl_Informacion(), False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()
    End Sub
    ''' <summary>
    ''' Builds a single-cell table of label/value pairs for the evaluation and its code, loading the
    ''' record by the selected id and the current user; values are HTML-encoded because the table
    ''' ends up as raw HTML.
    ''' </summary>
    Public Function f_tbl_Informacion() As WebControls.Table
        Dim tbl_objeto As New WebControls.Table
        Dim tr_fila = New WebControls.TableRow
        Dim td_columna As WebControls.TableCell
        Dim lbl_dato As WebControls.Label
        Dim lbl_tag As WebControls.Label
        Dim obj_doc_evaluacion As New capadatos.samm_datos.doc_evaluacion(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        td_columna = New WebControls.TableCell
        td_columna.Controls.Add(New LiteralControl("<br/>"))

        lbl_dato = New WebControls.Label
        lbl_tag = New WebControls.Label()
        lbl_dato.CssClass = "lbl_textoInformacion"
        lbl_tag.CssClass = "lbl_etiquetaInformacion"
        lbl_tag.Text = Resources.res_metadata.doc_evaluacion_evaluacion & ": "
        lbl_dato.Text = HttpUtility.HtmlEncode(obj_doc_evaluacion.a_str_evaluacion)
        td_columna.Controls.Add(lbl_tag)
        td_columna.Controls.Add(New LiteralControl("<br/>"))
        td_columna.Controls.Add(lbl_dato)
        td_columna.Controls.Add(New LiteralControl("<br/>"))

        lbl_dato = New WebControls.Label
        lbl_tag = New WebControls.Label()
        lbl_dato.CssClass = "lbl_textoInformacion"
        lbl_tag.CssClass = "lbl_etiquetaInformacion"
        lbl_tag.Text = Resources.res_metadata.doc_evaluacion_evaluacion_codigo & ": "
        lbl_dato.Text = HttpUtility.HtmlEncode(obj_doc_evaluacion.a_str_evaluacion_codigo)
        td_columna.Controls.Add(lbl_tag)
        td_columna.Controls.Add(New LiteralControl("<br/>"))
        td_columna.Controls.Add(lbl_dato)

        tr_fila.Controls.Add(td_columna)
        tbl_objeto.Controls.Add(tr_fila)
        Return tbl_objeto
    End Function
    Protected Sub s_mostrarTab(p_str_nombreControl As String)
        ' Each tab lives in a view named "svw_" plus its control name, and s_crearViews gave the
        ' control inside the same plain name.
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))
        Dim obj_reporte As Object
        Dim met_method As MethodInfo

        obj_reporte = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        ' Called through reflection, so every tab control must expose a public s_enlazar that
        ' accepts the record id as its single argument.
        met_method = obj_reporte.GetType().GetMethod("s_enlazar")
        Try
            met_method.Invoke(obj_reporte, New Object() {a_int_idRegistroSeleccionado})
        Catch ex As Exception
            ' Invoke wraps errors thrown by the target, so the inner exception's message is
            ' surfaced when there is one.
            Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try
    End Sub
    ''' <summary>
    ''' Looks up the type-3 functionality whose control name is the page name, then its type-1
    ''' children ordered by "orden", and builds one View per child holding a framed table with the
    ''' child's control and a footer row.
    ''' </summary>
    Public Sub s_crearViews()
        Dim lst_mvw_primaria As WebControls.View
        Dim int_idFuncionalidad As Integer
        Dim dtt_funcionalidades As DataTable
        Dim str_codigoFuncionalidad As String
        Dim obj_control As Control
        Dim tbl_tabla As WebControls.Table
        Dim td_celda As WebControls.TableCell
        Dim tr_fila As WebControls.TableRow
        Dim imgImagen As WebControls.Image
        Dim int_contador As Integer = 0

        ' Single quotes in the page name are doubled before being placed inside the quoted filter.
        dtt_funcionalidades = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 3 & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")

        If dtt_funcionalidades.Rows.Count > 0 Then
            int_idFuncionalidad = dtt_funcionalidades.Rows(0)("id")

            dtt_funcionalidades = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 1 & " and id_funcionalidad=" & int_idFuncionalidad, "orden", "", "")

            m_mvw = New WebControls.MultiView

            For Each dtr_fila As DataRow In dtt_funcionalidades.Rows
                lst_mvw_primaria = New WebControls.View
                lst_mvw_primaria.ID = "svw_" & dtr_fila("nombreControl")

                tbl_tabla = New WebControls.Table
                tbl_tabla.CellPadding = 0
                tbl_tabla.CellSpacing = 0
                tbl_tabla.Width = New Unit(100, UnitType.Percentage)

                tr_fila = New WebControls.TableRow
                td_celda = New WebControls.TableCell
                td_celda.ColumnSpan = 3
                td_celda.CssClass = "tbl_marcoFormulario"
                ' Child tabs load from controles/doc; the row named after the page loads the main
                ' form from formsH or formsV, using the same preference test as Page_PreInit.
                If dtr_fila("nombreControl") <> m_str_tabla Then
                    str_codigoFuncionalidad = dtr_fila("nombreControl")
                    obj_control = LoadControl("~/controles/doc/" & str_codigoFuncionalidad & ".ascx")
                Else
                    str_codigoFuncionalidad = m_str_tabla
                    If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                        obj_control = LoadControl("~/controles/formsH/" & str_codigoFuncionalidad & ".ascx")
                    Else
                        obj_control = LoadControl("~/controles/formsV/" & str_codigoFuncionalidad & ".ascx")
                    End If
                    m_obj_formulario = obj_control
                    ' When the form raises ActualizaGrilla, s_enlazarGrilla receives its
                    ' CommandEventArgs and chooses the filter by command name.
                    AddHandler DirectCast(obj_control, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                End If
                ' The ID equals the functionality code so s_mostrarTab can find the control by the
                ' same name it used for the view.
                obj_control.ID = str_codigoFuncionalidad
                td_celda.Controls.Add(obj_control)
                tr_fila.Controls.Add(td_celda)
                tbl_tabla.Controls.Add(tr_fila)

                ' Footer row: two 8-pixel corner images around a styled middle cell.
                tr_fila = New WebControls.TableRow
                td_celda = New WebControls.TableCell
                imgImagen = New WebControls.Image
                imgImagen.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                td_celda.Controls.Add(imgImagen)
                td_celda.HorizontalAlign = WebControls.HorizontalAlign.Left
                td_celda.Width = New Unit(8, UnitType.Pixel)
                tr_fila.Controls.Add(td_celda)
                td_celda = New WebControls.TableCell
                td_celda.CssClass = "td_pieFormulario"
                tr_fila.Controls.Add(td_celda)
                td_celda = New WebControls.TableCell
                imgImagen = New WebControls.Image
                imgImagen.ImageUrl = "../../images/interfaz/pieFormDer.png"
                td_celda.Controls.Add(imgImagen)
                td_celda.HorizontalAlign = WebControls.HorizontalAlign.Right
                td_celda.Width = New Unit(8, UnitType.Pixel)
                tr_fila.Controls.Add(td_celda)
                tbl_tabla.Controls.Add(tr_fila)

                lst_mvw_primaria.Controls.Add(tbl_tabla)

                m_mvw.Views.Add(lst_mvw_primaria)
                int_contador += 1
            Next
            ' The first view, lowest "orden", is active by default; the fixed ID keeps child
            ' control IDs stable across postbacks.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If
    End Sub
    Public Sub s_enlazarGrilla(sender As Object, e As EventArgs)
        Dim dtt_documentos As DataTable
        Dim str_filtro As String = ""

        ' "actualizagrilla" uses the filter in the argument, and "guardarregistro" keeps the
        ' grid's filter and reselects the saved record. Any other command name leaves the filter
        ' empty, while no arguments keep the grid's filter.
        If Not (e Is Nothing) AndAlso TypeOf (e) Is CommandEventArgs Then
            If CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                str_filtro = CType(e, CommandEventArgs).CommandArgument
            ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                str_filtro = griPrincipal.a_str_filtro
                ' With no sort column, or with sorting by modification date, the just-saved record
                ' is newest and so sits at row index 0.
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If
                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
            End If
        Else
            str_filtro = griPrincipal.a_str_filtro
        End If
        If str_filtro Is Nothing Then str_filtro = ""

        ' The filter is registered on the server and passed by key; "'%" and "%'" are replaced
        ' before lone quotes so each gets its own token.
        imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"

        CType(Me.Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

        'total registros a mostrar
        dtt_documentos = doc_evaluacion.f_dttdoc_evaluaciones(str_filtro, "1", "count(*) as cuenta", web.f_str_empresaActual("doc_evaluacion"))
        ' A count query with the same filter gives the grid its total for paging.
        griPrincipal.s_establecerCantidadTotalRegistros(CType(dtt_documentos.Rows(0)("cuenta"), Integer))

        'obtiene informacion
        dtt_documentos = doc_evaluacion.f_dttdoc_evaluaciones(str_filtro, " fechaModificacion DESC ", samm_logica.Aplicacion.f_str_topBusquedas(str_filtro, griPrincipal.s_obtenerNumeroRegistros) & web.f_str_columnasGrilla("doc_evaluacion", False, True, False), IIf(aplicacion.f_bol_tablaMultiempresa("doc_evaluacion"), web.f_str_empresaActual, ""))
        griPrincipal.a_str_filtro = str_filtro
        griPrincipal.s_enlazar(dtt_documentos, False)

        ' A single result is selected automatically unless a new record is being created;
        ' otherwise only the info panel is refreshed for the current id.
        If dtt_documentos.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> enu_estadoFormulario.crear Then
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", dtt_documentos.Rows(0)("id")))
        Else
            s_llenarInformacion()
        End If
    End Sub
    Public Sub s_estadoInicial()
        ' Clears the selection in the page, the grid and the form together, so none of them points
        ' at a stale record.
        a_int_idRegistroSeleccionado = 0
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0
        If Not IsPostBack Then
            ' Only the first request forces search mode; on postbacks the mode set by a handler
            ' survives.
            m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.buscar
        End If
        ' Rebinds the main tab with id 0 and then disables the tab links, delete and toolbar until
        ' a record is selected.
        s_mostrarTab(m_str_tabla)
        Tabs.s_inhabilitarLinks()
        imbEliminar.Enabled = False
        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)
        s_removerSeleccionGrilla(griPrincipal)
    End Sub
    Private Sub s_accionBarra(p_str_comando As String)
        ' The language code is the first three characters of the second-to-last URL segment, e.g.
        ' "abc/" gives "abc", and selects the resource set "Resources.res_etiquetas_abc".
        Dim str_codigoIdioma As String = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        Dim res_etiquetas As ResourceManager = New ResourceManager("Resources.res_etiquetas_" & str_codigoIdioma, Assembly.Load("App_GlobalResources"))

        ' For a command "x|notas" the title comes from resource key "notas" and the control is
        ' "abc/notas.ascx".
        popup.a_str_titulo = res_etiquetas.GetString(p_str_comando.Split("|")(1))
        popup.a_str_control = str_codigoIdioma & "/" & p_str_comando.Split("|")(1) & ".ascx"
        popup.a_bol_visible = True
    End Sub
    Protected Sub popup_aceptar(sender As Object, e As EventArgs) Handles popupInterno.aceptar
        Dim str_resultado As String
        If Not (e Is Nothing) Then
            ' Only a confirmed delete acts; any other non-null event just refreshes the detail
            ' panel.
            If CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" AndAlso CType(e, CommandEventArgs).CommandArgument = "eliminar" Then
                Dim lobj_documento As New capadatos.samm_datos.doc_evaluacion(web.f_int_usuarioActual)

                lobj_documento.a_int_id = a_int_idRegistroSeleccionado
                ' The delete is done by marking the record inactive; a non-empty result from
                ' f_strActivar is raised as an error.
                lobj_documento.a_bol_active = False
                str_resultado = lobj_documento.f_strActivar(Nothing)
                If str_resultado <> "" Then
                    Throw New Exception(str_resultado)
                Else
                    m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.buscar
                    ' The grid is rebound with its current filter before the reset, so even a
                    ' single remaining row ends up unselected.
                    s_enlazarGrilla(Nothing, Nothing)
                    s_estadoInicial()
                End If
            End If
            CType(Me.Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
        End If
    End Sub
    Private Sub s_parametrosURL()
        If Request.QueryString("nuevo") = "1" Then
            ' nuevo=1 behaves like clicking the create button.
            imbNuevo_Click(Nothing, Nothing)
        End If
        If Request.QueryString("id") <> "" Then
            ' A non-numeric id makes CInt throw; a valid id filters the grid down to that record
            ' and preselects row 0.
            Me.a_int_idRegistroSeleccionado = CInt(Request.QueryString("id"))
            Me.griPrincipal.a_int_valorSeleccionado = CInt(Request.QueryString("id"))
            Me.griPrincipal.a_str_filtro = "id=" & CInt(Request.QueryString("id"))
            Me.griPrincipal.a_int_indiceSeleccionado = 0
            s_mostrarTab(m_str_tabla)
        End If
        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
            If griPrincipal.a_str_filtro <> "" Then
                ' A registered filter from qry is appended to any id filter with " and ".
                griPrincipal.a_str_filtro &= " and "
            End If
            griPrincipal.a_str_filtro &= web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If
    End Sub

    Protected Sub imbDuplicar_Click(sender As Object, e As ImageClickEventArgs) Handles imbDuplicar.Click
        ' The mode is set before s_estadoInicial, which leaves it untouched on postbacks; all
        ' selected ids are then reset to 0 and the info panel is redrawn.
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.duplicar
        s_estadoInicial()
        m_obj_formulario.Focus()
        s_llenarInformacion()
    End Sub
End Class
End Namespace
