' Code-behind for the web page that lists, searches, creates, duplicates and soft-deletes
' cat_marca records. On every request Page_PreInit picks a vertical or horizontal master page from
' a stored preference, and Page_Init derives the table name from the URL and builds one MultiView
' tab per configured functionality, including the main edit form. Page_Load applies permissions,
' and on the first request it reads URL parameters and binds the grid. The selected record id is
' kept in ViewState and passed to each tab's s_enlazar, the info panel and the toolbar.
' s_estadoInicial, s_enlazarGrilla and s_seleccionarItemGrilla move the page between the "nothing
' selected" and "record selected" states.
Imports capadatos.samm_datos
Imports System.Web.UI
Imports samm_logica
Imports samm_logica.Aplicacion
Imports System.Web
Imports System.Reflection
Imports system
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace samm_web
Public Class frm_cat_marca
    Inherits FormularioASPX
    ''' <summary>
    ''' Rebuilt on every request by s_crearViews. It stays Nothing when no functionality rows match
    ''' the table name.
    ''' </summary>
    Private m_mvw As MultiView
    ''' <summary>
    ''' The main form loaded in s_crearViews. Its ActualizaGrilla event is wired to s_enlazarGrilla,
    ''' and its state (Buscar, Nuevo, Duplicar) drives the button handlers.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    ''' <summary>
    ''' Name of the page's file without ".aspx". It is used as the security key, the form control
    ''' name and the table name in links and popups.
    ''' </summary>
    Private m_str_tabla As String

    ''' <summary>
    ''' Set on each load by s_inicializarBotones and read when a grid row is selected, to decide
    ''' whether the delete button can be enabled.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean

    ''' <summary>
    ''' Survives postbacks through ViewState. 0 means no record is selected.
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            ' When the key is not yet set, CInt(Nothing) gives 0, so a fresh page starts with no
            ' selection.
            Return CInt(ViewState("a_int_idRegistroSeleccionado"))
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property
#Region "Eventos Page"
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Init
        ' Takes the last path segment and drops ".aspx" and what follows. For example,
        ' "/a/b/cat_marca.aspx" gives "cat_marca". Request.Path excludes the query string.
        Me.m_str_tabla = Split(Me.Request.Path.Split("/"c)(Me.Request.Path.Split("/"c).Length - 1), ".aspx")(0)
        ' Dynamic views must be recreated on every request, before Load, so that their view state
        ' and events are restored.
        s_inicializarControles()
        Me.popup = Me.popupInterno
    End Sub
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Me.s_inicializarBotones()
        ' The URL parameters are applied before the first grid bind, so a filter set from "id" or
        ' "qry" is used by s_enlazarGrilla, which reads the grid's stored filter when its argument
        ' is Nothing.
        If Not Me.IsPostBack Then
            Me.s_parametrosURL()
            Me.s_enlazarGrilla(sender, Nothing)
            ' Selects the record named in the URL after binding, so the tabs, toolbar and delete
            ' button reflect it.
            If Me.Request.QueryString("id") <> "" Then
                Me.s_seleccionarItemGrilla(Me, New CommandEventArgs("", Me.Request.QueryString("id")))
            End If
        End If
    End Sub
