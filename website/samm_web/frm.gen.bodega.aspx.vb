' Runs a list-and-form page for the gen_bodega records: a grid of records, a tabbed detail area
' and a toolbar whose buttons follow the user's permissions. On each request, PreInit picks the
' horizontal or vertical master page from a stored preference. Init then derives the table name
' from the page file name and builds one MultiView tab per configured functionality. Load then
' sets button permissions and, on the first request, applies URL parameters and binds the grid.
' Grid selection, search, new, duplicate and delete all pass through s_estadoInicial,
' s_enlazarGrilla and s_seleccionarItemGrilla, which share the selected id kept in ViewState and
' the main form control held in m_obj_formulario.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_web
Partial Public Class frm_gen_bodega
    Inherits FormularioASPX
    ''' <summary>
    ''' Representa el control de múltiple vista (MultiView) en el que se colocarán los otros controles
    ''' </summary>
    Private m_mvw As MultiView
    ''' <summary>
    ''' Representa al formulario que se cargará en este WebForm
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    ''' <summary>
    ''' El nombre de la tabla a la cuál está ligado este formulario
    ''' </summary>
    Private m_str_tabla As String

    ''' <summary>
    ''' Delete permission for this page. It is recomputed by s_inicializarBotones on every Load and
    ''' read by s_seleccionarItemGrilla to decide whether the delete button may be enabled.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean

    ''' <summary>
    ''' Identificador del registro cargado
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            ' ViewState returns Object, and the implicit conversion turns a missing entry
            ' (Nothing) into 0, so 0 means no record is selected.
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property
#Region "Eventos"
    ''' <summary>
    ''' Ocurre al iniciar la pagina
    ''' </summary>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Init
        ' Keeps the last path segment without its ".aspx" suffix, so a path ending in
        ' "/x/gen_bodega.aspx" gives "gen_bodega". s_crearViews and the permission, export and
        ' popup code all key on this name.
        m_str_tabla = Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0)
        ' Dynamic views and controls are built during Init so they exist before view state and
        ' postback events are processed on later requests.
        s_inicializarControles()
        ' Exposes the inner popup through the base class member that s_accionBarra writes to.
        popup = popupInterno
    End Sub
    ''' <summary>
    ''' Ocurre al cargar la pagina
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' Runs on every request because enabled states and client scripts are recalculated each
        ' time; it needs m_obj_formulario, which s_crearViews assigned during Init.
        s_inicializarBotones()
        If Not Page.IsPostBack Then
            ' URL parameters are applied before the grid is bound, so the "id" and "qry" filters
            ' they set are used by the first binding.
            s_parametrosURL()
            s_enlazarGrilla(sender, Nothing)
            If Request.QueryString("id") <> "" Then
                ' After binding, the record from the URL is selected explicitly, which fills the
                ' detail tabs and enables the toolbar for it.
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
            End If
        End If
    End Sub
    Protected Sub barraHerramientas_AccionBarra(sender As Object, e As EventArgs) Handles barraHerramientas.AccionBarra
        ' The toolbar passes its command as a CommandEventArgs; s_accionBarra reads the second
        ' "|"-separated part of it.
        s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
    End Sub
    Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles imbBuscar.Click
        ' The search button works in two steps. In query mode it applies the filter typed into the
        ' form. Otherwise it first switches the form into query mode and clears the selection.
        If m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Consulta Then
            s_estadoInicial()
            ' The form's filter arrives as an "ActualizaGrilla" command, which s_enlazarGrilla
            ' treats as a replacement filter.
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))
            m_obj_formulario.Focus()
        Else
            m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Consulta
            a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
            s_estadoInicial()
        End If
    End Sub
    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles imbNuevo.Click
        ' s_estadoInicial runs before the state is set to Creando because it only forces Consulta
        ' on the first request and would otherwise reset the new state.
        s_estadoInicial()
        m_obj_formulario.Focus()
        m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Creando
        s_llenarInformacion()
    End Sub
    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles imbEliminar.Click
        With popupInterno
            .a_str_titulo = Resources.res_controles.eliminar
            .a_str_control = ""
            .a_bol_mostrarSAMM = True
            ' The parameter packs action, message, table and id separated by "|". For example, id
            ' 12 gives "eliminar|<message>|gen_bodega|12". popup_aceptar reacts only to the
            ' "eliminar" argument.
            .a_str_parametro = "eliminar|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
            .a_bol_visible = True
        End With
        ' The popup lives in the master's toolbar update panel, so that panel must be refreshed
        ' for a partial postback to show it.
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub
    Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        Dim v_cke As HttpCookie
        ' Writes the opposite layout value ("1" is vertical and any other non-empty value is
        ' horizontal, as read in Page_PreInit). The redirect reloads the page so that PreInit
        ' applies the new master page.
        If f_bol_formularioHorizontal() Then
            v_cke = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            v_cke = New HttpCookie("samm_disposicionPantalla", "0")
        End If
        ' The long expiry keeps the layout choice across browser sessions.
        v_cke.Expires = System.DateTime.Now.AddYears(100)
        Response.Cookies.Add(v_cke)
        Response.Redirect(Request.RawUrl)
    End Sub
