' Drives a list-and-detail page for the cnt_contrato table, pairing a paged grid (griPrincipal)
' with a MultiView of tabbed sections whose user controls are loaded at run time from the
' functionality catalogue. Page_PreInit picks a horizontal or vertical master from a cookie, and
' Page_Init builds the sections and keeps the main form control in m_obj_formulario. Page_Load
' then sets button permissions and, on the first request only, applies URL parameters and binds
' the grid. Search, new, duplicate, delete and grid events all return to s_estadoInicial,
' s_enlazarGrilla and s_seleccionarItemGrilla. The selected record id lives in ViewState so it
' survives postbacks.
Imports samm_logica
Imports interfaces
Imports System.Reflection
Imports capadatos
Imports capadatos.samm_datos
Imports System.Web
Imports System.Resources
Imports System.Web.UI.WebControls
Imports System.Web.UI

Namespace samm_web
Partial Class frm_cnt_contrato
	Inherits FormularioASPX

	''' <summary>
	''' Holds one View per section, built in s_crearViews; it is Nothing when the catalogue has no
	''' form row for this page.
	''' </summary>
	Private m_mvw As MultiView
	''' <summary>
	''' The section control whose name equals m_str_tabla; most handlers read or set its mode and
	''' id, so it must be assigned before Page_Load.
	''' </summary>
	Private m_obj_formulario As formularioASCX
	Private m_str_tabla As String

	Public Property a_int_idRegistroSeleccionado() As Integer
		Get
			' An unset ViewState entry returns Nothing, which converts to 0, so "no selection" and
			' "never selected" read the same.
			Return ViewState("a_int_idRegistroSeleccionado")
		End Get
		Set(ByVal p_int_id As Integer)
			ViewState("a_int_idRegistroSeleccionado") = p_int_id
		End Set
	End Property

	Private m_bln_puedeEliminar As Boolean

#Region "Eventos de Pagina"

	Protected Sub Page_Init(sender As Object, e As EventArgs) Handles Me.Init

		' Takes the last path segment and cuts it at ".aspx", e.g. "/forms/cnt/cnt_contrato.aspx"
		' gives "cnt_contrato"; the value is used as table name, control name and permission key.
		m_str_tabla = Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0)

		' Sections are created in Init on every request, so the dynamic controls exist again
		' before ViewState and postback events are processed.
		s_inicializarControles()

		popup = popupInterno

	End Sub

	Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load

		' Runs on every request because it reads m_obj_formulario, which is only set once Init has
		' built the sections.
		s_inicializarBotones()

		If Not IsPostBack Then

			s_parametrosURL()

			' Passing Nothing as the event args makes s_enlazarGrilla use the grid's stored
			' filter, which s_parametrosURL may have just set.
			s_enlazarGrilla(sender, Nothing)

			' After binding, an id in the query string is selected explicitly, since binding alone
			' selects only when exactly one row comes back.
			If Request.QueryString("id") <> "" Then
				s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
			End If

		End If

	End Sub

#End Region

