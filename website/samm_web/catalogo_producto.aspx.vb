' Lists and edits product catalog records for the page whose name comes from the last URL segment,
' combining a paged grid, a dynamic tabbed form and a toolbar. Page_PreInit picks the master
' layout from a stored preference, Page_Init rebuilds the tab views from functionality rows on
' every request, and Page_Load applies permissions and, on first load, URL parameters and the
' first grid bind. The selected record id is kept in ViewState and flows from grid selection into
' each tab through a reflective s_enlazar call. Search, new, duplicate and delete all reset the
' page through s_estadoInicial before or after changing the form's state.
Imports System.Math
Imports System.Web
Imports System.Web.UI
Imports samm_logica
Imports capadatos.samm_datos
Imports System.Web.UI.WebControls
Imports website.samm_controles
Imports controles
Imports System.Resources
Imports System.Reflection
Imports Microsoft.Practices.EnterpriseLibrary.Data

Namespace samm_web
Partial Public Class frm_cat_catalogo_producto
    Inherits FormularioASPX

    ''' <summary>
    ''' Selected record id kept across postbacks in ViewState; an unset entry converts to 0, which
    ''' the page treats as "no record selected".
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado As Integer
        Get
            Return CType(ViewState("a_int_idRegistroSeleccionado"), Integer)
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property

    ''' <summary>
    ''' Holds one View per tab; both it and m_obj_formulario are assigned in s_crearViews, which
    ''' later methods rely on having run first.
    ''' </summary>
    Private m_mvw As MultiView
    Private m_obj_formulario As formularioASCX
    ''' <summary>
    ''' Page name without extension, used as table key, main control name and popup parameter.
    ''' </summary>
    Private m_str_tabla As String
    Private m_bln_puedeEliminar As Boolean

    'Creación de los controles dinámicos: TABS, etc…
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' Takes the last path segment and cuts at ".aspx", e.g.
        ' "/forms/cat/cat_catalogo_producto.aspx" gives "cat_catalogo_producto".
        m_str_tabla = Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0)
        If Not Page.IsPostBack Then ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(System.Web.UI.Page), "local", "../../js/Bodega/Localizacion.js?" & f_str_version())
        ' Dynamic views and controls are recreated on every request, before Load, so their
        ' ViewState and postback events can be restored.
        s_inicializarControles()
        popup = popupInterno
    End Sub

    'Carga inicial de la página, con sus posibles Postbacks
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Permissions are reapplied on each request because button states come from the current
        ' role rather than being persisted.
        s_inicializarBotones()
        If Not Page.IsPostBack Then
            s_parametrosURL()
            s_enlazarGrilla(sender, Nothing)
            ' Selecting the record from the query string happens after the grid bind so the grid
            ' and tabs show it together.
            If Request.QueryString.Get("id") <> "" Then s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString.Get("id")))
        End If
    End Sub

    'Manejo de las acciones que se deben realizar según el botón de la Barra de Herramientas que se haya presionado
    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As System.EventArgs) Handles barraHerramientas.AccionBarra
        ' The command argument is passed on as a pipe-delimited string whose second part names the
        ' popup control.
        s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    'Manejo del proceso cuando el usuario presione el botón buscar
    Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
        ' The button toggles: the first click puts the form into search mode, and a click while
        ' already in search mode runs the search.
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscar Then
            'Se realiza la búsqueda en la grilla, generando el filtro con los datos del FORM
            s_estadoInicial()
            ' The form supplies the filter, which is sent under the "ActualizaGrilla" command so
            ' s_enlazarGrilla uses it instead of the grid's stored filter.
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))
            m_obj_formulario.Focus()
        Else
            'Se pasa el formulario a modo de "búsqueda"
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscar
            a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
            s_estadoInicial()
        End If
    End Sub

    'Manejo de la creación de un nuevo registro de la tabla que se está manejando, en este caso Productos
    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        ' Reset runs before setting Crear because on first load s_estadoInicial would otherwise
        ' force the state back to Buscar.
        s_estadoInicial()
        m_obj_formulario.Focus()
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Crear
        s_llenarInformacion()
    End Sub

    'Solicitar la confirmación para eliminar el registro seleccionado
    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        ' Parameter format is "eliminar|message|table|id"; the confirmation is handled in
        ' popup_aceptar when the popup raises aceptar with command "aceptarConfirmar" and argument
        ' "eliminar".
        popupInterno.a_str_parametro = "eliminar|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True
        ' The toolbar panel is refreshed so the popup becomes visible in a partial postback.
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    'Manejo de la disposición de los controles de la página
    Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        Dim cook_ayuda As HttpCookie
        ' Writes the opposite orientation: a horizontal form stores "1" (vertical next), otherwise
        ' "0" (horizontal next).
        If f_bol_formularioHorizontal() Then
            cook_ayuda = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            cook_ayuda = New HttpCookie("samm_disposicionPantalla", "0")
        End If
        cook_ayuda.Expires = Date.Now.AddYears(100)
        Response.Cookies.Add(cook_ayuda)
        ' A full redirect is needed because the master page can only be chosen in PreInit, so the
        ' new cookie takes effect only on the next request.
        Response.Redirect(Request.RawUrl)
    End Sub

    'Método utilizado para obtener la orientación de la disposición del formulario y asignar la página maestra
    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreInit
        ' Horizontal master is used only when the preference exists and differs from "1"; an empty
        ' preference defaults to vertical.
        If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub

    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Event-handler overload that forwards the command argument, a control name, to the string
        ' overload.
        s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument
        ' Strips the four-character "svw_" prefix from the active view ID, e.g.
        ' "svw_cat_catalogo_producto" becomes "cat_catalogo_producto", so the current tab is
        ' rebound with the new id.
        s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
        s_llenarInformacion()
        m_obj_formulario.Focus()
        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)
        ' Builds pipe-separated link parameters, each "name,query", so the archive and price links
        ' open for the selected record.
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado & "|precios,t=pre&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado & "|"

        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)
        If m_bln_puedeEliminar Then
            ' Delete stays disabled for default records, decided by the form's uid, with Nothing
            ' treated as an empty string.
            imbEliminar.Enabled = Not f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
            imbEliminar.Enabled = False
        End If
        ' Both update panels are refreshed since button and toolbar states change during a partial
        ' postback.
        CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As EventArgs) Handles griPrincipal.Ordenar
        ' Sorting or paging the grid clears the current selection and detail tabs.
        s_estadoInicial()
    End Sub

    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()
    End Sub

    Public Sub s_inicializarBotones()
        Dim objSeguridadModulo As New Seguridad
        objSeguridadModulo.s_setPermisos(f_str_rolActual())

        ' Each permission is checked against the page name taken from the URL, the same value
        ' stored in m_str_tabla.
        m_bln_puedeEliminar = objSeguridadModulo.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "eliminar")
        imbImprimir.Enabled = objSeguridadModulo.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "imprimir")
        imbExportar.Enabled = objSeguridadModulo.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "exportar")
        imbDuplicar.ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")

        imbBuscar.Enabled = objSeguridadModulo.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "buscar")
        ' The form is told which actions are allowed so its own controls can match the toolbar.
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled

        ' Client-side popups return false so the button never posts back; the print script is
        ' attached only on the first load.
        If Not IsPostBack Then imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"

        ' In a leaf company creation, sharing and duplication follow permissions; otherwise a
        ' multi-company table blocks new and duplicate, leaving share as it stands.
        If f_bln_empresaActualEsHoja() Then
            imbNuevo.Enabled = objSeguridadModulo.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
            imbCompartir.Enabled = objSeguridadModulo.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
            imbDuplicar.Enabled = objSeguridadModulo.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")
        Else
            If f_bol_tablaMultiempresa("cat_catalogo.producto") Then
                imbNuevo.Enabled = False
                imbDuplicar.Enabled = False
            Else
                imbNuevo.Enabled = objSeguridadModulo.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
                imbCompartir.Enabled = objSeguridadModulo.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
                imbDuplicar.Enabled = objSeguridadModulo.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")
            End If
        End If

        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled

        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"

        m_obj_formulario.a_bln_puedeEditar = objSeguridadModulo.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "editar")

        If f_bol_formularioHorizontal() Then
            imbGirar.ImageUrl = "~/images/botones/girarV.gif"
        Else
            imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        End If
        ' The page name is URL-encoded and single quotes become %27 so they cannot end the
        ' JavaScript string literal.
        imbAyuda.OnClientClick = "window.open('" & f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & HttpUtility.UrlEncode(Request.Path.Split("/")(Request.Path.Split("/").Length - 1).Split("?")(0)).Replace("'", "%27") & " ','_blank','');return false;"
        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"
    End Sub


    'Inicialización completa de los controles y las pestañas de que dispone el módulo y el formulario
    Public Sub s_inicializarControles()
        ' Views must exist before s_llenarInformacion and s_estadoInicial, which use the form
        ' control created here.
        s_crearViews()
        s_llenarInformacion()
        ' The MultiView is added to the master's content area so it joins the control tree and
        ' renders.
        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)
        Tabs.s_enlazar()
        barraHerramientas.s_enlazar(False)
        ' The initial reset runs only on first load; on postbacks the restored ViewState keeps the
        ' current selection.
        If Not IsPostBack Then
            s_estadoInicial()
        End If
    End Sub

    Public Sub s_llenarInformacion()

        ' The information table is flattened to HTML before being handed to the info panel,
        ' together with the table and id it describes.
        infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion(), False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()
    End Sub

    ''' <summary>
    ''' Builds a one-cell table of label/value pairs for the selected product; with id 0 the product
    ''' object is still created and its values are shown as returned.
    ''' </summary>
    Public Function f_tbl_Informacion() As Table
        Dim objTabla As New Table
        Dim objRow As TableRow
        Dim objcelda As TableCell
        Dim objlblDato As Label
        Dim objlblEtiqueta As Label
        Dim objCatalogo_producto As New cat_catalogo_producto(a_int_idRegistroSeleccionado, f_int_usuarioActual)


        objRow = New TableRow()
        objcelda = New TableCell()

        objcelda.Controls.Add(New LiteralControl("<br/>"))
        objlblDato = New Label()
        objlblEtiqueta = New Label()
        objlblDato.CssClass = "lbl_textoInformacion"
        objlblEtiqueta.CssClass = "lbl_etiquetaInformacion"
        objlblEtiqueta.Text = Resources.res_metadata.cat_catalogo_producto_catalogo_producto & ": "
        objlblDato.Text = objCatalogo_producto.a_str_catalogo_producto
        objcelda.Controls.Add(objlblEtiqueta)
        objcelda.Controls.Add(New LiteralControl("<br/>"))
        objcelda.Controls.Add(objlblDato)


        objcelda.Controls.Add(New LiteralControl("<br/>"))
        objlblDato = New Label()
        objlblEtiqueta = New Label()
        objlblDato.CssClass = "lbl_textoInformacion"
        objlblEtiqueta.CssClass = "lbl_etiquetaInformacion"
        objlblEtiqueta.Text = Resources.res_metadata.cat_catalogo_catalogo_codigo & ": "
        objlblDato.Text = objCatalogo_producto.a_str_catalogo_codigo
        objcelda.Controls.Add(objlblEtiqueta)
        objcelda.Controls.Add(New LiteralControl("<br/>"))
        objcelda.Controls.Add(objlblDato)

        ' Inventory information is added only for a saved record and only when the lookup returns
        ' non-empty text.
        If a_int_idRegistroSeleccionado > 0 Then
            objcelda.Controls.Add(New LiteralControl("<br/>"))
            objlblDato = New Label()
            objlblDato.Text = f_str_obtenerInventario(a_int_idRegistroSeleccionado)
            If (objlblDato.Text <> String.Empty) Then
                objlblEtiqueta = New Label()
                objlblDato.CssClass = "lbl_textoInformacion"
                objlblEtiqueta.CssClass = "lbl_etiquetaInformacion"
                objlblEtiqueta.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_cat", "infoInventario") & ": "
                objcelda.Controls.Add(objlblEtiqueta)
                objcelda.Controls.Add(New LiteralControl("<br/>"))
                objcelda.Controls.Add(objlblDato)
            End If
        End If
        objRow.Controls.Add(objcelda)
        objTabla.Controls.Add(objRow)
        Return objTabla
    End Function

    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
        Dim obj_tipoUsuarioASCX As System.Type
        Dim obj_control As Object
        Dim act_metodo As MethodInfo

        ' Activates the view named "svw_" plus the control name, then finds the control whose ID
        ' equals that name, as set in s_crearViews.
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))
        obj_control = DirectCast(m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl), Object)
        obj_tipoUsuarioASCX = obj_control.GetType

        ' Every tab control is expected to expose a public s_enlazar taking the record id; it is
        ' found by reflection because the controls share no common type here.
        act_metodo = obj_tipoUsuarioASCX.GetMethod("s_enlazar")

        Try
            act_metodo.Invoke(obj_control, New Object() {a_int_idRegistroSeleccionado})
        Catch ex As Exception
            ' Reflection wraps errors thrown inside the method, so the inner exception, when
            ' present, supplies the message and becomes the inner cause.
            Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try

    End Sub

    Public Sub s_crearViews()
        Dim objFuncionalidad As DataTable
        Dim objView As DataRow, objFuncionalidadDatatable As DataTable
        Dim int_idFuncionalidad As Integer

        ' The type 3 functionality whose control name equals the page name identifies this module;
        ' quotes in the name are doubled for the filter string.
        objFuncionalidad = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 3 & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")

        If objFuncionalidad.Rows.Count > 0 Then
            int_idFuncionalidad = CInt(objFuncionalidad.Rows(0)("id"))
            ' Type 1 child functionalities, ordered by "orden", become the tabs in that order.
            objFuncionalidadDatatable = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 1 & " and id_funcionalidad=" & int_idFuncionalidad, "orden", "", "")
            Dim objCelda As TableCell
            Dim objRow As TableRow
            Dim objTabla As Table
            Dim objImagen As Image
            Dim str_nombreControl As String
            Dim obj_control As Control

            Dim int_contador = 0

            m_mvw = New MultiView()

            For Each objView In objFuncionalidadDatatable.Rows
                Dim objTemp As System.Web.UI.WebControls.View = New System.Web.UI.WebControls.View()
                objTemp.ID = "svw_" & objView("nombreControl")

                objTabla = New Table()
                objTabla.CellPadding = 0
                objTabla.CellSpacing = 0
                objTabla.Width = New Unit(100, UnitType.Percentage)

                objRow = New TableRow()
                objCelda = New TableCell
                objCelda.ColumnSpan = 3
                objCelda.CssClass = "tbl_marcoFormulario"

                ' Secondary tabs load from the cat folder; the tab named after the page is the
                ' main form, loaded from the horizontal or vertical folder using the same
                ' preference test as Page_PreInit.
                If objView("nombreControl") <> m_str_tabla Then
                    str_nombreControl = CType(objView("nombreControl"), String)
                    obj_control = DirectCast(Page.LoadControl("~/controles/cat/" & str_nombreControl & ".ascx"), Control)
                Else
                    str_nombreControl = m_str_tabla
                    If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                        obj_control = DirectCast(Page.LoadControl("~/controles/formsH/" & str_nombreControl & ".ascx"), Control)
                    Else
                        obj_control = DirectCast(Page.LoadControl("~/controles/formsV/" & str_nombreControl & ".ascx"), Control)
                    End If

                    m_obj_formulario = CType(obj_control, formularioASCX)
                    ' Saving in the main form raises ActualizaGrilla, which rebinds the grid
                    ' through s_enlazarGrilla.
                    AddHandler CType(obj_control, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                End If

                ' The control ID is set to its name so s_mostrarTab can find it later.
                obj_control.ID = str_nombreControl
                objCelda.Controls.Add(obj_control)
                objRow.Controls.Add(objCelda)
                objTabla.Controls.Add(objRow)

                ' Footer row of three cells: left image, stretched middle cell and right image,
                ' the outer cells 8 pixels wide.
                objRow = New TableRow()
                objCelda = New TableCell()
                objImagen = New Image()
                objImagen.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                objCelda.Controls.Add(objImagen)
                objCelda.HorizontalAlign = HorizontalAlign.Left
                objCelda.Width = New Unit(8, UnitType.Pixel)
                objRow.Controls.Add(objCelda)

                objCelda = New TableCell()
                objCelda.CssClass = "td_pieFormulario"
                objRow.Controls.Add(objCelda)

                objCelda = New TableCell()
                objImagen = New Image()
                objImagen.ImageUrl = "../../images/interfaz/pieFormDer.png"
                objCelda.Controls.Add(objImagen)
                objCelda.HorizontalAlign = HorizontalAlign.Right
                objCelda.Width = New Unit(8, UnitType.Pixel)
                objRow.Controls.Add(objCelda)
                objTabla.Controls.Add(objRow)

                objTemp.Controls.Add(objTabla)
                m_mvw.Views.Add(objTemp)
                int_contador += 1
            Next
            ' The first tab in "orden" order is active by default.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If
    End Sub

    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim objDatos As DataTable
        Dim str_filtro As String = ""

        ' Chooses the filter: "actualizagrilla" uses the command argument, "guardarregistro" keeps
        ' the grid's filter and selects the saved record, and no command keeps the grid's filter.
        If Not e Is Nothing AndAlso TypeOf e Is CommandEventArgs Then
            If CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                str_filtro = CType(e, CommandEventArgs).CommandArgument
            ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                str_filtro = griPrincipal.a_str_filtro
                ' When sorted by modification date or unsorted, the just-saved record is expected
                ' first, so index 0 is selected.
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If
                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
            End If
        Else
            str_filtro = griPrincipal.a_str_filtro
        End If

        ' A null filter becomes empty so the string replacements and queries below can run.
        If str_filtro Is Nothing Then str_filtro = ""
        '*************************************************************************************************************************************
        'Asignación de los parámetros que se van a enviar a la exportación cuando se preione el botón Exportar de la barra de herramientas
        '*************************************************************************************************************************************
        imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"
        CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

        ' First query only counts rows to set the grid's total for paging.
        objDatos = cat_catalogo_producto.f_dttcat_catalogo_productos(str_filtro, "1", "count(*) as cuenta", f_str_empresaActual("cat_catalogo.producto"))

        griPrincipal.s_establecerCantidadTotalRegistros(objDatos.Rows(0)("cuenta"))

        ' Second query fetches the visible page, newest first, with the configured grid columns;
        ' the company filter applies only when the table is multi-company.
        objDatos = cat_catalogo_producto.f_dttcat_catalogo_productos(str_filtro, " fechaModificacion DESC ", f_str_topBusquedas(str_filtro, griPrincipal.s_obtenerNumeroRegistros()) & f_str_columnasGrilla("cat_catalogo.producto", False, True, False), CStr(IIf(f_bol_tablaMultiempresa("cat_catalogo.producto"), f_str_empresaActual(), "")))

        griPrincipal.a_str_filtro = str_filtro
        griPrincipal.s_enlazar(objDatos, False)

        ' A result of exactly one row is selected automatically unless a new record is being
        ' created.
        If objDatos.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> enu_estadoFormulario.Crear Then
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", objDatos.Rows(0)("id")))
        Else
            s_llenarInformacion()
        End If
    End Sub

    Public Sub s_estadoInicial()

        ' Clears the selected id in the page, grid and form so no record stays selected.
        a_int_idRegistroSeleccionado = 0
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0
        ' The state is forced to Buscar only on first load, so callers that set Crear or Duplicar
        ' before a postback reset keep that state.
        If Not IsPostBack Then m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscar
        ' Shows the main form tab, then disables tab links, delete and the whole toolbar until a
        ' record is chosen.
        s_mostrarTab(m_str_tabla)
        Tabs.s_inhabilitarLinks()
        imbEliminar.Enabled = False
        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)

        s_removerSeleccionGrilla(griPrincipal)

    End Sub

    Private Sub s_accionBarra(ByVal p_str_comando As String)
        Dim lang As String
        Dim rm As ResourceManager
        ' Language code is the first three characters of the URL segment before the page, e.g.
        ' "esp/" yields "esp", selecting the resource set and control folder.
        lang = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        rm = New ResourceManager("Resources.res_etiquetas_" & lang, Assembly.Load("App_GlobalResources"))
        ' The second part of the command gives both the popup title resource key and the control
        ' file name.
        Me.popup.a_str_titulo = rm.GetString(p_str_comando.Split("|")(1))
        Me.popup.a_str_control = lang & "/" & p_str_comando.Split("|")(1) & ".ascx"
        ' The popup is shown only when a record is selected; with id 0 the title and control are
        ' set but nothing appears.
        If a_int_idRegistroSeleccionado > 0 Then
            Me.popup.a_str_parametro = a_int_idRegistroSeleccionado
            Me.popup.a_bol_visible = True
        End If
    End Sub

    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As EventArgs) Handles popupInterno.aceptar
        Dim mensaje As String
        Dim objCatalogo_producto As cat_catalogo_producto

        If e IsNot Nothing Then
            Select Case CType(e, CommandEventArgs).CommandName
                Case "aceptarConfirmar"
                    Select Case CType(e, CommandEventArgs).CommandArgument
                        Case "eliminar"
                            mensaje = String.Empty
                            objCatalogo_producto = New cat_catalogo_producto(f_int_usuarioActual())
                            objCatalogo_producto.a_int_id = a_int_idRegistroSeleccionado
                            ' Deletion is a deactivation: the record is marked inactive and saved
                            ' through f_strActivar.
                            objCatalogo_producto.a_bol_active = False
                            mensaje = objCatalogo_producto.f_strActivar(Nothing)
                            ' A non-empty message from the data layer is raised as an exception;
                            ' on success the form returns to search mode and the grid is rebound.
                            If mensaje <> "" Then
                                Throw New Exception(mensaje)
                            Else
                                m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscar
                                s_enlazarGrilla(Nothing, Nothing)
                                s_estadoInicial()
                                CType(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
                            End If
                    End Select
            End Select
        End If
    End Sub

    Private Sub s_parametrosURL()
        ' "nuevo=1" opens the page directly in creation mode.
        If Request.QueryString.Get("nuevo") = "1" Then
            Me.imbNuevo_Click(Nothing, Nothing)
        End If
        If Request.QueryString.Get("id") <> "" Then
            ' An id parameter preselects the record and narrows the grid filter to "id=N"; CInt
            ' throws if the value is not numeric.
            Me.a_int_idRegistroSeleccionado = CInt(Request.QueryString.Get("id"))
            griPrincipal.a_int_valorSeleccionado = CInt(Request.QueryString.Get("id"))
            griPrincipal.a_str_filtro = "id=" & Request.QueryString.Get("id")
            griPrincipal.a_int_indiceSeleccionado = 0
            s_mostrarTab(m_str_tabla)
        End If
        ' A registered filter named by "qry" is appended with " and ", e.g. id=5 plus filter X
        ' gives "id=5 and X".
        If web.f_str_filtroRegistrado(Request.QueryString.Get("qry")) <> "" Then
            If griPrincipal.a_str_filtro <> "" Then griPrincipal.a_str_filtro &= " and "
            griPrincipal.a_str_filtro &= web.f_str_filtroRegistrado(Request.QueryString.Get("qry"))
        End If
    End Sub

    Protected Sub imbDuplicar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbDuplicar.Click
        '*****************************************************************
        'Se cambia el estado del formulario para duplicar el registro
        '*****************************************************************
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Duplicar

        ' State is set before the reset, which on postback leaves Duplicar in place while clearing
        ' the selected id.
        s_estadoInicial()
        m_obj_formulario.Focus()
        s_llenarInformacion()
    End Sub

End Class
End Namespace