#End Region
#Region "Eventos Controles"
    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As EventArgs) Handles barraHerramientas.AccionBarra
        ' The toolbar passes a pipe-delimited command in CommandArgument; s_accionBarra uses its
        ' second part.
        Me.s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
    End Sub
    Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles imbBuscar.Click
        ' Works in two steps. If the form is already in Buscar state, the filter it builds is
        ' applied to the grid. Otherwise the first click only switches the form to Buscar and
        ' clears the selection.
        If Me.m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscar Then
            Me.s_estadoInicial()
            Me.s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))
            Me.m_obj_formulario.Focus()
        Else
            Me.m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscar
            Me.a_int_idRegistroSeleccionado = 0
            Me.s_llenarInformacion()
            Me.s_estadoInicial()
        End If
    End Sub

    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles imbNuevo.Click
        ' Resets first, because on a postback s_estadoInicial leaves the form state alone, so the
        ' Nuevo state set next is kept.
        Me.s_estadoInicial()
        Me.m_obj_formulario.Focus()
        Me.m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Nuevo
        Me.s_llenarInformacion()
    End Sub

    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles imbEliminar.Click
        Me.popupInterno.a_str_titulo = Resources.res_controles.eliminar
        Me.popupInterno.a_str_control = ""
        Me.popupInterno.a_bol_mostrarSAMM = True
        ' The parameter has the form "eliminar|message|table|id". The actual deletion happens in
        ' popup_aceptar, which reads the id from ViewState rather than from this string.
        Me.popupInterno.a_str_parametro = "eliminar|" & Resources.res_mensajes.confirmarEliminacion & "|" & Me.m_str_tabla & "|" & Me.a_int_idRegistroSeleccionado
        Me.popupInterno.a_bol_visible = True
        ' Refreshes the master's upp_barra UpdatePanel so the now-visible popup is sent back in
        ' the partial postback.
        CType(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub
    Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        Dim l_cok As HttpCookie

        ' When f_bol_formularioHorizontal returns true, the cookie is set to "1", which
        ' Page_PreInit maps to the vertical master page. Otherwise "0" maps to the horizontal one,
        ' so each click flips the layout.
        If f_bol_formularioHorizontal() Then
            l_cok = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            l_cok = New HttpCookie("samm_disposicionPantalla", "0")
        End If
        l_cok.Expires = Date.Now.AddYears(100)
        Me.Response.Cookies.Add(l_cok)
        ' A full redirect is needed because the master page can only be changed in PreInit of a
        ' new request.
        Me.Response.Redirect(Me.Request.RawUrl)
    End Sub
#End Region
#Region "Eventos Master"
    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As EventArgs) Handles Me.PreInit
        ' An empty preference and "1" both choose the vertical layout; any other value chooses the
        ' horizontal one. s_crearViews follows the same rule when choosing formsH or formsV.
        If f_str_leerPreferencia("samm_disposicionPantalla") <> "" Then
            If f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
            Else
                MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
            End If
        Else
            MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub
