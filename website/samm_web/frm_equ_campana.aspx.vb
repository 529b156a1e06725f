' Code-behind for the equ_campana page: a paged grid of records, a tabbed MultiView of user
' controls showing the selected record, and a toolbar of permission-controlled buttons. PreInit
' picks the master page from the samm_disposicionPantalla preference, and Init takes the table
' name from the URL and builds the views from the gui_funcionalidad rows. Load then sets the
' buttons and, on the first request only, applies query-string parameters and binds the grid.
' Selecting a row stores its id in ViewState, rebinds the active tab, refreshes the information
' panel and enables the toolbar. s_crearViews must run before anything that uses m_obj_formulario
' or m_mvw, because it is the only place that assigns them.
Imports system.Web.UI.WebControls
Imports System.Web
Imports System.Web.UI
Imports samm_logica
Namespace samm_web
Partial Class frm_equ_campana
    Inherits FormularioASPX

#Region "Propiedades"

    ''' <summary>
    ''' The selected record id lives in ViewState so it survives postbacks; with nothing stored,
    ''' CType returns 0, and assigning Nothing elsewhere also stores 0, which f_tbl_Informacion
    ''' treats as no selection.
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            Return CType(ViewState("a_int_idRegistroSeleccionado"), Integer)
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property
    ''' <summary>
    ''' Rebuilt on every request by s_crearViews; each View is named "svw_" plus the name of the
    ''' control it holds.
    ''' </summary>
    Private m_mvw As MultiView   'Va a contener las vistas
    ''' <summary>
    ''' The main form control, set only for the view whose control name equals m_str_tabla; its
    ''' state (Buscando, Creando, duplicando) drives the search, new and grid-binding logic.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    ''' <summary>
    ''' The last URL segment without ".aspx", e.g. "/a/b/equ_campana.aspx" gives "equ_campana"; it
    ''' selects the functionality rows, the main form control and the popup parameters.
    ''' </summary>
    Private m_str_tabla As String
    ''' <summary>
    ''' Computed on every Load by s_inicializarBotones and read when a row is selected to decide
    ''' whether the delete button is enabled.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean

#End Region

