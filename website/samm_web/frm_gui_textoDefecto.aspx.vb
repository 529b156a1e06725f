' Lists, filters and deletes records of the gui_textoDefecto data class in a grid, and shows the
' selected record in a detail panel, a tabbed set of views and a toolbar. Page_PreInit picks a
' horizontal or vertical master page from the samm_disposicionPantalla cookie. Page_Init derives
' the table name from the request file name, builds one view per section, and adds the MultiView
' to the master page. Page_Load then sets the buttons from the current role's permissions; on the
' first request it also applies URL parameters and binds the grid. Handlers share the table name,
' the main form control and the selected id kept in ViewState.
Imports samm_logica
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos
Imports controles

Namespace samm_web
Partial Public Class frm_gui_textoDefecto
    Inherits FormularioASPX

#Region "Variables"

    ''' <summary>
    ''' Rebuilt on every request by s_crearViews. Each view ID is "svw_" plus a control name, which
    ''' s_mostrarTab and s_seleccionarItemGrilla depend on.
    ''' </summary>
    Private m_mvw As MultiView
    ''' <summary>
    ''' The section control whose name equals m_str_tabla, loaded from formsH or formsV. Its
    ''' ActualizaGrilla event is wired to s_enlazarGrilla.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    ''' <summary>
    ''' File name of the request without ".aspx", e.g. "/a/b/x.aspx" gives "x". It is used to build
    ''' view IDs, control paths, popup parameters and data filters.
    ''' </summary>
    Private m_str_tabla As String
    ''' <summary>
    ''' Set from the "eliminar" permission in s_inicializarBotones and read when a grid row is
    ''' selected.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean

#End Region

