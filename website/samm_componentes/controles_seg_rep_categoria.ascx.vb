' User control for one category record: it fills its labels on first load, loads a record into two
' text boxes plus a category lookup, and either saves the record or turns the same fields into a
' search filter for a grid. The inherited form state a_enu_estadoFormulario drives everything:
' s_enlazar picks the state, s_cambiarEstadoControles restyles fields and sets whether the lookup
' is required, and imbGuardar_Click saves in creation or duplicate state or filters in search
' state. The selected record id is shared by loading and saving, with 0 meaning a record not yet
' inserted.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_seg_rep_categoria
	Inherits formularioASCX
	''' <summary>
	''' Set by s_enlazar; decides whether the lookup shows a selectable id or only text, and whether
	''' the form may leave read-only state.
	''' </summary>
	Private m_bol_registroEditable As Boolean

	Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
		' Labels are filled only on the first request, so postbacks do not reset them.
		If Not IsPostBack Then
			s_inicializarControles()
		End If
	End Sub
	Protected Sub imbGuardar_Click(sender As Object, e As ImageClickEventArgs) Handles imbGuardar.Click
		' Any other state, such as read-only, makes the button do nothing.
		If Me.a_enu_estadoFormulario = enu_estadoFormulario.creacion Or Me.a_enu_estadoFormulario = enu_estadoFormulario.duplicarRegistro Then
			s_guardarFormulario()
			' Reached only if s_guardarFormulario did not throw, so a failed save never refreshes
			' the grid.
			Me.OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("guardarRegistro", ""))
			' The master page must hold an UpdatePanel named upp_barra, otherwise this line fails
			' with a null reference.
			CType(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
		ElseIf Me.a_enu_estadoFormulario = enu_estadoFormulario.busqueda Then
			Me.OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("ActualizaGrilla", Me.f_str_obtenerFiltro()))
		End If
	End Sub
	Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
		If Me.chb_ayudaCampo.Checked Then
			establecerToolTipAyuda()
		Else
			quitarToolTipAyuda()
		End If
	End Sub

	Public Sub s_inicializarControles()
		Me.lbl_categoria.Text = Resources.res_metadata.rep_categoria_categoria
		Me.lbl_categoria_codigo.Text = Resources.res_metadata.rep_categoria_categoria_codigo
		Me.lbl_id_categoria.Text = Resources.res_metadata.rep_categoria_id_categoria

		Me.vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios

	End Sub
	Protected Overrides Sub s_cambiarEstadoControles()
		' The base class runs first, then the state-specific styling below overrides it.
		MyBase.s_cambiarEstadoControles()
		If Me.a_enu_estadoFormulario = enu_estadoFormulario.soloLectura Then
			s_ocultarControlesBusqueda()
			s_quitarPropiedadesEdicion()
			Me.txt_categoria.CssClass = "txt_formulario_blo"
			Me.txt_categoria_codigo.CssClass = "txt_formulario_blo"
			Me.bus_categoria.CssClass = "_blo"
		End If

		If Me.a_enu_estadoFormulario = enu_estadoFormulario.busqueda Then
			' Clearing first keeps a previously loaded record's values from becoming filter terms.
			s_limpiarControles()
			s_mostrarControlesBusqueda()
			s_quitarPropiedadesEdicion()
			Me.txt_categoria.CssClass = "txt_formulario_bus"
			Me.txt_categoria_codigo.CssClass = "txt_formulario_bus"
			Me.bus_categoria.CssClass = "_bus"
		End If
		If Me.a_enu_estadoFormulario = enu_estadoFormulario.creacion Or Me.a_enu_estadoFormulario = enu_estadoFormulario.duplicarRegistro Then
			s_ocultarControlesBusqueda()
			s_controlesEdicion()
			Me.txt_categoria.CssClass = "txt_formulario"
			Me.txt_categoria_codigo.CssClass = "txt_formulario"
			Me.bus_categoria.CssClass = ""
		End If

	End Sub
	Public Overrides Sub s_limpiarControles()

		Me.txt_categoria.Text = ""
		Me.txt_categoria_codigo.Text = ""
		Me.bus_categoria.s_limpiar()
	End Sub
	Public Overrides Sub Focus()
		MyBase.Focus()
		Me.SetFocus(Me.txt_categoria.ClientID)
	End Sub
	Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
		' Ids of zero or below leave the form untouched.
		If p_int_idRegistro > 0 Then
			Dim oDatos As New rep_categoria(p_int_idRegistro, web.f_int_usuarioActual())
			Me.a_int_idRegistroSeleccionado = p_int_idRegistro
			Me.a_str_uid = oDatos.f_str_getUid()
			m_bol_registroEditable = Aplicacion.f_bol_registroEditable(Me.a_str_uid, "rep_categoria")

			' Auxiliary data is loaded only for non-editable records, because only then does the
			' lookup show a_str_categoria_aux as plain text.
			If Not m_bol_registroEditable Then
				oDatos.f_str_enlazarAuxiliares()
			End If

			Me.txt_categoria.Text = oDatos.a_str_categoria
			Me.txt_categoria_codigo.Text = oDatos.a_str_categoria_codigo

			If m_bol_registroEditable Then
				Me.bus_categoria.ValorSeleccionado = oDatos.a_int_id_categoria
				Me.bus_categoria.a_str_texto = ""
			Else
				Me.bus_categoria.a_str_texto = oDatos.a_str_categoria_aux
			End If

			' An editable record with edit permission uses the creacion state, the same one used
			' for new records; anything else is read-only.
			If m_bol_registroEditable Then
				If Me.a_int_idRegistroSeleccionado = 0 AndAlso Me.a_bln_puedeCrear Then
					Me.a_enu_estadoFormulario = enu_estadoFormulario.creacion
				ElseIf Me.a_int_idRegistroSeleccionado > 0 AndAlso Me.a_bln_puedeEditar Then
					Me.a_enu_estadoFormulario = enu_estadoFormulario.creacion
				Else
					Me.a_enu_estadoFormulario = enu_estadoFormulario.soloLectura
				End If
			Else
				Me.a_enu_estadoFormulario = enu_estadoFormulario.soloLectura
			End If
		End If

	End Sub
	Public Sub s_guardarFormulario()
		' An id of 0 inserts a new row; any other id updates that row.
		Dim oDatos As New rep_categoria(Me.a_int_idRegistroSeleccionado, web.f_int_usuarioActual())
		Dim str_error As String = ""

		oDatos.a_str_categoria = txt_categoria.Text
		oDatos.a_str_categoria_codigo = txt_categoria_codigo.Text
		' -1 means nothing chosen, so the object keeps the category id it loaded.
		If bus_categoria.ValorSeleccionado <> -1 Then
			oDatos.a_int_id_categoria = bus_categoria.ValorSeleccionado
		End If

		If Me.a_int_idRegistroSeleccionado = 0 Then
			str_error = oDatos.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual(), Nothing)
			' Only after a successful insert in duplicate state are the related intermediate rows
			' copied from a_int_idRegistroDuplicar to the new id.
			If str_error = "" AndAlso Me.a_enu_estadoFormulario = enu_estadoFormulario.duplicarRegistro Then
				Aplicacion.f_str_duplicarRegistroEnIntermedias("rep_categoria", Me.a_int_idRegistroDuplicar, oDatos.a_int_id, web.f_int_usuarioActual(), web.f_str_empresaActual("rep_categoria"), web.f_str_licencia(True))
			End If
		Else
			str_error = oDatos.f_strActualizar(Nothing)
		End If

		' Any non-empty error text aborts with the resource message followed by that text.
		If str_error <> "" Then Throw New Exception(Resources.res_mensajes.errorGuardar & str_error)

		' After an insert the new id differs from 0, so the control adopts it and restyles; an
		' update keeps the same id and skips this.
		If Me.a_int_idRegistroSeleccionado <> oDatos.a_int_id Then
			Me.a_int_idRegistroSeleccionado = oDatos.a_int_id
			s_cambiarEstadoControles()
		End If

	End Sub
	Public Overrides Function f_str_obtenerFiltro() As String
		' Starting with 1=1 lets each criterion be appended with " and ". Example: name a'b, empty
		' code, lookup 5 gives "1=1 and [categoria] like '%a''b%' and [id_categoria] =5".
		Dim str_filtro As String = "1=1"

		If txt_categoria.Text <> "" Then
			str_filtro = str_filtro & " and [categoria] like '%" & Replace(txt_categoria.Text, "'", "''") & "%'"
		End If

		If txt_categoria_codigo.Text <> "" Then
			str_filtro = str_filtro & " and [categoria_codigo] like '%" & Replace(txt_categoria_codigo.Text, "'", "''") & "%'"
		End If

		If bus_categoria.ValorSeleccionado <> -1 Then
			str_filtro = str_filtro & " and [id_categoria] =" & bus_categoria.ValorSeleccionado
		End If


		Return str_filtro
	End Function

	Private Sub establecerToolTipAyuda()
		' Help text is placed inside a single-quoted script argument; blur or a keypress hides the
		' bubble again.
		Me.txt_categoria.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.rep_categoria_categoria & "')"
		Me.txt_categoria.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.rep_categoria_categoria & "')"
		Me.txt_categoria.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
		Me.txt_categoria.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
		Me.txt_categoria_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.rep_categoria_categoria_codigo & "')"
		Me.txt_categoria_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.rep_categoria_categoria_codigo & "')"
		Me.txt_categoria_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
		Me.txt_categoria_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
		Me.bus_categoria.textoBocadillo = Resources.res_campoAyuda.rep_categoria_id_categoria

	End Sub
	Private Sub quitarToolTipAyuda()
		' Only the show handlers are cleared; the blur and keypress handlers stay and just hide
		' the bubble.
		Me.txt_categoria.Attributes("onclick") = ""
		Me.txt_categoria.Attributes("onfocus") = ""
		Me.txt_categoria_codigo.Attributes("onclick") = ""
		Me.txt_categoria_codigo.Attributes("onfocus") = ""
		Me.bus_categoria.textoBocadillo = ""
	End Sub
	Private Sub s_mostrarControlesBusqueda()

	End Sub

	Private Sub s_ocultarControlesBusqueda()

	End Sub

	Private Sub s_controlesEdicion()
		' In editing states the lookup joins validation group "form" and becomes required.
		Me.bus_categoria.a_str_grupoValidacion = "form"
		Me.bus_categoria.a_bln_obligatorio = True
	End Sub
	Private Sub s_quitarPropiedadesEdicion()
		' Read-only and search states make the lookup optional so an empty value passes.
		Me.bus_categoria.a_bln_obligatorio = False
	End Sub
End Class
End Namespace