#Region "Eventos de Barra de herramientas"

	Protected Sub barraHerramientas_AccionBarra(sender As Object, e As EventArgs) Handles barraHerramientas.AccionBarra
		s_accionBarra(DirectCast(e, CommandEventArgs).CommandArgument)
	End Sub

	Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles imbBuscar.Click
		' A second click while already in search mode runs the search with the form's filter; the
		' first click only switches the form into search mode and clears the selection.
		If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscar Then
			s_estadoInicial()
			s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))
			m_obj_formulario.Focus()
		Else
			m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscar
			a_int_idRegistroSeleccionado = 0
			s_llenarInformacion()
			s_estadoInicial()
		End If
	End Sub

	Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles imbNuevo.Click
		s_estadoInicial()
		m_obj_formulario.Focus()
		m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Nuevo
		s_llenarInformacion()
	End Sub

	Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles imbEliminar.Click
		popupInterno.a_str_titulo = Resources.res_controles.eliminar
		popupInterno.a_str_control = ""
		popupInterno.a_bol_mostrarSAMM = True
		' Pipe-separated parameter for the popup: action, confirmation text, table and record id,
		' e.g. "eliminar|…|cnt_contrato|15".
		popupInterno.a_str_parametro = "eliminar|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
		popupInterno.a_bol_visible = True
		DirectCast(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
	End Sub

	Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles imbGirar.Click
		Dim _cookie As HttpCookie

		' Writes the opposite layout: Page_PreInit treats "1" as vertical and "0" as horizontal,
		' and the redirect reloads the page so PreInit reads the new cookie.
		If f_bol_formularioHorizontal() Then
			_cookie = New HttpCookie("samm_disposicionPantalla", "1")
		Else
			_cookie = New HttpCookie("samm_disposicionPantalla", "0")
		End If
		' A 100-year expiry makes the layout choice effectively permanent for that browser.
		_cookie.Expires = DateTime.Now.AddYears(100)
		HttpContext.Current.Response.Cookies.Add(_cookie)
		HttpContext.Current.Response.Redirect(HttpContext.Current.Request.RawUrl)
	End Sub

	Protected Sub Page_PreInit(sender As Object, e As EventArgs) Handles Me.PreInit

		' An empty preference or "1" gives the vertical master; any other value gives the
		' horizontal one. s_crearViews applies the same test to pick formsH or formsV.
		If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
			MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
		Else
			MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
		End If

	End Sub

#End Region

#Region "Eventos Tab"

	Protected Sub s_mostrarTab(sender As Object, e As EventArgs)
		s_mostrarTab(DirectCast(e, CommandEventArgs).CommandArgument)
	End Sub

#End Region

#Region "Eventos Grilla"

	Protected Sub s_seleccionarItemGrilla(sender As Object, e As EventArgs)
		a_int_idRegistroSeleccionado = DirectCast(e, CommandEventArgs).CommandArgument
		' Re-shows the active tab by stripping the "svw_" prefix from the view ID, e.g.
		' "svw_cnt_contrato" (16 chars) keeps the right 12, "cnt_contrato".
		s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
		s_llenarInformacion()
		m_obj_formulario.Focus()
		' Link parameters are pipe-separated entries of "button,querystring"; here they pass the
		' selected id to the files and afiliar buttons.
		barraHerramientas.a_str_parametrosLink = "|archivos,t=arc&tab=cnt_contrato&id=" & a_int_idRegistroSeleccionado & "|afiliar,c=" & a_int_idRegistroSeleccionado
		barraHerramientas.a_bln_inhabilitarTodos = False
		barraHerramientas.s_enlazar(True)
		Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)

		If m_bln_puedeEliminar Then
			' Even with delete permission, the button stays disabled when the form's uid marks a
			' default record; a missing uid is passed as "".
			imbEliminar.Enabled = Not Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
		Else
			imbEliminar.Enabled = False
		End If
		' The print button opens a client popup for this table with the selected id, and returns
		' false so no postback occurs.
		imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp',null,null,'&id=" & a_int_idRegistroSeleccionado & "');return false;"
	End Sub
	Public Sub s_ordernarGrilla(sender As Object, e As EventArgs) Handles griPrincipal.Ordenar
		s_estadoInicial()
	End Sub
	Public Sub s_paginarGrilla(sender As Object, e As EventArgs) Handles griPrincipal.Paginar
		s_estadoInicial()
	End Sub

#End Region