#Region "Propiedades"

    ''' <summary>
    ''' Kept in ViewState so it survives postbacks, unlike the fields, which are rebuilt on each
    ''' request. 0 means no selection, and CInt of a missing entry also yields 0.
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            Return CInt(ViewState("a_int_idRegistroSeleccionado"))
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property

#End Region

#Region "Eventos Controles"

    ''' <summary>
    ''' Dynamic controls are created here so that they exist before view state and postback events
    ''' are processed. ViewState is not restored yet at this stage, so the selected id still reads
    ''' 0.
    ''' </summary>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init

        'Obtiene el nombre de la tabla
        m_str_tabla = Split(Request.FilePath.Split("/"c)(Request.FilePath.Split("/"c).Length - 1), ".aspx")(0)

        'Inicializa los controles de la página
        s_inicializarControles()

        ' Points popup at popupInterno, so toolbar popups from s_accionBarra and the delete
        ' confirmation use the same control.
        popup = popupInterno

    End Sub

    ''' <summary>
    ''' Runs after Page_Init, so m_obj_formulario already exists when s_inicializarBotones writes
    ''' its permission flags.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        'Inicializa los botones de la pagina
        s_inicializarBotones()

        'Se ejecuta cuando el formulario se renderiza por primera vez
        If Not IsPostBack Then

            'Establece la seleccion del registro actraves de los parametros en URL
            s_parametrosURL()

            ' Called with no event args, so the filter comes from griPrincipal.a_str_filtro, which
            ' s_parametrosURL may have just set.
            s_enlazarGrilla(sender, Nothing)

            ' Selects the URL record explicitly, so the toolbar, tabs and delete button reflect it
            ' whatever the binding did.
            If Request.QueryString("id") <> "" Then
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
            End If

        End If

    End Sub

    ''' <summary>
    ''' The command argument must contain at least two pipe-separated parts; s_accionBarra uses the
    ''' second one.
    ''' </summary>
    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As EventArgs) Handles barraHerramientas.AccionBarra
        s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    ''' <summary>
    ''' Acts as a toggle. The first click puts the form in search mode with no selection; a click
    ''' while already in Buscar runs the search with the form's filter.
    ''' </summary>
    Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles imbBuscar.Click

        'Almacena el estado del formulario
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscar Then

            ' Clears the selection before rebinding, so an old record is not shown beside the new
            ' results.
            s_estadoInicial()
            ' The command name "ActualizaGrilla" makes s_enlazarGrilla take its filter from the
            ' argument; the name is compared in lower case.
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro()))

            'El formulario gana el foco
            m_obj_formulario.Focus()

        Else

            'cambia el estado del formulario para consulta
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscar

            'Borra la seleccion
            a_int_idRegistroSeleccionado = 0

            'Refresca el formulario
            s_llenarInformacion()

            ' s_estadoInicial forces Buscar only on the first request, so on this postback the
            ' state set above remains.
            s_estadoInicial()
        End If


    End Sub

    ''' <summary>
    ''' The state is set after s_estadoInicial because on a first request (via s_parametrosURL)
    ''' s_estadoInicial sets Buscar, which would overwrite Nuevo_Registro.
    ''' </summary>
    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles imbNuevo.Click

        'estado inicial del formulario
        s_estadoInicial()

        'El formulario gana el foco
        m_obj_formulario.Focus()

        'cambia el estado del formulario para nuevo
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Nuevo_Registro

        'Refresca el formulario
        s_llenarInformacion()

    End Sub

    ''' <summary>
    ''' Shows a confirmation whose parameter joins four parts with pipes, e.g.
    ''' "eliminar|&lt;message&gt;|x|42" for table x and id 42. popup_aceptar handles the answer.
    ''' </summary>
    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles imbEliminar.Click
        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        popupInterno.a_str_parametro = "eliminar" & "|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True
        ' Refreshes the master page's upp_barra panel so the popup change renders on a partial
        ' postback.
        CType(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    ''' <summary>
    ''' Writes "1" when f_bol_formularioHorizontal is true and "0" otherwise. Page_PreInit maps "1"
    ''' to the vertical master and "0" to the horizontal one.
    ''' </summary>
    Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles imbGirar.Click

        Dim m_hkC_disposicionPantalla As HttpCookie

        If f_bol_formularioHorizontal() Then
            m_hkC_disposicionPantalla = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            m_hkC_disposicionPantalla = New HttpCookie("samm_disposicionPantalla", "0")
        End If
        ' A hundred-year expiry keeps the layout preference across sessions.
        m_hkC_disposicionPantalla.Expires = System.DateTime.Now.AddYears(100)
        Response.Cookies.Add(m_hkC_disposicionPantalla)

        ' The master page can only change in PreInit, so a fresh request to the same URL is needed
        ' to apply the new cookie.
        Response.Redirect(Request.RawUrl)

    End Sub

    ''' <summary>
    ''' An empty preference or "1" selects the vertical master, and any other value selects the
    ''' horizontal one. s_crearViews repeats this test so the form control folder matches the
    ''' master.
    ''' </summary>
    Protected Sub Page_PreInit(sender As Object, e As EventArgs) Handles Me.PreInit

        If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
            MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If

    End Sub

#End Region

#Region "Eventos Personalizados Controles"

    ''' <summary>
    ''' Unwraps the CommandArgument and forwards it to the string overload.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As EventArgs)
        s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)

    End Sub

    ''' <summary>
    ''' e must be a CommandEventArgs whose argument converts to an integer id. The active view's ID
    ''' minus its "svw_" prefix names the tab to rebind.
    ''' </summary>
    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As EventArgs)

        'Almacena el id seleccionado en la grilla
        a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument

        ' Example: table x and id 42 give "archivos,t=arc&tab=x&id=42".
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)

        'Refresca el detalle del formulario
        s_mostrarTab(Microsoft.VisualBasic.Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length() - 4))

        'Refresca la informacion
        s_llenarInformacion()

        'El formulario gana el foco
        m_obj_formulario.Focus()

        'Habilita los links de los tabs
        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)

        ' Delete is enabled only when the role may delete and f_bln_registroPorDefecto rejects the
        ' form's uid; a null uid is passed as "".
        If m_bln_puedeEliminar Then
            imbEliminar.Enabled = Not (f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid)))
        Else
            imbEliminar.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Sorting changes row positions, so the selection and detail are reset.
    ''' </summary>
    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As EventArgs) Handles griPrincipal.Ordenar
        'Inicializa los controles
        s_estadoInicial()
    End Sub

    ''' <summary>
    ''' Paging changes the rows shown, so the selection and detail are reset.
    ''' </summary>
    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As EventArgs) Handles griPrincipal.Paginar
        'Inicializa los controles
        s_estadoInicial()
    End Sub

#End Region

