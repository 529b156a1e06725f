' Lists contact records in a grid and shows the chosen record in a tabbed form, with a toolbar and
' action buttons. On every request, Page_PreInit picks a horizontal or vertical master from a
' stored preference. Page_Init then rebuilds a MultiView of user controls from functionality rows
' and places it in the master, and Page_Load applies per-action permissions and, on the first
' request only, reads URL parameters and binds the grid. The selected record id lives in ViewState
' and is shared by the grid, tabs, info panel, toolbar and delete popup. s_seleccionarItemGrilla
' enables these for one record, and s_estadoInicial returns them all to the no-selection state.
Imports System.Web
Imports System.Web.UI.WebControls
Imports System.Web.UI

Namespace samm_web
Partial Public Class frm_ter_contacto
    Inherits FormularioASPX

    '''******************************************************************
    ''' <summary>
    ''' Identificador del registro seleccionado en la grilla
    ''' </summary>
    Property a_int_idRegistroSeleccionado() As Integer
        Get
            ' ViewState keeps the id across postbacks; before anything is stored this returns
            ' Nothing, which converts to 0 for the Integer result, the same value used elsewhere
            ' to mean no selection.
            Return Me.ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal value As Integer)
            Me.ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property

    ''' <summary>
    ''' One View per tab, built by s_crearViews; it is rebuilt on every request because dynamically
    ''' added controls are not recreated by ASP.NET.
    ''' </summary>
    Private m_mvw As MultiView
    ''' <summary>
    ''' Main form control, assigned in s_crearViews when a row's control name equals the page name;
    ''' most handlers read it, so it must be set before they run.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    ''' <summary>
    ''' Page file name without ".aspx", e.g. a path ending "/frm_ter_contacto.aspx" gives
    ''' "frm_ter_contacto"; used as table name, main tab name and in popup and export URLs.
    ''' </summary>
    Private m_str_tabla As String
    ''' <summary>
    ''' Recomputed in s_inicializarBotones on each load, then read by s_seleccionarItemGrilla in the
    ''' same request.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' The version is appended as a query string so browsers fetch the scripts again when it
        ' changes.
        If Not IsPostBack Then
            'Registra los javascript del master
            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "barraHerramientas", "../../js/Interfaz/barraHerramientas.js?" & samm_logica.Aplicacion.f_str_version)
            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "arbol", "../../js/interfaz/arbol.js?" & samm_logica.Aplicacion.f_str_version)
        End If

        ' Must run before s_inicializarControles, since s_crearViews and s_estadoInicial use
        ' m_str_tabla.
        m_str_tabla = Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0)
        s_inicializarControles()
        ' Points the inherited popup member at this page's popupInterno, the same popup whose
        ' aceptar event popup_aceptar handles.
        MyBase.popup = popupInterno
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs on every load because m_bln_puedeEliminar is a plain field that is not kept between
        ' requests.
        s_inicializarBotones()
        If Not IsPostBack Then
            ' URL parameters run before binding so their id filter and registered query filter
            ' reach the grid.
            s_parametrosURL()
            ' A Nothing event argument makes s_enlazarGrilla use the grid's current filter.
            s_enlazarGrilla(sender, Nothing)
            If Request.QueryString("id") <> "" Then
                ' Selecting again enables tabs, toolbar and delete for the requested id, even if
                ' binding did not auto-select it.
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
            End If
        End If
    End Sub

    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As System.EventArgs) Handles barraHerramientas.AccionBarra
        ' The argument must have at least two "|"-separated parts; s_accionBarra uses the second.
        s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
        ' The button toggles: in filter state it applies the form's filter to the grid, otherwise
        ' it switches the form into filter state with nothing selected.
        If m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.filtro Then
            s_estadoInicial()
            ' Selection is cleared first so that, if the filter matches exactly one row,
            ' s_enlazarGrilla can auto-select it.
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))
            m_obj_formulario.Focus()
        Else
            m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.filtro
            a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
            s_estadoInicial()
        End If
    End Sub

    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        'Ejecuta acciones necesarias para dejar el formulario limpio
        s_estadoInicial()
        m_obj_formulario.Focus()
        ' Set after s_estadoInicial because on a first request, when s_parametrosURL calls this
        ' with nuevo=1, s_estadoInicial forces filter state and would overwrite nuevo.
        m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.nuevo
        s_llenarInformacion()
    End Sub

    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        ' Pipe-delimited fields: action, message, table and id, e.g.
        ' "eliminar|<message>|frm_ter_contacto|42"; popup_aceptar acts only when confirmation
        ' returns with argument "eliminar".
        popupInterno.a_str_parametro = "eliminar|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True
        ' Refreshes the partial-postback panel so the popup appears without a full page reload.
        CType(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        Dim cookie As HttpCookie
        ' Stores the opposite of the current layout: horizontal writes "1", which Page_PreInit
        ' maps to the vertical master, and vice versa.
        If web.f_bol_formularioHorizontal Then
            cookie = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            cookie = New HttpCookie("samm_disposicionPantalla", "0")
        End If
        cookie.Expires = System.DateTime.Now.AddYears(100)
        Response.Cookies.Add(cookie)
        ' Redirecting starts a new request whose PreInit reads the new preference, since the
        ' master cannot change later in the current one.
        Response.Redirect(Request.RawUrl)
    End Sub

    ''' <summary>
    ''' The master page can only be set in PreInit. An empty preference or "1" selects the vertical
    ''' layout, and any other value selects the horizontal one.
    ''' </summary>
    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreInit
        'Debe hacerse en cada página
        If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
            MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub

    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Event-style wrapper; the CommandArgument is the tab's control name.
        s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        ' After storing the id, the active tab is rebound by stripping the 4-character "svw_"
        ' prefix from its view ID, e.g. "svw_ter_direccion" gives "ter_direccion".
        a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument

        'Se llena la información
        s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
        s_llenarInformacion()
        m_obj_formulario.Focus()

        'Se habilita el panel de barradeherrmientas y los links de opciones
        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)
        ' Link parameters for the "archivos" option, e.g. table frm_ter_contacto and id 42 give
        ' "archivos,t=arc&tab=frm_ter_contacto&id=42".
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)
        ' The signature link and button are optional in the toolbar, so each is changed only if
        ' found.
        If barraHerramientas.FindControl("lnk_crearFirma") IsNot Nothing Then
            With CType(barraHerramientas.FindControl("lnk_crearFirma"), HyperLink)
                ' The id is appended to the URL, and the onclick opens a sized window and returns
                ' false so the normal navigation does not also happen.
                .NavigateUrl &= "?con=" & a_int_idRegistroSeleccionado
                .Attributes("onclick") = "javascript:window.open('../../forms/general/firma.aspx?con=" & a_int_idRegistroSeleccionado & "','Firma','scrollbars=1,status=0,toolbar=0,resizable=1,menubar=0,left=0,top=0,width=800,height=600');return false;"
            End With
        End If
        If barraHerramientas.FindControl("imb_crearFirma") IsNot Nothing Then
            CType(barraHerramientas.FindControl("imb_crearFirma"), controles.BotonImagen).OnClientClick = "window.open('../../forms/general/firma.aspx?con=" & a_int_idRegistroSeleccionado & "','Firma','scrollbars=1,status=0,toolbar=0,resizable=1,menubar=0,left=0,top=0,width=800,height=600');return false;"
        End If
        ' Delete stays enabled only when the user has the permission and the record's uid is not
        ' flagged as a default record.
        If m_bln_puedeEliminar Then
            '1.2.19 Se deja activo el botón de eliminar aunque el registro tenga uid
            Dim obj_registro = New capadatos.samm_datos.ter_contacto(a_int_idRegistroSeleccionado, 1)
            imbEliminar.Enabled = Not samm_logica.Aplicacion.f_bln_registroPorDefecto(obj_registro.f_str_getUid)
        Else
            imbEliminar.Enabled = False
        End If
        ' Both panels are updated so the changed buttons and toolbar render on partial postbacks.
        CType(Me.Page.Master.FindControl("upp_botones"), UpdatePanel).Update()
        CType(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()

    End Sub

    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Ordenar
        ' Sorting clears the selection, returning tabs, toolbar and form to the no-record state.
        s_estadoInicial()
    End Sub

    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Paginar
        ' Paging clears the selection in the same way as sorting.
        s_estadoInicial()
    End Sub

    ''' <summary>
    ''' Each permission is checked against the page file name and an action name for the current
    ''' role.
    ''' </summary>
    Public Sub s_inicializarBotones()
        Dim seg = New samm_logica.Seguridad()
        seg.s_setPermisos(web.f_str_rolActual)

        m_bln_puedeEliminar = seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "eliminar")

        imbImprimir.Enabled = seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "imprimir")
        imbExportar.Enabled = seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "exportar")
        imbBuscar.Enabled = seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "buscar")
        ' The form's own search ability follows the search button's permission.
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled
        ' Set only on the first request; later postbacks rely on the value the button keeps in its
        ' state.
        If Not IsPostBack Then imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"

        ' Three cases: a company where f_bln_empresaActualEsHoja is true, or a table that is not
        ' multi-company, use the create and share permissions; a multi-company table elsewhere
        ' disables create and leaves share unchanged.
        If web.f_bln_empresaActualEsHoja() Then
            imbNuevo.Enabled = seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
            imbCompartir.Enabled = seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
        ElseIf samm_logica.Aplicacion.f_bol_tablaMultiempresa("ter_contacto") Then
            imbNuevo.Enabled = False
        Else
            imbNuevo.Enabled = seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
            imbCompartir.Enabled = seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
        End If
        imbDuplicar.ToolTip = web.f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        imbDuplicar.Enabled = seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")
        'esto se hace para que el formulario dependiente pueda crear segun el permiso especifico en la moneda
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled
        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"
        m_obj_formulario.a_bln_puedeEditar = seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "editar")

        ' The icon is chosen from the current layout, matching the flip done by imbGirar_Click.
        If web.f_bol_formularioHorizontal Then
            imbGirar.ImageUrl = "~/images/botones/girarV.gif"
        Else
            imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        End If
        ' The help URL receives the page file name with any query string cut off.
        imbAyuda.OnClientClick = "window.open('" & web.f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & Request.Path.Split("/")(Request.Path.Split("/").Length - 1).Split("?")(0) & " ','_blank','');return false;"
        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"
    End Sub

    Public Sub s_inicializarControles()
        ' Views come first: they assign m_mvw and m_obj_formulario, which the later steps and
        ' s_estadoInicial use.
        s_crearViews()

        'Se llena la información
        s_llenarInformacion()

        'Se enlaza el controlador de las pestañas con la vista de los controles
        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)

        Tabs.s_enlazar()

        barraHerramientas.s_enlazar(False)

        ' On postbacks, the selection and form state carried in ViewState are kept instead of
        ' reset.
        If Not IsPostBack Then
            s_estadoInicial()
        End If

    End Sub

    Public Sub s_llenarInformacion()
        ' The info table is rendered to plain HTML, and the table and id let the panel choose what
        ' to show.
        infPrincipal.a_str_textoHtml = web.f_str_controlToHtmlPlano(f_tbl_Informacion(), False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()
    End Sub

    Function f_tbl_Informacion() As Table
        Dim tbl As New Table
        Dim tbl_fila As TableRow, tbl_celda As TableCell, lbl_valor As Label, lbl_etiqueta As Label

        ' Loaded with the selected id, which is 0 when nothing is selected, and the current user.
        Dim registro As New capadatos.samm_datos.ter_contacto(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)

        ' One row with one cell holding two label and value pairs, contact then contact code,
        ' separated by line breaks.
        tbl_fila = New TableRow

        tbl_celda = New TableCell
        tbl_celda.Controls.Add(New LiteralControl("<br/>"))

        lbl_valor = New Label
        lbl_etiqueta = New Label
        lbl_valor.CssClass = "lbl_textoInformacion"
        lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
        lbl_etiqueta.Text = Resources.res_metadata.ter_contacto_contacto & ": "
        lbl_valor.Text = registro.a_str_contacto
        tbl_celda.Controls.Add(lbl_etiqueta)
        tbl_celda.Controls.Add(New LiteralControl("<br/>"))
        tbl_celda.Controls.Add(lbl_valor)
        tbl_celda.Controls.Add(New LiteralControl("<br/>"))

        lbl_valor = New Label
        lbl_etiqueta = New Label
        lbl_valor.CssClass = "lbl_textoInformacion"
        lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
        lbl_etiqueta.Text = Resources.res_metadata.ter_contacto_contacto_codigo & ": "
        lbl_valor.Text = registro.a_str_contacto_codigo
        tbl_celda.Controls.Add(lbl_etiqueta)
        tbl_celda.Controls.Add(New LiteralControl("<br/>"))
        tbl_celda.Controls.Add(lbl_valor)

        tbl_fila.Controls.Add(tbl_celda)

        tbl.Controls.Add(tbl_fila)

        Return tbl
    End Function

    ''' <summary>
    ''' Activates the view "svw_"+name, finds the control with that name inside it and calls its
    ''' public s_enlazar through reflection with the selected id, so any tab control exposing that
    ''' method can be bound.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))

        Dim metodo As System.Reflection.MethodInfo
        Dim oControl = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        Dim t = oControl.GetType()
        metodo = t.GetMethod("s_enlazar")
        Try
            metodo.Invoke(oControl, {a_int_idRegistroSeleccionado})
        Catch ex As Exception
            ' Reflection wraps the control's exception in an invocation exception; unwrapping
            ' InnerException surfaces the control's own message.
            Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try
    End Sub

    ''' <summary>
    ''' First looks up the type-3 functionality whose control name equals the page name, then loads
    ''' its type-1 children sorted by "orden"; each child becomes one tab.
    ''' </summary>
    Sub s_crearViews()
        Dim m_vew As View
        Dim int_idFuncionalida As Integer
        ' Single quotes are doubled so the name stays inside the SQL string literal.
        Dim dtt_tablas = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 3 & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")
        If dtt_tablas.Rows.Count > 0 Then
            int_idFuncionalida = dtt_tablas.Rows(0).Item("id")
            dtt_tablas = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 1 & " and id_funcionalidad=" & int_idFuncionalida, "orden", "", "")

            Dim str_nombrecontrol As String
            Dim ctl_control As System.Web.UI.Control
            m_mvw = New MultiView()
            For Each row_fila As DataRow In dtt_tablas.Rows
                m_vew = New View
                m_vew.ID = "svw_" & row_fila("nombreControl")

                Dim tbl_tabla As New Table
                Dim tbl_fila As TableRow
                Dim tbl_celda As TableCell

                'Table 2, contiene el formulario
                tbl_tabla.CellPadding = 0
                tbl_tabla.CellSpacing = 0
                tbl_tabla.Width = New Unit(100, UnitType.Percentage)
                tbl_fila = New TableRow
                tbl_celda = New TableCell
                tbl_celda.ColumnSpan = 3
                tbl_celda.CssClass = "tbl_marcoFormulario"
                ' Secondary tabs load from ~/controles/ter/; the main form loads from formsH or
                ' formsV using the same preference test as Page_PreInit.
                If row_fila("nombreControl") <> m_str_tabla Then
                    str_nombrecontrol = row_fila("nombreControl")
                    ctl_control = LoadControl("~/controles/ter/" & str_nombrecontrol & ".ascx")
                Else
                    str_nombrecontrol = m_str_tabla
                    If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                        ctl_control = LoadControl("~/controles/formsH/" & str_nombrecontrol & ".ascx")
                    Else
                        ctl_control = LoadControl("~/controles/formsV/" & str_nombrecontrol & ".ascx")
                    End If
                    m_obj_formulario = ctl_control
                    ' Saving or filtering in the form raises ActualizaGrilla, which rebinds the
                    ' grid through s_enlazarGrilla.
                    AddHandler CType(ctl_control, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                End If
                ' The ID equals the name so s_mostrarTab can find the control inside its view.
                ctl_control.ID = str_nombrecontrol
                tbl_celda.Controls.Add(ctl_control)
                tbl_fila.Controls.Add(tbl_celda)

                tbl_tabla.Controls.Add(tbl_fila)

                ' Footer row: left image, stretching middle cell and right image, with each image
                ' cell 8 pixels wide.
                tbl_fila = New TableRow
                tbl_celda = New TableCell
                Dim img_pie As New Image
                img_pie.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                tbl_celda.Controls.Add(img_pie)
                tbl_celda.HorizontalAlign = HorizontalAlign.Left
                tbl_celda.Width = New Unit(8, UnitType.Pixel)
                tbl_fila.Controls.Add(tbl_celda)

                tbl_celda = New TableCell
                tbl_celda.CssClass = "td_pieFormulario"
                tbl_fila.Controls.Add(tbl_celda)

                tbl_celda = New TableCell
                img_pie = New Image
                img_pie.ImageUrl = "../../images/interfaz/pieFormDer.png"
                tbl_celda.Controls.Add(img_pie)
                tbl_celda.HorizontalAlign = HorizontalAlign.Right
                tbl_celda.Width = New Unit(8, UnitType.Pixel)
                tbl_fila.Controls.Add(tbl_celda)

                tbl_tabla.Controls.Add(tbl_fila)

                m_vew.Controls.Add(tbl_tabla)

                m_mvw.Views.Add(m_vew)
            Next
            ' The first tab is shown by default, and the fixed ID keeps the control tree identical
            ' across postbacks so state and posted values map back.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If
    End Sub

    ''' <summary>
    ''' Chooses the filter by event: "ActualizaGrilla" uses the command argument, "GuardarRegistro"
    ''' keeps the grid's filter and selects the saved record, and anything else, including Nothing,
    ''' keeps the grid's filter.
    ''' </summary>
    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim str_filtro As String = "", dtt_datos As DataTable
        If e IsNot Nothing AndAlso TypeOf e Is CommandEventArgs Then
            If CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                str_filtro = CType(e, CommandEventArgs).CommandArgument
            ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                str_filtro = griPrincipal.a_str_filtro
                ' When sorting is by modification date, or not set, the just-saved record is
                ' first, so index 0 is selected.
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then griPrincipal.a_int_indiceSeleccionado = 0
                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
            End If
        Else
            str_filtro = griPrincipal.a_str_filtro
        End If
        If str_filtro Is Nothing Then str_filtro = ""

        ' Quotes are encoded before registering: "'%" becomes alt_491, "%'" becomes alt_492, and
        ' other "'" becomes alt_39, e.g. "x like '%ab%'" becomes "x like alt_491abalt_492". The
        ' pairs are replaced first so their quotes are not caught by the last replace.
        imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"
        CType(Me.Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

        ' A count query gives the total for paging; its company argument comes from
        ' f_str_empresaActual("ter_contacto").
        dtt_datos = capadatos.samm_datos.ter_contacto.f_dttter_contactos(str_filtro, "1", "count(*) as cuenta", web.f_str_empresaActual("ter_contacto"))
        griPrincipal.s_establecerCantidadTotalRegistros(dtt_datos.Rows(0).Item("cuenta"))
        ' The row query sorts newest modification first, adds the top limit and grid columns, and
        ' passes the current company only for multi-company tables.
        dtt_datos = capadatos.samm_datos.ter_contacto.f_dttter_contactos(str_filtro, " fechaModificacion DESC ", samm_logica.Aplicacion.f_str_topBusquedas(str_filtro, griPrincipal.s_obtenerNumeroRegistros()) & web.f_str_columnasGrilla("ter_contacto", False, True, False), IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("ter_contacto"), web.f_str_empresaActual(), ""))
        griPrincipal.a_str_filtro = str_filtro
        griPrincipal.s_enlazar(dtt_datos, False)

        'Si sólo se obtiene un registro se selecciona automáticemente y se muestra en el form
        If dtt_datos.Rows.Count = 1 And Not m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.nuevo Then
            ' A single result is auto-selected unless the form is in "nuevo" state, so a new
            ' record being entered is not replaced.
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", dtt_datos.Rows(0).Item("id")))
        Else
            s_llenarInformacion()
        End If
    End Sub

    Public Sub s_estadoInicial()
        a_int_idRegistroSeleccionado = 0

        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0
        ' State is forced to filter only on the first request; on postbacks, callers set the state
        ' before or after calling this.
        If Not IsPostBack Then
            m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.filtro
        End If
        'Se muestra las pestaña principal
        s_mostrarTab(m_str_tabla)
        Tabs.s_inhabilitarLinks()
        imbEliminar.Enabled = False

        'Se deshabilita el panel de barradeherrmientas y cualquier opción
        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)

        ' Grid selection is removed last, after the form and toolbar have been reset.
        s_removerSeleccionGrilla(griPrincipal)
    End Sub

    Private Sub s_accionBarra(ByVal p_str_comando As String)
        ' The language code is the first three characters of the folder holding the page, e.g.
        ' "abc/" gives "abc". It chooses the resource set res_etiquetas_abc and the control path
        ' abc/<name>.ascx.
        Dim str_idioma As String = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        Dim rm As New System.Resources.ResourceManager("Resources.res_etiquetas_" & str_idioma, System.Reflection.Assembly.Load("App_GlobalResources"))
        popup.a_str_titulo = rm.GetString(p_str_comando.Split("|")(1))

        popup.a_str_control = str_idioma & "/" & p_str_comando.Split("|")(1) & ".ascx"
        popup.a_str_parametro = a_int_idRegistroSeleccionado
        popup.a_bol_visible = True
    End Sub

    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As System.EventArgs) Handles popupInterno.aceptar
        If e IsNot Nothing Then
            ' Only a delete confirmation is handled: the record is deactivated, not removed, and a
            ' non-empty error string from f_strActivar stops processing with an exception.
            If CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" AndAlso CType(e, CommandEventArgs).CommandArgument = "eliminar" Then
                Dim str_error As String = ""
                Dim reg As New capadatos.samm_datos.ter_contacto(web.f_int_usuarioActual)

                reg.a_int_id = a_int_idRegistroSeleccionado
                reg.a_bol_active = False
                str_error = reg.f_strActivar(Nothing)
                If str_error <> "" Then Throw New Exception(str_error)
                m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.filtro
                ' The grid is rebound before s_estadoInicial, and the form is set to filter state
                ' first so a single remaining row can be auto-selected.
                s_enlazarGrilla(Nothing, Nothing)
                s_estadoInicial()
            End If
            ' The detail panel is refreshed for any accepted popup event, not only deletes.
            CType(Me.Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
        End If
    End Sub

    Private Sub s_parametrosURL()

        ' nuevo=1 opens an empty form as if the New button were clicked.
        If Request.QueryString("nuevo") = "1" Then imbNuevo_Click(Nothing, Nothing)

        If Request.QueryString("id") <> "" Then
            a_int_idRegistroSeleccionado = Request.QueryString("id")

            griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")
            ' The grid is limited to the requested id, with that row at index 0.
            griPrincipal.a_str_filtro = "id=" & Request.QueryString("id")
            griPrincipal.a_int_indiceSeleccionado = 0

            'Se selecciona la pestaña definida en el parámetro
            s_mostrarTab(m_str_tabla)
        End If

        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
            ' A registered filter named by "qry" is joined with " and ", e.g. id 7 and filter
            ' "x=1" give "id=7 and x=1".
            If griPrincipal.a_str_filtro <> "" Then griPrincipal.a_str_filtro &= " and "
            griPrincipal.a_str_filtro &= web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If
    End Sub
    Protected Sub imbDuplicar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbDuplicar.Click
        ' Set before s_estadoInicial, which on this postback leaves the state unchanged, so the
        ' form stays in duplicate mode.
        m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.duplicar
        'Llama a una función que realiza las acciones necesarias para que ingrese nuevos datos en el formulario
        s_estadoInicial()
        m_obj_formulario.Focus()
        s_llenarInformacion()
    End Sub

End Class
End Namespace