#Region "Metodos sobre Controles"

	Public Sub s_inicializarBotones()

		Dim objPermisos As Seguridad
		objPermisos = New Seguridad
		' Loads the permissions of the current role; each check below is keyed by the page name
		' derived from the request path, as in Page_Init.
		objPermisos.s_setPermisos(f_str_rolActual)

		''Eliminar
		m_bln_puedeEliminar = objPermisos.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "eliminar")

		''Imprimir y Columnas
		imbImprimir.Enabled = objPermisos.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "imprimir")

		''Exportar
		imbExportar.Enabled = objPermisos.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "exportar")

		''BuscarNuevoEditarDuplicarCompartirGirarAyuda
		imbDuplicar.ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
		imbBuscar.Enabled = objPermisos.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "buscar")
		m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled

		' For a non-leaf company on a multi-company table, create and duplicate are disabled and
		' the share button keeps its markup state.
		If f_bln_empresaActualEsHoja() Then
			imbNuevo.Enabled = objPermisos.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "crear")
			imbCompartir.Enabled = objPermisos.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "compartir")
			imbDuplicar.Enabled = objPermisos.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "duplicar")
		ElseIf Aplicacion.f_bol_tablaMultiempresa("cnt_contrato") Then
			imbNuevo.Enabled = False
			imbDuplicar.Enabled = False
		Else
			imbNuevo.Enabled = objPermisos.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "crear")
			imbCompartir.Enabled = objPermisos.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "compartir")
			imbDuplicar.Enabled = objPermisos.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "duplicar")
		End If
		' The form control mirrors the toolbar permissions, so it can apply them itself.
		m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled
		imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"
		m_obj_formulario.a_bln_puedeEditar = objPermisos.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "editar")

		If f_bol_formularioHorizontal() Then
			imbGirar.ImageUrl = "~/images/botones/girarV.gif"
		Else
			imbGirar.ImageUrl = "~/images/botones/girarH.gif"
		End If

		''Ayuda

		imbAyuda.OnClientClick = "window.open('" & f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1).Split("?")(0) & " ','_blank','');return false;"

		imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"

	End Sub

	''' <summary>
	''' Order matters: the views must exist and be added to the cph_general placeholder before tabs,
	''' toolbar and initial state are set up.
	''' </summary>
	Public Sub s_inicializarControles()

		s_crearViews()
		s_llenarInformacion()

		Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)

		Tabs.s_enlazar()
		''Barra herramientas
		barraHerramientas.a_str_mostrarBotonBarra = "carcagarexcel"
		barraHerramientas.s_enlazar(False)

		' Resetting only on the first request keeps the user's selection and mode across
		' postbacks.
		If Not IsPostBack Then s_estadoInicial()

	End Sub

	Public Sub s_llenarInformacion()

		''Antes de llamar al metodo f_str_controlToHtmlPlano debemos rellenar informacion
		If a_int_idRegistroSeleccionado > 0 Then
			infPrincipal.a_str_tabla = m_str_tabla
			infPrincipal.a_int_id = a_int_idRegistroSeleccionado
			infPrincipal.s_eligeTabla()
		End If


		' Renders the afiliacion information table for the selected id as plain HTML, laid out to
		' match the current orientation.
		infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(afiliacion.f_tbl_Informacion(a_int_idRegistroSeleccionado, f_bol_formularioHorizontal()), False)

	End Sub

	Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)

		Dim metodo As MethodInfo
		Dim obj_form As Object

		' Each view is named "svw_" plus its control name, and the control inside has exactly the
		' control name, as created in s_crearViews.
		m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))

		obj_form = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
		' Every section control is expected to expose a public s_enlazar taking the record id; it
		' is found by reflection because the controls share no type here.
		metodo = obj_form.GetType().GetMethod("s_enlazar")
		Try
			metodo.Invoke(obj_form, New Object() {a_int_idRegistroSeleccionado})
		Catch ex As Exception
			' Invoke wraps errors in an outer exception, so the inner exception's message is shown
			' when there is one.
			Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message(), ex.InnerException)
		End Try

	End Sub

	Public Sub s_crearViews()

		Dim obj_table As Table
		Dim obj_tr As TableRow
		Dim obj_td As TableCell
		Dim obj_view As View
		Dim dtt_funcionalidades As DataTable
		Dim lng_idForm As Integer
		Dim control As Control
		Dim str_ctrl As String
		Dim image As Image
		Dim i_vistas As Integer = 0

		''Buscamos el ID del formulario
		dtt_funcionalidades = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & CInt(enu_tipoFuncionalidad.FORMULARIO) & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")

		If dtt_funcionalidades.Rows.Count > 0 Then
			lng_idForm = dtt_funcionalidades.Rows(0)("id")
			''Con el ID del formulario, buscar los hijos (SECCIONES)
			dtt_funcionalidades = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & CInt(enu_tipoFuncionalidad.SECCION) & " and id_funcionalidad=" & lng_idForm, "orden", "", "")

			m_mvw = New MultiView

			For Each dtr_secciones As DataRow In dtt_funcionalidades.Rows

				obj_view = New View
				obj_view.ID = "svw_" & dtr_secciones("nombreControl")
				obj_table = New Table
				obj_table.CellPadding = 0
				obj_table.CellSpacing = 0
				obj_table.Width = New Unit(100, UnitType.Percentage)
                obj_tr = New TableRow
                obj_td = New TableCell
                obj_td.ColumnSpan = 3
                obj_td.CssClass = "tbl_marcoFormulario"
                ' Ordinary sections come from ~/controles/cnt; only the section named like the
                ' page is the main form, chosen from the horizontal or vertical folder.
                If dtr_secciones("nombreControl") <> m_str_tabla Then
                    str_ctrl = dtr_secciones("nombreControl")
                    control = LoadControl("~/controles/cnt/" & str_ctrl & ".ascx")
                Else
                    str_ctrl = m_str_tabla
                    If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                        control = LoadControl("~/controles/formsH/" & str_ctrl & ".ascx")
                    Else
                        control = LoadControl("~/controles/formsV/" & str_ctrl & ".ascx")
                    End If
                    m_obj_formulario = DirectCast(control, formularioASCX)
                    ' Saving or searching in the form raises ActualizaGrilla, which rebinds the
                    ' grid through s_enlazarGrilla.
                    AddHandler DirectCast(control, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                End If

				' The control ID must equal the section name so s_mostrarTab can find it with
				' FindControl.
				control.ID = str_ctrl
				obj_td.Controls.Add(control)
				obj_tr.Controls.Add(obj_td)
				obj_table.Controls.Add(obj_tr)

				' Second row: footer decoration with two 8-pixel corner images around a styled
				' middle cell.
				obj_tr = New TableRow
				obj_td = New TableCell
				image = New Image
				image.ImageUrl = "../../images/interfaz/pieFormIzq.png"
				obj_td.Controls.Add(image)
				obj_td.HorizontalAlign = HorizontalAlign.Left
				obj_td.Width = New Unit(8, UnitType.Pixel)
				obj_tr.Controls.Add(obj_td)

				obj_td = New TableCell
				obj_td.CssClass = "td_pieFormulario"
				obj_tr.Controls.Add(obj_td)

				obj_td = New TableCell
				image = New Image
				image.ImageUrl = "../../images/interfaz/pieFormDer.png"
				obj_td.Controls.Add(image)
				obj_td.HorizontalAlign = HorizontalAlign.Right
				obj_td.Width = New Unit(8, UnitType.Pixel)
				obj_tr.Controls.Add(obj_td)
				obj_table.Controls.Add(obj_tr)

				obj_view.Controls.Add(obj_table)
				m_mvw.Views.Add(obj_view)

				i_vistas += 1
			Next

			' The first section becomes the active view; s_estadoInicial later switches to the
			' main form.
			m_mvw.ActiveViewIndex = 0
			m_mvw.ID = "mvw_secciones"

		End If

	End Sub

	Public Sub s_enlazarGrilla(sender As Object, e As EventArgs)

		Dim dtt_tabla As DataTable
		Dim strFiltro As String = ""
		Dim usuario As New capadatos.samm_datos.seg_usuario(f_int_usuarioActual, f_int_usuarioActual)

		' "actualizagrilla" carries a new filter in CommandArgument; "guardarregistro" keeps the
		' grid's filter and reselects the saved record; any other args use the stored filter.
		If Not e Is Nothing AndAlso TypeOf (e) Is CommandEventArgs Then
			If DirectCast(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
				strFiltro = DirectCast(e, CommandEventArgs).CommandArgument
			ElseIf DirectCast(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
				strFiltro = griPrincipal.a_str_filtro
				' When sorted by modification date, or with no sort column, the newly saved record
				' is first, so index 0 is selected.
				If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
					griPrincipal.a_int_indiceSeleccionado = 0
				End If
				griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
				s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
			End If
		Else
			strFiltro = griPrincipal.a_str_filtro
		End If

		If (strFiltro Is Nothing) Then
			strFiltro = ""
		End If

		' Quote and percent forms are swapped for alt_ tokens before the filter is registered, and
		' the export link carries the registration result rather than raw SQL.
		imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(strFiltro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"
		DirectCast(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

		' Client profiles see only their own records, e.g. "estado=1" becomes "estado=1 and
		' id_tercero=42" for client 42.
		If Perfil.f_bool_esCliente(usuario.a_int_id_perfil, f_str_empresaActual) Then
			If strFiltro = "" Then
				strFiltro = "id_tercero=" & f_int_clienteAutenticado()
			Else
				strFiltro = strFiltro & " and id_tercero=" & f_int_clienteAutenticado()
			End If
		End If

		' A first query counts the matching rows so the grid can page; the second fetches one page
		' of rows with the configured grid columns.
		dtt_tabla = cnt_contrato.f_dttcnt_contratos(strFiltro, "1", "count(*) as cuenta", f_str_empresaActual("cnt_contrato"))

		griPrincipal.s_establecerCantidadTotalRegistros(dtt_tabla.Rows(0).Item("cuenta"))

		dtt_tabla = cnt_contrato.f_dttcnt_contratos(strFiltro, " fechaModificacion DESC ", Aplicacion.f_str_topBusquedas(strFiltro, griPrincipal.s_obtenerNumeroRegistros) & f_str_columnasGrilla("cnt_contrato", False, True, False), IIf(Aplicacion.f_bol_tablaMultiempresa("cnt_contrato"), f_str_empresaActual, ""))

		' The client restriction is stored with the filter, so later rebinds keep it.
		griPrincipal.a_str_filtro = strFiltro
		griPrincipal.s_enlazar(dtt_tabla, False)

		' A single result is selected automatically unless the form is creating a new record; both
		' sides are evaluated, so m_obj_formulario must be set.
		If dtt_tabla.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> enu_estadoFormulario.Nuevo Then
			griPrincipal.a_int_indiceSeleccionado = 0
			s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", dtt_tabla.Rows(0).Item("id")))
		Else
			s_llenarInformacion()
		End If

	End Sub

	Public Sub s_estadoInicial()

		' Clears the selection everywhere it is held: page ViewState, grid index and value, and
		' the form.
		a_int_idRegistroSeleccionado = 0
		griPrincipal.a_int_indiceSeleccionado = -1
		griPrincipal.a_int_valorSeleccionado = 0
		m_obj_formulario.a_int_idRegistroSeleccionado = 0
		If Not IsPostBack Then m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscar

		' Always returns to the main form tab and disables the other tab links until a record is
		' selected.
		s_mostrarTab(m_str_tabla)
		Tabs.s_inhabilitarLinks()

		imbEliminar.Enabled = False

		barraHerramientas.a_bln_inhabilitarTodos = False
		barraHerramientas.a_str_mostrarBotonBarra = "cargarexcel"
		barraHerramientas.a_str_parametrosLink = "cargarexcel,t=cgv"
		barraHerramientas.s_enlazar(False)
		s_removerSeleccionGrilla(griPrincipal)

	End Sub

#End Region

	Private Sub s_accionBarra(ByVal p_str_comando As String)

		Dim str_formulario As String
		Dim resourceManager As ResourceManager

		''Extraemos el formulario que se envio
		str_formulario = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)

		''Instanciamos el resourceManager
		resourceManager = New ResourceManager("Resources.res_etiquetas_" + str_formulario, System.Reflection.Assembly.Load("App_GlobalResources"))

		' The command is pipe-separated; its second part is both the label key and the control
		' name, e.g. "x|afiliar" loads "cnt/afiliar.ascx".
		popup.a_str_titulo = resourceManager.GetString(p_str_comando.Split("|")(1))
		popup.a_str_control = str_formulario & "/" & p_str_comando.Split("|")(1) & ".ascx"
		popup.a_bol_mostrarSAMM = False
		popup.a_str_parametro = Me.a_int_idRegistroSeleccionado
		popup.a_bol_visible = True

	End Sub

	Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As EventArgs) Handles popupInterno.aceptar
		If Not e Is Nothing Then
			' Only a confirmed "eliminar" deletes; any non-empty error text is raised as an
			' exception before the page state changes.
			If DirectCast(e, CommandEventArgs).CommandName = "aceptarConfirmar" Then
				If DirectCast(e, CommandEventArgs).CommandArgument = "eliminar" Then
					Dim error_Renamed As String = ""
					error_Renamed = Contrato.f_str_eliminarContrato(a_int_idRegistroSeleccionado, f_int_usuarioActual())
					If (error_Renamed <> "") Then
						Throw New Exception(error_Renamed)
					End If
					m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscar
					' The grid is rebound with its stored filter before the reset so the deleted
					' row disappears.
					s_enlazarGrilla(Nothing, Nothing)
					s_estadoInicial()
				End If
			End If
			DirectCast(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
		End If
	End Sub

	Private Sub s_parametrosURL()
		' nuevo=1 opens the page directly in new-record mode.
		If Request.QueryString("nuevo") = "1" Then
			imbNuevo_Click(Nothing, Nothing)
		End If

		If Request.QueryString("id") <> "" Then
			a_int_idRegistroSeleccionado = Request.QueryString("id")
			griPrincipal.a_int_valorSeleccionado = CInt(Request.QueryString("id"))
			' An id in the URL limits the grid to that record and preselects row 0; a registered
			' qry filter is then added with " and ", e.g. "id=15 and …".
			griPrincipal.a_str_filtro = "id=" & Request.QueryString("id")
			griPrincipal.a_int_indiceSeleccionado = 0
			s_mostrarTab(m_str_tabla)
		End If

		If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
			If griPrincipal.a_str_filtro <> "" Then
				griPrincipal.a_str_filtro += " and "
			End If
			griPrincipal.a_str_filtro += web.f_str_filtroRegistrado(Request.QueryString("qry"))
		End If
	End Sub

	Protected Sub imbDuplicar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles imbDuplicar.Click
		' The mode is set before the reset, which keeps it on postbacks, so the form opens in
		' duplicate mode with no selected record.
		m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Duplicar
		s_estadoInicial()
		m_obj_formulario.Focus()
		s_llenarInformacion()

	End Sub

End Class
End Namespace