#End Region
#Region "Eventos Formulario"

    ''' <summary>
    ''' Tab-click handler. The tab's control name arrives in CommandArgument and is forwarded to the
    ''' string overload.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As EventArgs)
        Me.s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub
#End Region
#Region "Eventos Grilla"
    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As EventArgs)
        ' CInt throws if the argument is not numeric. Callers pass grid ids, the URL id or the
        ' saved form's id.
        Me.a_int_idRegistroSeleccionado = CInt(CType(e, CommandEventArgs).CommandArgument)
        ' Gives the toolbar's files link the table and record id, so attachments open for this
        ' record.
        Me.barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & Me.m_str_tabla & "&id=" & Me.a_int_idRegistroSeleccionado
        Me.barraHerramientas.a_bln_inhabilitarTodos = False
        Me.barraHerramientas.s_enlazar(True)
        ' Strips the "svw_" prefix from the active view's ID, so "svw_cat_marca" becomes
        ' "cat_marca". The current tab is then rebound with the new id.
        Me.s_mostrarTab(Microsoft.VisualBasic.Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
        Me.s_llenarInformacion()
        Me.m_obj_formulario.Focus()
        Me.Tabs.s_habilitarLinks(Me.a_int_idRegistroSeleccionado)

        If Me.m_bln_puedeEliminar Then
            ' A record that f_bln_registroPorDefecto flags cannot be deleted even with permission.
            ' A missing uid is passed as "", because IIf evaluates both branches.
            Me.imbEliminar.Enabled = Not f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
            Me.imbEliminar.Enabled = False
        End If
    End Sub
    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As EventArgs) Handles griPrincipal.Ordenar
        ' Sorting or paging changes which row sits at each index, so the selection is cleared.
        Me.s_estadoInicial()
    End Sub
    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As EventArgs) Handles griPrincipal.Paginar
        Me.s_estadoInicial()
    End Sub
#End Region
#Region "Metodos"
    Public Sub s_inicializarBotones()
        ' Permissions are loaded for the current role and checked per action, using the table name
        ' as the key.
        Dim l_obj_seguridad As New samm_logica.Seguridad

        l_obj_seguridad.s_setPermisos(f_str_rolActual)
        Me.m_bln_puedeEliminar = l_obj_seguridad.f_bln_tienePermiso(Me.m_str_tabla, "eliminar")
        Me.imbImprimir.Enabled = l_obj_seguridad.f_bln_tienePermiso(Me.m_str_tabla, "imprimir")
        Me.imbExportar.Enabled = l_obj_seguridad.f_bln_tienePermiso(Me.m_str_tabla, "exportar")
        Me.imbDuplicar.ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        Me.imbBuscar.Enabled = l_obj_seguridad.f_bln_tienePermiso(Me.m_str_tabla, "buscar")

        Me.m_obj_formulario.a_bln_puedeBuscar = Me.imbBuscar.Enabled

        ' Set only on the first request. ImageButton.OnClientClick is kept through view state
        ' afterwards.
        If Not Me.IsPostBack Then Me.imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"
        ' For a leaf company, the create, share and duplicate buttons follow permissions.
        ' Otherwise, if cat_marca is a multi-company table, create and duplicate are disabled. In
        ' any other case, permissions apply.
        If f_bln_empresaActualEsHoja() Then
            Me.imbNuevo.Enabled = l_obj_seguridad.f_bln_tienePermiso(Me.m_str_tabla, "crear")
            Me.imbCompartir.Enabled = l_obj_seguridad.f_bln_tienePermiso(Me.m_str_tabla, "compartir")
            Me.imbDuplicar.Enabled = l_obj_seguridad.f_bln_tienePermiso(Me.m_str_tabla, "duplicar")
        ElseIf f_bol_tablaMultiempresa("cat_marca") Then
            Me.imbNuevo.Enabled = False
            Me.imbDuplicar.Enabled = False
        Else
            Me.imbNuevo.Enabled = l_obj_seguridad.f_bln_tienePermiso(Me.m_str_tabla, "crear")
            Me.imbCompartir.Enabled = l_obj_seguridad.f_bln_tienePermiso(Me.m_str_tabla, "compartir")
            Me.imbDuplicar.Enabled = l_obj_seguridad.f_bln_tienePermiso(Me.m_str_tabla, "duplicar")
        End If
        ' The form's own create flag mirrors the final state of the New button, so both agree.
        Me.m_obj_formulario.a_bln_puedeCrear = Me.imbNuevo.Enabled
        Me.imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"
        Me.m_obj_formulario.a_bln_puedeEditar = l_obj_seguridad.f_bln_tienePermiso(Me.m_str_tabla, "editar")
        If f_bol_formularioHorizontal() Then
            Me.imbGirar.ImageUrl = "~/images/botones/girarV.gif"
        Else
            Me.imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        End If

        ' Opens help for the page's file name, such as "cat_marca.aspx". The split on "?" removes
        ' any query part.
        Me.imbAyuda.OnClientClick = "window.open('" & f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & Me.Request.Path.Split("/"c)(Me.Request.Path.Split("/"c).Length - 1).Split("?"c)(0) & " ','_blank','');return false;"
        Me.imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"
    End Sub
    Public Sub s_inicializarControles()
        ' Views must exist before the MultiView is added to the master's cph_general placeholder
        ' and before s_estadoInicial shows the main tab.
        Me.s_crearViews()
        Me.s_llenarInformacion()
        Me.Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)
        Me.Tabs.s_enlazar()
        Me.barraHerramientas.s_enlazar(False)
        ' On postbacks the selection and form state come from view state instead of being reset.
        If Not Me.IsPostBack Then Me.s_estadoInicial()
    End Sub
    Public Sub s_llenarInformacion()
        ' The info panel receives the record table rendered as plain HTML, plus the table name and
        ' id so it can choose its own content.
        Me.infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(Me.f_tbl_Informacion, False)
        Me.infPrincipal.a_str_tabla = Me.m_str_tabla
        Me.infPrincipal.a_int_id = Me.a_int_idRegistroSeleccionado
        Me.infPrincipal.s_eligeTabla()
    End Sub
    ''' <summary>
    ''' Builds a one-row, one-cell table of label/value pairs for marca and marca_codigo. The record
    ''' is loaded with the current selected id and user.
    ''' </summary>
    Public Function f_tbl_Informacion() As Table
        Dim l_tbl_informacion As New Table
        Dim l_tbr_informacion As New TableRow
        Dim l_tbl_celda As TableCell
        Dim l_lbl_informacion As Label
        Dim l_lbl_etiqueta As Label
        Dim l_obj_cat_marca As New capadatos.samm_datos.cat_marca(Me.a_int_idRegistroSeleccionado, f_int_usuarioActual)
        '<campos>

        l_tbl_celda = New TableCell
        ' Each field is written as a label, a line break, then the value, and a line break
        ' separates consecutive fields.
        l_tbl_celda.Controls.Add(New LiteralControl("<br/>"))
        l_lbl_informacion = New Label()
        l_lbl_etiqueta = New Label()

        l_lbl_informacion.CssClass = "lbl_textoInformacion"
        l_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
        l_lbl_etiqueta.Text = Resources.res_metadata.cat_marca_marca & ": "
        l_lbl_informacion.Text = l_obj_cat_marca.a_str_marca
        l_tbl_celda.Controls.Add(l_lbl_etiqueta)
        l_tbl_celda.Controls.Add(New LiteralControl("<br/>"))
        l_tbl_celda.Controls.Add(l_lbl_informacion)
        l_tbl_celda.Controls.Add(New LiteralControl("<br/>"))
        l_lbl_informacion = New Label()
        l_lbl_etiqueta = New Label()

        l_lbl_informacion.CssClass = "lbl_textoInformacion"
        l_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
        l_lbl_etiqueta.Text = Resources.res_metadata.cat_marca_marca_codigo & ": "
        l_lbl_informacion.Text = l_obj_cat_marca.a_str_marca_codigo
        l_tbl_celda.Controls.Add(l_lbl_etiqueta)
        l_tbl_celda.Controls.Add(New LiteralControl("<br/>"))
        l_tbl_celda.Controls.Add(l_lbl_informacion)

        '</campos>
        l_tbr_informacion.Controls.Add(l_tbl_celda)
        l_tbl_informacion.Controls.Add(l_tbr_informacion)
        Return l_tbl_informacion
    End Function
    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
        ' Relies on the naming set in s_crearViews: each view is "svw_" plus the control name, and
        ' the control inside it has that name as its ID.
        Me.m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))
        Dim l_obj_control As Object = Me.m_mvw.Controls(Me.m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        ' Every tab control is expected to expose s_enlazar(Integer). It is called by reflection,
        ' so controls of different types can be bound the same way.
        Dim l_met_metodo As MethodInfo = l_obj_control.GetType().GetMethod("s_enlazar")
        Try
            l_met_metodo.Invoke(l_obj_control, New Object() {Me.a_int_idRegistroSeleccionado})
        Catch ex As Exception
            ' Invoke wraps errors thrown inside s_enlazar. The inner exception, when present,
            ' supplies both the message and the inner cause of the new exception.
            Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try
    End Sub
    Public Sub s_crearViews()
        Dim l_mvw_view As View
        Dim l_int_idFuncionalidad As Integer
        ' Finds the type-3 functionality whose nombreControl is this table. Single quotes are
        ' doubled so the name stays a valid string literal in the filter.
        Dim l_dtt_funciones As Data.DataTable = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 3 & " and nombreControl='" & Me.m_str_tabla.Replace("'", "''") & "'", "", "", "")
        Dim l_str_nombreControl As String
        Dim l_ctr_kontrol As Control
        Dim l_tbl_tabla As Table
        Dim l_tbr_fila As TableRow
        Dim l_tbc_celda As TableCell
        Dim l_int_cantidad As Integer = 0
        Dim l_img_imagen As Image

        If l_dtt_funciones.Rows.Count > 0 Then
            l_int_idFuncionalidad = CType(l_dtt_funciones.Rows(0).Item("id"), Integer)
            ' The type-1 functionalities under it, ordered by "orden", become the tabs. The first
            ' one becomes the active view below.
            l_dtt_funciones = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 1 & " and id_funcionalidad=" & l_int_idFuncionalidad, "orden", "", "")
            Me.m_mvw = New MultiView
            For Each l_dtr_tabla As DataRow In l_dtt_funciones.Rows
                l_mvw_view = New View
                l_mvw_view.ID = "svw_" & l_dtr_tabla.Item("nombreControl")
                l_tbl_tabla = New Table
                l_tbl_tabla.CellPadding = 0
                l_tbl_tabla.CellSpacing = 0
                l_tbl_tabla.Width = New Unit(100, UnitType.Percentage)
                l_tbr_fila = New TableRow
                l_tbc_celda = New TableCell
                ' Spans the three cells of the footer row built below.
                l_tbc_celda.ColumnSpan = 3
                l_tbc_celda.CssClass = "tbl_marcoFormulario"

                ' Every tab other than the main form is loaded from ~/controles/cat/. The main
                ' form comes from formsH or formsV to match the layout that PreInit chose.
                If l_dtr_tabla.Item("nombreControl") <> Me.m_str_tabla Then
                    l_str_nombreControl = CType(l_dtr_tabla.Item("nombreControl"), String)
                    l_ctr_kontrol = DirectCast(Me.LoadControl("~/controles/cat/" & l_str_nombreControl & ".ascx"), Control)
                Else
                    l_str_nombreControl = Me.m_str_tabla
                    If f_str_leerPreferencia("samm_disposicionPantalla") <> "" Then
                        If f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                            l_ctr_kontrol = DirectCast(Me.LoadControl("~/controles/formsH/" & l_str_nombreControl & ".ascx"), Control)
                        Else
                            l_ctr_kontrol = DirectCast(Me.LoadControl("~/controles/formsV/" & l_str_nombreControl & ".ascx"), Control)
                        End If
                    Else
                        l_ctr_kontrol = DirectCast(Me.LoadControl("~/controles/formsV/" & l_str_nombreControl & ".ascx"), Control)
                    End If

                    Me.m_obj_formulario = DirectCast(l_ctr_kontrol, formularioASCX)
                    ' Saving in the form raises ActualizaGrilla, which reaches s_enlazarGrilla
                    ' with a "guardarregistro" or "actualizagrilla" command.
                    AddHandler DirectCast(l_ctr_kontrol, formularioASCX).ActualizaGrilla, AddressOf Me.s_enlazarGrilla
                End If
                ' The ID must equal nombreControl, because s_mostrarTab finds the control by that
                ' name.
                l_ctr_kontrol.ID = l_str_nombreControl
                l_tbc_celda.Controls.Add(l_ctr_kontrol)
                l_tbr_fila.Controls.Add(l_tbc_celda)
                l_tbl_tabla.Controls.Add(l_tbr_fila)
                '-- FOOTER
                l_tbr_fila = New TableRow
                l_tbc_celda = New TableCell
                l_img_imagen = New Image
                ' The footer has a left image, a stretching middle cell and a right image, with
                ' the outer cells fixed at 8 pixels.
                l_img_imagen.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                l_tbc_celda.Controls.Add(l_img_imagen)
                l_tbc_celda.HorizontalAlign = HorizontalAlign.Left
                l_tbc_celda.Width = New Unit(8, UnitType.Pixel)
                l_tbr_fila.Controls.Add(l_tbc_celda)

                l_tbc_celda = New TableCell
                l_tbc_celda.CssClass = "td_pieFormulario"
                l_tbr_fila.Controls.Add(l_tbc_celda)

                l_tbc_celda = New TableCell
                l_img_imagen = New Image
                l_img_imagen.ImageUrl = "../../images/interfaz/pieFormDer.png"
                l_tbc_celda.Controls.Add(l_img_imagen)
                l_tbc_celda.HorizontalAlign = HorizontalAlign.Right
                l_tbc_celda.Width = New Unit(8, UnitType.Pixel)
                l_tbr_fila.Controls.Add(l_tbc_celda)
                l_tbl_tabla.Controls.Add(l_tbr_fila)
                l_mvw_view.Controls.Add(l_tbl_tabla)
                Me.m_mvw.Views.Add(l_mvw_view)
                l_int_cantidad = l_int_cantidad + 1
            Next

            Me.m_mvw.ActiveViewIndex = 0
            Me.m_mvw.ID = "mvw_secciones"
        End If
    End Sub
    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As EventArgs)
        Dim l_str_filtro As String = ""
        Dim l_dtt_informacion As DataTable

        ' Chooses the filter. "actualizagrilla" uses the filter carried in the argument,
        ' "guardarregistro" keeps the grid's current filter, and anything else, including Nothing,
        ' also uses the grid's stored filter.
        If Not e Is Nothing AndAlso TypeOf e Is CommandEventArgs Then
            If CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                l_str_filtro = CType(e, CommandEventArgs).CommandArgument
            ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                l_str_filtro = Me.griPrincipal.a_str_filtro
                ' Under the default newest-modified-first order, the saved record is the first
                ' row, so index 0 is selected.
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If
                Me.griPrincipal.a_int_valorSeleccionado = Me.m_obj_formulario.a_int_idRegistroSeleccionado
                Me.s_seleccionarItemGrilla(Me, New CommandEventArgs("", Me.m_obj_formulario.a_int_idRegistroSeleccionado))
            End If
        Else
            l_str_filtro = Me.griPrincipal.a_str_filtro
        End If
        ' The stored filter can be Nothing, and it is needed as a string for the export link and
        ' queries below.
        If l_str_filtro Is Nothing Then l_str_filtro = ""
        ' Before the filter is registered for the export page, the quote and percent sequences
        ' shown are replaced by the tokens shown.
        Me.imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & Me.m_str_tabla & "&f=" & web.f_str_registrarFiltro(l_str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"

        CType(Me.Page.Master.FindControl("upp_botones"), UpdatePanel).Update()
        ' The total count uses f_str_empresaActual("cat_marca") as the company argument. The row
        ' query below passes f_str_empresaActual() only when cat_marca is multi-company, and ""
        ' otherwise.
        l_dtt_informacion = capadatos.samm_datos.cat_marca.f_dttcat_marcas(l_str_filtro, "1", "count(*) as cuenta", f_str_empresaActual("cat_marca"))
        Me.griPrincipal.s_establecerCantidadTotalRegistros(CInt(l_dtt_informacion.Rows(0).Item("cuenta")))
        ' Fetches the top rows that f_str_topBusquedas returns for the grid's page size, with the
        ' configured grid columns, newest modification first.
        l_dtt_informacion = capadatos.samm_datos.cat_marca.f_dttcat_marcas(l_str_filtro, " fechaModificacion DESC ", f_str_topBusquedas(l_str_filtro, Me.griPrincipal.s_obtenerNumeroRegistros) & f_str_columnasGrilla("cat_marca", False, True, False), IIf(f_bol_tablaMultiempresa("cat_marca"), f_str_empresaActual(), ""))
        Me.griPrincipal.a_str_filtro = l_str_filtro
        Me.griPrincipal.s_enlazar(l_dtt_informacion, False)
        ' A single result is selected automatically unless a new record is being entered. For
        ' example, a URL with id=5 yields one row and opens it.
        If l_dtt_informacion.Rows.Count = 1 And Me.m_obj_formulario.a_enu_estadoFormulario <> enu_estadoFormulario.Nuevo Then
            Me.griPrincipal.a_int_indiceSeleccionado = 0
            Me.s_seleccionarItemGrilla(Me.griPrincipal, New CommandEventArgs("seleccion", l_dtt_informacion.Rows(0).Item("id")))
        Else
            Me.s_llenarInformacion()
        End If
    End Sub
    Public Sub s_estadoInicial()
        Me.a_int_idRegistroSeleccionado = 0
        ' -1 means no grid row is highlighted, matching the selected id of 0.
        Me.griPrincipal.a_int_indiceSeleccionado = -1
        Me.griPrincipal.a_int_valorSeleccionado = 0
        Me.m_obj_formulario.a_int_idRegistroSeleccionado = 0
        If Not Me.IsPostBack Then
            ' Only the first request forces Buscar. On postbacks the callers set the form state
            ' before or after calling this.
            Me.m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscar
        End If
        ' Rebinds the main form tab with id 0 and disables the other tabs, because they need a
        ' selected record.
        Me.s_mostrarTab(Me.m_str_tabla)
        Me.Tabs.s_inhabilitarLinks()
        Me.imbEliminar.Enabled = False
        Me.barraHerramientas.a_bln_inhabilitarTodos = True
        Me.barraHerramientas.s_enlazar(False)
        Me.s_removerSeleccionGrilla(Me.griPrincipal)
    End Sub
    Private Sub s_accionBarra(ByVal p_str_comando As String)
        Dim l_str_cultura As String
        Dim l_lrm_recurso As System.Resources.ResourceManager
        Dim l_str_encabezado As String

        ' The culture code is the first three characters of the second-to-last URL segment. For
        ' example, segments ending "abc/", "page.aspx" give "abc".
        l_str_cultura = Me.Request.Url.Segments(Me.Request.Url.Segments.Length - 2).Substring(0, 3)
        l_lrm_recurso = New System.Resources.ResourceManager("Resources.res_etiquetas_" & l_str_cultura, System.Reflection.Assembly.Load("App_GlobalResources"))
        ' The part after the first pipe is both the resource key for the popup title and the
        ' user-control name, so "x|key" loads "<culture>/key.ascx".
        l_str_encabezado = l_lrm_recurso.GetString(p_str_comando.Split("|"c)(1))
        Me.popup.a_str_titulo = l_str_encabezado
        Me.popup.a_str_control = l_str_cultura & "/" & p_str_comando.Split("|"c)(1) & ".ascx"
        Me.popup.a_bol_visible = True
    End Sub

    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As System.EventArgs) Handles popupInterno.aceptar
        Dim l_str_resultado As String = ""

        ' Acts only on a confirmed "eliminar" command raised by the popup opened in
        ' imbEliminar_Click.
        If e IsNot Nothing AndAlso CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandName = "aceptarConfirmar" Then
            If CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument = "eliminar" Then
                Dim l_obj_cat_marca As New capadatos.samm_datos.cat_marca(f_int_usuarioActual)
                l_obj_cat_marca.a_int_id = Me.a_int_idRegistroSeleccionado
                ' Deletion is a deactivation: the record's active flag is set to false and saved
                ' through f_strActivar.
                l_obj_cat_marca.a_bol_active = False
                l_str_resultado = l_obj_cat_marca.f_strActivar(Nothing)
                ' A non-empty result is an error text and stops the flow before the grid is
                ' rebound.
                If l_str_resultado <> "" Then Throw New Exception(l_str_resultado)
                Me.m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscar
                ' Rebinds with the grid's stored filter, then clears the selection. upp_detalle is
                ' refreshed so the detail area no longer shows the removed record.
                Me.s_enlazarGrilla(Nothing, Nothing)
                Me.s_estadoInicial()
                CType(Me.Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
            End If
        End If
    End Sub
    Private Sub s_parametrosURL()
        ' nuevo=1 opens the page directly in the Nuevo state, exactly as if the New button were
        ' clicked.
        If MyClass.Request.QueryString("nuevo") = "1" Then imbNuevo_Click(Nothing, Nothing)
        If MyClass.Request.QueryString("id") <> "" Then
            ' CInt throws if id is not numeric. A valid id restricts the grid to that record and
            ' marks row 0 as selected.
            Me.a_int_idRegistroSeleccionado = CInt(MyClass.Request.QueryString("id"))
            griPrincipal.a_int_valorSeleccionado = CInt(MyClass.Request.QueryString("id"))
            griPrincipal.a_str_filtro = "id=" & MyClass.Request.QueryString("id")
            griPrincipal.a_int_indiceSeleccionado = 0
            Me.s_mostrarTab(Me.m_str_tabla)
        End If
        If web.f_str_filtroRegistrado(MyClass.Request.QueryString("qry")) <> "" Then
            ' A registered filter named by qry is ANDed with any id filter. For example, id=5 plus
            ' a qry filter f gives "id=5 and f".
            If griPrincipal.a_str_filtro <> "" Then griPrincipal.a_str_filtro &= " and "
            griPrincipal.a_str_filtro &= web.f_str_filtroRegistrado(MyClass.Request.QueryString("qry"))
        End If
    End Sub
    Protected Sub imbDuplicar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbDuplicar.Click
        ' The Duplicar state is set before the reset, which on a postback leaves the state
        ' unchanged.
        Me.m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Duplicar
        Me.s_estadoInicial()
        Me.m_obj_formulario.Focus()
        Me.s_llenarInformacion()
    End Sub
#End Region
End Class
End Namespace
