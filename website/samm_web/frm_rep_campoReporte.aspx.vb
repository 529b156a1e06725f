' Drives a list-and-detail page for report field records: a paged grid (griPrincipal), a tabbed
' MultiView whose first matching tab holds the editable form, an information panel, and a toolbar
' of image buttons. Page_PreInit picks a horizontal or vertical master from a cookie, Page_Init
' builds the tabs from functionality rows and resets state, and Page_Load applies role permissions
' and, on first request, reads URL parameters and binds the grid. Selecting a row stores its id in
' view state, then rebinds the active tab, the information panel and the toolbar through
' s_seleccionarItemGrilla. The form raises ActualizaGrilla back into s_enlazarGrilla, and deletion
' goes through a confirmation popup handled in popup_aceptar.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica

Namespace samm_web
Public Class frm_rep_campoReporte
    Inherits FormularioASPX
#Region "Atributos"
    ''' <summary>
    ''' Holds one View per child functionality; it is only created when s_crearViews finds the
    ''' parent functionality row.
    ''' </summary>
    Private m_mvw As MultiView
    ''' <summary>
    ''' The tab control whose name equals m_str_tabla; it is only assigned in s_crearViews, and most
    ''' handlers depend on it.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    ''' <summary>
    ''' Page name taken from the request path without ".aspx"; it keys permissions, the form
    ''' control, popups and export links.
    ''' </summary>
    Private m_str_tabla As String
    ''' <summary>
    ''' Recomputed on every load by s_inicializarBotones and checked when a row is selected.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean
#End Region
    ''' <summary>
    ''' Kept in ViewState so the selection survives postbacks; CInt of a missing entry yields 0,
    ''' which means no selection.
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            Return CInt(ViewState("a_int_idRegistroSeleccionado"))
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property
#Region "Manejadores de Eventos del Formulario"
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' Takes the last path segment and cuts it at ".aspx", so "abc.aspx" gives "abc".
        m_str_tabla = Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0)
        ' Controls created here must be rebuilt on every request with the same IDs so their view
        ' state and postback events bind again.
        s_inicializarControles()
        ' Routes s_accionBarra's dialogs, which use popup, to popupInterno.
        popup = popupInterno
    End Sub
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
		' Runs on postbacks too, so permission-driven button states are reapplied each request.
		s_inicializarBotones()
        If Not IsPostBack() Then
            s_parametrosURL()
            s_enlazarGrilla(sender, Nothing)
            ' With an id in the URL the grid was already filtered to that id in s_parametrosURL;
            ' selecting it here fills the form and tabs.
            If Not Request.QueryString("id") = "" Then
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
            End If
        End If
    End Sub

    Protected Sub barraHerramientas_AccionBarra(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles barraHerramientas.AccionBarra
        s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
    End Sub
    Protected Sub imbBuscar_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
        ' In read state the button searches with the form's filter; in any other state it acts as
        ' a cancel that returns the form to read state.
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.lee Then
            s_estadoInicial()
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro()))
            m_obj_formulario.Focus()
        Else
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.lee
            a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
            s_estadoInicial()
        End If
    End Sub
    Protected Sub imbNuevo_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        ' Reset happens first because on a first request s_estadoInicial forces the read state,
        ' which would otherwise overwrite nuevo.
        s_estadoInicial()
        m_obj_formulario.Focus()
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.nuevo
        s_llenarInformacion()

    End Sub
    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        ' Pipe-separated parameter: action, message, table and id; the confirmation comes back to
        ' popup_aceptar with CommandArgument "eliminar".
        popupInterno.a_str_parametro = "eliminar|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True
        ' Refreshes the toolbar's update panel so the popup appears during a partial postback.
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub
    Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        Dim cookie_preferencia As HttpCookie
        ' Writes the opposite layout: "1" selects the vertical master in Page_PreInit and "0" the
        ' horizontal one.
        If f_bol_formularioHorizontal() Then
            cookie_preferencia = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            cookie_preferencia = New HttpCookie("samm_disposicionPantalla", "0")
        End If
        cookie_preferencia.Expires = DateTime.Now.AddYears(100)
        Response.Cookies.Add(cookie_preferencia)
        ' Redirects because the master page can only change in PreInit of a new request.
        Response.Redirect(Request.RawUrl)
    End Sub


    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreInit
        ' An absent cookie, or the value "1", falls through to the vertical layout; s_crearViews
        ' applies the same rule to pick the form folder.
        If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub
    ''' <summary>
    ''' Event-handler overload that forwards the CommandArgument as the control name.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As System.EventArgs)
        s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub
    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As EventArgs)
        a_int_idRegistroSeleccionado = CInt(CType(e, CommandEventArgs).CommandArgument)
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)
        ' Rebinds whichever tab is open: the active View ID minus its four-character "svw_"
        ' prefix, so "svw_abc" gives "abc".
        s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
        s_llenarInformacion()
        m_obj_formulario.Focus()
        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)
        ' Delete needs both the permission and a record whose uid is not a default record; a
        ' missing uid is checked as "".
        If m_bln_puedeEliminar Then
            imbEliminar.Enabled = Not samm_logica.Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
            imbEliminar.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Sorting clears the selection and resets the form and tabs.
    ''' </summary>
    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As EventArgs) Handles griPrincipal.Ordenar
        s_estadoInicial()
    End Sub
    ''' <summary>
    ''' Paging resets the same way as sorting.
    ''' </summary>
    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()
    End Sub
    Public Sub s_inicializarBotones()
        Dim seg As New samm_logica.Seguridad()
        seg.s_setPermisos(CInt(f_str_rolActual()))
        ' Each permission is checked against the page name, derived from the path exactly as in
        ' Page_Init.
        m_bln_puedeEliminar = seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "eliminar")
        imbImprimir.Enabled = seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "imprimir")
        imbExportar.Enabled = seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "exportar")
        imbBuscar.Enabled = seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "buscar")
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled
        ' Only set on the first request; on postbacks the button's view state keeps the script.
        If Not IsPostBack() Then imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"
        ' For a leaf company create and share follow permissions; otherwise multi-company tables
        ' disable create and leave share untouched.
        If f_bln_empresaActualEsHoja() Then
			imbNuevo.Enabled = seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
            imbCompartir.Enabled = seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")

        Else
            If samm_logica.Aplicacion.f_bol_tablaMultiempresa("rep_campoReporte") Then
                imbNuevo.Enabled = False
            Else
				imbNuevo.Enabled = seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
                imbCompartir.Enabled = seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
            End If

        End If

        imbDuplicar.ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        imbDuplicar.Enabled = seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")

        ' Must follow the create checks above so the form mirrors the final state of the New
        ' button.
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled
        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"
        m_obj_formulario.a_bln_puedeEditar = seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "editar")
        ' The image shows the layout the button will switch to, the opposite of the current one.
        If f_bol_formularioHorizontal() Then
            imbGirar.ImageUrl = "~/images/botones/girarV.gif"
        Else
            imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        End If
        ' The help link passes the page file name with any query part removed.
        imbAyuda.OnClientClick = "window.open('" & f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & Request.Path.Split("/")(Request.Path.Split("/").Length - 1).Split("?")(0) & " ','_blank','');return false;"
        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"
    End Sub
    Public Sub s_inicializarControles()
        ' Views must exist before the information panel and the placeholder insertion, which both
        ' rely on the form and MultiView.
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
        ' Renders the table from f_tbl_Informacion to plain HTML; the panel also gets the table
        ' and id to load its own data.
        infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion(), False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()
    End Sub


    Public Function f_tbl_Informacion() As System.Web.UI.WebControls.Table
        Dim ltbl_tabla As New Table
        Dim lrow_fila As New TableRow
        Dim lcld_celda As New TableCell
        ' Loads the record for the current selection and user; both labels below read from this
        ' one object.
        Dim rep_campoReporte As New capadatos.samm_datos.rep_campoReporte(a_int_idRegistroSeleccionado, f_int_usuarioActual)

        lcld_celda.Controls.Add(New LiteralControl("<br/>"))
        Dim lbl_valor As New Label, lbl_etiqueta As New Label
        lbl_valor.CssClass = "lbl_textoInformacion" : lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
        lbl_etiqueta.Text = Resources.res_metadata.rep_camporeporte_camporeporte & ": "
        lbl_valor.Text = rep_campoReporte.a_str_campoReporte
        lcld_celda.Controls.Add(lbl_etiqueta)
        lcld_celda.Controls.Add(New LiteralControl("<br/>"))
        lcld_celda.Controls.Add(lbl_valor)
        lcld_celda.Controls.Add(New LiteralControl("<br/>"))
        ' Fresh label instances are needed because the first pair is already in the cell's control
        ' tree.
        lbl_valor = New Label(): lbl_etiqueta = New Label()
        lbl_valor.CssClass = "lbl_textoInformacion" : lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
        lbl_etiqueta.Text = Resources.res_metadata.rep_camporeporte_camporeporte_codigo & ": "
        lbl_valor.Text = rep_campoReporte.a_str_campoReporte_codigo
        lcld_celda.Controls.Add(lbl_etiqueta)
        lcld_celda.Controls.Add(New LiteralControl("<br/>"))
        lcld_celda.Controls.Add(lbl_valor)
        lrow_fila.Controls.Add(lcld_celda)
        ltbl_tabla.Controls.Add(lrow_fila)
        Return ltbl_tabla
    End Function

    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
        Dim ltbl_cambioPestanna As MultiView
        Dim lobj_control As Object
        Dim ltyp_tipo As Type
        Dim lnfo_metodo As Reflection.MethodInfo
        ltbl_cambioPestanna = m_mvw
        ' Views are named "svw_" plus the control name, matching the IDs set in s_crearViews.
        ltbl_cambioPestanna.SetActiveView(ltbl_cambioPestanna.FindControl("svw_" & p_str_nombreControl))
        lobj_control = ltbl_cambioPestanna.Controls(ltbl_cambioPestanna.ActiveViewIndex).FindControl(p_str_nombreControl)
        ltyp_tipo = lobj_control.GetType
        ' Every tab control is bound through its public s_enlazar method, found by reflection and
        ' given the selected id.
        lnfo_metodo = ltyp_tipo.GetMethod("s_enlazar")
        Try
            lnfo_metodo.Invoke(lobj_control, New Object() {Me.a_int_idRegistroSeleccionado})
        Catch ex As Exception
            ' Reflection wraps the control's own exception, so the inner one supplies the message
            ' and cause when present.
            Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try
    End Sub
    Public Sub s_crearViews()
        Dim lviw_vista As View
        Dim lint_idFuncionalidad As Integer
        ' The parent functionality (type 3) is the row whose control name equals the page name;
        ' single quotes are doubled inside the literal.
        Dim ldtt_funcionalidadPadre As DataTable = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 3 & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")
        Dim lstr_nombreControl As String
        Dim lctl_control As Control
        Dim ltbl_tabla As Table
        Dim lrow_fila As TableRow
        Dim lcld_celda As TableCell
        If ldtt_funcionalidadPadre.Rows.Count > 0 Then
            lint_idFuncionalidad = ldtt_funcionalidadPadre.Rows(0)("id")
            ' Child functionalities (type 1) of that parent, ordered by "orden", become the tabs
            ' in that order.
            Dim ldtt_funcionalidadesHijas As DataTable = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 1 & " and id_funcionalidad=" & lint_idFuncionalidad, "orden", "", "")
            Dim lint_contador As Integer = 0
            Dim imgFondoIzq As Image
            m_mvw = New MultiView
            For Each drow_funcionalidadHija As DataRow In ldtt_funcionalidadesHijas.Rows
                lviw_vista = New View()
                ' The control ID set below uses the same name, so s_mostrarTab can find it from
                ' the view ID.
                lviw_vista.ID = "svw_" & drow_funcionalidadHija("nombreControl")
                ltbl_tabla = New Table
                ltbl_tabla.CellPadding = 0
                ltbl_tabla.CellSpacing = 0
                ltbl_tabla.Width = New Unit(100, UnitType.Percentage)
                lrow_fila = New TableRow
                lcld_celda = New TableCell
                lcld_celda.ColumnSpan = 3
                lcld_celda.CssClass = "tbl_marcoFormulario"
                ' Tabs other than the page's own load report controls; the page's own tab loads
                ' the layout-specific form.
                If drow_funcionalidadHija("nombreControl") <> m_str_tabla Then
                    lstr_nombreControl = drow_funcionalidadHija("nombreControl")
                    lctl_control = LoadControl("~/controles/rep/" & lstr_nombreControl & ".ascx")
                Else
                    lstr_nombreControl = m_str_tabla
                    If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                        lctl_control = LoadControl("~/controles/formsH/" & lstr_nombreControl & ".ascx")
                    Else
                        lctl_control = LoadControl("~/controles/formsV/" & lstr_nombreControl & ".ascx")
                    End If
                    m_obj_formulario = lctl_control
                    ' Saving or filtering in the form raises ActualizaGrilla, which rebinds the
                    ' grid.
                    AddHandler DirectCast(lctl_control, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                End If
                lctl_control.ID = lstr_nombreControl

                lcld_celda.Controls.Add(lctl_control)
                lrow_fila.Controls.Add(lcld_celda)
                ltbl_tabla.Controls.Add(lrow_fila)

                ' Footer row: left corner image, stretching middle cell and right corner image,
                ' matching the ColumnSpan of 3 above.
                lrow_fila = New TableRow
                lcld_celda = New TableCell
                imgFondoIzq = New Image()
                imgFondoIzq.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                lcld_celda.Controls.Add(imgFondoIzq)
                lcld_celda.HorizontalAlign = HorizontalAlign.Left
                lcld_celda.Width = New Unit(8, UnitType.Pixel)
                lrow_fila.Controls.Add(lcld_celda)

                lcld_celda = New TableCell
                lcld_celda.CssClass = "td_pieFormulario"
                lrow_fila.Controls.Add(lcld_celda)

                lcld_celda = New TableCell
                imgFondoIzq = New Image()
                imgFondoIzq.ImageUrl = "../../images/interfaz/pieFormDer.png"
                lcld_celda.Controls.Add(imgFondoIzq)
                lcld_celda.HorizontalAlign = HorizontalAlign.Right
                lcld_celda.Width = New Unit(8, UnitType.Pixel)
                lrow_fila.Controls.Add(lcld_celda)

                ltbl_tabla.Controls.Add(lrow_fila)

                lviw_vista.Controls.Add(ltbl_tabla)

                m_mvw.Views.Add(lviw_vista)
                lint_contador = lint_contador + 1
            Next
            ' The first child, by "orden", is the view shown until a tab is chosen.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If
    End Sub

    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As EventArgs)
        Dim ldt_lista As Data.DataTable
		Dim str_filtro As String = ""
		' ActualizaGrilla brings a new filter, GuardarRegistro keeps the grid's filter and selects
		' the saved record, and anything else, including a null event, reuses the grid's filter.
		If Not e Is Nothing AndAlso TypeOf e Is CommandEventArgs Then
            If CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                str_filtro = CType(e, CommandEventArgs).CommandArgument
            ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                str_filtro = griPrincipal.a_str_filtro
                ' Only when the session sort is by modification date, or unset, is the saved
                ' record known to be the first row.
                If (Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing) Then
                    griPrincipal.a_int_indiceSeleccionado = 0 'orden descendente, se muestra el registro modificado en el primer renglón
                End If
                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
            End If
        Else
            str_filtro = griPrincipal.a_str_filtro
		End If
		If str_filtro Is Nothing Then
			str_filtro = ""
		End If
		' Quotes and percent-quote pairs are replaced with tokens before the filter is registered
		' and passed in the export URL.
		imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"
        CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()
		' A count query with "count(*) as cuenta" sets the grid's total before the page of rows is
		' fetched.
		ldt_lista = capadatos.samm_datos.rep_campoReporte.f_dttrep_campoReportes(str_filtro, "1", "count(*) as cuenta", f_str_empresaActual("rep_campoReporte"))
		griPrincipal.s_establecerCantidadTotalRegistros(ldt_lista.Rows(0)("cuenta"))
        ' Rows come newest first; the company filter applies only when the table is multi-company.
        ldt_lista = capadatos.samm_datos.rep_campoReporte.f_dttrep_campoReportes(str_filtro, " fechaModificacion DESC ", samm_logica.Aplicacion.f_str_topBusquedas(str_filtro, griPrincipal.s_obtenerNumeroRegistros()) & f_str_columnasGrilla("rep_campoReporte", False, True, False), IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("rep_campoReporte"), f_str_empresaActual(), ""))
		griPrincipal.a_str_filtro = str_filtro
        griPrincipal.s_enlazar(ldt_lista, False)
        ' A single result is selected automatically unless a new record is being entered; the
        ' selection already refreshes the panel, hence the early exit.
        If ldt_lista.Rows.Count = 1 And Not m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.nuevo Then
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", ldt_lista.Rows(0)("id")))
            Exit Sub
        End If
        s_llenarInformacion()
    End Sub
    Public Sub s_estadoInicial()
        ' Clears the selection on the page, grid and form together so none of them keeps a stale
        ' id.
        Me.a_int_idRegistroSeleccionado = 0
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0
        ' Postbacks keep the form's state, so handlers can set nuevo or duplica around this call.
        If Not IsPostBack Then
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.lee
        End If
        s_mostrarTab(m_str_tabla)
        Tabs.s_inhabilitarLinks()
        imbEliminar.Enabled = False
        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)
        s_removerSeleccionGrilla(griPrincipal)
    End Sub
    Private Sub s_accionBarra(ByVal p_str_comando As String)
        Dim lstr_idioma As String
        Dim lobj_recurso As System.Resources.ResourceManager
        ' The language code is the first three characters of the second-to-last URL segment, so a
        ' segment "abc/" gives "abc".
        lstr_idioma = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        lobj_recurso = New System.Resources.ResourceManager("Resources.res_etiquetas_" & lstr_idioma, System.Reflection.Assembly.Load("App_GlobalResources"))

        ' The second pipe field names both the resource string for the title and the control file,
        ' giving "abc/name.ascx".
        popup.a_str_titulo = lobj_recurso.GetString(p_str_comando.Split("|")(1))
        popup.a_str_control = lstr_idioma & "/" & p_str_comando.Split("|")(1) & ".ascx"
        popup.a_bol_visible = True
    End Sub
    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As System.EventArgs) Handles popupInterno.aceptar
        If Not e Is Nothing Then
            If CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" Then
                If CType(e, CommandEventArgs).CommandArgument = "eliminar" Then
                    Dim str_resultado As String = ""
                    Dim con_rep_campoReporte As New capadatos.samm_datos.rep_campoReporte(f_int_usuarioActual)
                    con_rep_campoReporte.a_int_id = a_int_idRegistroSeleccionado
                    ' Deletion deactivates the record; a non-empty result string from the data
                    ' layer is raised as an exception.
                    con_rep_campoReporte.a_bol_active = False
                    str_resultado = con_rep_campoReporte.f_strActivar(Nothing)
                    If Not str_resultado = "" Then
                        Throw New Exception(str_resultado)
                    End If
                    m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.lee
                    ' Null arguments make the grid rebind with its stored filter before the
                    ' selection is cleared.
                    s_enlazarGrilla(Nothing, Nothing)
                    s_estadoInicial()
                End If
            End If
            ' The detail panel is refreshed for every popup acceptance, not only deletions.
            CType(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
        End If
    End Sub

    Private Sub s_parametrosURL()
        If Request.QueryString("nuevo") = "1" Then
            imbNuevo_Click(Nothing, Nothing)
        End If
        If Not Request.QueryString("id") = "" Then
            ' The id must be numeric; CInt on the filter below fails otherwise.
            a_int_idRegistroSeleccionado = Request.QueryString("id")
            griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")
			griPrincipal.a_str_filtro = "id=" & CInt(Request.QueryString("id"))
			griPrincipal.a_int_indiceSeleccionado = 0
            s_mostrarTab(m_str_tabla)
        End If
        ' A registered query is appended to any id filter, so id=7 with a stored filter "x=1"
        ' gives "id=7 and x=1".
        If Not web.f_str_filtroRegistrado(Request.QueryString("qry")) = "" Then
			If Not griPrincipal.a_str_filtro = "" Then
				griPrincipal.a_str_filtro = griPrincipal.a_str_filtro & " and "
            End If
            griPrincipal.a_str_filtro = griPrincipal.a_str_filtro & web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If
    End Sub

    Protected Sub imbDuplicar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbDuplicar.Click
        ' The duplica state is set before the reset, which keeps it on postback, so the form keeps
        ' the fields of the selected record for a copy.
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.duplica
        s_estadoInicial()
        m_obj_formulario.Focus()
        s_llenarInformacion()
    End Sub
#End Region


End Class
End Namespace
