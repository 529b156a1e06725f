' Code-behind for a web user control that edits, duplicates and searches cost-centre records with
' two text fields, a name and a code. The base form's state, a_enu_estadoFormulario, drives
' everything. s_enlazar loads a record and picks the state, and s_cambiarEstadoControles restyles
' the fields for that state. The save button either persists the record through the data-layer
' object or sends a search filter to the grid through OnActualizaGrilla. A help checkbox adds or
' removes client-side tooltip handlers on both fields.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_componentes
Partial Public Class controles_seg_doc_centroCosto
	Inherits samm_web.formularioASCX

	''' <summary>
	''' Set by s_enlazar from the record's uid; when false, the form is forced into the viewing
	''' state.
	''' </summary>
	Private m_bol_registroEditable As Boolean

	Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
		' Label texts are set only on the first request and are not rebuilt on postbacks.
		If Not IsPostBack Then
			s_inicializarControles()
		End If
	End Sub

	Protected Sub imbGuardar_Click(sender As Object, e As ImageClickEventArgs) Handles imbGuardar.Click
		' Creating and duplicating both save, then raise "guardarRegistro" so the host refreshes
		' its grid. The master page's "upp_barra" panel is also refreshed.
		If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.creando _
		Or a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Duplicando Then
			s_guardarFormulario()
			OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
			CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
		ElseIf a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Buscando Then
			' In search mode nothing is saved; the filter built from the fields goes to the host
			' as the command argument.
			OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
		End If
	End Sub

	Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
		If chb_ayudaCampo.Checked Then
			establecerToolTipAyuda()
		Else
			quitarToolTipAyuda()
		End If
	End Sub

	Public Sub s_inicializarControles()
		lbl_centroCosto.Text = Resources.res_metadata.doc_centrocosto_centrocosto
		lbl_centroCosto_codigo.Text = Resources.res_metadata.doc_centrocosto_centrocosto_codigo

		vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
	End Sub

	Protected Overrides Sub s_cambiarEstadoControles()
		' The base class runs first, and this override then applies the styles for the current
		' state on top.
		MyBase.s_cambiarEstadoControles()

		If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Viendo Then
			s_ocultarControlesBusqueda()
			txt_centroCosto.CssClass = "txt_formulario_blo"
			txt_centroCosto_codigo.CssClass = "txt_formulario_blo"
		End If

		If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Buscando Then
			' Clearing the fields before a search means the filter starts from "1=1" unless the
			' user types something.
			s_limpiarControles()
			s_mostrarControlesBusqueda()
			txt_centroCosto.CssClass = "txt_formulario_bus"
			txt_centroCosto_codigo.CssClass = "txt_formulario_bus"
		End If
		If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.creando _
		Or a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Duplicando Then
			s_ocultarControlesBusqueda()
			txt_centroCosto.CssClass = "txt_formulario"
			txt_centroCosto_codigo.CssClass = "txt_formulario"
		End If
	End Sub

	Public Overrides Sub s_limpiarControles()
		txt_centroCosto.Text = ""
		txt_centroCosto_codigo.Text = ""
	End Sub

	Public Overrides Sub Focus()
		MyBase.Focus()
		SetFocus(txt_centroCosto.ClientID)
	End Sub

	Public Sub s_enlazar(p_int_idRegistro As Integer)
		' Ids of zero or below are ignored, so the fields and state stay as they were.
		If p_int_idRegistro > 0 Then
			Dim l_doc_centroCosto As New capadatos.samm_datos.doc_centroCosto(p_int_idRegistro, samm_web.web.f_int_usuarioActual)
			a_int_idRegistroSeleccionado = p_int_idRegistro
			a_str_uid = l_doc_centroCosto.f_str_getUid
			m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(a_str_uid, "doc_centroCosto")
			' f_str_enlazarAuxiliares is called before the fields are copied, and only for
			' non-editable records.
			If Not m_bol_registroEditable Then l_doc_centroCosto.f_str_enlazarAuxiliares()
			txt_centroCosto.Text = l_doc_centroCosto.a_str_centroCosto
			txt_centroCosto_codigo.Text = l_doc_centroCosto.a_str_centroCosto_codigo

			' With an editable record, the create, edit and other permissions choose between the
			' creando state and Viendo.
			If m_bol_registroEditable Then
				If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
					a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.creando
				ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
					a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.creando
				Else : a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Viendo
				End If
			Else : a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Viendo
			End If
		End If
	End Sub

	Public Sub s_guardarFormulario()
		Dim l_doc_centroCosto As New capadatos.samm_datos.doc_centroCosto(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
		Dim l_str_error As String = ""

		l_doc_centroCosto.a_str_centroCosto = txt_centroCosto.Text
		l_doc_centroCosto.a_str_centroCosto_codigo = txt_centroCosto_codigo.Text

		' An id of 0 means a new record and an insert; otherwise the existing record is updated.
		If a_int_idRegistroSeleccionado = 0 Then
			l_str_error = l_doc_centroCosto.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual(), Nothing)
			' After a duplicate is inserted, rows in the intermediate tables are copied from
			' a_int_idRegistroDuplicar to the new id. This happens only when the insert returned
			' no error.
			If l_str_error = "" AndAlso a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Duplicando Then samm_logica.Aplicacion.f_str_duplicarRegistroEnIntermedias("doc_centroCosto", a_int_idRegistroDuplicar, l_doc_centroCosto.a_int_id, samm_web.web.f_int_usuarioActual, samm_web.web.f_str_empresaActual("doc_centroCosto"), samm_web.web.f_str_licencia(True))
		Else : l_str_error = l_doc_centroCosto.f_strActualizar(Nothing)
		End If
		' Any non-empty error text from the data layer becomes an exception prefixed with the
		' resource message.
		If l_str_error <> "" Then
			Throw New Exception(Resources.res_mensajes.errorGuardar & l_str_error)
		Else
			' After an insert, the object carries its new id. It is stored and the control states
			' are refreshed, so later saves update instead of inserting again.
			If a_int_idRegistroSeleccionado <> l_doc_centroCosto.a_int_id Then
				a_int_idRegistroSeleccionado = l_doc_centroCosto.a_int_id
				s_cambiarEstadoControles()
			End If
		End If

	End Sub

	Public Overrides Function f_str_obtenerFiltro() As String
		Dim l_str_filtro As String = "1=1"
		' Single quotes are doubled so typed text stays inside the LIKE literal. For example, A'B
		' yields "1=1 and [centroCosto] like '%A''B%'".
		If txt_centroCosto.Text <> "" Then l_str_filtro &= " and [centroCosto] like '%" & txt_centroCosto.Text.Replace("'", "''") & "%'"
		If txt_centroCosto_codigo.Text <> "" Then l_str_filtro &= " and [centroCosto_codigo] like '%" & txt_centroCosto_codigo.Text.Replace("'", "''") & "%'"

		Return l_str_filtro
	End Function
	Private Sub establecerToolTipAyuda()
		' On click or focus, each field shows its help text. Blur or a keypress hides the bubble
		' again.
		txt_centroCosto.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_centrocosto_centrocosto & "')"
		txt_centroCosto.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_centrocosto_centrocosto & "')"
		txt_centroCosto.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
		txt_centroCosto.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
		txt_centroCosto_codigo.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_centrocosto_centrocosto_codigo & "')"
		txt_centroCosto_codigo.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_centrocosto_centrocosto_codigo & "')"
		txt_centroCosto_codigo.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
		txt_centroCosto_codigo.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
	End Sub
	Private Sub quitarToolTipAyuda()
		' Only the show handlers are cleared; the onblur and onkeypress hide handlers stay on both
		' fields.
		txt_centroCosto.Attributes.Item("onclick") = ""
		txt_centroCosto.Attributes.Item("onfocus") = ""
		txt_centroCosto_codigo.Attributes.Item("onclick") = ""
		txt_centroCosto_codigo.Attributes.Item("onfocus") = ""
	End Sub

	Private Sub s_mostrarControlesBusqueda()

	End Sub

	Private Sub s_ocultarControlesBusqueda()

	End Sub
End Class
End Namespace
