' Drives a currency maintenance page that combines a paged grid of currency records with tabbed
' detail controls built at runtime from configuration rows. PreInit picks a master page from a
' layout cookie. Init derives the page name from the URL and builds one view per configured tab,
' with the main form control among them. Load applies role permissions to the toolbar buttons and,
' on first request, reads the URL parameters and binds the grid. The selected record id lives in
' ViewState and is pushed into the grid, the form, the tab links and the info panel whenever a row
' is selected or the state is reset.
Imports samm_logica
Imports samm_logica.Aplicacion
Imports capadatos.samm_datos
Imports website.samm_controles
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports samcore
Imports System.Reflection
Imports System.Data.Common
Imports interfaces.DTO

Namespace samm_web
Partial Public Class frm_gen_moneda
    Inherits FormularioASPX

#Region "Atributos"

    ''' <summary>
    ''' Holds one view per configured tab; s_crearViews rebuilds it on every request, and
    ''' s_mostrarTab, s_seleccionarItemGrilla and s_inicializarControles all assume it exists.
    ''' </summary>
    Private m_mvw As MultiView
    ''' <summary>
    ''' The tab control whose name equals m_str_tabla, cast to the form base type; permission, state
    ''' and selection calls throughout depend on s_crearViews having found it.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    ''' <summary>
    ''' Page file name without its extension, used as the permission key, the tab lookup key and the
    ''' popup and export table argument.
    ''' </summary>
    Private m_str_tabla As String

    ''' <summary>
    ''' Recomputed on each Load from the role's "eliminar" permission, then checked when a row is
    ''' selected.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean

#End Region