#End Region
#Region "Métodos"

    Protected Sub Page_PreInit(sender As Object, e As EventArgs) Handles Me.PreInit
        ' An empty preference or "1" selects the vertical master and any other value selects the
        ' horizontal one. The master page can only be changed in PreInit.
        If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then 'horizontal=0 Vertical=1
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub
    ''' <summary>
    ''' Evento de dar click sobre las pestañas del formulario, hace visible el MultiView seleccionado por su ID
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As EventArgs)
        ' Adapter for tab clicks: the command argument is the bare control name, without the
        ' "svw_" prefix.
        s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub
    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As EventArgs)
        ' Selects a record by the id in the command argument; every selection path funnels through
        ' here.
        a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument
        ' Removes the 4-character "svw_" prefix from the active view's ID, for example
        ' "svw_gen_bodega" becomes "gen_bodega". This rebinds the tab currently shown to the new
        ' id.
        s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
        s_llenarInformacion()
        m_obj_formulario.Focus()
        'controles Barra
        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)
        ' Two link entries separated by "|", each a name followed by a comma and a query string
        ' that carries this table and the selected id.
        barraHerramientas.a_str_parametrosLink = "saldos_ini,t=sal&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado & "|" & "archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)
        'Solo se puede eliminar si tiene permisos y si NO es un valor por defecto
        If m_bln_puedeEliminar Then
            ' The uid is passed as "" when the form has none, so the default-record check always
            ' receives a string.
            CType(imbEliminar, ImageButton).Enabled = Not samm_logica.Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
            CType(imbEliminar, ImageButton).Enabled = False
        End If
    End Sub
    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As EventArgs) Handles griPrincipal.Ordenar
        s_estadoInicial()
    End Sub
    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()
    End Sub
    ''' <summary>
    ''' Habilita los botones de acuerdo a los permisos
    ''' </summary>
    Public Sub s_inicializarBotones()
        Dim v_obj_seguridad As New samm_logica.Seguridad
        ' Every permission below is checked against the page file name without ".aspx", the same
        ' value Page_Init stores in m_str_tabla.
        v_obj_seguridad.s_setPermisos(CInt(f_str_rolActual()))
        m_bln_puedeEliminar = v_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "eliminar")
        imbImprimir.Enabled = v_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "imprimir")
        imbExportar.Enabled = v_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "exportar")
        imbBuscar.Enabled = v_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "buscar")
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled
        ' Set only on the first request; the button's view state carries the script through later
        ' postbacks.
        If Not IsPostBack Then imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"
        ' For a leaf company, create and share follow the permissions. For a non-leaf company, a
        ' multi-company table disables creation and leaves share as it is; otherwise the
        ' permissions decide.
        If f_bln_empresaActualEsHoja() Then
            imbNuevo.Enabled = v_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "crear")
            imbCompartir.Enabled = v_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "compartir")
        Else
            If samm_logica.Aplicacion.f_bol_tablaMultiempresa("gen_bodega") Then
                imbNuevo.Enabled = False
            Else
                imbNuevo.Enabled = v_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "crear")
                imbCompartir.Enabled = v_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "compartir")
            End If
        End If
        With imbDuplicar
            .ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
            .Enabled = v_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "duplicar")
            ' Copies the final state of imbNuevo, so it must come after the company branch above.
            m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled
        End With
        With imbCompartir
            .OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"
            m_obj_formulario.a_bln_puedeEditar = v_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "editar")
        End With
        If f_bol_formularioHorizontal() Then
            CType(imbGirar, Image).ImageUrl = "~/images/botones/girarV.gif"
        Else
            CType(imbGirar, Image).ImageUrl = "~/images/botones/girarH.gif"
        End If
        ' The help link passes the page file name with any query string removed.
        imbAyuda.OnClientClick = "window.open('" & f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1).Split("?"c)(0) & " ','_blank','');return false;"
        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"
    End Sub
    Public Sub s_inicializarControles()
        s_crearViews()
        ' Fills the information panel during Init, while no record is selected yet.
        s_llenarInformacion()
        ' The MultiView is placed into the master page's general content area, so the tabs render
        ' inside the master layout.
        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)
        Tabs.s_enlazar()
        barraHerramientas.s_enlazar(False)
        If Not IsPostBack Then
            ' The initial state is applied only on the first request; on postbacks, selection and
            ' form state come from view state and the event handlers.
            s_estadoInicial()
        End If
    End Sub
    Public Sub s_llenarInformacion()
        ' The information table is built as controls and then flattened to an HTML string for the
        ' infPrincipal panel, which also gets the table and id.
        infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion(), False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()
    End Sub
    Public Function f_tbl_Informacion() As Table
        ' Loads the selected record for the current user. The table has a single cell holding
        ' label/value pairs for the store name and code, separated by line breaks.
        With New capadatos.samm_datos.gen_bodega(Me.a_int_idRegistroSeleccionado, f_int_usuarioActual)
            f_tbl_Informacion = New Table
            Dim v_tbr_fila As TableRow
            Dim v_tbc_Columna As TableCell
            v_tbr_fila = New TableRow
            v_tbc_Columna = New TableCell
            v_tbc_Columna.Controls.Add(New LiteralControl("<br/>"))
            Dim v_lbl_valor As Label
            Dim v_lbl_etiqueta As Label
            v_lbl_valor = New Label
            v_lbl_etiqueta = New Label
            v_lbl_valor.CssClass = "lbl_textoInformacion"
            v_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
            v_lbl_etiqueta.Text = Resources.res_metadata.gen_bodega_bodega & ": "
            v_lbl_valor.Text = .a_str_bodega
            v_tbc_Columna.Controls.Add(v_lbl_etiqueta)
            v_tbc_Columna.Controls.Add(New LiteralControl("<br/>"))
            v_tbc_Columna.Controls.Add(v_lbl_valor)
            v_tbc_Columna.Controls.Add(New LiteralControl("<br/>"))
            v_lbl_valor = New Label
            v_lbl_etiqueta = New Label
            v_lbl_valor.CssClass = "lbl_textoInformacion"
            v_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
            v_lbl_etiqueta.Text = Resources.res_metadata.gen_bodega_bodega_codigo & ": "
            v_lbl_valor.Text = .a_str_bodega_codigo
            v_tbc_Columna.Controls.Add(v_lbl_etiqueta)
            v_tbc_Columna.Controls.Add(New LiteralControl("<br/>"))
            v_tbc_Columna.Controls.Add(v_lbl_valor)
            v_tbr_fila.Controls.Add(v_tbc_Columna)
            f_tbl_Informacion.Controls.Add(v_tbr_fila)
        End With
    End Function
    ''' <summary>
    ''' Oculta todos los MultiView y muestra el que tenga el identificador especificado
    ''' </summary>
    ''' <param name="p_str_nombreControl">Identificador del control que se muestra</param>
    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
        ' View IDs are "svw_" plus the control name, and the control inside carries the bare name,
        ' as built by s_crearViews.
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))
        Dim v_obj_control As Object
        Dim v_met_metodo As System.Reflection.MethodInfo
        v_obj_control = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        ' Each tab control is bound late through its public s_enlazar method, which receives the
        ' selected record id.
        v_met_metodo = v_obj_control.GetType.GetMethod("s_enlazar")
        Try
            v_met_metodo.Invoke(v_obj_control, New Object() {a_int_idRegistroSeleccionado})
        Catch ex As Exception
            ' Reflection wraps the control's exception in TargetInvocationException, so the inner
            ' exception, when present, supplies the message and becomes the cause.
            Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try
    End Sub
    ''' <summary>
    ''' crea los Views que se hayan especificado en la base de datos
    ''' </summary>
    ''' <remarks>Se ejecuta al cargar el formulario</remarks>
    Public Sub s_crearViews()
        Dim v_mvw_view As View
        Dim v_int_idFuncionalidad As Integer
        Dim v_dtt_funcionalidades As DataTable
        Dim v_str_nombreControl As String
        Dim v_con_control As Control
        Dim v_tbl_contenedorView As Table
        Dim v_tbr_fila As TableRow
        Dim v_tbc_columna As TableCell
        ' First looks up the form-type functionality whose control name equals this table; quotes
        ' are doubled because the name is placed inside a SQL string literal.
        v_dtt_funcionalidades = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & enu_funcionalidad.Formulario & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")
        If v_dtt_funcionalidades.Rows.Count > 0 Then
            v_int_idFuncionalidad = v_dtt_funcionalidades.Rows(0).Item("id")
            ' Then loads the tab-type functionalities that belong to that form, ordered by
            ' "orden", which sets the tab order.
            v_dtt_funcionalidades = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & enu_funcionalidad.Pestaña & " and id_funcionalidad=" & v_int_idFuncionalidad, "orden", "", "")
            m_mvw = New MultiView
            Dim v_img_arriba As Image
            For Each dtr_fila As DataRow In v_dtt_funcionalidades.Rows
                v_mvw_view = New View
                v_mvw_view.ID = "svw_" & dtr_fila("nombreControl")
                v_tbl_contenedorView = New Table
                v_tbl_contenedorView.CellPadding = 0
                v_tbl_contenedorView.CellSpacing = 0
                v_tbl_contenedorView.Width = New System.Web.UI.WebControls.Unit(100, UnitType.Percentage)
                v_tbr_fila = New TableRow
                v_tbc_columna = New TableCell
                v_tbc_columna.ColumnSpan = 3
                v_tbc_columna.CssClass = "tbl_marcoFormulario"
                ' Any tab named differently from the table is a general control. The tab named
                ' after the table is the main form, loaded from the horizontal or vertical folder
                ' by the same preference rule as Page_PreInit.
                If dtr_fila("nombreControl") <> m_str_tabla Then
                    v_str_nombreControl = dtr_fila("nombreControl")
                    v_con_control = Me.LoadControl("~/controles/gen/" & v_str_nombreControl & ".ascx")
                Else
                    v_str_nombreControl = m_str_tabla
                    If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then 'horizontal=0 Vertical=1
                        v_con_control = Me.LoadControl("~/controles/formsH/" & v_str_nombreControl & ".ascx")
                    Else
                        v_con_control = Me.LoadControl("~/controles/formsV/" & v_str_nombreControl & ".ascx")
                    End If
                    ' This becomes the form that the rest of the page drives, and its
                    ' ActualizaGrilla event triggers a grid rebind.
                    m_obj_formulario = v_con_control
                    AddHandler CType(v_con_control, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                End If
                ' The ID must equal the control name so that s_mostrarTab can find it with
                ' FindControl.
                v_con_control.ID = v_str_nombreControl
                v_tbc_columna.Controls.Add(v_con_control)
                v_tbr_fila.Controls.Add(v_tbc_columna)
                v_tbl_contenedorView.Controls.Add(v_tbr_fila)
                ' Footer row: an 8-pixel left image, a stretching middle cell and an 8-pixel right
                ' image beneath the control cell, which spans all 3 columns.
                v_tbr_fila = New TableRow
                v_tbc_columna = New TableCell
                v_img_arriba = New Image
                v_img_arriba.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                v_tbc_columna.Controls.Add(v_img_arriba)
                v_tbc_columna.HorizontalAlign = HorizontalAlign.Left
                v_tbc_columna.Width = New Unit(8, UnitType.Pixel)
                v_tbr_fila.Controls.Add(v_tbc_columna)
                v_tbc_columna = New TableCell
                v_tbc_columna.CssClass = "td_pieFormulario"
                v_tbr_fila.Controls.Add(v_tbc_columna)
                v_tbc_columna = New TableCell
                v_img_arriba = New Image
                v_img_arriba.ImageUrl = "../../images/interfaz/pieFormDer.png"
                v_tbc_columna.Controls.Add(v_img_arriba)
                v_tbc_columna.HorizontalAlign = HorizontalAlign.Right
                v_tbc_columna.Width = New Unit(8, UnitType.Pixel)
                v_tbr_fila.Controls.Add(v_tbc_columna)
                v_tbl_contenedorView.Controls.Add(v_tbr_fila)
                v_mvw_view.Controls.Add(v_tbl_contenedorView)
                m_mvw.Views.Add(v_mvw_view)
            Next
            ' The first tab in "orden" is shown by default.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If
    End Sub
    Public Sub s_enlazarGrilla(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim v_dtt_camposGrilla As DataTable
        Dim v_str_filtroCompleto As String = ""
        ' The filter depends on the command. "actualizagrilla" supplies a new filter.
        ' "guardarregistro" keeps the grid's filter and reselects the saved record. Any other
        ' command leaves the filter empty, and no event arguments at all keep the grid's filter.
        If e IsNot Nothing AndAlso TypeOf e Is CommandEventArgs Then
            If CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                v_str_filtroCompleto = CType(e, CommandEventArgs).CommandArgument
            ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                v_str_filtroCompleto = griPrincipal.a_str_filtro
                ' When sorting by fechaModificacion or by nothing, the first row is selected; the
                ' data query below orders by fechaModificacion DESC.
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If
                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
            End If
        Else
            v_str_filtroCompleto = griPrincipal.a_str_filtro
        End If
        If v_str_filtroCompleto Is Nothing Then
            v_str_filtroCompleto = ""
        End If
        ' The replacement order matters: the "'%" and "%'" pairs are replaced before single quotes
        ' so their quotes are not consumed first. For example, "a like '%x%'" becomes "a like
        ' alt_491xalt_492". The escaped filter is registered and its key placed in the export URL.
        imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(v_str_filtroCompleto.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"
        CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()
        ' The first query returns only the total count, for the grid's pager.
        v_dtt_camposGrilla = capadatos.samm_datos.gen_bodega.f_dttgen_bodegas(v_str_filtroCompleto, "1", "count(*) as cuenta", f_str_empresaActual("gen_bodega"))
        griPrincipal.s_establecerCantidadTotalRegistros(v_dtt_camposGrilla.Rows(0).Item("cuenta"))
        ' The second query fetches the rows, limited by the top clause from f_str_topBusquedas and
        ' the grid's configured columns. The company is passed only for a multi-company table.
        v_dtt_camposGrilla = capadatos.samm_datos.gen_bodega.f_dttgen_bodegas(v_str_filtroCompleto, " fechaModificacion DESC ", samm_logica.Aplicacion.f_str_topBusquedas(v_str_filtroCompleto, griPrincipal.s_obtenerNumeroRegistros()) & f_str_columnasGrilla("gen_bodega", False, True, False), IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("gen_bodega"), f_str_empresaActual(), ""))
        griPrincipal.a_str_filtro = v_str_filtroCompleto
        griPrincipal.s_enlazar(v_dtt_camposGrilla, False)
        ' A single result is selected automatically unless a new record is being created, which
        ' avoids overwriting the empty form.
        If v_dtt_camposGrilla.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> samm_logica.enu_estadoFormulario.Creando Then
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", v_dtt_camposGrilla.Rows(0).Item("id")))
        Else
            s_llenarInformacion()
        End If
        CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub
    Public Sub s_estadoInicial()
        ' Clears the selection in the page, the grid and the form together so all three stay
        ' consistent.
        a_int_idRegistroSeleccionado = 0
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0
        ' On postbacks the caller's form state (Creando, Duplicando) is kept; only the first
        ' request forces query mode.
        If Not IsPostBack Then
            m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Consulta
        End If
        ' Returns to the main form tab and disables the record-dependent tab links, delete button
        ' and toolbar until a record is selected.
        s_mostrarTab(m_str_tabla)
        Tabs.s_inhabilitarLinks()
        CType(imbEliminar, ImageButton).Enabled = False
        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)
        s_removerSeleccionGrilla(griPrincipal)
    End Sub
    ''' <summary>
    ''' Evento de llamado de barra de herramientas
    ''' </summary>
    Private Sub s_accionBarra(ByVal p_str_comando As String)
        ' The culture is the first 3 characters of the second-to-last URL segment. For example,
        ' "/app/abc/page.aspx" gives segments "/", "app/", "abc/" and "page.aspx", so the culture
        ' is "abc". The segment must have at least 3 characters.
        Dim v_str_cultura As String = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        Dim v_str_recurso As String = "Resources.res_etiquetas_" & v_str_cultura
        Dim v_rsm_recursos = New System.Resources.ResourceManager(v_str_recurso, System.Reflection.Assembly.Load("App_GlobalResources"))
        ' With command "a|b" and culture "abc", the title is key "b" from res_etiquetas_abc and
        ' the control is "abc/b.ascx".
        popup.a_str_titulo = v_rsm_recursos.GetString(p_str_comando.Split("|"c)(1))
        popup.a_str_control = v_str_cultura & "/" & p_str_comando.Split("|"c)(1) & ".ascx"
        popup.a_bol_visible = True
    End Sub
    ''' <summary>
    ''' Evento de aceptar el popup interno
    ''' </summary>
    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As EventArgs) Handles popupInterno.aceptar
        If e IsNot Nothing Then
            ' Deletion is done by marking the record inactive through f_strActivar. A non-empty
            ' returned string is raised as an exception.
            If CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" AndAlso CType(e, CommandEventArgs).CommandArgument = "eliminar" Then   'eliminar
                Dim v_str_error As String = ""
                With New capadatos.samm_datos.gen_bodega(f_int_usuarioActual)
                    .a_int_id = a_int_idRegistroSeleccionado
                    .a_bol_active = False
                    v_str_error = .f_strActivar(Nothing)
                    If v_str_error <> "" Then
                        Throw New Exception(v_str_error)
                    Else
                        m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Consulta
                        ' The grid is rebound before s_estadoInicial because the rebind may
                        ' auto-select a single remaining row, and the reset then clears that
                        ' selection.
                        s_enlazarGrilla(Nothing, Nothing)
                        s_estadoInicial()
                    End If
                End With
            End If
            ' Refreshes the detail panel after any popup acceptance, not only after a delete.
            CType(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
        End If
    End Sub
    Private Sub s_parametrosURL()
        ' nuevo=1 opens the page in create mode.
        If Request.QueryString("nuevo") = "1" Then
            imbNuevo_Click(Nothing, Nothing)
        End If
        If Request.QueryString("id") <> "" Then
            ' The id must be numeric, or the conversion throws. The grid is filtered to that id
            ' with its first row selected.
            a_int_idRegistroSeleccionado = CType(Request.QueryString("id"), Integer)
            griPrincipal.a_int_valorSeleccionado = CType(Request.QueryString("id"), Integer)
            griPrincipal.a_str_filtro = "id=" & a_int_idRegistroSeleccionado
            griPrincipal.a_int_indiceSeleccionado = 0
            s_mostrarTab(m_str_tabla)
        End If
        ' A registered filter from "qry" is appended with " and ". For example, "?id=7&qry=k"
        ' gives "id=7 and " followed by the filter registered under "k".
        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
            If griPrincipal.a_str_filtro <> "" Then
                griPrincipal.a_str_filtro &= " and "
            End If
            griPrincipal.a_str_filtro &= web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If
    End Sub
    Protected Sub imbDuplicar_Click(sender As Object, e As ImageClickEventArgs) Handles imbDuplicar.Click
        ' Duplicando is set before s_estadoInicial because that method keeps the form state on
        ' postbacks and clears the selection.
        m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Duplicando
        s_estadoInicial()
        m_obj_formulario.Focus()
        s_llenarInformacion()
    End Sub
#End Region
End Class
End Namespace
