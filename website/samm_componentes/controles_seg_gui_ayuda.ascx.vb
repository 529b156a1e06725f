' A user control that searches, views, creates, edits and duplicates gui_ayuda records. s_enlazar
' loads a record by id into two text boxes and the bus_ayuda lookup, decides whether the record is
' editable and sets a_enu_estadoFormulario. s_cambiarEstadoControles then restyles the inputs for
' that state. The save button either saves through s_guardarFormulario or, in search state, raises
' a grid refresh carrying the SQL-style filter from f_str_obtenerFiltro. The help checkbox adds or
' removes client-side tooltip handlers.
#Region "Imports..."

Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica
Imports website.samm_web.web

#End Region

Namespace samm_componentes
Partial Public Class controles_seg_gui_ayuda
    Inherits website.samm_web.formularioASCX

#Region "Eventos..."


    ''' <summary>
    ''' Labels are filled only on the first request, since they are not reset on postback.
    ''' </summary>
    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            s_inicializarControles()
        End If
    End Sub

    Protected Sub imbGuardar_Click(sender As Object, e As ImageClickEventArgs) Handles imbGuardar.Click
        ' Only Edicion and Duplicar save, and Busqueda makes the button a search; in any other
        ' state, such as Visualizar, a click does nothing.
        If a_enu_estadoFormulario = enu_estadoFormulario.Edicion Or a_enu_estadoFormulario = enu_estadoFormulario.Duplicar Then
            s_guardarFormulario()
            ' If s_guardarFormulario throws, this grid event and the panel refresh below are
            ' skipped.
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
            ' DirectCast throws if the master page has no control named upp_barra or it is not an
            ' UpdatePanel.
            DirectCast(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
        Else
            If a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then
                OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
            End If
        End If

    End Sub

    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

#End Region

#Region "Métodos..."

    ''' <summary>
    ''' Captions come from the res_metadata resources, and the validation summary header comes from
    ''' res_mensajes.
    ''' </summary>
    Public Sub s_inicializarControles()
        lbl_ayuda.Text = Resources.res_metadata.gui_ayuda_ayuda
        lbl_ayuda_codigo.Text = Resources.res_metadata.gui_ayuda_ayuda_codigo
        lbl_id_ayuda.Text = Resources.res_metadata.gui_ayuda_id_ayuda
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
    End Sub

    ''' <summary>
    ''' The base logic runs first, then each of the three state checks below applies its own
    ''' CssClass set.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()

        MyBase.s_cambiarEstadoControles()

        If a_enu_estadoFormulario = enu_estadoFormulario.Visualizar Then
            s_ocultarControlesBusqueda()
            s_quitarPropiedadesEdicion()
            txt_ayuda.CssClass = "txt_formulario_blo"
            txt_ayuda_codigo.CssClass = "txt_formulario_blo"
            bus_ayuda.CssClass = "_blo"

        End If

        ' Fields are cleared on entering search, so an untouched form yields the filter "1=1".
        If a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            s_quitarPropiedadesEdicion()
            txt_ayuda.CssClass = "txt_formulario_bus"
            txt_ayuda_codigo.CssClass = "txt_formulario_bus"
            bus_ayuda.CssClass = "_bus"
        End If

        If a_enu_estadoFormulario = enu_estadoFormulario.Edicion Or a_enu_estadoFormulario = enu_estadoFormulario.Duplicar Then
            s_ocultarControlesBusqueda()
            s_controlesEdicion()
            txt_ayuda.CssClass = "txt_formulario"
            txt_ayuda_codigo.CssClass = "txt_formulario"
            bus_ayuda.CssClass = ""
        End If

    End Sub

    Public Overrides Sub s_limpiarControles()
        txt_ayuda.Text = ""
        txt_ayuda_codigo.Text = ""
        bus_ayuda.s_limpiar()
    End Sub

    Public Overrides Sub Focus()
        MyBase.Focus()
        SetFocus(txt_ayuda.ClientID)
    End Sub

    ''' <summary>
    ''' Ids of zero or less are ignored, which leaves the fields and the form state unchanged.
    ''' </summary>
    Public Sub s_enlazar(p_int_idRegistro As Integer)

        If p_int_idRegistro > 0 Then

            Dim oGui_ayuda As New capadatos.samm_datos.gui_ayuda(p_int_idRegistro, f_int_usuarioActual)

            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = oGui_ayuda.f_str_getUid
            ' Editability is decided from the record's uid and the table name "gui_ayuda".
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "gui_ayuda")

            ' For read-only records, auxiliary data is loaded so the lookup can show
            ' a_str_ayuda_aux as text instead of an id.
            If Not m_bol_registroEditable Then
                oGui_ayuda.f_str_enlazarAuxiliares()
            End If

            txt_ayuda.Text = oGui_ayuda.a_str_ayuda
            txt_ayuda_codigo.Text = oGui_ayuda.a_str_ayuda_codigo
            If m_bol_registroEditable Then
                bus_ayuda.ValorSeleccionado = oGui_ayuda.a_int_id_ayuda
                bus_ayuda.a_str_texto = ""
            Else
                bus_ayuda.a_str_texto = oGui_ayuda.a_str_ayuda_aux
            End If


            ' Edicion needs both an editable record and the matching create or edit permission;
            ' otherwise the form falls back to Visualizar.
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 AndAlso Me.a_bln_puedeCrear Then
                    a_enu_estadoFormulario = enu_estadoFormulario.Edicion
                Else
                    If a_int_idRegistroSeleccionado > 0 AndAlso Me.a_bln_puedeEditar Then
                        a_enu_estadoFormulario = enu_estadoFormulario.Edicion
                    Else
                        a_enu_estadoFormulario = enu_estadoFormulario.Visualizar
                    End If
                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.Visualizar
            End If


        End If

    End Sub

    ''' <summary>
    ''' Id 0 means a new record, which is inserted; any other id is updated.
    ''' </summary>
    Public Sub s_guardarFormulario()

        Dim oGui_ayuda As New capadatos.samm_datos.gui_ayuda(a_int_idRegistroSeleccionado, f_int_usuarioActual)
        Dim str_resultado As String = ""

        oGui_ayuda.a_str_ayuda = txt_ayuda.Text
        oGui_ayuda.a_str_ayuda_codigo = txt_ayuda_codigo.Text
        ' -1 means nothing is selected in the lookup, so the id loaded by the data object is kept.
        If bus_ayuda.ValorSeleccionado <> -1 Then
            oGui_ayuda.a_int_id_ayuda = bus_ayuda.ValorSeleccionado
        End If

        If a_int_idRegistroSeleccionado = 0 Then
            str_resultado = oGui_ayuda.f_strInsertar(f_str_licencia(True), f_str_empresaActual(), Nothing)
            ' On a successful duplicate insert, rows in intermediate tables are copied from
            ' a_int_idRegistroDuplicar to the new id.
            If str_resultado = "" AndAlso a_enu_estadoFormulario = enu_estadoFormulario.Duplicar Then
                Aplicacion.f_str_duplicarRegistroEnIntermedias("gui_ayuda", a_int_idRegistroDuplicar, oGui_ayuda.a_int_id, f_int_usuarioActual, f_str_empresaActual("gui_ayuda"), f_str_licencia(True))
            End If
        Else
            str_resultado = oGui_ayuda.f_strActualizar(Nothing)
        End If

        ' A non-empty result is an error text, appended to the errorGuardar message.
        If str_resultado <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar & str_resultado)
        End If

        ' After an insert, the new id is stored and the controls are restyled for it.
        If a_int_idRegistroSeleccionado <> oGui_ayuda.a_int_id Then
            a_int_idRegistroSeleccionado = oGui_ayuda.a_int_id
            s_cambiarEstadoControles()
        End If


    End Sub

    ''' <summary>
    ''' Example: txt_ayuda "it's" and lookup 5 give "1=1 and [ayuda] like '%it''s%' and [id_ayuda]
    ''' =5", with single quotes doubled.
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String

        Dim str_filtro As String = "1=1"
        If Not txt_ayuda.Text = "" Then str_filtro = str_filtro & " and [ayuda] like '%" & txt_ayuda.Text.Replace("'", "''") & "%'"
        If Not txt_ayuda_codigo.Text = "" Then str_filtro = str_filtro & " and [ayuda_codigo] like '%" & txt_ayuda_codigo.Text.Replace("'", "''") & "%'"
        If Not bus_ayuda.ValorSeleccionado = -1 Then str_filtro = str_filtro & " and [id_ayuda] =" & bus_ayuda.ValorSeleccionado
        Return str_filtro

    End Function

#End Region

#Region "Métodos locales..."

	''' <summary>
	''' Click or focus shows the help bubble with resource text, and blur or keypress hides
	''' tbl_bocadillo.
	''' </summary>
	Private Sub establecerToolTipAyuda()
		txt_ayuda.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gui_ayuda_ayuda & "')"
		txt_ayuda.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gui_ayuda_ayuda & "')"
		txt_ayuda.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
		txt_ayuda.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
		txt_ayuda_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gui_ayuda_ayuda_codigo & "')"
		txt_ayuda_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gui_ayuda_ayuda_codigo & "')"
		txt_ayuda_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
		txt_ayuda_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
		bus_ayuda.textoBocadillo = Resources.res_campoAyuda.gui_ayuda_id_ayuda
	End Sub

	''' <summary>
	''' Only the onclick and onfocus handlers are cleared; onblur and onkeypress still call ocultar.
	''' </summary>
	Private Sub quitarToolTipAyuda()
		txt_ayuda.Attributes("onclick") = ""
		txt_ayuda.Attributes("onfocus") = ""
		txt_ayuda_codigo.Attributes("onclick") = ""
		txt_ayuda_codigo.Attributes("onfocus") = ""
		bus_ayuda.textoBocadillo = ""
	End Sub

	''' <summary>
	''' Set by s_enlazar for the loaded record; it decides between lookup value and auxiliary text,
	''' and between Edicion and Visualizar.
	''' </summary>
	Private m_bol_registroEditable As Boolean

	''' <summary>
	''' These four hooks, called from s_cambiarEstadoControles, have empty bodies, so state changes
	''' only alter CssClass values.
	''' </summary>
	Private Sub s_mostrarControlesBusqueda()

	End Sub

	Private Sub s_ocultarControlesBusqueda()

	End Sub

	Private Sub s_controlesEdicion()

	End Sub

    Private Sub s_quitarPropiedadesEdicion()

    End Sub

#End Region

End Class
End Namespace
