' Drives a catalog screen that lists replacement records (t=r) or superseded records (t=s) in a
' grid, with a tabbed detail area, a toolbar, an information panel and a confirmation popup.
' PreInit picks the master page from the stored layout preference. Init takes the table name from
' the URL, sets the type filter and flag, then builds one tab view per metadata row and adds them
' to the page. Load applies permissions on every request, and on the first request it applies URL
' parameters, binds the grid and selects the requested id. The selected id is kept in view state
' and passed to the form control, tabs, toolbar and info panel; s_estadoInicial clears it again.
Imports System.Data
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Namespace samm_web
Partial Public Class frm_cat_reemplazo
    Inherits FormularioASPX

#Region "Propiedades"

    ''' <summary>
    ''' Rebuilt on every request by s_crearViews, with one View per tab whose ID is "svw_" plus the
    ''' control name; it stays Nothing when the metadata lookup finds no row.
    ''' </summary>
    Private m_mvw As MultiView
    ''' <summary>
    ''' The main form control, taken from the view whose control name equals m_str_tabla. Its
    ''' ActualizaGrilla event is wired to s_enlazarGrilla.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    ''' <summary>
    ''' Page file name without ".aspx", set in Page_Init. It is the key for permission checks, tab
    ''' lookup, popup parameters and client script URLs.
    ''' </summary>
    Private m_str_tabla As String
    ''' <summary>
    ''' Refreshed on every Load by s_inicializarBotones; s_seleccionarItemGrilla reads it to decide
    ''' whether the delete button may be enabled.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean

    ''' <summary>
    ''' Indica si se filtra por reemplazos o supercedidos 
    ''' </summary>
    Private Property m_bol_reemplazo() As Boolean
        Get
            ' ViewState returns Object, so the value is converted implicitly; before any
            ' assignment it is Nothing, which converts to False.
            Return ViewState("m_bol_reemplazo")
        End Get
        Set(ByVal value As Boolean)
            ViewState("m_bol_reemplazo") = value
        End Set
    End Property

    ''' <summary>
    ''' Identificador del registro seleccionado en la grilla, utilizado para cargar las pocisiones que le corresponden
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            ' An unset entry converts to 0, which the rest of the page treats as no record
            ' selected.
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property

#End Region

#Region "Métodos Públicos"

    ''' <summary>
    ''' The table name must be computed first because every following step uses it, and
    ''' s_parametrosURLreemplazo must run before s_ocultarTab, which reads the flag it sets. The
    ''' views are created here so the dynamic controls exist on every request before postback events
    ''' fire.
    ''' </summary>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        'Referenciar la tabla actual
        m_str_tabla = Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0)
        't=r es reemplazo t=s es supercedido
        s_parametrosURLreemplazo()
        s_ocultarTab()
        s_inicializarControles()

        ' Points the base class popup at popupInterno, so s_accionBarra and the delete
        ' confirmation use the same popup control.
        MyBase.popup = popupInterno
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Runs on postbacks too, because m_bln_puedeEliminar is a plain field and must be
        ' recomputed for each request.
        s_inicializarBotones()

        If Not IsPostBack Then
            s_parametrosURL()

            ' A Nothing argument makes s_enlazarGrilla use the grid's stored filter, which Init
            ' and s_parametrosURL have already built.
            s_enlazarGrilla(sender, Nothing)

            ' An absent "id" key gives Nothing, which VB treats as equal to "", so the selection
            ' is skipped.
            If Request.QueryString("id") <> "" Then
                s_seleccionarItemGrilla(Me, New System.Web.UI.WebControls.CommandEventArgs("", Request.QueryString("id")))
            End If


            s_establecerTitulo()
        End If

    End Sub

    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As System.EventArgs) Handles barraHerramientas.AccionBarra
        ' The toolbar raises a CommandEventArgs whose argument is a pipe-separated command string
        ' that s_accionBarra parses.
        s_accionBarra(CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click

        ' Works as a toggle. When the form is already in search mode, the click runs the search
        ' using the form's filter. Otherwise it switches the form to search mode and clears the
        ' selection.
        If m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.eBusca Then
            s_estadoInicial()
            s_enlazarGrilla(sender, New System.Web.UI.WebControls.CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))
            m_obj_formulario.Focus()
        Else
            m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.eBusca
            a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
            s_estadoInicial()
        End If
    End Sub

    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        ' The reset must come before the mode change. On a first request (as when s_parametrosURL
        ' calls this with nuevo=1), s_estadoInicial forces search mode and would overwrite
        ' "creacion".
        s_estadoInicial()

        m_obj_formulario.Focus()
        m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.creacion
        s_llenarInformacion()
    End Sub

    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        ' Deletion is deferred. The popup carries "eliminar|message|table|id", and popup_aceptar
        ' performs the delete when the user confirms.
        popupInterno.a_str_parametro = "eliminar" & "|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True
        ' Refreshes the toolbar update panel so the popup is rendered during a partial postback.
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        Dim cookie As HttpCookie = Nothing

        ' Stores the opposite layout. A horizontal form writes "1", which Page_PreInit maps to the
        ' vertical master page, and vice versa.
        If web.f_bol_formularioHorizontal() Then
            cookie = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            cookie = New HttpCookie("samm_disposicionPantalla", "0")
        End If

        cookie.Expires = DateTime.Now.AddYears(100)
        Response.Cookies.Add(cookie)
        ' Redirects to the same URL so the next request's PreInit applies the new master page.
        Response.Redirect(Request.RawUrl)

    End Sub

    ''' <summary>
    ''' PreInit is the last point at which MasterPageFile can be set. A missing preference or "1"
    ''' selects the vertical master, and any other value selects the horizontal one.
    ''' </summary>
    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreInit

        If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" Then
            If Not web.f_str_leerPreferencia("samm_disposicionPantalla") = "1" Then
                Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
            Else
                Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
            End If
        Else
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If

    End Sub

    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Event-handler overload: the CommandArgument holds the tab control name and is passed to
        ' the String overload.
        s_mostrarTab(CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        ' CommandArgument is an Object and is converted implicitly to Integer.
        a_int_idRegistroSeleccionado = CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument
        barraHerramientas.a_str_parametrosLink = String.Format("archivos,t=arc&tab={0}&id={1}", m_str_tabla, a_int_idRegistroSeleccionado)
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)
        ' Re-binds the currently active tab with the new id. The view ID minus its "svw_" prefix
        ' is the control name, for example "svw_inc_modelosReemplazo" becomes
        ' "inc_modelosReemplazo".
        s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
        s_llenarInformacion()
        m_obj_formulario.Focus()
        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)
        If m_bln_puedeEliminar Then
            ' With delete permission, the button is still disabled for records that the
            ' application marks as default by uid; a Nothing uid is passed as "".
            imbEliminar.Enabled = Not samm_logica.Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
            imbEliminar.Enabled = False
        End If
    End Sub

    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Ordenar
        ' Sorting or paging changes which row sits at each index, so the selection is cleared.
        s_estadoInicial()
    End Sub

    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()
    End Sub

    Public Sub s_inicializarBotones()
        Dim objSeguridad As New samm_logica.Seguridad

        ' Every permission below is looked up for the current role, keyed by m_str_tabla.
        objSeguridad.s_setPermisos(web.f_str_rolActual)
        m_bln_puedeEliminar = objSeguridad.f_bln_tienePermiso(m_str_tabla, "eliminar")
        imbImprimir.Enabled = objSeguridad.f_bln_tienePermiso(m_str_tabla, "imprimir")
        imbExportar.Enabled = objSeguridad.f_bln_tienePermiso(m_str_tabla, "exportar")
        imbDuplicar.ToolTip = web.f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        imbBuscar.Enabled = objSeguridad.f_bln_tienePermiso(m_str_tabla, "buscar")
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled
        ' OnClientClick is set only on the first request, so the control's view state has to keep
        ' it across postbacks.
        If IsPostBack = False Then
            imbImprimir.OnClientClick = ("javascript: popup_ventanaNuevo('" + m_str_tabla) & "','imp');return false;"
        End If
        ' In a non-leaf company, a multi-company table blocks creation and duplication.
        ' imbCompartir is not assigned in that branch and keeps its markup state.
        If web.f_bln_empresaActualEsHoja() Then
            imbNuevo.Enabled = objSeguridad.f_bln_tienePermiso(m_str_tabla, "crear")
            imbCompartir.Enabled = objSeguridad.f_bln_tienePermiso(m_str_tabla, "compartir")
            imbDuplicar.Enabled = objSeguridad.f_bln_tienePermiso(m_str_tabla, "duplicar")
        Else
            If samm_logica.Aplicacion.f_bol_tablaMultiempresa("cat_reemplazo") Then
                imbNuevo.Enabled = False
                imbDuplicar.Enabled = False
            Else
                imbNuevo.Enabled = objSeguridad.f_bln_tienePermiso(m_str_tabla, "crear")
                imbCompartir.Enabled = objSeguridad.f_bln_tienePermiso(m_str_tabla, "compartir")
                imbDuplicar.Enabled = objSeguridad.f_bln_tienePermiso(m_str_tabla, "duplicar")
            End If
        End If

        ' Pushes the create and edit flags into the form control so it can enforce them itself.
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled
        imbCompartir.OnClientClick = ("javascript: popup_ventanaNuevo('" + m_str_tabla) & "','com');return false;"
        m_obj_formulario.a_bln_puedeEditar = objSeguridad.f_bln_tienePermiso(m_str_tabla, "editar")

        If web.f_bol_formularioHorizontal() Then
            imbGirar.ImageUrl = "~/images/botones/girarV.gif"
        Else
            imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        End If

        ' Opens help for the current page file name, with any "?" suffix removed.
        imbAyuda.OnClientClick = "window.open('" & web.f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & Request.Path.Split("/")(Request.Path.Split("/").Length - 1).Split("?")(0) & " ','_blank','');return false;"

        imbColumnas.OnClientClick = ("javascript: popup_ventanaNuevo('" + m_str_tabla) & "','col');return false;"

    End Sub

    Public Sub s_inicializarControles()

        ' The views must exist before the info panel is filled and before the MultiView is placed
        ' in the "cph_general" content area.
        s_crearViews()
        s_llenarInformacion()
        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)
        Tabs.s_enlazar()
        barraHerramientas.s_enlazar(False)

        If Not IsPostBack Then
            s_estadoInicial()
        End If
    End Sub

    Public Sub s_llenarInformacion()
        ' The panel receives the info table rendered as plain HTML, together with the table name
        ' and selected id, and then chooses its display.
        infPrincipal.a_str_textoHtml = web.f_str_controlToHtmlPlano(f_tbl_Informacion, False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()
    End Sub

    Public Function f_tbl_Informacion() As Table
        Dim tblResultado As New Table
        Dim trwFila As New TableRow
        Dim tclCelda As New TableCell
        Dim lblValor As System.Web.UI.WebControls.Label
        Dim lblEtiqueta As System.Web.UI.WebControls.Label
        ' Loads the selected record for the current user; the two label pairs below show its
        ' reemplazo and reemplazo_codigo values inside a single cell.
        Dim Reemplazo As New capadatos.samm_datos.cat_reemplazo(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)

        tclCelda.Controls.Add(New System.Web.UI.LiteralControl("<br/>"))
        lblValor = New Label
        lblEtiqueta = New Label
        lblValor.CssClass = "lbl_textoInformacion"
        lblEtiqueta.CssClass = "lbl_etiquetaInformacion"
        lblEtiqueta.Text = Resources.res_metadata.cat_reemplazo_reemplazo & ": "
        lblValor.Text = Reemplazo.a_str_reemplazo
        tclCelda.Controls.Add(lblEtiqueta)
        tclCelda.Controls.Add(New System.Web.UI.LiteralControl("<br/>"))
        tclCelda.Controls.Add(lblValor)
        tclCelda.Controls.Add(New System.Web.UI.LiteralControl("<br/>"))


        lblValor = New Label
        lblEtiqueta = New Label
        lblValor.CssClass = "lbl_textoInformacion"
        lblEtiqueta.CssClass = "lbl_etiquetaInformacion"
        lblEtiqueta.Text = Resources.res_metadata.cat_reemplazo_reemplazo_codigo & ": "
        lblValor.Text = Reemplazo.a_str_reemplazo_codigo
        tclCelda.Controls.Add(lblEtiqueta)
        tclCelda.Controls.Add(New System.Web.UI.LiteralControl("<br/>"))
        tclCelda.Controls.Add(lblValor)

        trwFila.Controls.Add(tclCelda)
        tblResultado.Controls.Add(trwFila)

        Return tblResultado
    End Function

    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)


        ' Activates "svw_" plus the name, then finds the control with that same name inside the
        ' active view; s_crearViews gives each control its name as ID.
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))
        Dim control As System.Web.UI.Control = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        Dim m_metodoPropiedades As System.Reflection.MethodInfo

        ' Each tab control is bound through a public s_enlazar method found by reflection and
        ' called with the selected id.
        m_metodoPropiedades = control.GetType.GetMethod("s_enlazar")

        Try
            m_metodoPropiedades.Invoke(control, New Object() {a_int_idRegistroSeleccionado})
        Catch ex As Exception
            ' Invoke wraps errors in TargetInvocationException, so the inner exception, when
            ' present, supplies the real message and cause.
            Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try

    End Sub

    Public Sub s_crearViews()
        ' Finds the form metadata row (type 3) whose control name equals the table; single quotes
        ' are doubled so the name stays a valid SQL literal.
        Dim v_tabla As DataTable = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 3 & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")
        Dim idForm As Integer
        Dim nombreUrlImagen As String
        Dim v_vew As View
        Dim v_control As System.Web.UI.Control
        Dim cont As Integer = 0

        If v_tabla.Rows.Count > 0 Then
            idForm = v_tabla.Rows(0)("id")
            ' Loads the form's tab rows (type 1) in "orden" order; each row becomes one View, and
            ' the first one is made active at the end.
            v_tabla = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 1 & " and id_funcionalidad=" & idForm, "orden", "", "")
            m_mvw = New MultiView
            For Each registro As DataRow In v_tabla.Rows
                v_vew = New View
                v_vew.ID = "svw_" & registro("nombreControl")
                Dim v_tbl_vew As New Table
                v_tbl_vew.CellPadding = 0
                v_tbl_vew.CellSpacing = 0
                v_tbl_vew.Width = New System.Web.UI.WebControls.Unit(100, System.Web.UI.WebControls.UnitType.Percentage)
                Dim v_trw_vew As New TableRow
                Dim v_tcl_vew As New TableCell
                v_tcl_vew.ColumnSpan = 3
                v_tcl_vew.CssClass = "tbl_marcoFormulario"
                ' Tab controls come from ~/controles/cat/. The main form comes from formsH or
                ' formsV, following the same preference rule as Page_PreInit.
                If registro("nombreControl") <> m_str_tabla Then
                    nombreUrlImagen = registro("nombreControl")
                    v_control = LoadControl("~/controles/cat/" & nombreUrlImagen & ".ascx")
                Else
                    nombreUrlImagen = m_str_tabla
                    If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" Then
                        If Not web.f_str_leerPreferencia("samm_disposicionPantalla") = "1" Then
                            v_control = LoadControl("~/controles/formsH/" & nombreUrlImagen & ".ascx")
                        Else
                            v_control = LoadControl("~/controles/formsV/" & nombreUrlImagen & ".ascx")
                        End If
                    Else
                        v_control = LoadControl("~/controles/formsV/" & nombreUrlImagen & ".ascx")
                    End If
                    m_obj_formulario = v_control
                    ' Saves and searches raised inside the form rebind the grid through this
                    ' handler.
                    AddHandler CType(v_control, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                End If

                ' Using the control name as ID is what lets s_mostrarTab find the control with
                ' FindControl.
                v_control.ID = nombreUrlImagen
                v_tcl_vew.Controls.Add(v_control)
                v_trw_vew.Controls.Add(v_tcl_vew)
                v_tbl_vew.Controls.Add(v_trw_vew)

                ' Second row is a footer: a left corner image, a styled middle cell and a right
                ' corner image, matching the three-column span above.
                v_trw_vew = New TableRow
                v_tcl_vew = New TableCell
                Dim v_img_tcl As Image = New Image

                v_img_tcl.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                v_tcl_vew.Controls.Add(v_img_tcl)
                v_tcl_vew.HorizontalAlign = HorizontalAlign.Left
                v_tcl_vew.Width = New System.Web.UI.WebControls.Unit(8, WebControls.UnitType.Pixel)

                v_trw_vew.Controls.Add(v_tcl_vew)

                v_tcl_vew = New TableCell
                v_tcl_vew.CssClass = "td_pieFormulario"

                v_trw_vew.Controls.Add(v_tcl_vew)

                v_tcl_vew = New TableCell
                v_img_tcl = New Image
                v_img_tcl.ImageUrl = "../../images/interfaz/pieFormDer.png"
                v_tcl_vew.Controls.Add(v_img_tcl)
                v_tcl_vew.HorizontalAlign = HorizontalAlign.Right
                v_tcl_vew.Width = New System.Web.UI.WebControls.Unit(8, WebControls.UnitType.Pixel)

                v_trw_vew.Controls.Add(v_tcl_vew)
                v_tbl_vew.Controls.Add(v_trw_vew)

                v_vew.Controls.Add(v_tbl_vew)
                m_mvw.Views.Add(v_vew)
                cont += 1
            Next
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If
    End Sub

    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim dttTablaRegistros As DataTable
        Dim str_filtro As String = ""

        ' Picks the filter. "ActualizaGrilla" takes the argument as the new filter,
        ' "GuardarRegistro" keeps the grid filter and reselects the saved record, and no arguments
        ' also keep the grid filter. Any other command name leaves the filter empty. Names are
        ' compared case-insensitively.
        If Not e Is Nothing AndAlso TypeOf e Is System.Web.UI.WebControls.CommandEventArgs Then
            If CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                str_filtro = CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument
            ElseIf CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                str_filtro = griPrincipal.a_str_filtro
                ' When sorting by modification date, or with no sort column set, the saved record
                ' is expected at the top, so row 0 is selected.
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If
                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                s_seleccionarItemGrilla(Me, New System.Web.UI.WebControls.CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
            End If
        Else
            str_filtro = griPrincipal.a_str_filtro
        End If

        If str_filtro Is Nothing Then str_filtro = ""

        ' Quote sequences are swapped for tokens before the filter is registered for the export
        ' page. The pairs are replaced before lone quotes, for example "x like '%ab%'" gives "x
        ' like alt_491abalt_492".
        imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"
        CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

        ' The first query returns only count(*) as "cuenta", which the grid uses as the total for
        ' paging.
        dttTablaRegistros = capadatos.samm_datos.cat_reemplazo.f_dttcat_reemplazos(str_filtro, "1", "count(*) as cuenta", web.f_str_empresaActual("cat_reemplazo"))
        griPrincipal.s_establecerCantidadTotalRegistros(dttTablaRegistros.Rows(0)("cuenta"))
        ' The second query returns the visible rows, newest modification first; the column list is
        ' the top clause followed by the grid's columns.
        dttTablaRegistros = capadatos.samm_datos.cat_reemplazo.f_dttcat_reemplazos(str_filtro, " fechaModificacion DESC ", samm_logica.Aplicacion.f_str_topBusquedas(str_filtro, griPrincipal.s_obtenerNumeroRegistros) & web.f_str_columnasGrilla("cat_reemplazo", False, True, False), IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("cat_reemplazo"), web.f_str_empresaActual, ""))
        griPrincipal.a_str_filtro = str_filtro
        griPrincipal.s_enlazar(dttTablaRegistros, False)

        ' When exactly one row comes back and the form is not creating, that row is selected
        ' automatically.
        If (dttTablaRegistros.Rows.Count = 1) And m_obj_formulario.a_enu_estadoFormulario <> samm_logica.enu_estadoFormulario.creacion Then
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New System.Web.UI.WebControls.CommandEventArgs("seleccion", dttTablaRegistros.Rows(0)("id")))
        Else
            s_llenarInformacion()
        End If


    End Sub

    Public Sub s_estadoInicial()
        ' Clears the selection in the page, the grid (index -1) and the form, then shows the main
        ' tab and disables the tab links, the delete button and the toolbar.
        a_int_idRegistroSeleccionado = 0
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0
        ' The mode is forced to search only on the first request, so handlers that set a mode
        ' before calling this keep it on postbacks.
        If Not IsPostBack Then
            m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.eBusca
        End If
        s_mostrarTab(m_str_tabla)
        Tabs.s_inhabilitarLinks()
        imbEliminar.Enabled = False
        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)
        s_removerSeleccionGrilla(griPrincipal)
    End Sub

#End Region

#Region "Métodos Protegidos"

    ''' <summary>
    ''' Ejecuta las acciones de la barra de herramientas, que no sean ir a alguna página.
    ''' Para las que necesitan abrir un popup, abre el popup correspondiente. 
    ''' Para las que no, ejecuta la acción necesaria.
    ''' </summary>
    ''' <param name="p_str_comando">Acción en partes separadas por pipes</param>
    Private Sub s_accionBarra(ByVal p_str_comando As String)
        ' Language code is the first three characters of the second-to-last URL segment, for
        ' example "/samm/esp/frm_cat_reemplazo.aspx" gives "esp".
        Dim str_idioma As String = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        Dim etiquetas As New System.Resources.ResourceManager("Resources.res_etiquetas_" & str_idioma, System.Reflection.Assembly.Load("App_GlobalResources"))
        ' The second pipe-separated part names both the resource key used for the title and the
        ' user control file for the popup.
        popup.a_str_titulo = etiquetas.GetString(p_str_comando.Split("|")(1))
        popup.a_str_control = str_idioma & "/" & p_str_comando.Split("|")(1) & ".ascx"
        popup.a_bol_visible = True
    End Sub

    ''' <summary>
    ''' Acciones a realizar al aceptar el popup de confirmación
    ''' </summary>
    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As EventArgs) Handles popupInterno.aceptar
        Dim str_mensaje As String = ""

        ' Only a confirmation with argument "eliminar", as set by imbEliminar_Click, triggers the
        ' delete.
        If Not e Is Nothing AndAlso CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandName = "aceptarConfirmar" Then
            If CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument = "eliminar" Then

                ' Deletion is a deactivation: the record is saved as inactive, and a non-empty
                ' returned message is raised as an error.
                str_mensaje = (New capadatos.samm_datos.cat_reemplazo(web.f_int_usuarioActual) With {
                    .a_int_id = a_int_idRegistroSeleccionado,
                    .a_bol_active = False
                }).f_strActivar(Nothing)
                If str_mensaje <> "" Then
                    Throw New Exception(str_mensaje)
                End If

                m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.eBusca
                ' Rebinds with the stored filter, resets the selection and refreshes the detail
                ' panel so the removed record disappears.
                s_enlazarGrilla(Nothing, Nothing)
                s_estadoInicial()
                CType(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
            End If
        End If
    End Sub

   
    ''' <summary>
    ''' Establece el estado inicial por defecto o basándose en los parámetros
    ''' que vienen en la url (generalmente mensajes enviados por el API)
    ''' </summary>
    Private Sub s_parametrosURL()
        If Request.QueryString("nuevo") = "1" Then    'En caso de que el parámetro venga de los mensajes se abre el formulario en modo creación
            imbNuevo_Click(Nothing, Nothing)
        End If

        If Request.QueryString("id") <> "" Then
            ' A non-numeric id fails the implicit Integer conversion here and raises an exception.
            a_int_idRegistroSeleccionado = Request.QueryString("id")
            griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")
            ' Narrows the type filter already set in Init, for example "id_tipoReemplazo=1 and
            ' id=5".
            If griPrincipal.a_str_filtro = "" Then
                griPrincipal.a_str_filtro = "id=" & CInt(Request.QueryString("id"))
            Else
                griPrincipal.a_str_filtro &= " and id=" & CInt(Request.QueryString("id"))
            End If
            griPrincipal.a_int_indiceSeleccionado = 0
            s_mostrarTab(m_str_tabla)
        End If

        ' "qry" is a key for a previously registered filter; when one is found it is appended with
        ' " and ".
        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
            If griPrincipal.a_str_filtro <> "" Then
                griPrincipal.a_str_filtro &= " and "
            End If
            griPrincipal.a_str_filtro &= web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If

    End Sub

    Private Sub s_parametrosURLreemplazo()
        ' "r" selects type 1, "s" selects type 2, and a missing parameter defaults to type 1. Any
        ' other value leaves the flag and filter unchanged.
        If Request.QueryString("t") <> "" Then
            If Request.QueryString("t") = "r" Then
                m_bol_reemplazo = True
                griPrincipal.a_str_filtro = "id_tipoReemplazo=" & 1
            ElseIf Request.QueryString("t") = "s" Then
                m_bol_reemplazo = False
                griPrincipal.a_str_filtro = "id_tipoReemplazo=" & 2
            End If
        Else
            m_bol_reemplazo = True
            griPrincipal.a_str_filtro = "id_tipoReemplazo=" & 1
        End If
    End Sub
    ''' <summary>
    ''' Establece el titulo de la pagina
    ''' </summary>
    Private Sub s_establecerTitulo()
        If m_bol_reemplazo Then
            lbl_tituloPagina.Text = Resources.res_tituloPagina.forms_cat_reemplazo
        Else
            lbl_tituloPagina.Text = Resources.res_tituloPagina.forms_cat_supercedido
        End If
    End Sub
    ''' <summary>
    ''' Oculta el Tab de Modelos Reemplazados cuadno se tramtan supercedidos
    ''' </summary>
    Private Sub s_ocultarTab()

        If Not m_bol_reemplazo Then
            ' The hidden-tab list is comma-terminated; it is set only in superseded mode.
            Tabs.a_str_tabsOcultos = "inc_modelosReemplazo,"
        End If

    End Sub

    Protected Sub imbDuplicar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbDuplicar.Click
        ' The duplication mode is set before the reset. On postbacks s_estadoInicial does not
        ' change the mode, so it survives.
        m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.duplicacion
        s_estadoInicial()

        m_obj_formulario.Focus()
        s_llenarInformacion()
    End Sub

#End Region

End Class
End Namespace
