' Lists rep_categoria records in a grid, shows a form and related section controls for the chosen
' record, and drives a toolbar of actions. Page_PreInit picks a horizontal or vertical master page
' from a stored preference. Page_Init builds a MultiView of section controls from
' gui_funcionalidad rows and wires the main form's ActualizaGrilla event to s_enlazarGrilla.
' Page_Load sets button permissions and, on the first request only, applies URL parameters and
' binds the grid. The selected record id lives in ViewState, and s_seleccionarItemGrilla,
' s_estadoInicial and s_enlazarGrilla keep the grid, form, tabs and toolbar in step with it.
' Deleting goes through a confirmation popup, and accepting it saves the record with its active
' flag set to False.
Imports System.Web
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports samm_logica

Namespace samm_web
Partial Class frm_rep_categoria
    Inherits FormularioASPX

    ''' <summary>
    ''' Kept in ViewState so it survives postbacks; 0 means no record is selected, and an unset
    ''' entry reads back as 0 through VB's conversion of Nothing to Integer.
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
    ''' Holds one View per section, built in s_crearViews; it stays Nothing when no formulario row
    ''' matches the page name.
    ''' </summary>
    Private m_mvw As MultiView
    ''' <summary>
    ''' The main form control loaded in s_crearViews; most handlers below read or set its state and
    ''' selected id.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    ''' <summary>
    ''' The last path segment without ".aspx", e.g. "/forms/rep/frm_rep_categoria.aspx" gives
    ''' "frm_rep_categoria"; it names the main form control, its View and the popup parameters.
    ''' </summary>
    Private m_str_tabla As String
    ''' <summary>
    ''' Recomputed on every request by s_inicializarBotones and read when a row is selected.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean

    ''' <summary>
    ''' Init runs before ViewState is loaded, so the dynamic MultiView and its controls are
    ''' recreated here on every request so their state and events can be restored; the table name is
    ''' set first because s_crearViews queries by it.
    ''' </summary>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        'Se determina la tabla de la página_Actual
        m_str_tabla = Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0)

        s_inicializarControles()

        ' s_accionBarra writes to popup, so it is pointed at this page's popupInterno before any
        ' handler runs.
        popup = popupInterno
    End Sub

    ''' <summary>
    ''' Button permissions are evaluated on every request, before any click handler reads them.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        s_inicializarBotones()

        ' On the first request, URL parameters seed the grid filter and selection before the grid
        ' is bound with that filter.
        If Not IsPostBack Then
            s_parametrosURL()
            s_enlazarGrilla(sender, Nothing)
            ' s_parametrosURL has already narrowed the grid to "id=N"; selecting explicitly fills
            ' the form, tabs and toolbar for that record.
            If Request.QueryString("id") <> "" Then
                s_seleccionarItemGrilla(Me, New System.Web.UI.WebControls.CommandEventArgs("", Request.QueryString("id")))
            End If
        End If
    End Sub

    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As System.EventArgs) Handles barraHerramientas.AccionBarra
        ' The command argument is pipe separated; s_accionBarra uses its second part.
        s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
        ' The search button toggles: in search state it runs the form's filter; otherwise it only
        ' switches the form into search state.
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.busqueda Then
            s_estadoInicial()
            ' The "ActualizaGrilla" command name makes s_enlazarGrilla take the argument as the
            ' grid filter.
            s_enlazarGrilla(sender, New System.Web.UI.WebControls.CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))
            m_obj_formulario.Focus()
        Else
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.busqueda
            a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
            s_estadoInicial()
        End If
    End Sub

    ''' <summary>
    ''' Crear is set after s_estadoInicial because on a first request, where s_parametrosURL calls
    ''' this handler for nuevo=1, s_estadoInicial forces busqueda.
    ''' </summary>
    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        s_estadoInicial()
        m_obj_formulario.Focus()
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Crear
        s_llenarInformacion()
    End Sub

    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        ' The parameter joins action, message, page name and id with "|", e.g.
        ' "eliminar|<message>|frm_rep_categoria|42"; popup_aceptar acts only on aceptarConfirmar
        ' with argument eliminar.
        popupInterno.a_str_parametro = "eliminar|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True
        ' Refreshes the master's upp_barra UpdatePanel so the change renders on a partial
        ' postback.
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        'Se crea una Cookie con la preferencia de la orientación del formulario
        Dim l_cok_disposicion As HttpCookie
        ' When f_bol_formularioHorizontal is true the value "1" is stored, which Page_PreInit maps
        ' to the vertical master, and "0" maps to horizontal, so each click flips the layout.
        If f_bol_formularioHorizontal() Then
            l_cok_disposicion = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            l_cok_disposicion = New HttpCookie("samm_disposicionPantalla", "0")
        End If
        ' A far expiry keeps the preference across browser sessions.
        l_cok_disposicion.Expires = DateTime.Now.AddYears(100)
        Response.Cookies.Add(l_cok_disposicion)
        ' The master page can only be chosen in PreInit, so a reload of the same URL is needed for
        ' the new layout to apply.
        Response.Redirect(Request.RawUrl)
    End Sub

    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreInit
        ' An empty or "1" preference gives the vertical master, so vertical is the default;
        ' s_crearViews uses the same test to load formsH or formsV.
        If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub

    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Event-handler form: the command argument is the section control name, passed on to the
        ' String overload.
        s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    ''' <summary>
    ''' Makes a record current: stores its id, points the toolbar's archivos link at it, enables the
    ''' toolbar, rebinds the visible tab and refreshes the info panel.
    ''' </summary>
    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As System.EventArgs)

        a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument
        ' Example: for id 42 the link parameters become
        ' "archivos,t=arc&tab=frm_rep_categoria&id=42".
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)
        ' View IDs are "svw_" plus the control name, so dropping four characters gives the name,
        ' e.g. "svw_frm_rep_categoria" gives "frm_rep_categoria"; the tab already shown is rebound
        ' with the new id.
        s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
        s_llenarInformacion()
        m_obj_formulario.Focus()
        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)
        ' Delete needs the delete permission and a record that Aplicacion.f_bln_registroPorDefecto
        ' does not flag; a Nothing uid is passed as "".
        If Me.m_bln_puedeEliminar Then
            imbEliminar.Enabled = Not Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
            imbEliminar.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Sorting or paging the grid clears the selection and returns the page to its initial state.
    ''' </summary>
    Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As EventArgs) Handles griPrincipal.Ordenar
        s_estadoInicial()
    End Sub

    Sub s_paginarGrilla(ByVal sender As Object, ByVal e As EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()
    End Sub

    Sub s_inicializarBotones()

        Dim l_seg_seguridad As samm_logica.Seguridad

       
        ' Permissions are loaded for the current role and checked against the page name, the same
        ' value as m_str_tabla.
        l_seg_seguridad = New samm_logica.Seguridad
        l_seg_seguridad.s_setPermisos(f_str_rolActual())
        m_bln_puedeEliminar = l_seg_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "eliminar")

        'Crear
        'Cuando se crea un elemento debe asignarse los permisos para crear
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Visible


        'Imprimir
        imbImprimir.Enabled = l_seg_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "imprimir")

        'Exportar
        imbExportar.Enabled = l_seg_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "exportar")

        'Buscar
        imbBuscar.Enabled = l_seg_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "buscar")
        ' The form's search permission mirrors the search button.
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled


        'Preservar estado de la barra de herramientas
        If Not IsPostBack Then imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"

        'Nuevo y compartir
        If f_bln_empresaActualEsHoja() Then
            ' When f_bln_empresaActualEsHoja is true, create and share follow permissions;
            ' otherwise a multiempresa table disables creation and leaves imbCompartir as it was.
            imbNuevo.Enabled = l_seg_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
            imbCompartir.Enabled = l_seg_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
        Else
            If Aplicacion.f_bol_tablaMultiempresa("rep_categoria") Then
                imbNuevo.Enabled = False
            Else
                imbNuevo.Enabled = l_seg_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
                imbCompartir.Enabled = l_seg_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
            End If
        End If



        'Duplicar
        imbDuplicar.ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        imbDuplicar.Enabled = l_seg_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")
        ' Assigned again from imbNuevo.Enabled, so the form's create permission follows the
        ' button's final state.
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled


        ' Share, print and columns open client popups with the codes "com", "imp" and "col" and
        ' return false so no postback occurs.
        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"

        m_obj_formulario.a_bln_puedeEditar = l_seg_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "editar")

        ' The icon shows the orientation a click would switch to.
        If f_bol_formularioHorizontal() Then
            imbGirar.ImageUrl = "~/images/botones/girarV.gif"
        Else
            imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        End If


        ' Help opens with the page file name, with any query part removed.
        imbAyuda.OnClientClick = "window.open('" & f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & Request.Path.Split("/")(Request.Path.Split("/").Length - 1).Split("?")(0) & " ','_blank','');return false;"

        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"

    End Sub

    ''' <summary>
    ''' Views must exist before s_estadoInicial, which uses the main form and the MultiView, so it
    ''' runs last and only on the first request.
    ''' </summary>
    Sub s_inicializarControles()
        s_crearViews()
        s_llenarInformacion()
        ' Adding the MultiView to cph_general inside the master's form makes it render and take
        ' part in ViewState.
        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)
        Tabs.s_enlazar()
        barraHerramientas.s_enlazar(False)
        If Not IsPostBack Then
            s_estadoInicial()
        End If
    End Sub

    Sub s_llenarInformacion()
        ' The info table is rendered to plain HTML and passed with the page name and selected id
        ' to infPrincipal.
        infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion(), False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()
    End Sub

    ''' <summary>
    ''' Loads the record for the selected id and current user and builds a one-row, one-cell table
    ''' of caption and value pairs for categoria and categoria_codigo; l_lbl_valor holds each
    ''' caption and l_lbl_label the record's value.
    ''' </summary>
    Function f_tbl_Informacion() As Table

        Dim l_tbl_tabla As Table
        Dim l_row_fila As TableRow
        Dim l_tca_celda As TableCell
        Dim l_lbl_label, l_lbl_valor As Label

        Dim l_rep_categoria As capadatos.samm_datos.rep_categoria

        l_rep_categoria = New capadatos.samm_datos.rep_categoria(a_int_idRegistroSeleccionado, f_int_usuarioActual())

        l_tbl_tabla = New Table
        l_row_fila = New TableRow
        l_tca_celda = New TableCell

        l_tca_celda.Controls.Add(New LiteralControl("<br/>"))
        l_lbl_label = New Label
        l_lbl_valor = New Label
        l_lbl_label.CssClass = "lbl_textoInformacion"
        l_lbl_valor.CssClass = "lbl_etiquetaInformacion"
        l_lbl_valor.Text = Resources.res_metadata.rep_categoria_categoria & ": "
        l_lbl_label.Text = l_rep_categoria.a_str_categoria
        l_tca_celda.Controls.Add(l_lbl_valor)
        l_tca_celda.Controls.Add(New LiteralControl("<br/>"))
        l_tca_celda.Controls.Add(l_lbl_label)
        l_tca_celda.Controls.Add(New LiteralControl("<br/>"))


        l_lbl_label = New Label
        l_lbl_valor = New Label
        l_lbl_label.CssClass = "lbl_textoInformacion"
        l_lbl_valor.CssClass = "lbl_etiquetaInformacion"
        l_lbl_valor.Text = Resources.res_metadata.rep_categoria_categoria_codigo & ": "
        l_lbl_label.Text = l_rep_categoria.a_str_categoria_codigo
        l_tca_celda.Controls.Add(l_lbl_valor)
        l_tca_celda.Controls.Add(New LiteralControl("<br/>"))
        l_tca_celda.Controls.Add(l_lbl_label)

        'Se agrega al registro
        l_row_fila.Controls.Add(l_tca_celda)

        'Se agrega la fila a la tabla
        l_tbl_tabla.Controls.Add(l_row_fila)

        Return l_tbl_tabla

    End Function
    ''' <summary>
    ''' Activates View "svw_" plus the name, finds the control of that name inside it, and calls its
    ''' public s_enlazar method by reflection with the selected id.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)

        Dim l_obj_item As Object
        Dim l_mti_metodo As Reflection.MethodInfo

        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))

        ' The MultiView's child controls are its Views, so ActiveViewIndex picks the View just
        ' activated.
        l_obj_item = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        l_mti_metodo = l_obj_item.GetType.GetMethod("s_enlazar")
        Try
            l_mti_metodo.Invoke(l_obj_item, New Object() {a_int_idRegistroSeleccionado})
        Catch l_es As Exception
            ' Invoke wraps errors thrown by s_enlazar in an outer exception, so the inner one's
            ' message and object are surfaced; a control with no s_enlazar leaves l_mti_metodo as
            ' Nothing and that error is rethrown the same way.
            Throw New Exception("Error no controlado: " & If(l_es.InnerException, l_es).Message, If(l_es.InnerException, l_es))
        End Try

    End Sub
    ''' <summary>
    ''' Finds the formulario row whose nombreControl equals the page name, with quotes doubled, then
    ''' its section rows ordered by orden; each section becomes a View holding a table with a
    ''' content row spanning three columns and a footer row of left image, middle cell and right
    ''' image.
    ''' </summary>
    Sub s_crearViews()
        Dim l_mvw_secciones As View

        Dim l_int_formulario As Integer

        Dim l_dtt_funcionalidades As DataTable
        l_dtt_funcionalidades = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & enu_tipoFuncionalidad.formulario & " and nombreControl='" & Me.m_str_tabla.Replace("'", "''") & "'", "", "", "")

        If l_dtt_funcionalidades.Rows.Count > 0 Then
            l_int_formulario = l_dtt_funcionalidades.Rows(0)("id")

            l_dtt_funcionalidades = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & enu_tipoFuncionalidad.seccion & " and id_funcionalidad=" & l_int_formulario, "orden", "", "")

            m_mvw = New MultiView

            Dim l_str_archivoControl As String
            Dim l_ctr_tabla As Control
            Dim l_tbl_contenedor As Table
            Dim l_row_fila As TableRow
            Dim l_tca_celda As TableCell
            Dim l_int_indice As Integer = 0
            Dim l_img_control As Image

            For Each row As DataRow In l_dtt_funcionalidades.Rows
                l_mvw_secciones = New View
                l_mvw_secciones.ID = "svw_" & row("nombreControl")
                'Se crea la tabla que contendrá el diseño del control
                l_tbl_contenedor = New Table
                l_tbl_contenedor.CellPadding = 0
                l_tbl_contenedor.CellSpacing = 0
                l_tbl_contenedor.Width = New Unit(100, UnitType.Percentage)
                l_row_fila = New TableRow
                l_tca_celda = New TableCell
                l_tca_celda.ColumnSpan = 3
                l_tca_celda.CssClass = "tbl_marcoFormulario"

                ' Sections other than the page's own form load from ~/controles/rep/; the main
                ' form loads from formsH or formsV by the same preference test as Page_PreInit.
                If row("nombreControl") <> Me.m_str_tabla Then
                    'No es el formulario principal
                    l_str_archivoControl = row("nombreControl")
                    l_ctr_tabla = Me.LoadControl("~/controles/rep/" & l_str_archivoControl & ".ascx")
                Else
                    'Es el formulario principal
                    l_str_archivoControl = Me.m_str_tabla

                    If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                        l_ctr_tabla = Me.LoadControl("~/controles/formsH/" & l_str_archivoControl & ".ascx")
                    Else
                        l_ctr_tabla = Me.LoadControl("~/controles/formsV/" & l_str_archivoControl & ".ascx")
                    End If

                    ' The main form is kept for the other handlers, and its ActualizaGrilla event
                    ' rebinds the grid.
                    Me.m_obj_formulario = l_ctr_tabla
                    AddHandler CType(l_ctr_tabla, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                End If

                ' The control ID equals its file name, which s_mostrarTab relies on to find it.
                l_ctr_tabla.ID = l_str_archivoControl

                l_tca_celda.Controls.Add(l_ctr_tabla)
                l_row_fila.Controls.Add(l_tca_celda)
                l_tbl_contenedor.Controls.Add(l_row_fila)

                l_row_fila = New TableRow
                l_tca_celda = New TableCell
                l_img_control = New Image
                l_img_control.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                l_tca_celda.Controls.Add(l_img_control)
                l_tca_celda.HorizontalAlign = HorizontalAlign.Left
                l_tca_celda.Width = New Unit(8, UnitType.Pixel)
                l_row_fila.Controls.Add(l_tca_celda)
                l_tca_celda = New TableCell
                l_tca_celda.CssClass = "td_pieFormulario"
                l_row_fila.Controls.Add(l_tca_celda)
                l_tca_celda = New TableCell
                l_img_control = New Image
                l_img_control.ImageUrl = "../../images/interfaz/pieFormDer.png"
                l_tca_celda.Controls.Add(l_img_control)
                l_tca_celda.HorizontalAlign = HorizontalAlign.Right
                l_tca_celda.Width = New Unit(8, UnitType.Pixel)
                l_row_fila.Controls.Add(l_tca_celda)
                l_tbl_contenedor.Controls.Add(l_row_fila)

                l_mvw_secciones.Controls.Add(l_tbl_contenedor)
                m_mvw.Views.Add(l_mvw_secciones)
                l_int_indice = l_int_indice + 1
            Next row
            ' The first section by orden is shown initially.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If


    End Sub
    ''' <summary>
    ''' Picks the filter: ActualizaGrilla uses the command argument, GuardarRegistro keeps the
    ''' grid's filter and selects the saved record, and anything else, including Nothing, keeps the
    ''' grid's current filter; command names are compared in lower case.
    ''' </summary>
    Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As EventArgs)

        Dim l_dtt_tabla As DataTable
        Dim l_str_filtro As String = ""

        If e IsNot Nothing AndAlso (TypeOf (e) Is CommandEventArgs) Then
            If CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                l_str_filtro = CType(e, CommandEventArgs).CommandArgument
            ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                l_str_filtro = griPrincipal.a_str_filtro
                ' When sorting by fechaModificacion or by nothing, the saved record is expected
                ' first, so index 0 is selected.
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If
                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                s_seleccionarItemGrilla(Me, New System.Web.UI.WebControls.CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
            End If
        Else
            l_str_filtro = griPrincipal.a_str_filtro
        End If

        ' A Nothing filter becomes "" so the string replacements below work.
        If l_str_filtro Is Nothing Then
            l_str_filtro = ""
        End If

        ' Quotes are encoded before the filter is registered for export: "nombre like '%ab%'"
        ' becomes "nombre like alt_491abalt_492"; the two-character pairs are replaced first so
        ' their quotes are not turned into alt_39.
        imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(l_str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"

        ' Refreshes upp_botones so the new export link reaches the browser on a partial postback.
        CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

        ' The first query only counts matching rows for the grid's total; the second fetches the
        ' page of rows, newest modification first.
        l_dtt_tabla = capadatos.samm_datos.rep_categoria.f_dttrep_categorias(l_str_filtro, "1", "count(*) as cuenta", f_str_empresaActual("rep_categoria"))
        griPrincipal.s_establecerCantidadTotalRegistros(l_dtt_tabla.Rows(0)("cuenta"))
        l_dtt_tabla = capadatos.samm_datos.rep_categoria.f_dttrep_categorias(l_str_filtro, " fechaModificacion DESC ", Aplicacion.f_str_topBusquedas(l_str_filtro, griPrincipal.s_obtenerNumeroRegistros()) & f_str_columnasGrilla("rep_categoria", False, True, False), IIf(Aplicacion.f_bol_tablaMultiempresa("rep_categoria"), f_str_empresaActual(), ""))
        griPrincipal.a_str_filtro = l_str_filtro
        griPrincipal.s_enlazar(l_dtt_tabla, False)
        ' A single result is selected automatically unless a new record is being created;
        ' otherwise only the info panel is refreshed.
        If l_dtt_tabla.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> enu_estadoFormulario.Crear Then
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New System.Web.UI.WebControls.CommandEventArgs("seleccion", l_dtt_tabla.Rows(0)("id")))
        Else
            s_llenarInformacion()
        End If
    End Sub

    ''' <summary>
    ''' Clears the selection everywhere: page and form id 0, grid index -1, grid value 0; shows the
    ''' main form tab and disables tab links, toolbar and delete.
    ''' </summary>
    Sub s_estadoInicial()
        a_int_idRegistroSeleccionado = 0
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0
        ' Search state is forced only on the first request, so postback handlers that set a state
        ' keep it.
        If Not (IsPostBack) Then
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.busqueda
        End If

        s_mostrarTab(m_str_tabla)
        Tabs.s_inhabilitarLinks()
        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)
        imbEliminar.Enabled = False
        s_removerSeleccionGrilla(griPrincipal)
    End Sub

    Private Sub s_accionBarra(ByVal p_str_comando As String)

        ' The language id is the first three characters of the second-to-last URL segment, e.g. a
        ' segment "abc/" gives "abc"; it selects the res_etiquetas resource set and the popup
        ' control folder.
        Dim l_str_IdIdioma As String = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)

        Dim l_rsc_resource As System.Resources.ResourceManager = New System.Resources.ResourceManager("Resources.res_etiquetas_" & l_str_IdIdioma, System.Reflection.Assembly.Load("App_GlobalResources"))
        popup.a_str_titulo = l_rsc_resource.GetString(p_str_comando.Split("|")(1))
        ' For a command "x|nombre" the popup title is the resource string "nombre" and the control
        ' is "abc/nombre.ascx".
        popup.a_str_control = l_str_IdIdioma & "/" & p_str_comando.Split("|")(1) & ".ascx"
        popup.a_bol_visible = True
    End Sub


    ''' <summary>
    ''' Handles only confirmed deletions, marking the record inactive, then returns the form to
    ''' search, rebinds the grid with its current filter and resets the selection.
    ''' </summary>
    Protected Sub popup_aceptar(sender As Object, e As EventArgs) Handles popupInterno.aceptar

        If Not e Is Nothing Then
            If CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" Then
                If CType(e, CommandEventArgs).CommandArgument = "eliminar" Then
                    Dim l_str_eliminacion As String = ""
                    Dim l_rep_categoria As New capadatos.samm_datos.rep_categoria(f_int_usuarioActual)
                    l_rep_categoria.a_int_id = a_int_idRegistroSeleccionado
                    l_rep_categoria.a_bol_active = False
                    ' f_strActivar returns "" on success; any other text is raised as the error
                    ' message.
                    l_str_eliminacion = l_rep_categoria.f_strActivar(Nothing)
                    If Not l_str_eliminacion = "" Then
                        Throw New Exception(l_str_eliminacion)
                    End If
                    m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.busqueda
                    s_enlazarGrilla(Nothing, Nothing)
                    s_estadoInicial()
                End If
            End If
            ' upp_detalle is refreshed for any non-Nothing event, confirmed or not.
            CType(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
        End If

    End Sub

    ''' <summary>
    ''' Reads URL parameters on the first request: nuevo=1 starts creation, id selects that record,
    ''' and qry adds a registered filter.
    ''' </summary>
    Private Sub s_parametrosURL()
        If Request.QueryString("nuevo") = "1" Then
            imbNuevo_Click(Nothing, Nothing)
        End If

        If Request.QueryString("id") <> "" Then
            a_int_idRegistroSeleccionado = Request.QueryString("id")
            griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")
            ' The grid is narrowed to the one record with index 0 selected, e.g. id=42 gives the
            ' filter "id=42".
            griPrincipal.a_str_filtro = "id=" & a_int_idRegistroSeleccionado
            griPrincipal.a_int_indiceSeleccionado = 0
            s_mostrarTab(m_str_tabla)
        End If

        ' A registered filter is joined with " and ", e.g. "id=42 and <registered filter>", or
        ' used alone when no id was given.
        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
            If Not griPrincipal.a_str_filtro = "" Then
                griPrincipal.a_str_filtro &= " and "
            End If
            griPrincipal.a_str_filtro &= web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If
    End Sub

    Protected Sub imbDuplicar_Click(sender As Object, e As ImageClickEventArgs) Handles imbDuplicar.Click
        ' Duplicar is set before s_estadoInicial, which keeps it because this runs on a postback.
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Duplicar
        s_estadoInicial()
        m_obj_formulario.Focus()
        s_llenarInformacion()
    End Sub

End Class
End Namespace