#Region "Page"

    ''' <summary>
    ''' The table name must be set before s_inicializarControles, because s_crearViews looks up the
    ''' functionality rows and the main form by that name.
    ''' </summary>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        m_str_tabla = Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0)
        s_inicializarControles()
        Me.popup = popupInterno
    End Sub

    ''' <summary>
    ''' Button permissions are reapplied on every request, while URL parameters and the first grid
    ''' binding run only on the initial GET.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        s_inicializarBotones()
        If Not Page.IsPostBack Then
            s_parametrosURL()
            s_enlazarGrilla(sender, Nothing)
            '' Evalua si se ha cargado la pagina desde el link de un e-mail
            '' en cuyo caso, el Id del maestro viene en el URL.
            If Request.QueryString("id") <> "" Then
                ' The id arrives as the CommandArgument string and is converted to Integer when
                ' s_seleccionarItemGrilla stores it.
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
            End If
        End If
    End Sub

    ''' <summary>
    ''' The toolbar's CommandArgument is a pipe-separated command whose second part names the popup
    ''' control to open (see s_accionBarra).
    ''' </summary>
    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As System.EventArgs) Handles barraHerramientas.AccionBarra
        s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    ''' <summary>
    ''' The button toggles: if the form is already in search mode, it runs the search with the
    ''' form's filter; otherwise it puts the form into search mode and clears the selection.
    ''' </summary>
    Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
        If m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Buscando Then
            s_estadoInicial()
            ' s_estadoInicial runs first so that the single-result auto-selection inside
            ' s_enlazarGrilla is not wiped out afterwards.
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro()))
            m_obj_formulario.Focus()
        Else
            m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Buscando
            ' Stores 0, so the information panel built next shows no counts.
            a_int_idRegistroSeleccionado = Nothing
            s_llenarInformacion()
            s_estadoInicial()
        End If
    End Sub

    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        ' On a postback s_estadoInicial does not change the form state, so setting Creando
        ' afterwards is what takes effect.
        s_estadoInicial()
        m_obj_formulario.Focus()

        m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Creando
        s_llenarInformacion()
    End Sub

    ''' <summary>
    ''' Only opens a confirmation popup; the record is changed later in popup_aceptar, when the
    ''' popup returns CommandArgument "eliminar".
    ''' </summary>
    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        ' Pipe-separated parameter: action, message, table, id; e.g. a table "equ_campana" and id
        ' 12 give "eliminar|<message>|equ_campana|12".
        popupInterno.a_str_parametro = "eliminar|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & Me.a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True
        ' Refreshes the toolbar panel so the popup appears during a partial postback.
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    ''' <summary>
    ''' Stores the opposite layout: when horizontal it stores "1", which PreInit maps to the
    ''' vertical master; otherwise "0", which maps to horizontal. The redirect then reloads the page
    ''' so PreInit can apply it.
    ''' </summary>
    Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        Dim cookie As HttpCookie
        If web.f_bol_formularioHorizontal() Then
            cookie = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            cookie = New HttpCookie("samm_disposicionPantalla", "0")
        End If
        cookie.Expires = DateTime.Now.AddYears(100)
        Response.Cookies.Add(cookie)
        Response.Redirect(Request.RawUrl)
    End Sub

    ''' <summary>
    ''' The master page can only be changed in PreInit. An empty preference or "1" gives the
    ''' vertical master, and any other value gives the horizontal one; s_crearViews uses the same
    ''' rule to choose formsH or formsV.
    ''' </summary>
    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreInit
        If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub

#End Region

#Region "Seleccion"

    ''' <summary>
    ''' Overload used as an event handler: CommandArgument holds the name of the control whose tab
    ''' should be shown.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As System.EventArgs)
        s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    ''' <summary>
    ''' Central selection routine, called from the grid, from the URL id, after a save and when a
    ''' search returns one row.
    ''' </summary>
    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument
        ' Strips the "svw_" prefix from the active view's ID, e.g. "svw_equ_campana" gives
        ' "equ_campana", so the tab already open is rebound with the new id.
        s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
        s_llenarInformacion()
        m_obj_formulario.Focus()
        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)
        ' Entries are separated by "|" and each is "name,querystring"; e.g. tempario 7 and id 12
        ' give "detalleTempario,ct=7|archivos,t=arc&tab=<table>&id=12".
        barraHerramientas.a_str_parametrosLink = "detalleTempario,ct=" + f_int_idDetalleTempario().ToString & "|archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)

        ''Habilita la opcion de eliminar si se tiene permiso sobre la tabla
        ''y el registro seleccionado no es el par predeterminado
        If m_bln_puedeEliminar Then
            ' A missing uid is passed as an empty string; the delete button is disabled when the
            ' record is reported as a default record.
            imbEliminar.Enabled = Not samm_logica.Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
            imbEliminar.Enabled = False
        End If

        ' Both panels must be refreshed so the enabled buttons and toolbar links render in the
        ' partial postback.
        CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    ''' <summary>
    ''' Sorting or paging changes row positions, so the selection and the dependent tabs are reset.
    ''' </summary>
    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Ordenar
        s_estadoInicial()
    End Sub

    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()
    End Sub

#End Region

#Region "Permisos"
    ''' <summary>
    ''' Loads the current role's permissions and checks each action against the page's file name,
    ''' which is derived the same way as m_str_tabla.
    ''' </summary>
    Public Sub s_inicializarBotones()
        Dim p_obj_seg As New samm_logica.Seguridad
        p_obj_seg.s_setPermisos(web.f_str_rolActual())
        m_bln_puedeEliminar = p_obj_seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "eliminar")
        'Asigna las propiedades y los permisos a los controles
        imbImprimir.Enabled = p_obj_seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "imprimir")
        imbExportar.Enabled = p_obj_seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "exportar")
        imbBuscar.Enabled = p_obj_seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "buscar")
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled
        ' Client-side scripts set only on the first request persist through the control's view
        ' state.
        If Not IsPostBack Then
            imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"
        End If
        ' In a leaf company, create and share follow permissions; otherwise create is disabled for
        ' multi-company tables, and share is set only for tables that are not multi-company.
        If web.f_bln_empresaActualEsHoja() = True Then
            imbNuevo.Enabled = p_obj_seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
            imbCompartir.Enabled = p_obj_seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
        Else
            If Aplicacion.f_bol_tablaMultiempresa("equ_campana") Then
                imbNuevo.Enabled = False
            Else
                imbNuevo.Enabled = p_obj_seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
                imbCompartir.Enabled = p_obj_seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
            End If
        End If

        imbDuplicar.ToolTip = web.f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        imbDuplicar.Enabled = p_obj_seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")

        ' Set after imbNuevo.Enabled is decided, so the form's create right matches the button.
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled
        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"
        m_obj_formulario.a_bln_puedeEditar = p_obj_seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "editar")
        ' The rotate icon depends on the current layout.
        If web.f_bol_formularioHorizontal() Then
            imbGirar.ImageUrl = "~/images/botones/girarV.gif"
        Else
            imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        End If

        ' The help window receives the page's file name with any "?" part removed.
        imbAyuda.OnClientClick = "window.open('" & web.f_str_sitioWeb & "/ayuda/indice/ayuda.aspx?frm=" & Request.Path.Split("/")(Request.Path.Split("/").Length - 1).Split("?")(0) & " ','_blank','');return false;"

        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"

    End Sub
#End Region

#Region "Inicializar/enlazar controles"

    ''' <summary>
    ''' The MultiView is built and added to the master's cph_general placeholder in Init, so the
    ''' dynamic controls exist on every request before postback state is restored.
    ''' </summary>
    Public Sub s_inicializarControles()
        s_crearViews()
        s_llenarInformacion()

        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)
        Tabs.s_enlazar()
        barraHerramientas.s_enlazar(False)
        If Not IsPostBack Then
            s_estadoInicial()
        End If
    End Sub

    ''' <summary>
    ''' Renders f_tbl_Informacion to plain HTML for the information panel and passes it the table
    ''' name and the selected id.
    ''' </summary>
    Public Sub s_llenarInformacion()
        infPrincipal.a_str_textoHtml = web.f_str_controlToHtmlPlano(Me.f_tbl_Informacion(), False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()
    End Sub

    ''' <summary>
    ''' Builds a one-cell table of label/value pairs for the selected record: name and code always,
    ''' then attended and pending counts only when an id greater than 0 is selected.
    ''' </summary>
    Public Function f_tbl_Informacion() As Table
        Dim tbl_tabla As New Table()
        Dim tr_fila As New TableRow()
        Dim tc_celda As New TableCell()
        Dim p_obj_campana As New capadatos.samm_datos.equ_campana(a_int_idRegistroSeleccionado, web.f_int_usuarioActual())

        tc_celda.Controls.Add(New LiteralControl("<br/>"))
        Dim lblvalor As New Label(), lbletiqueta As New Label()
        lblvalor.CssClass = "lbl_textoInformacion"
        lbletiqueta.CssClass = "lbl_etiquetaInformacion"
        lbletiqueta.Text = Resources.res_metadata.equ_campana_campana & ": "
        lblvalor.Text = p_obj_campana.a_str_campana
        tc_celda.Controls.Add(lbletiqueta)
        tc_celda.Controls.Add(New LiteralControl("<br/>"))
        tc_celda.Controls.Add(lblvalor)
        tc_celda.Controls.Add(New LiteralControl("<br/>"))

        lblvalor = New Label() : lbletiqueta = New Label()
        lblvalor.CssClass = "lbl_textoInformacion"
        lbletiqueta.CssClass = "lbl_etiquetaInformacion"
        lbletiqueta.Text = Resources.res_metadata.equ_campana_campana_codigo & ": "
        lblvalor.Text = p_obj_campana.a_str_campana_codigo
        tc_celda.Controls.Add(lbletiqueta)
        tc_celda.Controls.Add(New LiteralControl("<br/>"))
        tc_celda.Controls.Add(lblvalor)

        If a_int_idRegistroSeleccionado > 0 Then
            Dim i_total_atendidos As Integer
            Dim i_total_pendientes As Integer

            ' The call with False gives the attended count and the call with True the pending
            ' count; only the row counts are used.
            i_total_atendidos = samm_logica.Equipo.f_dtt_equiposCampana(a_int_idRegistroSeleccionado, False, web.f_str_empresaActual("equ_campana"), "").Rows.Count
            i_total_pendientes = samm_logica.Equipo.f_dtt_equiposCampana(a_int_idRegistroSeleccionado, True, web.f_str_empresaActual("equ_campana"), "").Rows.Count

            lblvalor = New Label() : lbletiqueta = New Label()
            lblvalor.CssClass = "lbl_textoInformacion"
            lbletiqueta.CssClass = "lbl_etiquetaInformacion"
            lbletiqueta.Text = Resources.res_etiquetas_equ.atendidos & ": "
            ' Shown as part over total, e.g. 3 attended and 5 pending give "3 / 8", and the
            ' pending line then shows "5 / 8".
            lblvalor.Text = i_total_atendidos & " / " & (i_total_atendidos + i_total_pendientes)
            tc_celda.Controls.Add(New LiteralControl("<br/>"))
            tc_celda.Controls.Add(lbletiqueta)
            tc_celda.Controls.Add(New LiteralControl("<br/>"))
            tc_celda.Controls.Add(lblvalor)

            lblvalor = New Label() : lbletiqueta = New Label()
            lblvalor.CssClass = "lbl_textoInformacion"
            lbletiqueta.CssClass = "lbl_etiquetaInformacion"
            lbletiqueta.Text = Resources.res_etiquetas_equ.pendientes & ": "
            lblvalor.Text = i_total_pendientes & " / " & (i_total_atendidos + i_total_pendientes)
            tc_celda.Controls.Add(New LiteralControl("<br/>"))
            tc_celda.Controls.Add(lbletiqueta)
            tc_celda.Controls.Add(New LiteralControl("<br/>"))
            tc_celda.Controls.Add(lblvalor)
        End If

        tr_fila.Controls.Add(tc_celda)
        tbl_tabla.Controls.Add(tr_fila)

        Return tbl_tabla
    End Function

    ''' <summary>
    ''' Activates view "svw_&lt;name&gt;", finds the control of that name inside it and calls its
    ''' public s_enlazar by reflection with the selected id. Every control loaded into a view
    ''' therefore needs an s_enlazar that accepts that single argument.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
        Dim m_mtd_metodo As Reflection.MethodInfo
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))

        'Llama al m_mtd_metodo que enlaza los detalles
        Dim obj_controlABuscar As Object = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        m_mtd_metodo = obj_controlABuscar.GetType.GetMethod("s_enlazar")
        ' Errors from inside s_enlazar arrive wrapped by Invoke, so the inner exception's message
        ' is used when present; a missing method makes Invoke fail and is wrapped the same way.
        Try
            m_mtd_metodo.Invoke(obj_controlABuscar, New Object() {a_int_idRegistroSeleccionado})
        Catch ex As System.Exception
            Throw New System.Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try

    End Sub

    ''' <summary>
    ''' Finds the type-3 functionality whose nombreControl is the table name, then its type-1
    ''' children ordered by "orden", and builds one View per child. Nothing is built when no row
    ''' matches.
    ''' </summary>
    Public Sub s_crearViews()
        'Creo la vista en el multiview
        Dim mvw_vista As View
        Dim int_idFuncionalidad As Integer

        ' Single quotes in the table name are doubled to fit inside the quoted filter literal.
        Dim dtt_funcionalidades As DataTable = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 3 & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")
        If dtt_funcionalidades.Rows.Count > 0 Then
            int_idFuncionalidad = CInt(dtt_funcionalidades.Rows(0)("id"))

            dtt_funcionalidades = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 1 & " and id_funcionalidad=" & int_idFuncionalidad, "orden", "", "")

            'Crea un multiview para contener las views que va a poseer
            m_mvw = New MultiView

            Dim str_control As String, cnt_control As Control
            Dim tbl_tabla As Table, tr_fila As TableRow, tc_celda As TableCell
            Dim int_cont As Integer = 0
            Dim img_esquina As Image
            For Each filas As DataRow In dtt_funcionalidades.Rows
                mvw_vista = New View
                mvw_vista.ID = "svw_" & filas("nombreControl")

                'Crea la tabla que contiene los datos
                tbl_tabla = New Table
                tbl_tabla.CellPadding = 0
                tbl_tabla.CellSpacing = 0
                tbl_tabla.Width = New Unit(100, UnitType.Percentage)
                tr_fila = New TableRow
                tc_celda = New TableCell
                tc_celda.ColumnSpan = 3
                tc_celda.CssClass = "tbl_marcoFormulario"
                'La vista, carga el control cuyo nombre se haya logrado obtener
                If filas("nombreControl") <> m_str_tabla Then
                    str_control = CType(filas("nombreControl"), String)
                    cnt_control = Me.LoadControl("~/controles/equ/" & str_control & ".ascx")
                Else
                    str_control = m_str_tabla
                    If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                        cnt_control = Me.LoadControl("~/controles/formsH/" & str_control & ".ascx")
                    Else
                        cnt_control = Me.LoadControl("~/controles/formsV/" & str_control & ".ascx")
                    End If
                    m_obj_formulario = CType(cnt_control, formularioASCX)
                    AddHandler CType(cnt_control, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla

                End If
                ' The ID equals the control name so s_mostrarTab can find it by name inside its
                ' view.
                cnt_control.ID = str_control
                tc_celda.Controls.Add(cnt_control)
                tr_fila.Controls.Add(tc_celda)
                tbl_tabla.Controls.Add(tr_fila)

                ''Construye el pie del formulario
                tr_fila = New TableRow
                tc_celda = New TableCell
                img_esquina = New Image
                img_esquina.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                tc_celda.Controls.Add(img_esquina)
                tc_celda.HorizontalAlign = HorizontalAlign.Left
                tc_celda.Width = New Unit(8, UnitType.Pixel)
                tr_fila.Controls.Add(tc_celda)
                tc_celda = New TableCell
                tc_celda.CssClass = "td_pieFormulario"
                tr_fila.Controls.Add(tc_celda)
                tc_celda = New TableCell
                img_esquina = New Image
                img_esquina.ImageUrl = "../../images/interfaz/pieFormDer.png"
                tc_celda.Controls.Add(img_esquina)
                tc_celda.HorizontalAlign = HorizontalAlign.Right
                tc_celda.Width = New Unit(8, UnitType.Pixel)
                tr_fila.Controls.Add(tc_celda)
                tbl_tabla.Controls.Add(tr_fila)

                mvw_vista.Controls.Add(tbl_tabla)
                m_mvw.Views.Add(mvw_vista)
                int_cont += 1
            Next
            ' The first view in "orden" order starts active.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If

    End Sub

    ''' <summary>
    ''' Picks the filter from the event. "actualizagrilla" uses the argument, "guardarregistro"
    ''' reuses the grid's filter and selects the saved record, and a null or non-command argument
    ''' also reuses the grid's filter. Any other command name leaves the filter empty.
    ''' </summary>
    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim dtt_datos As DataTable
        Dim str_filtro As String = ""

        If Not e Is Nothing AndAlso TypeOf e Is CommandEventArgs Then
            If CType(e, CommandEventArgs).CommandName.ToLower() = "actualizagrilla" Then
                str_filtro = CType(e, CommandEventArgs).CommandArgument
            ElseIf CType(e, CommandEventArgs).CommandName.ToLower() = "guardarregistro" Then
                str_filtro = griPrincipal.a_str_filtro
                'se cambia el indice de la grilla si modifico el orden
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then griPrincipal.a_int_indiceSeleccionado = 0
                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado()
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado()))
            End If
        Else
            'si el enlace de la grilla se genera a traves del codigo
            str_filtro = griPrincipal.a_str_filtro
        End If

        If str_filtro Is Nothing Then str_filtro = ""
        ' Quotes are encoded before registering the filter, pairs first so their quotes are not
        ' caught by the single-quote rule; e.g. "n like '%a%'" becomes "n like alt_491aalt_492".
        imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & _
        web.f_str_registrarFiltro(str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"
        CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

        ' The first query uses "count(*) as cuenta" as its column list to get the total for the
        ' pager; the second fetches the page, newest modification first.
        dtt_datos = capadatos.samm_datos.equ_campana.f_dttequ_campanas(str_filtro, "1", "count(*) as cuenta", web.f_str_empresaActual("equ_campana"))
        griPrincipal.s_establecerCantidadTotalRegistros(CInt(dtt_datos.Rows(0)("cuenta")))

        dtt_datos = capadatos.samm_datos.equ_campana.f_dttequ_campanas(str_filtro, " fechaModificacion DESC ", samm_logica.Aplicacion.f_str_topBusquedas(str_filtro, griPrincipal.s_obtenerNumeroRegistros()) & web.f_str_columnasGrilla("equ_campana", False, True, False), IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("equ_campana"), web.f_str_empresaActual, ""))

        griPrincipal.a_str_filtro = str_filtro
        griPrincipal.s_enlazar(dtt_datos, False)

        ' A single result is selected automatically unless a new record is being created;
        ' otherwise only the information panel is refreshed.
        If dtt_datos.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> samm_logica.enu_estadoFormulario.Creando Then
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", dtt_datos.Rows(0)("id")))
        Else
            s_llenarInformacion()
        End If
    End Sub

#End Region

#Region "Utilitarios"

    ''' <summary>
    ''' Clears the selection in the page, the grid (index -1) and the form, shows the main tab bound
    ''' to id 0, and disables the tab links, delete and the toolbar. The form state is forced to
    ''' Buscando only on the first request, so callers can set another state around it on postbacks.
    ''' </summary>
    Public Sub s_estadoInicial()
        a_int_idRegistroSeleccionado = Nothing
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = Nothing
        m_obj_formulario.a_int_idRegistroSeleccionado = Nothing
        If Not IsPostBack Then
            m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Buscando
        End If
        s_mostrarTab(m_str_tabla)
        Tabs.s_inhabilitarLinks()
        imbEliminar.Enabled = False
        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)
        s_removerSeleccionGrilla(griPrincipal)
    End Sub
    ''' <summary>
    ''' The language code is the first three characters of the second-to-last URL segment, e.g.
    ''' "/app/esp/frm.aspx" gives "esp". It chooses the label resource and the popup control folder.
    ''' </summary>
    Private Sub s_accionBarra(ByVal p_str_comando As String)
        Dim p_str_lenguaje As String = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        Dim rm As New System.Resources.ResourceManager("Resources.res_etiquetas_" & p_str_lenguaje, Reflection.Assembly.Load("App_GlobalResources"))

        ' The command must contain at least one "|"; its second part is both the resource key for
        ' the title and the control file name.
        popup.a_str_titulo = rm.GetString(p_str_comando.Split("|")(1))
        popup.a_str_control = p_str_lenguaje & "/" & p_str_comando.Split("|")(1) & ".ascx"
        If p_str_comando.Split("|")(1).ToLower() = "pop_generarots" Then
            popup.a_str_parametro = a_int_idRegistroSeleccionado
        End If
        popup.a_bol_visible = True
    End Sub
    ''' <summary>
    ''' Only "aceptarConfirmar" with argument "eliminar" changes data: the record is sent to
    ''' f_strActivar with a_bol_active False, and any non-empty result is thrown as an error.
    ''' </summary>
    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As System.EventArgs) Handles popupInterno.aceptar
        If Not e Is Nothing Then
            If CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" AndAlso CType(e, CommandEventArgs).CommandArgument = "eliminar" Then
                Dim str_resultado As String = ""
                Dim p_obj_campana = New capadatos.samm_datos.equ_campana(web.f_int_usuarioActual())
                p_obj_campana.a_int_id = a_int_idRegistroSeleccionado
                p_obj_campana.a_bol_active = False

                str_resultado = p_obj_campana.f_strActivar(Nothing)

                If str_resultado <> "" Then
                    Throw New System.Exception(str_resultado)
                Else
                    ''señala que se requiere realizar una nueva consulta
                    m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Buscando

                    ''actualiza la grilla
                    s_enlazarGrilla(Nothing, Nothing)

                    ''inicializa los datos de controles relacionados con el 
                    ''registro eliminado
                    s_estadoInicial()
                End If
            End If
            ' The detail panel is refreshed for any popup acceptance that carries arguments.
            CType(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
        End If
    End Sub

    ''' <summary>
    ''' Query-string options for the first request: "nuevo=1" opens create mode, "ce" filters by
    ''' catalog equipment, "id" preselects one record and "qry" adds a registered filter.
    ''' </summary>
    Private Sub s_parametrosURL()
        If Request.QueryString("nuevo") = "1" Then
            imbNuevo_Click(Nothing, Nothing)
        End If
        If Request.QueryString("ce") <> "" Then
            ' Val keeps only the leading number, e.g. "12abc" gives 12, so the filter always
            ' receives a number.
            griPrincipal.a_str_filtro = "[id_catalogo.tempario] in (select [id_catalogo.tempario] from [cat_catalogo.equipo_catalogo.tempario] where [id_catalogo.equipo]=" & Val(Request.QueryString("ce")) & " )"
        End If
        If Request.QueryString("id") <> "" Then
            a_int_idRegistroSeleccionado = Request.QueryString("id")
            griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")
            ' This assignment replaces any "ce" filter set just above; the "qry" filter below is
            ' appended with " and ".
            griPrincipal.a_str_filtro = "id=" & a_int_idRegistroSeleccionado
            griPrincipal.a_int_indiceSeleccionado = 0
            s_mostrarTab(m_str_tabla)
        End If

        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
            If griPrincipal.a_str_filtro <> "" Then
                griPrincipal.a_str_filtro &= " and "
            End If
            griPrincipal.a_str_filtro &= web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If


    End Sub

    ''' <summary>
    ''' Reloads the selected record only to read its tempario catalog id for the toolbar link.
    ''' </summary>
    Function f_int_idDetalleTempario() As Integer
        Dim p_obj_campana As New capadatos.samm_datos.equ_campana(a_int_idRegistroSeleccionado, web.f_int_usuarioActual())
        Return p_obj_campana.a_int_id_catalogo_tempario
    End Function

#End Region


    ''' <summary>
    ''' The duplicando state is set before s_estadoInicial, which keeps it on postbacks while
    ''' clearing the selection and refreshing the panels.
    ''' </summary>
    Protected Sub imbDuplicar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbDuplicar.Click
        m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.duplicando
        s_estadoInicial()
        m_obj_formulario.Focus()
        s_llenarInformacion()
    End Sub
End Class
End Namespace
