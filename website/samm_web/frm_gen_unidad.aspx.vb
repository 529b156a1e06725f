' Lists measurement-unit records in a paged grid, shows an information panel and a tabbed detail
' area for the selected record, and drives toolbar actions such as search, new, duplicate, soft
' delete, export and layout rotation. Page_PreInit picks the master page from the layout
' preference, Page_Init derives the table name from the page's file name and builds the tab views
' from functionality rows, and Page_Load sets button permissions and, on the first request only,
' applies URL parameters and binds the grid. The selected record id lives in ViewState, so it
' survives postbacks. Grid, form and popup events all return through s_enlazarGrilla,
' s_seleccionarItemGrilla and s_estadoInicial.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_web
Public Class frm_gen_unidad
    Inherits FormularioASPX

    Protected WithEvents griPrincipal As Global.website.samm_controles.controles_grilla
    Protected WithEvents Tabs As Global.website.samm_controles.controles_generales_tabs
    Protected WithEvents imbNuevo As Global.controles.BotonImagen
    Protected WithEvents imbDuplicar As Global.controles.BotonImagen
    Protected WithEvents imbBuscar As Global.controles.BotonImagen
    Protected WithEvents imbEliminar As Global.controles.BotonImagen
    Protected WithEvents imbImprimir As Global.controles.BotonImagen
    Protected WithEvents imbColumnas As Global.controles.BotonImagen
    Protected WithEvents imbCompartir As Global.controles.BotonImagen
    Protected WithEvents imbExportar As Global.controles.BotonImagen
    Protected WithEvents imbGirar As Global.controles.BotonImagen
    Protected WithEvents imbAyuda As Global.controles.BotonImagen
    Protected WithEvents barraHerramientas As Global.website.samm_controles.controles_barraHerramientas
    Protected WithEvents popupInterno As Global.website.samm_controles.controles_general_popup
    Protected WithEvents lbl_tituloPagina As Global.System.Web.UI.WebControls.Label
    Protected WithEvents infPrincipal As Global.website.samm_controles.controles_general_informacion

    ''' <summary>
    ''' Rebuilt on every request in s_crearViews during Init, because dynamically added controls
    ''' must be recreated on each postback to keep their view state and events; stays Nothing when
    ''' no functionality row matches the page.
    ''' </summary>
    Private m_mvw As MultiView
    ''' <summary>
    ''' Set only in s_crearViews, for the view whose control name equals m_str_tabla; that control
    ''' is the main form loaded from formsH or formsV.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    'Variables para el manejo de permisos
    Private m_str_tabla As String
    ''' <summary>
    ''' Computed on each Load in s_inicializarBotones and read later in s_seleccionarItemGrilla,
    ''' where the record is also checked before the delete button is enabled.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean

    ''' <summary>
    ''' A missing ViewState entry gives CInt(Nothing) = 0, so 0 means no record is selected
    ''' throughout the page.
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            Return CInt(ViewState("a_int_idRegistroSeleccionado"))
        End Get
        Set(ByVal p_int_valor As Integer)
            ViewState("a_int_idRegistroSeleccionado") = p_int_valor
        End Set
    End Property

    Protected Sub Page_Init(sender As Object, e As EventArgs) Handles Me.Init
        ' Must run before s_inicializarControles, because s_crearViews queries functionality rows
        ' by this name.
        m_str_tabla = Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0)
        s_inicializarControles()
        MyBase.popup = popupInterno
    End Sub
    ''' <summary>
    ''' Buttons are re-evaluated on every request; the URL parameters are applied before the first
    ''' grid bind so a filter they set on the grid is used when s_enlazarGrilla gets Nothing as its
    ''' event args.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        s_inicializarBotones()
        If Not IsPostBack Then
            s_parametrosURL()
            s_enlazarGrilla(sender, Nothing)
            If Request.QueryString("id") <> "" Then s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
        End If
    End Sub
    'Sucede cuando se aprieta un botón de la barra de herramientas
    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As System.EventArgs) Handles barraHerramientas.AccionBarra
        ' The command argument is expected as pipe-separated text whose second part names the
        ' popup resource and control.
        s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
    End Sub
    ''' <summary>
    ''' Works as a toggle: in search mode the form's filter is applied to the grid and the selection
    ''' is cleared; otherwise the form enters search mode with no selected record.
    ''' </summary>
    Protected Sub imbBuscar_Click(sender As Object, e As ImageClickEventArgs) Handles imbBuscar.Click
        If m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Buscar Then
            s_estadoInicial()
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))
            m_obj_formulario.Focus()
        Else
            m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Buscar
            a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
            s_estadoInicial()
        End If
    End Sub
    ''' <summary>
    ''' s_estadoInicial runs first to clear ids and show the main view, and the Insertar state is
    ''' set afterwards; s_parametrosURL also calls this with Nothing arguments when nuevo=1.
    ''' </summary>
    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        s_estadoInicial()
        m_obj_formulario.Focus()
        m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Insertar
        s_llenarInformacion()
    End Sub
    ''' <summary>
    ''' The popup parameter is "eliminar|message|table|id"; on confirmation the popup raises aceptar
    ''' with argument "eliminar", which popup_aceptar handles. The upp_barra panel is refreshed so
    ''' the popup renders during a partial postback.
    ''' </summary>
    Protected Sub imbEliminar_Click(sender As Object, e As ImageClickEventArgs) Handles imbEliminar.Click
        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        popupInterno.a_str_parametro = "eliminar|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub
    ''' <summary>
    ''' When web.f_bol_formularioHorizontal is true, "1" is stored, which Page_PreInit maps to the
    ''' vertical master; otherwise "0" is stored, which maps to the horizontal one. The cookie lasts
    ''' 100 years, and the redirect reloads the page so PreInit can apply the new master.
    ''' </summary>
    Protected Sub imbGirar_Click(sender As Object, e As ImageClickEventArgs) Handles imbGirar.Click
        Dim cokPreferencia As HttpCookie
        If web.f_bol_formularioHorizontal Then
            cokPreferencia = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            cokPreferencia = New HttpCookie("samm_disposicionPantalla", "0")
        End If
        cokPreferencia.Expires = DateTime.Now.AddYears(100)
        Response.Cookies.Add(cokPreferencia)
        Response.Redirect(Request.RawUrl)
    End Sub
    ''' <summary>
    ''' The master page can only be changed in PreInit. An empty preference or "1" gives the
    ''' vertical layout, and any other value gives the horizontal one; s_crearViews uses the same
    ''' rule to choose formsH or formsV.
    ''' </summary>
    Protected Sub Page_PreInit(sender As Object, e As EventArgs) Handles Me.PreInit
        'Carga la página maestra de acuerdo a la preferencia del usuario
        If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
            MyBase.MasterPageFile() = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            MyBase.MasterPageFile() = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub
    ''' <summary>
    ''' Adapter that lets command-raising controls switch views; the CommandArgument is the control
    ''' name without the "svw_" prefix.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal sender As Object, e As System.EventArgs)
        s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub
    ''' <summary>
    ''' The CommandArgument string is converted implicitly to the Integer id. Stripping the
    ''' four-character "svw_" prefix from the active view's ID, e.g. "svw_gen_x" to "gen_x", rebinds
    ''' the tab already on screen with the new id instead of switching tabs. Delete is enabled only
    ''' with permission and when the form's uid is not a default record; a Nothing uid is passed as
    ''' "".
    ''' </summary>
    Protected Sub s_seleccionarItemGrilla(sender As Object, e As System.EventArgs)
        a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)

        'Enlazar Formulario
        s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
        s_llenarInformacion()
        m_obj_formulario.Focus()

        'Enlazar Tabs
        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)

        'capacidades del botonImagen (va después de tener id del registros seleccionado)
        If m_bln_puedeEliminar Then
            CType(imbEliminar, ImageButton).Enabled() = Not samm_logica.Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
            CType(imbEliminar, ImageButton).Enabled() = False
        End If
    End Sub
    ''' <summary>
    ''' Sorting or paging moves rows, so the selection is cleared rather than left pointing at
    ''' another record.
    ''' </summary>
    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Ordenar
        s_estadoInicial()
    End Sub
    ''' <summary>
    ''' Same reset as sorting, for page changes.
    ''' </summary>
    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()
    End Sub
    ''' <summary>
    ''' Permissions for the current role are keyed by the page file name, the same value as
    ''' m_str_tabla, and several results are copied into the form's flags so it can enforce them
    ''' too.
    ''' </summary>
    Public Sub s_inicializarBotones()
        Dim objSeguridad As New samm_logica.Seguridad
        objSeguridad.s_setPermisos(CInt(web.f_str_rolActual))
        'Al eliminar se habilita y deshabilita de acuerdo al elemento seleccionado
        m_bln_puedeEliminar = objSeguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "eliminar")
        'El imbImprimir sigue la misma lógica del exportador
        CType(imbImprimir, ImageButton).Enabled() = objSeguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "imprimir")
        CType(imbExportar, ImageButton).Enabled() = objSeguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "exportar")
        CType(imbBuscar, ImageButton).Enabled() = objSeguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "buscar")
        m_obj_formulario.a_bln_puedeBuscar = CType(imbBuscar, ImageButton).Enabled
        ' Set only on the first request; on postbacks the button's view state is relied on to keep
        ' the script.
        If Not IsPostBack Then
            CType(imbImprimir, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"
        End If
        'Los tenant las empresas no tienen acceso a crear y compartir
        If web.f_bln_empresaActualEsHoja Then
            CType(imbNuevo, ImageButton).Enabled = objSeguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "crear")
            CType(imbCompartir, ImageButton).Enabled = objSeguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "compartir")
        ElseIf samm_logica.Aplicacion.f_bol_tablaMultiempresa("gen_unidad") Then
            CType(imbNuevo, ImageButton).Enabled = False
        Else
            CType(imbNuevo, ImageButton).Enabled = objSeguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "crear")
            CType(imbCompartir, ImageButton).Enabled = objSeguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "compartir")
        End If
        CType(imbDuplicar, WebControl).ToolTip = web.f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        CType(imbDuplicar, ImageButton).Enabled = objSeguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "duplicar")
        ' Placed after the branch above so the form's create flag matches the final state of the
        ' New button.
        m_obj_formulario.a_bln_puedeCrear = CType(imbNuevo, ImageButton).Enabled
        CType(imbCompartir, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"
        m_obj_formulario.a_bln_puedeEditar = objSeguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "editar")
        'La imagen del botón girar corresponde al ángulo de desplazamiento que causaría el botón
        If web.f_bol_formularioHorizontal Then
            CType(imbGirar, Image).ImageUrl = "~/images/botones/girarV.gif"
        Else
            CType(imbGirar, Image).ImageUrl = "~/images/botones/girarH.gif"
        End If
        ' The help link passes the page file name with any query part removed and URL-encodes it.
        CType(imbAyuda, ImageButton).OnClientClick = "window.open('" & web.f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & HttpUtility.UrlEncode(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1).Split("?")(0)) & " ','_blank','');return false;"
        CType(imbColumnas, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"
    End Sub
    ''' <summary>
    ''' The views are created and added to the master's cph_general placeholder in Init, so their
    ''' controls exist before view state and postback events are processed. The initial state is
    ''' applied only on the first request, because afterwards it is restored from view state.
    ''' </summary>
    Public Sub s_inicializarControles()
        s_crearViews()
        s_llenarInformacion()
        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)
        Tabs.s_enlazar()
        barraHerramientas.s_enlazar(False)
        If Not Page.IsPostBack Then s_estadoInicial()
    End Sub
    ''' <summary>
    ''' Renders the information table to plain HTML and passes the table name and selected id so the
    ''' panel can choose what to show.
    ''' </summary>
    Public Sub s_llenarInformacion()
        'Información Principal
        infPrincipal.a_str_textoHtml = web.f_str_controlToHtmlPlano(f_tbl_Informacion, False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()
    End Sub
    ''' <summary>
    ''' Loads the record for the selected id, 0 when nothing is selected, and the current user. It
    ''' then builds a single cell that shows, for the unit and for its code, a title label, a line
    ''' break and the value.
    ''' </summary>
    Public Function f_tbl_Informacion() As Table
        Dim tblContenedor As New Table
        Dim trwContenedor As New TableRow
        Dim tclContenedor As New TableCell
        Dim lblTitulo As Label
        Dim lblValor As Label
        'leer información a presentar
        Dim obj_unidadMedida As New capadatos.samm_datos.gen_unidad(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        tclContenedor.Controls.Add(New LiteralControl("<br/>"))

        'unidad
        lblValor = New Label
        lblTitulo = New Label
        lblValor.CssClass = "lbl_textoInformacion"
        lblTitulo.CssClass = "lbl_etiquetaInformacion"
        lblTitulo.Text = Resources.res_metadata.gen_unidad_unidad & ": "
        lblValor.Text = obj_unidadMedida.a_str_unidad
        tclContenedor.Controls.Add(lblTitulo)
        tclContenedor.Controls.Add(New LiteralControl("<br/>"))
        tclContenedor.Controls.Add(lblValor)
        tclContenedor.Controls.Add(New LiteralControl("<br/>"))

        'codigo
        lblValor = New Label
        lblTitulo = New Label
        lblValor.CssClass = "lbl_textoInformacion"
        lblTitulo.CssClass = "lbl_etiquetaInformacion"
        lblTitulo.Text = Resources.res_metadata.gen_unidad_unidad_codigo & ": "
        lblValor.Text = obj_unidadMedida.a_str_unidad_codigo
        tclContenedor.Controls.Add(lblTitulo)
        tclContenedor.Controls.Add(New LiteralControl("<br/>"))
        tclContenedor.Controls.Add(lblValor)
        trwContenedor.Controls.Add(tclContenedor)
        tblContenedor.Controls.Add(trwContenedor)

        Return tblContenedor
    End Function
    ''' <summary>
    ''' View IDs are "svw_" plus the control name, and the control inside has an ID equal to that
    ''' name, set in s_crearViews. Reflection is used because the tab controls have different types
    ''' but all expose s_enlazar taking the id.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
        'Nombre de la vista a mostrar
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))
        'Nombre del control a enlazar
        Dim objControl As Object
        Dim metodoEnlazar As System.Reflection.MethodInfo
        objControl = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        metodoEnlazar = objControl.GetType.GetMethod("s_enlazar")
        Try
            ' Invoke wraps errors from the called method in an inner exception, so the handler
            ' below uses the inner one, when present, for both the message and the cause.
            metodoEnlazar.Invoke(objControl, New Object() {a_int_idRegistroSeleccionado})
        Catch ex As Exception
            Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try
    End Sub
    Public Sub s_crearViews()
        'Crea los views dependiendo de las tablas relacionadas y campos CLOB
        Dim vwControl As View
        ' A type-3 functionality row matching the table name gives the parent id, and its type-1
        ' child rows, ordered by "orden", define one view each. Single quotes in the name are
        ' doubled inside the filter text.
        Dim tabla As Data.DataTable = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 3 & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")
        Dim funcionalidadPadre As Integer

        If tabla.Rows.Count > 0 Then
            funcionalidadPadre = tabla.Rows(0).Item("id")
            tabla = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 1 & " and id_funcionalidad=" & funcionalidadPadre, "orden", "", "")
            m_mvw = New MultiView
            Dim nombreControl As String
            Dim objControl As Control
            Dim tbl As Table
            Dim trw As TableRow
            Dim tcl As TableCell
            Dim inicio As Integer = 0
            Dim img As Image

            ' Each view holds a full-width table: one row spanning three cells with the control,
            ' then a footer row made of an 8-pixel left image, a styled middle cell and an 8-pixel
            ' right image.
            For Each rowFuncionalidad As Data.DataRow In tabla.Rows
                'INICIO
                vwControl = New View
                vwControl.ID = "svw_" & rowFuncionalidad("nombreControl")
                tbl = New Table
                tbl.CellPadding = 0
                tbl.CellSpacing = 0
                tbl.Width = New Unit(100, UnitType.Percentage)
                trw = New TableRow
                tcl = New TableCell
                tcl.ColumnSpan = 3
                tcl.CssClass = "tbl_marcoFormulario"

                'Si la tabla es diferente a la del formulario principal carga el control de Tab
                If rowFuncionalidad("nombreControl") <> m_str_tabla Then
                    'creación de control
                    nombreControl = rowFuncionalidad("nombreControl")
                    objControl = LoadControl("~/controles/gen/" & nombreControl & ".ascx")
                Else
                    nombreControl = m_str_tabla
                    'creación del formulario
                    If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                        objControl = LoadControl("~/controles/formsH/" & nombreControl & ".ascx")
                    Else
                        objControl = LoadControl("~/controles/formsV/" & nombreControl & ".ascx")
                    End If
                    m_obj_formulario = objControl
                    ' Routes the form's grid-refresh event into s_enlazarGrilla, which tells
                    ' search and save apart by CommandName.
                    AddHandler CType(objControl, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                End If
                objControl.ID = nombreControl
                'FIN
                tcl.Controls.Add(objControl)
                trw.Controls.Add(tcl)
                tbl.Controls.Add(trw)
                trw = New TableRow
                tcl = New TableCell
                img = New Image
                img.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                tcl.Controls.Add(img)
                tcl.HorizontalAlign = HorizontalAlign.Left
                tcl.Width = New Unit(8, UnitType.Pixel)
                trw.Controls.Add(tcl)
                tcl = New TableCell
                tcl.CssClass = "td_pieFormulario"
                trw.Controls.Add(tcl)
                tcl = New TableCell
                img = New Image
                img.ImageUrl = "../../images/interfaz/pieFormDer.png"
                tcl.Controls.Add(img)
                tcl.HorizontalAlign = HorizontalAlign.Right
                tcl.Width = New Unit(8, UnitType.Pixel)
                trw.Controls.Add(tcl)
                tbl.Controls.Add(trw)
                vwControl.Controls.Add(tbl)
                m_mvw.Views.Add(vwControl)
                inicio += 1
            Next
            ' The first child row, in "orden" order, is the initially active view.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If
    End Sub

    ''' <summary>
    ''' The filter comes from the CommandArgument for "actualizagrilla", from the grid's current
    ''' filter for "guardarregistro" and for Nothing or non-command args, and is empty for any other
    ''' command name. After a save, the grid index is reset to 0 when sorting is by
    ''' fechaModificacion or unset, and the saved record is selected again.
    ''' </summary>
    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim dttGrilla As Data.DataTable
        Dim str_filtro As String = ""
        If Not e Is Nothing AndAlso TypeOf e Is CommandEventArgs Then
            If CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                str_filtro = CType(e, CommandEventArgs).CommandArgument
            ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                str_filtro = griPrincipal.a_str_filtro
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then griPrincipal.a_int_indiceSeleccionado = 0
                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                'Se llama al evento completo, para actualizar el panel del detalle
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
            End If
        Else
            str_filtro = griPrincipal.a_str_filtro
        End If
        If str_filtro Is Nothing Then str_filtro = ""

        ' The Replace calls run in order: "'%" and "%'" first, then any single quote. For example,
        ' "'%kg%'" becomes "alt_491kgalt_492" before the filter is registered for the export
        ' window.
        CType(imbExportar, ImageButton).OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"
        CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()
        ' The first query only counts rows for the pager; the second fetches the page rows, newest
        ' modification first, with the top clause and grid columns.
        dttGrilla = capadatos.samm_datos.gen_unidad.f_dttgen_unidades(str_filtro, "1", "count(*) as cuenta", web.f_str_empresaActual("gen_unidad"))
        griPrincipal.s_establecerCantidadTotalRegistros(dttGrilla.Rows(0).Item("cuenta"))
        dttGrilla = capadatos.samm_datos.gen_unidad.f_dttgen_unidades(str_filtro, " fechaModificacion DESC ", samm_logica.Aplicacion.f_str_topBusquedas(str_filtro, griPrincipal.s_obtenerNumeroRegistros()) & web.f_str_columnasGrilla("gen_unidad", False, True, False), IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("gen_unidad"), web.f_str_empresaActual(), ""))
        griPrincipal.a_str_filtro = str_filtro
        griPrincipal.s_enlazar(dttGrilla, False)

        'Selecciona automáticamente el registro solo cuando es un registro y no está en proceso de ingreso o edición
        If dttGrilla.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> samm_logica.enu_estadoFormulario.Insertar Then
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", dttGrilla.Rows(0).Item("id")))
        Else
            s_llenarInformacion()
        End If
    End Sub
    ''' <summary>
    ''' Clears the selection in the page, the grid and the form, shows the main view, and disables
    ''' the tabs, delete and the toolbar. The Buscar state is forced only on the first request, so
    ''' callers on postbacks keep the state they set.
    ''' </summary>
    Public Sub s_estadoInicial()
        'Inicializa los parámetros
        a_int_idRegistroSeleccionado = 0
        'Deselecciona la fila
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0
        'Pone el View principal
        If Not IsPostBack Then m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Buscar
        s_mostrarTab(m_str_tabla)
        'Inhabilita links
        Tabs.s_inhabilitarLinks()
        CType(imbEliminar, ImageButton).Enabled() = False
        'Desmarca la selección de la grilla
        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)
        s_removerSeleccionGrilla(griPrincipal)
    End Sub

    ''' <summary>
    ''' The language is the first three characters of the second-to-last URL segment, e.g. "esp/"
    ''' gives "esp". It selects the resource set "Resources.res_etiquetas_esp", and for a command
    ''' "x|name" the popup title comes from key "name" and the control from "esp/name.ascx".
    ''' </summary>
    Private Sub s_accionBarra(ByVal p_str_comando As String)
        'Importa librerias para leer archivos de recursos
        Dim p_str_idioma As String = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        Dim res_etiquetas As New System.Resources.ResourceManager("Resources.res_etiquetas_" & p_str_idioma, System.Reflection.Assembly.Load("App_GlobalResources"))
        popup.a_str_titulo = res_etiquetas.GetString(p_str_comando.Split("|")(1))
        popup.a_str_control = p_str_idioma & "/" & p_str_comando.Split("|")(1) & ".ascx"
        popup.a_bol_visible = True
    End Sub
    ''' <summary>
    ''' Only a confirmed "eliminar" removes anything, and it does so by marking the record inactive
    ''' with no transaction. A non-empty result string is treated as an error message and thrown.
    ''' The detail panel is refreshed for any accepted popup.
    ''' </summary>
    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As System.EventArgs) Handles popupInterno.aceptar
        If Not e Is Nothing Then
            If CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" _
               AndAlso CType(e, CommandEventArgs).CommandArgument = "eliminar" Then
                Dim p_bd_transaccion As Data.Common.DbTransaction = Nothing

                Dim objunidad As New capadatos.samm_datos.gen_unidad(web.f_int_usuarioActual())
                objunidad.a_int_id = a_int_idRegistroSeleccionado
                objunidad.a_bol_active = False
                Dim strResultado As String = objunidad.f_strActivar(p_bd_transaccion)
                If strResultado <> "" Then Throw New Exception(strResultado)

                m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Buscar
                s_enlazarGrilla(Nothing, Nothing)
                s_estadoInicial()
            End If
            CType(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
        End If
    End Sub
    ''' <summary>
    ''' nuevo=1 opens insert mode. An id preselects that record with filter "id=N" at row 0. A
    ''' registered qry filter is appended with " and ", e.g. id=5 plus filter F gives "id=5 and F".
    ''' </summary>
    Private Sub s_parametrosURL()
        If Request.QueryString("nuevo") = "1" Then imbNuevo_Click(Nothing, Nothing)
        If Request.QueryString("id") <> "" Then
            a_int_idRegistroSeleccionado = Request.QueryString("id")
            griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")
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
    ''' Duplicar is set before s_estadoInicial, which on a postback does not reset the state to
    ''' Buscar, so the duplicate mode survives while the selected ids are cleared.
    ''' </summary>
    Protected Sub imbDuplicar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbDuplicar.Click
        m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Duplicar
        s_estadoInicial()
        m_obj_formulario.Focus()
        s_llenarInformacion()
    End Sub
End Class
End Namespace