#Region "Metodos"

    ''' <summary>
    ''' Inicializa los botones de la página
    ''' </summary>
    ''' <remarks>Antes de ejecutar este método, se debe ejecutar s_inicializarControles</remarks>
    Public Sub s_inicializarBotones()

        ' Loads the current role's permissions. Each button then queries them by page name,
        ' computed the same way as m_str_tabla, and an action name.
        Dim m_seg_EstadoActual As New Seguridad
        m_seg_EstadoActual.s_setPermisos(CInt(f_str_rolActual()))

        m_bln_puedeEliminar = m_seg_EstadoActual.f_bln_tienePermiso(Split(Request.FilePath.Split("/"c)(Request.FilePath.Split("/"c).Length - 1), ".aspx")(0), "eliminar")
        imbImprimir.Enabled = m_seg_EstadoActual.f_bln_tienePermiso(Split(Request.FilePath.Split("/"c)(Request.FilePath.Split("/"c).Length - 1), ".aspx")(0), "imprimir")
        imbExportar.Enabled = m_seg_EstadoActual.f_bln_tienePermiso(Split(Request.FilePath.Split("/"c)(Request.FilePath.Split("/"c).Length - 1), ".aspx")(0), "exportar")
        imbBuscar.Enabled = m_seg_EstadoActual.f_bln_tienePermiso(Split(Request.FilePath.Split("/"c)(Request.FilePath.Split("/"c).Length - 1), ".aspx")(0), "buscar")
        ' Copies the button state to the form so that it applies the same search rule.
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled

        ' Set only on the first request and carried by view state afterwards. The other client
        ' handlers are reassigned on every request.
        If Not IsPostBack Then imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','imp');return false;"

        'El en nivel de empresas hojas se puede modificar su comportamiento, 
        'las empresas padres y nodos raiz no pueden cambiar su configuracion
        If f_bln_empresaActualEsHoja() Then
            ' Leaf companies take create and share directly from permissions. For a multi-company
            ' table at a non-leaf level, only create is disabled, and imbCompartir keeps its
            ' markup state.
            imbNuevo.Enabled = m_seg_EstadoActual.f_bln_tienePermiso(Split(Request.FilePath.Split("/"c)(Request.FilePath.Split("/"c).Length - 1), ".aspx")(0), "crear")
            imbCompartir.Enabled = m_seg_EstadoActual.f_bln_tienePermiso(Split(Request.FilePath.Split("/"c)(Request.FilePath.Split("/"c).Length - 1), ".aspx")(0), "compartir")
        ElseIf f_bol_tablaMultiempresa("gui_textoDefecto") Then
            'Para empresas padres o nodos raiz no se puede crear
            imbNuevo.Enabled = False
        Else
            imbNuevo.Enabled = m_seg_EstadoActual.f_bln_tienePermiso(Split(Request.FilePath.Split("/"c)(Request.FilePath.Split("/"c).Length - 1), ".aspx")(0), "crear")
            imbCompartir.Enabled = m_seg_EstadoActual.f_bln_tienePermiso(Split(Request.FilePath.Split("/"c)(Request.FilePath.Split("/"c).Length - 1), ".aspx")(0), "compartir")
        End If


        ' The tooltip text is read from the res_controles resource at runtime.
        imbDuplicar.ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        imbDuplicar.Enabled = m_seg_EstadoActual.f_bln_tienePermiso(Split(Request.FilePath.Split("/"c)(Request.FilePath.Split("/"c).Length - 1), ".aspx")(0), "duplicar")
        ' Follows imbNuevo after the company-level rule, so the form cannot create when the button
        ' is disabled.
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled

        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','com');return false;"
        m_obj_formulario.a_bln_puedeEditar = m_seg_EstadoActual.f_bln_tienePermiso(Split(Request.FilePath.Split("/"c)(Request.FilePath.Split("/"c).Length - 1), ".aspx")(0), "editar")

        ' Uses the same helper as imbGirar_Click to choose the rotate icon.
        If f_bol_formularioHorizontal() Then
            imbGirar.ImageUrl = "~/images/botones/girarV.gif"
        Else
            imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        End If

        ' Passes the page file name without its query string as frm, e.g. "/a/x.aspx?y=1" gives
        ' frm=x.aspx.
        imbAyuda.OnClientClick = "window.open('" & f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & Request.FilePath.Split("/"c)(Request.FilePath.Split("/"c).Length - 1).Split("?"c)(0) & " ','_blank','');return false;"
        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','col');return false;"

    End Sub

    ''' <summary>
    ''' Builds the views first, because s_estadoInicial needs m_mvw and m_obj_formulario.
    ''' s_estadoInicial runs only on the first request; on postbacks the state comes back through
    ''' view state.
    ''' </summary>
    Public Sub s_inicializarControles()

        'Crea las vistas para el formulario
        s_crearViews()

        'metodo sobrecargado (m_obj_formulario del master)
        s_llenarInformacion()

        'Agrega la multivista a la interfaz
        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)

        'Enlaza los tabs
        Tabs.s_enlazar()

        'Enlaza la barra de herramientas
        barraHerramientas.s_enlazar(False)

        'inicializa el estado de la pagina (si no se cargo inicialmente por parametros).
        If Not IsPostBack Then s_estadoInicial()

    End Sub


    ''' <summary>
    ''' Renders f_tbl_Informacion to plain HTML for infPrincipal, together with the table name and
    ''' the selected id.
    ''' </summary>
    Public Sub s_llenarInformacion()

        infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion(), False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()

    End Sub

    ''' <summary>
    ''' Returns a one-row, one-cell table of label/value pairs for the record's two text fields,
    ''' separated by line breaks.
    ''' </summary>
    Public Function f_tbl_Informacion() As Table

        Dim m_tbl_table As New Table
        Dim m_row_row As TableRow
        Dim m_cll_cell As TableCell
        Dim m_lbl_valor As Label
        Dim m_lbl_etiqueta As Label

        ' Loads the record for the selected id on behalf of the current user.
        Dim m_dat_gui_texto As New samm_datos.gui_textoDefecto(a_int_idRegistroSeleccionado, f_int_usuarioActual())

        m_row_row = New TableRow
        m_cll_cell = New TableCell

        'textoDefecto
        m_cll_cell.Controls.Add(New LiteralControl("<br/>"))
        m_lbl_valor = New Label
        m_lbl_etiqueta = New Label
        m_lbl_valor.CssClass = "lbl_textoInformacion"
        m_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
        m_lbl_etiqueta.Text = Resources.res_metadata.gui_textodefecto_textodefecto & ": "
        m_lbl_valor.Text = m_dat_gui_texto.a_str_textoDefecto
        m_cll_cell.Controls.Add(m_lbl_etiqueta)
        m_cll_cell.Controls.Add(New LiteralControl("<br/>"))
        m_cll_cell.Controls.Add(m_lbl_valor)
        m_cll_cell.Controls.Add(New LiteralControl("<br/>"))

        'textoDefecto_codigo
        m_lbl_valor = New Label
        m_lbl_etiqueta = New Label
        m_lbl_valor.CssClass = "lbl_textoInformacion"
        m_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
        m_lbl_etiqueta.Text = Resources.res_metadata.gui_textodefecto_textodefecto_codigo & ": "
        m_lbl_valor.Text = m_dat_gui_texto.a_str_textoDefecto_codigo
        m_cll_cell.Controls.Add(m_lbl_etiqueta)
        m_cll_cell.Controls.Add(New LiteralControl("<br/>"))
        m_cll_cell.Controls.Add(m_lbl_valor)


        ' All label/value pairs share one cell, so the result is a single row.
        m_row_row.Controls.Add(m_cll_cell)
        m_tbl_table.Controls.Add(m_row_row)

        Return m_tbl_table

    End Function

    ''' <summary>
    ''' Example: "x" activates view "svw_x", finds control x inside it, and calls its public
    ''' s_enlazar with the selected id through reflection.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)

        m_mvw.SetActiveView(DirectCast(m_mvw.FindControl("svw_" & p_str_nombreControl), System.Web.UI.WebControls.View))
        Dim m_mi As System.Reflection.MethodInfo

        Dim m_ctl_control As Control = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        m_mi = m_ctl_control.GetType().GetMethod("s_enlazar")
        Try
            m_mi.Invoke(m_ctl_control, New Object() {a_int_idRegistroSeleccionado})
        Catch ex As Exception
            ' Reflection wraps exceptions thrown by the invoked method, so the inner message, when
            ' present, is rethrown.
            Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try

    End Sub

    ''' <summary>
    ''' Finds the functionality row of type 3 named like the table, then loads its type 1 children
    ''' ordered by "orden" and builds one view per child. No view is built when no row matches.
    ''' </summary>
    Public Sub s_crearViews()

        Dim m_dtt_tabla As DataTable

        ' Single quotes in the table name are doubled to keep the SQL literal intact.
        m_dtt_tabla = samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 3 & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")

        If (m_dtt_tabla.Rows.Count > 0) Then

            Dim m_int_idFuncionalidad As Integer

            ' Uses the first matching row's id as the parent for the section lookup.
            m_int_idFuncionalidad = CInt(m_dtt_tabla.Rows(0)("id"))

            m_dtt_tabla = samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 1 & " and id_funcionalidad=" & m_int_idFuncionalidad, "orden", "", "")

            'crea el multiView que contendra las subsecciones del formulario
            Dim m_vew_view As View
            Dim m_str_control As String
            Dim m_ctl_control As Control
            Dim m_tbl_table As Table
            Dim m_tbr_row As TableRow
            Dim m_tbc_cell As TableCell
            Dim m_int_indice As Integer = 0
            Dim m_img_imagen As Image

            m_mvw = New MultiView

            For Each m_dtr_row As DataRow In m_dtt_tabla.Rows

                'Crea el view
                m_vew_view = New View
                ' The "svw_" prefix is what s_mostrarTab and s_seleccionarItemGrilla add and
                ' strip.
                m_vew_view.ID = "svw_" & m_dtr_row("nombreControl")

                'Crea la tabla donde se van a adicionar los controles
                m_tbl_table = New Table
                m_tbl_table.CellPadding = 0
                m_tbl_table.CellSpacing = 0
                m_tbl_table.Width = New Unit(100, UnitType.Percentage)

                m_tbr_row = New TableRow
                m_tbc_cell = New TableCell

                ' Spans the three footer cells below.
                m_tbc_cell.ColumnSpan = 3
                m_tbc_cell.CssClass = "tbl_marcoFormulario"

                ' Sections other than the table's own load from ~/controles/gui/. The table's own
                ' section is the main form, taken from formsH or formsV by the same cookie test as
                ' Page_PreInit.
                If m_dtr_row("nombreControl") <> m_str_tabla Then
                    m_str_control = m_dtr_row("nombreControl")
                    m_ctl_control = LoadControl("~/controles/gui/" & m_str_control & ".ascx")
                Else
                    m_str_control = m_str_tabla

                    If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                        m_ctl_control = LoadControl("~/controles/formsH/" & m_str_control & ".ascx")
                    Else
                        m_ctl_control = LoadControl("~/controles/formsV/" & m_str_control & ".ascx")
                    End If

                    m_obj_formulario = DirectCast(m_ctl_control, formularioASCX)
                    ' The form raises ActualizaGrilla after a search or save, and s_enlazarGrilla
                    ' tells them apart by command name.
                    AddHandler DirectCast(m_ctl_control, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                End If

                ' Giving the control its section name lets s_mostrarTab find it with
                ' FindControl(name).
                m_ctl_control.ID = m_str_control
                m_tbc_cell.Controls.Add(m_ctl_control)
                m_tbr_row.Controls.Add(m_tbc_cell)
                m_tbl_table.Controls.Add(m_tbr_row)

                'Pie del formulario (zona inferior izquierda)
                m_tbr_row = New TableRow
                ' The footer row has two 8-pixel corner images around a styled middle cell.
                m_tbc_cell = New TableCell
                m_img_imagen = New Image
                m_img_imagen.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                m_tbc_cell.Controls.Add(m_img_imagen)
                m_tbc_cell.HorizontalAlign = HorizontalAlign.Left
                m_tbc_cell.Width = New Unit(8, UnitType.Pixel)
                m_tbr_row.Controls.Add(m_tbc_cell)

                'Pie del formulario (zona central)
                m_tbc_cell = New TableCell
                m_tbc_cell.CssClass = "td_pieFormulario"
                m_tbr_row.Controls.Add(m_tbc_cell)

                'Pie del formulario (zona inferior derecha)
                m_tbc_cell = New TableCell
                m_img_imagen = New Image
                m_img_imagen.ImageUrl = "../../images/interfaz/pieFormDer.png"
                m_tbc_cell.Controls.Add(m_img_imagen)
                m_tbc_cell.HorizontalAlign = HorizontalAlign.Right
                m_tbc_cell.Width = New Unit(8, UnitType.Pixel)
                m_tbr_row.Controls.Add(m_tbc_cell)

                m_tbl_table.Controls.Add(m_tbr_row)

                m_vew_view.Controls.Add(m_tbl_table)

                m_mvw.Views.Add(m_vew_view)
                m_int_indice += 1
            Next

            ' The first section in "orden" is shown until s_mostrarTab changes it.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"

        End If

    End Sub

    ''' <summary>
    ''' Picks the filter from the event, refreshes the export link, counts matching rows for the
    ''' pager, fetches the rows and auto-selects a single result.
    ''' </summary>
    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim m_dtt_datos As DataTable

        'Almacena el filtro (sql) generado desde el formulario
        Dim m_str_filtro As String = ""

        If Not e Is Nothing AndAlso TypeOf (e) Is CommandEventArgs Then

            If CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then

                m_str_filtro = CType(e, CommandEventArgs).CommandArgument

            ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then

                m_str_filtro = griPrincipal.a_str_filtro

                ' With no sort column or a fechaModificacion sort, the saved record sorts first,
                ' so index 0 is selected.
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If

                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado

                ' Selects the saved record so the detail and toolbar show it.
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))

            End If

        Else

            m_str_filtro = griPrincipal.a_str_filtro

        End If

        ' Normalizes a null filter so the string operations below work.
        If m_str_filtro Is Nothing Then m_str_filtro = ""
        ' Quotes are replaced in order: "'%" and "%'" first, then any remaining "'". E.g. "n like
        ' '%a%'" becomes "n like alt_491aalt_492" before registration.
        imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(m_str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"
        ' Refreshes upp_botones so the new export link reaches the client on partial postbacks.
        CType(Me.Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

        ' The count query, ordered by "1" and returning a cuenta column, gives the total the pager
        ' needs.
        m_dtt_datos = samm_datos.gui_textoDefecto.f_dttgui_textoDefectos(m_str_filtro, "1", "count(*) as cuenta", f_str_empresaActual("gui_textoDefecto"))
        griPrincipal.s_establecerCantidadTotalRegistros(CInt(m_dtt_datos.Rows(0)("cuenta")))
        ' Fetches rows newest-modified first; the column list is a top clause from
        ' Aplicacion.f_str_topBusquedas followed by the grid columns.
        m_dtt_datos = samm_datos.gui_textoDefecto.f_dttgui_textoDefectos(m_str_filtro, " fechaModificacion DESC ", Aplicacion.f_str_topBusquedas(m_str_filtro, griPrincipal.s_obtenerNumeroRegistros()) & f_str_columnasGrilla("gui_textoDefecto", False, True, False), IIf(f_bol_tablaMultiempresa("gui_textoDefecto"), f_str_empresaActual(), ""))
        griPrincipal.a_str_filtro = m_str_filtro
        griPrincipal.s_enlazar(m_dtt_datos, False)

        ' A single result is selected automatically, except while creating a new record.
        If m_dtt_datos.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> enu_estadoFormulario.Nuevo_Registro Then
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", m_dtt_datos.Rows(0)("id")))
        Else
            s_llenarInformacion()
        End If

    End Sub

    ''' <summary>
    ''' Clears the selection in the page, grid and form, shows the main tab, and disables the tabs,
    ''' delete button and toolbar commands.
    ''' </summary>
    Public Sub s_estadoInicial()

        'Inicializa el estado inicial
        a_int_idRegistroSeleccionado = 0
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0

        ' Sets Buscar only on the first request; on postbacks callers set the form state
        ' themselves.
        If Not IsPostBack Then m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscar

        'Preselecciona el tab
        s_mostrarTab(m_str_tabla)

        'Oculta y deshabilita los tabs de detalle
        Tabs.s_inhabilitarLinks()

        'Deshabilita las opciones de la barra
        imbEliminar.Enabled = False

        'Deshabilita los comandos de la barra
        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)

        'quita la seleccion de la grilla
        s_removerSeleccionGrilla(griPrincipal)

    End Sub

    ''' <summary>
    ''' The language is the first three characters of the second-to-last URL segment, e.g.
    ''' "/a/esp/x.aspx" gives "esp". For command "c|rep", the title is key "rep" in
    ''' Resources.res_etiquetas_esp, and the control is "esp/rep.ascx".
    ''' </summary>
    Private Sub s_accionBarra(ByVal p_str_comando As String)

        Dim m_str_lenguaje As String = Request.Url.Segments((Request.Url.Segments.Length) - 2).Substring(0, 3)
        Dim m_res_rm As System.Resources.ResourceManager

        m_res_rm = New System.Resources.ResourceManager("Resources.res_etiquetas_" & m_str_lenguaje, System.Reflection.Assembly.Load("App_GlobalResources"))
        popup.a_str_titulo = m_res_rm.GetString(p_str_comando.Split("|"c)(1))
        popup.a_str_control = m_str_lenguaje & "/" & p_str_comando.Split("|"c)(1) & ".ascx"
        popup.a_bol_visible = True

    End Sub

    ''' <summary>
    ''' Refreshes upp_detalle for every accepted popup, but acts further only on the delete
    ''' confirmation.
    ''' </summary>
    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As EventArgs) Handles popupInterno.aceptar

        If Not e Is Nothing Then

            If CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" Then
                If CType(e, CommandEventArgs).CommandArgument = "eliminar" Then

                    Dim m_str_error As String = ""
                    Dim m_dat_registro As New samm_datos.gui_textoDefecto(f_int_usuarioActual())

                    m_dat_registro.a_int_id = a_int_idRegistroSeleccionado
                    ' Delete marks the record inactive through f_strActivar; a non-empty return
                    ' string is raised as an exception.
                    m_dat_registro.a_bol_active = False
                    m_str_error = m_dat_registro.f_strActivar(Nothing)

                    If m_str_error <> "" Then

                        Throw New Exception(m_str_error)

                    End If

                    'Llevar el formulario a estado de búsqueda
                    m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscar

                    'Refrescar la grilla
                    s_enlazarGrilla(Nothing, Nothing)

                    'Lleva el formulario al estado inicial
                    s_estadoInicial()

                End If
            End If

            ' Refreshes the detail panel so the reset state renders on a partial postback.
            CType(Me.Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()

        End If

    End Sub

    ''' <summary>
    ''' Establece la seleccion del registro por parámetros en el URL
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_parametrosURL()

        ' "nuevo=1" opens the form in new-record mode; the handler does not read its arguments, so
        ' Nothing is passed.
        If Request.QueryString("nuevo") = "1" Then

            imbNuevo_Click(Nothing, Nothing)

        End If

        If Request.QueryString("id") <> "" Then

            ' Restricts the grid to that id and preselects its first row, e.g. id=7 gives filter
            ' "id=7".
            a_int_idRegistroSeleccionado = Request.QueryString("id")
            griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")
            griPrincipal.a_str_filtro = "id=" & Request.QueryString("id")
            griPrincipal.a_int_indiceSeleccionado = 0

            s_mostrarTab(m_str_tabla)

        End If

        ' A registered filter named by "qry" is appended with " and ", e.g. "id=7" plus "x=1"
        ' gives "id=7 and x=1".
        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
            If griPrincipal.a_str_filtro <> "" Then
                griPrincipal.a_str_filtro += " and "
            End If
            griPrincipal.a_str_filtro += web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If

    End Sub

    ''' <summary>
    ''' The state is set before s_estadoInicial, which on this postback leaves it unchanged while
    ''' clearing the selection.
    ''' </summary>
    Protected Sub imbDuplicar_Click(sender As Object, e As ImageClickEventArgs) Handles imbDuplicar.Click

        'cambia el estado del formulario para nuevo
        m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Nuevo_Duplicado

        'estado inicial del formulario
        s_estadoInicial()

        'El formulario gana el foco
        m_obj_formulario.Focus()

        'Refresca el formulario
        s_llenarInformacion()

    End Sub

#End Region

End Class
End Namespace