#Region "Propiedades"

    ''' <summary>
    ''' Kept in ViewState so the selection survives postbacks; before anything is stored the Nothing
    ''' value converts to 0, which the rest of the page treats as no selection.
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal Value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = Value
        End Set
    End Property

#End Region

#Region "Eventos Controles"


    ''' <summary>
    ''' Dynamic tab controls must be recreated during Init on every request so that their view state
    ''' and events attach on postback.
    ''' </summary>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' Takes the last path segment and cuts at ".aspx", so a path ending in /abc.aspx yields
        ' abc.
        m_str_tabla = Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0)
        s_inicializarControles()
        ' Hands the page's own popup to the base class, and s_accionBarra later works through that
        ' reference.
        MyBase.popup = popupInterno
    End Sub

    ''' <summary>
    ''' Button permissions are reapplied on every request because m_bln_puedeEliminar is a plain
    ''' field that does not survive postbacks.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        s_inicializarBotones()

        If Not IsPostBack Then
            s_parametrosURL()
            s_enlazarGrilla(sender, Nothing)
            ' The grid filter set by s_parametrosURL already narrows the rows to this id; this
            ' call also selects the record explicitly, so the form, tabs and delete button follow
            ' it.
            If Request.QueryString("id") <> "" Then
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Toolbar commands arrive as CommandArgument strings in the "x|name" form that s_accionBarra
    ''' splits.
    ''' </summary>
    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As System.EventArgs) Handles barraHerramientas.AccionBarra
        s_accionBarra(DirectCast(e, CommandEventArgs).CommandArgument)
    End Sub

    ''' <summary>
    ''' Acts as a two-step search: the first click puts the form in search mode, and a second click
    ''' while in search mode runs the query.
    ''' </summary>
    Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles imbBuscar.Click
        ' In search mode the form builds the filter, and the grid is rebound with it through the
        ' "ActualizaGrilla" command path of s_enlazarGrilla.
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscar Then
            s_estadoInicial()
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro()))
            m_obj_formulario.Focus()
        Else
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscar
            a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
            s_estadoInicial()
        End If

    End Sub

    ''' <summary>
    ''' s_parametrosURL also calls this with Nothing arguments when the URL has nuevo=1.
    ''' </summary>
    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles imbNuevo.Click
        ' The reset must come first: on a first request s_estadoInicial forces Buscar, and the
        ' next line then overrides it with Crear.
        s_estadoInicial()
        m_obj_formulario.Focus()
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Crear
        s_llenarInformacion()
    End Sub

    ''' <summary>
    ''' Only opens a confirmation popup; the soft delete itself runs in popup_aceptar once the user
    ''' confirms.
    ''' </summary>
    Protected Sub imbEliminar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        ' Pipe-separated parameter, for example "eliminar|<message>|abc|12", whose first field
        ' comes back as the CommandArgument checked in popup_aceptar.
        popupInterno.a_str_parametro = "eliminar|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True
        ' Refreshes the master page's upp_barra update panel so the popup change is sent during a
        ' partial postback.
        DirectCast(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    ''' <summary>
    ''' Switches between horizontal and vertical layouts by writing the opposite preference and
    ''' reloading the page.
    ''' </summary>
    Protected Sub imbGirar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        Dim ck As HttpCookie
        ' PreInit treats "1" as vertical and any other non-empty value as horizontal, so a
        ' horizontal page writes "1" and a vertical one writes "0".
        If f_bol_formularioHorizontal() Then
            ck = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            ck = New HttpCookie("samm_disposicionPantalla", "0")
        End If
        ' The long expiry keeps the layout choice across browser sessions.
        ck.Expires = DateTime.Now.AddYears(100)
        Response.Cookies.Add(ck)
        ' A redirect is needed because the master page can only be switched in PreInit, which runs
        ' again on the new request with the new cookie.
        Response.Redirect(Request.RawUrl)
    End Sub

    ''' <summary>
    ''' Uses the same cookie rule as s_crearViews, so the master page and the formsH or formsV form
    ''' control always match.
    ''' </summary>
    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreInit
        If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub

    ''' <summary>
    ''' Event-signature overload whose CommandArgument carries the tab name.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As EventArgs)
        s_mostrarTab(DirectCast(e, CommandEventArgs).CommandArgument)
    End Sub

    ''' <summary>
    ''' Central selection routine: grid clicks, the id URL parameter, saves and single-row results
    ''' all funnel through here with the record id as CommandArgument.
    ''' </summary>
    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As EventArgs)
        a_int_idRegistroSeleccionado = DirectCast(e, CommandEventArgs).CommandArgument
        ' Gives the toolbar's attachments link the table and id of the selected record.
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)

        ' Strips the four-character "svw_" prefix from the active view ID, so "svw_abc" gives
        ' "abc", and rebinds that tab to the new id.
        s_mostrarTab(Microsoft.VisualBasic.Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
        s_llenarInformacion()
        m_obj_formulario.Focus()
        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)

        ' Deletion needs both the role permission and a record that f_bln_registroPorDefecto does
        ' not flag, checked by the form's uid with Nothing passed as an empty string.
        If m_bln_puedeEliminar Then
            DirectCast(imbEliminar, ImageButton).Enabled = Not f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
            DirectCast(imbEliminar, ImageButton).Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Cambia estado
    ''' </summary>
    ''' <param name="sender">Objeto que hace el llamado al evento</param>
    ''' <param name="e">Parámetros del evento</param>
    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Ordenar
        ' Sorting changes which rows are shown, so the current selection is cleared.
        s_estadoInicial()
    End Sub

    ''' <summary>
    ''' Cambia estado
    ''' </summary>
    ''' <param name="sender">Objeto que hace el llamado al evento</param>
    ''' <param name="e">Parámetros del evento</param>
    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Paginar
        ' Paging changes which rows are shown, so the current selection is cleared.
        s_estadoInicial()
    End Sub

#End Region

#Region "Métodos Generales"

    ''' <summary>
    ''' Each button is enabled from the current role's permission keyed by the page file name, which
    ''' is the same value as m_str_tabla.
    ''' </summary>
    Public Sub s_inicializarBotones()

        Dim seg As New Seguridad
        seg.s_setPermisos(f_str_rolActual())
        m_bln_puedeEliminar = seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "eliminar")

        DirectCast(imbImprimir, ImageButton).Enabled = seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "imprimir")
        DirectCast(imbExportar, ImageButton).Enabled = seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "exportar")
        DirectCast(imbBuscar, ImageButton).Enabled = seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "buscar")
        m_obj_formulario.a_bln_puedeBuscar = DirectCast(imbBuscar, ImageButton).Enabled
        ' The print script is set only on the first request and then kept by the control's view
        ' state.
        If Not IsPostBack Then
            DirectCast(imbImprimir, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"
        End If


        ' Creating is allowed by permission when the current company is a leaf, or when the table
        ' is not multi-company; for a multi-company table seen from a non-leaf company, creating
        ' is disabled and the share button is left as it was.
        If f_bln_empresaActualEsHoja() Then
            DirectCast(imbNuevo, ImageButton).Enabled = seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
            DirectCast(imbCompartir, ImageButton).Enabled = seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")

        ElseIf f_bol_tablaMultiempresa("gen_moneda") Then
            DirectCast(imbNuevo, ImageButton).Enabled = False
        Else
            DirectCast(imbNuevo, ImageButton).Enabled = seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
            DirectCast(imbCompartir, ImageButton).Enabled = seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
        End If

        DirectCast(imbDuplicar, WebControl).ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        DirectCast(imbDuplicar, ImageButton).Enabled = seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")
        m_obj_formulario.a_bln_puedeCrear = DirectCast(imbNuevo, ImageButton).Enabled

        DirectCast(imbCompartir, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"

        ' Edit rights go only to the form; there is no toolbar button for editing.
        m_obj_formulario.a_bln_puedeEditar = seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "editar")

        ' The rotate icon shows the layout the next click will switch to.
        If f_bol_formularioHorizontal() Then
            DirectCast(imbGirar, Image).ImageUrl = "~/images/botones/girarV.gif"
        Else
            DirectCast(imbGirar, Image).ImageUrl = "~/images/botones/girarH.gif"
        End If

        ' Opens help for this page in a new window; the file name is escaped for use in a
        ' JavaScript string, and return false stops the postback.
        DirectCast(imbAyuda, ImageButton).OnClientClick = "window.open('" & f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" &
                                                           HttpUtility.JavaScriptStringEncode(Request.Path.Split("/")(Request.Path.Split("/").Length - 1).Split("?")(0)) &
                                                           " ','_blank','');return false;"

        DirectCast(imbColumnas, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"

    End Sub

    ''' <summary>
    ''' Called from Init, so it runs on every request before view state is loaded.
    ''' </summary>
    Public Sub s_inicializarControles()

        ' Views must exist first, because s_llenarInformacion and s_estadoInicial use m_mvw and
        ' m_obj_formulario.
        s_crearViews()
        s_llenarInformacion()

        ' agrega los controles dinámicos de cada formulario
        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)

        ' llena control tab
        Tabs.s_enlazar()

        ' llena la barra herramientas
        barraHerramientas.s_enlazar(False)

        ' On postbacks the selection and form state come back from view state, so the reset runs
        ' only on the first request.
        If Not IsPostBack Then
            s_estadoInicial()
        End If
    End Sub

    ''' <summary>
    ''' Pushes the HTML summary of the selected record and its table and id into the info panel.
    ''' </summary>
    Public Sub s_llenarInformacion()
        ' The Table from f_tbl_Informacion is rendered to an HTML string, not added to the page
        ' tree.
        infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion(), False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()
    End Sub

    ''' <summary>
    ''' Llena la tabla con la información del registro
    ''' </summary>
    ''' <returns>Tabla con información del registro</returns>
    Public Function f_tbl_Informacion() As Table

        ' Builds a single-cell table with label and value pairs for the currency name and its
        ' code, separated by line breaks.
        Dim tbl_informacion As New Table
        Dim tbw_fila As New TableRow
        Dim tbc_celda As New TableCell
        Dim lbl_informacion, lbl_etiqueta As Label

        ' Loads the record for the current selection and the current user; this also runs when the
        ' selection is 0.
        Dim obj_registro As New capadatos.samm_datos.gen_moneda(a_int_idRegistroSeleccionado, f_int_usuarioActual)

        tbc_celda.Controls.Add(New LiteralControl("<br/>"))

        lbl_informacion = New Label
        lbl_etiqueta = New Label

        lbl_informacion.CssClass = "lbl_textoInformacion"
        lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"

        lbl_etiqueta.Text = Resources.res_metadata.gen_moneda_moneda & ": "
        lbl_informacion.Text = obj_registro.a_str_moneda
        tbc_celda.Controls.Add(lbl_etiqueta)
        tbc_celda.Controls.Add(New LiteralControl("<br/>"))
        tbc_celda.Controls.Add(lbl_informacion)
        tbc_celda.Controls.Add(New LiteralControl("<br/>"))

        lbl_informacion = New Label
        lbl_etiqueta = New Label

        lbl_informacion.CssClass = "lbl_textoInformacion"
        lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"

        lbl_etiqueta.Text = Resources.res_metadata.gen_moneda_moneda_codigo & ": "
        lbl_informacion.Text = obj_registro.a_str_moneda_codigo
        tbc_celda.Controls.Add(lbl_etiqueta)
        tbc_celda.Controls.Add(New LiteralControl("<br/>"))
        tbc_celda.Controls.Add(lbl_informacion)

        tbw_fila.Controls.Add(tbc_celda)
        tbl_informacion.Controls.Add(tbw_fila)

        Return tbl_informacion
    End Function

    ''' <summary>
    ''' Activates the tab view "svw_" plus the name and calls the contained control's public
    ''' s_enlazar with the selected id through reflection, so any control type that has that method
    ''' can serve as a tab.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)

        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))
        Dim obj_control As Object
        Dim method As MethodInfo
        obj_control = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        ' Looked up by name at runtime, so a tab control only needs a public s_enlazar that takes
        ' the id.
        method = obj_control.GetType().GetMethod("s_enlazar")
        Try
            method.Invoke(obj_control, New Object() {a_int_idRegistroSeleccionado})
        Catch ex As Exception
            ' Invoke wraps errors from the called method in an outer exception, so the inner
            ' exception, when present, is surfaced as the real cause and message.
            Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try

    End Sub

    ''' <summary>
    ''' Reads the configuration in two steps: first the form row whose nombreControl equals
    ''' m_str_tabla, then that row's tab rows ordered by "orden", one view per tab.
    ''' </summary>
    Public Sub s_crearViews()

        Dim vw_view As View
        Dim idFuncionalidad As Integer
        ' Single quotes in the page name are doubled before being placed in the filter text.
        Dim dtt_tabs = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & TipoGuiFuncionalidad.Formulario & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")
        Dim str_nombreControl As String
        Dim Ctl_contenedor As Control
        Dim tbl_elementoPadre As Table
        Dim tbr_elementoPadre As TableRow
        Dim tbc_elementoPadre As TableCell
        Dim imgFondo As Image

        Dim int_index As Integer = 0


        ' si no trae información tabs genera error
        If dtt_tabs.Rows.Count > 0 Then
            ' Only the first matching form row is used.
            idFuncionalidad = dtt_tabs.Rows(0).Item("id")

            ' obtiene tabs asociados a la funcionalidad principal
            dtt_tabs = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & TipoGuiFuncionalidad.Tabs & " and id_funcionalidad=" & idFuncionalidad, "orden", "", "")
            ' When no form row matches, m_mvw and m_obj_formulario stay unset, and later calls
            ' depend on them.
            m_mvw = New MultiView

            For Each dtr_tab As DataRow In dtt_tabs.Rows
                vw_view = New View
                ' The "svw_" prefix is what s_mostrarTab adds and s_seleccionarItemGrilla strips.
                vw_view.ID = "svw_" & dtr_tab.Item("nombreControl")

                tbl_elementoPadre = New Table

                tbl_elementoPadre.CellPadding = 0
                tbl_elementoPadre.CellSpacing = 0
                tbl_elementoPadre.Width = Unit.Percentage(100)

                tbr_elementoPadre = New TableRow
                tbc_elementoPadre = New TableCell
                tbc_elementoPadre.ColumnSpan = 3
                tbc_elementoPadre.CssClass = "tbl_marcoFormulario"

                ' Every tab except the one named like the page loads a general control; the
                ' matching one is the main form, loaded from the layout-specific folder.
                If dtr_tab.Item("nombreControl") <> m_str_tabla Then
                    ' control normal
                    str_nombreControl = CStr(dtr_tab.Item("nombreControl"))
                    Ctl_contenedor = LoadControl("~/controles/gen/" & str_nombreControl & ".ascx")
                Else
                    ' formulario
                    str_nombreControl = m_str_tabla
                    ' Same preference test as Page_PreInit: "1" or empty selects the vertical
                    ' form, any other value the horizontal one.
                    If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                        Ctl_contenedor = LoadControl("~/controles/formsH/" & str_nombreControl & ".ascx")
                    Else
                        Ctl_contenedor = LoadControl("~/controles/formsV/" & str_nombreControl & ".ascx")
                    End If

                    ' asocia el objeto formulario
                    m_obj_formulario = Ctl_contenedor
                    ' When the form raises ActualizaGrilla after a search or a save,
                    ' s_enlazarGrilla rebinds the grid with the command it sends.
                    AddHandler DirectCast(Ctl_contenedor, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                End If

                ' The control ID equals the tab name, which is what s_mostrarTab passes to
                ' FindControl.
                Ctl_contenedor.ID = str_nombreControl
                tbc_elementoPadre.Controls.Add(Ctl_contenedor)
                tbr_elementoPadre.Controls.Add(tbc_elementoPadre)
                tbl_elementoPadre.Controls.Add(tbr_elementoPadre)

                ' Footer row of three cells: left cap image, a stretching middle cell and right
                ' cap image.
                tbr_elementoPadre = New TableRow
                tbc_elementoPadre = New TableCell
                imgFondo = New Image
                imgFondo.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                tbc_elementoPadre.Controls.Add(imgFondo)
                tbc_elementoPadre.HorizontalAlign = HorizontalAlign.Left
                tbr_elementoPadre.Controls.Add(tbc_elementoPadre)

                tbc_elementoPadre = New TableCell
                tbc_elementoPadre.CssClass = "td_pieFormulario"
                tbc_elementoPadre.Width = Unit.Percentage(100)
                tbr_elementoPadre.Controls.Add(tbc_elementoPadre)

                tbc_elementoPadre = New TableCell
                imgFondo = New Image
                imgFondo.ImageUrl = "../../images/interfaz/pieFormDer.png"
                tbc_elementoPadre.Controls.Add(imgFondo)
                tbc_elementoPadre.HorizontalAlign = HorizontalAlign.Right
                tbr_elementoPadre.Controls.Add(tbc_elementoPadre)
                tbl_elementoPadre.Controls.Add(tbr_elementoPadre)

                vw_view.Controls.Add(tbl_elementoPadre)
                m_mvw.Views.Add(vw_view)

                int_index = int_index + 1
            Next

            ' The first tab in "orden" starts active.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If

    End Sub

    ''' <summary>
    ''' Picks the filter from the command, refreshes the export link, sets the total count, binds a
    ''' page of rows, then selects a row or refreshes the info panel.
    ''' </summary>
    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As EventArgs)

        Dim dtt_dtGrilla As DataTable
        Dim str_filtro As String = ""

        ' obtiene el filtro dependiendo de lo que se esté realizando en el formulario
        If Not e Is Nothing AndAlso TypeOf e Is CommandEventArgs Then
            ' Command names are compared in lower case; a CommandEventArgs with any other name
            ' leaves the filter empty.
            If DirectCast(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                str_filtro = DirectCast(e, CommandEventArgs).CommandArgument
            ElseIf DirectCast(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                ' After a save the current filter is kept and the saved record is selected.
                str_filtro = griPrincipal.a_str_filtro
                ' With the default or fechaModificacion sort, the just-saved record is the most
                ' recently modified, so it sits at index 0 of the newest-first results.
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If
                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
            End If
        Else
            ' se debe actualizar la grilla sin modificar el filtro actual, por ejemplo al eliminar, cancelar, etc
            str_filtro = griPrincipal.a_str_filtro
        End If
        ' Keeps later string calls and the queries from receiving Nothing.
        If str_filtro Is Nothing Then : str_filtro = "" : End If

        ' The filter is registered with its quote patterns replaced by markers, and the export
        ' page receives the returned value in the f parameter, not the raw filter.
        DirectCast(imbExportar, ImageButton).OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" &
            web.f_str_registrarFiltro(str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"
        DirectCast(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

        ' The first query only counts rows under the filter for the current company, so the grid
        ' can page.
        dtt_dtGrilla = capadatos.samm_datos.gen_moneda.f_dttgen_monedas(str_filtro, "1", "count(*) as cuenta", f_str_empresaActual("gen_moneda"))
        griPrincipal.s_establecerCantidadTotalRegistros(dtt_dtGrilla.Rows(0).Item("cuenta"))

        ' The second query fetches the page of rows, newest modification first; the company filter
        ' is applied only for multi-company tables.
        dtt_dtGrilla = capadatos.samm_datos.gen_moneda.f_dttgen_monedas(str_filtro, " fechaModificacion DESC ", samm_logica.Aplicacion.f_str_topBusquedas(str_filtro, griPrincipal.s_obtenerNumeroRegistros) & f_str_columnasGrilla("gen_moneda", False, True, False), IIf(f_bol_tablaMultiempresa("gen_moneda"), f_str_empresaActual(), ""))
        griPrincipal.a_str_filtro = str_filtro

        griPrincipal.s_enlazar(dtt_dtGrilla, False)

        ' si el query trajo solo un registro lo selecciona
        If dtt_dtGrilla.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> enu_estadoFormulario.Crear Then
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", dtt_dtGrilla.Rows(0).Item("id")))
        Else
            s_llenarInformacion()
        End If

    End Sub

    ''' <summary>
    ''' Clears the selection on the page, the grid and the form, shows the main form tab, and
    ''' disables the tab links, the delete button and the toolbar.
    ''' </summary>
    Public Sub s_estadoInicial()
        a_int_idRegistroSeleccionado = 0
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0

        ' On postbacks the form keeps whatever state the caller set, which lets Nuevo and Duplicar
        ' choose their state around this reset.
        If Not IsPostBack Then
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscar
        End If

        ' Rebinds the main form with id 0.
        s_mostrarTab(m_str_tabla)
        Tabs.s_inhabilitarLinks()
        DirectCast(imbEliminar, ImageButton).Enabled = False
        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)
        s_removerSeleccionGrilla(griPrincipal)
    End Sub

    ''' <summary>
    ''' Metodo responsable por acciones de la barra de herramientas.
    ''' </summary>
    ''' <param name="p_str_comando">Texto identificador del comando efectuado.</param>
    Private Sub s_accionBarra(ByVal p_str_comando As String)

        ' The language is the first three characters of the second-to-last URL segment; for
        ' /app/esp/x.aspx the segments end "esp/" and "x.aspx", giving "esp".
        Dim str_idioma As String = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        Dim rmg_recursos As New System.Resources.ResourceManager("Resources.res_etiquetas_" & str_idioma, System.Reflection.Assembly.Load("App_GlobalResources"))
        ' The second pipe field names both the label resource and the control file, so "x|abc"
        ' opens "esp/abc.ascx" with the title from key abc.
        popup.a_str_titulo = rmg_recursos.GetString(p_str_comando.Split("|")(1))
        popup.a_str_control = str_idioma & "/" & p_str_comando.Split("|")(1) & ".ascx"
        popup.a_bol_visible = True
    End Sub

    ''' <summary>
    ''' Procesa evento click boton aceptar del popup
    ''' </summary>
    ''' <param name="sender">Objeto que hace el llamado al evento</param>
    ''' <param name="e">Parámetros del evento</param>
    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As EventArgs) Handles popupInterno.aceptar

        ' The detail update panel is refreshed for any popup acceptance, not only for deletions.
        If Not e Is Nothing Then
            If DirectCast(e, CommandEventArgs).CommandName = "aceptarConfirmar" Then
                ' Matches the first field of the parameter built in imbEliminar_Click.
                If DirectCast(e, CommandEventArgs).CommandArgument = "eliminar" Then
                    Dim str_resultado As String = ""
                    Dim obj_tabla As New capadatos.samm_datos.gen_moneda(f_int_usuarioActual)
                    obj_tabla.a_int_id = a_int_idRegistroSeleccionado
                    ' Deletion only marks the record inactive through f_strActivar; the row is not
                    ' removed.
                    obj_tabla.a_bol_active = False
                    str_resultado = obj_tabla.f_strActivar(Nothing)
                    ' A non-empty result is an error message and is raised as an exception.
                    If str_resultado <> "" Then
                        Throw New Exception(str_resultado)
                    Else
                        ' The grid is rebound with its current filter before the reset, so the
                        ' inactive row drops out of the results.
                        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscar
                        s_enlazarGrilla(Nothing, Nothing)
                        s_estadoInicial()
                    End If

                End If
            End If
            ' Sends the detail area in the partial postback after the popup closes.
            DirectCast(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
        End If

    End Sub

    ''' <summary>
    ''' Habilita controles en el formulario que se hayan pasado en la URL como parámetros
    ''' </summary>
    Private Sub s_parametrosURL()
        ' iniciar en estado crear
        If Request.QueryString("nuevo") = "1" Then
            ' Runs with Nothing arguments; the handler does not read them.
            imbNuevo_Click(Nothing, Nothing)
        End If
        ' Preselects the record and narrows the grid to it with the filter "id=" plus the id, so
        ' for id=5 the filter is "id=5".
        If Request.QueryString("id") <> "" Then
            a_int_idRegistroSeleccionado = Request.QueryString("id")
            griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")
            ' Replaces any earlier grid filter, so the qry filter below is appended after it.
            griPrincipal.a_str_filtro = "id=" & a_int_idRegistroSeleccionado
            griPrincipal.a_int_indiceSeleccionado = 0
            s_mostrarTab(m_str_tabla)
        End If
        ' The qry value is resolved to a registered filter and joined with " and "; with id=5 and
        ' a resolved filter f, the result is "id=5 and f".
        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
            If griPrincipal.a_str_filtro <> "" Then
                griPrincipal.a_str_filtro &= " and "
            End If
            griPrincipal.a_str_filtro &= web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If
    End Sub

    ''' <summary>
    ''' Sets the duplicate state before the reset, which on postbacks keeps it, then clears the
    ''' selection so the form acts on its duplicate state without a selected record.
    ''' </summary>
    Protected Sub imbDuplicar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles imbDuplicar.Click
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Duplicar
        s_estadoInicial()
        m_obj_formulario.Focus()
        s_llenarInformacion()
    End Sub

#End Region

End Class
End Namespace
