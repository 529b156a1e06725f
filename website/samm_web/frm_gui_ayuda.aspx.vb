' Lists help records in a grid and shows the selected record in a form control and tabs that are
' loaded at run time. Page_PreInit picks the master page from the layout preference. Page_Init
' takes the table name from the request path and builds a MultiView from functionality rows.
' Page_Load applies the role's permissions to the buttons and, on the first request, reads the URL
' parameters and binds the grid. Selecting a row stores its id in view state, rebinds the active
' tab, and refreshes the info panel and toolbar links, while deletion goes through a confirmation
' popup whose accept handler resets the page.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Reflection

Imports capadatos
Imports samm_logica

Imports system.web
Imports System.Web.UI.HtmlControls

Namespace samm_web
Public Class frm_gui_ayuda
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

	'Enumeraciones
	Private m_mvw As MultiView
	''' <summary>
	''' Set in s_crearViews only for the view whose nombreControl equals m_str_tabla, and the click,
	''' grid and state methods all read it, so that view must exist.
	''' </summary>
	Private m_obj_formulario As formularioASCX
	''' <summary>
	''' The page file name without ".aspx": for "/forms/gui/frm_gui_ayuda.aspx" the last "/" piece
	''' is "frm_gui_ayuda.aspx", which gives "frm_gui_ayuda". It is used as the functionality name,
	''' the form control name, the tab name and the popup table name.
	''' </summary>
	Private m_str_tabla As String
	''' <summary>
	''' Filled from the "eliminar" permission on every request, then combined with the
	''' default-record check when a row is selected.
	''' </summary>
	Private m_bln_puedeEliminar As Boolean

	''' <summary>
	''' Kept in ViewState so it survives postbacks; when nothing was stored, CInt(Nothing) returns
	''' 0, which the page treats as no selection.
	''' </summary>
	Public Property a_int_idRegistroSeleccionado() As Int32
		Get

			Return CInt(ViewState("a_int_idRegistroSeleccionado"))

		End Get
		Set(value As Int32)

			ViewState("a_int_idRegistroSeleccionado") = value

		End Set
	End Property

	#Region "Controles de Página"
	''' <summary>
	''' The table name must be known before s_inicializarControles, because s_crearViews queries
	''' functionalities by it. The views are rebuilt in Init on every request so their controls
	''' exist before view state and events are processed.
	''' </summary>
	Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init

		m_str_tabla = Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0)
        s_inicializarControles()

		' Hands the page's popup to the base class, and s_accionBarra later fills it.
		popup = popupInterno
	End Sub
	Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
		' Runs on every request because m_obj_formulario needs its permission flags again after
		' each rebuild.
		s_inicializarBotones()

		If Not IsPostBack Then
			' URL parameters come first so that the grid filter and selected id are in place
			' before the first bind.
			s_parametrosURL()

			' A Nothing argument makes s_enlazarGrilla use griPrincipal.a_str_filtro, which
			' s_parametrosURL may have set.
			s_enlazarGrilla(sender, Nothing)

			' A missing key compares equal to "" in VB, so this runs only when id has a value,
			' even if the bind above already selected the single matching row.
			If Not Request.QueryString("id") = "" Then
				s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
			End If

		End If

	End Sub
	#End Region

	#Region "Botones de Página"
	Protected Sub barraHerramientas_AccionBarra(sender As Object, e As System.EventArgs) Handles barraHerramientas.AccionBarra
		' The command argument is pipe-delimited, and s_accionBarra uses its second part.
		s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
	End Sub

	Protected Sub imbBuscar_Click(sender As Object, e As ImageClickEventArgs) Handles imbBuscar.click

		' Acts as a toggle. A second click while in search mode applies the form's filter, and the
		' first click switches the form into search mode and clears the selection.
		If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then
			s_estadoInicial()
			' CommandName "ActualizaGrilla" matches the case-insensitive "actualizagrilla" branch,
			' which takes the filter from CommandArgument.
			s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro()))
			m_obj_formulario.Focus()
		Else
			m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda

			a_int_idRegistroSeleccionado = 0

			s_llenarInformacion()
			s_estadoInicial()
		End If
	End Sub
	Protected Sub imbNuevo_Click(sender As Object, e As ImageClickEventArgs) Handles imbNuevo.Click

		s_estadoInicial()
		m_obj_formulario.Focus()

		m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.NuevoRegistro

		s_llenarInformacion()
	End Sub
	Protected Sub imbEliminar_Click(sender As Object, e As ImageClickEventArgs) Handles imbEliminar.click

		popupInterno.a_str_titulo = Resources.res_controles.eliminar
		popupInterno.a_str_control = ""
		popupInterno.a_bol_mostrarSAMM = True
		' Four pipe-separated fields: action, message, table and id, for example
		' "eliminar|<message>|frm_gui_ayuda|42". popup_aceptar acts only when the returned
		' argument is "eliminar".
		popupInterno.a_str_parametro = "eliminar|" + Resources.res_mensajes.confirmarEliminacion + "|" + m_str_tabla + "|" + CStr(a_int_idRegistroSeleccionado)
		popupInterno.a_bol_visible = True
		' The toolbar update panel is refreshed so the popup appears after a partial postback.
		CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()

	End Sub
	Protected Sub imbGirar_Click(sender As Object, e As ImageClickEventArgs) Handles imbGirar.click

		Dim cks_disposicionPantalla As HttpCookie

		' Writes the value for the other layout: a horizontal form stores "1", which Page_PreInit
		' maps to the vertical master, and any other state stores "0".
		If f_bol_formularioHorizontal() Then
			cks_disposicionPantalla = New HttpCookie("samm_disposicionPantalla", "1")
		Else
			cks_disposicionPantalla = New HttpCookie("samm_disposicionPantalla", "0")
		End If

		cks_disposicionPantalla.Expires = DateTime.Now.AddYears(100)

		Response.Cookies.Add(cks_disposicionPantalla)
		' The redirect is needed because the master page and the formsH/formsV control can only
		' change on a new request, through PreInit and Init.
		Response.Redirect(Request.RawUrl)

	End Sub
	#End Region

	#Region "Procedimientos Sobrecargados"
	''' <summary>
	''' MasterPageFile can only be assigned in PreInit. An empty preference or "1" selects the
	''' vertical master, and any other value selects the horizontal one.
	''' </summary>
	Protected Sub Page_PreInit(sender As Object, e As EventArgs) Handles Me.PreInit
		If Not f_str_leerPreferencia("samm_disposicionPantalla") = "" Then
			If Not f_str_leerPreferencia("samm_disposicionPantalla") = "1" Then
				Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
			Else
				Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
			End If
		Else
			Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
		End If

	End Sub
	''' <summary>
	''' An event-signature overload that passes the CommandArgument, a control name, on to the
	''' string overload.
	''' </summary>
	Protected Sub s_mostrarTab(sender As Object, e As EventArgs)
		s_mostrarTab(CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument)
	End Sub
	Protected Sub s_seleccionarItemGrilla(sender As Object, e As EventArgs)

		' The CommandArgument is converted implicitly to Int32, so a non-numeric argument throws
		' here.
		a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument

		' Drops the 4-character "svw_" prefix of the active view's ID, so "svw_frm_gui_ayuda"
		' becomes "frm_gui_ayuda", and rebinds that tab with the new id.
		s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
		s_llenarInformacion()

        m_obj_formulario.Focus()
		Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)

		If m_bln_puedeEliminar Then
			' Delete is enabled only when the role may delete and the record's uid is not a
			' default record; a Nothing uid is checked as "".
			imbEliminar.Enabled = Not Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
		Else
			imbEliminar.Enabled = False
		End If

		barraHerramientas.a_int_idDocumento = a_int_idRegistroSeleccionado
		' When no row matches, Rows(0) throws, and the handler below leaves the code empty.
		Dim gui_ayuda As DataTable = samm_datos.gui_ayuda.f_dttgui_ayudas("id=" + CStr(a_int_idRegistroSeleccionado), "", "ayuda_codigo", "")
		Dim docId As String
		Try
			docId = gui_ayuda.Rows(0)("ayuda_codigo")
		Catch ex As Exception
			docId = ""
		End Try
		barraHerramientas.a_bln_inhabilitarTodos = False
		' Two link entries separated by "|", each written as "name,query". For id 42 with code
		' "A1" the value is
		' "cargarAyuda,t=ayu&id=42&na=A1|archivos,t=arc&tab=frm_gui_ayuda&id=42".
		barraHerramientas.a_str_parametrosLink = "cargarAyuda,t=ayu&id=" + CStr(a_int_idRegistroSeleccionado) + "&na=" + docId + "|archivos,t=arc&tab=" + m_str_tabla + "&id=" + CStr(a_int_idRegistroSeleccionado)
		barraHerramientas.a_int_idDocumento = 0
		barraHerramientas.s_enlazar(True)
	End Sub
	''' <summary>
	''' Sorting, like paging below, returns the page to the initial state, which clears the selected
	''' id and the grid highlight.
	''' </summary>
	Public Sub s_ordernarGrilla(sender As Object, e As EventArgs) Handles griPrincipal.Ordenar

		s_estadoInicial()

	End Sub
	Public Sub s_paginarGrilla(sender As Object, e As EventArgs) Handles griPrincipal.Paginar

		s_estadoInicial()

	End Sub
	Public Sub s_inicializarBotones()
		Dim seg As New Seguridad

		seg.s_setPermisos(f_str_rolActual)

		' Every permission check uses the page file name as the functionality key, worked out the
		' same way as m_str_tabla.
		m_bln_puedeEliminar = seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "eliminar")
		m_obj_formulario.a_bln_puedeCrear = imbNuevo.Visible

		imbImprimir.Enabled = seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "imprimir")
		imbExportar.Enabled = seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "exportar")
		imbBuscar.Enabled = seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "buscar")

		m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled
		If Not IsPostBack Then
			' The print button's client script is assigned only on the first request.
			imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','imp');return false;"
		End If

		' When the current company is a leaf, create and share follow the permissions. Otherwise a
		' multi-company table disables create and leaves share unchanged.
		If f_bln_empresaActualEsHoja() Then
			imbNuevo.Enabled = seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
			imbCompartir.Enabled = seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
		Else
			If Aplicacion.f_bol_tablaMultiempresa("gui_ayuda") Then
				imbNuevo.Enabled = False
			Else
				imbNuevo.Enabled = seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
				imbCompartir.Enabled = seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
			End If
		End If

		imbDuplicar.ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")

		imbDuplicar.Enabled = seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")
		' The form's create flag copies the final enabled state of the new button, after the
		' company rules above.
		m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled

		imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','com');return false;"

		m_obj_formulario.a_bln_puedeEditar = seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "editar")

		If f_bol_formularioHorizontal() Then
			imbGirar.ImageUrl = "~/images/botones/girarV.gif"
		Else
			imbGirar.ImageUrl = "~/images/botones/girarH.gif"
		End If

		' The help page receives the page file name, with anything after "?" removed.
		imbAyuda.OnClientClick = "window.open('" + f_str_sitioWeb() + "/ayuda/indice/ayuda.aspx?frm=" + Request.Path.Split("/")(Request.Path.Split("/").Length - 1).Split("?")(0) + " ','_blank','');return false;"

		imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','col');return false;"

	End Sub

	''' <summary>
	''' Order matters: the views and form control must exist before the info panel, the MultiView
	''' insertion into cph_general, and s_estadoInicial, which uses m_mvw and m_obj_formulario.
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
	Public Sub s_llenarInformacion()

		' Builds the info table and hands it to the panel as plain HTML, together with the table
		' name and selected id.
		infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion(), False)
		infPrincipal.a_str_tabla = m_str_tabla
		infPrincipal.a_int_id = a_int_idRegistroSeleccionado
		infPrincipal.s_eligeTabla()

	End Sub
	''' <summary>
	''' Loads the record for the selected id (0 when none) for the current user. Returns a one-cell
	''' table with label and value pairs for ayuda and ayuda_codigo, separated by line breaks.
	''' </summary>
	Public Function f_tbl_Informacion() As Table

		Dim tbl_informacion As New Table
		Dim tr_filaInformacion As New TableRow
		Dim td_columnaInformacion As New TableCell

		Dim gui_ayuda As New samm_datos.gui_ayuda(a_int_idRegistroSeleccionado, f_int_usuarioActual)
		td_columnaInformacion.Controls.Add(New LiteralControl("<br/>"))

		Dim lbl_dato As New Label
		Dim lbl_etiqueta As New Label

		lbl_dato.CssClass = "lbl_textoInformacion"
		lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"

		lbl_etiqueta.Text = Resources.res_metadata.gui_ayuda_ayuda & ": "
		lbl_dato.Text = gui_ayuda.a_str_ayuda
		td_columnaInformacion.Controls.Add(lbl_etiqueta)
		td_columnaInformacion.Controls.Add(New LiteralControl("<br/>"))
		td_columnaInformacion.Controls.Add(lbl_dato)
		td_columnaInformacion.Controls.Add(New LiteralControl("<br/>"))

		lbl_dato = New Label
		lbl_etiqueta = New Label

		lbl_dato.CssClass = "lbl_textoInformacion"
		lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"

		lbl_etiqueta.Text = Resources.res_metadata.gui_ayuda_ayuda_codigo & ": "
		lbl_dato.Text = gui_ayuda.a_str_ayuda_codigo
		td_columnaInformacion.Controls.Add(lbl_etiqueta)
		td_columnaInformacion.Controls.Add(New LiteralControl("<br/>"))
		td_columnaInformacion.Controls.Add(lbl_dato)
		tr_filaInformacion.Controls.Add(td_columnaInformacion)
		tbl_informacion.Controls.Add(tr_filaInformacion)

		Return tbl_informacion

	End Function
	''' <summary>
	''' Activates the view "svw_" plus the name, finds the control with that ID inside it, and calls
	''' its public s_enlazar method by reflection with the selected id. Each tab control therefore
	''' needs an s_enlazar that accepts one Int32.
	''' </summary>
	Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)

		m_mvw.SetActiveView(m_mvw.FindControl("svw_" + p_str_nombreControl))

		Dim ctl_control As Object = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
		Dim inf As MethodInfo = ctl_control.GetType().GetMethod("s_enlazar")

		Try
			inf.Invoke(ctl_control, {Me.a_int_idRegistroSeleccionado})
		Catch ex As Exception
			' Reflection wraps exceptions raised by s_enlazar in an outer exception, so the inner
			' exception is unwrapped when present and its message is rethrown.
			Throw New Exception("Error no controlado: " + If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
		End Try

	End Sub
	''' <summary>
	''' Finds the type-3 functionality whose nombreControl is this table, then turns its type-1
	''' children, ordered by "orden", into one framed view each. When there is no type-3 row, m_mvw
	''' is never created.
	''' </summary>
	Public Sub s_crearViews()

		Dim vw_vista As View
		Dim tbl_tablaPlana As Table
		Dim tr_fila As TableRow
		Dim td_columna As TableCell
		Dim img_imagen As Image
        Dim idFuncionalidad As Integer
        Dim nombreControl As String
        Dim ctl_control As Control
        Dim ind As Integer = 0

        ' Single quotes in the table name are doubled so the value stays inside the SQL string
        ' literal.
        Dim dtb_funcionalidades As DataTable = samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" + CStr(3) + " and nombreControl='" + m_str_tabla.Replace("'", "''") + "'", "", "", "")
        If dtb_funcionalidades.Rows.Count > 0 Then
            idFuncionalidad = dtb_funcionalidades.Rows(0)("id")
            dtb_funcionalidades = samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" + CStr(1) + " and id_funcionalidad=" + CStr(idFuncionalidad), "orden", "", "")

            m_mvw = New MultiView
            For Each dr_funcionalidad As DataRow In dtb_funcionalidades.Rows

                vw_vista = New View
                vw_vista.ID = "svw_" & dr_funcionalidad("nombreControl")

                tbl_tablaPlana = New Table
                tbl_tablaPlana.CellPadding = 0
                tbl_tablaPlana.CellSpacing = 0
                tbl_tablaPlana.Width = New Unit(100, UnitType.Percentage)

                tr_fila = New TableRow

                td_columna = New TableCell
                td_columna.ColumnSpan = 3
                td_columna.CssClass = "tbl_marcoFormulario"


                ' Child entries other than the table itself load a tab control from controles/gui.
                If dr_funcionalidad("nombreControl") <> m_str_tabla Then
                    nombreControl = dr_funcionalidad("nombreControl")

                    ''Aqui se carga el tab
                    ctl_control = LoadControl("~/controles/gui/" + nombreControl + ".ascx")
                Else
                    nombreControl = m_str_tabla

                    ' Uses the same preference rule as Page_PreInit, so the form variant matches
                    ' the chosen master page.
                    If Not f_str_leerPreferencia("samm_disposicionPantalla") = "" Then
                        If Not f_str_leerPreferencia("samm_disposicionPantalla") = "1" Then
                            ctl_control = Me.LoadControl("~/controles/formsH/" + nombreControl + ".ascx")
                        Else
                            ctl_control = Me.LoadControl("~/controles/formsV/" + nombreControl + ".ascx")
                        End If
                    Else
                        ctl_control = Me.LoadControl("~/controles/formsV/" + nombreControl + ".ascx")
                    End If

                    m_obj_formulario = CType(ctl_control, formularioASCX)

					' Only the main form can ask the page to rebind the grid, through
					' ActualizaGrilla.
					AddHandler CType(ctl_control, formularioASCX).ActualizaGrilla, AddressOf Me.s_enlazarGrilla
				End If

                ' The ID must equal the name, because s_mostrarTab finds the control by it.
                ctl_control.ID = nombreControl

                td_columna.Controls.Add(ctl_control)
                tr_fila.Controls.Add(td_columna)
                tbl_tablaPlana.Controls.Add(tr_fila)

                ' A footer row with a fixed-width corner image on each side and a styled middle
                ' cell.
                tr_fila = New TableRow

                td_columna = New TableCell
                img_imagen = New Image
                img_imagen.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                td_columna.Controls.Add(img_imagen)
                td_columna.HorizontalAlign = HorizontalAlign.Left
                td_columna.Width = New Unit(8, UnitType.Pixel)
                tr_fila.Controls.Add(td_columna)

                td_columna = New TableCell
                td_columna.CssClass = "td_pieFormulario"
                tr_fila.Controls.Add(td_columna)

                td_columna = New TableCell
                img_imagen = New Image
                img_imagen.ImageUrl = "../../images/interfaz/pieFormDer.png"
                td_columna.Controls.Add(img_imagen)
                td_columna.HorizontalAlign = HorizontalAlign.Right
                td_columna.Width = New Unit(8, UnitType.Pixel)
                tr_fila.Controls.Add(td_columna)
                tbl_tablaPlana.Controls.Add(tr_fila)

                vw_vista.Controls.Add(tbl_tablaPlana)
                m_mvw.Views.Add(vw_vista)
                ind += 1
            Next

                ' The first child by "orden" is shown until s_mostrarTab switches the view.
                m_mvw.ActiveViewIndex = 0
                m_mvw.ID = "mvw_secciones"

        End If

	End Sub

	''' <summary>
	''' Picks the filter by event. A Nothing or non-command argument keeps the grid's filter,
	''' "actualizagrilla" uses the argument, and "guardarregistro" keeps the grid's filter and
	''' reselects the saved record.
	''' </summary>
	Public Sub s_enlazarGrilla(sender As Object, e As EventArgs)
		Dim filtro As String = ""
		If Not e Is Nothing AndAlso TypeOf e Is CommandEventArgs Then
			If CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
				filtro = CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument
			ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
				filtro = griPrincipal.a_str_filtro
				' After a save, the top row is highlighted when sorting by fechaModificacion or
				' with no sort column set.
				If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
					griPrincipal.a_int_indiceSeleccionado = 0
				End If
				griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
				s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
			End If
		Else
			filtro = griPrincipal.a_str_filtro
		End If

		If filtro Is Nothing Then
			filtro = ""
		End If

		' The replacement order matters, because the "'%" and "%'" pairs are replaced before lone
		' quotes. "a like '%x%'" becomes "a like alt_491xalt_492", and a remaining quote becomes
		' "alt_39".
		imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" + m_str_tabla + "&f=" + web.f_str_registrarFiltro(filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) + "','_blank');return false;"

        CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

        ' A count query first sets the pager total, and a second query fetches the rows sorted by
        ' newest modification with the top clause and the configured grid columns. Its company
        ' restriction applies only to a multi-company table.
        Dim gui_ayuda As DataTable = samm_datos.gui_ayuda.f_dttgui_ayudas(filtro, "1", "count(*) as cuenta", f_str_empresaActual("gui_ayuda"))
        griPrincipal.s_establecerCantidadTotalRegistros(gui_ayuda.Rows(0)("cuenta"))
        gui_ayuda = samm_datos.gui_ayuda.f_dttgui_ayudas(filtro, " fechaModificacion DESC ", Aplicacion.f_str_topBusquedas(filtro, griPrincipal.s_obtenerNumeroRegistros()) + f_str_columnasGrilla("gui_ayuda", False, True, False), IIf(Aplicacion.f_bol_tablaMultiempresa("gui_ayuda"), f_str_empresaActual(), ""))

        griPrincipal.a_str_filtro = filtro
        griPrincipal.s_enlazar(gui_ayuda, False)

        ' Exactly one row outside new-record mode is selected automatically; otherwise only the
        ' info panel is refreshed.
        If gui_ayuda.Rows.Count = 1 And Not m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.NuevoRegistro Then
            griPrincipal.a_int_indiceSeleccionado = 0

            s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", gui_ayuda.Rows(0)("id")))
        Else
            s_llenarInformacion()
        End If

    End Sub
	''' <summary>
	''' Clears the page, grid and form selection to 0 or -1 and rebinds the main tab with id 0. The
	''' form is put in search mode only on the first request, so a mode set just before the call
	''' survives postbacks.
	''' </summary>
	Public Sub s_estadoInicial()

		a_int_idRegistroSeleccionado = 0

		' ''Se inicializa el control de grilla
		griPrincipal.a_int_indiceSeleccionado = -1

		' ''Se inicializa el valor seleccionado para la grilla
		griPrincipal.a_int_valorSeleccionado = 0

        ' ''Se inicializa el valor seleccionado del objeto
        m_obj_formulario.a_int_idRegistroSeleccionado = 0
        If Not IsPostBack Then
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda
        End If
        s_mostrarTab(m_str_tabla)

        ' Tab links, delete and all toolbar actions stay disabled until a row is selected.
        Tabs.s_inhabilitarLinks()

		imbEliminar.Enabled = False

		barraHerramientas.a_bln_inhabilitarTodos = True
		barraHerramientas.s_enlazar(True)

		s_removerSeleccionGrilla(griPrincipal)
    End Sub
	#End Region

	#Region "Barra de Herramientas"
	Private Sub s_accionBarra(p_str_comando As String)

		' Takes the first three characters of the second-to-last URL segment, so
		' "/forms/gui/frm_gui_ayuda.aspx" gives "gui", and a segment shorter than three characters
		' throws.
		Dim str_directorio As String = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)

		Dim res As System.Resources.ResourceManager = _
		  New System.Resources.ResourceManager("Resources.res_etiquetas_" + str_directorio, _
		  [Assembly].Load("App_GlobalResources"))

		' The second pipe field is both the title resource key and the control file name, for
		' example "gui/<name>.ascx".
		popup.a_str_titulo = res.GetString(p_str_comando.Split("|")(1))
		popup.a_str_control = str_directorio + "/" + p_str_comando.Split("|")(1) + ".ascx"

		popup.a_bol_visible = True

	End Sub
	#End Region

	#Region "Controluess de Fromulario"
	Protected Sub popup_aceptar(sender As Object, e As EventArgs) Handles popupInterno.aceptar

		Dim str_resultado As String

		' Does nothing for a Nothing argument; any other accepted command refreshes the detail
		' update panel.
		If Not e Is Nothing Then
			If CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" Then
				If CType(e, CommandEventArgs).CommandArgument = "eliminar" Then
					str_resultado = ""
                    ' Calls f_strActivar with a_bol_active set to False; a non-empty result is an
                    ' error message and is thrown.
                    str_resultado = (New samm_datos.gui_ayuda(f_int_usuarioActual) With {.a_int_id = a_int_idRegistroSeleccionado, .a_bol_active = False}).f_strActivar(Nothing)
                    If str_resultado <> "" Then
						Throw New System.Exception(str_resultado)
					End If

                    ' ''Se reestablece el valor del control de estado de formulario
                    m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda

                    ' ''Se enlaza la grilla principal con el nuevo filtro
                    s_enlazarGrilla(Nothing, Nothing)
					' The grid is rebound with its current filter before the reset, so the removed
					' record drops out of the list.
					s_estadoInicial()
				End If
			End If

			CType(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()

		End If
	End Sub
	#End Region

	#Region "General Form"
	''' <summary>
	''' Handles three independent parameters. nuevo=1 opens a new record, id selects the record and
	''' filters the grid to it, and qry appends a registered filter with " and ", so id=7 with
	''' registered filter "x=1" gives "id=7 and x=1".
	''' </summary>
	Private Sub s_parametrosURL()

		If Request.QueryString("nuevo") = "1" Then
			imbNuevo_Click(Nothing, Nothing)
		End If

		If Not Request.QueryString("id") = "" Then
			a_int_idRegistroSeleccionado = Request.QueryString("id")

			griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")
			griPrincipal.a_str_filtro = "id=" + Request.QueryString("id")
			griPrincipal.a_int_indiceSeleccionado = 0
			s_mostrarTab(m_str_tabla)
		End If

		If Not web.f_str_filtroRegistrado(Request.QueryString("qry")) = "" Then
			If Not griPrincipal.a_str_filtro = "" Then
				griPrincipal.a_str_filtro += " and "
			End If
			griPrincipal.a_str_filtro += web.f_str_filtroRegistrado(Request.QueryString("qry"))
		End If

	End Sub

	''' <summary>
	''' Sets Duplicar before s_estadoInicial, which replaces the mode only on the first request, so
	''' the mode is kept on this postback.
	''' </summary>
	Protected Sub imbDuplicar_Click(sender As Object, e As ImageClickEventArgs) Handles imbDuplicar.Click

		m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Duplicar
		s_estadoInicial()

		m_obj_formulario.Focus()

		s_llenarInformacion()
	End Sub
	#End Region

End Class
End Namespace
